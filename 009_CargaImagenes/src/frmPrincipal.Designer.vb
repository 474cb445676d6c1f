Partial Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtPixeles As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents WiCLabel9 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel10 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cbDesde As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbHasta As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GCRangos As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TbArticulos As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ckResolucionAut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents WiCLabel13 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel14 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents PFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GCImagenes As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lbIma1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbIma3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbIma2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents btRes3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btRes2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btRes1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckIma3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckIma2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckIma1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtArticulos As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btArticulo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckRenombrar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbTam3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbTam2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbTam1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtImagen As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btImagen As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbProceso As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents btBuscar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PB As System.Windows.Forms.PictureBox
End Class
