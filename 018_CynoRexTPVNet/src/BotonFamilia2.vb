''' <summary>
''' Draws a DevExpress user control in which a button, BtFamilia2, fills the control, with a caption
''' label and a picture placed on top of it. Dimensiones sizes the button and then picks the layout
''' from PrimaryKey. The key "~&lt;&lt;~" shows only the "FlechaAnterior" image and "~&gt;&gt;~"
''' shows only "FlechaSiguiente". Every other key runs Refrescar, which arranges the picture and
''' caption according to the alignment setting in Parametros. Clicks on any of the three inner
''' controls come out as this control's own Click event.
''' </summary>
Public Class BotonFamilia2
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Delegate Sub BarraBotonEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#Region " Property Get & Set "

    ''' <summary>
    ''' Raised with Me as the sender, so subscribers see the BotonFamilia2 and not the inner control
    ''' that was clicked.
    ''' </summary>
    Public Event Click As BarraBotonEventHandler

    Public Property ColorFuente() As System.Drawing.Color
        Get
            Return lbFamilia.Appearance.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            lbFamilia.Appearance.ForeColor = Value
        End Set
    End Property

    Public Property ColorBoton() As System.Drawing.Color
        Get
            Return BtFamilia2.Appearance.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Setting a colour turns off the default and XP-theme look so that the back colour
            ' shows. PrimaryKey's setter turns the skin look back on, so assign the colour after
            ' the key.
            BtFamilia2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
            BtFamilia2.LookAndFeel.UseDefaultLookAndFeel = False
            BtFamilia2.LookAndFeel.UseWindowsXPTheme = False
            ' A colour whose Name is "0" still switches the button to the 3D style but keeps its
            ' current back colour.
            If Value.Name <> "0" Then
                BtFamilia2.Appearance.BackColor = Value
            End If
        End Set
    End Property

    Public Property Fuente() As System.Drawing.Font
        Get
            Return lbFamilia.Appearance.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            lbFamilia.Appearance.Font = Value
        End Set
    End Property

    ''' <summary>
    ''' The picture shown by Foto, so the bar can dispose it when it replaces it.
    ''' </summary>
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
            Return lbFamilia.Text
        End Get
        Set(ByVal Value As String)
            lbFamilia.Text = Value
        End Set
    End Property

    Dim strPrimaryKey As String
    Public Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            ' Any assignment, even an empty key, restores the skinned default look and undoes
            ' ColorBoton's style. The key also selects the layout used by Dimensiones.
            strPrimaryKey = Value
            BtFamilia2.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            BtFamilia2.LookAndFeel.UseDefaultLookAndFeel = True
            BtFamilia2.LookAndFeel.UseWindowsXPTheme = True
        End Set
    End Property

    Dim iAncho, iAlto As Integer
    ''' <summary>
    ''' Works as a trigger: the assigned value is ignored and reading it returns False. Setting it
    ''' lays out the picture and caption, and does nothing while the control is hidden.
    ''' </summary>
    Public Property Refrescar() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            If Me.Visible = False Then Exit Property
            lbFamilia.Visible = True
            ' "I" puts the picture on the left, "D" puts it on the right and "C" puts it above the
            ' caption. Any other value only makes the caption visible.
            Dim srtAlineacionImagen As String = Parametros.PantallaPrincipal.Familias.strAlineacionImagen
            Select Case srtAlineacionImagen
                Case "I"
                    lbFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    Foto.Left = 3
                    Foto.Top = 3
                    Foto.Height = BtFamilia2.Height - 6
                    ' Without an image the picture is hidden and the caption takes the inner
                    ' width. For example, a button 100 wide gives a caption at left 3 that is 94
                    ' wide.
                    If Foto.Image Is Nothing Then
                        Foto.Width = BtFamilia2.Width - 6
                        Foto.Visible = False
                        lbFamilia.Left = 3
                        lbFamilia.Width = Foto.Width
                    Else
                        ' The picture takes a third of the width. A button 100 wide gives Int(97 /
                        ' 3) = 32, so the caption starts at 32 and is 100 - 32 - 3 = 65 wide.
                        Foto.Width = Int((BtFamilia2.Width - 3) / 3)
                        lbFamilia.Left = Foto.Width
                        lbFamilia.Width = BtFamilia2.Width - Foto.Width - 3
                        Foto.Visible = True
                    End If
                    lbFamilia.Height = Foto.Height
                    lbFamilia.Top = Foto.Top
                Case "D"
                    lbFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    lbFamilia.Left = 3
                    ' The picture starts after two thirds of the width: a button 100 wide gives 32
                    ' * 2 + 3 = 67. The caption keeps left 3.
                    Foto.Left = Int((BtFamilia2.Width - 3) / 3) * 2 + 3
                    Foto.Top = 3
                    Foto.Height = BtFamilia2.Height - 6
                    If Foto.Image Is Nothing Then
                        Foto.Width = BtFamilia2.Width - 6
                        Foto.Visible = False
                        lbFamilia.Width = Foto.Width
                    Else
                        Foto.Width = Int((BtFamilia2.Width - 3) / 3)
                        Foto.Visible = True
                        lbFamilia.Width = BtFamilia2.Width - Foto.Width - 3
                    End If
                    lbFamilia.Height = Foto.Height
                    lbFamilia.Top = Foto.Top
                Case "C"
                    Foto.Left = 3
                    Foto.Width = BtFamilia2.Width - 6
                    lbFamilia.Width = Foto.Width
                    lbFamilia.Left = 3
                    Foto.Top = 3
                    ' Leaves room for the caption below the picture. A button 80 high with a
                    ' 20-high caption gives a picture 54 high, and the caption then goes at top 3
                    ' + 54 = 57.
                    Foto.Height = BtFamilia2.Height - lbFamilia.Height - 6
                    If Foto.Image Is Nothing Then
                        Foto.Visible = False
                        lbFamilia.Top = Foto.Top
                        ' With no image the caption stops auto-sizing and fills the button's
                        ' height minus the margins.
                        lbFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                        lbFamilia.Height = BtFamilia2.Height - 6
                    Else
                        Foto.Visible = True
                        lbFamilia.Top = Foto.Top + Foto.Height
                    End If
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Setting it hides the caption and shows the arrow image across the middle half. A button 80
    ''' high gives top 20 and height 40.
    ''' </summary>
    Public Property RefrescarSiguiente() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            lbFamilia.Visible = False
            Foto.Visible = True
            Foto.Left = 3
            Foto.Top = Int(BtFamilia2.Height / 4)
            Foto.Height = Int(BtFamilia2.Height / 2)
            Foto.Width = BtFamilia2.Width - 6
            Foto.Image = Aplicacion.resImagenes.GetResource("FlechaSiguiente")
        End Set
    End Property

    ''' <summary>
    ''' Mirrors RefrescarSiguiente but uses the "FlechaAnterior" image.
    ''' </summary>
    Public Property RefrescarAnterior() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            lbFamilia.Visible = False
            Foto.Visible = True
            Foto.Left = 3
            Foto.Top = Int(BtFamilia2.Height / 4)
            Foto.Height = Int(BtFamilia2.Height / 2)
            Foto.Width = BtFamilia2.Width - 6
            Foto.Image = Aplicacion.resImagenes.GetResource("FlechaAnterior")
        End Set
    End Property

    ''' <summary>
    ''' Makes the button fill the whole control. The Load handler calls this, whereas Dimensiones
    ''' sizes the button from its arguments.
    ''' </summary>
    Sub ResituarLabels()

        BtFamilia2.Top = 0
        BtFamilia2.Left = 0
        BtFamilia2.Height = Height
        BtFamilia2.Width = Width

    End Sub

    ''' <summary>
    ''' Changes only the inner button's size, not the control's own size, and then re-runs the
    ''' layout chosen by PrimaryKey.
    ''' </summary>
    Sub Dimensiones(ByVal Ancho As Integer, ByVal Alto As Integer)


        BtFamilia2.Height = Alto
        BtFamilia2.Width = Ancho

        Select Case PrimaryKey
            Case "~<<~"
                RefrescarAnterior = True
            Case "~>>~"
                RefrescarSiguiente = True
            Case Else
                Refrescar = True
        End Select

    End Sub

#End Region  'Property Get & Set

    Private Sub BotonArticulo2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Make the controls' labels transparent and place them on the button.
        lbFamilia.BackColor = Color.Transparent
        Foto.BackColor = Color.Transparent
        ' Parenting the label and picture to the button draws them over it, so their transparent
        ' backgrounds show the button's colour.
        lbFamilia.Parent = Me.BtFamilia2
        Foto.Parent = Me.BtFamilia2
        Me.ResituarLabels()

    End Sub

    Private Sub BtFamilia2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFamilia2.Click, Foto.Click, lbFamilia.Click
        RaiseEvent Click(Me, e)
    End Sub

    ''' <summary>
    ''' Hovering over any of the three inner controls moves focus to the button.
    ''' </summary>
    Private Sub Foto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFamilia2.MouseEnter, Foto.MouseEnter, lbFamilia.MouseEnter
        BtFamilia2.Focus()
    End Sub

End Class
