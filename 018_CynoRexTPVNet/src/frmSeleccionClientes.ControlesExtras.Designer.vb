Imports TelviZa.Win.Controls
Imports DevExpress.XtraBars

Partial Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents txNombreEx2 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbNombreex1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txNombreEx1 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbNombre3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txNombre3 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbNombre2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txNombre2 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbNombre1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txNombre1 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbFecha3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbFecha2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents dtFecha3 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtFecha2 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtFecha1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents seAcum3 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents seAcum2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents seAcum1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbAcum3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbAcum2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbAcum1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents seNum3 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents seNum2 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents seNum1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents meObs2 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents ckBool1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents meObs1 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents meObs3 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents ckBool3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckBool2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbRelacionado2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txRel2 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbRelacionado1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txRel1 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents PiLupaRel2 As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupaRel1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtNuevoB As TelviZa.Win.Controls.WiCPanelButton
End Class
