Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace WSLicencia

    ''' <summary>
    ''' SOAP client of the licence web service (VgeLicencia.asmx), with the calls the updater makes.
    ''' </summary>
    <WebServiceBinding(Name:="VgeLicenciaSoap", [Namespace]:="http://tempuri.org/")> _
    Public Class VgeLicencia
        Inherits SoapHttpClientProtocol

        <SoapDocumentMethod("http://tempuri.org/LicenciaWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function LicenciaWeb(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("LicenciaWeb", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Bloqueada", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Bloqueada(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("Bloqueada", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ContratoVigente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ContratoVigente(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ContratoVigente", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTallasYColores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTallasYColores(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloTallasYColores", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTesoreria", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTesoreria(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloTesoreria", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloFranquicia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloFranquicia(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloFranquicia", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloTerminales", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloTerminales(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloTerminales", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloPromociones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloPromociones(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloPromociones", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloCRM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloCRM(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloCRM", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloPLS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloPLS(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloPLS", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloFidelizacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloFidelizacion(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloFidelizacion", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloGeneradorInformes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloGeneradorInformes(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloGeneradorInformes", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/ModuloFabricacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function ModuloFabricacion(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloFabricacion", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

        <SoapDocumentMethod("http://tempuri.org/TipoLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function TipoLicencia(ByVal sNumeroDeSerie As String) As String
            Dim results() As Object = Me.Invoke("TipoLicencia", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/DiasSinLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function DiasSinLicencia(ByVal sNumeroDeSerie As String) As Integer
            Dim results() As Object = Me.Invoke("DiasSinLicencia", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/UsuariosTPV", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function UsuariosTPV(ByVal sNumeroDeSerie As String) As Integer
            Dim results() As Object = Me.Invoke("UsuariosTPV", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/UsuariosRS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function UsuariosRS(ByVal sNumeroDeSerie As String) As Integer
            Dim results() As Object = Me.Invoke("UsuariosRS", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Usuarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Usuarios(ByVal sNumeroDeSerie As String) As Integer
            Dim results() As Object = Me.Invoke("Usuarios", New Object() {sNumeroDeSerie})
            Return CType(results(0), Integer)
        End Function

        <SoapDocumentMethod("http://tempuri.org/Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function Producto(ByVal sNumeroDeSerie As String) As String
            Dim results() As Object = Me.Invoke("Producto", New Object() {sNumeroDeSerie})
            Return CType(results(0), String)
        End Function

        <SoapDocumentMethod("http://tempuri.org/VersionDemo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function VersionDemo(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("VersionDemo", New Object() {sNumeroDeSerie})
            Return CType(results(0), Boolean)
        End Function

    End Class

End Namespace
