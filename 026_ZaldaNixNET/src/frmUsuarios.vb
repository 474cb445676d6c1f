' Lists the sessions connected to this program and its point-of-sale companion, and in web-licence
' mode lets the operator release one. Load, the refresh button or F12 run CargarUsuarios, which
' either hands off to CargarUsuariosWS (rows from the licence web service) or queries SQL Server's
' master catalogue for processes by program name. For shown SQL rows, ObtenerDatosEmpresa and
' ObtenerInfConexion open their own connections with the server and login that CargarUsuarios
' stored in the form fields, so they depend on it having set them first. Failures in either loader
' replace the list with one message row through VisualizarMensaje.
Imports System.Data.SqlClient

Public Class frmUsuarios
    ''' <summary>
    ''' Server name and SQL login filled by CargarUsuarios and reused by ObtenerDatosEmpresa and
    ''' ObtenerInfConexion to build their own connections.
    ''' </summary>
    Dim Servidor As String = ""
    Dim Usuario As String = ""
    Dim Pwd As String = ""
    ''' <summary>
    ''' Escape is routed here as well; disposing the form raises Disposed, which runs the exit
    ''' handler below.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Me.Dispose()
    End Sub

    Private Sub BtActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtActualizar.Click
        CargarUsuarios()
    End Sub

    ''' <summary>
    ''' Reached on the Aceptar button and Escape key exits, since both dispose the form.
    ''' </summary>
    Private Sub frmUsuarios_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Aplicacion.SalirForzadoConfiguracionEmpresa(False)
    End Sub

    Private Sub frmUsuarios_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmUsuarios_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifier keys, so only plain F12 and plain Escape match these cases.
        Select Case e.KeyData
            Case Keys.F12
                BtActualizar_Click(sender, e)
            Case Keys.Escape
                BtAceptar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmUsuarios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CargarUsuarios()
    End Sub

    Private Sub BtLiberar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLiberar.Click

        ' Only the first selected row is released; with nothing selected the click does nothing.
        If lvUsers.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        ' The wait cursor spans both the web-service call and the reload that follows.
        Cursor = Cursors.WaitCursor

        ' The Tags read here are set only by CargarUsuariosWS: sub-item 1 carries the Usuario
        ' column and sub-item 2 the SessionId, which is why the button is shown only in
        ' web-licence mode.
        Call Aplicacion.WSLicencia.CerrarSesionAbierta(Licencia.tRegistro.NumSerie, _
                                                      CStr(lvUsers.Items(lvUsers.SelectedIndices(0)).SubItems(1).Tag), _
                                                      CStr(lvUsers.Items(lvUsers.SelectedIndices(0)).SubItems(2).Tag), _
                                                      Aplicacion.NombrePC(True) + " (SERVER)")

        ' Reloads the list so the released session no longer appears.
        BtActualizar_Click(sender, e)

        Cursor = Cursors.Default

    End Sub

    Private Sub CargarUsuarios()

        ' Web licence: sessions come from the service, the release button is shown and the SQL
        ' path below is skipped.
        If Licencia.LicenciaWeb() Then
            BtLiberar.Visible = True
            CargarUsuariosWS()
            Exit Sub
        Else
            BtLiberar.Visible = False
        End If

        Dim bTpv As Boolean
        Dim Consulta As SqlDataAdapter
        Dim ConnexioServer As SqlConnection
        Dim dds As DataSet
        Dim dtt As New DataTable
        Dim dttEmpresa As New DataTable
        Dim Fila As Integer
        Dim CMD As New SqlCommand

        Dim StringBuilderServer As New SqlConnectionStringBuilder
        Dim i As Integer
        Dim iNTpv As Integer

        ConnexioServer = New SqlConnection
        dds = New DataSet
        Dim Comanda As String
        Dim sValores() As String

        Dim sUsuario As String = ""
        Dim sAcceso As String = ""

        ' Server comes from the Seguridad section of the ini file, falling back to this PC's name
        ' when the entry is empty.
        Servidor = Aplicacion.oIniIO.GetString("Seguridad", "Servidor", "")
        If Servidor.Length = 0 Then
            Servidor = Aplicacion.NombrePC(False)
        End If
        ' ***********************************************************************************************************
        Aplicacion.ObtenerDatosSeguridad(Servidor, Usuario, Pwd)
        ' When no user is known after that lookup a default login is used; the default password
        ' applies only in that same case.
        If Usuario = "" Then
            Usuario = "vg"
            If Pwd = "" Then
                Pwd = "CHANGE_ME"
            End If
        End If
        ' ***********************************************************************************************************

        ' Al conectar a master siempre veremos a todos los usuarios
        StringBuilderServer.DataSource = Servidor
        ' SQL authentication against master, whose sysprocesses view lists processes for every
        ' database on the server.
        StringBuilderServer.InitialCatalog = "master"
        StringBuilderServer.IntegratedSecurity = False
        StringBuilderServer.UserID = Usuario
        StringBuilderServer.Password = Pwd
        ConnexioServer = New SqlConnection(StringBuilderServer.ConnectionString)

        Dim item As ListViewItem
        Dim subitem As ListViewItem.ListViewSubItem

        Try
            ' Conectem amb el servidor
            ConnexioServer.Open()

            With lvUsers
                ' ListView.Clear removes columns as well as items, which is why the columns are
                ' re-created below when none exist.
                .Clear()
                lbUsers.Text = ""

                ' Opcio 1: Recuperació de dades, utilitzant consulta al servidor
                Comanda = "SELECT master.dbo.sysprocesses.program_name AS Aplicacion, master.dbo.sysprocesses.net_address AS mac, " & _
                          " master.dbo.sysdatabases.name AS BaseDeDatos , MAX(master.dbo.sysprocesses.last_batch) AS last_batch " & _
                          " FROM master.dbo.sysprocesses INNER JOIN master.dbo.sysdatabases ON master.dbo.sysprocesses.dbid = master.dbo.sysdatabases.dbid " & _
                          " WHERE (master.dbo.sysprocesses.program_name = '" & Aplicacion.NOM_APLICACIO_CLIENT & "'" & _
                          " OR master.dbo.sysprocesses.program_name = '" & Aplicacion.NOM_APLICACIO_TPV & "'" & _
                          " OR master.dbo.sysprocesses.program_name = '" & Application.ProductName & "') "

                ' Aplicar filtro de BD 
                Dim strPathBases As String = System.Windows.Forms.Application.StartupPath
                ' When the startup path contains '#', the text after the last '#' becomes the
                ' database filter; for C:\Apps\Zal#Empresa1 the split gives two parts and only
                ' Empresa1 sessions are kept.
                If InStr(strPathBases, "#") > 0 Then
                    sValores = Split(strPathBases, "#")
                    Comanda = Comanda & " AND (master.dbo.sysdatabases.name = @BaseDeDatos ) "
                    CMD.Parameters.AddWithValue("@BaseDeDatos", sValores(UBound(sValores)))
                End If

                ' Ordenació per tipus d'usuari (Aplicació, BD i last_batch)
                Comanda = Comanda & " GROUP BY master.dbo.sysprocesses.program_name, master.dbo.sysprocesses.net_address, master.dbo.sysdatabases.name " & _
                            " ORDER BY MAX(master.dbo.sysprocesses.last_batch) "

                bTpv = False
                iNTpv = 0
                i = 0

                CMD.Connection = ConnexioServer
                CMD.CommandText = Comanda

                Consulta = New SqlDataAdapter(CMD)
                Consulta.Fill(dds)
                ' Works on a copy of the first result table; the adapter fills it even when no
                ' process matches, giving zero rows.
                dtt = dds.Tables(0).Copy

                If dtt.Rows.Count > 0 Then
                    For Fila = 0 To dtt.Rows.Count - 1
                        ' Each row starts hidden; only the branches below can make it visible.
                        bTpv = False

                        ' Client rows on master stay hidden; rows on other databases are shown
                        ' only if that database's Empresa table has rows, but are counted in iNTpv
                        ' either way.
                        If Trim(dtt.Rows(Fila)("Aplicacion").ToString.ToUpper) = Aplicacion.NOM_APLICACIO_CLIENT.ToString.ToUpper Then
                            If Trim(dtt.Rows(Fila)("BaseDeDatos").ToUpper) <> "MASTER" Then
                                bTpv = ObtenerDatosEmpresa(dtt.Rows(Fila)("BaseDeDatos"))
                                iNTpv = iNTpv + 1
                            End If
                        ElseIf Trim(dtt.Rows(Fila)("Aplicacion").ToString.ToUpper) = Application.ProductName.ToUpper Then
                            bTpv = True
                            iNTpv = iNTpv + 1
                        ElseIf Trim(dtt.Rows(Fila)("Aplicacion").ToString.ToUpper) = "VISUAL BASIC" OrElse _
                            Trim(dtt.Rows(Fila)("Aplicacion").ToString.ToUpper) = ".NET SQLCLIENT DATA PROVIDER" Then
                            bTpv = True
                            iNTpv = iNTpv + 1
                        ElseIf Trim(dtt.Rows(Fila)("Aplicacion").ToString.ToUpper) = Aplicacion.NOM_APLICACIO_TPV.ToString.ToUpper Then
                            ' Point-of-sale rows are shown under the same Empresa check and
                            ' counted in i whatever its result.
                            bTpv = ObtenerDatosEmpresa(dtt.Rows(Fila)("BaseDeDatos"))
                            i = i + 1
                        End If


                        If bTpv Then

                            ' Looks up host name and last activity by network address; dttEmpresa
                            ' is only scratch space overwritten by the call.
                            Call ObtenerInfConexion(sUsuario, sAcceso, dtt.Rows(Fila)("mac"), dttEmpresa)

                            ' Columns are added lazily on the first shown row, so a list with no
                            ' qualifying rows has no columns.
                            If .Columns.Count = 0 Then
                                .Columns.Add("Sesión", 100, HorizontalAlignment.Left)
                                .Columns.Add("Base de datos", 190, HorizontalAlignment.Left)
                                .Columns.Add("Acceso", 120, HorizontalAlignment.Left)
                            End If
                            item = New ListViewItem
                            item.Name = sUsuario
                            item.Text = sUsuario
                            item.ToolTipText = Trim(dtt.Rows(Fila)("Aplicacion").ToString)
                            .Items.Add(item)


                            subitem = New ListViewItem.ListViewSubItem
                            ' Sessions on master are labelled with the product name instead of a
                            ' database name.
                            If Trim(dtt.Rows(Fila)("BaseDeDatos").ToString.ToUpper) = "MASTER" Then
                                subitem.Text = Application.ProductName
                            Else
                                subitem.Text = Trim(dtt.Rows(Fila)("BaseDeDatos")) & " (" & Trim(dtt.Rows(Fila)("Aplicacion")) & ")"
                            End If
                            item.SubItems.Add(subitem)

                            subitem = New ListViewItem.ListViewSubItem
                            ' A last activity in year 1900 is displayed as the current local time
                            ' instead.
                            If CDate(sAcceso).Year = 1900 Then
                                subitem.Text = Format(Now(), "dd/MM/yyyy hh:mm:ss")
                            Else
                                subitem.Text = sAcceso
                            End If
                            item.SubItems.Add(subitem)

                        End If
                    Next
                End If

                ' With no point-of-sale rows a single total is shown, e.g. three listed sessions
                ' and a licence value of 5 give "Sesiones activas: 3 (5)"; otherwise client and
                ' point-of-sale counts are shown against their separate licence limits.
                If i = 0 Then
                    lbUsers.Text = "Sesiones activas: " & lvUsers.Items.Count & " (" & Licencia.tRegistro.Usuarios & ")"
                Else
                    lbUsers.Text = Aplicacion.NOM_APLICACIO_CLIENT & ": " & iNTpv & " (" & Licencia.tRegistro.Usuarios & ")"
                    lbUsers.Text = lbUsers.Text & vbCrLf & "TelviZa Tpv NET: " & i & " (" & Licencia.tRegistro.Tiendas & ")"
                End If
                lbUsers.Text = lbUsers.Text & vbCrLf & "Nº Serie: " & Licencia.tRegistro.NumSerie

            End With

        Catch Exc As Exception
            ' Any failure, including the connection to master, ends the load and leaves only the
            ' message row.
            VisualizarMensaje(Exc.Message)
        End Try

    End Sub

    Private Sub CargarUsuariosWS()

        Dim dtt As DataTable
        Dim Fila As Integer
        Dim iUsuarios As Integer
        Dim iNTpv As Integer
        Dim iNWeb As Integer
        Dim sSerie As String

        Dim ItemSesión As ListViewItem
        Dim ItemSub As ListViewItem.ListViewSubItem
        Dim ItemPC As ListViewItem.ListViewSubItem
        Dim ItemAcceso As ListViewItem.ListViewSubItem

        Try

            ' Registry data is initialised before NumSerie is read below.
            Licencia.InicializarRegistroWS()
            sSerie = ""
            'Añadido 200904 para que salga el num de serie bien.
            If Aplicacion.blnLicenciaFree Then
                sSerie = Aplicacion.oIniIO.GetString("Licencia", "NSerie", "")
                Licencia.tRegistro.NumSerie = sSerie
            End If

            ' First table of the service result; the second argument is passed empty.
            dtt = Aplicacion.WSLicencia.TotalSesionesActivas(Licencia.tRegistro.NumSerie, "").Tables(0).Copy
            iUsuarios = 0
            iNTpv = 0
            iNWeb = 0

            With lvUsers
                ' Unlike the SQL path, the four columns are rebuilt on every load.
                .Clear()
                lbUsers.Text = ""

                ' Columnas
                .Columns.Add("Sesión", 105, HorizontalAlignment.Left)
                .Columns.Add("Programa", 75, HorizontalAlignment.Left)
                .Columns.Add("Usuario", 110, HorizontalAlignment.Left)
                .Columns.Add("Acceso", 127, HorizontalAlignment.Left)

                If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                    With lvUsers
                        For Fila = 0 To dtt.Rows.Count - 1

                            ' Counts by application type RS, TPV or WEB; rows of any other type
                            ' are still listed but not counted.
                            If dtt.Rows(Fila)("TipoAplicacion") = "RS" Then
                                iUsuarios = iUsuarios + 1
                            End If
                            If dtt.Rows(Fila)("TipoAplicacion") = "TPV" Then
                                iNTpv = iNTpv + 1
                            End If
                            If dtt.Rows(Fila)("TipoAplicacion") = "WEB" Then
                                iNWeb = iNWeb + 1
                            End If

                            ItemSesión = New ListViewItem
                            ItemSesión.Text = dtt.Rows(Fila)("NombreMaquina")
                            ItemSesión.ToolTipText = dtt.Rows(Fila)("IP")
                            .Items.Add(ItemSesión)

                            ' Sub-item 1 shows the type and keeps the user in its Tag, which
                            ' BtLiberar sends to the service.
                            ItemPC = New ListViewItem.ListViewSubItem
                            ItemPC.Text = dtt.Rows(Fila)("TipoAplicacion")
                            ItemPC.Tag = dtt.Rows(Fila)("Usuario")
                            ItemSesión.SubItems.Add(ItemPC)

                            ItemAcceso = New ListViewItem.ListViewSubItem
                            ' IIf maps null start user and session id to empty strings; sub-item
                            ' 2's Tag is the session id BtLiberar sends.
                            ItemAcceso.Text = IIf(dtt.Rows(Fila)("UsuarioInicio") Is DBNull.Value, "", dtt.Rows(Fila)("UsuarioInicio"))
                            ItemAcceso.Tag = IIf(dtt.Rows(Fila)("SessionId") Is DBNull.Value, "", dtt.Rows(Fila)("SessionId"))
                            ItemSesión.SubItems.Add(ItemAcceso)

                            ItemSub = New ListViewItem.ListViewSubItem
                            ' Start date is converted to text implicitly; this sub-item also keeps
                            ' the session id in its Tag.
                            ItemSub.Text = dtt.Rows(Fila)("FechaInicio")
                            ItemSub.Tag = dtt.Rows(Fila)("SessionId")
                            ItemSesión.SubItems.Add(ItemSub)

                        Next
                    End With
                End If
                ' Free licences show one total against the allowance from the service; + binds
                ' tighter than &, so 2 RS, 1 TPV and 0 WEB sessions give "Licencias: 3 (…)".
                If Aplicacion.blnLicenciaFree Then
                    With lbUsers
                        'el numero de usuarios que hay concurrentes licencia free 
                        lbUsers.Text = lbUsers.Text & "Licencias: " & iNWeb + iNTpv + iUsuarios & " (" & Aplicacion.WSLicencia.Usuarios(sSerie) & ")"
                    End With
                Else
                    ' Paid licences show client and point-of-sale counts against registry limits.
                    lbUsers.Text = Aplicacion.NOM_APLICACIO_CLIENT & ": " & iUsuarios & " (" & Licencia.tRegistro.Usuarios & ")"
                    lbUsers.Text = lbUsers.Text & vbCrLf & "TelviZa Tpv NET: " & iNTpv & " (" & Licencia.tRegistro.Tiendas & ")"
                End If
                lbUsers.Text = lbUsers.Text & vbCrLf & "Nº Serie: " & Licencia.tRegistro.NumSerie

            End With

        Catch Exc As Exception
            VisualizarMensaje(Exc.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the whole list, columns included, with a single message row; any error while doing
    ''' so is ignored.
    ''' </summary>
    Private Sub VisualizarMensaje(ByVal sMensaje As String)
        Dim item As ListViewItem

        Try
            With Me.lvUsers
                .Clear()
                ' The single column is sized to the list width minus 100 pixels.
                .Columns.Add("Errores detectados", .Width - 100, HorizontalAlignment.Left)

                item = New ListViewItem
                item.Text = sMensaje
                .Items.Add(item)

            End With

        Catch Exc As Exception

        End Try
    End Sub

    ' Miramos si la empresa ya ha sido actualizada
    Private Function ObtenerDatosEmpresa(ByVal sBaseDeDades As String) As Boolean
        ' Returns True only if the named database's Empresa table can be read and has at least one
        ' row.
        Dim dtt As DataTable
        Dim bExisteEmpresa As Boolean = False
        Dim CMD As New SqlCommand
        Dim ConnexioEmpresa As SqlConnection
        Dim sQuery As String
        Dim sConnect As String

        ' Connects to the given database with the shared server and login and a 120-second connect
        ' timeout.
        sConnect = "Initial Catalog=" & sBaseDeDades & ";Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Pwd & " ;Connect Timeout=120"
        ConnexioEmpresa = New SqlConnection(sConnect)

        'si no hay conexion eso va cayendo... sobre todo para conexiones lentas
        Try
            ' Opening is tried twice; if both fail a message box shows the error and False is
            ' returned.
            ConnexioEmpresa.Open()
        Catch ex As Exception
            Try
                ConnexioEmpresa.Open()
            Catch ex2 As Exception
                MsgBox(ex2.Message)
                Exit Function
            End Try
        End Try
        Try

            CMD.Connection = ConnexioEmpresa

            Dim dds As New DataSet
            ' The database name is bracket-quoted with ] doubled, so names containing brackets
            ' still form a valid identifier.
            sQuery = "SELECT ActivarJerarquiaFamiliaSubfamilia, ActivarJerarquiaFabricanteMarca " & _
                     "FROM [" & Replace(sBaseDeDades, "]", "]]") & "].dbo.Empresa "

            CMD.CommandText = sQuery

            Dim Consulta As New SqlDataAdapter(CMD)
            Consulta.Fill(dds)

            dtt = dds.Tables(0).Copy()

            ' Any query failure skips this line, so the function then returns False.
            bExisteEmpresa = (dtt.Rows.Count > 0)
            ConnexioEmpresa.Close()

        Catch ex3 As Exception

        End Try
        Return bExisteEmpresa
    End Function

    ''' <summary>
    ''' Sets sUsuario to the host name and sAcceso to the last-activity text of one process at the
    ''' given network address, or leaves both empty when nothing is found or any error occurs.
    ''' </summary>
    Private Sub ObtenerInfConexion(ByRef sUsuario As String, ByRef sAcceso As String, ByVal sNet As String, ByRef dttInf As DataTable)
        sUsuario = ""
        sAcceso = ""

        Dim Consulta As SqlDataAdapter
        Dim ConnexioServer As SqlConnection
        Dim dds As DataSet
        ' Ascending order with TOP 1 picks the process with the earliest last_batch at that
        ' address.
        Dim Comanda As String = "SELECT TOP 1 hostname, last_batch " & _
                                "From sysprocesses WHERE net_address = @NetAddress ORDER BY last_batch "

        Dim CMD As New SqlCommand
        Dim StringBuilderServer As New SqlConnectionStringBuilder
        ConnexioServer = New SqlConnection
        dds = New DataSet

        Try
            StringBuilderServer.DataSource = Servidor
            StringBuilderServer.InitialCatalog = "master"
            StringBuilderServer.IntegratedSecurity = False
            StringBuilderServer.UserID = Usuario
            StringBuilderServer.Password = Pwd
            ConnexioServer = New SqlConnection(StringBuilderServer.ConnectionString)

            ConnexioServer.Open()
            CMD.Connection = ConnexioServer
            CMD.CommandText = Comanda
            ' A null address is sent as an empty string so the parameter always has a value.
            CMD.Parameters.AddWithValue("@NetAddress", If(sNet, ""))
            Consulta = New SqlDataAdapter(CMD)
            Consulta.Fill(dds)

            ' Replaces the caller's table with a copy of the result through the ByRef argument.
            dttInf = dds.Tables(0).Copy

            If dttInf.Rows.Count > 0 Then
                ' DataRow column lookup falls back to a case-insensitive match, so HostName finds
                ' the hostname column.
                sUsuario = Trim(dttInf.Rows(0)("HostName"))
                sAcceso = Trim(dttInf.Rows(0)("last_batch"))
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
