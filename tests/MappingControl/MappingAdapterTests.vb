Imports System.IO
Imports System.Windows.Forms
Imports JALVAVEL.Components.AdapterFramework
Imports JALVAVEL.Libraries.Adapters
Imports XSL_Easy_Control
Imports Xunit

''' <summary>Source and target adapters of the mapping control: the CIF writer as the target.</summary>
Public Class MappingAdapterTests

    ''' <summary>
    ''' Two products from the same supplier, each with one element per CIF data field.
    ''' </summary>
    Friend Const PRODUCTS_XML As String = "<products><product><supplier>9428</supplier><part>34A11</part><name>Blue pen</name><spsc>44121704</spsc><price>1.50</price><unit>EA</unit></product>" &
        "<product><supplier>9428</supplier><part>56B22</part><name>Red ink</name><spsc>44121716</spsc><price>2.20</price><unit>BX</unit></product></products>"
    ''' <summary>
    ''' The expected data part: the DATA line, then one line per product in Body field order. That
    ''' order is supplier, part, an empty manufacturer part, name, spsc, price, unit, followed by
    ''' ENDOFDATA.
    ''' </summary>
    Friend Shared ReadOnly CIF_DATA As String() = {"DATA", "9428,34A11,,Blue pen,44121704,1.50,EA", "9428,56B22,,Red ink,44121716,2.20,BX", "ENDOFDATA"}

    ''' <summary>A .xac of the CIF writer that writes Cif (a fixed header: no automatic time stamp).</summary>
    Friend Shared Sub WriteCifConfig(ByVal Xac As String, ByVal Cif As String)
        ' Every optional CIF feature is switched off, so the data lines depend only on the
        ' transformed document.
        Dim cfg As New CIFWriterConfig With {.PathToSaveResult = Cif, .UseCharset = False, .UseDUNS = False, .UseLoadMode = False,
            .UseSupplierId_Domain = False, .UseUNUOM = False, .UseComments = False, .TimeStampAutomatic = False, .TimeStamp = "2024-05-01 10:00:00"}
        ' The adapter's assembly and writer type name are stored with the settings in the stream
        ' File.Create opens on Xac.
        frmConfiguration.SaveConfiguration("JALVAVELLibrariesAdapters.dll", GetType(CIFWriter).FullName, cfg, File.Create(Xac))
    End Sub

    Friend Shared Function CifData(ByVal Cif As String) As String()
        ' The file is split on CRLF, and everything before the DATA line is dropped so the header
        ' is never compared. Without a DATA line, IndexOf gives -1, Skip(-1) skips nothing, and
        ' the whole file comes back.
        Dim lines As String() = File.ReadAllText(Cif).Split({vbCrLf}, StringSplitOptions.None)
        Return lines.Skip(Array.IndexOf(lines, "DATA")).ToArray()
    End Function

    ' written by hand in the code view: no links needed
    Private Const CATALOGUE_XSL As String = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/"">" &
        "<Index><CIF_I_V3.0><Header/><xsl:for-each select=""//product""><Body><SupplierID><xsl:value-of select=""supplier""/></SupplierID>" &
        "<SupplierPartID><xsl:value-of select=""part""/></SupplierPartID><ManufacturerPartID/><ItemDescription><xsl:value-of select=""name""/></ItemDescription>" &
        "<SPSC_Code><xsl:value-of select=""spsc""/></SPSC_Code><UnitPrice><xsl:value-of select=""price""/></UnitPrice><UnitOfMeasure><xsl:value-of select=""unit""/></UnitOfMeasure>" &
        "</Body></xsl:for-each></CIF_I_V3.0></Index></xsl:template></xsl:stylesheet>"

    <Fact>
    Public Sub TargetAdapterFromTheWizardTakesTheTransformedSourceAndComesBackWithTheMapping()
        Dim dir As String = MappingControlTests.TempDir()
        ' xac2 is where the wizard saves the copy of the adapter.
        Dim xac As String = Path.Combine(dir, "cif.xac"), xac2 As String = Path.Combine(dir, "cif2.xac"), cif As String = Path.Combine(dir, "out.cif")
        File.WriteAllText(Path.Combine(dir, "products.xml"), PRODUCTS_XML)
        WriteCifConfig(xac, cif)
        Using c As New ctrlXSLEasy("test")
            c.CreateControl()
            c.InitNew()
            Dim writeEnabled As New List(Of Boolean)
            ' Each WriteToAdapterStatus value raised is recorded in order.
            AddHandler c.WriteToAdapterStatus, Sub(e As Boolean) writeEnabled.Add(e)
            c.SourceXMLFile = Path.Combine(dir, "products.xml")
            ' the existing adapter's steps again, then Finish saves it under a new name
            Using d As New DialogDriver(Sub(f As Form)
                                            Dim w As frmConfiguration = CType(f, frmConfiguration)
                                            ' Two Next clicks pass the existing steps. The save
                                            ' path is then put straight into the label, and Next
                                            ' is forced on for the final, finishing click.
                                            w.btnNext.PerformClick()
                                            w.btnNext.PerformClick()
                                            w.lblPathToSave.Text = xac2
                                            w.btnNext.Enabled = True
                                            w.btnNext.PerformClick()
                                        End Sub)
                ' With True, the wizard opens on the existing adapter and the driver above answers
                ' it.
                c.LoadDestAdapter(xac, True)
            End Using
            ' The control now refers to the copy, not to the original xac.
            Assert.Equal(xac2, c.DestinationConfigFile)
            Assert.Equal("", c.Destination_FileType)
            ' The target tree comes from the adapter: Index, then CIF_I_V3.0 holding Header and
            ' Body.
            Assert.Equal("Index", c.trvDestination.Nodes(0).Text)
            Assert.Equal({"Header", "Body"}, c.trvDestination.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            ' The status was raised once, enabling writing.
            Assert.Equal({True}, writeEnabled.ToArray())

            c.CtrlXMLeditor1.WorkText = CATALOGUE_XSL
            ' The hand-written stylesheet transforms products.xml, and the result goes through the
            ' adapter into cif.
            c.WriteTransformedXMLToAdapter()
            Assert.Equal(CIF_DATA, CifData(cif))
            Assert.True(c.File_SaveAs(Path.Combine(dir, "map.xsl")))
        End Using
        ' The output is deleted so the second control's write can be seen to happen.
        File.Delete(cif)
        Using c As New ctrlXSLEasy("test")
            c.CreateControl()
            ' Loading the saved stylesheet brings back the adapter copy and its tree, with no
            ' wizard.
            c.XSLFile = Path.Combine(dir, "map.xsl")
            Assert.Equal(xac2, c.DestinationConfigFile)
            Assert.Equal("Index", c.trvDestination.Nodes(0).Text)
            c.WriteTransformedXMLToAdapter()
            Assert.Equal(CIF_DATA, CifData(cif))
            ' a plain file in its place takes the adapter away
            Dim writeEnabled As New List(Of Boolean)
            AddHandler c.WriteToAdapterStatus, Sub(e As Boolean) writeEnabled.Add(e)
            ' A plain XML target raises the status once with False and clears the adapter path.
            c.DestinationXMLFile(Nothing) = Path.Combine(dir, "products.xml")
            Assert.Equal({False}, writeEnabled.ToArray())
            Assert.Equal("", c.DestinationConfigFile)
        End Using
    End Sub

    <Fact>
    Public Sub MappingWhoseTargetAdapterIsMissingReportsIt()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xac As String = Path.Combine(dir, "cif.xac")
        WriteCifConfig(xac, Path.Combine(dir, "out.cif"))
        Using c As New ctrlXSLEasy("test")
            c.CreateControl()
            c.InitNew()
            ' With False, the adapter loads without the wizard, and the saved mapping then refers
            ' to xac.
            c.LoadDestAdapter(xac, False)
            Assert.True(c.File_SaveAs(Path.Combine(dir, "map.xsl")))
        End Using
        ' The adapter file is removed, so reopening the mapping cannot find it.
        File.Delete(xac)
        Using c As New ctrlXSLEasy("test")
            c.CreateControl()
            Dim errors As New List(Of Exception)
            AddHandler c.ErrorOccured, Sub(ex As Exception, coll As Microsoft.VisualBasic.Collection) errors.Add(ex)
            Dim writeEnabled As Boolean = False
            AddHandler c.WriteToAdapterStatus, Sub(e As Boolean) writeEnabled = e
            c.XSLFile = Path.Combine(dir, "map.xsl")
            ' Single throws unless exactly one error was raised, and that one must be a
            ' FileNotFoundException.
            Assert.IsType(Of FileNotFoundException)(errors.Single())
            Assert.False(writeEnabled)
            ' With the adapter missing, no target tree is built and writing stays off.
            Assert.Equal(0, c.trvDestination.Nodes.Count)
        End Using
    End Sub

End Class

Public Class MappingEditorAdapterTests

    <Fact>
    Public Sub LinkedProductListWritesTheCifFileThroughTheTargetAdapter()
        Dim dir As String = MappingControlTests.TempDir()
        Dim xac As String = Path.Combine(dir, "cif.xac"), cif As String = Path.Combine(dir, "out.cif"), xsl As String = Path.Combine(dir, "products.xsl")
        File.WriteAllText(Path.Combine(dir, "products.xml"), MappingAdapterTests.PRODUCTS_XML)
        MappingAdapterTests.WriteCifConfig(xac, cif)
        ' one data line per product, the unlinked Body fields empty
        Dim data As String() = MappingAdapterTests.CIF_DATA.Select(Function(l) If(l.StartsWith("9428"), l & ",,,,,", l)).ToArray()
        Using host As New EditorHost()
            Dim ed As MappingEditor.MappingEditor = host.NewEditor()
            ed.NewDocument("new document.xsl")
            ed.CtrlXSLEasy1.SourceXMLFile = Path.Combine(dir, "products.xml")
            ' what the editor does with a .xac picked as the target document
            ed.CtrlXSLEasy1.LoadDestAdapter(xac, False)
            Assert.Equal("Index", ed.CtrlXSLEasy1.trvDestination.Nodes(0).Text)
            ' Loading an adapter as the target turns on the write tool and the existing-adapter
            ' tool.
            Assert.True(host.Toolbars.Tools("mnuWriteToAdapter").SharedProps.Enabled)
            Assert.True(host.Toolbars.Tools("mnuNewDest_ExistAdapter").SharedProps.Enabled)
            ' output driven: the Header and every Body field are written, the linked ones with the product's values
            Dim c As XSL_Easy_Control.ctrlXSLEasy = ed.CtrlXSLEasy1
            c.XSL_CreateFullDocument = True
            ' The Body for-each; the two Line_ settings apply to this link.
            LinksTests.Drop(c, "/products/product", "/Index/CIF_I_V3.0/Body")
            c.Line_DoesForEach = True
            c.Line_PassesValue = False
            ' Pairs of source child and Body field. Each link is dropped after the for-each, so it
            ' lies inside it.
            For Each f As String() In {({"supplier", "SupplierID"}), ({"part", "SupplierPartID"}), ({"name", "ItemDescription"}), ({"spsc", "SPSC_Code"}), ({"price", "UnitPrice"}), ({"unit", "UnitOfMeasure"})}
                LinksTests.Drop(c, "/products/product/" & f(0), "/Index/CIF_I_V3.0/Body/" & f(1))
            Next
            ed.ToolClick(host.Toolbars.Tools("mnuWriteToAdapter"))
            Assert.Equal(data, MappingAdapterTests.CifData(cif))
            ed.Document.IsNew = False
            ed.Document.FullFilename = xsl
            Assert.True(ed.SaveDocument(False))
            ed.Close()
            File.Delete(cif)

            Dim again As MappingEditor.MappingEditor = host.NewEditor()
            Assert.True(again.LoadDocument(xsl))
            ' The reopened editor keeps the original xac, turns the write tool on again, and
            ' writes the same data.
            Assert.Equal(xac, again.CtrlXSLEasy1.DestinationConfigFile)
            Assert.True(host.Toolbars.Tools("mnuWriteToAdapter").SharedProps.Enabled)
            again.ToolClick(host.Toolbars.Tools("mnuWriteToAdapter"))
            Assert.Equal(data, MappingAdapterTests.CifData(cif))
        End Using
    End Sub

End Class
