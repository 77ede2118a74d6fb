/*
 * Installs the services ticked on this form, one after another. The Install click calls
 * InstallService for each checked box in a fixed order. Each call checks the location key,
 * downloads that service's MSI package to the temp folder and runs msiexec silently on it. Every
 * outcome is shown on ucProgress1 and is also written to the console when _consolemode is set.
 * _username and _password are passed to msiexec only when they are not empty. The handler waits
 * inside itself while still pumping messages, so the click returns only after every checked
 * service has finished.
 */
namespace QuaviLix
{
    using System;
    using System.Configuration;
    using System.Diagnostics;
    using System.IO;
    using System.Threading;
    using System.Windows.Forms;
    using DallaFen;
    using Microsoft.VisualBasic.CompilerServices;

    public partial class frmInstall : DevExpress.XtraEditors.XtraForm
    {
        internal string _username;
        internal string _password;
        internal bool _consolemode;

        public frmInstall()
        {
            InitializeComponent();
        }

        internal void btnInstall_Click(object sender, EventArgs e)
        {
            // Each InstallService call catches its own exceptions, so a failure in one service
            // does not stop the next checked one from running.
            if (chkInstallNEXDOC.Checked) InstallService(clsDistribution.SVCCODE.DOCSVC);
            if (chkInstallNEXEMS.Checked) InstallService(clsDistribution.SVCCODE.EMSSVC);
            if (chkInstallPartsTrader.Checked) InstallService(clsDistribution.SVCCODE.PTSVC);
        }

        private void Report(clsDistribution.SVCCODE code, string status)
        {
            if (_consolemode) Console.WriteLine($"{code}: {status}");
        }

        private void InstallService(clsDistribution.SVCCODE code)
        {
            try
            {
                ucProgress1.StartInstall = true;
                Report(code, "Installation started...");
                using (clsDistribution dist = new clsDistribution { AppCode = code })
                {
                    dist.SetupProgramData();
                    if (!dist.ValidateServiceLocation(Conversions.ToString(txtLocationKey.EditValue)))
                    {
                        ucProgress1.ServiceActivated = false;
                        Report(code, ucProgress1.lActivated.Text);
                        return;
                    }

                    // For DOCSVC this gives <temp>/DOCSVC.msi, and the SetupURL setting is
                    // formatted with the code as its {0} argument.
                    string setupFile = Path.Combine(Path.GetTempPath(), $"{code}.msi");
                    ManualResetEventSlim downloaded = new ManualResetEventSlim();
                    string downloadedFile = null;
                    dist.DownloadCompleted += (appCode, setupFilePath) => { downloadedFile = setupFilePath; downloaded.Set(); };
                    dist.DownloadMSIPackage(string.Format(ConfigurationManager.AppSettings["SetupURL"], code), setupFile);
                    // The completion is posted to this window's thread: keep its messages going
                    while (!downloaded.Wait(50)) Application.DoEvents();
                    // A null path from DownloadCompleted is reported as a failed installation, and
                    // msiexec is not run.
                    if (downloadedFile == null)
                    {
                        ucProgress1.InstallationSuccessful = false;
                        Report(code, ucProgress1.SetMessage);
                        return;
                    }

                    // With _username "tester" this gives /i "<temp>/DOCSVC.msi" /qn
                    // USERNAME="tester". /qn runs the package with no UI, and only exit code 0
                    // counts as success.
                    string arguments = $"/i \"{setupFile}\" /qn";
                    if (!string.IsNullOrEmpty(_username)) arguments += $" USERNAME=\"{_username}\"";
                    if (!string.IsNullOrEmpty(_password)) arguments += $" PASSWORD=\"{_password}\"";
                    using (Process msiexec = Process.Start(new ProcessStartInfo("msiexec", arguments) { UseShellExecute = false }))
                    {
                        msiexec.WaitForExit();
                        ucProgress1.InstallationSuccessful = msiexec.ExitCode == 0;
                        Report(code, ucProgress1.SetMessage);
                    }
                }
            }
            catch (Exception ex)
            {
                ucProgress1.SetMessage = ex.Message;
                Report(code, ex.Message);
            }
        }
    }
}
