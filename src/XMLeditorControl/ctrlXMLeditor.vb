Imports System.Drawing
Imports System.Xml
Imports System.IO

Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class ctrlXMLeditor
    Inherits System.Windows.Forms.UserControl

    Public Const VK_CAPITAL As Integer = &H14       '  CAPS LOCK Key
#Region " Module Constants "

#Region " XALAN "

    ''' <summary>
    ''' Only the file name. The constructor builds the full path beside the executable.
    ''' </summary>
    Friend Const XALAN_TRANSFORMATION_FILE As String = "xalan.jar"
    Private _TempPath As String

#End Region

#End Region

#Region " Events for ctrlXMLeditor "

    Public Event ErrorOccured As ErrorOccuredEventHandler
    Public Event TextWasChanged As TextWasChangedEventHandler
    Public Event CursorPosition_Changed As CursorPosition_ChangedEventHandler

#End Region

#Region " Module Control Fields "

    ''' <summary>
    ''' A Visual Basic Collection, so its items are numbered from 1; the constructor creates it
    ''' empty.
    ''' </summary>
    Private BreakPointsLines As Collection
    Private TraceRectangleColor As Color = Color.Orange '  == The color of the rectangle showing where we are during the transformation process!
    Private BreakPointColor As Color = Color.Brown
    Private LineByTracing As Integer = 0
    Private WaitingForTransformation As Integer
    Private Req_StartPos As Integer
    Private Req_EndPos As Integer
    Private XSLTextChanged As Boolean = False
    Private AskColouring As Boolean = False
    Private ShowMessage As Boolean = True

    Private XSLError As Boolean = False
    Private DoNotRaise As Boolean = False
    Private IndentEnabled As Boolean
    Private NewIsRunning As Boolean

    Private _AutoIndent As Boolean
    Private TimerTicked As Boolean
    Private ToolbarVisible As Boolean

#End Region

#Region " Module Visual Fields (Colours) "

    Private _TextColouring As Boolean = False
    Private _Elements As Color
    Private _Attributes As Color
    Private _InnerText As Color
    Private _Cdata As Color
    Private _Instruction As Color
    Private _Comment As Color
    Private _Bracket As Color
    Private _Quote As Color
    Private _DTDSection As Color
    Private _XSLInstruction As Color

#End Region

    Private ActiveLineText As String

#Region " Module Variables for Xalan "

    Private XALAN_FullPathAndFile As String
    Private _Xalan_AdditionalParams As String

#End Region

    Private _XSLprefix As String

    Private _XSLFOSupport As Boolean = False
    Private _XSLFOprefix As String

    Private SelectedTextFromKeyDown As String
    Private MouseDownPoint As Point

    ''' <summary>
    ''' Holds the instruction definitions that the member lists draw on. FillListBoxWithAttributes
    ''' scans it in order and uses only the first node whose name matches, so a later node with a
    ''' duplicate name is never consulted.
    ''' </summary>
    Private XSLInstructionsNodeList As XmlNodeList

    ''' <summary>
    ''' An InstalledFontCollection lists the font families installed when it is created, so fonts
    ''' installed afterwards do not appear in it for this control.
    ''' </summary>
    Private Fonts As New System.Drawing.Text.InstalledFontCollection
    Private FontItem As FontFamily

    Private _Style As EditorStyle

    Private _InputXML As New XmlDocument
    Private Processor As ProcessorType

    Private syntaxEditorFont As System.Drawing.Font
    ''' <summary>
    ''' Rebuilt from "" on every quick-help tick out of the characters between the nearest delimiter
    ''' and the caret. It is the prefix filter for the list and also the test that hides a list
    ''' whose only entry is already fully typed; typing "&lt;/xs" makes it "xs".
    ''' </summary>
    Private IntellisenseText As String = ""

    ''' <summary>
    ''' Created first in InitializeComponent so that ImageList1, timQuickHelp and imlMemberList can
    ''' be built with it as their owner.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Ticks every 60 ms. Its Tick handler stops it before anything else, so each Start gives at
    ''' most one tick and one quick-help pass.
    ''' </summary>
    Friend WithEvents timQuickHelp As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The context menu's sixteen entries, separators included, are ordered by the Index values set
    ''' in InitializeComponent, from 0 for Transform to 15 for View Mapping.
    ''' </summary>
    Friend WithEvents mnuXSLedit As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuValidate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIndent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTransform As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeparator3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewMapping As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTestWellFormedness As System.Windows.Forms.MenuItem

    Public WithEvents SyntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor
    ''' <summary>
    ''' Image 0 is keyed element.ico and image 1 attribute.ico. The quick-help code creates
    ''' closing-element items with image index 0 and attribute items with index 1, so the order of
    ''' these images must stay as it is.
    ''' </summary>
    Friend WithEvents imlMemberList As System.Windows.Forms.ImageList

    Private _Status As modEditor.Status

    Private _XSLTvalidation As XSLT_Validation
    ''' <summary>
    ''' Reset to SHOW_NOTHING at the start of each tick, then set to one of the SHOW_ codes by the
    ''' leftward scan. The later branches of the same tick read it to choose which list to build, so
    ''' between ticks it only reflects the last scan.
    ''' </summary>
    Friend ShowListBox As Integer = SHOW_NOTHING
    Friend pressedBackSpace As Boolean = False
    Friend keyUpOrDownPressed As Boolean = False

    Private PathToXMLLexervalue As String = ""

    Private m_iIndentation As Integer
    Private m_eIndentChar As E_IndentCharacters
    Private m_DisplayedTabWidth As Integer
    Friend pressedEnter As Boolean = False

    Private m_lastCarePosition As Integer

    Private SelectionWatcherThread As Threading.Thread

    Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Friend Declare Function SetCursorPos Lib "user32" (ByVal x As Integer, ByVal y As Integer) As Integer
    Friend Declare Sub mouse_event Lib "user32.dll" (ByVal dwFlags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal cButtons As Integer, ByVal dwExtraInfo As IntPtr)


    ''' <summary>
    ''' Win32 edit-control message ids, sent through SendMessageLong.
    ''' </summary>
    Const EM_LINEFROMCHAR = &HC9
    Const EM_LINEINDEX = &HBB
    Const EM_LINELENGTH = &HC1

    Const ATTRIBUTETYPE As String = "#Attribute"

    ''' <summary>
    ''' Distinct codes for what the list box should offer. 0 means nothing is shown.
    ''' </summary>
    Const SHOW_NOTHING As Integer = 0
    Const SHOW_STATEMENTS As Integer = 1
    Const SHOW_ATTRIBUTES As Integer = 2
    Const SHOW_CLOSEELEMENT As Integer = 3

    ''' <summary>
    ''' mouse_event flags. LEFTDOWN followed by LEFTUP makes one left click.
    ''' </summary>
    Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
    Const MOUSEEVENTF_LEFTUP As Integer = &H4

    Private Const REFRESHINGRATE As Integer = 3
    Private Const MAXXALANWAITING As Integer = 60000 ' 1 Minute


#Region " Constructor "

    ''' <summary>
    ''' Builds the control and applies its defaults. Any exception is shown in a message box
    ''' instead of being thrown, so the control is still created, possibly with only part of its
    ''' defaults set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Dim XalanJarPath As String

        ' InitializeComponent is also inside the Try, so a failure while building the child
        ' controls is only reported, and every default after it is skipped.
        Try
            InitializeComponent()

            ' NewIsRunning stays True while the defaults below are applied and is cleared only
            ' after the last of them.
            NewIsRunning = True
            SetEnvironment()
            modMLS.LoadDefaultWords()
            ' Each new control overwrites this, so it always refers to the most recently
            ' constructed editor.
            modEditor.ClassEditorInstance = Me
            modMLS._Language = "EN"
            modMLS._Language_File = ""
            InitTemp()
            FillListBoxWithXSLInstructions("")
            ' Assigned through the field rather than the Style property, so setting this default
            ' runs none of the property's code.
            _Style = EditorStyle.XSLT_editor

            ' Default highlighting colours. They stay unused while _TextColouring is False.
            _Elements = Color.Olive
            _Attributes = Color.Red
            _InnerText = Color.Black
            _Cdata = Color.Violet
            _Instruction = Color.Brown
            _Comment = Color.Gray
            _Bracket = Color.Blue
            _Quote = Color.DarkBlue
            _DTDSection = Color.CadetBlue
            _XSLInstruction = Color.Purple

            BreakPointsLines = New Collection
            RaiseEvent UndoneItemCountChanged(0)

            ' MSXML is the default processor. Xalan is used only when a caller selects it.
            UsedProcessor = ProcessorType.Microsoft_MSXML
            WaitForXALANTransform = 1500
            _TextColouring = False

            ' The jar is looked for in a "Xalan Java" folder beside the executable. When it is
            ' missing, XALAN_FullPath is not assigned here.
            XalanJarPath = Path.GetDirectoryName(Application.ExecutablePath) & "\Xalan Java\xalan.jar"
            If File.Exists(XalanJarPath) Then
                XALAN_FullPath = XalanJarPath
            End If

            ' Default namespace prefixes for XSLT and XSL-FO instructions.
            XSLprefix = "xsl"
            XSLFOprefix = "fo"
            ' -1 marks that no start or end position has been requested yet.
            Req_StartPos = -1
            Req_EndPos = -1
            NewIsRunning = False
            ' Assigned after NewIsRunning is cleared. An exception in any earlier statement skips
            ' this line, and the field keeps its default value.
            _XSLTvalidation = XSLT_Validation.Intern
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing components also disposes the timer and image lists created with it in
        ' InitializeComponent.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlXMLeditor))
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuXSLedit = New System.Windows.Forms.ContextMenu()
        Me.mnuTransform = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.MenuItem()
        Me.mnuTestWellFormedness = New System.Windows.Forms.MenuItem()
        Me.mnuValidate = New System.Windows.Forms.MenuItem()
        Me.mnuIndent = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator2 = New System.Windows.Forms.MenuItem()
        Me.mnuUndo = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator3 = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuCut = New System.Windows.Forms.MenuItem()
        Me.mnuPaste = New System.Windows.Forms.MenuItem()
        Me.mnuDelete = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator4 = New System.Windows.Forms.MenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem()
        Me.mnuSeparator5 = New System.Windows.Forms.MenuItem()
        Me.mnuViewMapping = New System.Windows.Forms.MenuItem()
        Me.timQuickHelp = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SyntaxEditor = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.imlMemberList = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'mnuXSLedit
        '
        Me.mnuXSLedit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTransform, Me.mnuSeparator1, Me.mnuTestWellFormedness, Me.mnuValidate, Me.mnuIndent, Me.mnuSeparator2, Me.mnuUndo, Me.mnuSeparator3, Me.mnuCopy, Me.mnuCut, Me.mnuPaste, Me.mnuDelete, Me.mnuSeparator4, Me.mnuSelectAll, Me.mnuSeparator5, Me.mnuViewMapping})
        '
        'mnuTransform
        '
        Me.mnuTransform.Index = 0
        Me.mnuTransform.Text = "Transform"
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Index = 1
        Me.mnuSeparator1.Text = "-"
        '
        'mnuTestWellFormedness
        '
        Me.mnuTestWellFormedness.Index = 2
        Me.mnuTestWellFormedness.Text = "Check Well-Formed"
        '
        'mnuValidate
        '
        Me.mnuValidate.Index = 3
        Me.mnuValidate.Text = "Validate"
        '
        'mnuIndent
        '
        Me.mnuIndent.Index = 4
        Me.mnuIndent.Text = "Indent"
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Index = 5
        Me.mnuSeparator2.Text = "-"
        '
        'mnuUndo
        '
        Me.mnuUndo.Index = 6
        Me.mnuUndo.Text = "Undo"
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Index = 7
        Me.mnuSeparator3.Text = "-"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 8
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 9
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 10
        Me.mnuPaste.Text = "&Paste"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 11
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuSeparator4
        '
        Me.mnuSeparator4.Index = 12
        Me.mnuSeparator4.Text = "-"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 13
        Me.mnuSelectAll.Text = "Select All"
        '
        'mnuSeparator5
        '
        Me.mnuSeparator5.Index = 14
        Me.mnuSeparator5.Text = "-"
        '
        'mnuViewMapping
        '
        Me.mnuViewMapping.Index = 15
        Me.mnuViewMapping.Text = "View Mapping"
        '
        'timQuickHelp
        '
        Me.timQuickHelp.Interval = 60
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SyntaxEditor)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 376)
        Me.Panel1.TabIndex = 36
        '
        'SyntaxEditor
        '
        Me.SyntaxEditor.AllowDrop = True
        Me.SyntaxEditor.BracketHighlightingVisible = True
        Me.SyntaxEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Document1.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Me.SyntaxEditor.Document = Document1
        Me.SyntaxEditor.LineNumberMarginVisible = True
        Me.SyntaxEditor.Location = New System.Drawing.Point(0, 0)
        Me.SyntaxEditor.Name = "SyntaxEditor"
        Me.SyntaxEditor.Size = New System.Drawing.Size(632, 376)
        Me.SyntaxEditor.TabIndex = 37
        '
        'imlMemberList
        '
        Me.imlMemberList.ImageStream = CType(resources.GetObject("imlMemberList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlMemberList.TransparentColor = System.Drawing.Color.Transparent
        Me.imlMemberList.Images.SetKeyName(0, "element.ico")
        Me.imlMemberList.Images.SetKeyName(1, "attribute.ico")
        '
        'ctrlXMLeditor
        '
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctrlXMLeditor"
        Me.Size = New System.Drawing.Size(632, 376)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
