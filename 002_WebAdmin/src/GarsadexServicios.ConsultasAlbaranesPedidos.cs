/*
 * A SOAP client surface for the remote service covers lookups and document uploads: subfamily
 * descriptions, monetary breakdowns, towns, user and group permissions, point breakdowns and
 * customers, plus inserting delivery notes and orders. Each operation comes in four shapes: a
 * blocking call through Invoke, a Begin/End pair built on IAsyncResult, and an event-based Async
 * method whose completion is routed through a private On…OperationCompleted handler into a public
 * …Completed event. Every shape packs the arguments into an object array in the order the
 * attributes describe, and unpacks the response array the same way: the return value at index 0,
 * then each ref/out value in declaration order. The SendOrPostCallback fields are created lazily
 * and reused for the life of the instance.
 */
namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Starts the call without blocking and returns at once. sMsg goes out only as an input
        /// value, and the server's reply for it arrives inside the event args of
        /// ObtenerDescripcionSubFamiliasIdiomasCompleted. userState travels unchanged to that
        /// event, so a caller with several calls in flight can tell their results apart, and it is
        /// the key CancelAsync uses to find the call.
        /// </summary>
        public void ObtenerDescripcionSubFamiliasIdiomasAsync(int IdClienteSydeRel, string sSubFamilia, string sIdioma, string sMsg, object userState) {
            // The delegate is built on the first call only and then stored, so repeated calls on
            // the same instance share one callback object instead of allocating a new one each
            // time.
            if ((this.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted == null)) {
                this.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerDescripcionSubFamiliasIdiomasOperationCompleted);
            }
            // The operation name must match the method name declared on this class, because the
            // base class looks up its SOAP metadata by that name. The array order must follow the
            // method's parameter order, or values are serialized into the wrong elements.
            this.InvokeAsync("ObtenerDescripcionSubFamiliasIdiomas", new object[] {
                        IdClienteSydeRel,
                        sSubFamilia,
                        sIdioma,
                        sMsg}, this.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs through the synchronization context captured when InvokeAsync started the call. If
        /// nobody has subscribed to the Completed event, the finished result, including any error,
        /// is simply dropped.
        /// </summary>
        private void OnObtenerDescripcionSubFamiliasIdiomasOperationCompleted(object arg) {
            if ((this.ObtenerDescripcionSubFamiliasIdiomasCompleted != null)) {
                // The base class always passes an InvokeCompletedEventArgs here. The cast recovers
                // the raw response array, the exception if the call failed, the cancellation flag
                // and the caller's userState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the untyped response in the operation-specific args class, so subscribers
                // read typed results instead of indexing into an object array.
                this.ObtenerDescripcionSubFamiliasIdiomasCompleted(this, new ObtenerDescripcionSubFamiliasIdiomasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Document/literal with Wrapped style means the request body is one element named after
        /// the operation, in the attribute's namespace, holding one child per parameter. The first
        /// attribute argument is sent as the SOAPAction header value.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDesgloseMonetario", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerDesgloseMonetario(int IdClienteSydeRel, string sFormaPago, double dImporte, ref string sMsg) {
            // Blocks the calling thread until the response arrives. A SOAP fault or transport
            // failure surfaces as an exception thrown from Invoke, so neither sMsg nor a return
            // value is assigned in that case.
            object[] results = this.Invoke("ObtenerDesgloseMonetario", new object[] {
                        IdClienteSydeRel,
                        sFormaPago,
                        dImporte,
                        sMsg});
            // The response array holds the return value first, then the ref parameter. For this
            // call that gives results[0] as the DataSet and results[1] as the server's sMsg, which
            // overwrites whatever the caller passed in.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Here sMsg is a plain input because a ref parameter cannot outlive the call. Its returned
        /// value is read back through the out parameter of EndObtenerDesgloseMonetario.
        /// </summary>
        public System.IAsyncResult BeginObtenerDesgloseMonetario(int IdClienteSydeRel, string sFormaPago, double dImporte, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerDesgloseMonetario", new object[] {
                        IdClienteSydeRel,
                        sFormaPago,
                        dImporte,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Takes the IAsyncResult returned by BeginObtenerDesgloseMonetario and waits if the call
        /// has not finished yet. Any failure from the remote call is rethrown here rather than in
        /// Begin, and the results array is indexed exactly as in the blocking version.
        /// </summary>
        public System.Data.DataSet EndObtenerDesgloseMonetario(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that passes a null userState. The caller then holds no key it could
        /// hand to CancelAsync for this particular call.
        /// </summary>
        public void ObtenerDesgloseMonetarioAsync(int IdClienteSydeRel, string sFormaPago, double dImporte, string sMsg) {
            this.ObtenerDesgloseMonetarioAsync(IdClienteSydeRel, sFormaPago, dImporte, sMsg, null);
        }
        
        /// <summary>
        /// The same event-based pattern as the other Async methods. The result and the server's
        /// sMsg come back through ObtenerDesgloseMonetarioCompleted; dImporte is sent as a double,
        /// with whatever rounding that type carries.
        /// </summary>
        public void ObtenerDesgloseMonetarioAsync(int IdClienteSydeRel, string sFormaPago, double dImporte, string sMsg, object userState) {
            // The callback field is initialized lazily, once per instance; later calls reuse the
            // stored delegate.
            if ((this.ObtenerDesgloseMonetarioOperationCompleted == null)) {
                this.ObtenerDesgloseMonetarioOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerDesgloseMonetarioOperationCompleted);
            }
            // The argument order must match ObtenerDesgloseMonetario's signature exactly: customer
            // id, payment method, amount, message.
            this.InvokeAsync("ObtenerDesgloseMonetario", new object[] {
                        IdClienteSydeRel,
                        sFormaPago,
                        dImporte,
                        sMsg}, this.ObtenerDesgloseMonetarioOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the completion to ObtenerDesgloseMonetarioCompleted only when a handler is
        /// attached; otherwise the outcome is discarded.
        /// </summary>
        private void OnObtenerDesgloseMonetarioOperationCompleted(object arg) {
            if ((this.ObtenerDesgloseMonetarioCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerDesgloseMonetarioCompleted(this, new ObtenerDesgloseMonetarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The InOut header sends GarsadexCredencialesUsuarioValue with the request and also reads
        /// it back from the response, so later calls on this instance use whatever the server
        /// returned.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPoblacion", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerPoblacion(int IdClienteSydeRel, string sPais, string sCP, ref string sMsg) {
            // Sends the country and postal code along with the current sMsg. For example, with
            // sPais and sCP filled, the server returns a DataSet in results[0] and a message
            // string in results[1].
            object[] results = this.Invoke("ObtenerPoblacion", new object[] {
                        IdClienteSydeRel,
                        sPais,
                        sCP,
                        sMsg});
            // Replaces the caller's sMsg with the server's value. A null from the server therefore
            // also replaces it, because a cast of null to string succeeds.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Asynchronous start for ObtenerPoblacion. The result must be collected with
        /// EndObtenerPoblacion, passing this IAsyncResult back in.
        /// </summary>
        public System.IAsyncResult BeginObtenerPoblacion(int IdClienteSydeRel, string sPais, string sCP, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerPoblacion", new object[] {
                        IdClienteSydeRel,
                        sPais,
                        sCP,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes a call begun by BeginObtenerPoblacion and unpacks the same two-slot response
        /// used by the blocking call.
        /// </summary>
        public System.Data.DataSet EndObtenerPoblacion(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState, so the completion event cannot be told apart from another
        /// outstanding ObtenerPoblacion call by its state.
        /// </summary>
        public void ObtenerPoblacionAsync(int IdClienteSydeRel, string sPais, string sCP, string sMsg) {
            this.ObtenerPoblacionAsync(IdClienteSydeRel, sPais, sCP, sMsg, null);
        }
        
        /// <summary>
        /// Fire-and-forget start for ObtenerPoblacion. The outcome arrives only through the
        /// ObtenerPoblacionCompleted event.
        /// </summary>
        public void ObtenerPoblacionAsync(int IdClienteSydeRel, string sPais, string sCP, string sMsg, object userState) {
            if ((this.ObtenerPoblacionOperationCompleted == null)) {
                this.ObtenerPoblacionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerPoblacionOperationCompleted);
            }
            this.InvokeAsync("ObtenerPoblacion", new object[] {
                        IdClienteSydeRel,
                        sPais,
                        sCP,
                        sMsg}, this.ObtenerPoblacionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Bridges the base class completion into ObtenerPoblacionCompleted, carrying the results
        /// array, the error, the cancellation flag and userState unchanged.
        /// </summary>
        private void OnObtenerPoblacionOperationCompleted(object arg) {
            if ((this.ObtenerPoblacionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerPoblacionCompleted(this, new ObtenerPoblacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Queries permissions by sCodigo and sTarea. It uses the same InOut credential header, so
        /// the header value on this instance may be replaced by the server's response after the
        /// call.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPermisosUsuarios", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerPermisosUsuarios(int IdClienteSydeRel, string sCodigo, string sTarea, ref string sMsg) {
            // Blocking call. The positions of sCodigo and sTarea in this array decide which
            // wrapped element each one lands in.
            object[] results = this.Invoke("ObtenerPermisosUsuarios", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg});
            // Index 1 holds the returned sMsg and index 0 the permission DataSet; this layout
            // holds because sMsg is the only ref parameter.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Begin variant for ObtenerPermisosUsuarios, with sMsg as input only; pair it with
        /// EndObtenerPermisosUsuarios.
        /// </summary>
        public System.IAsyncResult BeginObtenerPermisosUsuarios(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerPermisosUsuarios", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits for and unpacks the ObtenerPermisosUsuarios response, rethrowing any failure from
        /// the remote call.
        /// </summary>
        public System.Data.DataSet EndObtenerPermisosUsuarios(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards to the full overload with no user state.
        /// </summary>
        public void ObtenerPermisosUsuariosAsync(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg) {
            this.ObtenerPermisosUsuariosAsync(IdClienteSydeRel, sCodigo, sTarea, sMsg, null);
        }
        
        /// <summary>
        /// Event-based start; the result comes through ObtenerPermisosUsuariosCompleted.
        /// </summary>
        public void ObtenerPermisosUsuariosAsync(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg, object userState) {
            if ((this.ObtenerPermisosUsuariosOperationCompleted == null)) {
                this.ObtenerPermisosUsuariosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerPermisosUsuariosOperationCompleted);
            }
            this.InvokeAsync("ObtenerPermisosUsuarios", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg}, this.ObtenerPermisosUsuariosOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ObtenerPermisosUsuariosCompleted only if someone is listening.
        /// </summary>
        private void OnObtenerPermisosUsuariosOperationCompleted(object arg) {
            if ((this.ObtenerPermisosUsuariosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerPermisosUsuariosCompleted(this, new ObtenerPermisosUsuariosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has the same parameter list as ObtenerPermisosUsuarios and differs only in the operation
        /// it targets. Passing the group code to the user method, or the reverse, would still
        /// compile.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPermisosGrupos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerPermisosGrupos(int IdClienteSydeRel, string sCodigo, string sTarea, ref string sMsg) {
            // Sends the request under the ObtenerPermisosGrupos operation; the array layout is
            // identical to the user-permission call.
            object[] results = this.Invoke("ObtenerPermisosGrupos", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg});
            // The returned message sits at index 1, and index 0 holds the group-permission
            // DataSet.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Begin variant for group permissions; the result is collected with
        /// EndObtenerPermisosGrupos.
        /// </summary>
        public System.IAsyncResult BeginObtenerPermisosGrupos(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerPermisosGrupos", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes the asynchronous group-permission call and applies the same index layout.
        /// </summary>
        public System.Data.DataSet EndObtenerPermisosGrupos(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null user state overload of the event-based call.
        /// </summary>
        public void ObtenerPermisosGruposAsync(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg) {
            this.ObtenerPermisosGruposAsync(IdClienteSydeRel, sCodigo, sTarea, sMsg, null);
        }
        
        /// <summary>
        /// Starts the group-permission call without blocking; the callback is created once per
        /// instance.
        /// </summary>
        public void ObtenerPermisosGruposAsync(int IdClienteSydeRel, string sCodigo, string sTarea, string sMsg, object userState) {
            if ((this.ObtenerPermisosGruposOperationCompleted == null)) {
                this.ObtenerPermisosGruposOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerPermisosGruposOperationCompleted);
            }
            this.InvokeAsync("ObtenerPermisosGrupos", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sTarea,
                        sMsg}, this.ObtenerPermisosGruposOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards completion to ObtenerPermisosGruposCompleted when it has subscribers.
        /// </summary>
        private void OnObtenerPermisosGruposOperationCompleted(object arg) {
            if ((this.ObtenerPermisosGruposCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerPermisosGruposCompleted(this, new ObtenerPermisosGruposCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Carries six boolean flags after the promotion and article strings. All six share one
        /// type, so swapping two of them compiles cleanly but sends the wrong element values; keep
        /// their order aligned with this signature in every shape of the call.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPuntosDesglose", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerPuntosDesglose(int IdClienteSydeRel, string sPromocion, string sArticulo, bool EsArticulo, bool EsTemporada, bool EsMarca, bool EsFabricante, bool EsSubFamilia, bool EsFamilia, ref string sMsg) {
            // Ten parameters go out, but only sMsg is ref, so the response array still has exactly
            // two entries.
            object[] results = this.Invoke("ObtenerPuntosDesglose", new object[] {
                        IdClienteSydeRel,
                        sPromocion,
                        sArticulo,
                        EsArticulo,
                        EsTemporada,
                        EsMarca,
                        EsFabricante,
                        EsSubFamilia,
                        EsFamilia,
                        sMsg});
            // Even with ten inputs, results[1] is the returned sMsg and results[0] the DataSet,
            // because inputs that are not ref are not echoed back.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Begin variant with the same ten arguments in the same order, followed by the callback
        /// and state.
        /// </summary>
        public System.IAsyncResult BeginObtenerPuntosDesglose(int IdClienteSydeRel, string sPromocion, string sArticulo, bool EsArticulo, bool EsTemporada, bool EsMarca, bool EsFabricante, bool EsSubFamilia, bool EsFamilia, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerPuntosDesglose", new object[] {
                        IdClienteSydeRel,
                        sPromocion,
                        sArticulo,
                        EsArticulo,
                        EsTemporada,
                        EsMarca,
                        EsFabricante,
                        EsSubFamilia,
                        EsFamilia,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Unpacks the two-entry response of ObtenerPuntosDesglose after the asynchronous call
        /// finishes.
        /// </summary>
        public System.Data.DataSet EndObtenerPuntosDesglose(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Passes every flag through unchanged and adds a null userState.
        /// </summary>
        public void ObtenerPuntosDesgloseAsync(int IdClienteSydeRel, string sPromocion, string sArticulo, bool EsArticulo, bool EsTemporada, bool EsMarca, bool EsFabricante, bool EsSubFamilia, bool EsFamilia, string sMsg) {
            this.ObtenerPuntosDesgloseAsync(IdClienteSydeRel, sPromocion, sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, sMsg, null);
        }
        
        /// <summary>
        /// Event-based start for ObtenerPuntosDesglose. The flag order in the array below must
        /// match the blocking version's.
        /// </summary>
        public void ObtenerPuntosDesgloseAsync(int IdClienteSydeRel, string sPromocion, string sArticulo, bool EsArticulo, bool EsTemporada, bool EsMarca, bool EsFabricante, bool EsSubFamilia, bool EsFamilia, string sMsg, object userState) {
            if ((this.ObtenerPuntosDesgloseOperationCompleted == null)) {
                this.ObtenerPuntosDesgloseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerPuntosDesgloseOperationCompleted);
            }
            this.InvokeAsync("ObtenerPuntosDesglose", new object[] {
                        IdClienteSydeRel,
                        sPromocion,
                        sArticulo,
                        EsArticulo,
                        EsTemporada,
                        EsMarca,
                        EsFabricante,
                        EsSubFamilia,
                        EsFamilia,
                        sMsg}, this.ObtenerPuntosDesgloseOperationCompleted, userState);
        }
        
        /// <summary>
        /// Routes completion into ObtenerPuntosDesgloseCompleted, or drops it when there is no
        /// handler.
        /// </summary>
        private void OnObtenerPuntosDesgloseOperationCompleted(object arg) {
            if ((this.ObtenerPuntosDesgloseCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerPuntosDesgloseCompleted(this, new ObtenerPuntosDesgloseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Looks up one customer by the integer CodigoDeCliente alongside the IdClienteSydeRel used
        /// by every call here; the data comes back as a DataSet.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ObtenerCliente(int IdClienteSydeRel, int CodigoDeCliente, ref string sMsg) {
            // A three-element request: two integers and the current message.
            object[] results = this.Invoke("ObtenerCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoDeCliente,
                        sMsg});
            // Response layout: the customer DataSet at index 0 and the returned message at index
            // 1.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Begin variant for ObtenerCliente; sMsg is read back through EndObtenerCliente.
        /// </summary>
        public System.IAsyncResult BeginObtenerCliente(int IdClienteSydeRel, int CodigoDeCliente, string sMsg, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ObtenerCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoDeCliente,
                        sMsg}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes the customer lookup and rethrows any remote failure.
        /// </summary>
        public System.Data.DataSet EndObtenerCliente(System.IAsyncResult asyncResult, out string sMsg) {
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Overload without user state.
        /// </summary>
        public void ObtenerClienteAsync(int IdClienteSydeRel, int CodigoDeCliente, string sMsg) {
            this.ObtenerClienteAsync(IdClienteSydeRel, CodigoDeCliente, sMsg, null);
        }
        
        /// <summary>
        /// Starts the customer lookup and reports it through ObtenerClienteCompleted.
        /// </summary>
        public void ObtenerClienteAsync(int IdClienteSydeRel, int CodigoDeCliente, string sMsg, object userState) {
            if ((this.ObtenerClienteOperationCompleted == null)) {
                this.ObtenerClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerClienteOperationCompleted);
            }
            this.InvokeAsync("ObtenerCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoDeCliente,
                        sMsg}, this.ObtenerClienteOperationCompleted, userState);
        }
        
        /// <summary>
        /// Delivers the customer lookup result to subscribers, if there are any.
        /// </summary>
        private void OnObtenerClienteOperationCompleted(object arg) {
            if ((this.ObtenerClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerClienteCompleted(this, new ObtenerClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// This method has no SoapHeader attribute, unlike the lookups, so
        /// GarsadexCredencialesUsuarioValue is neither sent with this request nor read back from its
        /// response.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranClienteF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertAlbaranClienteF(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, ref long NumeroDeAlbaranCentral, ref string sMensajeError, ref System.Data.DataTable dttDiarioCaja) {
            // Sends the whole delivery-note DataSet plus the current values of the three ref
            // arguments. The DataSet and the DataTable are serialized as XML inside the request
            // body.
            object[] results = this.Invoke("InsertAlbaranClienteF", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja});
            // The response array has four entries: the success flag at 0, then the ref values in
            // declaration order. After a successful call, the caller's central note number, error
            // text and cash-journal table are all replaced by the server's values.
            NumeroDeAlbaranCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Begin variant: the ref arguments turn into plain inputs, and their returned values are
        /// read through the out parameters of EndInsertAlbaranClienteF.
        /// </summary>
        public System.IAsyncResult BeginInsertAlbaranClienteF(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertAlbaranClienteF", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits for the insert to finish and assigns all three out values from the response before
        /// returning the boolean at index 0.
        /// </summary>
        public bool EndInsertAlbaranClienteF(System.IAsyncResult asyncResult, out long NumeroDeAlbaranCentral, out string sMensajeError, out System.Data.DataTable dttDiarioCaja) {
            object[] results = this.EndInvoke(asyncResult);
            NumeroDeAlbaranCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void InsertAlbaranClienteFAsync(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja) {
            this.InsertAlbaranClienteFAsync(IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja, null);
        }
        
        /// <summary>
        /// Event-based insert; the boolean and the three returned values arrive inside
        /// InsertAlbaranClienteFCompleted's args.
        /// </summary>
        public void InsertAlbaranClienteFAsync(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, object userState) {
            if ((this.InsertAlbaranClienteFOperationCompleted == null)) {
                this.InsertAlbaranClienteFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertAlbaranClienteFOperationCompleted);
            }
            this.InvokeAsync("InsertAlbaranClienteF", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja}, this.InsertAlbaranClienteFOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards insert completion to InsertAlbaranClienteFCompleted when a handler is attached.
        /// </summary>
        private void OnInsertAlbaranClienteFOperationCompleted(object arg) {
            if ((this.InsertAlbaranClienteFCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertAlbaranClienteFCompleted(this, new InsertAlbaranClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Mirrors InsertAlbaranClienteF for orders and also carries no SoapHeader attribute. The
        /// response has the same four-entry layout, with NumeroDePedidoCentral in place of the
        /// delivery-note number.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoClienteF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertPedidoClienteF(int IdClienteSydeRel, System.Data.DataSet dsPedido, ref long NumeroDePedidoCentral, ref string sMensajeError, ref System.Data.DataTable dttDiarioCaja) {
            // The order DataSet and the current ref values are serialized into the request, in the
            // order of this signature.
            object[] results = this.Invoke("InsertPedidoClienteF", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja});
            // Index 1 is the central order number, index 2 the error text, index 3 the
            // cash-journal table, and index 0 the success flag.
            NumeroDePedidoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Begin variant for inserting an order; pair it with EndInsertPedidoClienteF.
        /// </summary>
        public System.IAsyncResult BeginInsertPedidoClienteF(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertPedidoClienteF", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja}, callback, asyncState);
        }
        
        /// <summary>
        /// Unpacks the four-entry order response into the out parameters and returns the success
        /// flag.
        /// </summary>
        public bool EndInsertPedidoClienteF(System.IAsyncResult asyncResult, out long NumeroDePedidoCentral, out string sMensajeError, out System.Data.DataTable dttDiarioCaja) {
            object[] results = this.EndInvoke(asyncResult);
            NumeroDePedidoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null user state overload.
        /// </summary>
        public void InsertPedidoClienteFAsync(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja) {
            this.InsertPedidoClienteFAsync(IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja, null);
        }
        
        /// <summary>
        /// Starts the order insert without blocking and reports it through
        /// InsertPedidoClienteFCompleted.
        /// </summary>
        public void InsertPedidoClienteFAsync(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, object userState) {
            if ((this.InsertPedidoClienteFOperationCompleted == null)) {
                this.InsertPedidoClienteFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertPedidoClienteFOperationCompleted);
            }
            this.InvokeAsync("InsertPedidoClienteF", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja}, this.InsertPedidoClienteFOperationCompleted, userState);
        }
        
        /// <summary>
        /// Routes order-insert completion to subscribers, if any.
        /// </summary>
        private void OnInsertPedidoClienteFOperationCompleted(object arg) {
            if ((this.InsertPedidoClienteFCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertPedidoClienteFCompleted(this, new InsertPedidoClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes the order as a single string instead of a DataSet and returns an int rather than a
        /// bool. Like the other inserts, it sends no credential header.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoClienteXML", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int InsertPedidoClienteXML(int IdClienteSydeRel, string xmlPedido, ref string sMensajeError) {
            // The XML text travels as an ordinary string element, so the serializer escapes its
            // markup rather than embedding it as child elements.
            object[] results = this.Invoke("InsertPedidoClienteXML", new object[] {
                        IdClienteSydeRel,
                        xmlPedido,
                        sMensajeError});
            // The error text is at index 1 and the integer result at index 0.
            sMensajeError = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Begin variant of the XML order insert; the error text comes back through
        /// EndInsertPedidoClienteXML.
        /// </summary>
        public System.IAsyncResult BeginInsertPedidoClienteXML(int IdClienteSydeRel, string xmlPedido, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertPedidoClienteXML", new object[] {
                        IdClienteSydeRel,
                        xmlPedido,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes the XML insert and returns the server's integer after assigning sMensajeError.
        /// </summary>
        public int EndInsertPedidoClienteXML(System.IAsyncResult asyncResult, out string sMensajeError) {
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload with no user state.
        /// </summary>
        public void InsertPedidoClienteXMLAsync(int IdClienteSydeRel, string xmlPedido, string sMensajeError) {
            this.InsertPedidoClienteXMLAsync(IdClienteSydeRel, xmlPedido, sMensajeError, null);
        }
        
        /// <summary>
        /// Event-based XML insert; the delegate is created on first use and then reused.
        /// </summary>
        public void InsertPedidoClienteXMLAsync(int IdClienteSydeRel, string xmlPedido, string sMensajeError, object userState) {
            if ((this.InsertPedidoClienteXMLOperationCompleted == null)) {
                this.InsertPedidoClienteXMLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertPedidoClienteXMLOperationCompleted);
            }
            this.InvokeAsync("InsertPedidoClienteXML", new object[] {
                        IdClienteSydeRel,
                        xmlPedido,
                        sMensajeError}, this.InsertPedidoClienteXMLOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the XML insert's outcome to InsertPedidoClienteXMLCompleted when it has
        /// subscribers.
        /// </summary>
        private void OnInsertPedidoClienteXMLOperationCompleted(object arg) {
            if ((this.InsertPedidoClienteXMLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertPedidoClienteXMLCompleted(this, new InsertPedidoClienteXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
