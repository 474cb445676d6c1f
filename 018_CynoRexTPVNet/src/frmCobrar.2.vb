Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls


Partial Public Class frmCobrar
    Inherits XtraForm

End Class
