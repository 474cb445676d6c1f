<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BotonFamilia2
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtFamilia2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Foto As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbFamilia As DevExpress.XtraEditors.LabelControl

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BotonFamilia2))
        Me.BtFamilia2 = New DevExpress.XtraEditors.SimpleButton
        Me.Foto = New DevExpress.XtraEditors.PictureEdit
        Me.lbFamilia = New DevExpress.XtraEditors.LabelControl
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtFamilia2
        '
        Me.BtFamilia2.Appearance.Options.UseTextOptions = True
        Me.BtFamilia2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFamilia2.Location = New System.Drawing.Point(0, 0)
        Me.BtFamilia2.Name = "BtFamilia2"
        Me.BtFamilia2.Size = New System.Drawing.Size(142, 82)
        Me.BtFamilia2.TabIndex = 0
        '
        'Foto
        '
        Me.Foto.EditValue = resources.GetObject("Foto.EditValue")
        Me.Foto.Location = New System.Drawing.Point(3, 20)
        Me.Foto.Name = "Foto"
        Me.Foto.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Foto.Properties.Appearance.Options.UseBackColor = True
        Me.Foto.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Foto.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.Foto.Size = New System.Drawing.Size(56, 59)
        Me.Foto.TabIndex = 3
        '
        'lbFamilia
        '
        Me.lbFamilia.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbFamilia.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFamilia.Appearance.Options.UseBackColor = True
        Me.lbFamilia.Appearance.Options.UseFont = True
        Me.lbFamilia.Appearance.Options.UseTextOptions = True
        Me.lbFamilia.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbFamilia.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbFamilia.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbFamilia.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbFamilia.Location = New System.Drawing.Point(65, 19)
        Me.lbFamilia.Name = "lbFamilia"
        Me.lbFamilia.Size = New System.Drawing.Size(68, 25)
        Me.lbFamilia.TabIndex = 4
        Me.lbFamilia.Text = "Familia"
        '
        'BotonFamilia2
        '
        Me.Controls.Add(Me.lbFamilia)
        Me.Controls.Add(Me.Foto)
        Me.Controls.Add(Me.BtFamilia2)
        Me.DoubleBuffered = True
        Me.Name = "BotonFamilia2"
        Me.Size = New System.Drawing.Size(145, 82)
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
