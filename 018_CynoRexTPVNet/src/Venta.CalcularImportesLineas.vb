' Works out the money amounts of one sale line in place on its DataRow, and works out a price for
' a keyboard macro from a small formula text. CalculaImporteLinea first turns the billed quantity
' into macro units when needed. It then finds the row's tax type in Aplicacion.dttIVAEmpresa and
' applies discount and unit price. Finally it splits the total into base, tax and surcharge
' according to TipoDeTarifa and Cliente settings. ObtenerPrecioCalculadoMacro reads the same
' Parametros.PantallaPrincipal.Teclado macro settings and falls back to
' ComprobarPrecioEspecialPromocion when the macro has no formula.
Imports DevExpress.XtraEditors
Imports CynoRex.Win.Helpers
Imports TelviZa.Win.Controls
Imports SkinTpvNetVerdeNET

Partial Public Class Venta


#Region "Calcular importes lineas"

    ''' <summary>
    ''' Reads CantidadFacturada, Observaciones, ArticulosTipoImpuesto, PorDescuento and PrecioVenta
    ''' from dr and writes PorImpuestos, PorRecargoImpuestos, Importe, ImporteBase,
    ''' ImporteImpuestos, ImporteRecargoImpuestos and ImporteVenta back into the same row. Cliente
    ''' and TipoDeTarifa are read at Rows(0), so each needs at least one row before this is called.
    ''' </summary>
    Public Sub CalculaImporteLinea(ByRef dr As DataRow)

        Dim dblPrecio As Double
        Dim strMensajeLogIva As String
        Dim dblCantidad As Double
        Dim iTipoIva As Integer
        Dim strTipoImpuesto As String = dr("ArticulosTipoImpuesto")

        '***************************************************************************
        '** Calculo de las cantidades a facturar en el caso de macro de articuloos   **
        '***************************************************************************
        'ESTO SE TENDR“A QUE BORRAR. DEBER“A SER SIEMPRE 1
        If Not dr("Observaciones") Is DBNull.Value Then
            ' The tags M1 to M4 pick which macro's divisor applies; any other text, or a null
            ' Observaciones, bills CantidadFacturada unchanged.
            Select Case dr("Observaciones").ToString

                Case Is = "M1"
                    ' The test is on the quantity formula text being non-empty, but the divisor
                    ' used is the matching dblCantidadVentaMacro value.
                    If Not Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro1.Length = 0 Then
                        ' Example: CantidadFacturada 6 with dblCantidadVentaMacro1 3 bills 2
                        ' units; the sign step below keeps a return negative, so -6 stays at -2
                        ' even if the divisor were negative.
                        dblCantidad = dr("CantidadFacturada") / Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro1
                        If dr("CantidadFacturada") < 0 Then
                            dblCantidad = -Math.Abs(dblCantidad)
                        End If
                    Else
                        dblCantidad = dr("CantidadFacturada")
                    End If

                Case Is = "M2"
                    If Not Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro2.Length = 0 Then
                        dblCantidad = dr("CantidadFacturada") / Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro2
                        If dr("CantidadFacturada") < 0 Then
                            dblCantidad = -Math.Abs(dblCantidad)
                        End If
                    Else
                        dblCantidad = dr("CantidadFacturada")
                    End If

                Case Is = "M3"
                    If Not Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro3.Length = 0 Then
                        dblCantidad = dr("CantidadFacturada") / Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro3
                        If dr("CantidadFacturada") < 0 Then
                            dblCantidad = -Math.Abs(dblCantidad)
                        End If
                    Else
                        dblCantidad = dr("CantidadFacturada")
                    End If

                Case Is = "M4"
                    If Not Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro4.Length = 0 Then
                        dblCantidad = dr("CantidadFacturada") / Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro4
                        If dr("CantidadFacturada") < 0 Then
                            dblCantidad = -Math.Abs(dblCantidad)
                        End If
                    Else
                        dblCantidad = dr("CantidadFacturada")
                    End If

                Case Else
                    dblCantidad = dr("CantidadFacturada")

            End Select
        Else
            dblCantidad = dr("CantidadFacturada")
        End If
        '***************************************************************************
        '** Fin del calculo de las macros                                         **
        '***************************************************************************

        'Obtenemos el tipo de iva
        'Buscamos el tipo de iva del producto
        For iTipoIva = 0 To Aplicacion.dttIVAEmpresa.Rows.Count - 1
            ' Tax types are matched case-insensitively; Exit For leaves iTipoIva at the matching
            ' row index.
            If Aplicacion.dttIVAEmpresa.Rows(iTipoIva)("Tipo").ToString().ToUpper = strTipoImpuesto.ToUpper Then
                Exit For
            End If
        Next
        'Si es mayor de los tipos de iva que puede tener el producto, le asignamos el primer tipo de la lista:
        If iTipoIva > Aplicacion.dttIVAEmpresa.Rows.Count - 1 Then
            ' With no match the For counter ends at Rows.Count, one past the last row, so the
            ' first tax row is used instead.
            iTipoIva = 0
        End If

        'Buscamos el Porcentaje de Iva del articulo y aplicamos el descuento, si es preciso
        If Cliente.Rows(0).Item("RecargoEnElIva") Then
            ' The surcharge percentage is only taken when the customer is flagged RecargoEnElIva;
            ' otherwise it is forced to 0 so every formula below can add it safely.
            dr("PorRecargoImpuestos") = Aplicacion.dttIVAEmpresa.Rows(iTipoIva)("RecargoEquivalencia")
        Else
            dr("PorRecargoImpuestos") = 0
        End If

        dr("PorImpuestos") = Aplicacion.dttIVAEmpresa.Rows(iTipoIva)("Valor")
        ' A null tax percentage becomes 0 so the arithmetic below does not meet DBNull.
        If dr("PorImpuestos") Is DBNull.Value Then
            dr("PorImpuestos") = 0
        End If

        ' Example: quantity 2, PorDescuento 10 and PrecioVenta 5 give 2 × 0.90 × 5 = 9.
        dblPrecio = dblCantidad
        dblPrecio = dblPrecio * ((100 - dr("PorDescuento")) / 100)
        dblPrecio = dblPrecio * dr("PrecioVenta")
        'Siempre redondeamos los decimales del importe a 2
        dblPrecio = RedondearDecimalesImporte(dblPrecio, -1)
        ' Importe keeps the rounded discounted line total before any tax split, whichever branch
        ' follows.
        dr("Importe") = dblPrecio

        If Not (TipoDeTarifa.Rows(0)("IvaIncluido")) Then
            ' Prices without tax: the line total is the base and tax is added on top. Example:
            ' base 9 at 21% gives tax 1.89 and ImporteVenta 10.89 when there is no surcharge.
            dr("ImporteBase") = dblPrecio
            dr("ImporteImpuestos") = (dr("ImporteBase") * dr("PorImpuestos") / 100)
            dr("ImporteRecargoImpuestos") = (dr("ImporteBase") * dr("PorRecargoImpuestos") / 100)
            dr("ImporteVenta") = dr("ImporteBase") + dr("ImporteImpuestos") + dr("ImporteRecargoImpuestos")
            ' With per-line tax rounding on, the amounts are rounded to the company's price
            ' decimals here, before the final pass at the end of the method.
            If Parametros.General.Configuracion.blnRedondeoIVALineal = True Then
                dr("ImporteImpuestos") = Math.Round(dr("ImporteImpuestos"), Parametros.General.Empresa.intDecimalesPrecio)
                dr("ImporteRecargoImpuestos") = Math.Round(dr("ImporteRecargoImpuestos"), Parametros.General.Empresa.intDecimalesPrecio)
                dr("ImporteVenta") = Math.Round(dr("ImporteVenta"), Parametros.General.Empresa.intDecimalesPrecio)
            End If

        Else
            ' Prices include tax: the line total is the gross amount and the base is taken back
            ' out of it. Example: 12.10 at 21% gives base 10.00 and tax 2.10.
            If Cliente.Rows(0)("VentasConIvaIncluido") Then
                dr("ImporteVenta") = dblPrecio
                Dim intAuxiliar As Integer
                ' intAuxiliar is 1 only when all three Aplicacion flags are set; only then, and
                ' only for a RecargoEnElIva customer, is the surcharge also divided out of the
                ' gross amount.
                If Aplicacion.blnSydeRel AndAlso Aplicacion.WTratarSegundoImpuesto AndAlso Aplicacion.WIncluirVentaConImpuesto2 Then
                    intAuxiliar = 1
                Else
                    intAuxiliar = 0
                End If

                If ((intAuxiliar <> 0) AndAlso Cliente.Rows(0)("RecargoEnElIva")) Then
                    dr("ImporteBase") = ((100 * dr("ImporteVenta")) / (100 + dr("PorImpuestos") + dr("PorRecargoImpuestos")))
                Else
                    dr("ImporteBase") = ((100 * dr("ImporteVenta")) / (100 + dr("PorImpuestos")))
                End If
                dr("ImporteRecargoImpuestos") = (dr("ImporteBase") * dr("PorRecargoImpuestos") / 100)
                dr("ImporteImpuestos") = (dr("ImporteBase") * dr("PorImpuestos") / 100)
                If Parametros.General.Configuracion.blnRedondeoIVALineal = True Then
                    dr("ImporteBase") = Math.Round(dr("ImporteBase"), Parametros.General.Empresa.intDecimalesPrecio)
                    dr("ImporteRecargoImpuestos") = Math.Round(dr("ImporteRecargoImpuestos"), Parametros.General.Empresa.intDecimalesPrecio)
                    dr("ImporteImpuestos") = Math.Round(dr("ImporteImpuestos"), Parametros.General.Empresa.intDecimalesPrecio)
                End If
            Else
                ' Same base extraction as above, but for a customer not selling with tax included.
                ' ImporteVenta is then replaced by the base, so the line total shown is net.
                dr("ImporteVenta") = dblPrecio
                Dim intAuxiliar As Integer
                If Aplicacion.blnSydeRel AndAlso Aplicacion.WTratarSegundoImpuesto AndAlso Aplicacion.WIncluirVentaConImpuesto2 Then
                    intAuxiliar = 1
                Else
                    intAuxiliar = 0
                End If
                If ((intAuxiliar <> 0) AndAlso Cliente.Rows(0)("RecargoEnElIva")) Then
                    dr("ImporteBase") = ((100 * dr("ImporteVenta")) / (100 + dr("PorImpuestos") + dr("PorRecargoImpuestos")))
                Else
                    dr("ImporteBase") = ((100 * dr("ImporteVenta")) / (100 + dr("PorImpuestos")))
                End If

                ' From here ImporteVenta equals ImporteBase; only ImporteImpuestos is rounded per
                ' line in this branch.
                dr("ImporteVenta") = dr("ImporteBase")
                dr("ImporteRecargoImpuestos") = (dr("ImporteBase") * dr("PorRecargoImpuestos") / 100)
                dr("ImporteImpuestos") = (dr("ImporteBase") * dr("PorImpuestos") / 100)
                If Parametros.General.Configuracion.blnRedondeoIVALineal = True Then
                    dr("ImporteImpuestos") = Math.Round(dr("ImporteImpuestos"), Parametros.General.Empresa.intDecimalesPrecio)
                End If

            End If
        End If

        'Siempre redondeamos los decimales del importe a 2
        dr("ImporteVenta") = RedondearDecimalesImporte(dr("ImporteVenta"), -1)
        ' ImporteRecargoImpuestos is left out of this final rounding pass, so it keeps whatever
        ' precision its branch gave it.
        dr("ImporteImpuestos") = RedondearDecimalesImporte(dr("ImporteImpuestos"), -1)
        dr("ImporteBase") = RedondearDecimalesImporte(dr("ImporteBase"), -1)
        ' A negative tax on a positive base is written with a timestamp to the log directory,
        ' together with every percentage and amount involved; the row itself is left as computed.
        If (dr("ImporteImpuestos") < 0 AndAlso dr("ImporteBase") > 0) Then
            strMensajeLogIva = "IVA NEGATIVO! PorImpuestos:" + dr("PorImpuestos").ToString + _
                              "; PorRecargoImpuestos:" + dr("PorRecargoImpuestos").ToString + _
                              "; ImporteImpuestos:" + dr("ImporteImpuestos").ToString + _
                              "; ImporteRecargoImpuestos:" + dr("ImporteRecargoImpuestos").ToString + _
                              "; ImporteBase:" + dr("ImporteBase").ToString + _
                              "; ImporteVenta:" + dr("ImporteVenta").ToString

            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   " & strMensajeLogIva)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Dado un c“digo de art’culo y una macro, calcula el precio de esa
    ''' macro con la f—rmula correspondiente
    ''' </summary>
    ''' <param name="sCodigoDeArticulo"></param>
    ''' <param name="iMacro"></param>
    ''' <returns>Precio calculado</returns>
    ''' <remarks></remarks>
    Private Function ObtenerPrecioCalculadoMacro(ByVal sCodigoDeArticulo As String, ByVal iMacro As Integer) As Double
        ' Starting from an empty string means an iMacro outside 1 to 4 leaves no formula, and the
        ' function falls back to the promotion price.
        Dim strFormula As String = ""
        Dim dblPrecioCalculado As Double
        Dim dblCantidad As Double
        Select Case iMacro
            Case 1
                strFormula = Parametros.PantallaPrincipal.Teclado.strFormulaVentaMacro1
                dblCantidad = Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro1
            Case 2
                strFormula = Parametros.PantallaPrincipal.Teclado.strFormulaVentaMacro2
                dblCantidad = Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro2
            Case 3
                strFormula = Parametros.PantallaPrincipal.Teclado.strFormulaVentaMacro3
                dblCantidad = Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro3
            Case 4
                strFormula = Parametros.PantallaPrincipal.Teclado.strFormulaVentaMacro4
                dblCantidad = Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro4
        End Select
        ' The formula must have the fixed shape A+B*C/D or A-B*C/D, where A starts as TAR followed
        ' by a tariff code. The optional [RND=...] and [MIN=...] tags are read afterwards from the
        ' full macro text.
        If strFormula.Length > 0 Then
            'Calculamos el precio de la macro con la f—rmula que hay en la macro:
            '[FML=TAR1 - 10+3*100/1.16](RND=0.00)
            'y obtenemos el precio calculado para su posterior aplicaci—n
            Dim Resta As Boolean = False

            Dim iNumero1 As Double
            Dim iNumero2 As Double
            Dim iNumero3 As Double
            Dim iNumero4 As Double
            Dim dtTarifas As DataTable
            Dim intPrecisionRedondeo As Integer
            Dim dblMinimo As Double

            Dim iInicio As Integer
            Dim iFin As Integer

            Dim strFormulaSutida As String

            'Estraemos la f—rmula del texto de la macro
            iInicio = InStr(strFormula.ToUpper(), "[FML=")
            ' The search for the closing bracket starts at "[FML=" so that an earlier "]" is not
            ' taken; Mid then skips the five characters of the tag.
            iFin = InStr(iInicio, strFormula.ToUpper(), "]")
            strFormulaSutida = Mid(strFormula.ToUpper(), iInicio + 5, iFin - iInicio - 5)

            'Sustituimos, en el texto, el n’mero de tarifa por el precio
            'buscando en la tabla de tarifas por c—digo de art’culo y n’mero de tarifa
            iInicio = InStr(strFormulaSutida.ToUpper(), "TAR") + 3
            ' The tariff code runs from after TAR up to the first "+"; when there is none, the
            ' first "-" ends it and the formula is treated as a subtraction.
            iFin = InStr(iInicio, strFormulaSutida.ToUpper(), "+")
            If iFin = 0 Then
                iFin = InStr(iInicio, strFormulaSutida.ToUpper(), "-")
                Resta = True
            End If

            Dim TipoTarifa As String
            TipoTarifa = Mid(strFormulaSutida, iInicio, iFin - iInicio)
            ' Single quotes in the tariff code and article code are doubled before being
            ' concatenated into the query; the article code is compared as a Unicode literal.
            dtTarifas = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" + Replace(TipoTarifa, "'", "''") + "' AND CodigoDeArticulo=N'" + Replace(sCodigoDeArticulo, "'", "''") + "'", False, True)
            If Not dtTarifas Is Nothing AndAlso dtTarifas.Rows.Count > 0 Then
                ' The first matching tariff row's Precio replaces the whole TAR token, so the
                ' formula becomes plain numbers.
                strFormulaSutida = Replace(strFormulaSutida, "TAR" + TipoTarifa, dtTarifas.Rows(0)("Precio"))
            Else
                'Si no encontramos tarifa ponemos 1 precio de coste=0
                strFormulaSutida = Replace(strFormulaSutida, "TAR" + TipoTarifa, 0)
            End If


            ' Parentheses are removed so each slice cut out below converts directly to Double.
            strFormulaSutida = Replace(strFormulaSutida, "(", "")
            strFormulaSutida = Replace(strFormulaSutida, ")", "")

            'Buscamos la suma o la resta que puede tener la f—rmula
            iInicio = 1
            If Resta Then
                iFin = InStr(strFormulaSutida, "-")
            Else
                iFin = InStr(strFormulaSutida, "+")
            End If
            ' Example: "[FML=TAR2+5*2/4]" with tariff 2 priced 10 becomes "10+5*2/4", and the
            ' slices give A=10, B=5, C=2 and D=4.
            iNumero1 = Mid(strFormulaSutida, iInicio, iFin - iInicio)

            iInicio = iFin + 1
            iFin = InStr(strFormulaSutida, "*")
            iNumero2 = Mid(strFormulaSutida, iInicio, iFin - iInicio)

            iInicio = iFin + 1
            iFin = InStr(strFormulaSutida, "/")
            iNumero3 = Mid(strFormulaSutida, iInicio, iFin - iInicio)

            iInicio = iFin + 1
            iNumero4 = Mid(strFormulaSutida, iInicio)

            ' Damos formato al importe, calculamos el precio de la macro y 
            If Resta Then
                ' Only B*C/D is grouped; A is subtracted from or added to it last. In the example
                ' above, 5*2/4 + 10 = 12.5.
                dblPrecioCalculado = iNumero1 - iNumero2 * iNumero3 / iNumero4
            Else
                dblPrecioCalculado = iNumero2 * iNumero3 / iNumero4 + iNumero1
            End If

            ' Buscamos los decimales que hay que aplicar al importe si hay ([RND=0.00])
            iInicio = InStr(strFormula.ToUpper(), "[RND=")
            If iInicio > 0 Then
                iFin = InStr(iInicio, strFormula.ToUpper(), "]")
                strFormulaSutida = Mid(strFormula.ToUpper(), iInicio + 5, iFin - iInicio - 5)
                ' Mid from the third character drops the leading "0.", so "0.00" leaves "00" and
                ' rounds to 2 decimals.
                intPrecisionRedondeo = (Mid(strFormulaSutida, 3)).Length
                dblPrecioCalculado = Math.Round(dblPrecioCalculado, intPrecisionRedondeo)
            End If

            ' Buscamos si hay que poner un precio M’nimo, si el calculado es menor que ese m’nimo
            iInicio = InStr(strFormula.ToUpper(), "[MIN=")
            If iInicio > 0 Then
                iFin = InStr(iInicio, strFormula.ToUpper(), "]")
                ' The text between "[MIN=" and "]" becomes the floor; a calculated price below it
                ' is raised to it, and equal or higher prices pass unchanged.
                dblMinimo = (Mid(strFormula.ToUpper(), iInicio + 5, iFin - iInicio - 5))
                If dblPrecioCalculado < dblMinimo Then
                    dblPrecioCalculado = dblMinimo
                End If
            End If

        Else
            ' Without a formula the result is whatever ComprobarPrecioEspecialPromocion returns
            ' for the article, with no rounding or minimum applied.
            dblPrecioCalculado = ComprobarPrecioEspecialPromocion(sCodigoDeArticulo)

        End If

        Return (dblPrecioCalculado)

    End Function

End Class
