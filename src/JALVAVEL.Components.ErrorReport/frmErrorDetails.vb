' Shows an error report in a rich text box: on load it clears the box, writes entries from the
' public Errors table, then entries from Additionals. Callers must fill both hashtables before the
' form loads. Each entry is a bold blue key with a colon, then its value in regular black, then a
' blank line. Errors follow a fixed key order, additional entries follow the table's enumeration,
' and the user comment comes last.
Option Explicit On 
Option Strict On

Public Class frmErrorDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the keys listed in WriteErrorContent are shown, and each value is turned into text with
    ''' CStr.
    ''' </summary>
    Public Errors As New Hashtable
    ''' <summary>
    ''' Keys starting with "_" are hidden, and the "User comment" entry is written last, outside the
    ''' loop.
    ''' </summary>
    Public Additionals As New Hashtable

    Private Sub frmErrorDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure stops the rest of the report silently, and the form opens with whatever was
        ' already appended.
        Try
            Me.rtfReport.Text = ""
            Me.WriteErrorContent()
            Me.WriteAdditionalsContent()
            ' Puts the caret near the start with nothing selected, so the view is not left after
            ' the last appended text.
            Me.rtfReport.Select(1, 0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Обеспечивает добавление в окно отчета информации об ошибках
    ''' </summary>
    Private Sub WriteErrorContent()
        Try
            ' A key missing from Errors is skipped, so a report may show fewer than these thirteen
            ' headings.
            WriteErrorItem("Date and time")
            WriteErrorItem("Application")
            WriteErrorItem("Version")
            WriteErrorItem("Error message")
            WriteErrorItem("Class name")
            WriteErrorItem("Function name")
            WriteErrorItem("Stack trace")
            WriteErrorItem("Line number")
            WriteErrorItem("Line position")
            WriteErrorItem("OS version")
            WriteErrorItem(".NET Framework version")
            WriteErrorItem("Used memory")
            WriteErrorItem("Command line")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Обеспечивает добавление в окно отчета указанного элемента информации об ошибках
    ''' </summary>
    ''' <param name="key">Ключ значения</param>
    ''' <returns>Признак успеха</returns>
    Private Function WriteErrorItem(ByVal key As String) As Boolean
        Try
            Dim oValue As Object = Errors.Item(key)
            If Not IsNothing(oValue) Then
                ' Colour and font are set before each append so that the appended text takes this
                ' formatting.
                Me.rtfReport.SelectionColor = Drawing.Color.Blue
                Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.rtfReport.AppendText(key)
                Me.rtfReport.AppendText(":" & ControlChars.CrLf)
                Me.rtfReport.SelectionColor = Drawing.Color.Black
                Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                Me.rtfReport.AppendText(CStr(oValue))
                Me.rtfReport.AppendText(ControlChars.CrLf)
                Me.rtfReport.AppendText(ControlChars.CrLf)
            End If
            ' True is returned whether or not the key was present; only an exception gives False,
            ' and the caller ignores the result.
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Обеспечивает добавление в окно отчета дополнительной информации об ошибках
    ''' </summary>
    Private Sub WriteAdditionalsContent()
        Try
            If Not Me.Additionals Is Nothing Then
                Dim oEntry As DictionaryEntry
                ' Hashtable enumeration order is not defined, so these entries may appear in any
                ' order.
                For Each oEntry In Additionals
                    If CStr(oEntry.Key) <> "User comment" Then
                        If Not CStr(oEntry.Key).StartsWith("_") Then
                            Me.rtfReport.SelectionColor = Drawing.Color.Blue
                            Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                            Me.rtfReport.AppendText(CStr(oEntry.Key))
                            Me.rtfReport.AppendText(":" & ControlChars.CrLf)
                            Me.rtfReport.SelectionColor = Drawing.Color.Black
                            Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                            Me.rtfReport.AppendText(CStr(oEntry.Value))
                            Me.rtfReport.AppendText(ControlChars.CrLf)
                            Me.rtfReport.AppendText(ControlChars.CrLf)
                        End If
                    End If
                Next
                ' This heading is written even when there is no "User comment" key, but an
                ' exception in the loop skips it.
                Me.rtfReport.SelectionColor = Drawing.Color.Blue
                Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                Me.rtfReport.AppendText("User comment")
                Me.rtfReport.AppendText(":" & ControlChars.CrLf)
                Me.rtfReport.SelectionColor = Drawing.Color.Black
                Me.rtfReport.SelectionFont = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                Me.rtfReport.AppendText(CStr(Me.Additionals.Item("User comment")))
                Me.rtfReport.AppendText(ControlChars.CrLf)
                Me.rtfReport.AppendText(ControlChars.CrLf)
            End If
        Catch
        End Try
    End Sub

End Class
