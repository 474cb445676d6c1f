' Lays out and drives the header editor of a customer order: a payment grid with its totals panel,
' observation and status fields, and a column of side buttons. The Resize handler rebuilds widths
' and positions from the form width, so the layout follows the window. Amounts arrive either typed
' in the grid or through TC.Click keys. Each one goes through ActualizaImportes, is checked
' against TotalImporte after subtracting the prepaid dblACuenta, and then ActualizaPendiente
' refreshes the labels. The key-entry state lives in blnPrimeraEdicion, blnDecimalPendiente,
' bln2DecimalPendiente and intDecimalesPermitidos, and the grid's focus events reset it.
Imports System.Drawing
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors
Imports CynoRex.VISTA

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Splits the form into three columns from its width. The grid and PnImportes sit on the left,
    ''' the middle column starts 10 px right of the grid, and the side buttons fill what remains.
    ''' </summary>
    Private Sub PosicionarControles()
        ' Example: a form 1000 px wide gives a grid of Int(435)+5 = 440 px, a TC width of Int(337)
        ' = 337 px and a txObs width of 332 px.
        Me.Grid.Width = (Int(Me.Width / 100 * 43.5)) + 5
        Me.PnImportes.Width = Me.Grid.Width
        Me.TC.Width = (Int(Me.Width / 100 * 33.7))
        Me.txObs.Width = Me.TC.Width - 5
        ' RG and cbModista shrink so that BtEnviarSms and lbModista fit on the same rows.
        Me.RG.Width = Me.txObs.Width - Me.BtEnviarSms.Width - 3
        Me.cbModista.Width = Me.RG.Width - lbModista.Width - 10

        ' The side buttons take the leftover width after the grid, the gap, the middle column and
        ' a 30 px margin. With Grid.Left 0 and the sizes above: 1000 - (0+440+10+332) - 30 = 188
        ' px.
        Me.BtVendedor.Width = Me.Width - (Me.Grid.Left + Me.Grid.Width + 10 + Me.txObs.Width) - 30
        Me.BtCliente.Width = Me.BtVendedor.Width
        Me.BtSerie.Width = Me.BtVendedor.Width
        Me.BtAlmacen.Width = Me.BtVendedor.Width
        Me.BtCancelar.Width = Me.BtVendedor.Width
        Me.BtAceptar.Width = Me.BtVendedor.Width

        Me.LbFecha.Left = Me.Grid.Left + Me.Grid.Width + 10
        Me.LbObs.Left = Me.LbFecha.Left
        Me.txObs.Left = Me.LbFecha.Left
        Me.lbSituacion.Left = Me.LbFecha.Left
        Me.lbModista.Left = Me.lbSituacion.Left
        Me.cbModista.Left = Me.Grid.Left + Me.Grid.Width + 70
        Me.RG.Left = Me.LbFecha.Left
        Me.TC.Left = Me.LbFecha.Left

        Me.BtVendedor.Left = Me.txObs.Left + Me.txObs.Width + 10
        Me.BtCliente.Left = Me.BtVendedor.Left
        Me.BtSerie.Left = Me.BtVendedor.Left
        Me.BtAlmacen.Left = Me.BtVendedor.Left
        Me.BtCancelar.Left = Me.BtVendedor.Left
        Me.BtAceptar.Left = Me.BtVendedor.Left

        Me.BtEnviarSms.Left = Me.TC.Left + Me.TC.Width - Me.BtEnviarSms.Width - 5

        ' Places lbIImportes against the right edge of PnImportes; the other amount labels share
        ' its left edge.
        Me.lbIImportes.Left = Me.PnImportes.Width - Me.lbIImportes.Width
        Me.lbIACuenta.Left = Me.lbIImportes.Left
        Me.lbIPen.Left = Me.lbIImportes.Left
        Me.lbITot.Left = Me.lbIImportes.Left
        Me.lbICambio.Left = Me.lbIImportes.Left

        Me.DtFecha.Left = Me.LbFecha.Left + Me.LbFecha.Width + 5
        Me.DtHora.Left = Me.DtFecha.Left + Me.DtFecha.Width + 2

        ' The columns are refitted to their content on every resize.
        Me.ColDocumentoDePago.BestFit()
        Me.ColImporte.BestFit()

    End Sub
#Region "Control Totales"
    ''' <summary>
    ''' Rebuilds three values from the grid sum: the distributed total, the amount still pending and
    ''' EntregaACuentaPendiente. Example: TotalImporte 100, dblACuenta 30 and rows summing 50 give
    ''' 50 distributed and 20 pending. BtAceptar is re-enabled on every call.
    ''' </summary>
    Private Sub ActualizaPendiente()
        Dim dblSumaImportes As Double = CalcularTotalRepartido()
        Me.BtAceptar.Enabled = True
        ' Both labels use the company's DecimalesImporte, read from the first row of dttEmpresa.
        Me.lbIImportes.Text = Format(dblSumaImportes, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))))
        Me.lbIPen.Text = Format(TotalImporte - (dblACuenta + dblSumaImportes), TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))))
        EntregaACuentaPendiente = dblACuenta + dblSumaImportes
    End Sub
    ''' <summary>
    ''' Sums ImporteDivisaOrigen rather than Importe over every data row. Grid_Leave copies Importe
    ''' into that column for the focused row.
    ''' </summary>
    Private Function CalcularTotalRepartido() As Double
        Dim dbpCalculoTotal As Double = 0
        For i As Integer = 0 To GridView.DataRowCount - 1
            dbpCalculoTotal += GridView.GetRowCellValue(i, GridView.Columns.Item("ImporteDivisaOrigen"))
        Next
        Return dbpCalculoTotal
    End Function
    ''' <summary>
    ''' Applies a value entered through TC.Click, then rejects it when dblACuenta plus all rows
    ''' exceeds TotalImporte. Example: 30 + 80 = 110 against 100 is rejected. Unlike
    ''' CellValueChanging, this comparison is not rounded.
    ''' </summary>
    Private Sub ComprobarValorCorrecto(ByVal Posicion As Long, ByVal Valor As String)
        ' Clears any reset left pending by a grid edit, so FocusedRowChanged does not also zero
        ' the row.
        Me.bEliminarValor = False
        Try
            ActualizaImportes(Posicion, CDbl(Valor))
            If dblACuenta + CalcularTotalRepartido() > TotalImporte Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_ExcedeACuenta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The rejected amount is subtracted from the label text and the row is zeroed. The
                ' method returns without calling ActualizaPendiente.
                Me.lbIImportes.Text -= GridView.GetRowCellValue(Posicion, "Importe")
                GridView.SetRowCellValue(Posicion, "Importe", 0)
                ActualizaImportes(Posicion, 0)
                Return
            End If
            ActualizaPendiente()
        Catch ex As Exception
            ' If the text cannot be converted by CDbl, the row counts as 0 and the totals are
            ' refreshed.
            ActualizaImportes(Posicion, 0)
            ActualizaPendiente()
        End Try
    End Sub


#End Region

#Region "Botones Laterales"
    ''' <summary>
    ''' Each side button forwards a navigation key and a name string, often empty, to ProcesaTecla.
    ''' BtAlmacen passes Keys.F7 directly.
    ''' </summary>
    Private Sub BtVendedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtVendedor.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyVendedores, "ArchivoVendedores")
    End Sub
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar, "")
    End Sub
    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar, "")
    End Sub
    Private Sub BtEnviarSms_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEnviarSms.Click
        'Enviar SMS
        ProcesaTecla(sender, Parametros.Navegacion.keyEnviarSMS, "")
    End Sub
    Private Sub BtCliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCliente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyClientes, "ArchivoClientes")
    End Sub
    Private Sub BtAlmacen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAlmacen.Click
        ProcesaTecla(sender, Keys.F7, "")
    End Sub
    ''' <summary>
    ''' Each click shows the series row at icontadorSeries, using Notas when present and Serie
    ''' otherwise. The counter then advances and wraps, so with 3 rows it goes 0, 1, 2, 0. Nothing
    ''' happens when dttSeries is Nothing or empty.
    ''' </summary>
    Private Sub BtSerie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSerie.Click
        If dttSeries IsNot Nothing AndAlso dttSeries.Rows.Count > 0 Then
            If dttSeries.Rows(icontadorSeries).Item("Notas") Is DBNull.Value Then
                Me.BtSerie.Text = dttSeries.Rows(icontadorSeries).Item("Serie")
            Else
                Me.BtSerie.Text = dttSeries.Rows(icontadorSeries).Item("Notas")
            End If
            icontadorSeries += 1
            If icontadorSeries > dttSeries.Rows.Count - 1 Then
                icontadorSeries = 0
            End If
        End If
    End Sub

#End Region
#Region "Grid"
    ''' <summary>
    ''' Validates an amount typed straight into the grid. Both sides are rounded to DecimalesImporte
    ''' first, so with 2 decimals 100.000000001 compares equal to 100. Val yields 0 for text that
    ''' does not start with a number.
    ''' </summary>
    Private Sub GridView_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView.CellValueChanging
        bEliminarValor = False
        Try
            ActualizaImportes(e.RowHandle, Val(e.Value))
            If Math.Round(dblACuenta + CalcularTotalRepartido(), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) > Math.Round(TotalImporte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_ExcedeACuenta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On excess only the flag is set. FocusedRowChanged zeroes the row once focus
                ' leaves it.
                Me.bEliminarValor = True
                Return
            End If
            ActualizaPendiente()
        Catch ex As Exception
            ActualizaImportes(e.RowHandle, 0)
            ActualizaPendiente()
        End Try
    End Sub
    ''' <summary>
    ''' Carries out the reset deferred by CellValueChanging, on PrevFocusedRowHandle. In every case
    ''' the next TC digit will replace the cell, and the decimal counter goes back to the configured
    ''' count.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        If bEliminarValor Then
            Me.bEliminarValor = False
            Me.lbIImportes.Text -= GridView.GetRowCellValue(e.PrevFocusedRowHandle, "Importe")
            GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", 0)
            ActualizaImportes(e.PrevFocusedRowHandle, 0)
            ActualizaPendiente()
        End If
        blnPrimeraEdicion = True
        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub
    Private Sub Grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Enter
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
        Me.blnPrimeraEdicion = True
        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub
    ''' <summary>
    ''' Copies the focused row's Importe into ImporteDivisaOrigen, the column CalcularTotalRepartido
    ''' sums, before refreshing totals.
    ''' </summary>
    Private Sub Grid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Leave
        With GridView
            .SetRowCellValue(.FocusedRowHandle, .Columns("ImporteDivisaOrigen"), .GetRowCellValue(.FocusedRowHandle, .Columns("Importe")))
        End With
        ActualizaPendiente()
        Me.blnPrimeraEdicion = True
        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub
#End Region

    ''' <summary>
    ''' ButtonType 0 carries a digit; any other type carries a command key. The editor is closed
    ''' first so the cell value is committed before it is read and rewritten. Errors from reopening
    ''' the editor are ignored.
    ''' </summary>
    Private Sub TC_Click(ByVal ButtonType As Integer, ByVal ButtonKey As String) Handles TC.Click
        Dim strImporte As String
        If ButtonType = 0 Then
            Me.GridView.CloseEditor()
            Try
                TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GridView)
            Catch ex As Exception
            End Try
            Try
                ' The first digit after a focus change or "cd" replaces the cell; later digits are
                ' appended to it as text.
                If Me.blnPrimeraEdicion Then
                    If Me.blnDecimalPendiente Then
                        ' Multiplying by 1 converts the text under the current culture, so key 5
                        ' after the separator gives the configured separator followed by 5, which
                        ' is 0.5.
                        Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", 1 * (Aplicacion.sSeparadorDecimales & ButtonKey))
                        Me.blnDecimalPendiente = False
                    Else
                        Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", 1 * ButtonKey)

                    End If
                    Me.blnPrimeraEdicion = False
                Else
                    If Me.blnDecimalPendiente Then
                        Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe") & Aplicacion.sSeparadorDecimales & ButtonKey)
                        Me.blnDecimalPendiente = False
                        ' A 0 typed right after the separator is counted: intDecimalesPermitidos
                        ' drops by one and bln2DecimalPendiente is set, so the next digit writes
                        ' that zero again before itself.
                        If ButtonKey = 0 Then
                            intDecimalesPermitidos -= 1
                            bln2DecimalPendiente = True
                        Else
                            bln2DecimalPendiente = False
                        End If
                    Else
                        ' Pads one zero per counted decimal, i.e. the configured decimals minus
                        ' intDecimalesPermitidos. Example: with 2 configured and the keys
                        ' separator, 0, 5, the counter is 1 after the 0. Key 5 then writes the
                        ' cell value, the separator, "0" and "5".
                        If intDecimalesPermitidos <> Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") AndAlso bln2DecimalPendiente = True Then
                            strImporte = ""
                            strImporte = strImporte.PadRight(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") - intDecimalesPermitidos, "0"c)
                            Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe") & Aplicacion.sSeparadorDecimales & strImporte & ButtonKey)
                            If ButtonKey = 0 Then
                                intDecimalesPermitidos -= 1
                                bln2DecimalPendiente = True
                            Else
                                bln2DecimalPendiente = False
                            End If
                        Else
                            ' A plain digit is appended as text, so 12 followed by 3 gives 123.
                            Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe") & ButtonKey)
                        End If
                    End If
                End If

            Catch ex As Exception
            End Try
            ' Every digit path ends with the check against TotalImporte.
            ComprobarValorCorrecto(Me.GridView.FocusedRowHandle, Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe"))
        Else
            ' "cd" zeroes the cell and resets the entry state, "+-" negates the value and "cr"
            ' forwards Enter to ProcesaTecla. Any unrecognised key is shown in a message box.
            Select Case ButtonKey
                Case "cd"
                    Me.GridView.CloseEditor()
                    Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", 0)
                    Me.blnDecimalPendiente = False
                    Me.blnPrimeraEdicion = True
                    intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                    Try
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GridView)
                    Catch ex As Exception
                    End Try
                Case "+-"
                    Me.GridView.CloseEditor()
                    Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", -(Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe")))
                    Try
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GridView)
                    Catch ex As Exception
                    End Try
                Case "cr"
                    'Procesa la tecla ENTER 
                    Me.blnDecimalPendiente = False
                    ProcesaTecla(GridView, Keys.Enter, "")
                Case Aplicacion.sSeparadorDecimales
                    ' Only sets the flag. The separator itself is written by the next digit key.
                    With GridView
                        Me.blnDecimalPendiente = True
                    End With
                Case Else
                    MsgBox(ButtonKey)
            End Select
        End If
        ' Runs after every key, commands included, so the totals always reflect the focused cell.
        ActualizaImportes(Me.GridView.FocusedRowHandle, Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe"))
        ActualizaPendiente()
    End Sub
    ''' <summary>
    ''' Maps RG.SelectedIndex to Situacion: 0 Pendiente, 1 Parcial, 2 the untranslated "Ok" and 3
    ''' Pedido. When EsReserva is set, the reserved-stock caption replaces all of these except index
    ''' 3, which is checked last.
    ''' </summary>
    Private Sub RG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RG.SelectedIndexChanged
        If Me.RG.SelectedIndex = 0 Then
            Me.Situacion = Aplicacion.CadenaTraducida("Generico", "Pendiente", False)
        End If
        If Me.RG.SelectedIndex = 1 Then
            Me.Situacion = Aplicacion.CadenaTraducida("Generico", "Parcial", False)
        End If
        If Me.EsReserva Then
            Me.Situacion = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReservado", False)
        ElseIf Me.RG.SelectedIndex = 2 Then
            Me.Situacion = "Ok"
        End If
        If Me.RG.SelectedIndex = 3 Then
            Me.Situacion = Aplicacion.CadenaTraducida("Generico", "Pedido", False)
        End If
    End Sub
    ''' <summary>
    ''' Stores the displayed text of the combo rather than its value.
    ''' </summary>
    Private Sub cbModista_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbModista.SelectedValueChanged
        Me.Modista = Me.cbModista.Text
    End Sub

    Private Sub frmPedidoDeClienteEditarCab_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PosicionarControles()
    End Sub

    Private Sub LinkPersonalizable_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkPersonalizable.LinkClicked
        ' Process.Start hands whatever the Tag holds to the shell to open.
        Process.Start(Me.LinkPersonalizable.Tag)
    End Sub

    ''' <summary>
    ''' Acts only when the configuration marks a touch screen. The pop-up keyboard starts with the
    ''' box's text, is placed from frmVentas' bounds and takes its caption from the box's Tag. The
    ''' text is copied back from Buffer only on OK.
    ''' </summary>
    Private Sub txObs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txObs.Click
        Dim wicTb As WiCMemoEdit = CType(sender, WiCMemoEdit)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            With New frmTecladoEmergente(wicTb.Text)
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left

                .Text = wicTb.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    wicTb.Text = .Buffer
                End If
                ' Needed because a form shown with ShowDialog is not disposed when it closes.
                .Dispose()
            End With
        End If
    End Sub
End Class
