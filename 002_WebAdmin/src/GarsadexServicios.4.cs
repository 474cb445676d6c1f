#pragma warning disable 1591

namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="GarsadexServiciosSoap", Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(MarshalByRefObject))]
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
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
    }
}

#pragma warning restore 1591
