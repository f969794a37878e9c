Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win
Imports System.ComponentModel

Partial Public Class Wrapper
    Inherits System.Windows.Forms.Form


#Region " Initialisierung "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_Stylesheet")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_Stylesheet")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("RecentFiles")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewSource_Adapters")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewDestination_Adapters")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSave")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSaveAs")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPrint")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuExit")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_Stylesheet")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_Stylesheet")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSave")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOptions")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Undo")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Cut")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Copy")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Paste")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslAssociation", "")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslEdit", "")
        Dim StateButtonTool3 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslDisplay", "")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Transform")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("File")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Edit")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("View")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("XSL")
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Tools")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuWindow")
        Dim PopupMenuTool10 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("tlbMain")
        Dim PopupMenuTool11 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNew")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_Stylesheet")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSave")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOptions")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Cut")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Copy")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Paste")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Undo")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Redo")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Find")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Format")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_CheckWellformedness")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Validate")
        Dim StateButtonTool4 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslAssociation", "")
        Dim StateButtonTool5 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslEdit", "")
        Dim StateButtonTool6 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslDisplay", "")
        Dim StateButtonTool7 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourceNone", "")
        Dim StateButtonTool8 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetNone", "")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Transform")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_Stylesheet")
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_Stylesheet")
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool12 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewSource_Adapters")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_SourceDoc")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditSourceXML")
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewSrc_NewAdapter")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewSrc_ExistAdapter")
        Dim PopupMenuTool13 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewDestination_Adapters")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_DestDoc")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditTargetXML")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewDest_NewAdapter")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewDest_ExistAdapter")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSave")
        Dim appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSaveAs")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPrint")
        Dim appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuExit")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_SourceDoc")
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_DestDoc")
        Dim appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewSrc_NewAdapter")
        Dim appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewDest_NewAdapter")
        Dim appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewSrc_ExistAdapter")
        Dim appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNewDest_ExistAdapter")
        Dim appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Undo")
        Dim appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Cut")
        Dim appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Copy")
        Dim appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Paste")
        Dim appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Delete")
        Dim appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Find")
        Dim appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool9 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuXSL_MoveAssocMode", "")
        Dim appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Predicate")
        Dim appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_StylesheetParameters")
        Dim appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_ExternFunctions")
        Dim StateButtonTool10 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslAssociation", "")
        Dim appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool11 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslEdit", "")
        Dim appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool12 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslDisplay", "")
        Dim appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool13 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourceNone", "")
        Dim appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool14 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourceTree", "")
        Dim appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool15 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourcePreview", "")
        Dim appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool16 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetNone", "")
        Dim appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool17 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetTree", "")
        Dim appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool18 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetPreview", "")
        Dim appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool19 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTProperties", "")
        Dim appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool20 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTResult", "")
        Dim appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool21 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTDescription", "")
        Dim appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool22 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTFunctions", "")
        Dim appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool23 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTOperators", "")
        Dim appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool24 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTScripts", "")
        Dim appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool25 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuShowHideGrid", "")
        Dim appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Expand")
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandUsedNodes")
        Dim ButtonTool60 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandAll")
        Dim ButtonTool61 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Collapse")
        Dim ButtonTool62 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_CollapseAll")
        Dim PopupMenuTool14 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("RecentFiles")
        Dim PopupMenuTool15 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("ExpandNodes")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Expand")
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandUsedNodes")
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandAll")
        Dim PopupMenuTool16 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("CollapseNodes")
        Dim ButtonTool66 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Collapse")
        Dim ButtonTool67 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_CollapseAll")
        Dim ButtonTool68 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_AddConstant")
        Dim appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool69 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_AddCondition")
        Dim appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool70 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_XSLChoose")
        Dim appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupGalleryTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Operators")
        Dim PopupGalleryTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Functions")
        Dim PopupGalleryTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Scripts")
        Dim ButtonTool71 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Transform")
        Dim appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool72 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuWriteToAdapter")
        Dim appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool73 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_CheckWellformedness")
        Dim appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool74 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Format")
        Dim appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool75 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_AddLayer")
        Dim appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool76 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_DeleteLayer")
        Dim appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool77 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOptions")
        Dim appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool78 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelp_Help")
        Dim appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool79 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTableOfContents")
        Dim appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool80 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuIndex")
        Dim ButtonTool81 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuADKManual")
        Dim appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool82 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuLicense")
        Dim ButtonTool83 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCheckUpdates")
        Dim appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool84 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTechSupport")
        Dim appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool85 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuStartPage")
        Dim appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool86 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAbout")
        Dim PopupMenuTool17 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("File")
        Dim ButtonTool87 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_Stylesheet")
        Dim ButtonTool88 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_XML")
        Dim ButtonTool89 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOpen_Stylesheet")
        Dim PopupMenuTool18 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewSource_Adapters")
        Dim PopupMenuTool19 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNewDestination_Adapters")
        Dim ButtonTool90 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSave")
        Dim ButtonTool91 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuSaveAs")
        Dim ButtonTool92 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPrint")
        Dim ButtonTool93 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPrintPreview")
        Dim ButtonTool94 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuExit")
        Dim PopupMenuTool20 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Edit")
        Dim ButtonTool95 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Undo")
        Dim ButtonTool96 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Redo")
        Dim ButtonTool97 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Cut")
        Dim ButtonTool98 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Copy")
        Dim ButtonTool99 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Paste")
        Dim ButtonTool100 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Delete")
        Dim ButtonTool101 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Find")
        Dim ButtonTool102 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("GoTo")
        Dim StateButtonTool26 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuXSL_MoveAssocMode", "")
        Dim ButtonTool103 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Predicate")
        Dim ButtonTool104 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_StylesheetParameters")
        Dim ButtonTool105 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_ExternFunctions")
        Dim PopupMenuTool21 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("View")
        Dim PopupMenuTool22 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Stylesheet")
        Dim PopupMenuTool23 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Source")
        Dim PopupMenuTool24 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Target")
        Dim StateButtonTool27 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Properties", "")
        Dim StateButtonTool28 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTProperties", "")
        Dim StateButtonTool29 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTResult", "")
        Dim StateButtonTool30 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTDescription", "")
        Dim StateButtonTool31 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTFunctions", "")
        Dim StateButtonTool32 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTOperators", "")
        Dim StateButtonTool33 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("XSLTScripts", "")
        Dim StateButtonTool34 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuShowHideGrid", "")
        Dim ButtonTool106 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Expand")
        Dim ButtonTool107 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandUsedNodes")
        Dim ButtonTool108 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_ExpandAll")
        Dim ButtonTool109 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_Collapse")
        Dim ButtonTool110 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuView_CollapseAll")
        Dim PopupMenuTool25 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("XSL")
        Dim ButtonTool111 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_AddConstant")
        Dim ButtonTool112 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_AddCondition")
        Dim ButtonTool113 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_XSLChoose")
        Dim PopupGalleryTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Operators")
        Dim PopupGalleryTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Functions")
        Dim PopupGalleryTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Scripts")
        Dim PopupMenuTool26 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Tools")
        Dim ButtonTool114 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Transform")
        Dim ButtonTool115 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuWriteToAdapter")
        Dim ButtonTool116 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Format")
        Dim ButtonTool117 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_CheckWellformedness")
        Dim ButtonTool118 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Validate")
        Dim ButtonTool119 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_AddLayer")
        Dim ButtonTool120 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_RenameLayer")
        Dim ButtonTool121 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_DeleteLayer")
        Dim ButtonTool122 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuOptions")
        Dim PopupMenuTool27 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Help")
        Dim ButtonTool123 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuHelp_Help")
        Dim ButtonTool124 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTableOfContents")
        Dim ButtonTool125 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuIndex")
        Dim ButtonTool126 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuADKManual")
        Dim ButtonTool127 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuLicense")
        Dim ButtonTool128 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRegister")
        Dim ButtonTool129 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCheckUpdates")
        Dim ButtonTool130 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTechSupport")
        Dim ButtonTool131 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBuyEasy")
        Dim ButtonTool132 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuStartPage")
        Dim ButtonTool133 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuAbout")
        Dim PopupMenuTool28 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Stylesheet")
        Dim StateButtonTool35 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslAssociation", "")
        Dim StateButtonTool36 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslEdit", "")
        Dim StateButtonTool37 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_XslDisplay", "")
        Dim PopupMenuTool29 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Source")
        Dim StateButtonTool38 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourceNone", "")
        Dim StateButtonTool39 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourceTree", "")
        Dim StateButtonTool40 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_SourcePreview", "")
        Dim PopupMenuTool30 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("Target")
        Dim StateButtonTool41 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetNone", "")
        Dim StateButtonTool42 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetTree", "")
        Dim StateButtonTool43 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("mnuView_TargetPreview", "")
        Dim ButtonTool134 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuTools_RenameLayer")
        Dim appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool135 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditSourceXML")
        Dim ButtonTool136 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("EditTargetXML")
        Dim ButtonTool137 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_XML")
        Dim appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool31 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuNew")
        Dim appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool138 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_Stylesheet")
        Dim ButtonTool139 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuNew_XML")
        Dim ButtonTool140 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuClose")
        Dim ButtonTool141 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuEdit_Redo")
        Dim appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool142 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuXSL_Validate")
        Dim appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool143 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuRegister")
        Dim ButtonTool144 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuBuyEasy")
        Dim StateButtonTool44 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("Properties", "")
        Dim appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool145 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuPrintPreview")
        Dim appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool32 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("mnuWindow")
        Dim ButtonTool146 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuClose")
        Dim ButtonTool147 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCloseAllDocuments")
        Dim ButtonTool148 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCloseOtherDocuments")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("mnuSeparator")
        Dim MdiWindowListTool1 As Infragistics.Win.UltraWinToolbars.MdiWindowListTool = New Infragistics.Win.UltraWinToolbars.MdiWindowListTool("MDIWindowListTool1")
        Dim MdiWindowListTool2 As Infragistics.Win.UltraWinToolbars.MdiWindowListTool = New Infragistics.Win.UltraWinToolbars.MdiWindowListTool("MDIWindowListTool1")
        Dim ButtonTool149 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCloseOtherDocuments")
        Dim ButtonTool150 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mnuCloseAllDocuments")
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("mnuSeparator")
        Dim ButtonTool151 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("GoTo")
        Dim appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wrapper))
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim UltraStatusPanel2 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Me.UltraTabbedMdiManager1 = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.imlBoxes16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me._Wrapper_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Wrapper_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Wrapper_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._Wrapper_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._WrapperUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._WrapperUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._WrapperUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._WrapperUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea
        Me._WrapperAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl
        Me.imlTools = New System.Windows.Forms.ImageList(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabbedMdiManager1
        '
        Me.UltraTabbedMdiManager1.MdiParent = Me
        appearance1.FontData.BoldAsString = "True"
        Me.UltraTabbedMdiManager1.TabSettings.ActiveTabAppearance = appearance1
        Me.UltraTabbedMdiManager1.ViewStyle = Infragistics.Win.UltraWinTabbedMdi.ViewStyle.Office2007
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.ImageListSmall = Me.imlBoxes16x16
        Me.UltraToolbarsManager1.Office2007UICompatibility = False
        Me.UltraToolbarsManager1.Ribbon.ApplicationMenu.ToolAreaLeft.Settings.ShowToolTips = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.Ribbon.ApplicationMenu.ToolAreaLeft.Settings.UseLargeImages = Infragistics.Win.DefaultableBoolean.[False]
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        ButtonTool6.InstanceProps.IsFirstInGroup = True
        Me.UltraToolbarsManager1.Ribbon.ApplicationMenu.ToolAreaLeft.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6})
        Me.UltraToolbarsManager1.Ribbon.ApplicationMenuButtonImage = My.Resources.Resources.XslEasy
        Me.UltraToolbarsManager1.Ribbon.Caption = "xsl:easy"
        Me.UltraToolbarsManager1.Ribbon.GroupSettings.CanCollapse = Infragistics.Win.DefaultableBoolean.[False]
        ButtonTool10.InstanceProps.IsFirstInGroup = True
        ButtonTool11.InstanceProps.IsFirstInGroup = True
        ButtonTool12.InstanceProps.IsFirstInGroup = True
        StateButtonTool1.Checked = True
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool15.InstanceProps.IsFirstInGroup = True
        Me.UltraToolbarsManager1.Ribbon.QuickAccessToolbar.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11, ButtonTool12, ButtonTool13, ButtonTool14, StateButtonTool1, StateButtonTool2, StateButtonTool3, ButtonTool15})
        Me.UltraToolbarsManager1.RuntimeCustomizationOptions = CType(15, Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions)
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowShortcutsInToolTips = True
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        '
        'UltraToolbarsManager1.Toolbars
        '
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.Settings.AllowCustomize = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.GrabHandleStyle = Infragistics.Win.UltraWinToolbars.GrabHandleStyle.None
        UltraToolbar1.Text = "Main Menu"
        UltraToolbar1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool4, PopupMenuTool5, PopupMenuTool6, PopupMenuTool7, PopupMenuTool8, PopupMenuTool9, PopupMenuTool10})
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.Text = "Main Toolbar"
        ButtonTool18.InstanceProps.IsFirstInGroup = True
        ButtonTool19.InstanceProps.IsFirstInGroup = True
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        ButtonTool24.InstanceProps.IsFirstInGroup = True
        StateButtonTool4.Checked = True
        StateButtonTool4.InstanceProps.IsFirstInGroup = True
        StateButtonTool7.Checked = True
        StateButtonTool7.InstanceProps.IsFirstInGroup = True
        StateButtonTool8.Checked = True
        ButtonTool28.InstanceProps.IsFirstInGroup = True
        UltraToolbar2.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool11, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, StateButtonTool4, StateButtonTool5, StateButtonTool6, StateButtonTool7, StateButtonTool8, ButtonTool28})
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        '
        'UltraToolbarsManager1.Tools
        '
        appearance2.Image = My.Resources.Resources.XSL
        ButtonTool29.SharedProps.AppearancesSmall.Appearance = appearance2
        ButtonTool29.SharedProps.Caption = "New Stylesheet"
        ButtonTool29.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        appearance3.Image = My.Resources.Resources.open
        ButtonTool30.SharedProps.AppearancesSmall.Appearance = appearance3
        ButtonTool30.SharedProps.Caption = "Open ..."
        ButtonTool30.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        PopupMenuTool12.SharedProps.Caption = "Source"
        PopupMenuTool12.SharedProps.Enabled = False
        ButtonTool33.InstanceProps.IsFirstInGroup = True
        PopupMenuTool12.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34})
        PopupMenuTool13.SharedProps.Caption = "Target"
        PopupMenuTool13.SharedProps.Enabled = False
        ButtonTool37.InstanceProps.IsFirstInGroup = True
        PopupMenuTool13.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool35, ButtonTool36, ButtonTool37, ButtonTool38})
        appearance4.Image = My.Resources.Resources.save
        ButtonTool39.SharedProps.AppearancesSmall.Appearance = appearance4
        ButtonTool39.SharedProps.Caption = "Save"
        ButtonTool39.SharedProps.Enabled = False
        ButtonTool39.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        ButtonTool40.SharedProps.Caption = "Save As ..."
        ButtonTool40.SharedProps.Enabled = False
        ButtonTool40.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        appearance5.Image = My.Resources.Resources.print
        ButtonTool41.SharedProps.AppearancesSmall.Appearance = appearance5
        ButtonTool41.SharedProps.Caption = "Print ..."
        ButtonTool41.SharedProps.Enabled = False
        ButtonTool41.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        ButtonTool42.SharedProps.Caption = "Exit"
        ButtonTool42.SharedProps.Shortcut = System.Windows.Forms.Shortcut.AltF4
        appearance6.Image = My.Resources.Resources.open
        ButtonTool43.SharedProps.AppearancesSmall.Appearance = appearance6
        ButtonTool43.SharedProps.Caption = "Open ..."
        appearance7.Image = My.Resources.Resources.open_2
        ButtonTool44.SharedProps.AppearancesSmall.Appearance = appearance7
        ButtonTool44.SharedProps.Caption = "Open ..."
        appearance8.Image = My.Resources.Resources.newadapter
        ButtonTool45.SharedProps.AppearancesSmall.Appearance = appearance8
        ButtonTool45.SharedProps.Caption = "Configure New Adapter ..."
        appearance9.Image = My.Resources.Resources.newadapter
        ButtonTool46.SharedProps.AppearancesSmall.Appearance = appearance9
        ButtonTool46.SharedProps.Caption = "Configure New Adapter ..."
        appearance10.Image = My.Resources.Resources.edit_adapter
        ButtonTool47.SharedProps.AppearancesSmall.Appearance = appearance10
        ButtonTool47.SharedProps.Caption = "Edit Adapter Configuration ..."
        ButtonTool47.SharedProps.Enabled = False
        appearance11.Image = My.Resources.Resources.edit_adapter_2
        ButtonTool48.SharedProps.AppearancesSmall.Appearance = appearance11
        ButtonTool48.SharedProps.Caption = "Edit Adapter Configuration ..."
        ButtonTool48.SharedProps.Enabled = False
        appearance12.Image = My.Resources.Resources.undo
        ButtonTool49.SharedProps.AppearancesSmall.Appearance = appearance12
        ButtonTool49.SharedProps.Caption = "Undo"
        ButtonTool49.SharedProps.Enabled = False
        ButtonTool49.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        appearance13.Image = My.Resources.Resources.cut
        ButtonTool50.SharedProps.AppearancesSmall.Appearance = appearance13
        ButtonTool50.SharedProps.Caption = "Cut"
        ButtonTool50.SharedProps.Enabled = False
        ButtonTool50.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        appearance14.Image = My.Resources.Resources.copy
        ButtonTool51.SharedProps.AppearancesSmall.Appearance = appearance14
        ButtonTool51.SharedProps.Caption = "Copy"
        ButtonTool51.SharedProps.Enabled = False
        ButtonTool51.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        appearance15.Image = My.Resources.Resources.paste
        ButtonTool52.SharedProps.AppearancesSmall.Appearance = appearance15
        ButtonTool52.SharedProps.Caption = "Paste"
        ButtonTool52.SharedProps.Enabled = False
        ButtonTool52.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        appearance16.Image = My.Resources.Resources.delete
        ButtonTool53.SharedProps.AppearancesSmall.Appearance = appearance16
        ButtonTool53.SharedProps.Caption = "Delete"
        ButtonTool53.SharedProps.Shortcut = System.Windows.Forms.Shortcut.Del
        appearance17.Image = My.Resources.Resources.find
        ButtonTool54.SharedProps.AppearancesSmall.Appearance = appearance17
        ButtonTool54.SharedProps.Caption = "Find/Replace"
        ButtonTool54.SharedProps.Enabled = False
        ButtonTool54.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        appearance18.Image = My.Resources.Resources.moveboxes
        StateButtonTool9.SharedProps.AppearancesSmall.Appearance = appearance18
        StateButtonTool9.SharedProps.Caption = "Move Boxes"
        StateButtonTool9.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        appearance19.Image = My.Resources.Resources.predicates
        ButtonTool55.SharedProps.AppearancesSmall.Appearance = appearance19
        ButtonTool55.SharedProps.Caption = "Predicate"
        appearance20.Image = My.Resources.Resources.stylesheetparameters2
        ButtonTool56.SharedProps.AppearancesSmall.Appearance = appearance20
        ButtonTool56.SharedProps.Caption = "Stylesheet Parameters"
        ButtonTool57.SharedProps.Caption = "User Defined Scripts ..."
        StateButtonTool10.Checked = True
        appearance21.Image = My.Resources.Resources.mapping
        StateButtonTool10.SharedProps.AppearancesSmall.Appearance = appearance21
        StateButtonTool10.SharedProps.Caption = "Mapping"
        StateButtonTool10.SharedProps.Enabled = False
        StateButtonTool10.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F5
        appearance22.Image = My.Resources.Resources.source
        StateButtonTool11.SharedProps.AppearancesSmall.Appearance = appearance22
        StateButtonTool11.SharedProps.Caption = "Source"
        StateButtonTool11.SharedProps.Enabled = False
        StateButtonTool11.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F6
        appearance23.Image = My.Resources.Resources.preview
        StateButtonTool12.SharedProps.AppearancesSmall.Appearance = appearance23
        StateButtonTool12.SharedProps.Caption = "Preview"
        StateButtonTool12.SharedProps.Enabled = False
        StateButtonTool12.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F7
        StateButtonTool13.Checked = True
        appearance24.Image = My.Resources.Resources.collapseleft
        StateButtonTool13.SharedProps.AppearancesSmall.Appearance = appearance24
        StateButtonTool13.SharedProps.Caption = "Show source panel"
        StateButtonTool13.SharedProps.Enabled = False
        StateButtonTool14.Checked = True
        appearance25.Image = My.Resources.Resources.nodeview
        StateButtonTool14.SharedProps.AppearancesSmall.Appearance = appearance25
        StateButtonTool14.SharedProps.Caption = "Node View"
        appearance26.Image = My.Resources.Resources.preview1
        StateButtonTool15.SharedProps.AppearancesSmall.Appearance = appearance26
        StateButtonTool15.SharedProps.Caption = "Preview"
        StateButtonTool16.Checked = True
        appearance27.Image = My.Resources.Resources.collapseright
        StateButtonTool16.SharedProps.AppearancesSmall.Appearance = appearance27
        StateButtonTool16.SharedProps.Caption = "Show target panel"
        StateButtonTool16.SharedProps.Enabled = False
        StateButtonTool17.Checked = True
        appearance28.Image = My.Resources.Resources.nodeview1
        StateButtonTool17.SharedProps.AppearancesSmall.Appearance = appearance28
        StateButtonTool17.SharedProps.Caption = "Node View"
        appearance29.Image = My.Resources.Resources.preview2
        StateButtonTool18.SharedProps.AppearancesSmall.Appearance = appearance29
        StateButtonTool18.SharedProps.Caption = "Preview"
        StateButtonTool19.Checked = True
        appearance30.Image = My.Resources.Resources.stylesheetparameters1
        StateButtonTool19.SharedProps.AppearancesSmall.Appearance = appearance30
        StateButtonTool19.SharedProps.Caption = "Stylesheet Parameters"
        StateButtonTool19.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF3
        StateButtonTool20.Checked = True
        appearance31.Image = My.Resources.Resources.result1
        StateButtonTool20.SharedProps.AppearancesSmall.Appearance = appearance31
        StateButtonTool20.SharedProps.Caption = "Result"
        StateButtonTool20.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF4
        StateButtonTool21.Checked = True
        appearance32.Image = My.Resources.Resources.description1
        StateButtonTool21.SharedProps.AppearancesSmall.Appearance = appearance32
        StateButtonTool21.SharedProps.Caption = "Description"
        StateButtonTool21.SharedProps.Enabled = False
        StateButtonTool21.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF5
        StateButtonTool22.Checked = True
        appearance33.Image = My.Resources.Resources.functions
        StateButtonTool22.SharedProps.AppearancesSmall.Appearance = appearance33
        StateButtonTool22.SharedProps.Caption = "Functions"
        StateButtonTool22.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF6
        StateButtonTool23.Checked = True
        appearance34.Image = My.Resources.Resources.operators
        StateButtonTool23.SharedProps.AppearancesSmall.Appearance = appearance34
        StateButtonTool23.SharedProps.Caption = "Operators"
        StateButtonTool23.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF7
        StateButtonTool24.Checked = True
        appearance35.Image = My.Resources.Resources.scripts
        StateButtonTool24.SharedProps.AppearancesSmall.Appearance = appearance35
        StateButtonTool24.SharedProps.Caption = "Scripts"
        StateButtonTool24.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF8
        appearance36.Image = My.Resources.Resources.grid
        StateButtonTool25.SharedProps.AppearancesSmall.Appearance = appearance36
        StateButtonTool25.SharedProps.Caption = "Grid"
        StateButtonTool25.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftG
        ButtonTool58.SharedProps.Caption = "Expand Child Nodes"
        ButtonTool59.SharedProps.Caption = "Expand Used Nodes"
        ButtonTool60.SharedProps.Caption = "Expand All"
        ButtonTool61.SharedProps.Caption = "Collapse Child Nodes"
        ButtonTool62.SharedProps.Caption = "Collapse All"
        PopupMenuTool14.SharedProps.Caption = "Recent Stylesheets"
        PopupMenuTool15.SharedProps.Caption = "Expand Nodes"
        PopupMenuTool15.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool63, ButtonTool64, ButtonTool65})
        PopupMenuTool16.SharedProps.Caption = "Collapse Nodes"
        PopupMenuTool16.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool66, ButtonTool67})
        appearance37.Image = My.Resources.Resources.Mapper_Constant
        ButtonTool68.SharedProps.AppearancesLarge.Appearance = appearance37
        appearance38.Image = My.Resources.Resources.Mapper_Constant1
        ButtonTool68.SharedProps.AppearancesSmall.Appearance = appearance38
        ButtonTool68.SharedProps.Caption = "Constant"
        appearance39.Image = My.Resources.Resources.Mapper_xslif
        ButtonTool69.SharedProps.AppearancesLarge.Appearance = appearance39
        appearance40.Image = My.Resources.Resources.Mapper_xsl_if
        ButtonTool69.SharedProps.AppearancesSmall.Appearance = appearance40
        ButtonTool69.SharedProps.Caption = "xsl:if"
        appearance41.Image = My.Resources.Resources.Mapper_xslchoose
        ButtonTool70.SharedProps.AppearancesLarge.Appearance = appearance41
        appearance42.Image = My.Resources.Resources.Mapper_xsl_choose
        ButtonTool70.SharedProps.AppearancesSmall.Appearance = appearance42
        ButtonTool70.SharedProps.Caption = "xsl:choose"
        PopupGalleryTool1.SharedProps.Caption = "Operators"
        PopupGalleryTool2.SharedProps.Caption = "Functions"
        PopupGalleryTool3.SharedProps.Caption = "Scripts"
        appearance43.Image = My.Resources.Resources.transform
        ButtonTool71.SharedProps.AppearancesSmall.Appearance = appearance43
        ButtonTool71.SharedProps.Caption = "Transform"
        ButtonTool71.SharedProps.Enabled = False
        ButtonTool71.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F10
        appearance44.Image = My.Resources.Resources.exporttoadapter
        ButtonTool72.SharedProps.AppearancesSmall.Appearance = appearance44
        ButtonTool72.SharedProps.Caption = "Export To Target Adapter"
        ButtonTool72.SharedProps.Enabled = False
        appearance45.Image = My.Resources.Resources.checkwellformed
        ButtonTool73.SharedProps.AppearancesSmall.Appearance = appearance45
        ButtonTool73.SharedProps.Caption = "Check Well-Formed"
        ButtonTool73.SharedProps.Enabled = False
        ButtonTool73.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F8
        appearance46.Image = My.Resources.Resources.indent
        ButtonTool74.SharedProps.AppearancesSmall.Appearance = appearance46
        ButtonTool74.SharedProps.Caption = "Indent"
        ButtonTool74.SharedProps.Enabled = False
        ButtonTool74.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        appearance47.Image = My.Resources.Resources.addlayer
        ButtonTool75.SharedProps.AppearancesSmall.Appearance = appearance47
        ButtonTool75.SharedProps.Caption = "Add Layer"
        ButtonTool75.SharedProps.Enabled = False
        appearance48.Image = My.Resources.Resources.deletelayer
        ButtonTool76.SharedProps.AppearancesSmall.Appearance = appearance48
        ButtonTool76.SharedProps.Caption = "Delete Layer"
        ButtonTool76.SharedProps.Enabled = False
        appearance49.Image = My.Resources.Resources.options
        ButtonTool77.SharedProps.AppearancesSmall.Appearance = appearance49
        ButtonTool77.SharedProps.Caption = "Options "
        appearance50.Image = My.Resources.Resources.help
        ButtonTool78.SharedProps.AppearancesSmall.Appearance = appearance50
        ButtonTool78.SharedProps.Caption = "Help"
        ButtonTool78.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F1
        appearance51.Image = My.Resources.Resources.contents
        ButtonTool79.SharedProps.AppearancesSmall.Appearance = appearance51
        ButtonTool79.SharedProps.Caption = "Contents"
        ButtonTool79.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        ButtonTool80.SharedProps.Caption = "Index"
        appearance52.Image = My.Resources.Resources.adk
        ButtonTool81.SharedProps.AppearancesSmall.Appearance = appearance52
        ButtonTool81.SharedProps.Caption = "Adapter Developer Manual"
        ButtonTool82.SharedProps.Caption = "View License Agreement"
        appearance53.Image = My.Resources.Resources.checkforupdates
        ButtonTool83.SharedProps.AppearancesSmall.Appearance = appearance53
        ButtonTool83.SharedProps.Caption = "Check For Updates ..."
        appearance54.Image = My.Resources.Resources.techsupport
        ButtonTool84.SharedProps.AppearancesSmall.Appearance = appearance54
        ButtonTool84.SharedProps.Caption = "Technical Support ..."
        appearance55.Image = My.Resources.Resources.startpage
        ButtonTool85.SharedProps.AppearancesSmall.Appearance = appearance55
        ButtonTool85.SharedProps.Caption = "xsl:easy Start Page"
        ButtonTool86.SharedProps.Caption = "About"
        PopupMenuTool17.SharedProps.Caption = "&File"
        ButtonTool90.InstanceProps.IsFirstInGroup = True
        ButtonTool92.InstanceProps.IsFirstInGroup = True
        ButtonTool94.InstanceProps.IsFirstInGroup = True
        PopupMenuTool17.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool87, ButtonTool88, ButtonTool89, PopupMenuTool18, PopupMenuTool19, ButtonTool90, ButtonTool91, ButtonTool92, ButtonTool93, ButtonTool94})
        PopupMenuTool20.SharedProps.Caption = "&Edit"
        PopupMenuTool20.SharedProps.Enabled = False
        ButtonTool97.InstanceProps.IsFirstInGroup = True
        ButtonTool101.InstanceProps.IsFirstInGroup = True
        StateButtonTool26.InstanceProps.IsFirstInGroup = True
        ButtonTool103.InstanceProps.IsFirstInGroup = True
        PopupMenuTool20.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool95, ButtonTool96, ButtonTool97, ButtonTool98, ButtonTool99, ButtonTool100, ButtonTool101, ButtonTool102, StateButtonTool26, ButtonTool103, ButtonTool104, ButtonTool105})
        PopupMenuTool21.SharedProps.Caption = "&View"
        PopupMenuTool21.SharedProps.Enabled = False
        StateButtonTool27.Checked = True
        StateButtonTool27.InstanceProps.IsFirstInGroup = True
        StateButtonTool28.Checked = True
        StateButtonTool29.Checked = True
        StateButtonTool30.Checked = True
        StateButtonTool31.Checked = True
        StateButtonTool32.Checked = True
        StateButtonTool33.Checked = True
        ButtonTool106.InstanceProps.IsFirstInGroup = True
        PopupMenuTool21.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool22, PopupMenuTool23, PopupMenuTool24, StateButtonTool27, StateButtonTool28, StateButtonTool29, StateButtonTool30, StateButtonTool31, StateButtonTool32, StateButtonTool33, StateButtonTool34, ButtonTool106, ButtonTool107, ButtonTool108, ButtonTool109, ButtonTool110})
        PopupMenuTool25.SharedProps.Caption = "&XSL"
        PopupMenuTool25.SharedProps.Enabled = False
        PopupGalleryTool4.InstanceProps.IsFirstInGroup = True
        PopupMenuTool25.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool111, ButtonTool112, ButtonTool113, PopupGalleryTool4, PopupGalleryTool5, PopupGalleryTool6})
        PopupMenuTool26.SharedProps.Caption = "&Tools"
        ButtonTool116.InstanceProps.IsFirstInGroup = True
        ButtonTool119.InstanceProps.IsFirstInGroup = True
        ButtonTool122.InstanceProps.IsFirstInGroup = True
        PopupMenuTool26.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool114, ButtonTool115, ButtonTool116, ButtonTool117, ButtonTool118, ButtonTool119, ButtonTool120, ButtonTool121, ButtonTool122})
        PopupMenuTool27.SharedProps.Caption = "&Help"
        ButtonTool124.InstanceProps.IsFirstInGroup = True
        ButtonTool126.InstanceProps.IsFirstInGroup = True
        ButtonTool127.InstanceProps.IsFirstInGroup = True
        ButtonTool129.InstanceProps.IsFirstInGroup = True
        ButtonTool132.InstanceProps.IsFirstInGroup = True
        ButtonTool133.InstanceProps.IsFirstInGroup = True
        PopupMenuTool27.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool123, ButtonTool124, ButtonTool125, ButtonTool126, ButtonTool127, ButtonTool128, ButtonTool129, ButtonTool130, ButtonTool131, ButtonTool132, ButtonTool133})
        PopupMenuTool28.SharedProps.Caption = "&Stylesheet"
        StateButtonTool35.Checked = True
        PopupMenuTool28.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool35, StateButtonTool36, StateButtonTool37})
        PopupMenuTool29.SharedProps.Caption = "&Source"
        StateButtonTool38.Checked = True
        StateButtonTool39.Checked = True
        StateButtonTool39.InstanceProps.IsFirstInGroup = True
        PopupMenuTool29.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool38, StateButtonTool39, StateButtonTool40})
        PopupMenuTool30.SharedProps.Caption = "&Target"
        StateButtonTool41.Checked = True
        StateButtonTool42.Checked = True
        StateButtonTool42.InstanceProps.IsFirstInGroup = True
        PopupMenuTool30.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool41, StateButtonTool42, StateButtonTool43})
        appearance56.Image = My.Resources.Resources.renamelayer
        ButtonTool134.SharedProps.AppearancesSmall.Appearance = appearance56
        ButtonTool134.SharedProps.Caption = "Rename Layer"
        ButtonTool134.SharedProps.Enabled = False
        ButtonTool135.SharedProps.Caption = "Edit ..."
        ButtonTool136.SharedProps.Caption = "Edit ..."
        appearance57.Image = My.Resources.Resources.XML
        ButtonTool137.SharedProps.AppearancesSmall.Appearance = appearance57
        ButtonTool137.SharedProps.Caption = "New XML"
        ButtonTool137.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftN
        appearance58.Image = My.Resources.Resources.new_document
        PopupMenuTool31.SharedProps.AppearancesSmall.Appearance = appearance58
        PopupMenuTool31.SharedProps.Caption = "New"
        PopupMenuTool31.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        PopupMenuTool31.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool138, ButtonTool139})
        ButtonTool140.SharedProps.Caption = "Close Document"
        ButtonTool140.SharedProps.Enabled = False
        ButtonTool140.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlF4
        appearance59.Image = My.Resources.Resources.redo
        ButtonTool141.SharedProps.AppearancesSmall.Appearance = appearance59
        ButtonTool141.SharedProps.Caption = "Redo"
        ButtonTool141.SharedProps.Enabled = False
        ButtonTool141.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        appearance60.Image = My.Resources.Resources.validate
        ButtonTool142.SharedProps.AppearancesSmall.Appearance = appearance60
        ButtonTool142.SharedProps.Caption = "Validate"
        ButtonTool142.SharedProps.Enabled = False
        ButtonTool142.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F9
        ButtonTool143.SharedProps.Caption = "Registration Data ..."
        ButtonTool144.SharedProps.Caption = "Buy xsl:easy Now ..."
        StateButtonTool44.Checked = True
        appearance61.Image = My.Resources.Resources.properties1
        StateButtonTool44.SharedProps.AppearancesSmall.Appearance = appearance61
        StateButtonTool44.SharedProps.Caption = "Properties"
        StateButtonTool44.SharedProps.Shortcut = System.Windows.Forms.Shortcut.ShiftF2
        appearance62.Image = My.Resources.Resources.printpreview
        ButtonTool145.SharedProps.AppearancesSmall.Appearance = appearance62
        ButtonTool145.SharedProps.Caption = "Print Preview ..."
        ButtonTool145.SharedProps.Enabled = False
        PopupMenuTool32.SharedProps.Caption = "&Window"
        LabelTool1.InstanceProps.IsFirstInGroup = True
        PopupMenuTool32.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool146, ButtonTool147, ButtonTool148, LabelTool1, MdiWindowListTool1})
        MdiWindowListTool2.SharedProps.Caption = "MDIWindowListTool1"
        ButtonTool149.SharedProps.Caption = "Close Other Documents"
        ButtonTool150.SharedProps.Caption = "Close All Documents"
        LabelTool2.SharedProps.Caption = "Documents:"
        LabelTool2.SharedProps.Enabled = False
        appearance63.Image = My.Resources.Resources._goto
        ButtonTool151.SharedProps.AppearancesSmall.Appearance = appearance63
        ButtonTool151.SharedProps.Caption = "&Go To ..."
        ButtonTool151.SharedProps.Enabled = False
        ButtonTool151.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool29, ButtonTool30, PopupMenuTool12, PopupMenuTool13, ButtonTool39, ButtonTool40, ButtonTool41, ButtonTool42, ButtonTool43, ButtonTool44, ButtonTool45, ButtonTool46, ButtonTool47, ButtonTool48, ButtonTool49, ButtonTool50, ButtonTool51, ButtonTool52, ButtonTool53, ButtonTool54, StateButtonTool9, ButtonTool55, ButtonTool56, ButtonTool57, StateButtonTool10, StateButtonTool11, StateButtonTool12, StateButtonTool13, StateButtonTool14, StateButtonTool15, StateButtonTool16, StateButtonTool17, StateButtonTool18, StateButtonTool19, StateButtonTool20, StateButtonTool21, StateButtonTool22, StateButtonTool23, StateButtonTool24, StateButtonTool25, ButtonTool58, ButtonTool59, ButtonTool60, ButtonTool61, ButtonTool62, PopupMenuTool14, PopupMenuTool15, PopupMenuTool16, ButtonTool68, ButtonTool69, ButtonTool70, PopupGalleryTool1, PopupGalleryTool2, PopupGalleryTool3, ButtonTool71, ButtonTool72, ButtonTool73, ButtonTool74, ButtonTool75, ButtonTool76, ButtonTool77, ButtonTool78, ButtonTool79, ButtonTool80, ButtonTool81, ButtonTool82, ButtonTool83, ButtonTool84, ButtonTool85, ButtonTool86, PopupMenuTool17, PopupMenuTool20, PopupMenuTool21, PopupMenuTool25, PopupMenuTool26, PopupMenuTool27, PopupMenuTool28, PopupMenuTool29, PopupMenuTool30, ButtonTool134, ButtonTool135, ButtonTool136, ButtonTool137, PopupMenuTool31, ButtonTool140, ButtonTool141, ButtonTool142, ButtonTool143, ButtonTool144, StateButtonTool44, ButtonTool145, PopupMenuTool32, MdiWindowListTool2, ButtonTool149, ButtonTool150, LabelTool2, ButtonTool151})
        '
        'imlBoxes16x16
        '
        Me.imlBoxes16x16.ImageStream = CType(ComponentResourceManager.GetObject("imlBoxes16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlBoxes16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.imlBoxes16x16.Images.SetKeyName(0, "Mapper_Adding.png")
        Me.imlBoxes16x16.Images.SetKeyName(1, "Mapper_Subtraction.ico")
        Me.imlBoxes16x16.Images.SetKeyName(2, "Mapper_Multiply.ico")
        Me.imlBoxes16x16.Images.SetKeyName(3, "Mapper_Divide.ico")
        Me.imlBoxes16x16.Images.SetKeyName(4, "Mapper_Equal.ico")
        Me.imlBoxes16x16.Images.SetKeyName(5, "Mapper_GreaterOrEqual.ico")
        Me.imlBoxes16x16.Images.SetKeyName(6, "Mapper_Greater.ico")
        Me.imlBoxes16x16.Images.SetKeyName(7, "Mapper_Less.ico")
        Me.imlBoxes16x16.Images.SetKeyName(8, "Mapper_LessOrEqual.ico")
        Me.imlBoxes16x16.Images.SetKeyName(9, "Mapper_NotEqual.ico")
        Me.imlBoxes16x16.Images.SetKeyName(10, "Mapper_Or.ico")
        Me.imlBoxes16x16.Images.SetKeyName(11, "Mapper_And.ico")
        Me.imlBoxes16x16.Images.SetKeyName(12, "Mapper_Mod.ico")
        Me.imlBoxes16x16.Images.SetKeyName(13, "Mapper_Last.ico")
        Me.imlBoxes16x16.Images.SetKeyName(14, "Mapper_Position.ico")
        Me.imlBoxes16x16.Images.SetKeyName(15, "Mapper_Boolean.ico")
        Me.imlBoxes16x16.Images.SetKeyName(16, "Mapper_Ceiling.ico")
        Me.imlBoxes16x16.Images.SetKeyName(17, "Mapper_Concat.ico")
        Me.imlBoxes16x16.Images.SetKeyName(18, "Mapper_Contains.ico")
        Me.imlBoxes16x16.Images.SetKeyName(19, "Mapper_Count.ico")
        Me.imlBoxes16x16.Images.SetKeyName(20, "Mapper_Floor.ico")
        Me.imlBoxes16x16.Images.SetKeyName(21, "Mapper_Format-number.ico")
        Me.imlBoxes16x16.Images.SetKeyName(22, "Mapper_Name.ico")
        Me.imlBoxes16x16.Images.SetKeyName(23, "Mapper_Normalize-space.ico")
        Me.imlBoxes16x16.Images.SetKeyName(24, "Mapper_Not.ico")
        Me.imlBoxes16x16.Images.SetKeyName(25, "Mapper_Number.ico")
        Me.imlBoxes16x16.Images.SetKeyName(26, "Mapper_Round.ico")
        Me.imlBoxes16x16.Images.SetKeyName(27, "Mapper_start-with.ico")
        Me.imlBoxes16x16.Images.SetKeyName(28, "Mapper_String.ico")
        Me.imlBoxes16x16.Images.SetKeyName(29, "Mapper_String-length.ico")
        Me.imlBoxes16x16.Images.SetKeyName(30, "Mapper_Substring.ico")
        Me.imlBoxes16x16.Images.SetKeyName(31, "Mapper_Substring-after.ico")
        Me.imlBoxes16x16.Images.SetKeyName(32, "Mapper_Substring-before.ico")
        Me.imlBoxes16x16.Images.SetKeyName(33, "Mapper_Sum.ico")
        Me.imlBoxes16x16.Images.SetKeyName(34, "Mapper_Translate.ico")
        Me.imlBoxes16x16.Images.SetKeyName(35, "Mapper_key.ico")
        Me.imlBoxes16x16.Images.SetKeyName(36, "Mapper_id.ico")
        Me.imlBoxes16x16.Images.SetKeyName(37, "Mapper_system-property.ico")
        Me.imlBoxes16x16.Images.SetKeyName(38, "Mapper_generate-id.ico")
        Me.imlBoxes16x16.Images.SetKeyName(39, "Mapper_true.ico")
        Me.imlBoxes16x16.Images.SetKeyName(40, "Mapper_false.ico")
        Me.imlBoxes16x16.Images.SetKeyName(41, "Mapper_namespaceURI.ico")
        Me.imlBoxes16x16.Images.SetKeyName(42, "Mapper_function-available.ico")
        Me.imlBoxes16x16.Images.SetKeyName(43, "Mapper_element-available.ico")
        Me.imlBoxes16x16.Images.SetKeyName(44, "Mapper_lang.ico")
        Me.imlBoxes16x16.Images.SetKeyName(45, "Mapper_local-name.ico")
        Me.imlBoxes16x16.Images.SetKeyName(46, "Mapper_unparsed-entity-uri.ico")
        Me.imlBoxes16x16.Images.SetKeyName(47, "Mapper_ScriptAsc.ico")
        Me.imlBoxes16x16.Images.SetKeyName(48, "Mapper_ScriptChr.ico")
        Me.imlBoxes16x16.Images.SetKeyName(49, "Mapper_ScriptHex.ico")
        Me.imlBoxes16x16.Images.SetKeyName(50, "Mapper_ScriptOct.ico")
        Me.imlBoxes16x16.Images.SetKeyName(51, "Mapper_ScriptAddDays.ico")
        Me.imlBoxes16x16.Images.SetKeyName(52, "Mapper_ScriptCurrentDate.ico")
        Me.imlBoxes16x16.Images.SetKeyName(53, "Mapper_ScriptCurrentTime.ico")
        Me.imlBoxes16x16.Images.SetKeyName(54, "Mapper_ScriptCurrentDateAndTime.ico")
        Me.imlBoxes16x16.Images.SetKeyName(55, "Mapper_ScriptAndForAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(56, "Mapper_ScriptOrForAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(57, "Mapper_ScriptIsDate.ico")
        Me.imlBoxes16x16.Images.SetKeyName(58, "Mapper_ScriptIsString.ico")
        Me.imlBoxes16x16.Images.SetKeyName(59, "Mapper_ScriptIsNumeric.ico")
        Me.imlBoxes16x16.Images.SetKeyName(60, "Mapper_ScriptArcTan.ico")
        Me.imlBoxes16x16.Images.SetKeyName(61, "Mapper_ScriptCos.ico")
        Me.imlBoxes16x16.Images.SetKeyName(62, "Mapper_ScriptExp10.ico")
        Me.imlBoxes16x16.Images.SetKeyName(63, "Mapper_ScriptExpE.ico")
        Me.imlBoxes16x16.Images.SetKeyName(64, "Mapper_ScriptLn.ico")
        Me.imlBoxes16x16.Images.SetKeyName(65, "Mapper_ScriptLog10.ico")
        Me.imlBoxes16x16.Images.SetKeyName(66, "Mapper_ScriptLogN.ico")
        Me.imlBoxes16x16.Images.SetKeyName(67, "Mapper_ScriptPower.ico")
        Me.imlBoxes16x16.Images.SetKeyName(68, "Mapper_ScriptSin.ico")
        Me.imlBoxes16x16.Images.SetKeyName(69, "Mapper_ScriptTan.ico")
        Me.imlBoxes16x16.Images.SetKeyName(70, "Mapper_ScriptAbs.ico")
        Me.imlBoxes16x16.Images.SetKeyName(71, "Mapper_ScriptAddAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(72, "Mapper_ScriptInt.ico")
        Me.imlBoxes16x16.Images.SetKeyName(73, "Mapper_ScriptMax.ico")
        Me.imlBoxes16x16.Images.SetKeyName(74, "Mapper_ScriptMin.ico")
        Me.imlBoxes16x16.Images.SetKeyName(75, "Mapper_ScriptMultiplyAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(76, "Mapper_ScriptRound.ico")
        Me.imlBoxes16x16.Images.SetKeyName(77, "Mapper_ScriptSqrt.ico")
        Me.imlBoxes16x16.Images.SetKeyName(78, "Mapper_ScriptSubtractAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(79, "Mapper_ScriptConcatAll.ico")
        Me.imlBoxes16x16.Images.SetKeyName(80, "Mapper_ScriptGetSubStringPosition.ico")
        Me.imlBoxes16x16.Images.SetKeyName(81, "Mapper_ScriptLCase.ico")
        Me.imlBoxes16x16.Images.SetKeyName(82, "Mapper_ScriptLeft.ico")
        Me.imlBoxes16x16.Images.SetKeyName(83, "Mapper_ScriptLTrim.ico")
        Me.imlBoxes16x16.Images.SetKeyName(84, "Mapper_ScriptRight.ico")
        Me.imlBoxes16x16.Images.SetKeyName(85, "Mapper_ScriptRTrim.ico")
        Me.imlBoxes16x16.Images.SetKeyName(86, "Mapper_ScriptUCase.ico")
        Me.imlBoxes16x16.Images.SetKeyName(87, "Mapper_ScriptUcaseFirstChar.ico")
        '
        '_Wrapper_Toolbars_Dock_Area_Left
        '
        Me._Wrapper_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Wrapper_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Wrapper_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._Wrapper_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Wrapper_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 48)
        Me._Wrapper_Toolbars_Dock_Area_Left.Name = "_Wrapper_Toolbars_Dock_Area_Left"
        Me._Wrapper_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 529)
        Me._Wrapper_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Wrapper_Toolbars_Dock_Area_Right
        '
        Me._Wrapper_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Wrapper_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Wrapper_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._Wrapper_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Wrapper_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(800, 48)
        Me._Wrapper_Toolbars_Dock_Area_Right.Name = "_Wrapper_Toolbars_Dock_Area_Right"
        Me._Wrapper_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 529)
        Me._Wrapper_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Wrapper_Toolbars_Dock_Area_Top
        '
        Me._Wrapper_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Wrapper_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Wrapper_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._Wrapper_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Wrapper_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._Wrapper_Toolbars_Dock_Area_Top.Name = "_Wrapper_Toolbars_Dock_Area_Top"
        Me._Wrapper_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(800, 48)
        Me._Wrapper_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_Wrapper_Toolbars_Dock_Area_Bottom
        '
        Me._Wrapper_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._Wrapper_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._Wrapper_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._Wrapper_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Wrapper_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 577)
        Me._Wrapper_Toolbars_Dock_Area_Bottom.Name = "_Wrapper_Toolbars_Dock_Area_Bottom"
        Me._Wrapper_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(800, 0)
        Me._Wrapper_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 577)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        UltraStatusPanel1.Key = "Progress"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        UltraStatusPanel2.Key = "LineColumn"
        UltraStatusPanel2.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Automatic
        Me.UltraStatusBar1.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1, UltraStatusPanel2})
        Me.UltraStatusBar1.Size = New System.Drawing.Size(800, 23)
        Me.UltraStatusBar1.TabIndex = 5
        Me.UltraStatusBar1.Text = "UltraStatusBar1"
        Me.UltraStatusBar1.ViewStyle = Infragistics.Win.UltraWinStatusBar.ViewStyle.Office2007
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.AnimationSpeed = Infragistics.Win.UltraWinDock.AnimationSpeed.UltraFast
        Me.UltraDockManager1.CaptionStyle = Infragistics.Win.UltraWinDock.CaptionStyle.Office2007
        Me.UltraDockManager1.HostControl = Me
        Me.UltraDockManager1.NavigatorSettings.Enabled = False
        Me.UltraDockManager1.UseDefaultContextMenus = False
        Me.UltraDockManager1.WindowStyle = Infragistics.Win.UltraWinDock.WindowStyle.Office2007
        '
        '_WrapperUnpinnedTabAreaLeft
        '
        Me._WrapperUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._WrapperUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._WrapperUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 48)
        Me._WrapperUnpinnedTabAreaLeft.Name = "_WrapperUnpinnedTabAreaLeft"
        Me._WrapperUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._WrapperUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 529)
        Me._WrapperUnpinnedTabAreaLeft.TabIndex = 7
        '
        '_WrapperUnpinnedTabAreaRight
        '
        Me._WrapperUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._WrapperUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._WrapperUnpinnedTabAreaRight.Location = New System.Drawing.Point(800, 48)
        Me._WrapperUnpinnedTabAreaRight.Name = "_WrapperUnpinnedTabAreaRight"
        Me._WrapperUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._WrapperUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 529)
        Me._WrapperUnpinnedTabAreaRight.TabIndex = 8
        '
        '_WrapperUnpinnedTabAreaTop
        '
        Me._WrapperUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._WrapperUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._WrapperUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 48)
        Me._WrapperUnpinnedTabAreaTop.Name = "_WrapperUnpinnedTabAreaTop"
        Me._WrapperUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._WrapperUnpinnedTabAreaTop.Size = New System.Drawing.Size(800, 0)
        Me._WrapperUnpinnedTabAreaTop.TabIndex = 9
        '
        '_WrapperUnpinnedTabAreaBottom
        '
        Me._WrapperUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._WrapperUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._WrapperUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 577)
        Me._WrapperUnpinnedTabAreaBottom.Name = "_WrapperUnpinnedTabAreaBottom"
        Me._WrapperUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._WrapperUnpinnedTabAreaBottom.Size = New System.Drawing.Size(800, 0)
        Me._WrapperUnpinnedTabAreaBottom.TabIndex = 10
        '
        '_WrapperAutoHideControl
        '
        Me._WrapperAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._WrapperAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._WrapperAutoHideControl.Name = "_WrapperAutoHideControl"
        Me._WrapperAutoHideControl.Owner = Me.UltraDockManager1
        Me._WrapperAutoHideControl.Size = New System.Drawing.Size(0, 0)
        Me._WrapperAutoHideControl.TabIndex = 11
        '
        'imlTools
        '
        Me.imlTools.ImageStream = CType(ComponentResourceManager.GetObject("imlTools.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlTools.TransparentColor = System.Drawing.Color.Transparent
        Me.imlTools.Images.SetKeyName(0, "XSL.ico")
        Me.imlTools.Images.SetKeyName(1, "XML.ico")
        Me.imlTools.Images.SetKeyName(2, "preview.ico")
        Me.imlTools.Images.SetKeyName(3, "startpage.png")
        '
        'Wrapper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me._WrapperAutoHideControl)
        Me.Controls.Add(Me._WrapperUnpinnedTabAreaTop)
        Me.Controls.Add(Me._WrapperUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._WrapperUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._WrapperUnpinnedTabAreaRight)
        Me.Controls.Add(Me._Wrapper_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._Wrapper_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._Wrapper_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._Wrapper_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.UltraStatusBar1)
        Me.Icon = CType(ComponentResourceManager.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "Wrapper"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "xsl:easy"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
