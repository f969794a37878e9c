Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinDock

''' <summary>
''' Test helper: the main window's side of a mapping editor, made the way the main program's
''' Document.vb makes it (MDI parent, toolbars with the editor's tool keys, status bar panels,
''' dock manager, lists, owner with options).
''' </summary>
Public NotInheritable Class EditorHost
    Implements IDisposable

    Public Class Options
        Public StartsInSourceView As Boolean = False
        Public FontName As String = "Courier New"
        Public FontSize As Single = 10
        Public FontStyle As Integer = 0
    End Class

    Public Class Owner
        Public MyOptions As New Options
        Public Sub ShowHelp(ByVal c As Control, ByVal key As String)
        End Sub
    End Class

    Private Shared ReadOnly ToolKeys As String() = {"Edit", "GoTo", "View", "XSL", "XSLTDescription", "XSLTProperties", "XSLTResult",
        "XSLTFunctions", "XSLTOperators", "XSLTScripts", "Properties", "mnuClose", "mnuSave", "mnuEdit_Copy", "mnuEdit_Cut", "mnuEdit_Delete",
        "mnuEdit_Find", "mnuEdit_Paste", "mnuEdit_Predicate", "mnuEdit_Redo", "mnuEdit_StylesheetParameters", "mnuEdit_Undo",
        "mnuNewDest_ExistAdapter", "mnuNewDestination_Adapters", "mnuNewSource_Adapters", "mnuNewSrc_ExistAdapter", "mnuPrint",
        "mnuPrintPreview", "mnuShowHideGrid", "mnuTools_AddLayer", "mnuTools_DeleteLayer", "mnuTools_RenameLayer", "mnuView_SourceNone",
        "mnuView_SourcePreview", "mnuView_SourceTree", "mnuView_TargetNone", "mnuView_TargetPreview", "mnuView_TargetTree",
        "mnuView_XslAssociation", "mnuView_XslDisplay", "mnuView_XslEdit", "mnuWriteToAdapter", "mnuXSL_AddCondition", "mnuXSL_AddConstant",
        "mnuXSL_CheckWellformedness", "mnuXSL_ExternFunctions", "mnuXSL_Format", "mnuXSL_MoveAssocMode", "mnuXSL_Transform",
        "mnuXSL_Validate", "mnuXSL_XSLChoose"}

    Public ReadOnly Main As New Form With {.IsMdiContainer = True, .Size = New Drawing.Size(900, 650)}
    Public ReadOnly Toolbars As New UltraToolbarsManager()
    Public ReadOnly StatusBar As New UltraStatusBar()
    Public ReadOnly DockManager As New UltraDockManager()
    Public ReadOnly OwnerForm As New Owner

    Public Sub New()
        Toolbars.Tools.AddRange(ToolKeys.Select(Function(k) CType(New StateButtonTool(k), ToolBase)).ToArray())
        StatusBar.Panels.Add("Progress")
        StatusBar.Panels.Add("LineColumn")
        Main.Controls.Add(StatusBar)
        DockManager.HostControl = Main
        Main.Show()
    End Sub

    ''' <summary>A mapping editor joined to this host, shown, before NewDocument or LoadDocument.</summary>
    Public Function NewEditor() As MappingEditor.MappingEditor
        Dim ed As New MappingEditor.MappingEditor
        With ed
            .MdiParent = Main
            .UltraToolbarManager = Toolbars
            .UltraStatusBar = StatusBar
            .UltraDockManager = DockManager
            .ListViewFunctions = New ListView
            .ListViewOperators = New ListView
            .ListViewScripts = New ListView
            .OwnerForm = OwnerForm
            .SetOptions()
            ' the text editor's lexer file lies beside the program, not beside the test runner: its message is closed
            Using New DialogDriver()
                .Show()
            End Using
        End With
        Return ed
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Main.MdiChildren
            f.Dispose()
        Next
        Main.Dispose()
    End Sub

End Class
