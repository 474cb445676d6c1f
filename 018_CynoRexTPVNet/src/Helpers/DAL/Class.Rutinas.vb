' Builds the cash-count declaration of one Z closing and prints it. GenerarImpresionDeclaracion
' runs a long sequence of DiarioCaja, Estadisticas, Auditoria and TpvDesgloseMonetario queries,
' shapes each result into a DataTable with a fixed TableName and adds it to one DataSet. Shared
' settings decide the scope of every query: per seller, per store and till, or per store when
' tills are unified. A web service replaces the local database only for per-seller closings with
' online DiarioCaja. Sales statistics are tied to the Z through a per-terminal scratch table,
' which is dropped, recreated and filled before the Estadisticas queries join to it. The finished
' DataSet is translated, written to XML and rendered as a control-tape ticket or as a report, with
' an optional preview and SMS summary.
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.General.Configuracion
Imports CynoRex.TPV.Net.Parametros.TPVPeriferico
Imports CynoRex.TPV.Net.Parametros.TipoDePago
Imports CynoRex.TPV.Net.Parametros.Impresion
Imports CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja
Imports CynoRex.TPV.Net.Parametros.ArqueoDeCaja
Imports VGJass
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.DAL
Imports System.Web.Services.Protocols
Imports System.ServiceProcess
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Timers
Imports System.Threading
Imports VGStats.Helpers.IO
Imports VGStats.Helpers.XMLIO
Imports VGStats.Helpers.Strings

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Gathers every figure of one Z closing into the ArqueoDeCajaDeclaracion dataset, writes
        ''' it to XML, prints it as a ticket or a report, and can send an SMS summary. drDiario must
        ''' supply CodigoZ, Vendedor, Tienda, Caja, Fecha and PosicionCinta. Errors are logged
        ''' through GuardarError and are not raised to the caller.
        ''' </summary>
        Public Shared Function GenerarImpresionDeclaracion(ByVal drDiario As DataRow, Optional ByVal blnZDesasistida As Boolean = False) As Boolean

            ' The DataSet name becomes the root element of the XML written near the end. Each
            ' table added below appears there under the TableName set just before it is added.
            Dim dsDeclaracion As New DataSet("ArqueoDeCajaDeclaracion")

            ' Built by hand rather than queried, this table becomes "General". It receives exactly
            ' one row, which is filled field by field below.
            Dim dttCinta As DataTable = New DataTable
            Dim dttDeclaracionDiario As DataTable
            Dim drLinea As DataRow
            ' Starting at Nothing is what lets the Is Nothing test after a failed web-service read
            ' choose the local fallback.
            Dim dttCintaDeclaracion As DataTable = Nothing
            Dim dttDetalleConceptoFormaPago As DataTable = New DataTable
            Dim dttCierreDia As DataTable
            Dim dttDevoluciones As DataTable
            ' Built by hand, this table becomes "IngresosYPagos". It holds a single row, and the
            ' family section later overwrites that row's sales totals.
            Dim dttIngresosPagos As DataTable = New DataTable
            Dim dttAnulacionesDetalle As DataTable
            Dim dttAnulacionesTotales As DataTable
            Dim dttDesgloseIva As DataTable
            Dim dttNumeracionDocumentos As DataTable = New DataTable
            Dim dttOperacionesVendedores As DataTable = New DataTable
            Dim dttDescuentosPromociones As DataTable = New DataTable
            Dim dttOperacionesFamilias As DataTable = New DataTable
            Dim dttDesglose As DataTable = New DataTable
            ' This starts as an empty table with no columns. When the scale conditions further
            ' down are not met it is added unchanged, so the dataset always contains a
            ' "RxNoLeidos" table.
            Dim dttRxNoLeidos As DataTable = New DataTable
            Dim dttOperacionesVendedoresTC As DataTable = New DataTable

            ' This stays Nothing only if the web-service read fails, and the IIf that builds
            ' ImporteSalidaMasInicios tests for that.
            Dim dttDiario As DataTable = Nothing
            Dim dttTemp As DataTable
            ' This stays Nothing when a web-service error other than a lock occurs. Every later
            ' use checks for Nothing first.
            Dim dttCierre As DataTable = Nothing


            ' The report viewer is declared here but only created in the report branch, when a
            ' preview is wanted.
            Dim frmVisorInforme As VisorInforme

            Dim strNombreTablaTemporal As String

            Dim intZ As Integer
            ' This assignment runs before the Try. A missing CodigoZ column or a value that does
            ' not convert to Integer is therefore thrown to the caller instead of being logged
            ' through GuardarError.
            intZ = drDiario("CodigoZ")
            ' The Catch logs strSQL, so it starts empty to give a defined text if the first query
            ' fails before any assignment.
            Dim strSQL As String = ""
            Dim strSQLTemp As String
            Dim strCadena As String
            Dim dblImporteTotalVentas As Double
            Dim strFP() As String
            Dim strDesglose() As String
            Dim intCantidad, intTemp, intTemp2 As Integer
            Dim dblTemp2 As Double
            Dim dblImporte As Double
            Dim intIndice, intPosicion As Integer
            Dim drTemp As DataRow

            ' When the Catch runs, the function ends without reaching a Return and yields the
            ' Boolean default False. True is returned only after every section, the printing and
            ' the SMS step have finished.
            Try
                ' In per-seller mode every filter is the seller alone. Otherwise the filters are
                ' store and till, or store only when blnUnificarArqueo joins all tills. These
                ' first three queries filter by till even when tills are unified.
                If blnArquearPorVendedor Then
                    ' CD rows hold the declared amount per payment method in ImporteZ. Vendedor,
                    ' Tienda and Caja are inserted without quotes, so they must be numeric values.
                    strSQL = "SELECT * FROM DiarioCaja WHERE Vendedor={0} AND CodigoZ={1} AND ConceptoId='{2}'"
                    strSQL = String.Format(strSQL, drDiario("Vendedor"), intZ, "CD")
                Else
                    strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CodigoZ={2} AND ConceptoId='{3}'"
                    strSQL = String.Format(strSQL, drDiario("Tienda"), drDiario("Caja"), intZ, "CD")
                End If

                ' Only a per-seller closing with online DiarioCaja reads through the web service.
                ' Every other combination reads the local database. The same three-part test
                ' guards each query below and must stay identical, or one section will read a
                ' different source than the rest.
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
                dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    ' A failed web-service read is ignored here, and an empty or missing result
                    ' falls back to the local database. This is the only query with that fallback.
                    ' Later web-service failures reach the outer handler.
                    Try
                        ' Copy detaches the table from the DataSet the service returned. A
                        ' DataTable that already belongs to another DataSet cannot be added to
                        ' dsDeclaracion.
                        dttCintaDeclaracion = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy()
                        ' Only dttCintaDeclaracion, dttCierre and dttDiario pass through
                        ' AdjustDSTimeZone. The later web-service tables are used as the service
                        ' returns them.
                        AdjustDSTimeZone(dttCintaDeclaracion)
                    Catch ex As Exception
                    End Try
                    If dttCintaDeclaracion Is Nothing OrElse dttCintaDeclaracion.Rows.Count = 0 Then
                        dttCintaDeclaracion = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                    End If
                Else
                    dttCintaDeclaracion = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                If blnArquearPorVendedor Then


                    ' These are the Z's own Ticket=0 rows whose Concepto ends in "(Z)", apart from
                    ' declaration, surplus, deficit and opening. They are printed as
                    ' SalidaDeFondos.
                    strSQL = "SELECT * FROM DiarioCaja WHERE Vendedor={0} AND CodigoZ={1} AND Ticket=0 AND Concepto LIKE '%(Z)' AND "
                    strSQL &= " ConceptoId<>'CD' AND ConceptoId<>'SU' AND ConceptoId<>'DE' AND ConceptoId<>'ID'"
                    strSQL = String.Format(strSQL, drDiario("Vendedor"), intZ)
                Else
                    strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CodigoZ={2} AND Ticket=0 AND Concepto LIKE '%(Z)' AND "
                    strSQL &= " ConceptoId<>'CD' AND ConceptoId<>'SU' AND ConceptoId<>'DE' AND ConceptoId<>'ID'"
                    strSQL = String.Format(strSQL, drDiario("Tienda"), drDiario("Caja"), intZ)
                End If

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
               dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    ' If a web-service error message contains "lock", the read is retried once.
                    ' Any other error leaves dttCierre as Nothing, which the code below treats as
                    ' "no fund withdrawals".
                    Try
                        dttCierre = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy()
                        AdjustDSTimeZone(dttCierre)
                    Catch ex As Exception
                        ' InStr returns 0 when the text is absent, so only lock errors are
                        ' retried. The retry is not inside any Try, so a second failure escapes to
                        ' the outer Catch and ends the whole function.
                        If InStr(ex.Message, "lock") > 0 Then
                            dttCierre = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy()
                            AdjustDSTimeZone(dttCierre)
                        End If
                    End Try
                Else
                    dttCierre = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                If blnArquearPorVendedor Then
                    ' The opening rows are found by the exact second of drDiario("Fecha"), not by
                    ' CodigoZ. Styles 103 and 108 give dd/mm/yyyy and hh:mi:ss, matching the two
                    ' Format strings.
                    strSQL = "SELECT * FROM DiarioCaja WHERE Vendedor={0} AND CONVERT(nvarchar,fecha,103)='{1}' AND CONVERT(nvarchar,fecha,108)='{2}' AND ConceptoId='{3}'"
                    ' The "/" in these patterns is the current culture's date separator. The text
                    ' therefore equals SQL Server style 103 only under a culture whose separator
                    ' is "/".
                    strSQL = String.Format(strSQL, drDiario("Vendedor"), Format(drDiario("Fecha"), "dd/MM/yyyy"), Format(drDiario("Fecha"), "HH:mm:ss"), "ID")
                Else
                    strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CONVERT(nvarchar,fecha,103)='{2}' AND CONVERT(nvarchar,fecha,108)='{3}' AND ConceptoId='{4}'"
                    strSQL = String.Format(strSQL, drDiario("Tienda"), drDiario("Caja"), Format(drDiario("Fecha"), "dd/MM/yyyy"), Format(drDiario("Fecha"), "HH:mm:ss"), "ID")
                End If

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
              dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    ' This read has neither a fallback nor its own Try. A web-service failure here
                    ' goes straight to the outer handler.
                    dttDiario = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy()
                    AdjustDSTimeZone(dttDiario)
                Else
                    dttDiario = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                ' General holds a single row with the Z header: dates, tape positions, declared
                ' and withdrawn totals, and the counters filled below.
                With dttCinta
                    ' The date columns are String, so the dataset carries text that is already
                    ' formatted rather than DateTime values.
                    .Columns.Add("FechaHoraOperacion", GetType(String))
                    .Columns.Add("FechaOperacion", GetType(String))
                    ' Tape positions are Long. PosicionCinta and PosicionCintaDeclaracion both
                    ' receive the Z's own position.
                    .Columns.Add("PosicionCinta", GetType(Long))
                    .Columns.Add("PosicionCintaDeclaracion", GetType(Long))
                    .Columns.Add("PosicionCintaSalida", GetType(Long))
                    .Columns.Add("HoraOperacion", GetType(String))
                    ' ImporteTotalDeclaracion and ImporteTotalSalida are in strDivisa. The Divisa1
                    ' columns hold the same amounts multiplied by the factor from strDivisa to
                    ' strDivisa1.
                    .Columns.Add("ImporteTotalDeclaracion", GetType(Double))
                    .Columns.Add("ImporteTotalDeclaracionDivisa1", GetType(Double))
                    .Columns.Add("ImporteTotalSalida", GetType(Double))
                    .Columns.Add("ImporteSalidaMasInicios", GetType(Double))
                    .Columns.Add("ImporteTotalSalidaDivisa1", GetType(Double))
                    .Columns.Add("Operacion", GetType(String))
                    .Columns.Add("Z", GetType(Integer))
                    ' TotalOperaciones and TotalAnulaciones are set to 0 here. Only the per-seller
                    ' statistics branch near the end replaces them.
                    .Columns.Add("TotalOperaciones", GetType(Integer))
                    .Columns.Add("TotalAnulaciones", GetType(Integer))
                    .Columns.Add("AperturaCajon", GetType(Integer))
                    .Columns.Add("TicketMedio", GetType(Double))
                    .Columns.Add("OperacionesCliente", GetType(Integer))
                    ' Comensales is a Double column, but it is filled from the Integer intTemp
                    ' that TicketMedio returns.
                    .Columns.Add("Comensales", GetType(Double))
                End With

                'Obtenemos la fecha y hora de la cinta (Posicion Z) para incluirla en la declaracion,
                'asi como posiciones en la cinta pasada y la posterior
                drLinea = dttCinta.NewRow
                ' These three text fields all come from the single Fecha value of drDiario, so
                ' date, time and combined text always agree.
                drLinea("FechaHoraOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss")
                drLinea("FechaOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy")
                ' The format string starts with a space, so the stored hour has a leading space,
                ' for example " 21:05:00".
                drLinea("HoraOperacion") = Format(drDiario("Fecha"), " HH:mm:ss")
                drLinea("PosicionCinta") = drDiario("PosicionCinta")
                ' The declaration is printed at the Z's own tape position, so both position
                ' columns receive the same value.
                drLinea("PosicionCintaDeclaracion") = drDiario("PosicionCinta")
                ' This is the total declared over all CD rows, including payment methods hidden
                ' from DeclaracionDiario.
                drLinea("ImporteTotalDeclaracion") = dttCintaDeclaracion.Compute("SUM(ImporteZ)", "")
                ' Compute returns DBNull when dttCintaDeclaracion has no rows. An empty
                ' declaration becomes 0 here, so the currency multiplication below starts from a
                ' number.
                If IsDBNull(drLinea("ImporteTotalDeclaracion")) Then drLinea("ImporteTotalDeclaracion") = 0
                ' Example: a declared total of 200 with a factor of 0.5 gives 100 in the second
                ' currency.
                drLinea("ImporteTotalDeclaracionDivisa1") = drLinea("ImporteTotalDeclaracion") * FactorCambioDeDivisa( _
                 strDivisa, strDivisa1)
                If Not dttCierre Is Nothing AndAlso dttCierre.Rows.Count > 0 Then
                    ' The first withdrawal row gives the exit tape position. Without withdrawals,
                    ' the Z's own position and zero amounts are used.
                    drLinea("PosicionCintaSalida") = dttCierre.Rows(0)("PosicionCinta")
                    ' Withdrawals sum the Importe column, whereas the declaration and the opening
                    ' amounts sum ImporteZ.
                    drLinea("ImporteTotalSalida") = dttCierre.Compute("SUM(Importe)", "")
                    drLinea("ImporteTotalSalidaDivisa1") = drLinea("ImporteTotalSalida") * FactorCambioDeDivisa( _
                    strDivisa, strDivisa1)
                Else
                    drLinea("PosicionCintaSalida") = drDiario("PosicionCinta")
                    drLinea("ImporteTotalSalida") = 0
                    drLinea("ImporteTotalSalidaDivisa1") = 0
                End If
                ' Operacion is the fixed text "Z" for this kind of printout.
                drLinea("Operacion") = "Z"
                drLinea("Z") = intZ
                drLinea("TotalOperaciones") = 0
                drLinea("TotalAnulaciones") = 0
                ' The amount taken out, plus the opening amount found for the same timestamp. With
                ' no opening rows the addition is 0.
                drLinea("ImporteSalidaMasInicios") = drLinea("ImporteTotalSalida") + IIf(Not dttDiario Is Nothing AndAlso dttDiario.Rows.Count > 0, dttDiario.Compute("SUM(ImporteZ)", ""), 0)

                ' With tills unified, till 0 is passed. The averages are read back from dblTemp2,
                ' intCantidad and intTemp.
                TicketMedio(IIf(blnUnificarArqueo,
                                0, drDiario("Caja")), intZ, 0, "", "", intTemp2, dblTemp2, intCantidad, intTemp)

                drLinea("TicketMedio") = dblTemp2
                drLinea("OperacionesCliente") = intCantidad
                drLinea("Comensales") = intTemp

                strCadena = ""
                If blnArquearPorVendedor Then
                    ' The trailing " -" anchors the seller number. Seller 5 matches "5 - ..." but
                    ' not "15 - ..." or "55 - ...".
                    strCadena = "Tabla='CAJON' AND UsuarioTelviZa like '" & drDiario("Vendedor") & " -%' " & _
                           " AND Codigo='Z: " & intZ & "'"
                Else
                    If blnUnificarArqueo = False Then
                        ' Example: store 1, till 2 and Z 12 give CampoClave='T1C2' and Codigo='Z:
                        ' 12'.
                        strCadena = "Tabla='CAJON' AND CampoClave='T" & drDiario("Tienda") & "C" & drDiario("Caja") & "' " & _
                             "AND Codigo='Z: " & intZ & "'"
                    Else
                        ' Unified mode counts drawer openings of every till of the store for this
                        ' Z.
                        strCadena = "Tabla='CAJON' AND CampoClave like 'T" & drDiario("Tienda") & "C%' " & _
                             "AND Codigo='Z: " & intZ & "'"
                    End If
                End If

                ' Codigo is compared with the exact text "Z: <n>". In unified mode the pattern
                ' 'T1C%' matches T1C1 and T1C2 but not T11C1, because the C directly follows the
                ' store number.
                dttTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM Auditoria WHERE " & strCadena, False, True)
                ' The drawer-opening figure is the number of matching audit rows. No column of
                ' those rows is read.
                drLinea("AperturaCajon") = dttTemp.Rows.Count

                ' NewRow only creates a detached row. It joins the table here, after every column
                ' has been set, so the table has exactly one row.
                dttCinta.Rows.Add(drLinea)

                dttCinta.TableName = "General"
                ' A DataTable can belong to only one DataSet, and here dttCinta becomes part of
                ' dsDeclaracion.
                dsDeclaracion.Tables.Add(dttCinta)
                '-----------------------------------------------------------

                dsDeclaracion.Tables.Add(Tablas.Empresa)
                ' The company, store, till and seller tables are added as Tablas returns them,
                ' with whatever names they already carry.
                dsDeclaracion.Tables.Add(Tablas.Tienda(0))
                dsDeclaracion.Tables.Add(Tablas.Caja(0, 0))
                ' The seller row comes from drDiario whichever scope mode is active, so it is
                ' present in store-and-till closings too.
                dsDeclaracion.Tables.Add(Tablas.Vendedor(drDiario("Vendedor")))

                ' Only payment methods of the POS that are not in strOcultar get a row. strOcultar
                ' is inserted as it stands inside NOT IN, so it must be a comma-separated list of
                ' SQL values. Amounts found later for any other method are skipped because
                ' SearchByKey returns a negative position for them.
                strSQLTemp = "SELECT FormaDePago, DocumentoDePago FROM FormasDePago WHERE EsDeTPV=1 "
                If CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strOcultar.Length > 0 Then strSQLTemp &= " AND FormaDePago NOT IN ( " & _
                   CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strOcultar & ")"

                ' Sorting by DocumentoDePago sets the printed order of methods and the row
                ' positions that SearchByKey returns below.
                strSQLTemp &= " ORDER BY DocumentoDePago "
                dttDeclaracionDiario = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)

                With dttDeclaracionDiario
                    ' These columns are added to the query result after it is loaded, so they
                    ' start as DBNull until the loop sets them.
                    .Columns.Add("SaldoInicial", GetType(Double))
                    .Columns.Add("Cobros", GetType(Double))
                    .Columns.Add("Pagos", GetType(Double))
                    .Columns.Add("SaldoCaja", GetType(Double))
                    .Columns.Add("Declaracion", GetType(Double))
                    ' The exchange factor is looked up once per method, with its code and
                    ' strDivisa as arguments, and is stored for the layouts.
                    .Columns.Add("FactorCambioDeDivisa", GetType(Double))
                    ' Every amount starts at 0 so that the += and the arithmetic below never meet
                    ' DBNull when a method had no movement.
                    For intIndice = 0 To dttDeclaracionDiario.Rows.Count - 1
                        .Rows(intIndice)("SaldoInicial") = 0
                        .Rows(intIndice)("Cobros") = 0
                        .Rows(intIndice)("Pagos") = 0
                        .Rows(intIndice)("SaldoCaja") = 0
                        .Rows(intIndice)("Declaracion") = 0
                        .Rows(intIndice)("FactorCambioDeDivisa") = FactorCambioDeDivisa( _
                         .Rows(intIndice)("FormaDePago"), strDivisa)
                    Next
                End With
                ' The table is named now but only added to the dataset after receipts, payments,
                ' balances and declarations are filled in.
                dttDeclaracionDiario.TableName = "DeclaracionDiario"
                'SALDO INICIAL DIARIO
                strSQL = "SELECT FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END As Importe FROM DiarioCaja WHERE CodigoZ={0} AND " & _
                  " ConceptoId='ID' AND "

                ' Unlike dttDiario, which finds opening rows by timestamp, this query finds the
                ' Z's ID rows by CodigoZ. Null ImporteZ values become 0 in SQL.
                If blnArquearPorVendedor Then
                    ' The seller is concatenated directly. The later Format call then finds no {1}
                    ' or {2} in the text and ignores those arguments.
                    strSQL &= "   (DiarioCaja.Vendedor = " & drDiario("Vendedor") & ")"
                Else
                    If Not blnUnificarArqueo Then
                        strSQL &= " (DiarioCaja.Caja = {2}) AND "
                    End If
                    strSQL &= " (DiarioCaja.Tienda = {1}) "
                End If

                ' In this template {0} is the Z, {1} the store and {2} the till, unlike most later
                ' templates, where {0} is the store.
                strSQL = String.Format(strSQL, intZ, drDiario("Tienda"), drDiario("Caja"))


                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
             dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttTemp = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy()
                Else
                    dttTemp = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                For intIndice = 0 To dttTemp.Rows.Count - 1
                    intPosicion = TelviZa.Helpers.DataTable.SearchByKey( _
                     dttDeclaracionDiario, "FormaDePago", dttTemp.Rows(intIndice)("FormaDePago"))
                    If intPosicion >= 0 Then
                        ' Each row is rounded before it is added. For example, with 2 decimals two
                        ' rows of 10.004 give 10.00 + 10.00 = 20.00.
                        drTemp = dttDeclaracionDiario.Rows(intPosicion)
                        ' Opening amounts accumulate, so several ID rows of one method add up.
                        ' Cobros and Pagos are assigned instead, because their queries are already
                        ' grouped by FormaDePago.
                        drTemp("SaldoInicial") += Math.Round(dttTemp.Rows(intIndice)("Importe"), _
                         CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    End If
                Next

                ' strSQL2 receives the finished query, while strSQL keeps the %Campo% and
                ' %CobroOPago% markers so that the same template serves both receipts and
                ' payments.
                Dim strSQL2 As String
                'TOTAL COBROS DIARIO
                strSQL = "SELECT FormaDePago, CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS %Campo% "

                ' Ticket>0 leaves out the Ticket=0 rows used for the opening, the closing and fund
                ' withdrawals.
                strSQL &= "FROM DiarioCaja  WHERE CobroOPago = '%CobroOPago%' AND CodigoZ={0} AND Ticket>0 AND "

                If blnArquearPorVendedor Then
                    strSQL &= "   Vendedor = " & drDiario("Vendedor")
                Else
                    If Not blnUnificarArqueo Then strSQL &= " Caja = {2} AND "
                    strSQL &= " Tienda = {1} "
                End If
                strSQL &= " GROUP BY FormaDePago "

                ' The % markers are not format items, so they survive String.Format and are
                ' replaced afterwards.
                strSQL = String.Format(strSQL, intZ, drDiario("Tienda"), drDiario("Caja"))

                strSQL2 = Replace(strSQL, "%Campo%", "Cobros")
                strSQL2 = Replace(strSQL2, "%CobroOPago%", "C")

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
             dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttTemp = WS.Obtener(iOfficeClienteID, strSQL2).Tables(0).Copy()
                Else
                    dttTemp = VGSQL.ExecuteSQL2DT(strSQL2, False, True)
                End If

                ' Cobros is assigned rather than added, because the grouped query returns at most
                ' one row per payment method.
                For intIndice = 0 To dttTemp.Rows.Count - 1
                    intPosicion = TelviZa.Helpers.DataTable.SearchByKey( _
                     dttDeclaracionDiario, "FormaDePago", dttTemp.Rows(intIndice)("FormaDePago"))
                    If intPosicion >= 0 Then
                        dttDeclaracionDiario.Rows(intPosicion)("Cobros") = Math.Round(dttTemp.Rows(intIndice)("Cobros"), _
                         CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    End If
                Next

                'Total Pagos diario
                strSQL2 = Replace(strSQL, "%Campo%", "Pagos")
                ' Because strSQL still holds the markers, the payment query is derived from the
                ' same text with Pagos and 'P' substituted.
                strSQL2 = Replace(strSQL2, "%CobroOPago%", "P")

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
          dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttTemp = WS.Obtener(iOfficeClienteID, strSQL2).Tables(0).Copy()
                Else
                    dttTemp = VGSQL.ExecuteSQL2DT(strSQL2, False, True)
                End If

                For intIndice = 0 To dttTemp.Rows.Count - 1
                    intPosicion = TelviZa.Helpers.DataTable.SearchByKey( _
                     dttDeclaracionDiario, "FormaDePago", dttTemp.Rows(intIndice)("FormaDePago"))
                    If intPosicion >= 0 Then
                        dttDeclaracionDiario.Rows(intPosicion)("Pagos") = Math.Round(dttTemp.Rows(intIndice)("Pagos"), _
                         CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    End If
                Next

                With dttDeclaracionDiario
                    ' This loop runs only after opening, receipts and payments have all been set,
                    ' since SaldoCaja combines all three.
                    For intIndice = 0 To .Rows.Count - 1
                        ' Example: opening 100.00 + receipts 250.50 - payments 30.00 gives a till
                        ' balance of 320.50.
                        .Rows(intIndice)("SaldoCaja") = Math.Round(.Rows(intIndice)("SaldoInicial") + _
                         .Rows(intIndice)("Cobros") - .Rows(intIndice)("Pagos"), _
                         CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    Next
                End With

                ' Each declared CD row is copied to the row of its payment method. If two CD rows
                ' share a method, the later one wins. CD rows for methods that are hidden or not
                ' of the POS are dropped here, although they still count in
                ' ImporteTotalDeclaracion.
                For intIndice = 0 To dttCintaDeclaracion.Rows.Count - 1
                    ' A plain nested scan finds the row with the same method. Exit For stops at
                    ' the first match in DeclaracionDiario.
                    For intIndice2 As Integer = 0 To dttDeclaracionDiario.Rows.Count - 1
                        If dttCintaDeclaracion.Rows(intIndice)("FormaDePago") = _
                        dttDeclaracionDiario.Rows(intIndice2)("FormaDePago") Then
                            ' The declared amount is copied as it stands, without the rounding
                            ' that SaldoInicial, Cobros and Pagos receive.
                            dttDeclaracionDiario.Rows( _
                              intIndice2)("Declaracion") = dttCintaDeclaracion.Rows(intIndice)("ImporteZ")
                            Exit For
                        End If
                    Next
                Next intIndice
                ' From here on DeclaracionDiario belongs to dsDeclaracion and is no longer
                ' modified.
                dsDeclaracion.Tables.Add(dttDeclaracionDiario)


                ' These message boxes are modal and appear whenever blnMostrarMensajesError is
                ' set, in unattended closings too. Each one stops the process until it is closed.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                      = True Then MsgBox(" Grabadas para la impresion las tablas principales")


                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                     = True Then MsgBox("dttDetalleConceptoFormaPago")

                'dttDetalleConceptoFormaPago y Ingresos-Pagos
                strSQLTemp = "SELECT DiarioCaja.ConceptoId, CASE WHEN ConceptosCuentas.Descripcion IS NULL THEN '' ELSE ConceptosCuentas.Descripcion END AS DescripcionConcepto, "
                strSQLTemp &= " DiarioCaja.FormaDePago, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago "
                strSQLTemp &= " FROM DiarioCaja "
                strSQLTemp &= " LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
                strSQLTemp &= " LEFT OUTER JOIN ConceptosCuentas ON DiarioCaja.ConceptoId = ConceptosCuentas.IdConcepto "
                strSQLTemp &= " WHERE "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= "  Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1}"
                End If
                strSQLTemp &= " AND Ticket<>0 "
                ' A GROUP BY with no aggregate turns each result row into one distinct pair of
                ' concept and payment method. Opening, declaration, surplus, deficit and X rows
                ' are left out.
                strSQLTemp &= " AND ConceptoId NOT IN ('CD','ID','X','SU','DE') AND (CodigoZ={2}) "
                strSQLTemp &= " GROUP BY DiarioCaja.ConceptoId,ConceptosCuentas.Descripcion, "
                strSQLTemp &= " DiarioCaja.FormaDePago,FormasDePago.DocumentoDePago "
                strSQLTemp &= " ORDER BY DiarioCaja.ConceptoId, DiarioCaja.FormaDePago "

                ' In this template {0} is the store, {1} the till and {2} the Z.
                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttDetalleConceptoFormaPago = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttDetalleConceptoFormaPago = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If


                With dttDetalleConceptoFormaPago
                    .Columns.Add("Cuenta", GetType(Double))
                    .Columns.Add("ImporteCobro", GetType(Double))
                    .Columns.Add("ImportePago", GetType(Double))
                    .Columns("Cuenta").ReadOnly = False
                    .Columns("ImporteCobro").ReadOnly = False
                    .Columns("ImportePago").ReadOnly = False
                End With

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
           dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttTemp = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttTemp = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                    = True Then MsgBox("Cobros y pagos")

                Dim strSQLTempCobros As String
                Dim strSQLTempPagos As String
                Dim strSQLImporteCobro As String
                Dim sSQLImportePago As String
                'COBROS//PAGOS
                strSQLTempCobros = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
                strSQLTempCobros &= " FROM DiarioCaja "
                strSQLTempCobros &= " WHERE "
                If blnArquearPorVendedor Then
                    strSQLTempCobros &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTempCobros &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTempCobros &= " AND Caja={1} "
                End If
                ' Ticket<>0 leaves out the Z's own opening, closing and withdrawal rows, which are
                ' stored with Ticket=0.
                strSQLTempCobros &= " AND Ticket<>0 "
                ' In these templates {2} and {3} are the payment method and concept of the current
                ' row and {4} is the Z. Elsewhere {2} is the Z.
                strSQLTempCobros &= " AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='C' AND (CodigoZ={4}) "
                ' The pair is fixed in the WHERE clause, so the grouped query returns at most one
                ' row, and Rows(0) is the only row read.
                strSQLTempCobros &= " GROUP BY ConceptoId, FormaDePago"

                strSQLTempPagos = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
                strSQLTempPagos &= " FROM DiarioCaja "
                strSQLTempPagos &= " WHERE "
                If blnArquearPorVendedor Then
                    strSQLTempPagos &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTempPagos &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTempPagos &= " AND Caja={1}  "
                End If
                strSQLTempPagos &= " AND Ticket<>0 "
                strSQLTempPagos &= " AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='P' AND (CodigoZ={4}) "
                strSQLTempPagos &= " GROUP BY ConceptoId, FormaDePago"

                ' Two queries run per pair, one for receipts and one for payments. Cuenta is the
                ' sum of both counts; for example, 3 receipts and 1 payment give 4. Amounts stay 0
                ' when a side has no rows.
                For intIndice = 0 To dttDetalleConceptoFormaPago.Rows.Count - 1
                    ' Zeros are set before each lookup. A pair with receipts but no payments, or
                    ' the reverse, keeps 0 on the empty side.
                    dttDetalleConceptoFormaPago.Rows(intIndice)("Cuenta") = 0
                    dttDetalleConceptoFormaPago.Rows(intIndice)("ImporteCobro") = 0
                    dttDetalleConceptoFormaPago.Rows(intIndice)("ImportePago") = 0
                    ' %Importe% becomes the Importe column before String.Format fills the
                    ' placeholders, so SUM reads DiarioCaja.Importe.
                    strSQLImporteCobro = Replace(strSQLTempCobros, "%Importe%", "Importe")
                    strSQLImporteCobro = String.Format(strSQLImporteCobro, drDiario("Tienda"), _
                      drDiario("Caja"), dttDetalleConceptoFormaPago.Rows(intIndice)("FormaDePago"), _
                      dttDetalleConceptoFormaPago.Rows(intIndice)("ConceptoId"), intZ)
                    If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
              dttTienda.Rows(0)("OnlineDiarioCaja") Then
                        dttTemp = WS.Obtener(iOfficeClienteID, strSQLImporteCobro).Tables(0).Copy()
                    Else
                        dttTemp = VGSQL.ExecuteSQL2DT(strSQLImporteCobro, False, True)
                    End If

                    If Not dttTemp Is Nothing AndAlso dttTemp.Rows.Count > 0 Then
                        dttDetalleConceptoFormaPago.Rows(intIndice)("Cuenta") = dttTemp.Rows(0)("Cuenta")
                        dttDetalleConceptoFormaPago.Rows(intIndice)("ImporteCobro") = dttTemp.Rows(0)("Importe")
                    End If
                    sSQLImportePago = Replace(strSQLTempPagos, "%Importe%", "Importe")
                    sSQLImportePago = String.Format(sSQLImportePago, drDiario("Tienda"), drDiario("Caja"), _
                      dttDetalleConceptoFormaPago.Rows(intIndice)("FormaDePago"), _
                      dttDetalleConceptoFormaPago.Rows(intIndice)("ConceptoId"), intZ)

                    If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
             dttTienda.Rows(0)("OnlineDiarioCaja") Then
                        dttTemp = WS.Obtener(iOfficeClienteID, sSQLImportePago).Tables(0).Copy()
                    Else
                        dttTemp = VGSQL.ExecuteSQL2DT(sSQLImportePago, False, True)
                    End If

                    If Not dttTemp Is Nothing AndAlso dttTemp.Rows.Count > 0 Then
                        ' The payment count is added to the receipt count already stored in
                        ' Cuenta, while ImportePago is simply assigned.
                        dttDetalleConceptoFormaPago.Rows(intIndice)("Cuenta") += dttTemp.Rows(0)("Cuenta")
                        dttDetalleConceptoFormaPago.Rows(intIndice)("ImportePago") = dttTemp.Rows(0)("Importe")
                    End If

                Next intIndice

                dttDetalleConceptoFormaPago.TableName = "DetalleConceptoFormaDePago"
                dsDeclaracion.Tables.Add(dttDetalleConceptoFormaPago)

                'cierredia
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                 = True Then MsgBox("CierreDia")

                ' CierreDia lists the CD rows again, now with descriptions and honouring
                ' blnUnificarArqueo. Methods hidden from DeclaracionDiario still appear here.
                strSQLTemp = "SELECT DiarioCaja.ConceptoId, CASE WHEN ConceptosCuentas.Descripcion IS NULL THEN '' ELSE ConceptosCuentas.Descripcion END AS DescripcionConcepto, "
                strSQLTemp &= " DiarioCaja.FormaDePago, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DescripcionFormaDePago, ImporteZ AS Importe "
                strSQLTemp &= " FROM DiarioCaja "
                strSQLTemp &= " LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
                strSQLTemp &= " LEFT OUTER JOIN ConceptosCuentas ON DiarioCaja.ConceptoId = ConceptosCuentas.IdConcepto "
                strSQLTemp &= " WHERE  "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1}   "
                End If
                ' Only declaration rows are selected, and every one is listed separately with its
                ' ImporteZ under the name Importe.
                strSQLTemp &= " AND ConceptoId='CD' AND (CodigoZ={2})"
                strSQLTemp &= " ORDER BY DiarioCaja.ConceptoId, DiarioCaja.FormaDePago "

                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
                dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttCierreDia = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttCierreDia = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttCierreDia.TableName = "CierreDia"
                dsDeclaracion.Tables.Add(dttCierreDia)

                'devoluciones
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                 = True Then MsgBox("Devoluciones")

                ' Each return is a separate journal row, not a grouped total. The layout receives
                ' one line per negative ticket row.
                strSQLTemp = "SELECT DiarioCaja.Concepto as Concepto, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago, Importe "
                strSQLTemp &= " FROM DiarioCaja "
                strSQLTemp &= " LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
                strSQLTemp &= " WHERE "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1}  "
                End If
                ' Returns are ticket rows with a negative amount.
                strSQLTemp &= " AND ConceptoId='TK' AND Importe<0 AND (CodigoZ={2}) "
                ' The rows are ordered by the Concepto text, not by date or ticket number.
                strSQLTemp &= " ORDER BY  DiarioCaja.Concepto "

                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
           dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttDevoluciones = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttDevoluciones = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttDevoluciones.TableName = "Devoluciones"
                dsDeclaracion.Tables.Add(dttDevoluciones)

                'Ingresos y pagos/////////////////////////////////////////////////
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                = True Then MsgBox("Ingresos y Pagos")

                With dttIngresosPagos
                    .Columns.Add("ImporteIngresos", GetType(Double))
                    .Columns.Add("ImportePagos", GetType(Double))
                    .Columns.Add("ImporteVentaNeto", GetType(Double))
                    .Columns.Add("ImporteVentaImpuestos", GetType(Double))
                    .Columns.Add("ImporteVentaTotal", GetType(Double))
                    .Columns("ImporteIngresos").ReadOnly = False
                    .Columns("ImportePagos").ReadOnly = False
                    .Columns("ImporteVentaNeto").ReadOnly = False
                    .Columns("ImporteVentaImpuestos").ReadOnly = False
                    .Columns("ImporteVentaTotal").ReadOnly = False

                    ' The deficit and surplus columns are added after the ReadOnly settings and
                    ' are both reset to 0 before the summing loop.
                    .Columns.Add("ImporteDeficit", GetType(Double))
                    .Columns.Add("ImporteSuperavit", GetType(Double))

                End With
                ' drLinea is reused for the new table. The General row it pointed to before has
                ' already been added to dttCinta.
                drLinea = dttIngresosPagos.NewRow
                ' The sales totals start at 0 and are overwritten once the family breakdown has
                ' been read.
                drLinea("ImporteVentaNeto") = 0
                drLinea("ImporteVentaImpuestos") = 0
                drLinea("ImporteVentaTotal") = 0

                'Ingresos
                strSQLTemp = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Ingresos FROM DiarioCaja WHERE CobroOPago='C' "
                ' The CASE turns a NULL sum over no rows into 0. Ticket<>0 also admits negative
                ' ticket numbers, which the Cobros query, with Ticket>0, leaves out. The trailing
                ' AND of the previous line joins the scope filter, so each branch starts without
                ' AND.
                strSQLTemp &= "AND Ticket<>0"
                strSQLTemp &= " AND ConceptoId<>'SU' AND  "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1} "
                End If
                strSQLTemp &= " AND ConceptoId<>'X' AND (CodigoZ={2}) "
                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
               dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    drLinea("ImporteIngresos") = WS.ObtenerValor(iOfficeClienteID, strSQLTemp)
                Else
                    drLinea("ImporteIngresos") = VGSQL.ExecuteSQLScalar(strSQLTemp, True)
                End If
                'Pagos
                strSQLTemp = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Pagos FROM DiarioCaja "
                ' Payments exclude SF, X and deficit rows.
                strSQLTemp &= " WHERE CobroOPago='P' AND ConceptoID <>'SF' AND ConceptoId<>'X'"
                ' The scope branches below each start with AND, unlike the Ingresos query, because
                ' this text does not end in AND.
                strSQLTemp &= "AND Ticket<>0"
                strSQLTemp &= " AND ConceptoId <>'DE' "

                If blnArquearPorVendedor Then
                    strSQLTemp &= "  AND Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " AND Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1} "
                End If
                strSQLTemp &= " AND (CodigoZ={2})"
                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
            dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    drLinea("ImportePagos") = WS.ObtenerValor(iOfficeClienteID, strSQLTemp)
                Else
                    drLinea("ImportePagos") = VGSQL.ExecuteSQLScalar(strSQLTemp, True)
                End If
                ' Para informacion despues del cierre
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                  = True Then MsgBox("Deficit Superavit")

                ' Both values start at 0 because the loop below only adds to them, and nothing is
                ' added when fewer than two rows come back.
                drLinea("ImporteSuperavit") = 0
                drLinea("ImporteDeficit") = 0
                ' In this template {0} is the Z, {1} the store and {2} the till.
                strSQLTemp = "SELECT * FROM DiarioCaja WHERE  CodigoZ={0} AND "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " Tienda={1} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={2}  "
                End If
                strSQLTemp &= " AND ConceptoID IN ('CD','SU','DE') "
                strSQLTemp = String.Format(strSQLTemp, intZ, drDiario("Tienda"), drDiario("Caja"))
                ' This query, the drawer-opening audit query and the banknote queries always run
                ' against the local database, whatever the web-service setting.
                dttTemp = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                ' Surplus and deficit are added only when at least two CD/SU/DE rows come back. A
                ' single matching row leaves both amounts at 0.
                If Not dttTemp Is Nothing AndAlso dttTemp.Rows.Count > 1 Then
                    ' CD rows count only toward the row-count test. Only SU and DE rows contribute
                    ' amounts.
                    For intIndice = 0 To dttTemp.Rows.Count - 1
                        If dttTemp.Rows(intIndice)("ConceptoId") = "SU" Then
                            drLinea("ImporteSuperavit") += dttTemp.Rows(intIndice)("Importe")
                        End If
                        If dttTemp.Rows(intIndice)("ConceptoId") = "DE" Then
                            drLinea("ImporteDeficit") += dttTemp.Rows(intIndice)("Importe")
                        End If
                    Next intIndice
                End If

                ' The single IngresosYPagos row is added now. Its sales columns are set later
                ' through dttIngresosPagos.Rows(0).
                dttIngresosPagos.Rows.Add(drLinea)

                dttIngresosPagos.TableName = "IngresosYPagos"
                dsDeclaracion.Tables.Add(dttIngresosPagos)

                '/////////////////////////////////////////////////////////////////
                'Estadisticas
                strNombreTablaTemporal = "TmpImpresionEstadisticasT" & intNumeroDeTienda & "C" & intNumeroDeCaja
                ' A DROP of a table that does not exist fails on the first run. Ignoring that
                ' error lets the CREATE below proceed.
                Try
                    strSQLTemp = "DROP TABLE " & strNombreTablaTemporal
                    If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                        WS.EjecutarQuery(iOfficeClienteID, strSQLTemp)
                    Else
                        VGSQL.ExecuteSQL(strSQLTemp, False, False)
                    End If
                Catch ex As Exception
                End Try

                ' The CREATE error is ignored as well, so a table left over from an earlier run is
                ' reused. Because the DROP runs first, the table is normally empty before the
                ' INSERT.
                Try
                    ' The columns mirror the join key that every Estadisticas query below uses:
                    ' ticket, store, till, document type, series and year.
                    strSQLTemp = "CREATE TABLE " & strNombreTablaTemporal & " (Ticket int, Tienda int, Caja int, ConceptoId nvarchar(4),Serie nvarchar(3),Año int)"
                    If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
                    dttTienda.Rows(0)("OnlineDiarioCaja") Then
                        WS.EjecutarQuery(iOfficeClienteID, strSQLTemp)
                    Else
                        VGSQL.ExecuteSQL(strSQLTemp, False, False)
                    End If
                Catch ex As Exception
                End Try

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
               = True Then MsgBox("TmpImpresionEstadisticas1")

                ' The table holds one row per TK or FC document of this Z and scope. The key is
                ' ticket, store, till, document type, series and the year of the date, so the same
                ' number in another year or series is not matched. Every Estadisticas query below
                ' joins to it to restrict statistics lines to this closing.
                strSQLTemp = "INSERT INTO " & strNombreTablaTemporal & " (Ticket, Tienda, Caja, ConceptoId,Serie,Año)"
                strSQLTemp &= " (SELECT Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha) As Año "
                strSQLTemp &= " FROM DiarioCaja"
                strSQLTemp &= " WHERE ConceptoId IN ('TK', 'FC') AND "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= "  Tienda = {0}  "
                    If Not blnUnificarArqueo Then
                        strSQLTemp &= " AND Caja = {1}  "
                    End If
                End If
                strSQLTemp &= " AND (CodigoZ = {2}) "
                ' DiarioCaja can hold several rows per document. Grouping stores each document
                ' once, so the joins below do not repeat statistics lines.
                strSQLTemp &= " GROUP BY Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha))"


                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), drDiario("Caja"), intZ)

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
                   dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    WS.EjecutarQuery(iOfficeClienteID, strSQLTemp)
                Else
                    VGSQL.ExecuteSQL(strSQLTemp, False, True)
                End If

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
               = True Then MsgBox("TmpImpresionEstadisticas2")


                ' Net is ImporteFactura and taxes are VAT plus recargo de equivalencia. Cuenta is
                ' the summed quantity. Families without a description row still appear, with a
                ' null description.
                strSQLTemp = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteVentaNeto," & _
                         "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteVentaImpuestos," & _
                         "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe," & _
                         "Estadisticas.Familia, FamiliasDeArticulos.Descripcion AS DescripcionFamilia," & _
                        "SUM(Estadisticas.Cantidad) AS Cuenta "
                ' An inner join keeps only statistics lines whose document is in the scratch
                ' table, which limits them to this Z and scope.
                strSQLTemp &= " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporal
                strSQLTemp &= " ON " & strNombreTablaTemporal & ".Ticket = Estadisticas.NumeroDeFactura AND " & _
                 strNombreTablaTemporal & ".Tienda = Estadisticas.NumeroDeTienda AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Caja = Estadisticas.NumeroDeCaja And "
                strSQLTemp &= strNombreTablaTemporal & ".ConceptoId = Estadisticas.TipoDocumento And "
                strSQLTemp &= strNombreTablaTemporal & ".Serie = Estadisticas.Serie And " & strNombreTablaTemporal & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
                ' The outer join keeps families that have no row in FamiliasDeArticulos.
                strSQLTemp &= " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "
                strSQLTemp &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
                ' The families are ordered from the largest net sale down, and that is the order
                ' the layout receives.
                strSQLTemp &= " GROUP BY Estadisticas.Familia, FamiliasDeArticulos.Descripcion " & _
                    " ORDER BY ImporteVentaNeto DESC"

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
             = True Then MsgBox("OperacionesFamilias")


                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
           dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttOperacionesFamilias = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttOperacionesFamilias = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttOperacionesFamilias.TableName = "OperacionesFamilias"
                dsDeclaracion.Tables.Add(dttOperacionesFamilias)
                ' The sales totals of IngresosYPagos come from the family breakdown. They are 0
                ' when nothing was sold.
                If (Not dttOperacionesFamilias Is Nothing AndAlso dttOperacionesFamilias.Rows.Count > 0) Then
                    ' These sums come from the family table, so IngresosYPagos sales include both
                    ' TK and FC documents.
                    dttIngresosPagos.Rows(0)("ImporteVentaNeto") = dttOperacionesFamilias.Compute("SUM(ImporteVentaNeto)", "")
                    dttIngresosPagos.Rows(0)("ImporteVentaImpuestos") = dttOperacionesFamilias.Compute("SUM(ImporteVentaImpuestos)", "")
                    dttIngresosPagos.Rows(0)("ImporteVentaTotal") = dttOperacionesFamilias.Compute("SUM(Importe)", "")
                Else
                    dttIngresosPagos.Rows(0)("ImporteVentaNeto") = 0
                    dttIngresosPagos.Rows(0)("ImporteVentaImpuestos") = 0
                    dttIngresosPagos.Rows(0)("ImporteVentaTotal") = 0
                End If

                ' The value is read back through the dataset by table name. That is the same row
                ' dttIngresosPagos holds.
                dblImporteTotalVentas = CDbl(dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteVentaTotal"))
                With dttOperacionesFamilias
                    ' This column is added after the query result is loaded and is filled by the
                    ' loop that follows.
                    .Columns.Add("PorcentajeSobreVentas", GetType(Double))
                    For intIndice = 0 To .Rows.Count - 1
                        ' The share is the family total over all sales. For example, 500 out of
                        ' 2000 gives 25. A zero total gives 0 instead of dividing by zero.
                        If dblImporteTotalVentas = 0 Then
                            .Rows(intIndice)("PorcentajeSobreVentas") = 0
                        Else
                            .Rows(intIndice)("PorcentajeSobreVentas") = Math.Round(100 / dblImporteTotalVentas * .Rows(intIndice)("Importe"), _
                             CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        End If
                    Next
                End With


                'Anulaciones
                'Detalle
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("AnulacionesDetalle")

                ' Each voided statistics line is listed with its ticket, article, quantity and
                ' amount including VAT and recargo.
                strSQLTemp = "SELECT Estadisticas.NumeroDeFactura as Ticket, Estadisticas.CodigoDeArticulo as Articulo," & _
                    " Estadisticas.Cantidad as Cantidad, (Estadisticas.ImporteFactura+Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) as Importe "
                strSQLTemp &= " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporal
                strSQLTemp &= " ON " & strNombreTablaTemporal & ".Ticket = Estadisticas.NumeroDeFactura AND " & _
                 strNombreTablaTemporal & ".Tienda = Estadisticas.NumeroDeTienda AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Caja = Estadisticas.NumeroDeCaja And "
                strSQLTemp &= strNombreTablaTemporal & ".ConceptoId = Estadisticas.TipoDocumento And "
                strSQLTemp &= strNombreTablaTemporal & ".Serie = Estadisticas.Serie And " & strNombreTablaTemporal & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
                ' A negative quantity marks a voided line. Its amount includes taxes.
                strSQLTemp &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND Estadisticas.Cantidad<0"
                ' Ordering by FechaFactura lists the voided lines in the order their documents
                ' were dated.
                strSQLTemp &= " ORDER BY Estadisticas.FechaFactura"

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
        dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttAnulacionesDetalle = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttAnulacionesDetalle = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)

                End If

                dttAnulacionesDetalle.TableName = "AnulacionesDetalle"
                dsDeclaracion.Tables.Add(dttAnulacionesDetalle) ' el valor de los productos anulados con iva incluido

                'Total
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("AnulacionesTotal")

                ' The aggregates have no GROUP BY, so one row always comes back, with 0 from the
                ' CASE when there are no voided lines.
                strSQLTemp = "SELECT CASE WHEN SUM(Estadisticas.Cantidad) IS NULL THEN 0 ELSE SUM(Estadisticas.Cantidad) END AS Cantidad, " & _
                 " CASE WHEN SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe"
                strSQLTemp &= " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporal
                strSQLTemp &= " ON " & strNombreTablaTemporal & ".Ticket = Estadisticas.NumeroDeFactura AND " & _
                 strNombreTablaTemporal & ".Tienda = Estadisticas.NumeroDeTienda AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Caja = Estadisticas.NumeroDeCaja And "
                strSQLTemp &= strNombreTablaTemporal & ".ConceptoId = Estadisticas.TipoDocumento And "
                strSQLTemp &= strNombreTablaTemporal & ".Serie = Estadisticas.Serie And " & strNombreTablaTemporal & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
                strSQLTemp &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) " & _
                    " AND Estadisticas.Cantidad<0 "
                strSQLTemp &= " ORDER BY Importe DESC"

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
            dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttAnulacionesTotales = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttAnulacionesTotales = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttAnulacionesTotales.TableName = "AnulacionesTotal"
                dsDeclaracion.Tables.Add(dttAnulacionesTotales)

                'Importes del desglose por IVA.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("Agrupacion por iva")


                ' The VAT breakdown gives one row per TipoIva and PorcentajeIva pair, with base,
                ' taxes and total for each.
                strSQLTemp = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteBase," & _
                         "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteImpuestos," & _
                         "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteTotal," & _
                         "Estadisticas.TipoIva, Estadisticas.PorcentajeIva "
                strSQLTemp &= " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporal
                strSQLTemp &= " ON " & strNombreTablaTemporal & ".Ticket = Estadisticas.NumeroDeFactura AND " & _
                 strNombreTablaTemporal & ".Tienda = Estadisticas.NumeroDeTienda AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Caja = Estadisticas.NumeroDeCaja And "
                strSQLTemp &= strNombreTablaTemporal & ".ConceptoId = Estadisticas.TipoDocumento And "
                strSQLTemp &= strNombreTablaTemporal & ".Serie = Estadisticas.Serie And " & strNombreTablaTemporal & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
                strSQLTemp &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
                strSQLTemp &= " GROUP BY Estadisticas.TipoIva, Estadisticas.PorcentajeIva "
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
           dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttDesgloseIva = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttDesgloseIva = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttDesgloseIva.TableName = "DesgloseIva"
                dsDeclaracion.Tables.Add(dttDesgloseIva)

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("NumeracionDocumentos")

                'Números de documento de inicio del día.
                'Números de documento de final del día.

                strSQLTemp = "SELECT ('T' + cast(Tienda as nvarchar(10)) + 'C' + cast(Caja as nvarchar(10))) AS Origen, ConceptoId as Concepto, CASE WHEN MIN(Ticket) IS NULL THEN 0 ELSE MIN(Ticket) END AS NumeroInicial, CASE WHEN MAX(Ticket) IS NULL THEN 0 ELSE MAX(Ticket) END AS NumeroFinal "
                strSQLTemp &= " FROM DiarioCaja WHERE ConceptoId IN ('TK', 'FC') AND "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= " Tienda={0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja={1} "
                End If
                strSQLTemp &= " AND (CodigoZ={2}) "
                ' Grouping by store, till and concept gives separate ranges for TK and FC, and in
                ' unified mode for each till.
                strSQLTemp &= " GROUP BY Tienda,Caja,ConceptoId"

                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttNumeracionDocumentos = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttNumeracionDocumentos = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                dttNumeracionDocumentos.TableName = "NumeracionDocumentos"
                dsDeclaracion.Tables.Add(dttNumeracionDocumentos)

                ' N y % de operaciones por Vendedor./////////////////////////////////////////////////////

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("OperacionesVendedores")

                ' The seller is taken from the statistics line, not from the cash journal, so
                ' every seller who sold in a document of this Z is listed.
                strSQLTemp = "SELECT Estadisticas.Vendedor as Vendedor,Nombre"
                ' This join matches the statistics lines to the journal directly, using the same
                ' key fields as the scratch table, without going through it.
                strSQLTemp &= " FROM Estadisticas INNER JOIN DiarioCaja ON DiarioCaja.Ticket=Estadisticas.NumeroDeFactura "
                strSQLTemp &= " AND DiarioCaja.ConceptoId = Estadisticas.TipoDocumento AND DiarioCaja.Serie = Estadisticas.Serie"
                strSQLTemp &= " AND DATEPART(year,DiarioCaja.Fecha) = DATEPART(year,Estadisticas.FechaFactura) AND DiarioCaja.Caja=Estadisticas.NumeroDeCaja"
                strSQLTemp &= " AND DiarioCaja.Tienda=Estadisticas.NumeroDeTienda"
                ' The left join keeps sellers who have no row in Vendedores, with a null Nombre.
                strSQLTemp &= " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
                strSQLTemp &= " WHERE  "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  Estadisticas.Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= "  DiarioCaja.Tienda = {0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " And Caja = {1} "
                End If
                strSQLTemp &= " AND Ticket <> 0  And (CodigoZ = {2})"
                ' Grouping gives one row per seller. The counts and amounts are added as columns
                ' below.
                strSQLTemp &= " GROUP BY Estadisticas.Vendedor,Nombre"

                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttOperacionesVendedores = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttOperacionesVendedores = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If
                dttOperacionesVendedores.TableName = "OperacionesVendedores"
                With dttOperacionesVendedores
                    .Columns.Add("Operaciones", GetType(Integer))
                    .Columns.Add("TotalAnulaciones", GetType(Integer))
                    .Columns.Add("ImporteTotal", GetType(Double))
                    .Columns.Add("ImporteTotalConIva", GetType(Double))

                    ' Zero defaults keep the report from showing blanks when per-seller statistics
                    ' are not computed.
                    For intIndice = 0 To .Rows.Count - 1
                        .Rows(intIndice)("Operaciones") = 0
                        .Rows(intIndice)("TotalAnulaciones") = 0
                        .Rows(intIndice)("ImporteTotal") = 0
                        .Rows(intIndice)("ImporteTotalConIva") = 0
                    Next
                End With

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
          = True Then MsgBox("OperacionesVendedoresTC")

                ' These combinations come from the journal's own seller, store and till, whereas
                ' OperacionesVendedores takes the seller from the statistics lines.
                strSQLTemp = "SELECT DiarioCaja.Vendedor as Vendedor,Vendedores.Nombre as Nombre,DiarioCaja.Tienda as Tienda, Caja,"
                strSQLTemp &= " Tiendas.Nombre as NombreTienda"
                strSQLTemp &= " FROM DiarioCaja "
                strSQLTemp &= " LEFT JOIN Vendedores ON DiarioCaja.Vendedor = Vendedores.Vendedor"
                strSQLTemp &= " LEFT JOIN Tiendas ON DiarioCaja.Tienda = Tiendas.NumeroDeTienda"
                strSQLTemp &= " WHERE   "
                If blnArquearPorVendedor Then
                    strSQLTemp &= "  DiarioCaja.Vendedor = " & drDiario("Vendedor")
                Else
                    strSQLTemp &= "  DiarioCaja.Tienda = {0} "
                    If Not blnUnificarArqueo Then strSQLTemp &= " And Caja = {1} "
                End If
                strSQLTemp &= "  AND Ticket <> 0  And CodigoZ = {2}"
                ' Grouping gives one row per seller, store and till, so one seller can appear once
                ' for each till used.
                strSQLTemp &= " GROUP BY DiarioCaja.Vendedor,Vendedores.Nombre,DiarioCaja.Tienda,Caja,Tiendas.Nombre"
                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)
                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttOperacionesVendedoresTC = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttOperacionesVendedoresTC = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If
                dttOperacionesVendedoresTC.TableName = "OperacionesVendedoresTC"
                With dttOperacionesVendedoresTC
                    .Columns.Add("Operaciones", GetType(Integer))
                    .Columns.Add("TotalAnulaciones", GetType(Integer))
                    .Columns.Add("ImporteTotal", GetType(Double))
                    .Columns.Add("ImporteTotalConIva", GetType(Double))

                    For intIndice = 0 To .Rows.Count - 1
                        .Rows(intIndice)("Operaciones") = 0
                        .Rows(intIndice)("TotalAnulaciones") = 0
                        .Rows(intIndice)("ImporteTotal") = 0
                        .Rows(intIndice)("ImporteTotalConIva") = 0
                    Next
                End With

                ' When this flag is off, both seller tables keep their 0 defaults and the General
                ' totals stay at 0.
                If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirEstadisticaxVendedor Then
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Temp")

                    ' Total is the net amount and TotalConIva is net plus VAT only. Recargo de
                    ' equivalencia is left out here, unlike in the family and VAT sections. Rows
                    ' are per document, so the counts below are documents, not lines.
                    strSQLTemp = "SELECT NumeroDeTienda as Tienda,NumeroDeCaja as Caja,FechaFactura as Fecha,NumeroDeFactura as Ticket," & _
                    " Estadisticas.Vendedor as Vendedor,SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS Total, SUM(CASE WHEN ImporteIva IS NULL THEN 0 ELSE ImporteIva END)+ SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS TotalConIva"
                    ' Grouping DiarioCaja in t1 collapses journal rows that share ticket, type,
                    ' series, Z, date and seller, so each such set joins its statistics lines
                    ' once.
                    strSQLTemp &= " FROM Estadisticas INNER JOIN (SELECT ConceptoId,Tienda,Caja,Ticket,Serie ,CodigoZ,Fecha,Vendedor"
                    strSQLTemp &= "        FROM DiarioCaja GROUP BY Tienda,Caja,Ticket,ConceptoId,Serie,CodigoZ,Fecha,Vendedor) t1 ON "
                    strSQLTemp &= " t1.Ticket=Estadisticas.NumeroDeFactura "
                    strSQLTemp &= " AND t1.ConceptoId = Estadisticas.TipoDocumento AND t1.Serie = Estadisticas.Serie "
                    strSQLTemp &= " AND DATEPART(year,t1.Fecha) = DATEPART(year,Estadisticas.FechaFactura) AND t1.Caja=Estadisticas.NumeroDeCaja"
                    strSQLTemp &= " AND t1.Tienda = Estadisticas.NumeroDeTienda"
                    strSQLTemp &= " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
                    strSQLTemp &= " WHERE  "
                    If blnArquearPorVendedor Then
                        strSQLTemp &= "   Estadisticas.Vendedor = " & drDiario("Vendedor")
                    Else
                        strSQLTemp &= " Estadisticas.NumeroDeTienda = {0} "
                        If Not blnUnificarArqueo Then strSQLTemp &= " AND Caja = {1} "
                    End If
                    strSQLTemp &= " AND t1.Ticket <> 0  And (t1.CodigoZ = {2}"
                    ' For Z 0, rows whose CodigoZ is null are counted as well.
                    If intZ = 0 Then
                        strSQLTemp &= " OR t1.CodigoZ is null "
                    End If
                    strSQLTemp &= ") "
                    ' Grouping per document turns each row of dttTemp into one ticket with its net
                    ' and VAT totals, which the Count and SUM filters below rely on.
                    strSQLTemp &= " GROUP BY NumeroDeTienda,NumeroDeCaja,FechaFactura,NumeroDeFactura,Estadisticas.Vendedor"

                    strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), drDiario("Caja"), intZ)
                    If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
         dttTienda.Rows(0)("OnlineDiarioCaja") Then
                        dttTemp = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                    Else
                        dttTemp = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                    End If
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("dttOperacionesVendedores")

                    With dttOperacionesVendedores
                        For intIndice = 0 To .Rows.Count - 1
                            ' A document whose net Total is negative counts as an annulment for
                            ' its seller. When a seller has no documents, Count gives 0 and SUM
                            ' gives DBNull.
                            .Rows(intIndice)("Operaciones") = dttTemp.Compute("Count(Ticket)", "Vendedor=" & .Rows(intIndice)("Vendedor"))
                            ' The seller value is placed unquoted in the Compute filter, so the
                            ' Vendedor column must hold numbers.
                            .Rows(intIndice)("TotalAnulaciones") = dttTemp.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intIndice)("Vendedor"))
                            .Rows(intIndice)("ImporteTotal") = dttTemp.Compute("SUM(Total)", "Vendedor=" & .Rows(intIndice)("Vendedor"))
                            .Rows(intIndice)("ImporteTotalConIva") = dttTemp.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intIndice)("Vendedor"))
                        Next
                    End With

                    ' The General totals are only overwritten when per-seller statistics are
                    ' printed. Otherwise they keep the 0 set when the row was built.
                    dsDeclaracion.Tables("General").Rows(0)("TotalOperaciones") = dttOperacionesVendedores.Compute("SUM(Operaciones)", "")
                    ' Both totals are sums over the seller rows. Example: sellers with 10 and 5
                    ' operations give TotalOperaciones 15.
                    dsDeclaracion.Tables("General").Rows(0)("TotalAnulaciones") = dttOperacionesVendedores.Compute("SUM(TotalAnulaciones)", "")

                    With dttOperacionesVendedoresTC
                        For intIndice = 0 To .Rows.Count - 1
                            ' The filter adds store and till, so a seller who worked two tills
                            ' gets separate counts for each.
                            .Rows(intIndice)("Operaciones") = dttTemp.Compute("Count(Ticket)", "Vendedor=" & .Rows(intIndice)("Vendedor") & _
                                " AND Tienda=" & .Rows(intIndice)("Tienda") & " AND Caja=" & .Rows(intIndice)("Caja"))
                            .Rows(intIndice)("TotalAnulaciones") = dttTemp.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intIndice)("Vendedor") & _
                            " AND Tienda=" & .Rows(intIndice)("Tienda") & " AND Caja=" & .Rows(intIndice)("Caja"))
                            .Rows(intIndice)("ImporteTotal") = dttTemp.Compute("SUM(Total)", "Vendedor=" & .Rows(intIndice)("Vendedor") & _
                                " AND Tienda=" & .Rows(intIndice)("Tienda") & " AND Caja=" & .Rows(intIndice)("Caja"))
                            .Rows(intIndice)("ImporteTotalConIva") = dttTemp.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intIndice)("Vendedor") & _
                                " AND Tienda=" & .Rows(intIndice)("Tienda") & " AND Caja=" & .Rows(intIndice)("Caja"))
                        Next
                    End With
                End If

                ' Both seller tables are added whether or not per-seller statistics were computed.
                dsDeclaracion.Tables.Add(dttOperacionesVendedores)
                dsDeclaracion.Tables.Add(dttOperacionesVendedoresTC)

                ' dttDescuentosPromociones.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("dttDescuentosPromociones")

                ' DescuentosPromociones has one row that compares actual sales with the value of
                ' the same lines at tariff prices.
                With dttDescuentosPromociones
                    .Columns.Add("ImporteVenta", GetType(Double))
                    .Columns.Add("ImporteSegunTarifa", GetType(Double))
                    .Columns.Add("ImportePromociones", GetType(Double))
                    .Columns.Add("PorcentajeSobreVentas", GetType(Double))
                End With
                drLinea = dttDescuentosPromociones.NewRow
                ' The actual sales figure is the total including taxes from the family breakdown.
                drLinea("ImporteVenta") = dttIngresosPagos.Rows(0)("ImporteVentaTotal")
                ' Precio is the line total including taxes divided by the quantity, rounded to 2
                ' decimals in SQL whatever intDecimalesImporte is. The Cantidad<>0 filter below
                ' keeps that division from dividing by zero.
                strSQLTemp = "SELECT NumeroDeFactura,CodigoDeArticulo,CodigoDeCliente,Cantidad, round((Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia)/Estadisticas.Cantidad,2) as Precio "
                strSQLTemp &= " FROM  Estadisticas INNER JOIN "
                strSQLTemp &= strNombreTablaTemporal & " ON "
                strSQLTemp &= strNombreTablaTemporal & ".Ticket = Estadisticas.NumeroDeFactura AND " & _
                 strNombreTablaTemporal & ".Tienda = Estadisticas.NumeroDeTienda AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Caja = Estadisticas.NumeroDeCaja AND  "
                strSQLTemp &= strNombreTablaTemporal & ".ConceptoId = Estadisticas.TipoDocumento AND  "
                strSQLTemp &= strNombreTablaTemporal & ".Serie = Estadisticas.Serie And " & strNombreTablaTemporal & ".Año = DATEPART(year,Estadisticas.FechaFactura)"

                strSQLTemp &= " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "
                strSQLTemp &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND estadisticas.cantidad<>0"

                ' The query has no format items, so this Format leaves it unchanged. Its scope
                ' comes only from the join to the scratch table.
                strSQLTemp = String.Format(strSQLTemp, drDiario("Tienda"), _
                 drDiario("Caja"), intZ)

                If blnUtilizarWS AndAlso blnArquearPorVendedor AndAlso _
           dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    dttTemp = WS.Obtener(iOfficeClienteID, strSQLTemp).Tables(0).Copy()
                Else
                    dttTemp = VGSQL.ExecuteSQL2DT(strSQLTemp, False, True)
                End If

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("DescuentosPromociones")

                ' dblImporteTotalVentas is reused here as the running total at tariff prices. It
                ' must be reset, because it still holds the family sales total.
                dblImporteTotalVentas = 0
                If Not dttTemp Is Nothing Then
                    For intIndice = 0 To dttTemp.Rows.Count - 1
                        ' The tariff price depends on both the article and the customer of the
                        ' line. It is rounded to intDecimalesImporte before the comparison.
                        dblImporte = Math.Round(PrecioTarifa( _
                        dttTemp.Rows(intIndice)("CodigoDeArticulo"), _
                                          dttTemp.Rows(intIndice)("CodigoDeCliente")), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        ' A line is valued at tariff only when its real unit price differs from
                        ' the tariff by more than 0.05, so rounding differences do not count as
                        ' promotions. Example: tariff 10.00, sold at 9.97, qty 2 gives 19.94.
                        ' Tariff 10.00, sold at 8.00, qty 3 gives 30.00.
                        If Math.Abs(dblImporte - dttTemp.Rows(intIndice)("Precio")) > 0.05 Then
                            dblImporteTotalVentas += Math.Round(dblImporte * dttTemp.Rows(intIndice)("Cantidad"), _
                             CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        Else
                            dblImporteTotalVentas += Math.Round(dttTemp.Rows(intIndice)("Precio") * _
                             dttTemp.Rows(intIndice)("Cantidad"), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        End If
                    Next
                End If

                ' This is the running total built in the loop, at tariff price or real price line
                ' by line.
                drLinea("ImporteSegunTarifa") = dblImporteTotalVentas
                ' ImportePromociones is the tariff value minus what was actually charged. Example:
                ' tariff total 30.00 and sales 24.00 give 6.00, which is 100 / 30 * 6 = 20
                ' percent.
                drLinea("ImportePromociones") = Math.Round(dblImporteTotalVentas - drLinea("ImporteVenta"), _
                 CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                ' A zero tariff total gives 0 percent rather than a division by zero.
                If dblImporteTotalVentas = 0 Then
                    drLinea("PorcentajeSobreVentas") = 0
                Else
                    drLinea("PorcentajeSobreVentas") = Math.Round(100 / dblImporteTotalVentas * drLinea("ImportePromociones"), _
                     CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                End If

                ' The single row is added after all four columns are set.
                dttDescuentosPromociones.Rows.Add(drLinea)

                dttDescuentosPromociones.TableName = "DescuentosPromociones"
                dsDeclaracion.Tables.Add(dttDescuentosPromociones)

                ' dttDesglose.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("Desglose")

                ' Desglose gets one row per entry of each banknote and coin count string, together
                ' with the payment method it belongs to.
                With dttDesglose
                    .Columns.Add("CodigoFP", GetType(String))
                    .Columns.Add("FP", GetType(String))
                    .Columns.Add("Base", GetType(Double))
                    .Columns.Add("Divisa", GetType(String))
                    .Columns.Add("UnidadM", GetType(Integer))
                    .Columns.Add("Moneda", GetType(String))
                    .Columns.Add("Descripcion", GetType(String))
                    .Columns.Add("Cantidad", GetType(Integer))
                    .Columns.Add("Importe", GetType(Double))
                End With


                Dim dttTemp4 As DataTable
                ' The banknote count is matched by store, till, CD concept, exact date, tape
                ' position and Z. The date literal is day-first, so it only matches when the
                ' server session reads dates as day-month-year.
                strSQL = "SELECT * FROM TpvDesgloseMonetario WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND ConceptoID=N'{2}' AND Fecha='{3}' AND PosicionCinta={4} AND CodigoZ={5} ORDER BY Posicion"


                ' This query is always scoped to drDiario's store and till, whatever
                ' blnArquearPorVendedor or blnUnificarArqueo say.
                strSQL = String.Format(strSQL, drDiario("Tienda"), _
                            drDiario("Caja"), "CD", _
                            Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss"), drDiario("PosicionCinta"), drDiario("CodigoZ"))

                'DESGLOSE
                dttTemp4 = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                ' With no stored count, Desglose stays empty but is still added to the dataset.
                If Not dttTemp4 Is Nothing AndAlso dttTemp4.Rows.Count > 0 Then
                    For intIndice2 As Integer = 0 To dttTemp4.Rows.Count - 1

                        ' Desglose holds entries separated by ";", each
                        ' "Descripcion#Cantidad#Importe". For example "Billete#3#150;Moneda#2#4"
                        ' gives two rows. Every entry needs all three parts. Cantidad must convert
                        ' to an integer, and Val reads Importe with "." as decimal separator and 0
                        ' for text.
                        strFP = Split(dttTemp4.Rows(intIndice2)("Desglose"), ";")
                        ' Every entry produced by the ";" split becomes a row, so an empty entry
                        ' after a trailing ";" also has to contain three "#" parts.
                        For intIndice = 0 To strFP.Length - 1
                            ' strDesglose(0), (1) and (2) are Descripcion, Cantidad and Importe.
                            ' An entry with fewer parts raises an index error and aborts the whole
                            ' function.
                            strDesglose = Split(strFP(intIndice), "#")

                            drLinea = dttDesglose.NewRow
                            ' Every entry of a count row carries that row's payment method as
                            ' CodigoFP.
                            drLinea("CodigoFP") = dttTemp4.Rows(intIndice2)("FormaDePago")
                            ' The description of the payment method is looked up again for every
                            ' entry of the breakdown.
                            drLinea("FP") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM " & _
                             "FormasDePago WHERE FormaDePago='" & dttTemp4.Rows(intIndice2)("FormaDePago") & "'", True)
                            drLinea("Descripcion") = strDesglose(0)
                            ' The Cantidad text is converted by the Integer column when it is
                            ' assigned, so a non-numeric value raises an error here.
                            drLinea("Cantidad") = strDesglose(1)
                            drLinea("Importe") = Val(strDesglose(2))

                            dttDesglose.Rows.Add(drLinea)

                        Next
                    Next intIndice2
                End If

                dttDesglose.TableName = "Desglose"
                dsDeclaracion.Tables.Add(dttDesglose)

                'dttRxNoLeidos.
                If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.blnActivarPLU AndAlso _
                CynoRex.TPV.Net.Parametros.Balanza.Configuracion.sArchivoLectura.Length > 0 AndAlso _
                CynoRex.TPV.Net.Parametros.Balanza.Configuracion.sCodigoLecturaArchivo.Length > 0 AndAlso _
                CynoRex.TPV.Net.Parametros.Balanza.Configuracion.sInicioCodigoLectura.Length > 0 AndAlso _
                CynoRex.TPV.Net.Parametros.Balanza.Configuracion.sCodigoArticuloVarios.Length > 0 AndAlso _
                System.IO.File.Exists(CynoRex.TPV.Net.Parametros.Balanza.Configuracion.sArchivoLectura) Then
                    ' The table of unread scale tickets replaces the empty placeholder only when
                    ' PLU reading is active, every setting is filled in and the read file exists.
                    dttRxNoLeidos = BalanzaInterpretarArchivo.ObtenerTicketsNoLeidos

                End If

                ' The name is set on whichever table dttRxNoLeidos now holds, the empty
                ' placeholder or the scale result.
                dttRxNoLeidos.TableName = "RxNoLeidos"
                dsDeclaracion.Tables.Add(dttRxNoLeidos)
                ' SalidaDeFondos is only present when there were withdrawals, so the ticket and
                ' report layouts must work without it.
                If Not dttCierre Is Nothing AndAlso dttCierre.Rows.Count > 0 Then
                    ' The withdrawal rows keep the columns of DiarioCaja and are renamed for the
                    ' layouts.
                    dttCierre.TableName = "SalidaDeFondos"
                    dsDeclaracion.Tables.Add(dttCierre)
                End If
                ' Translation runs on the finished dataset before it is written and printed, so
                ' the XML file and the printout both carry its result.
                Traducir(dsDeclaracion)
                ' From here on the dataset is complete. What remains is output: the XML file, the
                ' printout and the optional SMS.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("WriteXml")

                ' The schema is written with the data so the column types come back on reload.
                ' Each closing overwrites the file of the previous one.
                dsDeclaracion.WriteXml(Aplicacion.strDirectorioDatos & "ArqueoDeCajaDeclaracion.xml", XmlWriteMode.WriteSchema)

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
           = True Then MsgBox("Lanzar Impresion")

                ' The same layout file, strFicheroDocumentoDeclaracion, is used by both the ticket
                ' and the report formats.
                If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnFormatoTicketDeclaracion = True Then

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
               = True Then MsgBox("Imprimir declaracion DTI")

                    Dim oDocumentoTicket As DocumentoTicket
                    ' The ticket document is built from the configured layout file and then fed
                    ' the whole dataset.
                    oDocumentoTicket = New DocumentoTicket(CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoDeclaracion)

                    oDocumentoTicket.Generar(dsDeclaracion)

                    ' ArrayTicket holds the generated ticket lines. The same list goes to the
                    ' control tape and to the preview.
                    Dim alTicket As ArrayList = oDocumentoTicket.ArrayTicket

                    ' The ticket lines go to the control tape file in every case, unattended
                    ' closings included, before any preview.
                    CintaDeControl.EscribeAFichero(strFicheroCintaDeControl, alTicket)


                    Dim frmVisorTicket As VisorTicket
                    ' The preview is only shown when the Z is not unattended, printing of the
                    ' declaration is on and the first peripheral row is active. dttTPVPeriferico
                    ' must therefore have at least one row.
                    If Not blnZDesasistida AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirDeclaracion _
                    AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0)("Activo") _
                    Then
                        ' The preview is modal. Execution continues only after the viewer is
                        ' closed, and the viewer is then disposed.
                        frmVisorTicket = New VisorTicket
                        With frmVisorTicket
                            .EsPresentacionPreliminar = True
                            ' The number of copies comes from the cash-count print settings.
                            .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.intNumeroDeCopias
                            .EsTicket = False
                            .Ticket = alTicket
                            ' Both recovery buttons are hidden, so the preview can only show or
                            ' print this declaration.
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If

                Else

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError _
                    = True Then MsgBox("Imprimir declaracion RPT")

                    Dim oDocumentoInforme As DocumentoInforme

                    ' The report is built from the layout file over the DataSet, together with the
                    ' peripheral table.
                    oDocumentoInforme = New DocumentoInforme(CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoDeclaracion, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico)
                    ' Formulas are activated before Generar, so they take part in rendering the
                    ' dataset.
                    oDocumentoInforme.ActivarFormulasInforme()

                    ' If Generar returns False, nothing is exported or previewed. The SMS step
                    ' still runs and the function still returns True.
                    If oDocumentoInforme.Generar(dsDeclaracion) Then

                        ' The file name uses this terminal's store and till and the tape position
                        ' of the Z, for example T1C2P345_<name>.rpt. It is exported even in
                        ' unattended mode.
                        If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnGuardarInformesImpresosDeclaracion = True Then
                            Dim strInforme As String = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & drDiario("PosicionCinta")
                            strInforme = strInforme & "_" & CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoImpresoDeclaracion & ".rpt"
                            ' The directory text is joined directly to the file name, so
                            ' strDirectorioInformesImpresos must end with a path separator.
                            strInforme = CynoRex.TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strInforme

                            ' The export runs before any preview, so the saved file exists even if
                            ' the viewer is never opened.
                            oDocumentoInforme.ExportToRPT(strInforme)
                        End If

                        If Not blnZDesasistida AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirDeclaracion _
                        AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0)("Activo") _
                        Then
                            ' This report viewer is shown modally and disposed right after it
                            ' closes.
                            frmVisorInforme = New VisorInforme

                            With frmVisorInforme
                                .Documento = oDocumentoInforme
                                .ShowDialog()
                            End With
                            frmVisorInforme.Dispose()
                        End If
                    End If
                End If

                ' The SMS goes out only when SMS is enabled and a number is set. Any failure while
                ' building or sending it is ignored, so the closing still completes.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarSMS = True _
              AndAlso CynoRex.TPV.Net.Parametros.General.SMS.sMovilArqueo <> "" Then

                    Try

                        ' The text is built entirely from the IngresosYPagos row of the finished
                        ' dataset.
                        Dim strTextoMensaje As String = ""

                        ' Example text: "DECLARACION Z: 12 T1C2 --- Ingreso: 500; Superavit: 0;
                        ' ...". Amounts use ToString, so they follow the current culture.
                        strTextoMensaje = "DECLARACION Z: " & intZ.ToString

                        ' In per-seller mode the header names the seller. Otherwise it names the
                        ' store and till, for example T1C2.
                        If blnArquearPorVendedor Then
                            strTextoMensaje &= " VEND: " & drDiario("Vendedor").ToString
                        Else
                            strTextoMensaje &= " T" & drDiario("Tienda").ToString & "C" & drDiario("Caja")
                        End If

                        strTextoMensaje &= " --- "

                        strTextoMensaje &= "Ingreso: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteIngresos").ToString & "; "
                        ' ToString gives an empty string only for DBNull. A surplus of 0 gives
                        ' "0", so "Superavit: 0;" is still included.
                        If dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteSuperavit").ToString <> "" Then
                            strTextoMensaje &= "Superavit: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteSuperavit").ToString & "; "
                        End If
                        strTextoMensaje &= "Pagos: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImportePagos").ToString & "; "
                        ' The same DBNull rule applies to the deficit. A deficit of 0 is sent as
                        ' "Deficit: 0;".
                        If dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteDeficit").ToString <> "" Then
                            strTextoMensaje &= "Deficit: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteDeficit").ToString & "; "
                        End If

                        strTextoMensaje &= "Ventas: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteVentaNeto").ToString & "; "
                        strTextoMensaje &= "IVA: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteVentaImpuestos").ToString & "; "
                        ' The message ends with the sales total including taxes, with no trailing
                        ' separator.
                        strTextoMensaje &= "TOTAL: " & dsDeclaracion.Tables("IngresosYPagos").Rows(0)("ImporteVentaTotal").ToString

                        ' The number is taken from the SMS settings. Sending happens inside the
                        ' Try, so a send error is swallowed like any error while building the
                        ' text.
                        EnviarSMSMovil(CynoRex.TPV.Net.Parametros.General.SMS.sMovilArqueo, strTextoMensaje)

                    Catch ex As Exception

                    End Try

                End If

                ' The tables are removed from the DataSet only after the XML has been written and
                ' the printing has finished.
                dsDeclaracion.Tables.Clear()
                ' True is reached even when a report could not be generated or the SMS failed.
                Return True

            Catch ex As Exception
                ' strSQL holds only the last query built in that variable. Failures in steps that
                ' use strSQLTemp are logged with an earlier query.
                GuardarError("Error generando datos para la impresión: " & ex.Message & " sSQL: " & strSQL, ex.StackTrace.ToString())
            End Try

        End Function

    End Class
End Namespace
