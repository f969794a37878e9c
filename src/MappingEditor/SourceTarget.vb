' Lets the user choose the source and target documents of a mapping and loads them into
' XmlDocument objects passed ByRef. GetSource and GetDestination first take a file path from a
' detected string. When that fails, they ask Yes/No and fall back to a file dialog.
' LoadDocument_Source and LoadDocument_Destination always open the dialog. They turn a chosen XSD
' into an XML file through XSDSupport and hand back an .xac file by name without loading it. The
' status bar given to the constructor shows progress while the load methods run.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Xml
Imports JALVAVEL.Libraries.Common
Imports MappingEditor.XSDSupport

Public Class SourceTarget

#Region "Private"

	Private WithEvents g_XsdSupport As XSDSupport
	''' <summary>
	''' AskForName casts these values to XSDSupport.E_Tree, so their numbers must keep matching that
	''' enum.
	''' </summary>
	Private Enum E_Tree As Integer
		eSourceTree = 0
		eTargetTree = 1
	End Enum

#End Region

#Region "Public"

	''' <summary>
	''' The status bar must contain a panel keyed "Progress", because ShowProgress looks it up by
	''' that key.
	''' </summary>
	Sub New(ByVal UltraStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar)
		StatusBarValue = UltraStatusBar
	End Sub


	''' <summary>
	''' Takes the path between the first two double quotes of sDetectedString and loads it as the
	''' target. For example, abc"C:\t.xml"x|y gives C:\t.xml. On failure it asks the user and loads
	''' a file chosen in a dialog. It returns True only after a successful parse.
	''' </summary>
	Public Function GetDestination(ByRef destinationFilename As String, ByRef xmlFileContent As XmlDocument, _
										 ByVal sDetectedString As String, _
										   ByRef blnDestChanged As Boolean) As Boolean
		Dim fileName As String
		Dim sourceRootNode As String
		Dim destRootNode As String
		Dim Parts() As String

		Try

			GetDestination = False
			blnDestChanged = False
			' With no double quote in the string, parsing is skipped and the user is prompted at
			' once.
			If sDetectedString.IndexOf("""") <> -1 Then

				sDetectedString = sDetectedString.Substring(sDetectedString.IndexOf("""") + 1)

				Parts = sDetectedString.Split(New Char() {CType("""", Char)})
				'get directory info out of actual file
				If UBound(Parts) > 0 Then
					sourceRootNode = Parts(0)
					destRootNode = Parts(1).Substring(Parts(1).IndexOf("|") + 1)
					Parts = destRootNode.Split(New Char() {CType("|", Char)})
					If UBound(Parts) > 0 Then destRootNode = Parts(0)

					' A missing or unparsable file is swallowed here, so control reaches the
					' prompt below instead of raising an error.
					If IO.File.Exists(sourceRootNode) Then
						Try
							Dim myData As Byte() = My.Computer.FileSystem.ReadAllBytes(sourceRootNode)
							XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlFileContent, "", "", True, myData)
							destinationFilename = sourceRootNode
							GetDestination = True
						Catch
						End Try
					End If

				End If

			End If

			' AndAlso ensures the question is only asked when the automatic load failed.
			If GetDestination = False AndAlso _
			   MsgBox("Unable to read information about target document. Do you want to select a target document?", _
			   MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning") = MsgBoxResult.Yes Then

				fileName = OpenFileDialog("Select target document")
				If fileName <> "" Then
					' This read sits outside the inner Try. A read error therefore reaches the
					' outer Catch and returns False without a message.
					Dim myData As Byte() = My.Computer.FileSystem.ReadAllBytes(fileName)
					Try
						destinationFilename = fileName
						' The flag and the path are set before parsing, so they keep their new
						' values even when parsing then fails and the function returns False.
						blnDestChanged = True
						XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlFileContent, "", "", True, myData)
						GetDestination = True
					Catch ex As Exception
						MsgBox(String.Format("The file '{0}' is not valid XML Document.)", fileName, ex.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Invalid file...")

					End Try

				End If

			End If
		Catch
			GetDestination = False
		End Try
	End Function

	''' <summary>
	''' Mirrors GetDestination for the source document, with the same quote parsing. Here the file
	''' read is inside the inner Try, so read errors also produce the message and return False.
	''' </summary>
	Public Function GetSource(ByRef sourceFilename As String, ByRef xmlFileContent As XmlDocument, _
										 ByVal sDetectedString As String, _
										  ByRef blnSourceChanged As Boolean) As Boolean
		Dim fileName As String
		Dim sourceRootNode As String
		Dim destRootNode As String
		Dim Parts() As String

		Try

			GetSource = False
			blnSourceChanged = False
			If sDetectedString.IndexOf("""") <> -1 Then

				sDetectedString = sDetectedString.Substring(sDetectedString.IndexOf("""") + 1)

				Parts = sDetectedString.Split(New Char() {CType("""", Char)})
				'Get dir info out of actual file
				If UBound(Parts) > 0 Then
					sourceRootNode = Parts(0)
					destRootNode = Parts(1).Substring(Parts(1).IndexOf("|") + 1)
					Parts = destRootNode.Split(New Char() {CType("|", Char)})
					If UBound(Parts) > 0 Then destRootNode = Parts(0)

					If IO.File.Exists(sourceRootNode) Then
						Try
							Dim myData As Byte() = My.Computer.FileSystem.ReadAllBytes(sourceRootNode)
							XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlFileContent, "", "", True, myData)
							sourceFilename = sourceRootNode
							GetSource = True
						Catch
						End Try
					End If

				End If

			End If
			If GetSource = False AndAlso _
				MsgBox("Unable to read information about source document. Do you want select source document?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, String.Empty) = MsgBoxResult.Yes Then
				fileName = OpenFileDialog("Select source document")
				If fileName <> "" Then

					Try
						Dim myData As Byte() = My.Computer.FileSystem.ReadAllBytes(fileName)
						' Set before parsing, so the caller sees the new path and flag even when
						' parsing fails.
						blnSourceChanged = True
						sourceFilename = fileName
						XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlFileContent, "", "", True, myData)
						GetSource = True
					Catch ex As Exception
						MsgBox(String.Format("The file '{0}' is not valid XML Document.)", fileName, ex.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Invalid file...")
						GetSource = False
						Exit Function
					End Try

				End If

			End If
		Catch
			GetSource = False
		End Try
	End Function

	''' <summary>
	''' Returns True when an XML file was loaded into XMLDocument, or when an .xac adapter file was
	''' chosen. In the .xac case only FullFileName and IsAdapter are set. It returns False on
	''' cancel, on a failed parse or on any exception.
	''' </summary>
	Public Function LoadDocument_Source(ByRef FullFileName As String, ByRef XMLDocument As XmlDocument, Optional ByRef IsAdapter As Boolean = False) As Boolean
		Try
			Dim FileContent As Byte() 'stream is to hold the binary file data. 
			Dim sFilename As String

			LoadDocument_Source = False
			ShowProgress("Opening of source document is running...")
			sFilename = OpenFileDialog("Select source document")

			If sFilename = "" Then
				LoadDocument_Source = False
				Exit Function
			End If

			' The XSD path is replaced by the XML file that XSDSupport generates. An empty result
			' means that step failed or was cancelled.
			If Path.GetExtension(sFilename).ToLower = ".xsd" Then
				sFilename = AskForName(sFilename, E_Tree.eSourceTree)
				If sFilename = "" Then
					LoadDocument_Source = False
					Exit Function
				End If
			End If

			' Tested after the XSD step, so an .xac file is returned by name without its content
			' being read.
			If Path.GetExtension(sFilename).ToLower = ".xac" Then
				FullFileName = sFilename
				IsAdapter = True
				LoadDocument_Source = True
				Exit Function
			End If

			If File.Exists(sFilename) Then
				FileContent = My.Computer.FileSystem.ReadAllBytes(sFilename)
				'lets test validity
				If XMLDocument Is Nothing Then XMLDocument = New XmlDocument
				XMLDocument.PreserveWhitespace = True
				' Parsing into a temporary document first means the caller's document is only
				' touched after the bytes parse. It is then reloaded from the markup string with
				' PreserveWhitespace already set.
				Dim xmlDoc As New XmlDocument
				If XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlDoc, "", "", True, FileContent) Then
					Dim sData As String = xmlDoc.OuterXml
					XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromString, XMLDocument, sData, "", True, Nothing)
					FullFileName = sFilename
					LoadDocument_Source = True
				End If
			End If
		Catch ex As Exception

		Finally
			' Runs on every path, including the early Exit Function returns, so the status panel
			' always ends at "Ready".
			ShowProgress("Ready")
		End Try
	End Function


	''' <summary>
	''' Same steps as LoadDocument_Source, with target wording and the target tree passed to
	''' AskForName.
	''' </summary>
	Public Function LoadDocument_Destination(ByRef FullFileName As String, ByRef XMLDocument As XmlDocument, Optional ByRef IsAdapter As Boolean = False) As Boolean
		Try
			Dim FileContent As Byte() 'stream is to hold the binary file data. 
			Dim sFilename As String

			LoadDocument_Destination = False
			ShowProgress("Opening of target document is running...")
			sFilename = OpenFileDialog("Select target document")

			If sFilename = "" Then
				LoadDocument_Destination = False
				Exit Function
			End If

			If Path.GetExtension(sFilename).ToLower = ".xsd" Then
				sFilename = AskForName(sFilename, E_Tree.eTargetTree)
				If sFilename = "" Then
					LoadDocument_Destination = False
					Exit Function
				End If
			End If

			If Path.GetExtension(sFilename).ToLower = ".xac" Then
				FullFileName = sFilename
				IsAdapter = True
				LoadDocument_Destination = True
				Exit Function
			End If

			If File.Exists(sFilename) Then
				FileContent = My.Computer.FileSystem.ReadAllBytes(sFilename)
				'lets test validity
				If XMLDocument Is Nothing Then XMLDocument = New XmlDocument
				XMLDocument.PreserveWhitespace = True
				Dim xmlDoc As New XmlDocument
				If XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, xmlDoc, "", "", True, FileContent) Then
					Dim sData As String = xmlDoc.OuterXml
					XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromString, XMLDocument, sData, "", True, Nothing)
					FullFileName = sFilename
					LoadDocument_Destination = True
				End If
			End If
		Catch ex As Exception

		Finally
			ShowProgress("Ready")
		End Try
	End Function



#End Region

#Region "Private"
#Region "Variables"

	Private StatusBarValue As Infragistics.Win.UltraWinStatusBar.UltraStatusBar


#End Region

#Region "Methods"

#Region "Private"

	''' ----------------------------------------------------------------------------------------
	''' <summary>
	''' pokazuje zpravu v status baru
	''' </summary>
	''' <param name="Text">text ktery se zobrazi</param>
	''' ----------------------------------------------------------------------------------------
	Private Sub ShowProgress(ByVal Text As String)
		' Changes the text of the "Progress" panel. Refresh repaints it at once, so the message
		' shows before the blocking file work that follows.
		Dim panel As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = StatusBarValue.Panels("Progress")
		panel.Text = Text
		StatusBarValue.Refresh()
	End Sub

	''' ----------------------------------------------------------------------------------------
	''' <summary>
	'''     otevre Open File Dialog
	''' </summary>
	''' <param name="Title">text ktery se zobrazi v titulku dialogu</param>
	''' <returns>pokud byl vybran soubor, vraci plny nazev, jinak prazdny retezec</returns>
	''' ----------------------------------------------------------------------------------------
	Private Function OpenFileDialog(ByVal Title As String) As String
		' Allows only one existing .xml, .xsd or .xac file (or any file) to be picked.
		Dim dlg As New Windows.Forms.OpenFileDialog
		With dlg
			.Filter = "All Supported Documents (*.xml;*.xsd;*.xac)|*.xml;*.xsd;*.xac|XML Document (*.xml)|*.xml|XML Schema (*.xsd)|*.xsd|xsl:easy Adapter configuration (*.xac)|*.xac|All documents (*.*)|*.*"
			.FilterIndex = 0
			.AddExtension = True
			.CheckFileExists = True
			.Title = Title
			.Multiselect = False
			If .ShowDialog = Windows.Forms.DialogResult.OK Then
				Return .FileName
			End If
		End With
		' Callers treat this empty string as a cancelled dialog.
		Return ""
	End Function


	''' <summary>
	''' Creates a fresh XSDSupport for each call, tells it which tree the XSD is for and asks it to
	''' generate XML. The function returns OutputFileName only when GenerateXml returns True, and an
	''' empty string otherwise or on any exception.
	''' </summary>
	Private Function AskForName(ByVal sInputFileName As String, ByVal eTree As E_Tree) As String
		' posles xsd, a vyberes v jake se ma namapovat jmeno
		Try
			AskForName = ""
			Dim sFileName As String = ""
			g_XsdSupport = New XSDSupport()
			g_XsdSupport.TargetTreeview = CType(eTree, XSDSupport.E_Tree)
			If g_XsdSupport.GenerateXml(sInputFileName, sFileName) = True Then
				AskForName = g_XsdSupport.OutputFileName
			End If

		Catch ex As Exception
			AskForName = ""
		End Try

	End Function

#End Region

#End Region

#End Region

End Class
