Namespace Parametros.Balanza

    ''' <summary>
    ''' Scale settings, loaded once behind the Instancia guard. This constructor does not fill
    ''' dttBalanza.
    ''' </summary>
    Public Class Configuracion

        Public Shared Instancia As Integer = 0

        Public Shared intNumeroDePeriferico As Integer ' "Balanza", "Configuracion", "NumeroDePeriferico", 0
        Public Shared intReintentos As Integer ' "Balanza", "Configuracion", "Reintentos", 3
        Public Shared dttBalanza As DataTable
        Public Shared blnActivarPLU As Boolean ' "Balanza", "Configuracion", "ActivarPLU"
        Public Shared sArchivoLectura As String ' "Balanza", "Configuracion", "ArchivoLectura"
        Public Shared sCodigoLecturaArchivo As String ' "Balanza", "Configuracion", "CodigoLecturaArchivo"
        Public Shared sInicioCodigoLectura As String ' "Balanza", "Configuracion", "InicioCodigoBarrasLectura"
        Public Shared sCodigoArticuloVarios As String ' "Balanza", "Configuracion", "ArticulosMaster"
        Public Shared sSerieBalanzaRX As String ' "Balanza", "Configuracion", "SerieBalanzaRX", "A"
        Public Shared blnVisorDoblePantalla As Boolean ' "Balanza", "Configuracion", "VisorDoblePantalla"
        Public Shared iAltoCodigoBarrasBMP As Integer ' "Balanza", "Configuracion", "AltoCodigoBarrasBMP", 65
        Public Shared iAnchoCodigoBarrasBMP As Integer ' "Balanza", "Configuracion", "AnchoCodigoBarrasBMP", 170
        Public Shared blnAvisoTotalPesoTicket As Boolean ' "Balanza", "Configuracion", "AvisoTotalPesoTicket"

        Sub New()
            Dim strCentro As String = "Balanza"
            Dim strUnidad As String = "Configuracion"

            If Configuracion.Instancia = 0 Then
                Configuracion.Instancia = 1

                ' The defaults here are passed as numbers. CInt still throws on any non-numeric
                ' stored text, which stops the load at that field.
                Configuracion.intNumeroDePeriferico = CInt(CargaValor(strCentro, strUnidad, "NumeroDePeriferico", 0)) ' "Balanza", "Configuracion", "NumeroDePeriferico", 0
                ' Three retries when the key is missing.
                Configuracion.intReintentos = CInt(CargaValor(strCentro, strUnidad, "Reintentos", 3)) ' "Balanza", "Configuracion", "Reintentos", 3
                ' The flags still compare against the string "1", so only exactly "1" turns them
                ' on.
                Configuracion.blnActivarPLU = (CargaValor(strCentro, strUnidad, "ActivarPLU", 0) = "1") ' "Balanza", "Configuracion", "ActivarPLU"
                Configuracion.sArchivoLectura = CargaValor(strCentro, strUnidad, "ArchivoLectura", "") ' "Balanza", "Configuracion", "ArchivoLectura"
                Configuracion.sCodigoLecturaArchivo = CargaValor(strCentro, strUnidad, "CodigoLecturaArchivo", "") ' "Balanza", "Configuracion", "CodigoLecturaArchivo"
                Configuracion.sInicioCodigoLectura = CargaValor(strCentro, strUnidad, "InicioCodigoBarrasLectura", "") ' "Balanza", "Configuracion", "InicioCodigoBarrasLectura"
                Configuracion.sCodigoArticuloVarios = CargaValor(strCentro, strUnidad, "ArticulosMaster", "") ' "Balanza", "Configuracion", "ArticulosMaster"
                ' The series defaults to "A".
                Configuracion.sSerieBalanzaRX = CargaValor(strCentro, strUnidad, "SerieBalanzaRX", "A") ' "Balanza", "Configuracion", "SerieBalanzaRX", "A"
                Configuracion.blnVisorDoblePantalla = (CargaValor(strCentro, strUnidad, "VisorDoblePantalla", 0) = "1") ' "Balanza", "Configuracion", "VisorDoblePantalla"
                ' The barcode bitmap defaults to a height of 65 and a width of 170.
                Configuracion.iAltoCodigoBarrasBMP = CInt(CargaValor(strCentro, strUnidad, "AltoCodigoBarrasBMP", 65)) ' "Balanza", "Configuracion", "AltoCodigoBarrasBMP", 65
                Configuracion.iAnchoCodigoBarrasBMP = CInt(CargaValor(strCentro, strUnidad, "AnchoCodigoBarrasBMP", 170)) ' "Balanza", "Configuracion", "AnchoCodigoBarrasBMP", 170
                Configuracion.blnAvisoTotalPesoTicket = (CargaValor(strCentro, strUnidad, "AvisoTotalPesoTicket", 0) = "1") ' "Balanza", "Configuracion", "AvisoTotalPesoTicket"

            End If

        End Sub

    End Class
End Namespace
