' Recomputes the lines of the sales table Lineas that belong to one promotion type. Special types
' are RBX, RBXN and any other value; proportional types are CPN and CPNX. Each method copies the
' matching lines into a work table with Lineas's schema, groups them by promotion code, and reads
' the thresholds for each group from PromocionesEscalado through VGSQL. It first resets earlier
' effects on the real Lineas rows, turning 100% discounts back to 0 or rewriting prices to the
' special price, and then passes the qualifying quantity to the matching ActualizarLineas...
' method. Each change to a Lineas row is followed by CalculaImporteLinea, GuardaLineaATabla and
' CalculaTotales, in that order. Any exception is caught and shown in a message box, which stops
' the recalculation part-way without reaching the caller.
Imports CynoRex.Components
Imports CynoRex.Helpers
Imports CynoRex
Imports CynoRex.Win.Components

Partial Public Class Venta

#Region "PROMOCIONES ESPECIALES"
    ''' <summary>
    ''' RBX and RBXN are processed one promotion code at a time with a scale lookup; any other value
    ''' treats every line of that type as a single group with no lookup.
    ''' </summary>
    Private Sub RecalcularLineasPromocionesEspeciales(ByVal sPromocion As String)

        Dim dCantidadAplicar As Double = 0
        Dim dTotalCantidad As Double = 0
        Dim drDataRow, drDataRowVenta As DataRow
        Dim drArray() As DataRow
        Dim dtData As New DataTable
        Dim dDesde As Double = 0
        Dim iCodigo As Integer
        Dim dCantidadRegalo, dResto As Double
        Dim dtPromocion As DataTable
        Dim iNum, iD As Integer
        Dim sCodigoPromocion As String
        Dim iCantidadAplicar As Integer
        Try

            ' Clone copies only the schema, so dtData starts empty and gets the matching rows
            ' imported; removing rows from it later leaves Lineas untouched.
            dtData = Lineas.Clone

            If sPromocion = "RBX" Then

                Dim dtLineasVenta As DataTable = dtData.Clone
                ' Sorting by CodigoPromocion then PrecioVenta keeps each code's lines together
                ' with the cheapest first, so row 0 of each group is its cheapest line; quotes in
                ' the value are doubled to keep the filter literal valid.
                drArray = Lineas.Select("Promocion='" & Replace(sPromocion, "'", "''") & "'", "CodigoPromocion,PrecioVenta")
                For Each drDataRow In drArray
                    dtData.ImportRow(drDataRow)
                Next
                ' Each pass takes the code of the first remaining row, moves all rows with that
                ' code into dtLineasVenta and processes them, so the loop ends once every code has
                ' been handled.
                While dtData.Rows.Count > 0
                    dCantidadAplicar = 0
                    sCodigoPromocion = dtData.Rows(0).Item("CodigoPromocion")
                    ' The two queries differ only in their TOP syntax, chosen by blnSQLCompac;
                    ' both read DesdeCantidad from the scale row with the lowest Posicion for the
                    ' code.
                    If Not blnSQLCompac Then
                        dDesde = VGSQL.ExecuteSQLScalar("SELECT TOP 1 DesdeCantidad FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", True)
                    Else
                        dDesde = VGSQL.ExecuteSQLScalar("SELECT TOP (1) DesdeCantidad FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", True)
                    End If
                    iCodigo = 0
                    ' RemoveAt shifts the following rows down, so the index is not advanced after
                    ' a removal; restarting at 0 rescans what is left.
                    While iCodigo < dtData.Rows.Count
                        If sCodigoPromocion = dtData.Rows(iCodigo).Item("CodigoPromocion") Then
                            dtLineasVenta.ImportRow(dtData.Rows(iCodigo))
                            dtData.Rows.RemoveAt(iCodigo)
                            iCodigo = 0
                        Else
                            iCodigo += 1
                        End If
                    End While


                    If dtLineasVenta.Rows.Count > 0 Then

                        ' The group's quantities are summed, e.g. lines of 2 and 1 units give 3.
                        dTotalCantidad = dtLineasVenta.Compute("SUM(CantidadFacturada)", "")

                        For Each drDataRowVenta In dtLineasVenta.Rows
                            ' The group holds copies, so the real row is found in Lineas by
                            ' Contador and its 100% discount set back to 0 before the threshold is
                            ' checked; Exit For stops at the first match.
                            If drDataRowVenta("PorDescuento") = 100 Then
                                For Each drDataRow In Lineas.Rows
                                    If drDataRow("Contador") = drDataRowVenta("Contador") Then
                                        drDataRow("PorDescuento") = 0
                                        CalculaImporteLinea(drDataRow)
                                        GuardaLineaATabla(drDataRow, False, 0, True, -1)
                                        CalculaTotales()
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        ' Only the cheapest line is passed on: with DesdeCantidad 3 and 3 units in
                        ' total, a cheapest line of 2 units passes 1, a single-unit line passes 0.
                        If dTotalCantidad >= dDesde Then
                            If dtLineasVenta.Rows(0).Item("CantidadFacturada") > 1 Then
                                dCantidadAplicar = 1
                            End If
                            ActualizarLineasConPromocionNuevaEspecial(sPromocion, dtLineasVenta.Rows(0).Item("Contador"), dCantidadAplicar, dtLineasVenta.Rows(0).Item("CodigoDeArticulo"))
                        End If
                        ' Emptied so the next code starts with an empty group.
                        dtLineasVenta.Rows.Clear()
                    End If
                End While

            ElseIf sPromocion = "RBXN" Then

                Dim dtLineasIteration As DataTable = dtData.Clone
                ' PorDescuento DESC as third key puts, among lines of equal price, the one with
                ' the higher discount first.
                drArray = Lineas.Select("Promocion='" & Replace(sPromocion, "'", "''") & "'", "CodigoPromocion,PrecioVenta,PorDescuento DESC")
                For Each drDataRow In drArray
                    dtData.ImportRow(drDataRow)
                Next
                While dtData.Rows.Count > 0
                    dCantidadAplicar = 0
                    sCodigoPromocion = dtData.Rows(0).Item("CodigoPromocion")

                    If Not blnSQLCompac Then
                        dtPromocion = VGSQL.ExecuteSQL2DT("SELECT TOP 1 DesdeCantidad,CantidadRegalo FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", False, True)
                    Else
                        dtPromocion = VGSQL.ExecuteSQL2DT("SELECT TOP (1) DesdeCantidad,CantidadRegalo FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", False, True)
                    End If

                    ' If the code has no scale row, Rows(0) throws and the catch below shows the
                    ' message.
                    dDesde = dtPromocion.Rows(0).Item("DesdeCantidad")
                    dCantidadRegalo = dtPromocion.Rows(0).Item("CantidadRegalo")

                    iCodigo = 0
                    While iCodigo < dtData.Rows.Count
                        If sCodigoPromocion = dtData.Rows(iCodigo).Item("CodigoPromocion") Then
                            dtLineasIteration.ImportRow(dtData.Rows(iCodigo))
                            dtData.Rows.RemoveAt(iCodigo)
                            iCodigo = 0
                        Else
                            iCodigo += 1
                        End If
                    End While

                    If dtLineasIteration.Rows.Count > 0 Then

                        dTotalCantidad = dtLineasIteration.Compute("SUM(CantidadFacturada)", "")

                        For Each drDataRowVenta In dtLineasIteration.Rows
                            If drDataRowVenta("PorDescuento") = 100 Then
                                For Each drDataRow In Lineas.Rows
                                    If drDataRow("Contador") = drDataRowVenta("Contador") Then
                                        drDataRow("PorDescuento") = 0
                                        CalculaImporteLinea(drDataRow)
                                        GuardaLineaATabla(drDataRow, False, 0, True, -1)
                                        CalculaTotales()
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                        If dTotalCantidad >= dDesde Then
                            ' With DesdeCantidad 3, CantidadRegalo 1 and 7 units, iNum is Int(7/3)
                            ' = 2 and dResto, the units to give, is 2.
                            iNum = Int(dTotalCantidad / dDesde)
                            dResto = dCantidadRegalo * iNum
                            ' Lines are walked cheapest first; a line whose whole quantity fits in
                            ' what remains of dResto is passed in full, and the first that does
                            ' not fit gets the remainder and ends the loop. With dResto 2 and
                            ' lines of 1 then 3 units, each gets 1.
                            For iD = 0 To dtLineasIteration.Rows.Count - 1
                                If dtLineasIteration.Rows(iD).Item("CantidadFacturada") <= dResto - dCantidadAplicar Then
                                    dCantidadAplicar = dCantidadAplicar + dtLineasIteration.Rows(iD).Item("CantidadFacturada")
                                    ActualizarLineasConPromocionNuevaEspecialRBXn(sPromocion, dtLineasIteration.Rows(iD).Item("Contador"), dtLineasIteration.Rows(iD).Item("CantidadFacturada"), dtLineasIteration.Rows(iD).Item("CodigoDeArticulo"))
                                Else
                                    ' The remainder is stored in an Integer, so a fractional
                                    ' difference is rounded; a remainder of 0 ends the loop
                                    ' without an update call.
                                    iCantidadAplicar = dResto - dCantidadAplicar
                                    If iCantidadAplicar = 0 Then Exit For
                                    dCantidadAplicar = dCantidadAplicar + iCantidadAplicar
                                    ActualizarLineasConPromocionNuevaEspecialRBXn(sPromocion, dtLineasIteration.Rows(iD).Item("Contador"), iCantidadAplicar, dtLineasIteration.Rows(iD).Item("CodigoDeArticulo"))
                                    Exit For
                                End If
                            Next
                        End If


                        dtLineasIteration.Rows.Clear()

                    End If
                End While

            Else
                ' Lines are sorted by price then quantity, and there is no grouping by
                ' CodigoPromocion and no scale lookup; the first, cheapest line is the one passed
                ' on.
                drArray = Lineas.Select("Promocion='" & Replace(sPromocion, "'", "''") & "'", "PrecioVenta,CantidadFacturada")
                If drArray.Length > 0 Then
                    For Each drDataRow In drArray
                        dtData.ImportRow(drDataRow)
                    Next
                    If dtData.Rows.Count > 0 Then
                        ' Nothing is applied unless the summed quantity is above 1.
                        dTotalCantidad = dtData.Compute("SUM(CantidadFacturada)", "")
                        If dTotalCantidad > 1 Then  'Entraremos en el If realmente si los artículos de la promo han sufrido algún cambio que conlleve la eliminación de la promoción
                            ' Same rule as RBX: 1 if the cheapest line has more than one unit,
                            ' otherwise 0.
                            If dtData.Rows(0).Item("CantidadFacturada") > 1 Then
                                dCantidadAplicar = 1
                            End If
                            ActualizarLineasConPromocionNuevaEspecial(sPromocion, dtData.Rows(0).Item("Contador"), dCantidadAplicar, dtData.Rows(0).Item("CodigoDeArticulo"))
                            dtData.Rows.Clear()
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any error shows its message and abandons the remaining groups; lines already reset
            ' or updated keep their changes.
            MsgBox(ex.Message)
        End Try

    End Sub
#End Region

#Region "PROMOCIONES PROPORCIONALES"

    ''' <summary>
    ''' CPN groups lines by promotion code and article, CPNX by code only; any other value changes
    ''' nothing.
    ''' </summary>
    Private Sub RecalcularLineasPromocionesProporcionales(ByVal sPromocion As String)

        Dim dtData As New DataTable
        Dim dTotalCantidad As Double = 0
        Dim iEntero As Integer
        Dim drDataRow As DataRow
        Dim drArrayLineas() As DataRow
        Dim dtConPromo, dtData2 As DataTable
        Dim sCodigoPromocion As String
        Dim sCodigoArticulo As String
        Dim iCodigo As Integer
        Dim dPrecio As Double
        Dim drRowCambiaPrecio As DataRow
        Dim drRowCambioPrecioNX As DataRow
        Dim dPrecioNX As Double
        Dim dtPromocionNX As DataTable
        Try
            dtData = Lineas.Clone

            Select Case sPromocion
                Case "CPN"
                    dtConPromo = dtData.Clone

                    ' Same ordering as the special promotions, so rows of a code are contiguous
                    ' with the cheapest first.
                    drArrayLineas = Lineas.Select("Promocion='" & Replace(sPromocion, "'", "''") & "'", "CodigoPromocion,PrecioVenta")
                    For Each drDataRow In drArrayLineas
                        dtData.ImportRow(drDataRow)
                    Next

                    While dtData.Rows.Count > 0

                        sCodigoPromocion = dtData.Rows(0).Item("CodigoPromocion")
                        sCodigoArticulo = dtData.Rows(0).Item("CodigoDeArticulo")

                        ' Filtered by both code and article with no ORDER BY, so row 0 is
                        ' whichever matching row the database returns first; it is read before the
                        ' group is moved.
                        dtData2 = VGSQL.ExecuteSQL2DT("SELECT DesdeCantidad,PrecioNeto,DesdeImporteVenta FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' AND CodigoDeArticulo='" & Replace(sCodigoArticulo, "'", "''") & "'", False, True)
                        iCodigo = 0
                        While iCodigo < dtData.Rows.Count
                            ' A row joins the group only when both its code and its article match
                            ' the first row's.
                            If sCodigoPromocion = dtData.Rows(iCodigo).Item("CodigoPromocion") AndAlso sCodigoArticulo = dtData.Rows(iCodigo).Item("CodigoDeArticulo") Then
                                dtConPromo.ImportRow(dtData.Rows(iCodigo))
                                dtData.Rows.RemoveAt(iCodigo)
                                iCodigo = 0
                            Else
                                iCodigo += 1
                            End If
                        End While

                        If dtConPromo.Rows.Count > 0 Then

                            dTotalCantidad = dtConPromo.Compute("SUM(CantidadFacturada)", "")
                            ' Every line in a CPN group is the same article, so one price lookup
                            ' serves the whole group.
                            dPrecio = ComprobarPrecioEspecialPromocion(sCodigoArticulo)

                            For Each drDataRow In dtConPromo.Rows
                                ' Lines with zero or negative quantity keep their price; the rest
                                ' get the looked-up price written into the matching Lineas row,
                                ' which is recomputed and saved before the threshold check.
                                If drDataRow("PrecioVenta") <> dPrecio AndAlso drDataRow("CantidadFacturada") > 0 Then
                                    For Each drRowCambiaPrecio In Lineas.Rows
                                        If drRowCambiaPrecio("Contador") = drDataRow("Contador") Then

                                            drRowCambiaPrecio("PrecioVenta") = dPrecio

                                            CalculaImporteLinea(drRowCambiaPrecio)
                                            GuardaLineaATabla(drRowCambiaPrecio, False, 0, True, -1)
                                            CalculaTotales()
                                            Exit For

                                        End If
                                    Next
                                End If
                            Next


                            If dTotalCantidad >= dtData2.Rows(0).Item("DesdeCantidad") Then

                                ' Fix truncates, giving the largest multiple of DesdeCantidad
                                ' within the total: 7 units with DesdeCantidad 3 give Fix(2.33) *
                                ' 3 = 6.
                                iEntero = Fix(dTotalCantidad / dtData2.Rows(0).Item("DesdeCantidad")) * dtData2.Rows(0).Item("DesdeCantidad")

                                ' PrecioNeto, DesdeCantidad and DesdeImporteVenta all come from
                                ' the same scale row.
                                ActualizarLineasConPromocionProporcionalCPN(iEntero, dtData2.Rows(0).Item("PrecioNeto"), sCodigoPromocion, sCodigoArticulo, dtData2.Rows(0).Item("DesdeCantidad"), dtData2.Rows(0).Item("DesdeImporteVenta"))

                            End If
                            dtConPromo.Rows.Clear()
                        End If
                    End While


                ' A CPNX code can cover several articles, so lines are grouped by code alone and
                ' the scale row is the first by Posicion.
                Case "CPNX"
                    dtPromocionNX = dtData.Clone

                    drArrayLineas = Lineas.Select("Promocion='" & Replace(sPromocion, "'", "''") & "'", "CodigoPromocion,PrecioVenta")
                    For Each drDataRow In drArrayLineas
                        dtData.ImportRow(drDataRow)
                    Next

                    While dtData.Rows.Count > 0

                        sCodigoPromocion = dtData.Rows(0).Item("CodigoPromocion")

                        If Not blnSQLCompac Then
                            dtData2 = VGSQL.ExecuteSQL2DT("SELECT TOP 1 DesdeCantidad,PrecioNeto,DesdeImporteVenta FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", False, True)
                        Else
                            dtData2 = VGSQL.ExecuteSQL2DT("SELECT TOP (1) DesdeCantidad,PrecioNeto,DesdeImporteVenta FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(sCodigoPromocion, "'", "''") & "' ORDER BY Posicion", False, True)
                        End If
                        iCodigo = 0
                        While iCodigo < dtData.Rows.Count
                            If sCodigoPromocion = dtData.Rows(iCodigo).Item("CodigoPromocion") Then
                                dtPromocionNX.ImportRow(dtData.Rows(iCodigo))
                                dtData.Rows.RemoveAt(iCodigo)
                                iCodigo = 0
                            Else
                                iCodigo += 1
                            End If
                        End While

                        If dtPromocionNX.Rows.Count > 0 Then

                            dTotalCantidad = dtPromocionNX.Compute("SUM(CantidadFacturada)", "")

                            For Each drDataRow In dtPromocionNX.Rows
                                ' The group can mix articles, so the special price is looked up
                                ' per line instead of once per group.
                                dPrecioNX = ComprobarPrecioEspecialPromocion(drDataRow("CodigoDeArticulo"))
                                If drDataRow("PrecioVenta") <> dPrecioNX AndAlso drDataRow("CantidadFacturada") > 0 Then
                                    For Each drRowCambioPrecioNX In Lineas.Rows
                                        If drRowCambioPrecioNX("Contador") = drDataRow("Contador") Then

                                            drRowCambioPrecioNX("PrecioVenta") = dPrecioNX

                                            CalculaImporteLinea(drRowCambioPrecioNX)
                                            GuardaLineaATabla(drRowCambioPrecioNX, False, 0, True, -1)
                                            CalculaTotales()
                                            Exit For

                                        End If
                                    Next
                                End If
                            Next



                            If dTotalCantidad >= dtData2.Rows(0).Item("DesdeCantidad") Then

                                ' Rounded down to a multiple of DesdeCantidad as in CPN, but over
                                ' the quantity of all articles in the code.
                                iEntero = Fix(dTotalCantidad / dtData2.Rows(0).Item("DesdeCantidad")) * dtData2.Rows(0).Item("DesdeCantidad")

                                ' No article code is passed, since the quantity spans every
                                ' article under the promotion code.
                                ActualizarLineasConPromocionProporcionalCPNX(iEntero, dtData2.Rows(0).Item("PrecioNeto"), sCodigoPromocion, dtData2.Rows(0).Item("DesdeCantidad"), dtData2.Rows(0).Item("DesdeImporteVenta"))
                            End If
                            dtPromocionNX.Rows.Clear()
                        End If
                    End While
            End Select

        Catch ex As Exception
            ' Errors here carry a prefix naming the calculation, unlike the special-promotion
            ' handler.
            MsgBox("Calculando promociones: " & ex.Message)
        End Try

    End Sub

#End Region


End Class
