' Loads the customer-display settings once into shared fields that other code reads through the
' class, not through an instance. The first constructor call reads the
' "VisorCliente"/"Configuracion" keys through CargaValor, and the Instancia guard makes every
' later construction do nothing. dttVisor is declared here but never filled by this constructor.
Namespace Parametros.VisorCliente
Public Class Configuracion
    Public Shared Instancia As Integer = 0

    ' Establece el numero de periférico para de la impresora 
    ' para imprimir el visor del cliente
    Public Shared intNumeroDePeriferico As Integer
    Public Shared intTiempoInactividad As Integer
    Public Shared dttVisor As DataTable
    Public Shared strFicheroDocumentoDetalle As String
    Public Shared strFicheroDocumentoTotales As String
    Public Shared strFicheroDocumentoInicioVisor As String
    Public Shared strFicheroDocumentoFinVisor As String

    Public Sub New()
        Dim strSeccion As String = "VisorCliente"
        Dim strClave As String = "Configuracion"

        ' Instancia is set to 1 before any value is read, so only the first New loads settings.
        ' Later instances keep the shared values already in place.
        If Instancia = 0 Then
            Instancia = 1

            ' ------------------------------------------------------------------------
            ' Establece el numero de periférico para de la impresora 
            ' para imprimir el visor del cliente
            ' ------------------------------------------------------------------------
            intNumeroDePeriferico = CargaValor(strSeccion, strClave, "NumeroDePeriferico", 0)
            ' The fourth argument of each CargaValor call is the fallback file name that is passed
            ' in for the key.
            strFicheroDocumentoDetalle = CargaValor(strSeccion, strClave, "FicheroDocumentoDetalle", "VisorClienteDetalle.dti")
            strFicheroDocumentoTotales = CargaValor(strSeccion, strClave, "FicheroDocumentoTotales", "VisorClienteTotales.dti")
            strFicheroDocumentoInicioVisor = CargaValor(strSeccion, strClave, "FicheroDocumentoInicio", "VisorClienteInicio.dti")
            strFicheroDocumentoFinVisor = CargaValor(strSeccion, strClave, "FicheroDocumentoFin", "VisorClienteFin.dti")
            ' The fallback here is 30, while the peripheral number falls back to 0.
            intTiempoInactividad = CargaValor(strSeccion, strClave, "TiempoInactividad", 30)
        End If
    End Sub
End Class
End Namespace
