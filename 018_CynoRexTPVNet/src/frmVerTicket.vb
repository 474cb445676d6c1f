' Shows a cash-journal ticket as text lines in a list box and lets the user reprint it or ask to
' recover it with a positive or negative sign. The caller sets dttDiarioCaja and Ticket before the
' form loads. Load then feeds the ticket list to a DirectPrintHelper and fills the list box from
' its screen text. Keys and button clicks both pass through ProcesaTecla, which sets DialogResult.
' After the form closes, the caller reads RecuperarTicket and SignoTicket.
Imports CynoRex.Utilidades
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.Navegacion

Public Class frmVerTicket

    ''' <summary>
    ''' Journal row for the chosen entry. Load reads its ConceptoId and CodigoZ columns, and if it
    ''' is Nothing the form reports a missing ticket.
    ''' </summary>
    Private mDiarioCaja As DataRow
    ''' <summary>
    ''' Ticket content handed to the print helper both for on-screen text and for reprinting. Load
    ''' treats Nothing as a missing ticket.
    ''' </summary>
    Private alTicket As New ArrayList
    Private oPrinter As DirectPrintHelper
    Private blnRecuperarTicket As Boolean
    ''' <summary>
    ''' Set only when recovery is chosen: 1 for a normal recovery, -1 for a negative one. It stays 0
    ''' when the user exits.
    ''' </summary>
    Private intSignoTicket As Integer
    Private intNumeroDeTicket As Integer

#Region "Propiedades"

    Public ReadOnly Property RecuperarTicket() As Boolean
        Get
            Return blnRecuperarTicket
        End Get
    End Property

    Public ReadOnly Property NumeroDeTicket() As Integer
        Get
            Return intNumeroDeTicket
        End Get
    End Property

    Public ReadOnly Property SignoTicket() As Integer
        Get
            Return intSignoTicket
        End Get
    End Property

    Public Property dttDiarioCaja() As DataRow
        Get
            Return mDiarioCaja
        End Get
        Set(ByVal Value As DataRow)
            mDiarioCaja = Value
        End Set
    End Property

    Public Property Ticket() As ArrayList
        Get
            Return alTicket
        End Get
        Set(ByVal Value As ArrayList)
            alTicket = Value
        End Set
    End Property

#End Region

    Private Sub PreparaLayout()
        With Me
            .pnbRecuperar.Text = CadenaTraducida("Generico", "pnbRecuperarTicket", strRecuperarTicketKey, False, True, False)
            .pnbRecuperarNeg.Text = CadenaTraducida("Generico", "pnbRecuperarTicketNegativo", strRecuperarTicketNegativoKey, False, True, False)
            .pnbReimprimir.Text = strImprimir
            .pnbSalir.Text = strSalir
            .Text = CadenaTraducida("VisorTicket", "FormText", False)
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when the key matched a command, so KeyDown marks it handled. Each action
    ''' first checks its button's Enabled state, so a disabled command cannot be reached through its
    ''' shortcut key either. Setting DialogResult closes the form when it is shown modally.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        Select Case Key
            Case keyImprimir
                If Not pnbReimprimir.Enabled Then Exit Select
                oPrinter.ArrayListTexto = alTicket
                oPrinter.Imprimir(1)
            Case keyRecuperarTicket
                If Not pnbRecuperar.Enabled Then Exit Select
                blnRecuperarTicket = True
                intSignoTicket = 1
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case keyRecuperarTicketNegativo
                If Not pnbRecuperarNeg.Enabled Then Exit Select
                blnRecuperarTicket = True
                intSignoTicket = -1
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                ' Unmatched keys return False, so the keystroke continues through normal form
                ' processing.
                ProcesaTecla = False
        End Select
    End Function

    Private Sub frmVerTicket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim blnErrorTicket As Boolean = False

        ' Created first because both the list filling below and reprinting in ProcesaTecla use
        ' this helper.
        oPrinter = New DirectPrintHelper(Parametros.Impresion.Ticket.dttTPVPeriferico)
        PreparaLayout()

        Dim arrLineasTicket(), Linea As String
        If mDiarioCaja IsNot Nothing Then
            ' Only entries whose concept is "TK" may be recovered. Other entries can still be
            ' viewed and reprinted.
            If mDiarioCaja.Item("ConceptoId").ToString <> "TK" Then
                pnbRecuperar.Enabled = False
                pnbRecuperarNeg.Enabled = False
            End If
            If mDiarioCaja.Item("CodigoZ") Is DBNull.Value Then
                If alTicket IsNot Nothing Then
                    oPrinter.ArrayListTexto = alTicket
                    ' TextoPantalla returns the rendered ticket as one string. Splitting on
                    ' vbNewLine gives one list row per line, so "A" & vbNewLine & "B" becomes two
                    ' rows.
                    arrLineasTicket = Split(oPrinter.TextoPantalla, vbNewLine)
                    For Each Linea In arrLineasTicket
                        Me.ListBoxControl1.Items.Add(Linea)
                    Next
                Else
                    blnErrorTicket = True
                End If
            Else
                If alTicket IsNot Nothing Then
                    oPrinter.ArrayListTexto = alTicket
                    arrLineasTicket = Split(oPrinter.TextoPantalla, vbNewLine)
                    For Each Linea In arrLineasTicket
                        Me.ListBoxControl1.Items.Add(Linea)
                    Next
                Else
                    blnErrorTicket = True
                End If
            End If
        Else
            blnErrorTicket = True
        End If

        ' On error only Exit stays enabled, so the caller gets Cancel and RecuperarTicket stays
        ' False.
        If blnErrorTicket Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorTicket", "msg_NoExisteTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            pnbReimprimir.Enabled = False
            pnbRecuperar.Enabled = False
            pnbRecuperarNeg.Enabled = False
        End If

    End Sub

    Private Sub frmVerTicket_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyData includes modifier flags, so a shortcut matches only with exactly the modifiers
        ' defined in the navigation key constants.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ' Each button sends its shortcut key code, so clicks and keystrokes share one path and the
        ' same Enabled checks.
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub pnbReimprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbReimprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub pnbRecuperar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRecuperar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicket)
    End Sub

    Private Sub pnbRecuperarNeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRecuperarNeg.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicketNegativo)
    End Sub

End Class
