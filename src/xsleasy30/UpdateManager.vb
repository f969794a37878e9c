' Checks a remote XML update feed for a revision newer than the running one and, if it finds one,
' shows a dialog describing it. checker does the work either on the caller's thread (checkNow) or
' on a separate thread (checkOnBackground). The onBackground flag decides whether the user sees
' message boxes and whether the "don't check automatically" option appears. Finished is raised
' after every check, whatever its outcome. Toggling that option in the dialog is passed on through
' CheckAutomaticallyChanged.
Imports System.Threading
Imports System.Xml

Public Class UpdateManager

    Private url As String = ""
    Private version As String = ""
    Private revision As Integer = 0
    Private onBackground As Boolean = True
    Private CheckThread As Thread
    ''' <summary>
    ''' Declared WithEvents so form_CheckAutomatically is attached to whichever dialog is currently
    ''' assigned.
    ''' </summary>
    Private WithEvents form As frmUpdateManager
    ''' <summary>
    ''' Only used to set the dialog's "don't check automatically" checkbox, which shows the inverse
    ''' of this value.
    ''' </summary>
    Private checkUpdates As Boolean = True

    Public Delegate Sub CheckAutomaticallyChangedEventHandler(ByVal value As Boolean)
    Public Event CheckAutomaticallyChanged As CheckAutomaticallyChangedEventHandler

    Public Delegate Sub FinishedEventHandler()
    Public Event Finished As FinishedEventHandler

    Private Shared shutDown As Boolean = False

    Public Sub New(ByVal url As String, ByVal myVersion As String, ByVal myRevision As Integer, ByVal checkForUpdates As Boolean)
        Me.url = url
        Me.version = myVersion
        Me.revision = myRevision
        Me.checkUpdates = checkForUpdates
    End Sub

    Public Sub checkNow()
        Me.onBackground = False
        checker()
    End Sub

    Public Sub checkOnBackground()
        Me.onBackground = True
        ' The thread reference is never cleared, so later calls on the same instance start no new
        ' check.
        If Me.CheckThread Is Nothing Then
            Me.CheckThread = New Thread(AddressOf checker)
            Me.CheckThread.Name = "ReceiverThread"
            Me.CheckThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs once for each update node. Every node whose revision is greater than the current one
    ''' creates a fresh dialog that replaces the previous one. The dialog shown therefore belongs to
    ''' the last qualifying node in document order. For example, with a current revision of 120 and
    ''' nodes 125, 118 and 130 in that order, the dialog shows revision 130.
    ''' </summary>
    Private Sub checker()
        Dim lastRevision As Integer
        Dim date_, changelogURL, text As String
        Dim version As String

        Try

            lastRevision = Me.revision
            Dim xmlDoc As New System.Xml.XmlDocument
            xmlDoc.Load(Me.url)

            Dim nodes As XmlNodeList = xmlDoc.SelectNodes("/updates/update")
            For Each node As XmlNode In nodes
                Try
                    ' A missing attribute or a non-integer revision throws here. That jumps to the
                    ' inner Catch and abandons the whole feed, not just this node.
                    date_ = node.Attributes.GetNamedItem("date").Value
                    version = node.Attributes.GetNamedItem("version").Value
                    lastRevision = Integer.Parse(node.Attributes.GetNamedItem("revision").Value)
                    changelogURL = node.Attributes.GetNamedItem("changelogURL").Value
                    text = node.InnerText

                    If lastRevision > Me.revision Then
                        ' An update is available
                        Me.form = New frmUpdateManager()
                        Me.form.lblCurrent.Text = Me.version
                        Me.form.lblAvailable.Text = version & " from " & date_

                        Me.form.lblWhatIsNewText.Text = text
                        Me.form.ChangelogLink = changelogURL
                    End If

                Catch ex As Exception
                    If Not Me.onBackground Then
                        MsgBox("There was a communication problem with updates.example server.", MsgBoxStyle.Exclamation, "Check for Updates")
                    End If
                    ' Exit Sub still passes through the outer Finally, so form is cleared and
                    ' Finished is raised.
                    Exit Sub
                End Try
            Next

            If Not Me.form Is Nothing Then
                If Me.onBackground Then
                    Me.form.StartPosition = FormStartPosition.CenterScreen
                    ' The checkbox is revealed only for background checks. For manual checks its
                    ' visibility is left as the dialog defines it.
                    Me.form.chkDontCheckAutomatically.Visible = True
                End If
                Me.form.chkDontCheckAutomatically.Checked = (Not checkUpdates)
                Me.form.ShowDialog()
                Exit Sub
            End If

            If Not Me.onBackground Then
                MsgBox("There are no new xsl:easy releases available.", MsgBoxStyle.Information, "Check for Updates")
            End If

        Catch ex As Exception
            If Not Me.onBackground Then
                MsgBox("There was a communication problem with updates.example server.", MsgBoxStyle.Exclamation, "Check for Updates")
            End If
            Exit Sub
        Finally
            ' Clearing the field also detaches the WithEvents handler from the dialog once the
            ' check ends.
            Me.form = Nothing
            RaiseEvent Finished()
        End Try

    End Sub

    Private Sub form_CheckAutomatically(ByVal check As Boolean) Handles form.CheckAutomatically
        RaiseEvent CheckAutomaticallyChanged(check)
    End Sub

End Class
