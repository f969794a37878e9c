Imports System.Text
Imports ActiproSoftware.SyntaxEditor
Imports XMLeditorControl
Imports Xunit

''' <summary>
''' Each test puts a ctrlXMLeditor alone on a shown form through NewEditor and closes that form at
''' the end.
''' </summary>
Public Class XMLeditorControlTests

    <Fact>
    Public Sub IndentKeepsTheDeclaredEncoding()
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.WorkText = "<?xml version=""1.0"" encoding=""windows-1250""?><a><b>" & ChrW(&H10D) & "</b></a>"
        ' Indenting keeps the windows-1250 declaration and the non-ASCII character, and indents by
        ' one space until IndentChar is switched to tabs.
        editor.Text_Indent()
        Assert.Equal("<?xml version=""1.0"" encoding=""windows-1250""?>" & vbCrLf & "<a>" & vbCrLf & " <b>" & ChrW(&H10D) & "</b>" & vbCrLf & "</a>", editor.WorkText)
        editor.IndentChar = ctrlXMLeditor.E_IndentCharacters.eTab
        editor.Text_Indent()
        Assert.Contains(vbLf & vbTab & "<b>", editor.WorkText)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub CutAndCopyOverSeveralLines()
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.WorkText = "<a>" & vbCrLf & " <b/>" & vbCrLf & "</a>"
        ' The first four characters of the view span the first line and its line break; cutting
        ' them also removes the CRLF from the work text.
        View(editor.SyntaxEditor).Select(0, 4)
        Assert.True(editor.Cut())
        Assert.Equal(" <b/>" & vbCrLf & "</a>", editor.WorkText)
        editor.SelectAll()
        Assert.True(editor.Copy())
        ' Copy places exactly the work text on the clipboard.
        Assert.Equal(editor.WorkText, Clipboard.GetText())
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub BrokenDocumentIsReportedNotValid()
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.WorkText = "<a><b></a>"
        ' A missing end tag gives one window whose caption starts with Error; with ShowOkMessage
        ' off, TextIsValid is then asked for the result directly and must answer Invalid.
        Dim seen As List(Of String) = WithDialogs(Sub() editor.Text_CheckWell_Formedness())
        Assert.Single(seen)
        Assert.StartsWith("Error: ", seen(0))
        editor.ShowOkMessage = False
        Assert.Equal(ctrlXMLeditor.CheckSyntaxResult.Invalid, editor.TextIsValid(editor.WorkText))
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub XsltCheckTransformsThroughTheTempFolder()
        Dim editor As ctrlXMLeditor = NewEditor(modEditor.EditorStyle.XSLT_editor)
        Dim result As ctrlXMLeditor.CheckSyntaxResult
        Dim xslt As String = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><out/></xsl:template></xsl:stylesheet>"
        ' In the XSLT style a full check of a valid stylesheet gives FullDocumentValid, one
        ' success message and an InputXML.xml file in the temp folder.
        Dim seen As List(Of String) = WithDialogs(Sub() result = editor.TextIsValid(xslt, True))
        Assert.Equal(ctrlXMLeditor.CheckSyntaxResult.FullDocumentValid, result)
        Assert.Equal({"Validation: XSLT stylesheet is valid."}, seen)
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetTempPath(), "InputXML.xml")))
        ' A match of /[ leaves the XML well formed but the pattern invalid, so the result drops to
        ' OnlySyntaxValid with one message.
        seen = WithDialogs(Sub() result = editor.TextIsValid(xslt.Replace("match=""/""", "match=""/["""), True))
        Assert.Equal(ctrlXMLeditor.CheckSyntaxResult.OnlySyntaxValid, result)
        Assert.Single(seen)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub MemberListAfterLessThanAndSpaceInXslt()
        Dim editor As ctrlXMLeditor = NewEditor(modEditor.EditorStyle.XSLT_editor)
        TypeText(editor.SyntaxEditor, "<xsl:value")
        ' Pump lets the editor's timers open and fill the member list before it is read.
        Pump(200)
        Dim list As IntelliPromptMemberList = editor.SyntaxEditor.IntelliPrompt.MemberList
        Assert.True(list.Visible)
        Assert.Equal("xsl:value-of", list.SelectedItem.Text)
        list.Complete()
        Assert.Equal("<xsl:value-of", editor.WorkText)
        TypeText(editor.SyntaxEditor, " s")
        Pump(200)
        ' After a space and s the list holds only select; completing it adds an empty value and
        ' leaves the caret between the quotes.
        Assert.Equal({"select"}, Enumerable.Range(0, list.Count).Select(Function(i) list(i).Text))
        list.Complete()
        Assert.Equal("<xsl:value-of select=""""", editor.WorkText)
        Assert.Equal(editor.WorkText.Length - 1, editor.SyntaxEditor.Caret.Offset)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub ClosingTagListSkipsCommentsAndCData()
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.WorkText = "<a>" & vbCrLf & "<b><!-- <c> --><![CDATA[<d>]]>"
        editor.SyntaxEditor.Caret.Offset = editor.SyntaxEditor.Document.Length
        TypeText(editor.SyntaxEditor, "</")
        Pump(200)
        Dim list As IntelliPromptMemberList = editor.SyntaxEditor.IntelliPrompt.MemberList
        ' Both a and b are open before the caret and the tags inside the comment and the CDATA
        ' section are skipped, yet the list offers only b, the innermost open element, and
        ' completing it closes b.
        Assert.Equal(1, list.Count)
        Assert.Equal("b", list(0).Text)
        list.Complete()
        Assert.EndsWith("]]></b>", editor.WorkText)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub ClosingTagListNamesATagWhoseAttributesFollowALineBreak()
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.WorkText = "<a>" & vbCrLf & "<b" & vbCrLf & vbTab & "x=""1"">"
        editor.SyntaxEditor.Caret.Offset = editor.SyntaxEditor.Document.Length
        TypeText(editor.SyntaxEditor, "</")
        Pump(200)
        ' The b tag's name is found even though its attributes start on the next line after a tab.
        Assert.Equal("b", editor.SyntaxEditor.IntelliPrompt.MemberList(0).Text)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub MenuCanBeSetAfterTheMenuWasRemoved()
        Dim editor As ctrlXMLeditor = NewEditor()
        Dim menu As New ContextMenu()
        editor.CustomContextMenu = Nothing
        ' Setting a new menu after Nothing must work and give back the same instance.
        editor.CustomContextMenu = menu
        Assert.Same(menu, editor.CustomContextMenu)
        editor.FindForm().Close()
    End Sub

    <Fact>
    Public Sub ValidatingAFileLeavesItClosed()
        Dim xml As String = IO.Path.GetTempFileName()
        Dim xsd As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(xml, "<a/>")
        IO.File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""a""/></xs:schema>")
        Dim editor As ctrlXMLeditor = NewEditor()
        editor.XMLValidate(xml, xsd, False)
        ' Opening with FileShare.None throws if any handle on the XML file is still open, so this
        ' line succeeds only when XMLValidate has closed it.
        Using New IO.FileStream(xml, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
        End Using
        editor.FindForm().Close()
    End Sub

End Class
