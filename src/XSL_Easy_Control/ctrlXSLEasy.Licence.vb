''' <summary>
''' Licence: the program runs as an unregistered trial. Its start is recorded (per product name)
''' on the first run and it ends after TRIAL_DAYS days. No key is accepted and none is written.
''' </summary>
Partial Public Class ctrlXSLEasy

    Public Const TRIAL_DAYS As Integer = 30
    Private Const LICENCE_SECTION As String = "Licence"
    Private Const TRIAL_START As String = "TrialStart"

    Private m_ProductName As String = ""
    Private m_LicenseTermsPath As String = ""

    ''' <summary>The day the trial began; recorded now when there is no record yet.</summary>
    Friend Function TrialStart() As Date
        Dim recorded As String = GetSetting(m_ProductName, LICENCE_SECTION, TRIAL_START, "")
        Dim start As Date
        If Not Date.TryParseExact(recorded, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, start) Then
            start = Date.Today
            SaveSetting(m_ProductName, LICENCE_SECTION, TRIAL_START, start.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
        End If
        Return start
    End Function

    Friend Function TrialDaysLeft() As Integer
        Return TRIAL_DAYS - CInt((Date.Today - TrialStart()).TotalDays)
    End Function

    ''' <summary>False once the trial period has run out.</summary>
    Public ReadOnly Property CanRun() As Boolean
        Get
            Return TrialDaysLeft() > 0
        End Get
    End Property

    ''' <summary>True: no registration is ever accepted here.</summary>
    Public ReadOnly Property isTrial() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>The licence terms file (rtf) shown in the registration window.</summary>
    Public Property LicenseTermsPath() As String
        Get
            Return m_LicenseTermsPath
        End Get
        Set(ByVal value As String)
            m_LicenseTermsPath = value
        End Set
    End Property

    Public Sub ShowRegistrationWindow()
        Using frm As New frmRegistration(Me)
            frm.ShowDialog()
        End Using
    End Sub

    Friend Sub RaiseShowMeHelp(ByVal sHelpName As String)
        RaiseEvent ShowMeHelp(sHelpName)
    End Sub

End Class
