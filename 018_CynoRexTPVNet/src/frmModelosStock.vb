' Shows, for one model, a read-only grid with one row per article of that model and one column per
' warehouse holding its real stock, beside the model's picture. Load prepares the grid, places the
' controls and fills the title and picture. CargarDatos builds the article-by-warehouse table,
' from the web service or from the local database, and binds it to the grid. Keys and the two
' buttons share ProcesaTecla to open an article's card or close the form. On touch screens, an
' on-screen keyboard fills the filter row. With messaging on, clicking a stock cell opens a
' reservation message addressed to that warehouse.
Imports VGSQL = TelviZa.DAL.Sql
Imports DevExpress.XtraEditors

Public Class frmModelosStock
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Model code that the title, the picture and every stock query filter on; set it through
    ''' Modelo before the form loads or CargarDatos runs.
    ''' </summary>
    Private sModelo As String
    ''' <summary>
    ''' Article code that CargarDatos looks for, to focus its row once the grid is filled.
    ''' </summary>
    Private sArticulo As String
    ''' <summary>
    ''' Set to 1 in Load, so Activated switches to the wait cursor only if it fires before Load has
    ''' run.
    ''' </summary>
    Private bFormularioCargado As Integer = 0
    ''' <summary>
    ''' Pivoted table bound to the grid: the code and description columns plus one text column per
    ''' warehouse, named "code - name". Columns are added to it rather than rebuilt.
    ''' </summary>
    Private dttModelosStock As DataTable = New DataTable
    ' Nombre de la sección (a nivel de formulario) en la que se guarda el layout de control de la Grid
    Private strSeccionLayoutLista As String = "frmModelosStock.Lista"
    ''' <summary>
    ''' Screen size taken by PosicionaControles, so the form covers the whole screen it is on.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    ''' <summary>
    ''' Gates the touch-screen keyboard in FocusedColumnChanged. Load clears it, each activation
    ''' sets it, and FocusedRowChanged sets it only while the filter row has focus.
    ''' </summary>
    Private blnSaltarFiltro As Boolean

    Public Property Modelo() As String
        Get
            Return (sModelo)
        End Get
        Set(ByVal Value As String)
            sModelo = Value
        End Set
    End Property
    Public Property Articulo() As String
        Get
            Return (sArticulo)
        End Get
        Set(ByVal Value As String)
            sArticulo = Value
        End Set
    End Property

    ''' <summary>
    ''' Up on the first data row (handle 0) sends a key sequence to the focused control. Up on any
    ''' other row does nothing and is never passed to ProcesaTecla; every other key goes there, and
    ''' e.Handled stops it reaching the grid when it was used.
    ''' </summary>
    Private Sub frmModelosStock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim iNumFilas As Integer

        Select Case e.KeyData
            Case Keys.Up
                iNumFilas = GridViewArticulos.FocusedRowHandle
                If iNumFilas = 0 Then
                    SendKeys.Send("^{HOME}")
                    SendKeys.Send("^{UP}")
                    SendKeys.Send("{ENTER}")
                End If
            Case Else
                e.Handled = ProcesaTecla(sender, e.KeyData)

        End Select
    End Sub

    ''' <summary>
    ''' The order matters: the grid is set up before PosicionaControles resizes it, so the starting
    ''' column widths come from the grid's designer width. The flag is cleared last, so nothing
    ''' during loading opens the touch keyboard.
    ''' </summary>
    Private Sub frmModelosStock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Restaurar el puntero normalizado
        Me.Cursor = Cursors.Default
        ' Activar el gestor de preparativos en el evento Activated
        bFormularioCargado = 1

        PreparaGridArticulos()
        PosicionaControles()
        InicializaForm()
        blnSaltarFiltro = False
    End Sub

    Private Sub frmModelosStock_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Cambiar el puntero del mouse a NORMAL
        If bFormularioCargado = 0 Then
            Me.Cursor = Cursors.WaitCursor
        End If


        blnSaltarFiltro = True
    End Sub

    ''' <summary>
    ''' Saves the grid layout under strSeccionLayoutLista each time the form closes, including
    ''' closes through the Salir key.
    ''' </summary>
    Private Sub frmModelosStock_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Volcado de LayOut de la Grid
        Aplicacion.GuardaGridLayout(strSeccionLayoutLista, GridViewArticulos)
    End Sub
    ''' <summary>
    ''' Opens the model picture enlarged in its own dialog, titled with the model code and its
    ''' description. With no picture it only beeps and frees the unused dialog.
    ''' </summary>
    Private Sub PiModelo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiModelo.Click
        Dim fFotoArticulo As frmArticulosFoto
        fFotoArticulo = New frmArticulosFoto

        If PiModelo.EditValue Is Nothing Then
            Beep()
            fFotoArticulo.Dispose()
            Exit Sub
        End If

        ' A NULL description becomes '' in the query itself, and quotes in the code are doubled so
        ' the literal stays intact.
        fFotoArticulo.Text = Modelo & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(Modelo, "'", "''") & "'", True)
        fFotoArticulo.pctArticulo.EditValue = PiModelo.EditValue
        fFotoArticulo.ShowDialog()

        fFotoArticulo.Dispose()
    End Sub
    ''' <summary>
    ''' Paints warehouse stock cells red when empty or not above zero, and black otherwise. Stock is
    ''' held as text, so "0" or "-2" paint red and "3" paints black. A warehouse where the article
    ''' has no stock row is DBNull and so also paints red. The code and description cells are left
    ''' alone.
    ''' </summary>
    Private Sub GridViewArticulos_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridViewArticulos.CustomDrawCell
        If e.Column.FieldName <> "Descripcion" AndAlso e.Column.FieldName <> "CodigoDeArticulo" Then
            If GridViewArticulos.GetDataRow(e.RowHandle)(e.Column.FieldName) Is DBNull.Value OrElse GridViewArticulos.GetDataRow(e.RowHandle)(e.Column.FieldName) <= 0 Then
                e.Appearance.ForeColor = Color.Red
            Else
                e.Appearance.ForeColor = Color.Black
            End If
        End If

    End Sub
    ''' <summary>
    ''' Touch-screen only: when the column focus changes on the filter row (negative handle) while
    ''' blnSaltarFiltro is set, a pop-up keyboard asks for the filter text and writes it into that
    ''' filter cell.
    ''' </summary>
    Private Sub GridViewArticulos_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridViewArticulos.FocusedColumnChanged
        If Parametros.General.Configuracion.blnPantallaTactil Then
            If blnSaltarFiltro Then
                'aqui esta se llama por lo del teclado en pantalla tactil para el filtro
                If GridViewArticulos.FocusedRowHandle < 0 Then
                    Dim sValor As String
                    ' Reads the filter text already in the cell so the keyboard starts from it. A
                    ' missing value becomes "" before it is passed on.
                    sValor = GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, GridViewArticulos.Columns(e.FocusedColumn.FieldName))

                    If sValor Is Nothing Then
                        sValor = ""
                    End If
                    Dim frmTeclado As New frmTecladoEmergente(sValor)
                    ' Hands the keyboard this form's position and size so it can place itself
                    ' against the form.
                    frmTeclado.PadreTop = Me.Top
                    frmTeclado.PadreHeight = Me.Height
                    frmTeclado.PadreWight = Me.Width
                    frmTeclado.HeightStatus = 0
                    frmTeclado.LeftVenta = Me.Left

                    frmTeclado.Text = e.FocusedColumn.Caption

                    If frmTeclado.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Dim strFiltro As String

                        ' In "like" mode the text is wrapped in wildcards, so "abc" becomes
                        ' "*abc*". An empty buffer stays "", which clears the filter instead of
                        ' giving "**".
                        If Parametros.Articulos.Formulario.blnCondicionLike Then
                            If frmTeclado.Buffer = "" Then
                                strFiltro = ""
                            Else
                                strFiltro = "*" & frmTeclado.Buffer & "*"
                            End If

                        Else
                            strFiltro = frmTeclado.Buffer
                        End If

                        GridViewArticulos.SetRowCellValue(GridViewArticulos.FocusedRowHandle, e.FocusedColumn.FieldName, strFiltro)
                    End If
                    ' Freed whether the keyboard was accepted or cancelled.
                    frmTeclado.Dispose()
                    frmTeclado = Nothing
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' -999997 is the grid's auto-filter row handle. Touch mode arms the keyboard only while that
    ''' row has focus.
    ''' </summary>
    Private Sub GridViewArticulos_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewArticulos.FocusedRowChanged
        'aqui es quan escric algo per filtrar
        'per controlar des del filtre fins a la primera linea
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso GridViewArticulos.FocusedRowHandle = -999997 Then
            blnSaltarFiltro = True
        Else
            blnSaltarFiltro = False
        End If

        ' Leaving the filter row for a data row moves the column focus back to CodigoDeArticulo.
        ' The next column change therefore starts from a known column.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso e.PrevFocusedRowHandle = -999997 AndAlso GridViewArticulos.FocusedRowHandle >= 0 Then
            GridViewArticulos.FocusedColumn = GridViewArticulos.Columns.Item("CodigoDeArticulo")
        End If
    End Sub
    ''' <summary>
    ''' Colours the description cell by the garment colour words found in its upper-cased text. The
    ''' background always turns the skin's dark control colour. The checks run in order and each
    ''' match overwrites the one before, so the last match wins: "VERDE LIMA" first gets Green from
    ''' VERD, then Lime from LIMA. Matching is on substrings, so a word only needs to contain a key
    ''' such as "RED". A description with no key keeps the default fore colour.
    ''' </summary>
    Private Sub GridViewArticulos_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridViewArticulos.RowCellStyle
        Dim strDescripcion As String

        ' Ver si el RowHandle es válido
        If e.RowHandle < 0 Then Exit Sub
        ' Ver si el Valor es válido
        If GridViewArticulos.GetDataRow(e.RowHandle)("Descripcion") Is Nothing Then Exit Sub

        If e.Column.Name = "colDescripcion" Then
            strDescripcion = GridViewArticulos.GetDataRow(e.RowHandle)("Descripcion")
            '-- Convertir la descripción a mayúsculas.
            strDescripcion = strDescripcion.ToUpper()
            '-- Identificar el color de la prenda a través de su descripción
            '-- para aplicar un color de fuente a la celda coherente.
            e.Appearance.BackColor = Aplicacion.SkinActual.TranslateColor(SystemColors.ControlDark)
            If InStr(strDescripcion, "NEGRO") > 0 _
                Or InStr(strDescripcion, "BLACK") > 0 _
                Or InStr(strDescripcion, "NEGRE") > 0 Then
                e.Appearance.ForeColor = Color.Black
            End If
            If InStr(strDescripcion, "GRIS") > 0 _
                Or InStr(strDescripcion, "GRAY") > 0 _
                Or InStr(strDescripcion, "GREY") > 0 Then
                e.Appearance.ForeColor = Color.Gray
            End If
            If InStr(strDescripcion, "GRANAT") > 0 Then
                e.Appearance.ForeColor = Color.DarkRed
            End If
            If InStr(strDescripcion, "MARRO") > 0 _
                Or InStr(strDescripcion, "BROWN") > 0 _
                Or InStr(strDescripcion, "MARRÓ") > 0 Then
                e.Appearance.ForeColor = Color.Brown
            End If
            If InStr(strDescripcion, "AZUL") > 0 _
                Or InStr(strDescripcion, "BLUE") > 0 _
                Or InStr(strDescripcion, "BLAU") > 0 Then
                e.Appearance.ForeColor = Color.Blue
            End If
            If InStr(strDescripcion, "ROJO") > 0 _
                Or InStr(strDescripcion, "RED") > 0 _
                Or InStr(strDescripcion, "VERMEL") > 0 Then
                e.Appearance.ForeColor = Color.Red
            End If
            If InStr(strDescripcion, "VERD") > 0 _
                Or InStr(strDescripcion, "GREEN") > 0 Then
                e.Appearance.ForeColor = Color.Green
            End If
            If InStr(strDescripcion, "AMARILLO") > 0 _
                Or InStr(strDescripcion, "YELLOW") > 0 _
                Or InStr(strDescripcion, "GROC") > 0 Then
                e.Appearance.ForeColor = Color.Yellow
            End If
            If InStr(strDescripcion, "BLANC") > 0 _
                Or InStr(strDescripcion, "WHITE") > 0 Then
                e.Appearance.ForeColor = Color.White
            End If
            If InStr(strDescripcion, "BEIG") > 0 _
                Or InStr(strDescripcion, "NATURAL") > 0 Then
                e.Appearance.ForeColor = Color.Beige
            End If
            If InStr(strDescripcion, "FUCSIA") > 0 Then
                e.Appearance.ForeColor = Color.Fuchsia
            End If
            If InStr(strDescripcion, "MELOCOT") > 0 _
                OrElse InStr(strDescripcion, "PEACH") > 0 _
                OrElse InStr(strDescripcion, "TARONJ") > 0 _
                OrElse InStr(strDescripcion, "ORANG") > 0 _
                OrElse InStr(strDescripcion, "TRONJ") > 0 _
                OrElse InStr(strDescripcion, "NARANJ") > 0 Then
                e.Appearance.ForeColor = Color.DarkOrange
            End If
            If InStr(strDescripcion, "NAVY") > 0 Then
                e.Appearance.ForeColor = Color.Navy
            End If
            If InStr(strDescripcion, "LILA") > 0 _
                Or InStr(strDescripcion, "VIOL") > 0 Then
                e.Appearance.ForeColor = Color.Violet
            End If
            If InStr(strDescripcion, "OLIV") > 0 Then
                e.Appearance.ForeColor = Color.OliveDrab
            End If
            If InStr(strDescripcion, "CAQUI") > 0 _
                Or InStr(strDescripcion, "KHAKI") > 0 Then
                e.Appearance.ForeColor = Color.Khaki
            End If
            If InStr(strDescripcion, "ORO") > 0 _
                Or InStr(strDescripcion, "GOLD") > 0 _
                Or InStr(strDescripcion, "ROYAL") > 0 Then
                e.Appearance.ForeColor = Color.Gold
            End If
            If InStr(strDescripcion, "SALM") > 0 Then
                e.Appearance.ForeColor = Color.Salmon
            End If
            If InStr(strDescripcion, "TURQ") > 0 _
                OrElse InStr(strDescripcion, "AQUA") > 0 Then
                e.Appearance.ForeColor = Color.Turquoise
            End If
            If InStr(strDescripcion, "PURPU") > 0 _
                OrElse InStr(strDescripcion, "PÚRPU") > 0 _
                OrElse InStr(strDescripcion, "MALVA") > 0 _
                OrElse InStr(strDescripcion, "MORAD") > 0 Then
                e.Appearance.ForeColor = Color.Purple
            End If
            If InStr(strDescripcion, "MAGEN") > 0 Then
                e.Appearance.ForeColor = Color.Magenta
            End If
            If InStr(strDescripcion, "LIMA") > 0 Then
                e.Appearance.ForeColor = Color.Lime
            End If
            If InStr(strDescripcion, "LIMO") > 0 Then
                e.Appearance.ForeColor = Color.LemonChiffon
            End If
            If InStr(strDescripcion, "INDIG") > 0 Then
                e.Appearance.ForeColor = Color.Indigo
            End If
            If InStr(strDescripcion, "AZUR") > 0 Then
                e.Appearance.ForeColor = Color.Azure
            End If
            If InStr(strDescripcion, "SAND") > 0 Then
                e.Appearance.ForeColor = Color.SandyBrown
            End If
            If InStr(strDescripcion, " CEL") > 0 Then
                e.Appearance.ForeColor = Color.SkyBlue
            End If
            If InStr(strDescripcion, "CORAL") > 0 Then
                e.Appearance.ForeColor = Color.Coral
            End If
            If InStr(strDescripcion, "PISTAC") > 0 Then
                e.Appearance.ForeColor = Color.GreenYellow
            End If
            If InStr(strDescripcion, "ROSA") > 0 Then
                e.Appearance.ForeColor = Color.Pink
            End If
            If InStr(strDescripcion, "CHOCO") > 0 Then
                e.Appearance.ForeColor = Color.Chocolate
            End If
            If InStr(strDescripcion, "LAVAND") > 0 Then
                e.Appearance.ForeColor = Color.BlueViolet
            End If
            If InStr(strDescripcion, "BURDE") > 0 Then
                e.Appearance.ForeColor = Color.MediumVioletRed
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads sModelo and Articulo, so both should be set before the call. Returns True once the
    ''' grid is bound. Any exception, including a missing table, shows its message and returns
    ''' False. The warehouse columns are added to dttModelosStock itself, not to a new table.
    ''' </summary>
    Public Function CargarDatos() As Boolean
        Dim dttArticulos As DataTable = Nothing
        Dim dttModelos As DataTable = Nothing
        Dim dttAlmacen As DataTable = Nothing

        Try
            Dim sSql As String
            Dim sAlmacen As String
            Dim sAlmacenes As String
            Dim sArticulos As String
            Dim i As Integer
            Dim iFila As Integer
            Dim r() As DataRow
            Dim j As Integer
            Dim sCampo As String
            Dim dr As DataRow
            Dim sDescripcion As String

            ' One row per article and warehouse holding stock of this model, with the description,
            ' the warehouse name and StockReal, sorted by article.
            sSql = "SELECT Stocks.CodigoDeArticulo, Descripcion,Almacen as CodigoDeAlmacen,NombreDelAlmacen,StockReal FROM Stocks INNER JOIN Articulos "
            sSql = sSql & " ON Articulos.codigodearticulo=Stocks.CodigoDeArticulo INNER JOIN Almacenes ON"
            sSql = sSql & " Almacenes.CodigoDeAlmacen = Stocks.Almacen"
            sSql = sSql & " WHERE Stocks.Modelo  = '{0}'"
            sSql = sSql & " ORDER BY Stocks.CodigoDeArticulo"
            sSql = String.Format(sSql, Replace(sModelo, "'", "''"))

            ' The distinct warehouses that become the pivot columns, and the distinct articles
            ' that become the pivot rows.
            sAlmacenes = "SELECT Almacen FROM Stocks WHERE Modelo='{0}' GROUP BY Almacen"
            sAlmacenes = String.Format(sAlmacenes, Replace(sModelo, "'", "''"))

            sArticulos = "SELECT CodigoDeArticulo FROM Stocks WHERE Modelo='{0}' GROUP BY CodigoDeArticulo"
            sArticulos = String.Format(sArticulos, Replace(sModelo, "'", "''"))
            ' The web service is used only when it is enabled and the shop's first row allows
            ' online stocks. Otherwise all three tables come from the local database.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineStocks") Then
                Try
                    ' Cleared before the remote calls and set to True only when the code falls
                    ' back to local data, so it shows which source was last used.
                    Aplicacion.blnDesactivadosWS = False
                    dttArticulos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSql).Tables(0).Copy
                    dttAlmacen = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sAlmacenes).Tables(0).Copy
                    dttModelos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sArticulos).Tables(0).Copy
                Catch ex As Exception
                    ' If the very first remote call fails, the error is only logged; if a later
                    ' call fails, the user is warned. Either way all three tables are reloaded
                    ' from the local database.
                    If dttArticulos Is Nothing Then
                        Aplicacion.ErrorHandler("Error de Credenciales en WS " & ex.Message, Aplicacion.SeveridadError.Informacion)
                    Else
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    dttArticulos = VGSQL.ExecuteSQL2DT(sSql, False, True)
                    dttAlmacen = VGSQL.ExecuteSQL2DT(sAlmacenes, False, True)
                    dttModelos = VGSQL.ExecuteSQL2DT(sArticulos, False, True)
                    Aplicacion.blnDesactivadosWS = True
                End Try
            Else
                dttArticulos = VGSQL.ExecuteSQL2DT(sSql, False, True)
                dttAlmacen = VGSQL.ExecuteSQL2DT(sAlmacenes, False, True)
                dttModelos = VGSQL.ExecuteSQL2DT(sArticulos, False, True)

            End If

            With dttModelosStock

                'Generem estructura de almacenes
                .Columns.Add("CodigoDeArticulo", GetType(System.String))
                .Columns.Add("Descripcion", GetType(System.String))
                For i = 0 To dttAlmacen.Rows.Count - 1
                    ' Column name is the warehouse code, " - " and its name (NULL gives ''). For
                    ' warehouse 3 named Central it is "3 - Central". The cell loop below builds
                    ' the name the same way, and if the two differed, dr(sCampo) would fail on a
                    ' column that does not exist.
                    sAlmacen = dttAlmacen.Rows(i)("Almacen") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END FROM Almacenes WHERE CodigoDeAlmacen=" & dttAlmacen.Rows(i)("Almacen"), True)
                    .Columns.Add(sAlmacen, GetType(System.String))
                Next
            End With
            For i = 0 To dttModelos.Rows.Count - 1
                ' r gets all stock rows of one article, one per warehouse. Its first row supplies
                ' the code and description for the pivot row.
                r = dttArticulos.Select("CodigoDeArticulo='" & Replace(dttModelos.Rows(i)("CodigoDeArticulo"), "'", "''") & "'")
                dr = dttModelosStock.NewRow

                ' iFila keeps its default of 0 when Articulo matches no row, so the first row gets
                ' focus.
                If r(0)("CodigoDeArticulo") = Articulo Then
                    iFila = i
                End If

                dr("CodigoDeArticulo") = r(0)("CodigoDeArticulo")

                ' Concatenating with "" turns a DBNull description into an empty string.
                sDescripcion = "" & r(0)("Descripcion")
                dr("Descripcion") = sDescripcion


                ' Each stock row fills the column of its own warehouse. Warehouses where the
                ' article has no stock row stay DBNull, which CustomDrawCell paints red.
                For j = 0 To r.Length - 1
                    sCampo = r(j)("CodigoDeAlmacen") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDelAlmacen IS NULL THEN '' ELSE NombreDelAlmacen END FROM Almacenes WHERE CodigoDeAlmacen=" & r(j)("CodigoDeAlmacen"), True)
                    dr(sCampo) = r(j)("StockReal")
                Next
                dttModelosStock.Rows.Add(dr)

            Next
            dttModelosStock.TableName = "Modelos"
            GCModelos.DataSource = dttModelosStock
            GridViewArticulos.FocusedRowHandle = iFila
            Return True

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Shared by the form's keys and both buttons. Returns True when the key was used and False
    ''' otherwise. KeyDown uses that result for e.Handled; the buttons ignore it.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim frmAr As frmArticulos
        ProcesaTecla = True ' Tecla procesada

        Select Case Key
            Case Parametros.Navegacion.keyFicha
                ' Skipped on the filter row, which has no article to open.
                If GridViewArticulos.FocusedRowHandle <> -999997 Then
                    Try

                        frmAr = New frmArticulos
                        frmAr.MostrarFicha = True
                        ' Item 0 of the focused row is CodigoDeArticulo, the first column added to
                        ' dttModelosStock. The "" turns a null value into text.
                        frmAr.Buffer = "" & GridViewArticulos.GetRow(GridViewArticulos.FocusedRowHandle)(0)
                        frmAr.ArticuloFoco = ""
                        frmAr.ShowDialog()
                        frmAr.Dispose()

                        ' Returns focus to the grid after the card dialog closes.
                        GridViewArticulos.GridControl.Focus()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If

            Case Parametros.Navegacion.keySalir
                ' Setting DialogResult closes a form shown as a dialog, which fires Closing and
                ' saves the layout.
                DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Else
                ProcesaTecla = False ' Report it was not a handled key.
        End Select

    End Function

    ''' <summary>
    ''' Makes the grid read-only with no grouping, filtering or indicator, then sets captions,
    ''' fonts, row height and starting column widths. Finally it sets the reservation label, which
    ''' shows only when messaging is on.
    ''' </summary>
    Private Sub PreparaGridArticulos()
        Dim iAnchoInicial As Double
        With GridViewArticulos
            ' Pasarlo automaticamente a solo consulta sin modificar la base de datos
            .OptionsCustomization.AllowGroup = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.ShowAutoFilterRow = False
            .OptionsCustomization.AllowFilter = False
            .OptionsDetail.AllowZoomDetail = False
            .OptionsSelection.EnableAppearanceFocusedCell = True
            .OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never

        End With

        'opcional
        If Not Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") Is DBNull.Value _
            AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            GridViewArticulos.Columns("CodigoDeArticulo").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
        Else
            GridViewArticulos.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
        End If
        GridViewArticulos.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_Descripcion", False)

        GridViewArticulos.Columns("CodigoDeArticulo").Visible = False

        Grid.SetFont(GridViewArticulos, GridSection.Contenido, Parametros.Articulos.Formulario.fntFuenteLineasLista)
        Grid.SetFont(GridViewArticulos, GridSection.Cabecera, Parametros.Articulos.Formulario.fntFuenteCabeceraLista)

        ' A row height of zero or less keeps the grid's default height.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GridViewArticulos.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        End If

        ' Splits the grid width evenly across the columns and gives Descripcion two shares. For a
        ' 900-wide grid with 3 columns, each share is 300, so Descripcion gets 600 and the others
        ' get 300 each, centred.
        iAnchoInicial = GCModelos.Width / GridViewArticulos.Columns.Count
        GridViewArticulos.Columns("Descripcion").Width = iAnchoInicial * 2
        For i As Integer = 0 To GridViewArticulos.Columns.Count - 1
            If GridViewArticulos.Columns(i).Name <> "colDescripcion" Then
                Grid.SetColumnHAlignment(GridViewArticulos.Columns(i), DevExpress.Utils.HorzAlignment.Center)
                GridViewArticulos.Columns(i).Width = iAnchoInicial
            End If
        Next


        lbRva.Text = Aplicacion.CadenaTraducida("Generico", "SolicitarReserva", False)
        lbRva.Visible = Parametros.General.Configuracion.blnActivarMensajeria
    End Sub
    ''' <summary>
    ''' Fills the whole screen the form is on. The picture, the reservation label and the card
    ''' button stack down the right side, 50 apart; Salir sits at the bottom; the grid fills the
    ''' left up to 20 short of the buttons. Each control is placed from the one above it, so the
    ''' order of these steps matters.
    ''' </summary>
    Private Sub PosicionaControles()

        lAnchoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Width
        lAltoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Height

        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        PiModelo.Left = Me.Width - PiModelo.Width - 20
        PiModelo.Top = 10

        lbRva.Left = PiModelo.Left
        lbRva.Top = PiModelo.Top + PiModelo.Height + 50
        lbRva.Width = BtFicha.Width

        BtFicha.Left = PiModelo.Left
        BtFicha.Top = lbRva.Top + lbRva.Height + 50

        BtSalir.Left = PiModelo.Left
        BtSalir.Top = Me.ClientSize.Height - BtSalir.Height - 10

        With GCModelos
            .Top = 10
            .Left = 4
            .Width = BtFicha.Left - 20
            .Height = Me.ClientSize.Height - 20
        End With

    End Sub
    ''' <summary>
    ''' Sets button texts and optional images, then a title of the form caption, the stock caption,
    ''' the model code and its upper-cased description. It then loads the model picture from the
    ''' database or from a file, depending on intCampoImagen.
    ''' </summary>
    Private Sub InicializaForm()

        BtFicha.Text = Parametros.Navegacion.strFicha
        BtSalir.Text = Parametros.Navegacion.strSalir
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            BtFicha.ImageButton = Aplicacion.resImagenes.GetResource("Articulos.Ficha.png")
        End If

        Me.Text = Aplicacion.CadenaTraducida("frmArticulos", "FormText", False) & " " & Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReal", False) & " " & Modelo & " " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(Modelo, "'", "''") & "'", True).ToUpper


        ' Ajustar el control de imágenes
        PiModelo.EditValue = Nothing

        Dim dttArticulosModelo As DataTable
        Dim sNombreFichero As String

        ' Cargar la imagen en función de lo que se haya configurado
        dttArticulosModelo = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(Modelo, "'", "''") & "'", False, True)
        ' Values below 4 read the picture from the model's database row: 0 and 1 use Imagen, 2
        ' uses Imagen1, 3 uses Imagen2. With no model row, the picture is left empty. A NULL or
        ' unreadable image falls back to the default article icon.
        If Parametros.Articulos.Formulario.intCampoImagen < 4 Then
            If Not dttArticulosModelo Is Nothing Then
                If dttArticulosModelo.Rows.Count > 0 Then
                    ' Debemos cargar la imagen de BBDD
                    Select Case Parametros.Articulos.Formulario.intCampoImagen
                        Case 0, 1
                            ' Cargamos la imagen default de BBDD (si existe)
                            If Not dttArticulosModelo.Rows(0)("Imagen") Is DBNull.Value Then
                                Try
                                    PiModelo.EditValue = dttArticulosModelo.Rows(0)("Imagen")
                                Catch ex As Exception
                                    PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                                End Try
                            Else
                                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                            End If
                        Case 2
                            ' Cargamos la imagen 1 de BBDD (si existe)
                            If Not dttArticulosModelo.Rows(0)("Imagen1") Is DBNull.Value Then
                                Try
                                    PiModelo.EditValue = dttArticulosModelo.Rows(0)("Imagen1")
                                Catch ex As Exception
                                    PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                                End Try
                            Else
                                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                            End If
                        Case 3
                            ' Cargamos la imagen 2 de BBDD (si existe)
                            If Not dttArticulosModelo.Rows(0)("Imagen2") Is DBNull.Value Then
                                Try
                                    PiModelo.EditValue = dttArticulosModelo.Rows(0)("Imagen2")
                                Catch ex As Exception
                                    PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                                End Try
                            Else
                                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                            End If
                    End Select
                End If
            End If
        Else
            ' Imágenes por fichero
            ' Cargamos la imagen del fichero
            sNombreFichero = ""
            ' The file name is the image directory, the model code and the configured extension.
            ' With no model row it stays "", so File.Exists fails and the default icon is shown.
            If Not dttArticulosModelo Is Nothing AndAlso dttArticulosModelo.Rows.Count > 0 Then
                sNombreFichero = Parametros.Articulos.Formulario.strDirectorioImagenes & dttArticulosModelo.Rows(0)("CodigoDeArticulo") & Parametros.Articulos.Formulario.strExtensionFicheroImagen
            End If
            If System.IO.File.Exists(sNombreFichero) Then
                ' A Bitmap built from a file keeps that file locked for as long as it is alive,
                ' so a copy is shown and the file is released at once.
                Using bmpFichero As New Bitmap(sNombreFichero)
                    PiModelo.Image = New Bitmap(bmpFichero)
                End Using
            Else
                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Both buttons go through ProcesaTecla, so they behave the same as their keys.
    ''' </summary>
    Private Sub BtFicha_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFicha.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyFicha)
    End Sub
    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub
    ''' <summary>
    ''' With messaging on, a click on a warehouse stock cell of a data row opens a new message that
    ''' asks that warehouse for a reservation. Clicks on the code or description, the filter row
    ''' (-999997) or the grid's invalid row handle do nothing.
    ''' </summary>
    Private Sub GCModelos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GCModelos.Click
        If Not Parametros.General.Configuracion.blnActivarMensajeria Then
            Exit Sub
        End If

        Dim pos As New System.Drawing.Point(MousePosition.X, MousePosition.Y)
        Dim posInGrid As Point = GCModelos.PointToClient(pos)
        ' Hit-testing the mouse position makes only clicks on a cell count, not clicks on headers
        ' or empty space.
        Dim HI As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GridViewArticulos.CalcHitInfo(posInGrid)

        If HI.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
            If Not GridViewArticulos.FocusedRowHandle = -2147483648 And GridViewArticulos.FocusedRowHandle <> -999997 _
                AndAlso GridViewArticulos.FocusedColumn.FieldName <> "CodigoDeArticulo" AndAlso GridViewArticulos.FocusedColumn.FieldName <> "Descripcion" Then
                'no esta en el nou ni en el filtre

                Dim dlg As frmMensajeNuevo
                Dim strMensaje As String
                dlg = New frmMensajeNuevo()

                strMensaje = Parametros.General.Configuracion.strMensajeReserva

                ' The configured reservation text is formatted with the article code and
                ' description joined by a space.
                strMensaje = String.Format(strMensaje, GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "CodigoDeArticulo") & " " & GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, "Descripcion"))

                dlg.Asunto = Aplicacion.CadenaTraducida("Generico", "ReservaArticulo", False)
                ' The recipient is the warehouse code before " - " in the column name, so "12 -
                ' Central" gives "12".
                dlg.Para = Mid(GridViewArticulos.FocusedColumn.FieldName, 1, InStr(GridViewArticulos.FocusedColumn.FieldName, " - ") - 1)
                dlg.Mensaje = strMensaje
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                End If

                ' The dialog is freed whatever it returned.
                dlg.Dispose()
            End If

        End If
    End Sub
End Class
