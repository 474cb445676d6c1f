Namespace Controls

''' <summary>
''' Dibujo con el tema visual de la aplicación para un control. Sin tema activo se dibuja con
''' el color de fondo del padre.
''' </summary>
Public Class XPThemeManager

    Private oControl As Control
    Private strClase As String

    Public Sub New(ByVal Control As Control)
        oControl = Control
    End Sub

    Public Shared ReadOnly Property IsAppThemed() As Boolean
        Get
            Return Application.RenderWithVisualStyles
        End Get
    End Property

    Public Sub OpenThemeData(ByVal Clase As String)
        strClase = Clase
    End Sub

    Public Sub CloseThemeData()
        strClase = Nothing
    End Sub

    ''' <summary>
    ''' Dibuja la parte indicada (4 = marco de grupo) en Rect, recortado a Clip.
    ''' </summary>
    Public Sub DrawThemeBackground(ByVal g As Graphics, ByVal Parte As Integer, ByVal Estado As Integer, ByVal Rect As Rectangle, ByVal Clip As Rectangle)
        Dim oRegion As Region = g.Clip
        g.SetClip(Clip)
        If Parte = 4 Then
            ControlPaint.DrawBorder3D(g, Rect, Border3DStyle.Etched)
        Else
            ControlPaint.DrawButton(g, Rect, If(Estado = Enumerators.GROUPBOX_STATES.GBS_DISABLED, ButtonState.Inactive, ButtonState.Normal))
        End If
        g.Clip = oRegion
    End Sub

    Public Sub DrawThemeParentBackground(ByVal g As Graphics, ByVal Rect As Rectangle)
        Dim clrFondo As Color = SystemColors.Control
        If oControl IsNot Nothing AndAlso oControl.Parent IsNot Nothing Then clrFondo = oControl.Parent.BackColor
        Using b As New SolidBrush(clrFondo)
            g.FillRectangle(b, Rect)
        End Using
    End Sub

End Class

''' <summary>
''' Estados de las partes del tema que se dibujan.
''' </summary>
Public Class Enumerators
    Public Enum GROUPBOX_STATES
        GBS_NORMAL = 1
        GBS_DISABLED = 2
    End Enum
End Class

End Namespace
