' Lets the user compose a menu. The left grid lists articles of the configured dish family, and
' the right grid lists the articles linked to the menu chosen in cbDestino through
' ArticulosComplementarios. Loading fills dttArticulos and dttMenus before the combo is filled,
' because filling the combo triggers loading of the right grid. btMas and BtMenos change an
' article's family, flag it in dttArticulos and persist it through Actualizar. btSubir and BtBajar
' swap stored bar positions and reload, and Imprimir prints the composed menu as a ticket or
' report.
Imports CynoRex.TPV.Net.DAL

Public Class frmMenu

    ''' <summary>
    ''' Index of the menu selected in cbDestino; CargaCombos resets it to 0 and the combo's change
    ''' handler refreshes it.
    ''' </summary>
    Private iDestino As Integer

    ''' <summary>
    ''' Single row of the dish family; CargarOrigen and BtMenos read its CodigoDeFamilia from
    ''' Rows(0).
    ''' </summary>
    Private dttPlatos As DataTable 'Configuracion
    ''' <summary>
    ''' Articles of the menu family, ordered by bar position; it holds both the menus shown in
    ''' cbDestino and the candidates for the right grid.
    ''' </summary>
    Private dttMenus As DataTable 'Configuracion
    ''' <summary>
    ''' Data source of the left grid, built as a clone of dttArticulos so it shares its columns and
    ''' primary key.
    ''' </summary>
    Private dttO As DataTable
    ''' <summary>
    ''' Data source of the right grid, cloned from dttMenus; EditaCelda finds rows in it by article
    ''' code.
    ''' </summary>
    Private dttD As DataTable
    ''' <summary>
    ''' All non-obsolete articles outside the hidden families. Actualizar writes to the database
    ''' only from rows of this table that have Modificada set.
    ''' </summary>
    Private dttArticulos As DataTable
    Private lPosMenu As Integer

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. a'b
    ''' becomes a''b; Convert.ToString turns Nothing and DBNull into an empty string.
    ''' </summary>
    Private Function TextoSql(ByVal valor As Object) As String
        Return Replace(Convert.ToString(valor), "'", "''")
    End Function

    ''' <summary>
    ''' ProcesaTecla returns True only for the navigation keys it handles, so other keys are left to
    ''' the focused control.
    ''' </summary>
    Private Sub frmMenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        e.Handled = ProcesaTecla(CObj(sender), e.KeyData, "")
    End Sub

    Private Sub frmMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: CargarArticulos must fill dttArticulos and dttMenus before CargaCombos
        ' clones dttArticulos and walks dttMenus.
        PreparaLayout()

        CargarArticulos()

        CargaCombos()

    End Sub
    Private Sub cbDestino_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDestino.SelectedIndexChanged
        ' Reloads the right grid for the newly chosen menu; CargarDestino also reloads
        ' dttArticulos and dttMenus.
        iDestino = cbDestino.SelectedIndex
        CargarDestino()
    End Sub


    ''' <summary>
    ''' Sizes the form to the full screen and places the two grids side by side, with the move
    ''' buttons between them and the action buttons on the right edge.
    ''' </summary>
    Private Sub PreparaLayout()

        Me.Text = Aplicacion.CadenaTraducida("Accion", "OtrosCreacionMenu", False)

        Me.BtSalir.Text = Parametros.Navegacion.strSalir
        Me.BtImprimir.Text = Parametros.Navegacion.strImprimir

        Me.BtDesc.Text = Aplicacion.CadenaTraducida(Me.Name, "CambiarDescripcion", "F3", False, True, False)
        Me.BtPrecio.Text = Aplicacion.CadenaTraducida(Me.Name, "CambiarPrecio", "F4", False, True, False)

        Me.BtMenos.Text = ""
        Me.btMas.Text = ""

        Me.lblImporte.Text = Aplicacion.CadenaTraducida("frmCobrar", "lblImporte", False)
        ' Shows zero with the number of decimals set in the company's DecimalesImporte until a
        ' menu is chosen.
        Me.lblImporteVenta.Text = Format(0, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

        ' Keeps the first three characters of the translated word plus a dot, e.g. "Observaciones"
        ' gives "Obs."; the Tag is reused as the keyboard title in txComen_Click.
        Me.lbComen.Text = Mid(Aplicacion.CadenaTraducida("Generico", "Observaciones", False), 1, 3) & "."
        Me.txComen.Tag = lbComen.Text

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtSalir.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Salir.png"), Image)
            Me.BtImprimir.ImageButton = CType(Aplicacion.resImagenes.GetResource("32x32-General.Imprimir.png"), Image)
            Me.BtDesc.ImageButton = CType(Aplicacion.resImagenes.GetResource("32x32-General.Descripcion.png"), Image)
            Me.BtPrecio.ImageButton = CType(Aplicacion.resImagenes.GetResource("32x32-General.Dinero.png"), Image)
        End If

        Me.BtMenos.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Previo.png"), Image)
        Me.btMas.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Next.png"), Image)
        Me.btSubir.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Subir.png"), Image)
        Me.BtBajar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Bajar.png"), Image)

        Me.Width = Screen.GetBounds(Me).Width
        Me.Height = Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0

        Me.GCO.Height = Me.Height - 120
        Me.GCD.Height = Me.Height - 120

        ' The width left after the three button columns and a 40-pixel margin is split evenly,
        ' e.g. a 1024-wide screen with buttons 60, 60 and 100 wide gives (1024 - 260) / 2 = 382
        ' per grid.
        Me.GCO.Width = ((Me.Width - (Me.btMas.Width + Me.btSubir.Width + Me.BtSalir.Width + 40)) / 2)
        Me.GCD.Width = Me.GCO.Width

        Me.BtImprimir.Left = Me.Width - BtImprimir.Width - 20
        Me.BtDesc.Left = BtImprimir.Left
        Me.BtPrecio.Left = BtImprimir.Left
        Me.BtSalir.Left = BtImprimir.Left

        ' This value is computed before GCD is moved; it is recomputed below once GCD.Left is
        ' final, and that later value is the one that stands.
        Me.btSubir.Left = GCD.Left + GCD.Width + 20
        Me.BtBajar.Left = btSubir.Left
        Me.BtSalir.Top = Me.Height - BtSalir.Height - 50

        Me.btMas.Left = GCO.Left + GCO.Width + 10
        Me.BtMenos.Left = btMas.Left

        ' The right grid starts just after the column of move buttons, which itself follows the
        ' left grid.
        Me.GCD.Left = btMas.Left + btMas.Width + 10
        Me.btSubir.Left = GCD.Left + GCD.Width + 10
        Me.BtBajar.Left = btSubir.Left

        Me.lbOrigen.Left = GCO.Left
        Me.lbOrigen.Width = GCO.Width

        Me.cbDestino.Left = Me.GCD.Left
        Me.cbDestino.Width = Me.GCD.Width

        Me.GVO.Columns("Descripcion").Width = Me.GCO.Width - 75
        Me.GVD.Columns("Descripcion").Width = Me.GCD.Width - 80

        Me.lblImporte.Left = cbDestino.Left + 5
        Me.lblImporteVenta.Left = cbDestino.Left + 5
        Me.lblImporteVenta.Width = cbDestino.Width - 10

        ' Takes another 50 pixels from both grids to free a strip underneath for the price panel
        ' and the comment box, e.g. a 768-high screen gives 768 - 120 - 50 = 598.
        Me.GCD.Height = Me.GCD.Height - 50
        Me.GCO.Height = Me.GCD.Height

        Me.lblImporte.Top = Me.GCD.Top + Me.GCD.Height + 20
        Me.lblImporteVenta.Top = Me.lblImporte.Top

        Me.PnImporte.Left = Me.GCD.Left
        Me.PnImporte.Top = Me.lblImporte.Top - 10
        Me.PnImporte.Width = Me.GCD.Width

        Me.lbComen.Left = Me.GCO.Left
        Me.lbComen.Top = Me.lblImporte.Top
        Me.txComen.Top = Me.lbComen.Top - 10
        Me.txComen.Left = Me.lbComen.Left + Me.lbComen.Width + 10
        ' The comment box stretches from just after its label to the right edge of the left grid.
        Me.txComen.Width = Me.GCO.Left + Me.GCO.Width - Me.txComen.Left


        Me.txComen.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the dish family, fills the left grid, then fills cbDestino with the descriptions of
    ''' those dttMenus rows whose code appears in the comma-separated strArticulosMenu setting.
    ''' </summary>
    Private Sub CargaCombos()
        Dim i As Integer
        Dim iPond As Integer
        Dim lista() As String
        Dim strSql As String

        Me.iDestino = 0

        strSql = "SELECT CodigoDeFamilia, Descripcion FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & TextoSql(Parametros.Menu.Configuracion.strFamiliaMenuPlatos) & "'"
        dttPlatos = VGSQL.ExecuteSQL2DT(strSql, False, True)

        ' Expects the configured dish family to exist; with no row, Rows(0) throws before anything
        ' else is loaded.
        Me.lbOrigen.Text = CStr(dttPlatos.Rows(0).Item("Descripcion"))
        CargarOrigen()

        For i = 0 To dttMenus.Rows.Count - 1

            ' Setting entries are compared exactly as they stand after splitting on commas, so the
            ' combo follows dttMenus order (bar position, then description), not the setting's
            ' order.
            lista = Split(Parametros.Menu.Configuracion.strArticulosMenu, ",")
            For iPond = 0 To lista.Length - 1
                If lista(iPond) = dttMenus.Rows(i).Item("CodigoDeArticulo") Then
                    Me.cbDestino.Properties.Items.Add(dttMenus.Rows(i).Item("Descripcion"))
                    Exit For
                End If
            Next
        Next

        ' Assigning the index raises cbDestino_SelectedIndexChanged when it changes, which is what
        ' first loads the right grid.
        cbDestino.SelectedIndex = Me.iDestino


    End Sub

    ''' <summary>
    ''' Runs two queries over the same join: every visible article by description into dttArticulos,
    ''' and only the menu family by bar position into dttMenus. Both get in-memory Precio and
    ''' Modificada columns and a key on the article code.
    ''' </summary>
    Private Sub CargarArticulos()
        ' An article with no configuration row for this section gets position 9999, so it sorts
        ' after any article with a smaller stored position.
        Dim strSql = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.Familia,CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
        strSql += " FROM Articulos  LEFT OUTER JOIN  TpvArticulosConfiguracion "
        strSql += " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
        strSql &= " AND TpvArticulosConfiguracion.SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
        strSql &= " WHERE Articulos.Obsoleto=0"
        ' The hidden-family setting is inserted as it stands, so it must already be a valid SQL
        ' value list.
        If Parametros.PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 Then strSql &= " AND Articulos.Familia NOT IN (" & Parametros.PantallaPrincipal.Familias.strFamiliasOcultar & ")"
        strSql &= " ORDER BY Articulos.Descripcion "
        dttArticulos = VGSQL.ExecuteSQL2DT(strSql, False, True)
        ' Precio and Modificada are not read from the database; they start as DBNull and are
        ' filled by the loaders and editors in this form.
        dttArticulos.Columns.Add("Precio", GetType(Double))
        dttArticulos.Columns.Add("Modificada", GetType(Boolean))


        Dim PrimaryKeyColumns(1) As Data.DataColumn
        PrimaryKeyColumns(0) = dttArticulos.Columns("CodigoDeArticulo")
        ' The key lets EditaCelda, btMas and BtMenos locate rows with Rows.Find by article code.
        dttArticulos.PrimaryKey = PrimaryKeyColumns

        strSql = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.Familia,CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
        strSql += " FROM Articulos  LEFT OUTER JOIN  TpvArticulosConfiguracion "
        strSql += " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
        strSql &= " AND TpvArticulosConfiguracion.SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
        strSql &= " WHERE Articulos.Obsoleto=0 AND Familia='" & TextoSql(Parametros.Menu.Configuracion.strFamiliaMenu) & "'"
        ' Ordering by position first and description second decides the order of the right grid,
        ' which btSubir and BtBajar depend on.
        strSql &= " ORDER BY PosicionBarra,Articulos.Descripcion "
        dttMenus = VGSQL.ExecuteSQL2DT(strSql, False, True)
        dttMenus.Columns.Add("Precio", GetType(Double))

        dttMenus.Columns.Add("Modificada", GetType(Boolean))

        PrimaryKeyColumns(0) = dttMenus.Columns("CodigoDeArticulo")
        dttMenus.PrimaryKey = PrimaryKeyColumns
    End Sub


    ''' <summary>
    ''' Rebuilds the left grid from dttArticulos rows of the dish family, ordered by bar position,
    ''' filling each row's sale price.
    ''' </summary>
    Private Sub CargarOrigen()
        Dim dblPrecio As Double
        Dim drArticulo As DataRow
        Dim strFiltro As String
        Dim drFilas() As DataRow

        ' Reusing the existing table keeps the grid bound to the same object; the first call
        ' clones the schema and key of dttArticulos.
        If Not dttO Is Nothing Then
            dttO.Clear()
        Else
            dttO = dttArticulos.Clone
        End If

        strFiltro = "Familia = '" & dttPlatos.Rows(0).Item("CodigoDeFamilia") & "'"
        drFilas = dttArticulos.Select(strFiltro, "PosicionBarra")
        For Each drArticulo In drFilas
            dblPrecio = Aplicacion.Venta.PrecioVenta(drArticulo("CodigoDeArticulo"))
            ' A price of zero leaves Precio as DBNull, so the grid shows it empty and btMas won't
            ' carry it across.
            If dblPrecio <> 0 Then drArticulo("Precio") = dblPrecio
            ' ImportRow copies the row, so dttO rows are separate from dttArticulos rows even
            ' though the price was written to the source row as well.
            dttO.ImportRow(drArticulo)
        Next

        GCO.DataSource = dttO

    End Sub
    ''' <summary>
    ''' Maps the combo's visible description back to a menu article code by querying the description
    ''' of each code in strArticulosMenu in turn. The first code whose description matches exactly
    ''' wins, and when none matches an empty string is returned.
    ''' </summary>
    Private Function ObtenerCodigoArticuloMenuSeleccionado() As String
        Dim strDescripcionMenu As String
        Dim lista() As String

        lista = Split(Parametros.Menu.Configuracion.strArticulosMenu, ",")
        strDescripcionMenu = ""
        For i As Integer = 0 To lista.Length - 1
            If VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(lista(i), "'", "''") & "'", True) = cbDestino.Text Then

                strDescripcionMenu = lista(i)
                Exit For
            End If
        Next
        Return strDescripcionMenu
    End Function
    ''' <summary>
    ''' Rebuilds the right grid with the dttMenus articles linked to the selected menu in
    ''' ArticulosComplementarios, and shows that menu's own sale price in lblImporteVenta.
    ''' </summary>
    Private Sub CargarDestino()
        Dim dblPrecio As Double
        Dim drArticulo As DataRow

        Dim lista() As String
        lista = Split(Parametros.Menu.Configuracion.strArticulosMenu, ",")
        Try


            If Not dttD Is Nothing Then
                dttD.Clear()
            Else
                dttD = dttMenus.Clone
            End If

            Dim strDescripcionMenu As String
            'Buscar Codigo Menu
            strDescripcionMenu = ObtenerCodigoArticuloMenuSeleccionado()
            Dim strFiltrO As String
            strFiltrO = "Codi='" & TextoSql(strDescripcionMenu) & "'"
            Dim dttActiva As DataTable
            ' Loads every link row for the selected menu once, then matches it in memory against
            ' each dttMenus row.
            dttActiva = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE " & strFiltrO, False, True)

            Dim drAC As DataRow

            For Each drArticulo In dttMenus.Rows
                For Each drAC In dttActiva.Rows
                    ' On the first matching link the article is priced and copied into dttD, and
                    ' the inner loop is left so a duplicate link doesn't copy it twice.
                    If drArticulo("CodigoDeArticulo") = drAC("Complementario") Then
                        dblPrecio = Aplicacion.Venta.PrecioVenta(drArticulo("CodigoDeArticulo"))
                        If dblPrecio <> 0 Then drArticulo("Precio") = dblPrecio
                        dttD.ImportRow(drArticulo)
                        GoTo siguente
                    End If
                Next

siguente:
                ' Runs for every dttMenus row, matched or not; the row whose description equals
                ' the combo text is the menu itself, and its sale price goes to the label.
                If drArticulo("Descripcion") = cbDestino.Text Then lblImporteVenta.Text = Format(Aplicacion.Venta.PrecioVenta(drArticulo("CodigoDeArticulo")), TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
            Next

            GCD.DataSource = dttD
            ' Reloads dttArticulos and dttMenus afresh, which discards any Modificada flags and
            ' prices held in them; dttO and dttD keep their imported copies.
            CargarArticulos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Persists every dttArticulos row whose Modificada is True, writing description and family,
    ''' the price for the current tariff, and the bar position for this section. It then adds or
    ''' removes the row's link to the selected menu. Statements are run one by one with no
    ''' transaction here, so an error stops the loop with earlier writes already done.
    ''' </summary>
    Private Sub Actualizar()
        Dim strSql As String
        Dim dttTmp As DataTable
        Dim drArticulo As DataRow
        Dim drS() As DataRow
        Try
            ' Rows where Modificada is DBNull or False are skipped, so callers must set the flag
            ' on dttArticulos rows, not only on dttO or dttD.
            drS = dttArticulos.Select("Modificada=1")
            For Each drArticulo In drS
                strSql = "UPDATE Articulos SET Descripcion=N'" & Replace(drArticulo("Descripcion"), "'", "''") & "', " & _
                " Familia='" & TextoSql(drArticulo("Familia")) & "'" & _
                " WHERE CodigoDeArticulo=N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "'"
                VGSQL.ExecuteSQL(strSql, False, True)

                If drArticulo("Precio") IsNot DBNull.Value Then
                    ' The price text is built in the current culture and its decimal separator
                    ' swapped for a dot, e.g. with a comma separator 12,5 is written as 12.5; only
                    ' the first tariff row of the sale is updated.
                    strSql = "UPDATE Tarifas SET Precio=" & Replace(drArticulo("Precio"), Aplicacion.sSeparadorDecimales, ".") & _
                    " WHERE CodigoDeArticulo=N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "'" & _
                    " AND Tarifa='" & TextoSql(Venta.TipoDeTarifa.Rows(0).Item("Tarifa")) & "'"


                    VGSQL.ExecuteSQL(strSql, False, True)
                End If


                strSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "'" & _
                         " AND EsFamilia=0 AND SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
                dttTmp = VGSQL.ExecuteSQL2DT(strSql, False, True)
                ' Updates the section's configuration row when it exists and inserts one
                ' otherwise, keeping a single row per article, section and EsFamilia=0.
                If Not dttTmp Is Nothing AndAlso dttTmp.Rows.Count > 0 Then
                    strSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra=" & drArticulo("PosicionBarra") & ","
                    If drArticulo("Descripcion") Is DBNull.Value Then
                        strSql = strSql & "Descripcion=null"
                    Else
                        strSql = strSql & "Descripcion=N'" & Replace(drArticulo("Descripcion"), "'", "''") & "'"
                    End If
                    strSql = strSql & " WHERE CodigoDeArticulo=N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "'" & _
                             " AND EsFamilia=0 AND SeccionId=N'" & TextoSql(Aplicacion.Seccion) & "'"
                Else
                    strSql = " INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,SeccionId) VALUES ("
                    strSql = strSql & "N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "',0,"
                    If drArticulo("Descripcion") Is DBNull.Value Then
                        strSql = strSql & "null,"
                    Else
                        strSql = strSql & "N'" & Replace(drArticulo("Descripcion"), "'", "''") & "',"
                    End If
                    strSql = strSql & drArticulo("PosicionBarra") & ",N'" & TextoSql(Aplicacion.Seccion) & "')"
                End If
                VGSQL.ExecuteSQL(strSql, False, True)


                Dim strFiltrO As String
                Dim dttActiva As DataTable
                ' The same filter is used both to check for an existing link and to delete it, so
                ' a delete only removes the link between this article and the selected menu.
                strFiltrO = "Codi='" & TextoSql(ObtenerCodigoArticuloMenuSeleccionado()) & "' AND Complementario=N'" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "'"
                dttActiva = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE " & strFiltrO, False, True)


                ' Family decides the link: an article now in the menu family is linked to the
                ' selected menu if not linked yet, and any other family has its link removed.
                If drArticulo("Familia") = Parametros.Menu.Configuracion.strFamiliaMenu Then
                    If dttActiva Is Nothing OrElse dttActiva.Rows.Count = 0 Then
                        strSql = " INSERT INTO ArticulosComplementarios (Codi,Complementario,FechaUltimaModificacion) VALUES ("
                        ' Style 103 makes SQL Server read the date text as dd/mm/yyyy.
                        strSql = strSql & "'" & Replace(ObtenerCodigoArticuloMenuSeleccionado(), "'", "''") & "','" & Replace(drArticulo("CodigoDeArticulo"), "'", "''") & "',CONVERT(Datetime,'" & Helpers.DAL.Rutinas.FechaEstilo103(Now) & "',103))"
                        VGSQL.ExecuteSQL(strSql, False, True)
                    End If
                Else
                    If dttActiva IsNot Nothing AndAlso dttActiva.Rows.Count > 0 Then
                        VGSQL.ExecuteSQL("DELETE FROM ArticulosComplementarios WHERE " & strFiltrO, False, True)
                    End If
                End If


            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a key to an action and returns True when it handled it; the buttons call it with the
    ''' configured keys so keyboard and buttons share one path.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keySalir, Keys.Escape
                ' Escape always closes the form with Cancel, as does the configured exit key.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Parametros.Navegacion.keyImprimir
                Imprimir()
            Case Parametros.Navegacion.keyAnterior
                ' Action 0 edits the description and action 1 the price of the selected right-grid
                ' row.
                EditaCelda(0)
            Case Parametros.Navegacion.keySiguiente
                EditaCelda(1)
            Case Else
                ProcesaTecla = False
        End Select
    End Function

    ''' <summary>
    ''' Edits the description or price of the first selected row in the right grid, copies the new
    ''' value into dttD, dttMenus and dttArticulos, and persists it through Actualizar.
    ''' </summary>
    Private Sub EditaCelda(ByVal iDescOPrecio As Integer)
        Dim iRowHandle As Long
        Dim dblPrecioP As Double
        Dim bolOkDesP As Boolean = True
        Dim dblPrecioA As Double
        Dim dblPrecioN As Double
        Dim bolOkPrecN As Boolean
        Dim strPregunta As String = ""
        Dim strCodigo As String
        Dim bolOk As Boolean = True
        Dim i As Integer
        Dim strDescripcionActual As String
        Dim frmD As frmTecladoEmergente

        If Me.GVD.FocusedColumn Is Nothing Then Exit Sub

        ' Only the first selected row is edited; later selections are ignored.
        For i = 0 To Me.GVD.DataRowCount - 1

            If GVD.IsRowSelected(GVD.GetRowHandle(i)) Then
                iRowHandle = GVD.GetRowHandle(i)
                Exit For
            End If

        Next

        If Not iRowHandle = -2147483648L And Not iRowHandle = -999997L Then
            Select Case iDescOPrecio
                Case 0
                    If Me.GVD.GetRowCellValue(iRowHandle, "Descripcion") Is DBNull.Value Then
                        strDescripcionActual = ""
                    Else
                        strDescripcionActual = CStr(Me.GVD.GetRowCellValue(iRowHandle, "Descripcion"))
                    End If
                    frmD = New frmTecladoEmergente(strDescripcionActual)
                    With frmD
                        .PadreTop = Me.Top
                        .PadreHeight = Me.Height
                        .PadreWight = Me.Width
                        .HeightStatus = 0
                        .LeftVenta = Me.Left
                        .Text = Aplicacion.CadenaTraducida("frmVentas", "msg_IntroducirDescripcion", False)
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            ' Nothing is written when the keyboard is confirmed with the text
                            ' unchanged.
                            If Not .Buffer = strDescripcionActual Then
                                Dim drArticulo As DataRow
                                Dim strCodigoAc(0) As Object
                                strCodigoAc(0) = Me.GVD.GetRowCellValue(iRowHandle, "CodigoDeArticulo")

                                drArticulo = dttD.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Descripcion") = .Buffer
                                    ' AcceptChanges keeps the edit from showing as a pending
                                    ' change; the Modificada flag is what marks the row for
                                    ' Actualizar.
                                    drArticulo.AcceptChanges()
                                End If

                                drArticulo = dttMenus.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Descripcion") = .Buffer
                                    drArticulo.AcceptChanges()
                                End If


                                ' Only when the article is found in dttArticulos is the grid cell
                                ' updated and the change written, since Actualizar reads only that
                                ' table; any other rows still flagged there are written as well.
                                drArticulo = dttArticulos.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Descripcion") = .Buffer
                                    drArticulo.AcceptChanges()

                                    Me.GVD.SetRowCellValue(iRowHandle, "Descripcion", .Buffer)
                                    Actualizar()
                                End If


                            End If
                        End If
                        .Dispose()
                        frmD = Nothing
                    End With

                Case 1
                    If Me.GVD.GetRowCellValue(iRowHandle, "Precio") Is DBNull.Value Then
                        dblPrecioP = 0
                    Else
                        dblPrecioP = CDbl(Me.GVD.GetRowCellValue(iRowHandle, "Precio"))
                    End If

                    Dim frm1 As New TelviZa.Win.Forms.TouchScreenNumeric(dblPrecioP)
                    With frm1
                        .AllowNegatives = False
                        ' Negative prices are refused and the mask shows the company's price
                        ' decimals, e.g. 2 decimals gives the mask "c2".
                        .Mask.EditMask = "c" & Parametros.General.Empresa.intDecimalesPrecio
                        .Text = Aplicacion.CadenaTraducida("frmVentas", "msg_IntroducirPrecioVenta", False)
                        If .ShowDialog(Me) = DialogResult.OK Then
                            ' The entered price is compared as a number, so retyping the same
                            ' value writes nothing.
                            If Not CDbl(.Buffer) = dblPrecioP Then
                                Dim drArticulo As DataRow
                                Dim strCodigoAc(0) As Object
                                strCodigoAc(0) = Me.GVD.GetRowCellValue(iRowHandle, "CodigoDeArticulo")

                                drArticulo = dttD.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Precio") = CDbl(.Buffer)
                                    drArticulo.AcceptChanges()
                                End If

                                drArticulo = dttMenus.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Precio") = .Buffer
                                    drArticulo.AcceptChanges()
                                End If

                                drArticulo = dttArticulos.Rows.Find(strCodigoAc)
                                If drArticulo IsNot Nothing Then
                                    drArticulo("Modificada") = True
                                    drArticulo("Precio") = .Buffer
                                    drArticulo.AcceptChanges()

                                    Me.GVD.SetRowCellValue(iRowHandle, "Precio", .Buffer)
                                    Actualizar()
                                End If


                            End If
                        End If
                        .Dispose()
                        frm1 = Nothing
                    End With
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Builds a DataSet named Menu with a General row, company, shop and till tables, and a Lineas
    ''' table from the right grid, saves it as Menu.xml and prints it as a ticket or a report.
    ''' </summary>
    Private Sub Imprimir()
        Dim drDatos As DataRow
        Dim dssResultado As New DataSet("Menu")
        Dim dttResultado As New DataTable
        Dim dttLineas As DataTable
        Dim iNumLinea As Integer
        Dim strMoneda As String
        Dim strSql As String

        ' Without the document template there is nothing to print; the missing file is reported
        ' and the method returns before building any data.
        If Not System.IO.File.Exists(Parametros.Impresion.Menu.strFicheroDocumento) Then
            Aplicacion.ErrorHandler(Aplicacion.CadenaTraducida("Balanza", "msg_NoFichero", False) & " " & Parametros.Impresion.Menu.strFicheroDocumento, Aplicacion.SeveridadError.Informacion)
            Exit Sub
        End If
        Try

            With dttResultado
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))

                .Columns.Add("Menu", GetType(String))
                .Columns.Add("ImporteMenu", GetType(Double))
                .Columns.Add("Comentarios", GetType(String))


            End With

            drDatos = dttResultado.NewRow

            ' Date and time come from the first header row of the current sale, not from the
            ' clock.
            drDatos.Item("FechaHoraOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), "dd/MM/yyyy HH:mm:ss")
            drDatos.Item("FechaOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), "dd/MM/yyyy")
            drDatos.Item("HoraOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), " HH:mm:ss")


            drDatos.Item("Menu") = Me.cbDestino.Text
            drDatos.Item("Comentarios") = Me.txComen.Text

            ' The amount is read back from the label text, so it depends on the label holding a
            ' number in the current culture.
            drDatos.Item("ImporteMenu") = CDbl(Me.lblImporteVenta.Text)

            dttResultado.Rows.Add(drDatos)

            dttResultado.TableName = "General"

            dssResultado.Tables.Add(dttResultado)

            dssResultado.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa())
            dssResultado.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
            dssResultado.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))

            ' A copy is used so the text appended to descriptions below doesn't change the grid's
            ' own rows.
            dttLineas = Me.dttD.Copy
            dttLineas.TableName = "Lineas"
            strMoneda = CynoRex.TPV.Net.Helpers.DAL.Rutinas.ObtenerMonedaSegunDivisa("")
            With dttLineas
                .Columns.Add("DescripcionTecnica", GetType(String))
                For iNumLinea = 0 To .Rows.Count - 1
                    .Rows(iNumLinea).Item("DescripcionTecnica") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DescripcionTecnica IS NULL THEN '' ELSE DescripcionTecnica END FROM Articulos  WHERE CodigoDeArticulo=N'" & Replace(.Rows(iNumLinea).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                    If .Rows(iNumLinea).Item("Precio") IsNot DBNull.Value Then
                        If .Rows(iNumLinea).Item("Precio") <> 0 Then
                            ' A priced line shows its extra cost after the name, e.g. "Tarta"
                            ' priced 2 with currency text EUR becomes "Tarta (+2 EUR)"; empty or
                            ' zero prices are left as they are.
                            .Rows(iNumLinea).Item("Descripcion") &= " (+" & .Rows(iNumLinea).Item("Precio") & " " & strMoneda & ")"
                        End If
                    End If
                Next
            End With
            dssResultado.Tables.Add(dttLineas)

            ' Traducir su contenido.   
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dssResultado)

            ' The XML is saved with its schema after translation, so the file holds exactly what
            ' is sent to the printer.
            dssResultado.WriteXml(Aplicacion.strDirectorioDatos & "Menu.xml", XmlWriteMode.WriteSchema)
            Try
                If Parametros.Impresion.Menu.blnFormatoTicket Then
                    Dim DocuTicket As DocumentoTicket

                    Dim aTicket As ArrayList
                    DocuTicket = New DocumentoTicket(Parametros.Impresion.Menu.strFicheroDocumento)
                    DocuTicket.Generar(dssResultado)
                    aTicket = DocuTicket.ArrayTicket

                    ' Output happens only when the configured printer row is active; otherwise the
                    ' document is generated and nothing is shown or printed.
                    If Parametros.Impresion.Menu.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If Not Parametros.Impresion.Menu.blnVistaPreliminar Then
                            ' Direct printing uses the configured number of copies; the preview
                            ' path shows the ticket lines in a viewer with its recover buttons
                            ' hidden.
                            DocuTicket.Imprimir(Parametros.Impresion.Menu.intNumeroDeCopias, Parametros.Impresion.Menu.dttTPVPeriferico)
                        Else
                            With New VisorTicket
                                .EsTicket = False
                                .EsPresentacionPreliminar = True
                                .NumeroDeCopias = Parametros.Impresion.Menu.intNumeroDeCopias
                                .Ticket = aTicket
                                .pnbRecuperar.Visible = False
                                .pnbRecuperarNeg.Visible = False
                                .ShowDialog()
                                .Dispose()
                            End With

                        End If
                    End If

                Else
                    Dim DocuInf As DocumentoInforme
                    ' Report branch: the template is generated from the DataSet and printed or
                    ' previewed only if generation succeeds.
                    DocuInf = New DocumentoInforme(Parametros.Impresion.Menu.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Menu.dttTPVPeriferico)
                    DocuInf.ActivarFormulasInforme()
                    If DocuInf.Generar(dssResultado) Then
                        If Parametros.Impresion.Menu.dttTPVPeriferico.Rows(0).Item("Activo") Then
                            If Not Parametros.Impresion.Menu.blnVistaPreliminar Then
                                DocuInf.Imprimir(Parametros.Impresion.Menu.intNumeroDeCopias)
                            Else
                                With New VisorInforme
                                    .Documento = DocuInf
                                    If Parametros.Impresion.Menu.blnVistaPreliminar Then .ShowDialog()
                                    .Dispose()
                                End With
                            End If
                        End If
                    End If
                End If
                dssResultado.Tables.Clear()
            Catch ex As Exception
                Aplicacion.ErrorHandler("Error impresión: " & ex.Message, Aplicacion.SeveridadError.Informacion)
                MsgBox("Error impresión: " & ex.Message)
            End Try

        Catch ex As Exception
            MsgBox("Error obteniendo datos para la impresión : " & ex.Message)
        End Try

    End Sub
    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click

        Call ProcesaTecla(CObj(sender), Parametros.Navegacion.keySalir)
    End Sub
    ''' <summary>
    ''' Moves the selected left-grid articles into the selected menu. Each one gets the menu family
    ''' and positions after the current right-grid rows, and is flagged in dttArticulos, and
    ''' Actualizar then writes the family change and creates the link.
    ''' </summary>
    Private Sub btMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btMas.Click
        Dim drArticulo As DataRow
        Dim drArticuloO As DataRow
        Dim i As Integer
        Dim pos As Integer
        Dim strCodigo(0) As Object

        Try
            If GVO.SelectedRowsCount > 0 Then

                ' New positions start two past the right grid's row count, e.g. with 3 rows two
                ' added articles get 5 and 6; the count stops increasing once it reaches 9999.
                pos = Me.GVD.RowCount + 2

                ' Clearing every flag first makes Actualizar write only the articles moved by this
                ' click.
                For i = 0 To dttArticulos.Rows.Count - 1
                    dttArticulos.Rows(i)("Modificada") = False
                Next


                For i = 0 To Me.GVO.DataRowCount - 1
                    If GVO.IsRowSelected(GVO.GetRowHandle(i)) Then

                        drArticulo = dttD.NewRow
                        drArticulo.Item("CodigoDeArticulo") = Me.GVO.GetRowCellValue(GVO.GetRowHandle(i), "CodigoDeArticulo")
                        drArticulo.Item("Descripcion") = Me.GVO.GetRowCellValue(GVO.GetRowHandle(i), "Descripcion")
                        drArticulo.Item("Familia") = Parametros.Menu.Configuracion.strFamiliaMenu
                        ' A price is carried only when it is present and non-zero, leaving the
                        ' rest as DBNull.
                        If Not Me.GVO.GetRowCellValue(GVO.GetRowHandle(i), "Precio") Is DBNull.Value AndAlso Not Me.GVO.GetRowCellValue(GVO.GetRowHandle(i), "Precio") = 0 Then
                            drArticulo.Item("Precio") = Me.GVO.GetRowCellValue(GVO.GetRowHandle(i), "Precio")
                        End If
                        drArticulo.Item("Modificada") = True

                        drArticulo.Item("PosicionBarra") = pos
                        If pos <> 9999 Then pos = pos + 1


                        ' dttD has the article code as key, so adding an article already in the
                        ' menu throws and ends in the error message.
                        dttD.Rows.Add(drArticulo)
                        strCodigo(0) = drArticulo("CodigoDeArticulo")
                        ' The dttArticulos copy gets the new family and position because
                        ' Actualizar writes from that table only.
                        drArticuloO = dttArticulos.Rows.Find(strCodigo)
                        If Not drArticuloO Is Nothing Then
                            drArticuloO("Modificada") = True
                            drArticuloO("Familia") = drArticulo.Item("Familia")
                            drArticuloO("PosicionBarra") = drArticulo.Item("PosicionBarra")
                            drArticuloO.AcceptChanges()
                        End If

                    End If
                Next

                i = 0
                ' Each removal shifts the remaining rows, so the scan restarts from the top after
                ' every delete; the grid's row handle is used directly as the index into
                ' dttO.Rows.
                Do While i <= Me.GVO.DataRowCount - 1
                    If GVO.IsRowSelected(GVO.GetRowHandle(i)) Then
                        dttO.Rows.RemoveAt(GVO.GetRowHandle(i))
                        i = -1
                    End If
                    i = i + 1
                Loop

                Actualizar()

                Me.GVD.RefreshData()
                Me.GVO.RefreshData()
            End If

        Catch ex As Exception
            MsgBox("Error incorporando articulo " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of btMas: moves the selected right-grid articles back to the dish family after the
    ''' left grid's rows. Actualizar then writes the family and, since it is no longer the menu
    ''' family, removes the article's link to the selected menu.
    ''' </summary>
    Private Sub BtMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtMenos.Click
        Dim drArticulo As DataRow
        Dim drArticuloO As DataRow
        Dim i As Integer
        Dim pos As Integer
        Dim strCodigo(0) As Object
        Try
            If GVD.SelectedRowsCount > 0 Then

                For i = 0 To dttArticulos.Rows.Count - 1
                    dttArticulos.Rows(i)("Modificada") = False
                Next

                ' Same numbering as btMas, based on the left grid's count, e.g. 10 rows give
                ' positions starting at 12.
                pos = Me.GVO.RowCount + 2

                For i = 0 To Me.GVD.DataRowCount - 1
                    If GVD.IsRowSelected(GVD.GetRowHandle(i)) Then

                        drArticulo = dttO.NewRow
                        drArticulo.Item("CodigoDeArticulo") = Me.GVD.GetRowCellValue(GVD.GetRowHandle(i), "CodigoDeArticulo")
                        drArticulo.Item("Descripcion") = Me.GVD.GetRowCellValue(GVD.GetRowHandle(i), "Descripcion")
                        drArticulo.Item("Familia") = dttPlatos.Rows(0).Item("CodigoDeFamilia")
                        If Not Me.GVD.GetRowCellValue(GVD.GetRowHandle(i), "Precio") Is DBNull.Value AndAlso Not Me.GVD.GetRowCellValue(GVD.GetRowHandle(i), "Precio") = 0 Then
                            drArticulo.Item("Precio") = Me.GVD.GetRowCellValue(GVD.GetRowHandle(i), "Precio")
                        End If
                        drArticulo.Item("Modificada") = True

                        drArticulo.Item("PosicionBarra") = pos
                        If pos <> 9999 Then pos = pos + 1

                        dttO.Rows.Add(drArticulo)
                        strCodigo(0) = drArticulo("CodigoDeArticulo")
                        drArticuloO = dttArticulos.Rows.Find(strCodigo)
                        If Not drArticuloO Is Nothing Then
                            drArticuloO("Modificada") = True
                            drArticuloO("Familia") = drArticulo.Item("Familia")
                            drArticuloO("PosicionBarra") = drArticulo.Item("PosicionBarra")
                            drArticuloO.AcceptChanges()
                        End If

                    End If
                Next

                i = 0
                ' Restarts the scan after each removal for the same reason as in btMas, using the
                ' handle as an index into dttD.Rows.
                Do While i <= Me.GVD.DataRowCount - 1
                    If GVD.IsRowSelected(GVD.GetRowHandle(i)) Then
                        dttD.Rows.RemoveAt(GVD.GetRowHandle(i))
                        i = -1
                    End If
                    i = i + 1
                Loop

                Actualizar()

                Me.GVO.RefreshData()
                Me.GVD.RefreshData()
            End If

        Catch ex As Exception
            MsgBox("Error eliminando articulo " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the first selected right-grid row up one place by swapping its bar position with the
    ''' row above, directly in TpvArticulosConfiguracion. Both tables are then reloaded and the
    ''' selection follows the moved row.
    ''' </summary>
    Private Sub btSubir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSubir.Click
        Dim iRowHandle As Long
        Dim lNewPos As Long
        Dim i As Integer
        Dim dttTmp As DataTable
        Dim iPosicionO As Integer
        Dim iPosicionD As Integer
        Dim strSql As String
        Try
            If Me.GVD.SelectedRowsCount > 0 Then
                For i = 0 To Me.GVD.DataRowCount - 1
                    If GVD.IsRowSelected(GVD.GetRowHandle(i)) Then
                        If i > 0 Then
                            lNewPos = Me.GVD.GetRowHandle(i - 1)
                            iRowHandle = Me.GVD.GetRowHandle(i)
                            ' Grid index i is used as the index into dttD too, so this relies on
                            ' the grid showing rows in table order.
                            iPosicionO = dttD.Rows(i - 1).Item("PosicionBarra")
                            iPosicionD = dttD.Rows(i).Item("PosicionBarra")

                            strSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i - 1).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                     " AND EsFamilia=0 AND SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
                            dttTmp = VGSQL.ExecuteSQL2DT(strSql, False, True)
                            If Not dttTmp Is Nothing AndAlso dttTmp.Rows.Count > 0 Then
                                ' The row above takes the selected row's position and vice versa,
                                ' e.g. positions 3 and 5 become 5 and 3. When both are equal, for
                                ' example 9999 for unconfigured articles, the order stays decided
                                ' by description.
                                strSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra=" & iPosicionD
                                strSql = strSql & " WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i - 1).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                         " AND EsFamilia=0 AND SeccionId=N'" & TextoSql(Aplicacion.Seccion) & "'"
                            Else
                                strSql = " INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,SeccionId) VALUES ("
                                strSql = strSql & "'" & Replace(dttD.Rows(i - 1).Item("CodigoDeArticulo"), "'", "''") & "',0,"
                                If dttD.Rows(i - 1).Item("Descripcion") Is DBNull.Value Then
                                    strSql = strSql & "null,"
                                Else
                                    strSql = strSql & "N'" & Replace(dttD.Rows(i - 1).Item("Descripcion"), "'", "''") & "',"
                                End If
                                strSql = strSql & iPosicionD & ",N'" & TextoSql(Aplicacion.Seccion) & "')"
                            End If


                            VGSQL.ExecuteSQL(strSql, False, True)

                            strSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                                 " AND EsFamilia=0 AND SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
                            dttTmp = VGSQL.ExecuteSQL2DT(strSql, False, True)
                            If Not dttTmp Is Nothing AndAlso dttTmp.Rows.Count > 0 Then
                                strSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra=" & iPosicionO
                                strSql = strSql & "  WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                        " AND EsFamilia=0 AND SeccionId=N'" & TextoSql(Aplicacion.Seccion) & "'"
                            Else
                                strSql = " INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,SeccionId) VALUES ("
                                strSql = strSql & "'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "',0,"
                                If dttD.Rows(i).Item("Descripcion") Is DBNull.Value Then
                                    strSql = strSql & "null,"
                                Else
                                    strSql = strSql & "N'" & Replace(dttD.Rows(i).Item("Descripcion"), "'", "''") & "',"
                                End If
                                strSql = strSql & iPosicionO & ",N'" & TextoSql(Aplicacion.Seccion) & "')"
                            End If
                            VGSQL.ExecuteSQL(strSql, False, True)

                        Else

                            ' The first row can't move up; nothing is written and the selection
                            ' stays on row 0.
                            lNewPos = 0
                        End If
                        ' Only the first selected row is moved per click.
                        Exit For
                    End If
                Next

                ' Both reloads are needed: CargarArticulos picks up the new positions and
                ' CargarDestino rebuilds dttD in the new order.
                CargarArticulos()

                CargarDestino()

                GVD.SelectRow(lNewPos)

            End If
        Catch ex As Exception
            MsgBox("Error " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Mirror of btSubir: swaps the first selected row's bar position with the row below it, then
    ''' reloads and selects the row's new place.
    ''' </summary>
    Private Sub BtBajar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtBajar.Click

        Dim iRowHandle As Long
        Dim lNewPos As Long
        Dim i As Integer
        Dim dttTmp As DataTable
        Dim iPosicionO As Integer
        Dim iPosicionD As Integer
        Dim strSql As String

        Try
            If GVD.SelectedRowsCount > 0 Then

                For i = 0 To Me.GVD.DataRowCount - 1
                    If GVD.IsRowSelected(GVD.GetRowHandle(i)) Then

                        ' The last row can't move down; the selection is then put back on the last
                        ' row and nothing is written.
                        If i < dttD.Rows.Count - 1 Then
                            lNewPos = Me.GVD.GetRowHandle(i + 1)
                            iRowHandle = Me.GVD.GetRowHandle(i)
                            ' The row below takes the selected row's position and the selected row
                            ' takes the one below, e.g. positions 4 and 7 become 7 and 4.
                            iPosicionO = dttD.Rows(i + 1).Item("PosicionBarra")
                            iPosicionD = dttD.Rows(i).Item("PosicionBarra")


                            strSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i + 1).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                      " AND EsFamilia=0 AND SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
                            dttTmp = VGSQL.ExecuteSQL2DT(strSql, False, True)
                            If Not dttTmp Is Nothing AndAlso dttTmp.Rows.Count > 0 Then
                                strSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra=" & iPosicionD
                                strSql = strSql & " WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i + 1).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                         " AND EsFamilia=0 AND SeccionId=N'" & TextoSql(Aplicacion.Seccion) & "'"
                            Else
                                strSql = " INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,SeccionId) VALUES ("
                                strSql = strSql & "'" & Replace(dttD.Rows(i + 1).Item("CodigoDeArticulo"), "'", "''") & "',0,"
                                If dttD.Rows(i + 1).Item("Descripcion") Is DBNull.Value Then
                                    strSql = strSql & "null,"
                                Else
                                    strSql = strSql & "N'" & Replace(dttD.Rows(i + 1).Item("Descripcion"), "'", "''") & "',"
                                End If
                                strSql = strSql & iPosicionD & ",N'" & TextoSql(Aplicacion.Seccion) & "')"
                            End If
                            VGSQL.ExecuteSQL(strSql, False, True)

                            strSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                                 " AND EsFamilia=0 AND SeccionId='" & TextoSql(Aplicacion.Seccion) & "'"
                            dttTmp = VGSQL.ExecuteSQL2DT(strSql, False, True)
                            If Not dttTmp Is Nothing AndAlso dttTmp.Rows.Count > 0 Then
                                strSql = "UPDATE TpvArticulosConfiguracion SET PosicionBarra=" & iPosicionO
                                strSql = strSql & " WHERE CodigoDeArticulo=N'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'" & _
                                        " AND EsFamilia=0 AND SeccionId=N'" & TextoSql(Aplicacion.Seccion) & "'"
                            Else
                                strSql = " INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,SeccionId) VALUES ("
                                strSql = strSql & "'" & Replace(dttD.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "',0,"
                                If dttD.Rows(i).Item("Descripcion") Is DBNull.Value Then
                                    strSql = strSql & "null,"
                                Else
                                    strSql = strSql & "N'" & Replace(dttD.Rows(i).Item("Descripcion"), "'", "''") & "',"
                                End If
                                strSql = strSql & iPosicionO & ",N'" & TextoSql(Aplicacion.Seccion) & "')"
                            End If
                            VGSQL.ExecuteSQL(strSql, False, True)
                        Else
                            lNewPos = dttD.Rows.Count - 1
                        End If

                        Exit For
                    End If
                Next

                CargarArticulos()

                CargarDestino()
                ' lNewPos holds the handle of the row below, which is where the moved row lands
                ' after the reload.
                GVD.SelectRow(lNewPos)

            End If

        Catch ex As Exception
            MsgBox("Error " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The toolbar buttons route through ProcesaTecla with the configured keys, so each button does
    ''' the same as its shortcut.
    ''' </summary>
    Private Sub BtImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        Call ProcesaTecla(CObj(sender), Parametros.Navegacion.keyImprimir)

    End Sub

    Private Sub BtDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDesc.Click
        Call ProcesaTecla(CObj(sender), Parametros.Navegacion.keyAnterior)


    End Sub

    Private Sub BtPrecio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrecio.Click
        Call ProcesaTecla(CObj(sender), Parametros.Navegacion.keySiguiente)

    End Sub
    ''' <summary>
    ''' On touch screens only, opens the pop-up keyboard positioned over the sales form, titled with
    ''' the short label kept in the memo's Tag, and copies the text back only when confirmed with
    ''' OK.
    ''' </summary>
    Private Sub txComen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txComen.Click
        Dim frmT As frmTecladoEmergente
        Dim wim As TelviZa.Win.Controls.WiCMemoEdit
        wim = CType(sender, TelviZa.Win.Controls.WiCMemoEdit)

        If Parametros.General.Configuracion.blnPantallaTactil Then
            frmT = New frmTecladoEmergente(wim.Text)
            With frmT
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = CStr(wim.Tag)
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    wim.Text = .Buffer
                End If
                .Dispose()
                frmT = Nothing
            End With
        End If
    End Sub
End Class
