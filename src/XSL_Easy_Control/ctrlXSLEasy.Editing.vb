''' <summary>
''' The mapping's editing: undo and redo (each step keeps the layers as they were), cut, copy and
''' paste of the selected items, deleting, the layers, and the layers written into and read back
''' from the saved mapping element: &lt;map:layer name active&gt; holding &lt;map:link&gt; items.
''' </summary>
Partial Public Class ctrlXSLEasy

    Private ReadOnly m_Undo As New List(Of String)
    Private ReadOnly m_Redo As New List(Of String)
    ''' <summary>Items cut or copied, as a layer element; shared by every mapping control.</summary>
    Private Shared s_Clipboard As String
    Private m_TabsUpdating As Boolean
    Private m_Counts As String = ""

#Region " Undo "
    ''' <summary>Before a change of the mapping: the layers as they are become an undo step.</summary>
    Private Sub BeginChange()
        m_Undo.Add(MappingState())
        m_Redo.Clear()
    End Sub

    ''' <summary>After a change: the stylesheet, the lines and the host follow.</summary>
    Private Sub EndChange()
        RefreshLayerTabs()
        RefreshLinks()
        RaiseEvent UndoneItemCountChanged(m_Undo.Count)
        RaiseEvent RedoStatusChanged(m_Redo.Count > 0)
        RaiseCounts()
        MappingChanged()
    End Sub

    Public ReadOnly Property UndoneItemCount() As Integer
        Get
            Return m_Undo.Count
        End Get
    End Property

    Private Sub Mapping_Undo(ByVal StepsCount As Integer)
        If m_Undo.Count = 0 Then Exit Sub
        For i As Integer = 1 To Math.Min(StepsCount, m_Undo.Count)
            m_Redo.Add(MappingState())
            RestoreState(m_Undo(m_Undo.Count - 1))
            m_Undo.RemoveAt(m_Undo.Count - 1)
        Next
        EndChange()
    End Sub

    Private Sub Mapping_Redo()
        If m_Redo.Count = 0 Then Exit Sub
        m_Undo.Add(MappingState())
        RestoreState(m_Redo(m_Redo.Count - 1))
        m_Redo.RemoveAt(m_Redo.Count - 1)
        EndChange()
    End Sub

    Private Function MappingState() As String
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement("map", "mapping", MAPPING_NAMESPACE))
        WriteMappingItems(doc.DocumentElement)
        Return doc.OuterXml
    End Function

    Private Sub RestoreState(ByVal State As String)
        Dim doc As New XmlDocument
        doc.LoadXml(State)
        ReadMappingItems(doc.DocumentElement)
    End Sub
#End Region

#Region " Delete, cut, copy, paste "
    ''' <summary>Deletes the selected items of the active layer (and the links of deleted boxes).</summary>
    Public Sub ActiveItem_Delete()
        If m_Selection.Count = 0 Then Exit Sub
        BeginChange()
        m_ActiveLayer.Items.RemoveAll(Function(i) m_Selection.Contains(i) OrElse (TypeOf i Is MappingLink AndAlso
            (m_Selection.Contains(CType(i, MappingLink).Source.Box) OrElse m_Selection.Contains(CType(i, MappingLink).Target.Box))))
        SelectItem(Nothing, False)
        EndChange()
    End Sub

    Private Sub Mapping_Cut()
        Mapping_Copy()
        ActiveItem_Delete()
    End Sub

    Private Sub Mapping_Copy()
        If m_Selection.Count = 0 Then Exit Sub
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement("map", "layer", MAPPING_NAMESPACE))
        WriteItems(doc.DocumentElement, m_Selection)
        s_Clipboard = doc.OuterXml
        RaiseEvent PasteStatusChanged(True)
    End Sub

    ''' <summary>Adds the items cut or copied to the active layer and selects them.</summary>
    Private Sub Mapping_Paste()
        If s_Clipboard Is Nothing Then Exit Sub
        Dim doc As New XmlDocument
        doc.LoadXml(s_Clipboard)
        Dim items As List(Of Object) = ReadItems(doc.DocumentElement)
        BeginChange()
        m_ActiveLayer.Items.AddRange(items)
        SelectItem(Nothing, False)
        For Each i As Object In items
            SelectItem(i, True)
        Next
        EndChange()
    End Sub
#End Region

#Region " Layers "
    Public Sub LayerAdd()
        Dim name As String = frmInput.Ask(FindForm(), "Add layer", "Name of the new layer:", "Layer " & (m_Layers.Count + 1))
        If String.IsNullOrEmpty(name) Then Exit Sub
        BeginChange()
        m_ActiveLayer = New MappingLayer(name, Me)
        m_Layers.Add(m_ActiveLayer)
        SelectItem(Nothing, False)
        EndChange()
    End Sub

    Public Sub LayerRename()
        Dim name As String = frmInput.Ask(FindForm(), "Rename layer", "New name of the layer:", m_ActiveLayer.Name)
        If String.IsNullOrEmpty(name) OrElse name = m_ActiveLayer.Name Then Exit Sub
        BeginChange()
        m_ActiveLayer.Name = name
        EndChange()
    End Sub

    ''' <summary>Deletes the active layer with its items; the last layer stays.</summary>
    Public Sub LayerDelete()
        If m_Layers.Count < 2 Then Exit Sub
        BeginChange()
        Dim i As Integer = m_Layers.IndexOf(m_ActiveLayer)
        m_Layers.RemoveAt(i)
        m_ActiveLayer = m_Layers(Math.Min(i, m_Layers.Count - 1))
        SelectItem(Nothing, False)
        EndChange()
    End Sub

    ''' <summary>One tab per layer under the work area; the selected tab is the active layer.</summary>
    Private Sub RefreshLayerTabs()
        If tabLayers Is Nothing Then Exit Sub
        m_TabsUpdating = True
        Do While tabLayers.TabPages.Count > m_Layers.Count
            tabLayers.TabPages.RemoveAt(tabLayers.TabPages.Count - 1)
        Loop
        For i As Integer = 0 To m_Layers.Count - 1
            If i = tabLayers.TabPages.Count Then tabLayers.TabPages.Add(m_Layers(i).Name) Else tabLayers.TabPages(i).Text = m_Layers(i).Name
        Next
        tabLayers.SelectedIndex = m_Layers.IndexOf(m_ActiveLayer)
        m_TabsUpdating = False
    End Sub

    Private Sub tabLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tabLayers.SelectedIndexChanged
        If m_TabsUpdating OrElse tabLayers.SelectedIndex < 0 Then Exit Sub
        m_ActiveLayer = m_Layers(tabLayers.SelectedIndex)
        SelectItem(Nothing, False)
    End Sub

    ''' <summary>Every item of every layer.</summary>
    Friend Function AllItems() As IEnumerable(Of Object)
        Return m_Layers.SelectMany(Function(l) l.Items)
    End Function

    ''' <summary>Raises XPathItems_CountChanged when the number of links or of boxes of a kind has changed.</summary>
    Private Sub RaiseCounts()
        Dim kinds As IEnumerable(Of SelItem) = AllItems().OfType(Of MappingBox)().Select(Function(b) b.Kind).ToArray()
        Dim counts As Integer() = {AllItems().OfType(Of MappingLink)().Count(), kinds.Count(Function(k) k = SelItem.FUNCTIONS),
            kinds.Count(Function(k) k = SelItem.OPERATORS), kinds.Count(Function(k) k = SelItem.CONSTANTS), kinds.Count(Function(k) k = SelItem.EXTERNFUNCTIONS),
            0, kinds.Count(Function(k) k = SelItem.IFTHENELSE_TESTER), kinds.Count(Function(k) k = SelItem.IF_TESTER)}
        If String.Join(",", counts) = m_Counts Then Exit Sub
        m_Counts = String.Join(",", counts)
        RaiseEvent XPathItems_CountChanged(counts(0), counts(1), counts(2), counts(3), counts(4), counts(5), counts(6), counts(7))
    End Sub
#End Region

#Region " Saved form "
    ''' <summary>Writes each layer with its items into the mapping element.</summary>
    Private Sub WriteMappingItems(ByVal mapping As XmlElement)
        For Each layer As MappingLayer In m_Layers
            Dim el As XmlElement = mapping.OwnerDocument.CreateElement("map", "layer", MAPPING_NAMESPACE)
            el.SetAttribute("name", layer.Name)
            If layer Is m_ActiveLayer Then el.SetAttribute("active", "true")
            WriteItems(el, layer.Items)
            mapping.AppendChild(el)
        Next
    End Sub

    ''' <summary>The layers and their items of a mapping element; without layers one empty layer.</summary>
    Private Sub ReadMappingItems(ByVal mapping As XmlElement)
        m_Layers.Clear()
        m_ActiveLayer = Nothing
        For Each el As XmlElement In mapping.ChildNodes.OfType(Of XmlElement)().Where(Function(x) x.LocalName = "layer")
            Dim layer As New MappingLayer(el.GetAttribute("name"), Me)
            layer.Items.AddRange(ReadItems(el))
            m_Layers.Add(layer)
            If el.GetAttribute("active") = "true" Then m_ActiveLayer = layer
        Next
        If m_Layers.Count = 0 Then m_Layers.Add(New MappingLayer("Layer 1", Me))
        If m_ActiveLayer Is Nothing Then m_ActiveLayer = m_Layers(0)
        m_Selection.Clear()
        m_SelectedItem = SelItem.NONE
        RefreshLayerTabs()
        RefreshLinks()
        RaiseCounts()
    End Sub

    ''' <summary>
    ''' &lt;map:link source target forEach value template predicate/&gt;; an end at a box is written as
    ''' sourceBox/targetBox (the box's place among the items) and sourcePin/targetPin; a box as &lt;map:box&gt;.
    ''' </summary>
    Private Sub WriteItems(ByVal parent As XmlElement, ByVal Items As IList(Of Object))
        For Each item As Object In Items
            If TypeOf item Is MappingBox Then WriteBox(parent, CType(item, MappingBox))
            Dim l As MappingLink = TryCast(item, MappingLink)
            If l Is Nothing Then Continue For
            Dim el As XmlElement = parent.OwnerDocument.CreateElement("map", "link", MAPPING_NAMESPACE)
            WriteEnd(el, "source", l.Source, Items)
            WriteEnd(el, "target", l.Target, Items)
            el.SetAttribute("forEach", XmlConvert.ToString(l.DoesForEach))
            el.SetAttribute("value", XmlConvert.ToString(l.PassesValue))
            el.SetAttribute("template", XmlConvert.ToString(l.UsesTemplate))
            el.SetAttribute("predicate", l.Condition)
            parent.AppendChild(el)
        Next
    End Sub

    Private Shared Sub WriteEnd(ByVal el As XmlElement, ByVal Name As String, ByVal e As LinkEnd, ByVal Items As IList(Of Object))
        If e.IsNode Then
            el.SetAttribute(Name, e.Path)
        Else
            el.SetAttribute(Name & "Box", XmlConvert.ToString(Items.IndexOf(e.Box)))
            el.SetAttribute(Name & "Pin", XmlConvert.ToString(e.Pin))
        End If
    End Sub

    ''' <summary>The items of a layer element, in order; links to a box not among them are left out.</summary>
    Private Function ReadItems(ByVal parent As XmlElement) As List(Of Object)
        Dim items As New List(Of Object)
        For Each el As XmlElement In parent.ChildNodes.OfType(Of XmlElement)()
            Dim item As Object = Nothing
            If el.LocalName = "link" Then
                item = New MappingLink With {.Source = ReadEnd(el, "source", FileFor.eSource), .Target = ReadEnd(el, "target", FileFor.eTarget),
                    .DoesForEach = (el.GetAttribute("forEach") = "true"), .PassesValue = (el.GetAttribute("value") = "true"),
                    .UsesTemplate = (el.GetAttribute("template") = "true"), .Condition = el.GetAttribute("predicate")}
            ElseIf el.LocalName = "box" Then
                item = ReadBox(el)
            End If
            items.Add(item)
        Next
        Dim read As Object() = items.ToArray()
        For Each l As MappingLink In read.OfType(Of MappingLink)()
            For Each e As LinkEnd In New LinkEnd() {l.Source, l.Target}
                If e.IsNode Then Continue For
                Dim i As Integer = CInt(e.Box)
                e.Box = If(i >= 0 AndAlso i < read.Length, read(i), Nothing)
                If e.Box Is Nothing Then items.Remove(l)
            Next
        Next
        items.RemoveAll(Function(i) i Is Nothing)
        Return items
    End Function

    Private Shared Function ReadEnd(ByVal el As XmlElement, ByVal Name As String, ByVal Side As FileFor) As LinkEnd
        Dim e As New LinkEnd With {.Side = Side, .Path = el.GetAttribute(Name)}
        If el.HasAttribute(Name & "Box") Then
            e.Box = XmlConvert.ToInt32(el.GetAttribute(Name & "Box"))
            e.Pin = XmlConvert.ToInt32(el.GetAttribute(Name & "Pin"))
        End If
        Return e
    End Function
#End Region

End Class

''' <summary>Asks for one line of text: the name of a layer or the predicate of a link.</summary>
Friend Class frmInput
    Inherits Form

    Friend WithEvents lblPrompt As New Label
    Friend WithEvents txtValue As New TextBox
    Friend WithEvents btnOk As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New(ByVal Caption As String, ByVal Prompt As String, ByVal Value As String)
        Text = Caption
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(380, 100)
        lblPrompt.SetBounds(10, 10, 360, 18) : lblPrompt.Text = Prompt
        txtValue.SetBounds(10, 32, 360, 20) : txtValue.Text = Value
        btnOk.SetBounds(205, 64, 80, 26) : btnOk.Text = "OK" : btnOk.DialogResult = DialogResult.OK
        btnCancel.SetBounds(290, 64, 80, 26) : btnCancel.Text = "Cancel" : btnCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblPrompt, txtValue, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
    End Sub

    ''' <summary>The text entered, or Nothing when cancelled.</summary>
    Public Shared Function Ask(ByVal Owner As IWin32Window, ByVal Caption As String, ByVal Prompt As String, ByVal Value As String) As String
        Using f As New frmInput(Caption, Prompt, Value)
            If f.ShowDialog(Owner) = DialogResult.OK Then Return f.txtValue.Text
        End Using
        Return Nothing
    End Function
End Class
