Imports System.Web
Imports System.Xml
Imports JALVAVEL.Components.ErrorReport
Imports VendorServer
Imports Xunit

Public Class ErrorReportTests

    ' Answers the modal report dialog from a timer: types the comment, then presses the button.
    Private Shared Sub AnswerDialog(comment As String, button As String)
        ' ShowException blocks in the modal dialog, so the answer has to be set up beforehand on a
        ' 100 ms timer. The tick returns early until the form is visible, and it stops the timer
        ' before acting so the dialog is answered once.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim frm = Application.OpenForms.OfType(Of frmErrorReport)().FirstOrDefault()
                               If frm Is Nothing OrElse Not frm.Visible Then Return
                               t.Stop()
                               ' Find searches child controls recursively, and index (0) takes the
                               ' first control with that name.
                               frm.Controls.Find("txtTellUs", True)(0).Text = comment
                               CType(frm.Controls.Find(button, True)(0), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Returns the exception the action throws, or Nothing if the action completes. Tests use it to
    ''' get a really thrown exception whose TargetSite is filled in.
    ''' </summary>
    Private Shared Function Thrown(action As Action) As Exception
        Try
            action()
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    Private Shared Function NewReport(url As String, log As String) As clsErrorReport
        ' As the main program sets it up: HTTP only, no mail.
        Return New clsErrorReport With {.ApplicationName = "App", .WebRequestURL = url, .SendSMTP = False, .SendHTTP = True, .WriteLog = True, .PathToErrorLog = log}
    End Function

    <Fact>
    Public Sub SentReportOfAnXmlErrorIsPostedAndLogged()
        ' The <b> element is never closed and </a> comes on the second line, so LoadXml throws an
        ' XmlException that carries a line number and a position for the report.
        Dim ex = CType(Thrown(Sub() Call New XmlDocument().LoadXml("<a>" & vbLf & "<b></a>")), XmlException)
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
        Using server As New LocalServer()
            ' The collection alternates key and value: Document=a.xml and _internal=x. The
            ' underscore key is meant to stay out of the log.
            Dim info As New Collection()
            info.Add("Document") : info.Add("a.xml") : info.Add("_internal") : info.Add("x")
            ' The answer is set up before ShowException because that call does not return until
            ' the dialog closes.
            AnswerDialog("It broke", "btnSendErrorReport")
            NewReport(server.Url & "bugReport.php", log).ShowException(ex, info)

            ' WaitForPost waits up to 10 s for the form-encoded body, and ParseQueryString turns
            ' it into the field lookups used below.
            Dim posted = HttpUtility.ParseQueryString(server.WaitForPost(10000))
            Assert.Equal(ex.Message, posted("Error message"))
            Assert.Equal(ex.TargetSite.DeclaringType.FullName, posted("Class name"))
            Assert.Equal(ex.TargetSite.Name, posted("Function name"))
            Assert.Equal(CStr(ex.LineNumber), posted("Line number"))
            Assert.Equal(CStr(ex.LinePosition), posted("Line position"))
            Assert.Equal("It broke", posted("User comment"))
            Assert.Equal("a.xml", posted("Document"))
        End Using

        ' The log keeps Key/Value pairs; keys starting with "_" stay out and the comment comes last.
        Dim entry = XDocument.Load(log).Root.Elements("Error").Single()
        ' Keys and values are separate element lists, and each value is matched to its key by
        ' index.
        Dim keys = entry.Elements("Key").Select(Function(k) k.Value).ToList()
        Dim values = entry.Elements("Value").Select(Function(v) v.Value).ToList()
        Assert.Equal(ex.Message, values(keys.IndexOf("Error message")))
        Assert.Equal(CStr(ex.LineNumber), values(keys.IndexOf("Line number")))
        Assert.Equal("a.xml", values(keys.IndexOf("Document")))
        Assert.DoesNotContain("_internal", keys)
        Assert.Equal("User comment", keys.Last())
        Assert.Equal("It broke", values.Last())
        IO.File.Delete(log)
    End Sub

    <Fact>
    Public Sub DeclinedReportIsNeitherPostedNorLogged()
        Dim ex = Thrown(Sub() Throw New InvalidOperationException("boom"))
        Dim log As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
        Using server As New LocalServer()
            ' Pressing the do-not-send button must stop both the HTTP post and the log entry.
            AnswerDialog("", "btnDoNotSend")
            NewReport(server.Url & "bugReport.php", log).ShowException(ex)
            ' A shorter 1.5 s wait is enough because nothing is expected. A result of Nothing
            ' means no post arrived.
            Assert.Null(server.WaitForPost(1500))
        End Using
        ' No log file was created, so declining skips the log as well as the post.
        Assert.False(IO.File.Exists(log))
    End Sub

End Class
