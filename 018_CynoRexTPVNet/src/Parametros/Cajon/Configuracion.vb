' Loads cash-drawer settings, including three external cash-handling integrations, into shared
' fields on the first construction of Configuracion, guarded by Instancia like the other settings
' classes. Values come from CargaValor under section "Cajon" and unit "Configuracion", and a flag
' is True only for the exact text "1". Two settings are adjusted after loading so that an empty
' value does not leave them inconsistent.
Namespace Parametros.Cajon
    Public Class Configuracion

        Public Shared Instancia As Integer = 0

        Public Shared intNumeroDePeriferico As Integer '"Cajon", "Configuracion", "NumeroDePeriferico", 0
        Public Shared dttCajon As DataTable
        Public Shared strCadenaImpresionCajon As String ' "Cajon", "Configuracion", "StringImpresion"
        Public Shared blnIntegracionCashLogyPOS As Boolean '"Cajon", "Configuracion", "IntegracionCashLogyPOS"
        Public Shared strRutaConectorCashLogyPOS As String '"Cajon", "Configuracion", "RutaConectorCashLogyPOS"
        Public Shared strPermisosCashLogyPOS As String '"Cajon", "Configuracion", "PermisosCashLogyPOS"

        Public Shared blnIntegracionCashGuard As Boolean '"Cajon", "Configuracion", "IntegracionCASHGUARD"
        Public Shared blnIntegracionDB2Cash As Boolean '"Cajon", "Configuracion", "IntegracionDB2Cash", 0
        Public Shared strPuertoCashGuard As String '"Cajon", "Configuracion", "PuertoCASHGUARD"
        Public Shared blnAbrirSoloSiMoneda As Boolean  ' "Cajon", "Configuracion", "AbrirSoloSiMoneda"
        Public Shared strIPDB2Cash As String

        Sub New()
            Dim strCentro As String = "Cajon"
            Dim strUnidad As String = "Configuracion"

            If Configuracion.Instancia = 0 Then
                Configuracion.Instancia = 1

                ' The loaded value is assigned straight to an Integer through implicit conversion,
                ' so non-numeric text makes the constructor throw with Instancia already set to 1.
                Configuracion.intNumeroDePeriferico = CargaValor(strCentro, strUnidad, "NumeroDePeriferico", 0) ' "Cajon", "Configuracion", "NumeroDePeriferico", 0
                Configuracion.blnIntegracionCashLogyPOS = (CargaValor(strCentro, strUnidad, "IntegracionCashLogyPOS", 0) = "1") ' "Cajon", "Configuracion", "IntegracionCashLogyPOS"
                Configuracion.strRutaConectorCashLogyPOS = CargaValor(strCentro, strUnidad, "RutaConectorCashLogyPOS", "C:\Cashlogy\CashlogyConnector\CashlogyConnector.exe") ' "Cajon", "Configuracion", "RutaConectorCashLogyPOS"
                ' The default path is repeated here so that a stored but empty value also falls
                ' back to the default connector executable.
                If Configuracion.strRutaConectorCashLogyPOS = "" Then Configuracion.strRutaConectorCashLogyPOS = "C:\Cashlogy\CashlogyConnector\CashlogyConnector.exe" '"Cajon", "Configuracion", "RutaConectorCashLogyPOS"
                Configuracion.strPermisosCashLogyPOS = CargaValor(strCentro, strUnidad, "PermisosCashLogyPOS", "") ' "Cajon", "Configuracion", "PermisosCashLogyPOS"

                Configuracion.blnIntegracionCashGuard = (CargaValor(strCentro, strUnidad, "IntegracionCASHGUARD", 0) = "1") '"Cajon", "Configuracion", "IntegracionCASHGUARD"
                Configuracion.strPuertoCashGuard = CargaValor(strCentro, strUnidad, "PuertoCASHGUARD", "") ' "Cajon", "Configuracion", "PuertoCASHGUARD"
                ' The integration flag is forced off when no port is configured. A loaded "1" with
                ' an empty port still ends as False, so whenever blnIntegracionCashGuard is True,
                ' strPuertoCashGuard is non-empty.
                If Configuracion.strPuertoCashGuard = "" Then Configuracion.blnIntegracionCashGuard = False ' "Cajon", "Configuracion", "PuertoCASHGUARD"
                Configuracion.blnAbrirSoloSiMoneda = (CargaValor(strCentro, strUnidad, "AbrirSoloSiMoneda", 0) = "1") ' "Cajon", "Configuracion", "AbrirSoloSiMoneda"
                Configuracion.blnIntegracionDB2Cash = (CargaValor(strCentro, strUnidad, "IntegracionDB2Cash", 0) = "1") ' "Cajon", "Configuracion", "IntegracionDB2Cash", 0
                ' The address defaults to "." rather than empty, and it is read whether or not
                ' blnIntegracionDB2Cash is set.
                Configuracion.strIPDB2Cash = CargaValor(strCentro, strUnidad, "IPDB2Cash", ".") ' "Cajon", "Configuracion", "IPDB2Cash", "."

            End If

        End Sub

    End Class
End Namespace
