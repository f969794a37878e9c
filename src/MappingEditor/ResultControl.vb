' Hosts a transform result for the mapping editor, shown either as raw text in a text box or
' rendered in an embedded web browser, with an Infragistics toolbar over both. The owning editor
' feeds content in through TextContent and BrowserURL, and the toolbar's Save, Transform and
' Export buttons are passed back to it as events. The view toggle swaps which of the text box or
' the browser sits in front. The Find button, tooltips and icons are kept in step with that
' choice.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinToolbars
Imports SHDocVw

Friend Class ResultControl

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Keeps a reference to the owning editor and sets the starting zoom level after the designer
    ''' has built the child controls.
    ''' </summary>
    Public Sub New(ByRef Parent As MappingEditor)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _MyParent = Parent

        m_iCurResultZoom = 3
    End Sub


    ''' <summary>
    ''' Raised from the toolbar click handler; the host performs the actual transform, save or
    ''' export.
    ''' </summary>
    Public Event TransformRequest()
    Public Event SaveResultToLocalRequest()
    Public Event WriteToTargetAdapter()
    Private m_iCurResultZoom As Integer
    Private _MyParent As MappingEditor
#Region "Public Properties"

    Friend Property XSLName() As String
        Get
            Return XSLNameValue
        End Get
        Set(ByVal Value As String)
            XSLNameValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a URL updates the toolbar state and navigates the browser.
    ''' </summary>
    Friend Property BrowserURL() As String
        Get
            Return BrowserURLValue
        End Get
        Set(ByVal Value As String)
            BrowserURLValue = Value
            ' When the browser already reports a location equal to Value, the property exits here,
            ' so the URL is stored but there is no navigation or toolbar update. A different
            ' location, or none at all, falls through to the code below.
            If (Not WebBrowser1.LocationURL Is Nothing) AndAlso WebBrowser1.LocationURL <> Value Then

            ElseIf Not WebBrowser1.LocationURL Is Nothing Then
                Exit Property
            End If
            Dim Tools As RootToolsCollection = UltraToolbarsManagerResult.Tools
            ' A blank page disables Save, Find and the view toggle, because there is no result to
            ' act on.
            If Value = "about:blank" Then
                Tools.Item("btnSaveResult").SharedProps.Enabled = False
                Tools.Item("btnResultView").SharedProps.Enabled = False
                Tools.Item("Find").SharedProps.Enabled = False
            Else
                Tools.Item("btnSaveResult").SharedProps.Enabled = True
                Tools.Item("Find").SharedProps.Enabled = True

                ' A PDF result, for example "out.pdf", keeps Save and Find enabled but disables
                ' the source view toggle.
                If System.IO.Path.GetExtension(Value) = ".pdf" Then
                    Tools.Item("btnResultView").SharedProps.Enabled = False

                Else
                    Tools.Item("btnResultView").SharedProps.Enabled = True
                End If
            End If
            Tools = Nothing
            WebBrowser1.Navigate(Value)
        End Set
    End Property
    Friend Property TextContent() As String
        Get
            Return txtResult.Text
        End Get
        Set(ByVal Value As String)
            ' Skips the assignment when the text is unchanged, so the text box is left untouched.
            If txtResult.Text <> Value Then
                txtResult.Text = Value
            End If
        End Set
    End Property
    Friend Enum InfoContainer
        TextBox
        Browser
    End Enum
    ''' <summary>
    ''' Reports TextBox whenever the text box is visible; otherwise it assumes the browser is the
    ''' view in front.
    ''' </summary>
    Friend ReadOnly Property VisibleIs() As InfoContainer
        Get
            If txtResult.Visible Then Return InfoContainer.TextBox Else Return InfoContainer.Browser
        End Get
    End Property

    Friend Property GenerateReportButtonVisible() As Boolean
        Get
            Return UltraToolbarsManagerResult.Tools.Item("btnGenerateReport").SharedProps.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Showing the report button disables the view toggle, and hiding it enables the toggle
            ' again, so the two are never active together.
            UltraToolbarsManagerResult.Tools.Item("btnGenerateReport").SharedProps.Visible = Value
            UltraToolbarsManagerResult.Tools.Item("btnResultView").SharedProps.Enabled = Not Value
        End Set
    End Property
    Friend Property WriteToAdapterButtonEnabled() As Boolean
        Get
            Return UltraToolbarsManagerResult.Tools.Item("mnuWriteToAdapter").SharedProps.Enabled
        End Get
        Set(ByVal Value As Boolean)
            UltraToolbarsManagerResult.Tools.Item("mnuWriteToAdapter").SharedProps.Enabled = Value

        End Set

    End Property
#End Region

#Region "Private vars"
    Private XSLNameValue As String
    Private BrowserURLValue As String
#End Region


    Private Sub ResultControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Starts on a blank page so that the browser reports a location before any result is
        ' assigned.
        WebBrowser1.Navigate("about:blank")
        Dim Tools As RootToolsCollection = UltraToolbarsManagerResult.Tools
        Tools.Item("btnSaveResult").SharedProps.ToolTipText = "Save Result Document "
        Tools.Item("btnResultTransform").SharedProps.ToolTipText = "Transform"
        Tools.Item("mnuWriteToAdapter").SharedProps.ToolTipText = "Export To Target Adapter"
        Tools = Nothing
        ' The tooltip names the view that a click will switch to, which matches the toggle logic
        ' in the click handler.
        If Not txtResult.Visible Then
            Me.UltraToolbarsManagerResult.Tools.Item("btnResultView").SharedProps.ToolTipText = "View Source"
        Else
            Me.UltraToolbarsManagerResult.Tools.Item("btnResultView").SharedProps.ToolTipText = "Browse"

        End If

    End Sub

    Private Sub UltraToolbarsManagerResult_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManagerResult.ToolClick
        Select Case e.Tool.Key
            Case "btnSaveResult"
                RaiseEvent SaveResultToLocalRequest()
            Case "Find"
                WebBrowser1.ExecWB(OLECMDID.OLECMDID_FIND, OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, Nothing, Nothing)
            Case "btnResultTransform"
                RaiseEvent TransformRequest()
            Case "btnResultView"
                ' Switching to the source text disables Find, because ExecWB searches only the
                ' browser's document.
                If Not txtResult.Visible Then
                    With UltraToolbarsManagerResult.Tools.Item("btnResultView").SharedProps
                        .ToolTipText = "Browse"
                        .AppearancesSmall.Appearance.Image = 10
                    End With
                    Me.UltraToolbarsManagerResult.Tools.Item("Find").SharedProps.Enabled = False
                    txtResult.Visible = True
                    txtResult.BringToFront()

                Else
                    With UltraToolbarsManagerResult.Tools.Item("btnResultView").SharedProps
                        .ToolTipText = "View Source"
                        .AppearancesSmall.Appearance.Image = 9
                    End With
                    Me.UltraToolbarsManagerResult.Tools.Item("Find").SharedProps.Enabled = True
                    txtResult.Visible = False
                    ' Returning to the browser view re-enables Find and brings the rendered page
                    ' back in front of the text box.
                    WebBrowser1.BringToFront()

                End If
            Case "mnuWriteToAdapter"
                RaiseEvent WriteToTargetAdapter()

        End Select
    End Sub


End Class
