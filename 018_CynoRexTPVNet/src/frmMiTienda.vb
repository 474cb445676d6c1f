' Implements a dialog where the shop owner edits the company and store records and chooses the
' favourite articles for the main screen's quick bar. On load, PreparaLayout sets the translated
' captions. CargarDatos then fills the text boxes and builds the in-memory favourites table.
' Adding and removing articles all go through RefrescarFavoritos, which assigns growing Posicion
' values. ObtenerArticulosFavoritos reads that table back in Posicion order as a quoted list.
' Accepting, by button or key, goes through ProcesaTecla. It writes company and store data to both
' the web service and the local database, then saves the favourites list, bar origin, family-bar
' visibility and bar row count as parameters.
Imports TelviZa.DB
Imports DevExpress.XtraEditors

Public Class frmMiTienda
    ''' <summary>
    ''' Favourites grid source: CodigoDeArticulo, Descripcion and Posicion columns added in
    ''' CargarDatos, read by ObtenerArticulosFavoritos and changed only through RefrescarFavoritos.
    ''' </summary>
    Private dttArticulos As New DataTable

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Buttons reuse the keyboard path by passing the configured navigation key, so clicking
        ' and pressing the key behave identically.
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub btAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub frmMiTienda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' ProcesaTecla returns False for keys it does not recognise, so only the accept and exit
        ' keys are marked handled.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmMiTienda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions and grid column titles are set before CargarDatos binds data to the grid.
        PreparaLayout()
        CargarDatos()
    End Sub

    Private Sub btAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAñadir.Click
        Dim strFavoritos, strQuery, strArticulo As String

        ' Quoted list of the codes already chosen, such as 'A','B', used to keep them out of the
        ' search results.
        strFavoritos = ObtenerArticulosFavoritos()

        strQuery = "SELECT CodigoDeArticulo,Descripcion FROM Articulos"

        ' The later AND relies on ObtenerWHEREArticulos returning a clause that already starts
        ' with WHERE.
        strQuery &= " " & Helpers.DAL.Rutinas.ObtenerWHEREArticulos()

        ' Skipped when there are no favourites, because NOT IN () with an empty list is not valid
        ' SQL.
        If strFavoritos.Length > 0 Then strQuery &= " AND CodigoDeArticulo NOT IN (" & strFavoritos & ")"

        strArticulo = Helpers.DAL.Rutinas.Buscadora(strQuery, "CodigoDeArticulo", "Articulos", True)

        ' The selected code from the finder is added at the end of the list; an empty result only
        ' rebinds the grid.
        RefrescarFavoritos(True, strArticulo)
    End Sub

    Private Sub btQuitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQuitar.Click
        Dim k As Integer

        ' Removes only the first selected row found, then stops.
        For k = 0 To GVFavoritos.RowCount - 1
            If GVFavoritos.IsRowSelected(k) Then
                RefrescarFavoritos(False, CStr(GVFavoritos.GetRowCellValue(k, "CodigoDeArticulo")))
                Exit For
            End If
        Next
    End Sub

    Private Sub ckFamilias_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFamilias.CheckedChanged
        Dim i As Integer
        Dim strFavoritos, strQuery, strArticulos As String
        ' This local hides the form field of the same name, so inside this handler dttArticulos is
        ' the query result, while RefrescarFavoritos still works on the field.
        Dim dttArticulos As DataTable

        ' Hiding the family bar adds every remaining article that matches the article filter to
        ' the favourites, in the configured sort order; checking the box adds nothing.
        If Not ckFamilias.Checked Then
            strFavoritos = ObtenerArticulosFavoritos()


            strArticulos = ""

            strQuery = "SELECT CodigoDeArticulo FROM Articulos " & Helpers.DAL.Rutinas.ObtenerWHEREArticulos()

            If strFavoritos.Length > 0 Then strQuery &= " AND CodigoDeArticulo NOT IN (" & strFavoritos & ")"

            If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                strQuery &= " ORDER BY Articulos.Descripcion "
            Else
                strQuery &= " ORDER BY Articulos.CodigoDeArticulo "
            End If

            dttArticulos = VGSQL.ExecuteSQL2DT(strQuery, False, True)

            For i = 0 To dttArticulos.Rows.Count - 1
                ' Builds an unquoted list with a trailing comma, for example A,B,C, which
                ' RefrescarFavoritos splits on commas.
                strArticulos &= dttArticulos.Rows(i).Item("CodigoDeArticulo") & ","
            Next

            If strArticulos.Length > 0 Then
                ' Mid drops the trailing comma; if no articles are left to add, nothing is
                ' refreshed.
                RefrescarFavoritos(True, Mid(strArticulos, 1, strArticulos.Length - 1))
            End If
        End If
    End Sub

    Private Sub lkPremium_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkEmpresa.LinkClicked
        ' Activates the "E" filter for the current user and session before the browser opens.
        Aplicacion.WSSydeRel.ActivarFiltro(Aplicacion.strSydeRelUsuario, Aplicacion.strOfficeSessionID, "E", "", "")
        ' Opens the default browser on the portal login page, passing the user id and the output
        ' of Encriptar on the stored password as query parameters.
        System.Diagnostics.Process.Start("http://portal.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(Aplicacion.strSydeRelPwd, True))
    End Sub

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim strFavoritos, strQuery As String
        Dim ex As Exception

        ' Assumes the key is handled; only Case Else resets this to False.
        ProcesaTecla = True

        Select Case Key
            Case Parametros.Navegacion.keyAceptar
                Try
                    ' Quotes are doubled so typed text cannot end the SQL literal; the statement
                    ' has no WHERE, so every Empresa row receives these values.
                    strQuery = "UPDATE Empresa SET Nombre='" & Replace(txtEmpresa.Text, "'", "''") & "', Web='" & Replace(txtWeb.Text, "'", "''") & "', NIF='" & Replace(txtNif.Text, "'", "''") & "'"

                    'WS
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strQuery)
                    'BBDD Local
                    VGSQL.ExecuteSQL(strQuery, False, True)

                    ' Each statement goes to the web service first and then to the local database;
                    ' if either throws, the Catch shows the message and the dialog stays open,
                    ' with earlier updates already applied.
                    strQuery = "UPDATE Tiendas SET Nombre='" & Replace(txtTienda.Text, "'", "''") & "', Domicilio='" & Replace(txtDomicilio.Text, "'", "''") & "',"
                    strQuery &= " CodigoPostal='" & Replace(txtCP.Text, "'", "''") & "', Poblacion='" & Replace(txtPoblacion.Text, "'", "''") & "',"
                    strQuery &= " Telefono1='" & Replace(txtTlf.Text, "'", "''") & "',Email='" & Replace(txtEmail.Text, "'", "''") & "'"

                    strQuery &= " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda

                    'WS
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strQuery)
                    'BBDD Local
                    VGSQL.ExecuteSQL(strQuery, False, True)

                    strFavoritos = ObtenerArticulosFavoritos()

                    If strFavoritos.Length > 0 Then
                        ' Converts the quoted list to the stored format. For example, 'A','B'
                        ' becomes 'A,B' here, and the Mid below strips the outer quotes to give
                        ' A,B.
                        strFavoritos = Replace(strFavoritos, "','", ",")
                        strFavoritos = Replace(strFavoritos, ",'", ",")
                        strFavoritos = Mid(strFavoritos, 2, strFavoritos.Length - 2)
                    End If

                    Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos = strFavoritos

                    ' Saves the list as a local parameter and also sends the matching UPDATE of
                    ' TPVParametrosAlternativos for this store and till to the web service.
                    Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraCodigosDeArticulos", strFavoritos)

                    'WS
                    strQuery = "UPDATE TPVParametrosAlternativos SET "

                    strQuery &= " Valor = '{0}' WHERE NumeroDeTienda={1} AND NumeroDeCaja={2} AND Ambito='{3}' AND Seccion='{4}' AND Clave='{5}'"
                    strQuery = String.Format(strQuery, Replace(strFavoritos, "'", "''"), Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, "PantallaPrincipal", "ArticulosHabituales", "BarraCodigosDeArticulos")

                    'WS
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strQuery)

                    ' Bar origin is "L" when there is at least one favourite and "E" when the list
                    ' is empty.
                    If strFavoritos.Length > 0 Then
                        Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen = "L"
                        Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraOrigen", "L")
                    Else
                        Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen = "E"
                        Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraOrigen", "E")
                    End If

                    Parametros.PantallaPrincipal.Familias.blnBarraVisible = ckFamilias.Checked
                    Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraVisible", ckFamilias.Checked)


                    ' Hiding the family bar gives its space to the favourites bar. For example, 2
                    ' favourite rows plus 3 article rows become 2 + 3 + 1 = 6 rows. Showing it
                    ' again caps the favourites bar back at 2 rows. Each branch saves only when it
                    ' changes the value.
                    If ckFamilias.Checked = False Then
                        If Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas <= 2 Then
                            Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas += (Parametros.PantallaPrincipal.Articulos.intBarraFilas + 1)
                            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraFilas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas)
                        End If
                    Else
                        If Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas > 2 Then
                            Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas = 2
                            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraFilas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas)
                        End If
                    End If

                    ' An activity line with a timestamp is written only when the till row has
                    ' RegistrarActividad set.
                    If CBool(Aplicacion.dttCaja.Rows(0).Item("RegistrarActividad")) Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Configurar Tienda")

                    ' Setting DialogResult closes the modal dialog; it is reached only if every
                    ' save above succeeded.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Catch ex
                    XtraMessageBox.Show(Me, ex.Message)
                End Try
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                ' Unhandled keys return False so the form's KeyDown leaves them for normal
                ' processing.
                ProcesaTecla = False
        End Select
    End Function

    ''' <summary>
    ''' bAñadir True adds each comma-separated code in sFavoritos; False removes the row whose code
    ''' equals sFavoritos. An empty string only rebinds the grid.
    ''' </summary>
    Private Sub RefrescarFavoritos(ByVal bAñadir As Boolean, ByVal sFavoritos As String)
        Dim k, intMaxPosicion As Integer
        Dim strArticulos() As String
        Dim drowFor As DataRow
        Dim ex As Exception

        Try
            'Compruebo si hay valor maximo de posicion.
            If dttArticulos.Compute("MAX(Posicion)", "") Is DBNull.Value Then
                ' Compute returns DBNull on an empty table, so numbering then starts at 1.
                intMaxPosicion = 0
            Else
                intMaxPosicion = CInt(dttArticulos.Compute("MAX(Posicion)", ""))
            End If

            'Buscar articulos.
            If Not String.IsNullOrEmpty(sFavoritos) Then
                'Si bañadir es True quiere decir que viene de la busqueda, sino es para borrar.
                If bAñadir Then
                    ' Codes may come quoted or unquoted; the quotes are stripped below, so 'A','B'
                    ' and A,B give the same rows.
                    strArticulos = sFavoritos.Split(",")

                    For k = 0 To strArticulos.Length - 1
                        drowFor = dttArticulos.NewRow
                        drowFor.Item("CodigoDeArticulo") = Replace(strArticulos(k), "'", "")
                        ' One scalar query per code fetches its description, with null mapped to
                        ' an empty string.
                        drowFor.Item("Descripcion") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(drowFor.Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        intMaxPosicion += 1
                        ' New rows always get positions after the current maximum, so added
                        ' articles go to the end of the list.
                        drowFor.Item("Posicion") = intMaxPosicion
                        dttArticulos.Rows.Add(drowFor)
                    Next
                Else
                    ' Removal does not renumber Posicion, so gaps can remain, but relative order
                    ' is kept.
                    For k = 0 To dttArticulos.Rows.Count - 1
                        If dttArticulos.Rows(k).Item("CodigoDeArticulo") = sFavoritos Then
                            dttArticulos.Rows.RemoveAt(k)
                            Exit For
                        End If
                    Next
                End If

                ' Commits adds and removals so the table holds no pending row states.
                dttArticulos.AcceptChanges()
            End If

            'Cargar datatable
            Me.GCFavoritos.DataSource = dttArticulos
        Catch ex
            XtraMessageBox.Show(Me, ex.Message)
        End Try
    End Sub

    Private Sub CargarDatos()
        Dim strLiteralModelo As String = ""
        Try
            ' Each field is filled only when the stored value is not DBNull; otherwise the box
            ' keeps its designer text.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre") IsNot DBNull.Value Then
                txtEmpresa.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre")
            End If

            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NIF") IsNot DBNull.Value Then
                txtNif.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NIF")
            End If

            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Web") IsNot DBNull.Value Then
                txtWeb.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Web")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("Domicilio") IsNot DBNull.Value Then
                txtDomicilio.Text = Aplicacion.dttTienda.Rows(0).Item("Domicilio")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("Nombre") IsNot DBNull.Value Then
                txtTienda.Text = Aplicacion.dttTienda.Rows(0).Item("Nombre")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
                txtCP.Text = Aplicacion.dttTienda.Rows(0).Item("CodigoPostal")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("Poblacion") IsNot DBNull.Value Then
                txtPoblacion.Text = Aplicacion.dttTienda.Rows(0).Item("Poblacion")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("Telefono1") IsNot DBNull.Value Then
                txtTlf.Text = Aplicacion.dttTienda.Rows(0).Item("Telefono1")
            End If

            If Aplicacion.dttTienda.Rows(0).Item("Email") IsNot DBNull.Value Then
                txtEmail.Text = Aplicacion.dttTienda.Rows(0).Item("Email")
            End If

            ' Set before the table columns exist. An error anywhere in this method is caught and
            ' ignored, which leaves the form partly filled.
            ckFamilias.Checked = Parametros.PantallaPrincipal.Familias.blnBarraVisible

            dttArticulos.Columns.Add("CodigoDeArticulo", GetType(String))
            dttArticulos.Columns.Add("Descripcion", GetType(String))

            dttArticulos.Columns.Add("Posicion", GetType(Int16))

            ' Loads the saved favourites, a comma-separated code list, into the grid in their
            ' stored order.
            RefrescarFavoritos(True, Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos)

            txtEmpresa.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PreparaLayout()
        With Me
            .Text = Aplicacion.CadenaTraducida("Generico", "MisDatos", False)
            .lbMiTienda.Text = Aplicacion.CadenaTraducida("Generico", "Empresa", False)
            .lbEmpresa.Text = Aplicacion.CadenaTraducida("Generico", "Empresa", False)
            .lbTienda.Text = Aplicacion.CadenaTraducida("Generico", "Nombre", False)
            .lbDomicilio.Text = Aplicacion.CadenaTraducida("Generico", "Domicilio", False)
            .lbCP.Text = Aplicacion.CadenaTraducida("Generico", "CP", False)
            .lbTlf.Text = Aplicacion.CadenaTraducida("Generico", "Telefono", False)
            .lbPoblacion.Text = Aplicacion.CadenaTraducida("Generico", "Poblacion", False)
            .lbWeb.Text = Aplicacion.CadenaTraducida("Generico", "Web", False)
            .lbNif.Text = Aplicacion.CadenaTraducida("Generico", "NIF", False)
            .lbEmail.Text = Aplicacion.CadenaTraducida("Generico", "Email", False)
            .lbConf.Text = Aplicacion.CadenaTraducida("Generico", "Tienda", False)
            .lbFavoritos.Text = Aplicacion.CadenaTraducida("Generico", "Favoritos", False)
            .ckFamilias.Text = Aplicacion.CadenaTraducida("Generico", "MostrarFamilias", False)
            .btAñadir.Text = Aplicacion.CadenaTraducida("Generico", "Añadir", False)
            .btQuitar.Text = Aplicacion.CadenaTraducida("Generico", "Quitar", False)

            .BtSalir.Text = Parametros.Navegacion.strSalir
            .btAceptar.Text = Parametros.Navegacion.strAceptar

            lkEmpresa.Text = Aplicacion.CadenaTraducida("Generico", "AccederEmpresaSydeRel", False)

            lbInfFav.Text = Aplicacion.CadenaTraducida("Generico", "AvisoFavoritos", False)

            ' Each box's Tag keeps its label text, which txtEmpresa_Click uses as the title of the
            ' popup keyboard.
            txtEmpresa.Tag = lbEmpresa.Text
            txtCP.Tag = lbCP.Text
            txtDomicilio.Tag = lbDomicilio.Text
            txtPoblacion.Tag = lbPoblacion.Text
            txtTlf.Tag = lbTlf.Text
            txtTienda.Tag = lbTienda.Text
            txtEmail.Tag = lbEmail.Text

            GVFavoritos.Columns("CodigoDeArticulo").Caption = "ID"

            ' The description column takes the company's LiteralModelo when it is neither null nor
            ' empty, and a translated default otherwise.
            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") Is DBNull.Value AndAlso Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") = "" Then
                GVFavoritos.Columns("Descripcion").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo")
            Else
                GVFavoritos.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
            End If

            GVFavoritos.Columns("Posicion").Caption = Aplicacion.CadenaTraducida("Generico", "Posicion", False)

        End With
    End Sub

    Private Function ObtenerArticulosFavoritos() As String
        Dim k As Integer
        Dim drwBusca() As DataRow


        ObtenerArticulosFavoritos = ""

        ' An empty filter with a Posicion sort returns every row in list order, so the output
        ' follows the order shown to the user.
        drwBusca = dttArticulos.Select("", "Posicion")

        For k = 0 To drwBusca.Length - 1
            If ObtenerArticulosFavoritos.Length > 0 Then
                ' Output looks like 'A','B','C'. Callers use it directly in SQL IN lists, and
                ' ProcesaTecla reshapes it for storage.
                ObtenerArticulosFavoritos &= ",'" & drwBusca(k).Item("CodigoDeArticulo") & "'"
            Else
                ObtenerArticulosFavoritos &= "'" & drwBusca(k).Item("CodigoDeArticulo") & "'"
            End If
        Next
    End Function

    ''' <summary>
    ''' On touch-screen setups, clicking any of the listed boxes opens a popup keyboard; otherwise
    ''' the click does nothing extra.
    ''' </summary>
    Private Sub txtEmpresa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmpresa.Click, txtDomicilio.Click, txtCP.Click, txtPoblacion.Click, txtTlf.Click, txtTienda.Click, txtEmail.Click
        Dim txtConEstado As TelviZa.Win.Controls.WiCTextEdit

        txtConEstado = CType(sender, TelviZa.Win.Controls.WiCTextEdit)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frmTeclado As frmTecladoEmergente

            frmTeclado = New frmTecladoEmergente(txtConEstado.Text)
            With frmTeclado
                ' The keyboard is positioned relative to the frmVentas window, using its top,
                ' size, left edge and status bar height.
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = CStr(txtConEstado.Tag)
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The box is updated only when the keyboard is closed with OK; its Buffer
                    ' replaces the whole text.
                    txtConEstado.Text = .Buffer
                End If
                ' ShowDialog does not dispose the form, so it is disposed explicitly after use.
                .Dispose()
            End With
            frmTeclado = Nothing
        End If
    End Sub

End Class
