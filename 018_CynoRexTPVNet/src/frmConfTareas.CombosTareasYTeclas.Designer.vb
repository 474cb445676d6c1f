Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Docking
Imports TelviZa.Win.Controls
Imports System.Drawing.Imaging

Partial Class frmConfTareas

    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents cbTarea1_2 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla8_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea8_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla7_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea7_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla6_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea6_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla5_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea5_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla4_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea4_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla3_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea3_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla2_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea2_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla1_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea1_3 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla8_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea8_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla7_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea7_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla6_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea6_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla5_4 As DevExpress.XtraEditors.ImageComboBoxEdit
End Class
