' A dialog for creating or editing one scheduled task: an executable path, an hour and an active
' flag, plus either plain-application settings (parameters, a flag directory, a close option) or,
' when the path contains VGECOM, a mode, options and SQL connection settings packed into the
' single Ejecutable string. The caller sets Estado and, when editing, the other properties before
' showing the form. Load unpacks those properties into the controls. BtAceptar packs the controls
' back into the properties and sets DialogResult. PosicionarControles picks one of three layouts,
' and the server and database lists are filled only on their first focus.
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo.Broker
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class frmTareaAvanzada

    ''' <summary>
    ''' Estado holds "N" for a new task or "E" for an edit. The title treats anything other than "N"
    ''' as an edit, but Load fills the controls only for "E".
    ''' </summary>
    Private strEstado As String
    Private strAplicacion As String
    Private iHora As Integer
    Private blnActiva As Boolean
    Private blnAplicacion As Boolean
    Private strDirectorioFlag As String
    Private strParametros As String
    Private blnCierre As Boolean

    Public Property Estado() As String
        Get
            Return strEstado
        End Get
        Set(ByVal value As String)
            strEstado = value
        End Set
    End Property

    Public Property Ejecutable() As String
        Get
            Return strAplicacion
        End Get
        Set(ByVal value As String)
            strAplicacion = value
        End Set
    End Property

    Public Property Hora() As Integer
        Get
            Return iHora
        End Get
        Set(ByVal value As Integer)
            iHora = value
        End Set
    End Property

    Public Property Activa() As Boolean
        Get
            Return blnActiva
        End Get
        Set(ByVal value As Boolean)
            blnActiva = value
        End Set
    End Property

    Public Property EsAplicacion() As Boolean
        Get
            Return blnAplicacion
        End Get
        Set(ByVal value As Boolean)
            blnAplicacion = value
        End Set
    End Property

    Public Property DirectorioFlag() As String
        Get
            Return strDirectorioFlag
        End Get
        Set(ByVal value As String)
            strDirectorioFlag = value
        End Set
    End Property

    Public Property Parametros() As String
        Get
            Return strParametros
        End Get
        Set(ByVal value As String)
            strParametros = value
        End Set
    End Property

    Public Property Cierre() As Boolean
        Get
            Return blnCierre
        End Get
        Set(ByVal value As Boolean)
            blnCierre = value
        End Set
    End Property


    Private Sub frmTareaAvanzada_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F12 accepts and Escape cancels by calling the same handlers as the buttons.
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                BtCancelar_Click(sender, e)
        End Select
    End Sub


    Private Sub frmTareaAvanzada_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Text = "Mantenimiento de aplicaciones" & IIf(Estado = "N", " (Nuevo)", " (Editar)")

            If Estado = "E" Then
                txtAplicacion.Text = Ejecutable
                UPHora.Value = Hora
                ckAct.Checked = Activa
                ' Application tasks take their extra fields straight from the properties. Other
                ' tasks have their settings unpacked from Ejecutable only if it mentions VGECOM.
                If EsAplicacion Then
                    ckApp.Checked = EsAplicacion
                    TxtParam.Text = Parametros
                    TxtFicheroFlag.Text = DirectorioFlag
                    ckCierre.Checked = Cierre
                Else
                    If InStr(Ejecutable.ToUpper, "VGECOM") > 0 Then
                        'parseamos el ejecutable->vgecom,modo,arg1,arg2,arg3
                        Dim sAux() As String = Split(Ejecutable, ",")
                        'sAux(0) VgeCom.exe path {M:modo}
                        'sAux(1) argumento : A:"{P | C | I | PC | PI | CI | PCI}"
                        'sAux(2) argumento : SQL:(local | <servidor\instancia>) ,BD:<nombre bdd>, USerSQL =<usuario> ,PASSWordsql:<password> , TIENDAS:(<tienda1>, [,<tienda2>[...]]| TODAS)

                        txtAplicacion.Text = Mid(sAux(0), 1, InStr(sAux(0), "M:") - 2)
                        ' The path is the text before the space that precedes "M:", and the mode
                        ' is what follows "M:". For example, "C:\x\VgeCom.exe M:AD" gives the path
                        ' "C:\x\VgeCom.exe" and the mode "AD". The mode is set before the check
                        ' boxes because changing cbModo clears them.
                        cbModo.Text = Mid(sAux(0), InStr(sAux(0), "M:") + 2)

                        ' Each letter is searched anywhere in the "A:" field, so "A:P-I" checks
                        ' Prep and Inc and leaves Com unchecked. The "A:" prefix itself contains
                        ' none of the three letters.
                        ckPrep.Checked = InStr(sAux(1), "P") > 0
                        ckCom.Checked = InStr(sAux(1), "C") > 0
                        ckInc.Checked = InStr(sAux(1), "I") > 0

                        ' The SQL fields exist only when BtAceptar wrote them, which needs server,
                        ' database and user to be filled.
                        If sAux.Length > 2 Then
                            cbServidor.Text = Mid(sAux(2), InStr(sAux(0), "SQL:") + 5)
                            cbBases.Text = Mid(sAux(3), InStr(sAux(0), "BD:") + 4)
                            txtUsuario.Text = Mid(sAux(4), InStr(sAux(0), "USERSQL:") + 9)
                            txtPass.Text = Mid(sAux(5), InStr(sAux(0), "PASSWORDSQL:") + 13)
                            txtTiendas.Text = Mid(sAux(6), InStr(sAux(0), "TIENDAS:") + 9)

                        End If
                    End If
                End If
            Else
                ' A new task starts active and scheduled at the current hour.
                ckAct.Checked = True
                UPHora.Value = DatePart(DateInterval.Hour, Now)
            End If
        Catch ex As Exception
            MsgBox("Error cargando tarea: " & ex.Message)
        End Try
        ' Runs even when loading failed, so the layout always matches the controls' current state.
        PosicionarControles()


    End Sub


    Private Sub cbServidor_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        ' The server list is built once, on first entry, because enumerating servers over the
        ' network can be slow.
        If cbServidor.Items.Count = 0 Then CargarServidoresSQL()
    End Sub


    Private Sub cbServidor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        ' While the list is still empty (for example during Load), the values unpacked from
        ' Ejecutable are kept. After servers have been listed, picking another server clears the
        ' database list and credentials, so cbBases reloads on its next entry.
        If cbServidor.Items.Count > 0 Then
            cbBases.Items.Clear()
            cbBases.Text = ""
            txtPass.Text = ""
            txtUsuario.Text = ""
        End If
    End Sub

    Private Sub cbBases_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBases.Enter

        ' Databases are listed only on first entry, using whatever server and credentials are
        ' filled in at that moment.
        If cbBases.Items.Count = 0 Then CargarBDDSQL()

    End Sub

    Private Sub cbModo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbModo.TextChanged
        ' Mode "M" disables the three options, and any mode change unchecks them all, so the
        ' options must always be set after the mode.
        ckPrep.Enabled = IIf(cbModo.Text <> "M", True, False)
        ckInc.Enabled = IIf(cbModo.Text <> "M", True, False)
        ckCom.Enabled = IIf(cbModo.Text <> "M", True, False)
        ckPrep.Checked = False
        ckInc.Checked = False
        ckCom.Checked = False
    End Sub

    Private Sub ckApp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckApp.CheckedChanged
        ' Unchecking the application box clears the application-only fields so stale values are
        ' not saved.
        If ckApp.Checked = False Then
            TxtFicheroFlag.Text = ""
            TxtParam.Text = ""
            ckCierre.Checked = False
        End If
        PosicionarControles()

    End Sub

    Private Sub BtRuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRuta.Click
        FD.Filter = "Ejecutables|*.exe|Archivos bat|*.bat"
        If FD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtAplicacion.Text = FD.FileName
        PosicionarControles()
        ' Picking a VGECOM executable defaults to mode "AD" with every option checked. The mode is
        ' set first because its change handler clears the boxes.
        If InStr(txtAplicacion.Text.ToUpper, "VGECOM") > 0 Then
            cbModo.Text = "AD"
            ckCom.Enabled = True
            ckInc.Enabled = True
            ckPrep.Enabled = True
            ckCom.Checked = True
            ckInc.Checked = True
            ckPrep.Checked = True
        End If
    End Sub

    Private Sub BtRutaFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRutaFlag.Click
        Try
            Dim path As String = Aplicacion.ObtenerPathAplicacionSERVER_INI
            ' The directory comes from Aplicacion.ObtenerPathAplicacionSERVER_INI. When that is
            ' empty, the program's own folder is used instead.
            If path = "" Then path = Application.StartupPath
            FD.InitialDirectory = path
            FD.Filter = "Todos los archivos|*.*"
            ' Only the folder of the chosen file is stored, not the file itself. Any error here is
            ' ignored.
            If FD.ShowDialog() = Windows.Forms.DialogResult.OK Then TxtFicheroFlag.Text = System.IO.Path.GetDirectoryName(FD.FileName)
        Catch
        End Try
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' An empty path closes the dialog as cancelled. Setting DialogResult closes a modal form
        ' either way.
        If txtAplicacion.Text <> "" Then
            Me.Ejecutable = txtAplicacion.Text
            Me.Hora = CInt(UPHora.Value)
            Me.Activa = ckAct.Checked
            If ckApp.Checked Then
                Me.EsAplicacion = ckApp.Checked
                Me.Ejecutable = txtAplicacion.Text
                Me.Parametros = TxtParam.Text
                Me.DirectorioFlag = TxtFicheroFlag.Text
                Me.Cierre = ckCierre.Checked
            Else
                If InStr(txtAplicacion.Text.ToUpper, "VGECOM") > 0 Then
                    'parseamos el ejecutable->vgecom,modo,arg1,arg2,arg3
                    'VgeCom.exe path {M:modo}
                    'argumento : A:"{P | C | I | PC | PI | CI | PCI}"
                    'argumento : SQL:(local | <servidor\instancia>) ,BD:<nombre bdd>, USerSQL =<usuario> ,PASSWordsql:<password> , TIENDAS:(<tienda1>, [,<tienda2>[...]]| TODAS)

                    Dim sArgumentos As String = ""
                    ' Options are joined with hyphens because commas separate the fields of
                    ' Ejecutable. Prep and Inc alone give "P-I", and all three give "P-C-I".
                    If ckPrep.Checked Then sArgumentos = "P"
                    If ckCom.Checked Then sArgumentos &= IIf(sArgumentos.Length > 0, "-C", "C")
                    If ckInc.Checked Then sArgumentos &= IIf(sArgumentos.Length > 0, "-I", "I")
                    ' With path "C:\x\VgeCom.exe", mode "AD" and Prep only, this yields
                    ' "C:\x\VgeCom.exe M:AD,A:P".
                    Ejecutable = txtAplicacion.Text & " M:" & cbModo.Text & ",A:" & sArgumentos
                    ' The SQL part is appended only when server, database and user are all given.
                    ' It produces, for example,
                    ' ",SQL:SRV,BD:DB,USERSQL:u,PASSWORDSQL:p,TIENDAS:1-2". The password may be
                    ' empty.
                    If cbServidor.Text <> "" AndAlso cbBases.Text <> "" AndAlso txtUsuario.Text <> "" Then
                        Ejecutable &= ",SQL:" & cbServidor.Text.ToUpper & ",BD:" & cbBases.Text.ToUpper & ",USERSQL:" & txtUsuario.Text & ",PASSWORDSQL:" & _
                            txtPass.Text & ",TIENDAS:" & txtTiendas.Text
                    End If
                End If
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtTiendas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTiendas.Click
        Dim sTiendas As String
        ' Stores can only be looked up once a database is chosen. The current server and
        ' credentials are passed along with it.
        If cbBases.Text = "" Then Exit Sub

        Dim sSentencia As String = "SELECT NumeroDeTienda,Nombre FROM Tiendas"

        sTiendas = Aplicacion.Buscadora(sSentencia, "NumeroDeTienda", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPass.Text, True, "", "")
        ' The commas in the returned list become hyphens so that Load's split on commas keeps the
        ' store list as one field.
        If sTiendas <> "" Then txtTiendas.Text = Replace(sTiendas, ",", "-")


    End Sub

    ''' <summary>
    ''' There are three layouts. Application tasks show PnApp at a height of 350. VGECOM tasks show
    ''' PnCom at 460. Any other executable shows neither panel at 220.
    ''' </summary>
    Private Sub PosicionarControles()
        ckApp.Visible = True
        ' The active box is reset here, and each branch then sets it again for its own case.
        ckAct.Checked = IIf(Estado = "E", Activa, False)
        If ckApp.Checked Then
            ' Application tasks have no hour: it is forced to 0 and locked.
            UPHora.Value = 0
            UPHora.Enabled = False
            ckApp.Visible = True
            ' When editing, the application box is locked, or in the other layouts hidden, so the
            ' type of an existing task cannot change.
            ckApp.Enabled = IIf(Estado = "E", False, True)
            ckAct.Checked = IIf(Estado = "E", Activa, True)
            PnApp.Top = PnCom.Top
            PnApp.Visible = True
            PnCom.Visible = False
            Me.Height = 350
        Else
            If InStr(txtAplicacion.Text.ToUpper, "VGECOM") > 0 Then


                ' New tasks keep the hour shown, or the current hour when the control was disabled;
                ' both are always within the 0 to 23 range of UPHora.
                UPHora.Value = IIf(Estado = "E", Hora, IIf(UPHora.Enabled, UPHora.Value, DatePart(DateInterval.Hour, Now)))
                UPHora.Enabled = True
                ckApp.Visible = IIf(Estado = "E", False, True)
                ckApp.Enabled = True
                ' A VGECOM executable cannot also be marked as an application.
                ckApp.Checked = False
                ckAct.Checked = IIf(Estado = "E", Activa, True)
                PnCom.Visible = True
                PnApp.Visible = False
                Me.Height = 460
            Else
                UPHora.Value = IIf(Estado = "E", Hora, IIf(UPHora.Enabled, UPHora.Value, DatePart(DateInterval.Hour, Now)))
                UPHora.Enabled = True
                ckApp.Visible = IIf(Estado = "E", False, True)
                ckApp.Enabled = True
                ckAct.Checked = IIf(Estado = "E", Activa, True)
                PnApp.Visible = False
                PnCom.Visible = False
                Me.Height = 220
            End If
        End If
        lbVgeCom.Visible = PnCom.Visible
        BtAceptar.Top = Me.Height - BtAceptar.Height - 40
        BtCancelar.Top = BtAceptar.Top
        Line3.Top = BtAceptar.Top - 10
    End Sub

    Private Sub CargarServidoresSQL(Optional ByVal bTodos As Boolean = False)
        Dim strServidor As String = ""
        ' The fallback server is read from the ini key Servidor in section Seguridad. If that is
        ' empty, Aplicacion.NombrePC(True) is used.
        Dim strDefServ As String = Aplicacion.oIniIO.GetString("Seguridad", "Servidor", "S")
        If strDefServ <> "" Then strServidor = strDefServ

        If strServidor = "" Then strServidor = Aplicacion.NombrePC(True)

        Try
            Me.Cursor = Cursors.WaitCursor
            ' SmoApplication.EnumAvailableSqlServers returns a table with Server and Instance
            ' columns. A named instance is shown as "server\instance", and a default instance as
            ' the server name alone.
            Dim oDS As DataTable = SmoApplication.EnumAvailableSqlServers
            Dim oDR As DataRow

            cbServidor.Items.Clear()
            cbServidor.Items.Add("(LOCAL)")
            Dim sServidor As String
            For Each oDR In oDS.Rows
                If oDR.Item("Instance") IsNot System.DBNull.Value And oDR.Item("Instance").ToString.Length > 0 Then
                    sServidor = oDR.Item("Server").ToString & "\" & oDR.Item("Instance").ToString
                Else
                    sServidor = oDR.Item("Server").ToString
                End If

                cbServidor.Items.Add(sServidor)

            Next
            ' When no server answers, the list holds only the fallback server. If there is no
            ' fallback either, the dialog aborts and disposes itself.
            If oDS.Rows.Count = 0 Then
                If strServidor <> "" Then
                    cbServidor.Items.Clear()
                    cbServidor.Items.Add(strServidor)
                Else
                    DialogResult = System.Windows.Forms.DialogResult.Abort
                    Me.Dispose()
                    Exit Sub
                End If


            End If

            ' The first entry becomes the default selection when no server is set yet.
            If cbServidor.Text = "" Then cbServidor.Text = cbServidor.Items(0)
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
    End Sub

    Private Sub CargarBDDSQL()
        If cbServidor.Text = "" Then Exit Sub
        Try


            ' Aplicacion.CargarBDSSQL fills cbBases directly from the chosen server with the typed
            ' user and password. Its errors are shown as critical messages.
            Aplicacion.CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPass.Text, cbBases, False, False)

        Catch ex As Exception
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
