// Stand-in for the DevExpress WinForms controls, which no registry here serves. Each control is the Windows Forms
// control nearest to it, with only the members that QuaviLix calls; the settings made between Properties.BeginInit
// and Properties.EndInit are applied to the control at EndInit.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Center }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder }
}

namespace DevExpress.XtraEditors
{
    using DevExpress.Utils;
    using DevExpress.XtraEditors.Controls;

    public class XtraForm : Form { }

    public class XtraUserControl : UserControl { }

    public class SimpleButton : Button { }

    public class CheckEdit : CheckBox { }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
    }

    public class AppearanceObject
    {
        public Color BackColor { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
    }

    /// <summary>An editor's settings, applied to its control at EndInit.</summary>
    public class RepositoryItem : ISupportInitialize
    {
        private readonly Control owner;

        public RepositoryItem(Control owner)
        {
            this.owner = owner;
        }

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BorderStyles BorderStyle { get; set; }
        public bool ReadOnly { get; set; }

        public void BeginInit() { }

        /// <summary>
        /// Settings are copied to the control only here, so in this stub a change made after
        /// EndInit has no effect, whereas DevExpress applies a property change to its editor right
        /// away.
        /// </summary>
        public void EndInit()
        {
            if (Appearance.Options.UseBackColor) owner.BackColor = Appearance.BackColor;
            if (owner is TextBox text)
            {
                text.ReadOnly = ReadOnly;
                if (BorderStyle == BorderStyles.NoBorder) text.BorderStyle = System.Windows.Forms.BorderStyle.None;
                if (Appearance.Options.UseTextOptions && Appearance.TextOptions.HAlignment == HorzAlignment.Center) text.TextAlign = HorizontalAlignment.Center;
            }
        }
    }

    public class TextEdit : TextBox
    {
        public TextEdit()
        {
            Properties = new RepositoryItem(this);
        }

        public RepositoryItem Properties { get; }

        /// <summary>The edited text.</summary>
        public object EditValue
        {
            get { return Text; }
            set { Text = Convert.ToString(value); }
        }
    }

    public class MarqueeProgressBarControl : ProgressBar
    {
        public MarqueeProgressBarControl()
        {
            Style = ProgressBarStyle.Marquee;
            Properties = new RepositoryItem(this);
        }

        public RepositoryItem Properties { get; }

        public object EditValue
        {
            get { return Value; }
            set { Value = Convert.ToInt32(value); }
        }
    }
}
