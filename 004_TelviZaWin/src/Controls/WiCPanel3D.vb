' Panel whose 3D border sinks while the mouse is pressed and rises again on release. The mouse
' handlers swap mBorder3DActual between the normal and pressed styles and invalidate. OnPaint then
' draws that style just inside the client area, after the base painting.
Imports System.ComponentModel

Namespace Controls

Public Class WiCPanel3D

    Public Sub New()
        InitializeComponent()

        mBorder3DActual = System.Windows.Forms.Border3DStyle.Raised
        mBorder3DStyle = System.Windows.Forms.Border3DStyle.Raised
        MBorder3DStylePressed = System.Windows.Forms.Border3DStyle.Sunken

        MyBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter 'Posicion Inicial Centro Editable en Propiedades
    End Sub

#Region "Propiedades Privadas"
    ''' <summary>
    ''' Style that OnPaint draws; it takes the normal style at rest and the pressed style between
    ''' mouse down and mouse up.
    ''' </summary>
    Private mBorder3DActual As System.Windows.Forms.Border3DStyle
    Private mBorder3DStyle As System.Windows.Forms.Border3DStyle
    Private mBorder3DStylePressed As System.Windows.Forms.Border3DStyle
#End Region

#Region "Propiedades Publicas"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As Rectangle = Me.ClientRectangle
        ' Insetting by one pixel keeps the border inside the client area: a 100 x 40 client area
        ' gives a border rectangle at (1, 1) sized 98 x 38.
        r.Inflate(-1, -1)
        ControlPaint.DrawBorder3D(e.Graphics, r, mBorder3DActual)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        mBorder3DActual = mBorder3DStylePressed
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        mBorder3DActual = mBorder3DStyle
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Hidden from the designer and from code completion; the empty getter returns BorderStyle.None
    ''' and the setter discards the value, so the base border style is never changed through this
    ''' property.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overrides Property BorderStyle() As BorderStyle
        Get

        End Get
        Set(ByVal Value As BorderStyle)

        End Set
    End Property

    <Category("TelviZa"), Browsable(True), Description("Estilo del borde del panel")> _
    Public Property Border3DStyle() As System.Windows.Forms.Border3DStyle
        Get
            Return mBorder3DStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.Border3DStyle)
            mBorder3DStyle = Value
            mBorder3DActual = mBorder3DStyle
            Invalidate()
        End Set
    End Property

    <Category("TelviZa"), Description("Estilo del borde al pulsar el panel"), Browsable(True)> _
    Public Property Border3DStylePressed() As System.Windows.Forms.Border3DStyle
        Get
            Return mBorder3DStylePressed
        End Get
        Set(ByVal Value As System.Windows.Forms.Border3DStyle)
            ' The style in use is not touched, so a new pressed style shows from the next mouse
            ' down.
            mBorder3DStylePressed = Value
            Invalidate()
        End Set
    End Property
#End Region

    <Description("Texto del Panel"), Category("TelviZa"), Browsable(True)> Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get

        Set(ByVal Value As String)
            MyBase.Text = Value
            Invalidate()
        End Set
    End Property

End Class
End Namespace
