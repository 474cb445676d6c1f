''' <summary>
''' Clase de funciones para tratamiento de valores numéricos
''' </summary>
''' <remarks></remarks>
Public Class Numerics

    ''' <summary>
    ''' Genera un nuevo valor Long para el ID de proceso
    ''' </summary>
    ''' <returns>Valor Long único de proceso</returns>
    ''' <remarks></remarks>
    Public Shared Function NewProcessId() As Long
        Randomize()
        Return CLng(Format(Now, "ddMMyyHHmmss") & Format(Int(9999 * Rnd()), "0000"))
    End Function

End Class
