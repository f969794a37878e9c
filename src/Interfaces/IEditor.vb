' Declares an editor that holds one IDocument, creates, loads and saves it by file name, reacts to
' toolbar tool clicks and raises events for status changes and errors.
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars

' Provides methods to interact with editor.
Public Interface IEditor
	Property Document() As IDocument
	Property Title() As String
	Property UltraToolbarManager() As UltraToolbarsManager
	Property UltraStatusBar() As UltraStatusBar
	Event DocumentStatusChanged(ByVal DocContentChanged As Boolean)
	Function NewDocument(ByVal FileName As String) As Boolean
	Function LoadDocument(ByVal FileName As String) As Boolean
	Function SaveDocument(Optional ByVal SaveQuestion As Boolean = True) As Boolean
	Sub ToolClick(ByVal Tool As ToolBase)
	''' <summary>
	''' Errors are reported through this event, with a collection of extra details beside the
	''' exception.
	''' </summary>
	Event ErrorOcurred(ByVal ex As Exception, ByVal AdditionalInfo As Collection)
End Interface
