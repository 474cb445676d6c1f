' Lets the user choose a warehouse for each line of the current sale, a budget or a customer
' order, and stores that choice. On load it reads the default outgoing warehouse and the warehouse
' list. It then fills the grid from a copy of Venta.Lineas when Pedido is empty, or otherwise from
' the detail rows of the document in Pedido, with every warehouse shown as "code - name" text. On
' accept, ProcesaTecla cuts the code back out of that text and writes it to Venta.Lineas or to the
' detail table. Pedido, EsPresupuesto and PedidoClienteCentral must be set before the form loads,
' because they decide which rows are read and written and whether that goes through the web
' service or the local database.
Option Strict Off
Option Explicit On 

Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Parametros

Public Class frmAlmacenPorLinea
    ''' <summary>
    ''' Document code. When it is empty, the form works on the in-memory sale lines instead of a
    ''' stored document.
    ''' </summary>
    Private sPedido As String
    Private bPedidoCliente As Boolean
    Private blnEsPresupuesto As Boolean

    ''' <summary>
    ''' When true, reads and writes go to DetallePresupuestos and the store flag OnlinePresupuestos
    ''' decides the web service path, so PedidoClienteCentral is not consulted.
    ''' </summary>
    Public Property EsPresupuesto() As Boolean
        Get
            Return blnEsPresupuesto
        End Get
        Set(ByVal Value As Boolean)
            blnEsPresupuesto = Value
        End Set
    End Property


    Public Property Pedido() As String
        Get
            Pedido = sPedido
        End Get
        Set(ByVal Value As String)
            sPedido = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects which store flag governs web service use for customer orders: OnlinePedidosCliente
    ''' when true, OnlineEncargos when false.
    ''' </summary>
    Public Property PedidoClienteCentral() As Boolean
        Get
            PedidoClienteCentral = bPedidoCliente
        End Get
        Set(ByVal Value As Boolean)
            bPedidoCliente = Value
        End Set
    End Property

    Private Sub frmAlmacenPorLinea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Handled becomes true only for keys ProcesaTecla recognises, so every other key keeps its
        ' normal behaviour.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmAlmacenPorLinea_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dttAlmacenes As DataTable
        Dim AlmacenPosDefecto As Integer
        Try

            dttAlmacenes = Nothing
            Try
                ' AndAlso binds tighter than OrElse, so this reads (central and WS and
                ' OnlinePedidosCliente) or (not central and WS and OnlineEncargos). For example,
                ' central=False with OnlineEncargos=True takes the web service branch.
                If PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) OrElse Not PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                    AlmacenPosDefecto = Convert.ToInt32(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT AlmacenSalida FROM Empresa WHERE NumeroDeEmpresa=" & General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")))
                    dttAlmacenes = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT CodigoDeAlmacen,NombreDelAlmacen FROM Almacenes").Tables(0).Copy
                Else
                    ' Local path: the default comes from the company row already loaded, and the
                    ' list is ordered by warehouse code.
                    AlmacenPosDefecto = General.Empresa.dttEmpresa.Rows(0)("AlmacenSalida")
                    dttAlmacenes = VGSQL.ExecuteSQL2DT("SELECT CodigoDeAlmacen,NombreDelAlmacen FROM Almacenes ORDER BY CodigoDeAlmacen", False, True)
                End If
            Catch ex As Exception
                Aplicacion.GuardarError(ex.Message, ex.StackTrace.ToString)
                ' If either lookup fails, the error is logged and the store number becomes the
                ' default warehouse. dttAlmacenes may stay Nothing, which the check below handles
                ' by leaving the combo empty.
                AlmacenPosDefecto = Aplicacion.intNumeroDeTienda
            End Try

            CbAlmacenes.Items.Clear()
            If dttAlmacenes IsNot Nothing Then
                For I As Integer = 0 To dttAlmacenes.Rows.Count - 1
                    ' Combo entries use the same "code - name" form as the grid cells, so the code
                    ' can be cut out on accept whichever way the cell got its value.
                    CbAlmacenes.Items.Add(dttAlmacenes.Rows(I)("CodigoDeAlmacen") & " - " & dttAlmacenes.Rows(I)("NombreDelAlmacen"))
                Next
            End If

            Dim dttLineas As DataTable
            If Pedido = "" Then ' Para sel caso en que se el pase para ajustar las cantidades servidas
                ' Works on a copy so the display text "code - name" never reaches Venta.Lineas.
                ' Only the bare code is written back, on accept.
                dttLineas = Venta.Lineas.Copy
                Dim sNombreAlmacen As String
                ' The default warehouse's name is looked up once, outside the loop, because every
                ' line without a warehouse reuses it.
                sNombreAlmacen = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END as NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen=" & AlmacenPosDefecto, True)


                For I As Integer = 0 To dttLineas.Rows.Count - 1
                    If dttLineas.Rows(I)("Almacen") Is DBNull.Value Then
                        ' Example: a default of 2 whose name is "Central" gives the cell "2 -
                        ' Central".
                        dttLineas.Rows(I)("Almacen") = AlmacenPosDefecto & " - " & sNombreAlmacen
                    Else

                        ' A line that already has a warehouse gets its name appended, taken from
                        ' the same source (web service or local) that the flags chose for the
                        ' warehouse list.
                        If PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) Then
                            dttLineas.Rows(I)("Almacen") = dttLineas.Rows(I)("Almacen") & " - " & Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END as NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen=" & dttLineas.Rows(I)("Almacen"))
                        ElseIf Not PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                            dttLineas.Rows(I)("Almacen") = dttLineas.Rows(I)("Almacen") & " - " & Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END as NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen=" & dttLineas.Rows(I)("Almacen"))
                        Else
                            dttLineas.Rows(I)("Almacen") = dttLineas.Rows(I)("Almacen") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END as NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen=" & dttLineas.Rows(I)("Almacen"), True)
                        End If
                    End If
                Next
            Else
                Dim nNumeroLinea As Long
                Dim nEjercicio As Integer
                Dim sSerie As String
                Dim sSQL As String

                sSerie = ""
                ' The serie, number and year used in the WHERE clause below are the variables
                ' passed to this call together with Pedido.
                DAL.Rutinas.CodigoDeDocumento(Pedido, sSerie, nNumeroLinea, nEjercicio)
                Dim dtbLineas As DataTable
                If EsPresupuesto Then
                    ' If a detail row's Almacen is NULL, the concatenation gives NULL under SQL
                    ' Server's default settings, so that grid cell arrives as DBNull. The column
                    ' is aliased CantidadFacturada because PreparaLayout captions a column with
                    ' that name.
                    sSQL = "SELECT Contador,CodigoDeArticulo,Descripcion,Cantidad As CantidadFacturada, (cast(Almacen AS nvarchar(10))+ ' - ' + CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END) as Almacen "
                    sSQL &= " FROM DetallePresupuestos LEFT JOIN Almacenes ON DetallePresupuestos.Almacen= Almacenes.CodigoDeAlmacen "
                    sSQL &= " WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                    ' Single quotes in the serie are doubled so the value cannot end the SQL
                    ' string literal early.
                    sSQL = String.Format(sSQL, nNumeroLinea, Replace(sSerie, "'", "''"), nEjercicio)

                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                        dtbLineas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                    Else
                        dtbLineas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    End If
                Else
                    sSQL = "SELECT Contador,CodigoDeArticulo,Descripcion,Cantidad As CantidadFacturada, (cast(Almacen AS nvarchar(10))+ ' - ' + CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END) as Almacen "
                    sSQL &= " FROM DetallePedidosCliente LEFT JOIN Almacenes ON DetallePedidosCliente.Almacen= Almacenes.CodigoDeAlmacen "
                    sSQL &= " WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                    sSQL = String.Format(sSQL, nNumeroLinea, Replace(sSerie, "'", "''"), nEjercicio)

                    ' The same flag test as in the warehouse lookup decides whether the order
                    ' lines come from the web service or the local database.
                    If PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) Then
                        dtbLineas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                    ElseIf Not PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                        dtbLineas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                    Else
                        dtbLineas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    End If
                End If


                GridPrincipal.DataSource = dtbLineas
                PreparaLayout()
                GCabecera.BestFitColumns()

                ' Returning here skips the binding below, which only applies to the sale-lines
                ' branch, where dttLineas is set.
                Exit Sub
            End If


            GridPrincipal.DataSource = dttLineas

            PreparaLayout()
            GCabecera.BestFitColumns()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' Both buttons go through ProcesaTecla, so clicking a button and pressing its key act the
        ' same way.
        ProcesaTecla(sender, Navegacion.keyAceptar)
    End Sub
    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    Private Sub CbAlmacenes_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbAlmacenes.EditValueChanged
        Dim Editor As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        ' Copies the selected combo text into the focused grid row's Almacen cell. That text is
        ' later parsed on accept.
        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Almacen", CbAlmacenes.Items(Editor.SelectedIndex))
    End Sub
    ''' <summary>
    ''' Applies row height, window title, button texts and images, fonts and column captions. It is
    ''' called after the grid's data source is set in both Load branches.
    ''' </summary>
    Private Sub PreparaLayout()

        With Me
            ' A configured row height above zero takes precedence. Otherwise touch screens get 30,
            ' and any other setup keeps the grid's own height.
            If General.Configuracion.intAltoFilaEnGrids > 0 Then
                GCabecera.RowHeight = General.Configuracion.intAltoFilaEnGrids
            ElseIf General.Configuracion.blnPantallaTactil Then
                GCabecera.RowHeight = 30
            End If

            'Text
            .Text = Aplicacion.CadenaTraducida("Generico", "Almacen", False) & " " & Aplicacion.CadenaTraducida("Generico", "pnbSalida", False).ToLower

            .BtSalir.Text = Navegacion.strSalir
            .BtAceptar.Text = Navegacion.strAceptar

            If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            End If

            Grid.SetFont(GCabecera, GridSection.Cabecera, PedidoCliente.Formulario.fntFuenteCabecera)
            Grid.SetFont(GCabecera, GridSection.Vista, PedidoCliente.Formulario.fntFuenteCabecera)

            ' The article code column uses the company's LiteralModelo only when it is neither
            ' DBNull nor empty. In every other case it uses the translated default caption.
            If Not General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") Is DBNull.Value Then
                If General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
                    GCabecera.Columns("CodigoDeArticulo").Caption = General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
                Else
                    GCabecera.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
                End If
            Else
                GCabecera.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
            End If
            GCabecera.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("Generico", "Descripcion", False)
            GCabecera.Columns("CantidadFacturada").Caption = Aplicacion.CadenaTraducida("Generico", "Cantidad", False)
            GCabecera.Columns("Almacen").Caption = Aplicacion.CadenaTraducida("Generico", "Almacen", False)
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the key is one of the two navigation keys it handles. The Load KeyDown
    ''' handler uses this result as e.Handled.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ' Assumes the key is handled. Only Case Else resets the result to False.
        ProcesaTecla = True
        Dim IndGrid As Integer
        Dim IndLineas As Integer
        Dim sSQL As String
        Select Case Key
            Case Navegacion.keySalir
                Me.DialogResult = DialogResult.Cancel
            Case Navegacion.keyAceptar
                If Pedido = "" Then ' Para el caso en que se pase para ajustar las cantidades servidas
                    ' Each grid row is matched to its sale line by Contador. Exit For stops the
                    ' inner search at the first match, and grid rows with no match change nothing.
                    For IndGrid = 0 To GCabecera.RowCount - 1
                        For IndLineas = 0 To Venta.Lineas.Rows.Count - 1
                            If GCabecera.GetRowCellValue(IndGrid, "Contador") = Venta.Lineas.Rows(IndLineas)("Contador") Then
                                ' The code is the text before " - ". For "12 - Central", InStr
                                ' gives 3, Mid(…,1,3) gives "12 " and Trim leaves "12". Text
                                ' without the separator makes InStr return 0 and yields an empty
                                ' string.
                                Venta.Lineas.Rows(IndLineas)("Almacen") = Trim(Mid(GCabecera.GetRowCellValue(IndGrid, "Almacen"), 1, InStr(GCabecera.GetRowCellValue(IndGrid, "Almacen"), " - ")))
                                Exit For
                            End If
                        Next
                    Next
                Else
                    For IndGrid = 0 To GCabecera.RowCount - 1
                        ' A row still without a warehouse keeps its stored value.
                        If IsDBNull(GCabecera.GetRowCellValue(IndGrid, "Almacen")) Then Continue For
                        If EsPresupuesto Then
                            ' Each update targets a single detail row through its Contador and
                            ' writes only the warehouse code cut from the cell text.
                            sSQL = "UPDATE DetallePresupuestos SET Almacen=" & Trim(Mid(GCabecera.GetRowCellValue(IndGrid, "Almacen"), 1, InStr(GCabecera.GetRowCellValue(IndGrid, "Almacen"), " - ")))
                            sSQL = sSQL & " WHERE Contador= " & GCabecera.GetRowCellValue(IndGrid, "Contador")
                            ' The write goes to the same place the lines were read from, using the
                            ' same flags as in Load.
                            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            Else
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        Else
                            sSQL = "UPDATE DetallePedidosCliente SET Almacen=" & Trim(Mid(GCabecera.GetRowCellValue(IndGrid, "Almacen"), 1, InStr(GCabecera.GetRowCellValue(IndGrid, "Almacen"), " - ")))
                            sSQL = sSQL & " WHERE Contador= " & GCabecera.GetRowCellValue(IndGrid, "Contador")
                            ' Customer order lines are written through the web service or locally,
                            ' using the same PedidoClienteCentral flag test that chose where they
                            ' were read from.
                            If PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) Then
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            ElseIf Not PedidoClienteCentral AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            Else
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        End If
                    Next
                End If
                ' DialogResult is set only after all rows are written. On a form shown as a
                ' dialog, this also closes it.
                Me.DialogResult = DialogResult.OK

            Case Else

                ' Any key other than accept or exit is left unhandled.
                ProcesaTecla = False
        End Select
    End Function
End Class
