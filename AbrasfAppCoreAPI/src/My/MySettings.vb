Namespace My
    
    Partial Friend NotInheritable Class MySettings
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Exposes the shared default settings instance as My.Settings; HideModuleNameAttribute
        ''' lets callers omit the MySettingsProperty module name.
        ''' </summary>
        Friend ReadOnly Property Settings() As Global.AbrasfAppCoreAPI.My.MySettings
            Get
                Return Global.AbrasfAppCoreAPI.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
