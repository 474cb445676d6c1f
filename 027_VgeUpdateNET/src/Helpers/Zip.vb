Imports ICSharpCode.SharpZipLib.Zip

Namespace Helpers

    Public Class Zip

        ''' <summary>
        ''' Extracts every entry of sFichero into sCarpetaDestino, keeping its folders and overwriting
        ''' files. On failure it returns False with the error text in sMensajeError.
        ''' </summary>
        Public Shared Function UnzipFiles(ByVal sFichero As String, ByVal sCarpetaDestino As String, ByRef sMensajeError As String) As Boolean
            Try
                Dim oZip As New FastZip()
                oZip.ExtractZip(sFichero, sCarpetaDestino, Nothing)
                sMensajeError = ""
                Return True
            Catch ex As Exception
                sMensajeError = ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
