' Prints a points voucher, shifts DataTable and DataSet date columns between time zones, builds
' customer account codes, reads a store number from a company parameter, validates a card check
' digit and records the annulment of a document. ImprimirChequePuntos gathers one
' MovimientosPuntos row into a DataSet named "Vale", writes it to Vale.xml and passes it to
' DocumentoTicket or DocumentoInforme. Both AdjustDSTimeZone overloads compute one offset and
' apply it row by row through AdjustDateTimeValues. Several routines read shared state in
' Aplicacion, Venta.Cabecera, Venta.Cliente and General.Empresa, so a current sale header row must
' exist when they run.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports CynoRex.Helpers

Imports CynoRex.TPV.Net.Helpers.DAL.Tablas
Imports CynoRex.TPV.Net.Helpers.DAL.Documentos

Imports CynoRex.TPV.Net.Parametros

Imports TPVPaylinkClientLib.TicketTypes
Imports Microsoft.PointOfService
Imports CynoRex.TPV.Net.Helpers.Comm.PaylinkInterface

Namespace Helpers.DAL
  Partial Public Class Rutinas
    Public Shared Sub ImprimirChequePuntos(ByVal iChequePos As Integer, ByVal sDocumento As String, ByVal NumImpresiones As Integer, ByVal bOffline As Boolean)
      Try
        Dim drwRow As DataRow
        Dim dstDataSet As New DataSet("Vale")
        Dim dttDataTable As New DataTable
        Dim dttDatosPuntos As DataTable
        Dim Tickets As ArrayList
        Dim objDocumento As DocumentoTicket
        Dim objDocumentoInf As DocumentoInforme
        Dim StrFile As String
        Dim iWs As Integer

        ' The web service is used only when the call is online and the application is configured
        ' for it; iWs is 1 or 0 and acts as a Boolean below because Option Strict is off.
        iWs = If(bOffline OrElse (Not Aplicacion.blnUtilizarWS), 0, 1)
        ' Even with the web service on, points are read remotely only if the store row has
        ' OnlineActualizacionCliente set; otherwise the local database is queried.
        If iWs AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineActualizacionCliente") Then
          dttDatosPuntos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM MovimientosPuntos WHERE Posicion=" & iChequePos).Tables(0).Copy
        Else
          dttDatosPuntos = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE Posicion=" & iChequePos, False, True)
        End If

        ' If there is no movement at that position, nothing is built, written or printed. Only the
        ' first returned row is used afterwards.
        If dttDatosPuntos Is Nothing OrElse dttDatosPuntos.Rows.Count = 0 Then Exit Sub

        'Cargamos las clases necesarias para gestionar los vales.
        With dttDataTable
          .Columns.Add("FechaHoraOperacion", GetType(String))
          .Columns.Add("FechaOperacion", GetType(String))
          .Columns.Add("PosicionCinta", GetType(Long))
          .Columns.Add("HoraOperacion", GetType(String))
          .Columns.Add("ImporteValeDivisaOrigen", GetType(Double))
          .Columns.Add("ImporteValeDivisaOrigen1", GetType(Double))
          .Columns.Add("NumeroTicket", GetType(Long))
          .Columns.Add("NumeroRecibo", GetType(Long))
          .Columns.Add("TarjetaRegalo", GetType(String))
        End With

        ' The "General" table holds a single row carrying the current date and time formatted as
        ' strings, the points and their amount, and the document number.
        drwRow = dttDataTable.NewRow()
        'Preparamos el Ticket
        drwRow("TarjetaRegalo") = "X"
        drwRow("FechaHoraOperacion") = Format(Now, "dd/MM/yyyy HH:mm:ss")
        drwRow("FechaOperacion") = Format(Now, "dd/MM/yyyy")
        drwRow("HoraOperacion") = Format(Now, " HH:mm:ss")
        drwRow("ImporteValeDivisaOrigen") = dttDatosPuntos.Rows(0).Item("Puntos")
        drwRow("ImporteValeDivisaOrigen1") = dttDatosPuntos.Rows(0).Item("ImportePuntos")
        drwRow("NumeroTicket") = sDocumento
        dttDataTable.Rows.Add(drwRow)

        dttDataTable.TableName = "General"
        dstDataSet.Tables.Add(dttDataTable)
        ' The voucher DataSet combines the General row with company, store, till, seller and
        ' customer tables. The seller comes from the current sale header and the customer from the
        ' points movement.
        dstDataSet.Tables.Add(Tablas.Empresa())
        dstDataSet.Tables.Add(Tablas.Tienda(0))

        ' NombrePais is added only when the store has a country code. Quotes in the code are
        ' doubled before it is placed in the SQL literal.
        If Tablas.Tienda(0).Rows(0).Item("Pais") IsNot DBNull.Value Then
          dstDataSet.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
          dstDataSet.Tables("Tienda").Rows(0)("NombrePais") = _
              VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(Tablas.Tienda(0).Rows(0).Item("Pais"), "'", "''") & "'", True)
        End If


        dstDataSet.Tables.Add(Tablas.Caja(0, 0))
        dstDataSet.Tables.Add(Tablas.Vendedor(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")))
        dstDataSet.Tables.Add(Tablas.Cliente(dttDatosPuntos.Rows(0)("CodigoCliente")))

        Traducir(dstDataSet)
        ' The DataSet is saved with its schema before any printing, so Vale.xml is written even
        ' when printing is turned off.
        dstDataSet.WriteXml(Aplicacion.strDirectorioDatos & "Vale.xml", XmlWriteMode.WriteSchema)

        If Impresion.Vale.blnImprimir Then
          ' Ticket format writes the generated lines to the control tape file first and sends them
          ' to the printer only when the peripheral row is marked Activo.
          If Impresion.Vale.blnFormatoTicket Then
            objDocumento = New DocumentoTicket(Impresion.Vale.strFicheroDocumento)
            objDocumento.Generar(dstDataSet)
            Tickets = objDocumento.ArrayTicket
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, Tickets)
            If (Impresion.Vale.dttTPVPeriferico.Rows(0).Item("Activo")) Then objDocumento.Imprimir(NumImpresiones, Impresion.Vale.dttTPVPeriferico)
          Else
            ' Report format prints only if Generar succeeds. When printed reports are kept, a copy
            ' is exported first to a .rpt named from store, till, tape position, document name and
            ' document number, for example T3C2105_Vale_77.rpt.
            objDocumentoInf = New DocumentoInforme(Impresion.Vale.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Impresion.Vale.dttTPVPeriferico)
            objDocumentoInf.ActivarFormulasInforme()
            If objDocumentoInf.Generar(dstDataSet) Then
              If Impresion.Ticket.blnGuardarInformesImpresos Then
                StrFile = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & Venta.Cabecera.Rows(0).Item("PosicionCinta") & "_" & Impresion.Vale.strFicheroDocumentoImpreso & "_" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ".rpt"
                StrFile = Impresion.General.strDirectorioInformesImpresos & StrFile
                objDocumentoInf.ExportToRPT(StrFile)
              End If
              If (Impresion.Vale.dttTPVPeriferico.Rows(0).Item("Activo")) Then objDocumentoInf.Imprimir(NumImpresiones)
            End If
          End If
        End If
      Catch ex As Exception
        ' Any failure is shown to the user and logged at Informacion severity instead of
        ' propagating to the caller.
        XtraMessageBox.Show("ImprimirCheques : " & ex.Message, Aplicacion.CadenaTraducida("Generico", "Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Aplicacion.ErrorHandler("ImprimirCheques : " & ex.Message, Aplicacion.SeveridadError.Informacion)
      End Try
    End Sub

    ''' <summary>
    ''' Shifts every DateTime value in the table by the stored UTC offset minus the local one. A
    ''' table that is Nothing is returned as is.
    ''' </summary>
    Public Shared Function AdjustDSTimeZone(ByVal Originaldtt As DataTable) As DataTable
      If (Originaldtt Is Nothing) Then
        Return Originaldtt
      End If
      Dim Column As DataColumn
      Dim row As DataRow
      Dim strUTCDifference As String
      Dim NUTCDifference As Long
      Dim utcCurrent As DateTime
      Dim ts As TimeSpan
      Dim dif As Long
      Dim tsAdjust As TimeSpan
      Dim i As Integer
      Dim DateTimeColumnNumbers As Integer()
      Dim DateTimeColumnCount As Integer

      Try
        ' UTCDifference is read as a tick count. With a stored +2h (72000000000 ticks) and a local
        ' +1h offset, tsAdjust is +1h, so 10:00 becomes 11:00. A missing or unparsable property
        ' ends in the empty Catch and returns the table unchanged.
        strUTCDifference = Originaldtt.ExtendedProperties.Item("UTCDifference").ToString
        NUTCDifference = Long.Parse(strUTCDifference)
        utcCurrent = DateTime.Now
        ts = TimeZone.CurrentTimeZone.GetUtcOffset(utcCurrent)
        dif = ts.Ticks
        dif = NUTCDifference - dif
        tsAdjust = New TimeSpan(dif)
        ' Find all the DateTime columns
        With Originaldtt.Columns
          ' The array is sized to Count+1, which is enough for every column. Only the first
          ' DateTimeColumnCount entries are filled and read.
          ReDim DateTimeColumnNumbers(.Count)
          DateTimeColumnCount = 0
          For i = 0 To .Count - 1
            Column = .Item(i)
            If Column.DataType Is GetType(DateTime) Then
              DateTimeColumnNumbers(DateTimeColumnCount) = i
              DateTimeColumnCount = 1 + DateTimeColumnCount
            End If
          Next
        End With

        For Each row In Originaldtt.Rows
          Select Case row.RowState
            ' Unchanged rows are accepted after adjustment so the shift does not mark them as
            ' modified. Added and Modified rows keep their pending state.
            Case DataRowState.Unchanged
              row = AdjustDateTimeValues(row, _
                                  DateTimeColumnNumbers, _
                                  DateTimeColumnCount, tsAdjust)
              row.AcceptChanges()
            Case DataRowState.Added
              row = AdjustDateTimeValues(row, _
                                  DateTimeColumnNumbers, _
                                  DateTimeColumnCount, tsAdjust)
            Case DataRowState.Modified
              row = AdjustDateTimeValues(row, _
                                  DateTimeColumnNumbers, _
                                  DateTimeColumnCount, tsAdjust)
            ' A Deleted row's values cannot be written, so it is restored, adjusted, accepted and
            ' then deleted again, which leaves it marked Deleted.
            Case DataRowState.Deleted
              row.RejectChanges()
              row = AdjustDateTimeValues(row, _
                                  DateTimeColumnNumbers, _
                                  DateTimeColumnCount, tsAdjust)
              row.AcceptChanges()
              row.Delete()
            Case Else
              ' Any other row state aborts the loop. The exception is swallowed below, leaving
              ' rows processed so far already shifted.
              Throw New ApplicationException("You must add a case statement that handles the new version of the dataset.")
          End Select
        Next
      Catch ex As Exception
      End Try
      Return Originaldtt
    End Function

    ''' <summary>
    ''' Same shift as the DataTable overload, applied to every table in the set. The offset comes
    ''' from the DataSet's own UTCDifference property, and the DateTime columns are found again for
    ''' each table.
    ''' </summary>
    Public Shared Function AdjustDSTimeZone(ByVal OriginalDataSet As DataSet) As DataSet
      Dim Column As DataColumn
      Dim row As DataRow
      Dim strUTCDifference As String
      Dim NUTCDifference As Long
      Dim utcCurrent As DateTime
      Dim ts As TimeSpan
      Dim dif As Long
      Dim tsAdjust As TimeSpan
      Dim i As Integer
      Dim daTable As DataTable

      Dim DateTimeColumnNumbers As Integer()
      Dim DateTimeColumnCount As Integer


      Try
        ' A DataSet that is Nothing, or one without UTCDifference, fails here inside the Try and
        ' is returned unchanged.
        strUTCDifference = OriginalDataSet.ExtendedProperties.Item("UTCDifference").ToString
        NUTCDifference = Long.Parse(strUTCDifference)
        utcCurrent = DateTime.Now
        ts = TimeZone.CurrentTimeZone.GetUtcOffset(utcCurrent)
        dif = ts.Ticks
        dif = NUTCDifference - dif
        tsAdjust = New TimeSpan(dif)

        For Each daTable In OriginalDataSet.Tables
          ' Find all the DateTime columns
          With daTable.Columns
            ReDim DateTimeColumnNumbers(.Count)
            DateTimeColumnCount = 0
            For i = 0 To .Count - 1
              Column = .Item(i)
              If Column.DataType Is GetType(DateTime) Then
                DateTimeColumnNumbers(DateTimeColumnCount) = i
                DateTimeColumnCount = 1 + DateTimeColumnCount
              End If
            Next
          End With

          For Each row In daTable.Rows
            Select Case row.RowState
              Case DataRowState.Unchanged
                row = AdjustDateTimeValues(row, _
                                    DateTimeColumnNumbers, _
                                    DateTimeColumnCount, tsAdjust)
                row.AcceptChanges()
              Case DataRowState.Added
                row = AdjustDateTimeValues(row, _
                                    DateTimeColumnNumbers, _
                                    DateTimeColumnCount, tsAdjust)
              Case DataRowState.Modified
                row = AdjustDateTimeValues(row, _
                                    DateTimeColumnNumbers, _
                                    DateTimeColumnCount, tsAdjust)
              Case DataRowState.Deleted
                row.RejectChanges()
                row = AdjustDateTimeValues(row, _
                                    DateTimeColumnNumbers, _
                                    DateTimeColumnCount, tsAdjust)
                row.AcceptChanges()
                row.Delete()
              Case Else
                Throw New ApplicationException("You must add a case statement that handles the new version of the dataset.")
            End Select
          Next
        Next
      Catch ex As Exception
      End Try

      Return OriginalDataSet
    End Function

    ''' <summary>
    ''' Adds the timespan to each listed column of the row in place and returns the same row object.
    ''' Only the first columnCount entries of ColumnNumbers are read.
    ''' </summary>
    Public Shared Function AdjustDateTimeValues(ByVal row As DataRow, ByVal ColumnNumbers() As Integer, _
       ByVal columnCount As Integer, ByVal timespan As TimeSpan) As DataRow

      Dim i As Integer

      ' Loop though each column and change datetime values
      For i = 0 To columnCount - 1
        Dim columnNumber As Integer
        Dim newtime As DateTime

        Try
          columnNumber = ColumnNumbers(i)
          ' DirectCast on a DBNull cell throws InvalidCastException, which is caught so null dates
          ' are skipped. Any other exception reaches the caller.
          Dim oldTime As DateTime = DirectCast(row.Item(columnNumber), DateTime)
          newtime = oldTime.Add(timespan)
          row.Item(columnNumber) = newtime
        Catch exceptcast As InvalidCastException
        End Try
      Next

      Return row
    End Function
    ''' <summary>
    ''' Calcula una cuenta contable para los clientes
    ''' </summary>
    Public Shared Function ObtenerCuentaContable(ByVal lCodigo As Long) As String
      ' The store number is used as extra prefix text only when the automatic account option
      ' includes the store code.
      Dim strCuentaComp As String = CStr(Aplicacion.intNumeroDeTienda)
      Dim strResult As String = ""

      Try
        Dim lLongCuenta As Long = General.Empresa.dttEmpresa.Rows(0).Item("LongitudMaxCliente")
        Dim strPrefijo As String = Trim(General.Empresa.dttEmpresa.Rows(0).Item("PrefijoCuentaCliente"))
        Dim strCodigo As String = CStr(lCodigo)
        ' An empty prefix, or any exception such as missing company values, leaves the result as
        ' an empty string.
        If strPrefijo.Length > 0 Then
          If Clientes.Formulario.blnCuentaContableAutomaticaUsarCodTienda Then
            'Incluye el codigo de tienda en el prefijo
            strPrefijo = strPrefijo & strCuentaComp
            ' The prefix length is taken out of the maximum so that prefix plus code fills it. For
            ' a maximum of 10, prefix "43" and store 5, the prefix is "435", leaving 7 positions,
            ' and code 123 gives "4350000123".
            lLongCuenta = lLongCuenta - strPrefijo.Length()
            If lLongCuenta < 1 Then
              'Hay mas prefijos que longitud
              strResult = Mid(strPrefijo, 1, General.Empresa.dttEmpresa.Rows(0).Item("LongitudMaxCliente"))
            ElseIf strCodigo.Length > lLongCuenta Then
              ' Codes longer than the space left keep only their rightmost digits. With 7
              ' positions, code 123456789 starts at character 3 and yields "3456789".
              strResult = strPrefijo & Mid(strCodigo, CInt(strCodigo.Length - lLongCuenta + 1))
            Else
              strResult = strPrefijo & strCodigo.PadLeft(lLongCuenta, "0"c)
            End If
          Else
            lLongCuenta = lLongCuenta - strPrefijo.Length()
            If strCodigo.Length > lLongCuenta Then
              strResult = strPrefijo & Mid(strCodigo, CInt(strCodigo.Length - lLongCuenta + 1))
            Else
              strResult = strPrefijo & strCodigo.PadLeft(lLongCuenta, "0"c)
            End If
          End If
        End If
      Catch ex As Exception

      End Try
      Return strResult
    End Function

    ''' <summary>
    ''' Devuelve número de tienda del parámetro exportación pedidos
    ''' </summary>
    Public Shared Function ObtenerNumeroTiendaParametroEmpresa() As Integer
      Dim strSQL As String = "SELECT CASE WHEN Valor IS NULL THEN '' ELSE Valor END FROM EmpresaParametros WHERE Seccion='Compras' AND Clave='ExportacionPedidoCodigoEmpresa'"
      Dim strvalor As String = VGSQL.ExecuteSQLScalar(strSQL, True)
      Dim intResult As Integer = Aplicacion.intNumeroDeTienda
      ' Without a value, the current store number is returned.
      If (Not strvalor Is Nothing) AndAlso strvalor.Length > 0 Then
        If IsNumeric(strvalor) Then
          intResult = Convert.ToInt32(strvalor)
        Else
          ' For a value that is not fully numeric, only its leading digits are kept. "12AB" stops
          ' at index 2 and gives 12. A value with no leading digit leaves the store number.
          Dim i As Integer
          For i = 0 To Len(strvalor)
            If Not IsNumeric(strvalor.Substring(i, 1)) Then
              strvalor = strvalor.Substring(0, i)
              ' se acaba el bucle
              Exit For
            End If
          Next
          If IsNumeric(strvalor) Then
            intResult = Convert.ToInt32(strvalor)
          End If
        End If
      End If
      Return (intResult)
    End Function

    Public Shared Function ComprobarDigitoControl(ByVal sTarjeta As String) As Boolean
      Dim Control, i, a As Integer
      If Especiales.Fidelizacion.blnComprobarDigitoControl Then
        If Not Especiales.Fidelizacion.blnIgnorarDigitoControl Then
          ' The check runs only when checking is enabled, not ignored, and the configured card
          ' length is 13. Every other combination accepts the card.
          If LectorTarjetas.Fidelizacion.intLongTarjeta = 13 Then
            ' The last character of the card is the check digit that is compared with the computed
            ' one.
            a = CInt(Mid(sTarjeta, sTarjeta.Length)) ' Comparalo con la tarjeta
            'Calculo del digito control
            For i = 1 To 12
              If i Mod 2 = 0 Then
                Control = Control + CDbl(Mid(sTarjeta, i, 1)) * 3
              Else
                Control = Control + CDbl(Mid(sTarjeta, i, 1))
              End If
            Next
            ' When the remainder is 0, 10 minus it is 10, so the digit is reduced to 0. For
            ' example, a sum of 90 expects check digit 0.
            If 10 - (Control Mod 10) > 9 Then
              i = 10 - (Control Mod 10) - 10
            Else
              i = 10 - (Control Mod 10)
            End If
            If a = i Then
              Return True
            Else
              ' A mismatch shows a warning naming the card before returning False.
              XtraMessageBox.Show("Tarjeta " & sTarjeta & " errónea", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
              Return False
            End If
          Else
            Return True
          End If
        Else
          Return True
        End If
      Else
        Return True
      End If
    End Function

    Public Shared Sub AnularDocumentoFacturado(ByVal sTipoDoc As String, ByVal lNumDoc As Long, ByVal sSerie As String)
      Dim Vendedor As Integer
      Try
        ' The seller is the last seller on the sale header, or the sale's Vendedor row when that
        ' value is 0. If the lookup fails, the header value is used as is.
        Vendedor = IIf(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") = 0, Venta.Vendedor.Rows(0).Item("Vendedor"), Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"))
      Catch ex As Exception
        Vendedor = Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")
      End Try

      Dim strSQL As String
      strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
      strSQL &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
      strSQL &= " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
      ' The operation date is rendered with ToString and converted with SQL Server style 103,
      ' which reads it as day/month/year.
      strSQL &= " VALUES (" & Venta.Cabecera.Rows(0).Item("NumeroDeTienda") & "," & Venta.Cabecera.Rows(0).Item("NumeroDeCaja") & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0).Item("FechaOperacion").ToString() & "',103),"
      strSQL &= lNumDoc & ","
      ' The concept is the translated "Anulacion" in upper case, plus "Ticket" for TK or "Factura"
      ' for any other type, plus " printed: " and the document number.
      If sTipoDoc = "TK" Then
        strSQL &= "N'" & Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Ticket", False) & " printed: " & lNumDoc & "',"
      Else
        strSQL &= "N'" & Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Factura", False) & " printed: " & lNumDoc & "',"
      End If
      ' The cash journal row uses the usual payment method, type 'C', amount 0, situation 'P',
      ' printed 1, cancelled 0 and not yet sent to central.
      strSQL &= "N'" & FormasDePago.Configuracion.strFormaDePagoHabitual & "','C',0,"

      strSQL &= "'P'," & Vendedor & ",N'" & Replace(sTipoDoc, "'", "''") & "',"
      strSQL &= Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",'" & Aplicacion.strDivisa & "',"
      strSQL &= Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ","

      strSQL &= "N'" & Replace(sSerie, "'", "''") & "',1,0,"
      strSQL &= Venta.Cabecera.Rows(0).Item("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0).Item("FormatoDocumento") & "',0)"
      VGSQL.ExecuteSQL(strSQL, False, True)

      ' A matching statistics row is written with zero quantity, tax and amounts and situation
      ' 'T'. It runs as a separate statement after the cash journal insert.
      strSQL = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja, CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, Vendedor, "
      strSQL &= " PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia, Situacion, Divisa, Impreso,Comensales) "
      strSQL &= " VALUES (CONVERT(Datetime,'" & Venta.Cabecera.Rows(0).Item("FechaOperacion").ToString() & "',103)," & Venta.Cabecera.Rows(0).Item("NumeroDeTienda") & "," & Venta.Cabecera.Rows(0).Item("NumeroDeCaja") & ","
      strSQL &= Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & "," & lNumDoc & ",N'" & Replace(sSerie, "'", "''") & "',N'" & Replace(sTipoDoc, "'", "''") & "',0," & Vendedor & ",0,0,0,0,0,'T',"
      strSQL &= "'" & Aplicacion.strDivisa & "',1,1)"
      VGSQL.ExecuteSQL(strSQL, False, True)


    End Sub
  End Class
End Namespace
