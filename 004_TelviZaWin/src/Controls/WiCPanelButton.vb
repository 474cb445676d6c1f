' DevExpress SimpleButton that draws its own image above its text. The base button paints first
' with its own image turned off. OnPaint then reserves a box inside ImagePadding, less the
' measured text height at the bottom, and draws ImageButton there. With ImageAutoScale on, the
' image is stretched to fill the box; with it off, the image is centred at its own size or as a
' shrunken thumbnail. Every image-related setter calls OnPropertiesChanged and Invalidate, so
' changes repaint at once.
Imports DevExpress.Data.Utils.AlignmentConverter
Imports DevExpress.Utils
Imports Image = System.Drawing.Image
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports HorzAlignment = DevExpress.Utils.HorzAlignment
Imports VertAlignment = DevExpress.Utils.VertAlignment

Namespace Controls
Public Class WiCPanelButton
    Inherits SimpleButton

#Region "Propiedades Privadas"

    ''' <summary>
    ''' These initial values are replaced by InitProperties during construction; the border color,
    ''' for instance, ends up Blue.
    ''' </summary>
    Private clrImageBorderColor As Color = System.Drawing.Color.Green
    Private blnImageDrawBorder As Boolean = False
    Private blnImageAutoScale As Boolean = False
    Private intImagePadding As Integer
    Private oImgButton As Image
    ''' <summary>
    ''' Reused by each paint; OnPaint recomputes it from scratch before use because the centring
    ''' steps shift and shrink it.
    ''' </summary>
    Private rectPanelPictureImage As Rectangle
    Private blnMultiLineIfImageNull As Boolean = True

#End Region

#Region "Propiedades Publicas"

    Public Sub New()
        Me.SetStyle(ControlStyles.UserMouse, False)
        ' With FocusOnMouseDown and TabStop set to False, the button does not take focus when
        ' clicked and is skipped by Tab.
        Me.FocusOnMouseDown = False
        TabStop = False
        InitProperties()
    End Sub

    Private Sub InitProperties()
        ImageAutoScale = True
        ImageDrawBorder = False
        ImageBorderColor = System.Drawing.Color.Blue
        ImagePadding = 10
        ' Makes the button square at its current width.
        Height = Width
        Me.Appearance.Image = Nothing
        Me.Appearance.Options.UseBackColor = False
        Me.Appearance.Options.UseFont = True
        ' The base button must not draw an image of its own; OnPaint draws ImageButton itself.
        Me.Appearance.Options.UseImage = False
        Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Text = Name
        OnPropertiesChanged()
    End Sub


    <Browsable(True), Description("Color del borde de la imágen")> _
    <Category("Windows Control")> Public Property ImageButton() As Image
        
        Get
            Return oImgButton
        End Get
        Set(ByVal Value As Image)
            oImgButton = Value
            OnPropertiesChanged()
            Invalidate()
        End Set
    End Property

    <Category("Windows Control"), Description("Color del borde de la imágen")> _
    <Browsable(True)> Public Property ImagePadding() As Integer
        Get
            Return intImagePadding
        End Get
        Set(ByVal Value As Integer)
            intImagePadding = Value
            OnPropertiesChanged()
            Invalidate()
        End Set
    End Property


    <Category("Windows Control"), Browsable(True), Description("Color del borde de la imágen")> _
    Public Property ImageBorderColor() As Color
        Get
            Return clrImageBorderColor
        End Get
        Set(ByVal Value As Color)
            clrImageBorderColor = Value
            OnPropertiesChanged()
            Invalidate()
        End Set
    End Property

    <Browsable(True), Category("Windows Control"), Description("Dibujo de borde")> _
    Public Property ImageDrawBorder() As Boolean
        Get
            Return blnImageDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            blnImageDrawBorder = Value
            OnPropertiesChanged()
            Invalidate()
        End Set
    End Property


    <Category("Windows Control"), Description("Autoescalado de la imágen"), Browsable(True)> _
    Public Property ImageAutoScale() As Boolean
        Get
            Return blnImageAutoScale
        End Get
        Set(ByVal Value As Boolean)
            blnImageAutoScale = Value
            OnPropertiesChanged()
            Invalidate()
        End Set
    End Property

    Public Property MultiLineIfImageNull() As Boolean
        Get
            Return blnMultiLineIfImageNull
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the other setters, this one does not invalidate, so the new value shows only
            ' on the next repaint.
            blnMultiLineIfImageNull = Value
        End Set
    End Property

#End Region

#Region "Comportamiento"
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        MyBase.UpdateViewInfoState(False)
    End Sub

    ' This override allows to click the button using the Alt+KeyLetter accelerator.
    ' (e.g. Alt+T will click a button whose text is '&Test').
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        ' And evaluates both sides; when the button cannot be selected, for example while disabled
        ' or hidden, returning False lets the key go to other controls.
        If System.Windows.Forms.Control.IsMnemonic(charCode, Text) And Me.CanSelect Then
            MyBase.OnClick(EventArgs.Empty)
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub OnPaint(ByVal e As Windows.Forms.PaintEventArgs)
        Dim strformat As New System.Drawing.StringFormat()
        ' Set on every paint, before the base paints, so the base never draws an Appearance image
        ' under the one drawn here.
        MyBase.Appearance.Options.UseImage = False ' OJO
        MyBase.OnPaint(e)
        If Not oImgButton Is Nothing Then
            'creo la nueva cadena como si fuera el nuevo boton
            strformat.LineAlignment = StringAlignment.Center
            strformat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
            ' Height of the text laid out up to 10000 pixels wide, so it breaks only at explicit
            ' line breaks; this much space is kept free under the image.
            Dim intTextHeigthn As Double = e.Graphics.MeasureString(Text, Font, 10000, strformat).Height
            rectPanelPictureImage.X = intImagePadding
            rectPanelPictureImage.Y = intImagePadding
            rectPanelPictureImage.Width = Width - (intImagePadding * 2)
            ' Worked example: a 100 x 100 button with padding 10 and text 15 pixels high gives an
            ' image box at (10, 10) sized 80 x 65.
            rectPanelPictureImage.Height = CInt(Height - intImagePadding * 2 - intTextHeigthn)
            If blnImageAutoScale Then
                Try
                    ' Stretches the image to the whole box, ignoring its aspect ratio; when the
                    ' border is on, it is drawn around the box itself.
                    e.Graphics.DrawImage(oImgButton, rectPanelPictureImage)
                    If blnImageDrawBorder = True Then
                        Using oPen As New Pen(clrImageBorderColor)
                            e.Graphics.DrawRectangle(oPen, rectPanelPictureImage)
                        End Using
                    End If
                Catch ex As Exception
                End Try
            Else
                Dim intX, intY As Int32
                ' Any exception while sizing or drawing is swallowed, leaving the base button
                ' painted without the image.
                Try
                    ' Or evaluates both sides; an image wider or taller than the box is shrunk,
                    ' and otherwise it is drawn at its own size.
                    If (oImgButton.Width > rectPanelPictureImage.Width) Or (oImgButton.Height > rectPanelPictureImage.Height) Then
                        ' El ancho o el alto son mayor ( al menos uno)
                        TelviZa.Helpers.Image.DimensionsOfThumbnail(oImgButton, rectPanelPictureImage.Width, rectPanelPictureImage.Height, intX, intY)
                        ' Draws a thumbnail of ImageButton; the stored image is kept, so a larger
                        ' box later shows it at its own size again.
                        Dim oImgThumbnail As Image = oImgButton.GetThumbnailImage(intX, intY, Nothing, IntPtr.Zero)
                        ' The border is drawn around the full box before the rectangle is narrowed
                        ' to the image, so it frames the box rather than the picture.
                        If blnImageDrawBorder = True Then
                            Using oPen As New Pen(clrImageBorderColor)
                                e.Graphics.DrawRectangle(oPen, rectPanelPictureImage)
                            End Using
                        End If

                        ' Centres the thumbnail: a 60 x 65 thumbnail in an 80 x 65 box at (10, 10)
                        ' is drawn at X 20, Y 10.
                        rectPanelPictureImage.X += (rectPanelPictureImage.Width - oImgThumbnail.Width) \ 2
                        rectPanelPictureImage.Y += (rectPanelPictureImage.Height - oImgThumbnail.Height) \ 2
                        rectPanelPictureImage.Width = oImgThumbnail.Width
                        rectPanelPictureImage.Height = oImgThumbnail.Height

                        e.Graphics.DrawImage(oImgThumbnail, rectPanelPictureImage)
                        oImgThumbnail.Dispose()

                    Else
                        ' Ancho y alto son menores 
                        If blnImageDrawBorder = True Then
                            Using oPen As New Pen(clrImageBorderColor)
                                e.Graphics.DrawRectangle(oPen, rectPanelPictureImage)
                            End Using
                        End If

                        rectPanelPictureImage.X += (rectPanelPictureImage.Width - oImgButton.Width) \ 2
                        ' Integer division rounds down: a 32 x 32 image in an 80 x 65 box at (10,
                        ' 10) lands at (34, 26), since (65 - 32) \ 2 is 16.
                        rectPanelPictureImage.Y += (rectPanelPictureImage.Height - oImgButton.Height) \ 2
                        rectPanelPictureImage.Width = oImgButton.Width
                        rectPanelPictureImage.Height = oImgButton.Height

                        e.Graphics.DrawImage(oImgButton, rectPanelPictureImage)
                    End If

                Catch ex As Exception

                End Try

            End If
        Else
            If blnMultiLineIfImageNull Then
                Dim strHorzAlignment As System.Drawing.StringAlignment = HorzAlignmentToStringAlignment(HorzAlignment.Center)
                Dim strVertAlignment As System.Drawing.StringAlignment = VertAlignmentToStringAlignment(VertAlignment.Center)
                ' With no image, the text is set to one unwrapped line trimmed with an ellipsis;
                ' the base has already painted this pass, so the change shows from the next paint.
                Me.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
                Me.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            End If
        End If
        strformat.Dispose()
    End Sub
#End Region
End Class

End Namespace
