// Stands in for the Infragistics.Win.Misc controls (UltraGroupBox, UltraButton, UltraLabel) used by
// the parts; written from the callers only, on their Windows Forms counterparts.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum GroupBoxBorderStyle { Default, None, Rectangular3D, RectangularInset, RectangularSolid, Style95, HeaderDouble, HeaderSolid, Rounded, RectangularDouble }
    public enum GroupBoxViewStyle { Default, Standard, XP, Office2003, Office2007, VisualStudio2005 }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        private GroupBoxBorderStyle border;
        /// <summary>None hides the frame and caption, as a plain container.</summary>
        public GroupBoxBorderStyle BorderStyle { get => border; set { border = value; FlatStyle = value == GroupBoxBorderStyle.None ? FlatStyle.Flat : FlatStyle.Standard; } }
        public GroupBoxViewStyle ViewStyle { get; set; }
        public UIElementBorderStyle HeaderBorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraButton : Button { }

    public class UltraLabel : Label
    {
        private Appearance appearance;
        public Appearance Appearance
        {
            get => appearance ?? (appearance = new Appearance());
            set { appearance = value; if (!value.BackColor.IsEmpty) BackColor = value.BackColor; if (!value.ForeColor.IsEmpty) ForeColor = value.ForeColor; }
        }
    }
}
