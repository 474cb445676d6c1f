#pragma warning disable 1591

namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.Data;
    
    
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public System.IAsyncResult BeginResumenVentas(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Starts ResumenVentas without blocking and returns the handle that EndResumenVentas
            // needs. sFechas and sMsg are only sent here, and their replies come back from the End
            // call. The name string must match a method of this class that carries a
            // SoapDocumentMethodAttribute, because the protocol finds the serialization details by
            // that name.
            return this.BeginInvoke("ResumenVentas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        iPeriodo,
                        sFechas,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndResumenVentas(System.IAsyncResult asyncResult, out string sFechas, out string sMsg) {
            // EndInvoke waits if the call has not finished yet. It throws here when the call
            // failed, for example with a SoapException for an error response, so the out strings
            // stay unassigned only in that throwing case.
            object[] results = this.EndInvoke(asyncResult);
            // The reply for ResumenVentas is laid out as {DataSet, sFechas, sMsg}. sFechas is
            // therefore read from index 1 and sMsg from index 2, following the order of the
            // operation's ref parameters.
            sFechas = ((string)(results[1]));
            sMsg = ((string)(results[2]));
            // The DataSet sits at slot 0, the place the protocol reserves for the operation's
            // return value.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ResumenVentasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg) {
            // Forwards with a null userState, so the completed event for this call carries a null
            // UserState and cannot be told apart from other null-state calls by that value.
            this.ResumenVentasAsync(IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg, null);
        }
        
        /// <remarks/>
        public void ResumenVentasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg, object userState) {
            // The callback delegate is built on the first call only. Later calls on the same proxy
            // reuse it, so every ResumenVentas completion goes through
            // OnResumenVentasOperationCompleted.
            if ((this.ResumenVentasOperationCompleted == null)) {
                this.ResumenVentasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnResumenVentasOperationCompleted);
            }
            // InvokeAsync returns at once. The outcome arrives later as an
            // InvokeCompletedEventArgs handed to the stored callback. The sFechas and sMsg passed
            // here are request values only, and their replies appear in the event's Results.
            this.InvokeAsync("ResumenVentas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        iPeriodo,
                        sFechas,
                        sMsg}, this.ResumenVentasOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the generic completion object from the base class into the operation-specific
        /// event args before raising ResumenVentasCompleted.
        /// </summary>
        private void OnResumenVentasOperationCompleted(object arg) {
            // When ResumenVentasCompleted holds no delegate the completion is dropped, together with any Error it
            // carries.
            if ((this.ResumenVentasCompleted != null)) {
                // The cast holds because InvokeAsync hands its SendOrPostCallback an
                // InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is forwarded unchanged with the same {DataSet, sFechas, sMsg} layout
                // that EndResumenVentas reads. A failed call arrives as a non-null Error instead
                // of an exception.
                this.ResumenVentasCompleted(this, new ResumenVentasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UltimasVentas", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet UltimasVentas(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // With the Wrapped literal style, the C# parameter names become the XML element names
            // of the request. Renaming IdClienteSydeRel, strUsuario, strSessionID or sMsg
            // changes what the server receives, even though the C# still compiles.
            object[] results = this.Invoke("UltimasVentas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // Because sMsg is ref, its incoming value is sent to the server and is then replaced
            // by the reply at index 1, the only ref string of this operation.
            sMsg = ((string)(results[1]));
            // If Invoke throws, this line and the one above never run, so the caller's sMsg keeps
            // the value it passed in.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginUltimasVentas(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Mirrors the UltimasVentas request array, so the four values go out in the same order
            // as in the blocking call.
            return this.BeginInvoke("UltimasVentas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndUltimasVentas(System.IAsyncResult asyncResult, out string sMsg) {
            // Must receive the IAsyncResult returned by BeginUltimasVentas for this same proxy.
            // Any error from the call is raised here rather than in Begin.
            object[] results = this.EndInvoke(asyncResult);
            // With a single ref string, the reply is {DataSet, sMsg}, so sMsg is read from index
            // 1.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void UltimasVentasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Same as the overload below with a null userState.
            this.UltimasVentasAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void UltimasVentasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // After the first call, the null check fails and the existing delegate is reused.
            if ((this.UltimasVentasOperationCompleted == null)) {
                this.UltimasVentasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUltimasVentasOperationCompleted);
            }
            // The request array is identical to the blocking UltimasVentas call. Only the delivery
            // of the result differs.
            this.InvokeAsync("UltimasVentas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.UltimasVentasOperationCompleted, userState);
        }
        
        /// <summary>
        /// Repackages the completion for subscribers of UltimasVentasCompleted.
        /// </summary>
        private void OnUltimasVentasOperationCompleted(object arg) {
            // Completions are discarded while UltimasVentasCompleted is null.
            if ((this.UltimasVentasCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The Results array passed on keeps the {DataSet, sMsg} layout, so index 1 holds
                // the returned sMsg.
                this.UltimasVentasCompleted(this, new UltimasVentasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VentasPorFamilias", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet VentasPorFamilias(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, ref string sFechas, ref string sMsg) {
            // Sends six values in the order Id, user, session, iPeriodo, sFechas, sMsg. Both
            // strings are ref, so each is sent and then returned.
            object[] results = this.Invoke("VentasPorFamilias", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        iPeriodo,
                        sFechas,
                        sMsg});
            // As an example, a reply of {ds, "f", "m"} sets sFechas to "f" from index 1 and sMsg
            // to "m" from index 2. Reordering the two ref parameters would swap these indices.
            sFechas = ((string)(results[1]));
            sMsg = ((string)(results[2]));
            // Slot 0 always carries the return value, whatever the number of ref strings.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginVentasPorFamilias(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg, System.AsyncCallback callback, object asyncState) {
            // iPeriodo travels only in the request, and no reply slot corresponds to it.
            return this.BeginInvoke("VentasPorFamilias", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        iPeriodo,
                        sFechas,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndVentasPorFamilias(System.IAsyncResult asyncResult, out string sFechas, out string sMsg) {
            // Uses the same three-slot layout as the blocking VentasPorFamilias, with sFechas at 1
            // and sMsg at 2.
            object[] results = this.EndInvoke(asyncResult);
            sFechas = ((string)(results[1]));
            sMsg = ((string)(results[2]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void VentasPorFamiliasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg) {
            // Passes a null userState to the full overload.
            this.VentasPorFamiliasAsync(IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg, null);
        }
        
        /// <remarks/>
        public void VentasPorFamiliasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, int iPeriodo, string sFechas, string sMsg, object userState) {
            // The callback is created once per proxy instance.
            if ((this.VentasPorFamiliasOperationCompleted == null)) {
                this.VentasPorFamiliasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnVentasPorFamiliasOperationCompleted);
            }
            // The Results later given to the completed event hold the DataSet, sFechas and sMsg in
            // that order.
            this.InvokeAsync("VentasPorFamilias", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        iPeriodo,
                        sFechas,
                        sMsg}, this.VentasPorFamiliasOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the completion into the typed args for VentasPorFamiliasCompleted.
        /// </summary>
        private void OnVentasPorFamiliasOperationCompleted(object arg) {
            // Nothing is raised while VentasPorFamiliasCompleted is null.
            if ((this.VentasPorFamiliasCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error, Cancelled and UserState are copied from the base args as they are.
                this.VentasPorFamiliasCompleted(this, new VentasPorFamiliasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SituacionActualTiendas", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet SituacionActualTiendas(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // The request uses the common four-value shape of Id, user, session and sMsg.
            object[] results = this.Invoke("SituacionActualTiendas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // The reply has two slots, and sMsg is the second.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginSituacionActualTiendas(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Sends the same four values as the blocking SituacionActualTiendas call.
            return this.BeginInvoke("SituacionActualTiendas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndSituacionActualTiendas(System.IAsyncResult asyncResult, out string sMsg) {
            // A failed call surfaces as an exception from EndInvoke here.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void SituacionActualTiendasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Delegates with a null userState.
            this.SituacionActualTiendasAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void SituacionActualTiendasAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // The delegate is built lazily and stays in the field for later calls.
            if ((this.SituacionActualTiendasOperationCompleted == null)) {
                this.SituacionActualTiendasOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSituacionActualTiendasOperationCompleted);
            }
            // Completion is reported through SituacionActualTiendasOperationCompleted, not through
            // a return value.
            this.InvokeAsync("SituacionActualTiendas", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.SituacionActualTiendasOperationCompleted, userState);
        }
        
        private void OnSituacionActualTiendasOperationCompleted(object arg) {
            // Nothing is raised while SituacionActualTiendasCompleted is null.
            if ((this.SituacionActualTiendasCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the reply array {DataSet, sMsg} without reading it.
                this.SituacionActualTiendasCompleted(this, new SituacionActualTiendasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VentasPorMeses", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet VentasPorMeses(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // The request shape matches the other four-value operations.
            object[] results = this.Invoke("VentasPorMeses", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // sMsg is taken from index 1 and the DataSet from index 0.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginVentasPorMeses(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // The handle returned here must later go to EndVentasPorMeses.
            return this.BeginInvoke("VentasPorMeses", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndVentasPorMeses(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until VentasPorMeses finishes if it is still running.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void VentasPorMesesAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Uses a null userState.
            this.VentasPorMesesAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void VentasPorMesesAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // On the first call, binds the field to OnVentasPorMesesOperationCompleted.
            if ((this.VentasPorMesesOperationCompleted == null)) {
                this.VentasPorMesesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnVentasPorMesesOperationCompleted);
            }
            // The sMsg given here is sent only, and its reply is found in the completed event's
            // Results.
            this.InvokeAsync("VentasPorMeses", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.VentasPorMesesOperationCompleted, userState);
        }
        
        private void OnVentasPorMesesOperationCompleted(object arg) {
            // Nothing is raised while VentasPorMesesCompleted is null.
            if ((this.VentasPorMesesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // A cancelled call still raises the event, with Cancelled set.
                this.VentasPorMesesCompleted(this, new VentasPorMesesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PedidosPendientes", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet PedidosPendientes(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // The PedidosPendientes request carries Id, user, session and sMsg.
            object[] results = this.Invoke("PedidosPendientes", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // Only one ref string exists, so the reply is {DataSet, sMsg}.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginPedidosPendientes(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Starts PedidosPendientes and returns at once.
            return this.BeginInvoke("PedidosPendientes", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndPedidosPendientes(System.IAsyncResult asyncResult, out string sMsg) {
            // Reads the same two-slot reply as the blocking call.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void PedidosPendientesAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Forwards with a null userState.
            this.PedidosPendientesAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void PedidosPendientesAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // Each proxy instance keeps its own callback field, which is created once.
            if ((this.PedidosPendientesOperationCompleted == null)) {
                this.PedidosPendientesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPedidosPendientesOperationCompleted);
            }
            // The outcome arrives through the stored callback.
            this.InvokeAsync("PedidosPendientes", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.PedidosPendientesOperationCompleted, userState);
        }
        
        private void OnPedidosPendientesOperationCompleted(object arg) {
            // Nothing is raised while PedidosPendientesCompleted is null.
            if ((this.PedidosPendientesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The reply is passed on to PedidosPendientesCompleted unchanged.
                this.PedidosPendientesCompleted(this, new PedidosPendientesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FichaArticuloStock", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet FichaArticuloStock(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // FichaArticuloStock uses the same four-value request as the other single-string
            // operations.
            object[] results = this.Invoke("FichaArticuloStock", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // The reply at index 1 replaces the caller's sMsg.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginFichaArticuloStock(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // The request array matches the blocking call.
            return this.BeginInvoke("FichaArticuloStock", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndFichaArticuloStock(System.IAsyncResult asyncResult, out string sMsg) {
            // Rethrows any call failure before the casts run.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void FichaArticuloStockAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Uses a null userState.
            this.FichaArticuloStockAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void FichaArticuloStockAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // The callback is created only when the field is still null.
            if ((this.FichaArticuloStockOperationCompleted == null)) {
                this.FichaArticuloStockOperationCompleted = new System.Threading.SendOrPostCallback(this.OnFichaArticuloStockOperationCompleted);
            }
            // The results are delivered later through FichaArticuloStockCompleted.
            this.InvokeAsync("FichaArticuloStock", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.FichaArticuloStockOperationCompleted, userState);
        }
        
        private void OnFichaArticuloStockOperationCompleted(object arg) {
            // Nothing is raised while FichaArticuloStockCompleted is null.
            if ((this.FichaArticuloStockCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the {DataSet, sMsg} layout.
                this.FichaArticuloStockCompleted(this, new FichaArticuloStockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Buscar", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet Buscar(long IdClienteSydeRel, string strUsuario, string strSessionID, string strBuscar, ref string sMsg) {
            // strBuscar goes between the session and sMsg in the request. It is input only, so it
            // has no reply slot.
            object[] results = this.Invoke("Buscar", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strBuscar,
                        sMsg});
            // Although five values are sent, the reply holds only {DataSet, sMsg}, so sMsg is
            // still at index 1.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginBuscar(long IdClienteSydeRel, string strUsuario, string strSessionID, string strBuscar, string sMsg, System.AsyncCallback callback, object asyncState) {
            // strBuscar is placed fourth, the same as in the blocking Buscar.
            return this.BeginInvoke("Buscar", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strBuscar,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndBuscar(System.IAsyncResult asyncResult, out string sMsg) {
            // The reply layout is {DataSet, sMsg}, and the search text does not come back.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void BuscarAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string strBuscar, string sMsg) {
            // Passes a null userState.
            this.BuscarAsync(IdClienteSydeRel, strUsuario, strSessionID, strBuscar, sMsg, null);
        }
        
        /// <remarks/>
        public void BuscarAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string strBuscar, string sMsg, object userState) {
            // The delegate is reused after the first BuscarAsync.
            if ((this.BuscarOperationCompleted == null)) {
                this.BuscarOperationCompleted = new System.Threading.SendOrPostCallback(this.OnBuscarOperationCompleted);
            }
            // The five request values follow the same order as Buscar.
            this.InvokeAsync("Buscar", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strBuscar,
                        sMsg}, this.BuscarOperationCompleted, userState);
        }
        
        private void OnBuscarOperationCompleted(object arg) {
            // Nothing is raised while BuscarCompleted is null.
            if ((this.BuscarCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args receive the two-slot Results of Buscar.
                this.BuscarCompleted(this, new BuscarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarMensajeSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EnviarMensajeSydeRel(long IdClienteSydeRel, string strUsuario, string strSessionID, string strMensaje, int iTienda, ref string sMsg) {
            // strMensaje and iTienda are sent as plain inputs after the session, and only sMsg
            // travels both ways.
            object[] results = this.Invoke("EnviarMensajeSydeRel", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strMensaje,
                        iTienda,
                        sMsg});
            // With a bool return, the reply is {bool, sMsg}, and sMsg is still at index 1.
            sMsg = ((string)(results[1]));
            // Unboxes slot 0 into a bool.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginEnviarMensajeSydeRel(long IdClienteSydeRel, string strUsuario, string strSessionID, string strMensaje, int iTienda, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Sends six values in the same order as EnviarMensajeSydeRel.
            return this.BeginInvoke("EnviarMensajeSydeRel", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strMensaje,
                        iTienda,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndEnviarMensajeSydeRel(System.IAsyncResult asyncResult, out string sMsg) {
            // Returns the unboxed bool from slot 0 and sMsg from slot 1.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void EnviarMensajeSydeRelAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string strMensaje, int iTienda, string sMsg) {
            // Forwards with a null userState.
            this.EnviarMensajeSydeRelAsync(IdClienteSydeRel, strUsuario, strSessionID, strMensaje, iTienda, sMsg, null);
        }
        
        /// <remarks/>
        public void EnviarMensajeSydeRelAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string strMensaje, int iTienda, string sMsg, object userState) {
            // The callback field is filled only on first use.
            if ((this.EnviarMensajeSydeRelOperationCompleted == null)) {
                this.EnviarMensajeSydeRelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEnviarMensajeSydeRelOperationCompleted);
            }
            // strMensaje and iTienda are included in the request array here as well.
            this.InvokeAsync("EnviarMensajeSydeRel", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        strMensaje,
                        iTienda,
                        sMsg}, this.EnviarMensajeSydeRelOperationCompleted, userState);
        }
        
        private void OnEnviarMensajeSydeRelOperationCompleted(object arg) {
            // Nothing is raised while EnviarMensajeSydeRelCompleted is null.
            if ((this.EnviarMensajeSydeRelCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results carries {bool, sMsg} to the typed event args.
                this.EnviarMensajeSydeRelCompleted(this, new EnviarMensajeSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MisDatos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet MisDatos(long IdClienteSydeRel, string strUsuario, string strSessionID, ref string sMsg) {
            // MisDatos sends the common four-value request.
            object[] results = this.Invoke("MisDatos", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg});
            // sMsg comes back at index 1.
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginMisDatos(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Same request order as MisDatos.
            return this.BeginInvoke("MisDatos", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndMisDatos(System.IAsyncResult asyncResult, out string sMsg) {
            // Waits for and unpacks the reply, which is laid out as {DataSet, sMsg}.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void MisDatosAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg) {
            // Uses a null userState.
            this.MisDatosAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void MisDatosAsync(long IdClienteSydeRel, string strUsuario, string strSessionID, string sMsg, object userState) {
            // The callback is created lazily per proxy.
            if ((this.MisDatosOperationCompleted == null)) {
                this.MisDatosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnMisDatosOperationCompleted);
            }
            // The reply arrives through MisDatosCompleted.
            this.InvokeAsync("MisDatos", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        strSessionID,
                        sMsg}, this.MisDatosOperationCompleted, userState);
        }
        
        private void OnMisDatosOperationCompleted(object arg) {
            // Nothing is raised while MisDatosCompleted is null.
            if ((this.MisDatosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on with the DataSet at 0 and sMsg at 1.
                this.MisDatosCompleted(this, new MisDatosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarPasswordPorMail", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EnviarPasswordPorMail(string strUsuario, string strSessionID, ref string sMsg) {
            // This operation sends no IdClienteSydeRel. The array starts at strUsuario, so its
            // positions differ from every other call in this class.
            object[] results = this.Invoke("EnviarPasswordPorMail", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg});
            // The reply is {bool, sMsg}, so the missing Id changes only the request side and not
            // these indices.
            sMsg = ((string)(results[1]));
            // Unboxes the bool reply from slot 0.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginEnviarPasswordPorMail(string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Three request values, without the Id, matching the blocking call.
            return this.BeginInvoke("EnviarPasswordPorMail", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndEnviarPasswordPorMail(System.IAsyncResult asyncResult, out string sMsg) {
            // Unpacks the same two-slot reply.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void EnviarPasswordPorMailAsync(string strUsuario, string strSessionID, string sMsg) {
            // Forwards with a null userState.
            this.EnviarPasswordPorMailAsync(strUsuario, strSessionID, sMsg, null);
        }
        
        /// <remarks/>
        public void EnviarPasswordPorMailAsync(string strUsuario, string strSessionID, string sMsg, object userState) {
            // The field is set on the first EnviarPasswordPorMailAsync and reused afterwards.
            if ((this.EnviarPasswordPorMailOperationCompleted == null)) {
                this.EnviarPasswordPorMailOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEnviarPasswordPorMailOperationCompleted);
            }
            // The request array omits the Id, the same as the blocking call.
            this.InvokeAsync("EnviarPasswordPorMail", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg}, this.EnviarPasswordPorMailOperationCompleted, userState);
        }
        
        private void OnEnviarPasswordPorMailOperationCompleted(object arg) {
            // Nothing is raised while EnviarPasswordPorMailCompleted is null.
            if ((this.EnviarPasswordPorMailCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results carries {bool, sMsg}.
                this.EnviarPasswordPorMailCompleted(this, new EnviarPasswordPorMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Banner", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet Banner(long IdClienteSydeRel, string strUsuario, ref string sMsg) {
            // Banner sends no session value, so the request is {IdClienteSydeRel, strUsuario,
            // sMsg}, with sMsg third.
            object[] results = this.Invoke("Banner", new object[] {
                        IdClienteSydeRel,
                        strUsuario,
                        sMsg});
            // The reply is {DataSet, sMsg}, so sMsg is at index 1.
            sMsg = ((string)(results[1]));
            // Returns the DataSet from slot 0.
            return ((System.Data.DataSet)(results[0]));
        }
    }
}

#pragma warning restore 1591
