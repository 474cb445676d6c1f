' Shows a stock listing for one warehouse by building a SQL query that joins articles with their
' lookup tables and that warehouse's stock rows, then filling Precio and Importe per row from the
' valuation chosen in cbPrecio. Load sizes the form to the screen, sets captions and combo items,
' and restores the saved grid layout; closing saves the layout again. Buttons and keys all go
' through ProcesaTecla, which reloads the grid (CargarGrid), closes the form, or prints the rows
' the grid currently shows (ImprimirListado). Data comes from the web service when the shop uses
' online stocks, otherwise from the database with the grid's filter sent as parameters.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Helpers
Public Class frmListadoExistencias
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"
    ''' <summary>
    ''' Filled from the screen bounds in Load and read by PosicionaControles, so they must be set
    ''' before it runs.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    ''' <summary>
    ''' Key under which Aplicacion stores the grid layout; Load restores and FormClosing saves under
    ''' this same key, so changing it in one place loses the saved layout.
    ''' </summary>
    Private strSeccionLayout As String = "frmListadoExistencias.Grid"
    ''' <summary>
    ''' Stays False through Load and is set True by the first Activated, after the initial column
    ''' focus is placed. Until then both grid focus handlers do nothing, so focus changes made while
    ''' the form opens never pop up the touch keyboard.
    ''' </summary>
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Set True at the end of Load and cleared by the first Activated, so the initial column focus
    ''' is placed only once and not again each time the form is reactivated, for example after a
    ''' dialog closes.
    ''' </summary>
    Private blnCargando As Boolean
    ''' <summary>
    ''' Nothing until the first successful CargarGrid; it is then both the grid's data source and
    ''' the schema that ImprimirListado clones.
    ''' </summary>
    Private dttExistencias As DataTable
#End Region

    Private Sub myPrintableComponentLink_CreateMarginalHeaderArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)

    End Sub

    Private Sub myPrintableComponentLink_CreateMarginalFooterArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)

    End Sub

#Region "Eventos Form"
    ''' <summary>
    ''' Only the first activation after Load does anything here. Touch screens start on StockReal
    ''' and keyboards on the article code. Because blnSaltarFiltro is still False while
    ''' FocusedColumn is set, FocusedColumnChanged returns early and no keyboard opens.
    ''' </summary>
    Private Sub frmListadoExistencias_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blnCargando Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.FocusedColumn = GCabecera.Columns("StockReal")
            Else
                GCabecera.FocusedColumn = GCabecera.Columns("CodigoDeArticulo")
            End If
            blnCargando = False
            ' Set only after the focus above, so the touch keyboard is armed for the user's own
            ' column changes and not for this one.
            blnSaltarFiltro = True
        End If
    End Sub
    Private Sub frmListadoExistencias_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Aplicacion.GuardaGridLayout(strSeccionLayout, GCabecera)
    End Sub
    Private Sub frmListadoExistencias_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' e.Handled is True only for the keys ProcesaTecla acts on, so any other key still reaches
        ' the focused control.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
    ''' <summary>
    ''' Order matters: the screen size is read before PosicionaControles uses it, and captions and
    ''' combo items are set before the saved layout is applied on top of them.
    ''' </summary>
    Private Sub frmListadoExistencias_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        blnSaltarFiltro = False
        PosicionaControles()
        PreparaLayout()
        FormatearGrid()
        Aplicacion.RecuperaGridLayout(strSeccionLayout, GCabecera)

        ' Forced after the layout restore: the price columns stay hidden until a valued listing is
        ' loaded, and the code column is shown even if a saved layout had hidden it.
        CPrecio.Visible = False
        CImporte.Visible = False
        CCodigoDeArticulo.Visible = True

        ' Set last, so the first Activated sees a fully prepared form.
        blnCargando = True

    End Sub
#End Region

#Region "Eventos controles"
    ''' <summary>
    ''' The three buttons send the same key codes the keyboard would, so ProcesaTecla is the only
    ''' place that decides what reload, exit and print do.
    ''' </summary>
    Private Sub pnbAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRefrescar)
    End Sub
    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub
    Private Sub BtImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub
#End Region

#Region "Eventos GridControl Cabecera"
    ''' <summary>
    ''' Runs only on touch screens, only after the first activation, and only while the focused row
    ''' handle is negative, which in DevExpress grids marks a non-data row such as the auto-filter
    ''' row. The cell text of that row is edited on the pop-up keyboard and written back only when
    ''' the keyboard closes with OK.
    ''' </summary>
    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        Dim strCadenaEntrada As String

        If Not Parametros.General.Configuracion.blnPantallaTactil Then Exit Sub
        If Not blnSaltarFiltro Then Exit Sub
        If GCabecera.FocusedRowHandle >= 0 Then Exit Sub
        ' An empty cell gives Nothing; it is turned into an empty string so the keyboard always
        ' starts from text.
        strCadenaEntrada = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))
        If strCadenaEntrada Is Nothing Then strCadenaEntrada = ""
        ' The keyboard is positioned from this form's bounds; HeightStatus is 0 here, unlike
        ' txtAlmacen_Click, which takes it from frmVentas.
        Dim frmTeclado As New frmTecladoEmergente(strCadenaEntrada)
        With frmTeclado
            .PadreTop = Me.Top
            .PadreHeight = Me.Height
            .PadreWight = Me.Width
            .HeightStatus = 0
            .LeftVenta = Me.Left
            .Text = e.FocusedColumn.Caption
            ' Cancelling leaves the cell unchanged; the dialog is disposed in both cases because
            ' ShowDialog does not dispose it.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                strCadenaEntrada = .Buffer
                GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, strCadenaEntrada)
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' On touch screens every newly focused data row jumps to StockReal. Since that row handle is
    ''' not negative, FocusedColumnChanged exits and no keyboard opens.
    ''' </summary>
    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        If Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle >= 0 Then GCabecera.FocusedColumn = GCabecera.Columns("StockReal")
        End If
    End Sub
#End Region

#Region "Procedimientos Form y Control"
    ''' <summary>
    ''' Captions come from translations, but the first row of the company table can rename the code,
    ''' family, subfamily, manufacturer, brand and season columns; that row must exist. For the code
    ''' column the company text is used only when it is neither null nor empty.
    ''' </summary>
    Private Sub FormatearGrid()
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
            CCodigoDeArticulo.Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo")
        Else
            CCodigoDeArticulo.Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
        End If
        CDescripcion.Caption = Aplicacion.CadenaTraducida("Generico", "Descripcion", False)
        ' IIf evaluates both branches, so the translation lookup runs even when the company
        ' literal is the one used.
        CFamilia.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFamilia") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Familia", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFamilia"))
        CSubFamilia.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubfamilia") Is DBNull.Value, Aplicacion.CadenaTraducida("frmArticulos", "Busqueda_lblSubFamiliaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubfamilia"))
        CFabricante.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Fabricante", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante"))
        CMarca.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Marca", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca"))
        CTemporada.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada") Is DBNull.Value, Aplicacion.CadenaTraducida("frmArticulos", "Busqueda_lblTemporadaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada"))
        CTalla.Caption = Aplicacion.CadenaTraducida("Generico", "Talla", False)
        CColor.Caption = Aplicacion.CadenaTraducida("Generico", "Color", False)
        CPteServir.Caption = Aplicacion.CadenaTraducida("Generico", "PteServir", False)
        CPteRecibir.Caption = Aplicacion.CadenaTraducida("Generico", "PteRecibir", False)
        CReservado.Caption = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False)
        CStockReal.Caption = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReal", False)
        CPrecio.Caption = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_lblPrecioDivisaFicha", False)
        CImporte.Caption = Aplicacion.CadenaTraducida("Generico", "Importe", False)
        CDisponible.Caption = Aplicacion.CadenaTraducida("Generico", "Disponible", False)

        ' Size and colour columns are shown only when sizes and colours are enabled in the
        ' configuration.
        CTalla.Visible = Parametros.General.Configuracion.blnActivarTallasYColores
        CColor.Visible = Parametros.General.Configuracion.blnActivarTallasYColores
    End Sub

    ''' <summary>
    ''' Item order in cbPrecio fixes what each SelectedIndex means to the pricing routines. Here it
    ''' is 0 unvalued, 1 PCR, 2 PCM, 3 PCS, then from 4 one "Tarifa - Comentario" item per tariff;
    ''' CargarValoraciones builds a different order.
    ''' </summary>
    Private Sub PreparaLayout()
        ' Replace strips the "&" mnemonic marker from the translated action caption.
        Me.Text = Replace(Aplicacion.CadenaTraducida("Accion", "StocksExistencias", False), "&", "")
        lbAlmacen.Text = Aplicacion.CadenaTraducida("Generico", "Almacen", False)
        lbValorar.Text = Aplicacion.CadenaTraducida("Generico", "ValoradoA", False)
        ' The Tag carries the label text, which txtAlmacen_Click shows as the keyboard's title.
        txtAlmacen.Tag = lbAlmacen.Text
        pnbSalir.Text = Parametros.Navegacion.strSalir
        pnbAceptar.Text = Aplicacion.CadenaTraducida("Generico", "Ver", False)
        BtImprimir.Text = Parametros.Navegacion.strImprimir
        ckStock.Text = Aplicacion.CadenaTraducida("Generico", "ArticulosConStock", False)
        ckObsoletos.Text = Aplicacion.CadenaTraducida("Generico", "ArticulosObsoletos", False)
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Refrescar.png")
            BtImprimir.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirResumen.png")
        End If
        If Aplicacion.blnSydeRel Then
            CargarValoraciones()
        Else
            cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "SinValorar", False))
            cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "PCR", False))
            cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "PCM", False))
            cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "PCS", False))
            Dim dttTarifas As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa", False, True)
            For i As Integer = 0 To dttTarifas.Rows.Count - 1
                cbPrecio.Properties.Items.Add(dttTarifas.Rows(i).Item("Tarifa") & " - " & dttTarifas.Rows(i).Item("Comentario"))
                ' Each assignment is overridden by SelectedIndex = 0 after the branches, so the
                ' list always opens on the unvalued entry.
                cbPrecio.EditValue = dttTarifas.Rows(i).Item("Tarifa")
            Next
        End If
        PiWS.BackColor = Me.BackColor
        cbPrecio.SelectedIndex = 0
        ' The default warehouse text is "number - name" of the current shop, the format CargarGrid
        ' splits on " - ".
        txtAlmacen.Text = Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") & " - " & Aplicacion.dttTienda.Rows(0).Item("Nombre")
    End Sub
    ''' <summary>
    ''' Index 0 is unvalued; index 1 is PCR only when the user has the margins permission, otherwise
    ''' index 1 is already the first tariff. ActualizarConPreciosDeTiendaSydeRel checks the same
    ''' permission in Case 1 to tell the two apart.
    ''' </summary>
    Private Sub CargarValoraciones()
        cbPrecio.Properties.Items.Clear()
        cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "SinValorar", False))
        If Aplicacion.dttPermisosUsuarioSydeRel.Rows(0).Item("PermisoMargenesBeneficios") Then cbPrecio.Properties.Items.Add(Aplicacion.CadenaTraducida(Me.Name, "PCR", False))
        Dim dttTarifas As DataTable = VGSQL.ExecuteSQL2DT("SELECT Tarifa,Comentario FROM TiposDeTarifa", False, True)
        For i As Integer = 0 To dttTarifas.Rows.Count - 1
            cbPrecio.Properties.Items.Add(dttTarifas.Rows(i).Item("Tarifa") & " - " & dttTarifas.Rows(i).Item("Comentario"))
            cbPrecio.EditValue = dttTarifas.Rows(i).Item("Tarifa")
        Next
        cbPrecio.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Copies the rows in the order and subset the grid shows: handles 0 to DataRowCount - 1 are
    ''' the visible data rows after the grid's filter and sort, so the printout matches the screen.
    ''' Clone copies only the schema of dttExistencias, which is why the listing must have been
    ''' loaded first.
    ''' </summary>
    Private Sub ImprimirListado()
        Dim dttListado As DataTable
        If dttExistencias Is Nothing Then Exit Sub
        dttListado = dttExistencias.Clone
        Dim row As DataRow
        For IndiceRow As Integer = 0 To GCabecera.DataRowCount - 1
            row = dttListado.NewRow
            row("CodigoDeArticulo") = GCabecera.GetRowCellValue(IndiceRow, "CodigoDeArticulo")
            row("Descripcion") = GCabecera.GetRowCellValue(IndiceRow, "Descripcion")
            row("Familia") = GCabecera.GetRowCellValue(IndiceRow, "Familia")
            row("SubFamilia") = GCabecera.GetRowCellValue(IndiceRow, "SubFamilia")
            row("Fabricante") = GCabecera.GetRowCellValue(IndiceRow, "Fabricante")
            row("Marca") = GCabecera.GetRowCellValue(IndiceRow, "Marca")
            row("Temporada") = GCabecera.GetRowCellValue(IndiceRow, "Temporada")
            row("PteServir") = GCabecera.GetRowCellValue(IndiceRow, "PteServir")
            row("Reservado") = GCabecera.GetRowCellValue(IndiceRow, "Reservado")
            row("PteRecibir") = GCabecera.GetRowCellValue(IndiceRow, "PteRecibir")
            row("Disponible") = GCabecera.GetRowCellValue(IndiceRow, "Disponible")
            row("StockReal") = GCabecera.GetRowCellValue(IndiceRow, "StockReal")
            row("Precio") = GCabecera.GetRowCellValue(IndiceRow, "Precio")
            row("Importe") = GCabecera.GetRowCellValue(IndiceRow, "Importe")
            dttListado.Rows.Add(row)
        Next

        ' Turns the filter panel text into readable text for the report by replacing the operator
        ' placeholder names and removing brackets; for example "[Familia] = 'X'" becomes "Familia
        ' = 'X'".
        Dim strFiltro As String = Replace(Replace(Replace(Replace(GCabecera.FilterPanelText, "FilterCriteriaToStringBinaryOperatorLike", "like"), "FilterCriteriaToStringGroupOperatorAnd", "AND"), "[", ""), "]", "")

        ' Passes the chosen valuation text, the warehouse text in upper case, whether the grid is
        ' grouped, and the filter text.
        DAL.Rutinas.ImprimirExistencias(dttListado, cbPrecio.Text, txtAlmacen.Text.ToUpper, GCabecera.GroupCount > 0, strFiltro)
    End Sub

#End Region

#Region "Procedimientos"
    ''' <summary>
    ''' Returns True for the three keys it handles and False for any other. Escape sets DialogResult
    ''' to Cancel, which ends the form when it is shown as a dialog.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True

        Select Case Key
            Case Parametros.Navegacion.keyRefrescar
                Call CargarGrid()
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Parametros.Navegacion.keyImprimir
                ImprimirListado()
            Case Else
                ProcesaTecla = False
        End Select
    End Function
    ''' <summary>
    ''' Resolves the warehouse, builds the query, adds the grid's filter as parameters, fetches the
    ''' rows from the web service or the database, prices them, updates the web-service indicator
    ''' and binds the result to the grid.
    ''' </summary>
    Private Sub CargarGrid()
        Dim strSQL As String
        Dim strPrecio As String = ""
        Dim dttAlmacen As DataTable = Nothing
        Dim lngAlmacen As Long

        If txtAlmacen.Text = "" Then txtAlmacen.Text = Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") & " - " & Aplicacion.dttTienda.Rows(0).Item("Nombre")
        Try
            ' The warehouse code is the text before " - ": for "12 - Central", InStr finds the
            ' separator at position 3, so Mid takes the first 2 characters, "12", which parses to
            ' 12. Text without the separator must be a bare number; anything unparsable leaves
            ' dttAlmacen as Nothing.
            If InStr(txtAlmacen.Text, " - ") > 0 Then
                If Long.TryParse(Mid(txtAlmacen.Text, 1, InStr(txtAlmacen.Text, " - ") - 1), lngAlmacen) Then dttAlmacen = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & lngAlmacen, False, True)
            Else
                If Long.TryParse(txtAlmacen.Text, lngAlmacen) Then dttAlmacen = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & lngAlmacen, False, True)
            End If
        Catch ex As Exception

        End Try
        ' An unknown or unparsable warehouse falls back to the shop's own warehouse without a
        ' permission check; a warehouse that was found must pass AlmacenPermitido, otherwise a
        ' warning is shown and the grid keeps its previous data.
        If dttAlmacen Is Nothing OrElse dttAlmacen.Rows.Count = 0 Then
            txtAlmacen.Text = Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") & " - " & Aplicacion.dttTienda.Rows(0).Item("Nombre")
            dttAlmacen = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda"), False, True)
        Else
            If Not DAL.Rutinas.AlmacenPermitido(dttAlmacen.Rows(0).Item("CodigoDeAlmacen")) Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmHistoricoMovimientos", "msg_AlmacenInexistente", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        ' Articles without a stock row in the warehouse get null stock columns, which each CASE
        ' turns into 0. Precio and Importe start as 0.0 so the returned table already has those
        ' columns for the pricing routines to fill.
        strSQL = "SELECT  Articulos.CodigoDeArticulo AS CodigoDeArticulo,Articulos.Descripcion AS Descripcion, FamiliasDeArticulos.Descripcion as Familia," & _
            "SubFamilias.Descripcion as SubFamilia,Fabricantes.Nombre as Fabricante, Marcas.Descripcion as Marca, Temporadas.Descripcion as Temporada,Articulos.Talla as Talla,Articulos.Color as Color," & _
            "CASE WHEN vStocks.PendienteServir IS NULL THEN 0 ELSE vStocks.PendienteServir END AS PteServir,CASE WHEN vStocks.StockReservado IS NULL THEN 0 ELSE vStocks.StockReservado END as Reservado, "
        ' The Disponible expression from DAL refers to "Stocks."; it is rewritten to "vStocks."
        ' because the stock table is aliased as vStocks in this query.
        strSQL &= "CASE WHEN vStocks.PendienteRecibir IS NULL THEN 0 ELSE vStocks.PendienteRecibir END AS PteRecibir, " & Replace(DAL.Rutinas.ActualizarDisponible(), "Stocks.", "vStocks.") & " AS Disponible,CASE WHEN vStocks.StockReal IS NULL THEN 0 ELSE vStocks.StockReal END AS StockReal, "
        strSQL = strSQL & "0.0 AS Precio, 0.0 as Importe"
        ' Every lookup table is joined with LEFT OUTER JOIN, so an article with no family, brand
        ' or season still appears, with a null description.
        Dim strFROM As String = " FROM Articulos "
        strFROM = strFROM & "LEFT OUTER JOIN "
        ' With the manufacturer-brand hierarchy on, a brand code is matched together with its
        ' manufacturer; otherwise by brand code alone. Subfamilies follow the same rule with
        ' families below.
        If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
            strFROM = strFROM & "Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca "
        Else
            strFROM = strFROM & "Marcas ON Articulos.Marca = Marcas.Marca "
        End If
        strFROM = strFROM & "LEFT OUTER JOIN "
        strFROM = strFROM & "Temporadas ON Articulos.Temporada = Temporadas.Temporada "
        If strPrecio <> "" Then
            strFROM = strFROM & "LEFT OUTER JOIN "
            strFROM = strFROM & "(SELECT * FROM Tarifas WHERE Tarifa = '" & strPrecio & "') vTarifas ON Articulos.CodigoDeArticulo = vTarifas.CodigoDeArticulo "
        End If
        strFROM = strFROM & "LEFT OUTER JOIN "
        strFROM = strFROM & "FamiliasDeArticulos ON Articulos.Familia = FamiliasDeArticulos.CodigoDeFamilia "
        strFROM = strFROM & "LEFT OUTER JOIN "
        If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
            strFROM = strFROM & "Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia "
        Else
            strFROM = strFROM & "Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia "
        End If
        strFROM = strFROM & "LEFT OUTER JOIN "
        strFROM = strFROM & "Fabricantes ON Articulos.Fabricante = Fabricantes.Fabricante "
        strFROM = strFROM & "LEFT OUTER JOIN "
        ' The stock table is filtered to the chosen warehouse inside the subquery, before it is
        ' joined to the articles.
        strFROM = strFROM & "(SELECT * FROM Stocks WHERE ALMACEN = " & dttAlmacen.Rows(0).Item("CodigoDeAlmacen") & ") vStocks ON Articulos.CodigoDeArticulo = vStocks.CodigoDeArticulo"

        ' The conditions appended below all begin with AND, so they rely on this text ending in a
        ' complete WHERE condition.
        strFROM = strFROM & " " & DAL.Rutinas.ObtenerWHEREArticulos()

        ' Requiring vStocks.Almacen in WHERE rejects rows where the stock join found nothing, so
        ' articles with no stock row in this warehouse are left out of the listing.
        strFROM = strFROM & " AND vStocks.Almacen=" & dttAlmacen.Rows(0).Item("CodigoDeAlmacen")

        ' Keeps only articles whose real stock is not zero, negative stock included.
        If ckStock.Checked Then
            strFROM = strFROM & " AND CASE WHEN vStocks.StockReal IS NULL THEN 0 ELSE vStocks.StockReal END<>0"
        End If
        'Parte para filtros
        ' The texts of the grid's filter go as the parameters @p0, @p1... A filter on a column that
        ' is no field of the query (Disponible, Precio, Importe) is not sent: the grid applies it.
        Dim strFiltroSQL As String = ""
        Dim lstValores As New List(Of Object)
        ' Each quoted literal in the grid's filter is cut out by the regex and replaced in order
        ' by @p0, @p1, and so on, with doubled quotes undone. For example "[Descripcion] Like
        ' '%it''s%'" becomes "[Descripcion] Like @p0" with value "%it's%", and after the column
        ' mapping below "Articulos.Descripcion Like @p0".
        If GCabecera.RowFilter <> "" Then
            Dim strFTFiltro As String
            ' The pattern matches one single-quoted literal in which '' stands for a quote inside
            ' it, so a literal containing quotes is captured whole.
            strFTFiltro = System.Text.RegularExpressions.Regex.Replace(GCabecera.RowFilter, "'(?:[^']|'')*'", Function(m As System.Text.RegularExpressions.Match)
                                                                                                                  lstValores.Add(Replace(Mid(m.Value, 2, m.Length - 2), "''", "'"))
                                                                                                                  Return "@p" & (lstValores.Count - 1)
                                                                                                              End Function)
            strFTFiltro = Replace(strFTFiltro, "[CodigoDeArticulo]", "Articulos.CodigoDeArticulo")
            strFTFiltro = Replace(strFTFiltro, "[Descripcion]", "Articulos.Descripcion")
            strFTFiltro = Replace(strFTFiltro, "[Familia]", "FamiliasDeArticulos.Descripcion")
            strFTFiltro = Replace(strFTFiltro, "[SubFamilia]", "SubFamilias.Descripcion")
            strFTFiltro = Replace(strFTFiltro, "[Fabricante]", "Fabricantes.Nombre")
            strFTFiltro = Replace(strFTFiltro, "[Marca]", "Marcas.Descripcion")
            strFTFiltro = Replace(strFTFiltro, "[Temporada]", "Temporadas.Descripcion")
            strFTFiltro = Replace(strFTFiltro, "[Talla]", "Articulos.Talla")
            strFTFiltro = Replace(strFTFiltro, "[Color]", "Articulos.Color")
            strFTFiltro = Replace(strFTFiltro, "[PteServir]", "vStocks.PendienteServir")
            strFTFiltro = Replace(strFTFiltro, "[Reservado]", "vStocks.StockReservado")
            strFTFiltro = Replace(strFTFiltro, "[PteRecibir]", "vStocks.PendienteRecibir")
            strFTFiltro = Replace(strFTFiltro, "[StockReal]", "vStocks.StockReal")

            ' One leftover bracket drops the whole filter, not only the unmapped column's
            ' condition, and the database then returns every row for the grid to filter itself.
            If InStr(strFTFiltro, "[") = 0 Then strFiltroSQL = " AND " & strFTFiltro
        End If

        ' Removes the exact text "AND Articulos.Obsoleto=0", which has to come from
        ' ObtenerWHEREArticulos with exactly that spelling; any other spelling keeps obsolete
        ' articles excluded.
        If ckObsoletos.Checked Then
            strFROM = Replace(strFROM, "AND Articulos.Obsoleto=0", "")
        End If

        ' strSQL now holds the query without the grid's filter; the filter and its parameters are
        ' added only on the database path.
        strSQL = strSQL & strFROM
        Try
            ' The web service is used only when enabled in the application and the shop row has
            ' OnlineStocks set.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") Then
                Try
                    Me.Cursor = DAL.Rutinas.CargarCursorWS(True)
                    ' blnDesactivadosWS is application-wide: False after the service answers, True
                    ' after it fails, and the indicator below reads it.
                    Aplicacion.blnDesactivadosWS = False
                    ' The web service takes no parameters, so it is asked without the grid's filter.
                    dttExistencias = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Catch ex As Exception
                    ' On any failure of the service the same listing is read from the database,
                    ' with the grid's filter added, and the failure is recorded for the indicator.
                    Me.Cursor = Cursors.WaitCursor
                    dttExistencias = ExistenciasConParametros(strSQL & strFiltroSQL, lstValores)
                    Aplicacion.blnDesactivadosWS = True
                End Try
            Else
                dttExistencias = ExistenciasConParametros(strSQL & strFiltroSQL, lstValores)
            End If

            ' Both pricing routines write Precio and Importe into each row of the table in place,
            ' running one query per row.
            If Aplicacion.blnSydeRel Then
                ActualizarConPreciosDeTiendaSydeRel(dttExistencias)
            Else
                ActualizarConPreciosDeTienda(dttExistencias)
            End If

            ' Green when the service answered now, red when it failed; when the service is off but
            ' an earlier failure was recorded, the red state is shown too.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") Then
                If Not Aplicacion.blnDesactivadosWS Then
                    lbWS.ForeColor = Color.ForestGreen
                    lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                Else
                    lbWS.ForeColor = Color.Red
                    lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                End If
            ElseIf Aplicacion.blnDesactivadosWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") Then
                lbWS.ForeColor = Color.Red
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
            End If

            ' The indicator is shown only for shops with online stocks, and only while the service
            ' is in use or a failure has been recorded.
            lbWS.Visible = Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") AndAlso (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS)
            PiWS.Visible = Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") AndAlso (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS)
            ' Placed again because the label text, and with it its width, may have changed: the
            ' label is right-aligned to the grid's right edge and the image sits 5 pixels to its
            ' left, as in PosicionaControles.
            PiWS.Top = GridListado.Top - 25
            lbWS.Top = PiWS.Top + 3
            lbWS.Left = GridListado.Left + GridListado.Width - lbWS.Width
            PiWS.Left = lbWS.Left - PiWS.Width - 5

            CPrecio.Visible = cbPrecio.SelectedIndex <> 0
            CImporte.Visible = cbPrecio.SelectedIndex <> 0

            ' Index 0 still runs the pricing routines, which write cost prices, and the
            ' non-SydeRel one also rounds StockReal. Here only Precio and Importe are reset to 0,
            ' so the rounded stock stays.
            If cbPrecio.SelectedIndex = 0 Then
                For i As Integer = 0 To dttExistencias.Rows.Count - 1
                    dttExistencias.Rows(i).Item("Precio") = 0
                    dttExistencias.Rows(i).Item("Importe") = 0
                Next
            End If

            ' Bound only after every edit above, so the grid shows the final values;
            ' BestFitColumns then sizes the columns to the new content.
            GridListado.DataSource = dttExistencias
            GCabecera.BestFitColumns()
        Catch ex As Exception
            ' Any failure while fetching or pricing shows the message and leaves the grid bound to
            ' its previous data.
            MsgBox("Error cargado existencias: " & ex.Message)
        End Try
        ' Reached after success or a caught error, so the wait cursor is always cleared; the early
        ' exit for a refused warehouse leaves before any cursor change.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rows of the listing with the values of lstValores as the parameters @p0, @p1..., filled by
    ''' a data adapter as VGSQL.ExecuteSQL2DT fills them, so Precio and Importe can be written.
    ''' </summary>
    Private Shared Function ExistenciasConParametros(ByVal strSQL As String, ByVal lstValores As List(Of Object)) As DataTable
        Dim dtt As New DataTable
        ' The command is created from VGSQL's connection, and the parameter names "@p" & i follow
        ' the order in which the regex in CargarGrid numbered the placeholders.
        Dim oCmd As System.Data.Common.DbCommand = VGSQL.VGCnn().CreateCommand()
        oCmd.CommandText = strSQL
        For i As Integer = 0 To lstValores.Count - 1
            Dim oPar As System.Data.Common.DbParameter = oCmd.CreateParameter()
            oPar.ParameterName = "@p" & i
            oPar.Value = lstValores(i)
            oCmd.Parameters.Add(oPar)
        Next
        ' The compact edition is read through the SqlCe adapter; the SQL Server path gets a
        ' 180-second command timeout. A data adapter's Fill opens a closed connection and closes
        ' it again afterwards.
        If Aplicacion.blnSQLCompac Then
            Call New System.Data.SqlServerCe.SqlCeDataAdapter(oCmd).Fill(dtt)
        Else
            oCmd.CommandTimeout = 180
            Call New System.Data.SqlClient.SqlDataAdapter(oCmd).Fill(dtt)
        End If
        Return dtt
    End Function
    ''' <summary>
    ''' Fills the screen from the top-left corner. The buttons sit in a right-hand column: Aceptar
    ''' at the top, Imprimir 30 pixels below it, Salir at the bottom. The grid takes the rest; on a
    ''' 1920 x 1080 screen with a 100-pixel-wide Salir button it is 1920 - 10 - 100 - 40 = 1770 wide
    ''' and 1080 - 95 - 40 = 945 high.
    ''' </summary>
    Private Sub PosicionaControles()
        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0
        pnbAceptar.Top = 10
        pnbSalir.Top = Me.Height - pnbSalir.Height - 40
        BtImprimir.Top = pnbAceptar.Top + pnbAceptar.Height + 30
        pnbSalir.Left = Me.Width - pnbSalir.Width - 10
        BtImprimir.Left = pnbSalir.Left
        pnbAceptar.Left = pnbSalir.Left
        With GridListado
            .Top = 95
            .Left = 10
            .Height = Me.Height - .Top - 40
            .Width = Me.Width - .Left - pnbSalir.Width - 40
        End With
        PiWS.Top = GridListado.Top - 25
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GridListado.Left + GridListado.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5
    End Sub
    ''' <summary>
    ''' For index 0, the shop's PrecioCosteStandard setting names the source: PCM, PCR or PCS read
    ''' that cost column of the article, and any other value is used as a tariff code. Index 1 does
    ''' the same with PrecioCosteReal when the user has the margins permission; any other entry is a
    ''' tariff. Importe is Precio times StockReal, unrounded.
    ''' </summary>
    Private Sub ActualizarConPreciosDeTiendaSydeRel(ByRef dttExistencias As DataTable)
        Dim IndiceRow As Integer
        Dim dttArticulo As DataTable
        Dim dttTienda As DataTable
        Dim strPrecio As String = ""
        Dim strMensaje As String = ""
        Dim strTipoPrecio As String
        ' The shop row is read again from Tiendas by intNumeroDeTienda instead of using
        ' Aplicacion.dttTienda.
        dttTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda, False, True)
        For IndiceRow = 0 To dttExistencias.Rows.Count - 1
            ' SelectedIndex does not change during the loop, so every row follows the same branch.
            Select Case cbPrecio.SelectedIndex
                Case 0
                    If dttTienda IsNot Nothing AndAlso dttTienda.Rows.Count > 0 AndAlso dttTienda.Rows(0).Item("PrecioCosteStandard") IsNot DBNull.Value Then
                        strTipoPrecio = dttTienda.Rows(0).Item("PrecioCosteStandard").ToString.ToUpper
                        If strTipoPrecio = "PCM" Then
                            ' Quotes in the code are doubled so the literal stays closed: code
                            ' AB'1 becomes N'AB''1'.
                            dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteMedio IS NULL THEN 0 ELSE PrecioCosteMedio END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        ElseIf strTipoPrecio = "PCR" Then
                            dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteReal IS NULL THEN 0 ELSE PrecioCosteReal END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        ElseIf strTipoPrecio = "PCS" Then
                            dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteStandard IS NULL THEN 0 ELSE PrecioCosteStandard END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        Else
                            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END as Precio FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("PrecioCosteStandard") & "' AND CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                            If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                                dttExistencias.Rows(IndiceRow).Item("Precio") = dttArticulo.Rows(0).Item("Precio")
                            Else
                                dttExistencias.Rows(IndiceRow).Item("Precio") = 0
                            End If
                        End If
                    Else
                        ' Without a cost setting in the shop, it leaves at the first row and every
                        ' row keeps the 0 from the query.
                        Exit Sub
                    End If
                Case 1 'Precio de Costo Real
                    If Aplicacion.dttPermisosUsuarioSydeRel.Rows(0).Item("PermisoMargenesBeneficios") Then
                        If dttTienda IsNot Nothing AndAlso dttTienda.Rows.Count > 0 AndAlso dttTienda.Rows(0).Item("PrecioCosteReal") IsNot DBNull.Value Then
                            strTipoPrecio = dttTienda.Rows(0).Item("PrecioCosteReal").ToString.ToUpper
                            If strTipoPrecio = "PCM" Then
                                dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteMedio IS NULL THEN 0 ELSE PrecioCosteMedio END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                            ElseIf strTipoPrecio = "PCR" Then
                                dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteReal IS NULL THEN 0 ELSE PrecioCosteReal END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                            ElseIf strTipoPrecio = "PCS" Then
                                dttExistencias.Rows(IndiceRow).Item("Precio") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PrecioCosteStandard IS NULL THEN 0 ELSE PrecioCosteStandard END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                            Else
                                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END as Precio FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("PrecioCosteReal") & "' AND CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                                If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                                    dttExistencias.Rows(IndiceRow).Item("Precio") = dttArticulo.Rows(0).Item("Precio")
                                Else
                                    dttExistencias.Rows(IndiceRow).Item("Precio") = 0
                                End If
                            End If
                        Else
                            ' Without the setting, the translated message gets the chosen
                            ' valuation's text through String.Format, and the remaining rows stay
                            ' unpriced.
                            strMensaje = Aplicacion.CadenaTraducida("frmListadoExistencias", "msg_NoListado", False)
                            strMensaje = String.Format(strMensaje, cbPrecio.Text)
                            XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    Else
                        ' Tariff items are always added as "Tarifa - Comentario", so the separator
                        ' is found; for "T1 - Venta" the tariff code is "T1".
                        strPrecio = Mid(cbPrecio.Text, 1, InStr(cbPrecio.Text, " - ") - 1)
                        dttArticulo = VGSQL.ExecuteSQL2DT("SELECT Precio FROM Tarifas WHERE Tarifa='" & strPrecio & "' AND CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                            dttExistencias.Rows(IndiceRow).Item("Precio") = dttArticulo.Rows(0).Item("Precio")
                        Else
                            dttExistencias.Rows(IndiceRow).Item("Precio") = 0
                        End If
                    End If
                Case Else
                    strPrecio = Mid(cbPrecio.Text, 1, InStr(cbPrecio.Text, " - ") - 1)
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT Precio FROM Tarifas WHERE Tarifa='" & strPrecio & "' AND CodigoDeArticulo=N'" & Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                        dttExistencias.Rows(IndiceRow).Item("Precio") = dttArticulo.Rows(0).Item("Precio")
                    Else
                        dttExistencias.Rows(IndiceRow).Item("Precio") = 0
                    End If
            End Select

            ' No rounding here: a price of 2.5 with stock 4 gives Importe 10.
            dttExistencias.Rows(IndiceRow).Item("Importe") = dttExistencias.Rows(IndiceRow).Item("Precio") * dttExistencias.Rows(IndiceRow).Item("StockReal")
        Next
    End Sub
    ''' <summary>
    ''' One query template with {0} for the article code is chosen first and then run once per row.
    ''' Indices 0 and 3 use the shop's PrecioCosteStandard setting, 1 PrecioCosteReal, 2
    ''' PrecioCosteMedio and 4 or more the tariff in the item text. A setting of PCM, PCR or PCS
    ''' picks that article cost column; any other value is taken as a tariff code.
    ''' </summary>
    Private Sub ActualizarConPreciosDeTienda(ByRef dttExistencias As DataTable)
        Dim IndiceRow As Integer
        Dim dcPrecio As Double
        Dim strSQL As String = ""
        Dim strPrecio As String = ""
        Dim strMensaje As String = ""
        Dim intDecimales As Integer = 0

        ' Nulls in the company's decimal settings are replaced with 0 in the shared company row
        ' itself, so the change stays for anything else that reads that row.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidadStock") Is DBNull.Value Then Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidadStock") = 0
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte") Is DBNull.Value Then Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte") = 0

        If cbPrecio.SelectedIndex >= 4 Then
            strPrecio = Mid(cbPrecio.Text, 1, InStr(cbPrecio.Text, " - ") - 1)
            strPrecio = "SELECT Precio FROM Tarifas WHERE Tarifa='" & strPrecio & "' AND CodigoDeArticulo='{0}'"
        Else
            Select Case cbPrecio.SelectedIndex
                ' When the shop has no cost setting, index 3 warns and stops, while index 0 stops
                ' silently; either way every row keeps the 0 from the query.
                Case 0, 3
                    If Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard") IsNot DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard") <> "" Then
                        Dim strTipoPrecio As String = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard").ToString.ToUpper
                        If strTipoPrecio = "PCM" Then
                            strPrecio = "SELECT PrecioCosteMedio FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCR" Then
                            strPrecio = "SELECT PrecioCosteReal FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCS" Then
                            strPrecio = "SELECT PrecioCosteStandard FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        Else
                            strPrecio = "SELECT Precio FROM Tarifas WHERE Tarifa='" & Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard") & "' AND CodigoDeArticulo='{0}'"
                        End If
                    ElseIf cbPrecio.SelectedIndex = 3 Then
                        strMensaje = Aplicacion.CadenaTraducida("frmListadoExistencias", "msg_NoListado", False)
                        strMensaje = String.Format(strMensaje, cbPrecio.Text)
                        XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    Else
                        Exit Sub
                    End If
                Case 1
                    If Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal") IsNot DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal") <> "" Then
                        Dim strTipoPrecio As String = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal").ToString.ToUpper
                        If strTipoPrecio = "PCM" Then
                            strPrecio = "SELECT PrecioCosteMedio FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCR" Then
                            strPrecio = "SELECT PrecioCosteReal FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCS" Then
                            strPrecio = "SELECT PrecioCosteStandard FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        Else
                            strPrecio = "SELECT Precio FROM Tarifas WHERE Tarifa='" & Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal") & "' AND CodigoDeArticulo='{0}'"
                        End If
                    Else
                        strMensaje = Aplicacion.CadenaTraducida("frmListadoExistencias", "msg_NoListado", False)
                        strMensaje = String.Format(strMensaje, cbPrecio.Text)
                        XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case 2
                    If Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio") IsNot DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio") <> "" Then
                        Dim strTipoPrecio As String = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio").ToString.ToUpper
                        If strTipoPrecio = "PCM" Then
                            strPrecio = "SELECT PrecioCosteMedio FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCR" Then
                            strPrecio = "SELECT PrecioCosteReal FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        ElseIf strTipoPrecio = "PCS" Then
                            strPrecio = "SELECT PrecioCosteStandard FROM Articulos WHERE CodigoDeArticulo='{0}'"
                        Else
                            strPrecio = "SELECT Precio FROM Tarifas WHERE Tarifa='" & Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio") & "' AND CodigoDeArticulo='{0}'"
                        End If
                    Else
                        strMensaje = Aplicacion.CadenaTraducida("frmListadoExistencias", "msg_NoListado", False)
                        strMensaje = String.Format(strMensaje, cbPrecio.Text)
                        XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
            End Select
        End If

        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidadStock") IsNot DBNull.Value Then intDecimales = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidadStock")
        For IndiceRow = 0 To dttExistencias.Rows.Count - 1
            ' String.Format puts the article code, with quotes doubled, into the chosen template.
            strSQL = String.Format(strPrecio, Replace(dttExistencias.Rows(IndiceRow).Item("CodigoDeArticulo"), "'", "''"))
            Try
                ' Any exception from the query, or from converting its result to Double, leaves
                ' this row's price at 0.
                dcPrecio = VGSQL.ExecuteSQLScalar(strSQL, True)
            Catch ex As Exception
                dcPrecio = 0
            End Try
            ' Stock is rounded to the company's stock decimals before Importe is computed from it:
            ' stock 3.456 with 2 decimals becomes 3.46, and at a price of 10 Importe is 34.6,
            ' rounded to the amount decimals.
            dttExistencias.Rows(IndiceRow).Item("StockReal") = Math.Round(dttExistencias.Rows(IndiceRow).Item("StockReal"), intDecimales)
            dttExistencias.Rows(IndiceRow).Item("Precio") = dcPrecio
            dttExistencias.Rows(IndiceRow).Item("Importe") = Math.Round(dttExistencias.Rows(IndiceRow).Item("Precio") * dttExistencias.Rows(IndiceRow).Item("StockReal"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
        Next
    End Sub
    ''' <summary>
    ''' Allowed warehouses come as a comma-separated list that becomes OR conditions: "1,3" gives "
    ''' CodigoDeAlmacen=1 OR CodigoDeAlmacen=3". The search returns the chosen code or an empty
    ''' string; a choice is written as "code - name", the format CargarGrid parses.
    ''' </summary>
    Private Sub PiLupaAlmacen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupaAlmacen.Click
        Dim resultado As String
        Dim arrAlmacenes() As String
        Dim strWHERE As String = ""
        arrAlmacenes = Split(Parametros.Impresion.Existencias.strAlmacenesPermitidos, ",")
        Dim strSQL As String = "SELECT CodigoDeAlmacen,NombreDelAlmacen FROM Almacenes WHERE "
        For i As Integer = 0 To arrAlmacenes.Length - 1
            strWHERE = strWHERE & IIf(strWHERE.Length > 0, " OR CodigoDeAlmacen=" & arrAlmacenes(i), " CodigoDeAlmacen=" & arrAlmacenes(i))
        Next
        strSQL = strSQL & strWHERE
        resultado = DAL.Rutinas.Buscadora(strSQL, "CodigoDeAlmacen", "", False)
        If resultado <> "" Then
            txtAlmacen.Text = resultado & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END FROM Almacenes WHERE CodigoDeAlmacen=" & CLng(resultado), True)
        End If
    End Sub
    ''' <summary>
    ''' Touch screens only. The keyboard is positioned from frmVentas and its status bar height
    ''' rather than from this form, and takes its title from the Tag set in PreparaLayout. The typed
    ''' text is checked only when CargarGrid next runs.
    ''' </summary>
    Private Sub txtAlmacen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAlmacen.Click
        Dim txtSender As TelviZa.Win.Controls.WiCTextEdit = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frmTeclado As New frmTecladoEmergente(txtSender.Text)
            With frmTeclado
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = txtSender.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txtSender.Text = .Buffer
                End If
                .Dispose()
            End With
        End If
    End Sub
#End Region
End Class
