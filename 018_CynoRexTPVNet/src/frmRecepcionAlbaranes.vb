' Lists the transfer notes (AlbaranTraspaso rows) addressed to this store's warehouse in a
' master-detail grid. From there the user can pull the focused note's lines into the current sale
' (Aceptar), mark checked notes as received (Confirmar), print the note, or print labels for its
' lines. Load calls PreparaLayout, InitData, PosicionaControles and FormateaGrid in that order,
' and InitData runs again after a successful receipt and whenever the column-menu toggle flips
' bVerFinalizados. The buttons, the double-click and most keys go through ProcesaTecla, which
' closes the dialog by setting DialogResult. Data is read through WS.Obtener when blnUtilizarWS
' and the store's OnlineTraspasos flag are both set, and through VGSQL otherwise;
' blnDesactivadosWS records a WS failure that later loads and the status label react to.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Menu

Public Class frmRecepcionAlbaranes
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Touch-screen filter state. It becomes True after the first Activated and while the
    ''' auto-filter row (handle -999997) has focus. FocusedColumnChanged only opens the on-screen
    ''' keyboard while it is True, and FocusedRowChanged reads its previous value to jump to the
    ''' Total column when focus leaves the filter row.
    ''' </summary>
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Set True as the last step of Load, so the first Activated applies the initial column focus
    ''' exactly once and then clears it; later activations leave focus alone.
    ''' </summary>
    Private blnCargando As Boolean

    Private strAlbaran As String
    ''' <summary>
    ''' Header rows returned by InitData, plus a locally added Boolean Seleccionar column; becomes
    ''' the parent table of the "Detalles" relation that feeds the grid.
    ''' </summary>
    Private dttCabecera As DataTable
    ''' <summary>
    ''' Detail lines of every note currently listed, not just the focused one; Aceptar and
    ''' ComprobarCambiosRecibidos filter it by Año, Serie and Numero, and the receipt helper
    ''' receives the whole table.
    ''' </summary>
    Private dttDetalles As DataTable
    ''' <summary>
    ''' Backing field of LineasAlbaran. Aceptar replaces it with an empty clone of dttDetalles and
    ''' fills it with the focused note's lines, so the caller should read it only after a
    ''' DialogResult of OK.
    ''' </summary>
    Private dttLineas As New DataTable
    ''' <summary>
    ''' Set True only when a confirmation emptied the current sale; PreparaLayout resets it to False
    ''' on every load.
    ''' </summary>
    Private blnLimpiarVenta As Boolean


    ''' <summary>
    ''' Lines chosen with Aceptar, exposed to the code that opened this dialog.
    ''' </summary>
    Public Property LineasAlbaran() As DataTable
        Get
            Return dttLineas
        End Get
        Set(ByVal Value As DataTable)
            dttLineas = Value
        End Set
    End Property

    ''' <summary>
    ''' Tells the caller that the sale it passed in was emptied during a confirmation.
    ''' </summary>
    Public Property LimpiarVenta() As Boolean
        Get
            Return blnLimpiarVenta
        End Get
        Set(ByVal Value As Boolean)
            blnLimpiarVenta = Value
        End Set
    End Property

    ''' <summary>
    ''' Screen bounds measured in Load; PosicionaControles uses them to stretch the form over the
    ''' whole screen of the monitor it is on.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double

#Region "Form"

    ''' <summary>
    ''' Initial focus is applied here, not in Load, because the grid must be visible to take focus;
    ''' touch screens start on Total, other screens on Numero.
    ''' </summary>
    Private Sub frmRecepcionAlbaranes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If blnCargando Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.FocusedColumn = GCabecera.Columns("Total")
            Else
                GCabecera.FocusedColumn = GCabecera.Columns("Numero")
            End If
            GC.Focus()
            blnCargando = False
            ' Arms the filter-row keyboard so that a later column change on the filter row opens
            ' frmTecladoEmergente.
            blnSaltarFiltro = True
        End If
    End Sub


    ''' <summary>
    ''' Discards any pending cell edit in both views, so a half-typed filter value or checkbox
    ''' change is not posted while the form closes.
    ''' </summary>
    Private Sub frmRecepcionAlbaranes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        GCabecera.CancelUpdateCurrentRow()
        GDetalles.CancelUpdateCurrentRow()
    End Sub

    ''' <summary>
    ''' Up, plus and minus are handled here directly; every other key is passed to ProcesaTecla,
    ''' which also serves the buttons.
    ''' </summary>
    Private Sub frmRecepcionAlbaranes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyData
            Case Keys.Up
                Dim iRowHandle As Integer
                ' On the first data row (handle 0), Up focuses Numero and sends Ctrl+Home, Ctrl+Up
                ' and Ctrl+Enter to the focused control, the same sequence ProcesaTecla uses for
                ' keyAnterior on that row.
                iRowHandle = GCabecera.FocusedRowHandle
                If iRowHandle = 0 Then
                    GCabecera.FocusedColumn = GCabecera.Columns("Numero")
                    SendKeys.Send("^{HOME}")
                    SendKeys.Send("^{UP}")
                    SendKeys.Send("^{ENTER}")
                End If
            Case Keys.Add, Keys.Oemplus
                ' Expanding or collapsing needs a data row; the auto-filter handle -999997 and
                ' Integer.MinValue (no focused row) have no detail to show, so both are skipped.
                If GCabecera.FocusedRowHandle <> -999997 And GCabecera.FocusedRowHandle <> Integer.MinValue Then
                    Me.GCabecera.ExpandMasterRow(GCabecera.FocusedRowHandle)
                End If
            Case Keys.Subtract, Keys.OemMinus
                If GCabecera.FocusedRowHandle <> -999997 And GCabecera.FocusedRowHandle <> Integer.MinValue Then
                    Me.GCabecera.CollapseMasterRow(GCabecera.FocusedRowHandle)
                End If
            Case Else
                ' ProcesaTecla returns False for keys it does not recognise, so those keys are
                ' left unhandled and keep their default behaviour.
                e.Handled = ProcesaTecla(sender, e.KeyData)
        End Select
    End Sub
    ''' <summary>
    ''' Order matters: PosicionaControles needs the screen size measured first, and FormateaGrid
    ''' addresses columns by field name, so it runs after InitData has bound the data.
    ''' </summary>
    Private Sub frmRecepcionAlbaranes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Debemos calcular las coordenadas/dimensiones de pantalla que ocupa nuestro formulario
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height

        ' Wait cursor while the queries run; Load restores the default cursor once the grid is
        ' initialised.
        Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS(False)

        blnSaltarFiltro = False

        'Inicializaciones
        PreparaLayout()
        InitData()
        PosicionaControles()
        FormateaGrid()

        ' Forces the grid to build its views now, so RowCount below reflects the rows InitData
        ' loaded.
        Me.GC.ForceInitialize()

        ' With nothing to receive, every action that needs a focused note is disabled; BtConfirmar
        ' was already disabled by PreparaLayout.
        If GCabecera.RowCount = 0 Then
            Me.BtAceptar.Enabled = False
            Me.BtConfirmar.Enabled = False
            Me.BtAnterior.Enabled = False
            Me.BtSiguiente.Enabled = False
            Me.BtImprimir.Enabled = False
        End If

        Me.Cursor = Cursors.Default

        blnCargando = True

    End Sub
    ''' <summary>
    ''' Sizes the form to the full screen and splits it into the grid on the left and the button
    ''' panel on the right. Example for a 1920-wide screen without Pda: panel width Int(192)=192,
    ''' panel left 1920-192-10=1718, grid width 1920-192-30=1698 starting at 10, which leaves a
    ''' 10-pixel gap before the panel.
    ''' </summary>
    Private Sub PosicionaControles()
        Dim C1 As Control
        Dim C2 As Control

        Me.Top = 0
        Me.Left = 0
        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado

        ' The status label and icon show whenever the store uses online transfers and WS is either
        ' in use or marked as failed; both expressions read row 0 of dttTienda, so that table must
        ' hold a row.
        lbWS.Visible = If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, If(blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False))
        PiWS.Visible = If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, If(blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False))

        ' A Pda till gets a wider button panel (one seventh of the form width instead of one
        ' tenth).
        If dttCaja.Rows(0).Item("Pda") Then
            pnlBotones.Width = Int(Me.Width / 7)
        Else
            pnlBotones.Width = Int(Me.Width / 10)
        End If
        pnlBotones.Left = Me.Width - pnlBotones.Width - 10

        With GC
            .Top = 10
            .Left = 10
            .Width = Me.Width - pnlBotones.Width - 30
            ' When the status row is visible the grid gives up its height. Example: form height
            ' 1080 and PiWS height 32 give 1080-10-50-32=988.
            If lbWS.Visible Then
                .Height = Me.Height - .Top - 50 - PiWS.Height
            Else
                .Height = Me.Height - .Top - 50
            End If
        End With

        ' Puts the status row 5 pixels below the grid, right-aligns the label with the grid edge
        ' and places the icon 5 pixels to the left of the label.
        PiWS.Top = GC.Top + GC.Height + 5
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GC.Left + GC.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5


        ' The panel ends at the same height as the grid's bottom edge, so BtSalir and BtAceptar
        ' can be positioned from that edge.
        pnlBotones.Height = GC.Height + GC.Top

        'Dejamos todos los botones con el mismo alto/ancho que el panel y su misma posición en X
        For Each C1 In Me.Controls
            For Each C2 In C1.Controls
                If C2.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                    C2.Width = C1.Width
                    C2.Left = 0
                    ' Stacks the two bottom buttons. Example: grid bottom 998 and button height 60
                    ' give BtSalir top 998-60-10=928 and BtAceptar top 998-120-15=863, leaving 5
                    ' pixels between them.
                    If C2.Name = "BtAceptar" Then C2.Top = GC.Top + GC.Height - C2.Height * 2 - 15
                    If C2.Name = "BtSalir" Then C2.Top = GC.Top + GC.Height - C2.Height - 10
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds the header and detail queries with identical filters, fetches both through WS or
    ''' VGSQL, adds the Seleccionar column, joins the two tables with a three-column relation and
    ''' binds the result to GC. It runs again after a receipt and after the column-menu toggle,
    ''' replacing both tables each time.
    ''' </summary>
    Private Sub InitData()
        'Inicializamos los datasets/dataviews y cargamos los datos
        Dim ds As New DataSet
        ' Three-element arrays (indices 0 to 2) for the composite key Serie, Numero, Año of the
        ' parent and child sides of the relation.
        Dim dc(2) As DataColumn
        Dim dcP(2) As DataColumn
        Dim vdm As DataViewManager
        Dim dv As DataView
        Dim dcNew As New DataColumn
        ' Tracks whether the header load through WS succeeded; it decides the colour and text of
        ' the status label after binding.
        Dim blnOK As Boolean = False

        Try
            'Cargamos el datatable de cabecera
            Dim sSQL As String = "SELECT (Serie + '-' + cast(Numero as nvarchar(20)) + '/' + cast(Año as nvarchar(4))) as Albaran, Año,Serie,Numero,FechaDocumento,"
            sSQL &= " AlbaranTraspaso.CodigoDeAlmacen, NombreDelAlmacen, SuPedido, Total, Vendedor,Recepcionado,"
            sSQL &= " (AlbaranCliSerie + '-' + cast(AlbaranCliente as nvarchar(20))) AS AlbaranCliente"
            sSQL &= " FROM AlbaranTraspaso INNER JOIN Almacenes ON AlbaranTraspaso.CodigoDeAlmacen=Almacenes.CodigoDeAlmacen"
            ' Only notes that are not held back (Retenido=0), have no Estado and are addressed to
            ' this store's warehouse are listed.
            sSQL &= " WHERE Retenido=0 AND Estado is NULL AND CodigoDeAlmacenDestino = " & intNumeroDeTienda
            ' While bVerFinalizados is False, notes already received are left out; the column-menu
            ' toggle switches this filter.
            If Not bVerFinalizados Then
                sSQL &= " AND Recepcionado = 0 "
            End If
            sSQL &= " ORDER BY FechaDocumento"
            ' On a WS failure the warning is shown, logged and audited, and keySalir sets
            ' DialogResult to Cancel, but the method keeps going; on a first load dttCabecera is
            ' still Nothing, so the Columns.Add below throws into the outer Catch, which stays
            ' silent in this mode.
            If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                Try
                    blnDesactivadosWS = False
                    ' Copy detaches the table from the DataSet WS.Obtener returned; a DataTable
                    ' that already belongs to another DataSet cannot be added to ds further down.
                    dttCabecera = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dttCabecera)
                    blnOK = True

                Catch ex As Exception
                    blnOK = False
                    blnDesactivadosWS = True
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GuardarError(ex.Message, ex.StackTrace)
                    Helpers.DAL.Rutinas.GrabarAuditoria("WS", "Warning No WS", "Error carga Traspaso online", "Sesión")
                    ProcesaTecla(Me, Parametros.Navegacion.keySalir)
                End Try
            Else
                dttCabecera = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End If
            ' The checkbox column starts False on every row; GCabecera_CellValueChanging, the
            ' confirmation count and RecepcionarAlbaranesTraspaso all read it.
            dcNew.DataType = System.Type.GetType("System.Boolean")
            dcNew.ColumnName = "Seleccionar"
            dcNew.DefaultValue = False
            dttCabecera.Columns.Add(dcNew)

            'Cargamos el datatable de detalles
            sSQL = "SELECT Contador,CodigoDeArticulo,Descripcion,Cantidad,PrecioVenta,DetalleAlbaranTraspaso.Serie as Serie,DetalleAlbaranTraspaso.Año as Año,"
            sSQL &= " DetalleAlbaranTraspaso.Numero as Numero,PorDescuento,TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario,Importe,CodigoParLotSerie "
            sSQL &= " FROM DetalleAlbaranTraspaso INNER JOIN AlbaranTraspaso ON "
            sSQL &= " DetalleAlbaranTraspaso.Año=AlbaranTraspaso.Año AND DetalleAlbaranTraspaso.Serie=AlbaranTraspaso.Serie"
            sSQL &= " AND DetalleAlbaranTraspaso.Numero=AlbaranTraspaso.Numero"
            sSQL &= " INNER JOIN Almacenes ON AlbaranTraspaso.CodigoDeAlmacen=Almacenes.CodigoDeAlmacen "
            sSQL &= " WHERE Retenido=0 AND AlbaranTraspaso.Estado is NULL AND CodigoDeAlmacenDestino = " & intNumeroDeTienda
            If Not bVerFinalizados Then
                sSQL &= " AND Recepcionado = 0 "
            End If
            ' A failure here leaves dttDetalles as it was, flags WS as failed and requests the
            ' dialog's closing, as with the header load.
            If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                Try
                    blnDesactivadosWS = False
                    dttDetalles = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dttDetalles)

                Catch ex As Exception
                    'ERROR
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Aplicacion.GuardarError("Error WS Recepcion Alb.", ex.StackTrace)
                    blnDesactivadosWS = True
                    ProcesaTecla(Me, Parametros.Navegacion.keySalir)
                End Try
            Else
                ' WS is not in use now, but an earlier failure is flagged for a store with online
                ' transfers, so details are not read from the local database; the dialog cancels
                ' and returns before anything is bound.
                If If(blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ProcesaTecla(Me, Parametros.Navegacion.keySalir)
                    Exit Sub
                End If
                dttDetalles = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End If

            ' The table names are the keys used right after to look the tables up inside ds.
            dttCabecera.TableName = "AlbaranesTraspaso"
            dttDetalles.TableName = "DetalleAlbaranesTraspaso"
            ds.Tables.Add(dttCabecera)
            ds.Tables.Add(dttDetalles)

            dc(0) = ds.Tables("AlbaranesTraspaso").Columns("Serie")
            dc(1) = ds.Tables("AlbaranesTraspaso").Columns("Numero")
            dc(2) = ds.Tables("AlbaranesTraspaso").Columns("Año")

            dcP(0) = ds.Tables("DetalleAlbaranesTraspaso").Columns("Serie")
            dcP(1) = ds.Tables("DetalleAlbaranesTraspaso").Columns("Numero")
            dcP(2) = ds.Tables("DetalleAlbaranesTraspaso").Columns("Año")

            ' Relations.Add with column arrays also creates a unique constraint on the header key
            ' and a foreign key on the details, so duplicate header keys or orphan lines throw
            ' here and end in the outer Catch.
            ds.Relations.Add("Detalles", dc, dcP)

            ' Binding through a DataViewManager view lets the grid follow the "Detalles" relation,
            ' so each header row can be expanded into its lines.
            vdm = New DataViewManager(ds)
            dv = vdm.CreateDataView(ds.Tables("AlbaranesTraspaso"))

            GC.DataSource = dv

            'Feedback
            If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                If blnOK Then
                    lbWS.ForeColor = Color.ForestGreen
                    lbWS.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                    blnDesactivadosWS = False
                Else
                    lbWS.ForeColor = Color.Red
                    lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                    blnDesactivadosWS = True
                End If
            Else
                ' WS not in use but flagged as failed for this store: the label stays red.
                If If(blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                    lbWS.ForeColor = Color.Red
                    lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                End If
            End If

        Catch ex As Exception
            ' In WS mode the inner Catch blocks have already warned the user, so the generic error
            ' box appears only for local loads.
            If If(Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                MsgBox("Error cargando datos: " & ex.Message)
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Applies translated captions, numeric and date formats and column visibility; every column is
    ''' addressed by field name, so a renamed SQL alias breaks the matching line here.
    ''' </summary>
    Private Sub FormateaGrid()

        GCabecera.OptionsView.ShowAutoFilterRow = True
        GCabecera.Columns("Albaran").Caption = CadenaTraducida("Generico", "Albaran", False)
        GCabecera.Columns("FechaDocumento").Caption = CadenaTraducida("Generico", "Fecha", False)
        GCabecera.Columns("CodigoDeAlmacen").Caption = CadenaTraducida("Generico", "AlmacenOrigen", False)
        GCabecera.Columns("NombreDelAlmacen").Caption = CadenaTraducida("Generico", "Nombre", False)
        GCabecera.Columns("Total").Caption = CadenaTraducida("Generico", "Total", False)
        GCabecera.Columns("Seleccionar").Caption = CadenaTraducida("frmSeleccionRecibos", "Grid_Col_Seleccionar", False)
        GCabecera.Columns("SuPedido").Caption = CadenaTraducida(Name, "DocOrigen", False)
        GCabecera.Columns("AlbaranCliente").Caption = CadenaTraducida("Generico", "Albaran", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False)

        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatString = sFormatoFecha

        GCabecera.Columns("Total").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' The format string is "n" plus the company's decimal count; DecimalesImporte 2 gives
        ' "n2", so 1234.5 is shown with two decimals and group separators by the current culture.
        GCabecera.Columns("Total").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")

        GDetalles.Columns("CodigoDeArticulo").Caption = CadenaTraducida("Generico", "CodigoDeArticulo", False)
        GDetalles.Columns("Descripcion").Caption = CadenaTraducida("Generico", "Descripcion", False)
        GDetalles.Columns("Cantidad").Caption = CadenaTraducida("Generico", "Cantidad", False)
        GDetalles.Columns("PrecioVenta").Caption = CadenaTraducida("Generico", "PrecioVenta", False)
        GDetalles.Columns("Comentario").Caption = CadenaTraducida("Generico", "Observaciones", False)

        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' Prices use their own decimal setting, DecimalesPrecio, which can differ from the one
        ' used for totals.
        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")

        ' Año, Serie and Numero stay in the table for the relation and the lookups but are hidden,
        ' since Albaran already shows them combined.
        GCabecera.Columns("Año").Visible = False
        GCabecera.Columns("Serie").Visible = False
        GCabecera.Columns("Numero").Visible = False
        GCabecera.Columns("Vendedor").Visible = False


        GDetalles.Columns("Año").Visible = False
        GDetalles.Columns("Serie").Visible = False
        GDetalles.Columns("Numero").Visible = False
        GDetalles.Columns("Contador").Visible = False
        GDetalles.Columns("TipoDeIva").Visible = False
        GDetalles.Columns("PorIva").Visible = False
        GDetalles.Columns("PorRecargoDeEquivalencia").Visible = False
        GDetalles.Columns("PorDescuento").Visible = False
        ' blnSydeRel additionally hides the Comentario column of the lines.
        If blnSydeRel Then
            GDetalles.Columns("Comentario").Visible = False

        End If

        ' Header texts and header data rows share the header font; detail rows use the lines font.
        TelviZa.Win.Helpers.Grid.SetFont(GCabecera, GridSection.GvDataHdr, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GCabecera, GridSection.GvDataEvenRow, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GDetalles, GridSection.GvDataEvenRow, Parametros.PedidoCliente.Formulario.fntFuenteLineas)
    End Sub

    ''' <summary>
    ''' Central action dispatcher for keys and buttons: returns True for every key it recognises and
    ''' False otherwise, which KeyDown uses as e.Handled.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean

        ProcesaTecla = True

        Select Case Key
            Case Parametros.Navegacion.keySalir, Keys.Escape
                ' Setting DialogResult on a modally shown form closes it; the caller must check
                ' for Cancel.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAnterior
                ' Navigation acts on whichever view currently holds focus in GC, matched by view
                ' name.
                If GC.FocusedView.Name = "GCabecera" Then
                    'Si nos encontramos en la primera fila y pulsamos anterior, saldremos del detalle
                    If GCabecera.FocusedRowHandle = 0 Then
                        GCabecera.FocusedColumn = GCabecera.Columns("Codigo")
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("^{ENTER}")
                        GCabecera.MovePrev()
                    Else
                        GCabecera.MovePrev()
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GCabecera)
                    End If
                ElseIf GC.FocusedView.Name = "GDetalles" Then
                    GDetalles.MovePrev()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GDetalles)
                End If

            Case Parametros.Navegacion.keySiguiente
                ' MoveNext at the last row leaves focus where it is; the editor is then reopened
                ' on the focused cell.
                If GC.FocusedView.Name = "GCabecera" Then
                    GCabecera.MoveNext()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GCabecera)
                ElseIf GC.FocusedView.Name = "GDetalles" Then
                    GDetalles.MoveNext()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GDetalles)
                End If

            ' Aceptar imports the focused note's lines into LineasAlbaran and closes with OK.
            ' Before that it rejects the filter row, notes refused by
            ' ComprobarSiAlbaranOrigenCentralYNoTransito, failed lookups that return a message, a
            ' declined overwrite of an existing sale, and notes that are parked.
            Case Parametros.Navegacion.keyAceptar
                If GCabecera.FocusedRowHandle <> -999997 Then
                    Dim sMensaje As String = ""
                    'Tenemos que comprobar que se trate de un albaran con origen central
                    If Helpers.DAL.Rutinas.ComprobarSiAlbaranOrigenCentralYNoTransito(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeAlmacen"), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor"), sMensaje) Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoConfirmarProvieneCentral", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        If sMensaje <> "" Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & sMensaje, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Function
                        End If
                        ' When the current sale already has lines the user must confirm; answering
                        ' No leaves the dialog open and nothing imported.
                        If Venta.Lineas.Rows.Count > 0 Then
                            If DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_LineasVenta", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Function
                        End If
                        'Debemos comprobar que el albaran no está en reposo
                        If ComprobarAlbaranNoEnReposo(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Albaran")) Then
                            Try
                                'Al grabar una venta rellenamos el dataset y el dataview
                                Dim iAno As Integer
                                Dim iNumero As Long
                                Dim sSerie As String = ""
                                ' CodigoDeDocumento fills sSerie, iNumero and iAno from the
                                ' Albaran text through its ByRef arguments. Example: Serie A,
                                ' Numero 15 give the filter "Año=<year> AND Serie='A' AND
                                ' Numero=15".
                                Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Albaran"), sSerie, iNumero, iAno)
                                Dim dcP As String = "Año={0} AND Serie='{1}' AND Numero={2}"
                                dcP = String.Format(dcP, iAno, sSerie, iNumero)
                                Dim dra() As DataRow = dttDetalles.Select(dcP)
                                Dim dtA As DataTable
                                Dim i As Integer
                                Dim sMsg As String
                                ' Clone copies only the schema, so the lines table starts empty
                                ' with the detail columns; because dttLineas is the property's
                                ' backing field, LineasAlbaran already returns this table from
                                ' here on.
                                dttLineas = dttDetalles.Clone
                                If Not dra Is Nothing AndAlso dra.Length > 0 Then
                                    For i = 0 To dra.Length - 1
                                        ' Every line's article must exist in the local Articulos
                                        ' table, even in WS mode. The first missing one stops the
                                        ' import with a message, leaving DialogResult unset and
                                        ' dttLineas holding the lines imported up to that point.
                                        dtA = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dra(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                                        If dtA Is Nothing OrElse dtA.Rows.Count = 0 Then
                                            'No existe el artículo
                                            sMsg = CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False)
                                            sMsg = String.Format(sMsg, dra(i).Item("CodigoDeArticulo"))
                                            DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            Exit Function
                                        End If
                                        ' ImportRow copies values and row state, so the detail
                                        ' rows in the grid are not moved or changed.
                                        dttLineas.ImportRow(dra(i))
                                    Next
                                    Me.LineasAlbaran = dttLineas
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                Else
                                    ' No lines matched the filter; the message shows the filter
                                    ' text that was used.
                                    MsgBox("No se encuentran lineas en el albarán: " & dcP)
                                End If
                            Catch ex As Exception
                                MsgBox("Error importando linas de albarán: " & ex.Message)
                            End Try
                        End If
                    End If
                End If


            Case Parametros.Navegacion.keyImprimir
                ' Printing follows BtImprimir's state, which PreparaLayout sets from configuration
                ' and Load or OnVerFinalizados turn off when the list is empty.
                If BtImprimir.Enabled Then
                    Imprimir()
                End If

            Case Keys.F5
                ' F5 reaches the label printing both from the keyboard and through
                ' BtEtiquetas_Click.
                ImprimirEtiquetas()

            ' Confirmar marks checked notes as received through RecepcionarAlbaranesTraspaso. When
            ' the current sale has lines, only one note may be checked, and that note goes through
            ' the same origin check as Aceptar before the receipt.
            Case Parametros.Navegacion.keyConfirmar
                Try
                    If GCabecera.FocusedRowHandle = -999997 Then
                        Exit Function
                    End If
                    ' Counts checked rows to enforce the one-note limit when a sale is in
                    ' progress.
                    Dim nCantidadSeleccionada As Integer = 0
                    Dim nRow As Integer
                    For nRow = 0 To GCabecera.DataRowCount
                        If GCabecera.GetRowCellValue(nRow, "Seleccionar") Then
                            nCantidadSeleccionada += 1
                        End If
                    Next
                    If Venta.Lineas.Rows.Count > 0 Then
                        If nCantidadSeleccionada > 1 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoConfirmarVarios", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Function
                        End If

                        ' Scans checked rows until the origin check passes with an empty message
                        ' (Exit For). A True result aborts the whole confirmation, while a
                        ' non-empty message only warns and moves on to the next checked row.
                        Dim sMensaje As String = ""
                        For nRow = 0 To GCabecera.DataRowCount
                            If GCabecera.GetRowCellValue(nRow, "Seleccionar") Then
                                If Helpers.DAL.Rutinas.ComprobarSiAlbaranOrigenCentralYNoTransito(GCabecera.GetRowCellValue(nRow, "CodigoDeAlmacen"), GCabecera.GetRowCellValue(nRow, "Vendedor"), sMensaje) Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoConfirmarProvieneCentral", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Function
                                End If
                                If sMensaje = "" Then
                                    Exit For
                                Else
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & sMensaje, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If
                            End If
                        Next

                    End If
                    ' Disabled while the receipt runs so the action cannot be started twice, and
                    ' re-enabled once it returns.
                    BtConfirmar.Enabled = False
                    ' After a successful receipt InitData reloads the list; with bVerFinalizados
                    ' False the received notes no longer appear.
                    If RecepcionarAlbaranesTraspaso() Then
                        InitData()

                        Me.GC.ForceInitialize()

                        ' The receipt helper was given Venta.Lineas; once it succeeds the sale is
                        ' emptied and LimpiarVenta tells the caller it happened.
                        If Venta.Lineas.Rows.Count > 0 Then
                            Aplicacion.Venta.Vacia()
                            LimpiarVenta = True
                        End If

                    End If
                    BtConfirmar.Enabled = True


                Catch ex As Exception
                    ' Any failure is shown with its stack trace and logged.
                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message & " " & ex.StackTrace.ToString, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GuardarError("Error Confirmando Albaran: " & ex.Message, ex.StackTrace.ToString)
                End Try

            Case Else
                ' Unrecognised keys return False so KeyDown leaves them unhandled.
                ProcesaTecla = False
        End Select

    End Function

    ''' <summary>
    ''' Builds a fixed-width text report comparing each line of the given note in dttDetalles
    ''' (Cantidad) with Venta.Lines (CantidadFacturada) by article code. An empty list means no
    ''' differences; the first difference also adds a title line and an underline before it.
    ''' </summary>
    Private Function ComprobarCambiosRecibidos(ByVal sSerie, ByVal iNumero, ByVal iAño) As ArrayList
        'Devolvemos el detalle de cambios recibidos en la recepcion del albaran
        Dim arlTextoCambios As New ArrayList
        Dim sValor As String
        Dim dr() As DataRow
        Dim dtDet As New DataTable
        Dim dtLin As New DataTable
        Dim i, I2 As Integer
        Dim blnArtEncontrado As Boolean

        'Calculamos las diferencias del albaran
        Try
            'Cargamos en un datatable de trabajo dtDet, las lineas del detalleAlbaranesTraspaso que tenemos en memoria
            'y que pertenecen al albaran actual (venta.lineas), para cademos de hacernos el control de modificaciones
            Dim dcP As String = "Año={0} AND Serie='{1}' AND Numero={2}"
            dcP = String.Format(dcP, iAño, sSerie, iNumero)
            dr = dttDetalles.Select(dcP)
            dtDet = dttDetalles.Clone
            dtLin = Venta.Lineas.Clone

            For i = 0 To dr.Length - 1
                dtDet.ImportRow(dr(i))
            Next
            For i = 0 To Venta.Lineas.Rows.Count - 1
                dtLin.ImportRow(Venta.Lineas.Rows(i))
            Next

            For i = 0 To dtDet.Rows.Count - 1
                blnArtEncontrado = False
                ' The code and description are cut to 35 characters so that PadRight(35) aligns
                ' the next column; a longer text would otherwise push the quantities out of line.
                sValor = Mid(dtDet.Rows(i).Item("CodigoDeArticulo") & " " & dtDet.Rows(i).Item("Descripcion"), 1, 35)
                For I2 = 0 To dtLin.Rows.Count - 1
                    ' Each note line is paired with the first sale line that has the same article
                    ' code. Example: note quantity 5 and CantidadFacturada 3 give the name padded
                    ' to 35, then "5" padded to 30, then "3".
                    If dtDet.Rows(i).Item("CodigoDeArticulo") = dtLin.Rows(I2).Item("CodigoDeArticulo") Then
                        blnArtEncontrado = True
                        If dtDet.Rows(i).Item("Cantidad") <> dtLin.Rows(I2).Item("CantidadFacturada") Then
                            If arlTextoCambios.Count = 0 Then 'Pte.Traducir
                                arlTextoCambios.Add(CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(20) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Albaran", False) & Space(10) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Recepcion", False))
                                arlTextoCambios.Add("_______________________________________________________________________________")
                                arlTextoCambios.Add(sValor.PadRight(35, " ") & dtDet.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & dtLin.Rows(I2).Item("CantidadFacturada").ToString)
                            Else
                                arlTextoCambios.Add(sValor.PadRight(35, " ") & dtDet.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & dtLin.Rows(I2).Item("CantidadFacturada").ToString)
                            End If
                        End If
                        ' The matched sale line is removed before leaving the inner loop, so a
                        ' second note line for the same article pairs with the next sale line
                        ' instead of the same one.
                        dtLin.Rows.RemoveAt(I2)
                        Exit For
                    End If
                Next
                ' A note line with no sale line for its article is reported as received 0.
                If Not blnArtEncontrado Then
                    If arlTextoCambios.Count = 0 Then 'Pte.Traducir
                        arlTextoCambios.Add(CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(20) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Albaran", False) & Space(10) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Recepcion", False))
                        arlTextoCambios.Add("_______________________________________________________________________________")
                        arlTextoCambios.Add(sValor.PadRight(35, " ") & dtDet.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & "0")
                    Else
                        arlTextoCambios.Add(sValor.PadRight(35, " ") & dtDet.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & "0")
                    End If
                End If
            Next

            'Llegados a este punto, si hay lineas en dtLin, habrá artículos añadidos
            For i = 0 To dtLin.Rows.Count - 1
                sValor = Mid(dtLin.Rows(i).Item("CodigoDeArticulo") & " " & dtLin.Rows(i).Item("Descripcion"), 1, 35)
                If arlTextoCambios.Count = 0 Then 'Pte.Traducir
                    arlTextoCambios.Add(CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(20) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Albaran", False) & Space(10) & CadenaTraducida("Generico", "Cantidad", False) & " " & CadenaTraducida("Generico", "Recepcion", False))
                    arlTextoCambios.Add("_______________________________________________________________________________")
                    arlTextoCambios.Add(sValor.PadRight(35, " ") & "0".PadRight(30, " ") & dtLin.Rows(i).Item("CantidadFacturada").ToString)
                Else
                    arlTextoCambios.Add(sValor.PadRight(35, " ") & "0".PadRight(30, " ") & dtLin.Rows(i).Item("CantidadFacturada").ToString)
                End If
            Next

        Catch ex As Exception
            ' On error the message is shown and the lines built so far are returned.
            MsgBox("Error calculando diferencias: " & ex.Message)
        End Try

        Return arlTextoCambios

    End Function

    ''' <summary>
    ''' Returns False only when TPVVentasEnReposo holds a row whose origin is this Albaran text with
    ''' type 'AT'; the message shows the Mesa of the first such row. A query failure is logged and
    ''' the default True is kept, so the operation goes ahead.
    ''' </summary>
    Private Function ComprobarAlbaranNoEnReposo(ByVal sAlbaran As String) As Boolean
        ComprobarAlbaranNoEnReposo = True

        Try
            Dim sSQL As String
            Dim dtB As DataTable
            sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeDocumentoOrigen='{0}' AND TipoDeDocumentoOrigen='AT'"
            ' Single quotes in the Albaran text are doubled before it is placed inside the SQL
            ' literal.
            sSQL = String.Format(sSQL, Replace(sAlbaran, "'", "''"))
            dtB = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            If dtB.Rows.Count > 0 Then
                Dim sMsg As String = CadenaTraducida(Me.Name, "msg_EstanEnReposo", False)
                sMsg = String.Format(sMsg, sAlbaran, dtB.Rows(0).Item("Mesa"))
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                ComprobarAlbaranNoEnReposo = False
            End If

        Catch ex As Exception
            GuardarError("ComprobarAlbaranNoEnReposo: " & ex.Message, ex.StackTrace.ToString)
        End Try

    End Function


    ''' <summary>
    ''' Receives each checked note that is not parked through RecepcionarAlbaranDeTraspaso and stops
    ''' at the first one that fails. The result is the last helper call's value, so it stays False
    ''' when no row is checked or every checked row is parked, and then ProcesaTecla skips the
    ''' reload.
    ''' </summary>
    Private Function RecepcionarAlbaranesTraspaso() As Boolean
        ' Cursor de espera
        Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS(False)
        Dim nRow As Integer
        Try
            For nRow = 0 To GCabecera.DataRowCount
                If GCabecera.GetRowCellValue(nRow, "Seleccionar") Then
                    ' A parked note shows its message and is skipped; the loop goes on with the
                    ' remaining checked rows.
                    If ComprobarAlbaranNoEnReposo(GCabecera.GetRowCellValue(nRow, "Albaran")) Then
                        RecepcionarAlbaranesTraspaso = Helpers.DAL.Rutinas.RecepcionarAlbaranDeTraspaso(GCabecera.GetRowCellValue(nRow, "Albaran"), GCabecera.GetRowCellValue(nRow, "CodigoDeAlmacen"), GCabecera.GetRowCellValue(nRow, "Vendedor"), dttDetalles, Venta.Lineas, False)
                        If Not RecepcionarAlbaranesTraspaso Then Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception anywhere in the loop makes the whole operation report failure after
            ' logging and showing it.
            RecepcionarAlbaranesTraspaso = False
            GuardarError("RecepcionarAlbaranesTraspaso: " & ex.Message, ex.StackTrace.ToString)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        'Cursor Normal
        Me.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Prints labels for the focused note. It reloads the note's header and lines, builds a dataset
    ''' of company, store, till, seller, customer and a General row with today's date, then prints
    ''' either one ticket per line or one report row per unit, as configured.
    ''' </summary>
    Private Sub ImprimirEtiquetas()
        ' Ahora hay que enviar el numero de serie como un filtro de más
        Dim dtCabecera As DataTable = Nothing
        Dim dtDetalles As DataTable = Nothing
        Dim sSQL As String
        Dim iAno As Integer
        Dim iNumero As Long
        Dim sSerie As String = ""
        ' Integer.MinValue means no row is focused, so there is nothing to print.
        If GCabecera.FocusedRowHandle = Integer.MinValue Then
            Exit Sub
        End If
        Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Albaran"), sSerie, iNumero, iAno)

        ' Header and lines are re-queried by Numero, Serie and Año, so the labels use the stored
        ' note and not the grid copy.
        sSQL = "SELECT * FROM AlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
        sSQL = String.Format(sSQL, iNumero, Replace(sSerie, "'", "''"), iAno)
        Dim sSQLDet As String = "SELECT * FROM DetalleAlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
        sSQLDet = String.Format(sSQLDet, iNumero, Replace(sSerie, "'", "''"), iAno)
        ' A WS failure warns, flags WS as failed and prints nothing.
        If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
            Try
                blnDesactivadosWS = False
                dtCabecera = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                dtDetalles = WS.Obtener(iOfficeClienteID, sSQLDet).Tables(0).Copy
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtCabecera)
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtDetalles)
            Catch ex As Exception
                'ERROR
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnDesactivadosWS = True
                Exit Sub
            End Try
        Else
            dtCabecera = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            dtDetalles = VGSQL.ExecuteSQL2DT(sSQLDet, False, True)
        End If

        ' A note without lines prints nothing.
        If dtDetalles.Rows.Count > 0 Then
            Dim i, x As Integer
            Dim dr As DataRow

            Dim dsEtiquetas As DataSet
            Dim dtArticulo As DataTable
            Dim dtGeneral As DataTable = New DataTable
            Dim arrTicket As ArrayList
            Dim doc As DocumentoTicket
            Dim doc2 As DocumentoInforme
            Dim sValor As String
            Dim vi As VisorInforme

            'Seteamos la tabla general
            With dtGeneral
                .Columns.Add("Fecha", GetType(System.String))
            End With
            dr = dtGeneral.NewRow
            dr.Item("Fecha") = Now.Date.ToString()
            dtGeneral.Rows.Add(dr)

            dtGeneral.TableName = "General"

            'Formamos nuestro dataset con los datatables obtenidos
            dsEtiquetas = New DataSet("Etiquetas")
            dsEtiquetas.Tables.Add(Helpers.DAL.Tablas.Empresa())
            dsEtiquetas.Tables.Add(Helpers.DAL.Tablas.Tienda(0))
            dsEtiquetas.Tables.Add(Helpers.DAL.Tablas.Caja(0, 0))
            ' The seller comes from the current sale's first Vendedor row and the customer from
            ' the note header's CodigoDeCliente, so both tables must have a row.
            dsEtiquetas.Tables.Add(Helpers.DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))
            dsEtiquetas.Tables.Add(Helpers.DAL.Tablas.Cliente(dtCabecera.Rows(0).Item("CodigoDeCliente")))
            dsEtiquetas.Tables.Add(dtGeneral)


            ' Ticket format: one document per note line, built around a single-row Articulo table
            ' for that line.
            If Parametros.Impresion.Etiquetas.blnFormatoTicket Then

                For i = 0 To dtDetalles.Rows.Count - 1

                    'Debemos pasarle cada uno de los artículos al documento de impresión
                    dtArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtDetalles.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    ' Lines whose article is missing from the local Articulos table are skipped
                    ' without a message.
                    If dtArticulo Is Nothing OrElse dtArticulo.Rows.Count = 0 Then Continue For

                    'Eliminamos la tabla de articulos para que se pueda preparar el nuevo 
                    '(se va a imprimir la misma etiqueta tantas veces como unidades haya para esa línea)

                    If dsEtiquetas.Tables.Contains("Articulo") Then
                        dsEtiquetas.Tables.Remove("Articulo")
                    End If
                    dtArticulo.TableName = "Articulo"
                    ' Quantity, price and amount come from the note line, not from the article
                    ' record.
                    dtArticulo.Columns.Add("Cantidad", GetType(System.Double))
                    dtArticulo.Columns.Add("Precio", GetType(System.Double))
                    dtArticulo.Columns.Add("Importe", GetType(System.Double))
                    dtArticulo.Columns.Add("CBImporte", GetType(System.String))
                    dtArticulo.Columns.Add("CBCantidad", GetType(System.String))
                    dtArticulo.Rows(0).Item("Cantidad") = dtDetalles.Rows(i).Item("Cantidad")
                    dtArticulo.Rows(0).Item("Precio") = dtDetalles.Rows(i).Item("PrecioVenta")
                    dtArticulo.Rows(0).Item("Importe") = dtDetalles.Rows(i).Item("Importe")
                    ' Values are rounded to the company decimals before being turned into barcode
                    ' text; for example 12.346 with two importe decimals becomes 12.35.
                    dtArticulo.Rows(0).Item("CBImporte") = Helpers.DAL.Rutinas.GenerarCodigoBarrasEtiquetasImporte(System.Math.Round(dtArticulo.Rows(0).Item("Importe"), Parametros.General.Empresa.intDecimalesImporte), dtArticulo.Rows(0).Item("CodigoDeArticulo"))
                    dtArticulo.Rows(0).Item("CBCantidad") = Helpers.DAL.Rutinas.GenerarCodigoBarrasEtiquetasCantidad(System.Math.Round(dtArticulo.Rows(0).Item("Cantidad"), Parametros.General.Empresa.intDecimalesCantidad), dtArticulo.Rows(0).Item("CodigoDeArticulo"))


                    dsEtiquetas.Tables.Add(dtArticulo)
                    Helpers.DAL.Rutinas.Traducir(dsEtiquetas)
                    ' The dataset is written with its schema on every iteration, so the XML file
                    ' keeps only the last line's data.
                    dsEtiquetas.WriteXml(strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                    doc = New DocumentoTicket(Parametros.Impresion.Etiquetas.strFicheroDocumento)
                    doc.Generar(dsEtiquetas)
                    arrTicket = doc.ArrayTicket
                    'Imprimimos el ticket
                    If Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        doc.Etiquetas = True
                        doc.Imprimir(1, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                    End If
                Next
            Else
                'Creamos una nueva tabla que contendrá los datos para imprimir las etiquetas
                dtArticulo = New DataTable
                dtArticulo.TableName = "Articulo"

                'tabla de Etiquetas
                dtArticulo.Columns.Add("CodigoDeArticulo", GetType(System.String))
                dtArticulo.Columns.Add("Descripcion", GetType(System.String))
                dtArticulo.Columns.Add("Precio", GetType(System.Double))
                dtArticulo.Columns.Add("CB", GetType(System.String))

                For i = 0 To dtDetalles.Rows.Count - 1
                    ' The EAN13 barcode is read per line from Articulos through the same WS or
                    ' local source used for the note; NULL is turned into an empty string in SQL.
                    sSQL = "SELECT CASE WHEN CodigoBarras_Ean13 IS NULL THEN '' ELSE CodigoBarras_Ean13 END AS CB FROM Articulos WHERE CodigoDeArticulo='" & Replace(dtDetalles.Rows(i).Item("CodigoDeArticulo") & "", "'", "''") & "'"
                    If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
                        sValor = WS.ObtenerValor(iOfficeClienteID, sSQL)
                    Else
                        sValor = VGSQL.ExecuteSQLScalar(sSQL, True)
                    End If

                    For x = 0 To dtDetalles.Rows(i).Item("Cantidad") - 1
                        dr = dtArticulo.NewRow
                        dr.Item("CodigoDeArticulo") = dtDetalles.Rows(i).Item("CodigoDeArticulo")
                        dr.Item("Descripcion") = dtDetalles.Rows(i).Item("Descripcion")
                        dr.Item("Precio") = dtDetalles.Rows(i).Item("PrecioVenta")
                        dr.Item("CB") = sValor
                        dtArticulo.Rows.Add(dr)
                    Next
                Next

                dsEtiquetas.Tables.Add(dtArticulo)
                Helpers.DAL.Rutinas.Traducir(dsEtiquetas)
                dsEtiquetas.WriteXml(strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                'Imprimimos las etiquetas
                doc2 = New DocumentoInforme(Parametros.Impresion.Etiquetas.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                doc2.ActivarFormulasInforme()
                doc2.Generar(dsEtiquetas)
                ' The report window opens only with the labels' preliminary view on; otherwise the
                ' labels go straight to the printer.
                If Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    vi = New VisorInforme
                    With vi
                        .Documento = doc2
                        If Parametros.Impresion.Etiquetas.blnVistaPreliminar Then
                            .ShowDialog()
                        Else
                            doc2.Imprimir(1)
                        End If
                    End With
                    ' The viewer is disposed in both the preview and the direct-print case.
                    vi.Dispose()
                End If


            End If

        End If
    End Sub
    ''' <summary>
    ''' Prints the focused note. It reloads the header and lines, adds descriptive columns for
    ''' manufacturer, family, subfamily, brand and colour, fills them per line, and hands both
    ''' tables to ImprimirAlbaranTraspaso.
    ''' </summary>
    Private Sub Imprimir()
        Dim dtCabecera As DataTable = Nothing
        Dim dtDetalles As DataTable = Nothing
        Dim iAno As Integer
        Dim iNumero As Long
        Dim sSerie As String = ""
        Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Albaran"), sSerie, iNumero, iAno)
        Dim sSQL As String = "SELECT * FROM AlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
        sSQL = String.Format(sSQL, iNumero, Replace(sSerie, "'", "''"), iAno)
        Dim sSQLDet As String = "SELECT * FROM DetalleAlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
        sSQLDet = String.Format(sSQLDet, iNumero, Replace(sSerie, "'", "''"), iAno)
        If If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos"), True, False) Then
            Try
                blnDesactivadosWS = False
                dtCabecera = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                dtDetalles = WS.Obtener(iOfficeClienteID, sSQLDet).Tables(0).Copy
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtCabecera)
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dtDetalles)

            Catch ex As Exception
                'ERROR
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnDesactivadosWS = True
                Exit Sub
            End Try
        Else
            dtCabecera = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            dtDetalles = VGSQL.ExecuteSQL2DT(sSQLDet, False, True)
        End If

        Dim dt As DataTable
        Dim i, x As Integer
        Dim sValor As String

        ' Color and Talla are written further down without being added here, so they must come
        ' from the SELECT * columns of DetalleAlbaranTraspaso.
        With dtDetalles
            .Columns.Add("FabricantesFabricante", GetType(System.String))
            .Columns.Add("FabricantesNombre", GetType(System.String))
            .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(System.String))
            .Columns.Add("DescripcionFamilia", GetType(System.String))
            .Columns.Add("ArticulosSubfamilia", GetType(System.String))
            .Columns.Add("DescripcionSubFamilia", GetType(System.String))
            .Columns.Add("ArticulosMarca", GetType(System.String))
            .Columns.Add("DescripcionMarca", GetType(System.String))
            .Columns.Add("DescripcionColor", GetType(System.String))
        End With
        ' Extended descriptions use one joined query per line, with CASE turning NULL into an
        ' empty string for every field.
        If Parametros.Impresion.Ticket.blnDescripcionExtendida Then
            'Añadido 27/11/2010
            sSQL = ""
            sSQL &= "SELECT Articulos.CodigoDeArticulo, "
            sSQL &= "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
            sSQL &= "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
            sSQL &= "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
            sSQL &= "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
            sSQL &= "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
            sSQL &= "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
            sSQL &= "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
            sSQL &= "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
            sSQL &= "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
            sSQL &= "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
            sSQL &= "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
            ' In the nested joins Articulos is the preserved side, so an article row is returned
            ' even when it has no family, manufacturer, colour, brand or subfamily record.
            sSQL &= "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
            sSQL &= "     Fabricantes RIGHT OUTER JOIN "
            sSQL &= "     Articulos LEFT OUTER JOIN "
            sSQL &= "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
            ' With the manufacturer-brand hierarchy on, a brand is matched by Fabricante and Marca
            ' together; otherwise Marca alone is enough.
            If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then

                sSQL &= "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
            Else
                sSQL &= "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
            End If
            ' With the family-subfamily hierarchy on, a subfamily is matched by Familia and
            ' Subfamilia; otherwise Subfamilia alone.
            If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then

                sSQL &= "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
            Else
                sSQL &= "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
            End If
            sSQL &= "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
            ' {0} is filled per line with the quote-doubled article code.
            sSQL &= "WHERE Articulos.CodigoDeArticulo = '{0}' "

            For i = 0 To dtDetalles.Rows.Count - 1
                dt = VGSQL.ExecuteSQL2DT(String.Format(sSQL, Replace(dtDetalles.Rows(i).Item("CodigoDeArticulo") & "", "'", "''")), False, True)
                If dt.Rows.Count > 0 Then
                    dtDetalles.Rows(i).Item("FabricantesFabricante") = dt.Rows(0).Item("FabricantesFabricante")
                    dtDetalles.Rows(i).Item("FabricantesNombre") = dt.Rows(0).Item("FabricantesNombre")
                    dtDetalles.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dt.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                    dtDetalles.Rows(i).Item("DescripcionFamilia") = dt.Rows(0).Item("DescripcionFamilia")
                    dtDetalles.Rows(i).Item("ArticulosSubfamilia") = dt.Rows(0).Item("ArticulosSubfamilia")
                    dtDetalles.Rows(i).Item("DescripcionSubFamilia") = dt.Rows(0).Item("DescripcionSubFamilia")
                    dtDetalles.Rows(i).Item("ArticulosMarca") = dt.Rows(0).Item("ArticulosMarca")
                    dtDetalles.Rows(i).Item("DescripcionMarca") = dt.Rows(0).Item("DescripcionMarca")
                    dtDetalles.Rows(i).Item("Color") = dt.Rows(0).Item("Color")
                    dtDetalles.Rows(i).Item("DescripcionColor") = dt.Rows(0).Item("DescripcionColor")
                    dtDetalles.Rows(i).Item("Talla") = dt.Rows(0).Item("Talla")
                Else
                    dtDetalles.Rows(i).Item("FabricantesFabricante") = ""
                    dtDetalles.Rows(i).Item("FabricantesNombre") = ""
                    dtDetalles.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                    dtDetalles.Rows(i).Item("DescripcionFamilia") = ""
                    dtDetalles.Rows(i).Item("ArticulosSubfamilia") = ""
                    dtDetalles.Rows(i).Item("DescripcionSubFamilia") = ""
                    dtDetalles.Rows(i).Item("ArticulosMarca") = ""
                    dtDetalles.Rows(i).Item("DescripcionMarca") = ""
                    dtDetalles.Rows(i).Item("Color") = ""
                    dtDetalles.Rows(i).Item("DescripcionColor") = ""
                    dtDetalles.Rows(i).Item("Talla") = ""
                End If
            Next

        Else

            ' Without extended descriptions, family and brand fields are left empty and only
            ' colour and size are read. The colour description is looked up from the Color value
            ' written just before it, so these steps must stay in this order.
            For i = 0 To dtDetalles.Rows.Count - 1
                dtDetalles.Rows(i).Item("FabricantesFabricante") = ""
                dtDetalles.Rows(i).Item("FabricantesNombre") = ""
                dtDetalles.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                dtDetalles.Rows(i).Item("DescripcionFamilia") = ""
                dtDetalles.Rows(i).Item("ArticulosSubfamilia") = ""
                dtDetalles.Rows(i).Item("DescripcionSubFamilia") = ""
                dtDetalles.Rows(i).Item("ArticulosMarca") = ""
                dtDetalles.Rows(i).Item("DescripcionMarca") = ""
                sValor = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Color IS NULL THEN '' ELSE Color END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtDetalles.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                ' A missing article makes the scalar lookup return Nothing, which is stored as an
                ' empty string.
                dtDetalles.Rows(i).Item("Color") = IIf(sValor Is Nothing, "", sValor)
                sValor = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Talla IS NULL THEN '' ELSE Talla END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtDetalles.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                dtDetalles.Rows(i).Item("Talla") = IIf(sValor Is Nothing, "", sValor)
                sValor = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" & Replace(dtDetalles.Rows(i).Item("Color") & "", "'", "''") & "'", True)
                dtDetalles.Rows(i).Item("DescripcionColor") = IIf(sValor Is Nothing, "", sValor)
            Next
        End If

        ' The tables are renamed before the helper receives them.
        dtCabecera.TableName = "Albaran"
        dtDetalles.TableName = "DetalleAlbaranTraspaso"

        Helpers.DAL.Rutinas.ImprimirAlbaranTraspaso(dtCabecera, dtDetalles, True, False)

    End Sub

#End Region

    ''' <summary>
    ''' Row height: a configured value above 0 wins, touch screens otherwise get 30, and the
    ''' designer height is kept in all other cases.
    ''' </summary>
    Private Sub PreparaLayout()

        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        ElseIf Parametros.General.Configuracion.blnPantallaTactil Then
            GCabecera.RowHeight = 30
        End If

        ' Mid from position 2 drops the first character of the translated action text before it is
        ' used as the title.
        Me.Text = Mid(Aplicacion.CadenaTraducida("Accion", "StocksRecepcionDeMercancias", False), 2)

        BtSalir.Text = Parametros.Navegacion.strSalir
        BtAceptar.Text = Parametros.Navegacion.strAceptar
        BtImprimir.Text = Parametros.Navegacion.strImprimir
        BtConfirmar.Text = Parametros.Navegacion.strConfirmar
        BtAnterior.Text = Parametros.Navegacion.strAnterior
        BtSiguiente.Text = Parametros.Navegacion.strSiguiente
        BtEtiquetas.Text = CadenaTraducida("Generico", "Etiquetas", "F5", False, True, False)

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            BtImprimir.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirResumen.png")
            BtConfirmar.ImageButton = Aplicacion.resImagenes.GetResource("General.Confirmar.png")
            BtAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
            BtSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
            BtEtiquetas.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.VentasFacturaDeCliente.png")
        End If

        ' Confirm starts disabled; checking a note or focusing a row enables it later.
        BtConfirmar.Enabled = False
        LimpiarVenta = False

        ' Labels, printing and Aceptar are each enabled from their own configuration setting.
        BtEtiquetas.Enabled = Parametros.Impresion.Etiquetas.blnImprimir
        BtImprimir.Enabled = Parametros.Impresion.AlbaranTraspaso.blnImprimir
        BtAceptar.Enabled = Parametros.AlbaranTraspaso.Configuracion.blnPermitirModificar

    End Sub

    ''' <summary>
    ''' The button handlers pass the same key codes that the keyboard would, so both paths behave
    ''' alike.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtConfirmar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtConfirmar.Click
        ' Disabled on click; ProcesaTecla enables it again once the receipt attempt returns.
        BtConfirmar.Enabled = False
        ProcesaTecla(sender, Parametros.Navegacion.keyConfirmar)
    End Sub

    Private Sub BtAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAnterior.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSiguiente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub

    Private Sub BtImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub BtEtiquetas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEtiquetas.Click
        ProcesaTecla(sender, Keys.F5)
    End Sub

    ''' <summary>
    ''' The checkbox value is written straight into the row because it has not been posted yet when
    ''' this event fires; the scan below then sees the new state.
    ''' </summary>
    Private Sub GCabecera_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GCabecera.CellValueChanging

        If e.Column.FieldName = "Seleccionar" Then
            GCabecera.SetRowCellValue(e.RowHandle, "Seleccionar", e.Value)
            BtConfirmar.Enabled = False
            Dim nRow As Integer
            For nRow = 0 To GCabecera.DataRowCount
                ' Confirm is enabled only if at least one checked note is not yet received.
                ' Example: two checked rows that are both Recepcionado leave it disabled.
                If If(GCabecera.GetRowCellValue(nRow, "Seleccionar") AndAlso Not GCabecera.GetRowCellValue(nRow, "Recepcionado"), True, False) Then
                    BtConfirmar.Enabled = True
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GCabecera.DoubleClick
        ' A double-click imports the focused note only when it has not been received.
        If Not GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Recepcionado") Then
            ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
        End If
    End Sub

    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged

        ' Runs only on touch screens, while blnSaltarFiltro is set and focus is on a negative
        ' handle such as the filter row: it opens the on-screen keyboard for the newly focused
        ' column.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro AndAlso GCabecera.FocusedRowHandle < 0 Then
            ' The keyboard starts with the current filter text of that column; a missing value
            ' becomes an empty string.
            Dim sValor As String = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns.Item(e.FocusedColumn.FieldName))
            If sValor Is Nothing Then sValor = ""
            Dim tc As New frmTecladoEmergente(sValor)
            With tc
                ' The keyboard form is positioned from this form's top, height, width and left
                ' edge.
                .PadreTop = Me.Top
                .PadreHeight = Me.Height
                .PadreWight = Me.Width
                .HeightStatus = 0
                .LeftVenta = Me.Left

                .Text = e.FocusedColumn.Caption

                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim sBusqueda As String
                    ' With blnCondicionLike the text is wrapped in asterisks for a contains match,
                    ' so "abc" becomes "*abc*"; an empty buffer stays empty, which clears the
                    ' filter.
                    If Parametros.Articulos.Formulario.blnCondicionLike Then
                        If .Buffer = "" Then
                            sBusqueda = ""
                        Else
                            sBusqueda = "*" & .Buffer & "*"
                        End If
                    Else
                        sBusqueda = .Buffer
                    End If
                    ' Writing into the filter row's cell applies the filter to the header list.
                    GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, sBusqueda)
                End If

                ' The keyboard form is disposed after each use, whatever the dialog result.
                .Dispose()
            End With
        End If

    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged

        ' blnSaltarFiltro still holds the previous row's state here, so this runs when focus
        ' leaves the auto-filter row for a data row.
        If Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle >= 0 Then
                ' Moving to Total fires FocusedColumnChanged while blnSaltarFiltro is still True,
                ' but the handle is now 0 or higher, so no keyboard opens.
                GCabecera.FocusedColumn = GCabecera.Columns("Total")
            End If
        End If
        ' The flag is True only while the filter row is focused on a touch screen; any other row
        ' clears it.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = -999997 Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If

        ' Negative handles, such as the filter row, keep Confirm enabled and Aceptar as
        ' configured. A received note disables both.
        If GCabecera.FocusedRowHandle < 0 OrElse Not GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Recepcionado") Then
            BtConfirmar.Enabled = True
            BtAceptar.Enabled = Parametros.AlbaranTraspaso.Configuracion.blnPermitirModificar
        Else
            BtConfirmar.Enabled = False
            BtAceptar.Enabled = False
        End If

    End Sub

    Private Sub GCabecera_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GCabecera.RowStyle
        ' Received notes, visible only while bVerFinalizados is on, are drawn in gray.
        If GCabecera.GetRowCellValue(e.RowHandle, "Recepcionado") Then
            'Style = Gris
            e.Appearance.ForeColor = Color.Gray
        End If
    End Sub

    Private Sub GDetalles_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GDetalles.RowStyle
        ' Detail rows are grayed according to the Recepcionado value of GCabecera's focused row.
        If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Recepcionado") Then
            'Style = Gris
            e.Appearance.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' False by default; InitData adds the Recepcionado=0 filter while it stays False, and
    ''' OnVerFinalizados flips it.
    ''' </summary>
    Dim bVerFinalizados As Boolean = False
    ''' <summary>
    ''' Adds the show-received check item to every column header menu; its checked state mirrors
    ''' bVerFinalizados when the menu opens.
    ''' </summary>
    Private Sub GCabecera_ShowGridMenu(sender As Object, e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GCabecera.ShowGridMenu
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Column Then

            Dim menu As GridViewColumnMenu = CType(e.Menu, GridViewColumnMenu)
            If menu.Column IsNot Nothing Then

                menu.Items.Add(CreateCheckItem(CadenaTraducida("Generico", "Mostrar", False) & " " & CadenaTraducida("Generico", "AlbaranesRecepcionados", False).ToLower, menu.Column, bVerFinalizados, DevExpress.XtraGrid.Columns.FixedStyle.Left))


            End If
        End If
    End Sub
    ' Creates a check item.
    Private Function CreateCheckItem(ByVal caption As String, ByVal column As DevExpress.XtraGrid.Columns.GridColumn, ByVal bChecked As Boolean, ByVal style As DevExpress.XtraGrid.Columns.FixedStyle, Optional ByVal image As Image = Nothing) As DXMenuCheckItem
        Dim item As New DXMenuCheckItem(caption, bChecked, image, New EventHandler(AddressOf OnVerFinalizados))
        Return item
    End Function
    ''' <summary>
    ''' Each click flips the filter and reloads the data, then enables navigation and printing only
    ''' when the new list has rows.
    ''' </summary>
    Private Sub OnVerFinalizados(ByVal sender As Object, ByVal e As EventArgs)
        bVerFinalizados = Not bVerFinalizados
        InitData() ' carga de datos

        BtAnterior.Enabled = GCabecera.RowCount > 0
        BtSiguiente.Enabled = GCabecera.RowCount > 0
        BtImprimir.Enabled = GCabecera.RowCount > 0

    End Sub

End Class
