// Fields, events, constructor and header property of the WebAdmin.VgeServicios proxy that its
// generated pieces use and no file held.
#pragma warning disable 1591

namespace WebAdmin {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="VgeServiciosSoap", Namespace="http://tempuri.org/")]
    public partial class VgeServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Backing store for the credentials header, read and written only through the property
        /// below.
        /// </summary>
        private VgeCredencialesUsuario vgeCredencialesUsuarioValueField;

        /// <summary>
        /// SoapHeaderAttribute on the operations names this property by the string
        /// "VgeCredencialesUsuarioValue", so renaming it breaks them at run time rather than at
        /// compile time. With Direction InOut, the value is sent with each request of a marked
        /// operation and is set from the response header afterwards, so it can change after any
        /// such call.
        /// </summary>
        public VgeCredencialesUsuario VgeCredencialesUsuarioValue {
            get {
                return this.vgeCredencialesUsuarioValueField;
            }
            set {
                this.vgeCredencialesUsuarioValueField = value;
            }
        }

        /// <summary>
        /// Each of these delegates stays null until the matching Async overload first runs, as
        /// CargarPedidoClienteAsync does. That overload then stores a delegate to its
        /// On...OperationCompleted handler, which InvokeAsync calls when the request ends.
        /// </summary>
        private System.Threading.SendOrPostCallback ActualizarCabeceraPedidoOperationCompleted;

        private System.Threading.SendOrPostCallback ActualizarPedidoOperationCompleted;

        private System.Threading.SendOrPostCallback CancelarAlbaranTraspasoOperationCompleted;

        private System.Threading.SendOrPostCallback CargarAlbaranClienteOperationCompleted;

        private System.Threading.SendOrPostCallback CargarFacturaClienteOperationCompleted;

        private System.Threading.SendOrPostCallback CargarPedidoClienteOperationCompleted;

        private System.Threading.SendOrPostCallback CargarPresupuestoOperationCompleted;

        private System.Threading.SendOrPostCallback CargarReciboOperationCompleted;

        private System.Threading.SendOrPostCallback ConsultaStocksOperationCompleted;

        private System.Threading.SendOrPostCallback EliminarPedidoOperationCompleted;

        private System.Threading.SendOrPostCallback InsertAlbaranClienteOperationCompleted;

        private System.Threading.SendOrPostCallback InsertAlbaranTraspasoOperationCompleted;

        private System.Threading.SendOrPostCallback InsertFacturaClienteOperationCompleted;

        private System.Threading.SendOrPostCallback InsertMovClienteOperationCompleted;

        private System.Threading.SendOrPostCallback InsertPedidoClienteOperationCompleted;

        private System.Threading.SendOrPostCallback InsertPresupuestoOperationCompleted;

        private System.Threading.SendOrPostCallback InsertReciboOperationCompleted;

        private System.Threading.SendOrPostCallback InsertTesoreriaOperationCompleted;

        private System.Threading.SendOrPostCallback NumeroFilasArticulosOperationCompleted;

        private System.Threading.SendOrPostCallback ObtenerIPOperationCompleted;

        private System.Threading.SendOrPostCallback SaldoOperationCompleted;

        private System.Threading.SendOrPostCallback UpdateIPOperationCompleted;

        private System.Threading.SendOrPostCallback UpdateReciboOperationCompleted;

        /// <summary>
        /// These events are raised only from the On...OperationCompleted handlers and only when a
        /// subscriber is attached; with none, the completed result is dropped. InvokeAsync posts
        /// the completion through the synchronization context captured at the call, so handlers run
        /// there.
        /// </summary>
        public event ActualizarCabeceraPedidoCompletedEventHandler ActualizarCabeceraPedidoCompleted;

        public event ActualizarPedidoCompletedEventHandler ActualizarPedidoCompleted;

        public event CancelarAlbaranTraspasoCompletedEventHandler CancelarAlbaranTraspasoCompleted;

        public event CargarAlbaranClienteCompletedEventHandler CargarAlbaranClienteCompleted;

        public event CargarFacturaClienteCompletedEventHandler CargarFacturaClienteCompleted;

        public event CargarPedidoClienteCompletedEventHandler CargarPedidoClienteCompleted;

        public event CargarPresupuestoCompletedEventHandler CargarPresupuestoCompleted;

        public event CargarReciboCompletedEventHandler CargarReciboCompleted;

        public event ConsultaStocksCompletedEventHandler ConsultaStocksCompleted;

        public event EliminarPedidoCompletedEventHandler EliminarPedidoCompleted;

        public event InsertAlbaranClienteCompletedEventHandler InsertAlbaranClienteCompleted;

        public event InsertAlbaranTraspasoCompletedEventHandler InsertAlbaranTraspasoCompleted;

        public event InsertFacturaClienteCompletedEventHandler InsertFacturaClienteCompleted;

        public event InsertMovClienteCompletedEventHandler InsertMovClienteCompleted;

        public event InsertPedidoClienteCompletedEventHandler InsertPedidoClienteCompleted;

        public event InsertPresupuestoCompletedEventHandler InsertPresupuestoCompleted;

        public event InsertReciboCompletedEventHandler InsertReciboCompleted;

        public event InsertTesoreriaCompletedEventHandler InsertTesoreriaCompleted;

        public event NumeroFilasArticulosCompletedEventHandler NumeroFilasArticulosCompleted;

        public event ObtenerIPCompletedEventHandler ObtenerIPCompleted;

        public event SaldoCompletedEventHandler SaldoCompleted;

        public event UpdateIPCompletedEventHandler UpdateIPCompleted;

        public event UpdateReciboCompletedEventHandler UpdateReciboCompleted;

        // Operations of the central service that 001 forwards to when it holds no portal database.

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SesionActiva", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SesionActiva(string strUsuario, string strSessionID, ref string sMsg) {
            // SesionActiva and the other operations below carry no SoapHeaderAttribute, so the
            // credentials header is not sent with them. Invoke builds the request by position from
            // this array, and sMsg goes out with its current value because it is by-reference.
            object[] results = this.Invoke("SesionActiva", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg});
            // The results hold the bool at 0 and the returned sMsg at 1. sMsg is assigned first,
            // so if index 0 is null the unboxing below throws after the caller's message has
            // already been replaced.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerDatosF(int IdClienteSydeRel, string sSQL) {
            // The SQL text and the client id are sent as they are; this method does not check or
            // alter either one.
            object[] results = this.Invoke("ObtenerDatosF", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // A null slot gives a null DataSet, not an exception.
            return ((System.Data.DataSet)(results[0]));
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFiltroUsuarioSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void ObtenerFiltroUsuarioSydeRel(string strUsuario, string strSessionID, ref string sTipoFiltro, ref string sFiltro) {
            // This operation returns no value, so the results array holds only the two
            // by-reference values. That puts sTipoFiltro at 0 and sFiltro at 1, one place earlier
            // than in methods that have a return value.
            object[] results = this.Invoke("ObtenerFiltroUsuarioSydeRel", new object[] {
                        strUsuario,
                        strSessionID,
                        sTipoFiltro,
                        sFiltro});
            // Both out values are replaced even when the caller's values were already correct,
            // because the server's response always overwrites them.
            sTipoFiltro = ((string)(results[0]));
            sFiltro = ((string)(results[1]));
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatoUsuarioSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public object ObtenerDatoUsuarioSydeRel(string strUsuario, string sCampo) {
            // sCampo selects the field on the server side. The proxy sends it as a plain string
            // and does not check it.
            object[] results = this.Invoke("ObtenerDatoUsuarioSydeRel", new object[] {
                        strUsuario,
                        sCampo});
            // The value is returned uncast, so its run-time type is whatever the XML serializer
            // built from the response element. Callers must test or convert it before use.
            return results[0];
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PermisoAlmacenesRestringidos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool PermisoAlmacenesRestringidos(string strUsuario) {
            // Only the user name is sent. No session id travels with this request, unlike
            // SesionActiva and ObtenerFiltroUsuarioSydeRel.
            object[] results = this.Invoke("PermisoAlmacenesRestringidos", new object[] {
                        strUsuario});
            // Unboxing a null result throws a NullReferenceException here instead of returning
            // false.
            return ((bool)(results[0]));
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AlmacenesPermitidos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AlmacenesPermitidos(string strUsuario) {
            // This uses the same single-argument request shape as PermisoAlmacenesRestringidos,
            // and the two are separate round trips to the service.
            object[] results = this.Invoke("AlmacenesPermitidos", new object[] {
                        strUsuario});
            // A null slot yields a null string, so callers must allow for null as well as an empty
            // list.
            return ((string)(results[0]));
        }
    }
}

#pragma warning restore 1591
