' Drives the editor's timed IntelliPrompt member list for XML and XSLT text. When timQuickHelp
' fires, the tick handler reads the current line leftward from the caret. That scan decides
' whether the caret is in an element name, an attribute position or a closing tag, and it keeps
' the typed fragment in IntellisenseText. The handler then fills the list in one of three ways:
' XSL instructions through FillListBoxWithXSLInstructions, attributes through
' FillListBoxWithAttributes, or one closing name from GetUndoneElementName. The shared fields
' ShowListBox and IntellisenseText carry the scan's result into these fill steps.
Imports System.Xml
Imports System.Text.RegularExpressions
Imports ActiproSoftware.SyntaxEditor

Partial Public Class ctrlXMLeditor
    Inherits System.Windows.Forms.UserControl

    Private Sub timQuickHelp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timQuickHelp.Tick
        ' A statement that raises an error is skipped and execution goes on with the next one, so
        ' the handler does not throw back to the timer.
        On Error Resume Next

        Dim i As Integer
        Dim strShow As String
        Dim PrevLetterSpace As Boolean = False

        ' Stopping first makes each tick a single run; another check needs the timer started
        ' again.
        timQuickHelp.Stop()

        IntellisenseText = ""

        ShowListBox = SHOW_NOTHING

        ' Scans leftward from the character just before the caret to the start of the line. The
        ' first delimiter it meets decides the mode, and ordinary characters are prepended to
        ' IntellisenseText. For "<xsl:for" with the caret at the end, IntellisenseText becomes
        ' "xsl:for" and the mode becomes SHOW_STATEMENTS. With no delimiter the mode stays
        ' SHOW_NOTHING and an open list is left as it is.
        For i = SyntaxEditor.Caret.DocumentPosition.Character To 1 Step -1

            ' Mid returns an empty string when i lies past the end of the line, so those positions
            ' are skipped instead of reaching Asc.
            If Mid(SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text, i, 1).Length Then

                Select Case Asc(Mid(SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text, i, 1))
                    Case Asc("<")
                        If PrevLetterSpace = False Then
                            ShowListBox = SHOW_STATEMENTS
                            Exit For
                        Else
                            strShow = SyntaxEditor.IntelliPrompt.MemberList.SelectedItem.Text
                        End If
                    ' A tab or line break means no tag opens before the caret on this line, so the
                    ' list closes and the close-element step below never runs.
                    Case 9, 13, 10
                        PrevLetterSpace = True
                        SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        Exit Sub
                    ' These characters put the caret after a tag end, around a quoted value, or in
                    ' a "<?" or "<!" construct, where no list is offered.
                    Case Asc(">"), Asc(Chr(34)), Asc(Chr(39)), Asc("?"), Asc("!")
                        SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        Exit Sub

                    ' For "</xsl:te" the scan collects "xsl:te" and then meets "/" preceded by
                    ' "<", giving SHOW_CLOSEELEMENT; a "/" anywhere else closes the list.
                    Case Asc("/")
                        If i > 1 Then
                            If Asc(Mid(SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text, i - 1, 1)) = Asc("<") Then
                                ShowListBox = SHOW_CLOSEELEMENT
                                Exit For
                            End If
                        End If
                        SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        Exit Sub


                    ' The first space found decides: the line up to and including it goes to
                    ' CanBeAttribute, whose answer gives SHOW_ATTRIBUTES or SHOW_NOTHING.
                    Case Asc(" ")
                        If PrevLetterSpace = False Then
                            If CanBeAttribute(Mid(SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text, 1, i)) = True Then
                                ShowListBox = SHOW_ATTRIBUTES
                                Exit For
                            Else
                                ShowListBox = SHOW_NOTHING
                                Exit For
                            End If
                        End If
                    Case Else
                        PrevLetterSpace = False
                        ' Prepending is needed because the scan runs right to left, so the
                        ' fragment ends up in document order.
                        IntellisenseText = Mid(SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text, i, 1) & IntellisenseText

                End Select

            End If
        Next

        ' Instruction and attribute lists are offered only for editable text in the XSLT style.
        If Not Text_ReadOnly Then
            If Style = EditorStyle.XSLT_editor Then

                If ShowListBox = SHOW_STATEMENTS Then

                    FillListBoxWithXSLInstructions(IntellisenseText)
                    ' With several candidates the list opens on the first one. With exactly one,
                    ' it opens only if that item differs from the typed text, so a fully typed
                    ' name closes it. With none it closes.
                    If SyntaxEditor.IntelliPrompt.MemberList.Count > 1 Then
                        SyntaxEditor.IntelliPrompt.MemberList.Show()
                        SyntaxEditor.IntelliPrompt.MemberList.SelectedItem = SyntaxEditor.IntelliPrompt.MemberList.Item(0)
                    ElseIf SyntaxEditor.IntelliPrompt.MemberList.Count = 1 Then
                        If SyntaxEditor.IntelliPrompt.MemberList.Item(0).Text <> IntellisenseText Then
                            SyntaxEditor.IntelliPrompt.MemberList.Show()
                            SyntaxEditor.IntelliPrompt.MemberList.SelectedItem = SyntaxEditor.IntelliPrompt.MemberList.Item(0)
                        Else
                            SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        End If
                    Else
                        SyntaxEditor.IntelliPrompt.MemberList.Abort()
                    End If

                ElseIf ShowListBox = SHOW_ATTRIBUTES Then

                    Dim startWithIntelliText As String = ""
                    Dim linetext As String
                    Dim xslElementStart, xslElementEnd As Integer

                    linetext = SyntaxEditor.Document.Lines(SyntaxEditor.Caret.DocumentPosition.Line).Text
                    xslElementStart = -1
                    xslElementEnd = -1

                    ' Here n counts zero-based characters, so the scan finds the nearest "<"
                    ' before the caret, and xslElementStart is the index just after it.
                    For n = SyntaxEditor.Caret.DocumentPosition.Character - 1 To 0 Step -1
                        If linetext(n) = "<" Then
                            xslElementStart = n + 1
                            Exit For
                        End If
                    Next

                    If xslElementStart <> -1 Then
                        ' The element name is the text after "<" up to the first space; for
                        ' "<xsl:sort sel" it is "xsl:sort".
                        startWithIntelliText = linetext.Substring(xslElementStart).Trim
                        startWithIntelliText = startWithIntelliText.Substring(0, startWithIntelliText.IndexOf(" "))

                        ' The search runs forward to the next ">" or "<", so attributes already
                        ' written after the caret in the same tag are also seen.
                        For t = xslElementStart To (linetext.Length - 1)
                            If linetext(t) = ">" OrElse linetext(t) = "<" Then
                                xslElementEnd = t + 1
                                Exit For
                            End If
                        Next

                    End If

                    ' linetext becomes the tag text, including its ">" when there is one, and is
                    ' what FillListBoxWithAttributes searches for attributes already set.
                    If xslElementEnd <> -1 Then
                        linetext = linetext.Substring(xslElementStart, xslElementEnd - xslElementStart)
                    Else
                        linetext = linetext.Substring(xslElementStart)
                    End If

                    ' An empty name, as when no "<" precedes the caret on the line, closes the
                    ' list.
                    If startWithIntelliText <> "" Then

                        ' True only means the instruction has attribute definitions; the item
                        ' count then decides as it does for instructions.
                        If FillListBoxWithAttributes(startWithIntelliText, linetext, IntellisenseText) = True Then
                            If SyntaxEditor.IntelliPrompt.MemberList.Count > 1 Then
                                SyntaxEditor.IntelliPrompt.MemberList.Show()
                                SyntaxEditor.IntelliPrompt.MemberList.SelectedItem = SyntaxEditor.IntelliPrompt.MemberList.Item(0)
                            ElseIf SyntaxEditor.IntelliPrompt.MemberList.Count = 1 Then
                                If SyntaxEditor.IntelliPrompt.MemberList.Item(0).Text <> IntellisenseText Then
                                    SyntaxEditor.IntelliPrompt.MemberList.Show()
                                    SyntaxEditor.IntelliPrompt.MemberList.SelectedItem = SyntaxEditor.IntelliPrompt.MemberList.Item(0)
                                Else
                                    SyntaxEditor.IntelliPrompt.MemberList.Abort()
                                End If
                            Else
                                SyntaxEditor.IntelliPrompt.MemberList.Abort()
                            End If
                        Else
                            SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        End If

                    Else
                        SyntaxEditor.IntelliPrompt.MemberList.Abort()
                    End If

                End If
            End If

        End If

        If Not Text_ReadOnly Then
            If Style = EditorStyle.XSLT_editor OrElse Style = EditorStyle.XML_editor Then

                If ShowListBox = SHOW_CLOSEELEMENT Then
                    Dim ElementName As String = ""

                    ' GetUndoneElementName receives the document text from its start, with a
                    ' length equal to the caret offset plus the caret's line index; its result is
                    ' offered only when non-empty and starting with the typed fragment.
                    ElementName = GetUndoneElementName(Mid(SyntaxEditor.Document.Text, 1, SyntaxEditor.Caret.Offset + SyntaxEditor.Caret.DocumentPosition.Line))
                    If ElementName <> "" Then
                        If ElementName.StartsWith(IntellisenseText) Then

                            ' The list is rebuilt with that single name, so it shows unless the
                            ' fragment already equals it; "xsl:te" against "xsl:template" shows
                            ' the item.
                            SyntaxEditor.IntelliPrompt.MemberList.Clear()
                            Dim NewMemberListItem As New IntelliPromptMemberListItem(ElementName, 0)
                            SyntaxEditor.IntelliPrompt.MemberList.Add(NewMemberListItem)
                            SyntaxEditor.IntelliPrompt.MemberList.AllowedCharacters.Add(New CharInterval(" "c, Chr(255)))

                            If SyntaxEditor.IntelliPrompt.MemberList.Count = 1 Then
                                If SyntaxEditor.IntelliPrompt.MemberList.Item(0).Text <> IntellisenseText Then
                                    SyntaxEditor.IntelliPrompt.MemberList.Show()
                                    SyntaxEditor.IntelliPrompt.MemberList.SelectedItem = SyntaxEditor.IntelliPrompt.MemberList.Item(0)
                                Else
                                    SyntaxEditor.IntelliPrompt.MemberList.Abort()
                                End If
                            Else
                                SyntaxEditor.IntelliPrompt.MemberList.Abort()
                            End If
                        Else
                            SyntaxEditor.IntelliPrompt.MemberList.Abort()
                        End If

                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the member list with attribute names for the instruction named XSLElement, read from
    ''' the descendant attribute nodes of the first XSLInstructionsNodeList entry whose name
    ''' matches. Names already assigned in CurrentText, or not starting with startWith, are left
    ''' out. Returns True when that entry has attribute definitions, even if every one is filtered
    ''' out. Returns False when no entry matches or the matching entry has none, and in that case
    ''' the list is not cleared.
    ''' </summary>
    Private Function FillListBoxWithAttributes(ByVal XSLElement As String, ByVal CurrentText As String, ByVal startWith As String) As Boolean

        For Each xslElementNode As XmlNode In XSLInstructionsNodeList
            If xslElementNode.Attributes.GetNamedItem("name").Value = XSLElement Then
                Dim myNodelist As XmlNodeList
                myNodelist = xslElementNode.SelectNodes(".//attribute")


                If myNodelist.Count > 0 Then
                    SyntaxEditor.IntelliPrompt.MemberList.Clear()

                    For Each MyNode As XmlNode In myNodelist

                        ' The pattern needs whitespace before the name and "=" after optional
                        ' whitespace. For CurrentText "xsl:sort select="x" ord" with startWith
                        ' "ord", "select" is skipped as already set, while a name "order" would be
                        ' added.
                        Dim rxp As New Regex("\s" & MyNode.Attributes.GetNamedItem("name").Value & "\s*=")
                        If rxp.IsMatch(CurrentText) = False AndAlso MyNode.Attributes.GetNamedItem("name").Value.StartsWith(startWith) Then

                            Dim NewMemberListItem As New IntelliPromptMemberListItem(MyNode.Attributes.GetNamedItem("name").Value, 1)

                            SyntaxEditor.IntelliPrompt.MemberList.Add(NewMemberListItem)
                            SyntaxEditor.IntelliPrompt.MemberList.AllowedCharacters.Add(New CharInterval(" "c, Chr(255)))
                        End If
                    Next
                    Return True
                Else
                    Return False
                End If


            End If

        Next
        Return False

    End Function


End Class
