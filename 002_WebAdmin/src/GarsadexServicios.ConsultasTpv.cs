/*
 * Sends SOAP document/literal calls to a remote service. Each operation takes IdClienteSydeRel,
 * its own arguments and a string sMsg, and yields a DataSet plus a returned sMsg. Each operation
 * can be called four ways: a blocking method, two event-based Async overloads and a Begin/End
 * pair. All of them pass the operation name as a string and the arguments as a positional object
 * array to the inherited Invoke, InvokeAsync, BeginInvoke or EndInvoke. The SOAP attributes sit
 * only on the blocking method but govern every variant, because the base class finds the operation
 * by that name. Calls share lazily built completion callbacks and the InOut header member named in
 * each SoapHeader attribute.
 */
namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    using System.Data;
    

    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public void ObtenerMesasAsync(int IdClienteSydeRel, string sMesa, int iTienda, int iCaja, string sSalon, string sMsg, object userState) {
            // The SendOrPostCallback is built on first use and cached in a field, so later calls
            // on this instance reuse one delegate instead of allocating a new one each time.
            if ((this.ObtenerMesasOperationCompleted == null)) {
                this.ObtenerMesasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerMesasOperationCompleted);
            }
            // Returns at once. The object array is matched by position to the parameters of the
            // operation registered as ObtenerMesas, so its order must stay IdClienteSydeRel,
            // sMesa, iTienda, iCaja, sSalon, sMsg. sMsg is only an input here; any value the
            // service returns for it reaches the caller only inside the Results array handed to
            // ObtenerMesasCompletedEventArgs.
            this.InvokeAsync("ObtenerMesas", new object[] {
                        IdClienteSydeRel,
                        sMesa,
                        iTienda,
                        iCaja,
                        sSalon,
                        sMsg}, this.ObtenerMesasOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an ObtenerMesasAsync request ends, on the synchronization context captured
        /// when that call started, and relays the outcome to ObtenerMesasCompleted subscribers.
        /// </summary>
        private void OnObtenerMesasOperationCompleted(object arg) {
            // With no subscriber, the result and any error are dropped without notice, so the
            // handler has to be attached before ObtenerMesasAsync is called.
            if ((this.ObtenerMesasCompleted != null)) {
                // The base class passes an InvokeCompletedEventArgs here, which carries the raw
                // Results array alongside Error, Cancelled and UserState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // A failed call does not throw at this point: the exception travels in Error, and
                // a call stopped with CancelAsync(userState) arrives with Cancelled set.
                this.ObtenerMesasCompleted(this, new ObtenerMesasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerSecciones", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerSecciones(int IdClienteSydeRel, string sCodigo, ref string sMsg) {
            // Blocks until the response arrives, and a SOAP fault from the service is thrown from
            // here. The base class looks up ObtenerSecciones by this string to find the attributes
            // above, so the name must match the method exactly.
            object[] results = this.Invoke("ObtenerSecciones", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sMsg});
            // The response array holds the return value at index 0 followed by the ref parameter,
            // so index 1 is the service's sMsg. It overwrites the caller's variable even when it
            // is null. If Invoke throws, this line is never reached and the caller's sMsg keeps
            // the value it sent.
            sMsg = ((string)(results[1]));
            // Example: a response of { ds, "abc" } leaves sMsg as "abc" and returns ds. A null
            // entry at index 0 comes back as null, since the cast does not create a DataSet.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerSeccionesAsync(int IdClienteSydeRel, string sCodigo, string sMsg) {
            // Passes a null userState, so completions of concurrent calls cannot be told apart by
            // state; the overload below lets each call be tagged.
            this.ObtenerSeccionesAsync(IdClienteSydeRel, sCodigo, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerSeccionesAsync(int IdClienteSydeRel, string sCodigo, string sMsg, object userState) {
            // Same cached-delegate pattern as the other Async methods: the field is filled once
            // and reused for every later ObtenerSecciones completion on this instance.
            if ((this.ObtenerSeccionesOperationCompleted == null)) {
                this.ObtenerSeccionesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerSeccionesOperationCompleted);
            }
            // Arguments go in the order IdClienteSydeRel, sCodigo, sMsg, mirroring the blocking
            // ObtenerSecciones. userState comes back unchanged in the completion, so a caller can
            // match it to this request.
            this.InvokeAsync("ObtenerSecciones", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sMsg}, this.ObtenerSeccionesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Invoked once per finished ObtenerSeccionesAsync call. It only forwards, so any handling
        /// of the DataSet or the returned sMsg belongs to the ObtenerSeccionesCompleted handler.
        /// </summary>
        private void OnObtenerSeccionesOperationCompleted(object arg) {
            if ((this.ObtenerSeccionesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The sender given to handlers is this client instance, which lets one handler
                // serve several clients.
                this.ObtenerSeccionesCompleted(this, new ObtenerSeccionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerSecciones(int IdClienteSydeRel, string sCodigo, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Starts the same request without blocking and returns the IAsyncResult that must
            // later be passed to EndObtenerSecciones on this instance. The callback, if given,
            // runs when the response is ready and can call End from there.
            return this.BeginInvoke("ObtenerSecciones", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerSecciones(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until the call started by BeginObtenerSecciones is done and rethrows any
            // fault raised during it, so service errors are caught around this call.
            object[] results = this.EndInvoke(asyncResult);
            // sMsg is an out parameter here because the value sent was fixed when
            // BeginObtenerSecciones ran; index 1 carries the service's reply for it.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTPVPerifericos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTPVPerifericos(int IdClienteSydeRel, int iTienda, int iCaja, int iPeriferico, ref string sMsg) {
            // Five values go out in this order: IdClienteSydeRel, iTienda, iCaja, iPeriferico and
            // sMsg. All are ints except sMsg. Because values are bound by position, swapping
            // iTienda and iCaja in the array would send each under the other's element.
            object[] results = this.Invoke("ObtenerTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        iCaja,
                        iPeriferico,
                        sMsg});
            // As in every blocking method here, results[1] is assigned to sMsg before the DataSet
            // is returned, so the caller sees both together.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTPVPerifericosAsync(int IdClienteSydeRel, int iTienda, int iCaja, int iPeriferico, string sMsg) {
            // Convenience overload that forwards with a null userState.
            this.ObtenerTPVPerifericosAsync(IdClienteSydeRel, iTienda, iCaja, iPeriferico, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTPVPerifericosAsync(int IdClienteSydeRel, int iTienda, int iCaja, int iPeriferico, string sMsg, object userState) {
            // Creates the completion delegate for ObtenerTPVPerifericos only once per client
            // instance.
            if ((this.ObtenerTPVPerifericosOperationCompleted == null)) {
                this.ObtenerTPVPerifericosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTPVPerifericosOperationCompleted);
            }
            // Nothing is returned here. The DataSet arrives later through
            // ObtenerTPVPerifericosCompleted.
            this.InvokeAsync("ObtenerTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        iCaja,
                        iPeriferico,
                        sMsg}, this.ObtenerTPVPerifericosOperationCompleted, userState);
        }
        
        /// <summary>
        /// If ObtenerTPVPerifericosCompleted has no handler when the call finishes, the DataSet and
        /// any error are discarded.
        /// </summary>
        private void OnObtenerTPVPerifericosOperationCompleted(object arg) {
            if ((this.ObtenerTPVPerifericosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTPVPerifericosCompleted(this, new ObtenerTPVPerifericosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTPVPerifericos(int IdClienteSydeRel, int iTienda, int iCaja, int iPeriferico, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Example: BeginObtenerTPVPerifericos(id, 1, 2, 3, msg, cb, state) sends id, 1, 2, 3,
            // msg, and state comes back as AsyncState of the returned IAsyncResult.
            return this.BeginInvoke("ObtenerTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        iCaja,
                        iPeriferico,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTPVPerifericos(System.IAsyncResult asyncResult, out string sMsg) {
            // Takes the IAsyncResult from BeginObtenerTPVPerifericos and waits if the call is
            // still running.
            object[] results = this.EndInvoke(asyncResult);
            // The array has the same layout as in the blocking call: index 0 the DataSet, index 1
            // sMsg.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvArticulosConfiguracion", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTpvArticulosConfiguracion(int IdClienteSydeRel, string sCodigo, bool bFamilia, string sSeccionId, ref string sMsg) {
            // bFamilia is sent as a boolean between sCodigo and sSeccionId. The array order must
            // match the parameter list, because values are bound by position, not by name.
            object[] results = this.Invoke("ObtenerTpvArticulosConfiguracion", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        bFamilia,
                        sSeccionId,
                        sMsg});
            // sMsg is replaced whatever results[0] holds, so a null DataSet can still come with a
            // value in sMsg.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTpvArticulosConfiguracionAsync(int IdClienteSydeRel, string sCodigo, bool bFamilia, string sSeccionId, string sMsg) {
            // Forwards to the six-argument overload with a null userState.
            this.ObtenerTpvArticulosConfiguracionAsync(IdClienteSydeRel, sCodigo, bFamilia, sSeccionId, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTpvArticulosConfiguracionAsync(int IdClienteSydeRel, string sCodigo, bool bFamilia, string sSeccionId, string sMsg, object userState) {
            // The delegate is built on the first ObtenerTpvArticulosConfiguracionAsync call and
            // kept for the life of the instance.
            if ((this.ObtenerTpvArticulosConfiguracionOperationCompleted == null)) {
                this.ObtenerTpvArticulosConfiguracionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTpvArticulosConfiguracionOperationCompleted);
            }
            // Sends the same five positional arguments as the blocking call. The SoapHeader and
            // SOAP action defined on ObtenerTpvArticulosConfiguracion apply here too, since the
            // base class resolves the operation by this name.
            this.InvokeAsync("ObtenerTpvArticulosConfiguracion", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        bFamilia,
                        sSeccionId,
                        sMsg}, this.ObtenerTpvArticulosConfiguracionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays completion to ObtenerTpvArticulosConfiguracionCompleted. Handlers run on the
        /// context captured when the call started, such as a UI thread when one was current.
        /// </summary>
        private void OnObtenerTpvArticulosConfiguracionOperationCompleted(object arg) {
            if ((this.ObtenerTpvArticulosConfiguracionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTpvArticulosConfiguracionCompleted(this, new ObtenerTpvArticulosConfiguracionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTpvArticulosConfiguracion(int IdClienteSydeRel, string sCodigo, bool bFamilia, string sSeccionId, string sMsg, System.AsyncCallback callback, object asyncState) {
            // The sMsg given here is sent as is; its returned value is available only from
            // EndObtenerTpvArticulosConfiguracion.
            return this.BeginInvoke("ObtenerTpvArticulosConfiguracion", new object[] {
                        IdClienteSydeRel,
                        sCodigo,
                        bFamilia,
                        sSeccionId,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTpvArticulosConfiguracion(System.IAsyncResult asyncResult, out string sMsg) {
            // Any exception from the remote call surfaces here, not in the callback passed to
            // Begin, unless that callback itself calls this method.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvCrm", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTpvCrm(int IdClienteSydeRel, string sPregunta, string sRespuesta, ref string sMsg) {
            // Four values are sent in signature order; the ref sMsg contributes its current value
            // as the last input.
            object[] results = this.Invoke("ObtenerTpvCrm", new object[] {
                        IdClienteSydeRel,
                        sPregunta,
                        sRespuesta,
                        sMsg});
            // Example: calling with sMsg = "abc" and receiving { ds, "xyz" } leaves the caller's
            // sMsg as "xyz" and returns ds.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTpvCrmAsync(int IdClienteSydeRel, string sPregunta, string sRespuesta, string sMsg) {
            // Shortcut that forwards with userState null.
            this.ObtenerTpvCrmAsync(IdClienteSydeRel, sPregunta, sRespuesta, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTpvCrmAsync(int IdClienteSydeRel, string sPregunta, string sRespuesta, string sMsg, object userState) {
            // Lazily creates and caches the completion delegate for ObtenerTpvCrm.
            if ((this.ObtenerTpvCrmOperationCompleted == null)) {
                this.ObtenerTpvCrmOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTpvCrmOperationCompleted);
            }
            // Unlike the blocking call, sMsg here is a plain value: the caller's variable is never
            // changed, and the service's reply for it sits in the completion Results.
            this.InvokeAsync("ObtenerTpvCrm", new object[] {
                        IdClienteSydeRel,
                        sPregunta,
                        sRespuesta,
                        sMsg}, this.ObtenerTpvCrmOperationCompleted, userState);
        }
        
        /// <summary>
        /// Called when an ObtenerTpvCrmAsync request ends, including on error or cancellation. It
        /// only converts the base arguments into ObtenerTpvCrmCompletedEventArgs.
        /// </summary>
        private void OnObtenerTpvCrmOperationCompleted(object arg) {
            if ((this.ObtenerTpvCrmCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTpvCrmCompleted(this, new ObtenerTpvCrmCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTpvCrm(int IdClienteSydeRel, string sPregunta, string sRespuesta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Returns immediately with an IAsyncResult; pass it to EndObtenerTpvCrm to get the
            // DataSet and the returned sMsg.
            return this.BeginInvoke("ObtenerTpvCrm", new object[] {
                        IdClienteSydeRel,
                        sPregunta,
                        sRespuesta,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTpvCrm(System.IAsyncResult asyncResult, out string sMsg) {
            // Waits on the pending call if needed and returns the raw array, whose two entries are
            // unpacked below.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerEscandallos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerEscandallos(int IdClienteSydeRel, string sCodigoDeArticulo, string sArticuloAlQueCompone, ref string sMsg) {
            // Sends sCodigoDeArticulo and sArticuloAlQueCompone between IdClienteSydeRel and sMsg.
            // This method does nothing with them but send them, so any meaning they carry is
            // applied by the service.
            object[] results = this.Invoke("ObtenerEscandallos", new object[] {
                        IdClienteSydeRel,
                        sCodigoDeArticulo,
                        sArticuloAlQueCompone,
                        sMsg});
            // Assigned before the return, so the ref sMsg is set on every call that gets a
            // response, even when results[0] is null.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerEscandallosAsync(int IdClienteSydeRel, string sCodigoDeArticulo, string sArticuloAlQueCompone, string sMsg) {
            // Overload without userState; it forwards null.
            this.ObtenerEscandallosAsync(IdClienteSydeRel, sCodigoDeArticulo, sArticuloAlQueCompone, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerEscandallosAsync(int IdClienteSydeRel, string sCodigoDeArticulo, string sArticuloAlQueCompone, string sMsg, object userState) {
            // Cached delegate for ObtenerEscandallos completions, built once per instance.
            if ((this.ObtenerEscandallosOperationCompleted == null)) {
                this.ObtenerEscandallosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerEscandallosOperationCompleted);
            }
            // Requests made this way report back only through ObtenerEscandallosCompleted. When
            // several are pending, distinct userState values are what tell their results apart.
            this.InvokeAsync("ObtenerEscandallos", new object[] {
                        IdClienteSydeRel,
                        sCodigoDeArticulo,
                        sArticuloAlQueCompone,
                        sMsg}, this.ObtenerEscandallosOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the completion; the null check stops a call that has no handler from throwing.
        /// </summary>
        private void OnObtenerEscandallosOperationCompleted(object arg) {
            if ((this.ObtenerEscandallosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerEscandallosCompleted(this, new ObtenerEscandallosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerEscandallos(int IdClienteSydeRel, string sCodigoDeArticulo, string sArticuloAlQueCompone, string sMsg, System.AsyncCallback callback, object asyncState) {
            // The callback runs without the synchronization-context marshalling that
            // ObtenerEscandallosAsync uses, so UI code reached from it must marshal on its own.
            return this.BeginInvoke("ObtenerEscandallos", new object[] {
                        IdClienteSydeRel,
                        sCodigoDeArticulo,
                        sArticuloAlQueCompone,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerEscandallos(System.IAsyncResult asyncResult, out string sMsg) {
            // Ends the call started by BeginObtenerEscandallos and rethrows any fault it hit.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvParametros", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTpvParametros(int IdClienteSydeRel, string sAmbito, string sSeccion, string sClave, ref string sMsg) {
            // Sends five inputs in order: IdClienteSydeRel, sAmbito, sSeccion, sClave and sMsg.
            // The three middle strings are passed through untouched.
            object[] results = this.Invoke("ObtenerTpvParametros", new object[] {
                        IdClienteSydeRel,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg});
            // Index 1 of the response is the returned sMsg; index 0 is the DataSet.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTpvParametrosAsync(int IdClienteSydeRel, string sAmbito, string sSeccion, string sClave, string sMsg) {
            // Forwards with a null userState.
            this.ObtenerTpvParametrosAsync(IdClienteSydeRel, sAmbito, sSeccion, sClave, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTpvParametrosAsync(int IdClienteSydeRel, string sAmbito, string sSeccion, string sClave, string sMsg, object userState) {
            // Created on the first ObtenerTpvParametrosAsync call and reused afterwards.
            if ((this.ObtenerTpvParametrosOperationCompleted == null)) {
                this.ObtenerTpvParametrosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTpvParametrosOperationCompleted);
            }
            // The argument order mirrors the blocking ObtenerTpvParametros, and the call returns
            // before any response.
            this.InvokeAsync("ObtenerTpvParametros", new object[] {
                        IdClienteSydeRel,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg}, this.ObtenerTpvParametrosOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards completion to ObtenerTpvParametrosCompleted when a handler is attached.
        /// </summary>
        private void OnObtenerTpvParametrosOperationCompleted(object arg) {
            if ((this.ObtenerTpvParametrosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTpvParametrosCompleted(this, new ObtenerTpvParametrosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTpvParametros(int IdClienteSydeRel, string sAmbito, string sSeccion, string sClave, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Non-blocking start; EndObtenerTpvParametros must receive the IAsyncResult returned
            // here.
            return this.BeginInvoke("ObtenerTpvParametros", new object[] {
                        IdClienteSydeRel,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTpvParametros(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until that call completes and rethrows its error, if any.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvParametrosAlternativos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTpvParametrosAlternativos(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string sAmbito, string sSeccion, string sClave, ref string sMsg) {
            // Sends seven positional inputs: IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja,
            // sAmbito, sSeccion, sClave and sMsg. Unlike ObtenerTpvParametros, two ints sit before
            // the three strings, so the two operations' arrays are not interchangeable.
            object[] results = this.Invoke("ObtenerTpvParametrosAlternativos", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg});
            // Same unpacking as every blocking method here: the DataSet from index 0, sMsg from
            // index 1.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTpvParametrosAlternativosAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string sAmbito, string sSeccion, string sClave, string sMsg) {
            // Forwards with a null userState to the eight-argument overload.
            this.ObtenerTpvParametrosAlternativosAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, sAmbito, sSeccion, sClave, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTpvParametrosAlternativosAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string sAmbito, string sSeccion, string sClave, string sMsg, object userState) {
            // Completion delegate for this operation, built once and reused.
            if ((this.ObtenerTpvParametrosAlternativosOperationCompleted == null)) {
                this.ObtenerTpvParametrosAlternativosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTpvParametrosAlternativosOperationCompleted);
            }
            // Values go in the same seven-slot order as in the blocking call. sMsg is sent, but
            // the caller's variable is left as is.
            this.InvokeAsync("ObtenerTpvParametrosAlternativos", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg}, this.ObtenerTpvParametrosAlternativosOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the base completion data in ObtenerTpvParametrosAlternativosCompletedEventArgs and
        /// raises the event; without subscribers the outcome is lost.
        /// </summary>
        private void OnObtenerTpvParametrosAlternativosOperationCompleted(object arg) {
            if ((this.ObtenerTpvParametrosAlternativosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTpvParametrosAlternativosCompleted(this, new ObtenerTpvParametrosAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTpvParametrosAlternativos(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string sAmbito, string sSeccion, string sClave, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Begin half of the pair: it sends the same seven values, and asyncState is carried on
            // the returned IAsyncResult.
            return this.BeginInvoke("ObtenerTpvParametrosAlternativos", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sAmbito,
                        sSeccion,
                        sClave,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTpvParametrosAlternativos(System.IAsyncResult asyncResult, out string sMsg) {
            // Completes the Begin call; a fault raised during the request is thrown from here.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvPermisosVendedores", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerTpvPermisosVendedores(int IdClienteSydeRel, int iVendedor, string sTPVTareaID, ref string sMsg) {
            // iVendedor is an int and sTPVTareaID a string, sent in that order after
            // IdClienteSydeRel.
            object[] results = this.Invoke("ObtenerTpvPermisosVendedores", new object[] {
                        IdClienteSydeRel,
                        iVendedor,
                        sTPVTareaID,
                        sMsg});
            // The ref sMsg receives the service's value from index 1, and the DataSet is returned
            // from index 0.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerTpvPermisosVendedoresAsync(int IdClienteSydeRel, int iVendedor, string sTPVTareaID, string sMsg) {
            // Forwards with a null userState.
            this.ObtenerTpvPermisosVendedoresAsync(IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerTpvPermisosVendedoresAsync(int IdClienteSydeRel, int iVendedor, string sTPVTareaID, string sMsg, object userState) {
            // Lazily builds the delegate that routes ObtenerTpvPermisosVendedores completions.
            if ((this.ObtenerTpvPermisosVendedoresOperationCompleted == null)) {
                this.ObtenerTpvPermisosVendedoresOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTpvPermisosVendedoresOperationCompleted);
            }
            // Starts the request and returns; results come only through
            // ObtenerTpvPermisosVendedoresCompleted.
            this.InvokeAsync("ObtenerTpvPermisosVendedores", new object[] {
                        IdClienteSydeRel,
                        iVendedor,
                        sTPVTareaID,
                        sMsg}, this.ObtenerTpvPermisosVendedoresOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts the base completion arguments and raises ObtenerTpvPermisosVendedoresCompleted
        /// when a handler is attached.
        /// </summary>
        private void OnObtenerTpvPermisosVendedoresOperationCompleted(object arg) {
            if ((this.ObtenerTpvPermisosVendedoresCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTpvPermisosVendedoresCompleted(this, new ObtenerTpvPermisosVendedoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerTpvPermisosVendedores(int IdClienteSydeRel, int iVendedor, string sTPVTareaID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Non-blocking start; the returned IAsyncResult is the token
            // EndObtenerTpvPermisosVendedores needs.
            return this.BeginInvoke("ObtenerTpvPermisosVendedores", new object[] {
                        IdClienteSydeRel,
                        iVendedor,
                        sTPVTareaID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerTpvPermisosVendedores(System.IAsyncResult asyncResult, out string sMsg) {
            // Waits for and finishes the call, rethrowing any error from it.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosTienda", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerArticulosTienda(int IdClienteSydeRel, int iTienda, string sArticulo, ref string sMsg) {
            // Sends IdClienteSydeRel, iTienda, sArticulo and sMsg in that order, with iTienda as
            // an int and sArticulo as a string.
            object[] results = this.Invoke("ObtenerArticulosTienda", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        sArticulo,
                        sMsg});
            // As in the other blocking calls, sMsg is refreshed from index 1 before the DataSet at
            // index 0 is returned.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerArticulosTiendaAsync(int IdClienteSydeRel, int iTienda, string sArticulo, string sMsg) {
            // Forwards with a null userState.
            this.ObtenerArticulosTiendaAsync(IdClienteSydeRel, iTienda, sArticulo, sMsg, null);
        }
        
        /// <remarks/>
        public void ObtenerArticulosTiendaAsync(int IdClienteSydeRel, int iTienda, string sArticulo, string sMsg, object userState) {
            // The completion delegate is created on first use and reused for later
            // ObtenerArticulosTiendaAsync calls.
            if ((this.ObtenerArticulosTiendaOperationCompleted == null)) {
                this.ObtenerArticulosTiendaOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerArticulosTiendaOperationCompleted);
            }
            // Sends the same four values as the blocking call; the response surfaces later through
            // ObtenerArticulosTiendaCompleted.
            this.InvokeAsync("ObtenerArticulosTienda", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        sArticulo,
                        sMsg}, this.ObtenerArticulosTiendaOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ObtenerArticulosTiendaCompleted with the wrapped results when there is a
        /// subscriber; otherwise the outcome is dropped.
        /// </summary>
        private void OnObtenerArticulosTiendaOperationCompleted(object arg) {
            if ((this.ObtenerArticulosTiendaCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerArticulosTiendaCompleted(this, new ObtenerArticulosTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerArticulosTienda(int IdClienteSydeRel, int iTienda, string sArticulo, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Begin half of ObtenerArticulosTienda; the returned IAsyncResult must be handed to
            // EndObtenerArticulosTienda.
            return this.BeginInvoke("ObtenerArticulosTienda", new object[] {
                        IdClienteSydeRel,
                        iTienda,
                        sArticulo,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerArticulosTienda(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until done and rethrows any fault from the remote call.
            object[] results = this.EndInvoke(asyncResult);
            // The out sMsg takes the service's value, and the DataSet at index 0 is returned next.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
    }
}
