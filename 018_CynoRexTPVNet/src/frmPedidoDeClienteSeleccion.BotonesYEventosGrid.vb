' Code-behind for a DevExpress form that lists customer orders in the GCabecera grid and lets the
' user check, print and act on the focused one. Toolbar buttons do no work themselves; each one
' hands a key code and a text argument to ProcesaTecla. Grid events track the focused row into
' PedidoCliente, compute an outstanding amount from each row's "Detalles" child rows, tint rows
' whose Situacion is the translated "Finalizados" text, and on touch screens drive filter-row
' editing through an on-screen keyboard. The blnSaltarFiltro flag, shared by the focused-row and
' focused-column handlers, records whether focus sits on the auto-filter row. A column-menu check
' item flips bVerFinalizados and reloads the data through InitData.
Imports DevExpress.XtraGrid.Columns
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

Partial Public Class frmPedidoDeClienteSeleccion
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "


#End Region

#Region " Constructor "

#End Region

#Region " Comprobaciones "
    ''' <summary>
    ''' Returns False, after showing an information box, when a row in TPVVentasEnReposo points back
    ''' to the focused order as its origin document of type 'PC'. The message is filled with the
    ''' order's Codigo and the Mesa of the first matching row. Returns True when no such row exists.
    ''' </summary>
    Private Function ComprobarEncargoNoEnReposo() As Boolean
        Dim bOK As Boolean = True
        Dim SQLStatement As String
        Dim dt As DataTable

        SQLStatement = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeDocumentoOrigen='{0}' AND TipoDeDocumentoOrigen='PC'"
        ' Any single quote in Codigo is doubled so the value stays inside the quoted SQL literal.
        SQLStatement = String.Format(SQLStatement, Convert.ToString(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")).Replace("'", "''"))
        dt = VGSQL.ExecuteSQL2DT(SQLStatement, False, True)
        If dt.Rows.Count > 0 Then
            Dim strMsg As String
            strMsg = Aplicacion.CadenaTraducida(Me.Name, "msg_EstanEnReposo", False)
            strMsg = String.Format(strMsg, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), dt.Rows(0).Item("Mesa"))
            DevExpress.XtraEditors.XtraMessageBox.Show(strMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            bOK = False
        End If

        Return bOK
    End Function
#End Region

#Region " Metodos "
    ''' <summary>
    ''' Prints the focused order. The document type, number and series come from CodigoDeDocumento,
    ''' applied to the focused row's Codigo. A tape position is then taken, the header is printed
    ''' through ImprimirPedido, and the lines are printed through ImprimirPedidoDetalle, the lines
    ''' only when the detail print setting is on.
    ''' </summary>
    Private Sub Imprimir()
        Dim intNumeroSerie As Integer, lngNumeroDocumento As Long, strTipo As String = ""
        Dim intEjercicio As Integer, lngPosicionCinta As Long
        Dim dtCopiaCabe As DataTable = Nothing, strCodigoDocumento As String = ""
        Dim intTipoPedidoACentral As Integer = 0
        CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), strTipo, lngNumeroDocumento, intNumeroSerie)

        If dtCopiaCabe Is Nothing OrElse dtCopiaCabe.Rows.Count = 0 Then
            lngPosicionCinta = NuevaPosicionCinta()
        Else
            lngPosicionCinta = dtCopiaCabe.Rows(0).Item("PosicionCinta")
        End If

        ' The wait cursor covers only the header print; it is reset before the detail print runs.
        Me.Cursor = Cursors.WaitCursor
        ' The order type passed to both print calls is 0 when neither flag is set. It is 2 for
        ' PedidoClienteCentral and 1 for PedidoReposicionTienda. Because the reposition check runs
        ' second, it wins when both flags are set.
        If Me.PedidoClienteCentral Then intTipoPedidoACentral = 2 'Es Pedido de Cliente
        If Me.PedidoReposicionTienda Then intTipoPedidoACentral = 1 'Es Pedido de Reposicion de centrales
        ImprimirPedido(intNumeroSerie, strTipo, lngNumeroDocumento, intTipoPedidoACentral, lngPosicionCinta)
        Me.Cursor = Cursors.Default

        'Imprimir los articulos
        If Impresion.PedidoClienteDetalle.blnImprimir Then
            ImprimirPedidoDetalle(intNumeroSerie, strTipo, lngNumeroDocumento, intTipoPedidoACentral)
        End If
    End Sub


#End Region

#Region " Formulario "
    ''' <summary>
    ''' Applies configuration to the form's look: grid row height, window title, button captions,
    ''' optional button images and whether delete is allowed.
    ''' </summary>
    Private Sub PreparaLayout()

        'Los Grids
        If General.Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = General.Configuracion.intAltoFilaEnGrids
        Else
            If General.Configuracion.blnPantallaTactil Then
                GCabecera.RowHeight = 30
            End If
        End If


        With Me
            ' The title has three cases. When the form is neither a central order nor a store
            ' reposition, it is a plain order ("encargo") title. That title gains the uppercased
            ' "VentasReservas" action text in brackets when EsReserva is set, with "&" removed so
            ' no mnemonic marker shows.
            If Not (.PedidoClienteCentral OrElse .PedidoReposicionTienda) Then
                .Text = Aplicacion.CadenaTraducida(.Name, "FormTextEncargo", False) & _
                        IIf(Me.EsReserva, "( " & Replace(Aplicacion.CadenaTraducida("Accion", "VentasReservas", False).ToUpper, "&", "") & " )", "")
            ElseIf Me.PedidoClienteCentral Then
                .Text = Aplicacion.CadenaTraducida(.Name, "FormTextPedido", False)
            Else
                .Text = Aplicacion.CadenaTraducida(.Name, "FormTextPRT", False)
            End If

            .BtSalir.Text = Navegacion.strSalir
            .BtAceptar.Text = Navegacion.strAceptar
            .BtImprimir.Text = Navegacion.strImprimir
            .BtEditar.Text = Navegacion.strEditar
            .BtAnterior.Text = Navegacion.strAnterior
            .BtSiguiente.Text = Navegacion.strSiguiente
            .BtBorrar.Text = Navegacion.strEliminar
            ' These two captions get "..." appended.
            .BtGenerar.Text = Navegacion.strPedido & "..."
            .BtAlbaran.Text = Navegacion.strAlbaran & "..."

            ' Images are loaded only when the main screen's action bar is set to show them;
            ' otherwise the buttons keep whatever image they already had.
            If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtImprimir.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirResumen.png")
                .BtEditar.ImageButton = Aplicacion.resImagenes.GetResource("General.Editar.png")
                .BtAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
                .BtSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
                .BtBorrar.ImageButton = Aplicacion.resImagenes.GetResource("General.Borrar.png")
                .BtGenerar.ImageButton = Aplicacion.resImagenes.GetResource("General.DocNuevo.png")
                .BtAlbaran.ImageButton = Aplicacion.resImagenes.GetResource("General.DocNuevo.png")
            End If

            ' Delete stays disabled unless the customer-order setting allows deleting.
            .BtBorrar.Enabled = Especiales.PedidoCliente.blnPermitirBorrar
        End With
    End Sub
#End Region

#Region " Botones y Teclas "


    ''' <summary>
    ''' Accept is sent to ProcesaTecla as F12, a fixed key. The other buttons use the key codes held
    ''' in Navegacion.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Keys.F12, "")
    End Sub
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Navegacion.keySalir, "")
    End Sub
    Private Sub BtEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditar.Click
        ProcesaTecla(sender, Navegacion.keyEditar, "")
    End Sub
    Private Sub BtAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnterior.Click
        ProcesaTecla(sender, Navegacion.keyAnterior, "")
    End Sub
    Private Sub BtSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSiguiente.Click
        ProcesaTecla(sender, Navegacion.keySiguiente, "")
    End Sub
    Private Sub BtBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBorrar.Click
        ' Only delete, order generation and delivery note pass a non-empty text to ProcesaTecla;
        ' every other button passes "".
        ProcesaTecla(sender, Navegacion.keyEliminar, "OcultoBorrarVenta")
    End Sub
    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Navegacion.keyImprimir, "")
    End Sub
    Private Sub BtGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGenerar.Click
        ProcesaTecla(sender, Navegacion.keyPedido, "StocksPedidosACentral")
    End Sub
    Private Sub BtAlbaran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAlbaran.Click
        ProcesaTecla(sender, Navegacion.keyAlbaran, "VentasAlbaranesDeCliente")
    End Sub

#End Region

#Region " Eventos Grids "

    ''' <summary>
    ''' Fills the unbound column for each row from the Detalles relation. Any exception, such as a
    ''' handle with no backing DataRow, is caught and logged through GuardarError, leaving the cell
    ''' value unset.
    ''' </summary>
    Private Sub GCabecera_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GCabecera.CustomUnboundColumnData
        Dim dImporte As Double
        Dim rowMaster As DataRow
        Dim rowDetalles() As DataRow

        Try
            rowMaster = GCabecera.GetDataRow(e.RowHandle)

            rowDetalles = rowMaster.GetChildRows("Detalles")

            For i As Integer = 0 To rowDetalles.Length - 1
                dImporte += rowDetalles(i).Item("ImportePte")
            Next

            ' Outstanding amount is the sum of ImportePte over the Detalles child rows minus
            ' EntregaACuenta (none counts as 0), e.g. 30 + 20 - 60 gives -10, shown as 0.
            e.Value = dImporte - If(IsDBNull(rowMaster("EntregaACuenta")), 0, rowMaster("EntregaACuenta"))

            If e.Value < 0 Then e.Value = 0

        Catch ex As Exception
            Aplicacion.GuardarError("GCabecera_CustomUnboundColumnData: " & ex.Message, ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' For orders that are not PedidoClienteCentral, a double click acts like Accept (F12). For
    ''' central orders it toggles the focused master row, expanding it if collapsed and collapsing
    ''' it if expanded.
    ''' </summary>
    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GCabecera.DoubleClick
        If Not Me.PedidoClienteCentral Then
            ProcesaTecla(sender, Keys.F12, "")
        Else
            If Not GCabecera.GetMasterRowExpanded(GCabecera.FocusedRowHandle) Then
                GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, True)
            Else
                GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, False)
            End If
        End If
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        ' blnSaltarFiltro still holds the previous row's state here, so this runs only when focus
        ' leaves the auto-filter row for a data row.
        If General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            ' On a touch screen, leaving the filter row for a data row moves focus to the Total
            ' column. That column change also happens away from the filter row, so the keyboard
            ' popup in FocusedColumnChanged does not open.
            If GCabecera.FocusedRowHandle >= 0 Then
                GCabecera.FocusedColumn = GCabecera.Columns("Total")
            End If
        End If
        'Fijar la cabecera seleccionada
        If GCabecera.FocusedRowHandle <> DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then PedidoCliente = GCabecera.GetRowCellValue(e.FocusedRowHandle, "Codigo")

        ' The flag is stored for the next focus change and for FocusedColumnChanged. It is set
        ' only on touch screens while the auto-filter row is focused.
        If General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If

        blnCargando = False
    End Sub

    ''' <summary>
    ''' On a touch screen, while the auto-filter row is focused (a negative handle), moving to a
    ''' column opens the on-screen keyboard. The keyboard starts with that filter cell's current
    ''' text, or "" when the cell is empty.
    ''' </summary>
    Private Sub GCabecera_FocusedColumnChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        If General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle < 0 Then
                Dim Valor As String
                Dim str As String = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))
                If str Is Nothing Then str = ""

                Dim frmTeclado As New frmTecladoEmergente(str)
                With frmTeclado
                    ' The keyboard is given the form's top, height, width and left so it can place
                    ' itself relative to this form. Its title is the column caption.
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = e.FocusedColumn.Caption
                    ' Only an OK result writes the typed buffer back into the filter cell.
                    ' Cancelling leaves the filter as it was, and the dialog is disposed in both
                    ' cases.
                    If .ShowDialog(Me) = DialogResult.OK Then
                        Valor = .Buffer
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, Valor)
                    End If
                    .Dispose()
                End With
            End If
        End If
    End Sub

    Private Sub GCabecera_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GCabecera.CustomDrawCell
        ' Every cell is drawn with the header font set in the customer-order form parameters.
        e.Appearance.Font = Parametros.PedidoCliente.Formulario.fntFuenteCabecera
    End Sub
    Private Sub GCabecera_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GCabecera.RowStyle

    End Sub
    Private Sub GCabecera_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GCabecera.RowCellStyle

        ' Rows with negative handles, such as the filter row, and rows with a null Situacion keep
        ' the default style.
        If e.RowHandle < 0 Then Exit Sub

        If GCabecera.GetRowCellValue(e.RowHandle, "Situacion") Is System.DBNull.Value Then Exit Sub

        ' A finished order is detected by comparing Situacion with the translated "Finalizados"
        ' text. The row gets a light blue background, set on both colours so the fill stays solid.
        If GCabecera.GetRowCellValue(e.RowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False) Then
            e.Appearance.BackColor2 = Color.FromArgb(216, 228, 248)
            e.Appearance.BackColor = Color.FromArgb(216, 228, 248)
        End If
    End Sub

    ''' <summary>
    ''' In a column header menu only, a check item is added to show finished orders. The item's
    ''' checked state mirrors bVerFinalizados.
    ''' </summary>
    Private Sub GCabecera_ShowGridMenu(sender As Object, e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GCabecera.ShowGridMenu
        If e.MenuType = DevExpress.XtraGrid.Views.Grid.GridMenuType.Column Then
            Dim menu As DevExpress.XtraGrid.Menu.GridViewColumnMenu = CType(e.Menu, DevExpress.XtraGrid.Menu.GridViewColumnMenu)
            If menu.Column IsNot Nothing Then
                menu.Items.Add(CreateCheckItem(Aplicacion.CadenaTraducida("Generico", "Mostrar", False) & " " & Aplicacion.CadenaTraducida("Generico", "EncargosFinalizados", False).ToLower, menu.Column, bVerFinalizados, DevExpress.XtraGrid.Columns.FixedStyle.Left, Nothing))
            End If
        End If
    End Sub

    Private Function CreateItem(ByVal caption As String, ByVal column As GridColumn, ByVal style As FixedStyle, Optional ByVal image As Image = Nothing) As DevExpress.Utils.Menu.DXMenuItem
        Dim menuItem As New DevExpress.Utils.Menu.DXMenuItem(caption, New EventHandler(AddressOf OnVerFinalizados1), image)
        Return menuItem
    End Function

    ''' <summary>
    ''' The new item uses the caption, checked state and image given to it, and clicking it calls
    ''' OnVerFinalizados.
    ''' </summary>
    Private Function CreateCheckItem(ByVal caption As String, ByVal column As GridColumn, ByVal bChecked As Boolean, ByVal style As FixedStyle, Optional ByVal image As Image = Nothing) As DevExpress.Utils.Menu.DXMenuCheckItem
        Dim Item1 As New DevExpress.Utils.Menu.DXMenuCheckItem(caption, bChecked, image, New EventHandler(AddressOf OnVerFinalizados))
        Return Item1
    End Function

    Private Sub OnVerFinalizados1(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuItem As DevExpress.Utils.Menu.DXMenuItem = CType(sender, DevExpress.Utils.Menu.DXMenuItem)
        Select Case menuItem.Caption
            Case Aplicacion.CadenaTraducida("Generico", "Mostrar", False) & " " & Aplicacion.CadenaTraducida("Generico", "EncargosFinalizados", False).ToLower
                bVerFinalizados = False
            Case Aplicacion.CadenaTraducida("Diseño", "Ocultar", False) & " " & Aplicacion.CadenaTraducida("Generico", "EncargosFinalizados", False).ToLower
                InitData()
        End Select
    End Sub

    ''' <summary>
    ''' Inverts the show-finished flag and reloads the grid through InitData. Previous, next and
    ''' print are then enabled only when the reloaded grid has at least one row.
    ''' </summary>
    Private Sub OnVerFinalizados(ByVal sender As Object, ByVal e As EventArgs)
        bVerFinalizados = Not bVerFinalizados
        InitData()
        BtAnterior.Enabled = GCabecera.RowCount > 0
        BtSiguiente.Enabled = GCabecera.RowCount > 0
        BtImprimir.Enabled = GCabecera.RowCount > 0
    End Sub

#End Region


End Class
