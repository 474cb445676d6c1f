/*
 * Client-side calls to a remote SOAP service for a client-type lookup, login and session checks,
 * closing open sessions, and several backup and compact-database jobs. Each operation has a
 * blocking method that sends its arguments through Invoke, a Begin/End pair following the
 * IAsyncResult pattern, and for most operations an event-based ...Async pair. That pair uses
 * InvokeAsync and reports back through a private On...OperationCompleted callback, which raises
 * the matching Completed event. All forms of an operation pass the same operation-name string, and
 * the blocking method carrying the SoapDocumentMethod attribute supplies the wire format for all
 * of them. Replies arrive as an object array holding the return value at index 0, then each ref or
 * out value in declaration order.
 */
namespace WebAdmin
{
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <remarks/>
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        #region Web Service Methods

        #region ObtenerTipoClienteSydeRel
        /// <summary>
        /// The SOAP action and the request and response namespaces must match the service contract.
        /// Literal use with Wrapped style puts all arguments inside one element named after the
        /// operation, one child element per parameter. The Begin and Async forms below reuse this
        /// metadata, because they pass the same operation name.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoClienteSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal, 
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ObtenerTipoClienteSydeRel(int iCliente) {
            // Invoke finds the proxy method's serialization metadata by this name string, so
            // renaming the C# method without changing the string breaks the call. It blocks until
            // the reply arrives and throws on a SOAP fault or a transport error.
            object[] results = this.Invoke("ObtenerTipoClienteSydeRel", new object[] {
                        iCliente});
            // The reply holds only the int return value, so results has one element. A reply that
            // cannot be unboxed to int throws here instead of yielding a default.
            return ((int)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginObtenerTipoClienteSydeRel(int iCliente, System.AsyncCallback callback, object asyncState) {
            // Returns at once without waiting for the reply. The IAsyncResult must later be handed
            // to EndObtenerTipoClienteSydeRel to collect the value or the error.
            return this.BeginInvoke("ObtenerTipoClienteSydeRel", new object[] {
                        iCliente}, callback, asyncState);
        }

        /// <remarks/>
        public int EndObtenerTipoClienteSydeRel(System.IAsyncResult asyncResult) {
            // EndInvoke blocks if the call has not finished yet. A failure on the server or the
            // network is rethrown here, not at Begin.
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void ObtenerTipoClienteSydeRelAsync(int iCliente) {
            // Passing null as userState means a Completed handler cannot tell concurrent lookups
            // apart by UserState.
            this.ObtenerTipoClienteSydeRelAsync(iCliente, null);
        }

        /// <remarks/>
        public void ObtenerTipoClienteSydeRelAsync(int iCliente, object userState) {
            // The delegate is built on the first async call and then reused for every later call
            // on this instance, so each request does not allocate a new one.
            if ((this.ObtenerTipoClienteSydeRelOperationCompleted == null)) {
                this.ObtenerTipoClienteSydeRelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnObtenerTipoClienteSydeRelOperationCompleted);
            }
            // Completion is routed through the synchronization context that is current when this
            // call starts. For example, a call made on a UI thread raises
            // ObtenerTipoClienteSydeRelCompleted back on that thread.
            this.InvokeAsync("ObtenerTipoClienteSydeRel", new object[] {
                        iCliente}, this.ObtenerTipoClienteSydeRelOperationCompleted, userState);
        }

        /// <summary>
        /// InvokeAsync calls this through the captured SendOrPostCallback. When ObtenerTipoClienteSydeRelCompleted is null nothing
        /// is passed on, and the outcome, including any error, goes nowhere.
        /// </summary>
        private void OnObtenerTipoClienteSydeRelOperationCompleted(object arg) {
            if ((this.ObtenerTipoClienteSydeRelCompleted != null)) {
                // The argument is always the InvokeCompletedEventArgs built by InvokeAsync. Its
                // raw results, error, cancel flag and user state are copied into the
                // operation-specific args type.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ObtenerTipoClienteSydeRelCompleted(this, new ObtenerTipoClienteSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // ObtenerTipoClienteSydeRel

        #region AutentificacionSydeRel
        /// <summary>
        /// Same wire settings as the other operations. The reply element carries the int result
        /// plus the thirteen ref values, which makes fourteen entries in the results array.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutentificacionSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int AutentificacionSydeRel(string strUsuario, string strClave, string IP, ref string SessionID, ref int iCliente, ref string sNombreUsuario, ref string sConexionUrl, ref string sIdioma, ref string sSimboloMonetario, ref string sFormatoMoneda, ref string sSeparadorMiles, ref string sSeparadorDecimales, ref string sFormatoFecha, ref int iDecimalesImporte, ref int iDecimalesCantidad, ref string sMsg) {
            // All sixteen values are sent, including the ref ones with whatever the caller
            // currently holds. The position of each entry must follow the parameter order of this
            // method, because serialization maps the entries by index.
            object[] results = this.Invoke("AutentificacionSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        IP,
                        SessionID,
                        iCliente,
                        sNombreUsuario,
                        sConexionUrl,
                        sIdioma,
                        sSimboloMonetario,
                        sFormatoMoneda,
                        sSeparadorMiles,
                        sSeparadorDecimales,
                        sFormatoFecha,
                        iDecimalesImporte,
                        iDecimalesCantidad,
                        sMsg});
            // Only the thirteen ref parameters come back, so indexing starts at 1 for SessionID,
            // not after strUsuario, strClave and IP. For example, sFormatoFecha is the tenth ref
            // parameter and is read from results[10]. If Invoke throws, none of these assignments
            // run, and the caller's ref variables keep the values they were sent with.
            SessionID = ((string)(results[1]));
            // iCliente, iDecimalesImporte and iDecimalesCantidad are unboxed from the reply. A
            // missing or non-integer value there throws during the cast, and the ref values after
            // it are left unassigned.
            iCliente = ((int)(results[2]));
            sNombreUsuario = ((string)(results[3]));
            sConexionUrl = ((string)(results[4]));
            sIdioma = ((string)(results[5]));
            sSimboloMonetario = ((string)(results[6]));
            sFormatoMoneda = ((string)(results[7]));
            sSeparadorMiles = ((string)(results[8]));
            sSeparadorDecimales = ((string)(results[9]));
            // The locale values read here are the date format, plus the currency symbol, currency
            // format and separators read on the lines above. They are handed back as plain strings
            // and are not checked or applied by this method.
            sFormatoFecha = ((string)(results[10]));
            iDecimalesImporte = ((int)(results[11]));
            iDecimalesCantidad = ((int)(results[12]));
            // sMsg is read last, from results[13]. A message sent in with the request is
            // overwritten by whatever the server returns, which can be null.
            sMsg = ((string)(results[13]));
            // The int status in results[0] is returned after all ref values are set, so a caller
            // reading the status can also rely on the updated ref values.
            return ((int)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginAutentificacionSydeRel(string strUsuario, string strClave, string IP, string SessionID, int iCliente, string sNombreUsuario, string sConexionUrl, string sIdioma, string sSimboloMonetario, string sFormatoMoneda, string sSeparadorMiles, string sSeparadorDecimales, string sFormatoFecha, int iDecimalesImporte, int iDecimalesCantidad, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Here the ref values are passed by value as request content. Updated values only come
            // back through EndAutentificacionSydeRel.
            return this.BeginInvoke("AutentificacionSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        IP,
                        SessionID,
                        iCliente,
                        sNombreUsuario,
                        sConexionUrl,
                        sIdioma,
                        sSimboloMonetario,
                        sFormatoMoneda,
                        sSeparadorMiles,
                        sSeparadorDecimales,
                        sFormatoFecha,
                        iDecimalesImporte,
                        iDecimalesCantidad,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public int EndAutentificacionSydeRel(System.IAsyncResult asyncResult, out string SessionID, out int iCliente, out string sNombreUsuario, out string sConexionUrl, out string sIdioma, out string sSimboloMonetario, out string sFormatoMoneda, out string sSeparadorMiles, out string sSeparadorDecimales, out string sFormatoFecha, out int iDecimalesImporte, out int iDecimalesCantidad, out string sMsg) {
            // Collects the reply started by BeginAutentificacionSydeRel. A failed call throws here
            // before any out parameter is assigned.
            object[] results = this.EndInvoke(asyncResult);
            // The out parameters use the same index mapping as the blocking call: index 0 holds
            // the status and indexes 1 to 13 follow the ref order.
            SessionID = ((string)(results[1]));
            iCliente = ((int)(results[2]));
            sNombreUsuario = ((string)(results[3]));
            sConexionUrl = ((string)(results[4]));
            sIdioma = ((string)(results[5]));
            sSimboloMonetario = ((string)(results[6]));
            sFormatoMoneda = ((string)(results[7]));
            sSeparadorMiles = ((string)(results[8]));
            sSeparadorDecimales = ((string)(results[9]));
            sFormatoFecha = ((string)(results[10]));
            iDecimalesImporte = ((int)(results[11]));
            iDecimalesCantidad = ((int)(results[12]));
            sMsg = ((string)(results[13]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void AutentificacionSydeRelAsync(string strUsuario, string strClave, string IP, string SessionID, int iCliente, string sNombreUsuario, string sConexionUrl, string sIdioma, string sSimboloMonetario, string sFormatoMoneda, string sSeparadorMiles, string sSeparadorDecimales, string sFormatoFecha, int iDecimalesImporte, int iDecimalesCantidad, string sMsg) {
            // Delegates to the overload below with a null user state. The values the server
            // returns are reached only through the AutentificacionSydeRelCompleted event args.
            this.AutentificacionSydeRelAsync(strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sConexionUrl, sIdioma, sSimboloMonetario, sFormatoMoneda, sSeparadorMiles, sSeparadorDecimales, sFormatoFecha, iDecimalesImporte, iDecimalesCantidad, sMsg, null);
        }

        /// <remarks/>
        public void AutentificacionSydeRelAsync(string strUsuario, string strClave, string IP, string SessionID, int iCliente, string sNombreUsuario, string sConexionUrl, string sIdioma, string sSimboloMonetario, string sFormatoMoneda, string sSeparadorMiles, string sSeparadorDecimales, string sFormatoFecha, int iDecimalesImporte, int iDecimalesCantidad, string sMsg, object userState) {
            // The callback delegate is created lazily and reused, the same as for the other
            // operations.
            if ((this.AutentificacionSydeRelOperationCompleted == null)) {
                this.AutentificacionSydeRelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAutentificacionSydeRelOperationCompleted);
            }
            // The argument order must match the blocking AutentificacionSydeRel, whose attribute
            // defines the message shape for this name.
            this.InvokeAsync("AutentificacionSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        IP,
                        SessionID,
                        iCliente,
                        sNombreUsuario,
                        sConexionUrl,
                        sIdioma,
                        sSimboloMonetario,
                        sFormatoMoneda,
                        sSeparadorMiles,
                        sSeparadorDecimales,
                        sFormatoFecha,
                        iDecimalesImporte,
                        iDecimalesCantidad,
                        sMsg}, this.AutentificacionSydeRelOperationCompleted, userState);
        }

        /// <summary>
        /// When AutentificacionSydeRelCompleted is null the reply, with its 13 returned values, is not passed on.
        /// </summary>
        private void OnAutentificacionSydeRelOperationCompleted(object arg) {
            if ((this.AutentificacionSydeRelCompleted != null)) {
                // The cast relies on InvokeAsync always passing InvokeCompletedEventArgs to this
                // callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw result array is handed over unchanged, so the typed event args read the
                // status and the thirteen returned values at the same indexes as the blocking
                // call.
                this.AutentificacionSydeRelCompleted(this, new AutentificacionSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // AutentificacionSydeRel

        #region CerrarSesionesAbiertasSydeRel
        /// <summary>
        /// The request carries the user name, the password and the message. The reply carries a
        /// bool plus the updated message.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CerrarSesionesAbiertasSydeRel", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CerrarSesionesAbiertasSydeRel(string strUsuario, string strClave, ref string sMsg) {
            // strClave is sent as ordinary request content within the SOAP body, in the same way
            // as the other arguments.
            object[] results = this.Invoke("CerrarSesionesAbiertasSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        sMsg});
            // Only sMsg is echoed back, at index 1. The user name and password are not returned.
            sMsg = ((string)(results[1]));
            // Unboxes the bool outcome. A reply without a valid boolean throws here, after sMsg
            // has already been updated.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginCerrarSesionesAbiertasSydeRel(string strUsuario, string strClave, string sMsg, System.AsyncCallback callback, object asyncState) {
            // sMsg is sent by value here. Its reply value is available only through
            // EndCerrarSesionesAbiertasSydeRel.
            return this.BeginInvoke("CerrarSesionesAbiertasSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndCerrarSesionesAbiertasSydeRel(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until the call finishes and rethrows any error from it, so sMsg is assigned
            // only when the call succeeded.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void CerrarSesionesAbiertasSydeRelAsync(string strUsuario, string strClave, string sMsg) {
            // Forwards with a null user state to the overload that starts the call.
            this.CerrarSesionesAbiertasSydeRelAsync(strUsuario, strClave, sMsg, null);
        }

        /// <remarks/>
        public void CerrarSesionesAbiertasSydeRelAsync(string strUsuario, string strClave, string sMsg, object userState) {
            // Lazily creates the shared completion delegate for this operation.
            if ((this.CerrarSesionesAbiertasSydeRelOperationCompleted == null)) {
                this.CerrarSesionesAbiertasSydeRelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCerrarSesionesAbiertasSydeRelOperationCompleted);
            }
            // Sends the same three values, in the same order, as the blocking form.
            this.InvokeAsync("CerrarSesionesAbiertasSydeRel", new object[] {
                        strUsuario,
                        strClave,
                        sMsg}, this.CerrarSesionesAbiertasSydeRelOperationCompleted, userState);
        }

        private void OnCerrarSesionesAbiertasSydeRelOperationCompleted(object arg) {
            // When CerrarSesionesAbiertasSydeRelCompleted is null the completion result is not passed on.
            if ((this.CerrarSesionesAbiertasSydeRelCompleted != null)) {
                // Wraps the raw completion data so the handler receives the typed result, the
                // error or cancellation, and its own user state.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CerrarSesionesAbiertasSydeRelCompleted(this, new CerrarSesionesAbiertasSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // CerrarSesionesAbiertasSydeRel

        #region SesionActiva
        /// <summary>
        /// Checks a user and session pair. The reply holds the bool answer and the server's
        /// message.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SesionActiva", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SesionActiva(string strUsuario, string strSessionID, ref string sMsg) {
            // strSessionID is sent as given. The method does not check it locally, so an empty or
            // null value is passed to the server as it is.
            object[] results = this.Invoke("SesionActiva", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg});
            // results[1] holds the returned message. The session ID is input only and is not
            // returned.
            sMsg = ((string)(results[1]));
            // The bool at index 0 is the answer. A server fault throws from Invoke before this
            // line is reached, so false here comes from the reply itself.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginSesionActiva(string strUsuario, string strSessionID, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Starts the check without blocking. The result and the message come from
            // EndSesionActiva.
            return this.BeginInvoke("SesionActiva", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndSesionActiva(System.IAsyncResult asyncResult, out string sMsg) {
            // Passing an IAsyncResult that did not come from BeginSesionActiva on this proxy will
            // fail inside EndInvoke.
            object[] results = this.EndInvoke(asyncResult);
            // Uses the same index mapping as the blocking SesionActiva.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void SesionActivaAsync(string strUsuario, string strSessionID, string sMsg) {
            // A null user state is used, so parallel checks raise events that can only be told
            // apart by their results.
            this.SesionActivaAsync(strUsuario, strSessionID, sMsg, null);
        }

        /// <remarks/>
        public void SesionActivaAsync(string strUsuario, string strSessionID, string sMsg, object userState) {
            // Created on the first use and kept for every later SesionActivaAsync call on this
            // instance.
            if ((this.SesionActivaOperationCompleted == null)) {
                this.SesionActivaOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSesionActivaOperationCompleted);
            }
            // The completion is marshalled through the synchronization context captured when this
            // call starts.
            this.InvokeAsync("SesionActiva", new object[] {
                        strUsuario,
                        strSessionID,
                        sMsg}, this.SesionActivaOperationCompleted, userState);
        }

        private void OnSesionActivaOperationCompleted(object arg) {
            // When SesionActivaCompleted is null the completion result is not passed on.
            if ((this.SesionActivaCompleted != null)) {
                // InvokeAsync always supplies InvokeCompletedEventArgs, which makes this cast
                // valid.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SesionActivaCompleted(this, new SesionActivaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // SesionActiva

        #region RealizarCopiaSeguridad
        /// <summary>
        /// Backup request keyed by the integer client value and the bCompleta flag. The reply holds
        /// a bool and the updated message.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridad", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RealizarCopiaSeguridad(int iCliente, bool bCompleta, ref string sMsg) {
            // The three values go out in declared order: client, flag, message.
            object[] results = this.Invoke("RealizarCopiaSeguridad", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg});
            // The message at index 1 replaces the caller's sMsg only after a reply has been
            // received without a fault.
            sMsg = ((string)(results[1]));
            // Returns the bool outcome reported by the server.
            return ((bool)(results[0]));
        }

            /// <remarks/>
        public System.IAsyncResult BeginRealizarCopiaSeguridad(int iCliente, bool bCompleta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Begin form of the backup call. The caller must keep the returned IAsyncResult to
            // finish the call.
            return this.BeginInvoke("RealizarCopiaSeguridad", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndRealizarCopiaSeguridad(System.IAsyncResult asyncResult, out string sMsg) {
            // Rethrows any error from the backup call started by BeginRealizarCopiaSeguridad.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadAsync(int iCliente, bool bCompleta, string sMsg) {
            // Delegates with a null user state.
            this.RealizarCopiaSeguridadAsync(iCliente, bCompleta, sMsg, null);
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadAsync(int iCliente, bool bCompleta, string sMsg, object userState) {
            // Lazily creates the reusable completion delegate.
            if ((this.RealizarCopiaSeguridadOperationCompleted == null)) {
                this.RealizarCopiaSeguridadOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRealizarCopiaSeguridadOperationCompleted);
            }
            // Uses the same operation name as the blocking method, so the request has the same
            // message shape.
            this.InvokeAsync("RealizarCopiaSeguridad", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, this.RealizarCopiaSeguridadOperationCompleted, userState);
        }

        private void OnRealizarCopiaSeguridadOperationCompleted(object arg) {
            // When RealizarCopiaSeguridadCompleted is null the completion result is not passed on.
            if ((this.RealizarCopiaSeguridadCompleted != null)) {
                // Copies the raw completion data into RealizarCopiaSeguridadCompletedEventArgs for
                // the handler.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RealizarCopiaSeguridadCompleted(this, new RealizarCopiaSeguridadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // RealizarCopiaSeguridad

        #region CrearBaseDatosCompact
        /// <summary>
        /// Takes the same argument shape as RealizarCopiaSeguridad but sends a different operation
        /// name and SOAP action.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearBaseDatosCompact", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CrearBaseDatosCompact(int iCliente, bool bCompleta, ref string sMsg) {
            // The client value, the flag and the current message are sent by position.
            object[] results = this.Invoke("CrearBaseDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg});
            // The returned message is read from index 1 and the bool outcome from index 0.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginCrearBaseDatosCompact(int iCliente, bool bCompleta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Non-blocking form. The outcome is read with EndCrearBaseDatosCompact.
            return this.BeginInvoke("CrearBaseDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndCrearBaseDatosCompact(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until completion, then throws or returns the outcome and the message.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void CrearBaseDatosCompactAsync(int iCliente, bool bCompleta, string sMsg) {
            // Forwards with a null user state.
            this.CrearBaseDatosCompactAsync(iCliente, bCompleta, sMsg, null);
        }

        /// <remarks/>
        public void CrearBaseDatosCompactAsync(int iCliente, bool bCompleta, string sMsg, object userState) {
            // The delegate field persists across calls, so a handler attached to
            // CrearBaseDatosCompactCompleted receives every async completion of this operation.
            if ((this.CrearBaseDatosCompactOperationCompleted == null)) {
                this.CrearBaseDatosCompactOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCrearBaseDatosCompactOperationCompleted);
            }
            // Sends the three values and routes completion to the lazily created callback.
            this.InvokeAsync("CrearBaseDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, this.CrearBaseDatosCompactOperationCompleted, userState);
        }

        private void OnCrearBaseDatosCompactOperationCompleted(object arg) {
            // When CrearBaseDatosCompactCompleted is null the completion result is not passed on.
            if ((this.CrearBaseDatosCompactCompleted != null)) {
                // Builds the typed args from the raw completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CrearBaseDatosCompactCompleted(this, new CrearBaseDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // CrearBaseDatosCompact

        #region CumplimentarDatosCompact
        /// <summary>
        /// This is the only operation here that also sends the iNivel integer. The reply shape is
        /// the same as for the other compact operations.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CumplimentarDatosCompact", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CumplimentarDatosCompact(int iCliente, bool bCompleta, int iNivel, ref string sMsg) {
            // Four values are sent, but only sMsg is a ref value. The reply therefore has two
            // entries: the bool at index 0 and the message at index 1.
            object[] results = this.Invoke("CumplimentarDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        iNivel,
                        sMsg});
            // Even with four inputs, the message is still at index 1, because inputs that are not
            // ref parameters are never echoed back.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginCumplimentarDatosCompact(int iCliente, bool bCompleta, int iNivel, string sMsg, System.AsyncCallback callback, object asyncState) {
            // The argument order must match the blocking method: client, flag, level, message.
            return this.BeginInvoke("CumplimentarDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        iNivel,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndCumplimentarDatosCompact(System.IAsyncResult asyncResult, out string sMsg) {
            // Collects the outcome of the call and rethrows any error it raised.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void CumplimentarDatosCompactAsync(int iCliente, bool bCompleta, int iNivel, string sMsg) {
            // Delegates with a null user state.
            this.CumplimentarDatosCompactAsync(iCliente, bCompleta, iNivel, sMsg, null);
        }

        /// <remarks/>
        public void CumplimentarDatosCompactAsync(int iCliente, bool bCompleta, int iNivel, string sMsg, object userState) {
            // Lazily creates the completion delegate and reuses it afterwards.
            if ((this.CumplimentarDatosCompactOperationCompleted == null)) {
                this.CumplimentarDatosCompactOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCumplimentarDatosCompactOperationCompleted);
            }
            // Sends the four values to the server asynchronously.
            this.InvokeAsync("CumplimentarDatosCompact", new object[] {
                        iCliente,
                        bCompleta,
                        iNivel,
                        sMsg}, this.CumplimentarDatosCompactOperationCompleted, userState);
        }

        private void OnCumplimentarDatosCompactOperationCompleted(object arg) {
            // When CumplimentarDatosCompactCompleted is null the completion result is not passed on.
            if ((this.CumplimentarDatosCompactCompleted != null)) {
                // Passes the raw results through to CumplimentarDatosCompactCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CumplimentarDatosCompactCompleted(this, new CumplimentarDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // CumplimentarDatosCompact

        #region CompactarDatosCompact
        /// <summary>
        /// Takes only the client value and the message, with no bCompleta flag, unlike the
        /// neighbouring compact operations.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CompactarDatosCompact", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool CompactarDatosCompact(int iCliente, ref string sMsg) {
            // Two values are sent. The reply carries the bool and the returned message.
            object[] results = this.Invoke("CompactarDatosCompact", new object[] {
                        iCliente,
                        sMsg});
            // The message comes back at index 1, and the bool outcome is read from index 0 on the
            // next line.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginCompactarDatosCompact(int iCliente, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Begin form with the same two request values as the blocking call.
            return this.BeginInvoke("CompactarDatosCompact", new object[] {
                        iCliente,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndCompactarDatosCompact(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until the reply arrives and rethrows any failure from the call.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void CompactarDatosCompactAsync(int iCliente, string sMsg) {
            // Forwards with a null user state.
            this.CompactarDatosCompactAsync(iCliente, sMsg, null);
        }

        /// <remarks/>
        public void CompactarDatosCompactAsync(int iCliente, string sMsg, object userState) {
            // The completion delegate is created on first use.
            if ((this.CompactarDatosCompactOperationCompleted == null)) {
                this.CompactarDatosCompactOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCompactarDatosCompactOperationCompleted);
            }
            // The client value and the message are sent in the same order as in the blocking
            // method.
            this.InvokeAsync("CompactarDatosCompact", new object[] {
                        iCliente,
                        sMsg}, this.CompactarDatosCompactOperationCompleted, userState);
        }

        private void OnCompactarDatosCompactOperationCompleted(object arg) {
            // When CompactarDatosCompactCompleted is null the completion result is not passed on.
            if ((this.CompactarDatosCompactCompleted != null)) {
                // Converts the raw completion data for CompactarDatosCompactCompleted.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CompactarDatosCompactCompleted(this, new CompactarDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // CompactarDatosCompact

        #region RealizarCopiaSeguridadCompact
        /// <summary>
        /// The compact-database form of the backup call. The arguments and the reply have the same
        /// shape as RealizarCopiaSeguridad.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCompact", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RealizarCopiaSeguridadCompact(int iCliente, bool bCompleta, ref string sMsg) {
            // Sends the client value, the flag and the message under its own operation name.
            object[] results = this.Invoke("RealizarCopiaSeguridadCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg});
            // The reply message is at index 1 and the outcome at index 0.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginRealizarCopiaSeguridadCompact(int iCliente, bool bCompleta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Non-blocking form. The result must be collected through
            // EndRealizarCopiaSeguridadCompact.
            return this.BeginInvoke("RealizarCopiaSeguridadCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndRealizarCopiaSeguridadCompact(System.IAsyncResult asyncResult, out string sMsg) {
            // Rethrows server or transport errors from the call before any out value is assigned.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadCompactAsync(int iCliente, bool bCompleta, string sMsg) {
            // Delegates with a null user state.
            this.RealizarCopiaSeguridadCompactAsync(iCliente, bCompleta, sMsg, null);
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadCompactAsync(int iCliente, bool bCompleta, string sMsg, object userState) {
            // Lazily creates the shared completion delegate.
            if ((this.RealizarCopiaSeguridadCompactOperationCompleted == null)) {
                this.RealizarCopiaSeguridadCompactOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRealizarCopiaSeguridadCompactOperationCompleted);
            }
            // Same three values and the same operation name as the blocking method.
            this.InvokeAsync("RealizarCopiaSeguridadCompact", new object[] {
                        iCliente,
                        bCompleta,
                        sMsg}, this.RealizarCopiaSeguridadCompactOperationCompleted, userState);
        }

        private void OnRealizarCopiaSeguridadCompactOperationCompleted(object arg) {
            // When RealizarCopiaSeguridadCompactCompleted is null the completion result is not passed on.
            if ((this.RealizarCopiaSeguridadCompactCompleted != null)) {
                // Wraps the completion data for RealizarCopiaSeguridadCompactCompleted.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RealizarCopiaSeguridadCompactCompleted(this, new RealizarCopiaSeguridadCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // RealizarCopiaSeguridadCompact

        #region RealizarCopiaSeguridadCompactStandard
        /// <summary>
        /// This backup variant identifies the target by the string sNumSerie instead of the integer
        /// client value.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCompactStandard", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal,
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RealizarCopiaSeguridadCompactStandard(string sNumSerie, bool bCompleta, ref string sMsg) {
            // sNumSerie is sent as given. An empty or null value is not checked here and goes to
            // the server unchanged.
            object[] results = this.Invoke("RealizarCopiaSeguridadCompactStandard", new object[] {
                        sNumSerie,
                        bCompleta,
                        sMsg});
            // sNumSerie is not echoed, so the message is at index 1 and the outcome at index 0.
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginRealizarCopiaSeguridadCompactStandard(string sNumSerie, bool bCompleta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Begin form with the serial string, the flag and the message.
            return this.BeginInvoke("RealizarCopiaSeguridadCompactStandard", new object[] {
                        sNumSerie,
                        bCompleta,
                        sMsg}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndRealizarCopiaSeguridadCompactStandard(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until completion and rethrows any error before assigning sMsg.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadCompactStandardAsync(string sNumSerie, bool bCompleta, string sMsg) {
            // Delegates with a null user state.
            this.RealizarCopiaSeguridadCompactStandardAsync(sNumSerie, bCompleta, sMsg, null);
        }

        /// <remarks/>
        public void RealizarCopiaSeguridadCompactStandardAsync(string sNumSerie, bool bCompleta, string sMsg, object userState) {
            // Lazily creates the reusable completion delegate.
            if ((this.RealizarCopiaSeguridadCompactStandardOperationCompleted == null)) {
                this.RealizarCopiaSeguridadCompactStandardOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRealizarCopiaSeguridadCompactStandardOperationCompleted);
            }
            // The values are sent in the same order as in the blocking method.
            this.InvokeAsync("RealizarCopiaSeguridadCompactStandard", new object[] {
                        sNumSerie,
                        bCompleta,
                        sMsg}, this.RealizarCopiaSeguridadCompactStandardOperationCompleted, userState);
        }

        private void OnRealizarCopiaSeguridadCompactStandardOperationCompleted(object arg) {
            // When RealizarCopiaSeguridadCompactStandardCompleted is null the completion result is not passed on.
            if ((this.RealizarCopiaSeguridadCompactStandardCompleted != null)) {
                // Builds the typed args for RealizarCopiaSeguridadCompactStandardCompleted.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RealizarCopiaSeguridadCompactStandardCompleted(this, new RealizarCopiaSeguridadCompactStandardCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion // RealizarCopiaSeguridadCompactStandard

        #region RealizarCopiaSeguridadCentral
        /// <summary>
        /// Same shape as RealizarCopiaSeguridadCompactStandard (serial string, flag and message),
        /// but with its own SOAP action. This operation has only the blocking form and the
        /// Begin/End pair.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCentral", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/",
          Use=System.Web.Services.Description.SoapBindingUse.Literal, 
          ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool RealizarCopiaSeguridadCentral(string sNumSerie, bool bCompleta, ref string sMsg) {
            // The serial string, the flag and the message are sent by position.
            object[] results = this.Invoke("RealizarCopiaSeguridadCentral", new object[] {
                        sNumSerie,
                        bCompleta,
                        sMsg});
            // The message is read from results[1], and then the bool outcome is returned from
            // results[0].
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginRealizarCopiaSeguridadCentral(string sNumSerie, bool bCompleta, string sMsg, System.AsyncCallback callback, object asyncState) {
            // Starts the call without blocking. With no event-based form for this operation, this
            // pair is the only non-blocking way to run it.
            return this.BeginInvoke("RealizarCopiaSeguridadCentral", new object[] {
                        sNumSerie,
                        bCompleta,
                        sMsg}, callback, asyncState);
        }
        
        /// <remarks/>
        public bool EndRealizarCopiaSeguridadCentral(System.IAsyncResult asyncResult, out string sMsg) {
            // Blocks until the reply arrives, and rethrows any failure before assigning sMsg.
            object[] results = this.EndInvoke(asyncResult);
            sMsg = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        #endregion // RealizarCopiaSeguridadCentral
#endregion // WebService Methods
    }
}
