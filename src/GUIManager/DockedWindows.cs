/*
 * Keeps string-keyed panes together as tabs in one bottom-docked area of an Infragistics
 * UltraDockManager, and hides, shows or reopens them on request. AddRange creates the panes that
 * are not there yet and swaps the control of those that are; ClosePanes and ClosePane hide and
 * close panes; ShowPane brings one back and selects it. Each lookup by key goes through
 * GetBottomDockAreaPane and the recursive searches ControlPaneExists and GetControlPane, which
 * also look inside group panes. PanesStatus remembers per key whether a pane was pinned and
 * closed, while SelectedTabKey and PaneHeight carry the selected tab and the area height from a
 * close to the next AddRange. The UltraDockManager property must be set before any other call, and
 * AddRange, the close methods and ShowPane show exceptions in a message box instead of throwing
 * them.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace GUIManager
{
    public class DockedWindows
    {
        /// <summary>
        /// Height given to the bottom dock area each time AddNewPane adds a pane. ClosePanes copies
        /// the area's current height into it, so a height the user set, say 250 instead of the
        /// starting 180, comes back when panes are added again.
        /// </summary>
        private int PaneHeight = 180;
        private Infragistics.Win.UltraWinDock.UltraDockManager UltraDockManagerValue { get; set; }
        /// <summary>
        /// Maps each pane key to its OnePaneStatus. AddNewPane and RefreshExistingPane create the
        /// entries and nothing here removes them, so a key keeps its pinned and closed state across
        /// a close and a later re-add.
        /// </summary>
        private Hashtable PanesStatus = new Hashtable();
        /// <summary>
        /// Scratch field that AddNewPane and RefreshExistingPane each overwrite with the pane they
        /// work on; the instance created here is never added to a dock area.
        /// </summary>
        private Infragistics.Win.UltraWinDock.DockableControlPane NewDockableControlPane = new Infragistics.Win.UltraWinDock.DockableControlPane();
        /// <summary>
        /// Scratch field for the status being read or built. AddRange reads into it, and the add
        /// and refresh calls it makes overwrite it in the same loop pass.
        /// </summary>
        private OnePaneStatus ActPaneStatus = new OnePaneStatus();
        /// <summary>
        /// Key of the first selected tab met by a ClosePanes call; AddRange selects that pane
        /// again, or the area's first pane while this is empty. Once set, it is never reset to
        /// empty.
        /// </summary>
        private string SelectedTabKey = "";
        public Infragistics.Win.UltraWinDock.UltraDockManager UltraDockManager
        {
            get
            {
                return UltraDockManagerValue;
            }

            set
            {
                UltraDockManagerValue = value;
            }
        }

        /// <summary>
        /// Describes one pane for AddRange: Text becomes the pane caption, TabText the tab caption
        /// and Image the tab image.
        /// </summary>
        public class NewPaneParameters
        {
            // Key of the new pane
            public string Key;
            // Text caption
            public string Text;
            // Tab caption
            public string TabText;
            // Associated image (icon)
            public Image Image;
            // Control to be displayed (for instance a treeview)
            public Control Control;

            /// <summary>
            /// newImage is a ref parameter, so callers must pass a variable, but the constructor
            /// only copies it into the field.
            /// </summary>
            public NewPaneParameters(string newKey, string newText, string newTabText, ref Image newImage, Control newControl)
            {
                Key     = newKey;
                Text    = newText;
                TabText = newTabText;
                Image   = newImage;
                Control = newControl;
            }
        }

        /// <summary>
        /// Creates or refreshes each described pane in the bottom area, then either flies the area
        /// in or selects a tab. A null or empty array does nothing. An exception stops the loop at
        /// that pane, leaving the earlier panes added, and is shown in a message box.
        /// </summary>
        public void AddRange(params NewPaneParameters[] PaneParams)
        {
            // Adds a range of panes
            Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane;
            int i;
            // Set when any pane has a stored status that is not pinned; one such pane is enough to
            // unpin the whole area.
            bool FlyIn = false;

            try
            {
                // Where to dock it (if any)
                ActDockAreaPane = GetBottomDockAreaPane();

                // each parameter
                if (!Information.IsNothing(PaneParams) && PaneParams.GetUpperBound(0) >= 0)
                {
                    for (i = 0; i <= PaneParams.GetUpperBound(0); i++)
                    {
                        // The Hashtable indexer gives null for a key it has never seen, and such a
                        // pane counts as pinned.
                        ActPaneStatus = (OnePaneStatus)(PanesStatus[PaneParams[i].Key]);
                        if (ActPaneStatus != null)
                        {
                            if (!ActPaneStatus.Pinned)
                            {
                                FlyIn = true;
                            }
                        }

                        Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl = null;
                        // PanesColl is null, so the search starts at the bottom area and looks
                        // into group panes; on a match ActDockAreaPane is set to that bottom area.
                        if (ControlPaneExists(PaneParams[i].Key, ref ActDockAreaPane, ref PanesColl))
                        {
                            // A pane with this key is already docked, so only its control is
                            // swapped, and only while its status is not closed.
                            RefreshExistingPane(ActDockAreaPane, PaneParams[i].Key, PaneParams[i].Control);
                        }
                        else
                        {
                            // No pane has this key yet, so a new one is built and added to the
                            // area, and the area is then resized to PaneHeight.
                            AddNewPane(ActDockAreaPane, PaneParams[i].Key, PaneParams[i].Text,
                        PaneParams[i].TabText, PaneParams[i].Image, PaneParams[i].Control);
                        }
                    }

                    // Flying in takes precedence over tab selection, so SelectedTabKey is not
                    // applied in this case.
                    if (FlyIn)
                    {
                        ActDockAreaPane.Unpin();
                        ActDockAreaPane.Manager.FlyIn(false);
                    }
                    else
                    {
                        // A tab remembered by ClosePanes is selected again; GetControlPane also
                        // searches nested group panes for it.
                        if (!(SelectedTabKey == ""))
                        {
                            Infragistics.Win.UltraWinDock.DockablePanesCollection Panes = ActDockAreaPane.Panes;
                            this.GetControlPane(ref Panes, SelectedTabKey).IsSelectedTab = true;
                        }
                        else
                        {
                            // Without a remembered key, the first child of the area is selected,
                            // and that child may be a group pane rather than one of the panes just
                            // added.
                            ActDockAreaPane.Panes[0].IsSelectedTab = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }

        /// <summary>
        /// Closes each docked pane whose key is listed, hiding its control first. Keys that are not
        /// found are skipped, and a pane that is already closed keeps both its state and its
        /// status. A null array ends in the catch block and a message box.
        /// </summary>
        public void ClosePanes(params string[] Keys)
        {
            // Close all panes that match the specified Keys
            Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane = null;
            Infragistics.Win.UltraWinDock.DockableControlPane DCP;
            bool SelectedTabAlreadySet = false;
            int i;

            try
            {
                for (i = 0; i <= Keys.GetUpperBound(0); i++)
                {
                    Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl = null;
                    if (ControlPaneExists(Keys[i], ref ActDockAreaPane, ref PanesColl))
                    {
                        // The area height is read before the pane closes, so the next AddNewPane
                        // restores it.
                        this.PaneHeight = ActDockAreaPane.Size.Height;

                        Infragistics.Win.UltraWinDock.DockablePanesCollection Panes = ActDockAreaPane.Panes;
                        DCP = this.GetControlPane(ref Panes, Keys[i]);

                        if (!DCP.Closed)
                        {
                            // Only the first selected tab among these keys is remembered for
                            // AddRange.
                            if (!SelectedTabAlreadySet && DCP.IsSelectedTab)
                            {
                                this.SelectedTabKey = DCP.Key;
                                SelectedTabAlreadySet = true;
                            }

                            // Save status
                            if (PanesStatus.ContainsKey(Keys[i]))
                            {
                               ((OnePaneStatus)(PanesStatus[Keys[i]])).Pinned = DCP.Pinned;
                            }

                           // The status keeps Closed false here, unlike with ClosePane, so the
                           // next AddRange with this key reopens the pane.
                           if (DCP.Control != null) DCP.Control.Visible = false;
                           DCP.Close();
                        }

                        DCP = null;
                    }
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }
        /// <summary>
        /// Closes one pane and marks it Closed in its status, so later AddRange calls with this key
        /// leave it closed until ShowPane shows it and stores its new Closed state. Unlike
        /// ClosePanes, it leaves SelectedTabKey, PaneHeight and Pinned as they are.
        /// </summary>
        public void ClosePane(string Key)
        {
            // Close the pane that match the specified Keys
            Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane = null;
            Infragistics.Win.UltraWinDock.DockableControlPane DCP;

            try
            {

                Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl = null;
                if (ControlPaneExists(Key, ref ActDockAreaPane, ref PanesColl))
                {
                    Infragistics.Win.UltraWinDock.DockablePanesCollection Panes = ActDockAreaPane.Panes;
                    DCP = this.GetControlPane(ref Panes, Key);

                    if (!DCP.Closed)
                    {
                        if (DCP.Control != null) DCP.Control.Visible = false;
                        DCP.Close();
                        if (PanesStatus.Contains(Key))
                        {
                            ((OnePaneStatus)(PanesStatus[Key])).Closed = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }

        /// <summary>
        /// Every search calls this anew, so each call scans DockAreas; after the first call has
        /// created the area, later calls find it instead of adding another. On an exception, such
        /// as an unset manager, it shows a message box and returns null.
        /// </summary>
        private Infragistics.Win.UltraWinDock.DockAreaPane GetBottomDockAreaPane()
        {
            // If the Dock Control Side Pane for bottom-docking mode is present return it.
            // Otherwise create it and return.
            // The wanted result is to have no more than one docking area per corner.

            Infragistics.Win.UltraWinDock.DockAreaPane result;
            Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane;
            bool Found;

            try
            {
                ActDockAreaPane = null;
                // Found, not ActDockAreaPane, decides the outcome: when no area is bottom-docked,
                // the loop leaves ActDockAreaPane on the last area it visited.
                Found = false;

                foreach (Infragistics.Win.UltraWinDock.DockAreaPane DockArea in UltraDockManagerValue.DockAreas)
                {
                    ActDockAreaPane = DockArea;
                    if (ActDockAreaPane.DockedLocation == Infragistics.Win.UltraWinDock.DockedLocation.DockedBottom)
                    {
                        Found = true;
                        break;
                    }
                }

                // If no DockAreaPane for this corner, create it
                if (!Found)
                {
                    ActDockAreaPane = UltraDockManagerValue.DockAreas.Add(Infragistics.Win.UltraWinDock.DockedLocation.DockedBottom);
                    // Tab-group style makes every pane added to this area a tab of one group.
                    ActDockAreaPane.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.TabGroup;
                }
                result = ActDockAreaPane;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
                result = null;
            }
            return result;
        }

        /// <summary>
        /// Returns true when a control pane with exactly this key (an ordinal, case-sensitive
        /// compare) lies in PanesColl or in any group pane below it, searching depth first.
        /// PaneWhereIs is set to the bottom area, not to the group that holds the pane, so callers
        /// search that area again with GetControlPane. An exception gives false after a message
        /// box.
        /// </summary>
        private bool ControlPaneExists(string Key, ref Infragistics.Win.UltraWinDock.DockAreaPane PaneWhereIs, [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(null)] ref Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl)
        {
            bool result = false;
            bool RetVal;

            // Return True if the control panes with selected Key is present

            try
            {
                RetVal = false;

                // Without a collection the bottom dock area is searched; the recursive call passes a group pane's panes
                PanesColl = PanesColl ?? GetBottomDockAreaPane().Panes;
                {
                    foreach (Infragistics.Win.UltraWinDock.DockablePaneBase ActDP in PanesColl)
                    {
                        // Types are compared exactly, so panes of classes derived from these two
                        // are neither matched nor searched.
                        if (ActDP.GetType().Equals(typeof(Infragistics.Win.UltraWinDock.DockableControlPane)))
                        {
                            if (ActDP.Key != Key)
                            {
                                continue;
                            }
                            RetVal = true;
                            PaneWhereIs = this.GetBottomDockAreaPane();
                            break;
                        }

                        if (ActDP.GetType().Equals(typeof(Infragistics.Win.UltraWinDock.DockableGroupPane)))
                        {
                            // Recursive call
                            Infragistics.Win.UltraWinDock.DockAreaPane BottomPane = this.GetBottomDockAreaPane();
                            Infragistics.Win.UltraWinDock.DockablePanesCollection GroupPanes = ((Infragistics.Win.UltraWinDock.DockableGroupPane)ActDP).Panes;
                            // The nested call searches the group's panes; BottomPane only receives
                            // the same bottom area again.
                            RetVal = this.ControlPaneExists(Key, ref BottomPane, ref GroupPanes);
                            if (RetVal)
                            {
                                PaneWhereIs = this.GetBottomDockAreaPane();
                                break;
                            }
                        }
                    }
                }

                result = RetVal;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }

            return result;
        }

        /// <summary>
        /// AddRange calls this when the key is already docked. A key without a status gets one with
        /// the pane's current Pinned value and Closed false. The control is swapped only while the
        /// status is not closed, so a pane closed by ClosePane stays closed and keeps its old
        /// control.
        /// </summary>
        private void RefreshExistingPane(Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane, string Key, Control Control)
        {
            // Refresh the pane with identified key

            try
            {
                // Retrieve and save status
                Infragistics.Win.UltraWinDock.DockablePanesCollection Panes = ActDockAreaPane.Panes;
                // Found here, because AddRange calls this only after ControlPaneExists matched the
                // key by the same depth-first walk over the same area.
                NewDockableControlPane = this.GetControlPane(ref Panes, Key);
                ActPaneStatus = (OnePaneStatus)(PanesStatus[Key]);

                Infragistics.Win.UltraWinDock.DockableControlPane DCP = NewDockableControlPane;

                // Existing status
                if (ActPaneStatus == null)
                {
                    ActPaneStatus = new OnePaneStatus();
                    ActPaneStatus.Pinned = NewDockableControlPane.Pinned;
                    PanesStatus.Add(Key, ActPaneStatus);
                }

                if (!ActPaneStatus.Closed)
                {
                     // Reopens the pane, hides the old control and shows the new one; a null
                     // Control leaves the pane empty.
                     DCP.Closed = false;
                     if (DCP.Control != null) DCP.Control.Visible = false;
                     DCP.Control = Control;
                     if (DCP.Control != null) DCP.Control.Visible = true;
                }

                DCP = null;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }

        /// <summary>
        /// Depth-first search of PanesColl and its group panes for a control pane with this key. It
        /// returns the first match, or null when nothing matches or an exception was shown in a
        /// message box.
        /// </summary>
        private Infragistics.Win.UltraWinDock.DockableControlPane GetControlPane(ref Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl, string Key)
        {
            // If exists return pane with identified key, null otherwise
            Infragistics.Win.UltraWinDock.DockableControlPane result;
            Infragistics.Win.UltraWinDock.DockableControlPane RetVal;

            try
            {
                RetVal = null;

                foreach (Infragistics.Win.UltraWinDock.DockablePaneBase ActDP in PanesColl)
                {
                    if (ActDP.GetType().Equals(typeof(Infragistics.Win.UltraWinDock.DockableControlPane)))
                    {
                        if (ActDP.Key != Key)
                        {
                            continue;
                        }
                        RetVal = (Infragistics.Win.UltraWinDock.DockableControlPane)ActDP;
                        break;
                    }

                    if (ActDP.GetType().Equals(typeof(Infragistics.Win.UltraWinDock.DockableGroupPane)))
                    {
                        // Recursive Call
                        Infragistics.Win.UltraWinDock.DockablePanesCollection GroupPanes = ((Infragistics.Win.UltraWinDock.DockableGroupPane)ActDP).Panes;
                        RetVal = this.GetControlPane(ref GroupPanes, Key);
                        // A miss inside a group leaves RetVal null, and the search goes on with
                        // the next sibling.
                        if (!Information.IsNothing(RetVal)) break; 
                    }
                }
                result = RetVal;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
                result = null;
            }
            return result;
        }

        /// <summary>
        /// Builds a control pane for the key, adds it to the given area and stores its status. If
        /// the key already has a status, the older one is kept and the new pane's state is not
        /// recorded.
        /// </summary>
        private void AddNewPane(Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane, string Key, string Text, string TabText, Image Image, Control Control)
        {
            // Add a new pane to the dock manager

            try
            {
                // create new pane
                NewDockableControlPane = new Infragistics.Win.UltraWinDock.DockableControlPane();

                Infragistics.Win.UltraWinDock.DockableControlPane DCP = NewDockableControlPane;
                DCP.Key = Key;
                DCP.Control = Control;
                
                if(!Information.IsNothing(Control))
                    DCP.Control.Visible = true; 

                DCP.Settings.TabAppearance.Image = Image;

                DCP.Text = Text;
                DCP.TextTab = TabText;

                // Settings is the pane's own settings object, so the assignments below change the
                // pane itself.
                Infragistics.Win.UltraWinDock.PaneSettings Settings = DCP.Settings;
                // Floating, dragging and docking left, right or top are all refused, so the pane
                // can only stay docked at the bottom.
                Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.False;
                Settings.AllowDragging = Infragistics.Win.DefaultableBoolean.False;
                Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.False;
                Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.False;
                Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.False;

                ActDockAreaPane.Panes.Add(NewDockableControlPane);

                Settings = null;
                DCP = null;

                // Save status
                ActPaneStatus = new OnePaneStatus();
                ActPaneStatus.Pinned = NewDockableControlPane.Pinned;
                // Closed is taken from the pane's visibility right after it is added.
                ActPaneStatus.Closed = !NewDockableControlPane.IsVisible;

                if (!PanesStatus.Contains(Key))
                {
                    PanesStatus.Add(Key, ActPaneStatus);
                }

                // default size
                ActDockAreaPane.Size = new Size(ActDockAreaPane.Size.Width, PaneHeight);
                ActDockAreaPane = null;

            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }

        /// <summary>
        /// Shows and selects the pane with this key, flies it out when it is unpinned, then stores
        /// its Closed and Pinned values in its status if it has one. An unknown key does nothing.
        /// </summary>
        public void ShowPane(string Key)
        {
            // Select the pane and ensure its visibility

            Infragistics.Win.UltraWinDock.DockableControlPane DCP;

            try
            {
                Infragistics.Win.UltraWinDock.DockAreaPane ActDockAreaPane = null;
               
                Infragistics.Win.UltraWinDock.DockablePanesCollection PanesColl = null;
                if (ControlPaneExists(Key, ref ActDockAreaPane, ref PanesColl))
                {
                    Infragistics.Win.UltraWinDock.DockablePanesCollection Panes = ActDockAreaPane.Panes;
                    DCP = this.GetControlPane(ref Panes, Key);
                    if(!DCP.IsVisible) 
                        DCP.Show();
                    
                    if (DCP.Control != null) DCP.Control.Visible = true;
                    DCP.IsSelectedTab = true;

                    // An unpinned pane is hidden at the edge until it flies out; Flyout is skipped
                    // when the pane is already out.
                    if (!DCP.Pinned)
                    {
                        if(!DCP.IsFlyoutPaneDisplayed)
                          DCP.Flyout();
                    }

                    // Save Status
                    if (PanesStatus.Contains(Key))
                    {
                        ((OnePaneStatus)(PanesStatus[Key])).Closed = DCP.Closed;
                        ((OnePaneStatus)(PanesStatus[Key])).Pinned = DCP.Pinned;
                    }

                    DCP = null;
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.ToString(), Constants.vbCritical);
            }
        }

        // Pane Status
        private class OnePaneStatus
        {
            /// <summary>
            /// Pinned false makes AddRange unpin the bottom area and fly it in; ClosePanes and
            /// ShowPane update it.
            /// </summary>
            internal bool Pinned;
            // Considered only if Closed = False
            internal bool Closed;

            /// <summary>
            /// A new status counts as pinned and open, which matches how AddRange treats a key with
            /// no status.
            /// </summary>
            internal OnePaneStatus()
            {
                Pinned = true;
                Closed = false;
            }
        }
    }
}
