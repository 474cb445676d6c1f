' Collects the settings for a custom database copy: SQL Server instance, login, database,
' destination folder, copy name and table list. The caller sets Estado first. "E" fills the
' controls from the packed NombreBase and the other properties. Any other value discovers servers
' and default credentials instead. On accept, the form writes the values back into its properties
' and returns OK. In "N" mode it also picks the first free "ConexionN" slot in the "Copia
' Personalizada" section of the ini file. Changing the server or entering the database box reloads
' the database list from that server.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo

Public Class frmCopiaPersonalizada

    ''' <summary>
    ''' Mode flag read in Load and Accept: "E" unpacks existing values, "N" makes Accept search for
    ''' a free slot; CargarServidores skips credential loading only for "E".
    ''' </summary>
    Private strEstado As String
    ''' <summary>
    ''' Slot number of this copy; in "E" mode it stays as the caller set it, since only "N"
    ''' recomputes it.
    ''' </summary>
    Private iPosicion As Integer
    ''' <summary>
    ''' Packed as "server;user;password;database"; Load and Accept must keep this order and these
    ''' four parts.
    ''' </summary>
    Private strNombreBase As String
    Private strUbicacion As String
    Private strNombreCopia As String
    Private bEliminarImagenes As Boolean
    Private strTablas As String

    Public Property Estado() As String
        Get
            Return strEstado
        End Get
        Set(ByVal Value As String)
            strEstado = Value
        End Set
    End Property

    Public Property Posicion() As Integer
        Get
            Return iPosicion
        End Get
        Set(ByVal Value As Integer)
            iPosicion = Value
        End Set
    End Property

    Public Property NombreBase() As String
        Get
            Return strNombreBase
        End Get
        Set(ByVal Value As String)
            strNombreBase = Value
        End Set
    End Property

    Public Property Ubicacion() As String
        Get
            Return strUbicacion
        End Get
        Set(ByVal Value As String)
            strUbicacion = Value
        End Set
    End Property


    Public Property NombreCopia() As String
        Get
            Return strNombreCopia
        End Get
        Set(ByVal Value As String)
            strNombreCopia = Value
        End Set
    End Property


    Public Property Tablas() As String
        Get
            Return strTablas
        End Get
        Set(ByVal Value As String)
            strTablas = Value
        End Set
    End Property


    Public Property EliminarImagenes() As Boolean
        Get
            Return bEliminarImagenes
        End Get
        Set(ByVal Value As Boolean)
            bEliminarImagenes = Value
        End Set
    End Property

    ''' <summary>
    ''' F12 and Escape reuse the button handlers, so keyboard and mouse follow the same validation
    ''' and DialogResult path.
    ''' </summary>
    Private Sub frmCopiaPersonalizada_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12   'Aceptar
                BtAceptar_Click(sender, e)
            Case Keys.Escape    'Cancel
                BtCancelar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmCopiaPersonalizada_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim asVariables As String()

        Me.Cursor = Cursors.WaitCursor
        ' In edit mode no server list is loaded here. Setting cbServidor.Text therefore fires
        ' TextChanged with zero items, and the chosen database is not overwritten by a forced
        ' reload.
        If Estado = "E" Then
            ' Split into four parts to match Accept; fewer parts would throw on the index accesses
            ' below.
            asVariables = Split(NombreBase, ";")

            cbServidor.Text = asVariables(0)
            txtUsuario.Text = asVariables(1)
            txtPwd.Text = asVariables(2)
            cbBases.Text = asVariables(3)

            txtUbicacion.Text = Ubicacion
            txtNombreCopia.Text = NombreCopia
            txtTablas.Text = Tablas
        Else
            'Cargar servidores disponibles en la red
            CargarServidores()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim iPos As Integer
        Dim strDatos As String

        Try
            ' Only server, database, folder and copy name are required; user, password and tables
            ' may be empty.
            If cbServidor.Text <> "" AndAlso cbBases.Text <> "" AndAlso txtUbicacion.Text <> "" AndAlso txtNombreCopia.Text <> "" Then
                If Estado = "N" Then
                    'Averiguamos la posición en la que se va a guardar
                    strDatos = ""
                    ' Scans Conexion1..Conexion99 and stops at the first empty entry. Example: if
                    ' Conexion1 and Conexion2 exist and Conexion3 is empty, Posicion becomes 3. If
                    ' all 99 are filled, the loop finishes with iPos at 100.
                    For iPos = 1 To 99
                        strDatos = oIniIO.GetString("Copia Personalizada", "Conexion" & iPos.ToString, "")
                        If strDatos = "" Then
                            Exit For
                        End If
                    Next
                    Posicion = iPos
                End If

                NombreBase = cbServidor.Text & ";" & txtUsuario.Text & ";" & txtPwd.Text & ";" & cbBases.Text
                Ubicacion = txtUbicacion.Text
                NombreCopia = txtNombreCopia.Text
                Tablas = txtTablas.Text

                ' Setting DialogResult closes the modal form, so the properties above must be
                ' assigned first.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                MsgBox("Faltan por cumplimentar datos")
            End If

        Catch exc As Exception
            MsgBox("Error: " + exc.Message)
        End Try

    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btRutaPer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRutaPer.Click
        BD.ShowNewFolderButton = True
        If txtUbicacion.Text <> "" Then
            BD.SelectedPath = txtUbicacion.Text
        End If
        ' The dialog result is not checked, so the box takes whatever SelectedPath holds after the
        ' dialog closes.
        BD.ShowDialog()
        txtUbicacion.Text = BD.SelectedPath
    End Sub

    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        ' Lazy load for edit mode, where Load skips server discovery; a failed discovery leaves
        ' the list empty so the next Enter retries.
        If cbServidor.Items.Count = 0 Then
            CargarServidores()
        End If
    End Sub

    Private Sub cbServidor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        ' Needs a loaded list and a user name. CargarBases(True) then selects the first database
        ' of the new server rather than the saved default.
        If cbServidor.Items.Count > 0 AndAlso txtUsuario.Text <> "" AndAlso cbServidor.Text <> "" Then
            CargarBases(True)
        End If
    End Sub

    Private Sub btTablas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTablas.Click
        Me.Cursor = Cursors.WaitCursor
        ' Uses SQL authentication with the currently selected database, so the table picker reads
        ' that database's tables.
        frmSeleccionTablas.Conexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPwd.Text
        frmSeleccionTablas.Tablas = txtTablas.Text
        frmSeleccionTablas.CkEliminarImagenes.Checked = EliminarImagenes
        If frmSeleccionTablas.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtTablas.Text = frmSeleccionTablas.Tablas
        End If
        ' The image flag is copied back whether or not the picker returned OK, unlike the table
        ' list above.
        EliminarImagenes = frmSeleccionTablas.CkEliminarImagenes.Checked
        frmSeleccionTablas.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CargarServidores()

        Dim dtServers As DataTable
        Dim row As DataRow
        Dim strWork As String = ""
        Dim strServer As String
        Dim ini As IniFileIO

        Try
            Me.Cursor = Cursors.WaitCursor
            dtServers = SmoApplication.EnumAvailableSqlServers()
            cbServidor.Items.Clear()

            ' "(LOCAL)" is always first, ahead of every discovered instance.
            cbServidor.Items.Add("(LOCAL)")
            For Each row In dtServers.Rows
                ' Named instances become "server\instance"; default instances use the bare server
                ' name.
                If row("Instance") IsNot DBNull.Value And row("Instance").ToString.Length > 0 Then
                    strServer = row("Server").ToString & "\" & row("Instance").ToString
                Else
                    strServer = row("Server").ToString
                End If
                cbServidor.Items.Add(strServer)
            Next

            ' Keeps any server already typed. Otherwise it falls back to the ini "Servidor" value,
            ' then to "(LOCAL)" when that is empty or reading fails.
            If cbServidor.Text = "" Then
                Try
                    cbServidor.Text = oIniIO.GetString("Seguridad", "Servidor", "")
                Catch exc As Exception
                    cbServidor.Text = "(LOCAL)"
                End Try
                If cbServidor.Text = "" Then cbServidor.Text = "(LOCAL)"
            End If

            'Obtenemos los datos de usuario de la conexión
            If Estado <> "E" Then
                ' Keeps gsFicheroIni's folder through its last backslash and appends VgeSecur.ini.
                ' Example: "C:\App\x.ini" gives "C:\App\VgeSecur.ini".
                ini = New IniFileIO(Mid(gsFicheroIni, 1, InStrRev(gsFicheroIni, "\")) & "VgeSecur.ini")
                txtUsuario.Text = Encriptar(ini.GetString("Seguridad", "IdUsuario", ""), True)
                txtPwd.Text = Encriptar(ini.GetString("Seguridad", "Password", ""), True)

                ' Without a stored user, it uses the main ini "Usuario" entry (default "vg"); that
                ' default user gets a default password when none was found.
                If txtUsuario.Text = "" Then
                    txtUsuario.Text = oIniIO.GetString("Seguridad", "Usuario", "vg")
                    If txtUsuario.Text = "vg" AndAlso txtPwd.Text = "" Then
                        txtPwd.Text = "PASSWORD_PLACEHOLDER"
                    End If
                End If
            End If

        Catch exc As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & exc.Message)
        End Try

        ' Runs even after a discovery error, so the database list is still attempted with whatever
        ' server and credentials the controls hold.
        CargarBases()

    End Sub

    Private Sub CargarBases(Optional ByVal bForzar As Boolean = False)
        'Cargar las bases de datos del servidor indicado
        cbBases.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Dim conBases As SqlConnection
        Dim cmdBases As SqlCommand
        Dim strSql As String
        Dim daBases As SqlDataAdapter
        Dim dsBases As DataSet
        Dim dtBases As DataTable
        Dim iBases As Integer
        Dim strConexion As String

        ' Connects to master, which lists every database on the server, using the login typed in
        ' this form.
        strConexion = "Initial Catalog=" & "Master" & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPwd.Text
        conBases = New SqlConnection(strConexion)
        cmdBases = New SqlCommand
        dsBases = New DataSet

        Try
            conBases.Open()

            ' Case-insensitive comparisons drop the four system databases whatever their stored
            ' casing.
            strSql = "SELECT Name FROM master.dbo.SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') AND UPPER(Name) <> UPPER('msdb') "
            strSql = strSql & "AND UPPER(Name) <> UPPER('tempdb')"


            cmdBases.Connection = conBases
            cmdBases.CommandText = strSql
            daBases = New SqlDataAdapter(cmdBases)
            dsBases.Clear()
            daBases.Fill(dsBases)
            dtBases = dsBases.Tables(0).Copy()

            If dtBases.Rows.Count > 0 Then
                For iBases = 0 To dtBases.Rows.Count - 1
                    cbBases.Items.Add(dtBases.Rows(iBases)("Name"))
                Next
            End If

            ' Selection order: without bForzar, an empty box takes the ini "BaseDeDatos" value,
            ' then the first listed database. With bForzar it always takes the first. Example:
            ' after switching server with names "A","B", the box shows "A".
            If cbBases.Text = "" AndAlso Not bForzar Then cbBases.Text = oIniIO.GetString("Seguridad", "BaseDeDatos", "")
            If cbBases.Text = "" AndAlso cbBases.Items.Count > 0 Then cbBases.Text = cbBases.Items(0)
            If bForzar AndAlso cbBases.Items.Count > 0 Then cbBases.Text = cbBases.Items(0)

            Me.Cursor = Cursors.Default

        Catch exc As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error abriendo empresa " & exc.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs on success and on failure, so the master connection is never left open.
            conBases.Dispose()
        End Try

    End Sub

    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        ' Only reloads when the list is empty and server and user are known, avoiding a connection
        ' attempt without credentials.
        If cbBases.Items.Count = 0 AndAlso cbServidor.Text <> "" AndAlso txtUsuario.Text <> "" Then
            CargarBases()
        End If
    End Sub

End Class
