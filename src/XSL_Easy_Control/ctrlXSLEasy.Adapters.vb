''' <summary>
''' Source and target adapters: the adapter wizard (frmConfiguration) makes or edits an adapter
''' configuration (.xac); the adapter's XML becomes the source or target document, and the
''' transformed source is handed to the target adapter. The .xac names are saved with the mapping.
''' </summary>
Partial Public Class ctrlXSLEasy

    Private m_SourceAdapter As AdapterInstance
    Private m_DestinationAdapter As AdapterInstance
    Private WithEvents mnuSourceConfigure As New MenuItem("Configure adapter...")
    Private WithEvents mnuDestinationConfigure As New MenuItem("Configure adapter...")

    ''' <summary>Shows "Configure adapter..." in the context menu of a tree whose document comes from an adapter.</summary>
    Public Property ConfigureAdapterVisible() As Boolean
        Get
            Return m_ConfigureAdapterVisible
        End Get
        Set(ByVal value As Boolean)
            m_ConfigureAdapterVisible = value
        End Set
    End Property

    ''' <summary>The wizard lists the source adapters; the configured adapter's XML becomes the source.</summary>
    Public Sub CreateSourceAdapter()
        CreateAdapter(FileFor.eSource)
    End Sub

    Public Sub CreateDestAdapter()
        CreateAdapter(FileFor.eTarget)
    End Sub

    ''' <summary>Loads a .xac and runs its adapter; ShowSteps shows the adapter's steps again first.</summary>
    Public Sub LoadSourceAdapter(ByVal ConfigFile As String, ByVal ShowSteps As Boolean)
        LoadAdapter(FileFor.eSource, ConfigFile, ShowSteps)
    End Sub

    Public Sub LoadDestAdapter(ByVal ConfigFile As String, ByVal ShowSteps As Boolean)
        LoadAdapter(FileFor.eTarget, ConfigFile, ShowSteps)
    End Sub

    ''' <summary>Transforms the source with the stylesheet and hands the result to the target adapter.</summary>
    Public Sub WriteTransformedXMLToAdapter()
        Dim tmp As String = Path.GetTempFileName()
        Try
            If Not GetTransformedFile(tmp) Then Exit Sub
            Dim doc As New XmlDocument
            doc.Load(tmp)
            m_DestinationAdapter.instance.PerformAction(doc)
        Catch ex As Exception
            OnError(ex)
        Finally
            File.Delete(tmp)
        End Try
    End Sub

    Private Sub CreateAdapter(ByVal Side As FileFor)
        Using frm As New frmConfiguration
            AddHandler frm.ErrorOccured, AddressOf Adapter_ErrorOccured
            frm.FillAdapterList(CType(IIf(Side = FileFor.eSource, ETypeOfAdapter.Source, ETypeOfAdapter.Target), ETypeOfAdapter))
            ' Finish saves the .xac where SaveFileDialog1 names it and runs the adapter
            If frm.ShowDialog() = DialogResult.OK Then SetAdapter(Side, frm.m_CurrentAdapter, frm.SaveFileDialog1.FileName, frm.XMLResult.OuterXml)
        End Using
    End Sub

    Private Sub LoadAdapter(ByVal Side As FileFor, ByVal ConfigFile As String, ByVal ShowSteps As Boolean)
        Dim failed As Boolean = False
        Using frm As New frmConfiguration
            AddHandler frm.ErrorOccured, Sub(m As String, f As String, ex As Exception)
                                             failed = True
                                             Adapter_ErrorOccured(m, f, ex)
                                         End Sub
            frm.LoadConfiguration(ConfigFile)
            If failed Then Exit Sub
            If ShowSteps Then
                If Not frm.FillExistingAdapter() OrElse frm.ShowDialog() <> DialogResult.OK Then Exit Sub
                SetAdapter(Side, frm.m_CurrentAdapter, frm.SaveFileDialog1.FileName, frm.XMLResult.OuterXml)
            Else
                Try
                    SetAdapter(Side, frm.m_CurrentAdapter, ConfigFile, frm.m_CurrentAdapter.instance.PerformAction(Nothing).OuterXml)
                Catch ex As Exception
                    OnError(ex)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The adapter's XML becomes the document of the side: the host writes it to a file and loads
    ''' that (SourceXMLCreated/DestXMLCreated); without a host the tree shows it directly.
    ''' </summary>
    Private Sub SetAdapter(ByVal Side As FileFor, ByVal Adapter As AdapterInstance, ByVal ConfigFile As String, ByVal Xml As String)
        ClearDocument(Side)
        If Side = FileFor.eSource Then RaiseEvent SourceXMLCreated(Xml, ConfigFile) Else RaiseEvent DestXMLCreated(Xml, ConfigFile, True)
        If If(Side = FileFor.eSource, m_SourceDoc, m_DestinationDoc) Is Nothing Then
            Dim doc As New XmlDocument
            doc.LoadXml(Xml)
            If Side = FileFor.eSource Then m_SourceDoc = doc Else m_DestinationDoc = doc
            FillTree(TreeOf(Side), doc)
        End If
        ' an adapter's document is no plain file ("" as for a database)
        If Side = FileFor.eSource Then
            m_SourceAdapter = Adapter : m_SourceConfigFile = ConfigFile : m_SourceFileType = ""
            RaiseEvent EditSourceStatus(True)
        Else
            m_DestinationAdapter = Adapter : m_DestinationConfigFile = ConfigFile : m_DestinationFileType = ""
            RaiseEvent EditDestStatus(True)
            RaiseEvent WriteToAdapterStatus(True)
        End If
        MappingChanged()
    End Sub

    ''' <summary>Called when the side's document is cleared: its adapter goes with it.</summary>
    Private Sub ClearAdapter(ByVal Side As FileFor)
        If Side = FileFor.eSource Then
            If m_SourceAdapter.instance Is Nothing Then Exit Sub
            m_SourceAdapter = Nothing
            RaiseEvent EditSourceStatus(False)
        Else
            If m_DestinationAdapter.instance Is Nothing Then Exit Sub
            m_DestinationAdapter = Nothing
            RaiseEvent EditDestStatus(False)
            RaiseEvent WriteToAdapterStatus(False)
        End If
    End Sub

    ''' <summary>The .xac a saved mapping names, relative to the stylesheet; a missing one is reported when loaded.</summary>
    Private Function AdapterConfigOf(ByVal el As XmlElement) As String
        Dim f As String = el.GetAttribute("config")
        If Not Path.IsPathRooted(f) AndAlso m_XSLFile <> "" Then f = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(m_XSLFile)), f)
        Return f
    End Function

    Private Sub Adapter_ErrorOccured(ByVal sModuleName As String, ByVal sFunctionName As String, ByVal ex As Exception)
        Dim info As New Collection
        info.Add(sModuleName & "." & sFunctionName)
        RaiseEvent ErrorOccured(ex, info)
    End Sub

    Private Sub mnuTree_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSourceTree.Popup, mnuDestinationTree.Popup
        Dim item As MenuItem = CType(IIf(sender Is mnuSourceTree, mnuSourceConfigure, mnuDestinationConfigure), MenuItem)
        If item.Parent Is Nothing Then CType(sender, ContextMenu).MenuItems.Add(item)
        item.Visible = m_ConfigureAdapterVisible AndAlso CStr(IIf(sender Is mnuSourceTree, m_SourceConfigFile, m_DestinationConfigFile)) <> ""
    End Sub

    Private Sub mnuSourceConfigure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSourceConfigure.Click
        LoadSourceAdapter(m_SourceConfigFile, True)
    End Sub

    Private Sub mnuDestinationConfigure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDestinationConfigure.Click
        LoadDestAdapter(m_DestinationConfigFile, True)
    End Sub

End Class
