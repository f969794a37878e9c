' Scans a folder's .dll files, loads each one as an assembly and collects the types that implement
' IXmlAdapter as ValidImpl records. SearchPath clears the shared list, TryLoadingPlugin inspects
' each file, and AddToGoodTypesCollection appends each match. Files that fail to load are skipped
' silently, and a failure listing the folder yields Nothing.
Imports System.Reflection
Imports SoftProject.XAF.Public

Friend Class PlugginFinder
    Private m_GoodTypes As New ArrayList
    Public Sub New()

    End Sub
    Public Function SearchPath(ByVal path As String) As ArrayList
        Try
            ' The same list instance is returned on every call, so clearing it here also empties
            ' any list a caller kept from an earlier search.
            m_GoodTypes.Clear()
            For Each s As String In System.IO.Directory.GetFiles( _
                path, "*.dll")
                TryLoadingPlugin(s)
            Next
            Return m_GoodTypes
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Private Sub AddToGoodTypesCollection(ByVal goodType As Type, ByVal FileName As String)
        Try
            Dim n As New ValidImpl
            n.Type = goodType
            n.AssemblyFileName = FileName
            n.ClassName = goodType.FullName
            m_GoodTypes.Add(n)
            n = Nothing
        Catch ex As System.Exception
            Dim appexception As System.Exception = ex
        End Try
    End Sub
    Private Sub TryLoadingPlugin(ByVal path As String)
        ' load the assembly and inspect the files
        Dim asm As Assembly
        Dim i As System.Type
        Try
            ' If loading or enumerating the types throws, the rest of this file is abandoned, but
            ' matches already added are kept.
            asm = Assembly.LoadFile(path)
            For Each t As Type In asm.GetTypes
                'does the type implement IXmladapter?
                For Each i In t.GetInterfaces()
                    ' A type qualifies only when IXmlAdapter itself appears among its interfaces.
                    If (i.Equals(GetType(IXmlAdapter))) Then
                        Me.AddToGoodTypesCollection(t, System.IO.Path.GetFileName(path))
                    End If
                Next i
            Next
        Catch ex As System.Exception
            Dim appexception As System.Exception = ex
        Finally
        End Try
    End Sub
End Class

Friend Class ValidImpl
    Public Type As System.Type
    Public AssemblyFileName As String
    Public ClassName As String
End Class
