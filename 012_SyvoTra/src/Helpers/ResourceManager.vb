Imports System.Resources
Imports System.Reflection

Namespace Helpers
Public Class ResourceManager

    ''' <summary>
    ''' Held per instance, so each instance reads from the file it was created with.
    ''' </summary>
    Private rmgResourceManager As System.Resources.ResourceManager
    Private strResourceFileName As String = ""

    Public Sub New(ByVal ResourceFileName As String)
        strResourceFileName = ResourceFileName
        rmgResourceManager = New System.Resources.ResourceManager(strResourceFileName, System.Reflection.Assembly.GetExecutingAssembly())
    End Sub

    Public Function GetResource(ByVal ResourceName As String) As Object
        Try
            Return rmgResourceManager.GetObject(ResourceName)
        Catch ex As Exception
            ' Lookup failures return Nothing, just like a missing name.
            Return Nothing
        End Try
    End Function

End Class
End Namespace
