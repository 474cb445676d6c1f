Partial Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

End Class
