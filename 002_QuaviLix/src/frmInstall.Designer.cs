namespace QuaviLix
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmInstall : DevExpress.XtraEditors.XtraForm
    {

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.lLocationKey = new System.Windows.Forms.Label();
            this.txtLocationKey = new DevExpress.XtraEditors.TextEdit();
            this.chkInstallNEXDOC = new DevExpress.XtraEditors.CheckEdit();
            this.chkInstallNEXEMS = new DevExpress.XtraEditors.CheckEdit();
            this.chkInstallPartsTrader = new DevExpress.XtraEditors.CheckEdit();
            this.btnInstall = new DevExpress.XtraEditors.SimpleButton();
            this.ucProgress1 = new QuaviLix.ucProgress();
            ((System.ComponentModel.ISupportInitialize)this.txtLocationKey.Properties).BeginInit();
            this.SuspendLayout();
            // 
            // lLocationKey
            // 
            this.lLocationKey.AutoSize = true;
            this.lLocationKey.Location = new System.Drawing.Point(14, 15);
            this.lLocationKey.Name = "lLocationKey";
            this.lLocationKey.Size = new System.Drawing.Size(73, 13);
            this.lLocationKey.TabIndex = 0;
            this.lLocationKey.Text = "Location key:";
            // 
            // txtLocationKey
            // 
            this.txtLocationKey.Location = new System.Drawing.Point(100, 12);
            this.txtLocationKey.Name = "txtLocationKey";
            this.txtLocationKey.Size = new System.Drawing.Size(300, 20);
            this.txtLocationKey.TabIndex = 1;
            // 
            // chkInstallNEXDOC
            // 
            this.chkInstallNEXDOC.Location = new System.Drawing.Point(14, 44);
            this.chkInstallNEXDOC.Name = "chkInstallNEXDOC";
            this.chkInstallNEXDOC.Size = new System.Drawing.Size(300, 20);
            this.chkInstallNEXDOC.TabIndex = 2;
            this.chkInstallNEXDOC.Text = "Install the document service";
            // 
            // chkInstallNEXEMS
            // 
            this.chkInstallNEXEMS.Location = new System.Drawing.Point(14, 68);
            this.chkInstallNEXEMS.Name = "chkInstallNEXEMS";
            this.chkInstallNEXEMS.Size = new System.Drawing.Size(300, 20);
            this.chkInstallNEXEMS.TabIndex = 3;
            this.chkInstallNEXEMS.Text = "Install the EMS service";
            // 
            // chkInstallPartsTrader
            // 
            this.chkInstallPartsTrader.Location = new System.Drawing.Point(14, 92);
            this.chkInstallPartsTrader.Name = "chkInstallPartsTrader";
            this.chkInstallPartsTrader.Size = new System.Drawing.Size(300, 20);
            this.chkInstallPartsTrader.TabIndex = 4;
            this.chkInstallPartsTrader.Text = "Install the PartsTrader service";
            // 
            // btnInstall
            // 
            this.btnInstall.Location = new System.Drawing.Point(14, 122);
            this.btnInstall.Name = "btnInstall";
            this.btnInstall.Size = new System.Drawing.Size(90, 24);
            this.btnInstall.TabIndex = 5;
            this.btnInstall.Text = "Install";
            // 
            // ucProgress1
            // 
            this.ucProgress1.Location = new System.Drawing.Point(2, 156);
            this.ucProgress1.Name = "ucProgress1";
            this.ucProgress1.Size = new System.Drawing.Size(512, 24);
            this.ucProgress1.TabIndex = 6;
            // 
            // frmInstall
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(520, 190);
            this.Controls.Add(this.lLocationKey);
            this.Controls.Add(this.txtLocationKey);
            this.Controls.Add(this.chkInstallNEXDOC);
            this.Controls.Add(this.chkInstallNEXEMS);
            this.Controls.Add(this.chkInstallPartsTrader);
            this.Controls.Add(this.btnInstall);
            this.Controls.Add(this.ucProgress1);
            this.Name = "frmInstall";
            this.Text = "Install services";
            ((System.ComponentModel.ISupportInitialize)this.txtLocationKey.Properties).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.Label lLocationKey;
        internal DevExpress.XtraEditors.TextEdit txtLocationKey;
        internal DevExpress.XtraEditors.CheckEdit chkInstallNEXDOC;
        internal DevExpress.XtraEditors.CheckEdit chkInstallNEXEMS;
        internal DevExpress.XtraEditors.CheckEdit chkInstallPartsTrader;
        internal QuaviLix.ucProgress ucProgress1;

        private DevExpress.XtraEditors.SimpleButton _btnInstall;

        internal virtual DevExpress.XtraEditors.SimpleButton btnInstall
        {
            get
            {
                return _btnInstall;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_btnInstall != null)
                {
                    _btnInstall.Click -= btnInstall_Click;
                }

                _btnInstall = value;
                if (_btnInstall != null)
                {
                    _btnInstall.Click += btnInstall_Click;
                }
            }
        }
    }
}
