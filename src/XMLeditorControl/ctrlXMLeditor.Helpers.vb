' Holds helpers for the XML editor user control. The text scanners find the innermost element
' still open at the end of a text, pull tag names out of tag text, and find list entries by
' prefix. The formatting path checks the text, parses it into an XmlDocument, writes it indented
' to a temporary file in its declared encoding and reads it back. Handlers connect the context
' menu, the undo/redo state and key presses of the SyntaxEditor to the control's events. Most
' helpers catch their own exceptions, set Source to the routine's name and report through
' ErrorOccured instead of rethrowing.
Option Strict On

Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Imports ActiproSoftware.SyntaxEditor


Partial Public Class ctrlXMLeditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These are scanner states for GetUndoneElementName. Only ELEMENTTYPE is tested there. The
    ''' others record that the scanner is inside a comment, CDATA section, DOCTYPE, processing
    ''' instruction or text, so the next "&gt;" is not taken as the end of an element tag.
    ''' </summary>
    Private Const ELEMENTTYPE As String = "#Element"
    Private Const TEXTTYPE As String = "#Text"
    Private Const CDATATYPE As String = "#CData"
    Private Const INSTRUCTIONTYPE As String = "#ProcInstr"
    Private Const COMMENTTYPE As String = "#Comment"
    Private Const DOCTYPE As String = "#DOCTYPE"



    ''' <summary>
    ''' Passes an exception to the host through the ErrorOccured event. The helpers below call this
    ''' in their Catch blocks after setting Source, so their callers get a default return value
    ''' instead of an exception.
    ''' </summary>
    Friend Sub RaiseError(ByVal ActException As Exception)
        RaiseEvent ErrorOccured(ActException)
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the first list entry that starts with StrToTest, or -1. Only
    ''' input whose first character is "x" or "X" is searched; empty input and any other first
    ''' character give -1 at once. Because the test uses Like, wildcard characters such as "?", "#",
    ''' "*" or "[" in StrToTest act as patterns, not literals. For example, "xsl:v" matches an entry
    ''' "xsl:value-of".
    ''' </summary>
    Private Function GetItemLikeString(ByVal Collection As System.Windows.Forms.ListBox.ObjectCollection, _
                                        ByVal StrToTest As String) As Integer
        Dim i As Integer

        Try
            GetItemLikeString = -1

            If Len(StrToTest) > 0 Then
                If LCase(Strings.Left(StrToTest, 1)) = "x" Then
                    For i = 0 To Collection.Count - 1

                        ' Appending "*" turns the Like test into a prefix match.
                        If CStr(Collection(i)) Like StrToTest & "*" Then
                            GetItemLikeString = i
                            Exit For
                        End If

                    Next
                Else
                    Exit Function
                End If
            End If

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function GetItemLikeString"
            RaiseError(excep)
        End Try

    End Function

    ''' <summary>
    ''' Scans the text from left to right, keeps a stack of open element names, and returns the
    ''' innermost element still open at the end. It returns "" when every element is closed or on
    ''' error. Comments, CDATA sections, DOCTYPE declarations and processing instructions are
    ''' skipped whole, so tags inside them are ignored. Example:
    ''' "&lt;a&gt;&lt;b&gt;&lt;/b&gt;&lt;c&gt;" pushes a and b, pops b at "&lt;/b&gt;", pushes c,
    ''' and returns "c".
    ''' </summary>
    Private Function GetUndoneElementName(ByVal TextToScanning As String) As String
        Dim ElementState As String
        Dim TempChar As String
        Dim Collection As Collection
        Dim ReturnedName As String
        Dim Verification As Boolean
        Dim PosOfTag As Integer
        Dim TagStartIndex As Integer
        Dim CurrentIndex As Integer
        Dim Element As String

        Try

            CurrentIndex = 0
            ElementState = ""

            ' This VB Collection serves as the stack. Its indexes are one-based, which matches
            ' GetIndexOfParameter and the Count-based read at the end.
            Collection = New Collection

            If Len(TextToScanning) > 0 Then

                While CurrentIndex < Len(TextToScanning)

                    CurrentIndex = CurrentIndex + 1
                    ' Mid$ is one-based, so CurrentIndex points at the character just read.
                    TempChar = Mid$(TextToScanning, CurrentIndex, 1)

                    Select Case TempChar
                        Case "!"
                            ' "!" starts a special construct only when it follows "<" directly.
                            ' That "<" was handled on the previous step, which set TagStartIndex
                            ' and the element state.
                            If Mid$(TextToScanning, CurrentIndex - 1, 1) = "<" Then
                                If Mid$(TextToScanning, CurrentIndex, 3) = "!--" Then
                                    ElementState = COMMENTTYPE
                                    CurrentIndex = CurrentIndex + 3
                                    PosOfTag = InStr(CurrentIndex, TextToScanning, "-->")
                                    If PosOfTag > 0 Then
                                        ' With "-->" at position p, CurrentIndex becomes p+1. The
                                        ' loop then steps to p+2, the ">", which only resets the
                                        ' state to text. With no closing "-->", the index jumps
                                        ' past the end and the loop stops.
                                        CurrentIndex = PosOfTag + 1
                                    Else
                                        CurrentIndex = Len(TextToScanning) + 1
                                    End If
                                ElseIf Mid$(TextToScanning, CurrentIndex, 8) = "![CDATA[" Then
                                    ElementState = CDATATYPE
                                    CurrentIndex = CurrentIndex + 8
                                    PosOfTag = InStr(CurrentIndex, TextToScanning, "]]>")
                                    If PosOfTag > 0 Then
                                        ' "]]>" works the same way: CurrentIndex becomes p+1, so
                                        ' the next step reads the ">" at p+2.
                                        CurrentIndex = PosOfTag + 1
                                    Else
                                        CurrentIndex = Len(TextToScanning) + 1
                                    End If
                                ElseIf Mid$(TextToScanning, CurrentIndex, 8) = "!DOCTYPE" Then
                                    ElementState = DOCTYPE
                                    CurrentIndex = CurrentIndex + 8
                                    ' Verification ends the outer Do once a closing ">" is found
                                    ' or the text runs out.
                                    Verification = False
                                    ' A ">" ends the declaration when no "[" opened an internal
                                    ' subset before it, or when the last non-blank character
                                    ' before it is "]" or a quote. Otherwise the search resumes
                                    ' after that ">" and tries the next one.
                                    Do
                                        PosOfTag = InStr(CurrentIndex, TextToScanning, ">")
                                        If PosOfTag = 0 Then
                                            CurrentIndex = Len(TextToScanning) + 1
                                            Verification = True
                                        Else
                                            ' Walks backward from the candidate ">" over blanks to
                                            ' reach the last significant character before it.
                                            CurrentIndex = PosOfTag
                                            Do
                                                CurrentIndex = CurrentIndex - 1
                                                TempChar = Mid$(TextToScanning, CurrentIndex, 1)
                                                Select Case TempChar
                                                    Case " ", vbCr, vbLf, vbTab
                                                    Case "]"
                                                        ' CurrentIndex is set one before the ">", so the
                                                        ' main loop's next step lands on it and returns the
                                                        ' state to text.
                                                        CurrentIndex = PosOfTag - 1
                                                        Verification = True
                                                        Exit Do
                                                    Case """", "'"
                                                        CurrentIndex = PosOfTag - 1
                                                        Verification = True
                                                        Exit Do
                                                    Case Else
                                                        ' TagStartIndex is the position of the "<" that
                                                        ' opened this DOCTYPE, so this looks for "["
                                                        ' anywhere between it and the candidate ">".
                                                        If InStr(Mid$(TextToScanning, TagStartIndex, PosOfTag - TagStartIndex), "[") = 0 Then
                                                            CurrentIndex = PosOfTag - 1
                                                            Verification = True
                                                        Else
                                                            CurrentIndex = PosOfTag + 1
                                                        End If
                                                        Exit Do
                                                End Select
                                            Loop
                                        End If
                                    Loop Until Verification
                                End If
                            End If

                        Case "?"

                            If Mid$(TextToScanning, CurrentIndex - 1, 1) = "<" Then
                                ElementState = INSTRUCTIONTYPE
                                CurrentIndex = CurrentIndex + 1
                                ' With "?>" at position p, CurrentIndex becomes p, so the next
                                ' step reads the ">" at p+1.
                                PosOfTag = InStr(CurrentIndex, TextToScanning, "?>")
                                If PosOfTag > 0 Then
                                    CurrentIndex = PosOfTag
                                Else
                                    CurrentIndex = Len(TextToScanning) + 1
                                End If
                            End If

                        Case "<"

                            ' Remembers where the tag starts. The ">" case slices the tag from
                            ' here, and the DOCTYPE search reads it too.
                            TagStartIndex = CurrentIndex
                            ElementState = ELEMENTTYPE

                        Case ">"

                            If ElementState = ELEMENTTYPE Then

                                ' Element is the whole tag text from "<" through ">", for example
                                ' "</b>" or "<c x='1'/>".
                                Element = Mid$(TextToScanning, TagStartIndex, CurrentIndex - TagStartIndex + 1)
                                ReturnedName = GetParameterFromSelectedText(Element)
                                PosOfTag = GetIndexOfParameter(Collection, ReturnedName)

                                ' A closing tag removes the first stack entry with the same name.
                                ' A closing tag with no matching entry changes nothing.
                                If PosOfTag >= 0 AndAlso Mid$(Element, 2, 1) = "/" Then
                                    Collection.Remove(PosOfTag)
                                ElseIf Not ((Strings.Right(Element, 2) = "/>") OrElse (Strings.Left(Element, 2) = "</")) Then
                                    Collection.Add(ReturnedName)
                                End If

                            End If

                            ' Any ">" puts the scanner into text state, so a later ">" in plain
                            ' text is not taken as the end of a tag until another "<" appears.
                            ElementState = TEXTTYPE

                    End Select

                End While

            End If

            If Collection.Count > 0 Then
                ' The item added last is the innermost open element.
                GetUndoneElementName = CStr(Collection.Item(Collection.Count))
            Else
                GetUndoneElementName = ""
            End If

        Catch excep As Exception
            excep.Source = "frmXMLEditor: Function GetUndoneElementName"
            RaiseError(excep)
            GetUndoneElementName = ""
        End Try

    End Function

    ''' <summary>
    ''' Extracts the tag name from tag text. It starts after "&lt;" or "&lt;/" and ends before the
    ''' first space, tab or line break, before "/&gt;" or before the final "&gt;". Examples:
    ''' "&lt;/a&gt;" gives "a", "&lt;br/&gt;" gives "br", "&lt;xsl:if test='x'&gt;" gives "xsl:if".
    ''' </summary>
    Private Function GetParameterFromSelectedText(ByVal Selected As String) As String
        Dim i As Integer
        Dim LastPos As Integer
        Dim NameStart As Integer

        Try
            GetParameterFromSelectedText = ""
            If Selected <> "" Then

                If Mid$(Selected, 1, 2) = "</" Then
                    NameStart = 3
                Else
                    NameStart = 2
                End If

                ' The search starts at NameStart so the leading "<" or "</" is ignored.
                i = Selected.IndexOfAny(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, NameStart - 1) + 1

                If i > 0 Then
                    ' Trace for "<xsl:if test='x'>": the space is at zero-based 7, so i is 8 and
                    ' LastPos is 7. With NameStart 2, Mid$ takes 6 characters.
                    LastPos = i - 1
                Else
                    ' With no blank, the name ends before "/>" or ">". For "<br/>", LastPos is 3,
                    ' so 2 characters are taken.
                    If Strings.Right(Selected, 2) = "/>" Then
                        LastPos = Len(Selected) - 2
                    Else
                        LastPos = Len(Selected) - 1
                    End If
                End If

                ' A tag with no name gives a length of zero or less and returns "". For "<>" the
                ' length is 0; for "</>" it is -1.
                If LastPos - NameStart + 1 > 0 And NameStart > -1 Then
                    GetParameterFromSelectedText = Mid$(Selected, NameStart, LastPos - NameStart + 1)
                Else
                    GetParameterFromSelectedText = ""
                End If

            End If

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function GetParameterFromSelectedText"
            RaiseError(excep)
            GetParameterFromSelectedText = ""
        End Try

    End Function

    ''' <summary>
    ''' Checks the text as plain XML. If it is at least syntactically valid, returns it reindented
    ''' by FormateXmlDocument. If it is not valid, or formatting fails, returns the input unchanged.
    ''' It returns "" if an exception escapes. A wait cursor shows while it runs and is reset in
    ''' Finally.
    ''' </summary>
    Private Function TestAndThenMakeLeftHandIndent(ByVal TextToTest As String) As String
        Dim TempString As String
        Dim BackupFlagState As Boolean
        Dim TempStyle As modEditor.EditorStyle
        Dim SyntaxResult As CheckSyntaxResult

        Try

            TempString = ""

            Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Style and ShowMessage are switched so TextIsValid checks plain XML with messages
            ' shown. Both are restored before the result is used.
            BackupFlagState = ShowMessage
            TempStyle = Style

            Style = modEditor.EditorStyle.XML_editor
            ShowMessage = True

            SyntaxResult = TextIsValid(TextToTest, False)

            ShowMessage = BackupFlagState
            Style = TempStyle

            ' Both results are accepted, so a text that passes only the syntax check is still
            ' indented.
            If SyntaxResult = CheckSyntaxResult.OnlySyntaxValid OrElse _
               SyntaxResult = CheckSyntaxResult.FullDocumentValid Then

                If FormateXmlDocument(TextToTest, TempString) Then
                    TestAndThenMakeLeftHandIndent = TempString
                Else
                    TestAndThenMakeLeftHandIndent = TextToTest
                End If
            Else
                TestAndThenMakeLeftHandIndent = TextToTest
            End If

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function TestAndThenMakeLeftHandIndent"
            RaiseError(excep)
            TestAndThenMakeLeftHandIndent = ""
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the tag name starts with XSLprefix followed by a colon. A leading "/" from
    ''' a closing tag and a trailing "/" from a self-closing tag are removed first. So with
    ''' XSLprefix "xsl", both "/xsl:if" and "xsl:if/" give True.
    ''' </summary>
    Private Function IsElementXSLInstruction(ByVal TextToTest As String) As Boolean

        Try
            If Strings.Left(TextToTest, 1) = "/" Then TextToTest = Mid$(TextToTest, 2)
            If Strings.Right(TextToTest, 1) = "/" Then TextToTest = Strings.Left(TextToTest, Len(TextToTest) - 1)


            If Strings.Left(TextToTest, Len(XSLprefix & ":")) = XSLprefix & ":" Then
                IsElementXSLInstruction = True
            Else
                IsElementXSLInstruction = False
            End If

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function IsElementXSLInstruction"
            RaiseError(excep)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when every character is a space, tab, CR or LF. An empty or null string also
    ''' gives True, because the loop never runs.
    ''' </summary>
    Private Function StringIsWhiteSpace(ByVal TestString As String) As Boolean
        Dim i As Integer

        Try
            StringIsWhiteSpace = True
            For i = 1 To Len(TestString)
                Select Case Mid$(TestString, i, 1)
                    Case vbCr, vbLf, vbTab, " "
                    Case Else
                        StringIsWhiteSpace = False
                        Exit Function
                End Select
            Next

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function StringIsWhiteSpace"
            RaiseError(excep)
        End Try

    End Function

    ''' <summary>
    ''' Searches linearly and returns the one-based index of the first item equal to ParToTest, or
    ''' -1 if there is none. A found index can go straight to Collection.Remove.
    ''' </summary>
    Private Function GetIndexOfParameter(ByRef col As Collection, ByVal ParToTest As String) As Integer
        Dim i As Integer

        Try
            GetIndexOfParameter = -1

            For i = 1 To col.Count

                If CStr(col.Item(i)) = ParToTest Then
                    GetIndexOfParameter = i
                    Exit For
                End If

            Next

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function GetIndexOfParameter"
            RaiseError(excep)
        End Try

    End Function

#Region "Declare SyntaxEditor"

    ''' <summary>
    ''' Setting the path reloads the editor's language definition at once through InitSyntaxEditor.
    ''' </summary>
    Public Property PathToXMLLexer() As String
        Get
            PathToXMLLexer = PathToXMLLexervalue
        End Get
        Set(ByVal Value As String)
            PathToXMLLexervalue = Value
            InitSyntaxEditor()
        End Set
    End Property

#End Region


#Region "ctrl Event"

#Region "ctrlXMLeditor"

    Private Sub ctrlXMLeditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The instruction list is filled with an empty filter before the host is told the
            ' control is Ready.
            FillListBoxWithXSLInstructions("")
            ControlStatus = modEditor.Status.Ready
            RaiseEvent Status(ControlStatus)

        Catch excep As Exception
            RaiseError(excep)
        End Try
    End Sub


#End Region

#Region "Context Menu Message"


    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Try
            Copy()
        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Sub mnuCopy_Click"
            RaiseError(excep)
        End Try
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        Try
            Cut()
        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Sub mnuCut_Click"
            RaiseError(excep)
        End Try
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        Try
            Paste()
        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Sub mnuPaste_Click"
            RaiseError(excep)
        End Try
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Try
            Delete()
        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Sub mnuDelete_Click"
            RaiseError(excep)
        End Try
    End Sub

    ''' <summary>
    ''' The menu state is worked out each time the menu opens. Delete, Cut and Copy need a
    ''' selection, Paste needs text on the clipboard, and Undo needs undo history. The transform,
    ''' validate and mapping items and their separators are hidden in plain XML style.
    ''' </summary>
    Private Sub mnuXSLedit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuXSLedit.Popup

        If SyntaxEditor.SelectedView.SelectedText.Length <> 0 Then
            Me.mnuDelete.Enabled = True
            Me.mnuCut.Enabled = True
            Me.mnuCopy.Enabled = True
        Else
            Me.mnuDelete.Enabled = False
            Me.mnuCut.Enabled = False
            Me.mnuCopy.Enabled = False
        End If

        'Paste menu is enabled 
        If System.Windows.Forms.Clipboard.GetDataObject() IsNot Nothing AndAlso System.Windows.Forms.Clipboard.GetDataObject().GetDataPresent(System.Windows.Forms.DataFormats.Text, False) = True Then
            Me.mnuPaste.Enabled = True
        Else
            Me.mnuPaste.Enabled = False
        End If

        'Undo menu is enabled
        If SyntaxEditor.Document.UndoRedo.CanUndo = True Then
            mnuUndo.Enabled = True
        Else
            mnuUndo.Enabled = False
        End If

        If Style = modEditor.EditorStyle.XML_editor Then
            Me.mnuTransform.Visible = False
            Me.mnuSeparator1.Visible = False
            Me.mnuValidate.Visible = False
            Me.mnuSeparator5.Visible = False
            Me.mnuViewMapping.Visible = False
        Else
            Me.mnuTransform.Visible = True
            Me.mnuSeparator1.Visible = True
            Me.mnuValidate.Visible = True
            Me.mnuSeparator5.Visible = True
            Me.mnuViewMapping.Visible = True
        End If

    End Sub

    Private Sub mnuValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuValidate.Click
        Text_Validate(True)
    End Sub

    Private Sub mnuIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIndent.Click
        Text_Indent()
    End Sub

    Private Sub mnuTransform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransform.Click
        ' RaiseEvent runs its handlers synchronously, so the wait cursor stays until the host's
        ' handlers return.
        SyntaxEditor.Cursor = System.Windows.Forms.Cursors.WaitCursor
        RaiseEvent TransformWithXSL()
        SyntaxEditor.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        Undo(1)
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        SyntaxEditor.SelectedView.Selection.SelectAll()
    End Sub

    Private Sub mnuViewMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewMapping.Click
        RaiseEvent NeedSwitchToGraphicsMode()
    End Sub

    Private Sub mnuTestWellFormedness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestWellFormedness.Click
        Try
            Text_CheckWell_Formedness()
        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Sub mnuTestWellFormedness_Click"
            RaiseError(excep)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Wraps Formate_XmlString. It reports errors through ErrorOccured and returns False when an
    ''' exception escapes.
    ''' </summary>
    Private Function FormateXmlDocument(ByVal sFileContent As String, ByRef sOutputData As String) As Boolean
        Try

            FormateXmlDocument = False

            FormateXmlDocument = Formate_XmlString(sFileContent, sOutputData)

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function FormateXmlDocument"
            RaiseError(excep)
        End Try
    End Function

    ''' <summary>
    ''' Sets the formatting defaults: an indentation of 1, with spaces as the indent character.
    ''' Formate_XmlString reads m_eIndentChar. Exceptions here are swallowed.
    ''' </summary>
    Private Function SetEnvironment() As Boolean

        Try
            m_iIndentation = 1
            m_eIndentChar = E_IndentCharacters.eSpace

        Catch excep As Exception

        End Try

    End Function

    ''' <summary>
    ''' Reindents text by passing it through an XmlDocument. It parses the string, saves it with an
    ''' indenting XmlTextWriter to a temporary file in the declared encoding, and reads that file
    ''' back with the same encoding. On success it returns True with the indented text. If parsing
    ''' or writing throws, the output is set to the input and the result is False.
    ''' </summary>
    Private Function Formate_XmlString(ByVal sInputXmlContent As String, ByRef sFormatedXmlContent As String) As Boolean

        Dim objFileStream As FileStream = Nothing
        Dim objXmlDoc As XmlDocument
        Dim objEncoding As System.Text.Encoding = Nothing
        Dim reader As XmlTextReader
        Dim objWriter As XmlTextWriter = Nothing
        Dim sTempFileName As String

        Try

            sTempFileName = Path.GetTempFileName()
            reader = New XmlTextReader(New System.IO.StringReader(sInputXmlContent))
            ' With no resolver, external DTDs and entities referenced in the text are not fetched
            ' while loading.
            reader.XmlResolver = Nothing
            ' load the document.
            objXmlDoc = New XmlDocument
            objXmlDoc.Load(reader)


            ' identify the encoding of the contents
            If GetXmlEncoding(objXmlDoc, objEncoding) = True Then

                objFileStream = New FileStream(sTempFileName, FileMode.Create, FileAccess.ReadWrite)
                objWriter = New XmlTextWriter(objFileStream, objEncoding)
                objWriter.Formatting = Formatting.Indented

                Select Case m_eIndentChar
                    Case E_IndentCharacters.eSpace
                        objWriter.IndentChar = Chr(32)
                    Case Else
                        objWriter.IndentChar = ControlChars.Tab
                End Select
                ' Indentation is the control's own property. For example, 1 with eSpace gives one
                ' space per nesting level.
                objWriter.Indentation = Me.Indentation


                ' Save the document - indented and written to the temporary file.
                objXmlDoc.Save(objWriter)

                ' Close the object
                objWriter.Close()
                objWriter = Nothing

                objFileStream.Close()
                objFileStream = Nothing

                ' discard the objXmlDoc. We do not want to save the file in the original incorrect xml tagging
                objXmlDoc = Nothing

                ' open the xml file with formatted tagging to read the contents of a file that is correctly encoded
                Formate_XmlString = ReadTextFile(sTempFileName, sFormatedXmlContent, objEncoding)
                If Formate_XmlString = False Then
                    sFormatedXmlContent = sInputXmlContent
                End If

                ' Delete the temporary file
                File.Delete(sTempFileName)

            End If


        Catch excep As Exception
            sFormatedXmlContent = sInputXmlContent
            excep.Source = "ctrlXMLEditor: Function Formate_XmlString"
            RaiseError(excep)
        Finally
            ' Each close has its own Try, so one failing close does not stop the other close or
            ' the temp file deletion.
            Try
                If Not (objWriter Is Nothing) Then
                    objWriter.Close()
                    objWriter = Nothing
                End If
            Catch
            End Try
            Try
                If Not (objFileStream Is Nothing) Then
                    objFileStream.Close()
                    objFileStream = Nothing
                End If
            Catch
            End Try
            ' The temporary file is removed on every path; File.Delete ignores a missing file.
            If sTempFileName IsNot Nothing Then File.Delete(sTempFileName)

        End Try

    End Function


    ''' <summary>
    ''' Sets objEncoding from the encoding attribute of the document's XmlDeclaration and returns
    ''' True. It falls back to UTF-8 when there is no declaration or the declaration names no
    ''' encoding. An unknown encoding name makes Encoding.GetEncoding throw; that is reported and
    ''' the result stays False.
    ''' </summary>
    Private Function GetXmlEncoding(ByVal objXmlDoc As XmlDocument, ByRef objEncoding As System.Text.Encoding) As Boolean
        Dim objNode As XmlNode

        Try
            objEncoding = Nothing

            For Each objNode In objXmlDoc.ChildNodes

                If TypeOf objNode Is System.Xml.XmlDeclaration Then

                    'If the encoding type is specified, use it.
                    Dim encData As String = CType(objNode, System.Xml.XmlDeclaration).Encoding
                    If encData = "" Then Exit For

                    objEncoding = System.Text.Encoding.GetEncoding(encData)
                    Exit For
                End If
            Next

            'If the encoding could not be determined, use UTF8.
            If objEncoding Is Nothing Then
                objEncoding = New System.Text.UTF8Encoding()
            End If

            GetXmlEncoding = True

        Catch excep As Exception
            excep.Source = "ctrlXMLEditor: Function Formate_XmlString"
            RaiseError(excep)
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole file into one string and returns True. On failure it returns False, and
    ''' sData stays "".
    ''' </summary>
    Private Function ReadTextFile(ByVal sFileName As String, ByRef sData As String, ByVal objTextEncoding As System.Text.Encoding) As Boolean
        Dim fnum As Integer
        Dim objTextReader As StreamReader = Nothing
        Try

            ReadTextFile = False
            sData = ""

            ' With detectEncodingFromByteOrderMarks True, a byte order mark in the file takes
            ' precedence over the given encoding.
            objTextReader = New StreamReader(sFileName, objTextEncoding, True)

            sData = objTextReader.ReadToEnd()
            objTextReader.Close()

            ReadTextFile = True

        Catch excep As Exception
            FileClose(fnum)
            objTextReader.Close()
            excep.Source = "ctrlXMLEditor: Function ReadTextFile"
            RaiseError(excep)
        End Try

    End Function

    ''' <summary>
    ''' Fills _TempPath with the system temp folder through GetTempPath. A 255-character buffer of
    ''' null characters receives the path, and the text is cut at the first remaining null.
    ''' </summary>
    Private Sub InitTemp()
        Try
            _TempPath = New String(Chr(0), 255)
            GetTempPath(255, _TempPath)
            _TempPath = Strings.Left(_TempPath, InStr(1, _TempPath, vbNullChar) - 1)
        Catch excep As Exception
            Err.Source = "ctrlMapper(modMain): Sub InitTemp"
            ClassEditorInstance.RaiseError(excep)
        End Try
    End Sub

#End Region

#Region "ST Editor"

    ''' <summary>
    ''' Loads the syntax-highlighting language from the lexer XML only when a path is set, then
    ''' attaches the member-list images. Errors here appear in a message box, not through
    ''' ErrorOccured.
    ''' </summary>
    Private Sub InitSyntaxEditor()
        Try


            If PathToXMLLexervalue <> "" Then
                SyntaxEditor.Document.LoadLanguageFromXml(PathToXMLLexervalue, 0)
            End If


            SyntaxEditor.IntelliPrompt.MemberList.ImageList = imlMemberList

        Catch excep As Exception
            MsgBox(excep.Message)
        End Try
    End Sub

#End Region

#Region "Syntax Editor Event"

    ''' <summary>
    ''' The host gets only 1 or 0 for undo, not a real count, plus a True/False flag for redo. Both
    ''' are sent again on every undo/redo state change.
    ''' </summary>
    Private Sub SyntaxEditor_DocumentUndoRedoStateChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.UndoRedoStateChangedEventArgs) _
    Handles SyntaxEditor.DocumentUndoRedoStateChanged
        If SyntaxEditor.Document.UndoRedo.CanUndo Then
            RaiseEvent UndoneItemCountChanged(1)
        Else
            RaiseEvent UndoneItemCountChanged(0)
        End If

        If SyntaxEditor.Document.UndoRedo.CanRedo Then
            RaiseEvent RedoStatusChanged(True)
        Else
            RaiseEvent RedoStatusChanged(False)
        End If

    End Sub

#End Region

#Region "ctrl Event"

    ''' <summary>
    ''' Escape (Chr 27) and Enter close any open member list; every other key starts timQuickHelp.
    ''' </summary>
    Private Sub SyntaxEditor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SyntaxEditor.KeyPress
        Select Case e.KeyChar
            Case Chr(27), ControlChars.Cr
                SyntaxEditor.IntelliPrompt.MemberList.Abort()
            Case Else
                timQuickHelp.Start()
        End Select
    End Sub

#End Region

End Class
