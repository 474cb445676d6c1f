Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web

    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    End Class

End Namespace
