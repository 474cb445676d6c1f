''' <summary>
''' Shows and saves the store's automatic synchronization settings and can request an immediate
''' sync, optionally forced from a chosen date. The three sync flags come from the first row of the
''' store table and are shown in check boxes. On Load, PreparaLayout runs before CargarDatos, so
''' captions, enabled states and the date editor are set before the stored values are loaded.
''' Aceptar and Sincronizar both call GuardarDatos, which writes the database before the in-memory
''' row. Only Sincronizar closes the dialog with OK, and it sets ForzarFecha first.
''' </summary>
Public Class frmSincronizar
    ''' <summary>
    ''' Backing field for ForzarFecha; BtSincronizar_Click clears it on every click and fills it
    ''' only when forced sync is checked.
    ''' </summary>
    Dim sForzarFecha As String

    ''' <summary>
    ''' Fecha a sincronizar
    ''' </summary>
    ''' <remarks>
    ''' Sólo tendrá valores si el usuario activa la opcion ckForzarSinc=True.
    ''' </remarks>
    Public Property ForzarFecha() As String
        Get
            Return sForzarFecha
        End Get
        Set(ByVal value As String)
            sForzarFecha = value
        End Set
    End Property

    Private Sub CargarDatos()
        ' Each column value from row 0 of dttTienda is implicitly converted to Boolean, so the
        ' table must hold at least one row.
        ckIniciar.Checked = Aplicacion.dttTienda.Rows(0)("SincronizarIniciarPOS")
        ckVenta.Checked = Aplicacion.dttTienda.Rows(0)("SincronizarDespuesVenta")
        ckInact.Checked = Aplicacion.dttTienda.Rows(0)("SincronizarPorInactividad")
        ' ckBicho is never saved by GuardarDatos; it only reflects whether today's log, named with
        ' the date as yyyyMMdd under the update path's Logs folder, already exists.
        ckBicho.Checked = IO.File.Exists(ComprobarVersiones.RutaVgeUpdate & "Logs\VGECC_" & Format(Now.Date, "yyyyMMdd") & ".log")
    End Sub

    Private Sub GuardarDatos()
        Dim strConsulta As String
        Try
            ' The database is written first. If ExecuteSQL throws, the in-memory row keeps its old
            ' values and the error is shown to the user.
            strConsulta = "UPDATE Tiendas SET SincronizarIniciarPOS={0},SincronizarDespuesVenta={1},SincronizarPorInactividad={2} " & _
                          "WHERE NumeroDeTienda={3}"
            ' Each check box becomes 1 or 0 in the SQL text; for example, Iniciar on, Venta off
            ' and Inact on gives
            ' SincronizarIniciarPOS=1,SincronizarDespuesVenta=0,SincronizarPorInactividad=1.
            strConsulta = String.Format(strConsulta, IIf(ckIniciar.Checked, 1, 0), IIf(ckVenta.Checked, 1, 0), IIf(ckInact.Checked, 1, 0), _
                                     Aplicacion.intNumeroDeTienda)
            VGSQL.ExecuteSQL(strConsulta, False, True)

            ' Reached only after the UPDATE succeeds, so memory and database stay in step; the row
            ' gets Booleans, matching what CargarDatos reads back.
            Aplicacion.dttTienda.Rows(0)("SincronizarIniciarPOS") = ckIniciar.Checked
            Aplicacion.dttTienda.Rows(0)("SincronizarDespuesVenta") = ckVenta.Checked
            Aplicacion.dttTienda.Rows(0)("SincronizarPorInactividad") = ckInact.Checked
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PreparaLayout()
        ' The ampersand is stripped because WinForms would treat it as a mnemonic marker in the
        ' window title.
        Me.Text = Replace(Aplicacion.CadenaTraducida("Accion", "UtilidadesComunicaciones", False), "&", "")

        BtSincronizar.Text = Aplicacion.CadenaTraducida("Generico", "SincronizarAhora", False)
        BtSalir.Text = Parametros.Navegacion.strSalir
        btAceptar.Text = Parametros.Navegacion.strAceptar
        lkVerLog.Text = Aplicacion.CadenaTraducida("Generico", "VerLogComunicaciones", False)
        ckForzarSinc.Text = Aplicacion.CadenaTraducida("Generico", "ForzarSincronizacion", False)
        btVgeCOM.Text = Aplicacion.CadenaTraducida("Generico", "LanzarVgeCOM", False)

        lbSincronizar.Text = Aplicacion.CadenaTraducida("Generico", "Sincronizar", False)
        ckIniciar.Text = Aplicacion.CadenaTraducida("Sincronizar", "AlIniciar", False)
        lbIniciar.Text = Aplicacion.CadenaTraducida("Sincronizar", "AlIniciarInf", False)
        ckBicho.Text = Aplicacion.CadenaTraducida("Sincronizar", "SegundoPlano", False)
        lbBicho.Text = Aplicacion.CadenaTraducida("Sincronizar", "SegundoPlanoInf", False)
        ckVenta.Text = Aplicacion.CadenaTraducida("Sincronizar", "Venta", False)
        lbVenta.Text = Aplicacion.CadenaTraducida("Sincronizar", "VentaInf", False)
        ckInact.Text = Aplicacion.CadenaTraducida("Sincronizar", "Inactividad", False)
        ' The inactivity time is divided by 60 as a Decimal before filling the {0} placeholder, so
        ' 90 shows as 1.5.
        lbInact.Text = String.Format(Aplicacion.CadenaTraducida("Sincronizar", "InactividadInf", False), Parametros.PantallaPrincipal.Sincronizar.iTiempoInactividad / 60D)
        lkOpciones.Text = Aplicacion.CadenaTraducida("Generico", "MasOpciones", False) & "..."

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtSincronizar.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.UtilidadesComunicaciones.png")
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            btAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            btVgeCOM.ImageButton = Aplicacion.resImagenes.GetResource("VgeCOM.png")
        End If

        dtFecha.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm:ss"
        dtFecha.Properties.Mask.EditMask = Aplicacion.sFormatoFecha & " HH:mm:ss"
        dtFecha.EditValue = Now

        ' Mid with InStrRev keeps StartupPath up to its last backslash, so C:\App\Bin becomes
        ' C:\App\; VGE.exe is looked for there, and the button is hidden for SydeRel, or for cloud
        ' mode when that file is absent.
        If Aplicacion.blnSydeRel OrElse (Aplicacion.blnCloud AndAlso Not IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe")) Then
            btVgeCOM.Visible = False
        End If

        ' Syncing is possible only when web services are on and the store's Sincronizar flag is
        ' true; the other controls copy this state, except ckVenta, which depends on
        ' OnlineDiarioCaja instead.
        BtSincronizar.Enabled = If(Not Aplicacion.blnUtilizarWS OrElse Not CBool(Aplicacion.dttTienda.Rows(0)("Sincronizar")), False, True)
        lkVerLog.Enabled = BtSincronizar.Enabled
        dtFecha.Enabled = BtSincronizar.Enabled
        ckForzarSinc.Enabled = BtSincronizar.Enabled
        ckIniciar.Enabled = BtSincronizar.Enabled
        ckVenta.Enabled = If(Not Aplicacion.blnUtilizarWS OrElse Not CBool(Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja")), False, True)
        ckInact.Enabled = BtSincronizar.Enabled

        ' Overrides the earlier dtFecha setting: the date editor is usable only while forced sync
        ' is checked, using the check box's designer state at load.
        dtFecha.Enabled = ckForzarSinc.Checked
    End Sub

    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        GuardarDatos()
        ' Aceptar saves the settings but returns Cancel, the same result as Salir, so no sync is
        ' requested.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtSincronizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSincronizar.Click
        ' The audit record is written before the settings are saved.
        Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Sincronizar", False).ToUpper(), "Force sincronitation", "TPVNET", "Sesión")
        GuardarDatos()

        ' Cleared first so that a date from an earlier click cannot carry over.
        Me.ForzarFecha = ""
        If ckForzarSinc.Checked Then
            Try
                ' If the editor text cannot be parsed, ForzarFecha is emptied and the editor is
                ' reset to now, so the CDate below parses the new text.
                Me.ForzarFecha = CDate(dtFecha.Text)
            Catch ex As Exception
                Me.ForzarFecha = ""
                dtFecha.Text = Now
            End Try

            ' A date no later than the store's FechaUltimaIncorporacion is rewritten in the fixed
            ' dd/MM/yyyy HH:mm:ss form; a later date keeps the current-culture string set above.
            If CDate(dtFecha.Text) <= CDate(VGSQL.ExecuteSQLScalar("SELECT FechaUltimaIncorporacion FROM Tiendas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda, True)) Then
                Me.ForzarFecha = Format(CDate(dtFecha.Text), "dd/MM/yyyy HH:mm:ss")
            End If
        End If

        ' The ": date" suffix is added only when ForzarFecha is not empty.
        ServicioComunicaciones.EscribeLog(Now & "   " & "Forzar sincronización" & IIf(Me.ForzarFecha <> "", ": " & Me.ForzarFecha, ""))

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lkVerLog_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkVerLog.LinkClicked
        ' Nothing happens, and no audit record is written, when today's log file does not exist.
        If IO.File.Exists(ComprobarVersiones.RutaVgeUpdate & "Logs\VGECC_" & Format(Now.Date, "yyyyMMdd") & ".log") Then
            Dim strComando As String = ""
            Dim strArchi As String = ComprobarVersiones.RutaVgeUpdate & "Logs\VGECC_" & Format(Now.Date, "yyyyMMdd") & ".log"
            strComando = "notepad.exe " & strArchi
            Helpers.DAL.Rutinas.GrabarAuditoria("VGECOM", "Acceso a Log", "TPVNET", "Sesión")
            TelviZa.Win.Helpers.Shell.Shell(strComando, AppWinStyle.NormalFocus)
        End If
    End Sub

    Private Sub btVgeCOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVgeCOM.Click
        Dim strComando As String = ""

        Dim strRuta As String = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\"))
        ' vgecom.exe is expected in the parent folder of StartupPath, trailing backslash included;
        ' the placeholders take the store number, the database name and the server name.
        strComando = strRuta & "vgecom.exe M:A,Tiendas:{0},A:p-i-c, BD:{1}, SQL:{2}"
        strComando = String.Format(strComando, Aplicacion.dttTienda.Rows(0)("NumeroDeTienda"), ConnectionParams.Database, ConnectionParams.Server)

        Helpers.DAL.Rutinas.GrabarAuditoria("VGECOM", "Acceso a backoffice", "TPVNET", "Sesión")
        ' The information message appears before the launch; a launch error is only displayed, and
        ' the dialog still closes with Cancel.
        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_LanzarVgeCOM", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
        Try
            If strComando <> "" Then
                TelviZa.Win.Helpers.Shell.Shell(strComando, AppWinStyle.NormalFocus)
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmSincronizar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PreparaLayout()
        CargarDatos()
    End Sub

    Private Sub ckForzarSinc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckForzarSinc.CheckedChanged
        ' Checking the box enables the editor and resets it to now in the application's date
        ' format; unchecking only disables it and keeps the value.
        dtFecha.Enabled = ckForzarSinc.Checked
        If ckForzarSinc.Checked Then
            dtFecha.Text = Format(Now, Aplicacion.sFormatoFecha & " HH:mm:ss")
        End If
    End Sub

    Private Sub lkOpciones_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkOpciones.LinkClicked
        ' Each click toggles both controls separately, starting from their current visibility.
        dtFecha.Visible = Not dtFecha.Visible
        ckForzarSinc.Visible = Not ckForzarSinc.Visible
    End Sub
End Class
