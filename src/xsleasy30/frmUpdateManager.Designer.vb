<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents lblCurrentText As System.Windows.Forms.Label
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Friend WithEvents lblAvailableText As System.Windows.Forms.Label
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblWhatIsNewText As System.Windows.Forms.Label
    Friend WithEvents lnkChangeLog As System.Windows.Forms.LinkLabel
    Friend WithEvents lblWhatIsNew As System.Windows.Forms.Label
    Friend WithEvents chkDontCheckAutomatically As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWelcome = New System.Windows.Forms.Label
        Me.lblCurrentText = New System.Windows.Forms.Label
        Me.lblCurrent = New System.Windows.Forms.Label
        Me.lblAvailableText = New System.Windows.Forms.Label
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.lblWhatIsNewText = New System.Windows.Forms.Label
        Me.lnkChangeLog = New System.Windows.Forms.LinkLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblWhatIsNew = New System.Windows.Forms.Label
        Me.chkDontCheckAutomatically = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblWelcome
        '
        Me.lblWelcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWelcome.Location = New System.Drawing.Point(8, 8)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(352, 32)
        Me.lblWelcome.TabIndex = 0
        Me.lblWelcome.Text = "xsl:easy Update Manager has found a new version of xsl:easy application available." & _
            ""
        '
        'lblCurrentText
        '
        Me.lblCurrentText.Location = New System.Drawing.Point(8, 40)
        Me.lblCurrentText.Name = "lblCurrentText"
        Me.lblCurrentText.Size = New System.Drawing.Size(176, 16)
        Me.lblCurrentText.TabIndex = 1
        Me.lblCurrentText.Text = "Version you are currenty using: "
        '
        'lblCurrent
        '
        Me.lblCurrent.Location = New System.Drawing.Point(192, 40)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(168, 16)
        Me.lblCurrent.TabIndex = 2
        Me.lblCurrent.Text = "2.5"
        '
        'lblAvailableText
        '
        Me.lblAvailableText.Location = New System.Drawing.Point(8, 56)
        Me.lblAvailableText.Name = "lblAvailableText"
        Me.lblAvailableText.Size = New System.Drawing.Size(176, 16)
        Me.lblAvailableText.TabIndex = 3
        Me.lblAvailableText.Text = "Available Version:"
        '
        'lblAvailable
        '
        Me.lblAvailable.Location = New System.Drawing.Point(192, 56)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(168, 16)
        Me.lblAvailable.TabIndex = 4
        Me.lblAvailable.Text = "2.5.1"
        '
        'lblWhatIsNewText
        '
        Me.lblWhatIsNewText.Location = New System.Drawing.Point(8, 92)
        Me.lblWhatIsNewText.Name = "lblWhatIsNewText"
        Me.lblWhatIsNewText.Size = New System.Drawing.Size(360, 32)
        Me.lblWhatIsNewText.TabIndex = 5
        '
        'lnkChangeLog
        '
        Me.lnkChangeLog.Location = New System.Drawing.Point(8, 128)
        Me.lnkChangeLog.Name = "lnkChangeLog"
        Me.lnkChangeLog.Size = New System.Drawing.Size(264, 16)
        Me.lnkChangeLog.TabIndex = 6
        Me.lnkChangeLog.TabStop = True
        Me.lnkChangeLog.Text = "See what is New and download update!"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(280, 136)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'lblWhatIsNew
        '
        Me.lblWhatIsNew.Location = New System.Drawing.Point(8, 76)
        Me.lblWhatIsNew.Name = "lblWhatIsNew"
        Me.lblWhatIsNew.Size = New System.Drawing.Size(176, 16)
        Me.lblWhatIsNew.TabIndex = 8
        Me.lblWhatIsNew.Text = "What is new:"
        '
        'chkDontCheckAutomatically
        '
        Me.chkDontCheckAutomatically.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDontCheckAutomatically.Location = New System.Drawing.Point(8, 144)
        Me.chkDontCheckAutomatically.Name = "chkDontCheckAutomatically"
        Me.chkDontCheckAutomatically.Size = New System.Drawing.Size(264, 24)
        Me.chkDontCheckAutomatically.TabIndex = 9
        Me.chkDontCheckAutomatically.Text = "Don't check for updates automatically"
        '
        'frmUpdateManager
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(368, 168)
        Me.Controls.Add(Me.chkDontCheckAutomatically)
        Me.Controls.Add(Me.lblWhatIsNew)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lnkChangeLog)
        Me.Controls.Add(Me.lblWhatIsNewText)
        Me.Controls.Add(Me.lblAvailable)
        Me.Controls.Add(Me.lblAvailableText)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblCurrentText)
        Me.Controls.Add(Me.lblWelcome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "xsl:easy Update Manager"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
