using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using VersionUpgrader;

namespace VersionManager.Tests
{
    // Runs VersionUpgrader in this process as VersionManager.exe does (its Program.Main, the installed
    // version as the first argument, the endpoint from this exe's config) and answers it as a user
    // would: clicks Download when offered, answers No to a message box, closes the window when
    // nothing is offered. Prints what it saw, one line each.
    public static class UpgraderDriver
    {
        private static bool clicked;

        [STAThread]
        public static void Main()
        {
            Timer timer = new Timer { Interval = 250 };
            timer.Tick += (s, e) => Step();
            timer.Start();
            typeof(frmVersionChecker).Assembly.GetType("VersionUpgrader.Program")
                .GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
        }

        private static void Step()
        {
            frmVersionChecker form = Application.OpenForms.OfType<frmVersionChecker>().FirstOrDefault();
            Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != form);
            if (box != null)
            {
                Console.WriteLine("box: " + box.Text);
                Report(form);
                box.DialogResult = DialogResult.No;
                return;
            }
            if (form == null)
                return;
            Button download = Field<Button>(form, "btnUpdateVersions");
            if (!download.Visible)
            {
                Report(form);
                form.Close();
            }
            else if (!clicked)
            {
                clicked = true;
                download.PerformClick();
            }
        }

        private static void Report(frmVersionChecker form)
        {
            if (form == null)
                return;
            Console.WriteLine("download: " + Field<Button>(form, "btnUpdateVersions").Visible);
            Console.WriteLine("label: " + Field<Label>(form, "lblUpdated").Text);
            foreach (DataGridViewRow row in Field<DataGridView>(form, "gvReleaseInfo").Rows)
                Console.WriteLine("grid: " + row.Cells["Version No"].Value + "=" + row.Cells["Status"].Value);
            foreach (DataRow row in Field<DataTable>(form, "dtDownLoadDetails").Rows)
                Console.WriteLine("file: " + row["File Path"] + "=" + row["Status"]);
        }

        private static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }
    }
}
