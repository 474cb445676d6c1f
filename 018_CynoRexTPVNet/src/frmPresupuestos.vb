' Lists one store's open quotes (Presupuestos rows) in a master-detail grid where each header row
' expands to its lines, and lets the user accept, edit, cancel, print or turn a quote into a
' customer order. Load sizes the form, builds the data through InitData, formats the grids and
' restores their saved layouts. Buttons, double-clicks and most keys are routed through
' ProcesaTecla, which checks permissions, button state and held sales before acting. Accepting
' stores the chosen code in Presupuesto and its lines in LineasDetalle and then sets DialogResult
' to OK, so a caller reads those properties after the dialog closes. The column menu toggles
' bVerFinalizados, which widens both queries to include accepted quotes.
Imports DevExpress.XtraEditors

Imports TelviZa.Win.Controls
Imports System.Data.SqlClient
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid

Public Class frmPresupuestos

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#Region " Declaraciones y Propiedades de Form "
    Private Const TeclaFicha As Keys = Windows.Forms.Keys.F5
    Private Const TeclaLista As Keys = Windows.Forms.Keys.F5
    Private Const TeclaBuscar As Keys = Windows.Forms.Keys.F6
    'Botones de aceptar y salir
    Private Const TeclaAceptar As Keys = Windows.Forms.Keys.F12
    Private Const TeclaSalir As Keys = Windows.Forms.Keys.Escape
    'Botones Siguientes y anterior (3A)
    Private Const TeclaAnterior As Keys = Windows.Forms.Keys.Up
    Private Const TeclaSiguiente As Keys = Windows.Forms.Keys.Down
    Private Const TeclaPaginaArriba As Keys = Windows.Forms.Keys.PageUp
    Private Const TeclaPaginaAbajo As Keys = Windows.Forms.Keys.PageDown
    Private Const TeclaInicio As Keys = Windows.Forms.Keys.Home
    Private Const TeclaFin As Keys = Windows.Forms.Keys.End
    'Teclas de insertar y editar
    Private Const TeclaCancelar As Keys = Windows.Forms.Keys.F11
    Private Const TeclaInsertar As Keys = Windows.Forms.Keys.F7
    Private Const TeclaEditar As Keys = Windows.Forms.Keys.F8

    'Declaración de las variable de modo de formulario
    Private blnPanelParaEdicion As Boolean = False
    Private blnNuevo As Boolean = False
    ''' <summary>
    ''' Code of the focused quote in Serie-Numero/Año form. FocusedRowChanged keeps it current, the
    ''' accept path sets it, and the edit and order dialogs receive it.
    ''' </summary>
    Private strPresupuesto As String
    ''' <summary>
    ''' Section names passed to RecuperaGridLayout on Load and to GuardaGridLayout on Closing, one
    ''' for the header view and one for the detail view.
    ''' </summary>
    Dim strSeccionLayout As String = "frmPresupuestosSeleccion.GCabecera"
    Dim strSeccionLayout1 As String = "frmPresupuestosSeleccion.GDetalles"
    Dim bEncargo As Boolean = False
    Dim bPedidoReposicion As Boolean = False
    ''' <summary>
    ''' True only on touch screens while the focused header row is the auto-filter row.
    ''' FocusedColumnChanged opens the on-screen keyboard only in that state.
    ''' </summary>
    Dim blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Set at the end of Load so that the first Activated can focus the grid and choose the
    ''' starting column once. Any focused-row change also clears it.
    ''' </summary>
    Dim blnCargando As Boolean
    ''' <summary>
    ''' Delimited list of actions checked by ProcesaTecla. An action whose name appears as ;name; is
    ''' refused with a no-permission message.
    ''' </summary>
    Dim sPermisosVendedor As String
    Dim lAnchoMaximizado As Double
    Dim lAltoMaximizado As Double
    ''' <summary>
    ''' Quote code a caller may set before showing the form. When it is not empty, Load focuses that
    ''' row and expands it if the row is found.
    ''' </summary>
    Dim strCargarPresupuesto As String = ""
    Dim blnEsReserva As Boolean = False
    ''' <summary>
    ''' While False, both queries in InitData append Aceptado=0, which hides accepted quotes.
    ''' OnVerFinalizados flips it.
    ''' </summary>
    Dim bVerFinalizados As Boolean = False
    ''' <summary>
    ''' Lines of the accepted quote. They are filled only on the accept path of ProcesaTecla, just
    ''' before DialogResult becomes OK, so a caller should read them only after an OK result.
    ''' </summary>
    Private dttLineasDetalle As System.Data.DataTable

    Public Property LineasDetalle() As System.Data.DataTable
        Get
            Return dttLineasDetalle
        End Get
        Set(ByVal Value As System.Data.DataTable)
            dttLineasDetalle = Value
        End Set
    End Property

    Public Property CargarPresupuesto() As String
        Get
            Return strCargarPresupuesto
        End Get
        Set(ByVal Value As String)
            strCargarPresupuesto = Value
        End Set
    End Property


    Public Property Presupuesto() As String
        Get
            Presupuesto = strPresupuesto
        End Get
        Set(ByVal Value As String)
            strPresupuesto = Value
        End Set
    End Property

    Public Property Encargo() As Boolean
        Get
            Return bEncargo
        End Get
        Set(ByVal Value As Boolean)
            bEncargo = Value
        End Set
    End Property

#End Region

#Region " Eventos de Form "

    ''' <summary>
    ''' The order matters. PreparaLayout sets the row height and captions, InitData binds the data,
    ''' FormateaGrid then needs the bound columns to exist, and ForceInitialize makes the grid build
    ''' its views before the saved layouts are applied and the controls are positioned.
    ''' </summary>
    Private Sub frmPresupuestos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is sized to the bounds of the screen it is on rather than maximized.
        ' PosicionaControles lays everything out from these two values.
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        blnSaltarFiltro = False
        bVerFinalizados = False
        PreparaLayout()
        InitData()
        FormateaGrid()
        GC.ForceInitialize()
        Aplicacion.RecuperaGridLayout(strSeccionLayout, GCabecera)
        Aplicacion.RecuperaGridLayout(strSeccionLayout1, GDetalles)
        PosicionaControles()

        sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(0)

        ' With no quotes, the accept, edit, delete, print and generate actions become no-ops,
        ' because ProcesaTecla exits when their button is disabled. Observaciones is made visible
        ' even if the restored layout hid it.
        If GCabecera.RowCount = 0 Then
            GCabecera.Columns("Observaciones").Visible = True
            BtAceptar.Enabled = False
            BtBorrar.Enabled = False
            BtEditar.Enabled = False
            BtAnterior.Enabled = False
            BtSiguiente.Enabled = False
            BtImprimir.Enabled = False
            BtGenerar.Enabled = False
        End If

        ' LocateByValue searches the Codigo column from row 0 and returns a negative handle when
        ' nothing matches, so the row is selected and expanded only when it is found. Any
        ' exception is swallowed and focus stays where it was.
        If CargarPresupuesto <> "" Then
            Try
                GCabecera.FocusedRowHandle = GCabecera.LocateByValue(0, GCabecera.Columns("Codigo"), CargarPresupuesto)

                If GCabecera.FocusedRowHandle >= 0 Then
                    GCabecera.SelectRow(GCabecera.FocusedRowHandle)
                    GCabecera.SetMasterRowExpanded(GCabecera.FocusedRowHandle, True)
                End If
            Catch ex As Exception

            End Try

        End If

        ' Arms the one-time focus setup in Activated. It runs after the row positioning above,
        ' because focusing a row fires FocusedRowChanged, and that handler clears this flag.
        blnCargando = True


    End Sub

    ''' <summary>
    ''' Up, plus and minus are handled here directly. Every other key goes to ProcesaTecla, and
    ''' e.Handled is set to its result. Only the delete key passes the action name
    ''' OcultoBorrarVenta, so the seller permission list can block it.
    ''' </summary>
    Private Sub frmPresupuestos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim intFoco As Integer

        Select Case e.KeyData
            Case Keys.Up
                'El foco se encuentra en la primera ficha
                intFoco = GCabecera.FocusedRowHandle
                ' Only the first data row (handle 0) gets this treatment: focus moves to Codigo
                ' and a Ctrl+Home, Ctrl+Up, Ctrl+Enter sequence is queued through SendKeys. On any
                ' other row, Up is left to the grid.
                If intFoco = 0 Then
                    GCabecera.FocusedColumn = GCabecera.Columns("Codigo")
                    SendKeys.Send("^{HOME}")
                    'Paso a la ultima ficha y selecciono el texto
                    SendKeys.Send("^{UP}")
                    SendKeys.Send("^{ENTER}")
                End If
            Case Keys.Add, Keys.Oemplus
                ' Expansion is skipped for two special handles: -999997, which the code elsewhere
                ' treats as the auto-filter row, and &H80000000. Every other handle is expanded or
                ' collapsed.
                If (GCabecera.FocusedRowHandle <> -999997) And (GCabecera.FocusedRowHandle <> &H80000000) Then
                    GCabecera.ExpandMasterRow(GCabecera.FocusedRowHandle)
                End If
            Case Keys.Subtract, Keys.OemMinus
                If (GCabecera.FocusedRowHandle <> -999997) And (GCabecera.FocusedRowHandle <> &H80000000) Then
                    GCabecera.CollapseMasterRow(GCabecera.FocusedRowHandle)
                End If
            Case Else
                e.Handled = ProcesaTecla(sender, e.KeyData, If(e.KeyData = Parametros.Navegacion.keyEliminar, "OcultoBorrarVenta", ""))
        End Select

    End Sub

    ''' <summary>
    ''' Pending edits on the current header and detail rows are cancelled before the layouts are
    ''' saved, so a half-typed value is not committed when the form closes.
    ''' </summary>
    Private Sub frmPresupuestos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        GCabecera.CancelUpdateCurrentRow()
        GDetalles.CancelUpdateCurrentRow()
        Aplicacion.GuardaGridLayout(strSeccionLayout, GCabecera)
        Aplicacion.GuardaGridLayout(strSeccionLayout1, GDetalles)
    End Sub


    Private Sub frmPresupuestos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Runs only on the first activation after Load. Later activations, such as returning from
        ' a child dialog, leave focus alone. Touch screens start in Total and other screens start
        ' in Codigo.
        If blnCargando Then
            GC.Focus()
            blnCargando = False
            blnSaltarFiltro = False
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.FocusedColumn = GCabecera.Columns("Total")
            Else
                GCabecera.FocusedColumn = GCabecera.Columns("Codigo")
            End If
        End If

    End Sub

#End Region

#Region " Métodos "
    ''' <summary>
    ''' Lays the form out from the screen size. For example, on a 1920x1080 screen with a till that
    ''' is not a Pda, pnlBotones is Int(1920/10)=192 wide at Left 1920-192-10=1718. With the
    ''' indicator hidden, the grid is 1920-192-30=1698 wide and 1080-10-50=1020 tall.
    ''' </summary>
    Private Sub PosicionaControles()
        Dim cntControl As Control
        Dim cntButton As Control

        Me.Top = 0
        Me.Left = 0
        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado

        ' The web-service label and picture are shown only when web-service use is on and the
        ' store's OnlinePresupuestos flag is set. The same condition chooses remote or local data
        ' everywhere else in the form.
        lbWS.Visible = IIf(blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False, False, True)
        PiWS.Visible = IIf(blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False, False, True)

        ' A Pda till gets a wider button strip, one seventh of the form width instead of one
        ' tenth.
        If dttCaja.Rows(0)("Pda") Then
            pnlBotones.Width = Int(Me.Width / 7)
        Else
            pnlBotones.Width = Int(Me.Width / 10)
        End If

        pnlBotones.Left = Me.Width - pnlBotones.Width - 10

        With GC
            .Top = 10
            .Left = 10
            .Width = Me.Width - pnlBotones.Width - 30
            ' When the indicator is visible, the grid is shortened by the picture's height so that
            ' the indicator fits beneath it.
            If lbWS.Visible Then
                .Height = Me.Height - .Top - 50 - PiWS.Height
            Else
                .Height = Me.Height - .Top - 50
            End If
        End With

        ' The indicator sits 5 px below the grid. The label is right-aligned with the grid's right
        ' edge and the picture sits 5 px to its left.
        PiWS.Top = GC.Top + GC.Height + 5
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GC.Left + GC.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5

        ' The button strip runs from the top of the form down to the grid's bottom edge.
        pnlBotones.Height = GC.Height + GC.Top

        ' Walks one level of nesting only: the direct children of each top-level control. Panel
        ' buttons are matched by their full type-name string, and each is stretched to its
        ' container's width. BtSalir ends 10 px above the grid's bottom edge, and BtAceptar ends 5
        ' px above BtSalir, because its top is one more button height plus 5 px higher.
        For Each cntControl In Me.Controls
            For Each cntButton In cntControl.Controls
                If cntButton.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                    cntButton.Width = cntControl.Width
                    cntButton.Left = 0

                    If cntButton.Name = "BtAceptar" Then
                        cntButton.Top = GC.Top + GC.Height - (cntButton.Height * 2) - 15
                    End If
                    If cntButton.Name = "BtSalir" Then
                        cntButton.Top = GC.Top + GC.Height - cntButton.Height - 10
                    End If
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds a new DataSet on every call, so calling it again replaces the grid's data source and
    ''' discards unsaved grid edits. Headers and lines use the same store and state filters. Each
    ''' comes from the web service when remote mode is on, falling back to the local database if the
    ''' service throws.
    ''' </summary>
    Private Sub InitData()
        Dim dsVentas As DataSet = New DataSet
        Dim dttCabecera As DataTable
        Dim dttDetalle As DataTable
        Dim dtvPresupuestos As DataView
        Dim dtmPresupuestos As DataViewManager
        Dim parentColumns(2) As DataColumn
        Dim childColumns(2) As DataColumn
        Dim sSQL As String
        Dim blnCarga As Boolean
        blnCarga = False

        ' Codigo is built as Serie-Numero/Año, so Serie A, Numero 15 and Año Y give A-15/Y.
        ' LocateByValue matches CargarPresupuesto against this text, and CodigoDeDocumento is
        ' given it to obtain the serie, number and year back.
        sSQL = "SELECT (Presupuestos.Serie + '-' + CAST(Presupuestos.Numero AS nvarchar(50)) + '/' + "
        sSQL = sSQL & "CAST(Presupuestos.Año AS nvarchar(4))) AS Codigo,"
        sSQL = sSQL & "Serie,Año,Numero,FechaDocumento,Presupuestos.Nombre as Nombre,Total,Presupuestos.Observaciones as Observaciones,CodigoDeCliente,"
        sSQL = sSQL & "Vendedor, PersonaDeContacto, VentaGenerada, "
        ' Situacion is computed in SQL from Aceptado as translated text. The accept, edit and
        ' row-colour logic compare against the translated Aceptado string, so they depend on the
        ' translation returning the same text each time.
        sSQL = sSQL & " (CASE WHEN Aceptado IS NULL OR Aceptado=0 THEN '" & Aplicacion.CadenaTraducida("Generico", "Pendiente", False) & "' "
        sSQL = sSQL & " WHEN Aceptado=1 THEN '" & Aplicacion.CadenaTraducida(Me.Name, "Aceptado", False) & "' "
        sSQL = sSQL & " END) AS Situacion "
        sSQL = sSQL & " FROM Presupuestos LEFT OUTER JOIN Modistas ON Presupuestos.Modista=Modistas.Posicion "
        ' {0} becomes the store number of the current sale header. Only quotes that are not
        ' cancelled (Estado empty) and not yet turned into a sale are listed. String.Format runs
        ' before the optional Aceptado filter and the ORDER BY are appended.
        sSQL = sSQL & " WHERE (Estado IS NULL OR Estado='') AND CodigoDeAlmacen={0} AND VentaGenerada=0"
        sSQL = String.Format(sSQL, Venta.Cabecera.Rows(0)("NumeroDeTienda"))
        If Not (bVerFinalizados) Then
            sSQL = sSQL & " AND Aceptado=0"
        End If
        sSQL = sSQL & " ORDER BY Año DESC,Numero DESC"

        ' Each remote step sets blnCarga to its outcome, and the indicator below uses the final
        ' value. When the service throws, the same SQL is run on the local database instead.
        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
            Try
                dttCabecera = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                Helpers.DAL.Rutinas.AdjustDSTimeZone(dttCabecera)
                blnCarga = True
            Catch ex As Exception
                blnCarga = False
                dttCabecera = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End Try
        Else
            dttCabecera = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        ' The lines query joins DetallePresupuestos to its header on Serie, Año and Numero and
        ' applies the header filters, so it loads lines for the same set of quotes. NULL Cantidad
        ' and PorDescuento are returned as 0.
        sSQL = "SELECT CodigoDeArticulo, Descripcion," & "CASE WHEN Cantidad IS NULL THEN 0 ELSE Cantidad END as Cantidad,"
        sSQL = sSQL & " CASE WHEN PorDescuento IS NULL THEN 0 ELSE PorDescuento END as PorDescuento,PrecioVenta,Importe,"
        sSQL = sSQL & " DetallePresupuestos.Serie as Serie,DetallePresupuestos.Año as Año,DetallePresupuestos.Numero as Numero,DetallePresupuestos.PorIva as PorIva,"
        sSQL = sSQL & " Almacen "
        sSQL = sSQL & " FROM DetallePresupuestos"
        sSQL = sSQL & " INNER JOIN Presupuestos ON DetallePresupuestos.Numero=Presupuestos.Numero AND"
        sSQL = sSQL & " DetallePresupuestos.Año=Presupuestos.Año AND DetallePresupuestos.Serie=Presupuestos.Serie "
        sSQL = sSQL & " WHERE (Estado IS NULL OR Estado='')  AND CodigoDeAlmacen={0}  AND VentaGenerada=0"
        sSQL = String.Format(sSQL, Venta.Cabecera.Rows(0)("NumeroDeTienda"))
        If Not (bVerFinalizados) Then
            sSQL = sSQL & " AND Aceptado=0"
        End If

        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
            Try
                dttDetalle = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                blnCarga = True
            Catch ex As Exception
                blnCarga = False
                dttDetalle = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End Try
        Else
            dttDetalle = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        'Asigno los nombres de las DataTables
        dttCabecera.TableName = "Presupuestos"
        ' These table names must match the names used below for the relation columns and for the
        ' DataView.
        dttDetalle.TableName = "DetallePresupuestos"

        dsVentas.Tables.Add(dttCabecera)
        dsVentas.Tables.Add(dttDetalle)

        ' The relation pairs Serie, Numero and Año in the same order on both sides. If
        ' Relations.Add throws, for example when its constraint finds line values with no matching
        ' header, blnCarga becomes False and the DataSet has no Detalles relation.
        parentColumns(0) = dsVentas.Tables("Presupuestos").Columns("Serie")
        parentColumns(1) = dsVentas.Tables("Presupuestos").Columns("Numero")
        parentColumns(2) = dsVentas.Tables("Presupuestos").Columns("Año")

        childColumns(0) = dsVentas.Tables("DetallePresupuestos").Columns("Serie")
        childColumns(1) = dsVentas.Tables("DetallePresupuestos").Columns("Numero")
        childColumns(2) = dsVentas.Tables("DetallePresupuestos").Columns("Año")

        Try
            dsVentas.Relations.Add("Detalles", parentColumns, childColumns)
        Catch ex As Exception
            blnCarga = False
        End Try

        ' Binding through a view created by a DataViewManager lets the grid follow the DataSet's
        ' relation when a master row is expanded.
        dtmPresupuestos = New DataViewManager(dsVentas)

        dtvPresupuestos = dtmPresupuestos.CreateDataView(dsVentas.Tables("Presupuestos"))

        GC.DataSource = dtvPresupuestos

        ' In remote mode, a successful load shows the green OK state and clears blnDesactivadosWS.
        ' A failed load shows the red state and sets blnDesactivadosWS. Outside remote mode, the
        ' red state is shown only if blnDesactivadosWS is still True and the store is flagged
        ' online.
        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
            If blnCarga = True Then
                lbWS.ForeColor = Color.ForestGreen
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                PiWS.Image = CType(resImagenes.GetResource("General.WSOK.png"), Image)
                blnDesactivadosWS = False
            Else
                lbWS.ForeColor = Color.Red
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                PiWS.Image = CType(resImagenes.GetResource("General.WSKO.png"), Image)
                blnDesactivadosWS = True
            End If
        Else
            If (blnDesactivadosWS = True AndAlso dttTienda.Rows(0)("OnlinePresupuestos") = True) Then
                lbWS.ForeColor = Color.Red
                lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                PiWS.Image = CType(resImagenes.GetResource("General.WSKO.png"), Image)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Looks for a held sale (a TPVVentasEnReposo row) whose origin document is this quote with
    ''' type PP. If one exists, it shows a message with the quote code and the first match's Mesa
    ''' and returns False, and callers then abandon the action. A query error is logged and the
    ''' result stays True, so the action goes ahead.
    ''' </summary>
    Private Function ComprobarPresupuestoNoEnReposo(ByVal sPresupuesto As String) As Boolean
        Dim blnResultado As Boolean = True

        Try
            Dim strSQL As String
            Dim dttReposo As DataTable
            strSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeDocumentoOrigen='{0}' AND TipoDeDocumentoOrigen='PP'"
            strSQL = String.Format(strSQL, LiteralSQL(sPresupuesto))
            dttReposo = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            If dttReposo.Rows.Count > 0 Then
                Dim strMensaje As String = Aplicacion.CadenaTraducida(Me.Name, "msg_EstanEnReposo", False)
                strMensaje = String.Format(strMensaje, sPresupuesto, dttReposo.Rows(0)("Mesa"))
                XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                blnResultado = False
            End If
        Catch ex As Exception
            GuardarError("ComprobarPresupuestoNoEnReposo: " & ex.Message, ex.StackTrace.ToString)
        End Try


        Return blnResultado

    End Function

    ''' <summary>
    ''' Doubles single quotes so that a value can be placed between '...' in SQL text; for example,
    ''' d'Or becomes d''Or. Nothing and DBNull become an empty string. The caller supplies the
    ''' surrounding quotes.
    ''' </summary>
    Private Shared Function LiteralSQL(ByVal valor As Object) As String
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return ""
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Columns are looked up by field name, so this must run after InitData has created them.
    ''' Number formats are n followed by the company's decimals: DecimalesImporte 2 gives n2, which
    ''' shows 1234.5 as 1,234.50 in an English culture. Discount uses the price-decimals setting.
    ''' The auto-filter row enabled here is the row that the touch-screen handlers watch.
    ''' </summary>
    Private Sub FormateaGrid()

        GCabecera.OptionsView.ShowAutoFilterRow = True


        GCabecera.Columns("Codigo").Caption = Aplicacion.CadenaTraducida(Me.Name, "Presupuesto", False)
        GCabecera.Columns("FechaDocumento").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_FechaDoc", False)
        GCabecera.Columns("Nombre").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Nombre", False)
        GCabecera.Columns("Total").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Total", False)
        GCabecera.Columns("Situacion").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Situacion", False)
        GCabecera.Columns("Observaciones").Caption = Aplicacion.CadenaTraducida("Generico", "Observaciones", False)
        GCabecera.Columns("PersonaDeContacto").Caption = Aplicacion.CadenaTraducida("Generico", "PersonaContacto", False)
        GCabecera.Columns("VentaGenerada").Caption = Aplicacion.CadenaTraducida(Me.Name, "VentaGenerada", False)
        GCabecera.Columns("VentaGenerada").Visible = False
        GCabecera.Columns("Total").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GCabecera.Columns("Total").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

        GDetalles.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False)
        GDetalles.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Descripcion", False)
        GDetalles.Columns("Cantidad").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Cantidad", False)
        GDetalles.Columns("PorDescuento").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Dto", False)
        GDetalles.Columns("PrecioVenta").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Precio", False)
        GDetalles.Columns("Importe").Caption = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Importe", False)
        GDetalles.Columns("Almacen").Caption = Aplicacion.CadenaTraducida("Generico", "Almacen", False)

        GDetalles.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GDetalles.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GDetalles.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
        GDetalles.Columns("PorDescuento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        GDetalles.Columns("PorDescuento").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")

        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        GCabecera.Columns("FechaDocumento").DisplayFormat.FormatString = sFormatoFecha

        TelviZa.Win.Helpers.Grid.SetFont(Me.GCabecera, TelviZa.Win.Helpers.GridSection.Header, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)

        TelviZa.Win.Helpers.Grid.SetFont(Me.GCabecera, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)

        TelviZa.Win.Helpers.Grid.SetFont(Me.GDetalles, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteLineas)

    End Sub

    ''' <summary>
    ''' Central dispatcher for keys and buttons. It returns True whenever the key maps to an action,
    ''' even if the action was skipped because its button was disabled, permission was denied or a
    ''' check failed. Only unmapped keys return False, which leaves them unhandled in KeyDown.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean
        Dim blnProcesada As Boolean = True
        Dim frmPresupuestosEdit As frmPresupuestosEditar
        Dim strDeleteSQL As String
        Dim iVendedor As Integer
        Dim iPresupuestoCliente As Integer
        Dim sPresupuesto As String
        Dim iAños As Integer
        Dim lNumero As Long



        Dim sMensaje As String




        If InStr(sPermisosVendedor, ";" & Accion & ";") > 0 Then
            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        End If

        Select Case Key
            ' Setting DialogResult to Cancel ends a modal ShowDialog. Presupuesto keeps whatever
            ' row was last focused.
            Case Parametros.Navegacion.keySalir, Keys.Escape
                'Salir, establezco la propiedad DialogResult a Cancel
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAnterior
                ' The focused view's name decides which level moves. On the first header row, the
                ' same SendKeys sequence as KeyDown's Up is queued before MovePrev. Otherwise, the
                ' previous row's editor is opened and its text selected.
                If GC.FocusedView.Name = "GCabecera" Then
                    If GCabecera.FocusedRowHandle = 0 Then
                        GCabecera.FocusedColumn = GCabecera.Columns("Codigo")
                        SendKeys.Send("^{HOME}")
                        'Paso a la ultima ficha y selecciono el texto
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("^{ENTER}")
                        GCabecera.MovePrev()

                    Else
                        GCabecera.MovePrev()
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GCabecera)
                    End If
                ElseIf GC.FocusedView.Name = "GDetalles" Then
                    GDetalles.MovePrev()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GDetalles)
                End If

            Case Parametros.Navegacion.keySiguiente
                If GC.FocusedView.Name = "GCabecera" Then
                    GCabecera.MoveNext()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GCabecera)
                ElseIf GC.FocusedView.Name = "GDetalles" Then
                    GDetalles.MoveNext()
                    TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GDetalles)
                End If

            Case Parametros.Navegacion.keyAceptar
                If Not (BtAceptar.Enabled) Then Exit Select
                ' The auto-filter row is skipped, and so is any quote already showing the
                ' translated Aceptado text. A held quote stops after its message. Otherwise, the
                ' code and a fresh copy of its lines are stored for the caller before DialogResult
                ' becomes OK.
                If GCabecera.FocusedRowHandle <> -999997 Then

                    If ComprobarPresupuestoNoEnReposo(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")) = False Then
                        Exit Select
                    End If


                    If Not (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida(Me.Name, "Aceptado", False)) Then

                        Presupuesto = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")

                        Dim sqlSelect As String


                        ' Lines are read again with SELECT * rather than taken from the grid, so
                        ' the caller receives every DetallePresupuestos column. Serie is quoted
                        ' and escaped, while Año and Numero are inserted as they are.
                        sqlSelect = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                        sqlSelect = String.Format(sqlSelect, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Año"), LiteralSQL(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Serie")), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"))

                        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
                            LineasDetalle = WS.Obtener(iOfficeClienteID, sqlSelect).Tables(0).Copy
                            Helpers.DAL.Rutinas.AdjustDSTimeZone(LineasDetalle)
                        Else
                            LineasDetalle = VGSQL.ExecuteSQL2DT(sqlSelect, False, True)
                        End If
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If


            Case Parametros.Navegacion.keyEditar
                If Not BtEditar.Enabled Then Exit Select
                If ComprobarPresupuestoNoEnReposo(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")) = False Then
                    Exit Select
                End If
                ' The current sale's customer and seller are switched to the quote's before the
                ' edit dialog opens and restored after it closes. The value -1 in iVendedor and
                ' iPresupuestoCliente means there is nothing to restore.
                frmPresupuestosEdit = New frmPresupuestosEditar
                iVendedor = -1
                iPresupuestoCliente = -1


                With frmPresupuestosEdit
                    'Edito el documento
                    .Observaciones = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones") Is DBNull.Value, "", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones"))
                    .Presupuesto = Presupuesto
                    .Aceptado = (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida(Me.Name, "Aceptado", False))

                    .Contacto = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "PersonaDeContacto") Is DBNull.Value, "", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "PersonaDeContacto"))
                    ' The customer is switched only when the quote's customer differs from the
                    ' sale's, and the original code is kept for the restore below.
                    If Not (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente") = Venta.Cliente.Rows(0)("CodigoDeCliente")) Then
                        iPresupuestoCliente = Venta.Cliente.Rows(0)("CodigoDeCliente") 'Guardo el código original del cliente
                        Aplicacion.Venta.CambioDeCliente(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente"), Nothing)
                        Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                    End If
                    ' A quote seller of 0 means the quote has no seller, so the sale's seller is
                    ' kept.
                    If Not (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") = 0) Then       'Si hay vendedor en el documento
                        If Not (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") = Venta.Vendedor.Rows(0)("Vendedor")) Then      'Y es diferente al vendedor de la venta
                            iVendedor = Venta.Vendedor.Rows(0)("Vendedor")                  'Almaceno el vendedor de la tienda para restaurarlo
                            Aplicacion.Venta.CambioDeVendedor(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor"))           'Y cargo el del documento
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                        End If
                    End If

                    ' On OK, the grid row is updated in place from the dialog and from the
                    ' customer and seller the sale now holds, without reloading from the database.
                    If frmPresupuestosEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones", frmPresupuestosEdit.Observaciones)
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente", Venta.Cliente.Rows(0)("CodigoDeCliente"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Nombre", Venta.Cliente.Rows(0)("Nombre"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor", Venta.Vendedor.Rows(0)("Vendedor"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Situacion", IIf(.Aceptado, Aplicacion.CadenaTraducida(Me.Name, "Aceptado", False), Aplicacion.CadenaTraducida("Generico", "Pendiente", False)))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "PersonaDeContacto", .Contacto)
                    End If


                    .Close()
                    .Dispose()

                    ' A value is restored only if it was switched and the sale's current value
                    ' differs from the original. For example, with sale seller 3 and quote seller
                    ' 5, iVendedor is 3 and the sale switches to 5. After the dialog, 5 differs
                    ' from 3, so seller 3 is put back.
                    If iVendedor <> -1 AndAlso iVendedor <> Venta.Vendedor.Rows(0)("Vendedor") Then
                        Aplicacion.Venta.CambioDeVendedor(iVendedor)
                        Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                    End If
                    If iPresupuestoCliente <> -1 AndAlso iPresupuestoCliente <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                        Aplicacion.Venta.CambioDeCliente(iPresupuestoCliente, Nothing)
                        Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                    End If
                End With


            Case Parametros.Navegacion.keyEliminar
                If ComprobarPresupuestoNoEnReposo(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")) = False Then
                    Exit Select
                End If
                If Not (BtBorrar.Enabled) Then Exit Select
                ' Delete on the auto-filter row only clears the focused filter cell and sends a
                ' Backspace. On a data row, the user confirms first and the quote is then
                ' cancelled.
                If GCabecera.FocusedRowHandle = -999997 Then
                    GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.FocusedColumn.FieldName, "")
                    SendKeys.Send("{BS}")
                Else
                    Dim strSerie As String = ""
                    Dim lNumPed As Long
                    Dim iAño As Integer
                    ' CodigoDeDocumento is given the row's Codigo text and fills strSerie, lNumPed
                    ' and iAño, which the delete statements and the service call use.
                    Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), strSerie, lNumPed, iAño)

                    sMensaje = Aplicacion.CadenaTraducida(Me.Name, "msg_Eliminar", False)
                    sMensaje = String.Format(sMensaje, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"))

                    If XtraMessageBox.Show(sMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                        Exit Select
                    End If

                    ' A transaction is started on the shared connection and stored in one of two
                    ' shared variables chosen by blnSQLCompac. Every exit below either commits it
                    ' or rolls it back.
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT = VGSQL.VGCnn().BeginTransaction()
                    Else
                        TransactionCobrarSQL = VGSQL.VGCnn().BeginTransaction()
                    End If

                    Try

                        ' In remote mode, the service reports failure through strError. A
                        ' non-empty message is shown, the transaction is rolled back, and the grid
                        ' is left untouched.
                        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
                            Dim strError As String
                            strError = ""
                            WS.EliminarPresupuesto(iOfficeClienteID, lNumPed, strSerie, iAño, strError)
                            If strError <> "" Then
                                MsgBox(strError)
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If
                                Exit Select
                            End If
                        Else
                            strDeleteSQL = "DELETE FROM DetallePresupuestos WHERE Serie='{0}' AND Año={1} AND Numero={2}"
                            strDeleteSQL = String.Format(strDeleteSQL, LiteralSQL(strSerie), iAño, lNumPed)
                            VGSQL.ExecuteSQL(strDeleteSQL, False, True)

                            strDeleteSQL = "INSERT INTO DetallePresupuestos (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin)"
                            strDeleteSQL = strDeleteSQL & " VALUES ({0},'{1}',{2},{3},'{4}','{5}')"
                            strDeleteSQL = String.Format(strDeleteSQL, iAño, LiteralSQL(strSerie), lNumPed, 1, "*** ANULADO ***", "C")
                            VGSQL.ExecuteSQL(strDeleteSQL, False, True)

                            strDeleteSQL = "UPDATE Presupuestos SET Estado='C' WHERE  Serie='{0}' AND Año={1} AND Numero={2}"
                            strDeleteSQL = String.Format(strDeleteSQL, LiteralSQL(strSerie), iAño, lNumPed)
                            VGSQL.ExecuteSQL(strDeleteSQL, False, True)
                        End If

                        'Auditoria-------------------------------------
                        Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), "B")

                        GCabecera.DeleteRow(GCabecera.FocusedRowHandle)

                        If blnSQLCompac Then
                            TransactionCobrarCOMPACT.Commit()
                        Else
                            TransactionCobrarSQL.Commit()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        If blnSQLCompac Then
                            TransactionCobrarCOMPACT.Rollback()
                        Else
                            TransactionCobrarSQL.Rollback()
                        End If
                    End Try
                End If

            Case Parametros.Navegacion.keyImprimir
                If Not (BtImprimir.Enabled) Then Exit Select

                Imprimir()
            ' Turns the quote into a customer order. Total is read again from the database (NULL
            ' becomes 0) and the order header dialog opens prefilled from the quote. On OK, the
            ' quote is marked Aceptado=1 and VentaGenerada=1 and the list is reloaded, which drops
            ' the quote because both queries require VentaGenerada=0.
            Case Parametros.Navegacion.keyPedido
                If Not (BtGenerar.Enabled) Then Exit Select

                If ComprobarPresupuestoNoEnReposo(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")) = False Then
                    Exit Select
                End If

                Dim dblImporte As Double
                Dim strSQLImporte As String
                sPresupuesto = ""
                Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), sPresupuesto, lNumero, iAños)

                strSQLImporte = "SELECT CASE WHEN Total IS NULL THEN 0 ELSE Total END AS Total FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                strSQLImporte = String.Format(strSQLImporte, iAños, LiteralSQL(sPresupuesto), lNumero)


                If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
                    dblImporte = WS.ObtenerValor(iOfficeClienteID, strSQLImporte)
                Else
                    dblImporte = VGSQL.ExecuteSQLScalar(strSQLImporte, True)
                End If


                Dim frmPedido As New frmPedidoDeClienteEditarCab
                With frmPedido
                    .TotalImporte = dblImporte
                    .PedidoClienteCentral = False
                    ' The delivery date is the date from ObtenerFecha plus the configured number
                    ' of delivery days; with 3 configured, delivery falls three days after that
                    ' date. The delivery hour comes from the local clock.
                    .FechaEntrega = DateAdd(DateInterval.Day, Parametros.PedidoCliente.Configuracion.intDiasEntrega, Aplicacion.ObtenerFecha(False))
                    .HoraEntrega = Now.Hour.ToString & ":" & Now.Minute.ToString
                    .Observaciones = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones") Is DBNull.Value, "", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones"))
                    .FormaPago = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                    ' Pedido receives the focused quote's code, and EsPresupuesto plus the quote's
                    ' customer and seller tell the dialog where the order comes from.
                    .Pedido = Presupuesto
                    .EsPresupuesto = True
                    .PresupuestoCliente = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente")
                    .PresupuestoVendedor = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor")

                    If frmPedido.ShowDialog = Windows.Forms.DialogResult.OK Then
                        strSQLImporte = "UPDATE Presupuestos SET Aceptado=1, VentaGenerada=1 WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                        strSQLImporte = String.Format(strSQLImporte, iAños, LiteralSQL(sPresupuesto), lNumero)
                        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then
                            WS.EjecutarQuery(iOfficeClienteID, strSQLImporte)
                        Else
                            VGSQL.ExecuteSQL(strSQLImporte, False, True)
                        End If
                        InitData()
                    End If

                    .Close()
                    .Dispose()
                End With

            Case Else
                ' An unmapped key returns False, so KeyDown leaves it for the form or grid to
                ' handle.
                blnProcesada = False

        End Select

        Return blnProcesada

    End Function

    ''' <summary>
    ''' Fetches the focused quote's header and lines and passes both tables to ImprimirPresupuesto.
    ''' A cursor from CargarCursorWS is shown while loading. In remote mode, the header comes from
    ''' the service's CargarPresupuesto call, so the header SELECT is used only locally.
    ''' </summary>
    Private Sub Imprimir()
        Dim dtsPresupuesto As DataTable
        Dim dtsDetallesPresupuesto As DataTable
        Dim lNumero As Long
        Dim iAño As Integer
        Dim sPresupuesto As String = ""


        Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS(Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False))

        Helpers.DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), sPresupuesto, lNumero, iAño)

        Dim sqlSelect As String
        Dim sqlSelectDetalles As String

        sqlSelect = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
        sqlSelect = String.Format(sqlSelect, iAño, LiteralSQL(sPresupuesto), lNumero)
        sqlSelectDetalles = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
        sqlSelectDetalles = String.Format(sqlSelectDetalles, iAño, LiteralSQL(sPresupuesto), lNumero)

        If Not (blnUtilizarWS = False OrElse dttTienda.Rows(0)("OnlinePresupuestos") = False) Then

            dtsPresupuesto = WS.CargarPresupuesto(iOfficeClienteID, iAño, sPresupuesto, lNumero).Tables(0).Copy
            dtsDetallesPresupuesto = WS.Obtener(iOfficeClienteID, sqlSelectDetalles).Tables(0).Copy
            Helpers.DAL.Rutinas.AdjustDSTimeZone(dtsDetallesPresupuesto)


        Else
            dtsPresupuesto = VGSQL.ExecuteSQL2DT(sqlSelect, False, True)
            dtsDetallesPresupuesto = VGSQL.ExecuteSQL2DT(sqlSelectDetalles, False, True)
        End If

        Me.Cursor = Cursors.Default

        Helpers.DAL.Rutinas.ImprimirPresupuesto(dtsPresupuesto, dtsDetallesPresupuesto)

    End Sub



    Private Sub PreparaLayout()

        ' A positive configured row height wins. Otherwise, touch screens get 30 px rows, and
        ' other screens keep the grid's default height.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        ElseIf Parametros.General.Configuracion.blnPantallaTactil Then
            GCabecera.RowHeight = 30
        End If


        With Me
            .Text = CadenaTraducida(Me.Name, "FormText", False)
            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtAceptar.Text = Parametros.Navegacion.strAceptar
            .BtImprimir.Text = Parametros.Navegacion.strImprimir
            .BtEditar.Text = Parametros.Navegacion.strEditar

            .BtAnterior.Text = Parametros.Navegacion.strAnterior
            .BtSiguiente.Text = Parametros.Navegacion.strSiguiente

            .BtBorrar.Text = Parametros.Navegacion.strEliminar
            .BtGenerar.Text = Parametros.Navegacion.strPedido & "..."


            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = DirectCast(resImagenes.GetResource("General.Aceptar.png"), Image)
                .BtSalir.ImageButton = DirectCast(resImagenes.GetResource("General.Salir.png"), Image)

                .BtImprimir.ImageButton = DirectCast(resImagenes.GetResource("General.ImprimirResumen.png"), Image)
                .BtEditar.ImageButton = DirectCast(resImagenes.GetResource("General.Editar.png"), Image)
                .BtAnterior.ImageButton = DirectCast(resImagenes.GetResource("General.Anterior1.png"), Image)
                .BtSiguiente.ImageButton = DirectCast(resImagenes.GetResource("General.Siguiente1.png"), Image)
                .BtBorrar.ImageButton = DirectCast(resImagenes.GetResource("General.Borrar.png"), Image)
                .BtGenerar.ImageButton = DirectCast(resImagenes.GetResource("General.DocNuevo.png"), Image)
            End If

            ' BtBorrar starts from a configuration flag. Load disables it again when the list is
            ' empty.
            .BtBorrar.Enabled = Parametros.Especiales.PedidoCliente.blnPermitirBorrar
        End With
    End Sub

    ''' <summary>
    ''' Each button routes through ProcesaTecla with its matching navigation key, so buttons and
    ''' keys go through the same enabled, permission and held-sale checks.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, TeclaAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub
    Private Sub BtEditar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEditar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyEditar)

    End Sub

    Private Sub BtAnterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAnterior.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtSiguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtSiguiente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub

    ''' <summary>
    ''' Delete is the only button that passes OcultoBorrarVenta, matching KeyDown, so the seller
    ''' permission applies both to the button and to the key.
    ''' </summary>
    Private Sub BtBorrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtBorrar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyEliminar, "OcultoBorrarVenta")
    End Sub

    Private Sub BtImprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub BtGenerar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtGenerar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyPedido)
    End Sub

    ''' <summary>
    ''' Double-clicking a header row is treated the same as the accept button.
    ''' </summary>
    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GCabecera.DoubleClick
        ProcesaTecla(sender, TeclaAceptar)
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        ' On touch screens blnSaltarFiltro is True while the auto-filter row is focused.
        ' Leaving it for a data row moves focus to Total.
        If Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle >= 0 Then
                GCabecera.FocusedColumn = GCabecera.Columns("Total")
            End If
        End If

        ' Presupuesto follows the newly focused data row, read through e.FocusedRowHandle.
        ' Focusing the auto-filter row leaves the previous code in place.
        If GCabecera.FocusedRowHandle <> -999997 Then
            Presupuesto = GCabecera.GetRowCellValue(e.FocusedRowHandle, "Codigo")
        End If
        ' The flag is updated after the check above, so that check reflects whether the previous
        ' row was the filter row.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = -999997 Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If
        blnCargando = False
    End Sub

    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        ' On touch screens, moving between cells of the filter row opens an on-screen keyboard
        ' prefilled with the cell's current text. OK writes the buffer back as the filter value.
        ' With blnCondicionLike on, a non-empty entry such as abc becomes *abc, while an empty
        ' entry stays empty. Cancel leaves the filter unchanged.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle < 0 Then
                Dim sText As String
                Dim frmTeclado As frmTecladoEmergente
                Dim sValor As String
                sText = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))
                If sText Is Nothing Then sText = ""

                'Creo el nuevo teclado
                frmTeclado = New frmTecladoEmergente(sText)
                With frmTeclado
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = e.FocusedColumn.Caption

                    If .ShowDialog(Me) = DialogResult.OK Then
                        If Parametros.Articulos.Formulario.blnCondicionLike Then
                            If .Buffer = "" Then
                                sValor = ""
                            Else
                                sValor = "*" & .Buffer
                            End If

                        Else
                            sValor = .Buffer
                        End If

                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, sValor)
                    Else
                        Debug.WriteLine("blnSaltarFiltro= " & blnSaltarFiltro & "   GCabecera.FocusedRowHandle= " & GCabecera.FocusedRowHandle)
                    End If

                    .Dispose()
                End With
            End If
        End If

    End Sub
#End Region

    Private Sub GCabecera_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GCabecera.CustomDrawCell

        ' Applies the header font on every cell draw, on top of the fonts set through SetFont in
        ' FormateaGrid.
        e.Appearance.Font = Parametros.PedidoCliente.Formulario.fntFuenteCabecera

    End Sub

    Private Sub GCabecera_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GCabecera.RowStyle


    End Sub


    Private Sub GCabecera_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GCabecera.RowCellStyle

        ' Rows whose Situacion equals the translated Aceptado text get a fixed background colour,
        ' with both gradient ends the same. Such rows appear only while bVerFinalizados is True.
        If GCabecera.GetRowCellValue(e.RowHandle, "Situacion") = Aplicacion.CadenaTraducida(Me.Name, "Aceptado", False) Then
            e.Appearance.BackColor2 = Color.FromArgb(216, 228, 248)
            e.Appearance.BackColor = Color.FromArgb(216, 228, 248)
        End If

    End Sub

    Private Sub GDetalles_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GDetalles.RowStyle

    End Sub
    Private Sub GCabecera_MasterRowExpanded(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomMasterRowEventArgs) Handles GCabecera.MasterRowExpanded

    End Sub

    Private Sub GCabecera_ShowGridMenu(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GCabecera.ShowGridMenu
        ' Every column header menu gets a check item whose state mirrors bVerFinalizados. The menu
        ' is built each time it opens, so the check mark always follows the current value.
        If (e.MenuType = GridMenuType.Column) Then
            Dim gridMenu As DevExpress.XtraGrid.Menu.GridViewColumnMenu = e.Menu
            ' Add a checkbox item in the menu which uses an event defined below.
            If (gridMenu.Column IsNot Nothing) Then
                gridMenu.Items.Add(CreateCheckItem(Aplicacion.CadenaTraducida("Generico", "Mostrar", False) & " " & Aplicacion.CadenaTraducida(Me.Name, "PresupuestosAceptados", False).ToLower, gridMenu.Column, bVerFinalizados, DevExpress.XtraGrid.Columns.FixedStyle.Left))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a DXMenuCheckItem with the given caption, state and image, and attaches
    ''' OnVerFinalizados as its click handler.
    ''' </summary>
    Private Function CreateCheckItem(ByVal caption As String, ByVal column As DevExpress.XtraGrid.Columns.GridColumn, ByVal bChecked As Boolean, ByVal style As DevExpress.XtraGrid.Columns.FixedStyle, Optional ByVal image As Image = Nothing) As DevExpress.Utils.Menu.DXMenuCheckItem
        Dim item As DevExpress.Utils.Menu.DXMenuCheckItem = New DevExpress.Utils.Menu.DXMenuCheckItem(caption, bChecked, image, New System.EventHandler(AddressOf OnVerFinalizados))
        Return item
    End Function

    Private Sub OnVerFinalizados(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Flips the filter and reloads from the data source. Navigation and print follow whether
        ' any row is now loaded. Accept, edit, delete and generate are not changed here, so they
        ' keep whatever state Load left them in.
        bVerFinalizados = Not (bVerFinalizados)
        InitData()

        BtAnterior.Enabled = GCabecera.RowCount > 0
        BtSiguiente.Enabled = GCabecera.RowCount > 0
        BtImprimir.Enabled = GCabecera.RowCount > 0

    End Sub

End Class
