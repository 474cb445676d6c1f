Partial Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV = New System.Windows.Forms.DataGridView
        Me.TB = New DevExpress.XtraTab.XtraTabControl
        Me.Familias = New DevExpress.XtraTab.XtraTabPage
        Me.DGVFFiltro = New System.Windows.Forms.DataGridView
        Me.DGVF = New System.Windows.Forms.DataGridView
        Me.Articulos = New DevExpress.XtraTab.XtraTabPage
        Me.DGVAFiltro = New System.Windows.Forms.DataGridView
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btColores = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFuentes = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImpresora1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.FontDialog = New System.Windows.Forms.FontDialog
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.BtArticulos = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFuenteColores = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImpresora2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImpresora3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEliminar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btImportar = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TB.SuspendLayout()
        Me.Familias.SuspendLayout()
        CType(Me.DGVFFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Articulos.SuspendLayout()
        CType(Me.DGVAFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.ColumnHeadersHeight = 30
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV.ColumnHeadersVisible = False
        Me.DGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGV.EnableHeadersVisualStyles = False
        Me.DGV.Location = New System.Drawing.Point(15, 66)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowHeadersWidth = 25
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.RowTemplate.Height = 26
        Me.DGV.Size = New System.Drawing.Size(1053, 520)
        Me.DGV.TabIndex = 1
        '
        'TB
        '
        Me.TB.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.[False]
        Me.TB.Location = New System.Drawing.Point(12, 12)
        Me.TB.Name = "TB"
        Me.TB.SelectedTabPage = Me.Familias
        Me.TB.Size = New System.Drawing.Size(1089, 637)
        Me.TB.TabIndex = 1
        Me.TB.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.Familias, Me.Articulos})
        '
        'Familias
        '
        Me.Familias.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Familias.Appearance.Header.Options.UseFont = True
        Me.Familias.Controls.Add(Me.DGVFFiltro)
        Me.Familias.Controls.Add(Me.DGVF)
        Me.Familias.Name = "Familias"
        Me.Familias.Size = New System.Drawing.Size(1083, 601)
        Me.Familias.Text = "Familias"
        '
        'DGVFFiltro
        '
        Me.DGVFFiltro.AllowUserToAddRows = False
        Me.DGVFFiltro.AllowUserToDeleteRows = False
        Me.DGVFFiltro.AllowUserToOrderColumns = True
        Me.DGVFFiltro.AllowUserToResizeColumns = False
        Me.DGVFFiltro.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVFFiltro.BackgroundColor = System.Drawing.Color.White
        Me.DGVFFiltro.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVFFiltro.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGVFFiltro.ColumnHeadersHeight = 30
        Me.DGVFFiltro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVFFiltro.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGVFFiltro.EnableHeadersVisualStyles = False
        Me.DGVFFiltro.Location = New System.Drawing.Point(15, 12)
        Me.DGVFFiltro.MultiSelect = False
        Me.DGVFFiltro.Name = "DGVFFiltro"
        Me.DGVFFiltro.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVFFiltro.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGVFFiltro.RowHeadersWidth = 25
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVFFiltro.RowsDefaultCellStyle = DataGridViewCellStyle27
        Me.DGVFFiltro.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGVFFiltro.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGVFFiltro.Size = New System.Drawing.Size(1053, 53)
        Me.DGVFFiltro.TabIndex = 14
        '
        'DGVF
        '
        Me.DGVF.AllowUserToResizeColumns = False
        Me.DGVF.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVF.BackgroundColor = System.Drawing.Color.White
        Me.DGVF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVF.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGVF.ColumnHeadersHeight = 30
        Me.DGVF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVF.ColumnHeadersVisible = False
        Me.DGVF.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGVF.EnableHeadersVisualStyles = False
        Me.DGVF.Location = New System.Drawing.Point(15, 66)
        Me.DGVF.MultiSelect = False
        Me.DGVF.Name = "DGVF"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVF.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGVF.RowHeadersWidth = 25
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVF.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DGVF.RowTemplate.Height = 26
        Me.DGVF.Size = New System.Drawing.Size(1053, 520)
        Me.DGVF.TabIndex = 2
        '
        'Articulos
        '
        Me.Articulos.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Articulos.Appearance.Header.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Articulos.Appearance.Header.Options.UseFont = True
        Me.Articulos.Controls.Add(Me.DGVAFiltro)
        Me.Articulos.Controls.Add(Me.DGV)
        Me.Articulos.Name = "Articulos"
        Me.Articulos.Size = New System.Drawing.Size(1083, 601)
        Me.Articulos.Text = "Articulos"
        '
        'DGVAFiltro
        '
        Me.DGVAFiltro.AllowUserToAddRows = False
        Me.DGVAFiltro.AllowUserToDeleteRows = False
        Me.DGVAFiltro.AllowUserToOrderColumns = True
        Me.DGVAFiltro.AllowUserToResizeColumns = False
        Me.DGVAFiltro.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVAFiltro.BackgroundColor = System.Drawing.Color.White
        Me.DGVAFiltro.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVAFiltro.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DGVAFiltro.ColumnHeadersHeight = 30
        Me.DGVAFiltro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGVAFiltro.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DGVAFiltro.EnableHeadersVisualStyles = False
        Me.DGVAFiltro.Location = New System.Drawing.Point(15, 12)
        Me.DGVAFiltro.MultiSelect = False
        Me.DGVAFiltro.Name = "DGVAFiltro"
        Me.DGVAFiltro.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Tahoma", 8.25!)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVAFiltro.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGVAFiltro.RowHeadersWidth = 25
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVAFiltro.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.DGVAFiltro.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DGVAFiltro.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGVAFiltro.Size = New System.Drawing.Size(1053, 53)
        Me.DGVAFiltro.TabIndex = 15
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
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(1026, 661)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(72, 50)
        Me.pnbSalir.TabIndex = 24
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
        Me.pnbAceptar.ImagePadding = 5
        Me.pnbAceptar.Location = New System.Drawing.Point(948, 661)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(72, 50)
        Me.pnbAceptar.TabIndex = 23
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'btColores
        '
        Me.btColores.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btColores.Appearance.Options.UseFont = True
        Me.btColores.Appearance.Options.UseTextOptions = True
        Me.btColores.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btColores.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btColores.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btColores.ImageAutoScale = False
        Me.btColores.ImageBorderColor = System.Drawing.Color.Blue
        Me.btColores.ImageButton = Nothing
        Me.btColores.ImageDrawBorder = False
        Me.btColores.ImagePadding = 5
        Me.btColores.Location = New System.Drawing.Point(87, 661)
        Me.btColores.MultiLineIfImageNull = True
        Me.btColores.Name = "btColores"
        Me.btColores.Size = New System.Drawing.Size(72, 50)
        Me.btColores.TabIndex = 25
        Me.btColores.TabStop = False
        Me.btColores.Text = "Colores"
        '
        'BtFuentes
        '
        Me.BtFuentes.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFuentes.Appearance.Options.UseFont = True
        Me.BtFuentes.Appearance.Options.UseTextOptions = True
        Me.BtFuentes.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFuentes.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtFuentes.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFuentes.ImageAutoScale = False
        Me.BtFuentes.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFuentes.ImageButton = Nothing
        Me.BtFuentes.ImageDrawBorder = False
        Me.BtFuentes.ImagePadding = 5
        Me.BtFuentes.Location = New System.Drawing.Point(162, 661)
        Me.BtFuentes.MultiLineIfImageNull = True
        Me.BtFuentes.Name = "BtFuentes"
        Me.BtFuentes.Size = New System.Drawing.Size(72, 50)
        Me.BtFuentes.TabIndex = 26
        Me.BtFuentes.TabStop = False
        Me.BtFuentes.Text = "Fuentes"
        '
        'BtImpresora1
        '
        Me.BtImpresora1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImpresora1.Appearance.Options.UseFont = True
        Me.BtImpresora1.Appearance.Options.UseTextOptions = True
        Me.BtImpresora1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImpresora1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImpresora1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtImpresora1.ImageAutoScale = False
        Me.BtImpresora1.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImpresora1.ImageButton = Nothing
        Me.BtImpresora1.ImageDrawBorder = False
        Me.BtImpresora1.ImagePadding = 5
        Me.BtImpresora1.Location = New System.Drawing.Point(312, 661)
        Me.BtImpresora1.MultiLineIfImageNull = True
        Me.BtImpresora1.Name = "BtImpresora1"
        Me.BtImpresora1.Size = New System.Drawing.Size(72, 50)
        Me.BtImpresora1.TabIndex = 27
        Me.BtImpresora1.TabStop = False
        Me.BtImpresora1.Text = "Impresoras"
        '
        'BtArticulos
        '
        Me.BtArticulos.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtArticulos.Appearance.Options.UseFont = True
        Me.BtArticulos.Appearance.Options.UseTextOptions = True
        Me.BtArticulos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtArticulos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtArticulos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtArticulos.ImageAutoScale = False
        Me.BtArticulos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtArticulos.ImageButton = Nothing
        Me.BtArticulos.ImageDrawBorder = False
        Me.BtArticulos.ImagePadding = 5
        Me.BtArticulos.Location = New System.Drawing.Point(12, 661)
        Me.BtArticulos.MultiLineIfImageNull = True
        Me.BtArticulos.Name = "BtArticulos"
        Me.BtArticulos.Size = New System.Drawing.Size(72, 50)
        Me.BtArticulos.TabIndex = 28
        Me.BtArticulos.TabStop = False
        Me.BtArticulos.Text = "Articulos"
        '
        'BtFuenteColores
        '
        Me.BtFuenteColores.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFuenteColores.Appearance.Options.UseFont = True
        Me.BtFuenteColores.Appearance.Options.UseTextOptions = True
        Me.BtFuenteColores.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFuenteColores.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtFuenteColores.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFuenteColores.ImageAutoScale = False
        Me.BtFuenteColores.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFuenteColores.ImageButton = Nothing
        Me.BtFuenteColores.ImageDrawBorder = False
        Me.BtFuenteColores.ImagePadding = 5
        Me.BtFuenteColores.Location = New System.Drawing.Point(237, 661)
        Me.BtFuenteColores.MultiLineIfImageNull = True
        Me.BtFuenteColores.Name = "BtFuenteColores"
        Me.BtFuenteColores.Size = New System.Drawing.Size(72, 50)
        Me.BtFuenteColores.TabIndex = 29
        Me.BtFuenteColores.TabStop = False
        Me.BtFuenteColores.Text = "Color Fuente"
        '
        'BtImpresora2
        '
        Me.BtImpresora2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImpresora2.Appearance.Options.UseFont = True
        Me.BtImpresora2.Appearance.Options.UseTextOptions = True
        Me.BtImpresora2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImpresora2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImpresora2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtImpresora2.ImageAutoScale = False
        Me.BtImpresora2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImpresora2.ImageButton = Nothing
        Me.BtImpresora2.ImageDrawBorder = False
        Me.BtImpresora2.ImagePadding = 5
        Me.BtImpresora2.Location = New System.Drawing.Point(387, 661)
        Me.BtImpresora2.MultiLineIfImageNull = True
        Me.BtImpresora2.Name = "BtImpresora2"
        Me.BtImpresora2.Size = New System.Drawing.Size(72, 50)
        Me.BtImpresora2.TabIndex = 30
        Me.BtImpresora2.TabStop = False
        Me.BtImpresora2.Text = "Impresora 2"
        '
        'BtImpresora3
        '
        Me.BtImpresora3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImpresora3.Appearance.Options.UseFont = True
        Me.BtImpresora3.Appearance.Options.UseTextOptions = True
        Me.BtImpresora3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImpresora3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImpresora3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtImpresora3.ImageAutoScale = False
        Me.BtImpresora3.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImpresora3.ImageButton = Nothing
        Me.BtImpresora3.ImageDrawBorder = False
        Me.BtImpresora3.ImagePadding = 5
        Me.BtImpresora3.Location = New System.Drawing.Point(462, 661)
        Me.BtImpresora3.MultiLineIfImageNull = True
        Me.BtImpresora3.Name = "BtImpresora3"
        Me.BtImpresora3.Size = New System.Drawing.Size(72, 50)
        Me.BtImpresora3.TabIndex = 31
        Me.BtImpresora3.TabStop = False
        Me.BtImpresora3.Text = "Impresora 3"
        '
        'BtEliminar
        '
        Me.BtEliminar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEliminar.Appearance.Options.UseFont = True
        Me.BtEliminar.Appearance.Options.UseTextOptions = True
        Me.BtEliminar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEliminar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEliminar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEliminar.ImageAutoScale = False
        Me.BtEliminar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEliminar.ImageButton = Nothing
        Me.BtEliminar.ImageDrawBorder = False
        Me.BtEliminar.ImagePadding = 5
        Me.BtEliminar.Location = New System.Drawing.Point(537, 661)
        Me.BtEliminar.MultiLineIfImageNull = True
        Me.BtEliminar.Name = "BtEliminar"
        Me.BtEliminar.Size = New System.Drawing.Size(72, 50)
        Me.BtEliminar.TabIndex = 32
        Me.BtEliminar.TabStop = False
        Me.BtEliminar.Text = "Eliminar"
        '
        'btImportar
        '
        Me.btImportar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btImportar.Appearance.Options.UseFont = True
        Me.btImportar.Appearance.Options.UseTextOptions = True
        Me.btImportar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btImportar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btImportar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btImportar.ImageAutoScale = False
        Me.btImportar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btImportar.ImageButton = Nothing
        Me.btImportar.ImageDrawBorder = False
        Me.btImportar.ImagePadding = 5
        Me.btImportar.Location = New System.Drawing.Point(615, 661)
        Me.btImportar.MultiLineIfImageNull = True
        Me.btImportar.Name = "btImportar"
        Me.btImportar.Size = New System.Drawing.Size(72, 50)
        Me.btImportar.TabIndex = 33
        Me.btImportar.TabStop = False
        Me.btImportar.Text = "Importar"
        '
        'frmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1113, 723)
        Me.ControlBox = False
        Me.Controls.Add(Me.btImportar)
        Me.Controls.Add(Me.BtEliminar)
        Me.Controls.Add(Me.BtImpresora3)
        Me.Controls.Add(Me.BtImpresora2)
        Me.Controls.Add(Me.BtFuenteColores)
        Me.Controls.Add(Me.BtArticulos)
        Me.Controls.Add(Me.BtImpresora1)
        Me.Controls.Add(Me.BtFuentes)
        Me.Controls.Add(Me.btColores)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.TB)
        Me.Controls.Add(Me.pnbAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmConfiguracion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " "
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TB.ResumeLayout(False)
        Me.Familias.ResumeLayout(False)
        CType(Me.DGVFFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Articulos.ResumeLayout(False)
        CType(Me.DGVAFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
