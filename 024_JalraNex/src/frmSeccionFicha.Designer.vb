<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeccionFicha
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
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEliminar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbNueva = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbSeccion = New System.Windows.Forms.Label
        Me.lbCliente = New System.Windows.Forms.Label
        Me.lbMesa = New System.Windows.Forms.Label
        Me.lbNombre = New System.Windows.Forms.Label
        Me.txSeccion = New System.Windows.Forms.TextBox
        Me.txCliente = New System.Windows.Forms.TextBox
        Me.txMesa = New System.Windows.Forms.TextBox
        Me.txNombre = New System.Windows.Forms.TextBox
        Me.btFoto = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.btCliente = New TelviZa.Win.Controls.WiCPanelButton
        Me.GC = New DevExpress.XtraEditors.GroupControl
        Me.Pi = New DevExpress.XtraEditors.PictureEdit
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.btDiseño = New TelviZa.Win.Controls.WiCPanelButton
        Me.HPCambioNombre = New System.Windows.Forms.LinkLabel
        CType(Me.GC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GC.SuspendLayout()
        CType(Me.Pi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 4
        Me.pnbSalir.Location = New System.Drawing.Point(584, 220)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(98, 42)
        Me.pnbSalir.TabIndex = 10
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'pnbEliminar
        '
        Me.pnbEliminar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEliminar.Appearance.Options.UseFont = True
        Me.pnbEliminar.Appearance.Options.UseTextOptions = True
        Me.pnbEliminar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEliminar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEliminar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEliminar.ImageAutoScale = False
        Me.pnbEliminar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEliminar.ImageButton = Nothing
        Me.pnbEliminar.ImageDrawBorder = False
        Me.pnbEliminar.ImagePadding = 5
        Me.pnbEliminar.Location = New System.Drawing.Point(584, 115)
        Me.pnbEliminar.MultiLineIfImageNull = True
        Me.pnbEliminar.Name = "pnbEliminar"
        Me.pnbEliminar.Size = New System.Drawing.Size(98, 42)
        Me.pnbEliminar.TabIndex = 5
        Me.pnbEliminar.TabStop = False
        Me.pnbEliminar.Text = "Borrar"
        '
        'pnbNueva
        '
        Me.pnbNueva.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbNueva.Appearance.Options.UseFont = True
        Me.pnbNueva.Appearance.Options.UseTextOptions = True
        Me.pnbNueva.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbNueva.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbNueva.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbNueva.ImageAutoScale = False
        Me.pnbNueva.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbNueva.ImageButton = Nothing
        Me.pnbNueva.ImageDrawBorder = False
        Me.pnbNueva.ImagePadding = 5
        Me.pnbNueva.Location = New System.Drawing.Point(584, 63)
        Me.pnbNueva.MultiLineIfImageNull = True
        Me.pnbNueva.Name = "pnbNueva"
        Me.pnbNueva.Size = New System.Drawing.Size(98, 42)
        Me.pnbNueva.TabIndex = 4
        Me.pnbNueva.TabStop = False
        Me.pnbNueva.Text = "Nueva"
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 5
        Me.pnbAceptar.Location = New System.Drawing.Point(584, 168)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(98, 42)
        Me.pnbAceptar.TabIndex = 9
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'lbSeccion
        '
        Me.lbSeccion.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeccion.Location = New System.Drawing.Point(12, 18)
        Me.lbSeccion.Name = "lbSeccion"
        Me.lbSeccion.Size = New System.Drawing.Size(60, 35)
        Me.lbSeccion.TabIndex = 28
        Me.lbSeccion.Text = "Sección"
        '
        'lbCliente
        '
        Me.lbCliente.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCliente.Location = New System.Drawing.Point(247, 18)
        Me.lbCliente.Name = "lbCliente"
        Me.lbCliente.Size = New System.Drawing.Size(80, 35)
        Me.lbCliente.TabIndex = 29
        Me.lbCliente.Text = "Customer"
        Me.lbCliente.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbMesa
        '
        Me.lbMesa.AutoSize = True
        Me.lbMesa.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMesa.Location = New System.Drawing.Point(18, 47)
        Me.lbMesa.Name = "lbMesa"
        Me.lbMesa.Size = New System.Drawing.Size(66, 18)
        Me.lbMesa.TabIndex = 31
        Me.lbMesa.Text = "Nº mesa"
        '
        'lbNombre
        '
        Me.lbNombre.AutoSize = True
        Me.lbNombre.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre.Location = New System.Drawing.Point(18, 94)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(60, 18)
        Me.lbNombre.TabIndex = 32
        Me.lbNombre.Text = "Nombre"
        '
        'txSeccion
        '
        Me.txSeccion.AcceptsReturn = True
        Me.txSeccion.AcceptsTab = True
        Me.txSeccion.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txSeccion.Location = New System.Drawing.Point(74, 12)
        Me.txSeccion.Name = "txSeccion"
        Me.txSeccion.Size = New System.Drawing.Size(147, 26)
        Me.txSeccion.TabIndex = 0
        '
        'txCliente
        '
        Me.txCliente.AcceptsReturn = True
        Me.txCliente.AcceptsTab = True
        Me.txCliente.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCliente.Location = New System.Drawing.Point(333, 12)
        Me.txCliente.Name = "txCliente"
        Me.txCliente.Size = New System.Drawing.Size(198, 26)
        Me.txCliente.TabIndex = 1
        '
        'txMesa
        '
        Me.txMesa.BackColor = System.Drawing.Color.Beige
        Me.txMesa.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMesa.Location = New System.Drawing.Point(90, 44)
        Me.txMesa.Name = "txMesa"
        Me.txMesa.ReadOnly = True
        Me.txMesa.Size = New System.Drawing.Size(185, 26)
        Me.txMesa.TabIndex = 2
        Me.txMesa.TabStop = False
        '
        'txNombre
        '
        Me.txNombre.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNombre.Location = New System.Drawing.Point(90, 91)
        Me.txNombre.Name = "txNombre"
        Me.txNombre.Size = New System.Drawing.Size(185, 26)
        Me.txNombre.TabIndex = 2
        '
        'btFoto
        '
        Me.btFoto.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFoto.Appearance.Options.UseFont = True
        Me.btFoto.Appearance.Options.UseTextOptions = True
        Me.btFoto.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btFoto.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btFoto.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btFoto.ImageAutoScale = False
        Me.btFoto.ImageBorderColor = System.Drawing.Color.Blue
        Me.btFoto.ImageButton = Nothing
        Me.btFoto.ImageDrawBorder = False
        Me.btFoto.ImagePadding = 10
        Me.btFoto.Location = New System.Drawing.Point(507, 152)
        Me.btFoto.MultiLineIfImageNull = True
        Me.btFoto.Name = "btFoto"
        Me.btFoto.Size = New System.Drawing.Size(25, 25)
        Me.btFoto.TabIndex = 6
        Me.btFoto.TabStop = False
        Me.btFoto.Text = "..."
        '
        'pnbAnterior
        '
        Me.pnbAnterior.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAnterior.Appearance.Options.UseFont = True
        Me.pnbAnterior.Appearance.Options.UseTextOptions = True
        Me.pnbAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAnterior.ImageAutoScale = False
        Me.pnbAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAnterior.ImageButton = Nothing
        Me.pnbAnterior.ImageDrawBorder = False
        Me.pnbAnterior.ImagePadding = 0
        Me.pnbAnterior.Location = New System.Drawing.Point(21, 143)
        Me.pnbAnterior.MultiLineIfImageNull = True
        Me.pnbAnterior.Name = "pnbAnterior"
        Me.pnbAnterior.Size = New System.Drawing.Size(63, 34)
        Me.pnbAnterior.TabIndex = 7
        Me.pnbAnterior.TabStop = False
        Me.pnbAnterior.Text = "Anterior"
        '
        'pnbSiguiente
        '
        Me.pnbSiguiente.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSiguiente.Appearance.Options.UseFont = True
        Me.pnbSiguiente.Appearance.Options.UseTextOptions = True
        Me.pnbSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSiguiente.ImageAutoScale = False
        Me.pnbSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSiguiente.ImageButton = Nothing
        Me.pnbSiguiente.ImageDrawBorder = False
        Me.pnbSiguiente.ImagePadding = 0
        Me.pnbSiguiente.Location = New System.Drawing.Point(210, 143)
        Me.pnbSiguiente.MultiLineIfImageNull = True
        Me.pnbSiguiente.Name = "pnbSiguiente"
        Me.pnbSiguiente.Size = New System.Drawing.Size(65, 34)
        Me.pnbSiguiente.TabIndex = 8
        Me.pnbSiguiente.TabStop = False
        Me.pnbSiguiente.Text = "Siguiente"
        '
        'btCliente
        '
        Me.btCliente.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCliente.Appearance.Options.UseFont = True
        Me.btCliente.Appearance.Options.UseTextOptions = True
        Me.btCliente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btCliente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btCliente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btCliente.ImageAutoScale = False
        Me.btCliente.ImageBorderColor = System.Drawing.Color.Blue
        Me.btCliente.ImageButton = Nothing
        Me.btCliente.ImageDrawBorder = False
        Me.btCliente.ImagePadding = 10
        Me.btCliente.Location = New System.Drawing.Point(537, 13)
        Me.btCliente.MultiLineIfImageNull = True
        Me.btCliente.Name = "btCliente"
        Me.btCliente.Size = New System.Drawing.Size(25, 25)
        Me.btCliente.TabIndex = 2
        Me.btCliente.TabStop = False
        Me.btCliente.Text = "..."
        '
        'GC
        '
        Me.GC.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GC.AppearanceCaption.ForeColor = System.Drawing.Color.Black
        Me.GC.AppearanceCaption.Options.UseFont = True
        Me.GC.AppearanceCaption.Options.UseForeColor = True
        Me.GC.Controls.Add(Me.Pi)
        Me.GC.Controls.Add(Me.btFoto)
        Me.GC.Controls.Add(Me.pnbAnterior)
        Me.GC.Controls.Add(Me.pnbSiguiente)
        Me.GC.Controls.Add(Me.txMesa)
        Me.GC.Controls.Add(Me.txNombre)
        Me.GC.Controls.Add(Me.lbNombre)
        Me.GC.Controls.Add(Me.lbMesa)
        Me.GC.Location = New System.Drawing.Point(12, 79)
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(550, 184)
        Me.GC.TabIndex = 43
        Me.GC.Text = "Mesas"
        '
        'Pi
        '
        Me.Pi.Location = New System.Drawing.Point(356, 32)
        Me.Pi.Name = "Pi"
        Me.Pi.Size = New System.Drawing.Size(145, 145)
        Me.Pi.TabIndex = 41
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'btDiseño
        '
        Me.btDiseño.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDiseño.Appearance.Options.UseFont = True
        Me.btDiseño.Appearance.Options.UseTextOptions = True
        Me.btDiseño.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btDiseño.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btDiseño.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btDiseño.ImageAutoScale = False
        Me.btDiseño.ImageBorderColor = System.Drawing.Color.Blue
        Me.btDiseño.ImageButton = Nothing
        Me.btDiseño.ImageDrawBorder = False
        Me.btDiseño.ImagePadding = 5
        Me.btDiseño.Location = New System.Drawing.Point(585, 12)
        Me.btDiseño.MultiLineIfImageNull = True
        Me.btDiseño.Name = "btDiseño"
        Me.btDiseño.Size = New System.Drawing.Size(98, 42)
        Me.btDiseño.TabIndex = 44
        Me.btDiseño.TabStop = False
        Me.btDiseño.Text = "Diseño"
        '
        'HPCambioNombre
        '
        Me.HPCambioNombre.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPCambioNombre.Location = New System.Drawing.Point(12, 41)
        Me.HPCambioNombre.Name = "HPCambioNombre"
        Me.HPCambioNombre.Size = New System.Drawing.Size(217, 24)
        Me.HPCambioNombre.TabIndex = 45
        Me.HPCambioNombre.TabStop = True
        Me.HPCambioNombre.Text = "[Cambiar nombre de la sección]"
        Me.HPCambioNombre.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSeccionFicha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(695, 276)
        Me.Controls.Add(Me.HPCambioNombre)
        Me.Controls.Add(Me.btDiseño)
        Me.Controls.Add(Me.GC)
        Me.Controls.Add(Me.btCliente)
        Me.Controls.Add(Me.pnbEliminar)
        Me.Controls.Add(Me.txCliente)
        Me.Controls.Add(Me.txSeccion)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbNueva)
        Me.Controls.Add(Me.lbCliente)
        Me.Controls.Add(Me.lbSeccion)
        Me.Controls.Add(Me.pnbSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSeccionFicha"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSeccionFicha"
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GC.ResumeLayout(False)
        Me.GC.PerformLayout()
        CType(Me.Pi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEliminar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbNueva As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbSeccion As System.Windows.Forms.Label
    Friend WithEvents lbCliente As System.Windows.Forms.Label
    Friend WithEvents lbMesa As System.Windows.Forms.Label
    Friend WithEvents lbNombre As System.Windows.Forms.Label
    Friend WithEvents txSeccion As System.Windows.Forms.TextBox
    Friend WithEvents txCliente As System.Windows.Forms.TextBox
    Friend WithEvents txMesa As System.Windows.Forms.TextBox
    Friend WithEvents txNombre As System.Windows.Forms.TextBox
    Friend WithEvents pnbAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btFoto As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btCliente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GC As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Pi As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btDiseño As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents HPCambioNombre As System.Windows.Forms.LinkLabel
End Class
