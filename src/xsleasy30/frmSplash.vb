''' <summary>
''' Displays the application version and closes when the cancel button is used or on a left click
''' anywhere on the form or its main picture. Only the constructor taking a Version fills the
''' version labels on load; the parameterless one leaves the field Nothing, so the labels keep their
''' designer text. Clicking the link label hands its text to the shell to open.
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Private m_AppVersion As Version

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal blnStartTimer As Boolean, ByVal appVersion As Version)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_AppVersion = appVersion
    End Sub

#End Region

    Private WithEvents objTimer As System.Windows.Forms.Timer
    Private m_iAboutCount As Integer

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_iAboutCount = 0

        'Get the application version
        If Not m_AppVersion Is Nothing Then
            lblReleaseNuber.Text = m_AppVersion.Major & "." & m_AppVersion.Minor & "." & m_AppVersion.Build
            lblRevision.Text = "rev " & m_AppVersion.Revision
        End If
    End Sub

    Private Sub objTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles objTimer.Tick
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub lblHttpLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHttpLink.Click
        ' The "Open" verb lets the shell pick the handler for the label's text, such as the
        ' default browser for a URL; the return value is ignored.
        Call ShellExecute(Me.Handle.ToInt32, "Open", lblHttpLink.Text, "", "", SW_SHOWNORMAL)
    End Sub

#Region "Launch a file, folder or hyperlink with the default program"
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Const SW_SHOWNORMAL As Integer = 1
#End Region

    Private Sub frmSplash_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Going through the button keeps closing in one place, btnCancel_Click.
            btnCancel.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the picture are not passed to the form's MouseDown, so the same check is repeated
    ''' here.
    ''' </summary>
    Private Sub MainPic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPic.MouseDown
        If e.Button = MouseButtons.Left Then
            btnCancel.PerformClick()
        End If
    End Sub
End Class
