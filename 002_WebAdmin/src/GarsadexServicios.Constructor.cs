/*
 * Builds the SOAP client for the Garsadex service. It takes its endpoint from the app setting
 * keyed "WebAdmin.GarsadexServicios", or a localhost address when that key is absent. It also
 * holds the credentials object that operations marked with the SOAP header send and read back.
 */
#pragma warning disable 1591

namespace WebAdmin {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <remarks/>
    public partial class GarsadexServicios : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public GarsadexServicios() {
            string urlSetting = System.Configuration.ConfigurationManager.AppSettings["WebAdmin.GarsadexServicios"];
            // Only a missing key leads to the fallback. Any value that is present is assigned to
            // Url as it stands, without checks.
            if ((urlSetting != null)) {
                this.Url = urlSetting;
            }
            else {
                this.Url = "http://localhost/GarsadexTpvNetServices/GarsadexServicios.asmx";
            }
        }
        
        /// <remarks/>
        public VgeCredencialesUsuario GarsadexCredencialesUsuarioValue {
            get {
                return this.garsadexCredencialesUsuarioValueField;
            }
            set {
                this.garsadexCredencialesUsuarioValueField = value;
            }
        }

        #region events for async methods

        #endregion
    }
}

#pragma warning restore 1591
