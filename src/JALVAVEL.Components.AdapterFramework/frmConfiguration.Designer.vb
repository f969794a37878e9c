Partial Class frmConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlConfiguration As System.Windows.Forms.Panel
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lvwAdapters As System.Windows.Forms.ListView
    Friend WithEvents clhAdapterName As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSelectAdapter As System.Windows.Forms.Panel
    Friend WithEvents lblAdapterDescription As System.Windows.Forms.Label
    Friend WithEvents lblAdapterList As System.Windows.Forms.Label
    Friend WithEvents pnlSaveConfiguration As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblPathToSave As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlConfiguration = New System.Windows.Forms.Panel
        Me.pnlSaveConfiguration = New System.Windows.Forms.Panel
        Me.lblPathToSave = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSelectAdapter = New System.Windows.Forms.Panel
        Me.lblAdapterList = New System.Windows.Forms.Label
        Me.lvwAdapters = New System.Windows.Forms.ListView
        Me.clhAdapterName = New System.Windows.Forms.ColumnHeader
        Me.lblAdapterDescription = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pnlConfiguration.SuspendLayout()
        Me.pnlSaveConfiguration.SuspendLayout()
        Me.pnlSelectAdapter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.AutoScroll = True
        Me.pnlLeft.BackColor = System.Drawing.Color.Black
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(152, 376)
        Me.pnlLeft.TabIndex = 0
        '
        'pnlConfiguration
        '
        Me.pnlConfiguration.Controls.Add(Me.pnlSaveConfiguration)
        Me.pnlConfiguration.Location = New System.Drawing.Point(152, 0)
        Me.pnlConfiguration.Name = "pnlConfiguration"
        Me.pnlConfiguration.Size = New System.Drawing.Size(480, 376)
        Me.pnlConfiguration.TabIndex = 1
        '
        'pnlSaveConfiguration
        '
        Me.pnlSaveConfiguration.Controls.Add(Me.lblPathToSave)
        Me.pnlSaveConfiguration.Controls.Add(Me.btnBrowse)
        Me.pnlSaveConfiguration.Controls.Add(Me.Label2)
        Me.pnlSaveConfiguration.Controls.Add(Me.Label1)
        Me.pnlSaveConfiguration.Controls.Add(Me.pnlSelectAdapter)
        Me.pnlSaveConfiguration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSaveConfiguration.Location = New System.Drawing.Point(0, 0)
        Me.pnlSaveConfiguration.Name = "pnlSaveConfiguration"
        Me.pnlSaveConfiguration.Size = New System.Drawing.Size(480, 376)
        Me.pnlSaveConfiguration.TabIndex = 6
        '
        'lblPathToSave
        '
        Me.lblPathToSave.Location = New System.Drawing.Point(40, 72)
        Me.lblPathToSave.Name = "lblPathToSave"
        Me.lblPathToSave.Size = New System.Drawing.Size(400, 40)
        Me.lblPathToSave.TabIndex = 5
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(368, 120)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(88, 24)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "Browse"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Save configuration in:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(411, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Choose the location where do you want to store the configuration for this adapter" & _
        "."
        '
        'pnlSelectAdapter
        '
        Me.pnlSelectAdapter.Controls.Add(Me.lblAdapterList)
        Me.pnlSelectAdapter.Controls.Add(Me.lvwAdapters)
        Me.pnlSelectAdapter.Controls.Add(Me.lblAdapterDescription)
        Me.pnlSelectAdapter.Controls.Add(Me.lblDescription)
        Me.pnlSelectAdapter.Location = New System.Drawing.Point(88, 104)
        Me.pnlSelectAdapter.Name = "pnlSelectAdapter"
        Me.pnlSelectAdapter.Size = New System.Drawing.Size(264, 416)
        Me.pnlSelectAdapter.TabIndex = 5
        Me.pnlSelectAdapter.Visible = False
        '
        'lblAdapterList
        '
        Me.lblAdapterList.AutoSize = True
        Me.lblAdapterList.Location = New System.Drawing.Point(8, 16)
        Me.lblAdapterList.Name = "lblAdapterList"
        Me.lblAdapterList.Size = New System.Drawing.Size(308, 16)
        Me.lblAdapterList.TabIndex = 0
        Me.lblAdapterList.Text = "Please select the source adapter to import your data to XML:"
        '
        'lvwAdapters
        '
        Me.lvwAdapters.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhAdapterName})
        Me.lvwAdapters.FullRowSelect = True
        Me.lvwAdapters.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwAdapters.HideSelection = False
        Me.lvwAdapters.Location = New System.Drawing.Point(8, 40)
        Me.lvwAdapters.Name = "lvwAdapters"
        Me.lvwAdapters.Size = New System.Drawing.Size(216, 328)
        Me.lvwAdapters.TabIndex = 4
        Me.lvwAdapters.View = System.Windows.Forms.View.Details
        '
        'clhAdapterName
        '
        Me.clhAdapterName.Text = ""
        Me.clhAdapterName.Width = 212
        '
        'lblAdapterDescription
        '
        Me.lblAdapterDescription.AutoSize = True
        Me.lblAdapterDescription.Location = New System.Drawing.Point(240, 72)
        Me.lblAdapterDescription.Name = "lblAdapterDescription"
        Me.lblAdapterDescription.Size = New System.Drawing.Size(108, 16)
        Me.lblAdapterDescription.TabIndex = 1
        Me.lblAdapterDescription.Text = "Adapter description: "
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(248, 96)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(224, 232)
        Me.lblDescription.TabIndex = 3
        '
        'btnPrevious
        '
        Me.btnPrevious.Enabled = False
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrevious.Location = New System.Drawing.Point(320, 384)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(96, 24)
        Me.btnPrevious.TabIndex = 2
        Me.btnPrevious.Text = "<   Back"
        '
        'btnNext
        '
        Me.btnNext.Enabled = False
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(424, 384)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(96, 24)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next   >"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(528, 384)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(0, 374)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(632, 5)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "xac"
        Me.SaveFileDialog1.Filter = "XML Adapter Configuration (*.xac)|*.xac"
        Me.SaveFileDialog1.Title = "Save configuration in"
        '
        'frmConfiguration
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(634, 416)
        Me.Controls.Add(Me.pnlConfiguration)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = sModuleName
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adapter Configuration"
        Me.pnlConfiguration.ResumeLayout(False)
        Me.pnlSaveConfiguration.ResumeLayout(False)
        Me.pnlSelectAdapter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
