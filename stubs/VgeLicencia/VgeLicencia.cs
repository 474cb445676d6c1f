// Stands in for the licence web service (Licencia.asmx, class VgeLicencia) that the programs call: an
// outside server. Every operation answers as refused: not licensed, no modules, no sessions, no data.
using System.Web.Services;

[WebService(Namespace = "http://tempuri.org/")]
[WebServiceBinding(Name = "VgeLicenciaSoap", ConformsTo = WsiProfiles.BasicProfile1_1)]
public class VgeLicencia : WebService
{
    [WebMethod]
    public bool ActualizarDatosRegistro(string sNumeroDeSerie, string sEmpresa, string sUsuario, string sDomicilio, string sCodigoPostal, string sPoblacion, string sTelefono, string sFax, string sEmail, string sTipoNegocio, string sPersonaContacto, string sCIF, string sDistribuidorCliente, string sDistribuidorContrato)
    {
        return false;
    }

    [WebMethod]
    public bool ActualizarSesion(string sNumeroDeSerie, string sUsuarioMacMail, string sSessionID, string sVendedor)
    {
        return false;
    }

    [WebMethod]
    public bool ActualizarUserPwdBackOffice(string sNumeroDeSerie, string sUsuario, string sClave, string sUserBackOffice, string sPwdBackOffice)
    {
        return false;
    }

    [WebMethod]
    public string AutentificacionUsuario(string sNumeroDeSerie, string sUsuarioMacMail, string sNombreMaquina, string sTipoAplicacion, string IP, string sClave, ref string SessionID)
    {
        SessionID = "";
        return "1";
    }

    [WebMethod]
    public string AutentificarUsuario(string sNumeroDeSerie, string sUsuarioMacMail, string sNombreMaquina, string sTipoAplicacion, string IP, string sClave)
    {
        return "1";
    }

    [WebMethod]
    public bool Bloqueada(string sNumeroDeSerie)
    {
        return true;
    }

    [WebMethod]
    public bool CerrarSesionAbierta(string sNumeroDeSerie, string sUsuarioMacMail, string sSessionID, string sQuien)
    {
        return false;
    }

    [WebMethod]
    public string CifDistribuidor(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string Clave(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string ClienteDistribuidor(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string CodigoPostal(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string ContratoDistribuidor(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public bool ContratoVigente(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public void CrearUsuarioAccesoWeb(string sNumeroDeSerie, string sRegistro)
    {
    }

    [WebMethod]
    public int DiasSinLicencia(string sNumeroDeSerie)
    {
        return 0;
    }

    [WebMethod]
    public string Domicilio(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string Email(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string Empresa(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string EnviarMail(string sAsunto, string sBody, string sPara, string sParaCC, string sParaCO, string sMailDe, string sTituloMensaje)
    {
        return "Licencia no valida";
    }

    [WebMethod]
    public string EnviarMailCliente(string sAsunto, string sBody, string sPara, string sParaCC, string sParaCO, string sMailDe, string sTituloMensaje, string sNombreAdjuntoFtp, string sNombreAdjuntoCliente, string sSMTP, string sSMTPUsuario, string sSMTPPwd, int iPuertoSMTP)
    {
        return "Licencia no valida";
    }

    [WebMethod]
    public string Fax(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string IpClient()
    {
        return "";
    }

    [WebMethod]
    public bool LiberarSesionAntiguaYCrearNueva(string sNumeroDeSerie, string sUsuarioMacMail, string sTipoAplicacion, ref string sSessionID)
    {
        sSessionID = "";
        return false;
    }

    [WebMethod]
    public bool LicenciaWeb(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public string MensajeUsuario(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public bool ModuloCRM(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloFabricacion(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloFidelizacion(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloFranquicia(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloGeneradorInformes(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloPLS(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloPrestaShop(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloPromociones(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloTEF(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloTallasYColores(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloTerminales(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public bool ModuloTesoreria(string sNumeroDeSerie)
    {
        return false;
    }

    [WebMethod]
    public string NumeroRegistro(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string PersonaContacto(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string Poblacion(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string Producto(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string ServidorWeb(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public bool SesionActiva(string sNumeroDeSerie, string sUsuarioMacMail, string sSessionID)
    {
        return false;
    }

    [WebMethod]
    public string Telefono(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string TipoLicencia(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public string TipoNegocio(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public System.Data.DataSet TotalSesionesActivas(string sNumeroDeSerie, string sTipoAplicacion)
    {
        return new System.Data.DataSet();
    }

    [WebMethod]
    public bool UltimaEjecucionAgent(string sNumeroDeSerie, int iResultado)
    {
        return false;
    }

    [WebMethod]
    public string Usuario(string sNumeroDeSerie)
    {
        return "";
    }

    [WebMethod]
    public int Usuarios(string sNumeroDeSerie)
    {
        return 0;
    }

    [WebMethod]
    public int UsuariosRS(string sNumeroDeSerie)
    {
        return 0;
    }

    [WebMethod]
    public int UsuariosTPV(string sNumeroDeSerie)
    {
        return 0;
    }

    [WebMethod]
    public int VerificarUsuarioCloud(string strUsuario, string strClave, ref string sSerie, ref string sNombreUsuario, ref string sServidorWeb, ref string sIdioma, ref string sUsuarioBackOffice, ref string sPwdBackOffice)
    {
        sSerie = "";
        sNombreUsuario = "";
        sServidorWeb = "";
        sIdioma = "";
        sUsuarioBackOffice = "";
        sPwdBackOffice = "";
        return 1;
    }

    [WebMethod]
    public bool VersionDemo(string sNumeroDeSerie)
    {
        return false;
    }
}
