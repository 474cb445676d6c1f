/*
 * Client methods for a SOAP web service. Each remote operation has a blocking form, a Begin/End
 * pair and an event-based Async form. Every form hands the operation name and an object array of
 * arguments to the SoapHttpClientProtocol base, which writes them as document/literal wrapped XML.
 * The reply comes back as an object array: element 0 is the return value, and each ref parameter
 * follows in declaration order. The Async forms keep one SendOrPostCallback field per operation,
 * built on first use, which turns the raw completion into a typed event. The two inventory
 * operations also carry a credentials SOAP header held in an instance member, so every call on one
 * instance reads and rewrites that shared header state.
 */
namespace WebAdmin {
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertClienteF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string InsertClienteF(int IdClienteSydeRel, ref int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma) {
            // The name string must equal this method's name, because Invoke looks up the
            // serialization metadata, including the attribute above, by that name. The array order
            // must match the parameter list, since values are bound to XML elements by position;
            // swapping two strings here would silently send each under the other's element. The
            // ref CodigoDeCliente also goes out with whatever value the caller holds.
            object[] results = this.Invoke("InsertClienteF", new object[] {
                        IdClienteSydeRel,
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
                        Idioma});
            // CodigoDeCliente is the only ref parameter, so it sits at index 1 right after the
            // return value. For example, a caller that passes 0 gets back whatever integer the
            // reply carried for that element, and the variable is overwritten even if the string
            // result reports a problem.
            CodigoDeCliente = ((int)(results[1]));
            // Read after the ref value so both outputs come from the same reply. A null string in
            // the reply passes the cast and is returned as null.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertClienteF(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, System.AsyncCallback callback, object asyncState) {
            // No SOAP attribute sits on the Begin form because BeginInvoke reuses the metadata of
            // the blocking method with the same name. CodigoDeCliente is passed by value here, and
            // the value the reply carries for it is available only from EndInsertClienteF.
            return this.BeginInvoke("InsertClienteF", new object[] {
                        IdClienteSydeRel,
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
                        Idioma}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndInsertClienteF(System.IAsyncResult asyncResult, out int CodigoDeCliente) {
            // EndInvoke waits until the call behind asyncResult has finished and rethrows any
            // error the call raised. asyncResult must be the object returned by
            // BeginInsertClienteF on this same instance.
            object[] results = this.EndInvoke(asyncResult);
            // Same reply layout as the blocking form: index 1 holds the returned CodigoDeCliente,
            // index 0 the string result.
            CodigoDeCliente = ((int)(results[1]));
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void InsertClienteFAsync(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma) {
            // Passes null as userState. InvokeAsync tracks pending calls by their userState, so a
            // second call through this overload before the first completes is rejected with an
            // ArgumentException. Overlapping calls need the overload that takes a distinct
            // userState object.
            this.InsertClienteFAsync(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma, null);
        }
        
        /// <remarks/>
        public void InsertClienteFAsync(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string Portes, string Idioma, object userState) {
            // The delegate is created on the first Async call and cached in the field. Every later
            // call reuses that one instance instead of allocating a new delegate.
            if ((this.InsertClienteFOperationCompleted == null)) {
                this.InsertClienteFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertClienteFOperationCompleted);
            }
            // InvokeAsync returns at once. The completion is posted through an AsyncOperation that
            // captures the caller's SynchronizationContext, so the handler below runs on the
            // calling UI thread when there is one. CodigoDeCliente goes out by value, and its
            // returned value exists only inside the completion results.
            this.InvokeAsync("InsertClienteF", new object[] {
                        IdClienteSydeRel,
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
                        Idioma}, this.InsertClienteFOperationCompleted, userState);
        }
        
        private void OnInsertClienteFOperationCompleted(object arg) {
            // When this.InsertClienteFCompleted is null, the completion is dropped, including any error the call
            // raised. A caller of InsertClienteFAsync gets no sign that the call failed or
            // finished.
            if ((this.InsertClienteFCompleted != null)) {
                // arg is the InvokeCompletedEventArgs that InvokeAsync posts to the cached
                // delegate. Its Results array, Error, Cancelled flag and UserState are copied
                // unchanged into the typed event arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertClienteFCompleted(this, new InsertClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerStocksF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerStocksF(int IdClienteSydeRel, int NumeroDeAlmacen, string Articulo) {
            // Three plain arguments in signature order. There are no ref parameters, so the reply
            // array holds only the return value.
            object[] results = this.Invoke("ObtenerStocksF", new object[] {
                        IdClienteSydeRel,
                        NumeroDeAlmacen,
                        Articulo});
            // The DataSet is rebuilt from the XML reply by the serializer. If the reply element is
            // empty or null, the cast yields null instead of throwing, so callers must check for
            // null before reading tables.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerStocksF(int IdClienteSydeRel, int NumeroDeAlmacen, string Articulo, System.AsyncCallback callback, object asyncState) {
            // Serialized with the ObtenerStocksF metadata, found by name exactly as in the
            // blocking call.
            return this.BeginInvoke("ObtenerStocksF", new object[] {
                        IdClienteSydeRel,
                        NumeroDeAlmacen,
                        Articulo}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerStocksF(System.IAsyncResult asyncResult) {
            // Waits for the call started by BeginObtenerStocksF and rethrows its error, if any,
            // before the result is read.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerStocksFAsync(int IdClienteSydeRel, int NumeroDeAlmacen, string Articulo) {
            // A null userState has the same one-pending-call limit as the other short Async
            // overloads.
            this.ObtenerStocksFAsync(IdClienteSydeRel, NumeroDeAlmacen, Articulo, null);
        }
        
        /// <remarks/>
        public void ObtenerStocksFAsync(int IdClienteSydeRel, int NumeroDeAlmacen, string Articulo, object userState) {
            // The delegate is built once on first use and reused by every later
            // ObtenerStocksFAsync call.
            if ((this.ObtenerStocksFOperationCompleted == null)) {
                this.ObtenerStocksFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerStocksFOperationCompleted);
            }
            // Returns immediately; the stock DataSet reaches callers only through the completion
            // event raised below.
            this.InvokeAsync("ObtenerStocksF", new object[] {
                        IdClienteSydeRel,
                        NumeroDeAlmacen,
                        Articulo}, this.ObtenerStocksFOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.ObtenerStocksFCompleted drops the stock result and any error without notice.
        /// </summary>
        private void OnObtenerStocksFOperationCompleted(object arg) {
            if ((this.ObtenerStocksFCompleted != null)) {
                // arg is the InvokeCompletedEventArgs that InvokeAsync posts; only its fields are
                // forwarded.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerStocksFCompleted(this, new ObtenerStocksFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ObtenerDatosF(int IdClienteSydeRel, string sSQL) {
            // sSQL is placed into the request body exactly as the caller built it, with no change
            // on this side. What the text does is decided entirely by the service for the given
            // IdClienteSydeRel.
            object[] results = this.Invoke("ObtenerDatosF", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // ObtenerDatosXML takes the same two arguments and returns a string. This form instead
            // has the serializer rebuild a DataSet, which is null when the reply element is empty.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerDatosF(int IdClienteSydeRel, string sSQL, System.AsyncCallback callback, object asyncState) {
            // BeginInvoke picks up the ObtenerDatosF metadata by name, so the request on the wire
            // is identical to the blocking call's.
            return this.BeginInvoke("ObtenerDatosF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, callback, asyncState);
        }
        
        /// <remarks/>
        public System.Data.DataSet EndObtenerDatosF(System.IAsyncResult asyncResult) {
            // Waits for the pending call and rethrows any error it raised; asyncResult must come
            // from BeginObtenerDatosF.
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerDatosFAsync(int IdClienteSydeRel, string sSQL) {
            // The null userState limits this overload to one pending call per instance, as with
            // the other short overloads.
            this.ObtenerDatosFAsync(IdClienteSydeRel, sSQL, null);
        }
        
        /// <remarks/>
        public void ObtenerDatosFAsync(int IdClienteSydeRel, string sSQL, object userState) {
            // Built once and cached, so repeated ObtenerDatosFAsync calls share one completion
            // delegate.
            if ((this.ObtenerDatosFOperationCompleted == null)) {
                this.ObtenerDatosFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerDatosFOperationCompleted);
            }
            // The query runs in the background; its DataSet or error arrives only through
            // ObtenerDatosFCompleted.
            this.InvokeAsync("ObtenerDatosF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, this.ObtenerDatosFOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.ObtenerDatosFCompleted drops the result and any error without notice.
        /// </summary>
        private void OnObtenerDatosFOperationCompleted(object arg) {
            if ((this.ObtenerDatosFCompleted != null)) {
                // Forwards the raw results, error, cancel flag and userState into the typed
                // arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerDatosFCompleted(this, new ObtenerDatosFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosXML", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ObtenerDatosXML(int IdClienteSydeRel, string sSQL) {
            // Same request shape as ObtenerDatosF, but the reply is a single string. Any XML
            // inside it arrives as text that the caller must parse.
            object[] results = this.Invoke("ObtenerDatosXML", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // A null reply string passes the cast and is returned unchanged.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerDatosXML(int IdClienteSydeRel, string sSQL, System.AsyncCallback callback, object asyncState) {
            // Uses the ObtenerDatosXML metadata by name, so it sends the same request as the
            // blocking form.
            return this.BeginInvoke("ObtenerDatosXML", new object[] {
                        IdClienteSydeRel,
                        sSQL}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndObtenerDatosXML(System.IAsyncResult asyncResult) {
            // Waits for the call started by BeginObtenerDatosXML and rethrows its error before the
            // cast.
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerDatosXMLAsync(int IdClienteSydeRel, string sSQL) {
            // null userState: overlapping calls through this overload are rejected while one is
            // pending.
            this.ObtenerDatosXMLAsync(IdClienteSydeRel, sSQL, null);
        }
        
        /// <remarks/>
        public void ObtenerDatosXMLAsync(int IdClienteSydeRel, string sSQL, object userState) {
            // Created on first use and reused afterwards.
            if ((this.ObtenerDatosXMLOperationCompleted == null)) {
                this.ObtenerDatosXMLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerDatosXMLOperationCompleted);
            }
            // The string result is delivered only through ObtenerDatosXMLCompleted.
            this.InvokeAsync("ObtenerDatosXML", new object[] {
                        IdClienteSydeRel,
                        sSQL}, this.ObtenerDatosXMLOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.ObtenerDatosXMLCompleted drops the result and any error without notice.
        /// </summary>
        private void OnObtenerDatosXMLOperationCompleted(object arg) {
            if ((this.ObtenerDatosXMLCompleted != null)) {
                // Copies the completion fields unchanged into the typed event arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerDatosXMLCompleted(this, new ObtenerDatosXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerValorF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ObtenerValorF(int IdClienteSydeRel, string sSQL) {
            // Returns one string. Any number or date inside it must be parsed by the caller,
            // because no culture or format is fixed on this side.
            object[] results = this.Invoke("ObtenerValorF", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // A null string in the reply is returned as null.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginObtenerValorF(int IdClienteSydeRel, string sSQL, System.AsyncCallback callback, object asyncState) {
            // Reuses the ObtenerValorF metadata by name, so the request matches the blocking
            // call's.
            return this.BeginInvoke("ObtenerValorF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndObtenerValorF(System.IAsyncResult asyncResult) {
            // Waits for completion and rethrows any error raised by the call started in
            // BeginObtenerValorF.
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ObtenerValorFAsync(int IdClienteSydeRel, string sSQL) {
            // null userState allows only one pending call through this overload per instance.
            this.ObtenerValorFAsync(IdClienteSydeRel, sSQL, null);
        }
        
        /// <remarks/>
        public void ObtenerValorFAsync(int IdClienteSydeRel, string sSQL, object userState) {
            // The delegate is built once and cached for all later calls.
            if ((this.ObtenerValorFOperationCompleted == null)) {
                this.ObtenerValorFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerValorFOperationCompleted);
            }
            // The value reaches callers only through ObtenerValorFCompleted.
            this.InvokeAsync("ObtenerValorF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, this.ObtenerValorFOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.ObtenerValorFCompleted drops the value and any error without notice.
        /// </summary>
        private void OnObtenerValorFOperationCompleted(object arg) {
            if ((this.ObtenerValorFCompleted != null)) {
                // Forwards results, error, cancel flag and userState without change.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerValorFCompleted(this, new ObtenerValorFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EjecutarF", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string EjecutarF(int IdClienteSydeRel, string sSQL) {
            // Same two-argument request as the query operations. The reply carries only a string
            // at index 0, with no DataSet.
            object[] results = this.Invoke("EjecutarF", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // The string is returned exactly as received; any success or failure it encodes must
            // be read by the caller.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginEjecutarF(int IdClienteSydeRel, string sSQL, System.AsyncCallback callback, object asyncState) {
            // Uses the EjecutarF metadata by name, so the request is identical to the blocking
            // call's.
            return this.BeginInvoke("EjecutarF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndEjecutarF(System.IAsyncResult asyncResult) {
            // Waits for the call from BeginEjecutarF and rethrows its error.
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void EjecutarFAsync(int IdClienteSydeRel, string sSQL) {
            // null userState: a second overlapping call through this overload is rejected.
            this.EjecutarFAsync(IdClienteSydeRel, sSQL, null);
        }
        
        /// <remarks/>
        public void EjecutarFAsync(int IdClienteSydeRel, string sSQL, object userState) {
            // Created on first use and kept for every later EjecutarFAsync call.
            if ((this.EjecutarFOperationCompleted == null)) {
                this.EjecutarFOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEjecutarFOperationCompleted);
            }
            // Returns immediately; the command's string result arrives through EjecutarFCompleted.
            this.InvokeAsync("EjecutarF", new object[] {
                        IdClienteSydeRel,
                        sSQL}, this.EjecutarFOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.EjecutarFCompleted drops the command result and any error without notice.
        /// </summary>
        private void OnEjecutarFOperationCompleted(object arg) {
            if ((this.EjecutarFCompleted != null)) {
                // Copies the completion fields unchanged into the typed arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EjecutarFCompleted(this, new EjecutarFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListadoDeExistenciasEnFecha", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string ListadoDeExistenciasEnFecha(int IdClienteSydeRel, int lAlmacen, System.DateTime tFecha, bool SoloConStock, bool IncluirObsoletos) {
            // tFecha is written by the XML serializer as an xs:dateTime, so its Kind shapes the
            // text sent. For example, a Utc value ends in Z, a Local value carries the machine's
            // offset, and an Unspecified value carries no zone. The two flags go out as XML
            // booleans.
            object[] results = this.Invoke("ListadoDeExistenciasEnFecha", new object[] {
                        IdClienteSydeRel,
                        lAlmacen,
                        tFecha,
                        SoloConStock,
                        IncluirObsoletos});
            // The listing comes back as one string rather than a DataSet.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginListadoDeExistenciasEnFecha(int IdClienteSydeRel, int lAlmacen, System.DateTime tFecha, bool SoloConStock, bool IncluirObsoletos, System.AsyncCallback callback, object asyncState) {
            // Serialized with the ListadoDeExistenciasEnFecha metadata by name, so tFecha is
            // written the same way as in the blocking form.
            return this.BeginInvoke("ListadoDeExistenciasEnFecha", new object[] {
                        IdClienteSydeRel,
                        lAlmacen,
                        tFecha,
                        SoloConStock,
                        IncluirObsoletos}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndListadoDeExistenciasEnFecha(System.IAsyncResult asyncResult) {
            // Waits for the pending call and rethrows any error before reading index 0.
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void ListadoDeExistenciasEnFechaAsync(int IdClienteSydeRel, int lAlmacen, System.DateTime tFecha, bool SoloConStock, bool IncluirObsoletos) {
            // null userState: only one call through this overload may be pending at a time.
            this.ListadoDeExistenciasEnFechaAsync(IdClienteSydeRel, lAlmacen, tFecha, SoloConStock, IncluirObsoletos, null);
        }
        
        /// <remarks/>
        public void ListadoDeExistenciasEnFechaAsync(int IdClienteSydeRel, int lAlmacen, System.DateTime tFecha, bool SoloConStock, bool IncluirObsoletos, object userState) {
            // Built once on first use and reused.
            if ((this.ListadoDeExistenciasEnFechaOperationCompleted == null)) {
                this.ListadoDeExistenciasEnFechaOperationCompleted = new System.Threading.SendOrPostCallback(this.OnListadoDeExistenciasEnFechaOperationCompleted);
            }
            // The DateTime is boxed into the array here and serialized when the request is sent.
            this.InvokeAsync("ListadoDeExistenciasEnFecha", new object[] {
                        IdClienteSydeRel,
                        lAlmacen,
                        tFecha,
                        SoloConStock,
                        IncluirObsoletos}, this.ListadoDeExistenciasEnFechaOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.ListadoDeExistenciasEnFechaCompleted drops the result and any error without notice.
        /// </summary>
        private void OnListadoDeExistenciasEnFechaOperationCompleted(object arg) {
            if ((this.ListadoDeExistenciasEnFechaCompleted != null)) {
                // Forwards the raw results, error, cancel flag and userState to the typed
                // arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ListadoDeExistenciasEnFechaCompleted(this, new ListadoDeExistenciasEnFechaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertarLineaInventario", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool InsertarLineaInventario(int IdClienteSydeRel, string CodigoInventario, string sArticulo, int iAlmacen, string sTipo_Inv, string Fecha, string Referencia, double dCantidad, ref int lPos, ref string sFecha, ref string sMensajeError) {
            // The header attribute makes Invoke send the GarsadexCredencialesUsuarioValue member as
            // a SOAP header. Because the direction is InOut, the member is then replaced with the
            // header the reply carries, so it can change after every call. Fecha is a string and
            // goes out exactly as the caller formats it, unlike the DateTime in
            // ListadoDeExistenciasEnFecha.
            object[] results = this.Invoke("InsertarLineaInventario", new object[] {
                        IdClienteSydeRel,
                        CodigoInventario,
                        sArticulo,
                        iAlmacen,
                        sTipo_Inv,
                        Fecha,
                        Referencia,
                        dCantidad,
                        lPos,
                        sFecha,
                        sMensajeError});
            // The three ref outputs follow the boolean at index 0 in declaration order: lPos at 1,
            // sFecha at 2, sMensajeError at 3. All three also went out with the caller's values,
            // so stale text left in sMensajeError from a previous call is sent again unless the
            // caller clears it.
            lPos = ((int)(results[1]));
            sFecha = ((string)(results[2]));
            sMensajeError = ((string)(results[3]));
            // Read last, after all ref values have been copied from the same reply.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertarLineaInventario(int IdClienteSydeRel, string CodigoInventario, string sArticulo, int iAlmacen, string sTipo_Inv, string Fecha, string Referencia, double dCantidad, int lPos, string sFecha, string sMensajeError, System.AsyncCallback callback, object asyncState) {
            // The header attribute sits only on the blocking method, but BeginInvoke uses that
            // method's metadata by name. The credentials header is therefore sent here too, and
            // GarsadexCredencialesUsuarioValue can be replaced when the reply is processed. The
            // ref values travel by value and come back through EndInsertarLineaInventario.
            return this.BeginInvoke("InsertarLineaInventario", new object[] {
                        IdClienteSydeRel,
                        CodigoInventario,
                        sArticulo,
                        iAlmacen,
                        sTipo_Inv,
                        Fecha,
                        Referencia,
                        dCantidad,
                        lPos,
                        sFecha,
                        sMensajeError}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndInsertarLineaInventario(System.IAsyncResult asyncResult, out int lPos, out string sFecha, out string sMensajeError) {
            // Waits for the call and rethrows its error, so the out values are never set when the
            // call failed.
            object[] results = this.EndInvoke(asyncResult);
            // Same layout as the blocking form: indexes 1 to 3 hold lPos, sFecha and sMensajeError
            // in that order.
            lPos = ((int)(results[1]));
            sFecha = ((string)(results[2]));
            sMensajeError = ((string)(results[3]));
            // The flag is returned after the three out parameters are assigned.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void InsertarLineaInventarioAsync(int IdClienteSydeRel, string CodigoInventario, string sArticulo, int iAlmacen, string sTipo_Inv, string Fecha, string Referencia, double dCantidad, int lPos, string sFecha, string sMensajeError) {
            // null userState allows one pending call through this overload; it also shares the
            // credentials member with every other call on this instance.
            this.InsertarLineaInventarioAsync(IdClienteSydeRel, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, lPos, sFecha, sMensajeError, null);
        }
        
        /// <remarks/>
        public void InsertarLineaInventarioAsync(int IdClienteSydeRel, string CodigoInventario, string sArticulo, int iAlmacen, string sTipo_Inv, string Fecha, string Referencia, double dCantidad, int lPos, string sFecha, string sMensajeError, object userState) {
            // Created on the first InsertarLineaInventarioAsync call and reused afterwards.
            if ((this.InsertarLineaInventarioOperationCompleted == null)) {
                this.InsertarLineaInventarioOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertarLineaInventarioOperationCompleted);
            }
            // Every pending call reads and may rewrite the same GarsadexCredencialesUsuarioValue,
            // so overlapping calls on one instance share that header. lPos, sFecha and
            // sMensajeError are sent by value; their returned values exist only in the completion
            // results.
            this.InvokeAsync("InsertarLineaInventario", new object[] {
                        IdClienteSydeRel,
                        CodigoInventario,
                        sArticulo,
                        iAlmacen,
                        sTipo_Inv,
                        Fecha,
                        Referencia,
                        dCantidad,
                        lPos,
                        sFecha,
                        sMensajeError}, this.InsertarLineaInventarioOperationCompleted, userState);
        }
        
        /// <summary>
        /// A null this.InsertarLineaInventarioCompleted drops the result, including the flag and sMensajeError, without notice.
        /// </summary>
        private void OnInsertarLineaInventarioOperationCompleted(object arg) {
            if ((this.InsertarLineaInventarioCompleted != null)) {
                // Copies the raw results, including the three returned values after the flag, into
                // the typed arguments.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InsertarLineaInventarioCompleted(this, new InsertarLineaInventarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearInventario", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CrearInventario(int IdClienteSydeRel, string CodigoInventario, string sListadoArticulo, int iAlmacen, string sTipo_Inv, string Fecha, string Referencia, double dCantidad, ref System.Data.DataTable dttInventario, ref string sMensajeError) {
            // dttInventario is serialized as it stands and then replaced by the table deserialized
            // from the reply, so afterwards the caller's variable refers to that new object, not
            // the one passed in. A table passed in needs a TableName, because the XML serializer
            // cannot write an unnamed DataTable. The credentials header is sent and updated as in
            // InsertarLineaInventario.
            object[] results = this.Invoke("CrearInventario", new object[] {
                        IdClienteSydeRel,
                        CodigoInventario,
                        sListadoArticulo,
                        iAlmacen,
                        sTipo_Inv,
                        Fecha,
                        Referencia,
                        dCantidad,
                        dttInventario,
                        sMensajeError});
            // The reply holds the boolean at 0, then dttInventario at 1 and sMensajeError at 2, in
            // declaration order.
            dttInventario = ((System.Data.DataTable)(results[1]));
            sMensajeError = ((string)(results[2]));
            // Returned after both ref parameters are taken from the same reply.
            return ((bool)(results[0]));
        }
    }
}
