Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows.Forms
Imports JALVAVEL.Components.AdapterFramework
Imports JALVAVEL.Libraries.Adapters
Imports Xunit
Imports xsl_easy3._0

''' <summary>The main program: its window, menus and the editors it opens, as a user drives them.</summary>
Public Class MainProgramTests

    ''' <summary>
    ''' A one-order document used as XML content across the tests; its &lt;item&gt;Pen&lt;/item&gt;
    ''' is checked after a round trip.
    ''' </summary>
    Private Const XML As String = "<?xml version=""1.0""?><orders><order id=""1""><item>Pen</item></order></orders>"
    ''' <summary>
    ''' A minimal stylesheet whose single template writes an empty list element.
    ''' </summary>
    Private Const XSL As String = "<?xml version=""1.0""?><xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><list/></xsl:template></xsl:stylesheet>"

    ''' <summary>
    ''' Writes text to name inside dir, overwriting any file already there, and returns the full
    ''' path.
    ''' </summary>
    Private Shared Function NewFile(ByVal dir As String, ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>
    ''' Builds a dialog handler that records each form's class name and then closes the form, or
    ''' hands it to [then] when one is given. Tests use it to assert which dialogs appeared.
    ''' </summary>
    Private Shared Function Types(ByVal seen As List(Of String), Optional ByVal [then] As Action(Of Form) = Nothing) As Action(Of Form)
        Return Sub(f As Form)
                   seen.Add(f.GetType().Name)
                   If [then] Is Nothing Then f.Close() Else [then](f)
               End Sub
    End Function

    <Fact>
    Public Sub StartShowsMenusListsAndTheStartPage()
        Using w As New MainWindow()
            ' On a fresh start only the start page is open, it is the active child, and the splash
            ' screen has gone.
            Assert.Equal(New String() {"Start Page"}, w.Tabs())
            Assert.IsType(Of PreviewEditor.PreviewEditor)(w.Form.ActiveMdiChild)
            Assert.False(Application.OpenForms.OfType(Of frmSplash)().Any())
            ' The side lists are filled at start-up, and the XSL menu repeats them. With 13
            ' operators, index 12 is the last one, Mod, and the Scripts menu holds the same 41
            ' entries as its list.
            Assert.Equal(13, w.Form.lvwOperators.Items.Count)
            Assert.Equal(34, w.Form.lvwFunctions.Items.Count)
            Assert.Equal(41, w.Form.lvwScripts.Items.Count)
            Assert.Equal("Mod", w.Item("XSL", "Operators").DropDownItems(12).Text)
            Assert.Equal(41, w.Item("XSL", "Scripts").DropDownItems.Count)
            Assert.True(w.Item("File", "New Stylesheet").Enabled)
            ' an unregistered trial offers the buy entry
            Assert.True(w.Form.UltraToolbarsManager1.Tools("mnuBuyEasy").SharedProps.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FileOfTheCommandLineOpensByItsKindAndASplitPathIsJoined()
        ' The folder name contains a space so that a path to a file in it can be split into
        ' several command-line arguments.
        Dim dir As String = Path.Combine(MainWindow.TempDir(), "my files")
        Directory.CreateDirectory(dir)
        Dim xmlFile As String = NewFile(dir, "orders.xml", XML), xslFile As String = NewFile(dir, "map.xsl", XSL)
        Using w As New MainWindow()
            ' A .xml file opens in the XML editor, and the call returns True.
            Assert.True(w.Form.OpenFileFromCommandLineNextInstance(New ReadOnlyCollection(Of String)({xmlFile})))
            Assert.IsType(Of XMLEditor.XMLEditor)(w.Form.ActiveMdiChild)
            ' Splitting at spaces imitates a shell that broke up an unquoted path. The method must
            ' join the pieces into one path and open the .xsl in the mapping editor.
            Dim parts As String() = xslFile.Split(" "c)
            Assert.True(w.Form.OpenFileFromCommandLineNextInstance(New ReadOnlyCollection(Of String)(parts)))
            Assert.IsType(Of MappingEditor.MappingEditor)(w.Form.ActiveMdiChild)
            Assert.Equal(New String() {"Start Page", "orders.xml", "map.xsl"}, w.Tabs())
            ' A .txt file matches no editor kind, so the call returns False.
            Assert.False(w.Form.OpenFileFromCommandLineNextInstance(New ReadOnlyCollection(Of String)({NewFile(dir, "a.txt", "")})))
        End Using
    End Sub

    <Fact>
    Public Sub FileOfTheCommandLineNamedRelativeToTheCurrentFolderOpens()
        ' The current directory belongs to the whole process, so it is switched only for this test
        ' so that the bare name resolves against dir. The old one is restored in Finally even when
        ' an assertion fails.
        Dim dir As String = MainWindow.TempDir(), old As String = Directory.GetCurrentDirectory()
        NewFile(dir, "list.xsl", XSL)
        Directory.SetCurrentDirectory(dir)
        Try
            Using w As New MainWindow(), d As New DialogDriver()
                w.Form.OpenFileFromCommandLineNextInstance(New ReadOnlyCollection(Of String)({"list.xsl"}))
                Assert.Equal(Path.Combine(dir, "list.xsl"), CType(w.Form.ActiveMdiChild, Interfaces.IEditor).Document.FullFilename)
            End Using
        Finally
            Directory.SetCurrentDirectory(old)
        End Try
    End Sub

    <Fact>
    Public Sub SecondLaunchHandsItsFileToTheFirstAndEnds()
        ' The program assembly runs under mono as real processes, because the single-instance
        ' hand-off happens between processes.
        Dim exe As String = GetType(Wrapper).Assembly.Location
        ' Mono's VB runtime: the first instance listens on a local pipe named after the user and the program's build
        Dim pipe As String = Path.Combine(Path.GetTempPath(), "CoreFxPipe_" & Environment.UserName & GetType(Wrapper).Assembly.ManifestModule.ModuleVersionId.ToString("N").Substring(0, 10))
        ' A pipe file left from an earlier run would end the wait below at once, so it is removed
        ' first.
        If File.Exists(pipe) Then File.Delete(pipe)
        Dim first As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
        Try
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' Polls every 200 ms, for up to 30 s, until the first instance has created its pipe
            ' and can receive.
            While Not File.Exists(pipe) AndAlso sw.ElapsedMilliseconds < 30000
                Threading.Thread.Sleep(200)
            End While
            Assert.True(File.Exists(pipe))
            ' The second instance gets a file argument. It must end with exit code 0 within 20 s,
            ' while the first instance keeps running.
            Dim second As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & NewFile(MainWindow.TempDir(), "orders.xml", XML) & """") With {.UseShellExecute = False})
            Assert.True(second.WaitForExit(20000))
            Assert.Equal(0, second.ExitCode)
            Assert.False(first.HasExited)
        Finally
            ' Finally kills the first instance and removes the pipe whatever the outcome, so
            ' neither outlives the test.
            first.Kill()
            first.WaitForExit()
            If File.Exists(pipe) Then File.Delete(pipe)
        End Try
    End Sub

    <Fact>
    Public Sub StylesheetNewSaveAsCloseAndOpenThroughTheMenus()
        Dim target As String = Path.Combine(MainWindow.TempDir(), "map.xsl")
        Using w As New MainWindow()
            ' Click's first argument handles the dialogs the menu command opens; Nothing is passed
            ' where no dialog is expected.
            w.Click(Nothing, "File", "New Stylesheet")
            ' The tab of a new document ends in * while it is unsaved.
            Assert.Equal("new document.xsl*", w.Tabs().Last())
            Dim ed As MappingEditor.MappingEditor = CType(w.Form.ActiveMdiChild, MappingEditor.MappingEditor)
            ' Click returns the captions of the dialogs that appeared. The Select renames the Save
            ' As caption to FileDialog, so the assert requires exactly one dialog, the file
            ' dialog.
            Assert.Equal(New String() {"FileDialog"}, w.Click(MainWindow.ChooseFile(target), "File", "Save As").Select(Function(c) If(c = "Save As", "FileDialog", c)).ToArray())
            Assert.True(File.Exists(target))
            Assert.Contains("xsl:stylesheet", File.ReadAllText(target))
            ' Saving under a new name also updates the file name held by the editor's document.
            Assert.Equal(target, ed.Document.FullFilename)
            w.Click(Nothing, "Window", "Close Document")
            Assert.Equal(New String() {"Start Page"}, w.Tabs())
            w.Click(MainWindow.ChooseFile(target), "File", "Open")
            Assert.Equal(New String() {"Start Page", "map.xsl"}, w.Tabs())
            Assert.Equal(target, CType(w.Form.ActiveMdiChild, Interfaces.IEditor).Document.FullFilename)
        End Using
    End Sub

    <Fact>
    Public Sub NewTargetAdapterIsTheCifWriterBesideTheProgramAndTakesAnInputDrivenExport()
        Dim dir As String = MainWindow.TempDir()
        Dim cif As String = Path.Combine(dir, "out.cif")
        ' the wizard searches the program's own folder (here the runner's): the main program's build folder holds the CIF writer
        Dim exeDir As String = Path.Combine(Path.GetDirectoryName(GetType(Wrapper).Assembly.Location), "..", "..", "..", "..", "src", "xsleasy30", "bin", "Debug", "net48")
        ' PlugginFinder must list the CIF writer's class among the valid plug-ins it finds there.
        Assert.Contains(GetType(CIFWriter).FullName, New PlugginFinder().SearchPath(exeDir).Cast(Of ValidImpl)().Select(Function(v) v.ClassName))
        Using w As New MainWindow()
            w.Click(Nothing, "File", "New Stylesheet")
            Dim c As XSL_Easy_Control.ctrlXSLEasy = CType(w.Form.ActiveMdiChild, MappingEditor.MappingEditor).CtrlXSLEasy1
            ' The sample gets ü and €, both present in code page 1252, so the export's encoding is
            ' put to the test.
            c.SourceXMLFile = NewFile(dir, "products.xml", MappingAdapterTests.PRODUCTS_XML.Replace("Red ink", "Büroklammer 5€"))
            ' Wizard steps: pick CIF Writer, put the output path in the last text box of the
            ' configuration panel, move on twice, then set the save path on the label directly.
            ' Next is enabled by hand before the final click.
            w.Click(Sub(f As Form)
                        Dim wiz As frmConfiguration = CType(f, frmConfiguration)
                        wiz.lvwAdapters.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "CIF Writer").Selected = True
                        wiz.btnNext.PerformClick()
                        MainWindow.All(wiz.pnlConfiguration).OfType(Of TextBox)().Last().Text = cif
                        wiz.btnNext.PerformClick()
                        wiz.btnNext.PerformClick()
                        wiz.lblPathToSave.Text = Path.Combine(dir, "cif.xac")
                        wiz.btnNext.Enabled = True
                        wiz.btnNext.PerformClick()
                    End Sub, "File", "Target", "Configure New Adapter")
            ' input driven (the default): only the linked target nodes are written, no Header
            LinksTests.Drop(c, "/products/product", "/Index/CIF_I_V3.0/Body")
            ' The product-to-Body link repeats for each product and passes no value of its own;
            ' the field links below fill each Body.
            c.Line_DoesForEach = True
            c.Line_PassesValue = False
            ' Each pair maps a child of product to a Body field. The part field feeds both
            ' part-number columns, which is why 34A11 appears twice in a row.
            For Each f As String() In {({"supplier", "SupplierID"}), ({"part", "SupplierPartID"}), ({"part", "ManufacturerPartID"}), ({"name", "ItemDescription"}), ({"spsc", "SPSC_Code"}), ({"price", "UnitPrice"}), ({"unit", "UnitOfMeasure"})}
                LinksTests.Drop(c, "/products/product/" & f(0), "/Index/CIF_I_V3.0/Body/" & f(1))
            Next
            w.Click(Nothing, "Tools", "Export To Target Adapter")
            ' the bytes in the code page of the CHARSET line
            Dim lines As String() = File.ReadAllLines(cif, Text.Encoding.GetEncoding(1252))
            Assert.Contains("CHARSET: Cp1252", lines)
            ' Everything from DATA onward is compared: one line per product in column order,
            ' prices with two decimals, then ENDOFDATA.
            Assert.Equal({"DATA", "9428,34A11,34A11,Blue pen,44121704,1.50,EA", "9428,56B22,56B22,Büroklammer 5€,44121716,2.20,BX", "ENDOFDATA"}, lines.SkipWhile(Function(l) l <> "DATA").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub XmlNewEditSaveCloseAndOpenThroughTheMenus()
        Dim target As String = Path.Combine(MainWindow.TempDir(), "list.xml")
        Using w As New MainWindow()
            w.Click(Nothing, "File", "New XML")
            Assert.Equal("new document.xml*", w.Tabs().Last())
            Dim ed As XMLEditor.XMLEditor = CType(w.Form.ActiveMdiChild, XMLEditor.XMLEditor)
            ' The text is set directly on the editor control instead of being typed.
            ed.CtrlXMLeditor1.WorkText = XML
            w.Click(MainWindow.ChooseFile(target), "File", "Save As")
            ' The saved file must equal the set text exactly, with no reformatting on save.
            Assert.Equal(XML, File.ReadAllText(target))
            w.Click(Nothing, "Window", "Close Document")
            w.Click(MainWindow.ChooseFile(target), "File", "Open")
            Assert.Equal(New String() {"Start Page", "list.xml"}, w.Tabs())
            Assert.Contains("<item>Pen</item>", CType(w.Form.ActiveMdiChild, XMLEditor.XMLEditor).CtrlXMLeditor1.WorkText)
        End Using
    End Sub

    <Fact>
    Public Sub BackFromTheXmlEditorTheStylesheetIsActivatedAgain()
        Using w As New MainWindow()
            ' Opens the file as if it had been chosen on the start page.
            w.Form.OpenFileFromStartPage(NewFile(MainWindow.TempDir(), "map.xsl", XSL))
            ' Editing the stylesheet's source puts an XML editor in front, and the XSL menu is
            ' disabled while it is active.
            w.Click(Nothing, "File", "Source", "Edit")
            Assert.False(w.Item("XSL").Enabled)
            w.Item("Window").ShowDropDown()
            ' Choosing the stylesheet's entry in the Window menu activates it again and turns the
            ' XSL menu back on.
            w.Click(Nothing, "Window", "2 map.xsl")
            Assert.True(w.Item("XSL").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAnOpenFileAgainShowsItsTabAsAClickOnIt()
        Dim dir As String = MainWindow.TempDir(), first As String = NewFile(dir, "a.xml", XML)
        Using w As New MainWindow()
            ' The program opens a.xml, then b.xml, then a.xml again. The third open must select
            ' the existing tab instead of adding one.
            w.Click(MainWindow.ChooseFile(first), "File", "Open")
            w.Click(MainWindow.ChooseFile(NewFile(dir, "b.xml", XML)), "File", "Open")
            w.Click(MainWindow.ChooseFile(first), "File", "Open")
            Dim ed As Form = w.Form.ActiveMdiChild
            Assert.Equal(first, CType(ed, Interfaces.IEditor).Document.FullFilename)
            ' The existing editor is the selected tab, it is maximized, and the window caption
            ' names it.
            Assert.Same(ed, w.Form.UltraTabbedMdiManager1.TabGroups(0).SelectedTab.Form)
            Assert.Equal(FormWindowState.Maximized, ed.WindowState)
            Assert.Equal("xsl:easy - [a.xml]", w.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheLastTabTurnsSaveAsOff()
        Using w As New MainWindow()
            ' The first Close Document closes the start page, and the second closes the only
            ' document. With no tab left, Save As is turned off.
            w.Click(Nothing, "Window", "Close Document")
            w.Form.OpenFileFromStartPage(NewFile(MainWindow.TempDir(), "orders.xml", XML))
            w.Click(Nothing, "Window", "Close Document")
            Assert.False(w.Item("File", "Save As").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SavingANewDocumentOntoAnOpenFileWarns()
        Dim dir As String = MainWindow.TempDir()
        Using w As New MainWindow()
            ' Each row holds a New command, a file name and that file's content. The loop runs
            ' once for XML and once for a stylesheet.
            For Each kind As String() In {New String() {"New XML", "orders.xml", XML}, New String() {"New Stylesheet", "map.xsl", XSL}}
                Dim target As String = NewFile(dir, kind(1), kind(2))
                ' The target is open before the new document is saved onto it.
                w.Form.OpenFileFromStartPage(target)
                w.Click(Nothing, "File", kind(0))
                ' the file dialog asks to overwrite ("Save", a dialog in the dialog: chosen after the driver's tick), then the program warns
                Dim asked As List(Of String) = w.Click(Sub(f As Form) If f.Text = "Save As" Then f.BeginInvoke(Sub() MainWindow.ChooseFile(target).Invoke(f)) Else MainWindow.Press(If(f.Text = "Warning", "No", "OK")).Invoke(f), "File", "Save")
                ' Save on a never-saved document goes through Save As and then the overwrite
                ' prompt. The warning is answered No, so the open file keeps the content NewFile
                ' wrote.
                Assert.Equal(New String() {"Save As", "Save", "Warning"}, asked.ToArray())
                Assert.Equal(kind(2), File.ReadAllText(target))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CloseOthersAndCloseAllAskToSaveChangedDocuments()
        Dim dir As String = MainWindow.TempDir()
        Using w As New MainWindow()
            w.Form.OpenFileFromStartPage(NewFile(dir, "a.xml", XML))
            w.Form.OpenFileFromStartPage(NewFile(dir, "b.xml", XML))
            ' Every XML editor is marked changed, so closing any of them prompts.
            For Each f As XMLEditor.XMLEditor In w.Form.MdiChildren.OfType(Of XMLEditor.XMLEditor)()
                f.Document.IsChanged = True
            Next
            ' "b.xml" is active: only "a.xml" (and the start page, unchanged) is asked about
            Dim asked As List(Of String) = w.Click(MainWindow.Press("No"), "Window", "Close Other Documents")
            ' One prompt, for a.xml, and b.xml remains.
            Assert.Single(asked)
            Assert.Equal(New String() {"b.xml"}, w.Tabs())
            w.Form.OpenFileFromStartPage(NewFile(dir, "c.xml", XML))
            ' Cancel at the prompt stops Close All, and both tabs remain.
            w.Click(MainWindow.Press("Cancel"), "Window", "Close All Documents")
            Assert.Equal(New String() {"b.xml", "c.xml"}, w.Tabs())
            ' Only b.xml was marked changed, because c.xml was opened after the loop. So one
            ' prompt comes, answered No, and every tab closes.
            asked = w.Click(MainWindow.Press("No"), "Window", "Close All Documents")
            Assert.Single(asked)
            Assert.Empty(w.Tabs())
        End Using
    End Sub

    <Fact>
    Public Sub CloseAllStopsAtADocumentThatRefusesToClose()
        Dim dir As String = MainWindow.TempDir()
        Using w As New MainWindow()
            w.Form.OpenFileFromStartPage(NewFile(dir, "a.xml", XML))
            w.Form.OpenFileFromStartPage(NewFile(dir, "b.xml", XML))
            ' "a.xml" cancels its closing; it gives in after 20 tries, so a retrying loop ends too
            Dim tries As Integer = 0
            Dim refuse As FormClosingEventHandler = Sub(s As Object, e As FormClosingEventArgs)
                                                        tries += 1
                                                        e.Cancel = tries <= 20
                                                    End Sub
            Dim a As XMLEditor.XMLEditor = w.Form.MdiChildren.OfType(Of XMLEditor.XMLEditor)().First(Function(f) f.Document.FullFilename.EndsWith("a.xml"))
            AddHandler a.FormClosing, refuse
            w.Click(Nothing, "Window", "Close All Documents")
            ' The handler is removed so that closing during disposal is neither counted nor
            ' cancelled.
            RemoveHandler a.FormClosing, refuse
            ' tries is 1, so Close All asked a.xml once and then stopped without retrying. b.xml
            ' and the start page closed, and a.xml remains.
            Assert.Equal(1, tries)
            Assert.Equal(New String() {"a.xml"}, w.Tabs())
        End Using
    End Sub

    <Fact>
    Public Sub RecentFilesMenuKeepsFiveNewestFirstWithoutDuplicatesAndOpens()
        Dim dir As String = MainWindow.TempDir()
        ' Six files, r1 to r6, one more than the list holds.
        Dim files As String() = Enumerable.Range(1, 6).Select(Function(i) NewFile(dir, "r" & i & ".xml", XML)).ToArray()
        Using w As New MainWindow()
            For Each f As String In files
                w.Form.OpenFileFromStartPage(f)
            Next
            ' Reopening r3 moves it to the front instead of listing it twice.
            w.Form.OpenFileFromStartPage(files(2))
            Dim texts As String() = w.Item("File").DropDownItems.OfType(Of ToolStripMenuItem)().Select(Function(i) i.Text).ToArray()
            ' the block follows Print Preview
            Dim recent As String() = texts.Skip(Array.IndexOf(texts, "Print Preview ...") + 1).Take(5).ToArray()
            ' the list keeps Windows separators
            files = files.Select(Function(f) f.Replace("/", "\")).ToArray()
            ' Newest first: r3 (reopened), r6, r5, r4, r2. r1 dropped off as the oldest. Each
            ' entry has its number with an & access key.
            Assert.Equal(New String() {"&1 " & files(2), "&2 " & files(5), "&3 " & files(4), "&4 " & files(3), "&5 " & files(1)}, recent)
            ' The fourth entry is clicked by its text without the &, and it opens r4.
            w.Click(Nothing, "File", "4 " & files(3))
            ' The document's own path keeps / separators.
            Assert.Equal(files(3).Replace("\", "/"), CType(w.Form.ActiveMdiChild, Interfaces.IEditor).Document.FullFilename)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsAreKeptInTheRegistryAndAppliedToOpenEditors()
        Using w As New MainWindow()
            ' the start page writes its own choice back when it closes
            w.Click(Nothing, "Window", "Close Document")
            w.Click(Nothing, "File", "New XML")
            Dim ed As XMLEditor.XMLEditor = CType(w.Form.ActiveMdiChild, XMLEditor.XMLEditor)
            w.Click(Sub(f As Form)
                        Dim o As frmOptions = CType(f, frmOptions)
                        ' The options object is changed through the dialog and confirmed with OK.
                        ' The new font size reaches the already open editor at once.
                        o.cheStartPage.Checked = False
                        o.MyOptions.FontSize = 14
                        o.btnOK.PerformClick()
                    End Sub, "Tools", "Options")
            Assert.Equal(14, ed.CtrlXMLeditor1.RichTextBox_Font.Size)
        End Using
        ' A second window reads back the options the first one saved.
        Using again As New MainWindow()
            ' read back: no start page this time, the font size kept
            Assert.Empty(again.Tabs())
            Assert.False(again.Form.MyOptions.ShowStartPage)
            Assert.Equal(14.0, again.Form.MyOptions.FontSize)
            ' Saves the start page as on and the font size as 10, so windows in later tests start
            ' with those options.
            again.Form.MyOptions.ShowStartPage = True
            again.Form.MyOptions.FontSize = 10
            again.Form.SaveOptions()
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckShowsOnlyAFeedWithAHigherRevision()
        Dim feed As String = Path.Combine(MainWindow.TempDir(), "updates.xml")
        Using server As New VendorServer.LocalServer(0, feed)
            ' Revision 2 is above the program's revision 1 and shows the update form. Revision 1
            ' is equal and gives only a message box.
            For Each rev As Integer In {2, 1}
                File.WriteAllText(feed, "<updates><update date=""2026-12-01"" version=""3.0." & rev & """ revision=""" & rev & """ changelogURL=""http://vendor.example/changes"">Fixes</update></updates>")
                Dim seen As New List(Of String)
                Using New DialogDriver(Types(seen))
                    ' the program's own revision is 1
                    Dim m As New UpdateManager(server.Url & "updates.xml", "3.0.0", GetType(Wrapper).Assembly.GetName().Version.Revision, True)
                    m.checkNow()
                End Using
                Assert.Equal(If(rev = 2, "frmUpdateManager", "MessageBoxForm"), seen.Single())
            Next
        End Using
        ' the menu asks the vendor's host, which this machine does not reach in a test: the user is told
        Using w As New MainWindow()
            ' The only dialog is the one captioned Check for Updates.
            Assert.Equal(New String() {"Check for Updates"}, w.Click(Nothing, "Help", "Check For Updates").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub LicenceFileAndWebLinksGoToTheDesktopOpener()
        Dim bin As String = MainWindow.TempDir(), log As String = Path.Combine(bin, "opened.txt")
        ' A fake xdg-open script appends its first argument to opened.txt, so each open request is
        ' recorded instead of launching anything.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & log & """" & vbLf)
        ' chmod +x makes the script runnable, and WaitForExit ensures that is done before PATH is
        ' used.
        Process.Start(New ProcessStartInfo("chmod", "+x " & Path.Combine(bin, "xdg-open")) With {.UseShellExecute = False}).WaitForExit()
        ' ShellExecuteA (stubs/shell32) hands the file to the opener found on PATH
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' bin comes first on PATH, so the fake opener is found before any other. PATH is restored
        ' in Finally.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Using w As New MainWindow()
                w.Click(Nothing, "Help", "View License Agreement")
                w.Click(Nothing, "Help", "Technical Support")
                ' the web link of the about box
                w.Click(Sub(f As Form)
                            ' OnClick is protected, so it is called through reflection to click
                            ' the link label as a user would.
                            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(CType(f, frmSplash).lblHttpLink, {EventArgs.Empty})
                            f.Close()
                        End Sub, "Help", "About")
                ' Gives the opener processes time to finish writing before the log is read.
                MainWindow.Pump(1500)
            End Using
            Dim opened As String() = File.ReadAllLines(log)
            ' The lines are sorted ordinally because the three openers may finish in any order.
            Assert.Equal(New String() {Path.Combine(Path.GetDirectoryName(GetType(Wrapper).Assembly.Location), "License.rtf"), "http://vendor.example/en/products/support/", "http://www.product-site.example"},
                         opened.OrderBy(Function(o) o, StringComparer.Ordinal).ToArray())
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationRefusesAKeyAndAboutShowsTheVersion()
        Using w As New MainWindow()
            Dim message As String = Nothing
            w.Click(Sub(f As Form)
                        Dim reg As XSL_Easy_Control.frmRegistration = CType(f, XSL_Easy_Control.frmRegistration)
                        ' A made-up key that the dialog must reject with its message.
                        reg.txtKey.Text = "ABCD-EFGH-IJKL"
                        reg.btnRegister.PerformClick()
                        message = reg.lblMessage.Text
                        reg.Close()
                    End Sub, "Help", "Registration Data")
            Assert.Equal("The key is not valid.", message)
            Dim about As String = Nothing
            w.Click(Sub(f As Form)
                        Dim s As frmSplash = CType(f, frmSplash)
                        ' The About box shows the release number and the revision in two labels.
                        ' Joined, they must read major.minor.build rev revision.
                        about = s.lblReleaseNuber.Text & " " & s.lblRevision.Text
                        s.Close()
                    End Sub, "Help", "About")
            ' the version of the program started (here the test runner)
            Dim v As Version = Reflection.Assembly.GetEntryAssembly().GetName().Version
            Assert.Equal(v.Major & "." & v.Minor & "." & v.Build & " rev " & v.Revision, about)
        End Using
    End Sub

    <Fact>
    Public Sub ErrorInsideAnEditorReachesTheErrorReport()
        Using w As New MainWindow()
            w.Click(Nothing, "File", "New XML")
            Dim ctl As XMLeditorControl.ctrlXMLeditor = CType(w.Form.ActiveMdiChild, XMLEditor.XMLEditor).CtrlXMLeditor1
            Dim seen As New List(Of String)
            Using New DialogDriver(Types(seen))
                ' RaiseError is not public, so it is called through reflection to raise an error
                ' from inside the editor control.
                ctl.GetType().GetMethod("RaiseError", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {New InvalidOperationException("broken")})
            End Using
            ' Exactly one dialog appears, the error report, and the driver closes it.
            Assert.Equal(New String() {"frmErrorReport"}, seen.ToArray())
        End Using
    End Sub

End Class
