' Shows a stored sale document as text lines in a list and lets the user reprint it, recover it
' with a positive or negative sign, cancel the sale in order to modify it, or rebuild it. The
' caller sets the properties (journal row, ticket lines, copies, preview flag, rebuild permission)
' before showing the form. Load renders the lines through DirectPrintHelper and decides which
' buttons are enabled or visible. Every click and key press goes through ProcesaTecla, which sets
' the result flags and the DialogResult. After the form closes, the caller reads RecuperarTicket,
' SignoTicket, ReconstruirTicket and DocumentoImpreso.
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls.Helpers
Imports TelviZa.Win.Controls

Public Class VisorTicket
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Campos privados"

    Private mDiarioCaja As DataRow
    Private mVale As DataRow
    ''' <summary>
    ''' Lines of the document, given to DirectPrintHelper for both screen text and printing; Load
    ''' treats Nothing as "no ticket".
    ''' </summary>
    Private alTicket As New ArrayList
    ''' <summary>
    ''' Created in Load, and ProcesaTecla depends on it, so no action can run before Load.
    ''' </summary>
    Private oPrinter As DirectPrintHelper
    Private blnRecuperarTicket As Boolean
    Private blnReconstruirTicket As Boolean
    ''' <summary>
    ''' Set to 1 or -1 only by actions that close with OK; it stays 0 when the form is simply exited
    ''' or reprinted.
    ''' </summary>
    Private intSignoTicket As Int32
    Private intNumeroDeTicket As Int32
    ''' <summary>
    ''' Defaults to True; Load clears it when the journal concept is neither TK nor FC, which also
    ''' changes the reprint and audit paths.
    ''' </summary>
    Private blnEsTicket As Boolean = True
    Private bVale As Boolean
    Private intCaja As Int32
    Private iNumeroDeCopias As Int32
    Private bEsPresentacionPreliminar As Boolean
    Private blnImpreso As Boolean = False
    ''' <summary>
    ''' Defaults to "TK" and becomes "FC" in Load for invoices; it is passed to ImprimirTicketRegalo
    ''' and chooses the audit label.
    ''' </summary>
    Private sTipoDoc As String = "TK"
    ''' <summary>
    ''' The caller's permission, combined in Load with a configuration flag to decide whether the
    ''' rebuild button is shown.
    ''' </summary>
    Private bReconstruir As Boolean = False

#End Region

#Region "Propiedades"

    Public Property TipoDoc() As String
        Get
            Return sTipoDoc
        End Get
        Set(ByVal Value As String)
            sTipoDoc = Value
        End Set
    End Property
    Public Property EsTicket() As Boolean
        Get
            Return blnEsTicket
        End Get
        Set(ByVal Value As Boolean)
            blnEsTicket = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only inside ProcesaTecla, by recover, negative recover or a successful modify.
    ''' </summary>
    Public ReadOnly Property RecuperarTicket() As Boolean
        Get
            RecuperarTicket = blnRecuperarTicket
        End Get
    End Property
    Public Property NumeroDeTicket() As Int32
        Get
            Return intNumeroDeTicket
        End Get
        Set(ByVal value As Int32)
            intNumeroDeTicket = value
        End Set
    End Property
    Public ReadOnly Property SignoTicket() As Int32
        Get
            SignoTicket = intSignoTicket
        End Get
    End Property
    ''' <summary>
    ''' Load reads its ConceptoId and CodigoZ columns, and the modify action reads Posicion.
    ''' </summary>
    Public Property drDiarioCaja() As DataRow
        Get
            Return mDiarioCaja
        End Get
        Set(ByVal Value As DataRow)
            mDiarioCaja = Value
        End Set
    End Property
    Public Property dbrVale() As DataRow
        Get
            Return mVale
        End Get
        Set(ByVal Value As DataRow)
            mVale = Value
        End Set
    End Property
    Public Property EsVale() As Boolean
        Get
            Return bVale
        End Get
        Set(ByVal Value As Boolean)
            bVale = Value
        End Set
    End Property
    Public Property Ticket() As ArrayList
        Get
            Ticket = alTicket
        End Get
        Set(ByVal Value As ArrayList)
            alTicket = Value
        End Set
    End Property
    Public Property NumeroDeCopias() As Int32
        Get
            NumeroDeCopias = iNumeroDeCopias
        End Get
        Set(ByVal Value As Int32)
            iNumeroDeCopias = Value
        End Set
    End Property
    Public Property EsPresentacionPreliminar() As Boolean
        Get
            EsPresentacionPreliminar = bEsPresentacionPreliminar
        End Get
        Set(ByVal Value As Boolean)
            bEsPresentacionPreliminar = Value
        End Set
    End Property
    ''' <summary>
    ''' Set to True as soon as the print action passes its Enabled check, before any printing
    ''' happens.
    ''' </summary>
    Public Property DocumentoImpreso() As Boolean
        Get
            Return blnImpreso
        End Get
        Set(ByVal Value As Boolean)
            blnImpreso = Value
        End Set
    End Property
    Public Property PermitirReconstruir() As Boolean
        Get
            Return bReconstruir
        End Get
        Set(ByVal Value As Boolean)
            bReconstruir = Value
        End Set
    End Property
    ''' <summary>
    ''' True only after the rebuild action; RecuperarTicket stays False in that case.
    ''' </summary>
    Public ReadOnly Property ReconstruirTicket() As Boolean
        Get
            ReconstruirTicket = blnReconstruirTicket
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Sets translated button and form captions; Load calls it before it sets any button state.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .pnbRecuperar.Text = CadenaTraducida("Generico", "pnbRecuperarTicket", Parametros.Navegacion.strRecuperarTicketKey, False)
            .pnbRecuperarNeg.Text = CadenaTraducida("Generico", "pnbRecuperarTicketNegativo", Parametros.Navegacion.strRecuperarTicketNegativoKey, False)
            .pnbReimprimir.Text = Parametros.Navegacion.strImprimir
            .pnbSalir.Text = Parametros.Navegacion.strSalir
            .pnbModificar.Text = CadenaTraducida("Generico", "pnbModificar", Parametros.Navegacion.strModificarTicketKey, False)
            .pnbReconstruir.Text = CadenaTraducida("Generico", "pnbReconstruir", Parametros.Navegacion.strReconstruirTicketKey, False)
            Me.Text = CadenaTraducida("VisorTicket", "FormText")
        End With
    End Sub
#Region "Procesamiento de teclas"
    ''' <summary>
    ''' Every action first checks its button's Enabled state (Visible for Modificar, both for
    ''' Reconstruir). Keyboard shortcuts are therefore limited by the same rules that Load applies to the buttons. Returns
    ''' False for unhandled keys so they keep their normal handling.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim intIndice As Int32
        ' Starts as True, so a key whose button is disabled still leaves through Exit Function as
        ' handled and is consumed, not passed on.
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keyImprimir
                If Not pnbReimprimir.Enabled Then Exit Function
                oPrinter.ArrayListTexto = alTicket
                Me.DocumentoImpreso = True
                If Me.EsTicket Then
                    ' If the gift-ticket routine reports that it printed, the form closes here and
                    ' skips the normal printout and the audit record.
                    If Helpers.DAL.Rutinas.ImprimirTicketRegalo(Me.NumeroDeTicket, sTipoDoc, 0L, True, Venta.dsTicketUltimaImpresion) Then
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Exit Function
                    End If
                End If
                ' Preview with several copies prints one call per copy index; for example, 3
                ' copies gives Imprimir(1), Imprimir(2), Imprimir(3). Outside preview there is a
                ' single Imprimir call, whatever NumeroDeCopias holds.
                If EsPresentacionPreliminar AndAlso NumeroDeCopias > 1 Then
                    For intIndice = 1 To NumeroDeCopias
                        oPrinter.Imprimir(intIndice)
                    Next intIndice
                Else
                    oPrinter.Imprimir()
                    ' An audit record is written only for real reprints of tickets or invoices,
                    ' labelled TICKET or FACTURA in upper case and keyed "T<store>C<till>" plus
                    ' the ticket number.
                    If Me.EsTicket AndAlso Not EsPresentacionPreliminar Then
                        Helpers.DAL.Rutinas.GrabarAuditoria(CType(IIf(sTipoDoc = "TK", CadenaTraducidaT("Generico", "Ticket").ToUpper, CadenaTraducidaT("Generico", "Factura").ToUpper), String), "T" & intNumeroDeTienda & "C" & intNumeroDeCaja, CStr(Me.NumeroDeTicket), "Reimpresion")
                    End If
                End If
                ' The form closes with Cancel even after printing, so the caller must use
                ' DocumentoImpreso to tell a reprint from a plain exit.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Parametros.Navegacion.keyRecuperarTicket
                If Not pnbRecuperar.Enabled Then Exit Function
                blnRecuperarTicket = True
                intSignoTicket = 1
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Parametros.Navegacion.keyRecuperarTicketNegativo
                If Not pnbRecuperarNeg.Enabled Then Exit Function
                blnRecuperarTicket = True
                intSignoTicket = -1
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Parametros.Navegacion.keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyModificarTicket
                'Modificar 
                If Not pnbModificar.Visible Then Exit Function
                ' The sale is cancelled only if the user answers Yes, using the journal row's
                ' Posicion; on No or on a failed cancellation the form stays open with no flags
                ' changed.
                If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_AnularVenta"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If Helpers.DAL.Rutinas.AnularVenta(drDiarioCaja("Posicion")) Then
                        blnRecuperarTicket = True
                        intSignoTicket = 1
                        ' After a successful cancellation the form returns the same way as a
                        ' positive recovery.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If

            Case Parametros.Navegacion.keyReconstruirTicket
                ' Both Enabled and Visible are checked here.
                If Not pnbReconstruir.Enabled OrElse Not pnbReconstruir.Visible Then Exit Function
                ' Rebuilding is signalled separately from recovery, with the sign forced to 1.
                blnReconstruirTicket = True
                intSignoTicket = 1
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Else
                ' Unknown keys return False, so KeyDown leaves them unhandled.
                ProcesaTecla = False
        End Select
    End Function

#End Region

    Private Sub VisorTicket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnNoHayTicket As Boolean = False
        Dim sTicket() As String, sTextoTicket As String

        ' The printer helper is built from the configured ticket peripheral before the document is
        ' rendered.
        oPrinter = New DirectPrintHelper(Parametros.Impresion.Ticket.dttTPVPeriferico)

        PreparaLayout()

        If Me.EsTicket Then
            If Not drDiarioCaja Is Nothing Then
                If drDiarioCaja("ConceptoId") = "FC" Then sTipoDoc = "FC"
                ' Any concept other than TK or FC disables both recover buttons and clears
                ' EsTicket, so this row is then handled as a plain document for reprint and audit.
                If drDiarioCaja("ConceptoId") <> "TK" And drDiarioCaja("ConceptoId") <> "FC" Then
                    'Control Factura
                    pnbRecuperar.Enabled = False
                    pnbRecuperarNeg.Enabled = False
                    EsTicket = False
                End If
                ' The document is shown the same way whether or not CodigoZ is null; only a
                ' missing line list marks it as absent.
                If drDiarioCaja("CodigoZ") Is DBNull.Value Then
                    If Not alTicket Is Nothing Then
                        ' Visualiza el acta.
                        oPrinter.ArrayListTexto = alTicket
                        ' The helper's screen text is split on CRLF, and each line becomes one
                        ' list item.
                        sTicket = Split(oPrinter.TextoPantalla, vbCrLf)
                        For Each sTextoTicket In sTicket
                            ListBoxControl1.Items.Add(sTextoTicket)
                        Next
                    Else
                        blnNoHayTicket = True
                    End If
                Else
                    If Not alTicket Is Nothing Then
                        ' Visualiza el acta.
                        oPrinter.ArrayListTexto = alTicket
                        sTicket = Split(oPrinter.TextoPantalla, vbCrLf)
                        For Each sTextoTicket In sTicket
                            ListBoxControl1.Items.Add(sTextoTicket)
                        Next
                    Else
                        blnNoHayTicket = True
                    End If
                End If
            Else
                ' With no journal row, a ticket cannot be shown at all.
                blnNoHayTicket = True
            End If
        Else
            ' Non-ticket documents need only the line list, not a journal row.
            If Not alTicket Is Nothing Then
                ' Visualiza el acta.
                oPrinter.ArrayListTexto = alTicket
                sTicket = Split(oPrinter.TextoPantalla, vbCrLf)
                For Each sTextoTicket In sTicket
                    ListBoxControl1.Items.Add(sTextoTicket)
                Next
            Else
                blnNoHayTicket = True
            End If

        End If
        ' A missing document shows an error and disables reprint and both recover buttons;
        ' Modificar then stays hidden, because its visibility depends on both recover buttons.
        If blnNoHayTicket Then
            XtraMessageBox.Show(CadenaTraducida("VisorTicket", "msg_NoExisteTicket"), CadenaTraducida("Generico", "msg_Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            pnbReimprimir.Enabled = False
            pnbRecuperar.Enabled = False
            pnbRecuperarNeg.Enabled = False
        End If

        ' Control de permisos.
        If InStr(Helpers.DAL.Rutinas.PermisosVendedor(0), ";UtilidadesInvertirSigno;") > 0 And pnbRecuperarNeg.Enabled Then
            pnbRecuperarNeg.Enabled = False
        End If
        ' Reprinting from this viewer is turned off for tickets when the configuration does not
        ' allow recovery from the viewer.
        If Not Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor AndAlso Me.EsTicket Then
            pnbReimprimir.Enabled = False
        End If
        ' Modificar appears only when both recover buttons are still enabled and visible and the
        ' configuration allows modifying sales. For example, a negative-permission restriction
        ' alone hides it.
        pnbModificar.Visible = pnbRecuperar.Enabled AndAlso pnbRecuperarNeg.Enabled AndAlso pnbRecuperar.Visible AndAlso pnbRecuperarNeg.Visible AndAlso Parametros.General.Configuracion.blnPermitirModificarVenta

        ' Rebuild needs both the caller's permission and the configuration flag; the action itself
        ' checks Visible and Enabled again.
        pnbReconstruir.Visible = (Me.PermitirReconstruir AndAlso Parametros.General.Configuracion.blnPermitirReconstruirImpresion)
        ' Keeps the viewer above other windows while it is open.
        TopMost = True
    End Sub

    Private Sub VisorTicket_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyData includes modifier flags, so a key combined with Ctrl, Shift or Alt matches only
        ' if the navigation constants include those modifiers.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
    ''' <summary>
    ''' Every button click goes through the same key path, so the Enabled and Visible checks in
    ''' ProcesaTecla also apply to clicks; the returned value is ignored.
    ''' </summary>
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub pnbReimprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbReimprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub pnbRecuperar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRecuperar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicket)
    End Sub

    Private Sub pnbRecuperarNeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRecuperarNeg.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicketNegativo)
    End Sub

    Private Sub pnbModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbModificar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyModificarTicket)
    End Sub

    Private Sub pnbReconstruir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbReconstruir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyReconstruirTicket)
    End Sub
End Class
