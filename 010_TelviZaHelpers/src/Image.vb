''' <summary>
''' Funciones de tratamiento de imágenes
''' </summary>
''' <remarks></remarks>
Public Class Image

    ''' <summary>
    ''' Calcula el ancho y el alto de la miniatura de la imagen que cabe en Ancho x Alto sin deformarla
    ''' </summary>
    Public Shared Sub DimensionsOfThumbnail(ByVal Imagen As Global.System.Drawing.Image, ByVal Ancho As Integer, ByVal Alto As Integer, ByRef X As Integer, ByRef Y As Integer)
        Dim dblEscala As Double = Math.Min(Ancho / Imagen.Width, Alto / Imagen.Height)
        X = Math.Max(1, CInt(Imagen.Width * dblEscala))
        Y = Math.Max(1, CInt(Imagen.Height * dblEscala))
    End Sub

End Class
