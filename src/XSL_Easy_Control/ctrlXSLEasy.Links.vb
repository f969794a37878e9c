''' <summary>
''' Links: a line from a source-tree node (or a box output) to a target-tree node (or a box input),
''' drawn over the trees and the work area; made by dragging a source node onto a target node;
''' selected in the work area; its options and predicate; the parameters shown for the selected item.
''' </summary>
Partial Public Class ctrlXSLEasy

    Private ReadOnly m_Selection As New List(Of Object)
    ''' <summary>The start of the link being dragged, and where the mouse is (control coordinates).</summary>
    Private m_DragFrom As LinkEnd
    Private m_DragPoint As Point
    ''' <summary>The line ends last drawn: when a surface finds them moved, the other surfaces are redrawn.</summary>
    Private m_LastAnchors As String = ""
    Friend WithEvents tabLayers As TabControl

    Private Sub InitLinks()
        trvSource.PathSeparator = "/"
        trvDestination.PathSeparator = "/"
        trvDestination.AllowDrop = True
        tabLayers = New TabControl With {.Name = "tabLayers", .Dock = DockStyle.Bottom, .Height = 24}
        pnlWorkArea.Controls.Add(tabLayers)
        RefreshLayerTabs()
    End Sub

#Region " Finding nodes "
    ''' <summary>The path of a tree node: its texts from the root, e.g. /orders/order/@id.</summary>
    Friend Shared Function NodePath(ByVal tn As TreeNode) As String
        Return "/" & tn.FullPath
    End Function

    ''' <summary>
    ''' The node a path names (the first of equal names), or with Shown the deepest node of the path
    ''' that is shown (a collapsed parent stands for its children). Nothing when the path is not in the tree.
    ''' </summary>
    Private Function NodeAt(ByVal Tree As TreeView, ByVal Path As String, ByVal Shown As Boolean) As TreeNode
        Dim nodes As TreeNodeCollection = Tree.Nodes
        Dim found As TreeNode = Nothing
        For Each stepName As String In Path.Substring(1).Split("/"c)
            Dim nextNode As TreeNode = nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = stepName)
            If nextNode Is Nothing Then Return If(Shown, found, Nothing)
            If Shown AndAlso found IsNot Nothing AndAlso Not found.IsExpanded Then Return found
            found = nextNode
            nodes = found.Nodes
        Next
        Return found
    End Function

    ''' <summary>Where a link end is drawn, in the control's coordinates; Nothing when it is not shown.</summary>
    Friend Function EndPoint(ByVal e As LinkEnd) As Point?
        If Not e.IsNode Then Return BoxEndPoint(e)
        Dim tree As TreeView = TreeOf(e.Side)
        If Not tree.Visible Then Return Nothing
        Dim tn As TreeNode = NodeAt(tree, e.Path, True)
        If tn Is Nothing Then Return Nothing
        Dim r As Rectangle = tn.Bounds
        Dim p As New Point(If(e.Side = FileFor.eSource, r.Right + 2, r.Left - 2), r.Top + r.Height \ 2)
        If p.Y < 0 OrElse p.Y > tree.ClientSize.Height Then ' scrolled out of sight: at the tree's edge toward the work area
            p = New Point(If(e.Side = FileFor.eSource, tree.ClientSize.Width, 0), Math.Max(0, Math.Min(tree.ClientSize.Height, p.Y)))
        End If
        Return PointToClient(tree.PointToScreen(p))
    End Function
#End Region

#Region " Drawing "
    ''' <summary>Redraws the lines on the trees and the work area.</summary>
    Friend Sub RefreshLinks()
        trvSource.Invalidate()
        trvDestination.Invalidate()
        pnlWorkArea.Invalidate()
        splSource.Invalidate()
        splDestination.Invalidate()
    End Sub

    Private Sub trvSource_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles trvSource.Paint
        DrawLinks(trvSource, e.Graphics)
    End Sub

    Private Sub trvDestination_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles trvDestination.Paint
        DrawLinks(trvDestination, e.Graphics)
    End Sub

    Private Sub Splitter_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles splSource.Paint, splDestination.Paint
        DrawLinks(CType(sender, Control), e.Graphics)
    End Sub

    Private Sub pnlWorkArea_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlWorkArea.Paint
        If m_ShowGrid Then
            For x As Integer = 0 To pnlWorkArea.ClientSize.Width Step 10
                For y As Integer = 0 To pnlWorkArea.ClientSize.Height Step 10
                    e.Graphics.FillRectangle(Brushes.LightGray, x, y, 1, 1)
                Next
            Next
        End If
        DrawBoxes(e.Graphics)
        DrawLinks(pnlWorkArea, e.Graphics)
    End Sub

    ''' <summary>Draws the active layer's links on one surface; each surface draws the whole line and keeps its own part.</summary>
    Private Sub DrawLinks(ByVal Surface As Control, ByVal g As Graphics)
        If m_ActiveLayer Is Nothing OrElse Not Surface.IsHandleCreated Then Exit Sub
        Dim origin As Point = PointToClient(Surface.PointToScreen(Point.Empty))
        g.TranslateTransform(-origin.X, -origin.Y)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim anchors As New System.Text.StringBuilder
        For Each l As MappingLink In m_ActiveLayer.Items.OfType(Of MappingLink)()
            Dim a As Point? = EndPoint(l.Source), b As Point? = EndPoint(l.Target)
            If a.HasValue AndAlso b.HasValue Then
                Dim selected As Boolean = m_Selection.Contains(l)
                Using pen As New Pen(If(selected, Color.Red, If(l.DoesForEach, Color.DarkGreen, Color.Blue)), If(selected, 2, 1))
                    g.DrawLine(pen, a.Value, b.Value)
                    g.FillEllipse(pen.Brush, a.Value.X - 3, a.Value.Y - 3, 6, 6)
                    g.FillEllipse(pen.Brush, b.Value.X - 3, b.Value.Y - 3, 6, 6)
                End Using
                anchors.Append(a.Value.ToString).Append(b.Value.ToString)
            End If
        Next
        If m_DragFrom IsNot Nothing Then
            Dim a As Point? = EndPoint(m_DragFrom)
            If a.HasValue Then
                Using pen As New Pen(Color.Gray) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    g.DrawLine(pen, a.Value, m_DragPoint)
                End Using
            End If
        End If
        g.ResetTransform()
        If anchors.ToString <> m_LastAnchors Then
            m_LastAnchors = anchors.ToString
            For Each other As Control In New Control() {trvSource, trvDestination, pnlWorkArea, splSource, splDestination}
                If other IsNot Surface Then other.Invalidate()
            Next
        End If
    End Sub

    Private Sub Tree_Moved(ByVal sender As Object, ByVal e As EventArgs) Handles trvSource.AfterExpand, trvSource.AfterCollapse,
            trvDestination.AfterExpand, trvDestination.AfterCollapse, pnlWorkArea.Resize
        RefreshLinks()
    End Sub

    Private Sub Tree_Scrolled(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles trvSource.OnScroll, trvDestination.OnScroll
        RefreshLinks()
    End Sub
#End Region

#Region " Drag and drop "
    Private Sub trvSource_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles trvSource.ItemDrag
        m_DragFrom = New LinkEnd With {.Side = FileFor.eSource, .Path = NodePath(CType(e.Item, TreeNode))}
        trvSource.DoDragDrop(e.Item, DragDropEffects.Link)
        m_DragFrom = Nothing
        RefreshLinks()
    End Sub

    Private Sub Link_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles trvDestination.DragEnter, trvDestination.DragOver, pnlWorkArea.DragOver
        If Not e.Data.GetDataPresent(GetType(TreeNode)) Then Exit Sub
        e.Effect = If(DropEndAt(CType(sender, Control), e) IsNot Nothing, DragDropEffects.Link, DragDropEffects.None)
        m_DragPoint = PointToClient(New Point(e.X, e.Y))
        RefreshLinks()
    End Sub

    ''' <summary>A source node dropped on a target node (or on a box input) makes a link.</summary>
    Friend Sub Link_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles trvDestination.DragDrop, pnlWorkArea.DragDrop
        If Not e.Data.GetDataPresent(GetType(TreeNode)) Then Exit Sub
        Dim node As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim target As LinkEnd = DropEndAt(CType(sender, Control), e)
        If node.TreeView IsNot trvSource OrElse target Is Nothing Then Exit Sub
        AddLink(New MappingLink With {.Source = New LinkEnd With {.Side = FileFor.eSource, .Path = NodePath(node)}, .Target = target})
    End Sub

    ''' <summary>The link end under a drop point (screen coordinates in e), or Nothing.</summary>
    Private Function DropEndAt(ByVal Surface As Control, ByVal e As DragEventArgs) As LinkEnd
        If Surface Is trvDestination Then
            Dim tn As TreeNode = trvDestination.GetNodeAt(trvDestination.PointToClient(New Point(e.X, e.Y)))
            If tn IsNot Nothing Then Return New LinkEnd With {.Side = FileFor.eTarget, .Path = NodePath(tn)}
        End If
        If Surface Is pnlWorkArea Then Return InputEndAt(pnlWorkArea.PointToClient(New Point(e.X, e.Y)), Nothing)
        Return Nothing
    End Function

    Friend Sub AddLink(ByVal Link As MappingLink)
        BeginChange()
        ' a box input takes one link: a new one replaces the old
        If Not Link.Target.IsNode Then m_ActiveLayer.Items.RemoveAll(Function(i) TypeOf i Is MappingLink AndAlso CType(i, MappingLink).Target.Box Is Link.Target.Box AndAlso CType(i, MappingLink).Target.Pin = Link.Target.Pin)
        m_ActiveLayer.Items.Add(Link)
        EndChange()
        SelectItem(Link, False)
    End Sub
#End Region

#Region " Selection "
    ''' <summary>The link of the active layer whose line passes within 4 pixels of p (control coordinates).</summary>
    Friend Function LinkAt(ByVal p As Point) As MappingLink
        For Each l As MappingLink In m_ActiveLayer.Items.OfType(Of MappingLink)().Reverse()
            Dim a As Point? = EndPoint(l.Source), b As Point? = EndPoint(l.Target)
            If a.HasValue AndAlso b.HasValue AndAlso DistanceToLine(p, a.Value, b.Value) <= 4 Then Return l
        Next
        Return Nothing
    End Function

    Private Shared Function DistanceToLine(ByVal p As Point, ByVal a As Point, ByVal b As Point) As Double
        Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
        Dim t As Double = 0
        If dx <> 0 OrElse dy <> 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
        Return Math.Sqrt((a.X + t * dx - p.X) ^ 2 + (a.Y + t * dy - p.Y) ^ 2)
    End Function

    Private Sub pnlWorkArea_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlWorkArea.MouseDown
        Dim box As MappingBox = BoxAt(e.Location)
        SelectItem(If(box, CObj(LinkAt(PointToClient(pnlWorkArea.PointToScreen(e.Location))))), (ModifierKeys And Keys.Control) = Keys.Control)
        If box IsNot Nothing AndAlso e.Button = MouseButtons.Left Then BoxMouseDown(box, e.Location)
    End Sub

    Private Sub pnlWorkArea_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles pnlWorkArea.DoubleClick
        If m_Selection.Count > 0 Then RaiseEvent ShowPropertiesOfSelectedItem()
    End Sub

    ''' <summary>Selects an item (Nothing: none); with Add it is added to the selection or taken out of it.</summary>
    Friend Sub SelectItem(ByVal Item As Object, ByVal Add As Boolean)
        If Not Add Then m_Selection.Clear()
        If Item IsNot Nothing Then
            If m_Selection.Contains(Item) Then m_Selection.Remove(Item) Else m_Selection.Add(Item)
        End If
        m_SelectedItem = If(ActiveItem Is Nothing, SelItem.NONE, KindOf(ActiveItem))
        RefreshLinks()
        RaiseEvent SelectionChanged(m_Selection.Count)
        RaiseEvent SelectingChanged(m_SelectedItem)
    End Sub

    ''' <summary>The item the properties show: the last one selected.</summary>
    Private ReadOnly Property ActiveItem() As Object
        Get
            Return m_Selection.LastOrDefault()
        End Get
    End Property

    Private ReadOnly Property ActiveLink() As MappingLink
        Get
            Return TryCast(ActiveItem, MappingLink)
        End Get
    End Property

    Private Function KindOf(ByVal Item As Object) As SelItem
        Dim l As MappingLink = TryCast(Item, MappingLink)
        If l IsNot Nothing Then Return If(l.Source.IsNode AndAlso l.Target.IsNode, SelItem.EASYLINES, SelItem.XPATHLINES)
        If TypeOf Item Is MappingBox Then Return CType(Item, MappingBox).Kind
        Return SelItem.NONE
    End Function
#End Region

#Region " Options of the selected link "
    Public Property Line_DoesForEach() As Boolean
        Get
            Return ActiveLink IsNot Nothing AndAlso ActiveLink.DoesForEach
        End Get
        Set(ByVal value As Boolean)
            If ActiveLink Is Nothing OrElse ActiveLink.DoesForEach = value Then Exit Property
            BeginChange()
            ActiveLink.DoesForEach = value
            EndChange()
        End Set
    End Property

    Public Property Line_PassesValue() As Boolean
        Get
            Return ActiveLink IsNot Nothing AndAlso ActiveLink.PassesValue
        End Get
        Set(ByVal value As Boolean)
            If ActiveLink Is Nothing OrElse ActiveLink.PassesValue = value Then Exit Property
            BeginChange()
            ActiveLink.PassesValue = value
            EndChange()
        End Set
    End Property

    Public Property Line_UsesTemplate() As Boolean
        Get
            Return ActiveLink IsNot Nothing AndAlso ActiveLink.UsesTemplate
        End Get
        Set(ByVal value As Boolean)
            If ActiveLink Is Nothing OrElse ActiveLink.UsesTemplate = value Then Exit Property
            BeginChange()
            ActiveLink.UsesTemplate = value
            EndChange()
        End Set
    End Property

    ''' <summary>A predicate can be set on a link that starts at a source node.</summary>
    Public ReadOnly Property PredicatesEnabled() As Boolean
        Get
            Return ActiveLink IsNot Nothing AndAlso ActiveLink.Source.IsNode
        End Get
    End Property

    ''' <summary>Asks for the selected link's condition: a predicate on its source path.</summary>
    Public Sub EditPredicates()
        If Not PredicatesEnabled Then Exit Sub
        Dim l As MappingLink = ActiveLink
        Dim value As String = frmInput.Ask(FindForm(), "Predicate", "Condition on " & l.Source.Path & " (empty: none):", l.Condition)
        If value Is Nothing OrElse value = l.Condition Then Exit Sub
        BeginChange()
        l.Condition = value
        EndChange()
    End Sub
#End Region

#Region " Parameters of the selected item (1-based) "
    ''' <summary>A link between two nodes: 1 source, 2 target. A link with a box end: 1 source type, 2 source, 3 target type, 4 target.</summary>
    Public ReadOnly Property ParameterCount() As Integer
        Get
            Select Case KindOf(ActiveItem)
                Case SelItem.EASYLINES : Return 2
                Case SelItem.XPATHLINES : Return 4
            End Select
            If ActiveBox IsNot Nothing Then Return BoxParameters(ActiveBox).Count
            Return 0
        End Get
    End Property

    Public ReadOnly Property ParameterName(ByVal Index As Integer) As String
        Get
            Select Case KindOf(ActiveItem)
                Case SelItem.EASYLINES : Return {"Source", "Target"}(Index - 1)
                Case SelItem.XPATHLINES : Return {"SourceType", "Source", "TargetType", "Target"}(Index - 1)
            End Select
            If ActiveBox IsNot Nothing Then Return BoxParameters(ActiveBox)(Index - 1).Key
            Return ""
        End Get
    End Property

    Public ReadOnly Property ParameterValue(ByVal Index As Integer) As String
        Get
            Dim l As MappingLink = ActiveLink
            Select Case KindOf(ActiveItem)
                Case SelItem.EASYLINES : Return {l.Source.Path, l.Target.Path}(Index - 1)
                Case SelItem.XPATHLINES : Return {l.Source.Kind, l.Source.Name, l.Target.Kind, l.Target.Name}(Index - 1)
            End Select
            If ActiveBox IsNot Nothing Then Return BoxParameters(ActiveBox)(Index - 1).Value
            Return ""
        End Get
    End Property
#End Region

End Class

''' <summary>
''' One end of a link: a node of the source or target tree, named by its path, or an input or the
''' output of a box of the work area.
''' </summary>
Public Class LinkEnd
    ''' <summary>The tree of a node end: eSource at the start of a link, eTarget at its end.</summary>
    Public Side As FileFor
    ''' <summary>The node's path, its tree texts from the root (e.g. /orders/order/@id); "" for a box end.</summary>
    Public Path As String = ""
    ''' <summary>The box of a box end (an item of the same layer); Nothing for a node.</summary>
    Public Box As Object
    ''' <summary>The box's input (0 and up), or -1 for its output.</summary>
    Public Pin As Integer = -1

    Public ReadOnly Property IsNode() As Boolean
        Get
            Return Box Is Nothing
        End Get
    End Property

    ''' <summary>What the properties show as the type of the end.</summary>
    Public ReadOnly Property Kind() As String
        Get
            If IsNode Then Return If(Side = FileFor.eSource, "Source node", "Target node")
            Return CType(Box, MappingBox).KindName
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            If IsNode Then Return Path
            Return Box.ToString() & If(Pin < 0, "", " (" & (Pin + 1) & ")")
        End Get
    End Property
End Class

''' <summary>A link: from its Source (source node or box output) to its Target (target node or box input), with its options.</summary>
Public Class MappingLink
    Public Source As LinkEnd
    Public Target As LinkEnd
    ''' <summary>xsl:for-each over the source around the target.</summary>
    Public DoesForEach As Boolean
    ''' <summary>xsl:value-of the source in the target.</summary>
    Public PassesValue As Boolean = True
    ''' <summary>The target's part of the stylesheet goes into a named template of its own.</summary>
    Public UsesTemplate As Boolean
    ''' <summary>A predicate on the source path ("" for none).</summary>
    Public Condition As String = ""
End Class
