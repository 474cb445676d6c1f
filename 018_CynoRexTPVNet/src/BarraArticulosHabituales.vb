''' <summary>
''' A user control that shows a paged grid of article buttons, filled either from a configured
''' comma-separated list of article codes or from the articles with the highest summed quantity in
''' Estadisticas over the last 30 days, and raises Click with the pressed button's code.
''' Reinicializar drives setup: it reads the grid size, destroys and rebuilds the BotonArticulo2
''' buttons through InicializaBotones, and loads dttArticulos with one of several SQL variants. It
''' then puts featured promotions first and calls ActualizaLayout and the first MuestraBotones.
''' MuestraBotones paints one page, keeping the first and last buttons for back and next when
''' needed, and leaves intPrimerArticuloDisplay as a cursor that btnArticulo moves through two
''' sentinel keys. The Resize handler derives button sizes from the control width and configuration,
''' and Load starts Reinicializar only outside design mode.
''' </summary>
Public Class BarraArticulosHabituales

#Region "Declaraciones"

    ''' <summary>
    ''' Sentinel stored in a button's PrimaryKey to mark it as the next-page button; btnArticulo
    ''' compares keys against it, so no real article code may equal it.
    ''' </summary>
    Private Const strBotonPaginaSiguiente As String = "~>>~"
    ''' <summary>
    ''' Sentinel PrimaryKey of the previous-page button, also passed to MuestraBotones as the
    ''' direction that rewinds the page cursor.
    ''' </summary>
    Private Const strBotonPaginaAnterior As String = "~<<~"

    ''' <summary>
    ''' Signature of Click; the argument carries the PrimaryKey of the pressed button, normally an
    ''' article code, or the next-page sentinel when paging in design mode.
    ''' </summary>
    Public Delegate Sub BarraArticulosEventHandler(ByVal sender As Object, ByVal e As BarraArticulosEventArgs)
    ''' <summary>
    ''' Raised by btnArticulo for article buttons, and for the next-page button only while
    ''' Aplicacion.bEstadoModoDiseño is set; the previous-page button never raises it.
    ''' </summary>
    Public Event Click As BarraArticulosEventHandler

    ''' <summary>
    ''' Grid dimensions; the constructor defaults of 4 by 1 hold until Reinicializar or the Resize
    ''' handler reads the configured counts, and InicializaBotones sizes aBotones from their
    ''' product.
    ''' </summary>
    Private intColumnas As Integer
    Private intFilas As Integer
    ''' <summary>
    ''' Button size in pixels, recomputed by the Resize handler; positions add a 2-pixel gap between
    ''' neighbouring buttons.
    ''' </summary>
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer
    ''' <summary>
    ''' Rows to page through; MuestraBotones reads CodigoDeArticulo, Descripcion, EnOferta and
    ''' DestacadoEnTpv, which every query in Reinicializar supplies, and reads Imagen only when the
    ''' image branch of Reinicializar supplied it.
    ''' </summary>
    Private dttArticulos As DataTable
    ''' <summary>
    ''' Row-major grid: the button at column x and row y sits at index y * intColumnas + x, so index
    ''' 0 is top-left (the back button's slot) and the last index is bottom-right (the next button's
    ''' slot).
    ''' </summary>
    Private aBotones() As BotonArticulo2
    ''' <summary>
    ''' Paging cursor into dttArticulos: after MuestraBotones it holds the index of the first row
    ''' not yet shown, not of the first row on screen, which is why going back subtracts two page
    ''' widths.
    ''' </summary>
    Private intPrimerArticuloDisplay As Integer
    ''' <summary>
    ''' PrimaryKey of the button currently drawn with the selected font; it survives paging and lets
    ''' btnArticulo find which button needs its normal font back.
    ''' </summary>
    Private strPKBotonSeleccionado As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Sets fallback dimensions so the control can lay itself out in the designer, where Load skips
    ''' Reinicializar and the Resize handler keeps these counts.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'La llamada a InitializeComponent() es necesaria para el Diseñador de Windows Forms
        InitializeComponent()

        ' Inicializo propiedades
        intColumnas = 4
        intFilas = 1
        intAnchoBoton = 70
        intAltoBoton = 70
    End Sub
#End Region

#Region "Funciones auxiliares"

    ''' <summary>
    ''' The configured look is compared in upper case, so the setting is case-insensitive; a look
    ''' not listed here leaves BackColor as it was. InicializaBotones calls this at its end, so each
    ''' rebuild reapplies it.
    ''' </summary>
    Private Sub CargarFondo()
        'carga el fondo de color segun el estilo que se haya elegido
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP" '"Clasico (azul puro)"
                Me.BackColor = Color.FromArgb(CType(220, Byte), CType(214, Byte), CType(197, Byte))
            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE" ' "Azul"
                Me.BackColor = Color.FromArgb(CType(187, Byte), CType(217, Byte), CType(252, Byte))
            Case "SKIN STARDUST", "GRIS OSCURO" '"Gris Acero"
                Me.BackColor = Color.FromArgb(CType(189, Byte), CType(199, Byte), CType(233, Byte))
            Case "SKIN GLASS OCEANS" '"Azul Cristal"
                Me.BackColor = Color.FromArgb(CType(184, Byte), CType(232, Byte), CType(255, Byte))
            Case "TPVNET VERDE", "VERDE"
                Me.BackColor = Color.FromArgb(CType(177, Byte), CType(215, Byte), CType(190, Byte))
            Case "CELESTE1", "CELESTE2"
                Me.BackColor = Color.FromArgb(CType(186, Byte), CType(203, Byte), CType(223, Byte))
            Case "ROSA"
                Me.BackColor = Color.FromArgb(CType(237, Byte), CType(210, Byte), CType(235, Byte))
            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                Me.BackColor = Color.FromArgb(CType(202, Byte), CType(202, Byte), CType(202, Byte))
            Case "VALENTIN"
                Me.BackColor = Color.FromArgb(CType(255, Byte), CType(212, Byte), CType(212, Byte))
            Case "NAVIDAD"
                Me.BackColor = Color.FromArgb(CType(199, Byte), CType(223, Byte), CType(255, Byte))
            Case "VERANO"
                Me.BackColor = Color.FromArgb(CType(248, Byte), CType(229, Byte), CType(191, Byte))
        End Select
    End Sub

    ''' <summary>
    ''' Creates intColumnas * intFilas hidden buttons, places them, wires their click and mouse-down
    ''' handlers and stores them in aBotones; it does not remove earlier buttons, so Reinicializar
    ''' clears the old grid first. Example: 4 columns by 2 rows give aBotones(0 To 7).
    ''' </summary>
    Private Sub InicializaBotones()
        Dim intX As Integer
        Dim intY As Integer
        Dim objBoton As BotonArticulo2
        ' ReDim without Preserve replaces the array, dropping references to any earlier buttons.
        ReDim aBotones(intColumnas * intFilas - 1)
        Aplicacion.CargandoBarra = "HABITUALES"
        For intY = 0 To intFilas - 1
            For intX = 0 To intColumnas - 1
                objBoton = New BotonArticulo2
                ' Only with the colour option on does a button leave the application-wide
                ' look-and-feel and use Style3D; otherwise it follows the default look.
                If Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraUsarColores Then
                    With objBoton.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If
                With objBoton.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With
                With objBoton
                    ' Each step adds one button size plus a 2-pixel gap: with 70-pixel buttons,
                    ' column 2 starts at 2 * 2 + 2 * 70 = 144. ActualizaLayout repeats this
                    ' formula.
                    .Left = 2 * intX + intX * intAnchoBoton
                    .Top = 2 * intY + intY * intAltoBoton
                    ' Name and placeholder text carry the grid index; MuestraBotones overwrites
                    ' the text before a button is shown.
                    .Name = "btnArticulo" & (intY * intColumnas + intX).ToString
                    .Text = "btnArticulo" & (intY * intColumnas + intX).ToString

                    '  importante el locate y el size, no cambiar de orden
                    .Size = New Size(intAnchoBoton, intAltoBoton)
                    .Fuente = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente
                    ' Buttons start hidden and become visible only when MuestraBotones gives them
                    ' an article or a navigation role.
                    .Visible = False
                    .TabStop = False
                    .Dibujar()

                    ' IMPORTANTE SOLO AÑADIR EL MANEJADOR DEL EVENTO UNA VEZ  A CADA BOTON  *********
                    AddHandler objBoton.Click, AddressOf Me.btnArticulo
                    AddHandler objBoton.MouseDown, AddressOf ClickDerechoEnBoton
                    ' *****************************************************************************
                    Me.Controls.Add(objBoton)
                    ' Same row-major index as the Name above.
                    aBotones(intColumnas * intY + intX) = objBoton
                End With
            Next
        Next
        CargarFondo()
    End Sub

    ''' <summary>
    ''' Paints one page of dttArticulos onto aBotones and advances intPrimerArticuloDisplay. With N
    ''' = intFilas * intColumnas, a page normally spans the N - 2 inner buttons; the first page also
    ''' takes slot 0 (no back button) and the last page also takes slot N - 1 (no next button). Any
    ''' direction other than strBotonPaginaAnterior continues from the cursor. dttArticulos must be
    ''' loaded first, as Reinicializar does.
    ''' </summary>
    Private Sub MuestraBotones(ByVal Direccion As String)
        Dim blnPintarAdelante As Boolean = True
        Dim blnPintarAtras As Boolean = True
        Dim bytImagen() As Byte
        Dim dttEstilosBotones As DataTable
        Dim intContador As Integer = 0

        Dim intPos As Integer = 0

        ' Two slots are reserved for navigation; the checks below give one back for each
        ' navigation button that is not needed.
        Dim intMaxBotonesVisibles As Integer = intFilas * intColumnas - 2
        ' Grid slot where articles start: 1 leaves slot 0 for the back button, and it drops to 0
        ' on the first page.
        Dim intArticulos As Integer = 1

        If Direccion = strBotonPaginaAnterior Then
            ' The cursor already points past the current page, so one page width returns to its
            ' start and a second reaches the previous page. Example with N = 4 (two inner slots):
            ' while rows 7 and 8 are shown the cursor is 9, and 9 - 4 = 5 shows rows 5 and 6.
            intPrimerArticuloDisplay = intPrimerArticuloDisplay - intMaxBotonesVisibles * 2
            ' A result of 1 arises when leaving the second page, because the first page holds one
            ' more article than an inner page; clamping it to 0 puts that page back at row 0, e.g.
            ' cursor 5 - 4 = 1 becomes 0.
            If intPrimerArticuloDisplay <= 1 Then
                intPrimerArticuloDisplay = 0
            End If
        End If

        ' *****************************************
        ' Comprobar si se puede mostrar mas botones ATRAS
        If intPrimerArticuloDisplay = 0 Then
            intMaxBotonesVisibles = intMaxBotonesVisibles + 1
            blnPintarAtras = False
            intArticulos = 0
        End If
        ' *****************************************
        ' Comprobar si se puede mostrar mas botones DELANTE
        If intPrimerArticuloDisplay + intMaxBotonesVisibles >= dttArticulos.Rows.Count - 1 Then
            blnPintarAdelante = False
            intMaxBotonesVisibles = intMaxBotonesVisibles + 1
        End If
        ' *****************************************

        Dim objBoton As BotonArticulo2
        Dim strRutaImagen As String
        Dim stmImagen As System.IO.MemoryStream
        Dim objExc As Exception
        Aplicacion.CargandoBarra = "HABITUALES"
        ' Walks exactly intMaxBotonesVisibles slots; intContador counts the articles placed, so
        ' row intContador + intPrimerArticuloDisplay is the next article, and slots beyond the
        ' table's end go to the hiding branch.
        For intPos = intArticulos To intMaxBotonesVisibles + intArticulos - 1
            ' --------- FORMATEAR BOTONES DE ARTICULOS --------------------
            '
            If intContador + intPrimerArticuloDisplay <= dttArticulos.Rows.Count - 1 Then
                objBoton = aBotones(intPos)
                objBoton.Visible = True
                ' With no description the article code becomes the caption.
                If dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("Descripcion") Is DBNull.Value Then
                    objBoton.Text = dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("CodigoDeArticulo")
                Else
                    objBoton.Text = dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("Descripcion")
                End If
                ' The article code is what Click reports and what the style lookup below filters
                ' on.
                objBoton.PrimaryKey = dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("CodigoDeArticulo")
                If dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("EnOferta") Is DBNull.Value Then
                    objBoton.EnOferta = False
                Else
                    objBoton.EnOferta = dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("EnOferta")
                End If
                If Parametros.PantallaPrincipal.ArticulosHabituales.arlBarraListaColores.Count <> 0 Then
                    ' The colour list is cycled by table row, not by slot, so an article keeps its
                    ' colour across pages: with three colours, row 7 takes entry 7 Mod 3 = 1.
                    objBoton.ColorBoton = Parametros.PantallaPrincipal.ArticulosHabituales.arlBarraListaColores(((intContador + intPrimerArticuloDisplay) Mod Parametros.PantallaPrincipal.ArticulosHabituales.arlBarraListaColores.Count))
                End If
                ' Default font colour; a ColorFuente in the article's configuration row replaces
                ' it further down.
                objBoton.ColorFuente = System.Drawing.ColorTranslator.FromWin32(&HA)

                ' The buttons live as long as the grid, so the image from the previous page is
                ' disposed before the slot is reused.
                If Not objBoton.ImageButton Is Nothing Then
                    objBoton.ImageButton.Dispose()
                End If
                objBoton.ImageButton = Nothing
                If Parametros.PantallaPrincipal.ArticulosHabituales.blnVerPrecio Then
                    ' Price from PrecioTarifa with 0 as second argument, rounded to
                    ' DecimalesPrecio from the first row of the company table and stored as text.
                    objBoton.Precio = Math.Round(Helpers.DAL.Rutinas.PrecioTarifa(objBoton.PrimaryKey, 0), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")).ToString
                End If
                If Parametros.PantallaPrincipal.ArticulosHabituales.blnVerStock Then
                    ' Stock for the current store number, rounded to DecimalesCantidad from the
                    ' same company row.
                    objBoton.Stock = Math.Round(Helpers.DAL.Rutinas.ObtenerStock(objBoton.PrimaryKey, Aplicacion.intNumeroDeTienda), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidad"))
                End If
                If Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraMostrarImagen Then
                    ' Image settings 1 to 3 read the Imagen column that Reinicializar aliased from
                    ' the chosen field; 4 and above load a file named after the article code.
                    If Parametros.PantallaPrincipal.ArticulosHabituales.intBarraCampoImagen < 4 Then
                        If Not dttArticulos.Rows(intContador + intPrimerArticuloDisplay).IsNull("Imagen") Then
                            bytImagen = dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("Imagen")
                            ' The stream is not closed here, as GDI+ needs the source stream of a
                            ' stream-based Bitmap for the bitmap's lifetime.
                            stmImagen = New System.IO.MemoryStream(bytImagen)
                            Try
                                ' Image data that cannot be decoded throws here; the error is
                                ' swallowed, so the button keeps its caption and shows no image.
                                objBoton.ImageButton = New Bitmap(stmImagen)
                                If Parametros.PantallaPrincipal.ArticulosHabituales.blnVerSoloFoto Then
                                    ' Photo-only mode clears the caption only once an image was
                                    ' actually loaded.
                                    objBoton.Text = ""
                                End If
                            Catch objExc
                            End Try
                        End If
                    Else
                        ' Directory, code and extension are joined as they stand, so the directory
                        ' must end with a separator and the extension must include its dot: Img\
                        ' plus A100 plus .jpg gives Img\A100.jpg.
                        strRutaImagen = Parametros.PantallaPrincipal.ArticulosHabituales.strBarraDirectorioImagenes & _
                                            dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("CodigoDeArticulo") & _
                                            Parametros.PantallaPrincipal.ArticulosHabituales.strBarraExtensionFicheroImagen

                        If System.IO.File.Exists(strRutaImagen) = True Then
                            ' A Bitmap opened from a path keeps the file locked while it
                            ' lives, so the button gets a copy and the file is released.
                            Using bmpFichero As New Bitmap(strRutaImagen)
                                objBoton.ImageButton = New Bitmap(bmpFichero)
                            End Using
                            If Parametros.PantallaPrincipal.ArticulosHabituales.blnVerSoloFoto Then
                                objBoton.Text = ""
                            End If
                        End If
                    End If
                End If
                ' The bar font is reapplied on each repaint, which also clears any selected-font
                ' highlight that btnArticulo left on this button.
                objBoton.Fuente = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente
                ' Per-article style row for the current section; single quotes in the code and the
                ' section are doubled so they stay inside the SQL literals. One such query runs
                ' for each article on every page shown.
                dttEstilosBotones = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(objBoton.PrimaryKey, "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                ' Colour, font and font colour are overridden only where the configuration row
                ' holds a value, and after the colour list, so they take precedence over it.
                If Not dttEstilosBotones Is Nothing AndAlso dttEstilosBotones.Rows.Count > 0 Then
                    If Not dttEstilosBotones.Rows(0).Item("Color") Is DBNull.Value Then
                        objBoton.ColorBoton = System.Drawing.ColorTranslator.FromWin32(dttEstilosBotones.Rows(0).Item("Color"))
                    End If
                    If Not dttEstilosBotones.Rows(0).Item("Fuente") Is DBNull.Value Then
                        objBoton.Fuente = Parametros.Shared.StrFont2Font(dttEstilosBotones.Rows(0).Item("Fuente"))
                    End If
                    If Not dttEstilosBotones.Rows(0).Item("ColorFuente") Is DBNull.Value Then
                        objBoton.ColorFuente = System.Drawing.ColorTranslator.FromWin32(dttEstilosBotones.Rows(0).Item("ColorFuente"))
                    End If
                End If

                '***************************************

                If CBool(dttArticulos.Rows(intContador + intPrimerArticuloDisplay).Item("DestacadoEnTpv")) Then
                    objBoton.ColorBoton = Parametros.PantallaPrincipal.ArticulosHabituales.clrColorDestacadoEnTpv
                End If

                '*****************************************

                intContador = intContador + 1
            Else
                ' Unused slots are hidden, lose their key and have their image disposed, so a
                ' hidden button holds no article.
                objBoton = aBotones(intPos)
                objBoton.Visible = False
                objBoton.PrimaryKey = ""
                If Not objBoton.ImageButton Is Nothing Then
                    objBoton.ImageButton.Dispose()
                End If
                objBoton.ImageButton = Nothing
            End If
            ' Every slot visited is flagged for redraw, filled or not.
            aBotones(intPos).Refrescar = True
        Next
        ' The cursor moves by the page capacity, not by the number of articles actually placed.
        intPrimerArticuloDisplay = intPrimerArticuloDisplay + intMaxBotonesVisibles


        ' Back button in slot 0, which the loop left untouched because it started at slot 1; its
        ' caption is the single character t in the navigation font.
        If blnPintarAtras Then
            objBoton = aBotones(0)
            With objBoton
                .Visible = True
                .Text = "t"
                .PrimaryKey = strBotonPaginaAnterior
                ' The neutral Control colour replaces a colour only when a colour list exists;
                ' otherwise the slot keeps whatever colour it already had.
                If Parametros.PantallaPrincipal.ArticulosHabituales.arlBarraListaColores.Count > 0 Then
                    .ColorBoton = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
                End If
                .ColorFuente = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
                .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                .Refrescar = True
            End With
        End If

        ' Next button in the bottom-right slot, reserved unless the check above gave it to an
        ' article.
        If blnPintarAdelante Then
            objBoton = aBotones(intFilas * intColumnas - 1)
            With objBoton
                .Visible = True
                .Text = "u"
                .PrimaryKey = strBotonPaginaSiguiente
                If Parametros.PantallaPrincipal.ArticulosHabituales.arlBarraListaColores.Count > 0 Then
                    .ColorBoton = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
                End If
                .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                .ColorFuente = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
                .Refrescar = True
            End With
        Else
            ' With no next button the last page used one slot more than an inner page, so the
            ' cursor is pulled back by one and the two-page rewind still lands on the previous
            ' page. Example: N = 4, rows 7 to 9 shown, cursor 10 becomes 9, and back gives 9 - 4 =
            ' 5, showing rows 5 and 6.
            intPrimerArticuloDisplay = intPrimerArticuloDisplay - 1
        End If
    End Sub

    ''' <summary>
    ''' Shared click handler of every grid button: the two sentinel keys page through dttArticulos,
    ''' and any other key is an article that may get the selected font before Click is raised with
    ''' its code. ClickDerechoEnBoton calls it with Nothing as e, which is never read.
    ''' </summary>
    Private Sub btnArticulo(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pk As String
        Dim objBoton As BotonArticulo2
        Dim intX As Integer

        Dim strPKBotonSelectAnterior As String = ""
        objBoton = DirectCast(sender, BotonArticulo2)
        pk = objBoton.PrimaryKey
        Select Case pk
            Case strBotonPaginaSiguiente
                ' Paso a la siguiente pagina

                MuestraBotones(strBotonPaginaSiguiente)
                ' In design mode the next-page press is also reported, after the page has already
                ' moved.
                If Aplicacion.bEstadoModoDiseño Then
                    Dim evt As New BarraArticulosEventArgs(objBoton.PrimaryKey)
                    RaiseEvent Click(objBoton, evt)
                End If

            ' Going back only repaints; it raises no Click in any mode.
            Case strBotonPaginaAnterior
                ' Paso a la  pagina   atras   anterior

                MuestraBotones(strBotonPaginaAnterior)
            Case Else
                ' Selection highlighting: the pressed article gets fntBarraFuenteSeleccionada, and
                ' the previously selected article, if still on screen, gets its normal font back.
                If Parametros.PantallaPrincipal.ArticulosHabituales.blnActivarSeleccionBoton Then
                    Try
                        ' Pressing the already selected article changes nothing and leaves
                        ' strPKBotonSelectAnterior empty, so no font is restored.
                        If strPKBotonSeleccionado <> objBoton.PrimaryKey Then
                            strPKBotonSelectAnterior = strPKBotonSeleccionado
                            strPKBotonSeleccionado = objBoton.PrimaryKey
                            objBoton.Fuente = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuenteSeleccionada
                        End If
                        ' Saco las fuentes a las que no están seleccionadas
                        If strPKBotonSelectAnterior <> strBotonPaginaAnterior AndAlso strPKBotonSelectAnterior <> strBotonPaginaSiguiente AndAlso strPKBotonSelectAnterior <> "" Then
                            ' Searches the visible grid for the previous key; if that article has
                            ' paged off, no button matches, and MuestraBotones has already reset
                            ' the fonts of the repainted buttons.
                            For intX = 0 To intFilas * intColumnas - 1
                                If strPKBotonSelectAnterior = aBotones(intX).PrimaryKey Then
                                    Dim dttEstilosBotones As DataTable
                                    dttEstilosBotones = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(aBotones(intX).PrimaryKey, "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                                    If Not dttEstilosBotones Is Nothing AndAlso dttEstilosBotones.Rows.Count > 0 Then
                                        If Not dttEstilosBotones.Rows(0).Item("Fuente") Is DBNull.Value Then
                                            ' The string given to StrFont2Font is the stored font
                                            ' value followed by the bar font's size and style,
                                            ' separated by semicolons, so the restored font takes
                                            ' the bar's size and style.
                                            aBotones(intX).Fuente = Parametros.Shared.StrFont2Font(dttEstilosBotones.Rows(0).Item("Fuente") & ";" & Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente.Size & ";" & Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente.Style.ToString)
                                        Else
                                            aBotones(intX).Fuente = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente
                                        End If
                                    Else
                                        aBotones(intX).Fuente = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente
                                    End If
                                    ' Only the first button holding that key is restored.
                                    Exit For
                                End If
                            Next
                        End If
                    Catch objExc As Exception
                    End Try
                End If
                ' Article presses always reach listeners, even when the highlighting above failed
                ' and its error was swallowed.
                Dim evt As New BarraArticulosEventArgs(objBoton.PrimaryKey)
                RaiseEvent Click(objBoton, evt)
        End Select
    End Sub

    ''' <summary>
    ''' Unlike a normal click, a right-click on an article in design mode also runs the selection
    ''' highlighting, and on the back button it pages back; right-clicks outside design mode do
    ''' nothing here.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Aqui cuando se pulsa en modo de dieseño el click derecho en el boton, directamente se llama al click del boton, que es el evento asociado en el RaiseEvent
        If Aplicacion.bEstadoModoDiseño AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            btnArticulo(sender, Nothing)
        End If
    End Sub
#End Region

#Region "Funciones Publicas"
    ''' <summary>
    ''' Read-only views of the grid and button sizes; they change only through the constructor,
    ''' Reinicializar and the Resize handler.
    ''' </summary>
    Public ReadOnly Property Columnas() As Integer
        Get
            Return intColumnas
        End Get
    End Property
    Public ReadOnly Property Filas() As Integer
        Get
            Return intFilas
        End Get
    End Property
    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return intAnchoBoton
        End Get
    End Property
    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return intAltoBoton
        End Get
    End Property
    ''' <summary>
    ''' Recomputes sizes through the Resize handler, then moves and resizes each existing button to
    ''' match. It indexes aBotones by the current counts, so those counts must match the grid that
    ''' InicializaBotones built.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim intX As Integer
        Dim intY As Integer
        Dim objBoton As BotonArticulo2
        Aplicacion.CargandoBarra = "HABITUALES"
        ' Running the handler also re-reads the configured counts and may set Height, which raises
        ' Resize again.
        BarraArticulosHabituales_Resize(Me, New EventArgs)
        ' cargo los botones actualizados
        If Not aBotones Is Nothing Then
            For intY = 0 To intFilas - 1
                For intX = 0 To intColumnas - 1
                    objBoton = aBotones(intColumnas * intY + intX)
                    With objBoton
                        .Location = New Point(2 * intX + intX * intAnchoBoton, 2 * intY + intY * intAltoBoton)
                        .Size = New Size(intAnchoBoton, intAltoBoton)
                    End With
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Full rebuild: applies the configured grid size, destroys and recreates the buttons, reloads
    ''' dttArticulos according to the image, company, origin and blnSQLCompac settings, puts
    ''' featured promotions first, then lays out and shows the first page.
    ''' </summary>
    Public Sub Reinicializar()

        ' The counts are set before InicializaBotones, which sizes the new grid from them.
        intColumnas = CType(Parametros.PantallaPrincipal.ArticulosHabituales.intBarraColumnas, Integer)
        intFilas = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas
        Dim intX As Integer
        Dim objBoton As BotonArticulo2
        ' The loop variable is typed BotonArticulo2, so every child control must be one; any other
        ' control would fail the cast.
        For Each objBoton In Me.Controls
            ' IMPORTANTE SOLO ELIMINAR EL MANEJADOR DEL EVENTO UNA VEZ  A CADA BOTON  *********
            RemoveHandler objBoton.Click, AddressOf Me.btnArticulo
            RemoveHandler objBoton.MouseDown, AddressOf ClickDerechoEnBoton
            ' *****************************************************************************
        Next

        ' Elimino todos los botones que haya creados
        Dim blnHayBoton As Boolean = True
        ' Removal walks backwards because RemoveAt shifts later indexes down, and the outer loop
        ' repeats until a full pass finds no button. Buttons are matched by full type name in
        ' upper case, so renaming the class or its namespace would leave them in place.
        Do While blnHayBoton
            blnHayBoton = False
            For intX = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls(intX).GetType().ToString.ToUpper = "CYNOREX.TPV.NET.BOTONARTICULO2" Then
                    blnHayBoton = True
                    Dim objControl As System.Windows.Forms.Control = Me.Controls(intX)
                    Me.Controls.RemoveAt(intX)
                    ' Disposing after removal releases each old button and its window handle.
                    objControl.Dispose()
                End If
            Next
        Loop

        ' Gestión de los botones
        InicializaBotones()

        Dim strSQL As String
        strSQL = ""

        Dim dttPromociones As DataTable
        dttPromociones = Nothing
        ' Image column choice: settings 0 and 1 give Imagen, 2 gives Imagen1 and 3 gives Imagen2;
        ' IIf yields an empty suffix below 2.
        Dim strCampoImagen As String = "Imagen" & IIf(Parametros.PantallaPrincipal.ArticulosHabituales.intBarraCampoImagen < 2, "", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraCampoImagen - 1)
        ' With images off or read from files the name falls back to Imagen, which the promotions
        ' query still receives.
        If Not Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraMostrarImagen OrElse Parametros.PantallaPrincipal.ArticulosHabituales.intBarraCampoImagen > 3 Then
            strCampoImagen = "Imagen"
        End If
        If Parametros.General.Configuracion.blnActivarPromocionesDestacadasHabituales Then
            ' Featured promotions are fetched here and prepended to dttArticulos after the
            ' articles are loaded.
            dttPromociones = Helpers.DAL.Rutinas.ObtenerPromocionesDestacadas(strCampoImagen)
        End If
        ' This branch selects an image column and the final Else selects none; MuestraBotones
        ' reads Imagen under the same condition, so the two tests must stay identical.
        If Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraMostrarImagen AndAlso Parametros.PantallaPrincipal.ArticulosHabituales.intBarraCampoImagen < 4 Then
            ' With this company setting on, image and EnOferta come from the ArticulosModelo row
            ' linked through Articulos.Modelo; in the other branch they come from Articulos
            ' itself.
            If Parametros.General.Empresa.blnTallasColores Then
                ' Origin L uses the configured code list; any other origin ranks articles by
                ' recent sales.
                If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen = "L" Then
                    ' Obtencion de los productos habituales
                    If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos.Length > 0 Then
                        Dim intP As Integer
                        Dim dttAux As New DataTable
                        ' Any exception ends the loop and is swallowed, leaving dttArticulos with
                        ' the rows added so far.
                        Try
                            ' Built by hand with the five columns MuestraBotones reads, because
                            ' rows are copied in one code at a time; dttAux is overwritten by each
                            ' query result.
                            dttArticulos = New DataTable()
                            With dttArticulos
                                .Columns.Add("CodigoDeArticulo", GetType(String))
                                .Columns.Add("Descripcion", GetType(String))
                                .Columns.Add("Imagen", GetType(System.Byte()))
                                .Columns.Add("EnOferta", GetType(Boolean))
                                .Columns.Add("DestacadoEnTpv", GetType(Boolean))
                            End With
                            dttAux = dttArticulos.Clone
                            Dim arlAux() As String
                            Dim intQ As Integer
                            Dim dtrAux As DataRow
                            ' Codes are taken in list order and each appends its rows, so the bar
                            ' keeps the configured order; the alphabetical sort after the branches
                            ' is skipped for origin L.
                            arlAux = Split(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, ",")
                            For intQ = 0 To arlAux.Length - 1
                                strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, ArticulosModelo.{1} AS Imagen,ArticulosModelo.EnOferta,0 as DestacadoEnTpv  "
                                strSQL = strSQL + " FROM Articulos "
                                strSQL = strSQL + " LEFT OUTER JOIN ArticulosModelo ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo "
                                strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                                strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                                ' Excludes hidden and obsolete articles, articles hidden for this
                                ' section in TpvArticulosConfiguracion, and articles whose
                                ' TipoTienda is set without containing A.
                                strSQL = strSQL + " WHERE Articulos.OcultarEnTpv=0 AND Articulos.Obsoleto=0 AND Articulos.CodigoDeArticulo = N'{0}' "
                                strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                                strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "

                                ' Quotes are stripped from the code entirely, while the section
                                ' has its quotes doubled; {1} is the image column chosen above.
                                strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                                ' Compruebo si cae un articulo
                                dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                                ' A code with no visible article is looked up again as a model
                                ' code in ArticulosModelo, under the same visibility filters.
                                If dttAux.Rows.Count = 0 Then
                                    strSQL = "SELECT ArticulosModelo.CodigoDeArticulo,ArticulosModelo.Descripcion, {1} AS Imagen,EnOferta,0 as DestacadoEnTpv "
                                    strSQL = strSQL + " FROM ArticulosModelo "
                                    strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                                    strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                                    strSQL = strSQL + " WHERE OcultarEnTpv=0 AND Obsoleto=0 AND ArticulosModelo.CodigoDeArticulo = N'{0}' "
                                    strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                                    strSQL = strSQL + " (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('A',ArticulosModelo.TipoTienda)>0) "

                                    strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                                    ' Compruebo si cae un articulo
                                    dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                                End If
                                ' Copies by column name, so any extra columns of the query result
                                ' are dropped.
                                For intP = 0 To dttAux.Rows.Count - 1
                                    dtrAux = dttArticulos.NewRow
                                    dtrAux.Item("CodigoDeArticulo") = dttAux.Rows(intP).Item("CodigoDeArticulo")
                                    dtrAux.Item("Descripcion") = dttAux.Rows(intP).Item("Descripcion")
                                    dtrAux.Item("Imagen") = dttAux.Rows(intP).Item("Imagen")
                                    dtrAux.Item("EnOferta") = dttAux.Rows(intP).Item("EnOferta")
                                    dtrAux.Item("DestacadoEnTpv") = dttAux.Rows(intP).Item("DestacadoEnTpv")
                                    dttArticulos.Rows.Add(dtrAux)
                                Next
                            Next
                        Catch objExc As Exception
                        End Try
                    Else
                        ' Empty list: the first intFilas * intColumnas visible articles by
                        ' description. With Aplicacion.blnSQLCompac set, TOP takes its count in
                        ' parentheses.
                        If Not Aplicacion.blnSQLCompac Then
                            strSQL = "SELECT TOP {0} Articulos.CodigoDeArticulo, Articulos.Descripcion, ArticulosModelo.{1} AS Imagen,ArticulosModelo.EnOferta,0 as DestacadoEnTpv "
                        Else
                            strSQL = "SELECT TOP ({0}) Articulos.CodigoDeArticulo, Articulos.Descripcion, ArticulosModelo.{1} AS Imagen,ArticulosModelo.EnOferta,0 as DestacadoEnTpv "
                        End If
                        strSQL = strSQL + " FROM Articulos "
                        strSQL = strSQL + " LEFT OUTER JOIN ArticulosModelo ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo "
                        strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                        strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                        strSQL = strSQL + " WHERE Articulos.OcultarEnTPV=0 AND Articulos.Obsoleto=0 "
                        strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                        strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "
                        strSQL = strSQL + " ORDER BY Articulos.Descripcion "

                        ' {0} is the grid size, so exactly one full grid of articles is fetched; 4
                        ' by 1 gives TOP 4.
                        strSQL = String.Format(strSQL, intFilas * intColumnas, strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                        dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                    End If
                Else
                    ' Best sellers: articles joined to the top N codes by summed Estadisticas
                    ' quantity for this store since 30 days ago; the LEFT JOIN keeps unsold
                    ' articles with Cantidad 0, so they can fill remaining slots after the
                    ' sellers.
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = "SELECT TOP {0} C.CodigoDeArticulo, ISNULL(C.Descripcion,'') AS Descripcion, ArticulosModelo.{3} AS Imagen,ArticulosModelo.EnOferta,0 as DestacadoEnTpv, "
                    Else
                        strSQL = "SELECT TOP ({0}) C.CodigoDeArticulo, CASE WHEN C.Descripcion IS NULL THEN '' ELSE C.Descripcion END AS Descripcion, ArticulosModelo.{3} AS Imagen,ArticulosModelo.EnOferta,0 as DestacadoEnTpv, "
                    End If
                    strSQL = strSQL & " CASE WHEN S.Cantidad IS NULL THEN 0 ELSE S.Cantidad END  AS Cantidad"
                    strSQL = strSQL & " FROM Articulos AS C "
                    strSQL = strSQL & " LEFT OUTER JOIN ArticulosModelo ON C.Modelo = ArticulosModelo.CodigoDeArticulo "
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = strSQL & "   LEFT OUTER JOIN (SELECT TOP {0}"
                    Else
                        strSQL = strSQL & "   LEFT OUTER JOIN (SELECT TOP ({0})"
                    End If
                    strSQL = strSQL & "    Estadisticas.CodigoDeArticulo,SUM(Cantidad) as Cantidad   "
                    strSQL = strSQL & "     FROM Estadisticas WHERE Estadisticas.FechaFactura > = CONVERT(Datetime,'{1}',103) AND NumeroDeTienda={2} "
                    strSQL = strSQL & "      GROUP BY Estadisticas.CodigoDeArticulo ORDER BY Cantidad DESC) AS S"
                    strSQL = strSQL & "  ON C.CodigoDeArticulo=S.CodigoDeArticulo"
                    strSQL = strSQL & "  WHERE C.OcultarEnTPV = 0 And C.Obsoleto = 0"
                    ' The families setting is inserted into NOT IN verbatim, so it must already be
                    ' a valid SQL value list.
                    If Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado.Length > 0 Then
                        strSQL += " AND C.Familia NOT IN ( " & Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado & ")"
                    End If
                    strSQL = strSQL & " ORDER BY S.Cantidad DESC "

                    ' CONVERT with style 103 reads the date as day/month/year, so the string from
                    ' Date2StartDateTime must use that order; {3} is the image column, read from
                    ' ArticulosModelo.
                    strSQL = String.Format(strSQL, intFilas * intColumnas, TelviZa.Helpers.DateTime.Date2StartDateTime(Now.AddDays(-30)), Aplicacion.intNumeroDeTienda, strCampoImagen)
                    dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If
            Else
                ' Same three origins as above, with image and EnOferta read from Articulos.
                If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen = "L" Then
                    ' Obtencion de los productos habituales
                    If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos.Length > 0 Then
                        Dim intP As Integer
                        Dim dttAux As New DataTable
                        Try
                            dttArticulos = New DataTable()
                            With dttArticulos
                                .Columns.Add("CodigoDeArticulo", GetType(String))
                                .Columns.Add("Descripcion", GetType(String))
                                .Columns.Add("Imagen", GetType(System.Byte()))
                                .Columns.Add("EnOferta", GetType(Boolean))
                                .Columns.Add("DestacadoEnTpv", GetType(Boolean))
                            End With
                            dttAux = dttArticulos.Clone
                            Dim arlAux() As String
                            Dim intQ As Integer
                            Dim dtrAux As DataRow
                            arlAux = Split(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, ",")
                            For intQ = 0 To arlAux.Length - 1
                                strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, {1} AS Imagen,Articulos.EnOferta,0 as DestacadoEnTpv "
                                strSQL = strSQL + " FROM Articulos"
                                strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                                strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                                strSQL = strSQL + " WHERE Articulos.OcultarEnTpv = 0 AND Articulos.Obsoleto=0 AND Articulos.CodigoDeArticulo = N'{0}' "
                                strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                                strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "

                                strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                                dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                                If dttAux.Rows.Count = 0 Then
                                    strSQL = "SELECT ArticulosModelo.CodigoDeArticulo,ArticulosModelo.Descripcion, {1} AS Imagen,EnOferta,0 as DestacadoEnTpv  "
                                    strSQL = strSQL + " FROM ArticulosModelo "
                                    strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                                    strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                                    strSQL = strSQL + " WHERE OcultarEnTpv=0 AND Obsoleto=0 AND ArticulosModelo.CodigoDeArticulo = N'{0}' "
                                    strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                                    strSQL = strSQL + " (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('A',ArticulosModelo.TipoTienda)>0) "

                                    strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                                    dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                                End If

                                For intP = 0 To dttAux.Rows.Count - 1
                                    dtrAux = dttArticulos.NewRow
                                    dtrAux.Item("CodigoDeArticulo") = dttAux.Rows(intP).Item("CodigoDeArticulo")
                                    dtrAux.Item("Descripcion") = dttAux.Rows(intP).Item("Descripcion")
                                    dtrAux.Item("Imagen") = dttAux.Rows(intP).Item("Imagen")
                                    dtrAux.Item("EnOferta") = dttAux.Rows(intP).Item("EnOferta")
                                    dtrAux.Item("DestacadoEnTpv") = dttAux.Rows(intP).Item("DestacadoEnTpv")
                                    dttArticulos.Rows.Add(dtrAux)
                                Next
                            Next
                        Catch objExc As Exception

                        End Try
                    Else
                        If Not Aplicacion.blnSQLCompac Then
                            strSQL = "SELECT TOP {0} Articulos.CodigoDeArticulo, Articulos.Descripcion, {1} AS Imagen,Articulos.EnOferta,0 as DestacadoEnTpv "
                        Else
                            strSQL = "SELECT TOP ({0}) Articulos.CodigoDeArticulo, Articulos.Descripcion, {1} AS Imagen,Articulos.EnOferta,0 as DestacadoEnTpv "
                        End If
                        strSQL = strSQL + " FROM Articulos "
                        strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                        strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{2}' "
                        strSQL = strSQL + " WHERE Articulos.OcultarEnTPV = 0 AND Articulos.Obsoleto=0 "
                        strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                        strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "
                        strSQL = strSQL + " ORDER BY Articulos.Descripcion "

                        strSQL = String.Format(strSQL, intFilas * intColumnas, strCampoImagen, Replace(Aplicacion.Seccion, "'", "''"))
                        dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                    End If

                Else
                    If Not Aplicacion.blnSQLCompac Then
                        ' Here the image column is read from Articulos, aliased C.
                        strSQL = "SELECT TOP {0} C.CodigoDeArticulo, ISNULL(C.Descripcion,'') AS Descripcion, C.{3} AS Imagen,C.EnOferta,0 as DestacadoEnTpv, "
                    Else
                        strSQL = "SELECT TOP ({0}) C.CodigoDeArticulo, CASE WHEN C.Descripcion IS NULL THEN '' ELSE C.Descripcion END AS Descripcion, C.{3} AS Imagen,C.EnOferta,0 as DestacadoEnTpv, "
                    End If
                    strSQL = strSQL & " CASE WHEN S.Cantidad IS NULL THEN 0 ELSE S.Cantidad END  AS Cantidad"
                    strSQL = strSQL & " FROM Articulos AS C LEFT JOIN"
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = strSQL & "   (SELECT TOP {0}"
                    Else
                        strSQL = strSQL & "   (SELECT TOP ({0})"
                    End If
                    strSQL = strSQL & "    Estadisticas.CodigoDeArticulo,SUM(Cantidad) as Cantidad   "
                    strSQL = strSQL & "     FROM Estadisticas WHERE Estadisticas.FechaFactura > = CONVERT(Datetime,'{1}',103) AND NumeroDeTienda={2} "
                    strSQL = strSQL & "      GROUP BY Estadisticas.CodigoDeArticulo ORDER BY Cantidad DESC) AS S"
                    strSQL = strSQL & "  ON C.CodigoDeArticulo=S.CodigoDeArticulo"
                    strSQL = strSQL & "  WHERE C.OcultarEnTPV = 0 And C.Obsoleto = 0"
                    If Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado.Length > 0 Then
                        strSQL += " AND C.Familia NOT IN ( " & Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado & ")"
                    End If
                    strSQL = strSQL & " ORDER BY S.Cantidad DESC "

                    strSQL = String.Format(strSQL, intFilas * intColumnas, TelviZa.Helpers.DateTime.Date2StartDateTime(Now.AddDays(-30)), Aplicacion.intNumeroDeTienda, strCampoImagen)
                    dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If

            End If
        Else
            ' No database image: the same three origins without an Imagen column.
            If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen = "L" Then
                ' Obtencion de los productos habituales
                If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos.Length > 0 Then
                    Dim intP As Integer
                    Dim dttAux As New DataTable
                    Try
                        dttArticulos = New DataTable()
                        With dttArticulos
                            .Columns.Add("CodigoDeArticulo", GetType(String))
                            .Columns.Add("Descripcion", GetType(String))
                            .Columns.Add("Imagen", GetType(System.Byte()))
                            .Columns.Add("EnOferta", GetType(Boolean))
                            .Columns.Add("DestacadoEnTpv", GetType(Boolean))
                        End With
                        dttAux = dttArticulos.Clone
                        Dim arlAux() As String
                        Dim intQ As Integer
                        Dim dtrAux As DataRow
                        arlAux = Split(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, ",")
                        For intQ = 0 To arlAux.Length - 1
                            strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta,0 as DestacadoEnTpv "
                            strSQL = strSQL + " FROM Articulos "
                            strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                            strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{1}' "
                            strSQL = strSQL + " WHERE Articulos.OcultarEnTpv = 0 AND Articulos.Obsoleto=0 AND Articulos.CodigoDeArticulo = '{0}' "
                            strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                            strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "

                            strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), Replace(Aplicacion.Seccion, "'", "''"))
                            dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                            If dttAux.Rows.Count = 0 Then
                                strSQL = "SELECT ArticulosModelo.CodigoDeArticulo,ArticulosModelo.Descripcion, EnOferta,0 as DestacadoEnTpv "
                                strSQL = strSQL + " FROM ArticulosModelo "
                                strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON ArticulosModelo.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                                strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{1}' "
                                strSQL = strSQL + " WHERE OcultarEnTpv=0 AND Obsoleto=0 AND ArticulosModelo.CodigoDeArticulo = '{0}' "
                                strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                                strSQL = strSQL + " (ArticulosModelo.TipoTienda is null OR ArticulosModelo.TipoTienda = '' OR CHARINDEX('A',ArticulosModelo.TipoTienda)>0) "

                                strSQL = String.Format(strSQL, Replace(arlAux(intQ), "'", ""), Replace(Aplicacion.Seccion, "'", "''"))
                                dttAux = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                            End If
                            For intP = 0 To dttAux.Rows.Count - 1
                                dtrAux = dttArticulos.NewRow
                                dtrAux.Item("CodigoDeArticulo") = dttAux.Rows(intP).Item("CodigoDeArticulo")
                                dtrAux.Item("Descripcion") = dttAux.Rows(intP).Item("Descripcion")
                                dtrAux.Item("EnOferta") = dttAux.Rows(intP).Item("EnOferta")
                                dtrAux.Item("DestacadoEnTpv") = dttAux.Rows(intP).Item("DestacadoEnTpv")
                                dttArticulos.Rows.Add(dtrAux)
                            Next
                        Next
                    Catch objExc As Exception
                    End Try
                Else
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = "SELECT TOP {0} Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta,0 as DestacadoEnTpv "
                    Else
                        strSQL = "SELECT TOP ({0}) Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta,0 as DestacadoEnTpv "
                    End If
                    strSQL = strSQL + " FROM Articulos "
                    strSQL = strSQL + " LEFT OUTER JOIN  TpvArticulosConfiguracion  ON Articulos.CodigoDeArticulo = TpvArticulosConfiguracion.CodigoDeArticulo AND  "
                    strSQL = strSQL + " TpvArticulosConfiguracion.EsFamilia = 0 AND TpvArticulosConfiguracion.SeccionId='{1}' "
                    strSQL = strSQL + " WHERE Articulos.OcultarEnTPV = 0 AND Articulos.Obsoleto=0 "
                    strSQL = strSQL + " AND CASE WHEN TpvArticulosConfiguracion.Ocultar IS NULL THEN 0 ELSE TpvArticulosConfiguracion.Ocultar END = 0 AND "
                    strSQL = strSQL + " (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR CHARINDEX('A',Articulos.TipoTienda)>0) "
                    strSQL = strSQL + " ORDER BY Articulos.Descripcion "

                    strSQL = String.Format(strSQL, intFilas * intColumnas, Replace(Aplicacion.Seccion, "'", "''"))
                    dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                End If
            Else
                If Not Aplicacion.blnSQLCompac Then
                    strSQL = "SELECT TOP {0} C.CodigoDeArticulo, ISNULL(C.Descripcion,'') AS Descripcion,C.EnOferta,0 as DestacadoEnTpv, "
                Else
                    strSQL = "SELECT TOP ({0}) C.CodigoDeArticulo, CASE WHEN C.Descripcion IS NULL THEN '' ELSE C.Descripcion END AS Descripcion,C.EnOferta,0 as DestacadoEnTpv, "
                End If
                strSQL = strSQL & " CASE WHEN S.Cantidad IS NULL THEN 0 ELSE S.Cantidad END  AS Cantidad"
                strSQL = strSQL & " FROM Articulos AS C LEFT JOIN"
                If Not Aplicacion.blnSQLCompac Then
                    strSQL = strSQL & "   (SELECT TOP {0}"
                Else
                    strSQL = strSQL & "   (SELECT TOP ({0})"
                End If
                strSQL = strSQL & "    Estadisticas.CodigoDeArticulo,SUM(Cantidad) as Cantidad   "
                strSQL = strSQL & "     FROM Estadisticas WHERE Estadisticas.FechaFactura > = CONVERT(Datetime,'{1}',103) AND NumeroDeTienda={2} "
                strSQL = strSQL & "      GROUP BY Estadisticas.CodigoDeArticulo  ORDER BY Cantidad DESC) AS S"
                strSQL = strSQL & "  ON C.CodigoDeArticulo=S.CodigoDeArticulo"
                strSQL = strSQL & "  WHERE C.OcultarEnTPV = 0 And C.Obsoleto = 0"
                If Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado.Length > 0 Then
                    strSQL += " AND C.Familia NOT IN ( " & Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado & ")"
                End If
                strSQL = strSQL & " ORDER BY S.Cantidad DESC "

                strSQL = String.Format(strSQL, intFilas * intColumnas, TelviZa.Helpers.DateTime.Date2StartDateTime(Now.AddDays(-30)), Aplicacion.intNumeroDeTienda)
                dttArticulos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If
        End If

        ' Non-list origins are re-sorted by Descripcion, so best sellers appear alphabetically
        ' rather than by quantity; the copy keeps the rows available while the original table is
        ' cleared and refilled with ImportRow.
        If Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen <> "L" Then
            ' Ordeno el datatable
            Dim dttAux As DataTable
            dttAux = dttArticulos.Copy
            Dim dtrRow() As DataRow
            dtrRow = dttAux.Select("", "Descripcion")
            dttArticulos.Rows.Clear()
            Dim intQ As Integer
            For intQ = 0 To dtrRow.Length - 1
                dttArticulos.ImportRow(dtrRow(intQ))
            Next
        End If

        ' Promotions are imported first, so they take the first page; ImportRow copies values into
        ' the columns dttArticulos already has, matched by name.
        If Not dttPromociones Is Nothing AndAlso dttPromociones.Rows.Count > 0 Then
            Dim dtrAux() As DataRow
            Dim dtrAux2() As DataRow
            Dim dttAux As DataTable
            Dim intZ As Integer
            dttAux = dttArticulos.Copy
            ' An empty filter and sort return all rows in their current order.
            dtrAux = dttAux.Select("", "")
            dtrAux2 = dttPromociones.Select("", "")
            dttArticulos.Rows.Clear()
            For intZ = 0 To dtrAux2.Length - 1
                dttArticulos.ImportRow(dtrAux2(intZ))
            Next
            For intZ = 0 To dtrAux.Length - 1
                dttArticulos.ImportRow(dtrAux(intZ))
            Next
        End If
        ' Resetting the cursor makes the following MuestraBotones paint the first page.
        intPrimerArticuloDisplay = 0
        ' Positions and sizes the new buttons for the current control size before the first page
        ' is painted.
        ActualizaLayout()
        MuestraBotones(strBotonPaginaSiguiente)

    End Sub
#End Region

#Region "Manejadores de Eventos"
    ''' <summary>
    ''' At run time the whole bar is built on Load; the designer sees only the constructor defaults.
    ''' </summary>
    Private Sub BarraArticulosHabituales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            Reinicializar()
        End If
    End Sub

    ''' <summary>
    ''' Derives button width from the control width with 2-pixel gaps, takes the height from
    ''' configuration, then resizes the control to fit the rows exactly. Example: width 290 with 4
    ''' columns gives (290 - 6) \ 4 = 71.
    ''' </summary>
    Private Sub BarraArticulosHabituales_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Guards the width division; Columnas still returns the previous intColumnas until the
        ' configuration is re-read below.
        If Me.Columnas > 0 Then
            If Not Me.DesignMode Then
                intColumnas = CType(Parametros.PantallaPrincipal.ArticulosHabituales.intBarraColumnas, Integer)
                intFilas = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas
            End If
            intAnchoBoton = (Me.Width - (2 * (Me.Columnas - 1))) \ Me.Columnas
            If Not Me.DesignMode Then
                intAltoBoton = intAnchoBoton
                ' Outside design mode the configured height replaces the width-based value, so
                ' buttons need not be square.
                intAltoBoton = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraMaxAltoBoton
            Else
                intAltoBoton = intAnchoBoton
                intAltoBoton = intAltoBoton
            End If
            If Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
                ' Automatic fitting divides the current height instead: a 150-pixel control with 2
                ' rows gives (150 - 2) \ 2 = 74.
                intAltoBoton = (Me.Height - (2 * (Me.Filas - 1))) \ Me.Filas
            End If
            ' Setting Height raises Resize again, but the second pass computes the same height (74
            ' * 2 + 2 = 150 in the example), so no further Resize follows.
            Me.Height = intAltoBoton * Me.Filas + (2 * (Me.Filas - 1))
        End If
    End Sub

#End Region

End Class


#Region "Eventargs"
#End Region
