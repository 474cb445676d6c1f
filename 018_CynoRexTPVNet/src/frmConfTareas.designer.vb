Partial Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents cbTarea6_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla5_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea5_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla4_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea4_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla3_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea3_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla2_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea2_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla8_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea8_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla7_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea7_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla6_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea6_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla5_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea5_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla4_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea4_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla3_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea3_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla2_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea2_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla1_2 As DevExpress.XtraEditors.ImageComboBoxEdit

End Class
