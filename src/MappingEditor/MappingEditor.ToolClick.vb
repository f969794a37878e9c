' Routes every toolbar and menu click of the mapping editor form to an action, choosing it by the
' tool's Key. Most keys forward to the embedded CtrlXSLEasy1 control (printing, adapters, editing,
' tree expansion, layers, box creation) or raise EditXMLDocument for the host. The three XSL view
' buttons and the tree/preview button pairs act as radio groups: the handler switches the view,
' re-checks the control's view afterwards, and re-checks a button the user tries to clear when no
' partner is checked. The find/replace form is kept in the findReplaceForm field between clicks.
' After the key dispatch, any tool whose Tag is numeric also creates a mapping box of that type.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports Infragistics.Win.UltraWinToolbars
Imports FindReplace
Imports GoToDialog
Imports XSL_Easy_Control
Imports ActiproSoftware.SyntaxEditor
Imports GUIManager
Imports Interfaces
Imports Infragistics.Win.UltraWinDock

Partial Public Class MappingEditor : Inherits System.Windows.Forms.Form
       Implements Interfaces.IEditor

	'########################################################################################
	'Class members

	 '-----------------------------------------------------------------

	Public Sub ToolClick(ByVal Tool As ToolBase) Implements Interfaces.IEditor.ToolClick
		
		'Handles the clicking on a Bar-Button

           Dim Target As Point
           ' Only used by the code-view Find branch, where a fresh options object is built on each
           ' click but only reaches a newly created find form.
           Dim aOptions As FindReplaceOptions
           ' Created, shown modally and disposed within the GoTo branch; it does not outlive one
           ' click.
           Dim myGoToDialog As GoToLineForm		'The GoTo Dialog


		' Keys not listed below fall through without action, but the numeric Tag check after this
		' Select still runs for every tool.
		Select Case Tool.Key
                

               ' The editor's WorkText is replaced with the current mapping's full XSL before
               ' printing, so the printout reflects the live mapping rather than older editor
               ' text.
               Case "mnuPrint"
                   CtrlXSLEasy1.CtrlXMLeditor1.WorkText = CtrlXSLEasy1.XSL_FullCode.OuterXml
                   CtrlXSLEasy1.CtrlXMLeditor1.PrintDocument(DocumentValue.FullFilename)
               ' Same refresh of WorkText as for printing, so the preview shows the current
               ' mapping.
               Case "mnuPrintPreview"
                   CtrlXSLEasy1.CtrlXMLeditor1.WorkText = CtrlXSLEasy1.XSL_FullCode.OuterXml
                   CtrlXSLEasy1.CtrlXMLeditor1.PrintPreview(DocumentValue.FullFilename)
               Case "mnuClose"
                   Me.Close()

               ' Both source-document routes go through the control; the existing-adapter route
               ' reloads from the control's current SourceConfigFile and passes True.
               Case "mnuOpen_SourceDoc"
                   CtrlXSLEasy1_SourceXML_ChangeRequired()
               Case "mnuNewSrc_NewAdapter"
                   CtrlXSLEasy1.CreateSourceAdapter()
               Case "mnuNewSrc_ExistAdapter"
                   CtrlXSLEasy1.LoadSourceAdapter(CtrlXSLEasy1.SourceConfigFile, True)

               ' Mirrors the source branches for the destination side, using DestinationConfigFile
               ' for the existing adapter.
               Case "mnuOpen_DestDoc"
                   CtrlXSLEasy1_DestinationXML_ChangeRequired()
               Case "mnuNewDest_NewAdapter"
                   CtrlXSLEasy1.CreateDestAdapter()
               Case "mnuNewDest_ExistAdapter"
                   CtrlXSLEasy1.LoadDestAdapter(CtrlXSLEasy1.DestinationConfigFile, True)

               ' With no source document loaded, an empty file name is raised, leaving the host to
               ' decide what editing an empty name means.
               Case "EditSourceXML"
                   If Not SourceDocument Is Nothing Then
                       RaiseEvent EditXMLDocument(SourceDocument.FullFilename)
                   Else
                       RaiseEvent EditXMLDocument("")
                   End If
               ' Same rule as the source branch: an empty string is raised when TargetDocument is
               ' Nothing.
               Case "EditTargetXML"
                   If Not TargetDocument Is Nothing Then
                       RaiseEvent EditXMLDocument(TargetDocument.FullFilename)
                   Else
                       RaiseEvent EditXMLDocument("")
                   End If
               Case "mnuSave"
                   SaveDocument(False)
               ' Undo passes a count of 1, while Redo takes no argument.
               Case "mnuEdit_Undo"
                   CtrlXSLEasy1.Undo(1)
               Case "mnuEdit_Redo"
                   CtrlXSLEasy1.Redo()
               Case "mnuEdit_Cut"
                   CtrlXSLEasy1.Cut()
               Case "mnuEdit_Copy"
                   CtrlXSLEasy1.Copy()
               Case "mnuEdit_Paste"
                   CtrlXSLEasy1.Paste()
               Case "mnuEdit_Delete"
                   CtrlXSLEasy1.ActiveItem_Delete()
               ' What Find opens depends on the current XSL view; in eCodeWorkView, or any view
               ' not listed, the click does nothing.
               Case "mnuEdit_Find"
                   Select Case CtrlXSLEasy1.XSLView
                       Case E_XSLView.eBoth
                           ' In the combined view a find form is opened only when at least one
                           ' side panel shows its tree; if both show previews nothing happens.
                           If CtrlXSLEasy1.PanelSource_Status = ActivIs.eTree _
                           OrElse CtrlXSLEasy1.PanelDestination_Status = ActivIs.eTree Then
                               '-----------------------------------------------------------
                               'only new form is allowed for find on complete XSL-Mapping
                               CtrlXSLEasy1.FindFormActive(False) = True
                           End If
                       ' In code view the find/replace form is bound to the XML editor's
                       ' SyntaxEditor.
                       Case E_XSLView.eCodeView
                           aOptions = New FindReplaceOptions
                           ' The form is created once and reused on later clicks; the view-switch
                           ' branches close it and set the field to Nothing, so the next code-view
                           ' Find builds a new one.
                           If findReplaceForm Is Nothing Then
                                    findReplaceForm = New FindReplaceForm _
                                       (CtrlXSLEasy1.CtrlXMLeditor1.SyntaxEditor, aOptions)
                           End If
                           ' Owner is set on every click, keeping the form above this editor
                           ' window.
                           findReplaceForm.Owner = Me
                           ' A form that is already visible is only brought to the front, so
                           ' repeated Find clicks never open a second copy.
                           If findReplaceForm.Visible Then
                               findReplaceForm.Activate()
                           Else
                               findReplaceForm.Show()
                           End If
                   End Select

               ' The dialog is modal; it is disposed and released straight after it closes.
               Case "GoTo"
                   myGoToDialog = New GoToLineForm(CtrlXSLEasy1.CtrlXMLeditor1.SyntaxEditor)
                   myGoToDialog.ShowDialog()
                   myGoToDialog.Dispose()
                   myGoToDialog = Nothing
               Case "mnuXSL_MoveAssocMode"
                   ' The button's Checked value after the click chooses the box mode: True selects
                   ' XPath editing, False selects placing.
                   Select Case CType(UltraToolbarManager.Tools("mnuXSL_MoveAssocMode"), StateButtonTool).Checked
                       Case False
                           CtrlXSLEasy1.XPathBox_Mode = BoxMode.ePlacing
                       ' Checked means XPath editing, unchecked means placing boxes.
                       Case True
                           CtrlXSLEasy1.XPathBox_Mode = BoxMode.eXPathEditing
                   End Select
               Case "mnuEdit_Predicate"
                   CtrlXSLEasy1.EditPredicates()
               Case "mnuEdit_StylesheetParameters"
                   ShowBottomPanel(E_GuiBottomPanel.eStyleSheetParameters)
               Case "mnuXSL_ExternFunctions"
                   CtrlXSLEasy1.ScriptFunctionsActive = True
               Case "mnuView_XslAssociation"
                   ' Checked already holds the state after the click, so True means the user has
                   ' just selected the association view.
                   If CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), StateButtonTool).Checked = True Then
                       If Not findReplaceForm Is Nothing Then
                           ' The find/replace form is tied to the code editor, so it is closed and
                           ' released when leaving for the association view.
                           findReplaceForm.Close()
                           findReplaceForm = Nothing
                       End If
                       CtrlXSLEasy1.XSLView = E_XSLView.eBoth
                       ' The view is read back after assigning it; if the control did not take the
                       ' new view, the button is unchecked again and the toolbar stays as it was.
                       If CtrlXSLEasy1.XSLView = E_XSLView.eBoth Then

                           ' Layer tools are enabled only in the association view; the other two
                           ' views disable them.
                           UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = True
                           UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = True
                           UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = True

                           ' Clearing the other two view buttons makes the three act as one radio
                           ' group.
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), StateButtonTool).Checked = False
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), StateButtonTool).Checked = False

                           ' In the association view both side panels are forced visible (checked
                           ' None button means not collapsed) and their buttons are disabled so
                           ' they cannot be hidden.
                           CType(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), StateButtonTool).Checked = True
                           CType(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), StateButtonTool).Checked = True
                           UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = False
                           UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = False
                       Else
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), StateButtonTool).Checked = False
                       End If
                   Else
                       ' The user cleared this view's button; if neither other view is checked it
                       ' is checked again, so exactly one view stays selected.
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_XslEdit"), StateButtonTool).Checked = False AndAlso _
                              CType(.Item("mnuView_XslDisplay"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If

               Case "mnuView_XslEdit"
                   If CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), StateButtonTool).Checked = True Then
                       ' The mapping-wide find form that Find opens in the combined view is
                       ' switched off before entering code view.
                       CtrlXSLEasy1.FindFormActive(False) = False
                       CtrlXSLEasy1.XSLView = E_XSLView.eCodeView
                       If CtrlXSLEasy1.XSLView = E_XSLView.eCodeView Then

                           UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = False
                           UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = False
                           UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = False

                           CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), StateButtonTool).Checked = False
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), StateButtonTool).Checked = False

                           ' Panel buttons are restored from the saved configuration, checked when
                           ' the panel is not collapsed, and re-enabled after the association view
                           ' had locked them.
                           CType(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), StateButtonTool).Checked = (Not MapperSettings.Configuration.SourcePanel_Collapsed)
                           CType(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), StateButtonTool).Checked = (Not MapperSettings.Configuration.TargetPanel_Collapsed)
                           UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = True
                           UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = True
                       Else
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), StateButtonTool).Checked = False
                       End If
                   Else
                       ' Same radio rule as the association branch: the button cannot be cleared
                       ' while both other view buttons are clear.
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_XslAssociation"), StateButtonTool).Checked = False AndAlso _
                              CType(.Item("mnuView_XslDisplay"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If
               Case "mnuView_XslDisplay"
                   ' The display view closes both kinds of find form, the code-view find/replace
                   ' form and the mapping-wide one.
                   If CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), StateButtonTool).Checked = True Then
                       If Not findReplaceForm Is Nothing Then
                           findReplaceForm.Close()
                           findReplaceForm = Nothing
                       End If
                       CtrlXSLEasy1.FindFormActive(False) = False
                       CtrlXSLEasy1.XSLView = E_XSLView.eCodeWorkView
                       If CtrlXSLEasy1.XSLView = E_XSLView.eCodeWorkView Then

                           ' Unlike code view, the display view does not touch the side panel
                           ' buttons, which keep their current state.
                           UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = False
                           UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = False
                           UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = False

                           CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), StateButtonTool).Checked = False
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), StateButtonTool).Checked = False

                       Else
                           CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), StateButtonTool).Checked = False
                       End If
                   Else
                       ' Re-checks the display button when it would otherwise leave no view
                       ' selected.
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_XslAssociation"), StateButtonTool).Checked = False AndAlso _
                              CType(.Item("mnuView_XslEdit"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If
               Case "mnuView_SourceNone"
                   ' A checked None button means the panel is shown, so the desired Collapsed
                   ' value is its negation; the setter is only called when the two differ.
                   ' Example: button checked (desired Collapsed = False) while the panel is
                   ' collapsed (True) gives a mismatch, so the panel is expanded.
                   If CtrlXSLEasy1.SourcePanel_Collapsed <> (Not CType(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), StateButtonTool).Checked) Then
                       '-----------------------------------------------------------------------------------------------------------------------------
                       'comparing value of tool button and Collapsed value, change Collapse value only
                       'if Collapse value is TRUE and actual Tool state is TRUE or 
                       'if Collapse value is FALSE and actual Tool state is FALSE
                       CtrlXSLEasy1.SourcePanel_Collapsed = (Not CType(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), StateButtonTool).Checked)
                   End If
               ' Tree and Preview form a two-button radio pair for the source panel; the status is
               ' only assigned when it actually changes.
               Case "mnuView_SourceTree"
                   If CType(Tool, StateButtonTool).Checked = True Then
                       With CtrlXSLEasy1
                           If .PanelSource_Status <> ActivIs.eTree Then
                               .PanelSource_Status = ActivIs.eTree
                           End If
                       End With
                   Else
                       ' Clearing the Tree button is undone unless Preview is checked, so the
                       ' source panel always has one mode selected.
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_SourcePreview"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If
               ' Partner of the Tree branch: selecting Preview switches the source panel, clearing
               ' it is refused while Tree is unchecked.
               Case "mnuView_SourcePreview"
                   If CType(Tool, StateButtonTool).Checked = True Then
                       With CtrlXSLEasy1
                           If .PanelSource_Status <> ActivIs.ePreview Then
                               .PanelSource_Status = ActivIs.ePreview
                           End If
                       End With
                   Else
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_SourceTree"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If
               ' Same negation rule as the source None button, applied to
               ' DestinationPanel_Collapsed.
               Case "mnuView_TargetNone"
                   If CtrlXSLEasy1.DestinationPanel_Collapsed <> (Not CType(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), StateButtonTool).Checked) Then
                       '-----------------------------------------------------------------------------------------------------------------------------
                       'comparing value of tool button and Collapsed value, change Collapse value only
                       'if Collapse value is TRUE and actual Tool state is TRUE or 
                       'if Collapse value is FALSE and actual Tool state is FALSE
                       CtrlXSLEasy1.DestinationPanel_Collapsed = (Not CType(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), StateButtonTool).Checked)
                   End If
               ' Tree/Preview radio pair for the destination panel, following the same rules as
               ' the source pair.
               Case "mnuView_TargetTree"
                   If CType(Tool, StateButtonTool).Checked = True Then
                       With CtrlXSLEasy1
                           If .PanelDestination_Status <> ActivIs.eTree Then
                               .PanelDestination_Status = ActivIs.eTree
                           End If
                       End With
                   Else
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_TargetPreview"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If
               ' Refuses to leave the destination panel without a mode when Tree is also
               ' unchecked.
               Case "mnuView_TargetPreview"
                   If CType(Tool, StateButtonTool).Checked = True Then
                       With CtrlXSLEasy1
                           If .PanelDestination_Status <> ActivIs.ePreview Then
                               .PanelDestination_Status = ActivIs.ePreview
                           End If
                       End With
                   Else
                       With UltraToolbarManager.Tools
                           If CType(.Item("mnuView_TargetTree"), StateButtonTool).Checked = False Then
                               CType(Tool, StateButtonTool).Checked = True
                           End If
                       End With
                   End If

               ' Each of these tool keys doubles as the key of a docked pane, so the key is passed
               ' straight to ShowPane or ClosePane according to the button's new Checked state.
               Case "XSLTProperties", "XSLTResult", "XSLTDescription", "XSLTFunctions", "XSLTOperators", "XSLTScripts", "Properties"
                   If CType(Tool, StateButtonTool).Checked Then
                       DockedWindowsValue.ShowPane(Tool.Key)
                   Else
                       DockedWindowsValue.ClosePane(Tool.Key)
                   End If

               ' The grid setting simply follows the button's checked state.
               Case "mnuShowHideGrid"
                   CtrlXSLEasy1.ShowGrid = CType(UltraToolbarManager.Tools("mnuShowHideGrid"), StateButtonTool).Checked
               ' Expand and collapse commands act on whichever tree is active; if neither tree is
               ' active the click has no effect.
               Case "mnuView_Expand"
                   If CtrlXSLEasy1.ActiveTreeView = ActTreeView.eDestTree Then
                       CtrlXSLEasy1.Destination_ExpandActiveNode()
                   ElseIf CtrlXSLEasy1.ActiveTreeView = ActTreeView.eSourceTree Then
                       CtrlXSLEasy1.Source_ExpandActiveNode()
                   End If
               Case "mnuView_ExpandUsedNodes"
                   If CtrlXSLEasy1.ActiveTreeView = ActTreeView.eDestTree Then
                       CtrlXSLEasy1.Destination_ExpandMappedNodes()
                   ElseIf CtrlXSLEasy1.ActiveTreeView = ActTreeView.eSourceTree Then
                       CtrlXSLEasy1.Source_ExpandMappedNodes()
                   End If
               Case "mnuView_ExpandAll"
                   If CtrlXSLEasy1.ActiveTreeView = ActTreeView.eDestTree Then
                       CtrlXSLEasy1.Destination_ExpandAll()
                   ElseIf CtrlXSLEasy1.ActiveTreeView = ActTreeView.eSourceTree Then
                       CtrlXSLEasy1.Source_ExpandAll()
                   End If
               Case "mnuView_Collapse"
                   If CtrlXSLEasy1.ActiveTreeView = ActTreeView.eDestTree Then
                       CtrlXSLEasy1.Destination_CollapseActiveNode()
                   ElseIf CtrlXSLEasy1.ActiveTreeView = ActTreeView.eSourceTree Then
                       CtrlXSLEasy1.Source_CollapseActiveNode()
                   End If
               Case "mnuView_CollapseAll"
                   If CtrlXSLEasy1.ActiveTreeView = ActTreeView.eDestTree Then
                       CtrlXSLEasy1.Destination_CollapseAll()
                   ElseIf CtrlXSLEasy1.ActiveTreeView = ActTreeView.eSourceTree Then
                       CtrlXSLEasy1.Source_CollapseAll()
                   End If
               ' Boxes added from the menu are always placed at (10, 10) in the mapping area.
               Case "mnuXSL_AddConstant"
                   CtrlXSLEasy1.CreateXSLTBox(BoxType.eConstantBox, New Point(10, 10))
               Case "mnuXSL_AddCondition"
                   CtrlXSLEasy1.CreateXSLTBox(BoxType.eXPathDecision, New Point(10, 10))
               Case "mnuXSL_XSLChoose"
                   CtrlXSLEasy1.CreateXSLTBox(BoxType.eXSL_Choose, New Point(10, 10))
               ' Transformation, writing to the adapter, well-formedness, validation and
               ' formatting are all delegated to the control; Text_Validate is passed True.
               Case "mnuXSL_Transform"
                   CtrlXSLEasy1_TransformWithXSL()
               Case "mnuWriteToAdapter"
                   CtrlXSLEasy1.WriteTransformedXMLToAdapter()
               Case "mnuXSL_CheckWellformedness"
                   CtrlXSLEasy1.Text_CheckWell_Formedness()
               Case "mnuXSL_Validate"
                   CtrlXSLEasy1.Text_Validate(True)
               Case "mnuXSL_Format"
                   CtrlXSLEasy1.Text_Indent()
               ' These layer tools are only enabled in the association view, as set in the view
               ' branches above.
               Case "mnuTools_AddLayer"
                   CtrlXSLEasy1.LayerAdd()
               Case "mnuTools_DeleteLayer"
                   CtrlXSLEasy1.LayerDelete()
               Case "mnuTools_RenameLayer"
                   CtrlXSLEasy1.LayerRename()

		End Select

           ' Runs for every clicked tool, not only keys left unhandled above. A Tag that IsNumeric
           ' accepts is converted with CInt and used as the box type; Target is not assigned in
           ' this method, so the box is placed at the default Point (0, 0).
           If Not Tool.SharedProps.Tag Is Nothing Then
               If IsNumeric(Tool.SharedProps.Tag) Then
                   CtrlXSLEasy1.CreateXSLTBox(CInt(Tool.SharedProps.Tag), Target)
               End If
           End If


	End Sub


End Class
