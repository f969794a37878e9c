' Collects details of an unhandled exception, shows them in a localized dialog and, if the user
' agrees, records and sends them. A single shared instance is created on first access through
' GetInstance. That access takes application info from the running application, reads the HTTP
' endpoint and support address from an XML file, and loads mail settings from the VB settings
' store. ShowException drives the flow: PrepareErrorReport fills m_Errors and caller data goes
' into m_AdditionalErrors. After the user confirms, WriteLocalLog builds an XML entry in
' m_LastError that SendSMTPMail attaches, while SendHTTPRequest posts the same tables as form
' data. Both senders run on background threads and share the instance fields and the WasError
' flag.
Imports Infragistics.Win.Misc
Imports System.Xml
Imports System.IO
Imports System.Threading
Imports System.Web
Imports System.Text

Public Class clsErrorReport

    ''' <summary>
    ''' Selects the wording ShowException puts on the dialog and the connection warning in
    ''' SendHTTPRequest; each value has a matching Select Case branch in both places.
    ''' </summary>
    Enum EnumLanguage
        EN
        DE
        SK
    End Enum

    'Inputs:
    '  -Send error report to HTTP and/or SMTP
    '  -Save log to file = true,false
    Private Const ERRORREPORTFILE As String = "Def_ErrorReport.xml"
    ''' <summary>
    ''' Form passed to the dialog as its owner for the duration of ShowDialog; GetInstance sets it
    ''' to Nothing, so callers set it if the dialog should belong to a window.
    ''' </summary>
    Private m_Owner As Form
    Private m_ApplicationName As String = "Unknown application"
    Private m_ApplicationVersion As String = "Unknown version"
    Private m_CompanyName As String = "Unknown company"
    Private m_ApplicationIcon As Icon
    Private m_Language As EnumLanguage = EnumLanguage.EN
    ''' <summary>
    ''' Target of the POST in SendHTTPRequest; stays empty unless the XML file in the Data folder
    ''' supplies it.
    ''' </summary>
    Private m_WebRequestURL As String = ""
    Private m_FromEmail As String = ""
    Private m_SMTPServer As String = ""
    Private m_SMTPRequiresAuthentication As Boolean = False
    Private m_SMTPLogin As String = ""
    Private m_SMTPPassword As String = ""
    Private m_SupportCenterEmail As String = ""
    Private m_PathToErrorLog As String = ""
    ''' <summary>
    ''' Fixed diagnostic fields keyed by display name. Every PrepareErrorReport call rebuilds it
    ''' from scratch, and SendHTTPRequest and WriteErrorItem read it by the same literal names, so
    ''' renaming a key here requires the same change there.
    ''' </summary>
    Private m_Errors As New Hashtable
    ''' <summary>
    ''' Caller-supplied pairs plus the "User comment" and "User Email" entries; keys beginning with
    ''' "_" go out over HTTP but are left out of the XML entry.
    ''' </summary>
    Private m_AdditionalErrors As New Hashtable
    ''' <summary>
    ''' XML of the most recent Error element built by WriteLocalLog; SendSMTPMail parses it into the
    ''' mail attachment, and the mail thread is started only when it is non-empty.
    ''' </summary>
    Private m_LastError As String = ""
    Private m_WriteLog As Boolean = True
    Private m_SendHTTP As Boolean = True
    Private m_SendSMTP As Boolean = True
    ''' <summary>
    ''' Address shown prefilled in the dialog and remembered between runs through SaveSetting after
    ''' each confirmed report.
    ''' </summary>
    Private m_SendersEmail As String = ""
    
    ''' <summary>
    ''' Backing field for the single instance; created lazily by GetInstance and kept for the life
    ''' of the process.
    ''' </summary>
    Private Shared _MyInstance As clsErrorReport

#Region " Singleton implementation "

    ''' <summary>
    ''' Creates and configures the instance on first access only; later calls return the same
    ''' object, so changes made through its properties persist for all callers.
    ''' </summary>
    Public Shared ReadOnly Property GetInstance() As clsErrorReport
        Get
            If (IsNothing(_MyInstance)) Then
                _MyInstance = New clsErrorReport
                With _MyInstance

                    .Language = EnumLanguage.EN
                    .ApplicationName = Application.ProductName
                    .ApplicationVersion = Application.ProductVersion
                    .CompanyName = Application.CompanyName
                    ' WriteLocalLog treats an empty path as no log and then also skips the mail,
                    ' so this default is what enables both.
                    .PathToErrorLog = Application.StartupPath & "\Data\ErrorLog.xml"
                    Try
                        Dim Doc As New XmlDocument
                        ' With no resolver, loading does not fetch external DTDs or entities
                        ' referenced by the settings file.
                        Doc.XmlResolver = Nothing
                        Doc.Load(Application.StartupPath & "\Data\" & ERRORREPORTFILE)
                        ' A missing file or node throws here and is swallowed, leaving the URL and
                        ' support address as empty strings; if only the second node is absent, the
                        ' URL has already been set when the exception occurs.
                        .WebRequestURL = Doc.SelectSingleNode("//HTTPRequestURL").InnerText
                        .SupportCenterEmail = Doc.SelectSingleNode("//SupportEmail").InnerText
                        Doc = Nothing
                    Catch
                    End Try
                    .Owner = Nothing
                    ' Runs after the file values, so on first access the mail settings and the
                    ' three channel flags are set by LoadSettings rather than by the field
                    ' initializers.
                    .LoadSettings()
                End With
            End If

            Return _MyInstance
        End Get
    End Property

#End Region

#Region " Properties "

    Public Property SendSMTP() As Boolean
        Get
            Return m_SendSMTP
        End Get
        Set(ByVal Value As Boolean)
            m_SendSMTP = Value
        End Set
    End Property

    Public Property SendHTTP() As Boolean
        Get
            Return m_SendHTTP
        End Get
        Set(ByVal Value As Boolean)
            m_SendHTTP = Value
        End Set
    End Property

    Public Property WriteLog() As Boolean
        Get
            Return m_WriteLog
        End Get
        Set(ByVal Value As Boolean)
            m_WriteLog = Value
        End Set
    End Property

    Public Property SMTPPasword() As String
        Get
            Return m_SMTPPassword
        End Get
        Set(ByVal Value As String)
            m_SMTPPassword = Value
        End Set
    End Property

    Public Property SMTPLogin() As String
        Get
            Return m_SMTPLogin
        End Get
        Set(ByVal Value As String)
            m_SMTPLogin = Value
        End Set
    End Property

    Public Property SMTPRequireAuthentication() As Boolean
        Get
            Return m_SMTPRequiresAuthentication
        End Get
        Set(ByVal Value As Boolean)
            m_SMTPRequiresAuthentication = Value
        End Set
    End Property

    Public Property FromEmail() As String
        Get
            Return m_FromEmail
        End Get
        Set(ByVal Value As String)
            m_FromEmail = Value
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            Return m_SMTPServer
        End Get
        Set(ByVal Value As String)
            m_SMTPServer = Value
        End Set
    End Property

    Public Property Owner() As Form
        Get
            Return m_Owner
        End Get
        Set(ByVal Value As Form)
            m_Owner = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads sender, server and credentials from the per-user settings store, using "" when a value
    ''' was never saved, and then forces fixed channel choices: authentication and the local log
    ''' file off, HTTP and mail on. Callers change those afterwards through the properties.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            m_FromEmail = GetSetting("SP.ErrorReport", "X4 Front-End", "SMTPFromEmail", "")
            m_SMTPServer = GetSetting("SP.ErrorReport", "X4 Front-End", "SMTPServer", "")
            m_SMTPRequiresAuthentication = False
            m_SMTPLogin = GetSetting("SP.ErrorReport", "X4 Front-End", "SMTPLogin", "")
            m_SMTPPassword = GetSetting("SP.ErrorReport", "X4 Front-End", "SMTPPassword", "")
            m_WriteLog = False
            m_SendHTTP = True
            m_SendSMTP = True
            m_SendersEmail = GetSetting("SP.ErrorReport", "X4 Front-End", "SendersEmail", "")
        Catch
        End Try
    End Sub

#Region " Properties from flat file "

    Public Property PathToErrorLog() As String
        Get
            Return m_PathToErrorLog
        End Get
        Set(ByVal Value As String)
            m_PathToErrorLog = Value
        End Set
    End Property

    Public Property SupportCenterEmail() As String
        Get
            Return m_SupportCenterEmail
        End Get
        Set(ByVal Value As String)
            m_SupportCenterEmail = Value
        End Set
    End Property

    Public Property WebRequestURL() As String
        Get
            Return m_WebRequestURL
        End Get
        Set(ByVal Value As String)
            m_WebRequestURL = Value
        End Set
    End Property

#End Region

    Public Property Language() As EnumLanguage
        Get
            Return m_Language
        End Get
        Set(ByVal Value As EnumLanguage)
            m_Language = Value
        End Set
    End Property

    Public Property ApplicationName() As String
        Get
            Return m_ApplicationName
        End Get
        Set(ByVal Value As String)
            m_ApplicationName = Value
        End Set
    End Property

    Public Property ApplicationVersion() As String
        Get
            Return m_ApplicationVersion
        End Get
        Set(ByVal Value As String)
            m_ApplicationVersion = Value
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return m_CompanyName
        End Get
        Set(ByVal Value As String)
            m_CompanyName = Value
        End Set
    End Property

    Public Property ApplicationIcon() As System.Drawing.Icon
        Get
            Return m_ApplicationIcon
        End Get
        Set(ByVal Value As System.Drawing.Icon)
            m_ApplicationIcon = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds m_Errors anew for one exception, entry by entry, so a failure stops at that entry. An
    ''' exception that was never thrown has no TargetSite, the "Class name" line then throws, and
    ''' the table keeps only date, application, version and message.
    ''' </summary>
    Private Sub PrepareErrorReport(ByVal ex As Exception)
        Try
            m_Errors = New Hashtable
            m_Errors.Add("Date and time", Now)
            m_Errors.Add("Application", m_ApplicationName)
            m_Errors.Add("Version", m_ApplicationVersion)
            m_Errors.Add("Error message", ex.Message)
            m_Errors.Add("Class name", ex.TargetSite.DeclaringType.FullName)
            m_Errors.Add("Function name", ex.TargetSite.Name)
            m_Errors.Add("Stack trace", ex.StackTrace)
            ' Only XML-related exceptions carry a position, so "Line number" and "Line position"
            ' are optional keys; the HTTP body and the XML entry include them only when present.
            If TypeOf ex Is XmlException Then
                m_Errors.Add("Line number", CType(ex, XmlException).LineNumber)
                m_Errors.Add("Line position", CType(ex, XmlException).LinePosition)
            ElseIf TypeOf ex Is System.Xml.Xsl.XsltException Then
                m_Errors.Add("Line number", CType(ex, System.Xml.Xsl.XsltException).LineNumber)
                m_Errors.Add("Line position", CType(ex, System.Xml.Xsl.XsltException).LinePosition)
            ElseIf TypeOf ex Is System.Xml.Xsl.XsltCompileException Then
                m_Errors.Add("Line number", CType(ex, System.Xml.Xsl.XsltCompileException).LineNumber)
                m_Errors.Add("Line position", CType(ex, System.Xml.Xsl.XsltCompileException).LinePosition)
            End If
            m_Errors.Add("OS version", Environment.OSVersion.ToString)
            m_Errors.Add(".NET Framework version", Environment.Version.ToString)
            ' WorkingSet is in bytes, so dividing by 1024 gives kilobytes, and the pattern adds
            ' group separators: 52,428,800 bytes / 1024 = 51200, shown as "51,200 kB" in a culture
            ' using commas.
            m_Errors.Add("Used memory", Format(Environment.WorkingSet / 1024, "##,##") & " kB")
            m_Errors.Add("Command line", Environment.CommandLine)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Shows the localized report dialog for ex and, on OK, saves the user's email, writes the
    ''' local XML entry and starts the mail and HTTP senders on separate threads. AdditionalInfo is
    ''' an alternating key/value Collection. Any exception inside is swallowed, so the call never
    ''' throws to the caller, and the dialog is disposed in every case.
    ''' </summary>
    Public Sub ShowException(ByVal ex As System.Exception, Optional ByVal AdditionalInfo As Collection = Nothing)
        ' Prepare base strings
        Dim frmERPR As frmErrorReport = Nothing
        Try
            Dim YouAreEnteringMiddleOfAction As String = ""
            Dim IfSoLost As String = ""
            Dim PleaseTellIt As String = ""
            Dim AboutTheProblem As String = ""
            Dim ToHelpUsImprove As String = ""
            Dim ErrorReportConfidential As String = ""
            Dim ForDetailedErrorInfo As String = ""
            Dim ClickForMore As String = ""
            Dim TellUsExactActions As String = ""
            Dim SendError As String = ""
            Dim DontSend As String = ""
            Dim YourEmailAddress As String = ""

            ' Resets the shared flag so the first failing sender of this report can show the
            ' connection warning once.
            WasError = False
            Select Case m_Language
                Case EnumLanguage.EN
                    YouAreEnteringMiddleOfAction = "has encountered a problem. We are sorry for the inconvenience."
                    IfSoLost = "If you were in the middle of something, the information you were working on might be lost."
                    PleaseTellIt = "Please tell"
                    AboutTheProblem = "about this problem."
                    ToHelpUsImprove = "We have created an error report that you can send to help us improve"
                    ErrorReportConfidential = "We will treat this report as confidential and anonymous."
                    ForDetailedErrorInfo = "To see what data this error report contains,"
                    ClickForMore = "click here."
                    TellUsExactActions = "Let us know the sequence of actions performed before this error ocurred:"
                    YourEmailAddress = "Your Email address:"
                    SendError = "Send Error Report"
                    DontSend = "Don't Send"
                Case EnumLanguage.DE
                    YouAreEnteringMiddleOfAction = "hat ein Problem gefunden. Wir entschuldigen uns für hervorgebrachte Schwierigkeiten."
                    IfSoLost = "Es ist möglich, daß die Angaben, womit Sie gerade gearbeitet haben, werden verloren."
                    PleaseTellIt = "Bitte, informieren Sie"
                    AboutTheProblem = "über diesem Problem."
                    ToHelpUsImprove = "Wir haben eine Nachricht vorbereitet, die Sie uns senden können, um"
                    ErrorReportConfidential = "zu verbessern. Diese Nachricht wird als diskret bezeichnet."
                    ForDetailedErrorInfo = "Um die Nachrichtangaben festzustellen,"
                    ClickForMore = "klicken Sie hier."
                    TellUsExactActions = "Teilen Sie uns bitte die Reihenfolge der Aktionen mit, die ausgeführt wurden, bevor der Fehler auftrat:"
                    YourEmailAddress = "Ihre Email Adresse:"
                    SendError = "Absenden"
                    DontSend = "Nicht absenden"
                Case EnumLanguage.SK
                    YouAreEnteringMiddleOfAction = "narazil na problém. Ospravedlňujeme sa za spôsobené ťažkosti."
                    IfSoLost = "Je možné, že informácie, s ktorými ste práve pracovali, budú stratené."
                    PleaseTellIt = "Prosím, informujte spoločnosť"
                    AboutTheProblem = "o tomto probléme."
                    ToHelpUsImprove = "Vytvorili sme chybovú správu, ktorú nám môžete poslať, aby sme vylepšili"
                    ErrorReportConfidential = "Táto chybová správa bude považovaná za dôvernú a anonymnú."
                    ForDetailedErrorInfo = "Ak chcete zistiť, aké údaje táto chybová správa obsahuje,"
                    ClickForMore = "kliknite sem."
                    TellUsExactActions = "Prosím, dajte nám vedieť, aké činnosti ste robili pred výskytom tejto chyby:"
                    YourEmailAddress = "Vaša emailová adresa:"
                    SendError = "Odoslať správu"
                    DontSend = "Neodoslať"
            End Select

            '-------------------------------------------------
            ' setup form
            frmERPR = New frmErrorReport
            With frmERPR
                .Text = " " & m_ApplicationName
                .lblTopText.Text = m_ApplicationName & " " & YouAreEnteringMiddleOfAction
                .lblLostWork.Text = IfSoLost
                If Not m_ApplicationIcon Is Nothing Then
                    .picAppIcon.Image = m_ApplicationIcon.ToBitmap
                End If
                .lblTellItToUs.Text = PleaseTellIt & " " & m_CompanyName & " " & AboutTheProblem
                .lblAnonymous.Text = ToHelpUsImprove & " " & m_ApplicationName & ". " & ErrorReportConfidential
                .lblSeeDetails.Text = ForDetailedErrorInfo
                .lblDetails.Text = ClickForMore
                .lblTellUs.Text = TellUsExactActions
                .lblYourEmailAddress.Text = YourEmailAddress
                ' Aligns the email row with the comment box: the label starts at the box's left
                ' edge and the text box starts where the label ends. Together the two span the
                ' box's width.
                .lblYourEmailAddress.Left = .txtTellUs.Left
                .btnSendErrorReport.Text = SendError
                .btnDoNotSend.Text = DontSend
                .txtYourEmailAddress.Text = m_SendersEmail
                .txtYourEmailAddress.Left = .lblYourEmailAddress.Left + .lblYourEmailAddress.Width
                .txtYourEmailAddress.Width = .txtTellUs.Width - .lblYourEmailAddress.Width
            End With

            ' -------------------------------
            ' Prepare information for HTTP and SMTP emails
            PrepareErrorReport(ex)

            ' A caller key equal to "User comment" or "User Email", or a repeated key in the
            ' collection, makes a Hashtable.Add throw; the outer Catch then ends the method before
            ' the dialog is shown.
            If Not AdditionalInfo Is Nothing Then
                m_AdditionalErrors = ConvertVBcollectionToHashtable(AdditionalInfo)
            Else
                m_AdditionalErrors = New Hashtable
            End If
            ' Captured before ShowDialog from the comment box as it is at that moment; an empty
            ' box is stored as the literal "empty".
            m_AdditionalErrors.Add("User comment", IIf(frmERPR.txtTellUs.Text <> "", frmERPR.txtTellUs.Text, "empty"))
            m_AdditionalErrors.Add("User Email", m_SendersEmail)

            ' The dialog gets both tables; after OK, the sender email is read back from
            ' m_AdditionalErrors rather than from the text box.
            frmERPR.Errors = m_Errors
            frmERPR.Additionals = m_AdditionalErrors

            ' Send is disabled only when all three channels are off.
            If m_WriteLog OrElse m_SendHTTP OrElse m_SendSMTP Then
                frmERPR.btnSendErrorReport.Enabled = True
            Else
                frmERPR.btnSendErrorReport.Enabled = False
            End If

            frmERPR.Owner = m_Owner
            If frmERPR.ShowDialog = DialogResult.OK Then
                'Set Email
                m_SendersEmail = Convert.ToString(m_AdditionalErrors("User Email"))
                SaveSetting("SP.ErrorReport", "X4 Front-End", "SendersEmail", m_SendersEmail)

                'Send error to SMTP
                Dim SMTPThread As Thread
                ' WriteLocalLog always runs here and fills m_LastError. Mail goes out only when it
                ' returns True, meaning a log path is set and the entry was built, even if the
                ' file is not saved because m_WriteLog is False. SendSMTPMail then checks
                ' m_SendSMTP itself.
                If WriteLocalLog() AndAlso m_LastError <> "" Then
                    SMTPThread = New Thread(AddressOf SendSMTPMail)
                    SMTPThread.Start()
                End If

                'Send error to HTTP
                Dim HTTPThread As New Thread(AddressOf SendHTTPRequest)
                ' The HTTP post starts regardless of the log result; SendHTTPRequest checks
                ' m_SendHTTP itself.
                HTTPThread.Start()

            End If
        Catch
        Finally
            ' Clearing Owner before Dispose detaches the dialog from the caller's window; this
            ' runs whether the user confirmed, cancelled or an exception occurred.
            If Not frmERPR Is Nothing Then
                frmERPR.Owner = Nothing 'nothing - for taskbar
                frmERPR.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread and builds an application/x-www-form-urlencoded body from both
    ''' tables, each name and value URL-encoded and pairs joined by "&amp;". It posts the body to
    ''' m_WebRequestURL without reading a response. Fixed keys come first in a set order, then
    ''' caller pairs in Hashtable order, and "User comment" last with no trailing "&amp;".
    ''' </summary>
    Private Sub SendHTTPRequest()
        Try

            If m_SendHTTP Then
                Dim strParams As String = ""
                If Not m_Errors Is Nothing Then
                    ' The leading apostrophe marks that the fixed fields were written; it is
                    ' stripped again below, so the body starts directly with the first pair.
                    strParams = "'"
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Date and time"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Date and time"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Application"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Application"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Version"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Version"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Error message"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Error message"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Class name"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Class name"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Function name"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Function name"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Stack trace"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Stack trace"))))
                    If m_Errors.ContainsKey("Line number") Then
                        strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Line number"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Line number"))))
                    End If
                    If m_Errors.ContainsKey("Line position") Then
                        strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Line position"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Line position"))))
                    End If
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("OS version"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("OS version"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode(".NET Framework version"), HttpUtility.UrlEncode(Convert.ToString(m_Errors(".NET Framework version"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Used memory"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Used memory"))))
                    strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode("Command line"), HttpUtility.UrlEncode(Convert.ToString(m_Errors("Command line"))))
                End If
                If Not m_AdditionalErrors Is Nothing Then
                    For Each myDE As DictionaryEntry In m_AdditionalErrors
                        ' "User comment" is skipped here and appended once after the loop, so it
                        ' always closes the body.
                        If Convert.ToString(myDE.Key) <> "User comment" Then
                            strParams &= String.Format("{0}={1}&", HttpUtility.UrlEncode(Convert.ToString(myDE.Key)), HttpUtility.UrlEncode(Convert.ToString(myDE.Value)))
                        End If
                    Next
                    strParams &= String.Format("{0}={1}", HttpUtility.UrlEncode("User comment"), HttpUtility.UrlEncode(Convert.ToString(m_AdditionalErrors("User comment"))))
                End If
                ' Mid is 1-based: position 1 is the first character, and Mid(strParams, 2) returns
                ' everything after it.
                If Mid(strParams, 1, 1) = "'" Then
                    strParams = Mid(strParams, 2)
                End If

                ' Call the script
                Dim req As System.Net.WebRequest
                ' Create is a shared factory that picks the request type from the URL scheme; an
                ' empty or malformed URL throws here and lands in the Catch, which shows the
                ' connection warning.
                req = req.Create(m_WebRequestURL)

                'Debug
                Debug.WriteLine(strParams)

                ' UrlEncode output contains only ASCII characters, so the character count equals
                ' the byte count of the ASCII-encoded body written below.
                req.ContentLength = Len(strParams)
                req.ContentType = "application/x-www-form-urlencoded"
                req.Method = "POST"

                Dim bytes() As System.Byte = System.Text.Encoding.ASCII.GetBytes(strParams)

                req.GetRequestStream.Write(bytes, 0, bytes.Length)
                req.GetRequestStream.Close()

            End If

        Catch
            ' Only the first failure per report warns the user; the flag is shared with
            ' SendSMTPMail, so a mail failure that sets it first suppresses this message.
            If Not WasError Then
                Select Case m_Language
                    Case EnumLanguage.EN
                        MsgBox("Check your internet connection please !", MsgBoxStyle.Exclamation, "Warning")
                    Case EnumLanguage.DE
                        MsgBox("Prüfen Sie bitte ihre Internetverbindung !", MsgBoxStyle.Exclamation, "Warnung")
                    Case EnumLanguage.SK
                        MsgBox("Overte si prosím funkčnosť vášho internetového pripojenia !", MsgBoxStyle.Exclamation, "Upozornenie")
                End Select
                WasError = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Set by either sender on failure and reset by ShowException at the start of each report.
    ''' </summary>
    Dim WasError As Boolean = False

    ''' <summary>
    ''' Runs on a worker thread: parses m_LastError into a document, saves it as ErrorReport.xml in
    ''' the temp folder and attaches that file to a high-priority mail to the support address. It
    ''' sends through the server set in SmtpMail.SmtpServer, a process-wide setting. Failures only
    ''' set WasError, with no message.
    ''' </summary>
    Private Sub SendSMTPMail()
        Try
            'Send Error Report
            If m_SendSMTP Then
                Dim mm As System.Web.Mail.MailMessage

                mm = New System.Web.Mail.MailMessage
                System.Web.Mail.SmtpMail.SmtpServer = m_SMTPServer

                ' The From header uses the application name as display name, followed by the
                ' configured sender address in angle brackets.
                mm.From = """" & m_ApplicationName & """ <" & m_FromEmail & ">"
                mm.To = m_SupportCenterEmail
                mm.Priority = System.Web.Mail.MailPriority.High
                mm.Subject = "Error Report from " & m_ApplicationName

                Dim XmlDoc As New XmlDocument
                XmlDoc.LoadXml(m_LastError)

                Dim ErrorReportFile As String = Path.GetTempPath & "\" & "ErrorReport.xml"
                XmlDoc.Save(ErrorReportFile)
                Dim myAttachment As New System.Web.Mail.MailAttachment(ErrorReportFile)

                mm.Attachments.Add(myAttachment)

                ' These CDO configuration fields carry basic SMTP authentication with the stored
                ' login and password; without them the message is sent unauthenticated.
                If m_SMTPRequiresAuthentication Then
                    mm.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", "1")
                    mm.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", m_SMTPLogin)
                    mm.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", m_SMTPPassword)
                End If

                System.Web.Mail.SmtpMail.Send(mm)
                ' The temp file is deleted only after a successful send; if Send throws, the Catch
                ' skips this line and the file stays until the next report overwrites it.
                File.Delete(ErrorReportFile)

            End If
        Catch
            If Not WasError Then WasError = True
        End Try
    End Sub


    ''' <summary>
    ''' Builds one Error element from m_Errors and m_AdditionalErrors, inserts it into the log
    ''' document and stores its XML in m_LastError. Returns True when a path is set and building
    ''' succeeded. The file is written only when m_WriteLog is True, and a failed save does not
    ''' change the result.
    ''' </summary>
    Private Function WriteLocalLog() As Boolean
        Try

            If m_PathToErrorLog <> "" Then
                Dim ErrorXML As XmlDocument = New XmlDocument
                ErrorXML.XmlResolver = Nothing

                Try
                    ErrorXML.Load(m_PathToErrorLog)
                Catch
                End Try
                ' A missing or unreadable log leaves the document empty, so a new root is created,
                ' with the application name escaped for the attribute.
                If ErrorXML.OuterXml = "" Then ErrorXML.LoadXml("<ErrorLog id='" & System.Security.SecurityElement.Escape(m_ApplicationName) & "'/>")
                ' Items are written in this fixed order as alternating Key and Value siblings;
                ' WriteErrorItem skips items absent from m_Errors.
                Dim ErrorElement As XmlElement = ErrorXML.CreateElement("Error")
                WriteErrorItem("Date and time", ErrorXML, ErrorElement)
                WriteErrorItem("Application", ErrorXML, ErrorElement)
                WriteErrorItem("Version", ErrorXML, ErrorElement)
                WriteErrorItem("Error message", ErrorXML, ErrorElement)
                WriteErrorItem("Class name", ErrorXML, ErrorElement)
                WriteErrorItem("Function name", ErrorXML, ErrorElement)
                WriteErrorItem("Stack trace", ErrorXML, ErrorElement)
                WriteErrorItem("Line number", ErrorXML, ErrorElement)
                WriteErrorItem("Line position", ErrorXML, ErrorElement)
                WriteErrorItem("OS version", ErrorXML, ErrorElement)
                WriteErrorItem(".NET Framework version", ErrorXML, ErrorElement)
                WriteErrorItem("Used memory", ErrorXML, ErrorElement)
                WriteErrorItem("Command line", ErrorXML, ErrorElement)
                WriteAdditionalsContent(ErrorXML, ErrorElement)
                ' PrependChild puts the newest entry first in the log. The file's root must be
                ' named ErrorLog; any other root makes SelectSingleNode return Nothing, the call
                ' throws and the method returns False, which also stops the mail.
                ErrorXML.SelectSingleNode("//ErrorLog").PrependChild(ErrorElement)
                m_LastError = ErrorElement.OuterXml
                'WriteToFile
                If m_WriteLog Then

                    Try
                        If File.Exists(m_PathToErrorLog) Then
                            Try
                                ' Clears attributes such as read-only so Save can overwrite an
                                ' existing log.
                                File.SetAttributes(m_PathToErrorLog, FileAttributes.Normal)
                            Catch
                            End Try
                        End If
                        ErrorXML.Save(m_PathToErrorLog)
                    Catch

                    End Try
                End If
                ErrorXML = Nothing
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends a Key element holding key and a Value element holding its string form from m_Errors.
    ''' Absent keys add nothing, so readers must pair each Key with the next Value instead of
    ''' relying on positions.
    ''' </summary>
    Private Function WriteErrorItem(ByVal key As String, ByVal ErrorXML As XmlDocument, ByVal ErrorElement As XmlElement) As Boolean
        Try
            If m_Errors.ContainsKey(key) Then
                Dim ErrorKeyElement As XmlElement = ErrorXML.CreateElement("Key")
                ErrorKeyElement.InnerText = key
                ErrorElement.AppendChild(ErrorKeyElement)
                Dim ErrorValueElement As XmlElement = ErrorXML.CreateElement("Value")
                ErrorValueElement.InnerText = Convert.ToString(m_Errors(key))
                ErrorElement.AppendChild(ErrorValueElement)
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same Key/Value layout for the additional table. Entries whose key starts with "_"
    ''' and the "User comment" entry are skipped in the loop; the comment is then added once at the
    ''' end, so it is always the last pair of the Error element.
    ''' </summary>
    Private Function WriteAdditionalsContent(ByVal ErrorXML As XmlDocument, ByVal ErrorElement As XmlElement) As Boolean
        Try
            If Not m_AdditionalErrors Is Nothing Then
                For Each myDE As DictionaryEntry In m_AdditionalErrors
                    If Convert.ToString(myDE.Key) <> "User comment" Then
                        If Not Convert.ToString(myDE.Key).StartsWith("_") Then
                            Dim ErrorKeyElement As XmlElement = ErrorXML.CreateElement("Key")
                            ErrorKeyElement.InnerText = Convert.ToString(myDE.Key)
                            ErrorElement.AppendChild(ErrorKeyElement)
                            Dim ErrorValueElement As XmlElement = ErrorXML.CreateElement("Value")
                            ErrorValueElement.InnerText = Convert.ToString(myDE.Value)
                            ErrorElement.AppendChild(ErrorValueElement)
                        End If
                    End If
                Next
                Dim ErrorKeyElement2 As XmlElement = ErrorXML.CreateElement("Key")
                ErrorKeyElement2.InnerText = "User comment"
                ErrorElement.AppendChild(ErrorKeyElement2)
                Dim ErrorValueElement2 As XmlElement = ErrorXML.CreateElement("Value")
                ErrorValueElement2.InnerText = Convert.ToString(m_AdditionalErrors("User comment"))
                ErrorElement.AppendChild(ErrorValueElement2)
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pairs items of a 1-based Collection: odd positions are keys and the following even positions
    ''' their values. For ("Order", "42", "Customer", "7") the result is {Order: 42, Customer: 7}.
    ''' With an odd count the last key has no value and is dropped, an empty collection gives an
    ''' empty table, and a repeated key makes Add throw.
    ''' </summary>
    Private Function ConvertVBcollectionToHashtable(ByVal coll As Collection) As Hashtable
        Dim result As Hashtable

        Dim key As String = ""
        Dim value As String = ""
        result = New Hashtable
        For i As Integer = 1 To coll.Count
            If i Mod 2 = 1 Then
                key = Convert.ToString(coll.Item(i))
            Else
                value = Convert.ToString(coll.Item(i))
                result.Add(key, value)
            End If
        Next

        Return result
    End Function

End Class
