Imports System.Xml.Xsl

''' <summary>
''' The mapping control: the source tree at the left, the work area in the middle and the target
''' tree at the right (association view), the stylesheet text (code view) or the stylesheet shown
''' read-only (display view). The stylesheet text in CtrlXMLeditor1 is the current stylesheet.
''' </summary>
Partial Public Class ctrlXSLEasy

#Region " Events "
    ''' <summary>
    ''' Raised with the view's current active tree: the ActiveTreeView setter raises it on a change,
    ''' and the panel status setters raise it after switching between tree and preview even when the
    ''' active tree stays the same.
    ''' </summary>
    Public Event ActiveBrowserChanged(ByVal ActiveTreeView As ActTreeView)
    Public Event CursorPositionChanged(ByVal Position As Point)
    Public Event DestinationDocumentChanged()
    Public Event DestinationXML_ChangeRequired()
    Public Event DestPanel_CollapsedStatus(ByVal Collapsed As Boolean)
    Public Event DestXMLCreated(ByVal Xml As String, ByVal SourceFile As String, ByVal SaveText As Boolean)
    ''' <summary>
    ''' Raised only with True: after an output setting is written back, after a mapping switch
    ''' changes, and after every text edit in the editor once a document exists and no load is
    ''' running.
    ''' </summary>
    Public Event Document_Change(ByVal Changed As Boolean)
    Public Event EditDestStatus(ByVal NewStatus As Boolean)
    Public Event EditSourceStatus(ByVal NewStatus As Boolean)
    ''' <summary>
    ''' OnError raises this for every caught exception with a new, empty Collection as the second
    ''' argument.
    ''' </summary>
    Public Event ErrorOccured(ByVal ActException As Exception, ByVal Coll As Collection)
    ''' <summary>
    ''' ByRef pair: ShowPreview raises this so the host can name a file whose text becomes the
    ''' target preview; Cancel set to True, an empty name or a file that does not exist makes the
    ''' preview use the loaded document instead.
    ''' </summary>
    Public Event GetDestinationFileNameForBrowser(ByRef FullName As String, ByRef Cancel As Boolean)
    Public Event GetSourceFileNameForBrowser(ByRef FullName As String, ByRef Cancel As Boolean)
    ''' <summary>
    ''' ResolveFile raises this when a file named in a saved stylesheet is not found; the host may
    ''' replace PathAndFile, and the new name is used only if that file exists.
    ''' </summary>
    Public Event GetValidPathAndFile(ByRef PathAndFile As String, ByVal FileFor As FileFor)
    Public Event PasteStatusChanged(ByVal canPaste As Boolean)
    Public Event RedoStatusChanged(ByVal CanRedo As Boolean)
    Public Event SelectingChanged(ByVal SelectedItem As SelItem)
    Public Event SelectionChanged(ByVal SelectedLength As Integer)
    Public Event ShowMeHelp(ByVal sHelpName As String)
    Public Event ShowPropertiesOfSelectedItem()
    Public Event SourcePanel_CollapsedStatus(ByVal Collapsed As Boolean)
    Public Event SourceXML_ChangeRequired()
    Public Event SourceXMLCreated(ByVal Xml As String, ByVal SourceFile As String)
    Public Event Status(ByVal Status As modMain.Status)
    Public Event TextSelectionChanged(ByVal isSelected As Boolean)
    Public Event TransformWithXSL()
    Public Event UndoneItemCountChanged(ByVal ItemCount As Integer)
    Public Event UpdateStylesheetProperties()
    Public Event WorkArea_DragDrop(ByVal ActivePoint As Point, ByVal e As DragEventArgs)
    Public Event WriteToAdapterStatus(ByVal Enabled As Boolean)
    Public Event XPathItems_CountChanged(ByVal LinesCount As Integer, ByVal FunctionsCount As Integer, ByVal OperatorsCount As Integer,
                                         ByVal ConstantsCount As Integer, ByVal ExternFunctionsCount As Integer,
                                         ByVal XPathUnknownsCount As Integer, ByVal XSLchooseCount As Integer,
                                         ByVal XSLifCount As Integer)
    Public Event XSLDisplayModeChanged(ByVal XSLViewMode As E_XSLView)
#End Region

#Region " Fields "
    ' documents
    Private m_XSLFile As String = ""
    ''' <summary>
    ''' Full or relative name as loaded; "" when the side is empty, and reset to "" by
    ''' ClearDocument.
    ''' </summary>
    Private m_SourceFile As String = ""
    Private m_DestinationFile As String = ""
    Private m_SourceConfigFile As String = ""
    Private m_DestinationConfigFile As String = ""
    Private m_SourceFileType As String = ""
    Private m_DestinationFileType As String = ""
    Private m_SourceDoc As XmlDocument
    Private m_DestinationDoc As XmlDocument
    ' stylesheet settings (xsl:output and the generation switches)
    Private m_Metod As Metod = Metod.xml
    Private m_OutputEncoding As Encoding = Encoding.UTF8
    ''' <summary>
    ''' Used only when File_SaveAs picks the encoding of the written file; changing it raises no
    ''' change event and does not touch the stylesheet text.
    ''' </summary>
    Private m_XSLTEncoding As Encoding = Encoding.UTF8
    Private m_MediaType As String = "text/xml"
    Private m_Indent As Boolean
    Private m_CreateFullDocument As Boolean
    Private m_SourceShowAllNodes As Boolean
    Private m_DestinationShowAllNodes As Boolean
    ' view
    Private m_XSLView As E_XSLView = E_XSLView.eBoth
    Private m_SourceCollapsed As Boolean
    Private m_DestinationCollapsed As Boolean
    ''' <summary>
    ''' ePreview shows the preview text box in place of the tree; any other value shows the tree.
    ''' </summary>
    Private m_SourceStatus As ActivIs = ActivIs.eTree
    Private m_DestinationStatus As ActivIs = ActivIs.eTree
    Private m_ActiveTreeView As ActTreeView = ActTreeView.eSourceTree
    Private m_FocusedForHelp As E_Focus_HELPCASES = E_Focus_HELPCASES.eXSLStudio
    ''' <summary>
    ''' When True, leaving the association view collapses both side panels before the view changes.
    ''' </summary>
    Private m_CollapseSidePanelsBeforeSwitch As Boolean
    ' other settings
    Private m_DataSource As DType = DType.xDoc
    Private m_ExternalProcessors As Boolean
    Private m_UsedProcessor As ProcessorType = ProcessorType.ALLIANCE_2_0
    Private m_ConfigureAdapterVisible As Boolean = True
    ' True once InitNew or XSLFile has made a document; until then no change is reported.
    Private m_HasDocument As Boolean
    ''' <summary>
    ''' True while InitNew or the XSLFile setter builds the document; OutputSettingChanged,
    ''' MappingChanged and the editor's text handler then report nothing, and the Finally in XSLFile
    ''' resets it even on error.
    ''' </summary>
    Private m_Loading As Boolean
    Private m_FindForm As frmFindNode
#End Region

#Region " Constructor "
    ''' <summary>ProductName names the product for the licence record.</summary>
    Public Sub New(ByVal ProductName As String)
        MyBase.New()
        InitializeComponent()
        m_ProductName = ProductName
        ' At least one layer must always exist: ClearMapping removes every layer from index 1 on
        ' and reuses layer 0, which would fail on an empty list.
        m_Layers.Add(New MappingLayer("Layer 1", Me))
        m_ActiveLayer = m_Layers(0)
        InitLinks()
        CtrlXMLeditor1.Style = XMLeditorControl.EditorStyle.XSLT_editor
        ' Sets panel, editor and preview visibility for the default association view.
        ApplyView()
    End Sub
#End Region

#Region " Documents "
    ''' <summary>Starts a new empty stylesheet holding the output settings; no source, no target.</summary>
    Public Sub InitNew()
        ' Raised before anything is cleared so the editor's text handler and the setting writers
        ' ignore the intermediate states.
        m_Loading = True
        m_XSLFile = ""
        ' Both sides and the whole mapping are cleared; the output setting fields are kept, so the
        ' new stylesheet carries the settings chosen before.
        ClearDocument(FileFor.eSource)
        ClearDocument(FileFor.eTarget)
        ClearMapping()
        Dim doc As New XmlDocument
        ' PreserveWhitespace keeps the vbCrLf line breaks of the skeleton when OuterXml goes to
        ' the editor.
        doc.PreserveWhitespace = True
        doc.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
                    "<xsl:stylesheet version=""1.0"" xmlns:xsl=""" & XSLT_NAMESPACE & """>" & vbCrLf &
                    "<xsl:output/>" & vbCrLf &
                    "<xsl:template match=""/"">" & vbCrLf & "</xsl:template>" & vbCrLf &
                    "</xsl:stylesheet>")
        ' Fills the empty xsl:output from the current fields, removing attributes whose value is
        ' empty.
        WriteOutputSettings(doc)
        CtrlXMLeditor1.WorkText = doc.OuterXml
        ' Set before m_Loading is released, so later edits and setting changes count as document
        ' changes.
        m_HasDocument = True
        m_Loading = False
        RaiseEvent UpdateStylesheetProperties()
    End Sub

    ''' <summary>
    ''' Loads a stylesheet: its text goes to the code view, its output settings to the properties,
    ''' and the source and target documents named in the control's own element are loaded again.
    ''' </summary>
    Public Property XSLFile() As String
        Get
            Return m_XSLFile
        End Get
        Set(ByVal value As String)
            Try
                m_Loading = True
                RaiseEvent Status(modMain.Status.eLoadXSl)
                Dim doc As New XmlDocument
                doc.PreserveWhitespace = True
                ' No resolver: external DTDs and entities named by the stylesheet are not fetched
                ' while loading.
                doc.XmlResolver = Nothing
                ' Load throws on a missing or ill-formed file before anything is changed, so a
                ' failed load keeps the current file name, documents and mapping.
                doc.Load(value)
                ' Stored before ReadMappingElement runs, because ResolveFile joins relative file
                ' names to this stylesheet's folder.
                m_XSLFile = value
                ClearDocument(FileFor.eSource)
                ClearDocument(FileFor.eTarget)
                ClearMapping()
                Dim mapping As XmlElement = Nothing
                ' Only direct children of the root are checked; if several mapping-namespace
                ' elements exist, the last one found is the one read and removed.
                For Each n As XmlNode In doc.DocumentElement.ChildNodes
                    If n.NodeType = XmlNodeType.Element AndAlso n.NamespaceURI = MAPPING_NAMESPACE Then mapping = CType(n, XmlElement)
                Next
                If mapping IsNot Nothing Then
                    ' the element is the control's own: it is not shown in the code view
                    If mapping.PreviousSibling IsNot Nothing AndAlso mapping.PreviousSibling.NodeType = XmlNodeType.Whitespace Then
                        doc.DocumentElement.RemoveChild(mapping.PreviousSibling)
                    End If
                    doc.DocumentElement.RemoveChild(mapping)
                End If
                ' Read before the text reaches the editor, while m_Loading still blocks
                ' OutputSettingChanged.
                ReadOutputSettings(doc)
                CtrlXMLeditor1.WorkText = doc.OuterXml
                m_HasDocument = True
                ' A stylesheet without the control's element has no source or target to restore,
                ' so it opens in the code view instead.
                If mapping IsNot Nothing Then ReadMappingElement(mapping) Else XSLView = E_XSLView.eCodeView
                RaiseEvent UpdateStylesheetProperties()
            Catch ex As Exception
                OnError(ex)
            Finally
                m_Loading = False
                RaiseEvent Status(modMain.Status.eNoAction)
            End Try
        End Set
    End Property

    ''' <summary>Writes the stylesheet with the control's own element naming the source and target.</summary>
    Public Function File_SaveAs(ByVal FullFileName As String) As Boolean
        Try
            ' A fresh parse of the editor text; the mapping element is added to this copy only, so
            ' the editor text never shows it.
            Dim doc As XmlDocument = XSL_FullCode
            If doc Is Nothing Then Return False
            Dim mapping As XmlElement = doc.CreateElement("map", "mapping", MAPPING_NAMESPACE)
            ' Stored before WriteMappingElement so RelativeName computes the source and target
            ' names against the new file's folder.
            m_XSLFile = FullFileName
            WriteMappingElement(mapping)
            doc.DocumentElement.InsertBefore(mapping, doc.DocumentElement.FirstChild)
            ' The whitespace goes before the element, which is now the root's first child; the
            ' XSLFile setter removes both on load.
            doc.DocumentElement.InsertBefore(doc.CreateWhitespace(vbCrLf), mapping)
            ' UTF-8 without a byte order mark is used when no XSLT encoding is set or its name is
            ' not known.
            Dim enc As System.Text.Encoding = New System.Text.UTF8Encoding(False)
            If m_XSLTEncoding <> Encoding.empty Then
                Try
                    ' EncodingNames is indexed by the enum value; a name GetEncoding rejects
                    ' leaves the BOM-less UTF-8 in place without reporting an error.
                    enc = System.Text.Encoding.GetEncoding(EncodingNames(m_XSLTEncoding))
                Catch
                End Try
            End If
            Using w As New XmlTextWriter(FullFileName, enc)
                doc.Save(w)
            End Using
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        End Try
    End Function

    ''' <summary>The current stylesheet as a document, or Nothing when its text is not well formed.</summary>
    Public ReadOnly Property XSL_FullCode() As XmlDocument
        Get
            ' Each call parses the editor text again, so changes made to the returned document
            ' reach the editor only when written back, as OutputSettingChanged does.
            Try
                Dim doc As New XmlDocument
                doc.PreserveWhitespace = True
                doc.XmlResolver = Nothing
                doc.LoadXml(CtrlXMLeditor1.WorkText)
                Return doc
            Catch ex As Exception
                ' The parse error is reported to the host before Nothing is returned; callers only
                ' check for Nothing.
                OnError(ex)
                Return Nothing
            End Try
        End Get
    End Property

    Public Property SourceXMLFile() As String
        Get
            Return m_SourceFile
        End Get
        Set(ByVal value As String)
            ' "" or Nothing clears the source side without loading anything.
            LoadDocument(FileFor.eSource, value)
        End Set
    End Property

    Public Property DestinationXMLFile(Optional ByVal Reserved As Object = Nothing) As String
        Get
            Return m_DestinationFile
        End Get
        Set(ByVal value As String)
            LoadDocument(FileFor.eTarget, value)
        End Set
    End Property

    Public ReadOnly Property SourceXMLstring() As String
        Get
            If m_SourceDoc Is Nothing Then Return ""
            Return m_SourceDoc.OuterXml
        End Get
    End Property

    Public ReadOnly Property DestinationXMLstring() As String
        Get
            If m_DestinationDoc Is Nothing Then Return ""
            ' OuterXml of the loaded document, which may differ in layout from the file it came
            ' from.
            Return m_DestinationDoc.OuterXml
        End Get
    End Property

    ''' <summary>"xml" for a document loaded from a file, "" when there is none.</summary>
    Public ReadOnly Property Source_FileType() As String
        Get
            ' Set to "xml" only by a successful LoadDocument; ClearDocument resets it to "".
            Return m_SourceFileType
        End Get
    End Property

    Public ReadOnly Property Destination_FileType() As String
        Get
            Return m_DestinationFileType
        End Get
    End Property

    Public ReadOnly Property SourceConfigFile() As String
        Get
            Return m_SourceConfigFile
        End Get
    End Property

    Public ReadOnly Property DestinationConfigFile() As String
        Get
            Return m_DestinationConfigFile
        End Get
    End Property

    ''' <summary>Loads an XML file into the source or target tree ("" clears it).</summary>
    Private Sub LoadDocument(ByVal Side As FileFor, ByVal FileName As String)
        Try
            RaiseEvent Status(modMain.Status.eLoadXMLDocument)
            ' The side is cleared first, so a load that fails leaves it empty rather than holding
            ' the previous document.
            ClearDocument(Side)
            ' Exit Sub still runs the Finally, so the status returns to eNoAction after a
            ' clear-only call.
            If FileName Is Nothing OrElse FileName = "" Then Exit Sub
            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(FileName)
            If Side = FileFor.eSource Then
                ' File name and type are stored only after Load has succeeded.
                m_SourceDoc = doc : m_SourceFile = FileName : m_SourceFileType = "xml"
            Else
                m_DestinationDoc = doc : m_DestinationFile = FileName : m_DestinationFileType = "xml"
            End If
            FillTree(TreeOf(Side), doc)
            ' Fills the preview text box even while the tree is shown, so switching to the preview
            ' later is not needed to have text.
            ShowPreview(Side)
        Catch ex As Exception
            OnError(ex)
        Finally
            RaiseEvent Status(modMain.Status.eNoAction)
        End Try
    End Sub

    Private Sub ClearDocument(ByVal Side As FileFor)
        If Side = FileFor.eSource Then
            m_SourceDoc = Nothing : m_SourceFile = "" : m_SourceFileType = "" : m_SourceConfigFile = ""
            txtSourcePreview.Text = ""
        Else
            ' Adapter configuration names are cleared with the document; ClearAdapter then runs
            ' for the same side.
            m_DestinationDoc = Nothing : m_DestinationFile = "" : m_DestinationFileType = "" : m_DestinationConfigFile = ""
            txtDestinationPreview.Text = ""
        End If
        TreeOf(Side).Nodes.Clear()
        ClearAdapter(Side)
    End Sub

    Private Function TreeOf(ByVal Side As FileFor) As TreeViewWithPaint.TreeViewWithPaint
        ' Any value other than eSource selects the destination tree.
        If Side = FileFor.eSource Then Return trvSource
        Return trvDestination
    End Function

    ''' <summary>One tree node per element and attribute; each node's Tag is its XmlNode.</summary>
    Private Sub FillTree(ByVal Tree As TreeView, ByVal doc As XmlDocument)
        ' BeginUpdate stops the tree repainting once per added node until EndUpdate.
        Tree.BeginUpdate()
        Tree.Nodes.Clear()
        If doc.DocumentElement IsNot Nothing Then
            Tree.Nodes.Add(NodeOf(doc.DocumentElement))
            ' Only the root is expanded; deeper levels stay collapsed.
            Tree.Nodes(0).Expand()
        End If
        Tree.EndUpdate()
    End Sub

    Private Function NodeOf(ByVal el As XmlElement) As TreeNode
        Dim tn As New TreeNode(el.Name)
        tn.Tag = el
        For Each a As XmlAttribute In el.Attributes
            ' Namespace declarations, both xmlns and xmlns:prefix, are not listed as attributes.
            If a.Prefix <> "xmlns" AndAlso a.Name <> "xmlns" Then
                Dim an As New TreeNode("@" & a.Name)
                an.Tag = a
                tn.Nodes.Add(an)
            End If
        Next
        For Each n As XmlNode In el.ChildNodes
            If n.NodeType = XmlNodeType.Element Then tn.Nodes.Add(NodeOf(CType(n, XmlElement)))
        Next
        Return tn
    End Function

    ''' <summary>The preview shows the document's text, taken from the file the host writes for it, one element a line.</summary>
    Private Sub ShowPreview(ByVal Side As FileFor)
        Dim FullName As String = ""
        Dim Cancel As Boolean = False
        Dim box As TextBox = txtSourcePreview
        If Side = FileFor.eSource Then
            ' With no document the preview is left as ClearDocument set it.
            If m_SourceDoc Is Nothing Then Exit Sub
            RaiseEvent GetSourceFileNameForBrowser(FullName, Cancel)
        Else
            If m_DestinationDoc Is Nothing Then Exit Sub
            box = txtDestinationPreview
            RaiseEvent GetDestinationFileNameForBrowser(FullName, Cancel)
        End If
        ' The host's file is used only when not cancelled, named, and present on disk; otherwise
        ' the loaded document's OuterXml is shown.
        If Not Cancel AndAlso FullName <> "" AndAlso File.Exists(FullName) Then
            box.Text = File.ReadAllText(FullName)
        ElseIf Side = FileFor.eSource Then
            box.Text = SourceXMLstring
        Else
            box.Text = DestinationXMLstring
        End If
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        ' The text is parsed again so it can be rewritten indented; if it is not well formed,
        ' LoadXml throws to the caller, and LoadDocument reports that through OnError.
        doc.LoadXml(box.Text)
        ' Indented formatting puts each element on its own line with nested elements indented.
        Using sw As New StringWriter, w As New XmlTextWriter(sw) With {.Formatting = Formatting.Indented}
            doc.WriteTo(w)
            ' Flush makes sure the writer's buffered output is in the StringWriter before its text
            ' is read.
            w.Flush()
            box.Text = sw.ToString
        End Using
    End Sub

    ''' <summary>Finds the file a stylesheet names; asks the host when it is not there.</summary>
    Private Function ResolveFile(ByVal FileName As String, ByVal Side As FileFor) As String
        If FileName = "" Then Return ""
        ' A relative name is taken as relative to the loaded stylesheet's folder: "data\in.xml"
        ' beside a stylesheet in folder maps becomes maps\data\in.xml.
        If Not Path.IsPathRooted(FileName) AndAlso m_XSLFile <> "" Then
            FileName = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(m_XSLFile)), FileName)
        End If
        ' The host may change FileName through the ByRef event argument, so existence is checked
        ' again afterwards.
        If Not File.Exists(FileName) Then RaiseEvent GetValidPathAndFile(FileName, Side)
        If File.Exists(FileName) Then Return FileName
        ' "" tells ReadMappingElement to skip loading this side.
        Return ""
    End Function

    ''' <summary>A file in the stylesheet's folder (or below) is named relative to it.</summary>
    Private Function RelativeName(ByVal FileName As String) As String
        If FileName = "" OrElse m_XSLFile = "" Then Return FileName
        ' The trailing separator stops a sibling folder sharing the prefix from matching: with the
        ' stylesheet in maps, a file in maps2 does not start with "maps\".
        Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(m_XSLFile)) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(FileName)
        ' Example: stylesheet maps\a.xsl and file maps\data\in.xml give "data\in.xml"; the
        ' comparison ignores case.
        If full.StartsWith(dir, StringComparison.OrdinalIgnoreCase) Then Return full.Substring(dir.Length)
        ' A file outside the stylesheet's folder keeps its name exactly as given, not the full
        ' path.
        Return FileName
    End Function

    ''' <summary>
    ''' The control's own top-level element of a saved stylesheet:
    ''' &lt;map:mapping createFullDocument showAllNodes showAllSourceNodes&gt; with &lt;map:source&gt; and
    ''' &lt;map:target&gt; (file, type, config). XSLT processors ignore it.
    ''' </summary>
    Private Sub WriteMappingElement(ByVal mapping As XmlElement)
        ' XmlConvert writes "true" or "false", which ReadMappingElement compares against "true".
        mapping.SetAttribute("createFullDocument", XmlConvert.ToString(m_CreateFullDocument))
        mapping.SetAttribute("showAllNodes", XmlConvert.ToString(m_DestinationShowAllNodes))
        mapping.SetAttribute("showAllSourceNodes", XmlConvert.ToString(m_SourceShowAllNodes))
        ' Source is always written before target, each with file, type and config attributes even
        ' when they are empty.
        For Each side As FileFor In New FileFor() {FileFor.eSource, FileFor.eTarget}
            ' IIf returns Object, hence the ToString to get the local name.
            Dim el As XmlElement = mapping.OwnerDocument.CreateElement("map", IIf(side = FileFor.eSource, "source", "target").ToString, MAPPING_NAMESPACE)
            If side = FileFor.eSource Then
                el.SetAttribute("file", RelativeName(m_SourceFile))
                el.SetAttribute("type", m_SourceFileType)
                el.SetAttribute("config", RelativeName(m_SourceConfigFile))
            Else
                el.SetAttribute("file", RelativeName(m_DestinationFile))
                el.SetAttribute("type", m_DestinationFileType)
                el.SetAttribute("config", RelativeName(m_DestinationConfigFile))
            End If
            mapping.AppendChild(el)
        Next
        ' The mapping items follow the source and target elements inside the same element.
        WriteMappingItems(mapping)
    End Sub

    Private Sub ReadMappingElement(ByVal mapping As XmlElement)
        ' Anything other than exactly "true" reads as False; the fields are set directly, so no
        ' MappingChanged or change event follows.
        m_CreateFullDocument = (mapping.GetAttribute("createFullDocument") = "true")
        m_DestinationShowAllNodes = (mapping.GetAttribute("showAllNodes") = "true")
        m_SourceShowAllNodes = (mapping.GetAttribute("showAllSourceNodes") = "true")
        ' OfType skips the whitespace and other non-element children.
        For Each el As XmlElement In mapping.ChildNodes.OfType(Of XmlElement)()
            Select Case el.LocalName
                Case "source"
                    ' A config attribute wins over the file: the adapter is loaded and the file
                    ' attribute of that element is not read.
                    If el.GetAttribute("config") <> "" Then LoadSourceAdapter(AdapterConfigOf(el), False) : Continue For
                    Dim f As String = ResolveFile(el.GetAttribute("file"), FileFor.eSource)
                    ' Goes through the property, so LoadDocument clears, loads and fills the tree
                    ' for this side.
                    If f <> "" Then SourceXMLFile = f
                Case "target"
                    If el.GetAttribute("config") <> "" Then LoadDestAdapter(AdapterConfigOf(el), False) : Continue For
                    Dim f As String = ResolveFile(el.GetAttribute("file"), FileFor.eTarget)
                    If f <> "" Then DestinationXMLFile(Nothing) = f
            End Select
        Next
        ' Items are read after both sides have been loaded.
        ReadMappingItems(mapping)
    End Sub
#End Region

#Region " Stylesheet settings "
    Public Property Output_Metod() As Metod
        Get
            Return m_Metod
        End Get
        Set(ByVal value As Metod)
            ' Only a real change rewrites xsl:output; setting the same value does nothing.
            If value <> m_Metod Then m_Metod = value : OutputSettingChanged()
        End Set
    End Property

    Public Property Output_Encoding() As Encoding
        Get
            Return m_OutputEncoding
        End Get
        Set(ByVal value As Encoding)
            If value <> m_OutputEncoding Then m_OutputEncoding = value : OutputSettingChanged()
        End Set
    End Property

    ''' <summary>Encoding the stylesheet file is written in.</summary>
    Public Property XSLT_Encoding() As Encoding
        Get
            Return m_XSLTEncoding
        End Get
        Set(ByVal value As Encoding)
            ' No comparison and no event: this encoding affects only how File_SaveAs writes the
            ' file.
            m_XSLTEncoding = value
        End Set
    End Property

    Public Property MediaType() As String
        Get
            Return m_MediaType
        End Get
        Set(ByVal value As String)
            If value <> m_MediaType Then m_MediaType = value : OutputSettingChanged()
        End Set
    End Property

    Public Property Indent() As Boolean
        Get
            Return m_Indent
        End Get
        Set(ByVal value As Boolean)
            If value <> m_Indent Then m_Indent = value : OutputSettingChanged()
        End Set
    End Property

    ''' <summary>Output driven (every target node) rather than input driven stylesheet.</summary>
    Public Property XSL_CreateFullDocument() As Boolean
        Get
            Return m_CreateFullDocument
        End Get
        Set(ByVal value As Boolean)
            ' These three switches change how the stylesheet is generated, so they call
            ' GenerateStylesheet rather than edit xsl:output.
            If value <> m_CreateFullDocument Then m_CreateFullDocument = value : MappingChanged()
        End Set
    End Property

    Public Property DestinationTreeView_ShowAllNodes() As Boolean
        Get
            Return m_DestinationShowAllNodes
        End Get
        Set(ByVal value As Boolean)
            If value <> m_DestinationShowAllNodes Then m_DestinationShowAllNodes = value : MappingChanged()
        End Set
    End Property

    Public Property SourceTreeView_ShowAllNodes() As Boolean
        Get
            Return m_SourceShowAllNodes
        End Get
        Set(ByVal value As Boolean)
            If value <> m_SourceShowAllNodes Then m_SourceShowAllNodes = value : MappingChanged()
        End Set
    End Property

    ''' <summary>Writes the changed setting into the stylesheet's xsl:output.</summary>
    Private Sub OutputSettingChanged()
        ' Nothing is written before a document exists or while loading, when the fields are being
        ' filled from the stylesheet itself.
        If Not m_HasDocument OrElse m_Loading Then Exit Sub
        Dim doc As XmlDocument = XSL_FullCode
        ' If the editor text is not well formed, the new value stays in the field only and is
        ' written on a later successful call.
        If doc Is Nothing Then Exit Sub
        WriteOutputSettings(doc)
        CtrlXMLeditor1.WorkText = doc.OuterXml
        RaiseEvent Document_Change(True)
    End Sub

    Private Sub MappingChanged()
        GenerateStylesheet()
        ' GenerateStylesheet runs even before a document exists; only the change report depends on
        ' m_HasDocument and m_Loading.
        If m_HasDocument AndAlso Not m_Loading Then RaiseEvent Document_Change(True)
    End Sub

    Private Function OutputElement(ByVal doc As XmlDocument, ByVal Create As Boolean) As XmlElement
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ' The manager binds "xsl" to the XSLT namespace, so the element is found whatever prefix
        ' the stylesheet itself uses.
        ns.AddNamespace("xsl", XSLT_NAMESPACE)
        ' Only a direct child of the root is found, and the first one if there are several.
        Dim el As XmlElement = CType(doc.DocumentElement.SelectSingleNode("xsl:output", ns), XmlElement)
        If el Is Nothing AndAlso Create Then
            el = doc.CreateElement("xsl", "output", XSLT_NAMESPACE)
            ' PrependChild places a created xsl:output first in the stylesheet.
            doc.DocumentElement.PrependChild(el)
        End If
        Return el
    End Function

    Private Sub WriteOutputSettings(ByVal doc As XmlDocument)
        Dim el As XmlElement = OutputElement(doc, True)
        ' "method" is removed when unspecified; otherwise the enum name is written, so xml, html
        ' or text.
        SetOrRemove(el, "method", IIf(m_Metod = Metod.unspecified, "", m_Metod.ToString).ToString)
        SetOrRemove(el, "encoding", EncodingNames(m_OutputEncoding))
        SetOrRemove(el, "media-type", m_MediaType)
        ' indent is always written, as "yes" or "no", never removed.
        el.SetAttribute("indent", IIf(m_Indent, "yes", "no").ToString)
    End Sub

    Private Shared Sub SetOrRemove(ByVal el As XmlElement, ByVal name As String, ByVal value As String)
        If value = "" Then el.RemoveAttribute(name) Else el.SetAttribute(name, value)
    End Sub

    Private Sub ReadOutputSettings(ByVal doc As XmlDocument)
        Dim el As XmlElement = OutputElement(doc, False)
        ' With no xsl:output, a detached empty element stands in, so every attribute reads as ""
        ' and all settings fall back: method unspecified, indent False, media type empty.
        If el Is Nothing Then el = doc.CreateElement("output")
        ' ToLower makes the method match case-insensitive; any other value means unspecified.
        Select Case el.GetAttribute("method").ToLower
            Case "xml" : m_Metod = Metod.xml
            Case "html" : m_Metod = Metod.html
            Case "text" : m_Metod = Metod.text
            Case Else : m_Metod = Metod.unspecified
        End Select
        m_OutputEncoding = Encoding.empty
        ' Each name in EncodingNames is compared ignoring case; the last match wins, and none
        ' leaves Encoding.empty. The array index is cast to the enum, so the two must line up.
        For i As Integer = 0 To EncodingNames.Length - 1
            If String.Equals(EncodingNames(i), el.GetAttribute("encoding"), StringComparison.OrdinalIgnoreCase) Then m_OutputEncoding = CType(i, Encoding)
        Next
        m_MediaType = el.GetAttribute("media-type")
        ' Only the exact value "yes" turns indent on.
        m_Indent = (el.GetAttribute("indent") = "yes")
    End Sub
#End Region

#Region " Transform "
    ''' <summary>Runs the stylesheet on the source document and writes the result to FullFileName.</summary>
    Public Function GetTransformedFile(ByVal FullFileName As String) As Boolean
        Try
            RaiseEvent Status(modMain.Status.eTransformation)
            Dim xsl As XmlDocument = XSL_FullCode
            If xsl Is Nothing Then Return False
            Dim xslt As New XslCompiledTransform
            ' XsltSettings enables the document() function and allows script only when
            ' ScriptFunctionsActive is True; the XmlUrlResolver resolves imports, includes and
            ' document() calls.
            xslt.Load(xsl, New XsltSettings(True, ScriptFunctionsActive), New XmlUrlResolver)
            Dim input As XmlDocument = m_SourceDoc
            ' Without a source the stylesheet still runs, on a one-element document, so output
            ' that needs no input can be produced.
            If input Is Nothing Then input = New XmlDocument : input.LoadXml("<empty/>")
            ' FileMode.Create replaces an existing file of that name.
            Using fs As New FileStream(FullFileName, FileMode.Create)
                xslt.Transform(input, Nothing, fs)
            End Using
            Return True
        Catch ex As Exception
            OnError(ex)
            Return False
        Finally
            RaiseEvent Status(modMain.Status.eNoAction)
        End Try
    End Function

    Public Property UsedProcessor() As ProcessorType
        Get
            Return m_UsedProcessor
        End Get
        Set(ByVal value As ProcessorType)
            m_UsedProcessor = value
        End Set
    End Property

    Public Property ExternalProcessorsSupported() As Boolean
        Get
            Return m_ExternalProcessors
        End Get
        Set(ByVal value As Boolean)
            m_ExternalProcessors = value
        End Set
    End Property

    Public Property DataSource() As DType
        Get
            Return m_DataSource
        End Get
        Set(ByVal value As DType)
            m_DataSource = value
        End Set
    End Property
#End Region

#Region " Code view "
    Public Sub Text_CheckWell_Formedness()
        CtrlXMLeditor1.Text_CheckWell_Formedness()
    End Sub

    Public Sub Text_Validate(ByVal showMgsWhenValid As Boolean)
        CtrlXMLeditor1.Text_Validate(showMgsWhenValid)
    End Sub

    Public Sub Text_Indent()
        CtrlXMLeditor1.Text_Indent()
    End Sub

    ''' <summary>In the code view the text editor's undo; in the association view the mapping's.</summary>
    Public Sub Undo(ByVal StepsCount As Integer)
        ' Only the code view uses the editor's undo; the association and display views both go to
        ' the mapping's undo. Cut, Copy, Paste and Redo below route the same way.
        If m_XSLView = E_XSLView.eCodeView Then CtrlXMLeditor1.Undo(StepsCount) Else Mapping_Undo(StepsCount)
    End Sub

    Public Sub Redo()
        If m_XSLView = E_XSLView.eCodeView Then CtrlXMLeditor1.Redo() Else Mapping_Redo()
    End Sub

    Public Sub Cut()
        If m_XSLView = E_XSLView.eCodeView Then CtrlXMLeditor1.Cut() Else Mapping_Cut()
    End Sub

    Public Sub Copy()
        If m_XSLView = E_XSLView.eCodeView Then CtrlXMLeditor1.Copy() Else Mapping_Copy()
    End Sub

    Public Sub Paste()
        If m_XSLView = E_XSLView.eCodeView Then CtrlXMLeditor1.Paste() Else Mapping_Paste()
    End Sub

    Public ReadOnly Property SelectionLength() As Integer
        Get
            ' Reads the editor's selection whatever view is active.
            Return CtrlXMLeditor1.SelectionLength
        End Get
    End Property

    Public ReadOnly Property ClipboardContainsText() As Boolean
        Get
            Return CtrlXMLeditor1.ClipboardContainsText
        End Get
    End Property

    ''' <summary>X is the line, Y the column.</summary>
    Public ReadOnly Property CaretPosition() As Point
        Get
            Return CtrlXMLeditor1.CaretPosition
        End Get
    End Property

    Public ReadOnly Property TextEditor_UndoneItemCount() As Integer
        Get
            Return CtrlXMLeditor1.UndoneItemCount
        End Get
    End Property

    Public ReadOnly Property TextEditor_RedoItemCount() As Integer
        Get
            Return CtrlXMLeditor1.RedoItemCount
        End Get
    End Property

    Public Property TextEditor_Autoindent() As Boolean
        Get
            Return CtrlXMLeditor1.AutoIndent
        End Get
        Set(ByVal value As Boolean)
            CtrlXMLeditor1.AutoIndent = value
        End Set
    End Property

    Public Property TextEditor_DisplayedTabWidth() As Integer
        Get
            Return CtrlXMLeditor1.DisplayedTabWidth
        End Get
        Set(ByVal value As Integer)
            CtrlXMLeditor1.DisplayedTabWidth = value
        End Set
    End Property

    Public Property TextEditor_Font() As Font
        Get
            Return CtrlXMLeditor1.RichTextBox_Font
        End Get
        Set(ByVal value As Font)
            CtrlXMLeditor1.RichTextBox_Font = value
        End Set
    End Property

    Public Property TextEditor_Indentation() As Integer
        Get
            Return CtrlXMLeditor1.Indentation
        End Get
        Set(ByVal value As Integer)
            CtrlXMLeditor1.Indentation = value
        End Set
    End Property

    Public Property TextEditor_IndentChar() As XMLeditorControl.ctrlXMLeditor.E_IndentCharacters
        Get
            Return CtrlXMLeditor1.IndentChar
        End Get
        Set(ByVal value As XMLeditorControl.ctrlXMLeditor.E_IndentCharacters)
            CtrlXMLeditor1.IndentChar = value
        End Set
    End Property

    Public Property TextEditor_SyntaxColoring() As Boolean
        Get
            Return CtrlXMLeditor1.TextColouring
        End Get
        Set(ByVal value As Boolean)
            CtrlXMLeditor1.TextColouring = value
        End Set
    End Property

    Public Property XSLFOSupport() As Boolean
        Get
            Return CtrlXMLeditor1.XSLFOSupport
        End Get
        Set(ByVal value As Boolean)
            CtrlXMLeditor1.XSLFOSupport = value
        End Set
    End Property

    Public Property ToolbarsDesign() As ToolBarAppearance
        Get
            Return tlbMiddleEdit.Appearance
        End Get
        Set(ByVal value As ToolBarAppearance)
            tlbMiddleEdit.Appearance = value
        End Set
    End Property

    ''' <summary>
    ''' The find form over the trees of the association view: True shows it (NewForm makes a new
    ''' one), False closes it.
    ''' </summary>
    Public Property FindFormActive(Optional ByVal NewForm As Boolean = False) As Boolean
        Get
            Return m_FindForm IsNot Nothing AndAlso Not m_FindForm.IsDisposed
        End Get
        Set(ByVal value As Boolean)
            ' False, or True with NewForm, closes any open form first.
            If Not value OrElse NewForm Then
                If m_FindForm IsNot Nothing Then m_FindForm.Close()
                m_FindForm = Nothing
            End If
            If value Then
                ' A form the user has closed is disposed, so a new one is made in its place.
                If m_FindForm Is Nothing OrElse m_FindForm.IsDisposed Then m_FindForm = New frmFindNode(Me)
                ' FindForm() here is the form hosting this control, not m_FindForm; making it the
                ' owner keeps the find form above it.
                m_FindForm.Owner = FindForm()
                m_FindForm.Show()
                m_FindForm.Activate()
            End If
        End Set
    End Property

    ''' <summary>The tree the find form searches: the active one, or the other when it is hidden.</summary>
    Friend ReadOnly Property SearchTree() As TreeView
        Get
            ' The destination tree is searched when it is active and shown as a tree; otherwise
            ' the source tree if shown as a tree; otherwise the destination tree even in preview,
            ' e.g. when both sides show previews.
            If m_ActiveTreeView = ActTreeView.eDestTree AndAlso m_DestinationStatus <> ActivIs.ePreview Then Return trvDestination
            If m_SourceStatus <> ActivIs.ePreview Then Return trvSource
            Return trvDestination
        End Get
    End Property

    Private Sub CtrlXMLeditor1_TextWasChanged() Handles CtrlXMLeditor1.TextWasChanged
        ' Edits made while loading or before any document exists are not reported.
        If m_Loading OrElse Not m_HasDocument Then Exit Sub
        Dim doc As XmlDocument = Nothing
        Try
            doc = New XmlDocument
            ' The text is parsed only to read settings back; ill-formed text while typing is
            ' expected and not reported.
            doc.LoadXml(CtrlXMLeditor1.WorkText)
        Catch
            doc = Nothing
        End Try
        If doc IsNot Nothing AndAlso doc.DocumentElement IsNot Nothing Then
            ' Keeps the output properties in step with hand edits of xsl:output.
            ReadOutputSettings(doc)
            RaiseEvent UpdateStylesheetProperties()
        End If
        ' Raised even when the text is not well formed.
        RaiseEvent Document_Change(True)
    End Sub

    Private Sub CtrlXMLeditor1_CursorPosition_Changed(ByVal Position As Point) Handles CtrlXMLeditor1.CursorPosition_Changed
        RaiseEvent CursorPositionChanged(Position)
    End Sub

    Private Sub CtrlXMLeditor1_ErrorOccured(ByVal ActException As Exception) Handles CtrlXMLeditor1.ErrorOccured
        OnError(ActException)
    End Sub

    Private Sub CtrlXMLeditor1_PasteStatusChanged(ByVal canPaste As Boolean) Handles CtrlXMLeditor1.PasteStatusChanged
        RaiseEvent PasteStatusChanged(canPaste)
    End Sub

    Private Sub CtrlXMLeditor1_RedoStatusChanged(ByVal CanRedo As Boolean) Handles CtrlXMLeditor1.RedoStatusChanged
        RaiseEvent RedoStatusChanged(CanRedo)
    End Sub

    Private Sub CtrlXMLeditor1_SelectionChanged(ByVal SelectedLength As Integer) Handles CtrlXMLeditor1.SelectionChanged
        RaiseEvent SelectionChanged(SelectedLength)
    End Sub

    Private Sub CtrlXMLeditor1_TextSelectionChanged(ByVal isSelected As Boolean) Handles CtrlXMLeditor1.TextSelectionChanged
        RaiseEvent TextSelectionChanged(isSelected)
    End Sub

    Private Sub CtrlXMLeditor1_UndoneItemCountChanged(ByVal ItemCount As Integer) Handles CtrlXMLeditor1.UndoneItemCountChanged
        RaiseEvent UndoneItemCountChanged(ItemCount)
    End Sub

    Private Sub CtrlXMLeditor1_TransformWithXSL() Handles CtrlXMLeditor1.TransformWithXSL
        RaiseEvent TransformWithXSL()
    End Sub

    Private Sub CtrlXMLeditor1_NeedSwitchToGraphicsMode() Handles CtrlXMLeditor1.NeedSwitchToGraphicsMode
        XSLView = E_XSLView.eBoth
    End Sub

    Private Sub CtrlXMLeditor1_Status(ByVal EditorStatus As XMLeditorControl.modEditor.Status) Handles CtrlXMLeditor1.Status
        ' Only these three editor states are forwarded; others produce no Status event.
        Select Case EditorStatus
            Case XMLeditorControl.modEditor.Status.Validating : RaiseEvent Status(modMain.Status.eValidation)
            Case XMLeditorControl.modEditor.Status.Indenting : RaiseEvent Status(modMain.Status.ePretty)
            Case XMLeditorControl.modEditor.Status.Ready : RaiseEvent Status(modMain.Status.eNoAction)
        End Select
    End Sub

    Private Sub OnError(ByVal ex As Exception)
        ' Every error of this control and of its editor reaches the host through this one event.
        RaiseEvent ErrorOccured(ex, New Collection)
    End Sub
#End Region

#Region " Views and panels "
    Public Property XSLView() As E_XSLView
        Get
            Return m_XSLView
        End Get
        Set(ByVal value As E_XSLView)
            ' Setting the same view does nothing and raises no event.
            If value = m_XSLView Then Exit Property
            ' Collapsing happens before the view changes; each collapse setter applies the view
            ' and raises its own event.
            If m_CollapseSidePanelsBeforeSwitch AndAlso value <> E_XSLView.eBoth Then
                SourcePanel_Collapsed = True
                DestinationPanel_Collapsed = True
            End If
            m_XSLView = value
            ApplyView()
            RaiseEvent XSLDisplayModeChanged(value)
        End Set
    End Property

    ''' <summary>Shows the parts of the current view; the side panels may be hidden outside the association view.</summary>
    Private Sub ApplyView()
        SuspendLayout()
        ' The work area and the editor are never visible together: the work area in the
        ' association view, the editor in the code and display views.
        pnlWorkArea.Visible = (m_XSLView = E_XSLView.eBoth)
        CtrlXMLeditor1.Visible = (m_XSLView <> E_XSLView.eBoth)
        ' Read-only only in the display view; the code view is editable.
        CtrlXMLeditor1.Text_ReadOnly = (m_XSLView = E_XSLView.eCodeWorkView)
        ' In the association view both side panels are shown whatever their collapsed flags; the
        ' flags take effect only in the other views.
        Dim showSource As Boolean = (m_XSLView = E_XSLView.eBoth OrElse Not m_SourceCollapsed)
        Dim showDestination As Boolean = (m_XSLView = E_XSLView.eBoth OrElse Not m_DestinationCollapsed)
        pnlSource.Visible = showSource : splSource.Visible = showSource
        pnlDestination.Visible = showDestination : splDestination.Visible = showDestination
        ' Exactly one of tree and preview is visible per side, chosen by the panel status.
        trvSource.Visible = (m_SourceStatus <> ActivIs.ePreview) : txtSourcePreview.Visible = Not trvSource.Visible
        trvDestination.Visible = (m_DestinationStatus <> ActivIs.ePreview) : txtDestinationPreview.Visible = Not trvDestination.Visible
        ResumeLayout()
        RefreshLinks()
    End Sub

    Public Property SourcePanel_Collapsed() As Boolean
        Get
            Return m_SourceCollapsed
        End Get
        Set(ByVal value As Boolean)
            ' No change means no layout pass and no event.
            If value = m_SourceCollapsed Then Exit Property
            m_SourceCollapsed = value
            ApplyView()
            RaiseEvent SourcePanel_CollapsedStatus(value)
        End Set
    End Property

    Public Property DestinationPanel_Collapsed() As Boolean
        Get
            Return m_DestinationCollapsed
        End Get
        Set(ByVal value As Boolean)
            If value = m_DestinationCollapsed Then Exit Property
            m_DestinationCollapsed = value
            ApplyView()
            RaiseEvent DestPanel_CollapsedStatus(value)
        End Set
    End Property

    Public Property CollapseSidePanelsBeforeSwitch() As Boolean
        Get
            Return m_CollapseSidePanelsBeforeSwitch
        End Get
        Set(ByVal value As Boolean)
            m_CollapseSidePanelsBeforeSwitch = value
        End Set
    End Property

    ''' <summary>Tree or preview of the source document.</summary>
    Public Property PanelSource_Status() As ActivIs
        Get
            Return m_SourceStatus
        End Get
        Set(ByVal value As ActivIs)
            If value = m_SourceStatus Then Exit Property
            m_SourceStatus = value
            ' The preview text is filled before ApplyView makes the text box visible.
            If value = ActivIs.ePreview Then ShowPreview(FileFor.eSource)
            ApplyView()
            ' Raised with the unchanged active tree so the host can refresh for the new tree or
            ' preview state.
            RaiseEvent ActiveBrowserChanged(m_ActiveTreeView)
        End Set
    End Property

    Public Property PanelDestination_Status() As ActivIs
        Get
            Return m_DestinationStatus
        End Get
        Set(ByVal value As ActivIs)
            If value = m_DestinationStatus Then Exit Property
            m_DestinationStatus = value
            If value = ActivIs.ePreview Then ShowPreview(FileFor.eTarget)
            ApplyView()
            RaiseEvent ActiveBrowserChanged(m_ActiveTreeView)
        End Set
    End Property

    Public Property ActiveTreeView() As ActTreeView
        Get
            Return m_ActiveTreeView
        End Get
        Set(ByVal value As ActTreeView)
            If value = m_ActiveTreeView Then Exit Property
            ' ActiveBrowserChanged is raised only on a real change.
            m_ActiveTreeView = value
            RaiseEvent ActiveBrowserChanged(value)
        End Set
    End Property

    Public ReadOnly Property FocusedForHelp() As E_Focus_HELPCASES
        Get
            Return m_FocusedForHelp
        End Get
    End Property

    Private Sub Source_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles trvSource.Enter, txtSourcePreview.Enter
        ' Entering the tree or its preview sets both the help focus and the active tree.
        m_FocusedForHelp = E_Focus_HELPCASES.eSourceDocument
        ActiveTreeView = ActTreeView.eSourceTree
    End Sub

    Private Sub Destination_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles trvDestination.Enter, txtDestinationPreview.Enter
        m_FocusedForHelp = E_Focus_HELPCASES.eTargetDocument
        ActiveTreeView = ActTreeView.eDestTree
    End Sub

    Private Sub Middle_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles pnlWorkArea.Enter, CtrlXMLeditor1.Enter
        ' The middle area changes only the help focus; the active tree stays as it was.
        m_FocusedForHelp = E_Focus_HELPCASES.eXSLStudio
    End Sub

    Private Sub mnuSourceOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSourceOpen.Click
        RaiseEvent SourceXML_ChangeRequired()
    End Sub

    Private Sub mnuDestinationOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDestinationOpen.Click
        RaiseEvent DestinationXML_ChangeRequired()
    End Sub

    Private Sub pnlWorkArea_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnlWorkArea.DragEnter, pnlWorkArea.DragOver
        ' Only text data is accepted, as a copy; any other data keeps the default effect of no
        ' drop.
        If e.Data.GetDataPresent(DataFormats.Text) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub pnlWorkArea_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles pnlWorkArea.DragDrop
        ' The drop point arrives in screen coordinates and is converted to work-area coordinates
        ' for the host.
        RaiseEvent WorkArea_DragDrop(pnlWorkArea.PointToClient(New Point(e.X, e.Y)), e)
    End Sub
#End Region

#Region " Expand and collapse "
    Public Sub Source_ExpandActiveNode()
        ' ExpandAll opens the whole subtree below the selected node, not only its first level.
        If trvSource.SelectedNode IsNot Nothing Then trvSource.SelectedNode.ExpandAll()
    End Sub

    Public Sub Destination_ExpandActiveNode()
        If trvDestination.SelectedNode IsNot Nothing Then trvDestination.SelectedNode.ExpandAll()
    End Sub

    Public Sub Source_CollapseActiveNode()
        ' Collapses the selected node; nothing happens when no node is selected.
        If trvSource.SelectedNode IsNot Nothing Then trvSource.SelectedNode.Collapse()
    End Sub

    Public Sub Destination_CollapseActiveNode()
        If trvDestination.SelectedNode IsNot Nothing Then trvDestination.SelectedNode.Collapse()
    End Sub

    Public Sub Source_ExpandAll()
        trvSource.ExpandAll()
    End Sub

    Public Sub Destination_ExpandAll()
        trvDestination.ExpandAll()
    End Sub

    Public Sub Source_CollapseAll()
        trvSource.CollapseAll()
    End Sub

    Public Sub Destination_CollapseAll()
        trvDestination.CollapseAll()
    End Sub

    ''' <summary>Collapses the tree and then shows every node a mapping item uses.</summary>
    Public Sub Source_ExpandMappedNodes()
        ExpandMappedNodes(FileFor.eSource)
    End Sub

    Public Sub Destination_ExpandMappedNodes()
        ExpandMappedNodes(FileFor.eTarget)
    End Sub

    Private Sub ExpandMappedNodes(ByVal Side As FileFor)
        Dim tree As TreeView = TreeOf(Side)
        ' The used nodes are gathered before collapsing; MappedNodes matches the links' paths
        ' against this same tree.
        Dim used As List(Of XmlNode) = MappedNodes(Side)
        ' Collapsing first means that afterwards only branches leading to used nodes are open.
        tree.CollapseAll()
        ' Depth-first walk over every node, using a stack rather than recursion.
        Dim todo As New Stack(Of TreeNode)(tree.Nodes.Cast(Of TreeNode)())
        While todo.Count > 0
            Dim tn As TreeNode = todo.Pop()
            ' Contains compares node references, which match because each tree node's Tag is the
            ' very XmlNode MappedNodes returned; EnsureVisible expands all ancestors of a used
            ' node.
            If used.Contains(CType(tn.Tag, XmlNode)) Then tn.EnsureVisible()
            For Each c As TreeNode In tn.Nodes
                todo.Push(c)
            Next
        End While
    End Sub
#End Region

End Class
