<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiseño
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
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.SEFilas = New DevExpress.XtraEditors.SpinEdit
        Me.SEColumnas = New DevExpress.XtraEditors.SpinEdit
        Me.btFondo = New TelviZa.Win.Controls.WiCPanelButton
        Me.CELibre = New DevExpress.XtraEditors.ColorEdit
        Me.CEOcupada = New DevExpress.XtraEditors.ColorEdit
        Me.CEFacturada = New DevExpress.XtraEditors.ColorEdit
        Me.CEAdjunta = New DevExpress.XtraEditors.ColorEdit
        Me.CEOtraCaja = New DevExpress.XtraEditors.ColorEdit
        Me.SETamaño = New DevExpress.XtraEditors.SpinEdit
        Me.lbFuente = New DevExpress.XtraEditors.LabelControl
        Me.cbSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.ckBold = New DevExpress.XtraEditors.CheckButton
        Me.FEMesas = New DevExpress.XtraEditors.FontEdit
        Me.txFondo = New DevExpress.XtraEditors.TextEdit
        Me.lbVisible = New DevExpress.XtraEditors.LabelControl
        Me.cbInvisibles = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btOkVisible = New TelviZa.Win.Controls.WiCPanelButton
        Me.btEliminarFondo = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbSeccion = New System.Windows.Forms.Label
        Me.lbAncho = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas = New DevExpress.XtraEditors.LabelControl
        Me.lbFilas = New DevExpress.XtraEditors.LabelControl
        Me.lbFondo = New DevExpress.XtraEditors.LabelControl
        Me.lbLibre = New DevExpress.XtraEditors.LabelControl
        Me.lbOcupada = New DevExpress.XtraEditors.LabelControl
        Me.lbFacturada = New DevExpress.XtraEditors.LabelControl
        Me.lbAdjunta = New DevExpress.XtraEditors.LabelControl
        Me.lbOtraCaja = New DevExpress.XtraEditors.LabelControl
        Me.BarraMesas1 = New JalraNex.BarraMesas
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEColumnas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CELibre.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEOcupada.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEFacturada.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEAdjunta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEOtraCaja.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SETamaño.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEMesas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txFondo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbInvisibles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnbSalir.Location = New System.Drawing.Point(785, 574)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(141, 60)
        Me.pnbSalir.TabIndex = 10
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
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
        Me.pnbAceptar.ImagePadding = 0
        Me.pnbAceptar.Location = New System.Drawing.Point(785, 507)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnbAceptar.Size = New System.Drawing.Size(142, 62)
        Me.pnbAceptar.TabIndex = 9
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'SEFilas
        '
        Me.SEFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Location = New System.Drawing.Point(871, 57)
        Me.SEFilas.Name = "SEFilas"
        Me.SEFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFilas.Properties.Appearance.Options.UseFont = True
        Me.SEFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEFilas.Properties.IsFloatValue = False
        Me.SEFilas.Properties.Mask.EditMask = "N00"
        Me.SEFilas.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SEFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Properties.NullText = "50"
        Me.SEFilas.Size = New System.Drawing.Size(61, 25)
        Me.SEFilas.TabIndex = 45
        '
        'SEColumnas
        '
        Me.SEColumnas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEColumnas.Location = New System.Drawing.Point(871, 84)
        Me.SEColumnas.Name = "SEColumnas"
        Me.SEColumnas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEColumnas.Properties.Appearance.Options.UseFont = True
        Me.SEColumnas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEColumnas.Properties.IsFloatValue = False
        Me.SEColumnas.Properties.Mask.EditMask = "N00"
        Me.SEColumnas.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SEColumnas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEColumnas.Properties.NullText = "50"
        Me.SEColumnas.Size = New System.Drawing.Size(61, 25)
        Me.SEColumnas.TabIndex = 47
        '
        'btFondo
        '
        Me.btFondo.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFondo.Appearance.Options.UseFont = True
        Me.btFondo.Appearance.Options.UseTextOptions = True
        Me.btFondo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btFondo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btFondo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btFondo.ImageAutoScale = False
        Me.btFondo.ImageBorderColor = System.Drawing.Color.Blue
        Me.btFondo.ImageButton = Nothing
        Me.btFondo.ImageDrawBorder = False
        Me.btFondo.ImagePadding = 10
        Me.btFondo.Location = New System.Drawing.Point(879, 220)
        Me.btFondo.MultiLineIfImageNull = True
        Me.btFondo.Name = "btFondo"
        Me.btFondo.Size = New System.Drawing.Size(25, 25)
        Me.btFondo.TabIndex = 6
        Me.btFondo.TabStop = False
        Me.btFondo.Text = "..."
        '
        'CELibre
        '
        Me.CELibre.EditValue = System.Drawing.Color.Empty
        Me.CELibre.Location = New System.Drawing.Point(873, 341)
        Me.CELibre.Name = "CELibre"
        Me.CELibre.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CELibre.Properties.Appearance.Options.UseFont = True
        Me.CELibre.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CELibre.Size = New System.Drawing.Size(58, 25)
        Me.CELibre.TabIndex = 49
        '
        'CEOcupada
        '
        Me.CEOcupada.EditValue = System.Drawing.Color.Empty
        Me.CEOcupada.Location = New System.Drawing.Point(873, 369)
        Me.CEOcupada.Name = "CEOcupada"
        Me.CEOcupada.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEOcupada.Properties.Appearance.Options.UseFont = True
        Me.CEOcupada.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEOcupada.Size = New System.Drawing.Size(58, 25)
        Me.CEOcupada.TabIndex = 50
        '
        'CEFacturada
        '
        Me.CEFacturada.EditValue = System.Drawing.Color.Empty
        Me.CEFacturada.Location = New System.Drawing.Point(873, 397)
        Me.CEFacturada.Name = "CEFacturada"
        Me.CEFacturada.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEFacturada.Properties.Appearance.Options.UseFont = True
        Me.CEFacturada.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEFacturada.Size = New System.Drawing.Size(58, 25)
        Me.CEFacturada.TabIndex = 51
        '
        'CEAdjunta
        '
        Me.CEAdjunta.EditValue = System.Drawing.Color.Empty
        Me.CEAdjunta.Location = New System.Drawing.Point(873, 425)
        Me.CEAdjunta.Name = "CEAdjunta"
        Me.CEAdjunta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEAdjunta.Properties.Appearance.Options.UseFont = True
        Me.CEAdjunta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEAdjunta.Size = New System.Drawing.Size(58, 25)
        Me.CEAdjunta.TabIndex = 52
        '
        'CEOtraCaja
        '
        Me.CEOtraCaja.EditValue = System.Drawing.Color.Empty
        Me.CEOtraCaja.Location = New System.Drawing.Point(873, 453)
        Me.CEOtraCaja.Name = "CEOtraCaja"
        Me.CEOtraCaja.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEOtraCaja.Properties.Appearance.Options.UseFont = True
        Me.CEOtraCaja.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEOtraCaja.Size = New System.Drawing.Size(58, 25)
        Me.CEOtraCaja.TabIndex = 53
        '
        'SETamaño
        '
        Me.SETamaño.EditValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SETamaño.Enabled = False
        Me.SETamaño.Location = New System.Drawing.Point(871, 112)
        Me.SETamaño.Name = "SETamaño"
        Me.SETamaño.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SETamaño.Properties.Appearance.Options.UseFont = True
        Me.SETamaño.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SETamaño.Properties.IsFloatValue = False
        Me.SETamaño.Properties.Mask.EditMask = "N00"
        Me.SETamaño.Properties.MaxValue = New Decimal(New Integer() {800, 0, 0, 0})
        Me.SETamaño.Properties.MinValue = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SETamaño.Properties.NullText = "80"
        Me.SETamaño.Size = New System.Drawing.Size(61, 25)
        Me.SETamaño.TabIndex = 63
        '
        'lbFuente
        '
        Me.lbFuente.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente.Appearance.Options.UseFont = True
        Me.lbFuente.Location = New System.Drawing.Point(785, 157)
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.Size = New System.Drawing.Size(49, 16)
        Me.lbFuente.TabIndex = 66
        Me.lbFuente.Text = "[Fuente]"
        '
        'cbSize
        '
        Me.cbSize.Location = New System.Drawing.Point(853, 154)
        Me.cbSize.Name = "cbSize"
        Me.cbSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSize.Properties.Appearance.Options.UseFont = True
        Me.cbSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbSize.Size = New System.Drawing.Size(49, 22)
        Me.cbSize.TabIndex = 69
        '
        'ckBold
        '
        Me.ckBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBold.Appearance.Options.UseFont = True
        Me.ckBold.Location = New System.Drawing.Point(906, 153)
        Me.ckBold.Name = "ckBold"
        Me.ckBold.Size = New System.Drawing.Size(27, 22)
        Me.ckBold.TabIndex = 68
        Me.ckBold.Text = "N"
        '
        'FEMesas
        '
        Me.FEMesas.Location = New System.Drawing.Point(786, 180)
        Me.FEMesas.Name = "FEMesas"
        Me.FEMesas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEMesas.Properties.Appearance.Options.UseFont = True
        Me.FEMesas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEMesas.Size = New System.Drawing.Size(149, 22)
        Me.FEMesas.TabIndex = 67
        '
        'txFondo
        '
        Me.txFondo.Location = New System.Drawing.Point(787, 248)
        Me.txFondo.Name = "txFondo"
        Me.txFondo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txFondo.Properties.Appearance.Options.UseFont = True
        Me.txFondo.Size = New System.Drawing.Size(145, 21)
        Me.txFondo.TabIndex = 70
        '
        'lbVisible
        '
        Me.lbVisible.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVisible.Appearance.Options.UseFont = True
        Me.lbVisible.Location = New System.Drawing.Point(786, 280)
        Me.lbVisible.Name = "lbVisible"
        Me.lbVisible.Size = New System.Drawing.Size(117, 16)
        Me.lbVisible.TabIndex = 71
        Me.lbVisible.Text = "[Hacer mesa visible]"
        '
        'cbInvisibles
        '
        Me.cbInvisibles.Location = New System.Drawing.Point(786, 302)
        Me.cbInvisibles.Name = "cbInvisibles"
        Me.cbInvisibles.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInvisibles.Properties.Appearance.Options.UseFont = True
        Me.cbInvisibles.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInvisibles.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbInvisibles.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbInvisibles.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbInvisibles.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbInvisibles.Size = New System.Drawing.Size(115, 22)
        Me.cbInvisibles.TabIndex = 72
        '
        'btOkVisible
        '
        Me.btOkVisible.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOkVisible.Appearance.Options.UseFont = True
        Me.btOkVisible.Appearance.Options.UseTextOptions = True
        Me.btOkVisible.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btOkVisible.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btOkVisible.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btOkVisible.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btOkVisible.ImageAutoScale = True
        Me.btOkVisible.ImageBorderColor = System.Drawing.Color.Blue
        Me.btOkVisible.ImageButton = Imagenes._48x48_General_Aceptar_png
        Me.btOkVisible.ImageDrawBorder = False
        Me.btOkVisible.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btOkVisible.ImagePadding = 3
        Me.btOkVisible.Location = New System.Drawing.Point(907, 298)
        Me.btOkVisible.MultiLineIfImageNull = True
        Me.btOkVisible.Name = "btOkVisible"
        Me.btOkVisible.Size = New System.Drawing.Size(25, 25)
        Me.btOkVisible.TabIndex = 73
        Me.btOkVisible.TabStop = False
        '
        'btEliminarFondo
        '
        Me.btEliminarFondo.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEliminarFondo.Appearance.Options.UseFont = True
        Me.btEliminarFondo.Appearance.Options.UseTextOptions = True
        Me.btEliminarFondo.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btEliminarFondo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btEliminarFondo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btEliminarFondo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btEliminarFondo.ImageAutoScale = True
        Me.btEliminarFondo.ImageBorderColor = System.Drawing.Color.Blue
        Me.btEliminarFondo.ImageButton = Imagenes._32x32_General_Eliminar_png
        Me.btEliminarFondo.ImageDrawBorder = False
        Me.btEliminarFondo.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btEliminarFondo.ImagePadding = 3
        Me.btEliminarFondo.Location = New System.Drawing.Point(907, 220)
        Me.btEliminarFondo.MultiLineIfImageNull = True
        Me.btEliminarFondo.Name = "btEliminarFondo"
        Me.btEliminarFondo.Size = New System.Drawing.Size(25, 25)
        Me.btEliminarFondo.TabIndex = 74
        Me.btEliminarFondo.TabStop = False
        '
        'lbSeccion
        '
        Me.lbSeccion.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeccion.Location = New System.Drawing.Point(785, 14)
        Me.lbSeccion.Name = "lbSeccion"
        Me.lbSeccion.Size = New System.Drawing.Size(146, 43)
        Me.lbSeccion.TabIndex = 75
        Me.lbSeccion.Text = "[Sección x]"
        Me.lbSeccion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbAncho
        '
        Me.lbAncho.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAncho.Appearance.Options.UseFont = True
        Me.lbAncho.Location = New System.Drawing.Point(785, 121)
        Me.lbAncho.Name = "lbAncho"
        Me.lbAncho.Size = New System.Drawing.Size(57, 16)
        Me.lbAncho.TabIndex = 76
        Me.lbAncho.Text = "[Tamaño]"
        '
        'lbColumnas
        '
        Me.lbColumnas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas.Appearance.Options.UseFont = True
        Me.lbColumnas.Location = New System.Drawing.Point(785, 93)
        Me.lbColumnas.Name = "lbColumnas"
        Me.lbColumnas.Size = New System.Drawing.Size(66, 16)
        Me.lbColumnas.TabIndex = 77
        Me.lbColumnas.Text = "[Columnas]"
        '
        'lbFilas
        '
        Me.lbFilas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas.Appearance.Options.UseFont = True
        Me.lbFilas.Location = New System.Drawing.Point(785, 66)
        Me.lbFilas.Name = "lbFilas"
        Me.lbFilas.Size = New System.Drawing.Size(36, 16)
        Me.lbFilas.TabIndex = 78
        Me.lbFilas.Text = "[Filas]"
        '
        'lbFondo
        '
        Me.lbFondo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFondo.Appearance.Options.UseFont = True
        Me.lbFondo.Appearance.Options.UseTextOptions = True
        Me.lbFondo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbFondo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbFondo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbFondo.Location = New System.Drawing.Point(785, 218)
        Me.lbFondo.Name = "lbFondo"
        Me.lbFondo.Size = New System.Drawing.Size(91, 27)
        Me.lbFondo.TabIndex = 79
        Me.lbFondo.Text = "[Imagen fondo]"
        '
        'lbLibre
        '
        Me.lbLibre.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLibre.Appearance.Options.UseFont = True
        Me.lbLibre.Location = New System.Drawing.Point(790, 346)
        Me.lbLibre.Name = "lbLibre"
        Me.lbLibre.Size = New System.Drawing.Size(38, 16)
        Me.lbLibre.TabIndex = 80
        Me.lbLibre.Text = "[Libre]"
        '
        'lbOcupada
        '
        Me.lbOcupada.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOcupada.Appearance.Options.UseFont = True
        Me.lbOcupada.Location = New System.Drawing.Point(790, 374)
        Me.lbOcupada.Name = "lbOcupada"
        Me.lbOcupada.Size = New System.Drawing.Size(60, 16)
        Me.lbOcupada.TabIndex = 81
        Me.lbOcupada.Text = "[Ocupada]"
        '
        'lbFacturada
        '
        Me.lbFacturada.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFacturada.Appearance.Options.UseFont = True
        Me.lbFacturada.Location = New System.Drawing.Point(790, 406)
        Me.lbFacturada.Name = "lbFacturada"
        Me.lbFacturada.Size = New System.Drawing.Size(67, 16)
        Me.lbFacturada.TabIndex = 82
        Me.lbFacturada.Text = "[Facturada]"
        '
        'lbAdjunta
        '
        Me.lbAdjunta.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAdjunta.Appearance.Options.UseFont = True
        Me.lbAdjunta.Location = New System.Drawing.Point(791, 434)
        Me.lbAdjunta.Name = "lbAdjunta"
        Me.lbAdjunta.Size = New System.Drawing.Size(54, 16)
        Me.lbAdjunta.TabIndex = 83
        Me.lbAdjunta.Text = "[Adjunta]"
        '
        'lbOtraCaja
        '
        Me.lbOtraCaja.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOtraCaja.Appearance.Options.UseFont = True
        Me.lbOtraCaja.Location = New System.Drawing.Point(791, 462)
        Me.lbOtraCaja.Name = "lbOtraCaja"
        Me.lbOtraCaja.Size = New System.Drawing.Size(63, 16)
        Me.lbOtraCaja.TabIndex = 84
        Me.lbOtraCaja.Text = "[Otra caja]"
        '
        'BarraMesas1
        '
        Me.BarraMesas1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraMesas1.Appearance.Options.UseBackColor = True
        Me.BarraMesas1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BarraMesas1.Location = New System.Drawing.Point(12, 4)
        Me.BarraMesas1.Name = "BarraMesas1"
        Me.BarraMesas1.NumeroDeMesasCreadas = 0
        Me.BarraMesas1.Size = New System.Drawing.Size(200, 72)
        Me.BarraMesas1.TabIndex = 48
        '
        'frmDiseño
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 644)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbOtraCaja)
        Me.Controls.Add(Me.lbAdjunta)
        Me.Controls.Add(Me.lbFacturada)
        Me.Controls.Add(Me.lbOcupada)
        Me.Controls.Add(Me.lbLibre)
        Me.Controls.Add(Me.lbFondo)
        Me.Controls.Add(Me.lbFilas)
        Me.Controls.Add(Me.lbColumnas)
        Me.Controls.Add(Me.lbAncho)
        Me.Controls.Add(Me.FEMesas)
        Me.Controls.Add(Me.SETamaño)
        Me.Controls.Add(Me.lbFuente)
        Me.Controls.Add(Me.ckBold)
        Me.Controls.Add(Me.SEFilas)
        Me.Controls.Add(Me.cbSize)
        Me.Controls.Add(Me.btEliminarFondo)
        Me.Controls.Add(Me.SEColumnas)
        Me.Controls.Add(Me.btOkVisible)
        Me.Controls.Add(Me.lbVisible)
        Me.Controls.Add(Me.cbInvisibles)
        Me.Controls.Add(Me.txFondo)
        Me.Controls.Add(Me.CEOtraCaja)
        Me.Controls.Add(Me.CEAdjunta)
        Me.Controls.Add(Me.CEFacturada)
        Me.Controls.Add(Me.CEOcupada)
        Me.Controls.Add(Me.CELibre)
        Me.Controls.Add(Me.BarraMesas1)
        Me.Controls.Add(Me.btFondo)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.lbSeccion)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiseño"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diseño"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEColumnas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CELibre.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEOcupada.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEFacturada.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEAdjunta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEOtraCaja.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SETamaño.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEMesas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txFondo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbInvisibles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SEFilas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SEColumnas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btFondo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BarraMesas1 As JalraNex.BarraMesas
    Friend WithEvents CELibre As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents CEOcupada As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents CEFacturada As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents CEAdjunta As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents CEOtraCaja As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents SETamaño As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbFuente As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ckBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents FEMesas As DevExpress.XtraEditors.FontEdit
    Friend WithEvents txFondo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbVisible As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbInvisibles As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btOkVisible As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btEliminarFondo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbSeccion As System.Windows.Forms.Label
    Friend WithEvents lbAncho As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbColumnas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFilas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFondo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbLibre As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbOcupada As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFacturada As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAdjunta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbOtraCaja As DevExpress.XtraEditors.LabelControl
End Class
