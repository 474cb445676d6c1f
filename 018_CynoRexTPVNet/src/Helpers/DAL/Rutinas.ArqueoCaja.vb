' Builds and saves a till cash count against the DiarioCaja journal. CrearDeclaracionDeFondos
' returns one row per TPV payment method that is not in the hidden list. Each row holds the
' opening balance, receipts, payments and the expected till balance, and that balance also seeds
' the declared amount. The caller edits the Declaracion column and passes the table to
' GrabaDeclaracionDeFondos. That method takes a new Z number and tape position, inserts a closed
' 'CD' journal row for each non-zero declaration, closes the pending movements under that Z and
' prints the first inserted row. Both methods filter the same way: by the current sale's vendor
' when per-vendor counting is on, otherwise by store and, unless counts are unified, also by till.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers.DAL.VGSQL
Imports TelviZa.Helpers.DataTable
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas.Comunes
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas.DiarioCaja
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas.Tickets
Imports TelviZa.Helpers.Strings

Imports Compression = ICSharpCode.SharpZipLib.Zip.Compression
Imports System.Drawing.Imaging
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas.Sistema
Imports CynoRex.Win.Helpers.Comunes
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas.Tablas
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General

Namespace Helpers.DAL
    Partial Public Class Rutinas

#Region "funciones Arqueo Caja"

        Public Shared Function CrearDeclaracionDeFondos() As DataTable
            'Función que realiza la consulta a la tabla DiarioCaja, obteniendo las formas de pago con el valor del saldo en caja.
            Dim iRow As Integer
            Dim iRowCopia As Integer

            Dim StrCadenaSQL As String = ""
            Dim dttCobros As DataTable
            Dim dttFormasPago As DataTable
            Dim dttSaldoInicial As DataTable
            Dim dttPagos As DataTable

            StrCadenaSQL = "SELECT FormaDePago, DocumentoDePago "
            StrCadenaSQL &= " FROM FormasDePago  WHERE EsDeTPV=1 "
            ' The hidden list is pasted verbatim into NOT IN, so it must already be a valid SQL
            ' value list.
            If FormasDePago.Configuracion.strOcultar.Length > 0 Then
                StrCadenaSQL &= " AND FormaDePago NOT IN ( " & FormasDePago.Configuracion.strOcultar & ")"
            End If
            StrCadenaSQL &= " ORDER BY DocumentoDePago "

            StrCadenaSQL = String.Format(StrCadenaSQL, intNumeroDeTienda, intNumeroDeCaja)

            dttFormasPago = ExecuteSQL2DT(StrCadenaSQL, False, True)

            With dttFormasPago
                .Columns.Add("SaldoInicial", GetType(Double))
                .Columns.Add("Cobros", GetType(Double))
                .Columns.Add("Pagos", GetType(Double))
                .Columns.Add("SaldoCaja", GetType(Double))
                .Columns.Add("Declaracion", GetType(Double))
                .Columns.Add("FactorCambioDeDivisa", GetType(Double))

                ' Every added column starts at 0 so that payment methods with no movements show
                ' zero rather than DBNull, and the arithmetic at the end always has numbers to
                ' work with.
                For iRow = 0 To dttFormasPago.Rows.Count - 1
                    .Rows(iRow).Item("SaldoInicial") = 0
                    .Rows(iRow).Item("Cobros") = 0
                    .Rows(iRow).Item("Pagos") = 0
                    .Rows(iRow).Item("SaldoCaja") = 0
                    .Rows(iRow).Item("Declaracion") = 0
                    ' The exchange factor from each payment method to strDivisa is only stored for
                    ' the caller; none of the sums below apply it.
                    .Rows(iRow).Item("FactorCambioDeDivisa") = FactorCambioDeDivisa(CStr(.Rows(iRow).Item("FormaDePago")), strDivisa)
                Next
            End With

            'Sumo el saldo inicial
            'Primero miro los saldos que ya hay en caja
            StrCadenaSQL = ""
            ' The opening balance comes from 'ID' journal rows that are still pending, with a NULL
            ' ImporteZ read as 0.
            StrCadenaSQL &= "SELECT FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END As Importe "
            StrCadenaSQL &= "FROM DiarioCaja "
            StrCadenaSQL &= " WHERE "
            StrCadenaSQL &= "  (Situacion='P') AND "
            StrCadenaSQL &= "  (ConceptoId='ID') AND "
            ' When per-vendor counting applies, the vendor filter replaces the store and till
            ' filters entirely; the vendor value is concatenated as a bare numeric literal.
            If Aplicacion.Venta IsNot Nothing AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True Then
                StrCadenaSQL &= "  (Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & ") "
            Else
                If Not ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                    StrCadenaSQL &= "  (Caja = {1}) AND "
                End If
                StrCadenaSQL &= "  (Tienda = {0}) "
            End If

            StrCadenaSQL = String.Format(StrCadenaSQL, intNumeroDeTienda, intNumeroDeCaja)

            ' The web service is used only when all three conditions hold, and the same test is
            ' repeated for receipts and payments; in every other case the local database is read.
            If blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso _
                CType(dttTienda.Rows(0)("OnlineDiarioCaja"), Boolean) Then
                dttSaldoInicial = WS.Obtener(iOfficeClienteID, StrCadenaSQL).Tables(0).Copy
            Else
                dttSaldoInicial = ExecuteSQL2DT(StrCadenaSQL, False, True)
            End If

            'Una vez que tengo los saldos, relleno el dataTabla del grid
            For iRow = 0 To dttSaldoInicial.Rows.Count - 1
                iRowCopia = SearchByKey(dttFormasPago, "FormaDePago", dttSaldoInicial.Rows(iRow).Item("FormaDePago"))

                If iRowCopia >= 0 Then
                    ' Added rather than assigned because several pending 'ID' rows can exist for
                    ' one payment method. Rows whose method is not in the grid get a negative
                    ' index and are dropped.
                    dttFormasPago.Rows(iRowCopia).Item("SaldoInicial") += dttSaldoInicial.Rows(iRow).Item("Importe")
                End If
            Next

            StrCadenaSQL = ""
            ' The percent placeholders are not touched by String.Format, so this one template
            ' serves both the receipts and the payments query. The alias that replaces %Campo%
            ' must match the column name read back below.
            StrCadenaSQL &= "SELECT FormaDePago, CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS %Campo% "
            StrCadenaSQL &= "FROM DiarioCaja "
            StrCadenaSQL &= " WHERE (CobroOPago = '%CobroOPago%') AND "
            StrCadenaSQL &= "       (Situacion='P') AND "
            If Aplicacion.Venta IsNot Nothing AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True Then
                StrCadenaSQL &= "  (Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & ") "
            Else
                StrCadenaSQL &= "       (Tienda = {0}) "

                If Not ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                    StrCadenaSQL &= " AND (Caja = {1})  "
                End If
            End If

            ' Grouping yields a single summed row per payment method, which is why receipts and
            ' payments are assigned rather than accumulated.
            StrCadenaSQL &= " GROUP BY FormaDePago "
            StrCadenaSQL = String.Format(StrCadenaSQL, intNumeroDeTienda, intNumeroDeCaja)

            'Sumo los cobros
            Dim sConsulta As String = Replace(StrCadenaSQL, "%Campo%", "Cobros")
            sConsulta = Replace(sConsulta, "%CobroOPago%", "C")

            If blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso _
                CType(dttTienda.Rows(0)("OnlineDiarioCaja"), Boolean) Then
                dttCobros = WS.Obtener(iOfficeClienteID, sConsulta).Tables(0).Copy
            Else
                dttCobros = ExecuteSQL2DT(sConsulta, False, True)
            End If

            For iRow = 0 To dttCobros.Rows.Count - 1
                iRowCopia = SearchByKey(dttFormasPago, "FormaDePago", dttCobros.Rows(iRow).Item("FormaDePago"))

                If iRowCopia >= 0 Then dttFormasPago.Rows(iRowCopia).Item("Cobros") = dttCobros.Rows(iRow).Item("Cobros")
            Next

            'Resto los pagos
            sConsulta = Replace(StrCadenaSQL, "%Campo%", "Pagos")
            sConsulta = Replace(sConsulta, "%CobroOPago%", "P")

            If blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso _
                CType(dttTienda.Rows(0)("OnlineDiarioCaja"), Boolean) Then
                dttPagos = WS.Obtener(iOfficeClienteID, sConsulta).Tables(0).Copy
            Else
                dttPagos = ExecuteSQL2DT(sConsulta, False, True)
            End If

            For iRow = 0 To dttPagos.Rows.Count - 1
                iRowCopia = SearchByKey(dttFormasPago, "FormaDePago", dttPagos.Rows(iRow).Item("FormaDePago"))

                If iRowCopia >= 0 Then dttFormasPago.Rows(iRowCopia).Item("Pagos") = dttPagos.Rows(iRow).Item("Pagos")
            Next

            'Pongo el valor del saldo en caja
            With dttFormasPago
                For iRow = 0 To .Rows.Count - 1
                    ' Example with two decimals: SaldoInicial 100, Cobros 250.456 and Pagos 50
                    ' give 300.456, stored as 300.46.
                    .Rows(iRow).Item("SaldoCaja") = Math.Round(.Rows(iRow).Item("SaldoInicial") + .Rows(iRow).Item("Cobros") - .Rows(iRow).Item("Pagos"), Empresa.intDecimalesImporte)
                    ' The declared amount starts equal to the expected balance; any difference
                    ' only appears once the caller overwrites it.
                    .Rows(iRow).Item("Declaracion") = Math.Round(.Rows(iRow).Item("SaldoCaja"), Empresa.intDecimalesImporte)
                Next
            End With

            Return dttFormasPago
        End Function

        ''' <summary>
        ''' Returns the Z number used. blnAutomatica dates the records at the previous day's 23:59
        ''' and suppresses printing, while blnZDesasistida is only passed on to the printout.
        ''' </summary>
        Public Shared Function GrabaDeclaracionDeFondos(ByVal dttGridDeclaracion As DataTable, Optional ByVal blnAutomatica As Boolean = False, Optional ByVal blnZDesasistida As Boolean = False) As Integer
            Dim dttImpresion As DataTable = Nothing

            Dim strCadenaSQL As String = ""
            Dim StrCadena As String = ""
            Dim iRow As Integer

            Dim lngNuevaPosicionCintaParaZ As Long
            Dim intNuevaCorrelativaParaZ As Integer
            Dim lngPosicion As Long


            Dim sDescripcionConceptoCuentaID As String = DescripcionConceptoCuenta("ID")
            Dim sDescripcionConceptoCuentaCD As String = DescripcionConceptoCuenta("CD")

            Dim sDescripcionConceptoCuentaDE As String = DescripcionConceptoCuenta("DE")
            Dim sDescripcionConceptoCuentaSU As String = DescripcionConceptoCuenta("SU")

            Dim StrPosiciones As String = ""

            Dim fechaFinDeCalculo As Date

            If blnAutomatica Then
                ' The date text is joined with a fixed time and parsed back, so a run on the 15th
                ' is stamped on the 14th at 23:59:00.
                fechaFinDeCalculo = CDate(DateAdd(DateInterval.Day, -1, Now.Date) & " 23:59:00")
            Else
                fechaFinDeCalculo = Now
            End If

            ' The Z number and tape position are taken once and shared by every inserted row and
            ' by the closing update.
            intNuevaCorrelativaParaZ = NuevaZ(fechaFinDeCalculo)
            lngNuevaPosicionCintaParaZ = NuevaPosicionCintaParaZ()
            With dttGridDeclaracion
                For iRow = 0 To .Rows.Count - 1
                    ' Zero declarations insert nothing. If every row is zero, nothing is printed,
                    ' but the update below still closes the pending movements and the Z is still
                    ' returned.
                    If .Rows(iRow)("Declaracion") <> 0 Then
                        strCadenaSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "

                        strCadenaSQL &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, "
                        strCadenaSQL &= " Divisa,"

                        strCadenaSQL &= " Serie,PosicionCinta, FormatoDocumento, EnviadoACentral,ImporteZ,CodigoZ)"
                        ' Style 103 reads the date as dd/mm/yyyy, so the date is written out in
                        ' that form.
                        strCadenaSQL &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & FechaEstilo103(fechaFinDeCalculo) & "',103),0,"
                        strCadenaSQL &= "N'" & sDescripcionConceptoCuentaCD & "',"

                        strCadenaSQL &= "N'" & .Rows(iRow)("FormaDePago") & "',"
                        ' Only the issued-voucher payment method is recorded as a receipt 'C';
                        ' every other method is recorded as a payment 'P'.
                        If .Rows(iRow)("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido Then
                            strCadenaSQL &= "'C',"
                        Else
                            strCadenaSQL &= "'P',"
                        End If
                        ' Importe is 0 and Situacion is already 'C', so the closing update, which
                        ' matches 'P' rows or 'X' rows without a Z, leaves these rows alone. The
                        ' declared amount goes into ImporteZ.
                        strCadenaSQL &= "0,'C',"
                        If Aplicacion.Venta IsNot Nothing Then
                            strCadenaSQL &= Venta.Vendedor.Rows(0)("Vendedor") & ","
                        Else
                            strCadenaSQL &= General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") & ","
                        End If

                        strCadenaSQL &= "'CD',"

                        strCadenaSQL &= "N'" & strDivisa & "',"

                        strCadenaSQL &= "N'" & General.Configuracion.dttTienda.Rows(0)("Serie") & "',"

                        strCadenaSQL &= lngNuevaPosicionCintaParaZ & ",'" & Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion & "',0,"
                        ' The Double is turned into text with the culture's decimal separator,
                        ' which is then swapped for a dot so SQL reads it, for example 152,75
                        ' becomes 152.75.
                        strCadenaSQL &= Replace(.Rows(iRow)("Declaracion"), sSeparadorDecimales, ".") & ","
                        strCadenaSQL &= intNuevaCorrelativaParaZ & ")"

                        ' scope_identity is read in the same batch as the insert; on the other
                        ' path the identity is fetched with a separate @@IDENTITY query right
                        ' after the insert.
                        If blnSQLCompac = False Then 'Si no es un SQL Express, ni CompactEdition
                            strCadenaSQL &= " ;SELECT scope_identity();"
                            lngPosicion = CType(ExecuteSQLScalar(strCadenaSQL, True), Long)
                        Else
                            ExecuteSQL(strCadenaSQL, False, True)
                            strCadenaSQL = "SELECT @@IDENTITY"
                            lngPosicion = CType(ExecuteSQLScalar(strCadenaSQL, True), Long)
                        End If


                        ' Builds a comma list such as 501,502 for the IN clause that rereads the
                        ' inserted rows.
                        If StrPosiciones.Length > 0 Then
                            StrPosiciones &= "," & lngPosicion
                        Else
                            StrPosiciones = lngPosicion
                        End If
                    End If

                Next
            End With

            Try
                ' Placeholders are {0} the new Z, {1} the store and {2} the till. Both the pending
                ' movements and any 'X' rows that still lack a Z are closed under this Z.
                strCadenaSQL = "UPDATE DiarioCaja Set Situacion='C', CodigoZ={0} WHERE "
                If Aplicacion.Venta IsNot Nothing AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True Then
                    strCadenaSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & " AND "
                Else
                    strCadenaSQL &= "    Tienda={1} AND "
                    If Not ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strCadenaSQL &= "    Caja={2} AND "
                    End If
                End If
                strCadenaSQL &= "    (Situacion='P'"
                strCadenaSQL &= "    OR (ConceptoID='X' AND CodigoZ IS NULL))"

                strCadenaSQL = String.Format(strCadenaSQL, intNuevaCorrelativaParaZ, intNumeroDeTienda, intNumeroDeCaja)

                ExecuteSQL(strCadenaSQL, False, True)

                ' The same update is mirrored on the web service whenever the store keeps an
                ' online journal; unlike the reads above, this does not depend on per-vendor
                ' counting.
                If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    WS.EjecutarQuery(iOfficeClienteID, strCadenaSQL)
                End If
            Catch ex As Exception
                'Puede ocurrir que al dar al botón que genere la Z se cree  la declaración...
                ExecuteSQL(strCadenaSQL, False, True)
                ' The statement is run once more on both sides, and a second failure goes up to
                ' the caller. Repeating a local update that had already succeeded matches no rows,
                ' because those rows now carry Situacion 'C' or a CodigoZ.
                If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineDiarioCaja") Then
                    WS.EjecutarQuery(iOfficeClienteID, strCadenaSQL)
                End If
            End Try

            ' The inserted rows are reread by the identity positions collected during the inserts.
            If StrPosiciones.Length > 0 Then dttImpresion = ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion IN (" & StrPosiciones & ")", False, True)

            ' Only the first inserted row is handed to the printout, and automatic runs skip
            ' printing altogether.
            If dttImpresion IsNot Nothing AndAlso dttImpresion.Rows.Count > 0 AndAlso Not blnAutomatica Then GenerarImpresionDeclaracion(dttImpresion.Rows(0), blnZDesasistida)
            Return intNuevaCorrelativaParaZ
        End Function
#End Region

    End Class

End Namespace
