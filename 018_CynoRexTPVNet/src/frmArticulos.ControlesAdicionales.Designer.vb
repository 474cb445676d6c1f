Partial Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents BtGridSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtGridAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbGridSizeCab As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbCabecera As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldCab As DevExpress.XtraEditors.CheckButton
    Friend WithEvents FEGridCab As DevExpress.XtraEditors.FontEdit
    Friend WithEvents PopupEditGrid As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents HPConfAvArticulos As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents PiLupaTemp As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupaFab As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupaMarca As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupaSubFamilia As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupaFamilia As System.Windows.Forms.PictureBox
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbWS2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbRva As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridAceptar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txAlmacenes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbAlmacenes As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckMultiple As System.Windows.Forms.CheckBox
    Friend WithEvents ckSeleccionarTodo As System.Windows.Forms.CheckBox
    Friend WithEvents lkSydeRel As System.Windows.Forms.LinkLabel
    Friend WithEvents BtNuevoP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtEditarP1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents LkAyuda As System.Windows.Forms.LinkLabel
    Friend WithEvents pnbRePag As TelviZa.Win.Controls.WiCPanelButton
End Class
