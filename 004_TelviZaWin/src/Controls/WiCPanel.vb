' Panel that paints its background from the parent through XPThemeManager, using the "BUTTON"
' theme class, whenever the application is reported as themed or its BackColor is not fully
' opaque; otherwise it uses the normal background fill.
Namespace Controls

Public Class WiCPanel
    Inherits Panel

    Private mgr As XPThemeManager

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.SupportsTransparentBackColor, True)

        mgr = New XPThemeManager(Me)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' And evaluates both sides; the plain fill is used only when the application is unthemed
        ' and the BackColor alpha is 255.
        If (Not XPThemeManager.IsAppThemed And Me.BackColor.A = 255) Then
            MyBase.OnPaintBackground(pe)
        Else
            mgr.OpenThemeData("BUTTON")
            mgr.DrawThemeParentBackground(pe.Graphics, Me.ClientRectangle)
            mgr.CloseThemeData()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' When themed, the background is drawn before the Paint event is raised.
        If (Not XPThemeManager.IsAppThemed) Then
            MyBase.OnPaint(pe)
        Else
            OnPaintBackground(pe)
            MyBase.OnPaint(pe)
        End If
    End Sub
End Class
End Namespace
