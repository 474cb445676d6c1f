<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BotonArticulo2
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Control reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtArticulo2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbPrecio As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbStock As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Foto As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbArticulo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbMoneda As DevExpress.XtraEditors.LabelControl


    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtArticulo2 = New DevExpress.XtraEditors.SimpleButton
        Me.lbPrecio = New DevExpress.XtraEditors.LabelControl
        Me.lbStock = New DevExpress.XtraEditors.LabelControl
        Me.Foto = New DevExpress.XtraEditors.PictureEdit
        Me.lbArticulo = New DevExpress.XtraEditors.LabelControl
        Me.lbMoneda = New DevExpress.XtraEditors.LabelControl
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtArticulo2
        '
        Me.BtArticulo2.AllowFocus = False
        Me.BtArticulo2.Appearance.Options.UseTextOptions = True
        Me.BtArticulo2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtArticulo2.CausesValidation = False
        Me.BtArticulo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtArticulo2.Location = New System.Drawing.Point(0, 0)
        Me.BtArticulo2.Name = "BtArticulo2"
        Me.BtArticulo2.Size = New System.Drawing.Size(145, 82)
        Me.BtArticulo2.TabIndex = 0
        Me.BtArticulo2.TabStop = False
        '
        'lbPrecio
        '
        Me.lbPrecio.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbPrecio.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrecio.Appearance.Options.UseBackColor = True
        Me.lbPrecio.Appearance.Options.UseFont = True
        Me.lbPrecio.Location = New System.Drawing.Point(3, 3)
        Me.lbPrecio.Name = "lbPrecio"
        Me.lbPrecio.Size = New System.Drawing.Size(6, 14)
        Me.lbPrecio.TabIndex = 1
        Me.lbPrecio.Text = "0"
        Me.lbPrecio.UseMnemonic = False
        '
        'lbStock
        '
        Me.lbStock.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbStock.Appearance.Options.UseBackColor = True
        Me.lbStock.Appearance.Options.UseTextOptions = True
        Me.lbStock.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbStock.Location = New System.Drawing.Point(111, 3)
        Me.lbStock.Name = "lbStock"
        Me.lbStock.Size = New System.Drawing.Size(6, 13)
        Me.lbStock.TabIndex = 2
        Me.lbStock.Text = "0"
        '
        'Foto
        '
        Me.Foto.Location = New System.Drawing.Point(3, 20)
        Me.Foto.Name = "Foto"
        Me.Foto.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Foto.Properties.Appearance.Options.UseBackColor = True
        Me.Foto.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Foto.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.Foto.Size = New System.Drawing.Size(56, 59)
        Me.Foto.TabIndex = 3
        '
        'lbArticulo
        '
        Me.lbArticulo.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbArticulo.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbArticulo.Appearance.Options.UseBackColor = True
        Me.lbArticulo.Appearance.Options.UseFont = True
        Me.lbArticulo.Appearance.Options.UseTextOptions = True
        Me.lbArticulo.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbArticulo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbArticulo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbArticulo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbArticulo.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbArticulo.Location = New System.Drawing.Point(65, 19)
        Me.lbArticulo.Name = "lbArticulo"
        Me.lbArticulo.Size = New System.Drawing.Size(68, 25)
        Me.lbArticulo.TabIndex = 4
        Me.lbArticulo.Text = "Art"
        '
        'lbMoneda
        '
        Me.lbMoneda.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbMoneda.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMoneda.Appearance.Options.UseBackColor = True
        Me.lbMoneda.Appearance.Options.UseFont = True
        Me.lbMoneda.Location = New System.Drawing.Point(15, 3)
        Me.lbMoneda.Name = "lbMoneda"
        Me.lbMoneda.Size = New System.Drawing.Size(20, 14)
        Me.lbMoneda.TabIndex = 5
        Me.lbMoneda.Text = "EUR"
        Me.lbMoneda.UseMnemonic = False
        Me.lbMoneda.Visible = False
        '
        'BotonArticulo2
        '
        Me.Controls.Add(Me.lbMoneda)
        Me.Controls.Add(Me.Foto)
        Me.Controls.Add(Me.lbArticulo)
        Me.Controls.Add(Me.lbStock)
        Me.Controls.Add(Me.lbPrecio)
        Me.Controls.Add(Me.BtArticulo2)
        Me.DoubleBuffered = True
        Me.Name = "BotonArticulo2"
        Me.Size = New System.Drawing.Size(145, 82)
        CType(Me.Foto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
