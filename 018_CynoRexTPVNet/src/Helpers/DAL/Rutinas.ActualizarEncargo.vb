' Records on a customer order (Venta.CabeceraPed) what a sale has served from it, either through
' the web service or directly in the database. On the direct path, sale lines that point to an
' order line update that line's served, pending and reserved quantities and amounts, and sale
' lines with no origin are inserted as new order lines. The whole order is then re-read to rebuild
' its total, its three tax bases and quotas, and its situation. Both paths finish by offering to
' print the order unless the whole order is being collected. The code reads Venta, Aplicacion and
' Parametros state that must already be filled, including three rows in Venta.Impuestos.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports CynoRex.Clases
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Imports System.Drawing.Printing
Imports Microsoft.PointOfService
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex.Web.WebServiceOffice
Imports CynoRex.Web.WebServiceTienda

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Brings the order in Venta.CabeceraPed up to date with the lines served. Returns False when
        ''' it fails part-way (the error is shown), so the caller rolls back its transaction.
        ''' </summary>
        Public Shared Function ActualizarEncargo(ByVal EntradaACuenta As Double, ByVal blnCobrarEncargoTotal As Boolean) As Boolean

            ' Every failure inside this block is turned into a message box and a False result, so
            ' callers only need to check the Boolean.
            Try

                ' The web-service path is taken only when the program works online and the store
                ' row has OnlineEncargos set; otherwise the order tables are updated here with SQL
                ' through VGSQL.
                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos") Then

                    Dim sMensaje As String = ""


                    ' A DataTable with an empty TableName cannot be serialized, so each table sent
                    ' to the web service gets a name first if it has none.
                    If Aplicacion.dttIVAEmpresa.TableName = "" Then
                        Aplicacion.dttIVAEmpresa.TableName = "IvaEmpresa"
                    End If
                    If Venta.Impuestos.TableName = "" Then
                        Venta.Impuestos.TableName = "Impuestos"
                    End If
                    If Venta.Lineas.TableName = "" Then
                        Venta.Lineas.TableName = "Lineas"
                    End If
                    If Venta.CabeceraPed.TableName = "" Then
                        Venta.CabeceraPed.TableName = "PedidoCliente"
                    End If

                    ' Each table sent carries the local UTC offset in ticks as a string under the
                    ' UTCDifference extended property; at UTC+1 that is 36000000000.
                    If Not Venta.Lineas Is Nothing Then
                        Venta.Lineas.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                    End If

                    If Not Aplicacion.dttIVAEmpresa Is Nothing Then
                        Aplicacion.dttIVAEmpresa.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                    End If

                    If Not Venta.Impuestos Is Nothing Then
                        Venta.Impuestos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                    End If


                    ' The service receives the order key (Numero, Serie, Año), the sale lines, the
                    ' company and sale tax tables, the amount decimals, the collect-all flag, the
                    ' warehouse and the amount on account, and reports problems through sMensaje.
                    Aplicacion.WS.ActualizarPedido(Aplicacion.iOfficeClienteID, Venta.CabeceraPed.Rows(0).Item("Numero"), Venta.CabeceraPed.Rows(0).Item("Serie"), Venta.CabeceraPed.Rows(0).Item("Año"), Venta.Lineas, Aplicacion.dttIVAEmpresa, Venta.Impuestos, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"), blnCobrarEncargoTotal, Venta.CabeceraPed.Rows(0).Item("CodigoDeAlmacen"), EntradaACuenta, sMensaje)

                    ' A non-empty sMensaje means the service refused or failed; it is shown and
                    ' False is returned before the print question.
                    If sMensaje <> "" Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(sMensaje)
                        Return False
                    End If

                Else


                    Dim strSQL As String
                    Dim numlineasPedidoaSumar As Double
                    Dim numlineasPedidoPte As Double
                    Dim dblImporteLinea As Double, dblImporteLineaPte As Double
                    Dim dttPedidosLineasActualizar As DataTable
                    Dim dttPedidoCliente As DataTable
                    Dim dttDetallePedidoCliente As DataTable
                    Dim i As Integer, j As Integer
                    Dim strSituacion As String
                    Dim dblImporteLineasPedidoIVA1 As Double
                    Dim dblImporteLineasPedidoIVA2 As Double
                    Dim dblImporteLineasPedidoIVA3 As Double
                    Dim dblImporteLineasPedidoTotal As Double


                    ' Loads the order header once; its ClienteExentoDeIva,
                    ' ClienteConVentasIvaIncluido, Situacion and EntregaACuenta drive the pricing,
                    ' reservation, situation and totals below.
                    strSQL = "SELECT * FROM PedidosClientes WHERE Año=" & Venta.CabeceraPed.Rows(0).Item("Año") & " AND Serie='" & LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")) & "' AND Numero=" & Venta.CabeceraPed.Rows(0).Item("Numero")
                    dttPedidoCliente = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                    ' First pass: only sale lines that came from an order line
                    ' (LineaDeDocumentoOrigen holds that line's Contador) update an existing
                    ' DetallePedidosCliente row.
                    For i = 0 To Venta.Lineas.Rows.Count - 1
                        If Venta.Lineas.Rows(i).Item("LineaDeDocumentoOrigen") <> 0 Then
                            ' antes de insertar las líneas de origen se actualizan 
                            'las cantidades en el pedido indicando las cantidades servidas y las pendientes de servir
                            'hay que sumar el nuevo y modificado albarán al pedido

                            ' nos traemos las líneas del pedido de origen 
                            strSQL = "SELECT * FROM DetallePedidosCliente WHERE Contador=" & Venta.Lineas.Rows(i).Item("LineaDeDocumentoOrigen")
                            dttDetallePedidoCliente = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                            ' The quantity added as served is capped at the ordered quantity. With
                            ' Cantidad 5 and CantidadFacturada 7, only 5 is added.
                            If Venta.Lineas.Rows(i).Item("CantidadFacturada") > dttDetallePedidoCliente.Rows(0).Item("Cantidad") Then
                                numlineasPedidoaSumar = dttDetallePedidoCliente.Rows(0).Item("Cantidad")
                            Else
                                numlineasPedidoaSumar = Venta.Lineas.Rows(i).Item("CantidadFacturada")
                            End If

                            ' A served quantity that is still DBNull is replaced rather than added
                            ' to, so the first serving starts from the capped amount.
                            If dttDetallePedidoCliente.Rows(0).Item("CantidadServida") Is System.DBNull.Value Then
                                dttDetallePedidoCliente.Rows(0).Item("CantidadServida") = numlineasPedidoaSumar
                            Else
                                dttDetallePedidoCliente.Rows(0).Item("CantidadServida") += numlineasPedidoaSumar
                            End If

                            ' Pending is ordered minus served and is floored at zero below. With
                            ' Cantidad 5, an earlier 3 served and 4 more now, CantidadServida
                            ' becomes 7 and CantidadPteServir becomes -2, then 0.
                            dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir") = dttDetallePedidoCliente.Rows(0).Item("Cantidad") - dttDetallePedidoCliente.Rows(0).Item("CantidadServida")

                            If dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir") < 0 Then
                                dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir") = 0
                            End If
                            'calculamos el importe pendiente y el servido
                            dblImporteLinea = dttDetallePedidoCliente.Rows(0).Item("Cantidad")
                            ' The line amount uses the full ordered quantity, the sale line's
                            ' discount and its price. Cantidad 4, PorDescuento 10 and PrecioVenta
                            ' 2.50 give 4 × 0.90 × 2.50 = 9.00.
                            dblImporteLinea = dblImporteLinea * ((100 - Venta.Lineas.Rows(i).Item("PorDescuento")) / 100)
                            dblImporteLinea = dblImporteLinea * Venta.Lineas.Rows(i).Item("PrecioVenta")
                            dblImporteLinea = Math.Round(dblImporteLinea, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                            dblImporteLinea = Math.Round(dblImporteLinea, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                            ' The pending amount uses the same discount and price applied to the
                            ' pending quantity only.
                            dblImporteLineaPte = dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir")
                            dblImporteLineaPte = dblImporteLineaPte * ((100 - Venta.Lineas.Rows(i).Item("PorDescuento")) / 100)
                            dblImporteLineaPte = dblImporteLineaPte * Venta.Lineas.Rows(i).Item("PrecioVenta")
                            dblImporteLineaPte = Math.Round(dblImporteLineaPte, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                            ' For a VAT-exempt customer the pending amount has the order line's
                            ' PorIva taken out. 12.10 at 21% becomes 12.10 × 100 / 121 = 10.00.
                            If dttPedidoCliente.Rows(0).Item("ClienteExentoDeIva") Then
                                dblImporteLineaPte = Math.Round((dblImporteLineaPte * 100) / (100 + dttDetallePedidoCliente.Rows(0).Item("PorIva")), Parametros.General.Empresa.intDecimalesImporte)
                            Else
                                dblImporteLineaPte = Math.Round(dblImporteLineaPte, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                            End If
                            'actualizamos la tabla del detalle de pedido
                            If Venta.Lineas.Rows(i).Item("Observaciones") Is System.DBNull.Value Then
                                Venta.Lineas.Rows(i).Item("Observaciones") = ""
                            End If
                            ' When the customer is exempt or is not sold to with VAT included, and
                            ' the sale's tariff includes taxes, the price and amount are turned
                            ' into net figures. This writes the net price back into Venta.Lineas,
                            ' so later code sees the changed PrecioVenta.
                            If ((dttPedidoCliente.Rows(0).Item("ClienteExentoDeIva") OrElse Not dttPedidoCliente.Rows(0).Item("ClienteConVentasIvaIncluido")) AndAlso (Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos"))) Then
                                ' Net price uses the sale line's PorImpuestos and the price
                                ' decimals. 12.10 at 21% gives 10.00.
                                Venta.Lineas.Rows(i).Item("PrecioVenta") = Math.Round((Venta.Lineas.Rows(i).Item("PrecioVenta") * 100) / (100 + Venta.Lineas.Rows(i).Item("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)

                                ' Net line amount uses the order line's PorIva and the amount
                                ' decimals, not the sale line's rate.
                                dblImporteLinea = Math.Round((dblImporteLinea * 100) / (100 + dttDetallePedidoCliente.Rows(0).Item("PorIva")), Parametros.General.Empresa.intDecimalesImporte)
                            End If
                            ' The order line is rewritten with the sale line's description,
                            ' discount, price and observations plus the quantities and amounts
                            ' worked out above.
                            strSQL = "UPDATE DetallePedidosCliente SET Descripcion='{0}',Cantidad={1},CantidadServida={2},CantidadPteServir={3},CantidadReservada={4},"
                            strSQL += " PorDescuento={5},PrecioVenta={6},Comentario=N'{7}',Importe={8},Precio1={9},Importe1={10},ImportePte={11}, ImportePte1={12}, EstadoLin='{13}'"
                            strSQL += " WHERE Contador={14}"
                            ' Each number is turned to text and its local decimal separator is
                            ' swapped for "." so SQL reads it. CantidadReservada is the pending
                            ' quantity only while the order is in situation RE, otherwise 0.
                            ' EstadoLin becomes F when nothing is pending or when the whole order
                            ' is being collected, otherwise it is left empty.
                            strSQL = String.Format(strSQL, Replace(Venta.Lineas.Rows(i).Item("Descripcion"), "'", "''"), Replace(dttDetallePedidoCliente.Rows(0).Item("Cantidad"), Aplicacion.sSeparadorDecimales, "."), Replace(dttDetallePedidoCliente.Rows(0).Item("CantidadServida"), Aplicacion.sSeparadorDecimales, "."), Replace(dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir"), Aplicacion.sSeparadorDecimales, "."), Replace(IIf(dttPedidoCliente.Rows(0).Item("Situacion") = "RE", dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir"), 0), Aplicacion.sSeparadorDecimales, "."), Replace(Venta.Lineas.Rows(i).Item("PorDescuento"), Aplicacion.sSeparadorDecimales, "."), Replace(Venta.Lineas.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, "."), Replace(Venta.Lineas.Rows(i).Item("Observaciones"), "'", "''"), Replace(dblImporteLinea, Aplicacion.sSeparadorDecimales, "."), Replace(Venta.Lineas.Rows(i).Item("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, "."), Replace(dblImporteLinea * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, "."), Replace(dblImporteLineaPte, Aplicacion.sSeparadorDecimales, "."), Replace(dblImporteLineaPte * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, "."), IIf(dttDetallePedidoCliente.Rows(0).Item("CantidadPteServir") = 0 OrElse blnCobrarEncargoTotal = True, "F", ""), Venta.Lineas.Rows(i).Item("LineaDeDocumentoOrigen"))

                            ' The update runs once for each origin line, before any new line is
                            ' inserted in the second pass.
                            VGSQL.ExecuteSQL(strSQL, False, True)

                        End If
                    Next i

                    ' Second pass: sale lines with no origin line are new items, inserted into the
                    ' order as fully served lines.
                    For i = 0 To Venta.Lineas.Rows.Count - 1
                        If Venta.Lineas.Rows(i).Item("LineaDeDocumentoOrigen") = 0 Then
                            'obtenemos el valor del impuesto para ver en que columna de impuesto se encuentra y la cuota de iva
                            For j = 0 To Aplicacion.dttIVAEmpresa.Rows.Count - 1
                                ' The loop stops on the company tax row whose Tipo matches the
                                ' article's tax type, and j is then used below to read Valor and
                                ' RecargoEquivalencia from that row.
                                If Aplicacion.dttIVAEmpresa.Rows(j).Item("Tipo") = Venta.Lineas.Rows(i).Item("ArticulosTipoImpuesto") Then
                                    Exit For
                                End If
                            Next
                            ' The new line's amount is the quantity sold × (100 − discount) / 100
                            ' × price, rounded to the company's amount decimals.
                            dblImporteLinea = Venta.Lineas.Rows(i).Item("CantidadFacturada")
                            dblImporteLinea = dblImporteLinea * ((100 - Venta.Lineas.Rows(i).Item("PorDescuento")) / 100)
                            dblImporteLinea = dblImporteLinea * Venta.Lineas.Rows(i).Item("PrecioVenta")
                            dblImporteLinea = Math.Round(dblImporteLinea, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                            dblImporteLinea = Math.Round(dblImporteLinea, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                            ' Same net-price rule as in the first pass, but the rate here comes
                            ' from the matched company tax row.
                            If ((dttPedidoCliente.Rows(0).Item("ClienteExentoDeIva") OrElse Not dttPedidoCliente.Rows(0).Item("ClienteConVentasIvaIncluido")) AndAlso (Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos"))) Then
                                Venta.Lineas.Rows(i).Item("PrecioVenta") = Math.Round((Venta.Lineas.Rows(i).Item("PrecioVenta") * 100) / (100 + Aplicacion.dttIVAEmpresa.Rows(j).Item("Valor")), Parametros.General.Empresa.intDecimalesPrecio)
                                dblImporteLinea = Math.Round((dblImporteLinea * 100) / (100 + Aplicacion.dttIVAEmpresa.Rows(j).Item("Valor")), Parametros.General.Empresa.intDecimalesImporte)

                            End If

                            strSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                            strSQL += " Comentario,Descripcion,Cantidad,CantidadPteServir,CantidadServida,CantidadReservada, PorDescuento,"
                            strSQL += " PrecioVenta,TipoDeIva,PorIva,PorRecargoDeEquivalencia, Precio1,"
                            strSQL += " Importe,Importe1,ImportePte,ImportePte1,EstadoLin,ComentarioImpreso)"
                            strSQL += " VALUES( " & Venta.CabeceraPed.Rows(0).Item("Año") & ",'" & LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")) & "'," & Venta.CabeceraPed.Rows(0).Item("Numero") & ","
                            ' Almacen comes from the order header, and NumLinea is the value
                            ' NuevoNumeroDetallePedidoCliente returns for this order.
                            strSQL += Venta.CabeceraPed.Rows(0).Item("CodigoDeAlmacen") & "," & NuevoNumeroDetallePedidoCliente(Venta.CabeceraPed) & ",'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "',"
                            If Venta.Lineas.Rows(i).Item("Observaciones") Is System.DBNull.Value Then
                                strSQL += "null,"
                            Else
                                strSQL += "N'" & Replace(Venta.Lineas.Rows(i).Item("Observaciones"), "'", "''") & "',"
                            End If
                            If Venta.Lineas.Rows(i).Item("Descripcion") Is System.DBNull.Value Then
                                strSQL += "null,"
                            Else
                                strSQL += "N'" & Replace(Venta.Lineas.Rows(i).Item("Descripcion"), "'", "''") & "',"
                            End If

                            ' The quantity sold fills Cantidad, CantidadPteServir is 0 and the
                            ' same quantity fills CantidadServida, so the inserted line starts
                            ' fully served.
                            strSQL += Replace(Venta.Lineas.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".") & ",0,"
                            strSQL += Replace(Venta.Lineas.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".") & ","
                            ' The reserved quantity equals the quantity sold only while the order
                            ' is in situation RE.
                            If dttPedidoCliente.Rows(0).Item("Situacion") = "RE" Then
                                strSQL += Replace(Venta.Lineas.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".") & ","
                            Else
                                strSQL += "0,"
                            End If

                            If Venta.Lineas.Rows(i).Item("PorDescuento") Is System.DBNull.Value Then
                                strSQL += "null,"
                            Else
                                strSQL += Replace(Venta.Lineas.Rows(i).Item("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            strSQL += Replace(Venta.Lineas.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                            strSQL += "'" & LiteralTextoSQL(Venta.Lineas.Rows(i).Item("ArticulosTipoImpuesto")) & "',"
                            strSQL += Replace(Aplicacion.dttIVAEmpresa.Rows(j).Item("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                            ' The equivalence-surcharge rate is stored only for a customer with
                            ' RecargoEnElIva set, otherwise 0.
                            If Venta.Cliente.Rows(0).Item("RecargoEnElIva") Then
                                strSQL += Replace(Aplicacion.dttIVAEmpresa.Rows(j).Item("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                            Else
                                strSQL += "0,"
                            End If

                            ' Precio1 and the *1 amounts are the local figures times
                            ' dblFactorCambioDeDivisaADivisa1.
                            strSQL += Replace(Venta.Lineas.Rows(i).Item("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                            strSQL += Replace(dblImporteLinea, Aplicacion.sSeparadorDecimales, ".") & ","
                            strSQL += Replace(dblImporteLinea * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                            ' ImportePte and ImportePte1 receive the same values as Importe and
                            ' Importe1.
                            strSQL += Replace(dblImporteLinea, Aplicacion.sSeparadorDecimales, ".") & ","
                            strSQL += Replace(dblImporteLinea * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                            ' New lines are written as F, so they never count as pending in the
                            ' situation check below.
                            strSQL += "'F',"
                            ' ComentarioImpreso is 1 only when the sale line has observations.
                            If Venta.Lineas.Rows(i).Item("Observaciones") Is System.DBNull.Value Then
                                strSQL += "0)"
                            Else
                                strSQL += "1)"
                            End If
                            VGSQL.ExecuteSQL(strSQL, False, True)
                        End If
                    Next i

                    '-----------------------------------
                    'Actualizar los Totales
                    '-----------------------------------
                    'Totales
                    If Venta.CabeceraPed Is Nothing OrElse Venta.CabeceraPed.Rows.Count = 0 Then
                        ' With no order header there is nothing to total, so True is returned at
                        ' once and the print question is skipped.
                        Return True
                    End If


                    ' los albaranes que quedan en estado facturado los ponemos a null
                    strSQL = "Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"), "D")
                    ' Order lines in state D have their EstadoLin cleared to null, so the pending
                    ' count below treats them as open.
                    VGSQL.ExecuteSQL("UPDATE DetallePedidosCliente SET EstadoLin=Null WHERE " & strSQL, False, True)


                    ' All accumulators restart at zero, so an order whose queries return no rows
                    ' gets zero bases and quotas.
                    numlineasPedidoPte = 0
                    dblImporteLineasPedidoTotal = 0
                    dblImporteLineasPedidoIVA1 = 0
                    dblImporteLineasPedidoIVA2 = 0
                    dblImporteLineasPedidoIVA3 = 0
                    strSituacion = ""


                    'Buscamos las Líneas que no se han facturado enteramente.Si quedan líneas por completar el pedido quedará 
                    'en estado servido parcialmente. En caso contrario el pedido quedará facturado
                    'Calcular el importe total del pedido ClientesBases
                    strSQL = "Año={0} AND Serie='{1}' AND Numero={2}"
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"))

                    ' Total is the sum of Importe over every line of the order, as stored after
                    ' the two passes.
                    dttPedidosLineasActualizar = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL, False, True)
                    If Not (dttPedidosLineasActualizar Is Nothing) AndAlso dttPedidosLineasActualizar.Rows.Count > 0 Then
                        dblImporteLineasPedidoTotal = dttPedidosLineasActualizar.Compute("SUM(Importe)", "")
                    End If


                    ' Each of the three tax brackets takes the rate from the matching row (0, 1,
                    ' 2) of Venta.Impuestos, so that table needs at least three rows.
                    strSQL = " Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"), Venta.Impuestos.Rows(0).Item("Valor"))

                    dttPedidosLineasActualizar = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL, False, True)
                    If Not (dttPedidosLineasActualizar Is Nothing) AndAlso dttPedidosLineasActualizar.Rows.Count > 0 Then
                        dblImporteLineasPedidoIVA1 = dttPedidosLineasActualizar.Compute("SUM(Importe)", "")
                        ' The bracket's summed Importe is treated as VAT-inclusive and reduced to
                        ' a base. A sum of 121.00 at 21% gives a base of 100.00.
                        dblImporteLineasPedidoIVA1 = Venta.RedondearDecimalesImporte((dblImporteLineasPedidoIVA1 * 100) / (100 + Venta.Impuestos.Rows(0).Item("Valor")), -1)
                    End If

                    strSQL = " Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                    ' Second bracket, keyed on the rate in Venta.Impuestos row 1.
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"), Venta.Impuestos.Rows(1).Item("Valor"))

                    dttPedidosLineasActualizar = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL, False, True)
                    If Not (dttPedidosLineasActualizar Is Nothing) AndAlso dttPedidosLineasActualizar.Rows.Count > 0 Then
                        dblImporteLineasPedidoIVA2 = dttPedidosLineasActualizar.Compute("SUM(Importe)", "")
                        dblImporteLineasPedidoIVA2 = Venta.RedondearDecimalesImporte((dblImporteLineasPedidoIVA2 * 100) / (100 + Venta.Impuestos.Rows(1).Item("Valor")), -1)
                    End If

                    strSQL = " Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                    ' Third bracket, keyed on the rate in Venta.Impuestos row 2.
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"), Venta.Impuestos.Rows(2).Item("Valor"))

                    dttPedidosLineasActualizar = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL, False, True)
                    If Not (dttPedidosLineasActualizar Is Nothing) AndAlso dttPedidosLineasActualizar.Rows.Count > 0 Then
                        dblImporteLineasPedidoIVA3 = dttPedidosLineasActualizar.Compute("SUM(Importe)", "")
                        dblImporteLineasPedidoIVA3 = Venta.RedondearDecimalesImporte((dblImporteLineasPedidoIVA3 * 100) / (100 + Venta.Impuestos.Rows(2).Item("Valor")), -1)
                    End If


                    'situación del pedido 
                    'buscamos las líneas pendientes del pedido que no estén cerradas
                    'quedan facturadas las líneas cuya cantidadPteservir Sea cero y que tengan estado F
                    strSQL = " Año={0} AND Serie='{1}' AND Numero={2} AND (EstadoLin<>'{3}' or EstadoLin Is Null)"
                    ' Pending lines are those whose EstadoLin is not F, including null, which
                    ' holds lines just cleared from D.
                    strSQL = String.Format(strSQL, Venta.CabeceraPed.Rows(0).Item("Año"), LiteralTextoSQL(Venta.CabeceraPed.Rows(0).Item("Serie")), Venta.CabeceraPed.Rows(0).Item("Numero"), "F")

                    dttPedidosLineasActualizar = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL, False, True)
                    If Not (dttPedidosLineasActualizar Is Nothing) AndAlso dttPedidosLineasActualizar.Rows.Count > 0 Then
                        numlineasPedidoPte = dttPedidosLineasActualizar.Rows.Count
                    End If
                    strSituacion = dttPedidoCliente.Rows(0).Item("Situacion")
                    ' An order already in F stays F. Otherwise, any pending line makes it SP
                    ' unless it is RE, which keeps RE, and with no pending lines it becomes F. For
                    ' example, a situation of P with two open lines gives SP.
                    If dttPedidoCliente.Rows(0).Item("Situacion") <> "F" AndAlso numlineasPedidoPte > 0 Then
                        If dttPedidoCliente.Rows(0).Item("Situacion") <> "RE" Then
                            strSituacion = "SP"
                        End If
                    Else
                        strSituacion = "F"
                    End If


                    ' Header totals are rebuilt in full from the recalculated figures, not added
                    ' to the old ones.
                    strSQL = "UPDATE PedidosClientes SET "

                    strSQL += " Total =" & Replace(dblImporteLineasPedidoTotal, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " BaseImponible1 =" & Replace(dblImporteLineasPedidoIVA1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " PorIva1 =" & Replace(Venta.Impuestos.Rows(0).Item("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    ' VAT quotas are base × rate / 100, rounded, and are written as 0 for an
                    ' exempt order header. A base of 100.00 at 21% gives 21.00.
                    If Not Venta.CabeceraPed.Rows(0).Item("ClienteExentoDeIva") Then
                        strSQL += " CuotaIva1 =" & Replace(Venta.RedondearDecimalesImporte((dblImporteLineasPedidoIVA1 * Venta.Impuestos.Rows(0).Item("Valor")) / 100, -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaIva1 =0,"
                    End If

                    strSQL += " PorRecargo1 =" & Replace(Venta.Impuestos.Rows(0).Item("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    ' The surcharge quota is base × surcharge rate / 100 only when the header has
                    ' ClienteConRecargoDeEquivalencia, otherwise 0. Unlike CuotaIva, it is not
                    ' passed through RedondearDecimalesImporte.
                    If Venta.CabeceraPed.Rows(0).Item("ClienteConRecargoDeEquivalencia") Then
                        strSQL += " CuotaRecargo1 =" & Replace(dblImporteLineasPedidoIVA1 * Venta.Impuestos.Rows(0).Item("RecargoEquivalencia") / 100, Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaRecargo1 =0,"
                    End If

                    strSQL += " BaseImponible2 =" & Replace(dblImporteLineasPedidoIVA2, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " PorIva2 =" & Replace(Venta.Impuestos.Rows(1).Item("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If Not Venta.CabeceraPed.Rows(0).Item("ClienteExentoDeIva") Then
                        strSQL += " CuotaIva2 =" & Replace(Venta.RedondearDecimalesImporte((dblImporteLineasPedidoIVA2 * Venta.Impuestos.Rows(1).Item("Valor")) / 100, -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaIva2 =0,"
                    End If

                    strSQL += " PorRecargo2 =" & Replace(Venta.Impuestos.Rows(1).Item("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If Venta.CabeceraPed.Rows(0).Item("ClienteConRecargoDeEquivalencia") Then
                        strSQL += " CuotaRecargo2 =" & Replace(dblImporteLineasPedidoIVA2 * Venta.Impuestos.Rows(1).Item("RecargoEquivalencia") / 100, Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaRecargo2 =0,"
                    End If

                    strSQL += " BaseImponible3 =" & Replace(dblImporteLineasPedidoIVA3, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " PorIva3 =" & Replace(Venta.Impuestos.Rows(2).Item("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If Not Venta.CabeceraPed.Rows(0).Item("ClienteExentoDeIva") Then
                        strSQL += " CuotaIva3 =" & Replace(Venta.RedondearDecimalesImporte(dblImporteLineasPedidoIVA3 * Venta.Impuestos.Rows(2).Item("Valor") / 100, -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaIva3 =0,"
                    End If

                    strSQL += " PorRecargo3 =" & Replace(Venta.Impuestos.Rows(2).Item("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If Venta.CabeceraPed.Rows(0).Item("ClienteConRecargoDeEquivalencia") Then
                        strSQL += " CuotaRecargo3 =" & Replace(dblImporteLineasPedidoIVA3 * Venta.Impuestos.Rows(2).Item("RecargoEquivalencia") / 100, Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += " CuotaRecargo3 =0,"
                    End If

                    ' The *a columns repeat the bases and quotas multiplied by
                    ' dblFactorCambioDeDivisaADivisa1, computed directly from each base and rate.
                    strSQL += " BaseImponible1a =" & Replace(dblImporteLineasPedidoIVA1 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaIva1a =" & Replace(dblImporteLineasPedidoIVA1 * Venta.Impuestos.Rows(0).Item("Valor") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaRecargo1a =" & Replace(dblImporteLineasPedidoIVA1 * Venta.Impuestos.Rows(0).Item("RecargoEquivalencia") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL += " BaseImponible2a =" & Replace(dblImporteLineasPedidoIVA2 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaIva2a =" & Replace(dblImporteLineasPedidoIVA2 * Venta.Impuestos.Rows(1).Item("Valor") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaRecargo2a =" & Replace(dblImporteLineasPedidoIVA2 * Venta.Impuestos.Rows(1).Item("RecargoEquivalencia") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL += " BaseImponible3a =" & Replace(dblImporteLineasPedidoIVA3 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaIva3a =" & Replace(dblImporteLineasPedidoIVA3 * Venta.Impuestos.Rows(2).Item("Valor") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " CuotaRecargo3a =" & Replace(dblImporteLineasPedidoIVA3 * Venta.Impuestos.Rows(2).Item("RecargoEquivalencia") / 100 * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL += " TotalA =" & Replace(dblImporteLineasPedidoTotal * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","

                    ' The amount on account read at the start is written back, with DBNull stored
                    ' as 0, alongside its converted value.
                    strSQL += " EntregaACuenta =" & Replace(IIf(dttPedidoCliente.Rows(0).Item("EntregaACuenta") Is System.DBNull.Value, 0, dttPedidoCliente.Rows(0).Item("EntregaACuenta")), Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL += " EntregaACuentaA =" & Replace(IIf(dttPedidoCliente.Rows(0).Item("EntregaACuenta") Is System.DBNull.Value, 0, dttPedidoCliente.Rows(0).Item("EntregaACuenta")) * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL += " Situacion ='" & LiteralTextoSQL(strSituacion) & "',"
                    strSQL += " Descuento1=0"
                    ' The WHERE uses the keys of the row loaded at the start, which are the same
                    ' Año, Serie and Numero taken from Venta.CabeceraPed.
                    strSQL += " WHERE Año=" & dttPedidoCliente.Rows(0).Item("Año") & " AND Serie='" & LiteralTextoSQL(dttPedidoCliente.Rows(0).Item("Serie")) & "' AND Numero=" & dttPedidoCliente.Rows(0).Item("Numero")
                    VGSQL.ExecuteSQL(strSQL, False, True)

                End If

                ' The online and direct paths both end here. When only part of the order is
                ' collected, the user is asked whether to print it, using the header's key.
                If Not blnCobrarEncargoTotal Then
                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ImprimirEncargo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ImprimirPedido(Venta.CabeceraPed.Rows(0).Item("Año"), Venta.CabeceraPed.Rows(0).Item("Serie"), Venta.CabeceraPed.Rows(0).Item("Numero"), 0, 0)
                    End If
                End If

                ' True is returned once every statement has run, whether or not the order was
                ' printed.
                Return True

            Catch ex As Exception
                ' Statements already run through VGSQL before the exception are not reversed here;
                ' only the message is shown and False is returned.
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a quoted SQL literal; A'B becomes
        ''' A''B.
        ''' </summary>
        Private Shared Function LiteralTextoSQL(ByVal valor As Object) As String
            Return Replace(Convert.ToString(valor), "'", "''")
        End Function


    End Class
End Namespace
