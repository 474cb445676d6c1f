' Reads the Cliente setting once and takes a start character and an end character from bracketed
' groups. blnLectorTarjetasCliente turns on only when a start character was found.
Namespace Parametros.LectorTarjetas
Public Class Lectura
    Public Shared strClienteInicio As String
    Public Shared strClienteFin As String
    Public Shared blnLectorTarjetasCliente As Boolean
    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "LectorTarjetas"
        Dim strZona As String = "Lectura"
        Dim strCliente As String
        If Instancia = 0 Then
            Instancia = 1

            blnLectorTarjetasCliente = False

            strCliente = [Shared].CargaValor(strSeccion, strZona, "Cliente", "")
            ' Only the first character inside each bracket is kept. "[%][?]" gives start "%" and
            ' leaves "[?]", which then gives end "?". Without a leading bracket pair, neither
            ' value is set.
            If Mid(strCliente, 1, 1) = "[" AndAlso InStr(strCliente, "]") > 0 Then
                strClienteInicio = Mid(strCliente, 2, 1)
                strCliente = Mid(strCliente, (InStr(strCliente, "]") + 1))
            End If
            If Mid(strCliente, 1, 1) = "[" AndAlso InStr(strCliente, "]") > 0 Then
                strClienteFin = Mid(strCliente, 2, 1)
            End If

            If strClienteInicio <> "" Then
                blnLectorTarjetasCliente = True
            End If

        End If
    End Sub
End Class
End Namespace
