<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctrlXSLEasy
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlSource As System.Windows.Forms.Panel
    Friend WithEvents trvSource As TreeViewWithPaint.TreeViewWithPaint
    Friend WithEvents txtSourcePreview As System.Windows.Forms.TextBox
    Friend WithEvents splSource As System.Windows.Forms.Splitter
    Friend WithEvents pnlDestination As System.Windows.Forms.Panel
    Friend WithEvents trvDestination As TreeViewWithPaint.TreeViewWithPaint
    Friend WithEvents txtDestinationPreview As System.Windows.Forms.TextBox
    Friend WithEvents splDestination As System.Windows.Forms.Splitter
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents pnlWorkArea As System.Windows.Forms.Panel
    Public WithEvents tlbMiddleEdit As System.Windows.Forms.ToolBar
    Public WithEvents CtrlXMLeditor1 As XMLeditorControl.ctrlXMLeditor
    Friend WithEvents mnuSourceTree As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSourceOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDestinationTree As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDestinationOpen As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlSource = New System.Windows.Forms.Panel()
        Me.trvSource = New TreeViewWithPaint.TreeViewWithPaint()
        Me.txtSourcePreview = New System.Windows.Forms.TextBox()
        Me.splSource = New System.Windows.Forms.Splitter()
        Me.pnlDestination = New System.Windows.Forms.Panel()
        Me.trvDestination = New TreeViewWithPaint.TreeViewWithPaint()
        Me.txtDestinationPreview = New System.Windows.Forms.TextBox()
        Me.splDestination = New System.Windows.Forms.Splitter()
        Me.pnlMiddle = New System.Windows.Forms.Panel()
        Me.pnlWorkArea = New System.Windows.Forms.Panel()
        Me.tlbMiddleEdit = New System.Windows.Forms.ToolBar()
        Me.CtrlXMLeditor1 = New XMLeditorControl.ctrlXMLeditor()
        Me.mnuSourceTree = New System.Windows.Forms.ContextMenu()
        Me.mnuSourceOpen = New System.Windows.Forms.MenuItem()
        Me.mnuDestinationTree = New System.Windows.Forms.ContextMenu()
        Me.mnuDestinationOpen = New System.Windows.Forms.MenuItem()
        Me.pnlSource.SuspendLayout()
        Me.pnlDestination.SuspendLayout()
        Me.pnlMiddle.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuSourceTree, mnuDestinationTree
        '
        Me.mnuSourceOpen.Text = "Open source document..."
        Me.mnuSourceTree.MenuItems.Add(Me.mnuSourceOpen)
        Me.mnuDestinationOpen.Text = "Open target document..."
        Me.mnuDestinationTree.MenuItems.Add(Me.mnuDestinationOpen)
        '
        'trvSource
        '
        Me.trvSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvSource.HideSelection = False
        Me.trvSource.Name = "trvSource"
        Me.trvSource.ContextMenu = Me.mnuSourceTree
        '
        'txtSourcePreview
        '
        Me.txtSourcePreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSourcePreview.Multiline = True
        Me.txtSourcePreview.ReadOnly = True
        Me.txtSourcePreview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSourcePreview.WordWrap = False
        Me.txtSourcePreview.Name = "txtSourcePreview"
        Me.txtSourcePreview.Visible = False
        '
        'pnlSource
        '
        Me.pnlSource.Controls.Add(Me.trvSource)
        Me.pnlSource.Controls.Add(Me.txtSourcePreview)
        Me.pnlSource.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSource.Name = "pnlSource"
        Me.pnlSource.Width = 200
        '
        'splSource
        '
        Me.splSource.Dock = System.Windows.Forms.DockStyle.Left
        Me.splSource.Name = "splSource"
        '
        'trvDestination
        '
        Me.trvDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvDestination.HideSelection = False
        Me.trvDestination.Name = "trvDestination"
        Me.trvDestination.ContextMenu = Me.mnuDestinationTree
        '
        'txtDestinationPreview
        '
        Me.txtDestinationPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDestinationPreview.Multiline = True
        Me.txtDestinationPreview.ReadOnly = True
        Me.txtDestinationPreview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDestinationPreview.WordWrap = False
        Me.txtDestinationPreview.Name = "txtDestinationPreview"
        Me.txtDestinationPreview.Visible = False
        '
        'pnlDestination
        '
        Me.pnlDestination.Controls.Add(Me.trvDestination)
        Me.pnlDestination.Controls.Add(Me.txtDestinationPreview)
        Me.pnlDestination.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlDestination.Name = "pnlDestination"
        Me.pnlDestination.Width = 200
        '
        'splDestination
        '
        Me.splDestination.Dock = System.Windows.Forms.DockStyle.Right
        Me.splDestination.Name = "splDestination"
        '
        'tlbMiddleEdit
        '
        Me.tlbMiddleEdit.Appearance = System.Windows.Forms.ToolBarAppearance.Normal
        Me.tlbMiddleEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbMiddleEdit.Name = "tlbMiddleEdit"
        '
        'pnlWorkArea
        '
        Me.pnlWorkArea.AllowDrop = True
        Me.pnlWorkArea.AutoScroll = True
        Me.pnlWorkArea.BackColor = System.Drawing.SystemColors.Window
        Me.pnlWorkArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWorkArea.Name = "pnlWorkArea"
        '
        'CtrlXMLeditor1
        '
        Me.CtrlXMLeditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlXMLeditor1.Name = "CtrlXMLeditor1"
        Me.CtrlXMLeditor1.Visible = False
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.pnlWorkArea)
        Me.pnlMiddle.Controls.Add(Me.CtrlXMLeditor1)
        Me.pnlMiddle.Controls.Add(Me.tlbMiddleEdit)
        Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMiddle.Name = "pnlMiddle"
        '
        'ctrlXSLEasy
        '
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.splDestination)
        Me.Controls.Add(Me.pnlDestination)
        Me.Controls.Add(Me.splSource)
        Me.Controls.Add(Me.pnlSource)
        Me.Name = "ctrlXSLEasy"
        Me.Size = New System.Drawing.Size(640, 400)
        Me.pnlSource.ResumeLayout(False)
        Me.pnlDestination.ResumeLayout(False)
        Me.pnlMiddle.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
