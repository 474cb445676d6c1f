' Builds the label-printing form's layout, grid and option combos, and lets the user add articles
' to the label table. PreparaLayout sets translated texts, date masks and button images, then
' fills the label-template, promotion, tariff and printer combos in that order. FormatearGrid
' switches the GCabecera grid between touch mode (read-only, no new-item row) and keyboard mode
' (editable, new row at the bottom), and applies row height and price decimals from configuration.
' MostrarArticulos opens frmArticulos for multiple selection, passes each chosen code to
' InsertaLinea, and refreshes the summaries from dttEtiquetas. Several methods read row 0 of
' dttEmpresa, dttTienda or dttTPVPeriferico, so those tables need at least one row first.
Imports CynoRex.TPV.Net.Parametros.Impresion
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports System.Drawing.Printing

#Region " TelviZa.Win.Controls "
Imports TelviZa.Win.Controls
#End Region

#Region " Devexpress "
Imports DevExpress.XtraEditors
#End Region

Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

    ' ** tablas auxiliares para detalles

#Region " Métodos "

    Private Sub MostrarArticulos()
        Dim i As Int64
        Dim j As Integer

        i = GCabecera.FocusedRowHandle

        ' If a cell is still being edited, closing the editor and moving past the last row takes
        ' focus off the edited row, so its pending value is posted before new lines are appended.
        If GCabecera.IsEditing = True Then
            GCabecera.CloseEditor()
            GCabecera.MoveLast()
            GCabecera.MoveNext()
        End If

        Try
            Using frm As New frmArticulos()
            frm.Buffer = ""
            frm.ArticuloFoco = ""
            frm.SeleccionMultiple = True
            ' Only articles whose NoEtiqueta flag is 0 are offered for selection.
            frm.Filtro = "Articulos.NoEtiqueta=0"
            If frm.ShowDialog() = DialogResult.OK Then
                ' Buffer holds the selected codes joined by the three-character separator "[,]",
                ' so "A1[,]B2" gives two codes.
                Dim ec() As String = Split(frm.Buffer, "[,]")
                For j = 0 To ec.Length - 1
                    ' Each code becomes one line through InsertaLinea, in the order frmArticulos
                    ' returned them.
                    Call InsertaLinea("A", ec(j), "", 0)
                Next
                frm.Close()
                frm.Dispose()
                GCabecera.FocusedColumn = GCabecera.Columns("CodigoDeArticulo")
                GCabecera.BestFitColumns()
                ' The line summary counts every row of dttEtiquetas. The label summary adds only
                ' rows with positive Impresiones, so rows holding 2, 0 and 3 show 5.
                GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = CadenaTraducida("Diseño", "Lineas") & ": " & dttEtiquetas.Rows.Count
                GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "Etiquetas") & ": " & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")
            Else
                frm.Dispose()
            End If
            End Using
        Catch ex As Exception
            ' Any failure is logged through GuardarError and shown as a warning; it is not
            ' rethrown, so the form stays open.
            Call GuardarError(ex.Message, ex.StackTrace)
            XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub FormatearGrid()

        ' A non-empty company LiteralModelo replaces the translated caption for the article code
        ' column.
        If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            CCodigoDeArticulo.Caption = Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
        Else
            CCodigoDeArticulo.Caption = CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo")
        End If

        CDescripcion.Caption = CadenaTraducida("Generico", "Descripcion")
        ' Unlike LiteralModelo, the family literal is only checked for null, so an empty
        ' LiteralFamilia gives an empty caption.
        CFamilia.Caption = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia") Is DBNull.Value, CadenaTraducida("Generico", "Familia"), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia"))
        CPrecioEtiqueta.Caption = CadenaTraducida("frmArticulos", "Lista_Grid_Col_Precio") & " " & CadenaTraducida("Accion", "OcultoImpresionEtiquetas").ToLower
        CPrecioAnterior.Caption = CadenaTraducida("Generico", "PrecioAnterior")
        CObs.Caption = CadenaTraducida("Generico", "Observaciones")
        CImpresiones.Caption = CadenaTraducida("Generico", "NImpresiones")

        ' Touch mode makes the grid read-only and removes the new-item row. Lines can then only be
        ' added through other paths, such as the article dialog.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Me.GCabecera.IndicatorWidth = 30
            Me.GCabecera.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
            Me.GCabecera.OptionsBehavior.Editable = False
            Me.CCodigoDeArticulo.OptionsColumn.AllowEdit = False
            Me.CCodigoDeArticulo.OptionsColumn.AllowFocus = False
        Else
            ' Keyboard mode keeps a new-item row at the bottom and focuses it automatically. Enter
            ' does not jump to the next column.
            Me.GCabecera.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
            Me.GCabecera.OptionsNavigation.AutoFocusNewRow = True
            Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = False

            Me.GCabecera.OptionsBehavior.Editable = True
            Me.CCodigoDeArticulo.OptionsColumn.AllowEdit = True
            Me.CCodigoDeArticulo.OptionsColumn.AllowFocus = True

        End If

        ' A configured row height wins in both modes. Only when it is 0 or less does touch mode
        ' fall back to 30; otherwise the grid keeps its designer height.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            Me.GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        Else
            If Parametros.General.Configuracion.blnPantallaTactil Then Me.GCabecera.RowHeight = 30
        End If

        CPrecioEtiqueta.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        ' Both price columns use the company's price decimals, so the current and previous prices
        ' line up.
        CPrecioEtiqueta.DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesPrecio)
        CPrecioAnterior.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        CPrecioAnterior.DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesPrecio)

        Me.CPosicion.Visible = False

    End Sub

    Private Sub PreparaLayout()

        ' The "&" mnemonic marker is removed from the translated action caption before it is used
        ' as the window title.
        Me.Text = Replace(CadenaTraducida("Accion", "UtilidadesGestionEtiquetas"), "&", "")
        Me.DTFechaE.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        ' The display format and the edit mask use the same application date format, so typed and
        ' shown dates match.
        Me.DTFechaE.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
        Me.DTFechaP.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        Me.DTFechaP.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
        Me.lbEntradas.Text = CadenaTraducida(Me.Name, "EntradasDesde")
        Me.lbPrecio.Text = CadenaTraducida(Me.Name, "PreciosCambiadosDesde")
        Me.btMasEntradas.Text = CadenaTraducida(Me.Name, "Incorporar")
        ' All three add buttons share the "Incorporar" caption and are told apart by their labels
        ' and tooltips.
        Me.btMasOferta.Text = Me.btMasEntradas.Text
        Me.btMasPrecios.Text = Me.btMasEntradas.Text
        Me.lbOferta.Text = CadenaTraducida(Me.Name, "EnOfertaPrecioDto")
        Me.BtPrecio1y2.Text = CadenaTraducida("Generico", "Actualizar")
        Me.btRefrescar.ToolTip = CadenaTraducida("Generico", "Actualizar")
        Me.lbEtiqueta.Text = CadenaTraducida("Accion", "OcultoImpresionEtiquetas")
        Me.lbPosicion.Text = CadenaTraducida("Generico", "ImprimirPosicion")
        Me.lbPrecio1y2.Text = CadenaTraducida("frmArticulos", "Ficha_lblPrecioDivisaFicha") & " 1 / " & CadenaTraducida("frmArticulos", "Ficha_lblPrecioDivisaFicha") & " 2"
        Me.lbNImpresiones.Text = CadenaTraducida("Generico", "Actualizar") & " " & CadenaTraducida("Generico", "NImpresiones").ToLower
        ' Both date pickers start at the current date and time.
        Me.DTFechaE.EditValue = Now
        Me.DTFechaP.EditValue = Now

        Me.pnbSalir.Text = Navegacion.strSalir
        Me.BtImprimir.Text = CadenaTraducida("Generico", "pnbImprimir", "F2")
        ' The articles button follows the same LiteralModelo rule as the grid column caption and
        ' keeps the F7 shortcut text.
        If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            Me.BtArticulos.Text = TextoBoton(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo"), "F7")
        Else
            Me.BtArticulos.Text = CadenaTraducida("Diseño", "Articulos", "F7")
        End If

        Me.pnbAvPag.Text = Navegacion.strAvPag
        Me.pnbRePag.Text = Navegacion.strRePag

        ' Images are assigned only when the action bar is set to show them; otherwise the buttons
        ' keep text only.
        If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.pnbSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
            Me.BtArticulos.ImageButton = resImagenes.GetResource("TPVTareas.ArchivoArticulos.png")
            Me.BtImprimir.ImageButton = resImagenes.GetResource("General.ImprimirResumen.png")
            Me.pnbRePag.ImageButton = resImagenes.GetResource("General.Anterior.png")
            Me.pnbAvPag.ImageButton = resImagenes.GetResource("General.Siguiente.png")

            ' The check image is skipped only for SydeRel type 1. All other setups get it on the
            ' three add buttons.
            If Not (blnSydeRel AndAlso iSydeRelTipo = 1) Then
                Me.btMasEntradas.ImageButton = resImagenes.GetResource("check")
                Me.btMasPrecios.ImageButton = resImagenes.GetResource("check")
                Me.btMasOferta.ImageButton = resImagenes.GetResource("check")
            End If

        End If

        Me.btMasEntradas.ToolTip = CadenaTraducida(Me.Name, "EntradasEtiquetas")
        Me.btMasPrecios.ToolTip = CadenaTraducida(Me.Name, "StockEtiquetas")
        Me.btMasOferta.ToolTip = CadenaTraducida(Me.Name, "StockEtiquetas")

        Me.lbImpresora.Text = CadenaTraducida("Diseño", "Impresora")

        ' The combos are filled last, after all captions are set.
        CargarComboEtiquetas()
        CargarPromos()
        CargarComboPrecios()
        CargarComboImpresoras()

    End Sub

    ''' <summary>
    ''' Lists every installed printer, then preselects the Windows printer name stored in the first
    ''' peripheral row.
    ''' </summary>
    Private Sub CargarComboImpresoras()

        Me.cbImpresora.Properties.Items.Clear()

        Dim strImpresora As String
        For Each strImpresora In PrinterSettings.InstalledPrinters
            Me.cbImpresora.Properties.Items.Add(strImpresora)
        Next

        Me.cbImpresora.EditValue = Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("NombreWin")

    End Sub


    ''' <summary>
    ''' Offers the configured label templates and preselects the current template file.
    ''' </summary>
    Private Sub CargarComboEtiquetas()

        Me.cbEtiquetas.Properties.Items.Clear()

        Dim i As Integer

        For i = 0 To Impresion.Etiquetas.strListadoDocumentoArticulos.Length - 1
            Me.cbEtiquetas.Properties.Items.Add(Impresion.Etiquetas.strListadoDocumentoArticulos(i))
        Next

        Me.cbEtiquetas.EditValue = Impresion.Etiquetas.strFicheroDocumentoArticulos

    End Sub

    Private Sub CargarComboPrecios()

        ' Both price combos are cleared and then given the same list, so the user can pick any two
        ' of the valid tariffs.
        Me.cbPrecio1.Properties.Items.Clear()
        Me.cbPrecio2.Properties.Items.Clear()

        'Rellenar combo tipos tarifa
        If dttTienda.Rows(0)("TarifaTpvNET") Is DBNull.Value Then dttTienda.Rows(0)("TarifaTpvNET") = ""
        ' Null tariff codes are written back as empty strings into the shared dttTienda row
        ' itself, so CStr and the queries below always receive text.
        If dttTienda.Rows(0)("TarifaTpvNETRebaja1") Is DBNull.Value Then dttTienda.Rows(0)("TarifaTpvNETRebaja1") = ""
        If dttTienda.Rows(0)("TarifaTpvNETRebaja2") Is DBNull.Value Then dttTienda.Rows(0)("TarifaTpvNETRebaja2") = ""
        If dttTienda.Rows(0)("TarifaTpvNETRebaja3") Is DBNull.Value Then dttTienda.Rows(0)("TarifaTpvNETRebaja3") = ""

        ' Single quotes are doubled to keep each code inside the SQL literal, so A'B is sent as
        ' A''B. One query is run for each of the four tariff fields.
        Dim dttTipoTarifa As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTienda.Rows(0)("TarifaTpvNET")), "'", "''") & "'")
        Dim dttTipoTarifaR1 As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTienda.Rows(0)("TarifaTpvNETRebaja1")), "'", "''") & "'")
        Dim dttTipoTarifaR2 As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTienda.Rows(0)("TarifaTpvNETRebaja2")), "'", "''") & "'")
        Dim dttTipoTarifaR3 As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTienda.Rows(0)("TarifaTpvNETRebaja3")), "'", "''") & "'")

        ' A tariff is offered only when Rutinas.EsTarifaVigente accepts its lookup result. The
        ' combo order is always base, Rebaja1, Rebaja2, Rebaja3.
        If Rutinas.EsTarifaVigente(dttTipoTarifa) Then
            Me.cbPrecio1.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNET"))
            Me.cbPrecio2.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNET"))
        End If

        If Rutinas.EsTarifaVigente(dttTipoTarifaR1) Then
            Me.cbPrecio1.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja1"))
            Me.cbPrecio2.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja1"))
        End If

        If Rutinas.EsTarifaVigente(dttTipoTarifaR2) Then
            Me.cbPrecio1.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja2"))
            Me.cbPrecio2.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja2"))
        End If

        If Rutinas.EsTarifaVigente(dttTipoTarifaR3) Then
            Me.cbPrecio1.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja3"))
            Me.cbPrecio2.Properties.Items.Add(dttTienda.Rows(0)("TarifaTpvNETRebaja3"))
        End If

    End Sub

    Private Sub CargarPromos()

        Me.cbPromo.Properties.Items.Clear()
        ' The blank first item lets the user choose no promotion.
        Me.cbPromo.Properties.Items.Add("")

        ' GROUP BY returns each promotion code once, taken from articles on offer whose promotion
        ' type is AD or AP.
        Dim SQL As String = "SELECT CodigoPromocion FROM Articulos WHERE EnOferta=1 AND (TipoPromocion='AD' OR TipoPromocion='AP') GROUP BY CodigoPromocion"
        Dim dttPromo As DataTable = VGSQL.ExecuteSQL2DT(SQL)
        Dim i As Integer
        For i = 0 To dttPromo.Rows.Count - 1
            ' Codes are added in the order the query returns them, after the blank entry.
            Me.cbPromo.Properties.Items.Add(dttPromo.Rows(i)("CodigoPromocion"))
        Next

    End Sub

#End Region

End Class
