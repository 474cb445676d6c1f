' Loads a sale into the sales form and refreshes the form around it. There are loaders for a
' budget ("PP"), a customer order, transfer-note lines ("AT") and a table number, plus one that
' rebuilds the lines from the copy kept before promotions. Each loader detaches the form's
' handlers from the current Aplicacion.Venta and creates a new Venta. It then re-attaches the same
' handlers under the same configuration tests, rebinds the grid to Venta.Lineas and refreshes
' totals and labels. CargaLineasAlbaranTraspaso goes through CargaMesa to claim a table first, and
' CargaMesa undoes the logo and picking-button changes that CargaPedidoCliente makes.
Imports TelviZa.Win
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.Win.CommonDialogs
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports Microsoft.PointOfService
Imports System.Runtime.InteropServices
Imports System.Data.Common
Imports TelviZa.TPV.General
Imports SINLibreria.Varios
Imports TelviZa.Win.TicketOutput
Imports DevExpress.Utils.Menu
Imports CynoRex.Win.SearchControls
Imports TelviZa.Win.SearchEngine
Imports DevExpress.Utils.Win
Imports TelviZa.Win.TicketFormatDocument
Imports TelviZa.Win.CuadroMando
Imports LocalData = CynoRex.TPV.Net.datos.HelperBD

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Carga"
    ''' <summary>
    ''' Puts the sale's lines back to their state before promotions were applied. It deletes the
    ''' parked lines stored for this store, table, till and section, then reinserts every row of
    ''' Venta.LineasAntesPromociones through InsertaLinea. Any exception is logged through
    ''' GuardarError rather than raised, so a failure partway can leave the grid with fewer lines
    ''' than the saved copy.
    ''' </summary>
    Private Sub CargarVentaSinPromociones()
        Try

            ' Only SeccionId is quoted as text; the other three values are placed into the
            ' statement as they are and must be numeric.
            Dim SQL As String = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2}  AND SeccionId='{3}'"

            SQL = String.Format(SQL, _
                                Venta.Cabecera.Rows(0)("NumeroDeTienda"), _
                                Venta.Cabecera.Rows(0)("Mesa"), _
                                Venta.Cabecera.Rows(0)("NumeroDeCaja"), _
                                Convert.ToString(Venta.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))

            VGSQL.ExecuteSQL(SQL, False, True)


            ' The current lines are emptied before reinsertion; without this every saved line
            ' would appear twice.
            Venta.Lineas.Rows.Clear()

            For i = 0 To Venta.LineasAntesPromociones.Rows.Count - 1
                ' A null Observaciones is written back into the saved row as an empty string
                ' before it is passed on, so InsertaLinea receives text.
                If Venta.LineasAntesPromociones.Rows(i)("Observaciones") Is DBNull.Value Then Venta.LineasAntesPromociones.Rows(i)("Observaciones") = ""

                Aplicacion.Venta.InsertaLinea(Venta.LineasAntesPromociones.Rows(i)("CodigoDeArticulo"), _
                                    Venta.LineasAntesPromociones.Rows(i)("Descripcion"), _
                                    Venta.LineasAntesPromociones.Rows(i)("PrecioVenta"), _
                                    Venta.LineasAntesPromociones.Rows(i)("PorDescuento"), _
                                    Venta.LineasAntesPromociones.Rows(i)("CantidadFacturada"), _
                                    Venta.LineasAntesPromociones.Rows(i)("Contador"), "", _
                                    Venta.LineasAntesPromociones.Rows(i)("Observaciones"), True, False, -1)

            Next i
            ' Rebinding after the loop makes the grid show the rebuilt table, and CalculaTotales
            ' then recomputes totals from it.
            Grid.DataSource = Venta.Lineas

            GridView.FocusedRowHandle = 0
            Call CalculaTotales()
            With GridView
                .MoveFirst()
                .MoveLast()
                .MoveNext()
            End With

        Catch ex As Exception
            GuardarError("Error CargandoVentaSinPromociones: " & ex.Message, ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the current sale with one built from budget lines, marked with origin type "PP".
    ''' The salesperson of the sale being replaced is kept in iVendedorActual and applied to the new
    ''' sale if it differs. sPresupuesto is passed on to ActualizaLiteralesCobrar, and CargaMesa
    ''' later passes the same origin number when the table is reloaded.
    ''' </summary>
    Private Sub CargaPresupuesto(ByVal LineasPresupuesto As DataTable, ByVal sPresupuesto As String, ByVal Mesa As Integer)
        If Not Aplicacion.Venta Is Nothing Then
            ' The old sale is released first; the handler removal below still targets that same
            ' object because Aplicacion.Venta is not replaced until later.
            Aplicacion.Venta.Libera()
        End If
        If Venta.Vendedor IsNot Nothing Then
            If Venta.Vendedor.Rows.Count > 0 Then
                ' iVendedorActual is only overwritten when a salesperson row exists; otherwise it
                ' keeps whatever value it already had.
                iVendedorActual = Venta.Vendedor.Rows(0)("Vendedor")
            End If
        End If
        ' The grid is unbound before the sale is replaced so it no longer points at the outgoing
        ' sale's lines.
        Grid.DataSource = Nothing

        ' Handlers are removed under the same conditions used to add them, so the outgoing sale
        ' can no longer call into the form. The empty Catch absorbs the exception raised when
        ' there is no current sale to detach from.
        Try
            RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
            RemoveHandler Aplicacion.Venta.CambioEnTotales, AddressOf CalculaTotales
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
                RemoveHandler Aplicacion.Venta.CambioPosicionFila, AddressOf IrAPosicionFila
            End If

            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
                RemoveHandler Aplicacion.Venta.MuestraArticuloVisor, AddressOf MostrarArticuloEnVisor
            End If
        Catch ex As Exception
        End Try

        ' From here the new sale raises errors, total changes, row moves and article-photo
        ' requests into this form.
        Aplicacion.Venta = New Venta(LineasPresupuesto, sPresupuesto, Mesa, "PP")

        AddHandler Aplicacion.Venta.VentaError, New Venta.VentaErrorEventHandler(AddressOf ErrorVenta)

        AddHandler Aplicacion.Venta.CambioEnTotales, New Venta.CambioEnTotalesEventHandler(AddressOf CalculaTotales)
        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then AddHandler Aplicacion.Venta.MuestraArticuloVisor, New Venta.MuestraArticuloVisorEventHandler(AddressOf MostrarArticuloEnVisor)
        If Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            AddHandler Aplicacion.Venta.CambioPosicionFila, New Venta.CambioPosicionFilaEventHandler(AddressOf IrAPosicionFila)
        End If

        Grid.DataSource = Venta.Lineas
        GridView.FocusedRowHandle = 0
        ' The grid is focused on the first row and then moved to the last before labels and totals
        ' are refreshed. The later MoveFirst, MoveLast and MoveNext sequence repositions focus
        ' again after totals are computed.
        GridView.MoveLast()
        ActualizaLiteralesVenta()
        CalculaTotales()

        With GridView
            .MoveFirst()
            .MoveLast()
            .MoveNext()
        End With

        ' Example: the previous sale had salesperson 4 and the budget arrives with 7, so
        ' CambioDeVendedor(4) is called. This assumes the new sale has at least one Vendedor row.
        If iVendedorActual > 0 AndAlso Venta.Vendedor.Rows(0)("Vendedor") <> iVendedorActual Then
            Aplicacion.Venta.CambioDeVendedor(iVendedorActual)
        End If
        ActualizaLiteralesVendedor()
        ActualizaLiteralesCliente()
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)

        ActualizaLiteralesCobrar(sPresupuesto)

        ' The article bar is reset only when the family bar is visible and subfamily selection and
        ' subfamily initialisation are both enabled.
        If Parametros.PantallaPrincipal.Familias.blnBarraVisible AndAlso Parametros.General.Configuracion.blnSeleccionSubfamilia AndAlso Parametros.General.Configuracion.blnInicializarSubFamilia Then BarraArticulos1.Reinicializar()

    End Sub
    ''' <summary>
    ''' Replaces the current sale with a customer order on the given table. Unlike CargaPresupuesto,
    ''' it does not call Libera on the outgoing sale, and it keeps the previous salesperson only
    ''' when the order settings allow a salesperson change. It also swaps in an order logo when one
    ''' exists and, with picking active, chooses between the invoice and delivery-note buttons from
    ''' the customer's billing type.
    ''' </summary>
    Private Sub CargaPedidoCliente(ByVal Pedido As String, ByVal Mesa As Integer)
        If Venta.Vendedor IsNot Nothing Then
            If Venta.Vendedor.Rows.Count > 0 Then
                iVendedorActual = Venta.Vendedor.Rows(0)("Vendedor")
            End If
        End If
        Grid.DataSource = Nothing

        Try
            RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
            RemoveHandler Aplicacion.Venta.CambioEnTotales, AddressOf CalculaTotales
            If Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
                RemoveHandler Aplicacion.Venta.CambioPosicionFila, AddressOf IrAPosicionFila
            End If
            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
                RemoveHandler Aplicacion.Venta.MuestraArticuloVisor, AddressOf MostrarArticuloEnVisor
            End If
        Catch ex As Exception
        End Try

        Aplicacion.Venta = New Venta(Pedido, Mesa)
        AddHandler Aplicacion.Venta.VentaError, New Venta.VentaErrorEventHandler(AddressOf ErrorVenta)

        AddHandler Aplicacion.Venta.CambioEnTotales, New Venta.CambioEnTotalesEventHandler(AddressOf CalculaTotales)
        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then AddHandler Aplicacion.Venta.MuestraArticuloVisor, New Venta.MuestraArticuloVisorEventHandler(AddressOf MostrarArticuloEnVisor)
        If Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            AddHandler Aplicacion.Venta.CambioPosicionFila, New Venta.CambioPosicionFilaEventHandler(AddressOf IrAPosicionFila)
        End If

        Grid.DataSource = Venta.Lineas
        GridView.FocusedRowHandle = 0
        GridView.MoveLast()
        ActualizaLiteralesVenta()
        CalculaTotales()

        With GridView
            .MoveFirst()
            .MoveLast()
            .MoveNext()
        End With
        If Parametros.PedidoCliente.Configuracion.blnPermitirCambioVendedor AndAlso iVendedorActual > 0 Then
            If Venta.Vendedor.Rows(0)("Vendedor") <> iVendedorActual Then
                Aplicacion.Venta.CambioDeVendedor(iVendedorActual)
            End If
        End If
        ActualizaLiteralesVendedor()
        ActualizaLiteralesCliente()
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
        ' The status text comes from a configured format string, with the order number filling its
        ' {0} placeholder.
        StbDatosVenta.Caption = String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, Pedido)
        ActualizaLiteralesCobrar("")

        ' LOGOENCARGO.PNG is looked for in the application's startup folder, and only when the
        ' logo box is visible.
        If System.IO.File.Exists(Application.StartupPath & "\LOGOENCARGO.PNG") AndAlso PiLogo.Visible Then
            ' Only an image placed by an earlier swap is disposed; when bLogoCambiado is False the
            ' logo in use is left undisposed.
            Dim oLogoAnterior As Image = If(bLogoCambiado, PiLogo.Image, Nothing)
            ' The file image is copied into a new Bitmap and disposed at once, because an Image
            ' from FromFile keeps the file locked while it lives.
            Using oLogoFichero As Image = Image.FromFile(Application.StartupPath & "\LOGOENCARGO.PNG")
                PiLogo.Image = New Bitmap(oLogoFichero)
            End Using
            If oLogoAnterior IsNot Nothing Then oLogoAnterior.Dispose()
            ' bLogoCambiado tells CargaMesa to call RestaurarLogo when a table is loaded next.
            bLogoCambiado = True
            PiLogo.SizeMode = PictureBoxSizeMode.StretchImage
        End If

        If Parametros.PantallaPrincipal.Familias.blnBarraVisible AndAlso Parametros.General.Configuracion.blnSeleccionSubfamilia AndAlso Parametros.General.Configuracion.blnInicializarSubFamilia Then BarraArticulos1.Reinicializar()

        ' A null TipoFacturacion leaves both buttons as they were. Example: "D" enables Facturar
        ' and disables Albaran; any other value does the reverse.
        If Parametros.PedidoCliente.Configuracion.blnActivarPicking AndAlso Venta.Cliente.Rows(0)("TipoFacturacion") IsNot DBNull.Value Then
            If Venta.Cliente.Rows(0)("TipoFacturacion") <> "D" Then
                If Not oBotonFacturar Is Nothing Then oBotonFacturar.Habilitado(intLiteralAccionFacturar) = False
                If Not oBotonAlbaran Is Nothing Then oBotonAlbaran.Habilitado(intLiteralAccionAlbaran) = True
            Else
                If Not oBotonFacturar Is Nothing Then oBotonFacturar.Habilitado(intLiteralAccionFacturar) = True
                If Not oBotonAlbaran Is Nothing Then oBotonAlbaran.Habilitado(intLiteralAccionAlbaran) = False
            End If
            ' SetEstado is called again with the bar's current state so the new enabled flags take
            ' effect on the buttons.
            If Not oBotonFacturar Is Nothing Then oBotonFacturar.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
            If Not oBotonAlbaran Is Nothing Then oBotonAlbaran.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
        End If

    End Sub
    ''' <summary>
    ''' Loads transfer-note lines as a new sale with origin type "AT". It first asks Mesa.Selecciona
    ''' for a table and loads it through CargaMesa. It then detaches from and releases the sale that
    ''' CargaMesa created, and builds the transfer sale on that same table number.
    ''' </summary>
    Private Sub CargaLineasAlbaranTraspaso(ByVal LineasAlbaran As DataTable, ByVal sAlbaran As String)
        If Not Aplicacion.Venta Is Nothing Then
            Aplicacion.Venta.Libera()
        End If
        Grid.DataSource = Nothing


        Try
            RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
            RemoveHandler Aplicacion.Venta.CambioEnTotales, AddressOf CalculaTotales
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
                RemoveHandler Aplicacion.Venta.CambioPosicionFila, AddressOf IrAPosicionFila
            End If

            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
                RemoveHandler Aplicacion.Venta.MuestraArticuloVisor, AddressOf MostrarArticuloEnVisor
            End If
        Catch ex As Exception
        End Try

        'Buscamos la manera de obtener el numero de mesa (averiguamos cual es la primera libre)
        Dim Mesa As Integer = CynoRex.TPV.Net.Mesa.Selecciona
        ' CargaMesa creates a Venta for the table and attaches all handlers to it, so they have to
        ' be detached again before it is replaced.
        CargaMesa(Mesa)

        ' This second removal is not wrapped in Try, since CargaMesa has just set
        ' Aplicacion.Venta. Removing a handler that is not attached does nothing.
        RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
        RemoveHandler Aplicacion.Venta.CambioEnTotales, AddressOf CalculaTotales
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            RemoveHandler Aplicacion.Venta.CambioPosicionFila, AddressOf IrAPosicionFila
        End If
        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
            RemoveHandler Aplicacion.Venta.MuestraArticuloVisor, AddressOf MostrarArticuloEnVisor
        End If

        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(LineasAlbaran, sAlbaran, Mesa, "AT")

        AddHandler Aplicacion.Venta.VentaError, New Venta.VentaErrorEventHandler(AddressOf ErrorVenta)

        AddHandler Aplicacion.Venta.CambioEnTotales, New Venta.CambioEnTotalesEventHandler(AddressOf CalculaTotales)
        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then AddHandler Aplicacion.Venta.MuestraArticuloVisor, New Venta.MuestraArticuloVisorEventHandler(AddressOf MostrarArticuloEnVisor)

        If Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            AddHandler Aplicacion.Venta.CambioPosicionFila, New Venta.CambioPosicionFilaEventHandler(AddressOf IrAPosicionFila)
        End If

        Grid.DataSource = Venta.Lineas
        GridView.FocusedRowHandle = 0
        GridView.MoveLast()
        ActualizaLiteralesVenta()
        CalculaTotales()

        With GridView
            .MoveFirst()
            .MoveLast()
            .MoveNext()
        End With

        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
        ' The transfer-note number is passed on so that reloading the table later through
        ' CargaMesa shows the same collection label.
        ActualizaLiteralesCobrar(sAlbaran)
    End Sub
    ''' <summary>
    ''' Loads the sale stored for a table number and makes it the current sale. While it runs,
    ''' blnCargandoMesa is True, and it becomes False after the grid has been positioned. Detaching
    ''' from the previous sale is skipped when blnCargando is set. This method also restores the
    ''' default logo and re-enables both picking buttons, undoing what CargaPedidoCliente may have
    ''' changed.
    ''' </summary>
    Private Sub CargaMesa(ByVal Mesa As Integer)
        Grid.DataSource = Nothing
        blnCargandoMesa = True

        If Not blnCargando Then
            Try
                RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
                RemoveHandler Aplicacion.Venta.CambioEnTotales, AddressOf CalculaTotales
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
                    RemoveHandler Aplicacion.Venta.CambioPosicionFila, AddressOf IrAPosicionFila
                End If

                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
                    RemoveHandler Aplicacion.Venta.MuestraArticuloVisor, AddressOf MostrarArticuloEnVisor
                End If
                ' The scale handler is tied only to the first scale row whose NombreWin matches
                ' "DALBEBEX SCALE", ignoring case.
                If Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso _
                    Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin") IsNot DBNull.Value AndAlso _
                        Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper = "DALBEBEX SCALE" Then
                    ' Detaching the scale's DirectIOEvent handler before it is added again below
                    ' keeps one subscription per load; otherwise each table load would add another
                    ' call to Balanza_OnDirecIOEvent.
                    RemoveHandler DispositivosOPOS.Balanza.DirectIOEvent, AddressOf Balanza_OnDirecIOEvent
                End If


            Catch ex As Exception
            End Try
        End If

        Aplicacion.Venta = New Venta(Mesa)
        AddHandler Aplicacion.Venta.VentaError, New Venta.VentaErrorEventHandler(AddressOf ErrorVenta)

        AddHandler Aplicacion.Venta.CambioEnTotales, New Venta.CambioEnTotalesEventHandler(AddressOf CalculaTotales)
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            AddHandler Aplicacion.Venta.CambioPosicionFila, New Venta.CambioPosicionFilaEventHandler(AddressOf IrAPosicionFila)
        End If


        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
            AddHandler Aplicacion.Venta.MuestraArticuloVisor, New Venta.MuestraArticuloVisorEventHandler(AddressOf MostrarArticuloEnVisor)

        End If
        ' The scale handler is attached only when the first scale row matches the same NombreWin
        ' test used for removal above.
        If Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso _
            Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin") IsNot DBNull.Value AndAlso _
                Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper = "DALBEBEX SCALE" Then
            Try
                AddHandler DispositivosOPOS.Balanza.DirectIOEvent, AddressOf Balanza_OnDirecIOEvent
                DispositivosOPOS.Balanza.DirectIO(260, 1, DBNull.Value)
            Catch ex As Exception
                ' A failure in setting up the scale is reported to the user only when that scale
                ' row is marked Activo; otherwise it is ignored.
                If CBool(Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("Activo")) Then MsgBox("Error habilitando evento BALANZA DALBEBEX: " & ex.Message)
            End Try
        End If

        Grid.DataSource = Venta.Lineas
        GridView.FocusedRowHandle = 0
        GridView.MoveLast()
        ActualizaLiteralesVenta()
        CalculaTotales()

        With GridView
            .MoveFirst()
            .MoveLast()
            .MoveNext()
        End With
        blnCargandoMesa = False

        ActualizaLiteralesVendedor()
        ActualizaLiteralesCliente()
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
        ' Example: with TipoDeDocumento "TK" and number 125, the status shows the translated
        ' msg_Ticket text followed by 125; a type other than "TK" or "FC" clears it.
        Select Case Venta.Cabecera.Rows(0)("TipoDeDocumento")
            Case "TK"
                StbDatosVenta.Caption = CadenaTraducida(Me.Name, "msg_Ticket", False) & Venta.Cabecera.Rows(0)("NumeroDeDocumento")

            Case "FC"
                StbDatosVenta.Caption = CadenaTraducida(Me.Name, "msg_Factura", False) & Venta.Cabecera.Rows(0)("NumeroDeDocumento")
            Case Else
                StbDatosVenta.Caption = ""
        End Select
        ' The focused line's article is shown on the display only when that cell is not DBNull.
        If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") IsNot DBNull.Value Then
            MostrarArticuloEnVisor(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"))
        End If
        ' Sales that started as a budget ("PP") or a transfer note ("AT") keep their origin number
        ' in the collection label; any other origin gets an empty one.
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "AT" OrElse Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PP" Then
            ActualizaLiteralesCobrar(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"))
        Else
            ActualizaLiteralesCobrar("")
        End If

        'Actualizamos el logo
        If bLogoCambiado Then RestaurarLogo()

        If Parametros.PantallaPrincipal.Familias.blnBarraVisible AndAlso Parametros.General.Configuracion.blnSeleccionSubfamilia AndAlso Parametros.General.Configuracion.blnInicializarSubFamilia Then BarraArticulos1.Reinicializar()

        'Si esta activado el picking, activamos los botones de facturar y albarán
        If Parametros.PedidoCliente.Configuracion.blnActivarPicking Then
            ' Both buttons are enabled here regardless of the customer, which reverses a
            ' billing-type choice made by CargaPedidoCliente.
            If Not oBotonFacturar Is Nothing Then oBotonFacturar.Habilitado(intLiteralAccionFacturar) = True
            If Not oBotonAlbaran Is Nothing Then oBotonAlbaran.Habilitado(intLiteralAccionAlbaran) = True
            If Not oBotonFacturar Is Nothing Then oBotonFacturar.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
            If Not oBotonAlbaran Is Nothing Then oBotonAlbaran.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))

        End If

    End Sub
#Region "Grid"
    ''' <summary>
    ''' Handles the sale's CambioPosicionFila event, which is subscribed only when touch mode, the
    ''' family bar or the frequent-articles bar is on. It moves focus to the line with the given
    ''' Contador and updates the customer display.
    ''' </summary>
    Private Sub IrAPosicionFila(ByVal Contador As Integer, Optional ByVal MostrarEnVisor As Boolean = True)
        ' Focus only ever moves forward, and only in touch mode with a valid focused row. Example:
        ' focused Contador 3 and event Contador 5 moves focus to 5; event Contador 2 leaves it on
        ' 3.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso GridView.FocusedRowHandle > -1 Then
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "Contador") < Contador Then
                TelviZa.Win.Helpers.Grid.SetRowByValue(GridView, "Contador", Contador)
            End If
        End If

        ' The display message needs a configured visor whose first row is Activo, and the caller
        ' must not have passed MostrarEnVisor False.
        If Parametros.VisorCliente.Configuracion.dttVisor IsNot Nothing AndAlso Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count > 0 AndAlso CBool(Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo")) AndAlso MostrarEnVisor Then
            MensajeVisorCliente("D")
        End If

        ' With an active Dalbebex scale, the message is sent even when MostrarEnVisor is False. If
        ' the display condition above also holds, it is sent twice.
        If Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin") IsNot DBNull.Value AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper = "DALBEBEX SCALE" AndAlso CBool(Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("Activo")) Then
            MensajeVisorCliente("D")
        End If

    End Sub
#End Region

#End Region


End Class
