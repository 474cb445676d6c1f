' Draws a 2-pixel etched horizontal line that is neither selectable nor a tab stop.
Namespace Controls

''' <summary>
''' Línea horizontal grabada (pareja de WiCVerticalRule).
''' </summary>
Public Class WiCHorizontalRule
    Inherits RuleControlBase

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.Selectable, False)
        ' Repainting on resize keeps the line centred.
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
        Height = 2
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' With Height 10, y = (10 - 2) \ 2 = 4, which centres the 2-pixel band.
        Dim y As Integer = (Height - 2) \ 2
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, y, Width, 2), Border3DStyle.Etched, Border3DSide.Top)
    End Sub

End Class

End Namespace
