' Exposes the project's default settings object as Settings, hidden behind the module name so
' callers can write it unqualified.
Namespace App
    'this module gives access to the project settings
    '-------------------------------------------------------------------------
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Module SettingsAccessor
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As My.MySettings
            Get
                Return My.MySettings.Default
            End Get
        End Property

    End Module
End Namespace
