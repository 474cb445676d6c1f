

' Routes clicks on the three buttons and the form's key presses through ProcesaTecla, so mouse and
' keyboard use the same handling. Each button passes a fixed key code from Parametros.Navegacion.
' PreparaLayout runs on load, and each resize lays out the buttons and their two labels from the
' form width.
Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub BtPedCliCentral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPedCliCentral.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyPedCliCen)
    End Sub

    Private Sub BtPedRepTienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPedRepTienda.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyPedRepTie)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub frmPedidoDeClienteAcciones_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Each order button gets 34.36% of the form width, truncated by Int. For example, a width
        ' of 1000 gives 343.
        BtPedRepTienda.Width = Int(Width / 100 * 34.36)
        BtPedCliCentral.Width = BtPedRepTienda.Width
        ' BtSalir takes what is left after both order buttons and 65 px for margins and gaps. With
        ' a width of 1000 that is 1000 - 686 - 65 = 249.
        BtSalir.Width = Int(Width - BtPedRepTienda.Width * 2 - 65)

        BtPedRepTienda.Left = 12
        ' The buttons are placed left to right from x = 12, with a 10 px gap between the order
        ' buttons and 20 px before BtSalir. For 1000 that gives 12, 365 and 728.
        BtPedCliCentral.Left = BtPedRepTienda.Left + BtPedRepTienda.Width + 10
        BtSalir.Left = BtPedCliCentral.Left + BtPedCliCentral.Width + 20

        ' Each label is set 14 to 16 px inside its button and is 28 px narrower than it.
        lbRepTienda.Left = 28
        lbRepTienda.Width = BtPedRepTienda.Width - 28
        lbCliCentral.Left = BtPedCliCentral.Left + 14
        lbCliCentral.Width = BtPedCliCentral.Width - 28
    End Sub

    Private Sub frmPedidoDeClienteAcciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
    End Sub

    Private Sub frmPedidoDeClienteAcciones_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ProcesaTecla's result becomes e.Handled, so only keys it reports as handled are
        ' consumed.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
End Class
