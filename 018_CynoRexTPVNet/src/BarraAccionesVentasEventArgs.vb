''' <summary>
''' Event data that carries an action name, given once at construction and read back unchanged
''' through the read-only Accion property.
''' </summary>
Public Class BarraAccionesVentasEventArgs
    Inherits EventArgs

#Region " Miembros "

    Private strNombreAccion As String

#End Region

#Region " Propiedades "

    Public ReadOnly Property Accion() As String
        Get
            Return strNombreAccion
        End Get
    End Property

#End Region

#Region " Constructores "

    Public Sub New(ByVal NombreAccion As String)
        MyBase.New()
        ' The name is stored without checks, so Nothing or an empty string reaches handlers as
        ' given.
        strNombreAccion = NombreAccion
    End Sub

#End Region

End Class
