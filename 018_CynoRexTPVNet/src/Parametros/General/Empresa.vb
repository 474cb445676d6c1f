Namespace Parametros.General

    ''' <summary>
    ''' Company options held in shared fields that every instance sees.
    ''' </summary>
    Public Class Empresa

        Public Shared Instancia As Integer = 0

        Public Shared blnActivarJerarquiaFabricanteMarca As Boolean

        Public Shared blnFabricantes As Boolean
        Public Shared blnMarcas As Boolean
        Public Shared blnTemporadas As Boolean

        Public Shared blnActivarJerarquiaFamiliaSubfamilia As Boolean
        Public Shared blnSubfamilias As Boolean

        Public Shared intDecimalesPrecio As Integer
        Public Shared intDecimalesCantidad As Integer
        Public Shared intDecimalesImporte As Integer

        Public Shared blnTallasColores As Boolean

        Public Shared blnTratamientoNumerosSerie As Boolean

        Public Shared blnFidelizacion As Boolean

        Public Shared dttEmpresa As System.Data.DataTable

        Public Sub New()

            ' Loaded once, from the company row (dttEmpresa) that the start reads before the
            ' parameters; the other fields are assigned elsewhere or keep False, 0 or Nothing.
            If Instancia = 0 Then
                Instancia = 1
                ' The company's loyalty scheme (points): column Fidelizacion of Empresa.
                If dttEmpresa IsNot Nothing AndAlso dttEmpresa.Rows.Count > 0 Then
                    blnFidelizacion = Not IsDBNull(dttEmpresa.Rows(0)("Fidelizacion")) AndAlso CBool(dttEmpresa.Rows(0)("Fidelizacion"))
                End If
            End If

        End Sub

    End Class

End Namespace
