' Web methods that write customer receipts into the database chosen by IdClienteSydeRel, but only
' after the SOAP credentials header validates against that database's connection string.
' InsertRecibo reserves the next receipt number from the Empresa counter and inserts the row in
' the same transaction, so both commit or roll back together. UpdateRecibo changes the Situacion
' of receipts with a given number. Both return False and fill sMensajeError when an exception
' occurs.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data.SqlClient


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function InsertRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, _
                                ByVal FechaExpedicion As String, _
                                ByVal NumeroDocumento As Long, ByVal FechaDocumento As String, _
                                ByVal FechaVencimiento As String, ByVal Importe As Double, _
                                ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, _
                                ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, _
                                ByVal Contabilizado As Integer, ByVal Vendedor As Integer, _
                                ByVal Situacion As String, ByVal Divisa1 As String, _
                                ByVal Importe1 As Double, ByVal Divisa2 As String, _
                                ByVal Importe2 As Double, ByVal Serie As String, _
                                ByVal Justificante As String, ByVal NumeroDeTienda As Integer, _
                                ByVal TipoDocumento As String, ByVal AñoDocumentoOrigen As Integer, _
                                ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, _
                                ByVal EsAcuenta As Integer, ByRef sMensajeError As String) As Boolean
        Dim UltimoNumeroRecibo As Long
        Dim cn As SqlConnection
        Dim sSQL As String
        Dim tr As SqlTransaction
        Dim Cadena As String

        Cadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        sSQL = ""

        ' When credentials fail, nothing runs and the function ends returning the default False
        ' without setting sMensajeError.
        If oCredenciales.ComprobarCredenciales(Cadena) Then

            cn = AbrirConexion(Cadena)

            tr = cn.BeginTransaction

            Try

                ' UPDLOCK with HOLDLOCK keeps the counter locked until commit, so concurrent
                ' inserts queue here instead of reading the same number. A null counter starts at
                ' 0.
                sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                UltimoNumeroRecibo = ExecuteScalar(cn, sSQL, tr)

                ' For example, a stored 41 yields receipt 42, and 42 is written back as the new
                ' counter.
                UltimoNumeroRecibo = UltimoNumeroRecibo + 1

                sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                sSQL = String.Format(sSQL, UltimoNumeroRecibo)
                ExecuteSQL(cn, sSQL, tr)

                ' The caller's NumeroRecibo is not used; the row gets the reserved counter value.
                sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,"
                sSQL = sSQL & " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,Situacion, Serie, Divisa1,"
                sSQL = sSQL & " Importe1, Divisa2, Importe2, Justificante, AñoDocumentoOrigen, SerieDocumentoOrigen, "
                sSQL = sSQL & " NumeroDocumentoOrigen,EsACuenta, Impreso, UltimaImpresion, Contabilizado,Vendedor) "
                sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},"
                sSQL = sSQL & " '{6}',{7},{8},'{9}','{10}','{11}','{12}',"
                sSQL = sSQL & " {13},'{14}',{15},{16},{17},'{18}',"
                sSQL = sSQL & " {19},{20},{21},{22},{23},{24})"
                ' Doubles become text in the server culture, so a comma decimal is changed to a
                ' dot, e.g. 12,5 becomes 12.5. A Nothing Justificante and a zero Vendedor are
                ' stored as NULL, and any nonzero flag is stored as 1.
                sSQL = String.Format(sSQL, UltimoNumeroRecibo, Replace(FechaExpedicion, "'", "''"), NumeroDocumento, Replace(FechaDocumento, "'", "''"), Replace(FechaVencimiento, "'", "''"), NumeroDeTienda, _
                                    Replace(TipoDocumento, "'", "''"), Replace(Importe, ",", "."), CodigoDeCliente, Replace(FormaDePago, "'", "''"), Replace(Situacion, "'", "''"), Replace(Serie, "'", "''"), Replace(Divisa1, "'", "''"), _
                                    Replace(Importe1, ",", "."), Replace(Divisa2, "'", "''"), Replace(Importe2, ",", "."), IIf(Justificante Is Nothing, "NULL", "'" & Replace(Justificante, "'", "''") & "'"), AñoDocumentoOrigen, Replace(SerieDocumentoOrigen, "'", "''"), _
                                    NumeroDocumentoOrigen, IIf(EsAcuenta, 1, 0), IIf(Impreso, 1, 0), IIf(UltimaImpresion, 1, 0), IIf(Contabilizado, 1, 0), IIf(Vendedor = 0, "NULL", Vendedor))

                ExecuteSQL(cn, sSQL, tr)

                tr.Commit()

                CerrarConexion(cn)

                Return True

            Catch exc As Exception

                EscribeLog("InsertRecibo: " & sSQL)
                ' The failing SQL is appended so the caller can see the exact statement.
                sMensajeError = exc.Message & "  sSQL -> " & sSQL
                ' After a commit the transaction has no connection, so a rollback is only
                ' attempted when the transaction is still open.
                If tr.Connection IsNot Nothing Then tr.Rollback()
                CerrarConexion(cn)
                Return False
            End Try
        End If

    End Function

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function UpdateRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal Situacion As String, ByRef sMensajeError As String) As Boolean
        Dim cn As SqlConnection
        Dim tr As SqlTransaction
        Dim sSQL As String
        Dim Cadena As String

        Cadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        If oCredenciales.ComprobarCredenciales(Cadena) Then

            cn = AbrirConexion(Cadena)

            tr = cn.BeginTransaction

            Try

                ' Every receipt with this number is updated.
                sSQL = "UPDATE Recibos SET Situacion='{0}' WHERE NumeroRecibo={1}"
                sSQL = String.Format(sSQL, Replace(Situacion, "'", "''"), NumeroRecibo)
                ExecuteSQL(cn, sSQL, tr)
                tr.Commit()
                CerrarConexion(cn)
                Return True
            Catch exc As Exception
                sMensajeError = exc.Message
                If tr.Connection IsNot Nothing Then tr.Rollback()
                CerrarConexion(cn)
                Return False
            End Try
        End If
    End Function


End Class
