<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTopText As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents picAppIcon As System.Windows.Forms.PictureBox
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblTellUs As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblYourEmailAddress As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblLostWork As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblAnonymous As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTellItToUs As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSeeDetails As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnDoNotSend As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtYourEmailAddress As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtTellUs As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btnSendErrorReport As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.picAppIcon = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblTopText = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.LinkLabel
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.txtYourEmailAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtTellUs = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.btnDoNotSend = New Infragistics.Win.Misc.UltraButton
        Me.btnSendErrorReport = New Infragistics.Win.Misc.UltraButton
        Me.lblSeeDetails = New Infragistics.Win.Misc.UltraLabel
        Me.lblAnonymous = New Infragistics.Win.Misc.UltraLabel
        Me.lblTellItToUs = New Infragistics.Win.Misc.UltraLabel
        Me.lblTellUs = New Infragistics.Win.Misc.UltraLabel
        Me.lblYourEmailAddress = New Infragistics.Win.Misc.UltraLabel
        Me.lblLostWork = New Infragistics.Win.Misc.UltraLabel
        Me.Panel1.SuspendLayout()
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.txtYourEmailAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTellUs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.picAppIcon)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.lblTopText)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(412, 64)
        Me.Panel1.TabIndex = 0
        '
        'picAppIcon
        '
        Me.picAppIcon.BackColor = System.Drawing.Color.White
        Me.picAppIcon.Location = New System.Drawing.Point(368, 16)
        Me.picAppIcon.Name = "picAppIcon"
        Me.picAppIcon.Size = New System.Drawing.Size(32, 32)
        Me.picAppIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAppIcon.TabIndex = 3
        Me.picAppIcon.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(412, 8)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'lblTopText
        '
        Me.lblTopText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTopText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTopText.Location = New System.Drawing.Point(16, 16)
        Me.lblTopText.Name = "lblTopText"
        Me.lblTopText.Size = New System.Drawing.Size(328, 32)
        Me.lblTopText.TabIndex = 0
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDetails.Location = New System.Drawing.Point(235, 176)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(56, 13)
        Me.lblDetails.TabIndex = 3
        Me.lblDetails.TabStop = True
        Me.lblDetails.Text = "click here."
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.BorderStyle = CType(4, Infragistics.Win.Misc.GroupBoxBorderStyle)
        Me.UltraGroupBox1.Controls.Add(Me.txtYourEmailAddress)
        Me.UltraGroupBox1.Controls.Add(Me.txtTellUs)
        Me.UltraGroupBox1.Controls.Add(Me.btnDoNotSend)
        Me.UltraGroupBox1.Controls.Add(Me.btnSendErrorReport)
        Me.UltraGroupBox1.Controls.Add(Me.lblDetails)
        Me.UltraGroupBox1.Controls.Add(Me.lblSeeDetails)
        Me.UltraGroupBox1.Controls.Add(Me.lblAnonymous)
        Me.UltraGroupBox1.Controls.Add(Me.lblTellItToUs)
        Me.UltraGroupBox1.Controls.Add(Me.lblTellUs)
        Me.UltraGroupBox1.Controls.Add(Me.lblYourEmailAddress)
        Me.UltraGroupBox1.Controls.Add(Me.lblLostWork)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(412, 353)
        Me.UltraGroupBox1.TabIndex = 10
        Me.UltraGroupBox1.ViewStyle = CType(3, Infragistics.Win.Misc.GroupBoxViewStyle)
        '
        'txtYourEmailAddress
        '
        Me.txtYourEmailAddress.Location = New System.Drawing.Point(132, 280)
        Me.txtYourEmailAddress.Name = "txtYourEmailAddress"
        Me.txtYourEmailAddress.Size = New System.Drawing.Size(268, 21)
        Me.txtYourEmailAddress.TabIndex = 1
        Me.txtYourEmailAddress.Text = "someone@someserver.com"
        '
        'txtTellUs
        '
        Me.txtTellUs.Location = New System.Drawing.Point(12, 225)
        Me.txtTellUs.Multiline = True
        Me.txtTellUs.Name = "txtTellUs"
        Me.txtTellUs.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTellUs.Size = New System.Drawing.Size(388, 49)
        Me.txtTellUs.TabIndex = 0
        '
        'btnDoNotSend
        '
        Me.btnDoNotSend.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDoNotSend.Location = New System.Drawing.Point(290, 318)
        Me.btnDoNotSend.Name = "btnDoNotSend"
        Me.btnDoNotSend.Size = New System.Drawing.Size(111, 23)
        Me.btnDoNotSend.TabIndex = 3
        Me.btnDoNotSend.Text = "Don't Send"
        '
        'btnSendErrorReport
        '
        Me.btnSendErrorReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSendErrorReport.Location = New System.Drawing.Point(173, 318)
        Me.btnSendErrorReport.Name = "btnSendErrorReport"
        Me.btnSendErrorReport.Size = New System.Drawing.Size(111, 23)
        Me.btnSendErrorReport.TabIndex = 2
        Me.btnSendErrorReport.Text = "Send Error Report"
        '
        'lblSeeDetails
        '
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Me.lblSeeDetails.Appearance = Appearance1
        Me.lblSeeDetails.Location = New System.Drawing.Point(16, 176)
        Me.lblSeeDetails.Name = "lblSeeDetails"
        Me.lblSeeDetails.Size = New System.Drawing.Size(224, 14)
        Me.lblSeeDetails.TabIndex = 7
        Me.lblSeeDetails.Text = "To see what data this error report contains,"
        '
        'lblAnonymous
        '
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Me.lblAnonymous.Appearance = Appearance2
        Me.lblAnonymous.Location = New System.Drawing.Point(16, 136)
        Me.lblAnonymous.Name = "lblAnonymous"
        Me.lblAnonymous.Size = New System.Drawing.Size(376, 40)
        Me.lblAnonymous.TabIndex = 4
        '
        'lblTellItToUs
        '
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Me.lblTellItToUs.Appearance = Appearance3
        Me.lblTellItToUs.Location = New System.Drawing.Point(16, 108)
        Me.lblTellItToUs.Name = "lblTellItToUs"
        Me.lblTellItToUs.Size = New System.Drawing.Size(376, 36)
        Me.lblTellItToUs.TabIndex = 3
        '
        'lblTellUs
        '
        Appearance4.BackColor = System.Drawing.Color.Transparent
        Me.lblTellUs.Appearance = Appearance4
        Me.lblTellUs.Location = New System.Drawing.Point(16, 202)
        Me.lblTellUs.Name = "lblTellUs"
        Me.lblTellUs.Size = New System.Drawing.Size(384, 13)
        Me.lblTellUs.TabIndex = 2
        '
        'lblYourEmailAddress
        '
        Appearance5.BackColor = System.Drawing.Color.Transparent
        Me.lblYourEmailAddress.Appearance = Appearance5
        Me.lblYourEmailAddress.Location = New System.Drawing.Point(12, 283)
        Me.lblYourEmailAddress.Name = "lblYourEmailAddress"
        Me.lblYourEmailAddress.Size = New System.Drawing.Size(114, 21)
        Me.lblYourEmailAddress.TabIndex = 1
        Me.lblYourEmailAddress.Text = "Your email address:"
        '
        'lblLostWork
        '
        Appearance6.BackColor = System.Drawing.Color.Transparent
        Me.lblLostWork.Appearance = Appearance6
        Me.lblLostWork.Location = New System.Drawing.Point(16, 75)
        Me.lblLostWork.Name = "lblLostWork"
        Me.lblLostWork.Size = New System.Drawing.Size(385, 33)
        Me.lblLostWork.TabIndex = 0
        Me.lblLostWork.Text = "If you were in the middle of something, the information you were working on might be lost."
        '
        'frmErrorReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnDoNotSend
        Me.ClientSize = New System.Drawing.Size(412, 353)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorReport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        CType(Me.picAppIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.UltraGroupBox1.PerformLayout()
        CType(Me.txtYourEmailAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTellUs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
