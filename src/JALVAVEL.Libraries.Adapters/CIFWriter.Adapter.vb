Imports System.IO
Imports System.Xml
Imports SoftProject.XAF.Public

''' <summary>
''' Target adapter: its two steps edit a CIFWriterConfig, and PerformAction hands a catalogue to
''' CIFgenerator and writes the CIF text to PathToSaveResult.
''' </summary>
Partial Public Class CIFWriter
    Implements IXmlAdapter

    Private m_Config As New CIFWriterConfig

    ' Header line, its Use field and its value field in CIFWriterConfig.
    Private Shared ReadOnly HeaderFields As String(,) = { _
        {"CURRENCY", "UseCurrency", "Currency"}, {"CHARSET", "UseCharset", "Charset"}, _
        {"CODEFORMAT", "UseCodeFormat", "Codeformat"}, {"COMMENTS", "UseComments", "Comments"}, _
        {"DUNS", "UseDUNS", "DUNS"}, {"LOADMODE", "UseLoadMode", "LoadMode"}, _
        {"SUPPLIERID_DOMAIN", "UseSupplierId_Domain", "SupplierId_Domain"}, _
        {"TIMESTAMP", "UseTimeStamp", "TimeStamp"}, {"UNUOM", "UseUNUOM", "UNUOM"}}

    ' The Body fields CIFgenerator reads by position: the fields a mapping links to.
    Private Const BodyFields As String = "<SupplierID/><SupplierPartID/><ManufacturerPartID/><ItemDescription/><SPSC_Code/><UnitPrice/>" & _
        "<UnitOfMeasure/><LeadTime/><ManufacturerName/><SupplierURL/><ManufacturerURL/><MarketPrice/>"

    Public Event ToggleNextButton(ByVal enabled As Boolean) Implements IXmlAdapter.ToggleNextButton

    Public ReadOnly Property Name() As String Implements IXmlAdapter.Name
        Get
            Return "CIF Writer"
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IXmlAdapter.Description
        Get
            Return "Writes an Index or Contract catalogue as a CIF file (CIF_I_V3.0 or CIF_I_V2.1)."
        End Get
    End Property

    Public ReadOnly Property isTarget() As Boolean Implements IXmlAdapter.isTarget
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property ConfigurationSteps() As Integer Implements IXmlAdapter.ConfigurationSteps
        Get
            Return 2
        End Get
    End Property

    Public Function GetStepDescription(ByVal StepNumber As Integer) As String Implements IXmlAdapter.GetStepDescription
        Return If(StepNumber = 1, "CIF File", "CIF Header")
    End Function

    ''' <summary>
    ''' Builds the step's controls from the configuration; every edit goes straight into it.
    ''' </summary>
    Public Function GetConfigurationStep(ByVal StepNumber As Integer) As Control Implements IXmlAdapter.GetConfigurationStep
        Dim pnl As New FlowLayoutPanel With {.AutoScroll = True}
        If StepNumber = 1 Then
            AddField(pnl, "CIF version (3.0 / 2.1):", Nothing, "Version")
            Dim cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260}
            cbo.Items.AddRange(New Object() {"CSV", "Plain text"})
            cbo.SelectedIndex = m_Config.FileType
            AddHandler cbo.SelectedIndexChanged, Sub() m_Config.FileType = cbo.SelectedIndex
            AddField(pnl, "File type:", Nothing, Nothing)
            pnl.Controls.Add(cbo)
            pnl.SetFlowBreak(cbo, True)
            Dim txt As TextBox = AddField(pnl, "Save the CIF file in:", Nothing, "PathToSaveResult")
            ' Next takes the focus when enabled: not while the user types, but once the box is left or filled by Browse
            AddHandler txt.TextChanged, Sub() If txt.Text = "" OrElse Not txt.Focused Then RaiseEvent ToggleNextButton(txt.Text <> "")
            AddHandler txt.Leave, Sub() RaiseEvent ToggleNextButton(txt.Text <> "")
            Dim btn As New Button With {.Text = "Browse"}
            AddHandler btn.Click, Sub()
                                      Dim dlg As New SaveFileDialog With {.Filter = "CSV file (*.csv)|*.csv|Text file (*.txt)|*.txt", .FilterIndex = m_Config.FileType + 1}
                                      If dlg.ShowDialog() = DialogResult.OK Then txt.Text = dlg.FileName
                                  End Sub
            pnl.Controls.Add(btn)
            RaiseEvent ToggleNextButton(m_Config.PathToSaveResult <> "")
        Else
            For i As Integer = 0 To HeaderFields.GetUpperBound(0)
                AddField(pnl, HeaderFields(i, 0), HeaderFields(i, 1), HeaderFields(i, 2))
            Next
            AddField(pnl, "Automatic TIMESTAMP", "TimeStampAutomatic", Nothing)
            AddField(pnl, "ITEMCOUNT", "UseItemCount", Nothing)
            RaiseEvent ToggleNextButton(True)
        End If
        Return pnl
    End Function

    ''' <summary>
    ''' Adds one line: a check box for UseField (else a label) and a text box for ValueField.
    ''' </summary>
    Private Function AddField(ByVal pnl As FlowLayoutPanel, ByVal Caption As String, ByVal UseField As String, ByVal ValueField As String) As TextBox
        Dim t As Type = GetType(CIFWriterConfig)
        Dim first As Control = New Label With {.Text = Caption}
        If UseField IsNot Nothing Then
            Dim chk As New CheckBox With {.Text = Caption, .Checked = CBool(t.GetField(UseField).GetValue(m_Config))}
            AddHandler chk.CheckedChanged, Sub() t.GetField(UseField).SetValue(m_Config, chk.Checked)
            first = chk
        End If
        first.Width = 170
        pnl.Controls.Add(first)
        Dim txt As TextBox = Nothing
        If ValueField IsNot Nothing Then
            txt = New TextBox With {.Width = 260, .Text = CStr(t.GetField(ValueField).GetValue(m_Config))}
            AddHandler txt.TextChanged, Sub() t.GetField(ValueField).SetValue(m_Config, txt.Text)
            pnl.Controls.Add(txt)
        End If
        pnl.SetFlowBreak(pnl.Controls(pnl.Controls.Count - 1), ValueField IsNot Nothing OrElse UseField IsNot Nothing)
        Return txt
    End Function

    Public Function GetConfiguration() As Object Implements IXmlAdapter.GetConfiguration
        Return m_Config
    End Function

    Public Sub Init(ByVal Configuration As Object) Implements IXmlAdapter.Init
        m_Config = CType(Configuration, CIFWriterConfig)
    End Sub

    ''' <summary>
    ''' With Nothing, returns the empty catalogue CIFgenerator reads (the target document to map
    ''' onto). With a catalogue, puts the configured header lines first in its Header (made when
    ''' missing), converts it and writes the CIF file in the code page its CHARSET line names (UTF-8
    ''' without one); the generator's errors are thrown and nothing is written.
    ''' </summary>
    Public Function PerformAction(ByVal InputDocument As XmlDocument) As XmlDocument Implements IXmlAdapter.PerformAction
        Dim doc As New XmlDocument
        If InputDocument Is Nothing Then
            doc.LoadXml("<Index><CIF_I_V" & m_Config.Version & "><Header/><Body>" & BodyFields & "</Body></CIF_I_V" & m_Config.Version & "></Index>")
            Return doc
        End If
        ' Only the catalogue element goes on, into a copy that takes the header lines.
        doc.AppendChild(doc.ImportNode(InputDocument.DocumentElement, True))
        Dim header As XmlNode = doc.SelectSingleNode("/*/*[1]/Header")
        ' An input-driven stylesheet leaves the unmapped Header out: it goes where the generator reads it.
        If header Is Nothing AndAlso doc.SelectSingleNode("/*/*[1]") IsNot Nothing Then header = doc.SelectSingleNode("/*/*[1]").PrependChild(doc.CreateElement("Header"))
        If header IsNot Nothing Then
            Dim t As Type = GetType(CIFWriterConfig)
            Dim lines As New Collection
            For i As Integer = 0 To HeaderFields.GetUpperBound(0)
                Dim value As String = CStr(t.GetField(HeaderFields(i, 2)).GetValue(m_Config))
                If HeaderFields(i, 0) = "TIMESTAMP" AndAlso m_Config.TimeStampAutomatic Then value = Now.ToString("yyyy-MM-dd HH:mm:ss")
                If CBool(t.GetField(HeaderFields(i, 1)).GetValue(m_Config)) Then lines.Add(New String() {HeaderFields(i, 0), value})
            Next
            If m_Config.UseItemCount Then lines.Add(New String() {"ITEMCOUNT", CStr(doc.SelectNodes("/*/*[1]/Body").Count)})
            Dim place As XmlNode = header.FirstChild
            For Each line As String() In lines
                header.InsertBefore(doc.CreateElement(line(0)), place).InnerText = line(1)
            Next
        End If
        Dim generator As New CIFgenerator
        generator.InputDocument = doc
        If Not generator.DocumentValid Then Throw New ApplicationException(Join(generator.Errors, vbNewLine))
        ' The bytes follow the CHARSET line (a Java name as Cp1252 is Windows code page 1252), UTF-8 without one.
        Dim charset As String = generator.OutputDocument.Split({vbNewLine}, StringSplitOptions.None).TakeWhile(Function(l) l <> "DATA") _
            .Where(Function(l) l.StartsWith("CHARSET: ")).Select(Function(l) l.Substring(9).Trim()).FirstOrDefault()
        Dim enc As Text.Encoding = New Text.UTF8Encoding(False)
        If charset IsNot Nothing Then enc = If(charset.StartsWith("Cp", StringComparison.OrdinalIgnoreCase), Text.Encoding.GetEncoding(CInt(charset.Substring(2))), Text.Encoding.GetEncoding(charset))
        File.WriteAllText(m_Config.PathToSaveResult, generator.OutputDocument, enc)
        Return InputDocument
    End Function

End Class
