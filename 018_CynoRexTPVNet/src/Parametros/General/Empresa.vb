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

            ' This only marks the class as created; nothing is loaded, so the fields stay False, 0
            ' or Nothing until something assigns them.
            If Instancia = 0 Then
                Instancia = 1
            End If

        End Sub

    End Class

End Namespace
