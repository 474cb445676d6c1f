/*
 * Client-side proxy calls to a SOAP web service for receipts (Recibo), delivery notes (Albaran)
 * and invoices (Factura), each relayed through the base SoapHttpClientProtocol. Most operations
 * come in up to three forms: a blocking call through Invoke, a Begin/End pair over BeginInvoke and
 * EndInvoke, and an event-based form whose InvokeAsync completion is routed through a lazily
 * created SendOrPostCallback to a handler that raises the matching Completed event. In every form
 * the service's reply arrives as an object array whose slot 0 is the return value and whose later
 * slots hold the ref or out parameters in signature order. Each blocking method with a SoapHeader
 * attribute sends the member named VgeCredencialesUsuarioValue as a SOAP header and stores the
 * header that comes back in the same member, so that member's state is shared by every call on the
 * instance.
 */
using System;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;
using System.ComponentModel;



namespace WebAdmin {
    public partial class VgeServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Starts CargarRecibo without blocking; the caller must later pass the returned
        /// IAsyncResult to EndCargarRecibo to get the DataSet, and asyncState comes back unchanged
        /// on that IAsyncResult.
        /// </summary>
        public System.IAsyncResult BeginCargarRecibo(int IdClienteSydeRel, long NumeroRecibo, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CargarRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo}, callback, asyncState);
        }
        
        /// <summary>
        /// Blocks until the call started by BeginCargarRecibo finishes. If the call failed,
        /// EndInvoke throws that error here instead of returning. The DataSet is the only value the
        /// reply carries, so it sits in slot 0.
        /// </summary>
        public System.Data.DataSet EndCargarRecibo(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that starts the event-based call with a null userState, so the
        /// handler cannot tell overlapping calls apart by state.
        /// </summary>
        public void CargarReciboAsync(int IdClienteSydeRel, long NumeroRecibo) {
            this.CargarReciboAsync(IdClienteSydeRel, NumeroRecibo, null);
        }
        
        /// <summary>
        /// Event-based form. The result is delivered only through the CargarReciboCompleted event,
        /// never returned. userState identifies this call in the event arguments and should be
        /// distinct among calls still pending on this instance.
        /// </summary>
        public void CargarReciboAsync(int IdClienteSydeRel, long NumeroRecibo, object userState) {
            // The delegate is created on first use and then kept in the field, so every later call
            // reuses the same callback object.
            if ((this.CargarReciboOperationCompleted == null)) {
                this.CargarReciboOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCargarReciboOperationCompleted);
            }
            // InvokeAsync returns at once. When the reply arrives, the callback is posted through
            // the asynchronous operation captured here, so the handler runs on the caller's
            // synchronization context when one exists.
            this.InvokeAsync("CargarRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo}, this.CargarReciboOperationCompleted, userState);
        }
        
        private void OnCargarReciboOperationCompleted(object arg) {
            // If CargarReciboCompleted is null, the completion is discarded, and that includes any error it carries.
            if ((this.CargarReciboCompleted != null)) {
                // InvokeAsync always hands its callback an InvokeCompletedEventArgs, so this cast
                // matches what the base class supplies.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Copies the raw results, error, cancel flag and user state into the
                // operation-specific args, which give the handler typed access to the reply.
                this.CargarReciboCompleted(this, new CargarReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking insert of one receipt. All 26 data fields travel as separate SOAP parameters,
        /// and sMensajeError goes out as well as in. The bool reply is the service's success flag.
        /// When it is false, the explanation is expected in sMensajeError, while a SOAP fault
        /// instead surfaces from Invoke as an exception.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertRecibo", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertRecibo(int IdClienteSydeRel, int NumeroRecibo, string FechaExpedicion, long NumeroDocumento, string FechaDocumento, string FechaVencimiento, double Importe, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string Serie, string Justificante, int NumeroDeTienda, string TipoDocumento, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, ref string sMensajeError) {
            // The array order must match the service's parameter order exactly, because the
            // wrapped literal message is built from these positions under the method's parameter
            // names. Swapping two entries of the same type, such as Importe1 and Importe2, would
            // still compile but send wrong data.
            object[] results = this.Invoke("InsertRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumento,
                        FechaDocumento,
                        FechaVencimiento,
                        Importe,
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
                        Serie,
                        Justificante,
                        NumeroDeTienda,
                        TipoDocumento,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        sMensajeError});
            // Only sMensajeError is ref, so the reply holds exactly two slots: slot 0 is the bool
            // return and slot 1 is the returned message.
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// In the Begin form, the ref message becomes a plain input, and its returned value is read
        /// back through EndInsertRecibo.
        /// </summary>
        public System.IAsyncResult BeginInsertRecibo(int IdClienteSydeRel, int NumeroRecibo, string FechaExpedicion, long NumeroDocumento, string FechaDocumento, string FechaVencimiento, double Importe, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string Serie, string Justificante, int NumeroDeTienda, string TipoDocumento, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumento,
                        FechaDocumento,
                        FechaVencimiento,
                        Importe,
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
                        Serie,
                        Justificante,
                        NumeroDeTienda,
                        TipoDocumento,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Pairs with BeginInsertRecibo. The slot layout is the same as in the blocking form (0 is
        /// the success flag, 1 is the message), and any failure of the call is thrown here.
        /// </summary>
        public bool EndInsertRecibo(System.IAsyncResult asyncResult, out string sMensajeError) {
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState to the full overload below.
        /// </summary>
        public void InsertReciboAsync(int IdClienteSydeRel, int NumeroRecibo, string FechaExpedicion, long NumeroDocumento, string FechaDocumento, string FechaVencimiento, double Importe, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string Serie, string Justificante, int NumeroDeTienda, string TipoDocumento, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, string sMensajeError) {
            this.InsertReciboAsync(IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumento, FechaDocumento, FechaVencimiento, Importe, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, Serie, Justificante, NumeroDeTienda, TipoDocumento, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError, null);
        }
        
        /// <summary>
        /// Event-based insert. The success flag and the returned message reach the caller only
        /// through InsertReciboCompleted, because sMensajeError is passed by value here and cannot
        /// be written back.
        /// </summary>
        public void InsertReciboAsync(int IdClienteSydeRel, int NumeroRecibo, string FechaExpedicion, long NumeroDocumento, string FechaDocumento, string FechaVencimiento, double Importe, int CodigoDeCliente, string FormaDePago, int Impreso, int UltimaImpresion, int Contabilizado, int Vendedor, string Situacion, string Divisa1, double Importe1, string Divisa2, double Importe2, string Serie, string Justificante, int NumeroDeTienda, string TipoDocumento, int AñoDocumentoOrigen, string SerieDocumentoOrigen, long NumeroDocumentoOrigen, int EsAcuenta, string sMensajeError, object userState) {
            // Lazily creates and caches the completion delegate that routes back to
            // OnInsertReciboOperationCompleted.
            if ((this.InsertReciboOperationCompleted == null)) {
                this.InsertReciboOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertReciboOperationCompleted);
            }
            // Same argument order as the blocking form. A mismatch here would affect only the
            // event-based path, so the three copies of this list must be kept in step.
            this.InvokeAsync("InsertRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        FechaExpedicion,
                        NumeroDocumento,
                        FechaDocumento,
                        FechaVencimiento,
                        Importe,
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
                        Serie,
                        Justificante,
                        NumeroDeTienda,
                        TipoDocumento,
                        AñoDocumentoOrigen,
                        SerieDocumentoOrigen,
                        NumeroDocumentoOrigen,
                        EsAcuenta,
                        sMensajeError}, this.InsertReciboOperationCompleted, userState);
        }
        
        private void OnInsertReciboOperationCompleted(object arg) {
            // If InsertReciboCompleted is null, the outcome of the insert is discarded, including any error.
            if ((this.InsertReciboCompleted != null)) {
                // The cast relies on InvokeAsync always passing InvokeCompletedEventArgs to its
                // callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertReciboCompleted(this, new InsertReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking change of a receipt's Situacion, identified by IdClienteSydeRel and
        /// NumeroRecibo. It returns the service's success flag and writes the service's message
        /// back into sMensajeError.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateRecibo", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateRecibo(int IdClienteSydeRel, int NumeroRecibo, string Situacion, ref string sMensajeError) {
            object[] results = this.Invoke("UpdateRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        Situacion,
                        sMensajeError});
            // The reply holds the bool at slot 0 and the single ref parameter at slot 1, the same
            // two-slot layout as InsertRecibo.
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Asynchronous start of UpdateRecibo. The message is only sent here, and the reply's copy
        /// is collected by EndUpdateRecibo.
        /// </summary>
        public System.IAsyncResult BeginUpdateRecibo(int IdClienteSydeRel, int NumeroRecibo, string Situacion, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("UpdateRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        Situacion,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes BeginUpdateRecibo: it rethrows any call failure, then splits the reply into
        /// the flag at slot 0 and the message at slot 1.
        /// </summary>
        public bool EndUpdateRecibo(System.IAsyncResult asyncResult, out string sMensajeError) {
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Delegates to the userState overload with null.
        /// </summary>
        public void UpdateReciboAsync(int IdClienteSydeRel, int NumeroRecibo, string Situacion, string sMensajeError) {
            this.UpdateReciboAsync(IdClienteSydeRel, NumeroRecibo, Situacion, sMensajeError, null);
        }
        
        /// <summary>
        /// Event-based UpdateRecibo. The outcome is available only from UpdateReciboCompleted, and
        /// the completion delegate is cached after its first creation.
        /// </summary>
        public void UpdateReciboAsync(int IdClienteSydeRel, int NumeroRecibo, string Situacion, string sMensajeError, object userState) {
            if ((this.UpdateReciboOperationCompleted == null)) {
                this.UpdateReciboOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateReciboOperationCompleted);
            }
            this.InvokeAsync("UpdateRecibo", new object[] {
                        IdClienteSydeRel,
                        NumeroRecibo,
                        Situacion,
                        sMensajeError}, this.UpdateReciboOperationCompleted, userState);
        }
        
        private void OnUpdateReciboOperationCompleted(object arg) {
            // If UpdateReciboCompleted is null, the completion and any error in it are discarded.
            if ((this.UpdateReciboCompleted != null)) {
                // The cast matches what InvokeAsync supplies to its completion callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateReciboCompleted(this, new UpdateReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking insert of a transfer delivery note from a header table and a detail table.
        /// dttCabecera is ref, so the header table the service returns replaces the caller's
        /// reference, and NumeroDeAlbaranCentral is overwritten with the number from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranTraspaso", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public bool InsertAlbaranTraspaso(int IdClienteSydeRel, ref System.Data.DataTable dttCabecera, System.Data.DataTable dttDetalles, long NumeroDeTienda, ref long NumeroDeAlbaranCentral, ref string sMensajeError) {
            // Three of the six arguments are ref (dttCabecera, NumeroDeAlbaranCentral,
            // sMensajeError). They are sent with their current values and come back in the reply
            // after the return value.
            object[] results = this.Invoke("InsertAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        dttCabecera,
                        dttDetalles,
                        NumeroDeTienda,
                        NumeroDeAlbaranCentral,
                        sMensajeError});
            // Reply slots follow the ref parameters in signature order, skipping the in-only
            // dttDetalles and NumeroDeTienda: 0 is the bool, 1 is dttCabecera, 2 is
            // NumeroDeAlbaranCentral, 3 is sMensajeError. The caller's dttCabecera variable then
            // points to the deserialized table, not to the one it passed in.
            dttCabecera = ((System.Data.DataTable)(results[1]));
            // The slot is unboxed straight to long, so it has to hold a boxed long for this cast
            // to succeed.
            NumeroDeAlbaranCentral = ((long)(results[2]));
            sMensajeError = ((string)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Asynchronous start. Every former ref parameter is only an input here, and the values the
        /// service sends back are delivered by EndInsertAlbaranTraspaso.
        /// </summary>
        public System.IAsyncResult BeginInsertAlbaranTraspaso(int IdClienteSydeRel, System.Data.DataTable dttCabecera, System.Data.DataTable dttDetalles, long NumeroDeTienda, long NumeroDeAlbaranCentral, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        dttCabecera,
                        dttDetalles,
                        NumeroDeTienda,
                        NumeroDeAlbaranCentral,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Unpacks the same four slots as the blocking form into out parameters. The header table
        /// and the central number therefore come only from here, not from the objects passed to
        /// Begin.
        /// </summary>
        public bool EndInsertAlbaranTraspaso(System.IAsyncResult asyncResult, out System.Data.DataTable dttCabecera, out long NumeroDeAlbaranCentral, out string sMensajeError) {
            object[] results = this.EndInvoke(asyncResult);
            dttCabecera = ((System.Data.DataTable)(results[1]));
            NumeroDeAlbaranCentral = ((long)(results[2]));
            sMensajeError = ((string)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload with a null userState.
        /// </summary>
        public void InsertAlbaranTraspasoAsync(int IdClienteSydeRel, System.Data.DataTable dttCabecera, System.Data.DataTable dttDetalles, long NumeroDeTienda, long NumeroDeAlbaranCentral, string sMensajeError) {
            this.InsertAlbaranTraspasoAsync(IdClienteSydeRel, dttCabecera, dttDetalles, NumeroDeTienda, NumeroDeAlbaranCentral, sMensajeError, null);
        }
        
        /// <summary>
        /// Event-based transfer insert. The returned header table, central number and message are
        /// reachable only through InsertAlbaranTraspasoCompleted.
        /// </summary>
        public void InsertAlbaranTraspasoAsync(int IdClienteSydeRel, System.Data.DataTable dttCabecera, System.Data.DataTable dttDetalles, long NumeroDeTienda, long NumeroDeAlbaranCentral, string sMensajeError, object userState) {
            if ((this.InsertAlbaranTraspasoOperationCompleted == null)) {
                this.InsertAlbaranTraspasoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertAlbaranTraspasoOperationCompleted);
            }
            this.InvokeAsync("InsertAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        dttCabecera,
                        dttDetalles,
                        NumeroDeTienda,
                        NumeroDeAlbaranCentral,
                        sMensajeError}, this.InsertAlbaranTraspasoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Relays the InvokeAsync completion to InsertAlbaranTraspasoCompleted, wrapping it in the
        /// operation-specific args.
        /// </summary>
        private void OnInsertAlbaranTraspasoOperationCompleted(object arg) {
            // If InsertAlbaranTraspasoCompleted is null, the completion and any error are discarded.
            if ((this.InsertAlbaranTraspasoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertAlbaranTraspasoCompleted(this, new InsertAlbaranTraspasoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking cancellation of a transfer delivery note, identified by Serie, Numero and Año
        /// for a given NumeroDeTienda. dttLineasRecepcionadas is sent as input only and is not read
        /// back.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CancelarAlbaranTraspaso", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CancelarAlbaranTraspaso(int IdClienteSydeRel, string Serie, long Numero, int Año, long NumeroDeTienda, System.Data.DataTable dttLineasRecepcionadas, ref string sMensajeError) {
            object[] results = this.Invoke("CancelarAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        Serie,
                        Numero,
                        Año,
                        NumeroDeTienda,
                        dttLineasRecepcionadas,
                        sMensajeError});
            // Only sMensajeError is ref, so the reply has two slots: the flag at slot 0 and the
            // message at slot 1.
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the cancellation without blocking. The message is an input here, and its returned
        /// value comes from EndCancelarAlbaranTraspaso.
        /// </summary>
        public System.IAsyncResult BeginCancelarAlbaranTraspaso(int IdClienteSydeRel, string Serie, long Numero, int Año, long NumeroDeTienda, System.Data.DataTable dttLineasRecepcionadas, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CancelarAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        Serie,
                        Numero,
                        Año,
                        NumeroDeTienda,
                        dttLineasRecepcionadas,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Finishes the cancellation begun by BeginCancelarAlbaranTraspaso. It rethrows any call
        /// error before reading slot 0 (flag) and slot 1 (message).
        /// </summary>
        public bool EndCancelarAlbaranTraspaso(System.IAsyncResult asyncResult, out string sMensajeError) {
            object[] results = this.EndInvoke(asyncResult);
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Overload that supplies a null userState.
        /// </summary>
        public void CancelarAlbaranTraspasoAsync(int IdClienteSydeRel, string Serie, long Numero, int Año, long NumeroDeTienda, System.Data.DataTable dttLineasRecepcionadas, string sMensajeError) {
            this.CancelarAlbaranTraspasoAsync(IdClienteSydeRel, Serie, Numero, Año, NumeroDeTienda, dttLineasRecepcionadas, sMensajeError, null);
        }
        
        /// <summary>
        /// Event-based cancellation. The outcome is reported only through
        /// CancelarAlbaranTraspasoCompleted, and the completion delegate is built once and reused.
        /// </summary>
        public void CancelarAlbaranTraspasoAsync(int IdClienteSydeRel, string Serie, long Numero, int Año, long NumeroDeTienda, System.Data.DataTable dttLineasRecepcionadas, string sMensajeError, object userState) {
            if ((this.CancelarAlbaranTraspasoOperationCompleted == null)) {
                this.CancelarAlbaranTraspasoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCancelarAlbaranTraspasoOperationCompleted);
            }
            this.InvokeAsync("CancelarAlbaranTraspaso", new object[] {
                        IdClienteSydeRel,
                        Serie,
                        Numero,
                        Año,
                        NumeroDeTienda,
                        dttLineasRecepcionadas,
                        sMensajeError}, this.CancelarAlbaranTraspasoOperationCompleted, userState);
        }
        
        private void OnCancelarAlbaranTraspasoOperationCompleted(object arg) {
            // If CancelarAlbaranTraspasoCompleted is null, the completion and any error are discarded.
            if ((this.CancelarAlbaranTraspasoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CancelarAlbaranTraspasoCompleted(this, new CancelarAlbaranTraspasoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking fetch of a customer delivery note by Año, Serie and Numero, returned as a
        /// DataSet. Here Año is a long, whereas the cancellation call above takes it as an int.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarAlbaranCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet CargarAlbaranCliente(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            object[] results = this.Invoke("CargarAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero});
            // With no ref parameters, the reply carries only the return value, so the DataSet is
            // in slot 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Asynchronous start of CargarAlbaranCliente. Pass the IAsyncResult to
        /// EndCargarAlbaranCliente to get the DataSet.
        /// </summary>
        public System.IAsyncResult BeginCargarAlbaranCliente(int IdClienteSydeRel, long Año, string Serie, long Numero, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CargarAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, callback, asyncState);
        }
        
        /// <summary>
        /// Blocks until the fetch finishes and rethrows any failure. Otherwise it returns the
        /// DataSet from slot 0.
        /// </summary>
        public System.Data.DataSet EndCargarAlbaranCliente(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null-userState overload of the event-based fetch.
        /// </summary>
        public void CargarAlbaranClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            this.CargarAlbaranClienteAsync(IdClienteSydeRel, Año, Serie, Numero, null);
        }
        
        /// <summary>
        /// Event-based fetch. The DataSet is handed over only through
        /// CargarAlbaranClienteCompleted.
        /// </summary>
        public void CargarAlbaranClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero, object userState) {
            if ((this.CargarAlbaranClienteOperationCompleted == null)) {
                this.CargarAlbaranClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCargarAlbaranClienteOperationCompleted);
            }
            this.InvokeAsync("CargarAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, this.CargarAlbaranClienteOperationCompleted, userState);
        }
        
        private void OnCargarAlbaranClienteOperationCompleted(object arg) {
            // If CargarAlbaranClienteCompleted is null, the loaded DataSet and any error are discarded.
            if ((this.CargarAlbaranClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CargarAlbaranClienteCompleted(this, new CargarAlbaranClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking insert of a customer delivery note sent as one DataSet. NumeroDeAlbaranCentral,
        /// sMensajeError and dttDiarioCaja are all ref, and each is replaced by the value the
        /// service returns.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertAlbaranCliente(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, ref long NumeroDeAlbaranCentral, ref string sMensajeError, ref System.Data.DataTable dttDiarioCaja) {
            // dsAlbaran is the only structured input that is not read back. The three ref values
            // follow it in the request, in this order.
            object[] results = this.Invoke("InsertAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja});
            // Reply slots follow the ref order in the signature: 1 is NumeroDeAlbaranCentral, 2 is
            // sMensajeError, 3 is dttDiarioCaja, and 0 is the bool return. If dttDiarioCaja were
            // moved ahead of sMensajeError in the signature, these indexes would have to move with
            // it.
            NumeroDeAlbaranCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Asynchronous start. The three former ref values are inputs only, and the service's
        /// returned values are obtained from EndInsertAlbaranCliente.
        /// </summary>
        public System.IAsyncResult BeginInsertAlbaranCliente(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja}, callback, asyncState);
        }
        
        /// <summary>
        /// Unpacks the same slot layout as the blocking form (1 is the number, 2 is the message, 3
        /// is the cash journal table) into out parameters, after EndInvoke has rethrown any
        /// failure.
        /// </summary>
        public bool EndInsertAlbaranCliente(System.IAsyncResult asyncResult, out long NumeroDeAlbaranCentral, out string sMensajeError, out System.Data.DataTable dttDiarioCaja) {
            object[] results = this.EndInvoke(asyncResult);
            NumeroDeAlbaranCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            dttDiarioCaja = ((System.Data.DataTable)(results[3]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards to the userState overload with null.
        /// </summary>
        public void InsertAlbaranClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja) {
            this.InsertAlbaranClienteAsync(IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja, null);
        }
        
        /// <summary>
        /// Event-based customer delivery-note insert. The returned number, message and table are
        /// reachable only through InsertAlbaranClienteCompleted.
        /// </summary>
        public void InsertAlbaranClienteAsync(int IdClienteSydeRel, System.Data.DataSet dsAlbaran, long NumeroDeAlbaranCentral, string sMensajeError, System.Data.DataTable dttDiarioCaja, object userState) {
            if ((this.InsertAlbaranClienteOperationCompleted == null)) {
                this.InsertAlbaranClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertAlbaranClienteOperationCompleted);
            }
            this.InvokeAsync("InsertAlbaranCliente", new object[] {
                        IdClienteSydeRel,
                        dsAlbaran,
                        NumeroDeAlbaranCentral,
                        sMensajeError,
                        dttDiarioCaja}, this.InsertAlbaranClienteOperationCompleted, userState);
        }
        
        private void OnInsertAlbaranClienteOperationCompleted(object arg) {
            // If InsertAlbaranClienteCompleted is null, the insert result and any error are discarded.
            if ((this.InsertAlbaranClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertAlbaranClienteCompleted(this, new InsertAlbaranClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking fetch of a customer invoice by Año, Serie and Numero. It mirrors
        /// CargarAlbaranCliente and returns the invoice as a DataSet.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarFacturaCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public System.Data.DataSet CargarFacturaCliente(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            object[] results = this.Invoke("CargarFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero});
            // The invoice DataSet is the sole reply value, so it sits in slot 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts the invoice fetch without blocking. Complete it with EndCargarFacturaCliente.
        /// </summary>
        public System.IAsyncResult BeginCargarFacturaCliente(int IdClienteSydeRel, long Año, string Serie, long Numero, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CargarFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits for the invoice fetch, rethrows any failure, and returns the DataSet from slot 0.
        /// </summary>
        public System.Data.DataSet EndCargarFacturaCliente(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null-userState overload of the event-based invoice fetch.
        /// </summary>
        public void CargarFacturaClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero) {
            this.CargarFacturaClienteAsync(IdClienteSydeRel, Año, Serie, Numero, null);
        }
        
        /// <summary>
        /// Event-based invoice fetch. It caches its completion delegate on first use and delivers
        /// the DataSet only through CargarFacturaClienteCompleted.
        /// </summary>
        public void CargarFacturaClienteAsync(int IdClienteSydeRel, long Año, string Serie, long Numero, object userState) {
            if ((this.CargarFacturaClienteOperationCompleted == null)) {
                this.CargarFacturaClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCargarFacturaClienteOperationCompleted);
            }
            this.InvokeAsync("CargarFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        Año,
                        Serie,
                        Numero}, this.CargarFacturaClienteOperationCompleted, userState);
        }
        
        private void OnCargarFacturaClienteOperationCompleted(object arg) {
            // If CargarFacturaClienteCompleted is null, the loaded invoice and any error are discarded.
            if ((this.CargarFacturaClienteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CargarFacturaClienteCompleted(this, new CargarFacturaClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking insert of a customer invoice sent as one DataSet. It returns the service's
        /// success flag and overwrites NumeroDeFacturaCentral and sMensajeError with the values
        /// from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertFacturaCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        public bool InsertFacturaCliente(int IdClienteSydeRel, System.Data.DataSet dsFactura, ref long NumeroDeFacturaCentral, ref string sMensajeError) {
            object[] results = this.Invoke("InsertFacturaCliente", new object[] {
                        IdClienteSydeRel,
                        dsFactura,
                        NumeroDeFacturaCentral,
                        sMensajeError});
            // With two ref parameters in signature order, slot 1 holds the central invoice number
            // and slot 2 holds the message, after the bool in slot 0. Slot 1 is unboxed directly
            // to long.
            NumeroDeFacturaCentral = ((long)(results[1]));
            sMensajeError = ((string)(results[2]));
            return ((bool)(results[0]));
        }
    }
}
