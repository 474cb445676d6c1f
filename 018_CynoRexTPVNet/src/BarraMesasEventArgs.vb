''' <summary>
''' Event data that carries a primary key and its name as two strings; both are set once in the
''' constructor and then exposed only through read-only properties.
''' </summary>
Public Class BarraMesasEventArgs
    Inherits EventArgs

    Private strPrimaryKey As String
    Private strPrimaryKeyNombre As String

    Public Sub New(ByVal PrimaryKey As String, ByVal PrimaryKeyNombre As String)
        strPrimaryKey = PrimaryKey
        strPrimaryKeyNombre = PrimaryKeyNombre
    End Sub

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyNombre() As String
        Get
            Return strPrimaryKeyNombre
        End Get
    End Property

End Class 'BarraMesasEventArgs
