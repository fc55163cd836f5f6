Option Strict On
Option Explicit On

Namespace My

    '用户设置 (无设置项; MainMdiForm 关闭时调用 My.Settings.Save)
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.SchoolAll.My.MySettings
            Get
                Return Global.SchoolAll.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
