/*
 * Acts as a client-side SOAP proxy built on SoapHttpClientProtocol. Calling methods pack their
 * arguments into an ordered object array and hand it, with an operation name, to the base class,
 * which sends the request and returns the response values as an object array. The other methods
 * read typed values back out of that array. Most operations come in up to four forms: a blocking
 * call through Invoke, a Begin/End pair over IAsyncResult, and XxxAsync overloads that report
 * through an XxxCompleted event raised by OnXxxOperationCompleted, using a callback field cached
 * per operation. In every result array, index 0 holds the return value and later indices hold the
 * ref or out parameters in declaration order.
 */
namespace WebAdmin {
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    
    
    public partial class VgeServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public System.IAsyncResult BeginSaldo(int IdClienteSydeRel, string sSQL, System.AsyncCallback callback, object asyncState) {
            // Starts the Saldo request without blocking and returns at once. The IAsyncResult it
            // returns must later be passed to EndSaldo to get the value. The base class matches
            // the two values to the service's parameters by position, so swapping them would send
            // each value under the other parameter's name.
            return this.BeginInvoke("Saldo", new object[] {
                        IdClienteSydeRel,
                        sSQL}, callback, asyncState);
        }

        /// <remarks/>
        public double EndSaldo(System.IAsyncResult asyncResult) {
            // EndInvoke waits for the request begun by BeginSaldo if it is still running. If the
            // call failed, it throws the error here rather than in BeginSaldo.
            object[] results = this.EndInvoke(asyncResult);
            // Saldo has no ref or out parameters, so the response array holds only the return
            // value at index 0, which is unboxed as a double.
            return ((double)(results[0]));
        }

        /// <remarks/>
        public void SaldoAsync(int IdClienteSydeRel, string sSQL) {
            // Passes a null userState, so completions raised for calls made through this overload
            // all carry the same null state.
            this.SaldoAsync(IdClienteSydeRel, sSQL, null);
        }

        /// <remarks/>
        public void SaldoAsync(int IdClienteSydeRel, string sSQL, object userState) {
            // The callback delegate is created on first use and kept in the field. Later calls on
            // the same proxy reuse it instead of allocating a new delegate each time.
            if ((this.SaldoOperationCompleted == null)) {
                this.SaldoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaldoOperationCompleted);
            }
            // InvokeAsync returns immediately. When the response arrives, the base class calls the
            // cached SendOrPostCallback through the synchronization context captured when the call
            // started, so the completion code runs on that context, such as a UI thread, when one
            // exists.
            this.InvokeAsync("Saldo", new object[] {
                        IdClienteSydeRel,
                        sSQL}, this.SaldoOperationCompleted, userState);
        }

        private void OnSaldoOperationCompleted(object arg) {
            // With no handler attached to SaldoCompleted, the result and any error are discarded.
            if ((this.SaldoCompleted != null)) {
                // The base class passes an InvokeCompletedEventArgs, which carries the result
                // array together with the error, the cancellation flag and the user state.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error, Cancelled and UserState are forwarded unchanged, so handlers can check
                // them before reading the typed result.
                this.SaldoCompleted(this, new SaldoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NumeroFilasArticulos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public long NumeroFilasArticulos(int IdClienteSydeRel, string sWHERE, long NumeroDeTienda, bool bModelo, ref string sMensajeError) {
            // Blocks until the response arrives. The SoapHeader attribute marks the
            // VgeCredencialesUsuarioValue header as InOut, so that value is sent with the request
            // and replaced by the header the response carries. sMensajeError is sent with its
            // current value and, being a ref parameter, comes back as an extra element of the
            // result array.
            object[] results = this.Invoke("NumeroFilasArticulos", new object[] {
                        IdClienteSydeRel,
                        sWHERE,
                        NumeroDeTienda,
                        bModelo,
                        sMensajeError});
            // Ref parameters follow the return value in the array. For example, if the service
            // answers with a count of 42 and a message m, the results are {42L, m}, so the
            // caller's sMensajeError becomes m and 42 is returned.
            sMensajeError = ((string)(results[1]));
            return ((long)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginNumeroFilasArticulos(int IdClienteSydeRel, string sWHERE, long NumeroDeTienda, bool bModelo, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // In the Begin form, sMensajeError is a plain input. Its updated value is only
            // available later, through the out parameter of EndNumeroFilasArticulos.
            return this.BeginInvoke("NumeroFilasArticulos", new object[] {
                        IdClienteSydeRel,
                        sWHERE,
                        NumeroDeTienda,
                        bModelo,
                        sMensajeError}, callback, asyncState);
        }

        /// <remarks/>
        public long EndNumeroFilasArticulos(System.IAsyncResult asyncResult, out string sMensajeError) {
            // Must receive the IAsyncResult from BeginNumeroFilasArticulos. It blocks until that
            // call finishes and throws if the call failed.
            object[] results = this.EndInvoke(asyncResult);
            // Same layout as the blocking call: the message is at index 1 and the row count at
            // index 0.
            sMensajeError = ((string)(results[1]));
            return ((long)(results[0]));
        }

        /// <remarks/>
        public void NumeroFilasArticulosAsync(int IdClienteSydeRel, string sWHERE, long NumeroDeTienda, bool bModelo, string sMensajeError) {
            // Forwards every argument unchanged and adds a null userState.
            this.NumeroFilasArticulosAsync(IdClienteSydeRel, sWHERE, NumeroDeTienda, bModelo, sMensajeError, null);
        }

        /// <remarks/>
        public void NumeroFilasArticulosAsync(int IdClienteSydeRel, string sWHERE, long NumeroDeTienda, bool bModelo, string sMensajeError, object userState) {
            // Same lazy, per-instance creation of the completion callback as for the other
            // operations.
            if ((this.NumeroFilasArticulosOperationCompleted == null)) {
                this.NumeroFilasArticulosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnNumeroFilasArticulosOperationCompleted);
            }
            // Nothing here writes the updated sMensajeError back to a caller variable. Its new
            // value reaches handlers only through the result array carried to the completed event.
            this.InvokeAsync("NumeroFilasArticulos", new object[] {
                        IdClienteSydeRel,
                        sWHERE,
                        NumeroDeTienda,
                        bModelo,
                        sMensajeError}, this.NumeroFilasArticulosOperationCompleted, userState);
        }

        private void OnNumeroFilasArticulosOperationCompleted(object arg) {
            // With no subscriber to NumeroFilasArticulosCompleted, the outcome is dropped.
            if ((this.NumeroFilasArticulosCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The whole result array is handed over, so the event arguments hold both the
                // count and the returned message.
                this.NumeroFilasArticulosCompleted(this, new NumeroFilasArticulosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConsultaStocks", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet ConsultaStocks(int IdClienteSydeRel, string sSQL, int NumeroDeTienda, string Articulo) {
            // Sends four values and expects a DataSet back. The DataSet is deserialized from the
            // response into a new local object, so later changes to it on the client are not sent
            // anywhere by this call.
            object[] results = this.Invoke("ConsultaStocks", new object[] {
                        IdClienteSydeRel,
                        sSQL,
                        NumeroDeTienda,
                        Articulo});
            // Casting to a reference type lets a null element come through as null instead of
            // throwing.
            return ((System.Data.DataSet)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginConsultaStocks(int IdClienteSydeRel, string sSQL, int NumeroDeTienda, string Articulo, System.AsyncCallback callback, object asyncState) {
            // Same four values in the same order as the blocking ConsultaStocks. The DataSet is
            // only available once EndConsultaStocks is called with the returned IAsyncResult.
            return this.BeginInvoke("ConsultaStocks", new object[] {
                        IdClienteSydeRel,
                        sSQL,
                        NumeroDeTienda,
                        Articulo}, callback, asyncState);
        }

        /// <remarks/>
        public System.Data.DataSet EndConsultaStocks(System.IAsyncResult asyncResult) {
            // Blocks until the matching BeginConsultaStocks call completes and rethrows its
            // failure, if any.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }

        /// <remarks/>
        public void ConsultaStocksAsync(int IdClienteSydeRel, string sSQL, int NumeroDeTienda, string Articulo) {
            // Forwards with a null userState.
            this.ConsultaStocksAsync(IdClienteSydeRel, sSQL, NumeroDeTienda, Articulo, null);
        }

        /// <remarks/>
        public void ConsultaStocksAsync(int IdClienteSydeRel, string sSQL, int NumeroDeTienda, string Articulo, object userState) {
            // The completion callback is cached on first use, as for every event-based operation
            // in this class.
            if ((this.ConsultaStocksOperationCompleted == null)) {
                this.ConsultaStocksOperationCompleted = new System.Threading.SendOrPostCallback(this.OnConsultaStocksOperationCompleted);
            }
            // Returns immediately. The DataSet reaches the caller only through
            // ConsultaStocksCompleted.
            this.InvokeAsync("ConsultaStocks", new object[] {
                        IdClienteSydeRel,
                        sSQL,
                        NumeroDeTienda,
                        Articulo}, this.ConsultaStocksOperationCompleted, userState);
        }

        private void OnConsultaStocksOperationCompleted(object arg) {
            // With no subscriber, the returned DataSet is discarded.
            if ((this.ConsultaStocksCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Builds the typed event arguments from the raw result array and the call's
                // status.
                this.ConsultaStocksCompleted(this, new ConsultaStocksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateIP", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public bool UpdateIP(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string IP) {
            // Blocking call that sends store number, register number and an IP string as the
            // service's parameters, in that order after IdClienteSydeRel, and waits for a bool
            // reply.
            object[] results = this.Invoke("UpdateIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        IP});
            // Unboxing to bool means a null element would throw NullReferenceException instead of
            // giving false.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginUpdateIP(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string IP, System.AsyncCallback callback, object asyncState) {
            // Starts UpdateIP without blocking. Its bool answer is obtained from EndUpdateIP.
            return this.BeginInvoke("UpdateIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        IP}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndUpdateIP(System.IAsyncResult asyncResult) {
            // Waits for the matching BeginUpdateIP call and rethrows its error, if it failed.
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void UpdateIPAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string IP) {
            // Forwards with a null userState.
            this.UpdateIPAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, IP, null);
        }

        /// <remarks/>
        public void UpdateIPAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, string IP, object userState) {
            // Lazy, once-per-instance creation of the UpdateIP completion callback.
            if ((this.UpdateIPOperationCompleted == null)) {
                this.UpdateIPOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateIPOperationCompleted);
            }
            // The bool answer arrives only through UpdateIPCompleted.
            this.InvokeAsync("UpdateIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        IP}, this.UpdateIPOperationCompleted, userState);
        }

        private void OnUpdateIPOperationCompleted(object arg) {
            // Outcome dropped when no handler is attached.
            if ((this.UpdateIPCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the raw results and status into the typed UpdateIP event arguments.
                this.UpdateIPCompleted(this, new UpdateIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerIP", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ObtenerIP(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja) {
            // Sends three integers identifying client, store and register, and waits for a string
            // reply.
            object[] results = this.Invoke("ObtenerIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja});
            // A null reply comes back as null because the cast is to string.
            return ((string)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginObtenerIP(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, System.AsyncCallback callback, object asyncState) {
            // Non-blocking form of ObtenerIP. The string is retrieved with EndObtenerIP.
            return this.BeginInvoke("ObtenerIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja}, callback, asyncState);
        }

        /// <remarks/>
        public string EndObtenerIP(System.IAsyncResult asyncResult) {
            // Blocks until the matching BeginObtenerIP call ends and rethrows its failure, if any.
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }

        /// <remarks/>
        public void ObtenerIPAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja) {
            // Forwards with a null userState.
            this.ObtenerIPAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, null);
        }

        /// <remarks/>
        public void ObtenerIPAsync(int IdClienteSydeRel, int NumeroDeTienda, int NumeroDeCaja, object userState) {
            // Lazy, once-per-instance creation of the ObtenerIP completion callback.
            if ((this.ObtenerIPOperationCompleted == null)) {
                this.ObtenerIPOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerIPOperationCompleted);
            }
            // Returns immediately, and the string arrives through ObtenerIPCompleted.
            this.InvokeAsync("ObtenerIP", new object[] {
                        IdClienteSydeRel,
                        NumeroDeTienda,
                        NumeroDeCaja}, this.ObtenerIPOperationCompleted, userState);
        }

        private void OnObtenerIPOperationCompleted(object arg) {
            // Nothing is raised when no handler is attached.
            if ((this.ObtenerIPCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes results, error, cancellation flag and user state on to the typed event
                // arguments.
                this.ObtenerIPCompleted(this, new ObtenerIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertTesoreria", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public bool InsertTesoreria(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, ref string strPosicionMov, int NumeroRecibo, string FechaExpedicion, long NumeroDocumentoRecibo, string FechaDocumento, string FechaVencimiento, double ImporteRecibo, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string SerieRecibo, string JustificanteRecibo, int NumeroDeTiendaRecibo, string TipoDocumentoRecibo, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, bool bNuevoRecibo, string sVariosRecibos, ref string sMensajeError) {
            // Packs 43 values in declaration order. Position 15 (strPosicionMov) and position 43
            // (sMensajeError) are ref parameters, so the service receives their current values and
            // returns new ones. Any change to the signature must be mirrored here and in the Begin
            // and Async copies below, because a value placed one slot off would be sent under its
            // neighbour's name.
            object[] results = this.Invoke("InsertTesoreria", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumentoRecibo,
                        FechaDocumento,
                        FechaVencimiento,
                        ImporteRecibo,
                        CodigoDeCliente,
                        FormaDePago,
                        Impreso,
                        UltimaImpresion,
                        Contabilizado,
                        Vendedor,
                        Situacion,
                        Divisa1,
                        Importe1,
                        Divisa2,
                        Importe2,
                        SerieRecibo,
                        JustificanteRecibo,
                        NumeroDeTiendaRecibo,
                        TipoDocumentoRecibo,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        bNuevoRecibo,
                        sVariosRecibos,
                        sMensajeError});
            // Returned ref values follow the return value in declaration order, so strPosicionMov,
            // the first ref parameter, is at index 1.
            strPosicionMov = ((string)(results[1]));
            // sMensajeError, the second ref parameter, is at index 2. For example, results of
            // {true, p, m} set strPosicionMov to p and sMensajeError to m, and the method returns
            // true.
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginInsertTesoreria(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, int NumeroRecibo, string FechaExpedicion, long NumeroDocumentoRecibo, string FechaDocumento, string FechaVencimiento, double ImporteRecibo, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string SerieRecibo, string JustificanteRecibo, int NumeroDeTiendaRecibo, string TipoDocumentoRecibo, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, bool bNuevoRecibo, string sVariosRecibos, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Same 43 values in the same order, with both ref parameters passed by value. Their
            // new values come out of EndInsertTesoreria.
            return this.BeginInvoke("InsertTesoreria", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumentoRecibo,
                        FechaDocumento,
                        FechaVencimiento,
                        ImporteRecibo,
                        CodigoDeCliente,
                        FormaDePago,
                        Impreso,
                        UltimaImpresion,
                        Contabilizado,
                        Vendedor,
                        Situacion,
                        Divisa1,
                        Importe1,
                        Divisa2,
                        Importe2,
                        SerieRecibo,
                        JustificanteRecibo,
                        NumeroDeTiendaRecibo,
                        TipoDocumentoRecibo,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        bNuevoRecibo,
                        sVariosRecibos,
                        sMensajeError}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndInsertTesoreria(System.IAsyncResult asyncResult, out string strPosicionMov, out string sMensajeError) {
            // Must receive the IAsyncResult from BeginInsertTesoreria. It blocks until that call
            // finishes and rethrows its failure.
            object[] results = this.EndInvoke(asyncResult);
            // Index 1 holds the returned strPosicionMov, matching the blocking form.
            strPosicionMov = ((string)(results[1]));
            // Index 2 holds the returned sMensajeError.
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void InsertTesoreriaAsync(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, int NumeroRecibo, string FechaExpedicion, long NumeroDocumentoRecibo, string FechaDocumento, string FechaVencimiento, double ImporteRecibo, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string SerieRecibo, string JustificanteRecibo, int NumeroDeTiendaRecibo, string TipoDocumentoRecibo, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, bool bNuevoRecibo, string sVariosRecibos, string sMensajeError) {
            // Forwards all 43 arguments in the same order and adds a null userState. A slip in the
            // order in either overload would shift every later value.
            this.InsertTesoreriaAsync(IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, bNuevoRecibo, sVariosRecibos, sMensajeError, null);
        }

        /// <remarks/>
        public void InsertTesoreriaAsync(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, int NumeroRecibo, string FechaExpedicion, long NumeroDocumentoRecibo, string FechaDocumento, string FechaVencimiento, double ImporteRecibo, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string SerieRecibo, string JustificanteRecibo, int NumeroDeTiendaRecibo, string TipoDocumentoRecibo, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, bool bNuevoRecibo, string sVariosRecibos, string sMensajeError, object userState) {
            // Lazy, once-per-instance creation of the InsertTesoreria completion callback.
            if ((this.InsertTesoreriaOperationCompleted == null)) {
                this.InsertTesoreriaOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertTesoreriaOperationCompleted);
            }
            // Sends the same 43-value array as the other forms. The updated strPosicionMov and
            // sMensajeError reach handlers only through the result array passed to
            // InsertTesoreriaCompleted.
            this.InvokeAsync("InsertTesoreria", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumentoRecibo,
                        FechaDocumento,
                        FechaVencimiento,
                        ImporteRecibo,
                        CodigoDeCliente,
                        FormaDePago,
                        Impreso,
                        UltimaImpresion,
                        Contabilizado,
                        Vendedor,
                        Situacion,
                        Divisa1,
                        Importe1,
                        Divisa2,
                        Importe2,
                        SerieRecibo,
                        JustificanteRecibo,
                        NumeroDeTiendaRecibo,
                        TipoDocumentoRecibo,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        bNuevoRecibo,
                        sVariosRecibos,
                        sMensajeError}, this.InsertTesoreriaOperationCompleted, userState);
        }

        private void OnInsertTesoreriaOperationCompleted(object arg) {
            // With no subscriber, the result, both returned strings and any error are discarded.
            if ((this.InsertTesoreriaCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands the whole three-element result array to the typed event arguments.
                this.InsertTesoreriaCompleted(this, new InsertTesoreriaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertMovCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertMovCliente(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, ref string strPosicionMov, ref string sMensajeError) {
            // The first 14 values match the first 14 of InsertTesoreria in name and order. Here
            // the two ref parameters, strPosicionMov and sMensajeError, are at positions 15 and
            // 16, and both are sent and then overwritten from the response.
            object[] results = this.Invoke("InsertMovCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        sMensajeError});
            // strPosicionMov, the first ref parameter, comes back at index 1.
            strPosicionMov = ((string)(results[1]));
            // sMensajeError, the second ref parameter, comes back at index 2.
            sMensajeError = ((string)(results[2]));
            // Index 0 holds the bool return value.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginInsertMovCliente(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Same 16 values in the same order, with the ref parameters passed by value. Their new
            // values come out of EndInsertMovCliente.
            return this.BeginInvoke("InsertMovCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        sMensajeError}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndInsertMovCliente(System.IAsyncResult asyncResult, out string strPosicionMov, out string sMensajeError) {
            // Blocks until the matching BeginInsertMovCliente call ends and rethrows its error, if
            // any.
            object[] results = this.EndInvoke(asyncResult);
            // Same index layout as the blocking call: position at 1, message at 2, bool at 0.
            strPosicionMov = ((string)(results[1]));
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void InsertMovClienteAsync(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, string sMensajeError) {
            // Forwards all 16 arguments and adds a null userState.
            this.InsertMovClienteAsync(IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError, null);
        }

        /// <remarks/>
        public void InsertMovClienteAsync(int IdClienteSydeRel, int CodigoCliente, string Cuenta, string Fecha, string CodigoConcepto, string DescripcionConcepto, string Serie, long NumeroDocumento, double Importe, string DH, string Justificante, int TipoDocumento, int NumeroDeTienda, string sTipoTiendas, string strPosicionMov, string sMensajeError, object userState) {
            // Lazy, once-per-instance creation of the InsertMovCliente completion callback.
            if ((this.InsertMovClienteOperationCompleted == null)) {
                this.InsertMovClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertMovClienteOperationCompleted);
            }
            // Returns immediately. The updated ref values travel to handlers inside the result
            // array.
            this.InvokeAsync("InsertMovCliente", new object[] {
                        IdClienteSydeRel,
                        CodigoCliente,
                        Cuenta,
                        Fecha,
                        CodigoConcepto,
                        DescripcionConcepto,
                        Serie,
                        NumeroDocumento,
                        Importe,
                        DH,
                        Justificante,
                        TipoDocumento,
                        NumeroDeTienda,
                        sTipoTiendas,
                        strPosicionMov,
                        sMensajeError}, this.InsertMovClienteOperationCompleted, userState);
        }

        private void OnInsertMovClienteOperationCompleted(object arg) {
            // With no handler attached to InsertMovClienteCompleted, the outcome is dropped.
            if ((this.InsertMovClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Builds the typed event arguments from the three-element result array and the
                // call status.
                this.InsertMovClienteCompleted(this, new InsertMovClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarRecibo", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet CargarRecibo(int IdClienteSydeRel, long NumeroRecibo) {
            // Blocking call that sends the client id and a receipt number as a long, and expects a
            // DataSet back.
            object[] results = this.Invoke("CargarRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo});
            // A null DataSet in the response comes back as null, since the cast is to a reference
            // type.
            return ((System.Data.DataSet)(results[0]));
        }
    }
}
