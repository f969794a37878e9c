' Checks an XML document against one XML schema and reports only whether it conformed. Validate
' loads the schema from the given location, reads the XML from the string itself or, when
' XMLFromString is False, from a path, and shuts off external resolution on the readers.
' ValidationCallBack clears the shared m_success flag, so schema violations do not stop the read.
Imports System.Xml
Imports System.Xml.Schema

Public Class XMLValidator

    Private reader As XmlTextReader = Nothing
    Private vreader As XmlValidatingReader = Nothing
    Private m_success As Boolean = True

    Public Sub New()

    End Sub

    Public Function Validate(ByVal xml As String, ByVal schema As String, ByVal XMLFromString As Boolean) As Boolean

        Dim schemas As New XmlSchemaCollection()

        Try

            schemas.Add(Nothing, schema)

            ' Reset on each call because the flag is a field and the callback only ever clears it.
            m_success = True
            If XMLFromString Then
                vreader = New XmlValidatingReader(xml, XmlNodeType.Document, Nothing)
            Else
                reader = New XmlTextReader(xml)
                reader.XmlResolver = Nothing
                vreader = New XmlValidatingReader(reader)
            End If
            vreader.XmlResolver = Nothing
            vreader.Schemas.Add(schemas)
            AddHandler vreader.ValidationEventHandler, AddressOf ValidationCallBack

            While vreader.Read()
            End While

            If m_success Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Load, parse or schema errors reach the caller as a plain Exception with only the
            ' original message.
            Throw (New Exception(ex.Message))
        Finally
            ' The readers are closed on every path, so a file given by path is not left open.
            If vreader IsNot Nothing Then vreader.Close()
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function
    Private Sub ValidationCallBack(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        m_success = False
    End Sub

End Class
