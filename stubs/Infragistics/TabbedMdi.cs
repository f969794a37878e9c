// Stands in for the Infragistics UltraWinTabbedMdi manager (UltraTabbedMdiManager) used by the
// parts; written from the callers only. It shows one tab per MDI child of its form in a tab strip
// above the MDI area: a click on a tab activates the child, a right click shows the tab menu.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabbedMdi
{
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }

    public class MdiTabSettings
    {
        private readonly MdiTab tab;
        internal MdiTabSettings(MdiTab tab) { this.tab = tab; TabAppearance = new TabAppearanceHolder(tab); }
        public TabAppearanceHolder TabAppearance { get; }
    }

    /// <summary>The look of one tab: its Image shows on the tab.</summary>
    public class TabAppearanceHolder : Appearance
    {
        private readonly MdiTab tab;
        internal TabAppearanceHolder(MdiTab tab) { this.tab = tab; }
        public new object Image { get => base.Image; set { base.Image = value; tab?.Refresh(); } }
    }

    public class TabbedMdiSettings { public Appearance ActiveTabAppearance { get; set; } }

    public class MdiTab
    {
        internal readonly TabPage Page = new TabPage();
        private string toolTip;
        internal MdiTab(MdiTabGroup group, Form form) { TabGroup = group; Form = form; Settings = new MdiTabSettings(this); Page.Text = form.Text; Page.Tag = this; }
        public Form Form { get; }
        public MdiTabGroup TabGroup { get; }
        public MdiTabSettings Settings { get; }
        public string Text { get => Page.Text; set => Page.Text = value; }
        public string ToolTip { get => toolTip; set { toolTip = value; Page.ToolTipText = value; } }
        public bool IsFormVisible => Form != null && !Form.IsDisposed && Form.Visible;
        public void Close() => Form.Close();
        public void Activate() => Form.Activate();
        internal void Refresh()
        {
            var tc = TabGroup.Strip;
            var img = Settings.TabAppearance.Image as Image;
            if (img == null) { Page.ImageIndex = -1; return; }
            if (tc.ImageList == null) tc.ImageList = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
            tc.ImageList.Images.Add(img);
            Page.ImageIndex = tc.ImageList.Images.Count - 1;
        }
    }

    public class MdiTabsCollection : IEnumerable
    {
        internal readonly List<MdiTab> List = new List<MdiTab>();
        public int Count => List.Count;
        public MdiTab this[int index] => List[index];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class MdiTabGroup
    {
        internal readonly TabControl Strip;
        internal MdiTabGroup(TabControl strip) { Strip = strip; }
        public MdiTabsCollection Tabs { get; } = new MdiTabsCollection();
        public MdiTab SelectedTab
        {
            get => Strip.SelectedTab?.Tag as MdiTab;
            set { if (value != null) { Strip.SelectedTab = value.Page; value.Form.Activate(); } }
        }
    }

    public class MdiTabGroupsCollection : IEnumerable
    {
        internal readonly List<MdiTabGroup> List = new List<MdiTabGroup>();
        public int Count => List.Count;
        public MdiTabGroup this[int index] => List[index];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class MdiTabEventArgs : EventArgs
    {
        public MdiTabEventArgs(MdiTab tab) { Tab = tab; }
        public MdiTab Tab { get; }
    }
    public delegate void MdiTabEventHandler(object sender, MdiTabEventArgs e);

    public class MdiTabContextMenuEventArgs : MdiTabEventArgs
    {
        public MdiTabContextMenuEventArgs(MdiTab tab, ContextMenu menu) : base(tab) { ContextMenu = menu; }
        public ContextMenu ContextMenu { get; }
    }
    public delegate void MdiTabContextMenuEventHandler(object sender, MdiTabContextMenuEventArgs e);

    public class UltraTabbedMdiManager : Component, ISupportInitialize
    {
        private Form mdiParent;
        private MdiTab lastActive;
        private readonly HashSet<Form> activated = new HashSet<Form>(); // children whose Activated ran and Deactivate not yet
        private readonly TabControl strip = new TabControl { Dock = DockStyle.Top, Height = 24, ShowToolTips = true, Visible = false };

        public UltraTabbedMdiManager() { }
        public UltraTabbedMdiManager(IContainer container) : this() { container?.Add(this); }

        public TabbedMdiSettings TabSettings { get; } = new TabbedMdiSettings();
        public ViewStyle ViewStyle { get; set; }
        public MdiTabGroupsCollection TabGroups { get; } = new MdiTabGroupsCollection();

        public event MdiTabEventHandler TabActivated;
        public event MdiTabEventHandler TabClosed;
        public event MdiTabContextMenuEventHandler InitializeContextMenu;

        public Form MdiParent
        {
            get => mdiParent;
            set
            {
                mdiParent = value;
                mdiParent.Controls.Add(strip);
                mdiParent.MdiChildActivate += (s, e) => OnChildActivate(mdiParent.ActiveMdiChild);
                Attach();
                strip.Selecting += (s, e) => { if (e.TabPage?.Tag is MdiTab t && t.Form != mdiParent.ActiveMdiChild) t.Form.Activate(); };
                strip.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) ShowMenu(e.Location); };
            }
        }

        /// <summary>Puts the tab strip just above the MDI area (the form may become an MDI container later).</summary>
        private void Attach()
        {
            var client = mdiParent.Controls.OfType<MdiClient>().FirstOrDefault();
            if (client == null || client == this.client) return;
            this.client = client;
            client.ControlAdded += (s, e) => { if (e.Control is Form f) TabFor(f, true); };
            // Mono's BringToFront of a child (the parts' way to show a file opened again) only puts it first in the
            // MDI area and lays the area out; once that is done it is activated as a click on its tab does.
            client.Layout += (s, e) => { if (mdiParent.IsHandleCreated) mdiParent.BeginInvoke(new Action(ShowFront)); };
            mdiParent.Controls.SetChildIndex(strip, 0);
            mdiParent.Controls.SetChildIndex(client, 0);
        }
        private MdiClient client;

        private void ShowFront()
        {
            var front = mdiParent.IsDisposed ? null : mdiParent.ActiveMdiChild;
            if (front == null || lastActive == null || !lastActive.IsFormVisible || front == lastActive.Form) return;
            lastActive.Form.BringToFront();
            front.Activate();
        }

        /// <summary>The tab of the active MDI child (the last one activated while none is).</summary>
        public MdiTab ActiveTab => TabFromForm(mdiParent?.ActiveMdiChild) ?? (lastActive != null && lastActive.IsFormVisible ? lastActive : null);

        public MdiTab TabFromForm(Form form) => form == null ? null : TabFor(form, false);

        private MdiTab TabFor(Form form, bool create)
        {
            foreach (var g in TabGroups.List) foreach (var t in g.Tabs.List) if (t.Form == form) return t;
            if (!create || form.IsDisposed) return null;
            if (TabGroups.Count == 0) TabGroups.List.Add(new MdiTabGroup(strip));
            var group = TabGroups[0];
            var tab = new MdiTab(group, form);
            group.Tabs.List.Add(tab);
            strip.TabPages.Add(tab.Page);
            strip.Visible = true;
            form.WindowState = FormWindowState.Maximized;
            form.Shown += (s, e) => form.BeginInvoke(new Action(() => { if (form.MdiParent?.ActiveMdiChild != form) return; form.WindowState = FormWindowState.Normal; form.WindowState = FormWindowState.Maximized; }));
            form.TextChanged += (s, e) => tab.Text = form.Text;
            form.Activated += (s, e) => activated.Add(form);
            form.Deactivate += (s, e) => activated.Remove(form);
            form.FormClosed += (s, e) => Remove(tab);
            return tab;
        }

        private void Remove(MdiTab tab)
        {
            tab.TabGroup.Tabs.List.Remove(tab);
            strip.TabPages.Remove(tab.Page);
            if (tab.TabGroup.Tabs.Count == 0) { TabGroups.List.Remove(tab.TabGroup); strip.Visible = false; }
            if (lastActive == tab) lastActive = null;
            // Mono raises Deactivate of a closing child only when it is the last one.
            Raise(tab.Form, "RaiseDeactivate");
            activated.Remove(tab.Form);
            // Raised once the form has left the MDI children.
            EventHandler closed = null;
            closed = (s, e) =>
            {
                tab.Form.Disposed -= closed;
                TabClosed?.Invoke(this, new MdiTabEventArgs(tab));
                // Mono raises no MdiChildActivate when a child closes (the next one or none is active then).
                if (!mdiParent.IsDisposed) typeof(Form).GetMethod("OnMdiChildActivate", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(mdiParent, new object[] { EventArgs.Empty });
            };
            if (tab.Form.IsDisposed) closed(null, null); else tab.Form.Disposed += closed;
        }

        private void OnChildActivate(Form child)
        {
            if (child == null || child.IsDisposed) return;
            Attach();
            var tab = TabFor(child, true);
            // Mono raises an MDI child's Deactivate and Activated only when the form's active control is as it
            // expects, which focus in the tab strip or inside the child upsets: the children's MDI window managers
            // raise what was missed, the others' Deactivate first and this one's Activated (again) after them.
            var missed = activated.Where(f => f != child && !f.IsDisposed).ToList();
            foreach (var f in missed) Raise(f, "RaiseDeactivate");
            if (missed.Count > 0 && activated.Contains(child)) typeof(Form).GetMethod("OnActivated", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(child, new object[] { EventArgs.Empty });
            else Raise(child, "RaiseActivated");
            activated.Add(child);
            if (tab == lastActive) return;
            lastActive = tab;
            strip.SelectedTab = tab.Page;
            TabActivated?.Invoke(this, new MdiTabEventArgs(tab));
        }

        private static void Raise(Form child, string what)
        {
            var wm = typeof(Form).GetProperty("WindowManager", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(child);
            wm?.GetType().GetMethod(what)?.Invoke(wm, null);
        }

        private void ShowMenu(Point at)
        {
            MdiTab tab = null;
            for (int i = 0; i < strip.TabCount; i++) if (strip.GetTabRect(i).Contains(at)) tab = strip.TabPages[i].Tag as MdiTab;
            if (tab == null) return;
            tab.Form.Activate();
            var menu = new ContextMenu();
            var close = new MenuItem("Close");
            close.Click += (s, e) => tab.Close();
            menu.MenuItems.Add(close);
            InitializeContextMenu?.Invoke(this, new MdiTabContextMenuEventArgs(tab, menu));
            menu.Show(strip, at);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
