''' <summary>
''' Class for shared network helpers, holding a parameterless TcpListen routine.
''' </summary>
Public Class IPTools

    Public Shared Sub TcpListen()

    End Sub
End Class
