/*
 * A one-line install status strip whose three child controls overlap: a read-only status text box,
 * a marquee bar beside it, and a red notice label placed over the text box. Callers drive it
 * through write-only flags, and each setter switches which controls are visible. StartInstall
 * shows the text and marquee, and the result or message setters then stop the marquee.
 */
namespace QuaviLix
{
    using Microsoft.VisualBasic.CompilerServices;
    using System.Drawing;
    using System.Windows.Forms;

    public partial class ucProgress : DevExpress.XtraEditors.XtraUserControl
    {
        public ucProgress()
        {
            InitializeComponent();
        }

        public string SetMessage
        {
            get
            {
                return Conversions.ToString(txtStatus.EditValue);
            }

            set
            {
                // Only the marquee is hidden here; the text box keeps its visibility, so a message
                // set after ServiceActivated stays hidden.
                txtStatus.EditValue = value;
                MarqueeProgressBarControl1.Visible = false;
            }
        }

        public bool ServiceActivated
        {
            set
            {
                // The value only picks the colour; the label keeps its designer text either way.
                lActivated.Visible = true;
                txtStatus.Visible = false;
                MarqueeProgressBarControl1.Visible = false;

                if (value)
                {
                    lActivated.ForeColor = Color.Green;
                }
                else
                {
                    lActivated.ForeColor = Color.Red;
                }
            }
        }

        public bool InstallationSuccessful
        {
            set
            {
                MarqueeProgressBarControl1.Visible = false;
                lActivated.Visible = false;
                txtStatus.Visible = true;

                if (value)
                {
                    txtStatus.EditValue = "Installation successful";
                }
                else
                {
                    txtStatus.EditValue = "Installation failed.";
                }
            }
        }

        public bool ClearForm
        {
            set
            {
                // The assigned value is ignored, so true and false both clear the text.
                txtStatus.EditValue = "";
            }
        }

        public bool StartInstall
        {
            set
            {
                // The value is ignored, and the notice label is not hidden here.
                txtStatus.EditValue = "Installation started...";
                txtStatus.Visible = true;
                MarqueeProgressBarControl1.Visible = true;
            }
        }
    }
}
