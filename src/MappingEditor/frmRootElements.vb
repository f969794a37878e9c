' Modal dialog for picking a root element and naming a sample XML document. The Save button fills
' the name box from a save-file picker, OK and Cancel close the dialog with the matching result,
' and the Load handler sets every caption.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml
Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmRootElements

	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		
	End Sub

	''' <summary>
	''' Either branch ends with OK; assigning DialogResult on a modal form closes it and returns
	''' that value from ShowDialog.
	''' </summary>
	Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If txtFileName.Text.ToLower = "sample.xml" Then
            Me.DialogResult = DialogResult.OK
            Exit Sub
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim obSaveFileDialog As New SaveFileDialog
        obSaveFileDialog.Filter = ""
        obSaveFileDialog.Filter = "XML Documents (*.xml)|*.xml|All Documents (*.*)|*.*"
        ' With AddExtension set, a name typed without an extension gets one appended.
        obSaveFileDialog.AddExtension = True
        obSaveFileDialog.CheckPathExists = True
        obSaveFileDialog.OverwritePrompt = True
        obSaveFileDialog.ValidateNames = True
        obSaveFileDialog.FileName = "sample.xml"
        obSaveFileDialog.Title = "Save sample Xml"
        ' Cancelling the picker leaves the name box as it was; otherwise it receives the full
        ' chosen path, not just the file name.
        If obSaveFileDialog.ShowDialog <> DialogResult.OK Then Exit Sub
        txtFileName.Text = obSaveFileDialog.FileName
    End Sub

    Private Sub frmRootElements_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lblRootElements.Text = "Select root element:"
        btnOk.Text = "OK"
        btnCancel.Text = "Cancel"
        lblFileName.Text = "Sample XML document name:"
        Me.Text = "Generating of sample XML from schema"

    End Sub
End Class
