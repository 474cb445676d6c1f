Namespace Helpers
    ''' <summary>
    ''' Reads images and other objects from a resource set embedded in this program, for
    ''' example New ResourceManager("CynoRex.Tpv.Net.Imagenes").GetResource("SplashTpvNet.png").
    ''' </summary>
    Public Class ResourceManager

        Private rmgResourceManager As System.Resources.ResourceManager
        Private strResourceFileName As String = ""

        Public Sub New(ByVal ResourceFileName As String)
            strResourceFileName = ResourceFileName
            rmgResourceManager = New System.Resources.ResourceManager(strResourceFileName, System.Reflection.Assembly.GetExecutingAssembly)
        End Sub

        ''' <summary>
        ''' Returns the resource of that name, or Nothing when the set or the name is missing.
        ''' </summary>
        Public Function GetResource(ByVal ResourceName As String) As Object
            Try
                Return rmgResourceManager.GetObject(ResourceName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class
End Namespace
