Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

    'Indica si se ha producido la primera edición
    'Indica si hay decimal del importe en curso
    'Indica si hay 2 decimales del importe en curso

    Private Sub BtSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSerie.Click
        ' When Notas is null, the label falls back to the series code.
        If dttSeries.Rows(icontadorSeries)("Notas") Is System.DBNull.Value Then
            BtSerie.Text = dttSeries.Rows(icontadorSeries)("Serie")
        Else
            BtSerie.Text = dttSeries.Rows(icontadorSeries)("Notas")
        End If
        ' The label shows the current row and the index then moves on, wrapping to 0 after the
        ' last row. dttSeries must hold at least one row.
        icontadorSeries = icontadorSeries + 1
        If icontadorSeries > dttSeries.Rows.Count - 1 Then icontadorSeries = 0
    End Sub

#Region " Eventos del Control"

    Private Sub BarraMovimientoFondos1_Click(ByVal sender As System.Object, ByVal e As CynoRex.TPV.Net.BarraMovimientoFondosEventArgs) Handles BarraMovimientoFondos1.Click
        'Accion del click en el control
        txtIdConcepto.EditValue = e.PrimaryKey
        txtDescripcion.Focus()
    End Sub

    Private Sub txtIdConcepto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIdConcepto.Validated
        ' Leaving towards the cancel control skips the check, so the form can be cancelled with an
        ' unknown concept.
        If Me.ActiveControl.Name = "nbiCancelar" Then Exit Sub
        If BarraMovimientoFondos1.Existe(txtIdConcepto.EditValue) Then
            txtDescripcion.Focus()
        Else
            ' Focus stays on the concept until it exists in the bar.
            txtIdConcepto.Focus()
        End If
    End Sub

#End Region

#Region " Teclado Virtual "
    Private Sub TecladoCobros1_Click(ByVal ButtonType As Integer, ByVal ButtonKey As String) Handles TecladoCobros1.Click
        'Acciones cuando se pulsa uno de los botones del teclado virtual
        If ButtonType = 0 Then
            'Chequeamos si es un botón correspondiente al pulsador de una tecla
            'Dependiendo de la columna del focus hacemos una cosa u otra
            With GridView
                'Cerramos con guardar el editor en el que estemos
                .CloseEditor()
                Try
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                Catch ex As Exception
                End Try
                Try
                    ' The first digit after opening or clearing replaces the amount instead of
                    ' appending to it.
                    If blnPrimeraEdicion Then
                        'La 1ª edición viene al user que pulsa un decimal primero
                        If blnDecimalPendiente Then
                            'Poner detrás de la coma el valor que viene en el botón
                            .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), 1.0 * CDbl(Aplicacion.sSeparadorDecimales & ButtonKey))
                            blnDecimalPendiente = False
                        Else
                            .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), 1.0 * CDbl(ButtonKey))
                        End If
                        blnPrimeraEdicion = False
                    Else
                        If blnDecimalPendiente Then
                            'Poner detrás de la coma el valor que viene en el botón
                            .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns("Importe")) & Aplicacion.sSeparadorDecimales & ButtonKey)
                            blnDecimalPendiente = False
                            ' A zero right after the separator is lost once the text is stored as
                            ' a number, so it is counted here and added back with the next digit.
                            If CDbl(ButtonKey) = 0 Then
                                'Si es un 0 el tipeado hay que tener en cuenta uno más
                                intDecimalesPermitidos = intDecimalesPermitidos - 1
                                bln2DecimalPendiente = True
                            Else
                                bln2DecimalPendiente = False
                            End If
                        Else
                            ' This only applies while zeros typed after the separator are pending.
                            If intDecimalesPermitidos <> Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") _
                                And bln2DecimalPendiente Then
                                'Ver los 0's que hay que meter delante
                                Dim strRelleno As String = ""
                                ' One pad zero for each zero typed after the separator. With
                                ' DecimalesImporte = 2, typing 12, the separator, 0 and 5 stores
                                ' 12, then pads with "0" to give "12,05".
                                strRelleno = strRelleno.PadRight(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") - intDecimalesPermitidos, "0")
                                .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns("Importe")) & Aplicacion.sSeparadorDecimales & strRelleno & ButtonKey)
                                If CDbl(ButtonKey) = 0 Then
                                    'Si es un 0 el tipeado hay que tener en cuenta uno más
                                    intDecimalesPermitidos = intDecimalesPermitidos - 1
                                    bln2DecimalPendiente = True
                                Else
                                    bln2DecimalPendiente = False
                                End If
                            Else
                                .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns("Importe")) & ButtonKey)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
                Try
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                Catch ex As Exception
                End Try
            End With
            blnAcarreoImporte = False
        Else
            'Significa que es una de las teclas especiales del teclado virtual
            Select Case ButtonKey
                Case "cd"
                    With GridView
                        'Cerramos con guardar el editor en el que estemos
                        .CloseEditor()
                        ' Clearing sets the amount to 0 and resets the state, so the next digit
                        ' starts a new amount.
                        .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), 0)
                        blnDecimalPendiente = False
                        blnPrimeraEdicion = True
                        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                        Try
                            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                        Catch ex As Exception
                        End Try
                    End With
                Case "+-"
                    With GridView
                        'Cerramos con guardar el editor en el que estemos
                        .CloseEditor()
                        ' The sign change negates the stored value of the focused row.
                        .SetRowCellValue(.FocusedRowHandle, .Columns("Importe"), -.GetRowCellValue(.FocusedRowHandle, .Columns("Importe")))
                        Try
                            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                        Catch ex As Exception
                        End Try
                    End With
                Case "cr" 'Finalizar la venta
                    blnDecimalPendiente = False
                    ' Enter is passed to the grid before the total is recalculated.
                    ProcesaTecla(GridView, Keys.Enter, "")
                    ActualizaImporteTotal()
                ' The separator only arms the next digit and restores the decimal count. The
                ' amount does not change until a digit follows.
                Case Aplicacion.sSeparadorDecimales
                    intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                    With GridView
                        blnDecimalPendiente = True
                    End With
                Case Else
                    ' Any other special key is shown to the operator as it stands.
                    MsgBox(ButtonKey)
            End Select
        End If

        ' This runs after every key. The source-currency amount is Importe times
        ' FactorCambioDivisa, rounded to DecimalesImporte. With Importe 10, factor 2 and 2
        ' decimals, the result is 20.
        With GridView
            .SetRowCellValue(.FocusedRowHandle _
                            , .Columns("ImporteDivisaOrigen") _
                            , Math.Round(Val(.GetRowCellValue(.FocusedRowHandle, .Columns("Importe"))) _
                            * .GetRowCellValue(.FocusedRowHandle, .Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        End With
        ActualizaImporteTotal()

    End Sub
#End Region

    Private Sub txtDescripcion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescripcion.Click
        Dim oEntrada As TelviZa.Win.Controls.WiCMemoEdit
        oEntrada = CType(sender, TelviZa.Win.Controls.WiCMemoEdit)
        ' The popup keyboard is used only on touch screens. It is placed relative to frmVentas.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            With New frmTecladoEmergente(oEntrada.Text)
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = CStr(oEntrada.Tag)
                ' The text is written back only on OK, so cancelling keeps the old note.
                If .ShowDialog(Me) = DialogResult.OK Then
                    oEntrada.Text = .Buffer
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                .Dispose()
            End With
        End If
    End Sub
End Class
