' Fills the screen the form is on and sizes the tab control, bottom button row and both grids from
' the new form size, so each step relies on the sizes set before it.
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub RedimensionarControles()

        Width = Screen.GetBounds(Me).Width
        Height = Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0

        TB.Width = Me.Width - 35
        TB.Height = Me.Height - pnbAceptar.Height - 75
        pnbAceptar.Top = Me.Height - pnbAceptar.Height - 50

        ' Every bottom button copies this top, so pnbAceptar must be placed first.
        pnbSalir.Top = pnbAceptar.Top
        btColores.Top = pnbSalir.Top
        BtFuentes.Top = pnbSalir.Top
        BtImpresora1.Top = pnbSalir.Top
        BtArticulos.Top = pnbSalir.Top
        BtFuenteColores.Top = pnbSalir.Top
        BtImpresora2.Top = pnbSalir.Top
        BtImpresora3.Top = pnbSalir.Top
        BtEliminar.Top = pnbSalir.Top
        btImportar.Top = pnbSalir.Top

        pnbSalir.Left = Me.Width - pnbSalir.Width - 20
        ' With width 1920 and pnbSalir 100 wide, pnbSalir's left is 1800 and pnbAceptar's is 1690.
        pnbAceptar.Left = pnbSalir.Left - pnbSalir.Width - 10

        ' Uses TB's height, so TB must be sized first.
        DGV.Height = TB.Height - 70 - DGVAFiltro.Height
        DGV.Width = TB.Width - 35
        DGVAFiltro.Width = DGV.Width
        DGVF.Height = TB.Height - 70 - DGVFFiltro.Height
        DGVF.Width = TB.Width - 35
        DGVFFiltro.Width = DGVF.Width

    End Sub

End Class
