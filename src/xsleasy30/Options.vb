''' <summary>
''' Holds font, startup, update, file registration and tip preferences as public fields; Clone
''' copies all eight into a new instance, and since each is a string or a value type, changing the
''' copy leaves the original untouched.
''' </summary>
Public Class Options

    Public FontName As String
    Public FontSize As Double
    Public FontStyle As Integer
    Public StartsInSourceView As Boolean
	Public ShowStartPage As Boolean
	Public ChecksForUpdates As Boolean
    Public RegisterFiles As Boolean
    Public LastTipShown As Integer

  Public Function Clone() As Options

    Dim objOptions As New Options

    objOptions.FontName = Me.FontName
    objOptions.FontSize = Me.FontSize
    objOptions.FontStyle = Me.FontStyle
    objOptions.StartsInSourceView = Me.StartsInSourceView
	objOptions.ShowStartPage = Me.ShowStartPage
	objOptions.ChecksForUpdates = Me.ChecksForUpdates
    objOptions.RegisterFiles = Me.RegisterFiles
    objOptions.LastTipShown = Me.LastTipShown

    Clone = objOptions

  End Function
End Class
