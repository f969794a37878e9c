Imports GUIManager
Imports Infragistics.Win.UltraWinDock
Imports Xunit

Public Class DockedWindowsTests

    ''' <summary>
    ''' Builds one parameter set per key, each with a new TextBox. A repeated call therefore gives
    ''' controls distinct from earlier ones, which Assert.Same relies on.
    ''' </summary>
    Private Shared Function Panes(ParamArray keys As String()) As DockedWindows.NewPaneParameters()
        Return keys.Select(Function(k) New DockedWindows.NewPaneParameters(k, k & " pane", k, Nothing, New TextBox())).ToArray()
    End Function

    ''' <summary>
    ''' The cast holds only for control panes; a group pane at that index would fail it.
    ''' </summary>
    Private Shared Function Pane(area As DockAreaPane, index As Integer) As DockableControlPane
        Return CType(area.Panes(index), DockableControlPane)
    End Function

    <Fact>
    Public Sub PanesComeBackWithTheirTabAndClosedState()
        Using host As New Form(), manager As New UltraDockManager()
            manager.HostControl = host
            Dim docked As New DockedWindows With {.UltraDockManager = manager}
            docked.AddRange(Panes("A", "B", "C"))
            ' AddRange puts all three panes in one area docked at the bottom, and the first pane
            ' is the selected tab.
            Dim area As DockAreaPane = manager.DockAreas(0)
            Assert.Equal(DockedLocation.DockedBottom, area.DockedLocation)
            Assert.Equal(3, area.Panes.Count)
            Assert.True(Pane(area, 0).IsSelectedTab)

            ' Closing all remembers the chosen tab; adding them again swaps in the new controls.
            Pane(area, 1).IsSelectedTab = True
            docked.ClosePanes("A", "B", "C")
            Assert.True(Pane(area, 0).Closed AndAlso Pane(area, 1).Closed AndAlso Pane(area, 2).Closed)
            Dim again = Panes("A", "B", "C")
            docked.AddRange(again)
            Assert.False(Pane(area, 0).Closed)
            ' The pane object is reused, but it now holds the control from the second batch.
            Assert.Same(again(0).Control, Pane(area, 0).Control)
            Assert.True(Pane(area, 1).IsSelectedTab)

            ' A pane closed on its own stays closed when the range comes again, until shown.
            docked.ClosePane("C")
            docked.AddRange(Panes("A", "B", "C"))
            ' The earlier ClosePanes set all three closed and AddRange reopened them. C, closed
            ' singly, is not reopened by AddRange; only ShowPane brings it back and selects it.
            Assert.True(Pane(area, 2).Closed)
            docked.ShowPane("C")
            Assert.False(Pane(area, 2).Closed)
            Assert.True(Pane(area, 2).IsSelectedTab)
        End Using
    End Sub

    <Fact>
    Public Sub UnpinnedPanesStayUnpinnedAndFlyOutWhenShown()
        Using host As New Form(), manager As New UltraDockManager()
            manager.HostControl = host
            Dim docked As New DockedWindows With {.UltraDockManager = manager}
            docked.AddRange(Panes("A", "B"))
            Dim area As DockAreaPane = manager.DockAreas(0)
            ' Unpinning the area carries over to its panes through close and re-add: they come
            ' back unpinned and are not flown out.
            area.Unpin()
            docked.ClosePanes("A", "B")
            docked.AddRange(Panes("A", "B"))
            Assert.False(Pane(area, 0).Pinned)
            Assert.False(Pane(area, 1).IsFlyoutPaneDisplayed)
            docked.ShowPane("B")
            ' Showing an unpinned pane opens it as a flyout instead of pinning it.
            Assert.True(Pane(area, 1).IsFlyoutPaneDisplayed)
        End Using
    End Sub

    <Fact>
    Public Sub PaneInAGroupPaneIsFoundAndNotAddedAgain()
        Using host As New Form(), manager As New UltraDockManager()
            manager.HostControl = host
            Dim docked As New DockedWindows With {.UltraDockManager = manager}
            ' Here the pane is built directly through the manager, nested in a group pane one
            ' level below the dock area, and not through DockedWindows.
            Dim group As New DockableGroupPane()
            group.Panes.Add(New DockableControlPane With {.Key = "A", .Control = New TextBox()})
            manager.DockAreas.Add(DockedLocation.DockedBottom).Panes.Add(group)
            Dim again = Panes("A")
            docked.AddRange(again)
            ' The area still holds one entry: AddRange found key A inside the group and only
            ' swapped in the new control.
            Assert.Equal(1, manager.DockAreas(0).Panes.Count)
            Assert.Same(again(0).Control, CType(group.Panes(0), DockableControlPane).Control)
        End Using
    End Sub

End Class
