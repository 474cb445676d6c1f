<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiltroVentasPorArticulo
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents DTDesde As DevExpress.XtraEditors.DateEdit
    Friend WithEvents DtHasta As DevExpress.XtraEditors.DateEdit
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbPeriodo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbPeriodo As System.Windows.Forms.Label
    Friend WithEvents lbDesde As System.Windows.Forms.Label
    Friend WithEvents lbHasta As System.Windows.Forms.Label
    Friend WithEvents ckArticulosNoVendidos As System.Windows.Forms.CheckBox
    Friend WithEvents ckImpuestos As System.Windows.Forms.CheckBox
    Friend WithEvents ckFamilias As System.Windows.Forms.CheckBox

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DTDesde = New DevExpress.XtraEditors.DateEdit
        Me.DtHasta = New DevExpress.XtraEditors.DateEdit
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.cbPeriodo = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbPeriodo = New System.Windows.Forms.Label
        Me.lbDesde = New System.Windows.Forms.Label
        Me.lbHasta = New System.Windows.Forms.Label
        Me.ckFamilias = New System.Windows.Forms.CheckBox
        Me.ckArticulosNoVendidos = New System.Windows.Forms.CheckBox
        Me.ckImpuestos = New System.Windows.Forms.CheckBox
        CType(Me.DTDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTDesde.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtHasta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPeriodo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTDesde
        '
        Me.DTDesde.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTDesde.Location = New System.Drawing.Point(248, 16)
        Me.DTDesde.Name = "DTDesde"
        Me.DTDesde.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTDesde.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDesde.Properties.Appearance.Options.UseFont = True
        Me.DTDesde.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDesde.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTDesde.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DTDesde.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTDesde.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTDesde.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTDesde.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTDesde.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTDesde.Properties.NullDate = "now"
        Me.DTDesde.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DTDesde.Size = New System.Drawing.Size(119, 29)
        Me.DTDesde.TabIndex = 0
        '
        'DtHasta
        '
        Me.DtHasta.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DtHasta.Location = New System.Drawing.Point(248, 56)
        Me.DtHasta.Name = "DtHasta"
        Me.DtHasta.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtHasta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtHasta.Properties.Appearance.Options.UseFont = True
        Me.DtHasta.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtHasta.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DtHasta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtHasta.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DtHasta.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtHasta.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DtHasta.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtHasta.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DtHasta.Properties.NullDate = "now"
        Me.DtHasta.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DtHasta.Size = New System.Drawing.Size(119, 29)
        Me.DtHasta.TabIndex = 1
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseBackColor = True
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
        Me.pnbAceptar.Location = New System.Drawing.Point(378, 9)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(112, 65)
        Me.pnbAceptar.TabIndex = 4
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseBackColor = True
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(378, 81)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalir.TabIndex = 5
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'cbPeriodo
        '
        Me.cbPeriodo.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.cbPeriodo.Location = New System.Drawing.Point(12, 43)
        Me.cbPeriodo.Name = "cbPeriodo"
        Me.cbPeriodo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPeriodo.Properties.Appearance.Options.UseFont = True
        Me.cbPeriodo.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPeriodo.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbPeriodo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPeriodo.Properties.DropDownRows = 10
        Me.cbPeriodo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbPeriodo.Size = New System.Drawing.Size(147, 26)
        Me.cbPeriodo.TabIndex = 6
        '
        'lbPeriodo
        '
        Me.lbPeriodo.AutoSize = True
        Me.lbPeriodo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPeriodo.Location = New System.Drawing.Point(12, 19)
        Me.lbPeriodo.Name = "lbPeriodo"
        Me.lbPeriodo.Size = New System.Drawing.Size(110, 16)
        Me.lbPeriodo.TabIndex = 7
        Me.lbPeriodo.Text = "Periodo de ventas"
        '
        'lbDesde
        '
        Me.lbDesde.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDesde.Location = New System.Drawing.Point(183, 19)
        Me.lbDesde.Name = "lbDesde"
        Me.lbDesde.Size = New System.Drawing.Size(59, 32)
        Me.lbDesde.TabIndex = 8
        Me.lbDesde.Text = "Desde"
        '
        'lbHasta
        '
        Me.lbHasta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHasta.Location = New System.Drawing.Point(183, 56)
        Me.lbHasta.Name = "lbHasta"
        Me.lbHasta.Size = New System.Drawing.Size(59, 32)
        Me.lbHasta.TabIndex = 9
        Me.lbHasta.Text = "Hasta"
        '
        'ckFamilias
        '
        Me.ckFamilias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFamilias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ckFamilias.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamilias.Location = New System.Drawing.Point(10, 91)
        Me.ckFamilias.Name = "ckFamilias"
        Me.ckFamilias.Size = New System.Drawing.Size(249, 20)
        Me.ckFamilias.TabIndex = 10
        Me.ckFamilias.Text = "Resumido por familias"
        '
        'ckArticulosNoVendidos
        '
        Me.ckArticulosNoVendidos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckArticulosNoVendidos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ckArticulosNoVendidos.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckArticulosNoVendidos.Location = New System.Drawing.Point(10, 111)
        Me.ckArticulosNoVendidos.Name = "ckArticulosNoVendidos"
        Me.ckArticulosNoVendidos.Size = New System.Drawing.Size(249, 20)
        Me.ckArticulosNoVendidos.TabIndex = 11
        Me.ckArticulosNoVendidos.Text = "Incluir artículos no vendidos con stock"
        '
        'ckImpuestos
        '
        Me.ckImpuestos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckImpuestos.Checked = True
        Me.ckImpuestos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckImpuestos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ckImpuestos.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckImpuestos.Location = New System.Drawing.Point(10, 131)
        Me.ckImpuestos.Name = "ckImpuestos"
        Me.ckImpuestos.Size = New System.Drawing.Size(249, 20)
        Me.ckImpuestos.TabIndex = 12
        Me.ckImpuestos.Text = "Impuestos incluidos"
        '
        'frmFiltroVentasPorArticulo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(499, 158)
        Me.ControlBox = False
        Me.Controls.Add(Me.ckImpuestos)
        Me.Controls.Add(Me.ckArticulosNoVendidos)
        Me.Controls.Add(Me.ckFamilias)
        Me.Controls.Add(Me.lbHasta)
        Me.Controls.Add(Me.lbDesde)
        Me.Controls.Add(Me.lbPeriodo)
        Me.Controls.Add(Me.cbPeriodo)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.DtHasta)
        Me.Controls.Add(Me.DTDesde)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmFiltroVentasPorArticulo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFiltroVentarPorArticulo"
        CType(Me.DTDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTDesde.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtHasta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPeriodo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
