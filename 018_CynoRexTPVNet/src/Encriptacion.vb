''' <summary>
''' Clase con las funciones para encriptar datos
''' </summary>
Public Class Encriptacion


    ''' <summary>
    ''' Swaps each character by position: a character found in one alphabet string is replaced by
    ''' the character at the same position in the other, and decryption uses the two strings the
    ''' other way round.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim i As Integer
        Dim x As Integer
        ' Rutina Encriptacion 

        If bModoEncriptacion Then
            ' Only the first 255 characters are handled; the loop stops early at the end of the
            ' text, and characters missing from the alphabet stay unchanged.
            For i = 1 To 255
                If Len(Mid(Text, i, 1)) = 0 Then Exit For
                x = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, i, 1))
                If x > 0 Then
                    Text = Left(Text, i - 1) + Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", x, 1) + Mid(Text, i + 1)
                End If
            Next
        Else ' Rutina Desencriptacion	
            For i = 1 To 255
                If Len(Mid(Text, i, 1)) = 0 Then Exit For
                x = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, i, 1))
                If x > 0 Then Text = Left(Text, i - 1) + Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", x, 1) + Mid(Text, i + 1)
            Next
        End If
        Return Text

    End Function


End Class
