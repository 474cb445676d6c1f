''' <summary>
''' Shows one customer's past purchases in a master-detail grid: header rows summarise each document
''' by type, date, series, number, store and till, and each header expands to that document's
''' article lines. The Cliente property must be set before the form is shown. Its setter loads the
''' customer row that Load, PreparaLayout and CargarGrid read from Rows(0). Load sizes the controls,
''' restores saved grid layouts, builds both queries, ties them with a six-column DataRelation and
''' binds the grid. Keys and the two buttons all go through ProcesaTecla, which either closes the
''' form or opens the focused document. blnCargando and blnSaltarFiltro coordinate the first focus
''' placement and the touch-screen keyboard on the grid's filter row.
''' </summary>
Public Class frmUltimasCompras
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Customer row(s) filled by the Cliente setter. Load treats Nothing or zero rows as a failed
    ''' lookup and cancels the form, so every later read of Rows(0) can assume at least one row.
    ''' </summary>
    Private dttMiCliente As DataTable
    Private MiCliente As Integer
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    ''' <summary>
    ''' Settings section names under which FormClosing saves, and Load restores, the header view
    ''' layout and the detail view layout respectively.
    ''' </summary>
    Private strSeccionLayout As String = "frmUltimasCompras.Grid"
    Private strSeccionLayout1 As String = "frmUltimasComprasDet.Grid"
    ''' <summary>
    ''' True from Load until the first Activated event, so the initial column focus is applied only
    ''' once and not on every reactivation.
    ''' </summary>
    Private blnCargando As Boolean
    ''' <summary>
    ''' In touch mode this is True while the header view's focus is on the auto-filter row.
    ''' FocusedColumnChanged opens the on-screen keyboard only while it is True.
    ''' </summary>
    Private blnSaltarFiltro As Boolean

    Public Sub New()

        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Public Property Cliente() As Integer
        Get
            Return MiCliente
        End Get
        Set(ByVal Value As Integer)
            ' The setter does the data loading, so assigning Cliente triggers a query. Any
            ' exception from the Aplicacion.WS call falls back to the VGSQL query, which means the
            ' field ends up holding a table, possibly empty, rather than staying Nothing after a
            ' failed call.
            MiCliente = Value

            ' The same two-part test recurs throughout the form: the Aplicacion.WS path is used
            ' only when blnUtilizarWS is set and the OnlineConsultaCliente flag of the first
            ' dttTienda row is true. In every other case the VGSQL query is used.
            If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
                Try
                    dttMiCliente = Aplicacion.WS.CargarCliente(MiCliente, Aplicacion.iOfficeClienteID).Tables(0).Copy
                Catch ex As Exception
                    dttMiCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Value, False, True)
                End Try
            Else
                dttMiCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Value, False, True)
            End If

        End Set
    End Property

    Private Sub frmUltimasCompras_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs once after Load. In touch mode focus goes to the Importe column, otherwise to
        ' Numero, and the grid control then receives keyboard focus.
        If blnCargando Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                'Seleccionamos la 2ª columna.
                GCabecera.FocusedColumn = GCabecera.Columns("Importe")
            Else
                'Seleccionamos la 4ª columna.
                GCabecera.FocusedColumn = GCabecera.Columns("Numero")
            End If

            GridCompras.Focus()

            blnCargando = False
            ' The order matters here. blnSaltarFiltro is still False (set in Load) while
            ' FocusedColumn changes above, so FocusedColumnChanged cannot pop up the keyboard
            ' during this setup. It becomes True only afterwards.
            blnSaltarFiltro = True
        End If
    End Sub

    Private Sub frmUltimasCompras_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both view layouts are saved on every close, so user changes to column order or width
        ' reappear on the next Load through RecuperaGridLayout.
        Aplicacion.GuardaGridLayout(strSeccionLayout, GCabecera)
        Aplicacion.GuardaGridLayout(strSeccionLayout1, GDetalles)
    End Sub

    Private Sub frmUltimasCompras_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Guards every later Rows(0) access. If Cliente was never set, or the lookup returned no
        ' row, a warning is shown and the form returns Cancel before any control is positioned or
        ' queried.
        If Me.dttMiCliente Is Nothing OrElse Me.dttMiCliente.Rows.Count = 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        blnSaltarFiltro = False
        blnCargando = True
        ' Screen.GetBounds(Me) gives the full bounds of the screen containing the form.
        ' PosicionaControles then sizes the form to exactly that and places it at 0,0.
        lAnchoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Width
        lAltoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Height
        ' The order is significant. The layout is restored before CargarGrid binds the data.
        ' FormateaGrid addresses columns by field name and runs after the bind. The master row can
        ' be expanded only once the grid is initialised.
        Call PosicionaControles()
        Call PreparaLayout()
        Call Aplicacion.RecuperaGridLayout(strSeccionLayout, GCabecera)
        Call Aplicacion.RecuperaGridLayout(strSeccionLayout1, GDetalles)
        Call CargarGrid()
        Call FormateaGrid()
        GridCompras.ForceInitialize()
        ' Expands the initially focused header so its article lines are visible without a click.
        GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, True)

        ' This runs after CargarGrid because CargarGrid resets blnDesactivadosWS to False before
        ' each Aplicacion.WS call and sets it to True when a call fails and VGSQL is used. Green
        ' means the calls in this load succeeded, and red means they fell back. The ElseIf branch
        ' shows red when the Aplicacion.WS path is off but a failure is still flagged. Otherwise
        ' the indicator is hidden.
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            If Aplicacion.blnDesactivadosWS = False Then
                lbWS.ForeColor = Color.ForestGreen
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
            Else
                lbWS.ForeColor = Color.Red
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
            End If
        ElseIf (Aplicacion.blnDesactivadosWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            lbWS.ForeColor = Color.Red
            lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
            PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
        Else
            lbWS.Visible = False
            PiWS.Visible = False
        End If

        ' Repeats the placement from PosicionaControles because the label text was just set. The
        ' label is right-aligned to the grid's right edge using its current Width, and the icon
        ' sits 5 px to its left.
        PiWS.Top = GridCompras.Top + GridCompras.Height + 5
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GridCompras.Left + GridCompras.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5

    End Sub

    Private Sub FormateaGrid()

        ' Enables the auto-filter row on the header view. The touch keyboard handlers work on this
        ' row.
        GCabecera.OptionsView.ShowAutoFilterRow = True

        ' The whole formatting block is inside a Try with an empty Catch. A missing column or
        ' unusable configuration value silently stops the remaining formatting instead of failing
        ' the load.
        Try

            GCabecera.Columns("Doc").Caption = Aplicacion.CadenaTraducida("Generico", "Tipo", False)
            GCabecera.Columns("Fecha").Caption = Aplicacion.CadenaTraducida("Generico", "Fecha", False)
            GCabecera.Columns("Serie").Caption = Aplicacion.CadenaTraducida("Generico", "Serie", False)
            GCabecera.Columns("Numero").Caption = Aplicacion.CadenaTraducida("Generico", "Numero", False)
            ' A non-empty LiteralTienda in the company row replaces the translated store caption.
            ' DBNull or an empty string falls back to the frmINI translation.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") IsNot DBNull.Value _
            AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") <> "" Then
                GCabecera.Columns("Tienda").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda")
            Else
                GCabecera.Columns("Tienda").Caption = Aplicacion.CadenaTraducida("frmINI", "Tienda", False)
            End If
            GCabecera.Columns("Caja").Caption = Aplicacion.CadenaTraducida("frmINI", "Caja", False)
            GCabecera.Columns("Cantidad").Caption = Aplicacion.CadenaTraducida("Generico", "Cantidad", False)
            GCabecera.Columns("Importe").Caption = Aplicacion.CadenaTraducida("Generico", "Importe", False)

            GCabecera.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The format string is "n" plus the configured decimal count. For example,
            ' DecimalesImporte 2 gives "n2", so 1234.5 displays as 1,234.50, with separators
            ' following the current culture.
            GCabecera.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")

            GCabecera.Columns("Fecha").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            ' Appends a 24-hour time to the application date format, because several documents can
            ' share a date.
            GCabecera.Columns("Fecha").DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm"

            GDetalles.Columns("Articulo").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False)
            GDetalles.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Descripcion", False)
            GDetalles.Columns("Cantidad").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Cantidad", False)
            GDetalles.Columns("Precio").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Precio", False)
            GDetalles.Columns("Dto").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Dto", False)
            GDetalles.Columns("Importe").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Importe", False)
            GDetalles.Columns("PLS").Caption = "PLS"

            GDetalles.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            GDetalles.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            GDetalles.Columns("Precio").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            GDetalles.Columns("Precio").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")
            GDetalles.Columns("Dto").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            GDetalles.Columns("Dto").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")

            ' The detail table carries the six header key columns only so the DataRelation can
            ' match rows. They are hidden because each line would just repeat its header.
            GDetalles.Columns("Doc").Visible = False
            GDetalles.Columns("Fecha").Visible = False
            GDetalles.Columns("Serie").Visible = False
            GDetalles.Columns("Numero").Visible = False
            GDetalles.Columns("Tienda").Visible = False
            GDetalles.Columns("Caja").Visible = False
            ' The PLS column stays visible only when the PLS module is registered. Otherwise it is
            ' hidden even though CargarGrid always supplies it.
            If Not Aplicacion.Registro.ModuloPLS Then
                GDetalles.Columns("PLS").Visible = False
            End If

            ' All eight header columns, including the numeric and date ones, filter with Contains.
            ' Typing a fragment in the filter row keeps rows whose displayed text contains it.
            GCabecera.Columns("Doc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Fecha").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Serie").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Numero").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Tienda").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Caja").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Cantidad").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Importe").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

            ' Header captions and header rows use the PedidoCliente header font, and the detail
            ' rows use its lines font.
            TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Header, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
            TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
            TelviZa.Win.Helpers.Grid.SetFont(GDetalles, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteLineas)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lays the form out by hand at full screen size. The two buttons are stacked on the right edge
    ''' and the grid fills the remaining area. It needs lAnchoMaximizado and lAltoMaximizado, which
    ''' Load sets just before calling this.
    ''' </summary>
    Private Sub PosicionaControles()

        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado

        Me.Top = 0
        Me.Left = 0

        ' PDA tills get wider buttons. For example, on a 1024 px wide form Int(1024/7) gives 146
        ' px, whereas Int(1024/10) gives 102 px; Int truncates the fraction.
        If CBool(Aplicacion.dttCaja.Rows(0).Item("Pda")) Then
            BtSalir.Width = Int(Me.Width / 7)
        Else
            BtSalir.Width = Int(Me.Width / 10)
        End If
        BtTicket.Width = BtSalir.Width
        ' Both buttons share one column 10 px from the right edge. BtTicket sits 50 px above
        ' BtSalir, which is itself 50 px above the bottom.
        BtSalir.Left = Me.Width - BtSalir.Width - 10
        BtTicket.Left = BtSalir.Left

        BtSalir.Top = Me.Height - BtSalir.Height - 50
        BtTicket.Top = BtSalir.Top - BtTicket.Height - 50

        ' The status indicator is visible only when the store flag is set and the Aplicacion.WS
        ' path is either in use or flagged as failed. Load may still hide it later.
        lbWS.Visible = CType(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"), Boolean) AndAlso (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS)
        PiWS.Visible = CType(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"), Boolean) AndAlso (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS)

        With GridCompras
            .Top = 10
            .Left = 10
            ' The grid width leaves room for the button column. With a 1024 px form and 102 px
            ' buttons, the width is 1024-102-30=892. The grid then ends at 902 and the buttons
            ' start at 912, a 10 px gap.
            .Width = Me.Width - BtSalir.Width - 30
            ' When the indicator is visible, its height is reserved below the grid. For example,
            ' 768-10-50-32 gives 676 for a 32 px icon.
            If lbWS.Visible Then
                .Height = Me.Height - .Top - 50 - PiWS.Height
            Else
                .Height = Me.Height - .Top - 50
            End If
        End With

        PiWS.Top = GridCompras.Top + GridCompras.Height + 5
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GridCompras.Left + GridCompras.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5
    End Sub

    ''' <summary>
    ''' Builds the detail query first and the header query second, both filtered by the loaded
    ''' customer's code and ordered newest first. The detail step runs first because its outcome
    ''' sets blnDesactivadosWS, and the header step then skips the Aplicacion.WS call when that is
    ''' True. In Aplicacion.WS mode, headers without lines are pruned. Both tables are then related
    ''' on six key columns and bound.
    ''' </summary>
    Private Sub CargarGrid()
        Dim dsCliente As DataSet = New DataSet
        Dim dttCompras As DataTable
        Dim dttComprasDetalle As DataTable

        Dim i As Integer
        ' Six slots (0 to 5) for the six key columns Doc, Fecha, Serie, Numero, Tienda and Caja.
        Dim DataColumn_Master(5) As DataColumn
        Dim DataColumn_Detalle(5) As DataColumn
        Dim strSQL As String

        'DETALLE
        strSQL = "SELECT "
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            ' The wait cursor is set only on the Aplicacion.WS path. Both branches of the final
            ' Try restore the default cursor.
            Cursor = Helpers.DAL.Rutinas.CargarCursorWS(True)
            ' TOP caps the rows at intRegistrosMaximosConsultaWS only in Aplicacion.WS mode.
            ' Combined with ORDER BY FechaFactura DESC, it keeps the most recent lines. Because
            ' headers are capped separately, a header can lose all of its lines, which the pruning
            ' loop below handles.
            strSQL = strSQL & " TOP " & Parametros.General.Configuracion.intRegistrosMaximosConsultaWS
        End If
        strSQL = strSQL & " Estadisticas.CodigoDeArticulo as Articulo,Descripcion,Estadisticas.Cantidad as Cantidad,"
        ' Recovers the gross unit price before discount. Example: 90+18.9+0=108.9 with
        ' PorDescuento 10 and Cantidad 3 gives 100*108.9/90=121, then 121/3=40.333, rounded to
        ' 40.33 with two price decimals. A quantity of 0 or a 100 percent discount yields 0 and
        ' avoids a division by zero.
        strSQL = strSQL & " (CASE WHEN Estadisticas.Cantidad <> 0 and PorDescuento<>100 THEN ROUND(((100 * (ImporteFactura+ImporteIva+ImporteRecargoEquivalencia)/(100-PorDescuento)) / Estadisticas.Cantidad)," & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio") & ") ELSE 0 END) AS Precio,"
        strSQL = strSQL & " PorDescuento as Dto, "
        ' The line amount includes VAT and equivalence surcharge only when IvaIncluido is 1.
        ' Otherwise only ImporteFactura is shown.
        strSQL = strSQL & " (CASE WHEN Estadisticas.IvaIncluido=1 THEN ImporteFactura+ ImporteIva + ImporteRecargoEquivalencia ELSE ImporteFactura END) AS Importe,"
        ' Doc shows the translated word for F/FC and TK codes and the upper-cased raw code
        ' otherwise. Quotes are doubled so the translation cannot end the SQL literal. The header
        ' query must build Doc identically because Doc is a relation key. ProcesaTecla also maps a
        ' Doc equal to the translated Ticket back to TK.
        strSQL = strSQL & "(CASE WHEN Upper(TipoDocumento)='F' or Upper(TipoDocumento)='FC' THEN '" & Replace(Aplicacion.CadenaTraducida("Generico", "Factura", False), "'", "''") & "' "
        strSQL = strSQL & "WHEN Upper(TipoDocumento) = 'TK'  THEN '" & Replace(Aplicacion.CadenaTraducida("Generico", "Ticket", False), "'", "''") & "' "
        strSQL = strSQL & "ELSE  Upper(TipoDocumento) END) as Doc, "
        ' A NULL store or till becomes 0, so headers and lines produce the same non-null key
        ' values for matching.
        strSQL = strSQL & "FechaFactura as Fecha,Estadisticas.Serie,NumeroDeFactura as Numero, CASE WHEN NumeroDeTienda IS NULL THEN 0 ELSE NumeroDeTienda END as Tienda,CASE WHEN NumeroDeCaja IS NULL THEN 0 ELSE NumeroDeCaja END as Caja"
        ' A real PLS value comes from MovimientosAlmacen only with the PLS module, outside
        ' Aplicacion.WS mode, and with DPLS visible. Otherwise a constant empty PLS column keeps
        ' the table shape that FormateaGrid expects.
        If Aplicacion.Registro.ModuloPLS AndAlso (Not Aplicacion.blnUtilizarWS OrElse Not CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) AndAlso DPLS.Visible Then
            strSQL = strSQL & ",CASE WHEN MovimientosAlmacen.CodigoParLotSerie IS NULL THEN '' ELSE MovimientosAlmacen.CodigoParLotSerie END as PLS"
        Else
            strSQL = strSQL & ", '' as PLS "
        End If
        strSQL = strSQL & " FROM Estadisticas INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
        ' Example of the join key: "A-1234" has '-' at position 2, so SUBSTRING starts at 3 with
        ' length 6-2=4, giving "1234", which is compared as text with NumeroDeFactura. With no
        ' '-', PATINDEX returns 0 and the whole string is compared.
        If Aplicacion.Registro.ModuloPLS AndAlso (Not Aplicacion.blnUtilizarWS OrElse Not CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            strSQL = strSQL & " LEFT JOIN MovimientosAlmacen ON MovimientosAlmacen.CodigoDeArticulo=Estadisticas.CodigoDeArticulo AND "
            strSQL = strSQL & " CAST(SUBSTRING(MovimientosAlmacen.NumeroDocumento,PATINDEX('%-%',MovimientosAlmacen.NumeroDocumento)+1,LEN(MovimientosAlmacen.NumeroDocumento)-PATINDEX('%-%',MovimientosAlmacen.NumeroDocumento)) as nvarchar(100)) =cast(Estadisticas.NumeroDeFactura as nvarchar(100)) "
            strSQL = strSQL & "AND MovimientosAlmacen.CodigoDeCliente=Estadisticas.CodigoDeCliente AND MovimientosAlmacen.Almacen=Estadisticas.NumeroDeTienda"
        End If
        strSQL = strSQL & " WHERE Estadisticas.CodigoDeCliente=" & dttMiCliente.Rows(0).Item("CodigoDeCliente")
        ' Grouping on every selected column collapses duplicates the LEFT JOIN can produce. With
        ' PLS shown, lines split by CodigoParLotSerie; otherwise Posicion keeps repeated articles
        ' at different positions as separate lines.
        strSQL = strSQL & " GROUP BY TipoDocumento,FechaFactura,Estadisticas.Serie,NumeroDeFactura,Estadisticas.CodigoDeArticulo,Descripcion,Estadisticas.Cantidad,"
        strSQL = strSQL & " NumeroDeTienda, NumeroDeCaja, PorDescuento, ImporteFactura, ImporteIva, ImporteRecargoEquivalencia,Estadisticas.IvaIncluido "
        If Aplicacion.Registro.ModuloPLS AndAlso (Not Aplicacion.blnUtilizarWS OrElse Not CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) AndAlso DPLS.Visible Then
            strSQL = strSQL & ",MovimientosAlmacen.CodigoParLotSerie "
        Else
            strSQL = strSQL & ",Estadisticas.Posicion "
        End If
        strSQL = strSQL & " ORDER BY FechaFactura DESC"

        ' blnDesactivadosWS is cleared before trying and set only when the call throws, in which
        ' case the same SQL runs through VGSQL. AdjustDSTimeZone is applied only to Aplicacion.WS
        ' results. A failure in ObtenerPLS is swallowed, so the lines still load without PLS data.
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            Try
                Aplicacion.blnDesactivadosWS = False
                dttComprasDetalle = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dttComprasDetalle)
                If Aplicacion.Registro.ModuloPLS Then
                    Try
                        Aplicacion.WS.ObtenerPLS(Aplicacion.iOfficeClienteID, CType(dttMiCliente.Rows(0).Item("CodigoDeCliente"), Integer), dttComprasDetalle)
                    Catch ex As Exception
                        'No hacemos nada.
                    End Try
                End If
            Catch ex As Exception
                dttComprasDetalle = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                Aplicacion.blnDesactivadosWS = True
            End Try
        Else
            dttComprasDetalle = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        End If

        'MAESTRO
        strSQL = "SELECT "
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            strSQL = strSQL & " TOP " & Parametros.General.Configuracion.intRegistrosMaximosConsultaWS
        End If
        strSQL = strSQL & " (CASE WHEN Upper(TipoDocumento)='F' or Upper(TipoDocumento)='FC' THEN '" & Replace(Aplicacion.CadenaTraducida("Generico", "Factura", False), "'", "''") & "' "
        strSQL = strSQL & "WHEN Upper(TipoDocumento) = 'TK'  THEN '" & Replace(Aplicacion.CadenaTraducida("Generico", "Ticket", False), "'", "''") & "' "
        strSQL = strSQL & "ELSE  Upper(TipoDocumento) END) as Doc, "
        strSQL = strSQL & " FechaFactura as Fecha,Estadisticas.Serie,NumeroDeFactura as Numero, SUM(Estadisticas.Cantidad) as Cantidad,"
        strSQL = strSQL & " (CASE WHEN IvaIncluido=1 THEN SUM(ImporteFactura)+ SUM(ImporteIva) + SUM(ImporteRecargoEquivalencia) ELSE SUM(ImporteFactura) END) AS Importe,"
        strSQL = strSQL & " CASE WHEN NumeroDeTienda IS NULL THEN 0 ELSE NumeroDeTienda END as Tienda,CASE WHEN NumeroDeCaja IS NULL THEN 0 ELSE NumeroDeCaja END as Caja"
        strSQL = strSQL & " FROM Estadisticas "
        strSQL = strSQL & " WHERE CodigoDeCliente=" & dttMiCliente.Rows(0).Item("CodigoDeCliente")
        strSQL = strSQL & " GROUP BY TipoDocumento,FechaFactura,Estadisticas.Serie,NumeroDeFactura,NumeroDeTienda, NumeroDeCaja,IvaIncluido"
        strSQL = strSQL & " ORDER BY FechaFactura DESC"
        ' Uses the Aplicacion.WS call only if the detail call above did not fail. A detail
        ' fallback sends the headers straight to VGSQL.
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente")) AndAlso Not Aplicacion.blnDesactivadosWS) Then
            Try
                Aplicacion.blnDesactivadosWS = False
                dttCompras = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dttCompras)
            Catch ex As Exception
                dttCompras = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                Aplicacion.blnDesactivadosWS = True
            End Try
        Else
            dttCompras = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        End If

        ' Only in Aplicacion.WS mode, each header is checked against every line on all six keys,
        ' and a header with no line is removed. After a removal the scan restarts at row 0, so
        ' headers already kept are checked again. The loop ends once a full pass removes nothing.
        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
            i = 0
            While i < dttCompras.Rows.Count
                Dim blnEncontrado As Boolean = False
                For j As Integer = 0 To dttComprasDetalle.Rows.Count - 1
                    If dttCompras.Rows(i).Item("Doc") = dttComprasDetalle.Rows(j).Item("Doc") AndAlso dttCompras.Rows(i).Item("Fecha") = dttComprasDetalle.Rows(j).Item("Fecha") AndAlso dttCompras.Rows(i).Item("Serie") = dttComprasDetalle.Rows(j).Item("Serie") AndAlso dttCompras.Rows(i).Item("Numero") = dttComprasDetalle.Rows(j).Item("Numero") AndAlso dttCompras.Rows(i).Item("Tienda") = dttComprasDetalle.Rows(j).Item("Tienda") AndAlso dttCompras.Rows(i).Item("Caja") = dttComprasDetalle.Rows(j).Item("Caja") Then
                        blnEncontrado = True
                        Exit For
                    End If
                Next
                If Not blnEncontrado Then
                    dttCompras.Rows.RemoveAt(i)
                    i = 0
                Else
                    i = i + 1
                End If
            End While
        End If

        ' These names are how the relation columns are looked up below.
        dttCompras.TableName = "ComprasCab"
        dttComprasDetalle.TableName = "ComprasDet"

        dsCliente.Tables.Add(dttCompras)
        dsCliente.Tables.Add(dttComprasDetalle)

        'crear relacion
        DataColumn_Master(0) = dsCliente.Tables("ComprasCab").Columns("Doc")
        DataColumn_Master(1) = dsCliente.Tables("ComprasCab").Columns("Fecha")
        DataColumn_Master(2) = dsCliente.Tables("ComprasCab").Columns("Serie")
        DataColumn_Master(3) = dsCliente.Tables("ComprasCab").Columns("Numero")
        DataColumn_Master(4) = dsCliente.Tables("ComprasCab").Columns("Tienda")
        DataColumn_Master(5) = dsCliente.Tables("ComprasCab").Columns("Caja")

        DataColumn_Detalle(0) = dsCliente.Tables("ComprasDet").Columns("Doc")
        DataColumn_Detalle(1) = dsCliente.Tables("ComprasDet").Columns("Fecha")
        DataColumn_Detalle(2) = dsCliente.Tables("ComprasDet").Columns("Serie")
        DataColumn_Detalle(3) = dsCliente.Tables("ComprasDet").Columns("Numero")
        DataColumn_Detalle(4) = dsCliente.Tables("ComprasDet").Columns("Tienda")
        DataColumn_Detalle(5) = dsCliente.Tables("ComprasDet").Columns("Caja")

        Try
            ' Relations.Add with column arrays also creates a unique constraint on the header keys
            ' and a foreign key on the lines. A line with no matching header, or a duplicated
            ' header key, throws here. The message is shown, and the grid stays unbound.
            dsCliente.Relations.Add("Detalles", DataColumn_Master, DataColumn_Detalle)
            Dim dvm As DataViewManager = New DataViewManager(dsCliente)
            ' A view created through the DataViewManager lets the grid follow the "Detalles"
            ' relation, so GDetalles shows each header's lines as its detail level.
            Dim dvCompra As DataView = dvm.CreateDataView(dsCliente.Tables("ComprasCab"))

            GridCompras.DataSource = dvCompra

            Cursor = Cursors.Default

        Catch eX As Exception
            Cursor = Cursors.Default
            MsgBox(eX.Message)
        End Try
    End Sub

    Private Sub PreparaLayout()

        ' A configured row height above 0 takes priority. Otherwise touch screens get 30, and in
        ' all other cases the designer height stays.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        ElseIf Parametros.General.Configuracion.blnPantallaTactil Then
            GCabecera.RowHeight = 30
        End If

        ' The caption joins two translated texts with the customer code and name, for example
        ' "<text> <text>: 15 - <name>".
        Me.Text = Aplicacion.CadenaTraducida("frmSeleccionClientes", "pnbUltimasCompras", False) & " " & Aplicacion.CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False) & ": " & dttMiCliente.Rows(0).Item("CodigoDeCliente") & " - " & dttMiCliente.Rows(0).Item("Nombre")
        BtSalir.Text = Parametros.Navegacion.strSalir
        BtTicket.Text = Parametros.Navegacion.strVerDocumento
        ' Button images are set only when the action bar is configured to show images. Otherwise
        ' the buttons keep their text alone.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            BtTicket.ImageButton = Aplicacion.resImagenes.GetResource("DiarioCaja.VerTicket.png")
        End If

    End Sub

    'Proceso de tratamiento de comandos
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ' Starts as True, meaning handled. Only the Case Else path returns False, so KeyDown marks
        ' a key handled only when it is one of the two configured navigation keys.
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keySalir
                ' Setting DialogResult closes the form when it is shown modally, returning Cancel
                ' to the caller.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyVerDocumento
                With GCabecera
                    ' Int32.MinValue means no header row is focused, so the key does nothing.
                    If .FocusedRowHandle <> System.Int32.MinValue Then
                        Dim wTexto As String = "Ticket={0} AND Serie='{1}' AND ConceptoId='{2}' AND Fecha=CONVERT(Datetime,'{3}',103) AND Tienda={4} AND Caja={5}"
                        ' ConceptoId becomes TK when Doc equals the translated Ticket word, and FC
                        ' otherwise, so any other document code is searched as FC. The date text
                        ' is parsed by CONVERT style 103 (dd/mm/yyyy), and a DBNull store or till
                        ' becomes 0.
                        wTexto = String.Format(wTexto, .GetRowCellValue(.FocusedRowHandle, "Numero"), Replace(Convert.ToString(.GetRowCellValue(.FocusedRowHandle, "Serie")), "'", "''"), IIf(.GetRowCellValue(.FocusedRowHandle, "Doc") = Aplicacion.CadenaTraducida("Generico", "Ticket", False), "TK", "FC"), .GetRowCellValue(.FocusedRowHandle, "Fecha"), IIf(.GetRowCellValue(.FocusedRowHandle, "Tienda") Is DBNull.Value, 0, .GetRowCellValue(.FocusedRowHandle, "Tienda")), IIf(.GetRowCellValue(.FocusedRowHandle, "Caja") Is DBNull.Value, 0, .GetRowCellValue(.FocusedRowHandle, "Caja")))
                        Dim wSQL As String = "SELECT * FROM DiarioCaja WHERE " & wTexto & " ORDER BY Posicion"
                        Dim dttDocumento As DataTable
                        If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
                            Try
                                Aplicacion.blnDesactivadosWS = False
                                dttDocumento = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, wSQL).Tables(0).Copy
                                Helpers.DAL.Rutinas.AdjustDSTimeZone(dttDocumento)
                            Catch ex As Exception
                                dttDocumento = VGSQL.ExecuteSQL2DT(wSQL, False, True)
                                Aplicacion.blnDesactivadosWS = True
                            End Try
                        Else
                            dttDocumento = VGSQL.ExecuteSQL2DT(wSQL, False, True)
                        End If

                        ' An empty result from the Aplicacion.WS path is retried through VGSQL.
                        If (dttDocumento.Rows.Count = 0 AndAlso Aplicacion.blnUtilizarWS) AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente")) Then
                            dttDocumento = VGSQL.ExecuteSQL2DT(wSQL, False, True)
                        End If
                        ' With no DiarioCaja row nothing is shown. With a row, the code tries a
                        ' saved report file (format "I"), then the document viewer, and finally
                        ' falls back to regenerating the print.
                        If dttDocumento.Rows.Count > 0 Then
                            ' Format "I" looks for a saved report. With Tienda 1, Caja 2,
                            ' PosicionCinta 35 and Ticket 120, a ticket searches
                            ' "T1C2P35_<name>_120.rpt" and an invoice searches
                            ' "T1C2P35_Factura.rpt" in the configured directory.
                            If dttDocumento.Rows(0).Item("FormatoDocumento") = "I" Then

                                Dim objTipoDocumento As Object
                                objTipoDocumento = dttDocumento.Rows(0).Item("ConceptoId")
                                Dim strSerie As String
                                Dim strFichero As String
                                If objTipoDocumento = "TK" Then
                                    strSerie = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & Venta.Cabecera.Rows(0).Item("PosicionCinta") & "_" & Parametros.Impresion.Ticket.strFicheroDocumentoImpreso & "_" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ".rpt"
                                    strFichero = "T" & dttDocumento.Rows(0).Item("Tienda") & "C" & dttDocumento.Rows(0).Item("Caja") & "P" & dttDocumento.Rows(0).Item("PosicionCinta") & "_" & Parametros.Impresion.Ticket.strFicheroDocumentoImpreso & "_" & dttDocumento.Rows(0).Item("Ticket") & ".rpt"
                                Else
                                    strFichero = "T" & dttDocumento.Rows(0).Item("Tienda") & "C" & dttDocumento.Rows(0).Item("Caja") & "P" & dttDocumento.Rows(0).Item("PosicionCinta") & "_Factura.rpt"
                                End If
                                Dim aFicheros() As String
                                aFicheros = IO.Directory.GetFiles(Parametros.Impresion.General.strDirectorioInformesImpresos, strFichero)
                                ' The first matching file opens with the ticket or invoice
                                ' peripheral settings depending on ConceptoId. Exit Select then
                                ' skips the regeneration below. If no file is found, execution
                                ' falls through to GenerarImpresionTicket.
                                If aFicheros.Length > 0 Then
                                    Dim ViewTicket As New VisorInforme
                                    With ViewTicket
                                        .HabilitarRecuperarTicket = False
                                        If dttDocumento.Rows(0).Item("ConceptoId") = "TK" Then
                                            .Documento = New DocumentoInforme(aFicheros(0), DocumentoInforme.DataSourceType.None, Parametros.Impresion.Ticket.dttTPVPeriferico)
                                        Else
                                            .Documento = New DocumentoInforme(aFicheros(0), DocumentoInforme.DataSourceType.None, Parametros.Impresion.Factura.dttTPVPeriferico)
                                        End If
                                        .ShowDialog()
                                        .Dispose()
                                    End With
                                    Exit Select
                                End If
                            Else
                                Dim IntDocumento As Integer
                                Dim blnTieneModificaciones As Boolean = False
                                ' When series hiding is configured, other DiarioCaja rows with the
                                ' same tape position, ticket, concept and till but a different
                                ' Serie count as modifications. A lookup failure on the
                                ' Aplicacion.WS path falls back to VGSQL.
                                If Parametros.General.Configuracion.strSeriesOcultar <> "" AndAlso Not dttDocumento.Rows(0).Item("PosicionCinta") Is DBNull.Value Then
                                    wSQL = "SELECT * FROM DiarioCaja WHERE " & "PosicionCinta=" & dttDocumento.Rows(0).Item("PosicionCinta")
                                    wSQL = wSQL & " AND Ticket=" & dttDocumento.Rows(0).Item("Ticket")
                                    wSQL = wSQL & " AND Concepto='" & Replace(Convert.ToString(dttDocumento.Rows(0).Item("Concepto")), "'", "''") & "'"
                                    wSQL = wSQL & " AND Caja=" & dttDocumento.Rows(0).Item("Caja")
                                    wSQL = wSQL & " AND Serie <>'" & Replace(Convert.ToString(dttDocumento.Rows(0).Item("Serie")), "'", "''") & "'"

                                    Dim dttDocMod As DataTable
                                    If (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))) Then
                                        Try
                                            dttDocMod = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, wSQL).Tables(0).Copy
                                            Helpers.DAL.Rutinas.AdjustDSTimeZone(dttDocMod)
                                        Catch ex As Exception
                                            dttDocMod = VGSQL.ExecuteSQL2DT(wSQL, False, True)
                                        End Try
                                    Else
                                        dttDocMod = VGSQL.ExecuteSQL2DT(wSQL, False, True)
                                    End If
                                    If Not dttDocMod Is Nothing AndAlso dttDocMod.Rows.Count > 0 Then
                                        blnTieneModificaciones = True
                                    End If
                                End If

                                '1) si no tiene posicion en cinta o tiene modificaciones, no se puede mostrar
                                IntDocumento = 0
                                ' A document without a tape position, or one with modifications,
                                ' shows an error and stops here without regenerating anything.
                                If dttDocumento.Rows(0).Item("PosicionCinta") Is DBNull.Value OrElse blnTieneModificaciones Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorTicket", "msg_NoExisteTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    IntDocumento = 0
                                    Exit Select
                                End If
                                IntDocumento = dttDocumento.Rows(0).Item("PosicionCinta")

                                Dim oVisor As New VisorDocumento(IntDocumento, dttDocumento.Rows(0).Item("Posicion"), dttDocumento.Rows(0).Item("Caja"), dttDocumento.Rows(0).Item("Tienda"))
                                Dim Ticket As New VisorTicket
                                With Ticket
                                    ' The viewer opens only when oVisor.Ticket(True, ...) returns
                                    ' something. It opens with both recover buttons disabled, so
                                    ' it only displays the document. Otherwise execution continues
                                    ' to regeneration.
                                    If oVisor.Ticket(True, dttDocumento.Rows(0).Item("Caja")) IsNot Nothing Then
                                        .pnbRecuperar.Enabled = False
                                        .pnbRecuperarNeg.Enabled = False
                                        .drDiarioCaja = oVisor.drDiarioCaja
                                        .EsVale = oVisor.EsVale
                                        .Ticket = oVisor.Ticket(False, dttDocumento.Rows(0).Item("Caja"))
                                        .NumeroDeTicket = oVisor.drDiarioCaja.Item("Ticket")
                                        .ShowDialog()
                                        .Dispose()
                                        Exit Select
                                    End If
                                End With
                            End If

                            ' Final fallback, reached when a format "I" file is missing or the
                            ' document viewer had nothing to show. It regenerates the print from
                            ' the first DiarioCaja row using the focused header's till, and it
                            ' passes whether the Aplicacion.WS path is active as the last
                            ' argument.
                            Dim intAccion As Integer = 0
                            Call Helpers.DAL.Rutinas.GenerarImpresionTicket(dttDocumento.Rows(0), .GetRowCellValue(.FocusedRowHandle, "Caja"), intAccion, _
                                                                               False, False, True, False, False, _
                                                                               (Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente"))))

                        End If
                    End If
                End With
            Case Else
                ProcesaTecla = False

        End Select
    End Function

    Private Sub frmUltimasCompras_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim intMasterRowHandle As Integer
        ' Up, plus and minus are handled here. Up on header row 0 replays navigation keys through
        ' SendKeys, which queues them for whichever control holds focus when they are processed.
        ' Every other key goes to ProcesaTecla, whose result becomes e.Handled.
        Select Case e.KeyData
            Case Keys.Up
                'Miro el focus en la fila 0 de la cabecera
                'Le digo que ese master este expandido.
                'seleciono el ultimo registro y luego el 1º
                intMasterRowHandle = GCabecera.FocusedRowHandle
                If intMasterRowHandle = 0 Then
                    GCabecera.FocusedColumn = GCabecera.Columns("Numero")
                    'Ctrl+Home --> Primer registro del master
                    SendKeys.Send("^{HOME}")
                    'Ctrl+Up --> El último registro del detalle
                    'desplaza el focus del master
                    SendKeys.Send("^{UP}")
                    'Ctrl+Enter --> pulsa el último elemento del master y el último del detalle
                    SendKeys.Send("^{ENTER}")
                End If
            Case Keys.Add, Keys.Oemplus
                ' Plus and minus expand or collapse the focused header. They skip handle -999997,
                ' which FocusedRowChanged treats as the filter row, and Int32.MinValue, which
                ' means no row.
                If GCabecera.FocusedRowHandle <> -999997 And GCabecera.FocusedRowHandle <> System.Int32.MinValue Then GCabecera.ExpandMasterRow(GCabecera.FocusedRowHandle)
            Case Keys.Subtract, Keys.OemMinus
                If GCabecera.FocusedRowHandle <> -999997 And GCabecera.FocusedRowHandle <> System.Int32.MinValue Then GCabecera.CollapseMasterRow(GCabecera.FocusedRowHandle)

            Case Else
                e.Handled = ProcesaTecla(sender, e.KeyData)

        End Select
    End Sub

    ''' <summary>
    ''' A double-click anywhere in the header view toggles the focused header's expansion.
    ''' </summary>
    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GCabecera.DoubleClick
        If Not GCabecera.GetMasterRowExpanded(GCabecera.FocusedRowHandle) Then
            GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, True)
        Else
            GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, False)
        End If
    End Sub

    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        ' Only in touch mode, only after focus reached the filter row, and only on a negative row
        ' handle. The keyboard starts from the current cell text, using "" when the cell is empty.
        ' OK writes the typed Buffer into the filter cell, while Cancel leaves the filter
        ' unchanged.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro AndAlso GCabecera.FocusedRowHandle < 0 Then
            Dim sValor As String
            Dim frmTeVi As frmTecladoEmergente

            'Abre teclado visual para la captura de datos
            Dim sTextoInicial As String = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))
            If sTextoInicial Is Nothing Then sTextoInicial = ""
            frmTeVi = New frmTecladoEmergente(sTextoInicial)
            With frmTeVi
                .PadreTop = Me.Top
                .PadreHeight = Me.Height
                .PadreWight = Me.Width
                .HeightStatus = 0
                .LeftVenta = Me.Left
                .Text = e.FocusedColumn.Caption
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    'Recupero el valor introducido por teclado
                    sValor = .Buffer
                    GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, sValor)
                End If
                .Dispose()
            End With
        End If
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        ' blnSaltarFiltro still holds the previous row's state here, so this runs when focus
        ' leaves the auto-filter row for a data row.
        If Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro AndAlso Me.GCabecera.FocusedRowHandle >= 0 Then
            'Seleccionamos la 2ª columna.
            GCabecera.FocusedColumn = GCabecera.Columns("Importe")
        End If
        ' Recomputed on every row change, so the flag is True only while the filter row itself is
        ' focused.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = -999997 Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If
    End Sub

    ''' <summary>
    ''' The buttons reuse the keyboard path by passing the configured navigation keys, so clicking
    ''' and pressing behave identically.
    ''' </summary>
    Private Sub BtTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTicket.Click
        Call ProcesaTecla(sender, Parametros.Navegacion.keyVerDocumento)
    End Sub

    Private Sub BtSalir_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Call ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub
End Class
