Namespace Parametros.Impresion

    Public Class Cobros

        Public Shared Instancia As Integer = 0

        Public Shared strListadoDocumento() As String
        Public Shared strFicheroDocumento As String
        Public Shared strFicheroDocumentoImpreso As String
        Public Shared intNumeroDePeriferico As Integer
        Public Shared dttTPVPeriferico As DataTable
        Public Shared blnFormatoTicket As Boolean
        Public Shared intNumeroDeCopias As Integer
        Public Shared blnImprimir As Boolean
        Public Shared blnGuardarInformesImpresos As Boolean
        Public Shared strFormatoDocumento As String
        Public Shared blnVistaPreliminar As Boolean

        Public Sub New()


            Const NombreSeccion As String = "Impresion"
            Const NombreGrupo As String = "Cobros"

            ' Later constructions skip the whole block because Instancia is already 1.
            If Instancia = 0 Then
                Instancia = 1

                '----- Carga de datos -----

                strListadoDocumento = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumento", "Cobro.dti"), ";")

                strFicheroDocumento = Trim(strListadoDocumento(0))

                strFicheroDocumentoImpreso = Trim(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoImpreso", "Cobro"))
                ' Both numbers are converted implicitly from the stored text, so non-numeric text
                ' throws.
                intNumeroDePeriferico = CargaValor(NombreSeccion, NombreGrupo, "NumeroDePeriferico", "0")
                intNumeroDeCopias = CargaValor(NombreSeccion, NombreGrupo, "NumeroDeCopias", "0")

                'AHORA EL CONTROL DEL FORMATO DE GUARDAR EN INFORME.RPT SE INDICA POR PARAMETRO
                blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")
                blnVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "VistaPreliminar", "0") = "1"

                If blnFormatoTicket = True Then
                    strFormatoDocumento = "T"
                Else
                    strFormatoDocumento = "I"
                End If

                ' Only a value equal to "1" enables printing, and the same rule holds for saving
                ' below.
                blnImprimir = CargaValor(NombreSeccion, NombreGrupo, "Imprimir", "0") = "1"

                blnGuardarInformesImpresos = CargaValor(NombreSeccion, NombreGrupo, "GuardarInformesImpresos", "0") = "1"


                '----- Tratamiento de datos -----

                If InStr(strFicheroDocumento, ".") > 0 Then
                    ' With suffix S, the fallback "Cobro.dti" becomes "Cobro" & S & ".dti". A name
                    ' without a dot gets no suffix.
                    strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) &
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc &
                        Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
                End If

            End If

        End Sub

    End Class

End Namespace
