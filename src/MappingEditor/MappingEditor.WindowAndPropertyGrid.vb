' Hosts a mapping editor window: it reacts to activation and closing, shows the bottom docked
' panes, routes help links, and mirrors the item selected in CtrlXSLEasy1 into the ctlProperties
' property grid. When a selection kind arrives, FillDataIntoPropertyGrid builds a matching
' XSLProperties object and fills it through GetMapperProperty, SetMapperProperties and
' GetConditionProperties. All three read CtrlXSLEasy1's 1-based ParameterValue list at positions
' fixed per item kind. Edits made in the grid come back through
' ctlProperties_PropertyValueChanged, which writes easy-line flags and constants to the control.
' The findReplaceForm field is shared by the deactivate handler and the find form's own closing
' handler.
Imports System.Xml
Imports System.IO
Imports GUIManager
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinDock

Partial Public Class MappingEditor
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IEditor

#Region " Fields"
    Public Delegate Sub AddRecentFileEventHandler(ByVal RecentFile As String)
    Public Delegate Sub ChangeMDITitleEventHandler(ByVal senderform As System.Windows.Forms.Form, ByVal title As String)
    Private Enum E_AppProgress
        eNoProgress
        eTransformation
    End Enum
    Private Enum E_DocType
        InputDriven
        OutputDriven
    End Enum
    Public Enum E_ForceDocumentType
        None
        InputDriven
        OutputDriven
    End Enum
    ''' <summary>
    ''' Numbering starts at 2, so eResult is 3 and eStyleSheetParameters is 4; ShowBottomPanel
    ''' selects by member, so only code that stores or compares the raw numbers depends on these
    ''' values.
    ''' </summary>
    Private Enum E_GuiBottomPanel
        eDescription = 2
        eResult
        eStyleSheetParameters
    End Enum
#End Region

#Region " Public and private methods"
  ''' <summary>
  ''' Runs whenever another window takes focus. It clears the line/column status panel, closes the
  ''' find/replace dialog, disables the document-bound menu commands and closes the bottom pane. An
  ''' inactive window therefore leaves no live commands or dialogs behind.
  ''' </summary>
  Private Sub MappingEditor_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    'NOTE: deactivation is when another window gets focus (incl. QuickReference help window)
    UltraStatusBarValue.Panels.Item("LineColumn").Visible = False
    UltraStatusBarValue.Panels.Item("LineColumn").Text = ""
    Me.UltraStatusBarValue.Refresh()

    'NOTE: only active MDI window keeps focus
    Me.SetFocus()

    If Not findReplaceForm Is Nothing Then
      ' Closing the dialog raises findReplaceForm_FormClosing, which also clears this field and
      ' refocuses the editor before the next line runs.
      findReplaceForm.Close()
      findReplaceForm = Nothing
    End If
    CtrlXSLEasy1.FindFormActive = False

    ' The print, close, edit, view, XSL and layer commands act on the active document, so they are
    ' switched off while this window is not active.
    Me.UltraToolbarManagerValue.Tools.Item("mnuPrint").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuPrintPreview").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuClose").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuNewSource_Adapters").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuNewDestination_Adapters").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("Edit").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("View").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("XSL").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuXSL_Transform").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuWriteToAdapter").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuXSL_CheckWellformedness").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuXSL_Validate").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuXSL_Format").SharedProps.Enabled = False

    Me.UltraToolbarManagerValue.Tools.Item("mnuTools_AddLayer").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuTools_RenameLayer").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuTools_DeleteLayer").SharedProps.Enabled = False

    Me.UltraToolbarManagerValue.Tools.Item("mnuEdit_Cut").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuEdit_Copy").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuEdit_Paste").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuEdit_Undo").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuEdit_Redo").SharedProps.Enabled = False
    Me.UltraToolbarManager.Tools.Item("mnuEdit_Find").SharedProps.Enabled = False
    Me.UltraToolbarManager.Tools.Item("GoTo").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuView_XslDisplay").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuView_XslAssociation").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuView_XslEdit").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuView_SourceNone").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuView_TargetNone").SharedProps.Enabled = False
    Me.UltraToolbarManagerValue.Tools.Item("mnuXSL_Transform").SharedProps.Enabled = False

    Me.CloseBottomAreaPane()
  End Sub

  ''' <summary>
  ''' Runs only when FormClosing did not cancel, so mapper settings are saved only for a window that
  ''' really closes.
  ''' </summary>
  Private Sub MappingEditor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    MapperSettings.Save()
  End Sub

  Private Sub MappingEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If DocumentValue.IsChanged Then
      ' The prompt appears only when the document has unsaved changes. Cancelling, or a save
      ' that fails, sets e.Cancel, which keeps the window open, so FormClosed and its settings
      ' save do not run.
      Select Case MsgBox("Save changes in document " & DocumentValue.FullFilename & "?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
        ' Answering No matches no case, so the form closes and the unsaved changes are discarded.
        Case MsgBoxResult.Yes
          If Not SaveDocument(False) Then e.Cancel = True
        Case MsgBoxResult.Cancel
          e.Cancel = True
          Exit Sub
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Only the description pane is registered here, through AddRange, before it is shown; the result
  ''' and properties panes are shown by key only. After each pane is shown, its toolbar state button
  ''' is checked so the button matches the visible pane.
  ''' </summary>
  Private Function ShowBottomPanel(ByVal ePanel As E_GuiBottomPanel) As Boolean
    Select Case ePanel
      Case E_GuiBottomPanel.eDescription
        DockedWindowsValue.AddRange(New DockedWindows.NewPaneParameters() {New DockedWindows.NewPaneParameters("XSLTDescription", "Description", "Description", imlDownTab.Images.Item(5), DescriptionBrowser)})
        DockedWindowsValue.ShowPane("XSLTDescription")
        CType(UltraToolbarManagerValue.Tools.Item("XSLTDescription"), StateButtonTool).Checked = True
      Case E_GuiBottomPanel.eResult
        DockedWindowsValue.ShowPane("XSLTResult")
        CType(UltraToolbarManagerValue.Tools.Item("XSLTResult"), StateButtonTool).Checked = True
      Case E_GuiBottomPanel.eStyleSheetParameters
        DockedWindowsValue.ShowPane("XSLTProperties")
        CType(UltraToolbarManagerValue.Tools.Item("XSLTProperties"), StateButtonTool).Checked = True
    End Select
    Me.Refresh()
  End Function

  ''' <summary>
  ''' Hides the control's middle edit toolbar and points the XML editor at a lexer definition file
  ''' in the application's startup folder. It also sets the property grid to an alphabetical list
  ''' with no toolbar or command links.
  ''' </summary>
  Private Sub MappingEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.CtrlXSLEasy1.tlbMiddleEdit.Visible = False
    Me.CtrlXSLEasy1.CtrlXMLeditor1.PathToXMLLexer = Application.StartupPath & "\ActiproSoftware.XML.xml"

    'Property Grid
    Me.ctlProperties.CommandsVisibleIfAvailable = False
    Me.ctlProperties.PropertySort = PropertySort.Alphabetical
    Me.ctlProperties.ToolbarVisible = False
  End Sub

  Private Sub DescriptionBrowser_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles DescriptionBrowser.Navigating
    If e.Url.ToString.StartsWith("help://") Then
      Dim key As String = e.Url.ToString.Substring(7)
      If key.EndsWith("/") Then
        key = key.Substring(0, key.Length - 1)
      End If
      ' The test is > 0, so a "/#" at the very start of the key is left unchanged.
      If key.IndexOf("/#") > 0 Then
        key = key.Replace("/#", "#")
      End If
      e.Cancel = True
      Me.OwnerForm.ShowHelp(Me, key)
    End If
  End Sub

  Private Sub ctlResult_WriteToTargetAdapter() Handles ctlResult.WriteToTargetAdapter
    CtrlXSLEasy1.WriteTransformedXMLToAdapter()
  End Sub

    Public Event ErrorOcurred As Interfaces.IEditor.ErrorOcurredEventHandler Implements Interfaces.IEditor.ErrorOcurred

  ''' <summary>
  ''' Several handlers call this after changing other UI, so keyboard focus returns to the mapping
  ''' control.
  ''' </summary>
  Public Sub SetFocus()
    CtrlXSLEasy1.Focus()
  End Sub

    ''' <summary>
    ''' Maps the control's focused area to a help section, and for the XSL studio area also maps its
    ''' current view. The answer is returned through the ByRef argument. If no case matches, the
    ''' caller's value is left unchanged.
    ''' </summary>
    Public Sub ShowHelp(ByRef HelpToDisplay As MappingEditor.E_HelpSection)
        Select Case CtrlXSLEasy1.FocusedForHelp
            Case XSL_Easy_Control.modMain.E_Focus_HELPCASES.eSourceDocument
                HelpToDisplay = E_HelpSection.eSourceDocument
            Case XSL_Easy_Control.modMain.E_Focus_HELPCASES.eTargetDocument
                HelpToDisplay = E_HelpSection.eTargetDocument
            Case XSL_Easy_Control.modMain.E_Focus_HELPCASES.eXSLStudio
                Select Case CtrlXSLEasy1.XSLView()
                    Case XSL_Easy_Control.modMain.E_XSLView.eBoth
                        HelpToDisplay = E_HelpSection.eAssociateView
                    Case XSL_Easy_Control.modMain.E_XSLView.eCodeView
                        HelpToDisplay = E_HelpSection.eEditView
                    Case XSL_Easy_Control.modMain.E_XSLView.eCodeWorkView
                        HelpToDisplay = E_HelpSection.eDisplayView
                End Select
        End Select
    End Sub

  ''' <summary>
  ''' Builds a new property object for the selected item kind, fills it from the control's current
  ''' parameters, and shows it in the grid. Unknown kinds show an empty grid, and any exception
  ''' while filling also empties the grid instead of propagating.
  ''' </summary>
  Private Sub FillDataIntoPropertyGrid(ByVal eCurrentObject As XSL_Easy_Control.modMain.SelItem)
    Dim obj As Object
    Dim strTmp As String
    Try
      Select Case eCurrentObject
        Case XSL_Easy_Control.modMain.SelItem.ADAPTERS
          'all adapters of source and target
          obj = New XSLProperties.Item_BasicInfo()
          With CType(obj, XSLProperties.Item_BasicInfo)
            ' Only the file type "xml" uses the target document's file name; an empty type or any
            ' other value shows the destination configuration file instead.
            Select Case CtrlXSLEasy1.Destination_FileType
              Case "xml" 'file
                .TargetFilename = TargetDocument.FullFilename
              Case "" 'db
                .TargetFilename = CtrlXSLEasy1.DestinationConfigFile
              Case Else
                .TargetFilename = CtrlXSLEasy1.DestinationConfigFile
            End Select
            .Name = DocumentValue.FullFilename
            Select Case CtrlXSLEasy1.Source_FileType
              Case "xml" 'file
                .SourceFilename = SourceDocument.FullFilename
              Case "" 'db
                .SourceFilename = CtrlXSLEasy1.SourceConfigFile
              Case Else
                .SourceFilename = CtrlXSLEasy1.SourceConfigFile
            End Select
          End With
        ' Constants keep their value at parameter 2 and their type at parameter 3. A value wrapped
        ' in single quotes is shown without them, e.g. "'abc'" becomes "abc".
        Case XSL_Easy_Control.modMain.SelItem.CONSTANTS
          obj = New XSLProperties.Item_Constant()
          With CType(obj, XSLProperties.Item_Constant)
            strTmp = ""
            strTmp = GetMapperProperty(2)
            If strTmp.StartsWith("'") AndAlso strTmp.EndsWith("'") Then
              strTmp = strTmp.Substring(1, strTmp.Length - 2)
            End If
            .Value = strTmp
            strTmp = GetMapperProperty(3)
            ' Only the exact string "Numeric" selects the numeric type; anything else, including
            ' an empty string for a missing parameter, is treated as a string.
            Select Case strTmp
              Case "Numeric"
                .DataType = XSLProperties.Item_Constant.ConstantType.[Numeric]
              Case Else
                .DataType = XSLProperties.Item_Constant.ConstantType.[String]
            End Select
          End With
        ' Functions keep their name at parameter 2, and their parameters run from position 4 to
        ' the end of the list.
        Case XSL_Easy_Control.modMain.SelItem.FUNCTIONS
          obj = New XSLProperties.Item_Function()
          With CType(obj, XSLProperties.Item_Function)
            .Name = GetMapperProperty(2)
            .BoxFunctionParameters = SetMapperProperties(MapperProperties.FunctionParameters, 4)
          End With
        Case XSL_Easy_Control.modMain.SelItem.IFTHENELSE_TESTER
          obj = New XSLProperties.Item_ConditionXSLChoose
          With CType(obj, XSLProperties.Item_ConditionXSLChoose)
            .Name = GetMapperProperty(2)
            .Parameter_Values = GetConditionProperties(MapperProperties.Condition_Values)
            .Parameter_Conditions = GetConditionProperties(MapperProperties.Condition_Conditions)
            ' GetConditionProperties always returns a one-element array for Otherwise, either the
            ' first non-empty otherwise parameter or a placeholder, so index 0 exists.
            .Otherwise = GetConditionProperties(MapperProperties.Condition_Otherwise)(0)
          End With
        Case XSL_Easy_Control.modMain.SelItem.IF_TESTER
          obj = New XSLProperties.Item_ConditionXSLIf
          With CType(obj, XSLProperties.Item_ConditionXSLIf)
            .Name = GetMapperProperty(2)
            .Parameter_Values = GetConditionProperties(MapperProperties.Condition_Values)
            .Parameter_Conditions = GetConditionProperties(MapperProperties.Condition_Conditions)
            .PositionIsFixed = GetMapperProperty(5)
          End With
        Case XSL_Easy_Control.modMain.SelItem.EXTERNFUNCTIONS
          obj = New XSLProperties.Item_ExternFunction()
          With CType(obj, XSLProperties.Item_ExternFunction)
            .Name = GetMapperProperty(2)
            .BoxFunctionParameters = SetMapperProperties(MapperProperties.FunctionParameters, 4)
          End With
        Case XSL_Easy_Control.modMain.SelItem.OPERATORS
          obj = New XSLProperties.Item_Operator()
          With CType(obj, XSLProperties.Item_Operator)
            .Name = GetMapperProperty(2)
            .BoxOperatorOperands = SetMapperProperties(MapperProperties.OperatorOperands, 4)
          End With
        ' XPath lines use fixed positions: 1 is the source type, 2 the source, 3 the target type
        ' and 4 the target.
        Case XSL_Easy_Control.modMain.SelItem.XPATHLINES
          obj = New XSLProperties.Item_XPathLine()
          With CType(obj, XSLProperties.Item_XPathLine)
            .SourceType = GetMapperProperty(1)
            .TargetType = GetMapperProperty(3)
            .Source = GetMapperProperty(2)
            .Target = GetMapperProperty(4)
          End With
        ' Easy lines take source and target from parameters 1 and 2. Their three Boolean flags
        ' come from the control and are converted to Yes/No values for display.
        Case XSL_Easy_Control.modMain.SelItem.EASYLINES
          obj = New XSLProperties.Item_EasyLine()
          With CType(obj, XSLProperties.Item_EasyLine)
            .Source = GetMapperProperty(1)
            .Target = GetMapperProperty(2)
            .DoesForEach = CType(IIf(CtrlXSLEasy1.Line_DoesForEach, XSLProperties.E_YesNoEN.Yes, XSLProperties.E_YesNoEN.No), XSLProperties.E_YesNoEN)
            .PassesValue = CType(IIf(CtrlXSLEasy1.Line_PassesValue, XSLProperties.E_YesNoEN.Yes, XSLProperties.E_YesNoEN.No), XSLProperties.E_YesNoEN)
            .UsesTemplate = CType(IIf(CtrlXSLEasy1.Line_UsesTemplate, XSLProperties.E_YesNoEN.Yes, XSLProperties.E_YesNoEN.No), XSLProperties.E_YesNoEN)
          End With
        Case Else
          obj = Nothing
      End Select

      ' The new object replaces the grid's previous selection, and focus then goes back to the
      ' mapping control so typing does not land in the grid.
      ctlProperties.SelectedObject = obj
      SetFocus()

    Catch ex As Exception
      ctlProperties.SelectedObject = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Returns the 1-based parameter at PropOrder, or an empty string when PropOrder is past
  ''' ParameterCount or the lookup throws. For example, with ParameterCount 3 a request for 5 gives
  ''' "".
  ''' </summary>
  Private Function GetMapperProperty(ByVal PropOrder As Integer) As String
    Try
      If PropOrder > CtrlXSLEasy1.ParameterCount Then
        Return ""
      Else
        Return CtrlXSLEasy1.ParameterValue(PropOrder)
      End If
    Catch ex As Exception
      GetMapperProperty = ""
    End Try
  End Function

  ''' <summary>
  ''' Collects every parameter from PropOrder through the last one, in order. For example, with
  ''' ParameterCount 6 and PropOrder 4 the loop runs i = 1..3 and reads positions 4, 5 and 6 into a
  ''' 3-element array. If PropOrder is beyond the list, a single placeholder entry is returned
  ''' instead; any exception returns Nothing.
  ''' </summary>
  Private Function SetMapperProperties(ByVal PropType As MapperProperties, ByVal PropOrder As Integer) As String()
    Dim i As Integer
    Dim strProps() As String

    Try
      strProps = Nothing
      If PropOrder > CtrlXSLEasy1.ParameterCount Then
        'function or operator without parameter
        ReDim strProps(0)
        Select Case PropType
          Case MapperProperties.FunctionParameters
            strProps(0) = "(no parameters)"
          Case MapperProperties.OperatorOperands
            strProps(0) = "(no operands)"
        End Select
        SetMapperProperties = strProps
        Exit Function
      End If

      ' ReDim Preserve grows the array by one slot per pass, keeping entries already copied.
      For i = 1 To CtrlXSLEasy1.ParameterCount - PropOrder + 1
        ReDim Preserve strProps(i - 1)
        strProps(i - 1) = CtrlXSLEasy1.ParameterValue(PropOrder + i - 1)
      Next

      Return strProps
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Scans every parameter and matches its name by a case-insensitive prefix ("value", "condition"
  ''' or "otherwise"). For example, names value1, condition1, value2 give Values = {value1's value,
  ''' value2's value}. A kind not handled here returns Nothing, as does any exception.
  ''' </summary>
  Private Function GetConditionProperties(ByVal eConditionType As MapperProperties) As String()
    Dim strConditionProperties() As String
    Dim i As Integer
    Dim iArraySize As Integer = 0

    Try
      Select Case eConditionType
        Case MapperProperties.Condition_Values
          ' The placeholder is kept only when no name matches. The first match overwrites index 0
          ' because ReDim Preserve to index 0 keeps the length at 1; later matches then extend the
          ' array.
          ReDim strConditionProperties(iArraySize)
          strConditionProperties(iArraySize) = "[ no values ]"
          For i = 1 To CtrlXSLEasy1.ParameterCount
            If CtrlXSLEasy1.ParameterName(i).ToLower.StartsWith("value") Then
              ReDim Preserve strConditionProperties(iArraySize)
              strConditionProperties(iArraySize) = CtrlXSLEasy1.ParameterValue(i)
              iArraySize += 1
            End If
          Next
        Case MapperProperties.Condition_Conditions
          ReDim strConditionProperties(iArraySize)
          strConditionProperties(iArraySize) = "[ no conditions ]"
          For i = 1 To CtrlXSLEasy1.ParameterCount
            If CtrlXSLEasy1.ParameterName(i).ToLower.StartsWith("condition") Then
              ReDim Preserve strConditionProperties(iArraySize)
              strConditionProperties(iArraySize) = CtrlXSLEasy1.ParameterValue(i)
              iArraySize += 1
            End If
          Next
        Case MapperProperties.Condition_Otherwise
          ReDim strConditionProperties(0)
          strConditionProperties(0) = "does not exist"
          ' Only the first otherwise parameter with a non-empty value is used; empty ones are
          ' skipped, and if none remain the placeholder stays.
          For i = 1 To CtrlXSLEasy1.ParameterCount
            If CtrlXSLEasy1.ParameterName(i).ToLower.StartsWith("otherwise") AndAlso CtrlXSLEasy1.ParameterValue(i) <> "" Then
              strConditionProperties(0) = CtrlXSLEasy1.ParameterValue(i)
              Exit For
            End If
          Next
        Case Else
          strConditionProperties = Nothing
      End Select
      Return strConditionProperties
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Writes grid edits back to the control only for easy lines and constants; edits to other item
  ''' kinds stay in the grid object.
  ''' </summary>
  Private Sub ctlProperties_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlProperties.PropertyValueChanged
    ' After the three flags are copied, the selection handler is invoked again so the UI refreshes
    ' for the changed line.
    If TypeOf ctlProperties.SelectedObject Is XSLProperties.Item_EasyLine Then
      CtrlXSLEasy1.Line_DoesForEach = CType(IIf(CType(ctlProperties.SelectedObject, XSLProperties.Item_EasyLine).DoesForEach = XSLProperties.E_YesNoEN.Yes, True, False), Boolean)
      CtrlXSLEasy1.Line_PassesValue = CType(IIf(CType(ctlProperties.SelectedObject, XSLProperties.Item_EasyLine).PassesValue = XSLProperties.E_YesNoEN.Yes, True, False), Boolean)
      CtrlXSLEasy1.Line_UsesTemplate = CType(IIf(CType(ctlProperties.SelectedObject, XSLProperties.Item_EasyLine).UsesTemplate = XSLProperties.E_YesNoEN.Yes, True, False), Boolean)
      '- UI
      CtrlXSLEasy1_SelectingChanged(XSL_Easy_Control.modMain.SelItem.EASYLINES)
    ElseIf TypeOf ctlProperties.SelectedObject Is XSLProperties.Item_Constant Then
      ' A numeric constant whose new value is not numeric, e.g. "abc", is reset to the previous
      ' value, and nothing is sent to the control.
      If CType(ctlProperties.SelectedObject, XSLProperties.Item_Constant).DataType = XSLProperties.Item_Constant.ConstantType.Numeric AndAlso Not IsNumeric(CType(ctlProperties.SelectedObject, XSLProperties.Item_Constant).Value) Then
        CType(ctlProperties.SelectedObject, XSLProperties.Item_Constant).Value = e.OldValue
        Exit Sub
      Else
        CtrlXSLEasy1.SelectedConstant_Type = CType(ctlProperties.SelectedObject, XSLProperties.Item_Constant).DataType
        CtrlXSLEasy1.SelectedConstant_Value = CType(ctlProperties.SelectedObject, XSLProperties.Item_Constant).Value
      End If
    End If
  End Sub

  ''' <summary>
  ''' Clears the field so that later deactivation does not try to close this dialog again, then
  ''' returns focus to the editor.
  ''' </summary>
  Private Sub findReplaceForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles findReplaceForm.FormClosing
    findReplaceForm = Nothing
    SetFocus()
  End Sub

  ''' <summary>
  ''' Rebuilds the XML editor font from the owner form's options, using the font name, size in
  ''' points and the style cast to FontStyle.
  ''' </summary>
  Public Sub SetOptions()
    'options from MDI parent
    Me.CtrlXSLEasy1.CtrlXMLeditor1.RichTextBox_Font = New Font(CStr(Me.OwnerForm.MyOptions.FontName), _
          Me.OwnerForm.MyOptions.FontSize, CType(Me.OwnerForm.MyOptions.FontStyle, FontStyle), GraphicsUnit.Point)
  End Sub
#End Region

End Class
