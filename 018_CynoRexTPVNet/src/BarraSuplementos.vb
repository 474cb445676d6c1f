' Shows the complementary articles of one article as a grid of BotonArticulo2 buttons and reports
' which one the user pressed. Load runs CrearBotones, which reads the grid size from Parametros
' and has Reinicializar rebuild the buttons through InicializaBotones, while Resize and
' ActualizaLayout size and place them. SetArticulo queries the complementary rows into
' dttSuplementos, can drop rows without stock, and shows the first page through MuestraBotones.
' Paged views keep the first and last button for the previous and next arrows, whose PrimaryKey
' holds a sentinel string that btnSuplemento checks to decide between paging and raising Click.
' The paging cursor intPrimerSuplementoDisplay is shared state that MuestraBotones both reads and
' advances.
Imports DevExpress.XtraEditors

Imports System.Drawing
Public Class BarraSuplementos

    ''' <summary>
    ''' Starts with a 4 by 1 grid of 70 pixel buttons; CrearBotones and the Resize handler replace
    ''' these with the values from Parametros.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Inicializar ventana
        intColumnas = 4
        intFilas = 1
        intAnchoBoton = 70
        intAltoBoton = 70

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#Region " Declaraciones "

    ''' <summary>
    ''' Sentinel PrimaryKey values that mark the previous and next page buttons, so btnSuplemento
    ''' can tell them from article codes; they are also the Direccion values MuestraBotones compares
    ''' against.
    ''' </summary>
    Const strBotonPaginaAnterior = "~<<~"
    Const strBotonPaginaSiguiente = "~>>~"

    ''' <summary>
    ''' The event args are built from the pressed button's PrimaryKey: an article code for Click, a
    ''' sentinel for the paging events.
    ''' </summary>
    Public Delegate Sub BarraSuplementosEventHandler(ByVal sender As Object, ByVal e As BarraSuplementosEventArgs)

    Public Event Click As BarraSuplementosEventHandler
    ''' <summary>
    ''' ClickSiguiente and ClickAnterior are raised before the page changes, and the matching
    ''' Terminado events after MuestraBotones has filled the new page.
    ''' </summary>
    Public Event ClickSiguiente As BarraSuplementosEventHandler
    Public Event ClickAnterior As BarraSuplementosEventHandler
    Public Event ClickSiguienteTerminado As BarraSuplementosEventHandler
    Public Event ClickAnteriorTerminado As BarraSuplementosEventHandler


#Region " Declaraciones Privadas "

    Private intColumnas As Integer
    Private intFilas As Integer
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer
    Private dttSuplementos As DataTable
    ''' <summary>
    ''' Buttons in row-major order, index fila * intColumnas + columna; Nothing until
    ''' InicializaBotones runs.
    ''' </summary>
    Private aBotones() As BotonArticulo2
    Private strArticulo As String
    ''' <summary>
    ''' Paging cursor: after MuestraBotones it holds the row index where the next page starts, one
    ''' less when the page shown is the last.
    ''' </summary>
    Private intPrimerSuplementoDisplay As Integer
#End Region

#End Region

#Region " Métodos Privados "
    ''' <summary>
    ''' Picks the background from the screen theme name, compared in upper case; a name not listed
    ''' leaves BackColor as it was.
    ''' </summary>
    Private Sub CargarFondo()
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP"
                Me.BackColor = System.Drawing.Color.FromArgb(220, 214, 197)
            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE"
                Me.BackColor = System.Drawing.Color.FromArgb(187, 217, 252)
            Case "SKIN STARDUST", "GRIS OSCURO"
                Me.BackColor = System.Drawing.Color.FromArgb(189, 199, 233)
            Case "SKIN GLASS OCEANS"
                Me.BackColor = System.Drawing.Color.FromArgb(184, 232, 255)
            Case "TPVNET VERDE", "VERDE"
                Me.BackColor = System.Drawing.Color.FromArgb(177, 215, 190)
            Case "CELESTE1", "CELESTE2"
                Me.BackColor = System.Drawing.Color.FromArgb(186, 203, 223)
            Case "ROSA"
                Me.BackColor = System.Drawing.Color.FromArgb(237, 210, 235)
            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                Me.BackColor = System.Drawing.Color.FromArgb(202, 202, 202)
            Case "VALENTIN"
                Me.BackColor = System.Drawing.Color.FromArgb(255, 212, 212)
            Case "NAVIDAD"
                Me.BackColor = System.Drawing.Color.FromArgb(199, 223, 255)
            Case "VERANO"
                Me.BackColor = System.Drawing.Color.FromArgb(248, 229, 191)
        End Select
    End Sub
    ''' <summary>
    ''' Creates intFilas * intColumnas hidden buttons with a 2 pixel gap; with 4 columns of 70
    ''' pixels the button at row 1, column 2 gets index 6, Left 144 and Top 72. Each is wired to
    ''' btnSuplemento and ClickDerechoEnBoton and added to Controls as well as aBotones, which
    ''' Reinicializar relies on to remove them later.
    ''' </summary>
    Private Sub InicializaBotones()
        Dim intFila As Integer
        Dim intColumna As Integer
        Dim b As BotonArticulo2

        ReDim aBotones(( _
            intColumnas * intFilas) - 1)
        Aplicacion.CargandoBarra = "SUPLEMENTOS"

        For intFila = 0 To intFilas - 1
            For intColumna = 0 To intColumnas - 1
                b = New BotonArticulo2()
                If Parametros.PantallaPrincipal.Suplementos.blnBarraUsarColores Then
                    With b.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If
                With b.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With
                b.Left = 2 * intColumna + intColumna * intAnchoBoton
                b.Top = 2 * intFila + intFila * intAltoBoton
                b.Name = "btnSuplemento" & ((intFila * intColumnas) + intColumna).ToString
                b.Text = "btnSuplemento" & ((intFila * intColumnas) + intColumna).ToString
                b.Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                b.Fuente = Parametros.PantallaPrincipal.Suplementos.fntBarraFuente
                ' Buttons stay hidden until MuestraBotones gives them a row or a navigation role.
                b.Visible = False
                b.TabStop = False
                b.Dibujar()

                AddHandler b.Click, AddressOf btnSuplemento
                AddHandler b.MouseDown, AddressOf Me.ClickDerechoEnBoton

                Me.Controls.Add(b)
                aBotones((intColumnas * intFila) + intColumna) = b
            Next

        Next
        CargarFondo()

    End Sub
    ''' <summary>
    ''' Fills the buttons with the next page of dttSuplementos, or with the page before the current
    ''' one when Direccion is strBotonPaginaAnterior. A middle page shows cells - 2 rows in buttons
    ''' 1 to cells - 2; the first page has no previous arrow and also uses button 0, and the last
    ''' page has no next arrow and also uses the last button.
    ''' </summary>
    Private Sub MuestraBotones(ByVal Direccion As String)
        Dim intIndice As Integer
        Dim b As BotonArticulo2
        Dim BarraVisible As Boolean = True
        Dim BarraSiguienteVisible As Boolean = True
        Dim PictureBytes As Byte()
        Dim SuplementoStream As System.IO.MemoryStream
        Dim strRutaImagen As String
        Dim dttAuxiliar As DataTable

        Dim Primer As Integer = 0
        intIndice = 0

        Dim intSuplementosPorPagina As Integer

        ' Nothing to show before SetArticulo has loaded a table.
        If dttSuplementos Is Nothing Then Exit Sub
        intSuplementosPorPagina = (intFilas * intColumnas) - 2

        If Direccion = strBotonPaginaAnterior Then
            ' The cursor points past the current page, so going back needs two page lengths. With
            ' 4 cells and 10 rows, pages start at rows 0, 3, 5 and 7; from the page at 5 the
            ' cursor is 7 and 7 - 4 = 3. From the second page the result is always 1, because the
            ' first page holds one extra row, hence the reset to 0 for 1 or less.
            intPrimerSuplementoDisplay = intPrimerSuplementoDisplay - (intSuplementosPorPagina * 2)
            If intPrimerSuplementoDisplay <= 1 Then
                intPrimerSuplementoDisplay = 0
            End If
        End If

        Dim intPrimerArticulo As Integer = 1
        ' On the first page button 0 holds a row instead of the previous arrow.
        If intPrimerSuplementoDisplay = 0 Then
            intSuplementosPorPagina += 1
            BarraVisible = False
            intPrimerArticulo = 0
        End If

        ' When the remaining rows fit without the next arrow, the last button shows a row as well.
        ' With 4 cells and 4 rows the first page gives 0 + 3 >= 3, so all four buttons show rows
        ' and no arrow appears.
        If intPrimerSuplementoDisplay + intSuplementosPorPagina >= dttSuplementos.Rows.Count - 1 Then
            BarraSiguienteVisible = False
            intSuplementosPorPagina += 1
        End If



        Aplicacion.CargandoBarra = "SUPLEMENTOS"
        If dttSuplementos.Rows.Count > 0 Then
            For intIndice = intPrimerArticulo To intSuplementosPorPagina + intPrimerArticulo - 1
                ' Buttons past the last row are hidden and cleared in the Else branch.
                If Primer + intPrimerSuplementoDisplay <= dttSuplementos.Rows.Count - 1 Then
                    ' Builds the buttons if Load has not yet done so; CrearBotones may page
                    ' through MuestraBotones itself, so the cursor is saved and put back.
                    If aBotones Is Nothing Then
                        Dim intPrimerMenu As Integer = intPrimerSuplementoDisplay
                        CrearBotones()
                        intPrimerSuplementoDisplay = intPrimerMenu
                    End If

                    b = aBotones(intIndice)
                    b.Visible = True
                    ' A null Descripcion gives an empty caption.
                    b.Text = IIf(dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("Descripcion") Is DBNull.Value, "", dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("Descripcion"))
                    b.PrimaryKey = dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("CodigoDeArticulo")
                    b.EnOferta = dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("EnOferta")

                    If Parametros.PantallaPrincipal.Suplementos.arlBarraListaColores.Count > 0 Then
                        ' Colors from the configured list cycle by row index: with 3 colors, row 4
                        ' gets color 1. The per-article settings read below can override it.
                        b.ColorBoton = Parametros.PantallaPrincipal.Suplementos.arlBarraListaColores((Primer + intPrimerSuplementoDisplay) Mod Parametros.PantallaPrincipal.Suplementos.arlBarraListaColores.Count)
                    End If
                    b.ColorFuente = ColorTranslator.FromWin32(10)
                    ' Releases the image left from a previous page before a new one is assigned.
                    If b.ImageButton IsNot Nothing Then b.ImageButton.Dispose()
                    b.ImageButton = Nothing
                    If Parametros.PantallaPrincipal.Suplementos.blnVerPrecio Then b.Precio = Helpers.DAL.Rutinas.PrecioTarifa(b.PrimaryKey, 0L).ToString

                    If Parametros.PantallaPrincipal.Suplementos.blnVerStock Then b.Stock = Helpers.DAL.Rutinas.ObtenerStock(b.PrimaryKey, Aplicacion.intNumeroDeTienda)
                    If Parametros.PantallaPrincipal.Suplementos.blnBarraMostrarImagen Then
                        ' Values below 4 read the image from the Imagen column chosen by
                        ' SetArticulo; other values load a file named directory + article code +
                        ' extension.
                        If Parametros.PantallaPrincipal.Suplementos.intBarraCampoImagen < 4 Then
                            If Not dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).IsNull("Imagen") Then
                                PictureBytes = dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("Imagen")
                                SuplementoStream = New System.IO.MemoryStream(PictureBytes)
                                ' Bytes that are not a valid image are ignored and the button
                                ' keeps no image.
                                Try
                                    b.ImageButton = New Bitmap(SuplementoStream)
                                    If Parametros.PantallaPrincipal.Suplementos.blnVerSoloFoto Then
                                        b.Text = ""
                                    End If
                                Catch ex As Exception
                                End Try

                            End If
                        Else
                            strRutaImagen = Parametros.PantallaPrincipal.Suplementos.strBarraDirectorioImagenes & dttSuplementos.Rows(Primer + intPrimerSuplementoDisplay).Item("CodigoDeArticulo") & Parametros.PantallaPrincipal.Suplementos.strBarraExtensionFicheroImagen
                            If System.IO.File.Exists(strRutaImagen) Then
                                ' The copy lets the bitmap read from disk be disposed when the
                                ' Using block ends, while the button keeps its own bitmap.
                                Using bmpFichero As New Bitmap(strRutaImagen)
                                    b.ImageButton = New Bitmap(bmpFichero)
                                End Using
                                If Parametros.PantallaPrincipal.Suplementos.blnVerSoloFoto Then
                                    b.Text = ""
                                End If
                            End If
                        End If


                    End If
                    b.Fuente = Parametros.PantallaPrincipal.Suplementos.fntBarraFuente
                    ' Per-article settings for the current Seccion, with quotes doubled in both
                    ' values; a non-null Color, Fuente or ColorFuente overrides what was set
                    ' above. This query runs once for each shown article on every page.
                    dttAuxiliar = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion " & _
                                                          "WHERE CodigoDeArticulo=N'" & Replace(CStr(b.PrimaryKey), "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & _
                                                          Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    If Not dttAuxiliar Is Nothing AndAlso dttAuxiliar.Rows.Count > 0 Then
                        If Not dttAuxiliar.Rows(0).Item("Color") Is DBNull.Value Then
                            b.ColorBoton = ColorTranslator.FromWin32(dttAuxiliar.Rows(0).Item("Color"))
                        End If
                        If Not dttAuxiliar.Rows(0).Item("Fuente") Is DBNull.Value Then
                            b.Fuente = Parametros.Shared.StrFont2Font(dttAuxiliar.Rows(0).Item("Fuente"))
                        End If
                        If Not dttAuxiliar.Rows(0).Item("ColorFuente") Is DBNull.Value Then
                            b.ColorFuente = ColorTranslator.FromWin32(dttAuxiliar.Rows(0).Item("ColorFuente"))
                        End If
                    End If

                    ' Primer counts the rows shown on this page and offsets the cursor to the
                    ' current row.
                    Primer = Primer + 1

                Else
                    b = aBotones(intIndice)
                    b.Visible = False
                    b.PrimaryKey = ""
                    If b.ImageButton IsNot Nothing Then b.ImageButton.Dispose()
                    b.ImageButton = Nothing

                End If
                ' Every button in the page range is flagged, whether shown or hidden.
                aBotones(intIndice).Refrescar = True
            Next

            ' Moves the cursor to where the next page starts, which is why going back steps two
            ' page lengths.
            intPrimerSuplementoDisplay = intPrimerSuplementoDisplay + intSuplementosPorPagina
            If BarraVisible Then

                ' The previous arrow takes button 0, which the loop leaves free on every page but
                ' the first.
                b = aBotones(0)
                b.Visible = True
                b.Text = "t"
                b.PrimaryKey = strBotonPaginaAnterior
                If Parametros.PantallaPrincipal.Suplementos.arlBarraListaColores.Count > 0 Then
                    b.ColorBoton = Color.FromKnownColor(KnownColor.Control)
                End If
                b.ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                b.Fuente = Parametros.General.Configuracion.fntFuenteNavegacion

                If b.ImageButton IsNot Nothing Then b.ImageButton.Dispose()
                b.ImageButton = Nothing
                b.Refrescar = True

            End If

            If BarraSiguienteVisible Then
                ' The next arrow takes the last button, which the loop leaves free unless this is
                ' the last page.
                b = aBotones((intFilas * intColumnas) - 1)
                b.Visible = True
                b.Text = "u"
                b.PrimaryKey = strBotonPaginaSiguiente
                If Parametros.PantallaPrincipal.Suplementos.arlBarraListaColores.Count > 0 Then
                    b.ColorBoton = Color.FromKnownColor(KnownColor.Control)
                End If
                b.ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                b.Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                If b.ImageButton IsNot Nothing Then b.ImageButton.Dispose()
                b.ImageButton = Nothing
                b.Refrescar = True

            Else
                ' The last page used one extra slot, so the cursor goes back by one to keep the
                ' two-page step exact: in the 10-row example the last page starts at 7, the cursor
                ' becomes 10 - 1 = 9, and 9 - 4 = 5 returns to the page at 5.
                intPrimerSuplementoDisplay -= 1
            End If
        Else
            ' With no rows the buttons are rebuilt, which leaves them all hidden.
            Reinicializar()

        End If
    End Sub
    ''' <summary>
    ''' Navigation buttons page the bar and raise the paging events around the change; any other
    ''' button raises Click with its article code.
    ''' </summary>
    Private Sub btnSuplemento(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim b As BotonArticulo2
        b = CType(sender, BotonArticulo2)
        Dim erMenu As BarraSuplementosEventArgs
        erMenu = New BarraSuplementosEventArgs(b.PrimaryKey)

        Select Case b.PrimaryKey
            Case strBotonPaginaSiguiente
                RaiseEvent ClickSiguiente(b, erMenu)
                MuestraBotones(strBotonPaginaSiguiente)
                RaiseEvent ClickSiguienteTerminado(b, erMenu)

            Case strBotonPaginaAnterior
                RaiseEvent ClickAnterior(b, erMenu)
                MuestraBotones(strBotonPaginaAnterior)
                RaiseEvent ClickAnteriorTerminado(b, erMenu)

            Case Else
                RaiseEvent Click(b, erMenu)

        End Select
    End Sub
    ''' <summary>
    ''' Only while the application is in its design state, a right button press acts like a click,
    ''' passing Nothing as event args.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Aplicacion.bEstadoModoDiseño AndAlso _
        e.Button = Windows.Forms.MouseButtons.Right Then

            btnSuplemento(sender, Nothing)
        End If

    End Sub
#End Region

#Region " Propiedades Públicas "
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
            Return Me.intAnchoBoton
        End Get
    End Property
    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return Me.intAltoBoton
        End Get
    End Property
    ''' <summary>
    ''' Row count of the loaded table; dttSuplementos is Nothing until SetArticulo has run.
    ''' </summary>
    Public ReadOnly Property NumeroBotones() As Integer
        Get
            Return Me.dttSuplementos.Rows.Count
        End Get
    End Property

#End Region

#Region " Métodos Públicos "
    ''' <summary>
    ''' Loads the complementary articles of Articulo and shows their first page. The query has three
    ''' shapes: ArticulosModelo tables when sizes and colors are on, a join with
    ''' TpvArticulosConfiguracion ordered by PosicionBarra for restaurant menu articles, and
    ''' ArticulosComplementarios ordered by its Id otherwise. The first block adds an image column
    ''' and runs only when images come from the database; the second builds the same queries without
    ''' it.
    ''' </summary>
    Public Sub SetArticulo(ByVal Articulo As String)
        Dim strSQL As String
        Dim strCampoImagen As String = ""
        strSQL = ""
        strArticulo = Articulo

        If Parametros.PantallaPrincipal.Suplementos.blnBarraMostrarImagen AndAlso _
        Parametros.PantallaPrincipal.Suplementos.intBarraCampoImagen < 4 Then
            ' Picks the image column: values 0 and 1 give Imagen, 2 gives Imagen1 and 3 gives
            ' Imagen2. It is aliased as Imagen so MuestraBotones reads a single name.
            strCampoImagen = "Imagen" & IIf(Parametros.PantallaPrincipal.Suplementos.intBarraCampoImagen < 2, "", Parametros.PantallaPrincipal.Suplementos.intBarraCampoImagen - 1)
            If Parametros.General.Configuracion.blnActivarTallasYColores = True Then
                strSQL = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion, " & _
                    "ArticulosModelo." & strCampoImagen & " AS Imagen,ArticulosModelo.EnOferta "
                strSQL &= " FROM ArticulosModelo INNER JOIN ArticulosModeloComplementarios ON " & _
                            "ArticulosModelo.CodigoDeArticulo=ArticulosModeloComplementarios.Complementario "
                strSQL &= " WHERE " & _
                         "ArticulosModelo.OcultarEnTpv=0 AND " & _
                         "ArticulosModelo.Obsoleto=0 AND " & _
                         "ArticulosModeloComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                             "ArticulosModeloComplementarios.Id "

            ElseIf Parametros.General.Configuracion.strSector = "RES" AndAlso _
                    InStr(Parametros.Menu.Configuracion.strArticulosMenu, Articulo) > 0 Then
                ' Used in sector RES when Articulo occurs anywhere in the menu article list, a
                ' substring test. The WHERE conditions on TpvArticulosConfiguracion drop rows with
                ' no configuration for the current Seccion.
                strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, " & _
                    "Articulos." & strCampoImagen & " AS Imagen,Articulos.EnOferta "
                strSQL &= " FROM Articulos INNER JOIN ArticulosComplementarios ON " & _
                            "Articulos.CodigoDeArticulo=ArticulosComplementarios.Complementario "
                strSQL &= " LEFT OUTER JOIN TpvArticulosConfiguracion" & _
                        " ON Articulos.CodigoDeArticulo=TpvArticulosConfiguracion.CodigoDeArticulo"
                strSQL &= " WHERE " & _
                              "Articulos.OcultarEnTpv=0 AND " & _
                              "Articulos.Obsoleto=0 AND " & _
                              "ArticulosComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " AND TpvArticulosConfiguracion.EsFamilia=0 " & _
                            " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                              "TpvArticulosConfiguracion.PosicionBarra "
            Else
                strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, " & _
                    "Articulos." & strCampoImagen & " AS Imagen,Articulos.EnOferta "
                strSQL &= " FROM Articulos INNER JOIN ArticulosComplementarios ON " & _
                            "Articulos.CodigoDeArticulo=ArticulosComplementarios.Complementario "
                strSQL &= " WHERE " & _
                              "Articulos.OcultarEnTpv=0 AND " & _
                              "Articulos.Obsoleto=0 AND " & _
                              "ArticulosComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                              "ArticulosComplementarios.ID "
            End If
        End If
        If strSQL = "" Then
            If Parametros.General.Configuracion.blnActivarTallasYColores = True Then
                strSQL = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.EnOferta "
                strSQL &= " FROM ArticulosModelo INNER JOIN ArticulosModeloComplementarios ON " & _
                            "ArticulosModelo.CodigoDeArticulo=ArticulosModeloComplementarios.Complementario "
                strSQL &= " WHERE " & _
                         "ArticulosModelo.OcultarEnTpv=0 AND " & _
                         "ArticulosModelo.Obsoleto=0 AND " & _
                         "ArticulosModeloComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                             "ArticulosModeloComplementarios.Id "

            ElseIf Parametros.General.Configuracion.strSector = "RES" AndAlso _
                    InStr(Parametros.Menu.Configuracion.strArticulosMenu, Articulo) > 0 Then
                strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta "
                strSQL &= " FROM Articulos INNER JOIN ArticulosComplementarios ON " & _
                            "Articulos.CodigoDeArticulo=ArticulosComplementarios.Complementario "
                strSQL &= " LEFT OUTER JOIN TpvArticulosConfiguracion" & _
                        " ON Articulos.CodigoDeArticulo=TpvArticulosConfiguracion.CodigoDeArticulo"
                strSQL &= " WHERE " & _
                              "Articulos.OcultarEnTpv=0 AND " & _
                              "Articulos.Obsoleto=0 AND " & _
                              "ArticulosComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " AND TpvArticulosConfiguracion.EsFamilia=0 " & _
                            " AND TpvArticulosConfiguracion.SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                              "TpvArticulosConfiguracion.PosicionBarra "
            Else
                strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta "
                strSQL &= " FROM Articulos INNER JOIN ArticulosComplementarios ON " & _
                            "Articulos.CodigoDeArticulo=ArticulosComplementarios.Complementario "
                strSQL &= " WHERE " & _
                              "Articulos.OcultarEnTpv=0 AND " & _
                              "Articulos.Obsoleto=0 AND " & _
                              "ArticulosComplementarios.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY " & _
                              "ArticulosComplementarios.Id "
            End If

        End If

        Me.dttSuplementos = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        ' Drops rows whose stock in this shop is zero or less. After each removal i is set to -1
        ' and then to 0, so the scan restarts from the first row.
        If Not Parametros.PantallaPrincipal.Suplementos.blnMostrarConStock0 Then
            Dim i As Integer
            i = 0
            While i < Me.dttSuplementos.Rows.Count
                If Helpers.DAL.Rutinas.ObtenerStock(Me.dttSuplementos.Rows(i).Item("CodigoDeArticulo"), Aplicacion.intNumeroDeTienda) <= 0 Then
                    Me.dttSuplementos.Rows.RemoveAt(i)
                    i = -1
                End If
                i += 1
            End While
        End If
        ' The origin article is stored only when at least one complementary article is left.
        If Me.dttSuplementos.Rows.Count > 0 AndAlso Parametros.Especiales.Venta.blnGuardarOrigenMenu Then
            Parametros.PantallaPrincipal.Suplementos.sArticuloOrigenMenu = Articulo
        End If

        ' A new article always starts on the first page.
        intPrimerSuplementoDisplay = 0
        MuestraBotones(strBotonPaginaSiguiente)

    End Sub
    ''' <summary>
    ''' Recomputes the button size through the Resize handler, then moves and resizes the existing
    ''' buttons on the same 2 pixel grid as InicializaBotones without rebuilding them.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim e As EventArgs = New EventArgs()
        Aplicacion.CargandoBarra = "SUPLEMENTOS"
        BarraSuplementos_Resize(Me, e)

        Dim intFila As Integer
        Dim intColumna As Integer
        Dim b As BotonArticulo2

        If Not (aBotones Is Nothing) Then
            For intFila = 0 To intFilas - 1
                For intColumna = 0 To intColumnas - 1
                    b = aBotones((intColumnas * intFila) + intColumna)
                    b.Location = New System.Drawing.Point(2 * intColumna + intColumna * intAnchoBoton, 2 * intFila + intFila * intAltoBoton)
                    b.Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                Next
            Next
        End If
    End Sub
    Private Sub BarraSuplementos_Load(ByVal [sender] As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CrearBotones()
    End Sub

    ''' <summary>
    ''' At design time nothing is built. When blnBarraFlotanteEnArticulosHabituales is set, it also
    ''' tries to show a page, which does nothing until a table is loaded.
    ''' </summary>
    Private Sub CrearBotones()
        If Not Me.DesignMode Then
            intColumnas = Parametros.PantallaPrincipal.Suplementos.intBarraColumnas
            intFilas = Parametros.PantallaPrincipal.Suplementos.intBarraFilas
            Reinicializar()
            If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                MuestraBotones(strBotonPaginaAnterior)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds every button from the current grid size in Parametros; the cursor and the loaded
    ''' table are kept.
    ''' </summary>
    Public Sub Reinicializar()

        intColumnas = Parametros.PantallaPrincipal.Suplementos.intBarraColumnas
        intFilas = Parametros.PantallaPrincipal.Suplementos.intBarraFilas
        Dim b As BotonArticulo2
        ' Detaches the handlers InicializaBotones attached, before the buttons are disposed.
        For Each b In Me.Controls
            RemoveHandler b.Click, AddressOf btnSuplemento
            RemoveHandler b.MouseDown, AddressOf Me.ClickDerechoEnBoton
        Next
        Dim BorrarOtraVez As Boolean = True
        ' Scans backwards so that removing a control does not shift the ones still to visit, and
        ' repeats until a pass finds no button left. Buttons are recognised by full type name,
        ' compared in upper case.
        While BorrarOtraVez
            BorrarOtraVez = False
            Dim i As Integer
            For i = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls.Item(i).GetType().ToString().ToUpper = "CYNOREX.TPV.NET.BOTONARTICULO2" Then

                    BorrarOtraVez = True
                    Dim c As Control = Me.Controls.Item(i)
                    Me.Controls.RemoveAt(i)
                    c.Dispose()
                End If
            Next
        End While
        InicializaBotones()

    End Sub


#End Region

    ''' <summary>
    ''' Button width shares the control width among the columns after 2 pixel gaps: width 290 with 4
    ''' columns gives (290 - 6) \ 4 = 71. Height equals the width, capped by intBarraMaxAltoBoton,
    ''' or with automatic adjustment shares the control height among the rows. The control is then
    ''' resized to fit the rows exactly; if that raises Resize again, the same sizes come out.
    ''' </summary>
    Private Sub BarraSuplementos_Resize(ByVal [sender] As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A column count of 0 would divide by zero, so nothing is sized then.
        If Columnas > 0 Then
            If Not Me.DesignMode Then
                intColumnas = Parametros.PantallaPrincipal.Suplementos.intBarraColumnas
                intFilas = Parametros.PantallaPrincipal.Suplementos.intBarraFilas
            End If
            intAnchoBoton = (Me.Width - 2 * (Columnas - 1)) \ Columnas

            If Not Me.DesignMode Then
                intAltoBoton = intAnchoBoton
                intAltoBoton = Math.Min(Parametros.PantallaPrincipal.Suplementos.intBarraMaxAltoBoton, intAltoBoton)
            Else
                intAltoBoton = intAnchoBoton
                ' At design time the height is not capped by any value from Parametros.
                intAltoBoton = Math.Min(intAltoBoton, intAltoBoton)
            End If

            If Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
                intAltoBoton = (Me.Height - 2 * (Filas - 1)) \ Filas
            End If
            Me.Height = intAltoBoton * Filas + 2 * (Filas - 1)
        End If
    End Sub

End Class
