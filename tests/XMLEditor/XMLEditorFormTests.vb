Imports System.IO
Imports System.Text
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports XMLeditorControl
Imports Xunit

''' <summary>Stands in for the main window: the late-bound call a first save makes on it.</summary>
Public Class XmlEditorHost
    Inherits Form
    ''' <summary>
    ''' Returns True for every editor and file name; the caller reaches it by late binding, so its
    ''' name and two parameters must stay as that call expects.
    ''' </summary>
    Public Function CheckForTheSameDocument(ByVal editor As Form, ByVal fileName As String) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' Each test builds its own MDI host and editor with NewXmlEditor, works through tool keys or the
''' editor control, and ends with CloseAll so no form outlives it.
''' </summary>
Public Class XMLEditorFormTests

    ''' <summary>
    ''' These keys become StateButtonTool instances and the ButtonKeys below plain ButtonTool
    ''' instances; together they are all the tools the editor is handed.
    ''' </summary>
    Private Shared ReadOnly StateKeys As String() = {"mnuView_XslEdit", "mnuView_XslAssociation", "mnuView_XslDisplay", "mnuView_SourceNone", "mnuView_TargetNone"}
    Private Shared ReadOnly ButtonKeys As String() = {"mnuPrint", "mnuPrintPreview", "mnuClose", "mnuSave", "Edit", "View", "XSL", "mnuXSL_MoveAssocMode",
        "mnuEdit_Predicate", "mnuEdit_StylesheetParameters", "mnuXSL_ExternFunctions", "mnuXSL_CheckWellformedness", "mnuXSL_Validate",
        "mnuXSL_Format", "mnuEdit_Cut", "mnuEdit_Copy", "mnuEdit_Paste", "mnuEdit_Delete", "mnuEdit_Undo", "mnuEdit_Redo", "mnuEdit_Find",
        "GoTo", "mnuXSL_AddConstant", "mnuXSL_AddCondition", "mnuXSL_XSLChoose", "mnuNewSource_Adapters", "mnuNewDestination_Adapters",
        "mnuXSL_Transform", "mnuWriteToAdapter", "mnuTools_AddLayer", "mnuTools_RenameLayer", "mnuTools_DeleteLayer"}

    ''' <summary>
    ''' Set by NewXmlEditor and read by Click and the enabled-state assertions, so each test must
    ''' create its editor before touching any tool.
    ''' </summary>
    Private Tools As UltraToolbarsManager

    ''' <summary>The XML editor window as the main window sets it up: MDI child with the shared
    ''' toolbar tools and status panels.</summary>
    Private Function NewXmlEditor() As XMLEditor.XMLEditor
        Dim host As New XmlEditorHost With {.IsMdiContainer = True, .ClientSize = New Size(700, 500)}
        Tools = New UltraToolbarsManager()
        ' The button sequence is typed as ToolBase so the state buttons can be concatenated onto
        ' it and AddRange receives a single array.
        Tools.Tools.AddRange(ButtonKeys.Select(Function(k) CType(New ButtonTool(k), ToolBase)).Concat(StateKeys.Select(Function(k) New StateButtonTool(k))).ToArray())
        Dim status As New UltraStatusBar()
        ' LineColumn and Progress are the panel keys the tests read back from the status bar.
        status.Panels.Add("LineColumn")
        status.Panels.Add("Progress")
        host.Controls.Add(status)
        host.Show()
        ' The toolbar manager and status bar are assigned through properties before Show.
        Dim editor As New XMLEditor.XMLEditor With {.MdiParent = host, .UltraToolbarManager = Tools, .UltraStatusBar = status}
        editor.Show()
        ' DoEvents lets both forms finish showing before the test acts on the editor.
        Application.DoEvents()
        Return editor
    End Function

    ''' <summary>
    ''' Only the form's direct children are searched, and First throws when no editor control is
    ''' among them.
    ''' </summary>
    Private Shared Function Control(ByVal editor As XMLEditor.XMLEditor) As ctrlXMLeditor
        Return editor.Controls.OfType(Of ctrlXMLeditor)().First()
    End Function

    Private Sub Click(ByVal editor As XMLEditor.XMLEditor, ByVal key As String)
        ' The click goes straight to ToolClick and ignores SharedProps.Enabled, so a disabled tool
        ' still reaches the handler, which the undo test relies on.
        editor.ToolClick(Tools.Tools(key))
    End Sub

    Private Shared Sub CloseAll(ByVal editor As XMLEditor.XMLEditor)
        ' Clearing IsChanged first keeps the close of the host, which also closes its MDI child,
        ' from raising a save prompt that no dialog handler would answer.
        editor.Document.IsChanged = False
        editor.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub NewDocumentIsAnUnsavedRoot()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        ' A new document is a UTF-8 declaration and an empty root joined by CRLF, with IsNew set
        ' and an asterisk after the name in the window title.
        Assert.Equal("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<root />", Control(editor).WorkText)
        Assert.True(editor.Document.IsNew)
        Assert.Equal("new document.xml*", editor.Text)
        CloseAll(editor)
    End Sub

    <Theory>
    <InlineData(65001, True)>
    <InlineData(65001, False)>
    <InlineData(1250, False)>
    <InlineData(1200, True)>
    Public Sub OpenEditAndSave(ByVal codePage As Integer, ByVal withBom As Boolean)
        ' 65001 is built as UTF8Encoding so the BOM can be chosen; any other page comes from
        ' Encoding.GetEncoding, whose preamble decides the BOM, so withBom must agree with that
        ' preamble in those rows.
        Dim enc As Encoding = If(codePage = 65001, New UTF8Encoding(withBom), Encoding.GetEncoding(codePage))
        Dim file As String = Path.Combine(Path.GetTempPath(), "xmleditor-" & codePage & withBom.ToString() & ".xml")
        ' The declaration names the encoding's WebName, and the element holds U+010D, a character
        ' outside ASCII, so a wrong decoding would change the text.
        Dim content As String = "<?xml version=""1.0"" encoding=""" & enc.WebName & """?>" & vbCrLf & "<a>" & ChrW(&H10D) & "</a>"
        ' The file bytes are the preamble, empty when there is none, followed by the encoded
        ' content.
        Dim original As Byte() = enc.GetPreamble().Concat(enc.GetBytes(content)).ToArray()
        IO.File.WriteAllBytes(file, original)
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        Assert.True(editor.LoadDocument(file))
        Assert.Equal(content, Control(editor).WorkText)
        ' Loading records the detected code page and whether a preamble was present, and the
        ' unchanged title carries no asterisk.
        Assert.Equal(codePage, editor.Document.EncodingCodePage)
        Assert.Equal(withBom, editor.Document.HasEncodingPreamble)
        Assert.Equal(Path.GetFileName(file), editor.Text)
        Control(editor).SyntaxEditor.Caret.Offset = Control(editor).SyntaxEditor.Document.Length
        ' TypeText sends each key through the view, so the edit takes the typing path and sets
        ' IsChanged and the asterisk.
        TypeText(Control(editor).SyntaxEditor, "<!--x-->")
        Assert.True(editor.Document.IsChanged)
        Assert.EndsWith("*", editor.Text)
        Click(editor, "mnuSave")
        ' The saved file must equal the original bytes plus the comment in the same encoding:
        ' preamble, declaration and line break all kept, nothing reformatted.
        Assert.Equal(original.Concat(enc.GetBytes("<!--x-->")).ToArray(), IO.File.ReadAllBytes(file))
        Assert.False(editor.Document.IsChanged)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub ClosingAndCancellingTheSaveKeepsTheWindow()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        ' The first window, the save prompt, is answered Yes, and the Save As dialog that follows
        ' is closed unanswered; two windows in all, and the editor stays open and changed.
        Dim seen As List(Of String) = WithDialogs(Sub() editor.Close(),
                    Sub(f)
                        ' Press returns an action for the named button, invoked here on the form.
                        If f.Text = "Save As" Then f.Close() Else MainWindow.Press("Yes").Invoke(f)
                    End Sub)
        Assert.Equal(2, seen.Count)
        Assert.False(editor.IsDisposed)
        Assert.True(editor.Document.IsChanged)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub FormatAndCheckWellFormedness()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        Control(editor).WorkText = "<a><b/></a>"
        Click(editor, "mnuXSL_Format")
        ' Format puts a line break after the declaration and indents child elements by one space;
        ' EndsWith is used because the declaration itself is not compared.
        Assert.EndsWith("?>" & vbCrLf & "<a>" & vbCrLf & " <b />" & vbCrLf & "</a>", Control(editor).WorkText)
        ' WithDialogs reports each window as its caption, a colon, then its texts; the check must
        ' raise exactly this one window.
        Assert.Equal({"Validation: Document is valid."}, WithDialogs(Sub() Click(editor, "mnuXSL_CheckWellformedness")))
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub EditMenuClipboardUndoAndRedo()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        Control(editor).WorkText = "<a/>"
        Control(editor).SelectAll()
        ' Copy is enabled once SelectAll has made a selection.
        Assert.True(Tools.Tools("mnuEdit_Copy").SharedProps.Enabled)
        Click(editor, "mnuEdit_Copy")
        Click(editor, "mnuEdit_Cut")
        Assert.Equal("", Control(editor).WorkText)
        Click(editor, "mnuEdit_Paste")
        Click(editor, "mnuEdit_Paste")
        Assert.Equal("<a/><a/>", Control(editor).WorkText)
        Control(editor).SyntaxEditor.Caret.Offset = 0
        ' With the caret at offset 0 and no selection, Delete removes the single character after
        ' the caret.
        Click(editor, "mnuEdit_Delete")
        Assert.Equal("a/><a/>", Control(editor).WorkText)
        Click(editor, "mnuEdit_Undo")
        ' The first undo brings back the deleted <, the second takes away the second paste,
        ' leaving <a/>.
        Click(editor, "mnuEdit_Undo")
        Assert.Equal("<a/>", Control(editor).WorkText)
        Assert.True(Tools.Tools("mnuEdit_Redo").SharedProps.Enabled)
        ' Redo applies the second paste again.
        Click(editor, "mnuEdit_Redo")
        Assert.Equal("<a/><a/>", Control(editor).WorkText)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub NothingToUndoInANewDocument()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        ' A new document starts with nothing to undo, and a forced Undo click leaves the root
        ' element in place.
        Assert.False(Tools.Tools("mnuEdit_Undo").SharedProps.Enabled)
        Click(editor, "mnuEdit_Undo")
        Assert.EndsWith("<root />", Control(editor).WorkText)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub FindAndReplace()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        Control(editor).WorkText = "<a><B/><b/></a>"
        Click(editor, "mnuEdit_Find")
        ' The find form is modeless and is found among the open forms; Single fails if none or
        ' more than one is open.
        Dim find As FindReplace.FindReplaceForm = Application.OpenForms.OfType(Of FindReplace.FindReplaceForm)().Single()
        find.txtFind.Text = "b/"
        find.txtReplace.Text = "c/"
        ' Case is not matched yet, so the first hit of b/ is the uppercase B/ at offset 4, right
        ' after <a><.
        find.btnFindNext.PerformClick()
        Assert.Equal(4, Control(editor).SyntaxEditor.SelectedView.Selection.StartOffset)
        find.btnReplace.PerformClick()
        Assert.Equal("<a><c/><b/></a>", Control(editor).WorkText)
        ' Replace rewrites the selected match and moves on to the next one, the b/ at offset 8
        ' after <a><c/><.
        Assert.Equal(8, Control(editor).SyntaxEditor.SelectedView.Selection.StartOffset)
        find.chkMatchCase.Checked = True
        Control(editor).WorkText = "<a><B/><b/><b/></a>"
        ' With case matched, Replace All over the new text leaves B/ alone and replaces the two
        ' lowercase b/, which the result label counts.
        find.btnReplaceAll.PerformClick()
        Assert.Equal("<a><B/><c/><c/></a>", Control(editor).WorkText)
        Assert.Equal("2 occurrence(s) replaced", find.lblResult.Text)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub GoToLineMovesTheCaret()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        Control(editor).WorkText = "<a>" & vbCrLf & "<b/>" & vbCrLf & "<c/>" & vbCrLf & "</a>"
        WithDialogs(Sub() Click(editor, "GoTo"),
                    Sub(f)
                        ' The dialog holds one NumericUpDown; the third line is entered and the
                        ' dialog's AcceptButton pressed.
                        f.Controls.OfType(Of NumericUpDown)().Single().Value = 3
                        f.AcceptButton.PerformClick()
                    End Sub)
        ' The control and the status panel describe the same caret in different forms: Point(3, 1)
        ' from CaretPosition, Ln 2 Col 0 on the LineColumn panel.
        Assert.Equal(New Point(3, 1), Control(editor).CaretPosition)
        Assert.Equal("Ln 2 Col 0", editor.UltraStatusBar.Panels("LineColumn").Text)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheFileName()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        editor.NewDocument("new document.xml")
        ' 80 lines: two pages (a PDF printer as the default one, see README)
        Control(editor).WorkText = String.Join(vbLf, Enumerable.Repeat("<a/>", 80))
        ' Only a PrintPreviewDialog's document is kept and every window is closed either way, so
        ' doc stays Nothing if no preview opened and the next assertion fails.
        Dim doc As Drawing.Printing.PrintDocument = Nothing
        WithDialogs(Sub() Click(editor, "mnuPrintPreview"),
                    Sub(f)
                        If TypeOf f Is PrintPreviewDialog Then doc = DirectCast(f, PrintPreviewDialog).Document
                        f.Close()
                    End Sub)
        Assert.Equal("new document.xml", doc.DocumentName)
        ' PreviewPrintController renders the pages into memory, so the page count is read without
        ' sending anything to a printer.
        Dim pages As New Drawing.Printing.PreviewPrintController()
        doc.PrintController = pages
        doc.Print()
        Assert.Equal(2, pages.GetPreviewPageInfo().Length)
        CloseAll(editor)
    End Sub

    <Fact>
    Public Sub PrintWritesEveryLine()
        Dim editor As XMLEditor.XMLEditor = NewXmlEditor()
        Dim name As String = "print-" & Date.Now.Ticks & ".xml" ' digits only: the PDF's text would join letters such as ff into one sign
        ' The name is the document title, which heads each printed page and singles out this run's
        ' PDF among others in the folder.
        editor.NewDocument(name)
        ' 92 lines: two pages, printed by the default printer (a PDF printer, see README)
        Dim lines As String() = Enumerable.Range(1, 92).Select(Function(n) "<line n=""" & n & """>text of line " & n & "</line>").ToArray()
        Control(editor).WorkText = String.Join(vbLf, lines)
        WithDialogs(Sub() Click(editor, "mnuPrint"), Sub(f) f.AcceptButton.PerformClick())
        ' cups-pdf writes into PDF/ of the job owner's home in the passwd file (root), not $HOME;
        ' the file is whole once the queue is empty
        Dim run As Func(Of String, String, String) = Function(exe, args) Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
        Dim pdf As String = Nothing
        ' Polls every half second for up to a minute until the queue is empty and a PDF containing
        ' the document name turns up.
        Dim until As Date = Date.Now.AddSeconds(60)
        Do While pdf Is Nothing AndAlso Date.Now < until
            Threading.Thread.Sleep(500)
            If run("lpstat", "-o PDF") = "" AndAlso Directory.Exists("/root/PDF") Then
                pdf = Directory.GetFiles("/root/PDF", "*.pdf").FirstOrDefault(Function(f) run("pdftotext", """" & f & """ -").Contains(name))
            End If
        Loop
        Assert.NotNull(pdf)
        ' pdftotext separates pages with form feeds; empty chunks are dropped and each page is
        ' split into its non-empty lines.
        Dim pages As String()() = run("pdftotext", """" & pdf & """ -").Split(ChrW(12)).Where(Function(p) p.Trim() <> "").Select(Function(p) p.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)).ToArray()
        Assert.Equal(2, pages.Length)
        ' Each page opens with the title, and the remaining lines, in order, are exactly the 92
        ' printed lines, so none is lost or repeated at the page break.
        Assert.All(pages, Sub(p) Assert.Equal(name, p(0)))
        Assert.Equal(lines, pages.SelectMany(Function(p) p.Skip(1)))
        ' every page at the same scale: the title in the same box on each
        Dim titles As String() = Text.RegularExpressions.Regex.Matches(run("pdftotext", "-bbox """ & pdf & """ -"), "<word ([^>]*)>" & name & "<").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToArray()
        Assert.Equal(2, titles.Length)
        ' Both title boxes are identical, one per page.
        Assert.Single(titles.Distinct())
        CloseAll(editor)
    End Sub

End Class
