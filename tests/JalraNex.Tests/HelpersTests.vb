' Checks two drawing and colour helpers on in-memory values. RenderBitmap must draw a red 4×4
' bitmap over a white one, compared at the centre pixel as ARGB. Color2RGB must split a negative
' Long into three components that come out non-negative.
Imports System.Drawing
Imports Xunit

' The drawing and colour helpers of 007_TelviZaWinHelpers, which this project references.
Public Class HelpersTests

    <Fact>
    Public Sub RenderBitmapDibujaElBitmapEnUnaSuperficieDeDibujo()
        Using oOrigen As New Bitmap(4, 4), oDestino As New Bitmap(4, 4)
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(oOrigen)
                g.Clear(System.Drawing.Color.Red)
            End Using
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(oDestino)
                g.Clear(System.Drawing.Color.White)
                Assert.True(TelviZa.Win.Helpers.Graphics.RenderBitmap(g, oOrigen))
            End Using
            ' The pixel is read after the Graphics has been disposed, so all drawing on the target
            ' bitmap is finished.
            Assert.Equal(System.Drawing.Color.Red.ToArgb(), oDestino.GetPixel(2, 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Color2RGBLeeUnColorNegativoComoSinSigno()
        ' &H80000005 as a Long: red 5, green 0, the high word 32768.
        Dim lRojo, lVerde, lAzul As Long
        ' The three components come back through the argument variables, which start at zero.
        TelviZa.Win.Helpers.Color.Color2RGB(-2147483643L, lRojo, lVerde, lAzul)
        Assert.Equal(New Long() {5, 0, 32768}, New Long() {lRojo, lVerde, lAzul})
    End Sub

End Class
