' Shows the warehouse movement history of one article for a chosen store, starting from a chosen
' date, with a running stock balance. The caller must set Articulo before showing the form,
' because PreparaLayout reads the article's row for the title. On Load the form fills the screen,
' sets its captions, fills the grid, formats it and restores the saved grid layout. CargarGrid
' queries the web service or the local database and sums every movement before the date into one
' opening-balance row. It then lists each later movement with the balance after it. Edits to the
' store or date set dirty flags that the LostFocus handlers use to reload, while F2, the button
' and the store search reload directly.
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.PantallaPrincipal
Imports CynoRex.TPV.Net.Helpers.DAL

Public Class frmHistoricoMovimientos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Article code used by the title and by the movements query in CargarGrid.
    ''' </summary>
    Private MiArticulo As String
    ''' <summary>
    ''' Article row read in PreparaLayout; if the code matches no article, Rows(0) there throws.
    ''' </summary>
    Private dttMiArticulo As DataTable
    ''' <summary>
    ''' Screen size taken in Load; PosicionaControles sizes the form to it and lays out the controls
    ''' from it.
    ''' </summary>
    Private lAnchoMaximizado, lAltoMaximizado As Double
    ''' <summary>
    ''' Key under which the grid layout is saved on closing and restored on loading, so both must
    ''' use the same value.
    ''' </summary>
    Private strSeccionLayout As String = "frmHistoricoMovimientos.Grid"
    ''' <summary>
    ''' True from Load until the first Activated, so text changes made while the form is being
    ''' prepared do not mark the store or date as edited.
    ''' </summary>
    Private blnCargando As Boolean
    ''' <summary>
    ''' True when, in touch mode, the previously focused grid row was the auto-filter row; read by
    ''' both focus-change handlers.
    ''' </summary>
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Dirty flag set by txtTienda_TextChanged and consumed by txtTienda_LostFocus; explicit
    ''' reloads clear it so a later LostFocus does not reload again.
    ''' </summary>
    Dim bTiendaCambiada As Boolean = False
    ''' <summary>
    ''' Dirty flag set by DTFecha_TextChanged and consumed by DTFecha_LostFocus.
    ''' </summary>
    Dim bFechaCambiada As Boolean = False

    '''' <summary>
    '''' Constructor para la clase, no hace nada por el momento.
    '''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Setting the code also queries its Articulos row, so this must happen before the form loads.
    ''' </summary>
    Public Property Articulo() As String
        Get
            Return MiArticulo
        End Get
        Set(ByVal Value As String)
            ' The code is put in the query with single quotes doubled so it stays inside the
            ' string literal.
            MiArticulo = Value
            'Cargamos los datos del Articulo.
            dttMiArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos " & _
                                                "WHERE CodigoDeArticulo=N'" & _
                                                Replace(Value, "'", "''") & "'", False, True)
        End Set
    End Property

    ''' <summary>
    ''' Needs the columns CargarGrid creates by binding the data, so Load calls it afterwards. Any
    ''' error, such as a missing column, is swallowed, and the lines after the failing one are
    ''' skipped.
    ''' </summary>
    Private Sub FormateaGrid()
        Me.GCabecera.OptionsView.ShowAutoFilterRow = True

        Try
            Me.GCabecera.Columns("FechaMovimiento").Caption = CadenaTraducida("Generico", "Fecha", False)
            Me.GCabecera.Columns("TipoDeMovimiento").Caption = CadenaTraducida("Generico", "Tipo", False)
            Me.GCabecera.Columns("NumeroDocumento").Caption = CadenaTraducida("frmRecepcionAlbaranes", "DocOrigen", False)
            Me.GCabecera.Columns("Referencia").Caption = CadenaTraducida("Generico", "Referencia", False)
            Me.GCabecera.Columns("Entrada").Caption = CadenaTraducida("Generico", "pnbEntrada", False)
            Me.GCabecera.Columns("Salida").Caption = CadenaTraducida("Generico", "pnbSalida", False)
            Me.GCabecera.Columns("Cantidad").Caption = CadenaTraducida("frmArticulos", "Ficha_llnStocks", False)
            ' Formato columnas numéricas
            Me.GCabecera.Columns("Entrada").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The format string is "n" plus the company's quantity decimals; with 2 it is "n2", so
            ' 1234.5 shows as 1,234.50.
            Me.GCabecera.Columns("Entrada").DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesCantidad
            Me.GCabecera.Columns("Salida").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GCabecera.Columns("Salida").DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesCantidad
            Me.GCabecera.Columns("Cantidad").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            Me.GCabecera.Columns("Cantidad").DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesCantidad
            ' Formato columnas fecha
            Me.GCabecera.Columns("FechaMovimiento").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.GCabecera.Columns("FechaMovimiento").DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm:ss"
        Catch excepción As Exception
            ' A veces, no obtenemos una columna o similar y cascaría todo.
            Dim exc = excepción
        End Try
    End Sub

    ''' <summary>
    ''' Makes the form fill the screen, puts the buttons in a right-hand column and gives the grid
    ''' the rest of the space.
    ''' </summary>
    Private Sub PosicionaControles()
        Me.Width = Me.lAnchoMaximizado
        Me.Height = Me.lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        ' PDA terminals get wider buttons: on a 1024-pixel screen Int gives 146 pixels (1024/7)
        ' instead of 102 (1024/10).
        If dttCaja.Rows(0)("Pda") Then
            Me.BtSalir.Width = Int(Me.Width / 7)
        Else
            Me.BtSalir.Width = Int(Me.Width / 10)
        End If

        Me.BtVerMov.Width = Me.BtSalir.Width

        ' Exit sits 10 pixels from the right edge and 50 above the bottom, and the movements
        ' button sits 50 pixels above Exit.
        Me.BtSalir.Left = Me.Width - Me.BtSalir.Width - 10
        Me.BtVerMov.Left = Me.BtSalir.Left
        Me.BtSalir.Top = Me.Height - Me.BtSalir.Height - 50
        Me.BtVerMov.Top = Me.BtSalir.Top - Me.BtVerMov.Height - 50

        ' The web-service indicator appears only for stores with online articles while the service
        ' is in use or marked as failed. In Load this runs before CargarGrid, so it sees the
        ' failure state left by an earlier load.
        Me.lbWS.Visible = (dttTienda.Rows(0)("OnlineArticulos") AndAlso (blnUtilizarWS OrElse blnDesactivadosWS))
        Me.PiWS.Visible = (dttTienda.Rows(0)("OnlineArticulos") AndAlso (blnUtilizarWS OrElse blnDesactivadosWS))

        With Me.GridHistorico
            .Top = 60
            .Left = 10
            ' The grid takes the width left after the button column and 30 pixels of margins, for
            ' example 1024 - 102 - 30 = 892.
            .Width = Me.Width - Me.BtSalir.Width - 30
            ' Leaves room under the grid for the indicator row.
            If Me.lbWS.Visible Then
                .Height = Me.Height - .Top - 50 - Me.PiWS.Height
            Else
                .Height = Me.Height - .Top - 50
            End If
        End With
        ' The indicator label is right-aligned with the grid, just below it, with its picture to
        ' the left.
        Me.PiWS.Top = Me.GridHistorico.Top + Me.GridHistorico.Height + 5
        Me.lbWS.Top = Me.PiWS.Top + 3
        Me.lbWS.Left = Me.GridHistorico.Left + Me.GridHistorico.Width - Me.lbWS.Width
        Me.PiWS.Left = Me.lbWS.Left - Me.PiWS.Width - 5


    End Sub

    ''' <summary>
    ''' Rebuilds the grid's table from the movements of Articulo in the store written in txtTienda,
    ''' counted from DTFecha.
    ''' </summary>
    Private Sub CargarGrid()
        Dim dtrRow As DataRow
        Dim dblCantidad As Double
        Dim dblStockAnterior As Double
        Dim dtbMovimientos As DataTable
        Dim dtbMovimientosOrd As DataTable
        Dim dtvMovimientos As DataView
        Dim i As Integer
        Dim bCodigoAlmacen As Integer
        Dim lVFila As Long
        Dim sTipo As String
        Dim strSelect As String

        Try
            ' The store number is the text before the first "-": "3  -  Centro" gives 3. With no
            ' "-", Mid gets a negative length and throws, and the outer Catch shows the message.
            bCodigoAlmacen = Trim(Mid(txtTienda.Text, 1, InStr(txtTienda.Text, "-") - 1))
            ' The date comes back as style-120 text so both sources give the same form. Entrada
            ' and Salida are placeholders so the cloned table has those columns.
            strSelect = "SELECT CONVERT(nvarchar(20), FechaMovimiento, 120) as FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Referencia,CodigoParLotSerie,"
            strSelect &= " EntradaOSalida,0.0 AS Entrada, 0.0 AS Salida, Cantidad "
            strSelect &= " FROM MovimientosAlmacen  WHERE CodigoDeArticulo = '{0}' AND Almacen = {1}"
            ' Ordering by date and then Posicion keeps the running balance in the order the
            ' movements happened.
            strSelect &= " ORDER BY CAST(FechaMovimiento AS Datetime),Posicion ASC"
            strSelect = String.Format(strSelect, Replace(Articulo, "'", "''"), bCodigoAlmacen)

            ' The web service is used only when enabled and the store has online stocks. An empty
            ' result is re-read locally, and an exception falls back to the local database and
            ' sets blnDesactivadosWS, which Load reads to show the failure indicator.
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") Then
                Try
                    Me.Cursor = Rutinas.CargarCursorWS(True)
                    blnDesactivadosWS = False
                    dtbMovimientos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSelect).Tables(0).Copy
                    Rutinas.AdjustDSTimeZone(dtbMovimientos)
                    If dtbMovimientos.Rows.Count = 0 Then
                        dtbMovimientos = VGSQL.ExecuteSQL2DT(strSelect, False, True)
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.WaitCursor
                    dtbMovimientos = VGSQL.ExecuteSQL2DT(strSelect, False, True)
                    blnDesactivadosWS = True
                End Try
            Else
                Me.Cursor = Cursors.WaitCursor
                dtbMovimientos = VGSQL.ExecuteSQL2DT(strSelect, False, True)
            End If
            ' Clone copies only the columns, so the output table is filled row by row below.
            dtbMovimientosOrd = dtbMovimientos.Clone
            With dtbMovimientos
                dblCantidad = 0
                lVFila = 1
                For i = 0 To .Rows.Count - 1
                    ' Movements dated before DTFecha are only added to the opening balance, not
                    ' listed.
                    If CDate(.Rows(i).Item("FechaMovimiento")) < DTFecha.EditValue Then
                        ' The direction comes from the movement itself or, if null, from its
                        ' movement type. "E" adds and anything else subtracts: an E of 10 and an S
                        ' of 3 before the date give an opening stock of 7.
                        If (.Rows(i)("EntradaOSalida") Is DBNull.Value) Then
                            sTipo = EsMovimientosEntradaOSalida(.Rows(i)("TipoDeMovimiento"))
                        Else
                            sTipo = .Rows(i)("EntradaOSalida")
                        End If
                        dblCantidad += IIf(sTipo.ToUpper = "E", .Rows(i)("Cantidad"), .Rows(i)("Cantidad") * -1)
                    Else
                        ' lVFila = 1 means no row has been output yet, so the first movement on or
                        ' after the date is preceded by the opening-stock row.
                        If lVFila = 1 Then
                            dblStockAnterior = dblCantidad

                            dtrRow = dtbMovimientosOrd.NewRow

                            dtrRow("FechaMovimiento") = ""
                            dtrRow("TipoDeMovimiento") = CadenaTraducida("frmArticulos", "Ficha_llnStocks", False).ToUpper & " " & CadenaTraducida("Generico", "pnbAnterior", False).ToUpper & ":"
                            dtrRow("NumeroDocumento") = ""
                            dtrRow("Referencia") = ""
                            dtrRow("CodigoParLotSerie") = ""
                            dtrRow("EntradaOSalida") = ""
                            dtrRow("Entrada") = DBNull.Value
                            dtrRow("Salida") = DBNull.Value
                            dtrRow("Cantidad") = Math.Round(dblStockAnterior, General.Empresa.intDecimalesCantidad)
                            dtbMovimientosOrd.Rows.Add(dtrRow)
                            lVFila += 1
                        End If

                        dtrRow = dtbMovimientosOrd.NewRow

                        ' FechaMovimiento is a text column from the query, so the date is written
                        ' back as formatted text.
                        dtrRow("FechaMovimiento") = Format(CDate(.Rows(i).Item("FechaMovimiento")), "dd/MM/yyyy HH:mm:ss")
                        ' Each listed row runs one scalar query for the type description, plus one
                        ' for the direction when it is null.
                        dtrRow("TipoDeMovimiento") = .Rows(i).Item("TipoDeMovimiento") & " - " & MovimientoDescripcion(.Rows(i).Item("TipoDeMovimiento"))
                        dtrRow("NumeroDocumento") = .Rows(i).Item("NumeroDocumento")
                        dtrRow("Referencia") = .Rows(i).Item("Referencia")
                        dtrRow("CodigoParLotSerie") = .Rows(i).Item("CodigoParLotSerie")

                        If .Rows(i)("EntradaOSalida") Is DBNull.Value Then
                            dtrRow("EntradaOSalida") = EsMovimientosEntradaOSalida(.Rows(i)("TipoDeMovimiento")).ToUpper
                        Else
                            dtrRow("EntradaOSalida") = .Rows(i).Item("EntradaOSalida").ToString.ToUpper
                        End If

                        ' The quantity goes under Entrada or Salida, and Cantidad shows the
                        ' balance after it: opening 7, then E 5 gives 12, then S 2 gives 10.
                        If dtrRow("EntradaOSalida") = "E" Then
                            dtrRow("Entrada") = Math.Round(.Rows(i)("Cantidad"), General.Empresa.intDecimalesCantidad)
                            dblCantidad += .Rows(i).Item("Cantidad")
                        Else
                            dtrRow("Salida") = Math.Round(.Rows(i)("Cantidad"), General.Empresa.intDecimalesCantidad)
                            dblCantidad -= CDbl(.Rows(i)("Cantidad"))
                        End If
                        dtrRow("Cantidad") = Math.Round(dblCantidad, General.Empresa.intDecimalesCantidad)
                        dtbMovimientosOrd.Rows.Add(dtrRow)
                        lVFila += 1
                    End If
                Next i
                ' When nothing falls on or after the date, the grid still gets one opening row
                ' holding the total of all movements.
                If lVFila = 1 Then

                    dblStockAnterior = dblCantidad

                    dtrRow = dtbMovimientosOrd.NewRow

                    dtrRow("FechaMovimiento") = ""
                    dtrRow("TipoDeMovimiento") = CadenaTraducida("frmArticulos", "Ficha_llnStocks", False).ToUpper & " " & CadenaTraducida("Generico", "pnbAnterior", False).ToUpper & ":"
                    dtrRow("NumeroDocumento") = ""
                    dtrRow("Referencia") = ""
                    dtrRow("CodigoParLotSerie") = ""
                    dtrRow("EntradaOSalida") = ""
                    dtrRow("Entrada") = DBNull.Value
                    dtrRow("Salida") = DBNull.Value
                    dtrRow("Cantidad") = Math.Round(dblStockAnterior, General.Empresa.intDecimalesCantidad)
                    dtbMovimientosOrd.Rows.Add(dtrRow)
                End If
            End With

            ' The grid is bound to the table's default view, and the type column is fitted once
            ' the data is in.
            dtvMovimientos = dtbMovimientosOrd.DefaultView
            Me.GridHistorico.DataSource = dtvMovimientos
            Me.GCabecera.Columns("TipoDeMovimiento").BestFit()

            Me.Cursor = Cursors.Default
        Catch exc As Exception
            ' Any error, including a failed store parse, is shown as a message, and the grid keeps
            ' its previous data.
            MsgBox(exc.Message)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the direction of a movement type in TiposMovimientoAlmacen; CargarGrid treats "E"
    ''' in any case as an entry.
    ''' </summary>
    Private Function EsMovimientosEntradaOSalida(ByVal sTipoMov As String) As String
        Dim strEntrada As String = ""

        Dim strSelect As String

        strSelect = "SELECT EntradaOSalida FROM TiposMovimientoAlmacen WHERE TipoDeMovimiento= '" & Replace(sTipoMov, "'", "''") & "'"
        strEntrada = VGSQL.ExecuteSQLScalar(strSelect, True)

        Return strEntrada
    End Function
    ''' <summary>
    ''' Looks up the description of a movement type in the same table, for the type column.
    ''' </summary>
    Private Function MovimientoDescripcion(ByVal sTipoMov As String) As String
        Dim strDesc As String = ""

        Dim strSelect As String

        strSelect = "SELECT Descripcion FROM TiposMovimientoAlmacen WHERE TipoDeMovimiento= '" & Replace(sTipoMov, "'", "''") & "'"
        strDesc = VGSQL.ExecuteSQLScalar(strSelect, True)

        Return strDesc
    End Function

    ''' <summary>
    ''' Preparamos el formulario con el layout que deseemos, el que siempre se usa en el TPV.
    ''' </summary>
    Private Sub PreparaLayout()
        ' The title uses the company's LiteralModelo when it is set and not empty, otherwise the
        ' translated article-code caption, followed by the article's code and description.
        With Me
            If General.Configuracion.blnPantallaTactil Then GCabecera.RowHeight = 30
            If General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
                .Text = CadenaTraducida("frmHistoricoMovimientos", "Text", False) & "  " & General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo").ToUpper & _
                            ": " & Me.dttMiArticulo.Rows(0).Item("CodigoDeArticulo") & " " & Me.dttMiArticulo.Rows(0).Item("Descripcion")
            Else
                .Text = CadenaTraducida("frmHistoricoMovimientos", "Text", False) & "  " & CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False).ToUpper & _
                            ": " & Me.dttMiArticulo.Rows(0).Item("CodigoDeArticulo") & " " & Me.dttMiArticulo.Rows(0).Item("Descripcion")
            End If

            .BtSalir.Text = Navegacion.strSalir
            .BtVerMov.Text = CadenaTraducida("frmArticulos", "BtVerMov", "F2", False, True, False)

            If Acciones.blnBarraMostrarImagen Then
                'si hay que mostrar las imagenes.
                .BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
                .BtVerMov.ImageButton = resImagenes.GetResource("TPVTareas.StocksTraspasoAOtraTienda.png")
            End If

            ' The store text uses the "number  -  name" form that CargarGrid and
            ' txtTienda_LostFocus parse; blnCargando is still true, so this does not mark the
            ' store as edited.
            .txtTienda.Text = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
            DTFecha.Properties.DisplayFormat.FormatString = sFormatoFecha
            DTFecha.Properties.Mask.EditMask = sFormatoFecha
            ' The default start date is 1 January of the current year; day and month are both 01,
            ' so the text reads the same in either order.
            DTFecha.EditValue = "01/01/" & Now.Year
        End With
        Me.lbTienda.Text = CadenaTraducida("Generico", "Tienda", False)
        Me.lblFechaInicial.Text = CadenaTraducida("frmConsultaDiarioDeCaja", "lblFechaInicial", False)

        ' The tag becomes the title of the pop-up keyboard in txtTienda_Click.
        txtTienda.Tag = lbTienda.Text
    End Sub

    ''' <summary>
    ''' Returns True when the key was used; the KeyDown handler passes the result on as Handled.
    ''' Setting DialogResult closes the form when it is shown as a dialog.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        Select Case Key
            Case Navegacion.keySalir
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Keys.F2
                ' Forzamos que se repinten los cambios sin cambiar el parámetro
                bFechaCambiada = False
                bTiendaCambiada = False
                CargarGrid()

            Case Else
                ProcesaTecla = False
        End Select
    End Function

    ''' <summary>
    ''' Esta rutina se lanza cuando cambiamos la columna con foco en el Grid. En el caso de la versión táctil del TPV
    ''' nos permite lanzar un cuadro de diálogo para que se pueda introducir por teclado el filtro adecuado.
    ''' </summary>
    ''' <param name="sender">El control donde se ha lanzado el evento.</param>
    ''' <param name="e">Aporta información interesante sobre el control, mirar la documentación para ver lo que nos
    ''' puede interesar.</param>
    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        ' In touch mode, when focus moves between columns of the auto-filter row (negative
        ' handle), a pop-up keyboard opens with the cell's current text. The typed value is
        ' written into the filter cell, wrapped in asterisks when the Like option is on: "ABC"
        ' becomes "*ABC*", and an empty entry clears the filter.
        If General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle < 0 Then

                'Aquí es cuando abrimos el cuadro de diálogo y dejamos que con una tecla, elija lo que se busque para filtrar.
                Dim strValorCelda As String

                strValorCelda = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(e.FocusedColumn.FieldName))
                If strValorCelda Is Nothing Then strValorCelda = ""

                ' usamos el teclado del tpv si es tactil
                Dim d As New frmTecladoEmergente(strValorCelda)
                With d
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 10
                    .LeftVenta = Me.Left
                    .Text = e.FocusedColumn.Caption
                    If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                        Dim sBusqueda As String

                        If Parametros.Articulos.Formulario.blnCondicionLike Then
                            If .Buffer = "" Then
                                sBusqueda = ""
                            Else
                                'Ponemos los '*' que alimentan al Like para los campos String.
                                sBusqueda = "*" & .Buffer & "*"
                            End If
                        Else
                            sBusqueda = .Buffer
                        End If

                        Me.GCabecera.SetRowCellValue(Me.GCabecera.FocusedRowHandle, e.FocusedColumn.FieldName, sBusqueda)

                    End If
                    ' The keyboard form was shown modally, so it is disposed here explicitly.
                    .Dispose()
                End With
            End If

        End If
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        ' blnSaltarFiltro still holds the previous row's state here, so this runs when focus
        ' leaves the auto-filter row for a data row.
        If General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If GCabecera.FocusedRowHandle >= 0 Then
                ' When focus arrives on a data row, the Cantidad column is focused.
                GCabecera.FocusedColumn = GCabecera.Columns("Cantidad")
            End If
        End If

        ' -999997 is the DevExpress auto-filter row handle; the flag records it for the next focus
        ' change.
        If General.Configuracion.blnPantallaTactil AndAlso GCabecera.FocusedRowHandle = -999997 Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If
    End Sub


    Private Sub BtSalir_Click1(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Uses the same path as the exit key so both behave alike.
        Me.ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    ''' <summary>
    ''' Offers only the stores in the allowed list: "1,4" builds " NumeroDeTienda=1 OR
    ''' NumeroDeTienda=4". An empty return from the search keeps the current text, or restores the
    ''' terminal's store if the box is empty.
    ''' </summary>
    Private Sub PiLupa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupa.Click
        Dim sAlmacenes() As String
        Dim iIndex As Integer
        Dim sWHere As String = ""
        Dim sSelect As String
        Dim dtbTienda As DataTable
        Dim strCodAlmacen, sOldText As String

        sAlmacenes = Split(Impresion.Existencias.strAlmacenesPermitidos, ",")
        sOldText = Me.txtTienda.Text
        sSelect = "SELECT NumeroDeTienda,Nombre FROM Tiendas WHERE "
        For iIndex = 0 To sAlmacenes.Length - 1
            sWHere = sWHere & CStr(IIf(sWHere.Length > 0, " OR NumeroDeTienda=" & sAlmacenes(iIndex), " NumeroDeTienda=" & sAlmacenes(iIndex)))
        Next iIndex
        sSelect = sSelect & sWHere
        strCodAlmacen = Rutinas.Buscadora(sSelect, "NumeroDeTienda", "Tiendas", False)


        If strCodAlmacen <> "" Then
            dtbTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas " & _
                                            "WHERE NumeroDeTienda=" & CInt(strCodAlmacen), False, True)
            ' Setting the text raises TextChanged, which sets bTiendaCambiada; it is cleared
            ' before the reload below.
            Me.txtTienda.Text = dtbTienda.Rows(0)("NumeroDeTienda") & "  -  " & dtbTienda.Rows(0)("Nombre")
        Else
            If txtTienda.Text = "" Then
                Me.txtTienda.Text = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
            End If
        End If

        ' Reloads only when the store actually changed.
        If sOldText <> Me.txtTienda.Text Then
            ' Forzamos que se repinten los cambios sin cambiar el parámetro
            bFechaCambiada = False
            bTiendaCambiada = False
            CargarGrid()
        End If
    End Sub

    ''' <summary>
    ''' First applies any pending store edit through the LostFocus handler, which reloads by itself
    ''' if the store text was edited, then reloads once more.
    ''' </summary>
    Private Sub BtVerMov_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtVerMov.Click
        txtTienda_LostFocus(sender, e)
        ' Forzamos que se repinten los cambios sin cambiar el parámetro
        bFechaCambiada = False
        bTiendaCambiada = False
        Me.CargarGrid()
    End Sub

    ''' <summary>
    ''' Activated runs on every activation, so blnCargando limits this set-up to the first one after
    ''' Load.
    ''' </summary>
    Private Sub frmHistoricoMovimientos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blnCargando Then
            ' En el TPV Táctil lo situamos en la columna de Cantidad
            If General.Configuracion.blnPantallaTactil Then
                GCabecera.FocusedColumn = GCabecera.Columns("Cantidad")
            Else
                GCabecera.FocusedColumn = GCabecera.Columns("FechaMovimiento")
            End If
            Me.GridHistorico.Focus()
            blnCargando = False
            blnSaltarFiltro = True
        End If
    End Sub

    Private Sub frmHistoricoMovimientos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'guardamos la posición de las columnas en el grid.
        Aplicacion.GuardaGridLayout(strSeccionLayout, Me.GCabecera)
    End Sub

    ''' <summary>
    ''' Order matters: the layout is sized before the texts are set, the grid is filled before its
    ''' columns are formatted, and the saved layout is restored last so it overrides those defaults.
    ''' </summary>
    Private Sub frmHistoricoMovimientos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        blnCargando = True
        blnSaltarFiltro = False
        Me.lAnchoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Width
        Me.lAltoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Height
        Me.PosicionaControles()
        Me.PreparaLayout()

        ' Forzamos que se repinten los cambios sin cambiar el parámetro
        bFechaCambiada = False
        bTiendaCambiada = False
        Me.CargarGrid()

        Me.FormateaGrid()
        Me.GridHistorico.ForceInitialize()

        'restaurando el layout del grid
        Aplicacion.RecuperaGridLayout(strSeccionLayout, Me.GCabecera)

        ' Shows the green OK or red failure indicator according to whether the last CargarGrid
        ' used the web service without falling back.
        If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineArticulos") Then
            If Not blnDesactivadosWS Then
                Me.lbWS.ForeColor = Color.ForestGreen
                Me.lbWS.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                Me.PiWS.Image = resImagenes.GetResource("General.WSOK.png")
            Else
                Me.lbWS.ForeColor = Color.Red
                Me.lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                Me.PiWS.Image = resImagenes.GetResource("General.WSKO.png")
            End If
        ElseIf blnDesactivadosWS AndAlso dttTienda.Rows(0)("OnlineArticulos") Then
            Me.lbWS.ForeColor = Color.Red
            Me.lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
            Me.PiWS.Image = resImagenes.GetResource("General.WSKO.png")
        End If

        ' Places the indicator again under the grid's final position.
        PiWS.Top = Me.GridHistorico.Top + GridHistorico.Height + 5
        lbWS.Top = Me.PiWS.Top + 3
        lbWS.Left = Me.GridHistorico.Left + Me.GridHistorico.Width - Me.lbWS.Width
        PiWS.Left = Me.lbWS.Left - PiWS.Width - 5
    End Sub

    Private Sub frmHistoricoMovimientos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim i As Integer

        Select Case e.KeyData
            Case Keys.Up
                i = Me.GCabecera.FocusedRowHandle
                If i = 0 Then
                    Me.GCabecera.FocusedColumn = Me.GCabecera.Columns.Item("Numero")
                    SendKeys.Send("^{HOME}")
                    SendKeys.Send("^{UP}")
                    SendKeys.Send("^{ENTER}")
                End If
            Case Keys.Add, Keys.Oemplus
                ' Expanding or collapsing is skipped on the auto-filter row (-999997) and on the
                ' DevExpress invalid row handle (Integer.MinValue).
                If Not Me.GCabecera.FocusedRowHandle = -999997 And Not Me.GCabecera.FocusedRowHandle = Integer.MinValue Then
                    Me.GCabecera.ExpandMasterRow(Me.GCabecera.FocusedRowHandle)
                End If
            Case Keys.Subtract, Keys.OemMinus
                If Not Me.GCabecera.FocusedRowHandle = -999997 And Not Me.GCabecera.FocusedRowHandle = Integer.MinValue Then
                    Me.GCabecera.CollapseMasterRow(Me.GCabecera.FocusedRowHandle)
                End If
            Case Else
                ' Any other key goes to ProcesaTecla, which reports whether it used the key.
                e.Handled = ProcesaTecla(sender, e.KeyData)
        End Select
    End Sub

    Private Sub DTFecha_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTFecha.LostFocus
        ' Reloads only when the date text changed since the last load.
        If bFechaCambiada Then
            bFechaCambiada = False
            CargarGrid()
        End If
    End Sub

    Private Sub DTFecha_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTFecha.TextChanged
        ' Changes made during Load are ignored.
        If Not blnCargando Then
            bFechaCambiada = True
        End If
    End Sub

    ''' <summary>
    ''' Validates an edited store: the number before "-", or the whole text, must be a store that
    ''' exists and is allowed. Otherwise a warning is shown and the terminal's own store is
    ''' restored. For example "7" becomes "7  -  name" when store 7 is allowed.
    ''' </summary>
    Private Sub txtTienda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienda.LostFocus
        If bTiendaCambiada Then
            Dim dttTiendaNueva As DataTable
            Dim intNumeroDeTiendaNueva As Integer
            Dim sOldText, strTextAlmacen As String

            sOldText = Me.txtTienda.Text
            strTextAlmacen = ""

            strTextAlmacen = Me.txtTienda.Text

            If strTextAlmacen = "" Then
                strTextAlmacen = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
            End If

            Try
                If InStr(strTextAlmacen, "-") > 0 Then
                    ' Text that is not a number fails the conversion to Integer and is caught,
                    ' which reverts to the terminal's store.
                    intNumeroDeTiendaNueva = Trim(Mid(strTextAlmacen, 1, InStr(strTextAlmacen, "-") - 1))
                Else
                    intNumeroDeTiendaNueva = Trim(strTextAlmacen)
                End If
            Catch ex As Exception
                intNumeroDeTiendaNueva = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda")
                strTextAlmacen = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
            End Try

            If Not IsNumeric(intNumeroDeTiendaNueva) Then
                bTiendaCambiada = False
                ' poner la tienda inicial.
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_AlmacenInexistente", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                strTextAlmacen = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
            Else
                dttTiendaNueva = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTiendaNueva, False, True)
                If dttTiendaNueva Is Nothing OrElse dttTiendaNueva.Rows.Count = 0 Then
                    bTiendaCambiada = False
                    ' poner la tienda inicial.
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_AlmacenInexistente", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strTextAlmacen = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
                ElseIf Rutinas.AlmacenPermitido(CLng(dttTiendaNueva.Rows(0)("NumeroDeTienda"))) Then
                    strTextAlmacen = dttTiendaNueva.Rows(0)("NumeroDeTienda") & "  -  " & dttTiendaNueva.Rows(0)("Nombre")
                Else
                    bTiendaCambiada = False
                    ' poner la tienda inicial, el almacen no alcanzable
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_AlmacenInexistente", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strTextAlmacen = Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") & "  -  " & Aplicacion.dttTienda.Rows(0)("Nombre")
                End If
            End If

            ' Setting the text raises TextChanged and sets the flag again, so it is cleared before
            ' reloading.
            txtTienda.Text = strTextAlmacen

            bTiendaCambiada = False
            CargarGrid()
        End If
    End Sub

    Private Sub txtTienda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienda.TextChanged
        ' Changes made during Load are ignored; after that, any change sets the flag.
        If Not blnCargando AndAlso Not bTiendaCambiada Then
            bTiendaCambiada = True
        End If
    End Sub

    Private Sub txtTienda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienda.Click
        Dim d As TelviZa.Win.Controls.WiCTextEdit
        d = CType(sender, TelviZa.Win.Controls.WiCTextEdit)

        ' In touch mode the text is typed on a pop-up keyboard placed relative to frmVentas; the
        ' new value is only applied when txtTienda loses focus.
        If General.Configuracion.blnPantallaTactil Then
            Dim t As New frmTecladoEmergente(d.Text)
            With t
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = CStr(d.Tag)
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    d.Text = .Buffer
                End If
                .Dispose()
            End With
        End If
    End Sub

End Class
