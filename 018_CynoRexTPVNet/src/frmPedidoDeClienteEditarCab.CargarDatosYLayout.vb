' Fills the order-header edit form: the total, paid-on-account and pending labels, the customer
' and seller buttons, the status radio group, the delivery date, time and notes, the document
' series and, in the "CONF" sector, a seamstress list. Amounts come from the order's receipts,
' through a web service or the local database, and are formatted with the company's
' "DecimalesImporte". CargaGrid fills the payment-method grid, and ActualizaImportes writes one
' row's amounts into it. PreparaLayout sets the fixed captions, icons and visibility. The first
' row of Venta.Cliente and Venta.Vendedor is read throughout, so both tables need at least one
' row.
Imports CynoRex.TPV.Net.Helpers
Imports System.ComponentModel
Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Métodos Privados"
    ''' <summary>
    ''' Only "CLIENTE" and "VENDEDOR" do anything; any other value leaves both buttons unchanged. A
    ''' stored photo replaces the button text, while the fallback shows a generic icon, and only
    ''' when the image-bar flag is on, plus a text caption.
    ''' </summary>
    Private Sub MostrarImagenBotones(ByVal sTipo As String)
        Select Case sTipo
            Case "CLIENTE"
                ' The photo is used only when both display flags are on and the "Imagen" cell
                ' holds a value, so a null image goes to the icon-and-caption branch.
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente AndAlso Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen AndAlso Venta.Cliente.Rows(0).Item("Imagen") IsNot DBNull.Value AndAlso Venta.Cliente.Rows(0).Item("Imagen") IsNot Nothing Then
                    Dim ImageBits As Byte() = CType(Venta.Cliente.Rows(0).Item("Imagen"), Byte())
                    Dim ImageStream As New IO.MemoryStream(ImageBits)
                    Me.BtCliente.ImageButton = New Bitmap(ImageStream)
                    Me.BtCliente.Text = ""
                Else
                    If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                        Me.BtCliente.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Cliente.png"), Image)
                    End If
                    Me.BtCliente.Text = Literales.BotonCliente(Venta.Cliente)
                End If
            Case "VENDEDOR"
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoVendedor AndAlso Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen AndAlso Venta.Vendedor.Rows(0).Item("Imagen") IsNot DBNull.Value AndAlso Venta.Vendedor.Rows(0).Item("Imagen") IsNot Nothing Then
                    ' If the stored bytes can't be read as a bitmap, the catch falls back to the
                    ' same icon and caption as the no-photo branch. The icon here is set even when
                    ' the image-bar flag is off.
                    Try
                        Dim ImageBits As Byte() = CType(Venta.Vendedor.Rows(0).Item("Imagen"), Byte())
                        Dim ImageStream As New IO.MemoryStream(ImageBits)
                        Me.BtVendedor.ImageButton = New Bitmap(ImageStream)
                        Me.BtVendedor.Text = ""
                    Catch ex As Exception
                        ' The "RES" sector uses the waiter icon; every other sector gets the
                        ' generic seller icon.
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            Me.BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png"), Image)
                        Else
                            Me.BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Vendedor.png"), Image)
                        End If
                        Me.BtVendedor.Text = Literales.BotonVendedor(Venta.Vendedor)
                    End Try
                Else
                    If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            Me.BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png"), Image)
                        Else
                            Me.BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Vendedor.png"), Image)
                        End If
                    End If
                    Me.BtVendedor.Text = Literales.BotonVendedor(Venta.Vendedor)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Loads the order's values into the controls and works out how much was already paid. It takes
    ''' the series from the order code for an existing order, or from configuration for a new one.
    ''' </summary>
    Private Sub CargarDatos()
        Dim strSQL As String
        Dim strSerie As String
        Dim intAux As Integer
        Dim lngNumero As Long
        Dim strSerieRecibos As String

        Me.lbITot.Text = Format(TotalImporte, TelviZa.Helpers.String.FormatStringNumeric(CType(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"), Integer)))
        MostrarImagenBotones("CLIENTE")
        MostrarImagenBotones("VENDEDOR")

        ' Clearing first keeps repeated loads from adding duplicates. Items are added as Pendiente
        ' (0), Parcial (1), Ok/reserved (2) and Pedido (3), and the Select on Situacion below
        ' relies on these indexes.
        Me.RG.Properties.Items.Clear()
        Dim RadioGroupItem1 As New DevExpress.XtraEditors.Controls.RadioGroupItem
        Dim RadioGroupItem2 As New DevExpress.XtraEditors.Controls.RadioGroupItem
        Dim RadioGroupItem3 As New DevExpress.XtraEditors.Controls.RadioGroupItem
        Dim RadioGroupItem4 As New DevExpress.XtraEditors.Controls.RadioGroupItem
        ' For a reservation the third option shows the translated reserved-stock caption instead
        ' of the literal "Ok".
        RadioGroupItem1.Description = IIf(Me.EsReserva, Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False), "Ok")
        RadioGroupItem2.Description = Aplicacion.CadenaTraducida("Generico", "Pedido", False)
        RadioGroupItem3.Description = Aplicacion.CadenaTraducida("Generico", "Pendiente", False)
        RadioGroupItem4.Description = Aplicacion.CadenaTraducida("Generico", "Parcial", False)
        Me.RG.Properties.Items.Add(RadioGroupItem3)
        Me.RG.Properties.Items.Add(RadioGroupItem4)
        Me.RG.Properties.Items.Add(RadioGroupItem1)
        Me.RG.Properties.Items.Add(RadioGroupItem2)

        Me.DtFecha.EditValue = CDate(FechaEntrega)
        Me.DtHora.Text = Format(CDate(HoraEntrega), "HH:mm")
        Me.txObs.Text = Observaciones

        ' Situacion is matched against the same translated strings used as the captions. Both "Ok"
        ' and the reserved caption map to index 2. An unknown or empty value selects Pendiente and
        ' rewrites Situacion to match.
        Select Case Me.Situacion
            Case Aplicacion.CadenaTraducida("Generico", "Pendiente", False)
                Me.RG.SelectedIndex = 0
            Case Aplicacion.CadenaTraducida("Generico", "Parcial", False)
                Me.RG.SelectedIndex = 1
            Case "Ok", Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False)
                Me.RG.SelectedIndex = 2
            Case Aplicacion.CadenaTraducida("Generico", "Pedido", False)
                Me.RG.SelectedIndex = 3
            Case Else
                Me.RG.SelectedIndex = 0
                Me.Situacion = Aplicacion.CadenaTraducida("Generico", "Pendiente", False)
        End Select
        ' A reservation always ends on the Ok/reserved option and locks the group, overriding
        ' whatever status was loaded.
        If Me.EsReserva Then
            Me.RG.SelectedIndex = 2
            Me.RG.Enabled = False
        End If

        ' A non-empty Pedido is an existing order: its code is split into series and number to
        ' find its receipts with situation 'AN'. The CASE turns an empty sum into 0, so an order
        ' with no receipts gives 0 rather than NULL.
        If Pedido <> "" Then
            strSerie = ""
            Helpers.DAL.Rutinas.CodigoDeDocumento(Pedido, strSerie, lngNumero, intAux)
            strSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END as Total FROM Recibos WHERE Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} "
            strSQL &= " AND CodigoDeCliente={3} AND Serie='{4}'"
            ' PedidoClienteCentral picks the document type, TPVPedido when set and TPVEncargo
            ' otherwise. Quotes in the series are doubled so the value stays inside its SQL
            ' literal.
            If Not Me.PedidoClienteCentral Then
                strSQL = String.Format(strSQL, "AN", lngNumero, TipoDocumento.TPVEncargo, Venta.Cliente.Rows(0).Item("CodigoDeCliente"), Replace(strSerie, "'", "''"))
            Else
                strSQL = String.Format(strSQL, "AN", lngNumero, TipoDocumento.TPVPedido, Venta.Cliente.Rows(0).Item("CodigoDeCliente"), Replace(strSerie, "'", "''"))
            End If
            ' The sum's sign is flipped: a receipt sum of -50 gives dblACuenta = 50. If the web
            ' service call throws, the service is marked disabled, a warning is shown, and the
            ' same query runs locally. A successful call clears that flag.
            If (Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
                Try
                    Me.dblACuenta = -1 * Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                    Aplicacion.blnDesactivadosWS = False
                Catch ex As Exception
                    Aplicacion.blnDesactivadosWS = True
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.dblACuenta = -1 * VGSQL.ExecuteSQLScalar(strSQL, True)
                End Try
            Else
                Me.dblACuenta = -1 * VGSQL.ExecuteSQLScalar(strSQL, True)
            End If
            ' An existing order keeps its series, so the series button is locked. Its caption
            ' shows the series' Notas text, or the series code when Notas is NULL. Accept is
            ' enabled only for a budget.
            Me.BtAceptar.Enabled = Me.EsPresupuesto
            Me.BtSerie.Text = CType(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Notas IS NULL THEN Serie ELSE Notas END FROM SeriesDocumentos WHERE Serie='" & Replace(strSerie, "'", "''") & "'", True), String)
            Me.BtSerie.Enabled = False
            Me.BtCliente.Enabled = True
        Else
            ' A new order has nothing paid yet. Its series caption is the Notas of either the
            ' customer's series or the store's invoice series, falling back to the raw series code
            ' when Notas is empty.
            Me.dblACuenta = 0
            If Parametros.PedidoCliente.Configuracion.blnPedidoSeriePorCliente Then
                ' Any failure reading the customer's series, for example a null "Serie" cell,
                ' drops back to the store's "SerieFacturas" path used in the Else branch.
                Try
                    strSerieRecibos = CType(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Notas IS NULL THEN '' ELSE Notas END FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Venta.Cliente.Rows(0).Item("Serie")), "'", "''") & "'", True), String)
                    If strSerieRecibos = "" Then
                        strSerieRecibos = Venta.Cliente.Rows(0).Item("Serie")
                    End If
                    Me.BtSerie.Text = strSerieRecibos
                Catch ex As Exception
                    strSerieRecibos = CType(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Notas IS NULL THEN '' ELSE Notas END FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0).Item("SerieFacturas")), "'", "''") & "'", True), String)
                    If strSerieRecibos = "" Then
                        strSerieRecibos = Aplicacion.dttTienda.Rows(0).Item("SerieFacturas")
                    End If
                    Me.BtSerie.Text = strSerieRecibos
                End Try
            Else
                strSerieRecibos = CType(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Notas IS NULL THEN '' ELSE Notas END FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0).Item("SerieFacturas")), "'", "''") & "'", True), String)
                If strSerieRecibos = "" Then
                    strSerieRecibos = Aplicacion.dttTienda.Rows(0).Item("SerieFacturas")
                End If
                Me.BtSerie.Text = strSerieRecibos
            End If
            Me.BtSerie.Enabled = True
            Me.BtCliente.Enabled = True
        End If

        ' Pending is the total minus what is already paid: a total of 120 with 50 on account shows
        ' 70. The entered-amounts label starts at 0.
        Me.lbIACuenta.Text = Format(dblACuenta, TelviZa.Helpers.String.FormatStringNumeric(CType(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"), Integer)))
        Me.lbIPen.Text = Format(TotalImporte - dblACuenta, TelviZa.Helpers.String.FormatStringNumeric(CType(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"), Integer)))
        Me.lbIImportes.Text = Format(0, TelviZa.Helpers.String.FormatStringNumeric(CType(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"), Integer)))

        ' Only the "CONF" sector (compared in upper case) loads seamstresses. These are the ones
        ' for this store or for no store, sorted by name, each shown as "Codigo - Nombre" after a
        ' leading blank entry when any exist. The notes box is shortened by 40 pixels to fit the
        ' list.
        If Parametros.General.Configuracion.strSector.ToUpper = "CONF" Then
            Dim dttModista As DataTable
            dttModista = VGSQL.ExecuteSQL2DT("SELECT * FROM Modistas WHERE Tienda=" & Aplicacion.intNumeroDeTienda & " OR Tienda is Null OR Tienda='' ORDER BY Nombre", False, True)
            If dttModista.Rows.Count > 0 Then
                Me.cbModista.Properties.Items.Add("")
            End If
            For intFila As Integer = 0 To dttModista.Rows.Count - 1
                Me.cbModista.Properties.Items.Add(dttModista.Rows(intFila).Item("Codigo") & " - " & dttModista.Rows(intFila).Item("Nombre"))
            Next
            Me.txObs.Height -= 40
            Me.lbModista.Enabled = True
            Me.cbModista.Enabled = True
            If Modista <> "" Then
                Me.cbModista.Text = Modista
            End If
        End If

        ' For a budget, the captions are rebuilt from the budget's seller and customer codes,
        ' replacing what MostrarImagenBotones set earlier (including the empty text left when a
        ' photo was shown).
        If EsPresupuesto Then
            Me.BtVendedor.Text = Literales.BotonVendedor(CInt(Me.PresupuestoVendedor))
            Me.BtCliente.Text = Literales.BotonCliente(CInt(Me.PresupuestoCliente))
        End If

        If Aplicacion.blnSydeRel Then
            Me.lbModista.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Works on a copy of the configured payment methods, so removing a row leaves the shared
    ''' configuration table intact. Only the first row matching the credit code is removed; Exit For
    ''' stops the loop right after removal, before the shifted indexes matter.
    ''' </summary>
    Private Sub CargaGrid()
        Dim intFila As Integer
        dttFormasDePago = Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy
        For intFila = 0 To dttFormasDePago.Rows.Count - 1
            If dttFormasDePago.Rows(intFila).Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                dttFormasDePago.Rows.Remove(dttFormasDePago.Rows(intFila))
                Exit For
            End If
        Next
        Grid.DataSource = dttFormasDePago
        ' Every grid row starts with both amount columns at 0. Focus goes to the first row's
        ' Importe cell so typing lands there.
        For intFila = 0 To Me.GridView.DataRowCount - 1
            Me.GridView.SetRowCellValue(intFila, Me.GridView.Columns("Importe"), 0)
            Me.GridView.SetRowCellValue(intFila, Me.GridView.Columns("ImporteDivisaOrigen"), 0)
        Next
        Me.GridView.FocusedRowHandle = 0
        Me.GridView.FocusedColumn = Me.GridView.Columns("Importe")
    End Sub
    ''' <summary>
    ''' Writes one grid row's amounts: ImporteDivisaOrigen = amount × that row's FactorCambioDivisa,
    ''' and Importe = the amount, both rounded to the company's decimals. For example, 10 with
    ''' factor 1.1 and 2 decimals gives 11 and 10.
    ''' </summary>
    Private Sub ActualizaImportes(ByVal GridRow As Integer, ByVal dblImporteOrigen As Double)
        With Me.GridView
            .SetRowCellValue(GridRow, .Columns("ImporteDivisaOrigen"), Math.Round(dblImporteOrigen * .GetRowCellValue(GridRow, .Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
            .SetRowCellValue(GridRow, "Importe", Math.Round(dblImporteOrigen, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        End With
    End Sub
    ''' <summary>
    ''' Sets captions, icons, visibility and translated labels from configuration. Icons are
    ''' assigned only when the image-bar flag is on, and the "RES" sector again gets the waiter icon
    ''' for the seller.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .BtCancelar.Text = Parametros.Navegacion.strCancelar
            .BtAceptar.Text = Parametros.Navegacion.strAceptar
            ' Initial captions are built from the seller and customer codes; CargarDatos may later
            ' swap them for photos or budget captions.
            .BtVendedor.Text = Literales.BotonVendedor(Venta.Vendedor.Rows(0).Item("Vendedor"))
            .BtCliente.Text = Literales.BotonCliente(Venta.Cliente.Rows(0).Item("CodigoDeCliente"))
            ' The series and warehouse buttons are shown only when their configuration flags allow
            ' it.
            .BtSerie.Visible = Parametros.PedidoCliente.Configuracion.blnModificarSerieEnEncargos
            .BtEnviarSms.Text = Parametros.Navegacion.strEnviarSMS
            .BtAlmacen.Visible = Parametros.General.Configuracion.blnAlmacenPorLinea
            ' The warehouse caption joins two translated strings, with the second in lower case.
            .BtAlmacen.Text = Aplicacion.CadenaTraducida("Generico", "Almacen", "F7", False, True, False) & " " & Aplicacion.CadenaTraducida("Generico", "pnbSalida", False).ToLower
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Aceptar.png"), Image)
                .BtCancelar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Cancelar.png"), Image)
                If Parametros.General.Configuracion.strSector = "RES" Then
                    .BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png"), Image)
                Else
                    .BtVendedor.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Vendedor.png"), Image)
                End If
                .BtCliente.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Cliente.png"), Image)
                .BtSerie.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Series.png"), Image)
                Me.BtEnviarSms.ImageButton = CType(Aplicacion.resImagenes.GetResource("24x24-General.Mobil.png"), Image)
                Me.BtAlmacen.ImageButton = CType(Aplicacion.resImagenes.GetResource("32x32-General.Camion.png"), Image)
            End If
            'CADENAS TRADUCIDAS
            .LbFecha.Text = Aplicacion.CadenaTraducida(.Name, "Fecha", False)
            ' Labels are looked up under this form's own name, except the status label, which
            ' reuses the order-selection form's column caption.
            .lblPendiente.Text = Aplicacion.CadenaTraducida(.Name, "Pendiente", False)
            .LbObs.Text = Aplicacion.CadenaTraducida(.Name, "Observaciones", False)
            .lbTotal.Text = Aplicacion.CadenaTraducida(.Name, "Total", False)
            .lbACuenta.Text = Aplicacion.CadenaTraducida(.Name, "ACuenta", False)
            .lbImportes.Text = Aplicacion.CadenaTraducida(.Name, "Importes", False)
            .lbSituacion.Text = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Situacion", False)
            ' The link shows the configured name and keeps the configured web address in Tag.
            .LinkPersonalizable.Text = Parametros.PedidoCliente.Configuracion.strLinkNombre
            .LinkPersonalizable.Tag = Parametros.PedidoCliente.Configuracion.strLinkWeb
            ' The notes box keeps its label text in Tag.
            Me.txObs.Tag = LbObs.Text
            Me.BtEnviarSms.Enabled = Parametros.General.Configuracion.blnActivarSMS
            Me.BtEnviarSms.ToolTip = Aplicacion.CadenaTraducida("frmEnviarSMS", "FormText", False)
            ' Controls are positioned after all captions and visibility are set.
            PosicionarControles()

            ' The display format and edit mask share the application's date format, so a typed
            ' date matches the one shown.
            Me.DtFecha.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
            Me.DtFecha.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

        End With

    End Sub
#End Region

End Class
