''' <summary>
''' Keeps the server, database, user and password values shared by the whole program; only the first
''' instance created clears them, so later instances keep whatever values were set since.
''' </summary>
Public Class ConnectionParams
    Public Shared Server As String = ""
    Public Shared Database As String = ""
    Public Shared User As String = ""
    Public Shared Pwd As String = ""

    Private Shared Instancia As Integer = 0

    Public Sub New()
        If Instancia = 0 Then
            Instancia = 1
            Server = ""
            Database = ""
            User = ""
            Pwd = ""
        End If
    End Sub
End Class
