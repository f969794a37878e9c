''' <summary>
''' The mapping itself: layers with their links and boxes, selection, the mapping's undo, and the
''' adapters. The layers and the hooks into loading and saving are here; links, boxes and adapters
''' are filled in by their own parts, and until then these members do nothing.
''' </summary>
Partial Public Class ctrlXSLEasy

    Private ReadOnly m_Layers As New List(Of MappingLayer)
    Private m_ActiveLayer As MappingLayer
    Private m_SelectedItem As SelItem = SelItem.NONE
    Private m_XPathBoxMode As BoxMode = BoxMode.standart
    Private m_ShowGrid As Boolean = True
    Private m_ScriptFunctionsActive As Boolean

    Public ReadOnly Property ActiveLayer() As MappingLayer
        Get
            Return m_ActiveLayer
        End Get
    End Property

    Public ReadOnly Property SelectedItem() As SelItem
        Get
            Return m_SelectedItem
        End Get
    End Property

    Public Property XPathBox_Mode() As BoxMode
        Get
            Return m_XPathBoxMode
        End Get
        Set(ByVal value As BoxMode)
            m_XPathBoxMode = value
        End Set
    End Property

    Public Property ShowGrid() As Boolean
        Get
            Return m_ShowGrid
        End Get
        Set(ByVal value As Boolean)
            m_ShowGrid = value
            pnlWorkArea.Invalidate()
        End Set
    End Property

    ''' <summary>Scripts run as extension functions defined in the stylesheet.</summary>
    Public Property ScriptFunctionsActive() As Boolean
        Get
            Return m_ScriptFunctionsActive
        End Get
        Set(ByVal value As Boolean)
            m_ScriptFunctionsActive = value
        End Set
    End Property

    Public Property ConfigureAdapterVisible() As Boolean
        Get
            Return m_ConfigureAdapterVisible
        End Get
        Set(ByVal value As Boolean)
            m_ConfigureAdapterVisible = value
        End Set
    End Property

    ''' <summary>Removes every layer's items and leaves one empty layer.</summary>
    Private Sub ClearMapping()
        m_Layers.RemoveRange(1, m_Layers.Count - 1)
        m_Layers(0).Items.Clear()
        m_ActiveLayer = m_Layers(0)
        m_SelectedItem = SelItem.NONE
        pnlWorkArea.Invalidate()
    End Sub

    ''' <summary>The source or target nodes the mapping items use.</summary>
    Private Function MappedNodes(ByVal Side As FileFor) As List(Of XmlNode)
        Return New List(Of XmlNode)
    End Function

    ''' <summary>Writes the layers and their items into the saved mapping element.</summary>
    Private Sub WriteMappingItems(ByVal mapping As XmlElement)
    End Sub

    ''' <summary>Reads the layers and their items back from the mapping element.</summary>
    Private Sub ReadMappingItems(ByVal mapping As XmlElement)
    End Sub

    '--- links, selection and the mapping's undo (declared) ---
    Public Property Line_DoesForEach() As Boolean
    Public Property Line_PassesValue() As Boolean
    Public Property Line_UsesTemplate() As Boolean
    Public ReadOnly Property PredicatesEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property UndoneItemCount() As Integer
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property ParameterCount() As Integer
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property ParameterName(ByVal Index As Integer) As String
        Get
            Return ""
        End Get
    End Property
    Public ReadOnly Property ParameterValue(ByVal Index As Integer) As String
        Get
            Return ""
        End Get
    End Property
    Public Sub EditPredicates()
    End Sub
    Public Sub ActiveItem_Delete()
    End Sub
    Private Sub Mapping_Undo(ByVal StepsCount As Integer)
    End Sub
    Private Sub Mapping_Redo()
    End Sub
    Private Sub Mapping_Cut()
    End Sub
    Private Sub Mapping_Copy()
    End Sub
    Private Sub Mapping_Paste()
    End Sub
    Public Sub LayerAdd()
    End Sub
    Public Sub LayerRename()
    End Sub
    Public Sub LayerDelete()
    End Sub

    '--- boxes (declared) ---
    Public Property SelectedConstant_Type() As Object
    Public Property SelectedConstant_Value() As String
    Public Sub CreateXSLTBox(ByVal Type As BoxType, ByVal Position As Point)
    End Sub

    '--- adapters (declared) ---
    Public Sub CreateSourceAdapter()
    End Sub
    Public Sub CreateDestAdapter()
    End Sub
    Public Sub LoadSourceAdapter(ByVal ConfigFile As String, ByVal ShowSteps As Boolean)
    End Sub
    Public Sub LoadDestAdapter(ByVal ConfigFile As String, ByVal ShowSteps As Boolean)
    End Sub
    Public Sub WriteTransformedXMLToAdapter()
    End Sub

End Class

''' <summary>A layer of the work area: it holds its own mapping items.</summary>
Public Class MappingLayer
    Public Name As String
    Public ReadOnly Items As New List(Of Object)
    Private ReadOnly m_Owner As ctrlXSLEasy

    Public Sub New(ByVal Name As String, ByVal Owner As ctrlXSLEasy)
        Me.Name = Name
        m_Owner = Owner
    End Sub

    ''' <summary>Redraws the work area (the lines and/or the boxes of the layer).</summary>
    Public Sub RefreshGraphicsParameters(ByVal Lines As Boolean, ByVal Boxes As Boolean)
        m_Owner.Invalidate(True)
    End Sub
End Class
