''' <summary>
''' Kinds of boxes in the work area. Functions arrive as 1 and up, operators as 101 and up and
''' scripts as their codes 300 to 390 (the tags of the main window's lists); these three kinds
''' lie above them.
''' </summary>
Public Enum BoxType
    eConstantBox = 1000
    eXPathDecision = 1001
    eXSL_Choose = 1002
End Enum

''' <summary>Constants shared with the editor around the control.</summary>
Public Class COMMON_CONSTANTS
    ''' <summary>The view in which the side panels may be hidden (the code view).</summary>
    Public Enum ViewNodeCase
        View_HideSource = modMain.E_XSLView.eCodeView
    End Enum
End Class
