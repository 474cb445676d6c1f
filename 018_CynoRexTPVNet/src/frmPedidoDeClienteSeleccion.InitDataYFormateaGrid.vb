' Loads customer orders and their lines into a master-detail grid, then sets up how both levels
' look. InitData builds two SQL queries that share one filter, one for headers and one for lines.
' The filter depends on the kind of order the form handles (shop orders, central PCC orders or PRT
' replenishment orders), on the reservation option and on bVerFinalizados. Each query goes to the
' web service when the store is set to work online for that kind, and falls back to the local
' database on error; the result sets the connection label and the shared blnDesactivadosWS flag.
' The two tables are related on Serie, Numero and Año and bound to GC, and FormateaGrid then
' captions, formats and hides columns by the names those queries return.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports CynoRex.TPV.Net.DAL
Imports CynoRex.TPV.Net.Entidades
Imports CynoRex.TPV.Net.Parametros

Partial Public Class frmPedidoDeClienteSeleccion
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Funciones para obtner y formatear los datos de la pantalla"
    ''' <summary>
    ''' Runs the header and lines queries, relates the two tables and binds them to GC, then updates
    ''' the service status label. It is run again after an order is generated from the actions form,
    ''' so it must rebuild the whole binding on its own each time.
    ''' </summary>
    Private Sub InitData()
        Dim ds As New DataSet
        Dim dtt1, dtt2 As DataTable
        Dim dtv As DataView
        Dim dtvm As DataViewManager
        ' VB array bounds are upper indexes, so (2) gives elements 0 to 2: one for each key
        ' column.
        Dim ParentCol(2), ChildCol(2) As DataColumn

        ' Ends True only when the service call for the lines succeeded and the relation could be
        ' added; the label below reads it.
        Dim bRetorno As Boolean = False

        ' Codigo is built as Serie-Numero/two-digit year, e.g. Serie "A", Numero 125, Año 2019
        ' gives "A-125/19". Translated texts have their quotes doubled so they stay inside the SQL
        ' literal. A Situacion code not listed in the CASE gives NULL, and RM, RR and R all show
        ' the same text.
        Dim Sql As String = "SELECT (PedidosClientes.Serie + '-' + CAST(PedidosClientes.Numero AS nvarchar(50)) + '/' + " & _
                             "SUBSTRING(CAST(PedidosClientes.Año AS nvarchar(4)), 3, 2)) AS Codigo," & _
                             "Serie,Año,Numero,FechaDocumento,FechaEntrega,PedidosClientes.Nombre as Nombre,Total,EntregaACuenta,PedidosClientes.Observaciones as Observaciones,CodigoDeCliente," & _
                             "Vendedor,FormaDePago," & _
                                     " (CASE WHEN Situacion IS NULL OR Situacion='P' OR Situacion='' THEN '" & Aplicacion.CadenaTraducida("Generico", "Pendiente", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='SP' THEN '" & Aplicacion.CadenaTraducida("Generico", "Parcial", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='CO' THEN 'Ok' " & _
                                     " WHEN Situacion='RE' THEN '" & Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='AU' THEN '" & Aplicacion.CadenaTraducida("Generico", "Pedido", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='RM' THEN '" & Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "RetenidoRiesgo", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='RR' THEN '" & Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "RetenidoRiesgo", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='R' THEN '" & Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "RetenidoRiesgo", False).Replace("'", "''") & "' " & _
                                     " WHEN Situacion='F' THEN '" & Aplicacion.CadenaTraducida("Generico", "Finalizados", False).Replace("'", "''") & "' " & _
                                     " END) AS Situacion, (CAST(PedidosClientes.Modista as nvarchar(50)) + ' - ' + Modistas.Nombre) as Modista "

        ' The outer join keeps orders with no matching Modistas row; for those the Modista text is
        ' NULL, because under SQL Server's default setting a concatenation with NULL yields NULL.
        Sql &= " FROM PedidosClientes LEFT OUTER JOIN Modistas ON PedidosClientes.Modista=Modistas.Posicion "
        ' With neither flag set, the query picks the shop's own orders by SuPedido containing "EC"
        ' plus the store number. With either flag set, it picks PCC or PRT orders by type and
        ' store, or by SuPedido.
        If PedidoClienteCentral = False AndAlso PedidoReposicionTienda = False Then
            Sql &= " WHERE SuPedido like '%{0}%' AND  (Estado IS NULL OR Estado='')"
            ' String.Format runs over the whole statement built so far, so no text appended before
            ' it may contain braces. Store 12 gives the pattern '%EC12%'.
            Sql = String.Format(Sql, "EC" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))

            ' With reservations on, the list holds either reservations only or everything but
            ' reservations, and bVerFinalizados adds or removes finished orders. EsReserva True
            ' with bVerFinalizados True gives " AND (Situacion='RE' OR Situacion='F')"; EsReserva
            ' False with bVerFinalizados False gives " AND (Situacion<>'RE' AND Situacion<>'F')".
            If Parametros.General.Configuracion.blnActivarReservas = True Then
                If EsReserva = True Then
                    Sql &= " AND (Situacion='RE'"
                    If bVerFinalizados = True Then
                        Sql &= " OR Situacion='F'"
                    End If
                Else
                    Sql &= " AND (Situacion<>'RE'"
                    If bVerFinalizados = False Then
                        Sql &= " AND Situacion<>'F'"
                    End If
                End If
                ' Closes the parenthesis opened in either branch, so the OR stays inside it and
                ' cannot bypass the SuPedido and Estado conditions.
                Sql &= ")"

            Else
                If bVerFinalizados = False Then
                    Sql &= " AND Situacion<>'F'"
                End If
            End If
        Else
            ' {0} is the order type, {1} the store number and {2} the type followed by the store
            ' number, e.g. "PCC" and 12 give 'PCC' / 12 / '%PCC12%'.
            Sql &= " WHERE ((TipoPedidoTienda='{0}' AND PedidosClientes.Tienda={1}) OR (SuPedido like '%{2}%')) AND  (Estado IS NULL OR Estado='') "
            If bVerFinalizados = False Then
                Sql &= " AND (Situacion <> 'F')"
            End If
            If PedidoClienteCentral = True Then
                Sql = String.Format(Sql, "PCC", Venta.Cabecera.Rows(0)("NumeroDeTienda"), "PCC" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))
            Else
                Sql = String.Format(Sql, "PRT", Venta.Cabecera.Rows(0)("NumeroDeTienda"), "PRT" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))
            End If
        End If
        ' Newest orders come first: higher year, then higher number within the year.
        Sql &= " ORDER BY Año DESC,Numero DESC"

        ' The service is used only when blnUtilizarWS is on and the store row's flag for this kind
        ' of order is set: OnlinePedidosCliente for central, OnlinePedidosClientePRT for
        ' replenishment, OnlineEncargos for shop orders. The same test is repeated for the lines
        ' query and for the label, so any change must be made in all three.
        If (PedidoClienteCentral And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) OrElse (Not PedidoClienteCentral And Not PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) OrElse (PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then
            Try
                ' Copy detaches the table from the service's DataSet, which is needed because a
                ' DataTable can belong to only one DataSet and it is added to ds below.
                dtt1 = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, Sql).Tables(0).Copy
                ' Only the header table is adjusted, since the lines query returns no date
                ' columns.
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt1)
                bRetorno = True
            Catch ex As Exception
                bRetorno = False
                ' Any service error, including one from the time zone adjustment, reruns the same
                ' SQL on the local database and leaves the label showing the service as down.
                dtt1 = VGSQL.ExecuteSQL2DT(Sql, False, True)
            End Try
        Else
            dtt1 = VGSQL.ExecuteSQL2DT(Sql, False, True)
        End If

        ' Null quantities, discount and pending amount come back as 0, so the detail grid shows
        ' numbers. The join back to PedidosClientes is needed because the WHERE below filters on
        ' header columns.
        Sql = "SELECT CodigoDeArticulo, Descripcion,CASE WHEN Cantidad IS NULL THEN 0 ELSE Cantidad END as Cantidad,CASE WHEN CantidadServida IS NULL THEN 0 ELSE CantidadServida END as CantidadServida," & _
               "CASE WHEN CantidadPteServir IS NULL THEN 0 ELSE CantidadPteServir END as CantidadPteServir,"
        Sql &= " CASE WHEN CantidadReservada IS NULL THEN 0 ELSE CantidadReservada END as CantidadReservada,"
        Sql &= " CASE WHEN PorDescuento IS NULL THEN 0 ELSE PorDescuento END as PorDescuento,PrecioVenta,Importe,"
        Sql &= " CASE WHEN ImportePte IS NULL THEN 0 ELSE ImportePte END as ImportePte," & _
            "DetallePedidosCliente.Serie as Serie,DetallePedidosCliente.Año as Año,DetallePedidosCliente.Numero as Numero,DetallePedidosCliente.PorIva as PorIva,"
        Sql &= " Almacen "
        Sql &= " FROM DetallePedidosCliente"
        Sql &= " INNER JOIN PedidosClientes ON DetallePedidosCliente.Numero=PedidosClientes.Numero AND"
        Sql &= " DetallePedidosCliente.Año=PedidosClientes.Año AND DetallePedidosCliente.Serie=PedidosClientes.Serie "

        ' This filter must match the header query's. If a line's order is missing from the header
        ' table, adding the relation below fails and no lines are shown at all.
        If PedidoClienteCentral = False AndAlso PedidoReposicionTienda = False Then
            Sql &= " WHERE PedidosClientes.SuPedido like '%{0}%' AND  (Estado IS NULL OR Estado='')"
            Sql = String.Format(Sql, "EC" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))

            If Parametros.General.Configuracion.blnActivarReservas = True Then
                If EsReserva = True Then
                    Sql &= " AND (Situacion='RE'"
                    If bVerFinalizados = True Then
                        Sql &= " OR Situacion='F'"
                    End If
                Else
                    Sql &= " AND (Situacion<>'RE'"
                    If bVerFinalizados = False Then
                        Sql &= " AND Situacion<>'F'"
                    End If
                End If
                Sql &= ")"

            Else
                If bVerFinalizados = False Then
                    Sql &= " AND Situacion<>'F'"
                End If
            End If
        Else
            Sql &= " WHERE ((PedidosClientes.TipoPedidoTienda='{0}' AND PedidosClientes.Tienda={1}) OR PedidosClientes.SuPedido like '%{2}%') AND  (Estado IS NULL OR Estado='') "
            If bVerFinalizados = False Then
                Sql &= " AND (Situacion <> 'F')"
            End If
            If PedidoClienteCentral = True Then
                Sql = String.Format(Sql, "PCC", Venta.Cabecera.Rows(0)("NumeroDeTienda"), "PCC" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))
            Else
                Sql = String.Format(Sql, "PRT", Venta.Cabecera.Rows(0)("NumeroDeTienda"), "PRT" & Venta.Cabecera.Rows(0)("NumeroDeTienda"))
            End If
        End If

        If (PedidoClienteCentral And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) OrElse (Not PedidoClienteCentral And Not PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) OrElse (PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then
            Try
                dtt2 = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, Sql).Tables(0).Copy
                ' This replaces the header query's result, so the status label follows the lines
                ' query and the relation, not the headers.
                bRetorno = True
            Catch ex As Exception
                bRetorno = False
                ' Falls back to the local database exactly as for the headers; this failure alone
                ' is enough to show the service as down.
                dtt2 = VGSQL.ExecuteSQL2DT(Sql, False, True)
            End Try
        Else
            dtt2 = VGSQL.ExecuteSQL2DT(Sql, False, True)
        End If

        ' The relation and the view manager below find the tables by these names.
        dtt1.TableName = "PedidosClientes"
        dtt2.TableName = "DetallePedidosCliente"
        ds.Tables.Add(dtt1)
        ds.Tables.Add(dtt2)

        ' The three key columns must be in the same order in both arrays, because the relation
        ' pairs them by position.
        ParentCol(0) = ds.Tables("PedidosClientes").Columns("Serie")
        ParentCol(1) = ds.Tables("PedidosClientes").Columns("Numero")
        ParentCol(2) = ds.Tables("PedidosClientes").Columns("Año")
        ChildCol(0) = ds.Tables("DetallePedidosCliente").Columns("Serie")
        ChildCol(1) = ds.Tables("DetallePedidosCliente").Columns("Numero")
        ChildCol(2) = ds.Tables("DetallePedidosCliente").Columns("Año")

        Try
            ' Creating the relation also creates a foreign key constraint on the existing rows. If
            ' that fails, the orders still show but without their lines, and the label is set to
            ' the offline state.
            ds.Relations.Add("Detalles", ParentCol, ChildCol)
        Catch ex As Exception
            bRetorno = False
        End Try

        ' A view from a DataViewManager keeps the DataSet relations, which the grid needs to show
        ' each order's lines beneath it.
        dtvm = New DataViewManager(ds)
        dtv = dtvm.CreateDataView(ds.Tables("PedidosClientes"))

        ' Assigning a new view replaces any earlier binding, which is why InitData can be called
        ' again to refresh the list.
        GC.DataSource = dtv


        ' Same online test as for the queries, so the label reports only on the service used for
        ' this kind of order.
        If (PedidoClienteCentral And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) OrElse (Not PedidoClienteCentral And Not PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) OrElse (PedidoReposicionTienda And Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then
            If bRetorno Then
                lbWS.ForeColor = Color.ForestGreen
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                ' This global flag records the outcome for later screens.
                Aplicacion.blnDesactivadosWS = False
            Else
                lbWS.ForeColor = Color.Red
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                Aplicacion.blnDesactivadosWS = True
            End If
        Else
            ' When the service is not used, the label turns red only if an earlier call marked the
            ' service as down and this order type is set to work online. Otherwise it is left as
            ' it is.
            If Aplicacion.blnDesactivadosWS Then
                If (Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente") AndAlso PedidoClienteCentral) OrElse (Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT") AndAlso PedidoReposicionTienda) OrElse (Aplicacion.dttTienda.Rows(0)("OnlineEncargos") AndAlso Not PedidoClienteCentral AndAlso Not PedidoReposicionTienda) Then
                    lbWS.ForeColor = Color.Red
                    lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This relies on the column names returned by the queries in InitData, so it must run after
    ''' InitData has bound the grid.
    ''' </summary>
    Private Sub FormateaGrid()
        ' Shows the filter row above the header columns; values typed into it filter the bound
        ' view.
        With GCabecera
            .OptionsView.ShowAutoFilterRow = True
        End With

        'Configuramos las columnas del Grid
        GCabecera.Columns("Codigo").Caption = Aplicacion.CadenaTraducida(Me.Name, "Pedido", False)
        GCabecera.Columns("FechaDocumento").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_FechaDoc", False)
        GCabecera.Columns("FechaEntrega").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_FechaEntrega", False)
        GCabecera.Columns("Nombre").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Nombre", False)
        GCabecera.Columns("EntregaACuenta").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_EntregaACuenta", False)
        GCabecera.Columns("Total").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Total", False)
        GCabecera.Columns("Situacion").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Situacion", False)
        GCabecera.Columns("Observaciones").Caption = Aplicacion.CadenaTraducida("Generico", "Observaciones", False)
        GCabecera.Columns("EntregaACuenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' The format string is "n" plus the company's decimal count, e.g. DecimalesImporte 2 gives
        ' "n2", which shows 1,234.50.
        GCabecera.Columns("EntregaACuenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        ' Both date columns use the application's single display format.
        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        GCabecera.Columns("FechaEntrega").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        GCabecera.Columns("FechaEntrega").DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        GCabecera.Columns("Total").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GCabecera.Columns("Total").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
        GCabecera.Columns("Pendiente").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GCabecera.Columns("Pendiente").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

        'Configuramos las columnas del Grid
        GDetalles.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Articulo", False)
        GDetalles.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Descripcion", False)
        GDetalles.Columns("Cantidad").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Cantidad", False)
        GDetalles.Columns("CantidadServida").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_CantidadServida", False)
        GDetalles.Columns("CantidadPteServir").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_CantidadPteServir", False)
        GDetalles.Columns("CantidadReservada").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False)
        GDetalles.Columns("PorDescuento").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Dto", False)
        GDetalles.Columns("PrecioVenta").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Precio", False)
        GDetalles.Columns("Importe").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Importe", False)
        GDetalles.Columns("Almacen").Caption = Aplicacion.CadenaTraducida("Generico", "Almacen", False)
        GDetalles.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GDetalles.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' Unit prices use the price decimals, which can differ from the amount decimals, e.g.
        ' DecimalesPrecio 3 gives "n3" and 1.2346 shows as 1.235.
        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
        GDetalles.Columns("PorDescuento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' The discount percentage uses the price decimals, not the amount decimals.
        GDetalles.Columns("PorDescuento").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")

        'Ocultar columnas para un pedido de reposicion por tienda
        GCabecera.Columns("FechaEntrega").Visible = Not PedidoReposicionTienda
        GCabecera.Columns("EntregaACuenta").Visible = Not PedidoReposicionTienda

        ' The sector comparison ignores case; the Modista column is shown only for sector "CONF".
        If Parametros.General.Configuracion.strSector.ToUpper <> "CONF" Then
            GCabecera.Columns("Modista").Visible = False
        End If

        ' The header font is used for both the captions and the rows of the header view; the lines
        ' view gets its own font, for its rows only.
        TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Header, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GDetalles, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteLineas)

        ' When this option is off, text columns filter by "contains"; otherwise they keep the
        ' grid's default auto-filter condition.
        If Parametros.Clientes.Formulario.blnCondicionLike = False Then
            ' Contains lets a partial code or name typed in the filter row match anywhere in the
            ' text, e.g. "125" finds "A-125/19".
            GCabecera.Columns("Codigo").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Nombre").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Observaciones").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        End If


    End Sub
#End Region


End Class
