Partial Class frmVentas
	Inherits DevExpress.XtraEditors.XtraForm

	Friend WithEvents Configuracion As DevExpress.XtraNavBar.NavBarGroup

End Class
