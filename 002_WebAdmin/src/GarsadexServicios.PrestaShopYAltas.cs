/*
 * Client-side proxy methods that forward each call to a named SOAP operation on a remote service
 * and unpack the reply from the object array the base protocol class returns. An operation appears
 * in up to three calling styles: a blocking method built on Invoke, a Begin/End pair built on
 * IAsyncResult, and an event-based XxxAsync method. The XxxAsync method lazily creates a
 * SendOrPostCallback field, and its OnXxxOperationCompleted handler raises the XxxCompleted event.
 * Every style of one operation passes the same operation name and the same argument order, so the
 * base class serializes them all from the metadata of the attributed method with that name. The
 * Alta* operations also send and receive the GarsadexCredencialesUsuarioValue header, making that
 * field shared state that each of those calls may overwrite, while the PS operations carry no
 * header attribute.
 */
namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Convenience overload that passes a null userState, so the completion handler cannot tell
        /// this call apart from other pending GetStocksPS calls started the same way.
        /// </summary>
        public void GetStocksPSAsync(int IdClienteSydeRel, string idNumSerie, int NumeroDeAlmacen, string Articulo) {
            this.GetStocksPSAsync(IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo, null);
        }

        /// <summary>
        /// Starts the call and returns at once; the reply or any error arrives later through
        /// GetStocksPSCompleted rather than as a return value or an exception here.
        /// </summary>
        public void GetStocksPSAsync(int IdClienteSydeRel, string idNumSerie, int NumeroDeAlmacen, string Articulo, object userState) {
            // The delegate is created once and then reused by every later GetStocksPSAsync call on
            // this instance, so all of them complete through the same handler.
            if ((this.GetStocksPSOperationCompleted == null)) {
                this.GetStocksPSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStocksPSOperationCompleted);
            }
            // The four arguments must stay in this order because the base class serializes them by
            // position against the parameter list of the operation named GetStocksPS.
            this.InvokeAsync("GetStocksPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        NumeroDeAlmacen,
                        Articulo}, this.GetStocksPSOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the context captured by InvokeAsync, so handlers attached through GetStocksPSCompleted can touch UI
        /// state without marshalling.
        /// </summary>
        private void OnGetStocksPSOperationCompleted(object arg) {
            // The completion is dispatched through the event GetStocksPSCompleted;
            // when GetStocksPSCompleted is null the result, including any error, is dropped silently.
            if ((this.GetStocksPSCompleted != null)) {
                // The base class always hands the posted callback an InvokeCompletedEventArgs, so
                // this cast recovers the results array, the error, the cancel flag and the
                // caller's userState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array is passed through unparsed, so the typed event-args class
                // decides how to read the reply, and the handler should check Error before reading
                // it.
                this.GetStocksPSCompleted(this, new GetStocksPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// With Wrapped and Literal, the parameter names below become the XML element names on the
        /// wire, so renaming a parameter changes the request the service receives.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCustomerPS", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string InsertCustomerPS(int IdClienteSydeRel, string idNumSerie, ref int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, string TipoFacturacion, string Divisa, int Vendedor, string Provincia, bool ClienteGenerico) {
            // Blocks until the service replies. A SOAP fault surfaces as an exception here, so
            // CodigoDeCliente is not updated when the call fails.
            object[] results = this.Invoke("InsertCustomerPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        CodigoDeCliente,
                        Nombre,
                        RazonSocial,
                        Domicilio,
                        CP,
                        Poblacion,
                        CIF,
                        Exportacion,
                        Telf1,
                        Telf2,
                        Fax,
                        Tarifa,
                        RecargoEnIva,
                        ExentoDeIva,
                        VentasConIva,
                        Descuento1,
                        Pais,
                        ClienteObsoleto,
                        AlbaranValorado,
                        FacturaPorAlbaran,
                        FacturacionPorCentros,
                        SuministroTotal,
                        CodArtSegunCli,
                        Intracomunitario,
                        Nacional,
                        EsGrupo,
                        FormaDePago,
                        Serie,
                        Observaciones,
                        Email1,
                        Email2,
                        CuentaContable,
                        TarjetaFidelizacion,
                        Tienda,
                        TipoDeCliente,
                        CuentaContableVentas,
                        CentroCoste,
                        Portes,
                        Idioma,
                        TipoFacturacion,
                        Divisa,
                        Vendedor,
                        Provincia,
                        ClienteGenerico});
            // The reply array holds the return value first and then the ref and out parameters in
            // declaration order; CodigoDeCliente is the only ref parameter, so it sits at index 1.
            // For example, sending 0 and receiving a reply that assigns 1234 leaves the caller's
            // variable at 1234.
            CodigoDeCliente = ((int)(results[1]));
            // Index 0 is always the operation's own return value, here the string reply.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// CodigoDeCliente is taken by value here because a Begin method cannot write back to the
        /// caller; the updated code is returned by EndInsertCustomerPS instead.
        /// </summary>
        public System.IAsyncResult BeginInsertCustomerPS(int IdClienteSydeRel, string idNumSerie, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, string TipoFacturacion, string Divisa, int Vendedor, string Provincia, bool ClienteGenerico, System.AsyncCallback callback, object asyncState) {
            // Uses the same name and argument order as the blocking call, so the request on the
            // wire is identical and only the waiting model differs.
            return this.BeginInvoke("InsertCustomerPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        CodigoDeCliente,
                        Nombre,
                        RazonSocial,
                        Domicilio,
                        CP,
                        Poblacion,
                        CIF,
                        Exportacion,
                        Telf1,
                        Telf2,
                        Fax,
                        Tarifa,
                        RecargoEnIva,
                        ExentoDeIva,
                        VentasConIva,
                        Descuento1,
                        Pais,
                        ClienteObsoleto,
                        AlbaranValorado,
                        FacturaPorAlbaran,
                        FacturacionPorCentros,
                        SuministroTotal,
                        CodArtSegunCli,
                        Intracomunitario,
                        Nacional,
                        EsGrupo,
                        FormaDePago,
                        Serie,
                        Observaciones,
                        Email1,
                        Email2,
                        CuentaContable,
                        TarjetaFidelizacion,
                        Tienda,
                        TipoDeCliente,
                        CuentaContableVentas,
                        CentroCoste,
                        Portes,
                        Idioma,
                        TipoFacturacion,
                        Divisa,
                        Vendedor,
                        Provincia,
                        ClienteGenerico}, callback, asyncState);
        }
        
        /// <summary>
        /// Must be called with the IAsyncResult returned by BeginInsertCustomerPS; it waits if the
        /// call has not finished yet.
        /// </summary>
        public string EndInsertCustomerPS(System.IAsyncResult asyncResult, out int CodigoDeCliente) {
            // A fault raised during the call is rethrown at this point, not when the Begin method
            // runs, so callers wrap this line in error handling.
            object[] results = this.EndInvoke(asyncResult);
            // Reads the returned customer code from the same position, index 1, that the blocking
            // version uses.
            CodigoDeCliente = ((int)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Passes null as userState; use the longer overload when several inserts can be pending at
        /// once and the handler must match replies to requests.
        /// </summary>
        public void InsertCustomerPSAsync(int IdClienteSydeRel, string idNumSerie, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, string TipoFacturacion, string Divisa, int Vendedor, string Provincia, bool ClienteGenerico) {
            this.InsertCustomerPSAsync(IdClienteSydeRel, idNumSerie, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma, TipoFacturacion, Divisa, Vendedor, Provincia, ClienteGenerico, null);
        }
        
        /// <summary>
        /// The customer code goes out by value, and the value the service assigns comes back only
        /// inside the Results array given to the InsertCustomerPSCompleted handler.
        /// </summary>
        public void InsertCustomerPSAsync(int IdClienteSydeRel, string idNumSerie, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, string TipoFacturacion, string Divisa, int Vendedor, string Provincia, bool ClienteGenerico, object userState) {
            // Same lazy, one-time delegate setup as the other Async methods, shared by every
            // InsertCustomerPSAsync call on this proxy instance.
            if ((this.InsertCustomerPSOperationCompleted == null)) {
                this.InsertCustomerPSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertCustomerPSOperationCompleted);
            }
            // The argument list mirrors the blocking InsertCustomerPS call position by position;
            // adding or moving a parameter means changing all three calling styles together.
            this.InvokeAsync("InsertCustomerPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        CodigoDeCliente,
                        Nombre,
                        RazonSocial,
                        Domicilio,
                        CP,
                        Poblacion,
                        CIF,
                        Exportacion,
                        Telf1,
                        Telf2,
                        Fax,
                        Tarifa,
                        RecargoEnIva,
                        ExentoDeIva,
                        VentasConIva,
                        Descuento1,
                        Pais,
                        ClienteObsoleto,
                        AlbaranValorado,
                        FacturaPorAlbaran,
                        FacturacionPorCentros,
                        SuministroTotal,
                        CodArtSegunCli,
                        Intracomunitario,
                        Nacional,
                        EsGrupo,
                        FormaDePago,
                        Serie,
                        Observaciones,
                        Email1,
                        Email2,
                        CuentaContable,
                        TarjetaFidelizacion,
                        Tienda,
                        TipoDeCliente,
                        CuentaContableVentas,
                        CentroCoste,
                        Portes,
                        Idioma,
                        TipoFacturacion,
                        Divisa,
                        Vendedor,
                        Provincia,
                        ClienteGenerico}, this.InsertCustomerPSOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the insert finishes, on the context captured when InsertCustomerPSAsync was
        /// called.
        /// </summary>
        private void OnInsertCustomerPSOperationCompleted(object arg) {
            // Dispatches through InsertCustomerPSCompleted; with no handler attached the returned customer code and string
            // reply are discarded.
            if ((this.InsertCustomerPSCompleted != null)) {
                // The cast relies on the base class always posting an InvokeCompletedEventArgs to
                // this callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the blocking layout, with the string reply at index 0 and the
                // customer code at index 1, and it is handed to the typed event args unread.
                this.InsertCustomerPSCompleted(this, new InsertCustomerPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Sends the caller's sSQL string to the service unchanged; this proxy does no validation
        /// or escaping, so whatever text is passed reaches the remote side as written.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecutePS", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ExecutePS(int IdClienteSydeRel, string idNumSerie, string sSQL) {
            // The call blocks until the service answers; a fault raised while running the command
            // arrives here as an exception.
            object[] results = this.Invoke("ExecutePS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        sSQL});
            // The single string reply is at index 0 because the operation has no ref or out
            // parameters.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin half of the ExecutePS pair; callback fires when the reply is ready, and asyncState
        /// comes back through the IAsyncResult.
        /// </summary>
        public System.IAsyncResult BeginExecutePS(int IdClienteSydeRel, string idNumSerie, string sSQL, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ExecutePS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        sSQL}, callback, asyncState);
        }
        
        /// <summary>
        /// Pairs with BeginExecutePS and rethrows any fault from the remote command.
        /// </summary>
        public string EndExecutePS(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Overload with a null userState, for callers that keep at most one ExecutePS call
        /// pending.
        /// </summary>
        public void ExecutePSAsync(int IdClienteSydeRel, string idNumSerie, string sSQL) {
            this.ExecutePSAsync(IdClienteSydeRel, idNumSerie, sSQL, null);
        }
        
        /// <summary>
        /// Event-based form; the outcome is reported only through ExecutePSCompleted.
        /// </summary>
        public void ExecutePSAsync(int IdClienteSydeRel, string idNumSerie, string sSQL, object userState) {
            // The callback field is set on first use and reused for every later ExecutePSAsync
            // call.
            if ((this.ExecutePSOperationCompleted == null)) {
                this.ExecutePSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExecutePSOperationCompleted);
            }
            // Same three arguments, in the same order, as the blocking ExecutePS call.
            this.InvokeAsync("ExecutePS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        sSQL}, this.ExecutePSOperationCompleted, userState);
        }
        
        private void OnExecutePSOperationCompleted(object arg) {
            // Dispatches through ExecutePSCompleted; if ExecutePSCompleted is null the outcome of the remote command, including
            // faults, is not observed.
            if ((this.ExecutePSCompleted != null)) {
                // Unpacks the completion data that the base class posted for this operation.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the raw results, error, cancel flag and userState to the typed event
                // args.
                this.ExecutePSCompleted(this, new ExecutePSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Both xmlPedido and sMensajeError go out as plain input strings; nothing is written back
        /// into sMensajeError, because only the int return value is read from the reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertOrderXMLPS", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int InsertOrderXMLPS(int IdClienteSydeRel, string idNumSerie, string xmlPedido, string sMensajeError) {
            // Blocking call; the order XML is sent as a string element, so the proxy does not
            // parse or check it.
            object[] results = this.Invoke("InsertOrderXMLPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        xmlPedido,
                        sMensajeError});
            // The int reply is unboxed from index 0 of the reply array.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Begin half of the order import; the request is identical to the blocking form.
        /// </summary>
        public System.IAsyncResult BeginInsertOrderXMLPS(int IdClienteSydeRel, string idNumSerie, string xmlPedido, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InsertOrderXMLPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        xmlPedido,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits for and returns the int reply; a fault from the import is thrown here.
        /// </summary>
        public int EndInsertOrderXMLPS(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload of the event-based order import.
        /// </summary>
        public void InsertOrderXMLPSAsync(int IdClienteSydeRel, string idNumSerie, string xmlPedido, string sMensajeError) {
            this.InsertOrderXMLPSAsync(IdClienteSydeRel, idNumSerie, xmlPedido, sMensajeError, null);
        }
        
        /// <summary>
        /// The int reply is delivered only through InsertOrderXMLPSCompleted.
        /// </summary>
        public void InsertOrderXMLPSAsync(int IdClienteSydeRel, string idNumSerie, string xmlPedido, string sMensajeError, object userState) {
            // Set on first use; every InsertOrderXMLPSAsync call on this instance then shares the
            // same completion path.
            if ((this.InsertOrderXMLPSOperationCompleted == null)) {
                this.InsertOrderXMLPSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertOrderXMLPSOperationCompleted);
            }
            // Argument order matches the blocking InsertOrderXMLPS call.
            this.InvokeAsync("InsertOrderXMLPS", new object[] {
                        IdClienteSydeRel,
                        idNumSerie,
                        xmlPedido,
                        sMensajeError}, this.InsertOrderXMLPSOperationCompleted, userState);
        }
        
        private void OnInsertOrderXMLPSOperationCompleted(object arg) {
            // Dispatches through InsertOrderXMLPSCompleted; when InsertOrderXMLPSCompleted is null the order import result is lost.
            if ((this.InsertOrderXMLPSCompleted != null)) {
                // Recovers the completion data posted by the base class for this call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The unread reply array goes to the typed event args, with the int result
                // expected at index 0.
                this.InsertOrderXMLPSCompleted(this, new InsertOrderXMLPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// InOut means the credentials header held in GarsadexCredencialesUsuarioValue is sent with
        /// the request and replaced by whatever header the service returns, so the stored value can
        /// change after each call.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaInventarioFisico", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AltaInventarioFisico(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            // Because of the InOut header, GarsadexCredencialesUsuarioValue must hold the values
            // the service expects before this call, and it may hold different values after it.
            object[] results = this.Invoke("AltaInventarioFisico", new object[] {
                        IdClienteSydeRel,
                        dttRegistro});
            // The string reply comes from index 0; the returned header is written to the field,
            // not to this array.
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin form of the inventory upload; it shares the header attribute through the operation
        /// name, so the header field is also read when the request is sent.
        /// </summary>
        public System.IAsyncResult BeginAltaInventarioFisico(int IdClienteSydeRel, System.Data.DataTable dttRegistro, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AltaInventarioFisico", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, callback, asyncState);
        }
        
        /// <summary>
        /// Rethrows any fault from the upload; by the time this returns, the header field may
        /// already hold the service's returned header.
        /// </summary>
        public string EndAltaInventarioFisico(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload; the DataTable object is passed by reference, so changing it
        /// before the request is serialized could change what is sent.
        /// </summary>
        public void AltaInventarioFisicoAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            this.AltaInventarioFisicoAsync(IdClienteSydeRel, dttRegistro, null);
        }
        
        /// <summary>
        /// Reports the reply only through AltaInventarioFisicoCompleted.
        /// </summary>
        public void AltaInventarioFisicoAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro, object userState) {
            // The delegate field is created once per proxy instance and reused afterwards.
            if ((this.AltaInventarioFisicoOperationCompleted == null)) {
                this.AltaInventarioFisicoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAltaInventarioFisicoOperationCompleted);
            }
            // The DataTable is serialized as XML for the request; a DataTable without a TableName
            // cannot be serialized, so the call would fail.
            this.InvokeAsync("AltaInventarioFisico", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, this.AltaInventarioFisicoOperationCompleted, userState);
        }
        
        private void OnAltaInventarioFisicoOperationCompleted(object arg) {
            // Dispatches through AltaInventarioFisicoCompleted; with no handler attached the string reply for the inventory
            // upload is dropped.
            if ((this.AltaInventarioFisicoCompleted != null)) {
                // Unpacks the completion data the base class posted for the inventory upload.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw results and error straight on; handlers read the string reply
                // from the typed args.
                this.AltaInventarioFisicoCompleted(this, new AltaInventarioFisicoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// InOut header: the stored credentials header is sent and then replaced by the header in
        /// the reply, as for the other Alta* operations.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionSecciones", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AltaModificacionSecciones(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            // Blocking sections upload; it sends the ID and the DataTable and waits for the string
            // reply.
            object[] results = this.Invoke("AltaModificacionSecciones", new object[] {
                        IdClienteSydeRel,
                        dttRegistro});
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin form; the request matches the blocking version, including the header.
        /// </summary>
        public System.IAsyncResult BeginAltaModificacionSecciones(int IdClienteSydeRel, System.Data.DataTable dttRegistro, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AltaModificacionSecciones", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits if needed and rethrows any fault from the sections upload.
        /// </summary>
        public string EndAltaModificacionSecciones(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload; use the longer one to tell several pending uploads apart.
        /// </summary>
        public void AltaModificacionSeccionesAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            this.AltaModificacionSeccionesAsync(IdClienteSydeRel, dttRegistro, null);
        }
        
        /// <summary>
        /// Event-based sections upload that completes through AltaModificacionSeccionesCompleted.
        /// </summary>
        public void AltaModificacionSeccionesAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro, object userState) {
            // One delegate per instance, created the first time this method runs.
            if ((this.AltaModificacionSeccionesOperationCompleted == null)) {
                this.AltaModificacionSeccionesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAltaModificacionSeccionesOperationCompleted);
            }
            // Same two arguments, in the same order, as the blocking call.
            this.InvokeAsync("AltaModificacionSecciones", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, this.AltaModificacionSeccionesOperationCompleted, userState);
        }
        
        private void OnAltaModificacionSeccionesOperationCompleted(object arg) {
            // Dispatches through AltaModificacionSeccionesCompleted; if AltaModificacionSeccionesCompleted is null the sections upload result is not reported.
            if ((this.AltaModificacionSeccionesCompleted != null)) {
                // Reads the completion data the base class posted for this operation.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands results, error, cancel flag and userState to the typed event args
                // unchanged.
                this.AltaModificacionSeccionesCompleted(this, new AltaModificacionSeccionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// InOut header again: calls to this operation read and may rewrite
        /// GarsadexCredencialesUsuarioValue.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVCrmEstadistica", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AltaModificacionTPVCrmEstadistica(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            // Blocking upload of the DataTable; it returns the service's string reply.
            object[] results = this.Invoke("AltaModificacionTPVCrmEstadistica", new object[] {
                        IdClienteSydeRel,
                        dttRegistro});
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin form; callback and asyncState pass through to the base class unchanged.
        /// </summary>
        public System.IAsyncResult BeginAltaModificacionTPVCrmEstadistica(int IdClienteSydeRel, System.Data.DataTable dttRegistro, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AltaModificacionTPVCrmEstadistica", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, callback, asyncState);
        }
        
        /// <summary>
        /// Finishes the call started by BeginAltaModificacionTPVCrmEstadistica and rethrows any
        /// fault.
        /// </summary>
        public string EndAltaModificacionTPVCrmEstadistica(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload.
        /// </summary>
        public void AltaModificacionTPVCrmEstadisticaAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            this.AltaModificacionTPVCrmEstadisticaAsync(IdClienteSydeRel, dttRegistro, null);
        }
        
        /// <summary>
        /// Event-based form; the reply is delivered only through
        /// AltaModificacionTPVCrmEstadisticaCompleted.
        /// </summary>
        public void AltaModificacionTPVCrmEstadisticaAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro, object userState) {
            // Lazily created, then shared by all later calls of this method on the instance.
            if ((this.AltaModificacionTPVCrmEstadisticaOperationCompleted == null)) {
                this.AltaModificacionTPVCrmEstadisticaOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAltaModificacionTPVCrmEstadisticaOperationCompleted);
            }
            // The argument order must match the blocking method, whose parameter list drives
            // serialization.
            this.InvokeAsync("AltaModificacionTPVCrmEstadistica", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, this.AltaModificacionTPVCrmEstadisticaOperationCompleted, userState);
        }
        
        private void OnAltaModificacionTPVCrmEstadisticaOperationCompleted(object arg) {
            // Dispatches through AltaModificacionTPVCrmEstadisticaCompleted; with no handler the statistics upload outcome is discarded.
            if ((this.AltaModificacionTPVCrmEstadisticaCompleted != null)) {
                // The base class always posts InvokeCompletedEventArgs to this callback, which
                // this cast depends on.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the unread reply array and status to the typed event args.
                this.AltaModificacionTPVCrmEstadisticaCompleted(this, new AltaModificacionTPVCrmEstadisticaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Shares the InOut credentials header; the reply may overwrite
        /// GarsadexCredencialesUsuarioValue.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVPerifericos", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AltaModificacionTPVPerifericos(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            // Blocking peripherals upload; its string reply is read from index 0 below.
            object[] results = this.Invoke("AltaModificacionTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        dttRegistro});
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin form; the header field is read when the request is built.
        /// </summary>
        public System.IAsyncResult BeginAltaModificacionTPVPerifericos(int IdClienteSydeRel, System.Data.DataTable dttRegistro, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AltaModificacionTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, callback, asyncState);
        }
        
        /// <summary>
        /// Waits for the reply; a fault is rethrown here, and the header field may already have
        /// been updated.
        /// </summary>
        public string EndAltaModificacionTPVPerifericos(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload of the peripherals upload.
        /// </summary>
        public void AltaModificacionTPVPerifericosAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            this.AltaModificacionTPVPerifericosAsync(IdClienteSydeRel, dttRegistro, null);
        }
        
        /// <summary>
        /// Event-based form; completes through AltaModificacionTPVPerifericosCompleted.
        /// </summary>
        public void AltaModificacionTPVPerifericosAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro, object userState) {
            // Created once per instance on first use.
            if ((this.AltaModificacionTPVPerifericosOperationCompleted == null)) {
                this.AltaModificacionTPVPerifericosOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAltaModificacionTPVPerifericosOperationCompleted);
            }
            // Two arguments in the same order as the blocking AltaModificacionTPVPerifericos call.
            this.InvokeAsync("AltaModificacionTPVPerifericos", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, this.AltaModificacionTPVPerifericosOperationCompleted, userState);
        }
        
        private void OnAltaModificacionTPVPerifericosOperationCompleted(object arg) {
            // Dispatches through AltaModificacionTPVPerifericosCompleted; if AltaModificacionTPVPerifericosCompleted is null the peripherals upload result is lost.
            if ((this.AltaModificacionTPVPerifericosCompleted != null)) {
                // Recovers the posted completion data for the peripherals upload.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the raw results and error on to the typed args for the handler.
                this.AltaModificacionTPVPerifericosCompleted(this, new AltaModificacionTPVPerifericosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same InOut credentials header as the other Alta* operations; this operation is a
        /// separate name on the service with the same two parameters as
        /// AltaModificacionTPVPerifericos.
        /// </summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVPerifericosCharset", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string AltaModificacionTPVPerifericosCharset(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            // Blocking call; it returns the string at index 0 of the reply array.
            object[] results = this.Invoke("AltaModificacionTPVPerifericosCharset", new object[] {
                        IdClienteSydeRel,
                        dttRegistro});
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Begin form of the Charset variant; the request is identical to the blocking one.
        /// </summary>
        public System.IAsyncResult BeginAltaModificacionTPVPerifericosCharset(int IdClienteSydeRel, System.Data.DataTable dttRegistro, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AltaModificacionTPVPerifericosCharset", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, callback, asyncState);
        }
        
        /// <summary>
        /// Rethrows any fault raised during the call and returns the string reply.
        /// </summary>
        public string EndAltaModificacionTPVPerifericosCharset(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// Null userState overload; it forwards to the overload that takes a state object.
        /// </summary>
        public void AltaModificacionTPVPerifericosCharsetAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro) {
            this.AltaModificacionTPVPerifericosCharsetAsync(IdClienteSydeRel, dttRegistro, null);
        }
        
        /// <summary>
        /// Starts the call and returns at once; the completion is posted to the delegate held in
        /// AltaModificacionTPVPerifericosCharsetOperationCompleted.
        /// </summary>
        public void AltaModificacionTPVPerifericosCharsetAsync(int IdClienteSydeRel, System.Data.DataTable dttRegistro, object userState) {
            // The callback is bound once to
            // OnAltaModificacionTPVPerifericosCharsetOperationCompleted and reused on later calls.
            if ((this.AltaModificacionTPVPerifericosCharsetOperationCompleted == null)) {
                this.AltaModificacionTPVPerifericosCharsetOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAltaModificacionTPVPerifericosCharsetOperationCompleted);
            }
            // The base class posts the reply to the stored callback on the context captured here,
            // with userState passed back so handlers can match replies to requests.
            this.InvokeAsync("AltaModificacionTPVPerifericosCharset", new object[] {
                        IdClienteSydeRel,
                        dttRegistro}, this.AltaModificacionTPVPerifericosCharsetOperationCompleted, userState);
        }
    }
}
