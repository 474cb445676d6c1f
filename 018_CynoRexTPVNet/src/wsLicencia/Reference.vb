' Client-side proxy for a SOAP web service bound as VgeLicenciaSoap, built on
' SoapHttpClientProtocol so calls travel over HTTP as serialized XML. The constructor takes the
' endpoint address from application settings and decides whether to send the process's default
' Windows credentials. The shadowed Url and UseDefaultCredentials properties share one private
' flag that records whether the credential setting is the caller's choice or an automatic default.
' That flag lets a later change of address drop credentials granted automatically for a local
' address while leaving a deliberate choice alone. The class also declares a callback slot and a
' public Completed event for each service operation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VgeLicenciaSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class VgeLicencia
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback slots, one per service operation, each typed SendOrPostCallback so
        ''' it can be posted through a synchronization context; as fields of a reference type they
        ''' hold Nothing until assigned.
        ''' </summary>
        Private IpClientOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServidorWebOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClienteDistribuidorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContratoDistribuidorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LicenciaWebOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VersionDemoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProductoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloTallasYColoresOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloTesoreriaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloFabricacionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloFranquiciaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloTerminalesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloPromocionesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloCRMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloPLSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloFidelizacionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloGeneradorInformesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloPrestaShopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModuloTEFOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TipoLicenciaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DiasSinLicenciaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MensajeUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContratoVigenteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BloqueadaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuariosTPVOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuariosRSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuariosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmpresaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NumeroRegistroOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClaveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CrearUsuarioAccesoWebOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AutentificarUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VerificarUsuarioCloudOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AutentificacionUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CerrarSesionAbiertaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarSesionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarUserPwdBackOfficeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LiberarSesionAntiguaYCrearNuevaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SesionActivaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TotalSesionesActivasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarMailClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UltimaEjecucionAgentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarDatosRegistroOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DomicilioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CodigoPostalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PoblacionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TelefonoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FaxOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PersonaContactoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TipoNegocioOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the callback slots; slots and events follow one naming pattern, the operation
        ''' name plus OperationCompleted for the slot and plus Completed for the event, and a new
        ''' operation should keep that pattern for both.
        ''' </summary>
        Private CifDistribuidorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential setting counts as the caller's choice, False while it is still
        ''' the constructor's automatic default for a local address. Only the Url setter reads it,
        ''' and only the constructor and the UseDefaultCredentials setter write it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application settings value, so changing that setting
            ' points the proxy at another server without touching this class; the assignment goes
            ' through the shadowed Url setter below.
            Me.Url = My.MySettings.Default.VGETpvNet_localhost_VgeLicencia
            ' For a local address the proxy turns on default credentials itself, and for any other
            ' address it keeps the base class's setting and treats it as final.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the line above: Me.UseDefaultCredentials runs the shadowed setter,
                ' which sets the flag to True, and this line puts it back to False so the
                ' automatic choice can still be undone. Example: a local address at construction
                ' leaves credentials True and the flag False; a later change of Url to a non-local
                ' address then turns credentials off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' With a non-local address the flag is True from the start, so later Url changes
                ' never alter the credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides, so these rules apply only when the object is used through
        ''' a variable of this class type; a reference typed as SoapHttpClientProtocol sets the base
        ''' Url directly and skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Tests the old address before it is replaced: credentials are cleared only when
                ' moving from a local address to a non-local one and the caller never set them.
                ' Example: flag False, old address local, new address non-local gives credentials
                ' False; if the new address is also local, or the flag is True, nothing changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property so the flag stays False; going through
                    ' Me.UseDefaultCredentials would record this automatic change as a caller
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned after the check so that MyBase.Url in the condition still held the
                ' previous address when it was tested.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed like Url, so only assignments made through this class type mark the setting as
        ''' explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the value already in place, makes the setting the
                ' caller's, and from then on the Url setter leaves credentials untouched whatever
                ' addresses follow.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event IpClientCompleted As IpClientCompletedEventHandler
        
        '''<remarks/>
        Public Event ServidorWebCompleted As ServidorWebCompletedEventHandler
        
        '''<remarks/>
        Public Event ClienteDistribuidorCompleted As ClienteDistribuidorCompletedEventHandler
        
        '''<remarks/>
        Public Event ContratoDistribuidorCompleted As ContratoDistribuidorCompletedEventHandler
        
        '''<remarks/>
        Public Event LicenciaWebCompleted As LicenciaWebCompletedEventHandler
        
        '''<remarks/>
        Public Event VersionDemoCompleted As VersionDemoCompletedEventHandler
        
        '''<remarks/>
        Public Event ProductoCompleted As ProductoCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloTallasYColoresCompleted As ModuloTallasYColoresCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloTesoreriaCompleted As ModuloTesoreriaCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloFabricacionCompleted As ModuloFabricacionCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloFranquiciaCompleted As ModuloFranquiciaCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloTerminalesCompleted As ModuloTerminalesCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloPromocionesCompleted As ModuloPromocionesCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloCRMCompleted As ModuloCRMCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloPLSCompleted As ModuloPLSCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloFidelizacionCompleted As ModuloFidelizacionCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloGeneradorInformesCompleted As ModuloGeneradorInformesCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloPrestaShopCompleted As ModuloPrestaShopCompletedEventHandler
        
        '''<remarks/>
        Public Event ModuloTEFCompleted As ModuloTEFCompletedEventHandler
        
        '''<remarks/>
        Public Event TipoLicenciaCompleted As TipoLicenciaCompletedEventHandler
        
        '''<remarks/>
        Public Event DiasSinLicenciaCompleted As DiasSinLicenciaCompletedEventHandler
        
        '''<remarks/>
        Public Event MensajeUsuarioCompleted As MensajeUsuarioCompletedEventHandler
        
        '''<remarks/>
        Public Event ContratoVigenteCompleted As ContratoVigenteCompletedEventHandler
        
        '''<remarks/>
        Public Event BloqueadaCompleted As BloqueadaCompletedEventHandler
        
        '''<remarks/>
        Public Event UsuariosTPVCompleted As UsuariosTPVCompletedEventHandler
        
        '''<remarks/>
        Public Event UsuariosRSCompleted As UsuariosRSCompletedEventHandler
        
        '''<remarks/>
        Public Event UsuariosCompleted As UsuariosCompletedEventHandler
        
        '''<remarks/>
        Public Event EmpresaCompleted As EmpresaCompletedEventHandler
        
        '''<remarks/>
        Public Event UsuarioCompleted As UsuarioCompletedEventHandler
        
        '''<remarks/>
        Public Event NumeroRegistroCompleted As NumeroRegistroCompletedEventHandler
        
        '''<remarks/>
        Public Event ClaveCompleted As ClaveCompletedEventHandler
        
        '''<remarks/>
        Public Event CrearUsuarioAccesoWebCompleted As CrearUsuarioAccesoWebCompletedEventHandler
        
        '''<remarks/>
        Public Event AutentificarUsuarioCompleted As AutentificarUsuarioCompletedEventHandler
        
        '''<remarks/>
        Public Event VerificarUsuarioCloudCompleted As VerificarUsuarioCloudCompletedEventHandler
        
        '''<remarks/>
        Public Event AutentificacionUsuarioCompleted As AutentificacionUsuarioCompletedEventHandler
        
        '''<remarks/>
        Public Event CerrarSesionAbiertaCompleted As CerrarSesionAbiertaCompletedEventHandler
        
        '''<remarks/>
        Public Event ActualizarSesionCompleted As ActualizarSesionCompletedEventHandler
        
        '''<remarks/>
        Public Event ActualizarUserPwdBackOfficeCompleted As ActualizarUserPwdBackOfficeCompletedEventHandler
        
        '''<remarks/>
        Public Event LiberarSesionAntiguaYCrearNuevaCompleted As LiberarSesionAntiguaYCrearNuevaCompletedEventHandler
        
        '''<remarks/>
        Public Event SesionActivaCompleted As SesionActivaCompletedEventHandler
        
        '''<remarks/>
        Public Event TotalSesionesActivasCompleted As TotalSesionesActivasCompletedEventHandler
        
        '''<remarks/>
        Public Event EnviarMailCompleted As EnviarMailCompletedEventHandler
        
        '''<remarks/>
        Public Event EnviarMailClienteCompleted As EnviarMailClienteCompletedEventHandler
        
    End Class
    
End Namespace
