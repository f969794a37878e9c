Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The images of Resources.resx (blank placeholders) that the result pane's tools show.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MappingEditor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property transform() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("transform"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exporttoadapter() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exporttoadapter"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
