' Declares the state of a SOAP client proxy that inherits SoapHttpClientProtocol. The class
' attributes bind it to the VgeServiciosSoap binding, register MarshalByRefObject as an extra type
' for XML serialization, and tell the debugger to step over its code. For each remote operation it
' keeps a private SendOrPostCallback slot and a public Completed event whose names pair up, a
' pairing suited to posting a completion to a SynchronizationContext and then reporting it to
' subscribers. A credentials value field and a Boolean flag sit beside these, and every call made
' through the same instance shares both. Option Strict Off lets code in this file convert types
' and late-bind without explicit casts.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VgeServiciosSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarshalByRefObject))>  _
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' These fields share the delegate type that a SynchronizationContext posts to. Whatever
        ''' each one holds runs on the context it is posted to, which in a Windows Forms client is
        ''' normally the UI thread. Every field starts as Nothing until it is assigned. Each field
        ''' name is the matching event name with "Completed" replaced by "OperationCompleted", so
        ''' renaming one side alone breaks the visible pairing between field and event.
        ''' </summary>
        Private POSCobrosPagosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' A SendOrPostCallback takes a single Object argument and returns nothing, so any state
        ''' posted to it arrives untyped. Under Option Strict Off, code in this file may assign that
        ''' Object straight to a typed variable without CType. If the runtime type is wrong, the
        ''' assignment then fails with InvalidCastException at run time rather than at compile time.
        ''' </summary>
        Private POSUltimoTicketOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This slot is separate from SesionActivaOperationCompleted further down. The POS prefix
        ''' makes them two distinct identifiers, so a delegate stored in one is never reachable
        ''' through the other.
        ''' </summary>
        Private POSSesionActivaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Distinct from CerrarSesionesAbiertasSydeRelOperationCompleted. Assigning this field
        ''' leaves that one holding whatever it held before, and the reverse is also true.
        ''' </summary>
        Private POSCerrarSesionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Private scope limits reads and writes of this field to code inside the VgeServicios
        ''' class. A class that inherits VgeServicios cannot reach it, so a derived proxy cannot
        ''' replace the callback in place.
        ''' </summary>
        Private POSEliminarImagenesDirectorioOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Assigning a delegate here with = replaces any earlier delegate instead of adding to it.
        ''' Holding two targets in one slot would need Delegate.Combine.
        ''' </summary>
        Private POSSuperadasTransaccionesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Invoking this field while it still holds Nothing throws NullReferenceException, so it
        ''' must be assigned before anything posts it. Testing Is Nothing before assigning lets one
        ''' delegate instance be built once and then reused for every later call on the same proxy.
        ''' </summary>
        Private GetDataPSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetDataPS, GetStocksPS, InsertCustomerPS, ExecutePS and InsertOrderXMLPS each own a
        ''' slot. None of them shares a field with the Spanish-named operations of similar purpose
        ''' further down, such as ObtenerStocksF or EjecutarF.
        ''' </summary>
        Private GetStocksPSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Nothing in these declarations synchronizes access. If two threads on one proxy both find
        ''' this field Nothing and each assign a new delegate, the later write wins. Reference
        ''' writes in .NET are atomic, so a reader sees one whole delegate or the other, never a
        ''' torn value.
        ''' </summary>
        Private InsertCustomerPSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Declaration order carries no meaning here. No field has an initializer, so all of them
        ''' are Nothing as soon as the object exists, and moving a line changes no behaviour.
        ''' </summary>
        Private ExecutePSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' XML is only part of this identifier. The field's type is still SendOrPostCallback, so it
        ''' holds a delegate and no XML data.
        ''' </summary>
        Private InsertOrderXMLPSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Unlike its neighbours, this field holds a value rather than a completion callback. It is
        ''' Nothing until assigned. Because it lives on the instance, every call made through the
        ''' same proxy object sees the same value, while a second proxy instance starts with its own
        ''' Nothing.
        ''' </summary>
        Private vgeCredencialesUsuarioValueField As VgeCredencialesUsuario
        
        ''' <summary>
        ''' The completion callbacks continue here.
        ''' </summary>
        Private AltaModificacionTPVCrmEstadisticaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Visual Basic identifiers are case-insensitive. A new member spelled
        ''' AltaModificacionTpvPerifericosOperationCompleted would therefore clash with this one,
        ''' even though both the TPV and the Tpv spellings appear among these names.
        ''' </summary>
        Private AltaModificacionTPVPerifericosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The Charset variant and the CodigosDeControl variant that follows are separate from the
        ''' unsuffixed AltaModificacionTPVPerifericos field above. Each of the three peripheral Alta
        ''' operations therefore completes through its own slot.
        ''' </summary>
        Private AltaModificacionTPVPerifericosCharsetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Renaming any of these three peripheral fields has to keep the matching Completed event
        ''' name in step, or the pairing between that field and its event no longer reads by name.
        ''' </summary>
        Private AltaModificacionTPVPerifericosCodigosDeControlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This slot and ObtenerTpvParametrosAlternativosOperationCompleted share most of their
        ''' name but are separate fields. Assigning one leaves the other untouched.
        ''' </summary>
        Private AltaModificacionTpvParametrosAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AltaModificacionTpvTareasAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AltaModificacionTpvArticulosConfiguracionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AltaModificacionCajasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' AltaModificacionTiendas, AltaModificacionCajas, ObtenerTiendas and ObtenerCajas each
        ''' keep their own field. A shared stem does not make any of them share state.
        ''' </summary>
        Private AltaModificacionTiendasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Three fields start with ObtenerDatos: this one, ObtenerDatosFOperationCompleted and
        ''' ObtenerDatosXMLOperationCompleted. Each is a separate slot, so a completion of one never
        ''' runs through another's callback.
        ''' </summary>
        Private ObtenerDatosSincronizarOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Several fields share the ObtenerArticulos stem: the bare name, Modelo,
        ''' DescripcionIdioma, Alternativos, Complementarios and Tienda. Visual Basic resolves each
        ''' by its full identifier, so none of them shadows another.
        ''' </summary>
        Private ObtenerArticulosModeloOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Not the same as ObtenerDescripcionArticulosIdiomaOperationCompleted further down. The
        ''' same words in a different order form a different identifier and a different slot.
        ''' </summary>
        Private ObtenerArticulosDescripcionIdiomaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerCodigosDeBarrasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerVendedoresOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerEmpresaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerBancoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDireccionesVariasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerTiendas, ObtenerTiendasGrupo and ObtenerTiendasLibresSydeRel are three separate
        ''' fields. Text search on the stem alone matches all three, so renaming should go by whole
        ''' identifier.
        ''' </summary>
        Private ObtenerTiendasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Separate from ObtenerCajasLibresSydeRelOperationCompleted. Assigning this slot does not
        ''' touch that one.
        ''' </summary>
        Private ObtenerCajasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTiendasGrupoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTPVPerifericosCharsetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTipoTarifaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerTarifa and ObtenerTipoTarifa differ only by the inserted Tipo. They are two
        ''' fields, and each pairs with its own Completed event.
        ''' </summary>
        Private ObtenerTarifaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPromocionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Both ObtenerPromocionEscalado and ObtenerClientesPreciosEscalado end in Escalado, yet
        ''' each keeps its own callback slot.
        ''' </summary>
        Private ObtenerPromocionEscaladoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerClientesPreciosEscaladoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosModeloAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosComplementariosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosModeloComplementariosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerColoresOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Five slots carry Desglose in their names: ColoresDesglose, TallasDesglose,
        ''' TipoDeDesglose, DesgloseMonetario and PuntosDesglose. They are unrelated fields as far
        ''' as this class is concerned.
        ''' </summary>
        Private ObtenerColoresDesgloseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerFabricanteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerFamiliaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerFormaDePagoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerIvaEmpresaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerMarcaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerModistaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerSerieOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerSubFamiliaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerTalla is singular and ObtenerTallasDesglose is plural with a suffix. These are
        ''' separate identifiers, so renaming one does not rename the other.
        ''' </summary>
        Private ObtenerTallaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTallasDesgloseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTipoDeDocumentoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTipoDeClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTipoDeDesgloseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTiposMovimientoAlmacenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerAlmacenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerZonaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPerfilesTiendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPerfilesCajaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerTpvTareas, ObtenerTpvTareasAlternativos and ObtenerTarea are three separate
        ''' slots. The last has no Tpv prefix and is spelled in the singular.
        ''' </summary>
        Private ObtenerTpvTareasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerEmpresaParametrosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTpvTareasAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerMesasCompleted has its own callback field here. AltaModificacionMesasCompleted is
        ''' a separate public event, so a handler on one never runs for the other.
        ''' </summary>
        Private ObtenerMesasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerSeccionesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' A worked case of the case rule: ObtenerTPVPerifericos and a hypothetical
        ''' ObtenerTpvPerifericos would be the same identifier in Visual Basic. Adding the second
        ''' would be a duplicate declaration, not a new slot.
        ''' </summary>
        Private ObtenerTPVPerifericosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTpvArticulosConfiguracionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTpvCrmOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerEscandallosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Separate from ObtenerTpvParametrosAlternativosOperationCompleted. The Alternativos
        ''' suffix makes a distinct field with a distinct Completed event.
        ''' </summary>
        Private ObtenerTpvParametrosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTpvParametrosAlternativosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTpvPermisosVendedoresOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerArticulosTiendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTPVPerifericosCodigosDeControlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTiposDeRepartoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerProveedorOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerProveedor and ObtenerProveedorAlternativo keep separate slots. The same holds for
        ''' ObtenerConceptoCuenta and ObtenerConceptosCuentasAlternativa, whose stems differ by
        ''' plural as well as by suffix.
        ''' </summary>
        Private ObtenerProveedorAlternativoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerAgenciaDeTransporteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerConceptoCuentaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDepartamentoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDivisaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerIdiomaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerGrupoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPaisOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerProvinciaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerUsuario is separate from ObtenerUsuarioSydeRelDEMO and ObtenerDatoUsuarioSydeRel.
        ''' The longer names extend this one but are whole identifiers of their own.
        ''' </summary>
        Private ObtenerUsuarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTareaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerProcesoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTemporadaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerConceptosCuentasAlternativaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDireccionesEnvioClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Compare ObtenerArticulosDescripcionIdiomaOperationCompleted near the top. Both fields
        ''' exist independently, and each pairs only with its own identically worded event.
        ''' </summary>
        Private ObtenerDescripcionArticulosIdiomaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDescripcionFamiliasIdiomasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDescripcionSubFamiliasIdiomasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDesgloseMonetarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPoblacionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPermisosUsuariosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerPermisosUsuarios and ObtenerPermisosGrupos are separate from
        ''' PermisosUsuarioSydeRelOperationCompleted. The missing Obtener prefix and the singular
        ''' Usuario make that a third, distinct slot.
        ''' </summary>
        Private ObtenerPermisosGruposOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPuntosDesgloseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Ends the block of Obtener callback slots that come before the suffixed and POS
        ''' operations. Placing a new field inside or outside this block has no effect on behaviour.
        ''' </summary>
        Private ObtenerClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each operation with an "F" or "XML" suffix has its own field, separate from the
        ''' unsuffixed operation of similar name. A completion of one is never routed through the
        ''' callback of the other.
        ''' </summary>
        Private InsertAlbaranClienteFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' InsertPedidoClienteF, InsertPedidoClienteXML and the unsuffixed InsertPedidoCliente make
        ''' three slots for similarly named operations. Subscribing to the wrong one of the three
        ''' Completed events means the handler never runs for the intended call.
        ''' </summary>
        Private InsertPedidoClienteFOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertPedidoClienteXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertClienteFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerStocksF, ConsultaStocks and GetStocksPS each have a field of their own. None of
        ''' them receives another's completion.
        ''' </summary>
        Private ObtenerStocksFOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDatosFOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDatosXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Separate from ObtenerValorOperationCompleted further down. The trailing F is enough to
        ''' make a distinct identifier.
        ''' </summary>
        Private ObtenerValorFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' EjecutarF, EjecutarQuery, EjecutarQueryParam and ExecutePS are four unrelated slots as
        ''' far as these declarations go. Each one is assigned and read independently.
        ''' </summary>
        Private EjecutarFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ListadoDeExistenciasEnFecha and the three inventory slots that follow
        ''' (InsertarLineaInventario, CrearInventario, ActualizarInventario) are independent.
        ''' Nothing here ties their completions together or orders them.
        ''' </summary>
        Private ListadoDeExistenciasEnFechaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The prefix here is Insertar, not the Insert used by most other insert slots. Searching
        ''' for Insert followed by an upper-case letter misses this one.
        ''' </summary>
        Private InsertarLineaInventarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CrearInventarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarInventarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' POSLoginCaja is distinct from POSLogin above. Both completions may be pending on one
        ''' proxy without overwriting each other's callback slot.
        ''' </summary>
        Private POSLoginCajaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSArticulosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSValidateEmployeeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSClientesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSGuardarVentaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' POSGuardarVenta and POSCobrarVenta keep separate slots, so their completions arrive
        ''' through different callbacks and different events.
        ''' </summary>
        Private POSCobrarVentaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSInicioDiaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private POSArqueoDiferenciasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' POSArqueoDiferencias and POSArqueoEjecucion are two separate fields sharing the
        ''' POSArqueo stem.
        ''' </summary>
        Private POSArqueoEjecucionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NumeroFilasClientesDireccionesVariasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NumeroFilasClientesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' PuntosClientes and PuntosClientesImporte are separate slots. The longer name is not a
        ''' variant routed through the shorter one.
        ''' </summary>
        Private PuntosClientesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PuntosClientesImporteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExisteClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' UpdateCliente, UpdateCliente1 and UpdateCliente2 each keep a separate callback. The same
        ''' is true of the InsertCliente variants and of ProcesoCobrarOnline and
        ''' ProcesoCobrarOnline1, so completions of these variants never share a slot.
        ''' </summary>
        Private UpdateCliente1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCliente2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertCliente1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertCliente2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Saldo is one of the shortest operation names here. A whole-word search finds this field
        ''' without also matching longer identifiers that merely contain the letters.
        ''' </summary>
        Private SaldoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private NumeroFilasArticulosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsultaStocksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateIPOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' UpdateIP and ObtenerIP each have a field. Neither holds an address value; both hold
        ''' delegates only.
        ''' </summary>
        Private ObtenerIPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertTesoreriaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertMovClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarReciboOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertReciboOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateReciboOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertAlbaranTraspasoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' InsertAlbaranTraspaso and CancelarAlbaranTraspaso keep separate slots, just as the
        ''' Cargar and Insert pairs for albaranes, facturas, pedidos and presupuestos below do.
        ''' </summary>
        Private CancelarAlbaranTraspasoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarAlbaranClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertAlbaranClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarFacturaClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertFacturaClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarPedidoClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertPedidoClienteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EliminarPedidoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarPedidoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarCabeceraPedidoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CargarPresupuestoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertPresupuestoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarCabeceraPresupuestoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EliminarPresupuestoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ProcesoCobrarOnline1 is declared before ProcesoCobrarOnline. With no initializers, that
        ''' order has no effect.
        ''' </summary>
        Private ProcesoCobrarOnline1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private ProcesoCobrarOnlineOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConfirmarMensajeRecibidoEnTiendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirMensajesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirMovimientosAlmacenOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The Transferir fields from TransferirMensajes through TransferirAuditoria are each
        ''' independent. Nothing in these declarations makes one transfer depend on another
        ''' finishing first.
        ''' </summary>
        Private TransferirEstadisticaVentasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirDiarioCajaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirInformacionAdicionalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirMovimientosPuntosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirCintaDeControlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirDesgloseMonetarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirControlHorarioOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TransferirAuditoriaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VersionWSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FactorCambioDeDivisaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This callback slot and vgeCredencialesUsuarioValueField are unrelated fields. Assigning
        ''' a delegate here does not change the stored credentials value, and storing credentials
        ''' does not assign this delegate.
        ''' </summary>
        Private ComprobarCredencialesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerValorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EjecutarQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EjecutarQueryParamOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The bare name Obtener is a prefix of dozens of identifiers in this class. A
        ''' find-and-replace on the word Obtener alone would rewrite all of them, so rename this
        ''' slot by its whole identifier.
        ''' </summary>
        Private ObtenerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPLSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MatarColaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarMailDesdeSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Despite its name, this field holds only a delegate. Its declaration stores no password
        ''' on the proxy.
        ''' </summary>
        Private ObtenerPasswordSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This identifier contains a non-ASCII letter. The file must stay in an encoding that
        ''' preserves it, or the field stops matching the CambioDeAñoCompleted event name.
        ''' </summary>
        Private CambioDeAñoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivarTiendaCajaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTiendasLibresSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerCajasLibresSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' AutentificacionUsuarioSydeRel and AutentificacionSydeRel further down are separate
        ''' slots. One name contains the other's words, but they are different identifiers.
        ''' </summary>
        Private AutentificacionUsuarioSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PermisosUsuarioSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActualizarObservacionesUsuarioSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerFechaVencimientoContratoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ContratoVigenteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' ObtenerFechaVencimientoContrato, ContratoVigente and VigentePorFechas each keep their
        ''' own field, so their completions never share a callback.
        ''' </summary>
        Private VigentePorFechasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerTipoClienteSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AutentificacionSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CerrarSesionesAbiertasSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' SesionActiva here is separate from POSSesionActivaOperationCompleted at the top. The
        ''' missing POS prefix is the only difference in name.
        ''' </summary>
        Private SesionActivaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RealizarCopiaSeguridadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CrearBaseDatosCompactOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CumplimentarDatosCompactOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CompactarDatosCompactOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Four slots start with RealizarCopiaSeguridad: the bare name, Compact, CompactStandard
        ''' and Central. Each pairs with its own Completed event.
        ''' </summary>
        Private RealizarCopiaSeguridadCompactOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RealizarCopiaSeguridadCompactStandardOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RealizarCopiaSeguridadCentralOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EliminarBackUpBaseDeDatosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' CrearBaseDeDatos is separate from CrearBaseDatosCompact above. The two spellings differ
        ''' by the De as well as by the suffix, so neither is a case-only variant of the other.
        ''' </summary>
        Private CrearBaseDeDatosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InicializarBaseDeDatosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerFiltroUsuarioSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerDatoUsuarioSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ActivarFiltroOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The capital A in DesActivarFiltro is part of the name as written. Because Visual Basic
        ''' ignores case, a new member spelled DesactivarFiltroOperationCompleted would clash with
        ''' this field.
        ''' </summary>
        Private DesActivarFiltroOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VentasPorTiendaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ResumenVentasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UltimasVentasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' VentasPorTienda, VentasPorFamilias and VentasPorMeses are three separate slots, apart
        ''' from ResumenVentas and UltimasVentas.
        ''' </summary>
        Private VentasPorFamiliasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SituacionActualTiendasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VentasPorMesesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PedidosPendientesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FichaArticuloStockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BuscarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarMensajeSydeRelOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MisDatosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarPasswordPorMailOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BannerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerPeriodoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenerUsuarioSydeRelDEMOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AccederOficinaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AccederRegistroOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' BannerLogin is distinct from Banner above. Both can hold callbacks at the same time on
        ''' one proxy.
        ''' </summary>
        Private BannerLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the completion callback slots. A new operation added to the class needs its own
        ''' field of this type and a Completed event whose name matches it by the pattern used
        ''' throughout.
        ''' </summary>
        Private ActualizarComunicacionesTiendaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' A Boolean field starts as False. Until something assigns it, it reads as "not set
        ''' explicitly".
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Each operation exposes one public event. Its delegate type is named after the event with
        ''' "EventHandler" appended. With no handler attached, raising an event does nothing, so a
        ''' caller that wants a result must subscribe with AddHandler or Handles before starting the
        ''' call.
        ''' </summary>
        Public Event POSCobrosPagosCompleted As POSCobrosPagosCompletedEventHandler
        
        ''' <summary>
        ''' Only code inside VgeServicios can run RaiseEvent for this event. A derived class or an
        ''' outside caller can attach and detach handlers but cannot fire it.
        ''' </summary>
        Public Event POSUltimoTicketCompleted As POSUltimoTicketCompletedEventHandler
        
        ''' <summary>
        ''' When several handlers are attached, raising the event calls them one after another in
        ''' the order they were attached, on the thread that raises it.
        ''' </summary>
        Public Event POSSesionActivaCompleted As POSSesionActivaCompletedEventHandler
        
        ''' <summary>
        ''' If one attached handler throws, the handlers attached after it do not run for that
        ''' raise, and the exception propagates to the code that raised the event.
        ''' </summary>
        Public Event POSCerrarSesionCompleted As POSCerrarSesionCompletedEventHandler
        
        ''' <summary>
        ''' Attaching the same handler twice with AddHandler makes it run twice per raise. One
        ''' RemoveHandler removes one of the two attachments.
        ''' </summary>
        Public Event POSEliminarImagenesDirectorioCompleted As POSEliminarImagenesDirectorioCompletedEventHandler
        
        ''' <summary>
        ''' RemoveHandler with a handler that was never attached does nothing and does not throw.
        ''' </summary>
        Public Event POSSuperadasTransaccionesCompleted As POSSuperadasTransaccionesCompletedEventHandler
        
        ''' <summary>
        ''' An attached handler keeps a reference to its target object. A form that subscribes and
        ''' then closes stays reachable for as long as the proxy does, unless it detaches with
        ''' RemoveHandler.
        ''' </summary>
        Public Event GetDataPSCompleted As GetDataPSCompletedEventHandler
        
        ''' <summary>
        ''' A Handles clause for this event needs a variable declared WithEvents of type
        ''' VgeServicios. Reassigning that variable detaches the Handles methods from the old
        ''' instance and attaches them to the new one.
        ''' </summary>
        Public Event GetStocksPSCompleted As GetStocksPSCompletedEventHandler
        
        ''' <summary>
        ''' A handler attached after the event has already been raised receives nothing for that
        ''' earlier raise.
        ''' </summary>
        Public Event InsertCustomerPSCompleted As InsertCustomerPSCompletedEventHandler
        
        ''' <summary>
        ''' Handlers belong to one proxy instance. Attaching to one VgeServicios object does not
        ''' make a second instance report its completions to that handler.
        ''' </summary>
        Public Event ExecutePSCompleted As ExecutePSCompletedEventHandler
        
        ''' <summary>
        ''' Visual Basic relaxed delegate conversion lets a Handles method for this event omit all
        ''' of its parameters when it does not need the sender or the event arguments.
        ''' </summary>
        Public Event InsertOrderXMLPSCompleted As InsertOrderXMLPSCompletedEventHandler
        
        Public Event AltaModificacionTPVCrmEstadisticaCompleted As AltaModificacionTPVCrmEstadisticaCompletedEventHandler
        
        Public Event AltaModificacionTPVPerifericosCompleted As AltaModificacionTPVPerifericosCompletedEventHandler
        
        Public Event AltaModificacionTPVPerifericosCharsetCompleted As AltaModificacionTPVPerifericosCharsetCompletedEventHandler
        
        Public Event AltaModificacionTPVPerifericosCodigosDeControlCompleted As AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler
        
        Public Event AltaModificacionTpvParametrosAlternativosCompleted As AltaModificacionTpvParametrosAlternativosCompletedEventHandler
        
        Public Event AltaModificacionTpvTareasAlternativosCompleted As AltaModificacionTpvTareasAlternativosCompletedEventHandler
        
        Public Event AltaModificacionTpvArticulosConfiguracionCompleted As AltaModificacionTpvArticulosConfiguracionCompletedEventHandler
        
        Public Event AltaModificacionCajasCompleted As AltaModificacionCajasCompletedEventHandler
        
        Public Event AltaModificacionTiendasCompleted As AltaModificacionTiendasCompletedEventHandler
        
        ''' <summary>
        ''' Subscribe to ObtenerDatosSincronizarCompleted specifically. Handlers on
        ''' ObtenerDatosFCompleted or ObtenerDatosXMLCompleted do not run for this operation.
        ''' </summary>
        Public Event ObtenerDatosSincronizarCompleted As ObtenerDatosSincronizarCompletedEventHandler
        
        Public Event ObtenerArticulosModeloCompleted As ObtenerArticulosModeloCompletedEventHandler
        
        Public Event ObtenerArticulosCompleted As ObtenerArticulosCompletedEventHandler
        
        Public Event ObtenerArticulosDescripcionIdiomaCompleted As ObtenerArticulosDescripcionIdiomaCompletedEventHandler
        
        Public Event ObtenerCodigosDeBarrasCompleted As ObtenerCodigosDeBarrasCompletedEventHandler
        
        Public Event ObtenerVendedoresCompleted As ObtenerVendedoresCompletedEventHandler
        
        Public Event ObtenerEmpresaCompleted As ObtenerEmpresaCompletedEventHandler
        
        Public Event ObtenerBancoCompleted As ObtenerBancoCompletedEventHandler
        
        Public Event ObtenerDireccionesVariasCompleted As ObtenerDireccionesVariasCompletedEventHandler
        
        Public Event ObtenerTiendasCompleted As ObtenerTiendasCompletedEventHandler
        
        Public Event ObtenerCajasCompleted As ObtenerCajasCompletedEventHandler
        
        Public Event ObtenerTiendasGrupoCompleted As ObtenerTiendasGrupoCompletedEventHandler
        
        ''' <summary>
        ''' Visual Basic declares a hidden private field for each event, named after the event with
        ''' Event appended, such as ObtenerTPVPerifericosCharsetCompletedEvent. A member added under
        ''' that name would collide with it.
        ''' </summary>
        Public Event ObtenerTPVPerifericosCharsetCompleted As ObtenerTPVPerifericosCharsetCompletedEventHandler
        
        Public Event ObtenerTipoTarifaCompleted As ObtenerTipoTarifaCompletedEventHandler
        
        Public Event ObtenerTarifaCompleted As ObtenerTarifaCompletedEventHandler
        
        Public Event ObtenerPromocionCompleted As ObtenerPromocionCompletedEventHandler
        
        Public Event ObtenerPromocionEscaladoCompleted As ObtenerPromocionEscaladoCompletedEventHandler
        
        Public Event ObtenerClientesPreciosEscaladoCompleted As ObtenerClientesPreciosEscaladoCompletedEventHandler
        
        Public Event ObtenerArticulosAlternativosCompleted As ObtenerArticulosAlternativosCompletedEventHandler
        
        Public Event ObtenerArticulosModeloAlternativosCompleted As ObtenerArticulosModeloAlternativosCompletedEventHandler
        
        Public Event ObtenerArticulosComplementariosCompleted As ObtenerArticulosComplementariosCompletedEventHandler
        
        Public Event ObtenerArticulosModeloComplementariosCompleted As ObtenerArticulosModeloComplementariosCompletedEventHandler
        
        Public Event ObtenerColoresCompleted As ObtenerColoresCompletedEventHandler
        
        Public Event ObtenerColoresDesgloseCompleted As ObtenerColoresDesgloseCompletedEventHandler
        
        Public Event ObtenerFabricanteCompleted As ObtenerFabricanteCompletedEventHandler
        
        Public Event ObtenerFamiliaCompleted As ObtenerFamiliaCompletedEventHandler
        
        Public Event ObtenerFormaDePagoCompleted As ObtenerFormaDePagoCompletedEventHandler
        
        Public Event ObtenerIvaEmpresaCompleted As ObtenerIvaEmpresaCompletedEventHandler
        
        Public Event ObtenerMarcaCompleted As ObtenerMarcaCompletedEventHandler
        
        Public Event ObtenerModistaCompleted As ObtenerModistaCompletedEventHandler
        
        Public Event ObtenerSerieCompleted As ObtenerSerieCompletedEventHandler
        
        Public Event ObtenerSubFamiliaCompleted As ObtenerSubFamiliaCompletedEventHandler
        
        Public Event ObtenerTallaCompleted As ObtenerTallaCompletedEventHandler
        
        Public Event ObtenerTallasDesgloseCompleted As ObtenerTallasDesgloseCompletedEventHandler
        
        Public Event ObtenerTipoDeDocumentoCompleted As ObtenerTipoDeDocumentoCompletedEventHandler
        
        Public Event ObtenerTipoDeClienteCompleted As ObtenerTipoDeClienteCompletedEventHandler
        
        Public Event ObtenerTipoDeDesgloseCompleted As ObtenerTipoDeDesgloseCompletedEventHandler
        
        Public Event ObtenerTiposMovimientoAlmacenCompleted As ObtenerTiposMovimientoAlmacenCompletedEventHandler
        
        Public Event ObtenerAlmacenCompleted As ObtenerAlmacenCompletedEventHandler
        
        Public Event ObtenerZonaCompleted As ObtenerZonaCompletedEventHandler
        
        Public Event ObtenerPerfilesTiendaCompleted As ObtenerPerfilesTiendaCompletedEventHandler
        
        Public Event ObtenerPerfilesCajaCompleted As ObtenerPerfilesCajaCompletedEventHandler
        
        Public Event ObtenerTpvTareasCompleted As ObtenerTpvTareasCompletedEventHandler
        
        Public Event ObtenerEmpresaParametrosCompleted As ObtenerEmpresaParametrosCompletedEventHandler
        
        Public Event ObtenerTpvTareasAlternativosCompleted As ObtenerTpvTareasAlternativosCompletedEventHandler
        
        Public Event ObtenerMesasCompleted As ObtenerMesasCompletedEventHandler
        
        Public Event ObtenerSeccionesCompleted As ObtenerSeccionesCompletedEventHandler
        
        Public Event ObtenerTPVPerifericosCompleted As ObtenerTPVPerifericosCompletedEventHandler
        
        Public Event ObtenerTpvArticulosConfiguracionCompleted As ObtenerTpvArticulosConfiguracionCompletedEventHandler
        
        Public Event ObtenerTpvCrmCompleted As ObtenerTpvCrmCompletedEventHandler
        
        ''' <summary>
        ''' Each event here is declared with an explicit delegate type, so any handler must match
        ''' that delegate's signature or use relaxed conversion. A method with parameters of
        ''' unrelated types will not attach.
        ''' </summary>
        Public Event ObtenerEscandallosCompleted As ObtenerEscandallosCompletedEventHandler
        
        Public Event ObtenerTpvParametrosCompleted As ObtenerTpvParametrosCompletedEventHandler
        
        Public Event ObtenerTpvParametrosAlternativosCompleted As ObtenerTpvParametrosAlternativosCompletedEventHandler
        
        Public Event ObtenerTpvPermisosVendedoresCompleted As ObtenerTpvPermisosVendedoresCompletedEventHandler
        
        Public Event ObtenerArticulosTiendaCompleted As ObtenerArticulosTiendaCompletedEventHandler
        
        Public Event ObtenerTPVPerifericosCodigosDeControlCompleted As ObtenerTPVPerifericosCodigosDeControlCompletedEventHandler
        
        Public Event ObtenerTiposDeRepartoCompleted As ObtenerTiposDeRepartoCompletedEventHandler
        
        Public Event ObtenerProveedorCompleted As ObtenerProveedorCompletedEventHandler
        
        Public Event ObtenerProveedorAlternativoCompleted As ObtenerProveedorAlternativoCompletedEventHandler
        
        Public Event ObtenerAgenciaDeTransporteCompleted As ObtenerAgenciaDeTransporteCompletedEventHandler
        
        Public Event ObtenerConceptoCuentaCompleted As ObtenerConceptoCuentaCompletedEventHandler
        
        Public Event ObtenerDepartamentoCompleted As ObtenerDepartamentoCompletedEventHandler
        
        Public Event ObtenerDivisaCompleted As ObtenerDivisaCompletedEventHandler
        
        Public Event ObtenerIdiomaCompleted As ObtenerIdiomaCompletedEventHandler
        
        Public Event ObtenerGrupoCompleted As ObtenerGrupoCompletedEventHandler
        
        Public Event ObtenerPaisCompleted As ObtenerPaisCompletedEventHandler
        
        Public Event ObtenerProvinciaCompleted As ObtenerProvinciaCompletedEventHandler
        
        Public Event ObtenerUsuarioCompleted As ObtenerUsuarioCompletedEventHandler
        
        Public Event ObtenerTareaCompleted As ObtenerTareaCompletedEventHandler
        
        Public Event ObtenerProcesoCompleted As ObtenerProcesoCompletedEventHandler
        
        Public Event ObtenerTemporadaCompleted As ObtenerTemporadaCompletedEventHandler
        
        Public Event ObtenerConceptosCuentasAlternativaCompleted As ObtenerConceptosCuentasAlternativaCompletedEventHandler
        
        Public Event ObtenerDireccionesEnvioClienteCompleted As ObtenerDireccionesEnvioClienteCompletedEventHandler
        
        Public Event ObtenerDescripcionArticulosIdiomaCompleted As ObtenerDescripcionArticulosIdiomaCompletedEventHandler
        
        Public Event ObtenerDescripcionFamiliasIdiomasCompleted As ObtenerDescripcionFamiliasIdiomasCompletedEventHandler
        
        Public Event ObtenerDescripcionSubFamiliasIdiomasCompleted As ObtenerDescripcionSubFamiliasIdiomasCompletedEventHandler
        
        Public Event ObtenerDesgloseMonetarioCompleted As ObtenerDesgloseMonetarioCompletedEventHandler
        
        Public Event ObtenerPoblacionCompleted As ObtenerPoblacionCompletedEventHandler
        
        Public Event ObtenerPermisosUsuariosCompleted As ObtenerPermisosUsuariosCompletedEventHandler
        
        Public Event ObtenerPermisosGruposCompleted As ObtenerPermisosGruposCompletedEventHandler
        
        Public Event ObtenerPuntosDesgloseCompleted As ObtenerPuntosDesgloseCompletedEventHandler
        
        ''' <summary>
        ''' Ends the block of Obtener events that come before the suffixed and POS events.
        ''' </summary>
        Public Event ObtenerClienteCompleted As ObtenerClienteCompletedEventHandler
        
        ''' <summary>
        ''' These events mirror the "F" and "XML" suffixed operations. A handler attached to the
        ''' unsuffixed event of similar name does not receive their completions.
        ''' </summary>
        Public Event InsertAlbaranClienteFCompleted As InsertAlbaranClienteFCompletedEventHandler
        
        Public Event InsertPedidoClienteFCompleted As InsertPedidoClienteFCompletedEventHandler
        
        Public Event InsertPedidoClienteXMLCompleted As InsertPedidoClienteXMLCompletedEventHandler
        
        Public Event InsertClienteFCompleted As InsertClienteFCompletedEventHandler
        
        ''' <summary>
        ''' ObtenerStocksFCompleted, ConsultaStocksCompleted and GetStocksPSCompleted are three
        ''' separate events. A stock-related screen must attach to whichever one matches the call it
        ''' starts.
        ''' </summary>
        Public Event ObtenerStocksFCompleted As ObtenerStocksFCompletedEventHandler
        
        Public Event ObtenerDatosFCompleted As ObtenerDatosFCompletedEventHandler
        
        Public Event ObtenerDatosXMLCompleted As ObtenerDatosXMLCompletedEventHandler
        
        Public Event ObtenerValorFCompleted As ObtenerValorFCompletedEventHandler
        
        Public Event EjecutarFCompleted As EjecutarFCompletedEventHandler
        
        Public Event ListadoDeExistenciasEnFechaCompleted As ListadoDeExistenciasEnFechaCompletedEventHandler
        
        Public Event InsertarLineaInventarioCompleted As InsertarLineaInventarioCompletedEventHandler
        
        Public Event CrearInventarioCompleted As CrearInventarioCompletedEventHandler
        
        Public Event ActualizarInventarioCompleted As ActualizarInventarioCompletedEventHandler
        
        ''' <summary>
        ''' POSLoginCompleted does not fire for POSLoginCaja calls, which report through
        ''' POSLoginCajaCompleted.
        ''' </summary>
        Public Event POSLoginCompleted As POSLoginCompletedEventHandler
        
        Public Event POSLoginCajaCompleted As POSLoginCajaCompletedEventHandler
        
        Public Event POSArticulosCompleted As POSArticulosCompletedEventHandler
        
        Public Event POSValidateEmployeeCompleted As POSValidateEmployeeCompletedEventHandler
        
        Public Event POSClientesCompleted As POSClientesCompletedEventHandler
        
        Public Event POSGuardarVentaCompleted As POSGuardarVentaCompletedEventHandler
        
        ''' <summary>
        ''' Handlers for POSGuardarVentaCompleted and POSCobrarVentaCompleted are independent.
        ''' Nothing in these declarations orders one event before the other.
        ''' </summary>
        Public Event POSCobrarVentaCompleted As POSCobrarVentaCompletedEventHandler
        
        Public Event POSInicioDiaCompleted As POSInicioDiaCompletedEventHandler
        
        Public Event POSArqueoDiferenciasCompleted As POSArqueoDiferenciasCompletedEventHandler
        
        Public Event POSArqueoEjecucionCompleted As POSArqueoEjecucionCompletedEventHandler
        
        Public Event NumeroFilasClientesDireccionesVariasCompleted As NumeroFilasClientesDireccionesVariasCompletedEventHandler
        
        Public Event NumeroFilasClientesCompleted As NumeroFilasClientesCompletedEventHandler
        
        Public Event PuntosClientesCompleted As PuntosClientesCompletedEventHandler
        
        Public Event PuntosClientesImporteCompleted As PuntosClientesImporteCompletedEventHandler
        
        Public Event ExisteClienteCompleted As ExisteClienteCompletedEventHandler
        
        Public Event CargarClienteCompleted As CargarClienteCompletedEventHandler
        
        Public Event UpdateClienteCompleted As UpdateClienteCompletedEventHandler
        
        ''' <summary>
        ''' UpdateCliente1Completed and UpdateCliente2Completed are distinct from
        ''' UpdateClienteCompleted, and the same holds for the numbered InsertCliente and
        ''' ProcesoCobrarOnline events. A handler must be attached to the exact variant it expects.
        ''' </summary>
        Public Event UpdateCliente1Completed As UpdateCliente1CompletedEventHandler
        
        Public Event UpdateCliente2Completed As UpdateCliente2CompletedEventHandler
        
        ''' <summary>
        ''' InsertClienteCompleted, InsertCliente1Completed, InsertCliente2Completed and
        ''' InsertClienteFCompleted make four events with similar names, and each reports only its
        ''' own operation.
        ''' </summary>
        Public Event InsertClienteCompleted As InsertClienteCompletedEventHandler
        
        Public Event InsertCliente1Completed As InsertCliente1CompletedEventHandler
        
        Public Event InsertCliente2Completed As InsertCliente2CompletedEventHandler
        
        Public Event SaldoCompleted As SaldoCompletedEventHandler
        
        Public Event NumeroFilasArticulosCompleted As NumeroFilasArticulosCompletedEventHandler
        
        Public Event ConsultaStocksCompleted As ConsultaStocksCompletedEventHandler
        
        Public Event UpdateIPCompleted As UpdateIPCompletedEventHandler
        
        Public Event ObtenerIPCompleted As ObtenerIPCompletedEventHandler
        
        Public Event InsertTesoreriaCompleted As InsertTesoreriaCompletedEventHandler
        
        Public Event InsertMovClienteCompleted As InsertMovClienteCompletedEventHandler
        
        Public Event CargarReciboCompleted As CargarReciboCompletedEventHandler
        
        Public Event InsertReciboCompleted As InsertReciboCompletedEventHandler
        
        Public Event UpdateReciboCompleted As UpdateReciboCompletedEventHandler
        
        Public Event InsertAlbaranTraspasoCompleted As InsertAlbaranTraspasoCompletedEventHandler
        
        Public Event CancelarAlbaranTraspasoCompleted As CancelarAlbaranTraspasoCompletedEventHandler
        
        Public Event CargarAlbaranClienteCompleted As CargarAlbaranClienteCompletedEventHandler
        
        Public Event InsertAlbaranClienteCompleted As InsertAlbaranClienteCompletedEventHandler
        
        Public Event CargarFacturaClienteCompleted As CargarFacturaClienteCompletedEventHandler
        
        Public Event InsertFacturaClienteCompleted As InsertFacturaClienteCompletedEventHandler
        
        Public Event CargarPedidoClienteCompleted As CargarPedidoClienteCompletedEventHandler
        
        Public Event InsertPedidoClienteCompleted As InsertPedidoClienteCompletedEventHandler
        
        Public Event EliminarPedidoCompleted As EliminarPedidoCompletedEventHandler
        
        Public Event ActualizarPedidoCompleted As ActualizarPedidoCompletedEventHandler
        
        Public Event ActualizarCabeceraPedidoCompleted As ActualizarCabeceraPedidoCompletedEventHandler
        
        Public Event CargarPresupuestoCompleted As CargarPresupuestoCompletedEventHandler
        
        Public Event InsertPresupuestoCompleted As InsertPresupuestoCompletedEventHandler
        
        Public Event ActualizarCabeceraPresupuestoCompleted As ActualizarCabeceraPresupuestoCompletedEventHandler
        
        Public Event EliminarPresupuestoCompleted As EliminarPresupuestoCompletedEventHandler
        
        ''' <summary>
        ''' ProcesoCobrarOnline1Completed is declared before ProcesoCobrarOnlineCompleted. Event
        ''' declaration order has no effect on which handlers run.
        ''' </summary>
        Public Event ProcesoCobrarOnline1Completed As ProcesoCobrarOnline1CompletedEventHandler
        
        Public Event ProcesoCobrarOnlineCompleted As ProcesoCobrarOnlineCompletedEventHandler
        
        Public Event ConfirmarMensajeRecibidoEnTiendaCompleted As ConfirmarMensajeRecibidoEnTiendaCompletedEventHandler
        
        Public Event TransferirMensajesCompleted As TransferirMensajesCompletedEventHandler
        
        Public Event TransferirMovimientosAlmacenCompleted As TransferirMovimientosAlmacenCompletedEventHandler
        
        Public Event TransferirEstadisticaVentasCompleted As TransferirEstadisticaVentasCompletedEventHandler
        
        Public Event TransferirDiarioCajaCompleted As TransferirDiarioCajaCompletedEventHandler
        
        Public Event TransferirInformacionAdicionalCompleted As TransferirInformacionAdicionalCompletedEventHandler
        
        Public Event TransferirMovimientosPuntosCompleted As TransferirMovimientosPuntosCompletedEventHandler
        
        Public Event TransferirCintaDeControlCompleted As TransferirCintaDeControlCompletedEventHandler
        
        Public Event TransferirDesgloseMonetarioCompleted As TransferirDesgloseMonetarioCompletedEventHandler
        
        Public Event TransferirControlHorarioCompleted As TransferirControlHorarioCompletedEventHandler
        
        Public Event TransferirAuditoriaCompleted As TransferirAuditoriaCompletedEventHandler
        
        ''' <summary>
        ''' VersionWSCompleted is an ordinary event like the rest. A handler attached to it is not
        ''' called for any other operation.
        ''' </summary>
        Public Event VersionWSCompleted As VersionWSCompletedEventHandler
        
        Public Event FactorCambioDeDivisaCompleted As FactorCambioDeDivisaCompletedEventHandler
        
        Public Event ObtenerAlmacenTransitoSiTengoTratamientoCompleted As ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventHandler
        
        ''' <summary>
        ''' ComprobarCredencialesCompleted does not change vgeCredencialesUsuarioValueField by being
        ''' raised. Raising an event only calls its attached handlers.
        ''' </summary>
        Public Event ComprobarCredencialesCompleted As ComprobarCredencialesCompletedEventHandler
        
        Public Event ObtenerValorCompleted As ObtenerValorCompletedEventHandler
        
        Public Event EjecutarQueryCompleted As EjecutarQueryCompletedEventHandler
        
        Public Event EjecutarQueryParamCompleted As EjecutarQueryParamCompletedEventHandler
        
        ''' <summary>
        ''' The bare event name ObtenerCompleted is contained in no other event name here, yet a
        ''' handler method with a similar name is not attached by its name alone. It needs
        ''' AddHandler or a Handles clause.
        ''' </summary>
        Public Event ObtenerCompleted As ObtenerCompletedEventHandler
        
        Public Event ObtenerPLSCompleted As ObtenerPLSCompletedEventHandler
        
        Public Event MatarColaCompleted As MatarColaCompletedEventHandler
        
        Public Event EnviarMailDesdeSydeRelCompleted As EnviarMailDesdeSydeRelCompletedEventHandler
        
        Public Event ObtenerPasswordSydeRelCompleted As ObtenerPasswordSydeRelCompletedEventHandler
        
        ''' <summary>
        ''' The event name carries the same non-ASCII letter as its callback field, and the two must
        ''' stay spelled identically.
        ''' </summary>
        Public Event CambioDeAñoCompleted As CambioDeAñoCompletedEventHandler
        
        Public Event ActivarTiendaCajaCompleted As ActivarTiendaCajaCompletedEventHandler
        
        Public Event ObtenerTiendasLibresSydeRelCompleted As ObtenerTiendasLibresSydeRelCompletedEventHandler
        
        Public Event ObtenerCajasLibresSydeRelCompleted As ObtenerCajasLibresSydeRelCompletedEventHandler
        
        Public Event AutentificacionUsuarioSydeRelCompleted As AutentificacionUsuarioSydeRelCompletedEventHandler
        
        Public Event PermisosUsuarioSydeRelCompleted As PermisosUsuarioSydeRelCompletedEventHandler
        
        Public Event ActualizarObservacionesUsuarioSydeRelCompleted As ActualizarObservacionesUsuarioSydeRelCompletedEventHandler
        
        Public Event ObtenerFechaVencimientoContratoCompleted As ObtenerFechaVencimientoContratoCompletedEventHandler
        
        Public Event ContratoVigenteCompleted As ContratoVigenteCompletedEventHandler
        
        Public Event VigentePorFechasCompleted As VigentePorFechasCompletedEventHandler
        
        Public Event ObtenerTipoClienteSydeRelCompleted As ObtenerTipoClienteSydeRelCompletedEventHandler
        
        Public Event AutentificacionSydeRelCompleted As AutentificacionSydeRelCompletedEventHandler
        
        Public Event CerrarSesionesAbiertasSydeRelCompleted As CerrarSesionesAbiertasSydeRelCompletedEventHandler
        
        ''' <summary>
        ''' SesionActivaCompleted and POSSesionActivaCompleted are different events. A handler
        ''' attached to one never runs for the other.
        ''' </summary>
        Public Event SesionActivaCompleted As SesionActivaCompletedEventHandler
        
        Public Event RealizarCopiaSeguridadCompleted As RealizarCopiaSeguridadCompletedEventHandler
        
        Public Event CrearBaseDatosCompactCompleted As CrearBaseDatosCompactCompletedEventHandler
        
        Public Event CumplimentarDatosCompactCompleted As CumplimentarDatosCompactCompletedEventHandler
        
        Public Event CompactarDatosCompactCompleted As CompactarDatosCompactCompletedEventHandler
        
        Public Event RealizarCopiaSeguridadCompactCompleted As RealizarCopiaSeguridadCompactCompletedEventHandler
        
        Public Event RealizarCopiaSeguridadCompactStandardCompleted As RealizarCopiaSeguridadCompactStandardCompletedEventHandler
        
        Public Event RealizarCopiaSeguridadCentralCompleted As RealizarCopiaSeguridadCentralCompletedEventHandler
        
        Public Event EliminarBackUpBaseDeDatosCompleted As EliminarBackUpBaseDeDatosCompletedEventHandler
        
        Public Event CrearBaseDeDatosCompleted As CrearBaseDeDatosCompletedEventHandler
        
        ''' <summary>
        ''' The event name must stay spelled exactly like its callback field and delegate type,
        ''' including Dastos, or the pairing by name breaks.
        ''' </summary>
        Public Event ComprobarBaseDastosCreadaSydeRelEnServidorCompleted As ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventHandler
        
        Public Event InicializarBaseDeDatosCompleted As InicializarBaseDeDatosCompletedEventHandler
        
        Public Event ObtenerFiltroUsuarioSydeRelCompleted As ObtenerFiltroUsuarioSydeRelCompletedEventHandler
        
        Public Event ObtenerDatoUsuarioSydeRelCompleted As ObtenerDatoUsuarioSydeRelCompletedEventHandler
        
        Public Event ActivarFiltroCompleted As ActivarFiltroCompletedEventHandler
        
        ''' <summary>
        ''' Because Visual Basic ignores case, a handler clause such as Handles
        ''' proxy.DesactivarFiltroCompleted binds to this event.
        ''' </summary>
        Public Event DesActivarFiltroCompleted As DesActivarFiltroCompletedEventHandler
        
        Public Event VentasPorTiendaCompleted As VentasPorTiendaCompletedEventHandler
        
        Public Event ResumenVentasCompleted As ResumenVentasCompletedEventHandler
        
        Public Event UltimasVentasCompleted As UltimasVentasCompletedEventHandler
        
        Public Event VentasPorFamiliasCompleted As VentasPorFamiliasCompletedEventHandler
        
        Public Event SituacionActualTiendasCompleted As SituacionActualTiendasCompletedEventHandler
        
        Public Event VentasPorMesesCompleted As VentasPorMesesCompletedEventHandler
        
        Public Event PedidosPendientesCompleted As PedidosPendientesCompletedEventHandler
        
        Public Event FichaArticuloStockCompleted As FichaArticuloStockCompletedEventHandler
        
        Public Event BuscarCompleted As BuscarCompletedEventHandler
        
        Public Event EnviarMensajeSydeRelCompleted As EnviarMensajeSydeRelCompletedEventHandler
        
        Public Event MisDatosCompleted As MisDatosCompletedEventHandler
        
        Public Event EnviarPasswordPorMailCompleted As EnviarPasswordPorMailCompletedEventHandler
        
        Public Event BannerCompleted As BannerCompletedEventHandler
        
        Public Event ObtenerPeriodoCompleted As ObtenerPeriodoCompletedEventHandler
        
        Public Event ObtenerUsuarioSydeRelDEMOCompleted As ObtenerUsuarioSydeRelDEMOCompletedEventHandler
        
        Public Event AccederOficinaCompleted As AccederOficinaCompletedEventHandler
        
        Public Event AccederRegistroCompleted As AccederRegistroCompletedEventHandler
        
        Public Event BannerLoginCompleted As BannerLoginCompletedEventHandler
        
        Public Event ActualizarComunicacionesTiendaCompleted As ActualizarComunicacionesTiendaCompletedEventHandler
        
        ''' <summary>
        ''' ErroresSincronizacionCompleted is a public event like the others. Subscribers attach to
        ''' it the same way, and it is raised only from within VgeServicios.
        ''' </summary>
        Public Event ErroresSincronizacionCompleted As ErroresSincronizacionCompletedEventHandler
        
        ''' <summary>
        ''' AltaModificacionMesasCompleted is separate from ObtenerMesasCompleted. A handler
        ''' attached to one is never called for the other.
        ''' </summary>
        Public Event AltaModificacionMesasCompleted As AltaModificacionMesasCompletedEventHandler
        
        ''' <summary>
        ''' AltaInventarioFisicoCompleted is separate from CrearInventarioCompleted,
        ''' ActualizarInventarioCompleted and InsertarLineaInventarioCompleted. Each inventory event
        ''' reports only its own operation.
        ''' </summary>
        Public Event AltaInventarioFisicoCompleted As AltaInventarioFisicoCompletedEventHandler
        
        ''' <summary>
        ''' AltaModificacionSeccionesCompleted and ObtenerSeccionesCompleted are distinct events, so
        ''' a sections screen must subscribe to whichever one matches the call it starts.
        ''' </summary>
        Public Event AltaModificacionSeccionesCompleted As AltaModificacionSeccionesCompletedEventHandler
        
    End Class
    
End Namespace
