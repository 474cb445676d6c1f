' Fetches one bank by its code from the web service for the current client and writes it into the
' local Bancos table, passing a flag that is true when no local row with that code exists. The
' result is reported through sMsg, and success means sMsg ends empty.
Imports System.Web.Mail
Imports CynoRex
Imports CynoRex.Entidades
Imports DevExpress.XtraPrinting
Imports DevExpress

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' sMsg keeps its incoming value when the service returns no rows and no message, so callers
    ''' should pass it empty.
    ''' </summary>
    Public Shared Function GrabarBancos(ByVal Banco As Integer, ByRef sMsg As String) As Boolean
        Dim dttTablaDelWebService As DataTable
        Dim sMensaje As String = ""
        Dim dttTablaLocal As DataTable
        Try
            dttTablaDelWebService = Aplicacion.WS.ObtenerBanco(Aplicacion.iOfficeClienteID, Banco, sMensaje).Tables(0).Copy
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then
                With dttTablaDelWebService
                    Dim miQuery As String = "SELECT * FROM Bancos WHERE CodigoDeBanco= " & Banco
                    dttTablaLocal = VGSQL.ExecuteSQL2DT(miQuery, False, True)
                    ' Only the first returned row is used.
                    AltaModificacionBancos(dttTablaLocal Is Nothing OrElse dttTablaLocal.Rows.Count = 0, .Rows(0)("CodigoDeBanco"), .Rows(0)("Nombre"), .Rows(0)("NombreAbreviado"), .Rows(0)("Domicilio"), .Rows(0)("Poblacion"), .Rows(0)("CodigoPostal"), .Rows(0)("Telefono1"), .Rows(0)("Telefono2"), .Rows(0)("Fax"), .Rows(0)("Email"), .Rows(0)("Web"), .Rows(0)("NumeroDeCuentaCorriente"), .Rows(0)("LimiteDeRiesgo"), .Rows(0)("DiasVencimientoMaximo"), .Rows(0)("CIF"), .Rows(0)("Observaciones"), .Rows(0)("CuentaContable"), .Rows(0)("Logo"), .Rows(0)("CaducidadTalones"), .Rows(0)("DiasCarencia"), .Rows(0)("Pais"), .Rows(0)("Sufijo"), .Rows(0)("Iban"), .Rows(0)("Serie"), sMensaje)
                End With
                sMsg = sMensaje
            ElseIf sMensaje <> "" Then
                sMsg = sMensaje
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' An exception's message also counts as failure.
        Return (sMsg = "")
    End Function

End Class
