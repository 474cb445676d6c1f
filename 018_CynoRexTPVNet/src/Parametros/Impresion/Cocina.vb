Namespace Parametros.Impresion

    Public Class Cocina

        Public Shared Instancia As Integer = 0

        Public Shared strListadoDocumento() As String

        Public Shared strFicheroDocumento As String
        Public Shared blnAutomatica As Boolean
        Public Shared blnActivarAviso As Boolean
        Public Shared blnAvisosDespuesDeCobrar As Boolean
        Public Shared blnFormatoTicket As Boolean
        Public Shared blnImprimirArticulosConPrecio0RES As Boolean

        Public Sub New()


            Const NombreSeccion As String = "Impresion"
            Const NombreGrupo As String = "Cocina"

            If Instancia = 0 Then
                Instancia = 1

                '----- Carga de datos -----

                strListadoDocumento = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumento", "AvisoCocina.dti"), ";")

                ' The ticket flag below is read from this trimmed name before the suffix is
                ' inserted, so it reflects the configured extension.
                strFicheroDocumento = Trim(strListadoDocumento(0))

                'AHORA EL CONTROL DEL FORMATO DE GUARDAR EN INFORME.RPT SE INDICA POR PARAMETRO
                blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")
                blnAutomatica = CargaValor(NombreSeccion, NombreGrupo, "Automatica", "0") = "1"
                blnActivarAviso = CargaValor(NombreSeccion, NombreGrupo, "ActivarAviso", "0") = "1"
                blnAvisosDespuesDeCobrar = CargaValor(NombreSeccion, NombreGrupo, "AvisosDespuesDeCobrar", "0") = "1"

                '----- Tratamiento de datos -----

                If InStr(strFicheroDocumento, ".") > 0 Then
                    ' With suffix S, "AvisoCocina.dti" becomes "AvisoCocina" & S & ".dti".
                    strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) &
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc &
                        Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
                End If

                ' This is read after the name handling, but its position does not matter because
                ' it uses no other field.
                blnImprimirArticulosConPrecio0RES = CargaValor(NombreSeccion, NombreGrupo, "ImprimirArticulosConPrecio0RES", "0") = "1"

            End If

        End Sub

    End Class

End Namespace
