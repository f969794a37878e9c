''' <summary>
''' The mapping itself: layers with their links and boxes, selection, the mapping's undo, and the
''' adapters. The layers and the hooks into loading and saving are here; links, boxes, editing and
''' adapters lie in their own partial files.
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

    ''' <summary>Scripts run as extension functions defined in the stylesheet (always when script boxes are placed).</summary>
    Public Property ScriptFunctionsActive() As Boolean
        Get
            Return m_ScriptFunctionsActive OrElse AllItems().OfType(Of MappingBox)().Any(Function(b) b.Kind = SelItem.EXTERNFUNCTIONS)
        End Get
        Set(ByVal value As Boolean)
            m_ScriptFunctionsActive = value
        End Set
    End Property

    ''' <summary>Removes every layer's items and leaves one empty layer.</summary>
    Private Sub ClearMapping()
        m_Layers.RemoveRange(1, m_Layers.Count - 1)
        m_Layers(0).Items.Clear()
        m_ActiveLayer = m_Layers(0)
        m_SelectedItem = SelItem.NONE
        m_Selection.Clear() : m_Undo.Clear() : m_Redo.Clear()
        RefreshLayerTabs()
        pnlWorkArea.Invalidate()
    End Sub

    ''' <summary>The source or target nodes the mapping items use.</summary>
    Private Function MappedNodes(ByVal Side As FileFor) As List(Of XmlNode)
        Dim paths As New HashSet(Of String)(AllItems().OfType(Of MappingLink)().SelectMany(Function(l) {l.Source, l.Target}).
                                            Where(Function(e) e.IsNode AndAlso e.Side = Side).Select(Function(e) e.Path))
        Dim used As New List(Of XmlNode)
        Dim todo As New Stack(Of TreeNode)(TreeOf(Side).Nodes.Cast(Of TreeNode)())
        While todo.Count > 0
            Dim tn As TreeNode = todo.Pop()
            If paths.Contains(NodePath(tn)) Then used.Add(CType(tn.Tag, XmlNode))
            For Each c As TreeNode In tn.Nodes
                todo.Push(c)
            Next
        End While
        Return used
    End Function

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
