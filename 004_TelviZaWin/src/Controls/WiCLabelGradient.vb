' Label that fills its whole client area with a horizontal linear gradient, running from
' BeginColor at the left edge to EndColor at the right edge, and draws its text on top. Vertical
' centring comes from offsetting the top of the text rectangle. Horizontal placement is kept as a
' single StringAlignment in sfTextAlign, which the TextAlign property converts to and from the
' three Middle ContentAlignment values. Changing either colour or the alignment repaints at once
' through Refresh, and a Windows theme-change message resets both colours to system defaults.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace Controls
    Partial Public Class WiCLabelGradient
        Inherits System.Windows.Forms.Label

        ''' <summary>
        ''' The constructor replaces these defaults with ActiveCaption and Control; WndProc restores
        ''' the values written here after a theme change.
        ''' </summary>
        Private clrColorLeft As System.Drawing.Color = SystemColors.ControlDarkDark
        Private clrColorRight As System.Drawing.Color = SystemColors.ControlLightLight
        ''' <summary>
        ''' Horizontal text alignment used by OnPaint. Left unassigned it holds StringAlignment.Near
        ''' (value 0), so text starts left-aligned.
        ''' </summary>
        Private sfTextAlign As System.Drawing.StringAlignment


        '---------------------------------------------------------------
        ' Nombre         : New()
        ' Descripción    : Inicializa nuestro UserControl
        '---------------------------------------------------------------
        Public Sub New()
            MyBase.New()

            InitializeComponent()

            ' Initial gradient: the active caption colour on the left, fading into the control
            ' colour on the right.
            clrColorLeft = System.Drawing.SystemColors.ActiveCaption
            clrColorRight = System.Drawing.SystemColors.Control
        End Sub


        '---------------------------------------------------------------
        ' Nombre         : OnPaint
        ' Descripción    : Dibuja nuestro control
        '---------------------------------------------------------------
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)


            Dim startPoint As New Point(0, 0)
            ' The gradient runs along the x axis across the control's width. Math.Max keeps the
            ' end point one pixel from the start when Width is 0, so the two points never
            ' coincide.
            Dim endPoint As New Point(Math.Max(Me.Width, 1), 0)

            ' The gradient brush, the text brush and the StringFormat created here are disposed by
            ' hand at the end of OnPaint.
            Dim br As New Drawing2D.LinearGradientBrush(startPoint, endPoint, Me.clrColorLeft, Me.clrColorRight)

            Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
            Dim sb As New SolidBrush(Me.ForeColor)

            Dim sf As New StringFormat

            e.Graphics.FillRectangle(br, rect)

            e.Graphics.FillRectangle(br, rect)
            ' Only the horizontal Alignment is set. LineAlignment stays Near, so vertical
            ' placement comes entirely from the rectangle's top.
            sf.Alignment = Me.sfTextAlign

            ' The top is half the height minus half the font height. For example, Height 24 and
            ' Font.Height 14 give 12 − 7 = 5, which centres a single line. The rectangle keeps the
            ' full Height, so it extends past the control's bottom edge.
            Dim rectf As New RectangleF(0.0F, Me.Height / 2 - (Me.Font.Height / 2), Me.Width, Me.Height)

            e.Graphics.DrawString(Me.Text, Me.Font, sb, rectf, sf)

            sf.Dispose()
            sb.Dispose()
            br.Dispose()

        End Sub


        '---------------------------------------------------------------
        ' Nombre         : BackColor
        ' Descripción    : Ocultamos esta propiedad, para que no se pueda 
        '                  acceder desde Visual Studio .NET
        '---------------------------------------------------------------
        <EditorBrowsable(EditorBrowsableState.Never)> _
        <Browsable(False)> _
        Public Overrides Property BackColor() As System.Drawing.Color
            Get
            End Get
            Set(ByVal Value As System.Drawing.Color)
                Value = Nothing
            End Set
        End Property


        '---------------------------------------------------------------
        ' Nombre         : BeginColor
        ' Descripción    : Nueva propiedad que va a servir de color inicial
        '                  del Gradiente
        '---------------------------------------------------------------
        <Category("Windows Control"), _
         Description("Color Inicial del Gradiente"), _
         Browsable(True)> _
        Public Property BeginColor() As System.Drawing.Color
            Get
                Return clrColorLeft
            End Get
            Set(ByVal Value As System.Drawing.Color)
                clrColorLeft = Value
                ' Refresh repaints immediately instead of waiting for the next paint message;
                ' EndColor and TextAlign do the same.
                Me.Refresh()
            End Set
        End Property


        '---------------------------------------------------------------
        ' Nombre         : EndColor
        ' Descripción    : Nueva propiedad que va a servir de color final
        '                  del Gradiente
        '---------------------------------------------------------------
        <Category("Windows Control"), _
         Description("Color Final del Gradiente"), _
         Browsable(True)> _
        Public Property EndColor() As System.Drawing.Color
            Get
                Return clrColorRight
            End Get
            Set(ByVal Value As System.Drawing.Color)
                clrColorRight = Value
                Me.Refresh()
            End Set
        End Property


        '---------------------------------------------------------------
        ' Nombre         : TextAlign
        ' Descripción    : Alineación del texto en nuestro Label
        '---------------------------------------------------------------
        <Browsable(True), _
        Description("Alineación horizontal del texto"), _
        Category("Windows Control")> _
        Public Overrides Property TextAlign() As System.Drawing.ContentAlignment
            Get
                ' Maps the stored StringAlignment back to a Middle ContentAlignment; assigning to
                ' TextAlign inside the getter sets the returned value.
                Select Case Me.sfTextAlign
                    Case StringAlignment.Center
                        TextAlign = ContentAlignment.MiddleCenter
                    Case StringAlignment.Near
                        TextAlign = ContentAlignment.MiddleLeft
                    Case StringAlignment.Far
                        TextAlign = ContentAlignment.MiddleRight
                End Select
            End Get
            Set(ByVal Value As System.Drawing.ContentAlignment)
                ' Only MiddleCenter, MiddleLeft and MiddleRight are kept as given, and every other
                ' value falls to Near. For example, setting TopRight or BottomRight stores Near,
                ' and the getter then reports MiddleLeft.
                Select Case Value
                    Case System.Drawing.ContentAlignment.MiddleCenter
                        Me.sfTextAlign = StringAlignment.Center
                    Case System.Drawing.ContentAlignment.MiddleLeft
                        Me.sfTextAlign = StringAlignment.Near
                    Case System.Drawing.ContentAlignment.MiddleRight
                        Me.sfTextAlign = StringAlignment.Far
                    Case Else
                        Me.sfTextAlign = StringAlignment.Near
                End Select
                Me.Refresh()
            End Set
        End Property

        '---------------------------------------------------------------
        ' Nombre         : WndProc
        '---------------------------------------------------------------
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' The message gets its normal processing first and is only checked afterwards.
            MyBase.WndProc(m)

            ' WM_THEMECHANGED is the Windows message sent when the visual theme changes.
            Const WM_THEMECHANGED As Integer = &H31A

            ' On a theme change the colours go back to ControlDarkDark and ControlLightLight,
            ' which differ from the ActiveCaption/Control pair set in the constructor; no Refresh
            ' is requested here.
            If m.Msg = WM_THEMECHANGED Then
                clrColorLeft = SystemColors.ControlDarkDark
                clrColorRight = SystemColors.ControlLightLight
            End If
        End Sub

    End Class

End Namespace
