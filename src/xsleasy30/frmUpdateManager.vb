Public Class frmUpdateManager

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Setting LinkArea leaves one link over the whole text, so LinkData must be assigned after it.
    ''' </summary>
    Public WriteOnly Property ChangelogLink() As String
        Set(ByVal Value As String)
            ' Set link area for link label
            lnkChangeLog.LinkArea = New LinkArea(0, lnkChangeLog.Text.Length)
            'assign the links it's uri
            lnkChangeLog.Links(0).LinkData = Value
        End Set
    End Property

    Private Sub lnkChangeLog_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkChangeLog.LinkClicked
        ' Opens hyperlink in webbrowser.
        Try
            Wrapper.ShellExecute(Me.Handle.ToInt32(), "Open", e.Link.LinkData.ToString, "", "", 1)
            Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Raised on every close, including OK, Escape and after the link opens; sends the inverse of
    ''' the checkbox.
    ''' </summary>
    Private Sub frmUpdateManager_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent CheckAutomatically(Not chkDontCheckAutomatically.Checked)
    End Sub

    Public Event CheckAutomatically(ByVal check As Boolean)
End Class
