Imports SoftProject.XAF.Public

Public Enum ETypeOfAdapter
    Source
    Target
End Enum

''' <summary>
''' An adapter object with the DLL file name and class name it was created from.
''' </summary>
Public Structure AdapterInstance
    Public instance As IXmlAdapter
    Public AssemblyName As String
    Public ClassName As String
End Structure
