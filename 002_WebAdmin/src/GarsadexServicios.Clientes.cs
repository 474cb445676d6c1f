/*
 * Client-side SOAP proxy operations for customer records, built on SoapHttpClientProtocol:
 * UpdateCliente2 updates a customer, while InsertCliente and InsertCliente1 create one, each with
 * a different argument list. Every blocking method packs its parameters into an object array in a
 * fixed order, sends them through Invoke, and returns the string found at results[0].
 * UpdateCliente2 and InsertCliente also have Begin/End pairs built on BeginInvoke and EndInvoke,
 * and event-based Async forms. An Async form creates its SendOrPostCallback field on first use and
 * hands it to InvokeAsync, and the matching On...OperationCompleted method then turns the base
 * class's InvokeCompletedEventArgs into typed args and raises the operation's Completed event.
 * Each SOAP method carries GarsadexCredencialesUsuarioValue as an InOut header, so the header
 * object set on the proxy is sent with the request and replaced from the response header.
 */
namespace WebAdmin {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateCliente2", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string UpdateCliente2(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string TarjetaFidelizacion, string TipoDeCliente, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2) {
            // The array order must match the parameter order of the UpdateCliente2 wrapped request
            // element, because Invoke serializes the entries by position. Moving one entry, or
            // inserting a field out of place, sends values under the wrong element names without
            // any compile-time error.
            object[] results = this.Invoke("UpdateCliente2", new object[] {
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
                        TarjetaFidelizacion,
                        TipoDeCliente,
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
            // The response carries one output value, the method's return value, so index 0 is the
            // only result. If the response element is absent the cast yields null, and callers
            // must allow for that.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginUpdateCliente2(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string TarjetaFidelizacion, string TipoDeCliente, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2, System.AsyncCallback callback, object asyncState) {
            // Same positional contract as the blocking call. The entries must stay in step with
            // both the signature and the UpdateCliente2 request schema.
            return this.BeginInvoke("UpdateCliente2", new object[] {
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
                        TarjetaFidelizacion,
                        TipoDeCliente,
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
        public string EndUpdateCliente2(System.IAsyncResult asyncResult) {
            // EndInvoke rethrows here any fault or transport error that happened during the
            // asynchronous call. It must be given the IAsyncResult returned by
            // BeginUpdateCliente2, and called at most once for it.
            object[] results = this.EndInvoke(asyncResult);
            // Index 0 holds the string return value, as in the blocking UpdateCliente2.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void UpdateCliente2Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string TarjetaFidelizacion, string TipoDeCliente, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2) {
            // Passes a null userState. InvokeAsync accepts several calls at once that all have a
            // null state. They cannot then be told apart in the completion handler or cancelled
            // one at a time.
            this.UpdateCliente2Async(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2, null);
        }
        
        /// <remarks/>
        public void UpdateCliente2Async(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string TarjetaFidelizacion, string TipoDeCliente, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3, string ClientesExtendidoRelacionado1, string ClientesExtendidoRelacionado2, object userState) {
            // The completion delegate is created lazily and then reused by every later call.
            // Because it is stored in a field, each UpdateCliente2Async call shares one
            // SendOrPostCallback instance.
            if ((this.UpdateCliente2OperationCompleted == null)) {
                // Binds the stored callback to OnUpdateCliente2OperationCompleted, so every
                // completion of this operation reaches UpdateCliente2Completed through that one
                // handler, whether it succeeds, faults, or is cancelled through CancelAsync with
                // its userState.
                this.UpdateCliente2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateCliente2OperationCompleted);
            }
            // InvokeAsync captures the current synchronization context. The completion callback is
            // therefore posted back to the calling thread's context, for example a Windows Forms
            // UI thread, and is not run on a worker thread.
            this.InvokeAsync("UpdateCliente2", new object[] {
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
                        TarjetaFidelizacion,
                        TipoDeCliente,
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
                        ClientesExtendidoRelacionado2}, this.UpdateCliente2OperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs in the context that InvokeAsync captured. arg is always the
        /// InvokeCompletedEventArgs that the base class builds for this operation.
        /// </summary>
        private void OnUpdateCliente2OperationCompleted(object arg) {
            // When UpdateCliente2Completed is null the result is dropped. Any error from the call is then lost without
            // a trace, because it is carried only inside the event args.
            if ((this.UpdateCliente2Completed != null)) {
                // The cast is valid because the base protocol passes InvokeCompletedEventArgs to
                // every SendOrPostCallback registered through InvokeAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are passed on as they are. If Error is
                // set, reading the result from the args throws, so handlers should check Error
                // first.
                this.UpdateCliente2Completed(this, new UpdateCliente2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCliente", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string InsertCliente(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste) {
            // InsertCliente takes 38 values, and the entries must follow its signature exactly.
            // CuentaContable, Tienda, CuentaContableVentas and CentroCoste sit between fields
            // shared with UpdateCliente2, so copying an argument list from that method would put
            // values out of place.
            object[] results = this.Invoke("InsertCliente", new object[] {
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
                        CentroCoste});
            // The single output element, the string return value, is at index 0. It is null if the
            // response omits it.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public System.IAsyncResult BeginInsertCliente(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, System.AsyncCallback callback, object asyncState) {
            // This is the non-blocking form of InsertCliente and uses the same positional argument
            // contract. The callback runs on a thread-pool thread.
            return this.BeginInvoke("InsertCliente", new object[] {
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
                        CentroCoste}, callback, asyncState);
        }
        
        /// <remarks/>
        public string EndInsertCliente(System.IAsyncResult asyncResult) {
            // Throws any error from the asynchronous InsertCliente call. It must receive the
            // IAsyncResult from BeginInsertCliente.
            object[] results = this.EndInvoke(asyncResult);
            // The return value is the first and only entry in results.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void InsertClienteAsync(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste) {
            // A null userState allows overlapping calls, but it leaves no way to cancel or
            // identify a single one of them.
            this.InsertClienteAsync(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, null);
        }
        
        /// <remarks/>
        public void InsertClienteAsync(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, object userState) {
            // The delegate is created once and then shared by every InsertClienteAsync call on
            // this proxy instance.
            if ((this.InsertClienteOperationCompleted == null)) {
                // Binds the stored callback to OnInsertClienteOperationCompleted, so success,
                // fault and cancellation of every InsertClienteAsync call are all routed to
                // InsertClienteCompleted through that handler.
                this.InsertClienteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInsertClienteOperationCompleted);
            }
            // Completion is posted to the synchronization context that was current when this
            // method was called. A duplicate non-null userState among pending calls throws an
            // ArgumentException.
            this.InvokeAsync("InsertCliente", new object[] {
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
                        CentroCoste}, this.InsertClienteOperationCompleted, userState);
        }
        
        /// <summary>
        /// The base class calls this through the stored SendOrPostCallback, and arg is always the
        /// InvokeCompletedEventArgs for InsertCliente.
        /// </summary>
        private void OnInsertClienteOperationCompleted(object arg) {
            // Nothing is raised when InsertClienteCompleted is null. The outcome, including any error, is then
            // discarded.
            if ((this.InsertClienteCompleted != null)) {
                // invokeArgs.Results is the same object array from which the blocking
                // InsertCliente reads index 0. It is passed whole to
                // InsertClienteCompletedEventArgs, together with Error, Cancelled and the
                // userState given to InsertClienteAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers must check Error and Cancelled before reading the result, because
                // reading the result of a failed call throws.
                this.InsertClienteCompleted(this, new InsertClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("GarsadexCredencialesUsuarioValue", Direction=System.Web.Services.Protocols.SoapHeaderDirection.InOut)]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCliente1", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string InsertCliente1(int IdClienteSydeRel, int CodigoDeCliente, string Nombre, string RazonSocial, string Domicilio, string CP, string Poblacion, string CIF, int Exportacion, string Telf1, string Telf2, string Fax, string Tarifa, int RecargoEnIva, int ExentoDeIva, int VentasConIva, double Descuento1, string Pais, int ClienteObsoleto, int AlbaranValorado, int FacturaPorAlbaran, int FacturacionPorCentros, int SuministroTotal, int CodArtSegunCli, int Intracomunitario, int Nacional, int EsGrupo, string FormaDePago, string Serie, string Observaciones, string Email1, string Email2, string CuentaContable, string TarjetaFidelizacion, int Tienda, string TipoDeCliente, string CuentaContableVentas, string CentroCoste, string FechaMandato, string Mandato, int Juridica, int UsarIban, string ClientesExtendidoFecha1, string ClientesExtendidoFecha2, string ClientesExtendidoFecha3, string ClientesExtendidoNombre1, string ClientesExtendidoNombre2, string ClientesExtendidoNombre3, string ClientesExtendidoNombreEx1, string ClientesExtendidoNombreEx2, int ClientesExtendidoNumerador1, int ClientesExtendidoNumerador2, int ClientesExtendidoNumerador3, double ClientesExtendidoAcumulado1, double ClientesExtendidoAcumulado2, double ClientesExtendidoAcumulado3, string ClientesExtendidoObservaciones1, string ClientesExtendidoObservaciones2, string ClientesExtendidoObservaciones3, int ClientesExtendidoBooleano1, int ClientesExtendidoBooleano2, int ClientesExtendidoBooleano3) {
            // InsertCliente1 extends the InsertCliente argument list with the mandate fields
            // (FechaMandato, Mandato), Juridica, UsarIban and the extended fields. Unlike
            // UpdateCliente2 it has no ClientesExtendidoRelacionado fields, so the two lists
            // cannot be swapped for each other.
            object[] results = this.Invoke("InsertCliente1", new object[] {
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
                        ClientesExtendidoBooleano3});
            // As for the other operations, the first result is the returned string. Errors surface
            // as exceptions from Invoke and never through this value.
            return ((string)(results[0]));
        }
    }
}
