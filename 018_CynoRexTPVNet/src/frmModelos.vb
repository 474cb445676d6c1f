' Shows the articles of one model as a grid of buttons, with one row per color and one column per
' size, and reports which article the user picked. The caller sets Modelo and then calls
' CargarDatos. CargarDatos sizes the form, fills the header through InicializaForm and loads the
' model's articles, sizes, colors and prices. It then works out the grid size, creates the buttons
' once in InicializaBotones and fills them for the first page in MuestraBotones. Paging moves
' iFilasMostradas by one page of colors and refills the same buttons. A button click stores
' ArticuloClick, and the key handlers move focus using the page-relative FilaActual/ColumnaActual.
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL

Public Class frmModelos

    ''' <summary>
    ''' Model code that every query in CargarDatos and InicializaForm filters on; it must be set
    ''' through Modelo before CargarDatos runs.
    ''' </summary>
    Private sModelo As String
    ''' <summary>
    ''' Backing field of BotonActual; btnModelo sets it to the article code of the last clicked
    ''' button.
    ''' </summary>
    Private sPrimary As String
    Private iCantidad As Integer
    ''' <summary>
    ''' Current row of the focused cell, relative to the visible page: a color's index minus
    ''' iFilasMostradas.
    ''' </summary>
    Private iFila As Integer
    Private iColumna As Integer
    ''' <summary>
    ''' CodigoDeArticulo, Color and Talla of every article of the model; MuestraBotones filters it
    ''' once per grid cell.
    ''' </summary>
    Private dttArtModelo As DataTable
    ''' <summary>
    ''' Distinct colors of the model in ColoresDesglose order; each row is one grid row.
    ''' </summary>
    Private dttColor As DataTable
    ''' <summary>
    ''' Distinct sizes of the model in TallasDesglose order; each row is one grid column.
    ''' </summary>
    Private dttTalla As DataTable
    Private dttPrecios As DataTable
    ''' <summary>
    ''' intColumnas is the number of sizes; intFilas is the number of colors shown per page, at
    ''' least 1.
    ''' </summary>
    Private intColumnas As Integer
    Private intFilas As Integer
    ''' <summary>
    ''' Button size in pixels, derived in CargarDatos from the form size and the grid dimensions.
    ''' </summary>
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer
    Private sArticuloClick As String
    Private iCantidadClick As Integer
    ''' <summary>
    ''' One page of buttons, intFilas * intColumnas of them, stored row-major (row * intColumnas +
    ''' column); the same buttons are reused for every page.
    ''' </summary>
    Public aBotones() As BotonModelo
    ''' <summary>
    ''' Stays 0 until Load runs; Activated shows the wait cursor only while it is 0.
    ''' </summary>
    Dim bFormularioCargado As Integer = 0
    ''' <summary>
    ''' Set by CargarDatos: True when the model has no tariff rows, or when all its prices match the
    ''' first one and that price is 0.
    ''' </summary>
    Dim bPrecio0 As Boolean
    ''' <summary>
    ''' True only when the configured row count is smaller than the number of colors, so the colors
    ''' span several pages.
    ''' </summary>
    Dim bMostrarBotonesNavegacion As Boolean
    ''' <summary>
    ''' Index in dttColor of the first color on the current page.
    ''' </summary>
    Private iFilasMostradas As Integer
    ''' <summary>
    ''' Size of the screen holding the form; InicializaForm sizes the form to it.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    ''' <summary>
    ''' Read by the caller after CargarDatos to learn whether the model's price is zero or missing.
    ''' </summary>
    Public Property PrecioIgual0() As Boolean
        Get
            Return bPrecio0
        End Get
        Set(ByVal Value As Boolean)
            bPrecio0 = Value
        End Set
    End Property
    ''' <summary>
    ''' Article code of the last clicked button; the caller reads it after the dialog closes.
    ''' </summary>
    Public Property ArticuloClick() As String
        Get
            Return sArticuloClick
        End Get
        Set(ByVal Value As String)
            sArticuloClick = Value
        End Set
    End Property
    ''' <summary>
    ''' Quantity of the last clicked button, taken from the button's text at click time.
    ''' </summary>
    Private Property CantidadClick() As Integer
        Get
            Return iCantidadClick
        End Get
        Set(ByVal Value As Integer)
            iCantidadClick = Value
        End Set
    End Property

    Public Property Modelo() As String
        Get
            Return sModelo
        End Get
        Set(ByVal Value As String)
            sModelo = Value
        End Set
    End Property
    Private Property BotonActual() As String
        Get
            Return sPrimary
        End Get
        Set(ByVal Value As String)
            sPrimary = Value
        End Set
    End Property
    Private Property FilaActual() As Integer
        Get
            Return iFila
        End Get
        Set(ByVal Value As Integer)
            iFila = Value
        End Set
    End Property
    Private Property ColumnaActual() As Integer
        Get
            Return iColumna
        End Get
        Set(ByVal Value As Integer)
            iColumna = Value
        End Set
    End Property
    ''' <summary>
    ''' Clears every button before advancing so that cells with no article on the new page stay
    ''' hidden. Example with 10 colors and 4 rows per page: the first move sets the offset to 4, and
    ''' 8 &lt; 10 keeps Siguiente enabled; the next move sets it to 8, and 12 &lt; 10 is false, so
    ''' Siguiente is disabled.
    ''' </summary>
    Private Sub MoverPaginaSiguiente()
        For i As Integer = 0 To UBound(aBotones)
            aBotones(i).PrimaryKey = Nothing
            aBotones(i).Visible = False
        Next
        iFilasMostradas += intFilas
        MuestraBotones()
        BtSiguiente.Enabled = iFilasMostradas + intFilas < dttColor.Rows.Count
        BtAnterior.Enabled = True
    End Sub
    ''' <summary>
    ''' Mirror of MoverPaginaSiguiente. Example with 4 rows per page: moving back from offset 4
    ''' gives 0, and 0 - 4 &lt; 0 disables Anterior. Siguiente is always re-enabled because a later
    ''' page now exists.
    ''' </summary>
    Private Sub MoverPaginaAnterior()
        For i As Integer = 0 To UBound(aBotones)
            aBotones(i).PrimaryKey = Nothing
            aBotones(i).Visible = False
        Next
        iFilasMostradas -= intFilas
        MuestraBotones()
        BtAnterior.Enabled = iFilasMostradas - intFilas >= 0
        BtSiguiente.Enabled = True
    End Sub
    ''' <summary>
    ''' Maps the configured accept key to DialogResult OK and the cancel or exit keys to Cancel. It
    ''' returns True only for those keys, so KeyDown can mark the event as handled.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keyAceptar
                Me.DialogResult = DialogResult.OK
            Case Parametros.Navegacion.keyCancelar, Parametros.Navegacion.keySalir
                Me.DialogResult = DialogResult.Cancel
            Case Else
                ProcesaTecla = False
        End Select
    End Function

    ''' <summary>
    ''' Builds the button grid for one page. Each cell sits at x = i * (width + 2) and y = j *
    ''' (height + 2) + frPanel.Height + 5, below the header panel. For example, with a width of 100
    ''' the third column starts at x = 204.
    ''' </summary>
    Private Sub InicializaBotones()
        Dim i As Integer
        Dim j As Integer
        Dim oBoton As BotonModelo
        ' Sized for one page only; paging reuses these buttons rather than creating new ones.
        ReDim aBotones(intColumnas * intFilas - 1)
        For j = 0 To intFilas - 1
            For i = 0 To intColumnas - 1
                oBoton = New BotonModelo
                With oBoton.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With
                oBoton.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                With oBoton.Appearance.TextOptions
                    .Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                    .WordWrap = DevExpress.Utils.WordWrap.NoWrap
                End With

                oBoton.Location = New Point(2 * i + i * intAnchoBoton, 2 * j + j * intAltoBoton + frPanel.Height + 5)
                oBoton.Name = "btnArticulo" & CStr(j * intColumnas + i)
                oBoton.Texto = "btnArticulo" & CStr(j * intColumnas + i)
                oBoton.HeightBoton = intAltoBoton
                oBoton.WeightBoton = intAnchoBoton

                ' Buttons start hidden; MuestraBotones shows only the cells that have a matching
                ' article.
                oBoton.Visible = False
                oBoton.TabStop = False

                ' Every button's click is routed to btnModelo, which receives the button's
                ' PrimaryKey.
                AddHandler oBoton.ClickBoton, AddressOf btnModelo
                Me.Controls.Add(oBoton)
                aBotones(intColumnas * j + i) = oBoton
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills the buttons for the colors from iFilasMostradas up to one page later. j2 walks
    ''' aBotones in the same row-major order as InicializaBotones and advances for every cell, even
    ''' when the cell has no article. The first cell that has an article sets
    ''' FilaActual/ColumnaActual, which CargarDatos uses for the initial focus. Any exception is
    ''' shown in a message box.
    ''' </summary>
    Private Sub MuestraBotones()
        Dim drLinea() As DataRow
        Dim j As Integer
        Dim Primero As Boolean
        Dim i As Integer
        Dim j2 As Integer
        Dim Botones As Integer
        Dim sPrecioMoneda As String
        Primero = True
        Try
            FilaActual = 0
            ColumnaActual = 0
            Botones = intFilas * intColumnas
            Dim InicioColor As Integer = iFilasMostradas
            Dim FinalColor As Integer = intFilas + iFilasMostradas
            ' Caps the page at the last color, so the last page can have fewer rows. With no
            ' colors at all, FinalColor stays intFilas, which CargarDatos forced to 1, so the loop
            ' runs once with j = 0.
            If FinalColor > dttColor.Rows.Count AndAlso dttColor.Rows.Count > 0 Then FinalColor = dttColor.Rows.Count
            If Parametros.Articulos.Desglose.blnVerModeloPrecio Then
                sPrecioMoneda = "" & Rutinas.ObtenerMonedaSegunDivisa("")
            End If
            For j = InicioColor To FinalColor - 1
                For i = 0 To intColumnas - 1
                    ' Picks the filter for each cell. Color and size are both used when both are
                    ' present, color alone when the size is null, and size alone when the model
                    ' has no colors. Quotes are doubled to keep the DataTable.Select expression
                    ' valid.
                    If dttColor.Rows.Count > 0 AndAlso dttColor.Rows(j)("Color") IsNot DBNull.Value AndAlso dttTalla.Rows(i)("Talla") IsNot DBNull.Value Then
                        drLinea = dttArtModelo.Select("Color='" & Replace(dttColor.Rows(j)("Color"), "'", "''") & "' AND " & "Talla='" & Replace(dttTalla.Rows(i)("Talla"), "'", "''") & "'")
                    ElseIf dttColor.Rows.Count > 0 AndAlso dttColor.Rows(j)("Color") IsNot DBNull.Value Then
                        drLinea = dttArtModelo.Select("Color='" & Replace(dttColor.Rows(j)("Color"), "'", "''") & "'")
                    Else
                        drLinea = dttArtModelo.Select("Talla='" & Replace(dttTalla.Rows(i)("Talla"), "'", "''") & "'")
                    End If
                    If drLinea.Length > 0 Then
                        If Primero Then
                            ' Stored relative to the page, matching the Fila value given to the
                            ' buttons.
                            FilaActual = j - iFilasMostradas
                            ColumnaActual = i
                            Primero = False
                        End If
                        aBotones(j2).Talla = IIf(drLinea(0)("Talla") Is DBNull.Value, "", drLinea(0)("Talla"))
                        aBotones(j2).Color = IIf(drLinea(0)("Color") Is DBNull.Value, "", drLinea(0)("Color"))
                        aBotones(j2).Fila = j - iFilasMostradas
                        aBotones(j2).Columna = i
                        aBotones(j2).Visible = True
                        aBotones(j2).Texto = ""
                        ' The article code becomes the button's key; btnModelo and the arrow-key
                        ' search match on it, and Nothing marks an empty cell.
                        aBotones(j2).PrimaryKey = drLinea(0)("CodigoDeArticulo")
                        aBotones(j2).ToolTip = drLinea(0)("CodigoDeArticulo")
                        aBotones(j2).Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                        ' Stock and price are fetched per article, and only when the breakdown
                        ' options ask for them.
                        If Parametros.Articulos.Desglose.blnVerModeloStock Then
                            aBotones(j2).Stock = Aplicacion.Venta.ObtenerStock(drLinea(0)("CodigoDeArticulo"), Aplicacion.intNumeroDeTienda)
                        End If
                        If Parametros.Articulos.Desglose.blnVerModeloPrecio Then
                            aBotones(j2).Precio = Aplicacion.Venta.PrecioVenta(drLinea(0)("CodigoDeArticulo")) & sPrecioMoneda
                        End If
                    End If
                    ' Advances even for empty cells so that the button index stays aligned with
                    ' its row and column.
                    j2 += 1
                Next i
            Next j
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles a button click. It finds the button whose PrimaryKey matches and records its
    ''' position, quantity, sale price and discount as the current selection. The discount is
    ''' Venta.PorDescuento; when that is 0 the customer's Descuento1 is used instead. For example,
    ''' PorDescuento 0 and Descuento1 5 give Dto 5. A null Descuento1 counts as 0.
    ''' </summary>
    Private Sub btnModelo(ByVal sPrimary As String)
        Dim oBoton As BotonModelo
        Dim Dto1 As Double
        If Venta.Cliente.Rows(0)("Descuento1") IsNot DBNull.Value Then
            Dto1 = Venta.Cliente.Rows(0)("Descuento1")
        Else
            Dto1 = 0
        End If
        For Each oBoton In aBotones
            If oBoton.PrimaryKey = sPrimary Then
                Me.BotonActual = sPrimary
                Me.FilaActual = oBoton.Fila
                Me.ColumnaActual = oBoton.Columna
                oBoton.Cantidad = CInt(oBoton.Texto)
                oBoton.Precio = Aplicacion.Venta.PrecioVenta(sPrimary)
                oBoton.Dto = Venta.PorDescuento
                If Venta.PorDescuento = 0 Then
                    If Dto1 <> Venta.PorDescuento Then
                        oBoton.Dto = Dto1
                    End If
                End If
                ArticuloClick = sPrimary
                CantidadClick = oBoton.Cantidad
                Exit For
            End If
        Next
        ' When multiple selection is checked the form stays open so that more articles can be
        ' clicked, and the Aceptar button closes it.
        If Not ckMultiple.Checked Then
            ProcesaTecla(Nothing, Parametros.Navegacion.keyAceptar)
        End If
    End Sub

    ''' <summary>
    ''' Places the form at the screen origin with the size stored by CargarDatos, so those fields
    ''' must be set first. It builds the title from the company's size and color labels, falling
    ''' back to the generic translations when they are null. It then fills the model labels and the
    ''' image.
    ''' </summary>
    Private Sub InicializaForm()
        Me.Top = 0
        Me.Left = 0
        Width = CInt(lAnchoMaximizado)
        Height = CInt(lAltoMaximizado)
        BtCancelar.Text = Parametros.Navegacion.strCancelar
        BtAceptar.Text = Parametros.Navegacion.strAceptar
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen = True Then
            BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        End If
        BtAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior.png")
        BtSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente.png")
        Me.Text = Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblBuscar", False) & " " & IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTalla") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Talla", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTalla")) & " / " & IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralColor") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Color", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralColor"))
        ' The model must have a row in ArticulosModelo. Rows(0) is read directly, so an empty
        ' result raises an exception, and CargarDatos catches it, shows a message and returns
        ' False.
        Dim dttArticulosModelo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(Modelo, "'", "''") & "'", False, True)
        lbModelo.Text = Modelo
        lbDescripcion.Text = ""
        lbAdicional.Text = ""
        If dttArticulosModelo.Rows(0)("Descripcion") IsNot DBNull.Value Then
            lbDescripcion.Text = dttArticulosModelo.Rows(0)("Descripcion")
        End If
        If dttArticulosModelo.Rows(0)("DescripcionTecnica") IsNot DBNull.Value Then
            lbAdicional.Text = dttArticulosModelo.Rows(0)("DescripcionTecnica")
        End If
        PiModelo.EditValue = Nothing
        ' intCampoImagen chooses the image source: 0 or 1 reads Imagen, 2 reads Imagen1, 3 reads
        ' Imagen2, and 4 or more loads the file strDirectorioImagenes + article code + extension.
        ' A null or unreadable image falls back to the default article icon.
        If Parametros.Articulos.Formulario.intCampoImagen < 4 Then
            If dttArticulosModelo IsNot Nothing AndAlso dttArticulosModelo.Rows.Count > 0 Then
                Select Case Parametros.Articulos.Formulario.intCampoImagen
                    Case 0, 1
                        If dttArticulosModelo.Rows(0)("Imagen") IsNot DBNull.Value Then
                            Try
                                PiModelo.EditValue = dttArticulosModelo.Rows(0)("Imagen")
                            Catch ex As Exception
                                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                            End Try
                        Else
                            PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                        End If
                    Case 2
                        If dttArticulosModelo.Rows(0)("Imagen1") IsNot DBNull.Value Then
                            Try
                                PiModelo.EditValue = dttArticulosModelo.Rows(0)("Imagen1")
                            Catch ex As Exception
                                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                            End Try
                        Else
                            PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                        End If
                    Case 3
                        If dttArticulosModelo.Rows(0)("Imagen2") IsNot DBNull.Value Then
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
        Else
            Dim sMyPicture As String = Parametros.Articulos.Formulario.strDirectorioImagenes & dttArticulosModelo.Rows(0)("CodigoDeArticulo") & Parametros.Articulos.Formulario.strExtensionFicheroImagen
            If System.IO.File.Exists(sMyPicture) Then
                ' The file bitmap is copied into a new Bitmap and the original is disposed, so
                ' GDI+ does not keep the image file locked.
                Using bmpFichero As New Bitmap(sMyPicture)
                    PiModelo.Image = New Bitmap(bmpFichero)
                End Using
            Else
                PiModelo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Entry point the caller runs after setting Modelo and before showing the form. Besides
    ''' loading data, it sets the form size, the layout, the number of rows per page and the button
    ''' size. It returns False after showing a message if any step fails.
    ''' </summary>
    Public Function CargarDatos() As Boolean
        Dim oBoton As BotonModelo
        Try
            ' Bounds of the screen that contains the form, later used as the form's size.
            lAnchoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Width
            lAltoMaximizado = System.Windows.Forms.Screen.GetBounds(Me).Height
            InicializaForm()
            Dim sSql As String
            ' Carga todos los artículos del modelo para posicionar
            sSql = "SELECT CodigoDeArticulo,Color,Talla FROM Articulos WHERE Modelo=N'" & Replace(Modelo, "'", "''") & "' ORDER BY Color,Talla"
            dttArtModelo = VGSQL.ExecuteSQL2DT(sSql, False, True)

            ' Carga los posibles valores de Talla del Modelo
            sSql = "SELECT Articulos.Talla as Talla FROM  Articulos INNER JOIN TallasDesglose ON Articulos.Talla = TallasDesglose.Talla AND "
            sSql += "Articulos.IdMatriz = TallasDesglose.IdMatriz WHERE Articulos.Modelo = N'" & Replace(Modelo, "'", "''") & "' GROUP BY Articulos.Talla, TallasDesglose.Orden "
            sSql += "ORDER BY TallasDesglose.Orden"
            ' GROUP BY gives one row per size, and TallasDesglose.Orden sets the column order.
            dttTalla = VGSQL.ExecuteSQL2DT(sSql, False, True)
            ' Carga los posibles valores de Color del Modelo
            sSql = "SELECT Articulos.Color as Color FROM  Articulos INNER JOIN ColoresDesglose ON Articulos.Color = ColoresDesglose.IdColor AND "
            sSql += "Articulos.IdMatriz = ColoresDesglose.IdMatriz WHERE Articulos.Modelo = N'" & Replace(Modelo, "'", "''") & "' GROUP BY Articulos.Color, ColoresDesglose.Orden "
            sSql += "ORDER BY ColoresDesglose.Orden"
            ' One row per color in ColoresDesglose.Orden; this order sets the grid rows and the
            ' paging.
            dttColor = VGSQL.ExecuteSQL2DT(sSql, False, True)

            intColumnas = dttTalla.Rows.Count
            bMostrarBotonesNavegacion = False
            ' A configured row count of 0, or one that covers all colors, shows every color on one
            ' page. Otherwise the colors are paged. For example, a setting of 5 with 12 colors
            ' gives 5 rows per page and shows the navigation buttons, while a setting of 0 or 20
            ' shows all 12 rows.
            If Parametros.Articulos.Desglose.intFilas = 0 OrElse Parametros.Articulos.Desglose.intFilas >= dttColor.Rows.Count Then
                intFilas = dttColor.Rows.Count
            Else
                intFilas = Parametros.Articulos.Desglose.intFilas
                bMostrarBotonesNavegacion = True
            End If
            BtAnterior.Visible = bMostrarBotonesNavegacion
            BtSiguiente.Visible = bMostrarBotonesNavegacion
            ' Keeps the grid at one row for models without colors, so the button-height division
            ' in CargarDatos has a non-zero divisor.
            If intFilas = 0 Then
                intFilas = 1
            End If
            frPanel.Width = Me.Width - 30
            BtAceptar.Left = frPanel.Width - BtAceptar.Width - 10
            BtCancelar.Left = BtAceptar.Left
            lbDescripcion.Width = frPanel.Width - PiModelo.Width - BtAceptar.Width - 100
            lbAdicional.Width = lbDescripcion.Width
            ckMultiple.Text = Aplicacion.CadenaTraducida("Generico", "SeleccionMultiple", False)
            ckMultiple.Visible = Parametros.Articulos.Formulario.blnTallasYColoresMultipleSeleccion
            ckMultiple.Checked = False
            ckMultiple.Left = BtAceptar.Left - ckMultiple.Width - 30
            lbPrecios.Left = ckMultiple.Left
            ' Anterior sits just below the header panel and Siguiente near the bottom, both in the
            ' right margin that the button width leaves free.
            BtAnterior.Top = frPanel.Height + 5
            BtSiguiente.Top = Me.Height - BtSiguiente.Width - 48
            BtSiguiente.Left = frPanel.Width - BtSiguiente.Width - 10
            BtAnterior.Left = BtSiguiente.Left
            ' Prices of every article of the model in the usual tariff type.
            Dim sSqlPrecios As String = "SELECT CodigoDeArticulo,Precio FROM Tarifas WHERE Modelo='" & Replace(Modelo, "'", "''") & "' AND Tarifa='" & Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa") & "'"
            dttPrecios = VGSQL.ExecuteSQL2DT(sSqlPrecios, False, True)
            If dttPrecios.Rows.Count > 0 Then
                ' The label shows the lowest price, rounded to the company's price decimals and
                ' followed by the currency.
                lbPrecios.Text = Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_Precio", False) & ": " & Math.Round(dttPrecios.Compute("MIN(Precio)", ""), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                lbPrecios.Text &= " " & Rutinas.ObtenerMonedaSegunDivisa("")
                PrecioIgual0 = False
                ' Compares the first price with the average to detect differing prices. For
                ' example, prices 10, 10 and 12 average 10.67, which is not 10, so the label turns
                ' red. When all prices are equal and the first is 0, PrecioIgual0 becomes True.
                If dttPrecios.Rows(0)("Precio") <> dttPrecios.Compute("SUM(Precio)", "") / dttPrecios.Rows.Count Then
                    lbPrecios.ForeColor = Color.Red
                ElseIf dttPrecios.Rows(0)("Precio") = 0 Then
                    PrecioIgual0 = True
                End If
            Else
                PrecioIgual0 = True
            End If
            If bMostrarBotonesNavegacion Then
                ' Splits the form width across the sizes after a 2-pixel gap per column and a
                ' margin, plus the Siguiente width when paging. Example without paging: a width of
                ' 1024 and 8 sizes give (1024 - 16 - 30) / 8 = 122.25, which CInt rounds to 122.
                intAnchoBoton = CInt((Me.Width - (2 * intColumnas) - 40 - BtSiguiente.Width) / intColumnas)
            Else
                intAnchoBoton = CInt((Me.Width - (2 * intColumnas) - 30) / intColumnas)
            End If
            ' Same split vertically: the height below the header panel, less margins and 2 pixels
            ' per row, divided by the rows per page.
            intAltoBoton = CInt((Me.Height - frPanel.Height - 50 - (2 * intFilas)) / intFilas)
            iFilasMostradas = 0
            BtAnterior.Enabled = False
            InicializaBotones()
            MuestraBotones()
            ' Focuses the first cell that has an article, as recorded by MuestraBotones.
            For Each oBoton In aBotones
                If oBoton.Fila = FilaActual AndAlso oBoton.Columna = ColumnaActual AndAlso oBoton.PrimaryKey IsNot Nothing Then
                    oBoton.Focus()
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            MsgBox("Desglose incorrecto: " & ex.Message)
            Return False
        End Try
    End Function

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub

    Private Sub BtSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSiguiente.Click
        MoverPaginaSiguiente()
    End Sub

    Private Sub BtAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnterior.Click
        MoverPaginaAnterior()
    End Sub

    ''' <summary>
    ''' The plus keys send Enter to the focused control. Minus lowers the focused cell's quantity
    ''' and clears its text at zero. PageUp and PageDown page only while the matching button is
    ''' enabled and paging is active. Any other key goes to ProcesaTecla.
    ''' </summary>
    Private Sub frmModelos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.Add, Keys.Oemplus
                SendKeys.Send("{ENTER}")
            Case Keys.Subtract, Keys.OemMinus
                For Each oBoton As BotonModelo In aBotones
                    If oBoton.Fila = FilaActual AndAlso oBoton.Columna = ColumnaActual AndAlso oBoton.PrimaryKey IsNot Nothing Then
                        ' An empty text means the cell has no quantity yet, so there is nothing to
                        ' subtract.
                        If oBoton.Texto = "" Then Exit For
                        oBoton.Cantidad -= 1
                        If oBoton.Cantidad <= 0 Then
                            oBoton.Cantidad = 0
                            oBoton.Texto = ""
                        Else
                            oBoton.Texto = oBoton.Cantidad
                        End If
                        Exit For
                    End If
                Next
            Case Keys.Prior
                If BtAnterior.Enabled AndAlso bMostrarBotonesNavegacion Then MoverPaginaAnterior()
            Case Keys.Next
                If BtSiguiente.Enabled AndAlso bMostrarBotonesNavegacion Then MoverPaginaSiguiente()
            Case Else
                e.Handled = ProcesaTecla(sender, e.KeyData)
        End Select
    End Sub

    Private Sub frmModelos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.Default
        bFormularioCargado = 1
    End Sub

    Private Sub frmModelos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Before Load has run the form shows the wait cursor; Load then resets the cursor.
        If bFormularioCargado = 0 Then
            Me.Cursor = Cursors.WaitCursor
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move focus to the nearest cell in the pressed direction that has an article,
    ''' skipping empty cells. Rows are page-relative, so focus never leaves the current page.
    ''' Example: from row 2 with row 1 empty, Up checks row 1, then finds row 0. If no cell is
    ''' found, the position and focus stay the same.
    ''' </summary>
    Private Sub frmModelos_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim bPosicionado As Boolean = False
        Dim oBoton As BotonModelo
        Dim i As Integer
        Dim j As Integer

        i = Me.FilaActual
        j = Me.ColumnaActual

        Select Case e.KeyCode
            Case Keys.Up
                If Me.FilaActual > 0 Then
                    Do While Not bPosicionado AndAlso i > 0
                        i -= 1
                        For Each oBoton In aBotones
                            If oBoton.Fila = i AndAlso oBoton.Columna = Me.ColumnaActual AndAlso oBoton.PrimaryKey IsNot Nothing Then
                                bPosicionado = True
                                FilaActual = i
                                oBoton.Focus()
                                Exit For
                            End If
                        Next
                    Loop
                End If

            Case Keys.Down
                If Me.FilaActual < intFilas Then
                    Do While Not bPosicionado AndAlso i < intFilas
                        i += 1
                        For Each oBoton In aBotones
                            If oBoton.Fila = i AndAlso oBoton.Columna = Me.ColumnaActual AndAlso oBoton.PrimaryKey IsNot Nothing Then
                                bPosicionado = True
                                FilaActual = i
                                oBoton.Focus()
                                Exit For
                            End If
                        Next
                    Loop
                End If

            Case Keys.Left
                If Me.ColumnaActual > 0 Then
                    Do While Not bPosicionado AndAlso j > 0
                        j -= 1
                        For Each oBoton In aBotones
                            If oBoton.Fila = Me.FilaActual AndAlso oBoton.Columna = j AndAlso oBoton.PrimaryKey IsNot Nothing Then
                                bPosicionado = True
                                ColumnaActual = j
                                oBoton.Focus()
                                Exit For
                            End If
                        Next
                    Loop
                End If

            Case Keys.Right
                If Me.ColumnaActual < intColumnas Then
                    Do While Not bPosicionado AndAlso j < intColumnas
                        j += 1
                        For Each oBoton In aBotones
                            If oBoton.Fila = Me.FilaActual AndAlso oBoton.Columna = j AndAlso oBoton.PrimaryKey IsNot Nothing Then
                                bPosicionado = True
                                ColumnaActual = j
                                oBoton.Focus()
                                Exit For
                            End If
                        Next
                    Loop
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the photo dialog with the model's stored image, titled with the model code and
    ''' description. It beeps instead when the picture has no EditValue.
    ''' </summary>
    Private Sub PiModelo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiModelo.Click
        Dim oForm As frmArticulosFoto = New CynoRex.TPV.Net.frmArticulosFoto

        If PiModelo.EditValue Is Nothing Then
            Beep()
        Else
            oForm.Text = lbModelo.Text & " - " & lbDescripcion.Text
            oForm.pctArticulo.EditValue = PiModelo.EditValue
            oForm.ShowDialog()
            oForm.Dispose()
        End If
    End Sub
End Class
