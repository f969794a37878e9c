<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StylesheetControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblMediaType As System.Windows.Forms.Label
    Friend WithEvents lblOutputMethod As System.Windows.Forms.Label
    Friend WithEvents lblEncoding As System.Windows.Forms.Label
    Friend WithEvents UltraCmbMethod As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraCmbMediaType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraCmbEncoding As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraChkIndent As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UltraGrpXslProperties As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraOptionSet1 As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraGrpGenerationStrategy As Infragistics.Win.Misc.UltraGroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Me.lblMediaType = New System.Windows.Forms.Label()
        Me.lblOutputMethod = New System.Windows.Forms.Label()
        Me.lblEncoding = New System.Windows.Forms.Label()
        Me.UltraCmbMethod = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraCmbMediaType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraCmbEncoding = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraChkIndent = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UltraGrpXslProperties = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraGrpGenerationStrategy = New Infragistics.Win.Misc.UltraGroupBox()
        Me.UltraOptionSet1 = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox()
        CType(Me.UltraCmbMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCmbMediaType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCmbEncoding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGrpXslProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGrpXslProperties.SuspendLayout()
        CType(Me.UltraGrpGenerationStrategy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGrpGenerationStrategy.SuspendLayout()
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMediaType
        '
        Me.lblMediaType.BackColor = System.Drawing.Color.Transparent
        Me.lblMediaType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaType.Location = New System.Drawing.Point(8, 51)
        Me.lblMediaType.Name = "lblMediaType"
        Me.lblMediaType.Size = New System.Drawing.Size(80, 16)
        Me.lblMediaType.TabIndex = 1
        Me.lblMediaType.Text = "Media Type:"
        Me.lblMediaType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOutputMethod
        '
        Me.lblOutputMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblOutputMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutputMethod.Location = New System.Drawing.Point(8, 26)
        Me.lblOutputMethod.Name = "lblOutputMethod"
        Me.lblOutputMethod.Size = New System.Drawing.Size(80, 16)
        Me.lblOutputMethod.TabIndex = 0
        Me.lblOutputMethod.Text = "Method:"
        Me.lblOutputMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEncoding
        '
        Me.lblEncoding.BackColor = System.Drawing.Color.Transparent
        Me.lblEncoding.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEncoding.Location = New System.Drawing.Point(8, 74)
        Me.lblEncoding.Name = "lblEncoding"
        Me.lblEncoding.Size = New System.Drawing.Size(80, 16)
        Me.lblEncoding.TabIndex = 3
        Me.lblEncoding.Text = "Encoding:"
        Me.lblEncoding.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'UltraCmbMethod
        '
        Me.UltraCmbMethod.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.UltraCmbMethod.Location = New System.Drawing.Point(96, 24)
        Me.UltraCmbMethod.Name = "UltraCmbMethod"
        Me.UltraCmbMethod.Size = New System.Drawing.Size(160, 21)
        Me.UltraCmbMethod.TabIndex = 10
        '
        'UltraCmbMediaType
        '
        Me.UltraCmbMediaType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.UltraCmbMediaType.Location = New System.Drawing.Point(96, 48)
        Me.UltraCmbMediaType.Name = "UltraCmbMediaType"
        Me.UltraCmbMediaType.Size = New System.Drawing.Size(160, 21)
        Me.UltraCmbMediaType.TabIndex = 11
        '
        'UltraCmbEncoding
        '
        Me.UltraCmbEncoding.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.UltraCmbEncoding.Location = New System.Drawing.Point(96, 72)
        Me.UltraCmbEncoding.Name = "UltraCmbEncoding"
        Me.UltraCmbEncoding.Size = New System.Drawing.Size(160, 21)
        Me.UltraCmbEncoding.TabIndex = 12
        '
        'UltraChkIndent
        '
        Me.UltraChkIndent.BackColor = System.Drawing.Color.Transparent
        Me.UltraChkIndent.BackColorInternal = System.Drawing.Color.Transparent
        Me.UltraChkIndent.Location = New System.Drawing.Point(80, 104)
        Me.UltraChkIndent.Name = "UltraChkIndent"
        Me.UltraChkIndent.Size = New System.Drawing.Size(112, 16)
        Me.UltraChkIndent.TabIndex = 10
        Me.UltraChkIndent.Text = "Indent Text"
        Me.UltraChkIndent.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraGrpXslProperties
        '
        Me.UltraGrpXslProperties.Controls.Add(Me.UltraCmbMediaType)
        Me.UltraGrpXslProperties.Controls.Add(Me.lblEncoding)
        Me.UltraGrpXslProperties.Controls.Add(Me.UltraChkIndent)
        Me.UltraGrpXslProperties.Controls.Add(Me.UltraCmbEncoding)
        Me.UltraGrpXslProperties.Controls.Add(Me.lblMediaType)
        Me.UltraGrpXslProperties.Controls.Add(Me.lblOutputMethod)
        Me.UltraGrpXslProperties.Controls.Add(Me.UltraCmbMethod)
        Me.UltraGrpXslProperties.Location = New System.Drawing.Point(6, 6)
        Me.UltraGrpXslProperties.Name = "UltraGrpXslProperties"
        Me.UltraGrpXslProperties.Size = New System.Drawing.Size(262, 126)
        Me.UltraGrpXslProperties.TabIndex = 10
        Me.UltraGrpXslProperties.Text = "Output"
        Me.UltraGrpXslProperties.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'UltraGrpGenerationStrategy
        '
        Me.UltraGrpGenerationStrategy.Controls.Add(Me.UltraOptionSet1)
        Me.UltraGrpGenerationStrategy.Location = New System.Drawing.Point(274, 6)
        Me.UltraGrpGenerationStrategy.Name = "UltraGrpGenerationStrategy"
        Me.UltraGrpGenerationStrategy.Size = New System.Drawing.Size(136, 62)
        Me.UltraGrpGenerationStrategy.TabIndex = 11
        Me.UltraGrpGenerationStrategy.Text = "Generation Strategy"
        Me.UltraGrpGenerationStrategy.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'UltraOptionSet1
        '
        Me.UltraOptionSet1.BackColor = System.Drawing.Color.Transparent
        Me.UltraOptionSet1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "Input Driven"
        ValueListItem1.DisplayText = "Input Driven"
        ValueListItem1.Tag = "rdoInputDriven"
        ValueListItem2.DataValue = "Output Driven"
        ValueListItem2.DisplayText = "Output Driven"
        ValueListItem2.Tag = "rdoOutputDriven"
        Me.UltraOptionSet1.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.UltraOptionSet1.ItemSpacingVertical = 6
        Me.UltraOptionSet1.Location = New System.Drawing.Point(16, 16)
        Me.UltraOptionSet1.Name = "UltraOptionSet1"
        Me.UltraOptionSet1.Size = New System.Drawing.Size(104, 40)
        Me.UltraOptionSet1.TabIndex = 0
        '
        'UltraGroupBox1
        '
        Me.UltraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.None
        Me.UltraGroupBox1.Controls.Add(Me.UltraGrpGenerationStrategy)
        Me.UltraGroupBox1.Controls.Add(Me.UltraGrpXslProperties)
        Me.UltraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UltraGroupBox1.Name = "UltraGroupBox1"
        Me.UltraGroupBox1.Size = New System.Drawing.Size(504, 152)
        Me.UltraGroupBox1.TabIndex = 12
        Me.UltraGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'StylesheetControl
        '
        Me.Controls.Add(Me.UltraGroupBox1)
        Me.Name = "StylesheetControl"
        Me.Size = New System.Drawing.Size(504, 152)
        CType(Me.UltraCmbMethod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCmbMediaType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCmbEncoding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGrpXslProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGrpXslProperties.ResumeLayout(False)
        Me.UltraGrpXslProperties.PerformLayout()
        CType(Me.UltraGrpGenerationStrategy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGrpGenerationStrategy.ResumeLayout(False)
        CType(Me.UltraOptionSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
