''' <summary>
''' Sets the window caption of the splash form's default instance.
''' </summary>
Public Class vgeSplash
    Public Shared Sub Caption(ByVal sTitulo As String)
        ' My.Forms creates the default instance if none exists yet.
        My.Forms.vgeSplash.Text = sTitulo
    End Sub

End Class
