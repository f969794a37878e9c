Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports XSL_Easy_Control
Imports Xunit

''' <summary>Links between the trees, the stylesheet made from them, and the mapping's editing.</summary>
Public Class LinksTests

    ''' <summary>
    ''' The target tree for these tests is a list with one entry, holding a name attribute and a qty
    ''' child, plus a note that MapOrders leaves unlinked.
    ''' </summary>
    Private Const TARGET As String = "<list><entry name=""""><qty/></entry><note/></list>"
    ''' <summary>
    ''' The for-each on order repeats entry once per source order, so pen/2 and ink/5 give two
    ''' entries. The note is left out because nothing links to it and CreateFullDocument stays off.
    ''' </summary>
    Private Const EXPECTED As String = "<list><entry name=""pen""><qty>2</qty></entry><entry name=""ink""><qty>5</qty></entry></list>"

    ''' <summary>
    ''' Depth-first search over every node of the tree, comparing the path ctrlXSLEasy.NodePath
    ''' gives each node with the wanted path. It returns the first match, or Nothing when no node
    ''' has that path. Callers use the result directly, so a mistyped path shows up as a
    ''' NullReferenceException at its first use.
    ''' </summary>
    Friend Shared Function Find(ByVal tree As TreeView, ByVal path As String) As TreeNode
        ' The stack starts with all root nodes, and Pop takes the last one pushed. The search
        ' therefore begins at the last root and the last children, which matters only if two nodes
        ' share a path.
        Dim todo As New Stack(Of TreeNode)(tree.Nodes.Cast(Of TreeNode)())
        While todo.Count > 0
            Dim tn As TreeNode = todo.Pop()
            If ctrlXSLEasy.NodePath(tn) = path Then Return tn
            For Each c As TreeNode In tn.Nodes
                todo.Push(c)
            Next
        End While
        Return Nothing
    End Function

    ''' <summary>Drops the source node on the target node, as a drag from tree to tree ends.</summary>
    Friend Shared Sub Drop(ByVal c As ctrlXSLEasy, ByVal source As String, ByVal target As String)
        ' Find returns Nothing for an unknown target path, and the next line would then throw.
        Dim dst As TreeNode = Find(c.trvDestination, target)
        ' EnsureVisible expands and scrolls to the node, so its Bounds are where it is really
        ' drawn.
        dst.EnsureVisible()
        ' The drop point is 2 pixels inside the node's left edge at its vertical middle, turned
        ' into screen coordinates as a real DragEventArgs carries. For example, bounds Left 40,
        ' Top 18, Height 16 give the client point (42, 26).
        Dim p As Drawing.Point = c.trvDestination.PointToScreen(New Drawing.Point(dst.Bounds.Left + 2, dst.Bounds.Top + dst.Bounds.Height \ 2))
        ' The handler is called directly with a DataObject wrapping the source TreeNode. Link is
        ' both the allowed and the chosen effect, and key state 0 means no modifier keys.
        c.Link_DragDrop(c.trvDestination, New DragEventArgs(New DataObject(Find(c.trvSource, source)), 0, p.X, p.Y, DragDropEffects.Link, DragDropEffects.Link))
    End Sub

    ''' <summary>
    ''' Each link of the active layer only, written as "source&gt;target" plus " each" when it
    ''' repeats and " value" when it passes a value, for example "/orders/order/qty&gt;/list/note
    ''' value". Non-link items are skipped, and order follows Items, so array comparisons also check
    ''' order.
    ''' </summary>
    Private Shared Function Links(ByVal c As ctrlXSLEasy) As String()
        Return c.ActiveLayer.Items.OfType(Of MappingLink)().Select(Function(l) l.Source.Path & ">" & l.Target.Path & If(l.DoesForEach, " each", "") & If(l.PassesValue, " value", "")).ToArray()
    End Function

    ''' <summary>An editor with orders.xml as the source and list.xml as the target, in dir.</summary>
    Friend Shared Function NewMapping(ByVal host As EditorHost, ByVal dir As String) As MappingEditor.MappingEditor
        ' The files are written before the control is pointed at them, because setting the file
        ' properties loads the trees from disk.
        File.WriteAllText(Path.Combine(dir, "orders.xml"), MappingControlTests.SOURCE_XML)
        File.WriteAllText(Path.Combine(dir, "list.xml"), TARGET)
        Dim ed As MappingEditor.MappingEditor = host.NewEditor()
        ' A fresh document; the save tests later clear its IsNew flag and give it a real file
        ' name.
        ed.NewDocument("new document.xsl")
        ed.CtrlXSLEasy1.SourceXMLFile = Path.Combine(dir, "orders.xml")
        ' DestinationXMLFile is an indexed property, given Nothing as its argument throughout
        ' these tests.
        ed.CtrlXSLEasy1.DestinationXMLFile(Nothing) = Path.Combine(dir, "list.xml")
        Return ed
    End Function

    ''' <summary>A for-each link order to entry and plain links into @name and qty.</summary>
    Private Shared Sub MapOrders(ByVal c As ctrlXSLEasy)
        ' The two Line_ settings that follow act on the link just dropped. They make it a for-each
        ' that writes no value of its own; later drops keep the defaults (passes a value, no
        ' repeat).
        Drop(c, "/orders/order", "/list/entry")
        c.Line_DoesForEach = True
        c.Line_PassesValue = False
        ' These drops come after the for-each exists, so their select paths are relative to order
        ' (see SelectPathsInsideAForEachAreRelativeToIt).
        Drop(c, "/orders/order/item", "/list/entry/@name")
        Drop(c, "/orders/order/qty", "/list/entry/qty")
    End Sub

    Friend Shared Function Transformed(ByVal c As ctrlXSLEasy) As String
        ' A fresh temp folder on each call, so a second call never reads an earlier out.xml.
        Dim result As String = Path.Combine(MappingControlTests.TempDir(), "out.xml")
        ' GetTransformedFile returns False on failure, so a bad stylesheet fails here and not
        ' later inside Load.
        Assert.True(c.GetTransformedFile(result))
        Dim doc As New XmlDocument
        doc.Load(result)
        ' Only the root element's markup is returned, so an XML declaration never takes part in
        ' comparisons.
        Return doc.DocumentElement.OuterXml
    End Function

    Friend Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        ' Reads a public or non-public instance property by name to reach parts of the editor.
        ' GetProperty gives Nothing for an unknown name, so a typo throws at GetValue.
        Return o.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(o)
    End Function

    <Fact>
    Public Sub TwoPlainLinksAndAForEachLinkTransformToTheTargetStructure()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, MappingControlTests.TempDir())
            MapOrders(ed.CtrlXSLEasy1)
            ' After the drops, the control's selected item kind is EASYLINES and the document
            ' counts as changed.
            Assert.Equal(modMain.SelItem.EASYLINES, ed.CtrlXSLEasy1.SelectedItem)
            Assert.True(ed.Document.IsChanged)
            ' The transform runs through the toolbar tool, and its output lands in the editor's
            ' ctlResult pane.
            ed.ToolClick(host.Toolbars.Tools("mnuXSL_Transform"))
            Dim text As String = CStr(Member(Member(ed, "ctlResult"), "TextContent"))
            ' The result text is compared from "<list>" on, so anything before it is ignored. If
            ' "<list>" were absent, IndexOf gives -1 and Substring throws.
            Assert.Equal(EXPECTED, text.Substring(text.IndexOf("<list>")))
        End Using
    End Sub

    <Fact>
    Public Sub SavedMappingReopensWithTheSameLines()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xsl As String = Path.Combine(dir, "map.xsl")
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, dir)
            MapOrders(ed.CtrlXSLEasy1)
            ' A snapshot of the links taken before saving, to compare against after reopening.
            Dim before As String() = Links(ed.CtrlXSLEasy1)
            ' Marking the document as not new and naming it xsl is how the test chooses where
            ' SaveDocument writes.
            ed.Document.IsNew = False
            ed.Document.FullFilename = xsl
            Assert.True(ed.SaveDocument(False))
            ed.Close()

            Dim again As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(again.LoadDocument(xsl))
            Dim c As ctrlXSLEasy = again.CtrlXSLEasy1
            Assert.Equal(before, Links(c))
            ' A reopened mapping shows both the code and the lines, unlike the plain stylesheet in
            ' the next test, which opens in eCodeView.
            Assert.Equal(modMain.E_XSLView.eBoth, c.XSLView)
            ' EndPoint gives a nullable point, so HasValue on both ends means each link was
            ' attached to nodes of the reloaded trees.
            Assert.True(c.ActiveLayer.Items.OfType(Of MappingLink)().All(Function(l) c.EndPoint(l.Source).HasValue AndAlso c.EndPoint(l.Target).HasValue))
            ' The same output after reopening shows the saved mapping also found its source and
            ' target files again.
            Assert.Equal(EXPECTED, Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub StylesheetWithoutTheMappingElementOpensInTheCodeViewWithNoLines()
        Dim xsl As String = Path.Combine(MappingControlTests.TempDir(), "plain.xsl")
        ' A valid one-template stylesheet with none of the control's own mapping data.
        File.WriteAllText(xsl, "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><x/></xsl:template></xsl:stylesheet>")
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(ed.LoadDocument(xsl))
            ' With no mapping data it opens in the code view with no items, and its text is kept
            ' in the editor.
            Assert.Equal(modMain.E_XSLView.eCodeView, ed.CtrlXSLEasy1.XSLView)
            Assert.Empty(ed.CtrlXSLEasy1.AllItems())
            Assert.Contains("<x", ed.CtrlXSLEasy1.CtrlXMLeditor1.WorkText)
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesGridShowsAndChangesTheSelectedLink()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ' A plain link; by default it passes a value and does not repeat.
            Drop(c, "/orders/order/item", "/list/entry/@name")
            ' The selection is cleared so that the click below is what selects the link.
            c.SelectItem(Nothing, False)
            ' a click on the middle of the line in the work area selects it
            Dim l As MappingLink = CType(c.ActiveLayer.Items(0), MappingLink)
            ' Both ends are in control coordinates, so the midpoint of (100,40) and (300,80) is
            ' (200,60). That point goes to screen and then to pnlWorkArea client coordinates,
            ' which the mouse handler works in.
            Dim a As Drawing.Point = c.EndPoint(l.Source).Value, b As Drawing.Point = c.EndPoint(l.Target).Value
            Dim mid As Drawing.Point = c.pnlWorkArea.PointToClient(c.PointToScreen(New Drawing.Point((a.X + b.X) \ 2, (a.Y + b.Y) \ 2)))
            ' The private MouseDown handler is invoked through reflection with one left click at
            ' the midpoint.
            c.GetType().GetMethod("pnlWorkArea_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(c, {c.pnlWorkArea, New MouseEventArgs(MouseButtons.Left, 1, mid.X, mid.Y, 0)})
            Dim grid As PropertyGrid = CType(Member(ed, "ctlProperties"), PropertyGrid)
            Dim item As MappingEditor.XSLProperties.Item_EasyLine = CType(grid.SelectedObject, MappingEditor.XSLProperties.Item_EasyLine)
            Assert.Equal("/orders/order/item", item.Source)
            Assert.Equal("/list/entry/@name", item.Target)
            ' The grid shows flags as a Yes/No enum; a plain link passes its value.
            Assert.Equal(MappingEditor.XSLProperties.E_YesNoEN.Yes, item.PassesValue)
            ' The value is set on the grid's object, then the editor's private
            ' PropertyValueChanged handler is invoked as the grid would raise it, with No as the
            ' old value. After that, both the link and the stylesheet carry the change.
            item.DoesForEach = MappingEditor.XSLProperties.E_YesNoEN.Yes
            ed.GetType().GetMethod("ctlProperties_PropertyValueChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(ed, {grid, New PropertyValueChangedEventArgs(Nothing, MappingEditor.XSLProperties.E_YesNoEN.No)})
            Assert.True(l.DoesForEach)
            ' The for-each select has no leading slash: "orders/order/item".
            Assert.Contains("<xsl:for-each select=""orders/order/item"">", c.CtrlXMLeditor1.WorkText)
        End Using
    End Sub

    <Fact>
    Public Sub DeletedLinkComesBackWithUndo()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ' The only link goes into note, and that alone brings a note element into the
            ' stylesheet.
            Drop(c, "/orders/order/qty", "/list/note")
            Assert.Contains("<note>", c.CtrlXMLeditor1.WorkText)
            ' Delete removes the link just dropped, which is still selected.
            ed.ToolClick(host.Toolbars.Tools("mnuEdit_Delete"))
            Assert.Empty(Links(c))
            Assert.DoesNotContain("<note>", c.CtrlXMLeditor1.WorkText)
            ' Two steps are recorded: the drop and the delete.
            Assert.Equal(2, c.UndoneItemCount)
            ed.ToolClick(host.Toolbars.Tools("mnuEdit_Undo"))
            ' One undo brings the link back with its value flag, and the stylesheet text with it.
            Assert.Equal({"/orders/order/qty>/list/note value"}, Links(c))
            Assert.Contains("<note>", c.CtrlXMLeditor1.WorkText)
            ed.ToolClick(host.Toolbars.Tools("mnuEdit_Redo"))
            Assert.Empty(Links(c))
            ' Undoing two steps at once goes back past the delete and the drop, leaving the count
            ' at zero.
            c.Undo(2)
            Assert.Equal(0, c.UndoneItemCount)
        End Using
    End Sub

    <Fact>
    Public Sub LayersAreAddedRenamedAndDeletedEachWithItsOwnItems()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            Drop(c, "/orders/order/item", "/list/entry/@name")
            ' Two links on the first layer, so Items(1) below is this note link.
            Drop(c, "/orders/order/qty", "/list/note")
            ' The driver answers the input box that the tool opens, typing the layer name and
            ' pressing OK.
            Using New DialogDriver(Sub(f As Form)
                                       CType(f, frmInput).txtValue.Text = "Second"
                                       CType(f, frmInput).btnOk.PerformClick()
                                   End Sub)
                ed.ToolClick(host.Toolbars.Tools("mnuTools_AddLayer"))
            End Using
            ' The new layer becomes the active one and starts with no links.
            Assert.Equal("Second", c.ActiveLayer.Name)
            Assert.Empty(Links(c))
            ' the selected link is cut from the first layer and pasted into the second
            c.tabLayers.SelectedIndex = 0
            ' Items(1) is the second drop, the note link.
            c.SelectItem(c.ActiveLayer.Items(1), False)
            ed.ToolClick(host.Toolbars.Tools("mnuEdit_Cut"))
            c.tabLayers.SelectedIndex = 1
            ' With tab 1 selected, the paste goes into the second layer.
            ed.ToolClick(host.Toolbars.Tools("mnuEdit_Paste"))
            Assert.Equal({"/orders/order/qty>/list/note value"}, Links(c))
            Assert.Contains("<note>", c.CtrlXMLeditor1.WorkText) ' every layer makes the stylesheet
            Using New DialogDriver(Sub(f As Form)
                                       CType(f, frmInput).txtValue.Text = "Notes"
                                       CType(f, frmInput).btnOk.PerformClick()
                                   End Sub)
                ' Rename acts on the active layer, the second one.
                ed.ToolClick(host.Toolbars.Tools("mnuTools_RenameLayer"))
            End Using
            Assert.Equal({"Layer 1", "Notes"}, c.tabLayers.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
            ' Deleting the active layer takes its link with it. The first layer becomes active
            ' again, and note leaves the stylesheet.
            ed.ToolClick(host.Toolbars.Tools("mnuTools_DeleteLayer"))
            Assert.Equal("Layer 1", c.ActiveLayer.Name)
            Assert.Equal({"/orders/order/item>/list/entry/@name value"}, Links(c))
            Assert.DoesNotContain("<note>", c.CtrlXMLeditor1.WorkText)
        End Using
    End Sub

    <Fact>
    Public Sub LinesFollowCollapseAndExpandMappedNodesShowsTheLinkedNodes()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ' Everything is expanded so qty has its own on-screen place before the drop.
            c.Source_ExpandAll()
            Drop(c, "/orders/order/qty", "/list/entry/qty")
            Dim l As MappingLink = CType(c.ActiveLayer.Items(0), MappingLink)
            ' The Y of the source end while qty is shown.
            Dim open As Integer = c.EndPoint(l.Source).Value.Y
            c.Source_CollapseAll()
            Dim orders As TreeNode = c.trvSource.Nodes(0)
            ' Once collapsed, the end sits at the vertical middle of the nearest shown ancestor,
            ' the root orders. Its tree bounds are mapped into control coordinates; for example,
            ' top 0 and height 16 give 8 plus the tree's offset in the control.
            Assert.Equal(c.PointToClient(c.trvSource.PointToScreen(orders.Bounds.Location)).Y + orders.Bounds.Height \ 2, c.EndPoint(l.Source).Value.Y)
            Assert.True(c.EndPoint(l.Source).Value.Y < open)
            ' Expanding down to the linked nodes shows qty again and puts the end back at its
            ' earlier Y.
            c.Source_ExpandMappedNodes()
            Assert.True(Find(c.trvSource, "/orders/order/qty").IsVisible)
            Assert.Equal(open, c.EndPoint(l.Source).Value.Y)
        End Using
    End Sub

    '--- rules of the generated stylesheet (through the control alone) ---

    Friend Shared Function NewControl(ByVal target As String) As ctrlXSLEasy
        Dim dir As String = MappingControlTests.TempDir()
        ' SOURCE_XML is wrapped in a shop element with a date attribute. Paths then start with
        ' /shop, and there is an attribute above the for-each for relative paths to climb to.
        File.WriteAllText(Path.Combine(dir, "s.xml"), "<shop date=""d1"">" & MappingControlTests.SOURCE_XML & "</shop>")
        File.WriteAllText(Path.Combine(dir, "t.xml"), target)
        Dim c As New ctrlXSLEasy("test")
        ' CreateControl forces the window handles to exist even though the control sits on no
        ' form.
        c.CreateControl()
        c.InitNew()
        c.SourceXMLFile = Path.Combine(dir, "s.xml")
        c.DestinationXMLFile(Nothing) = Path.Combine(dir, "t.xml")
        ' All source nodes are expanded so each has bounds that a drop can use.
        c.Source_ExpandAll()
        Return c
    End Function

    <Fact>
    Public Sub SelectPathsInsideAForEachAreRelativeToIt()
        Using c As ctrlXSLEasy = NewControl("<list><entry day=""""><qty/></entry></list>")
            Drop(c, "/shop/orders/order", "/list/entry")
            c.Line_DoesForEach = True
            c.Line_PassesValue = False
            Drop(c, "/shop/@date", "/list/entry/@day")
            Drop(c, "/shop/orders/order/qty", "/list/entry/qty")
            Dim text As String = c.CtrlXMLeditor1.WorkText
            Assert.Contains("<xsl:for-each select=""shop/orders/order"">", text)
            ' Inside the for-each the context is order, so shop's @date is two steps up: order to
            ' orders to shop.
            Assert.Contains("<xsl:value-of select=""../../@date"" />", text)
            ' qty is a child of order, so its select is just its name.
            Assert.Contains("<xsl:value-of select=""qty"" />", text)
            ' Each repeated entry gets the same shop date and its own order's qty.
            Assert.Equal("<list><entry day=""d1""><qty>2</qty></entry><entry day=""d1""><qty>5</qty></entry></list>", Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub PredicateLandsInTheSelectPath()
        Using c As ctrlXSLEasy = NewControl("<list><entry/></list>")
            ' The item is dropped on entry itself, so entry is both the repeated element and the
            ' one that takes the value.
            Drop(c, "/shop/orders/order/item", "/list/entry")
            Assert.True(c.PredicatesEnabled)
            c.Line_DoesForEach = True
            Using New DialogDriver(Sub(f As Form)
                                       ' The typed text goes inside the brackets of the select,
                                       ' with ">" escaped as &gt;. Only ink passes, since its qty
                                       ' is 5 while pen's is 2.
                                       CType(f, frmInput).txtValue.Text = "../qty > 2"
                                       CType(f, frmInput).btnOk.PerformClick()
                                   End Sub)
                c.EditPredicates()
            End Using
            Assert.Contains("<xsl:for-each select=""shop/orders/order/item[../qty &gt; 2]"">", c.CtrlXMLeditor1.WorkText)
            ' Inside the for-each on item, the value is the context node itself, ".".
            Assert.Contains("<xsl:value-of select=""."" />", c.CtrlXMLeditor1.WorkText)
            Assert.Equal("<list><entry>ink</entry></list>", Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub CreateFullDocumentWritesEveryTargetNodeOrOnlyTheLinkedOnes()
        Using c As ctrlXSLEasy = NewControl("<list><entry name=""""/><note><text/></note></list>")
            Drop(c, "/shop/orders/order/item", "/list/entry/@name")
            ' Without a for-each, value-of takes the first item, pen, so there is one entry and no
            ' unlinked note.
            Assert.Equal("<list><entry name=""pen"" /></list>", Transformed(c))
            c.XSL_CreateFullDocument = True
            ' With the full document on, the unlinked note and its text child are written empty.
            Assert.Equal("<list><entry name=""pen"" /><note><text /></note></list>", Transformed(c))
            c.XSL_CreateFullDocument = False
            ' Switching it off again takes note back out of the stylesheet text.
            Assert.DoesNotContain("<note", c.CtrlXMLeditor1.WorkText)
        End Using
    End Sub

End Class
