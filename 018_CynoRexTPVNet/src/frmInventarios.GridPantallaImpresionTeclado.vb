' Runs the physical inventory count screen. It captions and configures the lines grid for touch or
' keyboard use, and labels the buttons with their shortcut keys. It fills the combo of existing
' count codes for the current store, either by direct SQL or through the web service depending on
' ModoConexion, and loads the first one or starts a new count. New codes are built from the count
' type, store number, date and a two-digit counter read from InventarioFisico. Printing copies the
' rows the grid currently shows together with a readable form of its filter, and ProcesaTecla maps
' each function key to one of these actions.
Imports DevExpress.Data.PivotGrid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General

Partial Public Class frmInventarios
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Gestion del Grid"
#Region "Formatear el Grid"
    ''' <summary>
    ''' Column captions come from the company row 0 literals when set, else from translated strings.
    ''' Only LiteralModelo also rejects an empty string; for the other literals an empty value is
    ''' used as the caption as is.
    ''' </summary>
    Private Sub FormatearGrid()

        If Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            CCodigoDeArticulo.Caption = Empresa.dttEmpresa.Rows(0)("LiteralModelo")
        Else
            CCodigoDeArticulo.Caption = CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
        End If
        CDescripcion.Caption = CadenaTraducida("Generico", "Descripcion", False)
        CFamilia.Caption = IIf(Empresa.dttEmpresa.Rows(0)("LiteralFamilia") Is DBNull.Value, CadenaTraducida("Generico", "Familia", False), Empresa.dttEmpresa.Rows(0)("LiteralFamilia"))
        CSubFamilia.Caption = IIf(Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia") Is DBNull.Value, CadenaTraducida("frmArticulos", "Busqueda_lblSubFamiliaBusqueda", False), Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia"))
        CFabricante.Caption = IIf(Empresa.dttEmpresa.Rows(0)("LiteralFabricante") Is DBNull.Value, CadenaTraducida("Generico", "Fabricante", False), Empresa.dttEmpresa.Rows(0)("LiteralFabricante"))
        CMarca.Caption = IIf(Empresa.dttEmpresa.Rows(0)("LiteralMarca") Is DBNull.Value, CadenaTraducida("Generico", "Marca", False), Empresa.dttEmpresa.Rows(0)("LiteralMarca"))
        CTemporada.Caption = IIf(Empresa.dttEmpresa.Rows(0)("LiteralTemporada") Is DBNull.Value, CadenaTraducida("frmArticulos", "Busqueda_lblTemporadaBusqueda", False), Empresa.dttEmpresa.Rows(0)("LiteralTemporada"))

        CCantidad.Caption = CadenaTraducida("Generico", "Cantidad", False)
        CPrecio.Caption = CadenaTraducida("frmVentas", "Grid_Col_PrecioVenta", False)

        ' In touch mode the grid is read-only with no new-item row. With a keyboard a new row sits
        ' at the bottom and takes focus, and Enter does not jump to the next column.
        If Configuracion.blnPantallaTactil Then
            GCabecera.IndicatorWidth = 30
            GCabecera.OptionsView.NewItemRowPosition = NewItemRowPosition.None
            GCabecera.OptionsBehavior.Editable = False
        Else
            GCabecera.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
            GCabecera.OptionsNavigation.AutoFocusNewRow = True
            GCabecera.OptionsNavigation.EnterMoveNextColumn = False
            GCabecera.OptionsBehavior.Editable = True
        End If

        ' Precedence for row height: a configured height above zero wins, touch mode falls back to
        ' 30, and otherwise the grid keeps its default.
        If Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = Configuracion.intAltoFilaEnGrids
        ElseIf Configuracion.blnPantallaTactil = True Then
            GCabecera.RowHeight = 30
        End If

        'Si no esta configurada la busqueda con condicion like, se cambia la condicion de los filtros automaticos
        If Not Parametros.Articulos.Formulario.blnCondicionLike Then
            CCodigoDeArticulo.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
            CDescripcion.OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        End If

    End Sub

#End Region

#End Region

#Region "Gestion de la Pantalla"
    ''' <summary>
    ''' Fills captions and images, then rebuilds the inventory combo. That last step can load an
    ''' existing count or create a new one.
    ''' </summary>
    Private Sub PreparaLayout()

        ' Removing "&" keeps the translated action's mnemonic marker out of the window title.
        Me.Text = Replace(CadenaTraducida("Accion", "StocksInventario", False), "&", "")
        DTFecha.Properties.DisplayFormat.FormatString = sFormatoFecha
        DTFecha.Properties.Mask.EditMask = sFormatoFecha
        lbReferencia.Text = CadenaTraducida("Generico", "Referencia", False)
        lbInventario.Text = CadenaTraducida("Generico", "Inventario", False)
        lbFecha.Text = CadenaTraducida("Generico", "Fecha", False)
        txtRef.Tag = lbReferencia.Text
        DTFecha.EditValue = Now

        'Botones
        pnbSalir.Text = Navegacion.strSalir
        ' The shortcut shown on each button matches a key handled in ProcesaTecla: F2 print, F7
        ' articles, Supr delete line, F6 delete count, F3 new, F5 update, F4 reader, F10 optimise.
        BtImprimir.Text = CadenaTraducida("Generico", "pnbImprimir", "F2", False, True, False)

        If Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            BtArticulos.Text = TextoBoton(Empresa.dttEmpresa.Rows(0)("LiteralModelo"), "F7", False, True)
        Else
            BtArticulos.Text = CadenaTraducida("Diseño", "Articulos", "F7", False, True, False)
        End If
        BtBorrarLinea.Text = CadenaTraducida("Accion", "OcultoBorrarLinea", "Supr", False, True, False)
        btEliminar.Text = CadenaTraducida("Generico", "pnbBorrar", "F6", False, True, False)
        BtNuevo.Text = CadenaTraducida("Generico", "pnbNuevo", "F3", False, True, False)
        ckTotal.Text = CadenaTraducida("Generico", "InventarioTotal", False)
        BtActualizar.Text = CadenaTraducida("Generico", "Actualizar", "F5", False, True, False)
        pnbAvPag.Text = Navegacion.strAvPag
        pnbRePag.Text = Navegacion.strRePag
        BtLectora.Text = CadenaTraducida("Generico", "Lectora", "F4", False, True, False)
        BtOptimizar.Text = CadenaTraducida("Generico", "Optimizar", "F10", False, True, False)


        If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
            BtArticulos.ImageButton = resImagenes.GetResource("TPVTareas.ArchivoArticulos.png")
            BtImprimir.ImageButton = resImagenes.GetResource("General.ImprimirResumen.png")
            BtBorrarLinea.ImageButton = resImagenes.GetResource("TPVTareas.OcultoBorrarLinea.png")
            btEliminar.ImageButton = resImagenes.GetResource("TPVTareas.OcultoBorrarVenta.png")
            BtNuevo.ImageButton = resImagenes.GetResource("TPVTareas.OcultoNuevaVenta.png")
            BtActualizar.ImageButton = resImagenes.GetResource("General.Confirmar.png")
            pnbRePag.ImageButton = resImagenes.GetResource("General.Anterior.png")
            pnbAvPag.ImageButton = resImagenes.GetResource("General.Siguiente.png")
            BtLectora.ImageButton = resImagenes.GetResource("TPVTareas.UtilidadesLeerArticulosTerminalPortatil.png")
            BtOptimizar.ImageButton = resImagenes.GetResource("TPVTareas.StocksPropuestaDePedidoAutomatico.png")
        End If

        ' The combo is cleared here because CargarComboInventarios only appends items.
        cbInventarios.Properties.Items.Clear()

        CargarComboInventarios()

    End Sub

#Region "Codigo de inventarios"
    ''' <summary>
    ''' Lists count codes for the current store. The grouping returns one row per code, Incorporado
    ''' and date text, ordered by Incorporado and then by the date text in descending order.
    ''' </summary>
    Private Sub CargarComboInventarios()
        Dim oDtt As DataTable
        Dim I As Integer
        Dim sSql As String = "SELECT IdInventario FROM InventarioFisico "

        sSql &= " WHERE Almacen=" & intNumeroDeTienda

        sSql &= " GROUP BY IdInventario,Incorporado,CAST(Fecha as nvarchar(10)) ORDER BY Incorporado,CAST(Fecha as nvarchar(10)) DESC"

        ' ModoConexion 1 queries the database directly. Any other value asks the web service and
        ' works on a copy of its first table.
        If dttTienda.Rows(0)("ModoConexion") = 1 Then
            oDtt = ExecuteSQL2DT(sSql, False, True)
        Else
            oDtt = WS.Obtener(iOfficeClienteID, sSql).Tables(0).Copy
        End If

        If Not oDtt Is Nothing AndAlso oDtt.Rows.Count > 0 Then
            For I = 0 To oDtt.Rows.Count - 1
                Me.cbInventarios.Properties.Items.Add(oDtt.Rows(I)("IdInventario"))
            Next
        End If

        ' If index 0 is already selected, the count is loaded directly; otherwise the first code
        ' is selected instead.
        If oDtt.Rows.Count > 0 Then 'Si existe algún inventario
            If cbInventarios.SelectedIndex = 0 Then
                Call CargarInventario()
            Else
                cbInventarios.SelectedIndex = 0
            End If
        ElseIf cbInventarios.Properties.Items.Count = 0 Then 'Si no hay inventarios, se crea un inventario nuevo y se carga
            ' With no stored counts and an empty combo, the New button handler is called with no
            ' sender to create and load a fresh code.
            BtNuevo_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Crea un nuevo código de inventario
    ''' </summary>
    ''' <returns>Devuelve el codigo de inventario en función de la tienda, la fecha y el tipo de inventario (Total de Rotativo)</returns>
    ''' <remarks></remarks>
    Private Function CrearNuevoInventario() As String
        ' Example: a rotating count for store 3 with next counter 7 gives "R3-" followed by the
        ' ddMMyy date and "-07".
        Dim sCodInv As String = ""

        If ckTotal.Checked Then
            sCodInv = "T"
        Else
            sCodInv = "R"
        End If

        ' PadLeft only guarantees two digits; a counter of 100 or more yields three. When the web
        ' lookup fails the counter is 0, so the code ends in "-00".
        sCodInv &= intNumeroDeTienda & "-" & Format(DTFecha.EditValue, "ddMMyy") & "-" & ObtenerUltimoInventario.ToString.PadLeft(2, "0")

        Return sCodInv

    End Function

    Private Function ObtenerUltimoInventario() As Long
        Dim strTipoInventario As String = ""
        If ckTotal.Checked Then
            strTipoInventario = "T"
        Else
            strTipoInventario = "R"
        End If
        ' The "-00" tail is never queried. InStrRev finds the last hyphen, so Mid keeps the prefix
        ' up to and including it, such as "T3-" plus the date plus "-".
        Dim strCodigoInventarioBase As String = strTipoInventario & intNumeroDeTienda & "-" & Format(DTFecha.EditValue, "ddMMyy") & "-00"
        Dim iPosicionSeparador As Integer = InStrRev(strCodigoInventarioBase, "-")

        ' Takes the last two characters of every code sharing that prefix and returns their
        ' maximum, or 0 when none exist. The maximum is a text comparison, which orders two-digit
        ' suffixes the same as numbers. For example, existing suffixes 01 and 02 give 2, and the
        ' caller returns 3.
        Dim sSQL As String = "SELECT CASE WHEN Max(SUBSTRING(IdInventario,LEN(IdInventario)-1,2)) IS NULL THEN 0 ELSE Max(SUBSTRING(IdInventario,LEN(IdInventario)-1,2)) END as IdCont FROM InventarioFisico "
        sSQL &= " WHERE SUBSTRING(IdInventario,1," & Mid(strCodigoInventarioBase, 1, iPosicionSeparador).ToString.Length & ")='" & Mid(strCodigoInventarioBase, 1, iPosicionSeparador) & "'"

        If dttTienda.Rows(0)("ModoConexion") = 1 Then
            Return Convert.ToInt32(ExecuteSQLScalar(sSQL, True)) + 1
        Else
            ' A web-service failure only shows a warning; execution then falls through to return
            ' 0.
            Try
                Return Convert.ToInt32(WS.ObtenerValor(iOfficeClienteID, sSQL)) + 1
            Catch ex As Exception
                XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_FalloConexionWeb", False),
                                CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

        Return 0

    End Function
#End Region
#End Region

#Region "Impresion"
    ''' <summary>
    ''' Prints what the user sees: rows are read through the view, so the active filter and sort
    ''' order carry into the report. Any error is shown as a warning instead of being raised.
    ''' </summary>
    Private Sub ImprimirListado()
        Dim drwFila As DataRow
        Dim oDtt As DataTable
        Dim i As Integer
        Dim strLiteralFiltro As String

        Try

            ' Turns the filter panel's internal operator tokens and brackets into plain text for
            ' the report header. Prefixing "" guarantees a String even when Replace yields Nothing
            ' for an empty panel.
            strLiteralFiltro = "" & Replace(Replace(Replace(Replace(GCabecera.FilterPanelText, "FilterCriteriaToStringBinaryOperatorLike", "like"), "FilterCriteriaToStringGroupOperatorAnd", "AND"), "[", ""), "]", "")

            ' Clone copies only the schema, so the report table starts empty with the same columns
            ' as dttInventario.
            oDtt = Me.dttInventario.Clone()
            ' DataRowCount counts the data rows left after filtering, without group rows or the
            ' new-item row, so indexes 0 to count-1 walk the visible lines in display order.
            For i = 0 To GCabecera.DataRowCount - 1
                drwFila = oDtt.NewRow()
                drwFila("Posicion") = GCabecera.GetRowCellValue(i, "Posicion")
                drwFila("IdInventario") = GCabecera.GetRowCellValue(i, "IdInventario")
                drwFila("Incorporado") = GCabecera.GetRowCellValue(i, "Incorporado")
                drwFila("Fecha") = GCabecera.GetRowCellValue(i, "Fecha")
                drwFila("Almacen") = GCabecera.GetRowCellValue(i, "Almacen")
                drwFila("Referencia") = GCabecera.GetRowCellValue(i, "Referencia")
                drwFila("CodigoDeArticulo") = GCabecera.GetRowCellValue(i, "CodigoDeArticulo")
                drwFila("Cantidad") = GCabecera.GetRowCellValue(i, "Cantidad")
                drwFila("EsRotativo") = GCabecera.GetRowCellValue(i, "EsRotativo")
                drwFila("Descripcion") = GCabecera.GetRowCellValue(i, "Descripcion")
                drwFila("Familia") = GCabecera.GetRowCellValue(i, "Familia")
                drwFila("SubFamilia") = GCabecera.GetRowCellValue(i, "SubFamilia")
                drwFila("Temporada") = GCabecera.GetRowCellValue(i, "Temporada")
                drwFila("Marca") = GCabecera.GetRowCellValue(i, "Marca")
                drwFila("Fabricante") = GCabecera.GetRowCellValue(i, "Fabricante")

                oDtt.Rows.Add(drwFila)
            Next
            Call Rutinas.ImprimirInventario(oDtt, strLiteralFiltro)
        Catch ex As Exception
            XtraMessageBox.Show(Me, ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "Proceso de control del teclado"
    ''' <summary>
    ''' Returns True when the key triggered an action and False for any other key, so the caller can
    ''' let unhandled keys continue.
    ''' </summary>
    Private Function ProcesaTecla(sender As Object, key As Keys) As Boolean
        Dim bProcesado As Boolean = True

        Select Case key

            Case Keys.F3
                ' blnCargando stays raised while the combo is rebuilt and is reset once the new
                ' count is in place. The new code is built as a rotating count dated now and
                ' becomes the only combo item.
                blnCargando = True
                Me.cbInventarios.Properties.Items.Clear()
                Me.DTFecha.EditValue = Now
                ckTotal.Checked = False
                Dim strCodigoInventario As String = CrearNuevoInventario()
                cbInventarios.Properties.Items.Add(strCodigoInventario)
                ' If index 0 is already selected, the new count is loaded directly. Otherwise it
                ' is selected and the stored codes are appended after it. When stored codes exist,
                ' CargarComboInventarios finds index 0 selected and calls CargarInventario again.
                If cbInventarios.SelectedIndex = 0 Then
                    Call CargarInventario()
                Else
                    cbInventarios.SelectedIndex = 0
                    CargarComboInventarios()
                End If
                blnCargando = False

            Case Keys.Delete
                EliminarLinea()

            Case Keys.F6
                ' Deleting the whole count needs a Yes answer first.
                If XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_EliminarInventario", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    EliminarInventario()
                End If

            Case Keys.Escape
                ' Setting DialogResult to Cancel closes the form when it is shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Keys.F2
                ImprimirListado()

            Case Keys.F7
                MostrarArticulos()

            Case Keys.F5
                ' The vendor is refused when the permission list contains ";StocksInventario;"
                ' between semicolons.
                If InStr(sPermisosVendedor, ";StocksInventario;") > 0 Then
                    XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Dim pActualizarInventario As New frmInventariosActualizar

                    With pActualizarInventario
                        .CodigoInventario = cbInventarios.Text
                        .Referencia = txtRef.Text
                        ' A count with no lines yet takes the date shown on screen.
                        If dttInventario.Rows.Count > 0 Then
                            .Fecha = dttInventario.Rows(0)("Fecha")
                        Else
                            .Fecha = DTFecha.EditValue
                        End If
                        ' The combo is reloaded and the screen refreshed only after OK; the dialog
                        ' is disposed on every outcome.
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Me.cbInventarios.Properties.Items.Clear()
                            Call CargarComboInventarios()
                            Call ActualizarPantalla()
                        End If
                        .Dispose()
                    End With
                End If

            ' These cases compare against configurable keys. If one equals a key listed above, the
            ' earlier case wins.
            Case Navegacion.keyAvPag
                GCabecera.MoveNextPage()

            Case Navegacion.keyRePag
                GCabecera.MovePrevPage()

            Case Keys.F4
                ' The reader's file is downloaded only when LeerLectora reports success.
                If Tablas.LeerLectora(True, "") Then
                    DescargarFicheroLectora()
                End If

            Case Keys.F10
                OptimizarInventario()

            ' Unlisted keys leave bProcesado False.
            Case Else
                bProcesado = False

        End Select
        Return bProcesado
    End Function


#End Region

End Class
