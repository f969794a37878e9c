Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>The mapping editor around the mapping control, joined the way the main program joins it.</summary>
Public Class MappingEditorTests

    ''' <summary>
    ''' Builds the stylesheet from scratch, saves it, closes the editor and opens the saved file in
    ''' a second editor from the same host, so every value checked afterwards has come back from
    ''' disk rather than from the first editor's memory.
    ''' </summary>
    <Fact>
    Public Sub NewStylesheetSavedAndReopenedBringsBackSourceAndTarget()
        Dim dir As String = MappingControlTests.TempDir()
        Dim src As String = Path.Combine(dir, "orders.xml"), dst As String = Path.Combine(dir, "list.xml")
        ' The source and target samples are written as real files because the control is given
        ' paths, not text, and the reopened stylesheet must point back to these same paths.
        File.WriteAllText(src, MappingControlTests.SOURCE_XML)
        File.WriteAllText(dst, MappingControlTests.TARGET_XML)
        Dim xsl As String = Path.Combine(dir, "map.xsl")
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            ed.CtrlXSLEasy1.SourceXMLFile = src
            ' DestinationXMLFile is an indexed property; it is set here and read back later with
            ' the same Nothing index, so the assertion compares like with like.
            ed.CtrlXSLEasy1.DestinationXMLFile(Nothing) = dst
            ' Clearing IsNew and setting FullFilename gives SaveDocument(False) its own target,
            ' map.xsl in the temp folder; no dialog driver runs during this save, and True means
            ' it was written.
            ed.Document.IsNew = False
            ed.Document.FullFilename = xsl
            Assert.True(ed.SaveDocument(False))
            Assert.False(ed.Document.IsChanged)
            ' Title carries only the file name of the full path, not its folder.
            Assert.Equal("map.xsl", ed.Title)
            ed.Close()

            Dim again As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(again.LoadDocument(xsl))
            Assert.Equal(src, again.CtrlXSLEasy1.SourceXMLFile)
            Assert.Equal(dst, again.CtrlXSLEasy1.DestinationXMLFile(Nothing))
            ' The target tree is rebuilt from the reopened destination path, and its first root
            ' node is list, the root element of the target sample.
            Assert.Equal("list", again.CtrlXSLEasy1.trvDestination.Nodes(0).Text)
            ' the control's element is not part of the stylesheet shown
            Assert.DoesNotContain(modMainNamespace, again.CtrlXSLEasy1.CtrlXMLeditor1.WorkText)
        End Using
        ' an XSLT processor ignores the control's element
        Dim xslt As New Xsl.XslCompiledTransform
        ' Load throws on a stylesheet it cannot compile, so reaching the end of the test without
        ' an exception is what this step asserts.
        xslt.Load(xsl)
    End Sub

    ''' <summary>
    ''' A tab opens the second line of the work text, and the host's LineColumn status panel is
    ''' expected to read Ln 2 Col 4 once the caret is placed on that line.
    ''' </summary>
    <Fact>
    Public Sub CaretAfterATabInTheCodeViewShowsItsColumn()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            Dim code As ActiproSoftware.SyntaxEditor.SyntaxEditor = ed.CtrlXSLEasy1.CtrlXMLeditor1.SyntaxEditor
            ed.CtrlXSLEasy1.CtrlXMLeditor1.WorkText = "<a>" & vbCrLf & vbTab & "<b/></a>"
            ' PositionToOffset turns the line and character position into the flat offset the
            ' caret takes; setting Caret.Offset is the only step that moves the caret, and the
            ' panel is read with no message pumping in between.
            code.Caret.Offset = code.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(2, 1))
            Assert.Equal("Ln 2 Col 4", host.StatusBar.Panels("LineColumn").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Holds the control's mapping namespace, which must be absent from the code view of a reopened
    ''' stylesheet; a shared field may be declared after the test that reads it.
    ''' </summary>
    Private Shared ReadOnly modMainNamespace As String = XSL_Easy_Control.modMain.MAPPING_NAMESPACE

    ''' <summary>
    ''' A schema in which orders holds any number of order elements, each with an id attribute and
    ''' an item child, is turned into a sample XML that then becomes the mapping's source.
    ''' </summary>
    <Fact>
    Public Sub XsdGivesItsSampleXmlAsTheSource()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xsd As String = Path.Combine(dir, "orders.xsd")
        File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""orders""><xs:complexType><xs:sequence>" &
                               "<xs:element name=""order"" maxOccurs=""unbounded""><xs:complexType><xs:sequence><xs:element name=""item"" type=""xs:string""/></xs:sequence>" &
                               "<xs:attribute name=""id"" type=""xs:int""/></xs:complexType></xs:element></xs:sequence></xs:complexType></xs:element></xs:schema>")
        Dim old As String = Environment.CurrentDirectory
        ' The current directory is moved to the temp folder while GenerateXml runs with an empty
        ' output name and sets OutputFileName itself; Finally puts the directory back even when an
        ' assertion fails, so later tests start where they expect.
        Environment.CurrentDirectory = dir
        Try
            Using host As New EditorHost()
                Dim ed As MappingEditor.MappingEditor = host.NewEditor()
                ed.NewDocument("new document.xsl")
                Dim xs As New MappingEditor.XSDSupport()
                ' Every modal window opened during generation is handed to this callback, which
                ' casts it to frmRootElements and presses OK, accepting the root element offered;
                ' the assertion below shows exactly one window was driven.
                Using d As New DialogDriver(Sub(f As Form) CType(f, MappingEditor.frmRootElements).btnOk.PerformClick())
                    Assert.True(xs.GenerateXml(xsd, ""))
                    Assert.Equal(New String() {"Generating of sample XML from schema"}, d.Captions.ToArray())
                End Using
                ' Setting SourceXMLFile loads the generated file into the source tree at once,
                ' with no further call.
                ed.CtrlXSLEasy1.SourceXMLFile = xs.OutputFileName
                Dim root As TreeNode = ed.CtrlXSLEasy1.trvSource.Nodes(0)
                Assert.Equal("orders", root.Text)
                Assert.Equal("order", root.Nodes(0).Text)
                ' Under order, the id attribute is listed with an @ prefix ahead of the item
                ' element.
                Assert.Equal(New String() {"@id", "item"}, root.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            End Using
        Finally
            Environment.CurrentDirectory = old
        End Try
    End Sub

    ''' <summary>
    ''' The forest schema reaches the named type node twice, through tree and again through branch
    ''' inside it, so generation has to stop where the type repeats instead of nesting without end.
    ''' </summary>
    <Fact>
    Public Sub XsdWithARecursiveTypeGivesASampleXml()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xsd As String = Path.Combine(dir, "forest.xsd")
        File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"">" &
                               "<xs:element name=""forest""><xs:complexType><xs:sequence><xs:element ref=""tree""/></xs:sequence></xs:complexType></xs:element>" &
                               "<xs:element name=""tree"" type=""node""/><xs:complexType name=""node""><xs:sequence>" &
                               "<xs:element name=""branch"" type=""node"" minOccurs=""0"" maxOccurs=""unbounded""/></xs:sequence></xs:complexType></xs:schema>")
        Dim xs As New MappingEditor.XSDSupport()
        Using d As New DialogDriver(Sub(f As Form) CType(f, MappingEditor.frmRootElements).btnOk.PerformClick())
            ' An explicit output path is given here, so unlike the previous test the current
            ' directory is left alone; GenerateXml returns True on success.
            Assert.True(xs.GenerateXml(xsd, Path.Combine(dir, "forest.xml")))
        End Using
        ' the branch inside the tree is of the type being written, so it comes without content
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(dir, "forest.xml"))
        ' The comparison is on DocumentElement.OuterXml, so any declaration lies outside it; a
        ' single empty branch is where the recursion ends.
        Assert.Equal("<forest><tree><branch /></tree></forest>", doc.DocumentElement.OuterXml)
    End Sub

    ' A combo of the editor's stylesheet parameters pane
    Private Shared Function PaneCombo(ByVal ed As MappingEditor.MappingEditor, ByVal name As String) As Infragistics.Win.UltraWinEditors.UltraComboEditor
        ' The parameters pane is a non-public instance field of the editor, reached by reflection;
        ' if that field is renamed, GetField returns Nothing and this line throws
        ' NullReferenceException.
        Dim pane As Object = ed.GetType().GetField("ctlStylesheetProperties", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ed)
        Return CType(Member(pane, name), Infragistics.Win.UltraWinEditors.UltraComboEditor)
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        ' Looks up a property, public or not, by name on the object's runtime type; fields are not
        ' searched, so every name passed in must be a property there.
        Return o.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' IsChanged is cleared after NewDocument so the last assertion can only pass if picking html
    ''' in the method combo marked the document changed, besides setting Output_Metod and writing
    ''' method="html" into the code view.
    ''' </summary>
    <Fact>
    Public Sub StylesheetParametersPaneWritesTheOutputSettings()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            ed.Document.IsChanged = False
            Dim combo As Infragistics.Win.UltraWinEditors.UltraComboEditor = PaneCombo(ed, "UltraCmbMethod")
            combo.SelectedIndex = combo.FindStringExact("html")
            Assert.Equal(XSL_Easy_Control.modMain.Metod.html, ed.CtrlXSLEasy1.Output_Metod)
            Assert.Contains("method=""html""", ed.CtrlXSLEasy1.CtrlXMLeditor1.WorkText)
            Assert.True(ed.Document.IsChanged)
        End Using
    End Sub

    ''' <summary>
    ''' NewDocument returns True; the save target then sits in a folder named gone that the test
    ''' never creates, so SaveDocument(False) fails, returns False and leaves IsChanged set.
    ''' </summary>
    <Fact>
    Public Sub NewStylesheetIsCreatedAndAFailedSaveKeepsItOpenAndChanged()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(ed.NewDocument("new document.xsl"))
            ed.Document.IsNew = False
            ed.Document.FullFilename = Path.Combine(MappingControlTests.TempDir(), "gone", "map.xsl")
            Assert.False(ed.SaveDocument(False))
            Assert.True(ed.Document.IsChanged)
            ' closing asks to save; Yes with a save that fails keeps the window
            Using d As New DialogDriver(MainWindow.Press("Yes"))
                ed.Close()
                ' Only one window, the save prompt answered Yes, appears during the close; the
                ' failed save that follows keeps the form visible and not disposed.
                Assert.Single(d.Captions)
            End Using
            Assert.False(ed.IsDisposed)
            Assert.True(ed.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Method and encoding are first set to html and UTF-16, then both combos are cleared inside a
    ''' dialog driver that closes whatever window opens.
    ''' </summary>
    <Fact>
    Public Sub ClearedMethodOrEncodingKeepsTheOutputSettings()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            Dim method As Infragistics.Win.UltraWinEditors.UltraComboEditor = PaneCombo(ed, "UltraCmbMethod")
            Dim encoding As Infragistics.Win.UltraWinEditors.UltraComboEditor = PaneCombo(ed, "UltraCmbEncoding")
            method.SelectedIndex = method.FindStringExact("html")
            encoding.SelectedIndex = encoding.FindStringExact("UTF-16")
            ' a name not in the list (here none) is refused with a message
            Using d As New DialogDriver()
                method.SelectedIndex = -1
                encoding.SelectedIndex = -1
                ' One message per cleared combo, two in all.
                Assert.Equal(2, d.Captions.Count)
            End Using
            ' The values chosen before the clearing are still the control's output settings.
            Assert.Equal(XSL_Easy_Control.modMain.Metod.html, ed.CtrlXSLEasy1.Output_Metod)
            Assert.Equal(XSL_Easy_Control.modMain.Encoding.UTF_16, ed.CtrlXSLEasy1.Output_Encoding)
        End Using
    End Sub

    <Fact>
    Public Sub TransformThatFailsIsReportedAndEndsReady()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            ' with no media type chosen the output has no extension to take, and the run fails
            PaneCombo(ed, "UltraCmbMediaType").SelectedIndex = -1
            Dim errors As New List(Of Exception)
            ' ErrorOcurred hands each failure to the handler as an exception and a Collection; the
            ' list must end with exactly one entry, so the transform reports its error once
            ' instead of throwing into the test.
            AddHandler ed.ErrorOcurred, Sub(ex As Exception, info As Collection) errors.Add(ex)
            ed.ToolClick(host.Toolbars.Tools("mnuXSL_Transform"))
            Assert.Single(errors)
            ' Even after the failure, the Progress panel is set back to Ready.
            Assert.Equal("Ready", host.StatusBar.Panels("Progress").Text)
        End Using
    End Sub

    ''' <summary>
    ''' SOURCE_XML is written as orders.xml and set as the source, and the code view gets a
    ''' stylesheet that copies the text of every item into an i element inside items.
    ''' </summary>
    <Fact>
    Public Sub TransformShowsTheResultInTheResultPane()
        Dim dir As String = MappingControlTests.TempDir()
        File.WriteAllText(Path.Combine(dir, "orders.xml"), MappingControlTests.SOURCE_XML)
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            ed.CtrlXSLEasy1.SourceXMLFile = Path.Combine(dir, "orders.xml")
            ed.CtrlXSLEasy1.CtrlXMLeditor1.WorkText = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
                "<xsl:template match=""/""><items><xsl:for-each select=""//item""><i><xsl:value-of select="".""/></i></xsl:for-each></items></xsl:template></xsl:stylesheet>"
            ed.ToolClick(host.Toolbars.Tools("mnuXSL_Transform"))
            Dim result As Object = Member(ed, "ctlResult")
            ' The result text is cut at the first <items> so whatever precedes it takes no part in
            ' the comparison; the two items come out in document order, pen then ink.
            Assert.Equal("<items><i>pen</i><i>ink</i></items>", CStr(Member(result, "TextContent")).Substring(CStr(Member(result, "TextContent")).IndexOf("<items>")))
            ' BrowserURL is read by reflection like TextContent and must end in .xml.
            Assert.EndsWith(".xml", CStr(Member(result, "BrowserURL")))
        End Using
    End Sub

    ''' <summary>Checks a state button of the View menu and hands its click to the editor, as the main window does.</summary>
    Private Shared Sub Check(ByVal host As EditorHost, ByVal ed As MappingEditor.MappingEditor, ByVal key As String)
        ' The tool's Checked state is set before ToolClick, so the editor's handler finds the
        ' button already in its new state when it reads it.
        CType(host.Toolbars.Tools(key), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
        ed.ToolClick(host.Toolbars.Tools(key))
    End Sub

    <Fact>
    Public Sub SourcePreviewRedrawsTheLinksOnTheTargetTree()
        Using host As New EditorHost()
            ' NewMapping and Drop come from the links tests; the drop joins the source item to the
            ' name attribute of the target entry, giving one line between the trees.
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            LinksTests.Drop(ed.CtrlXSLEasy1, "/orders/order/item", "/list/entry/@name")
            ' Messages queued by the drop are pumped before the handler is attached, so only an
            ' invalidation caused by switching the source preview sets redrawn.
            Application.DoEvents()
            Dim redrawn As Boolean = False
            AddHandler ed.CtrlXSLEasy1.trvDestination.Invalidated, Sub() redrawn = True
            Check(host, ed, "mnuView_SourcePreview")
            Assert.True(redrawn)   ' the line's piece over the target tree goes with the source tree
        End Using
    End Sub

    ''' <summary>
    ''' The target preview writes one element per line, indented two spaces for each level, with
    ''' attributes given empty values and empty elements self-closed.
    ''' </summary>
    <Fact>
    Public Sub TargetPreviewShowsOneElementALine()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = LinksTests.NewMapping(host, MappingControlTests.TempDir())
            Check(host, ed, "mnuView_TargetPreview")
            Assert.Equal(New String() {"<list>", "  <entry name="""">", "    <qty />"}, ed.CtrlXSLEasy1.txtDestinationPreview.Lines.Take(3).ToArray())
        End Using
    End Sub

End Class
