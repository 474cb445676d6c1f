' Recomputes a sale's totals by summing line amounts per tax type into the Impuestos table. It
' then derives each tax row's base, tax, surcharge and sale amount by one of three rules: exempt
' customer or tax-free order, tax-included tariff, or ordinary base plus tax. RecalculaLineas
' optionally reprices lines and reloads their tax type, stores each line and calls CalculaTotales
' once at the end. CargarPromocionesEnLineas fills line promotion fields, raises the class-level
' PromocionGlobal flags and tags eligible lines as CR1. All of them work on the shared Venta
' tables Lineas, Impuestos, Cliente, Cabecera and CabeceraPed.
Imports TelviZa.Helpers.DataTable
Imports CynoRex.TPV.Net.Helpers.vgDataTable
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.Especiales
Imports CynoRex.TPV.Net.Datos

Partial Public Class Venta
#Region "Declaraciones de variables..."

#End Region

#Region "Calculo de totales"

    ''' <summary>
    ''' Impuestos holds one row per tax type and is rebuilt from Lineas on every call. Cliente must
    ''' have a row, since its first row is read without a check; a failure there is only shown by
    ''' the message at the end and leaves Impuestos half updated.
    ''' </summary>
    Sub CalculaTotales()
        Try
            Dim r, n As Integer
            Dim dr As DataRow
            Dim blnImportesSinImpuestos As Boolean = False

            ' blnImportesSinImpuestos becomes True only when the order header has rows. Together
            ' with ClienteConVentasIvaIncluido it selects the case that keeps the tax amounts
            ' taken from the lines.
            If Not Venta.CabeceraPed Is Nothing AndAlso Venta.CabeceraPed.Rows.Count > 0 Then
                blnImportesSinImpuestos = True
            End If

            'Reseteamos los acumulados
            Venta.ImporteTotalVenta = 0

            'Miramos de actualizar los valores de importes basicos (BASE, VENTA e IMPUESTOS)
            'en la matriz con los tipos de impuestos.
            '============================================================================
            For r = 0 To Venta.Impuestos.Rows.Count - 1
                ' Only the four amount columns are cleared; Tipo, Valor and RecargoEquivalencia
                ' stay as the rates used below.
                Venta.Impuestos.Rows(r).Item("ImporteBase") = 0
                Venta.Impuestos.Rows(r).Item("ImporteVenta") = 0
                Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = 0
                Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = 0
            Next

            'Recorremos todas las líneas, y las vamos acumulando la bases,
            'ventas e impuestos, para cada tipo de impuesto.
            '=============================================================================
            For r = 0 To Venta.Lineas.Rows.Count - 1

                'Buscamos en la matriz de impuestos el tipo de VAT que corresponde a la línea.
                '=============================================================================
                n = TelviZa.Helpers.DataTable.SearchByKey(Venta.Impuestos, "Tipo", Venta.Lineas.Rows(r).Item("ArticulosTipoImpuesto"))

                ' A negative index means no tax row has the line's ArticulosTipoImpuesto, so that
                ' line adds to no amount and is left out of the sale total.
                If n >= 0 Then

                    'Acumulamos los importes de la línea para este tipo de impuesto.
                    '===============================================================
                    dr = Venta.Impuestos.Rows(n)
                    dr.Item("ImporteBase") = dr.Item("ImporteBase") + Venta.Lineas.Rows(r).Item("ImporteBase")
                    dr.Item("ImporteVenta") = dr.Item("ImporteVenta") + Venta.Lineas.Rows(r).Item("ImporteVenta")
                    ' Tax and surcharge are taken from the lines only in the order case; in every
                    ' other case they stay at the zero set above until the branches below compute
                    ' them.
                    If blnImportesSinImpuestos AndAlso CabeceraPed.Rows(0)("ClienteConVentasIvaIncluido") Then
                        dr.Item("ImporteImpuestos") = dr.Item("ImporteImpuestos") + Venta.Lineas.Rows(r).Item("ImporteImpuestos")
                        dr.Item("ImporteRecargoImpuestos") = dr.Item("ImporteRecargoImpuestos") + Venta.Lineas.Rows(r).Item("ImporteRecargoImpuestos")
                    End If

                End If

            Next r

            ' True for a VAT-exempt customer or for the order case; both take precedence over the
            ' tax-included tariff test below.
            Dim blnCalcaularVentasExentas As Boolean
            If Cliente.Rows(0)("ExentoDeIva") OrElse (blnImportesSinImpuestos AndAlso CabeceraPed.Rows(0)("ClienteConVentasIvaIncluido")) Then
                blnCalcaularVentasExentas = True
            End If
            'Recorremos la matriz de impuestos recalculando los campos de IMPUESTOS y VENTA.
            '================================================================================
            If blnCalcaularVentasExentas Then
                For r = 0 To Venta.Impuestos.Rows.Count - 1
                    ' Order case: the summed line amounts are only rounded, so the row's tax and
                    ' surcharge are the sums of the line values.
                    If blnImportesSinImpuestos AndAlso CabeceraPed.Rows(0)("ClienteConVentasIvaIncluido") Then

                        'Venta al cliente sin impuestos
                        Venta.Impuestos.Rows(r).Item("ImporteBase") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase"), -1)
                        Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteVenta"), -1)
                        Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteImpuestos"), -1)
                        Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos"), -1)

                    Else

                        'Venta normal
                        Venta.Impuestos.Rows(r).Item("ImporteBase") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase"), -1)
                        ' Exempt customer: the sale amount becomes the rounded base, so no tax is
                        ' charged, and tax and surcharge remain zero because they were not
                        ' accumulated.
                        Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase"), -1)
                        Venta.ImporteTotalVenta += Venta.Impuestos.Rows(r).Item("ImporteBase")

                    End If
                Next r

            ElseIf Not Cabecera Is Nothing AndAlso Cabecera.Rows(0)("TarifaImpuestosIncluidos") Then

                'Tarifa con los impuestos incluidos
                For r = 0 To Venta.Impuestos.Rows.Count - 1

                    ' For a customer not marked VentasConIvaIncluido, the accumulated ImporteBase
                    ' is treated as net and tax is added on top; otherwise the accumulated
                    ' ImporteVenta is treated as gross and the base is extracted from it.
                    If Not Venta.Cliente.Rows(0).Item("VentasConIvaIncluido") Then

                        'Calculamos el importe de impuestos a partir del importe base y el porcentaje.
                        '=============================================================================
                        Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = RedondearDecimalesImporte((Venta.Impuestos.Rows(r).Item("ImporteBase") * Venta.Impuestos.Rows(r).Item("Valor")) / 100, -1)

                        'Comparamos el importe acumulado de impuestos con la suma de los impuestos de cada una de las lineas
                        'que aplican esos impuestos. Si detectamos diferencias, las acumulamos como diferencias de centimos.
                        '==================================================================================================
                        Dim dblSumaImportesImpuestosDeLineas As Double = 0
                        Try
                            ' Sums ImporteImpuestos of the lines whose PorImpuestos equals this
                            ' row's Valor. Any exception is swallowed and leaves 0, which leads to
                            ' the branch that adds the tax computed from the base.
                            dblSumaImportesImpuestosDeLineas = RedondearDecimalesImporte(Venta.Lineas.Compute("SUM(ImporteImpuestos)", "PorImpuestos=" & Venta.Impuestos.Rows(r).Item("Valor")), -1)
                        Catch ex As Exception
                        End Try

                        If Not dblSumaImportesImpuestosDeLineas = 0 AndAlso Venta.Impuestos.Rows(r).Item("ImporteImpuestos") <> 0 Then
                            ' With two decimals: base 100 at Valor 21 gives a computed tax of
                            ' 21.00. If the lines add up to 21.02, the 0.02 gap reaches 0.01, so
                            ' 21.02 replaces the tax and is added to the sale amount; a gap that
                            ' rounds to 0.00 keeps 21.00.
                            If Math.Round(Math.Abs(dblSumaImportesImpuestosDeLineas - Venta.Impuestos.Rows(r).Item("ImporteImpuestos")), General.Empresa.intDecimalesImporte) >= 0.01 Then
                                'La diferencia en Importe de impuesto es mas de un centimo.
                                Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(dblSumaImportesImpuestosDeLineas + Venta.Impuestos.Rows(r).Item("ImporteVenta"), -1)
                                Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = RedondearDecimalesImporte(dblSumaImportesImpuestosDeLineas, -1)
                            Else
                                'La diferencia de céntimos se acumula a la base.
                                Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteVenta") + Venta.Impuestos.Rows(r).Item("ImporteImpuestos"), -1)
                            End If
                        Else
                            'La diferencia de céntimos se acumula a la base.
                            Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteVenta") + Venta.Impuestos.Rows(r).Item("ImporteImpuestos"), -1)
                        End If


                    Else

                        'Calculamos el importe base a partir del importe de venta y los impuestos.
                        '========================================================================
                        If Aplicacion.blnSydeRel AndAlso Aplicacion.WTratarSegundoImpuesto AndAlso Aplicacion.WIncluirVentaConImpuesto2 Then
                            ' The surcharge joins the divisor only when all three application
                            ' flags are on and the customer has RecargoEnElIva. For example,
                            ' 126.20 at Valor 21 and RecargoEquivalencia 5.2 gives 12620 / 126.2 =
                            ' 100.00.
                            If Venta.Cliente.Rows(0).Item("RecargoEnElIva") Then
                                Venta.Impuestos.Rows(r).Item("ImporteBase") = RedondearDecimalesImporte((100 * Venta.Impuestos.Rows(r).Item("ImporteVenta")) / (100 + Venta.Impuestos.Rows(r).Item("Valor") + Venta.Impuestos.Rows(r).Item("RecargoEquivalencia")), -1)
                            Else
                                Venta.Impuestos.Rows(r).Item("ImporteBase") = RedondearDecimalesImporte((100 * Venta.Impuestos.Rows(r).Item("ImporteVenta")) / (100 + Venta.Impuestos.Rows(r).Item("Valor")), -1)
                            End If
                        Else
                            ' A gross of 121.00 at Valor 21 gives 12100 / 121 = 100.00, and the
                            ' next step then computes a tax of 21.00.
                            Venta.Impuestos.Rows(r).Item("ImporteBase") = RedondearDecimalesImporte((100 * Venta.Impuestos.Rows(r).Item("ImporteVenta")) / (100 + Venta.Impuestos.Rows(r).Item("Valor")), -1)
                        End If

                        Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = RedondearDecimalesImporte((Venta.Impuestos.Rows(r).Item("ImporteBase") * Venta.Impuestos.Rows(r).Item("Valor")) / 100, -1)

                    End If

                    ' The surcharge is recomputed from the base whichever way the base was
                    ' obtained; customers without RecargoEnElIva get 0.
                    If Venta.Cliente.Rows(0).Item("RecargoEnElIva") Then
                        Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase") * Venta.Impuestos.Rows(r).Item("RecargoEquivalencia") / 100, -1)
                    Else
                        Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = 0
                    End If

                    ' This is the same flag combination that put the surcharge into the divisor
                    ' above, so skipping the addition stops the surcharge from being counted twice
                    ' in ImporteVenta.
                    If Aplicacion.blnSydeRel AndAlso Aplicacion.WTratarSegundoImpuesto AndAlso Aplicacion.WIncluirVentaConImpuesto2 AndAlso Venta.Cliente.Rows(0).Item("RecargoEnElIva") Then
                        'El recargo ya viene incluido en el importe de venta.
                    Else
                        'Sumamos el recargo al importe de venta.
                        Venta.Impuestos.Rows(r).Item("ImporteVenta") = Venta.Impuestos.Rows(r).Item("ImporteVenta") + Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos")
                    End If
                Next r

            Else

                'Calculamos el importe de impuestos a partir del importe base y el porcentaje.
                '=============================================================================
                For r = 0 To Venta.Impuestos.Rows.Count - 1

                    ' Ordinary case, where ImporteBase is net. For example, base 50.00 at Valor 10
                    ' and RecargoEquivalencia 1.4 gives tax 5.00, surcharge 0.70 and ImporteVenta
                    ' 55.70.
                    Venta.Impuestos.Rows(r).Item("ImporteImpuestos") = RedondearDecimalesImporte((Venta.Impuestos.Rows(r).Item("ImporteBase") * Venta.Impuestos.Rows(r).Item("Valor")) / 100, -1)

                    If Cliente.Rows(0)("RecargoEnElIva") Then
                        Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase") * Venta.Impuestos.Rows(r).Item("RecargoEquivalencia") / 100, -1)
                    Else
                        Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos") = 0
                    End If

                    Venta.Impuestos.Rows(r).Item("ImporteVenta") = RedondearDecimalesImporte(Venta.Impuestos.Rows(r).Item("ImporteBase") + Venta.Impuestos.Rows(r).Item("ImporteImpuestos") + Venta.Impuestos.Rows(r).Item("ImporteRecargoImpuestos"), -1)
                Next r

            End If

            ' The total is rebuilt from zero as the sum of every tax row's ImporteVenta, so this
            ' loop alone decides ImporteTotalVenta.
            Venta.ImporteTotalVenta = 0
            'Calculamos el total de la venta.
            For r = 0 To Venta.Impuestos.Rows.Count - 1
                Venta.ImporteTotalVenta += Venta.Impuestos.Rows(r).Item("ImporteVenta")
            Next
            ' The rows were already rounded by RedondearDecimalesImporte; the sum is rounded again
            ' to the company's decimals, the same precision used in the cent comparison above.
            Venta.ImporteTotalVenta = RedondearDecimalesImporte(Venta.ImporteTotalVenta, General.Empresa.intDecimalesImporte)

        Catch Exc As Exception
            ' A failure only shows a message and is not rethrown; amounts already written to
            ' Impuestos stay as they were at that moment.
            MsgBox("Error calculando totales: " & Exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before prices and totals are recalculated, since it sets ImportePVP and the Promocion
    ''' codes that later steps read. It only ever sets the class-level PromocionGlobal flags to
    ''' True.
    ''' </summary>
    Private Sub CargarPromocionesEnLineas()
        Dim dr As DataRow
        Dim strPromocionesGlobales As String = "", strCodigoPromocionAuto As String = "", strCodigoPromocion As String
        Dim dblPrecioPromoAuto As Double
        Dim dtArticulos As System.Data.DataTable
        Dim strFamiliaArt As String

        'Cargamos las promociones antes de recalcular precio de venta y totales.
        For Each dr In Lineas.Rows
            ' Both codes are cleared for each line so that one line's codes do not carry into the
            ' next.
            strCodigoPromocionAuto = ""
            strCodigoPromocion = ""
            dr("Promocion") = ObtenerPromocion(dr("CodigoDeArticulo"), strCodigoPromocionAuto, strCodigoPromocion)
            dr("CodigoPromocion") = strCodigoPromocion
            If Not strCodigoPromocionAuto = "" Then
                ' Automatic codes are collected with a leading comma: A1 then B2 gives ",A1,B2".
                strPromocionesGlobales += "," + strCodigoPromocionAuto
            End If

            dblPrecioPromoAuto = ObtenerImportePVP(dr("CodigoDeArticulo"), dr("CantidadFacturada"))
            ' A zero from ObtenerImportePVP means no promotional price, so ImportePVP falls back
            ' to the line's current ImporteVenta.
            If Not dblPrecioPromoAuto = 0 Then
                dr("ImportePVP") = dblPrecioPromoAuto
            Else
                dr("ImportePVP") = dr("ImporteVenta")
            End If
            ' AcceptChanges marks the row as unchanged, so these edits are not reported as pending
            ' changes of the DataTable.
            dr.AcceptChanges()

            'Recogemos el campo familia para pasarlo como valor de promoción.
            strFamiliaArt = ""
            dtArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dr("CodigoDeArticulo"), "'", "''") & "'", False, True)
            ' A line whose article is missing from Articulos is kept with its quantity and amounts
            ' zeroed, and it raises no promotion flag.
            If dtArticulos Is Nothing OrElse dtArticulos.Rows.Count = 0 Then
                MsgBox("Articulo: " & dr("CodigoDeArticulo") & " ya no existe")
                'Limpiamos la linea de la venta.
                dr("CantidadFacturada") = 0
                dr("ImportePVP") = 0
                dr("ImporteVenta") = 0
                dr("PrecioVenta") = 0
                dr("Importe") = 0
                dr.AcceptChanges()
            Else
                If Not IsDBNull(dtArticulos.Rows(0).Item("Familia")) Then strFamiliaArt = dtArticulos.Rows(0).Item("Familia").ToUpper
                ' Codes are compared in upper case. FR matches only when followed by the article's
                ' family, so family BEB matches FRBEB, and an article with no family matches plain
                ' FR.
                Select Case UCase(dr("Promocion"))
                    Case "APU"
                        PromocionGlobalAPU = True
                    Case "AXB"
                        PromocionGlobalAxB = True
                    Case "ADB"
                        PromocionGlobalADB = True
                    Case "CD"
                        PromocionGlobalCD = True
                    Case "CDD"
                        PromocionGlobalCDD = True
                    Case "CP"
                        PromocionGlobalCP = True
                    Case "CR"
                        PromocionGlobalCR = True
                    Case "ID"
                        PromocionGlobalID = True
                    Case "IP"
                        PromocionGlobalIP = True
                    Case "TD"
                        PromocionGlobalTD = True
                    Case "FR" & strFamiliaArt
                        PromocionGlobalFR = True
                    Case "ABPX"
                        PromocionGlobalABPX = True
                End Select
            End If
        Next
        ' Starting at position 2 drops the leading comma; an empty list stays empty.
        strPromocionesGlobales = Mid(strPromocionesGlobales, 2)

        'Preparamos la clave para permitir aplicar promociones escalonadas con
        'bases diferentes.
        For Each dr In Lineas.Rows
            ' Wrapping the list in commas makes the article code match only a whole entry, so with
            ' A1,B2 an article A10 does not match. Only lines with no promotion and a PrecioVenta
            ' of 0 become CR1, and only while CR is active.
            If dr("Promocion") = "" AndAlso PromocionGlobalCR AndAlso dr("PrecioVenta") = 0 _
                    AndAlso InStr("," & strPromocionesGlobales & ",", "," & dr("CodigoDeArticulo") & ",") > 0 Then
                dr("Promocion") = "CR1"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Both options default to False, in which case lines are only recalculated and stored with
    ''' their current prices and tax types before the totals are rebuilt.
    ''' </summary>
    Public Sub RecalculaLineas(Optional ByVal blnRecalcularPreciosDeVenta As Boolean = False,
                               Optional ByVal blnRecalcularIva As Boolean = False)

        Dim dr As DataRow
        Dim dblPrecio As Double
        Dim dtArt As System.Data.DataTable

        For Each dr In Venta.Lineas.Rows
            If blnRecalcularPreciosDeVenta Then
                dblPrecio = PrecioVenta(dr("CodigoDeArticulo"))

                'Comprobamos si hay que aplicar el Precio de Venta obtenido (Tarifa de tienda o Tarifa de Ventas)
                If General.Configuracion.blnAplicarTarifaDeTienda Then
                    ' With the shop tariff, a found price of 0 does not replace an existing
                    ' non-zero price. For example, existing 3.50 and found 0 keeps 3.50, while
                    ' found 4.00 gives 4.00.
                    dr("PrecioVenta") = IIf(dr("PrecioVenta") <> 0 AndAlso dblPrecio = 0 _
                                            , dr("PrecioVenta"), dblPrecio)

                    'Aplicamos DTO a linea
                    If Fidelizacion.dblDtoAplicarPuntosSuperados > 0 AndAlso Fidelizacion.intTotalPuntosParaAviso > 0 Then
                        ' Reaching the points threshold overwrites the class-level PorDescuento,
                        ' so the loyalty discount also applies to the following lines and to later
                        ' calls.
                        If Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), True) Then
                            PorDescuento = Fidelizacion.dblDtoAplicarPuntosSuperados
                        End If
                    End If

                    dr("PorDescuento") = PorDescuento
                Else
                    ' Without the shop tariff, the found price is applied even when it is 0.
                    dr("PrecioVenta") = dblPrecio
                    dr("PorDescuento") = PorDescuento
                End If
            End If

            If blnRecalcularIva Then
                dtArt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dr("CodigoDeArticulo"), "'", "''") & "'", False, True)
                ' The tax type is reloaded only when the article still exists.
                If Not dtArt Is Nothing AndAlso dtArt.Rows.Count > 0 Then
                    ' The result becomes the tax type that CalculaTotales uses to find the line's
                    ' Impuestos row.
                    dr("ArticulosTipoImpuesto") = ComprobarIvaAlternativo(dtArt, dtArt.Rows(0).Item("TipoIva"))
                End If
            End If
            ' Each line is recalculated and stored before the next one; totals are computed only
            ' once, after the last line, because they aggregate every line.
            CalculaImporteLinea(dr)
            GuardaLineaATabla(dr, False, 0, False, -1)
        Next
        CalculaTotales()
    End Sub

#End Region

End Class
