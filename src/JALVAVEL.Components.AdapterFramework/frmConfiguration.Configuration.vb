Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap
Imports SoftProject.XAF.Public

Partial Class frmConfiguration

    ''' <summary>
    ''' The adapter the wizard configures: set by selecting it in the list or by LoadConfiguration.
    ''' </summary>
    Public m_CurrentAdapter As AdapterInstance

    ''' <summary>
    ''' Writes an adapter configuration (.xac, SOAP XML) and closes the stream.
    ''' </summary>
    Friend Shared Sub SaveConfiguration(ByVal AssemblyName As String, ByVal ClassName As String, ByVal Config As Object, ByVal s As Stream)
        Try
            Call New SoapFormatter().Serialize(s, New Object() {AssemblyName, ClassName, Config})
        Finally
            s.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a .xac written by SaveConfiguration, creates its adapter from its assembly (beside
    ''' the program) and class, initialises it with the saved configuration and makes it the
    ''' current adapter, so that FillExistingAdapter can run. Raises ErrorOccured on failure.
    ''' </summary>
    Public Function LoadConfiguration(ByVal FileName As String) As AdapterInstance
        Try
            Dim saved As Object()
            Using s As Stream = File.OpenRead(FileName)
                saved = CType(New SoapFormatter().Deserialize(s), Object())
            End Using
            m_CurrentAdapter.AssemblyName = CStr(saved(0))
            m_CurrentAdapter.ClassName = CStr(saved(1))
            m_CurrentAdapter.instance = CType(Activator.CreateInstance(Path.GetFileNameWithoutExtension(m_CurrentAdapter.AssemblyName), m_CurrentAdapter.ClassName).Unwrap(), IXmlAdapter)
            m_CurrentAdapter.instance.Init(saved(2))
        Catch ex As Exception
            RaiseEvent ErrorOccured(sModuleName, "LoadConfiguration", ex)
        End Try
        Return m_CurrentAdapter
    End Function

End Class
