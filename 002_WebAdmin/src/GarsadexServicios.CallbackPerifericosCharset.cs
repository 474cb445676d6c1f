// Completion callback of AltaModificacionTPVPerifericosCharset that GarsadexServicios.PrestaShopYAltas.cs names and no piece held.
#pragma warning disable 1591

namespace WebAdmin {

    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Raises AltaModificacionTPVPerifericosCharsetCompleted for a finished call, passing on
        /// its outcome as typed event args.
        /// </summary>
        private void OnAltaModificacionTPVPerifericosCharsetOperationCompleted(object arg) {
            // With no subscriber the outcome, any error included, is dropped.
            if ((this.AltaModificacionTPVPerifericosCharsetCompleted != null)) {
                // The cast throws InvalidCastException if arg is not InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are passed on unchanged.
                this.AltaModificacionTPVPerifericosCharsetCompleted(this, new AltaModificacionTPVPerifericosCharsetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}

#pragma warning restore 1591
