Namespace Global.GoToDialog

    ''' <summary>
    ''' Go-to-line dialog over the editor: asks for a line number (counted from 1) and moves the
    ''' caret to the start of that line.
    ''' </summary>
    Public Class GoToLineForm
        Inherits Form

        ''' <summary>
        ''' The dialog reads the editor's line count and caret when it is built, and moves the
        ''' editor's selected view when OK is clicked.
        ''' </summary>
        Private ReadOnly Editor As ActiproSoftware.SyntaxEditor.SyntaxEditor
        Friend ReadOnly lblLine As New Label
        Friend ReadOnly txtLine As New NumericUpDown
        Friend WithEvents btnOK As New Button
        Friend ReadOnly btnCancel As New Button

        Public Sub New(ByVal Editor As ActiproSoftware.SyntaxEditor.SyntaxEditor)
            Me.Editor = Editor
            Text = "Go To Line"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(250, 70)
            lblLine.SetBounds(8, 12, 150, 20)
            lblLine.Text = String.Format("Line number (1 - {0}):", Editor.Document.Lines.Count)
            txtLine.SetBounds(160, 10, 80, 22)
            txtLine.Minimum = 1
            ' The NumericUpDown keeps input between 1 and the line count it had when the dialog
            ' was built, so no out-of-range line can be submitted.
            txtLine.Maximum = Editor.Document.Lines.Count
            ' Caret lines are zero-based, so line index 0 is shown as 1.
            txtLine.Value = Editor.Caret.DocumentPosition.Line + 1
            btnOK.SetBounds(80, 40, 75, 24)
            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnCancel.SetBounds(165, 40, 75, 24)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            Controls.AddRange(New Control() {lblLine, txtLine, btnOK, btnCancel})
            ' Enter clicks OK and runs btnOK_Click, and Escape cancels without moving the caret.
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            ' Converts back to zero-based: entering 5 goes to line index 4.
            Editor.SelectedView.GoToLine(CInt(txtLine.Value) - 1)
            Editor.Focus()
        End Sub

    End Class

End Namespace
