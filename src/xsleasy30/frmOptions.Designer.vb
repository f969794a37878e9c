<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Appearance1 = New Infragistics.Win.Appearance
        Appearance3 = New Infragistics.Win.Appearance
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
        Me.cheRegisterFiles = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cheCheckForUpdates = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.cheStartPage = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.UltraGroupBox3 = New Infragistics.Win.Misc.UltraGroupBox
        Me.radOpenIn = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraGroupBox2 = New Infragistics.Win.Misc.UltraGroupBox
        Me.btnFont = New Infragistics.Win.Misc.UltraButton
        Me.txtFont = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.btnOK = New Infragistics.Win.Misc.UltraButton
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox3.SuspendLayout()
        CType(Me.radOpenIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox2.SuspendLayout()
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RectangularSolid
        Me.UltraGroupBox1.Controls.Add(Me.cheRegisterFiles)
        Me.UltraGroupBox1.Controls.Add(Me.cheCheckForUpdates)
        Me.UltraGroupBox1.Controls.Add(Me.cheStartPage)
        Me.UltraGroupBox1.Controls.Add(Me.UltraGroupBox3)
        Me.UltraGroupBox1.Controls.Add(Me.UltraGroupBox2)
        Me.UltraGroupBox1.Controls.Add(Me.btnCancel)
        Me.UltraGroupBox1.Controls.Add(Me.btnOK)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.HeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(467, 225)
        Me.UltraGroupBox1.TabIndex = 0
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'cheRegisterFiles
        '
        Me.cheRegisterFiles.BackColor = System.Drawing.Color.Transparent
        Me.cheRegisterFiles.BackColorInternal = System.Drawing.Color.Transparent
        Me.cheRegisterFiles.Location = New System.Drawing.Point(177, 148)
        Me.cheRegisterFiles.Name = "cheRegisterFiles"
        Me.cheRegisterFiles.Size = New System.Drawing.Size(278, 24)
        Me.cheRegisterFiles.TabIndex = 6
        Me.cheRegisterFiles.Text = "Create file associations when application starts"
        '
        'cheCheckForUpdates
        '
        Me.cheCheckForUpdates.BackColor = System.Drawing.Color.Transparent
        Me.cheCheckForUpdates.BackColorInternal = System.Drawing.Color.Transparent
        Me.cheCheckForUpdates.Location = New System.Drawing.Point(177, 124)
        Me.cheCheckForUpdates.Name = "cheCheckForUpdates"
        Me.cheCheckForUpdates.Size = New System.Drawing.Size(278, 24)
        Me.cheCheckForUpdates.TabIndex = 5
        Me.cheCheckForUpdates.Text = "Automatically check for updates"
        '
        'cheStartPage
        '
        Me.cheStartPage.BackColor = System.Drawing.Color.Transparent
        Me.cheStartPage.BackColorInternal = System.Drawing.Color.Transparent
        Me.cheStartPage.Location = New System.Drawing.Point(177, 100)
        Me.cheStartPage.Name = "cheStartPage"
        Me.cheStartPage.Size = New System.Drawing.Size(278, 24)
        Me.cheStartPage.TabIndex = 4
        Me.cheStartPage.Text = "Show start page when application starts"
        '
        'UltraGroupBox3
        '
        Me.UltraGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox3.Controls.Add(Me.radOpenIn)
        Me.UltraGroupBox3.Controls.Add(Me.UltraLabel2)
        Me.UltraGroupBox3.Location = New System.Drawing.Point(12, 100)
        Me.UltraGroupBox3.Name = "UltraGroupBox3"
        Me.UltraGroupBox3.Size = New System.Drawing.Size(153, 94)
        Me.UltraGroupBox3.TabIndex = 2
        Me.UltraGroupBox3.Text = "Default View"
        Me.UltraGroupBox3.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'radOpenIn
        '
        Appearance7.BackColor = System.Drawing.Color.Transparent
        Me.radOpenIn.Appearance = Appearance7
        Me.radOpenIn.BackColor = System.Drawing.Color.Transparent
        Me.radOpenIn.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.radOpenIn.CheckedIndex = 1
        ValueListItem3.DataValue = "source"
        ValueListItem3.DisplayText = "Source view"
        ValueListItem4.DataValue = "mapping"
        ValueListItem4.DisplayText = "Mapping view"
        Me.radOpenIn.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem3, ValueListItem4})
        Me.radOpenIn.ItemSpacingVertical = 3
        Me.radOpenIn.Location = New System.Drawing.Point(16, 42)
        Me.radOpenIn.Name = "radOpenIn"
        Me.radOpenIn.Size = New System.Drawing.Size(118, 40)
        Me.radOpenIn.TabIndex = 3
        Me.radOpenIn.Text = "Mapping view"
        '
        'UltraLabel2
        '
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.Location = New System.Drawing.Point(6, 22)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(145, 19)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Open transformations in:"
        '
        'UltraGroupBox2
        '
        Me.UltraGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraGroupBox2.Controls.Add(Me.btnFont)
        Me.UltraGroupBox2.Controls.Add(Me.txtFont)
        Me.UltraGroupBox2.Controls.Add(Me.UltraLabel1)
        Me.UltraGroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.UltraGroupBox2.Name = "UltraGroupBox2"
        Me.UltraGroupBox2.Size = New System.Drawing.Size(443, 82)
        Me.UltraGroupBox2.TabIndex = 0
        Me.UltraGroupBox2.Text = "Editor"
        Me.UltraGroupBox2.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007
        '
        'btnFont
        '
        Me.btnFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFont.Location = New System.Drawing.Point(328, 46)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(99, 27)
        Me.btnFont.TabIndex = 1
        Me.btnFont.Text = "Change Font ..."
        '
        'txtFont
        '
        Me.txtFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFont.Location = New System.Drawing.Point(43, 19)
        Me.txtFont.Name = "txtFont"
        Me.txtFont.ReadOnly = True
        Me.txtFont.Size = New System.Drawing.Size(384, 21)
        Me.txtFont.TabIndex = 1
        '
        'UltraLabel1
        '
        Appearance3.BackColor = System.Drawing.Color.Transparent
        Me.UltraLabel1.Appearance = Appearance3
        Me.UltraLabel1.Location = New System.Drawing.Point(6, 22)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(62, 19)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Font:"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(360, 187)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(99, 27)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(246, 187)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(99, 27)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(467, 225)
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        CType(Me.UltraGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox3.ResumeLayout(False)
        CType(Me.radOpenIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox2.ResumeLayout(False)
        Me.UltraGroupBox2.PerformLayout()
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox2 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents txtFont As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnFont As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraGroupBox3 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents radOpenIn As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents cheStartPage As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cheCheckForUpdates As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cheRegisterFiles As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
