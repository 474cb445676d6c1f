' Declares the handler signatures for the completion events of asynchronous web-service calls in
' namespace web, plus the argument classes that carry each call's outcome to those handlers. Each
' argument class receives an Object array together with an exception, a cancelled flag and the
' caller's state token. The exception, flag and token go to the base AsyncCompletedEventArgs, and
' the class keeps only the array. Its two properties first refuse to answer for a failed or
' cancelled call, then read slot 0 as a DataSet and slot 1 as a String. Three delegates take the
' base AsyncCompletedEventArgs itself, so their handlers receive no result values at all.
Imports System
Imports System.ComponentModel

Namespace web

    ' Completed-event delegates and event-argument classes of the proxy that no piece defines,
    ' written from each operation's own signature: Result is the return value, then one property
    ' per ByRef parameter, in the order the Results array carries them.

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CumplimentarDatosCompactCompletedEventHandler(ByVal sender As Object, ByVal e As CumplimentarDatosCompactCompletedEventArgs)

    ''' <summary>
    ''' Every handler type here has the same two-parameter shape, sender first and event data
    ''' second, and only the type of the second parameter differs between delegates; a Sub with a
    ''' matching parameter list can be used wherever the delegate type is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub DesActivarFiltroCompletedEventHandler(ByVal sender As Object, ByVal e As DesActivarFiltroCompletedEventArgs)

    ''' <summary>
    ''' The event data is the plain base class, so a handler of this type can learn only Error,
    ''' Cancelled and UserState; success is known solely by Error being Nothing and Cancelled being
    ''' False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EjecutarQueryCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Shares the base argument type with the delegate above, so one Sub(sender As Object, e As
    ''' AsyncCompletedEventArgs) can be converted to either handler type and serve both operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EjecutarQueryParamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EliminarBackUpBaseDeDatosCompletedEventHandler(ByVal sender As Object, ByVal e As EliminarBackUpBaseDeDatosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EliminarPedidoCompletedEventHandler(ByVal sender As Object, ByVal e As EliminarPedidoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EliminarPresupuestoCompletedEventHandler(ByVal sender As Object, ByVal e As EliminarPresupuestoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarMailDesdeSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarMailDesdeSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarMensajeSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarMensajeSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarPasswordPorMailCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarPasswordPorMailCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ErroresSincronizacionCompletedEventHandler(ByVal sender As Object, ByVal e As ErroresSincronizacionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ExecutePSCompletedEventHandler(ByVal sender As Object, ByVal e As ExecutePSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ExisteClienteCompletedEventHandler(ByVal sender As Object, ByVal e As ExisteClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub FactorCambioDeDivisaCompletedEventHandler(ByVal sender As Object, ByVal e As FactorCambioDeDivisaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub FichaArticuloStockCompletedEventHandler(ByVal sender As Object, ByVal e As FichaArticuloStockCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub GetDataPSCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataPSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub GetStocksPSCompletedEventHandler(ByVal sender As Object, ByVal e As GetStocksPSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InicializarBaseDeDatosCompletedEventHandler(ByVal sender As Object, ByVal e As InicializarBaseDeDatosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertAlbaranClienteCompletedEventHandler(ByVal sender As Object, ByVal e As InsertAlbaranClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertAlbaranTraspasoCompletedEventHandler(ByVal sender As Object, ByVal e As InsertAlbaranTraspasoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertClienteCompletedEventHandler(ByVal sender As Object, ByVal e As InsertClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertCliente1CompletedEventHandler(ByVal sender As Object, ByVal e As InsertCliente1CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertCliente2CompletedEventHandler(ByVal sender As Object, ByVal e As InsertCliente2CompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertCustomerPSCompletedEventHandler(ByVal sender As Object, ByVal e As InsertCustomerPSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertFacturaClienteCompletedEventHandler(ByVal sender As Object, ByVal e As InsertFacturaClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertMovClienteCompletedEventHandler(ByVal sender As Object, ByVal e As InsertMovClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertOrderXMLPSCompletedEventHandler(ByVal sender As Object, ByVal e As InsertOrderXMLPSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertPedidoClienteCompletedEventHandler(ByVal sender As Object, ByVal e As InsertPedidoClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertPresupuestoCompletedEventHandler(ByVal sender As Object, ByVal e As InsertPresupuestoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertReciboCompletedEventHandler(ByVal sender As Object, ByVal e As InsertReciboCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub InsertTesoreriaCompletedEventHandler(ByVal sender As Object, ByVal e As InsertTesoreriaCompletedEventArgs)

    ''' <summary>
    ''' Third handler built on the base argument type; when several calls of this operation are
    ''' outstanding, e.UserState is the only way to tell which one has completed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub MatarColaCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub MisDatosCompletedEventHandler(ByVal sender As Object, ByVal e As MisDatosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub NumeroFilasArticulosCompletedEventHandler(ByVal sender As Object, ByVal e As NumeroFilasArticulosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerCompletedEventArgs)

    ''' <summary>
    ''' Pairs with the argument class below that exposes a DataSet Result and a String sMsg, both
    ''' read from the same results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerAgenciaDeTransporteCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerAgenciaDeTransporteCompletedEventArgs)

    ''' <summary>
    ''' Its argument class further down follows the same slot layout, slot 0 for the DataSet and
    ''' slot 1 for the message text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerAlmacenCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerAlmacenCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosAlternativosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosComplementariosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosComplementariosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosDescripcionIdiomaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosDescripcionIdiomaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosModeloCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosModeloCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosModeloAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosModeloAlternativosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosModeloComplementariosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosModeloComplementariosCompletedEventArgs)

    ''' <summary>
    ''' A handler of this type must read e.Error or e.Cancelled before e.Result, because reading
    ''' Result on a failed call throws instead of returning Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerArticulosTiendaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerArticulosTiendaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerBancoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerBancoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerCajasCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerCajasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerCajasLibresSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerCajasLibresSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerClientesPreciosEscaladoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerClientesPreciosEscaladoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerCodigosDeBarrasCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerCodigosDeBarrasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerColoresCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerColoresCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerColoresDesgloseCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerColoresDesgloseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerConceptoCuentaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerConceptoCuentaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerDatoUsuarioSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerDatoUsuarioSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerDatosSincronizarCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerDatosSincronizarCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerDepartamentoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerDepartamentoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerDireccionesVariasCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerDireccionesVariasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerDivisaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerDivisaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerEmpresaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerEmpresaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerEmpresaParametrosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerEmpresaParametrosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerEscandallosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerEscandallosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerFabricanteCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerFabricanteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerFamiliaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerFamiliaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerFechaVencimientoContratoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerFechaVencimientoContratoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerFiltroUsuarioSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerFiltroUsuarioSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerFormaDePagoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerFormaDePagoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerGrupoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerGrupoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerIPCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerIPCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerIdiomaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerIdiomaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerIvaEmpresaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerIvaEmpresaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerMarcaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerMarcaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerMesasCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerMesasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerModistaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerModistaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPLSCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPLSCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPasswordSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPasswordSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPerfilesCajaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPerfilesCajaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPerfilesTiendaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPerfilesTiendaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPeriodoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPeriodoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPromocionCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPromocionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerPromocionEscaladoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerPromocionEscaladoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerProveedorCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerProveedorCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerProveedorAlternativoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerProveedorAlternativoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerSeccionesCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerSeccionesCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerSerieCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerSerieCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerSubFamiliaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerSubFamiliaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTPVPerifericosCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTPVPerifericosCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTPVPerifericosCharsetCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTPVPerifericosCharsetCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTPVPerifericosCodigosDeControlCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTPVPerifericosCodigosDeControlCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTallaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTallaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTallasDesgloseCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTallasDesgloseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTarifaCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTarifaCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTiendasCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTiendasCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTiendasGrupoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTiendasGrupoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTiendasLibresSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTiendasLibresSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTipoClienteSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTipoClienteSydeRelCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTipoDeClienteCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTipoDeClienteCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTipoDeDesgloseCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTipoDeDesgloseCompletedEventArgs)

    ''' <summary>
    ''' Last handler declared here; its argument class, further down, keeps the same two-property
    ''' layout as every other argument class in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ObtenerTipoDeDocumentoCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenerTipoDeDocumentoCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerAgenciaDeTransporteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the array passed to the constructor, not a copy, so anything that later writes
        ''' into that same array changes what Result and sMsg return.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend limits construction to code in the same assembly; the exception, cancelled flag
        ''' and userState go straight to the base class, which exposes them to the handler as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws before any slot is read: a TargetInvocationException wrapping Error when
                ' the call failed, otherwise an InvalidOperationException when Cancelled is True.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to a class only casts here: a slot holding Nothing yields
                ' Nothing, while a slot holding, for example, a String throws
                ' InvalidCastException.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                ' Repeats the same check as Result, so a failed call throws from whichever of the
                ' two properties the handler happens to read first.
                Me.RaiseExceptionIfNecessary
                ' Slot 1 goes through the VB string conversion, so a boxed Integer 5 comes back as
                ' "5" and Nothing stays Nothing, while an object such as a DataSet throws
                ' InvalidCastException.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerAlmacenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Assigned once, in the constructor; no member of this class writes it again.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' A Nothing array is accepted here without complaint; the problem appears only later,
            ' as a NullReferenceException, when a property passes its check and indexes it.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Error is tested before Cancelled, so a call that both failed and was cancelled
                ' reports the TargetInvocationException, whose InnerException is the original
                ' exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' An array of length 1 is enough for Result but makes this read throw
                ' IndexOutOfRangeException, because slot 1 must exist.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerArticulosTiendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Apart from Error, Cancelled and UserState, every value the handler can read comes from
        ''' this array by fixed position.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' userState is handed back untouched as UserState, which lets a handler match this
            ' completion to the call that started it.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Nothing is cached: each read of Result repeats this check and the cast, and
                ' returns whatever slot 0 holds at that moment.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                ' Reading sMsg alone is valid; it does not depend on Result having been read
                ' first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerConceptoCuentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The field is Private, so outside code reaches only slots 0 and 1 through the typed
        ''' properties; any slot beyond index 1 is never read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' VB requires the MyBase.New call to be the first statement of the constructor, so the
            ' base values are recorded before the array is stored.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: if slot 0 holds a DataSet with three tables, Result returns that same
                ' DataSet object, so changes the handler makes to it are seen by any later reader
                ' of Result.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A String in slot 1 is passed through unchanged, so a Nothing returned here means
                ' slot 1 itself held Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerDepartamentoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Only index 0 and index 1 of this array are ever read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception argument is Nothing for a call that did not fail; the properties below
            ' throw only when it is set or when cancelled is True.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A call that did not fail but left Nothing in slot 0 yields Result Nothing
                ' without any exception, so a handler should test for Nothing before using the
                ' DataSet.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                ' A cancelled call with no Error throws InvalidOperationException here even if
                ' slot 1 already holds text.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerDivisaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Four values arrive together; the array stays in this class, while the exception, the
        ''' flag and the token live in the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                ' Worked case: Error holding an exception E gives a TargetInvocationException with
                ' InnerException E; Error Nothing with Cancelled True gives
                ' InvalidOperationException; both clear lets the cast run.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads the same array instance as Result, so the DataSet and the message always
                ' come from one completion.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerEmpresaParametrosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The array is typed Object(), so nothing checks element types when it is stored; a wrong
        ''' type surfaces only as a cast failure when a property is read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' The exception is raised by the getter itself, so the read of Result must sit
                ' inside the Try block; wrapping only the later use of the DataSet does not catch
                ' it.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                ' Same check as Result, so this class offers no way to read the message text of a
                ' failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerEscandallosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor only records the three values and does not throw for a
            ' non-Nothing exception, so construction succeeds for a failed call and the failure
            ' shows up only when a property is read.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A DataSet subclass in slot 0 passes this cast and is returned as its base type,
                ' while a DataTable in slot 0 throws InvalidCastException because it is not a
                ' DataSet.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Boolean True in slot 1 converts to the text "True"; only values the VB
                ' conversion cannot turn into text throw.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerGrupoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Kept for the lifetime of the event arguments; the two properties index it on every read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Storing the array is the constructor's only work beyond the base call, so the
            ' properties cannot fail until they are read.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Because the check runs first, a failed call throws before this index is touched,
                ' so a Nothing array on failure never turns into a NullReferenceException.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' An array longer than two elements still gives slot 1 here; the extra elements
                ' are ignored.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerIdiomaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Two slots are the minimum this class needs: index 0 for Result and index 1 for sMsg.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Passing an empty array is accepted here; Result would then throw
            ' IndexOutOfRangeException once its check passes.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the DataSet object held in slot 0 itself, not a copy of its tables.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' With slot 1 holding a Char, the VB conversion returns a one-character String
                ' instead of throwing.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerMesasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The properties below are the only readers of this field.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' exception and cancelled are recorded separately by the base class, so a call can be
            ' reported as cancelled with no exception at all.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Reading e.Error, e.Cancelled or e.UserState never runs this check; only the two
                ' properties of this class do.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 1 converts to Nothing rather than to empty text, so a handler
                ' that concatenates or measures the message should allow for Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerPerfilesCajaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the operation's outcome by position: slot 0 the DataSet, slot 1 the message.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The constructor does not inspect the array's length or contents; all validation
            ' happens through the casts and indexes in the getters.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: results {a DataSet, "ok"} with Error Nothing and Cancelled False
                ' returns that DataSet; the same array with Cancelled True throws
                ' InvalidOperationException instead.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Repeated reads of sMsg each repeat the check and the conversion, with nothing
                ' cached between them.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerPerfilesTiendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Shared by both properties, so they always report values from the same completion.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The reference is kept as given, so this instance sees any later change to the
            ' array's elements.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A slot 0 holding a String, an Integer or any non-DataSet object throws
                ' InvalidCastException at this cast, after the check has passed.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Checks failure first, so on a failed call sMsg throws rather than returning any
                ' message text.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerProveedorAlternativoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Read by position only; the order of values in the array fixes which property returns
        ''' what.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' After this assignment the instance holds no other state of its own besides what the
            ' base class keeps.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A call that did not fail but whose array is Nothing reaches this index and
                ' throws NullReferenceException.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 1 holding a DataSet throws InvalidCastException here, since the VB string
                ' conversion cannot turn that object into text.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerProveedorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Fixed after construction; no setter exists for it.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Any array passed in, even one of length 0, is stored as is; problems appear only
            ' when Result or sMsg is read.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' When Error is set the handler gets TargetInvocationException here; its
                ' InnerException holds the exception that made the call fail.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' An array of length 1 makes this line throw IndexOutOfRangeException even though
                ' Result on the same instance works.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerSeccionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The DataSet and the message come from this one array, at indexes 0 and 1.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Storing the array last means the base values are already in place before any
            ' property can run.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing when slot 0 holds Nothing; only a non-DataSet object in the slot
                ' causes an exception.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: slot 1 holding a boxed Integer 0 returns the text "0", not Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTPVPerifericosCodigosDeControlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The array is the only data this class adds to the base event arguments.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The constructor never throws for a failed or cancelled call; that is left to the
            ' property getters.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Each read re-checks Error and Cancelled, so a handler that reads Result in a
                ' loop pays for the check each time.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Both getters run the same check, so reading sMsg after catching an exception
                ' from Result throws again.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTPVPerifericosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Index 0 holds the DataSet and index 1 the message; the two properties depend on that
        ''' order.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Reference assignment: no elements are copied out of the array.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: Cancelled True with Error Nothing throws InvalidOperationException here
                ' even when slot 0 already holds a DataSet.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A String in slot 1 is returned as the same String instance, without conversion.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTallaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Never reassigned after construction; its elements can only change through another
        ''' reference to the same array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The state token reaches the handler unchanged through the base class, whatever type
            ' it is.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holding a DataTable rather than a DataSet throws InvalidCastException
                ' here.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 1 gives Nothing; the property never substitutes a default text.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTallasDesgloseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the values this completion reports, read by position.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Accepts any Object array, including one whose slots hold unexpected types; those are
            ' rejected only when cast.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A failed call throws TargetInvocationException here, before slot 0 is examined.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' With an array of length 1, this index throws IndexOutOfRangeException after the
                ' check passes.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTipoDeClienteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Only this class's two properties ever index into the array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The base class keeps the exception as Error exactly as passed, so the handler sees
            ' the original object.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: results {Nothing, "x"} on a call that did not fail gives Result Nothing
                ' and sMsg "x", with no exception from either.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading this before or after Result makes no difference to the value returned.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTipoDeDesgloseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Slot 0 and slot 1 are the only positions read here.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The constructor performs no checks, so an instance can exist for any combination of
            ' array, exception and flag.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Cancelled True throws InvalidOperationException only when Error is Nothing; a
                ' set Error wins.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Boolean False in slot 1 converts to the text "False".
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTipoDeDocumentoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Referenced, not copied, from the constructor argument.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Nothing else is initialised here, and no property caches a value.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' When the check passes and slot 0 holds a DataSet, this returns that object; the
                ' DataSet itself is never validated.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' On a cancelled call this property throws rather than giving back any text slot 1
                ' may hold.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTiposDeRepartoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Read-only after construction from this class's own point of view.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stored as given; a Nothing array turns every successful read into a
            ' NullReferenceException.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A derived DataSet type in slot 0 is accepted and returned typed as DataSet.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: slot 1 holding a boxed Integer 42 returns "42"; slot 1 holding a
                ' DataSet throws InvalidCastException.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTiposMovimientoAlmacenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The two getters below are the only consumers of this array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept exactly as passed; its length is never checked here.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Error set means this read throws TargetInvocationException, so test e.Error
                ' first or read Result inside a Try.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Requires at least two elements in the array; with fewer, this index throws once
                ' the check passes.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvArticulosConfiguracionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Carries this operation's outcome in positions 0 and 1.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' A failed call still constructs without error, because the failure is only stored,
            ' not raised, here.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 0 is returned as Nothing, so callers must guard before touching
                ' the DataSet's tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A Char in slot 1 becomes a one-character String, while an object the VB string
                ' conversion cannot handle throws InvalidCastException.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvCrmCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Shared by Result and sMsg, which read fixed slots of it.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Once stored, the array is read afresh on every property access.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: Error Nothing, Cancelled False and slot 0 holding a DataSet returns
                ' that DataSet; a String in slot 0 would throw InvalidCastException.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The same check guards this read, so no message text is available from a
                ' cancelled call.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvParametrosAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The instance adds only this array to what the base class already holds.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The reference is kept, so writes to the array's elements after construction show
            ' through the properties.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidOperationException when the call was cancelled without an Error,
                ' before the slot is read.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' An empty array would fail at this index with IndexOutOfRangeException, after the
                ' check passes.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvParametrosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Indexes 0 and 1 are read; any other slot is ignored.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Only the array is stored locally; the cancel flag and the exception are kept by the
            ' base class.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading Result twice returns the same object both times when the array has not
                ' changed in between.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 1 returns Nothing; a String is returned as it is.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvPermisosVendedoresCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Not exposed directly; the handler reaches its contents only through the two properties.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No copy is made, so the array's owner and this instance see the same elements.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A TargetInvocationException from this line carries the call's failure as its
                ' InnerException.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Integer 7 in slot 1 comes back as "7", through the VB string conversion.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvTareasAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Two slots are read: the DataSet at 0 and the message at 1.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The constructor leaves all validation to the getters, which run their check on every
            ' read.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holding anything other than a DataSet or one of its subclasses throws
                ' InvalidCastException here.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reading sMsg on a cancelled call throws InvalidOperationException regardless of
                ' what slot 1 holds.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerTpvTareasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Stored once, at construction, and read by both properties.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' An array of length 1 is stored without complaint; only a later read of sMsg fails on
            ' it.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: Error set to an exception E throws TargetInvocationException wrapping
                ' E, and slot 0 is never read.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns slot 1 converted to String on every read, with no caching between reads.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ObtenerZonaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the outcome by position, with the DataSet at 0 and the message at 1.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Assigning the reference is the last step; the base values were already recorded by
            ' MyBase.New.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holding Nothing returns Nothing, while a non-DataSet value throws
                ' InvalidCastException.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property

        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Boolean True in slot 1 returns "True", and Nothing in slot 1 returns
                ' Nothing.
                Return CType(Me.results(1),String)
            End Get
        End Property

    End Class

End Namespace
