' Holds the state of one open document: its parsed XML, full file path, encoding code page,
' whether the file had an encoding preamble, and the changed and new flags. Each property reads
' and writes its own private field, with no validation and no link between properties. Setting XML
' therefore does not raise IsChanged, and clearing IsChanged or IsNew is up to whatever code loads
' or saves the document.
Option Explicit On
Option Strict On

Public Class Document
	Implements Interfaces.IDocument

#Region "Properties"

#Region "Public"


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Get or set code page of document
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property EncodingCodePage() As Integer Implements Interfaces.IDocument.EncodingCodePage
		Get
			Return EncodingCodePageValue
		End Get
		Set(ByVal Value As Integer)
			EncodingCodePageValue = Value
		End Set
	End Property


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Get or set FullFilename
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property FullFilename() As String Implements Interfaces.IDocument.FullFilename
		Get
			Return FullFileNameValue
		End Get
		Set(ByVal Value As String)
			FullFileNameValue = Value
		End Set
	End Property


	Public Property HasEncodingPreamble() As Boolean Implements Interfaces.IDocument.HasEncodingPreamble
		Get
			Return HasEncodingPreambleValue
		End Get
		Set(ByVal Value As Boolean)
			HasEncodingPreambleValue = Value
		End Set
	End Property


	''' <summary>
	''' The flag is never raised by this class, even when XML or FullFilename is replaced; callers
	''' must set and clear it themselves.
	''' </summary>
	Public Property IsChanged() As Boolean Implements Interfaces.IDocument.IsChanged
		Get
			Return IsChangedValue
		End Get
		Set(ByVal Value As Boolean)
			IsChangedValue = Value
		End Set
	End Property


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Get or set the flag IsNew
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property IsNew() As Boolean Implements Interfaces.IDocument.IsNew
		Get
			Return IsNewValue
		End Get
		Set(ByVal Value As Boolean)
			IsNewValue = Value
		End Set
	End Property


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Get or set XMLDocument
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property XML() As System.Xml.XmlDocument Implements Interfaces.IDocument.XML
		Get
			Return XMLValue
		End Get
		Set(ByVal Value As System.Xml.XmlDocument)
			' Stores the reference to the caller's XmlDocument object, so later edits made through
			' either reference are seen by both.
			XMLValue = Value
		End Set
	End Property

#End Region

#End Region

#Region "Variables"

	''' <summary>
	''' Until assigned, the code page is 0, the booleans are False, and FullFilename and XML are
	''' Nothing, so readers of a fresh instance must handle Nothing.
	''' </summary>
	Private EncodingCodePageValue As Integer
	Private FullFileNameValue As String
	Private HasEncodingPreambleValue As Boolean
	Private IsChangedValue As Boolean
	Private IsNewValue As Boolean
	Private XMLValue As System.Xml.XmlDocument

#End Region

End Class
