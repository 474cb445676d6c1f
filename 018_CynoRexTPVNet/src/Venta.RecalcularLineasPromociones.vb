' Recalculates the price, discount or gift quantity of the sale lines in Lineas that carry one
' promotion type. Matching lines are copied into a working table, which is consumed group by
' group: the first remaining row fixes the article and CodigoPromocion, the group's quantity and
' average price are summed, and a scale tier is picked first from the customer's own tiers (or
' those of its customer type) and then, when allowed, from the article's own promotion tiers. The
' lower of the two resulting prices wins and is handed to ActualizarLineasConPromocionNueva,
' ActualizarPromocionDiferida or ActualizarLineasConPromocionNuevaABPX. The group's rows are then
' removed from the working table, and the loop repeats until it is empty.
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Resources
Imports CynoRex.TPV.Net.Win
Imports System.Math
Imports CynoRex.BL.BusinessLogicLayer.General
Imports CynoRex.BL.BusinessLogicLayer.Ventas


Partial Public Class Venta
#Region "Miembros privados"
#Region "Manejo de líneas"

#Region "Manejo de Promociones"
    ''' <summary>
    ''' sPromocion is the promotion type stored in each line's Promocion column. The X variants
    ''' (CPX, CDX, CRX) group every article that shares a CodigoPromocion, ABPX groups lines whose
    ''' unit PVP equals the first line's price, and the other types group lines of a single article.
    ''' </summary>
    Private Sub RecalcularLineasPromociones(ByVal sPromocion As String)

        ' Quantity that selects the tier, either for the article or for the whole promotion group.
        ' It is declared outside the loop, so a DBNull sum leaves it holding the previous group's
        ' value.
        Dim dVentasPromocion As Double = 0 ' Cantidad de Ventas de artículos que tiene promoción
        Dim oVentasPromocion As Object
        Dim sSqlAux As String
        Dim fila As DataRow
        Dim filas() As DataRow
        ' Working copy of the lines for this promotion type; rows are removed as each group is
        ' handled, and the While loop ends when none remain.
        Dim dtAGrabar As New DataTable
        Dim dt2 As DataTable
        Dim dt As DataTable
        Dim pos As Integer
        Dim posAux As Integer
        Dim i As Integer, j As Integer
        Dim baja As Boolean
        ' DtoFijo is the percentage from the customer tier and DtoPromocion the one from the
        ' article's promotion tier; the chosen one ends up in dtoSuper.
        Dim DtoPromocion As Double, DtoFijo As Double, dtoAux As Double
        ' Customer-tier unit price; zero means that no customer tier was reached.
        Dim precioSuperPromocion As Double = 0.0
        Dim dPrecioPromocion As Double
        Dim fPrecioABPX As Double
        Dim strArticuloXRegalo As String
        Dim strArticuloXRegaloSuper As String, strArticuloRegaloSuper As String
        ' Final chosen price; zero means that the lines are not updated.
        Dim precioPromocion As Double
        ' Article-promotion-tier unit price; zero means that no article tier was reached.
        Dim precioPromocionSuper As Double = 0.0
        Dim iCantidadRegalo As Double
        ' Gift quantities from the article tier (selCantidadRegalo) and from the customer tier
        ' (selCantidadRegaloSuper); the winner is copied into iCantidadRegalo.
        Dim selCantidadRegalo As Double
        Dim selCantidadRegaloSuper As Double
        Dim precio As Double, precio2 As Double
        Dim precioBase As Double
        Dim dto As Double
        Dim dtoSuper As Double
        Dim tablaSuper As DataTable ' Aquí meteré los registros que concuerdan con las cantidades compradas del producto según la tarifa del cliente
        Dim tablaPromocion As DataTable
        Dim sPromociones As String
        Dim ActualizarPrecioPromocionPSCHK As String

        Try
            ' 2010: Ahora hay que comprobar que, si el artículo tiene un precio especial vigente en esta fecha,
            ' el precio que le correponde sea MENOR AL VIGENTE. Si es así, le entrará el precio de la promoción.
            ' Si el precio de la promoción es mayor al que tiene actualmente, NO SE APICARÁ EL PRECIO 
            ' DE LA PROMOCIÓN y se le aplicará el PrecioEspecial.
            sSqlAux = "SELECT Valor FROM EmpresaParametros WHERE Seccion='Ventas' AND Clave='AplicarMejorPrecioPromocionesPreciosEspeciales'"
            ' Only the value "S" is tested below. With it, promotion tiers are compared even when
            ' a customer tier already gave a price, and a promotion price is applied only when it
            ' is below the lines' current price.
            ActualizarPrecioPromocionPSCHK = VGSQL.ExecuteSQLScalar(sSqlAux, True)

            ' Clone copies only the schema, so ImportRow below adds copies and removing rows from
            ' dtAGrabar never touches Lineas.
            dtAGrabar = Lineas.Clone()

            filas = Lineas.Select("Promocion='" & sPromocion & "'")
            If filas.Length > 0 Then
                For Each fila In filas
                    dtAGrabar.ImportRow(fila)
                Next

                ' 20120424: Antes comprobaba únicamente la pksqlLinea, pero si hay más de un producto en promoción, 
                ' sólo calculaba el primero cuando el bucle se volvía a ejecutar para el siguiente código de artículo.
                While dtAGrabar.Rows.Count > 0

                    ' The article of the first remaining row becomes the current article;
                    ' dt.Rows(0) is read for the rest of this pass. Apostrophes are doubled
                    ' because the code is concatenated into the SQL.
                    dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtAGrabar.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)

                    ' These accumulators are reset for each group so that sums from the previous
                    ' article do not leak into this one.
                    baja = False
                    precio = 0.0
                    precio2 = 0.0
                    ' Recorro las promociones aplicadas a los productos (si hay más de uno) para saber el total de la promoción
                    For i = 0 To dtAGrabar.Rows.Count - 1 ' Recorro los artículos que tienen promociones
                        ' Only rows with the same CodigoPromocion as the first row take part in
                        ' this group.
                        If dtAGrabar.Rows(0)("CodigoPromocion") = dtAGrabar.Rows(i)("CodigoPromocion") Then
                            ' For the non-X types only lines of the current article count: precio
                            ' accumulates amount and precio2 accumulates quantity. For example, 2
                            ' units at 3.00 plus 1 unit at 3.30 gives precio 9.30 and precio2 3.
                            If sPromocion <> "CRX" AndAlso sPromocion <> "CPX" AndAlso sPromocion <> "CDX" AndAlso sPromocion <> "ABPX" Then
                                If dtAGrabar.Rows(i)("CodigoDeArticulo") = dt.Rows(0)("CodigoDeArticulo") Then
                                    precio += dtAGrabar.Rows(i)("PrecioVenta") * dtAGrabar.Rows(i)("CantidadFacturada")
                                    precio2 += dtAGrabar.Rows(i)("CantidadFacturada")
                                End If

                            ElseIf sPromocion = "ABPX" Then
                                ' ABPX counts a line only when its ImportePVP per unit, rounded to
                                ' the price decimals, equals the first line's PrecioVenta; each
                                ' counted line is valued at the first line's price times its own
                                ' quantity.
                                If dtAGrabar.Rows(0)("PrecioVenta") = RedondearDecimalesImporte(dtAGrabar.Rows(i)("ImportePVP") / dtAGrabar.Rows(i)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")) Then ' Compruebo si el producto tiene promoción
                                    precio += RedondearDecimalesImporte(dtAGrabar.Rows(0)("PrecioVenta") * dtAGrabar.Rows(i)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                                    precio2 += dtAGrabar.Rows(i)("CantidadFacturada")
                                End If

                            Else ' OPCIÓN CPX, CDX, CRX
                                ' The X types count every line of the promotion code whatever its
                                ' article, and each line's amount is rounded to the amount
                                ' decimals before it is summed.
                                precio += RedondearDecimalesImporte(dtAGrabar.Rows(i)("PrecioVenta") * dtAGrabar.Rows(i)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                                precio2 += dtAGrabar.Rows(i)("CantidadFacturada")
                            End If
                        End If
                    Next i
                    ' Weighted average unit price of the group, rounded to the price decimals; in
                    ' the example above 9.30 / 3 gives 3.10. All percentage prices below are taken
                    ' off this value.
                    precioBase = RedondearDecimalesImporte(precio / precio2, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                    fPrecioABPX = RedondearDecimalesImporte(dtAGrabar.Rows(0)("ImportePVP") / dtAGrabar.Rows(0)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                    dto = RedondearDecimalesImporte(dtAGrabar.Rows(0)("PorDescuento"), Parametros.PantallaPrincipal.Grid.intDecimalesDescuento)
                    ' The first line's selling price serves as the ABPX reference price for
                    ' counting, for the update call and for removal.
                    dPrecioPromocion = dtAGrabar.Rows(0)("PrecioVenta")

                    If sPromocion = "CPX" OrElse sPromocion = "CDX" OrElse sPromocion = "CRX" Then
                        ' For the X types the tier quantity is the sum over every working row with
                        ' this type and the first row's CodigoPromocion, across all articles.
                        oVentasPromocion = dtAGrabar.Compute("Sum(CantidadFacturada)", "Promocion='" & sPromocion & "' AND CodigoPromocion='" & dtAGrabar.Rows(0)("CodigoPromocion") & "'") 'Aquí calculo cuantos lleva la promoción....clavo, verás
                    ElseIf sPromocion = "ABPX" Then

                        ' The late-bound += treats Nothing as zero, and if nothing matches,
                        ' CDbl(Nothing) below gives 0. This sum compares unit PVP only and does
                        ' not filter by CodigoPromocion.
                        oVentasPromocion = Nothing
                        For j = 0 To dtAGrabar.Rows.Count - 1
                            If RedondearDecimalesImporte(dtAGrabar.Rows(j)("ImportePVP") / dtAGrabar.Rows(j)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")) = dPrecioPromocion Then
                                oVentasPromocion += dtAGrabar.Rows(j)("CantidadFacturada")
                            End If
                        Next
                    Else
                        ' For the other types the tier quantity is the current article's quantity
                        ' within the first row's promotion code.
                        oVentasPromocion = dtAGrabar.Compute("Sum(CantidadFacturada)", "CodigoDeArticulo= '" & Replace(dt.Rows(0)("CodigoDeArticulo"), "'", "''") & "' AND CodigoPromocion='" & dtAGrabar.Rows(0)("CodigoPromocion") & "'")
                    End If

                    ' DataTable.Compute returns DBNull when no row matches the filter; in that
                    ' case dVentasPromocion is not updated.
                    If oVentasPromocion IsNot DBNull.Value Then
                        dVentasPromocion = CDbl(oVentasPromocion)
                    End If
                    ' A negative net quantity (a return) marks the group as baja. No tier is
                    ' looked up and no line is updated; the group is only removed from the working
                    ' table.
                    If dVentasPromocion < 0.0 Then
                        baja = True
                    End If


                    ' Buscamos los precios de escalado del cliente para ese artículo y ese tipo de Promoción, y los ordenamos por DesdeCantidad DESC
                    ' Vemos si el artículo tiene precio especial
                    If Not baja Then 'No está de baja
                        ' These are reset for each group so that the comparison and the update do
                        ' not pick up the previous article's prices, gifts or gift article.
                        precioPromocion = 0.0
                        precioPromocionSuper = 0.0
                        precioSuperPromocion = 0.0
                        iCantidadRegalo = 0.0
                        selCantidadRegalo = 0.0
                        selCantidadRegaloSuper = 0.0

                        strArticuloXRegaloSuper = ""
                        strArticuloXRegalo = ""
                        strArticuloRegaloSuper = ""

                        ' -1 stands for "no tier chosen" and is used as-is in the Posicion query
                        ' below.
                        pos = -1
                        ' 20100322: Por un tema de rendimiento se ha sustituido la instrucción "Replace(.., """", """""")" por "Replace(.., "'", "''")", ya que solamente nos interesa sustituir las comillas simples de SQL
                        sSqlAux = "SELECT * FROM ClientesPreciosEscalado WHERE CodigoDeCliente=" & Cliente.Rows(0)("CodigoDeCliente") & " AND TipoPromocion='" & Replace(sPromocion, "'", "''") & "' "
                        ' Sorting by DesdeCantidad in descending order makes the first row with
                        ' DesdeCantidad <= quantity the highest tier reached. For example, with
                        ' tiers 10, 5 and 1 and a quantity of 7, tier 5 is picked.
                        sSqlAux = sSqlAux & "AND CodigoDeArticulo=N'" & Replace(dt.Rows(0)("CodigoDeArticulo"), "'", "''") & "' ORDER BY DesdeCantidad DESC"

                        dt2 = VGSQL.ExecuteSQL2DT(sSqlAux, False, True)
                        If dt2.Rows.Count > 0 Then
                            ' With several tiers and none reached, pos stays -1. A single tier is
                            ' taken regardless of quantity, because the DesdeCantidad check is
                            ' repeated in the Select Case below.
                            If dt2.Rows.Count > 1 Then 'Hay más de un precio para el cliente
                                For i = 0 To dt2.Rows.Count - 1
                                    If dt2.Rows(i)("DesdeCantidad") <= dVentasPromocion Then
                                        pos = dt2.Rows(i)("Posicion")
                                        Exit For
                                    End If
                                Next
                            Else 'Un precio especial
                                pos = dt2.Rows(0)("Posicion")
                            End If
                        End If

                        ' Reloads the full tier row by its Posicion key so that its price,
                        ' discount and gift columns can be read.
                        tablaSuper = VGSQL.ExecuteSQL2DT("SELECT * FROM ClientesPreciosEscalado WHERE Posicion=" & pos, False, True)

                        ' When no customer-specific tier exists, the same selection is repeated
                        ' against the tiers defined for the customer's TipoDeCliente.
                        If tablaSuper Is Nothing OrElse tablaSuper.Rows.Count = 0 Then
                            pos = -1
                            ' 20100322: Por un tema de rendimiento se ha sustituido la instrucción "Replace(.., """", """""")" por "Replace(.., "'", "''")", ya que solamente nos interesa sustituir las comillas simples de SQL
                            sSqlAux = "SELECT * FROM ClientesPreciosEscalado WHERE TipoDeCliente='" & Replace(Cliente.Rows(0)("TipoDeCliente").ToString(), "'", "''") & "' AND TipoPromocion='" & Replace(sPromocion, "'", "''") & "' "
                            sSqlAux = sSqlAux & "AND CodigoDeArticulo=N'" & Replace(dt.Rows(0)("CodigoDeArticulo"), "'", "''") & "'  ORDER BY DesdeCantidad DESC"

                            dt2 = VGSQL.ExecuteSQL2DT(sSqlAux, False, True)
                            If dt2.Rows.Count > 0 Then
                                If dt2.Rows.Count > 1 Then 'Hay más de un precio para el cliente
                                    For i = 0 To dt2.Rows.Count - 1
                                        If dt2.Rows(i)("DesdeCantidad") <= dVentasPromocion Then
                                            pos = dt2.Rows(i)("Posicion")
                                            Exit For
                                        End If
                                    Next
                                Else 'Un precio especial
                                    pos = dt2.Rows(0)("Posicion")
                                End If
                            End If
                            tablaSuper = VGSQL.ExecuteSQL2DT("SELECT * FROM ClientesPreciosEscalado WHERE Posicion=" & pos, False, True)
                        End If

                        ' Each case sets precioSuperPromocion only when the quantity reaches
                        ' DesdeCantidad; otherwise it stays 0, which later means "no customer
                        ' promotion".
                        If tablaSuper IsNot Nothing AndAlso tablaSuper.Rows.Count > 0 Then
                            Select Case sPromocion
                                Case "CP", "CPX" ' Cantidad A PRECIO X
                                    If dVentasPromocion >= tablaSuper.Rows(0)("DesdeCantidad") Then
                                        ' Quantity-at-price types take the tier's net price
                                        ' directly, without using precioBase.
                                        precioSuperPromocion = RedondearDecimalesImporte(tablaSuper.Rows(0)("PrecioNeto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    End If
                                Case "CD", "CDX", "CDD" ' Cantidad A DESCUENTO DIRECTO o Cantidad A precio X con descuento
                                    dtoAux = Math.Round(tablaSuper.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    If dVentasPromocion >= tablaSuper.Rows(0)("DesdeCantidad") Then ' Ventas del artículo o de la promoción >= Desde cantidad del precio de escalado
                                        ' Percentage off the average price. For example,
                                        ' precioBase 10.00 with PorDto 15 gives 8.50.
                                        DtoFijo = RedondearDecimalesImporte(tablaSuper.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        precioSuperPromocion = RedondearDecimalesImporte(precioBase - (precioBase * DtoFijo / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    End If
                                Case "AXB", "ABPX" ' Artículo X + Artículo B 
                                    If dVentasPromocion >= tablaSuper.Rows(0)("DesdeCantidad") Then
                                        ' Units charged per completed block are DesdeCantidad
                                        ' minus CantidadRegalo. For example, with DesdeCantidad 3,
                                        ' CantidadRegalo 1 and a quantity of 7: Int(7/3)=2 blocks
                                        ' times 2 gives 4, and DtoFijo = 2/3*100 = 66.67.
                                        selCantidadRegaloSuper = Int(dVentasPromocion / tablaSuper.Rows(0)("DesdeCantidad")) * (tablaSuper.Rows(0)("DesdeCantidad") - tablaSuper.Rows(0)("CantidadRegalo"))
                                        DtoFijo = RedondearDecimalesImporte(((tablaSuper.Rows(0)("DesdeCantidad") - tablaSuper.Rows(0)("CantidadRegalo")) / tablaSuper.Rows(0)("DesdeCantidad")) * 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        ' With that DtoFijo, a precioBase of 6.00 gives 6.00 -
                                        ' 4.0002, which rounds to 2.00 with two price decimals.
                                        precioSuperPromocion = RedondearDecimalesImporte(precioBase - (precioBase * DtoFijo / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    End If
                                Case "ADB" ' Artículo X + Descuento B
                                    dtoAux = RedondearDecimalesImporte(tablaSuper.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    If dVentasPromocion >= tablaSuper.Rows(0)("DesdeCantidad") Then
                                        selCantidadRegaloSuper = Int(dVentasPromocion / tablaSuper.Rows(0)("DesdeCantidad")) * (tablaSuper.Rows(0)("DesdeCantidad") - tablaSuper.Rows(0)("CantidadRegalo"))
                                        DtoFijo = RedondearDecimalesImporte(tablaSuper.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        precioSuperPromocion = RedondearDecimalesImporte(precioBase - (precioBase * DtoFijo / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        ' A 100% discount would give price 0, which the later
                                        ' checks read as "no promotion", so a token 0.1 keeps the
                                        ' promotion applied.
                                        If precioSuperPromocion = 0 AndAlso DtoFijo = 100.0 Then
                                            precioSuperPromocion = 0.1
                                        End If
                                    End If
                                Case "CR", "CRX" ' Cantidad A REGALO
                                    'Pongas lo que pongas en el desde Cantidad, regala lo que le digas EN CantidadRegalo
                                    If dVentasPromocion >= tablaSuper.Rows(0)("DesdeCantidad") Then
                                        ' Gift units are CantidadRegalo per completed block of
                                        ' DesdeCantidad. For example, DesdeCantidad 5,
                                        ' CantidadRegalo 1 and a quantity of 12 give 2 gifts, with
                                        ' DtoFijo 20, so the price becomes 80% of precioBase.
                                        selCantidadRegaloSuper = Int(dVentasPromocion / tablaSuper.Rows(0)("DesdeCantidad")) * tablaSuper.Rows(0)("CantidadRegalo")
                                        DtoFijo = RedondearDecimalesImporte(tablaSuper.Rows(0)("CantidadRegalo") / tablaSuper.Rows(0)("DesdeCantidad") * 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        precioSuperPromocion = RedondearDecimalesImporte(precioBase - (precioBase * DtoFijo / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        ' As with ADB, a zero price is lifted to 0.001 so that the
                                        ' gift is still treated as an applied promotion.
                                        If precioSuperPromocion = 0 Then
                                            precioSuperPromocion = 0.001
                                        End If

                                        strArticuloXRegaloSuper = tablaSuper.Rows(0)("CodigoDeArticuloRegalo")
                                    Else
                                        strArticuloRegaloSuper = tablaSuper.Rows(0)("CodigoDeArticuloRegalo")
                                    End If
                            End Select
                        End If

                        ' calculo el total de descuento que puedo tener por promociones. NO SE SUMA
                        ' El más rentable de META
                        ' "ABPX", 20100713: Incluyo "ABPX" porque también calcula el precio base
                        If precioSuperPromocion = 0 OrElse (precioSuperPromocion <> 0 AndAlso ActualizarPrecioPromocionPSCHK = "S") Then

                            ' Si él tuviese un precio superior escogería el gana menos
                            If TipoDeTarifa.Rows(0)("AplicarPromocion") AndAlso dt.Rows(0)("EnOferta") Then
                                ' The article's configured promotion type must equal the type
                                ' being recalculated; otherwise the customer tier is used.
                                If dt.Rows(0)("TipoPromocion").ToUpper = sPromocion Then
                                    pos = -1

                                    ' 20100322: Por un tema de rendimiento se ha sustituido la instrucción "Replace(.., """", """""")" por "Replace(.., "'", "''")", ya que solamente nos interesa sustituir las comillas simples de SQL
                                    sSqlAux = "SELECT * FROM PromocionesEscalado WHERE CodigoDeArticulo=N'" & Replace(dt.Rows(0)("CodigoDeArticulo"), "'", "''") & "' "
                                    ' Article tiers are selected by article and by the article's
                                    ' own CodigoPromocion, using the same descending search as the
                                    ' customer tiers.
                                    sSqlAux &= " AND CodigoPromocion='" & Replace(dt.Rows(0)("CodigoPromocion").ToString(), "'", "''") & "' ORDER BY DesdeCantidad DESC"
                                    dt2 = VGSQL.ExecuteSQL2DT(sSqlAux, False, True)
                                    If dt2.Rows.Count > 0 Then
                                        If dt2.Rows.Count > 1 Then
                                            For i = 0 To dt2.Rows.Count - 1
                                                If dt2.Rows(i)("DesdeCantidad") <= dVentasPromocion Then
                                                    pos = dt2.Rows(i)("Posicion")
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            pos = dt2.Rows(0)("Posicion")
                                        End If
                                    End If
                                    ' tablaPromocion holds the selected article tier; it is empty
                                    ' when pos stayed -1 and no row has that Posicion.
                                    tablaPromocion = VGSQL.ExecuteSQL2DT("SELECT * FROM PromocionesEscalado WHERE Posicion=" & pos, False, True)

                                    If tablaPromocion IsNot Nothing AndAlso tablaPromocion.Rows.Count > 0 Then
                                        ' Same formulas as the customer-tier cases, but their
                                        ' results go into precioPromocionSuper, DtoPromocion,
                                        ' selCantidadRegalo and strArticuloXRegalo.
                                        Select Case sPromocion
                                            Case "CP", "CPX"
                                                'Pongas lo que pongas en el desde Cantidad, reduce el precio base...desglose
                                                If dVentasPromocion >= tablaPromocion.Rows(0)("DesdeCantidad") Then
                                                    precioPromocionSuper = RedondearDecimalesImporte(tablaPromocion.Rows(0)("PrecioNeto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                End If
                                            Case "CD", "CDX", "CDD"
                                                dtoAux = RedondearDecimalesImporte(tablaPromocion.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                If dVentasPromocion >= tablaPromocion.Rows(0)("DesdeCantidad") Then
                                                    DtoPromocion = RedondearDecimalesImporte(tablaPromocion.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    precioPromocionSuper = RedondearDecimalesImporte(precioBase - (precioBase * DtoPromocion / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                End If
                                            Case "AXB", "ABPX"
                                                If dVentasPromocion >= tablaPromocion.Rows(0)("DesdeCantidad") Then
                                                    selCantidadRegalo = Int(dVentasPromocion / tablaPromocion.Rows(0)("DesdeCantidad")) * (tablaPromocion.Rows(0)("DesdeCantidad") - tablaPromocion.Rows(0)("CantidadRegalo"))
                                                    DtoPromocion = RedondearDecimalesImporte(((tablaPromocion.Rows(0)("DesdeCantidad") - tablaPromocion.Rows(0)("CantidadRegalo")) / tablaPromocion.Rows(0)("DesdeCantidad")) * 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    precioPromocionSuper = RedondearDecimalesImporte(precioBase - (precioBase * DtoPromocion / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                End If
                                            Case "ADB"
                                                dtoAux = RedondearDecimalesImporte(tablaPromocion.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                If dVentasPromocion >= tablaPromocion.Rows(0)("DesdeCantidad") Then
                                                    selCantidadRegalo = Int(dVentasPromocion / tablaPromocion.Rows(0)("DesdeCantidad")) * (tablaPromocion.Rows(0)("DesdeCantidad") - tablaPromocion.Rows(0)("CantidadRegalo"))
                                                    DtoPromocion = RedondearDecimalesImporte(tablaPromocion.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    precioPromocionSuper = RedondearDecimalesImporte(precioBase - (precioBase * DtoPromocion / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    If precioPromocionSuper = 0 AndAlso DtoPromocion = 100.0 Then
                                                        precioPromocionSuper = 0.1
                                                    End If
                                                End If
                                            Case "CR", "CRX"
                                                If dVentasPromocion >= tablaPromocion.Rows(0)("DesdeCantidad") Then
                                                    'Pongas lo que pongas en el desde Cantidad, regala lo que le digas EN CantidadRegalo
                                                    selCantidadRegalo = Int(dVentasPromocion / tablaPromocion.Rows(0)("DesdeCantidad")) * tablaPromocion.Rows(0)("CantidadRegalo")
                                                    'Pongas lo que pongas en el desde Cantidad, reduce lo que le cuesta
                                                    DtoPromocion = RedondearDecimalesImporte(tablaPromocion.Rows(0)("CantidadRegalo") / tablaPromocion.Rows(0)("DesdeCantidad") * 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    precioPromocionSuper = RedondearDecimalesImporte(precioBase - (precioBase * DtoPromocion / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                                    If precioPromocionSuper = 0 Then
                                                        precioPromocionSuper = 0.001
                                                    End If

                                                    'Me regala tal artículo
                                                    strArticuloXRegalo = tablaPromocion.Rows(0)("CodigoDeArticuloRegalo")
                                                Else
                                                    strArticuloRegaloSuper = tablaPromocion.Rows(0)("CodigoDeArticuloRegalo")
                                                End If
                                        End Select

                                        ' When both sources gave a price, the lower one wins
                                        ' together with its own discount, gift quantity and gift
                                        ' article, and a tie goes to the customer tier. When
                                        ' neither gave a price, nothing is assigned and
                                        ' precioPromocion stays 0.
                                        If precioPromocionSuper <> 0 And precioSuperPromocion <> 0 Then
                                            If precioPromocionSuper < precioSuperPromocion Then
                                                precioPromocion = precioPromocionSuper
                                                dtoSuper = DtoPromocion
                                                iCantidadRegalo = selCantidadRegalo
                                                strArticuloRegaloSuper = strArticuloXRegalo
                                            Else
                                                precioPromocion = precioSuperPromocion
                                                dtoSuper = DtoFijo
                                                iCantidadRegalo = selCantidadRegaloSuper
                                                strArticuloRegaloSuper = strArticuloXRegaloSuper
                                            End If
                                        ElseIf Not precioPromocionSuper = 0 Then
                                            precioPromocion = precioPromocionSuper
                                            dtoSuper = DtoPromocion
                                            iCantidadRegalo = selCantidadRegalo
                                            strArticuloRegaloSuper = strArticuloXRegalo
                                        ElseIf Not precioSuperPromocion = 0 Then
                                            precioPromocion = precioSuperPromocion
                                            dtoSuper = DtoFijo
                                            iCantidadRegalo = selCantidadRegaloSuper
                                            strArticuloRegaloSuper = strArticuloXRegaloSuper
                                        End If
                                    Else
                                        ' No article tier row was found, so the customer-tier
                                        ' result is used as it stands.
                                        precioPromocion = precioSuperPromocion
                                        dtoSuper = DtoFijo
                                        iCantidadRegalo = selCantidadRegaloSuper
                                        strArticuloRegaloSuper = strArticuloXRegaloSuper
                                    End If
                                Else 'Si NO es el mismo Tipo de Promoción que el artículo ---
                                    ' The article's own promotion is of another type, so the
                                    ' customer-tier result is used.
                                    precioPromocion = precioSuperPromocion
                                    dtoSuper = DtoFijo
                                    iCantidadRegalo = selCantidadRegaloSuper
                                    strArticuloRegaloSuper = strArticuloXRegaloSuper
                                End If
                            Else 'No le aplica la promoción o el artículo no está en promoción
                                ' The tariff does not allow promotions or the article is not on
                                ' offer, so the customer-tier result is used.
                                precioPromocion = precioSuperPromocion
                                dtoSuper = DtoFijo
                                iCantidadRegalo = selCantidadRegaloSuper
                                strArticuloRegaloSuper = strArticuloXRegaloSuper
                            End If
                        Else
                            ' A customer price exists and the parameter is not "S", so the
                            ' article's promotion is not looked at.
                            precioPromocion = precioSuperPromocion
                            dtoSuper = DtoFijo
                            iCantidadRegalo = selCantidadRegaloSuper
                            strArticuloRegaloSuper = strArticuloXRegaloSuper
                        End If

                        ' A zero price leaves the lines unchanged. With "S", a nonzero promotion
                        ' price is applied only when it is below the lines' average price;
                        ' otherwise any nonzero promotion price is applied.
                        If (ActualizarPrecioPromocionPSCHK = "S" AndAlso precioPromocion <> 0 AndAlso precioPromocion < precioBase) OrElse (ActualizarPrecioPromocionPSCHK <> "S" AndAlso precioPromocion <> 0) Then
                            ' What is passed depends on the type: CP passes a price, CD and CDX a
                            ' percentage, and AXB, ADB, CR and CRX a gift quantity together with
                            ' the tier quantity. ADB also passes its percentage and CR/CRX the
                            ' gift article; CDD goes to the deferred update with its percentage.
                            Select Case sPromocion
                                Case "CP"
                                    ActualizarLineasConPromocionNueva(precioPromocion, dt.Rows(0)("CodigoDeArticulo"), sPromocion, 0, "", 0)
                                Case "CD"
                                    ActualizarLineasConPromocionNueva(dtoSuper, dt.Rows(0)("CodigoDeArticulo"), sPromocion, 0, "", 0)
                                Case "CDD"
                                    ActualizarPromocionDiferida(dtoSuper, dt.Rows(0)("CodigoDeArticulo"), sPromocion)
                                Case "AXB"
                                    ActualizarLineasConPromocionNueva(iCantidadRegalo, dt.Rows(0)("CodigoDeArticulo"), sPromocion, dVentasPromocion, "", 0)
                                Case "ADB"
                                    ActualizarLineasConPromocionNueva(iCantidadRegalo, dt.Rows(0)("CodigoDeArticulo"), sPromocion, dVentasPromocion, "", dtoSuper)
                                Case "CR"
                                    ActualizarLineasConPromocionNueva(iCantidadRegalo, dt.Rows(0)("CodigoDeArticulo"), sPromocion, dVentasPromocion, strArticuloRegaloSuper, 0)
                                Case "CPX"
                                    ' The X types apply the same value to every article in the
                                    ' group, calling once per working row, so an article with
                                    ' several lines is updated more than once.
                                    For i = 0 To dtAGrabar.Rows.Count - 1
                                        ' Actualizo la tabla temporal antes de grabar en la de ventas
                                        If dtAGrabar.Rows(0)("CodigoPromocion") = dtAGrabar.Rows(i)("CodigoPromocion") Then
                                            ActualizarLineasConPromocionNueva(precioPromocion, dtAGrabar.Rows(i)("CodigoDeArticulo"), sPromocion, 0, "", 0)
                                        End If
                                    Next
                                Case "CDX"
                                    For i = 0 To dtAGrabar.Rows.Count - 1
                                        ' Actualizo la tabla temporal antes de grabar en la de ventas
                                        If dtAGrabar.Rows(0)("CodigoPromocion") = dtAGrabar.Rows(i)("CodigoPromocion") Then
                                            ActualizarLineasConPromocionNueva(dtoSuper, dtAGrabar.Rows(i)("CodigoDeArticulo"), sPromocion, 0, "", 0)
                                        End If
                                    Next
                                Case "CRX"
                                    For i = 0 To dtAGrabar.Rows.Count - 1
                                        ' Actualizo la tabla temporal antes de grabar en la de ventas
                                        If dtAGrabar.Rows(0)("CodigoPromocion") = dtAGrabar.Rows(i)("CodigoPromocion") Then
                                            ActualizarLineasConPromocionNueva(iCantidadRegalo, dtAGrabar.Rows(i)("CodigoDeArticulo"), sPromocion, dVentasPromocion, strArticuloRegaloSuper, 0)
                                        End If
                                    Next
                                Case "ABPX"
                                    ' Row 0 always matches its own CodigoPromocion, so this loop
                                    ' makes exactly one ABPX call for the whole group and then
                                    ' exits.
                                    For i = 0 To dtAGrabar.Rows.Count - 1
                                        ' Actualizo la tabla temporal antes de grabar en la de Ventas
                                        If dtAGrabar.Rows(0)("CodigoPromocion") = dtAGrabar.Rows(i)("CodigoPromocion") Then
                                            ActualizarLineasConPromocionNuevaABPX(iCantidadRegalo, dPrecioPromocion, dtAGrabar.Rows(i)("CodigoPromocion"), dVentasPromocion)
                                            Exit For
                                        End If
                                    Next

                            End Select
                        End If
                    End If

                    'Elimino todos los artículos con su misma promoción en la tabla temporal
                    sPromociones = dtAGrabar.Rows(0)("CodigoPromocion")

                    ' After each RemoveAt the index is set to -1 so that Next restarts the scan at
                    ' 0 over the shifted rows. The upper bound is fixed when the loop starts, so
                    ' the extra Count check guards against reading past the shrunken table.
                    For posAux = 0 To dtAGrabar.Rows.Count - 1
                        If posAux <= dtAGrabar.Rows.Count - 1 AndAlso sPromociones = dtAGrabar.Rows(posAux)("CodigoPromocion") Then
                            ' The X types drop the whole group, because every article in it has
                            ' just been updated together.
                            If sPromocion = "CRX" OrElse sPromocion = "CPX" OrElse sPromocion = "CDX" Then
                                ' 20110315: Vi acumulados extraño en CDX con cantidades antiguas/b
                                dtAGrabar.Rows.RemoveAt(posAux)
                                posAux = -1
                            ElseIf sPromocion = "ABPX" Then
                                ' Quitar este artículo si el precio es el mismo que la promoción
                                If Math.Round(dtAGrabar.Rows(posAux)("ImportePVP") / dtAGrabar.Rows(posAux)("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")) = dPrecioPromocion OrElse precio2 = 0 Then
                                    dtAGrabar.Rows.RemoveAt(posAux)
                                    posAux = -1
                                    ' Buscar los demás para eliminarlos
                                    For j = 0 To dtAGrabar.Rows.Count - 1
                                        If j <= dtAGrabar.Rows.Count - 1 AndAlso sPromociones = dtAGrabar.Rows(j)("CodigoPromocion") Then
                                            If dtAGrabar.Rows(j)("ImportePVP") / dtAGrabar.Rows(j)("CantidadFacturada") = dPrecioPromocion OrElse precio2 = 0 Then
                                                dtAGrabar.Rows.RemoveAt(j)
                                                j = -1
                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                'Mismo artículo en promoción
                                If dtAGrabar.Rows(posAux)("CodigoDeArticulo") = dt.Rows(0)("CodigoDeArticulo") Then
                                    dtAGrabar.Rows.RemoveAt(posAux)
                                    posAux = -1
                                End If
                            End If
                        Else
                            ' Scanning stops at the first row whose CodigoPromocion differs from
                            ' the group's code.
                            Exit For
                        End If
                    Next
                End While
            End If
        Catch ex As Exception
            ' Any error shows its message and ends the recalculation there, so groups not yet
            ' reached are not processed.
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#End Region
#End Region
End Class
