''' <summary>
''' Funciones de fechas para construir condiciones SQL (formato dd/MM/yyyy, estilo 103)
''' </summary>
''' <remarks></remarks>
Public Class DateTime

    Public Shared Function Date2StartDateTime(ByVal Fecha As Date) As String
        Return Fecha.ToString("dd/MM/yyyy 00:00:00", Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function Date2EndDateTime(ByVal Fecha As Date) As String
        Return Fecha.ToString("dd/MM/yyyy 23:59:59", Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
