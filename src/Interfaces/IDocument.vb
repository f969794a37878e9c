' Declares an XML document together with its file name, text encoding and flags for new or unsaved
' state.
Imports System.Xml

Public Interface IDocument
	Property IsChanged() As Boolean
	Property IsNew() As Boolean
	Property FullFilename() As String
	Property XML() As XmlDocument
	Property EncodingCodePage() As Integer
	Property HasEncodingPreamble() As Boolean
End Interface
