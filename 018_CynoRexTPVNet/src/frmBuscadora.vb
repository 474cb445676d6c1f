''' <summary>
''' A search dialog that loads the rows returned by Consulta into a grid and hands back the Campo
''' value of the chosen row or rows through Resultado. On load, Tipo "Articulos" tries the web
''' service when it is enabled and the store allows online articles, and falls back to SQL if that
''' call fails; every other Tipo goes to SQL. Key presses, both buttons and double-clicks all pass
''' through ProcesaTecla, which builds Resultado and sets DialogResult. On touch screens,
''' blnSaltarFiltro tracks whether focus sits on the auto-filter row, so that filter cells can be
''' typed through an on-screen keyboard. Callers set Tipo, Consulta, Campo and SeleccionMultiple
''' before the form loads.
''' </summary>
Public Class frmBuscadora

    Dim sConsulta As String
    Dim sCampo As String
    Dim sResultado As String
    ''' <summary>
    ''' True while a touch-screen user is on the auto-filter row. Load clears it, Activated sets it,
    ''' and FocusedRowChanged recomputes it after each row move.
    ''' </summary>
    Dim blnSaltarFiltro As Boolean
    Dim sTipo As String
    Dim bSeleccionMultiple As Boolean

#Region "Properties"

    ''' <summary>Tipo de la buscadora (Articulos, ...)</summary>
    Public Property Tipo() As String
        Get
            Return sTipo
        End Get
        Set(ByVal Value As String)
            sTipo = Value
        End Set
    End Property

    ''' <summary>Consulta que se ejecutara para obtener los datos a mostrar</summary>
    Public Property Consulta() As String
        Get
            Return sConsulta
        End Get
        Set(ByVal Value As String)
            sConsulta = Value
        End Set
    End Property

    ''' <summary>Nombre del campo al que se asignara la seleccion de la buscadora</summary>
    Public Property Campo() As String
        Get
            Return sCampo
        End Get
        Set(ByVal Value As String)
            sCampo = Value
        End Set
    End Property

    ''' <summary>Valor seleccionado en la buscadora para devolver al formulario que la llama</summary>
    Public Property Resultado() As String
        Get
            Return sResultado
        End Get
        Set(ByVal Value As String)
            sResultado = Value
        End Set
    End Property

    ''' <summary>Indica si se podran seleccionar varios elementos al mismo tiempo</summary>
    Public Property SeleccionMultiple() As Boolean
        Get
            Return bSeleccionMultiple
        End Get
        Set(ByVal value As Boolean)
            bSeleccionMultiple = value
        End Set
    End Property

#End Region

#Region "Eventos del Sistema"

    Private Sub frmBuscadora_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Set on every activation, so the keyboard can open on the filter row before any row
        ' change has happened.
        blnSaltarFiltro = True
    End Sub

    Private Sub frmBuscadora_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only the keySalir and keyAceptar keys are marked handled. Any other key goes on to
        ' normal processing. KeyData includes modifiers, so a modified key does not match.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmBuscadora_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtt As DataTable
        Dim dtc As DataColumn

        ' Cleared before binding, so grid focus events raised during loading do not open the
        ' keyboard.
        blnSaltarFiltro = False

        Try

            dtc = New DataColumn

            Select Case Tipo

                Case "Articulos"

                    ' Rows(0) needs at least one store row. If there is none, the outer Catch
                    ' shows the error.
                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) Then
                        Try
                            Aplicacion.blnDesactivadosWS = False
                            ' Copy gives the grid a table of its own, separate from the DataSet
                            ' the service returned.
                            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, Consulta).Tables(0).Copy
                        Catch ex As Exception
                            ' Fallback after a web service failure. blnDesactivadosWS is set only
                            ' after this SQL call succeeds; if it throws too, the outer Catch
                            ' handles it.
                            dtt = VGSQL.ExecuteSQL2DT(Consulta, False, True)
                            Aplicacion.blnDesactivadosWS = True
                        End Try
                    Else
                        dtt = VGSQL.ExecuteSQL2DT(Consulta, False, True)
                    End If

                Case Else

                    dtt = VGSQL.ExecuteSQL2DT(Consulta, False, True)

            End Select


            ' The checkbox column is named "Seleccionar", and PreparaLayout, CellValueChanging and
            ' ProcesaTecla all look it up by that name. Its default of False leaves every row
            ' unchecked.
            If SeleccionMultiple Then
                dtc.DataType = System.Type.GetType("System.Boolean")
                dtc.ColumnName = "Seleccionar"
                dtc.DefaultValue = False

                dtt.Columns.Add(dtc)
            End If

            ' PreparaLayout must run after binding, because the grid columns it styles are created
            ' from the bound table.
            GridPrincipal.DataSource = dtt
            PreparaLayout()

        Catch ex As Exception

            MsgBox(ex.Message)
            ' Resultado is cleared on failure, but the form stays open.
            sResultado = ""

        End Try

    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keySalir)
    End Sub

    Private Sub GCabecera_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GCabecera.CellValueChanging
        ' Writing the value as it changes commits a checkbox toggle at once, so ProcesaTecla reads
        ' the new state even while the cell editor is still open.
        If e.Column.FieldName = "Seleccionar" Then
            GCabecera.SetRowCellValue(e.RowHandle, "Seleccionar", e.Value)
        End If
    End Sub

    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GCabecera.DoubleClick
        ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        Dim frmTeclado As frmTecladoEmergente
        Dim buffer As String

        Try
            'Mostramos el teclado emergente solo en pantalla táctil y no cuando aparece el filtro o esta seleccionada la linea del filtro
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro AndAlso GCabecera.FocusedRowHandle < 0 Then

                ' The current filter text is read to prefill the keyboard. An empty filter yields
                ' Nothing, which is turned into "".
                buffer = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))

                If buffer Is Nothing Then buffer = ""

                frmTeclado = New frmTecladoEmergente(buffer)

                With frmTeclado

                    ' The keyboard is positioned against the frmVentas window, not against this
                    ' dialog.
                    .PadreTop = frmVentas.Top
                    .PadreHeight = frmVentas.Height
                    .PadreWight = frmVentas.Width
                    .HeightStatus = 0
                    .LeftVenta = frmVentas.Left

                    .Text = e.FocusedColumn.FieldName

                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        If CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnCondicionLike Then
                            ' With the like condition on, typing "ABC" stores "*ABC" as the
                            ' filter. An empty entry clears the filter rather than leaving a lone
                            ' "*".
                            If .Buffer = "" Then
                                buffer = ""
                            Else
                                buffer = "*" & .Buffer
                            End If
                        Else
                            buffer = .Buffer
                        End If

                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, _
                        e.FocusedColumn.FieldName, buffer)

                    End If

                    ' Disposed on both OK and cancel. Any exception in this handler is ignored.
                    .Dispose()
                End With

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        ' blnSaltarFiltro still holds the previous row's state here, so this runs when focus
        ' leaves the auto-filter row for a data row.
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro AndAlso GCabecera.FocusedRowHandle >= 0 Then
            ' Moves focus to the last column, so touch users land on the rightmost field.
            GCabecera.FocusedColumn = GCabecera.Columns(GCabecera.Columns.Count - 1)
        End If

        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If
    End Sub

#End Region

#Region "Subrutinas Internas"

    Private Sub PreparaLayout()

        With Me

            'La altura de las lineas del grid, por defecto en 30, se cambia si esta en los parametros
            If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
                'Cambiamos al tamaño definido en los parámetros 
                GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
            ElseIf Parametros.General.Configuracion.blnPantallaTactil Then
                'Cambiamos la altura por defecto de las lineas de los grids en pantalla táctil para visualizarlas con marcos
                GCabecera.RowHeight = 30
            End If

            ' The window title reuses the translated "Grid_Col_Seleccionar" text from
            ' frmSeleccionRecibos.
            .Text = CadenaTraducida("frmSeleccionRecibos", "Grid_Col_Seleccionar", False)
            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtAceptar.Text = Parametros.Navegacion.strAceptar

            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = CType(resImagenes.GetResource("General.Salir.png"), System.Drawing.Image)
                .BtAceptar.ImageButton = CType(resImagenes.GetResource("General.Aceptar.png"), System.Drawing.Image)
            End If

            'Cabeceras
            TelviZa.Win.Helpers.Grid.SetFont(Me.GCabecera, TelviZa.Win.Helpers.GridSection.HeaderPanel, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
            'Fuente de la grids
            TelviZa.Win.Helpers.Grid.SetFont(Me.GCabecera, TelviZa.Win.Helpers.GridSection.Rows, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)

            ' Guarded by SeleccionMultiple because the column only exists when Load added it.
            If SeleccionMultiple Then Me.GCabecera.Columns("Seleccionar").Caption = CadenaTraducida("frmSeleccionRecibos", "Grid_Col_Seleccionar", False)


            Dim Columna As Integer

            For Columna = 0 To GCabecera.Columns.Count - 1

                ' Columns are matched by Name "colSeleccionar". Every other column is made
                ' read-only and given a blank caption, which leaves those headers empty.
                If GCabecera.Columns(Columna).Name <> "colSeleccionar" Then
                    Me.GCabecera.Columns(Columna).OptionsColumn.AllowEdit = False
                    Me.GCabecera.Columns(Columna).Caption = " "
                Else
                    Me.GCabecera.Columns(Columna).OptionsColumn.AllowEdit = True
                End If

            Next


        End With
    End Sub

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ' True tells KeyDown the key was consumed. Case Else sets it back to False.
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keySalir

                ' Cancel leaves Resultado untouched.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAceptar

                Dim S As String

                S = ""

                With GCabecera

                    ' If no row is focused, for example in an empty grid, or only the filter row is,
                    ' Resultado is "" but the dialog still closes with OK.
                    If .FocusedRowHandle <> Int32.MinValue Then

                        If SeleccionMultiple Then

                            ' Y runs over the data row handles 0 to DataRowCount-1, which count
                            ' only the rows still showing after filtering. For example, if the
                            ' checked rows have Campo values "A" and "C", S becomes "A,C".
                            For Y As Integer = 0 To .DataRowCount - 1
                                If CBool(.GetRowCellValue(Y, "Seleccionar")) Then
                                    S = S & IIf(S = "", .GetRowCellValue(Y, Campo).ToString, "," & .GetRowCellValue(Y, Campo).ToString)
                                End If
                            Next

                            ' If nothing is checked, the focused data row is used, so multi-select
                            ' still works like a single pick.
                            If S = "" AndAlso .FocusedRowHandle <> DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then
                                S = .GetRowCellValue(.FocusedRowHandle, Campo).ToString
                            End If
                        ' In single mode, the filter row gives no value and S stays "".
                        ElseIf .FocusedRowHandle <> DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then
                            S = .GetRowCellValue(.FocusedRowHandle, Campo).ToString
                        End If

                    End If

                    ' Resultado is overwritten on every accept, even with "".
                    Resultado = S

                End With

                ' OK is set even when S is empty, so callers must check Resultado as well as the
                ' dialog result.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Else
                ProcesaTecla = False
        End Select

    End Function

#End Region

End Class
