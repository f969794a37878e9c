' Declares the main form's Infragistics shell: a tabbed MDI manager, a toolbars manager with a
' dock area on each edge, a status bar, and a dock manager whose unpinned panes use an auto-hide
' control and four edge tab areas. It also holds recent-file, error-report, help and splash-screen
' references, a loading-finished event, and a ShellExecute import.
Imports System.runtime.InteropServices
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGridEx
Imports Infragistics.Win.UltraWinDock

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Wrapper
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call and only if it exists; from a
        ' finalizer (disposing False) managed components are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs on both paths so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UltraTabbedMdiManager1 As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    ''' <summary>
    ''' These four strips, one per form edge, pair with UltraToolbarsManager1 as the places its
    ''' toolbars can dock.
    ''' </summary>
    Friend WithEvents _Wrapper_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _Wrapper_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Wrapper_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _Wrapper_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    ''' <summary>
    ''' Panes unpinned in UltraDockManager1 collapse into these edge tab areas and slide out through
    ''' the auto-hide control.
    ''' </summary>
    Friend WithEvents _WrapperAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents _WrapperUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _WrapperUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _WrapperUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _WrapperUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents imlBoxes16x16 As System.Windows.Forms.ImageList
    Friend WithEvents imlTools As System.Windows.Forms.ImageList
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

    Friend m_RecentFiles As RecentFiles
    Private ErrorReport As JALVAVEL.Components.ErrorReport.clsErrorReport
    Private m_HelpSupport As HelpSupport

    Public Event LoadingFormFinished As LoadingFormFinishedEventHandler
    Private splashScreen As frmSplash


    ''' <summary>
    ''' The Alias binds the ANSI entry point, so the strings are marshalled as ANSI; Win32 reports
    ''' success as a return above 32.
    ''' </summary>
    Friend Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

End Class
