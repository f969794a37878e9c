Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports Infragistics.Win.UltraWinToolbars
Imports XSL_Easy_Control
Imports Xunit

''' <summary>Boxes of the work area: placed, linked, turned into XPath/XSLT, edited, saved.</summary>
Public Class BoxesTests

    ''' <summary>
    ''' Calls a private instance handler of the control by name through reflection, passing the work
    ''' area as sender and a single left click at p, so p is in work area coordinates; a misspelt
    ''' handler name makes GetMethod return Nothing and the Invoke fails.
    ''' </summary>
    Private Shared Sub Mouse(ByVal c As ctrlXSLEasy, ByVal handler As String, ByVal p As Point)
        c.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(c, {c.pnlWorkArea, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
    End Sub

    ''' <summary>An input (0 and up) or the output (-1) of a box, in work area coordinates.</summary>
    Private Shared Function Pin(ByVal c As ctrlXSLEasy, ByVal b As MappingBox, ByVal n As Integer) As Point
        ' The point from EndPoint is taken as relative to the control itself; it goes out to
        ' screen coordinates and back into the work area's, so it can be used with the work area's
        ' mouse handlers.
        Return c.pnlWorkArea.PointToClient(c.PointToScreen(c.EndPoint(New LinkEnd With {.Box = b, .Pin = n}).Value))
    End Function

    ''' <summary>A mouse drag from the box's output to a target node.</summary>
    Private Shared Sub Wire(ByVal c As ctrlXSLEasy, ByVal b As MappingBox, ByVal target As String)
        ' Pressing on the output pin (-1) starts the link drag.
        Mouse(c, "pnlWorkArea_MouseDown", Pin(c, b, -1))
        Dim dst As TreeNode = LinksTests.Find(c.trvDestination, target)
        ' The node's Bounds are only meaningful once the tree has scrolled it into view, so this
        ' must come before reading them.
        dst.EnsureVisible()
        ' Releases 2 pixels right of and 5 pixels below the node's top left corner, inside its
        ' label, converted from tree to work area coordinates; the point can fall outside the work
        ' area panel.
        Mouse(c, "pnlWorkArea_MouseUp", c.pnlWorkArea.PointToClient(c.trvDestination.PointToScreen(New Point(dst.Bounds.Left + 2, dst.Bounds.Top + 5))))
    End Sub

    ''' <summary>A mouse drag from the output of a into input n of b.</summary>
    Private Shared Sub Wire(ByVal c As ctrlXSLEasy, ByVal a As MappingBox, ByVal b As MappingBox, ByVal n As Integer)
        Mouse(c, "pnlWorkArea_MouseDown", Pin(c, a, -1))
        ' The release lands 5 pixels right of the input's point, the same offset DropInto uses.
        Mouse(c, "pnlWorkArea_MouseUp", Pin(c, b, n) + New Size(5, 0))
    End Sub

    ''' <summary>A source node dropped on input n of a box.</summary>
    Private Shared Sub DropInto(ByVal c As ctrlXSLEasy, ByVal source As String, ByVal b As MappingBox, ByVal n As Integer)
        ' DragEventArgs carries screen coordinates, so the work area point is converted to screen
        ' coordinates here.
        Dim p As Point = c.pnlWorkArea.PointToScreen(Pin(c, b, n) + New Size(5, 0))
        ' The data object wraps the source TreeNode, with no keys held and Link as both the
        ' allowed and the current effect.
        c.Link_DragDrop(c.pnlWorkArea, New DragEventArgs(New DataObject(LinksTests.Find(c.trvSource, source)), 0, p.X, p.Y, DragDropEffects.Link, DragDropEffects.Link))
    End Sub

    Private Shared Function Box(ByVal c As ctrlXSLEasy, ByVal type As Integer, ByVal y As Integer) As MappingBox
        ' The Integer is cast to BoxType, so callers can pass raw codes such as 101 or 107 as well
        ' as named members.
        c.CreateXSLTBox(CType(type, BoxType), New Point(0, y))
        ' The new box is taken as the last item of the active layer, so nothing else may be added
        ' between creation and this read.
        Return CType(c.ActiveLayer.Items.Last(), MappingBox)
    End Function

    Private Shared Function Constant(ByVal c As ctrlXSLEasy, ByVal value As String, ByVal numeric As Boolean, ByVal y As Integer) As MappingBox
        ' The constant is placed at x 0, like every box from Box.
        Dim b As MappingBox = Box(c, BoxType.eConstantBox, y)
        ' Type and value are set through the control's selected-constant properties, not on b,
        ' straight after the box is made.
        c.SelectedConstant_Type = If(numeric, "Numeric", "String")
        c.SelectedConstant_Value = value
        Return b
    End Function

    ''' <summary>A control over the shop source, with a for-each from order to entry; qty &gt; 2 from a Greater box at y.</summary>
    Private Shared Function OrdersControl(ByRef greater As MappingBox, ByVal y As Integer) As ctrlXSLEasy
        ' The target entry carries an empty name attribute so tests can wire a result into
        ' /list/entry/@name.
        Dim c As ctrlXSLEasy = LinksTests.NewControl("<list><entry name=""""/></list>")
        c.Size = New Size(900, 700)
        LinksTests.Drop(c, "/shop/orders/order", "/list/entry")
        ' The order-to-entry line becomes a for-each that passes no value, so box paths below it
        ' are relative to order.
        c.Line_DoesForEach = True
        c.Line_PassesValue = False
        ' The constant 2 sits 50 pixels below the comparison box.
        Dim two As MappingBox = Constant(c, "2", True, y + 50)
        ' Code 107 is the Greater operator: in the operator test, codes 101 to 113 map in order,
        ' and 107 is the seventh, "Greater".
        greater = Box(c, 107, y)
        ' qty goes into input 0 and the constant into input 1, giving the test "(qty > 2)" that
        ' the If test expects.
        DropInto(c, "/shop/orders/order/qty", greater, 0)
        Wire(c, two, greater, 1)
        Return c
    End Function

    Private Shared Function Grid(ByVal ed As MappingEditor.MappingEditor) As PropertyGrid
        Return CType(LinksTests.Member(ed, "ctlProperties"), PropertyGrid)
    End Function

    ''' <summary>
    ''' Raises the editor's value-changed handler as the grid would after a user edit, with no
    ''' changed item and old as the value before the edit.
    ''' </summary>
    Private Shared Sub GridEdited(ByVal ed As MappingEditor.MappingEditor, ByVal old As Object)
        ed.GetType().GetMethod("ctlProperties_PropertyValueChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(ed, {Grid(ed), New PropertyValueChangedEventArgs(Nothing, old)})
    End Sub

    Private Shared Function Result(ByVal host As EditorHost, ByVal ed As MappingEditor.MappingEditor) As String
        ' Runs the Transform tool, then reads the editor's result text.
        ed.ToolClick(host.Toolbars.Tools("mnuXSL_Transform"))
        Dim text As String = CStr(LinksTests.Member(LinksTests.Member(ed, "ctlResult"), "TextContent"))
        ' Drops everything before the first "<list", such as an XML declaration; if the result
        ' holds no "<list", IndexOf gives -1 and Substring throws.
        Return text.Substring(text.IndexOf("<list"))
    End Function

    <Fact>
    Public Sub ConstantFromTheMenuEditedInTheGridGoesIntoATargetNode()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ed.ToolClick(host.Toolbars.Tools("mnuXSL_AddConstant"))
            ' Adding a constant from the menu must leave it as the selected item, so the property
            ' grid shows an Item_Constant.
            Assert.Equal(modMain.SelItem.CONSTANTS, c.SelectedItem)
            Dim item As MappingEditor.XSLProperties.Item_Constant = CType(Grid(ed).SelectedObject, MappingEditor.XSLProperties.Item_Constant)
            item.Value = "it's new"
            ' The old value passed is "", as the grid would report for a new constant.
            GridEdited(ed, "")
            Wire(c, CType(c.ActiveLayer.Items(0), MappingBox), "/list/note")
            ' The value holds an apostrophe, so its XPath literal is wrapped in double quotes,
            ' which the attribute then writes as &quot;.
            Assert.Contains("<xsl:value-of select=""&quot;it's new&quot;"" />", c.CtrlXMLeditor1.WorkText)
            Assert.Equal("<list><note>it's new</note></list>", Result(host, ed))
        End Using
    End Sub

    <Fact>
    Public Sub NumericConstantRefusesANonNumber()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ed.ToolClick(host.Toolbars.Tools("mnuXSL_AddConstant"))
            Dim item As MappingEditor.XSLProperties.Item_Constant = CType(Grid(ed).SelectedObject, MappingEditor.XSLProperties.Item_Constant)
            item.DataType = MappingEditor.XSLProperties.Item_Constant.ConstantType.Numeric
            item.Value = "12"
            GridEdited(ed, "")
            item = CType(Grid(ed).SelectedObject, MappingEditor.XSLProperties.Item_Constant)
            ' "twelve" is typed over the numeric value, and "12" is reported as the old value.
            item.Value = "twelve"
            GridEdited(ed, "12")
            Assert.Equal("Numeric", c.SelectedConstant_Type)
            Assert.Equal("12", c.SelectedConstant_Value)
            ' The grid's object is read again, so this checks what the grid shows after the
            ' refused edit.
            Assert.Equal("12", CType(Grid(ed).SelectedObject, MappingEditor.XSLProperties.Item_Constant).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ConcatFromTheFunctionsMenuJoinsTwoSourceNodes()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            Dim tool As New ButtonTool("Concat")
            tool.SharedProps.Tag = 5 ' as the main window's functions menu tags it
            host.Toolbars.Tools.Add(tool)
            ed.ToolClick(host.Toolbars.Tools("Concat"))
            Dim concat As MappingBox = CType(c.ActiveLayer.Items(0), MappingBox)
            ' A box made from a functions-menu tool is placed at the work area's origin.
            Assert.Equal(New Point(0, 0), concat.Location)
            LinksTests.Drop(c, "/orders/order", "/list/entry")
            c.Line_DoesForEach = True
            c.Line_PassesValue = False
            DropInto(c, "/orders/order/item", concat, 0)
            DropInto(c, "/orders/order/qty", concat, 1)
            ' With two inputs linked, a third parameter is already offered.
            Assert.Equal({"Parameter1", "Parameter2", "Parameter3"}, c.PinNames(concat)) ' always one free parameter more
            Wire(c, concat, "/list/entry/@name")
            ' Paths are relative (item, qty) because the box sits under the for-each over order.
            Assert.Contains("select=""concat(item, qty)""", c.CtrlXMLeditor1.WorkText)
            Assert.Equal("<list><entry name=""pen2"" /><entry name=""ink5"" /></list>", Result(host, ed))
        End Using
    End Sub

    <Fact>
    Public Sub FunctionDroppedFromTheListIsPlacedAtTheDropPoint()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            ' The drop point is given in screen coordinates, as DragEventArgs expects; the box
            ' must land at the matching work area point (30, 40).
            Dim p As Point = c.pnlWorkArea.PointToScreen(New Point(30, 40))
            c.GetType().GetMethod("pnlWorkArea_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(c, {c.pnlWorkArea, New DragEventArgs(New DataObject(DataFormats.Text, "WindowMembers|21"), 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.Copy)})
            Dim sum As MappingBox = CType(c.ActiveLayer.Items.Single(), MappingBox)
            Assert.Equal("Sum", sum.ToString())
            Assert.Equal(New Point(30, 40), sum.Location)
            Assert.IsType(Of MappingEditor.XSLProperties.Item_Function)(Grid(ed).SelectedObject)
        End Using
    End Sub

    <Fact>
    Public Sub AddingOperatorSumsTwoSourceNodes()
        Using c As ctrlXSLEasy = LinksTests.NewControl("<list><entry><qty/></entry></list>")
            c.Size = New Size(900, 700)
            LinksTests.Drop(c, "/shop/orders/order", "/list/entry")
            c.Line_DoesForEach = True
            c.Line_PassesValue = False
            ' Code 101 is the Adding operator.
            Dim add As MappingBox = Box(c, 101, 0)
            DropInto(c, "/shop/orders/order/qty", add, 0)
            DropInto(c, "/shop/orders/order/@id", add, 1)
            Wire(c, add, "/list/entry/qty")
            Assert.Equal(modMain.SelItem.XPATHLINES, c.SelectedItem)
            ' qty goes into input 0 and @id into input 1, so the operands keep that order.
            Assert.Contains("<xsl:value-of select=""qty + @id"" />", c.CtrlXMLeditor1.WorkText)
            Assert.Equal("<list><entry><qty>3</qty></entry><entry><qty>7</qty></entry></list>", LinksTests.Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub IfConditionWritesTheTargetNodeOnlyWhenItHolds()
        Dim greater As MappingBox = Nothing
        Using c As ctrlXSLEasy = OrdersControl(greater, 0)
            Dim [if] As MappingBox = Box(c, BoxType.eXPathDecision, 120)
            DropInto(c, "/shop/orders/order/item", [if], 0)
            ' In this mode a press on the comparison box's body, not only on its output pin,
            ' starts the link.
            c.XPathBox_Mode = modMain.BoxMode.eXPathEditing ' a press anywhere on a box starts a link
            ' (60, 8) from the box's top left corner lies inside the Greater box.
            Mouse(c, "pnlWorkArea_MouseDown", greater.Location + New Size(60, 8))
            ' The comparison result goes into input 1 of the If box; input 0 holds item.
            Mouse(c, "pnlWorkArea_MouseUp", Pin(c, [if], 1) + New Size(5, 0))
            Wire(c, [if], "/list/entry/@name")
            Assert.Contains("<xsl:if test=""(qty &gt; 2)"">", c.CtrlXMLeditor1.WorkText)
            ' Only entries whose order has qty greater than 2 get a name; the others are written
            ' empty.
            Assert.Equal("<list><entry /><entry name=""ink"" /></list>", LinksTests.Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub ChooseTakesTheFirstTrueConditionOrOtherwise()
        Dim greater As MappingBox = Nothing
        Using c As ctrlXSLEasy = OrdersControl(greater, 0)
            Dim choose As MappingBox = Box(c, BoxType.eXSL_Choose, 120)
            ' Input 0 is the Otherwise value, input 1 the first value and input 2 its condition.
            Wire(c, Constant(c, "none", False, 240), choose, 0)
            DropInto(c, "/shop/orders/order/item", choose, 1)
            Wire(c, greater, choose, 2)
            Wire(c, choose, "/list/entry/@name")
            c.SelectItem(choose, False)
            ' Parameter indices 3 to 7 give five names: Otherwise, the wired value and condition
            ' pair, and one free pair beyond it.
            Assert.Equal({"Otherwise", "Value1", "Condition1", "Value2", "Condition2"}, Enumerable.Range(3, 5).Select(Function(i) c.ParameterName(i)).ToArray())
            ' The Otherwise value is shown as the single-quoted literal of "none".
            Assert.Equal("'none'", c.ParameterValue(3))
            Assert.Equal("<list><entry name=""none"" /><entry name=""ink"" /></list>", LinksTests.Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptUCaseRunsAsAFunctionDefinedInTheStylesheet()
        Using c As ctrlXSLEasy = LinksTests.NewControl("<list><entry name=""""/></list>")
            c.Size = New Size(900, 700)
            ' Code 389 must make a script box, and placing it must turn script functions on for
            ' the stylesheet.
            Dim ucase As MappingBox = Box(c, 389, 0)
            Assert.Equal("UCase", ucase.ToString())
            Assert.True(c.ScriptFunctionsActive)
            DropInto(c, "/shop/orders/order/item", ucase, 0)
            Wire(c, ucase, "/list/entry/@name")
            Assert.Contains("<msxsl:script language=""C#"" implements-prefix=""user"">", c.CtrlXMLeditor1.WorkText)
            ' With no for-each line the path is absolute from the root, without its leading slash.
            Assert.Contains("select=""user:UCase(shop/orders/order/item)""", c.CtrlXMLeditor1.WorkText)
            Assert.Equal("<list><entry name=""PEN"" /></list>", LinksTests.Transformed(c))
        End Using
    End Sub

    <Fact>
    Public Sub BoxesAndTheirLinksAreSavedAndReopened()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xsl As String = Path.Combine(dir, "boxes.xsl")
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, dir)
            Dim c As ctrlXSLEasy = ed.CtrlXSLEasy1
            Dim mult As MappingBox = Box(c, 103, 0)
            DropInto(c, "/orders/order/qty", mult, 0)
            Wire(c, Constant(c, "10", True, 60), mult, 1)
            Wire(c, mult, "/list/note")
            ' The document is marked as not new and given a file name, so SaveDocument writes to
            ' xsl.
            ed.Document.IsNew = False
            ed.Document.FullFilename = xsl
            Assert.True(ed.SaveDocument(False))
            ed.Close()
            Dim again As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(again.LoadDocument(xsl))
            Dim items As List(Of Object) = again.CtrlXSLEasy1.ActiveLayer.Items
            Assert.Equal({"Multiply", "10"}, items.OfType(Of MappingBox)().Select(Function(b) b.ToString()).ToArray())
            ' The constant was placed at y 60 and must come back there after reopening.
            Assert.Equal(New Point(0, 60), items.OfType(Of MappingBox)().Last().Location)
            ' Three links: qty into Multiply, the constant into Multiply, and Multiply into note.
            Assert.Equal(3, items.OfType(Of MappingLink)().Count())
            Assert.Equal("<list><note>20</note></list>", Result(host, again))
        End Using
    End Sub

    <Fact>
    Public Sub BoxIsMovedDeletedWithItsLinksUndoneCopiedAndPasted()
        Using c As ctrlXSLEasy = LinksTests.NewControl("<list><entry name=""""/></list>")
            c.Size = New Size(900, 700)
            ' Code 17 makes the String Length box, as the trailing note says.
            Dim fn As MappingBox = Box(c, 17, 0) ' String Length
            DropInto(c, "/shop/orders/order/item", fn, 0)
            Wire(c, fn, "/list/entry/@name")
            c.XPathBox_Mode = modMain.BoxMode.ePlacing
            Mouse(c, "pnlWorkArea_MouseDown", New Point(60, 8))
            ' The drag moves the pointer by (20, 100), so the box goes from (0, 0) to (20, 100).
            Mouse(c, "pnlWorkArea_MouseMove", New Point(80, 108))
            Mouse(c, "pnlWorkArea_MouseUp", New Point(80, 108))
            Assert.Equal(New Point(20, 100), fn.Location)
            c.SelectItem(fn, False)
            ' Deleting the box must take both its links with it, leaving the layer empty.
            c.ActiveItem_Delete()
            Assert.Empty(c.ActiveLayer.Items)
            ' One undo step restores the box at its moved position with both links.
            c.Undo(1)
            Dim back As MappingBox = c.ActiveLayer.Items.OfType(Of MappingBox)().Single()
            Assert.Equal(New Point(20, 100), back.Location)
            Assert.Equal(2, c.ActiveLayer.Items.OfType(Of MappingLink)().Count())
            ' A second undo step reverts the move back to (0, 0).
            c.Undo(1)
            Assert.Equal(New Point(0, 0), c.ActiveLayer.Items.OfType(Of MappingBox)().Single().Location)
            c.SelectItem(c.ActiveLayer.Items.OfType(Of MappingBox)().Single(), False)
            c.Copy()
            c.Paste()
            Assert.Equal(2, c.ActiveLayer.Items.OfType(Of MappingBox)().Count())
            ' After pasting, the selection is the pasted function box.
            Assert.Equal(modMain.SelItem.FUNCTIONS, c.SelectedItem)
            Assert.Contains("string-length(shop/orders/order/item)", c.CtrlXMLeditor1.WorkText)
        End Using
    End Sub

    '--- rules of the XPath made from boxes ---

    <Fact>
    Public Sub EachOperatorComputesItsXPathOperation()
        Using c As ctrlXSLEasy = LinksTests.NewControl("<list/>")
            ' Numeric constants 1 and 2 feed every operator, at y 0 and 40.
            Dim one As MappingBox = Constant(c, "1", True, 0), two As MappingBox = Constant(c, "2", True, 40)
            Dim nav As XPathNavigator = New XPathDocument(New StringReader("<x/>")).CreateNavigator()
            Dim results As New List(Of String)
            For tag As Integer = 101 To 113
                Dim op As MappingBox = Box(c, tag, 100)
                ' Links are added to the layer directly, without mouse handling, with 1 in input 0
                ' and 2 in input 1.
                c.ActiveLayer.Items.Add(New MappingLink With {.Source = New LinkEnd With {.Box = one}, .Target = New LinkEnd With {.Box = op, .Pin = 0}})
                c.ActiveLayer.Items.Add(New MappingLink With {.Source = New LinkEnd With {.Box = two}, .Target = New LinkEnd With {.Box = op, .Pin = 1}})
                ' Each box's expression is evaluated against an empty document; the invariant
                ' culture keeps 0.5 from being written with a comma.
                results.Add(op.ToString() & " " & Convert.ToString(nav.Evaluate(c.BoxExpression(op, "")), Globalization.CultureInfo.InvariantCulture))
            Next
            ' Worked results for 1 and 2: 1 div 2 gives 0.5, 1 mod 2 gives 1, and OR and AND are
            ' True because both numbers are nonzero.
            Assert.Equal({"Adding 3", "Subtract -1", "Multiply 2", "Divide 0.5", "Equal False", "Greater Or Equal False", "Greater False",
                          "Less True", "Less Or Equal True", "Not Equal True", "OR True", "AND True", "Mod 1"}, results)
        End Using
    End Sub

    <Fact>
    Public Sub StringConstantsAreQuotedSoXPathReadsThemBack()
        Dim nav As XPathNavigator = New XPathDocument(New StringReader("<x/>")).CreateNavigator()
        ' XPath 1.0 literals have no escape for quotes, so a value with both kinds is the hard
        ' case; the test only requires that evaluating the literal gives the value back, empty
        ' string included.
        For Each value As String In {"", "abc", "it's", "say ""hi""", "it's ""both"""}
            Assert.Equal(value, CStr(nav.Evaluate(ctrlXSLEasy.Literal(value))))
        Next
        ' A plain value is written as a single-quoted literal.
        Assert.Equal("'abc'", ctrlXSLEasy.Literal("abc"))
    End Sub

End Class
