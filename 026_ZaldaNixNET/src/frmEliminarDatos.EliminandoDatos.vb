' Deletes, or for articles optionally flags, historical records in the SQL Server database
' according to the checkboxes, date ranges and series/entity boxes on the form. Each selected
' section builds its filter with ObtenerWhere and hands it to EliminarRegistros. For header/detail
' pairs, the detail table is deleted first through an INNER JOIN to its header, then the header
' with the same filter. Warehouse, client, supplier and bank movements go through an Agrupar call
' before their delete. All steps run on the UI thread, using lbPB/PB for progress,
' Application.DoEvents to stay responsive and blnParar to stop.
Imports System.Data.SqlClient

Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

#Region "Funciones de eliminación de datos"
    ''' <summary>
    ''' Sub MarcarArticulos cannot return a result, so it reports failure here instead: it sets this
    ''' False on entry and True only in its Catch, and EliminandoDatos reads it right after each
    ''' call.
    ''' </summary>
    Private blnErrorMarcando As Boolean

    ''' <summary>
    ''' Runs every checked section in a fixed order: purchases, sales, warehouse,
    ''' client/supplier/bank movements, cash journal, control tapes, then articles. The first step
    ''' that returns False ends the function with False and skips every later section.
    ''' </summary>
    Private Function EliminandoDatos() As Boolean
        Dim dt As DataTable
        Dim da As SqlDataAdapter
        Dim sWHERE As String
        Dim sInner As String
        Dim sGroup As String = ""
        Dim sMensaje As String

        ' Setting the function name gives the default result, so the Exit Function paths in the
        ' article section report success even though nothing was done there.
        EliminandoDatos = True

        ' The label and bar become visible, and DoEvents lets them paint before the long, blocking
        ' SQL work starts on the UI thread.
        lbPB.Visible = True
        PB.Visible = True
        Application.DoEvents()

        ' Clears any stop request left from an earlier run, so it cannot cancel this one; both
        ' flags are reset again only when the end of the function is reached.
        blnParar = False
        blnProcesando = True

        '**************** Compras ********************'
        If ckComprasPedidos.Checked Then
            ' One WHERE serves both tables: the detail delete joins its header so that filter
            ' columns of PedidosAProveedor apply to detail rows. Details must go first, because
            ' once a header is gone the join finds no match and its detail rows would remain.
            sWHERE = ObtenerWhere("PedidosAProveedor", DTComprasPedidosD.Text, DTComprasPedidosH.Text, txtComprasSeriesPedidos.Text, txtComprasProvPedidos.Text)
            sInner = " INNER JOIN PedidosAProveedor ON"
            sInner = sInner & " PedidosAProveedor.NumeroOrden=DetallePedidosProveedor.NumeroOrden AND"
            sInner = sInner & " PedidosAProveedor.Serie=DetallePedidosProveedor.Serie AND PedidosAProveedor.Año=DetallePedidosProveedor.Año "
            ' The third argument names each table's own row column: "Contador" for detail tables,
            ' and for headers mostly "Posicion".
            If Not EliminarRegistros("Eliminando Detalle Pedidos Proveedor...", "DetallePedidosProveedor", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Pedidos Proveedor...", "PedidosAProveedor", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckComprasAlbaranes.Checked Then
            sWHERE = ObtenerWhere("AlbaranProveedor", DTComprasAlbaranesD.Text, DTComprasAlbaranesH.Text, txtComprasSeriesAlbaranes.Text, txtComprasProvAlbaranes.Text)
            sInner = " INNER JOIN AlbaranProveedor ON"
            sInner = sInner & " AlbaranProveedor.NumeroOrden=DetalleAlbaranProveedor.NumeroOrden AND"
            sInner = sInner & " AlbaranProveedor.Serie=DetalleAlbaranProveedor.Serie AND AlbaranProveedor.Año=DetalleAlbaranProveedor.Año "
            If Not EliminarRegistros("Eliminando Detalle Albaranes Proveedor...", "DetalleAlbaranProveedor", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Albaranes Proveedor...", "AlbaranProveedor", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckComprasFacturas.Checked Then
            sWHERE = ObtenerWhere("FacturasProveedor", DTComprasFacturasD.Text, DTComprasFacturasH.Text, txtComprasSeriesFacturas.Text, txtComprasProvFacturas.Text)
            sInner = " INNER JOIN FacturasProveedor ON"
            sInner = sInner & " FacturasProveedor.NumeroOrden=DetalleFacturaProveedor.NumeroOrden AND"
            ' Supplier invoices also join on TipoDeDiario, so a detail line matches only the
            ' header of its own journal type, not just the same number, series and year.
            sInner = sInner & " FacturasProveedor.Serie=DetalleFacturaProveedor.Serie AND FacturasProveedor.Año=DetalleFacturaProveedor.Año AND"
            sInner = sInner & " FacturasProveedor.TipoDeDiario=DetalleFacturaProveedor.TipoDeDiario"
            If Not EliminarRegistros("Eliminando Detalle Facturas Proveedor...", "DetalleFacturaProveedor", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Facturas Proveedor...", "FacturasProveedor", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        ' Payables have no detail table, so one filtered delete is enough.
        If ckComprasEfectos.Checked Then
            sWHERE = ObtenerWhere("EfectosAPagar", DTComprasEfectosD.Text, DTComprasEfectosH.Text, txtComprasSeriesEfectos.Text, txtComprasProvEfectos.Text)
            If Not EliminarRegistros("Eliminando Efectos a Pagar...", "EfectosAPagar", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckComprasEstadisticas.Checked Then
            sWHERE = ObtenerWhere("EstadisticasCompras", DTComprasEstadisticasD.Text, DTComprasEstadisticasH.Text, txtComprasSeriesEstadisticas.Text, txtComprasProvEstadisticas.Text)
            If Not EliminarRegistros("Eliminando Estadistica de compras...", "EstadisticasCompras", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        '**************** Ventas***********'
        If ckVentasPedidos.Checked Then
            ' Sales documents link header and detail through Numero, where purchase documents use
            ' NumeroOrden.
            sWHERE = ObtenerWhere("PedidosClientes", DTVentasPedidosD.Text, DTVentasPedidosH.Text, txtVentasSeriesPedidos.Text, txtVentasClientesPedidos.Text)
            sInner = " INNER JOIN PedidosClientes ON"
            sInner = sInner & " PedidosClientes.Numero=DetallePedidosCliente.Numero AND"
            sInner = sInner & " PedidosClientes.Serie=DetallePedidosCliente.Serie AND PedidosClientes.Año=DetallePedidosCliente.Año "
            If Not EliminarRegistros("Eliminando Detalle Pedidos Cliente...", "DetallePedidosCliente", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Pedidos Cliente...", "PedidosClientes", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasAlbaranes.Checked Then
            sWHERE = ObtenerWhere("AlbaranCliente", DTVentasAlbaranesD.Text, DTVentasAlbaranesH.Text, txtVentasSeriesAlbaranes.Text, txtVentasClientesAlbaranes.Text)
            sInner = " INNER JOIN AlbaranCliente ON"
            sInner = sInner & " AlbaranCliente.Numero=DetalleAlbaranCliente.Numero AND"
            sInner = sInner & " AlbaranCliente.Serie=DetalleAlbaranCliente.Serie AND AlbaranCliente.Año=DetalleAlbaranCliente.Año "
            If Not EliminarRegistros("Eliminando Detalle Albaran Cliente...", "DetalleAlbaranCliente", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Pedidos Cliente...", "AlbaranCliente", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasFacturas.Checked Then
            sWHERE = ObtenerWhere("FacturasClientes", DTVentasFacturasD.Text, DTVentasFacturasH.Text, txtVentasSeriesFacturas.Text, txtVentasClientesFacturas.Text)
            sInner = " INNER JOIN FacturasClientes ON"
            sInner = sInner & " FacturasClientes.Numero=DetalleFacturaCliente.Numero AND"
            sInner = sInner & " FacturasClientes.Serie=DetalleFacturaCliente.Serie AND FacturasClientes.Año=DetalleFacturaCliente.Año "
            If Not EliminarRegistros("Eliminando Detalle Factura Cliente...", "DetalleFacturaCliente", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Facturas Cliente...", "FacturasClientes", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasPresupuestos.Checked Then
            sWHERE = ObtenerWhere("Presupuestos", DTVentasPresupuestosD.Text, DTVentasPresupuestosH.Text, txtVentasSeriesPresupuestos.Text, txtVentasClientesPresupuestos.Text)
            sInner = " INNER JOIN Presupuestos ON"
            sInner = sInner & " Presupuestos.Numero=DetallePresupuestos.Numero AND"
            sInner = sInner & " Presupuestos.Serie=DetallePresupuestos.Serie AND Presupuestos.Año=DetallePresupuestos.Año "
            If Not EliminarRegistros("Eliminando Detalle Presupuestos...", "DetallePresupuestos", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Presupuestos...", "Presupuestos", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasPlantillas.Checked Then
            sWHERE = ObtenerWhere("Plantillas", DTVentasPlantillasD.Text, DTVentasPlantillasH.Text, txtVentasSeriesPlantillas.Text, txtVentasClientesPlantillas.Text)
            sInner = " INNER JOIN Plantillas ON"
            sInner = sInner & " Plantillas.Numero=DetallePlantilla.Numero AND"
            sInner = sInner & " Plantillas.Serie=DetallePlantilla.Serie AND Plantillas.Año=DetallePlantilla.Año "
            If Not EliminarRegistros("Eliminando Detalle Plantillas...", "DetallePlantilla", "Contador", sWHERE, sInner, "", "") Then Return False
            ' The Plantillas header is passed lUnico as its row column instead of Posicion.
            If Not EliminarRegistros("Eliminando Plantillas...", "Plantillas", "lUnico", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasProformas.Checked Then
            sWHERE = ObtenerWhere("Proformas", DTVentasProformasD.Text, DTVentasProformasH.Text, txtVentasSeriesProformas.Text, txtVentasClientesProformas.Text)
            sInner = " INNER JOIN Proformas ON"
            sInner = sInner & " Proformas.Numero=DetalleProforma.Numero AND"
            sInner = sInner & " Proformas.Serie=DetalleProforma.Serie AND Proformas.Año=DetalleProforma.Año "
            If Not EliminarRegistros("Eliminando Detalle Proformas...", "DetalleProforma", "Contador", sWHERE, sInner, "", "") Then Return False
            If Not EliminarRegistros("Eliminando Proformas...", "Proformas", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasRecibos.Checked Then
            sWHERE = ObtenerWhere("Recibos", DTVentasRecibosD.Text, DTVentasRecibosH.Text, txtVentasSeriesRecibos.Text, txtVentasClientesRecibos.Text)
            ' Receipts are a single table, passed NumeroRecibo as their row column.
            If Not EliminarRegistros("Eliminando Recibos...", "Recibos", "NumeroRecibo", sWHERE, "", "", "") Then Return False
        End If

        If ckVentasEstadisticas.Checked Then
            sWHERE = ObtenerWhere("Estadisticas", DTVentasEstadisticasD.Text, DTVentasEstadisticasH.Text, txtVentasSeriesEstadisticas.Text, txtVentasClientesEstadisticas.Text)
            If Not EliminarRegistros("Eliminando Estadisticas...", "Estadisticas", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        '****************Movimientos almacen******************
        If ckMovAlmacen.Checked Then
            'movimientos almacén
            sWHERE = ObtenerWhere("MovimientosAlmacen", DTMovAlmacenD.Text, DTMovAlmacenH.Text, "", txtMovAlmacen.Text)

            Dim cmd As New SqlCommand
            Dim sTabla As String
            Dim ValorActual As Long
            Dim Fin As Boolean
            Dim ini As Long
            Dim RLotes As Long
            Dim Total As Long
            Dim ReadyToUP As Long

            sTabla = ""

            '# Optimizacion de registros # 
            ValorActual = 0
            Fin = True
            ini = 1
            Total = 0
            ReadyToUP = 0
            ' RLotes is the batch size, obtained for the server named in cbServidor.
            RLotes = ObtenerRegistrosLote(cbServidor.Text)

            ' The article count is used only as the denominator of the "handled/total" progress
            ' text.
            sTabla = "SELECT Count(*) FROM Articulos "
            da = New SqlDataAdapter(sTabla, MiConexion)
            dt = New DataTable
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Total = CLng(dt.Rows(0).Item(0))
            End If

            ' Each pass rebuilds tmp_EliminacionDatos with the next RLotes article codes in
            ' CodigoDeArticulo order. It skips the first RLotes*ValorActual codes; with RLotes=500
            ' and ValorActual=2, codes 1 to 1000 are skipped and codes 1001 to 1500 are taken. ini
            ' starts at 1 only so the loop is entered once.
            Try
                Do While (ini > 0)
                    ' SELECT INTO fails if the target table already exists, so the previous
                    ' batch's table is dropped first.
                    sTabla = "IF NOT objectproperty(object_id('tmp_EliminacionDatos'),'IsTable') IS NULL DROP TABLE tmp_EliminacionDatos"
                    cmd.Connection = MiConexion
                    cmd.CommandTimeout = 600
                    cmd.CommandText = sTabla
                    cmd.ExecuteNonQuery()

                    sTabla = "Select TOP " & RLotes & " CodigoDeArticulo INTO tmp_EliminacionDatos FROM Articulos   " & _
                             " WHERE CodigoDeArticulo NOT IN " & _
                             " ( SELECT TOP (" & RLotes & "*" & ValorActual & ") CodigoDeArticulo FROM Articulos " & _
                              " ORDER BY CodigoDeArticulo ) " & _
                             " ORDER BY CodigoDeArticulo "
                    cmd.Connection = MiConexion
                    cmd.CommandTimeout = 600
                    cmd.CommandText = sTabla
                    ' ExecuteNonQuery returns the rows inserted by SELECT INTO; a batch of 0 means
                    ' every article has been covered and ends the loop.
                    ini = cmd.ExecuteNonQuery()
                    If ini > 0 Then
                        ReadyToUP = ReadyToUP + ini
                        ' The IN condition names the temp table rather than its contents, so
                        ' adding it once is enough: later passes refill that table and the same
                        ' text picks up the new codes. Adding it again would only repeat the
                        ' condition.
                        If ValorActual = 0 Then
                            '# Agrego las referencias # 
                            sWHERE = sWHERE & " AND MovimientosAlmacen.CodigoDeArticulo IN (Select CodigoDeArticulo FROM tmp_EliminacionDatos )"
                        End If
                        ' The batch's movements are passed first to AgruparMovimientosAlmacen;
                        ' then only rows of the batch whose Referencia is null are deleted.
                        If Not AgruparMovimientosAlmacen("Agrupando movimientos almacén", sWHERE, ReadyToUP & "/" & Total) Then
                            Return False
                        Else
                            If Not EliminarRegistros("Eliminando Movimientos de almacén...", "MovimientosAlmacen", "Posicion", sWHERE & " AND MovimientosAlmacen.Referencia is null", "", "", ReadyToUP & "/" & Total) Then
                                Return False
                            End If
                        End If
                        ' Advances the offset only after a non-empty batch, so the next pass skips
                        ' the codes already handled.
                        ValorActual = ValorActual + 1
                    End If
                Loop

            Catch ex As Exception
                Cursor = Cursors.Default
                EscribirEnLog("Error agrupando Movimientos de almacen: " & sTabla & " " & ex.Message)
                Return False
            End Try

        End If

        '**************** Movimientos Almacen CD


        If ckMovAlmEliminar.Checked Then
            'movimientos almacén
            sWHERE = ObtenerWhere("MovimientosAlmacen", DTMovAlmacenD.Text, DTMovAlmacenH.Text, "", txtMovAlmacen.Text)

            ' This option asks before deleting, with No as the default button. Answering No skips
            ' this section and goes on with the later ones, and the function can still return
            ' True.
            If MsgBox("¡ATENCION! La eliminación de movimientos de almacén alterará de manera IRREVERSIBLE el stock de los artículos implicados, " & vbLf & "¿Está seguro de que desea continuar?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, "AVISO") = MsgBoxResult.Yes Then
                If Not EliminarRegistros("Eliminando Movimientos de almacén...", "MovimientosAlmacen", "Posicion", sWHERE, "", "", "") Then Return False
            End If

        End If

        '****************Movimientos a Clientes/Proveedores/Bancos
        'movimientos clientes
        If ckMovClientes.Checked Then
            ' After grouping, the filter is narrowed to rows whose Justificante does not start
            ' with "Agru", so those rows survive the delete. The explicit IS NULL test is needed
            ' because NOT LIKE on a NULL gives unknown, which would otherwise exclude rows with no
            ' Justificante from the delete.
            sWHERE = ObtenerWhere("MovimientosCliente", DTMovClientesD.Text, DTMovClientesH.Text, "", txtMovCliente.Text)
            If Not AgruparMovimientosCliente("Agrupando movimientos cliente...", sWHERE) Then Return False
            ' An empty filter gets no leading AND, so the Justificante condition then stands
            ' alone.
            If sWHERE.Length > 0 Then sWHERE = sWHERE & " AND "
            sWHERE = sWHERE & " (Justificante NOT LIKE 'Agru%' OR Justificante is null)"
            If Not EliminarRegistros("Eliminando Movimientos de cliente...", "MovimientosCliente", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        'movimientos proveedor
        If ckMovProveedores.Checked Then
            sWHERE = ObtenerWhere("MovimientosProveedor", DTMovProveedoresD.Text, DTMovProveedoresH.Text, "", txtMovProveedor.Text)
            If Not AgruparMovimientosProveedor("Agrupando movimientos proveedor...", sWHERE) Then Return False
            If sWHERE.Length > 0 Then sWHERE = sWHERE & " AND "
            sWHERE = sWHERE & " (Justificante NOT LIKE 'Agru%' OR Justificante is null) "
            If Not EliminarRegistros("Eliminando Movimientos de proveedor...", "MovimientosProveedor", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        'movimientos bancos
        If ckMovBancos.Checked Then
            sWHERE = ObtenerWhere("MovimientosBanco", DTMovBancosD.Text, DTMovBancosH.Text, "", txtMovBanco.Text)
            If Not AgruparMovimientosBanco("Agrupando movimientos banco...", sWHERE) Then Return False
            If sWHERE.Length > 0 Then sWHERE = sWHERE & " AND "
            sWHERE = sWHERE & " (Justificante NOT LIKE 'Agru%' OR Justificante is null)"
            If Not EliminarRegistros("Eliminando Movimientos de bancos...", "MovimientosBanco", "Posicion", sWHERE, "", "", "") Then Return False
        End If


        '****************Varios******************

        '*********************************************************************************************

        If ckVariosDiario.Checked Then
            ' For the cash journal, the store and till boxes take the places of the series and
            ' entity arguments of ObtenerWhere.
            sWHERE = ObtenerWhere("DiarioCaja", DTDiarioD.Text, DTDiarioH.Text, txtVariosTienda.Text, txtVariosCaja.Text)
            If Not EliminarRegistros("Eliminando diario de caja...", "DiarioCaja", "Posicion", sWHERE, "", "", "") Then Return False
        End If

        If ckVariosCC.Checked Then
            sWHERE = ObtenerWhere("TpvCintaDeControlCajas", CCDiarioD.Text, CCDiarioH.Text, txtVariosTiendaCC.Text, txtVariosCajaCC.Text)
            ' Control tapes are passed "Z" as their row column.
            If Not EliminarRegistros("Eliminando cintas de control...", "TpvCintaDeControlCajas", "Z", sWHERE, "", "", "") Then Return False
        End If
        '*********************************************************************************************

        If ckVariosArticulos.Checked Then
            ' A pending stop request leaves before any article work; the result stays True.
            If blnParar Then Exit Function

            ' The article filter refers to Articulos columns and is reused unchanged for every
            ' table below that joins Articulos.
            sWHERE = ObtenerWhereArticulos()
            If RBEliminar.Checked Then
                sMensaje = "El proceso de eliminación de artículos eliminará también los registros relacionados en la tabla Stocks, MovimientosAlmacen y Códigos de barras"
                sMensaje = sMensaje & vbLf & "¿Desea proceder de todos modos?"
                ' Answering No leaves the function without touching articles and with the result
                ' still True.
                If MsgBox(sMensaje, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Eliminando datos") = MsgBoxResult.No Then Exit Function

                '##### Movimientos almacen ####
                sInner = " INNER JOIN Articulos ON"
                sInner = sInner & " MovimientosAlmacen.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                ' With ckSinStock, the LEFT JOIN plus HAVING SUM(ISNULL(StockReal,0))=0 limits the
                ' delete to articles whose summed stock is zero. ISNULL makes an article with no
                ' Stocks rows count as zero. Stock rows of 5 and -5 qualify; a single row of 3
                ' does not.
                If ckSinStock.Checked Then
                    sInner = sInner & " LEFT JOIN Stocks ON Articulos.CodigoDeArticulo = Stocks.CodigoDeArticulo"
                    ' Posicion in the GROUP BY keeps one group per movement row, so the HAVING
                    ' sums the stock rows joined to that movement's article.
                    sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo, MovimientosAlmacen.Posicion "
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                If Not EliminarRegistros("Eliminando mov. de artículos...", "MovimientosAlmacen", "Posicion", sWHERE, sInner, sGroup, "") Then Return False

                sGroup = ""
                '##### Stocks ####
                sInner = " INNER JOIN Articulos ON"
                sInner = sInner & " Stocks.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                If ckSinStock.Checked Then
                    ' Stocks is the table being deleted, so no extra join is needed. Grouping by
                    ' Stocks.lUnico makes each stock row its own group, so the HAVING tests that
                    ' row's StockReal.
                    sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo,Stocks.lUnico "
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                If Not EliminarRegistros("Eliminando Stocks de artículos...", "Stocks", "lUnico", sWHERE, sInner, sGroup, "") Then Return False

                sGroup = ""
                '##### Codigos de barras #####
                sInner = " INNER JOIN Articulos ON"
                sInner = sInner & " CodigosDeBarras.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                If ckSinStock.Checked Then
                    sInner = sInner & " LEFT JOIN Stocks ON Articulos.CodigoDeArticulo = Stocks.CodigoDeArticulo"
                    sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo,CodigosDeBarras.lUnico"
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                If Not EliminarRegistros("Eliminando Codigo de barras...", "CodigosDeBarras", "lUnico", sWHERE, sInner, sGroup, "") Then Return False

                sGroup = ""
                '##### Escandallos #####
                sInner = " INNER JOIN Articulos ON"
                sInner = sInner & " Escandallos.ArticuloAlQueCompone=Articulos.CodigoDeArticulo "
                If ckSinStock.Checked Then
                    sInner = sInner & " LEFT JOIN Stocks ON Articulos.CodigoDeArticulo = Stocks.CodigoDeArticulo"
                    sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo,Escandallos.lUnico"
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                If Not EliminarRegistros("Eliminando escandallos...", "Escandallos", "lUnico", sWHERE, sInner, sGroup, "") Then Return False

                ' Articulos needs no INNER JOIN because the filter already names its columns; only
                ' the stock test adds a join.
                sInner = "" : sGroup = ""
                If ckSinStock.Checked Then
                    sInner = " LEFT JOIN Stocks ON Articulos.CodigoDeArticulo = Stocks.CodigoDeArticulo"
                    sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo"
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                If Not EliminarRegistros("Eliminando artículos...", "Articulos", "CodigoDeArticulo", sWHERE, sInner, sGroup, "") Then Return False

                sInner = "" : sGroup = ""
                If ckSinStock.Checked Then
                    sInner = " LEFT JOIN Stocks ON ArticulosModelo.CodigoDeArticulo = Stocks.Modelo"
                    sGroup = " GROUP BY Stocks.Modelo,ArticulosModelo.CodigoDeArticulo"
                    sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
                End If
                ' Models reuse the article filter with every "Articulos." prefix rewritten, so a
                ' condition on Articulos.X becomes one on ArticulosModelo.X. Their stock is
                ' matched through Stocks.Modelo rather than CodigoDeArticulo.
                If Not EliminarRegistros("Eliminando modelos...", "ArticulosModelo", "CodigoDeArticulo", Replace(sWHERE, "Articulos.", "ArticulosModelo."), sInner, sGroup, "") Then Return False

            ElseIf RBDescatalogar.Checked Then
                ' Instead of deleting, these options set the named flag column to 1. Failure is
                ' known only through blnErrorMarcando.
                MarcarArticulos("Descatalogado", sWHERE)
                If blnErrorMarcando Then Return False
            ElseIf RBObsoleto.Checked Then
                MarcarArticulos("Obsoleto", sWHERE)
                If blnErrorMarcando Then Return False
            End If
        End If

        ' Reached only when no step returned early; clears the busy state.
        blnProcesando = False
        blnParar = False

    End Function

    ''' <summary>
    ''' Sets column sCampo to 1 on Articulos and then on ArticulosModelo for rows still at 0 that
    ''' match sWHERE (and, with ckSinStock, have zero summed stock). It counts the candidates to
    ''' size the progress bar, then updates them in batches of 1000 until a batch changes nothing.
    ''' sCampo is inserted into the SQL as a column name.
    ''' </summary>
    Private Sub MarcarArticulos(ByVal sCampo As String, ByVal sWHERE As String)
        Dim RA As Long
        Dim Resto As Long
        Dim sInner As String
        Dim sGroup As String

        '***************Artículos / ArticulosModelo****************
        Dim cmd As SqlCommand
        Dim sSQL As String

        cmd = New SqlCommand
        ' Gives the Catch log line a defined statement text even when the failure happens before
        ' any SQL is built.
        sSQL = "" 'no debe dar error
        blnErrorMarcando = False

        Try
            Me.Cursor = Cursors.WaitCursor
            ' 10*60 gives a 600-second timeout, the same value used for the warehouse batches.
            cmd.Connection = MiConexion : cmd.CommandTimeout = 10 * 60
            lbPB.Text = "Actualizando artículos..." : System.Windows.Forms.Application.DoEvents()
            ' Leaving on a stop request keeps blnErrorMarcando False, so the caller treats a stop
            ' as success.
            If blnParar Then Exit Sub
            PB.Minimum = 0 : PB.Value = 0

            'marcamos artículos 
            sInner = "" : sGroup = ""
            If ckSinStock.Checked Then
                sInner = " LEFT JOIN Stocks ON Articulos.CodigoDeArticulo = Stocks.CodigoDeArticulo"
                sGroup = " GROUP BY Stocks.CodigoDeArticulo,Articulos.CodigoDeArticulo"
                sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
            End If

            ' The candidate subquery is wrapped in IN so its GROUP BY/HAVING can apply while the
            ' outer query still returns one count of unmarked articles.
            sSQL = "SELECT Count(*) As Registros FROM Articulos "
            sSQL = sSQL & " WHERE Articulos.CodigoDeArticulo IN (SELECT Articulos.CodigoDeArticulo FROM Articulos"
            sSQL = sSQL & sInner
            sSQL = sSQL & " WHERE " & sCampo & " = 0"
            sSQL = sSQL & IIf(sWHERE.Length > 0, " AND " & sWHERE, "")
            sSQL = sSQL & sGroup
            sSQL = sSQL & ")"

            cmd.CommandText = sSQL
            RA = cmd.ExecuteScalar()

            ' One bar step per 1000-row batch: RA=2500 gives Int(2.5)=2. Fewer than 1000 rows give
            ' 0, which the next line raises to 1 so a step can still show.
            PB.Maximum = Int(IIf(RA < 0, 0, RA) / 1000)
            If PB.Maximum = 0 Then PB.Maximum = 1
            Resto = 1

            ' Each UPDATE marks up to 1000 rows still at 0. Marked rows then fail the "=0" test,
            ' so the next pass picks new ones without an offset. For 2500 rows the passes update
            ' 1000, 1000, 500 and then 0, which ends the loop.
            Do While Resto > 0
                sSQL = "UPDATE Articulos SET Articulos." & sCampo & " = 1 WHERE Articulos.CodigoDeArticulo IN "
                sSQL = sSQL & " (SELECT TOP 1000 Articulos.CodigoDeArticulo FROM Articulos "
                sSQL = sSQL & sInner
                sSQL = sSQL & " WHERE Articulos." & sCampo & "=0"
                sSQL = sSQL & IIf(sWHERE.Length > 0, " AND " & sWHERE, "")
                sSQL = sSQL & sGroup
                sSQL = sSQL & ")"

                cmd.CommandText = sSQL
                Resto = cmd.ExecuteNonQuery()
                ' Keeps Value within Maximum; extra batches, such as the third and fourth passes
                ' for 2500 rows, leave the bar full instead of raising an out-of-range error.
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1
                System.Windows.Forms.Application.DoEvents()
                If blnParar Then Exit Sub
            Loop

            ' Logs RA, the count taken before the updates, not the sum of the rows each batch
            ' updated.
            EscribirEnLog("Actualizados correctamente " & RA & " de ARTICULOS")

            'marcamos modelos
            sInner = "" : sGroup = ""
            If ckSinStock.Checked Then
                sInner = " LEFT JOIN Stocks ON ArticulosModelo.CodigoDeArticulo = Stocks.Modelo"
                sGroup = " GROUP BY Stocks.Modelo,ArticulosModelo.CodigoDeArticulo"
                sGroup = sGroup & " HAVING(SUM(ISNULL(Stocks.StockReal, 0)) = 0)"
            End If

            sSQL = "SELECT Count(*) As Registros FROM ArticulosModelo "
            sSQL = sSQL & " WHERE ArticulosModelo.CodigoDeArticulo IN (SELECT ArticulosModelo.CodigoDeArticulo FROM ArticulosModelo"
            sSQL = sSQL & sInner
            sSQL = sSQL & " WHERE " & sCampo & " = 0"
            ' The model count rewrites the "Articulos." prefixes the same way as the delete path,
            ' without changing sWHERE itself.
            sSQL = sSQL & IIf(sWHERE.Length > 0, " AND " & Replace(sWHERE, "Articulos.", "ArticulosModelo."), "")
            sSQL = sSQL & sGroup
            sSQL = sSQL & ")"

            cmd.CommandText = sSQL
            RA = cmd.ExecuteScalar()

            PB.Maximum = Int(IIf(RA < 0, 0, RA) / 1000)
            If PB.Maximum = 0 Then PB.Maximum = 1
            Resto = 1

            Do While Resto > 0
                sSQL = "UPDATE ArticulosModelo SET ArticulosModelo." & sCampo & " = 1 WHERE ArticulosModelo.CodigoDeArticulo IN "
                sSQL = sSQL & " (SELECT TOP 1000 ArticulosModelo.CodigoDeArticulo FROM ArticulosModelo "
                sSQL = sSQL & sInner
                sSQL = sSQL & " WHERE ArticulosModelo." & sCampo & "=0"
                ' Here sWHERE itself is rewritten on every pass. Repeating the Replace is harmless
                ' because "ArticulosModelo." contains no "Articulos." text.
                If sWHERE.Length > 0 Then sWHERE = Replace(sWHERE, "Articulos.", "ArticulosModelo.") : sSQL = sSQL & " AND " & sWHERE  'ArticulosModelo
                sSQL = sSQL & sGroup
                sSQL = sSQL & ")"

                cmd.CommandText = sSQL
                Resto = cmd.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1
                System.Windows.Forms.Application.DoEvents()
                If blnParar Then Exit Sub
            Loop

            EscribirEnLog("Actualizados correctamente " & RA & " de ARTICULOS MODELO")

        Catch ex As Exception
            ' Any failure in either table's count or update lands here. The flag tells the caller
            ' to return False, and the statement being run is logged with the error.
            blnErrorMarcando = True
            EscribirEnLog("Error actualizando artículos " & sSQL & ": " & ex.Message)

        End Try

    End Sub

#End Region

End Class
