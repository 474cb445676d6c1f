Imports DevExpress.XtraEditors

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Código generado por el Diseñador de Windows Forms "

    Friend WithEvents lblFamiliaFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtMarcaDescripcionFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtFabricanteFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblFabricanteFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtSubfamiliaFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblSubFamiliaFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtMarcaFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblMarcaFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents GridStocks As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewStocks As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtDescripcionTecnica As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtProveedorNombre As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblPorDescuentoFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblPctDescuento As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtPrecioDivisa As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtCodigoDeProveedor As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblCodigoDeProveedorFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblPrecioDivisa1Ficha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtPrecio As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblPrecioDivisaFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtDescripcionFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblDescripcionFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblCodigoDeArticuloFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtCodigoDeArticuloFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents pctArticulo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents GridArticulos As DevExpress.XtraGrid.GridControl
    Friend WithEvents pnlFicha As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents pnlLista As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents GridViewArticulos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtFamiliaDescripcionBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents btSalirP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btFicha As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAceptarP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btSiguienteP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAnteriorP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btBuscarP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btBuscarP2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptarP2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteP2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorP2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirP2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtLista As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptarP3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirP3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtRefrescar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtVerMov As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txtPromocion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtPrecioPromocion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtUbicacion As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbUbicacion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents btPrev As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btNext As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAvPag As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PopupContainerGrid As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents ckGridStock As CheckEdit
    Friend WithEvents ckGridPromo As CheckEdit
    Friend WithEvents ckRefresco As CheckEdit
    Friend WithEvents ckOrdenar As CheckEdit
    Friend WithEvents ckGridFoco As CheckEdit
    Friend WithEvents cbGridSizeLin As ComboBoxEdit
    Friend WithEvents lbLineas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldLin As CheckButton
    Friend WithEvents FEGridLin As FontEdit
#End Region

End Class
