' Turns ordinary function calls into SOAP requests to the licence service. Each function puts its
' arguments, in declaration order, into an Object array and passes that array and its own name to
' the inherited Invoke. Invoke reads that method's SoapDocumentMethod attribute to build a wrapped
' literal request, sends it and waits for the reply. The deserialized answer comes back as element
' 0 of the results array. Most calls send only the serial number as their key, and the class keeps
' no state between calls. The endpoint is the inherited Url property, which this class does not
' set.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace wsLicencia

    ''' <summary>
    ''' SOAP client of the licence web service (Licencia.asmx, class VgeLicencia), with the calls the back office makes.
    ''' </summary>
    <WebServiceBinding(Name:="VgeLicenciaSoap", [Namespace]:="http://tempuri.org/")> _
    Public Class VgeLicencia
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' The action and the request and response namespaces must match the service's contract.
        ''' With Literal use and Wrapped style each parameter becomes a child element named after
        ''' the parameter, so renaming sCIF or any other parameter changes the XML the service
        ''' receives.
        ''' </summary>
        <SoapDocumentMethod("http://tempuri.org/ActualizarDatosRegistro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ActualizarDatosRegistro(ByVal sNumeroDeSerie As String, ByVal sEmpresa As String, ByVal sUsuario As String, ByVal sDomicilio As String, ByVal sCodigoPostal As String, ByVal sPoblacion As String, ByVal sTelefono As String, ByVal sFax As String, ByVal sEmail As String, ByVal sTipoNegocio As String, ByVal sPersonaContacto As String, ByVal sCIF As String, ByVal sDistribuidorCliente As String, ByVal sDistribuidorContrato As String) As Boolean
            ' Fourteen values, with the serial number first. Invoke pairs array slot i with
            ' parameter i, so the array must follow the parameter list; for example slot 11
            ' carries sCIF.
            Dim results() As Object = Me.Invoke("ActualizarDatosRegistro", New Object() {sNumeroDeSerie, sEmpresa, sUsuario, sDomicilio, sCodigoPostal, sPoblacion, sTelefono, sFax, sEmail, sTipoNegocio, sPersonaContacto, sCIF, sDistribuidorCliente, sDistribuidorContrato})
            ' Element 0 holds the return value; later elements would hold ByRef parameters, and
            ' this method has none.
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Bloqueada", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Bloqueada(ByVal sNumeroDeSerie As String) As Boolean
            ' The name passed to Invoke must equal this function's name, because Invoke finds the
            ' method by that name to read its attribute. Renaming Bloqueada without changing the
            ' string breaks the call.
            Dim results() As Object = Me.Invoke("Bloqueada", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/CerrarSesionAbierta", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function CerrarSesionAbierta(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sQuien As String) As Boolean
            ' Four strings go out in this order: serial number, sUsuarioMacMail, session id and
            ' sQuien. The Boolean answer is returned without change.
            Dim results() As Object = Me.Invoke("CerrarSesionAbierta", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sQuien})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/CifDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function CifDistribuidor(ByVal sNumeroDeSerie As String) As String
            ' The serial number is sent as given. Neither this lookup nor any other here checks
            ' for an empty value before sending.
            Dim results() As Object = Me.Invoke("CifDistribuidor", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Clave", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Clave(ByVal sNumeroDeSerie As String) As String
            ' The call blocks the calling thread until the reply arrives or the inherited Timeout
            ' runs out. A fault from the service comes up as a SoapException and a network failure
            ' as a WebException, and neither is caught in this class.
            Dim results() As Object = Me.Invoke("Clave", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ClienteDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ClienteDistribuidor(ByVal sNumeroDeSerie As String) As String
            ' Each distributor value (client, contract, CIF) needs its own request, so reading all
            ' three costs three round trips.
            Dim results() As Object = Me.Invoke("ClienteDistribuidor", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/CodigoPostal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function CodigoPostal(ByVal sNumeroDeSerie As String) As String
            ' If the reply deserializes to Nothing, CType passes Nothing on, so callers may get
            ' Nothing rather than an empty string.
            Dim results() As Object = Me.Invoke("CodigoPostal", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ContratoDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ContratoDistribuidor(ByVal sNumeroDeSerie As String) As String
            ' Same shape as ClienteDistribuidor: one string in and one string out. It is matched
            ' to the service only by the action and the Invoke name.
            Dim results() As Object = Me.Invoke("ContratoDistribuidor", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ContratoVigente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ContratoVigente(ByVal sNumeroDeSerie As String) As Boolean
            ' Invoke has already deserialized results(0) to the declared Boolean type, so CType
            ' only unboxes it.
            Dim results() As Object = Me.Invoke("ContratoVigente", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/DiasSinLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function DiasSinLicencia(ByVal sNumeroDeSerie As String) As Integer
            ' The reply is deserialized to the declared Integer type; CType then only unboxes it.
            Dim results() As Object = Me.Invoke("DiasSinLicencia", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Domicilio", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Domicilio(ByVal sNumeroDeSerie As String) As String
            ' Domicilio, Email, Empresa, Fax, PersonaContacto, Poblacion, Telefono, Usuario,
            ' CodigoPostal and TipoNegocio share names with parameters of ActualizarDatosRegistro.
            ' Each takes only the serial number and returns one string.
            Dim results() As Object = Me.Invoke("Domicilio", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Email", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Email(ByVal sNumeroDeSerie As String) As String
            ' Each of these getters is a separate synchronous request. Filling a form with all of
            ' them costs ten round trips.
            Dim results() As Object = Me.Invoke("Email", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Empresa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Empresa(ByVal sNumeroDeSerie As String) As String
            ' The reply string is returned as received; this class does no trimming or formatting.
            Dim results() As Object = Me.Invoke("Empresa", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/EnviarMailCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function EnviarMailCliente(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal sNombreAdjuntoFtp As String, ByVal sNombreAdjuntoCliente As String, ByVal sSMTP As String, ByVal sSMTPUsuario As String, ByVal sSMTPPwd As String, ByVal iPuertoSMTP As Integer) As String
            ' This is the only call here without a serial number. It sends thirteen values: twelve
            ' strings, then iPuertoSMTP in the last slot as an integer element. This class opens
            ' no SMTP connection itself; the server name, user, password and port are only fields
            ' of the request.
            Dim results() As Object = Me.Invoke("EnviarMailCliente", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, sNombreAdjuntoFtp, sNombreAdjuntoCliente, sSMTP, sSMTPUsuario, sSMTPPwd, iPuertoSMTP})
            ' The returned string is whatever the service answers; this method does not read or
            ' check it.
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Fax", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Fax(ByVal sNumeroDeSerie As String) As String
            ' Same single-string pattern as Telefono; the action, the Invoke name and the function
            ' name all read Fax.
            Dim results() As Object = Me.Invoke("Fax", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/LicenciaWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function LicenciaWeb(ByVal sNumeroDeSerie As String) As Boolean
            ' LicenciaWeb, the Modulo functions, ContratoVigente, Bloqueada and VersionDemo share
            ' one shape: serial number in, Boolean out, one request each.
            Dim results() As Object = Me.Invoke("LicenciaWeb", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloCRM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloCRM(ByVal sNumeroDeSerie As String) As Boolean
            ' Checking several Modulo flags makes one blocking request per flag, each paying the
            ' full network round trip.
            Dim results() As Object = Me.Invoke("ModuloCRM", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloFidelizacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloFidelizacion(ByVal sNumeroDeSerie As String) As Boolean
            ' Only the name changes between these Boolean lookups; the attribute settings are the
            ' same in each.
            Dim results() As Object = Me.Invoke("ModuloFidelizacion", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloFranquicia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloFranquicia(ByVal sNumeroDeSerie As String) As Boolean
            ' The action differs only in its last segment, which equals the function name. A new
            ' call copied from this block needs the action, the Invoke name and the function name
            ' changed together.
            Dim results() As Object = Me.Invoke("ModuloFranquicia", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloGeneradorInformes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloGeneradorInformes(ByVal sNumeroDeSerie As String) As Boolean
            ' The serial number is the only element inside the wrapped request for this call.
            Dim results() As Object = Me.Invoke("ModuloGeneradorInformes", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloPLS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloPLS(ByVal sNumeroDeSerie As String) As Boolean
            ' ModuloPLS follows the same Boolean pattern as its neighbours.
            Dim results() As Object = Me.Invoke("ModuloPLS", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloPromociones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloPromociones(ByVal sNumeroDeSerie As String) As Boolean
            ' As with every call here, a service fault propagates to the caller rather than being
            ' turned into False.
            Dim results() As Object = Me.Invoke("ModuloPromociones", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTallasYColores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTallasYColores(ByVal sNumeroDeSerie As String) As Boolean
            ' The Boolean comes from the reply's text through XML deserialization before CType
            ' unboxes it.
            Dim results() As Object = Me.Invoke("ModuloTallasYColores", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTerminales", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTerminales(ByVal sNumeroDeSerie As String) As Boolean
            ' The request carries one element named sNumeroDeSerie, the name of the parameter.
            Dim results() As Object = Me.Invoke("ModuloTerminales", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTesoreria", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTesoreria(ByVal sNumeroDeSerie As String) As Boolean
            ' Last of the Modulo lookups; the names sit in alphabetical order in the class, which
            ' has no effect on the calls.
            Dim results() As Object = Me.Invoke("ModuloTesoreria", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/NumeroRegistro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function NumeroRegistro(ByVal sNumeroDeSerie As String) As String
            ' The reply is declared String, so its text, including any leading zeros or letters,
            ' reaches the caller unchanged.
            Dim results() As Object = Me.Invoke("NumeroRegistro", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/PersonaContacto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function PersonaContacto(ByVal sNumeroDeSerie As String) As String
            ' The reply comes back as a String; Nothing passes through as Nothing.
            Dim results() As Object = Me.Invoke("PersonaContacto", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Poblacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Poblacion(ByVal sNumeroDeSerie As String) As String
            ' Same single-string lookup as Domicilio, keyed only by the serial number.
            Dim results() As Object = Me.Invoke("Poblacion", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Producto(ByVal sNumeroDeSerie As String) As String
            ' Returns one string from the service; the value is not interpreted here.
            Dim results() As Object = Me.Invoke("Producto", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Telefono", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Telefono(ByVal sNumeroDeSerie As String) As String
            ' One request per call with no caching, so repeated reads reach the service each time.
            Dim results() As Object = Me.Invoke("Telefono", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/TipoLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function TipoLicencia(ByVal sNumeroDeSerie As String) As String
            ' The reply is free text, and this class maps none of its values.
            Dim results() As Object = Me.Invoke("TipoLicencia", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/TipoNegocio", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function TipoNegocio(ByVal sNumeroDeSerie As String) As String
            ' TipoNegocio here reads a single string; the value sent for it goes through
            ' ActualizarDatosRegistro's sTipoNegocio slot.
            Dim results() As Object = Me.Invoke("TipoNegocio", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/TotalSesionesActivas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function TotalSesionesActivas(ByVal sNumeroDeSerie As String, ByVal sTipoAplicacion As String) As System.Data.DataSet
            ' Two strings are sent, serial number then sTipoAplicacion. The reply is a DataSet
            ' rebuilt from the schema and rows in the response, so callers read it without a
            ' database connection.
            Dim results() As Object = Me.Invoke("TotalSesionesActivas", New Object() {sNumeroDeSerie, sTipoAplicacion})
            ' CType only unboxes; if the service returns no DataSet, Nothing reaches the caller,
            ' so Tables should be checked before use.
            Return CType(results(0), System.Data.DataSet)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Usuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Usuario(ByVal sNumeroDeSerie As String) As String
            ' Single string answer keyed by serial number, unlike Usuarios below, which returns an
            ' Integer.
            Dim results() As Object = Me.Invoke("Usuario", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Usuarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Usuarios(ByVal sNumeroDeSerie As String) As Integer
            ' Usuarios, UsuariosRS and UsuariosTPV each return an Integer from a separate request.
            ' Read together, their values may come from different moments.
            Dim results() As Object = Me.Invoke("Usuarios", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/UsuariosRS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function UsuariosRS(ByVal sNumeroDeSerie As String) As Integer
            ' Like Usuarios, the Integer is already typed by Invoke, so CType only unboxes it.
            Dim results() As Object = Me.Invoke("UsuariosRS", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/UsuariosTPV", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function UsuariosTPV(ByVal sNumeroDeSerie As String) As Integer
            ' The function name appears twice, in the action and in the Invoke name, and both must
            ' match the service's operation.
            Dim results() As Object = Me.Invoke("UsuariosTPV", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/VersionDemo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function VersionDemo(ByVal sNumeroDeSerie As String) As Boolean
            ' Last Boolean lookup. Like every function here it caches nothing, so each call
            ' reaches the service again.
            Dim results() As Object = Me.Invoke("VersionDemo", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

    End Class

End Namespace
