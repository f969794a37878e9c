// Stands in for the Infragistics.Win.UltraWinEditors controls (UltraTextEditor, UltraComboEditor,
// UltraCheckEditor, UltraOptionSet) used by the parts; written from the callers only, on their
// Windows Forms counterparts.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public ScrollBars Scrollbars { get => ScrollBars; set => ScrollBars = value; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraCheckEditor : CheckBox
    {
        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }

    /// <summary>A combo box whose entries are ValueListItems.</summary>
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        public UltraComboEditor()
        {
            Items = new ValueListItemsCollection();
            Items.Changed += (s, e) => { base.Items.Clear(); foreach (ValueListItem i in Items) base.Items.Add(i); };
            base.SelectedIndexChanged += (s, e) => SelectionChanged?.Invoke(this, EventArgs.Empty);
        }
        public new ValueListItemsCollection Items { get; }
        public new ValueListItem SelectedItem { get => base.SelectedItem as ValueListItem; set => base.SelectedItem = value; }
        public new DropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown;
            set => base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }
        public event EventHandler SelectionChanged;
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A column of radio buttons, one per ValueListItem.</summary>
    public class UltraOptionSet : Panel, ISupportInitialize
    {
        private int checkedIndex = -1;
        public UltraOptionSet()
        {
            Items = new ValueListItemsCollection();
            Items.Changed += (s, e) => Fill();
        }
        public ValueListItemsCollection Items { get; }
        public int ItemSpacingVertical { get; set; }
        private Appearance appearance;
        /// <summary>
        /// Only a non-empty back colour of an assigned Appearance reaches the panel. Its other
        /// values, and later changes to the Appearance object, have no effect here, whereas
        /// Infragistics applies the whole appearance.
        /// </summary>
        public Appearance Appearance { get => appearance ?? (appearance = new Appearance()); set { appearance = value; if (!value.BackColor.IsEmpty) BackColor = value.BackColor; } }
        /// <summary>
        /// This is only stored, and the stub draws no border at all, unlike Infragistics, which
        /// draws the chosen border style.
        /// </summary>
        public new UIElementBorderStyle BorderStyle { get; set; }
        public event EventHandler ValueChanged;

        public int CheckedIndex
        {
            get => checkedIndex;
            set
            {
                if (value == checkedIndex) return;
                checkedIndex = value;
                var buttons = Controls.OfType<RadioButton>().ToList();
                for (int i = 0; i < buttons.Count; i++) buttons[i].Checked = i == value;
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public ValueListItem CheckedItem { get => checkedIndex < 0 ? null : Items[checkedIndex]; set => CheckedIndex = Items.IndexOf(value); }
        public object Value { get => CheckedItem?.DataValue; set => CheckedIndex = Items.Cast<ValueListItem>().ToList().FindIndex(i => Equals(i.DataValue, value)); }

        private void Fill()
        {
            Controls.Clear();
            int y = 0, i = 0;
            foreach (ValueListItem item in Items)
            {
                int index = i++;
                var rb = new RadioButton { Text = item.DisplayText, AutoSize = true, Location = new Point(0, y), Checked = index == checkedIndex };
                rb.CheckedChanged += (s, e) => { if (rb.Checked) CheckedIndex = index; };
                Controls.Add(rb);
                y += rb.PreferredSize.Height + ItemSpacingVertical;
            }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
