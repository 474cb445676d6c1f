' Reads the card-reader settings into shared fields, so the rest of the program uses them as
' class-level values. Each class loads its values the first time it is constructed, pulling them
' through [Shared].CargaValor under section LectorTarjetas with report Fidelizacion or
' TarjetaRegalo. The loyalty maximum-points setting is reduced to a whole number, a whole
' percentage below 100, or an empty string.
Option Strict Off
Option Explicit On 


Namespace Parametros.LectorTarjetas
    Public Class Fidelizacion
        ''' <summary>
        ''' The first constructor call sets this to 1. While it is 1, new instances skip loading, so
        ''' the shared values stay as first read.
        ''' </summary>
        Public Shared Instancia As Integer = 0

        Public Sub New()
            Const SECCION As String = "LectorTarjetas"
            Const INFORME As String = "Fidelizacion"

            If Instancia = 0 Then
                Instancia = 1

                ' Only the exact text "1" turns the loyalty card on; any other value, including
                ' the "0" fallback, leaves it off.
                blnActivadaTarjetaFidelizacion = [Shared].CargaValor(SECCION, INFORME, "ActivadaTarjetaFidelizacion", "0") = "1"
                strPrefijoTarjeta = [Shared].CargaValor(SECCION, INFORME, "PrefijoTarjeta", "")
                strPrefijoTarjeta2 = [Shared].CargaValor(SECCION, INFORME, "PrefijoTarjeta2", "")
                intLongTarjeta = [Shared].CargaValor(SECCION, INFORME, "LongitudCodigoTarjeta", "0")

                strPuntosMaximosADescontar = [Shared].CargaValor(SECCION, INFORME, "PuntosMaximosADescontar", "")
                'aqui mirar si es porcentaje

                If Not IsNumeric(strPuntosMaximosADescontar) Then
                    If InStr(strPuntosMaximosADescontar, "%") > 0 Then
                        If IsNumeric(Mid(strPuntosMaximosADescontar, 1, InStr(strPuntosMaximosADescontar, "%") - 1)) Then
                            If CInt(Mid(strPuntosMaximosADescontar, 1, InStr(strPuntosMaximosADescontar, "%") - 1)) > 99 Then
                                strPuntosMaximosADescontar = ""
                            Else
                                strPuntosMaximosADescontar = CInt(Mid(strPuntosMaximosADescontar, 1, InStr(strPuntosMaximosADescontar, "%") - 1)) & "%"
                            End If
                        Else
                            strPuntosMaximosADescontar = ""
                        End If
                    Else
                        strPuntosMaximosADescontar = ""
                    End If
                Else
                    strPuntosMaximosADescontar = CInt(strPuntosMaximosADescontar)
                End If
            End If
        End Sub

        Public Shared blnActivadaTarjetaFidelizacion As Boolean
        Public Shared strPrefijoTarjeta As String
        Public Shared intLongTarjeta As Integer
        Public Shared strPuntosMaximosADescontar As String
        Public Shared strPrefijoTarjeta2 As String 'Para clientes con 2 formatos de tarjeta con distinto prefijo
    End Class

    Public Class TarjetaRegalo
        Public Shared Instancia As Integer = 0
        Public Sub New()
            Const SECCION As String = "LectorTarjetas"
            Const INFORME As String = "TarjetaRegalo"

            If Instancia = 0 Then
                Instancia = 1
                strPrefijoTarjeta = [Shared].CargaValor(SECCION, INFORME, "PrefijoTarjeta", "")
                intLongTarjeta = [Shared].CargaValor(SECCION, INFORME, "LongitudCodigoTarjeta", 0)
                intClienteTarjeta = [Shared].CargaValor(SECCION, INFORME, "ClienteTarjetaRegalo", 0)
            End If
        End Sub
        Public Shared blnActivadaTarjetaRegalo As Boolean
        Public Shared strPrefijoTarjeta As String
        Public Shared intLongTarjeta As Integer
        Public Shared intClienteTarjeta As Integer
    End Class
End Namespace
