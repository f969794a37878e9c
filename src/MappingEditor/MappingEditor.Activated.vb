' Brings the editor's toolbar, status bar and side panes into line with the current XSL view
' whenever the form gains focus. A baseline pass first enables the common tools. The
' adapter-related tools in that pass are tied to the form's CanWriteToAdapter,
' CanEditSourceAdapter and CanEditTargetAdapter flags. A Select Case on CtrlXSLEasy1.XSLView then
' overrides parts of that baseline for the association, code-edit and display views, so the later
' assignments win. Finally the bottom dock pane is updated and the property grid is refilled from
' the control's selected item.
Imports FindReplace
Imports Infragistics.Win.UltraWinStatusBar
Imports MappingEditor.XMLFunctions
Imports JALVAVEL.Libraries.Common.XMLFunctions
Imports JALVAVEL.Components.GoToDialog
Imports System.Drawing.Printing
Imports MappingEditor.ctrlFindAndReplace
Imports XSL_Easy_Control.modMain

Partial Public Class MappingEditor
	Inherits System.Windows.Forms.Form
	Implements Interfaces.IEditor

#Region " Methodes "
	''' <summary>
	''' Recomputes tool states from CtrlXSLEasy1's current values on each activation. Any tool state
	''' it does not assign keeps whatever it held before.
	''' </summary>
	Private Sub MappingEditor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		' The result pane's write button and the mnuWriteToAdapter tool further down both take
		' CanWriteToAdapter, so they stay in agreement; change both together.
		ctlResult.WriteToAdapterButtonEnabled = Me.CanWriteToAdapter
		UltraToolbarManagerValue.Tools("mnuPrint").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuPrintPreview").SharedProps.Enabled = True
		' The existing-adapter commands depend on whether the form allows editing the target and
		' source adapters. The other baseline tools are enabled unconditionally here and narrowed
		' per view below.
		UltraToolbarManagerValue.Tools("mnuNewDest_ExistAdapter").SharedProps.Enabled = Me.CanEditTargetAdapter
		UltraToolbarManagerValue.Tools("mnuNewSrc_ExistAdapter").SharedProps.Enabled = Me.CanEditSourceAdapter
		UltraToolbarManagerValue.Tools("mnuClose").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuNewSource_Adapters").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuNewDestination_Adapters").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("Edit").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_MoveAssocMode").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuEdit_Predicate").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuEdit_StylesheetParameters").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_ExternFunctions").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("View").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("XSL").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_Transform").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuWriteToAdapter").SharedProps.Enabled = Me.CanWriteToAdapter
		UltraToolbarManagerValue.Tools("mnuXSL_CheckWellformedness").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_Validate").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_Format").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuEdit_Paste").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuView_XslDisplay").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuView_XslAssociation").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuView_XslEdit").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = True
		UltraToolbarManagerValue.Tools("mnuXSL_Transform").SharedProps.Enabled = True
		' Each case overrides parts of the baseline above. An XSLView value matched by no case
		' leaves the baseline untouched: every baseline tool stays enabled except those gated by
		' the adapter flags.
		Select Case CtrlXSLEasy1.XSLView
			Case XSL_Easy_Control.modMain.E_XSLView.eBoth
				' Association view: the property panes, layer tools and the function, operator and
				' script lists are enabled.
				ctlStylesheetProperties.Enabled = True
				ctlProperties.Enabled = True

				UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = True
				UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = True
				UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = True

				With Me.ListViewFunctions
					.Enabled = True
				End With

				With Me.ListViewOperators
					.Enabled = True
				End With

				With Me.ListViewScripts
					.Enabled = True
				End With

				' The three view buttons act as a one-of-three choice, and exactly one is checked
				' in each case.
				DirectCast(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				DirectCast(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				DirectCast(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
				' The source and target panel toggles are locked in their checked state in this
				' view.
				UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = False
				UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = False
				DirectCast(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
				DirectCast(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True

				' The line and column panel is hidden and cleared here. Refresh repaints the
				' status bar at once.
				With UltraStatusBarValue.Panels("LineColumn")
					.Visible = False
					.Text = ""
				End With
				UltraStatusBarValue.Refresh()

				' Undo follows the control's UndoneItemCount, while redo is switched off in this
				' view whatever the history holds.
				With UltraToolbarManagerValue.Tools("mnuEdit_Undo").SharedProps
					.Visible = True
					.Enabled = (CtrlXSLEasy1.UndoneItemCount > 0)
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Redo").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Find").SharedProps
					.Visible = True
					.Enabled = True
				End With

				' GoTo and the clipboard commands are disabled here. Delete instead depends on the
				' selected mapping item and is enabled for any selection other than SelItem.NONE.
				With UltraToolbarManagerValue.Tools("GoTo").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Paste").SharedProps
					.Visible = True
					.Enabled = False
				End With

				With UltraToolbarManagerValue.Tools("mnuEdit_Delete").SharedProps
					.Visible = True
					.Enabled = (Not (CtrlXSLEasy1.SelectedItem = XSL_Easy_Control.modMain.SelItem.NONE))
				End With

				UltraToolbarManagerValue.Tools("mnuXSL_AddConstant").SharedProps.Enabled = True
				UltraToolbarManagerValue.Tools("mnuXSL_AddCondition").SharedProps.Enabled = True

				UltraToolbarManagerValue.Tools("mnuXSL_XSLChoose").SharedProps.Enabled = True

				' Predicate editing follows the control's PredicatesEnabled, overriding the
				' unconditional enable in the baseline.
				UltraToolbarManagerValue.Tools("mnuEdit_Predicate").SharedProps.Enabled = CtrlXSLEasy1.PredicatesEnabled

				' The grid toggle is enabled and its check mirrors CtrlXSLEasy1.ShowGrid. The
				' other branches also copy ShowGrid but disable the toggle, so the setting carries
				' across views.
				With DirectCast(UltraToolbarManagerValue.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
					.SharedProps.Enabled = True
					.Checked = CtrlXSLEasy1.ShowGrid
				End With

				' Formatting, well-formedness checking and validation are turned off here,
				' reversing the baseline.
				UltraToolbarManagerValue.Tools("mnuXSL_Format").SharedProps.Enabled = False
				UltraToolbarManagerValue.Tools("mnuXSL_CheckWellformedness").SharedProps.Enabled = False
				UltraToolbarManagerValue.Tools("mnuXSL_Validate").SharedProps.Enabled = False

			Case XSL_Easy_Control.modMain.E_XSLView.eCodeView
				With Me
					' Code-edit view: the property panes, layer tools and the three lists are
					' disabled.
					ctlStylesheetProperties.Enabled = False
					ctlProperties.Enabled = False

					UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = False

					With .ListViewFunctions
						.Enabled = False
					End With

					With .ListViewOperators
						.Enabled = False
					End With

					With .ListViewScripts
						.Enabled = False
					End With

					CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
					CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
					CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False

					' Unlike in the association view, the panel toggles stay enabled from the
					' baseline. Each is checked when MapperSettings.Configuration says that panel
					' is not collapsed.
					CType(UltraToolbarManagerValue.Tools("mnuView_SourceNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not .MapperSettings.Configuration.SourcePanel_Collapsed
					CType(UltraToolbarManagerValue.Tools("mnuView_TargetNone"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not .MapperSettings.Configuration.TargetPanel_Collapsed


					With UltraStatusBarValue.Panels("LineColumn")
						' A caret of (-1, -1) hides and clears the panel. Any other position shows
						' it.
						If CtrlXSLEasy1.CaretPosition.X = -1 AndAlso CtrlXSLEasy1.CaretPosition.Y = -1 Then
							.Visible = False
							.Text = ""
						Else
							.Visible = True
							' X is shown as the line and Y as the column, so a caret at (12, 5)
							' gives "Ln 12 Col 5".
							.Text = String.Format("Ln {0} Col {1}", CtrlXSLEasy1.CaretPosition.X, CtrlXSLEasy1.CaretPosition.Y)
						End If
					End With
					UltraStatusBarValue.Refresh()
					.UltraStatusBarValue.Refresh()

					' Undo and redo use the text editor's own history counts, not the
					' UndoneItemCount used in the association view.
					With UltraToolbarManagerValue.Tools("mnuEdit_Undo").SharedProps
						.Visible = True
						.Enabled = (CtrlXSLEasy1.TextEditor_UndoneItemCount > 0)
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Redo").SharedProps
						.Visible = True
						.Enabled = (CtrlXSLEasy1.TextEditor_RedoItemCount > 0)
					End With

					' Copy, cut and delete need a non-empty text selection (SelectionLength > 0).
					' Paste depends only on whether the clipboard holds text.
					With UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps
						.Visible = True
						.Enabled = (CtrlXSLEasy1.SelectionLength > 0)
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps
						.Visible = True
						.Enabled = (CtrlXSLEasy1.SelectionLength > 0)
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Paste").SharedProps
						.Visible = True
						.Enabled = CtrlXSLEasy1.ClipboardContainsText
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Delete").SharedProps
						.Visible = True
						.Enabled = (CtrlXSLEasy1.SelectionLength > 0)
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Find").SharedProps
						.Visible = True
						.Enabled = True
					End With

					' GoTo is enabled in this branch and disabled in both other branches.
					With UltraToolbarManagerValue.Tools("GoTo").SharedProps
						.Visible = True
						.Enabled = True
					End With

					' The constant, condition, choose and predicate commands are disabled while
					' this view is active.
					UltraToolbarManagerValue.Tools("mnuXSL_AddConstant").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuXSL_AddCondition").SharedProps.Enabled = False

					UltraToolbarManagerValue.Tools("mnuXSL_XSLChoose").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuEdit_Predicate").SharedProps.Enabled = False

					' The grid toggle is locked but keeps ShowGrid's value, so returning to the
					' association view shows the setting unchanged.
					With DirectCast(UltraToolbarManagerValue.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
						.SharedProps.Enabled = False
						.Checked = CtrlXSLEasy1.ShowGrid
					End With

					' Formatting, well-formedness checking and validation are enabled only in this
					' branch of the Select Case.
					UltraToolbarManagerValue.Tools("mnuXSL_Format").SharedProps.Enabled = True
					UltraToolbarManagerValue.Tools("mnuXSL_CheckWellformedness").SharedProps.Enabled = True
					UltraToolbarManagerValue.Tools("mnuXSL_Validate").SharedProps.Enabled = True
				End With

			' The display view is read-only. Every edit, undo, find and go-to command is
			' disabled, as are the layer tools and the property panes.
			Case XSL_Easy_Control.modMain.E_XSLView.eCodeWorkView
				With Me
					ctlProperties.Enabled = False
					ctlStylesheetProperties.Enabled = False

					UltraToolbarManagerValue.Tools("mnuTools_AddLayer").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuTools_RenameLayer").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuTools_DeleteLayer").SharedProps.Enabled = False

					With .ListViewFunctions
						.Enabled = False
					End With

					With .ListViewOperators
						.Enabled = False
					End With

					With .ListViewScripts
						.Enabled = False
					End With

					' The display view checks the XslDisplay button. The source and target panel
					' toggles are not touched here, so they keep their baseline enable and their
					' previous check state.
					CType(UltraToolbarManagerValue.Tools("mnuView_XslDisplay"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
					CType(UltraToolbarManagerValue.Tools("mnuView_XslEdit"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
					CType(UltraToolbarManagerValue.Tools("mnuView_XslAssociation"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False


					' As in the association view, the line and column panel is hidden and cleared.
					With UltraStatusBarValue.Panels("LineColumn")
						.Visible = False
						.Text = ""
					End With
					UltraStatusBarValue.Refresh()
					With UltraToolbarManagerValue.Tools("mnuEdit_Undo").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Redo").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Copy").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Cut").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Paste").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("mnuEdit_Delete").SharedProps
						.Visible = True
						.Enabled = False
					End With

					UltraToolbarManagerValue.Tools("mnuXSL_AddConstant").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuXSL_AddCondition").SharedProps.Enabled = False

					UltraToolbarManagerValue.Tools("mnuXSL_XSLChoose").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuEdit_Predicate").SharedProps.Enabled = False

					' The grid toggle is locked, but its check still follows ShowGrid.
					With DirectCast(UltraToolbarManagerValue.Tools("mnuShowHideGrid"), Infragistics.Win.UltraWinToolbars.StateButtonTool)
						.SharedProps.Enabled = False
						.Checked = CtrlXSLEasy1.ShowGrid
					End With

					UltraToolbarManagerValue.Tools("mnuXSL_Format").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuXSL_CheckWellformedness").SharedProps.Enabled = False
					UltraToolbarManagerValue.Tools("mnuXSL_Validate").SharedProps.Enabled = False

					With UltraToolbarManagerValue.Tools("mnuEdit_Find").SharedProps
						.Visible = True
						.Enabled = False
					End With

					With UltraToolbarManagerValue.Tools("GoTo").SharedProps
						.Visible = True
						.Enabled = False
					End With

				End With
		End Select


		' This runs after the Select Case for every view, so the bottom pane and property grid are
		' updated only once the toolbar states are settled.
		UpdateBottomDockAreaPane()
		' The property grid is refilled from the control's selected item even in views where the
		' property panes were disabled above.
		FillDataIntoPropertyGrid(CtrlXSLEasy1.SelectedItem)
	End Sub
#End Region

End Class
