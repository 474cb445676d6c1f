Imports System.Data
Imports System.IO
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' A cash payment on the CashGuard machine: the till waits with its dialog while the customer's
''' cash goes in, the machine reports it and the payment completes with its change.
''' </summary>
Public Class CashGuardTests

    <Fact>
    Public Sub UnPagoEnEfectivoSeCompletaConElCambio()
        Aplicacion.strDivisa = "EUR"
        Venta.ImportesDePago = New DataTable
        Venta.ImportesDePago.Columns.Add("FormaDePago")
        CASHGUARD.Inicializar()
        ' The customer puts in 20.00 for 12.50 due.
        File.WriteAllText(cgactivexapi.clsCashGuard.CashFile, "2000")
        ' Should the machine never report it, the dialog is closed after 10 s (a cancelled payment).
        Dim oLimite As New System.Windows.Forms.Timer With {.Interval = 10000}
        AddHandler oLimite.Tick, Sub() System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList().ForEach(Sub(f) f.Close())
        oLimite.Start()

        Dim blnCobrado As Boolean = CASHGUARD.Cobrar(12.5)
        oLimite.Dispose()
        Assert.True(blnCobrado)
        Assert.Equal(7.5, Venta.ImporteCambio, 2)
    End Sub

End Class
