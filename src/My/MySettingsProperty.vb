Option Strict On
Option Explicit On

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Settings always hands back the shared MySettings.Default instance, and HideModuleName
        ''' lets callers write My.Settings.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.upIp.My.MySettings
            Get
                Return Global.upIp.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
