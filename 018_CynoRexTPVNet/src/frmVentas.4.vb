Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

End Class
