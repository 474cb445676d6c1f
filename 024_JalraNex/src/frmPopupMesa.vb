' Lets a user edit one row of the Mesas table (its name, visibility and picture) in a small popup
' placed at coordinates the caller gives. On load, PreparaLayout sets captions and fills the
' picture picker, then CargarDatos reads the row into dttMesa and the controls. The Aceptar and
' Salir buttons and the KeyDown handler all go through ProcesaTecla. There, F12 runs GuardarEnBase
' and closes with OK only if it succeeds, and Escape closes with Cancel. GuardarEnBase writes the
' edits back to Mesas and copies the name into TpvVentasEnReposo.
Imports System.Data.SqlServerCe
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports TelviZa.Win.Controls
Imports System.IO
Imports DevExpress.XtraEditors.Controls
Public Class frmPopupMesa
    ''' <summary>
    ''' PrimaryKey, Tienda, Caja and Seccion pick the row by Mesa, NumeroDeTienda, Caja and Salon,
    ''' and MiTop and MiLeft place the form. All are read in the Load handler, so the caller must
    ''' set them before showing the form.
    ''' </summary>
    Private iPrimaryKey As Integer
    Property PrimaryKey() As Integer
        Get
            Return iPrimaryKey
        End Get
        Set(ByVal value As Integer)
            iPrimaryKey = value
        End Set
    End Property
    Private iTienda As Integer
    Property Tienda() As Integer
        Get
            Return iTienda
        End Get
        Set(ByVal value As Integer)
            iTienda = value
        End Set
    End Property

    Private iCaja As Integer
    Property Caja() As Integer
        Get
            Return iCaja
        End Get
        Set(ByVal value As Integer)
            iCaja = value
        End Set
    End Property

    Private strSeccion As String
    Property Seccion() As String
        Get
            Return strSeccion
        End Get
        Set(ByVal value As String)
            strSeccion = value
        End Set
    End Property

    Private iMiTop As Integer
    Property MiTop() As Integer
        Get
            Return iMiTop
        End Get
        Set(ByVal value As Integer)
            iMiTop = value
        End Set
    End Property

    Private iMiLeft As Integer
    Property MiLeft() As Integer
        Get
            Return iMiLeft
        End Get
        Set(ByVal value As Integer)
            iMiLeft = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the rows found by CargarDatos, of which only Rows(0) is used; the browse branch of the
    ''' picker writes the chosen picture's PNG bytes into its Imagen column.
    ''' </summary>
    Private dttMesa As DataTable

    Private Sub frmPopupMesa_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmPopupMesa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Layout runs first so the combo items and captions exist before the loaded values are put
        ' into the controls.
        PreparaLayout()
        CargarDatos()
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ' The buttons reuse the key codes, so clicking and pressing the key follow the same path.
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub cbImagenes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbImagenes.SelectedIndexChanged
        ' Values 0 to 8 index a stock picture list; 9 is the extra entry added by PreparaLayout,
        ' which opens a file dialog instead.
        If cbImagenes.EditValue <> 9 Then
            'cuando selecciono una imagen de la listaImagenesOriginal
            Pi.EditValue = ListaImagenesOriginal.Images.Item(cbImagenes.EditValue)
            If Pi.Image IsNot Nothing Then
                ' A picture smaller than the box in both dimensions keeps its own size (Clip),
                ' otherwise it is stretched; for example, 64x64 in a 100x100 box is clipped, while
                ' 200x50 is stretched.
                If Pi.Height > Pi.Image.Height And Pi.Width > Pi.Image.Width Then
                    Pi.Properties.SizeMode = PictureSizeMode.Clip
                Else
                    Pi.Properties.SizeMode = PictureSizeMode.Stretch
                End If
            End If
        Else
            Try
                OFD.Filter = "Imagenes (*.png;*.jpg)|*.png;*.jpg"
                OFD.Title = CadenaTraducida("Generico", "SeleccionImagen")
                OFD.InitialDirectory = RutaImagenes()
                OFD.FileName = ""
                If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        Me.Cursor = Cursors.WaitCursor
                        ' Copying into a new Bitmap and disposing the loaded one releases the file
                        ' that Bitmap.FromFile keeps open.
                        Using imgArchivo As Image = Bitmap.FromFile(OFD.FileName)
                            Pi.EditValue = New Bitmap(imgArchivo)
                        End Using
                        If Pi.Height > Pi.Image.Height And Pi.Width > Pi.Image.Width Then
                            Pi.Properties.SizeMode = PictureSizeMode.Clip
                        Else
                            Pi.Properties.SizeMode = PictureSizeMode.Stretch
                        End If

                        'guardo la imagen seleccionada para su posterior uso en la base de datos
                        dttMesa.Rows(0).Item("Imagen") = ByteImageConverter.ToByteArray(Pi.Image, System.Drawing.Imaging.ImageFormat.Png)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
                ' Reset whether or not a file was chosen; the outer Catch also resets it if
                ' opening the dialog fails.
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Function GuardarEnBase() As Boolean
        Dim blnEstaConImagen As Boolean = False
        ' An empty name defaults to the table number, so table 7 is saved as "7".
        If txtNombre.Text = "" Then
            txtNombre.Text = PrimaryKey
        End If

        ' Looks for another table in the same Salon that already uses this name, leaving out the
        ' current table by its Mesa number.
        Dim dttOtrasMesas As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Nombre=N'" & Replace(txtNombre.Text, "'", "''") & "' AND Mesa<>" & PrimaryKey & " AND Salon=N'" & Replace(Seccion, "'", "''") & "'", False, True)
        If dttOtrasMesas IsNot Nothing Then
            If dttOtrasMesas.Rows.Count > 0 Then
                'Si la mesa con el mismo nombre ya no esta visible actualizo su nombre a anterior nombre + _0
                If Not dttOtrasMesas.Rows(0).Item("Visible") Then
                    VGSQL.ExecuteSQL("UPDATE Mesas SET Nombre=N'" & Replace(dttOtrasMesas.Rows(0).Item("Nombre").ToString(), "'", "''") & "_0'," & _
                                  " FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)" & _
                                  " WHERE Mesa=" & dttOtrasMesas.Rows(0).Item("Mesa") & " AND Salon=N'" & Replace(Seccion, "'", "''") & "'", False, True)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "NombreRepetido"), CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
        End If

        ' Capacidad is written as the fixed value 1 here and in the TpvVentasEnReposo update.
        Dim strSQL As String = "UPDATE Mesas SET Nombre=N'{0}', Capacidad={1}, Visible={2},FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)"

        'Si la imagen no es nula, sino la quito de la base
        If Pi.Image Is Nothing Then
            ' An empty picture box clears the stored image; otherwise the image bytes go in
            ' through the @Imagen parameter.
            strSQL &= ",Imagen=null"
        Else
            strSQL &= ",Imagen=@Imagen"
            blnEstaConImagen = True
        End If

        ' When blnMostrarVentasDeTodasLasCajas is set, the Caja filter is left out and the
        ' placeholders shift so that {5} is Salon.
        If Not blnMostrarVentasDeTodasLasCajas Then
            strSQL = strSQL & " WHERE Mesa={3} AND NumeroDeTienda={4} AND Caja={5} AND Salon=N'{6}'"
            strSQL = String.Format(strSQL, Replace(txtNombre.Text, "'", "''"), 1, IIf(ckVisible.Checked, 1, 0), PrimaryKey, Tienda, Caja, Replace(Seccion, "'", "''"))
        Else
            strSQL = strSQL & " WHERE Mesa={3} AND NumeroDeTienda={4} AND Salon=N'{5}'"
            strSQL = String.Format(strSQL, Replace(txtNombre.Text, "'", "''"), 1, IIf(ckVisible.Checked, 1, 0), PrimaryKey, Tienda, Replace(Seccion, "'", "''"))
        End If

        If blnEstaConImagen Then
            ' Re-encoded from Pi.Image as PNG, so stock and browsed pictures are both saved the
            ' same way.
            Dim ImagenBinary() As Byte = ByteImageConverter.ToByteArray(Pi.Image, System.Drawing.Imaging.ImageFormat.Png)

            ' The parameter class follows the engine in use: SqlParameter normally, SqlCeParameter
            ' when blnSQLCompac is set.
            If Not blnSQLCompac Then
                Dim p As New SqlParameter("@Imagen", SqlDbType.Image)
                p.Value = ImagenBinary
                VGSQL.ExecuteSQL(strSQL, p, True)
            Else
                Dim p As New SqlCeParameter("@Imagen", SqlDbType.Image)
                p.Value = ImagenBinary
                VGSQL.ExecuteSQL(strSQL, p, True)
            End If
        Else
            VGSQL.ExecuteSQL(strSQL, False, True)
        End If

        'SI CAMBIO EL NOMBRE DE LA MESA EN TPVVENTASENREPOSO LO ACTUALIZO TAMBIEN
        If Not blnMostrarVentasDeTodasLasCajas Then
            ' Keeps Observaciones for this table's rows in TpvVentasEnReposo in step with the new
            ' name; there the register column is NumeroDeCaja.
            strSQL = "UPDATE TpvVentasEnReposo SET Observaciones = N'{0}', Capacidad={1} WHERE Mesa={2} AND NumeroDeTienda={3} AND NumeroDeCaja={4} AND SeccionID=N'{5}'"
        Else
            ' This text skips {4}, so the same argument list fits both forms and Caja is simply
            ' not used.
            strSQL = "UPDATE TpvVentasEnReposo SET Observaciones = N'{0}', Capacidad={1} WHERE Mesa={2} AND NumeroDeTienda={3} AND SeccionID=N'{5}'"
        End If
        strSQL = String.Format(strSQL, Replace(txtNombre.Text, "'", "''"), 1, PrimaryKey, Tienda, Caja, Replace(Seccion, "'", "''"))
        VGSQL.ExecuteSQL(strSQL, False, True)
        Return True
    End Function

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean
        Dim blnDevuelveEstado As Boolean

        Select Case Key
            Case Keys.F12
                ' A save refused over a name clash leaves DialogResult unset, so the form stays
                ' open for the user to correct it.
                If GuardarEnBase() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select

        Return blnDevuelveEstado
    End Function

    Private Sub PreparaLayout()
        'prepara la posicion del form
        Me.Top = MiTop
        Me.Left = MiLeft
        'Prepara los botones
        pnbAceptar.Text = CadenaTraducida("Generico", "pnbAceptar")
        pnbSalir.Text = CadenaTraducida("Generico", "pnbSalir")
        ckVisible.Text = CadenaTraducida("Generico", "Visible")
        'Pone las etiquetas
        lbImagen.Text = CadenaTraducida("Generico", "Imagen")
        lbNombre.Text = CadenaTraducida("Generico", "Alias")
        'Pone los valores a los editbox
        cbImagenes.Properties.Items.Clear()
        Dim i As Integer = 0
        ' Items 0 to 8 use the same number as value and image index, so EditValue serves as an
        ' index into both picture lists.
        While i <= 8
            cbImagenes.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", i, i))
            i = i + 1
        End While
        ' Value 9 is the one the SelectedIndexChanged handler treats as browsing for a file.
        cbImagenes.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("<" & CadenaTraducida("Generico", "BuscarMas") & "...>", 9, 9))
        cbImagenes.Properties.LargeImages = ListaDeImagenes
    End Sub

    Private Sub CargarDatos()
        Try
            ' Tries an exact match including Caja first; if none is found, it retries by Mesa,
            ' NumeroDeTienda and Salon only and uses the first row returned.
            dttMesa = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa=" & PrimaryKey & " AND NumeroDeTienda=" & Tienda & " AND Caja=" & Caja & " AND Salon=N'" & Replace(Seccion, "'", "''") & "'", False, True)
            If dttMesa.Rows.Count = 0 Then
                dttMesa = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa=" & PrimaryKey & " AND NumeroDeTienda=" & Tienda & " AND Salon=N'" & Replace(Seccion, "'", "''") & "'", False, True)
            End If
            ' The title shows the stored name when it is non-empty, otherwise the table number,
            ' and txtNombre then stays empty so GuardarEnBase fills it with that number.
            If dttMesa.Rows(0).Item("Nombre") IsNot DBNull.Value AndAlso dttMesa.Rows(0).Item("Nombre") <> "" Then
                Me.Text = CadenaTraducida("Generico", "Mesa") & " " & dttMesa.Rows(0).Item("Nombre")
                txtNombre.Text = dttMesa.Rows(0).Item("Nombre")
            Else
                Me.Text = CadenaTraducida("Generico", "Mesa") & " " & PrimaryKey
            End If
            ckVisible.Checked = CBool(dttMesa.Rows(0).Item("Visible"))
            ' The stored bytes, or DBNull, go straight to the picture editor, which turns them
            ' into Pi.Image.
            Pi.EditValue = dttMesa.Rows(0).Item("Imagen")
            If Pi.Image IsNot Nothing Then
                If Pi.Height > Pi.Image.Height And Pi.Width > Pi.Image.Width Then
                    Pi.Properties.SizeMode = PictureSizeMode.Clip
                Else
                    Pi.Properties.SizeMode = PictureSizeMode.Stretch
                End If
            End If

        Catch ex As Exception
            ' If neither query finds a row, Rows(0) throws and its message is shown here, leaving
            ' the controls unfilled.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
