Partial Class BotonSubFamilia2

    'UserControl1 reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents BtSubFamilia2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Foto As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbSubFamilia As DevExpress.XtraEditors.LabelControl
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BotonSubFamilia2))
        Me.BtSubFamilia2 = New DevExpress.XtraEditors.SimpleButton()
        Me.Foto = New DevExpress.XtraEditors.PictureEdit()
        Me.lbSubFamilia = New DevExpress.XtraEditors.LabelControl()
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSubFamilia2
        '
        Me.BtSubFamilia2.Appearance.Options.UseTextOptions = True
        Me.BtSubFamilia2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSubFamilia2.Location = New System.Drawing.Point(0, 0)
        Me.BtSubFamilia2.Name = "BtSubFamilia2"
        Me.BtSubFamilia2.Size = New System.Drawing.Size(142, 82)
        Me.BtSubFamilia2.TabIndex = 0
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
        'lbSubFamilia
        '
        Me.lbSubFamilia.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbSubFamilia.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSubFamilia.Appearance.Options.UseBackColor = True
        Me.lbSubFamilia.Appearance.Options.UseFont = True
        Me.lbSubFamilia.Appearance.Options.UseTextOptions = True
        Me.lbSubFamilia.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbSubFamilia.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbSubFamilia.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbSubFamilia.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbSubFamilia.Location = New System.Drawing.Point(65, 19)
        Me.lbSubFamilia.Name = "lbSubFamilia"
        Me.lbSubFamilia.Size = New System.Drawing.Size(68, 50)
        Me.lbSubFamilia.TabIndex = 4
        Me.lbSubFamilia.Text = "SubFamilia"
        '
        'BotonSubFamilia2
        '
        Me.Controls.Add(Me.lbSubFamilia)
        Me.Controls.Add(Me.Foto)
        Me.Controls.Add(Me.BtSubFamilia2)
        Me.DoubleBuffered = True
        Me.Name = "BotonSubFamilia2"
        Me.Size = New System.Drawing.Size(145, 82)
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
