' Cancels a customer order inside one SQL transaction. It reads the order header, replaces all its
' detail lines with a single cancelled marker line and marks the header cancelled. When an amount
' on account is to be cancelled, it also records a customer movement and closes matching receipts.
' Unless cash is returned, it then issues a voucher receipt with its own receipt number and a
' second movement. Movement ids are written back into the caller's cash-journal table and the
' voucher row comes back in dttVale. Any exception rolls everything back, appends the message and
' the last SQL to sMensajeError and returns False.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Web.Script.Services
Imports System.Linq
Imports System.Data.Linq
Imports CynoRex.Helpers
Imports CynoRex.Helpers.Extensions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json.Linq
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


Partial Public Class VgeServicios
  Inherits System.Web.Services.WebService

  '******************************************************************************************************
  '*********************  EliminarPedido  ******************************************************************
  '******************************************************************************************************
  ' Uso: Cuando se elimina un pedido de cliente
  <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
  Public Function EliminarPedido(ByVal IdClienteSydeRel As Int32, _
                                 ByVal Numero As Int64, _
                                 ByVal Serie As String, _
                                 ByVal Año As Integer, _
                                 ByVal intNumeroDeTienda As Integer, _
                                 ByVal dACuentaACancelar As Double, _
                                 ByVal bDevolverEfectivo As Boolean, _
                                 ByVal iClienteNuevoVale As Int64, _
                                 ByVal strCodigoDevolucionACuenta As String, _
                                 ByVal sDescripcionConcepto As String, _
                                 ByVal strCodigoValeEmitido As String, _
                                 ByVal strDivisa As String, _
                                 ByVal strDivisa1 As String, _
                                 ByVal strCodigoAnticipo As String, _
                                 ByVal SerieFacturas As String, _
                                 ByVal strDescripcionAnticipo As String, _
                                 ByRef dttDiarioCaja As DataTable, _
                                 ByRef dttVale As DataTable, _
                                 ByRef sMensajeError As String) As Boolean
    '-----------------------------------------------
    Dim bRes As Boolean
    Dim dttPedido As DataTable
    Dim sConn As String
    Dim sSQL As String
    Dim oConn As SqlConnection
    Dim oTrans As SqlTransaction
    Dim oData As Object
    Dim ex As Exception
    Dim dtt As DataTable
    Dim CodigoCliente As Int64
    Dim PosicionMovimientoCliente As Int64
    Dim IdMovimientoCliente As String
    Dim FormaDePago As String
    Dim iNumeroReciboCliente As Int64
    Dim dFactorCambioDeDivisa As Double
    '-----------------------------------------------
    sConn = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
    sSQL = ""
    ' When the credential check fails the function exits with its default result False, before any
    ' connection is opened and without touching sMensajeError.
    If Not oCredenciales.ComprobarCredenciales(sConn) Then Exit Function
    '-----------------------------------------------
    ' Escapar comillas simples de los textos que se insertan en las sentencias SQL
    Serie = Replace(Serie, "'", "''")
    SerieFacturas = Replace(SerieFacturas, "'", "''")
    strCodigoDevolucionACuenta = Replace(strCodigoDevolucionACuenta, "'", "''")
    sDescripcionConcepto = Replace(sDescripcionConcepto, "'", "''")
    strCodigoValeEmitido = Replace(strCodigoValeEmitido, "'", "''")
    strDivisa = Replace(strDivisa, "'", "''")
    strDivisa1 = Replace(strDivisa1, "'", "''")
    strCodigoAnticipo = Replace(strCodigoAnticipo, "'", "''")
    strDescripcionAnticipo = Replace(strDescripcionAnticipo, "'", "''")
    '-----------------------------------------------
    AdjustDSTimeZone(dttDiarioCaja)
    AdjustDSTimeZone(dttVale)
    '-----------------------------------------------
    oConn = Aplicacion.AbrirConexion(sConn)
    ' Every statement below runs on this one transaction. The detail delete, the marker line, the
    ' header update and all movement and receipt writes therefore commit or roll back together.
    oTrans = oConn.BeginTransaction
    Try
      sSQL = "SELECT * FROM PedidosClientes WHERE Serie='{0}' AND Año={1} AND Numero={2}"
      sSQL = String.Format(sSQL, Serie, Año, Numero)
      ' The header is read first because its CodigoDeCliente is needed later. If no order matches,
      ' Rows(0) below throws, and the Catch rolls back the delete and insert already run.
      dttPedido = Aplicacion.ExecuteSQL2DT(oConn, sSQL, oTrans)
      '-----------------------------------------------
      sSQL = "DELETE FROM DetallePedidosCliente WHERE Serie='{0}' AND Año={1} AND Numero={2}"
      sSQL = String.Format(sSQL, Serie, Año, Numero)
      ' All detail lines of the order are removed; ExecuteScalar only runs the statement and its
      ' result is discarded.
      Aplicacion.ExecuteScalar(oConn, sSQL, oTrans)
      '-----------------------------------------------
      sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,NumLinea,Almacen,Descripcion,EstadoLin)"
      sSQL = sSQL & " VALUES( " & Año & ",'" & Serie & "'," & Numero & ",1," & intNumeroDeTienda & ", '*** ANULADO ***','C')"
      sSQL = sSQL & " ;SELECT scope_identity();"
      Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
      '-----------------------------------------------
      CodigoCliente = dttPedido.Rows(0).Item("CodigoDeCliente")
      sSQL = "UPDATE PedidosClientes SET Estado = 'C' WHERE Serie='{0}' AND Año={1} AND Numero={2}"
      sSQL = String.Format(sSQL, Serie, Año, Numero)
      ' The header gets state 'C', the same code given to the replacement line.
      Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
      '-----------

      If dACuentaACancelar <> 0 Then
        ' This whole block, voucher part included, runs only for a non-zero amount; with zero only
        ' the order itself is cancelled. The movement is stored with document type 57 and DH 'D',
        ' and scope_identity returns its Posicion.
        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
        sSQL = sSQL & " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
        sSQL = sSQL & " VALUES ({0},'{1}','{2}','{3}',{4},{5},{6},'{7}',57,'D',1)"
        sSQL = sSQL & " ;SELECT scope_identity();"
        ' Replace formats the Double with the current culture and turns any comma into a dot so
        ' SQL reads a decimal, e.g. 12,5 becomes 12.5.
        sSQL = String.Format(sSQL, CodigoCliente, Now.Date, strCodigoDevolucionACuenta, Serie, Numero, intNumeroDeTienda, Replace(dACuentaACancelar, ",", "."), sDescripcionConcepto)
        PosicionMovimientoCliente = Aplicacion.ExecuteScalar(oConn, sSQL, oTrans)

        sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
        dtt = Aplicacion.ExecuteSQL2DT(oConn, sSQL, oTrans)


        ' The id prefix is the store number as text, or "C" when it equals the first store flagged
        ' InstalacionCentral; e.g. store 3 with central store 3 gives C-Posicion, store 4 gives
        ' 4-Posicion.
        IdMovimientoCliente = intNumeroDeTienda.ToString
        If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
          If dtt.Rows(0).Item("NumeroDeTienda") = IdMovimientoCliente Then
            IdMovimientoCliente = "C"
          End If
        End If
        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"

        ' Justificante is "MC", the series padded or cut to three characters, the year's last two
        ' digits and the position padded to eight digits; e.g. series "AB" and position 42 give
        ' MCAB0, the two year digits, then 00000042.
        sSQL = String.Format(sSQL, IdMovimientoCliente & "-" & PosicionMovimientoCliente.ToString, "MC" & Left(Serie & "000", 3) & Right(Now.Date.Year, 2) & Right("00000000" & PosicionMovimientoCliente, 8), PosicionMovimientoCliente)
        Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
        ' Row 0 of the caller's cash-journal table receives this movement's id, so a table passed
        ' in needs at least one row; the caller sees the change through ByRef.
        If dttDiarioCaja IsNot Nothing Then
          dttDiarioCaja.Rows(0).Item("IdMovimientoCliente") = IdMovimientoCliente & "-" & PosicionMovimientoCliente
        End If

        sSQL = "UPDATE Recibos SET Situacion='CA' WHERE "
        sSQL = sSQL & "Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND CodigoDeCliente={4} AND NumeroDeTienda={5}"
        ' Receipts of this order in situation 'AN' with document type 57 and the same series,
        ' customer and store move to situation 'CA'.
        sSQL = String.Format(sSQL, "AN", Numero, "57", Serie, CodigoCliente, intNumeroDeTienda)
        Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)

        ' Without a cash refund the amount becomes a voucher: a new receipt for iClienteNuevoVale
        ' plus a balancing movement.
        If Not bDevolverEfectivo Then

          ' UPDLOCK and HOLDLOCK keep the Empresa row locked until commit, so concurrent
          ' cancellations cannot read the same last number before it is written back below.
          sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
          iNumeroReciboCliente = Aplicacion.ExecuteScalar(oConn, sSQL, oTrans)
          iNumeroReciboCliente = iNumeroReciboCliente + 1
          If strDivisa1 <> "" Then
            'Obtenemos el factor de cambio
            dFactorCambioDeDivisa = FactorCambioDeDivisa(IdClienteSydeRel, strDivisa, strDivisa1)
          Else
            ' With no second currency the factor is 1, so Importe2 equals Importe1.
            dFactorCambioDeDivisa = 1
          End If

          ' INSERT en la tabla de Recibos el Vale emitido y UPDATE al movimientos de caja generado para el Vale
          sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
          sSQL = sSQL & " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
          sSQL = sSQL & " Situacion, Serie, Divisa1, Importe1, Divisa2, "
          sSQL = sSQL & " Importe2, Justificante, AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
          sSQL = sSQL & " VALUES ({0},'{1}',{2},'{1}','{1}',{3},{4},61,{5},{6},'{7}',"
          sSQL = sSQL & " 'AN','{8}','{9}',{5},'{10}',{11},'{12}',{13},{2},'{8}',1)"
          ' Placeholders are reused: {1} fills three date columns, {2} both document numbers, {5}
          ' Importe and Importe1, {8} both series. Amounts are negated; Importe2 is the negated
          ' amount times the factor, e.g. 50 at 1.2 gives -60. @Vendedor goes in as literal text
          ' and is bound below.
          sSQL = String.Format(sSQL, iNumeroReciboCliente, Now.Date, Numero, intNumeroDeTienda, "@Vendedor", Replace(-1 * dACuentaACancelar, ",", "."), iClienteNuevoVale, strCodigoValeEmitido, Serie, strDivisa, strDivisa1, Replace(-1 * (dACuentaACancelar * dFactorCambioDeDivisa), ",", "."), "MC" & Left(Serie & "000", 3) & Right(Now.Date.Year, 2) & Right("00000000" & PosicionMovimientoCliente, 8), Año.ToString)

          Using oCmd As New SqlCommand(sSQL, oConn, oTrans)
            ' The seller comes from row 0 of the cash-journal table, or DBNull when the caller
            ' passed none.
            oCmd.Parameters.AddWithValue("@Vendedor", If(dttDiarioCaja IsNot Nothing, dttDiarioCaja.Rows(0).Item("Vendedor"), DBNull.Value))
            oCmd.ExecuteNonQuery()
          End Using

          'UPDATE del Último número de documento: UltimoNumeroReciboCliente
          sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
          ' The incremented counter is written back in the same transaction, so a rollback also
          ' undoes the increment.
          sSQL = String.Format(sSQL, iNumeroReciboCliente)
          Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)

          ' The new receipt is read back and handed to the caller through the ByRef dttVale, named
          ' "Vale".
          dttVale = Aplicacion.ExecuteSQL2DT(oConn, "SELECT * FROM Recibos WHERE NumeroRecibo=" & iNumeroReciboCliente, oTrans)
          dttVale.TableName = "Vale"

          'NUEVO MOVIMIENTO DE CAJA JUSTIFICATIVO DE CREACIÓN VALE
          sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
          sSQL = sSQL & " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
          sSQL = sSQL & " VALUES ({0},'{1}','{2}','{3}',{4},{5},{6},'{7}',61,'H',1)"
          sSQL = sSQL & " ;SELECT scope_identity();"
          ' This second movement belongs to the voucher customer, uses the advance concept, the
          ' invoice series, document type 61 and DH 'H', and carries the positive amount.
          sSQL = String.Format(sSQL, iClienteNuevoVale, Now.Date, strCodigoAnticipo, SerieFacturas, Numero, intNumeroDeTienda, Replace(dACuentaACancelar, ",", "."), strDescripcionAnticipo)
          PosicionMovimientoCliente = Aplicacion.ExecuteScalar(oConn, sSQL, oTrans)

          sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
          ' The prefix computed above is reused, but Justificante is built from SerieFacturas and
          ' the new position.
          sSQL = String.Format(sSQL, IdMovimientoCliente & "-" & PosicionMovimientoCliente.ToString, "MC" & Left(SerieFacturas & "000", 3) & Right(Now.Date.Year, 2) & Right("00000000" & PosicionMovimientoCliente, 8), PosicionMovimientoCliente)
          Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
          If dttDiarioCaja IsNot Nothing Then
            ' Row 1 gets the voucher movement's id, so in the voucher case the cash-journal table
            ' needs at least two rows.
            dttDiarioCaja.Rows(1).Item("IdMovimientoCliente") = IdMovimientoCliente & "-" & PosicionMovimientoCliente
          End If
        End If
      End If

      '-----------------------------------------------
      oTrans.Commit()
      Aplicacion.CerrarConexion(oConn)
      Return True

    Catch ex
      ' The message is appended to any existing text together with the last SQL built, which shows
      ' the step that failed.
      sMensajeError &= " " & ex.Message & " sSQL= " & sSQL
      Try
        ' Rollback is wrapped so a failure there still lets the connection close and False be
        ' returned.
        oTrans.Rollback()
      Catch
      End Try
      Aplicacion.CerrarConexion(oConn)
      Return False

    End Try
    '-----------------------------------------------
    Return bRes
  End Function

End Class
