' Builds the editor's working state when the form is constructed, sets up the bottom docked panes,
' saves the transformation result, and keeps toolbar and pane states in step with the XSL editor's
' view mode. The constructor creates the document and then calls SetEnvironment, which creates the
' result and stylesheet-parameter controls that UpdateBottomDockAreaPane later hands to the
' docked-window manager, so that setup must run first. The result control raises events that come
' back here: a transform request runs the XSL transformation, and a save request writes out either
' the shown text or the file at OutputFileName. Each view-mode change sets the enabled, visible
' and checked state of the property panes, list views and edit commands for that mode.
Imports Interfaces
Imports System.IO
Imports GUIManager

Partial Public Class MappingEditor
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Path checked by UpdateBottomDockAreaPane; when it is empty or the file does not exist, the
	''' Description pane is left out and its toolbar tool is disabled.
	''' </summary>
	Private HelpFile As String = ""
	Private CanEditSourceAdapter As Boolean = False
	Private CanEditTargetAdapter As Boolean = False
	Private CanWriteToAdapter As Boolean = False
	''' <summary>
	''' Created together with the form, so it exists whether or not the Description pane that hosts
	''' it is ever added.
	''' </summary>
	Private WithEvents DescriptionBrowser As WebBrowser = New WebBrowser()

	''' <summary>
	''' InitializeComponent must come first so that designer controls such as CtrlXSLEasy1 exist
	''' before SetEnvironment passes them on.
	''' </summary>
	Public Sub New()
		InitializeComponent()
		DocumentValue = New Document()
		SetEnvironment()
	End Sub

	Private Sub SetEnvironment()
		' The result control receives this form as its owner; its transform and save events are
		' handled further down.
		ctlResult = New ResultControl(Me)
		ctlStylesheetProperties = New StylesheetControl(CtrlXSLEasy1)
		MapperSettings = New MappingConfiguration
		' Settings must be loaded before a switch to the code view reads the SourcePanel_Collapsed
		' and TargetPanel_Collapsed flags.
		MapperSettings.Load()
	End Sub

	''' <summary>
	''' Pane manager shared by CloseBottomAreaPane and UpdateBottomDockAreaPane; the string keys
	''' such as "XSLTResult" must match between the two.
	''' </summary>
	Private DockedWindowsValue As DockedWindows = New DockedWindows()
	''' <summary>
	''' Source file copied by the save handler when the result control is not in text-box view; it
	''' starts empty.
	''' </summary>
	Private OutputFileName As String = ""

	''' <summary>
	'''Close all panel
	''' </summary>
	Private Sub CloseBottomAreaPane()
		With Me.DockedWindowsValue
			' Closes all seven keys that UpdateBottomDockAreaPane can add, including
			' XSLTDescription even when that pane was never added.
			.ClosePanes("Properties", "XSLTProperties", "XSLTFunctions", "XSLTOperators", "XSLTScripts", "XSLTResult", "XSLTDescription")
		End With
	End Sub

	''' <summary>
	'''Update bottom dock area pane
	''' </summary>
	Private Sub UpdateBottomDockAreaPane()
		With DockedWindowsValue
			' Each pane gets a key, two captions, an icon picked by index from imlDownTab and the
			' control it hosts; indices 0 to 6 are used, and 5 is kept for the Description pane.
			Dim frmResultPane As DockedWindows.NewPaneParameters = _
				New DockedWindows.NewPaneParameters("XSLTResult", "Result", "Result", imlDownTab.Images(0), ctlResult)
			Dim CtrlXSLEasyPropertiesPane As DockedWindows.NewPaneParameters = _
				New DockedWindows.NewPaneParameters("XSLTProperties", "Stylesheet Parameters", "Stylesheet Parameters", imlDownTab.Images(1), ctlStylesheetProperties)
			Dim ListViewFunctionsPane As DockedWindows.NewPaneParameters = _
				New DockedWindows.NewPaneParameters("XSLTFunctions", "Functions", "Functions", imlDownTab.Images(2), ListViewFunctions)
			Dim ListViewOperatorsPane As DockedWindows.NewPaneParameters = _
				New DockedWindows.NewPaneParameters("XSLTOperators", "Operators", "Operators", imlDownTab.Images(3), ListViewOperators)
			Dim ListViewScriptsPane As DockedWindows.NewPaneParameters = _
				New DockedWindows.NewPaneParameters("XSLTScripts", "Scripts", "Scripts", imlDownTab.Images(4), ListViewScripts)
			Dim PropertiesPropertyGridPane As DockedWindows.NewPaneParameters = _
			New DockedWindows.NewPaneParameters("Properties", "Properties", "Properties", imlDownTab.Images(6), ctlProperties)

			' Both branches add the same six panes in the same order; only the Description pane
			' depends on the help file existing.
			If HelpFile <> "" AndAlso File.Exists(HelpFile) Then
				Dim DescriptionBrowserPane As DockedWindows.NewPaneParameters = _
					New DockedWindows.NewPaneParameters("XSLTDescription", "Description", "Description", imlDownTab.Images(5), DescriptionBrowser)
				.AddRange(PropertiesPropertyGridPane, CtrlXSLEasyPropertiesPane, ListViewFunctionsPane, ListViewOperatorsPane, ListViewScriptsPane, frmResultPane, DescriptionBrowserPane)
				' Keeps the Description toolbar tool consistent with whether its pane was added.
				UltraToolbarManagerValue.Tools("XSLTDescription").SharedProps.Enabled = True
			Else
				.AddRange(PropertiesPropertyGridPane, CtrlXSLEasyPropertiesPane, ListViewFunctionsPane, ListViewOperatorsPane, ListViewScriptsPane, frmResultPane)
				UltraToolbarManagerValue.Tools("XSLTDescription").SharedProps.Enabled = False
			End If
		End With
	End Sub

	''' <summary>
	''' Last saved name, without extension, and the extension with its dot; both are remembered
	''' between saves to preset the next dialog.
	''' </summary>
	Private TransformedDocument_Name As String = ""
	Private TransformedDocument_Extension As String = ""

	''' <summary>
	''' Hosted in the Properties pane and enabled only while the eBoth view is active.
	''' </summary>
	Private WithEvents ctlProperties As PropertyGrid = New PropertyGrid()

	''' <summary>
	'''Save result to local disk
	''' </summary>
	Private Sub ctlResult_SaveResultToLocalRequest() Handles ctlResult.SaveResultToLocalRequest
		' Filter indices are 1-based: XML 1, HTML 2, XHTML 3, SVG 4, Text 5, All 6.
		Dim FilterString As String = "XML Document (*.xml)|*.xml|HTML Document (*.html)|*.html|" & _
			"XHTML document (*.xhtml)|*.xhtml|SVG document (*.svg)|*.svg|Text document (*.txt)|*.txt|" & _
			"All documents (*.*)|*.*"
		Dim FilterIndex As Integer
		' After a save to "out.svg" the extension is ".svg", so the next dialog preselects filter
		' 4; ".xhtml", ".txt" or any other extension falls through to 1.
		Select Case TransformedDocument_Extension
			Case ".xml"
				FilterIndex = 1
			Case ".html"
				FilterIndex = 2
			Case ".svg"
				FilterIndex = 4
			Case Else
				FilterIndex = 1
		End Select
		Dim OutputDialog As New SaveFileDialog()
		With OutputDialog
			.Filter = FilterString
			.AddExtension = True
			.CheckPathExists = True
			.OverwritePrompt = True
			.ValidateNames = True
			.Title = "Save Output"
			.FilterIndex = FilterIndex
			' Only the bare name is preset; AddExtension appends the extension of the chosen
			' filter.
			.FileName = TransformedDocument_Name
			If .ShowDialog = DialogResult.OK Then
				TransformedDocument_Name = Path.GetFileNameWithoutExtension(.FileName)
				' The remembered extension keeps its leading dot, as the filter choice above expects.
				TransformedDocument_Extension = Path.GetExtension(.FileName)
				' Text-box view writes TextContent and replaces any existing file (append is
				' False); otherwise OutputFileName is copied over the target, which
				' OverwritePrompt has already confirmed.
				If ctlResult.VisibleIs = ResultControl.InfoContainer.TextBox Then
					My.Computer.FileSystem.WriteAllText(.FileName, ctlResult.TextContent, False)
				Else
					File.Copy(OutputFileName, .FileName, True)
				End If
			End If
		End With
	End Sub

	''' <summary>
	'''Transform request
	''' </summary>
	Private Sub ctlResult_TransformRequest() Handles ctlResult.TransformRequest
		' The transform is delegated straight to the XSL editor routine, with no extra state
		' changed here.
		CtrlXSLEasy1_TransformWithXSL()
	End Sub

	''' <summary>
	''' None of the counts is used; any count change just refreshes the property grid for the
	''' editor's current selection.
	''' </summary>
	Private Sub CtrlXSLEasy1_XPathItems_CountChanged(ByVal LinesCount As Integer, ByVal FunctionsCount As Integer, ByVal OperatorsCount As Integer,
																ByVal ConstantsCount As Integer, ByVal ExternFunctionsCount As Integer,
																ByVal XPathUnknownsCount As Integer, ByVal XSLchooseCount As Integer,
																ByVal XSLifCount As Integer) Handles CtrlXSLEasy1.XPathItems_CountChanged
		FillDataIntoPropertyGrid(CtrlXSLEasy1.SelectedItem)
	End Sub

	''' <summary>
	'''Update edit and view menu items
	''' </summary>
	Private Sub CtrlXSLEasy1_XSLDisplayModeChanged(ByVal XSLViewMode As XSL_Easy_Control.modMain.E_XSLView) Handles CtrlXSLEasy1.XSLDisplayModeChanged
		' Each of the three handled modes sets its own full group of controls and tools; a mode
		' value outside these cases changes nothing.
		Select Case XSLViewMode
			Case XSL_Easy_Control.modMain.E_XSLView.eBoth
				CtrlXSLEasy1.ActiveLayer.RefreshGraphicsParameters(True, True)
				' The stylesheet-parameter and property panes, and the three list views below, are
				' usable only in this mode.
				ctlStylesheetProperties.Enabled = True
				ctlProperties.Enabled = True
				CType(UltraToolbarManager.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				CType(UltraToolbarManager.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				CType(UltraToolbarManager.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				' The graphical view always checks both the source and target options. The text
				' view mirrors the saved collapse flags, and the display view leaves them
				' unchanged.
				CType(UltraToolbarManager.Tools("mnuView_SourceNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				CType(UltraToolbarManager.Tools("mnuView_TargetNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True

				ListViewFunctions.Enabled = True
				ListViewOperators.Enabled = True
				ListViewScripts.Enabled = True

				With UltraToolbarManager.Tools("mnuEdit_Undo").SharedProps
					.Visible = True
					' Undo depends on the graphical undo count, while Redo is always disabled in
					' this mode.
					.Enabled = CtrlXSLEasy1.UndoneItemCount > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Redo").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Find").SharedProps
					.Visible = True
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("GoTo").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Copy").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Cut").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Paste").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Delete").SharedProps
					.Visible = True
					' Delete is enabled whenever any item is selected in the editor.
					.Enabled = Not CtrlXSLEasy1.SelectedItem = XSL_Easy_Control.modMain.SelItem.NONE
				End With

				With UltraToolbarManager.Tools("mnuXSL_AddConstant").SharedProps
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("mnuXSL_AddCondition").SharedProps
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("mnuXSL_XSLChoose").SharedProps
					.Enabled = True
				End With

				With UltraToolbarManager.Tools("mnuEdit_Predicate").SharedProps
					' The predicate command follows the editor's own PredicatesEnabled flag.
					.Enabled = CtrlXSLEasy1.PredicatesEnabled
				End With
				With CType(UltraToolbarManager.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
					.SharedProps.Enabled = True
					.Checked = CtrlXSLEasy1.ShowGrid
				End With

				' Format, well-formedness check and validation are enabled only in the eCodeView
				' case.
				With UltraToolbarManager.Tools("mnuXSL_Format").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_CheckWellformedness").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_Validate").SharedProps
					.Enabled = False
				End With
			Case XSL_Easy_Control.modMain.E_XSLView.eCodeView
				ctlStylesheetProperties.Enabled = False
				ctlProperties.Enabled = False
				CType(UltraToolbarManager.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				CType(UltraToolbarManager.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				CType(UltraToolbarManager.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				' The checks are the inverse of the saved collapse flags, e.g.
				' SourcePanel_Collapsed = True leaves mnuView_SourceNone unchecked.
				CType(UltraToolbarManager.Tools("mnuView_SourceNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not Me.MapperSettings.Configuration.SourcePanel_Collapsed
				CType(UltraToolbarManager.Tools("mnuView_TargetNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not Me.MapperSettings.Configuration.TargetPanel_Collapsed

				ListViewFunctions.Enabled = False
				ListViewOperators.Enabled = False
				ListViewScripts.Enabled = False

				With UltraToolbarManager.Tools("mnuEdit_Undo").SharedProps
					.Visible = True
					' Undo and Redo here use the text editor's own counts, not the graphical ones.
					.Enabled = CtrlXSLEasy1.TextEditor_UndoneItemCount > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Redo").SharedProps
					.Visible = True
					.Enabled = CtrlXSLEasy1.TextEditor_RedoItemCount > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Copy").SharedProps
					.Visible = True
					' Copy, Cut and Delete need a non-empty text selection, and Paste needs text
					' on the clipboard.
					.Enabled = CtrlXSLEasy1.SelectionLength > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Cut").SharedProps
					.Visible = True
					.Enabled = CtrlXSLEasy1.SelectionLength > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Paste").SharedProps
					.Visible = True
					.Enabled = CtrlXSLEasy1.ClipboardContainsText
				End With
				With UltraToolbarManager.Tools("mnuEdit_Delete").SharedProps
					.Visible = True
					.Enabled = CtrlXSLEasy1.SelectionLength > 0
				End With
				With UltraToolbarManager.Tools("mnuEdit_Find").SharedProps
					.Visible = True
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("GoTo").SharedProps
					.Visible = True
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("mnuXSL_AddConstant").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_AddCondition").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_XSLChoose").SharedProps
					.Enabled = False
				End With

				With UltraToolbarManager.Tools("mnuEdit_Predicate").SharedProps
					.Enabled = False
				End With
				With CType(UltraToolbarManager.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
					' The grid toggle is disabled, but its check still mirrors ShowGrid so that it
					' stays correct when the graphical view returns.
					.SharedProps.Enabled = False
					.Checked = CtrlXSLEasy1.ShowGrid
				End With

				With UltraToolbarManager.Tools("mnuXSL_Format").SharedProps
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("mnuXSL_CheckWellformedness").SharedProps
					.Enabled = True
				End With
				With UltraToolbarManager.Tools("mnuXSL_Validate").SharedProps
					.Enabled = True
				End With
			' The display view disables every edit command, but Undo, Redo, Find and GoTo stay
			' visible.
			Case XSL_Easy_Control.modMain.E_XSLView.eCodeWorkView
				ctlStylesheetProperties.Enabled = False
				ctlProperties.Enabled = False
				CType(UltraToolbarManager.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				CType(UltraToolbarManager.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				CType(UltraToolbarManager.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False

				ListViewFunctions.Enabled = False
				ListViewOperators.Enabled = False
				ListViewScripts.Enabled = False

				With UltraToolbarManager.Tools("mnuEdit_Undo").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Redo").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Copy").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Cut").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Paste").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuEdit_Delete").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManager.Tools("mnuXSL_AddConstant").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_AddCondition").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_XSLChoose").SharedProps
					.Enabled = False
				End With

				With UltraToolbarManager.Tools("mnuEdit_Predicate").SharedProps
					.Enabled = False
				End With
				With CType(UltraToolbarManager.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
					.SharedProps.Enabled = False
					.Checked = CtrlXSLEasy1.ShowGrid
				End With

				With UltraToolbarManager.Tools("mnuXSL_Format").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_CheckWellformedness").SharedProps
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("mnuXSL_Validate").SharedProps
					.Enabled = False
				End With

				' Find and GoTo are disabled only in this mode; both stay enabled in eCodeView,
				' and Find also stays enabled in eBoth.
				With UltraToolbarManager.Tools("mnuEdit_Find").SharedProps
					.Visible = True
					.Enabled = False
				End With
				With UltraToolbarManager.Tools("GoTo").SharedProps
					.Visible = True
					.Enabled = False
				End With
		End Select
	End Sub

End Class
