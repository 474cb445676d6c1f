Option Explicit On 
Option Strict On

Namespace Helpers
    ''' <summary>
    ''' Both fields are held per instance, so each instance reads from the base name it was
    ''' created with.
    ''' </summary>
    Public Class ResourceManager

        Private rmgResourceManager As System.Resources.ResourceManager
        Private strResourceFileName As String = ""

        Public Sub New(ByVal ResourceFileName As String)
            strResourceFileName = ResourceFileName
            ' The base name is resolved only against this assembly. It must be the full manifest
            ' resource name without the ".resources" suffix.
            rmgResourceManager = New System.Resources.ResourceManager(strResourceFileName, System.Reflection.Assembly.GetExecutingAssembly)
        End Sub

#Region " Miembros compartidos "

        ''' <summary>
        ''' Obtiene el recurso con el nombre solicitado. En el caso de imágenes manda un 
        ''' objeto Image que se puede convertir al tipo que se quiera. Por ejemplo:
        ''' 
        ''' Label1.Image = CType(oRecursos.GetResource("imgLabel1"), Drawing.Bitmap)
        ''' </summary>
        ''' <param name="ResourceName">Nombre del Recurso</param>
        ''' <returns>Objeto Bitmap o Image, en función del tipo que tenga</returns>
        Public Function GetResource(ByVal ResourceName As String) As Object
            ' Any exception, including a missing resource file or no instance ever created, yields
            ' Nothing, so callers must check for Nothing before casting.
            Try
                Return rmgResourceManager.GetObject(ResourceName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

    End Class

End Namespace
