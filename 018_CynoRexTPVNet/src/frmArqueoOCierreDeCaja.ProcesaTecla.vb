' Handles layout, keyboard dispatch and account-concept lookups for the cash count / till closing
' form, which has two overlapping panels: a declaration grid and a withdrawal grid.
' PosicionaControles sizes the button column from the form width and fits each grid beside it.
' ProcesaTecla moves through the grid of the visible panel. On F12 it commits the active grid's
' edit, then runs a fixed sequence: validate, save, create the next start of day, print, save the
' control tape and close with OK. The branch taken depends on ModoDeclaracionFondos,
' enmPanelActivo and configuration flags. F6, F3 and Escape switch panel, open the coin count and
' cancel.
Option Explicit On 

Imports TelviZa.Win.Helpers.Grid
Imports TelviZa.DAL.DbmSql
Imports TelviZa.DAL.DbmSqlCe
Imports TelviZa.DAL
Imports TelviZa.Win.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Definiciones"

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' When True, F12 takes the X-declaration path (GuardaDeclaracionDeFondosX, print only) instead
    ''' of closing the till. The value is stored in blnModoDeclaracionFondos.
    ''' </summary>
    Public Property ModoDeclaracionFondos() As Boolean
        Get
            Return blnModoDeclaracionFondos
        End Get
        Set(ByVal Value As Boolean)
            blnModoDeclaracionFondos = Value
        End Set
    End Property

#End Region

#Region "Procedimientos Privados"

    ''' <summary>
    ''' Every button gets the same width: one seventh of the form width when the first row of
    ''' Aplicacion.dttCaja has Pda set, otherwise one tenth. For a 1024 px form, Int gives 146 or
    ''' 102.
    ''' </summary>
    Private Sub PosicionaControles()
        'Botones
        If CBool(Aplicacion.dttCaja.Rows(0)("Pda")) Then
            BtAnteriorD.Width = Int(Me.Width / 7)
        Else
            BtAnteriorD.Width = Int(Me.Width / 10)
        End If
        btAnteriorS.Width = BtAnteriorD.Width
        BtSiguienteD.Width = BtAnteriorD.Width
        btSiguienteS.Width = BtAnteriorD.Width
        BtMonedas.Width = BtAnteriorD.Width
        BtCancelarD.Width = BtAnteriorD.Width
        btCancelarS.Width = BtAnteriorD.Width
        BtAceptarD.Width = BtAnteriorD.Width
        btAceptarS.Width = BtAnteriorD.Width
        btDeclaracion.Width = BtAnteriorD.Width
        ' All buttons share one Left, so they form a single column 20 px from the right edge. With
        ' a 1024 px form and 146 px buttons, Left is 858.
        BtAnteriorD.Left = Me.Width - BtAnteriorD.Width - 20
        btAnteriorS.Left = BtAnteriorD.Left
        BtSiguienteD.Left = BtAnteriorD.Left
        btSiguienteS.Left = BtAnteriorD.Left
        BtMonedas.Left = BtAnteriorD.Left
        BtCancelarD.Left = BtAnteriorD.Left
        btCancelarS.Left = BtAnteriorD.Left
        BtAceptarD.Left = BtAnteriorD.Left
        btAceptarS.Left = BtAnteriorD.Left
        btDeclaracion.Left = BtAnteriorD.Left
        'Paneles
        pnlDeclaracionDeFondos.Top = 0
        pnlDeclaracionDeFondos.Left = 0
        pnlSalidaDeFondos.Top = 0
        pnlSalidaDeFondos.Left = 0
        ' Both panels fill the client area less 8 px of width and sit at the same origin. Which
        ' one the user sees depends only on their Visible state, set elsewhere.
        pnlDeclaracionDeFondos.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        pnlSalidaDeFondos.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        'Panel Recuento
        With GridDeclaracion
            .Top = 30
            .Left = 10
            ' The grid stops short of the button column: panel width minus button width minus 30
            ' px of margin.
            .Width = pnlDeclaracionDeFondos.Width - BtAceptarD.Width - 30
            .Height = pnlDeclaracionDeFondos.Height - .Top - 20
        End With
        'Panel Salida
        With GridSalida
            .Top = 30
            .Left = 10
            .Width = pnlSalidaDeFondos.Width - btAceptarS.Width - 30
            .Height = pnlSalidaDeFondos.Height - .Top - 20
        End With
        ' Only the direct children of the form's top-level controls are scanned, matched by the
        ' full type-name string and the parent panel's name. Aceptar sits two button heights plus
        ' 3 px above the grid's bottom edge, and Cancelar ends level with it. Example: grid top
        ' 30, height 500, button height 60 gives Aceptar at 407 and Cancelar at 470.
        For Each ctrTemp As Windows.Forms.Control In Me.Controls
            For Each ctrTemp2 As Windows.Forms.Control In ctrTemp.Controls
                If ctrTemp2.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" And ctrTemp.Name = "pnlDeclaracionDeFondos" Then
                    If ctrTemp2.Name = "BtAceptarD" Then
                        ctrTemp2.Top = GridDeclaracion.Top + GridDeclaracion.Height - ctrTemp2.Height * 2 - 3
                    End If
                    If ctrTemp2.Name = "BtCancelarD" Then
                        ctrTemp2.Top = GridDeclaracion.Top + GridDeclaracion.Height - ctrTemp2.Height
                    End If
                End If
                If ctrTemp2.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" And ctrTemp.Name = "pnlSalidaDeFondos" Then
                    If ctrTemp2.Name = "btAceptarS" Then
                        ctrTemp2.Top = GridSalida.Top + GridSalida.Height - ctrTemp2.Height * 2 - 3
                    End If
                    If ctrTemp2.Name = "btCancelarS" Then
                        ctrTemp2.Top = GridSalida.Top + GridSalida.Height - ctrTemp2.Height
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True for every listed key, even when validation stops the action, and False only
    ''' through Case Else. The caller can use this to pass unlisted keys on.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal [Key] As Keys) As Boolean
        Dim blnReturnValue As Boolean = True
        Select Case [Key]
            ' Navigation keys pick the grid by pnlDeclaracionDeFondos.Visible. After each move,
            ' ShowAndSelectEditor reopens the editor on the newly focused row.
            Case Keys.Down
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MoveNext()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MoveNext()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            Case Keys.Up
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MovePrev()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MovePrev()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            Case Keys.PageDown
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MoveNextPage()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MoveNextPage()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            Case Keys.Home
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MoveFirst()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MoveFirst()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            Case Keys.End
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MoveLast()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MoveLast()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            Case Keys.PageUp
                If pnlDeclaracionDeFondos.Visible Then
                    GridViewDeclaracion.MovePrevPage()
                    ShowAndSelectEditor(GridViewDeclaracion)
                Else
                    GridViewSalida.MovePrevPage()
                    ShowAndSelectEditor(GridViewSalida)
                End If
            ' Closing the editor and posting the row first makes sure a value still being typed is
            ' in the data before the Accion/Guarda routines read it. Here the grid is chosen by
            ' enmPanelActivo, not by panel visibility.
            Case Keys.F12
                If enmPanelActivo = enmPanel.Declaracion Then
                    GridViewDeclaracion.CloseEditor()
                    GridViewDeclaracion.UpdateCurrentRow()
                Else
                    GridViewSalida.CloseEditor()
                    GridViewSalida.UpdateCurrentRow()
                End If
                ' There are three outcomes: closing from the declaration panel, closing from the
                ' withdrawal panel, or, in ModoDeclaracionFondos, an X declaration.
                If Not Me.ModoDeclaracionFondos Then
                    If enmPanelActivo = enmPanel.Declaracion Then
                        ' With blnSaldoCajaVivo, the closing finishes directly from the
                        ' declaration panel. There is no withdrawal step, and
                        ' CreaInicioDiaSaldoVivo replaces CreaInicioDia.
                        If Parametros.ArqueoDeCaja.Configuracion.blnSaldoCajaVivo Then
                            If BtAceptarD.Enabled Then

                                ' Disabling the button before the work keeps a second F12 from
                                ' running the closing again, for example one pumped by
                                ' Application.DoEvents below. It is re-enabled only when
                                ' validation fails, so the user can correct and retry.
                                BtAceptarD.Enabled = False
                                If Not AccionDeclaracionDeFondos() Then BtAceptarD.Enabled = True : Return blnReturnValue

                                If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Grabacion Z(saldo caja vivo)")
                                ' Saving and creating the start of day come before printing. Print
                                ' errors are only logged, so a printer failure still lets the
                                ' control tape save and the form close with OK.
                                GuardaDeclaracionDeFondos()
                                CreaInicioDiaSaldoVivo()
                                Try
                                    If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Inicio Impresion Z (saldo caja vivo)")
                                    ImprimirDeclaracion()
                                    Application.DoEvents()
                                    ImprimirSalidaFondos()
                                Catch ex As Exception
                                    If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo Z" & ex.Message)
                                End Try
                                ' The control tape is saved with intZ after printing has been
                                ' attempted, whether or not it succeeded.
                                Rutinas.GuardaCintaDeControl(intZ)
                                ImprimirInicioDia()
                                If Parametros.Impresion.ArqueoDeCaja.blnImprimirDiarioCaja Then ImprimirDiarioCaja()
                                Aplicacion.CargaVendedoresEnTablaAplicacion()
                                Me.DialogResult = DialogResult.OK
                            End If
                        Else
                            ' Without saldo caja vivo, the user must confirm a translated prompt.
                            ' Answering No closes the form with Cancel and saves nothing.
                            If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_HacerDeclaracionDeFondos", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                                If Not AccionDeclaracionDeFondos() Then Return blnReturnValue
                                ' In unattended mode the withdrawal grid is loaded and validated
                                ' without being shown. Declaration and withdrawal are then saved
                                ' together.
                                If Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosDesasistida Then
                                    CargaGridSalida()
                                    If Not AccionSalidaDeFondos() Then Return blnReturnValue
                                    GuardaDeclaracionDeFondos()
                                    GuardaSalidaDeFondos()
                                    CreaInicioDia()
                                    Try
                                        ImprimirDeclaracion()
                                        Application.DoEvents()
                                        ImprimirSalidaFondos()
                                    Catch ex As Exception
                                        If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo Z" & ex.Message)
                                    End Try
                                    Rutinas.GuardaCintaDeControl(intZ)
                                    ImprimirInicioDia()
                                    If Parametros.Impresion.ArqueoDeCaja.blnImprimirDiarioCaja Then ImprimirDiarioCaja()
                                    Aplicacion.CargaVendedoresEnTablaAplicacion()
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                Else
                                    ' Otherwise the form switches to the withdrawal panel,
                                    ' focusing the Importe cell of the row for the usual payment
                                    ' method. The next F12 then reaches the withdrawal branch
                                    ' below.
                                    enmPanelActivo = enmPanel.Salida
                                    PreparaLayoutSalida()
                                    CargaGridSalida()
                                    GridViewSalida.FocusedColumn = GridViewSalida.Columns("Importe")
                                    ' LocateByValue searches from row 0 for the first row whose
                                    ' FormaDePago equals strFormaDePagoHabitual.
                                    GridViewSalida.FocusedRowHandle = GridViewSalida.LocateByValue(0, GridViewSalida.Columns("FormaDePago"), Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual)
                                    ShowAndSelectEditor(GridViewSalida)
                                    GridSalida.Focus()
                                End If
                            Else
                                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            End If
                        End If
                    Else
                        ' F12 from the withdrawal panel uses the same re-entry guard. It saves
                        ' both the declaration and the withdrawal, then follows the same print and
                        ' control-tape order as the unattended path.
                        If btAceptarS.Enabled Then
                            btAceptarS.Enabled = False
                            If Not AccionSalidaDeFondos() Then btAceptarS.Enabled = True : Return blnReturnValue
                            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Grabacion Z")
                            GuardaDeclaracionDeFondos()
                            GuardaSalidaDeFondos()
                            CreaInicioDia()
                            Try
                                If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Inicio Impresion Z")
                                ImprimirDeclaracion()
                                Application.DoEvents()
                                ImprimirSalidaFondos()
                            Catch ex As Exception
                                If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo Z" & ex.Message)
                            End Try
                            Rutinas.GuardaCintaDeControl(intZ)
                            ImprimirInicioDia()
                            If Parametros.Impresion.ArqueoDeCaja.blnImprimirDiarioCaja Then ImprimirDiarioCaja()
                            Aplicacion.CargaVendedoresEnTablaAplicacion()
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End If
                Else
                    ' The X path saves through GuardaDeclaracionDeFondosX and prints only the
                    ' declaration. It creates no start of day and saves no control tape. Print
                    ' errors are shown to the user rather than logged.
                    If BtAceptarD.Enabled Then
                        BtAceptarD.Enabled = False
                        ' These message boxes appear only when blnMostrarMensajesError is set, and
                        ' mark each stage of the X declaration.
                        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Creacion de la declaracion X")
                        If Not AccionDeclaracionDeFondos() Then BtAceptarD.Enabled = True : Return blnReturnValue
                        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Guardar declaracion X")
                        GuardaDeclaracionDeFondosX()
                        Try
                            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" ImprimirDeclaracion X")
                            ImprimirDeclaracion()
                        Catch ex As Exception
                            MsgBox("Error imprimiendo: " & ex.Message)
                        End Try
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            ' F6 returns to the declaration panel at its first row and reopens the editor there.
            Case Keys.F6
                enmPanelActivo = enmPanel.Declaracion
                PreparaLayoutDeclaracion()
                GridViewDeclaracion.MoveFirst()
                GridDeclaracion.Focus()
                ShowAndSelectEditor(GridViewDeclaracion)
            Case Keys.F3
                ' F3 works only while BtMonedas is enabled. It reads the non-hidden
                ' DesgloseMonetario rows for the focused payment method, ordered by Base, with
                ' single quotes doubled for the SQL literal. If there are none, nothing happens.
                If BtMonedas.Enabled Then
                    Const NOMBRETABLA As String = "DesgloseMonetario"
                    Dim strCondicion As String = "FormaDePago='" & Replace(GridViewDeclaracion.GetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "FormaDePago") & "", "'", "''") & "' AND Ocultar=0"
                    Dim tblDesgloseMonetario As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM " & NOMBRETABLA & " WHERE " & strCondicion & " ORDER BY Base", False, True)
                    If tblDesgloseMonetario.Rows.Count > 0 Then ' Buscamos las monedas para esa forma de pago
                        Try
                            Dim frm As New frmRecuentoMonetario
                            frm.FormaDePago = GridViewDeclaracion.GetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "FormaDePago")
                            ' The shared dttDesglose is passed in and replaced only on OK, so
                            ' cancelling the count dialog keeps the previous breakdown.
                            frm.Desglose = dttDesglose
                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                dttDesglose = frm.Desglose
                                ' Declaracion is the counted total times the row's
                                ' FactorCambioDeDivisa. A total of 100 with a factor of 1.2 stores
                                ' 120.
                                GridViewDeclaracion.SetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "Declaracion", frm.Total * GridViewDeclaracion.GetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "FactorCambioDeDivisa"))
                            End If
                        Catch ex As Exception
                            ' Any error opening or running the count dialog is shown to the user
                            ' and leaves the row's Declaracion unchanged.
                            MsgBox(ex.Message)
                        End Try
                    End If
                End If
            Case Keys.Escape
                ' Before cancelling, an audit entry is written. It uses the translated action name
                ' in upper case with '&' removed, and identifies the till as "T" + shop number +
                ' "C" + till number.
                Rutinas.GrabarAuditoria(Replace(Aplicacion.CadenaTraducidaT("Accion", "CajaArqueoOCierreDeCaja", False).ToUpper, "&", ""), "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, "CANCEL", "B")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                If pnlDeclaracionDeFondos.Visible Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            Case Else
                blnReturnValue = False
        End Select
        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Looks up the concept id by its description, with quotes doubled. A matching row whose
    ''' IdConcepto is NULL yields 'SF'.
    ''' </summary>
    Private Function ObtenerIdConceptoCuenta(ByVal strConcepto As String) As String

        Return VGSQL.ExecuteSQLScalar("SELECT CASE WHEN IdConcepto IS NULL THEN 'SF' ELSE IdConcepto END FROM ConceptosCuentas WHERE Descripcion='" & Replace(strConcepto, "'", "''") & "'", True)

    End Function

    Private Function DescripcionConceptoCuenta(ByVal IdConcepto As String) As String

        ' Reverse lookup by IdConcepto. A matching row with a NULL Descripcion yields an empty
        ' string.
        Return VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='" & Replace(IdConcepto, "'", "''") & "'", True)

    End Function

#End Region

End Class
