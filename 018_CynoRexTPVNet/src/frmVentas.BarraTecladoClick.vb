' Handles the on-screen sales keypad for the sales form. In design mode, a click opens the
' keypad's configuration popup instead of acting as a key. Otherwise, character keys are typed
' into the txtInput box at the caret. Command keys do other jobs: they change the defaults stored
' on Venta (quantity, discount, macro price flags), edit the focused grid line through
' Aplicacion.Venta.ActualizaLinea, or move focus between grid columns. Input that is accepted goes
' through ComprobarDatosIntroducidos and OcultarInput, and the status bar caption StbDatosVenta
' shows which mode is pending.
Imports CynoRex.GlobalConstants.GridConstants.ColumnNames.ArticleTable
Imports CynoRex.TPV.Net.ApplicationText
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.Win.Helpers.Excel
Imports CynoRex.Win.Helpers.SQL
Imports CynoRex.Helpers.AgendaHTML

Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports CynoRex.Helpers
Imports CynoRex.Helpers.Tools
Imports CynoRex.Helpers.Codigos
Imports CynoRex.Helpers.Tools.HTML




Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' ButtonType 0 marks a character key whose ButtonKey text is inserted into txtInput. Any other
    ''' ButtonType is a command key, dispatched on the ButtonKey code ("-%", "M1".."M4", "cd", "+-",
    ''' "cr", "bs", "Esc", ",X", "A").
    ''' </summary>
    Private Sub BarraTeclado1_Click(ByVal ButtonType As Integer, ByVal ButtonKey As String) Handles BarraTeclado1.Click
        ' Design mode is only honoured when the form is neither loading nor refreshing, so clicks
        ' made during those phases fall through to normal key handling.
        If Aplicacion.bEstadoModoDiseño AndAlso (Not blnCargando) AndAlso (Not blnRefrescando) Then
            PopupEditTeclado.ClosePopup()
            ' The keypad popup is placed at the current mouse position, so it opens next to the
            ' key that was clicked.
            PopupEditTeclado.Top = MousePosition.Y
            PopupEditTeclado.Left = MousePosition.X

            ' The keypad popup is filled before it is shown, and every other editor popup is
            ' closed first, so only the keypad editor stays open.
            CargarPopupTeclado()
            PopupEditFamilia.ClosePopup()
            PopupEditHabSupAlt.ClosePopup()
            PopupEditGrid.ClosePopup()
            PopupEditVisor.ClosePopup()
            PopupEditVendedores.ClosePopup()
            PopupEditAcciones.ClosePopup()
            PopupEditTeclado.ShowPopup()
            ' Returning here keeps a design-mode click from also typing or running the key.
            Return
        End If
        Dim intSelStart As Integer = 0
        Select Case ButtonType
            Case 0
                ' The input box is made visible first, so the first key press both opens it and
                ' types the character.
                If Not txtInput.Visible Then MostrarInput()
                intSelStart = txtInput.SelectionStart
                ' The key is inserted at the caret, not appended. Example: Text "123" with
                ' SelectionStart 1 and key "5" gives Mid("123",1,1) "1" + "5" + Mid("123",2) "23",
                ' which is "1523".
                If intSelStart = 0 Then
                    txtInput.Text = ButtonKey + txtInput.Text
                Else
                    txtInput.Text = Mid(txtInput.Text, 1, intSelStart) + ButtonKey + Mid(txtInput.Text, intSelStart + 1)
                End If
                ' The caret moves past the inserted text (1 + 1 = 2 in the example), and
                ' DeselectAll keeps the next key from overwriting a selection.
                txtInput.SelectionStart = intSelStart + Len(ButtonKey)
                txtInput.DeselectAll()
            Case Else
                Select Case ButtonKey
                    ' The configured discount percentage is only applied when it is above zero; a
                    ' zero setting makes the key do nothing. DescuentoMacro marks the discount as
                    ' coming from this key.
                    Case "-%"
                        If Parametros.PantallaPrincipal.Teclado.intDescuentoAplicar > 0 Then
                            Venta.PorDescuento = Parametros.PantallaPrincipal.Teclado.intDescuentoAplicar
                            Venta.DescuentoMacro = True
                            ' In the "RES" sector the caption shows the translated invitation
                            ' text. In other sectors it shows the discount text followed by the
                            ' percentage, for example "DTO 10%".
                            If Parametros.General.Configuracion.strSector = "RES" Then
                                StbDatosVenta.Caption = CadenaTraducida("Generico", "Invitacion", False).ToUpper
                            Else
                                StbDatosVenta.Caption = CadenaTraducida("Generico", "Dto", False).ToUpper & " " & Venta.PorDescuento & "%"
                            End If
                        End If
                    ' Macro key 1 sets the default quantity for the next sale. A non-empty formula
                    ' takes priority and is evaluated by CantidadFormulaMacro. Otherwise the fixed
                    ' macro quantity is used. Either value is refused with a stop message when it
                    ' exceeds dblCantidadMaxima.
                    Case "M1"
                        Dim dblCantidadMacro As Double
                        ' The formula path only changes CantidadPorDefecto. It leaves
                        ' DescripcionMacro and the PrecioVentaMacro flags as they were.
                        If Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro1.Length > 0 Then
                            dblCantidadMacro = Aplicacion.Venta.CantidadFormulaMacro(Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro1)
                            If Parametros.General.Configuracion.dblCantidadMaxima < dblCantidadMacro Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = dblCantidadMacro
                            End If
                        Else
                            ' The fixed-quantity path also stores the macro description and
                            ' selects macro price 1.
                            If Parametros.General.Configuracion.dblCantidadMaxima < Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro1 Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = Val(Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro1)
                                Venta.DescripcionMacro = Parametros.PantallaPrincipal.Teclado.strDescripcionVentaMacro1
                                ' The other three price flags are cleared before flag 1 is set, so
                                ' at most one PrecioVentaMacro flag is true after this branch.
                                Venta.PrecioVentaMacro2 = False
                                Venta.PrecioVentaMacro3 = False
                                Venta.PrecioVentaMacro4 = False
                                Venta.PrecioVentaMacro1 = True
                            End If
                        End If
                    ' Same logic as macro 1, using the macro 2 formula, quantity and description,
                    ' and leaving only PrecioVentaMacro2 set on the fixed path.
                    Case "M2"
                        Dim dblCantidadMacro As Double
                        If Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro2.Length > 0 Then
                            dblCantidadMacro = Aplicacion.Venta.CantidadFormulaMacro(Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro2)
                            If Parametros.General.Configuracion.dblCantidadMaxima < dblCantidadMacro Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = dblCantidadMacro
                            End If
                        Else
                            If Parametros.General.Configuracion.dblCantidadMaxima < Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro2 Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = Val(Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro2)
                                Venta.DescripcionMacro = Parametros.PantallaPrincipal.Teclado.strDescripcionVentaMacro2
                                Venta.PrecioVentaMacro1 = False
                                Venta.PrecioVentaMacro3 = False
                                Venta.PrecioVentaMacro4 = False
                                Venta.PrecioVentaMacro2 = True
                            End If
                        End If
                    ' Same logic as macro 1, using the macro 3 settings, and leaving only
                    ' PrecioVentaMacro3 set on the fixed path.
                    Case "M3"
                        Dim dblCantidadMacro As Double
                        If Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro3.Length > 0 Then
                            dblCantidadMacro = Aplicacion.Venta.CantidadFormulaMacro(Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro3)
                            If Parametros.General.Configuracion.dblCantidadMaxima < dblCantidadMacro Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = dblCantidadMacro
                            End If
                        Else
                            If Parametros.General.Configuracion.dblCantidadMaxima < Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro3 Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = Val(Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro3)
                                Venta.DescripcionMacro = Parametros.PantallaPrincipal.Teclado.strDescripcionVentaMacro3
                                Venta.PrecioVentaMacro1 = False
                                Venta.PrecioVentaMacro2 = False
                                Venta.PrecioVentaMacro4 = False
                                Venta.PrecioVentaMacro3 = True
                            End If
                        End If
                    ' Same logic as macro 1, using the macro 4 settings, and leaving only
                    ' PrecioVentaMacro4 set on the fixed path.
                    Case "M4"
                        Dim dblCantidadMacro As Double
                        If Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro4.Length > 0 Then
                            dblCantidadMacro = Aplicacion.Venta.CantidadFormulaMacro(Parametros.PantallaPrincipal.Teclado.strFormulaCantidadMacro4)
                            If Parametros.General.Configuracion.dblCantidadMaxima < dblCantidadMacro Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = dblCantidadMacro
                            End If
                        Else
                            If Parametros.General.Configuracion.dblCantidadMaxima < Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro4 Then
                                XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                     CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Else
                                Venta.CantidadPorDefecto = Val(Parametros.PantallaPrincipal.Teclado.dblCantidadVentaMacro4)
                                Venta.DescripcionMacro = Parametros.PantallaPrincipal.Teclado.strDescripcionVentaMacro4
                                Venta.PrecioVentaMacro1 = False
                                Venta.PrecioVentaMacro3 = False
                                Venta.PrecioVentaMacro2 = False
                                Venta.PrecioVentaMacro4 = True
                            End If
                        End If
                    Case "cd"
                        ' Clears the typed text but leaves the input box visible.
                        txtInput.Text = ""
                    Case "+"
                    ' The sign key only acts while no input is being typed. Outside the "RES"
                    ' sector it negates the focused line's quantity. In "RES" it switches the next
                    ' sale to returns.
                    Case "+-"
                        If Not txtInput.Visible Then
                            If Parametros.General.Configuracion.strSector <> "RES" Then
                                ' With no lines in the grid there is nothing to negate, so the
                                ' handler exits.
                                If Not GridView.DataRowCount > 0 Then Exit Sub
                                ' The seller's permission string is searched for the two
                                ' semicolon-delimited tokens. When either token is found, a
                                ' no-permission warning is shown and nothing changes.
                                If InStr(sPermisosVendedor, ";UtilidadesInvertirSignoLinea;") > 0 OrElse InStr(sPermisosVendedor, ";UtilidadesInvertirSigno;") > 0 Then
                                    XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoPermiso", False), _
                                        CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, _
                                        MessageBoxIcon.Warning)
                                    Exit Sub
                                End If

                                ' The sale header's origin document type is read from row 0. For
                                ' "PC" origins, negation needs blnPermitirDevoluciones, otherwise
                                ' the encargo restriction handler runs and the handler exits.
                                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                    If Not Parametros.PedidoCliente.Configuracion.blnPermitirDevoluciones Then
                                        AccionesNoPermitidasEnEncargos()
                                        Exit Sub
                                    End If
                                End If

                                With GridView
                                    ' The focused line is identified by its Contador value and its
                                    ' CantidadFacturada is multiplied by -1. For example, 2
                                    ' becomes -2, and pressing again gives 2.
                                    Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                    .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")) * (-1), True)
                                End With
                            Else
                                ' In "RES", a default quantity of -1 makes following sales
                                ' returns, and the caption shows the translated returns label.
                                Venta.CantidadPorDefecto = -1
                                StbDatosVenta.Caption = CadenaTraducida("Generico", "Devoluciones", False).ToUpper
                            End If
                        End If
                    Case "cr"
                        ' With input open, Enter validates the typed text and then hides the box.
                        If txtInput.Visible Then
                            ComprobarDatosIntroducidos(txtInput.Text)
                            OcultarInput(False)
                        Else
                            ' Without input, Enter moves focus to the next visible grid column and
                            ' wraps around. With 4 visible columns and the last one focused
                            ' (VisibleIndex 3), 3 + 1 = 4 equals the count, so focus returns to
                            ' visible column 0.
                            If GridView.FocusedColumn.VisibleIndex + 1 = GridView.VisibleColumns.Count Then
                                GridView.FocusedColumn = GridView.Columns(GridView.VisibleColumns(0).FieldName)
                            Else
                                GridView.FocusedColumn = GridView.Columns(GridView.VisibleColumns(GridView.FocusedColumn.VisibleIndex + 1).FieldName)
                            End If

                        End If

                    Case "bs"
                        ' Backspace only works inside the input box and removes the character
                        ' before the caret. At SelectionStart 0 nothing is removed.
                        If txtInput.Visible Then
                            If Len(txtInput.Text) > 0 Then
                                If txtInput.SelectionStart > 0 Then
                                    intSelStart = txtInput.SelectionStart
                                    ' Example: Text "1523" with SelectionStart 2 gives Mid(,1,1)
                                    ' "1" + Mid(,3) "23", which is "123", and the caret is set to
                                    ' 1.
                                    txtInput.Text = Mid(txtInput.Text, 1, intSelStart - 1) + Mid(txtInput.Text, intSelStart + 1)
                                    txtInput.SelectionStart = intSelStart - 1
                                    txtInput.DeselectAll()
                                End If
                            End If
                        End If

                    Case "Esc"
                        ' Escape hides the input box without validating it, and also hides the
                        ' supplements and alternatives bars if they exist and are showing.
                        OcultarInput(False)
                        If Not BarraSuplementos1 Is Nothing AndAlso BarraSuplementos1.Visible Then
                            BarraSuplementos1.Visible = False
                        End If
                        If Not BarraAlternativos1 Is Nothing AndAlso BarraAlternativos1.Visible Then
                            BarraAlternativos1.Visible = False
                        End If
                    ' With a positive number typed, the multiplier key sets the default quantity
                    ' for the next sale. Typing "3" gives CantidadPorDefecto 3 and the caption
                    ' "3x". Values above dblCantidadMaxima are refused with a stop message.
                    Case ",X"  'Multiplicador
                        If txtInput.Visible Then
                            If IsNumeric(txtInput.Text) AndAlso CDbl(txtInput.Text) > 0 Then
                                If Parametros.General.Configuracion.dblCantidadMaxima < txtInput.Text Then
                                    XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), _
                                         CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                Else
                                    Venta.CantidadPorDefecto = CDbl(txtInput.Text)
                                    StbDatosVenta.Caption = Venta.CantidadPorDefecto.ToString & "x"
                                End If
                                ' The input is hidden only after a positive number, whether it was
                                ' accepted or refused. Non-numeric or non-positive text leaves the
                                ' box open.
                                OcultarInput(False)
                            End If
                        Else
                            ' With no input open, the key adds to the focused line's quantity
                            ' instead.
                            With GridView
                                If Not .GetRowCellValue(.FocusedRowHandle, "Observaciones") Is Nothing Then
                                    If Not .GetRowCellValue(.FocusedRowHandle, .Columns("Observaciones")) Is DBNull.Value AndAlso .GetRowCellValue(.FocusedRowHandle, "Observaciones") <> "" Then
                                        ' Lines whose Observaciones holds a macro code grow by
                                        ' that macro's fixed quantity. For example, with macro 2
                                        ' quantity 6, a line of 6 becomes 12. Any other non-empty
                                        ' note adds 1.
                                        Select Case .GetRowCellValue(.FocusedRowHandle, .Columns("Observaciones")).ToString
                                            Case "M1"
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                               Val(PantallaPrincipal.Teclado.dblCantidadVentaMacro1) + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                            Case "M2"
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                               Val(PantallaPrincipal.Teclado.dblCantidadVentaMacro2) + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                            Case "M3"
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                               Val(PantallaPrincipal.Teclado.dblCantidadVentaMacro3) + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                            Case "M4"
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                               Val(PantallaPrincipal.Teclado.dblCantidadVentaMacro4) + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                            Case Else
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                               1 + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                        End Select
                                    Else
                                        ' When blnSumarPulsandoX is off, lines without
                                        ' observations are left unchanged.
                                        If PantallaPrincipal.Teclado.blnSumarPulsandoX Then
                                            ' A line counts as a supplement when CBPLU is
                                            ' non-empty and its description contains "..". Such
                                            ' lines are checked against a per-article limit before
                                            ' being incremented.
                                            If Not GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Is DBNull.Value AndAlso GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") <> "" _
                                            AndAlso InStr(CType(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion"), String), "..") > 0 Then
                                                Dim tblArticuloLinea As DataTable
                                                ' Single quotes in the code are doubled so the value
                                                ' sits inside the N'...' literal. An article that is
                                                ' not found, or has no positive
                                                ' ArticulosExtendidoNumerador3, gets no increment at
                                                ' all.
                                                tblArticuloLinea = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" + Replace(CType(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU"), String), "'", "''") + "'", False, True)
                                                If Not tblArticuloLinea Is Nothing AndAlso tblArticuloLinea.Rows.Count > 0 Then
                                                    ' ArticulosExtendidoNumerador3 gives the number of
                                                    ' supplements allowed for each unit of the main
                                                    ' article.
                                                    If Not tblArticuloLinea.Rows(0)("ArticulosExtendidoNumerador3") Is DBNull.Value AndAlso tblArticuloLinea.Rows(0)("ArticulosExtendidoNumerador3") > 0 Then
                                                        Dim dblCantidadSuplementoInicial As Double = CType(tblArticuloLinea.Rows(0)("ArticulosExtendidoNumerador3"), Double)
                                                        Dim dblCantidadArticuloPrincipal As Double

                                                        Dim dblCantidadSuplemento As Double
                                                        Dim contador As Integer
                                                        Dim contador2 As Integer
                                                        ' Calculo la cantidad de productos principales del articulo
                                                        contador = (GridView.FocusedRowHandle)
                                                        While contador >= 0
                                                            If Aplicacion.Venta.Lineas.Rows(contador)("CodigoDeArticulo") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Then
                                                                dblCantidadArticuloPrincipal = Aplicacion.Venta.Lineas.Rows(contador)("CantidadFacturada")
                                                                Exit While
                                                            End If
                                                            contador = contador - 1
                                                        End While


                                                        ' The total allowance is the per-unit allowance
                                                        ' times the main quantity. Example: 2 supplements
                                                        ' per unit and 3 units give 6.
                                                        dblCantidadSuplementoInicial = dblCantidadSuplementoInicial * dblCantidadArticuloPrincipal
                                                        contador2 = contador + 1
                                                        ' The scan then runs forward from the row after the
                                                        ' main line, summing quantities while the
                                                        ' descriptions keep containing "..". The first line
                                                        ' without ".." or the end of the lines ends the
                                                        ' block.
                                                        While contador2 <= Aplicacion.Venta.Lineas.Rows.Count - 1 AndAlso InStr(CType(Aplicacion.Venta.Lineas.Rows(contador2)("Descripcion"), String), "..") > 0
                                                            If contador2 <> GridView.FocusedRowHandle Then
                                                                dblCantidadSuplemento += Aplicacion.Venta.Lineas.Rows(contador2)("CantidadFacturada")
                                                            Else
                                                                ' The focused row is counted as if it had already
                                                                ' been incremented, so the check is made against the
                                                                ' quantity the press would produce.
                                                                dblCantidadSuplemento += 1 + GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")
                                                            End If
                                                            contador2 = contador2 + 1
                                                        End While

                                                        ' Example: the allowance is 6, another supplement
                                                        ' line holds 2, and the focused line holds 3
                                                        ' (counted as 4). The total is 6, which is not above
                                                        ' 6, so the increment goes ahead. One more press
                                                        ' would give 7 and show the warning with the
                                                        ' article's description.
                                                        If dblCantidadSuplemento > dblCantidadSuplementoInicial Then
                                                            Dim strMensaje As String = CadenaTraducida("Generico", "msg_SuperadosSuplementos", False)
                                                            strMensaje = String.Format(strMensaje, tblArticuloLinea.Rows(0)("Descripcion"))
                                                            XtraMessageBox.Show(Me, strMensaje, _
                                                                CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        Else
                                                            Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                                            1 + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                                        End If
                                                    End If
                                                End If

                                            Else
                                                ' Lines that are not supplements simply gain one
                                                ' unit.
                                                Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", _
                                                                                1 + .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                                            End If

                                        End If
                                    End If
                                End If
                            End With
                        End If

                    ' Opens the touch alphanumeric keyboard as a modal dialog. The pending input
                    ' box is hidden first, without validation.
                    Case "A"
                        Dim frm As New frmTecladoEmergente("")
                        OcultarInput(False)
                        With frm
                            ' The parent form's position and size, plus the status bar height, are
                            ' passed so the dialog can place itself relative to the sales form.
                            .PadreTop = Me.Top
                            .PadreHeight = Me.Height
                            .PadreWight = Me.Width
                            .HeightStatus = StbDatosVenta.Height
                            .LeftVenta = Me.Left
                            .Text = CadenaTraducida("Generico", "pnbBuscar", False)
                            ' The keyboard opens in uppercase when the application flag asks for
                            ' it.
                            If Aplicacion.blnMostrarEnMayusculasTecladoAlfa Then .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ' Only an OK result sends the typed buffer to
                                ' ComprobarDatosIntroducidos. Cancelling discards it.
                                ComprobarDatosIntroducidos(.Buffer)
                            End If
                            ' The final caps state is saved back to the application flag whatever
                            ' the dialog result, so the next keyboard opens in the same case.
                            Aplicacion.blnMostrarEnMayusculasTecladoAlfa = .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                        End With
                        ' The dialog is disposed explicitly, because a form shown with ShowDialog
                        ' is not disposed when it closes.
                        frm.Dispose()

                    ' Any command code not handled above is shown as a plain message box
                    ' containing the key code.
                    Case Else
                        XtraMessageBox.Show(Me, ButtonKey)
                End Select
        End Select
    End Sub

End Class
