' Edits the till's connection and placement settings and saves them to an ini file beside the
' executable. On load, PreparaLayout sets captions and images, and CargarValores fills the
' controls from the values Aplicacion already holds. Each combo fills its list the first time it
' gets focus while the list is empty: servers by network enumeration, databases from master or a
' file picker for SQL Server Compact, and stores, tills and sections from the chosen database.
' TextChanged handlers clear dependent fields so that they reload for the new choice. The text
' "SQL Server Compact" in cbServidor switches every query to the SqlCe path, and F12 or Escape,
' from a key or a button, ends the dialog through ProcesaTecla.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports TelviZa.Helpers
Imports Microsoft.SqlServer.Management.Smo
Imports TelviZa.Win.Controls
Imports System.ServiceProcess
Imports DevExpress.XtraEditors

Public Class frmINI

    ''' <summary>
    ''' Backing field for ConexionOK, which NombreCaja and NombreTienda check before querying. This
    ''' class only reads it, so those lookups return an empty string unless a caller sets ConexionOK
    ''' to True before the form loads.
    ''' </summary>
    Private bConexion As Boolean
    Public Property ConexionOK() As Boolean
        Get
            Return bConexion
        End Get
        Set(ByVal value As Boolean)
            bConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the main server list with "(LOCAL)" first, then each enumerated server, then the "SQL
    ''' Server Compact" entry last. It runs from cbServidor_Enter only while the list is empty, so
    ''' the slow enumeration happens once.
    ''' </summary>
    Private Sub CargarServidoresSQL()
        Dim drTemp As DataRow
        Dim dtServers As System.Data.DataTable
        Dim strHostServer As String = ""
        Dim strServidor As String

        Try
            ' The wait cursor is reset on both the success path and the error path, because the
            ' enumeration can take several seconds.
            Cursor = Cursors.WaitCursor

            ' With no argument, SMO enumerates the servers visible on the network. The emergency
            ' list passes True to get local servers only.
            dtServers = SmoApplication.EnumAvailableSqlServers()

            cbServidor.Properties.Items.Clear()
            cbServidor.Properties.Items.Add("(LOCAL)")
            For Each drTemp In dtServers.Rows
                ' Default instances come back with a DBNull or empty Instance. Server "CAJA1" with
                ' Instance "SQLEXPRESS" gives "CAJA1\SQLEXPRESS", and with no instance it gives
                ' "CAJA1".
                If drTemp("Instance") IsNot DBNull.Value AndAlso drTemp("Instance").ToString.Length > 0 Then
                    strServidor = drTemp("Server").ToString & "\" & drTemp("Instance").ToString
                Else
                    strServidor = drTemp("Server").ToString
                End If
                cbServidor.Properties.Items.Add(strServidor)
            Next drTemp
            ' This literal must match exactly the "SQL Server Compact" comparisons in the loaders,
            ' the name lookups, the TextChanged handler and ProcesaTecla.
            cbServidor.Properties.Items.Add("SQL Server Compact")
            Cursor = Cursors.Default

        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Builds the emergency server list in the same Server or Server\Instance format, but from
    ''' local servers only and without the "(LOCAL)" or Compact entries. It is called from
    ''' cbServidorE_Enter and cbBases_TextChanged while the list is empty.
    ''' </summary>
    Private Sub CargarServidoresSQLEmergencia()
        Dim drTemp As DataRow
        Dim dtServers As System.Data.DataTable
        Dim strHostServer As String = ""
        Dim strServidor As String

        Try
            Cursor = Cursors.WaitCursor

            dtServers = SmoApplication.EnumAvailableSqlServers(True)

            cbServidorE.Properties.Items.Clear()

            For Each drTemp In dtServers.Rows
                If drTemp("Instance") IsNot DBNull.Value And drTemp("Instance").ToString.Length > 0 Then
                    strServidor = drTemp("Server").ToString & "\" & drTemp("Instance").ToString
                Else
                    strServidor = drTemp("Server").ToString
                End If
                cbServidorE.Properties.Items.Add(strServidor)
            Next drTemp
            Cursor = Cursors.Default

        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Error conectando con servidores de emergencia: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the user databases on the chosen server by connecting to master with the login from
    ''' txUsuario and txPassword. Names are appended without clearing the list first;
    ''' cbServidor_TextChanged clears the list when the server changes.
    ''' </summary>
    Private Sub CargarBDDSQL()
        ' An empty server name returns without a message.
        If cbServidor.Text = "" Then Exit Sub

        Dim dtTemp As System.Data.DataTable
        Dim i As Integer
        Dim SQLConexion As SqlConnection = Nothing
        Dim strSQL As String
        Dim cadena As String

        Try

            Dim strCadenaConex As String = "Initial Catalog=Master;Data Source=" & cbServidor.Text & _
            ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            Dim da As SqlDataAdapter
            Dim ds As DataSet
            Dim orden As SqlCommand
            SQLConexion = New SqlConnection
            SQLConexion.ConnectionString = strCadenaConex

            ' A bad login or an unreachable server throws here, and the Catch reports it and
            ' leaves the list as it was.
            SQLConexion.Open()

            ' Both queries leave out master, model, msdb and tempdb, comparing in upper case so
            ' that any casing of those names is excluded.
            If txPassword.Text = "" Then
                strSQL = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                strSQL = strSQL & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            Else
                strSQL = "SELECT Name FROM SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                strSQL = strSQL & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            End If


            ds = New DataSet
            orden = New SqlCommand(strSQL, SQLConexion)
            da = New SqlDataAdapter(orden)
            da.Fill(ds)

            ' Rows are read by position from a copy of the filled table; zero rows add nothing.
            dtTemp = ds.Tables(0).Copy

            If dtTemp.Rows.Count > 0 Then
                For i = 0 To dtTemp.Rows.Count - 1
                    cbBases.Properties.Items.Add(dtTemp.Rows(i).Item("Name"))
                Next i
            End If
        Catch ex As Exception
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The Finally closes the connection on success, on a query error and on a failed Open.
            If SQLConexion IsNot Nothing Then SQLConexion.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Sets the touch keyboard on the four credential boxes, sets the translated captions (keyed by
    ''' the form name or "Generico") and loads images from the resource store. Load runs it before
    ''' CargarValores.
    ''' </summary>
    Private Sub PreparaLayout()
        txUsuario.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil
        txPassword.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil
        txUsuarioE.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil
        txPasswordE.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil
        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText")
        ' Esc and F12 here are the same keys that ProcesaTecla handles.
        pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)
        pnbAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        pnbConectar.Text = Aplicacion.CadenaTraducida("Generico", "Conexion")


        pnbSalir.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Salir.png"), System.Drawing.Image)
        pnbAceptar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Aceptar.png"), System.Drawing.Image)
        pnbConectar.Image = CType(Aplicacion.resImagenes.GetResource("General.Emergencia.png"), System.Drawing.Image)
        pnbCabecera.Image = CType(Aplicacion.resImagenes.GetResource("48x48-ConfigurarINI.png"), System.Drawing.Image)
        pnbCabecera.Text = Aplicacion.CadenaTraducida(Me.Name, "Cabecera")
        lbServidor.Text = Aplicacion.CadenaTraducida(Me.Name, "Servidor")
        lbBase.Text = Aplicacion.CadenaTraducida(Me.Name, "Base")
        lbCaja.Text = Aplicacion.CadenaTraducida(Me.Name, "Caja")
        lbPassword.Text = Aplicacion.CadenaTraducida(Me.Name, "Password")
        lbResolucion.Text = Aplicacion.CadenaTraducida(Me.Name, "Resolucion")
        lbSesion.Text = Aplicacion.CadenaTraducida(Me.Name, "Usuario")
        lbTienda.Text = Aplicacion.CadenaTraducida(Me.Name, "Tienda")
        lbSeccion.Text = Aplicacion.CadenaTraducida("Generico", "Seccion")
        lbSector.Text = Aplicacion.CadenaTraducida("Generico", "Sector")
        LabelControl2.Text = Aplicacion.CadenaTraducida("Generico", "ServidorPrincipal")
        LabelControl1.Text = Aplicacion.CadenaTraducida("Generico", "ServidorEmergencia")
        LabelControl3.Text = Aplicacion.CadenaTraducida("Generico", "Otros")
        lbServidorE.text = Aplicacion.CadenaTraducida(me.name, "Servidor")
        lbSesionE.Text = aplicacion.CadenaTraducida(me.name, "Usuario")
        lbPasswordE.text = aplicacion.CadenaTraducida(me.name, "Password")
        ' cbTiendas_TextChanged re-evaluates this panel state after it refreshes bActivadoSistemaE
        ' for the chosen store.
        PnEmergencia.Enabled = Aplicacion.bActivadoSistemaE
    End Sub
    ''' <summary>
    ''' The fixed sector list uses "CODE - Name" items, and ProcesaTecla stores only the text before
    ''' the first "-".
    ''' </summary>
    Private Sub CargarSectores()
        cbSector.Properties.Items.Clear()
        cbSector.Properties.Items.Add("GEN - Genérico")
        cbSector.Properties.Items.Add("RES - Restauración")
        cbSector.Properties.Items.Add("CONF - Confección/Téxtil")
        cbSector.Properties.Items.Add("ALI - Alimentación")
    End Sub
    ''' <summary>
    ''' Collects the distinct display sizes as "WxH" items. A size that Constantes.CompareSettings
    ''' finds already in arAuxiliar is skipped, so each size is listed once.
    ''' </summary>
    Private Sub CargarResolucion()
        Dim dm As New Constantes.DEVMODE
        Dim nIndex As Integer = 0
        Dim arAuxiliar As New ArrayList

        ' The mode index starts at -1 and rises by one per call, and the loop ends at the first
        ' call that returns False.
        nIndex = -1

        While Constantes.EnumDisplaySettings(0, nIndex, dm)

            If Not Constantes.CompareSettings(dm, arAuxiliar) Then

                cbResolucion.Properties.Items.Add(dm.dmPelsWidth & "x" & dm.dmPelsHeight)
                arAuxiliar.Add(dm.dmPelsWidth & "x" & dm.dmPelsHeight)
            End If

            nIndex += 1

        End While

        ' The helper list only serves to detect duplicates during this fill.
        arAuxiliar.Clear()

    End Sub
    ''' <summary>
    ''' Lists "number - name" for each row of Tiendas in the chosen database. A failed Open exits
    ''' without a message, and a read error blanks cbTiendas. It runs from cbTiendas_Enter while the
    ''' list is empty.
    ''' </summary>
    Private Sub CargarTiendas()

        If cbBases.Text = "" Then Exit Sub

        Dim strSQL As String
        strSQL = "SELECT NumeroDeTienda,Nombre FROM Tiendas"

        If cbServidor.Text = "SQL Server Compact" Then
            Dim SQl As SqlCeDataReader
            Dim command As SqlCeCommand
            Dim conexionBDD As SqlCeConnection
            Dim cadenaConex As String

            ' For Compact, the database text is the .sdf file path chosen through btBuscar, and
            ' only the password is used; no user is sent.
            cadenaConex = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            conexionBDD = New SqlCeConnection(cadenaConex)
            command = New SqlCeCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    ' GetInt32 requires NumeroDeTienda to be a 32-bit integer. Any other type
                    ' throws, and the Catch blanks the store text.
                    cbTiendas.Properties.Items.Add(SQl.GetInt32(0) & " - " & SQl.GetString(1))
                End While
                SQl.Close()
            Catch ex As Exception
                cbTiendas.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        Else
            Dim SQl As SqlDataReader
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            ' NombreCaja, NombreTienda, CargarCajas and CargarSecciones build this same connection
            ' string, so a change to its format has to be made in each of them.
            cadenaConex = "Initial Catalog=" & cbBases.Text & ";Data Source=" & _
                    cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    cbTiendas.Properties.Items.Add(SQl.GetInt32(0) & " - " & SQl.GetString(1))
                End While
                SQl.Close()
            Catch ex As Exception
                cbTiendas.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns the name of the till stored in Aplicacion, or an empty string when ConexionOK is
    ''' False or the query throws. A DBNull name throws in CStr and also ends in the Catch.
    ''' </summary>
    Private Function NombreCaja() As String
        Dim strSQL As String
        Dim cNombreCaja As String

        If ConexionOK = False Then Return ""

        ' The numbers come from Aplicacion, not from the combos, so this looks up the saved till
        ' whatever the combos show.
        strSQL = "SELECT NombreCaja FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja

        If cbServidor.Text = "SQL Server Compact" Then
            Dim command As SqlCeCommand
            Dim conexionBDD As SqlCeConnection
            Dim cadenaConex As String

            cadenaConex = "Data Source=" & cbBases.Text & ";Max Database Size =4091; Max Buffer Size = 1024; Password =" & txPassword.Text
            conexionBDD = New SqlCeConnection(cadenaConex)
            command = New SqlCeCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()

                cNombreCaja = CStr(command.ExecuteScalar)

                conexionBDD.Close()

                Return cNombreCaja
            Catch ex As Exception
                conexionBDD.Close()
                Return ""
            End Try
        Else
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            cadenaConex = "Initial Catalog=" & cbBases.Text & ";Data Source=" & _
                 cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()

                cNombreCaja = CStr(command.ExecuteScalar)

                conexionBDD.Close()

                Return cNombreCaja
            Catch ex As Exception
                conexionBDD.Close()
                Return ""
            End Try
        End If
    End Function
    ''' <summary>
    ''' Looks up the saved store's name the same way NombreCaja looks up the till's, with the same
    ''' empty-string results on a false ConexionOK or an error.
    ''' </summary>
    Private Function NombreTienda() As String
        Dim strSQL As String
        Dim cNombreTienda As String

        If ConexionOK = False Then Return ""

        strSQL = "SELECT Nombre FROM Tiendas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda

        If cbServidor.Text = "SQL Server Compact" Then
            Dim command As SqlCeCommand
            Dim conexionBDD As SqlCeConnection
            Dim cadenaConex As String

            cadenaConex = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            conexionBDD = New SqlCeConnection(cadenaConex)
            command = New SqlCeCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()

                cNombreTienda = CStr(command.ExecuteScalar)

                conexionBDD.Close()

                Return cNombreTienda
            Catch ex As Exception
                conexionBDD.Close()
                Return ""
            End Try
        Else
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            cadenaConex = "Initial Catalog=" & cbBases.Text & ";Data Source=" & _
                 cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()

                cNombreTienda = CStr(command.ExecuteScalar)

                conexionBDD.Close()

                Return cNombreTienda
            Catch ex As Exception
                conexionBDD.Close()
                Return ""
            End Try
        End If
    End Function
    ''' <summary>
    ''' Lists "number - name" for the tills of the store chosen in cbTiendas, passing the store
    ''' number as a parameter on both providers. Unlike CargarTiendas, a failed Open shows the error
    ''' message.
    ''' </summary>
    Private Sub CargarCajas()
        If cbTiendas.Text = "" Then Exit Sub
        Dim strSQL As String
        Dim intTienda As Integer
        strSQL = "SELECT NumeroDeCaja,NombreCaja FROM Cajas WHERE NumeroDeTienda=@NumeroDeTienda"
        ' Parses the store number before "-" (or the whole text when it has none), so "3 - Norte"
        ' and "3" give 3. A non-numeric prefix clears the till and stops.
        If Not Integer.TryParse(Trim(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text & "-", "-") - 1)), intTienda) Then
            cbCajas.Text = ""
            Exit Sub
        End If

        If cbServidor.Text = "SQL Server Compact" Then
            Dim SQl As SqlCeDataReader
            Dim command As SqlCeCommand
            Dim conexionBDD As SqlCeConnection
            Dim cadenaConex As String

            cadenaConex = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            conexionBDD = New SqlCeConnection(cadenaConex)
            command = New SqlCeCommand(strSQL, conexionBDD)
            ' AddWithValue takes its type from the Integer, so the parameter is sent as an int.
            command.Parameters.AddWithValue("@NumeroDeTienda", intTienda)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    ' NumeroDeCaja is read with GetInt16, unlike the Int32 store number. A column
                    ' of any other type throws, and the Catch blanks cbCajas.
                    cbCajas.Properties.Items.Add(SQl.GetInt16(0) & " - " & SQl.GetString(1))
                End While
                SQl.Close()
            Catch ex As Exception
                cbCajas.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        Else
            Dim SQl As SqlDataReader
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            cadenaConex = "Initial Catalog=" & cbBases.Text & ";Data Source=" & _
                     cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)
            command.Parameters.AddWithValue("@NumeroDeTienda", intTienda)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    cbCajas.Properties.Items.Add(SQl.GetInt16(0) & " - " & SQl.GetString(1))
                End While
                SQl.Close()
            Catch ex As Exception
                cbCajas.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        End If
    End Sub
    ''' <summary>
    ''' Lists each distinct Salon of the Mesas table (GROUP BY gives one row per value) as a
    ''' section. If the list stays empty, cbBases_TextChanged falls back to "1".
    ''' </summary>
    Private Sub CargarSecciones()
        If cbBases.Text = "" Then Exit Sub

        Dim strSQL As String
        strSQL = "SELECT Salon FROM Mesas GROUP BY Salon"

        If cbServidor.Text = "SQL Server Compact" Then
            Dim SQl As SqlCeDataReader
            Dim command As SqlCeCommand
            Dim conexionBDD As SqlCeConnection
            Dim cadenaConex As String

            cadenaConex = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            conexionBDD = New SqlCeConnection(cadenaConex)
            command = New SqlCeCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    ' GetString throws on a NULL or non-text Salon, and the Catch blanks the
                    ' section text.
                    cbSecciones.Properties.Items.Add(SQl.GetString(0))
                End While
                SQl.Close()
            Catch ex As Exception
                cbSecciones.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        Else
            Dim SQl As SqlDataReader
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            cadenaConex = "Initial Catalog=" & cbBases.Text & ";Data Source=" & _
                    cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)

            Try
                conexionBDD.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            Try
                SQl = command.ExecuteReader
                While SQl.Read
                    cbSecciones.Properties.Items.Add(SQl.GetString(0))
                End While
                SQl.Close()
            Catch ex As Exception
                cbSecciones.Text = ""
                conexionBDD.Close()
                Exit Sub
            End Try

            conexionBDD.Close()
        End If
    End Sub
    ''' <summary>
    ''' When an ini file exists, copies the stored settings into the controls; otherwise it resets
    ''' every field. The handlers that setting Text fires do no clearing here, because their lists
    ''' are still empty at load.
    ''' </summary>
    Private Sub CargarValores()
        If Aplicacion.bExisteIni Then
            ' Canal de comunicaciones de la caja
            cbServidor.Text = Aplicacion.Server
            cbBases.Text = Aplicacion.Database
            txPassword.Text = Aplicacion.Pwd
            txUsuario.Text = Aplicacion.User
            ' The store and till texts are rebuilt as "number - name". If the lookup returns an
            ' empty string the text becomes "3 - ", which ProcesaTecla still parses as 3.
            cbTiendas.Text = Aplicacion.intNumeroDeTienda & " - " & NombreTienda()
            cbCajas.Text = Aplicacion.intNumeroDeCaja & " - " & NombreCaja()
            cbResolucion.Text = Aplicacion.Resolucion
            cbSecciones.Text = Aplicacion.Seccion
            cbSector.Text = Aplicacion.Sector

            If Aplicacion.bActivadoSistemaE Then
                cbServidorE.Text = CStr(IIf(Aplicacion.ServerE = "", "", Aplicacion.ServerE))
                ' Empty stored emergency credentials are replaced with the same defaults that
                ' cbTiendas_TextChanged uses: user "vg" and the default password text.
                txPasswordE.Text = CStr(IIf(Aplicacion.PwdE = "", "<DEFAULT_PASSWORD>", Aplicacion.PwdE))
                txUsuarioE.Text = CStr(IIf(Aplicacion.UserE = "", "vg", Aplicacion.UserE))
            Else
                txPasswordE.Text = ""
                txUsuarioE.Text = ""
                cbServidorE.Text = ""
            End If
            ' The Conectar button is enabled only when an emergency server is named;
            ' cbServidorE_TextChanged keeps that rule after load.
            pnbConectar.Enabled = Not (cbServidorE.Text = "")


            ' In Compact mode the emergency panel is hidden and the form is shortened to 325. The
            ' height change raises Resize, which re-lays out the controls.
            If Aplicacion.SqlCompact Then
                txUsuario.Enabled = False
                btBuscar.Visible = True
                PnEmergencia.Visible = False
                Me.Height = 325
            Else
                txUsuario.Enabled = True
                btBuscar.Visible = False
            End If


        Else
            ' With no ini file, every list and field is cleared, and the sector list is loaded
            ' with its first item selected, so a first save writes "GEN " unless the user changes
            ' it.
            cbServidor.Properties.Items.Clear()
            cbBases.Properties.Items.Clear()
            cbTiendas.Properties.Items.Clear()
            cbCajas.Properties.Items.Clear()

            cbServidor.Text = ""
            cbBases.Text = ""
            txPassword.Text = ""
            txUsuario.Text = ""
            cbTiendas.Text = ""
            cbCajas.Text = ""
            cbSecciones.Text = ""
            txPasswordE.Text = ""
            txUsuarioE.Text = ""
            cbServidorE.Properties.Items.Clear()
            cbSecciones.Properties.Items.Clear()
            CargarSectores()
            If cbSector.Properties.Items.Count > 0 Then cbSector.SelectedIndex = 0

        End If
    End Sub
    ''' <summary>
    ''' Returns True only for F12 and Escape, which KeyDown then marks as handled. The buttons call
    ''' it with the same keys, so the key and the button follow the same path.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As Keys) As Boolean
        Dim UIni As IniFileIO
        Dim strNomFichIni As String
        Dim brTeclaProcesada As Boolean = True

        Select Case Key
            Case Keys.F12
                ' Both the store and the till must be filled in; otherwise a stop message is shown
                ' and the form stays open.
                If cbTiendas.Text = "" Or cbCajas.Text = "" Then
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_TiendaCaja"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Else
                    ' The file sits next to the executable (beside the till, the till's own, as
                    ' the start reads it). Each key is written separately, so keys not listed here
                    ' stay as they were.
                    strNomFichIni = Application.StartupPath & "\GARSADEXTpvNet.ini"
                    If IO.File.Exists(Application.StartupPath & "\VGETpvNet.ini") Then strNomFichIni = Application.StartupPath & "\VGETpvNet.ini"

                    UIni = New IniFileIO(strNomFichIni)

                    UIni.WriteString("UltimaEmpresa", "Servidor", cbServidor.Text)
                    UIni.WriteString("UltimaEmpresa", "Usuario", txUsuario.Text)
                    ' Both passwords are written through Aplicacion.Encriptar, not as typed.
                    UIni.WriteString("UltimaEmpresa", "Password", Aplicacion.Encriptar(txPassword.Text, True))
                    UIni.WriteString("UltimaEmpresa", "BaseDeDatos", cbBases.Text)
                    ' Takes the text before the first "-". For "12 - Centro", InStr gives 4,
                    ' Mid(…,1,3) gives "12 " and CInt gives 12. Text typed with no "-", such as
                    ' "12", is taken whole.
                    UIni.WriteInteger("Tienda", "NumeroDeTienda", CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text & "-", "-") - 1)))
                    ' The till number is parsed the same way, so a till text without a numeric
                    ' prefix cannot be saved. Items loaded by CargarCajas always start with the
                    ' number.
                    UIni.WriteInteger("Caja", "NumeroDeCaja", CInt(Mid(cbCajas.Text, 1, InStr(cbCajas.Text & "-", "-") - 1)))
                    UIni.WriteString("UltimaEmpresa", "Seccion", cbSecciones.Text)
                    ' Only the code before the first "-" is kept: "RES - Restauración" has its "-"
                    ' at position 5, so Mid(…, 1, 4) stores "RES ". Text with no "-" is stored
                    ' whole.
                    If InStr(cbSector.Text, "-") > 0 Then
                        UIni.WriteString("UltimaEmpresa", "Sector", Mid(cbSector.Text, 1, InStr(cbSector.Text, "-") - 1))
                    Else
                        UIni.WriteString("UltimaEmpresa", "Sector", cbSector.Text)
                    End If


                    ' When Aplicacion.bConservarSistemaEmergencia is True, the emergency keys are
                    ' not written and the file keeps its earlier values.
                    If Not (Aplicacion.bConservarSistemaEmergencia) Then
                        UIni.WriteString("Emergencia", "Servidor", cbServidorE.Text)
                        UIni.WriteString("Emergencia", "Usuario", txUsuarioE.Text)
                        UIni.WriteString("Emergencia", "Password", Aplicacion.Encriptar(txPasswordE.Text, True))
                    End If

                    ' The SQLCOMPACT flag is derived from the server text alone.
                    If cbServidor.Text = "SQL Server Compact" Then
                        UIni.WriteString("UltimaEmpresa", "SQLCOMPACT", "S")
                    Else
                        UIni.WriteString("UltimaEmpresa", "SQLCOMPACT", "N")
                    End If

                    ' The resolution goes into a section named after the database text (a full
                    ' .sdf path for Compact), so each database keeps its own resolution.
                    UIni.WriteString(cbBases.Text, "Resolucion", cbResolucion.Text)
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_Aviso"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Setting DialogResult closes the modal form and returns OK to the caller that
                    ' showed it.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                brTeclaProcesada = False
        End Select

        Return brTeclaProcesada
    End Function

    ''' <summary>
    ''' Tests the emergency server by connecting to MASTER with the emergency credentials and
    ''' running a one-row query on dbo.spt_values. It returns an empty string on success, or the
    ''' exception message.
    ''' </summary>
    Private Function ComprobandoConexion() As String
        Dim strResultado As String = ""
        Dim Conexion As Boolean = True

        If Conexion Then
            Dim strSQL As String

            'Comprobamos que podemos conectar
            strSQL = "SELECT  TOP 1 * FROM dbo.spt_values"
            Dim command As SqlCommand
            Dim conexionBDD As SqlConnection
            Dim cadenaConex As String

            cadenaConex = "Initial Catalog=MASTER;Data Source=" & cbServidorE.Text & ";User Id=" & txUsuarioE.Text & ";Pwd=" & txPasswordE.Text
            conexionBDD = New SqlConnection(cadenaConex)
            command = New SqlCommand(strSQL, conexionBDD)
            Try
                conexionBDD.Open()

                ' ExecuteNonQuery discards the row; only whether the query runs matters.
                command.ExecuteNonQuery()

            Catch ex As Exception
                strResultado = ex.Message

            End Try
            ' Close runs after the Try whether Open failed or not.
            conexionBDD.Close()
        Else
            strResultado = "ERROR DATABASE"

        End If
        Return strResultado
    End Function

#Region "-> M E T O D O S   D E   E V E N T O S"

    Private Sub frmINI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Handled is set only for F12 and Escape, so every other key keeps its normal processing.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
    Private Sub frmINI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The layout is set before the values, so that the emergency panel state from
        ' PreparaLayout applies before CargarValores may hide the panel.
        PreparaLayout()
        CargarValores()
    End Sub
    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub
    ''' <summary>
    ''' Once the server list has been loaded, any change of server clears the database, store, till,
    ''' section and credential fields, so that they reload for the new server on their next Enter.
    ''' The user box is disabled and the browse button shown only for Compact.
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged

        If cbServidor.Properties.Items.Count > 0 Then
            cbBases.Properties.Items.Clear()
            cbTiendas.Properties.Items.Clear()
            cbCajas.Properties.Items.Clear()
            cbBases.Text = ""
            txPassword.Text = ""
            txUsuario.Text = ""
            cbTiendas.Text = ""
            cbCajas.Text = ""
            cbSecciones.Text = ""
        End If

        If cbServidor.Text = "SQL Server Compact" Then
            txUsuario.Text = "vg"
            txUsuario.Enabled = False
            btBuscar.Visible = True
        Else
            txUsuario.Enabled = True
            btBuscar.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Once the store list has been loaded, choosing a store clears the till and reloads the
    ''' emergency setting for that store, then fills in or clears the emergency fields to match.
    ''' </summary>
    Private Sub cbTiendas_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTiendas.TextChanged
        If cbTiendas.Properties.Items.Count > 0 Then
            cbCajas.Properties.Items.Clear()
            cbCajas.Text = ""


            'comprobar si esta activado el sistema de emergencia
            Dim intTienda As Integer
            ' If the store number does not parse, the call is skipped and bActivadoSistemaE keeps
            ' its previous value.
            If Integer.TryParse(Trim(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text & "-", "-") - 1)), intTienda) Then Aplicacion.ObtenerSistemaEmergencia(cbBases.Text, cbServidor.Text, txUsuario.Text, txPassword.Text, intTienda)
            PnEmergencia.Enabled = Aplicacion.bActivadoSistemaE
            If Not (Aplicacion.bActivadoSistemaE) Then
                cbServidorE.Text = ""
                txPasswordE.Text = ""
                txUsuarioE.Text = ""
            Else
                ' The first emergency server is picked only when that list is already loaded.
                If cbServidorE.Properties.Items.Count > 0 Then cbServidorE.SelectedIndex = 0
                txPasswordE.Text = "<DEFAULT_PASSWORD>"
                txUsuarioE.Text = "vg"
            End If


        End If
    End Sub
    ''' <summary>
    ''' Once the database list has been loaded, a new database clears the stores, tills and
    ''' sections, loads the emergency servers if needed, and reloads the sections.
    ''' </summary>
    Private Sub cbBases_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.TextChanged

        If cbBases.Properties.Items.Count > 0 Then
            cbTiendas.Properties.Items.Clear()
            cbCajas.Properties.Items.Clear()
            cbSecciones.Properties.Items.Clear()
            cbTiendas.Text = ""
            cbCajas.Text = ""
            If cbServidorE.Properties.Items.Count = 0 Then
                CargarServidoresSQLEmergencia()
            End If
            ' The sections were cleared just above, so this check always passes and
            ' CargarSecciones always runs here.
            If cbSecciones.Properties.Items.Count = 0 Then
                CargarSecciones()
            End If
            If cbSecciones.Properties.Items.Count > 0 Then
                cbSecciones.SelectedIndex = 0
            Else
                ' "1" is the fallback section when Mesas has no rows or the query failed.
                cbSecciones.Text = "1"
            End If

        End If
    End Sub
    ''' <summary>
    ''' The server list is fetched on the first focus and again whenever it is empty.
    ''' </summary>
    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        If (cbServidor.Properties.Items.Count = 0) Then
            CargarServidoresSQL()
        End If
    End Sub
    Private Sub cbServidorE_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidorE.Enter
        If cbServidorE.Properties.Items.Count = 0 Then
            CargarServidoresSQLEmergencia()
        End If
    End Sub
    Private Sub cbServidorE_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidorE.TextChanged
        ' The caption is reset to its translated text, so an "OK" or "ERROR" from an earlier test
        ' is not shown for a different server.
        pnbConectar.Text = Aplicacion.CadenaTraducida("Generico", "Conexion")
        pnbConectar.Enabled = Not (cbServidorE.Text = "")
    End Sub
    ''' <summary>
    ''' For a server, the database list is fetched from master. For Compact the list is never
    ''' filled, so each focus with an empty path opens the file dialog instead.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If (cbBases.Properties.Items.Count = 0) Then
            If Not (cbServidor.Text = "SQL Server Compact") Then
                CargarBDDSQL()
            ElseIf cbBases.Text = "" Then
                btBuscar_Click(sender, e)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user choose an .sdf file as the database. A password is required first, because the
    ''' Compact connection strings use it.
    ''' </summary>
    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        Dim strRutaInicial As String
        Dim strRutaBDD As String

        If txPassword.Text = "" Then
            MsgBox("Introduzca password")
            txPassword.Focus()
            Exit Sub
        End If
        strRutaInicial = Application.StartupPath

        OFD.Filter = "sdf Files (*.sdf)|*.sdf"

        ' Opens in "Server\Data" under the parent of the startup folder: for "C:\App\Bin",
        ' InStrRev finds the last "\" at 7, Mid gives "C:\App\", and the result is
        ' "C:\App\Server\Data".
        OFD.InitialDirectory = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\", Len(Application.StartupPath))) & "Server\Data"

        ' cbBases only changes when a file is chosen, so Cancel keeps the path already entered.
        If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strRutaBDD = OFD.FileName
            cbBases.Text = strRutaBDD
        End If

    End Sub
    Private Sub cbTiendas_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTiendas.Enter
        ' Stores load only while the list is empty; cbBases_TextChanged empties the list so a new
        ' database reloads it.
        If (cbTiendas.Properties.Items.Count = 0) Then
            CargarTiendas()
        End If


    End Sub
    Private Sub cbCajas_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCajas.Enter
        ' Tills load only while the list is empty; cbTiendas_TextChanged empties the list when the
        ' store changes.
        If (cbCajas.Properties.Items.Count = 0) Then
            CargarCajas()
        End If
    End Sub
    Private Sub cbResolucion_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbResolucion.Enter
        ' Display sizes are enumerated once, on the first focus.
        If (cbResolucion.Properties.Items.Count = 0) Then
            CargarResolucion()
        End If
    End Sub
    Private Sub cbSector_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSector.Enter
        ' The sector list is rebuilt only if it is empty.
        If cbSector.Properties.Items.Count = 0 Then CargarSectores()
    End Sub
    Private Sub cbSecciones_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSecciones.Enter
        ' Sections also load on focus, for when cbBases_TextChanged did not run.
        If cbSecciones.Properties.Items.Count = 0 Then CargarSecciones()
    End Sub
    ''' <summary>
    ''' Finds the Windows service of the emergency SQL instance on this computer, starts it if it is
    ''' stopped, then tests the connection and shows "OK" or "ERROR" on the button.
    ''' </summary>
    Private Sub pnbConectar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbConectar.Click
        Dim seServicio As ServiceController = Nothing

        Dim strResultado As String = ""
        Dim servidor As String = ""
        Dim seServicios() As ServiceController
        Dim i As Integer

        Dim bOK As Boolean = False

        servidor = ""
        strResultado = ""
        If cbServidorE.Text = "" Then Exit Sub


        ' With no backslash the server is taken as the default instance "MSSQLSERVER".
        ' "HOST\SQLEXPRESS" maps to the service "MSSQL$SQLEXPRESS", keeping only the text after
        ' the backslash.
        If (InStr(cbServidorE.Text, "\") = 0) Then
            servidor = "MSSQLSERVER"
        Else
            servidor = "MSSQL$" & Mid(cbServidorE.Text, InStr(cbServidorE.Text, "\") + 1)
        End If

        seServicios = ServiceController.GetServices()

        For i = 0 To seServicios.Length - 1
            ' Service names are compared in upper case, and the first match wins.
            If seServicios(i).ServiceName.ToUpper = servidor.ToUpper Then
                seServicio = seServicios(i)
                Exit For
            End If
        Next

        If seServicio IsNot Nothing Then
            ' Refresh reloads the service status before it is read.
            seServicio.Refresh()

            If seServicio.Status = ServiceControllerStatus.Stopped Then
                Try
                    seServicio.Start()
                    bOK = True
                Catch ex As Exception
                    strResultado = ex.Message
                End Try

            ElseIf seServicio.Status = ServiceControllerStatus.Running Then
                ' Any other state, such as StartPending or Paused, leaves bOK False, but the
                ' connection test below still runs.
                bOK = True
            End If

        End If

        ' Every controller from GetServices is disposed, including the matched one, after its
        ' status has been used.
        For i = 0 To seServicios.Length - 1
            seServicios(i).Dispose()
        Next

        ' The test is skipped only when Start threw. If no service matched, bOK is False but
        ' strResultado is still empty, so the test still runs.
        If bOK OrElse strResultado = "" Then
            strResultado = ComprobandoConexion()
        End If
        If strResultado = "" Then
            pnbConectar.Text = "OK"
        Else
            pnbConectar.Text = "ERROR"
            XtraMessageBox.Show(strResultado, Aplicacion.CadenaTraducida(Me.Name, "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Sizes the controls in proportion to the form width and chains their positions. At a width of
    ''' 1000, the buttons get Int(143) = 143, the fields 270, the server labels CInt(98.55) = 99 and
    ''' the store labels CInt(69.39) = 69.
    ''' </summary>
    Private Sub frmINI_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pnbCabecera.Width = Me.Width
        pnbAceptar.Width = CInt(Int(Me.Width / 100 * 14.3))
        pnbSalir.Width = pnbAceptar.Width
        cbServidor.Width = CInt(Int(Me.Width / 100 * 27))
        cbBases.Width = cbServidor.Width
        cbTiendas.Width = cbServidor.Width
        cbCajas.Width = cbServidor.Width
        txUsuario.Width = cbServidor.Width
        txPassword.Width = cbServidor.Width
        cbSecciones.Width = cbServidor.Width
        cbSector.Width = cbServidor.Width
        cbServidorE.Width = cbServidor.Width
        txPasswordE.Width = cbServidor.Width
        pnbConectar.Width = cbServidor.Width
        txUsuarioE.Width = cbServidor.Width

        ' Each rule is stretched from its own left edge to the right edge of the last control in
        ' its row.
        WiCHorizontalRule2.Width = (cbTiendas.Left + cbTiendas.Width) - WiCHorizontalRule2.Left
        WiCHorizontalRule1.Width = (txPasswordE.Left + txPasswordE.Width) - WiCHorizontalRule1.Left
        WiCHorizontalRule3.Width = (cbResolucion.Left + cbResolucion.Width) - WiCHorizontalRule3.Left


        lbServidor.Width = CInt(txPassword.Width / 100 * 36.5)
        lbSesion.Width = lbServidor.Width
        lbPassword.Width = lbServidor.Width
        lbPasswordE.Width = lbServidor.Width
        lbBase.Width = lbServidor.Width
        lbTienda.Width = CInt(txPassword.Width / 100 * 25.7)
        lbCaja.Width = lbTienda.Width
        lbSeccion.Width = lbTienda.Width
        lbSector.Width = lbTienda.Width
        lbServidorE.Width = lbServidor.Width
        lbSesionE.Width = lbServidor.Width


        ' The resolution combo is right-aligned, 50 pixels left of the button column, and its
        ' label sits 20 pixels to its left.
        cbResolucion.Left = Me.Width - cbResolucion.Width - pnbAceptar.Width - 50

        lbResolucion.Left = cbResolucion.Left - lbResolucion.Width - 20

        cbServidor.Left = lbServidor.Left + lbServidor.Width + 10
        cbBases.Left = cbServidor.Left
        txPassword.Left = cbServidor.Left
        txUsuario.Left = cbServidor.Left

        ' The vertical rule sits 30 pixels right of the server column, and the store column's
        ' labels and combos follow it.
        WiCVerticalRule1.Left = cbServidor.Left + cbServidor.Width + 30
        lbTienda.Left = WiCVerticalRule1.Left + WiCVerticalRule1.Width + 5
        lbCaja.Left = lbTienda.Left
        lbSeccion.Left = lbTienda.Left
        lbSector.Left = lbTienda.Left

        cbTiendas.Left = lbTienda.Left + lbTienda.Width + 10
        cbCajas.Left = cbTiendas.Left
        cbSecciones.Left = cbTiendas.Left
        cbSector.Left = cbTiendas.Left

        lbPasswordE.Left = cbServidorE.Left + cbServidorE.Width + 10
        txPasswordE.Left = lbPasswordE.Left + lbPasswordE.Width + 6
        pnbConectar.Left = txPasswordE.Left


        ' The buttons are pinned 20 pixels from the right edge and share one left position.
        pnbAceptar.Left = Me.Width - pnbAceptar.Width - 20
        pnbSalir.Left = pnbAceptar.Left


    End Sub

#End Region

End Class
