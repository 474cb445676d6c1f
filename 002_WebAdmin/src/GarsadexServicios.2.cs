#pragma warning disable 1591

namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="GarsadexServiciosSoap", Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(MarshalByRefObject))]
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public GarsadexServicios() {
            string urlSetting = System.Configuration.ConfigurationManager.AppSettings["WebAdmin.GarsadexServicios"];
            if ((urlSetting != null)) {
                this.Url = urlSetting;
            }
            else {
                this.Url = "http://localhost/GarsadexTpvNetServices/GarsadexServicios.asmx";
            }
        }
        
        /// <remarks/>
        public GarsadexCredencialesUsuario GarsadexCredencialesUsuarioValue {
            get {
                return this.garsadexCredencialesUsuarioValueField;
            }
            set {
                this.garsadexCredencialesUsuarioValueField = value;
            }
        }

        #region events for async methods
        
        /// <remarks/>
        public event POSArqueoDiferenciasCompletedEventHandler POSArqueoDiferenciasCompleted;
        
        /// <remarks/>
        public event POSArqueoEjecucionCompletedEventHandler POSArqueoEjecucionCompleted;
        
        /// <remarks/>
        public event POSCobrosPagosCompletedEventHandler POSCobrosPagosCompleted;
        
        /// <remarks/>
        public event POSUltimoTicketCompletedEventHandler POSUltimoTicketCompleted;
        
        /// <remarks/>
        public event POSSesionActivaCompletedEventHandler POSSesionActivaCompleted;
        
        /// <remarks/>
        public event POSCerrarSesionCompletedEventHandler POSCerrarSesionCompleted;
        
        /// <remarks/>
        public event POSEliminarImagenesDirectorioCompletedEventHandler POSEliminarImagenesDirectorioCompleted;
        
        /// <remarks/>
        public event POSSuperadasTransaccionesCompletedEventHandler POSSuperadasTransaccionesCompleted;
        
        /// <remarks/>
        public event GetDataPSCompletedEventHandler GetDataPSCompleted;
        
        /// <remarks/>
        public event GetStocksPSCompletedEventHandler GetStocksPSCompleted;
        
        /// <remarks/>
        public event InsertCustomerPSCompletedEventHandler InsertCustomerPSCompleted;
        
        /// <remarks/>
        public event ExecutePSCompletedEventHandler ExecutePSCompleted;
        
        /// <remarks/>
        public event InsertOrderXMLPSCompletedEventHandler InsertOrderXMLPSCompleted;
        
        /// <remarks/>
        public event AltaInventarioFisicoCompletedEventHandler AltaInventarioFisicoCompleted;
        
        /// <remarks/>
        public event AltaModificacionSeccionesCompletedEventHandler AltaModificacionSeccionesCompleted;
        
        /// <remarks/>
        public event AltaModificacionTPVCrmEstadisticaCompletedEventHandler AltaModificacionTPVCrmEstadisticaCompleted;
        
        /// <remarks/>
        public event AltaModificacionTPVPerifericosCompletedEventHandler AltaModificacionTPVPerifericosCompleted;
        
        /// <remarks/>
        public event AltaModificacionTPVPerifericosCharsetCompletedEventHandler AltaModificacionTPVPerifericosCharsetCompleted;
        
        /// <remarks/>
        public event AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler AltaModificacionTPVPerifericosCodigosDeControlCompleted;
        
        /// <remarks/>
        public event AltaModificacionTpvParametrosAlternativosCompletedEventHandler AltaModificacionTpvParametrosAlternativosCompleted;
        
        /// <remarks/>
        public event AltaModificacionTpvTareasAlternativosCompletedEventHandler AltaModificacionTpvTareasAlternativosCompleted;
        
        /// <remarks/>
        public event AltaModificacionTpvArticulosConfiguracionCompletedEventHandler AltaModificacionTpvArticulosConfiguracionCompleted;
        
        /// <remarks/>
        public event AltaModificacionCajasCompletedEventHandler AltaModificacionCajasCompleted;
        
        /// <remarks/>
        public event AltaModificacionTiendasCompletedEventHandler AltaModificacionTiendasCompleted;
        
        /// <remarks/>
        public event ObtenerDatosSincronizarCompletedEventHandler ObtenerDatosSincronizarCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosModeloCompletedEventHandler ObtenerArticulosModeloCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosCompletedEventHandler ObtenerArticulosCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosDescripcionIdiomaCompletedEventHandler ObtenerArticulosDescripcionIdiomaCompleted;
        
        /// <remarks/>
        public event ObtenerCodigosDeBarrasCompletedEventHandler ObtenerCodigosDeBarrasCompleted;
        
        /// <remarks/>
        public event ObtenerVendedoresCompletedEventHandler ObtenerVendedoresCompleted;
        
        /// <remarks/>
        public event ObtenerEmpresaCompletedEventHandler ObtenerEmpresaCompleted;
        
        /// <remarks/>
        public event ObtenerBancoCompletedEventHandler ObtenerBancoCompleted;
        
        /// <remarks/>
        public event ObtenerDireccionesVariasCompletedEventHandler ObtenerDireccionesVariasCompleted;
        
        /// <remarks/>
        public event ObtenerTiendasCompletedEventHandler ObtenerTiendasCompleted;
        
        /// <remarks/>
        public event ObtenerCajasCompletedEventHandler ObtenerCajasCompleted;
        
        /// <remarks/>
        public event ObtenerTiendasGrupoCompletedEventHandler ObtenerTiendasGrupoCompleted;
        
        /// <remarks/>
        public event ObtenerTPVPerifericosCharsetCompletedEventHandler ObtenerTPVPerifericosCharsetCompleted;
        
        /// <remarks/>
        public event ObtenerTipoTarifaCompletedEventHandler ObtenerTipoTarifaCompleted;
        
        /// <remarks/>
        public event ObtenerTarifaCompletedEventHandler ObtenerTarifaCompleted;
        
        /// <remarks/>
        public event ObtenerPromocionCompletedEventHandler ObtenerPromocionCompleted;
        
        /// <remarks/>
        public event ObtenerPromocionEscaladoCompletedEventHandler ObtenerPromocionEscaladoCompleted;
        
        /// <remarks/>
        public event ObtenerClientesPreciosEscaladoCompletedEventHandler ObtenerClientesPreciosEscaladoCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosAlternativosCompletedEventHandler ObtenerArticulosAlternativosCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosModeloAlternativosCompletedEventHandler ObtenerArticulosModeloAlternativosCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosComplementariosCompletedEventHandler ObtenerArticulosComplementariosCompleted;
        
        /// <remarks/>
        public event ObtenerArticulosModeloComplementariosCompletedEventHandler ObtenerArticulosModeloComplementariosCompleted;
        
        /// <remarks/>
        public event ObtenerColoresCompletedEventHandler ObtenerColoresCompleted;
        
        /// <remarks/>
        public event ObtenerColoresDesgloseCompletedEventHandler ObtenerColoresDesgloseCompleted;
        
        /// <remarks/>
        public event ObtenerFabricanteCompletedEventHandler ObtenerFabricanteCompleted;
        
        /// <remarks/>
        public event ObtenerFamiliaCompletedEventHandler ObtenerFamiliaCompleted;
        
        /// <remarks/>
        public event ObtenerFormaDePagoCompletedEventHandler ObtenerFormaDePagoCompleted;
        
        /// <remarks/>
        public event ObtenerIvaEmpresaCompletedEventHandler ObtenerIvaEmpresaCompleted;
        
        /// <remarks/>
        public event ObtenerMarcaCompletedEventHandler ObtenerMarcaCompleted;
        
        /// <remarks/>
        public event ObtenerModistaCompletedEventHandler ObtenerModistaCompleted;
        
        /// <remarks/>
        public event ObtenerSerieCompletedEventHandler ObtenerSerieCompleted;
        
        /// <remarks/>
        public event ObtenerSubFamiliaCompletedEventHandler ObtenerSubFamiliaCompleted;
        
        /// <remarks/>
        public event ObtenerTallaCompletedEventHandler ObtenerTallaCompleted;
        
        /// <remarks/>
        public event ObtenerTallasDesgloseCompletedEventHandler ObtenerTallasDesgloseCompleted;
        
        /// <remarks/>
        public event ObtenerTipoDeDocumentoCompletedEventHandler ObtenerTipoDeDocumentoCompleted;
        
        /// <remarks/>
        public event ObtenerTipoDeClienteCompletedEventHandler ObtenerTipoDeClienteCompleted;
        
        /// <remarks/>
        public event ObtenerTipoDeDesgloseCompletedEventHandler ObtenerTipoDeDesgloseCompleted;
        
        /// <remarks/>
        public event ObtenerTiposMovimientoAlmacenCompletedEventHandler ObtenerTiposMovimientoAlmacenCompleted;
        
        /// <remarks/>
        public event ObtenerAlmacenCompletedEventHandler ObtenerAlmacenCompleted;
        
        /// <remarks/>
        public event ObtenerZonaCompletedEventHandler ObtenerZonaCompleted;
        
        /// <remarks/>
        public event ObtenerPerfilesTiendaCompletedEventHandler ObtenerPerfilesTiendaCompleted;
        
        /// <remarks/>
        public event ObtenerPerfilesCajaCompletedEventHandler ObtenerPerfilesCajaCompleted;
        
        /// <remarks/>
        public event ObtenerTpvTareasCompletedEventHandler ObtenerTpvTareasCompleted;
        
        /// <remarks/>
        public event ObtenerEmpresaParametrosCompletedEventHandler ObtenerEmpresaParametrosCompleted;
        
        /// <remarks/>
        public event ObtenerTpvTareasAlternativosCompletedEventHandler ObtenerTpvTareasAlternativosCompleted;
        
        /// <remarks/>
        public event ObtenerMesasCompletedEventHandler ObtenerMesasCompleted;
        #endregion
    }
}

#pragma warning restore 1591
