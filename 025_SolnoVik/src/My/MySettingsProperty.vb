' Exposes MySettings.Default as My.Settings; HideModuleName lets callers write My.Settings without
' naming this module, and each read fetches MySettings.Default.
Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.SolnoVik.My.MySettings
            Get
                Return Global.SolnoVik.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
