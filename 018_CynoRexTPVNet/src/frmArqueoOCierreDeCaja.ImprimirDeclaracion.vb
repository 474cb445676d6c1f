' Gathers every figure of a cash count or a day-closing declaration into one DataSet, saves it as
' XML and prints it. The single method reads form state: the Z number, the declaration/closing
' mode, the declared and withdrawn amounts and the grid tables. It then runs one query per section
' against DiarioCaja, Estadisticas and Auditoria, and most of those queries are limited by the
' same scope: one seller, one till, or every till of the shop. A work table filled with the
' document keys in scope is later joined to Estadisticas by the family, cancellation, tax and
' promotion sections. The sale totals found for families feed the promotions section, so those
' steps must keep their order. The finished set is translated, written to disk, signalled to the
' fiscal printer, rendered as a ticket or a report and optionally summarised by SMS.
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.DispositivosOPOS
Imports CynoRex.TPV.Net.DAL
Imports CynoRex.TPV.Net.FuncionesAuxiliares
Imports LinqCommon.Collections.Generic
Imports LinqCommon.FuncionesCadena
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports System.Text
Imports System.IO
Imports CynoRex.TPV.Net.Parametros
Imports TelviZa.Win.Controls
Imports System.XML
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.DAL.TelviZaDataSet
Imports CynoRex.Web.Services

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Besides its locals it reads form members: intZ, blnModoDeclaracionFondos, dteFechaOperacion,
    ''' the two tape positions, the declared, withdrawn and initial amounts, and the tables
    ''' dttGridDeclaracion, dttInformeDeclaracion, dttDesglose and dttGridSalida. These must all be
    ''' set before the call. An intZ of 0 widens every journal filter to entries whose CodigoZ is
    ''' still null. Errors raised inside the guarded part are shown and logged, not rethrown.
    ''' </summary>
    Private Sub ImprimirDeclaracion()

#Region "Variables Locales"
        Dim strSQL As String
        ' Passed to the TicketMedio routine and afterwards copied into the General row; they stay
        ' 0 if that routine leaves them untouched.
        Dim dblTicketMedio As Double = 0
        Dim intNumeroOperacionesPorCliente As Integer = 0
        Dim intNumeroComensales As Integer = 0

#End Region

#Region "Datos para la impresion"
        ' Las tablas que se traducen se tienen que indicar en la funcion siguiente
        Dim ds As New DataSet("ArqueoDeCajaDeclaracion")

        ' Tables created with New get their columns built in this method; the others are only
        ' declared and take whatever table a query returns.
        Dim dttGeneral As New DataTable
        Dim dttCierreDia As DataTable
        Dim dttDevoluciones As DataTable
        Dim dttIngresosYPagos As New DataTable
        Dim dttAnulacionesTotal As DataTable
        Dim dttAnulacionesDetalle As DataTable
        Dim dttDesgloseIva As DataTable
        Dim dttNumeracionDocumentos As New DataTable
        Dim dttDescuentosPromociones As New DataTable
        Dim dttDescuentosPromocionesDetalle As DataTable
        Dim dttDesgloseDeclaracion As New DataTable
        Dim dttRxNoLeidos As New DataTable
        Dim dttDetalleConceptoFormaPago As New DataTable
        Dim dttOperacionesFamilias As New DataTable
        Dim dttOperacionesVendedores As New DataTable
        Dim dttOperacionesVendedoresTC As New DataTable
        Dim dttAuxiliar As DataTable

        ' Holds only the Auditoria rows that are counted for the drawer-opening total.
        Dim dttConsulta As DataTable
        ' Gross sales total against which each family's percentage is measured.
        Dim dblTotalAcumuladoConceptos As Double
        ' Name of the per-shop, per-till work table shared by the Estadisticas queries.
        Dim strTablaCZ As String
        Dim intCountFilas As Int32
        Dim strCobrosPagos As String
        ' Used first as the Auditoria filter and later reused as the template of the per-pair
        ' payments query.
        Dim strCobrosPagosVendedor As String

        Dim dataFila As DataRow
        Dim dataFilaDetalle As DataRow

#End Region

#Region "Creacion de las tablas DATOS GENERALES"
        dttGeneral.Columns.Add("FechaHoraOperacion", Type.GetType("System.String"))
        dttGeneral.Columns.Add("FechaOperacion", Type.GetType("System.String"))

        dttGeneral.Columns.Add("PosicionCinta", Type.GetType("System.Int64"))
        dttGeneral.Columns.Add("PosicionCintaDeclaracion", Type.GetType("System.Int64"))
        dttGeneral.Columns.Add("PosicionCintaSalida", Type.GetType("System.Int64"))

        dttGeneral.Columns.Add("HoraOperacion", Type.GetType("System.String"))
        dttGeneral.Columns.Add("ImporteTotalDeclaracion", Type.GetType("System.Double"))

        dttGeneral.Columns.Add("ImporteTotalDeclaracionDivisa1", Type.GetType("System.Double"))
        dttGeneral.Columns.Add("ImporteTotalSalida", Type.GetType("System.Double"))
        dttGeneral.Columns.Add("ImporteSalidaMasInicios", Type.GetType("System.Double"))
        dttGeneral.Columns.Add("ImporteTotalSalidaDivisa1", Type.GetType("System.Double"))

        dttGeneral.Columns.Add("Operacion", Type.GetType("System.String"))
        dttGeneral.Columns.Add("Z", Type.GetType("System.Int32"))
        dttGeneral.Columns.Add("TotalOperaciones", Type.GetType("System.Int32"))
        dttGeneral.Columns.Add("TotalAnulaciones", Type.GetType("System.Int32"))
        dttGeneral.Columns.Add("AperturaCajon", Type.GetType("System.Int32"))
        dttGeneral.Columns.Add("TicketMedio", Type.GetType("System.Double"))
        dttGeneral.Columns.Add("OperacionesCliente", Type.GetType("System.Int32"))
        dttGeneral.Columns.Add("Comensales", Type.GetType("System.Int32"))

        dataFila = dttGeneral.NewRow
        ' Three renderings of the same operation date; HoraOperacion keeps the leading space of
        ' its format string.
        dataFila("FechaHoraOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy HH:mm:ss")
        dataFila("FechaOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy")
        dataFila("HoraOperacion") = Format(dteFechaOperacion, " HH:mm:ss")

        ' PosicionCinta and PosicionCintaDeclaracion both take the declaration tape position; only
        ' PosicionCintaSalida takes the withdrawal one.
        dataFila("PosicionCinta") = lngPosicionCintaDeclaracion
        dataFila("PosicionCintaDeclaracion") = lngPosicionCintaDeclaracion
        dataFila("PosicionCintaSalida") = lngPosicionCintaSalida

        dataFila("ImporteTotalDeclaracion") = dblImporteDeclaracionDeFondos
        ' Converts the declared amount from the main currency to the second currency by the factor
        ' the application returns. For example, 200.00 with a factor of 1.10 gives 220.00. The
        ' withdrawn amount below is converted the same way.
        dataFila("ImporteTotalDeclaracionDivisa1") = dblImporteDeclaracionDeFondos * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)

        dataFila("ImporteTotalSalida") = dblImporteSalidaDeFondos
        dataFila("ImporteTotalSalidaDivisa1") = dblImporteSalidaDeFondos * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)

        ' 'X' marks a funds declaration and 'Z' a closing. The same letter is later part of the
        ' fiscal printer file name.
        dataFila("Operacion") = IIf(blnModoDeclaracionFondos, "X", "Z")
        dataFila("Z") = intZ
        ' Both start at 0 and are replaced only when per-seller statistics are computed further
        ' down.
        dataFila("TotalOperaciones") = 0
        dataFila("TotalAnulaciones") = 0

        ' Withdrawal plus the start-of-day amount; for example, 150.00 withdrawn and 50.00 initial
        ' give 200.00.
        dataFila("ImporteSalidaMasInicios") = dblImporteSalidaDeFondos + dblImporteInicioDia

        ' With a unified count the till argument is 0 instead of this till's number. The three
        ' locals are passed in, and whatever they hold afterwards goes to the row.
        Helpers.DAL.Rutinas.TicketMedio(IIf(ArqueoDeCaja.Configuracion.blnUnificarArqueo, 0, Aplicacion.intNumeroDeCaja), intZ, 0, "", "", 0, dblTicketMedio, intNumeroOperacionesPorCliente, intNumeroComensales)
        dataFila("TicketMedio") = dblTicketMedio
        dataFila("OperacionesCliente") = intNumeroOperacionesPorCliente
        dataFila("Comensales") = intNumeroComensales

        strCobrosPagosVendedor = ""
        ' Builds the Auditoria filter for CAJON records whose Codigo is still empty. It matches by
        ' seller prefix, by this shop and till, or by every till of the shop, following the same
        ' three scopes as the journal queries.
        If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            ' This matches UsuarioTelviZa values that start with the seller code followed by " -".
            strCobrosPagosVendedor = "Tabla='CAJON' AND UsuarioTelviZa like '" & Venta.Vendedor.Rows(0).Item("Vendedor") & " -%'  AND Codigo=''"
        Else
            If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                ' For shop 3, till 2 the key must equal 'T3C2' exactly.
                strCobrosPagosVendedor = "Tabla='CAJON' AND CampoClave='T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "' AND Codigo=''"
            Else
                ' For shop 3 the pattern 'T3C%' matches T3C1, T3C2 and so on, but not T31C1,
                ' because the letter C must follow the shop number directly.
                strCobrosPagosVendedor = "Tabla='CAJON' AND CampoClave like 'T" & Aplicacion.intNumeroDeTienda & "C%' AND Codigo=''"
            End If

        End If
        ' Counted before the stamp below, so the records being closed now are included in
        ' AperturaCajon.
        dttConsulta = VGSQL.ExecuteSQL2DT("SELECT * FROM Auditoria WHERE " & strCobrosPagosVendedor, False, True)
        dataFila("AperturaCajon") = dttConsulta.Rows.Count
        'Se ha realizado cierre de dia, actualizamos el numero de Z en esta tabla
        If intZ > 0 Then
            ' Stamps the same records with the closing number, for example Codigo='Z: 12'. Because
            ' the filter requires an empty Codigo, stamped records are not counted again by a
            ' later run. A funds declaration has intZ 0 and leaves them unstamped.
            VGSQL.ExecuteSQL("UPDATE Auditoria SET Codigo='Z: " & intZ & "' WHERE  " & strCobrosPagosVendedor, False, True)
        End If
        dttGeneral.Rows.Add(dataFila)
        dttGeneral.TableName = "General"

        ds.Tables.Add(dttGeneral)
#End Region
#Region "Datos tablas por defecto"
        ' Standard company, shop, till and seller tables. The seller code is taken from the first
        ' row of the current sale's seller table, so that table must have at least one row.
        ds.Tables.Add(Helpers.DAL.Tablas.Empresa)
        ds.Tables.Add(Helpers.DAL.Tablas.Tienda(0))
        ds.Tables.Add(Helpers.DAL.Tablas.Caja(0, 0))
        ds.Tables.Add(Helpers.DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))

        ' The form's declaration grid goes into the set under the name the layouts use. A
        ' DataTable can belong to only one DataSet at a time, which is why the set's tables are
        ' cleared when the method ends.
        dttGridDeclaracion.TableName = "DeclaracionDiario"
        ds.Tables.Add(dttGridDeclaracion)
#End Region
        ' Debug checkpoints like this one precede each section and appear only when error messages
        ' are enabled; they help locate which query failed.
        If General.Configuracion.blnMostrarMensajesError Then MsgBox(" Grabadas para la impresion las tablas principales")

        ' Everything from here on is guarded: a failure shows a message and goes to the
        ' application's error handler, and the Finally block detaches the tables either way.
        Try

#Region "PASO 1-Crear la tabla DetalleConceptoFormaDePago"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("dttDetalleConceptoFormaPago")

            ' PASO 1.1 .. Crear tabla junto a su estructura
            strSQL = "SELECT DiarioCaja.ConceptoId, CASE WHEN ConceptosCuentas.Descripcion IS NULL THEN '' ELSE ConceptosCuentas.Descripcion END AS DescripcionConcepto, "
            ' Lists each distinct concept and payment-method pair in scope, with empty strings
            ' instead of null descriptions. These rows become the skeleton that the cobro and pago
            ' sums fill in.
            strSQL &= "DiarioCaja.FormaDePago, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago "
            strSQL &= "FROM DiarioCaja "
            strSQL &= "LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
            strSQL &= "LEFT OUTER JOIN ConceptosCuentas ON DiarioCaja.ConceptoId = ConceptosCuentas.IdConcepto "
            strSQL &= "WHERE "
            ' In seller mode the seller code is written straight into the SQL and the {0} and {1}
            ' placeholders are absent; String.Format simply ignores the unused arguments.
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= " AND Caja={1}"
                End If
            End If
            strSQL &= " AND Ticket<>0 "
            ' The listed concepts are kept out of this breakdown. CD entries are reported in their
            ' own CierreDia section, and SU/DE are handled through the surplus and deficit columns
            ' of IngresosYPagos.
            strSQL &= " AND ConceptoId NOT IN ('CD','ID','X','SU','DE') AND (CodigoZ={2} "
            ' With intZ = 0 the filter reads (CodigoZ=0 OR CodigoZ is null), so entries not yet
            ' assigned to any closing are included. With intZ = 12 it is just (CodigoZ=12).
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= "GROUP BY DiarioCaja.ConceptoId,ConceptosCuentas.Descripcion, "
            strSQL &= "DiarioCaja.FormaDePago,FormasDePago.DocumentoDePago "
            strSQL &= "ORDER BY DiarioCaja.ConceptoId, DiarioCaja.FormaDePago "
            ' Placeholders: {0} shop, {1} till, {2} Z number.
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            ' Data come from the web service only when it is enabled, counting is per seller and
            ' the shop's OnlineDiarioCaja flag is set. Every later query repeats this test,
            ' including the work-table statements. Copy takes the first result table out of the
            ' returned DataSet.
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttDetalleConceptoFormaPago = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttDetalleConceptoFormaPago = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            ' PASO 1.2 .. Crear las columnas arqueables con el fin de que al ser actualizadas
            '              se ganen en rapidez
            With dttDetalleConceptoFormaPago
                ' Added empty and filled row by row in the loop below.
                .Columns.Add("Cuenta", Type.GetType("System.Double"))
                .Columns.Add("ImporteCobro", Type.GetType("System.Double"))
                .Columns.Add("ImportePago", Type.GetType("System.Double"))

                .Columns("Cuenta").ReadOnly = False
                .Columns("ImporteCobro").ReadOnly = False
                .Columns("ImportePago").ReadOnly = False
            End With


            ' PASO 1.3 .. Obtener y sumarizar asientos de cobro
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttAuxiliar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttAuxiliar = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Cobros y pagos")
            ' Template for the cobro sums of one pair. %Importe% is replaced textually before
            ' String.Format, which then fills {2} payment method, {3} concept and {4} Z number.
            ' Grouping by the pair means at most one row comes back.
            strCobrosPagos = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
            strCobrosPagos &= "FROM DiarioCaja "

            strCobrosPagos &= "WHERE  "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strCobrosPagos &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strCobrosPagos &= " Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strCobrosPagos &= " AND Caja={1} "
                End If

            End If
            strCobrosPagos &= " AND Ticket<>0 "
            ' Only cobro entries (CobroOPago='C') of the given pair are summed here.
            strCobrosPagos &= "AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='C' AND (CodigoZ={4} "
            If intZ = 0 Then
                strCobrosPagos &= " OR CodigoZ is null "
            End If
            strCobrosPagos &= ") "
            strCobrosPagos &= "GROUP BY ConceptoId, FormaDePago"

            ' Same template for pagos (CobroOPago='P'), kept in the variable first used for the
            ' Auditoria filter.
            strCobrosPagosVendedor = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
            strCobrosPagosVendedor &= "FROM DiarioCaja "
            strCobrosPagosVendedor &= "WHERE  "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strCobrosPagosVendedor &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strCobrosPagosVendedor &= " Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strCobrosPagosVendedor &= "AND Caja={1}  "
                End If
            End If
            strCobrosPagosVendedor &= " AND Ticket<>0 "
            strCobrosPagosVendedor &= "AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='P' AND (CodigoZ={4} "
            If intZ = 0 Then
                strCobrosPagosVendedor &= " OR CodigoZ is null "
            End If
            strCobrosPagosVendedor &= ") "
            strCobrosPagosVendedor &= "GROUP BY ConceptoId, FormaDePago"

            ' PASO 1.3.1 .. Sumarizamos Cobros
            For intCountFilas = 0 To dttDetalleConceptoFormaPago.Rows.Count - 1
                ' Each pair starts at zero, so a pair with no cobros or no pagos keeps 0 in that
                ' column instead of null.
                dttDetalleConceptoFormaPago.Rows(intCountFilas)("Cuenta") = 0
                dttDetalleConceptoFormaPago.Rows(intCountFilas)("ImporteCobro") = 0
                dttDetalleConceptoFormaPago.Rows(intCountFilas)("ImportePago") = 0

                ' Cobros
                strSQL = Replace(strCobrosPagos, "%Importe%", "Importe")

                ' Single quotes inside the pair values are doubled so that the values stay within
                ' the SQL string literals.
                strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, _
                                                                          dttDetalleConceptoFormaPago.Rows(intCountFilas)("FormaDePago").ToString.Replace("'", "''"), _
                                                                          dttDetalleConceptoFormaPago.Rows(intCountFilas)("ConceptoId").ToString.Replace("'", "''"), intZ)

                If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    dttAuxiliar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Else
                    dttAuxiliar = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                ' Cobros set Cuenta and ImporteCobro. For example, three cobros of 10, 15 and
                ' 20.50 give Cuenta 3 and ImporteCobro 45.50.
                If Not dttAuxiliar Is Nothing AndAlso dttAuxiliar.Rows.Count > 0 Then
                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("Cuenta") = dttAuxiliar.Rows(0)("Cuenta")
                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("ImporteCobro") = dttAuxiliar.Rows(0)("Importe")
                End If

                'Pagos
                strSQL = Replace(strCobrosPagosVendedor, "%Importe%", "Importe")

                strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, _
                                                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("FormaDePago").ToString.Replace("'", "''"), _
                                                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("ConceptoId").ToString.Replace("'", "''"), intZ)

                If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    dttAuxiliar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).tables(0).copy
                Else
                    dttAuxiliar = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                If Not dttAuxiliar Is Nothing AndAlso dttAuxiliar.rows.count > 0 Then
                    ' Pagos add their count to the cobro count instead of replacing it. With one
                    ' pago of 10, the pair above ends with Cuenta 4, ImporteCobro 45.50 and
                    ' ImportePago 10.
                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("Cuenta") += dttAuxiliar.Rows(0)("Cuenta")
                    dttDetalleConceptoFormaPago.Rows(intCountFilas)("ImportePago") = dttAuxiliar.Rows(0)("Importe")
                End If

            Next

            ' Named as the layouts and the translation routine expect.
            dttDetalleConceptoFormaPago.TableName = "DetalleConceptoFormaDePago"

            ds.Tables.Add(dttDetalleConceptoFormaPago)
#End Region
#Region "PASO 2-Crear la tabla Cierredia"
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("CierreDia")
            ' One row per CD entry in scope, not grouped, with ImporteZ reported under the name
            ' Importe.
            strSQL = "SELECT DiarioCaja.ConceptoId, CASE WHEN ConceptosCuentas.Descripcion IS NULL THEN '' ELSE ConceptosCuentas.Descripcion END AS DescripcionConcepto, "
            strSQL &= "DiarioCaja.FormaDePago, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DescripcionFormaDePago, ImporteZ AS Importe "
            strSQL &= "FROM DiarioCaja "
            strSQL &= "LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
            strSQL &= "LEFT OUTER JOIN ConceptosCuentas ON DiarioCaja.ConceptoId = ConceptosCuentas.IdConcepto "
            strSQL &= "WHERE  "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= "AND Caja={1}   "
                End If
            End If
            strSQL &= "AND ConceptoId='CD' AND (CodigoZ={2}"
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= "ORDER BY DiarioCaja.ConceptoId, DiarioCaja.FormaDePago "
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttCierreDia = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttCierreDia = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttCierreDia.TableName = "CierreDia"
            ds.Tables.Add(dttCierreDia)
#End Region
#Region "PASO 3-Crear la tabla Devoluciones"
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Devoluciones")
            strSQL = "SELECT DiarioCaja.Concepto as Concepto, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago, Importe "
            strSQL &= "FROM DiarioCaja "
            strSQL &= "LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
            strSQL &= "WHERE  "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= "AND Caja={1}  "
                End If
            End If
            ' Returns TK entries with a negative amount, listed one by one in concept order.
            strSQL &= "AND ConceptoId='TK' AND Importe<0 AND (CodigoZ={2} "
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= "ORDER BY  DiarioCaja.Concepto "
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttDevoluciones = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttDevoluciones = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttDevoluciones.TableName = "Devoluciones"
            ds.Tables.Add(dttDevoluciones)
#End Region

#Region "PASO 4-Crear la tabla dttIngresosYPagos La crea con valores 0 en importeIngreso,ImportePagos y ImporteVenta"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Ingresos y Pagos")

            'Crear Columnas
            With dttIngresosYPagos
                .Columns.Add("ImporteIngresos", Type.GetType("System.Double"))
                .Columns.Add("ImportePagos", Type.GetType("System.Double"))
                .Columns.Add("ImporteVentaNeto", Type.GetType("System.Double"))
                .Columns.Add("ImporteVentaImpuestos", Type.GetType("System.Double"))
                .Columns.Add("ImporteVentaTotal", Type.GetType("System.Double"))

                .Columns("ImporteIngresos").ReadOnly = False
                .Columns("ImportePagos").ReadOnly = False
                .Columns("ImporteVentaNeto").ReadOnly = False
                .Columns("ImporteVentaImpuestos").ReadOnly = False
                .Columns("ImporteVentaTotal").ReadOnly = False

                .Columns.Add("ImporteDeficit", Type.GetType("System.Double"))
                .Columns.Add("ImporteSuperavit", Type.GetType("System.Double"))


            End With

            ' A single row holds the period's money totals. The three sale totals start at 0 and
            ' are replaced in the family section.
            dataFila = dttIngresosYPagos.NewRow
            dataFila("ImporteVentaNeto") = 0
            dataFila("ImporteVentaImpuestos") = 0
            dataFila("ImporteVentaTotal") = 0

            ' PASO 4.1 .. Obtener y sumarizar asientos de cobro
            strSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Ingresos FROM DiarioCaja "
            ' Ingresos: sum of all cobros in scope except SU and X entries. The CASE turns the
            ' null sum of no rows into 0.
            strSQL &= "WHERE CobroOPago='C' "
            strSQL &= "AND Ticket<>0"
            strSQL &= " AND ConceptoId<>'SU' "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " AND Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= "AND Caja={1} "
                End If
            End If
            strSQL &= " AND ConceptoId<>'X' AND (CodigoZ={2} "
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dataFila("ImporteIngresos") = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
            Else
                ' ExecuteSQLScalar returns the single summed value, which goes straight into the
                ' row.
                dataFila("ImporteIngresos") = VGSQL.ExecuteSQLScalar(strSQL, True)
            End If

            ' PASO 4.2 .. Obtener y sumarizar asientos de pago

            strSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Pagos FROM DiarioCaja "
            ' Pagos: sum of payments in scope, leaving out SF, X and DE entries.
            strSQL &= "WHERE CobroOPago='P' AND ConceptoID <>'SF' AND ConceptoId<>'X'" 'Se extrae el superavit/deficit por inicio.
            strSQL &= "AND Ticket<>0"
            strSQL &= " AND ConceptoId <>'DE' "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " AND Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= "AND Caja={1} "
                End If
            End If
            strSQL &= " AND (CodigoZ={2}"
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dataFila("ImportePagos") = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
            Else
                dataFila("ImportePagos") = VGSQL.ExecuteSQLScalar(strSQL, True)
            End If

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Deficit Superavit")

            dataFila("ImporteSuperavit") = 0
            dataFila("ImporteDeficit") = 0

            ' Calcular los valores de deficit y superavit
            If Not dttInformeDeclaracion Is Nothing AndAlso dttInformeDeclaracion.Rows.Count > 1 Then
                ' Surplus and deficit come from the form's declaration report table, not from the
                ' journal: SU rows add to ImporteSuperavit and DE rows to ImporteDeficit. The loop
                ' runs only when that table has at least two rows; otherwise both stay 0.
                For intCountFilas = 0 To dttInformeDeclaracion.Rows.Count - 1
                    If dttInformeDeclaracion.Rows(intCountFilas)("ConceptoId") = "SU" Then
                        dataFila("ImporteSuperavit") += dttInformeDeclaracion.Rows(intCountFilas)("Importe")
                    End If

                    If dttInformeDeclaracion.Rows(intCountFilas)("ConceptoId") = "DE" Then
                        dataFila("ImporteDeficit") += dttInformeDeclaracion.Rows(intCountFilas)("Importe")
                    End If

                Next
            End If

            dttIngresosYPagos.Rows.Add(dataFila)
            dttIngresosYPagos.TableName = "IngresosYPagos"

            ds.Tables.Add(dttIngresosYPagos)
#End Region

#Region "PASO 5-Crear la tabla OperacionesFamilias"

            ' PASO 5.1 .. Crear tablas temporales para guardar los datos (una para el diario y otra para el detalle)
            '             Borrar la tabla en caso de que exista.
            strTablaCZ = "TmpImpresionEstadisticasT" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja
            ' The work table name embeds shop and till, for example TmpImpresionEstadisticasT3C2,
            ' so each till rebuilds its own. Dropping it first discards the previous run; when the
            ' table does not exist, DROP fails and the error is ignored.
            Try
                strSQL = "DROP TABLE " & strTablaCZ
                If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
                Else
                    VGSQL.ExecuteSQL(strSQL, False, False)
                End If
            Catch ex As Exception
            End Try
            Try
                ' The columns mirror the document key used to join Estadisticas: ticket, shop,
                ' till, concept, series and year. A failure here is also ignored.
                strSQL = "CREATE TABLE " & strTablaCZ & " (Ticket int, Tienda int, Caja int, ConceptoId nvarchar(4),Serie nvarchar(3),Año int)"
                If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
                Else
                    VGSQL.ExecuteSQL(strSQL, False, False)
                End If
            Catch ex As Exception
            End Try

            ' PASO 5.2 .. Insertar las cabeceras en la tabla temporal de diario
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("TmpImpresionEstadisticas1")
            ' Copies one row per TK or FC document in scope. Grouping removes duplicates when a
            ' document appears in several journal rows, so later joins do not multiply
            ' Estadisticas lines. The year is kept because the joins also match on series and
            ' year.
            strSQL = "INSERT INTO " & strTablaCZ & " (Ticket, Tienda, Caja, ConceptoId,Serie,Año)"
            strSQL &= " (SELECT Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha) As Año "
            strSQL &= " FROM DiarioCaja"
            strSQL &= " WHERE ConceptoId IN ('TK', 'FC')  "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= " AND Tienda = {0}"
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= " AND Caja = {1}  "
                End If
            End If
            strSQL &= " AND (CodigoZ = {2} "
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= " GROUP BY Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha))"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
            Else
                VGSQL.ExecuteSQL(strSQL, False, True)
            End If

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("TmpImpresionEstadisticas2")
            ' For each family: net sales, taxes (ImporteIva plus ImporteRecargoEquivalencia),
            ' gross total and quantity sold. Only lines of documents listed in the work table are
            ' counted. Families without a description get null from the outer join. Rows are
            ' sorted by net sales, largest first.
            strSQL = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteVentaNeto,"
            strSQL &= "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteVentaImpuestos,"
            strSQL &= "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe,"
            strSQL &= "Estadisticas.Familia, FamiliasDeArticulos.Descripcion AS DescripcionFamilia,"
            strSQL &= "SUM(Estadisticas.Cantidad) AS Cuenta "

            strSQL &= " FROM  Estadisticas INNER JOIN " & strTablaCZ
            strSQL &= " ON " & strTablaCZ & ".Ticket = Estadisticas.NumeroDeFactura AND " & strTablaCZ & ".Tienda = Estadisticas.NumeroDeTienda AND  "
            strSQL &= strTablaCZ & ".Caja = Estadisticas.NumeroDeCaja AND "
            strSQL &= strTablaCZ & ".ConceptoId = Estadisticas.TipoDocumento AND  "
            strSQL &= strTablaCZ & ".Serie = Estadisticas.Serie And " & strTablaCZ & ".Año = DATEPART(year,Estadisticas.FechaFactura)"

            strSQL &= " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "
            strSQL &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
            strSQL &= " GROUP BY Estadisticas.Familia, FamiliasDeArticulos.Descripcion  ORDER BY ImporteVentaNeto DESC"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("OperacionesFamilias")
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttOperacionesFamilias = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttOperacionesFamilias = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttOperacionesFamilias.TableName = "OperacionesFamilias"
            ds.Tables.Add(dttOperacionesFamilias)

            ' Añadir la asignacion del total del pasoTPV+Asientos con la suma total de las operaciones de cada familia
            If Not dttOperacionesFamilias Is Nothing AndAlso dttOperacionesFamilias.Rows.Count > 0 Then
                ' The sale totals of IngresosYPagos become the sums over the families. With no
                ' families they are set to 0, so later reads never find null.
                dttIngresosYPagos.Rows(0)("ImporteVentaNeto") = dttOperacionesFamilias.Compute("SUM(ImporteVentaNeto)", "")
                dttIngresosYPagos.Rows(0)("ImporteVentaImpuestos") = dttOperacionesFamilias.Compute("SUM(ImporteVentaImpuestos)", "")
                dttIngresosYPagos.Rows(0)("ImporteVentaTotal") = dttOperacionesFamilias.Compute("SUM(Importe)", "")
            Else
                dttIngresosYPagos.Rows(0)("ImporteVentaNeto") = 0
                dttIngresosYPagos.Rows(0)("ImporteVentaImpuestos") = 0
                dttIngresosYPagos.Rows(0)("ImporteVentaTotal") = 0
            End If

            ' Obtenemos el diario para realizar los % de cada familia sobre el total de las ventas de la tabla TKFC
            dblTotalAcumuladoConceptos = CDbl(ds.Tables("IngresosYPagos").Rows(0)("ImporteVentaTotal"))

            ' calculamos el porcentaje en cada una de las filas
            With dttOperacionesFamilias
                .Columns.Add("PorcentajeSobreVentas", Type.GetType("System.Double"))

                For intCountFilas = 0 To .Rows.Count - 1
                    If dblTotalAcumuladoConceptos = 0 Then
                        .Rows(intCountFilas)("PorcentajeSobreVentas") = 0
                    Else
                        ' Share of each family in the gross total; for example, Importe 500 out of
                        ' 2000 gives 25. A zero total gives 0 instead of dividing by zero. The
                        ' result is rounded to the company's amount decimals.
                        .Rows(intCountFilas)("PorcentajeSobreVentas") = System.Math.Round((100 / dblTotalAcumuladoConceptos) * .Rows(intCountFilas)("Importe"), General.Empresa.intDecimalesImporte)
                    End If

                Next
            End With

#End Region

#Region "PASO 6-Crear la tabla Anulaciones Detalle y AnulacionesTotal"

            ' PASO 6.1 .. AnulacionesDetalle
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("AnulacionesDetalle")
            ' One row per sold line with a negative quantity in the documents of the work table,
            ' with its gross amount, in invoice date order.
            strSQL = "SELECT Estadisticas.NumeroDeFactura as Ticket, Estadisticas.CodigoDeArticulo as Articulo,"
            strSQL &= " Estadisticas.Cantidad as Cantidad, (Estadisticas.ImporteFactura+Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) as Importe "
            strSQL &= " FROM  Estadisticas INNER JOIN " & strTablaCZ
            strSQL &= " ON " & strTablaCZ & ".Ticket = Estadisticas.NumeroDeFactura AND " & strTablaCZ & ".Tienda = Estadisticas.NumeroDeTienda AND  "
            strSQL &= strTablaCZ & ".Caja = Estadisticas.NumeroDeCaja AND "
            strSQL &= strTablaCZ & ".ConceptoId = Estadisticas.TipoDocumento AND  "
            strSQL &= strTablaCZ & ".Serie = Estadisticas.Serie And " & strTablaCZ & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
            strSQL &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND Estadisticas.Cantidad<0"
            strSQL &= " ORDER BY Estadisticas.FechaFactura"

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttAnulacionesDetalle = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttAnulacionesDetalle = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttAnulacionesDetalle.TableName = "AnulacionesDetalle"

            ds.Tables.Add(dttAnulacionesDetalle)

            ' PASO 6.2 .. AnulacionesTotal
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("AnulacionesTotal")
            ' Aggregate without GROUP BY, so it always returns exactly one row. With no negative
            ' lines, the CASE expressions give quantity 0 and amount 0.
            strSQL = "SELECT CASE WHEN SUM(Estadisticas.Cantidad) IS NULL THEN 0 ELSE SUM(Estadisticas.Cantidad) END AS Cantidad, "
            strSQL &= " CASE WHEN SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe"
            strSQL &= " FROM  Estadisticas INNER JOIN " & strTablaCZ
            strSQL &= " ON " & strTablaCZ & ".Ticket = Estadisticas.NumeroDeFactura AND " & strTablaCZ & ".Tienda = Estadisticas.NumeroDeTienda AND  "
            strSQL &= strTablaCZ & ".Caja = Estadisticas.NumeroDeCaja AND "
            strSQL &= strTablaCZ & ".ConceptoId = Estadisticas.TipoDocumento AND  "
            strSQL &= strTablaCZ & ".Serie = Estadisticas.Serie And " & strTablaCZ & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
            strSQL &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))  AND Estadisticas.Cantidad<0 "
            strSQL &= " ORDER BY Importe DESC"

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttAnulacionesTotal = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttAnulacionesTotal = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttAnulacionesTotal.TableName = "AnulacionesTotal"

            ds.Tables.Add(dttAnulacionesTotal)

#End Region

#Region "PASO 7-Crear la tabla DesgloseIva"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Agrupacion por iva")
            ' One row per tax type and rate, with base, taxes and total for the documents of the
            ' work table.
            strSQL = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteBase,"
            strSQL &= "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteImpuestos,"
            strSQL &= "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteTotal,"
            strSQL &= "Estadisticas.TipoIva, Estadisticas.PorcentajeIva "
            strSQL &= " FROM  Estadisticas INNER JOIN " & strTablaCZ
            strSQL &= " ON  " & strTablaCZ & ".Ticket = Estadisticas.NumeroDeFactura AND " & strTablaCZ & ".Tienda = Estadisticas.NumeroDeTienda AND  "
            strSQL &= strTablaCZ & ".Caja = Estadisticas.NumeroDeCaja AND "
            strSQL &= strTablaCZ & ".ConceptoId = Estadisticas.TipoDocumento AND  "
            strSQL &= strTablaCZ & ".Serie = Estadisticas.Serie And " & strTablaCZ & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
            strSQL &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
            strSQL &= " GROUP BY Estadisticas.TipoIva, Estadisticas.PorcentajeIva "

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttDesgloseIva = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttDesgloseIva = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttDesgloseIva.TableName = "DesgloseIva"

            ds.Tables.Add(dttDesgloseIva)
#End Region

#Region "PASO 8-Crear la tabla NumeracionDocumentos"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("NumeracionDocumentos")
            ' For each origin and concept, the lowest and highest document numbers, with Origen
            ' built as, for example, 'T3C2'. In a unified count each till of the shop gets its own
            ' rows because the grouping includes shop and till.
            strSQL = "SELECT ('T' + cast(Tienda as nvarchar(10)) + 'C' + cast(Caja as nvarchar(10))) AS Origen, ConceptoId as Concepto, CASE WHEN MIN(Ticket) IS NULL THEN 0 ELSE MIN(Ticket) END AS NumeroInicial, CASE WHEN MAX(Ticket) IS NULL THEN 0 ELSE MAX(Ticket) END AS NumeroFinal "
            strSQL &= "FROM DiarioCaja WHERE ConceptoId IN ('TK', 'FC') AND "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= "Tienda={0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= " AND Caja={1} "
                End If
            End If
            strSQL &= " AND (CodigoZ={2} "
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= "GROUP BY Tienda,Caja,ConceptoId"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttNumeracionDocumentos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttNumeracionDocumentos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttNumeracionDocumentos.TableName = "NumeracionDocumentos"

            ds.Tables.Add(dttNumeracionDocumentos)

#End Region

            ' PASO 9.1 .. Crear la tabla de los vendedores
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("OperacionesVendedores")
            ' Seller list. With sellers per line, sellers come from Estadisticas lines joined to
            ' their journal documents; otherwise they come from the journal's own seller column.
            ' Names are taken from Vendedores by left join, so an unknown seller has a null name.
            If General.Configuracion.blnVendedorPorLinea Then
                strSQL = "SELECT Estadisticas.Vendedor as Vendedor,Nombre"
                strSQL &= " FROM Estadisticas INNER JOIN DiarioCaja ON DiarioCaja.Ticket=Estadisticas.NumeroDeFactura "
                strSQL &= " AND DiarioCaja.ConceptoId = Estadisticas.TipoDocumento AND DiarioCaja.Serie = Estadisticas.Serie"
                strSQL &= " AND DATEPART(year,DiarioCaja.Fecha) = DATEPART(year,Estadisticas.FechaFactura) AND DiarioCaja.Caja=Estadisticas.NumeroDeCaja"
                strSQL &= " AND DiarioCaja.Tienda=Estadisticas.NumeroDeTienda"
                strSQL &= " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
                strSQL &= " WHERE "
                If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    strSQL &= "   Estadisticas.Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
                Else
                    strSQL &= " DiarioCaja.Tienda = {0} "
                    If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                        strSQL &= " And Caja = {1} "
                    End If
                End If
                strSQL &= " AND Ticket <> 0  And (CodigoZ = {2}"
                If intZ = 0 Then
                    strSQL &= " OR CodigoZ is null "
                End If
                strSQL &= ") "
                strSQL &= " GROUP BY Estadisticas.Vendedor,Nombre"
            Else
                strSQL = "SELECT DiarioCaja.Vendedor,Nombre"
                strSQL &= " FROM DiarioCaja LEFT JOIN Vendedores ON DiarioCaja.Vendedor = Vendedores.Vendedor"
                strSQL &= " WHERE "
                If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    strSQL &= "   DiarioCaja.Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
                Else
                    strSQL &= " DiarioCaja.Tienda = {0} "
                    If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                        strSQL &= " And Caja = {1} "
                    End If
                End If
                strSQL &= " AND Ticket <> 0  And (CodigoZ = {2}"
                If intZ = 0 Then
                    strSQL &= " OR CodigoZ is null "
                End If
                strSQL &= ") "
                strSQL &= " GROUP BY DiarioCaja.Vendedor,Nombre"
            End If

            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttOperacionesVendedores = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttOperacionesVendedores = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttOperacionesVendedores.TableName = "OperacionesVendedores"

            With dttOperacionesVendedores
                ' Counter columns are added and zeroed so the rows print even when the per-seller
                ' statistics below are not computed.
                .Columns.Add("Operaciones", Type.GetType("System.Int32"))
                .Columns.Add("TotalAnulaciones", Type.GetType("System.Int32"))
                .Columns.Add("ImporteTotal", Type.GetType("System.Double"))
                .Columns.Add("ImporteTotalConIva", Type.GetType("System.Double"))

                For intCountFilas = 0 To .Rows.Count - 1
                    .Rows(intCountFilas)("Operaciones") = 0
                    .Rows(intCountFilas)("TotalAnulaciones") = 0
                    .Rows(intCountFilas)("ImporteTotal") = 0
                    .Rows(intCountFilas)("ImporteTotalConIva") = 0
                Next
            End With


            ' Crear la tabla de los vendedores Terminales Cocina
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("OperacionesVendedoresTC")
            ' The same seller list broken down by shop and till, with the shop name, filled for
            ' the kitchen-terminal section.
            strSQL = "SELECT DiarioCaja.Vendedor as Vendedor,Vendedores.Nombre as Nombre,DiarioCaja.Tienda as Tienda, Caja,"
            strSQL &= " Tiendas.Nombre as NombreTienda"
            strSQL &= " FROM DiarioCaja "
            strSQL &= " LEFT JOIN Vendedores ON DiarioCaja.Vendedor = Vendedores.Vendedor"
            strSQL &= " LEFT JOIN Tiendas ON DiarioCaja.Tienda = Tiendas.NumeroDeTienda"
            strSQL &= " WHERE   "
            If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                strSQL &= "  DiarioCaja.Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
            Else
                strSQL &= "  DiarioCaja.Tienda = {0} "
                If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                    strSQL &= " And Caja = {1} "
                End If
            End If
            strSQL &= "  AND Ticket <> 0  AND (CodigoZ = {2}"
            If intZ = 0 Then
                strSQL &= " OR CodigoZ is null "
            End If
            strSQL &= ") "
            strSQL &= " GROUP BY DiarioCaja.Vendedor,Vendedores.Nombre,DiarioCaja.Tienda,Caja,Tiendas.Nombre"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttOperacionesVendedoresTC = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttOperacionesVendedoresTC = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
            dttOperacionesVendedoresTC.TableName = "OperacionesVendedoresTC"

            With dttOperacionesVendedoresTC
                .Columns.Add("Operaciones", Type.GetType("System.Int32"))
                .Columns.Add("TotalAnulaciones", Type.GetType("System.Int32"))
                .Columns.Add("ImporteTotal", Type.GetType("System.Double"))
                .Columns.Add("ImporteTotalConIva", Type.GetType("System.Double"))

                For intCountFilas = 0 To .Rows.Count - 1
                    .Rows(intCountFilas)("Operaciones") = 0
                    .Rows(intCountFilas)("TotalAnulaciones") = 0
                    .Rows(intCountFilas)("ImporteTotal") = 0
                    .Rows(intCountFilas)("ImporteTotalConIva") = 0
                Next
            End With

            ' Only inside this block are the seller counters and the General operation totals
            ' filled; otherwise they stay 0.
            If Impresion.ArqueoDeCaja.blnImprimirEstadisticaxVendedor Then

                ' OPERACIONES VENDEDORES
                If General.Configuracion.blnMostrarMensajesError Then MsgBox("Temp")
                ' One row per shop, till, day, ticket and seller. Total is the net amount and
                ' TotalConIva is net plus IVA, without ImporteRecargoEquivalencia. Null amounts
                ' count as 0.
                strSQL = "SELECT NumeroDeTienda as Tienda,NumeroDeCaja as Caja,CONVERT(datetime, CONVERT(nvarchar(8), FechaFactura, 112),103) as Fecha,NumeroDeFactura as Ticket,"
                strSQL &= " Estadisticas.Vendedor as Vendedor,SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS Total, SUM(CASE WHEN ImporteIva IS NULL THEN 0 ELSE ImporteIva END)+ SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS TotalConIva"
                ' The t1 subquery reduces DiarioCaja to one row per document key, Z code and day,
                ' so journal documents with several entries do not multiply the Estadisticas
                ' lines. Converting a date through style 112, an eight-character yyyymmdd string,
                ' drops the time of day.
                strSQL &= " FROM Estadisticas INNER JOIN (SELECT ConceptoId,Tienda,Caja,Ticket,Serie ,CodigoZ,CONVERT(datetime, CONVERT(nvarchar(8), Fecha, 112),103) as Fecha1"
                strSQL &= "        FROM DiarioCaja GROUP BY Tienda,Caja,Ticket,ConceptoId,Serie,CodigoZ,CONVERT(datetime, CONVERT(nvarchar(8), Fecha, 112),103)) t1 ON "
                strSQL &= " t1.Ticket=Estadisticas.NumeroDeFactura "
                strSQL &= " AND t1.ConceptoId = Estadisticas.TipoDocumento AND t1.Serie = Estadisticas.Serie "
                strSQL &= " AND DATEPART(year,t1.Fecha1) = DATEPART(year,Estadisticas.FechaFactura) AND t1.Caja=Estadisticas.NumeroDeCaja"
                strSQL &= " AND t1.Tienda = Estadisticas.NumeroDeTienda"
                strSQL &= " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
                strSQL &= " WHERE  "
                If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    strSQL &= " Estadisticas.Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
                Else
                    strSQL &= " Estadisticas.NumeroDeTienda = {0} "
                    If ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                        strSQL &= " AND Caja = {1} "
                    End If
                End If
                ' Here the Z filter applies to the journal side of the join (t1.CodigoZ).
                strSQL &= " AND t1.Ticket <> 0  And (t1.CodigoZ = {2}"
                If intZ = 0 Then
                    strSQL &= " OR t1.CodigoZ is null "
                End If
                strSQL &= ") "
                strSQL &= " GROUP BY NumeroDeTienda,NumeroDeCaja,CONVERT(datetime, CONVERT(nvarchar(8), FechaFactura, 112),103),NumeroDeFactura,Estadisticas.Vendedor"
                strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)

                If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    dttAuxiliar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Else
                    dttAuxiliar = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

                If General.Configuracion.blnMostrarMensajesError Then MsgBox("dttOperacionesVendedores")

                ' Calculamos el numero de operaciones y el total por cada vendedor
                With dttOperacionesVendedores
                    For intCountFilas = 0 To .Rows.Count - 1

                        ' Counts and sums come from this seller's ticket rows. For example,
                        ' tickets with totals 20, -5 and 30 give Operaciones 3, TotalAnulaciones 1
                        ' (Total<0) and ImporteTotal 45. The seller value is written unquoted into
                        ' the filter expression. A seller with no rows gets Count 0, while SUM
                        ' yields DBNull.
                        .Rows(intCountFilas)("Operaciones") = dttAuxiliar.Compute("Count(Ticket)", "Vendedor=" & .Rows(intCountFilas)("Vendedor"))
                        .Rows(intCountFilas)("TotalAnulaciones") = dttAuxiliar.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intCountFilas)("Vendedor"))

                        .Rows(intCountFilas)("ImporteTotal") = dttAuxiliar.Compute("SUM(Total)", "Vendedor=" & .Rows(intCountFilas)("Vendedor"))
                        .Rows(intCountFilas)("ImporteTotalConIva") = dttAuxiliar.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intCountFilas)("Vendedor"))

                    Next
                    ' The General totals are the sums of those counters over all sellers.
                    ds.Tables("General").Rows(0)("TotalOperaciones") = dttOperacionesVendedores.Compute("SUM(Operaciones)", "")
                    ds.Tables("General").Rows(0)("TotalAnulaciones") = dttOperacionesVendedores.Compute("SUM(TotalAnulaciones)", "")
                End With

                ' OPERACIONES VENDEDORES PARA TERMINALES COCINA
                ' Calculamos el numero de operaciones y el total por cada vendedor
                With dttOperacionesVendedoresTC
                    For intCountFilas = 0 To .Rows.Count - 1

                        ' Same as above but also narrowed to the row's shop and till, so a seller
                        ' who worked on two tills gets separate figures for each.
                        .Rows(intCountFilas)("Operaciones") = dttAuxiliar.Compute("Count(Ticket)", "Vendedor=" & .Rows(intCountFilas)("Vendedor") & " AND Tienda=" & .Rows(intCountFilas)("Tienda") & " AND Caja=" & .Rows(intCountFilas)("Caja"))
                        .Rows(intCountFilas)("TotalAnulaciones") = dttAuxiliar.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intCountFilas)("Vendedor") & " AND Tienda=" & .Rows(intCountFilas)("Tienda") & " AND Caja=" & .Rows(intCountFilas)("Caja"))
                        .Rows(intCountFilas)("ImporteTotal") = dttAuxiliar.Compute("SUM(Total)", "Vendedor=" & .Rows(intCountFilas)("Vendedor") & " AND Tienda=" & .Rows(intCountFilas)("Tienda") & " AND Caja=" & .Rows(intCountFilas)("Caja"))
                        .Rows(intCountFilas)("ImporteTotalConIva") = dttAuxiliar.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intCountFilas)("Vendedor") & " AND Tienda=" & .Rows(intCountFilas)("Tienda") & " AND Caja=" & .Rows(intCountFilas)("Caja"))

                    Next
                End With


            End If


            ' Added after the optional fill so the set holds both tables either way.
            ds.Tables.Add(dttOperacionesVendedores)
            ds.Tables.Add(dttOperacionesVendedoresTC)

#Region "PASO 10 Descuentos promociones"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("dttDescuentosPromociones")
            With dttDescuentosPromociones
                .Columns.Add("ImporteVenta", Type.GetType("System.Double"))
                .Columns.Add("ImporteSegunTarifa", Type.GetType("System.Double"))
                .Columns.Add("ImportePromociones", Type.GetType("System.Double"))
                .Columns.Add("PorcentajeSobreVentas", Type.GetType("System.Double"))
            End With

            dataFila = dttDescuentosPromociones.NewRow
            ' Actual sales are the gross total set in the family section, so this step must come
            ' after it.
            dataFila("ImporteVenta") = dttIngresosYPagos.Rows(0)("ImporteVentaTotal")

            ' For each line, the unit price is the gross amount divided by the quantity, rounded
            ' to two decimals. Lines with zero quantity are excluded so the division is always
            ' defined.
            strSQL = "SELECT NumeroDeFactura,CodigoDeArticulo,CodigoDeCliente,Cantidad, round((Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia)/Estadisticas.Cantidad,2) as Precio "
            strSQL &= " FROM  Estadisticas INNER JOIN "
            strSQL &= strTablaCZ & " ON "
            strSQL &= strTablaCZ & ".Ticket = Estadisticas.NumeroDeFactura AND " & strTablaCZ & ".Tienda = Estadisticas.NumeroDeTienda AND  "
            strSQL &= strTablaCZ & ".Caja = Estadisticas.NumeroDeCaja AND  "
            strSQL &= strTablaCZ & ".ConceptoId = Estadisticas.TipoDocumento AND  "
            strSQL &= strTablaCZ & ".Serie = Estadisticas.Serie And " & strTablaCZ & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
            strSQL &= " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "

            strSQL &= " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND estadisticas.cantidad<>0"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)
            If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                dttAuxiliar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Else
                dttAuxiliar = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If

            ' vamos acumulando los totales
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("DescuentosPromociones")

            Dim intNumeroDeFila As Integer
            Dim dblPrecioTarifa As Double
            Dim dblSumPreciosDiferentes As Double = 0
            ' Creamos la tabla donde trataremos las promociones para luego 
            ' pasarsela al grafico
            dttDescuentosPromocionesDetalle = New DataTable
            With dttDescuentosPromocionesDetalle
                .Columns.Add("Ticket", Type.GetType("System.String"))
                .Columns.Add("Articulo", Type.GetType("System.String"))
                .Columns.Add("ImporteVenta", Type.GetType("System.Double"))
                .Columns.Add("ImporteSegunTarifa", Type.GetType("System.Double"))
                .Columns.Add("ImportePromociones", Type.GetType("System.Double"))
            End With

            dttDescuentosPromocionesDetalle.TableName = "DescuentosPromocionesDetalle"
            ' Miro las línea de los tickets para ver si algún artículo se ha vendido a distintos precios
            If Not dttAuxiliar Is Nothing Then
                For intNumeroDeFila = 0 To dttAuxiliar.Rows.Count - 1
                    ' Price list price for the line's article and client, rounded to the company's
                    ' amount decimals.
                    dblPrecioTarifa = Math.Round(Helpers.DAL.Rutinas.PrecioTarifa(dttAuxiliar.Rows(intNumeroDeFila)("CodigoDeArticulo"), dttAuxiliar.Rows(intNumeroDeFila)("CodigoDeCliente")), General.Empresa.intDecimalesImporte)

                    ' A null computed price counts as 0 in the comparison below.
                    If dttAuxiliar.Rows(intNumeroDeFila)("Precio") Is DBNull.Value Then dttAuxiliar.Rows(intNumeroDeFila)("Precio") = 0
                    ' Prices that differ by more than 0.05 count as a promotion: the tariff amount
                    ' is accumulated and a detail row is recorded. For example, 2 units at 4.00
                    ' against a tariff of 5.00 add 10.00, with detail ImporteVenta 8.00,
                    ' ImporteSegunTarifa 10.00 and ImportePromociones 2.00.
                    If Math.Abs(dblPrecioTarifa - dttAuxiliar.Rows(intNumeroDeFila)("Precio")) > 0.05 Then
                        dblSumPreciosDiferentes += Math.Round(dblPrecioTarifa * dttAuxiliar.Rows(intNumeroDeFila)("Cantidad"), General.Empresa.intDecimalesImporte)

                        dataFilaDetalle = dttDescuentosPromocionesDetalle.NewRow
                        dataFilaDetalle("Ticket") = dttAuxiliar.Rows(intNumeroDeFila)("NumeroDeFactura")
                        dataFilaDetalle("Articulo") = dttAuxiliar.Rows(intNumeroDeFila)("CodigoDeArticulo")
                        dataFilaDetalle("ImporteVenta") = Math.Round(dttAuxiliar.Rows(intNumeroDeFila)("Precio") * dttAuxiliar.Rows(intNumeroDeFila)("Cantidad"), General.Empresa.intDecimalesImporte)
                        dataFilaDetalle("ImporteSegunTarifa") = Math.Round(dblPrecioTarifa * dttAuxiliar.Rows(intNumeroDeFila)("Cantidad"), General.Empresa.intDecimalesImporte)
                        dataFilaDetalle("ImportePromociones") = Math.Round(dataFilaDetalle("ImporteSegunTarifa") - dataFilaDetalle("ImporteVenta"), General.Empresa.intDecimalesImporte)
                        dttDescuentosPromocionesDetalle.Rows.Add(dataFilaDetalle)
                    Else
                        ' Within the tolerance, the line adds its actual amount instead.
                        dblSumPreciosDiferentes += Math.Round(dttAuxiliar.Rows(intNumeroDeFila)("Precio") * dttAuxiliar.Rows(intNumeroDeFila)("Cantidad"), General.Empresa.intDecimalesImporte)
                    End If
                Next

            End If

            ' ImporteSegunTarifa is what sales would have been with the differing lines at tariff
            ' price, and the promotion is that figure minus actual sales. For example, 1010 at
            ' tariff against 1000 sold gives 10 and a percentage of 100/1010 × 10, about 0.99. A
            ' zero sum gives a percentage of 0.
            dataFila("ImporteSegunTarifa") = dblSumPreciosDiferentes
            dataFila("ImportePromociones") = Math.Round(dblSumPreciosDiferentes - dataFila("ImporteVenta"), General.Empresa.intDecimalesImporte)
            If dblSumPreciosDiferentes = 0 Then
                dataFila("PorcentajeSobreVentas") = 0
            Else
                dataFila("PorcentajeSobreVentas") = Math.Round((100 / dblSumPreciosDiferentes) * dataFila("ImportePromociones"), General.Empresa.intDecimalesImporte)
            End If


            ' The summary is a single row; the detail table may be empty when every line matched
            ' its tariff.
            dttDescuentosPromociones.Rows.Add(dataFila)
            dttDescuentosPromociones.TableName = "DescuentosPromociones"
            ds.Tables.Add(dttDescuentosPromociones)

            ds.Tables.Add(dttDescuentosPromocionesDetalle)

#End Region

#Region "PASO 11-Crear la tabla DesgloseDeclaracion"

            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Desglose")

            With dttDesgloseDeclaracion
                .Columns.Add("CodigoFP", Type.GetType("System.String"))
                .Columns.Add("FP", Type.GetType("System.String"))
                .Columns.Add("Base", Type.GetType("System.Double"))
                .Columns.Add("Divisa", Type.GetType("System.String"))
                .Columns.Add("UnidadM", Type.GetType("System.Int32"))
                .Columns.Add("Moneda", Type.GetType("System.String"))
                .Columns.Add("Descripcion", Type.GetType("System.String"))
                .Columns.Add("Cantidad", Type.GetType("System.Int32"))
                .Columns.Add("Importe", Type.GetType("System.Double"))
            End With

            ' Copies only the rows of the form's breakdown table that have a positive quantity.
            If Not dttDesglose Is Nothing AndAlso dttDesglose.Rows.Count > 0 Then
                For intCountFilas = 0 To dttDesglose.Rows.Count - 1
                    ' A null quantity is written back as 0 into the form's own table before the
                    ' test.
                    If dttDesglose.Rows(intCountFilas)("Cantidad") Is DBNull.Value Then
                        dttDesglose.Rows(intCountFilas)("Cantidad") = 0
                    End If
                    If dttDesglose.Rows(intCountFilas)("Cantidad") > 0 Then
                        dataFila = dttDesgloseDeclaracion.NewRow
                        dataFila("CodigoFP") = dttDesglose.Rows(intCountFilas)("FP")
                        ' The payment method description is looked up row by row on the local
                        ' connection, whatever the web-service routing, with an empty string when
                        ' it is null.
                        dataFila("FP") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & dttDesglose.Rows(intCountFilas)("FP").ToString.Replace("'", "''") & "'", True)
                        dataFila("Base") = dttDesglose.Rows(intCountFilas)("Base")
                        dataFila("Divisa") = dttDesglose.Rows(intCountFilas)("Divisa")
                        dataFila("UnidadM") = dttDesglose.Rows(intCountFilas)("UnidadM")
                        dataFila("Moneda") = dttDesglose.Rows(intCountFilas)("Moneda")
                        dataFila("Descripcion") = dttDesglose.Rows(intCountFilas)("Descripcion")
                        dataFila("Cantidad") = dttDesglose.Rows(intCountFilas)("Cantidad")
                        dataFila("Importe") = dttDesglose.Rows(intCountFilas)("Importe")

                        dttDesgloseDeclaracion.Rows.Add(dataFila)
                    End If
                Next
            End If

            ' Named Desglose even though the variable refers to the declaration breakdown.
            dttDesgloseDeclaracion.TableName = "Desglose"
            ds.Tables.Add(dttDesgloseDeclaracion)
#End Region
            ' RESTAURAR INCIDENCIAS
            If Parametros.Balanza.Configuracion.blnActivarPLU AndAlso Parametros.Balanza.Configuracion.sArchivoLectura.Length > 0 AndAlso Parametros.Balanza.Configuracion.sCodigoLecturaArchivo.Length > 0 AndAlso Parametros.Balanza.Configuracion.sInicioCodigoLectura.Length > 0 AndAlso Parametros.Balanza.Configuracion.sCodigoArticuloVarios.Length > 0 AndAlso IO.File.Exists(Parametros.Balanza.Configuracion.sArchivoLectura) Then
                ' Unread scale tickets are listed only when PLU reading is on, every file and code
                ' setting is non-empty and the read file exists.
                dttRxNoLeidos = BalanzaInterpretarArchivo.ObtenerTicketsNoLeidos
            End If
            ' Otherwise the table stays empty, with no columns, but is still added under its name.
            dttRxNoLeidos.TableName = "RxNoLeidos"
            ds.Tables.Add(dttRxNoLeidos)

#Region "PASO 11-Crear la tabla SalidaDeFondos"


            ' The withdrawal table is added only when it has rows, so the layouts must cope with
            ' it being absent.
            If Not dttGridSalida Is Nothing AndAlso dttGridSalida.Rows.Count > 0 Then
                dttGridSalida.TableName = "SalidaDeFondos"
                ds.Tables.Add(dttGridSalida)
            End If
#End Region

            ' Traducir la informacion del TPV en las maquetas
            Helpers.DAL.Rutinas.Traducir(ds)

            ' Guardamos el dataTable con los datos arqueados en el archivo del TPV
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("WriteXml")

            ' Saved with its schema in the data directory, replacing the previous file of the same
            ' name.
            ds.WriteXml(Aplicacion.strDirectorioDatos & "ArqueoDeCajaDeclaracion.xml", XmlWriteMode.WriteSchema)

            ' Impresión del ticket de cierre en formato raw
            If General.Configuracion.blnMostrarMensajesError Then MsgBox("Lanzar Impresion")
            ' Fiscal printer signal: the Talleres type gets a text file and the OPOS type a direct
            ' X or Z call; any other type gets nothing.
            Select Case Impresion.Ticket.intTipoImpresoraFiscal
                Case Constantes.TipoImpresoraFiscal.Talleres
                    If Impresion.Ticket.strRutaImpresoraFiscal <> "" Then
                        Dim ficheroZ As String = Impresion.Ticket.strRutaImpresoraFiscal & "\T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "_" & ds.Tables("General").Rows(0)("Operacion") & ds.Tables("General").Rows(0)("Z") & ".bon"
                        Dim datosImpresion As String
                        If blnModoDeclaracionFondos = True Then
                            datosImpresion = "#I"
                        Else
                            datosImpresion = "#N"
                        End If

                        ' The file is created empty and its stream closed before writing.
                        ' WriteAllText with append False then replaces the whole content.
                        If IO.File.Exists(ficheroZ) = False Then
                            Dim ficheroTemporal As IO.FileStream = File.Create(ficheroZ)
                            ficheroTemporal.Close()
                        End If
                        My.Computer.FileSystem.WriteAllText(ficheroZ, datosImpresion, False, System.Text.Encoding.Default) 'Linea de escritura
                    End If
                Case Constantes.TipoImpresoraFiscal.Opos
                    If blnModoDeclaracionFondos = True Then
                        ' The OPOS call is chosen by the same mode flag that chose 'X' or 'Z' for
                        ' the General row.
                        DispositivosOPOS.ImprimirX()
                    Else
                        DispositivosOPOS.ImprimirZ()
                    End If
            End Select

            ' Fase de impresion de los datos al documento final
            If Impresion.ArqueoDeCaja.blnFormatoTicketDeclaracion Then
                If General.Configuracion.blnMostrarMensajesError Then MsgBox("Imprimir declaracion DTI")

                ' Ticket format: the layout file generates the lines from the set, and the lines
                ' are written to the control tape before any printing or preview.
                Dim DTI As New DocumentoTicket(Impresion.ArqueoDeCaja.strFicheroDocumentoDeclaracion)
                DTI.Generar(ds)
                Dim arrTicket As ArrayList = DTI.ArrayTicket

                ' grabamos en la cinta de control
                CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)
                ' IMPRESION Y VISUALIZACION PREVIA DE LA DECLARACION                                    

                If Impresion.ArqueoDeCaja.blnImprimirDeclaracion And Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    ' Prints the configured number of copies right away. Alternatively it opens a
                    ' preview with the recover buttons hidden and disposes of the preview once it
                    ' is closed.
                    If Impresion.ArqueoDeCaja.blnImprimirDeclaracionVistaPreliminar = False Then
                        DTI.Imprimir(Impresion.ArqueoDeCaja.intNumeroDeCopias, Impresion.ArqueoDeCaja.dttTPVPeriferico)
                    Else
                        Dim rpVistaPreliminar As New VisorTicket
                        With rpVistaPreliminar
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = Impresion.ArqueoDeCaja.intNumeroDeCopias
                            .EsTicket = False
                            .Ticket = arrTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If
            Else
                If General.Configuracion.blnMostrarMensajesError Then MsgBox("Imprimir declaracion RPT")
                ' Report format: formulas are enabled before Generar, and if Generar returns False
                ' nothing is saved or printed.
                Dim IR As New DocumentoInforme(Impresion.ArqueoDeCaja.strFicheroDocumentoDeclaracion, DocumentoInforme.DataSourceType.DataSet, Impresion.ArqueoDeCaja.dttTPVPeriferico)
                Dim strRutaArchivoRPT As String

                IR.ActivarFormulasInforme()

                If IR.Generar(ds) Then

                    ' GRABAR EL INFORME IMPRESO
                    If Impresion.ArqueoDeCaja.blnGuardarInformesImpresosDeclaracion Then
                        ' Saved report name; for example, shop 3, till 2 and tape position 1045
                        ' give T3C2P1045_ followed by the document name and .rpt. The file goes in
                        ' the printed-reports directory.
                        strRutaArchivoRPT = "T" + Aplicacion.intNumeroDeTienda.ToString + "C" + Aplicacion.intNumeroDeCaja.ToString + _
                                            "P" + lngPosicionCintaDeclaracion.ToString + "_" + _
                                            Impresion.ArqueoDeCaja.strFicheroDocumentoImpresoDeclaracion + ".rpt"

                        strRutaArchivoRPT = Impresion.General.strDirectorioInformesImpresos + strRutaArchivoRPT

                        IR.ExportToRPT(strRutaArchivoRPT)
                    End If

                    ' Printing or preview follows the same switches as the ticket format.
                    If Impresion.ArqueoDeCaja.blnImprimirDeclaracion And Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If Impresion.ArqueoDeCaja.blnImprimirDeclaracionVistaPreliminar = False Then
                            IR.Imprimir(Impresion.ArqueoDeCaja.intNumeroDeCopias)
                        Else
                            Dim rpVistaPreliminar As New VisorInforme
                            With rpVistaPreliminar
                                .Documento = IR
                                ' The viewer is shown modally and disposed of right after it
                                ' closes.
                                .ShowDialog()
                            End With
                            rpVistaPreliminar.Dispose()
                        End If
                    End If

                End If

            End If

            ' enviamos el mensaje por sms con los cobros arqueados del diario de caja
            If General.Configuracion.blnActivarSMS AndAlso General.SMS.sMovilArqueo <> "" AndAlso blnModoDeclaracionFondos = False Then
                Try
                    Dim strSMS As String = ""
                    ' Only closings, not funds declarations, send the SMS, and only with SMS
                    ' enabled and a phone number set. The text reads like "DECLARACION Z:12 T3C2
                    ' --- Ingreso: 500; Superavit: 0; Pagos: 40; …; TOTAL: 1210".
                    strSMS = "DECLARACION Z:" & intZ.ToString
                    If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                        strSMS &= " VEND: " & Venta.Vendedor.Rows(0).Item("Vendedor").ToString
                    Else
                        strSMS &= " T" & Aplicacion.intNumeroDeTienda.ToString & "C" & Aplicacion.intNumeroDeCaja
                    End If
                    strSMS &= " --- "

                    strSMS &= "Ingreso: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteIngresos").ToString & "; "
                    ' Surplus and deficit were set to 0 in the funds section, so they normally
                    ' appear in the message.
                    If ds.Tables("IngresosYPagos").Rows(0).Item("ImporteSuperavit").ToString <> "" Then strSMS &= "Superavit: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteSuperavit").ToString & "; "
                    strSMS &= "Pagos: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImportePagos").ToString & "; "
                    If ds.Tables("IngresosYPagos").Rows(0).Item("ImporteDeficit").ToString <> "" Then strSMS &= "Deficit: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteDeficit").ToString & "; "
                    strSMS &= "Ventas: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteVentaNeto").ToString & "; "
                    strSMS &= "IVA: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteVentaImpuestos").ToString & "; "
                    strSMS &= "TOTAL: " & ds.Tables("IngresosYPagos").Rows(0).Item("ImporteVentaTotal").ToString



                    ' Any failure while sending is swallowed, so it cannot undo the printing
                    ' already done.
                    Helpers.DAL.Rutinas.EnviarSMSMovil(General.SMS.sMovilArqueo, strSMS)

                Catch ex As Exception

                End Try

            End If
            ' Detaching the tables lets the form's shared tables join another DataSet on a later
            ' run. The Finally block repeats this for the failure path, and a second Clear on an
            ' empty collection does nothing.
            ds.Tables.Clear()
        Catch exGenerar As Exception
            ' The error is shown, logged with informational severity and not rethrown, so the
            ' caller carries on.
            MsgBox("Error generando datos para la impresión: " & exGenerar.Message)
            Aplicacion.ErrorHandler(exGenerar, Aplicacion.SeveridadError.Informacion)
        Finally
            ds.Tables.Clear()
        End Try


    End Sub
End Class
