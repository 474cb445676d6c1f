' A button that stores per-state text, action, visibility, font, colour, image and enabled values
' in parallel arrays indexed by a modifier-state enum. SetEstado copies one state's values onto
' the control, gated by two global display flags. GetAccion returns the stored action string for a
' state.
Imports System.ComponentModel
Partial Public Class BotonAccion

    Public Enum EnumBarraAccionesVentas
        Normal = 0
        Mayusculas = 1
        Control = 2
        Alt = 3
    End Enum

    ''' <summary>
    ''' Each array is declared with upper bound 4, so it holds five slots (indices 0 to 4); the four
    ''' enum values use only 0 to 3.
    ''' </summary>
    Public Textos(4) As String
    Public Acciones(4) As String
    Public Visibilidad(4) As Boolean
    Public ShortCut(4) As String
    Public Colores(4) As Color
    Public Imagenes(4) As Image
    Public ColoresSkin(4) As Boolean
    Public Fuente(4) As String
    ''' <summary>
    ''' Habilitado is not filled in the constructor, so every state starts as False and SetEstado
    ''' disables the button unless a value is assigned.
    ''' </summary>
    Public Habilitado(4) As Boolean


    'Fin de datos del estado
    Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
        ' Text defaults to the index as a string, e.g. "2" for Control; Colores, Imagenes and
        ' Habilitado keep their type defaults.
        For i As Integer = 0 To 3
            Textos(i) = "" & i
            Acciones(i) = ""
            Visibilidad(i) = True
            ShortCut(i) = ""
            ColoresSkin(i) = True
            Fuente(i) = ""
        Next
        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Funciones "
    Public Sub SetEstado(ByVal NuevoEstado As EnumBarraAccionesVentas)
        Me.Text = Textos(NuevoEstado)
        Me.Visible = Visibilidad(NuevoEstado)
        Me.Enabled = Habilitado(NuevoEstado)
        ' An empty font string leaves the current font unchanged.
        If Fuente(NuevoEstado) <> "" Then
            Me.Font = Parametros.Shared.StrFont2Font(Fuente(NuevoEstado))
        End If
        ' Colours apply only when the global bar-colour flag is set; ColoresSkin True gives the
        ' skin look with the system Control background, False gives flat Style3D with the state's
        ' own colour.
        If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
            If ColoresSkin(NuevoEstado) Then
                Me.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
                Me.LookAndFeel.UseDefaultLookAndFeel = True
                Me.LookAndFeel.UseWindowsXPTheme = True
                Me.Appearance.BackColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
            Else
                Me.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                Me.LookAndFeel.UseDefaultLookAndFeel = False
                Me.LookAndFeel.UseWindowsXPTheme = False
                Me.Appearance.BackColor = Colores(NuevoEstado)
            End If
        End If
        ' The image is shown only when the global image flag is set and the state has an image;
        ' the text then sits at the bottom, wrapped and trimmed with an ellipsis.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            If Not Imagenes(NuevoEstado) Is Nothing Then
                With Me.Appearance
                    .TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                    Me.ImageAutoScale = False
                    Me.ImageDrawBorder = False
                    Me.ImagePadding = 5
                    With .TextOptions
                        .Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                        .WordWrap = DevExpress.Utils.WordWrap.Wrap
                    End With
                End With
                Me.ImageButton = Imagenes(NuevoEstado)
            Else
                Me.ImageButton = Nothing
            End If
        Else
            Me.ImageButton = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Estado indexes Acciones directly, so a value outside 0 to 4 throws.
    ''' </summary>
    Public Function GetAccion(ByVal Estado As Integer) As String
        Return Acciones(Estado)
    End Function
#End Region
End Class
