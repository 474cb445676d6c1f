' Calls a remote SOAP licence service through a SoapHttpClientProtocol proxy. The constructor
' fixes the endpoint before any call is made: it uses the wsLicencia.VgeLicencia app setting, or
' Aplicacion.strLicenciaUrl when that setting is absent. ModuloPrestaShop sends a serial number
' and returns the service's Boolean answer.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Configuration

Namespace wsLicencia

    ''' <summary>
    ''' Proxy del servicio web de licencias (operaciones que usa este servicio).
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     WebServiceBinding(Name:="VgeLicenciaSoap", [Namespace]:="http://tempuri.org/")>
    Partial Public Class VgeLicencia
        Inherits SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            Dim sUrl As String = ConfigurationManager.AppSettings("wsLicencia.VgeLicencia")
            ' A missing key (Nothing) and an empty value both fall back to the application
            ' default.
            If sUrl Is Nothing OrElse sUrl = "" Then sUrl = Aplicacion.strLicenciaUrl
            Me.Url = sUrl
        End Sub

        <SoapDocumentMethod("http://tempuri.org/ModuloPrestaShop", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ModuloPrestaShop(ByVal sNumeroDeSerie As String) As Boolean
            ' Invoke sends the one argument as a wrapped literal message and raises on SOAP
            ' faults; results(0) holds the returned element.
            Dim results() As Object = Me.Invoke("ModuloPrestaShop", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function
    End Class
End Namespace
