' Loads an XML help map and opens topics from a help file through Windows Forms Help. LoadHelp
' must run first: it parses the map, and GetHelpNamespace resolves the help file path from the
' Help element's file attribute. Until that yields a path, both DisplayHelp overloads do nothing.
' The enum overload turns a section number into a topic file through the map's Section elements,
' while the string overload takes a topic name directly; both treat an empty name as the table of
' contents and "???" as no help. Errors while showing help are swallowed.
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms

Friend Class HelpSupport

#Region " Declarations "

    ''' <summary>
    ''' Full path of the help file; while it is empty both DisplayHelp overloads return at once.
    ''' </summary>
    Friend m_sHelpNamespace As String = ""
    Private m_objXmlHelp As System.Xml.XmlDocument
    Private m_sXmlHelpFilename As String
    ''' <summary>
    ''' Only stored and returned by CurrentHelpSection; nothing in this class reads it to pick a
    ''' topic.
    ''' </summary>
    Private m_eCurHelpSection As E_HelpSection

#End Region

    ''' <summary>
    ''' Each value's number is matched against the id attribute of a Section element in the help
    ''' map, so numbers must agree with the map. The explicit values leave 5, 25 and 49 unused, and
    ''' eNone shares 0 with eTableOfContents, so passing eNone opens the table of contents.
    ''' </summary>
    Friend Enum E_HelpSection
        eTableOfContents
        eIndex
        eSearch
        eAboutTheManual
        eApbs01
        eApbs02 = 6
        eAssociateView
        eAssociations
        eBoolean
        eBooleanFunctions
        eCeiling
        eCommandReference
        eConcat
        eConditions
        eConstants
        eContains
        eCount
        eDisplayView
        eEditView
        eFloor
        eFunctions
        eGettingStarted
        eGraphicallyCreatingStylesheets
        eHowToRunATransformation
        eInstallation = 26
        eIntroduction
        eLast
        eLegend
        eMainWindow
        eManuallyCreatingStylesheets
        MappingEditor
        eName
        NestedSectionLevel2
        NodeSetFunctions
        NodeView
        NormalizeSpace
        eNot
        eNumber
        eNumberFunctions
        eOperators
        eNumber_Functions
        ePosition
        eProperties
        eRegistration
        eResultDocument
        eRound
        eRunningTransformations
        eSection1 = 50
        eSection2
        eSourceDocument
        eStartsWith
        eString
        eStringFunctions
        eStringLength
        eStylesheet
        eSubstring
        eSubstringAfter
        eSubstringBefore
        eSum
        eSystemRequirements
        eTargetDocument
        eTranslate
        eTutorial
        eUsingYourOwnXsltProcessor
        WhoShouldReadThisManual
        eWritingCustomMsxsmlExtensions
        eXpathFunctions
        eXpathOperators
        eXslProperties
        sMessagesPreferences
        eOptions_TextEditor
        eNone = 0
    End Enum

    '---------------------------------------------------------------------------------------
    ' Class constructor
    '---------------------------------------------------------------------------------------
    Public Sub New()
        m_objXmlHelp = Nothing
    End Sub

    Friend Property CurrentHelpSection() As E_HelpSection

        Get
            CurrentHelpSection = m_eCurHelpSection
        End Get

        Set(ByVal Value As E_HelpSection)
            m_eCurHelpSection = Value
        End Set

    End Property

    '---------------------------------------------------------------------------------------
    ' Procedure : LoadHelp
    ' Purpose   : Load the specified help file, and set cshelp namespace
    '---------------------------------------------------------------------------------------
    Friend Function LoadHelp(ByVal sDefHelpFileName As String) As Boolean

        Try
            ' Returns True only when the map loads and parses; on failure the map and its filename
            ' are cleared, while m_sHelpNamespace keeps whatever it held before.
            LoadHelp = False
            m_objXmlHelp = New System.Xml.XmlDocument
            m_objXmlHelp.Load(sDefHelpFileName)
            m_sXmlHelpFilename = sDefHelpFileName

            ' Set up the namespace
            m_sHelpNamespace = GetHelpNamespace()
            LoadHelp = True

        Catch
            m_objXmlHelp = Nothing
            m_sXmlHelpFilename = ""
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetHelpNamespace
    ' Purpose   : Load the specified help file, and set cshelp namespace
    '---------------------------------------------------------------------------------------
    Private Function GetHelpNamespace() As String

        Try
            If Not m_objXmlHelp.SelectSingleNode("//Help/@file") Is Nothing Then
                ' The help file path is taken relative to the map's folder: a map at
                ' C:\App\help.xml with file='manual.chm' gives C:\App\manual.chm.
                GetHelpNamespace = Path.Combine(Path.GetDirectoryName(m_sXmlHelpFilename), m_objXmlHelp.SelectSingleNode("//Help/@file").Value)
            Else
                GetHelpNamespace = ""
            End If
        Catch
            GetHelpNamespace = ""
        End Try

    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : DisplayHelp
    ' Purpose   : Display help
    '---------------------------------------------------------------------------------------
    Friend Sub DisplayHelp(ByVal objControl As System.Windows.Forms.Control, ByVal sSectionFilename As String)

        Try

            ' Quit if no help file, e.g. not yet loaded
            If m_sHelpNamespace = "" Then Exit Sub

            ' An empty topic name falls back to the table of contents through the enum overload,
            ' and "???" marks a topic with no help.
            If sSectionFilename = "" Then

                DisplayHelp(objControl, E_HelpSection.eTableOfContents)

            ElseIf sSectionFilename = "???" Then

                MsgBox("No help available for current section.", vbExclamation Or vbOKOnly, "")

            Else
                ' Display the Help
                Help.ShowHelp(objControl, m_sHelpNamespace, HelpNavigator.Topic, sSectionFilename)
            End If

        Catch
            ' Don't worry about errors
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : DisplayHelp
    ' Purpose   : Display the help file
    '---------------------------------------------------------------------------------------
    Friend Sub DisplayHelp(ByVal ctl As Control, _
                           ByVal eSection As E_HelpSection)

        Dim sFilename As String = ""

        Try

            ' Quit if no help file, i.e. not yet loaded
            If m_sHelpNamespace = "" Then Exit Sub

            ' Get the relevant filename for the section
            Select Case eSection

                ' The first three sections use the help viewer's own navigators instead of the
                ' map.
                Case E_HelpSection.eTableOfContents
                    Help.ShowHelp(ctl, m_sHelpNamespace, HelpNavigator.TableOfContents)

                Case E_HelpSection.eIndex
                    Help.ShowHelp(ctl, m_sHelpNamespace, HelpNavigator.Index)

                Case E_HelpSection.eSearch
                    Help.ShowHelp(ctl, m_sHelpNamespace, HelpNavigator.Find)

                Case Else
                    ' Concatenating the enum yields its number, so eCeiling looks up
                    ' //Section[@id='11']/@file; with no such entry sFilename stays empty.
                    If Not m_objXmlHelp.SelectSingleNode("//Section[@id='" & eSection & "']/@file") Is Nothing Then
                        sFilename = m_objXmlHelp.SelectSingleNode("//Section[@id='" & eSection & "']/@file").Value
                    End If

                    ' An empty name opens the table of contents and "???" shows a message, the
                    ' same rules as the string overload.
                    Select Case sFilename

                        Case ""
                            DisplayHelp(ctl, E_HelpSection.eTableOfContents)

                        Case "???"
                            MsgBox("No help available for current section.", vbExclamation Or vbOKOnly, "")

                        Case Else
                            Help.ShowHelp(ctl, m_sHelpNamespace, HelpNavigator.Topic, sFilename)

                    End Select

            End Select

        Catch
            ' Don't worry about errors
        End Try

    End Sub


End Class
