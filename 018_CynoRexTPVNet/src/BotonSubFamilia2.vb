''' <summary>
''' A DevExpress user control that shows a subfamily tile: a label and a picture placed inside an
''' inner button. Clicks on any of the three reach callers as this control's own Click event. On
''' Load the label and picture are moved onto the inner button, and the button is sized to fill the
''' control. Dimensiones then resizes the button and, depending on PrimaryKey, draws either a
''' previous/next arrow or a label-and-image tile that follows the image alignment setting in
''' Parametros. Setting PrimaryKey undoes the look-and-feel settings made by ColorBoton, so
''' ColorBoton must be set after PrimaryKey.
''' </summary>
Public Class BotonSubFamilia2
    Inherits DevExpress.XtraEditors.XtraUserControl


#Region "Variables privadas"
    ''' <summary>
    ''' Chooses the layout in Dimensiones: "~&lt;&lt;~" and "~&gt;&gt;~" mark the previous and next
    ''' paging buttons, and any other value gives a normal tile.
    ''' </summary>
    Private strPrimaryKey As String

    Private iAncho As Integer
    Private iAlto As Integer
    Public Delegate Sub BarraBotonEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Shadows the base Click so that one event covers the inner button, the label and the picture,
    ''' always with this control as sender.
    ''' </summary>
    Public Shadows Event Click As BarraBotonEventHandler

#End Region


    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Public Property ColorFuente() As Color
        Get
            Return lbSubFamilia.Appearance.ForeColor
        End Get
        Set(ByVal Value As Color)
            lbSubFamilia.Appearance.ForeColor = Value
        End Set
    End Property
    Public Property ColorBoton() As Color
        Get
            Return BtSubFamilia2.Appearance.BackColor
        End Get
        Set(ByVal Value As Color)
            BtSubFamilia2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
            BtSubFamilia2.LookAndFeel.UseDefaultLookAndFeel = False
            BtSubFamilia2.LookAndFeel.UseWindowsXPTheme = False
            ' A colour built from ARGB value 0 has Name "0". Such a colour leaves the back colour
            ' unchanged, although the 3D look above is still applied.
            If Value.Name <> "0" Then
                BtSubFamilia2.Appearance.BackColor = Value
            End If
        End Set
    End Property
    Public Property Fuente() As Font
        Get
            Return lbSubFamilia.Appearance.Font
        End Get
        Set(ByVal Value As Font)
            lbSubFamilia.Appearance.Font = Value
        End Set
    End Property
    Public Property ImageButton() As Image
        Get
            Return Foto.Image
        End Get
        Set(ByVal Value As Image)
            Foto.Image = Value
        End Set

    End Property
    Public Overrides Property Text() As String
        Get
            Return lbSubFamilia.Text
        End Get
        Set(ByVal Value As String)
            lbSubFamilia.Text = Value
        End Set
    End Property
    Public Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            strPrimaryKey = Value

            ' Returns the button to the default skin, which discards the 3D style set by
            ' ColorBoton.
            BtSubFamilia2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            BtSubFamilia2.LookAndFeel.UseDefaultLookAndFeel = True
            BtSubFamilia2.LookAndFeel.UseWindowsXPTheme = True

        End Set
    End Property
    ''' <summary>
    ''' Works as a write-only trigger: the assigned value is ignored, any assignment redoes the
    ''' layout, and Get returns Nothing (False).
    ''' </summary>
    Public Property Refrescar() As Boolean
        Set(ByVal Value As Boolean)
            If Me.Visible = False Then Exit Property

            lbSubFamilia.Visible = True

            ' Alignment codes are "I", "D" and "C". With any other code only the label is made
            ' visible and every position is left as it was.
            Select Case Parametros.PantallaPrincipal.Familias.strAlineacionImagen
                Case "I" 'Imagen situada a la izquierda
                    lbSubFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    Foto.Left = 3
                    Foto.Top = 3
                    Foto.Height = BtSubFamilia2.Height - 6

                    If Foto.Image Is Nothing Then 'No hay imagen
                        Foto.Width = BtSubFamilia2.Width - 6
                        Foto.Visible = False

                        lbSubFamilia.Left = 3
                        lbSubFamilia.Width = Foto.Width
                    Else
                        ' The picture takes a third of the width. For a 120-wide button,
                        ' Int(117/3) gives a 39-wide picture, and the label starts at 39 and is
                        ' 120-39-3 = 78 wide.
                        Foto.Width = Int((BtSubFamilia2.Width - 3) / 3)

                        lbSubFamilia.Left = Foto.Width
                        lbSubFamilia.Width = BtSubFamilia2.Width - Foto.Width - 3

                        Foto.Visible = True
                    End If

                    lbSubFamilia.Height = Foto.Height
                    lbSubFamilia.Top = Foto.Top

                Case "D" 'imagen a la derecha
                    lbSubFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    lbSubFamilia.Left = 3
                    ' For a 120-wide button the picture starts at 39*2+3 = 81, and the label runs
                    ' from 3 across its 78-pixel width.
                    Foto.Left = Int((BtSubFamilia2.Width - 3) / 3) * 2 + 3
                    Foto.Top = 3

                    Foto.Height = BtSubFamilia2.Height - 6

                    If Foto.Image Is Nothing Then 'No hay imagen
                        ' With no image the picture is hidden, and the label takes the full inner
                        ' width, 114 for a 120-wide button.
                        Foto.Width = BtSubFamilia2.Width - 6
                        Foto.Visible = False

                        lbSubFamilia.Width = Foto.Width
                    Else
                        Foto.Width = Int((BtSubFamilia2.Width - 3) / 3)
                        Foto.Visible = True

                        lbSubFamilia.Width = BtSubFamilia2.Width - Foto.Width - 3
                    End If

                    lbSubFamilia.Height = Foto.Height
                    lbSubFamilia.Top = Foto.Top


                Case "C" 'imagen en medio
                    Foto.Left = 3
                    Foto.Width = BtSubFamilia2.Width - 6
                    lbSubFamilia.Width = Foto.Width
                    lbSubFamilia.Left = 3
                    Foto.Top = 3
                    ' Keeps the label's current height free below the picture. For a height of 80
                    ' and a 20-high label, the picture is 54 high and the label starts at 57.
                    Foto.Height = BtSubFamilia2.Height - lbSubFamilia.Height - 6

                    If Foto.Image Is Nothing Then 'No hay imagen
                        Foto.Visible = False

                        lbSubFamilia.Top = Foto.Top
                        lbSubFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                        ' With no image the label's height is fixed so that it fills the whole
                        ' inner height.
                        lbSubFamilia.Height = BtSubFamilia2.Height - 6
                    Else
                        Foto.Visible = True

                        lbSubFamilia.Top = Foto.Top + Foto.Height
                    End If

            End Select

        End Set
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same trigger pattern: hides the label and centres the next arrow in the middle half. For a
    ''' height of 80 the arrow's top is 20 and its height is 40.
    ''' </summary>
    Public Property RefrescarSiguiente() As Boolean
        Set(ByVal Value As Boolean)
            lbSubFamilia.Visible = False

            Foto.Visible = True
            Foto.Left = 3
            Foto.Top = Int((BtSubFamilia2.Height) / 4)

            Foto.Height = Int((BtSubFamilia2.Height) / 2)
            Foto.Width = BtSubFamilia2.Width - 6
            Foto.Image = CType(Aplicacion.resImagenes.GetResource("FlechaSiguiente"), Image)

        End Set
        Get
            Return Nothing

        End Get
    End Property

    Public Property RefrescarAnterior() As Boolean
        Set(ByVal Value As Boolean)
            lbSubFamilia.Visible = False

            Foto.Visible = True
            Foto.Left = 3
            Foto.Top = Int((BtSubFamilia2.Height) / 4)

            Foto.Height = Int((BtSubFamilia2.Height) / 2)
            Foto.Width = BtSubFamilia2.Width - 6

            Foto.Image = CType(Aplicacion.resImagenes.GetResource("FlechaAnterior"), Image)

        End Set
        Get
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' Moves the inner button to the origin and fills the control with it. Load calls this once the
    ''' children have been reparented.
    ''' </summary>
    Public Sub ResituarLabels()
        BtSubFamilia2.Top = 0
        BtSubFamilia2.Left = 0

        BtSubFamilia2.Height = Me.Height
        BtSubFamilia2.Width = Me.Width

    End Sub
    ''' <summary>
    ''' Sizes only the inner button, not the control, then lays out its contents by PrimaryKey. Set
    ''' PrimaryKey before calling this.
    ''' </summary>
    Public Sub Dimensiones(ByVal Ancho As Integer, ByVal Alto As Integer)
        BtSubFamilia2.Height = Alto
        BtSubFamilia2.Width = Ancho

        Select Case PrimaryKey
            Case "~<<~"
                Me.RefrescarAnterior = True
            Case "~>>~"
                Me.RefrescarSiguiente = True
            Case Else
                Me.Refrescar = True
        End Select

    End Sub

    ''' <summary>
    ''' Transparent backgrounds let the button colour show through. Reparenting makes the label and
    ''' picture draw inside the button and move with it.
    ''' </summary>
    Private Sub BotonArticulo2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lbSubFamilia.BackColor = Color.Transparent
        Foto.BackColor = Color.Transparent

        lbSubFamilia.Parent = BtSubFamilia2
        Foto.Parent = BtSubFamilia2

        ResituarLabels()

    End Sub

    Private Sub BtFamilia2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSubFamilia2.Click, lbSubFamilia.Click, Foto.Click
        RaiseEvent Click(Me, e)

    End Sub

    ''' <summary>
    ''' Hovering over any part gives the inner button focus.
    ''' </summary>
    Private Sub Foto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSubFamilia2.MouseEnter, lbSubFamilia.MouseEnter, Foto.MouseEnter
        BtSubFamilia2.Focus()
    End Sub
End Class
