' Loads the scanner's peripheral number and read-check time from the "Scanner/Configuracion"
' settings into shared fields, only on the first construction.
Imports System.Data

Namespace Parametros.Scanner
    Public Class Configuracion
        Public Shared intNumeroDePeriferico As Integer
        Public Shared intTiempoComprobacionLectura As Integer
        Public Shared dttScanner As DataTable
        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim strSeccion As String = "Scanner"
            Dim strGrupo As String = "Configuracion"

            If Instancia = 0 Then
                Instancia = 1

                ' The fallbacks are 0 for the peripheral and 500 for the check time.
                intNumeroDePeriferico = CargaValor(strSeccion, strGrupo, "NumeroDePeriferico", 0)

                intTiempoComprobacionLectura = CargaValor(strSeccion, strGrupo, "TiempoComprobacionLectura", 500)
            End If
        End Sub
    End Class
End Namespace
