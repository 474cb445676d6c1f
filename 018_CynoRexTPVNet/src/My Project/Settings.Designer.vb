Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/VgeServicios.asmx")>  _
        Public ReadOnly Property VGETpvNet2005_web_VgeServicios() As String
            Get
                Return CType(Me("VGETpvNet2005_web_VgeServicios"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/VgeLicencia.asmx")>  _
        Public ReadOnly Property VGETpvNet_localhost_VgeLicencia() As String
            Get
                Return CType(Me("VGETpvNet_localhost_VgeLicencia"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/SipayPlusAccess.asmx")>  _
        Public ReadOnly Property GarsadexTpvNet_wsSipec_SipayPlusAccess() As String
            Get
                Return CType(Me("GarsadexTpvNet_wsSipec_SipayPlusAccess"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/FENVOBEX/ERSWSExternalClientServiceImplService.asmx")>  _
        Public ReadOnly Property VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService() As String
            Get
                Return CType(Me("VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService"),String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://sms.lleida.net/xmlapi/smsgw.cgi?xml=")>  _
        Public ReadOnly Property UrlPasarelaSMS() As String
            Get
                Return CType(Me("UrlPasarelaSMS"),String)
            End Get
        End Property

    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.CynoRex.TPV.Net.My.MySettings
            Get
                Return Global.CynoRex.TPV.Net.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
