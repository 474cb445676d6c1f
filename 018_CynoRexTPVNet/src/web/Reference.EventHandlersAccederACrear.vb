' Declares the handler delegate types for the Completed events of an asynchronous web-service
' proxy, one per remote operation, each taking the raising object as Object and an args class
' named after that operation. None of this code runs on its own: the proxy raises the events and
' application code attaches methods of these shapes, so the signature is the whole contract, and
' changing it breaks both sides. Option Strict Off allows late binding and implicit narrowing,
' which moves type errors to run time, while Option Explicit On still requires every variable to
' be declared. The types sit in namespace web, nested under the project's root namespace when one
' is set.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    ''' <summary>
    ''' Each delegate here is the handler type of one Completed event on the head-office proxy,
    ''' raised when the matching asynchronous call finishes. The event is raised through the
    ''' SynchronizationContext captured when the call started. A call made from the UI thread
    ''' therefore calls back on the UI thread, and the handler may touch controls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AccederOficinaCompletedEventHandler(ByVal sender As Object, ByVal e As AccederOficinaCompletedEventArgs)
    
    ''' <summary>
    ''' A handler added with AddHandler keeps its target alive for as long as the proxy lives;
    ''' remove it with RemoveHandler when a form that subscribed is closed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AccederRegistroCompletedEventHandler(ByVal sender As Object, ByVal e As AccederRegistroCompletedEventArgs)
    
    ''' <summary>
    ''' The userState passed to the asynchronous call comes back as e.UserState, which is how one
    ''' handler tells overlapping calls of the same method apart. Two calls pending at once need
    ''' distinct userState objects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActivarFiltroCompletedEventHandler(ByVal sender As Object, ByVal e As ActivarFiltroCompletedEventArgs)
    
    ''' <summary>
    ''' Each delegate is a distinct type, so a variable of one delegate type cannot be assigned to
    ''' another even when the parameters match; build the new one from New TargetType(AddressOf
    ''' existing.Invoke).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActivarTiendaCajaCompletedEventHandler(ByVal sender As Object, ByVal e As ActivarTiendaCajaCompletedEventArgs)
    
    ''' <summary>
    ''' A handler written as an inline lambda creates a new delegate instance each time it is
    ''' written, so RemoveHandler given a second identical lambda removes nothing; keep the first
    ''' instance in a variable if it must be detached later.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarCabeceraPedidoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarCabeceraPedidoCompletedEventArgs)
    
    ''' <summary>
    ''' Relaxed delegate conversion lets AddHandler accept a method that omits both parameters, or
    ''' declares e as a wider type such as EventArgs or Object, when the handler has no use for the
    ''' typed args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarCabeceraPresupuestoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarCabeceraPresupuestoCompletedEventArgs)
    
    ''' <summary>
    ''' Because e is passed ByVal, assigning a new object to e inside one handler changes only that
    ''' handler's local reference, never what later handlers receive.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarComunicacionesTiendaCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarComunicacionesTiendaCompletedEventArgs)
    
    ''' <summary>
    ''' sender arrives as Object; under Option Strict Off a member call on it compiles as
    ''' late-bound, so a misspelled member fails only when the handler runs. Casting with DirectCast
    ''' to the proxy type brings the check back to compile time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarObservacionesUsuarioSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarObservacionesUsuarioSydeRelCompletedEventArgs)
    
    ''' <summary>
    ''' When several handlers are attached to one event, they run in the order they were added, and
    ''' an exception thrown by one stops every handler after it from running.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarPedidoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarPedidoCompletedEventArgs)
    
    ''' <summary>
    ''' A Delegate Sub returns nothing, so a handler can pass data on only through e, through sender
    ''' or through state the program keeps elsewhere.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaInventarioFisicoCompletedEventHandler(ByVal sender As Object, ByVal e As AltaInventarioFisicoCompletedEventArgs)
    
    ''' <summary>
    ''' GeneratedCodeAttribute records the producing tool and its version as metadata for analyzers
    ''' and other tools; it has no effect on how the delegate is invoked.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionCajasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionCajasCompletedEventArgs)
    
    ''' <summary>
    ''' Changing the parameter list of a delegate here breaks every event declared with it and every
    ''' handler already attached with AddressOf in the old shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionMesasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionMesasCompletedEventArgs)
    
    ''' <summary>
    ''' A handler can also be attached with a Handles clause when the proxy is held in a WithEvents
    ''' field; VB then attaches and detaches it each time that field is assigned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionSeccionesCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionSeccionesCompletedEventArgs)
    
    ''' <summary>
    ''' Setting such a WithEvents field to Nothing detaches all of its Handles methods at once,
    ''' which releases the subscriber without separate RemoveHandler calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVCrmEstadisticaCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVCrmEstadisticaCompletedEventArgs)
    
    ''' <summary>
    ''' Attaching the same method twice with AddHandler makes it run twice per completion, and each
    ''' RemoveHandler takes off only one of those copies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCharsetCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCharsetCompletedEventArgs)
    
    ''' <summary>
    ''' Public visibility makes this type usable from any assembly that references this one, so
    ''' changing it can break callers outside this project.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCodigosDeControlCompletedEventArgs)
    
    ''' <summary>
    ''' Declaring a Delegate Sub yields a class with an Invoke method of this signature, so a
    ''' handler can be exercised directly in a test by passing a hand-built sender and args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCompletedEventArgs)
    
    ''' <summary>
    ''' A Shared method also works as a handler; its delegate has no target instance, so attaching
    ''' it keeps no object alive through the proxy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTiendasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTiendasCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvArticulosConfiguracionCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvArticulosConfiguracionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvParametrosAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvParametrosAlternativosCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvTareasAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvTareasAlternativosCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificacionSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificacionSydeRelCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificacionUsuarioSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificacionUsuarioSydeRelCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BannerCompletedEventHandler(ByVal sender As Object, ByVal e As BannerCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BannerLoginCompletedEventHandler(ByVal sender As Object, ByVal e As BannerLoginCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers run one at a time on the calling context's thread, so long work inside one blocks
    ''' the form until it returns.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BuscarCompletedEventHandler(ByVal sender As Object, ByVal e As BuscarCompletedEventArgs)
    
    ''' <summary>
    ''' The ñ is part of the identifier; every reference must use that same character, and the
    ''' source file must be saved in an encoding that preserves it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CambioDeAñoCompletedEventHandler(ByVal sender As Object, ByVal e As CambioDeAñoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CancelarAlbaranTraspasoCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarAlbaranTraspasoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarAlbaranClienteCompletedEventHandler(ByVal sender As Object, ByVal e As CargarAlbaranClienteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarClienteCompletedEventHandler(ByVal sender As Object, ByVal e As CargarClienteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarFacturaClienteCompletedEventHandler(ByVal sender As Object, ByVal e As CargarFacturaClienteCompletedEventArgs)
    
    ''' <summary>
    ''' RemoveHandler matches by both target and method, so passing AddressOf Me.Handler in both the
    ''' AddHandler and the RemoveHandler call detaches exactly the copy that was attached.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarPedidoClienteCompletedEventHandler(ByVal sender As Object, ByVal e As CargarPedidoClienteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarPresupuestoCompletedEventHandler(ByVal sender As Object, ByVal e As CargarPresupuestoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CargarReciboCompletedEventHandler(ByVal sender As Object, ByVal e As CargarReciboCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CerrarSesionesAbiertasSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As CerrarSesionesAbiertasSydeRelCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CompactarDatosCompactCompletedEventHandler(ByVal sender As Object, ByVal e As CompactarDatosCompactCompletedEventArgs)
    
    ''' <summary>
    ''' The name is used exactly as it stands; VB ignores letter case in identifiers but not
    ''' spelling, so handler and event declarations must match it character for character.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventHandler(ByVal sender As Object, ByVal e As ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ComprobarCredencialesCompletedEventHandler(ByVal sender As Object, ByVal e As ComprobarCredencialesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ConfirmarMensajeRecibidoEnTiendaCompletedEventHandler(ByVal sender As Object, ByVal e As ConfirmarMensajeRecibidoEnTiendaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ConsultaStocksCompletedEventHandler(ByVal sender As Object, ByVal e As ConsultaStocksCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ContratoVigenteCompletedEventHandler(ByVal sender As Object, ByVal e As ContratoVigenteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CrearBaseDatosCompactCompletedEventHandler(ByVal sender As Object, ByVal e As CrearBaseDatosCompactCompletedEventArgs)
    
    ''' <summary>
    ''' The final delegate follows the same pattern as the rest: one args class per operation, and
    ''' no other member to keep in step.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CrearBaseDeDatosCompletedEventHandler(ByVal sender As Object, ByVal e As CrearBaseDeDatosCompletedEventArgs)
    
End Namespace
