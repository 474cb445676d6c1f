Namespace web
Partial Public Class VgeServicios
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol




End Class

End Namespace
