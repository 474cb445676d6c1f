' For each payment method in the declaration grid that has an opening balance or money left after
' withdrawals, adds a row to dttImportesInicioDia and inserts a matching DiarioCaja line. Two
' flags choose the amount: the plain SaldoInicial, or Declaracion minus that method's summed
' withdrawals in dttGridSalida. All lines share one tape position, and dblImporteInicioDia
' accumulates their rounded total.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.ArqueoDeCaja.Configuracion
Imports CynoRex.TPV.Net.Parametros.General.Empresa
Imports CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia
Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm


    Private Sub CreaInicioDia()
        Dim strDescripcionDeConceptoID As String
        Dim i1 As Integer
        Dim strSQL As String
        ' Fetched once and reused as the Concepto of every inserted line.
        strDescripcionDeConceptoID = DescripcionConceptoCuenta("ID")
        ' Taken once before the loop, so every line written by this call gets the same
        ' PosicionCinta.
        lngPosicionCintaInicioDia = NuevaPosicionCinta()
        ' Reset so the total covers only the lines written by this call.
        dblImporteInicioDia = 0
        For i1 = 0 To dttGridDeclaracion.Rows.Count - 1
            ' Compute returns DBNull when no withdrawal row matches, so IIf turns that into 0.
            ' Example: SaldoInicial 0, Declaracion 150 and withdrawals 100 give 50 > 0, so the row
            ' is kept.
            If dttGridDeclaracion.Rows(i1).Item("SaldoInicial") <> 0 OrElse (dttGridDeclaracion.Rows(i1).Item("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'")) > 0) Then
                Dim oDataRow As DataRow
                oDataRow = dttImportesInicioDia.NewRow
                oDataRow.Item("FormaDePago") = dttGridDeclaracion.Rows(i1).Item("FormaDePago")
                oDataRow.Item("DocumentoDePago") = DescripcionFormaDePago(dttGridDeclaracion.Rows(i1).Item("FormaDePago"))
                ' With neither flag set, the opening amount is SaldoInicial. Otherwise it is
                ' whatever the declaration leaves after withdrawals.
                If blnSalidaVariable = False AndAlso blnSalidaDeFondosTotal = False Then
                    oDataRow.Item("ImporteDivisaOrigen") = Math.Round(dttGridDeclaracion.Rows(i1).Item("SaldoInicial"), intDecimalesImporte)
                Else
                    oDataRow.Item("ImporteDivisaOrigen") = Math.Round(dttGridDeclaracion.Rows(i1).Item("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & oDataRow.Item("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & oDataRow.Item("FormaDePago") & "'")), intDecimalesImporte)
                End If
                ' The in-memory row is added before its insert runs.
                dttImportesInicioDia.Rows.Add(oDataRow)
                strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Divisa,"
                strSQL &= "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento)"
                strSQL &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ","
                ' CONVERT style 103 reads the text as day/month/year, so the date strings must
                ' come out in that order.
                If blnInicioDeDiaConFechaAlDiaSiguiente = True Then
                    '10.1.27 -PARA SINCRONIZACION- inicio de dia fecha del dia de hoy 00:00:01
                    strSQL &= "CONVERT(Datetime,'" & DateAdd(DateInterval.Day, 1, dteFechaOperacion.Date).ToShortDateString & " 00:00:01',103),"
                Else
                    strSQL &= "CONVERT(Datetime,'" & dteFechaOperacion & "',103),"
                End If
                ' Ticket, Importe, Impreso and Cancelado are written as 0. The opening amount goes
                ' to ImporteZ further on.
                strSQL &= "0," & "N'" & strDescripcionDeConceptoID & "',N'" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "','C',0,'P'," & Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                strSQL &= "'ID',N'" & strDivisa & "',N'" & General.Configuracion.dttTienda.Rows(0).Item("Serie") & "',0,0,"
                If blnSalidaVariable = False AndAlso blnSalidaDeFondosTotal = False Then
                    ' The local decimal separator becomes a dot for the SQL literal, so 12,50 is
                    ' written as 12.50. The total gets the same rounded figure.
                    strSQL &= Replace(Math.Round(dttGridDeclaracion.Rows(i1).Item("SaldoInicial"), intDecimalesImporte), sSeparadorDecimales, ".") & ","
                    dblImporteInicioDia += Math.Round(dttGridDeclaracion.Rows(i1).Item("SaldoInicial"), intDecimalesImporte)
                Else
                    strSQL &= Replace(Math.Round(dttGridDeclaracion.Rows(i1).Item("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'")), intDecimalesImporte), sSeparadorDecimales, ".") & ","
                    dblImporteInicioDia += Math.Round(dttGridDeclaracion.Rows(i1).Item("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(i1).Item("FormaDePago") & "'")), intDecimalesImporte)
                End If
                strSQL &= lngPosicionCintaInicioDia & ",'" & strFormatoDocumento & "')"
                ' One insert per kept payment method, run as soon as its row is built.
                VGSQL.ExecuteSQL(strSQL, False, True)
            End If
        Next
    End Sub

End Class
