// Stands in for the Infragistics UltraWinDock manager (UltraDockManager, dock areas, dockable
// control and group panes) used by the parts; written from the callers only. A dock area is a
// panel on one edge of the host form with a splitter; its panes are the pages of a tab control.
// An unpinned area shrinks to its tab strip and flies out when a tab is chosen.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinDock
{
    public enum DockedLocation { Floating, DockedLeft, DockedRight, DockedTop, DockedBottom }
    public enum ChildPaneStyle { HorizontalSplit, VerticalSplit, TabGroup, SlidingGroup }
    public enum AnimationSpeed { StandardSpeed, Slow, Fast, UltraFast, NoAnimation }
    public enum CaptionStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }
    public enum WindowStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }

    public class PaneSettings
    {
        /// <summary>
        /// The Allow flags are only stored in this stub and no code reads them, so no pane is ever
        /// dragged or floated and no edge is refused; in UltraWinDock they decide whether a pane
        /// may float, be dragged, or dock at each edge.
        /// </summary>
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowDragging { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public Appearance TabAppearance { get; set; } = new Appearance();
    }

    public class NavigatorSettings { public bool Enabled { get; set; } = true; }

    public abstract class DockablePaneBase
    {
        protected Size size;
        public string Key { get; set; }
        public string Text { get; set; }
        public PaneSettings Settings { get; } = new PaneSettings();
        internal DockablePaneBase Parent;
        internal DockAreaPane Area => this as DockAreaPane ?? Parent?.Area;
        public UltraDockManager Manager => Area?.Owner;
        public virtual bool Closed { get; set; }
        public virtual Size Size { get => size; set => size = value; }
        public virtual bool IsSelectedTab { get; set; }
        public virtual bool Pinned => Area == null || Area.IsPinned;
    }

    public class DockablePanesCollection : IEnumerable
    {
        private readonly DockablePaneBase owner;
        private readonly List<DockablePaneBase> list = new List<DockablePaneBase>();
        internal DockablePanesCollection(DockablePaneBase owner) { this.owner = owner; }
        public int Count => list.Count;
        public DockablePaneBase this[int index] => list[index];
        public DockablePaneBase this[string key] => list.First(p => p.Key == key);
        public void Add(DockablePaneBase pane) { pane.Parent = owner; list.Add(pane); owner.Area?.ShowPanes(); }
        internal int IndexOf(DockablePaneBase pane) => list.IndexOf(pane);
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
    }

    /// <summary>A pane that shows one control on a tab of its dock area.</summary>
    public class DockableControlPane : DockablePaneBase
    {
        internal readonly TabPage Page = new TabPage();
        private Control control;
        private bool closed;
        private Image shownImage;
        public DockableControlPane() { Page.Tag = this; }
        public Control Control
        {
            get => control;
            set { control?.Parent?.Controls.Remove(control); control = value; if (value != null) { value.Dock = DockStyle.Fill; Page.Controls.Add(value); } }
        }
        public string TextTab { get; set; }
        public override bool Closed { get => closed; set { closed = value; Area?.ShowPanes(); } }
        public bool IsVisible => !closed && Area != null;
        public override bool IsSelectedTab
        {
            get => Area != null && Area.Tabs.SelectedTab == Page;
            set { if (value && Area != null && Area.Tabs.TabPages.Contains(Page)) Area.Tabs.SelectedTab = Page; }
        }
        public bool IsFlyoutPaneDisplayed => Area != null && !Area.IsPinned && Area.FlownOut;
        public void Close() => Closed = true;
        public void Show() => Closed = false;
        public void Flyout() { if (Area != null && !Area.IsPinned) Area.FlyOut(); }
        internal void Refresh()
        {
            Page.Text = string.IsNullOrEmpty(TextTab) ? Text : TextTab;
            Page.ToolTipText = Text;
            var img = Settings.TabAppearance.Image as Image;
            if (img != null && Area != null && img != shownImage) { shownImage = img; Area.Tabs.ImageList.Images.Add(img); Page.ImageIndex = Area.Tabs.ImageList.Images.Count - 1; }
        }
    }

    public class DockableGroupPane : DockablePaneBase
    {
        public DockableGroupPane() { Panes = new DockablePanesCollection(this); }
        public DockablePanesCollection Panes { get; }
    }

    /// <summary>One edge of the host: a panel holding its panes as tabs.</summary>
    public class DockAreaPane : DockablePaneBase
    {
        internal UltraDockManager Owner;
        internal readonly Panel Panel = new Panel { Visible = false };
        internal readonly Splitter Splitter = new Splitter { Visible = false };
        internal readonly TabControl Tabs = new TabControl { Dock = DockStyle.Fill, ImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit } };
        internal bool IsPinned = true, FlownOut;

        internal DockAreaPane(UltraDockManager owner, DockedLocation location)
        {
            Owner = owner; DockedLocation = location; Panes = new DockablePanesCollection(this);
            size = new Size(200, 180);
            // Floating falls to the last branch and docks on the bottom edge here, while
            // UltraWinDock shows a floating area in a window of its own.
            var dock = location == DockedLocation.DockedLeft ? DockStyle.Left : location == DockedLocation.DockedRight ? DockStyle.Right
                : location == DockedLocation.DockedTop ? DockStyle.Top : DockStyle.Bottom;
            Panel.Dock = dock; Splitter.Dock = dock;
            Panel.Controls.Add(Tabs);
            Tabs.Alignment = location == DockedLocation.DockedTop ? TabAlignment.Top : TabAlignment.Bottom;
            Tabs.Selecting += (s, e) => { if (!IsPinned) FlyOut(); };
            var pin = new MenuItem("Auto Hide");
            pin.Click += (s, e) => { if (IsPinned) Unpin(); else Pin(); };
            Tabs.ContextMenu = new ContextMenu(new[] { pin });
            Tabs.ContextMenu.Popup += (s, e) => pin.Checked = !IsPinned;
            Panel.Resize += (s, e) => { if (IsPinned || FlownOut) size = Panel.Size; };
        }
        public DockedLocation DockedLocation { get; }
        public ChildPaneStyle ChildPaneStyle { get; set; }
        public DockablePanesCollection Panes { get; }
        public override Size Size { get => size; set { size = value; Layout(); } }

        /// <summary>Lets the area shrink to its tabs; FlyIn shrinks it, a tab or Flyout shows it.</summary>
        public void Unpin() { IsPinned = false; FlownOut = false; Layout(); }
        public void Pin() { IsPinned = true; Layout(); }
        internal void FlyOut() { FlownOut = true; Layout(); }
        internal void FlyIn() { if (FlownOut) { FlownOut = false; Layout(); } }

        /// <summary>Puts the open panes on tabs in their order, hides the closed ones.</summary>
        internal void ShowPanes()
        {
            var open = AllControlPanes(Panes).Where(p => !p.Closed).ToList();
            var selected = Tabs.SelectedTab;
            foreach (var p in AllControlPanes(Panes)) p.Refresh();
            foreach (TabPage page in Tabs.TabPages.Cast<TabPage>().ToList())
                if (!open.Contains((DockableControlPane)page.Tag)) Tabs.TabPages.Remove(page);
            for (int i = 0; i < open.Count; i++)
                if (i >= Tabs.TabPages.Count || Tabs.TabPages[i] != open[i].Page)
                {
                    if (Tabs.TabPages.Contains(open[i].Page)) Tabs.TabPages.Remove(open[i].Page);
                    Tabs.TabPages.Insert(i, open[i].Page);
                }
            // Closing or showing another pane leaves the chosen tab chosen.
            if (selected != null && Tabs.TabPages.Contains(selected)) Tabs.SelectedTab = selected;
            Layout();
        }

        internal static IEnumerable<DockableControlPane> AllControlPanes(DockablePanesCollection panes)
        {
            foreach (DockablePaneBase p in panes)
                if (p is DockableControlPane c) yield return c;
                else if (p is DockableGroupPane g) foreach (var x in AllControlPanes(g.Panes)) yield return x;
        }

        private void Layout()
        {
            bool any = Tabs.TabPages.Count > 0;
            Panel.Visible = Splitter.Visible = any;
            bool vertical = Panel.Dock == DockStyle.Left || Panel.Dock == DockStyle.Right;
            int strip = Tabs.ItemSize.Height + 6;
            int extent = IsPinned || FlownOut ? (vertical ? size.Width : size.Height) : strip;
            if (vertical) Panel.Width = extent; else Panel.Height = extent;
            Splitter.Enabled = IsPinned;
        }
    }

    public class DockAreasCollection : IEnumerable
    {
        private readonly UltraDockManager manager;
        private readonly List<DockAreaPane> list = new List<DockAreaPane>();
        internal DockAreasCollection(UltraDockManager manager) { this.manager = manager; }
        public int Count => list.Count;
        public DockAreaPane this[int index] => list[index];
        public DockAreaPane Add(DockedLocation location)
        {
            var area = new DockAreaPane(manager, location);
            list.Add(area);
            manager.Host(area);
            return area;
        }
        public IEnumerator GetEnumerator() => list.ToList().GetEnumerator();
    }

    public class UltraDockManager : Component, ISupportInitialize
    {
        private Control host;
        public UltraDockManager() { DockAreas = new DockAreasCollection(this); }
        public UltraDockManager(IContainer container) : this() { container?.Add(this); }
        public DockAreasCollection DockAreas { get; }
        /// <summary>
        /// AnimationSpeed, CaptionStyle, WindowStyle and UseDefaultContextMenus are only stored in
        /// this stub: fly-outs are never animated, panes keep the plain tab look, and each area
        /// always gets its own Auto Hide menu. In UltraWinDock these settings drive the fly-out
        /// animation, the caption and window drawing, and whether its built-in context menus are
        /// shown.
        /// </summary>
        public AnimationSpeed AnimationSpeed { get; set; }
        public CaptionStyle CaptionStyle { get; set; }
        public WindowStyle WindowStyle { get; set; }
        public bool UseDefaultContextMenus { get; set; }
        public NavigatorSettings NavigatorSettings { get; } = new NavigatorSettings();
        public Control HostControl
        {
            get => host;
            set { host = value; foreach (DockAreaPane a in DockAreas) Host(a); }
        }

        /// <summary>Docks the area's panel inside the host's other edge controls, before its fill.</summary>
        internal void Host(DockAreaPane area)
        {
            if (host == null || area.Panel.Parent == host) return;
            host.Controls.Add(area.Panel);
            host.Controls.Add(area.Splitter);
            host.Controls.SetChildIndex(area.Panel, 0);
            host.Controls.SetChildIndex(area.Splitter, 0);
            foreach (var fill in host.Controls.Cast<Control>().Where(c => c.Dock == DockStyle.Fill || c is MdiClient).ToList())
                host.Controls.SetChildIndex(fill, 0);
        }

        /// <summary>Hides every flown-out pane of an unpinned area.</summary>
        public void FlyIn(bool animate) { foreach (DockAreaPane a in DockAreas) a.FlyIn(); }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Edge strip of the host for unpinned panes (the areas keep their own tabs here).</summary>
    public class UnpinnedTabArea : Control { public UltraDockManager Owner { get; set; } }

    /// <summary>Holder of flown-out panes (they fly out in their own area here).</summary>
    public class AutoHideControl : Control { public UltraDockManager Owner { get; set; } }
}
