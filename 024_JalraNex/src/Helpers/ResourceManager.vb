Namespace Helpers
    ''' <summary>
    ''' Reads resources embedded in the executing assembly by base name.
    ''' </summary>
    Public Class ResourceManager

        Private rmgResourceManager As System.Resources.ResourceManager
        Private strResourceFileName As String = ""

        ''' <summary>
        ''' The fields are held per instance, so each instance reads from the base name it was
        ''' created with.
        ''' </summary>
        Public Sub New(ByVal ResourceFileName As String)
            strResourceFileName = ResourceFileName
            rmgResourceManager = New System.Resources.ResourceManager(strResourceFileName, System.Reflection.Assembly.GetExecutingAssembly())
        End Sub

        Public Function GetResource(ByVal ResourceName As String) As Object
            Try
                ' Returns Nothing when the lookup throws.
                GetResource = rmgResourceManager.GetObject(ResourceName)
            Catch ex As Exception
                GetResource = Nothing
            End Try
        End Function

    End Class
End Namespace
