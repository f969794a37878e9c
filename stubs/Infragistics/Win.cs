// Stands in for the shared Infragistics.Win types (Appearance, DefaultableBoolean, ValueListItem
// and enums) used by the parts; written from the callers only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    /// <summary>
    /// Minimal forms of shared appearance, font, enum and value-list types: Appearance.Resolve
    /// turns an Image, or an index into an ImageList, into a picture, and the items collection
    /// raises Changed after each Add, AddRange and Clear so its owner can refill itself.
    /// </summary>
    public enum DefaultableBoolean { Default, True, False }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum UIElementBorderStyle { Default, None, Solid, Inset, Raised, Rounded1, Rounded4, Dotted, Dashed, Etched, InsetSoft, RaisedSoft }

    public class FontData
    {
        public string BoldAsString { get; set; } = "Default";
        internal Font Apply(Font f) => BoldAsString == "True" && f != null ? new Font(f, f.Style | FontStyle.Bold) : f;
    }

    /// <summary>Look of an element. Image is an Image or an index into the owner's image list.</summary>
    public class Appearance
    {
        public object Image { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public FontData FontData { get; } = new FontData();

        internal static Image Resolve(object image, ImageList list)
        {
            if (image is Image img) return img;
            if (image is int i && list != null && i >= 0 && i < list.Images.Count) return list.Images[i];
            return null;
        }
    }

    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        private string displayText;
        public string DisplayText { get => displayText ?? Convert.ToString(DataValue); set => displayText = value; }
        public object Tag { get; set; }
        public override string ToString() => DisplayText;
    }

    /// <summary>Items of a combo editor or option set; Changed lets the owner control refill itself.</summary>
    public class ValueListItemsCollection : IEnumerable
    {
        private readonly List<ValueListItem> items = new List<ValueListItem>();
        internal event EventHandler Changed;
        public int Count => items.Count;
        public ValueListItem this[int index] => items[index];
        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));
        public ValueListItem Add(object dataValue) => Add(new ValueListItem(dataValue));
        public ValueListItem Add(ValueListItem item) { items.Add(item); Changed?.Invoke(this, EventArgs.Empty); return item; }
        public void AddRange(ValueListItem[] range) { items.AddRange(range); Changed?.Invoke(this, EventArgs.Empty); }
        public void Clear() { items.Clear(); Changed?.Invoke(this, EventArgs.Empty); }
        public int IndexOf(ValueListItem item) => items.IndexOf(item);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
