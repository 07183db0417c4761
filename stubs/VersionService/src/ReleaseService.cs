// Stand-in for the WelvarixFX version web service (contract VersionManager.WelvarixService.IService1,
// which 011 VersionUpgrader calls). It answers from a folder of releases:
//   <releases>/<version>/changes.txt   first line the release date, then one change per line
//   <releases>/<version>/<file>        files of the release, installed into the WelvarixFX folder
//   <releases>/<version>/<sub>/<file>  files installed into <sub> of the WelvarixFX folder
// The file URLs it hands out are served by FileServer.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Channels;
using VersionManager.WelvarixService;

namespace VersionService
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, IncludeExceptionDetailInFaults = true)]
    public class ReleaseService : IService1
    {
        public const string ChangesFile = "changes.txt";

        private readonly string releasesFolder;
        private readonly string filesUrl;

        public ReleaseService(string releasesFolder, string filesUrl)
        {
            this.releasesFolder = releasesFolder;
            this.filesUrl = filesUrl.TrimEnd('/') + "/";
        }

        public DataSet GetLatestVersions(string currentVersion)
        {
            CloseConnection();
            return BuildReleaseInfo(currentVersion, false);
        }

        public DataSet GetLatestVersionsWithSubFolders(string currentVersion)
        {
            CloseConnection();
            return BuildReleaseInfo(currentVersion, true);
        }

        public bool IsUpdateAvailable(string currentVersion)
        {
            CloseConnection();
            return NewerReleases(currentVersion).Any(r => ReleaseFiles(r, false).Any());
        }

        public bool IsUpdateAvailableForSubFolders(string currentVersion)
        {
            CloseConnection();
            return NewerReleases(currentVersion).Any(r => ReleaseFiles(r, true).Any());
        }

        // Each answer asks the client to close its connection: under load Mono's HttpWebRequest can miss
        // the answer to a second request on a kept-alive connection and waits until it times out.
        private static void CloseConnection()
        {
            HttpResponseMessageProperty reply = new HttpResponseMessageProperty();
            reply.Headers[HttpResponseHeader.Connection] = "close";
            OperationContext.Current.OutgoingMessageProperties[HttpResponseMessageProperty.Name] = reply;
        }

        // Releases newer than the given version, oldest first, so that a newer file is installed last.
        private IEnumerable<DirectoryInfo> NewerReleases(string currentVersion)
        {
            Version current = new Version(currentVersion);
            return new DirectoryInfo(releasesFolder).GetDirectories()
                .Where(d => Version.TryParse(d.Name, out Version v) && v > current)
                .OrderBy(d => new Version(d.Name));
        }

        private IEnumerable<string> ReleaseFiles(DirectoryInfo release, bool withSubFolders)
        {
            IEnumerable<string> files = release.GetFiles()
                .Where(f => !f.Name.Equals(ChangesFile, StringComparison.OrdinalIgnoreCase))
                .Select(f => release.Name + "/" + f.Name);
            if (withSubFolders)
            {
                files = files.Concat(release.GetDirectories()
                    .SelectMany(s => s.GetFiles().Select(f => release.Name + "/" + s.Name + "/" + f.Name)));
            }
            return files;
        }

        // Columns as frmVersionChecker shows them: Version No, Release Date and Status visible;
        // Changes Made and FileName ('#' after each item) hidden.
        private DataSet BuildReleaseInfo(string currentVersion, bool withSubFolders)
        {
            DataTable table = new DataTable("ReleaseInfo");
            table.Columns.Add("Version No", typeof(string));
            table.Columns.Add("Changes Made", typeof(string));
            table.Columns.Add("Release Date", typeof(string));
            table.Columns.Add("Status", typeof(string));
            table.Columns.Add("FileName", typeof(string));

            foreach (DirectoryInfo release in NewerReleases(currentVersion))
            {
                string[] files = ReleaseFiles(release, withSubFolders).ToArray();
                if (files.Length == 0)
                    continue;
                string changesPath = Path.Combine(release.FullName, ChangesFile);
                string[] lines = File.Exists(changesPath)
                    ? File.ReadAllLines(changesPath).Where(l => l.Trim().Length > 0).ToArray()
                    : new string[0];
                table.Rows.Add(release.Name,
                    string.Concat(lines.Skip(1).Select(l => l.Trim() + "#")),
                    lines.Length > 0 ? lines[0].Trim() : string.Empty,
                    "New",
                    string.Concat(files.Select(f => filesUrl + f + "#")));
            }

            DataSet ds = new DataSet("Releases");
            ds.Tables.Add(table);
            return ds;
        }
    }
}
