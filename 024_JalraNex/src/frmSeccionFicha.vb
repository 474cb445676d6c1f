' Edits one section of tables (Mesas) and the customer assigned to it, keeping the rows in the
' DataTable dttMesas until the user accepts. On load, PreparaLayout sets the screen for Modo ("E"
' edits an existing section, "N" starts a new one), InicializaForm clears it, and CargarDatos
' fills dttMesas. CargarMesa then shows one row at a time; GC.Tag holds the current index and the
' Tags of pnbAnterior and pnbSiguiente hold the neighbouring non-deleted indices. Clicks are
' turned into key codes so buttons and keyboard share ProcesaTecla. Accepting (F12) or opening the
' designer (F4) first deletes TpvVentasEnReposo rows and lines that match no Mesas row, then
' GuardarEnBase writes each Added, Modified or Deleted row and creates or updates the Secciones
' record, with SQL Server CE or SQL Server commands chosen by Aplicacion.blnSQLCompac.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmSeccionFicha

    ''' <summary>
    ''' Mode read by PreparaLayout and CargarDatos. "E" loads the section's existing rows and "N"
    ''' prepares a new section. Any other value matches neither layout case and loads like "N".
    ''' </summary>
    Private sModo As String
    ''' <summary>
    ''' Section id being edited and the customer text. Cliente is compared with txCliente to detect
    ''' a change of customer, and it is read back after the customer list dialog closes with OK.
    ''' </summary>
    Private sSeccion, sCliente As String
    ''' <summary>
    ''' Working copy of the section's Mesas rows. GuardarEnBase picks the SQL for each row from its
    ''' RowState (Added, Modified, Deleted), so rows must keep their state until saving.
    ''' </summary>
    Private dttMesas As DataTable
    Private oAdapter As Object
    ''' <summary>
    ''' Last query built by CargarDatos.
    ''' </summary>
    Private sSQL As String

    Public Property Modo() As String
        Get
            Return sModo
        End Get
        Set(ByVal Value As String)
            sModo = Value
        End Set
    End Property

    Public Property Seccion() As String
        Get
            Return sSeccion
        End Get
        Set(ByVal Value As String)
            sSeccion = Value
        End Set
    End Property

    Public Property Cliente() As String
        Get
            Return sCliente
        End Get
        Set(ByVal Value As String)
            sCliente = Value
        End Set
    End Property

#Region " Operaciones del formulario."

    ''' <summary>
    ''' Every key goes through ProcesaTecla, the same path the buttons use.
    ''' </summary>
    Private Sub frmSeccionFicha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = Me.ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' The order matters. PreparaLayout reads Modo to lock or unlock fields, InicializaForm clears
    ''' the fields and gives dttMesas an empty table, and CargarDatos then replaces that table and
    ''' fills the fields from the database.
    ''' </summary>
    Private Sub frmSeccionFicha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PreparaLayout()
        Me.InicializaForm()
        CargarDatos()
    End Sub

#End Region

#Region " Elementos de la botonera "

    ''' <summary>
    ''' Each toolbar button simulates its shortcut key, so a click and a key press run the same
    ''' branch of ProcesaTecla. This one sends F4, the designer.
    ''' </summary>
    Private Sub btDiseño_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDiseño.Click
        Me.ProcesaTecla(sender, Keys.F4)
    End Sub

    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        Me.ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        Me.ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub pnbNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbNueva.Click
        Me.ProcesaTecla(sender, Keys.Insert)
    End Sub

    Private Sub pnbEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbEliminar.Click
        Me.ProcesaTecla(sender, Keys.Delete)
    End Sub

    ''' <summary>
    ''' The Tag of each navigation button holds an index into dttMesas that CargarMesa has already
    ''' moved past deleted rows.
    ''' </summary>
    Private Sub pnbAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAnterior.Click
        CargarMesa(pnbAnterior.Tag)
    End Sub

    Private Sub pnbSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSiguiente.Click
        CargarMesa(pnbSiguiente.Tag)
    End Sub

#End Region

#Region " Campos del formulario "

    ''' <summary>
    ''' Accepts either a bare code or the displayed "code - name" text. It takes what comes before
    ''' the first '-', checks that the text is numeric and exists in Clientes, and rewrites the box
    ''' as "code - name". Example: "12 - Bar" gives sNombre "12". Input "abc" fails IsNumeric, so no
    ''' query runs; the box is cleared and a warning is shown.
    ''' </summary>
    Private Sub txCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txCliente.LostFocus
        Dim i As Integer
        Dim sNombre As String
        If txCliente.Text <> "" Then
            i = InStr(txCliente.Text, "-")
            If i > 0 Then
                sNombre = Trim(Mid(txCliente.Text, 1, i - 1))
            Else
                sNombre = Trim(txCliente.Text)
            End If
            ' AndAlso keeps ComprobarExisteCliente from running on text that is not numeric.
            If IsNumeric(sNombre) AndAlso ComprobarExisteCliente(sNombre) Then
                txCliente.Text = sNombre & " - " & NombreCliente(CLng(sNombre))
                ' When the result differs from the Cliente property, the code is written into
                ' every row. Unchanged rows become Modified, so GuardarEnBase sends them through
                ' Actualizar.
                If txCliente.Text <> Cliente Then
                    For i = 0 To dttMesas.Rows.Count - 1
                        dttMesas.Rows(i).Item("CodigoDeCliente") = sNombre
                    Next
                End If
            Else
                txCliente.Text = ""
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "NoCliente"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the alias of the row shown (index in GC.Tag) in step with the box as the user types.
    ''' Deleted rows are skipped because a deleted DataRow raises an exception when its values are
    ''' written.
    ''' </summary>
    Private Sub txNombre_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNombre.TextChanged
        If dttMesas.Rows.Count > 0 Then
            If dttMesas.Rows(GC.Tag).RowState <> DataRowState.Deleted Then
                dttMesas.Rows(GC.Tag).Item("Nombre") = txNombre.Text
            End If
        End If
    End Sub

#End Region

#Region " Procedimientos internos "

    ''' <summary>
    ''' dttMesas gets an empty table before the text boxes are cleared, because clearing txNombre
    ''' fires txNombre_TextChanged, which reads dttMesas.Rows.Count.
    ''' </summary>
    Private Sub InicializaForm()
        dttMesas = New DataTable
        txSeccion.Text = ""
        txCliente.Text = ""
        txMesa.Text = ""
        txNombre.Text = ""
        Pi.EditValue = DBNull.Value
    End Sub

    ''' <summary>
    ''' Shows row iMesa and works out its neighbours. If that row is Deleted, it walks back to the
    ''' nearest live row. If none is left at or below the index, it clears the fields and returns,
    ''' leaving GC.Tag and the button Tags unchanged. iMesa must be within 0..Rows.Count-1.
    ''' </summary>
    Private Sub CargarMesa(ByVal iMesa As Integer)
        Dim dttTemp As DataTable
        While dttMesas.Rows(iMesa).RowState = DataRowState.Deleted
            iMesa = iMesa - 1
            If iMesa < 0 Then
                txMesa.Text = ""
                txNombre.Text = ""
                Pi.EditValue = DBNull.Value
                Exit Sub
            End If
        End While
        ' GC.Tag records the index of the shown row. The alias, photo and delete handlers all
        ' write to or act on this row.
        GC.Tag = iMesa
        dttTemp = dttMesas
        txMesa.Text = dttTemp.Rows(iMesa).Item("Mesa")
        ' A null alias shows as empty text.
        txNombre.Text = IIf(dttTemp.Rows(iMesa).Item("Nombre") Is DBNull.Value, "", dttTemp.Rows(iMesa).Item("Nombre"))
        Pi.EditValue = dttTemp.Rows(iMesa).Item("Imagen")
        ' An image smaller than the area in both height and width is clipped, so it shows at its
        ' own size. Anything larger in either dimension is stretched. Example: a 100x80 image in a
        ' 200x150 area is clipped, while 300x80 is stretched.
        If Not Pi.Image Is Nothing Then
            If Me.Pi.Height > Pi.Image.Height And Me.Pi.Width > Me.Pi.Image.Width Then
                Pi.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip
            Else
                Pi.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
            End If
        End If
        ' Previous index starts at iMesa-1, clamped at 0, then moves back past deleted rows. If it
        ' drops below 0 it falls back to iMesa, so the button reloads the current row. Example:
        ' row 0 deleted and iMesa=1 gives 0, then -1, then 1.
        If iMesa - 1 < 0 Then
            pnbAnterior.Tag = 0
        Else
            pnbAnterior.Tag = iMesa - 1
        End If
        While dttMesas.Rows(pnbAnterior.Tag).RowState = DataRowState.Deleted
            pnbAnterior.Tag = pnbAnterior.Tag - 1
            If pnbAnterior.Tag < 0 Then
                pnbAnterior.Tag = iMesa
            End If
        End While

        ' Next index is iMesa+1, or iMesa on the last row. It then moves forward past deleted rows
        ' and falls back to iMesa if it runs off the end. Example: three rows, iMesa=1 and row 2
        ' deleted gives 2, then 3 (past the end), then 1.
        If iMesa + 1 = dttMesas.Rows.Count Then
            pnbSiguiente.Tag = iMesa
        Else
            pnbSiguiente.Tag = iMesa + 1
        End If
        While dttMesas.Rows(pnbSiguiente.Tag).RowState = DataRowState.Deleted
            pnbSiguiente.Tag = pnbSiguiente.Tag + 1
            If pnbSiguiente.Tag > dttMesas.Rows.Count - 1 Then
                pnbSiguiente.Tag = iMesa
            End If
        End While
        dttTemp = Nothing
    End Sub

    ''' <summary>
    ''' Writes the section only when both the section and customer boxes are filled; otherwise it
    ''' returns False and nothing is written. It returns False if any Insert or Actualizar refused a
    ''' row for a repeated alias, but the remaining rows and the Secciones record are still
    ''' processed.
    ''' </summary>
    Private Function GuardarEnBase() As Boolean
        Dim dttResultado As DataTable
        GuardarEnBase = True
        If Me.txSeccion.Text <> "" AndAlso Me.txCliente.Text <> "" Then
            If dttMesas.Rows.Count = 0 Then
                'Si no hay ninguna mesa, grabar el cliente habitual en la sección
                Dim drFila As DataRow = dttMesas.NewRow
                ' The generated row gets the next table number, the current shop and till,
                ' capacity 1 and its number as alias, so the section's customer is kept through an
                ' actual Mesas row.
                drFila.Item("Mesa") = ObtenerUltimaMesa()
                drFila.Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda
                drFila.Item("Caja") = Aplicacion.intNumeroDeCaja
                drFila.Item("Salon") = txSeccion.Text
                drFila.Item("Capacidad") = 1
                ' The code is the text before the first '-', so txCliente must be in "code - name"
                ' form, as txCliente_LostFocus and CargarDatos leave it.
                drFila.Item("CodigoDeCliente") = Trim(Mid(Me.txCliente.Text, 1, InStr(Me.txCliente.Text, "-") - 1))
                drFila.Item("Nombre") = drFila.Item("Mesa")
                dttMesas.Rows.Add(drFila)
            End If

            With dttMesas.Rows
                ' Runs from the end because a Deleted row is removed from the collection after
                ' Delete and AcceptChanges; going backwards keeps the indices of the rows not yet
                ' visited stable.
                For i As Integer = .Count - 1 To 0 Step -1
                    Dim drMesa As DataRow = .Item(i)
                    With drMesa
                        Select Case .RowState
                            Case DataRowState.Added
                                ' A refused insert leaves the row Added, so a later accept tries
                                ' it again.
                                If Insert(drMesa) Then .AcceptChanges() Else GuardarEnBase = False
                            Case DataRowState.Deleted
                                ' A Deleted row's values cannot be read, so RejectChanges restores
                                ' them for Delete to build its WHERE clause. Delete followed by
                                ' AcceptChanges then drops the row from the table.
                                .RejectChanges()
                                Delete(drMesa)
                                .Delete()
                                .AcceptChanges()
                            Case DataRowState.Modified
                                If Actualizar(drMesa) Then .AcceptChanges() Else GuardarEnBase = False
                        End Select
                    End With
                Next
            End With

            ' The first remaining row supplies the section id and customer code for Secciones. If
            ' every row was deleted, Secciones is not touched.
            If dttMesas.Rows.Count > 0 Then
            Const sQuery = "SELECT * FROM Secciones WHERE SeccionId=N'"
            Dim sSentencia As String

            sSentencia = sQuery & TextoSQL(dttMesas.Rows(0).Item("Salon")) & "'"
            dttResultado = VGSQL.ExecuteSQL2DT(sSentencia, False, True)

            ' New section: inserted with layout settings from Parametros.SeleccionMesa.Formulario.
            ' In sector "RES" VerSoloImagen is written as 1; otherwise it follows blnVerSoloFoto.
            If dttResultado Is Nothing OrElse dttResultado.Rows.Count = 0 Then
                sSentencia = "INSERT INTO Secciones (SeccionID,CodigoDeCliente,Filas,Columnas,SizeBtn,Fuente,VerSoloImagen,ColoresMesas,FechaUltimaModificacion) "
                sSentencia = sSentencia & " VALUES (N'" & TextoSQL(dttMesas.Rows(0).Item("Salon")) & "'," & dttMesas.Rows(0).Item("CodigoDeCliente") & ","
                sSentencia = sSentencia & JalraNex.Parametros.SeleccionMesa.Formulario.intBarraFilas & ","
                sSentencia = sSentencia & JalraNex.Parametros.SeleccionMesa.Formulario.intBarraColumnas & ","
                sSentencia = sSentencia & JalraNex.Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton & ",'"
                sSentencia = sSentencia & TextoSQL(JalraNex.Parametros.SeleccionMesa.Formulario.strBarraFuente) & "',"
                If Aplicacion.Sector.ToUpper = "RES" Then
                    sSentencia = sSentencia & "1,'" & TextoSQL(JalraNex.Parametros.SeleccionMesa.Formulario.strListaColores) & "',"
                Else
                    sSentencia = sSentencia & IIf(JalraNex.Parametros.SeleccionMesa.Formulario.blnVerSoloFoto, 1, 0) & ",'" & TextoSQL(JalraNex.Parametros.SeleccionMesa.Formulario.strListaColores) & "',"
                End If
                ' The timestamp is formatted as dd/MM/yyyy text and read back with CONVERT style
                ' 103, which is day-first, so both sides use the same order.
                sSentencia = sSentencia & "CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103))"
                VGSQL.ExecuteSQL(sSentencia, False, True)
            Else
                ' Existing section: only the customer code and modification time are updated, and
                ' only when the code differs from the stored one.
                If dttMesas.Rows(0).Item("CodigoDeCliente") <> dttResultado.Rows(0).Item("CodigoDeCliente") Then
                    sSentencia = "UPDATE Secciones SET CodigoDeCliente=" & dttMesas.Rows(0).Item("CodigoDeCliente") & ",FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)"
                    sSentencia = sSentencia & " WHERE SeccionID=N'" & TextoSQL(dttMesas.Rows(0).Item("Salon")) & "'"
                    VGSQL.ExecuteSQL(sSentencia, False, True)
                End If
            End If
            End If

        Else
            GuardarEnBase = False
        End If
    End Function

    ''' <summary>
    ''' Updates one modified row in Mesas and then its TpvVentasEnReposo record. The repeated-alias
    ''' check runs before any write, so when it refuses (returning False) nothing in the database
    ''' has changed.
    ''' </summary>
    Private Function Actualizar(ByVal dr As DataRow) As Boolean
        Dim dttResultado As DataTable
        Dim oComm As Common.DbCommand
        Dim sSentencia As String
        sSentencia = "UPDATE Mesas SET CodigoDeCliente = @CodigoDeCliente, Nombre = @Nombre, Imagen=@Imagen,"
        sSentencia = sSentencia & " FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)"
        sSentencia = sSentencia & " WHERE Mesa = @Mesa AND NumeroDeTienda=@NumeroDeTienda AND Caja=@Caja AND Salon=@Salon"
        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        oComm.Parameters.Add("@Mesa", SqlDbType.Int)
        oComm.Parameters.Add("@NumeroDeTienda", SqlDbType.Int)
        oComm.Parameters.Add("@Caja", SqlDbType.Int)
        oComm.Parameters.Add("@Salon", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Nombre", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Capacidad", SqlDbType.Int)
        oComm.Parameters.Add("@Imagen", SqlDbType.Image)
        oComm.Parameters.Add("@CodigoDeCliente", SqlDbType.Int)

        oComm.Parameters("@Mesa").Value = dr.Item("Mesa")
        oComm.Parameters("@NumeroDeTienda").Value = dr.Item("NumeroDeTienda")
        oComm.Parameters("@Caja").Value = dr.Item("Caja")
        oComm.Parameters("@Salon").Value = dr.Item("Salon")
        ' An empty or null alias is stored as the table number; table 7 is saved with alias "7".
        ' OrElse keeps DBNull from being compared with "".
        If dr.Item("Nombre") Is DBNull.Value OrElse dr.Item("Nombre") = "" Then
            oComm.Parameters("@Nombre").Value = dr.Item("Mesa")
        Else
            oComm.Parameters("@Nombre").Value = dr.Item("Nombre")
        End If
        oComm.Parameters("@Capacidad").Value = dr.Item("Capacidad")
        oComm.Parameters("@Imagen").Value = dr.Item("Imagen")
        oComm.Parameters("@CodigoDeCliente").Value = dr.Item("CodigoDeCliente")

        ' Repeated-alias check: a row in the same section with the same Nombre but a different
        ' table number.
        sSentencia = "SELECT * FROM Mesas WHERE Nombre=N'" & TextoSQL(dr.Item("Nombre"))
        sSentencia = sSentencia & "' AND Mesa<>" & dr.Item("Mesa")
        sSentencia = sSentencia & " AND Salon=N'" & TextoSQL(dr.Item("Salon")) & "'"
        dttResultado = VGSQL.ExecuteSQL2DT(sSentencia, False, True)
        If Not dttResultado Is Nothing AndAlso dttResultado.Rows.Count > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "NombreRepetido"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        oComm.ExecuteNonQuery()

        ' If the table already has a TpvVentasEnReposo record, only its Observaciones (the alias),
        ' customer and rate are refreshed. Otherwise a new record is inserted.
        dttResultado = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & dr.Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dr.Item("Caja") & " AND Mesa=" & dr.Item("Mesa") & " AND SeccionID='" & TextoSQL(dr.Item("Salon")) & "'", False, True)
        If Not dttResultado Is Nothing AndAlso dttResultado.Rows.Count > 0 Then
            sSentencia = "UPDATE TpvVentasEnReposo SET Observaciones = @Nombre, CodigoDeCliente = @CodigoDeCliente, Tarifa=@Tarifa WHERE Mesa = @Mesa AND NumeroDeTienda=@NumeroDeTienda AND NumeroDeCaja=@Caja AND SeccionID=@Salon"
        Else
            sSentencia = "INSERT INTO TpvVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja,Capacidad,Situacion,Observaciones,TipoDeDocumento,NumeroDeDocumento,"
            sSentencia = sSentencia & "SeccionId,CodigoDeCliente,FechaUltimaModificacion,Posicion,ClienteHabitual,CodigoDeVendedorUltimo,Tarifa) "
            ' @CodigoDeCliente appears twice, so CodigoDeCliente and ClienteHabitual get the same
            ' code.
            sSentencia = sSentencia & "VALUES (@NumeroDeTienda,@Mesa,@Caja,@Capacidad,@Situacion,@Nombre,@TipoDoc,@NDoc,@Salon,@CodigoDeCliente,@Fecha,@Pos,@CodigoDeCliente,@Vendedor,@Tarifa)"
        End If

        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlClient.SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        ' These parameters are added only for the INSERT form, the only text that references them.
        If dttResultado Is Nothing OrElse dttResultado.Rows.Count = 0 Then
            oComm.Parameters.Add("@Capacidad", SqlDbType.Int)
            oComm.Parameters.Add("@Situacion", SqlDbType.Int)
            oComm.Parameters.Add("@TipoDoc", SqlDbType.NVarChar, 2)
            oComm.Parameters.Add("@NDoc", SqlDbType.Int)
            oComm.Parameters.Add("@Fecha", SqlDbType.DateTime)
            oComm.Parameters.Add("@Pos", SqlDbType.Int)
            oComm.Parameters.Add("@Vendedor", SqlDbType.Int)
        End If
        oComm.Parameters.Add("@Mesa", SqlDbType.Int)
        oComm.Parameters.Add("@NumeroDeTienda", SqlDbType.Int)
        oComm.Parameters.Add("@Caja", SqlDbType.Int)
        oComm.Parameters.Add("@Salon", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Nombre", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Tarifa", SqlDbType.NVarChar, 5)
        oComm.Parameters.Add("@CodigoDeCliente", SqlDbType.Int)
        oComm.Parameters("@Mesa").Value = dr.Item("Mesa")
        oComm.Parameters("@NumeroDeTienda").Value = dr.Item("NumeroDeTienda")
        oComm.Parameters("@Caja").Value = dr.Item("Caja")
        oComm.Parameters("@Salon").Value = dr.Item("Salon")
        oComm.Parameters("@Nombre").Value = dr.Item("Nombre")
        oComm.Parameters("@CodigoDeCliente").Value = dr.Item("CodigoDeCliente")
        ' The rate is the shop's best rate when AplicarTarifaDeTienda is set, and otherwise the
        ' customer's own Tarifa from Clientes.
        If Aplicacion.AplicarTarifaDeTienda Then
            oComm.Parameters("@Tarifa").Value = Aplicacion.ObtenerMejorTarifaTienda
        Else
            oComm.Parameters("@Tarifa").Value = VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & dr.Item("CodigoDeCliente"), True)
        End If
        ' A new record starts with Situacion 0, document type "TK", document number 0, position 0
        ' and the current seller.
        If dttResultado Is Nothing OrElse dttResultado.Rows.Count = 0 Then
            oComm.Parameters("@Capacidad").Value = dr.Item("Capacidad")
            oComm.Parameters("@Situacion").Value = 0
            oComm.Parameters("@TipoDoc").Value = "TK"
            oComm.Parameters("@NDoc").Value = 0
            oComm.Parameters("@Fecha").Value = Now.ToString("dd/MM/yyyy HH:mm:ss")
            oComm.Parameters("@Pos").Value = 0
            oComm.Parameters("@Vendedor").Value = Aplicacion.Vendedor
        End If
        oComm.ExecuteNonQuery()
        Return True
    End Function

    ''' <summary>
    ''' Handles a new row the same way Actualizar handles a modified one. It checks the alias is not
    ''' repeated in the section, inserts into Mesas, then always inserts a new TpvVentasEnReposo
    ''' record. It returns False only for a repeated alias, leaving the row Added; other failures
    ''' surface as exceptions.
    ''' </summary>
    Private Function Insert(ByVal dr As DataRow) As Boolean
        Dim dttResultado As DataTable
        Dim oComm As Common.DbCommand
        Dim sSentencia As String
        sSentencia = "INSERT INTO Mesas (Mesa,NumeroDeTienda,Caja,Salon,Nombre,Capacidad,Imagen,CodigoDeCliente,FechaUltimaModificacion) "
        sSentencia = sSentencia & " VALUES (@Mesa,@NumeroDeTienda,@Caja,@Salon,@Nombre,@Capacidad,@Imagen,@CodigoDeCliente,CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103))"

        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        oComm.Parameters.Add("@Mesa", SqlDbType.Int)
        oComm.Parameters.Add("@NumeroDeTienda", SqlDbType.Int)
        oComm.Parameters.Add("@Caja", SqlDbType.Int)
        oComm.Parameters.Add("@Salon", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Nombre", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Capacidad", SqlDbType.Int)
        oComm.Parameters.Add("@Imagen", SqlDbType.Image)
        oComm.Parameters.Add("@CodigoDeCliente", SqlDbType.Int)

        oComm.Parameters("@Mesa").Value = dr.Item("Mesa")
        oComm.Parameters("@NumeroDeTienda").Value = dr.Item("NumeroDeTienda")
        oComm.Parameters("@Caja").Value = dr.Item("Caja")
        oComm.Parameters("@Salon").Value = dr.Item("Salon")
        ' Same substitution as in Actualizar: an empty alias becomes the table number.
        If dr.Item("Nombre") Is DBNull.Value OrElse dr.Item("Nombre") = "" Then
            oComm.Parameters("@Nombre").Value = dr.Item("Mesa")
        Else
            oComm.Parameters("@Nombre").Value = dr.Item("Nombre")
        End If
        oComm.Parameters("@Capacidad").Value = dr.Item("Capacidad")
        oComm.Parameters("@Imagen").Value = dr.Item("Imagen")
        oComm.Parameters("@CodigoDeCliente").Value = dr.Item("CodigoDeCliente")
        sSentencia = "SELECT * FROM Mesas WHERE Nombre=N'" & TextoSQL(dr.Item("Nombre"))
        sSentencia = sSentencia & "' AND Mesa<>" & dr.Item("Mesa")
        sSentencia = sSentencia & " AND Salon=N'" & TextoSQL(dr.Item("Salon")) & "'"
        dttResultado = VGSQL.ExecuteSQL2DT(sSentencia, False, True)
        If Not dttResultado Is Nothing AndAlso dttResultado.Rows.Count > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "NombreRepetido"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' The Mesas row is written before the TpvVentasEnReposo insert is built, so an exception
        ' in the second insert leaves the Mesas row in place.
        oComm.ExecuteNonQuery()
        sSentencia = "INSERT INTO TpvVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja,Capacidad,Situacion,Observaciones,TipoDeDocumento,NumeroDeDocumento,"
        sSentencia = sSentencia & "SeccionId,CodigoDeCliente,FechaUltimaModificacion,Posicion,ClienteHabitual,CodigoDeVendedorUltimo,Tarifa) "
        sSentencia = sSentencia & "VALUES (@NumeroDeTienda,@Mesa,@Caja,@Capacidad,@Situacion,@Nombre,@TipoDoc,@NDoc,@Salon,@CodigoDeCliente,@Fecha,@Pos,@CodigoDeCliente,@Vendedor,@Tarifa)"

        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlClient.SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        oComm.Parameters.Add("@Capacidad", SqlDbType.Int)
        oComm.Parameters.Add("@Situacion", SqlDbType.Int)
        oComm.Parameters.Add("@TipoDoc", SqlDbType.NVarChar, 2)
        oComm.Parameters.Add("@NDoc", SqlDbType.Int)
        oComm.Parameters.Add("@Fecha", SqlDbType.DateTime)
        oComm.Parameters.Add("@Pos", SqlDbType.Int)
        oComm.Parameters.Add("@Vendedor", SqlDbType.Int)
        oComm.Parameters.Add("@Mesa", SqlDbType.Int)
        oComm.Parameters.Add("@NumeroDeTienda", SqlDbType.Int)
        oComm.Parameters.Add("@Caja", SqlDbType.Int)
        oComm.Parameters.Add("@Salon", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Nombre", SqlDbType.NVarChar, 50)
        oComm.Parameters.Add("@Tarifa", SqlDbType.NVarChar, 5)
        oComm.Parameters.Add("@CodigoDeCliente", SqlDbType.Int)
        oComm.Parameters("@Mesa").Value = dr.Item("Mesa")
        oComm.Parameters("@NumeroDeTienda").Value = dr.Item("NumeroDeTienda")
        oComm.Parameters("@Caja").Value = dr.Item("Caja")
        oComm.Parameters("@Salon").Value = dr.Item("Salon")
        oComm.Parameters("@Nombre").Value = dr.Item("Nombre")
        oComm.Parameters("@CodigoDeCliente").Value = dr.Item("CodigoDeCliente")
        oComm.Parameters("@Capacidad").Value = dr.Item("Capacidad")
        oComm.Parameters("@Situacion").Value = 0
        oComm.Parameters("@TipoDoc").Value = "TK"
        oComm.Parameters("@NDoc").Value = 0
        oComm.Parameters("@Fecha").Value = Now.ToString("dd/MM/yyyy HH:mm:ss")
        oComm.Parameters("@Pos").Value = 0
        oComm.Parameters("@Vendedor").Value = Aplicacion.Vendedor
        If Aplicacion.AplicarTarifaDeTienda Then
            oComm.Parameters("@Tarifa").Value = Aplicacion.ObtenerMejorTarifaTienda
        Else
            oComm.Parameters("@Tarifa").Value = VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & dr.Item("CodigoDeCliente"), True)
        End If
        oComm.ExecuteNonQuery()
        Return True
    End Function

    ''' <summary>
    ''' Removes the table from Mesas by its four key fields (Mesa, NumeroDeTienda, Caja, Salon). It
    ''' then removes its TpvVentasEnReposoLin lines, and then its TpvVentasEnReposo record, matching
    ''' till, table and section.
    ''' </summary>
    Private Sub Delete(ByVal dr As DataRow)
        Dim oComm As Common.DbCommand
        Dim sSentencia As String
        sSentencia = "DELETE FROM Mesas WHERE Mesa = @Mesa AND NumeroDeTienda=@NumeroDeTienda AND Caja=@Caja AND Salon=@Salon"

        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        oComm.Parameters.Add("@Mesa", SqlDbType.Int)
        oComm.Parameters.Add("@NumeroDeTienda", SqlDbType.Int)
        oComm.Parameters.Add("@Caja", SqlDbType.Int)
        oComm.Parameters.Add("@Salon", SqlDbType.NVarChar, 50)
        oComm.Parameters("@Mesa").Value = dr.Item("Mesa")
        oComm.Parameters("@NumeroDeTienda").Value = dr.Item("NumeroDeTienda")
        oComm.Parameters("@Caja").Value = dr.Item("Caja")
        oComm.Parameters("@Salon").Value = dr.Item("Salon")
        oComm.ExecuteNonQuery()

        sSentencia = "DELETE FROM TpvVentasEnReposoLin WHERE Mesa = " & dr.Item("Mesa") & " AND NumeroDeTienda=" & dr.Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dr.Item("Caja") & " AND SeccionId='" & TextoSQL(dr.Item("Salon")) & "'"
        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSentencia, Aplicacion.oConexion)
        Else
            oComm = New SqlClient.SqlCommand(sSentencia, Aplicacion.oConexion)
        End If
        oComm.ExecuteNonQuery()

        ' The same command object is reused by replacing CommandText.
        oComm.CommandText = "DELETE FROM TpvVentasEnReposo WHERE Mesa = " & dr.Item("Mesa") & " AND NumeroDeTienda=" & dr.Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dr.Item("Caja") & " AND SeccionId='" & TextoSQL(dr.Item("Salon")) & "'"
        oComm.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' In mode "E" it loads the section's tables for this shop, limited to this till unless
    ''' blnMostrarVentasDeTodasLasCajas is set, ordered by table number. Other modes query Salon=''
    ''' to get a table with the Mesas columns for new rows, and prefill the customer with the till's
    ''' habitual customer.
    ''' </summary>
    Private Sub CargarDatos()
        Dim dttTemp As DataTable
        txSeccion.Text = Seccion
        If Modo = "E" Then
            sSQL = "SELECT * FROM Mesas WHERE Salon='" & TextoSQL(Seccion) & "' AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            If Not Aplicacion.blnMostrarVentasDeTodasLasCajas Then
                sSQL = sSQL & " AND Caja=" & Aplicacion.intNumeroDeCaja
            End If
            sSQL = sSQL & " ORDER BY Mesa"
        Else
            sSQL = "SELECT * FROM Mesas WHERE Salon=''"
            txCliente.Text = Aplicacion.intCajaClienteHabitual & " - " & NombreCliente(Aplicacion.intCajaClienteHabitual)
        End If
        dttMesas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        If Aplicacion.Sector.ToUpper = "RES" Then
            ' The caption counts the loaded rows, labelled as tables in sector "RES" and as sales
            ' otherwise.
            GC.Text = dttMesas.Rows.Count & " " & Aplicacion.CadenaTraducida("Generico", "Mesas")
        Else
            GC.Text = dttMesas.Rows.Count & " " & Aplicacion.CadenaTraducida("Generico", "Ventas")
        End If
        dttTemp = dttMesas
        If dttTemp.Rows.Count > 0 Then
            ' The customer comes from the first row. When the section has no rows, it comes from
            ' the Secciones record, but only if that record holds a code greater than 0.
            If Not dttTemp.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                txCliente.Text = dttTemp.Rows(0).Item("CodigoDeCliente") & " - " & NombreCliente(dttTemp.Rows(0).Item("CodigoDeCliente"))
            End If
            ' Showing the first row also sets GC.Tag and the neighbour indices that navigation and
            ' editing rely on.
            CargarMesa(0)
        Else
            sSQL = "SELECT * FROM Secciones WHERE SeccionID='" & TextoSQL(Seccion) & "'"
            Dim dttSecciones As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            If dttSecciones.Rows.Count > 0 AndAlso Not dttSecciones.Rows(0).Item("CodigoDeCliente") Is DBNull.Value AndAlso dttSecciones.Rows(0).Item("CodigoDeCliente") > 0 Then
                txCliente.Text = dttSecciones.Rows(0).Item("CodigoDeCliente") & " - " & NombreCliente(dttSecciones.Rows(0).Item("CodigoDeCliente"))
            End If
        End If
        dttTemp = Nothing
    End Sub

    ''' <summary>
    ''' Mode "E" locks the section id and shows the rename link. Mode "N" leaves the section
    ''' editable but locks the alias, photo and navigation, which the Insert branch of ProcesaTecla
    ''' unlocks once a first row exists.
    ''' </summary>
    Private Sub PreparaLayout()
        Dim sModo As String = Modo
        Select Case sModo

            Case "E"

                Me.Text = Aplicacion.CadenaTraducida("Generico", "pnbEditar") & " " & Aplicacion.LiteralSala

                Me.txSeccion.ReadOnly = True
                Me.txSeccion.BackColor = Color.Beige

                Me.HPCambioNombre.Visible = True

            Case "N"

                Me.Text = Aplicacion.CadenaTraducida("Generico", "Nueva") & " " & Aplicacion.LiteralSala
                Me.txSeccion.ReadOnly = False
                Me.txSeccion.BackColor = Color.White
                txNombre.ReadOnly = True
                txNombre.BackColor = Color.Beige
                Me.btFoto.Enabled = False
                Me.pnbAnterior.Enabled = False
                Me.pnbSiguiente.Enabled = False
                Me.GC.Visible = False
                Me.HPCambioNombre.Visible = False

        End Select
        Me.HPCambioNombre.Text = Aplicacion.CadenaTraducida("Generico", "CambiarNombre")
        Me.pnbAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        Me.pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)
        Me.pnbEliminar.Text = Aplicacion.CadenaTraducida("Generico", "pnbBorrar", "Del", False, True)
        Me.pnbNueva.Text = Aplicacion.CadenaTraducida("Generico", "pnbNuevo", "Ins", False, True)
        Me.btDiseño.Text = Aplicacion.CadenaTraducida("Generico", "Diseño", "F4", False, True)

        'Imágenes
        Me.pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        Me.pnbNueva.ImageButton = Aplicacion.resImagenes.GetResource("General.Insertar.png")
        Me.pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        Me.pnbEliminar.ImageButton = Aplicacion.resImagenes.GetResource("General.Borrar.png")
        Me.btDiseño.ImageButton = Aplicacion.resImagenes.GetResource("General.Mesa.png")
        Me.pnbAnterior.Text = ""
        Me.pnbSiguiente.Text = ""
        Me.pnbAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Previo.png")
        Me.pnbSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Next.png")

        'Etiquetas
        Me.lbSeccion.Text = IIf(Aplicacion.LiteralSala = "", Aplicacion.CadenaTraducida("Generico", "Seccion"), Aplicacion.LiteralSala)
        Me.lbCliente.Text = Aplicacion.CadenaTraducida("Generico", "Cliente")
        If Aplicacion.Sector.ToUpper = "RES" Then
            Me.lbMesa.Text = "Id"
        Else
            Me.lbMesa.Text = "Id"
        End If
        Me.lbNombre.Text = Aplicacion.CadenaTraducida("Generico", "Alias")

        'Ocultar o mostrar botones en función del sector
        Me.btDiseño.Visible = Aplicacion.Sector.ToUpper = "RES"
        Me.pnbNueva.Visible = Not Aplicacion.Sector.ToUpper = "RES"
        Me.pnbEliminar.Visible = Not Aplicacion.Sector.ToUpper = "RES"
        Me.btFoto.Visible = Not Aplicacion.Sector.ToUpper = "RES"
    End Sub

    ''' <summary>
    ''' Deletes TPVVentasEnReposo rows, then TPVVentasEnReposoLin rows, whose section, table and
    ''' shop match no Mesas row. On SQL Server one DELETE ... FROM with a LEFT OUTER JOIN does each
    ''' table. The SQL Server CE branch selects the unmatched rows and deletes them one by one by
    ''' key.
    ''' </summary>
    Private Sub EliminarVentasTPV()
        Dim sSentencia As String
        Dim oComm As Object
        Dim dttResultado As DataTable
        Dim i As Integer
        If Aplicacion.blnSQLCompac Then
            sSentencia = "SELECT * FROM TPVVentasEnReposo LEFT OUTER JOIN  Mesas ON TPVVentasEnReposo.SeccionId = Mesas.Salon AND "
            sSentencia = sSentencia & " TPVVentasEnReposo.Mesa = Mesas.Mesa And  TPVVentasEnReposo.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSentencia = sSentencia & " WHERE  (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "

            ' In both branches the command created for the header rows is reused below for the
            ' line rows by changing CommandText.
            oComm = New SqlCeCommand
            oComm.Connection = Aplicacion.oConexion

            dttResultado = VGSQL.ExecuteSQL2DT(sSentencia, False, True)
            For i = 0 To dttResultado.Rows.Count - 1
                sSentencia = "DELETE FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & dttResultado.Rows(i).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dttResultado.Rows(i).Item("NumeroDeCaja") & " AND Mesa=" & dttResultado.Rows(i).Item("Mesa") & " AND SeccionId='" & TextoSQL(dttResultado.Rows(i).Item("SeccionId")) & "'"
                oComm.CommandText = sSentencia
                oComm.ExecuteNonQuery()
            Next
        Else
            sSentencia = "DELETE FROM TPVVentasEnReposo FROM TPVVentasEnReposo LEFT OUTER JOIN  Mesas ON TPVVentasEnReposo.SeccionId = Mesas.Salon AND "
            sSentencia = sSentencia & " TPVVentasEnReposo.Mesa = Mesas.Mesa And  TPVVentasEnReposo.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSentencia = sSentencia & " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "

            oComm = New SqlClient.SqlCommand(sSentencia, Aplicacion.oConexion)
            oComm.ExecuteNonQuery()
        End If


        If Aplicacion.blnSQLCompac Then
            sSentencia = "SELECT * FROM TPVVentasEnReposoLin LEFT OUTER JOIN  Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSentencia = sSentencia & " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And  TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSentencia = sSentencia & " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "

            dttResultado = VGSQL.ExecuteSQL2DT(sSentencia, False, True)
            For i = 0 To dttResultado.Rows.Count - 1
                ' Lines are deleted one at a time, so their key also includes Contador.
                sSentencia = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & dttResultado.Rows(i).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dttResultado.Rows(i).Item("NumeroDeCaja") & " AND Mesa=" & dttResultado.Rows(i).Item("Mesa") & " AND Contador=" & dttResultado.Rows(i).Item("Contador") & " AND SeccionId='" & TextoSQL(dttResultado.Rows(i).Item("SeccionId")) & "'"
                oComm.CommandText = sSentencia
                oComm.ExecuteNonQuery()
            Next
        Else
            sSentencia = "DELETE FROM TPVVentasEnReposoLin FROM TPVVentasEnReposoLin LEFT OUTER JOIN  Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSentencia = sSentencia & " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And  TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSentencia = sSentencia & " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            oComm.CommandText = sSentencia
            oComm.ExecuteNonQuery()
        End If
    End Sub

    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim dr As DataRow
        Select Case Key
            ' Unmatched TPV rows are cleared before saving. The form closes only if GuardarEnBase
            ' returns True; otherwise it stays open with the rows as they are.
            Case Keys.F12 'Aceptar
                EliminarVentasTPV()
                If GuardarEnBase() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Dispose()
                End If
            ' Works only with the section and customer filled. It fixes the section id (now
            ' read-only), unlocks the controls locked in mode "N", and appends an Added row
            ' numbered after the highest table stored for the section.
            Case Keys.Insert
                If pnbNueva.Visible Then
                    If txSeccion.Text <> "" AndAlso txCliente.Text <> "" Then
                        Seccion = txSeccion.Text
                        txNombre.ReadOnly = False
                        txNombre.BackColor = Color.White
                        btFoto.Enabled = True
                        pnbAnterior.Enabled = True
                        pnbSiguiente.Enabled = True
                        txSeccion.ReadOnly = True
                        txSeccion.BackColor = Color.Beige
                        pnbAceptar.Enabled = True
                        GC.Visible = True
                        dr = dttMesas.NewRow
                        dr.Item("Mesa") = ObtenerUltimaMesa()
                        dr.Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda
                        dr.Item("Caja") = Aplicacion.intNumeroDeCaja
                        dr.Item("Salon") = txSeccion.Text
                        dr.Item("Capacidad") = 1
                        dr.Item("CodigoDeCliente") = Trim(Mid(Me.txCliente.Text, 1, InStr(Me.txCliente.Text, "-") - 1))
                        dr.Item("Nombre") = dr.Item("Mesa")
                        dttMesas.Rows.Add(dr)
                        txMesa.Text = dr.Item("Mesa")
                        txNombre.Text = dr.Item("Mesa")
                        ' GC.Tag points at the new row, which is last. CargarMesa redisplays it
                        ' and recomputes the neighbours.
                        GC.Tag = dttMesas.Rows.Count - 1
                        ' Clearing the box also clears the row's Nombre through
                        ' txNombre_TextChanged. Insert later saves an empty alias as the table
                        ' number.
                        txNombre.Text = ""
                        Pi.Image = Nothing
                        CargarMesa(GC.Tag)
                    End If
                End If
            ' Deleting an Added row detaches it, so later indices shift and the index is clamped
            ' to the new last row. Example: two new rows and GC.Tag=1 gives min(1,0)=0. A stored
            ' row stays as Deleted, and the earlier next index is used; CargarMesa walks back if
            ' it lands on the deleted row. With no rows left the index is -1 and the form closes
            ' without saving.
            Case Keys.Delete
                If pnbEliminar.Visible Then
                    dr = dttMesas.Rows(GC.Tag)
                    dr.Delete()
                    If dr.RowState = DataRowState.Detached Then
                        pnbSiguiente.Tag = Math.Min(CInt(GC.Tag), dttMesas.Rows.Count - 1)
                        GC.Tag = pnbSiguiente.Tag
                    End If
                    If pnbSiguiente.Tag < 0 Then
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Me.Dispose()
                    Else
                        CargarMesa(pnbSiguiente.Tag)
                    End If
                End If
            ' Closes without saving; pending changes in dttMesas are dropped.
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Dispose()
            Case Keys.Left
                If pnbAnterior.Enabled Then CargarMesa(pnbAnterior.Tag)
            Case Keys.Right
                If pnbSiguiente.Enabled Then CargarMesa(pnbSiguiente.Tag)
            ' Needs a visible designer button (sector "RES") and a customer. The section is saved
            ' first, then frmDiseño opens with the section id and customer code. A Cancel result
            ' brings this form back; any other result closes it.
            Case Keys.F4
                If btDiseño.Visible Then
                    If txCliente.Text <> "" Then
                        EliminarVentasTPV()
                        If GuardarEnBase() Then
                            Aplicacion.Seccion = txSeccion.Text
                            Dim frmSeccionDiseño As New frmDiseño
                            frmSeccionDiseño.Seccion = txSeccion.Text
                            frmSeccionDiseño.Cliente = Trim(Mid(Me.txCliente.Text, 1, InStr(Me.txCliente.Text, "-") - 1))
                            frmSeccionDiseño.RedimensionarControles()
                            Me.Hide()
                            If frmSeccionDiseño.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                                Me.Show()
                            Else
                                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                Me.Dispose()
                            End If
                        End If
                    End If
                End If
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' Next table number is the highest stored Mesa for this section and shop plus 1, or 1 when
    ''' there is none. It reads the database, not dttMesas. Example: stored tables 1, 2 and 5 give
    ''' 6.
    ''' </summary>
    Private Function ObtenerUltimaMesa() As Integer
        Dim dttResultado As DataTable = New DataTable
        Dim sSQL As String
        sSQL = "SELECT Mesa FROM Mesas WHERE Salon=N'" & TextoSQL(Seccion) & "' AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " ORDER BY Mesa DESC"
        dttResultado = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        If dttResultado Is Nothing OrElse dttResultado.Rows.Count = 0 Then
            ObtenerUltimaMesa = 1
        Else
            ObtenerUltimaMesa = dttResultado.Rows(0).Item("Mesa") + 1
        End If
    End Function

    ''' <summary>
    ''' Returns the Nombre column of Clientes for the code given.
    ''' </summary>
    Private Function NombreCliente(ByVal iCodigo As Long) As String
        Dim oComm As Object

        Dim sSQL As String = "SELECT Nombre FROM Clientes WHERE CodigoDeCliente=" & iCodigo
        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSQL, Aplicacion.oConexion)
        Else
            oComm = New SqlClient.SqlCommand(sSQL, Aplicacion.oConexion)
        End If
        Return oComm.ExecuteScalar
    End Function

    ''' <summary>
    ''' Val reads the leading number of the text, so "12" gives 12. When no client matches,
    ''' ExecuteScalar returns Nothing, which converts to 0, so the function returns False; a code of
    ''' 0 also counts as not found.
    ''' </summary>
    Private Function ComprobarExisteCliente(ByVal sCodigo As String) As Boolean
        Dim iResult As Integer
        Dim oComm As Object
        Dim sSQL As String = "SELECT CodigoDeCliente FROM Clientes WHERE CodigoDeCliente=" & Val(sCodigo)
        If Aplicacion.blnSQLCompac Then
            oComm = New SqlCeCommand(sSQL, Aplicacion.oConexion)
        Else
            oComm = New SqlClient.SqlCommand(sSQL, Aplicacion.oConexion)
        End If
        iResult = 0
        iResult = oComm.ExecuteScalar
        If iResult = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value fits inside a quoted SQL literal; O'Neil becomes O''Neil.
    ''' Concatenating with "" turns Nothing into empty text.
    ''' </summary>
    Private Function TextoSQL(ByVal oValor As Object) As String
        Return Replace(oValor & "", "'", "''")
    End Function

#End Region

#Region " Búsquedas "

    ''' <summary>
    ''' Sets up the shared frmListados with a customer query, caption and column widths. On OK, the
    ''' value is read from this form's Cliente property; if it differs from the box, it goes into
    ''' the box and its code into every row.
    ''' </summary>
    Private Sub btCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCliente.Click
        frmListados.SQL = "SELECT CAST(CodigoDeCliente AS nvarchar(25)) as Cliente, Nombre,Tarifa FROM CLIENTES"
        frmListados.Caption = Aplicacion.CadenaTraducida("Generico", "Clientes")
        frmListados.AnchoCol1 = 100
        frmListados.AnchoCol2 = 500
        frmListados.Origen = "Clientes"
        frmListados.RedimensionarControles()
        If frmListados.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If txCliente.Text <> Cliente Then
                txCliente.Text = Cliente
                For i As Integer = 0 To dttMesas.Rows.Count - 1
                    ' The code is the text before the first '-'; "12 - Bar" gives "12".
                    dttMesas.Rows(i).Item("CodigoDeCliente") = Trim(Mid(Cliente, 1, InStr(Cliente, "-") - 1))
                Next
            End If
            frmListados.Dispose()
        End If
    End Sub

#End Region

#Region " Imagen "

    ''' <summary>
    ''' Loads a PNG or JPG chosen by the user, shows a copy, picks clip or stretch as CargarMesa
    ''' does, and stores the picture as PNG bytes in the Imagen column of the current row (GC.Tag).
    ''' </summary>
    Private Sub btFoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFoto.Click
        Try
            OFD.Filter = "Imagenes (*.png;*.jpg)|*.png;*.jpg"
            OFD.Title = Aplicacion.CadenaTraducida("Generico", "SeleccionImagen")
            OFD.InitialDirectory = Aplicacion.RutaImagenes
            OFD.FileName = ""
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' A Bitmap copied inside Using lets the loaded image be disposed at once; an
                    ' image from FromFile keeps its file locked while it lives.
                    Using imgArchivo As Image = System.Drawing.Image.FromFile(OFD.FileName)
                        Pi.EditValue = New Bitmap(imgArchivo)
                    End Using
                    If Me.Pi.Height > Pi.Image.Height And Me.Pi.Width > Me.Pi.Image.Width Then
                        Pi.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Clip
                    Else
                        Pi.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
                    End If
                    ' The image is re-encoded as PNG, so JPG files are stored as PNG bytes as
                    ' well.
                    dttMesas.Rows(GC.Tag).Item("Imagen") = DevExpress.XtraEditors.Controls.ByteImageConverter.ToByteArray(Pi.Image, ImageFormat.Png)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
            ' The cursor is reset on the normal path here and in the outer Catch.
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Cambiar el nombre de la seccion."

    ''' <summary>
    ''' Passes the section to frmCambioNombre, directly and through Aplicacion.Seccion. On OK it
    ''' adopts the returned id and reloads everything with CargarDatos, which replaces dttMesas and
    ''' drops any unsaved edits.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HPCambioNombre.LinkClicked
        Aplicacion.Seccion = txSeccion.Text
        Dim frm As New frmCambioNombre
        frm.Seccion = txSeccion.Text
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Seccion = frm.Seccion
            CargarDatos()
        End If
        frm.Dispose()
    End Sub

#End Region


End Class
