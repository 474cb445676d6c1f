Public Class ConnectionParams
    Private Shared Instancia As Int32 = 0
    Public Shared Server As String = ""
    Public Shared Database As String = ""
    Public Shared User As String = ""
    Public Shared Pwd As String = ""
    Public Sub New()
        ' Instancia is shared and starts at 0, so only the first New clears all shared connection
        ' values.
        If Instancia = 0 Then
            Instancia = 1
            Server = ""
            Database = ""
            User = ""
            Pwd = ""
        End If
    End Sub
End Class
