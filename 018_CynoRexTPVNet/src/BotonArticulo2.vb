' Shows one article button for a point-of-sale bar: a DevExpress user control whose inner button
' holds a name label, price, currency and stock labels and a picture. Property setters fill those
' labels and the picture. Assigning Refrescar then sets which parts are visible, may call Dibujar
' to place the picture and labels from the display settings of the bar named by CargandoBarra, and
' adjusts widths for the image alignment. Dibujar stores those settings in private flags that
' Refrescar reads on its next run. Clicks and double-clicks on any inner part are raised as this
' control's Click event, with the control as sender.
Imports System.Windows.Forms
Imports System.Drawing
Imports CynoRex.TPV.Net.Parametros


Public Class BotonArticulo2
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Sub New()

        ' El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.UserMouse, False)

        ' Keeps the article button out of the keyboard tab order, so focus does not move onto it.
        TabStop = False

    End Sub

    ''' <summary>
    ''' Has the same signature as EventHandler, so the Click event below can be handled by ordinary
    ''' EventHandler-shaped methods.
    ''' </summary>
    Public Delegate Sub BarraBotonEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Dim strPrimaryKey As String
    ''' <summary>
    ''' Raised by both handlers at the end of the class. It replaces the inherited Click for
    ''' subscribers of this type, so clicks on the inner labels and picture reach them too.
    ''' </summary>
    Public Event Click As BarraBotonEventHandler
    'Contenedor, propiedad oculta de los usercontrol
    Overloads Property ColorFuente() As Color
        Get
            Return lbArticulo.Appearance.ForeColor

        End Get
        Set(ByVal Value As Color)
            ' One color is applied to the name, price, currency and stock text. The getter reads
            ' back only the name label's color.
            lbArticulo.Appearance.ForeColor = Value
            lbPrecio.Appearance.ForeColor = Value
            lbMoneda.Appearance.ForeColor = Value
            lbStock.Appearance.ForeColor = Value

        End Set
    End Property
    Overloads Property ColorBoton() As Color
        Get
            Return BtArticulo2.Appearance.BackColor

        End Get
        Set(ByVal Value As Color)
            ' The 3D style is turned on even when the color is skipped. Setting PrimaryKey
            ' afterwards switches back to the default skin, so ColorBoton has to be set after
            ' PrimaryKey for this style to stay.
            BtArticulo2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
            BtArticulo2.LookAndFeel.UseDefaultLookAndFeel = False
            BtArticulo2.LookAndFeel.UseWindowsXPTheme = False
            ' An unnamed color built from ARGB 0 reports the Name "0", and such a value leaves the
            ' current back color unchanged.
            If Not Value.Name = "0" Then
                BtArticulo2.Appearance.BackColor = Value
            End If

        End Set
    End Property
    Overloads Property Fuente() As Font
        Get
            Return lbArticulo.Appearance.Font

        End Get
        Set(ByVal Value As Font)
            lbArticulo.Appearance.Font = Value


            Dim fntLbArticulo As Font
            Dim strCadena As String

            ' Price and stock use the same family 2 points smaller, keeping only bold. For
            ' example, a 12-point bold font gives the string "<family>;10;Bold". Italic and
            ' underline are not carried over.
            strCadena = Value.Name.ToString & ";" & (Value.Size - 2).ToString & ";" & CType(IIf((Value.Bold), "Bold", "Regular"), String)
            fntLbArticulo = StrFont2Font(strCadena)

            Dim strCadena2 As String
            ' The currency label always uses Arial at the same reduced size and weight.
            strCadena2 = "Arial" & ";" & (Value.Size - 2).ToString & ";" & CType(IIf((Value.Bold), "Bold", "Regular"), String)

            lbMoneda.Appearance.Font = StrFont2Font(strCadena2)
            lbPrecio.Appearance.Font = fntLbArticulo
            lbStock.Appearance.Font = fntLbArticulo


        End Set
    End Property
    Overloads Property ImageButton() As Image
        Get
            ' The picture shown, so the bars can dispose it when they replace it.
            Return Foto.Image

        End Get
        Set(ByVal Value As Image)
            ' Only the picture is replaced here. Its size and position change only when Refrescar
            ' or Dibujar runs.
            Foto.Image = Value

        End Set
    End Property
    'Contenedor, nuevas propiedades
    Dim blnEnOferta As Boolean
    ''' <summary>
    ''' Read by Refrescar, which paints the price and currency backgrounds yellow when this is True.
    ''' </summary>
    Property EnOferta() As Boolean
        Get
            Return blnEnOferta
        End Get
        Set(ByVal Value As Boolean)
            blnEnOferta = Value
        End Set
    End Property

    ''' <summary>
    ''' The name label's text stands in for the control's own text.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return lbArticulo.Text

        End Get
        Set(ByVal Value As String)
            lbArticulo.Text = Value

        End Set
    End Property
    Property Precio() As Double
        Get
            ' The value is read back by converting the formatted label text, so it depends on the
            ' format the setter wrote.
            Return lbPrecio.Text
        End Get
        Set(ByVal Value As Double)
            ' The number of decimals comes from the DecimalesPrecio column in the first row of the
            ' company table, which must have at least one row.
            lbPrecio.Text = Format(Value, TelviZa.Helpers.String.FormatStringNumeric(CInt(Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))))
            lbPrecio.Left = 5
        End Set
    End Property
    Property Stock() As Double
        Get
            Return (lbStock.Text)
        End Get
        Set(ByVal Value As Double)
            lbStock.Text = Format(Value, TelviZa.Helpers.String.FormatStringNumeric(CInt(Empresa.dttEmpresa.Rows(0).Item("DecimalesCantidad"))))
            ' Right-aligns the stock label 5 pixels from the button's right edge. With a 120-pixel
            ' button and a 30-pixel label, Left becomes 85.
            lbStock.Left = BtArticulo2.Width - lbStock.Width - 5
        End Set
    End Property


    Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            ' Setting the key also resets the button to the default skinned look and feel, which
            ' undoes the Style3D set by ColorBoton.
            strPrimaryKey = Value
            BtArticulo2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            BtArticulo2.LookAndFeel.UseDefaultLookAndFeel = True
            BtArticulo2.LookAndFeel.UseWindowsXPTheme = True
        End Set
    End Property
    Private blnVerPrecio As Boolean
    ''' <summary>
    ''' This flag and the three private properties below it are written only by Dibujar, from the
    ''' settings of the current bar.
    ''' </summary>
    Private Property VerPrecio() As Boolean
        Get
            Return blnVerPrecio
        End Get
        Set(ByVal Value As Boolean)
            blnVerPrecio = Value
        End Set
    End Property
    Private blnVerStock As Boolean
    Private Property VerStock() As Boolean
        Get
            Return blnVerStock
        End Get
        Set(ByVal Value As Boolean)
            blnVerStock = Value
        End Set
    End Property
    Private strAlineacionImagen As String
    Private Property AlineacionImagen() As String
        Get
            Return strAlineacionImagen
        End Get
        Set(ByVal Value As String)
            strAlineacionImagen = Value
        End Set
    End Property

    Private blnVerSoloImagen As Boolean
    Private Property VerSoloImagen() As Boolean
        Get
            Return blnVerSoloImagen
        End Get
        Set(ByVal Value As Boolean)
            blnVerSoloImagen = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns False. Assigning any value runs the refresh, and the value itself
    ''' is ignored.
    ''' </summary>
    Property Refrescar() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
            Dim blnPorClick As Boolean = False
            ' A hidden button is not refreshed at all.
            If Not Visible Then Exit Property
            ' These two keys mark navigation buttons: their text labels are hidden, and they show
            ' the FlechaSiguiente or FlechaAnterior image from resImagenes instead.
            If Me.PrimaryKey = "~<<~" OrElse Me.PrimaryKey = "~>>~" Then
                lbArticulo.Visible = False
                lbPrecio.Visible = False
                lbStock.Visible = False
                blnPorClick = True
                If PrimaryKey = "~>>~" Then
                    Foto.Image = CType(resImagenes.GetResource("FlechaSiguiente"), Image)
                Else
                    Foto.Image = CType(resImagenes.GetResource("FlechaAnterior"), Image)

                End If

            Else
                lbArticulo.Visible = True
                ' Uses the flags from the last Dibujar call, which may happen further down in this
                ' same refresh. So a change in a bar's settings shows in the labels' visibility
                ' one refresh later.
                lbPrecio.Visible = blnVerPrecio
                ' The stock label appears only when stock display is on and the stock read back
                ' from its label text is not zero.
                lbStock.Visible = IIf(blnVerStock = True AndAlso Stock <> 0, True, False)
                If lbStock.Visible Then
                    lbStock.Left = BtArticulo2.Width - lbStock.Width - 5
                End If

                If EnOferta Then
                    lbPrecio.BackColor = Drawing.Color.Yellow
                    lbMoneda.BackColor = Drawing.Color.Yellow
                Else
                    lbPrecio.BackColor = Drawing.Color.Transparent
                    lbMoneda.BackColor = Drawing.Color.Transparent
                End If

            End If

            ' The picture box is shown only when an image is assigned, including the arrow images
            ' set just above.
            Foto.Visible = Not (Foto.Image Is Nothing)

            'Si la foto ya esta guardada en la propiedad y el tamaño es correcto no hay q volver a dibujar
            If Foto.Width = BtArticulo2.Width - 6 AndAlso Foto.Height = Int(BtArticulo2.Height / 2) AndAlso lbArticulo.Visible AndAlso lbArticulo.Text <> "" Then
                Dibujar()
            End If


            ' Width adjustments are made only when the global show-image option is on, or for a
            ' navigation button.
            If Parametros.PantallaPrincipal.Articulos.blnBarraMostrarImagen OrElse blnPorClick Then
                If VerSoloImagen Then
                    AlineacionImagen = "C"
                End If
                Select Case AlineacionImagen
                    Case "I"

                        ' Label width equal to picture width marks the full-width layout.
                        ' Comparing the two lets each branch switch layouts only once, instead of
                        ' recomputing on every refresh.
                        If Not Foto.Visible AndAlso lbArticulo.Width <> Foto.Width Then
                            Foto.Width = BtArticulo2.Width - 6
                            lbArticulo.Left = 3

                            lbArticulo.Width = Foto.Width
                        End If
                        If Foto.Visible AndAlso lbArticulo.Width = Foto.Width Then

                            ' Gives the picture a third of the button and the label the rest. For
                            ' a width of 120: the picture is 39 wide, and the label starts at 39
                            ' and is 78 wide.
                            Foto.Width = (BtArticulo2.Width - 3) / 3
                            lbArticulo.Left = Foto.Width

                            lbArticulo.Width = BtArticulo2.Width - Foto.Width - 3

                        End If
                        If blnPorClick Then
                            ' Navigation arrows are centred vertically: on an 80-pixel-high button
                            ' the picture is 40 high and starts at 20.
                            Foto.Height = BtArticulo2.Height / 2
                            Foto.Width = (BtArticulo2.Width - 6)
                            Foto.Top = BtArticulo2.Height / 4
                        End If
                    Case "D"

                        ' Same width switching as for "I", but Left positions stay as Dibujar set
                        ' them, so the picture remains on the right.
                        If Not Foto.Visible AndAlso lbArticulo.Width <> Foto.Width Then
                            Foto.Width = BtArticulo2.Width - 6

                            lbArticulo.Width = Foto.Width

                        End If

                        If Foto.Visible AndAlso lbArticulo.Width = Foto.Width Then

                            Foto.Width = (BtArticulo2.Width - 3) / 3
                            lbArticulo.Width = BtArticulo2.Width - Foto.Width - 3

                        End If
                        If blnPorClick Then
                            Foto.Left = 3
                            Foto.Height = Int(BtArticulo2.Height / 2)
                            Foto.Width = (BtArticulo2.Width - 6)
                            Foto.Top = Int(BtArticulo2.Height / 4)
                        End If
                    Case "C"

                        ' Auto-size is switched off so the height can be forced to 1.7 times the
                        ' font size (17 for a 10-point font), then switched back on so the label
                        ' can grow with its text.
                        lbArticulo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                        lbArticulo.Height = Fuente.Size * 1.7
                        lbArticulo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical


                        If VerPrecio OrElse VerStock Then 'Si no ponemos precio, no hay que desplazar el alto
                            Foto.Top = lbPrecio.Top + lbPrecio.Height
                            Foto.Height = BtArticulo2.Height - lbArticulo.Height - lbPrecio.Height - 3
                        Else
                            Foto.Top = 3
                            Foto.Height = BtArticulo2.Height - lbArticulo.Height - 6

                        End If

                        ' With no picture, the name label takes the picture's place and stretches
                        ' down to 3 pixels above the bottom edge.
                        If Not Foto.Visible Then
                            lbArticulo.Top = Foto.Top
                            lbArticulo.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly
                            lbArticulo.Height = BtArticulo2.Height - Foto.Top - 3

                            lbArticulo.Width = BtArticulo2.Width - 6
                        Else
                            lbArticulo.Top = Foto.Top + Foto.Height
                        End If


                        If blnPorClick Then
                            Foto.Top = BtArticulo2.Height / 4
                            Foto.Height = BtArticulo2.Height / 2
                            Foto.Width = (BtArticulo2.Width - 6)
                        End If
                End Select

            End If
        End Set
    End Property

    Sub Dibujar()

        ' Price, currency and stock labels always sit on a row 3 pixels from the top. Every layout
        ' below places the picture relative to that row.
        lbPrecio.Top = 3
        lbMoneda.Top = 3
        lbPrecio.Left = 5
        lbStock.Top = 3
        ' Copies the display settings of the bar being loaded. For any other CargandoBarra value,
        ' the flags keep whatever they held before.
        Select Case CargandoBarra
            Case "ARTICULOS"
                VerPrecio = PantallaPrincipal.Articulos.blnVerPrecio
                VerStock = PantallaPrincipal.Articulos.blnVerStock
                AlineacionImagen = PantallaPrincipal.Articulos.strAlineacionImagen
                VerSoloImagen = PantallaPrincipal.Articulos.blnVerSoloFoto
            Case "HABITUALES"
                VerPrecio = PantallaPrincipal.ArticulosHabituales.blnVerPrecio
                VerStock = PantallaPrincipal.ArticulosHabituales.blnVerStock
                AlineacionImagen = PantallaPrincipal.ArticulosHabituales.strAlineacionImagen
                VerSoloImagen = PantallaPrincipal.ArticulosHabituales.blnVerSoloFoto
            Case "SUPLEMENTOS"
                VerPrecio = PantallaPrincipal.Suplementos.blnVerPrecio
                VerStock = PantallaPrincipal.Suplementos.blnVerStock
                AlineacionImagen = PantallaPrincipal.Suplementos.strAlineacionImagen
                VerSoloImagen = PantallaPrincipal.Suplementos.blnVerSoloFoto
            Case "ALTERNATIVOS"
                VerPrecio = PantallaPrincipal.Alternativos.blnVerPrecio
                VerStock = PantallaPrincipal.Alternativos.blnVerStock
                AlineacionImagen = PantallaPrincipal.Alternativos.strAlineacionImagen
                VerSoloImagen = PantallaPrincipal.Alternativos.blnVerSoloFoto

        End Select

        ' The Articulos bar's picture-only setting forces centred layout for every bar, whichever
        ' bar is being drawn.
        If PantallaPrincipal.Articulos.blnVerSoloFoto Then
            AlineacionImagen = "C"
        End If

        lbArticulo.BringToFront()
        Select Case AlineacionImagen
            Case "I"
                Foto.Left = 3
                If VerPrecio OrElse blnVerStock Then 'Si no ponemos precio, no hay que desplazar el alto
                    ' Leaves room under the price row. With a 10-point font the picture starts at
                    ' 3 + 17 = 20, and on an 80-pixel button it is 57 high.
                    Foto.Top = Int(lbPrecio.Top + (Fuente.Size * 1.7))
                Else
                    Foto.Top = 3

                End If
                Foto.Height = BtArticulo2.Height - Foto.Top - 3
                lbArticulo.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly


                ' When the global show-image option is off, the label spans the full width.
                ' Otherwise the picture takes the left third and the label takes the rest. The
                ' label always gets the picture's height and top.
                If Not PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
                    Foto.Width = BtArticulo2.Width - 6
                    lbArticulo.Left = 3

                    lbArticulo.Width = Foto.Width
                Else
                    Foto.Width = Int((BtArticulo2.Width - 3) / 3)
                    lbArticulo.Left = Foto.Width

                    lbArticulo.Width = BtArticulo2.Width - Foto.Width - 3
                End If
                lbArticulo.Height = Foto.Height
                lbArticulo.Top = Foto.Top

            Case "D"
                lbArticulo.Left = 3

                ' Puts the picture in the right third. For width 120: Int(117 / 3) = 39, so Left
                ' is 39 * 2 + 3 = 81 and the picture ends at 120. The 78-pixel label starting at 3
                ' ends exactly at 81.
                Foto.Left = Int((BtArticulo2.Width - 3) / 3) * 2 + 3
                If VerPrecio OrElse VerStock Then 'Si no ponemos precio, no hay que desplazar el alto
                    Foto.Top = Int(lbPrecio.Top + (Fuente.Size * 1.7))
                Else
                    Foto.Top = 3

                End If
                Foto.Height = BtArticulo2.Height - Foto.Top - 3

                lbArticulo.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly


                If Not PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
                    Foto.Width = BtArticulo2.Width - 6
                    lbArticulo.Width = Foto.Width
                Else

                    Foto.Width = Int((BtArticulo2.Width - 3) / 3)
                    lbArticulo.Width = BtArticulo2.Width - Foto.Width - 3
                End If
                lbArticulo.Height = Foto.Height
                lbArticulo.Top = Foto.Top

            Case "C"


                Foto.Left = 3
                Foto.Width = BtArticulo2.Width - 6
                lbArticulo.Width = Foto.Width

                lbArticulo.Height = Fuente.Size * 1.7
                lbArticulo.Left = 3

                If VerPrecio OrElse VerStock Then 'Si no ponemos precio, no hay que desplazar el alto
                    Foto.Top = lbPrecio.Top + CInt(Fuente.Size * 1.7)
                Else
                    Foto.Top = 3
                End If
                ' The picture fills what is left above the name label. For an 80x120 button, a
                ' 10-point font and a visible price: label 17, top 20, picture height 80 - 17 - 20
                ' - 3 = 40, and the label starts at 60.
                Foto.Height = BtArticulo2.Height - lbArticulo.Height - Foto.Top - 3

                If Not PantallaPrincipal.Articulos.blnBarraMostrarImagen Then
                    lbArticulo.Top = Foto.Top
                    lbArticulo.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly
                    ' Without images, the name label takes the picture's area plus its own height:
                    ' 57 pixels in the example above.
                    lbArticulo.Height = Foto.Height + lbArticulo.Height

                Else
                    lbArticulo.Top = Foto.Top + Foto.Height
                End If

                'Ver solo imagen
                If VerSoloImagen Then
                    ' In picture-only mode the picture reaches the bottom edge and is brought in
                    ' front, so it covers the name label.
                    Foto.Height = BtArticulo2.Height - Foto.Top - 3
                    Foto.BringToFront()
                End If
        End Select
    End Sub


    Private Sub BotonArticulo2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        lbPrecio.BackColor = Drawing.Color.Transparent
        lbMoneda.BackColor = Drawing.Color.Transparent
        lbStock.BackColor = Drawing.Color.Transparent
        lbArticulo.BackColor = Drawing.Color.Transparent
        Foto.BackColor = Drawing.Color.Transparent

        ' The inner parts are moved into the button so their positions are measured inside it and
        ' their transparent backgrounds show the button's color.
        Foto.Parent = BtArticulo2
        lbArticulo.Parent = BtArticulo2
        lbPrecio.Parent = BtArticulo2
        lbMoneda.Parent = BtArticulo2
        lbStock.Parent = BtArticulo2

    End Sub
    Private Sub BtArticulo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtArticulo2.Click, lbPrecio.Click, lbStock.Click, Foto.Click, lbArticulo.Click

        RaiseEvent Click(Me, e)

    End Sub
    ''' <summary>
    ''' A double-click on any inner part is also forwarded as Click, so subscribers see it as a
    ''' click as well.
    ''' </summary>
    Private Sub BtArticulo2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtArticulo2.DoubleClick, lbPrecio.DoubleClick, lbStock.DoubleClick, Foto.DoubleClick, lbArticulo.DoubleClick
        RaiseEvent Click(Me, e)
    End Sub
End Class
