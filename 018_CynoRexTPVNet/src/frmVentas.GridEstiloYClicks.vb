' Styles and handles clicks on the grid of sale lines in the sales form. RowStyle sets each row's
' background and font from its cell values, such as discount, promotion, kitchen print and billed
' state, and CalcPreviewText adds a serial-number preview line under articles that need one. Click
' and DoubleClick convert the cursor position into a grid hit test, then edit a cell, open the
' on-screen keyboard search or launch serial-number entry. In design mode, Click opens the grid
' configuration popup instead, and the other visual handlers return early. InitNewRow fills
' default values only when the screen is not touch-enabled.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.Timers

Imports TelviZa.Win.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.Data
Imports DevExpress.XtraNavBar
Imports System.Drawing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Imports DevExpress.LookAndFeel
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Views.Base

Imports DevExpress.XtraEditors.Controls

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm




#Region " Código generado por el Diseñador de Windows Forms "


#End Region

#Region " Codigo Generado por los eventos "

    ''' <summary>
    ''' Later checks override earlier ones. The discount or white colour comes first, then the
    ''' kitchen-printed yellow replaces it, and the billed colour replaces both. Rows whose article
    ''' code is null or DBNull keep the grid's default look.
    ''' </summary>
    Private Sub GridView_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView.RowStyle
        'Se ejecuta para cada fila del grid para darle los estilos

        If Aplicacion.bEstadoModoDiseño Then Exit Sub


        ' Any conversion failure is swallowed here, for example CDbl on a DBNull Importe. The row
        ' keeps whatever appearance was set before the failure.
        Try


            If Not GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is DBNull.Value Then
                If Not GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is Nothing Then
                    ' This branch covers lines with a positive amount, or a 100% discount, that
                    ' have a PVP reference. The ElseIf below covers other lines with an article
                    ' code, such as zero-amount promotion lines.
                    If GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") <> "" AndAlso (CDbl(GridView.GetRowCellValue(e.RowHandle, "Importe")) > 0 Or CDbl(GridView.GetRowCellValue(e.RowHandle, "PorDescuento")) = 100) AndAlso Not GridView.GetRowCellValue(e.RowHandle, "ImportePVP") Is DBNull.Value Then
                        ' Both amounts are rounded to the company's decimals before they are
                        ' compared. With 2 decimals, Importe 9.999 and ImportePVP 10 both become
                        ' 10.00, so the row stays white. Importe 9.50 against 10.00 turns the row
                        ' light blue, and so does any positive discount percent.
                        If CDbl(Math.Round(GridView.GetRowCellValue(e.RowHandle, "Importe"), General.Empresa.intDecimalesImporte)) <> CDbl(Math.Round(GridView.GetRowCellValue(e.RowHandle, "ImportePVP"), General.Empresa.intDecimalesImporte)) Or GridView.GetRowCellValue(e.RowHandle, "PorDescuento") > 0 Then
                            e.Appearance.BackColor = Color.FromArgb(216, 228, 248)
                        Else
                            e.Appearance.BackColor = Color.White
                        End If
                    ElseIf GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") <> "" Then
                        ' A zero-price line is painted pale goldenrod when it carries one of the
                        ' listed promotion codes or a code that starts with "FR".
                        If Not GridView.GetRowCellValue(e.RowHandle, "Promocion") Is DBNull.Value Then
                            If GridView.GetRowCellValue(e.RowHandle, "PrecioVenta") = 0 Then
                                If GridView.GetRowCellValue(e.RowHandle, "Promocion") = "AXB" OrElse GridView.GetRowCellValue(e.RowHandle, "Promocion") = "ADB" OrElse GridView.GetRowCellValue(e.RowHandle, "Promocion") = "CR1" OrElse Mid(GridView.GetRowCellValue(e.RowHandle, "Promocion"), 1, 2) = "FR" OrElse GridView.GetRowCellValue(e.RowHandle, "Promocion") = "ABPX" Then
                                    e.Appearance.BackColor = Color.PaleGoldenrod
                                End If
                            End If
                        End If
                    End If

                    'Cambiamos el color de la linea que explica la receta
                    If Mid(GridView.GetRowCellValue(e.RowHandle, "Descripcion"), 1, 2) = ".." Then
                        ' Recipe explanation lines, whose description starts with "..", use the
                        ' configured line font's family and size, but forced to regular style.
                        e.Appearance.Font = New Font(Parametros.PantallaPrincipal.Grid.fntFuenteLineas.FontFamily, Parametros.PantallaPrincipal.Grid.fntFuenteLineas.Size, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    End If

                    If GridView.GetRowCellValue(e.RowHandle, "PrecioVenta") = 0 Then
                        ' A zero-price line that Venta.EsUnSuplemento reports as a supplement also
                        ' gets the regular-style font.
                        If Aplicacion.Venta.EsUnSuplemento(GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo")) Then
                            e.Appearance.Font = New Font(Parametros.PantallaPrincipal.Grid.fntFuenteLineas.FontFamily, Parametros.PantallaPrincipal.Grid.fntFuenteLineas.Size, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        End If
                    End If

                    ' Verificamos si se ha impreso en cocina. Si es así se muestra el item en color amarillo
                    If Not GridView.GetRowCellValue(e.RowHandle, "ImpresoCocina") Is DBNull.Value Then
                        ' A kitchen-printed line turns pale goldenrod, overriding the discount or
                        ' white colour chosen above.
                        If GridView.GetRowCellValue(e.RowHandle, "ImpresoCocina") Then e.Appearance.BackColor = Color.PaleGoldenrod
                    End If

                    Try
                        If Not GridView.GetRowCellValue(e.RowHandle, "Facturado") Is DBNull.Value Then
                            If GridView.GetRowCellValue(e.RowHandle, "Facturado") Then
                                Try
                                    ' A billed line takes the second colour of the table-selection
                                    ' colour list. If the list has fewer entries, the inner Try
                                    ' leaves the earlier colour in place.
                                    e.Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores(1)

                                Catch ex As Exception
                                End Try
                            End If
                        End If


                    Catch ex As Exception

                    End Try
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs one Articulos query for every row each time its preview text is calculated. The preview
    ''' is shown when the article has lot/serial control, or when picking is active and the sale
    ''' header's source document type is "PC".
    ''' </summary>
    Private Sub GridView_CalcPreviewText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CalcPreviewTextEventArgs) Handles GridView.CalcPreviewText
        Dim dtTabla As DataTable, blnControlParlotserie As Boolean = False, blnMostrarNumerosDeSerie As Boolean = False

        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        If Not GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is Nothing Then
            If Not GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is DBNull.Value Then
                ' Single quotes in the article code are doubled so the code can be embedded in the
                ' SQL string literal.
                dtTabla = VGSQL.ExecuteSQL2DT("SELECT ControlParlotserie FROM Articulos WHERE CodigoDeArticulo='" & Replace(CStr(GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo")), "'", "''") & "'", False, True)
                If (dtTabla IsNot Nothing AndAlso dtTabla.Rows.Count > 0) Then
                    blnControlParlotserie = dtTabla.Rows(0).Item("ControlParlotserie")
                End If

                ' Reads the first header row of Venta.Cabecera, so it expects a header to be
                ' loaded.
                If blnControlParlotserie OrElse (Parametros.PedidoCliente.Configuracion.blnActivarPicking AndAlso CBool(Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC")) Then
                    blnMostrarNumerosDeSerie = True
                End If

                ' Uses the translated "NumeroSerie" label when no custom label is configured,
                ' followed by ": " and the row's Observaciones.
                If blnMostrarNumerosDeSerie Then e.PreviewText = IIf(Parametros.PantallaPrincipal.Grid.strTextoNumerosDeSerie = "", CadenaTraducida(Me.Name, "NumeroSerie", False), Parametros.PantallaPrincipal.Grid.strTextoNumerosDeSerie) & ": " & GridView.GetRowCellValue(e.RowHandle, "Observaciones")
            End If
        End If
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click

        Dim blnPantalla As Boolean = False
        Dim ptPunto As Point
        Dim hiInfo As GridHitInfo

        'Comprobamos si estamos en edicion de teclado y hemos pinchado en alguna celda que haya info
        If Aplicacion.bEstadoModoDiseño Then
            ' Skipped while the form is loading or refreshing. The grid popup is placed at the
            ' cursor and every other edit popup is closed first, so only this one stays open.
            If Not blnCargando AndAlso Not blnRefrescando Then
                Me.PopupEditGrid.Top = MousePosition.Y
                Me.PopupEditGrid.Left = MousePosition.X

                CargarPopupGrid()

                Me.PopupEditFamilia.ClosePopup()
                Me.PopupEditHabSupAlt.ClosePopup()
                Me.PopupEditTeclado.ClosePopup()
                Me.PopupEditVisor.ClosePopup()
                Me.PopupEditVendedores.ClosePopup()
                Me.PopupEditAcciones.ClosePopup()

                Me.PopupEditGrid.ShowPopup()
                Return
            End If
        End If

        ptPunto = New Point(MousePosition.X, MousePosition.Y)
        ' MousePosition is in screen coordinates. CalcHitInfo needs grid client coordinates, hence
        ' this conversion.
        ptPunto = Grid.PointToClient(ptPunto)

        hiInfo = GridView.CalcHitInfo(ptPunto)

        If General.Configuracion.blnPantallaTactil Then
            ' In single-click editing mode, a cell click edits that cell. A click on other grid
            ' areas, except empty space, the row indicator, the column button or the preview,
            ' opens the keyboard search.
            If Not Parametros.PantallaPrincipal.Grid.blnEdicionDobleClick Then
                txtInput.Visible = False

                If hiInfo.HitTest = GridHitTest.RowCell Then
                    EditaCelda()
                ElseIf hiInfo.HitTest <> GridHitTest.None AndAlso hiInfo.HitTest <> GridHitTest.RowIndicator AndAlso hiInfo.HitTest <> GridHitTest.ColumnButton AndAlso hiInfo.HitTest <> GridHitTest.RowPreview Then
                    blnPantalla = True
                End If
            End If

            If blnPantalla Then
                ' The parent form's position and sizes are passed in so the keyboard can place
                ' itself relative to the sales window.
                Dim FrmTecladoSup As New frmTecladoEmergente("")

                With FrmTecladoSup
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = Me.StbDatosVenta.Height
                    .LeftVenta = Me.Left
                    .Text = CadenaTraducida("Generico", "pnbBuscar", False)

                    ' The caps state is carried between openings. It is read in here and written
                    ' back after the dialog closes.
                    If Aplicacion.blnMostrarEnMayusculasTecladoAlfa Then .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                    ' Only a non-empty buffer confirmed with OK is passed on as entered data.
                    If .ShowDialog(Me) = DialogResult.OK AndAlso .Buffer.Length > 0 Then ComprobarDatosIntroducidos(.Buffer)

                    Aplicacion.blnMostrarEnMayusculasTecladoAlfa = CBool(.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)

                    .Dispose()
                End With
            ElseIf hiInfo.HitTest = GridHitTest.RowPreview Then
                ' A click on the preview line launches serial entry. This also happens in
                ' double-click mode, where blnPantalla stays False.
                LanzarNumerosDeSerie()
            End If
        Else
            ' Without a touch screen, only a click on the preview line does anything here.
            If hiInfo.HitTest = GridHitTest.RowPreview Then LanzarNumerosDeSerie()
        End If
    End Sub

    ''' <summary>
    ''' Cell editing by double-click applies only on touch screens configured for it. This
    ''' complements the single-click path in Grid_Click.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.DoubleClick
        Dim blnPantallaTactil As Boolean = False
        Dim ptPunto As Point
        Dim hiInfo As GridHitInfo

        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        If General.Configuracion.blnPantallaTactil AndAlso Parametros.PantallaPrincipal.Grid.blnEdicionDobleClick Then
            ptPunto = New Point(MousePosition.X, MousePosition.Y)

            ' The input box is hidden before the hit test and before any cell editing.
            OcultarInput(False)

            ptPunto = Grid.PointToClient(ptPunto)
            hiInfo = GridView.CalcHitInfo(ptPunto)

            If hiInfo.HitTest = GridHitTest.RowCell Then EditaCelda()
        End If
    End Sub

    Private Sub Grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Enter
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        ' On touch screens, focus entering the grid is passed to the visible input box, so typed
        ' input keeps going there.
        If General.Configuracion.blnPantallaTactil AndAlso txtInput.Visible Then txtInput.Focus()
    End Sub

    ''' <summary>
    ''' Not applied on touch screens. Each new row starts with zero numeric values, empty texts and
    ''' the date returned by Aplicacion.ObtenerFecha(True).
    ''' </summary>
    Private Sub GridView_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles GridView.InitNewRow

        If Not General.Configuracion.blnPantallaTactil Then

            Try
                With GridView
                    .SetRowCellValue(e.RowHandle, GridView.Columns("NumeroDeTienda"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("Mesa"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("Contador"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("NumeroDeCaja"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("Fecha"), Aplicacion.ObtenerFecha(True))
                    .SetRowCellValue(e.RowHandle, GridView.Columns("Descripcion"), "")
                    .SetRowCellValue(e.RowHandle, GridView.Columns("CantidadFacturada"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("PorDescuento"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("PrecioVenta"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("Importe"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("CodigoDeVendedor"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("ArticulosTipoImpuesto"), "")
                    .SetRowCellValue(e.RowHandle, GridView.Columns("PorImpuestos"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("PorRecargoImpuestos"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("ImporteBase"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("ImporteImpuestos"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("ImporteRecargoImpuestos"), 0)
                    .SetRowCellValue(e.RowHandle, GridView.Columns("ImporteVenta"), 0)
                End With

            Catch ex As Exception
                ' Any failure while setting a value, such as a column the view lacks, is shown to
                ' the user instead of being raised.
                XtraMessageBox.Show(Me, ex.Message)

            End Try

        End If
    End Sub



#End Region

End Class
