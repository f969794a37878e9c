' Declares the types nested in the MappingEditor form and a settings class. A private enum names
' five kinds of mapper property. A public enum numbers the help sections. Two delegate types give
' the signatures for editing an XML file by name and for asking for a help section from a given
' control. MySettings hands out one shared, synchronized settings instance.
#Region " Imports "

Imports JALVAVEL.Components.GoToDialog
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Security.Permissions
Imports JALVAVEL.Libraries.Common
Imports Interfaces
Imports System.ComponentModel.Container

#End Region

Partial Public Class MappingEditor
  Inherits System.Windows.Forms.Form
  Implements Interfaces.IEditor

#Region " MapperProperties "
  ''' <summary>
  ''' No values are assigned, so these run from 0 to 4 in declaration order.
  ''' </summary>
  Private Enum MapperProperties As Integer
    OperatorOperands
    FunctionParameters
    Condition_Values
    Condition_Conditions
    Condition_Otherwise
  End Enum
#End Region

#Region " Help Section "
  Public Enum E_HelpSection
    eTableOfContents
    eIndex
    eSearch
    eAboutTheManual
    eApbs01
    ''' <summary>
    ''' The explicit value leaves 5 unused. Members that follow count up from 6, so inserting or
    ''' reordering a member shifts every implicit value after it.
    ''' </summary>
    eApbs02 = 6
    eAssociateView
    eAssociations
    eBoolean
    eBooleanFunctions
    eCeiling
    eCommandReference
    eConcat
    eConditions
    eConstants
    eContains
    eCount
    eDisplayView
    eEditView
    eFloor
    eFunctions
    eGettingStarted
    eGraphicallyCreatingStylesheets
    eHowToRunATransformation
    ''' <summary>
    ''' Counting on from eApbs02, the previous member is 24, so 25 is skipped.
    ''' </summary>
    eInstallation = 26
    eIntroduction
    eLast
    eLegend
    eMainWindow
    eManuallyCreatingStylesheets
    MappingEditor
    eName
    NestedSectionLevel2
    NodeSetFunctions
    NodeView
    NormalizeSpace
    eNot
    eNumber
    eNumberFunctions
    eOperators
    eNumber_Functions
    ePosition
    eProperties
    eRegistration
    eResultDocument
    eRound
    eRunningTransformations
    ''' <summary>
    ''' eRunningTransformations ends at 48, so 49 is skipped here.
    ''' </summary>
    eSection1 = 50
    eSection2
    eSourceDocument
    eStartsWith
    eString
    eStringFunctions
    eStringLength
    eStylesheet
    eSubstring
    eSubstringAfter
    eSubstringBefore
    eSum
    eSystemRequirements
    eTargetDocument
    eTranslate
    eTutorial
    eUsingYourOwnXsltProcessor
    WhoShouldReadThisManual
    eWritingCustomMsxsmlExtensions
    eXpathFunctions
    eXpathOperators
    eXslProperties
    sMessagesPreferences
    eOptions_TextEditor
  End Enum
#End Region

#Region "Events"
  Public Delegate Sub EditXMLDocumentEventHandler(ByVal Filename As String)
  Public Delegate Sub ShowMeHelpEventHandler(ByVal Control As Object, ByVal HelpSection As E_HelpSection)
#End Region

End Class


Namespace My

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
   Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Synchronized wraps the new instance so that access from several threads is serialized.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Every call returns that same single instance.
    ''' </summary>
    Public Shared ReadOnly Property [Default]() As MySettings
      Get
        Return defaultInstance
      End Get
    End Property
  End Class
End Namespace
