' Shows the articles of one family, or of one family and subfamily, as a paged grid of touch
' buttons and reports which button was pressed. SetFamilia builds and runs a SQL query whose
' columns depend on the image, price, stock and sizes-and-colours settings. It stores the rows in
' dttArticulos and calls MuestraBotones, which fills the button slots starting at the row held in
' intPrimerArticuloDisplay and turns the first and last slots into page buttons when needed.
' InicializaBotones creates the buttons on Load and they are reused for every page; Reinicializar
' disposes and rebuilds them, which also happens when a query returns no rows. btnArticulo handles
' both paging and article presses, keeps the highlighted article key and raises Click with the
' pressed key, while the Resize handler and ActualizaLayout size and place the buttons.
Imports DevExpress.XtraEditors

Imports System.Resources

Imports CynoRex.Helpers

''' <summary>
''' Inherits XtraUserControl, so the bar takes part in the DevExpress look-and-feel that SetFamilia
''' switches between the default theme and a custom background colour.
''' </summary>
Public Class BarraArticulos
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Sentinel key stored in the back button's PrimaryKey and passed as Direccion to
    ''' MuestraBotones; btnArticulo compares keys against it to tell paging presses from article
    ''' codes, so no article code may equal it.
    ''' </summary>
    Private Const strBotonPaginaAnterior As String = "~<<~"
    ''' <summary>
    ''' Key of the forward button; MuestraBotones treats any Direccion other than the back key as a
    ''' forward move, which is why SetFamilia passes this value right after resetting the position
    ''' to 0.
    ''' </summary>
    Private Const strBotonPaginaSiguiente As String = "~>>~"

    ''' <summary>
    ''' Raised with the pressed button's PrimaryKey: an article code for article presses, and the
    ''' forward key as well, but only while Aplicacion.bEstadoModoDiseño is set.
    ''' </summary>
    Public Event Click As BarraArticulosEventHandler

    ''' <summary>
    ''' Grid size defaults, used until Load, Resize or Reinicializar read intBarraColumnas and
    ''' intBarraFilas; the button array always has intColumnas * intFilas entries, indexed row by
    ''' row.
    ''' </summary>
    Private intColumnas As Int32 = 4
    Private intFilas As Int32 = 1
    ''' <summary>
    ''' Button size in pixels; recalculated by the Resize handler and used by InicializaBotones and
    ''' ActualizaLayout to place each button with a 2-pixel gap.
    ''' </summary>
    Private intAnchoBoton As Int32 = 70
    Private intAltoBoton As Int32 = 70

    ''' <summary>
    ''' Rows of the last SetFamilia query; MuestraBotones reads it, so a family must be loaded
    ''' before any page button can work.
    ''' </summary>
    Private dttArticulos As DataTable
    Private aBotones() As BotonArticulo2
    Private strFamilia As String
    Private strSubfamilia As String
    ''' <summary>
    ''' After a page is shown, this is the index of the first row not yet displayed; MuestraBotones
    ''' advances it by the slots used and steps it back for the back button.
    ''' </summary>
    Private intPrimerArticuloDisplay As Int32

    ''' <summary>
    ''' Code of the highlighted article; it outlives page and family changes, so the highlight
    ''' reappears whenever that article is shown again.
    ''' </summary>
    Private strPKBotonSeleccionado As String

#Region "Metodos"

    ''' <summary>
    ''' Creates one hidden button per grid cell, wires its handlers and adds it to the control;
    ''' MuestraBotones later fills and shows the buttons. Calling it again without Reinicializar's
    ''' cleanup first would leave the old buttons in Controls.
    ''' </summary>
    Private Sub InicializaBotones()

        ' Indices run from 0 to columns*rows-1; for example, 4 columns by 2 rows gives slots 0 to
        ' 7, with slot 0 used for back and slot 7 for forward when paging.
        ReDim aBotones(intColumnas * intFilas - 1)

        Aplicacion.CargandoBarra = "ARTICULOS"

        For i As Int32 = 0 To intFilas - 1
            For j As Int32 = 0 To intColumnas - 1
                Dim btn As New BotonArticulo2

                ' With colour bars enabled, each button gets its own Skin look-and-feel instead of
                ' following the default one.
                If Parametros.PantallaPrincipal.Articulos.blnBarraUsarColores Then
                    With btn.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If

                With btn.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With

                ' Position comes from the grid cell with a 2-pixel gap: with 70-pixel buttons,
                ' column 2 starts at 2*2 + 2*70 = 144.
                btn.Left = 2 * j + j * intAnchoBoton
                btn.Top = 2 * i + i * intAltoBoton
                ' Name and text carry the row-major slot index, which matches the button's
                ' position in aBotones; the text is replaced once a page is shown.
                btn.Name = "btnArticulo" & (i * intColumnas + j).ToString
                btn.Text = "btnArticulo" & (i * intColumnas + j).ToString
                With btn
                    .Size = New Size(intAnchoBoton, intAltoBoton)
                    .Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuente
                    ' Hidden until MuestraBotones gives the slot an article or a page role.
                    .Visible = False
                    .TabStop = False
                End With
                btn.Dibujar()
                ' Reinicializar removes both handlers again before the buttons are disposed.
                AddHandler btn.Click, AddressOf btnArticulo
                AddHandler btn.MouseDown, AddressOf ClickDerechoEnBoton
                Me.Controls.Add(btn)
                aBotones(intColumnas * i + j) = btn
            Next
        Next

        CargarFondo()

    End Sub

    ''' <summary>
    ''' Fills the slots with the next page of dttArticulos, or with the previous page when Direccion
    ''' is the back key. A middle page uses columns*rows-2 slots for articles; the first page drops
    ''' the back button and the last page drops the forward button, and each dropped button frees
    ''' one more slot for articles.
    ''' </summary>
    Private Sub MuestraBotones(ByVal Direccion As String)
        Dim blnAnterior As Boolean = True
        Dim blnSiguiente As Boolean = True
        Dim abImage() As Byte
        Dim dt2 As DataTable
        Dim j As Int32 = 0
        Dim intIncremento As Int32 = 0
        Dim intNumeroBotones As Int32
        Dim Start As Int32
        Dim FullPath As String


        ' Start is the first article slot; the value 1 leaves slot 0 free for the back button.
        Start = 1
        intNumeroBotones = intFilas * intColumnas - 2
        If Direccion = strBotonPaginaAnterior Then
            ' intPrimerArticuloDisplay points past the current page, so going back subtracts two
            ' middle-page sizes. With 4x1 buttons (2 article slots per middle page), position 7 is
            ' showing rows 5 and 6, and 7 - 4 = 3 then shows rows 3 and 4.
            intPrimerArticuloDisplay = intPrimerArticuloDisplay - (intNumeroBotones * 2)
            ' The first page holds one extra article, so returning to it lands on 1 rather than 0.
            ' With 4x1 buttons, the page showing rows 3 and 4 has position 5, and 5 - 4 = 1 is
            ' clamped to 0.
            If intPrimerArticuloDisplay <= 1 Then
                intPrimerArticuloDisplay = 0
            End If
        End If
        ' On the first page the back slot holds an article, so there is one more article slot and
        ' filling starts at slot 0.
        If intPrimerArticuloDisplay = 0 Then
            intNumeroBotones = intNumeroBotones + 1
            blnAnterior = False
            Start = 0
        End If

        ' When this page reaches the last row, the forward slot also holds an article. With 4x1
        ' buttons and 10 rows, position 7 gives 7 + 2 >= 9, so rows 7, 8 and 9 fill slots 1 to 3.
        If (intPrimerArticuloDisplay + intNumeroBotones) >= dttArticulos.Rows.Count - 1 Then
            blnSiguiente = False
            intNumeroBotones = intNumeroBotones + 1
        End If

        Aplicacion.CargandoBarra = "ARTICULOS"

        If dttArticulos.Rows.Count > 0 Then
            ' The loop covers slots Start to Start+count-1; with 4x1 buttons on a middle page,
            ' that is slots 1 and 2.
            For i As Int32 = Start To intNumeroBotones + Start - 1
                ' Slots past the last row are hidden instead, which happens when the only page has
                ' fewer rows than slots.
                If intIncremento + intPrimerArticuloDisplay <= dttArticulos.Rows.Count - 1 Then
                    With aBotones(i)
                        .Visible = True

                        ' A null description shows as an empty caption.
                        .Text = IIf(dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("Descripcion") Is DBNull.Value, "", dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("Descripcion"))

                        ' The article code becomes the key reported by the Click event and the key
                        ' compared for highlighting.
                        .PrimaryKey = dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("CodigoDeArticulo")

                        .EnOferta = dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("EnOferta")

                        ' Colores
                        If Parametros.PantallaPrincipal.Articulos.arlBarraListaColores.Count > 0 Then
                            ' Colours cycle through the configured list by absolute row index, so
                            ' an article keeps its colour on any page; with 3 colours, row 7 takes
                            ' entry 7 Mod 3 = 1.
                            .ColorBoton = Parametros.PantallaPrincipal.Articulos.arlBarraListaColores(((intIncremento + intPrimerArticuloDisplay) Mod Parametros.PantallaPrincipal.Articulos.arlBarraListaColores.Count))
                        End If

                        .ColorFuente = ColorTranslator.FromWin32(10)
                        ' Imagen
                        If .ImageButton IsNot Nothing Then .ImageButton.Dispose()
                        .ImageButton = Nothing
                        If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then
                            ' A null price shows as 0, and the value is rounded to the company's
                            ' price decimals, so 2.456 with 2 decimals becomes 2.46. The column is
                            ' read only when price display is on, so the query must select Precio
                            ' whenever that setting is on.
                            .Precio = Math.Round(IIf(dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("Precio") Is DBNull.Value, 0, dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("Precio")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                        End If
                        If Parametros.PantallaPrincipal.Articulos.blnVerStock Then
                            ' Stock follows the same rule, using the quantity decimals and the
                            ' StockReal column.
                            .Stock = Math.Round(IIf(dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("StockReal") Is DBNull.Value, 0, dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("StockReal")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidad"))
                        End If
                        If Parametros.PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
                            ' Settings below 4 take the image bytes from the query's Imagen
                            ' column; 4 or more load a file named after the article code.
                            If Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen < 4 Then
                                If Not dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay).IsNull("Imagen") Then
                                    abImage = dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("Imagen")
                                    Dim ms As New System.IO.MemoryStream(abImage)
                                    ' Bytes that cannot be read as an image are ignored, and the
                                    ' button keeps its caption without a picture.
                                    Try
                                        .ImageButton = New Bitmap(ms)
                                        ' Photo-only mode blanks the caption only once an image
                                        ' has actually been loaded.
                                        If Parametros.PantallaPrincipal.Articulos.blnVerSoloFoto Then .Text = ""
                                    Catch ex As Exception

                                    End Try
                                End If
                            Else
                                ' No separator is inserted: a directory setting of "imgs\", code
                                ' "A1" and extension ".jpg" give "imgs\A1.jpg". The directory must
                                ' therefore end with a separator and the extension must include
                                ' its dot.
                                FullPath = Parametros.PantallaPrincipal.Articulos.strBarraDirectorioImagenes & dttArticulos.Rows(intIncremento + intPrimerArticuloDisplay)("CodigoDeArticulo") & Parametros.PantallaPrincipal.Articulos.strBarraExtensionFicheroImagen
                                If System.IO.File.Exists(FullPath) Then
                                    ' The bitmap read from the file is copied and the original
                                    ' disposed, so the button's image does not keep the file open.
                                    Using bmpFichero As New Bitmap(FullPath)
                                        .ImageButton = New Bitmap(bmpFichero)
                                    End Using
                                    If Parametros.PantallaPrincipal.Articulos.blnVerSoloFoto Then .Text = ""
                                End If
                            End If

                        End If
                        ' The font is reset on every display, because a reused button may still
                        ' carry the previous article's configured or highlight font.
                        .Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuente
                        ' Per-article overrides for the current section in
                        ' TpvArticulosConfiguracion replace the list colour, font and font colour
                        ' when present; this runs one query for each article shown.
                        dt2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(.PrimaryKey, "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                        If Not dt2 Is Nothing AndAlso dt2.Rows.Count > 0 Then
                            If dt2.Rows(0)("Color") IsNot DBNull.Value Then
                                .ColorBoton = ColorTranslator.FromWin32(CInt(dt2.Rows(0)("Color")))
                            End If
                            If dt2.Rows(0)("Fuente") IsNot DBNull.Value Then
                                .Fuente = Parametros.Shared.StrFont2Font(dt2.Rows(0)("Fuente"))
                            End If
                            If dt2.Rows(0)("ColorFuente") IsNot DBNull.Value Then
                                .ColorFuente = ColorTranslator.FromWin32(CInt(dt2.Rows(0)("ColorFuente")))
                            End If
                        End If
                        ' The highlight font is applied last, so it wins over any configured font
                        ' when the selected article reappears.
                        If Parametros.PantallaPrincipal.Articulos.blnActivarSeleccionBoton AndAlso .PrimaryKey = strPKBotonSeleccionado Then
                            .Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuenteSeleccionada
                        End If
                    End With
                    intIncremento = intIncremento + 1
                Else
                    ' An empty slot loses its key, so it can no longer match the highlighted
                    ' article or the previously highlighted one.
                    With aBotones(i)
                        .Visible = False
                        .PrimaryKey = ""
                        If .ImageButton IsNot Nothing Then .ImageButton.Dispose()
                        .ImageButton = Nothing
                    End With
                End If
                ' Every slot in the article range is flagged for repaint, whether it is shown or
                ' hidden.
                aBotones(i).Refrescar = True
            Next
            ' The position moves past every slot in the range, hidden ones included, so it becomes
            ' the next row to show.
            intPrimerArticuloDisplay = intPrimerArticuloDisplay + intNumeroBotones
            ' Anterior
            If blnAnterior Then
                ' Slot 0 becomes the back button: image, offer flag, price and stock are cleared
                ' so nothing from the article it held is drawn, and its caption uses the
                ' navigation font.
                With aBotones(0)
                    .Visible = True
                    .Text = "t"
                    .PrimaryKey = strBotonPaginaAnterior
                    If .ImageButton IsNot Nothing Then .ImageButton.Dispose()
                    .ImageButton = Nothing
                    .EnOferta = False
                    .Precio = 0
                    .Stock = 0
                    If Parametros.PantallaPrincipal.Articulos.arlBarraListaColores.Count > 0 Then
                        .ColorBoton = Color.FromKnownColor(KnownColor.Control)
                    End If
                    .ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                    .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                    .Refrescar = True
                End With
            End If

            ' Siguiente
            If blnSiguiente Then
                ' The last slot becomes the forward button on the same terms.
                With aBotones(intFilas * intColumnas - 1)
                    .Visible = True
                    .Text = "u"
                    .PrimaryKey = strBotonPaginaSiguiente
                    If .ImageButton IsNot Nothing Then .ImageButton.Dispose()
                    .ImageButton = Nothing
                    .EnOferta = False
                    .Precio = 0
                    .Stock = 0
                    If Parametros.PantallaPrincipal.Articulos.arlBarraListaColores.Count > 0 Then
                        .ColorBoton = Color.FromKnownColor(KnownColor.Control)
                    End If
                    .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                    .ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                    .Refrescar = True
                End With
            Else
                ' The last page used one extra slot, so the position steps back by one to keep the
                ' back arithmetic right. With 10 rows on 4x1 buttons, the position ends at 10 and
                ' steps to 9, and 9 - 4 = 5 shows rows 5 and 6 again.
                intPrimerArticuloDisplay = intPrimerArticuloDisplay - 1
            End If
        Else
            ' An empty result rebuilds the bar through Reinicializar, which leaves every button
            ' hidden.
            Reinicializar()
        End If

    End Sub


    ''' <summary>
    ''' Handles every button press. Page keys move the page; any other key is an article press. When
    ''' selection is on, an article press moves the highlight font from the previous article's
    ''' button to this one, and then Click is raised with the article code.
    ''' </summary>
    Private Sub btnArticulo(ByVal sender As Object, ByVal e As EventArgs)
        Dim eArg As BarraArticulosEventArgs
        Dim btnTmp As BotonArticulo2
        Dim dtTmp As DataTable
        Dim intBoton As Int32
        Dim strBotonSeleccionadoPorKey As String = ""

        ' sender is always one of this bar's buttons, both from the Click handler and from
        ' ClickDerechoEnBoton.
        btnTmp = CType(sender, BotonArticulo2)

        Select Case btnTmp.PrimaryKey
            Case strBotonPaginaSiguiente
                ' In design mode the forward press is also reported, after the page has already
                ' moved.
                MuestraBotones(strBotonPaginaSiguiente)
                If Aplicacion.bEstadoModoDiseño Then
                    eArg = New BarraArticulosEventArgs(btnTmp.PrimaryKey)
                    RaiseEvent Click(btnTmp, eArg)
                End If
            Case strBotonPaginaAnterior
                ' Back presses are never reported through Click.
                MuestraBotones(strBotonPaginaAnterior)
            Case Else
                If (Parametros.PantallaPrincipal.Articulos.blnActivarSeleccionBoton) Then
                    Try
                        ' Pressing the highlighted article again changes nothing here and leaves
                        ' strBotonSeleccionadoPorKey empty, so no font is restored.
                        If strPKBotonSeleccionado <> btnTmp.PrimaryKey Then
                            strBotonSeleccionadoPorKey = strPKBotonSeleccionado
                            strPKBotonSeleccionado = btnTmp.PrimaryKey
                            btnTmp.Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuenteSeleccionada
                        End If
                        ' Only a real previous article key is restored, and its button is searched
                        ' on the current page only; if that article is on another page,
                        ' MuestraBotones resets its font when that page is drawn again.
                        If strBotonSeleccionadoPorKey <> strBotonPaginaAnterior AndAlso strBotonSeleccionadoPorKey <> strBotonPaginaSiguiente AndAlso strBotonSeleccionadoPorKey <> "" Then
                            For intBoton = 0 To intFilas * intColumnas - 1
                                If strBotonSeleccionadoPorKey = aBotones(intBoton).PrimaryKey Then
                                    dtTmp = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(aBotones(intBoton).PrimaryKey, "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                                    If Not dtTmp Is Nothing AndAlso dtTmp.Rows.Count > 0 Then
                                        If dtTmp.Rows(0)("Fuente") IsNot DBNull.Value Then
                                            ' The configured font face is joined, with semicolons,
                                            ' to the bar font's size and style before conversion,
                                            ' so the restored button loses the highlight size and
                                            ' style.
                                            aBotones(intBoton).Fuente = Parametros.Shared.StrFont2Font(dtTmp.Rows(0)("Fuente") & ";" & Parametros.PantallaPrincipal.Articulos.fntBarraFuente.Size & ";" & Parametros.PantallaPrincipal.Articulos.fntBarraFuente.Style.ToString)
                                        Else
                                            ' Without a configured font, the default bar font is
                                            ' restored.
                                            aBotones(intBoton).Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuente
                                        End If
                                    Else
                                        aBotones(intBoton).Fuente = Parametros.PantallaPrincipal.Articulos.fntBarraFuente
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                End If
                eArg = New BarraArticulosEventArgs(btnTmp.PrimaryKey)
                RaiseEvent Click(btnTmp, eArg)
        End Select
    End Sub

    ''' <summary>
    ''' In design mode a right mouse button press behaves like a click, so paging and Click
    ''' reporting work there too; the EventArgs passed on is Nothing, which btnArticulo never reads.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Aplicacion.bEstadoModoDiseño Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                btnArticulo(sender, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the bar background from the screen appearance setting, compared in upper case; an
    ''' appearance not listed leaves BackColor unchanged.
    ''' </summary>
    Private Sub CargarFondo()
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP"
                BackColor = Color.FromArgb(220, 214, 197)
            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE"
                BackColor = Color.FromArgb(187, 217, 252)
            Case "SKIN STARDUST", "GRIS OSCURO"
                BackColor = Color.FromArgb(189, 199, 233)
            Case "SKIN GLASS OCEANS"
                BackColor = Color.FromArgb(184, 232, 255)
            Case "TPVNET VERDE", "VERDE"
                BackColor = Color.FromArgb(177, 215, 190)
            Case "CELESTE1", "CELESTE2"
                BackColor = Color.FromArgb(186, 203, 223)
            Case "ROSA"
                BackColor = Color.FromArgb(237, 210, 235)
            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                BackColor = Color.FromArgb(202, 202, 202)
            Case "VALENTIN"
                BackColor = Color.FromArgb(255, 212, 212)
            Case "NAVIDAD"
                BackColor = Color.FromArgb(199, 223, 255)
            Case "VERANO"
                BackColor = Color.FromArgb(248, 229, 191)
        End Select

    End Sub


#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Current grid and button sizes, as last set by Load, Resize or Reinicializar.
    ''' </summary>
    Public ReadOnly Property Columnas() As Int32
        Get
            Return Me.intColumnas
        End Get
    End Property

    Public ReadOnly Property Filas() As Int32
        Get
            Return Me.intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Int32
        Get
            Return intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Int32
        Get
            Return intAltoBoton
        End Get
    End Property



#End Region

#Region "Eventos"

    ''' <summary>
    ''' Loads every visible article of a family and shows the first page. The query takes one of
    ''' four forms: with or without an image column, and from ArticulosModelo when sizes and colours
    ''' are on or from Articulos otherwise. Each form drops articles marked OcultarEnTpv, Obsoleto
    ''' or hidden for this section, and sorts by bar position.
    ''' </summary>
    Public Sub SetFamilia(ByVal Familia As String, ByVal cColor As Color)
        Dim strWhere As String = ""
        Dim strCampos As String = ""
        Dim strMenuArticulosIN As String = ""
        ' strMenuArticulosIN is handed to this call along with the comma-separated menu article
        ' setting, and is what later goes inside IN (...) for the menu family in the RES sector.
        TelviZa.Helpers.SQL.String2INClause(Parametros.Menu.Configuracion.strArticulosMenu, TelviZa.Helpers.SQL.Tipo.Texto, strMenuArticulosIN, ",")
        strFamilia = Familia
        ' Clearing the subfamily makes the next subfamily load run even if it repeats the last
        ' one.
        strSubfamilia = Nothing
        If Parametros.PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
            If Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen < 4 Then
                ' The setting chooses the image column: 0 or 1 selects Imagen, 2 selects Imagen1
                ' and 3 selects Imagen2. The column is always aliased as Imagen for
                ' MuestraBotones.
                strCampos = "Imagen" & IIf(Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen < 2, "", Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen - 1)
                If Parametros.General.Configuracion.blnActivarTallasYColores Then
                    strWhere = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion, ArticulosModelo.EnOferta, ArticulosModelo." & strCampos & " AS Imagen, "
                    ' Articles without a configuration row sort after configured ones, because a
                    ' null position becomes 9999.
                    strWhere += " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                    strWhere += " FROM ArticulosModelo LEFT OUTER JOIN  TpvArticulosConfiguracion "
                    ' The section and EsFamilia conditions sit in the ON clause, so articles
                    ' without a matching configuration row are kept rather than filtered out.
                    strWhere += " ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                    strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                    strWhere = strWhere & " WHERE ArticulosModelo.OcultarEnTpv=0 AND ArticulosModelo.Obsoleto=0 AND ArticulosModelo.Familia = '" & Replace(Familia, "'", "''") & "'"
                    ' A null Ocultar counts as visible.
                    strWhere += " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                    ' In the RES sector, the menu family shows only the articles listed in the
                    ' menu setting.
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                        strWhere &= " AND (ArticulosModelo.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                    End If
                    If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                        ' Articles with no store type match every store; otherwise the store's
                        ' type must appear anywhere inside the article's TipoTienda text, since
                        ' CHARINDEX makes this a substring match.
                        strWhere &= " AND (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',ArticulosModelo.TipoTienda)>0)"
                    End If
                    ' Ties in bar position fall back to description or code, depending on the
                    ' article form setting.
                    strWhere += " ORDER BY PosicionBarra, "
                    If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                        strWhere += " ArticulosModelo.Descripcion "
                    Else
                        strWhere += " ArticulosModelo.CodigoDeArticulo "
                    End If
                Else
                    ' This form also selects Precio and StockReal when their display is on, so
                    ' that MuestraBotones can read them.
                    strWhere = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta, Articulos." & strCampos & " AS Imagen, "
                    If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " Precio,"
                    If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END as StockReal,"
                    strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                    strWhere &= " FROM Articulos  LEFT OUTER JOIN  TpvArticulosConfiguracion "
                    strWhere &= " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                    strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                    If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then
                        ' Because this is an INNER JOIN, when prices are shown an article without
                        ' a row in the usual tariff is left out of the bar.
                        strWhere &= " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
                    End If
                    If Parametros.PantallaPrincipal.Articulos.blnVerStock Then
                        ' This LEFT JOIN uses the store number as the warehouse; articles without
                        ' a stock row still appear, and their StockReal reads as 0.
                        strWhere &= " LEFT OUTER JOIN Stocks ON Articulos.CodigoDeArticulo=Stocks.CodigoDeArticulo AND Stocks.Almacen=" & Aplicacion.intNumeroDeTienda
                    End If

                    strWhere &= " WHERE Articulos.OcultarEnTpv=0 AND Articulos.Obsoleto=0 AND Articulos.Familia = '" & Replace(Familia, "'", "''") & "'"
                    strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                        strWhere &= " AND (Articulos.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                    End If
                    If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                        strWhere &= " AND (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',Articulos.TipoTienda)>0)"
                    End If
                    strWhere &= " ORDER BY PosicionBarra, "
                    If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                        strWhere &= " Articulos.Descripcion "
                    Else
                        strWhere &= " Articulos.CodigoDeArticulo "
                    End If
                End If
            End If
        End If
        ' RES: Ordenar por el orden de TpvArticulosConfiguracion
        If strWhere = "" Then
            ' Reached when images are off or come from files (setting 4 or more), so no image
            ' column is selected.
            If Parametros.General.Configuracion.blnActivarTallasYColores Then
                strWhere = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.EnOferta, "
                strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                strWhere &= " FROM ArticulosModelo LEFT OUTER JOIN  TpvArticulosConfiguracion "
                strWhere &= " ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                strWhere = strWhere & " WHERE ArticulosModelo.OcultarEnTpv=0  AND ArticulosModelo.Obsoleto=0 AND ArticulosModelo.Familia = '" & Replace(Familia, "'", "''") & "'"
                strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                    strWhere &= " AND (ArticulosModelo.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                End If
                If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                    strWhere &= " AND (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',ArticulosModelo.TipoTienda)>0)"
                End If
                strWhere += " ORDER BY PosicionBarra, "
                If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                    strWhere += " ArticulosModelo.Descripcion "
                Else
                    strWhere += " ArticulosModelo.CodigoDeArticulo "
                End If
            Else
                strWhere = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta, "
                If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " Precio,"
                If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END as StockReal,"
                strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                strWhere &= " FROM Articulos LEFT OUTER JOIN  TpvArticulosConfiguracion "
                strWhere &= " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
                If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " LEFT OUTER JOIN Stocks ON Articulos.CodigoDeArticulo=Stocks.CodigoDeArticulo AND Stocks.Almacen=" & Aplicacion.intNumeroDeTienda
                strWhere = strWhere & " WHERE Articulos.OcultarEnTpv=0  AND Articulos.Obsoleto=0 AND Articulos.Familia = '" & Replace(Familia, "'", "''") & "'"
                strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                    strWhere &= " AND (Articulos.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                End If
                If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                    strWhere &= " AND (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',Articulos.TipoTienda)>0)"
                End If
                strWhere += " ORDER BY PosicionBarra, "
                If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                    strWhere &= " Articulos.Descripcion "
                Else
                    strWhere &= " Articulos.CodigoDeArticulo "
                End If
            End If
        End If

        ' The new rows replace the old ones and display restarts at row 0; passing the forward key
        ' makes MuestraBotones start from that position without stepping back.
        dttArticulos = VGSQL.ExecuteSQL2DT(strWhere, False, True)
        intPrimerArticuloDisplay = 0
        MuestraBotones(strBotonPaginaSiguiente)

        ' The passed colour is ignored when the setting hides family colours or the colour's Name
        ' is "0"; the theme background from CargarFondo is used instead.
        If Parametros.PantallaPrincipal.Articulos.blnBarraOcultarFondoColor OrElse cColor.Name = "0" Then
            Me.LookAndFeel.UseDefaultLookAndFeel = True
            Me.LookAndFeel.UseWindowsXPTheme = False
            CargarFondo()
        Else
            Me.LookAndFeel.UseDefaultLookAndFeel = False
            Me.LookAndFeel.UseWindowsXPTheme = True
            Me.Appearance.BackColor = cColor
        End If

    End Sub
    ''' <summary>
    ''' Same loading as above, for one subfamily of a family. A repeat call for the family and
    ''' subfamily already shown returns at once without querying, keeping the current page and
    ''' position.
    ''' </summary>
    Public Sub SetFamilia(ByVal Familia As String, ByVal SubFamilia As String, ByVal cColor As Color)
        Dim strWhere As String = ""
        ' The IsNot Nothing test lets other code force a reload by clearing strSubfamilia, as the
        ' family-only overload and Reinicializar do.
        If strFamilia = Familia AndAlso strSubfamilia IsNot Nothing AndAlso strSubfamilia = SubFamilia Then Exit Sub
        Dim strCampos As String
        Dim strMenuArticulosIN As String = ""
        TelviZa.Helpers.SQL.String2INClause(Parametros.Menu.Configuracion.strArticulosMenu, TelviZa.Helpers.SQL.Tipo.Texto, strMenuArticulosIN, ",")

        strFamilia = Familia
        strSubfamilia = SubFamilia
        If Parametros.PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
            If Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen < 4 Then
                strCampos = "Imagen" & IIf(Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen < 2, "", Parametros.PantallaPrincipal.Articulos.intBarraCampoImagen - 1)
                If Parametros.General.Configuracion.blnActivarTallasYColores Then
                    strWhere = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.EnOferta, ArticulosModelo." & strCampos & " AS Imagen , "
                    strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                    strWhere &= " FROM ArticulosModelo LEFT OUTER JOIN  TpvArticulosConfiguracion "
                    strWhere &= " ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                    strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                    strWhere &= " WHERE ArticulosModelo.OcultarEnTpv=0 AND ArticulosModelo.Obsoleto=0 AND ArticulosModelo.Familia = '" & Replace(Familia, "'", "''") & "'"
                    ' The subfamily condition is added to every query form in this overload.
                    strWhere &= " AND ArticulosModelo.Subfamilia='" & Replace(SubFamilia, "'", "''") & "' "
                    strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                        strWhere &= " AND (ArticulosModelo.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                    End If
                    If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                        strWhere &= " AND (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',ArticulosModelo.TipoTienda)>0)"
                    End If
                    strWhere &= " ORDER BY PosicionBarra,"
                    If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                        strWhere &= " ArticulosModelo.Descripcion "
                    Else
                        strWhere &= " ArticulosModelo.CodigoDeArticulo "
                    End If
                Else
                    strWhere = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta, Articulos." & strCampos & " AS Imagen , "
                    If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " Precio,"
                    If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END as StockReal,"
                    strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                    strWhere &= " FROM Articulos  LEFT OUTER JOIN  TpvArticulosConfiguracion "
                    strWhere &= " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                    strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                    If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then
                        strWhere &= " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
                    End If
                    If Parametros.PantallaPrincipal.Articulos.blnVerStock Then
                        strWhere &= " LEFT OUTER JOIN Stocks ON Articulos.CodigoDeArticulo=Stocks.CodigoDeArticulo AND Stocks.Almacen=" & Aplicacion.intNumeroDeTienda
                    End If

                    strWhere &= " WHERE Articulos.OcultarEnTpv=0  AND Articulos.Obsoleto=0 AND Articulos.Familia = '" & Replace(Familia, "'", "''") & "'"
                    strWhere &= " AND Articulos.Subfamilia='" & Replace(SubFamilia, "'", "''") & "' "
                    strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                        strWhere &= " AND (Articulos.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                    End If
                    If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                        strWhere &= " AND (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',Articulos.TipoTienda)>0)"
                    End If
                    strWhere &= " ORDER BY PosicionBarra, "
                    If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                        strWhere &= "  Articulos.Descripcion "
                    Else
                        strWhere &= "  Articulos.CodigoDeArticulo "
                    End If
                End If
            End If
        End If
        ' RES: Ordenar por el orden de TpvArticulosConfiguracion
        If strWhere = "" Then
            If Parametros.General.Configuracion.blnActivarTallasYColores Then
                strWhere = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.EnOferta, "
                strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                strWhere &= " FROM ArticulosModelo LEFT OUTER JOIN  TpvArticulosConfiguracion "
                strWhere &= " ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                strWhere &= " WHERE ArticulosModelo.OcultarEnTpv=0  AND ArticulosModelo.Obsoleto=0 AND ArticulosModelo.Familia = '" & Replace(Familia, "'", "''") & "'"
                strWhere &= " AND ArticulosModelo.Subfamilia='" & Replace(SubFamilia, "'", "''") & "' "
                strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                    strWhere &= " AND (ArticulosModelo.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                End If
                If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                    strWhere &= " AND (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',ArticulosModelo.TipoTienda)>0)"
                End If
                strWhere &= " ORDER BY PosicionBarra, "
                If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                    strWhere &= " ArticulosModelo.Descripcion "
                Else
                    strWhere &= " ArticulosModelo.CodigoDeArticulo "
                End If
            Else
                strWhere = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion ,Articulos.EnOferta, "
                If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " Precio,"
                If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END as StockReal,"
                strWhere &= " CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra"
                strWhere &= " FROM Articulos LEFT OUTER JOIN  TpvArticulosConfiguracion "
                strWhere &= " ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 0"
                strWhere = strWhere & " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                If Parametros.PantallaPrincipal.Articulos.blnVerPrecio Then strWhere &= " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
                If Parametros.PantallaPrincipal.Articulos.blnVerStock Then strWhere &= " LEFT OUTER JOIN Stocks ON Articulos.CodigoDeArticulo=Stocks.CodigoDeArticulo AND Stocks.Almacen=" & Aplicacion.intNumeroDeTienda

                strWhere &= " WHERE Articulos.OcultarEnTpv=0  AND Articulos.Obsoleto=0 AND Articulos.Familia = '" & Replace(Familia, "'", "''") & "'"
                strWhere &= " AND Articulos.Subfamilia='" & Replace(SubFamilia, "'", "''") & "' "
                strWhere &= " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0"
                If Parametros.General.Configuracion.strSector = "RES" AndAlso Familia = Parametros.Menu.Configuracion.strFamiliaMenu Then
                    strWhere &= " AND (Articulos.CodigoDeArticulo IN (" & strMenuArticulosIN & "))"
                End If
                If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                    strWhere &= " AND (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString, "'", "''") & "',Articulos.TipoTienda)>0)"
                End If
                strWhere &= " ORDER BY PosicionBarra, "
                If Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                    strWhere &= " Articulos.Descripcion "
                Else
                    strWhere &= " Articulos.CodigoDeArticulo "
                End If
            End If
        End If

        dttArticulos = VGSQL.ExecuteSQL2DT(strWhere, False, True)
        intPrimerArticuloDisplay = 0
        MuestraBotones(strBotonPaginaSiguiente)

        ' Unlike the family-only overload, the passed colour is used whenever family colours are
        ' not hidden, even if its Name is "0".
        If Parametros.PantallaPrincipal.Articulos.blnBarraOcultarFondoColor Then
            Me.LookAndFeel.UseDefaultLookAndFeel = True
            Me.LookAndFeel.UseWindowsXPTheme = False
            CargarFondo()
        Else
            Me.LookAndFeel.UseDefaultLookAndFeel = False
            Me.LookAndFeel.UseWindowsXPTheme = True
            Me.Appearance.BackColor = cColor
        End If
    End Sub

    ''' <summary>
    ''' Recomputes button sizes through the Resize handler, then moves and resizes every existing
    ''' button to its grid cell. Drawing is skipped while Aplicacion.blnRefrescandoParametros is
    ''' set, and buttons are left alone until InicializaBotones has created them.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim e As New EventArgs
        Aplicacion.CargandoBarra = "ARTICULOS"
        BarraArticulos_Resize(Me, e)
        If Not aBotones Is Nothing Then
            For i As Int32 = 0 To intFilas - 1
                For j As Int32 = 0 To intColumnas - 1
                    With aBotones(intColumnas * i + j)
                        ' Uses the same 2-pixel-gap formula as InicializaBotones, so slot
                        ' i*columns+j stays in row i, column j.
                        .Location = New Point(2 * j + j * intAnchoBoton, 2 * i + i * intAltoBoton)
                        .Size = New Size(intAnchoBoton, intAltoBoton)
                        If Not Aplicacion.blnRefrescandoParametros Then .Dibujar()
                    End With
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Buttons are created only at run time; the designer shows the control empty.
    ''' </summary>
    Private Sub BarraArticulos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Me.DesignMode Then
            intColumnas = Parametros.PantallaPrincipal.Articulos.intBarraColumnas
            intFilas = Parametros.PantallaPrincipal.Articulos.intBarraFilas
            InicializaBotones()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds all buttons from the current row and column settings: it unhooks handlers, disposes
    ''' images and buttons, then creates and lays out a fresh hidden set.
    ''' </summary>
    Public Sub Reinicializar()
        Dim blnSeguir As Boolean
        intColumnas = Parametros.PantallaPrincipal.Articulos.intBarraColumnas
        intFilas = Parametros.PantallaPrincipal.Articulos.intBarraFilas
        ' The rebuilt bar is empty, so choosing the same subfamily again must load it.
        strSubfamilia = Nothing
        Dim btnTmp As BotonArticulo2

        ' Every control in the bar is treated as a BotonArticulo2 here, so the bar must hold no
        ' other control type.
        For Each btnTmp In Me.Controls
            RemoveHandler btnTmp.Click, AddressOf btnArticulo
            RemoveHandler btnTmp.MouseDown, AddressOf ClickDerechoEnBoton
            If btnTmp.ImageButton IsNot Nothing Then btnTmp.ImageButton.Dispose()
        Next

        blnSeguir = True
        ' Removal runs backwards so RemoveAt does not shift controls not yet checked; the outer
        ' loop repeats until a pass finds no button left.
        While blnSeguir
            blnSeguir = False
            For i As Int32 = Me.Controls.Count - 1 To 0 Step -1
                ' Buttons are recognised by their full type name in upper case.
                If Me.Controls(i).GetType.ToString.ToUpper = "CYNOREX.TPV.NET.BOTONARTICULO2" Then
                    blnSeguir = True
                    Dim ctlTmp As Control = Me.Controls(i)
                    Me.Controls.RemoveAt(i)
                    ' Each removed button is disposed as it leaves the collection.
                    ctlTmp.Dispose()
                End If
            Next
        End While

        ' The new buttons are hidden, so the bar shows nothing until the next SetFamilia.
        InicializaBotones()
        ActualizaLayout()
    End Sub

    ''' <summary>
    ''' Derives the button width from the control width and the column count, then sets the control
    ''' height to fit the rows exactly. The Columnas &gt; 0 test avoids dividing by zero.
    ''' </summary>
    Private Sub BarraArticulos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Columnas > 0 Then
            If Not Me.DesignMode Then
                intColumnas = Parametros.PantallaPrincipal.Articulos.intBarraColumnas
                intFilas = Parametros.PantallaPrincipal.Articulos.intBarraFilas
            End If
            ' For example, width 290 and 4 columns give (290 - 2*3) \ 4 = 71; integer division
            ' drops the remainder.
            intAnchoBoton = (Me.Width - 2 * (Columnas - 1)) \ Columnas
            If Not Me.DesignMode Then
                ' At run time the height comes from intBarraMaxAltoBoton and overrides the square
                ' size; in the designer the buttons are square.
                intAltoBoton = intAnchoBoton
                intAltoBoton = Parametros.PantallaPrincipal.Articulos.intBarraMaxAltoBoton
            Else
                intAltoBoton = intAnchoBoton
            End If

            If Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
                ' Automatic adjustment instead fits the rows into the current height: height 150
                ' and 2 rows give (150 - 2) \ 2 = 74.
                intAltoBoton = (Me.Height - 2 * (Filas - 1)) \ Filas
            End If
            ' Setting Height can raise Resize again, but the second pass computes the same height
            ' (74*2 + 2 = 150), so the size settles after one repeat.
            Me.Height = intAltoBoton * Filas + 2 * (Filas - 1)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Signature of the Click event; e carries the pressed button's key.
    ''' </summary>
    Public Delegate Sub BarraArticulosEventHandler(ByVal sender As Object, ByVal e As BarraArticulosEventArgs)

End Class
