' Main MDI window that starts the application from the command line, builds its menus in code, and
' shows or enables each option from the user's permissions and the licence state. The Load handler
' reads the arguments and INI settings, initialises the licence, then calls CrearMenus and
' ConfigurarMenus. Every menu option stores a task id in its Tag. OpcionesMenu collects the tagged
' options so ConfigurarMenus and the startup code can filter them by that id. Two timers keep the
' service options current and, in single-task mode, end the program.
Imports System.Data.SqlClient
Imports ZaldaNix.NET.ModGlobal

''' <summary>
''' Main form; closing it ends the application and saves settings.
''' </summary>
Public Class MDIServer

    ''' <summary>
    ''' One connection shared by every call of ConfigurarMenus; it is created once and reopened only
    ''' when it is not open.
    ''' </summary>
    Private MiConexion As SqlConnection

    Private Sub MDIServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Parámetros de la línea de órdenes: SQL=..,BD=..,USUARIO=..,PASSWORD=..,USUARIO_APLICACION=..,IDTAREA=..
        Aplicacion.Argumentos(Join(Environment.GetCommandLineArgs().Skip(1).ToArray(), ","))
        ObtenerZaldaNixIni()
        oIniIO = New IniFileIO(gsFicheroIni)
        Leer_Path_Aplicacion()
        ' The last opened company is looked up only when the server or the database is still empty
        ' after the arguments and the INI file.
        If Servidor = "" OrElse BaseDatos = "" Then ObtenerUltimaEmpresaAbierta()

        ' Licencia
        If LicenciaWeb() Then
            InicializarRegistroWS()
        Else
            InicializarRegistro()
        End If
        ' El número de registro deja oIniIO en Options.ini: vuelve al INI de la aplicación
        oIniIO = New IniFileIO(gsFicheroIni)

        ' The menus must exist before ConfigurarMenus runs, because it only visits items already
        ' in the strip.
        CrearMenus()
        ConfigurarMenus()
        Me.Text = "ZaldaNix - " & BaseDatos & " (" & Usuario_Aplicacion & ")"
        Timer1.Enabled = True

        ' Lanzado para una sola tarea de configuración de empresa
        If IdTareaConfiguracionEmpresa > 0 Then
            ' Only the first tagged option with a matching id that is both visible and enabled is
            ' clicked, so options hidden by permissions or disabled by the licence are never run
            ' this way.
            For Each it As ToolStripMenuItem In OpcionesMenu()
                ' Items tagged 0 can never match, because this block runs only for ids above 0.
                If CLng(Val(CStr(it.Tag))) = IdTareaConfiguracionEmpresa AndAlso it.Visible AndAlso it.Enabled Then
                    it.PerformClick()
                    Exit For
                End If
            Next
            ' The tracker starts even when no option matched the id.
            TmrTracker.Enabled = True
        End If
    End Sub

#Region " Menús "

    ''' <summary>
    ''' The task id goes in Tag: 0 leaves the option outside the permission and licence rules in
    ''' ConfigurarMenus, and an id above 0 puts it under them.
    ''' </summary>
    Private Function Opcion(ByVal Padre As ToolStripMenuItem, ByVal sTexto As String, ByVal IdTarea As Long, ByVal Accion As System.Action) As ToolStripMenuItem
        Dim it As New ToolStripMenuItem(sTexto)
        it.Tag = IdTarea
        AddHandler it.Click, Sub(s, ev) Accion()
        Padre.DropDownItems.Add(it)
        Return it
    End Function

    Private Function Menu(ByVal sTexto As String) As ToolStripMenuItem
        Dim it As New ToolStripMenuItem(sTexto)
        ' Each new top-level menu goes just before ToolStripMenuItem2, so successive calls keep
        ' their creation order ahead of that item.
        MnStrip.Items.Insert(MnStrip.Items.IndexOf(ToolStripMenuItem2), it)
        Return it
    End Function

    Private Sub CrearMenus()
        Dim m As ToolStripMenuItem

        Opcion(ToolStripMenuItem1, "&Salir", 0, Sub() Me.Close())

        m = Menu("&Seguridad")
        Opcion(m, "Usuarios y grupos", ID_SEGURIDAD, Sub() Abrir(New frmSeguretat))
        Opcion(m, "Sesiones abiertas", ID_SESIONESABIERTAS, Sub() Abrir(New frmUsuarios))
        Opcion(m, "Auditoría", ID_AUDITORIA, Sub() Abrir(New frmAuditoria))
        Opcion(m, "Control de presencia", ID_CONTROLPRESENCIA, Sub() Abrir(New frmControlPresencia))

        m = Menu("&Configurar empresa")
        Opcion(m, "General", ID_CONFIGURAR_EMPRESA_GENERAL, Sub() Abrir(New frmConfigurarEmpresaGeneral))
        Opcion(m, "Archivo", ID_CONFIGURAR_EMPRESA_ARCHIVO, Sub() Abrir(New frmConfigurarEmpresaArchivo))
        Opcion(m, "Almacén", ID_CONFIGURAR_EMPRESA_ALMACEN, Sub() Abrir(New frmConfigurarEmpresaAlmacen))
        Opcion(m, "Ventas", ID_CONFIGURAR_EMPRESA_VENTAS, Sub() Abrir(New frmConfigurarEmpresaVentas))
        Opcion(m, "Financiero", ID_CONFIGURAR_EMPRESA_FINANCIERO, Sub() Abrir(New frmConfigurarEmpresaFinanciero))
        Opcion(m, "CRM", ID_CONFIGURAR_EMPRESA_CRM, Sub() Abrir(New frmConfigurarEmpresaCRM))
        Opcion(m, "Fabricación", ID_CONFIGURAR_EMPRESA_FABRICACION, Sub() Abrir(New frmConfigurarEmpresaFabricacion))
        Opcion(m, "Internet", ID_CONFIGURAR_EMPRESA_GENERAL, Sub() Abrir(New frmConfigurarEmpresaInternet))
        Opcion(m, "Parámetros", ID_CONFIGURAR_EMPRESA_PARAMETROS, Sub() Abrir(New frmConfigurarEmpresaParametros With {.Seccion = IdSeccionConfiguracionEmpresa}))
        Opcion(m, "Informes", ID_CONFIGURAR_EMPRESA_INFORMES, Sub() Abrir(New frmConfigurarEmpresaInformes))

        m = Menu("&Bases de datos")
        For Each sAccion As String In New String() {"Nueva", "Adjuntar", "Separar", "Eliminar", "Copia", "Restaurar"}
            ' Each closure gets its own copy of the action, so every item passes its own mode to
            ' AbrirBD.
            Dim sModo As String = sAccion
            ' Only the label changes for "Copia"; the mode passed is still "Copia".
            Opcion(m, IIf(sModo = "Copia", "Copia de seguridad", sModo), ID_CONFIGURAR_EMPRESA_UTILES, Sub() AbrirBD(sModo))
        Next
        Opcion(m, "Adjuntar bases de ejemplo", ID_CONFIGURAR_EMPRESA_UTILES, Sub() AbrirDemos())
        Opcion(m, "Eliminar datos", ID_CONFIGURAR_EMPRESA_UTILES, Sub() Abrir(New frmEliminarDatos))

        m = Menu("&Agente")
        Opcion(m, "Configurar tareas programadas", ID_CONFIGURAR_EMPRESA_UTILES, Sub() Abrir(New frmConfigurarAgent))
        Opcion(m, "Administrar tareas", ID_CONFIGURAR_EMPRESA_UTILES, Sub() Abrir(New frmAdministrarAgent))
        ' These items come from the form itself, not from Opcion, so they are tagged here and
        ' moved into the Agente menu so the permission loop covers them.
        IniciarServicioToolStripMenuItem.Tag = ID_CONFIGURAR_EMPRESA_UTILES
        DetenerServicioToolStripMenuItem.Tag = ID_CONFIGURAR_EMPRESA_UTILES
        m.DropDownItems.Add(IniciarServicioToolStripMenuItem)
        m.DropDownItems.Add(DetenerServicioToolStripMenuItem)

        m = Menu("&Utilidades")
        Opcion(m, "Enviar correo", ID_CONFIGURAR_EMPRESA_UTILES, Sub() EnviarMail())

        m = Menu("&Licencias")
        Opcion(m, "Licencia", 0, Sub() Abrir(New frmLicencia))
        Opcion(m, "Registrar", 0, Sub() Abrir(New frmRegistrar))
        ActivarToolStripMenuItem.Tag = 0
        m.DropDownItems.Add(ActivarToolStripMenuItem)
        Opcion(m, "Guía de registro", 0, Sub() Abrir(New frmGuiaRegistro))

        ' Ayuda is appended at the end of the strip, after ToolStripMenuItem2, and is not inserted
        ' through Menu.
        m = New ToolStripMenuItem("A&yuda")
        MnStrip.Items.Add(m)
        Opcion(m, "Ayuda", 0, Sub() Aplicacion.Help())
        Opcion(m, "Acerca de", 0, Sub() Abrir(New frmAcercaDe))
    End Sub

    ''' <summary>
    ''' Scans one level only: the direct drop-down items of each top-level menu that have a Tag.
    ''' Deeper submenus and untagged items are left out.
    ''' </summary>
    Private Function OpcionesMenu() As List(Of ToolStripMenuItem)
        Dim lista As New List(Of ToolStripMenuItem)
        For Each m As ToolStripItem In MnStrip.Items
            If TypeOf m Is ToolStripMenuItem Then
                For Each it As ToolStripItem In CType(m, ToolStripMenuItem).DropDownItems
                    If TypeOf it Is ToolStripMenuItem AndAlso it.Tag IsNot Nothing Then lista.Add(it)
                Next
            End If
        Next
        Return lista
    End Function

    ' frmBD: los servidores se cargan antes de fijar la acción
    Private Sub AbrirBD(ByVal sModo As String)
        Dim frm As New frmBD
        frm.CargarServidores()
        frm.Accion = sModo
        Abrir(frm)
    End Sub

    ' frmAdjuntarDemos: las bases ya adjuntadas se leen antes de mostrarlo (como hace frmRegistrar)
    Private Sub AbrirDemos()
        Dim frm As New frmAdjuntarDemos
        frm.MisBases()
        Abrir(frm)
    End Sub

    Private Sub Abrir(ByVal frm As Form)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' Muestra las opciones que permite el usuario de la aplicación (tareas de PermisosUsuarios, cuando
    ''' el sistema de seguridad está activado) y habilita sólo las de licencia si ésta no es válida.
    ''' </summary>
    Public Sub ConfigurarMenus()
        Dim bSeguridad As Boolean = False
        Dim bLicenciaValida As Boolean

        ' An empty application user defaults to "Administrador" before permissions are loaded.
        Usuario_Aplicacion = IIf(Usuario_Aplicacion = "", "Administrador", Usuario_Aplicacion)
        UsuariAplicacio = New CUsuari
        UsuariAplicacio.CodiUsuari = Usuario_Aplicacion
        Try
            If MiConexion Is Nothing Then MiConexion = New SqlConnection(ObtenerConnectionStringConfiguracionEmpresa())
            If MiConexion.State <> ConnectionState.Open Then MiConexion.Open()
            UsuariAplicacio.MiConexion = MiConexion
            ' Permissions are read through the shared connection, so it has to be open before this
            ' call.
            UsuariAplicacio.ObtenirPermisos()
            ' Mismo criterio que frmSeguretat.ActivatSistemaSeguretat
            bSeguridad = Not (Mid(EjecutarScalar(MiConexion, "SELECT NombreTarea FROM Tareas WHERE Tarea='Z01'", ""), 15, 1) = "a")
        Catch ex As Exception
            ' If anything in the block fails, bSeguridad stays False, so every tagged option stays
            ' visible.
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Select Case tRegistro.Estat
            ' These three states count as a usable licence; every other state disables all tagged
            ' options.
            Case EstatSerialitzacio.RegistreOk, EstatSerialitzacio.VersioDemo, EstatSerialitzacio.SerialitzatNoActivat
                bLicenciaValida = True
            Case Else
                bLicenciaValida = False
        End Select

        For Each it As ToolStripMenuItem In OpcionesMenu()
            Dim lTarea As Long = CLng(it.Tag)
            If lTarea > 0 Then
                ' An option is visible when security is off, or when the user's permissions
                ' include its task id given as text.
                it.Visible = (Not bSeguridad) OrElse UsuariAplicacio.EsTascaPermesa(CStr(lTarea))
                it.Enabled = bLicenciaValida
            End If
        Next
        ' Activar is enabled only when the state is not RegistreOk, Vge.lic exists next to the
        ' executable, and this is not a demo. For example, SerialitzatNoActivat with the file
        ' present and no demo enables it.
        ActivarToolStripMenuItem.Enabled = Not (tRegistro.Estat = EstatSerialitzacio.RegistreOk OrElse Not System.IO.File.Exists(Application.StartupPath & "\Vge.lic") OrElse tRegistro.VersioDemo)
        ' This runs after the licence loop, so the start and stop items end up enabled by the
        ' service state rather than by the licence.
        EstadoServicio()
    End Sub

    Public Function OpcionMenu(ByVal sTexto As String) As ToolStripMenuItem
        For Each it As ToolStripMenuItem In OpcionesMenu()
            ' The match is exact and includes the ampersand, e.g. "Usuarios y grupos" but "&Salir"
            ' rather than "Salir". Nothing is returned when no tagged option matches.
            If it.Text = sTexto Then Return it
        Next
        Return Nothing
    End Function

#End Region

#Region " Servicio y temporizadores "

    Private Sub EstadoServicio()
        ' Start and stop are kept mutually exclusive: only one of them is enabled at any time.
        Dim bIniciado As Boolean = ServicioActivado()
        IniciarServicioToolStripMenuItem.Enabled = Not bIniciado
        DetenerServicioToolStripMenuItem.Enabled = bIniciado
    End Sub

    Private Sub IniciarServicioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IniciarServicioToolStripMenuItem.Click
        Try
            IniciarServicio()
        Catch ex As Exception
            MsgBox("Error iniciando el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
        End Try
        ' The menu state is refreshed whether or not the call threw an exception.
        EstadoServicio()
    End Sub

    Private Sub DetenerServicioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetenerServicioToolStripMenuItem.Click
        Try
            DetenerServicio()
        Catch ex As Exception
            MsgBox("Error deteniendo el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
        End Try
        EstadoServicio()
    End Sub

    Private Sub ActivarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivarToolStripMenuItem.Click
        Abrir(New frmActivar)
    End Sub

    ' Estado del servicio de tareas programadas en el menú
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Polling the service keeps the menu right when the service is started or stopped outside
        ' this window.
        EstadoServicio()
    End Sub

    ' Lanzado para una tarea de configuración: termina cuando se ha cerrado su ventana
    Private Sub TmrTracker_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrTracker.Tick
        ' Runs on every tick once single-task mode has started the tracker in Load.
        SalirForzadoConfiguracionEmpresa()
    End Sub

#End Region

End Class
