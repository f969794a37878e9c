''' <summary>
''' Boxes of the work area: constants, functions, operators, scripts, conditions (xsl:if) and
''' choices (xsl:choose). A box has inputs at its left and an output at its right; links go from
''' source nodes and box outputs into its inputs and from its output to a target node or another
''' box. Each box turns into XPath (or an xsl:if / xsl:choose) in the generated stylesheet.
''' </summary>
Partial Public Class ctrlXSLEasy

    Private Const BOX_WIDTH As Integer = 130, BOX_HEADER As Integer = 18, BOX_ROW As Integer = 16
    ''' <summary>Namespace and prefix of the script functions defined in the stylesheet.</summary>
    Public Const SCRIPT_NAMESPACE As String = "urn:mapping-control:scripts"
    Private Const MSXSL_NAMESPACE As String = "urn:schemas-microsoft-com:xslt"
    Private m_MovingBox As MappingBox
    Private m_MoveOffset As Point
    Private m_MoveState As String

#Region " Creating "
    ''' <summary>Places a box of the type (BoxType, or a function, operator or script tag) at Position in the work area.</summary>
    Public Sub CreateXSLTBox(ByVal Type As BoxType, ByVal Position As Point)
        Dim b As New MappingBox With {.Type = Type, .Location = Position}
        If b.Kind = SelItem.NONE Then Exit Sub
        BeginChange()
        m_ActiveLayer.Items.Add(b)
        EndChange()
        SelectItem(b, False)
    End Sub
#End Region

#Region " Inputs and geometry "
    ''' <summary>The link into an input of a box, or Nothing.</summary>
    Private Function InputLink(ByVal b As MappingBox, ByVal Pin As Integer) As MappingLink
        Return AllItems().OfType(Of MappingLink)().FirstOrDefault(Function(l) l.Target.Box Is b AndAlso l.Target.Pin = Pin)
    End Function

    ''' <summary>The names of a box's inputs; Concat and xsl:choose always keep one free input (pair) more.</summary>
    Friend Function PinNames(ByVal b As MappingBox) As String()
        Dim used As Integer = AllItems().OfType(Of MappingLink)().Where(Function(l) l.Target.Box Is b).Select(Function(l) l.Target.Pin).DefaultIfEmpty(-1).Max()
        Select Case b.Kind
            Case SelItem.OPERATORS : Return {"Operand1", "Operand2"}
            Case SelItem.IF_TESTER : Return {"Value", "Condition"}
            Case SelItem.IFTHENELSE_TESTER
                Dim names As New List(Of String) From {"Otherwise"}
                For i As Integer = 1 To Math.Max(1, (used + 1) \ 2 + 1)
                    names.Add("Value" & i) : names.Add("Condition" & i)
                Next
                Return names.ToArray()
            Case SelItem.FUNCTIONS
                Dim n As Integer = MappingBox.FunctionArgs(b.Type - 1)
                If n < 0 Then n = Math.Max(-n, used + 2)
                Return Enumerable.Range(1, n).Select(Function(i) "Parameter" & i).ToArray()
            Case SelItem.EXTERNFUNCTIONS
                Dim sig As String = b.Script(1)
                Return sig.Substring(sig.IndexOf("("c) + 1).TrimEnd(")"c).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).
                    Select(Function(p) p.Trim().Split(" "c).Last()).ToArray()
        End Select
        Return New String() {}
    End Function

    ''' <summary>The box's rectangle in the work area.</summary>
    Friend Function BoxBounds(ByVal b As MappingBox) As Rectangle
        Return New Rectangle(b.Location, New Size(BOX_WIDTH, BOX_HEADER + Math.Max(1, PinNames(b).Length) * BOX_ROW))
    End Function

    ''' <summary>An input (0 and up) at the left side, the output (-1) at the middle of the right side; work area coordinates.</summary>
    Private Function PinPoint(ByVal b As MappingBox, ByVal Pin As Integer) As Point
        Dim r As Rectangle = BoxBounds(b)
        If Pin < 0 Then Return New Point(r.Right, r.Top + r.Height \ 2)
        Return New Point(r.Left, r.Top + BOX_HEADER + Pin * BOX_ROW + BOX_ROW \ 2)
    End Function

    ''' <summary>Where a box end is drawn, in the control's coordinates.</summary>
    Private Function BoxEndPoint(ByVal e As LinkEnd) As Point?
        If Not pnlWorkArea.Visible Then Return Nothing
        Return PointToClient(pnlWorkArea.PointToScreen(PinPoint(CType(e.Box, MappingBox), e.Pin)))
    End Function

    ''' <summary>The topmost box of the active layer at p (work area coordinates).</summary>
    Private Function BoxAt(ByVal p As Point) As MappingBox
        Return m_ActiveLayer.Items.OfType(Of MappingBox)().LastOrDefault(Function(b) Rectangle.Inflate(BoxBounds(b), 4, 0).Contains(p))
    End Function

    ''' <summary>The input of a box (other than From, and not one that From's output would loop back to) whose row is at p.</summary>
    Private Function InputEndAt(ByVal p As Point, ByVal From As MappingBox) As LinkEnd
        Dim b As MappingBox = BoxAt(p)
        If b Is Nothing OrElse b Is From OrElse (From IsNot Nothing AndAlso Feeds(b, From)) Then Return Nothing
        Dim row As Integer = (p.Y - b.Location.Y - BOX_HEADER) \ BOX_ROW
        If p.Y < b.Location.Y + BOX_HEADER OrElse row >= PinNames(b).Length Then Return Nothing
        Return New LinkEnd With {.Side = FileFor.eTarget, .Box = b, .Pin = row}
    End Function

    ''' <summary>True when the output of A reaches B through links.</summary>
    Private Function Feeds(ByVal A As MappingBox, ByVal B As MappingBox) As Boolean
        Return AllItems().OfType(Of MappingLink)().Where(Function(l) l.Source.Box Is A AndAlso l.Target.Box IsNot Nothing).
            Any(Function(l) l.Target.Box Is B OrElse Feeds(CType(l.Target.Box, MappingBox), B))
    End Function
#End Region

#Region " Drawing "
    Private Sub DrawBoxes(ByVal g As Graphics)
        If m_ActiveLayer Is Nothing Then Exit Sub
        For Each b As MappingBox In m_ActiveLayer.Items.OfType(Of MappingBox)()
            Dim r As Rectangle = BoxBounds(b)
            Dim names As String() = PinNames(b)
            g.FillRectangle(Brushes.LightYellow, r)
            g.FillRectangle(Brushes.LightSteelBlue, r.X, r.Y, r.Width, BOX_HEADER)
            Using pen As New Pen(If(m_Selection.Contains(b), Color.Red, Color.DimGray), If(m_Selection.Contains(b), 2, 1))
                g.DrawRectangle(pen, r)
            End Using
            g.DrawString(b.ToString(), Font, Brushes.Black, New RectangleF(r.X + 2, r.Y + 2, r.Width - 4, BOX_HEADER - 2))
            For i As Integer = 0 To names.Length - 1
                Dim p As Point = PinPoint(b, i)
                g.FillEllipse(If(InputLink(b, i) Is Nothing, Brushes.White, Brushes.Blue), p.X - 4, p.Y - 4, 8, 8)
                g.DrawEllipse(Pens.Blue, p.X - 4, p.Y - 4, 8, 8)
                g.DrawString(names(i), Font, Brushes.DimGray, p.X + 6, p.Y - Font.Height \ 2)
            Next
            Dim o As Point = PinPoint(b, -1)
            g.FillEllipse(Brushes.DarkGreen, o.X - 4, o.Y - 4, 8, 8)
        Next
    End Sub
#End Region

#Region " Moving and linking with the mouse "
    ''' <summary>
    ''' A press on a box: in eXPathEditing (or on the output in the standard mode) a link is drawn
    ''' from its output; otherwise (ePlacing, or the body in the standard mode) the box moves.
    ''' </summary>
    Private Sub BoxMouseDown(ByVal b As MappingBox, ByVal p As Point)
        Dim onOutput As Boolean = Math.Abs(p.X - PinPoint(b, -1).X) <= 6 AndAlso Math.Abs(p.Y - PinPoint(b, -1).Y) <= 6
        If m_XPathBoxMode = BoxMode.eXPathEditing OrElse (m_XPathBoxMode = BoxMode.standart AndAlso onOutput) Then
            m_DragFrom = New LinkEnd With {.Box = b, .Pin = -1}
            m_DragPoint = PointToClient(pnlWorkArea.PointToScreen(p))
        Else
            m_MovingBox = b
            m_MoveOffset = New Point(p.X - b.Location.X, p.Y - b.Location.Y)
            m_MoveState = MappingState()
        End If
    End Sub

    Private Sub pnlWorkArea_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlWorkArea.MouseMove
        If m_MovingBox IsNot Nothing Then
            m_MovingBox.Location = New Point(Math.Max(0, e.X - m_MoveOffset.X), Math.Max(0, e.Y - m_MoveOffset.Y))
            RefreshLinks()
        ElseIf m_DragFrom IsNot Nothing AndAlso Not m_DragFrom.IsNode Then
            m_DragPoint = PointToClient(pnlWorkArea.PointToScreen(e.Location))
            RefreshLinks()
        End If
    End Sub

    ''' <summary>Ends a move (one undo step), or links the box output to the target node or box input under the mouse.</summary>
    Private Sub pnlWorkArea_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlWorkArea.MouseUp
        If m_MovingBox IsNot Nothing Then
            m_MovingBox = Nothing
            If m_MoveState <> MappingState() Then
                m_Undo.Add(m_MoveState)
                m_Redo.Clear()
                EndChange()
            End If
        ElseIf m_DragFrom IsNot Nothing AndAlso Not m_DragFrom.IsNode Then
            Dim from As LinkEnd = m_DragFrom
            m_DragFrom = Nothing
            Dim target As LinkEnd = OutputTargetAt(pnlWorkArea.PointToScreen(e.Location), CType(from.Box, MappingBox))
            If target Is Nothing Then RefreshLinks() Else AddLink(New MappingLink With {.Source = from, .Target = target})
        End If
    End Sub

    ''' <summary>A target node at the screen point, or (not for xsl:if and xsl:choose) an input of another box.</summary>
    Private Function OutputTargetAt(ByVal Screen As Point, ByVal From As MappingBox) As LinkEnd
        Dim tp As Point = trvDestination.PointToClient(Screen)
        If trvDestination.Visible AndAlso trvDestination.ClientRectangle.Contains(tp) Then
            Dim tn As TreeNode = trvDestination.GetNodeAt(tp)
            If tn IsNot Nothing Then Return New LinkEnd With {.Side = FileFor.eTarget, .Path = NodePath(tn)}
        End If
        If From.Kind = SelItem.IF_TESTER OrElse From.Kind = SelItem.IFTHENELSE_TESTER Then Return Nothing
        Return InputEndAt(pnlWorkArea.PointToClient(Screen), From)
    End Function
#End Region

#Region " Properties of the selected box "
    Private ReadOnly Property ActiveBox() As MappingBox
        Get
            Return TryCast(ActiveItem, MappingBox)
        End Get
    End Property

    ''' <summary>
    ''' The 1-based parameters of a box: 1 its kind, 2 its name (a constant's value as XPath); a
    ''' constant has its type at 3; functions, operators and scripts their XPath at 3 and their inputs
    ''' from 4; xsl:if and xsl:choose their inputs from 3 (xsl:if its fixed position at 5).
    ''' </summary>
    Private Function BoxParameters(ByVal b As MappingBox) As List(Of KeyValuePair(Of String, String))
        Dim p As New List(Of KeyValuePair(Of String, String))
        p.Add(New KeyValuePair(Of String, String)("Type", b.KindName))
        p.Add(New KeyValuePair(Of String, String)("Name", b.ToString()))
        Select Case b.Kind
            Case SelItem.CONSTANTS : p.Add(New KeyValuePair(Of String, String)("DataType", If(b.Numeric, "Numeric", "String")))
            Case SelItem.FUNCTIONS, SelItem.OPERATORS, SelItem.EXTERNFUNCTIONS : p.Add(New KeyValuePair(Of String, String)("Expression", BoxExpression(b, "")))
        End Select
        Dim names As String() = PinNames(b)
        For i As Integer = 0 To names.Length - 1
            Dim l As MappingLink = InputLink(b, i)
            p.Add(New KeyValuePair(Of String, String)(names(i), If(l Is Nothing, "", l.Source.Name)))
        Next
        If b.Kind = SelItem.IF_TESTER Then p.Add(New KeyValuePair(Of String, String)("PositionIsFixed", "No"))
        Return p
    End Function

    ''' <summary>"Numeric" or "String"; set with either text or the grid's ConstantType value.</summary>
    Public Property SelectedConstant_Type() As Object
        Get
            If ActiveBox Is Nothing Then Return ""
            Return If(ActiveBox.Numeric, "Numeric", "String")
        End Get
        Set(ByVal value As Object)
            Dim b As MappingBox = ActiveBox
            If b Is Nothing OrElse b.Kind <> SelItem.CONSTANTS OrElse b.Numeric = (value.ToString() = "Numeric") Then Exit Property
            BeginChange()
            b.Numeric = (value.ToString() = "Numeric")
            EndChange()
        End Set
    End Property

    Public Property SelectedConstant_Value() As String
        Get
            If ActiveBox Is Nothing Then Return ""
            Return ActiveBox.Value
        End Get
        Set(ByVal value As String)
            Dim b As MappingBox = ActiveBox
            If b Is Nothing OrElse b.Kind <> SelItem.CONSTANTS OrElse b.Value = value Then Exit Property
            BeginChange()
            b.Value = value
            EndChange()
        End Set
    End Property
#End Region

#Region " XPath and XSLT "
    ''' <summary>A string as an XPath literal: in single or double quotes, or a concat() when it holds both.</summary>
    Friend Shared Function Literal(ByVal Value As String) As String
        If Not Value.Contains("'") Then Return "'" & Value & "'"
        If Not Value.Contains("""") Then Return """" & Value & """"
        Return "concat('" & Value.Replace("'", "', ""'"", '") & "')"
    End Function

    ''' <summary>What is linked into an input, seen from Context ("" when nothing is); an operator's result in parentheses.</summary>
    Private Function InputExpression(ByVal b As MappingBox, ByVal Pin As Integer, ByVal Context As String) As String
        Dim l As MappingLink = InputLink(b, Pin)
        If l Is Nothing Then Return ""
        If Not l.Source.IsNode AndAlso CType(l.Source.Box, MappingBox).Kind = SelItem.OPERATORS Then Return "(" & SelectPath(l, Context) & ")"
        Return SelectPath(l, Context)
    End Function

    ''' <summary>The XPath of a box's output; for xsl:if its value; "" for xsl:choose.</summary>
    Friend Function BoxExpression(ByVal b As MappingBox, ByVal Context As String) As String
        Dim args As List(Of String) = Enumerable.Range(0, PinNames(b).Length).Select(Function(i) InputExpression(b, i, Context)).ToList()
        Select Case b.Kind
            Case SelItem.CONSTANTS : Return b.ToString()
            Case SelItem.OPERATORS
                Return If(args(0) = "", "''", args(0)) & " " & MappingBox.OperatorSymbols(b.Type - 101) & " " & If(args(1) = "", "''", args(1))
            Case SelItem.FUNCTIONS, SelItem.EXTERNFUNCTIONS
                Do While args.Count > 0 AndAlso args(args.Count - 1) = ""
                    args.RemoveAt(args.Count - 1)
                Loop
                Return b.FunctionName & "(" & String.Join(", ", args.Select(Function(a) If(a = "", "''", a))) & ")"
            Case SelItem.IF_TESTER : Return args(0)
        End Select
        Return ""
    End Function

    ''' <summary>An xsl:if around a target node's part when an xsl:if box with a condition links to it.</summary>
    Private Function ConditionHost(ByVal Host As XmlElement, ByVal Links As List(Of MappingLink), ByVal Context As String) As XmlElement
        For Each l As MappingLink In Links.Where(Function(x) TypeOf x.Source.Box Is MappingBox AndAlso CType(x.Source.Box, MappingBox).Kind = SelItem.IF_TESTER)
            Dim test As String = InputExpression(CType(l.Source.Box, MappingBox), 1, Context)
            If test = "" Then Continue For
            Host = XslElement(Host, "if")
            Host.SetAttribute("test", test)
        Next
        Return Host
    End Function

    ''' <summary>The value a link passes into a target node: xsl:value-of, or xsl:choose/when/otherwise from an xsl:choose box.</summary>
    Private Sub EmitValue(ByVal Out As XmlElement, ByVal Link As MappingLink, ByVal ForEach As MappingLink, ByVal Context As String)
        Dim b As MappingBox = TryCast(Link.Source.Box, MappingBox)
        If b Is Nothing OrElse b.Kind <> SelItem.IFTHENELSE_TESTER Then
            Dim sel As String = If(Link Is ForEach, ".", SelectPath(Link, Context))
            If sel <> "" Then XslElement(Out, "value-of").SetAttribute("select", sel)
            Exit Sub
        End If
        Dim choose As XmlElement = Out.OwnerDocument.CreateElement("xsl", "choose", XSLT_NAMESPACE)
        For i As Integer = 1 To PinNames(b).Length - 1 Step 2
            Dim test As String = InputExpression(b, i + 1, Context), value As String = InputExpression(b, i, Context)
            If test = "" Then Continue For
            Dim [when] As XmlElement = XslElement(choose, "when")
            [when].SetAttribute("test", test)
            If value <> "" Then XslElement([when], "value-of").SetAttribute("select", value)
        Next
        Dim otherwise As String = InputExpression(b, 0, Context)
        If choose.HasChildNodes Then
            Out.AppendChild(choose)
            If otherwise <> "" Then XslElement(XslElement(choose, "otherwise"), "value-of").SetAttribute("select", otherwise)
        ElseIf otherwise <> "" Then
            XslElement(Out, "value-of").SetAttribute("select", otherwise)
        End If
    End Sub

    ''' <summary>The script functions the boxes use, defined in one msxsl:script element of the stylesheet.</summary>
    Private Sub WriteScripts(ByVal root As XmlElement)
        For Each s As XmlElement In root.ChildNodes.OfType(Of XmlElement)().Where(Function(x) x.NamespaceURI = MSXSL_NAMESPACE AndAlso x.LocalName = "script" AndAlso x.GetAttribute("implements-prefix") = "user").ToList()
            root.RemoveChild(s)
        Next
        Dim used As List(Of String()) = AllItems().OfType(Of MappingBox)().Where(Function(b) b.Kind = SelItem.EXTERNFUNCTIONS).Select(Function(b) b.Script).Distinct().ToList()
        If used.Count = 0 Then Exit Sub
        root.SetAttribute("xmlns:msxsl", MSXSL_NAMESPACE)
        root.SetAttribute("xmlns:user", SCRIPT_NAMESPACE)
        root.SetAttribute("exclude-result-prefixes", "msxsl user")
        Dim code As New System.Text.StringBuilder(vbLf & MappingBox.ScriptHelpers & vbLf)
        For Each s As String() In used
            code.Append("public ").Append(s(1)).Append(" { ").Append(s(2)).Append(" }").Append(vbLf)
        Next
        Dim script As XmlElement = root.OwnerDocument.CreateElement("msxsl", "script", MSXSL_NAMESPACE)
        script.SetAttribute("language", "C#")
        script.SetAttribute("implements-prefix", "user")
        script.AppendChild(root.OwnerDocument.CreateCDataSection(code.ToString()))
        root.AppendChild(script)
    End Sub
#End Region

#Region " Saved form "
    ''' <summary>&lt;map:box type x y value numeric/&gt;</summary>
    Private Shared Sub WriteBox(ByVal parent As XmlElement, ByVal b As MappingBox)
        Dim el As XmlElement = parent.OwnerDocument.CreateElement("map", "box", MAPPING_NAMESPACE)
        el.SetAttribute("type", XmlConvert.ToString(b.Type))
        el.SetAttribute("x", XmlConvert.ToString(b.Location.X))
        el.SetAttribute("y", XmlConvert.ToString(b.Location.Y))
        el.SetAttribute("value", b.Value)
        el.SetAttribute("numeric", XmlConvert.ToString(b.Numeric))
        parent.AppendChild(el)
    End Sub

    Private Shared Function ReadBox(ByVal el As XmlElement) As MappingBox
        Return New MappingBox With {.Type = XmlConvert.ToInt32(el.GetAttribute("type")), .Value = el.GetAttribute("value"), .Numeric = (el.GetAttribute("numeric") = "true"),
            .Location = New Point(XmlConvert.ToInt32(el.GetAttribute("x")), XmlConvert.ToInt32(el.GetAttribute("y")))}
    End Function
#End Region

End Class

''' <summary>
''' A box of the work area. Type is a BoxType (constant, xsl:if, xsl:choose) or the tag of the main
''' window's lists: functions from 1, operators from 101, scripts by their codes 300 to 390.
''' </summary>
Public Class MappingBox
    Public Type As Integer
    ''' <summary>Top left corner in the work area.</summary>
    Public Location As Point
    ''' <summary>A constant's value, and whether it is a number (else a string).</summary>
    Public Value As String = ""
    Public Numeric As Boolean

    ''' <summary>The function list's captions (tag = index + 1) and their argument counts (-n: n or more).</summary>
    Friend Shared ReadOnly Functions As String() = {"Last", "Position", "Boolean", "Ceiling", "Concat", "Contains", "Count", "Floor",
        "Format Number", "Name", "Normalize Space", "Not", "Number", "Round", "Starts With", "String", "String Length", "Substring",
        "Subsring After", "Subsring Before", "Sum", "Translate", "key", "id", "system-property", "generate-id", "true", "false",
        "namespaceURI", "function-available", "element-available", "lang", "local-name", "unparsed-entity-uri"}
    Friend Shared ReadOnly FunctionArgs As Integer() = {0, 0, 1, 1, -2, 2, 1, 1, 2, 1, 1, 1, 1, 1, 2, 1, 1, 3, 2, 2, 1, 3, 2, 1, 1, 1, 0, 0, 1, 1, 1, 1, 1, 1}
    ''' <summary>The operator list's captions (tag = index + 101) and their XPath operators.</summary>
    Friend Shared ReadOnly Operators As String() = {"Adding", "Subtract", "Multiply", "Divide", "Equal", "Greater Or Equal", "Greater",
        "Less", "Less Or Equal", "Not Equal", "OR", "AND", "Mod"}
    Friend Shared ReadOnly OperatorSymbols As String() = {"+", "-", "*", "div", "=", ">=", ">", "<", "<=", "!=", "or", "and", "mod"}

    ''' <summary>The scripts: code, C# signature (its name is the caption), body.</summary>
    Friend Shared ReadOnly Scripts As String()() = {
        New String() {"300", "double Asc(string s)", "return s.Length > 0 ? (double)s[0] : double.NaN;"},
        New String() {"301", "string Chr(double code)", "return ((char)(int)code).ToString();"},
        New String() {"302", "string Hex(double n)", "return ((long)n).ToString(""X"");"},
        New String() {"303", "string Oct(double n)", "return System.Convert.ToString((long)n, 8);"},
        New String() {"310", "string AddDays(string date, double days)", "return System.DateTime.Parse(date, C).AddDays(days).ToString(""yyyy-MM-dd"", C);"},
        New String() {"311", "string CurrentDate()", "return System.DateTime.Now.ToString(""yyyy-MM-dd"", C);"},
        New String() {"312", "string CurrentTime()", "return System.DateTime.Now.ToString(""HH:mm:ss"", C);"},
        New String() {"313", "string CurrentDateAndTime()", "return System.DateTime.Now.ToString(""yyyy-MM-ddTHH:mm:ss"", C);"},
        New String() {"320", "bool AndForAll(System.Xml.XPath.XPathNodeIterator nodes)", "foreach (string v in V(nodes)) if (!B(v)) return false; return true;"},
        New String() {"327", "bool OrForAll(System.Xml.XPath.XPathNodeIterator nodes)", "foreach (string v in V(nodes)) if (B(v)) return true; return false;"},
        New String() {"328", "bool IsDate(string s)", "System.DateTime d; return System.DateTime.TryParse(s, C, System.Globalization.DateTimeStyles.None, out d);"},
        New String() {"329", "bool IsString(string s)", "return double.IsNaN(D(s));"},
        New String() {"330", "bool IsNumeric(string s)", "return !double.IsNaN(D(s));"},
        New String() {"340", "double ArcTan(double x)", "return System.Math.Atan(x);"},
        New String() {"341", "double Cos(double x)", "return System.Math.Cos(x);"},
        New String() {"342", "double Exp10(double x)", "return System.Math.Pow(10, x);"},
        New String() {"343", "double ExpE(double x)", "return System.Math.Exp(x);"},
        New String() {"344", "double Ln(double x)", "return System.Math.Log(x);"},
        New String() {"345", "double Log10(double x)", "return System.Math.Log10(x);"},
        New String() {"346", "double LogN(double x, double n)", "return System.Math.Log(x, n);"},
        New String() {"347", "double Power(double x, double y)", "return System.Math.Pow(x, y);"},
        New String() {"348", "double Sin(double x)", "return System.Math.Sin(x);"},
        New String() {"349", "double Tan(double x)", "return System.Math.Tan(x);"},
        New String() {"360", "double Abs(double x)", "return System.Math.Abs(x);"},
        New String() {"361", "double AddAll(System.Xml.XPath.XPathNodeIterator nodes)", "double r = 0; foreach (string v in V(nodes)) r += D(v); return r;"},
        New String() {"363", "double Int(double x)", "return System.Math.Floor(x);"},
        New String() {"364", "double Max(System.Xml.XPath.XPathNodeIterator nodes)", "double r = double.NaN; foreach (string v in V(nodes)) if (double.IsNaN(r) || D(v) > r) r = D(v); return r;"},
        New String() {"365", "double Min(System.Xml.XPath.XPathNodeIterator nodes)", "double r = double.NaN; foreach (string v in V(nodes)) if (double.IsNaN(r) || D(v) < r) r = D(v); return r;"},
        New String() {"367", "double MultipleAll(System.Xml.XPath.XPathNodeIterator nodes)", "double r = 1; foreach (string v in V(nodes)) r *= D(v); return r;"},
        New String() {"368", "double Round(double x, double digits)", "return System.Math.Round(x, (int)digits, System.MidpointRounding.AwayFromZero);"},
        New String() {"369", "double Sqrt(double x)", "return System.Math.Sqrt(x);"},
        New String() {"370", "double SubtractAll(System.Xml.XPath.XPathNodeIterator nodes)", "double r = double.NaN; foreach (string v in V(nodes)) r = double.IsNaN(r) ? D(v) : r - D(v); return r;"},
        New String() {"380", "string ConcatAll(System.Xml.XPath.XPathNodeIterator nodes)", "return string.Concat(V(nodes).ToArray());"},
        New String() {"382", "double GetSubstringPosition(string s, string part)", "return s.IndexOf(part) + 1;"},
        New String() {"383", "string LCase(string s)", "return s.ToLower();"},
        New String() {"384", "string Left(string s, double n)", "return s.Substring(0, System.Math.Max(0, System.Math.Min(s.Length, (int)n)));"},
        New String() {"385", "string LTrim(string s)", "return s.TrimStart();"},
        New String() {"386", "string Right(string s, double n)", "return s.Substring(s.Length - System.Math.Max(0, System.Math.Min(s.Length, (int)n)));"},
        New String() {"387", "string RTrim(string s)", "return s.TrimEnd();"},
        New String() {"389", "string UCase(string s)", "return s.ToUpper();"},
        New String() {"390", "string UCaseFirstChar(string s)", "return s.Length == 0 ? s : char.ToUpper(s[0]) + s.Substring(1);"}}
    ''' <summary>Members the script functions share: the invariant culture, node values, numbers and truth of a value.</summary>
    Friend Const ScriptHelpers As String =
        "static System.Globalization.CultureInfo C = System.Globalization.CultureInfo.InvariantCulture;" & vbLf &
        "static System.Collections.Generic.List<string> V(System.Xml.XPath.XPathNodeIterator n) { var l = new System.Collections.Generic.List<string>(); while (n.MoveNext()) l.Add(n.Current.Value); return l; }" & vbLf &
        "static double D(string v) { double d; return double.TryParse(v, System.Globalization.NumberStyles.Float, C, out d) ? d : double.NaN; }" & vbLf &
        "static bool B(string v) { return v == ""true"" || D(v) != 0 && !double.IsNaN(D(v)); }"

    ''' <summary>The script of a script box (code, signature, body), else Nothing.</summary>
    Friend ReadOnly Property Script() As String()
        Get
            Return Scripts.FirstOrDefault(Function(s) s(0) = CStr(Type))
        End Get
    End Property

    Public ReadOnly Property Kind() As SelItem
        Get
            Select Case Type
                Case BoxType.eConstantBox : Return SelItem.CONSTANTS
                Case BoxType.eXPathDecision : Return SelItem.IF_TESTER
                Case BoxType.eXSL_Choose : Return SelItem.IFTHENELSE_TESTER
                Case 1 To Functions.Length : Return SelItem.FUNCTIONS
                Case 101 To 100 + Operators.Length : Return SelItem.OPERATORS
            End Select
            If Script IsNot Nothing Then Return SelItem.EXTERNFUNCTIONS
            Return SelItem.NONE
        End Get
    End Property

    ''' <summary>What the properties show as the type of the box.</summary>
    Public ReadOnly Property KindName() As String
        Get
            Return {"", "", "", "", "Constant", "Function", "Operator", "Script", "Condition", "Choose"}(Kind)
        End Get
    End Property

    ''' <summary>The XPath name of a function (user:name for a script).</summary>
    Friend ReadOnly Property FunctionName() As String
        Get
            If Kind = SelItem.EXTERNFUNCTIONS Then Return "user:" & ToString()
            Return Functions(Type - 1).ToLower().Replace(" ", "-").Replace("subsring", "substring").Replace("namespaceuri", "namespace-uri")
        End Get
    End Property

    ''' <summary>The caption: a constant's XPath literal, the function, operator or script name, xsl:if or xsl:choose.</summary>
    Public Overrides Function ToString() As String
        Select Case Kind
            Case SelItem.CONSTANTS : Return If(Numeric, Value.Trim(), ctrlXSLEasy.Literal(Value))
            Case SelItem.IF_TESTER : Return "xsl:if"
            Case SelItem.IFTHENELSE_TESTER : Return "xsl:choose"
            Case SelItem.FUNCTIONS : Return Functions(Type - 1)
            Case SelItem.OPERATORS : Return Operators(Type - 101)
            Case SelItem.EXTERNFUNCTIONS : Return Script(1).Split(" "c, "("c)(1)
        End Select
        Return ""
    End Function
End Class
