''' <summary>
''' Edits how one section of tables is laid out and coloured: grid rows and columns, button size,
''' font, state colours, background image and hidden tables. On load the section's Secciones row is
''' read, or created from the defaults in Parametros when missing, and copied into the controls
''' while blnCargando is set, so the change handlers do not write those values back. After that,
''' each control change is written to Secciones and the alternative parameters at once, and
''' BarraMesas1 is redrawn. ActualizarPantalla also compares Filas × Columnas with the tables the
''' bar has drawn, then creates or deletes Mesas rows and their parked-sale rows to match. The state
''' colours live in the shared Parametros.SeleccionMesa.Formulario object and reach the database
''' only through GuardarEnBase on F12. Seccion and Cliente must be set before the form loads, since
''' every query uses them.
''' </summary>
Public Class frmDiseño

#Region "Propiedades Publicas"

    ''' <summary>
    ''' Section key. It is matched against Secciones.SeccionID, Mesas.Salon and the SeccionId column
    ''' of the parked-sale tables.
    ''' </summary>
    Public Property Seccion() As String
        Get
            Return sSeccion
        End Get
        Set(ByVal value As String)
            sSeccion = value
        End Set
    End Property

    ''' <summary>
    ''' Customer code. It is written into CodigoDeCliente of a newly created section, its tables and
    ''' their parked-sale headers. CrearMesas uses it to look up the Clientes row for the rate.
    ''' </summary>
    Public Property Cliente() As Integer
        Get
            Return iCliente
        End Get
        Set(ByVal value As Integer)
            iCliente = value
        End Set
    End Property

#End Region

#Region "Propiedades Privadas"

    Private sSeccion As String
    Private iCliente As Integer
    ''' <summary>
    ''' Starts as True so that any change event raised before or during Load is ignored. Every edit
    ''' handler exits while it is set, so filling the controls from the database does not write the
    ''' same values straight back.
    ''' </summary>
    Private blnCargando As Boolean = True

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Routes the key to ProcesaTecla, which acts only on F12 and Escape.
    ''' </summary>
    Private Sub frmSeccionFicha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' Order matters here. The controls must hold the stored Filas and Columnas before
    ''' ActualizarPantalla compares their product with the drawn tables. The flag is cleared only
    ''' after both steps, so the value changes made here do not fire saves.
    ''' </summary>
    Private Sub frmSeccionFicha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        blnCargando = True
        Call CargarDatosSeccion()
        Call ActualizarPantalla()
        blnCargando = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The buttons reuse the keyboard path, so a click and a key press behave the same.
    ''' </summary>
    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    ''' <summary>
    ''' Lets the user pick an image file, shows it as the bar background and stores it as PNG bytes
    ''' in Secciones.ImagenFondoSalon through a parameter. The inner Catch clears the path box and
    ''' reports the error; the outer Catch only resets the cursor and reports the error.
    ''' </summary>
    Private Sub btFondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFondo.Click
        Try
            OFD.Filter = "Imagenes (*.png;*.jpg;*.bmp)|*.png;*.jpg;*.bmp"
            OFD.Title = CadenaTraducida("Generico", "SeleccionImagen")
            OFD.InitialDirectory = RutaImagenes()
            OFD.FileName = ""

            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Me.txFondo.Text = OFD.FileName
                    ' The old image is kept so it can be disposed only after the control points at
                    ' the new one, so the control never paints a disposed image.
                    Dim imgAnterior As Image = Me.BarraMesas1.BackgroundImage
                    ' Image.FromFile keeps the file open for as long as the image lives. Copying
                    ' it into a new Bitmap lets the Using block release the file right away.
                    Using imgArchivo As Image = Image.FromFile(OFD.FileName)
                        Me.BarraMesas1.BackgroundImage = New Bitmap(imgArchivo)
                    End Using
                    If imgAnterior IsNot Nothing Then imgAnterior.Dispose()

                    Dim SQL As String = "UPDATE Secciones SET ImagenFondoSalon=@Imagen WHERE SeccionID=N'" & SQLTexto(Seccion) & "'"

                    ' The image is re-encoded as PNG whatever the source format was, so the column
                    ' always holds PNG data.
                    Dim byteArray As Byte() = _
                    DevExpress.XtraEditors.Controls.ByteImageConverter.ToByteArray(Me.BarraMesas1.BackgroundImage, System.Drawing.Imaging.ImageFormat.Png)
                    ' The same SQL text is sent in both branches. Only the parameter class
                    ' changes, to match the engine in use: SqlClient for SQL Server, SqlServerCe
                    ' for the compact edition.
                    If Not blnSQLCompac Then

                        Dim paramFoto As New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                        paramFoto.Value = byteArray
                        ExecuteSQL(SQL, paramFoto, True)
                    Else

                        Dim paramFoto As New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                        paramFoto.Value = byteArray
                        ExecuteSQL(SQL, paramFoto, True)

                    End If

                Catch ex As Exception
                    Me.txFondo.Text = ""
                    MsgBox(ex.Message)
                End Try
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the stored background and removes it from the bar. The path box is left unchanged.
    ''' </summary>
    Private Sub btEliminarFondo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEliminarFondo.Click
        ExecuteSQL("UPDATE Secciones SET ImagenFondoSalon=null WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Me.BarraMesas1.BackgroundImage = Nothing

    End Sub

    ''' <summary>
    ''' Saves the new row count to the section and to the BarraFilas parameter. ActualizarPantalla
    ''' then redraws the bar and creates or deletes tables to match. Copying the bar's resulting
    ''' AltoBoton into SETamaño fires that control's handler, since blnCargando is False by now, so
    ''' SizeBtn is saved as well.
    ''' </summary>
    Private Sub SEFilas_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SEFilas.EditValueChanged
        If blnCargando Then Exit Sub
        ExecuteSQL("UPDATE Secciones SET Filas=" & Me.SEFilas.Value & " WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraFilas", Me.SEFilas.Value)
        Call ActualizarPantalla()
        Me.SETamaño.Value = Me.BarraMesas1.AltoBoton
    End Sub

    ''' <summary>
    ''' Same sequence as the row handler, applied to Columnas and the BarraColumnas parameter.
    ''' </summary>
    Private Sub SEColumnas_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SEColumnas.EditValueChanged
        If blnCargando Then Exit Sub
        ExecuteSQL("UPDATE Secciones SET Columnas=" & Me.SEColumnas.Value & " WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraColumnas", Me.SEColumnas.Value)
        Call ActualizarPantalla()
        Me.SETamaño.Value = Me.BarraMesas1.AltoBoton
    End Sub

    ''' <summary>
    ''' Stores the button size in Secciones.SizeBtn, in BarraMaxAltoBoton and in the in-memory
    ''' parameter. The bar is not redrawn here.
    ''' </summary>
    Private Sub SETamaño_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SETamaño.EditValueChanged
        If blnCargando Then Exit Sub
        ExecuteSQL("UPDATE Secciones SET SizeBtn=" & Me.SETamaño.Value & " WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraMaxAltoBoton", Me.SETamaño.Value)
        Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton = CInt(Me.SETamaño.Value)
    End Sub

    ''' <summary>
    ''' One handler serves the font list, the size combo and the bold check. The font is stored as
    ''' "name;size;style", for example "Arial;12;Bold". StrFont2Font gets the same string, so the
    ''' live font matches what was saved.
    ''' </summary>
    Private Sub cbSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSize.SelectedIndexChanged, ckBold.CheckedChanged, FEMesas.SelectedIndexChanged

        If blnCargando Then Exit Sub

        ExecuteSQL("UPDATE Secciones SET Fuente='" & SQLTexto(FEMesas.Text) & ";" & SQLTexto(cbSize.Text) & ";" & IIf(ckBold.Checked, "Bold", "Regular") & "' WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraFuente", FEMesas.Text & ";" & cbSize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular"))

        Parametros.SeleccionMesa.Formulario.fntBarraFuente = Parametros.SeleccionMesa.Formulario.StrFont2Font(FEMesas.Text & ";" & cbSize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular"))
        BarraMesas1.Reinicializar(Me.Seccion)

    End Sub

    ''' <summary>
    ''' For a colour without a known name, Color.Name is the ARGB hex, for example "ff336699". When
    ''' it starts with FF (fully opaque), the alpha byte is dropped and "#336699" is parsed as HTML.
    ''' Any other name, such as "Red", is resolved by name. The free colour changes only in memory
    ''' here and is saved by GuardarEnBase.
    ''' </summary>
    Private Sub CELibre_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CELibre.EditValueChanged
        If blnCargando Then Exit Sub
        If Mid(CELibre.Color.Name, 1, 2).ToUpper = "FF" Then
            Parametros.SeleccionMesa.Formulario.clrVendedorCero = System.Drawing.ColorTranslator.FromHtml("#" & Mid(CELibre.Color.Name, 3))
        Else
            Parametros.SeleccionMesa.Formulario.clrVendedorCero = System.Drawing.Color.FromName(CELibre.Color.Name)
        End If
        BarraMesas1.Reinicializar(Me.Seccion)
    End Sub

    ''' <summary>
    ''' Slot 0 of arlBarraListaColores holds the occupied colour. The slot is appended when the list
    ''' is empty and overwritten otherwise.
    ''' </summary>
    Private Sub CEOcupada_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CEOcupada.EditValueChanged
        If blnCargando Then Exit Sub
        If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 0 Then
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(CEOcupada.Color)
        Else
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores(0) = CEOcupada.Color
        End If
        BarraMesas1.Reinicializar(Me.Seccion)
    End Sub

    ''' <summary>
    ''' Slot 1 holds the invoiced colour. It is appended only when the list holds exactly one entry;
    ''' otherwise index 1 is overwritten, which assumes at least two entries already exist.
    ''' </summary>
    Private Sub CEFacturada_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CEFacturada.EditValueChanged
        If blnCargando Then Exit Sub
        If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 1 Then
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(CEFacturada.Color)
        Else
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores(1) = CEFacturada.Color
        End If
        BarraMesas1.Reinicializar(Me.Seccion)
    End Sub

    ''' <summary>
    ''' Slot 2 holds the joined-table colour, under the same append-or-overwrite rule as the other
    ''' slots.
    ''' </summary>
    Private Sub CEAdjunta_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CEAdjunta.EditValueChanged
        If blnCargando Then Exit Sub
        If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 2 Then
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(CEAdjunta.Color)
        Else
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores(2) = CEAdjunta.Color
        End If
        BarraMesas1.Reinicializar(Me.Seccion)
    End Sub

    ''' <summary>
    ''' Slot 3 holds the other-till colour. GuardarEnBase reads slots 0 to 3, so all four must exist
    ''' by the time F12 is pressed.
    ''' </summary>
    Private Sub CEOtraCaja_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CEOtraCaja.EditValueChanged
        If blnCargando Then Exit Sub
        If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 3 Then
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(CEOtraCaja.Color)
        Else
            Parametros.SeleccionMesa.Formulario.arlBarraListaColores(3) = CEOtraCaja.Color
        End If
        BarraMesas1.Reinicializar(Me.Seccion)
    End Sub

    ''' <summary>
    ''' The list items read "&lt;caption&gt; &lt;number&gt;". Everything after the first space is
    ''' taken as the table number, so "Posicion 12" gives 12. The table is made visible again and
    ''' its modification time is stamped.
    ''' </summary>
    Private Sub btOkVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOkVisible.Click
        If Me.cbInvisibles.Text <> "" Then
            Dim intMesa As Integer = Trim(Mid(Me.cbInvisibles.Text, InStr(Me.cbInvisibles.Text, " ") + 1))
            Dim SQL As String
            ' Style 103 tells CONVERT to read the text as dd/MM/yyyy, matching the format string,
            ' so the date parses the same whatever the server language.
            SQL = "UPDATE Mesas SET Visible=1,FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103)"
            SQL &= " WHERE Mesa={0} AND NumeroDeTienda={1} AND Salon=N'{2}'"
            SQL = String.Format(SQL, intMesa, intNumeroDeTienda, SQLTexto(Seccion))
            ExecuteSQL(SQL, False, True)
            Call ActualizarPantalla()
        End If
    End Sub

    ''' <summary>
    ''' Opens the table popup at the mouse position for the clicked button. The bar is refreshed
    ''' only when the popup returns OK.
    ''' </summary>
    Private Sub BarraMesas1_Click(ByVal sender As Object, ByVal e As BarraMesasEventArgs) Handles BarraMesas1.Click
        Dim ButtonMesa As BotonMesa = Nothing
        Dim frmPopupMesa As frmPopupMesa

        ButtonMesa = sender

        ' Buttons with this literal key open no popup.
        If ButtonMesa.PrimaryKey = "~>>~" Then
            Exit Sub
        End If

        frmPopupMesa = New frmPopupMesa
        frmPopupMesa.MiTop = Control.MousePosition.Y
        frmPopupMesa.MiLeft = Control.MousePosition.X
        frmPopupMesa.PrimaryKey = ButtonMesa.PrimaryKey
        frmPopupMesa.Tienda = ButtonMesa.Tienda
        frmPopupMesa.Caja = ButtonMesa.Caja
        frmPopupMesa.Seccion = ButtonMesa.Seccion

        If frmPopupMesa.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call ActualizarPantalla()
        End If

        frmPopupMesa.Dispose()
        frmPopupMesa.Close()


    End Sub

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a SQL string literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SQLTexto(ByVal strValor As String) As String
        Return Replace(strValor, "'", "''")
    End Function

    ''' <summary>
    ''' The bar is redrawn first so that NumeroDeMesasCreadas reflects the database before the count
    ''' is checked. CrearMesas and EliminarMesas each call back into this method, so the cycle
    ''' repeats until Filas × Columnas equals the drawn count.
    ''' </summary>
    Private Sub ActualizarPantalla()
        BarraMesas1.Reinicializar(Me.Seccion)
        Call CargarMesasInvisibles()
        Call ComprobarNumeroDeMesas()
    End Sub

    ''' <summary>
    ''' Runs only on F12. It re-saves three flags as they currently stand in Parametros and builds
    ''' the colour list as five names: the free colour, then slots 0 to 3, for example
    ''' "ff00cc00;Red;ffcc0000;ff0000cc;Gray". The list goes to the BarraListaColores parameter and
    ''' to Secciones.ColoresMesas. CargarDatosSeccion parses this same format when the form next
    ''' loads.
    ''' </summary>
    Private Sub GuardarEnBase()
        Dim strBarraListaColores As String

        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraUsarColores", Parametros.SeleccionMesa.Formulario.blnBarraUsarColores)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "MostrarVentasEnReposoVacias", Parametros.SeleccionMesa.Formulario.blnMostrarVentasEnReposoVacias)
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", Parametros.SeleccionMesa.Formulario.blnPantallaCompleta)

        strBarraListaColores = Parametros.SeleccionMesa.Formulario.clrVendedorCero.Name
        For intCont As Integer = 0 To 3
            strBarraListaColores &= ";" & CType(Parametros.SeleccionMesa.Formulario.arlBarraListaColores(intCont), System.Drawing.Color).Name
        Next
        Call TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraListaColores", strBarraListaColores)

        ExecuteSQL("UPDATE Secciones SET ColoresMesas='" & SQLTexto(strBarraListaColores) & "', FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103) WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)

    End Sub

    ''' <summary>
    ''' Returns one more than the highest Mesa in this section and store, or 1 if the section has no
    ''' tables. For example, existing tables 1, 2 and 7 give 8, so gaps are never reused. The query
    ''' does not filter on Caja.
    ''' </summary>
    Private Function ObtenerUltimaMesa() As Integer
        Dim SQL As String
        Dim Dt As DataTable = New DataTable
        SQL = "SELECT Mesa FROM Mesas WHERE Salon='" & SQLTexto(Seccion) & "' AND NumeroDeTienda=" & intNumeroDeTienda & " ORDER BY Mesa DESC"
        Dt = ExecuteSQL2DT(SQL, False, True)

        If Dt Is Nothing OrElse Dt.Rows.Count = 0 Then
            ObtenerUltimaMesa = 1
        Else
            ObtenerUltimaMesa = Dt.Rows(0).Item("Mesa") + 1
        End If

    End Function

    ''' <summary>
    ''' Sets the translated captions and button images. The title reads the translated word for
    ''' "design", then LiteralSala or the translated word for "section" when LiteralSala is empty,
    ''' then the section key.
    ''' </summary>
    Private Sub PreparaLayout()

        Me.lbSeccion.Text = CadenaTraducida("Generico", "Diseño") & " " & IIf(LiteralSala = "", CadenaTraducida("Generico", "Seccion"), LiteralSala) & " " & Seccion

        Me.pnbAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        Me.pnbSalir.Text = CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)

        Me.pnbSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
        Me.pnbAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")

        Me.lbFilas.Text = CadenaTraducida("Generico", "Filas")
        Me.lbColumnas.Text = CadenaTraducida("Generico", "Columnas")
        Me.lbFondo.Text = CadenaTraducida("Generico", "ImagenFondo")
        Me.lbAncho.Text = CadenaTraducida("Generico", "Tamaño")
        Me.lbLibre.Text = CadenaTraducida("Mesa", "Libre")
        Me.lbOcupada.Text = CadenaTraducida("Mesa", "Ocupada")
        Me.lbFacturada.Text = CadenaTraducida("Generico", "Facturado")
        Me.lbAdjunta.Text = CadenaTraducida("Mesa", "Adjunta")
        Me.lbOtraCaja.Text = CadenaTraducida("Mesa", "EnUso1")
        Me.lbFuente.Text = CadenaTraducida("Generico", "Fuente")
        Me.lbVisible.Text = CadenaTraducida("Generico", "HacerVisible")

    End Sub

    ''' <summary>
    ''' Loads the section row, inserting one first when none exists. The inserted row takes rows,
    ''' columns, button size, font and colours from the current Parametros defaults, with
    ''' VerSoloImagen=1, and is then read back so the code below always has a row to work with.
    ''' </summary>
    Private Sub CargarDatosSeccion()
        Dim DT As DataTable = ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        Dim fntLetra As Drawing.Font

        If DT Is Nothing OrElse DT.Rows.Count = 0 Then
            Dim SQL As String = "INSERT INTO Secciones (SeccionID,CodigoDeCliente,Filas,Columnas,SizeBtn,Fuente,VerSoloImagen,ColoresMesas) "
            SQL &= " VALUES (N'" & SQLTexto(Seccion) & "'," & Cliente & ","
            SQL &= Parametros.SeleccionMesa.Formulario.intBarraFilas & ","
            SQL &= Parametros.SeleccionMesa.Formulario.intBarraColumnas & ","
            SQL &= Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton & ",'"
            SQL &= SQLTexto(Parametros.SeleccionMesa.Formulario.strBarraFuente) & "',1,"
            SQL &= "'" & SQLTexto(Parametros.SeleccionMesa.Formulario.strListaColores) & "')"
            ExecuteSQL(SQL, False, True)

            DT = ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & SQLTexto(Seccion) & "'", False, True)
        End If

        ' Setting these values raises EditValueChanged, but the handlers skip it because
        ' blnCargando is still True.
        Me.SEFilas.Value = DT.Rows(0).Item("Filas")
        Me.SEColumnas.Value = DT.Rows(0).Item("Columnas")
        Me.txFondo.Text = ""

        ' Each token in ColoresMesas is read one of three ways: a number is a Win32 colour value,
        ' text starting with FF is ARGB hex with the alpha dropped, and anything else is a known
        ' colour name. Token 1 becomes the free colour and tokens 2 to 5 fill slots 0 to 3. The
        ' shared Parametros list is overwritten, so the stored section colours replace any earlier
        ' values.
        If Not DT.Rows(0).Item("ColoresMesas") Is DBNull.Value AndAlso DT.Rows(0).Item("ColoresMesas").ToString.Length > 0 Then
            Dim arlListaColores As ArrayList = New ArrayList
            Dim intNumeroDeColores As Integer

            intNumeroDeColores = TelviZa.Helpers.String.NumToken(DT.Rows(0).Item("ColoresMesas") & ";", ";")

            For intColor As Integer = 1 To intNumeroDeColores
                If IsNumeric(TelviZa.Helpers.String.Token(DT.Rows(0).Item("ColoresMesas"), intColor, ";")) = True Then
                    arlListaColores.Add(System.Drawing.ColorTranslator.FromWin32(CInt(TelviZa.Helpers.String.Token(DT.Rows(0).Item("ColoresMesas"), intColor, ";"))))
                Else
                    If Mid(TelviZa.Helpers.String.Token(DT.Rows(0).Item("ColoresMesas"), intColor, ";"), 1, 2).ToUpper = "FF" Then
                        arlListaColores.Add(System.Drawing.ColorTranslator.FromHtml("#" & Mid(TelviZa.Helpers.String.Token(DT.Rows(0).Item("ColoresMesas"), intColor, ";"), 3)))
                    Else
                        arlListaColores.Add(System.Drawing.Color.FromName(TelviZa.Helpers.String.Token(DT.Rows(0).Item("ColoresMesas"), intColor, ";")))
                    End If
                End If
            Next intColor

            If arlListaColores.Count > 0 Then
                Parametros.SeleccionMesa.Formulario.clrVendedorCero = CType(arlListaColores(0), Color)
            End If
            If arlListaColores.Count > 1 Then
                If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 0 Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(arlListaColores(1))
                Else
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores(0) = arlListaColores(1)
                End If
            End If

            If arlListaColores.Count > 2 Then
                If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 1 Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(arlListaColores(2))
                Else
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores(1) = arlListaColores(2)
                End If
            End If

            If arlListaColores.Count > 3 Then
                If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 2 Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(arlListaColores(3))
                Else
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores(2) = arlListaColores(3)
                End If
            End If

            If arlListaColores.Count > 4 Then
                If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count = 3 Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(arlListaColores(4))
                Else
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores(3) = arlListaColores(4)
                End If
            End If

            ' Copies the resulting colours into the colour pickers. A slot is skipped when the
            ' shared list is too short to hold it.
            CELibre.Color = Parametros.SeleccionMesa.Formulario.clrVendedorCero
            If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                Me.CEOcupada.Color = CType(Parametros.SeleccionMesa.Formulario.arlBarraListaColores(0), Color)
            End If
            If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 1 Then
                Me.CEFacturada.Color = CType(Parametros.SeleccionMesa.Formulario.arlBarraListaColores(1), Color)
            End If
            If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 2 Then
                Me.CEAdjunta.Color = CType(Parametros.SeleccionMesa.Formulario.arlBarraListaColores(2), Color)
            End If
            If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 3 Then
                Me.CEOtraCaja.Color = CType(Parametros.SeleccionMesa.Formulario.arlBarraListaColores(3), Color)
            End If
        End If

        If Not DT.Rows(0).Item("ImagenFondoSalon") Is DBNull.Value Then
            Dim fotoBytes As Byte()
            Dim fotoMS As System.IO.MemoryStream

            fotoBytes = DT.Rows(0).Item("ImagenFondoSalon")
            ' The stream is left open because a Bitmap created from a stream needs that stream for
            ' the bitmap's whole lifetime.
            fotoMS = New System.IO.MemoryStream(fotoBytes)
            BarraMesas1.BackgroundImage = New Bitmap(fotoMS)

        End If

        Me.SETamaño.Value = DT.Rows(0).Item("SizeBtn")

        ' The stored "name;size;style" string is turned into a Font only so its parts can be
        ' spread over the three font controls.
        fntLetra = Parametros.SeleccionMesa.Formulario.StrFont2Font(DT.Rows(0).Item("Fuente"))
        Me.FEMesas.Text = fntLetra.Name
        Me.cbSize.Text = fntLetra.Size
        Me.ckBold.Checked = fntLetra.Bold

    End Sub

    ''' <summary>
    ''' Deletes the surplus tables. The count is the drawn tables minus Filas × Columnas, for
    ''' example 12 drawn and a 3×3 grid gives 3. The highest-numbered tables of this store, till and
    ''' section go first, along with their parked-sale lines and then their parked-sale headers.
    ''' </summary>
    Private Sub EliminarMesas()
        Dim intNumeroDeMesasBaseDatos As Integer
        Dim SQL As String
        Dim Dt As DataTable
        Dim intCont As Integer

        intNumeroDeMesasBaseDatos = BarraMesas1.NumeroDeMesasCreadas - (Me.SEFilas.Value * Me.SEColumnas.Value)

        ' The compact edition gets the TOP count in parentheses; the other branch gives it without
        ' them.
        If blnSQLCompac Then
            SQL = "SELECT TOP (" & intNumeroDeMesasBaseDatos & ") Mesa FROM Mesas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja
            SQL &= " AND Salon=N'" & SQLTexto(Seccion) & "' ORDER BY Mesa DESC"
        Else
            SQL = "SELECT TOP " & intNumeroDeMesasBaseDatos & " Mesa FROM Mesas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja
            SQL &= " AND Salon=N'" & SQLTexto(Seccion) & "' ORDER BY Mesa DESC"
        End If

        Dt = ExecuteSQL2DT(SQL, False, True)

        'Las borramos
        For intCont = 0 To Dt.Rows.Count - 1
            SQL = "DELETE FROM Mesas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja
            SQL &= " AND Salon=N'" & SQLTexto(Seccion) & "' AND Mesa=" & Dt.Rows(intCont).Item("Mesa")
            ExecuteSQL(SQL, False, True)
            'Buscan mesas con ventas en reposo ... y las borran
            SQL = "DELETE FROM TpvVentasEnReposoLin WHERE Mesa = " & Dt.Rows(intCont).Item("Mesa") & " AND NumeroDeTienda=" & intNumeroDeTienda
            SQL &= " AND NumeroDeCaja=" & intNumeroDeCaja & " AND SeccionId=N'" & SQLTexto(Seccion) & "'"
            ExecuteSQL(SQL, False, True)

            SQL = "DELETE FROM TpvVentasEnReposo WHERE Mesa = " & Dt.Rows(intCont).Item("Mesa") & " AND NumeroDeTienda=" & intNumeroDeTienda
            SQL &= " AND NumeroDeCaja=" & intNumeroDeCaja & " AND SeccionId=N'" & SQLTexto(Seccion) & "'"
            ExecuteSQL(SQL, False, True)
        Next
        Call ActualizarPantalla()

    End Sub

    ''' <summary>
    ''' Adds the missing tables. The count is Filas × Columnas minus the drawn tables, for example
    ''' 4×5 = 20 with 18 drawn gives 2. Each new table gets a Mesas row and an empty parked-sale
    ''' header priced with the chosen rate.
    ''' </summary>
    Private Sub CrearMesas()
        Dim intNumeroDeMesasFaltantes As Integer
        Dim SQL As String
        Dim DCli As DataTable
        Dim Dt2 As DataTable
        Dim intProximaMesa As Integer
        Dim intCont As Integer
        Dim stSTarifa As String

        intNumeroDeMesasFaltantes = (Me.SEFilas.Value * Me.SEColumnas.Value) - BarraMesas1.NumeroDeMesasCreadas

        ' The rate is the customer's own when it is set and exists in TiposDeTarifa. Otherwise the
        ' company rate from Empresa is used. If neither resolves, the user is told and no table is
        ' created.
        DCli = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Cliente, False, True)
        If DCli.Rows(0).Item("Tarifa") Is DBNull.Value Then
            stSTarifa = ExecuteSQLScalar("SELECT Tarifa FROM Empresa", True)
            Dt2 = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & SQLTexto(stSTarifa) & "'", False, True)
        Else
            stSTarifa = DCli.Rows(0).Item("Tarifa")
            Dt2 = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & SQLTexto(stSTarifa) & "'", False, True)

            If Dt2 Is Nothing OrElse Dt2.Rows.Count = 0 Then
                stSTarifa = ExecuteSQLScalar("SELECT Tarifa FROM Empresa", True)
                Dt2 = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & SQLTexto(stSTarifa) & "'", False, True)

            End If
        End If

        If Dt2 Is Nothing OrElse Dt2.Rows.Count = 0 Then
            MsgBox("Rate " & stSTarifa & " not exists")
            Exit Sub
        End If

        ' Runs once per missing table. Each pass asks ObtenerUltimaMesa again, so each
        ' insert sees the table added by the previous pass.
        For intCont = 0 To intNumeroDeMesasFaltantes - 1

            'Siguiente hueco
            intProximaMesa = ObtenerUltimaMesa()
            ' A new table holds one seat, and its name is its number as text.
            SQL = "INSERT INTO Mesas (Caja,NumeroDeTienda,Capacidad,Mesa,Nombre,Salon,CodigoDeCliente) VALUES ("
            SQL &= intNumeroDeCaja & "," & intNumeroDeTienda & ",1," & intProximaMesa & ",'" & intProximaMesa & "','" & SQLTexto(Seccion) & "'," & Cliente & ")"
            ExecuteSQL(SQL, False, True)

            ' Creates the empty parked-sale header for the new table. Situation, document type and
            ' document number start at 0 or empty, and the header uses the store's series.
            SQL = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,TipoDeDocumento ,NumeroDeDocumento,"
            SQL &= "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso ,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
            SQL &= "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
            SQL &= "NumeroDeDocumentoOrigen,FechaUltimaModificacion,PosicionCinta,FormatoDocumento,Posicion) " & " VALUES ("
            SQL &= intNumeroDeTienda & "," & intProximaMesa & "," & intNumeroDeCaja & ",1,0,'',0,'','" & SQLTexto(sSerieTienda) & "',0,"
            SQL &= Cliente & ",'" & SQLTexto(Seccion) & "',"
            ' Tax flags come from dttClienteHabitual. A null value falls back to prices including
            ' tax (1), no surcharge (0) and not exempt (0).
            If dttClienteHabitual.Rows(0).Item("VentasConIvaIncluido") Is DBNull.Value Then SQL &= "1," Else SQL &= (IIf(CBool(dttClienteHabitual.Rows(0).Item("VentasConIvaIncluido")), 1, 0)) & ","
            If dttClienteHabitual.Rows(0).Item("RecargoEnElIva") Is DBNull.Value Then SQL &= "0," Else SQL &= (IIf(CBool(dttClienteHabitual.Rows(0).Item("RecargoEnElIva")), 1, 0)) & ","
            If dttClienteHabitual.Rows(0).Item("ExentoDeIva") Is DBNull.Value Then SQL &= "0," Else SQL &= (IIf(CBool(dttClienteHabitual.Rows(0).Item("ExentoDeIva")), 1, 0)) & ","
            SQL &= "'" & SQLTexto(stSTarifa) & "',"
            ' Whether the rate's prices include tax defaults to 1 when the column is null.
            If Dt2.Rows(0).Item("IvaIncluido") Is DBNull.Value Then SQL &= "1," Else SQL &= (IIf(CBool(Dt2.Rows(0).Item("IvaIncluido")), 1, 0)) & ","
            ' Fills the usual customer, the usual seller code, a 0 last discount, an empty origin
            ' document and the current time in style 103, then zeros and blanks for the last
            ' columns.
            SQL &= Cliente & "," & intCajaVendedorHabitual & ",0,'',CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103),0,'',0)"
            ExecuteSQL(SQL, False, True)

        Next

        Call ActualizarPantalla()

    End Sub

    ''' <summary>
    ''' Fills the hidden-table list for this section. The list and its button are disabled when no
    ''' table is hidden.
    ''' </summary>
    Private Sub CargarMesasInvisibles()
        Dim Dt As DataTable

        Dt = ExecuteSQL2DT("SELECT Mesa,Nombre,Caja FROM Mesas WHERE Visible=0 AND Salon=N'" & SQLTexto(Seccion) & "'", False, True)

        Me.cbInvisibles.Properties.Items.Clear()
        If Dt.Rows.Count > 0 Then
            For cont As Integer = 0 To Dt.Rows.Count - 1
                ' btOkVisible reads the table number back as the text after the first space in
                ' this item.
                Me.cbInvisibles.Properties.Items.Add(CadenaTraducida("Generico", "Posicion") & " " & Dt.Rows(cont).Item("Mesa"))
            Next
            Me.cbInvisibles.Enabled = True
            Me.btOkVisible.Enabled = True
        Else
            Me.cbInvisibles.Enabled = False
            Me.btOkVisible.Enabled = False
        End If
        Me.cbInvisibles.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Nothing happens when the grid size already equals the drawn tables. Either branch ends in
    ''' ActualizarPantalla, which checks the count again.
    ''' </summary>
    Private Sub ComprobarNumeroDeMesas()
        If (Me.SEFilas.Value * Me.SEColumnas.Value) > BarraMesas1.NumeroDeMesasCreadas Then
            Call CrearMesas()      'Hay que crear mesas nuevas
        ElseIf (Me.SEFilas.Value * Me.SEColumnas.Value) < BarraMesas1.NumeroDeMesasCreadas Then
            Call EliminarMesas()    'Hay que eliminar mesas...
        End If
    End Sub

    ''' <summary>
    ''' F12 saves the colours through GuardarEnBase and closes with OK. Escape closes with Cancel
    ''' and saves nothing more. Changes to rows, columns, size, font, background and visibility were
    ''' already written when they were made, so Escape does not undo them. Any other key does
    ''' nothing.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ' F12 --> Aceptar
        ' ESC --> Salir
        Select Case Key
            Case Keys.F12
                Call GuardarEnBase()
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Dispose()
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Dispose()
        End Select
    End Function

#End Region

#Region "Metodos Publicos"

    ''' <summary>
    ''' Sizes the form to the full screen at the origin. The table bar fills the left side and every
    ''' setting control lines up in a right-hand column set by pnbSalir.
    ''' </summary>
    Public Sub RedimensionarControles()
        PreparaLayout()

        ' This width is taken from the form's width before the form is stretched to the screen,
        ' for example 17% of 1000 gives 170.
        Me.pnbAceptar.Width = Int(Me.Width / 100 * 17)

        Me.Width = Screen.GetBounds(Me).Width
        Me.Height = Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0

        With Me.BarraMesas1
            .Top = 7
            .Left = 10
            ' The bar spans from its 10-pixel left margin to the right column, leaving a 30-pixel
            ' gap before the column.
            .Width = Me.ClientSize.Width - .Left - Me.pnbAceptar.Width - 30
            .Height = Me.ClientSize.Height + 10
        End With
        BarraMesas1.ActualizaLayout()

        Me.pnbSalir.Width = Me.pnbAceptar.Width
        Me.pnbSalir.Left = Me.Width - Me.pnbSalir.Width - 20
        Me.pnbAceptar.Left = Me.pnbSalir.Left

        Me.lbColumnas.Left = Me.pnbSalir.Left
        Me.lbFilas.Left = Me.pnbSalir.Left
        Me.lbAncho.Left = Me.pnbSalir.Left
        Me.lbFuente.Left = Me.pnbSalir.Left
        Me.lbFondo.Left = Me.pnbSalir.Left
        Me.lbVisible.Left = Me.pnbSalir.Left
        Me.lbLibre.Left = Me.pnbSalir.Left
        Me.lbOcupada.Left = Me.pnbSalir.Left
        Me.lbFacturada.Left = Me.pnbSalir.Left
        Me.lbAdjunta.Left = Me.pnbSalir.Left
        Me.lbOtraCaja.Left = Me.pnbSalir.Left
        Me.txFondo.Left = Me.pnbSalir.Left
        Me.cbInvisibles.Left = Me.pnbSalir.Left
        lbSeccion.Left = pnbSalir.Left

        ' The spin editors and colour pickers are right-aligned to the column's right edge, while
        ' the labels start at its left edge.
        Me.SEFilas.Left = Me.pnbSalir.Left + Me.pnbSalir.Width - Me.SEFilas.Width
        Me.SEColumnas.Left = Me.SEFilas.Left
        Me.SETamaño.Left = Me.SEFilas.Left
        Me.btEliminarFondo.Left = Me.Width - Me.btEliminarFondo.Width - 20
        Me.btFondo.Left = Me.btEliminarFondo.Left - Me.btFondo.Width - 7
        Me.btOkVisible.Left = Me.btEliminarFondo.Left
        Me.ckBold.Left = Me.btEliminarFondo.Left
        Me.cbSize.Left = Me.ckBold.Left - Me.cbSize.Width - 10

        Me.txFondo.Width = Me.pnbAceptar.Width
        Me.cbInvisibles.Width = Me.pnbAceptar.Width - Me.btOkVisible.Width - 3
        lbSeccion.Width = Me.txFondo.Width

        FEMesas.Left = txFondo.Left
        FEMesas.Width = txFondo.Width

        Me.CELibre.Left = Me.pnbSalir.Left + Me.pnbSalir.Width - Me.CELibre.Width
        Me.CEOcupada.Left = Me.CELibre.Left
        Me.CEAdjunta.Left = Me.CELibre.Left
        Me.CEFacturada.Left = Me.CELibre.Left
        Me.CEOtraCaja.Left = Me.CELibre.Left

        ' The exit button sits flush with the bottom of the bar, and the accept button stacks 5
        ' pixels above it.
        Me.pnbSalir.Top = Me.BarraMesas1.Top + Me.BarraMesas1.Height - Me.pnbSalir.Height
        Me.pnbAceptar.Top = Me.pnbSalir.Top - Me.pnbAceptar.Height - 5


    End Sub

#End Region

End Class
