' Handles the events raised by the embedded CtrlXSLEasy1 editor and relays them to the rest of the
' form: toolbar tool states, the status bar, the property grid, the result panel, and the
' SourceDocument and TargetDocument objects. Several handlers share state:
' DocumentValue.IsChanged, the two Document objects and their FullFilename paths,
' MapperSettings.Configuration, OutputFileName and TransformSuccess. When the editor asks for a
' new source or target, the ChangeRequired and GetValidPathAndFile handlers first load the file
' through SourceTarget. Only then do they pass its path back, either as a plain XML file or as an
' adapter. Generated XML, browser previews and transformation output all go through files in the
' temp folder.
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolBars
Imports Interfaces
Imports XSL_Easy_Control
Imports System.Xml
Imports System.IO
Imports System.Security
Imports System.Text
Imports System.Runtime.InteropServices
Imports GUIManager

Partial Public Class MappingEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only by CtrlXSLEasy1_ShowMeHelp, which maps the editor's help names onto
    ''' E_HelpSection values.
    ''' </summary>
    Public Event ShowMeHelp As ShowMeHelpEventHandler

    ''' <summary>
    ''' Keeps the four source and target view state buttons in step with the editor's panel status.
    ''' For each side, exactly one of Tree or Preview ends up checked when the status is eTree or
    ''' ePreview. Any other status leaves that side's buttons as they are.
    ''' </summary>
    Private Sub CtrlXSLEasy1_ActiveBrowserChanged(ByVal ActiveTreeView As XSL_Easy_Control.modMain.ActTreeView) Handles CtrlXSLEasy1.ActiveBrowserChanged
        Dim mnuTools As Infragistics.Win.UltraWinToolbars.RootToolsCollection
        Dim btnView_SourceTree As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_SourcePreview As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_TargetTree As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_TargetPreview As Infragistics.Win.UltraWinToolbars.StateButtonTool

        ' With no toolbar manager there are no tools to sync, so the whole handler does nothing.
        If Not IsNothing(Me.UltraToolbarManager) Then

            mnuTools = Me.UltraToolbarManager.Tools

            ' Only the two source tools are checked for existence. If either is absent, the target
            ' buttons are not touched either.
            If Not mnuTools.Exists("mnuView_SourceTree") OrElse Not mnuTools.Exists("mnuView_SourcePreview") Then
                Exit Sub
            End If
            ' set active view of source document
            Select Case Me.CtrlXSLEasy1.PanelSource_Status
                Case XSL_Easy_Control.modMain.ActivIs.eTree
                    btnView_SourceTree = mnuTools.Item("mnuView_SourceTree")
                    ' Checked is written only when it differs, so a state that is already correct
                    ' is not assigned again.
                    If btnView_SourceTree.Checked = False Then
                        btnView_SourceTree.Checked = True
                    End If
                    ' The local references are cleared right after use; the tools themselves
                    ' remain owned by the toolbar manager.
                    btnView_SourceTree = Nothing
                    btnView_SourcePreview = mnuTools.Item("mnuView_SourcePreview")
                    If btnView_SourcePreview.Checked = True Then
                        btnView_SourcePreview.Checked = False
                    End If
                    btnView_SourcePreview = Nothing

                Case XSL_Easy_Control.modMain.ActivIs.ePreview
                    btnView_SourceTree = mnuTools.Item("mnuView_SourceTree")
                    If btnView_SourceTree.Checked = True Then
                        btnView_SourceTree.Checked = False
                    End If
                    btnView_SourceTree = Nothing
                    btnView_SourcePreview = mnuTools.Item("mnuView_SourcePreview")
                    If btnView_SourcePreview.Checked = False Then
                        btnView_SourcePreview.Checked = True
                    End If
                    btnView_SourcePreview = Nothing
            End Select

            ' set active view of target document
            Select Case Me.CtrlXSLEasy1.PanelDestination_Status
                ' Same pattern as the source block, driven by PanelDestination_Status instead of
                ' PanelSource_Status.
                Case XSL_Easy_Control.modMain.ActivIs.eTree
                    btnView_TargetTree = mnuTools.Item("mnuView_TargetTree")
                    If btnView_TargetTree.Checked = False Then
                        btnView_TargetTree.Checked = True
                    End If
                    btnView_TargetTree = Nothing
                    btnView_TargetPreview = mnuTools.Item("mnuView_TargetPreview")
                    If btnView_TargetPreview.Checked = True Then
                        btnView_TargetPreview.Checked = False
                    End If
                    btnView_TargetPreview = Nothing

                Case XSL_Easy_Control.modMain.ActivIs.ePreview
                    btnView_TargetTree = mnuTools.Item("mnuView_TargetTree")
                    If btnView_TargetTree.Checked = True Then
                        btnView_TargetTree.Checked = False
                    End If
                    btnView_TargetTree = Nothing
                    btnView_TargetPreview = mnuTools.Item("mnuView_TargetPreview")
                    If btnView_TargetPreview.Checked = False Then
                        btnView_TargetPreview.Checked = True
                    End If
                    btnView_TargetPreview = Nothing
            End Select
            mnuTools = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows the caret position in the LineColumn status panel. (-1, -1) means there is no position
    ''' to show, so the panel is hidden and emptied. For example, Position (12, 5) is shown as "Ln
    ''' 12 Col 5": X is the line and Y is the column.
    ''' </summary>
    Private Sub CtrlXSLEasy1_CursorPositionChanged(ByVal Position As System.Drawing.Point) Handles CtrlXSLEasy1.CursorPositionChanged
        With Me.UltraStatusBarValue.Panels("LineColumn")
            If Position.X = -1 AndAlso Position.Y = -1 Then
                .Visible = False
                .Text = ""
            Else
                .Visible = True
                .Text = String.Format("Ln {0} Col {1}", Position.X, Position.Y)
            End If
        End With
        ' Refresh repaints the status bar at once, so the new text appears without waiting for the
        ' next paint.
        Me.UltraStatusBarValue.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the editor's destination XML to the target document's file as UTF-8 bytes, replacing
    ''' its contents (append is False). TargetDocument must already exist here, since its
    ''' FullFilename is read directly.
    ''' </summary>
    Private Sub CtrlXSLEasy1_DestinationDocumentChanged() Handles CtrlXSLEasy1.DestinationDocumentChanged
        Dim UTF8EncodedContent() As Byte = UTF8Encoding.UTF8.GetBytes(Me.CtrlXSLEasy1.DestinationXMLstring)
        My.Computer.FileSystem.WriteAllBytes(Me.TargetDocument.FullFilename, UTF8EncodedContent, False)
    End Sub

    ''' <summary>
    ''' Lets the user choose a new target through SourceTarget. The Document object is created
    ''' first, so its FullFilename and XML can be passed to LoadDocument_Destination. FullFilename
    ''' is read again after the call to decide what the editor loads. Nothing else changes when the
    ''' load returns False.
    ''' </summary>
    Private Sub CtrlXSLEasy1_DestinationXML_ChangeRequired() Handles CtrlXSLEasy1.DestinationXML_ChangeRequired
        Dim ST As SourceTarget = New SourceTarget(Me.UltraStatusBarValue)

        If Me.TargetDocument Is Nothing Then
            Me.TargetDocument = New Document
        End If
        Dim IsAdapter As Boolean = False
        If ST.LoadDocument_Destination(Me.TargetDocument.FullFilename, Me.TargetDocument.XML, IsAdapter) Then
            ' An adapter is handed to the editor through LoadDestAdapter; a plain file is set as
            ' the destination XML file.
            If IsAdapter Then
                Me.CtrlXSLEasy1.LoadDestAdapter(Me.TargetDocument.FullFilename, False)
            Else
                Me.CtrlXSLEasy1.DestinationXMLFile(Nothing) = Me.TargetDocument.FullFilename
            End If
            ' A successful change counts as an edit, so the changed flag, the
            ' DocumentStatusChanged event and the title are updated together.
            Me.DocumentValue.IsChanged = True
            RaiseEvent DocumentStatusChanged(True)
            ' Assigning Title to itself runs the property setter again after IsChanged has been
            ' updated.
            Me.Title = Me.Title
        End If
        ST = Nothing
    End Sub

    ''' <summary>
    ''' Reacts to the target panel being collapsed or expanded. The collapsed state is stored in the
    ''' settings only while the editor is in code view, so other views do not overwrite the saved
    ''' layout. mnuView_TargetNone is checked when the panel is visible, the opposite of Collapsed.
    ''' </summary>
    Private Sub CtrlXSLEasy1_DestPanel_CollapsedStatus(ByVal Collapsed As Boolean) Handles CtrlXSLEasy1.DestPanel_CollapsedStatus
        Dim mnuView_TargetNone As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_TargetTree As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_TargetPreview As Infragistics.Win.UltraWinToolbars.StateButtonTool

        If Me.CtrlXSLEasy1.XSLView = XSL_Easy_Control.modMain.E_XSLView.eCodeView Then
            Me.MapperSettings.Configuration.TargetPanel_Collapsed = Collapsed
        End If
        If Not IsNothing(Me.UltraToolbarManager) Then
            If Me.UltraToolbarManagerValue.Tools.Exists("mnuView_TargetNone") Then
                mnuView_TargetNone = Me.UltraToolbarManagerValue.Tools("mnuView_TargetNone")
                If mnuView_TargetNone.Checked <> Not Collapsed Then
                    mnuView_TargetNone.Checked = Not (Collapsed)
                End If
                mnuView_TargetNone.SharedProps.Enabled = True
                mnuView_TargetNone = Nothing
            End If

            If Me.UltraToolbarManager.Tools.Exists("mnuView_TargetNone") Then
                ' A collapsed panel shows neither view, so both Tree and Preview are unchecked. An
                ' expanded panel mirrors PanelDestination_Status, as in ActiveBrowserChanged.
                If Collapsed Then
                    btnView_TargetTree = Me.UltraToolbarManager.Tools("mnuView_TargetTree")
                    If btnView_TargetTree.Checked = True Then
                        btnView_TargetTree.Checked = False
                    End If
                    btnView_TargetTree = Nothing
                    btnView_TargetPreview = Me.UltraToolbarManager.Tools("mnuView_TargetPreview")
                    If btnView_TargetPreview.Checked = True Then
                        btnView_TargetPreview.Checked = False
                    End If
                    btnView_TargetPreview = Nothing
                Else
                    ' set active view of target document
                    Select Case Me.CtrlXSLEasy1.PanelDestination_Status
                        Case XSL_Easy_Control.modMain.ActivIs.eTree
                            btnView_TargetTree = Me.UltraToolbarManager.Tools("mnuView_TargetTree")
                            If btnView_TargetTree.Checked = False Then
                                btnView_TargetTree.Checked = True
                            End If
                            btnView_TargetTree = Nothing
                            btnView_TargetPreview = Me.UltraToolbarManager.Tools("mnuView_TargetPreview")
                            If btnView_TargetPreview.Checked = True Then
                                btnView_TargetPreview.Checked = False
                            End If
                            btnView_TargetPreview = Nothing

                        Case XSL_Easy_Control.modMain.ActivIs.ePreview
                            btnView_TargetTree = Me.UltraToolbarManager.Tools("mnuView_TargetTree")
                            If btnView_TargetTree.Checked = True Then
                                btnView_TargetTree.Checked = False
                            End If
                            btnView_TargetTree = Nothing
                            btnView_TargetPreview = Me.UltraToolbarManager.Tools("mnuView_TargetPreview")
                            If btnView_TargetPreview.Checked = False Then
                                btnView_TargetPreview.Checked = True
                            End If
                            btnView_TargetPreview = Nothing
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns XML generated by the editor into the target document and points the editor's
    ''' destination at it.
    ''' </summary>
    Private Sub CtrlXSLEasy1_DestXMLCreated(ByVal Xml As String, ByVal SourceFile As String, ByVal SaveText As Boolean) Handles CtrlXSLEasy1.DestXMLCreated
        Dim doc As XmlDocument
        Dim tx As XmlTextReader
        Dim FileName As String

        doc = New XmlDocument
        ' PreserveWhitespace keeps the text layout of the generated XML when it is loaded and
        ' saved.
        doc.PreserveWhitespace = True
        tx = New XmlTextReader(New StringReader(Xml))
        ' With XmlResolver set to Nothing, the reader does not resolve external resources while
        ' parsing.
        tx.XmlResolver = Nothing
        doc.Load(tx)
        tx.Close()

        ' The temp file is named after the source file's base name. For example, SourceFile
        ' "C:\in\orders.xsd" gives "<temp path>orders.xml". A later call for a file with the same
        ' base name saves over the same path.
        FileName = Path.GetTempPath & Path.GetFileNameWithoutExtension(SourceFile) & ".xml"

        doc.Save(FileName)

        If Me.TargetDocument Is Nothing Then
            Me.TargetDocument = New Document
        End If
        ' The parsed document and its temp path replace whatever the target Document held before.
        ' The editor is then pointed at that path.
        Me.TargetDocument.XML = doc
        Me.TargetDocument.FullFilename = FileName
        Me.CtrlXSLEasy1.DestinationXMLFile(Nothing) = FileName

        doc = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors the editor's own changed flag into DocumentValue, raises DocumentStatusChanged, and
    ''' refreshes the title through its setter.
    ''' </summary>
    Private Sub CtrlXSLEasy1_Document_Change(ByVal Changed As Boolean) Handles CtrlXSLEasy1.Document_Change
        Me.DocumentValue.IsChanged = Changed
        RaiseEvent DocumentStatusChanged(Changed)
        Me.Title = Me.Title
    End Sub

    ''' <summary>
    ''' Enables the "existing adapter" target tool when the toolbar exists. CanEditTargetAdapter is
    ''' stored either way, so the flag stays current even without a toolbar.
    ''' </summary>
    Private Sub CtrlXSLEasy1_EditDestStatus(ByVal NewStatus As Boolean) Handles CtrlXSLEasy1.EditDestStatus
        If Not Me.UltraToolbarManagerValue Is Nothing Then
            Me.UltraToolbarManagerValue.Tools("mnuNewDest_ExistAdapter").SharedProps.Enabled = NewStatus
        End If
        Me.CanEditTargetAdapter = NewStatus
    End Sub

    ''' <summary>
    ''' Source counterpart of EditDestStatus, using mnuNewSrc_ExistAdapter and CanEditSourceAdapter.
    ''' </summary>
    Private Sub CtrlXSLEasy1_EditSourceStatus(ByVal NewStatus As Boolean) Handles CtrlXSLEasy1.EditSourceStatus
        If Not Me.UltraToolbarManagerValue Is Nothing Then
            Me.UltraToolbarManagerValue.Tools("mnuNewSrc_ExistAdapter").SharedProps.Enabled = NewStatus
        End If
        Me.CanEditSourceAdapter = NewStatus
    End Sub

    ''' <summary>
    ''' Passes editor errors and their collection on unchanged through the form's ErrorOcurred
    ''' event.
    ''' </summary>
    Private Sub CtrlXSLEasy1_ErrorOccured(ByVal ActException As System.Exception, ByVal Coll As Collection) Handles CtrlXSLEasy1.ErrorOccured
        RaiseEvent ErrorOcurred(ActException, Coll)
    End Sub

    ''' <summary>
    ''' Gives the editor's browser a file to display the destination XML. GetTempFileName creates an
    ''' empty .tmp file, and ".xml" is appended to form a second path for the content. For example,
    ''' "tmp5.tmp" becomes "tmp5.tmp.xml". Any exception sets Cancel and leaves FullName as it was.
    ''' </summary>
    Private Sub CtrlXSLEasy1_GetDestinationFileNameForBrowser(ByRef FullName As System.String, ByRef Cancel As System.Boolean) Handles CtrlXSLEasy1.GetDestinationFileNameForBrowser
        Dim strPathAndFile As String = ""

        Try
            strPathAndFile = Path.GetTempFileName() + ".xml"
            Dim UTF8EncodedContent() As Byte = UTF8Encoding.UTF8.GetBytes(Me.CtrlXSLEasy1.DestinationXMLstring)
            My.Computer.FileSystem.WriteAllBytes(strPathAndFile, UTF8EncodedContent, False)
            FullName = strPathAndFile
        Catch ex As System.Exception
            Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Same as the destination version, but writes SourceXMLstring.
    ''' </summary>
    Private Sub CtrlXSLEasy1_GetSourceFileNameForBrowser(ByRef FullName As System.String, ByRef Cancel As System.Boolean) Handles CtrlXSLEasy1.GetSourceFileNameForBrowser
        Dim strPathAndFile As String = ""
        Try
            strPathAndFile = Path.GetTempFileName() + ".xml"
            Dim UTF8EncodedContent() As Byte = UTF8Encoding.UTF8.GetBytes(Me.CtrlXSLEasy1.SourceXMLstring)
            My.Computer.FileSystem.WriteAllBytes(strPathAndFile, UTF8EncodedContent, False)
            FullName = strPathAndFile
        Catch ex As System.Exception
            Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Supplies a path when the editor asks for a source or target file, loading it through
    ''' SourceTarget first. PathAndFile is set only when the load succeeds and the result is not an
    ''' adapter. An adapter is loaded straight into the editor and PathAndFile is left unchanged. A
    ''' FileFor value other than eSource or eTarget does nothing.
    ''' </summary>
    Private Sub CtrlXSLEasy1_GetValidPathAndFile(ByRef PathAndFile As String, ByVal FileFor As XSL_Easy_Control.modMain.FileFor) Handles CtrlXSLEasy1.GetValidPathAndFile
        Dim SourceTarget As SourceTarget
        Select Case FileFor
            Case XSL_Easy_Control.modMain.FileFor.eSource
                If Me.SourceDocument Is Nothing Then
                    Me.SourceDocument = New Document
                End If
                SourceTarget = New SourceTarget(Me.UltraStatusBarValue)
                Dim IsAdapter As Boolean = False

                ' As with the target, the source Document is created first, so its FullFilename
                ' and XML can be passed to the loader and read again afterwards.
                If SourceTarget.LoadDocument_Source(Me.SourceDocument.FullFilename, Me.SourceDocument.XML, IsAdapter) Then
                    If IsAdapter Then
                        Me.CtrlXSLEasy1.LoadSourceAdapter(Me.SourceDocument.FullFilename, False)
                    Else
                        PathAndFile = Me.SourceDocument.FullFilename
                    End If
                End If


            Case XSL_Easy_Control.modMain.FileFor.eTarget
                If Me.TargetDocument Is Nothing Then
                    Me.TargetDocument = New Document
                End If

                SourceTarget = New SourceTarget(Me.UltraStatusBarValue)
                Dim IsAdapter As Boolean = False

                If SourceTarget.LoadDocument_Destination(Me.TargetDocument.FullFilename, Me.TargetDocument.XML, IsAdapter) Then
                    If IsAdapter Then
                        Me.CtrlXSLEasy1.LoadDestAdapter(Me.TargetDocument.FullFilename, False)
                    Else
                        PathAndFile = Me.TargetDocument.FullFilename
                    End If
                End If

                SourceTarget = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Paste is enabled or disabled only in code view; in other views the tool keeps its current
    ''' state.
    ''' </summary>
    Private Sub CtrlXSLEasy1_PasteStatusChanged(ByVal canPaste As Boolean) Handles CtrlXSLEasy1.PasteStatusChanged
        If Me.CtrlXSLEasy1.XSLView = XSL_Easy_Control.modMain.E_XSLView.eCodeView Then
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Paste").SharedProps.Enabled = canPaste
        End If
    End Sub

    ''' <summary>
    ''' Redo follows the editor's CanRedo directly, with no check on the view.
    ''' </summary>
    Private Sub CtrlXSLEasy1_RedoStatusChanged(ByVal CanRedo As System.Boolean) Handles CtrlXSLEasy1.RedoStatusChanged
        Me.UltraToolbarManagerValue.Tools("mnuEdit_Redo").SharedProps.Enabled = CanRedo
    End Sub

    ''' <summary>
    ''' Delete is enabled whenever any item is selected (anything but SelItem.NONE). Predicate
    ''' follows the editor's PredicatesEnabled. The property grid is refilled for the selection even
    ''' when there is no toolbar.
    ''' </summary>
    Private Sub CtrlXSLEasy1_SelectingChanged(ByVal SelectedItem As XSL_Easy_Control.modMain.SelItem) Handles CtrlXSLEasy1.SelectingChanged
        If Not Me.UltraToolbarManagerValue Is Nothing Then
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Predicate").SharedProps.Enabled = Me.CtrlXSLEasy1.PredicatesEnabled
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Delete").SharedProps.Enabled = Not (SelectedItem = XSL_Easy_Control.modMain.SelItem.NONE)
        End If
        FillDataIntoPropertyGrid(SelectedItem)
    End Sub


    ''' <summary>
    ''' Text selection length drives Copy, Cut and Delete together: a length of 0 disables all
    ''' three, and any positive length enables them. All three tools are also made visible.
    ''' </summary>
    Private Sub CtrlXSLEasy1_SelectionChanged(ByVal SelectedLength As Integer) Handles CtrlXSLEasy1.SelectionChanged
        With Me.UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps
            .Visible = True
            .Enabled = (SelectedLength > 0)
        End With

        With Me.UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps
            .Visible = True
            .Enabled = (SelectedLength > 0)
        End With
        With Me.UltraToolbarManagerValue.Tools("mnuEdit_Delete").SharedProps
            .Visible = True
            .Enabled = (SelectedLength > 0)
        End With
    End Sub

    ''' <summary>
    ''' Only "Registration" and "ExternalFunctions" are mapped to help sections; any other name is
    ''' ignored.
    ''' </summary>
    Private Sub CtrlXSLEasy1_ShowMeHelp(ByVal sHelpName As String) Handles CtrlXSLEasy1.ShowMeHelp
        Select Case sHelpName
            Case "Registration"
                RaiseEvent ShowMeHelp(Me, E_HelpSection.eRegistration)
            Case "ExternalFunctions"
                RaiseEvent ShowMeHelp(Me, E_HelpSection.eWritingCustomMsxsmlExtensions)
        End Select
    End Sub

    ''' <summary>
    ''' Shows the Properties pane first, then fills it with the editor's current selection.
    ''' </summary>
    Private Sub CtrlXSLEasy1_ShowPropertiesOfSelectedItem() Handles CtrlXSLEasy1.ShowPropertiesOfSelectedItem
        Me.DockedWindowsValue.ShowPane("Properties")
        FillDataIntoPropertyGrid(Me.CtrlXSLEasy1.SelectedItem)
    End Sub

    ''' <summary>
    ''' Source counterpart of DestPanel_CollapsedStatus. It saves SourcePanel_Collapsed in code view
    ''' and checks mnuView_SourceNone when the panel is visible. When collapsed it unchecks both
    ''' source views; otherwise it mirrors PanelSource_Status.
    ''' </summary>
    Private Sub CtrlXSLEasy1_SourcePanel_CollapsedStatus(ByVal Collapsed As Boolean) Handles CtrlXSLEasy1.SourcePanel_CollapsedStatus
        Dim mnuView_SourceNone As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_SourceTree As Infragistics.Win.UltraWinToolbars.StateButtonTool
        Dim btnView_SourcePreview As Infragistics.Win.UltraWinToolbars.StateButtonTool

        If Me.CtrlXSLEasy1.XSLView = XSL_Easy_Control.modMain.E_XSLView.eCodeView Then
            Me.MapperSettings.Configuration.SourcePanel_Collapsed = Collapsed
        End If
        If Not IsNothing(Me.UltraToolbarManager) Then
            If Me.UltraToolbarManagerValue.Tools.Exists("mnuView_SourceNone") Then
                mnuView_SourceNone = Me.UltraToolbarManagerValue.Tools("mnuView_SourceNone")
                If mnuView_SourceNone.Checked <> Not Collapsed Then
                    mnuView_SourceNone.Checked = Not (Collapsed)
                End If
                mnuView_SourceNone.SharedProps.Enabled = True
                mnuView_SourceNone = Nothing
            End If

            If Me.UltraToolbarManager.Tools.Exists("mnuView_SourceNone") Then
                If Collapsed Then
                    btnView_SourceTree = Me.UltraToolbarManager.Tools("mnuView_SourceTree")
                    If btnView_SourceTree.Checked = True Then
                        btnView_SourceTree.Checked = False
                    End If
                    btnView_SourceTree = Nothing
                    btnView_SourcePreview = Me.UltraToolbarManager.Tools("mnuView_SourcePreview")
                    If btnView_SourcePreview.Checked = True Then
                        btnView_SourcePreview.Checked = False
                    End If
                    btnView_SourcePreview = Nothing
                Else
                    ' set active view of source document
                    Select Case Me.CtrlXSLEasy1.PanelSource_Status
                        Case XSL_Easy_Control.modMain.ActivIs.eTree
                            btnView_SourceTree = Me.UltraToolbarManager.Tools("mnuView_SourceTree")
                            If btnView_SourceTree.Checked = False Then
                                btnView_SourceTree.Checked = True
                            End If
                            btnView_SourceTree = Nothing
                            btnView_SourcePreview = Me.UltraToolbarManager.Tools("mnuView_SourcePreview")
                            If btnView_SourcePreview.Checked = True Then
                                btnView_SourcePreview.Checked = False
                            End If
                            btnView_SourcePreview = Nothing

                        Case XSL_Easy_Control.modMain.ActivIs.ePreview
                            btnView_SourceTree = Me.UltraToolbarManager.Tools("mnuView_SourceTree")
                            If btnView_SourceTree.Checked = True Then
                                btnView_SourceTree.Checked = False
                            End If
                            btnView_SourceTree = Nothing
                            btnView_SourcePreview = Me.UltraToolbarManager.Tools("mnuView_SourcePreview")
                            If btnView_SourcePreview.Checked = False Then
                                btnView_SourcePreview.Checked = True
                            End If
                            btnView_SourcePreview = Nothing
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Source counterpart of DestinationXML_ChangeRequired. It loads a new source through
    ''' SourceTarget and hands it to the editor as an adapter or a plain file. A successful change
    ''' marks the document as changed.
    ''' </summary>
    Private Sub CtrlXSLEasy1_SourceXML_ChangeRequired() Handles CtrlXSLEasy1.SourceXML_ChangeRequired
        Dim ST As SourceTarget = New SourceTarget(Me.UltraStatusBarValue)

        If Me.SourceDocument Is Nothing Then
            Me.SourceDocument = New Document
        End If
        Dim IsAdapter As Boolean = False
        If ST.LoadDocument_Source(Me.SourceDocument.FullFilename, Me.SourceDocument.XML, IsAdapter) Then
            If IsAdapter Then
                Me.CtrlXSLEasy1.LoadSourceAdapter(Me.SourceDocument.FullFilename, False)
            Else
                Me.CtrlXSLEasy1.SourceXMLFile = Me.SourceDocument.FullFilename
            End If
            Me.DocumentValue.IsChanged = True
            RaiseEvent DocumentStatusChanged(True)
            Me.Title = Me.Title
        End If
        ST = Nothing
    End Sub

    ''' <summary>
    ''' Source counterpart of DestXMLCreated. The generated XML is parsed without a resolver, saved
    ''' as "&lt;temp path&gt;&lt;source base name&gt;.xml", and set as both SourceDocument and the
    ''' editor's source file.
    ''' </summary>
    Private Sub CtrlXSLEasy1_SourceXMLCreated(ByVal Xml As String, ByVal SourceFile As String) Handles CtrlXSLEasy1.SourceXMLCreated

        Dim doc As XmlDocument = New XmlDocument
        Dim tx As XmlTextReader

        doc.PreserveWhitespace = True
        tx = New XmlTextReader(New StringReader(Xml))
        tx.XmlResolver = Nothing
        doc.Load(tx)
        tx.Close()
        Dim FileName As String

        FileName = System.IO.Path.GetTempPath() & System.IO.Path.GetFileNameWithoutExtension(SourceFile) & ".xml"

        doc.Save(FileName)

        If Me.SourceDocument Is Nothing Then
            Me.SourceDocument = New Document
        End If
        Me.SourceDocument.XML = doc
        Me.SourceDocument.FullFilename = FileName
        Me.CtrlXSLEasy1.SourceXMLFile = FileName

        doc = Nothing
    End Sub

    ''' <summary>
    ''' Only ePretty, eValidation and eNoAction update the progress text. The other statuses have
    ''' empty cases, so the previous text stays.
    ''' </summary>
    Private Sub CtrlXSLEasy1_Status(ByVal Status As XSL_Easy_Control.modMain.Status) Handles CtrlXSLEasy1.Status
        Select Case Status
            Case XSL_Easy_Control.modMain.Status.eLoadFile
            Case XSL_Easy_Control.modMain.Status.eLoadXMLDocument
            Case XSL_Easy_Control.modMain.Status.eLoadXSl
            Case XSL_Easy_Control.modMain.Status.ePreparation
            Case XSL_Easy_Control.modMain.Status.ePretty
                Me.ShowProgress("Pretty formatting of stylesheet is running...")
            Case XSL_Easy_Control.modMain.Status.eValidation
                Me.ShowProgress("Validation of stylesheet is running...")
            Case XSL_Easy_Control.modMain.Status.eTransformation
            Case XSL_Easy_Control.modMain.Status.eNoAction
                Me.ShowProgress("Ready")
        End Select
    End Sub

    Private Sub CtrlXSLEasy1_TextSelectionChanged(ByVal isSelected As Boolean) Handles CtrlXSLEasy1.TextSelectionChanged
        If Me.CtrlXSLEasy1.XSLView = XSL_Easy_Control.modMain.E_XSLView.eCodeView Then
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps.Enabled = isSelected
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps.Enabled = isSelected
        End If
    End Sub

    ' Called to show the result of the transformation in the textview
    Private Sub ShowResultInTextview(ByVal ResultFileName As String)
        Dim doc As XmlDocument
        Dim FormattedString As String = ""

        Try
            doc = New XmlDocument
            doc.PreserveWhitespace = True
            doc.Load(ResultFileName)
            Me.ctlResult.TextContent = doc.OuterXml
        Catch
            Try
                Me.ctlResult.TextContent = My.Computer.FileSystem.ReadAllText(ResultFileName)
            Catch ex As Exception
                Me.ctlResult.TextContent = "Unable to show data."
            End Try
        Finally
            doc = Nothing
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Runs the transformation through the editor and shows the output in the result panel.
    ''' Progress and browser state are reset before the run and again afterwards, on both the
    ''' success and the exception path.
    ''' </summary>
    Private Sub CtrlXSLEasy1_TransformWithXSL() Handles CtrlXSLEasy1.TransformWithXSL
        Try
            ' "about:blank" stays as the browser URL unless a transformed file is produced and
            ' renamed.
            Dim TransformedDocument_FullName As String = "about:blank"
            With Me.CtrlXSLEasy1
                Me.ShowProgress("Transforming Document ...")
                ' TransformSuccess is reset to True before each run. Only if it is still True
                ' after GetTransformedFile is the output renamed and shown.
                Me.TransformSuccess = True
                Me.ctlResult.BrowserURL = TransformedDocument_FullName
                Me.ctlResult.TextContent = ""
                If Me.TransformedDocument_Name = "" Then
                    Me.TransformedDocument_Name = "Transformed"
                End If
                Me.TransformedDocument_Extension = "xml"
                Me.ShowBottomPanel(E_GuiBottomPanel.eResult)

                ' eAppProgress stays at eTransformation for the duration of GetTransformedFile and
                ' is set back to eNoProgress afterwards.
                Me.eAppProgress = E_AppProgress.eTransformation
                ' GetTempFileName creates an empty file and returns its name, so the output
                ' gets a new path next to it, e.g. "tmp1A.tmp" becomes "tmp1A.tmp.xml" when
                ' GetExtension returns "xml". The empty file is deleted after the run.
                Dim TempFileName As String = Path.GetTempFileName
                OutputFileName = TempFileName & "." & ctlStylesheetProperties.GetExtension
                If .GetTransformedFile(OutputFileName) Then
                    If Me.TransformSuccess Then
                        Dim NewFileName As String
                        ' The extension is appended a second time. For example, "tmp1A.tmp.xml" is
                        ' moved to "tmp1A.tmp.xml.xml", and that name becomes OutputFileName and
                        ' the browser URL.
                        NewFileName = OutputFileName & "." & ctlStylesheetProperties.GetExtension
                        File.Move(OutputFileName, NewFileName)
                        ShowResultInTextview(NewFileName)
                        TransformedDocument_FullName = NewFileName
                        OutputFileName = NewFileName
                        ' Path.GetExtension includes the leading dot, so the extension becomes
                        ' ".xml" here, while it was set to "xml" earlier in this method.
                        Me.TransformedDocument_Extension = Path.GetExtension(OutputFileName)
                    End If
                End If
                ' The empty file from GetTempFileName is deleted whether or not the transformation
                ' succeeded, as long as no exception was thrown before this point.
                File.Delete(TempFileName)
                Me.eAppProgress = E_AppProgress.eNoProgress
                Me.ctlResult.BrowserURL = TransformedDocument_FullName
                Me.ShowProgress("Ready")
            End With
        Catch ex As Exception
            Me.eAppProgress = E_AppProgress.eNoProgress
            Me.ShowProgress("Ready")
            RaiseEvent ErrorOcurred(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Undo is enabled exactly when the editor reports at least one undoable item; 0 or a negative
    ''' count disables it.
    ''' </summary>
    Private Sub CtrlXSLEasy1_UndoneItemCountChanged(ByVal ItemCount As Integer) Handles CtrlXSLEasy1.UndoneItemCountChanged
        If ItemCount > 0 Then
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Undo").SharedProps.Enabled = True
        Else
            Me.UltraToolbarManagerValue.Tools("mnuEdit_Undo").SharedProps.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the stylesheet properties control reload its values whenever the editor signals a
    ''' change.
    ''' </summary>
    Private Sub CtrlXSLEasy1_UpdateStylesheetProperties() Handles CtrlXSLEasy1.UpdateStylesheetProperties
        ctlStylesheetProperties.RefreshControls()
    End Sub


    ''' <summary>
    ''' Accepts only text drops that start with "WindowMembers" and contain '|'-separated fields.
    ''' The second field is parsed as an integer and passed with the drop point. For example,
    ''' "WindowMembers|3" calls CreateXSLTBox(3, ActivePoint). Text without a numeric second field
    ''' makes the split or the CInt conversion throw.
    ''' </summary>
    Private Sub CtrlXSLEasy1_WorkArea_DragDrop(ByVal ActivePoint As System.Drawing.Point, ByVal e As System.Windows.Forms.DragEventArgs) Handles CtrlXSLEasy1.WorkArea_DragDrop
        If (e.Data.GetDataPresent(DataFormats.Text)) Then
            Dim shellData As String = CStr(e.Data.GetData(DataFormats.Text))
            If shellData IsNot Nothing AndAlso _
                shellData.StartsWith("WindowMembers") Then
                Me.CtrlXSLEasy1.CreateXSLTBox(CInt(shellData.Split("|"c)(1)), ActivePoint)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Keeps the menu tool, the result panel button and the CanWriteToAdapter flag in step with the
    ''' editor's write-to-adapter state.
    ''' </summary>
    Private Sub CtrlXSLEasy1_WriteToAdapterStatus(ByVal Enabled As Boolean) Handles CtrlXSLEasy1.WriteToAdapterStatus
        Me.UltraToolbarManagerValue.Tools("mnuWriteToAdapter").SharedProps.Enabled = Enabled
        Me.ctlResult.WriteToAdapterButtonEnabled = Enabled
        Me.CanWriteToAdapter = Enabled
    End Sub

End Class
