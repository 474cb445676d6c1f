''' <summary>
''' Event data carrying one primary key string, fixed at construction and exposed only through a
''' read-only property.
''' </summary>
Public Class BarraFamiliasEventArgs
    Inherits System.EventArgs
    Private strPrimaryKey As String

    Public Sub New(ByVal PrimaryKey As String)
        strPrimaryKey = PrimaryKey
    End Sub

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property

End Class
