' Runs a standalone form that reads one text column of one SQL Server row into an HTML editor
' control, where it can be viewed and edited, and shows the raw markup on a second tab. The
' connection and target come from one of two sources. Comma-separated key:value command-line
' arguments disable the selection combos and load the value at once. Otherwise the last-used
' settings are read from an ini file and the user picks server, database, table, text column and
' key row through cascading combos. Each combo fills itself on first Enter and clears the combos
' below it when its text changes, so choices are made top-down. Every query opens its own
' SqlConnection built from the current control texts, and CargarContenidoCampo finally hands those
' same values to the editor control.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.IO
Imports Microsoft.SqlServer.Management.Smo
Imports DevExpress.XtraEditors

Public Class EditorTestForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Editor"

    ''' <summary>
    ''' Entry point; Windows Forms needs a single-threaded apartment on its UI thread for clipboard,
    ''' drag-drop and COM-hosted controls.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New EditorTestForm)
    End Sub

#Region "Atributos"
    Private workingDirectory As String = String.Empty
    Private oCnn As System.Data.SqlClient.SqlConnection
    Private oDtt As DataTable
    Private strConnection As String = ""
    Private strSQL As String = ""
    Private blnProcesar As Boolean
    Private oSQLDa As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' True only while Load runs; cbServidor_TextChanged checks it so that writing the default
    ''' values into the combos does not wipe the other combos and credentials.
    ''' </summary>
    Private blnCargando As Boolean = False
    Private bNoSaltarSelectionChanged As Boolean = False
    Private bParar As Boolean = False
    Private slog As IO.StreamWriter
    Private bPKNumerico As Boolean

#End Region
    Private XELocalizer As TelviZa.Win.Controls.Utils.XtraEditorsLocalizer

    ''' <summary>
    ''' Shared so that ComprobarArgumentos can fill them before the form's controls receive them in
    ''' CargarValoresPorDefecto; an empty string means the value was not supplied.
    ''' </summary>
    Public Shared sArgBase As String = ""
    Public Shared sArgServidor As String = ""
    Public Shared sArgUsuario As String = ""
    Public Shared sArgPWD As String = ""
    Public Shared sArgTabla As String = ""
    Public Shared sArgCampo As String = ""
    Public Shared sArgClave As String = ""
    Public Shared sArgCampoClave As String = ""
    Public Shared strAspectoPantalla As String = "Skin Money Twins"
    ''' <summary>
    ''' Set to True when any command-line argument is present; it disables the selection controls,
    ''' makes Load read the field at once, and is passed on to the editor control.
    ''' </summary>
    Public Shared blnLlamadaExterna As Boolean = False

    ''' <summary>
    ''' Order matters: arguments are parsed before the defaults are copied into the controls, and
    ''' blnCargando stays True across these writes so the server combo's change handler does not
    ''' reset what was just set.
    ''' </summary>
    Private Sub EditorTestForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Installs a Spanish localizer for DevExpress editor strings before any control shows
        ' text.
        XELocalizer = New TelviZa.Win.Controls.Utils.XtraEditorsLocalizer("es-ES")
        DevExpress.XtraEditors.Controls.Localizer.Active = XELocalizer

        blnCargando = True
        ComprobarArgumentos()
        CargarValoresPorDefecto()
        AplicarSkin()
        Me.htmlEditorControl.Focus()

        Me.cbServidor.Enabled = Not blnLlamadaExterna
        Me.txtUsuario.Enabled = Not blnLlamadaExterna
        Me.txtPassword.Enabled = Not blnLlamadaExterna
        Me.cbBases.Enabled = Not blnLlamadaExterna
        Me.cbTablas.Enabled = Not blnLlamadaExterna
        Me.cbPk.Enabled = Not blnLlamadaExterna
        Me.cbCamposTexto.Enabled = Not blnLlamadaExterna

        ' With arguments, the controls already hold table, key columns, key value and text column,
        ' so the field is read straight away; otherwise nothing loads until the user picks a row
        ' or a text column.
        If blnLlamadaExterna = True Then
            CargarContenidoCampo()
        End If
        PosicionarControles()
        blnCargando = False
    End Sub

    ''' <summary>
    ''' Tab index 1 holds the raw-markup RichTextBox; it gets a fresh copy of the editor's HTML each
    ''' time that tab is selected, and this handler copies nothing back.
    ''' </summary>
    Private Sub XtraTabControl_Selected(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageEventArgs) Handles XtraTabControl.Selected
        'Si pinchamos en la parte del html cargamos el contenido en el RichTextBox
        If e.PageIndex = 1 Then
            Dim strCadena As String = Me.htmlEditorControl.DocumentHtml
            Me.RTBHtml.Text = strCadena.ToString
        End If
    End Sub

    Private Sub EditorTestForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        PosicionarControles()
    End Sub

    ''' <summary>
    ''' Sizes are fixed offsets from the form size, e.g. an 800x600 form gives a 770x460 tab
    ''' control, a 758x440 text box and a 755x430 editor; called from Load and on every Resize.
    ''' </summary>
    Private Sub PosicionarControles()
        Me.XtraTabControl.Width = Me.Width - 30
        Me.XtraTabControl.Height = Me.Height - 140
        Me.RTBHtml.Width = Me.Width - 42
        Me.RTBHtml.Height = Me.Height - 160
        Me.htmlEditorControl.Width = Me.Width - 45
        Me.htmlEditorControl.Height = Me.Height - 170

    End Sub

    ''' <summary>
    ''' The server list is enumerated only when the combo is entered while empty, so the network
    ''' scan runs once rather than on every focus.
    ''' </summary>
    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        If Me.cbServidor.Properties.Items.Count = 0 Then
            CargarServidoresSQL()
        End If
    End Sub

    ''' <summary>
    ''' A new server invalidates everything below it: the dependent lists and texts are cleared and
    ''' the credentials reset to a fixed default user with an empty password. The Items.Count check
    ''' skips this until the server list has been loaded, so default text set from arguments stays.
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        If blnCargando = True Then Exit Sub

        If Me.cbServidor.Properties.Items.Count > 0 Then
            Me.cbBases.Properties.Items.Clear()
            Me.cbTablas.Properties.Items.Clear()
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposTexto.Properties.Items.Clear()

            Me.cbTablas.Text = ""
            Me.cbBases.Text = ""
            Me.cbCampos.Text = ""
            Me.cbCamposTexto.Text = ""
            Me.txtPassword.Text = ""
            Me.txtUsuario.Text = "vg"
        End If
    End Sub

    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If Me.cbBases.Properties.Items.Count = 0 Then
            CargarBDDSQL()
        End If
    End Sub

    ''' <summary>
    ''' Same cascade one level down; it needs no blnCargando check because during Load the database
    ''' list is still empty and the Count guard fails.
    ''' </summary>
    Private Sub cbBases_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.TextChanged
        If Me.cbBases.Properties.Items.Count > 0 Then
            Me.cbTablas.Properties.Items.Clear()
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposTexto.Properties.Items.Clear()

            Me.cbTablas.Text = ""
            Me.cbCampos.Text = ""
            Me.cbCamposTexto.Text = ""
        End If
    End Sub

    Private Sub cbTablas_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTablas.Enter
        If Me.cbTablas.Properties.Items.Count = 0 Then
            CargarTablas()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a table reloads its key column list into cbCampos and selects that single
    ''' comma-joined entry, then fills cbPk with the key values of every row. SelectedIndex must be
    ''' set before CargarValorCamposPK because that method reads cbCampos.Text.
    ''' </summary>
    Private Sub cbTablas_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTablas.TextChanged
        If Me.cbTablas.Properties.Items.Count > 0 Then
            Me.cbCampos.Properties.Items.Clear()
            Me.cbCamposTexto.Properties.Items.Clear()
            Me.cbPk.Properties.Items.Clear()

            Me.cbCampos.Text = ""
            Me.cbCamposTexto.Text = ""
            Me.cbPk.Text = ""
            CargarCampos()
            Me.cbCampos.SelectedIndex = 0
            CargarValorCamposPK()
        End If
    End Sub

    ''' <summary>
    ''' Text columns are listed lazily, after a table and its key columns are known, so the key
    ''' columns can be left out.
    ''' </summary>
    Private Sub cbCamposTexto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCamposTexto.Enter
        If Me.cbCamposTexto.Properties.Items.Count = 0 Then
            CargarCamposTexto()
        End If
    End Sub

    ''' <summary>
    ''' Either a new text column or a new key row reloads the editor content.
    ''' </summary>
    Private Sub cbCamposTexto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCamposTexto.SelectedIndexChanged
        CargarContenidoCampo()
    End Sub

    Private Sub cbPk_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPk.SelectedIndexChanged
        CargarContenidoCampo()
    End Sub

    Private Sub CargarContenidoCampo()
        Dim iLong As Integer
        Dim sConn As String = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim sCmd As String, iCnt As Integer, aCamposWHERE() As String, sDato As String
        Dim aValoresCamposWHERE() As String, Ex1 As Exception, Ex As Exception

        aCamposWHERE = Split(Me.cbCampos.Text, ",")
        ' The split is limited to the number of key columns, so a hyphen inside the last value
        ' stays part of it.
        aValoresCamposWHERE = Split(Me.cbPk.Text, "-", aCamposWHERE.Length)

        ' The editor is cleared before the value check below, so an incomplete key leaves it
        ' empty.
        Me.htmlEditorControl.InnerText = ""
        ' Identifiers cannot be parameters, so they are bracket-quoted by NombreSql while the key
        ' values go in as @p parameters.
        sCmd = "SELECT " & NombreSql(Me.cbCamposTexto.Text) & " FROM " & NombreSql(Me.cbTablas.Text) & " WHERE "

        For iCnt = 0 To aCamposWHERE.Length - 1
            If iCnt > 0 Then sCmd = sCmd & " AND "
            sCmd = sCmd & NombreSql(aCamposWHERE(iCnt)) & "=@p" & iCnt
        Next

        ' Fewer values than key columns means the row cannot be identified, so nothing is queried.
        If aValoresCamposWHERE.Length < aCamposWHERE.Length Then Exit Sub
        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(sCmd, Conn)
        For iCnt = 0 To aCamposWHERE.Length - 1
            Cmd.Parameters.AddWithValue("@p" & iCnt, Trim(aValoresCamposWHERE(iCnt)))
        Next
        sDato = ""
        Try
            Conn.Open()
        Catch Ex1
            MsgBox("Error conectando con la base de datos: " & Ex1.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
        Try
            iLong = 0
            Reader = Cmd.ExecuteReader()
            ' If several rows match, the last one read wins; NULL yields an empty string, and
            ' GetString throws unless the column is a string type, as the ones CargarCamposTexto
            ' lists are.
            Do While Reader.Read()
                If Reader.GetValue(0) Is System.DBNull.Value Then
                    sDato = ""
                Else
                    sDato = Reader.GetString(0).ToString
                End If
            Loop
            Reader.Close()
        Catch Ex
            Conn.Close()
            MsgBox("Error leyendo el contenido del campo: " & Ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
        Conn.Close()

        ' Empty or NULL content leaves the editor blank from the earlier clear.
        If sDato <> "" Then
            Me.htmlEditorControl.InnerHtml = sDato
        End If

        ' After a successful read, even an empty one, the editor control receives the full
        ' connection details and row identity; the early exits above skip this.
        Me.htmlEditorControl.LlamadaExterna = blnLlamadaExterna
        Me.htmlEditorControl.Clave = Me.cbPk.Text
        Me.htmlEditorControl.Campos = Me.cbCampos.Text
        Me.htmlEditorControl.CamposTexto = Me.cbCamposTexto.Text
        Me.htmlEditorControl.BaseDatos = cbBases.Text
        Me.htmlEditorControl.Servidor = cbServidor.Text
        Me.htmlEditorControl.Usuario = Me.txtUsuario.Text
        Me.htmlEditorControl.Pwd = Me.txtPassword.Text
        Me.htmlEditorControl.Tablas = Me.cbTablas.Text
    End Sub

    ''' <summary>
    ''' Looks up the SQL type of column sCampo in the selected table through the system catalog and
    ''' returns True when it is nvarchar or ntext. A failed connection or read returns False, the
    ''' function's default value.
    ''' </summary>
    Private Function EsCodigoNumerico(ByVal sCampo As String, ByRef iLong As Integer) As Boolean
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim sSQL As String
        Dim sConn As String
        Dim bCampoAlfabetico As Boolean = False

        ' The user type sysname shares its xtype with nvarchar, so it is excluded to keep the type
        ' join from yielding a second row for the same column.
        sSQL = "SELECT systypes.name,syscolumns.prec FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id INNER JOIN"
        sSQL = sSQL & " systypes ON syscolumns.xtype = systypes.xtype WHERE  (sysobjects.name = @Tabla AND syscolumns.name= @Campo AND systypes.name <> 'sysname')"

        sConn = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text

        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(sSQL, Conn)
        Cmd.Parameters.AddWithValue("@Tabla", Me.cbTablas.Text)
        Cmd.Parameters.AddWithValue("@Campo", sCampo)

        Try
            Conn.Open()
        Catch Ex As Exception
            Exit Function
        End Try

        Try
            iLong = 0
            Reader = Cmd.ExecuteReader()
            Do While Reader.Read()
                If Reader.GetString(0).ToUpper = "NVARCHAR" OrElse Reader.GetString(0).ToUpper = "NTEXT" Then
                    bCampoAlfabetico = True
                Else
                    If Reader.GetString(0).ToUpper = "NVARCHAR" Then iLong = Reader.GetInt16(1)
                End If
            Loop
            Reader.Close()
        Catch Ex As Exception
            Conn.Close()
            Exit Function
        End Try
        Conn.Close()
        Return bCampoAlfabetico
    End Function

    ''' <summary>
    ''' Trims the name and wraps it in square brackets, doubling any ']' so the name cannot end the
    ''' quoted identifier early; e.g. 'Ord]en ' becomes '[Ord]]en]'.
    ''' </summary>
    Private Shared Function NombreSql(ByVal sNombre As String) As String
        Return "[" & Trim(sNombre).Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Quotes each comma-separated part with NombreSql; 'Id, Linea' becomes '[Id],[Linea]' because
    ''' each part is trimmed.
    ''' </summary>
    Private Shared Function ListaNombresSql(ByVal sNombres As String) As String
        Dim aNombres() As String = Split(sNombres, ",")
        Dim iPos As Integer
        For iPos = 0 To aNombres.Length - 1
            aNombres(iPos) = NombreSql(aNombres(iPos))
        Next
        Return String.Join(",", aNombres)
    End Function

    Private Sub AplicarSkin()
    End Sub

    ''' <summary>
    ''' Copies the shared argument values into the controls: cbCampos gets the key column list and
    ''' cbPk the key value text in the '-'-joined form that CargarContenidoCampo splits. Any
    ''' exception while setting the texts is ignored.
    ''' </summary>
    Private Sub CargarValoresPorDefecto()
        Try
            Me.cbServidor.Text = sArgServidor
            Me.txtUsuario.Text = sArgUsuario
            Me.txtPassword.Text = sArgPWD
            Me.cbBases.Text = sArgBase
            Me.cbTablas.Text = sArgTabla
            Me.cbCampos.Text = sArgCampoClave
            Me.cbCamposTexto.Text = sArgCampo
            Me.cbPk.Text = sArgClave
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' All arguments after the executable name are joined without separators before splitting on
    ''' ','. For example, the two shell arguments 'BD:x,' and 'SQL:y' are read as 'BD:x,SQL:y'. Key
    ''' names are compared case-insensitively and unknown keys are ignored.
    ''' </summary>
    Private Sub ComprobarArgumentos()
        Dim oArgs() As String
        Dim strArgumentos As String
        Dim iPos As Integer
        Dim aArgument() As String
        Dim aCampoValor() As String, sCampo As String

        oArgs = System.Environment.GetCommandLineArgs()
        If oArgs.Length > 1 Then
            blnLlamadaExterna = True
            strArgumentos = ""
            For iPos = 1 To oArgs.Length - 1
                strArgumentos = strArgumentos & oArgs(iPos)
            Next
            aArgument = Split(strArgumentos, ",")
            If UBound(aArgument) > -1 Then
                For iPos = 0 To UBound(aArgument)
                    aCampoValor = Split(aArgument(iPos), ":")
                    ' Exactly two parts are required, so a piece with no colon, or one whose value
                    ' itself contains a colon, is skipped entirely.
                    If UBound(aCampoValor) = 1 Then
                        sCampo = UCase(aCampoValor(0))
                        If sCampo = "BD" Then
                            sArgBase = aCampoValor(1)
                        ElseIf sCampo = "SQL" Then
                            sArgServidor = aCampoValor(1)
                        ElseIf sCampo = "USUARIOSQL" Then
                            sArgUsuario = aCampoValor(1)
                        ElseIf sCampo = "PWSQL" Then
                            sArgPWD = aCampoValor(1)
                        ElseIf sCampo = "TABLA" Then
                            sArgTabla = aCampoValor(1)
                        ElseIf sCampo = "CAMPOCLAVE" Then
                            sArgCampoClave = aCampoValor(1)
                        ElseIf sCampo = "CLAVE" Then
                            sArgClave = aCampoValor(1)
                        ElseIf sCampo = "CAMPO" Then
                            sArgCampo = aCampoValor(1)
                        End If
                    End If
                Next
            End If
        Else

            ' Without arguments, the last-used server, database, user and password are read from
            ' an ini file beside the executable; table, key and field stay empty for the user to
            ' pick. The stored password is passed through Encriptar in reverse mode.
            Dim strSistema, strIniFile As String
            strSistema = System.Environment.SystemDirectory
            strIniFile = Application.StartupPath & "\VGETpvNet.ini"
            If (File.Exists(strIniFile)) Then
                Dim FIO As New TelviZa.Helpers.IniFileIO(strIniFile)
                sArgBase = FIO.GetString("UltimaEmpresa", "BaseDeDatos", "")
                sArgServidor = FIO.GetString("UltimaEmpresa", "Servidor", "")
                sArgUsuario = FIO.GetString("UltimaEmpresa", "Usuario", "")
                sArgPWD = "" & Encriptar(FIO.GetString("UltimaEmpresa", "Password", ""), False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Substitutes characters position for position between two alphabet strings of equal length.
    ''' Forward mode replaces each character found in the first string with the one at the same
    ''' index in the second, and reverse mode maps back. Characters found in neither string stay
    ''' unchanged, and at most the first 255 characters are processed.
    ''' </summary>
    Private Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim iPos As Integer, iEmptyPos As Integer
        If bModoEncriptacion Then
            For iPos = 1 To 255
                ' Mid past the end of the text returns an empty string, which ends the loop at the
                ' text's length.
                If Mid(Text, iPos, 1).Length = 0 Then Exit For
                ' InStr and Mid are both 1-based, so the position found here is the index into the
                ' other string.
                iEmptyPos = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, iPos, 1))
                If iEmptyPos > 0 Then
                    Text = Strings.Left(Text, iPos - 1) & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", iEmptyPos, 1) & Mid(Text, iPos + 1)
                End If
            Next
        Else
            For iPos = 1 To 255
                If Mid(Text, iPos, 1).Length = 0 Then Exit For
                iEmptyPos = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, iPos, 1))
                If iEmptyPos > 0 Then
                    Text = Strings.Left(Text, iPos - 1) & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", iEmptyPos, 1) & Mid(Text, iPos + 1)
                End If
            Next

        End If

        Return Text
    End Function

    ''' <summary>
    ''' Uses SMO to list the SQL Server instances visible on the network, not only local ones; a
    ''' named instance is shown as server\instance. The wait cursor is reset on both the success and
    ''' the error path.
    ''' </summary>
    Private Sub CargarServidoresSQL()
        Dim dtt As DataTable
        Dim drw As DataRow
        Dim strSQLServer As String = ""
        Dim strServer As String

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor()

            dtt = SmoApplication.EnumAvailableSqlServers(False)
            Me.cbServidor.Properties.Items.Clear()
            For Each drw In dtt.Rows
                ' VB's And evaluates both sides, but ToString on DBNull gives an empty string, so
                ' the length test also holds for a missing instance.
                If Not drw("Instance") Is System.DBNull.Value And drw("Instance").ToString.Length > 0 Then
                    strServer = drw("Server").ToString & "\" & drw("Instance").ToString
                Else
                    strServer = drw("Server").ToString
                End If

                Me.cbServidor.Properties.Items.Add(strServer)
            Next
            Me.Cursor = System.Windows.Forms.Cursors.Default()
        Catch Ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default()
            MsgBox("Error conectando con servidores: " & Ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Connects to master with the current credentials and adds every database name except master,
    ''' model, msdb and tempdb to cbBases. The two queries differ only in qualifying the table with
    ''' master.dbo.
    ''' </summary>
    Private Sub CargarBDDSQL()
        Dim Dtt As DataTable, Conn As SqlClient.SqlConnection, strSQL As String
        Dim Dap As SqlClient.SqlDataAdapter, Dts As DataSet, Cmm As SqlClient.SqlCommand
        Dim iCnt As Integer, strConn As String
        Dim Ex As Exception

        If Me.cbServidor.Text = "" Then
            Exit Sub
        End If

        Try

            strConn = "Initial Catalog=Master;Data Source=" & Me.cbServidor.Text & ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text

            Conn = New SqlClient.SqlConnection
            Conn.ConnectionString = strConn
            Conn.Open()

            If Me.txtPassword.Text = "" Then
                strSQL = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                strSQL = strSQL & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            Else
                strSQL = "SELECT Name FROM SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                strSQL = strSQL & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            End If
            Dts = New DataSet
            Cmm = New SqlClient.SqlCommand(strSQL, Conn)
            Dap = New SqlClient.SqlDataAdapter(Cmm)

            Dap.Fill(Dts)
            Dtt = Dts.Tables(0).Copy

            If Dtt.Rows.Count > 0 Then
                For iCnt = 0 To Dtt.Rows.Count - 1
                    Me.cbBases.Properties.Items.Add(Dtt.Rows(iCnt).Item("Name"))
                Next
            End If

        Catch Ex
            MsgBox("Error abriendo empresa " & Ex.Message, MsgBoxStyle.Critical)
        Finally
            If Conn IsNot Nothing Then Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Lists user tables (xtype 'U') ordered by name; the join with syscolumns yields one row per
    ''' column, so GROUP BY reduces them to one row per table. A failed connection leaves the list
    ''' empty without a message.
    ''' </summary>
    Private Sub CargarTablas()
        Dim sConn As String = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        Dim strSQL As String
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Ex1 As Exception, Ex2 As Exception

        If Me.cbBases.Text = "" Then
            Exit Sub
        End If

        strSQL = "SELECT sysobjects.name AS Tabla FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id "
        strSQL = strSQL & "WHERE (sysobjects.xtype = 'U') GROUP BY sysobjects.name ORDER BY sysobjects.name"

        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(strSQL, Conn)
        Try
            Conn.Open()
        Catch Ex1
            Exit Sub
        End Try

        Try
            Reader = Cmd.ExecuteReader()

            Do While Reader.Read()
                Me.cbTablas.Properties.Items.Add(Reader.GetString(0))
            Loop
            Reader.Close()
        Catch Ex2
            Me.cbTablas.Text = ""
            Conn.Close()
            Exit Sub
        End Try

        Conn.Close()

    End Sub

    ''' <summary>
    ''' Reads the selected table's primary key columns from INFORMATION_SCHEMA and adds them as one
    ''' comma-joined item, skipping a column named upsize_ts. A table without a primary key still
    ''' gets one empty item.
    ''' </summary>
    Private Sub CargarCampos()
        Dim sConn As String = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        Dim strSQL, strCampos As String
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Ex1 As Exception, Ex2 As Exception

        If Me.cbTablas.Text = "" Then
            Exit Sub
        End If

        strCampos = ""
        strSQL = "Select col.column_name FROM information_schema.table_constraints Const INNER JOIN "
        strSQL = strSQL & "Information_schema.key_column_usage Col ON Const.Table_schema = Col.Table_schema AND "
        strSQL = strSQL & "Const.Table_name = Col.Table_name AND Const.constraint_name = Col.constraint_name "
        strSQL = strSQL & "WHERE (Const.Constraint_type = 'PRIMARY KEY') AND (Const.Table_name= @Tabla)"

        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(strSQL, Conn)
        Cmd.Parameters.AddWithValue("@Tabla", Me.cbTablas.Text)
        Try
            Conn.Open()
        Catch Ex1
            Exit Sub
        End Try

        Try
            Reader = Cmd.ExecuteReader()

            Do While Reader.Read()
                If Reader.GetString(0).ToUpper <> "UPSIZE_TS" Then
                    If strCampos <> "" Then strCampos = strCampos & ","
                    strCampos = strCampos & Reader.GetString(0)
                End If
            Loop
            Me.cbCampos.Properties.Items.Add(strCampos)
            Reader.Close()
        Catch Ex2
            Me.cbCampos.Text = ""
            Conn.Close()
            Exit Sub
        End Try

        Conn.Close()

    End Sub

    ''' <summary>
    ''' Lists the table's text, ntext and nvarchar columns, leaving out the key columns now in
    ''' cbCampos and any upsize_ts column, so that key columns are not offered as the field to edit.
    ''' </summary>
    Private Sub CargarCamposTexto()
        Dim sConn As String = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        Dim strSQL As String
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim aCampos() As String, iCnt As Integer, bCampo As Boolean, iLong As Integer
        Dim Ex1 As Exception, Ex2 As Exception

        iLong = 0
        If Me.cbTablas.Text = "" Then
            Exit Sub
        End If

        strSQL = "Select syscolumns.name FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id INNER JOIN "
        strSQL = strSQL & "systypes ON syscolumns.xtype = systypes.xtype WHERE (sysobjects.name = @Tabla"
        strSQL = strSQL & ") AND (systypes.name = 'text' OR systypes.name = 'ntext' OR systypes.name = 'nvarchar')"

        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(strSQL, Conn)
        Cmd.Parameters.AddWithValue("@Tabla", Me.cbTablas.Text)

        aCampos = Split(Me.cbCampos.Text, ",")
        iLong = aCampos.Length

        Try
            Conn.Open()
        Catch Ex1
            Exit Sub
        End Try

        Try
            Reader = Cmd.ExecuteReader()

            Do While Reader.Read()
                bCampo = False
                For iCnt = 0 To iLong - 1
                    ' The key names come from the comma split without trimming and are compared as
                    ' exact, case-sensitive strings.
                    If Reader.GetValue(0).ToString = aCampos(iCnt) Then
                        bCampo = True
                        Exit For
                    End If
                Next iCnt
                If Reader.GetString(0).ToUpper <> "UPSIZE_TS" And bCampo = False Then
                    Me.cbCamposTexto.Properties.Items.Add(Reader.GetString(0))
                End If
            Loop
            Reader.Close()
        Catch Ex2
            Me.cbCamposTexto.Text = ""
            Conn.Close()
            Exit Sub
        End Try

        Conn.Close()
    End Sub

    ''' <summary>
    ''' Selects the key columns of every row, ordered by those columns, and adds one cbPk entry per
    ''' row with the values joined by ' - '. For example, keys Id,Linea with row (12, 3) give '12 -
    ''' 3', which CargarContenidoCampo later splits on '-' and trims. NULL keys appear as empty text
    ''' because DBNull.ToString is empty.
    ''' </summary>
    Private Sub CargarValorCamposPK()
        Dim sConn As String = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text
        Dim strSelect As String, iLong As Integer
        Dim Reader As SqlDataReader
        Dim Conn As SqlConnection
        Dim Cmd As SqlCommand
        Dim aCampos() As String, iCnt As Integer, sCamposWHERE As String
        Dim Ex1 As Exception, Ex2 As Exception

        If Me.cbCampos.Text = "" Then
            Exit Sub
        End If
        sCamposWHERE = ""
        iLong = 0

        strSelect = "SELECT " & ListaNombresSql(Me.cbCampos.Text) & " FROM " & NombreSql(Me.cbTablas.Text) & " ORDER BY " & ListaNombresSql(Me.cbCampos.Text)
        sConn = "Initial Catalog=" & Me.cbBases.Text & ";Data Source=" & Me.cbServidor.Text &
                                      ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPassword.Text

        Conn = New SqlConnection(sConn)
        Cmd = New SqlCommand(strSelect, Conn)

        aCampos = Split(Me.cbCampos.Text, ",")
        iLong = aCampos.Length

        Try
            Conn.Open()
        Catch Ex1
            Exit Sub
        End Try

        Try
            ' The read can be long for large tables, so the wait cursor is shown and reset on both
            ' the success and the error path.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor()
            Reader = Cmd.ExecuteReader()

            Do While Reader.Read()
                sCamposWHERE = ""
                For iCnt = 0 To iLong - 1
                    If sCamposWHERE <> "" Then sCamposWHERE = sCamposWHERE & " - "
                    sCamposWHERE = sCamposWHERE & Reader.GetValue(iCnt).ToString

                Next
                Me.cbPk.Properties.Items.Add(sCamposWHERE)
            Loop
            Reader.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default()
        Catch Ex2
            Me.cbPk.Text = ""
            Me.Cursor = System.Windows.Forms.Cursors.Default()
            Conn.Close()
            Exit Sub
        End Try

        Conn.Close()
    End Sub

#Region "Acciones de HTML Editor Control"

    ''' <summary>
    ''' Shows the error the editor reports, adding the inner exception's message on a second line
    ''' when there is one; the title uses the failing operation name, or 'Unknown Error' when none
    ''' is given.
    ''' </summary>
    Private Sub htmlEditorControl_HtmlException(ByVal sender As Object, ByVal args As Microsoft.ConsultingServices.HtmlEditor.HtmlExceptionEventArgs) Handles htmlEditorControl.HtmlException
        Dim Msg As String = args.Operation
        Dim ExObj As Exception = args.ExceptionObject
        Dim Et As String = ExObj.Message
        If ExObj.InnerException IsNot Nothing Then
            If ExObj.InnerException.Message <> Nothing Then
                Et = String.Format("{0}{1}{2}", Et, vbCrLf, ExObj.InnerException.Message)
            End If
        End If
        Dim Title As String = Nothing
        If Msg = Nothing Or Msg = String.Empty Then
            Title = "Unknown Error"
        Else
            Title = Msg & " Error"
        End If
        MessageBox.Show(Me, Et, Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Lets every navigation in the editor go ahead.
    ''' </summary>
    Private Sub htmlEditorControl_HtmlNavigation(ByVal sender As Object, ByVal e As Microsoft.ConsultingServices.HtmlEditor.HtmlNavigationEventArgs) Handles htmlEditorControl.HtmlNavigation
        e.Cancel = False
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking the raw-markup view calls the editor's HtmlContentsEdit, then switches back
    ''' to the editor tab and gives it focus.
    ''' </summary>
    Private Sub RTBHtml_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBHtml.DoubleClick
        Me.htmlEditorControl.HtmlContentsEdit()
        Me.XtraTabControl.SelectedTabPageIndex = 0
        Me.htmlEditorControl.Focus()

    End Sub

#End Region
End Class
