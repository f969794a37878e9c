Option Strict On
Imports System.Xml.Xsl
Imports System.IO
Imports System.Text
Imports myLanguage = XMLeditorControl.modMLS
Imports System.Xml
Imports ActiproSoftware.SyntaxEditor
Imports System.Drawing


Partial Public Class ctrlXMLeditor
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "



#End Region

#Region " Public Property "

#End Region

#Region " Public Function and Procedures "

    ''' <summary>
    '''     Indent the text. Suports open left tag character like <xxx>yy</xxx>
    '''     In style xslt_editor and external xslt processor the indentation applied only when the
    '''     transform or validate procedure invoked. The aut.indent property was yet decomisioned.
    ''' </summary>
    ''' <remarks>Condition: Linecount(cell(TextCell)) = 1, text = one open left tag</remarks>
    Public Sub Text_Indent()
        Dim newText As String
        Dim CurrentStatus As modEditor.Status
        Dim CurCharIndex As System.Drawing.Point
        Try
            CurrentStatus = ControlStatus
            If SyntaxEditor.Document.Length > 0 Then
                ControlStatus = modEditor.Status.Indenting
                RaiseEvent Status(ControlStatus)
                newText = TestAndThenMakeLeftHandIndent(SyntaxEditor.Document.Text)

                ' An empty result or unchanged text leaves the document alone, so no event fires
                ' and no undo step is added.
                If newText <> "" AndAlso newText <> SyntaxEditor.Document.Text Then
                    ' X holds the character and Y the line. The caret line is restored because
                    ' replacing the text moves the caret.
                    CurCharIndex = New Drawing.Point(SyntaxEditor.Caret.DocumentPosition.Character, SyntaxEditor.Caret.DocumentPosition.Line)
                    WorkText = newText
                    XSLTextChanged = True
                    RaiseEvent TextWasChanged()
                    ' If indenting leaves no line at the caret's old (zero-based) line, the view
                    ' moves to the last line instead.
                    If SyntaxEditor.Document.Lines.Count <= CurCharIndex.Y Then
                        If SyntaxEditor.Document.Lines.Count - 1 >= 0 Then SyntaxEditor.SelectedView.GoToLine(SyntaxEditor.Document.Lines.Count - 1)
                    Else
                        SyntaxEditor.SelectedView.GoToLine(CurCharIndex.Y)
                    End If
                    SyntaxEditor.Focus()
                End If

                ' The previous status is restored only on the non-empty path. An empty document
                ' raises no Status events at all.
                ControlStatus = CurrentStatus
                RaiseEvent Status(ControlStatus)
            End If
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Sub Text_AutoIndent()"
            RaiseError(Ex)
        End Try
    End Sub

    ''' <summary>
    '''     Clear the input area cell and push it in Edit Mode
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Text_Clear()
        Try
            SyntaxEditor.Document.Text = ""
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Sub Text_Clear()"
            RaiseError(Ex)
        End Try
    End Sub

    ''' <summary>
    '''     Test if text compatibled with editor type is valid
    ''' </summary>
    ''' <returns>Returns integer code (0-Invalid; 1-OnlySyntaxValid; 2-FullDocumentValid</returns>
    ''' <remarks></remarks>
    Public Function TextIsValid(ByVal textToTest As String, Optional ByVal showMgsWhenValid As Boolean = False) As CheckSyntaxResult
        Dim XMLreaderForSchema As XmlTextReader
        Dim tempFile As String
        Dim localFStream As FileStream
        Dim localSWriter As StreamWriter
        Dim xslt As XslTransform
        Dim myXMLResult As Xml.XmlDocument
        Dim myCmmnd As String
        Dim PIModule As Integer
        Dim Ed As Integer
        Dim MyTimer As Timer
        Dim CurrentDir As String
        Dim tmpPath As String
        Dim FileNbr As Integer
        Dim ErrorText As String
        Dim DialogResult As MsgBoxResult
        Dim ExternalValidationResult As Boolean
        Dim Result As CheckSyntaxResult = CheckSyntaxResult.Invalid
        Dim tmpFile As String
        'Check content validity; create a temporary file because Importing certain
        'schema's (like books.xsd from www.w3c.org) require an URI. The only way around
        'this is to write xsd to a textfile, then import it...
        tmpFile = Path.GetTempFileName

        ' The temp file is created before Try so that Finally deletes it on every path. Finally
        ' also copies Result into the return value, so Exit Function and every caught exception
        ' return Result too.
        Try
            xslt = New XslTransform
            myXMLResult = New XmlDocument
            'Allways check the file well-formedness
            XMLreaderForSchema = New XmlTextReader(New StringReader(textToTest))
            ' With no resolver, the well-formedness check does not fetch external DTDs or
            ' entities.
            XMLreaderForSchema.XmlResolver = Nothing
            If Len(textToTest) > 0 Then
                If Style = EditorStyle.XSLT_editor Then

                    ' The host decides the result. If no handler sets ExternalValidationResult, it
                    ' stays False and the result is Invalid.
                    If ValidationType = XSLT_Validation.Extern Then
                        'In this case the external program check validator is invocated
                        RaiseEvent ExternXSLTvalidationRequired(textToTest, ExternalValidationResult)
                        If ExternalValidationResult Then
                            Result = CheckSyntaxResult.FullDocumentValid
                            If showMgsWhenValid Then MsgBox("XSLT stylesheet is valid.", MsgBoxStyle.Information, "Validation")
                        Else
                            Result = CheckSyntaxResult.Invalid
                        End If
                        Exit Function
                    End If

                    XSLError = False
                    ' Part 1: Check well-formedness of xslt-document. An exception will beraised if
                    ' input document is not valid.
                    localFStream = New FileStream(tmpFile, FileMode.Create, FileAccess.Write, FileShare.None)
                    localSWriter = New StreamWriter(localFStream, System.Text.Encoding.UTF8)
                    localSWriter.Write(textToTest)
                    localSWriter.Flush()
                    localSWriter.Close()
                    ' Result becomes OnlySyntaxValid only after this load succeeds. If xslt.Load
                    ' or the transform throws afterwards, the caller still gets OnlySyntaxValid
                    ' rather than Invalid.
                    myXMLResult.Load(XMLreaderForSchema)   ' Check Well-Formednes
                    'accept that text is well formed
                    Result = CheckSyntaxResult.OnlySyntaxValid

                    'Part 2: Try to apply xslt transformation on a minimal xml file. The input file must contain at least 1 node.
                    ' An exception will be raised if the stylesheet is invalid
                    xslt.Load(tmpFile)
                    ' The transform needs a source document with at least one node. When none has
                    ' been set, a root with a single child element is loaded through the InputXML
                    ' property.
                    If Len(Trim(_InputXML.OuterXml)) = 0 Then
                        InputXML = "<root><item1/></root>"
                    End If

                    Select Case UsedProcessor
                        Case ProcessorType.Microsoft_MSXML
                            ' do the validation by innercall
                            _InputXML.Save(_TempPath & "InputXML.xml")
                            xslt.Transform(_TempPath & "InputXML.xml", _TempPath & "Transformed.xml", Nothing)
                            Result = CheckSyntaxResult.FullDocumentValid

                            If showMgsWhenValid Then
                                MsgBox("XSLT stylesheet is valid.", MsgBoxStyle.Information, "Validation")
                            End If
                            'Delete temporary files
                            File.Delete(_TempPath & "Transformed.xml")
                            xslt = Nothing
                        Case ProcessorType.Apache_XALAN
                            ' do the validation by generating and inner transformation xsl by XALAN ( for JAVA )
                            MyTimer = New Timer()
                            ' we setting up the "working path"
                            If Not File.Exists(XALAN_FullPath) Then
                                MsgBox("For using XALAN transformation processor you must first set right path and file !", MsgBoxStyle.Critical, "W A R N I N G")
                                Exit Function
                            End If
                            ' Hook up the Tick event for the timer.  
                            AddHandler MyTimer.Tick, AddressOf MyTimer_Tick
                            ' This is the directory of XALAN_FullPath with its trailing separator,
                            ' for example "C:\tools\xalan.jar" gives "C:\tools\".
                            tmpPath = Strings.Left(XALAN_FullPath, Len(XALAN_FullPath) - Len(Path.GetFileName(XALAN_FullPath)))
                            ' Stale Err.txt and P.xml from an earlier run are removed, and the
                            ' code waits until they are gone. Otherwise the size checks on them
                            ' below would read the old results.
                            If File.Exists(tmpPath & "Err.txt") Then
                                File.Delete(tmpPath & "Err.txt")
                                Do
                                    Application.DoEvents()
                                Loop Until Not File.Exists(tmpPath & "Err.txt")
                            End If
                            If File.Exists(tmpPath & "P.xml") Then
                                File.Delete(tmpPath & "P.xml")
                                Do
                                    Application.DoEvents()
                                Loop Until Not File.Exists(tmpPath & "P.xml")
                            End If
                            CurrentDir = Directory.GetCurrentDirectory
                            ' The batch file and the redirections use bare names (S.xml, X.xsl,
                            ' P.xml, Out.txt, Err.txt), so the current directory must be the XALAN
                            ' directory while it runs. It is set back at the end of this case.
                            Directory.SetCurrentDirectory(tmpPath)
                            ' This overwrites any X.xsl left from an earlier run.
                            File.Copy(tmpFile, tmpPath & "X.xsl", True)
                            _InputXML.Save(tmpPath & "S.xml")

                            ' Waits until both inputs the batch file reads are present.
                            Do
                                Application.DoEvents()
                            Loop Until File.Exists(tmpPath & "X.xsl") AndAlso File.Exists(tmpPath & "S.xml")

                            CreateBatFile(tmpPath & "compile.bat")
                            ' Standard output goes to Out.txt and errors go to Err.txt, both in
                            ' the XALAN directory.
                            myCmmnd = "compile.bat >Out.txt 2>Err.txt"

                            ' we use this trick to avoid to start a console window
                            PIModule = Shell(myCmmnd, AppWinStyle.Hide, True)

                            ' With Wait=True and no timeout, Shell returns 0 once the batch file
                            ' has exited. A run counts as valid only if it also produced a
                            ' non-empty P.xml.
                            If PIModule = 0 AndAlso File.Exists(tmpPath & "P.xml") AndAlso FileLen(tmpPath & "P.xml") > 0 Then
                                'Process started with succsses 
                                Result = CheckSyntaxResult.FullDocumentValid
                                If showMgsWhenValid Then MsgBox("XSLT stylesheet is valid.", MsgBoxStyle.Information, "Validation")
                            ElseIf File.Exists(tmpPath & "Err.txt") AndAlso FileLen(tmpPath & "Err.txt") > 0 Then
                                ' a bat file was stopped becouse it don't find XERCES.JAR file and no process started
                                FileNbr = FreeFile()
                                FileOpen(FileNbr, tmpPath & "Err.txt", OpenMode.Input, OpenAccess.Read)
                                ' read the results
                                ErrorText = InputString(FileNbr, CInt(LOF(FileNbr)))
                                ' close the file
                                FileClose(FileNbr)
                                MsgBox(ErrorText, MsgBoxStyle.Exclamation, myLanguage.GetWord(3, "Compilling errors"))
                            Else
                                'Process started but error occur during compilling
                                PIModule = Shell("cmd.exe", AppWinStyle.NormalFocus, True, 500)
                                AppActivate(PIModule)
                                ' The command is typed into the console one character at a time,
                                ' then Enter is sent.
                                For Ed = 1 To Len(myCmmnd)
                                    SendKeys.SendWait(Mid(myCmmnd, Ed, 1))
                                Next Ed
                                SendKeys.SendWait("" & vbCr)
                                TimerTicked = False
                                ' MyTimer is a Windows Forms timer, so its Tick event only fires
                                ' while messages are pumped. The DoEvents loop below keeps the
                                ' pump running until MyTimer_Tick sets TimerTicked after
                                ' WaitForXALANTransform milliseconds.
                                MyTimer.Interval = WaitForXALANTransform
                                MyTimer.Start()
                                Do
                                    Application.DoEvents()
                                Loop Until TimerTicked
                                ' check the existing and the lenght of P.xml
                                If File.Exists(tmpPath & "P.xml") AndAlso FileLen(tmpPath & "P.xml") > 0 Then
                                    'we hare the result (P.xml) and the file is not void. 
                                    'According to dtd the result is valid. But at runtime maybe were missing
                                    'some imports that's why the current IDE is against direct usage of the validation result 
                                    Result = CheckSyntaxResult.FullDocumentValid
                                    If showMgsWhenValid Then MsgBox("XSLT stylesheet is valid.", MsgBoxStyle.Information, "Validation")
                                    ' The message box may have taken focus, so the console is
                                    ' activated again before "exit" is typed to close it.
                                    AppActivate(PIModule)
                                    SendKeys.SendWait("e")
                                    SendKeys.SendWait("x")
                                    SendKeys.SendWait("i")
                                    SendKeys.SendWait("t")
                                    SendKeys.SendWait("" & vbCr)
                                Else
                                    DialogResult = MsgBox("During validating with extern XALAN processor an exception occured.You can read the exception description in console window.", MsgBoxStyle.SystemModal Or MsgBoxStyle.Critical, "Error")
                                    AppActivate(PIModule)
                                    SendKeys.SendWait("e")
                                    SendKeys.SendWait("x")
                                    SendKeys.SendWait("i")
                                    SendKeys.SendWait("t")
                                    SendKeys.SendWait("" & vbCr)


                                End If
                            End If
                            Directory.SetCurrentDirectory(CurrentDir)
                            MyTimer.Dispose()
                            ' File.Delete does nothing for a file that does not exist, so all
                            ' working files can be removed without checking.
                            File.Delete(tmpPath & "P.xml")
                            File.Delete(tmpPath & "X.xsl")
                            File.Delete(tmpPath & "Err.txt")
                            File.Delete(tmpPath & "S.xml")
                            File.Delete(tmpPath & "Out.txt")
                            File.Delete(tmpPath & "compile.bat")
                        ' For an external processor, passing the well-formedness check and
                        ' compiling the stylesheet is reported as fully valid.
                        Case ProcessorType.External
                            Result = CheckSyntaxResult.FullDocumentValid
                            If showMgsWhenValid Then MsgBox("XSLT stylesheet is valid.", MsgBoxStyle.Information, "Validation")
                        Case Else
                            MsgBox("Unknown Prozessor type in TextIsValid .Check it !", MsgBoxStyle.Critical, "Error")
                    End Select

                ElseIf Style = EditorStyle.XML_editor Then
                    ' Part 1: Check well-formedness of document(input XML). An exception will be raised if
                    ' input document is not valid
                    XSLError = False
                    ' The XML editor only checks well-formedness, so it never returns
                    ' FullDocumentValid.
                    myXMLResult.Load(XMLreaderForSchema)   ' Check Well-Formednes
                    If showMgsWhenValid Then MsgBox("Document is valid.", MsgBoxStyle.Information, "Validation")
                    myXMLResult = Nothing
                    Result = CheckSyntaxResult.OnlySyntaxValid
                End If
            Else
                ' Empty text, including Nothing (Len is 0), counts as an error and returns
                ' Invalid.
                XSLError = True
                MsgBox("This document is empty !", MsgBoxStyle.Information, "Warning")
            End If
        Catch ex As System.Xml.Xsl.XsltCompileException
            If ShowMessage Then MsgBox(If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message), MsgBoxStyle.Critical, "Error")
            XSLError = True
        Catch ex As System.Xml.Xsl.XsltException
            Dim Msg As String
            If ShowMessage Then
                If Not IsNothing(ex.InnerException) Then
                    Msg = ex.InnerException.Message & " at line: " & ex.LineNumber.ToString & " at line position: " & ex.LinePosition.ToString
                Else
                    Msg = ex.Message
                End If
                MsgBox(Msg, MsgBoxStyle.Exclamation, "Error")
            End If
            XSLError = True
        Catch ex As System.Xml.XmlException
            If ShowMessage Then
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                HighlightLine(ex.LineNumber, ex.LinePosition)
            End If
            XSLError = True
        Catch ex As Exception
            ' These two error numbers are only shown to the user. Any other exception is passed on
            ' through RaiseError.
            If (Err.Number = &H80004005 Or Err.Number = 5) Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "Error")
                XSLError = True
            Else
                ex.Source = "ctrlXMLEditor: Function TextIsValid"
                RaiseError(ex)
            End If
        Finally
            File.Delete(tmpFile)
            TextIsValid = Result
        End Try

    End Function

    Private Sub HighlightLine(ByVal LineNumber As Integer, ByVal LinePosition As Integer)
    End Sub

    ''' <summary>
    '''     Copy marked text to clipboard
    ''' </summary>
    ''' <returns>Returns True if this operation was executed</returns>
    ''' <remarks></remarks>
    Public Function Copy() As Boolean
        Try
            ' When nothing is selected, the clipboard is left untouched and the function returns
            ' False.
            If SelectionLength > 0 Then SyntaxEditor.SelectedView.CopyToClipboard() : Return True Else Return False
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Function Copy()"
            RaiseError(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Cut marked text to clipboard
    ''' </summary>
    ''' <returns>Returns True if this operation was executed</returns>
    ''' <remarks></remarks>
    Public Function Cut() As Boolean
        Try
            If SelectionLength > 0 Then SyntaxEditor.SelectedView.CutToClipboard() : Return True Else Return False
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Function Cut()"
            RaiseError(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Paste the content of clipboard in current cell at the caret position
    ''' </summary>
    ''' <returns>Returns True if this operation was executed</returns>
    ''' <remarks></remarks>
    Public Function Paste() As Boolean
        Try
            ' Pastes only when the clipboard holds text; otherwise the function returns False.
            If ClipboardContainsText Then SyntaxEditor.SelectedView.PasteFromClipboard() : Return True Else Return False
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Function Paste()"
            RaiseError(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Delete marked text
    ''' </summary>
    ''' <returns>Returns True if this operation was executed</returns>
    ''' <remarks></remarks>
    Public Function Delete() As Boolean
        Try
            ' Returns True whenever no exception is thrown, even when nothing is selected.
            SyntaxEditor.SelectedView.Delete()
            Return True
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Function Delete()"
            RaiseError(Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    '''     Validate xml source with schema. Any dataat risk validator test was deciomisioned
    '''     because we must be sure that current document is complete.
    ''' </summary>
    ''' <param name="xmlfile">Full path name of xmlfile or the content of xmlfile if the flag xmlFromString is true</param>
    ''' <param name="schema">Full path name of xml schema file or content of schema when flag xmlFromString is true</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function XMLValidate(ByVal xmlfile As String, ByVal schema As String, ByVal XMLFromString As Boolean) As Boolean
        Dim XMLValidator As New XMLValidator
        Return XMLValidator.Validate(xmlfile, schema, XMLFromString)
    End Function


        ''' <summary>
        '''     Restore the cell to the previous content stored in Undo Stack.
        ''' </summary>
        ''' <remarks>If Undo stack is empty do nothing</remarks>
    Public Sub Undo(ByVal StepsCount As Integer)
        For i As Integer = 1 To StepsCount
            If SyntaxEditor.Document.UndoRedo.CanUndo Then SyntaxEditor.Document.UndoRedo.Undo()
        Next
    End Sub
        ''' <summary>
        '''     Restore the cell to the content stored in Redo/Undo Stack.
        ''' </summary>
        ''' <remarks>If Redo stack is empty do nothing</remarks>
    Public Sub Redo()
        If SyntaxEditor.Document.UndoRedo.CanRedo Then SyntaxEditor.Document.UndoRedo.Redo()
    End Sub
    ''' <summary>
    ''' This repeats adjacent swaps until a full pass makes none, leaving the items in descending
    ''' order. For example, {1,3,2} becomes {3,1,2}, then {3,2,1}, and the next pass stops. Items
    ''' must convert to Integer. Empty and single-item collections are left unchanged.
    ''' </summary>
    Private Sub OrganizeDescending(ByRef myColl As Collection)
        Dim Changed As Boolean, ItemValue As Integer
        Dim Index As Integer
        Try
            Do
                Changed = False
                For Index = 1 To myColl.Count - 1
                    If CInt(myColl.Item(Index)) < CInt(myColl.Item(Index + 1)) Then
                        ItemValue = CInt(myColl.Item(Index))
                        ' After the removal, the next item moves down to Index. Re-adding after
                        ' Index therefore swaps the pair, and the moved item loses any key it had.
                        myColl.Remove(Index)
                        myColl.Add(ItemValue, , , Index)
                        Changed = True
                    End If
                Next Index
            Loop Until Not Changed
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Sub OrganizeDescending"
            RaiseError(Ex)
        End Try
    End Sub

    ''' <summary>
    '''     Create a bat file just for calling the XALAN process with the innerfunctions.jar file in the class path.
    '''     The batfile is runned by a shell procedure of messy, dangerous synchronizing between tasks.
    ''' </summary>
    ''' <param name="PathAndFile"></param>
    ''' <remarks></remarks>
    Private Sub CreateBatFile(ByVal PathAndFile As String)
        Dim FileNumber As Integer
        Dim i As Integer
        Dim JavaPath As String
        Dim AllJarsInAppDir As String()
        Dim FullClassPath As String
        Dim tmpStr As String
        Try
            ' we need explicit path to add in prompt command for XALAN process
            ' because we are invocating shell in a differente path
            AllJarsInAppDir = Directory.GetFiles(Path.GetDirectoryName(XALAN_FullPath), "*.jar")
            FullClassPath = ""
            ' innerfunctions.jar is taken from the Classes folder beside the executable, using an
            ' absolute path.
            JavaPath = Path.GetDirectoryName(Application.ExecutablePath) & "\Classes\innerfunctions.jar"
            ' update XALAN_commandline
            If Not IsNothing(AllJarsInAppDir) Then
                For i = 0 To AllJarsInAppDir.GetUpperBound(0)
                    tmpStr = Path.GetFileName(AllJarsInAppDir(i))
                    FullClassPath = FullClassPath & tmpStr & ";"
                Next i
            End If
            FileNumber = FreeFile()
            FileOpen(FileNumber, PathAndFile, OpenMode.Output, OpenAccess.Write)
            ' The class path is quoted, and quotes are stripped from XALAN_AdditionalParameters so
            ' they cannot end it early. For a.jar and b.jar with no extra parameters, this writes:
            ' java -cp "a.jar;b.jar;<app dir>\Classes\innerfunctions.jar"
            ' org.apache.xalan.xslt.Process -IN S.xml -XSL X.xsl -OUT P.xml
            Print(FileNumber, "java -cp " & Chr(34) & FullClassPath & JavaPath & CStr(IIf(XALAN_AdditionalParameters = "", "", ";" & Replace(XALAN_AdditionalParameters, Chr(34), ""))) & Chr(34) & " org.apache.xalan.xslt.Process -IN S.xml -XSL X.xsl -OUT P.xml")
            FileClose(FileNumber)
        Catch Ex As Exception
            Ex.Source = "ctrlMapper(modSourceGenerator): Sub CreateBatFile"
            RaiseError(Ex)
        End Try
    End Sub


    ''' <summary>
    '''     Procedure that responds to the timer tick while we wait for the XALAN process
    '''     that was started in the console window
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MyTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        TimerTicked = True
        ' Stopping the timer makes it fire only once per wait.
        CType(sender, System.Windows.Forms.Timer).Stop()
    End Sub

#End Region

#Region " Private Functions and Procedures"

    ''' <summary>
    '''     Modify the labels in menu for the current language. Called after ctrlLanguage.ApplyLanguage
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyLanguage()
        Try
            ' Each label falls back to the given English text.
            mnuDelete.Text = myLanguage.GetWord(16, "&Delete")
            mnuCut.Text = myLanguage.GetWord(25, "Cu&t")
            mnuCopy.Text = myLanguage.GetWord(26, "&Copy")
            mnuPaste.Text = myLanguage.GetWord(27, "&Paste")
            mnuValidate.Text = myLanguage.GetWord(29, "Validate Document")
            mnuIndent.Text = myLanguage.GetWord(30, "Indent XML Tags")
            mnuSelectAll.Text = myLanguage.GetWord(15, "Select All")
            mnuUndo.Text = myLanguage.GetWord(28, "Undo")
            mnuViewMapping.Text = myLanguage.GetWord(17, "View Mapping")
            mnuTransform.Text = myLanguage.GetWord(18, "Transform")
            mnuTestWellFormedness.Text = myLanguage.GetWord(19, "Check Well-Formed")
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Sub ApplyLanguage"
            RaiseError(Ex)
        End Try
    End Sub


    ''' <summary>
    '''     Get the position of the end of the current XML tag starting from this absolute position: StartPoint
    ''' </summary>
    ''' <param name="Text">Current Text</param>
    ''' <param name="StartPoint">Absolute startpointposition</param>
    ''' <returns>the endposition of the current tag</returns>
    ''' <remarks></remarks>
    Private Function GetUBoundForLST(ByVal Text As String, ByVal StartPoint As Integer) As Integer
        ' Returns the 1-based position of the last character before a delimiter. For "<abc>" with
        ' StartPoint 1, this is 4. When no delimiter follows, it returns Len(Text) - 1.
        Dim i As Integer
        Try
            For i = StartPoint + 1 To Len(Text)
                Select Case Mid(Text, i, 1)
                    Case " ", "/", ">", "<", "!", "?", vbTab, vbCr, vbLf
                        Return i - 1
                End Select
            Next i
            Return Len(Text) - 1
        Catch Ex As Exception
            Ex.Source = "ctrlXMLEditor: Function GetUBoundForLST"
            RaiseError(Ex)
        End Try
    End Function

    ''' <summary>
    '''     Test if atrribute test is enabled
    ''' </summary>
    ''' <param name="TextBefore">Text before the intellisense control invocation</param>
    ''' <returns> True if attribute test is enabled</returns>
    ''' <remarks></remarks>
    Private Function CanBeAttribute(ByVal TextBefore As String) As Boolean
        ' Scans backwards for the nearest bracket. An unclosed '<' means the caret is inside a
        ' tag: "<a href" gives True, while "<a>x" and text without brackets give False.
        Dim i As Integer
        For i = Len(TextBefore) To 1 Step -1
            If Mid(TextBefore, i, 1).Length <> 0 Then
                Select Case Asc(Mid(TextBefore, i, 1))
                    Case 62 '>
                        Return False
                    Case 60 '<
                        Return True
                End Select
            End If
        Next i
        Return False
    End Function

#End Region


End Class
