' Builds the per-payment-method cash count grid and binds it to GridDeclaracion.
' CargaGridDeclaracion loads the TPV payment methods into dttGridDeclaracion and adds the computed
' columns. It then fills the opening balance, receipts and payments from DiarioCaja, matching rows
' by FormaDePago. These are read through the web service when per-seller counting runs online, and
' locally otherwise. Finally it derives SaldoCaja and a prefilled Declaracion per row, and
' EstaEnListaDeCodigos decides which methods are hidden.
#Region "IMPORTS"

Imports System
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.PointOfService
Imports VGSQL = CynoRex.Helpers.SQL
Imports CynoRex.Win.Helpers

#End Region


Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "LIMPIAR CONTROLES"

#End Region

#Region "INICIALIZAR"

#End Region

#Region "CARGAR DATOS"

    ''' <summary>
    ''' Assigns a new dttGridDeclaracion on every call and binds it only at the end, so values from
    ''' an earlier load are discarded.
    ''' </summary>
    Private Sub CargaGridDeclaracion()

        'dttGridDeclaracion
        Dim dtt As DataTable
        Dim dtt1 As DataTable
        Dim dtt2 As DataTable
        Dim i As Integer
        Dim iPos As Integer
        Dim strSQL As String = ""

        ' The rows of this query are the only rows in the grid; DiarioCaja rows for other methods
        ' are later skipped when SearchByKey finds no match.
        strSQL = "SELECT FormaDePago, DocumentoDePago "
        strSQL += " FROM FormasDePago WHERE EsDeTPV=1 "
        '
        If Parametros.FormasDePago.Configuracion.strOcultar.Length > 0 Then
            ' strOcultar is pasted into the IN list as it stands, so it must already hold SQL
            ' literals separated by commas.
            strSQL += " AND FormaDePago NOT IN ( " & Parametros.FormasDePago.Configuracion.strOcultar & ")"
        End If
        '
        strSQL += " ORDER BY DocumentoDePago "
        dttGridDeclaracion = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        '

        '            
        With dttGridDeclaracion
            ' Columns added after the query start as DBNull in every row, so the loop below sets
            ' them to 0 before any arithmetic reads them.
            .Columns.Add("SaldoInicial", GetType(Double))
            .Columns.Add("Cobros", GetType(Double))
            .Columns.Add("Pagos", GetType(Double))
            .Columns.Add("SaldoCaja", GetType(Double))
            .Columns.Add("Declaracion", GetType(Double))
            .Columns.Add("FactorCambioDeDivisa", GetType(Double))
            .Columns.Add("EsVisible", GetType(Boolean))
            'inicializar
            For i = 0 To dttGridDeclaracion.Rows.Count - 1
                .Rows(i)("SaldoInicial") = 0
                .Rows(i)("Cobros") = 0
                .Rows(i)("Pagos") = 0
                .Rows(i)("SaldoCaja") = 0
                .Rows(i)("Declaracion") = 0
                ' Stored for the grid only; none of the sums in this method use the exchange
                ' factor.
                .Rows(i)("FactorCambioDeDivisa") = Aplicacion.FactorCambioDeDivisa(.Rows(i)("FormaDePago"), Aplicacion.strDivisa)
                .Rows(i)("EsVisible") = True
            Next
        End With
        'SaldoInicial
        strSQL = ""
        ' A null ImporteZ is read as 0, so an opening entry with no Z amount adds nothing.
        strSQL += "SELECT FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END As Importe "
        strSQL += "FROM DiarioCaja "
        strSQL += " WHERE "
        strSQL += "  (Situacion='P') AND "
        strSQL += "  (ConceptoId='ID') AND "
        '
        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True Then
            'agrupa por vendedor.
            strSQL += "  (Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor") & ") "
        Else
            ' With a unified count the Caja filter is dropped, so the opening balance covers every
            ' till of the store.
            If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                strSQL += "  (Caja = {1}) AND "
            End If
            strSQL += "  (Tienda = {0}) "
        End If
        ' Fills {0} with the store and {1} with the till; the per-seller text has no placeholders,
        ' so it passes through unchanged.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
        '
        If (Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then
            'ACCESO ONLINE
            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy()
        Else
            'ACCESO LOCAL
            dtt = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        End If
        '
        For i = 0 To dtt.Rows.Count - 1
            ' A negative index means the method is not a grid row, and the amount is ignored.
            iPos = TelviZa.Helpers.DataTable.SearchByKey(dttGridDeclaracion, "FormaDePago", dtt.Rows(i)("FormaDePago"))
            If iPos >= 0 Then
                With dttGridDeclaracion.Rows(iPos)
                    ' Uses += because this query is not grouped, so several opening entries for
                    ' one method add up, e.g. 50 and 20.5 give 70.5.
                    .Item("SaldoInicial") += Math.Round(dtt.Rows(i).Item("Importe"), Parametros.General.Empresa.intDecimalesImporte)
                End With
            End If
            '
        Next
        'cobros y pagos del dia
        strSQL = ""
        ' %Campo% and %CobroOPago% survive String.Format because they have no braces, so one
        ' template yields both the receipts and the payments query.
        strSQL += "SELECT FormaDePago, CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS %Campo% "
        strSQL += "FROM DiarioCaja "
        strSQL += " WHERE (CobroOPago = '%CobroOPago%') AND "
        strSQL += "       (Situacion='P') AND "
        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True Then
            'agrupa por vendedor.
            strSQL += "  (Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor") & ") "
        Else
            strSQL += "       (Tienda = {0}) "
            If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
                strSQL += " AND (Caja = {1})  "
            End If
        End If
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
        ' Appended after formatting, so each method returns one summed row.
        strSQL += " GROUP BY FormaDePago"
        'COBROS
        Dim strSQL2 As String

        strSQL2 = Replace(strSQL, "%Campo%", "Cobros")
        strSQL2 = Replace(strSQL2, "%CobroOPago%", "C")

        If (Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then

            'ACCESO ONLINE
            dtt1 = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL2).Tables(0).Copy()
        Else
            'ACCESO LOCAL
            dtt1 = VGSQL.ExecuteSQL2DT(strSQL2, False, True)
        End If

        '
        For i = 0 To dtt1.Rows.Count - 1
            iPos = TelviZa.Helpers.DataTable.SearchByKey(dttGridDeclaracion, "FormaDePago", dtt1.Rows(i)("FormaDePago"))
            If iPos >= 0 Then
                With dttGridDeclaracion.Rows(iPos)
                    ' Plain assignment is enough here because the GROUP BY gives at most one row
                    ' per method.
                    .Item("Cobros") = Math.Round(dtt1.Rows(i).Item("Cobros"), Parametros.General.Empresa.intDecimalesImporte)
                End With
            End If
            '
        Next
        'PAGOS
        strSQL2 = Replace(strSQL, "%Campo%", "Pagos")
        ' 'P' selects payment entries and 'C' selects receipt entries, sharing the same store,
        ' till or seller filter.
        strSQL2 = Replace(strSQL2, "%CobroOPago%", "P")

        If (Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then
            'ACCESO ONLINE
            dtt2 = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL2).Tables(0).Copy()
        Else
            'ACCESO LOCAL
            dtt2 = VGSQL.ExecuteSQL2DT(strSQL2, False, True)
        End If
        '
        For i = 0 To dtt2.Rows.Count - 1
            iPos = TelviZa.Helpers.DataTable.SearchByKey(dttGridDeclaracion, "FormaDePago", dtt2.Rows(i)("FormaDePago"))
            If iPos >= 0 Then
                With dttGridDeclaracion.Rows(iPos)
                    .Item("Pagos") = Math.Round(dtt2.Rows(i).Item("Pagos"), Parametros.General.Empresa.intDecimalesImporte)
                End With
            End If
            '
        Next
        'calculo del [Saldo en Caja]
        '
        'Valor=ini+cob-pag
        '
        With dttGridDeclaracion
            For i = 0 To .Rows.Count - 1
                ' Each term is already rounded, e.g. 100 + 250.46 - 30 with 2 decimals gives
                ' 320.46.
                .Rows(i)("SaldoCaja") = Math.Round(.Rows(i)("SaldoInicial") + .Rows(i)("Cobros") - .Rows(i)("Pagos"), Parametros.General.Empresa.intDecimalesImporte)
                '
                If Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego = True Then
                    'diferencia funcional
                    'el 2010.4.1 eliminamos el tema de vales, y el dia de entrega de vales
                    'se pudieron arquear los "vales emitidos"
                    'ahora no se deben contemplar los recogidos/cerrados. vale devuelto.
                    'tiene 1 pago y un cobro (0).
                    'a su vez los vales se comportaban como tarjetas.
                    '
                    If .Rows(i)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then GoTo continuar
                    If .Rows(i)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then GoTo continuar
                    ' In a blind count only issued vouchers and points keep their expected amount.
                    ' Other methods are prefilled only when card amounts are visible and the
                    ' method is a currency (a null EsMoneda counts as 1). Every other method jumps
                    ' to zero, so the operator must enter the counted amount.
                    If Not (Parametros.ArqueoDeCaja.Configuracion.blnVisibleImporteTarjetas AndAlso VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & .Rows(i)("FormaDePago").ToString().Replace("'", "''") & "'", True) = 1) Then GoTo cero
                End If
                '
continuar:          .Rows(i)("Declaracion") = Math.Round(.Rows(i)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte)
                ' Skips the zeroing label, so each row gets exactly one of the two Declaracion
                ' assignments.
                GoTo Siguiente
' Reached only from the blind-count branch when the method fails the currency test.
cero:               .Rows(i)("Declaracion") = 0
                '
Siguiente:          '
                ' Hidden methods get their expected amount as the declaration even in a blind
                ' count, overriding the zero above. Membership is an exact match against the
                ' codes in the configured list.
                If Parametros.ArqueoDeCaja.Configuracion.strFPNOVisiblesEnDeclaracion.Length > 0 Then
                    If EstaEnListaDeCodigos(Parametros.ArqueoDeCaja.Configuracion.strFPNOVisiblesEnDeclaracion, .Rows(i)("FormaDePago").ToString()) Then
                        .Rows(i)("EsVisible") = False
                        .Rows(i)("Declaracion") = Math.Round(.Rows(i)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte)
                    End If
                End If
                '
            Next
        End With

        '
        GridDeclaracion.DataSource = dttGridDeclaracion
        '
    End Sub

    ''' <summary>
    ''' Whether the code appears in the configured list as a whole code: whatever separates the
    ''' codes, a match may not run on into a letter or digit, so "T" is not found in "TA".
    ''' </summary>
    Private Shared Function EstaEnListaDeCodigos(ByVal strLista As String, ByVal strCodigo As String) As Boolean
        ' Escape makes characters in the code match literally. The lookarounds only reject letters
        ' and digits next to the match. So in the list 'T','TA' the code T matches at the first
        ' quote pair, while in TA alone it does not.
        Return System.Text.RegularExpressions.Regex.IsMatch(strLista, "(?<![A-Za-z0-9])" & System.Text.RegularExpressions.Regex.Escape(strCodigo) & "(?![A-Za-z0-9])")
    End Function
#End Region

End Class
