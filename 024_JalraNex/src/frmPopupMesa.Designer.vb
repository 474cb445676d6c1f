<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPopupMesa
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPopupMesa))
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckVisible = New DevExpress.XtraEditors.CheckEdit
        Me.lbImagen = New DevExpress.XtraEditors.LabelControl
        Me.cbImagenes = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.ListaDeImagenes = New System.Windows.Forms.ImageList(Me.components)
        Me.Pi = New DevExpress.XtraEditors.PictureEdit
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.ListaImagenesOriginal = New System.Windows.Forms.ImageList(Me.components)
        Me.lbNombre = New DevExpress.XtraEditors.LabelControl
        Me.txtNombre = New DevExpress.XtraEditors.TextEdit
        CType(Me.ckVisible.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbImagenes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNombre.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 10
        Me.pnbAceptar.Location = New System.Drawing.Point(155, 102)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(73, 29)
        Me.pnbAceptar.TabIndex = 5
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "[Aceptar]"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(155, 137)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(73, 31)
        Me.pnbSalir.TabIndex = 6
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "[Salir]"
        '
        'ckVisible
        '
        Me.ckVisible.Location = New System.Drawing.Point(4, 37)
        Me.ckVisible.Name = "ckVisible"
        Me.ckVisible.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVisible.Properties.Appearance.Options.UseFont = True
        Me.ckVisible.Properties.Caption = "[Visible]"
        Me.ckVisible.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVisible.Size = New System.Drawing.Size(81, 21)
        Me.ckVisible.TabIndex = 4
        '
        'lbImagen
        '
        Me.lbImagen.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImagen.Appearance.Options.UseFont = True
        Me.lbImagen.Location = New System.Drawing.Point(96, 40)
        Me.lbImagen.Name = "lbImagen"
        Me.lbImagen.Size = New System.Drawing.Size(53, 16)
        Me.lbImagen.TabIndex = 2
        Me.lbImagen.Text = "[Imagen]"
        '
        'cbImagenes
        '
        Me.cbImagenes.Location = New System.Drawing.Point(155, 37)
        Me.cbImagenes.Name = "cbImagenes"
        Me.cbImagenes.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbImagenes.Properties.Appearance.Options.UseFont = True
        Me.cbImagenes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbImagenes.Properties.DropDownRows = 10
        Me.cbImagenes.Properties.LargeImages = Me.ListaDeImagenes
        Me.cbImagenes.Properties.SmallImages = Me.ListaDeImagenes
        Me.cbImagenes.Size = New System.Drawing.Size(73, 38)
        Me.cbImagenes.TabIndex = 3
        '
        'ListaDeImagenes
        '
        Me.ListaDeImagenes.ImageStream = CType(resources.GetObject("ListaDeImagenes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListaDeImagenes.TransparentColor = System.Drawing.Color.Transparent
        Me.ListaDeImagenes.Images.SetKeyName(0, "Cuadrada2.png")
        Me.ListaDeImagenes.Images.SetKeyName(1, "Cuadrada2H.png")
        Me.ListaDeImagenes.Images.SetKeyName(2, "Cuadrada4.png")
        Me.ListaDeImagenes.Images.SetKeyName(3, "RectangularH.png")
        Me.ListaDeImagenes.Images.SetKeyName(4, "RectangularV.png")
        Me.ListaDeImagenes.Images.SetKeyName(5, "Redonda4.png")
        Me.ListaDeImagenes.Images.SetKeyName(6, "Redonda6.png")
        Me.ListaDeImagenes.Images.SetKeyName(7, "Taburete.png")
        Me.ListaDeImagenes.Images.SetKeyName(8, "ParaLlevar1.png")
        '
        'Pi
        '
        Me.Pi.Location = New System.Drawing.Point(7, 73)
        Me.Pi.Name = "Pi"
        Me.Pi.Size = New System.Drawing.Size(102, 98)
        Me.Pi.TabIndex = 42
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'ListaImagenesOriginal
        '
        Me.ListaImagenesOriginal.ImageStream = CType(resources.GetObject("ListaImagenesOriginal.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListaImagenesOriginal.TransparentColor = System.Drawing.Color.Transparent
        Me.ListaImagenesOriginal.Images.SetKeyName(0, "Cuadrada2.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(1, "Cuadrada2H.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(2, "Cuadrada4.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(3, "RectangularH.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(4, "RectangularV.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(5, "Redonda4.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(6, "Redonda6.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(7, "Taburete.png")
        Me.ListaImagenesOriginal.Images.SetKeyName(8, "ParaLlevar1.png")
        '
        'lbNombre
        '
        Me.lbNombre.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre.Appearance.Options.UseFont = True
        Me.lbNombre.Location = New System.Drawing.Point(7, 12)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(55, 16)
        Me.lbNombre.TabIndex = 0
        Me.lbNombre.Text = "[Nombre]"
        '
        'txtNombre
        '
        Me.txtNombre.Location = New System.Drawing.Point(68, 9)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Properties.Appearance.Options.UseFont = True
        Me.txtNombre.Properties.MaxLength = 5
        Me.txtNombre.Size = New System.Drawing.Size(160, 22)
        Me.txtNombre.TabIndex = 1
        '
        'frmPopupMesa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(235, 183)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtNombre)
        Me.Controls.Add(Me.lbNombre)
        Me.Controls.Add(Me.Pi)
        Me.Controls.Add(Me.cbImagenes)
        Me.Controls.Add(Me.lbImagen)
        Me.Controls.Add(Me.ckVisible)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.pnbAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmPopupMesa"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmPopuMesa"
        Me.TopMost = True
        CType(Me.ckVisible.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbImagenes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNombre.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckVisible As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbImagen As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbImagenes As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents Pi As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents ListaDeImagenes As System.Windows.Forms.ImageList
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListaImagenesOriginal As System.Windows.Forms.ImageList
    Friend WithEvents lbNombre As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtNombre As DevExpress.XtraEditors.TextEdit
End Class
