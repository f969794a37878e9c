' Handles the main window's commands. Toolbar and menu clicks, start-page requests and list drags
' are routed to document creation, file opening, saving, options, help and update checks. Files
' open as a stylesheet Document or an XMLDocument depending on their extension. Each file opened
' through the menu, the recent-file list or the start page is then added to m_RecentFiles, and
' RecentFiles_Refresh rebuilds the File menu from that list. The enabled state of the Save and
' Close tools is recalculated whenever the active MDI child or tab changes. Every handler reports
' failures through ShowErrorReport instead of letting them reach the UI libraries.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabbedMdi

Imports IEditor = Interfaces.IEditor
Imports JALVAVEL.Components.ErrorReport
Imports XMLEditor
Imports PreviewEditor
Imports MappingEditor
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Reflection

Partial Public Class Wrapper
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Version infos "

#End Region

#Region " Toolbars "

    ''' <summary>
    ''' Central dispatcher for every toolbar tool. Keys starting with "RecentFile" are handled
    ''' first, and then the key is matched against the fixed menu keys. Any key that matches none of
    ''' them, including a recent-file key, falls to Case Else and is passed to the active editor's
    ''' own ToolClick.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        Try
            ' Before any command runs, focus goes back to a mapping editor in the active tab.
            ' Editors of any other type are left as they are.
            If Not UltraTabbedMdiManager1.ActiveTab Is Nothing Then
                If TypeOf (UltraTabbedMdiManager1.ActiveTab.Form) Is MappingEditor.MappingEditor Then
                    CType(UltraTabbedMdiManager1.ActiveTab.Form, MappingEditor.MappingEditor).SetFocus()
                End If
            End If

            ' A recent-file tool stores the file's full path in SharedProps.Tag. The extension is
            ' compared in lower case, so "A.XSLT" opens as a stylesheet. Every other extension, or
            ' no extension at all, opens as an XML document.
            If e.Tool.Key.StartsWith("RecentFile") Then
                Select Case Path.GetExtension(CStr(e.Tool.SharedProps.Tag)).ToLower
                    Case ".xsl", ".xslt"
                        Dim doc As New Document(Me)
                        doc.OpenDocument(CStr(e.Tool.SharedProps.Tag))
                    Case Else
                        Dim doc As New XMLDocument(Me)
                        doc.OpenDocument(CStr(e.Tool.SharedProps.Tag))
                End Select

                ' Add file path to recent files.
                If Not (m_RecentFiles Is Nothing) Then m_RecentFiles.Add(CStr(e.Tool.SharedProps.Tag))
                ' The menu is rebuilt from m_RecentFiles after each add so that the new entry
                ' shows up in it.
                RecentFiles_Refresh()
            End If

            Select Case e.Tool.Key
                Case "mnuCloseAllDocuments"
                    CloseAllDocuments(False)
                Case "mnuCloseOtherDocuments"
                    ' Nothing is passed for sender and args because CloseOtherDocuments is also
                    ' attached as a context-menu Click handler with that signature.
                    CloseOtherDocuments(Nothing, Nothing)
#Region " File "
                Case "mnuNew_Stylesheet"
                    Dim doc As New Document(Me)
                    doc.CreateNewDocument()
                Case "mnuNew_XML"
                    Dim doc As New XMLDocument(Me)
                    doc.CreateNewDocument()
                Case "mnuOpen_Stylesheet"
                    ' Display open document dialog.
                    Dim f As New OpenFileDialog
                    ' Each filter entry is a description and a pattern separated by "|". The first
                    ' entry combines all three supported extensions.
                    f.Filter = "All Supported Documents (*.xsl;*.xslt;*.xml)|*.xsl;*.xslt;*.xml|XSL Stylesheet (*.xsl;*.xslt)|*.xsl;*.xslt|XML Document (*.xml)|*.xml|All documents (*.*)|*.*"
                    f.FilterIndex = 0
                    f.AddExtension = True
                    f.CheckFileExists = True
                    f.Multiselect = False
                    f.Title = "Open"
                    If f.ShowDialog() = DialogResult.OK Then
                        ' Uses the same extension rule as recent files: ".xsl" and ".xslt" open a
                        ' stylesheet Document, and anything else opens an XMLDocument.
                        Select Case Path.GetExtension(f.FileName).ToLower
                            Case ".xsl", ".xslt"
                                Dim doc As New Document(Me)
                                doc.OpenDocument(f.FileName)
                            Case Else
                                Dim doc As New XMLDocument(Me)
                                doc.OpenDocument(f.FileName)
                        End Select

                        ' Add file path to recent files.
                        If Not (m_RecentFiles Is Nothing) Then m_RecentFiles.Add(f.FileName)
                        RecentFiles_Refresh()
                    End If
                Case "mnuSaveAs"
                    ' The active child is cast to IEditor. A child that does not implement it
                    ' throws here, and the outer Catch reports the error.
                    If Not IsNothing(Me.ActiveMdiChild) Then
                        Dim Editor As IEditor = CType(Me.ActiveMdiChild, IEditor)
                        Dim Document As Interfaces.IDocument = Editor.Document
                        Dim dlg As New SaveFileDialog
                        Dim sFilename As String
                        dlg.Title = "Save As"
                        ' Only mapping and XML editors get a filter. Any other editor type opens
                        ' the dialog with no filter set.
                        If TypeOf (Editor) Is MappingEditor.MappingEditor Then
                            dlg.Filter = "XSL Stylesheet (*.xsl)|*.xsl"
                        ElseIf TypeOf (Editor) Is XMLEditor.XMLEditor Then
                            dlg.Filter = "XML Document (*.xml)|*.xml"
                        End If
                        ' The dialog is pre-filled with the document's current full path.
                        dlg.FileName = Document.FullFilename
                        If dlg.ShowDialog() = DialogResult.OK Then
                            sFilename = dlg.FileName

                            ' Check for the same document.
                            If (CheckForTheSameDocument(Editor, sFilename)) Then
                                ' Save new document name.
                                If Document.FullFilename <> sFilename Then Document.IsChanged = True
                                ' The new state and path are stored on the document before
                                ' SaveDocument is called, because SaveDocument is given no file
                                ' name itself.
                                Document.IsNew = False
                                Document.FullFilename = sFilename

                                Editor.SaveDocument(False)
                            End If
                        End If
                        Document = Nothing
                    End If
                Case "mnuExit"
                    Me.Close()
#End Region

#Region " Tools "
                Case "mnuOptions"
                    Dim frm As New frmOptions
                    ' The dialog edits a clone, so Cancel leaves MyOptions untouched. On OK the
                    ' edited copy is cloned back and saved.
                    frm.MyOptions = MyOptions.Clone
                    If frm.ShowDialog() = DialogResult.OK Then
                        MyOptions = frm.MyOptions.Clone
                        SaveOptions()

                        ' Update the opened documents.
                        Dim Editor As IEditor
                        ' Each child is cast to IEditor and then pushed the new options through
                        ' SetOptions. Only mapping and XML editors receive them; other editor
                        ' types are skipped.
                        For Each ChildForm As Form In Me.MdiChildren
                            Editor = CType(ChildForm, IEditor)
                            If TypeOf (Editor) Is MappingEditor.MappingEditor Then
                                CType(Editor, MappingEditor.MappingEditor).SetOptions()
                            ElseIf TypeOf (Editor) Is XMLEditor.XMLEditor Then
                                CType(Editor, XMLEditor.XMLEditor).SetOptions()
                            End If
                        Next
                    End If
                    frm = Nothing
#End Region

#Region " Help "
                Case "mnuHelp_Help"
                    ShowHelp()
                Case "mnuTableOfContents"
                    ' These two menu entries open fixed sections of the help system, whatever the
                    ' active document is.
                    m_HelpSupport.DisplayHelp(Me, HelpSupport.E_HelpSection.eTableOfContents)
                Case "mnuIndex"
                    m_HelpSupport.DisplayHelp(Me, HelpSupport.E_HelpSection.eIndex)
                Case "mnuADKManual"
                    ' The adapter manual is a compiled help file located relative to the
                    ' application's startup folder.
                    Help.ShowHelp(Me, Path.Combine(Application.StartupPath, "ADK\AdapterManual.chm"), HelpNavigator.Topic)
                Case "mnuLicense"
                    Try
                        ' ShellExecute opens the license file with the program the shell
                        ' associates with it. Any failure is swallowed, so the menu item simply
                        ' does nothing.
                        Dim hwnd As Integer = Me.Handle.ToInt32()
                        Dim lpszFile As String = Application.StartupPath & "\" & "License.rtf"
                        Dim lpszFolder As String = ""
                        Dim lpszVerb As String = "Open"
                        Dim lpszParameters As String = ""
                        ShellExecute(hwnd, lpszVerb, lpszFile, lpszParameters, lpszFolder, 1)

                    Catch ex As Exception

                    End Try
                Case "mnuCheckUpdates"
                    ' A new UpdateManager is built for every check. Because the field is used with
                    ' Handles, assigning it moves the CheckAutomaticallyChanged handler to the new
                    ' instance. The version string is read from the first informational-version
                    ' attribute, and the revision from the assembly version.
                    If Not (m_UpdateManager Is Nothing) Then m_UpdateManager = Nothing
                    Dim executingAssembly As Assembly = Assembly.GetExecutingAssembly()
                    Dim iVA As AssemblyInformationalVersionAttribute = DirectCast(executingAssembly.GetCustomAttributes(GetType(AssemblyInformationalVersionAttribute), False)(0), AssemblyInformationalVersionAttribute)
                    m_UpdateManager = New UpdateManager("http://vendor.example/updates.xml", iVA.InformationalVersion, executingAssembly.GetName().Version.Revision, Me.MyOptions.ChecksForUpdates)
                    ' The wait cursor stays on while checkNow runs on the UI thread. The default
                    ' cursor comes back once checkNow returns.
                    Cursor = Cursors.WaitCursor
                    m_UpdateManager.checkNow()
                    Cursor = Cursors.Default
                Case "mnuTechSupport"
                    ' Opens the support page in the shell's default handler for web addresses.
                    ShellExecute(Me.Handle.ToInt32(), "Open", "http://vendor.example/en/products/support/", "", "", 1)
#End Region

#Region " Window "
                Case "mnuStartPage"
                    ' The start page is a PreviewDocument opened under the name "Start Page"
                    ' instead of a file path. The startup timer makes the same call.
                    Dim doc As New PreviewDocument(Me)
                    doc.OpenDocument("Start Page")
#End Region

#Region " ? "
                Case "mnuRegister"
                    ' A new registration control is created on every use. While XSLEasy points at
                    ' it, its ShowMeHelp event reaches XSLEasy_ShowMeHelp. Setting the field back
                    ' to Nothing unhooks that handler.
                    Me.XSLEasy = New XSL_Easy_Control.ctrlXSLEasy("xsl:easy 3.0")
                    If XSLEasy.CanRun Then
                        XSLEasy.LicenseTermsPath = Application.StartupPath & "\" & "License.rtf"
                        XSLEasy.ShowRegistrationWindow()
                    End If
                    XSLEasy = Nothing

                Case "mnuBuyEasy"
                    ShellExecute(Me.Handle.ToInt32(), "Open", "http://vendor.example/shop/", "", "", 1)
                Case "mnuAbout"
                    ' The splash form is reused as the About box, shown modally with the
                    ' application version.
                    Dim frm As New frmSplash(False, My.Application.Info.Version)
                    frm.ShowDialog()
                    frm = Nothing
#End Region

                ' Every unmatched key, including recent-file keys, goes to the active editor. When
                ' no child is active, the click is ignored.
                Case Else
                    If Not IsNothing(Me.ActiveMdiChild) Then
                        Dim Editor As IEditor = CType(Me.ActiveMdiChild, IEditor)
                        Editor.ToolClick(e.Tool)
                    End If
            End Select

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

#End Region

#Region " MDI Childs "

    ''' <summary>
    ''' Returns True when Filename may be used by EditorToTest. Only other children of exactly the
    ''' same runtime type count. Paths are compared after turning "\" into "/", so "C:\a\b.xsl"
    ''' matches "C:/a/b.xsl". The comparison is case-sensitive, so "b.XSL" does not match "b.xsl".
    ''' </summary>
    Public Function CheckForTheSameDocument(ByVal EditorToTest As IEditor, ByVal Filename As String) As Boolean
        Try
            If Me.MdiChildren.Length > 0 Then
                Dim Editor As IEditor
                Dim ChildForm As Form
                For Each ChildForm In Me.MdiChildren
                    Editor = CType(ChildForm, IEditor)
                    ' The first clash decides the result, and later children are never checked.
                    If Not (Editor Is EditorToTest) AndAlso ChildForm.GetType Is EditorToTest.GetType AndAlso Replace(Editor.Document.FullFilename, "\", "/") = Replace(Filename, "\", "/") Then
                        ' If the user answers Yes, the other document is marked unchanged before
                        ' it is closed, so its edits are dropped. If the user answers No, the
                        ' caller keeps both documents as they are.
                        If MsgBox("There is already a document with the same path open. Do you want to close it" & vbCrLf _
                            & "and to discard any changes you made to the other document?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Warning") = MsgBoxResult.Yes Then
                            ' Make the other document unchanged.
                            Editor.Document.IsChanged = False
                            ' Close the other document.
                            CType(Editor, Form).Close()

                            Return True
                        Else
                            Return False
                        End If
                    End If
                Next ChildForm

            End If
            ' Reached when there are no children or no clash was found. If an exception occurs, it
            ' is reported and the function returns the default value False.
            Return True

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Function

    ''' <summary>
    ''' A Nothing or empty name creates a blank XML document. Any other name opens that file. Unlike
    ''' the menu paths, this method does not add the file to the recent-file list.
    ''' </summary>
    Public Sub EditXMLDocument(ByVal Filename As String)
        Try
            ' Display the specified xml file in the XMLEdit control.
            If Filename Is Nothing OrElse Filename = "" Then
                Dim NewDoc As New XMLDocument(Me)
                NewDoc.CreateNewDocument()
            Else
                Dim NewDoc As New XMLDocument(Me)
                NewDoc.OpenDocument(Filename)
            End If

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Save is enabled only while the active editor's document has changes. Save As is enabled for
    ''' every editor except a preview.
    ''' </summary>
    Private Sub Wrapper_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        Try
            ' Refresh the toolbars.

            If Me.ActiveMdiChild Is Nothing Then
                With Me.UltraToolbarsManager1.Tools
                    .Item("mnuSave").SharedProps.Enabled = False
                    .Item("mnuSaveAs").SharedProps.Enabled = False
                End With
            Else
                ' The interface is looked up by its full name. A child that does not implement it
                ' leaves both tools in their previous state.
                If Not (IsNothing(Me.ActiveMdiChild.GetType.GetInterface("Interfaces.IEditor"))) Then
                    Dim Editor As IEditor = CType(Me.ActiveMdiChild, IEditor)
                    With Me.UltraToolbarsManager1.Tools
                        .Item("mnuSave").SharedProps.Enabled = Editor.Document.IsChanged
                        If TypeOf (Editor) Is PreviewEditor.PreviewEditor Then
                            .Item("mnuSaveAs").SharedProps.Enabled = False
                        Else
                            .Item("mnuSaveAs").SharedProps.Enabled = True
                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

#End Region

#Region " Recent Files "

    ''' <summary>
    ''' Removes the tools "RecentFile1" to "RecentFileN", where N is the count of getFileList. It
    ''' then creates one ButtonTool for each entry in getFileTable, numbering them downward from the
    ''' table's count. Every tool is inserted at the same position, which is the mnuPrint tool's
    ''' Index plus 2. Each insert therefore pushes the earlier ones down. With three entries, the
    ''' table's first item becomes "&amp;3" at the bottom, and its last item becomes "&amp;1" at the
    ''' top. The "&amp;" makes the digit the menu's access key.
    ''' </summary>
    Public Sub RecentFiles_Refresh()
        Try
            ' Without a list, the existing menu entries are left untouched.
            If m_RecentFiles Is Nothing Then Exit Sub

            Dim tl As ButtonTool
            Dim pos As Integer

            ' Remove all tool from the xsl:easy/File toolbar.
            For pos = 1 To m_RecentFiles.getFileList.Count
                If UltraToolbarsManager1.Tools.Exists("RecentFile" & pos) Then
                    UltraToolbarsManager1.Tools.Remove(UltraToolbarsManager1.Tools("RecentFile" & pos))
                End If
            Next

            ' Add all tool corresponding to the files from recent files
            ' in the xsl:easy file toolbar.
            Dim n As Integer
            If Not (m_RecentFiles.getFileTable Is Nothing) Then
                n = m_RecentFiles.getFileTable.Count
                For Each Item As RecentFile In m_RecentFiles.getFileTable
                    tl = New ButtonTool("RecentFile" & n)
                    tl.SharedProps.Caption = "&" & n & " " & Item.ShortFileName
                    tl.SharedProps.Tag = Item.FileName
                    UltraToolbarsManager1.Tools.Add(tl)
                    With CType(UltraToolbarsManager1.Tools("File"), PopupMenuTool)
                        Dim cBase As ToolBase = .Tools.InsertTool(CType(UltraToolbarsManager1.Tools("mnuPrint"), ButtonTool).Index + 2, tl.Key)
                        ' Only the tool numbered 1, which ends up topmost, starts a group. This
                        ' sets the whole recent-file block apart from the items above it.
                        If n = 1 Then
                            cBase.InstanceProps.IsFirstInGroup = True
                        End If
                        cBase = Nothing
                    End With
                    n = n - 1
                Next
            End If

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

#End Region

#Region " Start Page "

    Private Sub tmrStartPage_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStartPage.Tick
        Try
            ' The timer is stopped first, so the start page opens once and not on every tick.
            tmrStartPage.Stop()
            Dim frm As New PreviewDocument(Me)
            frm.OpenDocument("Start Page")

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

    ' Read a value for startup parameters.
    Private Function RegisterRead(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        ' Opens the section's key under the current user's hive with write access. If the key is
        ' missing or any error occurs, defaultValue is returned. A stored value is converted to
        ' String with CType.
        Try
            Dim RegisteryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\DradeVik\\xsl-easy\\" & section, True)
            If RegisteryKey Is Nothing Then Return defaultValue
            Dim RetVal As String = CType(RegisteryKey.GetValue(key, defaultValue), String)
            RegisteryKey.Close()
            Return RetVal
        Catch ex As Exception
            Return defaultValue
        End Try
    End Function


    ' Write values for startup parameters.
    Private Sub RegisterWrite(ByVal section As String, ByVal key As String, ByVal value As String)
        Try
            ' If the section key does not exist yet it is created, so the first write for a new
            ' section still succeeds.
            Dim RegisteryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\\DradeVik\\xsl-easy\\" & section, True)
            If RegisteryKey Is Nothing Then
                RegisteryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\\DradeVik\\xsl-easy\\" & section)
            End If

            If Not (RegisteryKey Is Nothing) Then
                RegisteryKey.SetValue(key, value)
                RegisteryKey.Close()
            End If

        Catch ex As Exception
            ' Do nothing cause is not so important.
        End Try
    End Sub

#End Region

#Region " Open file form Start Page "

    ''' <summary>
    ''' Uses the same extension rule as the Open menu, and then records the file in the recent-file
    ''' list.
    ''' </summary>
    Public Sub OpenFileFromStartPage(ByVal FileName As String)
        Try
            Select Case Path.GetExtension(FileName).ToLower
                Case ".xsl", ".xslt"
                    Dim doc As New Document(Me)
                    doc.OpenDocument(FileName)
                Case Else
                    Dim doc As New XMLDocument(Me)
                    doc.OpenDocument(FileName)
            End Select

            ' Add file path to recent files.
            If Not (m_RecentFiles Is Nothing) Then m_RecentFiles.Add(FileName)
            RecentFiles_Refresh()

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

    Private Sub lvwFunctions_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvwFunctions.ItemDrag, lvwOperators.ItemDrag, lvwScripts.ItemDrag

        ' All three list views start the same drag. The payload is the "WindowMembers|" prefix
        ' followed by the item's Tag. A Tag of Nothing leaves just the prefix.
        Me.DoDragDrop("WindowMembers|" & CType(e.Item, ListViewItem).Tag, DragDropEffects.All)

    End Sub

#End Region

#Region " Error reporting "

    ''' <summary>
    ''' The report is owned by this form. If the reporter itself throws, a message box shows that
    ''' second exception's message, not the original one.
    ''' </summary>
    Public Sub ShowErrorReport(ByVal ex As Exception, Optional ByVal AdditionalInfo As Collection = Nothing)
        ' Show exception.
        Try
            ErrorReport.Owner = Me
            ErrorReport.ShowException(ex, AdditionalInfo)

        Catch Exc As Exception
            ' Show exception.
            MsgBox(Exc.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "xsl:easy Error")

        End Try
    End Sub

#End Region

#Region " Updated Manager "

    ''' <summary>
    ''' A change to the automatic-check setting made inside the update manager is written to the
    ''' options and saved right away.
    ''' </summary>
    Private Sub m_UpdateManager_CheckAutomaticallyChanged(ByVal value As Boolean) Handles m_UpdateManager.CheckAutomaticallyChanged
        ' Save new option in config file.
        MyOptions.ChecksForUpdates = value
        SaveOptions()
    End Sub

#End Region

#Region " Help "

    ''' <summary>
    ''' Given a control and a section other than eNone, that section is shown directly. Otherwise an
    ''' active mapping editor picks the section through its ByRef argument, and every other case
    ''' shows the table of contents. The toolbar's Help entry calls this with no arguments, so it
    ''' always takes the context-dependent path.
    ''' </summary>
    Public Sub ShowHelp(Optional ByVal Control As System.Windows.Forms.Control = Nothing, Optional ByVal Section As Integer = 0)
        Try
            If Not (Control Is Nothing) AndAlso Section <> HelpSupport.E_HelpSection.eNone Then
                m_HelpSupport.DisplayHelp(Control, CType(Section, HelpSupport.E_HelpSection))
                ' Displays help depending of the active document.
            ElseIf Not IsNothing(Me.ActiveMdiChild) Then
                If Not IsNothing(Me.ActiveMdiChild.GetType.GetInterface("Interfaces.IEditor")) Then
                    Dim Editor As IEditor = CType(Me.ActiveMdiChild, IEditor)
                    If TypeOf (Editor) Is MappingEditor.MappingEditor Then

                        ' helpSection is a variable rather than the constant, so a ByRef parameter in
                        ' the mapping editor's ShowHelp can change it. The display uses its value
                        ' after the call.
                        Dim helpSection As HelpSupport.E_HelpSection = HelpSupport.E_HelpSection.eTableOfContents
                        CType(Editor, MappingEditor.MappingEditor).ShowHelp(helpSection)

                        m_HelpSupport.DisplayHelp(Me, helpSection)
                    Else
                        m_HelpSupport.DisplayHelp(Me, HelpSupport.E_HelpSection.eTableOfContents)
                    End If
                Else
                    m_HelpSupport.DisplayHelp(Me, HelpSupport.E_HelpSection.eTableOfContents)
                End If
            Else
                m_HelpSupport.DisplayHelp(Me, HelpSupport.E_HelpSection.eTableOfContents)
            End If

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This overload passes a section file name straight to the help helper, with no look-up by
    ''' active document.
    ''' </summary>
    Public Sub ShowHelp(ByVal objControl As System.Windows.Forms.Control, ByVal sSectionFilename As String)
        ' Show specified help file.
        Try
            m_HelpSupport.DisplayHelp(objControl, sSectionFilename)

        Catch ex As Exception
            ShowErrorReport(ex)
        End Try
    End Sub

    Private Sub XSLEasy_ShowMeHelp(ByVal sHelpName As String) Handles XSLEasy.ShowMeHelp
        ' Maps the help names raised by the registration control to help sections. Any unknown
        ' name does nothing.
        Select Case sHelpName
            Case "Registration"
                Me.ShowHelp(Me, HelpSupport.E_HelpSection.eRegistration)
            Case "ExternalFunctions"
                Me.ShowHelp(Me, HelpSupport.E_HelpSection.eWritingCustomMsxsmlExtensions)
        End Select

    End Sub

#End Region

#Region " Window "

    Private Sub UltraTabbedMdiManager1_InitializeContextMenu(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabContextMenuEventArgs) Handles UltraTabbedMdiManager1.InitializeContextMenu
        ' Add menu items like the Visual Studio 2005 Style.
        ' Close Document menu item.
        Dim ctmCloseTab As MenuItem
        ' Cloning the first built-in item gives the new items the same look. Their text and click
        ' handlers are then set here.
        ctmCloseTab = e.ContextMenu.MenuItems(0).CloneMenu
        ctmCloseTab.Text = "Close Document"
        AddHandler ctmCloseTab.Click, AddressOf CloseDocument

        ' Close All But This menu item.
        Dim ctmCloseOtherTabs As MenuItem
        ctmCloseOtherTabs = e.ContextMenu.MenuItems(0).CloneMenu
        ctmCloseOtherTabs.Text = "Close Other Documents"
        ' The enabled state is copied from the toolbar tool, which TabActivated and TabClosed keep
        ' up to date.
        ctmCloseOtherTabs.Enabled = UltraToolbarsManager1.Tools("mnuCloseOtherDocuments").SharedProps.Enabled
        AddHandler ctmCloseOtherTabs.Click, AddressOf CloseOtherDocuments

        ' The built-in first item is removed, and both new items are inserted at position 0.
        ' Because Close Document is inserted last, it ends up on top with Close Other Documents
        ' below it.
        e.ContextMenu.MenuItems.RemoveAt(0)
        e.ContextMenu.MenuItems.Add(0, ctmCloseOtherTabs)
        e.ContextMenu.MenuItems.Add(0, ctmCloseTab)

    End Sub

    ''' <summary>
    ''' Rule: Close is enabled with at least one child, and Close All and Close Other need at least
    ''' two. For example, with one child only Close is enabled.
    ''' </summary>
    Private Sub UltraTabbedMdiManager1_TabActivated(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabActivated
        ' When the active tab changes, we need to recalculate the enabled state of some of the tools.
        With Me.UltraToolbarsManager1.Tools
            If MdiChildren.Length > 0 Then
                ' There are MDI Child windows.
                .Item("mnuClose").SharedProps.Enabled = True
                If MdiChildren.Length > 1 Then
                    ' There are more than one MDI Child windows.
                    .Item("mnuCloseAllDocuments").SharedProps.Enabled = True
                    .Item("mnuCloseOtherDocuments").SharedProps.Enabled = True
                Else
                    .Item("mnuCloseAllDocuments").SharedProps.Enabled = False
                    .Item("mnuCloseOtherDocuments").SharedProps.Enabled = False
                End If
            Else
                ' There is no MDI Child windows.
                .Item("mnuClose").SharedProps.Enabled = False
                .Item("mnuCloseAllDocuments").SharedProps.Enabled = False
                .Item("mnuCloseOtherDocuments").SharedProps.Enabled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the same rule as TabActivated, using the MdiChildren count at the time the event
    ''' fires.
    ''' </summary>
    Private Sub UltraTabbedMdiManager1_TabClosed(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabbedMdi.MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabClosed
        ' When a tab is closed, we need to recalculate the enabled state of some of the tools.
        With Me.UltraToolbarsManager1.Tools
            If MdiChildren.Length > 0 Then
                ' There are MDI Child windows.
                .Item("mnuClose").SharedProps.Enabled = True
                If MdiChildren.Length > 1 Then
                    ' There are more than one MDI Child windows.
                    .Item("mnuCloseAllDocuments").SharedProps.Enabled = True
                    .Item("mnuCloseOtherDocuments").SharedProps.Enabled = True
                Else
                    .Item("mnuCloseAllDocuments").SharedProps.Enabled = False
                    .Item("mnuCloseOtherDocuments").SharedProps.Enabled = False
                End If
            Else
                ' There is no MDI Child windows.
                .Item("mnuClose").SharedProps.Enabled = False
                .Item("mnuCloseAllDocuments").SharedProps.Enabled = False
                .Item("mnuCloseOtherDocuments").SharedProps.Enabled = False
            End If
        End With

    End Sub

#End Region

End Class
