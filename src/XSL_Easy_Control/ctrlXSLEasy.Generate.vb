''' <summary>
''' The stylesheet generated from the links: one template (match="/") built from the target
''' document's structure: every target node (XSL_CreateFullDocument) or only the nodes the links
''' reach and their ancestors. A link with DoesForEach puts an xsl:for-each over its source around
''' its target node, PassesValue an xsl:value-of of the source into it, UsesTemplate moves the
''' target node's part into a named template; select paths are relative to the enclosing for-each,
''' and a link's condition is a predicate on its source path. The stylesheet's other top-level
''' elements (xsl:output, ...) stay.
''' </summary>
Partial Public Class ctrlXSLEasy

    ''' <summary>Per target path, the first node of each child name (attributes, then elements), over all instances.</summary>
    Private m_TargetChildren As Dictionary(Of String, List(Of XmlNode))
    Private m_LinksTo As Dictionary(Of String, List(Of MappingLink))
    Private m_Reached As HashSet(Of String)

    ''' <summary>Writes the generated templates into the stylesheet text (only with a target document).</summary>
    Private Sub GenerateStylesheet()
        If Not m_HasDocument OrElse m_Loading OrElse m_DestinationDoc Is Nothing OrElse m_DestinationDoc.DocumentElement Is Nothing Then Exit Sub
        Dim doc As New XmlDocument
        Try
            doc.LoadXml(CtrlXMLeditor1.WorkText)
        Catch
            doc.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><xsl:stylesheet version=""1.0"" xmlns:xsl=""" & XSLT_NAMESPACE & """/>")
            WriteOutputSettings(doc)
        End Try
        Dim root As XmlElement = doc.DocumentElement
        For Each t As XmlElement In root.ChildNodes.OfType(Of XmlElement)().Where(Function(x) x.LocalName = "template" AndAlso x.NamespaceURI = XSLT_NAMESPACE).ToList()
            root.RemoveChild(t)
        Next
        ' the prefixes of the source document for its paths
        If m_SourceDoc IsNot Nothing AndAlso m_SourceDoc.DocumentElement IsNot Nothing Then
            For Each a As XmlAttribute In m_SourceDoc.DocumentElement.Attributes
                If a.Prefix = "xmlns" Then root.SetAttribute(a.Name, a.Value)
            Next
        End If

        m_TargetChildren = New Dictionary(Of String, List(Of XmlNode))
        CollectChildren(m_DestinationDoc.DocumentElement, "/" & m_DestinationDoc.DocumentElement.Name)
        m_LinksTo = New Dictionary(Of String, List(Of MappingLink))
        m_Reached = New HashSet(Of String)
        For Each l As MappingLink In AllItems().OfType(Of MappingLink)().Where(Function(x) x.Target.IsNode)
            If Not m_LinksTo.ContainsKey(l.Target.Path) Then m_LinksTo(l.Target.Path) = New List(Of MappingLink)
            m_LinksTo(l.Target.Path).Add(l)
            Dim p As String = l.Target.Path
            Do While p.Length > 0
                m_Reached.Add(p)
                p = p.Substring(0, p.LastIndexOf("/"c))
            Loop
        Next

        WriteScripts(root)
        Dim main As XmlElement = XslElement(root, "template")
        main.SetAttribute("match", "/")
        Emit(main, m_DestinationDoc.DocumentElement, "/" & m_DestinationDoc.DocumentElement.Name, "")

        Dim sw As New StringWriter
        If TypeOf doc.FirstChild Is XmlDeclaration Then sw.WriteLine(doc.FirstChild.OuterXml)
        Using w As New XmlTextWriter(sw)
            w.Formatting = Formatting.Indented
            root.WriteTo(w)
        End Using
        CtrlXMLeditor1.WorkText = sw.ToString
    End Sub

    Private Sub CollectChildren(ByVal el As XmlElement, ByVal Path As String)
        If Not m_TargetChildren.ContainsKey(Path) Then m_TargetChildren(Path) = New List(Of XmlNode)
        Dim kids As List(Of XmlNode) = m_TargetChildren(Path)
        Dim children As IEnumerable(Of XmlNode) = el.Attributes.Cast(Of XmlNode)().Where(Function(a) a.Prefix <> "xmlns" AndAlso a.Name <> "xmlns")
        For Each n As XmlNode In children.Concat(el.ChildNodes.OfType(Of XmlElement)())
            If Not kids.Any(Function(k) k.NodeType = n.NodeType AndAlso k.Name = n.Name) Then kids.Add(n)
            If n.NodeType = XmlNodeType.Element Then CollectChildren(CType(n, XmlElement), Path & "/" & n.Name)
        Next
    End Sub

    Private Shared Function XslElement(ByVal Parent As XmlNode, ByVal Name As String) As XmlElement
        Dim doc As XmlDocument = If(TypeOf Parent Is XmlDocument, CType(Parent, XmlDocument), Parent.OwnerDocument)
        Return CType(Parent.AppendChild(doc.CreateElement("xsl", Name, XSLT_NAMESPACE)), XmlElement)
    End Function

    ''' <summary>Writes the part of one target node (and its children) into Host; Context is the source path of the enclosing for-each.</summary>
    Private Sub Emit(ByVal Host As XmlElement, ByVal Node As XmlNode, ByVal Path As String, ByVal Context As String)
        If Not m_CreateFullDocument AndAlso Not m_Reached.Contains(Path) Then Exit Sub
        Dim links As List(Of MappingLink) = If(m_LinksTo.ContainsKey(Path), m_LinksTo(Path), New List(Of MappingLink))
        If links.Any(Function(l) l.UsesTemplate) Then
            Dim name As String = Path.Substring(1).Replace("/", "_").Replace("@", "").Replace(":", "_")
            XslElement(Host, "call-template").SetAttribute("name", name)
            Host = XslElement(Host.OwnerDocument.DocumentElement, "template")
            Host.SetAttribute("name", name)
        End If
        Dim forEach As MappingLink = links.FirstOrDefault(Function(l) l.DoesForEach)
        If forEach IsNot Nothing Then
            Host = XslElement(Host, "for-each")
            Host.SetAttribute("select", SelectPath(forEach, Context))
            Context = forEach.Source.Path
        End If
        Host = ConditionHost(Host, links, Context)
        Dim out As XmlElement
        If Node.NodeType = XmlNodeType.Attribute Then
            If links.Count = 0 Then
                Host.SetAttribute(Node.LocalName, Node.NamespaceURI, "")
                Exit Sub
            End If
            out = XslElement(Host, "attribute")
            out.SetAttribute("name", Node.Name)
            If Node.NamespaceURI <> "" Then out.SetAttribute("namespace", Node.NamespaceURI)
        Else
            out = CType(Host.AppendChild(Host.OwnerDocument.CreateElement(Node.Prefix, Node.LocalName, Node.NamespaceURI)), XmlElement)
        End If
        Dim kids As List(Of XmlNode) = If(m_TargetChildren.ContainsKey(Path), m_TargetChildren(Path), New List(Of XmlNode))
        For Each a As XmlNode In kids.Where(Function(k) k.NodeType = XmlNodeType.Attribute)
            Emit(out, a, Path & "/@" & a.Name, Context)
        Next
        For Each l As MappingLink In links.Where(Function(x) x.PassesValue)
            EmitValue(out, l, forEach, Context)
        Next
        For Each e As XmlNode In kids.Where(Function(k) k.NodeType = XmlNodeType.Element)
            Emit(out, e, Path & "/" & e.Name, Context)
        Next
    End Sub

    ''' <summary>The link's source as a select path relative to Context, with its condition as a predicate; a box's XPath.</summary>
    Private Function SelectPath(ByVal Link As MappingLink, ByVal Context As String) As String
        If Not Link.Source.IsNode Then Return BoxExpression(CType(Link.Source.Box, MappingBox), Context)
        Dim p As String = RelativePath(Link.Source.Path, Context)
        If Link.Condition <> "" Then
            If p = "." Then
                p = "self::node()"
            ElseIf p.EndsWith("..") Then
                p = p.Substring(0, p.Length - 2) & "parent::node()"
            End If
            p &= "[" & Link.Condition & "]"
        End If
        Return p
    End Function

    ''' <summary>A path seen from Context ("" is the document): /a/b/c from /a/b is c, from /a/d it is ../b/c.</summary>
    Friend Shared Function RelativePath(ByVal Path As String, ByVal Context As String) As String
        Dim steps As String() = Path.Substring(1).Split("/"c)
        Dim ctx As String() = If(Context = "", New String() {}, Context.Substring(1).Split("/"c))
        Dim common As Integer = 0
        While common < steps.Length AndAlso common < ctx.Length AndAlso steps(common) = ctx(common)
            common += 1
        End While
        Dim parts As New List(Of String)(Enumerable.Repeat("..", ctx.Length - common))
        parts.AddRange(steps.Skip(common))
        If parts.Count = 0 Then Return "."
        Return String.Join("/", parts)
    End Function

End Class
