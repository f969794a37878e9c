' Persists two panel-collapsed flags through the Visual Basic GetSetting/SaveSetting per-user
' settings store, under a fixed application name and section. Load must run before Save, because
' Save reads Configuration, which stays Nothing until Load creates it.
Option Explicit On
Option Strict On

Public Class MappingConfiguration

#Region "Variables"

	Public Configuration As MappingSettings

	Private AppName As String = "xsl-easy\Mapping"
	Private Section As String = "Settings"

#End Region

#Region "Methods"

#Region "Public"

	Public Sub Load()
		Configuration = New MappingSettings

		With Configuration
			' A missing key falls back to "False". Any stored text other than a Boolean string
			' makes Convert.ToBoolean throw.
			.SourcePanel_Collapsed = System.Convert.ToBoolean(GetSetting(AppName, Section, "SourcePanel_Collapsed", "False"))
			.TargetPanel_Collapsed = System.Convert.ToBoolean(GetSetting(AppName, Section, "TargetPanel_Collapsed", "False"))

		End With
	End Sub

	Public Sub Save()
		With Configuration
			' Convert.ToString writes "True" or "False", which is the text Load parses back.
			SaveSetting(AppName, Section, "SourcePanel_Collapsed", System.Convert.ToString(.SourcePanel_Collapsed))
			SaveSetting(AppName, Section, "TargetPanel_Collapsed", System.Convert.ToString(.TargetPanel_Collapsed))

		End With
	End Sub

#End Region

#End Region

#Region "Subclasses"
	Public Class MappingSettings
		Public SourcePanel_Collapsed As Boolean = False
		Public TargetPanel_Collapsed As Boolean = False
	End Class

#End Region

End Class
