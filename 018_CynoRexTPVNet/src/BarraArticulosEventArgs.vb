''' <summary>
''' Event data carrying one string key, set once by the constructor and afterwards readable only
''' through a read-only property.
''' </summary>
Public Class BarraArticulosEventArgs
    Inherits EventArgs
    Private strPrimaryKey As String

    Sub New(ByVal PrimaryKey As String)
        strPrimaryKey = PrimaryKey
    End Sub

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property
End Class
