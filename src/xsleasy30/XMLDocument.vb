' Opens XML files in MDI editor windows hosted by the owning main form. Each editor gets the
' owner's toolbar and status bar and a tab image on the owner's tabbed MDI manager. The class
' relays the current editor's events back to the owner: recent files, save-button state, error
' reports and tab titles. Opening a file that is already open brings its existing editor forward
' instead of creating a second one.
Imports System.IO

Public Class XMLDocument

    Private OwnerFormValue As Wrapper
    ''' <summary>
    ''' Because the field is WithEvents, assigning another editor moves the handlers below to that
    ''' editor. Only the most recently created or reused editor reports its events through this
    ''' object.
    ''' </summary>
    Private WithEvents XMLEditor As XMLEditor.XMLEditor

    Public Sub New(ByVal OwnerForm As System.Windows.Forms.Form)
        ' The form is stored in a Wrapper field, so the form passed in must be a Wrapper for the
        ' later member accesses to work.
        OwnerFormValue = OwnerForm
    End Sub

    Public Sub CreateNewDocument()
        XMLEditor = New XMLEditor.XMLEditor
        With XMLEditor
            .MdiParent = OwnerFormValue
            .UltraToolbarManager = OwnerFormValue.UltraToolbarsManager1
            .UltraStatusBar = OwnerFormValue.UltraStatusBar1
            .OwnerForm = OwnerFormValue
            .SetOptions()
            .Show()
            .NewDocument("new document.xml")
            ' This runs after Show, relying on the new editor's tab being the active one when the
            ' image is set.
            OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images.Item(1)
        End With
    End Sub

    Public Sub OpenDocument(ByVal FileName As String)
        ' The lookup is done first so the same file never gets two editors.
        XMLEditor = GetExistingEditorInstance(GetType(XMLEditor.XMLEditor), FileName)
        If XMLEditor Is Nothing Then
            XMLEditor = New XMLEditor.XMLEditor
            With XMLEditor
                .MdiParent = OwnerFormValue
                .UltraToolbarManager = OwnerFormValue.UltraToolbarsManager1
                .UltraStatusBar = OwnerFormValue.UltraStatusBar1
                .OwnerForm = OwnerFormValue
                .SetOptions()
                .Show()
                If .LoadDocument(FileName) = False Then
                    ' On a failed load the already shown editor is closed and no tab text is set.
                    .Close()
                    Exit Sub
                End If
                .Title = .Document.FullFilename
                OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Text = Path.GetFileName(.Title)
                OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images.Item(1)
                OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.ToolTip = .Document.FullFilename
            End With
        Else
            XMLEditor.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first MDI child whose exact type is EditorToTest and whose file path matches.
    ''' Every MDI child is handled as an IEditor during the loop. Slashes are normalised before
    ''' comparing, so "C:\a\b.xml" and "C:/a/b.xml" count as the same file.
    ''' </summary>
    Private Function GetExistingEditorInstance(ByVal EditorToTest As System.Type, ByVal sFullFileName As String) As Interfaces.IEditor
        If OwnerFormValue.MdiChildren.Length > 0 Then
            Dim objEditor As Interfaces.IEditor
            For Each objEditor In OwnerFormValue.MdiChildren
                If objEditor.GetType Is EditorToTest Then
                    If Replace(objEditor.Document.FullFilename, "\", "/") = Replace(sFullFileName, "\", "/") Then
                        Return objEditor
                    End If
                End If
            Next
        End If
        Return Nothing

    End Function

    Private Sub XMLEditor_AddRecentFile(ByVal RecentFile As String) Handles XMLEditor.AddRecentFile
        ' The refresh runs even when there is no recent-files list to add to.
        If Not OwnerFormValue.m_RecentFiles Is Nothing Then
            OwnerFormValue.m_RecentFiles.Add(RecentFile)
        End If
        OwnerFormValue.RecentFiles_Refresh()
    End Sub

    Private Sub XMLEditor_DocumentStatusChanged(ByVal DocContentChanged As Boolean) Handles XMLEditor.DocumentStatusChanged
        ' The Save tool is enabled only while the document has unsaved changes.
        OwnerFormValue.UltraToolbarsManager1.Tools.Item("mnuSave").SharedProps.Enabled = DocContentChanged
    End Sub

    Private Sub XMLEditor_ErrorOcurred(ByVal ex As Exception, ByVal AdditionalInfo As Collection) Handles XMLEditor.ErrorOcurred
        OwnerFormValue.ShowErrorReport(ex, AdditionalInfo)
    End Sub

    Private Sub XMLEditor_ChangeMDITitle(ByVal senderform As System.Windows.Forms.Form, ByVal title As String) Handles XMLEditor.ChangeMDITitle
        ' The tab is found from the sending form, so titles from any editor land on that editor's
        ' own tab.
        OwnerFormValue.UltraTabbedMdiManager1.TabFromForm(senderform).Text = title
    End Sub

End Class
