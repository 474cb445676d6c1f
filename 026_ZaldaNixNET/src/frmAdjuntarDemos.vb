' Lets the user attach up to three demo SQL Server databases whose files sit in the Data folder
' under the application's startup path. MisBases finds a running local SQL Server instance among
' the Windows services, falling back to the ini file and then the bare machine name. It then
' settles the login, connects through SMO and stores in Bases a comma-separated list of the demo
' databases that already exist. CargarChecks disables and clears the check box for each database
' found, and BtAceptar_Click attaches each checked file through AdjuntarBase while showing
' progress and result icons. Servidor, Usuario and Pwd are reused for the attach, so they must be
' set, by MisBases or by the caller, before accepting.
Imports System.ServiceProcess
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Public Class frmAdjuntarDemos
    ''' <summary>
    ''' Backing fields for the four public properties; sMisBases holds the comma-separated names of
    ''' demo databases already on the server.
    ''' </summary>
    Private sMisBases, sServidorSQL, sUsuarioSQL, sPasswordSQL As String

    Public Property Bases() As String
        Get
            Bases = sMisBases
        End Get
        Set(ByVal value As String)
            sMisBases = value
        End Set
    End Property

    Public Property Servidor() As String
        Get
            Servidor = sServidorSQL
        End Get
        Set(ByVal value As String)
            sServidorSQL = value
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Usuario = sUsuarioSQL
        End Get
        Set(ByVal value As String)
            sUsuarioSQL = value
        End Set
    End Property

    Public Property Pwd() As String
        Get
            Pwd = sPasswordSQL
        End Get
        Set(ByVal value As String)
            sPasswordSQL = value
        End Set
    End Property

    ''' <summary>
    ''' Fills Servidor, Usuario, Pwd and Bases in that order; each step depends on the server name
    ''' chosen before it.
    ''' </summary>
    Sub MisBases()
        ' Sobrecargamos las bases
        Dim db As Database
        Dim i As Integer
        Dim instanciaSMO As Server

        Dim sDatabases As String
        sDatabases = ""
        ' Runs before oIniIO is built from gsFicheroIni, which the server fallback below reads.
        ObtenerZaldaNixIni()
        oIniIO = New IniFileIO(gsFicheroIni)

        ' Averiguar nombre del servidor de SQL
        Dim oScT As ServiceController = Nothing
        ' Obtener la relación de servicios del servidor
        Dim oScTTotal() As ServiceController = ObtenerServicios()

        ' Buscamos la instancia estándar de SQL
        For i = 0 To oScTTotal.Length - 1
            ' The search runs in order: default instance, then the TELVIZA named instance, then
            ' any other named instance. Each pass stops at its first matching service even when
            ' that service is stopped, so a stopped match leaves Servidor unchanged and the next
            ' pass runs.
            If oScTTotal(i).ServiceName.ToUpper = "MSSQLSERVER" Then
                ' Comprobamos que, tanto la instancia SQL Server
                ' como SQL Browser están arrancadas                
                If oScTTotal(i).Status = ServiceProcess.ServiceControllerStatus.Running Then
                    ' The default instance is addressed by the machine name alone, without an
                    ' instance suffix.
                    Servidor = NombrePC(False)
                    oScT = oScTTotal(i)
                End If
                Exit For
            End If
        Next

        ' buscamos la instancia TelviZa de sql express
        If oScT Is Nothing Then
            For i = 0 To oScTTotal.Length - 1
                If oScTTotal(i).ServiceName.ToUpper = "MSSQL$TELVIZA" Then
                    ' Comprobamos que, tanto la instancia SQL Server                    
                    ' como SQL Browser están arrancadas
                    If oScTTotal(i).Status = ServiceProcess.ServiceControllerStatus.Running Then
                        Servidor = NombrePC(False) & "\TELVIZA"
                        oScT = oScTTotal(i)
                    End If
                    Exit For
                End If
            Next
        End If

        ' buscamos cualquier otra instancia
        If oScT Is Nothing Then
            For i = 0 To oScTTotal.Length - 1
                If InStr(oScTTotal(i).ServiceName.ToUpper, "MSSQL$") > 0 Then
                    ' Comprobamos que, tanto la instancia SQL Server
                    ' como SQL Browser están arrancadas                 
                    If oScTTotal(i).Status = ServiceProcess.ServiceControllerStatus.Running Then
                        ' The instance name is the upper-cased text after "MSSQL$", e.g. service
                        ' MSSQL$SQLEXPRESS gives InStr = 1, Mid from position 7, so Servidor
                        ' becomes the machine name plus "\SQLEXPRESS".
                        Servidor = NombrePC(False) & "\" & Mid(oScTTotal(i).ServiceName.ToUpper, InStr(oScTTotal(i).ServiceName.ToUpper, "MSSQL$") + 6)
                    End If
                    Exit For
                End If
            Next
        End If

        ' The service controllers are only needed for their names and status, so all are released
        ' once the search is done.
        For i = 0 To oScTTotal.Length - 1
            oScTTotal(i).Dispose()
        Next

        ' If no running instance was found, the ini entry Seguridad/Servidor is tried, and the
        ' machine name is the last resort.
        If Servidor = "" Then
            'Probamos con el ini
            Servidor = oIniIO.GetString("Seguridad", "Servidor", "")
        End If

        If Servidor.Length = 0 Then
            Servidor = NombrePC(False)
        End If

        Dim sBDTecnicos As String
        sBDTecnicos = Servidor

        ' Usuario and Pwd go to ObtenerDatosSeguridad with the server name, and the check below
        ' reads their values afterwards.
        ObtenerDatosSeguridad(sBDTecnicos, Usuario, Pwd)

        ' When no user is known, a fixed login is used, and a fixed password only if the password
        ' is also empty.
        If Usuario = "" Then
            Usuario = "vg"
            If Pwd = "" Then
                Pwd = "PASSWORD_PLACEHOLDER"
            End If
        End If

        Try
            instanciaSMO = New Server
            instanciaSMO.ConnectionContext.ServerInstance = Servidor
            instanciaSMO.ConnectionContext.LoginSecure = False
            instanciaSMO.ConnectionContext.Login = Usuario
            instanciaSMO.ConnectionContext.Password = Pwd
            ' Connect throws if the server or login is rejected; the handler shows the message and
            ' Bases ends up empty.
            instanciaSMO.ConnectionContext.Connect()

            For Each db In instanciaSMO.Databases
                If db.Name.ToUpper = "DEMOTC" OrElse db.Name.ToUpper = "DEMOGP" OrElse db.Name.ToUpper = "VGE_HS" Then
                    ' Builds the list without a leading comma, e.g. finding DemoTC then VGE_HS
                    ' gives "DemoTC,VGE_HS".
                    sDatabases = sDatabases & IIf(sDatabases.Length > 0, "," & db.Name, db.Name)
                End If
            Next

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Assigned even after an error, so an empty string means either no demo database or no
        ' connection, and every check box stays enabled.
        Bases = sDatabases
    End Sub

    Private Sub RefrescarPantalla()
        MisBases()
        CargarChecks()
        Me.BtCancelar.Enabled = True
    End Sub

    ''' <summary>
    ''' bErrores = True keeps the OK/KO icons from the last attach visible instead of hiding them.
    ''' </summary>
    Private Sub CargarChecks(Optional ByVal bErrores As Boolean = False)

        ' A substring match on the upper-cased list, so the order and letter case of the names in
        ' Bases don't matter.
        If InStr(1, Bases.ToUpper, "DEMOTC") > 0 Then
            Me.ckDemoTC.Enabled = False
            Me.ckDemoTC.Checked = False
        End If
        If InStr(1, Bases.ToUpper, "DEMOGP") > 0 Then
            Me.ckDemoGP.Enabled = False
            Me.ckDemoGP.Checked = False
        End If
        If InStr(1, Bases.ToUpper, "VGE_HS") > 0 Then
            Me.ckVGE_HS.Enabled = False
            Me.ckVGE_HS.Checked = False
        End If
        ' With nothing left to attach, accepting is blocked; the CheckedChanged handlers turn it
        ' back on when a box is ticked.
        If Me.ckDemoTC.Checked = False AndAlso Me.ckDemoGP.Checked = False AndAlso Me.ckVGE_HS.Checked = False Then
            Me.BtAceptar.Enabled = False
        End If

        If bErrores = False Then
            PiGP.Visible = False
            PiHS.Visible = False
            PiOkGP.Visible = False
            PiKOGP.Visible = False
            PiKOHS.Visible = False
            PiKOTC.Visible = False
            PiOkGP.Visible = False
            PiOkHS.Visible = False
            PiOkTC.Visible = False
        End If

    End Sub

    Private Sub frmAdjuntarDemos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12
                ' F12 acts as Accept only when the button itself is enabled, so a keypress cannot
                ' start an attach while one is running or nothing is checked.
                If Me.BtAceptar.Enabled Then BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub frmAdjuntarDemos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CargarChecks()
    End Sub

    Private Sub ckDemoTC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDemoTC.CheckedChanged
        ' The three check handlers share this rule: Accept is enabled while at least one box is
        ' checked.
        Me.BtAceptar.Enabled = (Me.ckDemoTC.Checked OrElse Me.ckDemoGP.Checked OrElse Me.ckVGE_HS.Checked)
    End Sub

    Private Sub ckDemoGP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDemoGP.CheckedChanged
        Me.BtAceptar.Enabled = (Me.ckDemoTC.Checked OrElse Me.ckDemoGP.Checked OrElse Me.ckVGE_HS.Checked)
    End Sub


    Private Sub ckVGE_HS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVGE_HS.CheckedChanged
        Me.BtAceptar.Enabled = (Me.ckDemoTC.Checked OrElse Me.ckDemoGP.Checked OrElse Me.ckVGE_HS.Checked)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Dispose()
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim sFicheroMDF, sNombreBase, sFicheroLOG, sAnterior As String
        Dim bTodoOk As Boolean
        bTodoOk = True
        ' Both buttons stay disabled during the attaches; on failure only Cancel is re-enabled,
        ' and Accept waits for a box to be ticked again.
        Me.BtAceptar.Enabled = False
        Me.BtCancelar.Enabled = False
        Dim sRuta As String
        sRuta = Application.StartupPath
        Me.Cursor = Cursors.WaitCursor
        If Me.ckDemoTC.Checked Then
            sFicheroMDF = Replace(sRuta & "\Data\DemoTC.mdf", "\\", "\")
            sNombreBase = "DemoTC"
            ' Strips the file name to get its folder, e.g. "C:\App\Data\DemoTC.mdf" minus 10
            ' characters gives "C:\App\Data\"; the extra "\" added next is collapsed by Replace,
            ' giving "C:\App\Data\DemoTC_log.LDF".
            sAnterior = Mid(sFicheroMDF, 1, sFicheroMDF.Length - Len(sNombreBase & ".mdf"))
            sFicheroLOG = Replace(sAnterior & "\" & sNombreBase & "_log.LDF", "\\", "\")
            If File.Exists(sFicheroLOG) Then
                Kill(sFicheroLOG)
            End If
            Me.PiTC.Visible = True
            ' The attach runs on the UI thread, so DoEvents lets the progress icon paint before
            ' the call blocks.
            Application.DoEvents()
            If AdjuntarBase(sFicheroMDF, Servidor, Usuario, Pwd, sNombreBase) Then
                Me.PiTC.Visible = False
                Me.PiOkTC.Visible = True
            Else
                Me.PiTC.Visible = False
                Me.PiKOTC.Visible = True
                bTodoOk = False
            End If
            Application.DoEvents()
        End If

        If Me.ckDemoGP.Checked Then
            sFicheroMDF = Replace(sRuta & "\Data\DemoGP.mdf", "\\", "\")
            sNombreBase = "DemoGP"
            sAnterior = Mid(sFicheroMDF, 1, sFicheroMDF.Length - Len(sNombreBase & ".mdf"))
            sFicheroLOG = Replace(sAnterior & "\" & sNombreBase & "_log.LDF", "\\", "\")
            If File.Exists(sFicheroLOG) Then
                Kill(sFicheroLOG)
            End If
            Me.PiGP.Visible = True
            Application.DoEvents()
            If AdjuntarBase(sFicheroMDF, Servidor, Usuario, Pwd, sNombreBase) Then
                Me.PiGP.Visible = False
                Me.PiOkGP.Visible = True
            Else
                Me.PiGP.Visible = False
                Me.PiKOGP.Visible = True
                bTodoOk = False
            End If
            Application.DoEvents()
        End If

        If Me.ckVGE_HS.Checked Then
            sFicheroMDF = Replace(sRuta & "\Data\vge_hs.mdf", "\\", "\")
            ' The name's case differs from the file name's but its length matches, so the path
            ' arithmetic still lands on the folder.
            sNombreBase = "Vge_hs"
            sAnterior = Mid(sFicheroMDF, 1, sFicheroMDF.Length - Len(sNombreBase & ".mdf"))
            sFicheroLOG = Replace(sAnterior & "\" & sNombreBase & "_log.LDF", "\\", "\")
            If File.Exists(sFicheroLOG) Then
                Kill(sFicheroLOG)
            End If
            Me.PiHS.Visible = True
            Application.DoEvents()
            If AdjuntarBase(sFicheroMDF, Servidor, Usuario, Pwd, sNombreBase) Then
                Me.PiHS.Visible = False
                Me.PiOkHS.Visible = True
            Else
                Me.PiHS.Visible = False
                Me.PiKOHS.Visible = True
                bTodoOk = False
            End If
            Application.DoEvents()
        End If

        ' On full success the form closes; otherwise the server is queried again so that databases
        ' attached in this run are disabled, while the result icons stay shown.
        If bTodoOk Then
            MsgBox("Bases de datos adjuntadas correctamente", MsgBoxStyle.Information)
            Me.Dispose()
        Else
            MisBases()
            CargarChecks(True)
            Me.BtCancelar.Enabled = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

End Class
