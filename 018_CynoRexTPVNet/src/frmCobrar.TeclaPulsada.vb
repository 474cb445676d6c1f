' Handles the on-screen payment keypad of the charge form. Digit keys build the amount of the
' focused payment row in GridView one key at a time, and function keys clear it, change its sign,
' confirm it or start its decimal part. Entry state is kept across key presses in the form fields
' blnPrimeraEdicion, blnDecimalPendiente, bln2DecimalPendiente and intDecimalesPermitidos, and is
' reset whenever an amount is clamped or cleared. After each change the amount is checked against
' the sale total or the on-account limit, and the amounts and change are recalculated. Two smaller
' handlers clear an amount-carry flag when typing and edit the e-ticket text through a pop-up
' keyboard.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports CynoRex.BLL
Imports system.Configuration
Imports CynoRex.TPV.Net.Constantes
Imports TelviZa.Win.Controls
Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Tecla Pulsada "

    ''' <summary>
    ''' ButtonType 0 is a digit key whose ButtonKey is the digit; any other type carries a function
    ''' code in ButtonKey. Paths that leave through Exit Sub skip the recalculation at the end.
    ''' </summary>
    Private Sub TecladoCobros1_Click(ByVal ButtonType As Integer, ByVal ButtonKey As String) Handles TecladoCobros1.Click

        If ButtonType = 0 Then

            With GridView
                ' Commits any pending in-cell edit so the reads below see the current value of the
                ' row.
                .CloseEditor()

                ' Voucher rows can't be typed into unless the configuration allows editing voucher
                ' amounts.
                If CynoRex.TPV.Net.Parametros.Cobros.Configuracion.blnEditarImporteVales = False Then
                    If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeRecibido OrElse
                       GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                        Exit Sub
                    End If
                End If

                ' Points rows are never edited from the keypad.
                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                    Exit Sub
                End If

                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                    If CynoRex.TPV.Net.Parametros.Cobros.Configuracion.blnBloquearEdicionRecibos Then
                        Exit Sub
                    End If
                End If

                ' The amount is built as text and stored as a number, so zeros typed after the
                ' separator would be lost; the counters below keep track of them.
                Try
                    ' The first digit after focus or a reset replaces the amount instead of
                    ' appending to it.
                    If blnPrimeraEdicion Then
                        If blnDecimalPendiente Then
                            ' Multiplying by 1 converts the text to a number, so the separator
                            ' followed by "5" becomes 0.5.
                            .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), 1 * (sSeparadorDecimales & ButtonKey))
                            blnDecimalPendiente = False
                            ' A zero typed right after the separator disappears once stored as a
                            ' number. One decimal place is therefore used up, and the zero is
                            ' remembered so it can be put back before the next digit.
                            If ButtonKey = 0 Then
                                intDecimalesPermitidos -= 1
                                bln2DecimalPendiente = True
                            Else
                                bln2DecimalPendiente = False
                            End If
                        Else
                            .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), 1 * ButtonKey)
                        End If
                        blnPrimeraEdicion = False
                    Else
                        If blnDecimalPendiente Then
                            .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe")) & sSeparadorDecimales & ButtonKey)
                            blnDecimalPendiente = False
                            If ButtonKey = 0 Then
                                intDecimalesPermitidos -= 1
                                bln2DecimalPendiente = True
                            Else
                                bln2DecimalPendiente = False
                            End If
                        ElseIf intDecimalesPermitidos <> Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") AndAlso bln2DecimalPendiente Then
                            Dim strCerosTabulador As String = ""
                            strCerosTabulador = strCerosTabulador.PadRight(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") - intDecimalesPermitidos), "0")
                            .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe")) & sSeparadorDecimales & strCerosTabulador & ButtonKey)
                            If ButtonKey = 0 Then
                                intDecimalesPermitidos -= 1
                                bln2DecimalPendiente = True
                            Else
                                bln2DecimalPendiente = False
                            End If
                        Else
                            ' A plain digit is appended to the current amount.
                            .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), .GetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe")) & ButtonKey)
                        End If
                    End If
                Catch ex As Exception
                    ' A value that fails to convert drops the pending separator, so the next digit
                    ' is appended normally.
                    blnDecimalPendiente = False
                End Try

                Try
                    ' Reopens the cell editor; errors here are ignored because the value is
                    ' already stored.
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                Catch ex As Exception
                End Try
            End With

            ' Rows other than the payment on account are limited by the sale total; the on-account
            ' row is limited by ACuenta.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") <> CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                ' Reads EsMoneda for the row's payment method, doubling single quotes to keep the
                ' SQL literal intact. Only methods flagged as currency are capped to the total;
                ' the others just carry the remainder.
                If CBool(VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns.Item("FormaDePago"))).Replace("'", "''") & "'", True)) Then
                    Dim nImportePago As Double
                    ' The comparison uses the total rounded to the company's decimal places.
                    ' Sector "RES" is never capped.
                    If GridView.GetRowCellValue(GridView.FocusedRowHandle, "Importe") > Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) AndAlso (Parametros.General.Configuracion.strSector.ToUpper <> "RES") Then
                        nImportePago = True  ' El preguinto porque la llamada a msgbox que existe mas abajo se resisitia?? trasteando descubri la solucion
                    Else
                        nImportePago = False
                    End If
                    If nImportePago Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' Clamps the amount to the rounded total, recalculates, and resets entry
                        ' state so the next digit starts a fresh amount.
                        GridView.SetRowCellValue(GridView.FocusedRowHandle, "Importe", Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                        GridView.CloseEditor()
                        ArrastrarImporteFPHabitual()
                        ActualizaImportes(GridView.FocusedRowHandle, Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                        ActualizaCambio()
                        blnDecimalPendiente = False
                        blnPrimeraEdicion = True
                        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                    Else
                        ArrastrarImporteFPHabitual()
                    End If
                Else
                    ArrastrarImporteFPHabitual()
                End If
            Else

                ' The on-account amount must lie between 0 and ACuenta.
                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "Importe") > ACuenta OrElse GridView.GetRowCellValue(GridView.FocusedRowHandle, "Importe") < 0 Then
                    Dim strMsgError As String = CadenaTraducida(Name, "msg_ACuentaSobrepasado", False)
                    ' The translated message has a placeholder, which is filled with ACuenta.
                    strMsgError = String.Format(strMsgError, ACuenta)
                    DevExpress.XtraEditors.XtraMessageBox.Show(strMsgError, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GridView.SetRowCellValue(GridView.FocusedRowHandle, "Importe", Math.Round(ACuenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                    GridView.CloseEditor()
                    ArrastrarImporteFPHabitual()
                    ActualizaImportes(GridView.FocusedRowHandle, Math.Round(ACuenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                    ActualizaCambio()
                    blnDecimalPendiente = False
                    blnPrimeraEdicion = True
                    intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                Else
                    ArrastrarImporteFPHabitual()
                End If
                ' PagadoACuenta keeps the final amount of the on-account row, after any clamping.
                PagadoACuenta = GridView.GetRowCellValue(GridView.FocusedRowHandle, "Importe")
            End If

        Else
            Select Case ButtonKey
                ' "cd" clears the amount to zero and resets entry state.
                Case "cd"
                    With GridView
                        .CloseEditor()
                        .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), 0)

                        ' Clearing the on-account row also sets PagadoACuenta to zero.
                        If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                            PagadoACuenta = .GetRowCellValue(.FocusedRowHandle, "Importe")
                        End If

                        blnDecimalPendiente = False
                        blnPrimeraEdicion = True
                        intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                        Try
                            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                        Catch ex As Exception
                        End Try

                    End With


                ' "+-" flips the sign except on the on-account row, which must stay non-negative.
                ' Leaving early there also skips the recalculation.
                Case "+-"

                    With GridView

                        .CloseEditor()
                        If .GetRowCellValue(.FocusedRowHandle, "FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                            Exit Sub
                        End If
                        .SetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe"), -.GetRowCellValue(.FocusedRowHandle, .Columns.Item("Importe")))
                        Try
                            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
                        Catch ex As Exception
                        End Try

                    End With

                ' "cr" carries the remainder, then passes Enter to the grid's key handling as if
                ' it had been typed.
                Case "cr"
                    ArrastrarImporteFPHabitual()
                    blnDecimalPendiente = False
                    ProcesaTecla(GridView, Keys.Enter, "")
                ' Matched against the form's decimal separator at run time. It only arms
                ' blnDecimalPendiente and restores the full decimal count; the value changes on
                ' the next digit.
                Case sSeparadorDecimales

                    intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
                    With GridView
                        blnDecimalPendiente = True

                    End With

                Case Else

                    ' Any other function code is shown as it is.
                    MsgBox(ButtonKey)
            End Select
        End If

        ' Every path that reaches here recalculates the amounts and change from the row's current
        ' amount.
        ActualizaImportes(GridView.FocusedRowHandle, GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns.Item("Importe")))
        ActualizaCambio()

    End Sub

#End Region

    ''' <summary>
    ''' Typing into txtImporte clears blnAcarreoImporte and lets the key through unchanged.
    ''' </summary>
    Private Sub txtImporte_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtImporte.KeyPress
        blnAcarreoImporte = False
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Opens the pop-up keyboard with the current text, positioned from frmVentas's bounds and
    ''' status bar height. The text is replaced only when the dialog returns OK.
    ''' </summary>
    Private Sub txteTicket_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txteTicket.Click
        Dim objTexto As TelviZa.Win.Controls.WiCTextEdit = CType(sender, TelviZa.Win.Controls.WiCTextEdit)
        Dim TecladoEmer As New frmTecladoEmergente(objTexto.Text)
        With TecladoEmer
            .PadreTop = (frmVentas.Top)
            .PadreHeight = CType(frmVentas.Height, Integer)
            .PadreWight = CType(frmVentas.Width, Integer)
            .HeightStatus = CType(frmVentas.StbDatosVentaHeight, Integer)
            .LeftVenta = frmVentas.Left
            .Text = "eTicket"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                objTexto.Text = .Buffer
            End If
            ' A form shown with ShowDialog isn't disposed when it closes, so it is disposed here.
            .Dispose()
        End With
    End Sub

End Class
