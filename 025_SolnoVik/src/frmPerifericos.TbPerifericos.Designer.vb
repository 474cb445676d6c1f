Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents tbPerifericos As DevExpress.XtraTab.XtraTabControl
End Class
