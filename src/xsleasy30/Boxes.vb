' Fills Infragistics ribbon galleries, toolbar popup menus and Windows Forms list views from three
' fixed catalogues: operators, functions and scripts. Each catalogue has one method for each kind
' of target. All nine methods index one shared image list laid out as operators first, then
' functions, then scripts, so an entry's image is its array position plus the lengths of the
' catalogues before it. Menu tools and list items also carry a Tag that identifies the entry: 101
' and up for operators, 1 and up for functions, and a string code from ScriptsCodes for scripts.
Imports System.Windows.Forms
Imports System.Type
Imports Infragistics.Win.UltraWinToolbars
Public Class Boxes

    ''' <summary>
    ''' Thirteen entries (upper bound 12); positions 0 to 12 serve as image indexes, and position
    ''' plus 101 gives the tags 101 to 113.
    ''' </summary>
    Private Operators As String() = New String(12) {"Adding", "Subtract", "Multiply", "Divide", _
                 "Equal", "Greater Or Equal", "Greater", "Less", _
                 "Less Or Equal", "Not Equal", "OR", "AND", "Mod"}

    ''' <summary>
    ''' Thirty-four entries whose images start right after the operators, at 13; their tags run 1 to
    ''' 34, so they never overlap operator tags.
    ''' </summary>
    Private Functions As String() = New String(33) {"Last", "Position", "Boolean", "Ceiling", _
                    "Concat", "Contains", "Count", "Floor", "Format Number", "Name", _
                    "Normalize Space", "Not", "Number", "Round", "Starts With", "String", _
                    "String Length", "Substring", "Subsring After", "Subsring Before", "Sum", "Translate", _
                    "key", "id", "system-property", "generate-id", "true", "false", "namespaceURI", _
                    "function-available", "element-available", "lang", "local-name", "unparsed-entity-uri"}

    ''' <summary>
    ''' Forty-one entries whose "Script_" prefix stays in the tool key but is stripped from
    ''' captions, tooltips and list text; their images start at 13 + 34 = 47.
    ''' </summary>
    Private Scripts As String() = New String(40) {"Script_Asc", "Script_Chr", "Script_Hex", "Script_Oct", _
                  "Script_AddDays", "Script_CurrentDate", "Script_CurrentTime", "Script_CurrentDateAndTime", _
                  "Script_AndForAll", "Script_OrForAll", "Script_IsDate", "Script_IsString", "Script_IsNumeric", _
                  "Script_ArcTan", "Script_Cos", "Script_Exp10", "Script_ExpE", "Script_Ln", "Script_Log10", _
                  "Script_LogN", "Script_Power", "Script_Sin", "Script_Tan", "Script_Abs", _
                  "Script_AddAll", "Script_Int", "Script_Max", "Script_Min", "Script_MultipleAll", _
                  "Script_Round", "Script_Sqrt", "Script_SubtractAll", "Script_ConcatAll", "Script_GetSubstringPosition", _
                  "Script_LCase", "Script_Left", "Script_LTrim", "Script_Right", "Script_RTrim", "Script_UCase", _
                  "Script_UCaseFirstChar"}

    ''' <summary>
    ''' Parallel to Scripts: element i is the tag for Scripts(i), so both arrays must keep the same
    ''' length and order, e.g. Scripts(4) "Script_AddDays" gets "310".
    ''' </summary>
    Private ScriptsCodes As String() = New String(40) {"300", "301", "302", "303", _
              "310", "311", "312", "313", "320", "327", _
              "328", "329", "330", "340", "341", "342", _
              "343", "344", "345", "346", "347", "348", _
              "349", "360", "361", "363", "364", "365", _
              "367", "368", "369", "370", "380", "382", _
              "383", "384", "385", "386", "387", "389", "390"}


    ''' <summary>
    ''' Adds one gallery item per operator, keyed by its name, with an image index equal to its
    ''' array position; no tag is set, and unlike the menu method there is no existence check before
    ''' adding.
    ''' </summary>
    Sub CreateOperatorsInRibbon(ByRef PopupGalleryTool As PopupGalleryTool)
        Dim lngInd As Integer
        Dim oItem As GalleryToolItem
        PopupGalleryTool.MinPreviewColumns = 2
        PopupGalleryTool.MaxPreviewColumns = 8
        For lngInd = 0 To Operators.Length - 1
            Dim strName As String = Operators(lngInd)
            oItem = CType(PopupGalleryTool.Items.Add(strName), GalleryToolItem)

            oItem.ToolTipText = strName
            ' Set an Image for each Item
            oItem.Settings.Appearance.Image = lngInd
        Next
    End Sub

    Sub CreateOperatorsInMenu(ByRef UltraToolbarManager As UltraToolbarsManager)
        Dim lngInd As Integer
        For lngInd = 0 To Operators.Length - 1
            Dim strName As String = Operators(lngInd)
            ' Tool keys are unique across the whole manager, so this check makes repeat calls add
            ' nothing and leaves an existing tool's properties unchanged.
            If Not UltraToolbarManager.Tools.Exists(strName) Then

                Dim oButtonTool As ButtonTool = New ButtonTool(strName)

                oButtonTool.SharedProps.ToolTipText = strName
                oButtonTool.SharedProps.Caption = strName
                oButtonTool.SharedProps.AppearancesSmall.AppearanceOnMenu.Image = lngInd
                ' Tags 101 to 113 keep operators distinct from function tags 1 to 34 when a
                ' handler reads the tag.
                oButtonTool.SharedProps.Tag = lngInd + 101


                ' Add the item to the Tools collection
                UltraToolbarManager.Tools.Add(oButtonTool)
            End If
            ' Requires a PopupMenuTool keyed "Operators" to be in the manager already; AddTool
            ' places the root tool, found by key, into that menu, and the menu entry takes its
            ' caption and image from the shared properties set above.
            If Not CType(UltraToolbarManager.Tools.Item("Operators"), PopupMenuTool).Tools.Exists(strName) Then
                ' Now, add this tool to the popup menu.
                CType(UltraToolbarManager.Tools.Item("Operators"), PopupMenuTool).Tools.AddTool(strName)
            End If
        Next
    End Sub

    Sub CreateOperatorsInListView(ByVal lvw As ListView)
        Dim lngInd As Integer
        ' Clearing first means the view shows only operators. Ascending sorting makes the display
        ' order alphabetical rather than array order, so ImageIndex and Tag, not row position,
        ' identify each entry.
        lvw.Items.Clear()
        lvw.Sorting = SortOrder.Ascending
        For lngInd = 0 To Operators.Length - 1
            Dim strName As String = Operators(lngInd)
            Dim objItem As ListViewItem = New ListViewItem
            objItem.ToolTipText = strName
            objItem.Text = strName
            objItem.ImageIndex = lngInd
            objItem.Tag = lngInd + 101
            lvw.Items.Add(objItem)
        Next
    End Sub

    Sub CreateFunctionsInRibbon(ByRef PopupGalleryTool As PopupGalleryTool)
        Dim lngInd As Integer
        Dim oItem As GalleryToolItem
        PopupGalleryTool.MinPreviewColumns = 2
        PopupGalleryTool.MaxPreviewColumns = 8
        For lngInd = 0 To Functions.Length - 1
            Dim strName As String = Functions(lngInd)
            oItem = CType(PopupGalleryTool.Items.Add(strName), GalleryToolItem)

            oItem.ToolTipText = strName
            ' Set an Image for each Item
            oItem.Settings.Appearance.Image = Operators.Length + lngInd
        Next
    End Sub

    Sub CreateFunctionsInMenu(ByRef UltraToolbarManager As UltraToolbarsManager)
        Dim lngInd As Integer
        For lngInd = 0 To Functions.Length - 1
            Dim strName As String = Functions(lngInd)
            If Not UltraToolbarManager.Tools.Exists(strName) Then

                Dim oButtonTool As ButtonTool = New ButtonTool(strName)

                oButtonTool.SharedProps.ToolTipText = strName
                oButtonTool.SharedProps.Caption = strName
                oButtonTool.SharedProps.AppearancesSmall.AppearanceOnMenu.Image = Operators.Length + lngInd
                ' One-based tag: "Contains" at position 5 gets tag 6.
                oButtonTool.SharedProps.Tag = lngInd + 1


                ' Add the item to the Tools collection
                UltraToolbarManager.Tools.Add(oButtonTool)
            End If
            ' Requires a PopupMenuTool keyed "Functions" to exist already, as the operator menu
            ' method does for "Operators".
            If Not CType(UltraToolbarManager.Tools.Item("Functions"), PopupMenuTool).Tools.Exists(strName) Then
                ' Now, add this tool to the popup menu.
                CType(UltraToolbarManager.Tools.Item("Functions"), PopupMenuTool).Tools.AddTool(strName)
            End If
        Next
    End Sub

    Sub CreateFunctionsInListView(ByVal lvw As ListView)
        Dim lngInd As Integer
        ' As with operators, sorting hides array order, so the image offset and tag set below
        ' carry the mapping back to Functions.
        lvw.Items.Clear()
        lvw.Sorting = SortOrder.Ascending
        For lngInd = 0 To Functions.Length - 1
            Dim strName As String = Functions(lngInd)
            Dim objItem As ListViewItem = New ListViewItem
            objItem.ToolTipText = strName
            objItem.Text = strName
            objItem.ImageIndex = Operators.Length + lngInd
            objItem.Tag = lngInd + 1
            lvw.Items.Add(objItem)
        Next
    End Sub

    Sub CreateScriptsInRibbon(ByRef PopupGalleryTool As PopupGalleryTool)
        Dim lngInd As Integer
        Dim oItem As GalleryToolItem
        PopupGalleryTool.MinPreviewColumns = 2
        For lngInd = 0 To Scripts.Length - 1
            Dim strName As String = Scripts(lngInd)
            oItem = CType(PopupGalleryTool.Items.Add(strName), GalleryToolItem)
            ' Only the tooltip drops the prefix, e.g. "Script_AddDays" shows "AddDays"; the
            ' gallery item's key keeps the full name.
            If strName.StartsWith("Script_") Then
                oItem.ToolTipText = strName.Substring("Script_".Length)
            Else
                oItem.ToolTipText = strName
            End If
            ' Set an Image for each Item
            oItem.Settings.Appearance.Image = Operators.Length + Functions.Length + lngInd
        Next
    End Sub

    Sub CreateScriptsInMenu(ByRef UltraToolbarManager As UltraToolbarsManager)
        Dim lngInd As Integer
        For lngInd = 0 To Scripts.Length - 1
            Dim strName As String = Scripts(lngInd)
            If Not UltraToolbarManager.Tools.Exists(strName) Then

                Dim oButtonTool As ButtonTool = New ButtonTool(strName)
                If strName.StartsWith("Script_") Then
                    oButtonTool.SharedProps.ToolTipText = strName.Substring("Script_".Length)
                    oButtonTool.SharedProps.Caption = strName.Substring("Script_".Length)
                Else
                    oButtonTool.SharedProps.ToolTipText = strName
                    oButtonTool.SharedProps.Caption = strName
                End If
                ' A string code taken from ScriptsCodes, unlike the integer tags on operators and
                ' functions, so a handler shared across the three catalogues sees different Tag
                ' types.
                oButtonTool.SharedProps.Tag = ScriptsCodes(lngInd)
                oButtonTool.SharedProps.AppearancesSmall.AppearanceOnMenu.Image = Operators.Length + Functions.Length + lngInd

                ' Add the item to the Tools collection
                UltraToolbarManager.Tools.Add(oButtonTool)
            End If
            ' Requires a PopupMenuTool keyed "Scripts" to exist already; the root tool key keeps
            ' the "Script_" prefix, while the menu shows the stripped caption.
            If Not CType(UltraToolbarManager.Tools.Item("Scripts"), PopupMenuTool).Tools.Exists(strName) Then
                ' Now, add this tool to the popup menu.
                CType(UltraToolbarManager.Tools.Item("Scripts"), PopupMenuTool).Tools.AddTool(strName)
            End If
        Next
    End Sub

    Sub CreateScriptsInListView(ByVal lvw As ListView)
        Dim lngInd As Integer
        lvw.Items.Clear()
        lvw.Sorting = SortOrder.Ascending
        For lngInd = 0 To Scripts.Length - 1
            Dim strName As String = Scripts(lngInd)
            Dim objItem As ListViewItem = New ListViewItem
            If strName.StartsWith("Script_") Then
                objItem.ToolTipText = strName.Substring("Script_".Length)
                objItem.Text = strName.Substring("Script_".Length)
            Else
                objItem.ToolTipText = strName
                objItem.Text = strName
            End If

            ' Same string code as the matching menu tool, e.g. "Script_AddDays" carries "310" in
            ' both places.
            objItem.Tag = ScriptsCodes(lngInd)
            objItem.ImageIndex = Operators.Length + Functions.Length + lngInd

            lvw.Items.Add(objItem)
        Next
    End Sub

End Class
