' A connection-settings form lets the user pick a SQL Server instance and database, or a "SQL
' Server Compact" .sdf file, then saves the choice as XML. frmINI_Load builds the settings path
' and calls LoadSettings to fill the controls from the shared oAplicacion object. Entering the
' server and database combos fills their lists the first time they are focused. SimpleButton1
' opens the connection and queries the Empresa table; only if that works does SaveSettings
' overwrite the XML file and the program end.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Data.SqlServerCe
Imports Microsoft.SqlServer.Management.Smo


Partial Public Class frmINI

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Created by LoadSettings on form load and filled by SaveSettings, so SaveSettings relies on
    ''' LoadSettings having run first.
    ''' </summary>
    Private Shared oAplicacion As Aplicacion

    ''' <summary>
    ''' Ends the application at once without saving anything.
    ''' </summary>
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        End
    End Sub

    Private Sub cbServidor_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        ' The server list is built only on first focus, since network enumeration is slow; if it
        ' throws, the combo switches to standard text style so a name can still be typed.
        If cbServidor.Properties.Items.Count = 0 Then
            Try
                CargarServidoresSQL()
            Catch ex As Exception
                cbServidor.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            End Try
        End If


    End Sub

    Private Sub CargarServidoresSQL()
        Dim sSource As String = ""
        Dim oRow As DataRow
        Dim oServers As DataTable

        Try
            oServers = SmoApplication.EnumAvailableSqlServers(False)
            cbServidor.Properties.Items.Clear()
            For Each oRow In oServers.Rows
                ' Named instances become "Server\Instance", for example "HOST" and "SQLEXPRESS"
                ' give "HOST\SQLEXPRESS"; a null or empty instance leaves just the server name.
                If Not oRow("Instance") Is System.DBNull.Value And oRow("Instance").ToString.Length > 0 Then
                    sSource = oRow("Server").ToString & "\" & oRow("Instance").ToString
                Else
                    sSource = oRow("Server").ToString
                End If
                cbServidor.Properties.Items.Add(sSource)
            Next
            ' Added after the network servers; the other handlers compare the server text with
            ' this exact literal to choose the Compact path.
            cbServidor.Properties.Items.Add("SQL Server Compact")
        Catch ex As Exception
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
    End Sub

    Private Sub CargarBDDSQL()
        ' With no server chosen there is nothing to connect to, so the list stays empty and is
        ' tried again on the next focus.
        If cbServidor.Text = "" Then Exit Sub
        Dim dConexion As SqlConnection = Nothing
        Try


            Dim ad As SqlDataAdapter
            Dim ds As DataSet
            Dim tbTables As DataTable
            Dim sSQL As String
            Dim cmdSQL As SqlCommand
            Dim i As Integer

            ' Connects to master with the typed user and password, because the database list is
            ' read from the system catalog there.
            Dim sConnetionString As String = "Initial Catalog=Master;" & _
              "Data Source=" & cbServidor.Text & ";" & _
              "User Id=" & txUsuario.Text & ";" & _
              "Pwd=" & txPwd.Text

            dConexion = New SqlConnection
            dConexion.ConnectionString = sConnetionString
            dConexion.Open()

            ' Both queries return the same rows, because the connection's catalog is master; each
            ' leaves out master, model, msdb and tempdb, ignoring case.
            If txPwd.Text = "" Then
                sSQL = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                sSQL += "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            Else
                sSQL = "SELECT Name FROM SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                sSQL += "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            End If


            ds = New DataSet()

            cmdSQL = New SqlCommand(sSQL, dConexion)
            ad = New SqlDataAdapter(cmdSQL)
            ad.Fill(ds)
            tbTables = ds.Tables(0).Copy

            If tbTables.Rows.Count > 0 Then
                For i = 0 To tbTables.Rows.Count - 1
                    ' Items are appended; cbBases_Enter calls this only while the list is empty,
                    ' so entries are not doubled.
                    cbBases.Properties.Items.Add(tbTables.Rows(i)("Name"))
                Next
            End If
        Catch ex As Exception
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed whether the query worked or failed.
            If dConexion IsNot Nothing Then dConexion.Close()
        End Try
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Dim sConnectionString As String

        ' The Compact path connects to a file, with the file path in cbBases and the file password
        ' in txPwd.
        If cbServidor.Text = "SQL Server Compact" Then
            sConnectionString = "Data Source=" & cbBases.Text & ";Password=" & txPwd.Text
            Dim ocmd As New SqlCeCommand
            Dim oConnection As SqlCeConnection = New SqlCeConnection(sConnectionString)
            Try
                ' A failed open is tried once more; if that fails too, the message shows the first
                ' error and nothing is saved.
                oConnection.Open()
            Catch exc As Exception
                Try
                    oConnection.Open()
                Catch ex As Exception
                    MsgBox("No se puede acceder a la base de datos:" & vbCrLf & exc.Message)
                    Exit Sub
                End Try
            End Try
            ocmd.Connection = oConnection
            Try
                ocmd.CommandText = "SELECT TOP (1) * FROM Empresa"
                Dim iresponse
                ' Settings are saved only if the Empresa table can be read, which checks that the
                ' database is one this program can use.
                iresponse = ocmd.ExecuteScalar()
                oConnection.Close()
                SaveSettings()
                End
            Catch ex As Exception
                oConnection.Close()
                MsgBox("No se puede acceder a la base de datos:" & vbCrLf & ex.Message)
            End Try

        Else
            sConnectionString = "Initial Catalog=" & cbBases.Text
            sConnectionString += ";Data Source=" & cbServidor.Text
            sConnectionString += ";User Id=" & txUsuario.Text
            sConnectionString += ";Pwd=" & txPwd.Text
            ' Allows up to 120 seconds for the connection to open.
            sConnectionString += " ;Connect Timeout=120"
            Dim ocmd As New SqlCommand
            Dim oConnection As SqlConnection = New SqlConnection(sConnectionString)
            Try
                oConnection.Open()
            Catch exc As Exception
                Try
                    oConnection.Open()
                Catch ex As Exception
                    MsgBox("No se puede acceder a la base de datos:" & vbCrLf & exc.Message)
                    Exit Sub
                End Try
            End Try
            ocmd.Connection = oConnection
            Try
                ocmd.CommandText = "SELECT TOP 1 * FROM Empresa"
                Dim iresponse
                iresponse = ocmd.ExecuteScalar()
                oConnection.Close()
                ' Empties the connection pool for this connection string before the process ends.
                SqlClient.SqlConnection.ClearPool(oConnection)
                SaveSettings()
                End
            Catch ex As Exception
                oConnection.Close()
                MsgBox("No se puede acceder a la base de datos:" & vbCrLf & ex.Message)
            End Try
        End If

    End Sub

    Private Shared sSettingsPath As String

    Private Sub SaveSettings()
        ' FileMode.Create truncates any existing file, so each save replaces the whole settings
        ' document.
        Dim fs As New FileStream(sSettingsPath, FileMode.Create)
        Dim w As TextWriter = New StreamWriter(fs)
        Dim x As New XmlSerializer(GetType(Aplicacion))

        oAplicacion.BaseDatos = cbBases.Text
        oAplicacion.Password = txPwd.Text
        oAplicacion.Server = cbServidor.Text
        ' A blank user name is saved as "vg".
        oAplicacion.Usuario = IIf(txUsuario.Text = "", "vg", txUsuario.Text)
        oAplicacion.LogExtendido = ckLog.Checked
        oAplicacion.EnviarDatosDeTodasLasTiendas = ckEnviarTodo.Checked
        oAplicacion.Reintentos = SEReintentos.Value
        oAplicacion.Intervalos = SETiempo.Value
        ' True only when the server text is exactly the Compact literal.
        oAplicacion.SqlCompact = (cbServidor.Text = "SQL Server Compact")

        x.Serialize(fs, oAplicacion)
        fs.Close()
    End Sub

    Private Sub LoadSettings()
        Dim x As XmlSerializer
        Dim fs As FileStream
        oAplicacion = New Aplicacion

        If File.Exists(sSettingsPath) Then
            fs = New FileStream(sSettingsPath, FileMode.Open, FileAccess.Read)
            x = New XmlSerializer(GetType(Aplicacion))
            Try
                ' If the file can't be deserialized, the error is ignored and the empty Aplicacion
                ' made above supplies the values.
                oAplicacion = x.Deserialize(fs)
            Catch
            End Try
            fs.Close()
            ' cbBases.Text is set before cbServidor.Text, and the server list is still empty at
            ' this point, so cbServidor_TextChanged does not clear these loaded values.
            cbBases.Text = oAplicacion.BaseDatos
            txPwd.Text = oAplicacion.Password
            cbServidor.Text = oAplicacion.Server
            txUsuario.Text = oAplicacion.Usuario
            ckLog.Checked = oAplicacion.LogExtendido
            ckEnviarTodo.Checked = oAplicacion.EnviarDatosDeTodasLasTiendas
            SEReintentos.Value = oAplicacion.Reintentos
            SETiempo.Value = oAplicacion.Intervalos

        Else
            cbBases.Text = ""
            txPwd.Text = ""
            cbServidor.Text = ""
            txUsuario.Text = ""
            ' Without a settings file, retries default to 5 and the interval to 2.
            SEReintentos.Value = 5
            SETiempo.Value = 2
        End If

        ' The user box's enabled state comes from the shared Aplicacion.blnSQLCompact flag, not
        ' from the instance just loaded.
        txUsuario.Enabled = Not Aplicacion.blnSQLCompact
    End Sub

    Private Sub frmINI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Settings sit next to the executable: for example "Foo2.INI.exe" becomes "Foo.xml". This
        ' must run before LoadSettings and any SaveSettings call.
        sSettingsPath = Assembly.GetEntryAssembly.Location.Replace("2.INI.exe", ".xml")
        LoadSettings()

    End Sub

    Private Sub cbBases_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If cbBases.Properties.Items.Count = 0 Then
            ' A real server lists its databases; for Compact, a file picker opens only if no file
            ' has been chosen yet.
            If cbServidor.Text <> "SQL Server Compact" Then
                CargarBDDSQL()
            Else
                If cbBases.Text = "" Then
                    btBuscar_Click(sender, e)
                End If

            End If
        End If
    End Sub

    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        ' A password is required before a Compact file can be picked.
        If txPwd.Text = "" Then
            MsgBox("Introduzca password")
            txPwd.Focus()
            Exit Sub
        End If
        Dim sPath As String
        Dim sArchivo As String
        sPath = Application.StartupPath
        OFD.Filter = "sdf Files (*.sdf)|*.sdf"
        ' Starts in the startup folder's parent plus "Server\Data". For example, "C:\Prog\Bin" has
        ' its last backslash at position 8, so it gives "C:\Prog\Server\Data".
        OFD.InitialDirectory = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Server\Data"
        If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
        sArchivo = OFD.FileName
        cbBases.Text = sArchivo
    End Sub

    Private Sub cbServidor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        ' The dependent fields are cleared only after the server list has loaded, so a user's
        ' change of server resets them but loading the saved settings does not.
        If cbServidor.Properties.Items.Count > 0 Then
            cbBases.Properties.Items.Clear()
            cbBases.Text = ""
            txPwd.Text = ""
            txUsuario.Text = ""
        End If
        ' Compact files need no user name, and the browse button shows only in this case.
        If cbServidor.Text = "SQL Server Compact" Then
            txUsuario.Enabled = False
            btBuscar.Visible = True
        Else
            txUsuario.Enabled = True
            btBuscar.Visible = False
        End If
    End Sub

End Class
