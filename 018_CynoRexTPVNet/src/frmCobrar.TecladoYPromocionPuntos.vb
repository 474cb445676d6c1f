' Handles the payment form's keyboard input and the state of its loyalty-points button.
' MostrarPromocionPuntos fills PuntosAcumulados, PuntosVenta and Puntos and sets BtPuntos. KeyDown
' sends configured shortcut keys to ProcesaTecla. KeyPress moves between payment rows on letters,
' and it turns runs of digits or delimited card-reader strings into a customer change. That
' customer change resets voucher amounts, recomputes totals and change, and sets the buttons for
' the new customer. The buffers sClienteTarjeta, sClienteTarjetaFidelizacion and sValorCelda live
' across KeyPress events. The focused cell value is saved on the first card character so it can be
' written back after the switch. RowCellStyle tints amounts while a points payment is present.
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.TPV.Net.BLL.DAL
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Controles"

#End Region

#Region "Declaraciones"

#End Region

#Region "Funcions Privades"

    '24278 si hay puntos en vale de promoción
    Private Function MostrarPromocionPuntos() As Boolean
        ' Points are looked up only when loyalty cards are enabled and the sale's customer is not
        ' the default customer and has a non-empty card. Otherwise both point counts are zeroed
        ' and the button is disabled.
        If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion _
            AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") _
            AndAlso Venta.Cliente.Rows(0).Item("TarjetaFidelizacion") IsNot DBNull.Value _
            AndAlso Venta.Cliente.Rows(0).Item("TarjetaFidelizacion").Length > 0 Then
            ' The accumulated balance is read first. If it is zero and the customer generates gift
            ' cheques, the cheque-based balance is used instead.
            Me.PuntosAcumulados = Rutinas.PuntosAcumuladosCliente(Venta.Cliente.Rows(0).Item("CodigoDeCliente"), True)
            If Me.PuntosAcumulados = 0 AndAlso Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Then
                Me.PuntosAcumulados = Rutinas.PuntosAcumuladosClienteCheque(Venta.Cliente.Rows(0).Item("CodigoDeCliente"), True)
            End If
            ' The total is rounded to the company's amount decimals first. With 2 decimals a total
            ' of -0.004 rounds to 0, is not negative, and earns points normally. A negative total
            ' with no origin document earns no points.
            If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) < 0 _
                AndAlso (Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen") Is DBNull.Value OrElse Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen") = "") Then
                Me.PuntosVenta = 0
                ' Answering No makes the function return False, so the caller can stop. Answering
                ' Yes continues with zero sale points.
                If XtraMessageBox.Show(CadenaTraducida("Fidelizacion", "msg_NoPuntosNegativos", False), CadenaTraducida("Generico", "msg_Aviso", False), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                    Return False
                End If
            Else
                ' Sale points come from CalculoPuntosVenta only when the total is not negative, or
                ' when it is negative but has an origin document.
                Me.PuntosVenta = Aplicacion.Venta.CalculoPuntosVenta()
            End If
            Me.BtPuntos.Enabled = True
        Else
            Me.PuntosAcumulados = 0
            Me.PuntosVenta = 0
            Me.BtPuntos.Enabled = False
        End If
        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) < 0 Then
            Me.BtPuntos.Enabled = False
        End If

        'ini FIN DE PROMOCIÓN
        If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 _
            AndAlso Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 Then
            ' This is the end-of-promotion case and runs only when both the discount and the
            ' threshold are configured. Once the customer's plain accumulated balance reaches the
            ' threshold, the button is disabled and sale points are zeroed. Example: threshold 500
            ' and balance 520 give Puntos = 500.
            If Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Rutinas.PuntosAcumuladosCliente(Venta.Cliente.Rows(0).Item("CodigoDeCliente"), True) Then
                Me.BtPuntos.Enabled = False
                Me.PuntosVenta = 0
                Me.Puntos = Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso
            End If
        End If
        'fin

        Me.BtPuntos.Text = String.Format(Parametros.Navegacion.strPuntos, Me.PuntosAcumulados)
        ' Every path except declining the negative-total warning ends here. The button caption
        ' shows PuntosAcumulados, not the sale points.
        Return True
    End Function

#End Region

#Region "Properties"


#End Region

#Region "Eventos"

    ''' <summary>
    ''' Only the three configured shortcut keys get a link name. Any other key passes an empty link,
    ''' and ProcesaTecla's result decides whether the key is consumed.
    ''' </summary>
    Private Sub frmCobrar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim sEnlace As String = ""
        Select Case e.KeyData
            Case Parametros.Navegacion.keyClientes
                sEnlace = "ArchivoClientes"
            Case Parametros.Navegacion.keyVendedores
                sEnlace = "ArchivoVendedores"
            Case Parametros.Navegacion.keyFacturarYCobrar
                sEnlace = "OcultoFacturarYCobrar"
        End Select
        e.Handled = ProcesaTecla(sender, e.KeyData, sEnlace)
    End Sub

    ''' <summary>
    ''' Handles three character classes. Letters move focus between payment rows, digits feed the
    ''' loyalty-card or reader buffers, and punctuation or symbols delimit a card-reader read.
    ''' </summary>
    Private Sub frmCobrar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim CodCliente As Long
        Dim bContinuar As Boolean = True
        If Char.IsLetter(e.KeyChar) Then
            Try
                With Me.GridView


                    Dim NumFill As Integer
                    NumFill = .FocusedRowHandle
                    ' The letter is searched in the configured hotkey string from the position
                    ' after the current row. The +1 and -1 convert between 0-based row handles and
                    ' 1-based positions. Example: focused row 2 searches from 3, and a match at
                    ' position 5 focuses row 4.
                    .FocusedRowHandle = SiguientePosicion(Parametros.FormasDePago.Configuracion.strTeclasFormasDePago, .FocusedRowHandle + 1, UCase(e.KeyChar)) - 1

                    'Mover el formulario con el código siguienete si es necesario
                    If NumFill <> .FocusedRowHandle Then

                    End If

                End With
                ' Handled is set only if nothing above threw. Exceptions are swallowed, so the key
                ' then falls through unhandled.
                e.Handled = True
            Catch ex As Exception
            End Try
        ElseIf Char.IsDigit(e.KeyChar) Then
            ' A started delimited read (the start character has arrived) takes the digits. In that
            ' case they do not go into the loyalty buffer.
            If sClienteTarjeta.Length > 0 Then
                sClienteTarjeta += e.KeyChar
            Else
                If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
                    If sClienteTarjetaFidelizacion.Length = 0 Then
                        ' The focused value is captured on the first digit of a card number. It is
                        ' written back after a successful customer change.
                        sValorCelda = Me.GridView.GetFocusedValue()
                    End If
                    sClienteTarjetaFidelizacion += e.KeyChar

                    ' The buffer is checked only when it reaches exactly the configured card
                    ' length. It must start with the first prefix, or with the second prefix when
                    ' one is configured. Example: length 13 with prefix "29" accepts 13 digits
                    ' beginning "29".
                    If sClienteTarjetaFidelizacion.Length = Parametros.LectorTarjetas.Fidelizacion.intLongTarjeta Then
                        If Mid(sClienteTarjetaFidelizacion, 1, Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta.Length) = Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta _
                                OrElse (Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length > 0 AndAlso Mid(sClienteTarjetaFidelizacion, 1, Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length) = Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2) Then
                            e.Handled = True

                            ' For documents whose origin type is PC,
                            ' AccionesNoPermitidasEnEncargos is called in place of the card
                            ' lookup.
                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                AccionesNoPermitidasEnEncargos()
                            Else
                                Try
                                    Dim sSQL As String = "TarjetaFidelizacion='" & sClienteTarjetaFidelizacion & "'"
                                    ' A failing query, or a result CLng cannot convert, shows the
                                    ' reader error and stops the customer change.
                                    CodCliente = CLng(VGSQL.ExecuteSQLScalar("SELECT CodigoDeCliente FROM Clientes WHERE " & sSQL, True))
                                Catch ex As Exception
                                    XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_ErrorLectorTarjetas", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    bContinuar = False
                                End Try

                                'Comprobación del Cliente por defecto
                                If bContinuar = True Then
                                    ' A card belonging to the current customer stops further
                                    ' processing, and the sale is left as is.
                                    If CodCliente <> Venta.Cliente.Rows(0).Item("CodigoDeCliente") Then
                                        ' On an FC document that already has a number, the new
                                        ' customer's series must equal the document's series. A
                                        ' missing or different series shows the invoice warning
                                        ' and blocks the change.
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                            If Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") <> 0 Then
                                                Dim dtb As DataTable
                                                dtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodCliente, False, True)
                                                If Not dtb.Rows(0).Item("Serie") Is DBNull.Value Then
                                                    If Venta.Cabecera.Rows(0).Item("SerieDocumento") <> dtb.Rows(0).Item("Serie") Then
                                                        XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                        bContinuar = False
                                                    Else
                                                        Aplicacion.Venta.CambioDeCliente(CodCliente, Nothing)
                                                    End If
                                                Else
                                                    XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                    bContinuar = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        bContinuar = False
                                    End If
                                End If
                            End If

                            'Variantes del cliente
                            If bContinuar = True Then
                                ' Before switching, pending receipts and voucher totals are reset.
                                ' Only the first received-voucher row is zeroed, because of Exit
                                ' For, and amounts and change are recomputed for that row.
                                Me.aRecibosACancelar.Clear()
                                Me.RestoDelVale = 0
                                Me.ImporteValesSeleccionados = 0
                                For i As Integer = 0 To Me.GridView.DataRowCount - 1
                                    If Me.GridView.GetRowCellValue(i, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                        Me.GridView.SetRowCellValue(i, "Importe", 0)
                                        ActualizaImportes(i, 0)
                                        ActualizaCambio()
                                        Exit For
                                    End If
                                Next
                                'Si hay error se sale del formulario de cobro
                                If Not Aplicacion.Venta.CambioDeCliente(CodCliente, Nothing) Then
                                    Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                Else
                                    Me.BtCliente.Text = Literales.BotonCliente(Venta.Cliente)

                                    Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()

                                    ' The saved cell value is restored and amounts and change are
                                    ' recomputed. The card buffer is cleared here as well.
                                    Me.GridView.SetFocusedValue(sValorCelda)
                                    ActualizaImportes(Me.GridView.FocusedRowHandle, sValorCelda)
                                    ActualizaCambio()
                                    sClienteTarjetaFidelizacion = ""
                                End If
                            End If
                            ' This caption reset runs whether or not the change went ahead,
                            ' whenever the read code is the default customer's.
                            If CodCliente = Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                                Me.BtCliente.Text = Literales.BotonCliente(Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
                            End If
                            ' The button states follow the sale's current customer. For the
                            ' default customer, invoice-and-charge is disabled. Receipts are
                            ' disabled except in sector RES without the RES vouchers setting.
                            ' Receipts are re-enabled when voucher payments are active with an
                            ' article set.
                            If Venta.Cliente.Rows(0).Item("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                                BtFacCob.Enabled = False
                                If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                                    If Parametros.Cobros.Configuracion.blnActivarValesRES Then
                                        BtRecibos.Enabled = False
                                    End If
                                Else
                                    BtRecibos.Enabled = False
                                End If
                                ' Validacion 
                                If Parametros.Pagos.Configuracion.blnActivarFPVales = True Then
                                    If Not Parametros.Pagos.Configuracion.sArticuloPagosVales = "" Then
                                        BtRecibos.Enabled = True
                                    End If
                                End If
                            Else
                                BtFacCob.Enabled = True
                                BtRecibos.Enabled = True
                            End If

                        End If
                        ' The buffer is emptied after every full-length read, matched or not, so
                        ' the next card starts clean.
                        sClienteTarjetaFidelizacion = ""
                    End If
                End If

            End If

        ElseIf Char.IsPunctuation(e.KeyChar) OrElse Char.IsSeparator(e.KeyChar) OrElse Char.IsSurrogate(e.KeyChar) OrElse Char.IsSymbol(e.KeyChar) Then
            ' With the card reader enabled, the start character resets the buffer and saves the
            ' focused cell, and the end character closes it. Digits in between arrive through the
            ' digit branch. Other punctuation is ignored.
            If Parametros.LectorTarjetas.Lectura.blnLectorTarjetasCliente Then
                'Lectura Tarjeta Cliente
                Dim sCaracter As String = e.KeyChar
                If sCaracter = Parametros.LectorTarjetas.Lectura.strClienteInicio Then
                    sClienteTarjeta = sCaracter
                    sValorCelda = Me.GridView.GetFocusedValue()
                ElseIf sCaracter = Parametros.LectorTarjetas.Lectura.strClienteFin Then
                    sClienteTarjeta += sCaracter
                End If
                ' A read is complete when the buffer starts with the start character and ends with
                ' the end character. Only the part between them is parsed. Example: "%1234?" gives
                ' Mid(...,2,4) = "1234", which is customer 1234.
                If Mid(sClienteTarjeta, 1, 1) = Parametros.LectorTarjetas.Lectura.strClienteInicio AndAlso _
                    Mid(sClienteTarjeta, sClienteTarjeta.Length, 1) = Parametros.LectorTarjetas.Lectura.strClienteFin Then

                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                        AccionesNoPermitidasEnEncargos()
                    Else
                        ' Text between the delimiters that is empty or not numeric, such as "%?",
                        ' makes CLng throw and shows the reader error.
                        Try
                            'Obtención del cliente por el Código de Barras
                            CodCliente = CLng(Mid(sClienteTarjeta, 2, sClienteTarjeta.Length - 2))
                        Catch ex As Exception
                            XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_ErrorLectorTarjetas", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bContinuar = False
                        End Try

                        'Comprobación del Cliente por defecto
                        If bContinuar = True Then
                            If CodCliente <> Venta.Cliente.Rows(0).Item("CodigoDeCliente") Then
                                If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                    If Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") <> 0 Then
                                        Dim dtb As DataTable
                                        dtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente= " & CodCliente, False, True)
                                        ' Unlike the loyalty path, this lookup also requires that
                                        ' the customer row exists before its series is read.
                                        If dtb.Rows.Count > 0 AndAlso Not dtb.Rows(0).Item("Serie") Is DBNull.Value Then
                                            If Venta.Cabecera.Rows(0).Item("SerieDocumento") <> dtb.Rows(0).Item("Serie") Then
                                                XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                bContinuar = False
                                            Else
                                                Aplicacion.Venta.CambioDeCliente(CodCliente, Nothing)
                                            End If
                                        Else
                                            XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            bContinuar = False
                                        End If
                                    End If
                                End If
                            Else
                                bContinuar = False
                            End If
                        End If
                    End If

                    'Variantes del cliente
                    If bContinuar = True Then
                        ' This is the same reset as the loyalty path: receipts and voucher totals
                        ' are cleared and the first received-voucher row is zeroed.
                        Me.aRecibosACancelar.Clear()
                        Me.RestoDelVale = 0
                        Me.ImporteValesSeleccionados = 0
                        For i As Integer = 0 To Me.GridView.DataRowCount - 1
                            If Me.GridView.GetRowCellValue(i, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                Me.GridView.SetRowCellValue(i, "Importe", 0)
                                ActualizaImportes(i, 0)
                                ActualizaCambio()
                                Exit For
                            End If
                        Next
                        'Si hay error se sale del formulario de cobro
                        If Not Aplicacion.Venta.CambioDeCliente(CodCliente, Nothing) Then
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Else
                            Me.BtCliente.Text = Literales.BotonCliente(Venta.Cliente)

                            Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()

                            Me.GridView.SetFocusedValue(sValorCelda)
                            ActualizaImportes(Me.GridView.FocusedRowHandle, sValorCelda)
                            ActualizaCambio()
                            sClienteTarjeta = ""
                        End If
                    End If
                    ' The caption is reset to the default customer's caption, whether or not the
                    ' change went ahead.
                    If CodCliente = Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        Me.BtCliente.Text = Literales.BotonCliente(Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
                    End If
                    ' The button states follow the sale's current customer, with the same rules as
                    ' the loyalty-card path.
                    If Venta.Cliente.Rows(0).Item("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        BtFacCob.Enabled = False
                        If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                            If Parametros.Cobros.Configuracion.blnActivarValesRES Then
                                BtRecibos.Enabled = False
                            End If
                        Else
                            BtRecibos.Enabled = False
                        End If
                        ' Validacion 
                        If Parametros.Pagos.Configuracion.blnActivarFPVales = True Then
                            If Not Parametros.Pagos.Configuracion.sArticuloPagosVales = "" Then
                                BtRecibos.Enabled = True
                            End If
                        End If
                    Else
                        BtFacCob.Enabled = True
                        BtRecibos.Enabled = True
                    End If
                    sClienteTarjeta = ""
                End If
            End If
        End If
    End Sub

    '25721: 4
    Private Sub GridView_RowCellStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView.RowCellStyle
        ' This runs for each drawn cell and only while BtPuntos is enabled and visible. Each call
        ' rescans every row for a points payment with a positive amount.
        If BtPuntos.Enabled AndAlso BtPuntos.Visible Then
            Dim bHayPuntos As Boolean = False
            For i As Integer = 0 To Me.GridView.DataRowCount - 1
                If Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoPuntos AndAlso CDbl(Me.GridView.GetRowCellValue(i, "Importe")) > 0 Then
                    bHayPuntos = True
                    Exit For
                End If
            Next

            ' Positive Importe cells of non-points rows turn pink while points are in use, and
            ' white otherwise. Example: a cash row of 10 next to a points row of 5 is tinted.
            If Me.GridView.GetRowCellValue(e.RowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoPuntos AndAlso e.Column.FieldName = "Importe" AndAlso e.CellValue > 0 Then
                If bHayPuntos Then
                    e.Appearance.BackColor = System.Drawing.Color.FromArgb(255, 192, 192)
                Else
                    e.Appearance.BackColor = Color.White
                End If
            End If
            ' The sale-amount label turns gray while a positive points payment exists and black
            ' when none does.
            If bHayPuntos Then
                Me.lblImporteVenta.ForeColor = Color.Gray
            Else
                Me.lblImporteVenta.ForeColor = Color.Black
            End If
        End If
    End Sub

#End Region

End Class
