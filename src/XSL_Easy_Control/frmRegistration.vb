''' <summary>
''' Registration window: the licence terms, the trial state and a key field. This build accepts no
''' key: a key entered is refused and nothing is stored.
''' </summary>
Public Class frmRegistration
    Inherits Form

    Friend WithEvents rtbTerms As New RichTextBox
    Friend WithEvents lblTrial As New Label
    Friend WithEvents lblKey As New Label
    Friend WithEvents txtKey As New TextBox
    Friend WithEvents lblMessage As New Label
    Friend WithEvents btnRegister As New Button
    Friend WithEvents btnHelp As New Button
    Friend WithEvents btnClose As New Button
    Private ReadOnly m_Control As ctrlXSLEasy

    Public Sub New(ByVal Control As ctrlXSLEasy)
        m_Control = Control
        Text = "Registration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(480, 400)
        rtbTerms.SetBounds(10, 10, 460, 250) : rtbTerms.ReadOnly = True
        lblTrial.SetBounds(10, 268, 460, 18)
        lblKey.SetBounds(10, 294, 80, 18) : lblKey.Text = "Key:"
        txtKey.SetBounds(90, 292, 380, 20)
        lblMessage.SetBounds(10, 320, 460, 18) : lblMessage.ForeColor = Color.DarkRed
        btnRegister.SetBounds(220, 360, 80, 26) : btnRegister.Text = "Register"
        btnHelp.SetBounds(305, 360, 80, 26) : btnHelp.Text = "Help"
        btnClose.SetBounds(390, 360, 80, 26) : btnClose.Text = "Close" : btnClose.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {rtbTerms, lblTrial, lblKey, txtKey, lblMessage, btnRegister, btnHelp, btnClose})
        CancelButton = btnClose
        If m_Control.LicenseTermsPath <> "" AndAlso File.Exists(m_Control.LicenseTermsPath) Then
            Try
                rtbTerms.LoadFile(m_Control.LicenseTermsPath, RichTextBoxStreamType.RichText)
            Catch
                rtbTerms.Text = File.ReadAllText(m_Control.LicenseTermsPath)
            End Try
        End If
        Dim left As Integer = m_Control.TrialDaysLeft()
        lblTrial.Text = IIf(left > 0, "Unregistered trial version: " & left & " day(s) left.", "The trial period has ended.").ToString
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegister.Click
        lblMessage.Text = "The key is not valid."
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        m_Control.RaiseShowMeHelp("Registration")
    End Sub

End Class

''' <summary>Find over the trees of the association view: selects the next node whose name contains the text.</summary>
Friend Class frmFindNode
    Inherits Form

    Friend WithEvents txtFind As New TextBox
    Friend WithEvents btnFind As New Button
    Private ReadOnly m_Control As ctrlXSLEasy

    Public Sub New(ByVal Control As ctrlXSLEasy)
        m_Control = Control
        Text = "Find"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        ClientSize = New Size(300, 40)
        txtFind.SetBounds(8, 10, 190, 20)
        btnFind.SetBounds(205, 8, 88, 24) : btnFind.Text = "Find Next"
        Controls.AddRange(New Control() {txtFind, btnFind})
        AcceptButton = btnFind
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        Dim tree As TreeView = m_Control.SearchTree
        Dim all As New List(Of TreeNode)
        Dim todo As New Stack(Of TreeNode)(tree.Nodes.Cast(Of TreeNode)().Reverse())
        While todo.Count > 0
            Dim tn As TreeNode = todo.Pop()
            all.Add(tn)
            For i As Integer = tn.Nodes.Count - 1 To 0 Step -1
                todo.Push(tn.Nodes(i))
            Next
        End While
        Dim start As Integer = all.IndexOf(tree.SelectedNode) + 1
        For i As Integer = 0 To all.Count - 1
            Dim tn As TreeNode = all((start + i) Mod all.Count)
            If tn.Text.IndexOf(txtFind.Text, StringComparison.OrdinalIgnoreCase) >= 0 Then
                tree.SelectedNode = tn
                tn.EnsureVisible()
                Exit Sub
            End If
        Next
        Beep()
    End Sub

End Class
