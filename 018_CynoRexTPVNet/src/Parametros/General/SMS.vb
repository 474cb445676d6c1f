' Reads the SMS message texts, the wait time for sending and the mobile number for cash-count
' notices from the General/SMS parameters into shared fields, once per process. Callers construct
' SMS and then read the shared fields. Nothing else in this class writes them.
Namespace Parametros.General

    Public Class SMS

        Public Shared Instancia As Integer = 0
        Public Shared strSMSEncargos As String
        Public Shared strSMSFidelizacion As String
        Public Shared strSMSVentas As String
        Public Shared strSMSVarios As String
        Public Shared iSMSTiempoEspera As Integer
        Public Shared sMovilArqueo As String

        Public Sub New()


            Const NombreSeccion As String = "General"
            Const NombreGrupo As String = "SMS"

            ' Instancia is set before any read, so later New() calls skip the whole block. If a
            ' read throws, the remaining fields stay unloaded and the load is not tried again.
            If Instancia = 0 Then
                Instancia = 1
                strSMSEncargos = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "EncargosTextoSms", "")
                strSMSFidelizacion = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "FidelizacionTextoSms", "")
                strSMSVentas = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "VentasTextoSms", "")
                strSMSVarios = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "VariosTextoSms", "")
                iSMSTiempoEspera = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "TiempoEsperaEnvioSms", 0)
                sMovilArqueo = CynoRex.TPV.Net.Parametros.[Shared].CargaValor(NombreSeccion, NombreGrupo, "MovilAvisosArqueo", "")
            End If
        End Sub

    End Class

End Namespace
