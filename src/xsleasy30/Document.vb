' Creates and opens mapping editor windows as MDI children of the owner form, handing each the
' owner's toolbar manager, status bar, dock manager, list views and the owner itself before
' SetOptions and Show. OpenDocument reuses an open mapping editor that already holds the same path
' instead of loading a second copy. The WithEvents field holds the editor last created or found
' and relays its events to the owner. Assigning that field unhooks the previous editor, so earlier
' windows no longer reach these handlers.
Imports System.IO

Public Class Document

    ''' <summary>
    ''' Declared as Wrapper, so the Form given to the constructor must be a Wrapper; the assignment
    ''' converts it and throws otherwise.
    ''' </summary>
    Private OwnerFormValue As Wrapper

    Public Sub New(ByVal OwnerForm As System.Windows.Forms.Form)

        Me.OwnerFormValue = OwnerForm

    End Sub


#Region " Create New Document "

    Private WithEvents MappingEditor As MappingEditor.MappingEditor

    Public Sub CreateNewDocument()

        Me.MappingEditor = New MappingEditor.MappingEditor

        With Me.MappingEditor
            .MdiParent = OwnerFormValue
            .UltraToolbarManager = OwnerFormValue.UltraToolbarsManager1
            .UltraStatusBar = OwnerFormValue.UltraStatusBar1
            .UltraDockManager = OwnerFormValue.UltraDockManager1
            .ListViewFunctions = OwnerFormValue.lvwFunctions
            .ListViewOperators = OwnerFormValue.lvwOperators
            .ListViewScripts = OwnerFormValue.lvwScripts
            .OwnerForm = OwnerFormValue

            .SetOptions()

            .Show()
            .NewDocument("new document.xsl")
            ' ActiveTab is taken to be the tab of the editor just shown, so this must stay after
            ' Show; image 0 marks a mapping document.
            OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images(0)
        End With

    End Sub

    Private Sub MappingEditor_DocumentStatusChanged(ByVal DocContentChanged As Boolean) _
                Handles MappingEditor.DocumentStatusChanged

        ' The Save command is enabled exactly while the editor reports changed content.
        OwnerFormValue.UltraToolbarsManager1.Tools("mnuSave").SharedProps.Enabled = DocContentChanged

    End Sub

    Private Sub MappingEditor_ChangeMDITitle(ByVal senderform As System.Windows.Forms.Form, ByVal title As String) _
                Handles MappingEditor.ChangeMDITitle

        ' The tab is found from the form that raised the event rather than the active tab, so each
        ' editor retitles its own tab.
        OwnerFormValue.UltraTabbedMdiManager1.TabFromForm(senderform).Text = title

    End Sub

    Private Sub MappingEditor_ErrorOcurred(ByVal ex As System.Exception, ByVal AdditionalInfo As Microsoft.VisualBasic.Collection) Handles MappingEditor.ErrorOcurred

        OwnerFormValue.ShowErrorReport(ex, AdditionalInfo)

    End Sub

#End Region


#Region " Open Document - OpenDocument "

    Public Sub OpenDocument(ByVal filename As String)

        ' The search only returns an editor of exactly the requested type, so converting it to the
        ' field's type holds.
        Me.MappingEditor = GetExistingEditorInstance(GetType(MappingEditor.MappingEditor), filename)

        If Me.MappingEditor Is Nothing Then

            Me.MappingEditor = New MappingEditor.MappingEditor

            With Me.MappingEditor
                .MdiParent = OwnerFormValue
                .UltraToolbarManager = OwnerFormValue.UltraToolbarsManager1
                .UltraStatusBar = OwnerFormValue.UltraStatusBar1
                .UltraDockManager = OwnerFormValue.UltraDockManager1
                .ListViewFunctions = OwnerFormValue.lvwFunctions
                .ListViewOperators = OwnerFormValue.lvwOperators
                .ListViewScripts = OwnerFormValue.lvwScripts
                .OwnerForm = OwnerFormValue

                .SetOptions()

                .Show()
                If Not .LoadDocument(filename) Then
                    .Close()
                    Exit Sub
                Else
                    ' For C:\work\orders.xsl the tab reads orders.xsl while the tooltip keeps the
                    ' full path.
                    .Title = .Document.FullFilename
                    OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Text = Path.GetFileName(.Title)
                    OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images(0)
                    OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.ToolTip = .Document.FullFilename
                End If

            End With

        Else
            Me.MappingEditor.BringToFront()
        End If

    End Sub

    Private Sub MappingEditor_AddRecentFile(ByVal RecentFile As String) _
                Handles MappingEditor.AddRecentFile

        ' The owner's list is only added to when it exists, but the recent-file menu is refreshed
        ' either way.
        If Not OwnerFormValue.m_RecentFiles Is Nothing Then OwnerFormValue.m_RecentFiles.Add(RecentFile)
        OwnerFormValue.RecentFiles_Refresh()

    End Sub

    Private Sub MappingEditor_EditXMLDocument(ByVal XMLcode As String) _
                Handles MappingEditor.EditXMLDocument

        OwnerFormValue.EditXMLDocument(XMLcode)

    End Sub

#End Region

#Region " Miscellaneous "

    ''' <summary>
    ''' Returns the first MDI child whose runtime type equals EditorToTest exactly and whose
    ''' document path matches, else Nothing. Every child is cast to IEditor, so each must implement
    ''' it. Backslashes become forward slashes on both sides first, so C:\a\b.xsl matches
    ''' C:/a/b.xsl.
    ''' </summary>
    Private Function GetExistingEditorInstance(ByVal EditorToTest As Type, ByVal sFullFileName As String) As Interfaces.IEditor

        Dim objEditor As Interfaces.IEditor
        Dim objForm As Form

        If OwnerFormValue.MdiChildren.Length > 0 Then
            For Each objForm In OwnerFormValue.MdiChildren
                objEditor = CType(objForm, Interfaces.IEditor)
                If objEditor.GetType Is EditorToTest Then
                    If Replace(objEditor.Document.FullFilename, "\", "/") = Replace(sFullFileName, "\", "/") Then
                        Return objEditor
                    End If
                End If
            Next
        End If

        Return Nothing

    End Function

    Private Sub MappingEditor_ShowMeHelp(ByVal Control As Object, ByVal HelpSection As MappingEditor.MappingEditor.E_HelpSection) Handles MappingEditor.ShowMeHelp

		' The help section enum reaches the owner as its integer value.
		OwnerFormValue.ShowHelp(CType(Control, System.Windows.Forms.Control), CInt(HelpSection))

    End Sub

#End Region

End Class
