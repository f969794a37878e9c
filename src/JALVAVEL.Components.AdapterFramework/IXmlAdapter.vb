Imports System.Xml

Namespace Global.SoftProject.XAF.Public

    ''' <summary>
    ''' An adapter plug-in: a public class with a parameterless constructor, in a DLL beside the
    ''' program, that the wizard lists, configures step by step, saves and runs.
    ''' </summary>
    Public Interface IXmlAdapter
        ReadOnly Property Name() As String
        ReadOnly Property Description() As String
        ''' <summary>True for a target adapter (takes XML), False for a source adapter (gives XML).</summary>
        ReadOnly Property isTarget() As Boolean
        ReadOnly Property ConfigurationSteps() As Integer
        ''' <summary>StepNumber runs from 1 to ConfigurationSteps.</summary>
        Function GetStepDescription(ByVal StepNumber As Integer) As String
        Function GetConfigurationStep(ByVal StepNumber As Integer) As Control
        ''' <summary>A serializable object that Init takes back.</summary>
        Function GetConfiguration() As Object
        Sub Init(ByVal Configuration As Object)
        ''' <summary>Called with Nothing it returns the adapter's XML; a target adapter writes the given document.</summary>
        Function PerformAction(ByVal InputDocument As XmlDocument) As XmlDocument
        Event ToggleNextButton(ByVal enabled As Boolean)
    End Interface

End Namespace
