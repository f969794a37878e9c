<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblHttpLink As System.Windows.Forms.Label
    Friend WithEvents MainPic As System.Windows.Forms.PictureBox
    Friend WithEvents lblRevision As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblHttpLink = New System.Windows.Forms.Label
        Me.lblReleaseNuber = New System.Windows.Forms.Label
        Me.MainPic = New System.Windows.Forms.PictureBox
        Me.lblRevision = New System.Windows.Forms.Label
        CType(Me.MainPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(471, 66)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'lblHttpLink
        '
        Me.lblHttpLink.AutoSize = True
        Me.lblHttpLink.BackColor = System.Drawing.Color.Transparent
        Me.lblHttpLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHttpLink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHttpLink.ForeColor = System.Drawing.Color.White
        Me.lblHttpLink.Location = New System.Drawing.Point(19, 249)
        Me.lblHttpLink.Name = "lblHttpLink"
        Me.lblHttpLink.Size = New System.Drawing.Size(151, 13)
        Me.lblHttpLink.TabIndex = 2
        Me.lblHttpLink.Text = "http://www.product-site.example"
        Me.lblHttpLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReleaseNuber
        '
        Me.lblReleaseNuber.AutoSize = True
        Me.lblReleaseNuber.BackColor = System.Drawing.Color.Transparent
        Me.lblReleaseNuber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblReleaseNuber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblReleaseNuber.ForeColor = System.Drawing.Color.Salmon
        Me.lblReleaseNuber.Location = New System.Drawing.Point(340, 246)
        Me.lblReleaseNuber.Name = "lblReleaseNuber"
        Me.lblReleaseNuber.Size = New System.Drawing.Size(49, 20)
        Me.lblReleaseNuber.TabIndex = 5
        Me.lblReleaseNuber.Text = "3.0.0"
        Me.lblReleaseNuber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MainPic
        '
        Me.MainPic.Image = CType(resources.GetObject("MainPic.Image"), System.Drawing.Image)
        Me.MainPic.Location = New System.Drawing.Point(-1, -1)
        Me.MainPic.Name = "MainPic"
        Me.MainPic.Size = New System.Drawing.Size(451, 306)
        Me.MainPic.TabIndex = 6
        Me.MainPic.TabStop = False
        '
        'lblRevision
        '
        Me.lblRevision.AutoSize = True
        Me.lblRevision.BackColor = System.Drawing.Color.Transparent
        Me.lblRevision.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblRevision.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRevision.ForeColor = System.Drawing.Color.Salmon
        Me.lblRevision.Location = New System.Drawing.Point(390, 251)
        Me.lblRevision.Name = "lblRevision"
        Me.lblRevision.Size = New System.Drawing.Size(49, 13)
        Me.lblRevision.TabIndex = 7
        Me.lblRevision.Text = "rev 4468"
        Me.lblRevision.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(449, 305)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblRevision)
        Me.Controls.Add(Me.lblHttpLink)
        Me.Controls.Add(Me.lblReleaseNuber)
        Me.Controls.Add(Me.MainPic)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.MainPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReleaseNuber As System.Windows.Forms.Label

End Class
