Imports System.Resources
Imports System.Reflection

Namespace Helpers
Public Class ResourceManager

    ''' <summary>
    ''' Shared, so each New replaces the manager for every instance; the last file opened wins.
    ''' </summary>
    Private Shared rmgResourceManager As System.Resources.ResourceManager
    Private Shared strResourceFileName As String = ""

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
