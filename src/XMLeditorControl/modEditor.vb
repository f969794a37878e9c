Imports System.Runtime.InteropServices

Public Module modEditor
    ''' <summary>
    ''' The editor's error handler calls through this field, so it must be set before any error is
    ''' reported.
    ''' </summary>
    Friend ClassEditorInstance As ctrlXMLeditor

    Friend Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" _
        (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

#Region "Enums"
    Public Enum EditorStyle
        XML_editor = 1
        XSLT_editor = 2
        BROWSE = 3 ' read-only viewing; XMLEditor_Load replaces it to edit
    End Enum
    Public Enum Status 'Wird benötigt falls mehrere Editoren offen sind und der Rechner lahm ist
        Ready = 0
        Colouring = 1
        Indenting = 2
        Validating = 3
    End Enum

#End Region

End Module
