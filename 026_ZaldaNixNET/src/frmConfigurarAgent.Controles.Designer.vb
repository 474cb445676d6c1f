Partial Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BD As System.Windows.Forms.FolderBrowserDialog

    Friend WithEvents TbPTareas As System.Windows.Forms.TabControl
    Friend WithEvents TBGenerales As System.Windows.Forms.TabPage
    Friend WithEvents BtRuta As System.Windows.Forms.Button
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents Line2 As System.Windows.Forms.Label
    Friend WithEvents Line1 As System.Windows.Forms.Label
    Friend WithEvents txtUbicacionCopia As System.Windows.Forms.TextBox
    Friend WithEvents lb4 As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents ckCopia As System.Windows.Forms.CheckBox
    Friend WithEvents UDHoraActivaciones As System.Windows.Forms.NumericUpDown
    Friend WithEvents UPPeriodicidad As System.Windows.Forms.NumericUpDown
    Friend WithEvents ckD As System.Windows.Forms.CheckBox
    Friend WithEvents ckS As System.Windows.Forms.CheckBox
    Friend WithEvents ckV As System.Windows.Forms.CheckBox
    Friend WithEvents ckJ As System.Windows.Forms.CheckBox
    Friend WithEvents ckX As System.Windows.Forms.CheckBox
    Friend WithEvents ckM As System.Windows.Forms.CheckBox
    Friend WithEvents ckL As System.Windows.Forms.CheckBox
    Friend WithEvents ckLanzarAct As System.Windows.Forms.CheckBox
    Friend WithEvents TBActualizaciones As System.Windows.Forms.TabPage
    Friend WithEvents lb10 As System.Windows.Forms.Label
    Friend WithEvents lb9 As System.Windows.Forms.Label
    Friend WithEvents lb8 As System.Windows.Forms.Label
    Friend WithEvents lb7 As System.Windows.Forms.Label
    Friend WithEvents lb6 As System.Windows.Forms.Label
    Friend WithEvents lb5 As System.Windows.Forms.Label
    Friend WithEvents ckRec As System.Windows.Forms.CheckBox
    Friend WithEvents ckPreciosCoste As System.Windows.Forms.CheckBox
    Friend WithEvents ckNov As System.Windows.Forms.CheckBox
    Friend WithEvents ckTarifas As System.Windows.Forms.CheckBox
    Friend WithEvents ckEfectos As System.Windows.Forms.CheckBox
    Friend WithEvents ckActPromo As System.Windows.Forms.CheckBox
    Friend WithEvents TBEliminaciones As System.Windows.Forms.TabPage
    Friend WithEvents lb30 As System.Windows.Forms.Label
    Friend WithEvents Line4 As System.Windows.Forms.Label
    Friend WithEvents UDFic As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDCom As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDMensajes As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDAuditoria As System.Windows.Forms.NumericUpDown
    Friend WithEvents ckEliminarBak As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarCom As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarMsn As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarAud As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarPre As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarTemp As System.Windows.Forms.CheckBox
    Friend WithEvents TbProgamadas As System.Windows.Forms.TabPage
    Friend WithEvents BtEliminar As System.Windows.Forms.Button
    Friend WithEvents BtEditar As System.Windows.Forms.Button
    Friend WithEvents BTNuevo As System.Windows.Forms.Button
    Friend WithEvents GridView As System.Windows.Forms.DataGridView

    Friend WithEvents ckDeshabilitarServicio As System.Windows.Forms.CheckBox
    Friend WithEvents ckLog As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

    Friend WithEvents TbOtros As System.Windows.Forms.TabPage
    Friend WithEvents lb12 As System.Windows.Forms.Label
    Friend WithEvents UDAnularC As System.Windows.Forms.NumericUpDown
    Friend WithEvents lb22 As System.Windows.Forms.Label
    Friend WithEvents lb15 As System.Windows.Forms.Label
    Friend WithEvents lb19 As System.Windows.Forms.Label
    Friend WithEvents lb13 As System.Windows.Forms.Label
    Friend WithEvents lb17 As System.Windows.Forms.Label
    Friend WithEvents lb18 As System.Windows.Forms.Label
    Friend WithEvents lb20 As System.Windows.Forms.Label
    Friend WithEvents lb16 As System.Windows.Forms.Label
    Friend WithEvents lb21 As System.Windows.Forms.Label
    Friend WithEvents lb14 As System.Windows.Forms.Label

End Class
