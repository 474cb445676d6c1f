/*
 * Client-side SOAP proxy methods for a set of remote pedido, presupuesto and factura operations.
 * Most operations come in three shapes: a blocking call, a Begin/End pair, and an event-based
 * ...Async pair. Each shape packs its arguments into an object array in the order the service
 * expects and passes it to the SoapHttpClientProtocol base through Invoke, BeginInvoke/EndInvoke
 * or InvokeAsync. The reply comes back as an object array whose slot 0 is the return value,
 * followed by the ref or out values in declaration order. The event-based shape keeps one lazily
 * created callback field per operation, and that field routes the finished call to the matching
 * ...Completed event.
 */
namespace WebAdmin {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    using System.Data;
    
    
    public partial class VgeServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public System.IAsyncResult BeginInsertFacturaCliente(int IdClienteSydeRel, System.Data.DataSet dsFactura, long NumeroDeFacturaCentral, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Starts InsertFacturaCliente without blocking. The IAsyncResult returned here must
            // later be handed to EndInsertFacturaCliente to collect the reply. The current
            // NumeroDeFacturaCentral and sMensajeError are sent as request values even though the
            // service sends both back.
            return this.BeginInvoke("InsertFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        dsFactura,
                        NumeroDeFacturaCentral,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndInsertFacturaCliente(System.IAsyncResult asyncResult, out long NumeroDeFacturaCentral, out string sMensajeError) {
            // EndInvoke waits for the call to finish if it has not yet, and rethrows any failure
            // of the call, so the slot reads below only run on a completed response.
            object[] results = this.EndInvoke(asyncResult);
            // Slot 0 holds the bool result and the out values follow in declaration order: slot 1
            // is NumeroDeFacturaCentral and slot 2 is sMensajeError. Unboxing with (long) throws
            // if slot 1 holds null.
            NumeroDeFacturaCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            // The return value is read last, so both out parameters are assigned before control
            // returns, as C# requires on the normal path.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void InsertFacturaClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsFactura, long NumeroDeFacturaCentral, string sMensajeError) {
            // Convenience overload that passes a null userState, so completions of calls started
            // through it cannot be told apart by their UserState.
            this.InsertFacturaClienteAsync(IdClienteSydeRel, dsFactura, NumeroDeFacturaCentral, sMensajeError, null);
        }
        
        /// <remarks/>
        public void InsertFacturaClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsFactura, long NumeroDeFacturaCentral, string sMensajeError, object userState) {
            // The SendOrPostCallback is built on first use and kept in a field, so later calls
            // reuse the same delegate instead of allocating a new one each time.
            if ((this.InsertFacturaClienteOperationCompleted == null)) {
                this.InsertFacturaClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertFacturaClienteOperationCompleted);
            }
            // InvokeAsync returns at once. When the reply or an error arrives, the base class
            // calls InsertFacturaClienteOperationCompleted with an InvokeCompletedEventArgs
            // carrying the results, the error, the cancel flag and the userState.
            this.InvokeAsync("InsertFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        dsFactura,
                        NumeroDeFacturaCentral,
                        sMensajeError}, this.InsertFacturaClienteOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion bridge between the base class and subscribers. If nothing is attached to
        /// InsertFacturaClienteCompleted, the reply is dropped without notice. Otherwise the
        /// generic arguments are rewrapped in the operation-specific event args type.
        /// </summary>
        private void OnInsertFacturaClienteOperationCompleted(object arg) {
            if ((this.InsertFacturaClienteCompleted != null)) {
                // InvokeAsync posts an InvokeCompletedEventArgs as the callback argument, which is
                // why this cast from object is needed before its fields can be read.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw results array is passed on unchanged, so the event args type depends on
                // the same slot layout that EndInsertFacturaClienteuses (slot 0 result, slot 1
                // number, slot 2 message).
                this.InsertFacturaClienteCompleted(this, new InsertFacturaClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarPedidoCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet CargarPedidoCliente(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            // Blocking call that holds the thread for the whole HTTP round trip. A SOAP fault from
            // the service surfaces as an exception from Invoke rather than as a return value. The
            // record is identified by IdClienteSydeRel, Año, Serie and Numero, sent in that order.
            object[] results = this.Invoke("CargarPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero});
            // This operation has no ref or out values, so slot 0 is the whole answer. A null
            // DataSet in the reply passes through the cast unchanged.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginCargarPedidoCliente(int IdClienteSydeRel, long Año, string Serie, long Numero, System.AsyncCallback callback, object asyncState) {
            // The argument order must match CargarPedidoCliente's parameters: IdClienteSydeRel,
            // Año, Serie, Numero.
            return this.BeginInvoke("CargarPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndCargarPedidoCliente(System.IAsyncResult asyncResult) {
            // Same single-slot reply as the blocking CargarPedidoCliente. Any error from the call
            // is rethrown by EndInvoke before this read.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void CargarPedidoClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            // Delegates to the five-argument overload with a null userState.
            this.CargarPedidoClienteAsync(IdClienteSydeRel, Año, Serie, Numero, null);
        }
        
        /// <remarks/>
        public void CargarPedidoClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero, object userState) {
            // Lazily creates the shared completion delegate, as every ...Async method in this
            // class does for its own operation.
            if ((this.CargarPedidoClienteOperationCompleted == null)) {
                this.CargarPedidoClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCargarPedidoClienteOperationCompleted);
            }
            // Uses the same argument order as the blocking and Begin forms. A change to the
            // service signature must be applied to all of them together.
            this.InvokeAsync("CargarPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, this.CargarPedidoClienteOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished call to CargarPedidoClienteCompleted only when a handler is
        /// attached. Results, error, cancel flag and userState are copied into the typed args in
        /// the same order as the other bridges.
        /// </summary>
        private void OnCargarPedidoClienteOperationCompleted(object arg) {
            if ((this.CargarPedidoClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CargarPedidoClienteCompleted(this, new CargarPedidoClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertPedidoCliente(int IdClienteSydeRel, System.Data.DataSet dsPedido, ref long NumeroDePedidoCentral, ref string sMensajeError, ref System.Data.DataTable dttDiarioCaja) {
            // The three ref arguments are sent with their current values and then overwritten from
            // the reply. The caller's variables therefore change only when Invoke returns without
            // throwing.
            object[] results = this.Invoke("InsertPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja});
            // Reply layout is [0] bool result, [1] NumeroDePedidoCentral, [2] sMensajeError, [3]
            // dttDiarioCaja. For example, a reply {true, 1234L, null, table} leaves 1234 in
            // NumeroDePedidoCentral, null in sMensajeError and the returned table in
            // dttDiarioCaja.
            NumeroDePedidoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            // The caller's dttDiarioCaja variable is replaced by the table deserialised from the
            // reply, not filled in place. Other references to the table passed in keep pointing at
            // the old object.
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            // All three ref variables are assigned before the result is handed back.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertPedidoCliente(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, System.AsyncCallback callback, object asyncState) {
            // The Begin form takes the ref values by value. Their updated versions are only
            // available through the out parameters of EndInsertPedidoCliente.
            return this.BeginInvoke("InsertPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndInsertPedidoCliente(System.IAsyncResult asyncResult, out long NumeroDePedidoCentral, out string sMensajeError, out System.Data.DataTable dttDiarioCaja) {
            // Same slot layout as the blocking InsertPedidoCliente. The two methods must stay in
            // step if the service's parameter list changes.
            object[] results = this.EndInvoke(asyncResult);
            NumeroDePedidoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void InsertPedidoClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja) {
            // Passes null as userState to the six-argument overload.
            this.InsertPedidoClienteAsync(IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja, null);
        }

        /// <remarks/>
        public void InsertPedidoClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsPedido, long NumeroDePedidoCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, object userState) {
            // Creates the InsertPedidoCliente completion delegate once and reuses it on later
            // calls.
            if ((this.InsertPedidoClienteOperationCompleted == null)) {
                this.InsertPedidoClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertPedidoClienteOperationCompleted);
            }
            // The ref values of the blocking form travel here as plain inputs. Their replies reach
            // the caller only through InsertPedidoClienteCompleted.
            this.InvokeAsync("InsertPedidoCliente", new object[] {
                        IdClienteSydeRel,
                        dsPedido,
                        NumeroDePedidoCentral,
                        sMensajeError,
                        dttDiarioCaja}, this.InsertPedidoClienteOperationCompleted, userState);
        }

        /// <summary>
        /// Raises InsertPedidoClienteCompleted only if a handler is attached. Without one, the new
        /// order number and the returned table are lost.
        /// </summary>
        private void OnInsertPedidoClienteOperationCompleted(object arg) {
            if ((this.InsertPedidoClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertPedidoClienteCompleted(this, new InsertPedidoClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminarPedido", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EliminarPedido(int IdClienteSydeRel, 
                long Numero, 
                string Serie, 
                int Año, 
                int intNumeroDeTienda, 
                double dACuentaACancelar, 
                bool bDevolverEfectivo, 
                long iClienteNuevoVale, 
                string strCodigoDevolucionACuenta, 
                string sDescripcionConcepto, 
                string strCodigoValeEmitido, 
                string strDivisa, 
                string strDivisa1, 
                string strCodigoAnticipo, 
                string SerieFacturas, 
                string strDescripcionAnticipo, 
                ref System.Data.DataTable dttDiarioCaja, 
                ref System.Data.DataTable dttVale, 
                ref string sMensajeError) {
            // Sends nineteen values in the exact order of the service parameters. Here Numero
            // comes first, then Serie, then Año as an int. In CargarPedidoCliente, Año is a long
            // and comes before Serie, so the two key orders must not be swapped when one call is
            // built from the other.
            object[] results = this.Invoke("EliminarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        intNumeroDeTienda,
                        dACuentaACancelar,
                        bDevolverEfectivo,
                        iClienteNuevoVale,
                        strCodigoDevolucionACuenta,
                        sDescripcionConcepto,
                        strCodigoValeEmitido,
                        strDivisa,
                        strDivisa1,
                        strCodigoAnticipo,
                        SerieFacturas,
                        strDescripcionAnticipo,
                        dttDiarioCaja,
                        dttVale,
                        sMensajeError});
            // Reply layout is [0] bool result, [1] dttDiarioCaja, [2] dttVale, [3] sMensajeError,
            // following the order of the ref parameters in the signature. A four-element reply is
            // therefore needed; a shorter one would make this indexing throw.
            dttDiarioCaja = ((System.Data.DataTable)(results[1]));
            dttVale = ((System.Data.DataTable)(results[2]));
            sMensajeError = ((string)(results[3]));
            // Both tables and the message are reassigned before the result is returned, so the
            // caller sees all of the server's replacements together.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginEliminarPedido(int IdClienteSydeRel, 
                long Numero, 
                string Serie, 
                int Año, 
                int intNumeroDeTienda, 
                double dACuentaACancelar, 
                bool bDevolverEfectivo, 
                long iClienteNuevoVale, 
                string strCodigoDevolucionACuenta, 
                string sDescripcionConcepto, 
                string strCodigoValeEmitido, 
                string strDivisa, 
                string strDivisa1, 
                string strCodigoAnticipo, 
                string SerieFacturas, 
                string strDescripcionAnticipo, 
                System.Data.DataTable dttDiarioCaja, 
                System.Data.DataTable dttVale, 
                string sMensajeError, 
                System.AsyncCallback callback, 
                object asyncState) {
            // Starts EliminarPedido with the same nineteen values and order as the blocking form.
            // The three ref values of the blocking form are plain inputs here.
            return this.BeginInvoke("EliminarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        intNumeroDeTienda,
                        dACuentaACancelar,
                        bDevolverEfectivo,
                        iClienteNuevoVale,
                        strCodigoDevolucionACuenta,
                        sDescripcionConcepto,
                        strCodigoValeEmitido,
                        strDivisa,
                        strDivisa1,
                        strCodigoAnticipo,
                        SerieFacturas,
                        strDescripcionAnticipo,
                        dttDiarioCaja,
                        dttVale,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndEliminarPedido(System.IAsyncResult asyncResult, out System.Data.DataTable dttDiarioCaja, out System.Data.DataTable dttVale, out string sMensajeError) {
            // Reads the same four-slot reply as EliminarPedido. The out tables and message come
            // back only through this call, after the operation has finished.
            object[] results = this.EndInvoke(asyncResult);
            dttDiarioCaja = ((System.Data.DataTable)(results[1]));
            dttVale = ((System.Data.DataTable)(results[2]));
            sMensajeError = ((string)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void EliminarPedidoAsync(int IdClienteSydeRel, 
                long Numero, 
                string Serie, 
                int Año, 
                int intNumeroDeTienda, 
                double dACuentaACancelar, 
                bool bDevolverEfectivo, 
                long iClienteNuevoVale, 
                string strCodigoDevolucionACuenta, 
                string sDescripcionConcepto, 
                string strCodigoValeEmitido, 
                string strDivisa, 
                string strDivisa1, 
                string strCodigoAnticipo, 
                string SerieFacturas, 
                string strDescripcionAnticipo, 
                System.Data.DataTable dttDiarioCaja, 
                System.Data.DataTable dttVale, 
                string sMensajeError) {
            // Forwards all nineteen values unchanged and adds a null userState. Any reordering
            // here would silently send values to the wrong service parameters where their types
            // happen to match, for example the many string arguments.
            this.EliminarPedidoAsync(IdClienteSydeRel, Numero, Serie, Año, intNumeroDeTienda, dACuentaACancelar, bDevolverEfectivo, iClienteNuevoVale, strCodigoDevolucionACuenta, sDescripcionConcepto, strCodigoValeEmitido, strDivisa, strDivisa1, strCodigoAnticipo, SerieFacturas, strDescripcionAnticipo, dttDiarioCaja, dttVale, sMensajeError, null);
        }
        
        /// <remarks/>
        public void EliminarPedidoAsync(int IdClienteSydeRel, 
                long Numero, 
                string Serie, 
                int Año, 
                int intNumeroDeTienda, 
                double dACuentaACancelar, 
                bool bDevolverEfectivo, 
                long iClienteNuevoVale, 
                string strCodigoDevolucionACuenta, 
                string sDescripcionConcepto, 
                string strCodigoValeEmitido, 
                string strDivisa, 
                string strDivisa1, 
                string strCodigoAnticipo, 
                string SerieFacturas, 
                string strDescripcionAnticipo, 
                System.Data.DataTable dttDiarioCaja, 
                System.Data.DataTable dttVale, 
                string sMensajeError, 
                object userState) {
            // Builds the EliminarPedido completion delegate on first use only.
            if ((this.EliminarPedidoOperationCompleted == null)) {
                this.EliminarPedidoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEliminarPedidoOperationCompleted);
            }
            // Array order must match the blocking and Begin forms. The string parameters strDivisa
            // and strDivisa1 sit next to each other, and a swap between them would not be caught
            // by the compiler.
            this.InvokeAsync("EliminarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        intNumeroDeTienda,
                        dACuentaACancelar,
                        bDevolverEfectivo,
                        iClienteNuevoVale,
                        strCodigoDevolucionACuenta,
                        sDescripcionConcepto,
                        strCodigoValeEmitido,
                        strDivisa,
                        strDivisa1,
                        strCodigoAnticipo,
                        SerieFacturas,
                        strDescripcionAnticipo,
                        dttDiarioCaja,
                        dttVale,
                        sMensajeError}, this.EliminarPedidoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises EliminarPedidoCompleted only when subscribed. The typed args receive the raw
        /// four-slot results array.
        /// </summary>
        private void OnEliminarPedidoOperationCompleted(object arg) {
            if ((this.EliminarPedidoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EliminarPedidoCompleted(this, new EliminarPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarPedido", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ActualizarPedido(
                    int IdClienteSydeRel, 
                    long Numero, 
                    string Serie, 
                    int Año, 
                    System.Data.DataTable dttLineas, 
                    System.Data.DataTable dttIVAEmpresa, 
                    System.Data.DataTable Impuestos, 
                    int DecimalesImporte, 
                    bool blnCobrarEncargoTotal, 
                    int CodigoDeAlmacen, 
                    double EntradaACuenta, 
                    ref string sMensajeError) {
            // Twelve request values, of which only sMensajeError is ref. The three DataTables are
            // serialised into the request and are never reassigned from the reply, so the caller's
            // tables are left as passed in.
            object[] results = this.Invoke("ActualizarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        dttLineas,
                        dttIVAEmpresa,
                        Impuestos,
                        DecimalesImporte,
                        blnCobrarEncargoTotal,
                        CodigoDeAlmacen,
                        EntradaACuenta,
                        sMensajeError});
            // Two-element reply: [0] bool result, [1] sMensajeError.
            sMensajeError = ((string)(results[1]));
            // The message is assigned first, so it is available to the caller however the bool
            // turns out.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginActualizarPedido(
                    int IdClienteSydeRel, 
                    long Numero, 
                    string Serie, 
                    int Año, 
                    System.Data.DataTable dttLineas, 
                    System.Data.DataTable dttIVAEmpresa, 
                    System.Data.DataTable Impuestos, 
                    int DecimalesImporte, 
                    bool blnCobrarEncargoTotal, 
                    int CodigoDeAlmacen, 
                    double EntradaACuenta, 
                    string sMensajeError, 
                    System.AsyncCallback callback, 
                    object asyncState) {
            // Same twelve values and order as ActualizarPedido, with sMensajeError passed by
            // value.
            return this.BeginInvoke("ActualizarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        dttLineas,
                        dttIVAEmpresa,
                        Impuestos,
                        DecimalesImporte,
                        blnCobrarEncargoTotal,
                        CodigoDeAlmacen,
                        EntradaACuenta,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndActualizarPedido(System.IAsyncResult asyncResult, out string sMensajeError) {
            // The only out value is the message in slot 1. EndInvoke rethrows a failed call before
            // it is read.
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ActualizarPedidoAsync(
                    int IdClienteSydeRel, 
                    long Numero, 
                    string Serie, 
                    int Año, 
                    System.Data.DataTable dttLineas, 
                    System.Data.DataTable dttIVAEmpresa, 
                    System.Data.DataTable Impuestos, 
                    int DecimalesImporte, 
                    bool blnCobrarEncargoTotal, 
                    int CodigoDeAlmacen, 
                    double EntradaACuenta, 
                    string sMensajeError) {
            // Passes a null userState to the thirteen-argument overload.
            this.ActualizarPedidoAsync(IdClienteSydeRel, Numero, Serie, Año, dttLineas, dttIVAEmpresa, Impuestos, DecimalesImporte, blnCobrarEncargoTotal, CodigoDeAlmacen, EntradaACuenta, sMensajeError, null);
        }
        
        /// <remarks/>
        public void ActualizarPedidoAsync(
                    int IdClienteSydeRel, 
                    long Numero, 
                    string Serie, 
                    int Año, 
                    System.Data.DataTable dttLineas, 
                    System.Data.DataTable dttIVAEmpresa, 
                    System.Data.DataTable Impuestos, 
                    int DecimalesImporte, 
                    bool blnCobrarEncargoTotal, 
                    int CodigoDeAlmacen, 
                    double EntradaACuenta, 
                    string sMensajeError, 
                    object userState) {
            // Lazily creates the ActualizarPedido completion delegate.
            if ((this.ActualizarPedidoOperationCompleted == null)) {
                this.ActualizarPedidoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnActualizarPedidoOperationCompleted);
            }
            // Starts the call without blocking. The outcome is reported only through
            // ActualizarPedidoCompleted.
            this.InvokeAsync("ActualizarPedido", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        dttLineas,
                        dttIVAEmpresa,
                        Impuestos,
                        DecimalesImporte,
                        blnCobrarEncargoTotal,
                        CodigoDeAlmacen,
                        EntradaACuenta,
                        sMensajeError}, this.ActualizarPedidoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards to ActualizarPedidoCompleted only when a handler is attached.
        /// </summary>
        private void OnActualizarPedidoOperationCompleted(object arg) {
            if ((this.ActualizarPedidoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ActualizarPedidoCompleted(this, new ActualizarPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarCabeceraPedido", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ActualizarCabeceraPedido(int IdClienteSydeRel, System.Data.DataTable dttPedido, ref string sMensajeError, ref System.Data.DataTable dttDiarioCaja) {
            // Here sMensajeError is sent before dttDiarioCaja, the reverse of the ref order in
            // InsertPedidoCliente. The reply slots follow this method's own order.
            object[] results = this.Invoke("ActualizarCabeceraPedido", new object[] {
                        IdClienteSydeRel,
                        dttPedido,
                        sMensajeError,
                        dttDiarioCaja});
            // Reply layout is [1] sMensajeError and [2] dttDiarioCaja. For example, a reply
            // {false, text, null} sets the message to that text and the caller's table variable to
            // null.
            sMensajeError = ((string)(results[1]));
            dttDiarioCaja = ((System.Data.DataTable)(results[2]));
            // Slot 0 is the bool outcome, read after both ref variables are replaced.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginActualizarCabeceraPedido(int IdClienteSydeRel, System.Data.DataTable dttPedido, string sMensajeError, System.Data.DataTable dttDiarioCaja, System.AsyncCallback callback, object asyncState) {
            // Begin form of ActualizarCabeceraPedido. The message and table are plain inputs here
            // and come back through EndActualizarCabeceraPedido.
            return this.BeginInvoke("ActualizarCabeceraPedido", new object[] {
                        IdClienteSydeRel,
                        dttPedido,
                        sMensajeError,
                        dttDiarioCaja}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndActualizarCabeceraPedido(System.IAsyncResult asyncResult, out string sMensajeError, out System.Data.DataTable dttDiarioCaja) {
            // Same three-slot reply as the blocking ActualizarCabeceraPedido, read only after
            // EndInvoke confirms the call completed.
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            dttDiarioCaja = ((System.Data.DataTable)(results[2]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ActualizarCabeceraPedidoAsync(int IdClienteSydeRel, System.Data.DataTable dttPedido, string sMensajeError, System.Data.DataTable dttDiarioCaja) {
            // Delegates with a null userState.
            this.ActualizarCabeceraPedidoAsync(IdClienteSydeRel, dttPedido, sMensajeError, dttDiarioCaja, null);
        }
        
        /// <remarks/>
        public void ActualizarCabeceraPedidoAsync(int IdClienteSydeRel, System.Data.DataTable dttPedido, string sMensajeError, System.Data.DataTable dttDiarioCaja, object userState) {
            // Creates the ActualizarCabeceraPedido completion delegate once.
            if ((this.ActualizarCabeceraPedidoOperationCompleted == null)) {
                this.ActualizarCabeceraPedidoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnActualizarCabeceraPedidoOperationCompleted);
            }
            // Keeps the message-before-table order used by the blocking and Begin forms.
            this.InvokeAsync("ActualizarCabeceraPedido", new object[] {
                        IdClienteSydeRel,
                        dttPedido,
                        sMensajeError,
                        dttDiarioCaja}, this.ActualizarCabeceraPedidoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ActualizarCabeceraPedidoCompleted only if a handler is attached. Otherwise the
        /// returned table is dropped.
        /// </summary>
        private void OnActualizarCabeceraPedidoOperationCompleted(object arg) {
            if ((this.ActualizarCabeceraPedidoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ActualizarCabeceraPedidoCompleted(this, new ActualizarCabeceraPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarPresupuesto", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet CargarPresupuesto(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            // Uses the same key shape as CargarPedidoCliente (IdClienteSydeRel, long Año, Serie,
            // Numero) but names a different service operation. The return is a DataSet in slot 0,
            // and a SOAP fault raises an exception from Invoke.
            object[] results = this.Invoke("CargarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero});
            // No ref or out values exist for this operation, so slot 0 is the entire reply.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginCargarPresupuesto(int IdClienteSydeRel, long Año, string Serie, long Numero, System.AsyncCallback callback, object asyncState) {
            // Starts CargarPresupuesto. The IAsyncResult must be passed to EndCargarPresupuesto to
            // get the DataSet.
            return this.BeginInvoke("CargarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndCargarPresupuesto(System.IAsyncResult asyncResult) {
            // Returns slot 0 of the completed reply. Errors are rethrown by EndInvoke before this
            // line.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void CargarPresupuestoAsync(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            // Passes null as userState.
            this.CargarPresupuestoAsync(IdClienteSydeRel, Año, Serie, Numero, null);
        }
        
        /// <remarks/>
        public void CargarPresupuestoAsync(int IdClienteSydeRel, long Año, string Serie, long Numero, object userState) {
            // Builds the CargarPresupuesto completion delegate on first use.
            if ((this.CargarPresupuestoOperationCompleted == null)) {
                this.CargarPresupuestoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCargarPresupuestoOperationCompleted);
            }
            // Same four-value order as the blocking and Begin forms.
            this.InvokeAsync("CargarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, this.CargarPresupuestoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards to CargarPresupuestoCompleted only when subscribed.
        /// </summary>
        private void OnCargarPresupuestoOperationCompleted(object arg) {
            if ((this.CargarPresupuestoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CargarPresupuestoCompleted(this, new CargarPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPresupuesto", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertPresupuesto(int IdClienteSydeRel, System.Data.DataSet dsPresupuesto, ref long NumeroDePresupuestoCentral, ref string sMensajeError) {
            // The two ref values are sent with their current contents and replaced from the reply,
            // so the caller's variables are untouched if Invoke throws.
            object[] results = this.Invoke("InsertPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dsPresupuesto,
                        NumeroDePresupuestoCentral,
                        sMensajeError});
            // Reply layout is [0] bool result, [1] NumeroDePresupuestoCentral, [2] sMensajeError.
            // This is the same shape as InsertFacturaCliente's reply, without the extra table that
            // InsertPedidoCliente returns.
            NumeroDePresupuestoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertPresupuesto(int IdClienteSydeRel, System.Data.DataSet dsPresupuesto, long NumeroDePresupuestoCentral, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Begin form. The ref values are inputs here and come back through
            // EndInsertPresupuesto.
            return this.BeginInvoke("InsertPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dsPresupuesto,
                        NumeroDePresupuestoCentral,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndInsertPresupuesto(System.IAsyncResult asyncResult, out long NumeroDePresupuestoCentral, out string sMensajeError) {
            // Reads the same three-slot reply as InsertPresupuesto. Unboxing slot 1 with (long)
            // throws if it is null.
            object[] results = this.EndInvoke(asyncResult);
            NumeroDePresupuestoCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void InsertPresupuestoAsync(int IdClienteSydeRel, System.Data.DataSet dsPresupuesto, long NumeroDePresupuestoCentral, string sMensajeError) {
            // Delegates with a null userState.
            this.InsertPresupuestoAsync(IdClienteSydeRel, dsPresupuesto, NumeroDePresupuestoCentral, sMensajeError, null);
        }
        
        /// <remarks/>
        public void InsertPresupuestoAsync(int IdClienteSydeRel, System.Data.DataSet dsPresupuesto, long NumeroDePresupuestoCentral, string sMensajeError, object userState) {
            // Creates the InsertPresupuesto completion delegate once and keeps it for later calls.
            if ((this.InsertPresupuestoOperationCompleted == null)) {
                this.InsertPresupuestoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertPresupuestoOperationCompleted);
            }
            // The returned number and message reach the caller only through
            // InsertPresupuestoCompleted.
            this.InvokeAsync("InsertPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dsPresupuesto,
                        NumeroDePresupuestoCentral,
                        sMensajeError}, this.InsertPresupuestoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises InsertPresupuestoCompleted only if a handler is attached, wrapping the raw
        /// results in the typed args.
        /// </summary>
        private void OnInsertPresupuestoOperationCompleted(object arg) {
            if ((this.InsertPresupuestoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertPresupuestoCompleted(this, new InsertPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
