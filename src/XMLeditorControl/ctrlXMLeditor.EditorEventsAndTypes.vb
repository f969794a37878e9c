' Reacts to events from the SyntaxEditor inside the editor control, prints its document and
' declares the types that the control's events and settings use. When a completion list inserts
' text, the text-change handler reads the current line and rewrites the partly typed word before
' the caret to match the chosen entry. For attributes it adds an empty value, and for closing tags
' it adds "/" and ">". Caret and selection changes are passed on as control events. Both print
' methods shorten long titles the same way before handing off to the editor.
Option Strict On
Option Explicit On 


Partial Public Class ctrlXMLeditor
    Inherits UserControl


    Private Sub SyntaxEditor_DocumentTextChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs) Handles SyntaxEditor.DocumentTextChanged

        Try

            ' Only completion insertions are rewritten; ShowListBox tells which list was open, and
            ' each branch below handles one kind.
            If e.Modification.Type = ActiproSoftware.SyntaxEditor.DocumentModificationType.AutoComplete Then

                If ShowListBox = SHOW_STATEMENTS Then
                    Dim text As String = e.Document.Lines.item(SyntaxEditor.Caret.DocumentPosition.Line).Text
                    Dim StartPos As Integer = -1
                    ' Scans left from the character before the caret to the nearest "<"; StartPos
                    ' is the first name character after it and stays -1 when there is none or the
                    ' caret is in column 0, which skips the rewrite. Example: line "<ab" with the
                    ' caret at 3 gives StartPos 1 and len 2, so "ab" is compared with the inserted
                    ' text.
                    For i As Integer = SyntaxEditor.Caret.DocumentPosition.Character - 1 To 0 Step -1
                        If text(i) = "<" Then
                            StartPos = i + 1
                            Exit For
                        End If
                    Next
                    If StartPos <> -1 Then
                        Dim len As Integer = SyntaxEditor.Caret.DocumentPosition.Character - StartPos
                        ' When the typed span differs from the entry, the len characters before
                        ' the caret are deleted and the entry is inserted at the caret, whose
                        ' position is read again after the delete.
                        If text.Substring(StartPos, len) <> e.Modification.InsertedText Then
                            e.Document.DeleteText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)) - len, len)
                            e.Document.InsertText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)), e.Modification.InsertedText)
                        End If
                    End If
                End If

                If ShowListBox = SHOW_ATTRIBUTES Then
                    Dim text As String = e.Document.Lines.item(SyntaxEditor.Caret.DocumentPosition.Line).Text
                    Dim StartPos As Integer = -1
                    ' Same as the element case, except that an attribute name starts after the
                    ' nearest space.
                    For i As Integer = SyntaxEditor.Caret.DocumentPosition.Character - 1 To 0 Step -1
                        If text(i) = " " Then
                            StartPos = i + 1
                            Exit For
                        End If
                    Next
                    If StartPos <> -1 Then
                        Dim len As Integer = SyntaxEditor.Caret.DocumentPosition.Character - StartPos
                        If text.Substring(StartPos, len) <> e.Modification.InsertedText Then
                            e.Document.DeleteText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)) - len, len)
                            e.Document.InsertText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)), e.Modification.InsertedText)
                        End If
                        ' Unless the name is already followed by "=", an empty value is appended.
                        ' text is the line as read at the start of this branch, before these
                        ' edits, where the name ends at the caret (StartPos + len).
                        If Not text.Substring(StartPos + len).StartsWith("=") Then
                            ' The string literal is =""; moving the caret back one leaves it
                            ' between the two quotes, where the value is typed.
                            e.Document.InsertText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)), "=""""")
                            SyntaxEditor.Caret.Offset -= 1
                        End If
                    End If
                End If

                If ShowListBox = SHOW_CLOSEELEMENT Then
                    Dim text As String = e.Document.Lines.item(SyntaxEditor.Caret.DocumentPosition.Line).Text
                    Dim StartPos As Integer = -1
                    For i As Integer = SyntaxEditor.Caret.DocumentPosition.Character - 1 To 0 Step -1
                        If text(i) = "<" Then
                            StartPos = i + 1
                            Exit For
                        End If
                    Next
                    If StartPos <> -1 Then
                        ' For a closing tag the span is always replaced, with "/" put before the
                        ' entry: "<fo" with entry "foo" becomes "</foo", and the next check makes
                        ' it "</foo>".
                        Dim len As Integer = SyntaxEditor.Caret.DocumentPosition.Character - StartPos
                        e.Document.DeleteText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)) - len, len)
                        e.Document.InsertText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)), "/" & e.Modification.InsertedText)
                        ' Adds ">" only when the name, ending at the caret, is not already
                        ' followed by one.
                        If Not text.Substring(StartPos + len).StartsWith(">") Then
                            e.Document.InsertText(ActiproSoftware.SyntaxEditor.DocumentModificationType.Custom, SyntaxEditor.Document.PositionToOffset(New ActiproSoftware.SyntaxEditor.DocumentPosition(SyntaxEditor.Caret.DocumentPosition.Line, SyntaxEditor.Caret.DocumentPosition.Character)), ">")
                        End If
                    End If
                End If

                ' Closes the member list after any completion, whichever branch ran.
                SyntaxEditor.IntelliPrompt.MemberList.Abort()

            End If

            ' Raised for every text change, not only completions, unless DoNotRaise is set; any
            ' exception here goes to the shared editor instance's RaiseError instead of reaching
            ' the caller.
            If Not DoNotRaise AndAlso Text_Changed Then RaiseEvent TextWasChanged()

        Catch ex As Exception
            modEditor.ClassEditorInstance.RaiseError(ex)
        End Try

    End Sub
    Private Sub SyntaxEditor_SelectionChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.SelectionEventArgs) Handles SyntaxEditor.SelectionChanged

        ' X carries the line and Y the display column, so CursorPosition_Changed handlers must
        ' read them that way round.
        Dim p As New Point(e.DisplayCaretDocumentPosition.Line, e.DisplayCaretCharacterColumn)
        RaiseEvent CursorPosition_Changed(p)

        ' Passes only the selected length; zero means nothing is selected.
        RaiseEvent SelectionChanged(e.Selection.Length)

    End Sub
    Public Sub PrintPreview(ByVal Title As String)
        ' Keeps only the last 50 characters behind "...": a 60-character title loses its first 10
        ' and becomes 53 characters long.
        If Title.Length > 50 Then Title = "..." & Title.Substring(Title.Length - 50)
        SyntaxEditor.PrintSettings.DocumentTitle = Title
        SyntaxEditor.PrintPreview()
    End Sub
    Public Sub PrintDocument(ByVal Title As String)
        ' Same 50-character trimming as PrintPreview, then prints the document.
        If Title.Length > 50 Then Title = "..." & Title.Substring(Title.Length - 50)
        SyntaxEditor.PrintSettings.DocumentTitle = Title
        SyntaxEditor.Print(True)
    End Sub

    ''' <summary>
    ''' A line number together with the first and last character indexes of a span on that line.
    ''' </summary>
    Friend Structure BreakPointStruct
        Public LineNumber As Integer
        Public FirstCharacterIndex As Integer
        Public LastCharacterIndex As Integer
    End Structure

    Public Enum CheckSyntaxResult
        ''' <summary>
        ''' Ordered so a higher value means more of the document passed the check.
        ''' </summary>
        Invalid = 0
        OnlySyntaxValid = 1
        FullDocumentValid = 2
    End Enum

    Public Delegate Sub CursorPosition_ChangedEventHandler(ByVal CursorPosition As Point)

    Public Enum E_IndentCharacters
        eTab = 0
        eSpace = 1
    End Enum

    Public Delegate Sub ErrorOccuredEventHandler(ByVal ActException As Exception)
    ''' <summary>
    ''' valid is passed ByRef so a handler can write the result of an outside XSLT check back to the
    ''' code that raised the event.
    ''' </summary>
    Public Delegate Sub ExternXSLTvalidationRequiredEventHandler(ByVal textToTest As String, ByRef valid As Boolean)
    Public Delegate Sub NeedSwitchToGraphicsModeEventHandler()
    Public Delegate Sub PasteStatusChangedEventHandler(ByVal canPaste As Boolean)

    Public Enum ProcessorType
        Microsoft_MSXML = 200
        Apache_XALAN = 201
        External = 202
    End Enum

    Public Delegate Sub RedoStatusChangedEventHandler(ByVal CanRedo As Boolean)
    Public Delegate Sub SelectionChangedEventHandler(ByVal SelectedLength As Integer)
    Public Delegate Sub StatusEventHandler(ByVal Status As modEditor.Status)
    Public Delegate Sub TextSelectionChangedEventHandler(ByVal isSelected As Boolean)
    Public Delegate Sub TextWasChangedEventHandler()
    Public Delegate Sub TransformWithXSLEventHandler()
    Public Delegate Sub UndoneItemCountChangedEventHandler(ByVal ItemCount As Integer)

    Public Enum XSLT_Validation
        Intern = 0
        Extern = 1
    End Enum
End Class
