<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultControl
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

    Friend WithEvents imlButtons_16x16 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents UltraToolbarsManagerResult As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents ResultControl_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _ResultControl_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ResultControl_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ResultControl_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ResultControl_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultControl))
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnResultTransform")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuWriteToAdapter")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnSaveResult")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Find")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnResultView")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnResultTransform")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnResultView")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("btnSaveResult")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuWriteToAdapter")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Find")
        Me.UltraToolbarsManagerResult = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.imlButtons_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.ResultControl_Fill_Panel = New System.Windows.Forms.Panel
        Me.WebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me._ResultControl_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ResultControl_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ResultControl_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ResultControl_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.UltraToolbarsManagerResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ResultControl_Fill_Panel.SuspendLayout()
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraToolbarsManagerResult
        '
        Me.UltraToolbarsManagerResult.DesignerFlags = 1
        Me.UltraToolbarsManagerResult.DockWithinContainer = Me
        Me.UltraToolbarsManagerResult.ImageListSmall = Me.imlButtons_16x16
        Me.UltraToolbarsManagerResult.ShowFullMenusDelay = 500
        Me.UltraToolbarsManagerResult.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(201, 186)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(225, 24)
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.Hidden
        UltraToolbar1.Text = "UltraToolbar1"
        ButtonTool2.InstanceProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool3, ButtonTool2, ButtonTool10, ButtonTool4})
        Me.UltraToolbarsManagerResult.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Appearance2.Image = My.Resources.Resources.transform
        ButtonTool5.SharedProps.AppearancesSmall.Appearance = Appearance2
        ButtonTool5.SharedProps.Caption = "Result Transform"
        ButtonTool5.SharedProps.ToolTipText = "Transform"
        Appearance8.Image = 9
        ButtonTool6.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool6.SharedProps.Caption = "Result View"
        ButtonTool6.SharedProps.ToolTipText = "View Source"
        Appearance10.Image = 8
        ButtonTool7.SharedProps.AppearancesSmall.Appearance = Appearance10
        ButtonTool7.SharedProps.Caption = "SaveResult"
        ButtonTool7.SharedProps.Enabled = False
        ButtonTool7.SharedProps.ToolTipText = "Save Result Document"
        Appearance12.Image = My.Resources.Resources.exporttoadapter
        ButtonTool8.SharedProps.AppearancesSmall.Appearance = Appearance12
        ButtonTool8.SharedProps.Caption = "Export To Target Adapter"
        ButtonTool8.SharedProps.Enabled = False
        Appearance1.Image = My.Resources.Resources.find
        ButtonTool9.SharedProps.AppearancesSmall.Appearance = Appearance1
        ButtonTool9.SharedProps.Caption = "Find"
        ButtonTool9.SharedProps.Enabled = False
        Me.UltraToolbarsManagerResult.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool5, ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9})
        '
        'imlButtons_16x16
        '
        Me.imlButtons_16x16.ImageStream = CType(resources.GetObject("imlButtons_16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlButtons_16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.imlButtons_16x16.Images.SetKeyName(0, "")
        Me.imlButtons_16x16.Images.SetKeyName(1, "")
        Me.imlButtons_16x16.Images.SetKeyName(2, "")
        Me.imlButtons_16x16.Images.SetKeyName(3, "")
        Me.imlButtons_16x16.Images.SetKeyName(4, "")
        Me.imlButtons_16x16.Images.SetKeyName(5, "")
        Me.imlButtons_16x16.Images.SetKeyName(6, "")
        Me.imlButtons_16x16.Images.SetKeyName(7, "")
        Me.imlButtons_16x16.Images.SetKeyName(8, "")
        Me.imlButtons_16x16.Images.SetKeyName(9, "")
        Me.imlButtons_16x16.Images.SetKeyName(10, "")
        Me.imlButtons_16x16.Images.SetKeyName(11, "")
        '
        'txtResult
        '
        Me.txtResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResult.Location = New System.Drawing.Point(0, 0)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ReadOnly = True
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResult.Size = New System.Drawing.Size(552, 126)
        Me.txtResult.TabIndex = 4
        Me.txtResult.Visible = False
        '
        'ResultControl_Fill_Panel
        '
        Me.ResultControl_Fill_Panel.Controls.Add(Me.WebBrowser1)
        Me.ResultControl_Fill_Panel.Controls.Add(Me.txtResult)
        Me.ResultControl_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ResultControl_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultControl_Fill_Panel.Location = New System.Drawing.Point(0, 26)
        Me.ResultControl_Fill_Panel.Name = "ResultControl_Fill_Panel"
        Me.ResultControl_Fill_Panel.Size = New System.Drawing.Size(552, 126)
        Me.ResultControl_Fill_Panel.TabIndex = 0
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Enabled = True
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.OcxState = CType(resources.GetObject("WebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WebBrowser1.Size = New System.Drawing.Size(552, 126)
        Me.WebBrowser1.TabIndex = 5
        '
        '_ResultControl_Toolbars_Dock_Area_Left
        '
        Me._ResultControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ResultControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._ResultControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._ResultControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ResultControl_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 26)
        Me._ResultControl_Toolbars_Dock_Area_Left.Name = "_ResultControl_Toolbars_Dock_Area_Left"
        Me._ResultControl_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 126)
        Me._ResultControl_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManagerResult
        '
        '_ResultControl_Toolbars_Dock_Area_Right
        '
        Me._ResultControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ResultControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._ResultControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ResultControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ResultControl_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(552, 26)
        Me._ResultControl_Toolbars_Dock_Area_Right.Name = "_ResultControl_Toolbars_Dock_Area_Right"
        Me._ResultControl_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 126)
        Me._ResultControl_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManagerResult
        '
        '_ResultControl_Toolbars_Dock_Area_Top
        '
        Me._ResultControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ResultControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._ResultControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ResultControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ResultControl_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ResultControl_Toolbars_Dock_Area_Top.Name = "_ResultControl_Toolbars_Dock_Area_Top"
        Me._ResultControl_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(552, 26)
        Me._ResultControl_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManagerResult
        '
        '_ResultControl_Toolbars_Dock_Area_Bottom
        '
        Me._ResultControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ResultControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._ResultControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ResultControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ResultControl_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 152)
        Me._ResultControl_Toolbars_Dock_Area_Bottom.Name = "_ResultControl_Toolbars_Dock_Area_Bottom"
        Me._ResultControl_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(552, 0)
        Me._ResultControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManagerResult
        '
        'ResultControl
        '
        Me.Controls.Add(Me.ResultControl_Fill_Panel)
        Me.Controls.Add(Me._ResultControl_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ResultControl_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ResultControl_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ResultControl_Toolbars_Dock_Area_Bottom)
        Me.Name = "ResultControl"
        Me.Size = New System.Drawing.Size(552, 152)
        CType(Me.UltraToolbarsManagerResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResultControl_Fill_Panel.ResumeLayout(False)
        Me.ResultControl_Fill_Panel.PerformLayout()
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents txtResult As System.Windows.Forms.TextBox

End Class
