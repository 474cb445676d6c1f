// Completion delegates, event arguments and the SOAP header class that the generated
// proxy pieces name and no file held; written from the operations' signatures.
#pragma warning disable 1591

namespace WebAdmin {
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://tempuri.org/", IsNullable=false)]
    public partial class VgeCredencialesUsuario : System.Web.Services.Protocols.SoapHeader {
        /// <summary>
        /// Because the class derives from SoapHeader, an instance is written into the SOAP
        /// envelope's Header rather than its Body when a web method declares it with a SoapHeader
        /// attribute. This public field becomes a child element named Usuario, in the namespace
        /// that the XmlRoot attribute on the class sets.
        /// </summary>
        public string Usuario;
        /// <summary>
        /// Serialized as the plain text the caller assigns. The class has no constructor, property
        /// or check, so both fields start as null. XmlSerializer leaves a null field out of the XML
        /// and writes an empty string as an empty element.
        /// </summary>
        public string Password;
    }

    /// <summary>
    /// Handlers of this shape get only the base AsyncCompletedEventArgs, so all they can read is
    /// Error, Cancelled and UserState. Error null with Cancelled false is the success case.
    /// UserState is the only way to tell apart two calls of the same operation that run at once.
    /// </summary>
    public delegate void POSArqueoDiferenciasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// This delegate has the same signature as the one above, but the two are distinct types. An
    /// instance of one cannot be assigned to a variable of the other without wrapping, although the
    /// same method converts to either.
    /// </summary>
    public delegate void POSArqueoEjecucionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// A method declared as (object, EventArgs) also binds to this delegate, because method group
    /// conversion accepts a handler parameter of a base reference type. Such a handler then sees
    /// even less than the base completion arguments offer.
    /// </summary>
    public delegate void POSCobrosPagosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Delegate instances of this type are multicast: handlers added with += run in the order they
    /// were added, and an exception thrown by one stops the ones after it from running.
    /// </summary>
    public delegate void POSUltimoTicketCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// No result type comes with this handler, so nothing the call returns is reachable through e;
    /// only failure, cancellation and the caller's state token are.
    /// </summary>
    public delegate void POSSesionActivaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSCerrarSesionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Reading Error, Cancelled or UserState on the base arguments never throws. Only the typed
    /// Result-style getters further down raise on a failed or cancelled call, so this handler shape
    /// never throws from reading its arguments.
    /// </summary>
    public delegate void POSEliminarImagenesDirectorioCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The delegate type itself accepts a null sender or a null e. Nothing here enforces either, so
    /// a handler that dereferences e depends on whoever raises it.
    /// </summary>
    public delegate void POSSuperadasTransaccionesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The next handler is the first that pairs with a derived args class exposing the call's
    /// return values.
    /// </summary>
    public delegate void GetDataPSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// A handler for this type receives GetStocksPSCompletedEventArgs. A method written for the
    /// base shape (object, AsyncCompletedEventArgs) still binds here through parameter
    /// contravariance, but it cannot see Result without a cast.
    /// </summary>
    public delegate void GetStocksPSCompletedEventHandler(object sender, GetStocksPSCompletedEventArgs e);

    public partial class GetStocksPSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Slot 0 is the only one read: Result casts it to DataSet. The array is held by reference,
        /// not copied, so a later change to that same array by whoever built the args shows through
        /// the getter.
        /// </summary>
        private object[] results;

        /// <summary>
        /// Internal, so only code in this assembly can build the args. exception, cancelled and
        /// userState go to the AsyncCompletedEventArgs constructor, which is what
        /// RaiseExceptionIfNecessary consults. results is not checked, so a null or short array is
        /// accepted here and fails only when a getter indexes it.
        /// </summary>
        internal GetStocksPSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                // Throws a TargetInvocationException wrapping Error when the call failed, and an
                // InvalidOperationException when it was cancelled. Only when neither holds does
                // the cast below run. A handler that wants no throw tests e.Error and e.Cancelled
                // before reading Result.
                this.RaiseExceptionIfNecessary();
                // A reference cast. A null slot yields null, an object that is not a DataSet
                // throws InvalidCastException, and a null or empty results array throws before the
                // cast. Nothing is cached, so every read repeats the check and returns the same
                // DataSet reference.
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertCustomerPSCompletedEventHandler(object sender, InsertCustomerPSCompletedEventArgs e);

    public partial class InsertCustomerPSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots: slot 0 is a string read by Result, and slot 1 is a boxed int read by
        /// CodigoDeCliente. Whoever fills the array must keep this order; swapping the two values
        /// makes both getters throw InvalidCastException.
        /// </summary>
        private object[] results;

        internal InsertCustomerPSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                // The same error and cancel check guards both getters in this class. On a failed
                // call, the first read already throws, whichever getter it is.
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }

        public int CodigoDeCliente {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxing, not conversion: slot 1 must hold a boxed Int32. A boxed 42 returns 42,
                // a boxed 42L throws InvalidCastException, and a null slot throws
                // NullReferenceException because int has no null value.
                return ((int)(this.results[1]));
            }
        }
    }

    public delegate void ExecutePSCompletedEventHandler(object sender, ExecutePSCompletedEventArgs e);

    public partial class ExecutePSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// One slot, a string at index 0. Any extra array entries are ignored, because no getter
        /// reads past index 0.
        /// </summary>
        private object[] results;

        internal ExecutePSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                // A null in slot 0 comes back as null without error, so null is a valid Result
                // here. Failures surface only through the check on the line above.
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertOrderXMLPSCompletedEventHandler(object sender, InsertOrderXMLPSCompletedEventArgs e);

    public partial class InsertOrderXMLPSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single int slot and no message string, so Result is the whole reply these args carry.
        /// </summary>
        private object[] results;

        internal InsertOrderXMLPSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public int Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 0 and needs exactly a boxed Int32. A boxed short 7 throws
                // InvalidCastException even though 7 fits in an int.
                return ((int)(this.results[0]));
            }
        }
    }

    public delegate void AltaInventarioFisicoCompletedEventHandler(object sender, AltaInventarioFisicoCompletedEventArgs e);

    public partial class AltaInventarioFisicoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// One string at slot 0 and nothing else. The four Alta classes that follow keep the same
        /// single-string layout.
        /// </summary>
        private object[] results;

        internal AltaInventarioFisicoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            // Stores the array reference as given. If results is null, construction still
            // succeeds, and Result throws NullReferenceException on its first read, after the
            // error and cancel check has passed.
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void AltaModificacionSeccionesCompletedEventHandler(object sender, AltaModificacionSeccionesCompletedEventArgs e);

    public partial class AltaModificacionSeccionesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same single-string layout as the class above. The two classes share nothing beyond that
        /// shape, so changing one leaves the other untouched.
        /// </summary>
        private object[] results;

        internal AltaModificacionSeccionesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Reading Result on a cancelled call throws InvalidOperationException here, even
                // if slot 0 already holds a string.
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void AltaModificacionTPVCrmEstadisticaCompletedEventHandler(object sender, AltaModificacionTPVCrmEstadisticaCompletedEventArgs e);

    public partial class AltaModificacionTPVCrmEstadisticaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// One string at slot 0. These args carry no separate message, so any failure detail comes
        /// only from e.Error.
        /// </summary>
        private object[] results;

        internal AltaModificacionTPVCrmEstadisticaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    /// <summary>
    /// This delegate takes the derived args type, so a handler must declare
    /// AltaModificacionTPVPerifericosCompletedEventArgs, or one of its base types, as its second
    /// parameter.
    /// </summary>
    public delegate void AltaModificacionTPVPerifericosCompletedEventHandler(object sender, AltaModificacionTPVPerifericosCompletedEventArgs e);

    public partial class AltaModificacionTPVPerifericosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Only slot 0 matters. A results array of length 0 makes Result throw
        /// IndexOutOfRangeException once the error and cancel check passes.
        /// </summary>
        private object[] results;

        internal AltaModificacionTPVPerifericosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void AltaModificacionTPVPerifericosCharsetCompletedEventHandler(object sender, AltaModificacionTPVPerifericosCharsetCompletedEventArgs e);

    public partial class AltaModificacionTPVPerifericosCharsetCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Single-string layout again. Result returns the slot's string reference unchanged, with
        /// no trimming and no substitution for null.
        /// </summary>
        private object[] results;

        internal AltaModificacionTPVPerifericosCharsetCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    /// <summary>
    /// Back to the base shape. Unlike the Charset handler just above, this one gives no string
    /// result through e.
    /// </summary>
    public delegate void AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The ParametrosAlternativos, TareasAlternativos, ArticulosConfiguracion, Cajas and Tiendas
    /// handlers here all use the base args. Their completion reports only error, cancellation and
    /// state.
    /// </summary>
    public delegate void AltaModificacionTpvParametrosAlternativosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AltaModificacionTpvTareasAlternativosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AltaModificacionTpvArticulosConfiguracionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AltaModificacionCajasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AltaModificacionTiendasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// From here through ObtenerTpvTareasAlternativos, every handler takes the base args, so none
    /// of these completions exposes a Result member on e.
    /// </summary>
    public delegate void ObtenerDatosSincronizarCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosModeloCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosDescripcionIdiomaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerCodigosDeBarrasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// sender is typed object. A handler that needs a specific type must cast it; an 'as' cast
    /// yields null instead of throwing when the type differs.
    /// </summary>
    public delegate void ObtenerVendedoresCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerEmpresaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerBancoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDireccionesVariasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Removing a handler with -= removes the last matching occurrence from the invocation list.
    /// Adding the same method twice means it runs twice per completion.
    /// </summary>
    public delegate void ObtenerTiendasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerCajasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTiendasGrupoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTPVPerifericosCharsetCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTipoTarifaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Invoking a variable of this delegate type that holds null throws NullReferenceException, so
    /// code that raises it needs a null test or ?.Invoke before the call.
    /// </summary>
    public delegate void ObtenerTarifaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPromocionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPromocionEscaladoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerClientesPreciosEscaladoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosAlternativosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// These delegates are declared at namespace level, not nested in a class, so any type in
    /// WebAdmin can name them without qualification.
    /// </summary>
    public delegate void ObtenerArticulosModeloAlternativosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosComplementariosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerArticulosModeloComplementariosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerColoresCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerColoresDesgloseCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// A lambda such as (s, a) =&gt; ... converts to this type, with s inferred as object and a as
    /// AsyncCompletedEventArgs from the declaration.
    /// </summary>
    public delegate void ObtenerFabricanteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerFamiliaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerFormaDePagoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerIvaEmpresaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerMarcaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerModistaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerSerieCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerSubFamiliaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTallaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTallasDesgloseCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Delegates are immutable: += builds a new invocation list, so a copy taken before a
    /// subscription keeps the old list and does not call the new handler.
    /// </summary>
    public delegate void ObtenerTipoDeDocumentoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTipoDeClienteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTipoDeDesgloseCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTiposMovimientoAlmacenCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerAlmacenCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// GetInvocationList on an instance returns the handlers in call order. A raiser can walk that
    /// list to keep one throwing handler from stopping the rest.
    /// </summary>
    public delegate void ObtenerZonaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPerfilesTiendaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPerfilesCajaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTpvTareasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerEmpresaParametrosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Last of this run of base-shaped handlers. The next one pairs with a typed args class that
    /// carries a DataSet and a string.
    /// </summary>
    public delegate void ObtenerTpvTareasAlternativosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// ObtenerMesas opens a run of args classes, through ObtenerArticulosTienda, that each store a
    /// DataSet at slot 0 and a string sMsg at slot 1.
    /// </summary>
    public delegate void ObtenerMesasCompletedEventHandler(object sender, ObtenerMesasCompletedEventArgs e);

    public partial class ObtenerMesasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, read independently. Either getter can be called alone and in any order, and
        /// neither changes the array.
        /// </summary>
        private object[] results;

        internal ObtenerMesasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                // A null DataSet in slot 0 comes back as null, while sMsg can still return its
                // string. Neither getter throws for a null reference slot.
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                // Repeats the error and cancel check on its own, so a handler that only wants the
                // message still gets an exception on a failed or cancelled call.
                this.RaiseExceptionIfNecessary();
                // Index 1 needs an array of at least two entries. With a single-entry array,
                // Result works and this getter throws IndexOutOfRangeException.
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerSeccionesCompletedEventHandler(object sender, ObtenerSeccionesCompletedEventArgs e);

    public partial class ObtenerSeccionesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same DataSet plus sMsg layout as ObtenerMesas. The two classes share no base type beyond
        /// AsyncCompletedEventArgs, so code that handles both must take each type separately or
        /// read only base members.
        /// </summary>
        private object[] results;

        internal ObtenerSeccionesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTPVPerifericosCompletedEventHandler(object sender, ObtenerTPVPerifericosCompletedEventArgs e);

    public partial class ObtenerTPVPerifericosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Another DataSet and sMsg pair. The slots are typed only by the casts in the getters, so
        /// the array itself may hold anything until a getter reads it.
        /// </summary>
        private object[] results;

        internal ObtenerTPVPerifericosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTpvArticulosConfiguracionCompletedEventHandler(object sender, ObtenerTpvArticulosConfiguracionCompletedEventArgs e);

    public partial class ObtenerTpvArticulosConfiguracionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at slot 0 and sMsg at slot 1; values past index 1 are never read.
        /// </summary>
        private object[] results;

        internal ObtenerTpvArticulosConfiguracionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                // The returned DataSet is the stored object itself. Tables a handler edits through
                // it change what a later Result read returns.
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTpvCrmCompletedEventHandler(object sender, ObtenerTpvCrmCompletedEventArgs e);

    public partial class ObtenerTpvCrmCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Both getters read the same stored array instance, and the class holds no other state.
        /// </summary>
        private object[] results;

        internal ObtenerTpvCrmCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerEscandallosCompletedEventHandler(object sender, ObtenerEscandallosCompletedEventArgs e);

    public partial class ObtenerEscandallosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at slot 0 and sMsg at slot 1. A string put in slot 0 by mistake makes Result
        /// throw InvalidCastException, while sMsg still works if slot 1 holds a string.
        /// </summary>
        private object[] results;

        internal ObtenerEscandallosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTpvParametrosCompletedEventHandler(object sender, ObtenerTpvParametrosCompletedEventArgs e);

    public partial class ObtenerTpvParametrosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Pair layout again. A wrong-typed slot throws only when its own getter runs, so reads of
        /// the other slot can still succeed on a malformed array.
        /// </summary>
        private object[] results;

        internal ObtenerTpvParametrosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTpvParametrosAlternativosCompletedEventHandler(object sender, ObtenerTpvParametrosAlternativosCompletedEventArgs e);

    public partial class ObtenerTpvParametrosAlternativosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same layout as ObtenerTpvParametros, but the handler types differ. One handler method
        /// taking the base args can serve both events, though it must cast e to reach Result.
        /// </summary>
        private object[] results;

        internal ObtenerTpvParametrosAlternativosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerTpvPermisosVendedoresCompletedEventHandler(object sender, ObtenerTpvPermisosVendedoresCompletedEventArgs e);

    public partial class ObtenerTpvPermisosVendedoresCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same two-slot layout. The constructor takes results first and the base-class values
        /// after it, the same parameter order every args constructor in this file uses.
        /// </summary>
        private object[] results;

        internal ObtenerTpvPermisosVendedoresCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerArticulosTiendaCompletedEventHandler(object sender, ObtenerArticulosTiendaCompletedEventArgs e);

    public partial class ObtenerArticulosTiendaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Last class in this DataSet and sMsg run; the handlers after it return to the base shape.
        /// </summary>
        private object[] results;

        internal ObtenerArticulosTiendaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    /// <summary>
    /// From here through ObtenerDescripcionFamiliasIdiomas, every handler takes the base args,
    /// while ObtenerTPVPerifericos above uses a typed class. A handler that reads Result cannot be
    /// reused as it stands on these events.
    /// </summary>
    public delegate void ObtenerTPVPerifericosCodigosDeControlCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTiposDeRepartoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerProveedorCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerProveedorAlternativoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The delegate type says nothing about threads, so a handler runs on whatever thread raises
    /// the event. UI work inside it has to be marshalled by the raiser or by the handler.
    /// </summary>
    public delegate void ObtenerAgenciaDeTransporteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerConceptoCuentaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDepartamentoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDivisaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerIdiomaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Two instances of this delegate are equal only if they share target and method, so -= with a
    /// fresh lambda that merely looks the same removes nothing.
    /// </summary>
    public delegate void ObtenerGrupoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPaisCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerProvinciaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerUsuarioCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTareaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// e exposes no out values, so it can report only how the call ended, not what it produced.
    /// </summary>
    public delegate void ObtenerProcesoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTemporadaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerConceptosCuentasAlternativaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDireccionesEnvioClienteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDescripcionArticulosIdiomaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The next handler switches to a typed args class, even though its name follows the same
    /// pattern as this one.
    /// </summary>
    public delegate void ObtenerDescripcionFamiliasIdiomasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// ObtenerDescripcionSubFamiliasIdiomas starts a second DataSet and sMsg run that lasts through
    /// ObtenerCliente.
    /// </summary>
    public delegate void ObtenerDescripcionSubFamiliasIdiomasCompletedEventHandler(object sender, ObtenerDescripcionSubFamiliasIdiomasCompletedEventArgs e);

    public partial class ObtenerDescripcionSubFamiliasIdiomasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at slot 0 and string at slot 1, under the same rules as the earlier pair
        /// classes: null slots return null, and wrong types throw InvalidCastException.
        /// </summary>
        private object[] results;

        internal ObtenerDescripcionSubFamiliasIdiomasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerDesgloseMonetarioCompletedEventHandler(object sender, ObtenerDesgloseMonetarioCompletedEventArgs e);

    public partial class ObtenerDesgloseMonetarioCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same layout. The cast to DataSet does not accept a DataTable, so a table placed alone in
        /// slot 0 throws instead of being wrapped.
        /// </summary>
        private object[] results;

        internal ObtenerDesgloseMonetarioCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerPoblacionCompletedEventHandler(object sender, ObtenerPoblacionCompletedEventArgs e);

    public partial class ObtenerPoblacionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Pair layout. sMsg comes back exactly as stored, so an empty string and null are distinct
        /// results that a handler may need to test for separately.
        /// </summary>
        private object[] results;

        internal ObtenerPoblacionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerPermisosUsuariosCompletedEventHandler(object sender, ObtenerPermisosUsuariosCompletedEventArgs e);

    public partial class ObtenerPermisosUsuariosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same layout as ObtenerPermisosGrupos below, but the two types differ. A handler for one
        /// cannot be attached to the other's event unless it takes the base args.
        /// </summary>
        private object[] results;

        internal ObtenerPermisosUsuariosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerPermisosGruposCompletedEventHandler(object sender, ObtenerPermisosGruposCompletedEventArgs e);

    public partial class ObtenerPermisosGruposCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ObtenerPermisosGruposCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerPuntosDesgloseCompletedEventHandler(object sender, ObtenerPuntosDesgloseCompletedEventArgs e);

    public partial class ObtenerPuntosDesgloseCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet then sMsg. Once the check passes, reading Result twice returns the same DataSet
        /// reference both times, unless the array changes in between.
        /// </summary>
        private object[] results;

        internal ObtenerPuntosDesgloseCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerClienteCompletedEventHandler(object sender, ObtenerClienteCompletedEventArgs e);

    public partial class ObtenerClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Last class in this run; the handler right after it uses a four-slot layout.
        /// </summary>
        private object[] results;

        internal ObtenerClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void InsertAlbaranClienteFCompletedEventHandler(object sender, InsertAlbaranClienteFCompletedEventArgs e);

    public partial class InsertAlbaranClienteFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Four slots in a fixed order: bool Result at 0, long NumeroDeAlbaranCentral at 1, string
        /// sMensajeError at 2 and DataTable dttDiarioCaja at 3. InsertPedidoClienteF,
        /// InsertAlbaranCliente and InsertPedidoCliente further down use the same order.
        /// </summary>
        private object[] results;

        internal InsertAlbaranClienteFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 0 as bool. A boxed integer 0 or 1 throws InvalidCastException; it
                // is not read as false or true.
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDeAlbaranCentral {
            get {
                this.RaiseExceptionIfNecessary();
                // Slot 1 must hold a boxed Int64. A boxed 15L returns 15, while a boxed int 15
                // throws InvalidCastException, because unboxing does not widen.
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                // Highest index in this class. A three-entry array lets the first three getters
                // work and makes only this one throw IndexOutOfRangeException.
                return ((System.Data.DataTable)(this.results[3]));
            }
        }
    }

    public delegate void InsertPedidoClienteFCompletedEventHandler(object sender, InsertPedidoClienteFCompletedEventArgs e);

    public partial class InsertPedidoClienteFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same four-slot order as InsertAlbaranClienteF, with the long at slot 1 named
        /// NumeroDePedidoCentral.
        /// </summary>
        private object[] results;

        internal InsertPedidoClienteFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDePedidoCentral {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                // Returns the stored DataTable itself, so a handler that adds rows to it changes
                // the object the next read returns.
                return ((System.Data.DataTable)(this.results[3]));
            }
        }
    }

    public delegate void InsertPedidoClienteXMLCompletedEventHandler(object sender, InsertPedidoClienteXMLCompletedEventArgs e);

    public partial class InsertPedidoClienteXMLCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots: int at 0 and string at 1. Unlike the F variant just above there is no long
        /// and no DataTable, so code that moves between the two must change the indices it expects.
        /// </summary>
        private object[] results;

        internal InsertPedidoClienteXMLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public int Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Needs exactly a boxed Int32; a null slot throws NullReferenceException on
                // unboxing.
                return ((int)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void InsertClienteFCompletedEventHandler(object sender, InsertClienteFCompletedEventArgs e);

    public partial class InsertClienteFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same string-then-int order as InsertCustomerPS: a string Result at slot 0 and an int
        /// CodigoDeCliente at slot 1.
        /// </summary>
        private object[] results;

        internal InsertClienteFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }

        public int CodigoDeCliente {
            get {
                this.RaiseExceptionIfNecessary();
                return ((int)(this.results[1]));
            }
        }
    }

    public delegate void ObtenerStocksFCompletedEventHandler(object sender, ObtenerStocksFCompletedEventArgs e);

    public partial class ObtenerStocksFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot and no message string, like GetStocksPS.
        /// </summary>
        private object[] results;

        internal ObtenerStocksFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void ObtenerDatosFCompletedEventHandler(object sender, ObtenerDatosFCompletedEventArgs e);

    public partial class ObtenerDatosFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot. A handler gets either the DataSet or the base error from these
        /// args, never a message string.
        /// </summary>
        private object[] results;

        internal ObtenerDatosFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void ObtenerDatosXMLCompletedEventHandler(object sender, ObtenerDatosXMLCompletedEventArgs e);

    public partial class ObtenerDatosXMLCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single string slot. The string is returned as stored with no XML parsing here, so a
        /// malformed string fails only in the code that later reads it.
        /// </summary>
        private object[] results;

        internal ObtenerDatosXMLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void ObtenerValorFCompletedEventHandler(object sender, ObtenerValorFCompletedEventArgs e);

    public partial class ObtenerValorFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single string slot, the same shape as EjecutarF and ListadoDeExistenciasEnFecha below.
        /// </summary>
        private object[] results;

        internal ObtenerValorFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void EjecutarFCompletedEventHandler(object sender, EjecutarFCompletedEventArgs e);

    public partial class EjecutarFCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal EjecutarFCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void ListadoDeExistenciasEnFechaCompletedEventHandler(object sender, ListadoDeExistenciasEnFechaCompletedEventArgs e);

    public partial class ListadoDeExistenciasEnFechaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ListadoDeExistenciasEnFechaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertarLineaInventarioCompletedEventHandler(object sender, InsertarLineaInventarioCompletedEventArgs e);

    public partial class InsertarLineaInventarioCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Four slots: bool at 0, int lPos at 1, string sFecha at 2 and string sMensajeError at 3.
        /// </summary>
        private object[] results;

        internal InsertarLineaInventarioCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public int lPos {
            get {
                this.RaiseExceptionIfNecessary();
                // Slot 1 holds an int here, while the four-slot Insert classes above hold a long
                // at slot 1; arrays built for one cannot be read with the other.
                return ((int)(this.results[1]));
            }
        }

        public string sFecha {
            get {
                this.RaiseExceptionIfNecessary();
                // Returned as text with no culture or format applied. A handler that needs a
                // DateTime must parse the string and choose the format itself.
                return ((string)(this.results[2]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[3]));
            }
        }
    }

    public delegate void CrearInventarioCompletedEventHandler(object sender, CrearInventarioCompletedEventArgs e);

    public partial class CrearInventarioCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: bool at 0, DataTable at 1 and string at 2. The table sits before the
        /// message here, while InsertAlbaranClienteF keeps its table last.
        /// </summary>
        private object[] results;

        internal CrearInventarioCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public System.Data.DataTable dttInventario {
            get {
                this.RaiseExceptionIfNecessary();
                // Casts to DataTable only; a DataSet in slot 1 throws InvalidCastException even if
                // it holds exactly one table.
                return ((System.Data.DataTable)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    /// <summary>
    /// Back to the base args, so nothing like CrearInventario's DataTable reaches this handler.
    /// </summary>
    public delegate void ActualizarInventarioCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The POS handlers from here through POSInicioDia take the base args, like
    /// POSArqueoDiferencias near the top.
    /// </summary>
    public delegate void POSLoginCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSLoginCajaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSArticulosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSValidateEmployeeCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSClientesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Like its neighbours, this completion reports only outcome and state; no typed args class
    /// exists for it.
    /// </summary>
    public delegate void POSGuardarVentaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSCobrarVentaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void POSInicioDiaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The handlers from here through UpdateCliente1 take the base args; only UpdateCliente2 below
    /// gets a typed class.
    /// </summary>
    public delegate void NumeroFilasClientesDireccionesVariasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void NumeroFilasClientesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void PuntosClientesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void PuntosClientesImporteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ExisteClienteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CargarClienteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UpdateClienteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UpdateCliente1CompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Of the three UpdateCliente handlers, only this one receives a class with a string slot, so
    /// only it exposes a Result.
    /// </summary>
    public delegate void UpdateCliente2CompletedEventHandler(object sender, UpdateCliente2CompletedEventArgs e);

    public partial class UpdateCliente2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateCliente2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertClienteCompletedEventHandler(object sender, InsertClienteCompletedEventArgs e);

    public partial class InsertClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// One string at slot 0. InsertCliente1 and InsertCliente2 below have the same layout,
        /// while InsertClienteF also has an int CodigoDeCliente at slot 1.
        /// </summary>
        private object[] results;

        internal InsertClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertCliente1CompletedEventHandler(object sender, InsertCliente1CompletedEventArgs e);

    public partial class InsertCliente1CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Single-string layout, identical to InsertCliente above.
        /// </summary>
        private object[] results;

        internal InsertCliente1CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertCliente2CompletedEventHandler(object sender, InsertCliente2CompletedEventArgs e);

    public partial class InsertCliente2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Single-string layout again; the three InsertCliente classes are separate types, so their
        /// handlers are not interchangeable.
        /// </summary>
        private object[] results;

        internal InsertCliente2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void SaldoCompletedEventHandler(object sender, SaldoCompletedEventArgs e);

    public partial class SaldoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single double at slot 0.
        /// </summary>
        private object[] results;

        internal SaldoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public double Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes as Double. A boxed decimal or float, such as 12.5m, throws
                // InvalidCastException instead of converting, and a null slot throws
                // NullReferenceException.
                return ((double)(this.results[0]));
            }
        }
    }

    public delegate void NumeroFilasArticulosCompletedEventHandler(object sender, NumeroFilasArticulosCompletedEventArgs e);

    public partial class NumeroFilasArticulosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots: long Result at 0 and string sMensajeError at 1.
        /// </summary>
        private object[] results;

        internal NumeroFilasArticulosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public long Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Needs a boxed Int64. A boxed int such as 100 throws instead of widening to 100L.
                return ((long)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ConsultaStocksCompletedEventHandler(object sender, ConsultaStocksCompletedEventArgs e);

    public partial class ConsultaStocksCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot and no message string.
        /// </summary>
        private object[] results;

        internal ConsultaStocksCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void UpdateIPCompletedEventHandler(object sender, UpdateIPCompletedEventArgs e);

    public partial class UpdateIPCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single bool slot.
        /// </summary>
        private object[] results;

        internal UpdateIPCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 0 as bool. A null slot throws NullReferenceException, so Result has
                // no third state between true and false.
                return ((bool)(this.results[0]));
            }
        }
    }

    public delegate void ObtenerIPCompletedEventHandler(object sender, ObtenerIPCompletedEventArgs e);

    public partial class ObtenerIPCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single string slot, returned as stored with no parsing of its content.
        /// </summary>
        private object[] results;

        internal ObtenerIPCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }

    public delegate void InsertTesoreriaCompletedEventHandler(object sender, InsertTesoreriaCompletedEventArgs e);

    public partial class InsertTesoreriaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: bool at 0, string strPosicionMov at 1 and string sMensajeError at 2.
        /// InsertMovCliente below uses the same order.
        /// </summary>
        private object[] results;

        internal InsertTesoreriaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string strPosicionMov {
            get {
                this.RaiseExceptionIfNecessary();
                // Slots 1 and 2 both hold strings, so an array with them swapped casts without
                // error and returns each value under the other's name; the types cannot catch that
                // mistake.
                return ((string)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void InsertMovClienteCompletedEventHandler(object sender, InsertMovClienteCompletedEventArgs e);

    public partial class InsertMovClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same bool, string, string order as InsertTesoreria.
        /// </summary>
        private object[] results;

        internal InsertMovClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string strPosicionMov {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void CargarReciboCompletedEventHandler(object sender, CargarReciboCompletedEventArgs e);

    public partial class CargarReciboCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot.
        /// </summary>
        private object[] results;

        internal CargarReciboCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertReciboCompletedEventHandler(object sender, InsertReciboCompletedEventArgs e);

    public partial class InsertReciboCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool at 0 and string at 1. UpdateRecibo, CancelarAlbaranTraspaso,
        /// ActualizarPedido, ActualizarCabeceraPresupuesto and EliminarPresupuesto share this shape
        /// under the name sMensajeError.
        /// </summary>
        private object[] results;

        internal InsertReciboCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                // When the check above throws, this line never runs, so a failed call gives no
                // false value to read, only an exception.
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void UpdateReciboCompletedEventHandler(object sender, UpdateReciboCompletedEventArgs e);

    public partial class UpdateReciboCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool and string, as in InsertRecibo.
        /// </summary>
        private object[] results;

        internal UpdateReciboCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void InsertAlbaranTraspasoCompletedEventHandler(object sender, InsertAlbaranTraspasoCompletedEventArgs e);

    public partial class InsertAlbaranTraspasoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Four slots in an order that differs from InsertAlbaranClienteF: bool at 0, DataTable
        /// dttCabecera at 1, long NumeroDeAlbaranCentral at 2 and string at 3. Code shared by the
        /// two kinds must not assume the long sits at slot 1.
        /// </summary>
        private object[] results;

        internal InsertAlbaranTraspasoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public System.Data.DataTable dttCabecera {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[1]));
            }
        }

        public long NumeroDeAlbaranCentral {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 2 as Int64. Reading this class's array with InsertAlbaranClienteF's
                // indices would unbox the DataTable in slot 1 as long and throw
                // InvalidCastException.
                return ((long)(this.results[2]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[3]));
            }
        }
    }

    public delegate void CancelarAlbaranTraspasoCompletedEventHandler(object sender, CancelarAlbaranTraspasoCompletedEventArgs e);

    public partial class CancelarAlbaranTraspasoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool and string.
        /// </summary>
        private object[] results;

        internal CancelarAlbaranTraspasoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void CargarAlbaranClienteCompletedEventHandler(object sender, CargarAlbaranClienteCompletedEventArgs e);

    public partial class CargarAlbaranClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot.
        /// </summary>
        private object[] results;

        internal CargarAlbaranClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertAlbaranClienteCompletedEventHandler(object sender, InsertAlbaranClienteCompletedEventArgs e);

    public partial class InsertAlbaranClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same four-slot order as InsertAlbaranClienteF: bool, long, string, DataTable.
        /// </summary>
        private object[] results;

        internal InsertAlbaranClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDeAlbaranCentral {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[3]));
            }
        }
    }

    public delegate void CargarFacturaClienteCompletedEventHandler(object sender, CargarFacturaClienteCompletedEventArgs e);

    public partial class CargarFacturaClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot.
        /// </summary>
        private object[] results;

        internal CargarFacturaClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertFacturaClienteCompletedEventHandler(object sender, InsertFacturaClienteCompletedEventArgs e);

    public partial class InsertFacturaClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: bool, long NumeroDeFacturaCentral and string. There is no DataTable, unlike
        /// InsertAlbaranCliente just above.
        /// </summary>
        private object[] results;

        internal InsertFacturaClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDeFacturaCentral {
            get {
                this.RaiseExceptionIfNecessary();
                // Needs a boxed Int64: a boxed 9L returns 9, while a boxed int 9 throws
                // InvalidCastException.
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void CargarPedidoClienteCompletedEventHandler(object sender, CargarPedidoClienteCompletedEventArgs e);

    public partial class CargarPedidoClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot.
        /// </summary>
        private object[] results;

        internal CargarPedidoClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertPedidoClienteCompletedEventHandler(object sender, InsertPedidoClienteCompletedEventArgs e);

    public partial class InsertPedidoClienteCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Four slots in InsertPedidoClienteF's order: bool, long NumeroDePedidoCentral, string,
        /// DataTable.
        /// </summary>
        private object[] results;

        internal InsertPedidoClienteCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDePedidoCentral {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[3]));
            }
        }
    }

    public delegate void EliminarPedidoCompletedEventHandler(object sender, EliminarPedidoCompletedEventArgs e);

    public partial class EliminarPedidoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Four slots: bool at 0, DataTable dttDiarioCaja at 1, DataTable dttVale at 2 and string
        /// at 3. The two tables share a type, so swapping them passes both casts and returns each
        /// under the other's name.
        /// </summary>
        private object[] results;

        internal EliminarPedidoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[1]));
            }
        }

        public System.Data.DataTable dttVale {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[2]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                // The message sits last, at slot 3, where the four-slot Insert classes keep a
                // DataTable; a table there would make this string cast fail.
                return ((string)(this.results[3]));
            }
        }
    }

    public delegate void ActualizarPedidoCompletedEventHandler(object sender, ActualizarPedidoCompletedEventArgs e);

    public partial class ActualizarPedidoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool and string.
        /// </summary>
        private object[] results;

        internal ActualizarPedidoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ActualizarCabeceraPedidoCompletedEventHandler(object sender, ActualizarCabeceraPedidoCompletedEventArgs e);

    public partial class ActualizarCabeceraPedidoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: bool, string sMensajeError at 1 and DataTable dttDiarioCaja at 2. Here the
        /// table follows the message, the reverse of EliminarPedido.
        /// </summary>
        private object[] results;

        internal ActualizarCabeceraPedidoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }

        public System.Data.DataTable dttDiarioCaja {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[2]));
            }
        }
    }

    public delegate void CargarPresupuestoCompletedEventHandler(object sender, CargarPresupuestoCompletedEventArgs e);

    public partial class CargarPresupuestoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A single DataSet slot.
        /// </summary>
        private object[] results;

        internal CargarPresupuestoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }
    }

    public delegate void InsertPresupuestoCompletedEventHandler(object sender, InsertPresupuestoCompletedEventArgs e);

    public partial class InsertPresupuestoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: bool, long NumeroDePresupuestoCentral and string, the same order as
        /// InsertFacturaCliente.
        /// </summary>
        private object[] results;

        internal InsertPresupuestoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDePresupuestoCentral {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void ActualizarCabeceraPresupuestoCompletedEventHandler(object sender, ActualizarCabeceraPresupuestoCompletedEventArgs e);

    public partial class ActualizarCabeceraPresupuestoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool and string. Unlike ActualizarCabeceraPedido there is no DataTable, so a
        /// two-entry array is enough.
        /// </summary>
        private object[] results;

        internal ActualizarCabeceraPresupuestoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void EliminarPresupuestoCompletedEventHandler(object sender, EliminarPresupuestoCompletedEventArgs e);

    public partial class EliminarPresupuestoCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots, bool and string, while EliminarPedido above also carries two DataTables.
        /// </summary>
        private object[] results;

        internal EliminarPresupuestoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void ProcesoCobrarOnline1CompletedEventHandler(object sender, ProcesoCobrarOnline1CompletedEventArgs e);

    public partial class ProcesoCobrarOnline1CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Five slots: bool at 0, long NumeroDocumento at 1, DataSet dsTablasRef at 2, DataTable
        /// dttValeAImprimir at 3 and string at 4. ProcesoCobrarOnline below uses the same order.
        /// </summary>
        private object[] results;

        internal ProcesoCobrarOnline1CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDocumento {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public System.Data.DataSet dsTablasRef {
            get {
                this.RaiseExceptionIfNecessary();
                // Slot 2 holds a DataSet and slot 3 a DataTable. The casts are not
                // interchangeable, so a DataTable in slot 2 throws InvalidCastException.
                return ((System.Data.DataSet)(this.results[2]));
            }
        }

        public System.Data.DataTable dttValeAImprimir {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[3]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                // Index 4 is the highest in this class; a four-entry array makes only this getter
                // throw IndexOutOfRangeException.
                return ((string)(this.results[4]));
            }
        }
    }

    public delegate void ProcesoCobrarOnlineCompletedEventHandler(object sender, ProcesoCobrarOnlineCompletedEventArgs e);

    public partial class ProcesoCobrarOnlineCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same five-slot layout as ProcesoCobrarOnline1, but a separate type. A handler for one
        /// cannot be subscribed to the other's event unless it takes the base args.
        /// </summary>
        private object[] results;

        internal ProcesoCobrarOnlineCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public long NumeroDocumento {
            get {
                this.RaiseExceptionIfNecessary();
                return ((long)(this.results[1]));
            }
        }

        public System.Data.DataSet dsTablasRef {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[2]));
            }
        }

        public System.Data.DataTable dttValeAImprimir {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataTable)(this.results[3]));
            }
        }

        public string sMensajeError {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[4]));
            }
        }
    }

    /// <summary>
    /// ConfirmarMensajeRecibidoEnTienda and the Transferir handlers through TransferirAuditoria
    /// take the base args, so none of these completions exposes data through e.
    /// </summary>
    public delegate void ConfirmarMensajeRecibidoEnTiendaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirMensajesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirMovimientosAlmacenCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirEstadisticaVentasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirDiarioCajaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// e carries no operation name. A handler shared across these transfers can tell which one
    /// finished only by the delegate it was subscribed through or by UserState.
    /// </summary>
    public delegate void TransferirInformacionAdicionalCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirMovimientosPuntosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirCintaDeControlCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirDesgloseMonetarioCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirControlHorarioCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void TransferirAuditoriaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// VersionWS and every handler from here to VigentePorFechas take the base args, so e delivers
    /// no value for any of them.
    /// </summary>
    public delegate void VersionWSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void FactorCambioDeDivisaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ComprobarCredencialesCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// ObtenerValor takes the base args, while ObtenerValorF above has a typed class with a string
    /// Result. A handler that reads Result fits only the latter.
    /// </summary>
    public delegate void ObtenerValorCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void EjecutarQueryCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void EjecutarQueryParamCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPLSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void MatarColaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void EnviarMailDesdeSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerPasswordSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The identifier contains ñ, which C# accepts as a letter; every use has to spell the name
    /// with that same character.
    /// </summary>
    public delegate void CambioDeAñoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActivarTiendaCajaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerTiendasLibresSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerCajasLibresSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Takes the base args, unlike AutentificacionSydeRel below, whose typed class carries fourteen
    /// values.
    /// </summary>
    public delegate void AutentificacionUsuarioSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void PermisosUsuarioSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActualizarObservacionesUsuarioSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerFechaVencimientoContratoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ContratoVigenteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void VigentePorFechasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// ObtenerTipoClienteSydeRel gets a typed class with one int slot.
    /// </summary>
    public delegate void ObtenerTipoClienteSydeRelCompletedEventHandler(object sender, ObtenerTipoClienteSydeRelCompletedEventArgs e);

    public partial class ObtenerTipoClienteSydeRelCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ObtenerTipoClienteSydeRelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public int Result {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 0 as Int32; a null slot throws NullReferenceException instead of
                // returning 0.
                return ((int)(this.results[0]));
            }
        }
    }

    public delegate void AutentificacionSydeRelCompletedEventHandler(object sender, AutentificacionSydeRelCompletedEventArgs e);

    public partial class AutentificacionSydeRelCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Fourteen slots, indices 0 to 13: int Result, string SessionID, int iCliente, then eight
        /// strings from sNombreUsuario to sFormatoFecha, then ints iDecimalesImporte and
        /// iDecimalesCantidad at 11 and 12, and string sMsg at 13. Each getter reads one fixed
        /// index, so the array must keep exactly this order.
        /// </summary>
        private object[] results;

        internal AutentificacionSydeRelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            // A thirteen-entry array passes construction. Every getter up to iDecimalesCantidad
            // then works, and only sMsg throws IndexOutOfRangeException.
            this.results = results;
        }

        public int Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((int)(this.results[0]));
            }
        }

        public string SessionID {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }

        public int iCliente {
            get {
                this.RaiseExceptionIfNecessary();
                // Slot 2 is an int while slots 1 and 3 hold strings. An array shifted by one
                // position makes this getter throw InvalidCastException rather than return a wrong
                // value.
                return ((int)(this.results[2]));
            }
        }

        public string sNombreUsuario {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[3]));
            }
        }

        public string sConexionUrl {
            get {
                this.RaiseExceptionIfNecessary();
                // Slots 3 through 10 all hold strings, so no cast catches a misordering among
                // them; each getter returns whatever string sits at its index.
                return ((string)(this.results[4]));
            }
        }

        public string sIdioma {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[5]));
            }
        }

        public string sSimboloMonetario {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[6]));
            }
        }

        public string sFormatoMoneda {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[7]));
            }
        }

        public string sSeparadorMiles {
            get {
                this.RaiseExceptionIfNecessary();
                // Returned as stored, with no check on length, null or whether it differs from
                // sSeparadorDecimales. A handler that builds number formats from the two
                // separators must make those checks itself.
                return ((string)(this.results[8]));
            }
        }

        public string sSeparadorDecimales {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[9]));
            }
        }

        public string sFormatoFecha {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[10]));
            }
        }

        public int iDecimalesImporte {
            get {
                this.RaiseExceptionIfNecessary();
                // Unboxes slot 11 as Int32. A value such as 2 comes back as 2, and nothing limits
                // the range, so a negative or very large count passes through unchanged.
                return ((int)(this.results[11]));
            }
        }

        public int iDecimalesCantidad {
            get {
                this.RaiseExceptionIfNecessary();
                return ((int)(this.results[12]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                // Last index, 13. The string cast accepts null, so a null slot comes back as null
                // rather than an empty string.
                return ((string)(this.results[13]));
            }
        }
    }

    public delegate void CerrarSesionesAbiertasSydeRelCompletedEventHandler(object sender, CerrarSesionesAbiertasSydeRelCompletedEventArgs e);

    public partial class CerrarSesionesAbiertasSydeRelCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots: bool Result and string sMsg. SesionActiva, the four RealizarCopiaSeguridad
        /// classes, the three Compact classes, EnviarMensajeSydeRel and EnviarPasswordPorMail below
        /// use the same order.
        /// </summary>
        private object[] results;

        internal CerrarSesionesAbiertasSydeRelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void SesionActivaCompletedEventHandler(object sender, SesionActivaCompletedEventArgs e);

    public partial class SesionActivaCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool at 0 and string at 1. This type is unrelated to POSSesionActiva's handler, which
        /// takes the base args.
        /// </summary>
        private object[] results;

        internal SesionActivaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void RealizarCopiaSeguridadCompletedEventHandler(object sender, RealizarCopiaSeguridadCompletedEventArgs e);

    public partial class RealizarCopiaSeguridadCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool and sMsg. The four RealizarCopiaSeguridad classes share this layout but are
        /// separate types, so their handlers cannot be swapped.
        /// </summary>
        private object[] results;

        internal RealizarCopiaSeguridadCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void CrearBaseDatosCompactCompletedEventHandler(object sender, CrearBaseDatosCompactCompletedEventArgs e);

    public partial class CrearBaseDatosCompactCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool at 0 and string at 1.
        /// </summary>
        private object[] results;

        internal CrearBaseDatosCompactCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void CumplimentarDatosCompactCompletedEventHandler(object sender, CumplimentarDatosCompactCompletedEventArgs e);

    public partial class CumplimentarDatosCompactCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal CumplimentarDatosCompactCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void CompactarDatosCompactCompletedEventHandler(object sender, CompactarDatosCompactCompletedEventArgs e);

    public partial class CompactarDatosCompactCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool and sMsg, the same layout as the two Compact classes above it.
        /// </summary>
        private object[] results;

        internal CompactarDatosCompactCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void RealizarCopiaSeguridadCompactCompletedEventHandler(object sender, RealizarCopiaSeguridadCompactCompletedEventArgs e);

    public partial class RealizarCopiaSeguridadCompactCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal RealizarCopiaSeguridadCompactCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void RealizarCopiaSeguridadCompactStandardCompletedEventHandler(object sender, RealizarCopiaSeguridadCompactStandardCompletedEventArgs e);

    public partial class RealizarCopiaSeguridadCompactStandardCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal RealizarCopiaSeguridadCompactStandardCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void RealizarCopiaSeguridadCentralCompletedEventHandler(object sender, RealizarCopiaSeguridadCentralCompletedEventArgs e);

    public partial class RealizarCopiaSeguridadCentralCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool and sMsg; the last typed class before another run of base-shaped handlers.
        /// </summary>
        private object[] results;

        internal RealizarCopiaSeguridadCentralCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    /// <summary>
    /// EliminarBackUpBaseDeDatos and the handlers through AlmacenesPermitidos take the base args,
    /// unlike the RealizarCopiaSeguridad classes just above.
    /// </summary>
    public delegate void EliminarBackUpBaseDeDatosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CrearBaseDeDatosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void InicializarBaseDeDatosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerFiltroUsuarioSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerDatoUsuarioSydeRelCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// ActivarFiltro and DesActivarFiltro have separate delegate types with the same signature. One
    /// method can serve both events, telling them apart only by which subscription called it or by
    /// UserState.
    /// </summary>
    public delegate void ActivarFiltroCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void DesActivarFiltroCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Takes the base args, while the VentasPorFamilias and VentasPorMeses handlers below get typed
    /// classes with a DataSet.
    /// </summary>
    public delegate void VentasPorTiendaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void PermisoAlmacenesRestringidosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AlmacenesPermitidosCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ResumenVentasCompletedEventHandler(object sender, ResumenVentasCompletedEventArgs e);

    public partial class ResumenVentasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Three slots: DataSet at 0, string sFechas at 1 and string sMsg at 2. VentasPorFamilias
        /// uses the same order; the other report classes here have only DataSet and sMsg, with sMsg
        /// at slot 1.
        /// </summary>
        private object[] results;

        internal ResumenVentasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sFechas {
            get {
                this.RaiseExceptionIfNecessary();
                // sFechas and sMsg are both strings, so an array with them swapped casts cleanly
                // and returns each value under the other's name.
                return ((string)(this.results[1]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                // sMsg sits at slot 2 here but at slot 1 in UltimasVentas just below. Code that
                // builds or reads these arrays directly must use the index of the class in hand.
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void UltimasVentasCompletedEventHandler(object sender, UltimasVentasCompletedEventArgs e);

    public partial class UltimasVentasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at 0 and sMsg at 1.
        /// </summary>
        private object[] results;

        internal UltimasVentasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void VentasPorFamiliasCompletedEventHandler(object sender, VentasPorFamiliasCompletedEventArgs e);

    public partial class VentasPorFamiliasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Same three-slot order as ResumenVentas: DataSet, sFechas, sMsg.
        /// </summary>
        private object[] results;

        internal VentasPorFamiliasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sFechas {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[2]));
            }
        }
    }

    public delegate void SituacionActualTiendasCompletedEventHandler(object sender, SituacionActualTiendasCompletedEventArgs e);

    public partial class SituacionActualTiendasCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at 0 and sMsg at 1.
        /// </summary>
        private object[] results;

        internal SituacionActualTiendasCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void VentasPorMesesCompletedEventHandler(object sender, VentasPorMesesCompletedEventArgs e);

    public partial class VentasPorMesesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet and sMsg, with no sFechas slot, unlike ResumenVentas.
        /// </summary>
        private object[] results;

        internal VentasPorMesesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void PedidosPendientesCompletedEventHandler(object sender, PedidosPendientesCompletedEventArgs e);

    public partial class PedidosPendientesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at 0 and sMsg at 1, read independently.
        /// </summary>
        private object[] results;

        internal PedidosPendientesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void FichaArticuloStockCompletedEventHandler(object sender, FichaArticuloStockCompletedEventArgs e);

    public partial class FichaArticuloStockCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet and sMsg; a wrong type in either slot throws only when that slot's getter runs.
        /// </summary>
        private object[] results;

        internal FichaArticuloStockCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void BuscarCompletedEventHandler(object sender, BuscarCompletedEventArgs e);

    public partial class BuscarCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet and sMsg. Result returns null for a null slot, which a handler may need to tell
        /// apart from an empty DataSet with no tables.
        /// </summary>
        private object[] results;

        internal BuscarCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void EnviarMensajeSydeRelCompletedEventHandler(object sender, EnviarMensajeSydeRelCompletedEventArgs e);

    public partial class EnviarMensajeSydeRelCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// bool at 0 and sMsg at 1.
        /// </summary>
        private object[] results;

        internal EnviarMensajeSydeRelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void MisDatosCompletedEventHandler(object sender, MisDatosCompletedEventArgs e);

    public partial class MisDatosCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet at 0 and sMsg at 1.
        /// </summary>
        private object[] results;

        internal MisDatosCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void EnviarPasswordPorMailCompletedEventHandler(object sender, EnviarPasswordPorMailCompletedEventArgs e);

    public partial class EnviarPasswordPorMailCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots. Result unboxes a bool, so the outcome flag can be read only after the error
        /// and cancel check passes.
        /// </summary>
        private object[] results;

        internal EnviarPasswordPorMailCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    public delegate void BannerCompletedEventHandler(object sender, BannerCompletedEventArgs e);

    public partial class BannerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// DataSet and sMsg. BannerLogin below shares part of the name but takes the base args, so
        /// its handler gets no DataSet.
        /// </summary>
        private object[] results;

        internal BannerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public System.Data.DataSet Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((System.Data.DataSet)(this.results[0]));
            }
        }

        public string sMsg {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[1]));
            }
        }
    }

    /// <summary>
    /// ObtenerPeriodo and every handler from here to the end take the base args; no typed args
    /// class follows after this point.
    /// </summary>
    public delegate void ObtenerPeriodoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ObtenerUsuarioSydeRelDEMOCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AccederOficinaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AccederRegistroCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void BannerLoginCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Reports only outcome, cancellation and the caller's state token.
    /// </summary>
    public delegate void ActualizarComunicacionesTiendaCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ErroresSincronizacionCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// AltaModificacionMesas takes the base args, while the ObtenerMesas handler near the top gets
    /// a DataSet and sMsg; the two delegate types are unrelated despite the shared part of their
    /// names.
    /// </summary>
    public delegate void AltaModificacionMesasCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
}

#pragma warning restore 1591
