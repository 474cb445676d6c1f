<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArticulosEditar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArticulosEditar))
        Me.cbIva = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbFamilia = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFam = New DevExpress.XtraEditors.LabelControl
        Me.lbPrecio = New DevExpress.XtraEditors.LabelControl
        Me.lbIva = New DevExpress.XtraEditors.LabelControl
        Me.btAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtSalir = New DevExpress.XtraEditors.SimpleButton
        Me.lbId = New DevExpress.XtraEditors.LabelControl
        Me.txtId = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtDesc = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbDesc = New DevExpress.XtraEditors.LabelControl
        Me.lbDescTec = New DevExpress.XtraEditors.LabelControl
        Me.txtPrecio = New TelviZa.Win.Controls.WiCCalcEdit
        Me.lbConIva = New DevExpress.XtraEditors.LabelControl
        Me.pctArticulo = New DevExpress.XtraEditors.PictureEdit
        Me.txtDescTec = New TelviZa.Win.Controls.WiCMemoEdit
        Me.lbStock = New DevExpress.XtraEditors.LabelControl
        Me.SEStock = New DevExpress.XtraEditors.SpinEdit
        Me.lkSydeRel = New System.Windows.Forms.LinkLabel
        Me.ckTratarStock = New DevExpress.XtraEditors.CheckEdit
        Me.TbArticulos = New DevExpress.XtraTab.XtraTabControl
        Me.TbGeneral = New DevExpress.XtraTab.XtraTabPage
        Me.tbCaracteristicas = New DevExpress.XtraTab.XtraTabPage
        Me.lbTemp = New DevExpress.XtraEditors.LabelControl
        Me.cbTemporada = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbMarca = New DevExpress.XtraEditors.LabelControl
        Me.cbMarca = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFab = New DevExpress.XtraEditors.LabelControl
        Me.cbFab = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbSub = New DevExpress.XtraEditors.LabelControl
        Me.cbSub = New DevExpress.XtraEditors.ComboBoxEdit
        CType(Me.cbIva.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamilia.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrecio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescTec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckTratarStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TbArticulos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbArticulos.SuspendLayout()
        Me.TbGeneral.SuspendLayout()
        Me.tbCaracteristicas.SuspendLayout()
        CType(Me.cbTemporada.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbMarca.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSub.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbIva
        '
        Me.cbIva.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbIva.Location = New System.Drawing.Point(132, 183)
        Me.cbIva.Name = "cbIva"
        Me.cbIva.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIva.Properties.Appearance.Options.UseFont = True
        Me.cbIva.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIva.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbIva.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbIva.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbIva.Size = New System.Drawing.Size(340, 26)
        Me.cbIva.TabIndex = 9
        '
        'cbFamilia
        '
        Me.cbFamilia.AllowDrop = True
        Me.cbFamilia.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbFamilia.Location = New System.Drawing.Point(132, 150)
        Me.cbFamilia.Name = "cbFamilia"
        Me.cbFamilia.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamilia.Properties.Appearance.Options.UseFont = True
        Me.cbFamilia.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamilia.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbFamilia.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamilia.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbFamilia.Size = New System.Drawing.Size(340, 26)
        Me.cbFamilia.TabIndex = 7
        '
        'lbFam
        '
        Me.lbFam.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFam.Appearance.Options.UseFont = True
        Me.lbFam.Location = New System.Drawing.Point(7, 155)
        Me.lbFam.Name = "lbFam"
        Me.lbFam.Size = New System.Drawing.Size(67, 21)
        Me.lbFam.TabIndex = 6
        Me.lbFam.Text = "[Familia]"
        '
        'lbPrecio
        '
        Me.lbPrecio.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrecio.Appearance.Options.UseFont = True
        Me.lbPrecio.Location = New System.Drawing.Point(7, 220)
        Me.lbPrecio.Name = "lbPrecio"
        Me.lbPrecio.Size = New System.Drawing.Size(61, 21)
        Me.lbPrecio.TabIndex = 10
        Me.lbPrecio.Text = "[Precio]"
        '
        'lbIva
        '
        Me.lbIva.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIva.Appearance.Options.UseFont = True
        Me.lbIva.Location = New System.Drawing.Point(8, 186)
        Me.lbIva.Name = "lbIva"
        Me.lbIva.Size = New System.Drawing.Size(84, 21)
        Me.lbIva.TabIndex = 8
        Me.lbIva.Text = "[Impuesto]"
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Image = Imagenes.General_Aceptar_png
        Me.btAceptar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btAceptar.Location = New System.Drawing.Point(201, 397)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(136, 46)
        Me.btAceptar.TabIndex = 15
        Me.btAceptar.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Image = Imagenes.General_Salir_png
        Me.BtSalir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BtSalir.Location = New System.Drawing.Point(358, 397)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(136, 46)
        Me.BtSalir.TabIndex = 16
        Me.BtSalir.Text = "Salir"
        '
        'lbId
        '
        Me.lbId.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbId.Appearance.Options.UseFont = True
        Me.lbId.Location = New System.Drawing.Point(8, 11)
        Me.lbId.Name = "lbId"
        Me.lbId.Size = New System.Drawing.Size(26, 21)
        Me.lbId.TabIndex = 0
        Me.lbId.Text = "[Id]"
        '
        'txtId
        '
        Me.txtId.Control = Nothing
        Me.txtId.EnterMoveNextControl = True
        Me.txtId.Location = New System.Drawing.Point(132, 11)
        Me.txtId.Name = "txtId"
        Me.txtId.Properties.ActivarMayusculas = False
        Me.txtId.Properties.AllowSpaces = True
        Me.txtId.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtId.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtId.Properties.Appearance.Options.UseBackColor = True
        Me.txtId.Properties.Appearance.Options.UseFont = True
        Me.txtId.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.UperCaseAndNumbers
        Me.txtId.Properties.HighlightText = True
        Me.txtId.Properties.MaxLength = 31
        Me.txtId.Properties.TouchScreenKeyboard = False
        Me.txtId.Size = New System.Drawing.Size(340, 26)
        Me.txtId.TabIndex = 1
        '
        'txtDesc
        '
        Me.txtDesc.AllowDrop = True
        Me.txtDesc.Control = Nothing
        Me.txtDesc.EnterMoveNextControl = True
        Me.txtDesc.Location = New System.Drawing.Point(132, 43)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Properties.ActivarMayusculas = False
        Me.txtDesc.Properties.AllowSpaces = True
        Me.txtDesc.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtDesc.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesc.Properties.Appearance.Options.UseBackColor = True
        Me.txtDesc.Properties.Appearance.Options.UseFont = True
        Me.txtDesc.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.UperCaseAndNumbers
        Me.txtDesc.Properties.HighlightText = True
        Me.txtDesc.Properties.MaxLength = 50
        Me.txtDesc.Properties.TouchScreenKeyboard = False
        Me.txtDesc.Size = New System.Drawing.Size(340, 26)
        Me.txtDesc.TabIndex = 3
        '
        'lbDesc
        '
        Me.lbDesc.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDesc.Appearance.Options.UseFont = True
        Me.lbDesc.Location = New System.Drawing.Point(8, 43)
        Me.lbDesc.Name = "lbDesc"
        Me.lbDesc.Size = New System.Drawing.Size(104, 21)
        Me.lbDesc.TabIndex = 2
        Me.lbDesc.Text = "[Descripcion]"
        '
        'lbDescTec
        '
        Me.lbDescTec.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDescTec.Appearance.Options.UseFont = True
        Me.lbDescTec.Location = New System.Drawing.Point(8, 75)
        Me.lbDescTec.Name = "lbDescTec"
        Me.lbDescTec.Size = New System.Drawing.Size(118, 21)
        Me.lbDescTec.TabIndex = 4
        Me.lbDescTec.Text = "[Desc. técnica]"
        '
        'txtPrecio
        '
        Me.txtPrecio.Control = Nothing
        Me.txtPrecio.EnterMoveNextControl = True
        Me.txtPrecio.Location = New System.Drawing.Point(132, 217)
        Me.txtPrecio.Name = "txtPrecio"
        Me.txtPrecio.Properties.AllowNegatives = False
        Me.txtPrecio.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtPrecio.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrecio.Properties.Appearance.Options.UseBackColor = True
        Me.txtPrecio.Properties.Appearance.Options.UseFont = True
        Me.txtPrecio.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtPrecio.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtPrecio.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtPrecio.Properties.HighlightText = True
        Me.txtPrecio.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtPrecio.Properties.TouchScreenKeyboard = False
        Me.txtPrecio.Size = New System.Drawing.Size(158, 26)
        Me.txtPrecio.TabIndex = 11
        '
        'lbConIva
        '
        Me.lbConIva.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbConIva.Appearance.Options.UseFont = True
        Me.lbConIva.Appearance.Options.UseTextOptions = True
        Me.lbConIva.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbConIva.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbConIva.Location = New System.Drawing.Point(296, 220)
        Me.lbConIva.Name = "lbConIva"
        Me.lbConIva.Size = New System.Drawing.Size(175, 23)
        Me.lbConIva.TabIndex = 46
        Me.lbConIva.Text = "*[Con impuestos incluidos]"
        '
        'pctArticulo
        '
        Me.pctArticulo.Location = New System.Drawing.Point(8, 247)
        Me.pctArticulo.Name = "pctArticulo"
        Me.pctArticulo.Properties.AllowFocused = False
        Me.pctArticulo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pctArticulo.Properties.ReadOnly = True
        Me.pctArticulo.Properties.ShowMenu = False
        Me.pctArticulo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.pctArticulo.Size = New System.Drawing.Size(118, 92)
        Me.pctArticulo.TabIndex = 14
        '
        'txtDescTec
        '
        Me.txtDescTec.Control = Nothing
        Me.txtDescTec.EnterMoveNextControl = True
        Me.txtDescTec.Location = New System.Drawing.Point(132, 73)
        Me.txtDescTec.Name = "txtDescTec"
        Me.txtDescTec.Properties.ActivarMayusculas = False
        Me.txtDescTec.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescTec.Properties.Appearance.Options.UseFont = True
        Me.txtDescTec.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.UperCaseAndNumbers
        Me.txtDescTec.Properties.HighlightText = True
        Me.txtDescTec.Properties.TouchScreenKeyboard = False
        Me.txtDescTec.Size = New System.Drawing.Size(339, 71)
        Me.txtDescTec.TabIndex = 5
        '
        'lbStock
        '
        Me.lbStock.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStock.Appearance.Options.UseFont = True
        Me.lbStock.Appearance.Options.UseTextOptions = True
        Me.lbStock.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lbStock.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbStock.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbStock.Location = New System.Drawing.Point(302, 254)
        Me.lbStock.Name = "lbStock"
        Me.lbStock.Size = New System.Drawing.Size(111, 59)
        Me.lbStock.TabIndex = 12
        Me.lbStock.Text = "[Stock inicial]"
        Me.lbStock.Visible = False
        '
        'SEStock
        '
        Me.SEStock.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SEStock.Location = New System.Drawing.Point(417, 252)
        Me.SEStock.Name = "SEStock"
        Me.SEStock.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEStock.Properties.Appearance.Options.UseFont = True
        Me.SEStock.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SEStock.Properties.NullText = "0"
        Me.SEStock.Size = New System.Drawing.Size(55, 26)
        Me.SEStock.TabIndex = 13
        Me.SEStock.Visible = False
        '
        'lkSydeRel
        '
        Me.lkSydeRel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkSydeRel.Location = New System.Drawing.Point(23, 429)
        Me.lkSydeRel.Name = "lkSydeRel"
        Me.lkSydeRel.Size = New System.Drawing.Size(127, 14)
        Me.lkSydeRel.TabIndex = 109
        Me.lkSydeRel.TabStop = True
        Me.lkSydeRel.Text = "Gestionar mis artículos"
        Me.lkSydeRel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lkSydeRel.Visible = False
        '
        'ckTratarStock
        '
        Me.ckTratarStock.Location = New System.Drawing.Point(132, 253)
        Me.ckTratarStock.Name = "ckTratarStock"
        Me.ckTratarStock.Properties.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTratarStock.Properties.Appearance.Options.UseFont = True
        Me.ckTratarStock.Properties.Appearance.Options.UseTextOptions = True
        Me.ckTratarStock.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.ckTratarStock.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ckTratarStock.Properties.Caption = "[Tratar stock]"
        Me.ckTratarStock.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckTratarStock.Size = New System.Drawing.Size(158, 26)
        Me.ckTratarStock.TabIndex = 110
        '
        'TbArticulos
        '
        Me.TbArticulos.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbArticulos.Appearance.Options.UseFont = True
        Me.TbArticulos.AppearancePage.Header.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbArticulos.AppearancePage.Header.Options.UseFont = True
        Me.TbArticulos.Location = New System.Drawing.Point(12, 10)
        Me.TbArticulos.Name = "TbArticulos"
        Me.TbArticulos.SelectedTabPage = Me.TbGeneral
        Me.TbArticulos.Size = New System.Drawing.Size(484, 376)
        Me.TbArticulos.TabIndex = 111
        Me.TbArticulos.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TbGeneral, Me.tbCaracteristicas})
        '
        'TbGeneral
        '
        Me.TbGeneral.Controls.Add(Me.txtDescTec)
        Me.TbGeneral.Controls.Add(Me.ckTratarStock)
        Me.TbGeneral.Controls.Add(Me.lbPrecio)
        Me.TbGeneral.Controls.Add(Me.lbIva)
        Me.TbGeneral.Controls.Add(Me.pctArticulo)
        Me.TbGeneral.Controls.Add(Me.SEStock)
        Me.TbGeneral.Controls.Add(Me.lbFam)
        Me.TbGeneral.Controls.Add(Me.lbStock)
        Me.TbGeneral.Controls.Add(Me.cbFamilia)
        Me.TbGeneral.Controls.Add(Me.cbIva)
        Me.TbGeneral.Controls.Add(Me.lbId)
        Me.TbGeneral.Controls.Add(Me.lbConIva)
        Me.TbGeneral.Controls.Add(Me.txtId)
        Me.TbGeneral.Controls.Add(Me.txtPrecio)
        Me.TbGeneral.Controls.Add(Me.lbDesc)
        Me.TbGeneral.Controls.Add(Me.lbDescTec)
        Me.TbGeneral.Controls.Add(Me.txtDesc)
        Me.TbGeneral.Name = "TbGeneral"
        Me.TbGeneral.Size = New System.Drawing.Size(477, 342)
        Me.TbGeneral.Text = "[General]"
        '
        'tbCaracteristicas
        '
        Me.tbCaracteristicas.Controls.Add(Me.lbTemp)
        Me.tbCaracteristicas.Controls.Add(Me.cbTemporada)
        Me.tbCaracteristicas.Controls.Add(Me.lbMarca)
        Me.tbCaracteristicas.Controls.Add(Me.cbMarca)
        Me.tbCaracteristicas.Controls.Add(Me.lbFab)
        Me.tbCaracteristicas.Controls.Add(Me.cbFab)
        Me.tbCaracteristicas.Controls.Add(Me.lbSub)
        Me.tbCaracteristicas.Controls.Add(Me.cbSub)
        Me.tbCaracteristicas.Name = "tbCaracteristicas"
        Me.tbCaracteristicas.Size = New System.Drawing.Size(477, 342)
        Me.tbCaracteristicas.Text = "[Caracteristicas]"
        '
        'lbTemp
        '
        Me.lbTemp.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTemp.Appearance.Options.UseFont = True
        Me.lbTemp.Location = New System.Drawing.Point(8, 107)
        Me.lbTemp.Name = "lbTemp"
        Me.lbTemp.Size = New System.Drawing.Size(101, 21)
        Me.lbTemp.TabIndex = 14
        Me.lbTemp.Text = "[Temporada]"
        '
        'cbTemporada
        '
        Me.cbTemporada.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbTemporada.Location = New System.Drawing.Point(159, 105)
        Me.cbTemporada.Name = "cbTemporada"
        Me.cbTemporada.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTemporada.Properties.Appearance.Options.UseFont = True
        Me.cbTemporada.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTemporada.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTemporada.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTemporada.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTemporada.Size = New System.Drawing.Size(304, 26)
        Me.cbTemporada.TabIndex = 15
        '
        'lbMarca
        '
        Me.lbMarca.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMarca.Appearance.Options.UseFont = True
        Me.lbMarca.Location = New System.Drawing.Point(8, 75)
        Me.lbMarca.Name = "lbMarca"
        Me.lbMarca.Size = New System.Drawing.Size(59, 21)
        Me.lbMarca.TabIndex = 12
        Me.lbMarca.Text = "[Marca]"
        '
        'cbMarca
        '
        Me.cbMarca.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbMarca.Location = New System.Drawing.Point(159, 73)
        Me.cbMarca.Name = "cbMarca"
        Me.cbMarca.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMarca.Properties.Appearance.Options.UseFont = True
        Me.cbMarca.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMarca.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbMarca.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbMarca.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbMarca.Size = New System.Drawing.Size(304, 26)
        Me.cbMarca.TabIndex = 13
        '
        'lbFab
        '
        Me.lbFab.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFab.Appearance.Options.UseFont = True
        Me.lbFab.Location = New System.Drawing.Point(8, 43)
        Me.lbFab.Name = "lbFab"
        Me.lbFab.Size = New System.Drawing.Size(95, 21)
        Me.lbFab.TabIndex = 10
        Me.lbFab.Text = "[Fabricante]"
        '
        'cbFab
        '
        Me.cbFab.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbFab.Location = New System.Drawing.Point(159, 41)
        Me.cbFab.Name = "cbFab"
        Me.cbFab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFab.Properties.Appearance.Options.UseFont = True
        Me.cbFab.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFab.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbFab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFab.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbFab.Size = New System.Drawing.Size(304, 26)
        Me.cbFab.TabIndex = 11
        '
        'lbSub
        '
        Me.lbSub.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSub.Appearance.Options.UseFont = True
        Me.lbSub.Location = New System.Drawing.Point(8, 11)
        Me.lbSub.Name = "lbSub"
        Me.lbSub.Size = New System.Drawing.Size(99, 21)
        Me.lbSub.TabIndex = 8
        Me.lbSub.Text = "[SubFamilia]"
        '
        'cbSub
        '
        Me.cbSub.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbSub.Location = New System.Drawing.Point(159, 9)
        Me.cbSub.Name = "cbSub"
        Me.cbSub.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSub.Properties.Appearance.Options.UseFont = True
        Me.cbSub.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSub.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbSub.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSub.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbSub.Size = New System.Drawing.Size(304, 26)
        Me.cbSub.TabIndex = 9
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 453)
        Me.ControlBox = False
        Me.Controls.Add(Me.TbArticulos)
        Me.Controls.Add(Me.lkSydeRel)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.btAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.LookAndFeel.SkinName = "Blue"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArticulosEditar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.TopMost = True
        CType(Me.cbIva.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamilia.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrecio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescTec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckTratarStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TbArticulos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbArticulos.ResumeLayout(False)
        Me.TbGeneral.ResumeLayout(False)
        Me.TbGeneral.PerformLayout()
        Me.tbCaracteristicas.ResumeLayout(False)
        Me.tbCaracteristicas.PerformLayout()
        CType(Me.cbTemporada.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbMarca.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSub.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbPrecio As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbIva As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtSalir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbFam As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbIva As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbFamilia As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbId As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtId As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtDesc As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbDescTec As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPrecio As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents lbConIva As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pctArticulo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txtDescTec As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents lbStock As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SEStock As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lkSydeRel As System.Windows.Forms.LinkLabel
    Friend WithEvents ckTratarStock As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TbArticulos As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TbGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbCaracteristicas As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lbTemp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbTemporada As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbMarca As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbMarca As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbFab As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbFab As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbSub As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbSub As DevExpress.XtraEditors.ComboBoxEdit
End Class
