Public Class Color
    ''' <summary>
    ''' Names must match a KnownColor member exactly; any other text falls back to the system
    ''' Control color.
    ''' </summary>
    Public Shared Function ColorFromString(ByVal Color As String) As Drawing.Color
        If [Enum].IsDefined(GetType(KnownColor), Color) Then
            Return Drawing.Color.FromKnownColor(CType([Enum].Parse( _
                GetType(KnownColor), Color), KnownColor))
        End If

        Return Drawing.Color.FromKnownColor( _
            System.Drawing.KnownColor.Control)
    End Function
    ' Take a long integer RGB value lngColor and return it's three components.
    Public Shared Sub Color2RGB(ByVal lngColor As Long, _
    ByRef lngRed As Long, _
    ByRef lngGreen As Long, _
    ByRef lngBlue As Long)
        ' Due to confusing Intel byte-ordering, Long integer color
        ' values are stored as BGR and not RGB. Thus the swapping of
        ' red and blue here.
        If lngColor < 0 Then
            lngColor = 4294967296L + lngColor
        End If

        ' Bytes run blue, green, red from high to low, so 65535 gives blue 0, green 255, red
        ' 255.
        lngBlue = lngColor \ 65536
        lngColor = lngColor - (lngBlue * 65536)
        lngGreen = lngColor \ 256
        lngColor = lngColor - (lngGreen * 256)
        lngRed = lngColor Mod 256
    End Sub
    ''' <summary>
    ''' Values above 16777215 yield a blue over 255, which FromArgb rejects.
    ''' </summary>
    Public Shared Function RGBColor2Color(ByVal lngColor As Long) As Drawing.Color
        Dim lngRed As Long, lngGreen As Long, lngBlue As Long

        Color2RGB(lngColor, lngRed, lngGreen, lngBlue)
        Dim c As Drawing.Color
        c = Drawing.Color.FromArgb(lngRed, lngGreen, lngBlue)
        Return c
    End Function
End Class
