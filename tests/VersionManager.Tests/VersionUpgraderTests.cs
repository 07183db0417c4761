/*
 * Builds a releases folder with two versions and an install folder holding both executables and
 * the driver's config. It starts VersionService.Program on port 8743 over the releases folder and
 * runs the driver as a child process under mono, passing the installed version as its argument.
 * The tests check the files left in the install folder and the lines the driver printed. The
 * constructor runs before each test, and Dispose stops the service and deletes the whole root.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using Xunit;

namespace VersionManager.Tests
{
    // VersionUpgrader against the version service stand-in (stubs/VersionService, started here on the
    // port of this project's App.config), run from a scratch install folder as a user starts it.
    public class VersionUpgraderTests : IDisposable
    {
        /// <summary>
        /// Each test instance gets a unique root, which Dispose removes.
        /// </summary>
        private readonly string root = Path.Combine(Path.GetTempPath(), "VersionManagerTests-" + Guid.NewGuid().ToString("N"));
        private readonly string install;
        private readonly VersionService.Program service;

        public VersionUpgraderTests()
        {
            string releases = Path.Combine(root, "releases");
            // Each release has changes.txt and ReleaseNotes.txt. Release 1.2.0 also adds
            // Patterns/DoubleBottom.txt to show that files in subfolders get installed.
            Write(releases, "1.1.0/changes.txt", "2012-03-01\nCharts load faster\n");
            Write(releases, "1.1.0/ReleaseNotes.txt", "WelvarixFX 1.1.0");
            Write(releases, "1.2.0/changes.txt", "2012-06-15\nNew pattern: Double Bottom\n");
            Write(releases, "1.2.0/ReleaseNotes.txt", "WelvarixFX 1.2.0");
            Write(releases, "1.2.0/Patterns/DoubleBottom.txt", "pattern");

            install = Path.Combine(root, "install");
            // The install starts with the 1.0.0 notes, which a successful upgrade replaces.
            Write(install, "ReleaseNotes.txt", "WelvarixFX 1.0.0");
            string bin = AppDomain.CurrentDomain.BaseDirectory;
            // The child process runs with install as its working folder, so both executables and
            // the driver's config must be there.
            foreach (string file in new[] { "VersionManager.exe", "VersionManager.Tests.exe", "VersionManager.Tests.exe.config" })
                File.Copy(Path.Combine(bin, file), Path.Combine(install, file));

            service = VersionService.Program.Start(releases, 8743);
        }

        public void Dispose()
        {
            service.Stop();
            Directory.Delete(root, true);
        }

        [Fact]
        public void OlderVersionDownloadsAndInstallsEveryNewerRelease()
        {
            // Both newer releases are installed, and 1.2.0's notes are left in place at the end.
            string output = RunUpgrader("1.0.0", out int exitCode);

            Assert.Equal("WelvarixFX 1.2.0", File.ReadAllText(Path.Combine(install, "ReleaseNotes.txt")));
            Assert.Equal("pattern", File.ReadAllText(Path.Combine(install, "Patterns", "DoubleBottom.txt")));
            Assert.Contains("grid: 1.1.0=Updated", output);
            Assert.Contains("grid: 1.2.0=Updated", output);
            // No grid row or file row is left in the Downloading state.
            Assert.DoesNotContain("=Downloading", output);
            Assert.Contains("label: Download completed\n", output);
            // The message box is the first thing the driver prints.
            Assert.StartsWith("box: WelvarixFX\n", output);
            Assert.Equal(0, exitCode);
        }

        [Fact]
        public void NewestVersionOffersNothing()
        {
            string output = RunUpgrader("1.2.0", out int exitCode);

            // The output is exactly the report printed before the driver closes the window, so no
            // message box appeared.
            Assert.Equal("download: False\nlabel: Downloading  :\n", output);
            Assert.Equal("WelvarixFX 1.0.0", File.ReadAllText(Path.Combine(install, "ReleaseNotes.txt")));
            // Nothing was offered, so no Temp folder was created in the install folder.
            Assert.False(Directory.Exists(Path.Combine(install, "Temp")));
            Assert.Equal(0, exitCode);
        }

        private string RunUpgrader(string installedVersion, out int exitCode)
        {
            // Runs the driver under mono from the install folder, with the installed version as
            // its only argument.
            ProcessStartInfo start = new ProcessStartInfo("mono", "VersionManager.Tests.exe " + installedVersion)
            {
                WorkingDirectory = install,
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            // MONO_IOMAP=all makes mono resolve file paths without regard to case or backslashes.
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process upgrader = Process.Start(start))
            {
                // Standard output is read asynchronously before waiting, so a full pipe cannot
                // block the child.
                Task<string> output = upgrader.StandardOutput.ReadToEndAsync();
                // After 60 seconds the child is killed. The following WaitForExit ensures that
                // ExitCode can be read.
                if (!upgrader.WaitForExit(60000))
                    upgrader.Kill();
                upgrader.WaitForExit();
                exitCode = upgrader.ExitCode;
                // Windows line endings are turned into \n so the assertions can compare exact
                // text.
                return output.Result.Replace("\r\n", "\n");
            }
        }

        /// <summary>
        /// Creates any missing intermediate folders before writing the file.
        /// </summary>
        private static void Write(string folder, string relative, string text)
        {
            string path = Path.Combine(folder, relative);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllText(path, text);
        }
    }
}
