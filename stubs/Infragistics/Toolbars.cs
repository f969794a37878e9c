// Stands in for the Infragistics UltraWinToolbars controls (UltraToolbarsManager, its tools, toolbars
// and dock areas) used by the parts; written from the callers only. Toolbars show as a real
// MenuStrip (the main menu bar) and ToolStrips in the four dock areas; tools are keyed by name and
// every copy of a tool shares the SharedProps of the one in the manager's Tools.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007 }
    public enum GrabHandleStyle { Default, None, Standard, Office2000, OfficeXP, Office2003, VisualStudio2005, Hidden }
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum ToolDisplayStyle { Default, ImageOnlyOnToolbars, TextOnlyInMenus, DefaultForToolType, ImageAndText, TextOnlyAlways }
    public enum MdiWindowListCommandDisplayStyle { None, Menu, Dialog, MenuAndDialog }
    [Flags] public enum RuntimeCustomizationOptions { None = 0, AllowCustomizeDialog = 1, AllowAltClickToolDragging = 2, AllowToolbarVisibilityCustomization = 4, AllowResetToolbarCustomizations = 8 }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, object listToolItem) { Tool = tool; ListToolItem = listToolItem; }
        public ToolBase Tool { get; }
        public object ListToolItem { get; }
    }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public class AppearancesHolder
    {
        private readonly SharedProps owner;
        private Appearance appearance, onMenu;
        internal AppearancesHolder(SharedProps owner) { this.owner = owner; }
        public Appearance Appearance { get => appearance ?? (appearance = new Appearance()); set { appearance = value; owner.Changed(); } }
        public Appearance AppearanceOnMenu { get => onMenu ?? (onMenu = new Appearance()); set { onMenu = value; owner.Changed(); } }
        internal object Image(bool menu) => (menu ? onMenu?.Image : null) ?? appearance?.Image ?? onMenu?.Image;
    }

    /// <summary>Properties shared by every copy of a tool.</summary>
    public class SharedProps
    {
        private readonly ToolBase tool;
        private string caption, toolTipText; private bool enabled = true, visible = true;
        private Shortcut shortcut; private ToolDisplayStyle displayStyle;
        internal SharedProps(ToolBase tool) { this.tool = tool; AppearancesSmall = new AppearancesHolder(this); AppearancesLarge = new AppearancesHolder(this); }
        internal void Changed() => tool.Manager?.UpdateTool(tool.Key);
        public string Caption { get => caption ?? ""; set { caption = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public Shortcut Shortcut { get => shortcut; set { shortcut = value; Changed(); } }
        public string ToolTipText { get => toolTipText ?? ""; set { toolTipText = value; Changed(); } }
        public ToolDisplayStyle DisplayStyle { get => displayStyle; set { displayStyle = value; Changed(); } }
        public object Tag { get; set; }
        public AppearancesHolder AppearancesSmall { get; }
        public AppearancesHolder AppearancesLarge { get; }
    }

    /// <summary>Properties of one copy of a tool (in one toolbar or menu).</summary>
    public class ToolInstanceProps
    {
        private readonly ToolBase tool; private bool isFirstInGroup;
        internal ToolInstanceProps(ToolBase tool) { this.tool = tool; }
        public bool IsFirstInGroup { get => isFirstInGroup; set { isFirstInGroup = value; tool.Manager?.Rebuild(); } }
        public ToolDisplayStyle DisplayStyle { get; set; }
    }

    public abstract class ToolBase
    {
        private readonly SharedProps sharedProps;
        protected ToolBase(string key) { Key = key; sharedProps = new SharedProps(this); InstanceProps = new ToolInstanceProps(this); }
        public string Key { get; }
        internal ToolsCollectionBase Collection;
        internal UltraToolbarsManager Manager => Collection?.Manager;
        /// <summary>The tool of this key in the manager's Tools (itself if it is that one or has none).</summary>
        internal ToolBase Root { get { var m = Manager; return m != null && m.Tools.Exists(Key) ? m.Tools[Key] : this; } }
        public SharedProps SharedProps => Root == this ? sharedProps : Root.SharedProps;
        public ToolInstanceProps InstanceProps { get; }
        /// <summary>The place in its collection; a tool of the manager's Tools gives its place in the first menu holding it.</summary>
        public int Index => Collection == null ? -1 : !(Collection is RootToolsCollection) ? Collection.IndexOf(this)
            : Collection.OfType<PopupMenuTool>().Select(p => p.Tools.IndexOfKey(Key)).Where(i => i >= 0).DefaultIfEmpty(Collection.IndexOf(this)).First();
        internal virtual ToolBase CreateInstance() => (ToolBase)Activator.CreateInstance(GetType(), Key);
    }

    public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }
    public class LabelTool : ToolBase { public LabelTool(string key) : base(key) { } }

    public class StateButtonTool : ToolBase
    {
        private bool isChecked;
        public StateButtonTool(string key) : base(key) { }
        /// <summary>
        /// The option set key is ignored here, so state buttons created with the same key do not
        /// uncheck one another, as the buttons of an Infragistics option set do.
        /// </summary>
        public StateButtonTool(string key, string optionSetKey) : base(key) { }
        internal override ToolBase CreateInstance() => new StateButtonTool(Key);
        /// <summary>Shared by every copy of the tool; a click toggles it before ToolClick.</summary>
        public bool Checked
        {
            get => Root == this ? isChecked : ((StateButtonTool)Root).Checked;
            set { if (Root == this) { isChecked = value; Manager?.UpdateTool(Key); } else ((StateButtonTool)Root).Checked = value; }
        }
    }

    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(this); }
        /// <summary>The menu's entries: those of the tool in the manager's Tools.</summary>
        public ToolsCollection Tools { get => Root == this ? own : ((PopupMenuTool)Root).Tools; private set => own = value; }
        private ToolsCollection own;
    }

    public class GalleryToolItem
    {
        internal GalleryToolItem(string key) { Key = key; }
        public string Key { get; }
        public string Title { get; set; }
        public string ToolTipText { get; set; }
        public object Tag { get; set; }
        public GalleryToolItemSettings Settings { get; } = new GalleryToolItemSettings();
    }
    public class GalleryToolItemSettings { public Appearance Appearance { get; set; } = new Appearance(); }

    public class GalleryToolItemCollection : IEnumerable
    {
        private readonly List<GalleryToolItem> items = new List<GalleryToolItem>();
        public GalleryToolItem Add(string key) { var i = new GalleryToolItem(key); items.Add(i); return i; }
        public int Count => items.Count;
        public GalleryToolItem this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class PopupGalleryTool : ToolBase
    {
        private GalleryToolItemCollection items = new GalleryToolItemCollection();
        public PopupGalleryTool(string key) : base(key) { }
        public GalleryToolItemCollection Items => Root == this ? items : ((PopupGalleryTool)Root).Items;
        public int MinPreviewColumns { get; set; }
        public int MaxPreviewColumns { get; set; }
    }

    /// <summary>Lists the MDI children of the manager's form; a click activates one.</summary>
    public class MdiWindowListTool : ToolBase
    {
        public MdiWindowListTool(string key) : base(key) { }
        /// <summary>
        /// This is only stored: this stub adds no close-windows command, unlike Infragistics. The
        /// children's names are filled in only when the tool sits in a popup menu, as that menu
        /// opens. Placed straight on a toolbar or on the menu bar, the tool shows nothing.
        /// </summary>
        public MdiWindowListCommandDisplayStyle DisplayCloseWindowsCommand { get; set; }
    }

    public abstract class ToolsCollectionBase : IEnumerable
    {
        protected readonly List<ToolBase> list = new List<ToolBase>();
        internal abstract UltraToolbarsManager Manager { get; }
        public int Count => list.Count;
        public ToolBase this[int index] => list[index];
        public ToolBase this[string key] => list.FirstOrDefault(t => t.Key == key) ?? throw new ArgumentException("Key not found: " + key);
        public bool Exists(string key) => list.Any(t => t.Key == key);
        public int IndexOf(ToolBase tool) => list.IndexOf(tool);
        internal int IndexOfKey(string key) => list.FindIndex(t => t.Key == key);
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
        protected void Insert(int index, ToolBase tool) { tool.Collection = this; list.Insert(index, tool); Manager?.Rebuild(); }
        public void AddRange(ToolBase[] tools) { foreach (var t in tools) { t.Collection = this; list.Add(t); } Manager?.Rebuild(); }
        public void Remove(ToolBase tool) { list.Remove(tool); Manager?.Rebuild(); }
    }

    /// <summary>The manager's own tools: one per key.</summary>
    public class RootToolsCollection : ToolsCollectionBase
    {
        private readonly UltraToolbarsManager manager;
        internal RootToolsCollection(UltraToolbarsManager manager) { this.manager = manager; }
        internal override UltraToolbarsManager Manager => manager;
        public ToolBase Add(ToolBase tool) { Insert(list.Count, tool); return tool; }
        /// <summary>Removing a root tool also removes its copies from every toolbar and menu.</summary>
        public new void Remove(ToolBase tool)
        {
            list.Remove(tool);
            foreach (var c in manager.AllToolLists()) c.RemoveKey(tool.Key);
            manager.Rebuild();
        }
    }

    /// <summary>Tools of a toolbar or menu: copies of tools of the manager's Tools.</summary>
    public class ToolsCollection : ToolsCollectionBase
    {
        private readonly object owner;
        internal ToolsCollection(object owner) { this.owner = owner; }
        internal override UltraToolbarsManager Manager => owner is UltraToolbar tb ? tb.Manager : (owner as ToolBase)?.Manager;
        public ToolBase AddTool(string key) => InsertTool(list.Count, key);
        public ToolBase InsertTool(int index, string key)
        {
            var copy = Manager.Tools[key].CreateInstance();
            Insert(index, copy);
            return copy;
        }
        internal void RemoveKey(string key) => list.RemoveAll(t => t.Key == key);
    }

    public class UltraToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
        public DefaultableBoolean FillEntireRow { get; set; }
        /// <summary>
        /// These settings, like RuntimeCustomizationOptions, are only stored. Toolbars here are
        /// drawn with no grab handle and cannot be dragged, floated, hidden or customized by the
        /// user. Infragistics allows all of this when the settings permit it.
        /// </summary>
        public GrabHandleStyle GrabHandleStyle { get; set; }
    }

    public class UltraToolbar
    {
        private bool visible = true, isMainMenuBar;
        public UltraToolbar(string key) { Key = key; Tools = new ToolsCollection(this); }
        public string Key { get; }
        public string Text { get; set; }
        internal UltraToolbarsManager Manager;
        public ToolsCollection Tools { get; }
        public UltraToolbarSettings Settings { get; } = new UltraToolbarSettings();
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public DockedPosition DockedPosition { get; set; } = DockedPosition.Top;
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public bool IsMainMenuBar { get => isMainMenuBar; set { isMainMenuBar = value; Manager?.Rebuild(); } }
        public bool Visible { get => visible; set { visible = value; Manager?.Rebuild(); } }
    }

    public class UltraToolbarsCollection : IEnumerable
    {
        private readonly UltraToolbarsManager manager;
        private readonly List<UltraToolbar> list = new List<UltraToolbar>();
        internal UltraToolbarsCollection(UltraToolbarsManager manager) { this.manager = manager; }
        public int Count => list.Count;
        public UltraToolbar this[int index] => list[index];
        public UltraToolbar this[string key] => list.First(t => t.Key == key);
        public void AddRange(UltraToolbar[] toolbars) { foreach (var t in toolbars) { t.Manager = manager; list.Add(t); } manager.Rebuild(); }
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    // Ribbon: kept as data only (the files set it up but show the menu bar instead).
    public class RibbonToolArea
    {
        internal RibbonToolArea(UltraToolbarsManager m) { Tools = new ToolsCollection(null); }
        public ToolsCollection Tools { get; }
        public RibbonToolAreaSettings Settings { get; } = new RibbonToolAreaSettings();
    }
    public class RibbonToolAreaSettings { public DefaultableBoolean ShowToolTips { get; set; } public DefaultableBoolean UseLargeImages { get; set; } }
    public class ApplicationMenu { internal ApplicationMenu(UltraToolbarsManager m) { ToolAreaLeft = new RibbonToolArea(m); ToolAreaRight = new RibbonToolArea(m); } public RibbonToolArea ToolAreaLeft { get; } public RibbonToolArea ToolAreaRight { get; } }
    public class RibbonGroupSettings { public DefaultableBoolean CanCollapse { get; set; } }
    public class Ribbon
    {
        internal Ribbon(UltraToolbarsManager m) { ApplicationMenu = new ApplicationMenu(m); QuickAccessToolbar = new RibbonToolArea(m); }
        /// <summary>
        /// This is only stored: this stub never shows a ribbon, whatever Visible holds, while
        /// Infragistics draws the ribbon on the form when it is true.
        /// </summary>
        public bool Visible { get; set; }
        public string Caption { get; set; }
        public Image ApplicationMenuButtonImage { get; set; }
        public ApplicationMenu ApplicationMenu { get; }
        public RibbonToolArea QuickAccessToolbar { get; }
        public RibbonGroupSettings GroupSettings { get; } = new RibbonGroupSettings();
    }

    /// <summary>One edge of the form that holds the toolbars docked there.</summary>
    public class UltraToolbarsDockArea : Control
    {
        private UltraToolbarsManager manager; private DockedPosition position;
        public DockedPosition DockedPosition
        {
            get => position;
            set { position = value; Dock = value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : value == DockedPosition.Right ? DockStyle.Right : DockStyle.Top; }
        }
        public UltraToolbarsManager ToolbarsManager
        {
            get => manager;
            set { manager?.DockAreas.Remove(this); manager = value; manager?.DockAreas.Add(this); manager?.Rebuild(); }
        }
        internal bool Vertical => position == DockedPosition.Left || position == DockedPosition.Right;
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int at = 0;
            foreach (Control c in Controls)
            {
                if (!(c.Tag is UltraToolbar tb) || !tb.Visible) continue;
                // Measured by its items (Mono measures a strip by its items' stretched bounds, so it grew on each layout).
                var pref = new Size(Across((ToolStrip)c, true), Across((ToolStrip)c, false));
                if (Vertical) { c.SetBounds(at, 0, pref.Width, Height); at += pref.Width; }
                else { c.SetBounds(0, at, Width, pref.Height); at += pref.Height; }
            }
            if (Vertical) { if (Width != at) Width = at; } else if (Height != at) Height = at;
        }
        private static int Across(ToolStrip s, bool vertical) => (vertical ? s.Padding.Horizontal : s.Padding.Vertical) + s.Items.Cast<ToolStripItem>().Where(i => i.Available)
            .Select(i => { var p = i.GetPreferredSize(Size.Empty); return vertical ? p.Width + i.Margin.Horizontal : p.Height + i.Margin.Vertical; }).DefaultIfEmpty(0).Max();
    }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private bool initializing;
        internal readonly List<UltraToolbarsDockArea> DockAreas = new List<UltraToolbarsDockArea>();
        private readonly List<KeyValuePair<ToolBase, ToolStripItem>> shown = new List<KeyValuePair<ToolBase, ToolStripItem>>();

        public UltraToolbarsManager() { Tools = new RootToolsCollection(this); Toolbars = new UltraToolbarsCollection(this); Ribbon = new Ribbon(this); }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public RootToolsCollection Tools { get; }
        public UltraToolbarsCollection Toolbars { get; }
        public Ribbon Ribbon { get; }
        public Control DockWithinContainer { get; set; }
        public ImageList ImageListSmall { get; set; }
        public ImageList ImageListLarge { get; set; }
        public int DesignerFlags { get; set; }
        public bool Office2007UICompatibility { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public int ShowFullMenusDelay { get; set; }
        /// <summary>
        /// This is only stored: tooltips here never show the shortcut, which Infragistics appends
        /// when this is true.
        /// </summary>
        public bool ShowShortcutsInToolTips { get; set; }
        public ToolbarStyle Style { get; set; }

        public event ToolClickEventHandler ToolClick;
        protected virtual void OnToolClick(ToolClickEventArgs e) => ToolClick?.Invoke(this, e);

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Rebuild(); }

        internal IEnumerable<ToolsCollection> AllToolLists()
        {
            foreach (UltraToolbar tb in Toolbars) yield return tb.Tools;
            foreach (ToolBase t in Tools) if (t is PopupMenuTool p) yield return p.Tools;
        }

        /// <summary>Rebuilds the menu bar and tool bars of every dock area from the tools.</summary>
        internal void Rebuild()
        {
            if (initializing) return;
            shown.Clear();
            foreach (var area in DockAreas)
            {
                area.SuspendLayout();
                foreach (Control c in area.Controls.Cast<Control>().ToList()) { area.Controls.Remove(c); c.Dispose(); }
                // A toolbar set to Floating shows only in a dock area whose position is also
                // Floating, and that area docks at the top. Otherwise it shows nowhere, unlike
                // Infragistics, which puts it in its own window at FloatingLocation and
                // FloatingSize.
                var here = Toolbars.Cast<UltraToolbar>().Where(t => t.DockedPosition == area.DockedPosition)
                    .OrderBy(t => t.DockedRow).ThenBy(t => t.DockedColumn);
                foreach (var tb in here)
                {
                    ToolStrip strip = tb.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
                    strip.Dock = DockStyle.None; strip.GripStyle = ToolStripGripStyle.Hidden; strip.Tag = tb; strip.Text = tb.Text;
                    strip.ImageList = ImageListSmall;
                    if (area.Vertical) strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
                    AddItems(strip.Items, tb.Tools, !tb.IsMainMenuBar, tb.IsMainMenuBar);
                    strip.Visible = tb.Visible;
                    area.Controls.Add(strip);
                }
                area.ResumeLayout(true);
                area.PerformLayout();
            }
        }

        private void AddItems(ToolStripItemCollection into, ToolsCollection tools, bool onToolbar, bool mainMenu)
        {
            foreach (ToolBase tool in tools)
            {
                if (tool.InstanceProps.IsFirstInGroup && into.Count > 0)
                    into.Add(onToolbar ? (ToolStripItem)new ToolStripSeparator() : new ToolStripSeparator());
                ToolStripItem item;
                if (tool is PopupMenuTool pm)
                {
                    var d = onToolbar ? (ToolStripDropDownItem)new ToolStripDropDownButton() : new ToolStripMenuItem();
                    d.DropDown.ImageList = ImageListSmall;
                    AddItems(d.DropDownItems, pm.Tools, false, false);
                    if (d.DropDownItems.ContainsKey("windowlist")) d.DropDownOpening += (s, e) => FillWindowList(d.DropDownItems);
                    item = d;
                }
                else if (tool is PopupGalleryTool g)
                {
                    var d = new ToolStripMenuItem();
                    // The gallery shows as a submenu of plain entries, and a click on an entry
                    // raises no event here, unlike Infragistics, which raises a gallery item click
                    // for the chosen item.
                    foreach (GalleryToolItem gi in g.Items) d.DropDownItems.Add(gi.Title ?? gi.ToolTipText ?? gi.Key);
                    item = d;
                }
                else if (tool is MdiWindowListTool) item = new ToolStripSeparator { Name = "windowlist", Available = false };
                else if (tool is LabelTool) item = onToolbar ? (ToolStripItem)new ToolStripLabel() : new ToolStripMenuItem { Enabled = false };
                else item = onToolbar ? (ToolStripItem)new ToolStripButton() : new ToolStripMenuItem();
                if (!(tool is MdiWindowListTool))
                {
                    var t = tool;
                    if (!(tool is PopupMenuTool || tool is LabelTool || tool is PopupGalleryTool)) item.Click += (s, e) => Click(t);
                    shown.Add(new KeyValuePair<ToolBase, ToolStripItem>(tool, item));
                    Apply(tool, item, onToolbar);
                }
                into.Add(item);
            }
        }

        private void FillWindowList(ToolStripItemCollection list)
        {
            foreach (var old in list.Cast<ToolStripItem>().Where(i => "window".Equals(i.Name)).ToList()) list.Remove(old);
            var form = (DockWithinContainer as Form) ?? DockWithinContainer?.FindForm();
            if (form == null || !form.IsMdiContainer) return;
            int at = list.IndexOfKey("windowlist") + 1, n = 1;
            foreach (var child in form.MdiChildren)
            {
                var f = child;
                var mi = new ToolStripMenuItem("&" + n++ + " " + f.Text) { Name = "window", Checked = f == form.ActiveMdiChild };
                mi.Click += (s, e) => f.Activate();
                list.Insert(at++, mi);
            }
        }

        /// <summary>What a click does: toggles a state button, then raises ToolClick with the tool.</summary>
        internal void Click(ToolBase tool)
        {
            if (tool is StateButtonTool sb) sb.Checked = !sb.Checked;
            OnToolClick(new ToolClickEventArgs(tool, null));
        }

        private void Apply(ToolBase tool, ToolStripItem item, bool onToolbar)
        {
            var sp = tool.SharedProps;
            item.Text = sp.Caption;
            item.Enabled = sp.Enabled && !(tool is LabelTool);
            item.Available = sp.Visible;
            item.ToolTipText = sp.ToolTipText;
            item.Image = Appearance.Resolve(sp.AppearancesSmall.Image(!onToolbar), ImageListSmall);
            var style = tool.InstanceProps.DisplayStyle != ToolDisplayStyle.Default ? tool.InstanceProps.DisplayStyle : sp.DisplayStyle;
            if (onToolbar)
                item.DisplayStyle = style == ToolDisplayStyle.TextOnlyAlways ? ToolStripItemDisplayStyle.Text
                    : style == ToolDisplayStyle.ImageAndText || item.Image == null ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Image;
            if (item is ToolStripMenuItem mi)
            {
                if (sp.Shortcut != Shortcut.None)
                    try { mi.ShortcutKeys = (Keys)sp.Shortcut; } catch (Exception) { mi.ShortcutKeyDisplayString = sp.Shortcut.ToString(); }
                if (tool is StateButtonTool s) mi.Checked = s.Checked;
            }
            else if (item is ToolStripButton b && tool is StateButtonTool s2) b.Checked = s2.Checked;
        }

        /// <summary>Shows a change of a tool's shared properties on every copy of it.</summary>
        internal void UpdateTool(string key)
        {
            foreach (var p in shown)
                if (p.Key.Key == key) Apply(p.Key, p.Value, !(p.Value.Owner is ToolStripDropDown) && !(p.Value.Owner is MenuStrip));
            foreach (var a in DockAreas) a.PerformLayout();
        }
    }
}
