' Handles the inventory form's toolbar buttons, header fields and GCabecera grid events. Buttons
' forward to ProcesaTecla with a key, so a click and its keyboard shortcut share one path. Edits
' to the reference, date and total flag are written back to the inventory: directly through VGSQL
' when the first dttTienda row has ModoConexion 1, otherwise through WS. A typed or scanned code
' is resolved to an article code and then added as a line, through InsertaLinea or through WS
' followed by InsertaLineaWSDT, while quantity edits go to ActualizaLinea. On touch screens the
' same code lookup starts from a popup keyboard opened by clicking the grid. The shared flags
' blnCargando, bEstadoModoDiseño and bNoSaltar switch these handlers off during loading, in design
' mode, or for one row change.
Imports System
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports System.ComponentModel


Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers


Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.Utils

Partial Public Class frmInventarios
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Forwards the click to ProcesaTecla as F5, so the button and the function key run the same
    ''' code. The buttons below do the same with F6, F10 and F4.
    ''' </summary>
    Private Sub BtActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtActualizar.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.F5)
    End Sub
    Private Sub btEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEliminar.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.F6)
    End Sub
    Private Sub BtOptimizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOptimizar.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.F10)
    End Sub

    Private Sub txtRef_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRef.TextChanged
        ' Skipped while blnCargando is set, so filling the box during a load does not write the
        ' value straight back to the database.
        If blnCargando Then Exit Sub
        Dim sSQL As String
        sSQL = "UPDATE InventarioFisico SET Referencia='{0}' WHERE IdInventario='{1}'"
        ' Single quotes are doubled so that text with an apostrophe stays inside the SQL literal.
        ' For example, a'b is sent as a''b. The inventory is identified by the text shown in
        ' cbInventarios.
        sSQL = String.Format(sSQL, Replace(txtRef.Text, "'", "''"), Replace(cbInventarios.Text, "'", "''"))

        ' The first row of dttTienda chooses the route. ModoConexion 1 runs the statement locally
        ' through VGSQL. Any other value passes the same SQL text to WS.EjecutarQuery together
        ' with iOfficeClienteID.
        If dttTienda.Rows(0).Item("ModoConexion") = 1 Then
            VGSQL.ExecuteSQL(sSQL, False, True)
        Else
            WS.EjecutarQuery(iOfficeClienteID, sSQL)
        End If
    End Sub

    Private Sub DTFecha_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTFecha.TextChanged
        ' DoValidate commits the typed text into the editor's value before CambiarDatosInventario
        ' reads it.
        DTFecha.DoValidate()
        CambiarDatosInventario()
    End Sub
    Private Sub ckTotal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTotal.CheckedChanged
        CambiarDatosInventario()
    End Sub
    ''' <summary>
    ''' The paging buttons reuse the navigation keys from Parametros.Navegacion, so paging by mouse
    ''' and by keyboard take the same path.
    ''' </summary>
    Private Sub pnbAvPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAvPag.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAvPag)
    End Sub
    Private Sub pnbRePag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRePag.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRePag)
    End Sub
    Private Sub BtLectora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLectora.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.F4)
    End Sub
    Private Sub GCabecera_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GCabecera.CellValueChanged
        ' Only lines that already exist are pushed to ActualizaLinea, keyed by their Posicion. A
        ' value typed in the insertion row is handled by validation instead.
        If EsLineaInsercion(GCabecera.FocusedRowHandle) Then Exit Sub

        If GCabecera.FocusedColumn.FieldName = "Cantidad" Then
            ActualizaLinea(GCabecera.GetRowCellValue(e.RowHandle, "Posicion"), GCabecera.GetRowCellValue(e.RowHandle, "Cantidad"))
        End If
    End Sub
    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        ' Runs only when the CodigoDeArticulo column of the insertion row loses focus, and only
        ' outside design mode, touch mode and loading. Text containing * or + is then read as a
        ' quantity prefix for an existing line.
        If bEstadoModoDiseño Then Exit Sub
        If Not Parametros.General.Configuracion.blnPantallaTactil AndAlso Not blnCargando Then
            If Not (e.PrevFocusedColumn Is Nothing) AndAlso EsLineaInsercion(GCabecera.FocusedRowHandle) AndAlso e.PrevFocusedColumn.FieldName = "CodigoDeArticulo" Then
                Dim sCodigoAExaminar As String
                Dim intNumeroDeArticulos, intPosicionMultiplicador As Integer
                Dim dValor As Double
                sCodigoAExaminar = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") Is DBNull.Value,
                                  "",
                                  GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo"))

                If InStr(sCodigoAExaminar, "*") > 0 Or InStr(sCodigoAExaminar, "+") > 0 Then
                    Try
                        ' The * is looked for first, then +. InStr is 1-based, so Substring(0, pos
                        ' - 1) is the text before the sign. For example, "3*" gives pos 2 and the
                        ' quantity "3". For "*5" the prefix is empty and not numeric, so the text
                        ' is left alone.
                        intPosicionMultiplicador = InStr(sCodigoAExaminar, "*")
                        If intPosicionMultiplicador = 0 Then
                            intPosicionMultiplicador = InStr(sCodigoAExaminar, "+")
                        End If

                        If IsNumeric(sCodigoAExaminar.Substring(0, intPosicionMultiplicador - 1)) Then
                            dValor = sCodigoAExaminar.Substring(0, intPosicionMultiplicador - 1)

                            ' The target is the row at handle RowCount - 2. For example, with
                            ' RowCount 6 the quantity goes to handle 4. The quantity is set in
                            ' that grid cell and sent to Aplicacion.Venta.ActualizaLinea by that
                            ' row's Posicion. The insertion row edit is then cancelled, so the
                            ' "3*" text is never kept as an article code.
                            intNumeroDeArticulos = Me.GCabecera.RowCount - 2
                            Me.GCabecera.SetRowCellValue(intNumeroDeArticulos, "Cantidad", dValor)
                            Aplicacion.Venta.ActualizaLinea(CInt(Me.GCabecera.GetRowCellValue(intNumeroDeArticulos, "Posicion")), "Cantidad", dValor, True)

                            Me.GCabecera.CancelUpdateCurrentRow()
                            Exit Sub
                        Else
                            ' A lone * or + is simply discarded. Conversion failures are swallowed
                            ' by the empty Catch, and the text then stays in the cell.
                            If sCodigoAExaminar.Length = 1 Then
                                Me.GCabecera.CancelUpdateCurrentRow()
                                Exit Sub
                            End If
                        End If
                    Catch
                    End Try
                End If
            End If

            ' With automatic line jump on, moving to another column commits the insertion row
            ' straight away.
            If Parametros.General.Configuracion.blnSaltoLineaAutomatico AndAlso EsLineaInsercion(GCabecera.FocusedRowHandle) Then
                GCabecera.UpdateCurrentRow()
            End If
        End If
    End Sub
    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        If bEstadoModoDiseño Then Exit Sub
        Try
            ' bNoSaltar suppresses exactly one row change and then resets itself.
            If bNoSaltar Then
                bNoSaltar = False
                Exit Sub
            End If
            '--- Prevenimos que el Enter/Return nos haga saltar a la siguiente columna cuando no ha finalizado la edición de la linea.
            GCabecera.OptionsNavigation.EnterMoveNextColumn = False

            'Impedimos que al cargar el documento se comporte de forma extraña
            If Not Parametros.General.Configuracion.blnPantallaTactil AndAlso Not blnCargando Then

                If Parametros.General.Configuracion.blnSaltoLineaAutomatico And blnInsertandoLinea Then
                    '--- Preseleccionamos la primera columna si existe, para tener la primera vuelta: inserta articulo. 
                    '--- En este caso por la columna Articulo. La primera.
                    GCabecera.FocusedColumn = GCabecera.VisibleColumns(0)

                End If
                ' On the insertion row, Enter moves to the next column only when automatic line
                ' jump is off. On existing rows Enter always moves on. In touch mode or while
                ' loading, the False set above stays in place.
                If EsLineaInsercion(e.FocusedRowHandle) Then
                    If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                        GCabecera.OptionsNavigation.EnterMoveNextColumn = False
                    Else
                        GCabecera.OptionsNavigation.EnterMoveNextColumn = True
                    End If
                Else
                    GCabecera.OptionsNavigation.EnterMoveNextColumn = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub GCabecera_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GCabecera.RowStyle
        ' The row with handle -999997 is painted light blue, RGB(216, 228, 248).
        If e.RowHandle = -999997 Then e.Appearance.BackColor = Color.FromArgb(&HD8, &HE4, &HF8)
    End Sub
    Private Sub GCabecera_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GCabecera.ShowingEditor
        ' The column is matched by its Name, not its FieldName. The editor is refused when the row
        ' already has an article code and a Posicion greater than 0, so saved lines cannot change
        ' article.
        If GCabecera.FocusedColumn.Name = "CCodigoDeArticulo" Then
            If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("CodigoDeArticulo")) IsNot Nothing AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("CodigoDeArticulo")) IsNot DBNull.Value AndAlso
              GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("Posicion")) IsNot DBNull.Value AndAlso
              GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("Posicion")) > 0 Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub GCabecera_ValidatingEditor(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GCabecera.ValidatingEditor
        If Not Parametros.General.Configuracion.blnPantallaTactil Then
            ' Both Int32.MinValue and -999997 skip validation entirely, as does a touch screen.
            If GCabecera.FocusedRowHandle = Int32.MinValue Then Exit Sub
            If GCabecera.FocusedRowHandle = -999997 Then
                Exit Sub
            End If

            Dim dttTMP, dttCB As DataTable
            Dim intPos As Integer
            Dim sCodigo, sWhere As String

            intPos = GCabecera.FocusedRowHandle
            ' DBNull is turned into Nothing, so an empty cell leaves validation at once without an
            ' error.
            If e.Value Is DBNull.Value Then e.Value = Nothing
            If e.Value Is Nothing Then Exit Sub

            Try
                Select Case GCabecera.FocusedColumn.FieldName
                    Case "CodigoDeArticulo"
                        If e.Value Is Nothing Then e.Value = ""
                        ' If the cell already holds a different, non-null code, that stored code
                        ' replaces the editor's value. Validation then works on what the row
                        ' already contains.
                        If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") IsNot DBNull.Value AndAlso
                                (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") <> e.Value And GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") IsNot Nothing) Then
                            e.Value = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo")
                        End If

                        ' Quotes are stripped here rather than doubled, because sCodigo is pasted
                        ' unescaped into the barcode queries below.
                        sCodigo = Replace((e.Value), "'", "")

                        If sCodigo Is Nothing OrElse sCodigo.Length <= 0 Then
                            Exit Sub
                        End If

                        ' Lookup order: first an exact CodigosDeBarras match. If that finds
                        ' nothing and blnCBIgnorarDigitoControl is on, the code is retried without
                        ' its last character. For example, 8412345678905 becomes 841234567890.
                        If Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                            dttCB = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & sCodigo & "'", False, True)
                            If dttCB Is Nothing OrElse dttCB.Rows.Count = 0 Then
                                If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sCodigo.Length > 1 Then
                                    dttCB = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Mid(sCodigo, 1, sCodigo.Length - 1) & "'", False, True)
                                End If
                            End If

                            If dttCB Is Nothing OrElse dttCB.Rows.Count = 0 Then
                                ' Falls back to the CodigoBarras_ean13 column of Articulos. When
                                ' intLongitudMaxCodigoBarras is above 0, the code is cut to that
                                ' length. With a limit of 13, a 15-character code uses its first
                                ' 13; with a limit of 20 it stays whole. IIf evaluates both
                                ' branches, and the inner minimum keeps the Substring length
                                ' within the code.
                                sWhere = "CodigoBarras_ean13='" & IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sCodigo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCodigo.Length, sCodigo.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), sCodigo) & "'"

                                dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                If dttTMP IsNot Nothing AndAlso dttTMP.Rows.Count > 0 Then
                                    sCodigo = dttTMP.Rows(0).Item("CodigoDeArticulo")
                                ElseIf Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sCodigo.Length > 1 Then
                                    ' Same EAN-13 lookup again, but with the last character
                                    ' dropped. The length limit is now compared against Length -
                                    ' 1.
                                    sWhere = "CodigoBarras_ean13='" & (IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sCodigo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCodigo.Length - 1, sCodigo.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(sCodigo, 1, sCodigo.Length - 1))) & "'"
                                    dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                    If dttTMP IsNot Nothing AndAlso dttTMP.Rows.Count > 0 Then
                                        sCodigo = dttTMP.Rows(0).Item("CodigoDeArticulo")
                                    End If
                                End If
                            Else
                                sCodigo = dttCB.Rows(0).Item("CodigoDeArticulo")
                            End If
                        End If

                        ' Final check that the resolved code exists in Articulos. The N prefix
                        ' makes it a Unicode literal, and quotes are doubled here.
                        dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "'", False, True)

                        ' On a miss, the edit is marked invalid and the error text names the value
                        ' typed. A non-empty value is also logged to strDirectorioLog, and the
                        ' focused cell is cleared.
                        If dttTMP Is Nothing OrElse dttTMP.Rows.Count = 0 Then
                            e.Valid = False
                            e.ErrorText = Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & ":" & e.Value
                            If e.Value <> "" Then
                                CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Artículo leido y no encuentra: " & sCodigo)
                            End If
                            e.Value = Nothing
                            GCabecera.SetFocusedValue(e.Value)
                        Else
                            e.Valid = True
                        End If

                        If e.Valid Then
                            ' The editor shows the resolved article code, not the scanned barcode.
                            If e.Value <> sCodigo Then e.Value = sCodigo

                            ' The grid's own insert is cancelled because the line is added below,
                            ' either by InsertaLinea or by the WS call plus InsertaLineaWSDT.
                            GCabecera.CancelUpdateCurrentRow()

                            If dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                                InsertaLinea(sCodigo, 0)
                            Else
                                Dim sMsg As String = ""
                                Dim sAvisoLocal As String = ""
                                Dim iTMP As Integer
                                Dim sTotal As String
                                ' Passes "T" when ckTotal is checked, otherwise "R". The date goes
                                ' as dd/MM/yyyy, and the quantity passed is 0. Afterwards a
                                ' non-empty sMsg is shown as an error; otherwise iTMP and
                                ' sAvisoLocal are handed to InsertaLineaWSDT.
                                sTotal = IIf(ckTotal.Checked, "T", "R")

                                WS.InsertarLineaInventario(iOfficeClienteID, cbInventarios.Text, sCodigo, intNumeroDeTienda, sTotal, Format(DTFecha.EditValue, "dd/MM/yyyy"), txtRef.Text, 0, iTMP, sAvisoLocal, sMsg)


                                If sMsg <> "" Then
                                    XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    InsertaLineaWSDT(sCodigo, iTMP, sAvisoLocal, 0)
                                End If
                            End If


                        End If
                    Case "Cantidad"
                        With GCabecera
                            ' The quantity must be numeric and greater than -1. So 0 is accepted
                            ' and -1 is rejected with the translated msg_CantidadCero text. intPos
                            ' is the row handle captured before the Select.
                            If IsNumeric(e.Value) AndAlso e.Value > -1 Then
                                If e.Valid Then
                                    ActualizaLinea(GCabecera.GetRowCellValue(intPos, "Posicion"), e.Value)
                                    e.Valid = True
                                End If
                            Else
                                e.Valid = False
                                e.ErrorText = Aplicacion.CadenaTraducida("frmVentas", "msg_CantidadCero", False)
                            End If
                        End With

                End Select

            Catch ex As Exception
                ' Errors during validation are reported through ErrorHandler with Informacion
                ' severity rather than thrown.
                ErrorHandler(ex, SeveridadError.Informacion)
            End Try
        End If
    End Sub

    Private Sub GridListado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridListado.Click
        Dim iNumeroDeLineas As Integer
        Dim bPasaAedicion As Boolean

        ' iNumeroDeLineas is only a 0/1 flag. Clicks are ignored when the first inventory row is
        ' marked Incorporado.
        If dttInventario Is Nothing OrElse dttInventario.Rows.Count <= 0 Then
            iNumeroDeLineas = 0
        Else
            iNumeroDeLineas = 1
        End If

        If iNumeroDeLineas <> 0 AndAlso dttInventario.Rows(0).Item("Incorporado") Then Exit Sub

        bPasaAedicion = False

        Dim pPunto As Point
        ' The mouse's screen position is converted to grid client coordinates, because CalcHitInfo
        ' expects client coordinates.
        pPunto = New Point(MousePosition.X, MousePosition.Y)
        pPunto = GridListado.PointToClient(pPunto)
        Dim hiInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GCabecera.CalcHitInfo(pPunto)

        ' Works on touch screens only, and only when double-click editing is off. A click on a
        ' cell edits it. A click on any other area except None, Row, ColumnButton and EmptyRow
        ' opens the popup keyboard to enter a new article.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            If Not (Parametros.PantallaPrincipal.Grid.blnEdicionDobleClick) Then
                If hiInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                    EditaCelda()
                ElseIf ((Not hiInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.None) And (Not hiInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.Row) And (Not hiInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.ColumnButton) And (Not hiInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.EmptyRow)) Then
                    bPasaAedicion = True
                End If
            End If

            If bPasaAedicion Then
                ' The keyboard is given this form's position and size to place itself. The saved
                ' uppercase state is restored when blnMostrarEnMayusculasTecladoAlfa is set.
                Dim frmTeclado As frmTecladoEmergente = New frmTecladoEmergente("")
                With frmTeclado
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = Aplicacion.CadenaTraducida("frmVentas", "msg_IntroducirCodigoDeArticulo", False)
                    If blnMostrarEnMayusculasTecladoAlfa Then .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                    ' Only an OK result with a non-empty buffer is processed. The lookup chain
                    ' matches the one in ValidatingEditor, except that quotes are doubled instead
                    ' of stripped.
                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK AndAlso .Buffer.Length > 0 Then
                        Dim sCodigo As String = .Buffer
                        Dim dttTMP As DataTable
                        Dim dttCB As DataTable
                        Dim sWhere As String
                        If Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                            dttCB = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(sCodigo, "'", "''") & "'", False, True)
                            If dttCB Is Nothing OrElse dttCB.Rows.Count = 0 Then
                                If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sCodigo.Length > 1 Then
                                    dttCB = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(Mid(sCodigo, 1, sCodigo.Length - 1), "'", "''") & "'", False, True)
                                End If
                            End If

                            If dttCB Is Nothing OrElse dttCB.Rows.Count = 0 Then
                                sWhere = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sCodigo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCodigo.Length, sCodigo.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), sCodigo), "'", "''") & "'"

                                dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                If dttTMP IsNot Nothing AndAlso dttTMP.Rows.Count > 0 Then
                                    sCodigo = dttTMP.Rows(0).Item("CodigoDeArticulo")
                                ElseIf Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sCodigo.Length > 1 Then
                                    sWhere = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sCodigo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCodigo.Length - 1, sCodigo.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(sCodigo, 1, sCodigo.Length - 1)), "'", "''") & "'"
                                    dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                    If dttTMP IsNot Nothing AndAlso dttTMP.Rows.Count > 0 Then
                                        sCodigo = dttTMP.Rows(0).Item("CodigoDeArticulo")
                                    End If
                                End If
                            Else
                                sCodigo = dttCB.Rows(0).Item("CodigoDeArticulo")
                            End If
                        End If
                        ' The code found is checked against Articulos. If it is there, it is added
                        ' through the same two routes as in ValidatingEditor; if not, a translated
                        ' warning shows the code.
                        dttTMP = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "'", False, True)
                        If dttTMP IsNot Nothing AndAlso dttTMP.Rows.Count > 0 Then
                            If dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                                InsertaLinea(dttTMP.Rows(0).Item("CodigoDeArticulo"), 0)
                            Else
                                Dim sMsg As String = ""
                                Dim sAvisoLocal As String = ""
                                Dim iTMP As Integer
                                Dim sTotal As String
                                sTotal = IIf(ckTotal.Checked, "T", "R")

                                WS.InsertarLineaInventario(iOfficeClienteID, cbInventarios.Text, dttTMP.Rows(0).Item("CodigoDeArticulo"), intNumeroDeTienda, sTotal, Format(DTFecha.EditValue, "dd/MM/yyyy"), txtRef.Text, 0, iTMP, sAvisoLocal, sMsg)

                                If sMsg <> "" Then
                                    XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    InsertaLineaWSDT(sCodigo, iTMP, sAvisoLocal, 0)
                                End If
                            End If

                        Else
                            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & ":" & sCodigo, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    ' The keyboard's final uppercase state is remembered for the next opening. The
                    ' form is then disposed explicitly, because a form shown with ShowDialog is
                    ' not disposed when it closes.
                    blnMostrarEnMayusculasTecladoAlfa = (.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)
                    .Dispose()
                End With

            End If
        End If
    End Sub
End Class
