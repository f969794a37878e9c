// Stands in for the Infragistics UltraWinStatusBar control (UltraStatusBar with panels keyed by
// name) used by the parts; written from the callers only. Shown as a StatusStrip.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Default, Fixed, Adjustable, Automatic, Spring }
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }

    public class UltraStatusPanel
    {
        internal readonly ToolStripStatusLabel Label = new ToolStripStatusLabel { TextAlign = System.Drawing.ContentAlignment.MiddleLeft };
        private PanelSizingMode sizing;
        public string Key { get; set; }
        public string Text { get => Label.Text; set => Label.Text = value; }
        /// <summary>Whether the panel is shown (kept even while the bar itself is hidden).</summary>
        public bool Visible { get => Label.Available; set => Label.Available = value; }
        public int Width { get => Label.Width; set { Label.AutoSize = false; Label.Width = value; } }
        public PanelSizingMode SizingMode
        {
            get => sizing;
            set { sizing = value; Label.Spring = value == PanelSizingMode.Spring; Label.AutoSize = value != PanelSizingMode.Fixed; }
        }
    }

    public class UltraStatusPanelsCollection : IEnumerable
    {
        private readonly UltraStatusBar bar;
        private readonly List<UltraStatusPanel> list = new List<UltraStatusPanel>();
        internal UltraStatusPanelsCollection(UltraStatusBar bar) { this.bar = bar; }
        public int Count => list.Count;
        public UltraStatusPanel this[int index] => list[index];
        public UltraStatusPanel this[string key] => list.FirstOrDefault(p => p.Key == key) ?? throw new ArgumentException("Key not found: " + key);
        public bool Exists(string key) => list.Any(p => p.Key == key);
        public UltraStatusPanel Add(string key) { var p = new UltraStatusPanel { Key = key }; AddRange(new[] { p }); return p; }
        public void AddRange(UltraStatusPanel[] panels) { foreach (var p in panels) { list.Add(p); bar.Items.Add(p.Label); } }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class UltraStatusBar : StatusStrip
    {
        // Not auto-sized: it keeps its designed height, which Mono would shrink while the panels are empty.
        public UltraStatusBar() { Panels = new UltraStatusPanelsCollection(this); SizingGrip = false; AutoSize = false; }
        public UltraStatusPanelsCollection Panels { get; }
        public ViewStyle ViewStyle { get; set; }
    }
}
