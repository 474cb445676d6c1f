''' <summary>
''' The on-screen keyboard the sales screens pop up over a field: the keyboard of
''' TelviZa.Win.Forms placed along the bottom of the window that opened it (PadreTop,
''' PadreHeight, PadreWight, LeftVenta) above its status bar (HeightStatus).
''' </summary>
Public Class frmTecladoEmergente
    Inherits TelviZa.Win.Forms.TouchScreenKeyboard

    Public Property PadreTop As Integer
    Public Property PadreHeight As Integer
    Public Property PadreWight As Integer
    Public Property HeightStatus As Integer
    Public Property LeftVenta As Integer
    Public Property NumeroCaracteresMax As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Buffer As String)
        MyBase.New(Buffer)
    End Sub

    Private Sub frmTecladoEmergente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If NumeroCaracteresMax > 0 Then
            ' The keyboard's text box limits what can be typed, like the field it edits.
            For Each oControl As Object In Me.Controls.Find("txtBuffer", True)
                oControl.Properties.MaxLength = NumeroCaracteresMax
            Next
        End If
        If PadreHeight > 0 OrElse PadreWight > 0 Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Top = Math.Max(0, PadreTop + PadreHeight - HeightStatus - Me.Height)
            Me.Left = Math.Max(0, LeftVenta + (PadreWight - Me.Width) \ 2)
        End If
    End Sub

End Class
