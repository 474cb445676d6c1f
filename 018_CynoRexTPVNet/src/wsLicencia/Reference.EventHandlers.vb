Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarDatosRegistroCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarDatosRegistroCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarSesionCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarSesionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarUserPwdBackOfficeCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarUserPwdBackOfficeCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificacionUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificacionUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificarUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificarUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BloqueadaCompletedEventHandler(ByVal sender As Object, ByVal e As BloqueadaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CerrarSesionAbiertaCompletedEventHandler(ByVal sender As Object, ByVal e As CerrarSesionAbiertaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CifDistribuidorCompletedEventHandler(ByVal sender As Object, ByVal e As CifDistribuidorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ClaveCompletedEventHandler(ByVal sender As Object, ByVal e As ClaveCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ClienteDistribuidorCompletedEventHandler(ByVal sender As Object, ByVal e As ClienteDistribuidorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CodigoPostalCompletedEventHandler(ByVal sender As Object, ByVal e As CodigoPostalCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ContratoDistribuidorCompletedEventHandler(ByVal sender As Object, ByVal e As ContratoDistribuidorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ContratoVigenteCompletedEventHandler(ByVal sender As Object, ByVal e As ContratoVigenteCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CrearUsuarioAccesoWebCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub DiasSinLicenciaCompletedEventHandler(ByVal sender As Object, ByVal e As DiasSinLicenciaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub DomicilioCompletedEventHandler(ByVal sender As Object, ByVal e As DomicilioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EmailCompletedEventHandler(ByVal sender As Object, ByVal e As EmailCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EmpresaCompletedEventHandler(ByVal sender As Object, ByVal e As EmpresaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarMailClienteCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarMailClienteCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarMailCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarMailCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub FaxCompletedEventHandler(ByVal sender As Object, ByVal e As FaxCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub IpClientCompletedEventHandler(ByVal sender As Object, ByVal e As IpClientCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub LiberarSesionAntiguaYCrearNuevaCompletedEventHandler(ByVal sender As Object, ByVal e As LiberarSesionAntiguaYCrearNuevaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub LicenciaWebCompletedEventHandler(ByVal sender As Object, ByVal e As LicenciaWebCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub MensajeUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As MensajeUsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloCRMCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloCRMCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloFabricacionCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloFabricacionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloFidelizacionCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloFidelizacionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloFranquiciaCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloFranquiciaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloGeneradorInformesCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloGeneradorInformesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloPLSCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloPLSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloPrestaShopCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloPrestaShopCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloPromocionesCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloPromocionesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloTEFCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloTEFCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloTallasYColoresCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloTallasYColoresCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloTerminalesCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloTerminalesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ModuloTesoreriaCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloTesoreriaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub NumeroRegistroCompletedEventHandler(ByVal sender As Object, ByVal e As NumeroRegistroCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub PersonaContactoCompletedEventHandler(ByVal sender As Object, ByVal e As PersonaContactoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub PoblacionCompletedEventHandler(ByVal sender As Object, ByVal e As PoblacionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ProductoCompletedEventHandler(ByVal sender As Object, ByVal e As ProductoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ServidorWebCompletedEventHandler(ByVal sender As Object, ByVal e As ServidorWebCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub SesionActivaCompletedEventHandler(ByVal sender As Object, ByVal e As SesionActivaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub TelefonoCompletedEventHandler(ByVal sender As Object, ByVal e As TelefonoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub TipoLicenciaCompletedEventHandler(ByVal sender As Object, ByVal e As TipoLicenciaCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub TipoNegocioCompletedEventHandler(ByVal sender As Object, ByVal e As TipoNegocioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub TotalSesionesActivasCompletedEventHandler(ByVal sender As Object, ByVal e As TotalSesionesActivasCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UltimaEjecucionAgentCompletedEventHandler(ByVal sender As Object, ByVal e As UltimaEjecucionAgentCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UsuariosCompletedEventHandler(ByVal sender As Object, ByVal e As UsuariosCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UsuariosRSCompletedEventHandler(ByVal sender As Object, ByVal e As UsuariosRSCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UsuariosTPVCompletedEventHandler(ByVal sender As Object, ByVal e As UsuariosTPVCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub VerificarUsuarioCloudCompletedEventHandler(ByVal sender As Object, ByVal e As VerificarUsuarioCloudCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub VersionDemoCompletedEventHandler(ByVal sender As Object, ByVal e As VersionDemoCompletedEventArgs)
    
End Namespace

Namespace wsSipec
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BeginDevolutionCompletedEventHandler(ByVal sender As Object, ByVal e As BeginDevolutionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BeginPreAuthorizationCompletedEventHandler(ByVal sender As Object, ByVal e As BeginPreAuthorizationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BeginSellTransactionCompletedEventHandler(ByVal sender As Object, ByVal e As BeginSellTransactionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CallSpecificFunctionCompletedEventHandler(ByVal sender As Object, ByVal e As CallSpecificFunctionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CancelPreAuthorizationCompletedEventHandler(ByVal sender As Object, ByVal e As CancelPreAuthorizationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub GetNextMessageCompletedEventHandler(ByVal sender As Object, ByVal e As GetNextMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InitializeDeviceCompletedEventHandler(ByVal sender As Object, ByVal e As InitializeDeviceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ProcessPreAuthorizationCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessPreAuthorizationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub RestartPinpadConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As RestartPinpadConnectionCompletedEventArgs)
    
End Namespace
