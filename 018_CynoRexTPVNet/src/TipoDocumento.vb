''' <summary>
''' Integer codes for document types: back-office Gestion codes 0 to 6 and TPV codes 50 to 63. A TPV
''' type that also exists in Gestion gets that code plus 50.
''' </summary>
Public Class TipoDocumento
#Region "Código Tipo Documento de Gestion"
    Public Shared GestionPresupuesto As Integer = 0
    Public Shared GestionPlantilla As Integer = 1
    Public Shared GestionProforma As Integer = 2
    Public Shared GestioPedido As Integer = 3
    Public Shared GestionAlbaran As Integer = 4
    Public Shared GestionFactura As Integer = 5
    Public Shared GestionTraspaso As Integer = 6

#End Region

#Region "Código Tipo Documento de TPV"
    ''' <summary>
    ''' For example, GestionFactura 5 + 50 = TPVFactura 55. Codes 57 to 63 have no Gestion
    ''' counterpart.
    ''' </summary>
    Public Shared TPVPresupuesto As Integer = 50
    Public Shared TPVPlantilla As Integer = 51
    Public Shared TPVProforma As Integer = 52
    Public Shared TPVPedido As Integer = 53
    Public Shared TPVAlbaran As Integer = 54
    Public Shared TPVFactura As Integer = 55
    Public Shared TPVTraspaso As Integer = 56
    Public Shared TPVEncargo As Integer = 57
    Public Shared TPVValeEmitido As Integer = 58
    Public Shared TPVPago As Integer = 59
    Public Shared TPVCobro As Integer = 60
    Public Shared TPVTicket As Integer = 61
    Public Shared TPVPRT As Integer = 62
    Public Shared TPVPCC As Integer = 63
#End Region

End Class
