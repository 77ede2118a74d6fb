using System.Linq;

namespace QuaviLix.My {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase {
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)]
        [global::System.STAThreadAttribute()]
        [global::System.Diagnostics.DebuggerHiddenAttribute()]
        [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static void Main(string[] Args) {
            global::System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase.UseCompatibleTextRendering);
            global::QuaviLix.My.MyProject.Application.Run(Args);
        }
        private void MyApplication_Startup(object sender, global::Microsoft.VisualBasic.ApplicationServices.StartupEventArgs e) {
            string[] args = global::System.Environment.GetCommandLineArgs();
            if (args.Length > 4) {
                frmInstall frm = new frmInstall();
                for (int i = 1; i < args.Length; i++) {
                    string arg = args[i];
                    if (arg == "/l") {
                        frm.txtLocationKey.EditValue = args.ElementAtOrDefault(i + 1);
                    }
                    else if (arg == "/PTSVC") {
                        frm.chkInstallPartsTrader.Checked = true;
                    }
                    else if (arg == "/EMSSVC") {
                        frm.chkInstallNEXEMS.Checked = true;
                    }
                    else if (arg == "/DOCSVC") {
                        frm.chkInstallNEXDOC.Checked = true;
                    }
                    else if (arg == "/USER") {
                        frm._username = args.ElementAtOrDefault(i + 1);
                    }
                    else if (arg == "/PASSWORD") {
                        frm._password = args.ElementAtOrDefault(i + 1);
                    }
                }
                frm._consolemode = true;
                frm.btnInstall_Click(null, null);
                frm.Close();
                e.Cancel = true;
            }
            else {
                global::QuaviLix.My.MyProject.Application.MainForm = new frmInstall();
            }
        }
        [global::System.Diagnostics.DebuggerStepThroughAttribute()]
        public MyApplication() : 
                base(global::Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows) {
            this.Startup += new global::Microsoft.VisualBasic.ApplicationServices.StartupEventHandler(this.MyApplication_Startup);
            this.IsSingleInstance = false;
            this.EnableVisualStyles = true;
            this.SaveMySettingsOnExit = true;
            this.ShutdownStyle = global::Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses;
        }
        [global::System.Diagnostics.DebuggerStepThroughAttribute()]
        protected override void OnCreateMainForm() {
            this.MainForm = global::QuaviLix.My.MyProject.Forms.frmInstall;
        }
    }
}
