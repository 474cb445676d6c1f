' A SOAP client for one remote operation, EjecutarQuery, which sends a client identifier and a SQL
' string and expects no reply value. The credentials object in VgeCredencialesUsuarioValue travels
' as a header on that call, so it must be assigned before calling.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web

    ''' <summary>
    ''' Client of the central VgeServicios web service (namespace http://tempuri.org/): the calls
    ''' this program makes. Url is set from Empresa.UrlWS before each use.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VgeServiciosSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class GarsadexServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The SoapHeader attribute names the property, not this field, so renaming the property
        ''' breaks the header binding.
        ''' </summary>
        Private vgeCredencialesUsuarioValueField As VgeCredencialesUsuario

        Public Property VgeCredencialesUsuarioValue() As VgeCredencialesUsuario
            Get
                Return Me.vgeCredencialesUsuarioValueField
            End Get
            Set(ByVal value As VgeCredencialesUsuario)
                Me.vgeCredencialesUsuarioValueField = value
            End Set
        End Property

        ''' <summary>
        ''' InOut means the header is written into the request from the property and, when the
        ''' response carries one, read back into it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EjecutarQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EjecutarQuery(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' Invoke blocks until the reply arrives; a SOAP fault surfaces as a SoapException, and
            ' the returned array is discarded.
            Me.Invoke("EjecutarQuery", New Object() {IdClienteSydeRel, sSQL})
        End Sub
    End Class

    ''' <summary>
    ''' SOAP header with the user and password the central service checks.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=False)>  _
    Partial Public Class VgeCredencialesUsuario
        Inherits System.Web.Services.Protocols.SoapHeader

        ''' <summary>
        ''' Public fields become child elements of the header; a field left Nothing is omitted.
        ''' </summary>
        Public Usuario As String

        Public Password As String
    End Class
End Namespace
