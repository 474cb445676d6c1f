#pragma warning disable 1591

namespace WebAdmin {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="GarsadexServiciosSoap", Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(System.MarshalByRefObject))]
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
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
    }
}

#pragma warning restore 1591
