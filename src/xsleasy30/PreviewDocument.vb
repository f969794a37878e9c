' Opens preview editor windows as MDI children of the owner form, reusing an open preview of the
' same path when one exists. A new editor gets the owner's toolbar manager, status bar and owner
' reference, is shown and then loaded, and is closed again if loading fails. The tab gets a
' separate image and plain title for the start page. The WithEvents field relays the current
' editor's errors and start-page file requests to the owner.
Imports System.IO

Public Class PreviewDocument

    ''' <summary>
    ''' The Form given to the constructor must be a Wrapper, or this assignment throws.
    ''' </summary>
    Private OwnerFormValue As Wrapper

    Public Sub New(ByVal OwnerForm As System.Windows.Forms.Form)

        Me.OwnerFormValue = OwnerForm

    End Sub


#Region " OpenDocument "

    Private WithEvents PreviewEditor As PreviewEditor.PreviewEditor

    Public Sub OpenDocument(ByVal filename As String)

        Me.PreviewEditor = GetExistingEditorInstance(GetType(PreviewEditor.PreviewEditor), filename)

        If Me.PreviewEditor Is Nothing Then

            Me.PreviewEditor = New PreviewEditor.PreviewEditor

            With Me.PreviewEditor
                .MdiParent = OwnerFormValue
                .UltraToolbarManager = OwnerFormValue.UltraToolbarsManager1
                .UltraStatusBar = OwnerFormValue.UltraStatusBar1
                .OwnerForm = OwnerFormValue
                .Show()
                If Not .LoadDocument(filename) Then
                    .Close()
                    Exit Sub
                Else
                    .Title = .Document.FullFilename
                    ' "Start Page" is handled apart: its tab shows the name as is with image 3,
                    ' while ordinary files show only the file name with image 2.
                    If .Document.FullFilename = "Start Page" Then
                        OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Text = .Document.FullFilename
                        OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images(3)
                    Else
                        OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Text = Path.GetFileName(.Title)
                        OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.Settings.TabAppearance.Image = OwnerFormValue.imlTools.Images(2)
                    End If
                    OwnerFormValue.UltraTabbedMdiManager1.ActiveTab.ToolTip = .Document.FullFilename
                End If
            End With


        Else
            Me.PreviewEditor.BringToFront()
        End If

    End Sub

#End Region

#Region " Miscellaneous "

    ''' <summary>
    ''' Matches an MDI child by exact runtime type and by path after backslashes become forward
    ''' slashes; every child is cast to IEditor, so each must implement it.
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

    Private Sub PreviewEditor_ErrorOcurred(ByVal ex As System.Exception, ByVal AdditionalInfo As Microsoft.VisualBasic.Collection) Handles PreviewEditor.ErrorOcurred

        OwnerFormValue.ShowErrorReport(ex, AdditionalInfo)

    End Sub

    Private Sub PreviewEditor_OpenFile(ByVal FileName As String) Handles PreviewEditor.OpenFile

        OwnerFormValue.OpenFileFromStartPage(FileName)

    End Sub

#End Region


End Class
