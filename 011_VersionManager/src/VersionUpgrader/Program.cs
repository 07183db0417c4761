/*
 * Reads the product version from the application settings and then runs the update form until the
 * application exits.
 */
using System;
using System.Configuration;
using System.Windows.Forms;


namespace VersionUpgrader
{
    static class Program
    {
        public static string ProductVersionNo;
        [STAThread]
        static void Main()
        {

            // If the ProductVersion key is missing, ToString on null throws before any window
            // opens.
            ProductVersionNo = ConfigurationSettings.AppSettings["ProductVersion"].ToString();

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmVersionChecker());
        }
    }
}
