' Defines the designer half of the mapping editor form, which hosts a single XSL mapping control
' that fills the form and implements the IEditor document contract. InitializeComponent creates
' that control and an image list from the form's resources, then sizes and titles the form. The
' ForceDocumentType property keeps the form's mode in step with two of the control's settings, the
' destination tree's show-all-nodes flag and full-document XSL creation. Document exposes the
' edited IDocument through the IEditor interface, and Dispose releases the designer component
' container.
Imports System.Xml
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinStatusBar
Imports Interfaces
Imports XSL_Easy_Control
Imports XSL_Easy_Control.modMain
Imports System.Runtime.InteropServices
Imports System.Resources
Imports GUIManager
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports Infragistics.Win.Misc
Imports ActiproSoftware.SyntaxEditor
Imports FindReplace

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MappingEditor
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IEditor

    ''' <summary>
    ''' Hosted mapping control; ForceDocumentType reads and writes its destination-tree and
    ''' full-document settings, so it must exist before that property can change the mode.
    ''' </summary>
    Friend WithEvents CtrlXSLEasy1 As XSL_Easy_Control.ctrlXSLEasy
    ''' <summary>
    ''' Image list whose seven images are loaded from the form's resources and keyed by name in
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents imlDownTab As System.Windows.Forms.ImageList
    Public ListViewFunctions As System.Windows.Forms.ListView
    Public ListViewOperators As System.Windows.Forms.ListView
    Public ListViewScripts As System.Windows.Forms.ListView

    Private MapperSettings As MappingConfiguration

    Public OwnerForm As Object

    '--------------------------------------------------------------------------------

    Private UltraToolbarManagerValue As UltraToolbarsManager

    Private UltraStatusBarValue As UltraStatusBar
    Private UltraDockManagerValue As UltraDockManager

    Private DocumentValue As Interfaces.IDocument
    Private m_bLoadingProgress As Boolean
    '--------------------------------------------------------------------------------

    Private SourceDocument As Interfaces.IDocument
    Private TargetDocument As Interfaces.IDocument

    ''' <summary>
    ''' Backing field for ForceDocumentType; the setter assigns it only after the control's settings
    ''' agree with the requested mode.
    ''' </summary>
    Private ForceDocumentTypeValue As E_ForceDocumentType

    Private eAppProgress As E_AppProgress
    Private TransformSuccess As Boolean
    Private WithEvents ctlResult As ResultControl
    Private ctlStylesheetProperties As StylesheetControl
    '--------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------

    Public Event EditXMLDocument As EditXMLDocumentEventHandler
    Public Event ChangeMDITitle As ChangeMDITitleEventHandler
    Public Event AddRecentFile As AddRecentFileEventHandler
    Public Event DocumentStatusChanged As Interfaces.IEditor.DocumentStatusChangedEventHandler Implements IEditor.DocumentStatusChanged
    '--------------------------------------------------------------------------------

    Public Property ForceDocumentType() As E_ForceDocumentType
        Get
            Return ForceDocumentTypeValue
        End Get
        Set(ByVal Value As E_ForceDocumentType)
            ' A value outside these three cases leaves the stored mode unchanged.
            Select Case Value
                Case E_ForceDocumentType.None
                    ForceDocumentTypeValue = Value
                Case E_ForceDocumentType.InputDriven

                    ' If the control has not been created, an InputDriven request is dropped and
                    ' the previous mode is kept.
                    If Not IsNothing(CtrlXSLEasy1) Then
                        With CtrlXSLEasy1
                            If .DestinationTreeView_ShowAllNodes = True Then
                                ' The flag is read back after writing, and the mode is recorded
                                ' only if the change took. For example, with show-all-nodes True,
                                ' it is set to False, read as False, full-document creation is
                                ' switched off, and the mode becomes InputDriven.
                                .DestinationTreeView_ShowAllNodes = False
                                If .DestinationTreeView_ShowAllNodes = False Then
                                    .XSL_CreateFullDocument = False
                                    ForceDocumentTypeValue = Value
                                End If
                            Else
                                ' Show-all-nodes is already off, so only the mode is recorded and
                                ' XSL_CreateFullDocument is left as it is.
                                ForceDocumentTypeValue = Value
                            End If
                        End With
                    End If
                Case E_ForceDocumentType.OutputDriven
                    ' Mirrors InputDriven: show-all-nodes is turned on, and full-document creation
                    ' is turned on only if the control keeps that flag True.
                    If Not IsNothing(CtrlXSLEasy1) Then
                        With CtrlXSLEasy1
                            If .DestinationTreeView_ShowAllNodes = False Then
                                .DestinationTreeView_ShowAllNodes = True
                                If .DestinationTreeView_ShowAllNodes = True Then
                                    .XSL_CreateFullDocument = True
                                    ForceDocumentTypeValue = Value
                                End If
                            Else
                                ForceDocumentTypeValue = Value
                            End If
                        End With
                    End If
            End Select
        End Set
    End Property

    Public Property Document() As Interfaces.IDocument Implements Interfaces.IEditor.Document
        Get
            Return DocumentValue
        End Get
        Set(ByVal value As Interfaces.IDocument)
            ' Only the reference is stored here; no event is raised and the control is not
            ' updated.
            DocumentValue = value
        End Set
    End Property

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block lets the base form dispose even if disposing the component container
        ' throws.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MappingEditor))
        Me.CtrlXSLEasy1 = New XSL_Easy_Control.ctrlXSLEasy(CStr(True))
        Me.imlDownTab = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'CtrlXSLEasy1
        '
        Me.CtrlXSLEasy1.ActiveTreeView = XSL_Easy_Control.modMain.ActTreeView.eDestTree
        Me.CtrlXSLEasy1.CollapseSidePanelsBeforeSwitch = False
        Me.CtrlXSLEasy1.ConfigureAdapterVisible = True
        Me.CtrlXSLEasy1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CtrlXSLEasy1.DataSource = XSL_Easy_Control.modMain.DType.xDoc
        Me.CtrlXSLEasy1.DestinationPanel_Collapsed = False
        Me.CtrlXSLEasy1.DestinationTreeView_ShowAllNodes = False
        Me.CtrlXSLEasy1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlXSLEasy1.Indent = False
        Me.CtrlXSLEasy1.LicenseTermsPath = ""
        Me.CtrlXSLEasy1.Location = New System.Drawing.Point(0, 0)
        Me.CtrlXSLEasy1.MediaType = "text/xml"
        Me.CtrlXSLEasy1.Name = "CtrlXSLEasy1"
        Me.CtrlXSLEasy1.Output_Encoding = XSL_Easy_Control.modMain.Encoding.UTF8
        Me.CtrlXSLEasy1.Output_Metod = XSL_Easy_Control.modMain.Metod.xml
        Me.CtrlXSLEasy1.PanelDestination_Status = XSL_Easy_Control.modMain.ActivIs.collapsed_green
        Me.CtrlXSLEasy1.PanelSource_Status = XSL_Easy_Control.modMain.ActivIs.collapsed_green
        Me.CtrlXSLEasy1.ScriptFunctionsActive = False
        Me.CtrlXSLEasy1.ShowGrid = True
        Me.CtrlXSLEasy1.Size = New System.Drawing.Size(511, 382)
        Me.CtrlXSLEasy1.SourcePanel_Collapsed = False
        Me.CtrlXSLEasy1.SourceTreeView_ShowAllNodes = False
        Me.CtrlXSLEasy1.TabIndex = 0
        Me.CtrlXSLEasy1.TextEditor_Autoindent = True
        Me.CtrlXSLEasy1.TextEditor_DisplayedTabWidth = 0
        Me.CtrlXSLEasy1.TextEditor_Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CtrlXSLEasy1.TextEditor_Indentation = 1
        Me.CtrlXSLEasy1.TextEditor_IndentChar = XMLeditorControl.ctrlXMLeditor.E_IndentCharacters.eTab
        Me.CtrlXSLEasy1.TextEditor_SyntaxColoring = False
        Me.CtrlXSLEasy1.ToolbarsDesign = System.Windows.Forms.ToolBarAppearance.Normal
        Me.CtrlXSLEasy1.UsedProcessor = XSL_Easy_Control.modMain.ProcessorType.ALLIANCE_2_0
        Me.CtrlXSLEasy1.XPathBox_Mode = XSL_Easy_Control.modMain.BoxMode.standart
        Me.CtrlXSLEasy1.XSL_CreateFullDocument = False
        Me.CtrlXSLEasy1.XSLFOSupport = False
        Me.CtrlXSLEasy1.XSLT_Encoding = XSL_Easy_Control.modMain.Encoding.UTF8
        Me.CtrlXSLEasy1.XSLView = XSL_Easy_Control.modMain.E_XSLView.eBoth
        '
        'imlDownTab
        '
        Me.imlDownTab.ImageStream = CType(resources.GetObject("imlDownTab.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlDownTab.TransparentColor = System.Drawing.Color.Transparent
        Me.imlDownTab.Images.SetKeyName(0, "result.png")
        Me.imlDownTab.Images.SetKeyName(1, "stylesheetparameters.png")
        Me.imlDownTab.Images.SetKeyName(2, "functions.png")
        Me.imlDownTab.Images.SetKeyName(3, "operators.png")
        Me.imlDownTab.Images.SetKeyName(4, "scripts.png")
        Me.imlDownTab.Images.SetKeyName(5, "description.png")
        Me.imlDownTab.Images.SetKeyName(6, "properties.png")
        '
        'MappingEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 382)
        Me.Controls.Add(Me.CtrlXSLEasy1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MappingEditor"
        Me.Text = "new document.xsl"
        Me.ResumeLayout(False)

    End Sub

End Class
