' Handles closing the MDI editor documents and loading or saving the user options for the main
' window. CloseAllDocuments and CloseOtherDocuments share one pattern: first ask about every
' changed IEditor document, then close the tabs from last to first. The ask-first pass means
' Cancel, or a failed save, returns before any tab in that pass is closed. LoadOptions and
' SaveOptions use the same registry keys under "Options\", and values round-trip as the strings
' written by CStr.
Imports Interfaces

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi

Partial Public Class Wrapper
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Has the same sender/EventArgs shape as System.EventHandler.
    ''' </summary>
    Public Delegate Sub LoadingFormFinishedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Returns True when nothing is left open. When DoNotAskForSavingChanges is True, no prompts
    ''' are shown and changed documents are closed without saving, because their IsChanged flag is
    ''' cleared.
    ''' </summary>
    Private Function CloseAllDocuments(Optional ByVal DoNotAskForSavingChanges As Boolean = False) As Boolean
        ' Closing tabs can remove groups and shift their indexes, so each pass handles only the
        ' first group and then re-checks MdiChildren.
        Do While Not IsNothing(MdiChildren) AndAlso MdiChildren.Length > 0
            Dim stillOpen As Boolean = False
            Dim groupIndex As Integer
            Dim frm As System.Windows.Forms.Form
            Dim editor As IEditor
            Dim tab As MdiTab
            Dim tabGroup As MdiTabGroup
            Dim tabIndex As Integer

            For groupIndex = 0 To UltraTabbedMdiManager1.TabGroups.Count - 1
                tabGroup = UltraTabbedMdiManager1.TabGroups(groupIndex)
                If Not DoNotAskForSavingChanges Then
                    For Each tabItem As MdiTab In UltraTabbedMdiManager1.TabGroups(groupIndex).Tabs
                        frm = tabItem.Form
                        ' The interface is looked up by name, ignoring case, before the cast, so
                        ' forms that are not editors are skipped.
                        If Not IsNothing(frm.GetType().GetInterface("Interfaces.IEditor", True)) Then
                            editor = CType(frm, IEditor)
                            With editor
                                If Not IsNothing(.Document) AndAlso .Document.IsChanged Then
                                    tabGroup.SelectedTab = tabItem
                                    ' Selecting the tab first shows the user which document the
                                    ' prompt refers to. Answering No keeps the changes unsaved,
                                    ' and the close pass below discards them.
                                    Select Case MsgBox(String.Format("Save changes to {0}?", .Document.FullFilename), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                                        Case MsgBoxResult.Yes
                                            If Not .SaveDocument(False) Then
                                                Return False
                                            End If
                                        Case MsgBoxResult.No
                                        Case MsgBoxResult.Cancel
                                            Return False
                                    End Select
                                End If
                            End With
                        End If
                    Next
                End If

                ' Tab 0 is the last tab the backward loop closes, so the selection stays on a tab
                ' that remains open until the end.
                tabGroup.SelectedTab = tabGroup.Tabs(0)
                ' The loop runs backward because each Close removes a tab from the collection
                ' being indexed.
                For tabIndex = tabGroup.Tabs.Count - 1 To 0 Step -1
                    tab = tabGroup.Tabs(tabIndex)
                    frm = tab.Form
                    If Not IsNothing(frm.GetType().GetInterface("Interfaces.IEditor", True)) Then
                        editor = CType(frm, IEditor)
                        With editor
                            If Not IsNothing(.Document) AndAlso .Document.IsChanged Then
                                ' Clearing the flag makes the document report no unsaved changes
                                ' while its form closes, since the user has already decided about
                                ' it above.
                                .Document.IsChanged = False
                            End If
                        End With
                    End If
                    tab.Close()
                    ' A form that is still visible after Close did not close, and that counts as a
                    ' failure.
                    If tab.IsFormVisible Then
                        stillOpen = True
                    End If
                    ' Repaints the window after each close instead of once at the end.
                    Me.Update()
                Next

                ' A tab that refused to close ends here, or the next pass would try it again.
                If stillOpen Then
                    Return False
                End If
                Continue Do
            Next

            If stillOpen Then
                Return False
            End If
            ' Reached only when MDI children remain but the tab manager reports no groups. Those
            ' children are left open.
            Return True
        Loop

        ' With no MDI children at all, there is nothing to close, so the result is True.
        Return True
    End Function

    ''' <summary>
    ''' Reuses the toolbar's mnuClose handling by calling its ToolClick handler with synthetic
    ''' arguments.
    ''' </summary>
    Private Sub CloseDocument(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim args As New ToolClickEventArgs(UltraToolbarsManager1.Tools("mnuClose"), Nothing)
        UltraToolbarsManager1_ToolClick(UltraToolbarsManager1, args)
    End Sub

    Private Sub CloseOtherDocuments(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As System.Windows.Forms.Form
        Dim editor As IEditor
        Dim tab As MdiTab
        ' Requires an active tab, because with none, reading TabGroup throws. Only tabs in the
        ' active tab's group are affected.
        Dim tabGroup As MdiTabGroup = UltraTabbedMdiManager1.ActiveTab.TabGroup
        Dim tabIndex As Integer
        Dim activeTab As MdiTab = UltraTabbedMdiManager1.ActiveTab

        For Each tab In tabGroup.Tabs
            If tab IsNot activeTab Then
                frm = tab.Form
                If Not IsNothing(frm.GetType().GetInterface("Interfaces.IEditor", True)) Then
                    editor = CType(frm, IEditor)
                    With editor
                        If Not IsNothing(.Document) AndAlso .Document.IsChanged Then
                            Select Case MsgBox(String.Format("Save changes to {0}?", .Document.FullFilename), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                                Case MsgBoxResult.Yes
                                    ' A failed save or Cancel returns before the close loop, so no
                                    ' tab is closed. Any saves already made are kept.
                                    If Not .SaveDocument(False) Then
                                        Return
                                    End If
                                Case MsgBoxResult.No
                                Case MsgBoxResult.Cancel
                                    Return
                            End Select
                        End If
                    End With
                End If
            End If
        Next

        For tabIndex = tabGroup.Tabs.Count - 1 To 0 Step -1
            tab = tabGroup.Tabs(tabIndex)
            If tab IsNot activeTab Then
                frm = tab.Form
                If Not IsNothing(frm.GetType().GetInterface("Interfaces.IEditor", True)) Then
                    editor = CType(frm, IEditor)
                    With editor
                        If Not IsNothing(.Document) AndAlso .Document.IsChanged Then
                            .Document.IsChanged = False
                        End If
                    End With
                End If
                ' Unlike CloseAllDocuments, this does not check whether the tab actually closed.
                tab.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each value falls back to its default string when the key is absent, for example Courier New,
    ''' size 10, style 0. A value that fails CBool, CInt or CDbl jumps to the error report, and
    ''' options later in the list keep their earlier values.
    ''' </summary>
    Private Sub LoadOptions()
        Try
            If CBool(RegisterRead("Options\", "checkForUpdates", CStr(True))) Then
                MyOptions.ChecksForUpdates = True
            Else
                MyOptions.ChecksForUpdates = False
            End If
            If CBool(RegisterRead("Options\", "showStartPage", CStr(True))) Then
                MyOptions.ShowStartPage = True
            Else
                MyOptions.ShowStartPage = False
            End If
            If CBool(RegisterRead("Options\", "registerFiles", CStr(False))) Then
                MyOptions.RegisterFiles = True
            Else
                MyOptions.RegisterFiles = False
            End If
            MyOptions.LastTipShown = CInt(RegisterRead("Options\", "lastTipShown", "1"))
            If CBool(RegisterRead("Options\", "startsInSourceView", CStr(False))) Then
                MyOptions.StartsInSourceView = True
            Else
                MyOptions.StartsInSourceView = False
            End If
            MyOptions.FontName = RegisterRead("Options\", "fontName", "Courier New")
            ' The text is parsed with the current culture, which is the same culture CStr used
            ' when saving. For example, 10.5 is written as "10.5" and read back as 10.5 under an
            ' English locale.
            MyOptions.FontSize = CDbl(RegisterRead("Options\", "fontSize", "10"))
            MyOptions.FontStyle = CInt(RegisterRead("Options\", "fontStyle", "0"))
        Catch ex As Exception
            ShowErrorReport(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same keys that LoadOptions reads. Booleans are stored as "True" or "False", which
    ''' CBool accepts when they are read back.
    ''' </summary>
    Public Sub SaveOptions()
        Try
            RegisterWrite("Options\", "checkForUpdates", CStr(MyOptions.ChecksForUpdates))
            RegisterWrite("Options\", "showStartPage", CStr(MyOptions.ShowStartPage))
            RegisterWrite("Options\", "registerFiles", CStr(MyOptions.RegisterFiles))
            RegisterWrite("Options\", "lastTipShown", CStr(MyOptions.LastTipShown))
            RegisterWrite("Options\", "startsInSourceView", CStr(MyOptions.StartsInSourceView))
            RegisterWrite("Options\", "fontName", MyOptions.FontName)
            RegisterWrite("Options\", "fontSize", CStr(MyOptions.FontSize))
            RegisterWrite("Options\", "fontStyle", CStr(MyOptions.FontStyle))
        Catch ex As Exception
            ShowErrorReport(ex, Nothing)
        End Try
    End Sub

End Class
