Namespace Parametros.Impresion

    Public Class ControlHorario

        Public Shared Instancia As Integer = 0

        Public Shared strListadoDocumento() As String
        Public Shared strFicheroDocumento As String
        Public Shared strFicheroDocumentoImpreso As String
        Public Shared intNumeroDePeriferico As Integer
        Public Shared dttTPVPeriferico As DataTable
        Public Shared blnFormatoTicket As Boolean
        Public Shared intNumeroDeCopias As Integer
        Public Shared blnImprimir As Boolean
        Public Shared blnVistaPreliminar As Boolean
        Public Shared strFormatoDocumento As String
        Public Shared intHorasMaximas As Integer
        Public Shared intMargenPuntualidad As Integer
        Public Shared strTurnos() As String


        Public Sub New()


            Const NombreSeccion As String = "Impresion"
            Const NombreGrupo As String = "ControlHorario"

            If Instancia = 0 Then
                Instancia = 1

                '----- Carga de datos -----

                'AHORA PUEDE INCLUORSE MAS DE UN INFORME A GUARDAR EN SERVIDOR

                strListadoDocumento = Split(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumento", "ControlHorario.rpt"), ";")

                strFicheroDocumento = Trim(strListadoDocumento(0))

                strFicheroDocumentoImpreso = Trim(CargaValor(NombreSeccion, NombreGrupo, "FicheroDocumentoImpreso", "ControlHorario"))
                intNumeroDePeriferico = CargaValor(NombreSeccion, NombreGrupo, "NumeroDePeriferico", "0")
                intNumeroDeCopias = CargaValor(NombreSeccion, NombreGrupo, "NumeroDeCopias", "0")


                'AHORA EL CONTROL DEL FORMATO DE GUARDAR EN INFORME.RPT SE INDICA POR PARAMETRO
                blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

                If blnFormatoTicket = True Then
                    strFormatoDocumento = "T"
                Else
                    strFormatoDocumento = "I"
                End If

                blnImprimir = CargaValor(NombreSeccion, NombreGrupo, "Imprimir", "0") = "1"

                blnVistaPreliminar = CargaValor(NombreSeccion, NombreGrupo, "VistaPreliminar", "0") = "1"

                ' This is read from the key MaxHorasEntreMarcaje and converted implicitly to
                ' Integer, so non-numeric text throws.
                intHorasMaximas = CargaValor(NombreSeccion, NombreGrupo, "MaxHorasEntreMarcaje", "0")
                '----- Tratamiento de datos -----

                If InStr(strFicheroDocumento, ".") > 0 Then
                    ' With suffix S, "ControlHorario.rpt" becomes "ControlHorario" & S & ".rpt"
                    ' and keeps format I.
                    strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) &
                        CynoRex.TPV.Net.Parametros.General.Configuracion.strSufijoDoc &
                        Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
                End If

                intMargenPuntualidad = CargaValor(NombreSeccion, NombreGrupo, "MargenPuntualidad", "0")
                ' The parameter is read twice. When it is empty, strTurnos is never assigned and
                ' stays Nothing, so readers must check for Nothing before indexing. A value such
                ' as "A;B" gives two shifts.
                If CargaValor(NombreSeccion, NombreGrupo, "Turnos", "") <> "" Then strTurnos = Split(CargaValor(NombreSeccion, NombreGrupo, "Turnos", ""), ";")

            End If

        End Sub

    End Class

End Namespace
