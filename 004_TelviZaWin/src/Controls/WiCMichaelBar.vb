' Draws an animated band, a horizontal two-color gradient that is mirrored, repeated and slid
' across the control. A Windows Forms timer is created the first time the control becomes visible,
' and it calls OnTick, which advances Position by Step and repaints. OnPaint then offsets the
' gradient brush by Position. The timer stops while the control is hidden and is released when the
' control is disposed, and StartColor and EndColor pick the two gradient colors.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Controls

Public Class WiCMichaelBar

#Region "Variables miembro"
    ''' <summary>
    ''' Created lazily in OnVisibleChanged with the timer's default interval, since none is set; it
    ''' is Nothing until the control is first shown and again after ReleaseTimer.
    ''' </summary>
    Private mtimer As System.Windows.Forms.Timer
    Private mposition As Single
    Private mstep As Single
    Private mcolor1 As Color = SystemColors.ControlDarkDark
    Private mcolor2 As Color = SystemColors.ControlLightLight
#End Region

#Region "Inicializacion"

    Public Sub New()
        'Establece Estilos
        SetStyle(ControlStyles.DoubleBuffer, True)

        mposition = 0
        mstep = 5
        Me.TabStop = False
        ' Hooking Disposed stops the timer and removes its Tick handler when the control goes
        ' away, so a pending tick no longer repaints a disposed control.
        AddHandler Me.Disposed, AddressOf ReleaseTimer
    End Sub

#End Region

#Region "Comportamiento"

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim myLinearGradientBrush As LinearGradientBrush
        myLinearGradientBrush = New LinearGradientBrush(Me.Bounds, mColor1, mcolor2, 0, False)
        Try
            ' TileFlipX mirrors the gradient outside its rectangle, so shifting the brush leaves
            ' no gap: dark-to-light is followed by light-to-dark.
            myLinearGradientBrush.WrapMode = Drawing2D.WrapMode.TileFlipX
            myLinearGradientBrush.TranslateTransform(Position, 0, drawing2D.MatrixOrder.Append)
            pe.Graphics.FillRectangle(myLinearGradientBrush, 0, 0, Width, Height)
        Finally
            myLinearGradientBrush.Dispose()
        End Try
        MyBase.OnPaint(pe)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        If Me.Visible Then
            If IsNothing(mtimer) Then
                mtimer = New System.Windows.Forms.Timer()
                AddHandler mtimer.Tick, AddressOf OnTick
            End If
            mtimer.Start()
        ElseIf Not IsNothing(mtimer) Then
            mtimer.Stop()
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The brush is built from Bounds and the fill uses Width and Height, so a resize needs a
        ' full repaint.
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub

    Protected Overridable Sub OnTick(ByVal sender As Object, ByVal args As EventArgs)
        mposition = mposition + [Step]
        ' Position cycles from -Width up to Width: with Width 100 and Step 5 it runs 5, 10, ...,
        ' 100, then 105 exceeds 100 and it jumps to -100.
        If mposition > Width Then mposition = Width * -1
        Invalidate()
    End Sub

    Private Sub ReleaseTimer(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsNothing(mtimer) Then
            mtimer.Stop()
            RemoveHandler mtimer.Tick, AddressOf OnTick
            mtimer.Dispose()
            mtimer = Nothing
        End If
    End Sub

#End Region

#Region "Propiedades"

    <Category("TelviZa"), Browsable(True), Description("Color Inicial")> Public Property StartColor() As Color
        Get
            Return mcolor1
        End Get
        Set(ByVal Value As Color)
            mcolor1 = Value
            Invalidate()
        End Set
    End Property

    <Category("TelviZa"), Description("Color Final"), Browsable(True)> Public Property EndColor() As Color
        Get
            Return mcolor2
        End Get
        Set(ByVal Value As Color)
            mcolor2 = Value
            Invalidate()
        End Set
    End Property

    <Description("Posicion del color inicial"), Category("TelviZa"), Browsable(True)> _
    Public Property Position() As Single
        Get
            Return mposition
        End Get
        Set(ByVal Value As Single)
            mposition = Value
            Invalidate()
        End Set
    End Property

    <Category("TelviZa"), Browsable(True), Description("Velocidad")> Public Property [Step]() As Single
        Get
            Return mstep
        End Get
        Set(ByVal Value As Single)
            mstep = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Metodos de sistema"

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' After the base processes message 794, both colors return to the system defaults,
        ' overwriting any StartColor or EndColor set earlier; no repaint is requested here.
        If m.Msg = 794 Then
            mcolor1 = SystemColors.ControlDarkDark
            mcolor2 = SystemColors.ControlLightLight
        End If
    End Sub

#End Region

End Class
End Namespace
