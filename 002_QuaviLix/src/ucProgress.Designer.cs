namespace QuaviLix
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class ucProgress : DevExpress.XtraEditors.XtraUserControl
    {

        // UserControl overrides dispose to clean up the component list.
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
            this.MarqueeProgressBarControl1 = new DevExpress.XtraEditors.MarqueeProgressBarControl();
            this.txtStatus = new DevExpress.XtraEditors.TextEdit();
            this.lActivated = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)this.MarqueeProgressBarControl1.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.txtStatus.Properties).BeginInit();
            this.SuspendLayout();
            // 
            // MarqueeProgressBarControl1
            // 
            this.MarqueeProgressBarControl1.EditValue = 0;
            this.MarqueeProgressBarControl1.Location = new System.Drawing.Point(178, 3);
            this.MarqueeProgressBarControl1.Name = "MarqueeProgressBarControl1";
            this.MarqueeProgressBarControl1.Size = new System.Drawing.Size(163, 18);
            this.MarqueeProgressBarControl1.TabIndex = 0;
            // 
            // txtStatus
            // 
            this.txtStatus.Location = new System.Drawing.Point(14, 3);
            this.txtStatus.Name = "txtStatus";
            this.txtStatus.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(235, 236, 239);
            this.txtStatus.Properties.Appearance.Options.UseBackColor = true;
            this.txtStatus.Properties.Appearance.Options.UseTextOptions = true;
            this.txtStatus.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.txtStatus.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.txtStatus.Properties.ReadOnly = true;
            this.txtStatus.Size = new System.Drawing.Size(165, 18);
            this.txtStatus.TabIndex = 1;
            // 
            // lActivated
            // 
            this.lActivated.AutoSize = true;
            this.lActivated.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Bold);
            this.lActivated.ForeColor = System.Drawing.Color.Red;
            this.lActivated.Location = new System.Drawing.Point(19, 6);
            this.lActivated.Name = "lActivated";
            this.lActivated.Size = new System.Drawing.Size(381, 13);
            this.lActivated.TabIndex = 7;
            this.lActivated.Text = "Service not activated for this location. Please contact ZENVODOR support.";
            this.lActivated.Visible = false;
            // 
            // ucProgress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.txtStatus);
            this.Controls.Add(this.MarqueeProgressBarControl1);
            this.Controls.Add(this.lActivated);
            this.Name = "ucProgress";
            this.Size = new System.Drawing.Size(512, 24);
            ((System.ComponentModel.ISupportInitialize)this.MarqueeProgressBarControl1.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.txtStatus.Properties).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private DevExpress.XtraEditors.MarqueeProgressBarControl _MarqueeProgressBarControl1;

        internal virtual DevExpress.XtraEditors.MarqueeProgressBarControl MarqueeProgressBarControl1
        {
            get
            {
                return _MarqueeProgressBarControl1;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _MarqueeProgressBarControl1 = value;
            }
        }

        private DevExpress.XtraEditors.TextEdit _txtStatus;

        internal virtual DevExpress.XtraEditors.TextEdit txtStatus
        {
            get
            {
                return _txtStatus;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _txtStatus = value;
            }
        }

        private global::System.Windows.Forms.Label _lActivated;

        internal virtual global::System.Windows.Forms.Label lActivated
        {
            get
            {
                return _lActivated;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _lActivated = value;
            }
        }
    }

}
