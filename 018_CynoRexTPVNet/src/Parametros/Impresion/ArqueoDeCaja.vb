Namespace Parametros.Impresion

    Public Class ArqueoDeCaja

        Public Shared Instancia As Integer = 0

        ' --- Declaracion de Caja ---
        Public Shared strListadoDocumentoDeclaracion() As String
        Public Shared strFicheroDocumentoDeclaracion As String

        Public Shared strFicheroDocumentoImpresoDeclaracion As String
        Public Shared blnFormatoTicketDeclaracion As Boolean
        Public Shared blnGuardarInformesImpresosDeclaracion As Boolean
        Public Shared strFormatoDocumentoDeclaracion As String

        ' --- Salida de Efectivo ---
        Public Shared strListadoDocumentoSalida() As String
        Public Shared strFicheroDocumentoSalida As String

        Public Shared strFicheroDocumentoImpresoSalida As String
        Public Shared blnFormatoTicketSalida As Boolean
        Public Shared blnGuardarInformesImpresosSalida As Boolean
        Public Shared strFormatoDocumentoSalida As String

        ' --- General ---
        Public Shared intNumeroDePeriferico As Integer
        Public Shared dttTPVPeriferico As DataTable
        Public Shared intNumeroDeCopias As Integer
        Public Shared blnImprimirDeclaracion As Boolean
        Public Shared blnImprimirSalida As Boolean
        Public Shared blnImprimirInicioDia As Boolean
        Public Shared blnImprimirDiarioCaja As Boolean
        Public Shared blnImprimirDeclaracionVistaPreliminar As Boolean
        Public Shared blnImprimirSalidaVistaPreliminar As Boolean
        Public Shared blnImprimirInicioDiaVistaPreliminar As Boolean
        Public Shared blnImprimirDiarioCajaVistaPreliminar As Boolean
        Public Shared blnImprimirEstadisticaxVendedor As Boolean

        Public Sub New()

            Const NombreSeccion As String = "Impresion"
            ' This is declared with Dim rather than Const, but it only ever holds "ArqueoDeCaja".
            ' The reassignment below leaves it unchanged.
            Dim NombreGrupo As String = "ArqueoDeCaja"

            ' Instancia is set first, so repeated constructions do nothing and the values read the
            ' first time stay in effect.
            If Instancia = 0 Then
                Instancia = 1

                '----- Carga de datos -----

                ' --- Declaracion de Caja ---
                'AHORA PUEDE INCLUORSE MAS DE UN INFORME A GUARDAR EN SERVIDOR
                NombreGrupo = "ArqueoDeCaja"

                ' Both fallback names end in .dti. If they are used, both documents get ticket
                ' format with code T.
                strListadoDocumentoDeclaracion = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoDeclaracion", "ArqueoDeCaja_Declaracion.dti"), ";")
                strListadoDocumentoSalida = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoSalida", "ArqueoDeCaja_Salida.dti"), ";")

                strFicheroDocumentoDeclaracion = Trim(strListadoDocumentoDeclaracion(0))
                strFicheroDocumentoSalida = Trim(strListadoDocumentoSalida(0))

                ' Unlike the file names, these saved-report names are not trimmed, so any spaces
                ' around the parameter value are kept.
                strFicheroDocumentoImpresoDeclaracion = CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoImpresoDeclaracion", "Declaracion")
                strFicheroDocumentoImpresoSalida = CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoImpresoSalida", "Salida")

                ' This is checked on the trimmed name before the suffix is added, and ToUpper
                ' makes .dti and .DTI equivalent.
                blnFormatoTicketDeclaracion = strFicheroDocumentoDeclaracion.ToUpper.EndsWith(".DTI")
                blnFormatoTicketSalida = strFicheroDocumentoSalida.ToUpper.EndsWith(".DTI")

                If blnFormatoTicketDeclaracion = True Then
                    strFormatoDocumentoDeclaracion = "T"
                Else
                    strFormatoDocumentoDeclaracion = "I"
                End If

                If blnFormatoTicketSalida = True Then
                    strFormatoDocumentoSalida = "T"
                Else
                    strFormatoDocumentoSalida = "I"
                End If

                blnGuardarInformesImpresosDeclaracion = CargaValor(NombreSeccion, NombreGrupo, "GuardarInformesImpresosDeclaracion", "0") = "1"
                blnGuardarInformesImpresosSalida = CargaValor(NombreSeccion, NombreGrupo, "GuardarInformesImpresosSalida", "0") = "1"

                ' Each flag is True only when the stored text equals "1".
                blnImprimirDeclaracion = CargaValor(NombreSeccion, NombreGrupo, "ImprimirDeclaracion", "0") = "1"
                blnImprimirSalida = CargaValor(NombreSeccion, NombreGrupo, "ImprimirSalida", "0") = "1"
                blnImprimirInicioDia = CargaValor(NombreSeccion, NombreGrupo, "ImprimirInicioDia", "0") = "1"
                blnImprimirDiarioCaja = CargaValor(NombreSeccion, NombreGrupo, "ImprimirDiarioCaja", "0") = "1"

                ' --- General ---
                intNumeroDePeriferico = CargaValor(NombreSeccion, NombreGrupo, "NumeroDePeriferico", "0")
                intNumeroDeCopias = CargaValor(NombreSeccion, NombreGrupo, "NumeroDeCopias", "0")
                blnImprimirDeclaracionVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "ImprimirDeclaracionVistaPreliminar", "0") = "1"
                blnImprimirSalidaVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "ImprimirSalidaVistaPreliminar", "0") = "1"
                blnImprimirInicioDiaVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "ImprimirInicioDiaVistaPreliminar", "0") = "1"
                blnImprimirDiarioCajaVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "ImprimirDiarioCajaVistaPreliminar", "0") = "1"

                ' The parameter key is EstadisticasxVendedorEnDoc, which differs from the field
                ' name, so search for the key when tracing this setting.
                blnImprimirEstadisticaxVendedor = CargaValor(NombreSeccion, NombreGrupo, "EstadisticasxVendedorEnDoc", "0") = "1"

                '----- Tratamiento de datos -----

                ' --- Declaracion de Caja ---
                If InStr(strFicheroDocumentoDeclaracion, ".") > 0 Then
                    ' With suffix S, "ArqueoDeCaja_Declaracion.dti" becomes
                    ' "ArqueoDeCaja_Declaracion" & S & ".dti". InStr finds the first dot, and a
                    ' name without a dot is left as it is.
                    strFicheroDocumentoDeclaracion = Mid(strFicheroDocumentoDeclaracion, 1, InStr(strFicheroDocumentoDeclaracion, ".") - 1) & _
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc & _
                        Mid(strFicheroDocumentoDeclaracion, InStr(strFicheroDocumentoDeclaracion, "."))
                End If

                ' --- Salida de Efectivo ---
                If InStr(strFicheroDocumentoSalida, ".") > 0 Then
                    strFicheroDocumentoSalida = Mid(strFicheroDocumentoSalida, 1, InStr(strFicheroDocumentoSalida, ".") - 1) & _
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc & _
                        Mid(strFicheroDocumentoSalida, InStr(strFicheroDocumentoSalida, "."))
                End If

            End If

        End Sub

    End Class

End Namespace
