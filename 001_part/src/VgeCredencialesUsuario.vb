Imports System.Web.Services.Protocols
Imports System.Data.SqlClient

''' <summary>
''' Cabecera SOAP con las credenciales del usuario que llama al servicio.
''' </summary>
Public Class VgeCredencialesUsuario
    Inherits SoapHeader

    Public Usuario As String
    Public Password As String

    ''' <summary>
    ''' Comprueba el usuario y la clave contra los usuarios de la base de datos del cliente
    ''' (tabla Usuarios, usuarios con Credenciales activadas).
    ''' </summary>
    Public Function ComprobarCredenciales(ByVal sCnx As String) As Boolean
        If Usuario Is Nothing OrElse Usuario = "" Then Return False

        Dim oCnx As SqlConnection = Nothing
        Try
            oCnx = New SqlConnection(sCnx)
            oCnx.Open()
            Dim oCmd As New SqlCommand("SELECT COUNT(*) FROM Usuarios WHERE Codigo=@Usuario AND ISNULL(Clave,'')=@Password AND Credenciales=1", oCnx)
            oCmd.Parameters.AddWithValue("@Usuario", Usuario)
            oCmd.Parameters.AddWithValue("@Password", If(Password, ""))
            Return CInt(oCmd.ExecuteScalar()) > 0
        Catch ex As Exception
            Return False
        Finally
            If Not oCnx Is Nothing Then oCnx.Dispose()
        End Try
    End Function
End Class
