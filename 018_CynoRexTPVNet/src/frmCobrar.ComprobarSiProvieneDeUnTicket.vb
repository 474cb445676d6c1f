' When a sale comes from an earlier ticket (TK) or invoice (FC), this code reads that document's
' cash-journal entries in DiarioCaja and copies their amounts onto the matching payment-method
' rows of the form's GridView. It first nets the document's own concept total against its 'CA'
' entries, and only fills the grid when that net equals the rounded sale total or its negative.
' Lookup keys are parsed into form-level fields (iDocOrigen, iCajaOrigen, sSerieOrigen,
' iAñoOrigen), and the three queries reuse them. Each filled row is then passed to
' ActualizaImportes.
#Region " Imports "

Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls

#End Region

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables para el tratamiento de la devolución de ticket cabe equivocarse "

#End Region

#Region "Rutinas Mayo 2014"

#Region " Función - Private Function ComprobarSiProvieneDeUnTicket() As Boolean "

    ''' <summary>
    ''' Returns True once at least one journal entry has been copied into a grid row.
    ''' blnComprobarSiProvieneDeUnTicket is set only when an amount is moved onto the usual payment
    ''' method's row.
    ''' </summary>
    Private Function ComprobarSiProvieneDeUnTicket() As Boolean
        ' Both flags are reset on every call, so a sale with any other origin type returns False
        ' and changes nothing.
        ComprobarSiProvieneDeUnTicket = False
        blnComprobarSiProvieneDeUnTicket = False
        Dim myQuery As String
        Dim importeOriginal, importeEfectivo As Double
        Dim dtt As DataTable
        Dim row As Integer
        Dim dttrow As Integer

        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "TK" OrElse Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
            ' First query: the 'CA' total for the origin document. The CASE turns an empty SUM
            ' into 0, so a document with no such entries yields 0 instead of NULL.
            myQuery = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END FROM DiarioCaja WHERE "
            myQuery &= "Ticket={0} AND Tienda={1} AND ConceptoId='CA'"

            ' Invoices are keyed by year of Fecha and Serie. Tickets are keyed by till (Caja).
            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                myQuery &= " AND Concepto like 'Fact%' AND DATEPART(year,Fecha)={2} AND Serie='{3}'"
            Else
                myQuery &= " AND Caja={2}"
            End If

            ' A number like "125-C3" is split at "-C". InStr returns 4, so Mid(…, 1, 3) gives
            ' iDocOrigen 125, and Mid(…, 6) gives iCajaOrigen 3, the till of the original ticket.
            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "TK" AndAlso InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                ' Si es un pre-ticket cambiado a ticket
                iDocOrigen = CInt(Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1))
                iCajaOrigen = CInt(Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") + 2))
                myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iCajaOrigen)
            ElseIf Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                ' CodigoDeDocumento splits the invoice number into series, number and year. Those
                ' form fields feed this query and the two later ones; the series has its quotes
                ' doubled before it goes into the SQL text.
                Rutinas.CodigoDeDocumento(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), sSerieOrigen, iDocOrigen, iAñoOrigen)
                myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iAñoOrigen, Replace(sSerieOrigen, "'", "''"))
            Else
                ' A plain ticket is looked up on the current till, and its number must convert
                ' with CLng.
                myQuery = String.Format(myQuery, CLng(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")), Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            End If

            ' If this query fails, importeOriginal becomes 0 and processing continues.
            Try
                importeOriginal = VGSQL.ExecuteSQLScalar(myQuery, True)
            Catch ex As Exception
                importeOriginal = 0
            End Try

            ' Second query: the total booked under the origin type's own concept ('TK' or 'FC'),
            ' with the same keys as above. It has no Try, so a failure here propagates to the
            ' caller.
            myQuery = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END FROM DiarioCaja WHERE "
            myQuery &= "Ticket={0} AND Tienda={1} AND ConceptoId='" & Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") & "'"

            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                myQuery &= " AND DATEPART(year,Fecha)={2} AND Serie='{3}'"
            Else
                myQuery &= " AND Caja={2}"
            End If

            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "TK" AndAlso InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                ' Si es un pre-ticket cambiado a ticket
                myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iCajaOrigen)
            ElseIf Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iAñoOrigen, Replace(sSerieOrigen, "'", "''"))
            Else
                myQuery = String.Format(myQuery, CLng(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")), Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            End If
            importeEfectivo = VGSQL.ExecuteSQLScalar(myQuery, True)

            ' A zero concept total means nothing was booked, so no row is filled.
            If importeEfectivo <> 0 Then
                ' Net amount, e.g. TK total 60 with CA total 10 gives 50.
                importeEfectivo = importeEfectivo - importeOriginal

                ' This WHERE fragment selects both the concept rows and the 'CA' rows, so the
                ' entries loaded below cover every part of the payment.
                myQuery = "Ticket={0} AND Tienda={1} AND (ConceptoId='" & Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") & "' OR ConceptoId='CA')"

                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                    myQuery &= " AND Concepto like 'Fact%' AND DATEPART(year,Fecha)={2} AND Serie='{3}'"
                Else
                    myQuery &= " AND Caja={2}"
                End If

                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "TK" AndAlso InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                    ' Si es un pre-ticket cambiado a ticket
                    myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iCajaOrigen)
                ElseIf Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "FC" Then
                    myQuery = String.Format(myQuery, iDocOrigen, Aplicacion.intNumeroDeTienda, iAñoOrigen, Replace(sSerieOrigen, "'", "''"))
                Else
                    myQuery = String.Format(myQuery, CLng(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")), Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
                End If

                ' Proceeds only if the net matches the sale total rounded to the company's
                ' DecimalesImporte. With a net of 50, a total of 50 is a repeat payment, and a
                ' total of −50 (sum zero) is a full return.
                If importeEfectivo = Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) OrElse importeEfectivo + Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) = 0 Then

                    ' Ordering by Posicion processes the journal entries in their original order.
                    dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & myQuery & " ORDER BY Posicion", False, True)
                    For dttrow = 0 To dtt.Rows.Count - 1
                        For row = 0 To GridView.DataRowCount - 1
                            ' A grid row matches when the payment method is the same. Emitted and
                            ' received vouchers count as interchangeable, so a voucher entry can
                            ' land on either voucher row.
                            If GridView.GetRowCellValue(row, GridView.Columns("FormaDePago")) = dtt.Rows(dttrow)("FormaDePago") OrElse (dtt.Rows(dttrow)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido AndAlso (GridView.GetRowCellValue(row, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido OrElse GridView.GetRowCellValue(row, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido)) OrElse ((dtt.Rows(dttrow)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido) AndAlso ((GridView.GetRowCellValue(row, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido) OrElse (GridView.GetRowCellValue(row, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido))) Then

                                ComprobarSiProvieneDeUnTicket = True

                                ' Return case: amounts are negated. Points rows take the journal
                                ' amount as it is; other rows divide it by FactorCambioDivisa and
                                ' round, e.g. 20 / 2 = 10 becomes −10.
                                If importeEfectivo + Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) = 0 Then
                                    If GridView.GetRowCellValue(row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                                        GridView.SetRowCellValue(row, "Importe", -1 * dtt.Rows(dttrow)("Importe"))
                                    Else
                                        GridView.SetRowCellValue(row, GridView.Columns("Importe"), -1 * Math.Round(dtt.Rows(dttrow)("Importe") / GridView.GetRowCellValue(row, GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                                    End If
                                Else
                                    If GridView.GetRowCellValue(row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                                        GridView.SetRowCellValue(row, "Importe", dtt.Rows(dttrow)("Importe"))
                                    Else

                                        ' With this setting on, an entry on a method whose
                                        ' EsMoneda is 1 is not kept on its own row. It is added to
                                        ' the first grid row holding strFormaDePagoHabitual.
                                        If Parametros.Cobros.Configuracion.blnGenerarFacturaFormaDePagoHabitualOrigenTicket Then
                                            Dim intEsMoneda As Integer
                                            intEsMoneda = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 0 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & Replace(Convert.ToString(GridView.GetRowCellValue(row, "FormaDePago")), "'", "''") & "'", True)

                                            If intEsMoneda = 1 Then
                                                For iContador As Integer = 0 To GridView.DataRowCount - 1
                                                    If GridView.GetRowCellValue(iContador, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                                        ' Adds to whatever that row already holds, so
                                                        ' several entries can pile up on the usual payment
                                                        ' row.
                                                        GridView.SetRowCellValue(iContador, "Importe", GridView.GetRowCellValue(iContador, "Importe") + Math.Round(dtt.Rows(dttrow)("Importe") / GridView.GetRowCellValue(row, GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                                                        ActualizaImportes(iContador, GridView.GetRowCellValue(iContador, "Importe"))
                                                        blnComprobarSiProvieneDeUnTicket = True
                                                        ' Leaves only the search for the usual row, not the
                                                        ' outer loops.
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                GridView.SetRowCellValue(row, "Importe", Math.Round(dtt.Rows(dttrow)("Importe") / GridView.GetRowCellValue(row, GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                                            End If
                                        Else
                                            GridView.SetRowCellValue(row, "Importe", Math.Round(dtt.Rows(dttrow)("Importe") / GridView.GetRowCellValue(row, GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                                        End If
                                    End If
                                End If

                                ' For points rows, the points count and ImportePuntos are
                                ' recomputed from the new amount, and the count is shown with the
                                ' points description in DocumentoDePago.
                                If GridView.GetRowCellValue(row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                                    Puntos = Rutinas.PuntosSegunImporte(GridView.GetRowCellValue(row, "Importe"))
                                    ImportePuntos = GridView.GetRowCellValue(row, GridView.Columns("Importe"))

                                    GridView.SetRowCellValue(row, "DocumentoDePago", Puntos & " " & Parametros.FormasDePago.Configuracion.strDescripcionPuntos)
                                End If
                                ' Runs for the matched row even when the amount was moved to the
                                ' usual-method row, which was already updated above.
                                ActualizaImportes(row, GridView.GetRowCellValue(row, GridView.Columns("Importe")))

                                ' A received-voucher row triggers automatic selection of receipts
                                ' into RecibosACancelar for the customer, using the row's amount
                                ' and the emitted-voucher code.
                                If GridView.GetRowCellValue(row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                    Rutinas.ObtenerRecibosAutomaticamente(RecibosACancelar, GridView.GetRowCellValue(row, GridView.Columns("Importe")), Venta.Cabecera.Rows(0)("CodigoDeCliente"), TipoDocumento.TPVTicket, "", Parametros.FormasDePago.Configuracion.strCodigoValeEmitido)
                                End If

                                ' Each journal entry fills at most one grid row, the first that
                                ' matches. Entries with no matching row are skipped.
                                Exit For
                            End If

                        Next
                    Next


                End If
            End If
        End If

    End Function

#End Region


#End Region

End Class
