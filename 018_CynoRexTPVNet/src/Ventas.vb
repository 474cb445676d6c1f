' Applies promotion prices to the sale's lines held in Lineas, splitting lines where only part of
' their quantity takes the promotion and recalculating totals at the end. The two proportional
' methods either spread a lot's total across single units, putting any rounding remainder on the
' last unit of each lot, or reprice whole lines until the gift quantity runs out. Split-off units
' are either passed straight to InsertaLinea or collected in a temporary table and merged by
' identical article, description, price and discount before insertion, depending on
' Configuracion.blnSumarArticulosIguales. A separate method zeroes the price of gifted units, and
' another accumulates a percentage amount into PromocionDiferidaImporte.
Imports CynoRex.TPV.Net.Clases
Imports CynoRex.TPV.Net.Parametros.General

Partial Public Class Venta

    ''' <summary>
    ''' Reprices the lines carrying promotion sPromocion, consuming dCantidadRegalo units. When
    ''' dImporteLote is given and does not equal dCantidadLote times dPrecioNuevo, the method works
    ''' unit by unit so the last unit of each lot absorbs the difference. Otherwise whole lines take
    ''' dPrecioNuevo and only the line that exceeds the remaining quantity is split.
    ''' </summary>
    Public Sub ActualizarLineasConPromocionProporcionalCPNX(ByVal dCantidadRegalo As Double, ByVal dPrecioNuevo As Double, _
                                                           ByVal sPromocion As String, ByVal dCantidadLote As Double, ByVal dImporteLote As Double)

        Dim dtrLinea As DataRow = Nothing
        Dim dtrLineaSum As DataRow
        Dim dtbSumas As DataTable
        Dim i As Integer = 0
        Dim bCtrlPortePagadoDevuelto As Boolean = False
        Dim sArticuloDevuelto As String = ""

        ' dtbSumas exists only when equal articles are to be merged. Split units are buffered here
        ' instead of being inserted one by one.
        dtbSumas = Nothing
        If Configuracion.blnSumarArticulosIguales Then
            dtbSumas = New DataTable
            dtbSumas.Columns.Add("CodigoDeArticulo", GetType(String))
            dtbSumas.Columns.Add("Descripcion", GetType(String))
            dtbSumas.Columns.Add("Precio", GetType(Double))
            dtbSumas.Columns.Add("PorDescuento", GetType(Double))
            dtbSumas.Columns.Add("Cantidad", GetType(Double))
        End If

        ' Lot mode. For example, lot 3, price 3.33 and lot amount 10 give 9.99, which differs from
        ' 10, so the unit-by-unit path runs.
        If dImporteLote > 0 AndAlso dImporteLote <> dCantidadLote * dPrecioNuevo Then
            Dim dCantidadLoteCorrecto As Double = 0
            ' Amount added to the last unit of each lot, 10 - 9.99 = 0.01 in the example, so that
            ' the lot adds up to dImporteLote.
            Dim dAjustePrecioLote As Double = dImporteLote - (dCantidadLote * dPrecioNuevo)
            Dim bCorregido As Boolean

            For i = 0 To Lineas.Rows.Count - 1
                dtrLinea = Lineas.Rows(i)

                ' Only lines of this promotion are touched. The lot counter carries over between
                ' matching lines, so a lot may span several lines.
                If dtrLinea("CodigoPromocion") = sPromocion Then
                    bCorregido = False
                    ' Peels single units off the line until it is down to one unit. That last unit
                    ' stays on the original row and receives the new price.
                    While dtrLinea("CantidadFacturada") >= 1 AndAlso Not bCorregido

                        ' The original row keeps one unit. It gets the adjusted price if it closes
                        ' a lot. With the example above, a row of 3 sheds two units at 3.33, and
                        ' its last unit, the third of the lot, is priced 3.34.
                        If dtrLinea("CantidadFacturada") = 1 Then

                            If dCantidadLoteCorrecto + 1 = dCantidadLote Then
                                dtrLinea("PrecioVenta") = dPrecioNuevo + dAjustePrecioLote
                            Else
                                dtrLinea("PrecioVenta") = dPrecioNuevo
                            End If

                            bCorregido = True
                        Else

                            'Liberamos los regalos de la línea

                            dtrLinea("CantidadFacturada") -= 1

                            ' Recomputed with the row's existing PrecioVenta, because this row is
                            ' only repriced once it is down to one unit.
                            dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")

                            ' bCtrlPortePagadoDevuelto and sArticuloDevuelto are only set in this
                            ' method.
                            sArticuloDevuelto = dtrLinea("CodigoDeArticulo")
                            bCtrlPortePagadoDevuelto = True

                            Dim dtbArt As DataTable
                            ' Reads the article's catalog code and description for the split unit.
                            ' Rows(0) is read directly, so the article must exist in Articulos.
                            ' Single quotes are doubled so the code fits inside the SQL literal.
                            dtbArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDevuelto, "'", "''") & "'", False, True)

                            If Configuracion.blnSumarArticulosIguales Then
                                dtrLineaSum = dtbSumas.NewRow
                                dtrLineaSum("CodigoDeArticulo") = dtbArt.Rows(0)("CodigoDeArticulo")
                                dtrLineaSum("Descripcion") = dtbArt.Rows(0)("Descripcion")
                                ' Same lot test as the direct path: the unit that completes a lot
                                ' carries dPrecioNuevo plus the adjustment.
                                dtrLineaSum("Precio") = IIf(dCantidadLoteCorrecto + 1 = dCantidadLote, dPrecioNuevo + dAjustePrecioLote, dPrecioNuevo)
                                dtrLineaSum("PorDescuento") = dtrLinea("PorDescuento")
                                dtrLineaSum("Cantidad") = 1
                                dtbSumas.Rows.Add(dtrLineaSum)
                            Else
                                If dCantidadLoteCorrecto + 1 = dCantidadLote Then
                                    InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), dPrecioNuevo + dAjustePrecioLote, _
                                    dtrLinea("PorDescuento"), 1, 0, "", "", True, True, -1)
                                Else
                                    InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), dPrecioNuevo, _
                                    dtrLinea("PorDescuento"), 1, 0, "", "", True, True, -1)
                                End If
                            End If

                        End If
                        ' Every pass, whether it split a unit or repriced the final one, counts
                        ' one unit toward the current lot and one off the gift quantity.
                        dCantidadLoteCorrecto += 1
                        dCantidadRegalo -= 1
                        CalculaImporteLinea(dtrLinea)

                        GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                        ' Starts a new lot once the count reaches dCantidadLote, so the adjustment
                        ' lands on every lot's last unit.
                        If dCantidadLoteCorrecto = dCantidadLote Then dCantidadLoteCorrecto = 0
                        ' Once the gift quantity is used up, the remaining lines are left
                        ' unchanged and execution jumps straight to the merge step.
                        If dCantidadRegalo <= 0 Then
                            GoTo FinConcreta
                        End If

                    End While
                End If
            Next
        Else
            ' Whole-line mode, used when no lot amount is given or the lot already adds up
            ' exactly.
            For i = 0 To Lineas.Rows.Count - 1
                dtrLinea = Lineas.Rows(i)

                If dtrLinea("CodigoPromocion") = sPromocion AndAlso dtrLinea("CantidadFacturada") >= 1 Then
                    ' A line that fits inside the remaining quantity is repriced whole. For
                    ' example, with 5 gifts and lines of 2 and 4 units, the 2-unit line is
                    ' repriced and 3 remain.
                    If dtrLinea("CantidadFacturada") <= dCantidadRegalo Then

                        dtrLinea("PrecioVenta") = dPrecioNuevo
                        dCantidadRegalo -= dtrLinea("CantidadFacturada")

                    Else
                        'Liberamos los regalos de la línea

                        dtrLinea("CantidadFacturada") -= dCantidadRegalo

                        ' The 4-unit line from the example keeps 1 unit at its old price, and the
                        ' other 3 units are split off at dPrecioNuevo.
                        dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")

                        sArticuloDevuelto = dtrLinea("CodigoDeArticulo")
                        bCtrlPortePagadoDevuelto = True

                        Dim dtbArt As DataTable
                        dtbArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDevuelto, "'", "''") & "'", False, True)

                        If Configuracion.blnSumarArticulosIguales Then
                            dtrLineaSum = dtbSumas.NewRow
                            dtrLineaSum("CodigoDeArticulo") = dtbArt.Rows(0)("CodigoDeArticulo")
                            dtrLineaSum("Descripcion") = dtbArt.Rows(0)("Descripcion")
                            dtrLineaSum("Precio") = dPrecioNuevo
                            dtrLineaSum("PorDescuento") = dtrLinea("PorDescuento")
                            ' The whole remainder goes into one buffered row, unlike the lot path,
                            ' which buffers one unit per row.
                            dtrLineaSum("Cantidad") = dCantidadRegalo
                            dtbSumas.Rows.Add(dtrLineaSum)
                        Else
                            InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), _
                           dPrecioNuevo, dtrLinea("PorDescuento"), dCantidadRegalo, 0, "", "", True, True, -1)
                        End If


                        ' The remainder has all been placed, so it drops to zero and the loop ends
                        ' below.
                        dCantidadRegalo = dCantidadRegalo - dCantidadRegalo
                    End If


                    CalculaImporteLinea(dtrLinea)
                    GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                    If dCantidadRegalo <= 0 Then Exit For

                End If
            Next
        End If
' Both branches converge here, including the early GoTo from lot mode.
FinConcreta:

        ' Merges buffered units so that each distinct article, description, price and discount
        ' produces one call to InsertaLinea with the summed quantity.
        If Configuracion.blnSumarArticulosIguales AndAlso Not dtbSumas Is Nothing AndAlso dtbSumas.Rows.Count > 0 Then
            Dim sArtAux As String
            Dim sNomArtAux As String
            Dim dPreAux As Double
            Dim dDtoAux As Double
            Dim sExpresion As String
            Dim dAcumulador As Double

            ' Takes the first remaining row as the group key each time, and loops until every
            ' group has been inserted and removed.
            While dtbSumas.Rows.Count > 0
                sArtAux = dtbSumas.Rows(0)("CodigoDeArticulo")
                sNomArtAux = dtbSumas.Rows(0)("Descripcion")
                dPreAux = dtbSumas.Rows(0)("Precio")
                dDtoAux = dtbSumas.Rows(0)("PorDescuento")

                ' DataTable filter expressions need "." as the decimal point, so the locale
                ' separator in Aplicacion.sSeparadorDecimales is replaced. Quotes are doubled for
                ' the string literals.
                sExpresion = "CodigoDeArticulo='" & Replace(sArtAux, "'", "''") & "' AND Descripcion='" & Replace(sNomArtAux, "'", "''") & _
                    "' AND Precio=" & Replace(CStr(dPreAux), Aplicacion.sSeparadorDecimales, ".") & _
                    " AND PorDescuento=" & Replace(CStr(dDtoAux), Aplicacion.sSeparadorDecimales, ".")

                ' Sums the quantities of all rows matching the key. For example, two 3.33 rows and
                ' one 3.34 row of the same article give 2 and 1 in two passes.
                dAcumulador = dtbSumas.Compute("SUM(Cantidad)", sExpresion)

                ' Inserted once per group, before its rows are removed from the buffer.
                InsertaLinea(sArtAux, sNomArtAux, dPreAux, dDtoAux, dAcumulador, 0, "", "", True, True, -1)
                ' Removes the matching rows. The upper bound is fixed when the loop starts, so the
                ' guard on i prevents reading past the shrinking row count.
                For i = 0 To dtbSumas.Rows.Count - 1
                    If i <= dtbSumas.Rows.Count - 1 AndAlso dtbSumas.Rows(i)("CodigoDeArticulo") = sArtAux AndAlso dtbSumas.Rows(i)("Descripcion") = sNomArtAux AndAlso dtbSumas.Rows(i)("Precio") = dPreAux AndAlso dtbSumas.Rows(i)("PorDescuento") = dDtoAux Then
                        dtbSumas.Rows.RemoveAt(i)
                        ' After a removal, setting i to -1 makes the next iteration restart at 0,
                        ' because the rows have shifted.
                        i = -1
                    End If
                Next

            End While
        End If

        ' Called on every path once all lines have been adjusted.
        CalculaTotales()

    End Sub

    ''' <summary>
    ''' Same algorithm as ActualizarLineasConPromocionProporcionalCPNX, but a line must also have
    ''' article code sArticuloPromo. Lines of the same promotion with other articles keep their
    ''' price and do not consume the gift quantity.
    ''' </summary>
    Public Sub ActualizarLineasConPromocionProporcionalCPN(ByVal dCantidadRegalo As Double, ByVal dPrecioNuevo As Double, _
                                                           ByVal sPromocion As String, ByVal sArticuloPromo As String, ByVal dCantidadLote As Double, _
                                                           ByVal dImporteLote As Double)

        Dim dtrLinea As DataRow = Nothing
        Dim dtrLineaSum As DataRow
        Dim dtbSumas As DataTable
        Dim i As Integer = 0
        Dim bCtrlPortePagadoDevuelto As Boolean = False
        Dim sArticuloDevuelto As String = ""

        dtbSumas = Nothing
        If Configuracion.blnSumarArticulosIguales Then
            dtbSumas = New DataTable
            dtbSumas.Columns.Add("CodigoDeArticulo", GetType(String))
            dtbSumas.Columns.Add("Descripcion", GetType(String))
            dtbSumas.Columns.Add("Precio", GetType(Double))
            dtbSumas.Columns.Add("PorDescuento", GetType(Double))
            dtbSumas.Columns.Add("Cantidad", GetType(Double))
        End If

        If dImporteLote > 0 AndAlso dImporteLote <> dCantidadLote * dPrecioNuevo Then
            Dim dCantidadLoteCorrecto As Double = 0
            Dim dAjustePrecioLote As Double = dImporteLote - (dCantidadLote * dPrecioNuevo)
            Dim bCorregido As Boolean

            For i = 0 To Lineas.Rows.Count - 1
                dtrLinea = Lineas.Rows(i)

                ' Both promotion and article must match. The lot counter is still shared across
                ' all matching lines.
                If dtrLinea("CodigoPromocion") = sPromocion AndAlso dtrLinea("CodigoDeArticulo") = sArticuloPromo Then
                    bCorregido = False
                    While dtrLinea("CantidadFacturada") >= 1 AndAlso Not bCorregido

                        If dtrLinea("CantidadFacturada") = 1 Then

                            If dCantidadLoteCorrecto + 1 = dCantidadLote Then
                                dtrLinea("PrecioVenta") = dPrecioNuevo + dAjustePrecioLote
                            Else
                                dtrLinea("PrecioVenta") = dPrecioNuevo
                            End If

                            bCorregido = True
                        Else

                            'Liberamos los regalos de la línea

                            dtrLinea("CantidadFacturada") -= 1

                            dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")

                            sArticuloDevuelto = dtrLinea("CodigoDeArticulo")
                            bCtrlPortePagadoDevuelto = True

                            Dim dtbArt As DataTable
                            dtbArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDevuelto, "'", "''") & "'", False, True)

                            If Configuracion.blnSumarArticulosIguales Then
                                dtrLineaSum = dtbSumas.NewRow
                                dtrLineaSum("CodigoDeArticulo") = dtbArt.Rows(0)("CodigoDeArticulo")
                                dtrLineaSum("Descripcion") = dtbArt.Rows(0)("Descripcion")
                                dtrLineaSum("Precio") = IIf(dCantidadLoteCorrecto + 1 = dCantidadLote, dPrecioNuevo + dAjustePrecioLote, dPrecioNuevo)
                                dtrLineaSum("PorDescuento") = dtrLinea("PorDescuento")
                                dtrLineaSum("Cantidad") = 1
                                dtbSumas.Rows.Add(dtrLineaSum)
                            Else
                                If dCantidadLoteCorrecto + 1 = dCantidadLote Then
                                    InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), dPrecioNuevo + dAjustePrecioLote, _
                                    dtrLinea("PorDescuento"), 1, 0, "", "", True, True, -1)
                                Else
                                    InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), dPrecioNuevo, _
                                    dtrLinea("PorDescuento"), 1, 0, "", "", True, True, -1)
                                End If
                            End If

                        End If
                        dCantidadLoteCorrecto += 1
                        dCantidadRegalo -= 1
                        CalculaImporteLinea(dtrLinea)
                        GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                        If dCantidadLoteCorrecto = dCantidadLote Then dCantidadLoteCorrecto = 0
                        If dCantidadRegalo <= 0 Then
                            GoTo FinConcreta
                        End If

                    End While
                End If
            Next
        Else
            For i = 0 To Lineas.Rows.Count - 1
                dtrLinea = Lineas.Rows(i)

                ' The whole-line path applies the same promotion and article filter, and skips
                ' lines with less than one unit.
                If dtrLinea("CodigoPromocion") = sPromocion AndAlso dtrLinea("CodigoDeArticulo") = sArticuloPromo AndAlso dtrLinea("CantidadFacturada") >= 1 Then
                    If dtrLinea("CantidadFacturada") <= dCantidadRegalo Then

                        dtrLinea("PrecioVenta") = dPrecioNuevo
                        dCantidadRegalo -= dtrLinea("CantidadFacturada")

                    Else
                        'Liberamos los regalos de la línea

                        dtrLinea("CantidadFacturada") -= dCantidadRegalo

                        dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")

                        sArticuloDevuelto = dtrLinea("CodigoDeArticulo")
                        bCtrlPortePagadoDevuelto = True

                        Dim dtbArt As DataTable
                        dtbArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloDevuelto, "'", "''") & "'", False, True)

                        If Configuracion.blnSumarArticulosIguales Then
                            dtrLineaSum = dtbSumas.NewRow
                            dtrLineaSum("CodigoDeArticulo") = dtbArt.Rows(0)("CodigoDeArticulo")
                            dtrLineaSum("Descripcion") = dtbArt.Rows(0)("Descripcion")
                            dtrLineaSum("Precio") = dPrecioNuevo
                            dtrLineaSum("PorDescuento") = dtrLinea("PorDescuento")
                            dtrLineaSum("Cantidad") = dCantidadRegalo
                            dtbSumas.Rows.Add(dtrLineaSum)
                        Else
                            InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), _
                           dPrecioNuevo, dtrLinea("PorDescuento"), dCantidadRegalo, 0, "", "", True, True, -1)
                        End If


                        ' Remainder fully placed on the split line, so it is set to zero to stop
                        ' the scan.
                        dCantidadRegalo = dCantidadRegalo - dCantidadRegalo
                    End If


                    CalculaImporteLinea(dtrLinea)
                    GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                    If dCantidadRegalo <= 0 Then Exit For

                End If
            Next
        End If
FinConcreta:

        If Configuracion.blnSumarArticulosIguales AndAlso Not dtbSumas Is Nothing AndAlso dtbSumas.Rows.Count > 0 Then
            Dim sArtAux As String
            Dim sNomArtAux As String
            Dim dPreAux As Double
            Dim dDtoAux As Double
            Dim sExpresion As String
            Dim dAcumulador As Double

            While dtbSumas.Rows.Count > 0
                sArtAux = dtbSumas.Rows(0)("CodigoDeArticulo")
                sNomArtAux = dtbSumas.Rows(0)("Descripcion")
                dPreAux = dtbSumas.Rows(0)("Precio")
                dDtoAux = dtbSumas.Rows(0)("PorDescuento")

                sExpresion = "CodigoDeArticulo='" & Replace(sArtAux, "'", "''") & "' AND Descripcion='" & Replace(sNomArtAux, "'", "''") & _
                    "' AND Precio=" & Replace(CStr(dPreAux), Aplicacion.sSeparadorDecimales, ".") & _
                    " AND PorDescuento=" & Replace(CStr(dDtoAux), Aplicacion.sSeparadorDecimales, ".")

                dAcumulador = dtbSumas.Compute("SUM(Cantidad)", sExpresion)

                InsertaLinea(sArtAux, sNomArtAux, dPreAux, dDtoAux, dAcumulador, 0, "", "", True, True, -1)
                For i = 0 To dtbSumas.Rows.Count - 1
                    If i <= dtbSumas.Rows.Count - 1 AndAlso dtbSumas.Rows(i)("CodigoDeArticulo") = sArtAux AndAlso dtbSumas.Rows(i)("Descripcion") = sNomArtAux AndAlso dtbSumas.Rows(i)("Precio") = dPreAux AndAlso dtbSumas.Rows(i)("PorDescuento") = dDtoAux Then
                        dtbSumas.Rows.RemoveAt(i)
                        i = -1
                    End If
                Next

            End While
        End If

        CalculaTotales()

    End Sub

    ''' <summary>
    ''' Walks the lines from last to first and gives dCantidadRegalo units of promotion sPromocion a
    ''' price of zero, starting from the newest lines. Only lines whose current unit price equals
    ''' dPrecio are considered. After the gifts are placed, the remaining matching lines are set
    ''' back to dPrecio.
    ''' </summary>
    Public Sub ActualizarLineasConPromocionNuevaABPX(ByVal dCantidadRegalo As Double, ByVal dPrecio As Double, _
                                ByVal sPromocion As String, ByVal dCantidadTotal As Double)

        Dim dtrLinea As DataRow = Nothing
        Dim i As Integer = 0
        Dim bPrimeraLinea As Boolean = False
        Dim bLineaMasCorta As Boolean = False
        Dim sArtDevPort As String = ""

        ' The backward loop makes the most recently added lines receive the gifts first. Rows
        ' added by InsertaLinea during the loop are not revisited, because the index only moves
        ' down.
        For i = Lineas.Rows.Count - 1 To 0 Step -1
            dtrLinea = Lineas.Rows(i)

            If dtrLinea("CodigoPromocion") = sPromocion Then
                ' Unit price is taken as ImportePVP divided by quantity and rounded to the
                ' company's DecimalesPrecio. For example, 3 units totalling 6 give 2, which
                ' matches a dPrecio of 2.
                If dPrecio = Math.Round(dtrLinea("ImportePVP") / dtrLinea("CantidadFacturada"), Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")) Then
                    ' bPrimeraLinea stays false while gifts still need placing. Once it is set,
                    ' matching lines only have their price restored.
                    If bPrimeraLinea = False Then
                        ' A line no larger than the remaining gifts becomes free in full.
                        If dtrLinea("CantidadFacturada") <= dCantidadRegalo Then
                            dtrLinea("PrecioVenta") = 0
                        Else
                            ' A larger line keeps its paid units at dPrecio, and the gifted units
                            ' are split off below as a new line.
                            dtrLinea("CantidadFacturada") -= dCantidadRegalo

                            dtrLinea("PrecioVenta") = dPrecio
                            dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")
                            sArtDevPort = dtrLinea("CodigoDeArticulo")
                            bLineaMasCorta = True

                            Dim dtbArt As DataTable
                            dtbArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArtDevPort, "'", "''") & "'", False, True)

                            ' The split-off gift units are passed to InsertaLinea with price and
                            ' discount set to zero.
                            InsertaLinea(dtbArt.Rows(0)("CodigoDeArticulo"), dtbArt.Rows(0)("Descripcion"), 0, _
                               0, dCantidadRegalo, 0, "", "", True, False, -1)

                        End If
                        dCantidadRegalo = dCantidadRegalo - dtrLinea("CantidadFacturada")
                        CalculaImporteLinea(dtrLinea)
                        GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                        ' The gifts are finished either when the count reaches exactly zero or
                        ' when a line had to be split.
                        If dCantidadRegalo = 0 OrElse bLineaMasCorta Then
                            bPrimeraLinea = True
                        End If
                    Else
                        ' Matching lines past the gift allocation are reset to the promotion price
                        ' and their amount is recomputed.
                        dtrLinea("PrecioVenta") = dPrecio
                        dtrLinea("ImportePVP") = dtrLinea("CantidadFacturada") * dtrLinea("PrecioVenta")
                        CalculaImporteLinea(dtrLinea)
                        GuardaLineaATabla(dtrLinea, False, 0, True, -1)
                    End If
                End If
            End If
        Next

        CalculaTotales()

    End Sub

    ''' <summary>
    ''' Adds or subtracts a percentage of matching lines' value to PromocionDiferidaImporte. The
    ''' amount accumulates on top of its existing value, because it is not reset here.
    ''' </summary>
    Public Sub ActualizarPromocionDiferida(ByVal dPrecioFinal As Double, ByVal sArticulo As String, ByVal sPromocion As String)

        Dim dImporte As Double
        Dim dtrLinea As DataRow

        Dim bAcumulada As Boolean = False
        ' The sign of dPrecioFinal selects the direction. A negative value subtracts, and its
        ' absolute value is then used as the percentage.
        If dPrecioFinal < 0 Then
            bAcumulada = True
            dPrecioFinal = dPrecioFinal * -1
        End If

        For Each dtrLinea In Lineas.Rows
            ' Article codes are compared without regard to case. An empty sArticulo selects every
            ' line.
            If UCase(sArticulo) = UCase(dtrLinea("CodigoDeArticulo")) OrElse sArticulo = "" Then
                ' Only "CDD" produces an amount. Any other promotion code leaves
                ' PromocionDiferidaImporte unchanged.
                Select Case sPromocion
                    Case "CDD"
                        ' Line value times the percentage, rounded to intDecimalesImporte. For
                        ' example, price 10, quantity 3 and 5 give 30 / 100 * 5 = 1.5, which is
                        ' added, or subtracted when -5 was passed.
                        dImporte = Math.Round(dtrLinea("PrecioVenta") * dtrLinea("CantidadFacturada") / 100 * dPrecioFinal, Empresa.intDecimalesImporte)
                        If bAcumulada Then
                            PromocionDiferidaImporte = PromocionDiferidaImporte - dImporte
                        Else
                            PromocionDiferidaImporte = PromocionDiferidaImporte + dImporte
                        End If
                End Select
            End If
        Next

    End Sub

End Class
