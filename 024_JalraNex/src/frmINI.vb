' Lets the user choose a database connection plus a store and till, then saves them to an INI file
' in the application's startup folder. Each combo box fills its list only when it gains focus
' while the list is empty: servers come from a network enumeration, databases from an SMO login,
' stores and tills from queries on the chosen database, and a SQL Server Compact database is
' picked as an .sdf file instead. Changing the server clears the lists below it, and changing the
' store clears the till list, so each list reloads from the choice above it. Every query builds
' its connection string afresh from the current control text.
Imports TelviZa.Helpers
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo

Public Class frmINI

    ''' <summary>
    ''' Fills the server list from SMO's enumeration, showing named instances as Server\Instance and
    ''' default instances as the bare server name. The fixed entry "SQL Server Compact" is added
    ''' after them, and every other method compares against that exact text to take the Compact
    ''' branch.
    ''' </summary>
    Private Sub CargarServidoresSQL()
        Dim NewRow As DataRow
        Dim LastServer As String = ""
        Dim SQLServers As System.Data.DataTable
        Dim strItem As String

        Try
            Me.Cursor = Cursors.WaitCursor
            ' Passing False means remote servers are enumerated as well as local ones.
            SQLServers = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(False)

            cbServidor.Properties.Items.Clear()
            For Each NewRow In SQLServers.Rows
                ' And evaluates both sides even when Instance is DBNull, which still works because
                ' DBNull's ToString gives an empty string. An empty Instance means a default
                ' instance.
                If Not NewRow.Item("Instance") Is System.DBNull.Value And NewRow.Item("Instance").ToString.Length > 0 Then
                    strItem = NewRow.Item("Server").ToString & "\" & NewRow.Item("Instance").ToString
                Else
                    strItem = NewRow.Item("Server").ToString
                End If

                cbServidor.Properties.Items.Add(strItem)
            Next
            cbServidor.Properties.Items.Add("SQL Server Compact")
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs on to the typed server with SQL authentication from the user and password boxes, then
    ''' adds each database to the list. It appends without clearing, so it relies on cbBases_Enter
    ''' calling it only while the list is empty. A failed login shows a message and leaves the list
    ''' unchanged.
    ''' </summary>
    Private Sub CargarBDDSQL()
        Dim mdb As Database
        Dim oServer As Microsoft.SqlServer.Management.Smo.Server

        If cbServidor.Text = "" Then Exit Sub

        Try

            'Conectar al servidor usando sql autenticacion
            oServer = New Server()
            oServer.ConnectionContext.ServerInstance = cbServidor.Text
            oServer.ConnectionContext.LoginSecure = False
            oServer.ConnectionContext.Login = txUsuario.Text
            oServer.ConnectionContext.Password = txPassword.Text
            oServer.ConnectionContext.Connect()

            'Mostrar las bases de datos del servidor seleccionado
            'excepto la base master
            For Each mdb In oServer.Databases
                ' UCase makes the exclusion case-insensitive, so "master" and "Master" are both
                ' skipped.
                If UCase(mdb.Name) <> "MASTER" Then
                    cbBases.Properties.Items.Add(mdb.Name)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the touch keyboard and the translated captions and images. Form-specific texts are
    ''' looked up under the form name, and the shared button and store/till labels under "Generico".
    ''' </summary>
    Private Sub PreparaLayout()
        txUsuario.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil
        txPassword.Properties.TouchScreenKeyboard = Aplicacion.EsPantallaTactil

        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText")
        Me.pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)
        Me.pnbAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        Me.pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        Me.pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        Me.pnbCabecera.Image = Aplicacion.resImagenes.GetResource("48x48-ConfigurarINI.png")
        Me.pnbCabecera.Text = Aplicacion.CadenaTraducida(Me.Name, "Cabecera")

        Me.lbServidor.Text = Aplicacion.CadenaTraducida(Me.Name, "Servidor")
        Me.lbBase.Text = Aplicacion.CadenaTraducida(Me.Name, "Base")
        Me.lbPassword.Text = Aplicacion.CadenaTraducida(Me.Name, "Password")
        Me.lbSesion.Text = Aplicacion.CadenaTraducida(Me.Name, "Usuario")
        Me.lbTienda.Text = Aplicacion.CadenaTraducida("Generico", "Tienda")
        Me.lbCaja.Text = Aplicacion.CadenaTraducida("Generico", "Caja")
    End Sub

    ''' <summary>
    ''' When an INI exists, copies its stored values into the controls; otherwise it empties every
    ''' box so the user starts from scratch.
    ''' </summary>
    Private Sub CargarValores()
        If Aplicacion.bExisteIni Then
            cbServidor.Text = Aplicacion.Server
            cbBases.Text = Aplicacion.Database
            txPassword.Text = Aplicacion.Pwd
            txUsuario.Text = Aplicacion.User
            ' The server, database and login boxes must be filled first, because NombreTienda and
            ' NombreCaja build their connection strings from that text.
            Try
                cbTienda.Text = Aplicacion.intNumeroDeTienda & " - " & NombreTienda(Aplicacion.intNumeroDeTienda)
                cbCaja.Text = Aplicacion.intNumeroDeCaja & " - " & NombreCaja(Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            Catch ex As Exception
                ' If the name lookup throws, the number is kept with an empty name. The text
                ' before the hyphen still parses when saving.
                cbTienda.Text = Aplicacion.intNumeroDeTienda & " - "
                cbCaja.Text = Aplicacion.intNumeroDeCaja & " - "
            End Try
            ' Matches cbServidor_TextChanged: Compact needs no user name, and a file must be
            ' browsed for.
            If Aplicacion.blnSQLCompac Then
                txUsuario.Enabled = False
                btBuscar.Visible = True
            Else
                txUsuario.Enabled = True
                btBuscar.Visible = False
            End If
        Else
            cbServidor.Properties.Items.Clear()
            cbBases.Properties.Items.Clear()
            cbServidor.Text = ""
            cbBases.Text = ""
            txPassword.Text = ""
            txUsuario.Text = ""
            cbTienda.Properties.Items.Clear()
            cbCaja.Properties.Items.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Returns the name of one store from the database described by the controls. When the server
    ''' text is "SQL Server Compact" it opens the .sdf file named in cbBases; otherwise it opens a
    ''' SQL Server login connection. ExecuteScalar's Object result is converted to String on return.
    ''' With no matching row it is Nothing, which concatenates as an empty name.
    ''' </summary>
    Private Function NombreTienda(ByVal iTienda As Integer) As String
        Dim sCommand As String = "SELECT Nombre FROM Tiendas WHERE NumeroDeTienda=" & iTienda
        Dim CadenaConea As String
        If cbServidor.Text = "SQL Server Compact" Then
            ' For Compact, Data Source is the file path held in cbBases, and only the password box
            ' is used; the user box plays no part.
            CadenaConea = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            Using SqlCe1Conn As New SqlServerCe.SqlCeConnection(CadenaConea)
                Dim DataCom1 As New SqlServerCe.SqlCeCommand(sCommand, SqlCe1Conn)
                SqlCe1Conn.Open()
                ' Returning inside Using still disposes the connection.
                Return DataCom1.ExecuteScalar
            End Using
        Else
            CadenaConea = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            Using SQLCon1 As New SqlClient.SqlConnection(CadenaConea)
                SQLCon1.Open()
                Dim DataCom1 As New SqlClient.SqlCommand(sCommand, SQLCon1)
                Return DataCom1.ExecuteScalar
            End Using
        End If
    End Function

    ''' <summary>
    ''' Same pattern as NombreTienda, but it looks up a till name by both store number and till
    ''' number.
    ''' </summary>
    Private Function NombreCaja(ByVal iTienda As Integer, ByVal iCaja As Integer) As String
        Dim sCommand As String = "SELECT NombreCaja FROM Cajas WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja
        Dim CadenaConea As String
        If cbServidor.Text = "SQL Server Compact" Then
            CadenaConea = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            Using SqlCe1Conn As New SqlServerCe.SqlCeConnection(CadenaConea)
                Dim DataCom1 As New SqlServerCe.SqlCeCommand(sCommand, SqlCe1Conn)
                SqlCe1Conn.Open()
                Return DataCom1.ExecuteScalar
            End Using
        Else
            CadenaConea = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            Using SQLCon1 As New SqlClient.SqlConnection(CadenaConea)
                SQLCon1.Open()
                Dim DataCom1 As New SqlClient.SqlCommand(sCommand, SQLCon1)
                Return DataCom1.ExecuteScalar
            End Using
        End If
    End Function

    ''' <summary>
    ''' Handles both keys and buttons. It returns True for F12 and Escape, so KeyDown marks them
    ''' handled, and False for any other key. F12 saves and sets DialogResult OK, and Escape sets
    ''' Cancel; either closes the form when it was shown with ShowDialog.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean
        Dim sRutaINI As String
        Dim bProcesado As Boolean = True
        Select Case Key
            Case Keys.F12

                ' If either box is empty, nothing is written and the form stays open. The key
                ' still counts as processed.
                If cbTienda.Text = "" Or cbCaja.Text = "" Then
                    MsgBox("Seleccione tienda y caja")
                    Exit Select
                End If

                ' The INI sits beside the executable, so saving needs write access to the startup
                ' folder.
                sRutaINI = Application.StartupPath & "\VGETpvNet.ini"
                Dim IniFile As New IniFileIO(sRutaINI)
                IniFile.WriteString("UltimaEmpresa", "Servidor", cbServidor.Text)
                IniFile.WriteString("UltimaEmpresa", "Usuario", txUsuario.Text)
                ' Only the password passes through Aplicacion.Encriptar; the other values are
                ' written as typed.
                IniFile.WriteString("UltimaEmpresa", "Password", Aplicacion.Encriptar(txPassword.Text, True))
                IniFile.WriteString("UltimaEmpresa", "BaseDeDatos", cbBases.Text)
                ' The stored number is the text before the first hyphen: "12 - Centro" gives "12
                ' ". Text typed with no hyphen, such as "12", is taken whole.
                IniFile.WriteInteger("Tienda", "NumeroDeTienda", Mid(cbTienda.Text, 1, InStr(cbTienda.Text & "-", "-") - 1))
                ' The till number is split off the same way as the store number above.
                IniFile.WriteInteger("Caja", "NumeroDeCaja", Mid(cbCaja.Text, 1, InStr(cbCaja.Text & "-", "-") - 1))
                IniFile.WriteInteger("Caja", "NumeroDeCaja", Mid(cbCaja.Text, 1, InStr(cbCaja.Text & "-", "-") - 1))

                ' The flag follows the exact server text, so a Compact choice is remembered as "S"
                ' and anything else as "N".
                If cbServidor.Text = "SQL Server Compact" Then
                    IniFile.WriteString("UltimaEmpresa", "SQLCOMPACT", "S")
                Else
                    IniFile.WriteString("UltimaEmpresa", "SQLCOMPACT", "N")
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Keys.Escape

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Else
                bProcesado = False

        End Select

        Return bProcesado
    End Function

    ''' <summary>
    ''' Adds one "number - name" entry per Tiendas row; that format is what the hyphen split in
    ''' CargarCajas and ProcesaTecla reads back. It returns at once when no database is chosen.
    ''' </summary>
    Private Sub CargarTiendas()
        Dim sCommand As String = "SELECT NumeroDeTienda,Nombre FROM Tiendas"
        Dim rowDeCommand As SqlClient.SqlDataReader
        Dim rowDeCommand1 As SqlServerCe.SqlCeDataReader
        Dim CadenaConea As String

        If cbBases.Text = "" Then Exit Sub

        If cbServidor.Text = "SQL Server Compact" Then
            CadenaConea = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            Dim SqlCe1Conn As New SqlServerCe.SqlCeConnection(CadenaConea)
            Dim DataCom1 As New SqlServerCe.SqlCeCommand(sCommand, SqlCe1Conn)

            ' A failed open exits silently and leaves the list empty, so the next focus on
            ' cbTienda tries again.
            Try
                SqlCe1Conn.Open()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                rowDeCommand1 = DataCom1.ExecuteReader()
                Do While rowDeCommand1.Read()
                    ' GetInt32 expects an integer store number. Any other column type throws and
                    ' ends up in the Catch below.
                    cbTienda.Properties.Items.Add(CStr(rowDeCommand1.GetInt32(0)) & " - " & CStr(rowDeCommand1.GetString(1)))
                Loop
                rowDeCommand1.Close()
            Catch ex As Exception
                MsgBox("Error Obteniendo tiendas " & ex.Message, MsgBoxStyle.Critical)
                cbTienda.Text = ""
                Exit Sub
            Finally
                ' Finally closes the connection even when the Catch exits the Sub.
                SqlCe1Conn.Close()
            End Try

        Else

            CadenaConea = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            Dim SQLCon1 As New SqlClient.SqlConnection(CadenaConea)
            Dim DataCom1 As New SqlClient.SqlCommand(sCommand, SQLCon1)

            Try
                SQLCon1.Open()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                rowDeCommand = DataCom1.ExecuteReader()
                Do While rowDeCommand.Read()
                    cbTienda.Properties.Items.Add(CStr(rowDeCommand.GetInt32(0)) & " - " & CStr(rowDeCommand.GetString(1)))
                Loop
                rowDeCommand.Close()
            Catch ex As Exception
                MsgBox("Error Obteniendo tiendas " & ex.Message, MsgBoxStyle.Critical)
                cbTienda.Text = ""
                Exit Sub
            Finally
                SQLCon1.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Loads the tills of the store chosen in cbTienda, using the store number as a query
    ''' parameter. Unlike CargarTiendas, a failed open reports its error.
    ''' </summary>
    Private Sub CargarCajas()
        Dim sCommand As String

        If cbTienda.Text = "" Then Exit Sub

        sCommand = "SELECT NumeroDeCaja,NombreCaja FROM Cajas " & _
                   "WHERE NumeroDeTienda=@NumeroDeTienda"
        ' Example: "12 - Centro" gives "12 " before the hyphen, and Val turns that into 12. Text
        ' with no leading digits gives 0, which matches no tills.
        Dim iTienda As Integer = CInt(Val(Mid(cbTienda.Text, 1, InStr(cbTienda.Text & "-", "-") - 1)))
        Dim rowDeCommand As SqlClient.SqlDataReader
        Dim rowDeCommand1 As SqlServerCe.SqlCeDataReader
        Dim CadenaConea As String

        If cbServidor.Text = "SQL Server Compact" Then
            CadenaConea = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txPassword.Text
            Dim SqlCe1Conn As New SqlServerCe.SqlCeConnection(CadenaConea)
            Dim DataCom1 As New SqlServerCe.SqlCeCommand(sCommand, SqlCe1Conn)
            DataCom1.Parameters.AddWithValue("@NumeroDeTienda", iTienda)

            Try
                SqlCe1Conn.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            Try
                rowDeCommand1 = DataCom1.ExecuteReader()
                Do While rowDeCommand1.Read()
                    ' Till numbers are read as Int16, so the NumeroDeCaja column must be a small
                    ' integer, or the read throws and the Catch shows an error.
                    cbCaja.Properties.Items.Add(CStr(rowDeCommand1.GetInt16(0)) & " - " & CStr(rowDeCommand1.GetString(1)))
                Loop
                rowDeCommand1.Close()
            Catch ex As Exception
                MsgBox("Error Obteniendo cajas " & ex.Message, MsgBoxStyle.Critical)
                cbCaja.Text = ""
                Exit Sub
            Finally
                SqlCe1Conn.Close()
            End Try

        Else

            CadenaConea = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txUsuario.Text & ";Pwd=" & txPassword.Text
            Dim SQLCon1 As New SqlClient.SqlConnection(CadenaConea)
            Dim DataCom1 As New SqlClient.SqlCommand(sCommand, SQLCon1)
            DataCom1.Parameters.AddWithValue("@NumeroDeTienda", iTienda)

            Try
                SQLCon1.Open()
            Catch ex As Exception
                MsgBox("Error Obteniendo cajas " & ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try
            Try
                rowDeCommand = DataCom1.ExecuteReader()
                Do While rowDeCommand.Read()
                    cbCaja.Properties.Items.Add(CStr(rowDeCommand.GetInt16(0)) & " - " & CStr(rowDeCommand.GetString(1)))
                Loop
                rowDeCommand.Close()
            Catch ex As Exception
                MsgBox("Error Obteniendo cajas " & ex.Message, MsgBoxStyle.Critical)
                cbCaja.Text = ""
                Exit Sub
            Finally
                SQLCon1.Close()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' KeyData includes modifier keys, so Shift+F12 does not match Keys.F12 and is left unhandled.
    ''' </summary>
    Private Sub frmINI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmINI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call PreparaLayout()
        Call CargarValores()
    End Sub

    Private Sub pnbAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ' The buttons reuse the key logic; the returned flag is irrelevant here.
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    ''' <summary>
    ''' The clearing runs only once servers have been enumerated. While the list is still empty, as
    ''' when CargarValores fills the boxes from the INI, the loaded login and database survive. The
    ''' enabled state of the user box and the browse button is updated on every change.
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        If cbServidor.Properties.Items.Count > 0 Then
            cbBases.Properties.Items.Clear()
            cbBases.Text = ""
            txPassword.Text = ""
            txUsuario.Text = ""
            cbCaja.Properties.Items.Clear()
            cbTienda.Properties.Items.Clear()
        End If

        If cbServidor.Text = "SQL Server Compact" Then
            txUsuario.Enabled = False
            btBuscar.Visible = True
        Else
            txUsuario.Enabled = True
            btBuscar.Visible = False
        End If
    End Sub

    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        ' Enumeration runs only the first time the box is entered, because later entries find a
        ' non-empty list.
        If cbServidor.Properties.Items.Count = 0 Then CargarServidoresSQL()
    End Sub

    ''' <summary>
    ''' For SQL Server, lists the databases. For Compact, the list is never filled, so each entry
    ''' with no file chosen opens the file picker again.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If cbBases.Properties.Items.Count = 0 Then
            If cbServidor.Text <> "SQL Server Compact" Then
                CargarBDDSQL()
            Else
                If cbBases.Text = "" Then btBuscar_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub cbTienda_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTienda.Enter
        If cbTienda.Properties.Items.Count = 0 Then CargarTiendas()
    End Sub

    Private Sub cbTienda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTienda.TextChanged
        ' Emptying the till list makes the next focus on cbCaja reload tills for the newly chosen
        ' store.
        cbCaja.Properties.Items.Clear()
    End Sub

    Private Sub cbCaja_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCaja.Enter
        If cbCaja.Properties.Items.Count = 0 Then CargarCajas()
    End Sub

    ''' <summary>
    ''' Requires a password first, then lets the user pick an .sdf file. Its full path becomes the
    ''' cbBases text, which the Compact connection strings use as Data Source. Cancelling the dialog
    ''' keeps the previous value.
    ''' </summary>
    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        Dim sFile As String
        Dim sStartPath As String

        If txPassword.Text = "" Then
            MsgBox("Introduzca password")
            txPassword.Focus()
            Exit Sub
        End If

        sStartPath = Application.StartupPath
        OFD.Filter = "sdf Files (*.sdf)|*.sdf"
        ' Starts in the Server\Data folder under the startup folder's parent: for a startup path
        ' of C:\App\Bin, it is C:\App\Server\Data.
        OFD.InitialDirectory = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) + "Server\Data"
        OFD.FileName = ""

        If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub

        sFile = OFD.FileName()

        cbBases.Text = sFile

    End Sub
End Class
