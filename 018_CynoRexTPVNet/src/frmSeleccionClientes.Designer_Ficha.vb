Imports TelviZa.Win.Controls

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables Globales "

#End Region

End Class
