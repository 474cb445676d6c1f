' A dialog that runs one of six SQL Server database operations: create, attach, detach, drop, back
' up or restore. The operation is chosen by assigning Accion, which relabels the form, shows or
' hides the name, location, database-list and restore-folder controls, and fills default paths
' from the shared INI settings. CargarServidores lists servers through SMO, fills the login boxes
' and, except in Nueva and Adjuntar, loads the database list through CargarBases; it reads sModo,
' so the mode must already be set for those two to skip the load. BtAceptar_Click, which F12 also
' triggers, checks the inputs, passes them to shared helpers such as AdjuntarBase or
' RestaurarCopia, and disposes the form when the helper returns True.
Imports Microsoft.SqlServer.Management.Smo

Public Class frmBD
    ''' <summary>
    ''' True while CargarServidores fills the server combo, so cbServidor_TextChanged does not
    ''' reload databases on each change. It is cleared only at the end of CargarServidores when the
    ''' server text is non-empty and the mode is not Nueva or Adjuntar; otherwise it stays True.
    ''' </summary>
    Private bCargando As Boolean
    ''' <summary>
    ''' Holds the last value given to Accion. CargarServidores, cbServidor_TextChanged,
    ''' BtCopia_Click and BtAceptar_Click all compare it by exact string.
    ''' </summary>
    Private sModo As String

    ''' <summary>
    ''' Untyped (Object) property. A value other than the six cases leaves the layout as it was, but
    ''' it is still stored in sModo.
    ''' </summary>
    Public Property Accion()
        Get
            Return sModo
        End Get
        Set(ByVal Value)
            Select Case Value
                Case "Nueva"
                    Text = "Nueva base de datos"
                    ' The icon is looked up in the IL image list under the same key as the mode
                    ' name.
                    PiAccion.Image = IL.Images("Nueva")
                    lbUbicacion.Text = "Ubicación"
                    lbBase.Visible = False
                    cbBases.Visible = False
                    lbRes.Visible = False
                    txtRestauracion.Visible = False
                    BtRes.Visible = False
                    BtAceptar.Text = "Aceptar"
                    ' The application folder comes from the INI key "Path aplicación"/"Path",
                    ' falling back to the process's current directory. The location box is filled
                    ' only when its Data subfolder exists.
                    If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
                        txtUbicacion.Text = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
                    End If
                    ' This runs while the setter is executing, so it uses whatever server and
                    ' login text the form holds at that moment.
                    ObtenerNombreBasePorDefecto()
                Case "Adjuntar"
                    Text = "Adjuntar base de datos"
                    PiAccion.Image = IL.Images("Adjuntar")
                    lbUbicacion.Text = "Base de datos"
                    lbBase.Visible = False
                    cbBases.Visible = False
                    lbRes.Visible = False
                    txtRestauracion.Visible = False
                    BtRes.Visible = False
                    BtAceptar.Text = "Adjuntar"
                Case "Separar"
                    Text = "Separar base de datos"
                    PiAccion.Image = IL.Images("Separar")
                    ' DropDownList limits the choice to an existing database. Restaurar uses
                    ' DropDown instead, so a new name can be typed as the restore target.
                    cbBases.DropDownStyle = ComboBoxStyle.DropDownList
                    lbBase.Text = "Base a separar"
                    lbNombre.Visible = False
                    txtNombre.Visible = False
                    lbUbicacion.Visible = False
                    txtUbicacion.Visible = False
                    lbRes.Visible = False
                    txtRestauracion.Visible = False
                    BtCopia.Visible = False
                    BtRes.Visible = False
                    BtAceptar.Text = "Separar"
                Case "Eliminar"
                    Text = "Eliminar base de datos"
                    PiAccion.Image = IL.Images("Eliminar")
                    cbBases.DropDownStyle = ComboBoxStyle.DropDownList
                    lbBase.Text = "Base a eliminar"
                    lbNombre.Visible = False
                    txtNombre.Visible = False
                    lbUbicacion.Visible = False
                    txtUbicacion.Visible = False
                    lbRes.Visible = False
                    txtRestauracion.Visible = False
                    BtCopia.Visible = False
                    BtRes.Visible = False
                    BtAceptar.Text = "Eliminar"
                Case "Copia"
                    Text = "Copiar base de datos"
                    PiAccion.Image = IL.Images("Copia")
                    cbBases.DropDownStyle = ComboBoxStyle.DropDownList
                    lbBase.Text = "Base a copiar"
                    lbNombre.Visible = False
                    txtNombre.Visible = False
                    lbUbicacion.Visible = True
                    txtUbicacion.Visible = True
                    lbRes.Visible = False
                    txtRestauracion.Visible = False
                    BtCopia.Visible = True
                    BtRes.Visible = False
                    BtAceptar.Text = "Copiar"
                    ' The backup folder defaults to the folder saved for scheduled tasks, or
                    ' empty.
                    txtUbicacion.Text = oIniIO.GetString("Tareas programadas", "UbicacionCopia", "")
                Case "Restaurar"
                    Text = "Restaurar base de datos"
                    PiAccion.Image = IL.Images("Restaurar")
                    cbBases.DropDownStyle = ComboBoxStyle.DropDown
                    lbBase.Text = "Base a restaurar"
                    lbNombre.Visible = False
                    txtNombre.Visible = False
                    lbUbicacion.Visible = True
                    txtUbicacion.Visible = True
                    lbRes.Visible = True
                    txtRestauracion.Visible = True
                    BtCopia.Visible = True
                    BtRes.Visible = True
                    BtAceptar.Text = "Restaurar"
                    ' Prefers Data\Backup, then Data. If neither exists, the location box keeps
                    ' its current text.
                    If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data\Backup") Then
                        txtUbicacion.Text = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data\Backup"
                    Else
                        If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
                            txtUbicacion.Text = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
                        End If
                    End If
                    ' The restore folder is set to Data even when that folder does not exist.
                    txtRestauracion.Text = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
            End Select
            sModo = Value

        End Set
    End Property

    ''' <summary>
    ''' Fills the server combo and the login fields, then loads databases for the modes that act on
    ''' an existing one. The wait cursor set here is reset only by CargarBases or by the error path.
    ''' </summary>
    Public Sub CargarServidores()
        Dim dtSource As DataTable
        Dim drUnaRow As DataRow
        Dim scMyString As String = ""
        Dim scServer As String
        Dim iniFileIO As IniFileIO

        Try
            bCargando = True
            Me.Cursor = Cursors.WaitCursor
            ' Replaces the shared oIniIO with a fresh reader for gsFicheroIni, which the rest of
            ' the form then uses.
            oIniIO = New IniFileIO(gsFicheroIni)
            ' SMO returns a DataTable of visible servers with Server and Instance columns.
            dtSource = SmoApplication.EnumAvailableSqlServers

            cbServidor.Items.Clear()
            ' "(LOCAL)" is always the first entry, even when enumeration finds nothing.
            cbServidor.Items.Add("(LOCAL)")

            For Each drUnaRow In dtSource.Rows
                ' Because And does not short-circuit, both tests run; ToString on DBNull gives "",
                ' so a missing instance falls through safely. Example: Server "PC1" with Instance
                ' "SQLEXPRESS" gives "PC1\SQLEXPRESS", while an empty Instance gives "PC1".
                If Not drUnaRow("Instance") Is DBNull.Value And drUnaRow("Instance").ToString.Length > 0 Then
                    scServer = drUnaRow("Server").ToString & "\" & drUnaRow("Instance").ToString
                Else
                    scServer = drUnaRow("Server").ToString
                End If
                cbServidor.Items.Add(scServer)
            Next
            Try
                cbServidor.Text = oIniIO.GetString("Seguridad", "Servidor", "")
            Catch ex As Exception
                cbServidor.Text = "(LOCAL)"
            End Try

            ' An empty saved server falls back to "(LOCAL)".
            If cbServidor.Text = "" Then
                cbServidor.Text = "(LOCAL)"
            End If

            ' VgeSecur.ini sits in the same folder as the main INI. Example: "C:\App\Vge.ini" is
            ' cut after the last backslash to give "C:\App\VgeSecur.ini".
            iniFileIO = New IniFileIO(Mid(gsFicheroIni, 1, InStrRev(gsFicheroIni, "\")) & "VgeSecur.ini")
            ' The stored user and password are passed through Encriptar with True before being
            ' shown.
            txtUsuario.Text = Encriptar(iniFileIO.GetString("Seguridad", "IdUsuario", ""), True)
            txtPwd.Text = Encriptar(iniFileIO.GetString("Seguridad", "Password", ""), True)
            ' When the security file has no user, the main INI's Usuario is used, defaulting to
            ' "vg". For "vg" with no password, a built-in password is filled in.
            If txtUsuario.Text = "" Then
                txtUsuario.Text = oIniIO.GetString("Seguridad", "Usuario", "vg")
                If txtUsuario.Text = "vg" AndAlso txtPwd.Text = "" Then
                    txtPwd.Text = "<DEFAULT_PASSWORD>"
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
        ' Runs even after an error above, as long as some server text is set.
        If cbServidor.Text <> "" Then
            If sModo = "Nueva" Then Exit Sub
            If sModo = "Adjuntar" Then Exit Sub
            CargarBases()
            bCargando = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the template VG_Datos.mdf from the application's Plantillas folder to
    ''' &lt;location&gt;\&lt;name&gt;.mdf, overwriting any file already there. Returns False and
    ''' shows a message on any failure.
    ''' </summary>
    Private Function CopiarBD() As Boolean
        Dim scOrigen As String
        Dim scDestino As String
        Dim gsPath As String

        Try
            CopiarBD = True
            gsPath = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory)
            scOrigen = gsPath & "\Plantillas\VG_Datos.mdf"
            scDestino = txtUbicacion.Text & "\" & txtNombre.Text & ".mdf"
            IO.File.Copy(scOrigen, scDestino, True)
        Catch ex As Exception
            CopiarBD = False
            MsgBox("Error copiando base de datos: " & ex.Message, MsgBoxStyle.Critical, Traducir("Aviso"))
        End Try
    End Function

    ''' <summary>
    ''' Proposes a database name from the licence file that does not clash with any database on the
    ''' selected server. Example: a first licence field starting "abcdef" gives "VGABCDEF". Nothing
    ''' happens when the licence file is missing.
    ''' </summary>
    Private Sub ObtenerNombreBasePorDefecto()
        Dim sBase As String = ""
        Dim sLic As String = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Vge.lic"
        Dim sCarga As String = ""
        Dim sCarga2() As String = Nothing

        Dim iCont As Integer = 0

        Dim db As Microsoft.SqlServer.Management.Smo.Database
        Dim srv As Microsoft.SqlServer.Management.Smo.Server = Nothing
        Dim iSufijo As Integer = 0

        Try
            If IO.File.Exists(sLic) Then
                Dim alTemp As New ArrayList
                alTemp = LeeDeFichero(sLic)
                If alTemp.Count > 0 Then
                    ' Item 11 of the file's entries is passed through Encriptar with False. A file
                    ' with fewer than twelve entries throws here, and the error is swallowed
                    ' below.
                    sCarga = Encriptar(alTemp.Item(11), False)
                End If
                If sCarga.Length > 0 Then
                    sCarga2 = Split(sCarga, "@")
                    ' The decoded text must split on "@" into at least twelve fields; otherwise
                    ' the name box is left unchanged. If the decoded text is empty, sBase stays ""
                    ' and the name box ends up empty.
                    If UBound(sCarga2) < 11 Then Exit Sub
                    sBase = "VG" & Mid(sCarga2(0), 1, 6).ToUpper
                End If

                'Comprobar si existe la base de datos
                iCont = 0
                srv = New Microsoft.SqlServer.Management.Smo.Server
                srv.ConnectionContext.ServerInstance = cbServidor.Text
                srv.ConnectionContext.LoginSecure = False
                srv.ConnectionContext.Login = txtUsuario.Text
                srv.ConnectionContext.Password = txtPwd.Text
                ' Connects with SQL Server authentication, using the form's user and password.
                srv.ConnectionContext.Connect()
                ' The names are compared ignoring case. iCont counts databases passed without a
                ' clash. On a clash it resets, the name switches to "VG" plus four characters plus
                ' a counter starting at "01" (e.g. "VGABCD01", then "VGABCD02"), and the scan starts
                ' over. The loop ends once a whole pass finds no match. With no databases it never runs.
                Do While iCont < srv.Databases.Count
                    For Each db In srv.Databases
                        If db.Name.ToUpper = sBase.ToUpper Then
                            iCont = 0
                            iSufijo = iSufijo + 1
                            sBase = "VG" & Mid(sCarga2(0), 1, 4).ToUpper & Format(iSufijo, "00")
                            Exit For
                        End If
                        iCont = iCont + 1
                    Next db
                Loop
                txtNombre.Text = sBase
            End If
        Catch ex As Exception
        Finally
            ' Disconnects only if the Server object was created, whatever the outcome.
            If srv IsNot Nothing Then srv.ConnectionContext.Disconnect()
        End Try

    End Sub

    ''' <summary>
    ''' Fills cbBases from the selected server through CargarBDSSQL. It then selects the database
    ''' saved under Seguridad/BaseDeDatos, or the first listed one when none is saved.
    ''' </summary>
    Private Sub CargarBases()
        cbBases.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Try
            CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPwd.Text, cbBases, False, False)
            cbBases.Text = oIniIO.GetString("Seguridad", "BaseDeDatos", "")
            If cbBases.Text = "" AndAlso cbBases.Items.Count > 0 Then
                cbBases.Text = cbBases.Items(0)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' F12 acts as the Aceptar button and Escape closes the form by disposing it.
    ''' </summary>
    Private Sub frmBD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The browse button's behaviour depends on the mode. Restaurar picks a .bak file, Adjuntar
    ''' picks an .mdf file, and Nueva and Copia pick a folder.
    ''' </summary>
    Private Sub BtCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCopia.Click
        If sModo = "Restaurar" Then
            FileD.Filter = "Copia de seguridad (*.bak)|*.bak|Todos los archivos (*.*)|*.*"
            If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
                FileD.InitialDirectory = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
            End If
            If FileD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtUbicacion.Text = FileD.FileName
            End If
        ElseIf sModo = "Adjuntar" Then
            FileD.Filter = "Base de datos (*.mdf)|*.mdf"
            If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
                FileD.InitialDirectory = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
            End If
            If FileD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtUbicacion.Text = FileD.FileName
                ' A name typed earlier is kept. Otherwise the name is taken from the file name
                ' without its extension.
                If txtNombre.Text = "" Then
                    ' Takes the text after the last backslash, then cuts it before the last dot.
                    ' Example: "C:\Data\Empresa.mdf" becomes "Empresa.mdf", which becomes
                    ' "Empresa".
                    txtNombre.Text = Mid(Mid(FileD.FileName, InStrRev(FileD.FileName, "\") + 1), 1, InStrRev(Mid(FileD.FileName, InStrRev(FileD.FileName, "\") + 1), ".") - 1)
                End If
            End If
        Else
            If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
                FolderD.SelectedPath = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
            End If
            If FolderD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtUbicacion.Text = FolderD.SelectedPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the folder where RestaurarCopia receives the restored files, starting in Data when
    ''' that folder exists.
    ''' </summary>
    Private Sub BtRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRes.Click
        If IO.Directory.Exists(oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data") Then
            FolderD.SelectedPath = oIniIO.GetString("Path aplicación", "Path", Environment.CurrentDirectory) & "\Data"
        End If
        If FolderD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRestauracion.Text = FolderD.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Reloads the database list when the user changes server. This is skipped during the initial
    ''' load, in Nueva and Adjuntar, and when the text is empty.
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        If bCargando = False Then
            If sModo = "Nueva" Then Exit Sub
            If sModo = "Adjuntar" Then Exit Sub
            If cbServidor.Items.Count > 0 Then
                If cbServidor.Text <> "" Then
                    CargarBases()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the selected operation. On success it shows a message and disposes the form; on failure
    ''' the helpers decide what is reported and the form stays open.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim scBase As String
        Dim scBaseLog As String
        Dim scMsg As String

        Me.Cursor = Cursors.WaitCursor
        Select Case sModo
            Case "Nueva"
                ' An empty location or name makes the button do nothing, with no message.
                If txtUbicacion.Text = "" Then Exit Select
                If txtNombre.Text = "" Then Exit Select
                If CopiarBD() = True Then
                    'cuando haga la gestion de bases de datos ya no habría que copiar la base.
                    scBase = txtUbicacion.Text & "\" & txtNombre.Text & ".mdf"
                    ' Attaches the freshly copied file under the typed name.
                    If AdjuntarBase(scBase, cbServidor.Text, txtUsuario.Text, txtPwd.Text, txtNombre.Text) = True Then
                        Me.Cursor = Cursors.Default
                        MsgBox("La base de datos se ha creado correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                        Dispose()
                    End If
                End If
            Case "Adjuntar"
                If txtUbicacion.Text = "" Then Exit Select
                If txtNombre.Text = "" Then Exit Select
                scBase = txtUbicacion.Text
                ' The log path is the .mdf's folder plus the typed name plus "_log.LDF". Example:
                ' "C:\Data\Empresa.mdf" with the name "Empresa" gives "C:\Data\Empresa_log.LDF",
                ' and any existing file there is deleted before attaching.
                scBaseLog = Mid(txtUbicacion.Text, 1, InStrRev(txtUbicacion.Text, "\")) & txtNombre.Text & "_log.LDF"
                If IO.File.Exists(scBaseLog) Then
                    Kill(scBaseLog)
                End If
                If AdjuntarBase(scBase, cbServidor.Text, txtUsuario.Text, txtPwd.Text, txtNombre.Text) = True Then
                    Me.Cursor = Cursors.Default
                    MsgBox("La base de datos se ha adjuntado correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                    Dispose()
                End If
            Case "Separar"
                ' DefaultButton2 makes No the default answer, so pressing Enter does not detach.
                If MsgBox("¿Esta seguro de que desea separar la base de datos del servidor?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    If SepararBase(cbBases.Text, cbServidor.Text, txtUsuario.Text, txtPwd.Text) = True Then
                        Me.Cursor = Cursors.Default
                        MsgBox("La base de datos se ha separado correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                        Dispose()
                    End If
                End If
            Case "Eliminar"
                ' ControlChars.Lf splits the warning over two lines.
                scMsg = "¿Esta seguro de que desea eliminar la base de datos del servidor?" & ControlChars.Lf & "Este proceso eliminará permanentemente la base de datos."
                If MsgBox(scMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    If EliminarBase(cbBases.Text, cbServidor.Text, txtUsuario.Text, txtPwd.Text) = True Then
                        Me.Cursor = Cursors.Default
                        MsgBox("La base de datos se ha eliminado correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                        Dispose()
                    End If
                End If
            Case "Copia"
                If txtUbicacion.Text <> "" Then
                    ' Backs up the selected database to the chosen folder.
                    If RealizarCopiaSeguridad(txtUbicacion.Text, cbBases.Text, cbServidor.Text, txtUsuario.Text, txtPwd.Text) = True Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Se ha realizado la copia de seguridad de la base de datos correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                        Dispose()
                    End If
                Else
                    MsgBox("Debe seleccionar una ubicación para la copia.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End If
            Case "Restaurar"
                If txtUbicacion.Text <> "" Then
                    ' Restores the chosen backup file into the database named in the combo, which
                    ' may be a typed new name, and places the data files in txtRestauracion's
                    ' folder.
                    If RestaurarCopia(txtUbicacion.Text, cbBases.Text, cbServidor.Text, txtUsuario.Text, txtPwd.Text, txtRestauracion.Text) = True Then
                        Me.Cursor = Cursors.Default
                        MsgBox("La base de datos se ha restaurado correctamente.", MsgBoxStyle.Information, Traducir("Aviso"))
                        Dispose()
                    End If
                Else
                    MsgBox("Debe seleccionar un dispositivo para la restauracion.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End If
        End Select
        ' Reached on every path, including cancelled confirmations and failed helpers.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads databases on first focus when the list is empty and servers have been enumerated.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If cbBases.Items.Count = 0 Then
            If cbServidor.Items.Count > 0 Then
                CargarBases()
            End If
        End If
    End Sub

End Class
