' Event data that carries one primary-key string, set once in the constructor and readable by
' handlers only.
Imports CynoRex.DataLayer
Imports CynoRex.MetroLib.Controls
Public Class BarraSuplementosEventArgs
    Inherits EventArgs
    Private strPrimaryKey As String
    Public Sub New(ByVal PrimaryKey As String)
        ' The key is stored as given, so Nothing or an empty string passes through unchanged.
        strPrimaryKey = PrimaryKey
    End Sub
    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property
End Class
