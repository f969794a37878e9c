' Starts the main MDI editor window. The constructor shows a splash screen, and the Load handler
' reads the options first, then registers file associations if enabled, appends the startup folder
' to the machine PATH, sets up error reporting, fills the operator, function and script lists into
' either the ribbon or the classic menus, loads help, starts an update check, prepares the
' recent-files list and asks the editor control whether the program may run. An exception that
' reaches Load's outer handler is shown in a message box, and the splash screen is closed either
' way. A file named on the command line is opened by OpenFileFromCommandLine, and
' OpenFileFromCommandLineNextInstance does the same for a collection that holds the arguments
' without the program path.
Imports System.Reflection
Imports System.Resources

Imports System.Threading
Imports System.IO
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports Microsoft.Win32

Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinToolbars

Imports Interfaces

Imports JALVAVEL.Components.ErrorReport

Imports xsl_easy3._0.UpdateManager


Partial Public Class Wrapper

    Inherits System.Windows.Forms.Form

#Region " controls "
    ''' <summary>
    ''' The three list views are created in Wrapper_Load rather than by the designer, and filled
    ''' there by Boxes.
    ''' </summary>
    Public WithEvents lvwFunctions As System.Windows.Forms.ListView
    Public WithEvents lvwOperators As System.Windows.Forms.ListView
    Public WithEvents lvwScripts As System.Windows.Forms.ListView
#End Region

#Region " class variables "
    ''' <summary>
    ''' Filled by LoadOptions at the start of Load; RegisterFiles, ChecksForUpdates and
    ''' ShowStartPage are read from it later in Load.
    ''' </summary>
    Public MyOptions As New xsl_easy3._0.Options
    Private WithEvents tmrStartPage As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Created only when the options ask for update checks, so it stays Nothing otherwise.
    ''' </summary>
    Private WithEvents m_UpdateManager As UpdateManager
    Private WithEvents XSLEasy As XSL_Easy_Control.ctrlXSLEasy
#End Region

#Region " Wrapper Constructor "

    ''' <summary>
    ''' The splash is shown before InitializeComponent so it is visible while the controls are
    ''' built. DoEvents paints it now, because no message loop runs yet. Wrapper_Load closes it.
    ''' </summary>
    Public Sub New()

        ' Set up the splash screen
        splashScreen = New frmSplash(False, My.Application.Info.Version)
        splashScreen.TopMost = True

        splashScreen.Show(Me)
        Application.DoEvents()

        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Ctrl+W closes the active document by passing the toolbar's mnuClose tool to that editor's
    ''' own ToolClick handler.
    ''' </summary>
    Private Sub Wrapper_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.W
                    If Not IsNothing(Me.ActiveMdiChild) Then
                        Dim editor As IEditor
                        ' The implicit conversion requires every MDI child to implement IEditor;
                        ' the editor decides what the close tool does.
                        editor = Me.ActiveMdiChild
                        editor.ToolClick(Me.UltraToolbarsManager1.Tools("mnuClose"))
                    End If

            End Select
        End If
    End Sub

#Region "Registration"
    ' MS CODE THAT HELPS TO REGISTER A NEW FILENAME EXTENTION IN
    ' WINDOWS - ADDED ON 12/12/09 TO HELP MAINTAIN THE ASSOCIATION
    ' BETWEEN XSL-Easy and .XSL
    Public Sub AssociateExtension(ByVal Extension As String, ByVal FileType As String, ByVal Description As String)
        ' Writes a shell association under HKEY_CLASSES_ROOT: the extension key names the file
        ' type, and the file type key gets a description, an open verb, a command line and an
        ' icon. Any exception, such as missing rights to write this hive, is swallowed, so the
        ' association is set only where possible and startup goes on.
        Try

            Dim kExt As Microsoft.Win32.RegistryKey
            Dim kFileType As Microsoft.Win32.RegistryKey

            Dim rootKey As Microsoft.Win32.RegistryKey

            rootKey = Microsoft.Win32.Registry.ClassesRoot

            kExt = rootKey.CreateSubKey(Extension)
            kExt.SetValue("", FileType)


            kFileType = rootKey.CreateSubKey(FileType)
            kFileType.SetValue("", Description)

            Dim kOpen As RegistryKey
            Dim kCommand As RegistryKey
            Dim kstart As RegistryKey
            Dim kIcon As RegistryKey

            ' The file type key is reopened writable because shell and open are created beneath
            ' it.
            kOpen = rootKey.OpenSubKey(FileType, True).CreateSubKey("shell").CreateSubKey("open")
            kOpen.SetValue("", "&Open")


            kCommand = rootKey.OpenSubKey(FileType).OpenSubKey("shell").OpenSubKey("open", True).CreateSubKey("command")
            ' For a program at C:\X\app.exe the command becomes "C:\X\app.exe" "%1"; the quotes
            ' keep paths with spaces as one argument, and the shell puts the opened file's path in
            ' place of %1.
            kCommand.SetValue("", """" & Application.ExecutablePath & """ ""%1""")

            ' Registry key names ignore case, so Shell is the shell key created above; its default
            ' value makes open the default verb.
            kstart = rootKey.OpenSubKey(FileType).OpenSubKey("Shell", True)
            kstart.SetValue("", "open")

            kIcon = rootKey.OpenSubKey(FileType, True).CreateSubKey("DefaultIcon")
            kIcon.SetValue("", Application.ExecutablePath)

        Catch ex As Exception
            ' if any failure.

        End Try
    End Sub
#End Region

#Region "Form Load"
    Private Sub Wrapper_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Must come first, because later steps read MyOptions.
            LoadOptions()

            ' Register .xsl, .xml and .xslt files
            If MyOptions.RegisterFiles Then

                ' .xsl and .xslt both map to the XSL Document type, so the second call writes the
                ' same type key again with the same values.
                AssociateExtension(".xsl", "XSL Document", "XSL Stylesheet")
                AssociateExtension(".xslt", "XSL Document", "XSL Stylesheet")
                AssociateExtension(".xml", "XML Document", "XML Document")
            End If



            ' The trailing backslash is part of the match, so the startup folder is appended only
            ' once across starts. Writing the machine-level variable needs rights to the machine
            ' environment; without them the PATH stays as it is and Load goes on.
            If Not Environment.GetEnvironmentVariable("path", _
                                      EnvironmentVariableTarget.Machine)?.Contains(Application.StartupPath & "\") Then
                ' If the machine PATH comes back as Nothing, the ?. operator yields Nothing, the
                ' If treats it as False, and nothing is written.
                Try
                    ' With a machine PATH of A;B and a startup folder C:\App, the new value is
                    ' A;B;C:\App\.
                    Environment.SetEnvironmentVariable("Path", _
                                                       Environment.GetEnvironmentVariable("path", _
                                                                                          EnvironmentVariableTarget.Machine) & ";" & Application.StartupPath & "\", _
                                                       EnvironmentVariableTarget.Machine)
                Catch ex As Exception
                End Try
            End If

            ' Reports go over HTTP only; mail sending and the local log are switched off.
            ErrorReport = New clsErrorReport
            With ErrorReport
                .Language = clsErrorReport.EnumLanguage.EN
                .ApplicationName = "xsl:easy"
                .ApplicationVersion = My.Application.Info.Version.ToString
                .CompanyName = "DradeVik GmbH"
                .WebRequestURL = "http://bugzilla.dradevik.example/bugReport.php"
                .SendSMTP = False
                .SendHTTP = True
                .WriteLog = False
                .ApplicationIcon = Me.Icon
            End With

            ' Hides the close-windows command in the MDI window list tool.
            CType(UltraToolbarsManager1.Tools("MDIWindowListTool1"), Infragistics.Win.UltraWinToolbars.MdiWindowListTool).DisplayCloseWindowsCommand = MdiWindowListCommandDisplayStyle.None

            ' All three lists share imlBoxes16x16, show as a plain list and allow only one
            ' selected item.
            lvwFunctions = New ListView
            lvwFunctions.SmallImageList = imlBoxes16x16
            lvwFunctions.View = View.List
            lvwFunctions.MultiSelect = False

            lvwOperators = New ListView
            lvwOperators.SmallImageList = imlBoxes16x16
            lvwOperators.View = View.List
            lvwOperators.MultiSelect = False

            lvwScripts = New ListView
            lvwScripts.SmallImageList = imlBoxes16x16
            lvwScripts.View = View.List
            lvwScripts.MultiSelect = False


            ' When the ribbon is visible, the classic main menu is hidden and no longer serves as
            ' the menu bar, and the boxes go into ribbon galleries; otherwise they go into the
            ' classic menus. Both branches fill the three list views the same way.
            If Me.UltraToolbarsManager1.Ribbon.Visible Then
                Me.UltraToolbarsManager1.Toolbars("MainMenu").IsMainMenuBar = False
                Me.UltraToolbarsManager1.Toolbars("MainMenu").Visible = False
                Me.UltraToolbarsManager1.Toolbars("tlbMain").Visible = False

                Dim oBoxes As New Boxes
                oBoxes.CreateOperatorsInRibbon(CType(UltraToolbarsManager1.Tools("Operators"), Infragistics.Win.UltraWinToolbars.PopupGalleryTool))
                oBoxes.CreateOperatorsInListView(lvwOperators)
                oBoxes.CreateFunctionsInRibbon(CType(UltraToolbarsManager1.Tools("Functions"), Infragistics.Win.UltraWinToolbars.PopupGalleryTool))
                oBoxes.CreateFunctionsInListView(lvwFunctions)
                oBoxes.CreateScriptsInRibbon(CType(UltraToolbarsManager1.Tools("Scripts"), Infragistics.Win.UltraWinToolbars.PopupGalleryTool))
                oBoxes.CreateScriptsInListView(lvwScripts)
                oBoxes = Nothing

            Else
                Me.UltraToolbarsManager1.Toolbars("MainMenu").Visible = True
                Me.UltraToolbarsManager1.Toolbars("tlbMain").Visible = True


                Dim oBoxes As New Boxes
                oBoxes.CreateOperatorsInMenu(UltraToolbarsManager1)
                oBoxes.CreateOperatorsInListView(lvwOperators)
                oBoxes.CreateFunctionsInMenu(UltraToolbarsManager1)
                oBoxes.CreateFunctionsInListView(lvwFunctions)
                oBoxes.CreateScriptsInMenu(UltraToolbarsManager1)
                oBoxes.CreateScriptsInListView(lvwScripts)
                oBoxes = Nothing
            End If

            ' Die Hilfe laden.
            m_HelpSupport = New HelpSupport()
            ' Help definitions are read from Data\Def_Help.xml under the program folder.
            m_HelpSupport.LoadHelp(Application.StartupPath & "\Data\Def_Help.xml")

            Dim thisAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Indexing (0) throws if the assembly has no informational version attribute; that
            ' exception reaches the outer Catch and the remaining Load steps are skipped.
            Dim attr As AssemblyInformationalVersionAttribute = _
                                  CType(thisAsm.GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False)(0), System.Reflection.AssemblyInformationalVersionAttribute)

            If MyOptions.ChecksForUpdates Then
                ' The updater gets the informational version string and the assembly revision
                ' number to compare against.
                m_UpdateManager = New UpdateManager("http://updates.example/updates.xml", _
                                                    attr.InformationalVersion, _
                                                    thisAsm.GetName().Version.Revision, True)
                m_UpdateManager.checkOnBackground()
            End If

            m_RecentFiles = New RecentFiles()
            m_RecentFiles.autoSave = True
            ' autoSave is on and the limit is set to 5 entries.
            m_RecentFiles.limit = 5

            ' An initial recent-files file is written when none exists at its path, before the
            ' list is refreshed from it.
            If Not File.Exists(m_RecentFiles.getRecentFilePath) Then
                m_RecentFiles.write()
            End If

            RecentFiles_Refresh()

            Dim _XSLEasy As New XSL_Easy_Control.ctrlXSLEasy("xsl:easy 3.0")
            ' If the editor control reports that it cannot run, the window is closed.
            If Not _XSLEasy.CanRun Then
                Me.Close()
            End If

            ' The buy menu item is shown only for trial copies.
            If _XSLEasy.isTrial Then
                UltraToolbarsManager1.Tools("mnuBuyEasy").SharedProps.Visible = True
            Else
                UltraToolbarsManager1.Tools("mnuBuyEasy").SharedProps.Visible = False

            End If
            _XSLEasy = Nothing


            ' Try to open XSL or XML file from command line.
            Dim sCommands() As String
            ' Index 0 holds the program path, so a length above 1 means at least one argument was
            ' passed.
            sCommands = Environment.GetCommandLineArgs()

            If sCommands.Length > 1 Then
                If Not OpenFileFromCommandLine(sCommands) Then
                    If MyOptions.ShowStartPage Then
                        ' The start page is wanted only when no file was opened; the timer's Tick
                        ' comes about 100 ms later, after Load has returned and the message loop
                        ' runs.
                        tmrStartPage.Interval = 100
                        tmrStartPage.Start()
                    End If
                End If
            Else
                If MyOptions.ShowStartPage Then
                    tmrStartPage.Interval = 100
                    tmrStartPage.Start()
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "xsl:easy Error")
        Finally
            ' Runs whether Load succeeded or failed, so the splash never stays open.
            If Not IsNothing(splashScreen) Then
                splashScreen.Close()
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns True only when an existing .xml, .xsl or .xslt file was opened. The first argument
    ''' is tried as a full path; if no such file exists, all arguments are joined with single spaces
    ''' to rebuild an unquoted path the shell split apart, e.g. C:\My and Docs\a.xsl become C:\My
    ''' Docs\a.xsl. If neither exists, the name is cleared and False is returned.
    ''' </summary>
    Private Function OpenFileFromCommandLine(ByVal sCommandLines() As String) As Boolean
        Try
            Dim Filename As String
            Filename = ""

            If Not File.Exists(sCommandLines(1)) Then

                ' Dateinamen selbst zusammensetzen..
                For i As Integer = 1 To sCommandLines.Length - 1
                    Filename = Filename & sCommandLines(i) & " "

                Next
                Filename = RTrim(Filename)

                ' Falls die Datei noch immer nicht gefunden werden kann,
                ' ist der Filename nutzlos =>
                If Not File.Exists(Filename) Then
                    Filename = ""
                End If
            Else
                Filename = sCommandLines(1)

            End If

            ' Wenn irgendein Filename gefunden werden konnte: Öffnen..
            If Filename <> "" Then
                ' A name relative to the current folder is made full before an editor changes that folder.
                Filename = Path.GetFullPath(Filename)
                ' The extension is lowercased first, so A.XSLT matches as well; .xml opens an XML
                ' document editor and .xsl or .xslt an XSL document editor.
                Select Case System.IO.Path.GetExtension(FileName).ToLower
                    Case ".xml"
                        Dim oXmlBase As New XMLDocument(Me)

                        oXmlBase.OpenDocument(FileName)
                        Return True
                    Case ".xsl", ".xslt"
                        Dim oDoc As New Document(Me)
                        oDoc.OpenDocument(Filename)
                        Return True
                    Case Else
                        ' Any other extension returns False, and Load then shows the start page if
                        ' enabled.
                        Return False
                End Select

            Else
                Return False
            End If

        Catch ex As Exception
            ' Any exception while opening is swallowed and counted as not opened.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same logic as OpenFileFromCommandLine, but the collection must hold only the arguments, so
    ''' the path starts at index 0 instead of 1. An empty collection makes the index throw, which
    ''' returns False.
    ''' </summary>
    Public Function OpenFileFromCommandLineNextInstance(ByVal sCommandLines As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        Try
            Dim Filename As String
            Filename = ""

            If Not File.Exists(sCommandLines(0)) Then

                ' Dateinamen selbst zusammensetzen..
                For i As Integer = 0 To sCommandLines.Count - 1
                    Filename = Filename & sCommandLines(i) & " "

                Next
                Filename = RTrim(Filename)

                ' Falls die Datei noch immer nicht gefunden werden kann,
                ' ist der Filename nutzlos =>
                If Not File.Exists(Filename) Then
                    Filename = ""
                End If
            Else
                Filename = sCommandLines(0)

            End If

            ' Wenn irgendein Filename gefunden werden konnte: Öffnen..
            If Filename <> "" Then
                ' Makes a relative name full before an editor can change the current folder.
                Filename = Path.GetFullPath(Filename)
                Select Case System.IO.Path.GetExtension(FileName).ToLower
                    Case ".xml"
                        Dim oXmlBase As New XMLDocument(Me)

                        oXmlBase.OpenDocument(FileName)
                        Return True
                    Case ".xsl", ".xslt"
                        Dim oDoc As New Document(Me)
                        oDoc.OpenDocument(Filename)
                        Return True
                    Case Else
                        Return False
                End Select
            Else
                Return False
            End If

        Catch ex As Exception
            ' Exceptions return False here as well, so the caller only sees whether a file was
            ' opened.
            Return False
        End Try
    End Function

End Class
