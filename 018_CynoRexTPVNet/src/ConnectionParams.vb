Public Class ConnectionParams
    Private Instancia As Int32 = 0
    Public Shared Server As String = ""
    Public Shared Database As String = ""
    Public Shared User As String = ""
    Public Shared Pwd As String = ""
    Public Sub New()
        ' Instancia is per object and starts at 0, so every New clears all shared connection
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
