#pragma warning disable 1591
namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.Data;
    
    
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarCabeceraPresupuesto", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ActualizarCabeceraPresupuesto(int IdClienteSydeRel, System.Data.DataTable dttPresupuesto, ref string sMensajeError) {
            // Invoke looks up the operation by this name, takes the SOAP action, namespaces,
            // wrapped literal style and the in-out header from the attributes above, serializes
            // the array as the request body and blocks until a response arrives; a SOAP fault is
            // thrown as an exception rather than returned as false. The array order must match the
            // parameter order. sMensajeError is sent as input too because it is a ref parameter.
            // The DataTable is written with XmlSerializer, which requires the table to have a
            // TableName.
            object[] results = this.Invoke("ActualizarCabeceraPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dttPresupuesto,
                        sMensajeError});
            // The response holds only two slots: the return value and the single ref value. If the
            // service changes sMensajeError, the caller's variable is overwritten here before the
            // result is read.
            sMensajeError = ((string)(results[1]));
            // The boolean comes from slot 0 after the ref value has been copied, so the caller
            // gets the error text even when the result is false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginActualizarCabeceraPresupuesto(int IdClienteSydeRel, System.Data.DataTable dttPresupuesto, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Starts the same operation without blocking. The name string reuses the synchronous
            // method's attributes, so the SOAP action and header handling are the same.
            // sMensajeError is passed by value because its returned value can only be read through
            // EndActualizarCabeceraPresupuesto. callback runs when the response arrives, and
            // asyncState comes back on the returned IAsyncResult.
            return this.BeginInvoke("ActualizarCabeceraPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dttPresupuesto,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndActualizarCabeceraPresupuesto(System.IAsyncResult asyncResult, out string sMensajeError) {
            // EndInvoke waits until the call started by BeginActualizarCabeceraPresupuesto has
            // finished and rethrows any fault, so a failure appears here and not in Begin.
            // asyncResult must be the value that Begin returned on this instance.
            object[] results = this.EndInvoke(asyncResult);
            // The slot layout matches the synchronous call: the error text is in slot 1 and is
            // returned through out, because the Begin side had no ref to write back to.
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ActualizarCabeceraPresupuestoAsync(int IdClienteSydeRel, System.Data.DataTable dttPresupuesto, string sMensajeError) {
            // This overload passes a null userState, so the completion event's UserState is null
            // and the handler cannot tell which of several calls has finished.
            this.ActualizarCabeceraPresupuestoAsync(IdClienteSydeRel, dttPresupuesto, sMensajeError, null);
        }
        
        /// <remarks/>
        public void ActualizarCabeceraPresupuestoAsync(int IdClienteSydeRel, System.Data.DataTable dttPresupuesto, string sMensajeError, object userState) {
            // The completion delegate is created on first use and cached in a field that every
            // later Async call on this instance shares, so repeated calls do not allocate a new
            // one.
            if ((this.ActualizarCabeceraPresupuestoOperationCompleted == null)) {
                this.ActualizarCabeceraPresupuestoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnActualizarCabeceraPresupuestoOperationCompleted);
            }
            // InvokeAsync returns at once. When the response or a failure arrives, the cached
            // callback is posted to the synchronization context captured at this call, where
            // OnActualizarCabeceraPresupuestoOperationCompleted raises the event. Failures are not
            // thrown to the caller here; they arrive through the Error value of the event
            // arguments.
            this.InvokeAsync("ActualizarCabeceraPresupuesto", new object[] {
                        IdClienteSydeRel,
                        dttPresupuesto,
                        sMensajeError}, this.ActualizarCabeceraPresupuestoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the posted context and receives an InvokeCompletedEventArgs holding the raw
        /// result array, any exception, the cancellation flag and the userState given to the Async
        /// call.
        /// </summary>
        private void OnActualizarCabeceraPresupuestoOperationCompleted(object arg) {
            // With no subscriber, the result and any error are dropped without notice, so a
            // handler must be attached before the Async method is called.
            if ((this.ActualizarCabeceraPresupuestoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw Results array, the error, the cancellation flag and the state to
                // the operation-specific event args, then raises the event with this proxy as
                // sender.
                this.ActualizarCabeceraPresupuestoCompleted(this, new ActualizarCabeceraPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminarPresupuesto", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EliminarPresupuesto(int IdClienteSydeRel, long Numero, string Serie, int Año, ref string sMensajeError) {
            // Sends IdClienteSydeRel, Numero, Serie and Año in parameter order, followed by
            // sMensajeError, the only ref value, so its current text also goes out as input.
            // Numero is a long and Año an int, and the serializer writes each under its own
            // element name, so swapping their positions would send the values under the wrong
            // names.
            object[] results = this.Invoke("EliminarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        sMensajeError});
            // The call has five inputs but the response has only two slots: the return value and
            // the ref string. The index therefore stays 1.
            sMensajeError = ((string)(results[1]));
            // Slot 0 holds the boolean outcome and is read after the error text has been copied
            // back.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginEliminarPresupuesto(int IdClienteSydeRel, long Numero, string Serie, int Año, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Non-blocking form with the same five values. The error text goes in by value, and
            // its returned value is read only by EndEliminarPresupuesto.
            return this.BeginInvoke("EliminarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndEliminarPresupuesto(System.IAsyncResult asyncResult, out string sMensajeError) {
            // Waits for the matching Begin call and rethrows its fault, if any.
            object[] results = this.EndInvoke(asyncResult);
            // Same two-slot layout as EliminarPresupuesto; slot 1 is the error text.
            sMensajeError = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void EliminarPresupuestoAsync(int IdClienteSydeRel, long Numero, string Serie, int Año, string sMensajeError) {
            // Passes a null userState to the full overload, so the event's UserState is null.
            this.EliminarPresupuestoAsync(IdClienteSydeRel, Numero, Serie, Año, sMensajeError, null);
        }
        
        /// <remarks/>
        public void EliminarPresupuestoAsync(int IdClienteSydeRel, long Numero, string Serie, int Año, string sMensajeError, object userState) {
            // Creates and caches the completion delegate on first use; it is shared by every later
            // EliminarPresupuestoAsync call on this proxy.
            if ((this.EliminarPresupuestoOperationCompleted == null)) {
                this.EliminarPresupuestoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEliminarPresupuestoOperationCompleted);
            }
            // Returns at once. The result comes only through EliminarPresupuestoCompleted, raised
            // on the context that was current when this call was made.
            this.InvokeAsync("EliminarPresupuesto", new object[] {
                        IdClienteSydeRel,
                        Numero,
                        Serie,
                        Año,
                        sMensajeError}, this.EliminarPresupuestoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the InvokeCompletedEventArgs posted by InvokeAsync for this operation.
        /// </summary>
        private void OnEliminarPresupuestoOperationCompleted(object arg) {
            // If no handler is attached, the outcome of the deletion is discarded without notice.
            if ((this.EliminarPresupuestoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw results, the error, the cancellation flag and the user state to
                // the typed event args, then raises the event with this proxy as sender.
                this.EliminarPresupuestoCompleted(this, new EliminarPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcesoCobrarOnline1", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ProcesoCobrarOnline1(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, ref long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, bool CancelandoValesPagos, ref System.Data.DataSet dsTablasRef, ref System.Data.DataTable dttValeAImprimir, ref string sMensajeError) {
            // Sends 51 values in exactly the declared order. TipoDeDocumento (string) and
            // TipoDocumento (int) are separate inputs. Several neighbouring inputs share a type,
            // such as the double amounts or the code and description strings, so putting two of
            // them in the wrong order would still serialize but send the values under each other's
            // element names. NumeroDocumento, dsTablasRef, dttValeAImprimir and sMensajeError are
            // ref, so their current values go out as inputs as well. The DataTable and DataSet
            // values are written with XmlSerializer.
            object[] results = this.Invoke("ProcesoCobrarOnline1", new object[] {
                        IdClienteSydeRel,
                        ValeRecibido,
                        RecibosACancelar,
                        CodigoDeCliente,
                        strCodigoValeEmitido,
                        TipoDeDocumento,
                        TipoDocumento,
                        FechaOperacion,
                        SerieFacturas,
                        NumeroDocumento,
                        intDecimalesDivisa,
                        strCodigoDevolucionAnticipo,
                        strDescripcionDevolucionAnticipo,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sTipoTienda,
                        ImporteTotalVenta,
                        ImporteVales,
                        ImporteCambioVales,
                        ImporteACredito,
                        ACredito,
                        ValeEmitido,
                        TipoDeDocumentoOrigen,
                        SerieDocumento,
                        strCodigoAnticipo,
                        strDescripcionAnticipo,
                        strCodigoNuestraFactura,
                        strDescripcionNuestraFactura,
                        strCodigoCredito,
                        strCodigoDevolucionACuenta,
                        strDescripcionDevolucionACuenta,
                        strCodigoNuestroCobro,
                        strDescripcionNuestroCobro,
                        strFormaDePagoHabitual,
                        strDivisa,
                        strDivisa1,
                        dblFactorCambioDeDivisaADivisa1,
                        intDecimalesDivisa1,
                        Vendedor,
                        strCodigoValeRecibido,
                        dsFactura,
                        PagadoACuenta,
                        PedidoSerie,
                        PedidoNumero,
                        PedidoAño,
                        iDocOrigen,
                        bIgnorarCartera,
                        CancelandoValesPagos,
                        dsTablasRef,
                        dttValeAImprimir,
                        sMensajeError});
            // Ref values come back in declaration order after the return value. For example, a
            // results array of {true, 1234, ds, dt, ""} sets NumeroDocumento to 1234, replaces
            // dsTablasRef and dttValeAImprimir with ds and dt, sets sMensajeError to "" and
            // returns true.
            NumeroDocumento = ((long)(results[1]));
            // The caller's DataSet reference is replaced by the deserialized one, not filled in
            // place, so any other reference kept to the object passed in still sees the old data.
            dsTablasRef = ((System.Data.DataSet)(results[2]));
            // Replaced in the same way as the DataSet, by assigning the deserialized table to the
            // caller's variable.
            dttValeAImprimir = ((System.Data.DataTable)(results[3]));
            // The error text is copied back last, in slot 4.
            sMensajeError = ((string)(results[4]));
            // The boolean is read only after all four ref values have been assigned, so they are
            // updated even when the result is false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginProcesoCobrarOnline1(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, bool CancelandoValesPagos, System.Data.DataSet dsTablasRef, System.Data.DataTable dttValeAImprimir, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Same 51-value array as the synchronous call, but the four ref values are passed as
            // plain inputs. Their returned values can only be read through
            // EndProcesoCobrarOnline1, using the IAsyncResult returned here.
            return this.BeginInvoke("ProcesoCobrarOnline1", new object[] {
                        IdClienteSydeRel,
                        ValeRecibido,
                        RecibosACancelar,
                        CodigoDeCliente,
                        strCodigoValeEmitido,
                        TipoDeDocumento,
                        TipoDocumento,
                        FechaOperacion,
                        SerieFacturas,
                        NumeroDocumento,
                        intDecimalesDivisa,
                        strCodigoDevolucionAnticipo,
                        strDescripcionDevolucionAnticipo,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sTipoTienda,
                        ImporteTotalVenta,
                        ImporteVales,
                        ImporteCambioVales,
                        ImporteACredito,
                        ACredito,
                        ValeEmitido,
                        TipoDeDocumentoOrigen,
                        SerieDocumento,
                        strCodigoAnticipo,
                        strDescripcionAnticipo,
                        strCodigoNuestraFactura,
                        strDescripcionNuestraFactura,
                        strCodigoCredito,
                        strCodigoDevolucionACuenta,
                        strDescripcionDevolucionACuenta,
                        strCodigoNuestroCobro,
                        strDescripcionNuestroCobro,
                        strFormaDePagoHabitual,
                        strDivisa,
                        strDivisa1,
                        dblFactorCambioDeDivisaADivisa1,
                        intDecimalesDivisa1,
                        Vendedor,
                        strCodigoValeRecibido,
                        dsFactura,
                        PagadoACuenta,
                        PedidoSerie,
                        PedidoNumero,
                        PedidoAño,
                        iDocOrigen,
                        bIgnorarCartera,
                        CancelandoValesPagos,
                        dsTablasRef,
                        dttValeAImprimir,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndProcesoCobrarOnline1(System.IAsyncResult asyncResult, out long NumeroDocumento, out System.Data.DataSet dsTablasRef, out System.Data.DataTable dttValeAImprimir, out string sMensajeError) {
            // Blocks until the started call finishes and rethrows any fault before any out value
            // is assigned.
            object[] results = this.EndInvoke(asyncResult);
            // Slots 1 to 4 follow the same order as the ref parameters of ProcesoCobrarOnline1,
            // returned here as out values because Begin took them by value.
            NumeroDocumento = ((long)(results[1]));
            // Receives a new deserialized DataSet; the instance passed to Begin is not updated.
            dsTablasRef = ((System.Data.DataSet)(results[2]));
            // Receives the deserialized table in slot 3, in the same way as the DataSet.
            dttValeAImprimir = ((System.Data.DataTable)(results[3]));
            // The error text is in slot 4, the last value in the response.
            sMensajeError = ((string)(results[4]));
            // Slot 0 holds the operation's boolean result.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ProcesoCobrarOnline1Async(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, bool CancelandoValesPagos, System.Data.DataSet dsTablasRef, System.Data.DataTable dttValeAImprimir, string sMensajeError) {
            // Passes a null userState to the full overload, so the Completed handler gets a null
            // UserState.
            this.ProcesoCobrarOnline1Async(IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, CancelandoValesPagos, dsTablasRef, dttValeAImprimir, sMensajeError, null);
        }
        
        /// <remarks/>
        public void ProcesoCobrarOnline1Async(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, bool CancelandoValesPagos, System.Data.DataSet dsTablasRef, System.Data.DataTable dttValeAImprimir, string sMensajeError, object userState) {
            // Creates the completion delegate once and stores it for reuse by every later
            // ProcesoCobrarOnline1Async call on this instance.
            if ((this.ProcesoCobrarOnline1OperationCompleted == null)) {
                this.ProcesoCobrarOnline1OperationCompleted = new System.Threading.SendOrPostCallback(this.OnProcesoCobrarOnline1OperationCompleted);
            }
            // Sends the same 51 values as the synchronous form and returns at once. The returned
            // document number, tables and error text are not written back to any variable; they
            // can only be read from the Results array carried by ProcesoCobrarOnline1Completed.
            this.InvokeAsync("ProcesoCobrarOnline1", new object[] {
                        IdClienteSydeRel,
                        ValeRecibido,
                        RecibosACancelar,
                        CodigoDeCliente,
                        strCodigoValeEmitido,
                        TipoDeDocumento,
                        TipoDocumento,
                        FechaOperacion,
                        SerieFacturas,
                        NumeroDocumento,
                        intDecimalesDivisa,
                        strCodigoDevolucionAnticipo,
                        strDescripcionDevolucionAnticipo,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sTipoTienda,
                        ImporteTotalVenta,
                        ImporteVales,
                        ImporteCambioVales,
                        ImporteACredito,
                        ACredito,
                        ValeEmitido,
                        TipoDeDocumentoOrigen,
                        SerieDocumento,
                        strCodigoAnticipo,
                        strDescripcionAnticipo,
                        strCodigoNuestraFactura,
                        strDescripcionNuestraFactura,
                        strCodigoCredito,
                        strCodigoDevolucionACuenta,
                        strDescripcionDevolucionACuenta,
                        strCodigoNuestroCobro,
                        strDescripcionNuestroCobro,
                        strFormaDePagoHabitual,
                        strDivisa,
                        strDivisa1,
                        dblFactorCambioDeDivisaADivisa1,
                        intDecimalesDivisa1,
                        Vendedor,
                        strCodigoValeRecibido,
                        dsFactura,
                        PagadoACuenta,
                        PedidoSerie,
                        PedidoNumero,
                        PedidoAño,
                        iDocOrigen,
                        bIgnorarCartera,
                        CancelandoValesPagos,
                        dsTablasRef,
                        dttValeAImprimir,
                        sMensajeError}, this.ProcesoCobrarOnline1OperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the captured context when the charging call has finished or failed.
        /// </summary>
        private void OnProcesoCobrarOnline1OperationCompleted(object arg) {
            // With no subscriber, the returned document number, tables and error text are lost.
            if ((this.ProcesoCobrarOnline1Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw five-slot Results array, the error, the cancellation flag and the
                // state to the typed event args, then raises the event with this proxy as sender.
                this.ProcesoCobrarOnline1Completed(this, new ProcesoCobrarOnline1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcesoCobrarOnline", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ProcesoCobrarOnline(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, ref long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, ref System.Data.DataSet dsTablasRef, ref System.Data.DataTable dttValeAImprimir, ref string sMensajeError) {
            // Matches ProcesoCobrarOnline1 except that there is no CancelandoValesPagos, so the
            // array holds 50 values and bIgnorarCartera is followed directly by dsTablasRef. The
            // operation name selects a different SOAP action and element set, so an argument array
            // built for one variant cannot be reused for the other.
            object[] results = this.Invoke("ProcesoCobrarOnline", new object[] {
                        IdClienteSydeRel,
                        ValeRecibido,
                        RecibosACancelar,
                        CodigoDeCliente,
                        strCodigoValeEmitido,
                        TipoDeDocumento,
                        TipoDocumento,
                        FechaOperacion,
                        SerieFacturas,
                        NumeroDocumento,
                        intDecimalesDivisa,
                        strCodigoDevolucionAnticipo,
                        strDescripcionDevolucionAnticipo,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sTipoTienda,
                        ImporteTotalVenta,
                        ImporteVales,
                        ImporteCambioVales,
                        ImporteACredito,
                        ACredito,
                        ValeEmitido,
                        TipoDeDocumentoOrigen,
                        SerieDocumento,
                        strCodigoAnticipo,
                        strDescripcionAnticipo,
                        strCodigoNuestraFactura,
                        strDescripcionNuestraFactura,
                        strCodigoCredito,
                        strCodigoDevolucionACuenta,
                        strDescripcionDevolucionACuenta,
                        strCodigoNuestroCobro,
                        strDescripcionNuestroCobro,
                        strFormaDePagoHabitual,
                        strDivisa,
                        strDivisa1,
                        dblFactorCambioDeDivisaADivisa1,
                        intDecimalesDivisa1,
                        Vendedor,
                        strCodigoValeRecibido,
                        dsFactura,
                        PagadoACuenta,
                        PedidoSerie,
                        PedidoNumero,
                        PedidoAño,
                        iDocOrigen,
                        bIgnorarCartera,
                        dsTablasRef,
                        dttValeAImprimir,
                        sMensajeError});
            // Same five-slot response layout as the other variant: NumeroDocumento first, then the
            // DataSet, the DataTable and the error text.
            NumeroDocumento = ((long)(results[1]));
            // Replaces the caller's DataSet reference with the deserialized one.
            dsTablasRef = ((System.Data.DataSet)(results[2]));
            // Replaces the caller's DataTable reference with the deserialized one.
            dttValeAImprimir = ((System.Data.DataTable)(results[3]));
            // The error text in slot 4 is copied back before the result is returned.
            sMensajeError = ((string)(results[4]));
            // Slot 0 holds the boolean outcome.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginProcesoCobrarOnline(int IdClienteSydeRel, bool ValeRecibido, System.Data.DataTable RecibosACancelar, long CodigoDeCliente, string strCodigoValeEmitido, string TipoDeDocumento, int TipoDocumento, System.DateTime FechaOperacion, string SerieFacturas, long NumeroDocumento, int intDecimalesDivisa, string strCodigoDevolucionAnticipo, string strDescripcionDevolucionAnticipo, long NumeroDeTienda, long NumeroDeCaja, string sTipoTienda, double ImporteTotalVenta, double ImporteVales, double ImporteCambioVales, double ImporteACredito, bool ACredito, bool ValeEmitido, string TipoDeDocumentoOrigen, string SerieDocumento, string strCodigoAnticipo, string strDescripcionAnticipo, string strCodigoNuestraFactura, string strDescripcionNuestraFactura, string strCodigoCredito, string strCodigoDevolucionACuenta, string strDescripcionDevolucionACuenta, string strCodigoNuestroCobro, string strDescripcionNuestroCobro, string strFormaDePagoHabitual, string strDivisa, string strDivisa1, double dblFactorCambioDeDivisaADivisa1, int intDecimalesDivisa1, int Vendedor, string strCodigoValeRecibido, System.Data.DataSet dsFactura, double PagadoACuenta, string PedidoSerie, long PedidoNumero, int PedidoAño, int iDocOrigen, bool bIgnorarCartera, System.Data.DataSet dsTablasRef, System.Data.DataTable dttValeAImprimir, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // Non-blocking form with the same 50 values. The four ref values go as plain inputs,
            // and the SOAP action and header handling come from the synchronous method with this
            // name.
            return this.BeginInvoke("ProcesoCobrarOnline", new object[] {
                        IdClienteSydeRel,
                        ValeRecibido,
                        RecibosACancelar,
                        CodigoDeCliente,
                        strCodigoValeEmitido,
                        TipoDeDocumento,
                        TipoDocumento,
                        FechaOperacion,
                        SerieFacturas,
                        NumeroDocumento,
                        intDecimalesDivisa,
                        strCodigoDevolucionAnticipo,
                        strDescripcionDevolucionAnticipo,
                        NumeroDeTienda,
                        NumeroDeCaja,
                        sTipoTienda,
                        ImporteTotalVenta,
                        ImporteVales,
                        ImporteCambioVales,
                        ImporteACredito,
                        ACredito,
                        ValeEmitido,
                        TipoDeDocumentoOrigen,
                        SerieDocumento,
                        strCodigoAnticipo,
                        strDescripcionAnticipo,
                        strCodigoNuestraFactura,
                        strDescripcionNuestraFactura,
                        strCodigoCredito,
                        strCodigoDevolucionACuenta,
                        strDescripcionDevolucionACuenta,
                        strCodigoNuestroCobro,
                        strDescripcionNuestroCobro,
                        strFormaDePagoHabitual,
                        strDivisa,
                        strDivisa1,
                        dblFactorCambioDeDivisaADivisa1,
                        intDecimalesDivisa1,
                        Vendedor,
                        strCodigoValeRecibido,
                        dsFactura,
                        PagadoACuenta,
                        PedidoSerie,
                        PedidoNumero,
                        PedidoAño,
                        iDocOrigen,
                        bIgnorarCartera,
                        dsTablasRef,
                        dttValeAImprimir,
                        sMensajeError}, callback, asyncState);
        }
    }
}
#pragma warning restore 1591
