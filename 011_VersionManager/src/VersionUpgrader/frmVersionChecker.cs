/*
 * Checks a remote service for newer releases of the main application, downloads their files and
 * installs them next to this executable. On load, the version passed as the first command-line
 * argument is sent to the service; the release table it returns fills the grid and the change log.
 * Clicking Download expands each release's '#'-separated file list into one row per file, and
 * ProcessData then downloads the files one at a time. Each download's completion handler calls
 * ProcessData again. When the version changes between rows, and after the last file, TransferFiles
 * moves the files from the Temp folder into the install folder.
 */
using System;
using System.Data;
using System.Net;
using System.Windows.Forms;
using System.ComponentModel;
using System.IO;

using VersionManager.WelvarixService;
using System.Diagnostics;



namespace VersionUpgrader
{
    public partial class frmVersionChecker : Form
    {
        /// <summary>
        /// These controls are built in InitializeComponent; only the tab and grid fields are
        /// declared in the designer file.
        /// </summary>
        Label lblUpdated;
        Label lblCurrentVersion;
        Button btnUpdateVersions;
        ProgressBar pgBarDownload;
        Label lblProgress;
        /// <summary>
        /// Release rows from the service, bound to the grid and expanded into download rows on
        /// click.
        /// </summary>
        private DataTable dtReleaseInfo;
        /// <summary>
        /// One row per file, holding its version, URL and a Status that moves from empty to
        /// "Downloading" to "Downloaded".
        /// </summary>
        private DataTable dtDownLoadDetails = new DataTable();
        /// <summary>
        /// Grows by 100 for each completed file, so the progress bar runs to 100 times the file
        /// count.
        /// </summary>
        private int totalDownloadProgresse = 0;

        /// <summary>
        /// Versions of the row ProcessData is scanning and of the row scanned before it, kept
        /// across calls to find where one version's files end.
        /// </summary>
        private string currentRowVersion = string.Empty;
        private string previousRowVersion = string.Empty;

        public frmVersionChecker()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            try
            {

                ShowProgress(false);
                btnUpdateVersions.Visible = false;

                // The parameterless constructor takes its endpoint from the application
                // configuration.
                Service1Client objService = new Service1Client();
                string[] commandArgs;
                commandArgs = Environment.GetCommandLineArgs();
                string currentVersion = string.Empty;
                // Index 0 is the program path, so the version is at index 1; without it an empty
                // string is sent to the service.
                if (commandArgs.Length > 1)
                {
                    currentVersion = commandArgs[1];
                    lblCurrentVersion.Text = "Current WelvarixFX Version : " + currentVersion;
                }
                // The Download button stays hidden unless the service reports an update.
                if (objService.IsUpdateAvailableForSubFolders(currentVersion))
                {
                    btnUpdateVersions.Visible = true;
                    DataSet ds = objService.GetLatestVersionsWithSubFolders(currentVersion);

                    //---- Exception check
                    if (ds.Tables.Contains("Errors"))
                    {
                        // The service signals failure by adding an Errors table; the first cell of
                        // the first table becomes the message shown by the catch below.
                        throw new Exception(ds.Tables[0].Rows[0][0].ToString());
                    }
                    dtReleaseInfo = ds.Tables[0];
                    this.gvReleaseInfo.DataSource = dtReleaseInfo;
                    // Columns are set up by position, so the returned table must have at least
                    // five columns; "Version No", "Status" and "Changes Made" are read by name
                    // elsewhere.
                    this.gvReleaseInfo.Columns[0].Width = 90;
                    this.gvReleaseInfo.Columns[2].Width = 100;
                    this.gvReleaseInfo.Columns[3].Width = 77;
                    this.gvReleaseInfo.Columns[4].Visible = false;
                    this.gvReleaseInfo.Columns[1].Visible = false;

                    this.gvReleaseInfo.Columns[0].SortMode = DataGridViewColumnSortMode.NotSortable;
                    this.gvReleaseInfo.Columns[1].SortMode = DataGridViewColumnSortMode.NotSortable;
                    this.gvReleaseInfo.Columns[2].SortMode = DataGridViewColumnSortMode.NotSortable;
                    this.gvReleaseInfo.Columns[3].SortMode = DataGridViewColumnSortMode.NotSortable;
                    this.gvReleaseInfo.Columns[4].SortMode = DataGridViewColumnSortMode.NotSortable;
                    // Reads the grid rows, so it must run after the DataSource is bound.
                    LoadChangeLog();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Version: " + Program.ProductVersionNo + ex.Message);
            }
        }

        private void btnUpdateVersions_Click(object sender, EventArgs e)
        {
            try
            {
                // Updating is refused while the main application runs, and the whole updater
                // exits.
                if (IsWelvarixOpen() == true)
                {
                    MessageBox.Show("You need to close the WelvarixFX application to download the latest versions of WelvarixFX.", "WelvarixFX", MessageBoxButtons.OK);
                    Application.Exit();
                    Application.ExitThread();
                    return;
                }
                else
                {
                    btnUpdateVersions.Enabled = false;
                    // Hiding the control box keeps the window from being closed mid-download; only
                    // a failed download restores it.
                    ControlBox = false;
                    lblUpdated.Text = "Downloading :";
                    dtDownLoadDetails = BuildDownloadDetailsTable(dtReleaseInfo);
                    ShowProgress(true);
                    // Starts only the first download and returns. WebClient raises its events on
                    // the UI thread, so no progress event runs before Maximum is set; for 3 files
                    // Maximum is 300.
                    ProcessData();
                    pgBarDownload.Maximum = dtDownLoadDetails.Rows.Count * 100;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show("Version: " + Program.ProductVersionNo + ex.Message);
            }
        }

        private void frmVersionChecker_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Application.Exit raises FormClosing again with ApplicationExitCall, and this return
            // stops that second call from looping.
            if (e.CloseReason == CloseReason.ApplicationExitCall) return;
            Application.Exit();
            Application.ExitThread();
        }

        /// <summary>
        /// Rescans every row on each call. Rows already "Downloaded" are skipped. The single
        /// "Downloading" row becomes "Downloaded", and the first empty row after it starts
        /// downloading before the loop breaks. For rows A/f1, A/f2, B/f3, the third call marks f2
        /// done and starts f3. The fourth call marks f3 done, sees A change to B, transfers and
        /// marks A, then transfers again, marks B and launches the application.
        /// </summary>
        private void ProcessData()
        {
            for (int i = 0; i < dtDownLoadDetails.Rows.Count; i++)
            {
                DataRow theRow = dtDownLoadDetails.NewRow();
                theRow = dtDownLoadDetails.Rows[i];

                string status = theRow["Status"].ToString();
                // Both values shift for every row, skipped ones included, so at each row they hold
                // that row's version and the version of the row above.
                previousRowVersion = this.currentRowVersion;
                this.currentRowVersion = theRow["Version No"].ToString();

                if (status == "Downloaded")
                {
                    continue;
                }
                else if (status == "Downloading")
                {
                    theRow["Status"] = "Downloaded";

                    // At i = 0, previousRowVersion still holds the last row of the previous scan,
                    // so the version-change test starts from the second row.
                    if (i > 0)
                    {
                        // A change of version means every file of the previous version is
                        // downloaded, so those files are installed and its grid row marked.
                        if ((currentRowVersion != previousRowVersion) && (previousRowVersion != string.Empty))
                        {
                            TransferFiles();
                            UpdateVersionStatus(previousRowVersion);
                        }
                    }

                    // After the last file finishes, the remaining files are installed and the
                    // updater hands off to the application.
                    if (dtDownLoadDetails.Rows.Count - 1 == i)
                    {
                        TransferFiles();
                        UpdateVersionStatus(currentRowVersion);
                        LaunchWelvarix();
                    }
                }
                else
                {
                    // Only one download runs at a time; DownloadFileCompleted re-enters
                    // ProcessData to continue from here.
                    DownloadFile(theRow["File Path"].ToString(), currentRowVersion);
                    theRow["Status"] = "Downloading";
                    break;
                }
            }//(for)
        }

        /// <summary>
        /// Saves the file under Temp, inside a subfolder named after its URL's last folder segment
        /// when that name differs from the row's version.
        /// </summary>
        private void DownloadFile(string fileFullName, string version)
        {
            string fileName = System.IO.Path.GetFileName(fileFullName);
            string versionNo = System.IO.Path.GetDirectoryName(fileFullName);
            // For ".../files/bin/a.dll" the segment is "bin", so with version "1.2" the file goes
            // to Temp\bin\a.dll.
            versionNo = versionNo.Substring((versionNo.LastIndexOf(Path.DirectorySeparatorChar)) + 1);


            WebClient webClient = new WebClient();
            Uri FileRandomPath = new Uri(fileFullName);
            webClient.DownloadProgressChanged += new DownloadProgressChangedEventHandler(DownloadFileProgress);
            webClient.DownloadFileCompleted += new AsyncCompletedEventHandler(DownloadFileCompleted);

            // Temp is created on demand next to the executable; TransferFiles later reads the same
            // folder.
            DirectoryInfo theDirInfo = new DirectoryInfo(Application.StartupPath + @"\Temp\");
            if (!theDirInfo.Exists)
            {
                theDirInfo = Directory.CreateDirectory(Application.StartupPath + @"\Temp\");
            }

            if (version != versionNo)
            {
                if (!Directory.Exists(Application.StartupPath + @"\Temp\" + versionNo))
                {
                    Directory.CreateDirectory(Application.StartupPath + @"\Temp\" + versionNo);
                    webClient.DownloadFileAsync(FileRandomPath, Application.StartupPath + @"\Temp\" + versionNo + @"\" + fileName);
                }
                else
                {
                    webClient.DownloadFileAsync(FileRandomPath, Application.StartupPath + @"\Temp\" + versionNo + @"\" + fileName);
                }
            }
            else
            {
                webClient.DownloadFileAsync(FileRandomPath, Application.StartupPath + @"\Temp\" + fileName);
            }
        }

        private void DownloadFileProgress(object sender, DownloadProgressChangedEventArgs e)
        {
            // With 3 files, after two complete and at 40% of the third, the value is 240 and the
            // label shows 240*100/300 = 80%.
            pgBarDownload.Value = totalDownloadProgresse + e.ProgressPercentage;
            lblProgress.Text = ((pgBarDownload.Value * 100) / pgBarDownload.Maximum).ToString() + "% ";
        }

        private void DownloadFileCompleted(object sender, AsyncCompletedEventArgs e)
        {
            // A failure ends the chain: its row stays "Downloading" and ProcessData is not called
            // again.
            if (e.Error != null || e.Cancelled)
            {
                lblUpdated.Text = "Download failed";
                ControlBox = true;
                MessageBox.Show("Version: " + Program.ProductVersionNo + (e.Error != null ? e.Error.Message : "Download cancelled."));
                return;
            }
            // Counts the finished file as a full 100 before rescanning for the next one.
            totalDownloadProgresse = totalDownloadProgresse + 100;
            ProcessData();
        }

        /// <summary>
        /// Moves files from Temp's root into the install folder and files from each Temp subfolder
        /// into a same-named subfolder there.
        /// </summary>
        private void TransferFiles()
        {
            DirectoryInfo theDirInfo = new DirectoryInfo(Application.StartupPath + @"\Temp\");
            DirectoryInfo[] theDirs = theDirInfo.GetDirectories();
            FileInfo[] newFiles = theDirInfo.GetFiles();

            ProcessFiles(newFiles);

            foreach (DirectoryInfo subDir in theDirs)
            {
                newFiles = subDir.GetFiles();
                for (int i = 0; i <= newFiles.Length - 1; i++)
                {
                    // VersionManager.exe is never copied and stays in Temp.
                    if (newFiles[i].Name != "VersionManager.exe")
                    {
                        try
                        {
                            FileInfo fileToDelete = new FileInfo(Application.StartupPath + @"\" + subDir.Name + @"\" + newFiles[i].Name);
                            // File.Copy without overwrite throws if the target exists, so any old
                            // copy is deleted first.
                            if (fileToDelete.Exists)
                                fileToDelete.Delete();
                            if (!Directory.Exists(Application.StartupPath + @"\" + subDir.Name))
                            {
                                Directory.CreateDirectory(Application.StartupPath + @"\" + subDir.Name);
                            }
                            string oldFilename = newFiles[i].FullName;
                            File.Copy(oldFilename, Application.StartupPath + @"\" + subDir.Name + @"\" + newFiles[i].Name);
                            // Removing the source leaves Temp holding only files not yet
                            // installed, so the next transfer does not copy them again.
                            File.Delete(newFiles[i].FullName);
                        }
                        catch (Exception)
                        {
                            throw;
                        }

                    }
                }//for
            }//for
        }

        /// <summary>
        /// Installs the files from Temp's root into the install folder, with the same skip,
        /// delete-then-copy and cleanup rules as the subfolder loop.
        /// </summary>
        private void ProcessFiles(FileInfo[] newFiles)
        {
            for (int i = 0; i <= newFiles.Length - 1; i++)
            {
                if (newFiles[i].Name != "VersionManager.exe")
                {
                    try
                    {
                        FileInfo fileToDelete = new FileInfo(Application.StartupPath + @"\" + newFiles[i].Name);
                        if (fileToDelete.Exists)
                            fileToDelete.Delete();
                        string oldFilename = newFiles[i].FullName;
                        File.Copy(oldFilename, Application.StartupPath + @"\" + newFiles[i].Name);
                        File.Delete(newFiles[i].FullName);
                    }
                    catch (Exception)
                    {
                        throw;
                    }
                }
            }//for
        }

        private void ShowProgress(bool value)
        {
            pgBarDownload.Visible = value;
            lblProgress.Visible = value;
            lblUpdated.Visible = value;

        }

        /// <summary>
        /// Appends each release's version and its change items, one per line. The items must each
        /// end with '#': "a#b#" yields a and b, and text after the last '#' is dropped.
        /// </summary>
        private void LoadChangeLog()
        {

            for (int i = 0; i < gvReleaseInfo.Rows.Count; i++)
            {
                DataGridViewRow theRow = new DataGridViewRow();
                theRow = gvReleaseInfo.Rows[i];
                txtChangeLog.Text += "\r\nVersion No:" + theRow.Cells["Version No"].Value.ToString() + "";
                string changesMade = theRow.Cells["Changes Made"].Value.ToString();
                string[] changeLogItem = changesMade.Split(new[] { '#' });
                for (int j = 0; j < (changeLogItem.Length - 1); j++)
                {
                    txtChangeLog.Text += "\r\n" + changeLogItem[j] + "";
                }
                txtChangeLog.Text += "\r\n";
            }
        }

        /// <summary>
        /// Expands each release row into one row per file with an empty Status. FileName must end
        /// with '#', so "u1#u2#" gives two rows, and a value without '#' gives none.
        /// </summary>
        private DataTable BuildDownloadDetailsTable(DataTable dtReleaseInfo)
        {
            DataTable dtDownLoadDetails = new DataTable();
            DataColumn dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Version No";
            dtDownLoadDetails.Columns.Add(dc);

            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "File Path";
            dtDownLoadDetails.Columns.Add(dc);

            dc = new DataColumn();
            dc.DataType = System.Type.GetType("System.String");
            dc.ColumnName = "Status";
            dtDownLoadDetails.Columns.Add(dc);

            foreach (DataRow dr in dtReleaseInfo.Rows)
            {
                string fileNames = dr["FileName"].ToString();
                string[] splittedFileNames = fileNames.Split(new[] { '#' });
                for (int i = 0; i < (splittedFileNames.Length - 1); i++)
                {
                    DataRow drVersionInfo = dtDownLoadDetails.NewRow();
                    drVersionInfo["Version No"] = dr["Version No"];
                    drVersionInfo["File Path"] = splittedFileNames[i];
                    // An empty Status marks a file that ProcessData has not started.
                    drVersionInfo["Status"] = string.Empty;
                    dtDownLoadDetails.Rows.Add(drVersionInfo);
                }
            }
            return dtDownLoadDetails;
        }

        /// <summary>
        /// Ends the updater whether or not the user chooses to start the application.
        /// </summary>
        private void LaunchWelvarix()
        {
            lblUpdated.Text = "Download completed";
            lblProgress.Text = string.Empty;
            DialogResult dialogResult = MessageBox.Show("Latest version upgraded successfully. Would you like to launch WelvarixFX now?", "WelvarixFX", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            if (dialogResult == DialogResult.Yes)
            {
                Process.Start(Application.StartupPath + @"\WelvarixFX.exe");//launch 

            }
            Application.Exit();
            Application.ExitThread();
        }
        /// <summary>
        /// Marks only the first grid row with this version; the change reaches dtReleaseInfo
        /// through the binding.
        /// </summary>
        private void UpdateVersionStatus(string version)
        {
            for (int i = 0; i < gvReleaseInfo.Rows.Count; i++)
            {
                DataGridViewRow theRow = new DataGridViewRow();
                theRow = gvReleaseInfo.Rows[i];

                if (theRow.Cells["Version No"].Value.ToString() == version)
                {
                    theRow.Cells["Status"].Value = "Updated";
                    return;
                }
            }
        }

        /// <summary>
        /// Matches by substring on process names, skipping names that contain the ".vshost" form.
        /// </summary>
        private bool IsWelvarixOpen()
        {
            foreach (Process p in Process.GetProcesses())
            {
                if ((p.ProcessName.Contains("WelvarixFX")) && (!p.ProcessName.Contains("WelvarixFX.vshost")))
                {
                    return true;
                }
            }
            return false;
        }
    }
}
