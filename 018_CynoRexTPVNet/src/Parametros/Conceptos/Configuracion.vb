' Fixes seven concept codes in code rather than reading them from settings, then looks up each
' code's description in the Conceptos table. Each code is embedded as a literal in its own scalar
' query. The descriptions are therefore available only after the first construction has run the
' seven queries; until then the shared description fields hold their initial "".
Namespace Parametros.Conceptos
	Public Class Configuracion
		Public Shared strCodigoNuestroCobro As String		' NC
		Public Shared strCodigoNuestroPago As String			' NP
		Public Shared strCodigoAnticipo As String				' AN
		Public Shared strCodigoDevolucionACuenta As String	' DAC
		Public Shared strCodigoDevolucionAnticipo As String	' DAN
		Public Shared strCodigoNuestraFactura As String		' NF
		Public Shared strCodigoAbonosVarios As String			' AV

		Public Shared strDescripcionCambio As String = ""			' SC
		Public Shared strDescripcionNuestroCobro As String = ""	' NC
		Public Shared strDescripcionNuestroPago As String = ""	' NP
		Public Shared strDescripcionAnticipo As String = ""		' AN
		Public Shared strDescripcionNuestraFactura As String = ""	' NF
		Public Shared strDescripcionDevolucionACuenta As String = ""	' DAC
		Public Shared strDescripcionAbonosVarios As String = ""	' AV
        Public Shared strDescripcionDevolucionAnticipo As String = ""	' DAN

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Conceptos"
            Dim sGrupo As String = "Configuracion"

            If Instancia = 0 Then
                Instancia = 1

                ' These are assigned before the queries below because each query concatenates its
                ' code into the WHERE clause. Each code must match a CodigoConcepto value for its
                ' description query to find a row.
                strCodigoNuestroCobro = "NC"
                strCodigoNuestroPago = "NP"
                strCodigoAnticipo = "AN"
                strCodigoNuestraFactura = "NF"
                strCodigoDevolucionACuenta = "DAC"
                strCodigoAbonosVarios = "AV"
                strCodigoDevolucionAnticipo = "DAN"

                ' The CASE expression turns a NULL Descripcion into '' inside SQL, so a matching
                ' row with no description yields an empty string rather than a database null.
                strDescripcionNuestroCobro = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoNuestroCobro & "'", True)
                strDescripcionNuestroPago = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoNuestroPago & "'", True)
                strDescripcionAnticipo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoAnticipo & "'", True)
                strDescripcionNuestraFactura = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoNuestraFactura & "'", True)
                strDescripcionDevolucionACuenta = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoDevolucionACuenta & "'", True)
                strDescripcionAbonosVarios = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                    "FROM Conceptos WHERE CodigoConcepto='" & strCodigoAbonosVarios & "'", True)
                strDescripcionDevolucionAnticipo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END " & _
                                   "FROM Conceptos WHERE CodigoConcepto='" & strCodigoDevolucionAnticipo & "'", True)

            End If

        End Sub

	End Class
End Namespace
