''' <summary>
''' A bar of square buttons that pages through the alternative articles of one article, which are
''' read from the database into a DataTable. SetArticulo loads the rows and shows the first page.
''' MuestraBotones fills the button grid starting from intPrimerAlternativoDisplay, and turns the
''' first and last slots into previous and next buttons when there is more to page through.
''' Reinicializar and InicializaBotones build the buttons into aBotones in row-major order, and the
''' Resize handler derives the button size from the control's width and the configuration. A click
''' on a navigation button repages the bar between a pair of events, while a click on an article
''' raises Click with the article code.
''' </summary>
Public Class BarraAlternativos
#Region "Eventos"
    ''' <summary>
    ''' Sentinel PrimaryKey values for the navigation buttons, which keep them apart from article
    ''' codes; MuestraBotones also takes them as its direction argument.
    ''' </summary>
    Const strBotonPaginaAnterior = "~<<~"
    Const strBotonPaginaSiguiente = "~>>~"

    ''' <summary>
    ''' The event args carry the clicked button's PrimaryKey, which is either an article code or one
    ''' of the two sentinels.
    ''' </summary>
    Public Delegate Sub BarraAlternativosEventHandler(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs)

    Public Event Click As BarraAlternativosEventHandler
    Public Event ClickSiguiente As BarraAlternativosEventHandler
    Public Event ClickAnterior As BarraAlternativosEventHandler
    ''' <summary>
    ''' The Terminado events fire after the bar has been repaged, so handlers can act both before
    ''' and after the page change.
    ''' </summary>
    Public Event ClickSiguienteTerminado As BarraAlternativosEventHandler
    Public Event ClickAnteriorTerminado As BarraAlternativosEventHandler

#End Region
#Region "Atributos"
    Dim intColumnas As Integer
    Dim intFilas As Integer
    Dim intAnchoBoton As Integer
    Dim intAltoBoton As Integer

    ''' <summary>
    ''' Holds the rows found by SetArticulo; while it is Nothing, MuestraBotones does nothing.
    ''' </summary>
    Dim dttAlternativos As DataTable
    ''' <summary>
    ''' Indexed row-major as intColumnas * fila + columna, and rebuilt by every Reinicializar call.
    ''' </summary>
    Dim aBotones() As BotonArticulo2
    Dim strArticulo As String
    ''' <summary>
    ''' After a page is shown, this points to the row that follows the page, or one row less when
    ''' the page was the last one. The previous-page step relies on this offset.
    ''' </summary>
    Dim intPrimerAlternativoDisplay As Integer

#End Region

    Public Sub New()
        InitializeComponent()
        ' These defaults hold only until CrearBotones or the Resize handler read the configured
        ' values.
        intColumnas = 4
        intFilas = 1
        intAnchoBoton = 70
        intAltoBoton = 70
    End Sub

#Region "Funciones Privadas"
    Private Sub CargarFondo()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: CargarFondo                                                          '
        'Fecha: 06-03-05                                                              '
        'Descripción: Ajusta el color de fondo del formulario/control                 '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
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

        'Especiales
        Case "VALENTIN"
            BackColor = Color.FromArgb(255, 212, 212)
        Case "NAVIDAD"
            BackColor = Color.FromArgb(199, 223, 255)
        Case "VERANO"
            BackColor = Color.FromArgb(248, 229, 191)
        End Select
    End Sub

    ''' <summary>
    ''' The image is detached before it is disposed, so the button never keeps a reference to a
    ''' disposed Image. Every image swap and every slot clear goes through here.
    ''' </summary>
    Private Sub LiberarImagen(ByVal objBoton As BotonArticulo2)
        Dim img As Image = objBoton.ImageButton
        objBoton.ImageButton = Nothing
        If img IsNot Nothing Then img.Dispose()
    End Sub

    Private Sub InicializaBotones()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: InicializaBotones                                                    '
        'Fecha: 02-02-05                                                              '
        'Descripción: Activa los botones en función del fichero de configuración     '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim i, j As Integer
        Dim objBoton As BotonArticulo2

        ' One slot per grid cell. With 4 columns and 1 row the upper bound is 3.
        ReDim aBotones(intColumnas * intFilas - 1)
        Aplicacion.CargandoBarra = "ALTERNATIVOS"

        For j = 0 To intFilas - 1
            For i = 0 To intColumnas - 1
                objBoton = New BotonArticulo2
                If Parametros.PantallaPrincipal.Alternativos.blnBarraUsarColores = True Then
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
                ' Buttons are spaced 2 pixels apart. With a width of 70, column 2 starts at 2*2 +
                ' 2*70 = 144. ActualizaLayout repeats this same formula.
                objBoton.Left = 2 * i + i * intAnchoBoton
                objBoton.Top = 2 * j + j * intAltoBoton
                objBoton.Name = "btnAlternativo" & CStr(j * intColumnas + i)
                objBoton.Text = "btnAlternativo" & CStr(j * intColumnas + i)
                objBoton.Size = New Size(intAnchoBoton, intAltoBoton)
                objBoton.Fuente = Parametros.PantallaPrincipal.Alternativos.fntBarraFuente
                ' The buttons start hidden, and MuestraBotones shows only the slots it fills.
                objBoton.Visible = False
                objBoton.TabStop = False
                objBoton.Dibujar()
                AddHandler objBoton.Click, AddressOf btnAlternativo
                AddHandler objBoton.MouseDown, AddressOf ClickDerechoEnBoton
                Me.Controls.Add(objBoton)
                aBotones(intColumnas * j + i) = objBoton
            Next
        Next
        CargarFondo()
    End Sub

    ''' <summary>
    ''' Direccion only matters when it equals the previous-page sentinel. Any other value continues
    ''' forward from intPrimerAlternativoDisplay.
    ''' </summary>
    Private Sub MuestraBotones(ByVal Direccion As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: MuestraBotones                                                       '
        'Fecha: 02-02-05                                                              '
        'Descripción: Muestra los alternativos en los botones de la barra            '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim Datos As System.IO.MemoryStream
        Dim BytesBlob() As Byte
        Dim i, k, intVarLeft, intNumIni As Integer
        Dim Ok, Siguientes As Boolean
        Dim objBoton As BotonArticulo2

        i = 0
        k = 0
        Ok = True
        Siguientes = True
        intNumIni = 1

        If dttAlternativos Is Nothing Then Exit Sub
        If intFilas * intColumnas = 0 Then Exit Sub
        ' This is the number of article slots when both navigation buttons take the first and last
        ' slots. The later checks add one slot for each navigation button that is not needed.
        intVarLeft = intFilas * intColumnas - 2

        ' Subtracting two page sizes goes back past the current page to the start of the previous
        ' one. The first page holds one extra article, so a result of 1 is also clamped to 0. With
        ' 4 slots and 10 rows, page two starts at 3 and leaves this at 5; 5 - 4 = 1, which becomes
        ' 0.
        If Direccion = strBotonPaginaAnterior Then
            intPrimerAlternativoDisplay -= (intVarLeft * 2)
            If intPrimerAlternativoDisplay <= 1 Then intPrimerAlternativoDisplay = 0
        End If
        ' On the first page there is no previous button, so slot 0 holds an article and the loop
        ' starts at slot 0.
        If intPrimerAlternativoDisplay = 0 Then
            intVarLeft += 1
            Ok = False
            intNumIni = 0
        End If
        ' When the remaining rows fit, the next button is dropped and the last slot holds an
        ' article. With 4 slots on the first page, 4 rows fit (0 + 3 >= 3), but 5 rows need a next
        ' button.
        If intPrimerAlternativoDisplay + intVarLeft >= dttAlternativos.Rows.Count - 1 Then
            Siguientes = False
            intVarLeft += 1

        End If

        Aplicacion.CargandoBarra = "ALTERNATIVOS"
        If dttAlternativos.Rows.Count > 0 Then
            ' Slots past the end of the data are hidden and cleared in the Else branch, so nothing
            ' from a previous page stays on screen.
            For k = intNumIni To intVarLeft + intNumIni - 1
                If i + intPrimerAlternativoDisplay <= dttAlternativos.Rows.Count - 1 Then
                    ' When the buttons are not built yet they are created here. CrearBotones can
                    ' repage through MuestraBotones, so the current offset is saved and restored
                    ' around the call.
                    If aBotones Is Nothing Then
                        Dim intAux As Integer = intPrimerAlternativoDisplay
                        Me.CrearBotones()
                        intPrimerAlternativoDisplay = intAux
                    End If
                    objBoton = aBotones(k)
                    objBoton.Visible = True
                    objBoton.Text = IIf(dttAlternativos.Rows(i + intPrimerAlternativoDisplay).Item("Descripcion") Is DBNull.Value, "", dttAlternativos.Rows(i + intPrimerAlternativoDisplay).Item("Descripcion"))
                    objBoton.PrimaryKey = dttAlternativos.Rows(i + intPrimerAlternativoDisplay).Item("CodigoDeArticulo")
                    objBoton.EnOferta = dttAlternativos.Rows(i + intPrimerAlternativoDisplay)("EnOferta")
                    If Parametros.PantallaPrincipal.Alternativos.arlBarraListaColores.Count > 0 Then
                        ' The color is chosen by the absolute row index, so an article keeps its
                        ' color on every page. With 3 colors, row 7 gets color 7 Mod 3 = 1.
                        objBoton.ColorBoton = Parametros.PantallaPrincipal.Alternativos.arlBarraListaColores.Item((i + intPrimerAlternativoDisplay) Mod Parametros.PantallaPrincipal.Alternativos.arlBarraListaColores.Count)
                    End If
                    objBoton.ColorFuente = ColorTranslator.FromWin32(10)
                    ' Any image from the previous page is released before the new one may be set.
                    LiberarImagen(objBoton)


                    If Parametros.PantallaPrincipal.Alternativos.blnVerPrecio Then : objBoton.Precio = Helpers.DAL.Rutinas.PrecioTarifa(objBoton.PrimaryKey, False).ToString : End If
                    If Parametros.PantallaPrincipal.Alternativos.blnVerStock Then : objBoton.Stock = Helpers.DAL.Rutinas.ObtenerStock(objBoton.PrimaryKey, Aplicacion.intNumeroDeTienda) : End If

                    If Parametros.PantallaPrincipal.Alternativos.blnBarraMostrarImagen Then
                        ' A value below 4 means the image comes from the Imagen column that
                        ' SetArticulo aliased. Any higher value means a file named by the article
                        ' code.
                        If Parametros.PantallaPrincipal.Alternativos.intBarraCampoImagen < 4 Then
                            If Not dttAlternativos.Rows(i + intPrimerAlternativoDisplay).IsNull("Imagen") Then

                                BytesBlob = dttAlternativos.Rows(i + intPrimerAlternativoDisplay)("Imagen")
                                Datos = New System.IO.MemoryStream(BytesBlob)
                                ' If the blob cannot be decoded, the button is left without an
                                ' image and keeps its text.
                                Try
                                    objBoton.ImageButton = New Bitmap(Datos)
                                    If Parametros.PantallaPrincipal.Alternativos.blnVerSoloFoto Then
                                        objBoton.Text = ""
                                    End If
                                Catch ex As Exception
                                End Try

                            End If
                        Else

                            Dim strArchivo As String
                            strArchivo = Parametros.PantallaPrincipal.Alternativos.strBarraDirectorioImagenes & dttAlternativos.Rows(i + intPrimerAlternativoDisplay)("CodigoDeArticulo") & Parametros.PantallaPrincipal.Alternativos.strBarraExtensionFicheroImagen
                            If System.IO.File.Exists(strArchivo) = True Then
                                ' The bitmap is copied and the file-backed bitmap is disposed, so
                                ' GDI+ does not keep the image file locked.
                                Using bmpFichero As New Bitmap(strArchivo)
                                    objBoton.ImageButton = New Bitmap(bmpFichero)
                                End Using
                                objBoton.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                                If Parametros.PantallaPrincipal.Alternativos.blnVerSoloFoto Then
                                    objBoton.Text = ""
                                End If
                            End If
                        End If
                    End If

                    objBoton.Fuente = Parametros.PantallaPrincipal.Alternativos.fntBarraFuente

                    'Coger las propiedades individuales del articulo de su tabla de configuración
                    Dim dttAux2 As DataTable
                    dttAux2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(objBoton.PrimaryKey, "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    If Not dttAux2 Is Nothing AndAlso dttAux2.Rows.Count > 0 Then
                        If dttAux2.Rows(0).Item("Color") IsNot DBNull.Value Then
                            objBoton.ColorBoton = System.Drawing.ColorTranslator.FromWin32(CType(dttAux2.Rows(0).Item("Color"), Integer))
                        End If
                        If dttAux2.Rows(0).Item("Fuente") IsNot DBNull.Value Then
                            objBoton.Fuente = Parametros.[Shared].StrFont2Font(CType(dttAux2.Rows(0).Item("Fuente"), String))
                        End If
                        If dttAux2.Rows(0).Item("ColorFuente") IsNot DBNull.Value Then
                            objBoton.ColorFuente = System.Drawing.ColorTranslator.FromWin32(CType(dttAux2.Rows(0).Item("ColorFuente"), Integer))
                        End If
                    End If

                    ' The counter i only advances for filled slots, so i +
                    ' intPrimerAlternativoDisplay is always the next unread row.
                    objBoton = Nothing
                    i += 1
                Else 'vaciales los sobrantes
                    objBoton = aBotones(k)
                    objBoton.Visible = False
                    objBoton.PrimaryKey = ""
                    LiberarImagen(objBoton)
                    objBoton = Nothing
                End If
                aBotones(k).Refrescar = True
            Next

            ' Moves the offset past the rows just shown, which sets up the next forward page.
            intPrimerAlternativoDisplay += intVarLeft
            ' Slot 0 becomes the previous button only when this is not the first page. That slot
            ' was skipped by the loop, which started at 1 on such pages.
            If Ok Then
                objBoton = aBotones(0)
                objBoton.Visible = True
                ' The label is drawn with the navigation font set below, not with the article
                ' font.
                objBoton.Text = "t"
                objBoton.PrimaryKey = strBotonPaginaAnterior
                If Parametros.PantallaPrincipal.Alternativos.arlBarraListaColores.Count > 0 Then
                    objBoton.ColorBoton = Color.FromKnownColor(KnownColor.Control)
                End If
                objBoton.ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                objBoton.Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                LiberarImagen(objBoton)
                objBoton.Refrescar = True
                objBoton = Nothing
            End If
            If Siguientes Then
                ' The next button always takes the last slot in the grid.
                objBoton = aBotones(intFilas * intColumnas - 1)
                objBoton.Visible = True
                objBoton.Text = "u"
                objBoton.PrimaryKey = strBotonPaginaSiguiente
                If Parametros.PantallaPrincipal.Alternativos.arlBarraListaColores.Count > 0 Then
                    objBoton.ColorBoton = Color.FromKnownColor(KnownColor.Control)
                End If
                objBoton.ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                objBoton.Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                LiberarImagen(objBoton)
                objBoton.Refrescar = True
                objBoton = Nothing
            Else
                ' The last page used one more slot than a middle page, so the offset is pulled
                ' back by one. That way the next previous-page step (minus two page sizes) lands
                ' exactly on the preceding page's start. With 4 slots and 10 rows, the last page
                ' shows rows 7 to 9, this leaves 9, and 9 - 4 = 5.
                intPrimerAlternativoDisplay -= 1
            End If
        Else
            ' An empty result rebuilds the buttons, which all start hidden, so the bar shows
            ' nothing.
            Reinicializar()
        End If
    End Sub

#End Region
#Region "Funciones del control"
    Private Sub btnAlternativo(ByVal sender As Object, ByVal e As System.EventArgs)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: btnAlternativo_Click                                                 '
        'Fecha: 18-05-05                                                              '
        'Descripción: Evento de click sobre alternativos                             '
        'Lanza evento para tratar el click                                           '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim EventArguments As New BarraAlternativosEventArgs(CType(sender, BotonArticulo2).PrimaryKey)
        ' The navigation keys repage here between their paired events. Any other key is treated as
        ' an article code and passed to Click.
        Select Case CType(sender, BotonArticulo2).PrimaryKey
            Case strBotonPaginaSiguiente
                RaiseEvent ClickSiguiente(sender, EventArguments) 'in VB.NET you pass 2 arguments
                MuestraBotones(strBotonPaginaSiguiente)
                RaiseEvent ClickSiguienteTerminado(sender, EventArguments) 'in VB.NET you pass 2 arguments
            Case strBotonPaginaAnterior
                RaiseEvent ClickAnterior(sender, EventArguments) 'in VB.NET you pass 2 arguments
                MuestraBotones(strBotonPaginaAnterior)
                RaiseEvent ClickAnteriorTerminado(sender, EventArguments) 'in VB.NET you pass 2 arguments
            Case Else
                RaiseEvent Click(sender, EventArguments)
        End Select

    End Sub
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' In design mode a right click acts like a left click, so the designer can pick any
        ' button, navigation included.
        If Aplicacion.bEstadoModoDiseño AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            btnAlternativo(sender, Nothing)
        End If
    End Sub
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
    ''' Returns the number of alternatives, not the number of buttons. It needs SetArticulo to have
    ''' loaded a table first.
    ''' </summary>
    Public ReadOnly Property NumeroBotones() As Integer
        Get
            Return dttAlternativos.Rows.Count
        End Get
    End Property

    Public ReadOnly Property MisAlternativos() As DataTable
        Get
            Return dttAlternativos
        End Get
    End Property

    ''' <summary>
    ''' The query depends on two settings: the tallas y colores option chooses the ArticulosModelo
    ''' tables, and the image options decide whether an Imagen column is selected. Rows hidden in
    ''' the TPV or marked obsolete are excluded, and the order follows the link table's Id.
    ''' </summary>
    Public Sub SetArticulo(ByVal Articulo As String)
        Dim strSQL As String = ""

        strArticulo = Articulo

        If Parametros.PantallaPrincipal.Alternativos.blnBarraMostrarImagen Then
            If Parametros.PantallaPrincipal.Alternativos.intBarraCampoImagen < 4 Then
                Dim strCampoImagen As String
                ' Field mapping: a setting of 0 or 1 reads Imagen, 2 reads Imagen1, and 3 reads
                ' Imagen2. The column is always aliased as Imagen for MuestraBotones.
                strCampoImagen = "Imagen" & IIf(Parametros.PantallaPrincipal.Alternativos.intBarraCampoImagen < 2, "", CType(Parametros.PantallaPrincipal.Alternativos.intBarraCampoImagen - 1, String)) 'para que empiece en imagen1,2,3
                If Parametros.General.Configuracion.blnActivarTallasYColores Then
                    strSQL = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion, ArticulosModelo." & strCampoImagen & " AS Imagen,ArticulosModelo.EnOferta "
                    strSQL &= " FROM ArticulosModelo INNER JOIN ArticulosModeloAlternativos ON ArticulosModelo.CodigoDeArticulo=ArticulosModeloAlternativos.Alternativo "
                    strSQL &= " WHERE ArticulosModelo.OcultarEnTpv=0 AND ArticulosModelo.Obsoleto=0 AND ArticulosModeloAlternativos.Codi = '" & Replace(Articulo, "'", "''") & "'"
                    strSQL &= " ORDER BY ArticulosModeloAlternativos.Id "
                Else
                    strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, Articulos." & strCampoImagen & " AS Imagen,Articulos.EnOferta "
                    strSQL &= " FROM Articulos INNER JOIN ArticulosAlternativos ON Articulos.CodigoDeArticulo=ArticulosAlternativos.Alternativo "
                    strSQL &= " WHERE Articulos.OcultarEnTpv=0 AND Articulos.Obsoleto=0 AND ArticulosAlternativos.Codi = '" & Replace(Articulo, "'", "''") & "'"
                    strSQL &= " ORDER BY ArticulosAlternativos.ID "
                End If
            End If
        End If

        ' This is reached when images are off, or when images come from files (setting 4 or more);
        ' neither case needs the Imagen column.
        If strSQL = "" Then
            'tambien ponemos filtro en OcultarEnTpv
            If Parametros.General.Configuracion.blnActivarTallasYColores Then
                strSQL = " SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.EnOferta "
                strSQL &= " FROM ArticulosModelo INNER JOIN ArticulosModeloAlternativos ON ArticulosModelo.CodigoDeArticulo=ArticulosModeloAlternativos.Alternativo "
                strSQL &= " WHERE ArticulosModelo.OcultarEnTpv=0 AND ArticulosModelo.Obsoleto=0 AND ArticulosModeloAlternativos.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY ArticulosModeloAlternativos.Id "
            Else
                strSQL = " SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.EnOferta "
                strSQL &= " FROM Articulos INNER JOIN ArticulosAlternativos ON Articulos.CodigoDeArticulo=ArticulosAlternativos.Alternativo "
                strSQL &= " WHERE Articulos.OcultarEnTpv=0 AND Articulos.Obsoleto=0 AND ArticulosAlternativos.Codi = '" & Replace(Articulo, "'", "''") & "'"
                strSQL &= " ORDER BY ArticulosAlternativos.Id "
            End If
        End If

        dttAlternativos = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        ' The offset is reset so the new article's list starts on its first page.
        intPrimerAlternativoDisplay = 0
        MuestraBotones(strBotonPaginaSiguiente)
    End Sub

    Public Overloads Sub ActualizaLayout()
        Aplicacion.CargandoBarra = "ALTERNATIVOS"
        ' The Resize logic runs first so the button size and the row and column counts are
        ' current. It only repositions the buttons already in aBotones, so the array must match
        ' the current column and row counts.
        BarraAlternativos_Resize(Me, New EventArgs)
        If Not aBotones Is Nothing Then
            Dim i, j As Integer
            Dim objBoton As BotonArticulo2

            For j = 0 To intFilas - 1
                For i = 0 To intColumnas - 1
                    objBoton = aBotones(intColumnas * j + i)
                    objBoton.Location = New Point(2 * i + i * intAnchoBoton, 2 * j + j * intAltoBoton)
                    objBoton.Size = New Size(intAnchoBoton, intAltoBoton)
                Next
            Next
        End If
    End Sub
#End Region
#Region "Funciones del control"
    Private Sub BarraAlternativos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: BarraAlternativos_Load                                               '
        'Fecha: 02-02-05                                                              '
        'Descripción: Carga la barra de Alternativos                                  '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        CrearBotones()
    End Sub

    Private Sub CrearBotones()
        ' Nothing is built at design time, where the configuration objects are not used.
        If Not Me.DesignMode Then
            intColumnas = Parametros.PantallaPrincipal.Alternativos.intBarraColumnas
            intFilas = Parametros.PantallaPrincipal.Alternativos.intBarraFilas
            Reinicializar()
            If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                ' The previous-page direction clamps the offset to 0, so this shows the first page
                ' of the table already loaded; if no table is loaded, it does nothing.
                MuestraBotones(strBotonPaginaAnterior)
            End If
        End If
    End Sub
    Public Sub Reinicializar()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: Reinicializar                                                        '
        'Fecha: 02-02-05                                                              '
        'Descripción: Reinicializar la barra de Alternativos                         '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        intColumnas = Parametros.PantallaPrincipal.Alternativos.intBarraColumnas
        intFilas = Parametros.PantallaPrincipal.Alternativos.intBarraFilas

        Dim salir As Boolean
        Dim objBoton As BotonArticulo2
        ' Handlers and images are released before the buttons are removed, so disposed buttons
        ' keep no link to this control.
        For Each objBoton In Me.Controls
            RemoveHandler objBoton.Click, AddressOf btnAlternativo
            RemoveHandler objBoton.MouseDown, AddressOf ClickDerechoEnBoton
            LiberarImagen(objBoton)
        Next

        salir = True
        Dim i As Integer
        While salir
            salir = False
            ' The loop walks backwards so that RemoveAt does not shift controls not yet visited.
            ' The outer loop repeats until a pass removes nothing.
            For i = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls(i).GetType.ToString.ToUpper = "CYNOREX.TPV.NET.BOTONARTICULO2" Then
                    salir = True
                    Dim ctlQuitado As Control = Me.Controls(i)
                    Me.Controls.RemoveAt(i)
                    ctlQuitado.Dispose()
                End If
            Next
        End While

        ' Builds a fresh set of hidden buttons for the configured grid.
        InicializaBotones()
    End Sub

    Private Sub BarraAlternativos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Método: BarraAlternativos_Resize                                             '
        'Fecha: 02-02-05                                                              '
        'Descripción: Redimensiona la barra de alternativos                          '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Columnas > 0 AndAlso Not Me.DesignMode Then
            intColumnas = Parametros.PantallaPrincipal.Alternativos.intBarraColumnas
            intFilas = Parametros.PantallaPrincipal.Alternativos.intBarraFilas
        End If
        If Columnas > 0 Then
            ' The width is split into equal columns with a 2-pixel gap between them. A width of
            ' 290 with 4 columns gives (290 - 6) \ 4 = 71.
            intAnchoBoton = (Me.Width - 2 * (Columnas - 1)) \ Columnas
            If Not Me.DesignMode Then
                intAltoBoton = intAnchoBoton 'con esto todos son cuadrados!!!
            Else
                intAltoBoton = intAnchoBoton
            End If
            ' At run time the height is capped by the configured maximum. In design mode the cap
            ' is the height itself, which leaves it unchanged.
            intAltoBoton = Math.Min(If(Not Me.DesignMode, Parametros.PantallaPrincipal.Alternativos.intBarraMaxAltoBoton, intAltoBoton), intAltoBoton)
            If Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
                ' With automatic adjustment, the height comes from the control's own height
                ' instead, so the buttons may stop being square.
                intAltoBoton = (Me.Height - 2 * (Filas - 1)) \ Filas
            End If
            ' The control is resized to fit its rows exactly. The next Resize pass computes the
            ' same height, so the change settles.
            Me.Height = intAltoBoton * Filas + 2 * (Filas - 1)
        Else
            ' With no columns configured, the bar collapses to zero height.
            Me.Height = 0
        End If
    End Sub
#End Region

End Class
