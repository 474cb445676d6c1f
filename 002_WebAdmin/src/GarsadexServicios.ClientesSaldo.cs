/*
 * Client-side SOAP calls to a remote service that take customer records through two insert
 * operations and return a customer balance as a double. InsertCliente2 sends the same values as
 * InsertCliente1, plus two ClientesExtendidoRelacionado strings at the end. An operation can be
 * called in up to three ways: a blocking call that returns the result directly, a Begin/End pair
 * built on IAsyncResult, or an event-based Async method. Each Async method stores a completion
 * delegate in a field the first time it runs, and reuses it afterwards. That delegate's private
 * handler turns the library's completion data into a public Completed event. Every form packs its
 * arguments into an object array. The library matches those values by position to the parameters
 * of the attributed method named by the operation string, so each array must keep exactly that
 * order.
 */
namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <remarks/>
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertCliente1(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, System.AsyncCallback callback, object asyncState) {
            // BeginInvoke sends the request and returns at once, without waiting for the reply.
            // The IAsyncResult it returns must later be passed to EndInsertCliente1 on this same
            // proxy, and that is where the string result, or any failure, reaches the caller. The
            // "InsertCliente1" string picks, by name, the SOAP method metadata used to build the
            // request. The array values are matched to that method's parameters by position, so
            // adding, dropping or swapping one entry moves every later value into the wrong
            // request element. If callback is not null it runs when the call finishes, and
            // asyncState comes back as AsyncState on the result.
            return this.BeginInvoke("InsertCliente1", new object[] {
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
                        FechaMandato,
                        Mandato,
                        Juridica,
                        UsarIban,
                        ClientesExtendidoFecha1,
                        ClientesExtendidoFecha2,
                        ClientesExtendidoFecha3,
                        ClientesExtendidoNombre1,
                        ClientesExtendidoNombre2,
                        ClientesExtendidoNombre3,
                        ClientesExtendidoNombreEx1,
                        ClientesExtendidoNombreEx2,
                        ClientesExtendidoNumerador1,
                        ClientesExtendidoNumerador2,
                        ClientesExtendidoNumerador3,
                        ClientesExtendidoAcumulado1,
                        ClientesExtendidoAcumulado2,
                        ClientesExtendidoAcumulado3,
                        ClientesExtendidoObservaciones1,
                        ClientesExtendidoObservaciones2,
                        ClientesExtendidoObservaciones3,
                        ClientesExtendidoBooleano1,
                        ClientesExtendidoBooleano2,
                        ClientesExtendidoBooleano3}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndInsertCliente1(System.IAsyncResult asyncResult) {
            // EndInvoke waits if the request has not finished yet. It rethrows any exception
            // raised while the call ran, such as a SoapException for a fault or a WebException for
            // a transport failure, so a failed asynchronous call first shows up here rather than
            // in BeginInsertCliente1. The asyncResult must be the one returned by
            // BeginInsertCliente1 on this proxy.
            object[] results = this.EndInvoke(asyncResult);
            // results[0] holds the return value read from the response. The cast to string lets a
            // null through, so if results[0] is null the caller gets null instead of an exception.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void InsertCliente1Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3) {
            // Forwards every argument unchanged to the overload below, with userState set to null.
            // The InsertCliente1Completed event then reports a null UserState, so calls started
            // through this overload can't be told apart by UserState when more than one is in
            // flight.
            this.InsertCliente1Async(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, FechaMandato, Mandato, Juridica, UsarIban, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, null);
        }
        
        /// <remarks/>
        public void InsertCliente1Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, object userState) {
            // The completion delegate is created on the first InsertCliente1Async call and kept in
            // this field, so later calls reuse the same SendOrPostCallback. Nothing specific to
            // one call is stored in the delegate. Per-call data travels in userState and in the
            // InvokeCompletedEventArgs that the library passes to the handler.
            if ((this.InsertCliente1OperationCompleted == null)) {
                // The delegate is bound to OnInsertCliente1OperationCompleted. That handler
                // converts the library's generic completion data into the InsertCliente1Completed
                // event that callers subscribe to.
                this.InsertCliente1OperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertCliente1OperationCompleted);
            }
            // InvokeAsync returns without waiting. It captures the SynchronizationContext that is
            // current on this thread through AsyncOperationManager, and when the call finishes it
            // posts the delegate back to that context. A caller on a UI thread therefore gets the
            // completion on that same thread. The array follows the same positional rule as
            // BeginInsertCliente1, so both lists must stay in the same order. CancelAsync finds a
            // pending call by its userState, so calls that may need to be cancelled one at a time
            // need distinct userState values.
            this.InvokeAsync("InsertCliente1", new object[] {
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
                        FechaMandato,
                        Mandato,
                        Juridica,
                        UsarIban,
                        ClientesExtendidoFecha1,
                        ClientesExtendidoFecha2,
                        ClientesExtendidoFecha3,
                        ClientesExtendidoNombre1,
                        ClientesExtendidoNombre2,
                        ClientesExtendidoNombre3,
                        ClientesExtendidoNombreEx1,
                        ClientesExtendidoNombreEx2,
                        ClientesExtendidoNumerador1,
                        ClientesExtendidoNumerador2,
                        ClientesExtendidoNumerador3,
                        ClientesExtendidoAcumulado1,
                        ClientesExtendidoAcumulado2,
                        ClientesExtendidoAcumulado3,
                        ClientesExtendidoObservaciones1,
                        ClientesExtendidoObservaciones2,
                        ClientesExtendidoObservaciones3,
                        ClientesExtendidoBooleano1,
                        ClientesExtendidoBooleano2,
                        ClientesExtendidoBooleano3}, this.InsertCliente1OperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once for each finished InsertCliente1Async call, on the context captured when that
        /// call started. arg is the completion object the library built for the call.
        /// </summary>
        private void OnInsertCliente1OperationCompleted(object arg) {
            // When InsertCliente1Completed is null nothing is raised. The returned string, any Error and the Cancelled
            // flag for that call are then not passed on anywhere.
            if ((this.InsertCliente1Completed != null)) {
                // The library passes an InvokeCompletedEventArgs to the SendOrPostCallback given
                // to InvokeAsync, which is why this cast holds. The object carries the response
                // values along with the error, cancellation and user-state details of that one
                // call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied unchanged into the
                // operation's own event args. When the call succeeded, Results holds the returned
                // string at index 0. When it failed, the exception arrives in Error instead of
                // being thrown on this thread. Cancelled is set when the call was stopped with
                // CancelAsync using this call's userState. The event is raised on the captured
                // context, so a handler runs on the thread that context belongs to.
                this.InsertCliente1Completed(this, new InsertCliente1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCliente2", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string InsertCliente2(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2) {
            // The calling thread waits through the whole round trip. The two
            // ClientesExtendidoRelacionado values at the end are the only entries this list adds
            // to the InsertCliente1 list, and everything before them is in the same order. Values
            // are matched by position to this method's own parameters. Their names become the
            // wrapped request element names in the tempuri.org namespace given by the attribute,
            // so renaming a parameter changes the XML that is sent.
            object[] results = this.Invoke("InsertCliente2", new object[] {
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
                        FechaMandato,
                        Mandato,
                        Juridica,
                        UsarIban,
                        ClientesExtendidoFecha1,
                        ClientesExtendidoFecha2,
                        ClientesExtendidoFecha3,
                        ClientesExtendidoNombre1,
                        ClientesExtendidoNombre2,
                        ClientesExtendidoNombre3,
                        ClientesExtendidoNombreEx1,
                        ClientesExtendidoNombreEx2,
                        ClientesExtendidoNumerador1,
                        ClientesExtendidoNumerador2,
                        ClientesExtendidoNumerador3,
                        ClientesExtendidoAcumulado1,
                        ClientesExtendidoAcumulado2,
                        ClientesExtendidoAcumulado3,
                        ClientesExtendidoObservaciones1,
                        ClientesExtendidoObservaciones2,
                        ClientesExtendidoObservaciones3,
                        ClientesExtendidoBooleano1,
                        ClientesExtendidoBooleano2,
                        ClientesExtendidoBooleano3,
                        ClientesExtendidoRelacionado1,
                        ClientesExtendidoRelacionado2});
            // Invoke blocks until the response arrives or Timeout elapses (100 seconds by
            // default). A SOAP fault throws SoapException and a transport failure throws
            // WebException, so this line is reached only on success. The
            // GarsadexCredencialesUsuarioValue member is sent as a header. Because the header is
            // InOut, a header returned by the service is written back into that member, replacing
            // what was sent.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertCliente2(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2, System.AsyncCallback callback, object asyncState) {
            // Same pattern as BeginInsertCliente1, applied to InsertCliente2. The "InsertCliente2"
            // string selects the attributed InsertCliente2 method above, so this array must match
            // its parameter list entry for entry, including the two trailing
            // ClientesExtendidoRelacionado values. The returned IAsyncResult is meant for
            // EndInsertCliente2. callback and asyncState behave as they do for InsertCliente1.
            return this.BeginInvoke("InsertCliente2", new object[] {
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
                        FechaMandato,
                        Mandato,
                        Juridica,
                        UsarIban,
                        ClientesExtendidoFecha1,
                        ClientesExtendidoFecha2,
                        ClientesExtendidoFecha3,
                        ClientesExtendidoNombre1,
                        ClientesExtendidoNombre2,
                        ClientesExtendidoNombre3,
                        ClientesExtendidoNombreEx1,
                        ClientesExtendidoNombreEx2,
                        ClientesExtendidoNumerador1,
                        ClientesExtendidoNumerador2,
                        ClientesExtendidoNumerador3,
                        ClientesExtendidoAcumulado1,
                        ClientesExtendidoAcumulado2,
                        ClientesExtendidoAcumulado3,
                        ClientesExtendidoObservaciones1,
                        ClientesExtendidoObservaciones2,
                        ClientesExtendidoObservaciones3,
                        ClientesExtendidoBooleano1,
                        ClientesExtendidoBooleano2,
                        ClientesExtendidoBooleano3,
                        ClientesExtendidoRelacionado1,
                        ClientesExtendidoRelacionado2}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndInsertCliente2(System.IAsyncResult asyncResult) {
            // EndInvoke waits for the InsertCliente2 request if it is still running and rethrows
            // any exception the call raised. Failures started through BeginInsertCliente2
            // therefore surface here, and asyncResult has to be the one that BeginInsertCliente2
            // returned on this proxy.
            object[] results = this.EndInvoke(asyncResult);
            // As with InsertCliente1, the string cast lets a null in results[0] through to the
            // caller instead of throwing.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void InsertCliente2Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2) {
            // Forwards every argument, including the two ClientesExtendidoRelacionado values, to
            // the overload below with a null userState. InsertCliente2Completed then reports
            // UserState as null for calls started this way.
            this.InsertCliente2Async(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, FechaMandato, Mandato, Juridica, UsarIban, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2, null);
        }
        
        /// <remarks/>
        public void InsertCliente2Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2, object userState) {
            // The InsertCliente2 completion delegate is created once and reused, just like the
            // InsertCliente1 one. The two operations keep separate fields and separate handlers,
            // so an InsertCliente2 completion is only ever reported through
            // InsertCliente2Completed.
            if ((this.InsertCliente2OperationCompleted == null)) {
                // The delegate is bound to OnInsertCliente2OperationCompleted, which raises
                // InsertCliente2Completed once the library hands back the call's outcome.
                this.InsertCliente2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertCliente2OperationCompleted);
            }
            // Starts the InsertCliente2 call without blocking. Completion is posted to the
            // SynchronizationContext captured here. The array must keep the same order as the
            // InsertCliente2 parameter list above, which ends with ClientesExtendidoRelacionado1
            // and then ClientesExtendidoRelacionado2. userState lets CancelAsync pick out this
            // call and comes back as UserState in the event.
            this.InvokeAsync("InsertCliente2", new object[] {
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
                        FechaMandato,
                        Mandato,
                        Juridica,
                        UsarIban,
                        ClientesExtendidoFecha1,
                        ClientesExtendidoFecha2,
                        ClientesExtendidoFecha3,
                        ClientesExtendidoNombre1,
                        ClientesExtendidoNombre2,
                        ClientesExtendidoNombre3,
                        ClientesExtendidoNombreEx1,
                        ClientesExtendidoNombreEx2,
                        ClientesExtendidoNumerador1,
                        ClientesExtendidoNumerador2,
                        ClientesExtendidoNumerador3,
                        ClientesExtendidoAcumulado1,
                        ClientesExtendidoAcumulado2,
                        ClientesExtendidoAcumulado3,
                        ClientesExtendidoObservaciones1,
                        ClientesExtendidoObservaciones2,
                        ClientesExtendidoObservaciones3,
                        ClientesExtendidoBooleano1,
                        ClientesExtendidoBooleano2,
                        ClientesExtendidoBooleano3,
                        ClientesExtendidoRelacionado1,
                        ClientesExtendidoRelacionado2}, this.InsertCliente2OperationCompleted, userState);
        }
        
        /// <summary>
        /// Called once per finished InsertCliente2Async call, on the context captured when the call
        /// started. arg is the completion object the library built for that call.
        /// </summary>
        private void OnInsertCliente2OperationCompleted(object arg) {
            // When InsertCliente2Completed is null nothing is raised, and the call's result and any Error are not
            // passed on.
            if ((this.InsertCliente2Completed != null)) {
                // The library passes an InvokeCompletedEventArgs to the SendOrPostCallback given
                // to InvokeAsync, so this cast holds. It carries the response values together with
                // the error, cancellation and user state of this one call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The library's fields are passed on unchanged. On success Results[0] is the
                // string returned by InsertCliente2. On failure the exception is in Error rather
                // than thrown here. Cancelled reports a call stopped by CancelAsync with this
                // call's userState. The event runs on the captured context.
                this.InsertCliente2Completed(this, new InsertCliente2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Saldo", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public double Saldo(int IdClienteSydeRel, string sSQL) {
            // The same credentials header and wrapped literal rules as InsertCliente2 apply. The
            // element names IdClienteSydeRel and sSQL come from the parameter names, and the two
            // values are sent in this order. The call blocks until the response arrives, and it
            // throws on a fault or a transport failure.
            object[] results = this.Invoke("Saldo", new object[] {
                        IdClienteSydeRel,
                        sSQL});
            // The cast unboxes results[0], so it must hold a boxed double. A null there would
            // raise NullReferenceException rather than give 0. The double reaches the caller
            // exactly as it was read from the response, with no rounding or scaling in between.
            return ((double)(results[0]));
        }
    }
}
