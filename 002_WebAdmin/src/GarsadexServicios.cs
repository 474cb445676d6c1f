namespace WebAdmin {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="GarsadexServiciosSoap", Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(MarshalByRefObject))]
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback POSArqueoDiferenciasOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSArqueoEjecucionOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSCobrosPagosOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSUltimoTicketOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSSesionActivaOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSCerrarSesionOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSEliminarImagenesDirectorioOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSSuperadasTransaccionesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDataPSOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetStocksPSOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertCustomerPSOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExecutePSOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertOrderXMLPSOperationCompleted;
        
        private VgeCredencialesUsuario garsadexCredencialesUsuarioValueField;
        
        private System.Threading.SendOrPostCallback AltaInventarioFisicoOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionSeccionesOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTPVCrmEstadisticaOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTPVPerifericosOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTPVPerifericosCharsetOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTPVPerifericosCodigosDeControlOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTpvParametrosAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTpvTareasAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTpvArticulosConfiguracionOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionCajasOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionTiendasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDatosSincronizarOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosModeloOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosDescripcionIdiomaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerCodigosDeBarrasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerVendedoresOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerEmpresaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerBancoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDireccionesVariasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTiendasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerCajasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTiendasGrupoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTPVPerifericosCharsetOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTipoTarifaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTarifaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPromocionOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPromocionEscaladoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerClientesPreciosEscaladoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosModeloAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosComplementariosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosModeloComplementariosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerColoresOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerColoresDesgloseOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerFabricanteOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerFamiliaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerFormaDePagoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerIvaEmpresaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerMarcaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerModistaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerSerieOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerSubFamiliaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTallaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTallasDesgloseOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTipoDeDocumentoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTipoDeClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTipoDeDesgloseOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTiposMovimientoAlmacenOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerAlmacenOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerZonaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPerfilesTiendaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPerfilesCajaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvTareasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerEmpresaParametrosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvTareasAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerMesasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerSeccionesOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTPVPerifericosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvArticulosConfiguracionOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvCrmOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerEscandallosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvParametrosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvParametrosAlternativosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTpvPermisosVendedoresOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerArticulosTiendaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTPVPerifericosCodigosDeControlOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTiposDeRepartoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerProveedorOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerProveedorAlternativoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerAgenciaDeTransporteOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerConceptoCuentaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDepartamentoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDivisaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerIdiomaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerGrupoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPaisOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerProvinciaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerUsuarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTareaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerProcesoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTemporadaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerConceptosCuentasAlternativaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDireccionesEnvioClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDescripcionArticulosIdiomaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDescripcionFamiliasIdiomasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDescripcionSubFamiliasIdiomasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDesgloseMonetarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPoblacionOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPermisosUsuariosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPermisosGruposOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPuntosDesgloseOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertAlbaranClienteFOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertPedidoClienteFOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertPedidoClienteXMLOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertClienteFOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerStocksFOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDatosFOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDatosXMLOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerValorFOperationCompleted;
        
        private System.Threading.SendOrPostCallback EjecutarFOperationCompleted;
        
        private System.Threading.SendOrPostCallback ListadoDeExistenciasEnFechaOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertarLineaInventarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback CrearInventarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarInventarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSLoginOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSLoginCajaOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSArticulosOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSValidateEmployeeOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSClientesOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSGuardarVentaOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSCobrarVentaOperationCompleted;
        
        private System.Threading.SendOrPostCallback POSInicioDiaOperationCompleted;
        
        private System.Threading.SendOrPostCallback NumeroFilasClientesDireccionesVariasOperationCompleted;
        
        private System.Threading.SendOrPostCallback NumeroFilasClientesOperationCompleted;
        
        private System.Threading.SendOrPostCallback PuntosClientesOperationCompleted;
        
        private System.Threading.SendOrPostCallback PuntosClientesImporteOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExisteClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateCliente1OperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateCliente2OperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertCliente1OperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertCliente2OperationCompleted;
        
        private System.Threading.SendOrPostCallback SaldoOperationCompleted;
        
        private System.Threading.SendOrPostCallback NumeroFilasArticulosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConsultaStocksOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateIPOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerIPOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertTesoreriaOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertMovClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarReciboOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertReciboOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateReciboOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertAlbaranTraspasoOperationCompleted;
        
        private System.Threading.SendOrPostCallback CancelarAlbaranTraspasoOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarAlbaranClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertAlbaranClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarFacturaClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertFacturaClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarPedidoClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertPedidoClienteOperationCompleted;
        
        private System.Threading.SendOrPostCallback EliminarPedidoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarPedidoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarCabeceraPedidoOperationCompleted;
        
        private System.Threading.SendOrPostCallback CargarPresupuestoOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertPresupuestoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarCabeceraPresupuestoOperationCompleted;
        
        private System.Threading.SendOrPostCallback EliminarPresupuestoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ProcesoCobrarOnline1OperationCompleted;
        
        private System.Threading.SendOrPostCallback ProcesoCobrarOnlineOperationCompleted;
        
        private System.Threading.SendOrPostCallback ConfirmarMensajeRecibidoEnTiendaOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirMensajesOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirMovimientosAlmacenOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirEstadisticaVentasOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirDiarioCajaOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirInformacionAdicionalOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirMovimientosPuntosOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirCintaDeControlOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirDesgloseMonetarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirControlHorarioOperationCompleted;
        
        private System.Threading.SendOrPostCallback TransferirAuditoriaOperationCompleted;
        
        private System.Threading.SendOrPostCallback VersionWSOperationCompleted;
        
        private System.Threading.SendOrPostCallback FactorCambioDeDivisaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ComprobarCredencialesOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerValorOperationCompleted;
        
        private System.Threading.SendOrPostCallback EjecutarQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback EjecutarQueryParamOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPLSOperationCompleted;
        
        private System.Threading.SendOrPostCallback MatarColaOperationCompleted;
        
        private System.Threading.SendOrPostCallback EnviarMailDesdeSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPasswordSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback CambioDeAñoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActivarTiendaCajaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTiendasLibresSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerCajasLibresSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback AutentificacionUsuarioSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback PermisosUsuarioSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarObservacionesUsuarioSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerFechaVencimientoContratoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ContratoVigenteOperationCompleted;
        
        private System.Threading.SendOrPostCallback VigentePorFechasOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerTipoClienteSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback AutentificacionSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback CerrarSesionesAbiertasSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback SesionActivaOperationCompleted;
        
        private System.Threading.SendOrPostCallback RealizarCopiaSeguridadOperationCompleted;
        
        private System.Threading.SendOrPostCallback CrearBaseDatosCompactOperationCompleted;
        
        private System.Threading.SendOrPostCallback CumplimentarDatosCompactOperationCompleted;
        
        private System.Threading.SendOrPostCallback CompactarDatosCompactOperationCompleted;
        
        private System.Threading.SendOrPostCallback RealizarCopiaSeguridadCompactOperationCompleted;
        
        private System.Threading.SendOrPostCallback RealizarCopiaSeguridadCompactStandardOperationCompleted;
        
        private System.Threading.SendOrPostCallback RealizarCopiaSeguridadCentralOperationCompleted;
        
        private System.Threading.SendOrPostCallback EliminarBackUpBaseDeDatosOperationCompleted;
        
        private System.Threading.SendOrPostCallback CrearBaseDeDatosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted;
        
        private System.Threading.SendOrPostCallback InicializarBaseDeDatosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerFiltroUsuarioSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerDatoUsuarioSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActivarFiltroOperationCompleted;
        
        private System.Threading.SendOrPostCallback DesActivarFiltroOperationCompleted;
        
        private System.Threading.SendOrPostCallback VentasPorTiendaOperationCompleted;
        
        private System.Threading.SendOrPostCallback PermisoAlmacenesRestringidosOperationCompleted;
        
        private System.Threading.SendOrPostCallback AlmacenesPermitidosOperationCompleted;
        
        private System.Threading.SendOrPostCallback ResumenVentasOperationCompleted;
        
        private System.Threading.SendOrPostCallback UltimasVentasOperationCompleted;
        
        private System.Threading.SendOrPostCallback VentasPorFamiliasOperationCompleted;
        
        private System.Threading.SendOrPostCallback SituacionActualTiendasOperationCompleted;
        
        private System.Threading.SendOrPostCallback VentasPorMesesOperationCompleted;
        
        private System.Threading.SendOrPostCallback PedidosPendientesOperationCompleted;
        
        private System.Threading.SendOrPostCallback FichaArticuloStockOperationCompleted;
        
        private System.Threading.SendOrPostCallback BuscarOperationCompleted;
        
        private System.Threading.SendOrPostCallback EnviarMensajeSydeRelOperationCompleted;
        
        private System.Threading.SendOrPostCallback MisDatosOperationCompleted;
        
        private System.Threading.SendOrPostCallback EnviarPasswordPorMailOperationCompleted;
        
        private System.Threading.SendOrPostCallback BannerOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerPeriodoOperationCompleted;
        
        private System.Threading.SendOrPostCallback ObtenerUsuarioSydeRelDEMOOperationCompleted;
        
        private System.Threading.SendOrPostCallback AccederOficinaOperationCompleted;
        
        private System.Threading.SendOrPostCallback AccederRegistroOperationCompleted;
        
        private System.Threading.SendOrPostCallback BannerLoginOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActualizarComunicacionesTiendaOperationCompleted;
        
        private System.Threading.SendOrPostCallback ErroresSincronizacionOperationCompleted;
        
        private System.Threading.SendOrPostCallback AltaModificacionMesasOperationCompleted;
        
        public event POSArqueoDiferenciasCompletedEventHandler POSArqueoDiferenciasCompleted;
        
        public event POSArqueoEjecucionCompletedEventHandler POSArqueoEjecucionCompleted;
        
        public event POSCobrosPagosCompletedEventHandler POSCobrosPagosCompleted;
        
        public event POSUltimoTicketCompletedEventHandler POSUltimoTicketCompleted;
        
        public event POSSesionActivaCompletedEventHandler POSSesionActivaCompleted;
        
        public event POSCerrarSesionCompletedEventHandler POSCerrarSesionCompleted;
        
        public event POSEliminarImagenesDirectorioCompletedEventHandler POSEliminarImagenesDirectorioCompleted;
        
        public event POSSuperadasTransaccionesCompletedEventHandler POSSuperadasTransaccionesCompleted;
        
        public event GetDataPSCompletedEventHandler GetDataPSCompleted;
        
        public event GetStocksPSCompletedEventHandler GetStocksPSCompleted;
        
        public event InsertCustomerPSCompletedEventHandler InsertCustomerPSCompleted;
        
        public event ExecutePSCompletedEventHandler ExecutePSCompleted;
        
        public event InsertOrderXMLPSCompletedEventHandler InsertOrderXMLPSCompleted;
        
        public event AltaInventarioFisicoCompletedEventHandler AltaInventarioFisicoCompleted;
        
        public event AltaModificacionSeccionesCompletedEventHandler AltaModificacionSeccionesCompleted;
        
        public event AltaModificacionTPVCrmEstadisticaCompletedEventHandler AltaModificacionTPVCrmEstadisticaCompleted;
        
        public event AltaModificacionTPVPerifericosCompletedEventHandler AltaModificacionTPVPerifericosCompleted;
        
        public event AltaModificacionTPVPerifericosCharsetCompletedEventHandler AltaModificacionTPVPerifericosCharsetCompleted;
        
        public event AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler AltaModificacionTPVPerifericosCodigosDeControlCompleted;
        
        public event AltaModificacionTpvParametrosAlternativosCompletedEventHandler AltaModificacionTpvParametrosAlternativosCompleted;
        
        public event AltaModificacionTpvTareasAlternativosCompletedEventHandler AltaModificacionTpvTareasAlternativosCompleted;
        
        public event AltaModificacionTpvArticulosConfiguracionCompletedEventHandler AltaModificacionTpvArticulosConfiguracionCompleted;
        
        public event AltaModificacionCajasCompletedEventHandler AltaModificacionCajasCompleted;
        
        public event AltaModificacionTiendasCompletedEventHandler AltaModificacionTiendasCompleted;
        
        public event ObtenerDatosSincronizarCompletedEventHandler ObtenerDatosSincronizarCompleted;
        
        public event ObtenerArticulosModeloCompletedEventHandler ObtenerArticulosModeloCompleted;
        
        public event ObtenerArticulosCompletedEventHandler ObtenerArticulosCompleted;
        
        public event ObtenerArticulosDescripcionIdiomaCompletedEventHandler ObtenerArticulosDescripcionIdiomaCompleted;
        
        public event ObtenerCodigosDeBarrasCompletedEventHandler ObtenerCodigosDeBarrasCompleted;
        
        public event ObtenerVendedoresCompletedEventHandler ObtenerVendedoresCompleted;
        
        public event ObtenerEmpresaCompletedEventHandler ObtenerEmpresaCompleted;
        
        public event ObtenerBancoCompletedEventHandler ObtenerBancoCompleted;
        
        public event ObtenerDireccionesVariasCompletedEventHandler ObtenerDireccionesVariasCompleted;
        
        public event ObtenerTiendasCompletedEventHandler ObtenerTiendasCompleted;
        
        public event ObtenerCajasCompletedEventHandler ObtenerCajasCompleted;
        
        public event ObtenerTiendasGrupoCompletedEventHandler ObtenerTiendasGrupoCompleted;
        
        public event ObtenerTPVPerifericosCharsetCompletedEventHandler ObtenerTPVPerifericosCharsetCompleted;
        
        public event ObtenerTipoTarifaCompletedEventHandler ObtenerTipoTarifaCompleted;
        
        public event ObtenerTarifaCompletedEventHandler ObtenerTarifaCompleted;
        
        public event ObtenerPromocionCompletedEventHandler ObtenerPromocionCompleted;
        
        public event ObtenerPromocionEscaladoCompletedEventHandler ObtenerPromocionEscaladoCompleted;
        
        public event ObtenerClientesPreciosEscaladoCompletedEventHandler ObtenerClientesPreciosEscaladoCompleted;
        
        public event ObtenerArticulosAlternativosCompletedEventHandler ObtenerArticulosAlternativosCompleted;
        
        public event ObtenerArticulosModeloAlternativosCompletedEventHandler ObtenerArticulosModeloAlternativosCompleted;
        
        public event ObtenerArticulosComplementariosCompletedEventHandler ObtenerArticulosComplementariosCompleted;
        
        public event ObtenerArticulosModeloComplementariosCompletedEventHandler ObtenerArticulosModeloComplementariosCompleted;
        
        public event ObtenerColoresCompletedEventHandler ObtenerColoresCompleted;
        
        public event ObtenerColoresDesgloseCompletedEventHandler ObtenerColoresDesgloseCompleted;
        
        public event ObtenerFabricanteCompletedEventHandler ObtenerFabricanteCompleted;
        
        public event ObtenerFamiliaCompletedEventHandler ObtenerFamiliaCompleted;
        
        public event ObtenerFormaDePagoCompletedEventHandler ObtenerFormaDePagoCompleted;
        
        public event ObtenerIvaEmpresaCompletedEventHandler ObtenerIvaEmpresaCompleted;
        
        public event ObtenerMarcaCompletedEventHandler ObtenerMarcaCompleted;
        
        public event ObtenerModistaCompletedEventHandler ObtenerModistaCompleted;
        
        public event ObtenerSerieCompletedEventHandler ObtenerSerieCompleted;
        
        public event ObtenerSubFamiliaCompletedEventHandler ObtenerSubFamiliaCompleted;
        
        public event ObtenerTallaCompletedEventHandler ObtenerTallaCompleted;
        
        public event ObtenerTallasDesgloseCompletedEventHandler ObtenerTallasDesgloseCompleted;
        
        public event ObtenerTipoDeDocumentoCompletedEventHandler ObtenerTipoDeDocumentoCompleted;
        
        public event ObtenerTipoDeClienteCompletedEventHandler ObtenerTipoDeClienteCompleted;
        
        public event ObtenerTipoDeDesgloseCompletedEventHandler ObtenerTipoDeDesgloseCompleted;
        
        public event ObtenerTiposMovimientoAlmacenCompletedEventHandler ObtenerTiposMovimientoAlmacenCompleted;
        
        public event ObtenerAlmacenCompletedEventHandler ObtenerAlmacenCompleted;
        
        public event ObtenerZonaCompletedEventHandler ObtenerZonaCompleted;
        
        public event ObtenerPerfilesTiendaCompletedEventHandler ObtenerPerfilesTiendaCompleted;
        
        public event ObtenerPerfilesCajaCompletedEventHandler ObtenerPerfilesCajaCompleted;
        
        public event ObtenerTpvTareasCompletedEventHandler ObtenerTpvTareasCompleted;
        
        public event ObtenerEmpresaParametrosCompletedEventHandler ObtenerEmpresaParametrosCompleted;
        
        public event ObtenerTpvTareasAlternativosCompletedEventHandler ObtenerTpvTareasAlternativosCompleted;
        
        public event ObtenerMesasCompletedEventHandler ObtenerMesasCompleted;
        
        public event ObtenerSeccionesCompletedEventHandler ObtenerSeccionesCompleted;
        
        public event ObtenerTPVPerifericosCompletedEventHandler ObtenerTPVPerifericosCompleted;
        
        public event ObtenerTpvArticulosConfiguracionCompletedEventHandler ObtenerTpvArticulosConfiguracionCompleted;
        
        public event ObtenerTpvCrmCompletedEventHandler ObtenerTpvCrmCompleted;
        
        public event ObtenerEscandallosCompletedEventHandler ObtenerEscandallosCompleted;
        
        public event ObtenerTpvParametrosCompletedEventHandler ObtenerTpvParametrosCompleted;
        
        public event ObtenerTpvParametrosAlternativosCompletedEventHandler ObtenerTpvParametrosAlternativosCompleted;
        
        public event ObtenerTpvPermisosVendedoresCompletedEventHandler ObtenerTpvPermisosVendedoresCompleted;
        
        public event ObtenerArticulosTiendaCompletedEventHandler ObtenerArticulosTiendaCompleted;
        
        public event ObtenerTPVPerifericosCodigosDeControlCompletedEventHandler ObtenerTPVPerifericosCodigosDeControlCompleted;
        
        public event ObtenerTiposDeRepartoCompletedEventHandler ObtenerTiposDeRepartoCompleted;
        
        public event ObtenerProveedorCompletedEventHandler ObtenerProveedorCompleted;
        
        public event ObtenerProveedorAlternativoCompletedEventHandler ObtenerProveedorAlternativoCompleted;
        
        public event ObtenerAgenciaDeTransporteCompletedEventHandler ObtenerAgenciaDeTransporteCompleted;
        
        public event ObtenerConceptoCuentaCompletedEventHandler ObtenerConceptoCuentaCompleted;
        
        public event ObtenerDepartamentoCompletedEventHandler ObtenerDepartamentoCompleted;
        
        public event ObtenerDivisaCompletedEventHandler ObtenerDivisaCompleted;
        
        public event ObtenerIdiomaCompletedEventHandler ObtenerIdiomaCompleted;
        
        public event ObtenerGrupoCompletedEventHandler ObtenerGrupoCompleted;
        
        public event ObtenerPaisCompletedEventHandler ObtenerPaisCompleted;
        
        public event ObtenerProvinciaCompletedEventHandler ObtenerProvinciaCompleted;
        
        public event ObtenerUsuarioCompletedEventHandler ObtenerUsuarioCompleted;
        
        public event ObtenerTareaCompletedEventHandler ObtenerTareaCompleted;
        
        public event ObtenerProcesoCompletedEventHandler ObtenerProcesoCompleted;
        
        public event ObtenerTemporadaCompletedEventHandler ObtenerTemporadaCompleted;
        
        public event ObtenerConceptosCuentasAlternativaCompletedEventHandler ObtenerConceptosCuentasAlternativaCompleted;
        
        public event ObtenerDireccionesEnvioClienteCompletedEventHandler ObtenerDireccionesEnvioClienteCompleted;
        
        public event ObtenerDescripcionArticulosIdiomaCompletedEventHandler ObtenerDescripcionArticulosIdiomaCompleted;
        
        public event ObtenerDescripcionFamiliasIdiomasCompletedEventHandler ObtenerDescripcionFamiliasIdiomasCompleted;
        
        public event ObtenerDescripcionSubFamiliasIdiomasCompletedEventHandler ObtenerDescripcionSubFamiliasIdiomasCompleted;
        
        public event ObtenerDesgloseMonetarioCompletedEventHandler ObtenerDesgloseMonetarioCompleted;
        
        public event ObtenerPoblacionCompletedEventHandler ObtenerPoblacionCompleted;
        
        public event ObtenerPermisosUsuariosCompletedEventHandler ObtenerPermisosUsuariosCompleted;
        
        public event ObtenerPermisosGruposCompletedEventHandler ObtenerPermisosGruposCompleted;
        
        public event ObtenerPuntosDesgloseCompletedEventHandler ObtenerPuntosDesgloseCompleted;
        
        public event ObtenerClienteCompletedEventHandler ObtenerClienteCompleted;
        
        public event InsertAlbaranClienteFCompletedEventHandler InsertAlbaranClienteFCompleted;
        
        public event InsertPedidoClienteFCompletedEventHandler InsertPedidoClienteFCompleted;
        
        public event InsertPedidoClienteXMLCompletedEventHandler InsertPedidoClienteXMLCompleted;
        
        public event InsertClienteFCompletedEventHandler InsertClienteFCompleted;
        
        public event ObtenerStocksFCompletedEventHandler ObtenerStocksFCompleted;
        
        public event ObtenerDatosFCompletedEventHandler ObtenerDatosFCompleted;
        
        public event ObtenerDatosXMLCompletedEventHandler ObtenerDatosXMLCompleted;
        
        public event ObtenerValorFCompletedEventHandler ObtenerValorFCompleted;
        
        public event EjecutarFCompletedEventHandler EjecutarFCompleted;
        
        public event ListadoDeExistenciasEnFechaCompletedEventHandler ListadoDeExistenciasEnFechaCompleted;
        
        public event InsertarLineaInventarioCompletedEventHandler InsertarLineaInventarioCompleted;
        
        public event CrearInventarioCompletedEventHandler CrearInventarioCompleted;
        
        public event ActualizarInventarioCompletedEventHandler ActualizarInventarioCompleted;
        
        public event POSLoginCompletedEventHandler POSLoginCompleted;
        
        public event POSLoginCajaCompletedEventHandler POSLoginCajaCompleted;
        
        public event POSArticulosCompletedEventHandler POSArticulosCompleted;
        
        public event POSValidateEmployeeCompletedEventHandler POSValidateEmployeeCompleted;
        
        public event POSClientesCompletedEventHandler POSClientesCompleted;
        
        public event POSGuardarVentaCompletedEventHandler POSGuardarVentaCompleted;
        
        public event POSCobrarVentaCompletedEventHandler POSCobrarVentaCompleted;
        
        public event POSInicioDiaCompletedEventHandler POSInicioDiaCompleted;
        
        public event NumeroFilasClientesDireccionesVariasCompletedEventHandler NumeroFilasClientesDireccionesVariasCompleted;
        
        public event NumeroFilasClientesCompletedEventHandler NumeroFilasClientesCompleted;
        
        public event PuntosClientesCompletedEventHandler PuntosClientesCompleted;
        
        public event PuntosClientesImporteCompletedEventHandler PuntosClientesImporteCompleted;
        
        public event ExisteClienteCompletedEventHandler ExisteClienteCompleted;
        
        public event CargarClienteCompletedEventHandler CargarClienteCompleted;
        
        public event UpdateClienteCompletedEventHandler UpdateClienteCompleted;
        
        public event UpdateCliente1CompletedEventHandler UpdateCliente1Completed;
        
        public event UpdateCliente2CompletedEventHandler UpdateCliente2Completed;
        
        public event InsertClienteCompletedEventHandler InsertClienteCompleted;
        
        public event InsertCliente1CompletedEventHandler InsertCliente1Completed;
        
        public event InsertCliente2CompletedEventHandler InsertCliente2Completed;
        
        public event SaldoCompletedEventHandler SaldoCompleted;
        
        public event NumeroFilasArticulosCompletedEventHandler NumeroFilasArticulosCompleted;
        
        public event ConsultaStocksCompletedEventHandler ConsultaStocksCompleted;
        
        public event UpdateIPCompletedEventHandler UpdateIPCompleted;
        
        public event ObtenerIPCompletedEventHandler ObtenerIPCompleted;
        
        public event InsertTesoreriaCompletedEventHandler InsertTesoreriaCompleted;
        
        public event InsertMovClienteCompletedEventHandler InsertMovClienteCompleted;
        
        public event CargarReciboCompletedEventHandler CargarReciboCompleted;
        
        public event InsertReciboCompletedEventHandler InsertReciboCompleted;
        
        public event UpdateReciboCompletedEventHandler UpdateReciboCompleted;
        
        public event InsertAlbaranTraspasoCompletedEventHandler InsertAlbaranTraspasoCompleted;
        
        public event CancelarAlbaranTraspasoCompletedEventHandler CancelarAlbaranTraspasoCompleted;
        
        public event CargarAlbaranClienteCompletedEventHandler CargarAlbaranClienteCompleted;
        
        public event InsertAlbaranClienteCompletedEventHandler InsertAlbaranClienteCompleted;
        
        public event CargarFacturaClienteCompletedEventHandler CargarFacturaClienteCompleted;
        
        public event InsertFacturaClienteCompletedEventHandler InsertFacturaClienteCompleted;
        
        public event CargarPedidoClienteCompletedEventHandler CargarPedidoClienteCompleted;
        
        public event InsertPedidoClienteCompletedEventHandler InsertPedidoClienteCompleted;
        
        public event EliminarPedidoCompletedEventHandler EliminarPedidoCompleted;
        
        public event ActualizarPedidoCompletedEventHandler ActualizarPedidoCompleted;
        
        public event ActualizarCabeceraPedidoCompletedEventHandler ActualizarCabeceraPedidoCompleted;
        
        public event CargarPresupuestoCompletedEventHandler CargarPresupuestoCompleted;
        
        public event InsertPresupuestoCompletedEventHandler InsertPresupuestoCompleted;
        
        public event ActualizarCabeceraPresupuestoCompletedEventHandler ActualizarCabeceraPresupuestoCompleted;
        
        public event EliminarPresupuestoCompletedEventHandler EliminarPresupuestoCompleted;
        
        public event ProcesoCobrarOnline1CompletedEventHandler ProcesoCobrarOnline1Completed;
        
        public event ProcesoCobrarOnlineCompletedEventHandler ProcesoCobrarOnlineCompleted;
        
        public event ConfirmarMensajeRecibidoEnTiendaCompletedEventHandler ConfirmarMensajeRecibidoEnTiendaCompleted;
        
        public event TransferirMensajesCompletedEventHandler TransferirMensajesCompleted;
        
        public event TransferirMovimientosAlmacenCompletedEventHandler TransferirMovimientosAlmacenCompleted;
        
        public event TransferirEstadisticaVentasCompletedEventHandler TransferirEstadisticaVentasCompleted;
        
        public event TransferirDiarioCajaCompletedEventHandler TransferirDiarioCajaCompleted;
        
        public event TransferirInformacionAdicionalCompletedEventHandler TransferirInformacionAdicionalCompleted;
        
        public event TransferirMovimientosPuntosCompletedEventHandler TransferirMovimientosPuntosCompleted;
        
        public event TransferirCintaDeControlCompletedEventHandler TransferirCintaDeControlCompleted;
        
        public event TransferirDesgloseMonetarioCompletedEventHandler TransferirDesgloseMonetarioCompleted;
        
        public event TransferirControlHorarioCompletedEventHandler TransferirControlHorarioCompleted;
        
        public event TransferirAuditoriaCompletedEventHandler TransferirAuditoriaCompleted;
        
        public event VersionWSCompletedEventHandler VersionWSCompleted;
        
        public event FactorCambioDeDivisaCompletedEventHandler FactorCambioDeDivisaCompleted;
        
        public event ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventHandler ObtenerAlmacenTransitoSiTengoTratamientoCompleted;
        
        public event ComprobarCredencialesCompletedEventHandler ComprobarCredencialesCompleted;
        
        public event ObtenerValorCompletedEventHandler ObtenerValorCompleted;
        
        public event EjecutarQueryCompletedEventHandler EjecutarQueryCompleted;
        
        public event EjecutarQueryParamCompletedEventHandler EjecutarQueryParamCompleted;
        
        public event ObtenerCompletedEventHandler ObtenerCompleted;
        
        public event ObtenerPLSCompletedEventHandler ObtenerPLSCompleted;
        
        public event MatarColaCompletedEventHandler MatarColaCompleted;
        
        public event EnviarMailDesdeSydeRelCompletedEventHandler EnviarMailDesdeSydeRelCompleted;
        
        public event ObtenerPasswordSydeRelCompletedEventHandler ObtenerPasswordSydeRelCompleted;
        
        public event CambioDeAñoCompletedEventHandler CambioDeAñoCompleted;
        
        public event ActivarTiendaCajaCompletedEventHandler ActivarTiendaCajaCompleted;
        
        public event ObtenerTiendasLibresSydeRelCompletedEventHandler ObtenerTiendasLibresSydeRelCompleted;
        
        public event ObtenerCajasLibresSydeRelCompletedEventHandler ObtenerCajasLibresSydeRelCompleted;
        
        public event AutentificacionUsuarioSydeRelCompletedEventHandler AutentificacionUsuarioSydeRelCompleted;
        
        public event PermisosUsuarioSydeRelCompletedEventHandler PermisosUsuarioSydeRelCompleted;
        
        public event ActualizarObservacionesUsuarioSydeRelCompletedEventHandler ActualizarObservacionesUsuarioSydeRelCompleted;
        
        public event ObtenerFechaVencimientoContratoCompletedEventHandler ObtenerFechaVencimientoContratoCompleted;
        
        public event ContratoVigenteCompletedEventHandler ContratoVigenteCompleted;
        
        public event VigentePorFechasCompletedEventHandler VigentePorFechasCompleted;
        
        public event ObtenerTipoClienteSydeRelCompletedEventHandler ObtenerTipoClienteSydeRelCompleted;
        
        public event AutentificacionSydeRelCompletedEventHandler AutentificacionSydeRelCompleted;
        
        public event CerrarSesionesAbiertasSydeRelCompletedEventHandler CerrarSesionesAbiertasSydeRelCompleted;
        
        public event SesionActivaCompletedEventHandler SesionActivaCompleted;
        
        public event RealizarCopiaSeguridadCompletedEventHandler RealizarCopiaSeguridadCompleted;
        
        public event CrearBaseDatosCompactCompletedEventHandler CrearBaseDatosCompactCompleted;
        
        public event CumplimentarDatosCompactCompletedEventHandler CumplimentarDatosCompactCompleted;
        
        public event CompactarDatosCompactCompletedEventHandler CompactarDatosCompactCompleted;
        
        public event RealizarCopiaSeguridadCompactCompletedEventHandler RealizarCopiaSeguridadCompactCompleted;
        
        public event RealizarCopiaSeguridadCompactStandardCompletedEventHandler RealizarCopiaSeguridadCompactStandardCompleted;
        
        public event RealizarCopiaSeguridadCentralCompletedEventHandler RealizarCopiaSeguridadCentralCompleted;
        
        public event EliminarBackUpBaseDeDatosCompletedEventHandler EliminarBackUpBaseDeDatosCompleted;
        
        public event CrearBaseDeDatosCompletedEventHandler CrearBaseDeDatosCompleted;
        
        public event ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventHandler ComprobarBaseDastosCreadaSydeRelEnServidorCompleted;
        
        public event InicializarBaseDeDatosCompletedEventHandler InicializarBaseDeDatosCompleted;
        
        public event ObtenerFiltroUsuarioSydeRelCompletedEventHandler ObtenerFiltroUsuarioSydeRelCompleted;
        
        public event ObtenerDatoUsuarioSydeRelCompletedEventHandler ObtenerDatoUsuarioSydeRelCompleted;
        
        public event ActivarFiltroCompletedEventHandler ActivarFiltroCompleted;
        
        public event DesActivarFiltroCompletedEventHandler DesActivarFiltroCompleted;
        
        public event VentasPorTiendaCompletedEventHandler VentasPorTiendaCompleted;
        
        public event PermisoAlmacenesRestringidosCompletedEventHandler PermisoAlmacenesRestringidosCompleted;
        
        public event AlmacenesPermitidosCompletedEventHandler AlmacenesPermitidosCompleted;
        
        public event ResumenVentasCompletedEventHandler ResumenVentasCompleted;
        
        public event UltimasVentasCompletedEventHandler UltimasVentasCompleted;
        
        public event VentasPorFamiliasCompletedEventHandler VentasPorFamiliasCompleted;
        
        public event SituacionActualTiendasCompletedEventHandler SituacionActualTiendasCompleted;
        
        public event VentasPorMesesCompletedEventHandler VentasPorMesesCompleted;
        
        public event PedidosPendientesCompletedEventHandler PedidosPendientesCompleted;
        
        public event FichaArticuloStockCompletedEventHandler FichaArticuloStockCompleted;
        
        public event BuscarCompletedEventHandler BuscarCompleted;
        
        public event EnviarMensajeSydeRelCompletedEventHandler EnviarMensajeSydeRelCompleted;
        
        public event MisDatosCompletedEventHandler MisDatosCompleted;
        
        public event EnviarPasswordPorMailCompletedEventHandler EnviarPasswordPorMailCompleted;
        
        public event BannerCompletedEventHandler BannerCompleted;
        
        public event ObtenerPeriodoCompletedEventHandler ObtenerPeriodoCompleted;
        
        public event ObtenerUsuarioSydeRelDEMOCompletedEventHandler ObtenerUsuarioSydeRelDEMOCompleted;
        
        public event AccederOficinaCompletedEventHandler AccederOficinaCompleted;
        
        public event AccederRegistroCompletedEventHandler AccederRegistroCompleted;
        
        public event BannerLoginCompletedEventHandler BannerLoginCompleted;
        
        public event ActualizarComunicacionesTiendaCompletedEventHandler ActualizarComunicacionesTiendaCompleted;
        
        public event ErroresSincronizacionCompletedEventHandler ErroresSincronizacionCompleted;
        
        public event AltaModificacionMesasCompletedEventHandler AltaModificacionMesasCompleted;
    }
}
