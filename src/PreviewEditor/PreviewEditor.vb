' Builds a start page by running the StartPage.xsl stylesheet over the recent-files XML, writes it
' to a temporary HTML file and shows it in the WBStartPage browser. LoadDocument builds the page
' only for the name "Start Page". The Navigating handler catches the custom link schemes that
' toggle the start-page flag, step the tip counter or reload the page, and turns other non-.html
' links into OpenFile events. m_ResultHTML holds the current page path, so each rebuild, and the
' closing of the form, can delete the old page. OwnerForm is reached late-bound and must expose
' MyOptions and SaveOptions.
Imports Interfaces
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO


Public Class PreviewEditor
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IEditor

    Private DocumentValue As IDocument
    ''' <summary>
    ''' Path of the page now shown; it stays empty until the first build, and the delete steps test
    ''' for that.
    ''' </summary>
    Private m_ResultHTML As String = ""
    Private m_RecentFiles As RecentFiles
    ''' <summary>
    ''' Passed to the stylesheet as the text of the Boolean and written back to the options when the
    ''' form closes.
    ''' </summary>
    Private ShowStartPage As Boolean

    Public Event OpenFile(ByVal FileName As String)

    Private UltraToolbarManagerValue As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Private UltraStatusBarValue As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Public OwnerForm As Object

    Public Property Document() As Interfaces.IDocument Implements Interfaces.IEditor.Document
        Get
            Return DocumentValue
        End Get
        Set(ByVal Value As Interfaces.IDocument)
            DocumentValue = Value
        End Set
    End Property

    Public Event DocumentStatusChanged(ByVal DocContentChanged As Boolean) Implements Interfaces.IEditor.DocumentStatusChanged

    Private Sub LoadRecentFiles()
        LoadRecentFiles(True)
    End Sub

    ''' <summary>
    ''' When incrementLastTipShown is False the same tip stays on screen, as when only the show-page
    ''' option is toggled.
    ''' </summary>
    Private Sub LoadRecentFiles(ByVal incrementLastTipShown As Boolean)
        Try
            Dim lastTip As Integer
            m_RecentFiles = New RecentFiles
            m_RecentFiles.autoSave = True
            m_RecentFiles.limit = 5
            ' Writes a recent-files file on first run so that XPathDocument has something to read.
            If Not File.Exists(m_RecentFiles.getRecentFilePath) Then m_RecentFiles.write()
            Dim doc As XPathDocument = New XPathDocument(m_RecentFiles.getRecentFilePath)
            ' GetTempFileName creates an empty file, and ".html" is added to form a second name.
            ' Both files must be deleted later, which is why the deletes strip the last five
            ' characters.
            Dim strResult As String = IO.Path.GetTempFileName + ".html"
            Dim xslt As XslTransform = New XslTransform
            xslt.Load(Application.StartupPath + "\Data\StartPage.xsl")
            Dim args As XsltArgumentList = New XsltArgumentList
            args.AddParam("examplesPath", "", Application.StartupPath + "\Tutorial\")
            args.AddParam("basePath", "", Application.StartupPath + "\Data\")
            args.AddParam("displayStartPage", "", CStr(ShowStartPage))
            lastTip = OwnerForm.MyOptions.LastTipShown
            If incrementLastTipShown Then
                lastTip += 1
                ' The counter wraps: 999 becomes 1000 and stays, while 1000 becomes 1001 and then
                ' 1.
                If lastTip > 1000 Then lastTip = 1
            End If
            ' Saved before the transform, so the tip advances even if the page build later fails.
            OwnerForm.MyOptions.LastTipShown = lastTip
            OwnerForm.SaveOptions()
            args.AddParam("showTip", "", lastTip)
            Using writer As XmlTextWriter = New XmlTextWriter(strResult, Nothing)
                xslt.Transform(doc, args, writer, New XmlUrlResolver)
                ' The page before and the empty temp file its name was made from are not needed any more.
                If m_ResultHTML <> "" Then File.Delete(m_ResultHTML) : File.Delete(m_ResultHTML.Remove(m_ResultHTML.Length - 5))
                m_ResultHTML = strResult


                WBStartPage.Navigate(m_ResultHTML)

            End Using
        Catch ex As Exception
            ' Errors go to the host through ErrorOcurred instead of being thrown.
            RaiseEvent ErrorOcurred(ex, Nothing)
        End Try
    End Sub

    Public Function LoadDocument(ByVal FileName As String) As Boolean Implements Interfaces.IEditor.LoadDocument
        Try
            ' Only this exact name builds the page; any other name just sets the document name and
            ' the window title.
            If FileName = "Start Page" Then
                ShowStartPage = OwnerForm.MyOptions.ShowStartPage
                LoadRecentFiles()
            End If
            DocumentValue = New Interfaces.Document
            With DocumentValue
                .FullFilename = FileName
            End With
            Me.Text = FileName
            Return True
        Catch ex As Exception
            ' After the error is reported the function falls through and returns the default
            ' False.
            RaiseEvent ErrorOcurred(ex, Nothing)
        End Try
    End Function

    Public Function NewDocument(ByVal FileName As String) As Boolean Implements Interfaces.IEditor.NewDocument
    End Function

    Public Function SaveDocument(Optional ByVal SaveQuestion As Boolean = True) As Boolean Implements Interfaces.IEditor.SaveDocument
    End Function


    Public Property Title() As String Implements Interfaces.IEditor.Title
        Get
            Return ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Sub ToolClick(ByVal Tool As Infragistics.Win.UltraWinToolbars.ToolBase) Implements Interfaces.IEditor.ToolClick
        ' Only the Close tool is handled; other keys are ignored.
        Select Case Tool.Key
            Case "mnuClose"
                Me.Close()
        End Select
    End Sub

    Public Property UltraStatusBar() As Infragistics.Win.UltraWinStatusBar.UltraStatusBar Implements Interfaces.IEditor.UltraStatusBar
        Get
            Return UltraStatusBarValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinStatusBar.UltraStatusBar)
            UltraStatusBarValue = Value
        End Set
    End Property


    Public Property UltraToolbarManager() As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager Implements Interfaces.IEditor.UltraToolbarManager
        Get
            Return UltraToolbarManagerValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
            UltraToolbarManagerValue = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        DocumentValue = New Interfaces.Document

    End Sub
    Private Sub WBStartPage_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WBStartPage.Navigating


        Try
            ' Each custom-scheme branch navigates back to m_ResultHTML, which replaces the pending
            ' navigation to a URL the browser cannot load. The option branch rebuilds with the
            ' toggled flag and keeps the same tip, while the tip branch advances it.
            If e.Url.ToString.StartsWith("option://") Then
                ShowStartPage = Not ShowStartPage
                LoadRecentFiles(False)
                WBStartPage.Navigate(m_ResultHTML)
            ElseIf e.Url.ToString.StartsWith("tip://") Then
                LoadRecentFiles()
                WBStartPage.Navigate(m_ResultHTML)
            ElseIf e.Url.ToString.StartsWith("help://") Then
                Dim name As String
                name = e.Url.ToString.Substring(7)
                If name.EndsWith("/") Then name = name.Substring(0, name.Length - 1)
                If name.IndexOf("/#") > 0 Then name = name.Replace("/#", "#")
                WBStartPage.Navigate(m_ResultHTML)
            ElseIf e.Url.ToString.StartsWith("res://") Then
                WBStartPage.Navigate(m_ResultHTML)
            ElseIf Not e.Url.ToString.EndsWith(".html") Then
                e.Cancel = True
                RaiseEvent OpenFile(Replace(Replace(e.Url.AbsolutePath, "%20", " "), "/", "\"))
                LoadRecentFiles(False)
            End If
        Catch ex As Exception
            RaiseEvent ErrorOcurred(ex, Nothing)
        End Try
    End Sub
    Private Sub PreviewEditor_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The Close tool is enabled only while this form is active. UltraToolbarManager must be
        ' set before the form activates.
        UltraToolbarManagerValue.Tools("mnuClose").SharedProps.Enabled = True
    End Sub

    Private Sub PreviewEditor_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        UltraToolbarManagerValue.Tools("mnuClose").SharedProps.Enabled = False
    End Sub

    Private Sub PreviewEditor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Saves the show/hide choice and removes the start page files when the form closes.
        OwnerForm.MYOptions.ShowStartPage = ShowStartPage
        OwnerForm.SaveOptions()
        ' Deletes both the page and the empty temp file its name was built from, as
        ' LoadRecentFiles does on a rebuild.
        If m_ResultHTML <> "" Then File.Delete(m_ResultHTML) : File.Delete(m_ResultHTML.Remove(m_ResultHTML.Length - 5))
    End Sub

    ''' <summary>
    ''' Raised by each Catch block in this class.
    ''' </summary>
    Public Event ErrorOcurred As Interfaces.IEditor.ErrorOcurredEventHandler Implements Interfaces.IEditor.ErrorOcurred
End Class
