' Hosts one document in a form that pairs an XML text editor control with a toolbar manager and
' status bar handed in from outside through the editor interface. LoadDocument reads a file's
' bytes and tries to parse them as XML, falling back to decoding them as plain text. It records
' the code page and preamble so SaveDocument can write the text back in the same encoding. Edits
' reported by the editor control set the document's changed flag, raise DocumentStatusChanged and
' refresh the title with a trailing asterisk. Activation and deactivation switch the shared menu
' tools on and off, so the toolbar manager and status bar must be assigned before the form is
' activated or any load or save runs.
#Region " Imported Namespaces "
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports System.IO
Imports System.Xml
Imports JALVAVEL.Libraries.Common.XMLSupport
Imports JALVAVEL.Libraries.Common.Encoding
Imports System.Text
Imports Interfaces
Imports XMLeditorControl
Imports FindReplace
Imports ActiproSoftware.SyntaxEditor
#End Region

Public Class XMLEditor
    Implements IEditor

#Region " Fields "
    ''' <summary>
    ''' Backing store for UltraToolbarManager; it is assumed to hold every tool key used below, and
    ''' Tools.Item on a missing key throws.
    ''' </summary>
    Private UltraToolbarManagerValue As UltraToolbarsManager
    ''' <summary>
    ''' Backing store for UltraStatusBar; it needs panels keyed "Progress" and "LineColumn".
    ''' </summary>
    Private UltraStatusBarValue As UltraStatusBar
    ''' <summary>
    ''' Set to an empty document in the constructor so that Title and FormClosing can read it before
    ''' anything is loaded.
    ''' </summary>
    Private DocumentValue As IDocument

    Private m_bLoadingProgress As Boolean

    ''' <summary>
    ''' Late bound; SetOptions reads its MyOptions font settings, so it must be assigned before
    ''' SetOptions is called.
    ''' </summary>
    Public OwnerForm As Object
#End Region

#Region " Events "
    ''' <summary>
    ''' Raised from the Title setter only once the form handle exists, carrying the same text the
    ''' form shows.
    ''' </summary>
    Public Event ChangeMDITitle(ByVal senderform As System.Windows.Forms.Form, ByVal title As String)
    Public Event AddRecentFile(ByVal RecentFile As String)
    ''' <summary>
    ''' Raised with True after edits and NewDocument, and with False after a successful load or
    ''' save.
    ''' </summary>
    Public Event DocumentStatusChanged(ByVal IsChanged As Boolean) Implements IEditor.DocumentStatusChanged
#End Region

#Region " Properties "

#Region " Document Properties "

    ''' <summary>
    ''' Replacing the document does not touch the editor text; the load and new methods set both
    ''' themselves.
    ''' </summary>
    Public Property Document() As IDocument Implements IEditor.Document
        Get
            Return DocumentValue
        End Get
        Set(ByVal Value As IDocument)
            DocumentValue = Value
        End Set
    End Property

#End Region

#Region " Form Title "

    ''' <summary>
    ''' The getter returns the form caption. The setter ignores the assigned value and rebuilds the
    ''' caption from the document's file name, adding "*" while IsChanged is set:
    ''' "C:\data\orders.xml" with changes shows "orders.xml*". That is why callers write Me.Title =
    ''' Me.Title to refresh it.
    ''' </summary>
    Property Title() As String Implements IEditor.Title
        Get
            Title = Text
        End Get
        Set(ByVal value As String)
            Me.Text = Path.GetFileName(Document.FullFilename) & Convert.ToString(IIf(Document.IsChanged, "*", ""))
            If Me.Created Then
                RaiseEvent ChangeMDITitle(Me, Path.GetFileName(Document.FullFilename) & Convert.ToString(IIf(Document.IsChanged, "*", "")))
            End If
        End Set
    End Property

    ''' <summary>
    ''' WithEvents so its FormClosing handler can clear this reference; ToolClick creates at most
    ''' one instance at a time.
    ''' </summary>
    Private WithEvents m_FindReplaceForm As FindReplace.FindReplaceForm


#End Region

#End Region

#Region " Methods "

#Region " Document Methods "
    ''' <summary>
    ''' Returns False when the file is missing or any step throws, after showing the message; on
    ''' success the editor holds the file's text and the document counts as unchanged.
    ''' </summary>
    Public Function LoadDocument(ByVal FileName As String) As Boolean Implements IEditor.LoadDocument
        Dim bLoad As Boolean
        Dim bInEncoding As Boolean
        Dim EncodingWrapper As EncodingDetector
        Dim readbuffer() As Byte
        Dim ActEncoding As System.Text.Encoding

        If Not File.Exists(FileName) Then
            MsgBox(FileName & " does not exists.", MsgBoxStyle.Exclamation, "Warning")
            Return False
        End If

        ' The progress panel is reset to "Ready" in Finally, whatever the outcome.
        ShowProgress("Opening of XML document...")

        Try
            EncodingWrapper = New EncodingDetector()

            Document = New Interfaces.Document

            Document.XML = New System.Xml.XmlDocument
            readbuffer = My.Computer.FileSystem.ReadAllBytes(FileName)
            ' A False result sends the bytes down the plain-text path below instead of failing the
            ' load.
            bLoad = LoadValidXMLDocument(LoadXMLWithoutValidationEnum.FromBytes, Document.XML, "", "", False, readbuffer)
            If bLoad = False Then
                With Document
                    .FullFilename = FileName
                    ' The code page and preamble flag are kept on the document so SaveDocument can
                    ' reproduce the same byte form.
                    .EncodingCodePage = EncodingWrapper.GetEncodingCodePage(readbuffer)
                    .HasEncodingPreamble = EncodingWrapper.HasEncodingPreamble(readbuffer, .EncodingCodePage)
                    ' The preamble is stripped only on this path, before the bytes are decoded as
                    ' text; the flag stays set, so SaveDocument writes it back.
                    If .HasEncodingPreamble Then
                        EncodingWrapper.RemoveEncodingPreamble(readbuffer)
                    End If
                End With

                'File is no XML but plain text
                ActEncoding = EncodingWrapper.GetEncoding(readbuffer)
                CtrlXMLeditor1.WorkText = ActEncoding.GetString(readbuffer)
            Else
                With Document
                    .FullFilename = FileName
                    .EncodingCodePage = EncodingWrapper.GetEncodingCodePage(readbuffer)
                    .HasEncodingPreamble = EncodingWrapper.HasEncodingPreamble(readbuffer, .EncodingCodePage)
                End With
                ' The text is reserialized from the parsed tree rather than decoded from the
                ' bytes, so its layout can differ from the file.
                CtrlXMLeditor1.WorkText = Document.XML.OuterXml


            End If

            ' A fresh load counts as unchanged; the title refresh after it drops any asterisk.
            Document.IsChanged = False
            RaiseEvent DocumentStatusChanged(False)

            Me.Title = Me.Title
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning")
            Return False
        Finally
            ShowProgress("Ready")

        End Try
    End Function

    ''' <summary>
    ''' Starts an in-memory UTF-8 document holding an empty root element. IsNew makes the next save
    ''' open a Save As dialog, and IsChanged makes closing prompt even with no edits.
    ''' </summary>
    Public Function NewDocument(ByVal FileName As String) As Boolean Implements IEditor.NewDocument
        m_bLoadingProgress = True

        Document = New Interfaces.Document
        Document.FullFilename = FileName
        Document.EncodingCodePage = Encoding.UTF8.CodePage
        Document.XML = New System.Xml.XmlDocument
        ' Keeps the newline between the declaration and the root element when OuterXml is produced
        ' for the editor.
        Document.XML.PreserveWhitespace = True
        Document.XML.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & "<root/>")
        Document.IsNew = True
        Document.IsChanged = True

        RaiseEvent DocumentStatusChanged(True)
        Me.Title = Me.Title

        CtrlXMLeditor1.WorkText = Document.XML.OuterXml

        m_bLoadingProgress = False
        Return True

    End Function

    ''' <summary>
    ''' Returns True without writing when the document is neither changed nor new. Returns False
    ''' when the user cancels, the file dialog is cancelled, the chosen name is rejected, or writing
    ''' throws.
    ''' </summary>
    Public Function SaveDocument(Optional ByVal SaveQuestion As Boolean = True) As Boolean Implements IEditor.SaveDocument

        Dim OutputText As Byte()
        Dim SaveFileDialog As SaveFileDialog

        ShowProgress("Saving of XML document ...")

        Try
            With Document
                If (.IsChanged OrElse .IsNew) Then
                    If SaveQuestion Then
                        ' Ok carries on to save, No returns True without writing, and Cancel
                        ' returns False; any other result also carries on to save.
                        Select Case MsgBox("Save XML document " & .FullFilename & " ?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "")
                            Case MsgBoxResult.Ok
                            Case MsgBoxResult.No
                                Return True
                            Case MsgBoxResult.Cancel
                                Return False
                        End Select
                    End If

                    If Document.IsNew Then
                        ' Kept so the file name can be restored when the MDI parent rejects the
                        ' chosen name.
                        Dim OldFilename As String = DocumentValue.FullFilename

                        SaveFileDialog = New SaveFileDialog
                        SaveFileDialog.Title = "Save As"
                        SaveFileDialog.Filter = "XML Document (*.xml)|*.xml"
                        SaveFileDialog.FileName = .FullFilename

                        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                            ' Late-bound call on the MDI parent; a False answer restores the old
                            ' name and aborts the save, leaving IsNew set.
                            If CObj(MdiParent).CheckForTheSameDocument(Me, SaveFileDialog.FileName) = True Then
                                .FullFilename = SaveFileDialog.FileName
                                Document.IsNew = False
                            Else
                                .FullFilename = OldFilename
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    End If
                    ' The setter ignores this value and rebuilds the caption from FullFilename,
                    ' which was already updated above.
                    Me.Title = .FullFilename

                    ' The file is written in the code page detected at load, with its preamble
                    ' when it had one.
                    If .HasEncodingPreamble Then
                        OutputText = New EncodingDetector().AddEncodingPreamble(CtrlXMLeditor1.WorkText, .EncodingCodePage)
                    Else
                        ' GetBytes writes no preamble, so a file that had none is saved without
                        ' one.
                        OutputText = Encoding.GetEncoding(.EncodingCodePage).GetBytes(CtrlXMLeditor1.WorkText)
                    End If
                    ' False overwrites the whole file instead of appending.
                    My.Computer.FileSystem.WriteAllBytes(.FullFilename, OutputText, False)


                    ' The flag is cleared before the title refresh so the asterisk disappears, and
                    ' the file is added to the recent list only after a successful write.
                    .IsChanged = False

                    RaiseEvent DocumentStatusChanged(False)
                    Me.Title = Me.Title
                    RaiseEvent AddRecentFile(.FullFilename)
                End If
            End With
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning")
            Return False

        Finally
            ShowProgress("Ready")
        End Try
    End Function

#End Region

#Region " Form Methods "

    ''' <summary>
    ''' Routes shared toolbar keys to this window's editor; keys not listed here are ignored.
    ''' </summary>
    Public Sub ToolClick(ByVal Tool As Infragistics.Win.UltraWinToolbars.ToolBase) Implements IEditor.ToolClick
        Dim FindReplaceOptions As ActiproSoftware.SyntaxEditor.FindReplaceOptions
        Dim GotoLineForm As GoToDialog.GoToLineForm


        Select Case Tool.Key
            Case "mnuPrint"
                CtrlXMLeditor1.PrintDocument(DocumentValue.FullFilename)

            Case "mnuPrintPreview"
                CtrlXMLeditor1.PrintPreview(DocumentValue.FullFilename)

            Case "mnuClose"
                Me.Close()

            Case "mnuSave"
                ' False skips the confirmation question; the Save As dialog still appears for a
                ' new document.
                Me.SaveDocument(False)

            Case "mnuEdit_Undo"
                CtrlXMLeditor1.Undo(1)

            Case "mnuEdit_Redo"
                CtrlXMLeditor1.Redo()

            Case "mnuEdit_Cut"
                CtrlXMLeditor1.Cut()

            Case "mnuEdit_Copy"
                CtrlXMLeditor1.Copy()

            Case "mnuEdit_Paste"
                CtrlXMLeditor1.Paste()

            Case "mnuEdit_Delete"
                CtrlXMLeditor1.Delete()

            Case "mnuXSL_Format"
                CtrlXMLeditor1.Text_Indent()

            Case "mnuXSL_CheckWellformedness"
                CtrlXMLeditor1.Text_CheckWell_Formedness()

            Case "mnuEdit_Find"
                ' A new options object is built on each click, but only the first-built form
                ' receives it; an open form keeps its own.
                FindReplaceOptions = New ActiproSoftware.SyntaxEditor.FindReplaceOptions()

                If m_FindReplaceForm Is Nothing Then
                    m_FindReplaceForm = New FindReplace.FindReplaceForm(CtrlXMLeditor1.SyntaxEditor, FindReplaceOptions)
                End If

                ' Owner keeps the find window above this editor; an already visible one is only
                ' brought forward.
                m_FindReplaceForm.Owner = Me
                If m_FindReplaceForm.Visible = True Then
                    m_FindReplaceForm.Activate()
                Else
                    m_FindReplaceForm.Show()
                End If

            Case "GoTo"
                ' Shown modally against the same editor, then disposed as soon as it closes.
                GotoLineForm = New GoToDialog.GoToLineForm(CtrlXMLeditor1.SyntaxEditor)
                GotoLineForm.ShowDialog()
                GotoLineForm.Dispose()
                GotoLineForm = Nothing

        End Select
    End Sub

#End Region

#Region " Form Properties "


    Public Property UltraStatusBar() As Infragistics.Win.UltraWinStatusBar.UltraStatusBar Implements IEditor.UltraStatusBar
        Get
            Return UltraStatusBarValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinStatusBar.UltraStatusBar)
            UltraStatusBarValue = Value
        End Set
    End Property

    Public Property UltraToolbarManager() As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager Implements IEditor.UltraToolbarManager
        Get
            Return UltraToolbarManagerValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
            UltraToolbarManagerValue = Value
        End Set
    End Property

#End Region

#Region " Form Events "


#Region " Form Activate/Load/Close Events "

    ''' <summary>
    ''' The toolbar tools are shared, so each activation re-applies this window's state: document
    ''' tools on, XSL-specific tools off, and the undo, redo, clipboard and delete tools set from
    ''' the editor's current state.
    ''' </summary>
    Private Sub XMLEditor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        UltraToolbarManagerValue.Tools.Item("mnuPrint").SharedProps.Enabled = True
        UltraToolbarManagerValue.Tools.Item("mnuPrintPreview").SharedProps.Enabled = True
        UltraToolbarManagerValue.Tools.Item("mnuClose").SharedProps.Enabled = True
        UltraToolbarManagerValue.Tools.Item("Edit").SharedProps.Enabled = True

        'View
        UltraToolbarManagerValue.Tools.Item("mnuXSL_MoveAssocMode").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuEdit_Predicate").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuEdit_StylesheetParameters").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuXSL_ExternFunctions").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuXSL_CheckWellformedness").SharedProps.Enabled = True
        UltraToolbarManagerValue.Tools.Item("mnuXSL_Validate").SharedProps.Enabled = False

        With UltraToolbarManagerValue
            'Top level main menu
            'Edit
            .Tools.Item("mnuXSL_Format").SharedProps.Enabled = True

            .Tools.Item("mnuEdit_Cut").SharedProps.Enabled = True
            .Tools.Item("mnuEdit_Copy").SharedProps.Enabled = True
            .Tools.Item("mnuEdit_Paste").SharedProps.Enabled = True

        End With

        'View
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslEdit"), StateButtonTool).SharedProps.Enabled = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslAssociation"), StateButtonTool).Checked = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslDisplay"), StateButtonTool).SharedProps.Enabled = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslAssociation"), StateButtonTool).SharedProps.Enabled = False


        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Undo").SharedProps
            .Visible = True
            ' Undo follows the editor's undo count, so it starts disabled on a freshly loaded
            ' document.
            .Enabled = (CtrlXMLeditor1.UndoneItemCount > 0)
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Redo").SharedProps
            .Visible = True
            .Enabled = CtrlXMLeditor1.RedoItemCount > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Copy").SharedProps
            .Visible = True
            .Enabled = CtrlXMLeditor1.SelectionLength > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Cut").SharedProps
            .Visible = True
            .Enabled = CtrlXMLeditor1.SelectionLength > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Paste").SharedProps
            .Visible = True
            ' Paste depends on the clipboard content at the moment of activation, not on the
            ' selection.
            .Enabled = CtrlXMLeditor1.ClipboardContainsText
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Delete").SharedProps
            .Visible = True
            .Enabled = CtrlXMLeditor1.SelectionLength > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Find").SharedProps
            .Visible = True
            .Enabled = True
        End With

        With UltraToolbarManagerValue.Tools.Item("GoTo").SharedProps
            .Visible = True
            .Enabled = True
        End With

        'Disable menu items
        'Insert
        UltraToolbarManagerValue.Tools.Item("mnuXSL_AddConstant").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuXSL_AddCondition").SharedProps.Enabled = False
        UltraToolbarManagerValue.Tools.Item("mnuXSL_XSLChoose").SharedProps.Enabled = False

        'Tools
        UltraToolbarManagerValue.Tools.Item("mnuEdit_Predicate").SharedProps.Enabled = False

        'XSLt
        UltraToolbarManagerValue.Tools.Item("mnuXSL_Format").SharedProps.Enabled = True
        UltraToolbarManagerValue.Tools.Item("mnuXSL_CheckWellformedness").SharedProps.Enabled = True


    End Sub

    ''' <summary>
    ''' Undoes what activation switched on so the next window starts from disabled tools, and closes
    ''' the find window, which is bound to this editor's text control.
    ''' </summary>
    Private Sub XMLEditor_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Dim StatusBarPanel As UltraStatusPanel

        If m_FindReplaceForm Is Nothing = False Then
            ' Closing also raises findReplaceForm_FormClosing, which clears the same field and
            ' refocuses the editor.
            m_FindReplaceForm.Close()
            m_FindReplaceForm = Nothing
        End If

        With UltraStatusBarValue
            ' The line and column panel is hidden and emptied; the cursor handler makes it visible
            ' again.
            StatusBarPanel = .Panels("LineColumn")
            StatusBarPanel.Visible = False
            StatusBarPanel.Text = ""
        End With

        UltraStatusBarValue.Refresh()

        'Disable menu items
        'File new
        With UltraToolbarManagerValue
            .Tools.Item("mnuPrint").SharedProps.Enabled = False
            .Tools.Item("mnuPrintPreview").SharedProps.Enabled = False
            .Tools.Item("mnuClose").SharedProps.Enabled = False

            'TopLevel main menu
            .Tools.Item("mnuNewSource_Adapters").SharedProps.Enabled = False
            .Tools.Item("mnuNewDestination_Adapters").SharedProps.Enabled = False

            .Tools.Item("Edit").SharedProps.Enabled = False
            .Tools.Item("View").SharedProps.Enabled = False
            .Tools.Item("XSL").SharedProps.Enabled = False


            'Edit
            .Tools.Item("mnuXSL_Transform").SharedProps.Enabled = False
            .Tools.Item("mnuWriteToAdapter").SharedProps.Enabled = False
            .Tools.Item("mnuXSL_CheckWellformedness").SharedProps.Enabled = False
            .Tools.Item("mnuXSL_Format").SharedProps.Enabled = False
            .Tools.Item("mnuTools_AddLayer").SharedProps.Enabled = False
            .Tools.Item("mnuTools_RenameLayer").SharedProps.Enabled = False
            .Tools.Item("mnuTools_DeleteLayer").SharedProps.Enabled = False
            .Tools.Item("mnuEdit_Cut").SharedProps.Enabled = False
            .Tools.Item("mnuEdit_Copy").SharedProps.Enabled = False
            .Tools.Item("mnuEdit_Paste").SharedProps.Enabled = False
            .Tools.Item("mnuEdit_Undo").SharedProps.Enabled = False
            .Tools.Item("mnuEdit_Redo").SharedProps.Enabled = False
        End With

        'Edit/GoTo
        UltraToolbarManager.Tools("mnuEdit_Find").SharedProps.Enabled = False
        UltraToolbarManager.Tools("GoTo").SharedProps.Enabled = False

        'View
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslDisplay"), StateButtonTool).SharedProps.Enabled = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslAssociation"), StateButtonTool).SharedProps.Enabled = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_XslEdit"), StateButtonTool).SharedProps.Enabled = False


        CType(UltraToolbarManagerValue.Tools.Item("mnuView_SourceNone"), StateButtonTool).SharedProps.Enabled = False
        CType(UltraToolbarManagerValue.Tools.Item("mnuView_TargetNone"), StateButtonTool).SharedProps.Enabled = False

        UltraToolbarManagerValue.Tools.Item("mnuXSL_Transform").SharedProps.Enabled = False
    End Sub

    ''' <summary>
    ''' DocumentValue is never Nothing here because the constructor creates it.
    ''' </summary>
    Private Sub XMLEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only changed documents prompt. Cancel, or a save that is cancelled or fails, keeps the
        ' window open. Saving passes False so the user is not asked a second time.
        If DocumentValue.IsChanged Then
            Select Case MsgBox("Save changes in document " & DocumentValue.FullFilename & "?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "")
                Case MsgBoxResult.Yes
                    If Not Me.SaveDocument(False) Then e.Cancel = True


                ' e.Cancel stays False, so the window closes and the changes are discarded.
                Case MsgBoxResult.No
                    'No user action

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select

        End If

    End Sub

    ''' <summary>
    ''' The lexer definition is read from the application's startup folder, so that file must ship
    ''' next to the executable.
    ''' </summary>
    Private Sub XMLEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CtrlXMLeditor1.PathToXMLLexer = (Application.StartupPath & "\ActiproSoftware.XML.xml")
        Me.CtrlXMLeditor1.Style = XMLeditorControl.modEditor.EditorStyle.XML_editor

    End Sub

#End Region


#Region " XMLEditor Events "
    ''' <summary>
    ''' Shows the cursor position in the status bar, with X as the line and Y as the column, e.g. a
    ''' point of (12, 5) shows "Ln 12 Col 5".
    ''' </summary>
    Private Sub CtrlXMLeditor1_CursorPosition_Changed(ByVal CursorPosition As System.Drawing.Point) Handles CtrlXMLeditor1.CursorPosition_Changed
        Dim StatusBarPanel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        With UltraStatusBar
            StatusBarPanel = .Panels("LineColumn")
            StatusBarPanel.Visible = True
            StatusBarPanel.Text = String.Format("Ln {0} Col {1}", CursorPosition.X, CursorPosition.Y)
        End With

        UltraStatusBarValue.Refresh()
    End Sub

    ''' <summary>
    ''' Forwards editor control errors to the host with Nothing in place of a parameter collection.
    ''' </summary>
    Event ErrorOcurred(ByVal ActException As System.Exception, ByVal Parameters As Collection) Implements IEditor.ErrorOcurred
    Private Sub CtrlXMLeditor1_ErrorOccured(ByVal ActException As System.Exception) Handles CtrlXMLeditor1.ErrorOccured
        RaiseEvent ErrorOcurred(ActException, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the shared redo tool in step with the editor while this window is active.
    ''' </summary>
    Private Sub CtrlXMLeditor1_RedoStatusChanged(ByVal CanRedo As Boolean) Handles CtrlXMLeditor1.RedoStatusChanged
        UltraToolbarManagerValue.Tools.Item("mnuEdit_Redo").SharedProps.Enabled = CanRedo
    End Sub

    ''' <summary>
    ''' Copy, cut and delete need a selection; paste is left alone because it depends on the
    ''' clipboard.
    ''' </summary>
    Private Sub CtrlXMLeditor1_SelectionChanged(ByVal SelectedLength As Integer) Handles CtrlXMLeditor1.SelectionChanged
        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Copy").SharedProps
            .Visible = True
            .Enabled = SelectedLength > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Cut").SharedProps
            .Visible = True
            .Enabled = SelectedLength > 0
        End With

        With UltraToolbarManagerValue.Tools.Item("mnuEdit_Delete").SharedProps
            .Visible = True
            .Enabled = SelectedLength > 0
        End With

    End Sub

    ''' <summary>
    ''' Each edit marks the document changed, notifies the host and adds the asterisk to the title.
    ''' </summary>
    Private Sub CtrlXMLeditor1_TextWasChanged() Handles CtrlXMLeditor1.TextWasChanged
        Document.IsChanged = True
        RaiseEvent DocumentStatusChanged(True)
        Me.Title = Me.Title
    End Sub

    ''' <summary>
    ''' A count of zero or less disables undo.
    ''' </summary>
    Private Sub CtrlXMLeditor1_UndoneItemCountChanged(ByVal ItemCount As Integer) Handles CtrlXMLeditor1.UndoneItemCountChanged
        If ItemCount > 0 Then
            UltraToolbarManagerValue.Tools.Item("mnuEdit_Undo").SharedProps.Enabled = True
        Else
            UltraToolbarManagerValue.Tools.Item("mnuEdit_Undo").SharedProps.Enabled = False
        End If
    End Sub

#End Region

#Region " Document Events "

    ''' <summary>
    ''' Refresh repaints the status bar at once, so the text shows even while a long load or save
    ''' keeps the message loop busy.
    ''' </summary>
    Private Sub ShowProgress(ByVal Text As String)
        Dim StatusBarPanel As UltraStatusPanel

        With UltraStatusBarValue
            StatusBarPanel = .Panels("Progress")
            StatusBarPanel.Text = Text
        End With

        UltraStatusBarValue.Refresh()

    End Sub
#End Region

#Region " ActiproSoftware.SyntaxEditor Events "

    ''' <summary>
    ''' Has the same effect as CtrlXMLeditor1_TextWasChanged, with the title refreshed before the
    ''' host is notified.
    ''' </summary>
    Private Sub SyntaxEditor_DocumentTextChanged(ByVal sender As System.Object, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs)
        Document.IsChanged = True
        Me.Title = Me.Title
        RaiseEvent DocumentStatusChanged(True)
    End Sub
#End Region

#End Region

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        DocumentValue = New Interfaces.Document

    End Sub

#End Region

#Region " Find/Replace "

    ''' <summary>
    ''' Clearing the field makes the next Find build a new form; focus goes back to the editor text.
    ''' </summary>
    Private Sub findReplaceForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles m_FindReplaceForm.FormClosing
        m_FindReplaceForm = Nothing
        Me.CtrlXMLeditor1.Focus()
    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Applies the owner's font settings to the editor through late-bound calls; FontSize is
    ''' converted to Single points, so "10" gives a 10-point font, and FontStyle is cast to the
    ''' FontStyle enumeration.
    ''' </summary>
    Public Sub SetOptions()

        CtrlXMLeditor1.RichTextBox_Font = New Font(CStr(OwnerForm.MyOptions.FontName), CSng(OwnerForm.MyOptions.FontSize), CType(OwnerForm.MyOptions.FontStyle, FontStyle), GraphicsUnit.Point)
    End Sub

#End Region

End Class
