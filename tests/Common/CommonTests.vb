Imports System.Text
Imports System.Xml
Imports JALVAVEL.Libraries.Common
Imports JALVAVEL.Libraries.Common.Encoding
Imports Xunit

Public Class EncodingDetectorTests

    <Fact>
    Public Sub ByteOrderMarkWinsOverTheDeclaration()
        ' The UTF-8 preamble is placed in front of a body that declares windows-1250. The expected
        ' 65001 (UTF-8) shows that the byte order mark is checked before the declaration is read.
        Dim detector As New EncodingDetector()
        Dim utf8 As Byte() = New UTF8Encoding(True).GetPreamble().Concat(Encoding.ASCII.GetBytes("<?xml version=""1.0"" encoding=""windows-1250""?><a/>")).ToArray()
        Assert.Equal(65001, detector.GetEncodingCodePage(utf8))
        Dim utf16 As Byte() = Encoding.Unicode.GetPreamble().Concat(Encoding.Unicode.GetBytes("<a/>")).ToArray()
        ' 1200 is the code page of UTF-16 little endian, and Encoding.Unicode supplies its
        ' two-byte preamble.
        Assert.Equal(1200, detector.GetEncodingCodePage(utf16))
        ' After the call, utf8 starts at the '<' that followed the three-byte UTF-8 mark, so the
        ' mark no longer comes first.
        detector.RemoveEncodingPreamble(utf8)
        Assert.Equal(AscW("<"c), CInt(utf8(0)))
    End Sub

    <Fact>
    Public Sub DeclarationIsHonouredOnlyForTheTestedEncodings()
        Dim detector As New EncodingDetector()
        ' Only the UTF-8 declaration changes the result. An ISO-8859-1 declaration and a missing
        ' declaration both fall back to 1250 (windows-1250).
        Assert.Equal(65001, detector.GetEncodingCodePage(Encoding.ASCII.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?><a/>")))
        Assert.Equal(1250, detector.GetEncodingCodePage(Encoding.ASCII.GetBytes("<?xml version=""1.0"" encoding=""ISO-8859-1""?><a/>")))
        Assert.Equal(1250, detector.GetEncodingCodePage(Encoding.ASCII.GetBytes("<a>no declaration</a>")))
    End Sub

End Class

Public Class XMLSupportTests

    <Fact>
    Public Sub LoadsFromStringAndFromBytes()
        Dim doc As XmlDocument = Nothing
        Assert.True(XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromString, doc, "<root><a>1</a></root>", "", False))
        Assert.Equal("1", doc.SelectSingleNode("/root/a").InnerText)

        Dim bytes As Byte() = Encoding.GetEncoding(1250).GetBytes("<?xml version=""1.0"" encoding=""windows-1250""?><root>" & ChrW(&H10D) & "</root>")
        Assert.True(XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, doc, "", "", False, bytes))
        Assert.Equal(ChrW(&H10D).ToString(), doc.DocumentElement.InnerText)
    End Sub

    <Fact>
    Public Sub MalformedInputReturnsFalseWithoutMessage()
        Dim doc As XmlDocument = Nothing
        Assert.False(XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromString, doc, "<root><a></root>", "", False))
        Assert.False(XMLSupport.LoadValidXMLDocument(XMLSupport.LoadXMLWithoutValidationEnum.FromBytes, doc, "", "", False, Encoding.UTF8.GetBytes("<root>")))
    End Sub

End Class
