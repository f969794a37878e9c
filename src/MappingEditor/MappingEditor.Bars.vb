' Holds the toolbar manager, status bar and dock manager that are handed to the editor form, and
' writes progress text to that status bar. Assigning the toolbar manager also sets the enabled
' state of two menu items from the XSL control's current view. Assigning the dock manager passes
' it on to the docked-windows object. The status bar must be assigned before ShowProgress is
' called.
Imports Infragistics.Win.Biff
Imports Infragistics.Shared.Serialization
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports JALVAVEL.Libraries.Common
Imports Interfaces
Imports XSL_Easy_Control
Imports GoToDialog
Imports FindReplace
Imports Infragistics.Win.UltraWinStatusBar
Imports GUIManager

Partial Public Class MappingEditor
    Inherits System.Windows.Forms.Form
    Implements IEditor

    Public Property UltraToolbarManager() As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager Implements Interfaces.IEditor.UltraToolbarManager
        Set(ByVal Value As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
            ' The enabled state is set only at assignment, so a later view change is not picked up
            ' here; the manager must contain both tool keys used below, and assigning Nothing
            ' fails at the first lookup.
            UltraToolbarManagerValue = Value

            ' Both hide menu items are enabled only while the control shows the code view; any
            ' other view disables both, so they always switch together.
            If CtrlXSLEasy1.XSLView = E_XSLView.eCodeView Then
                UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = True
                UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = True
            Else
                UltraToolbarManagerValue.Tools("mnuView_SourceNone").SharedProps.Enabled = False
                UltraToolbarManagerValue.Tools("mnuView_TargetNone").SharedProps.Enabled = False
            End If
        End Set
        Get
            Return UltraToolbarManagerValue
        End Get
    End Property

    Public Property UltraStatusBar() As Infragistics.Win.UltraWinStatusBar.UltraStatusBar Implements Interfaces.IEditor.UltraStatusBar
        Get
            Return UltraStatusBarValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinStatusBar.UltraStatusBar)
            UltraStatusBarValue = Value
        End Set
    End Property

    Public Property UltraDockManager() As Infragistics.Win.UltraWinDock.UltraDockManager

        Get
            Return UltraDockManagerValue
        End Get
        Set(ByVal Value As Infragistics.Win.UltraWinDock.UltraDockManager)
            UltraDockManagerValue = Value
            ' DockedWindowsValue must already exist here, and it then uses the same dock manager
            ' that this form exposes.
            DockedWindowsValue.UltraDockManager = UltraDockManagerValue
       End Set
    End Property


    Private Sub ShowProgress(ByVal Text As String)
        ' The status bar needs a panel keyed "Progress"; Refresh repaints at once, so the text
        ' shows even while the caller keeps the UI thread busy.
        UltraStatusBarValue.Panels("Progress").Text = Text
        UltraStatusBarValue.Refresh()
    End Sub


 End Class
