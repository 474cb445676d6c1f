' Shows a report document maximized in a report viewer and lets the operator turn the shown ticket
' into an action, which is reported back to the caller through DialogResult and read-only flags.
' The caller sets Documento, HabilitarRecuperarTicket, PermitirReconstruir and Posicion before
' showing the form. Load then labels the action buttons, hides or disables them according to those
' flags, configuration and the seller's permissions, and binds the report to the viewer. Key
' presses and button clicks both pass through ProcesaTecla, which sets RecuperarTicket or
' ReconstruirTicket and SignoTicket, then sets DialogResult to OK, or to Cancel for the exit key.
' Resize keeps the buttons in one row along the bottom and fits the viewer above them.
#Region " Imports "

Imports System.ComponentModel
Imports System.Security.Permissions
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.Helpers.DAL

Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared

#End Region

Public Class VisorInforme

#Region " Variables miembro "

    Private intZoom As Int32 = 0

    Private ci As ConnectionInfo
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Propiedades "

    Private oDocumento As DocumentoInforme

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load reads its file name for the bar
    ''' caption and its ReportDocument as the viewer's source.
    ''' </summary>
    Public Property Documento() As DocumentoInforme
        Get
            Return oDocumento
        End Get
        Set(ByVal value As DocumentoInforme)
            oDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' Finds the viewer's own status bar among its child controls by comparing exact runtime types
    ''' against a throwaway StatusBar instance. The getter returns False when no status bar is
    ''' found; the setter changes only the first match and does nothing when there is none.
    ''' </summary>
    Public Property DisplayStatusBar() As Boolean
        Get
            Dim c As Object

            Dim sb As New System.Windows.Forms.StatusBar

            For Each c In Report.Controls
                If c.GetType = sb.GetType() Then
                    Return CType(c, System.Windows.Forms.StatusBar).Visible
                End If
            Next

            sb.Dispose()
            sb = Nothing

            Return False
        End Get

        Set(ByVal Value As Boolean)
            Dim c As Object

            Dim sb As New System.Windows.Forms.StatusBar

            For Each c In Report.Controls
                If c.GetType = sb.GetType() Then
                    CType(c, System.Windows.Forms.StatusBar).Visible = Value
                    Exit For
                End If
            Next

            sb.Dispose()
            sb = Nothing
        End Set
    End Property

#Region " RecuperarTicket "

    ''' <summary>
    ''' Set True by either recovery key and by a confirmed, successful annulment. Nothing in the
    ''' form resets it, so the caller reads it after the dialog returns.
    ''' </summary>
    Private blnRecuperarTicket As Boolean

    Public ReadOnly Property RecuperarTicket() As Boolean
        Get
            Return blnRecuperarTicket
        End Get
    End Property

#End Region

#Region " HabilitarRecuperarTicket "

    Private blnHabilitarRecuperarTicket As Boolean = False

    Public Property HabilitarRecuperarTicket() As Boolean
        Get
            Return blnHabilitarRecuperarTicket
        End Get

        Set(ByVal Value As Boolean)
            blnHabilitarRecuperarTicket = Value
        End Set
    End Property

#End Region

#Region " SignoTicket (Positivo / Negativo) "

    ''' <summary>
    ''' Stays 0 until an action runs. It becomes 1 for positive recovery, modification and
    ''' reconstruction, and -1 only for negative recovery.
    ''' </summary>
    Private intSignoTicket As Int32

    Public ReadOnly Property SignoTicket() As Int32
        Get
            Return intSignoTicket
        End Get
    End Property

#End Region

    Private blnImpreso As Boolean = False

    ''' <summary>
    ''' The value handed to Rutinas.AnularVenta when the modify action is confirmed.
    ''' </summary>
    Private lPosicion As Long
    Public Property Posicion() As Long
        Get
            Return lPosicion
        End Get
        Set(ByVal Value As Long)
            lPosicion = Value
        End Set
    End Property

    ''' <summary>
    ''' Combined with the configuration flag in Load to decide whether the reconstruct button is
    ''' shown.
    ''' </summary>
    Private bReconstruir As Boolean = False
    Public Property PermitirReconstruir() As Boolean
        Get
            Return bReconstruir
        End Get
        Set(ByVal Value As Boolean)
            bReconstruir = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from RecuperarTicket so the caller can tell a reconstruction from a recovery,
    ''' even though both return OK with sign 1.
    ''' </summary>
    Private blnReconstruirTicket As Boolean
    Public ReadOnly Property ReconstruirTicket() As Boolean
        Get
            Return blnReconstruirTicket
        End Get
    End Property

#End Region

#Region " Miembros "

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        ProcesaTecla = True

        ' Every action checks its button's Visible flag before acting (the negative recovery also
        ' its Enabled flag), so hiding a button in Load also disables its shortcut key. A False result tells KeyDown the key was not
        ' consumed.
        Select Case Key
            Case Parametros.Navegacion.keyRecuperarTicket
                If pnbRecuperar.Visible Then
                    blnRecuperarTicket = True
                    intSignoTicket = 1
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ProcesaTecla = False
                End If

            Case Parametros.Navegacion.keyRecuperarTicketNegativo
                If pnbRecuperarNeg.Visible AndAlso pnbRecuperarNeg.Enabled Then
                    blnRecuperarTicket = True
                    intSignoTicket = -1
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ProcesaTecla = False
                End If

            ' This branch always returns True: if the button is hidden, the user answers No, or
            ' AnularVenta returns False, the key is consumed and the dialog stays open with no
            ' flags changed. Only a Yes followed by a successful annulment sets recovery with sign
            ' 1 and OK.
            Case Parametros.Navegacion.keyModificarTicket
                If pnbModificar.Visible Then
                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_AnularVenta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        If Rutinas.AnularVenta(Posicion) Then
                            blnRecuperarTicket = True
                            intSignoTicket = 1
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                End If

            Case Parametros.Navegacion.keyReconstruirTicket
                If pnbReconstruir.Visible Then
                    blnReconstruirTicket = True
                    intSignoTicket = 1
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ProcesaTecla = False
                End If

            ' Exit acts regardless of any button's state, so it also works after the Catch in Load
            ' has hidden the other buttons.
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Else
                ProcesaTecla = False

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Returns focus to the viewer whenever the form is reactivated.
    ''' </summary>
    Private Sub VisorInforme_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Report.Focus()
    End Sub


#Region " Load / Resize "

    Private Sub PreparaLayout()

        With Me
            ' Each label combines a translated caption with the text of its shortcut key; exit
            ' uses a fixed string instead.
            .pnbRecuperar.Text = Aplicacion.CadenaTraducida("Generico", "pnbRecuperarTicket", Parametros.Navegacion.strRecuperarTicketKey, False, True, False)
            .pnbRecuperarNeg.Text = Aplicacion.CadenaTraducida("Generico", "pnbRecuperarTicketNegativo", Parametros.Navegacion.strRecuperarTicketNegativoKey, False, True, False)
            .pnbSalir.Text = Parametros.Navegacion.strSalir
            .pnbModificar.Text = Aplicacion.CadenaTraducida("Generico", "pnbModificar", Parametros.Navegacion.strModificarTicketKey, False, True, False)
            .pnbReconstruir.Text = Aplicacion.CadenaTraducida("Generico", "pnbReconstruir", Parametros.Navegacion.strReconstruirTicketKey, False, True, False)
        End With
    End Sub

    Private Sub VisorInforme_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        Try
            PreparaLayout()

            ' Because ProcesaTecla checks Visible, hiding these two buttons also makes their keys
            ' return False.
            If Not HabilitarRecuperarTicket Then
                pnbRecuperar.Visible = False
                pnbRecuperarNeg.Visible = False
            End If


            Me.WindowState = FormWindowState.Maximized

            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False)

            'Oculta la barra de estado que trae el visor
            DisplayStatusBar = False

            ' oDocumento must be assigned before the form loads. Any exception here is caught
            ' below, which restores the cursor and hides the action buttons, so the form still opens.
            BarStaticItem1.Caption = oDocumento.ReportDocumentFileName

            ' Called directly so the layout uses the maximized size and the newly set bar caption
            ' before the report is bound.
            VisorInforme_Resize(Me, New System.EventArgs())

            Report.ReportSource = oDocumento.ReportDocument
            Report.Focus()


            'No es configurable recuperar tickets desde visor. Ocultamos boton de imprimir
            If Not Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor Then
                Report.ShowPrintButton = False
            End If

            'Posemos por los permisos del vendedor y manejamos el boton inverso, invertirSigno
            If Strings.InStr(Rutinas.PermisosVendedor(0), ";UtilidadesInvertirSigno;") > 0 Then
                If pnbRecuperarNeg.Enabled = True Then
                    pnbRecuperarNeg.Enabled = False
                End If
            End If

            ' Example: with recovery enabled and modification allowed in configuration, a seller
            ' holding the invert-sign permission gets Enabled False above, so Modificar is hidden
            ' as well.
            pnbModificar.Visible = (HabilitarRecuperarTicket AndAlso _
                                    pnbRecuperarNeg.Enabled AndAlso _
                                    Parametros.General.Configuracion.blnPermitirModificarVenta)

            pnbReconstruir.Visible = (PermitirReconstruir AndAlso Parametros.General.Configuracion.blnPermitirReconstruirImpresion)

            Me.Cursor = Cursors.Default

            ' Keeps the viewer above other application windows while it is open.
            Me.TopMost = True

        Catch ex As Exception
            pnbRecuperar.Visible = False
            pnbRecuperarNeg.Visible = False
            pnbModificar.Visible = False
            pnbReconstruir.Visible = False
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub VisorInforme_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The test uses the client width but sets the outer Width, so the client area can end up a
        ' border's width below 500.
        If Me.ClientSize.Width < 500 Then
            Me.Width = 500
        End If

        With Me
            .pnbRecuperar.Left = 2
            ' All action buttons share this top edge: 8 px plus the bar item height above the
            ' bottom. With client height 700, a 40 px button and a 20 px bar, Top is 632.
            .pnbRecuperar.Top = Me.ClientSize.Height - 8 - .pnbRecuperar.Height - BarStaticItem1.Height

            ' The buttons are chained left to right with 2 px gaps. Positions are computed whether
            ' or not a button is visible, so a hidden button leaves an empty slot.
            .pnbRecuperarNeg.Left = .pnbRecuperar.Left + .pnbRecuperar.Width + 2
            .pnbRecuperarNeg.Top = .pnbRecuperar.Top

            .pnbModificar.Left = .pnbRecuperarNeg.Left + .pnbRecuperarNeg.Width + 2
            .pnbModificar.Top = .pnbRecuperar.Top

            .pnbReconstruir.Left = .pnbModificar.Left + .pnbModificar.Width + 2
            .pnbReconstruir.Top = .pnbRecuperar.Top

            ' Exit is right-aligned 2 px from the client edge, independent of the other buttons.
            .pnbSalir.Left = Me.ClientSize.Width - 2 - .pnbSalir.Width
            .pnbSalir.Top = .pnbRecuperar.Top
        End With

        With Report
            .Top = 4
            .Left = 4
            ' The viewer spans from 4 px down to the button row; in the example above, Height is
            ' 628 and it ends at 632.
            .Height = pnbRecuperar.Top - 4
            .Width = Me.ClientSize.Width - 4
        End With
    End Sub

    Private Sub VisorInforme_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyData includes modifier flags, so a shortcut matches only with exactly the modifiers
        ' its constant holds.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub Report_DrillDownSubreport(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.DrillSubreportEventArgs)
        ' Marking the event handled stops the viewer's own drill-down into a subreport.
        e.Handled = True
    End Sub

    Private Sub Report_Navigate(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.NavigateEventArgs)
    End Sub

#End Region

#Region " Métodos Click Control "

    ''' <summary>
    ''' Clicks pass the same key constants, so buttons and shortcuts share one path with the same
    ''' Visible and Enabled checks; the returned Boolean is ignored here.
    ''' </summary>
    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub pnbRecuperar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbRecuperar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicket)
    End Sub

    Private Sub pnbRecuperarNeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbRecuperarNeg.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecuperarTicketNegativo)
    End Sub

    Private Sub pnbModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbModificar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyModificarTicket)
    End Sub

    Private Sub pnbReconstruir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbReconstruir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyReconstruirTicket)
    End Sub

#End Region

End Class
