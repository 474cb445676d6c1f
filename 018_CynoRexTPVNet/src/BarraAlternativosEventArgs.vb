''' <summary>
''' Carries a primary key string to event handlers; the constructor sets it once, and afterwards it
''' can only be read.
''' </summary>
Public Class BarraAlternativosEventArgs
    Inherits EventArgs 'muy importante heredar de EventArgs

    Private strPrimaryKey As String

    Public Sub New(ByVal PrimaryKey As String)

        strPrimaryKey = PrimaryKey

    End Sub

    ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get

    End Property

 
End Class
