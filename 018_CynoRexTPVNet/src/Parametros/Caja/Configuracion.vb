Namespace Parametros.Caja

    ''' <summary>
    ''' Till settings, loaded once behind the Instancia guard.
    ''' </summary>
    Public Class Configuracion

        Public Shared Instancia As Integer = 0

        Public Shared intCajaVendedorHabitual As Integer ' "Caja", "Configuracion", "Vendedor", 1
        Public Shared intCajaClienteHabitual As Integer ' "Caja", "Configuracion", "Cliente", 1
        Public Shared blnMostrarVentasDeTodasLasCajas As Boolean 'Mostra les vendes de totes les caixes encara que estiguin tancades
        Public Shared blnCompartirVentasEntreCajas As Boolean  ' Muestra las ventas de otros pos aunque estén cerrados

        Sub New()
            Dim strCentro As String = "Caja"
            Dim strUnidad As String = "Configuracion"

            If Configuracion.Instancia = 0 Then
                Configuracion.Instancia = 1

                ' Val never throws. It reads the leading number and ignores the rest, so "12abc"
                ' gives 12, and blank or non-numeric text gives 0 rather than the default 1. "2.7"
                ' gives 3 once it is stored in the Integer field.
                Configuracion.intCajaVendedorHabitual = Val(CargaValor(strCentro, strUnidad, "Vendedor", "1")) ' "Caja", "Configuracion", "Vendedor", 1
                Configuracion.intCajaClienteHabitual = Val(CargaValor(strCentro, strUnidad, "Cliente", "1")) ' "Caja", "Configuracion", "Cliente", 1
                ' True only for exactly "1".
                Configuracion.blnMostrarVentasDeTodasLasCajas = (CargaValor(strCentro, strUnidad, "MostrarVentasDeTodasLasCajas", "0") = "1")
                Configuracion.blnCompartirVentasEntreCajas = (CargaValor(strCentro, strUnidad, "CompartirVentasEntreCajas", "0") = "1")

            End If
        End Sub

    End Class
End Namespace
