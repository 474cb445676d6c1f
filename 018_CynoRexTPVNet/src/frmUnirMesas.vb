' Lets the user build a list of held table sales and then join, separate or transfer those tables
' in the database. InitData fills the origin grid GC from dsO, which relates the TpvVentas headers
' to their TpvVentasLin lines. InitDataDestino fills the destination grid GCD the same way from
' dsD. btMas moves the focused origin header and its lines into the destination tables, and
' BtMenos moves them back, so the two grids share those four DataTables. The action buttons and
' keys all go through ProcesaTecla, which reads the destination list, sends its UPDATE statements
' through VGSQL and closes the form by setting DialogResult.
Imports DevExpress.XtraEditors

Public Class frmUnirMesas
    'Key1 = SeccionId  Key2 = NumerodeTienda  Key3 = Mesa
    Public Shared RecargaVenta As Boolean = False
    ''' <summary>
    ''' Origin tables, with "O" for the left grid and "D" for the right one. InitData fills them,
    ''' and btMas and BtMenos move rows between them and the destination pair.
    ''' </summary>
    Dim dttCabeceraO As DataTable
    Dim dttDetallesO As DataTable
    ''' <summary>
    ''' Destination tables. ProcesaTecla treats every row of dttCabeceraD other than the focused one
    ''' as a table to absorb or transfer.
    ''' </summary>
    Dim dttCabeceraD As DataTable
    Dim dttDetallesD As DataTable
    ''' <summary>
    ''' Each DataSet holds one header/line pair linked by the "Detalles" relation. The grids bind to
    ''' views created over these sets.
    ''' </summary>
    Dim dsO As New DataSet
    Dim dsD As New DataSet
    ''' <summary>
    ''' Backing field for Sala. InitDataDestino reads it during Load, so the caller must set Sala
    ''' before the form is shown.
    ''' </summary>
    Dim strSala As String
    ''' <summary>
    ''' Section of the row that made the destination list one row long. btMas compares every later
    ''' row against it to decide whether BtUnir stays enabled.
    ''' </summary>
    Dim sSala1 As String
    ''' <summary>
    ''' Registry section under which GCabecera's layout is saved on close and restored on load.
    ''' </summary>
    Dim strSeccionLayout As String = "frmUnirMesas.Grid"
    Public Property Sala() As String
        Get
            Sala = strSala
        End Get
        Set(ByVal Value As String)
            strSala = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives text ready to sit inside a quoted SQL or DataTable filter literal: Nothing and DBNull
    ''' become "", and each single quote is doubled, so a'b becomes a''b.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As Object) As String
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return ""
        Return Replace(CStr(valor), "'", "''")
    End Function

    ''' <summary>
    ''' Normalises a table number before it is put into SQL unquoted. NumberStyles.Integer allows
    ''' surrounding spaces and a leading sign, so " 12" gives "12" and "-3" gives "-3". "12a" raises
    ''' FormatException, and a value beyond Long raises OverflowException.
    ''' </summary>
    Private Shared Function NumeroSQL(ByVal valor As String) As String
        Return Long.Parse(valor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Only the origin grid's layout is saved; the destination grid keeps its designer layout.
    ''' </summary>
    Private Sub frmUnirMesas_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Aplicacion.GuardaGridLayout(strSeccionLayout, GCabecera)
    End Sub

    ''' <summary>
    ''' The order matters. Texts and positions are set first, then both grids are bound, then
    ''' FormateaGrid captions the bound columns. The saved layout is restored before the columns are
    ''' hidden, so a stored layout cannot make Situacion, Mesa or Capacidad visible again.
    ''' </summary>
    Private Sub frmUnirMesas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
        PosicionaControles()
        InitData()
        InitDataDestino()
        FormateaGrid()
        GC.ForceInitialize()
        GCD.ForceInitialize()
        Aplicacion.RecuperaGridLayout(strSeccionLayout, GCabecera)
        GCabecera.Columns("Situacion").Visible = False
        GCabecera.Columns("Mesa").Visible = False
        GCabeceraD.Columns("Mesa").Visible = False
        GCabecera.Columns("Capacidad").Visible = False
        GCabeceraD.Columns("Capacidad").Visible = False
    End Sub

    ''' <summary>
    ''' Plus and minus expand or collapse the focused master row in each grid that has exactly one
    ''' selected row, skipping the auto-filter and invalid handles. Right moves the focused origin
    ''' table into the list and Left moves it back. Up is caught and does nothing. Any other key
    ''' goes to ProcesaTecla, whose result becomes e.Handled.
    ''' </summary>
    Private Sub frmUnirMesas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyData
            Case Keys.Up
            Case Keys.Add, Keys.Oemplus
                If GCabecera.SelectedRowsCount = 1 Then
                    If Not GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle And Not GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
                        GCabecera.ExpandMasterRow(GCabecera.FocusedRowHandle)
                    End If
                End If
                If GCabeceraD.SelectedRowsCount = 1 Then
                    If Not GCabeceraD.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle And Not GCabeceraD.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
                        GCabeceraD.ExpandMasterRow(GCabeceraD.FocusedRowHandle)
                    End If
                End If
            Case Keys.Subtract, Keys.OemMinus
                If GCabecera.SelectedRowsCount = 1 Then
                    If Not GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle And Not GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
                        GCabecera.CollapseMasterRow(GCabecera.FocusedRowHandle)
                    End If
                End If
                If GCabeceraD.SelectedRowsCount = 1 Then
                    If Not GCabeceraD.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle And Not GCabeceraD.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
                        GCabeceraD.CollapseMasterRow(GCabeceraD.FocusedRowHandle)
                    End If
                End If
            Case Keys.Left
                BtMenos_Click(sender, e)
            Case Keys.Right
                btMas_Click(sender, e)
            Case Else
                e.Handled = ProcesaTecla(sender, e.KeyData)
        End Select
    End Sub

    ''' <summary>
    ''' Makes the form fill the screen bounds. The action buttons form a column 115 px from the
    ''' right edge, and the two grids share the remaining width around the arrow buttons.
    ''' </summary>
    Private Sub PosicionaControles()
        Me.Width = System.Windows.Forms.Screen.GetBounds(Me).Width
        Me.Height = System.Windows.Forms.Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0
        Me.BtSalir.Left = Me.Width - 115
        Me.BtUnir.Left = Me.BtSalir.Left
        Me.BtTraspasar.Left = Me.BtSalir.Left
        Me.BtSeparar.Left = Me.BtSalir.Left
        Me.BtSalir.Top = Me.Height - 120
        ' "/" yields a Double that is rounded on assignment. With Width 1280, BtSalir.Width 100
        ' and btMas.Width 60, each grid is (1280-100-60-100)/2 = 510 wide, btMas.Left is 540 and
        ' GCD.Left is 540+60+30 = 630.
        GC.Width = (Me.Width - Me.BtSalir.Width - Me.btMas.Width - 100) / 2
        GCD.Width = GC.Width
        Me.btMas.Left = GC.Width + 30
        Me.BtMenos.Left = Me.btMas.Left
        Me.GCD.Left = Me.btMas.Left + Me.btMas.Width + 30
        Me.GC.Height = Me.Height - 60
        Me.GCD.Height = Me.GC.Height
        ' Centres the pair of arrow buttons vertically. With GC.Height 964, (964+7-150)/2 = 410.5,
        ' which banker's rounding turns into 410, and BtMenos then sits at 510.
        Me.btMas.Top = (Me.GC.Height + 7 - 150) / 2
        Me.BtMenos.Top = Me.btMas.Top + 100
        ' The origin navigation buttons sit just right of GC, and the destination ones just left
        ' of GCD. Both pairs are aligned to the bottom of the grids.
        Me.btSiguiente.Left = Me.GC.Left + Me.GC.Width + 10
        Me.btAnterior.Left = Me.btSiguiente.Left
        Me.BtSiguienteD.Left = Me.GCD.Left - Me.BtSiguienteD.Width - 10
        Me.BtAnteriorD.Left = Me.BtSiguienteD.Left
        Me.btSiguiente.Top = Me.GC.Top + Me.GC.Height - Me.btSiguiente.Height
        Me.btAnterior.Top = Me.btSiguiente.Top - Me.btAnterior.Height - 10
        Me.BtSiguienteD.Top = Me.btSiguiente.Top
        Me.BtAnteriorD.Top = Me.btAnterior.Top
    End Sub

    ''' <summary>
    ''' Sets translated captions and numeric formats for the header and line views of both grids.
    ''' The number formats are "n" plus the company's decimal count, so DecimalesImporte 2 gives
    ''' "n2". The empty Catch means a missing column or company row silently stops the remaining
    ''' settings.
    ''' </summary>
    Private Sub FormateaGrid()
        Try
            Me.GCabecera.Columns("SeccionId").Caption = Parametros.SeleccionMesa.Formulario.sLiteralSala
            Me.GCabecera.Columns("Mesa").Caption = Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Mesa", True)
            Me.GCabecera.Columns("Observaciones").Caption = Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Mesa", True)
            ' Keeps the first three characters of the translation plus a dot, so a translation
            ' "Guests" gives "Gue.".
            Me.GCabecera.Columns("Capacidad").Caption = Mid(Aplicacion.CadenaTraducida("Generico", "Comensales", False), 1, 3) & "."
            Me.GCabecera.Columns("SituacionDesc").Caption = Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Situacion", False)

            Me.GCabeceraD.Columns("SeccionId").Caption = Parametros.SeleccionMesa.Formulario.sLiteralSala
            Me.GCabeceraD.Columns("Mesa").Caption = Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Mesa", True)
            Me.GCabeceraD.Columns("Observaciones").Caption = Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Mesa", True)
            Me.GCabeceraD.Columns("Capacidad").Caption = Mid(Aplicacion.CadenaTraducida("Generico", "Comensales", False), 1, 3) & "."

            Me.GDetalles.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("Generico", "Descripcion", False)
            Me.GDetalles.Columns("CantidadFacturada").Caption = Aplicacion.CadenaTraducida("Generico", "Cantidad", False)
            Me.GDetalles.Columns("PrecioVenta").Caption = Aplicacion.CadenaTraducida("frmVentas_Grid_Col", "PrecioVenta", False)
            Me.GDetalles.Columns("Importe").Caption = Aplicacion.CadenaTraducida("Generico", "Importe", False)

            Me.GDetallesD.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("Generico", "Descripcion", False)
            Me.GDetallesD.Columns("CantidadFacturada").Caption = Aplicacion.CadenaTraducida("Generico", "Cantidad", False)
            Me.GDetallesD.Columns("PrecioVenta").Caption = Aplicacion.CadenaTraducida("frmVentas_Grid_Col", "PrecioVenta", False)
            Me.GDetallesD.Columns("Importe").Caption = Aplicacion.CadenaTraducida("Generico", "Importe", False)

            Me.GDetallesD.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GDetallesD.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

            Me.GDetallesD.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GDetallesD.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")

            Me.GDetalles.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GDetalles.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

            Me.GDetalles.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GDetalles.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the window and button texts. The action buttons get images only when the bar is
    ''' configured to show them. The four navigation buttons and both arrow buttons always get
    ''' images and have empty text.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .Text = Aplicacion.CadenaTraducida("Generico", "CambioEnMesas", False)
            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtUnir.Text = Aplicacion.CadenaTraducida("Generico", "Unir", "F4", False, True, False)
            .BtSeparar.Text = Aplicacion.CadenaTraducida("Generico", "Separar", "F5", False, True, False)
            .BtTraspasar.Text = Aplicacion.CadenaTraducida("Generico", "Traspasar", "F6", False, True, False)
            btAnterior.Text = ""
            btSiguiente.Text = ""
            BtAnteriorD.Text = ""
            BtSiguienteD.Text = ""
            .BtMenos.Text = ""
            .btMas.Text = ""

            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtUnir.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Unir.png")
                .BtSeparar.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Separar.png")
                .BtTraspasar.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Traspasar.png")
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            End If
            .BtMenos.ImageButton = Aplicacion.resImagenes.GetResource("General.Previo.png")
            .btMas.ImageButton = Aplicacion.resImagenes.GetResource("General.Next.png")
            btAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
            btSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
            BtAnteriorD.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
            BtSiguienteD.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
        End With
    End Sub
    ''' <summary>
    ''' Loads the open tables shown on the left. Rows with Situacion 3 are excluded, which the grid
    ''' labels as attached. Rows with a document number are excluded too, and only rows present in
    ''' Mesas and visible are kept. Sections configured as hidden are left out. The header table
    ''' gets a three-column key so btMas can find rows in it, and it is related to its lines before
    ''' binding.
    ''' </summary>
    Private Sub InitData()
        Dim parentCol(2) As DataColumn
        Dim childCol(2) As DataColumn
        Dim KeyCol(3) As DataColumn
        Try
            Dim strSQL As String
            strSQL = "SELECT TpvVentasEnReposo.* FROM TpvVentasEnReposo INNER JOIN Mesas ON TpvVentasEnReposo.SeccionId=Mesas.Salon AND"
            strSQL += " TpvVentasEnReposo.NumeroDetienda=Mesas.NumeroDetienda AND TpvVentasEnReposo.Mesa = Mesas.Mesa"
            strSQL += " WHERE TpvVentasEnReposo.Situacion <> 3 AND NumeroDeDocumento = 0 And Visible = 1"
            'añadimos las secciones configuradas para NO mostrar en formSeleccion de la mesa
            If Not Parametros.SeleccionMesa.Formulario.sSeccionesOcultar Is Nothing Then
                Dim cadSecciones As String
                Dim i As Integer
                cadSecciones = ""
                For i = 0 To Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length - 1
                    ' Builds a comma-separated quoted list; the array {" A ", "B"} gives 'A','B'.
                    cadSecciones = cadSecciones & IIf(cadSecciones.Length > 0, ",'" & TextoSQL(Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i))) & "'", "'" & TextoSQL(Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i))) & "'")
                Next
                ' An empty sSeccionesOcultar array yields "NOT IN ( )", which the database
                ' rejects. The Catch then shows the error and leaves the grid without data.
                strSQL = strSQL & " AND SeccionId NOT IN ( " & cadSecciones & ")"
            End If
            If Aplicacion.blnSQLCompac Then
                ' Maps the current section to the text '-1' so it sorts by that value instead of
                ' its own id, ahead of every section id that sorts after '-1'; rows are then
                ' ordered by their name. Both branches build the same clause.
                strSQL = strSQL & " ORDER BY CASE WHEN SeccionId=N'" & TextoSQL(Aplicacion.Seccion) & "' THEN '-1' ELSE SeccionId END,CAST(TpvVentasEnReposo.Observaciones as nvarchar(50))"
            Else
                strSQL = strSQL & " ORDER BY CASE WHEN SeccionId=N'" & TextoSQL(Aplicacion.Seccion) & "' THEN '-1' ELSE SeccionId END,CAST(TpvVentasEnReposo.Observaciones as nvarchar(50))"
            End If
            dttCabeceraO = VGSQL.ExecuteSQL2DT(strSQL, False, True)

            KeyCol(0) = dttCabeceraO.Columns("SeccionId")
            KeyCol(1) = dttCabeceraO.Columns("NumeroDeTienda")
            KeyCol(2) = dttCabeceraO.Columns("Mesa")
            ' btMas passes values to Rows.Find in this key order. If two rows share all three
            ' values, this assignment throws and the Catch shows the error and leaves the origin
            ' grid without data.
            dttCabeceraO.PrimaryKey = KeyCol

            ' Selects the lines with their header's key columns aliased to the same names as in
            ' the header table, because the relation pairs columns by name. It uses the same
            ' filters as the header query, so every loaded line has its parent in dttCabeceraO.
            strSQL = "SELECT TpvVentasEnReposo.SeccionId as SeccionId,TpvVentasEnReposo.Mesa as Mesa,Descripcion,CantidadFacturada,"
            strSQL += " PrecioVenta,Importe,TpvVentasEnReposo.NumeroDeTienda as NumeroDeTienda " _
                & " FROM TpvVentasEnReposoLin INNER JOIN TpvVentasEnReposo ON " _
                & " TpvVentasEnReposo.SeccionId=TpvVentasEnReposoLin.SeccionId AND " _
                & " TpvVentasEnReposo.NumeroDeTienda=TpvVentasEnReposoLin.NumeroDeTienda AND " _
                & " TpvVentasEnReposo.Mesa=TpvVentasEnReposoLin.Mesa" _
                & " INNER JOIN Mesas ON TpvVentasEnReposo.SeccionId=Mesas.Salon AND" _
                & " TpvVentasEnReposo.NumeroDetienda=Mesas.NumeroDetienda AND" _
                & " TpvVentasEnReposo.Mesa = Mesas.Mesa" _
                & " WHERE TpvVentasEnReposo.Situacion <> 3 And NumeroDeDocumento = 0 And Visible = 1"
            If Not Parametros.SeleccionMesa.Formulario.sSeccionesOcultar Is Nothing Then
                Dim cadSecciones As String
                Dim i As Integer
                cadSecciones = ""
                For i = 0 To Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length - 1
                    cadSecciones = cadSecciones & IIf(cadSecciones.Length > 0, ",'" & TextoSQL(Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i))) & "'", "'" & TextoSQL(Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i))) & "'")
                Next
                strSQL = strSQL & " AND TpvVentasEnReposo.SeccionId NOT IN ( " & cadSecciones & ")"
            End If
            dttDetallesO = VGSQL.ExecuteSQL2DT(strSQL, False, True)

            ' The later lookups and the relation use these names; the destination set uses the
            ' same names.
            dttCabeceraO.TableName = "TpvVentas"
            dttDetallesO.TableName = "TpvVentasLin"
            'configuracion de dataset y relacion
            dsO.Tables.Add(dttCabeceraO)
            dsO.Tables.Add(dttDetallesO)

            ' The parent and child arrays are paired by position, so both must list the same
            ' columns in the same order.
            parentCol(0) = dsO.Tables("TpvVentas").Columns("NumeroDeTienda")
            parentCol(1) = dsO.Tables("TpvVentas").Columns("Mesa")
            parentCol(2) = dsO.Tables("TpvVentas").Columns("SeccionId")

            childCol(0) = dsO.Tables("TpvVentasLin").Columns("NumeroDeTienda")
            childCol(1) = dsO.Tables("TpvVentasLin").Columns("Mesa")
            childCol(2) = dsO.Tables("TpvVentasLin").Columns("SeccionId")

            ' Relations.Add also creates a foreign-key constraint by default, so a line without a
            ' matching header makes it throw and the Catch reports it. The grid expands a header
            ' into its lines through this relation.
            dsO.Relations.Add("Detalles", parentCol, childCol)
            Dim viewManager As New DataViewManager(dsO)

            Dim view As DataView = viewManager.CreateDataView(dsO.Tables("TpvVentas"))
            Me.GC.DataSource = view

        Catch ex As Exception
            MsgBox("Cargar mesas: " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the right-hand list from rows of section Sala whose NumeroDeTienda is -1; btMas
    ''' appends to these tables afterwards. The destination header table gets no primary key.
    ''' Failures are swallowed without a message, leaving GCD unbound.
    ''' </summary>
    Private Sub InitDataDestino()
        Dim parentCol(2) As DataColumn
        Dim childCol(2) As DataColumn
        Try
            Dim strSQL As String
            strSQL = "SELECT * FROM TpvVentasEnReposo WHERE SeccionId=N'" & TextoSQL(Sala) & "' AND TpvVentasEnReposo.Situacion<>3 AND NumeroDeTienda=-1 ORDER BY Mesa"
            dttCabeceraD = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            strSQL = "SELECT TpvVentasEnReposo.SeccionId as SeccionId,TpvVentasEnReposo.Mesa as Mesa,Descripcion,CantidadFacturada,"
            strSQL += "PrecioVenta,Importe,TpvVentasEnReposo.NumeroDeTienda as NumeroDeTienda FROM TpvVentasEnReposoLin INNER JOIN TpvVentasEnReposo ON "
            strSQL += "TpvVentasEnReposo.SeccionId=TpvVentasEnReposoLin.SeccionId AND TpvVentasEnReposo.NumeroDeTienda=TpvVentasEnReposoLin.NumeroDeTienda AND "
            ' The lines are filtered by NumeroDeTienda and Situacion but not by Sala. If a loaded
            ' line has no header in dttCabeceraD, the relation below throws and the empty Catch
            ' leaves the grid unbound.
            strSQL += "TpvVentasEnReposo.Mesa=TpvVentasEnReposoLin.Mesa  AND TpvVentasEnReposo.NumeroDeTienda=-1 "
            strSQL += " AND TpvVentasEnReposo.Situacion<>3"
            dttDetallesD = VGSQL.ExecuteSQL2DT(strSQL, False, True)

            dttCabeceraD.TableName = "TpvVentas"
            dttDetallesD.TableName = "TpvVentasLin"
            'configuracion de dataset y relacion
            dsD.Tables.Add(dttCabeceraD)
            dsD.Tables.Add(dttDetallesD)
            parentCol(0) = dsD.Tables("TpvVentas").Columns("NumeroDeTienda")
            parentCol(1) = dsD.Tables("TpvVentas").Columns("Mesa")
            parentCol(2) = dsD.Tables("TpvVentas").Columns("SeccionId")

            childCol(0) = dsD.Tables("TpvVentasLin").Columns("NumeroDeTienda")
            childCol(1) = dsD.Tables("TpvVentasLin").Columns("Mesa")
            childCol(2) = dsD.Tables("TpvVentasLin").Columns("SeccionId")

            dsD.Relations.Add("Detalles", parentCol, childCol)


            Dim viewManager As New DataViewManager(dsD)
            Dim view As DataView = viewManager.CreateDataView(dsD.Tables("TpvVentas"))
            Me.GCD.DataSource = view

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the action tied to a key and returns True when the key matched one, so the caller can
    ''' mark it handled. Join, separate and transfer all act on the focused destination row as the
    ''' target. Each success sets DialogResult OK, which closes the modal form. Each database
    ''' statement is a separate VGSQL call, and the Catch blocks do not undo statements already
    ''' sent.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        Dim blnOk As Boolean = True
        Select Case Key
            ' Escape always cancels, in addition to the configured exit key.
            Case Parametros.Navegacion.keySalir, Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            ' Join. Every other listed table gives its lines and capacity to the target and is
            ' marked Situacion 3. The target's Observaciones gains "#name" for each absorbed
            ' table.
            Case Parametros.Navegacion.keyAceptar
                Dim dttDes As DataTable
                Dim dttOri As DataTable
                Dim dttDet As DataTable
                Dim strNomMesa As String
                Dim strNomMesas As String
                Dim i As Integer
                Dim j As Integer
                Dim strFiltro As String
                Dim strSQL As String
                Dim intCapacidad As Integer

                Try
                    ' The target's name defaults to its Mesa and is replaced below by a non-empty
                    ' Observaciones.
                    strNomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa")
                    strNomMesas = ""
                    intCapacidad = 0
                    ' Collects the names of all unselected rows for the prompt. With rows T1, T2,
                    ' T3 and only T2 selected, the list is "T1, T3".
                    For i = 0 To GCabeceraD.RowCount - 1
                        If Not GCabeceraD.IsRowSelected(GCabeceraD.GetRowHandle(i)) Then
                            If strNomMesas.Length > 0 Then
                                strNomMesas = strNomMesas & ", "
                            End If
                            ' AndAlso keeps the string comparison from running on DBNull.
                            If Not GCabeceraD.GetRowCellValue(GCabeceraD.GetRowHandle(i), "Observaciones") Is DBNull.Value AndAlso GCabeceraD.GetRowCellValue(GCabeceraD.GetRowHandle(i), "Observaciones") <> "" Then
                                strNomMesas = strNomMesas & GCabeceraD.GetRowCellValue(GCabeceraD.GetRowHandle(i), "Observaciones")
                            Else
                                strNomMesas = strNomMesas & GCabeceraD.GetRowCellValue(GCabeceraD.GetRowHandle(i), "Mesa")
                            End If
                        End If
                    Next
                    If Not GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") Is DBNull.Value Then
                        If GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") <> "" Then
                            strNomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones")
                        End If
                    End If

                    ' {0} is the list of tables to absorb and {1} is the target. Answering No
                    ' returns True without changing anything.
                    If XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida(Me.Name, "msg_UnirMesas", False), strNomMesas, strNomMesa), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Return blnOk
                    ' Re-reads the target from the database. If no row comes back, Rows(0) throws
                    ' and the join stops in the Catch before any update.
                    dttOri = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa") & " AND SeccionID='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                    ' Capacity starts at the target's own value and grows with each absorbed
                    ' table; 4 plus two tables of 2 gives 8.
                    intCapacidad = dttOri.Rows(0)("Capacidad")
                    ' Iterates the table rather than the grid, so the order of absorption follows
                    ' the order in which rows were added. The target is skipped by matching all
                    ' three key values.
                    For i = 0 To dttCabeceraD.Rows.Count - 1
                        If dttCabeceraD.Rows(i)("NumeroDeTienda") = dttOri.Rows(0)("NumeroDeTienda") Then
                            If dttCabeceraD.Rows(i)("Mesa") = dttOri.Rows(0)("Mesa") Then
                                If dttCabeceraD.Rows(i)("SeccionId") = dttOri.Rows(0)("SeccionId") Then
                                    Continue For
                                End If
                            End If
                        End If
                        ' Each absorbed table is read again from the database, so its stored
                        ' capacity and name are used rather than the grid copy.
                        dttDes = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & dttCabeceraD.Rows(i)("NumeroDeTienda") & " AND Mesa=" & dttCabeceraD.Rows(i)("Mesa") & " AND SeccionId='" & TextoSQL(dttCabeceraD.Rows(i)("SeccionId")) & "'", False, True)
                        intCapacidad = intCapacidad + dttDes.Rows(0)("Capacidad")
                        ' Collects that table's lines by its key. Each line is then moved
                        ' individually by its Contador.
                        strFiltro = "SeccionId='" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "' AND "
                        strFiltro = strFiltro & "NumeroDeTienda = " & dttDes.Rows(0)("NumeroDeTienda") & " AND "
                        strFiltro = strFiltro & "Mesa=" & dttDes.Rows(0)("Mesa")
                        dttDet = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE " & strFiltro & " ORDER BY Contador", False, True)
                        For j = 0 To dttDet.Rows.Count - 1
                            ' Only Mesa is changed here, not SeccionId, so every absorbed table
                            ' must share the target's section. btMas turns BtUnir off when any
                            ' table in the list is in a different section from the first one.
                            strSQL = "UPDATE TpvVentasEnReposoLin SET Mesa=" & dttOri.Rows(0)("Mesa") & " WHERE Contador=" & dttDet.Rows(j)("Contador")
                            VGSQL.ExecuteSQL(strSQL, False, True)
                        Next
                        'anulamos las mesas que se quitan reducimos su capacidad y les ponemos situacion 3
                        VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=3  WHERE NumeroDeTienda=" & dttCabeceraD.Rows(i)("NumeroDeTienda") & " AND Mesa=" & dttCabeceraD.Rows(i)("Mesa") & " AND SeccionId='" & TextoSQL(dttCabeceraD.Rows(i)("SeccionId")) & "'", False, True)
                        ' Changes only the in-memory copy; the statement above already stored
                        ' Situacion 3.
                        dttDes.Rows(0)("Situacion") = 3
                        If Not dttDes.Rows(0)("Observaciones") Is DBNull.Value Then
                            ' Builds the joined name that separation later splits. A target "T1"
                            ' absorbing a table named "T2" and an unnamed table 7 becomes
                            ' "T1#T2#7".
                            dttOri.Rows(0)("Observaciones") &= "#" & dttDes.Rows(0)("Observaciones")
                        Else
                            dttOri.Rows(0)("Observaciones") &= "#" & dttDes.Rows(0)("Mesa")
                        End If
                        ' When the sale currently open in Venta is one of the absorbed tables, its
                        ' in-memory header is marked 3 as well.
                        If Not Venta.Cabecera Is Nothing Then
                            If Venta.Cabecera.Rows.Count > 0 Then
                                If Venta.Cabecera.Rows(0)("Mesa") = dttDes.Rows(0)("Mesa") AndAlso Venta.Cabecera.Rows(0)("SeccionId") = dttDes.Rows(0)("SeccionId") AndAlso Venta.Cabecera.Rows(0)("NumeroDeTienda") = dttDes.Rows(0)("NumeroDeTienda") Then
                                    Venta.Cabecera.Rows(0)("Situacion") = 3
                                End If
                            End If
                        End If
                    Next
                    ' Writes the joined name and summed capacity to the target; the target's
                    ' Situacion is left unchanged.
                    VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Observaciones='" & TextoSQL(dttOri.Rows(0)("Observaciones")) & "',Capacidad=" & intCapacidad & " WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa") & " AND SeccionID='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                    If Not Venta.Cabecera Is Nothing Then
                        If Venta.Cabecera.Rows.Count > 0 Then
                            ' RecargaVenta is raised only when the open sale is the target. In
                            ' that case it also receives the new joined name.
                            If Venta.Cabecera.Rows(0)("NumeroDeTienda") = dttOri.Rows(0)("NumeroDeTienda") AndAlso Venta.Cabecera.Rows(0)("SeccionId") = dttOri.Rows(0)("SeccionId") AndAlso Venta.Cabecera.Rows(0)("Mesa") = dttOri.Rows(0)("Mesa") Then
                                If Not dttOri.Rows(0)("Observaciones") Is DBNull.Value Then
                                    Venta.Cabecera.Rows(0)("Observaciones") = dttOri.Rows(0)("Observaciones")
                                End If
                                RecargaVenta = True
                            End If
                        End If
                    End If
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Catch ex As Exception
                    MsgBox("Unir mesas: " & ex.Message)
                End Try
            ' Separate. The target must carry a joined name containing "#". Each segment after the
            ' first identifies a table to reopen, and the target's name is then reset from Mesas.
            ' Lines and Capacidad are left as they are.
            Case Parametros.Navegacion.keyAnterior
                'reabre mesa que se quiere separar
                Dim dttMesa As DataTable
                Dim arrChars As String()
                Dim i As Integer
                Dim strNomMesa As String

                Try           'Key1 = SeccionId  Key2 = NumerodeTienda  Key3 = Mesa
                    ' Display name for the prompt: Mesa, or Observaciones when it is non-empty.
                    strNomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa")
                    If Not GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") Is DBNull.Value Then
                        If GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") <> "" Then
                            strNomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones")
                        End If
                    End If
                    If XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida(Me.Name, "msg_SepararMesas", False), strNomMesa), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Return blnOk
                    ' Without a "#" nothing is changed; the method returns True and the form stays
                    ' open.
                    If Not GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") Is DBNull.Value AndAlso InStr(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones"), "#") > 0 Then
                        ' "T1#T2#7" splits into {"T1","T2","7"}. The loop starts at index 1, so
                        ' only "T2" and "7" are processed.
                        arrChars = Split(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones"), "#")
                        For i = 1 To UBound(arrChars)
                            ' A segment is first matched as a table name within the same store and
                            ' section. LIKE treats % and _ in the name as wildcards.
                            dttMesa = VGSQL.ExecuteSQL2DT("SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Observaciones like N'" & TextoSQL(arrChars(i)) & "' AND SeccionId=N'" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                            If Not dttMesa Is Nothing AndAlso dttMesa.Rows.Count > 0 Then
                                ' The matched table gets Situacion 0, so InitData will list it
                                ' again.
                                VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0  WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & dttMesa.Rows(0)("Mesa") & " AND SeccionId=N'" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                            Else
                                ' NumeroSQL throws on a segment that is not a whole number. The
                                ' Catch then ends the loop and shows the error, so tables already
                                ' freed stay at Situacion 0 and the target keeps its joined name.
                                VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0  WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & NumeroSQL(arrChars(i)) & " AND SeccionId=N'" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                            End If
                        Next
                        'aqui calculamos la mesa predeterminada
                        Dim strFiltro As String

                        ' Looks up the target's default name in Mesas, whose section column is
                        ' Salon.
                        strFiltro = "NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda")
                        strFiltro = strFiltro & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa")
                        strFiltro = strFiltro & " AND Salon='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'"
                        ' Adds a till filter unless the configuration shows sales of all tills.
                        If Not Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                            strFiltro = strFiltro & " And Caja=" & Aplicacion.intNumeroDeCaja
                        End If
                        Dim strNomMesaAdj As String
                        ' Returns Nombre, or the Mesa number as text when Nombre is NULL. For a
                        ' table 5 with no name, this is "5".
                        strNomMesaAdj = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN CAST(Mesa as nvarchar(100)) ELSE Nombre END FROM Mesas WHERE " & strFiltro, True)
                        VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Observaciones='" & TextoSQL(strNomMesaAdj) & "' WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa") & " AND SeccionId='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                        ' Set on every successful separation, whether or not the open sale was
                        ' involved.
                        RecargaVenta = True
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Catch ex As Exception
                    MsgBox("Separar mesas: " & ex.Message)
                End Try
            ' Transfer. The lines of every other listed table are moved to the target, including
            ' across sections. The target's capacity is replaced with the sum of the others'
            ' capacities, and the others are reopened.
            Case Parametros.Navegacion.keySiguiente
                'devuelve Mapa al original y elimina registros de mesas que se incorporan
                Dim dttOri As DataTable
                Dim dttDes As DataTable
                Dim dttDet As DataTable
                Dim arrChars As String()
                Dim nomMesa As String
                Dim i, j, k, n As Integer
                Dim strFiltro, strSQL As String
                Dim dttAdj As DataTable

                Try
                    nomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa")
                    If Not GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") Is DBNull.Value Then
                        If GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones") <> "" Then
                            nomMesa = GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Observaciones")
                        End If
                    End If
                    If XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida(Me.Name, "msg_TraspasarMesas", False), nomMesa), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Return blnOk
                    ' j sums only the other tables, because the target is skipped in the loop. Two
                    ' tables of 2 and 4 leave the target with Capacidad 6.
                    j = 0
                    dttOri = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa") & " AND SeccionId='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                    For i = 0 To dttCabeceraD.Rows.Count - 1
                        If dttCabeceraD.Rows(i)("NumeroDeTienda") = dttOri.Rows(0)("NumeroDeTienda") Then
                            If dttCabeceraD.Rows(i)("Mesa") = dttOri.Rows(0)("Mesa") Then
                                If dttCabeceraD.Rows(i)("SeccionId") = dttOri.Rows(0)("SeccionId") Then
                                    Continue For
                                End If
                            End If
                        End If
                        dttDes = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & dttCabeceraD.Rows(i)("NumeroDeTienda") & " AND Mesa=" & dttCabeceraD.Rows(i)("Mesa") & " AND SeccionId='" & TextoSQL(dttCabeceraD.Rows(i)("SeccionId")) & "'", False, True)
                        j = j + dttDes.Rows(0)("Capacidad")
                        'Cambiamos el idMesa de Detalles
                        strFiltro = "SeccionId='" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "' AND "
                        strFiltro = strFiltro & "NumeroDeTienda = " & dttDes.Rows(0)("NumeroDeTienda") & " AND "
                        strFiltro = strFiltro & "Mesa=" & dttDes.Rows(0)("Mesa")
                        dttDet = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE " & strFiltro & " ORDER BY Contador", False, True)
                        For k = 0 To dttDet.Rows.Count - 1
                            ' Unlike a join, this also rewrites SeccionId. That is why btMas
                            ' leaves BtTraspasar enabled for mixed sections.
                            strSQL = "UPDATE TpvVentasEnReposoLin SET Mesa=" & dttOri.Rows(0)("Mesa") & ", SeccionId='" & TextoSQL(dttOri.Rows(0)("SeccionId")) & "' WHERE Contador=" & dttDet.Rows(k)("Contador")
                            VGSQL.ExecuteSQL(strSQL, False, True)
                        Next
                        ' A transferred table is reopened rather than marked attached.
                        dttDes.Rows(0)("Situacion") = 0
                        ' A transferred table that was itself a join frees its own members the
                        ' same way as separation. Its name is then reset from Mesas, filtered by
                        ' its stored NumeroDeCaja.
                        If Not dttDes.Rows(0)("Observaciones") Is DBNull.Value AndAlso InStr(dttDes.Rows(0)("Observaciones"), "#") > 0 Then
                            arrChars = Split(dttDes.Rows(0)("Observaciones"), "#")
                            For n = 1 To UBound(arrChars)
                                dttAdj = VGSQL.ExecuteSQL2DT("SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & dttDes.Rows(0)("NumeroDeTienda") & " AND Observaciones like N'" & TextoSQL(arrChars(n)) & "' AND SeccionId=N'" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "'", False, True)
                                If Not dttAdj Is Nothing AndAlso dttAdj.Rows.Count > 0 Then
                                    VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & dttDes.Rows(0)("NumeroDeTienda") & " AND Mesa=" & dttAdj.Rows(0)("Mesa") & " AND SeccionId='" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "'", False, True)
                                Else
                                    VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & dttDes.Rows(0)("NumeroDeTienda") & " AND Mesa=" & NumeroSQL(arrChars(n)) & " AND SeccionId='" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "'", False, True)
                                End If
                            Next
                            dttDes.Rows(0)("Observaciones") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN CAST(Mesa as nvarchar(100)) ELSE Nombre END FROM Mesas WHERE Mesa=" & dttDes.Rows(0)("Mesa") & " AND NumeroDeTienda=" & dttDes.Rows(0)("NumeroDeTienda") & " AND Caja=" & dttDes.Rows(0)("NumeroDeCaja") & " AND Salon='" & TextoSQL(dttDes.Rows(0)("SeccionId")) & "'", True)
                        End If
                        ' Stores the reopened Situacion and the possibly reset name for the table
                        ' just emptied.
                        VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=" & dttDes.Rows(0)("Situacion") & ", Observaciones='" & TextoSQL(dttDes.Rows(0)("Observaciones")) & "'  WHERE NumeroDeTienda=" & dttCabeceraD.Rows(i)("NumeroDeTienda") & " AND Mesa=" & dttCabeceraD.Rows(i)("Mesa") & " AND SeccionId='" & TextoSQL(dttCabeceraD.Rows(i)("SeccionId")) & "'", False, True)
                    Next
                    ' The target is stored with Situacion 1, which the origin grid labels as
                    ' occupied, and the summed capacity.
                    VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=1,Capacidad=" & j & "  WHERE NumeroDeTienda=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND Mesa=" & GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "Mesa") & " AND SeccionId='" & TextoSQL(GCabeceraD.GetRowCellValue(GCabeceraD.FocusedRowHandle, "SeccionId")) & "'", False, True)
                    RecargaVenta = True
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Catch ex As Exception
                    MsgBox("Traspasar mesas: " & ex.Message)
                End Try
            ' Unmatched keys return False, so KeyDown leaves them unhandled.
            Case Else
                blnOk = False
        End Select
        Return blnOk
    End Function

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Uses the same path as the exit key, which cancels the dialog.
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    ''' <summary>
    ''' Moves the focused origin table into the destination list, but only when exactly one origin
    ''' row is selected. The header is copied field by field and added before its lines are
    ''' imported, so the Detalles constraint in dsD finds their parent. The origin header is then
    ''' removed. The buttons are re-evaluated on each add.
    ''' </summary>
    Private Sub btMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMas.Click
        Try
            Dim dr As DataRow
            Dim selrows() As DataRow
            Dim i As Integer
            Dim ValoresDR(2) As Object

            If Me.GCabecera.SelectedRowsCount = 1 Then
                dr = dttCabeceraD.NewRow
                dr("NumeroDeTienda") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "NumeroDeTienda")
                dr("SeccionId") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "SeccionId")
                dr("Mesa") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Mesa")
                dr("NumeroDeCaja") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "NumeroDeCaja")
                If Not Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Observaciones") Is DBNull.Value Then
                    dr("Observaciones") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Observaciones")
                End If
                dr("Capacidad") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Capacidad")
                dr("Situacion") = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Situacion")

                dttCabeceraD.Rows.Add(dr)
                ' Join and transfer need at least two tables. When the first row "S1" sets sSala1
                ' and a second row has "S2", BtUnir is disabled while BtTraspasar stays enabled.
                If dttCabeceraD.Rows.Count > 1 Then
                    BtUnir.Enabled = True
                    Me.BtTraspasar.Enabled = True
                    ' Every row in the list is compared with the first row's section. BtUnir is
                    ' switched back on at every add before this check.
                    For i = 0 To dttCabeceraD.Rows.Count - 1
                        If sSala1 <> dttCabeceraD.Rows(i)("SeccionId") Then
                            Me.BtUnir.Enabled = False
                        End If
                    Next
                Else
                    sSala1 = dr("SeccionId")
                End If
                ' A joined name makes separation available. Only BtMenos emptying the list turns
                ' it off again.
                If Not dr("Observaciones") Is DBNull.Value AndAlso InStr(dr("Observaciones"), "#") > 0 Then
                    BtSeparar.Enabled = True
                End If
                Dim strFiltro As String
                ' TextoSQL also suits DataTable.Select, whose filter syntax escapes quotes by
                ' doubling them.
                strFiltro = "SeccionId='" & TextoSQL(Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "SeccionId")) & "' AND "
                strFiltro = strFiltro & "NumeroDeTienda = " & Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "NumeroDeTienda") & " AND "
                strFiltro = strFiltro & "Mesa=" & Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Mesa")
                selrows = dttDetallesO.Select(strFiltro)

                If UBound(selrows) >= 0 Then
                    For i = 0 To UBound(selrows)
                        ' ImportRow copies each line into the destination line table under the
                        ' header added above.
                        dttDetallesD.ImportRow(selrows(i))
                    Next
                    GDetallesD.RefreshData()
                End If
                ValoresDR(0) = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "SeccionId")
                ValoresDR(1) = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "NumeroDeTienda")
                ValoresDR(2) = Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "Mesa")
                ' Removing the origin header removes it from the left grid, so the same table
                ' cannot be added twice.
                dr = dttCabeceraO.Rows.Find(ValoresDR)
                If Not dr Is Nothing Then
                    dttCabeceraO.Rows.Remove(dr)
                End If
                GCabeceraD.RefreshData()
            End If
            ' Runs even when nothing was moved, and focuses the last destination row.
            GCabeceraD.FocusedRowHandle = GCabeceraD.RowCount - 1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reverse of btMas for the focused destination row, which is added back to the origin tables
    ''' with its lines. RemoveAt uses the grid's focused handle as the table index, so it removes
    ''' the right row only while the view's order matches dttCabeceraD's order.
    ''' </summary>
    Private Sub BtMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtMenos.Click
        Try
            Dim dr As DataRow
            Dim selrows() As DataRow
            Dim i As Integer
            Dim strFiltro As String

            If Me.GCabeceraD.SelectedRowsCount = 1 Then
                dr = dttCabeceraO.NewRow
                dr("NumeroDeTienda") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "NumeroDeTienda")
                dr("SeccionId") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "SeccionId")
                dr("Mesa") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Mesa")
                dr("NumeroDeCaja") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "NumeroDeCaja")
                If Not Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Observaciones") Is DBNull.Value Then
                    dr("Observaciones") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Observaciones")
                End If
                dr("Capacidad") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Capacidad")
                dr("Situacion") = Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Situacion")
                dttCabeceraO.Rows.Add(dr)

                strFiltro = "SeccionId='" & Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "SeccionId") & "' AND "
                strFiltro = strFiltro & "NumeroDeTienda = " & Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "NumeroDeTienda") & " AND "
                strFiltro = strFiltro & "Mesa=" & Me.GCabeceraD.GetRowCellValue(Me.GCabeceraD.FocusedRowHandle, "Mesa")
                selrows = dttDetallesD.Select(strFiltro)

                If UBound(selrows) >= 0 Then
                    For i = 0 To UBound(selrows)
                        dttDetallesO.ImportRow(selrows(i))
                    Next
                    GDetalles.RefreshData()
                End If
                dttCabeceraD.Rows.RemoveAt(GCabeceraD.FocusedRowHandle)
                ' Only an empty list turns the buttons off. Removing one row of several leaves
                ' them as they were.
                If dttCabeceraD.Rows.Count = 0 Then
                    Me.BtUnir.Enabled = False
                    Me.BtSeparar.Enabled = False
                    Me.BtTraspasar.Enabled = False
                End If
                GCabecera.RefreshData()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Join, separate and transfer reuse the key handlers, so buttons and keys behave the same.
    ''' </summary>
    Private Sub BtUnir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtUnir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub
    Private Sub BtSeparar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSeparar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub
    Private Sub BtTraspasar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTraspasar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub
    ''' <summary>
    ''' Navigation buttons move focus only when exactly one row is selected in their grid.
    ''' </summary>
    Private Sub btAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAnterior.Click
        If Me.GCabecera.SelectedRowsCount = 1 Then
            Me.GCabecera.MovePrev()
        End If
    End Sub

    Private Sub btSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSiguiente.Click
        If Me.GCabecera.SelectedRowsCount = 1 Then
            Me.GCabecera.MoveNext()
        End If
    End Sub
    Private Sub btAnteriorD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnteriorD.Click
        If Me.GCabeceraD.SelectedRowsCount = 1 Then
            Me.GCabeceraD.MovePrev()
        End If
    End Sub

    Private Sub btSiguienteD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSiguienteD.Click
        If Me.GCabeceraD.SelectedRowsCount = 1 Then
            Me.GCabeceraD.MoveNext()
        End If
    End Sub
    'Rutinas para el grid
    Private Sub GCabecera_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GCabecera.CustomUnboundColumnData
        Dim valorOriginal As Object

        Try
            If e.Column.FieldName = "SituacionDesc" Then
                valorOriginal = Me.GCabecera.GetRowCellValue(e.RowHandle, "Situacion")
                Select Case valorOriginal
                    Case "0"
                        e.Value = ""
                    Case "1"
                        e.Value = Aplicacion.CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Ocupada", False)
                    Case "2"
                        e.Value = Aplicacion.CadenaTraducida("frmSeleccionMesa", "msg_Situacion_EnUso", False)
                    Case "3"
                        e.Value = Aplicacion.CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Adjunta", False)
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When colouring is enabled, each origin row is coloured by state. A table with loaded lines
    ''' takes the first list colour and one without lines takes clrVendedorCero. A joined table,
    ''' whose name contains "#", takes the third colour, overriding the others.
    ''' </summary>
    Private Sub GCabecera_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GCabecera.RowStyle
        Dim strFiltro As String
        Dim selRow As DataRow()

        Try
            If Not Parametros.SeleccionMesa.Formulario.blnBarraUsarColores Then Exit Sub
            ' Negative handles, such as the auto-filter and group rows, are not coloured.
            If e.RowHandle >= 0 Then
                ' Matches lines by section and table only, not by store number.
                strFiltro = "SeccionId='" & Me.GCabecera.GetRowCellValue(e.RowHandle, "SeccionId") & "' AND Mesa=" & Me.GCabecera.GetRowCellValue(e.RowHandle, "Mesa")
                selRow = dttDetallesO.Select(strFiltro)
                If Not selRow Is Nothing AndAlso selRow.Length > 0 Then
                    e.Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores(0)
                Else
                    e.Appearance.BackColor = Parametros.SeleccionMesa.Formulario.clrVendedorCero
                End If
                If Me.GCabecera.GetRowCellValue(e.RowHandle, "Observaciones") IsNot DBNull.Value AndAlso InStr(Me.GCabecera.GetRowCellValue(e.RowHandle, "Observaciones"), "#") > 0 Then
                    e.Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores(2)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
