Imports System.IO
Imports System.Xml
Imports JALVAVEL.Components.AdapterFramework
Imports JALVAVEL.Libraries.Adapters
Imports Xunit

''' <summary>
''' Tests for the adapter framework and the CIF writer: plugin search over a folder, saving and
''' reloading an adapter configuration through frmConfiguration, and typing into the wizard's
''' configuration step. The second class builds a writer with a fixed configuration and a small
''' catalogue document, then compares the output line by line. It also covers a missing required
''' field, comment nodes and quoting, a conversion that throws, and the empty structure returned for
''' Nothing input.
''' </summary>
Public Class AdapterFrameworkTests

    <Fact>
    Public Sub PluginSearchFindsTheCifWriter()
        ' The search covers the folder that holds the adapter assembly; Single fails unless
        ' exactly one result carries the CIFWriter class name.
        Dim found As ArrayList = New PlugginFinder().SearchPath(Path.GetDirectoryName(GetType(CIFWriter).Assembly.Location))
        Dim hit As ValidImpl = found.Cast(Of ValidImpl)().Single(Function(v) v.ClassName = GetType(CIFWriter).FullName)
        Assert.Equal("JALVAVELLibrariesAdapters.dll", hit.AssemblyFileName)
        ' A folder that does not exist gives Nothing, not an empty list.
        Assert.Null(New PlugginFinder().SearchPath("/no/such/folder"))
    End Sub

    <Fact>
    Public Sub SavedConfigurationLoadsBackIntoTheCurrentAdapter()
        ' GetTempFileName creates an empty file, which File.Create truncates and hands as a stream
        ' to SaveConfiguration.
        Dim xac As String = Path.GetTempFileName()
        Dim cfg As New CIFWriterConfig With {.Currency = "USD", .UseComments = False, .FileType = 1, .PathToSaveResult = "/tmp/out.cif"}
        frmConfiguration.SaveConfiguration("JALVAVELLibrariesAdapters.dll", GetType(CIFWriter).FullName, cfg, File.Create(xac))
        Using frm As New frmConfiguration
            Dim loaded As AdapterInstance = frm.LoadConfiguration(xac)
            Assert.IsType(Of CIFWriter)(loaded.instance)
            ' Assert.Same shows that LoadConfiguration also stores the instance it returns as the
            ' form's current adapter.
            Assert.Same(loaded.instance, frm.m_CurrentAdapter.instance)
            Assert.Equal("JALVAVELLibrariesAdapters.dll", frm.m_CurrentAdapter.AssemblyName)
            Dim back As CIFWriterConfig = CType(loaded.instance.GetConfiguration(), CIFWriterConfig)
            ' The values are compared as strings, so one array check covers the Boolean and
            ' integer fields too.
            Assert.Equal({"USD", "False", "1", "/tmp/out.cif"}, {back.Currency, CStr(back.UseComments), CStr(back.FileType), back.PathToSaveResult})
            Assert.True(frm.FillExistingAdapter())
        End Using
        ' The file is gone after this, so the second block loads a missing path and takes the
        ' failure path.
        File.Delete(xac)

        ' A file that cannot be read is reported through ErrorOccured.
        Using frm As New frmConfiguration
            Dim failed As String = Nothing
            ' The handler keeps the second argument, the name of the method that failed.
            AddHandler frm.ErrorOccured, Sub(m, f, ex) failed = f
            ' On failure an AdapterInstance is still returned; only its instance is Nothing.
            Assert.Null(frm.LoadConfiguration(xac).instance)
            Assert.Equal("LoadConfiguration", failed)
        End Using
    End Sub

    ''' <summary>Presses the letter keys: Mono's message loop hands each key to the control that has the focus.</summary>
    Private Shared Sub TypeKeys(ByVal letters As String)
        ' Both types are looked up by name in the Windows Forms assembly and their members reached
        ' with NonPublic and Static flags.
        Dim ui As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI"), msg As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        For Each c As Char In letters
            For Each m As Integer In {&H100, &H101} ' key down (its character follows from it), key up
                ' Each message goes to the window that has the focus when it is posted; the key
                ' code is the uppercase character code, so "p" posts 80.
                ui.GetMethod("PostMessage", flags, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing) _
                    .Invoke(Nothing, {ui.GetMethod("GetFocus", flags).Invoke(Nothing, Nothing), [Enum].ToObject(msg, m), New IntPtr(AscW(Char.ToUpper(c))), IntPtr.Zero})
            Next
            ' The pump runs after each letter's down and up pair, before the next letter is
            ' posted.
            MainWindow.Pump(50)
        Next
    End Sub

    <Fact>
    Public Sub PathTypedIntoTheCifStepStaysInItsBox()
        Using frm As New frmConfiguration
            frm.FillAdapterList(ETypeOfAdapter.Target)
            frm.Show()
            frm.lvwAdapters.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "CIF Writer").Selected = True
            frm.btnNext.PerformClick()
            ' The last text box in the configuration panel is taken as the path box.
            Dim box As TextBox = MainWindow.All(frm.pnlConfiguration).OfType(Of TextBox)().Last()
            ' Next stays disabled while the box is empty.
            Assert.False(frm.btnNext.Enabled)
            box.Focus()
            ' an "n" on the Next button would move the wizard on
            TypeKeys("pens")
            Assert.Equal("pens", box.Text)
            Assert.True(box.Focused)
            ' leaving the box enables Next; emptied, it is disabled again
            MainWindow.All(frm.pnlConfiguration).OfType(Of Button)().Single().Focus()
            Assert.True(frm.btnNext.Enabled)
            box.Text = ""
            Assert.False(frm.btnNext.Enabled)
        End Using
    End Sub

End Class

Public Class CIFWriterTests

    ''' <summary>
    ''' The seven body fields in output order; the empty ManufacturerPartID becomes an empty column.
    ''' </summary>
    Private Const Item As String = "<SupplierID>9428</SupplierID><SupplierPartID>34A11</SupplierPartID><ManufacturerPartID/><ItemDescription>Blue pen</ItemDescription><SPSC_Code>44121704</SPSC_Code><UnitPrice>1.50</UnitPrice><UnitOfMeasure>EA</UnitOfMeasure>"

    Private Shared Function Writer(ByVal target As String) As CIFWriter
        Dim w As New CIFWriter
        ' Optional header features are off and the timestamp is fixed, so the expected lines can
        ' be listed exactly.
        w.Init(New CIFWriterConfig With {.PathToSaveResult = target, .UseCharset = False, .UseDUNS = False, .UseLoadMode = False, _
            .UseSupplierId_Domain = False, .UseUNUOM = False, .TimeStampAutomatic = False, .TimeStamp = "2024-05-01 10:00:00"})
        Return w
    End Function

    Private Shared Function Catalogue(ByVal body As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.LoadXml("<?xml version=""1.0""?><Index><CIF_I_V3.0><Header><COMMENTS>pens</COMMENTS></Header>" & body & "</CIF_I_V3.0></Index>")
        Return doc
    End Function

    <Fact>
    Public Sub WritesTheCatalogueAsCifLines()
        Dim target As String = Path.GetTempFileName()
        Writer(target).PerformAction(Catalogue("<Body>" & Item & "</Body><Body>" & Item.Replace("34A11", "56B22") & "</Body>"))
        ' ITEMCOUNT 2 counts the two Body elements, and each Body gives one comma-separated line
        ' between DATA and ENDOFDATA, joined by CRLF.
        Assert.Equal({"CIF_I_V3.0", "CURRENCY: EUR", "CODEFORMAT: UNSPSC", "TIMESTAMP: 2024-05-01 10:00:00", "ITEMCOUNT: 2", "COMMENTS: pens", "DATA", _
                      "9428,34A11,,Blue pen,44121704,1.50,EA", "9428,56B22,,Blue pen,44121704,1.50,EA", "ENDOFDATA"}, _
                     File.ReadAllText(target).Split({vbCrLf}, StringSplitOptions.None))
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub MissingRequiredBodyFieldIsReportedAndNothingWritten()
        ' A fresh name that is never created, so its absence afterwards proves nothing was
        ' written.
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".cif")
        Dim ex As Exception = Assert.Throws(Of ApplicationException)(Sub() Writer(target).PerformAction(Catalogue("<Body>" & Item.Replace("Blue pen", "") & "</Body>")))
        Assert.Contains("'ItemDescription' has no value", ex.Message)
        Assert.False(File.Exists(target))
    End Sub

    <Fact>
    Public Sub DeclarationAndCommentsArePassedOverAndFieldsWithCommasAreQuoted()
        Dim doc As New XmlDocument, generator As New CIFgenerator
        doc.LoadXml("<?xml version=""1.0""?><!-- pens --><Index><!-- v3 --><CIF_I_V3.0><Header><!-- fixed --><COMMENTS>pens</COMMENTS></Header><Body><!-- blue -->" & _
            Item.Replace("Blue pen", "Pen, blue" & vbLf & "5"" long") & "</Body></CIF_I_V3.0></Index>")
        Using New DialogDriver()
            ' Assigning InputDocument runs the conversion.
            generator.InputDocument = doc
        End Using
        Assert.True(generator.DocumentValid)
        ' The field is wrapped in quotes and its inner quote doubled, so 5" long becomes 5"" long.
        Assert.Equal({"CIF_I_V3.0", "COMMENTS: pens", "DATA", "9428,34A11,,""Pen, blue" & vbLf & "5"""" long"",44121704,1.50,EA", "ENDOFDATA"}, _
                     generator.OutputDocument.Split({vbCrLf}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub ConversionThatThrowsLeavesTheDocumentInvalid()
        Dim doc As New XmlDocument, generator As New CIFgenerator
        doc.LoadXml("<Index><!-- no catalogue yet --></Index>")
        Using New DialogDriver()
            ' The first assignment leaves a valid document, so the final False shows the second,
            ' failing input resets it.
            generator.InputDocument = Catalogue("<Body>" & Item & "</Body>")
            generator.InputDocument = doc
        End Using
        Assert.False(generator.DocumentValid)
    End Sub

    <Fact>
    Public Sub EmptyStructureNamesTheBodyFieldsInTheirOrder()
        Dim w As CIFWriter = Writer(Path.GetTempFileName())
        ' Changing the returned object changes the writer's own version, so GetConfiguration hands
        ' out the live configuration.
        CType(w.GetConfiguration(), CIFWriterConfig).Version = "2.1"
        Dim empty As XmlDocument = w.PerformAction(Nothing)
        Assert.Equal("CIF_I_V2.1", empty.DocumentElement.FirstChild.Name)
        ' Twelve names: the seven fields of Item followed by five more.
        Assert.Equal({"SupplierID", "SupplierPartID", "ManufacturerPartID", "ItemDescription", "SPSC_Code", "UnitPrice", "UnitOfMeasure", "LeadTime",
                      "ManufacturerName", "SupplierURL", "ManufacturerURL", "MarketPrice"},
                     empty.SelectSingleNode("//Body").ChildNodes.Cast(Of XmlNode).Select(Function(n) n.Name).ToArray())
    End Sub

End Class
