Partial Public Class frmRootElements
	Inherits System.Windows.Forms.Form

	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents iml16x6 As System.Windows.Forms.ImageList
	Friend WithEvents cmbItems As System.Windows.Forms.ComboBox
	Friend WithEvents btnSave As System.Windows.Forms.Button
	Friend WithEvents lblRootElements As System.Windows.Forms.Label
	Friend WithEvents lblFileName As System.Windows.Forms.Label
	Friend WithEvents txtFileName As System.Windows.Forms.TextBox
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRootElements))
		Me.lblRootElements = New System.Windows.Forms.Label
		Me.btnOk = New System.Windows.Forms.Button
		Me.iml16x6 = New System.Windows.Forms.ImageList(Me.components)
		Me.btnCancel = New System.Windows.Forms.Button
		Me.cmbItems = New System.Windows.Forms.ComboBox
		Me.lblFileName = New System.Windows.Forms.Label
		Me.txtFileName = New System.Windows.Forms.TextBox
		Me.btnSave = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblRootElements
		'
		Me.lblRootElements.AutoSize = True
		Me.lblRootElements.Location = New System.Drawing.Point(8, 56)
		Me.lblRootElements.Name = "lblRootElements"
		Me.lblRootElements.Size = New System.Drawing.Size(105, 16)
		Me.lblRootElements.TabIndex = 0
		Me.lblRootElements.Text = "Select root element:"
		'
		'btnOk
		'
		Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnOk.ImageIndex = 0
		Me.btnOk.ImageList = Me.iml16x6
		Me.btnOk.Location = New System.Drawing.Point(128, 100)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.Size = New System.Drawing.Size(88, 24)
		Me.btnOk.TabIndex = 3
		Me.btnOk.Text = "OK"
		'
		'iml16x6
		'
		Me.iml16x6.ImageSize = New System.Drawing.Size(16, 16)
		Me.iml16x6.ImageStream = CType(resources.GetObject("iml16x6.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.iml16x6.TransparentColor = System.Drawing.Color.Transparent
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnCancel.ImageIndex = 1
		Me.btnCancel.ImageList = Me.iml16x6
		Me.btnCancel.Location = New System.Drawing.Point(224, 100)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(88, 24)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "Cancel"
		'
		'cmbItems
		'
		Me.cmbItems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbItems.Location = New System.Drawing.Point(8, 72)
		Me.cmbItems.Name = "cmbItems"
		Me.cmbItems.Size = New System.Drawing.Size(400, 21)
		Me.cmbItems.TabIndex = 2
		'
		'lblFileName
		'
		Me.lblFileName.AutoSize = True
		Me.lblFileName.Location = New System.Drawing.Point(8, 11)
		Me.lblFileName.Name = "lblFileName"
		Me.lblFileName.Size = New System.Drawing.Size(156, 16)
		Me.lblFileName.TabIndex = 4
		Me.lblFileName.Text = "Sample XML document name:"
		'
		'txtFileName
		'
		Me.txtFileName.Location = New System.Drawing.Point(8, 28)
		Me.txtFileName.Name = "txtFileName"
		Me.txtFileName.ReadOnly = True
		Me.txtFileName.Size = New System.Drawing.Size(400, 20)
		Me.txtFileName.TabIndex = 0
		Me.txtFileName.Text = "sample.xml"
		'
		'btnSave
		'
		Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnSave.Location = New System.Drawing.Point(416, 28)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.Size = New System.Drawing.Size(24, 20)
		Me.btnSave.TabIndex = 1
		Me.btnSave.Text = "..."
		'
		'frmRootElements
		'
		Me.AcceptButton = Me.btnOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(444, 127)
		Me.Controls.Add(Me.btnSave)
		Me.Controls.Add(Me.txtFileName)
		Me.Controls.Add(Me.lblFileName)
		Me.Controls.Add(Me.cmbItems)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOk)
		Me.Controls.Add(Me.lblRootElements)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRootElements"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Generating of sample XML from schema"
		Me.ResumeLayout(False)

	End Sub

End Class
