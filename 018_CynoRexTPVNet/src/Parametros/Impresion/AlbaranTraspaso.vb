Namespace Parametros.Impresion

    Public Class AlbaranTraspaso

        Public Shared Instancia As Integer = 0

        ' --- No Valorado ---
        Public Shared strListadoDocumentoNoValorado() As String
        Public Shared strFicheroDocumentoNoValorado As String
        Public Shared blnFormatoTicketNoValorado As Boolean

        ' --- Valorado ---
        Public Shared strListadoDocumentoValorado() As String
        Public Shared strFicheroDocumentoValorado As String
        Public Shared blnFormatoTicketValorado As Boolean

        ' --- General ---
        Public Shared strFicheroDocumentoImpreso As String
        Public Shared intNumeroDePeriferico As Integer
        Public Shared dttTPVPeriferico As DataTable
        Public Shared intNumeroDeCopias As Integer
        Public Shared blnImprimir As Boolean
        Public Shared blnVistaPreliminar As Boolean
        Public Shared blnGuardarInformesImpresos As Boolean
        Public Shared strFormatoDocumentoValorado As String
        Public Shared strFormatoDocumentoNoValorado As String

        Public Sub New()

            Const NombreSeccion As String = "Impresion"
            Const NombreGrupo As String = "AlbaranTraspaso"

            ' Instancia is set before any read, so only the first construction loads anything. If
            ' a read throws, the fields after it keep their initial values.
            If Instancia = 0 Then
                Instancia = 1

                '----- Carga de datos -----

                ' --- NoValorado ---
                strListadoDocumentoNoValorado = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoNoValorado", "AlbaranTraspaso.rpt"), ";")
                strListadoDocumentoValorado = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoValorado", "AlbaranTraspaso.rpt"), ";")

                ' Only the first listed file, trimmed, becomes the active document. The rest of
                ' the list stays available in the array.
                strFicheroDocumentoNoValorado = Trim(strListadoDocumentoNoValorado(0))
                strFicheroDocumentoValorado = Trim(strListadoDocumentoValorado(0))

                ' --- General ---
                strFicheroDocumentoImpreso = Trim(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoImpreso", "AlbaranTraspaso"))
                ' The fallback passed here is "2", whereas the other documents in these settings
                ' pass "0". The text is converted implicitly to Integer, so non-numeric text
                ' throws.
                intNumeroDePeriferico = CargaValor(NombreSeccion, NombreGrupo, "NumeroDePeriferico", "2")
                intNumeroDeCopias = CargaValor(NombreSeccion, NombreGrupo, "NumeroDeCopias", "0")

                'AHORA EL CONTROL DEL FORMATO DE GUARDAR EN INFORME.RPT SE INDICA POR PARAMETRO
                blnFormatoTicketNoValorado = strFicheroDocumentoNoValorado.ToUpper.EndsWith(".DTI")
                blnFormatoTicketValorado = strFicheroDocumentoValorado.ToUpper.EndsWith(".DTI")

                blnImprimir = CargaValor(NombreSeccion, NombreGrupo, "Imprimir", "0") = "1"

                blnGuardarInformesImpresos = CargaValor(NombreSeccion, NombreGrupo, "GuardarInformesImpresos", "0") = "1"
                blnVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "VistaPreliminar", "0") = "1"

                If blnFormatoTicketNoValorado = True Then
                    strFormatoDocumentoNoValorado = "T"
                Else
                    strFormatoDocumentoNoValorado = "I"
                End If

                If blnFormatoTicketValorado = True Then
                    strFormatoDocumentoValorado = "T"
                Else
                    strFormatoDocumentoValorado = "I"
                End If

                '----- Tratamiento de datos -----

                ' --- NoValorado ---
                If InStr(strFicheroDocumentoNoValorado, ".") > 0 Then
                    ' With suffix S, "AlbaranTraspaso.rpt" becomes "AlbaranTraspaso" & S & ".rpt".
                    ' The split happens at the first dot, and a name without a dot gets no suffix.
                    strFicheroDocumentoNoValorado = Mid(strFicheroDocumentoNoValorado, 1, InStr(strFicheroDocumentoNoValorado, ".") - 1) & _
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc & _
                        Mid(strFicheroDocumentoNoValorado, InStr(strFicheroDocumentoNoValorado, "."))
                End If

                ' --- Valorado ---
                If InStr(strFicheroDocumentoValorado, ".") > 0 Then
                    strFicheroDocumentoValorado = Mid(strFicheroDocumentoValorado, 1, InStr(strFicheroDocumentoValorado, ".") - 1) & _
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc & _
                        Mid(strFicheroDocumentoValorado, InStr(strFicheroDocumentoValorado, "."))
                End If

            End If

        End Sub

    End Class

End Namespace
