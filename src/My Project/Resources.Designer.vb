Option Strict On
Option Explicit On

Namespace My.Resources

    '项目资源 (Resources.resx)
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SchoolAll.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property close16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
