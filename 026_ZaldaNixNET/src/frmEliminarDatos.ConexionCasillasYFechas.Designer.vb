Partial Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Friend WithEvents cbBases As System.Windows.Forms.ComboBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbUsuario As System.Windows.Forms.Label
    Friend WithEvents lbServidor As System.Windows.Forms.Label

    Friend WithEvents TbEliminar As System.Windows.Forms.TabControl
    Friend WithEvents TbCompras As System.Windows.Forms.TabPage
    Friend WithEvents TbVentas As System.Windows.Forms.TabPage
    Friend WithEvents TbMov As System.Windows.Forms.TabPage
    Friend WithEvents TbVarios As System.Windows.Forms.TabPage

    Friend WithEvents ckComprasEstadisticas As System.Windows.Forms.CheckBox
    Friend WithEvents ckComprasEfectos As System.Windows.Forms.CheckBox
    Friend WithEvents ckComprasFacturas As System.Windows.Forms.CheckBox
    Friend WithEvents ckComprasAlbaranes As System.Windows.Forms.CheckBox
    Friend WithEvents ckComprasPedidos As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasPlantillas As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasPresupuestos As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasFacturas As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasAlbaranes As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasPedidos As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasEstadisticas As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasRecibos As System.Windows.Forms.CheckBox
    Friend WithEvents ckVentasProformas As System.Windows.Forms.CheckBox
    Friend WithEvents ckMovBancos As System.Windows.Forms.CheckBox
    Friend WithEvents ckMovProveedores As System.Windows.Forms.CheckBox
    Friend WithEvents ckMovClientes As System.Windows.Forms.CheckBox
    Friend WithEvents ckMovAlmacen As System.Windows.Forms.CheckBox
    Friend WithEvents ckVariosArticulos As System.Windows.Forms.CheckBox
    Friend WithEvents ckVariosDiario As System.Windows.Forms.CheckBox
    Friend WithEvents DTComprasPedidosD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasEstadisticasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasEstadisticasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasEfectosH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasEfectosD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasFacturasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasFacturasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasAlbaranesH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasAlbaranesD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTComprasPedidosH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasEstadisticasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasEstadisticasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasRecibosH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasRecibosD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasProformasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasProformasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasPlantillasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasPlantillasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasPresupuestosH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasPresupuestosD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasFacturasH As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasFacturasD As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTVentasAlbaranesH As System.Windows.Forms.DateTimePicker
#End Region

End Class
