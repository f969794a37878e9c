' Holds the editor's message and menu strings in a shared array indexed by number, filled either
' with built-in English defaults or from an XML language file. LoadWords reads the file through
' ReadBinData, picks the Word elements whose code attribute equals _Language and stores each text
' at its offset attribute. GetWord returns the entry at an offset, or the caller's fallback when
' the lookup fails. _Language_File and _Language must be set before LoadWords is called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml


Module modMLS
	
	Friend Const MAXWORDS_EDITOR As Integer = 100
    ''' <summary>
    ''' VB array bounds are inclusive, so this array has MAXWORDS_EDITOR + 1 slots, indices 0 to
    ''' 100.
    ''' </summary>
    Friend clsWord(MAXWORDS_EDITOR) As String
	
	Friend _Language_File As String
	Friend _Language As String
	
	Friend Sub LoadDefaultWords()
        Try
            Dim offset As Integer
            ' ReDim replaces the array, so any loaded words are discarded. The loop fills 0 to 99
            ' with placeholders such as "clsWord_5", and index 100 stays Nothing.
            ReDim clsWord(MAXWORDS_EDITOR)
            For offset = 0 To MAXWORDS_EDITOR - 1
                clsWord(offset) = "clsWord_" & CStr(offset)
            Next

            clsWord(1) = "Invalid file was selected for the XSLT transformation."
            clsWord(2) = "Work text does not contain line with number "
            clsWord(3) = "Compile errors"
            clsWord(4) = "You can only set breakpoints in readonly mode."
            clsWord(5) = "To use the XALAN transformation processor you must first set the correct path and file !"
            clsWord(6) = "Unalowed value for count of indentation characters."
            clsWord(7) = "Max enabled value for this property is "
            clsWord(8) = "Invalid language file !"
            clsWord(9) = "There are not any words in file Def_Editor.xml for the language "
            clsWord(10) = " .Fill it up !"
            clsWord(11) = "Text not found"
            clsWord(12) = "Result of searching"
            clsWord(13) = "ocurence(s) replaced"
            clsWord(14) = "Result of replacement"
            clsWord(15) = "Select All"
            clsWord(16) = "&Delete"
            clsWord(17) = "View Mapping"
            clsWord(18) = "Transform"
            clsWord(19) = "Check Well-Formed"

            ' Offsets 20 to 24 are set to empty strings, overriding their placeholders.
            clsWord(20) = ""
            clsWord(21) = ""
            clsWord(22) = ""
            clsWord(23) = ""
            clsWord(24) = ""

            clsWord(25) = "Cu&t"
            clsWord(26) = "&Copy"
            clsWord(27) = "&Paste"
            clsWord(28) = "&Undo"
            clsWord(29) = "Validate Document"

            clsWord(30) = "Indent Sourcecode"
            clsWord(31) = "Change Font"
            clsWord(32) = "This XSLT stylesheet is valid."
            clsWord(33) = "This document is empty !"
            clsWord(34) = "This XML document is valid."
            clsWord(35) = "Remove all text"
            clsWord(36) = "Decrease Font"
            clsWord(37) = "Increase Font"

            clsWord(38) = "During validation with the XALAN processor an exception occured. You can read the exception description in the console window."

        Catch ex As Exception
            ex.Source = "ctrlMapper(modMLS): Sub LoadDefaultWords"
            ClassEditorInstance.RaiseError(ex)
        End Try
	End Sub
	
	Friend Sub LoadWords()
        Dim strFileContent As String
        Dim lOffset As Integer
        Dim i As Integer
        Dim lCountWords As Integer
        Dim xdLanguage As XmlDocument
        Dim xnlsWords As XmlNodeList

        Try
            xdLanguage = New XmlDocument
            ' With no resolver, the parser does not fetch external references while loading.
            xdLanguage.XmlResolver = Nothing
            strFileContent = ReadBinData(_Language_File)
            xdLanguage.LoadXml(strFileContent)

            xnlsWords = xdLanguage.SelectNodes("//Word[@code='" & _Language & "']")

            If xnlsWords.Count > 0 Then
                ' The array is sized from the offset of the last matched node, so the file must
                ' list words in ascending offset order. For example, a last offset of 38 gives
                ' indices 0 to 38. A larger offset appearing earlier raises an exception, which
                ' the Catch block reports. Unlisted offsets stay Nothing.
                lCountWords = CInt(xnlsWords.Item(xnlsWords.Count - 1).Attributes.GetNamedItem("offset").Value)
                ReDim clsWord(lCountWords)
                For i = 0 To xnlsWords.Count - 1
                    lOffset = CInt(xnlsWords.Item(i).Attributes.GetNamedItem("offset").Value)
                    clsWord(lOffset) = xnlsWords.Item(i).Attributes.GetNamedItem("text").Value
                Next
            Else
                MsgBox(GetWord(9, "There are not any words in file Def_Editor.xml for the language ") & _Language & vbCrLf & GetWord(10, " .Fill it up !"), vbCritical + vbOKOnly)
                ' With the array set to Nothing, every later GetWord call returns its default.
                clsWord = Nothing
            End If
            xdLanguage = Nothing

        Catch ex As Exception
            ex.Source = "ctrlMapper(modMLS): Sub LoadWords"
            ClassEditorInstance.RaiseError(ex)
        End Try
    End Sub
	
	Friend Function ReadBinData(ByVal strFileName As String) As String
        Dim FileNumber As Integer
        Dim sBuffer As String
        Dim totLength As Long

        Try
            FileNumber = FreeFile()

            ' FileGet on a String reads as many characters as the string's length, which is why
            ' the buffer is pre-sized to the file length. An empty file returns "", which LoadXml
            ' then rejects.
            FileOpen(FileNumber, strFileName, OpenMode.Binary, OpenAccess.Read)

            totLength = FileLen(strFileName)

            If totLength = 0 Then
                FileClose(FileNumber)
                Return ("")
            End If

            sBuffer = New String(" "c, CInt(totLength))

            FileGet(FileNumber, sBuffer)

            FileClose(FileNumber)

            ReadBinData = sBuffer
        Catch ex As Exception
            ex.Source = "ctrlMapper(modMLS): Function ReadBinData"
            ClassEditorInstance.RaiseError(ex)
            ReadBinData = ""
        End Try
    End Function
	
	Friend Function GetWord(ByVal Offset As Integer, ByVal default1 As String) As String
        ' A failed index lookup, whether out of range or on a Nothing array, jumps to L0 and
        ' returns default1. An in-range Nothing entry is returned as is.
        On Error GoTo L0
        GetWord = clsWord(Offset)
        Exit Function
L0:
        GetWord = default1
    End Function
End Module
