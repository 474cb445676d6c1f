' Drives the article lookup form, which has three panels: a list, a record view and a search
' panel. Keys handled by ProcesaTecla switch between these panels, move through the grids and open
' the photo and edit dialogs. On accept, ObtenerFiltro turns the search boxes into a SQL
' condition, and the articles are loaded either through the web service, with a row count checked
' first, or straight from the local tables. When blnActivarTallasYColores is on and
' SeleccionMultiple is off, the model tables and loader are used instead of the article ones. When
' a selection is accepted, the chosen codes go into Buffer and the dialog closes with OK.
Option Explicit On

Imports TelviZa.Helpers.SQL
Imports TelviZa.Helpers.String
Imports TelviZa.Helpers.SQL.DAL
Imports TelviZa.Helpers.DateAndTime
Imports CynoRex.Helpers.SQL.DAL
Imports CynoRex.TPV.Net.Helpers.Tables
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas
Imports CynoRex.TPV.Net.web

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Propiedades "

    ''' <summary>
    ''' Holds the chosen article code, or several codes joined by "[,]" in multiple selection. The
    ''' accept key fills it and only sets DialogResult.OK when it is non-empty, so callers should
    ''' read it only after an OK result.
    ''' </summary>
    Public Property Buffer() As String
        Get
            Return Me.strBuffer
        End Get
        Set(ByVal Value As String)
            Me.strBuffer = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, the list/record key pressed on the record panel does not go back to the list.
    ''' Instead it takes the other branch and reloads the record for the focused row.
    ''' </summary>
    Public Property MostrarFicha() As Boolean
        Get
            Return Me.blnMostrarFicha
        End Get
        Set(ByVal value As Boolean)
            Me.blnMostrarFicha = value
        End Set
    End Property

    ''' <summary>
    ''' The accept key overwrites the backing field with the ObtenerFiltro result, but only on the
    ''' web service path. The local path builds its filter again and leaves this field unchanged.
    ''' </summary>
    Public Property Filtro() As String
        Get
            Return Me.strFiltro
        End Get
        Set(ByVal Value As String)
            Me.strFiltro = Value
        End Set
    End Property

    Public Property ArticuloFoco() As String
        Get
            Return Me.strArticuloFoco
        End Get
        Set(ByVal Value As String)
            Me.strArticuloFoco = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides allowing several rows to be returned through Buffer, this flag also picks the
    ''' tables. When it is True, the Articulos columns and loader are used even with sizes and
    ''' colours active.
    ''' </summary>
    Public Property SeleccionMultiple() As Boolean
        Get
            Return Me.bSeleccionMultiple
        End Get
        Set(ByVal Value As Boolean)
            Me.bSeleccionMultiple = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, ObtenerFiltro adds a TratarStock = 1 test on whichever table is being searched.
    ''' </summary>
    Public Property TratarStock() As Boolean
        Get
            Return Me.bTratarStock
        End Get
        Set(ByVal Value As Boolean)
            Me.bTratarStock = Value
        End Set
    End Property

    ''' <summary>
    ''' Every non-empty search box adds one AND-ed LIKE pattern, built from the trimmed, quoted text
    ''' with a trailing %. The code box becomes a bracketed OR over code and EAN13 barcode. The
    ''' result is the bare condition without the word WHERE, or "" when nothing was entered. It is
    ''' sent as-is to the web service count and to the loaders.
    ''' </summary>
    Private Function ObtenerFiltro() As String
        Dim strCondicion As New SQLWhereCondition()
        Dim strPatron As String
    
        ' A trailing % is always appended, so matches are prefix matches by default. Turning on
        ' blnCondicionLike adds a leading % as well, making them contains matches: "AB" becomes
        ' "%AB%" instead of "AB%".
        If Parametros.Articulos.Formulario.blnCondicionLike Then strPatron = "%" Else strPatron = ""

WhereCondiciones:
        strCondicion = New SQLWhereCondition()
        ' Filtro Codigo
        If TrimmedLen(txtCodigoDeArticuloBusqueda.Text) > 0 Then
            ' With sizes and colours active and single selection, the search runs against
            ' ArticulosModelo instead of Articulos. The same test picks the loader in
            ' ProcesaTecla, so both places must change together or the filter will name the wrong
            ' table. The code and barcode patterns are bracketed so that the other criteria
            ' still apply to both.
            strCondicion.AddBrackets(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereBrackets.SQLWhereOpen)
            If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                                                            False, "ArticulosModelo.CodigoDeArticulo", strPatron & Quote(AllTrim(txtCodigoDeArticuloBusqueda.Text)) & "%")
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, _
                                                            False, "ArticulosModelo.CodigoBarras_ean13", strPatron & Quote(AllTrim(txtCodigoDeArticuloBusqueda.Text)) & "%")
            Else
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                                                                        False, "Articulos.CodigoDeArticulo", strPatron & Quote(AllTrim(txtCodigoDeArticuloBusqueda.Text)) & "%")
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, _
                                                                        False, "Articulos.CodigoBarras_ean13", strPatron & Quote(AllTrim(txtCodigoDeArticuloBusqueda.Text)) & "%")
            End If
            strCondicion.AddBrackets(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereBrackets.SQLWhereClose)
        End If

        ' Filtro Descripcion
        If TrimmedLen(txtDescripcionBusqueda.Text) > 0 Then
            ' This uses the same tallas-and-colours test as the code filter, so the description is
            ' matched on the same table that the loader will read.
            If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                   False, "ArticulosModelo.Descripcion", strPatron & Quote(AllTrim(txtDescripcionBusqueda.Text)) & "%")
            Else
                strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                                      False, "Articulos.Descripcion", strPatron & Quote(AllTrim(txtDescripcionBusqueda.Text)) & "%")
            End If
        End If

        ' Filtro Familia
        If TrimmedLen(txtFamiliaDescripcionBusqueda.Text) > 0 Then
            ' The family, manufacturer, brand, subfamily and season filters name columns of
            ' FamiliasDeArticulos, Fabricantes, Marcas, Subfamilias and Temporadas. The condition
            ' is only valid in a query that joins those tables.
            strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                       False, "FamiliasDeArticulos.Descripcion", strPatron & Quote(AllTrim(txtFamiliaDescripcionBusqueda.Text)) & "%")
        End If

        ' Filtro Fabricante
        If TrimmedLen(txtFabricanteBusqueda.Text) > 0 Then
            strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                       False, "Fabricantes.Nombre", strPatron & Quote(AllTrim(txtFabricanteBusqueda.Text)) & "%")
        End If

        ' Filtro Marca
        If TrimmedLen(txtMarcaBusqueda.Text) > 0 Then
            strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                       False, "Marcas.Descripcion", strPatron & Quote(AllTrim(txtMarcaBusqueda.Text)) & "%")
        End If

        ' Subfamilia
        If TrimmedLen(txtSubFamiliaBusqueda.Text) > 0 Then
            strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                       False, "Subfamilias.Descripcion", strPatron & Quote(AllTrim(txtSubFamiliaBusqueda.Text)) & "%")
        End If

        ' Temporada
        If TrimmedLen(txtTemporadaBusqueda.Text) > 0 Then
            strCondicion.AddPattern(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                       False, "Temporadas.Descripcion", strPatron & Quote(AllTrim(txtTemporadaBusqueda.Text)) & "%")
        End If


        ' Filrar Articulos con Stocks
        If TratarStock Then
            If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                ' TratarStock is compared as a boolean against 1, so only articles flagged for
                ' stock handling stay in the result.
                strCondicion.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                                        SQLWhereCondition.SQLWhereDataType.SQLWhereBoolean, _
                                        "ArticulosModelo.TratarStock", _
                                        SQLWhereCondition.SQLWhereComparision.SQLWhereIsEqual, _
                                        1)
            Else
                strCondicion.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, _
                                        SQLWhereCondition.SQLWhereDataType.SQLWhereBoolean, _
                                        "Articulos.TratarStock", _
                                        SQLWhereCondition.SQLWhereComparision.SQLWhereIsEqual, _
                                        1)
            End If

        End If
        ' Calculamos la Condicion
        Dim strRetorno As String
        strRetorno = strCondicion.SearchCondition

        ' With no criteria added, SearchCondition is just "WHERE", which becomes "". Otherwise Mid
        ' from position 7 drops the six characters "WHERE ", so "WHERE X" becomes "X". This relies
        ' on the keyword always leading the text.
        If AllTrim(strRetorno) = "WHERE" Then
            strRetorno = ""
        Else
            strRetorno = Mid(strRetorno, 7)
        End If
        ' Replacing asterisks after the whole text is built lets users type * as a wildcard in any
        ' box. For example, "A*B" becomes "A%B". It also changes any * anywhere else in the
        ' condition text.
        strRetorno = Replace(strRetorno, "*", "%")

        Return strRetorno

    End Function

    ''' <summary>
    ''' Returns True when the key was handled, or False only from Case Else so the caller can pass
    ''' unknown keys on. The cases compare against configurable keys from Parametros.Navegacion. If
    ''' two of them share a value, the first matching case wins. Several branches choose their
    ''' action from which panel is visible.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        ' Comprobamos la tecla pulsada y ejecutamos el proceso necesario
        Select Case Key
            Case Keys.Add
                Dim ArticuloFoto As New frmArticulosFoto()
                ' With no picture loaded the key only beeps. Otherwise the zoom dialog shows the
                ' same image, titled "code - description".
                If pctArticulo.EditValue Is Nothing Then
                    Beep()
                Else
                    ArticuloFoto.Text = txtCodigoDeArticuloFicha.Text & " - " & txtDescripcionFicha.Text
                    ArticuloFoto.pctArticulo.EditValue = pctArticulo.EditValue
                    ArticuloFoto.ShowDialog()
                    ' A form shown with ShowDialog is not disposed on close, so it is released
                    ' here.
                    ArticuloFoto.Dispose()
                End If

            Case Parametros.Navegacion.keySiguiente
                If pnlLista.Visible Then
                    GridViewArticulos.MoveNext()
                ElseIf pnlFicha.Visible Then
                    ' On the record panel the article grid still moves. MuestraFicha then redraws
                    ' the record so it follows the list position.
                    GridViewArticulos.MoveNext()
                    MuestraFicha()
                End If

            Case Parametros.Navegacion.keyAnterior
                If pnlLista.Visible Then
                    ' On the first row, Ctrl+Home, Ctrl+Up and Enter are queued through SendKeys.
                    ' They act after this method returns, on whichever control then has focus. The
                    ' list branch of keyLista uses the same sequence when blnFocoEnFiltro is set.
                    If GridViewArticulos.FocusedRowHandle = 0 Then
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("{ENTER}")
                    End If
                    GridViewArticulos.MovePrev()
                ElseIf pnlFicha.Visible Then
                    GridViewArticulos.MovePrev()
                    MuestraFicha()
                End If

            Case Parametros.Navegacion.keyInicio
                If pnlLista.Visible Then
                    GridViewArticulos.MoveFirst()
                ElseIf pnlFicha.Visible Then
                    ' On the record panel, Home and End move through the stocks grid, not the
                    ' article list. The paging keys further down follow the same rule.
                    GridViewStocks.MoveFirst()
                End If

            Case Parametros.Navegacion.keyFin
                If pnlLista.Visible Then
                    GridViewArticulos.MoveLast()
                ElseIf pnlFicha.Visible Then
                    GridViewStocks.MoveLast()
                End If

            Case Parametros.Navegacion.keyLista, Parametros.Navegacion.keyFicha
                If pnlFicha.Visible And Not MostrarFicha Then
                    ' The form is resized to maximised bounds before PosicionaControles runs, so
                    ' the controls are laid out for the new size before the list panel is made
                    ' visible.
                    Me.Top = 0
                    Me.Left = 0
                    Me.Width = lAnchoMaximizado
                    Me.Height = lAltoMaximizado
                    PosicionaControles()

                    pnlLista.Visible = True
                    pnlFicha.Visible = False
                    pnlBuscar.Visible = False

                    Me.GridArticulos.Focus()
                    If Parametros.Articulos.Formulario.blnFocoEnFiltro Then
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("{ENTER}")
                    End If
                Else
                    ' In design mode the key is reported as handled but does nothing, and
                    ' keyBuscar and keyAceptar do the same.
                    If bEstadoModoDiseño Then
                        Return True
                    End If
                    ' The switch to the record view happens only for a focused handle other than
                    ' -999997. If MuestraFicha returns False, the form stays on the list and the
                    ' key still counts as handled.
                    If GridViewArticulos.FocusedRowHandle <> -999997 Then
                        ' Solo en el caso de que hayan datos
                        If Not MuestraFicha() Then
                            Return True
                        End If

                        ' The record and search panels use the normal size, centred on screen. The
                        ' list uses the maximised size at the top-left corner.
                        Me.Width = lAnchoNormal
                        Me.Height = lAltoNormal
                        Me.CenterToScreen()
                        PosicionaControles()

                        pnlLista.Visible = False
                        pnlFicha.Visible = True
                        pnlBuscar.Visible = False

                        GridStocks.Focus()
                        GridViewStocks.Focus()
                    End If
                End If

            ' Hides the list and record panels and shows the search panel with focus in the code
            ' box. The box contents are kept, so the last search can be refined.
            Case Parametros.Navegacion.keyBuscar
                If bEstadoModoDiseño Then
                    Return True
                End If
                pnlLista.Visible = False
                pnlFicha.Visible = False
                Me.Width = lAnchoNormal
                Me.Height = lAltoNormal
                Me.CenterToScreen()
                PosicionaControles()

                pnlBuscar.Visible = True
                txtCodigoDeArticuloBusqueda.Focus()

            Case Parametros.Navegacion.keyAceptar
                If bEstadoModoDiseño Then
                    Return True
                End If
                ' Accepting on the search panel runs the search. Accepting on the list or record
                ' panel returns the selection.
                If pnlBuscar.Visible Then
                    'Pasos a realizar:
                    '(0) Compruebo si las ventas contra el WebService (WS) no estan desactivadas.
                    '(0) Si estan Desactivadas, paso directamente a (1))
                    'Si estan activadas ...
                    '(1) calcular cuantos registrosDevuelve el comando SQL donde se tiene un filtro strFiltro que se aplica a la select con las condiciones.
                    '       (1.1) si este numero supera Parametros.General.Configuracion.intRegistrosMaximosConsultaWS pue no se ha hecho la select sobre la BBDD del WS ...
                    ' (1.2) si es inferior pues vamos a cargar los Articulos en la tabla Articulos de la BBDD de la Aplicacion
                    '(2) Actualizamos la Tabla de Articulos de la BBDD de la Aplicacion con 
                    'la info de los Articulos en el Servidor de Ventas (intServidorWS), mediante las llamadas al WebService.
                    'comprobamos que el nÂº de filas devuelto por el WS no supera el preco Parametros.General.Configuracion.intRegistrosMaximosConsultaWS
                    Dim blnCancelarCarga As Boolean = False
                    ' Without the web service, or when the store's OnlineArticulos flag is off,
                    ' the code jumps straight to MotarFicha. blnCancelarCarga is still False
                    ' there, so the list is always loaded locally. Row 0 of dttTienda must exist.
                    If Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlineArticulos") Then GoTo MotarFicha
                    Dim intNumeroFilas As Integer = 0
                    Dim blnResultado As Boolean = False
                    Dim strMensaje As String = ""
                    ' The filter is built once and passed to both the row count and the loader, so
                    ' both see the same criteria.
                    strFiltro = ObtenerFiltro()
                    Try
                        ' Cleared before each attempt and set again in Catch. keyRefrescar reads
                        ' it to decide whether a server download will be tried.
                        blnDesactivadosWS = False
                        'Buscas el numero de filas ...
                        intNumeroFilas = WS.NumeroFilasArticulos(iOfficeClienteID, strFiltro, intNumeroDeTienda, (Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple), strMensaje)
                        ' The count decides the path. With a limit of 500, a count of 800 warns
                        ' and cancels, 0 cancels silently, and 120 loads, with the count passed to
                        ' the loader. A cancelled search leaves the search panel open.
                        If intNumeroFilas > Parametros.General.Configuracion.intRegistrosMaximosConsultaWS Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_SuperadoMaxFilas"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            blnCancelarCarga = True
                        Else
                            If intNumeroFilas = 0 Then
                                blnCancelarCarga = True
                            Else
                                If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                                    blnResultado = CargaModelosEnTablaAplicacion(strFiltro, intNumeroFilas)
                                Else
                                    blnResultado = CargaArticulosEnTablaAplicacion(strFiltro, intNumeroFilas)
                                End If
                            End If
                            'filtrar por calculo de numero de filas despues filtro, y si el numero de filas del WS es == 0 cancelar, si mayor a Parametros.General.Configuracion.intRegistrosMaximosConsultaWS warning y si menor cargar sobre la que corresponda.
                        End If
                    Catch ex As Exception
                        ' On any web service error the loaders are called without a row count. Per
                        ' the existing remarks, those loaders handle the web service mode
                        ' themselves, and the error is recorded in blnDesactivadosWS.
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            blnResultado = CargaModelosEnTablaAplicacion(strFiltro) ' esta funcion ya gestiona el modo WS
                        Else
                            blnResultado = CargaArticulosEnTablaAplicacion(strFiltro) ' esta funcion ya gestiona el modo WS
                        End If
                        blnDesactivadosWS = True
                    End Try

                    ' blnResultado stays False when the load was cancelled for zero or too many
                    ' rows, so the indicator then shows the KO text and image.
                    If blnResultado Then
                        lbWS.ForeColor = Color.ForestGreen
                        lbWS.Text = CadenaTraducida("Generico", "WSOK").ToUpper
                        PiWS.Image = resImagenes.GetResource("General.WSOK.png")
                    Else
                        lbWS.ForeColor = Color.Red
                        lbWS.Text = CadenaTraducida("Generico", "WSKO").ToUpper
                        PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                    End If
MotarFicha:
                    If Not blnCancelarCarga Then
                        pnlFicha.Visible = False
                        pnlBuscar.Visible = False

                        Me.Top = 0
                        Me.Left = 0
                        Me.Width = lAnchoMaximizado
                        Me.Height = lAltoMaximizado
                        PosicionaControles()

                        pnlLista.Visible = True
                        ' This is the same test as the jump above, so the local loaders run only
                        ' on that path. They get a freshly built filter, because strFiltro was not
                        ' set here.
                        If Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlineArticulos") Then
                            'No se descargan desde el WS (intServidorWS). 
                            If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                                CargaModelosEnTablaAplicacion(ObtenerFiltro)
                            Else
                                CargaArticulosEnTablaAplicacion(ObtenerFiltro) 'esta funcion ya gestiona el modo WS 
                            End If
                        End If
                        ' The grid is rebound to dtvArticulos after loading, so it shows the view
                        ' the loaders filled. CargaGridArticulos then sets up the grid.
                        Me.GridArticulos.DataSource = dtvArticulos
                        CargaGridArticulos()
                        Me.GridArticulos.Focus()
                    End If

                Else        ' Asignar el buffer con la selección de artículo elegido
                    If pnlLista.Visible Or pnlFicha.Visible Then
                        Buffer = Nothing
                        ' Buffer starts as Nothing, and VB treats Nothing = "" as True, so the
                        ' first code is added without a separator. For selected rows with codes A1
                        ' and B2 this yields "A1[,]B2". Multiple selection needs both the property
                        ' and the ckMultiple check box.
                        If Me.SeleccionMultiple AndAlso Me.ckMultiple.Checked Then
                            For Each intFila As Integer In GridViewArticulos.GetSelectedRows
                                Buffer = Buffer & IIf(Buffer = "", GridViewArticulos.GetRowCellValue(intFila, "CodigoDeArticulo"), "[,]" & GridViewArticulos.GetRowCellValue(intFila, "CodigoDeArticulo"))
                            Next
                        ElseIf Not GridViewArticulos.FocusedRowHandle = System.Int32.MinValue AndAlso Not GridViewArticulos.FocusedRowHandle = -999997 Then
                            Buffer = GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "CodigoDeArticulo")
                        End If
                        ' With no code found, DialogResult is left alone and the form stays open.
                        If Not Buffer Is Nothing AndAlso Buffer <> "" Then Me.DialogResult = DialogResult.OK
                    End If
                End If

            Case Parametros.Navegacion.keySalir
                Me.DialogResult = DialogResult.Cancel
            Case Parametros.Navegacion.keyCancelar
                ' Clears only the code, description, manufacturer and family boxes, and only while
                ' the search panel is shown. The brand, subfamily and season boxes keep their
                ' text.
                If pnlBuscar.Visible Then
                    txtCodigoDeArticuloBusqueda.EditValue = ""
                    txtDescripcionBusqueda.EditValue = ""
                    txtFabricanteBusqueda.EditValue = ""
                    txtFamiliaDescripcionBusqueda.EditValue = ""
                End If

            Case Parametros.Navegacion.keyRefrescar
                ' The cursor shows whether a server download will be tried. The same test as the
                ' accept key is used, plus blnDesactivadosWS from the last failed web service
                ' call.
                If Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlineArticulos") OrElse blnDesactivadosWS Then
                    'no se descarga de servidor
                    Me.Cursor = Cursors.WaitCursor
                Else
                    'se intentará descargar desde servidor
                    Me.Cursor = CargarCursorWS(True)
                End If

                If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                    ' The first two optional arguments are omitted and the third is True, which
                    ' reloads with the loader's defaults instead of the current search boxes.
                    CargaModelosEnTablaAplicacion(, , True)
                Else
                    CargaArticulosEnTablaAplicacion(, , True) ' esta funcion ya gestiona el modo WS
                End If

                ' The focused handle is saved before rebinding and restored afterwards, so the
                ' cursor stays at the same position. After a reload that changed the data, that
                ' position can hold a different article.
                Dim intFocusedRowHandle As Integer = GridViewArticulos.FocusedRowHandle
                Me.GridArticulos.DataSource = dtvArticulos
                GridViewArticulos.FocusedRowHandle = intFocusedRowHandle
                Me.Cursor = Cursors.Default


            Case Parametros.Navegacion.keyAvPag
                If pnlLista.Visible Then
                    GridViewArticulos.MoveNextPage()
                ElseIf pnlFicha.Visible Then
                    GridViewStocks.MoveNextPage()
                End If

            Case Parametros.Navegacion.keyRePag
                If pnlLista.Visible Then
                    GridViewArticulos.MovePrevPage()
                ElseIf pnlFicha.Visible Then
                    GridViewStocks.MovePrevPage()
                End If

            Case Parametros.Navegacion.keyEditar
                ' Editing and creating are available only in SydeRel mode. Otherwise the key is
                ' swallowed.
                If Not blnSydeRel Then Return True
                If Not GridViewArticulos.FocusedRowHandle = System.Int32.MinValue AndAlso Not GridViewArticulos.FocusedRowHandle = -999997 Then
                    ' When the till's RegistrarActividad flag is on, a timestamped line naming the
                    ' edited code is appended to the activity file before the editor opens.
                    If CBool(dttCaja.Rows(0).Item("RegistrarActividad")) Then CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Editar Articulo: " & GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "CodigoDeArticulo"))
                    Dim Editar As New frmArticulosEditar()
                    Editar.Nuevo = False
                    Editar.Articulo = GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "CodigoDeArticulo")
                    ' After a confirmed edit the method calls itself with keyRefrescar, so the
                    ' grid reloads while keeping its focused position.
                    If Editar.ShowDialog() = DialogResult.OK Then ProcesaTecla(sender, Parametros.Navegacion.keyRefrescar)
                    Editar.Dispose()
                End If

            Case Parametros.Navegacion.keyInsertar
                If Not blnSydeRel Then Return True
                ' Creating also requires the BtNuevoP1 button to be enabled. Otherwise the key is
                ' swallowed.
                If Not BtNuevoP1.Enabled Then Return True
                Dim Editar As New frmArticulosEditar()
                Editar.Nuevo = True
                ' When the grid has an active filter and a valid focused row, that row's
                ' DescripcionFamilia is passed to the editor as FiltroGrid. Otherwise FiltroGrid
                ' is "".
                If GridViewArticulos.ActiveFilterString <> "" AndAlso Not GridViewArticulos.FocusedRowHandle = System.Int32.MinValue AndAlso Not GridViewArticulos.FocusedRowHandle = -999997 Then
                    Editar.FiltroGrid = GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "DescripcionFamilia")
                Else
                    Editar.FiltroGrid = ""
                End If
                If CBool(dttCaja.Rows(0).Item("RegistrarActividad")) Then CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Nuevo articulo")
                If Editar.ShowDialog() = DialogResult.OK Then ProcesaTecla(sender, Parametros.Navegacion.keyRefrescar)
                Editar.Dispose()

            Case Else
                Return False

        End Select
    End Function

    ''' <summary>Valida los datos introducidos por el usuario, antes de actualizar y/o insertar en la bbdd </summary>
    Private Function ValidaFormulario() As Boolean
        Dim strMensaje As String = ""
        ValidaFormulario = True

        If Not ValidaFormulario Then DevExpress.XtraEditors.XtraMessageBox.Show(strMensaje, _
            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Function


#End Region

End Class
