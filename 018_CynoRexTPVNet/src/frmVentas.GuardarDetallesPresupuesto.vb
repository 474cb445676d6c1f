' Writes the lines and totals of the current sale back to the budget (presupuesto) it was loaded
' from. The origin document number is resolved into year, series and number, and the budget header
' is loaded. Lines marked 'D' are deleted, the remaining lines are renumbered, sale lines already
' linked to a budget line are updated, and unlinked ones are inserted and then linked. Finally the
' three tax buckets and totals are copied into the header, saved, and an audit entry is written.
' Each database call goes to WS or to local VGSQL depending on the same store flag.
#Region "Imports"

Imports CynoRex.TPV.Net.Helpers
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports CynoRex.DatePicker
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Text
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.ServiceProcess

#End Region

Partial Public Class frmVentas

#Region "Variables"

#End Region

#Region "Code"

    Private Function GuardarDetallesPresupuesto() As Boolean

        ' Starts as True; only the Catch block switches it to False, so any exception in the steps
        ' below is reported through the return value and a message box.
        GuardarDetallesPresupuesto = True

        Try

            Dim strCodigoDeDocumento As String = ""

            Dim iNumeroSerieDocumentoAsoc As Long = 0
            Dim iAnoURIDSerieDocumentoAsoc As Integer = 0
            ' Passes the sale header's NumeroDeDocumentoOrigen with the three variables above.
            ' From here on those variables are the year, series and number that identify the
            ' budget in every query and statement.
            Helpers.DAL.Rutinas.CodigoDeDocumento(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), strCodigoDeDocumento, iNumeroSerieDocumentoAsoc, iAnoURIDSerieDocumentoAsoc)
            ' Doubles apostrophes for use inside SQL string literals. The unescaped code is kept
            ' for the web-service load and for NuevoNumeroDetallePresupuesto, which receive it as
            ' a value, not as SQL text.
            Dim strCodigoDeDocumentoSQL As String = Replace(strCodigoDeDocumento, "'", "''")


            '' Cojo la cabecera del presupuesto
            Dim dtbDocumentoCabecera As DataTable
            ' Each data access in the method uses this same test: the web service is used only
            ' when blnUtilizarWS is on and the store row has OnlinePresupuestos set; otherwise
            ' VGSQL runs the SQL directly.
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                ' Copy detaches the first table from the DataSet returned by the service, so the
                ' header can be edited and sent back later on its own.
                dtbDocumentoCabecera = WS.CargarPresupuesto(iOfficeClienteID, iAnoURIDSerieDocumentoAsoc, strCodigoDeDocumento, iNumeroSerieDocumentoAsoc).Tables(0).Copy
            Else
                dtbDocumentoCabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM Presupuestos WHERE  Año=" & iAnoURIDSerieDocumentoAsoc & " AND Serie='" & strCodigoDeDocumentoSQL & "' AND Numero=" & iNumeroSerieDocumentoAsoc)
            End If
            

            ' Borrar los detalles de presupuesto con estado D
            Dim strCommandText As String
            ' Despite its name, this holds the line amount (quantity × discount factor × price) in
            ' both loops below, not the quantity.
            Dim dblCantidad As Double


            ' Deleting lines whose EstadoLin is 'D' has to happen before renumbering, so that the
            ' deleted lines do not take up line numbers.
            strCommandText = "DELETE FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
            strCommandText = String.Format(strCommandText, iAnoURIDSerieDocumentoAsoc, strCodigoDeDocumentoSQL, iNumeroSerieDocumentoAsoc, "D")
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                WS.EjecutarQuery(iOfficeClienteID, strCommandText)
            Else
                VGSQL.ExecuteSQL(strCommandText)
            End If


            ' Reading the remaining lines ordered by NumLinea keeps their existing relative order
            ' when they are renumbered.
            strCommandText = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2} ORDER BY NumLinea"
            strCommandText = String.Format(strCommandText, iAnoURIDSerieDocumentoAsoc, strCodigoDeDocumentoSQL, iNumeroSerieDocumentoAsoc)

            Dim dtbDocumentoDetalles As DataTable
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                dtbDocumentoDetalles = WS.Obtener(iOfficeClienteID, strCommandText).Tables(0).Copy
                ' Only the web-service result is passed through AdjustDSTimeZone; the local query
                ' result is used as returned.
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtbDocumentoDetalles)
            Else
                dtbDocumentoDetalles = VGSQL.ExecuteSQL2DT(strCommandText)
            End If

            ' Ajuste del número de línea.
            Dim irwDocumento As DataRow
            Dim iContLinea As Integer = 1
            For Each irwDocumento In dtbDocumentoDetalles.Rows
                strCommandText = "UPDATE DetallePresupuestos SET NumLinea=" & iContLinea & " WHERE Contador=" & irwDocumento("Contador")
                If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                    WS.EjecutarQuery(iOfficeClienteID, strCommandText)
                Else
                    VGSQL.ExecuteSQL(strCommandText)
                End If

                iContLinea += 1
            Next


            ' Actualizar los detalles ya existentes
            For i As Integer = 0 To Venta.Lineas.Rows.Count - 1
                ' A non-zero LineaDeDocumentoOrigen holds the Contador of the budget line this
                ' sale line came from, so the line is updated in place rather than inserted.
                If Venta.Lineas.Rows(i)("LineaDeDocumentoOrigen") <> 0 Then

                    ' Worked example: CantidadFacturada 2, PorDescuento 10 and PrecioVenta 15 give
                    ' 2 × 0.9 × 15 = 27, rounded to intDecimalesImporte decimals.
                    dblCantidad = Venta.Lineas.Rows(i)("CantidadFacturada")
                    dblCantidad *= (100 - Venta.Lineas.Rows(i)("PorDescuento")) / 100
                    dblCantidad *= Venta.Lineas.Rows(i)("PrecioVenta")
                    dblCantidad = Math.Round(dblCantidad, Parametros.General.Empresa.intDecimalesImporte)

                    Dim dblPrecio As Double
                    ' A null price is stored as 0 in dblPrecio, which is the value written to
                    ' PrecioVenta and Precio1.
                    If Venta.Lineas.Rows(i)("PrecioVenta") Is DBNull.Value Then
                        dblPrecio = 0
                    Else
                        dblPrecio = Venta.Lineas.Rows(i)("PrecioVenta")
                    End If

                    ' The double Not cancels out, so this is true when the customer is VAT-exempt
                    ' or does not sell with VAT included, and the header's
                    ' TarifaImpuestosIncluidos is set. In that case tax is removed from both the
                    ' price and the amount. For example, a price of 121 with PorImpuestos 21
                    ' becomes 121 × 100 / 121 = 100.
                    If Not (Not Venta.Cliente.Rows(0)("ExentoDeIva") AndAlso Not Not Venta.Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") Then
                        dblPrecio = Math.Round((dblPrecio * 100) / (100 + Venta.Lineas.Rows(i)("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)
                        dblCantidad = Math.Round((dblCantidad * 100) / (100 + Venta.Lineas.Rows(i)("PorImpuestos")), Parametros.General.Empresa.intDecimalesImporte)
                    End If

                    ' The Comentario placeholder is not quoted because the value supplied for it
                    ' already carries its quotes, or is the word null. Numeric values are turned
                    ' into text and sSeparadorDecimales is swapped for "." so SQL receives a dot
                    ' decimal separator.
                    strCommandText = "UPDATE DetallePresupuestos SET Descripcion='{0}',Cantidad={1}, PorDescuento={2},PrecioVenta={3},Comentario={4},"
                    strCommandText &= " Importe={5},Precio1={6},Importe1={7} WHERE Contador={8}"
                    ' Cantidad receives the billed quantity, while Importe receives the computed
                    ' amount. Precio1 and Importe1 are the price and amount multiplied by
                    ' dblFactorCambioDeDivisaADivisa1.
                    strCommandText = String.Format(strCommandText, _
                    Replace(Venta.Lineas.Rows(i)("Descripcion").ToString, "'", "''"), _
                    Replace(Venta.Lineas.Rows(i)("CantidadFacturada"), sSeparadorDecimales, "."), _
                    Replace(Venta.Lineas.Rows(i)("PorDescuento"), sSeparadorDecimales, "."), _
                    Replace(dblPrecio, sSeparadorDecimales, "."), _
                    IIf(Venta.Lineas.Rows(i)("Observaciones") Is DBNull.Value, "null", "'" & Replace(Venta.Lineas.Rows(i)("Observaciones").ToString, "'", "''") & "'"), _
                    Replace(dblCantidad, sSeparadorDecimales, "."), _
                    Replace(dblPrecio * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, "."), _
                    Replace(dblCantidad * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, "."), _
                    Venta.Lineas.Rows(i)("LineaDeDocumentoOrigen"))

                    ' Unlike the insert branch below, updates need no identity back, so the
                    ' web-service and local paths both just execute the statement.
                    If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                        WS.EjecutarQuery(iOfficeClienteID, strCommandText)
                    Else
                        VGSQL.ExecuteSQL(strCommandText)
                    End If

                End If
            Next


            ' Añadir los detalles añadidos
            Dim dtbExtraLineas As DataTable
            ' Runs after the update loop has finished. Lines inserted here get a non-zero
            ' LineaDeDocumentoOrigen, but they are not visited by the update loop in this call.
            For i As Integer = 0 To Venta.Lineas.Rows.Count - 1
                If Venta.Lineas.Rows(i)("LineaDeDocumentoOrigen") = 0 Then

                    dblCantidad = Venta.Lineas.Rows(i)("CantidadFacturada")
                    dblCantidad *= (100 - Venta.Lineas.Rows(i)("PorDescuento")) / 100
                    dblCantidad *= Venta.Lineas.Rows(i)("PrecioVenta")
                    dblCantidad = Math.Round(dblCantidad, Parametros.General.Empresa.intDecimalesImporte)

                    Dim c As Integer
                    ' Finds the company tax row whose Tipo matches the article's tax type, leaving
                    ' its index in c. If there is no match, c ends at Rows.Count, the Rows(c)
                    ' reads further down throw, and the method returns False.
                    For c = 0 To dttIVAEmpresa.Rows.Count - 1
                        If dttIVAEmpresa.Rows(c)("Tipo") = Venta.Lineas.Rows(i).Item("ArticulosTipoImpuesto") Then
                            Exit For
                        End If
                    Next

                    Dim dblPrecio As Double
                    If Venta.Lineas.Rows(i)("PrecioVenta") Is DBNull.Value Then
                        dblPrecio = 0
                    Else
                        dblPrecio = Venta.Lineas.Rows(i)("PrecioVenta")
                    End If

                    ' Same tax-removal rule and arithmetic as in the update loop, applied to the
                    ' new line's price and amount.
                    If Not (Not Venta.Cliente.Rows(0)("ExentoDeIva") AndAlso Not Not Venta.Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") Then
                        dblPrecio = Math.Round((dblPrecio * 100) / (100 + Venta.Lineas.Rows(i)("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)
                        dblCantidad = Math.Round((dblCantidad * 100) / (100 + Venta.Lineas.Rows(i)("PorImpuestos")), Parametros.General.Empresa.intDecimalesImporte)
                    End If

                    ' The article is always read through VGSQL, even in web-service mode, to get
                    ' Modelo, Color and Talla. If the article has no row, the Rows(0) reads below
                    ' throw into the Catch.
                    dtbExtraLineas = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'")

                    strCommandText = "INSERT INTO DetallePresupuestos"
                    strCommandText &= " (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Descripcion,Cantidad,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    strCommandText &= " PorRecargoDeEquivalencia,ComentarioImpreso,Precio1,Importe,Importe1,"
                    strCommandText &= " Almacen,Modelo,Color,Talla,Comentario)"
                    ' Year, series and number identify the budget. NumLinea is taken from
                    ' NuevoNumeroDetallePresupuesto, called separately for each new line.
                    strCommandText &= " VALUES( " & iAnoURIDSerieDocumentoAsoc & ",'" & strCodigoDeDocumentoSQL & "'," & iNumeroSerieDocumentoAsoc & "," & Helpers.DAL.Rutinas.NuevoNumeroDetallePresupuesto(iNumeroSerieDocumentoAsoc, strCodigoDeDocumento, iAnoURIDSerieDocumentoAsoc) & ","

                    ' The VALUES list is built piece by piece, and each piece must stay in the
                    ' same order as the column list above. Each piece ends with a comma except the
                    ' last one, which closes the parenthesis.
                    strCommandText &= "'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''") & "',"

                    If Venta.Lineas.Rows(i).Item("Descripcion") Is DBNull.Value Then
                        strCommandText &= "null,"
                    Else
                        strCommandText &= "N'" & Replace(Venta.Lineas.Rows(i).Item("Descripcion"), "'", "''") & "',"
                    End If

                    ' CantidadFacturada is written without a null check, unlike PorDescuento just
                    ' below.
                    strCommandText &= Replace(Venta.Lineas.Rows(i).Item("CantidadFacturada"), sSeparadorDecimales, ".") & ","

                    If Venta.Lineas.Rows(i).Item("PorDescuento") Is DBNull.Value Then
                        strCommandText &= "null,"
                    Else
                        strCommandText &= Replace(Venta.Lineas.Rows(i).Item("PorDescuento"), sSeparadorDecimales, ".") & ","
                    End If

                    strCommandText &= Replace(dblPrecio, sSeparadorDecimales, ".") & ","
                    strCommandText &= "'" & Replace(Venta.Lineas.Rows(i).Item("ArticulosTipoImpuesto").ToString, "'", "''") & "',"
                    ' PorIva comes from the company tax table row found above, not from the line's
                    ' PorImpuestos, which is used only for removing tax.
                    strCommandText &= Replace(dttIVAEmpresa.Rows(c).Item("Valor"), sSeparadorDecimales, ".") & ","

                    ' PorRecargoDeEquivalencia gets the tax row's surcharge only when the customer
                    ' has RecargoEnElIva set; otherwise it gets 0.
                    If Venta.Cliente.Rows(0)("RecargoEnElIva") Then
                        strCommandText &= Replace(dttIVAEmpresa.Rows(c).Item("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                    Else
                        strCommandText &= "0,"
                    End If

                    ' ComentarioImpreso is 1 when the line has Observaciones and 0 otherwise. The
                    ' same Observaciones value fills Comentario at the end of the list.
                    If Venta.Lineas.Rows(i).Item("Observaciones") Is DBNull.Value Then
                        strCommandText &= "0,"
                    Else
                        strCommandText &= "1,"
                    End If

                    ' These three values follow the column order Precio1, Importe, Importe1: the
                    ' converted price, the amount, then the converted amount.
                    strCommandText &= Replace(dblPrecio * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                    strCommandText &= Replace(dblCantidad, sSeparadorDecimales, ".") & ","
                    strCommandText &= Replace(dblCantidad * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","

                    ' The Almacen column receives the store number intNumeroDeTienda.
                    strCommandText &= intNumeroDeTienda & ","

                    If dtbExtraLineas.Rows(0).Item("Modelo") Is DBNull.Value Then
                        strCommandText &= "null,"
                    Else
                        strCommandText &= "N'" & Replace(dtbExtraLineas.Rows(0).Item("Modelo"), "'", "''") & "',"
                    End If
                    If dtbExtraLineas.Rows(0).Item("Color") Is DBNull.Value Then
                        strCommandText &= "null,"
                    Else
                        strCommandText &= "N'" & Replace(dtbExtraLineas.Rows(0).Item("Color"), "'", "''") & "',"
                    End If
                    If dtbExtraLineas.Rows(0).Item("Talla") Is DBNull.Value Then
                        strCommandText &= "null,"
                    Else
                        strCommandText &= "N'" & Replace(dtbExtraLineas.Rows(0).Item("Talla"), "'", "''") & "',"
                    End If

                    If Venta.Lineas.Rows(i).Item("Observaciones") Is DBNull.Value Then
                        strCommandText &= "null)"
                    Else
                        strCommandText &= "N'" & Replace(Venta.Lineas.Rows(i).Item("Observaciones"), "'", "''") & "')"
                    End If

                    ' There are three ways to get the new line's identity. With the web service or
                    ' non-compact SQL, the insert and SELECT scope_identity() run as one batch and
                    ' return a scalar. When blnSQLCompac is set, the insert runs alone and
                    ' @@IDENTITY is read in a second command.
                    Dim dblNewLineaDoc As Long
                    If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                        strCommandText &= " ;SELECT scope_identity();"
                        dblNewLineaDoc = WS.ObtenerValor(iOfficeClienteID, strCommandText)
                    ElseIf Not blnSQLCompac Then
                        strCommandText &= " ;SELECT scope_identity();"
                        dblNewLineaDoc = VGSQL.ExecuteSQLScalar(strCommandText)
                    Else
                        VGSQL.ExecuteSQL(strCommandText)
                        strCommandText = "SELECT @@IDENTITY"
                        dblNewLineaDoc = VGSQL.ExecuteSQLScalar(strCommandText)
                    End If


                    ' Linking the sale line to its new Contador means a later save of the same
                    ' sale updates this budget line instead of inserting it again.
                    Venta.Lineas.Rows(i).Item("LineaDeDocumentoOrigen") = dblNewLineaDoc

                End If

            Next


            ' Actualización de las totales de presupuesto.
            If Not (dtbDocumentoCabecera Is Nothing) Then
                ' Header totals are only written when the budget header row was found. With an
                ' empty table this whole block is skipped.
                If dtbDocumentoCabecera.Rows.Count > 0 Then

                    With dtbDocumentoCabecera
                        ' Venta.Impuestos rows 0, 1 and 2 fill tax slots 1, 2 and 3, so at least
                        ' three rows must exist. The columns ending in "a" are the same figures
                        ' multiplied by dblFactorCambioDeDivisaADivisa1; for example, a base of
                        ' 100 with a factor of 2 gives 200.
                        .Rows(0)("Total") = Venta.ImporteTotalVenta
                        .Rows(0)("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                        .Rows(0)("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                        .Rows(0)("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                        .Rows(0)("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                        .Rows(0)("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                        .Rows(0)("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                        .Rows(0)("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                        .Rows(0)("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                        .Rows(0)("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                        .Rows(0)("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                        .Rows(0)("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                        .Rows(0)("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                        .Rows(0)("BaseImponible1a") = Venta.Impuestos.Rows(0)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva1a") = Venta.Impuestos.Rows(0)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo1a") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("BaseImponible2a") = Venta.Impuestos.Rows(1)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva2a") = Venta.Impuestos.Rows(1)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo2a") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("BaseImponible3a") = Venta.Impuestos.Rows(2)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva3a") = Venta.Impuestos.Rows(2)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo3a") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("TotalA") = Venta.ImporteTotalVenta * dblFactorCambioDeDivisaADivisa1

                    End With



                    ' In web-service mode the edited header table itself is handed to
                    ' ActualizarPresupuestoWS. Locally, an UPDATE statement is built from the same
                    ' values.
                    If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePresupuestos") Then
                        Helpers.DAL.Rutinas.ActualizarPresupuestoWS(dtbDocumentoCabecera)
                    Else
                        With dtbDocumentoCabecera
                            strCommandText = "UPDATE Presupuestos SET "

                            ' Each column follows the same pattern. If the value just copied into
                            ' the header row is DBNull, the column is set to null; otherwise the
                            ' value is recomputed from Venta and its decimal separator is swapped
                            ' for ".".
                            If .Rows(0)("Total") Is DBNull.Value Then
                                strCommandText &= "Total=null,"
                            Else
                                strCommandText &= "Total=" & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("BaseImponible1") Is DBNull.Value Then
                                strCommandText &= "BaseImponible1=null,"
                            Else
                                strCommandText &= "BaseImponible1=" & Replace(Venta.Impuestos.Rows(0)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorIva1") Is DBNull.Value Then
                                strCommandText &= "PorIva1=null,"
                            Else
                                strCommandText &= "PorIva1=" & Replace(Venta.Impuestos.Rows(0)("Valor"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva1") Is DBNull.Value Then
                                strCommandText &= "CuotaIva1=null,"
                            Else
                                strCommandText &= "CuotaIva1=" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorRecargo1") Is DBNull.Value Then
                                strCommandText &= "PorRecargo1=null,"
                            Else
                                strCommandText &= "PorRecargo1=" & Replace(Venta.Impuestos.Rows(0)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo1") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo1=null,"
                            Else
                                strCommandText &= "CuotaRecargo1=" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("BaseImponible2") Is DBNull.Value Then
                                strCommandText &= "BaseImponible2=null,"
                            Else
                                strCommandText &= "BaseImponible2=" & Replace(Venta.Impuestos.Rows(1)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorIva2") Is DBNull.Value Then
                                strCommandText &= "PorIva2=null,"
                            Else
                                strCommandText &= "PorIva2=" & Replace(Venta.Impuestos.Rows(1)("Valor"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva2") Is DBNull.Value Then
                                strCommandText &= "CuotaIva2=null,"
                            Else
                                strCommandText &= "CuotaIva2=" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorRecargo2") Is DBNull.Value Then
                                strCommandText &= "PorRecargo2=null,"
                            Else
                                strCommandText &= "PorRecargo2=" & Replace(Venta.Impuestos.Rows(1)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo2") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo2=null,"
                            Else
                                strCommandText &= "CuotaRecargo2=" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("BaseImponible3") Is DBNull.Value Then
                                strCommandText &= "BaseImponible3=null,"
                            Else
                                strCommandText &= "BaseImponible3=" & Replace(Venta.Impuestos.Rows(2)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorIva3") Is DBNull.Value Then
                                strCommandText &= "PorIva3=null,"
                            Else
                                strCommandText &= "PorIva3=" & Replace(Venta.Impuestos.Rows(2)("Valor"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva3") Is DBNull.Value Then
                                strCommandText &= "CuotaIva3=null,"
                            Else
                                strCommandText &= "CuotaIva3=" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("PorRecargo3") Is DBNull.Value Then
                                strCommandText &= "PorRecargo3=null,"
                            Else
                                strCommandText &= "PorRecargo3=" & Replace(Venta.Impuestos.Rows(2)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo3") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo3=null,"
                            Else
                                strCommandText &= "CuotaRecargo3=" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            End If

                            ' The converted "a" columns repeat the multiplication by
                            ' dblFactorCambioDeDivisaADivisa1 used when filling the header row
                            ' above.
                            If .Rows(0)("BaseImponible1a") Is DBNull.Value Then
                                strCommandText &= "BaseImponible1a=null,"
                            Else
                                strCommandText &= "BaseImponible1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva1a") Is DBNull.Value Then
                                strCommandText &= "CuotaIva1a=null,"
                            Else
                                strCommandText &= "CuotaIva1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo1a") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo1a=null,"
                            Else
                                strCommandText &= "CuotaRecargo1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("BaseImponible2a") Is DBNull.Value Then
                                strCommandText &= "BaseImponible2a=null,"
                            Else
                                strCommandText &= "BaseImponible2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva2a") Is DBNull.Value Then
                                strCommandText &= "CuotaIva2a=null,"
                            Else
                                strCommandText &= "CuotaIva2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo2a") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo2a=null,"
                            Else
                                strCommandText &= "CuotaRecargo2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("BaseImponible3a") Is DBNull.Value Then
                                strCommandText &= "BaseImponible3a=null,"
                            Else
                                strCommandText &= "BaseImponible3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaIva3a") Is DBNull.Value Then
                                strCommandText &= "CuotaIva3a=null,"
                            Else
                                strCommandText &= "CuotaIva3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("CuotaRecargo3a") Is DBNull.Value Then
                                strCommandText &= "CuotaRecargo3a=null,"
                            Else
                                strCommandText &= "CuotaRecargo3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            End If

                            If .Rows(0)("TotalA") Is DBNull.Value Then
                                ' TotalA is the last column set, so neither of its branches adds a
                                ' trailing comma before WHERE.
                                strCommandText &= "TotalA=null"
                            Else
                                strCommandText &= "TotalA=" & Replace(Venta.ImporteTotalVenta * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".")
                            End If

                            ' The statement is keyed on the header row's own Numero, Serie and
                            ' Año, with apostrophes in Serie doubled.
                            strCommandText &= " WHERE Numero=" & .Rows(0)("Numero") & " AND Serie='" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "' AND Año=" & .Rows(0)("Año")

                        End With

                        VGSQL.ExecuteSQL(strCommandText)
                    End If


                End If
            End If

            ' Records the change with translated labels and a key of the form Serie-Numero/Año;
            ' for example, series P, number 15 and year 24 give "P-15/24". This reads Rows(0)
            ' unconditionally, so a missing header row throws here.
            Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto").ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero"), dtbDocumentoCabecera.Rows(0).Item("Serie") & "-" & dtbDocumentoCabecera.Rows(0)("Numero") & "/" & dtbDocumentoCabecera.Rows(0)("Año"), "M")

        Catch ex As Exception
            ' Statements already executed before the exception are not undone by this method. The
            ' caller only learns of the failure through the False result and the message shown.
            GuardarDetallesPresupuesto = False
            XtraMessageBox.Show(Me, "Error guardando detalle prespuesto: " & ex.Message)
        End Try

    End Function

#End Region

End Class
