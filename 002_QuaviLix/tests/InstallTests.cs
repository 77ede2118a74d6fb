/*
 * Drives frmInstall three ways: through the Install button, through btnInstall_Click directly, and
 * by starting QuaviLix.exe under mono with command-line switches. The constructor points
 * MSIEXEC_RECORD at a fresh temp file for each test. The msiexec on PATH writes into that file,
 * which the asserts read as one line per call. Each test then checks the arguments sent and the
 * settings file left in each service folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using DallaFen;
using Xunit;

namespace QuaviLix.Tests
{
    // Runs under a display (xvfb-run) against the stand-in Services API and the stand-in msiexec, which
    // run-tests.sh starts and puts on PATH.
    public class InstallTests
    {
        private const string SampleKey = "SAMPLE-LOCATION-KEY";
        private readonly string msiexecRecord = Path.GetTempFileName();

        public InstallTests()
        {
            Environment.SetEnvironmentVariable("MSIEXEC_RECORD", msiexecRecord);
        }

        /// <summary>
        /// Deletes any folder left from an earlier run, so the settings-file asserts prove that
        /// this run wrote the file. Callers append file names to the returned path directly, with
        /// no separator added.
        /// </summary>
        private static string ServiceFolder(clsDistribution.SVCCODE code)
        {
            string folder = new clsDistribution { AppCode = code }._serviceDirectory;
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
            return folder;
        }

        [Fact]
        public void InstallButton_InstallsEachCheckedService()
        {
            string docFolder = ServiceFolder(clsDistribution.SVCCODE.DOCSVC);
            string ptFolder = ServiceFolder(clsDistribution.SVCCODE.PTSVC);
            using (frmInstall frm = new frmInstall())
            {
                frm.txtLocationKey.EditValue = SampleKey;
                frm.chkInstallNEXDOC.Checked = true;
                frm.chkInstallPartsTrader.Checked = true;
                frm.Show();
                // Show must come first, because PerformClick raises Click only for a button that
                // can be selected. The handler runs synchronously, so both checked services are
                // finished when this returns.
                frm.btnInstall.PerformClick();

                Assert.True(File.Exists(docFolder + "ZENVODORDocSvcSettings.json"));
                Assert.True(File.Exists(ptFolder + "NEXPTSvcSettings.json"));
                string[] calls = File.ReadAllLines(msiexecRecord);
                Assert.Equal(2, calls.Length);
                // The record shows the path without the quotes the form puts around it, and the
                // calls come in the handler's fixed order: DOCSVC before PTSVC.
                Assert.StartsWith("/i " + Path.Combine(Path.GetTempPath(), "DOCSVC.msi") + " /qn", calls[0]);
                Assert.StartsWith("/i " + Path.Combine(Path.GetTempPath(), "PTSVC.msi") + " /qn", calls[1]);
                // No _username was set on the form, so no USERNAME property was added.
                Assert.DoesNotContain("USERNAME", calls[0]);
                Assert.Equal("Installation successful", frm.ucProgress1.SetMessage);
            }
        }

        [Fact]
        public void InstallButton_UnknownKeyShowsNotActivated()
        {
            using (frmInstall frm = new frmInstall())
            {
                frm.txtLocationKey.EditValue = "NO-SUCH-KEY";
                frm.chkInstallNEXEMS.Checked = true;
                frm.Show();
                // Null arguments are fine here because the handler uses neither sender nor e.
                frm.btnInstall_Click(null, null);

                Assert.True(frm.ucProgress1.lActivated.Visible);
                Assert.False(frm.ucProgress1.txtStatus.Visible);
                // A rejected key returns before any download or msiexec run, so the record stays
                // empty.
                Assert.Empty(File.ReadAllLines(msiexecRecord));
            }
        }

        [Fact]
        public void CommandLine_InstallsAndEnds()
        {
            string emsFolder = ServiceFolder(clsDistribution.SVCCODE.EMSSVC);
            ProcessStartInfo start = new ProcessStartInfo("mono", $"\"{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuaviLix.exe")}\" /l {SampleKey} /EMSSVC /USER tester /PASSWORD secret")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true
            };
            using (Process installer = Process.Start(start))
            {
                // The 60-second limit keeps a hung installer from stalling the run; the process is
                // killed before the assert fails.
                bool ended = installer.WaitForExit(60000);
                if (!ended) installer.Kill();
                Assert.True(ended);
                Assert.Contains("EMSSVC: Installation successful", installer.StandardOutput.ReadToEnd());
            }
            Assert.True(File.Exists(emsFolder + "NEXEMSSvcSettings.json"));
            // The test expects the /USER and /PASSWORD switches to reach msiexec as the USERNAME
            // and PASSWORD properties.
            Assert.Contains("USERNAME=tester PASSWORD=secret", File.ReadAllText(msiexecRecord));
        }
    }
}
