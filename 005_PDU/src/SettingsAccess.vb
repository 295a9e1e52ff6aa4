''' <summary>
''' Gives friend code one call that returns the application's default settings instance, hidden from
''' debugger stepping.
''' </summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module SettingsAccess

    Friend Function GetSettings() As Global.PDU.My.MySettings
        Return Global.PDU.My.MySettings.Default
    End Function

End Module
