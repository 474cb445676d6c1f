<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionSubFamilia
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.hr = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.txtSubFamilia = New TelviZa.Win.Controls.WiCTextEdit
        Me.BarraSubFamilias1 = New CynoRex.TPV.Net.BarraSubFamilias
        Me.PopupContainerEditSubFamilias = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerSubFamilias = New DevExpress.XtraEditors.PopupContainerControl
        Me.BtClick = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.TabHabSupAlt = New DevExpress.XtraTab.XtraTabControl
        Me.THabSupAltParam = New DevExpress.XtraTab.XtraTabPage
        Me.ckDesc = New DevExpress.XtraEditors.CheckEdit
        Me.HPSubFamilia = New DevExpress.XtraEditors.HyperLinkEdit
        Me.btAddColor = New DevExpress.XtraEditors.SimpleButton
        Me.btDelColor = New DevExpress.XtraEditors.SimpleButton
        Me.GCColores = New DevExpress.XtraGrid.GridControl
        Me.GVColores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cbsize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.ckBold = New DevExpress.XtraEditors.CheckButton
        Me.CEColor = New DevExpress.XtraEditors.ColorEdit
        Me.FEFuente = New DevExpress.XtraEditors.FontEdit
        Me.SEAlto = New DevExpress.XtraEditors.SpinEdit
        Me.SECol = New DevExpress.XtraEditors.SpinEdit
        Me.SEFilas = New DevExpress.XtraEditors.SpinEdit
        Me.lbColores = New DevExpress.XtraEditors.LabelControl
        Me.lbFuente = New DevExpress.XtraEditors.LabelControl
        Me.ckUsarColores = New DevExpress.XtraEditors.CheckEdit
        Me.lbAlto = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas = New DevExpress.XtraEditors.LabelControl
        Me.lbFilas = New DevExpress.XtraEditors.LabelControl
        CType(Me.txtSubFamilia.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerEditSubFamilias.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerSubFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerSubFamilias.SuspendLayout()
        CType(Me.TabHabSupAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabHabSupAlt.SuspendLayout()
        Me.THabSupAltParam.SuspendLayout()
        CType(Me.ckDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HPSubFamilia.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbsize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEFuente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SECol.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckUsarColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = True
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(576, 9)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(132, 30)
        Me.pnbSalir.TabIndex = 1
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Cancelar"
        '
        'hr
        '
        Me.hr.Location = New System.Drawing.Point(4, 47)
        Me.hr.Name = "hr"
        Me.hr.Size = New System.Drawing.Size(648, 2)
        Me.hr.TabIndex = 2
        '
        'txtSubFamilia
        '
        Me.txtSubFamilia.Control = Nothing
        Me.txtSubFamilia.EnterMoveNextControl = True
        Me.txtSubFamilia.Location = New System.Drawing.Point(8, 11)
        Me.txtSubFamilia.Name = "txtSubFamilia"
        Me.txtSubFamilia.Properties.ActivarMayusculas = False
        Me.txtSubFamilia.Properties.AllowSpaces = False
        Me.txtSubFamilia.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubFamilia.Properties.Appearance.Options.UseFont = True
        Me.txtSubFamilia.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txtSubFamilia.Properties.HighlightText = True
        Me.txtSubFamilia.Properties.TouchScreenKeyboard = False
        Me.txtSubFamilia.Size = New System.Drawing.Size(75, 24)
        Me.txtSubFamilia.TabIndex = 0
        '
        'BarraSubFamilias1
        '
        Me.BarraSubFamilias1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraSubFamilias1.Appearance.Options.UseBackColor = True
        Me.BarraSubFamilias1.Location = New System.Drawing.Point(8, 60)
        Me.BarraSubFamilias1.Name = "BarraSubFamilias1"
        Me.BarraSubFamilias1.Size = New System.Drawing.Size(200, 48)
        Me.BarraSubFamilias1.TabIndex = 3
        '
        'PopupContainerEditSubFamilias
        '
        Me.PopupContainerEditSubFamilias.Location = New System.Drawing.Point(278, 4)
        Me.PopupContainerEditSubFamilias.Name = "PopupContainerEditSubFamilias"
        Me.PopupContainerEditSubFamilias.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(8, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.PopupContainerEditSubFamilias.Properties.PopupSizeable = False
        Me.PopupContainerEditSubFamilias.Properties.ShowPopupCloseButton = False
        Me.PopupContainerEditSubFamilias.Size = New System.Drawing.Size(100, 20)
        Me.PopupContainerEditSubFamilias.TabIndex = 84
        '
        'PopupContainerSubFamilias
        '
        Me.PopupContainerSubFamilias.Controls.Add(Me.BtClick)
        Me.PopupContainerSubFamilias.Controls.Add(Me.btSalir)
        Me.PopupContainerSubFamilias.Controls.Add(Me.btAceptar)
        Me.PopupContainerSubFamilias.Controls.Add(Me.TabHabSupAlt)
        Me.PopupContainerSubFamilias.Location = New System.Drawing.Point(278, 14)
        Me.PopupContainerSubFamilias.Name = "PopupContainerSubFamilias"
        Me.PopupContainerSubFamilias.Size = New System.Drawing.Size(233, 381)
        Me.PopupContainerSubFamilias.TabIndex = 85
        '
        'BtClick
        '
        Me.BtClick.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtClick.Appearance.Options.UseFont = True
        Me.BtClick.Appearance.Options.UseTextOptions = True
        Me.BtClick.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtClick.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtClick.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtClick.ImageAutoScale = True
        Me.BtClick.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtClick.ImageButton = Nothing
        Me.BtClick.ImageDrawBorder = False
        Me.BtClick.ImagePadding = 10
        Me.BtClick.Location = New System.Drawing.Point(87, 341)
        Me.BtClick.MultiLineIfImageNull = True
        Me.BtClick.Name = "BtClick"
        Me.BtClick.Size = New System.Drawing.Size(64, 32)
        Me.BtClick.TabIndex = 4
        Me.BtClick.TabStop = False
        Me.BtClick.Text = "CLICK"
        '
        'btSalir
        '
        Me.btSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Appearance.Options.UseFont = True
        Me.btSalir.Appearance.Options.UseTextOptions = True
        Me.btSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btSalir.ImageAutoScale = True
        Me.btSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSalir.ImageButton = Nothing
        Me.btSalir.ImageDrawBorder = False
        Me.btSalir.ImagePadding = 10
        Me.btSalir.Location = New System.Drawing.Point(166, 341)
        Me.btSalir.MultiLineIfImageNull = True
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(64, 32)
        Me.btSalir.TabIndex = 3
        Me.btSalir.TabStop = False
        Me.btSalir.Text = "SALIR"
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Appearance.Options.UseTextOptions = True
        Me.btAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btAceptar.ImageAutoScale = True
        Me.btAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptar.ImageButton = Nothing
        Me.btAceptar.ImageDrawBorder = False
        Me.btAceptar.ImagePadding = 10
        Me.btAceptar.Location = New System.Drawing.Point(6, 341)
        Me.btAceptar.MultiLineIfImageNull = True
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(64, 32)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "ACEPTAR"
        '
        'TabHabSupAlt
        '
        Me.TabHabSupAlt.Appearance.Options.UseFont = True
        Me.TabHabSupAlt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabHabSupAlt.Location = New System.Drawing.Point(3, 0)
        Me.TabHabSupAlt.Name = "TabHabSupAlt"
        Me.TabHabSupAlt.SelectedTabPage = Me.THabSupAltParam
        Me.TabHabSupAlt.Size = New System.Drawing.Size(227, 335)
        Me.TabHabSupAlt.TabIndex = 0
        Me.TabHabSupAlt.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.THabSupAltParam})
        '
        'THabSupAltParam
        '
        Me.THabSupAltParam.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.THabSupAltParam.Appearance.Header.Options.UseFont = True
        Me.THabSupAltParam.Controls.Add(Me.ckDesc)
        Me.THabSupAltParam.Controls.Add(Me.HPSubFamilia)
        Me.THabSupAltParam.Controls.Add(Me.btAddColor)
        Me.THabSupAltParam.Controls.Add(Me.btDelColor)
        Me.THabSupAltParam.Controls.Add(Me.GCColores)
        Me.THabSupAltParam.Controls.Add(Me.cbsize)
        Me.THabSupAltParam.Controls.Add(Me.ckBold)
        Me.THabSupAltParam.Controls.Add(Me.CEColor)
        Me.THabSupAltParam.Controls.Add(Me.FEFuente)
        Me.THabSupAltParam.Controls.Add(Me.SEAlto)
        Me.THabSupAltParam.Controls.Add(Me.SECol)
        Me.THabSupAltParam.Controls.Add(Me.SEFilas)
        Me.THabSupAltParam.Controls.Add(Me.lbColores)
        Me.THabSupAltParam.Controls.Add(Me.lbFuente)
        Me.THabSupAltParam.Controls.Add(Me.ckUsarColores)
        Me.THabSupAltParam.Controls.Add(Me.lbAlto)
        Me.THabSupAltParam.Controls.Add(Me.lbColumnas)
        Me.THabSupAltParam.Controls.Add(Me.lbFilas)
        Me.THabSupAltParam.Name = "THabSupAltParam"
        Me.THabSupAltParam.Size = New System.Drawing.Size(218, 301)
        Me.THabSupAltParam.Text = "Panel"
        '
        'ckDesc
        '
        Me.ckDesc.Location = New System.Drawing.Point(12, 254)
        Me.ckDesc.Name = "ckDesc"
        Me.ckDesc.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDesc.Properties.Appearance.Options.UseFont = True
        Me.ckDesc.Properties.Caption = "Ordenar por descripción"
        Me.ckDesc.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckDesc.Size = New System.Drawing.Size(200, 21)
        Me.ckDesc.TabIndex = 37
        '
        'HPSubFamilia
        '
        Me.HPSubFamilia.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HPSubFamilia.EditValue = "Configuración avanzada"
        Me.HPSubFamilia.Location = New System.Drawing.Point(0, 281)
        Me.HPSubFamilia.Name = "HPSubFamilia"
        Me.HPSubFamilia.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HPSubFamilia.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPSubFamilia.Properties.Appearance.Options.UseBackColor = True
        Me.HPSubFamilia.Properties.Appearance.Options.UseFont = True
        Me.HPSubFamilia.Properties.Appearance.Options.UseTextOptions = True
        Me.HPSubFamilia.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.HPSubFamilia.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HPSubFamilia.Size = New System.Drawing.Size(218, 20)
        Me.HPSubFamilia.TabIndex = 36
        '
        'btAddColor
        '
        Me.btAddColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btAddColor.Appearance.ForeColor = System.Drawing.Color.Green
        Me.btAddColor.Appearance.Options.UseFont = True
        Me.btAddColor.Appearance.Options.UseForeColor = True
        Me.btAddColor.Location = New System.Drawing.Point(190, 214)
        Me.btAddColor.Name = "btAddColor"
        Me.btAddColor.Size = New System.Drawing.Size(25, 25)
        Me.btAddColor.TabIndex = 27
        Me.btAddColor.Text = "R"
        '
        'btDelColor
        '
        Me.btDelColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btDelColor.Appearance.ForeColor = System.Drawing.Color.Red
        Me.btDelColor.Appearance.Options.UseFont = True
        Me.btDelColor.Appearance.Options.UseForeColor = True
        Me.btDelColor.Location = New System.Drawing.Point(162, 214)
        Me.btDelColor.Name = "btDelColor"
        Me.btDelColor.Size = New System.Drawing.Size(25, 25)
        Me.btDelColor.TabIndex = 26
        Me.btDelColor.Text = "Q"
        '
        'GCColores
        '
        Me.GCColores.Location = New System.Drawing.Point(63, 165)
        Me.GCColores.MainView = Me.GVColores
        Me.GCColores.Name = "GCColores"
        Me.GCColores.Size = New System.Drawing.Size(93, 74)
        Me.GCColores.TabIndex = 23
        Me.GCColores.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVColores})
        '
        'GVColores
        '
        Me.GVColores.GridControl = Me.GCColores
        Me.GVColores.Name = "GVColores"
        Me.GVColores.OptionsBehavior.Editable = False
        Me.GVColores.OptionsCustomization.AllowColumnMoving = False
        Me.GVColores.OptionsCustomization.AllowColumnResizing = False
        Me.GVColores.OptionsCustomization.AllowFilter = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVColores.OptionsView.ShowColumnHeaders = False
        Me.GVColores.OptionsView.ShowDetailButtons = False
        Me.GVColores.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVColores.OptionsView.ShowGroupPanel = False
        Me.GVColores.OptionsView.ShowIndicator = False
        Me.GVColores.OptionsView.ShowPreviewLines = False
        Me.GVColores.OptionsView.ShowVertLines = False
        '
        'cbsize
        '
        Me.cbsize.Location = New System.Drawing.Point(132, 79)
        Me.cbsize.Name = "cbsize"
        Me.cbsize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbsize.Properties.Appearance.Options.UseFont = True
        Me.cbsize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbsize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbsize.Size = New System.Drawing.Size(49, 22)
        Me.cbsize.TabIndex = 21
        '
        'ckBold
        '
        Me.ckBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBold.Appearance.Options.UseFont = True
        Me.ckBold.Location = New System.Drawing.Point(185, 80)
        Me.ckBold.Name = "ckBold"
        Me.ckBold.Size = New System.Drawing.Size(27, 22)
        Me.ckBold.TabIndex = 18
        Me.ckBold.Text = "N"
        '
        'CEColor
        '
        Me.CEColor.EditValue = System.Drawing.Color.Empty
        Me.CEColor.Location = New System.Drawing.Point(164, 164)
        Me.CEColor.Name = "CEColor"
        Me.CEColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEColor.Size = New System.Drawing.Size(49, 20)
        Me.CEColor.TabIndex = 14
        '
        'FEFuente
        '
        Me.FEFuente.Location = New System.Drawing.Point(13, 105)
        Me.FEFuente.Name = "FEFuente"
        Me.FEFuente.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEFuente.Properties.Appearance.Options.UseFont = True
        Me.FEFuente.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEFuente.Size = New System.Drawing.Size(199, 22)
        Me.FEFuente.TabIndex = 12
        '
        'SEAlto
        '
        Me.SEAlto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAlto.Location = New System.Drawing.Point(58, 44)
        Me.SEAlto.Name = "SEAlto"
        Me.SEAlto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAlto.Properties.Appearance.Options.UseFont = True
        Me.SEAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SEAlto.Properties.Mask.EditMask = "n0"
        Me.SEAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEAlto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEAlto.TabIndex = 11
        '
        'SECol
        '
        Me.SECol.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SECol.Location = New System.Drawing.Point(170, 16)
        Me.SECol.Name = "SECol"
        Me.SECol.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SECol.Properties.Appearance.Options.UseFont = True
        Me.SECol.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SECol.Properties.Mask.EditMask = "n0"
        Me.SECol.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SECol.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SECol.Size = New System.Drawing.Size(43, 22)
        Me.SECol.TabIndex = 10
        '
        'SEFilas
        '
        Me.SEFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Location = New System.Drawing.Point(58, 16)
        Me.SEFilas.Name = "SEFilas"
        Me.SEFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFilas.Properties.Appearance.Options.UseFont = True
        Me.SEFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SEFilas.Properties.Mask.EditMask = "n0"
        Me.SEFilas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Size = New System.Drawing.Size(43, 22)
        Me.SEFilas.TabIndex = 9
        '
        'lbColores
        '
        Me.lbColores.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores.Appearance.Options.UseFont = True
        Me.lbColores.Location = New System.Drawing.Point(15, 165)
        Me.lbColores.Name = "lbColores"
        Me.lbColores.Size = New System.Drawing.Size(43, 16)
        Me.lbColores.TabIndex = 8
        Me.lbColores.Text = "Colores"
        '
        'lbFuente
        '
        Me.lbFuente.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente.Appearance.Options.UseFont = True
        Me.lbFuente.Location = New System.Drawing.Point(13, 83)
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente.TabIndex = 6
        Me.lbFuente.Text = "Fuente"
        '
        'ckUsarColores
        '
        Me.ckUsarColores.Location = New System.Drawing.Point(13, 136)
        Me.ckUsarColores.Name = "ckUsarColores"
        Me.ckUsarColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckUsarColores.Properties.Appearance.Options.UseFont = True
        Me.ckUsarColores.Properties.Caption = "Usar colores"
        Me.ckUsarColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckUsarColores.Size = New System.Drawing.Size(144, 21)
        Me.ckUsarColores.TabIndex = 4
        '
        'lbAlto
        '
        Me.lbAlto.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto.Appearance.Options.UseFont = True
        Me.lbAlto.Location = New System.Drawing.Point(13, 48)
        Me.lbAlto.Name = "lbAlto"
        Me.lbAlto.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto.TabIndex = 2
        Me.lbAlto.Text = "Alto"
        '
        'lbColumnas
        '
        Me.lbColumnas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas.Appearance.Options.UseFont = True
        Me.lbColumnas.Location = New System.Drawing.Point(110, 22)
        Me.lbColumnas.Name = "lbColumnas"
        Me.lbColumnas.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas.TabIndex = 1
        Me.lbColumnas.Text = "Columnas"
        '
        'lbFilas
        '
        Me.lbFilas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas.Appearance.Options.UseFont = True
        Me.lbFilas.Location = New System.Drawing.Point(13, 22)
        Me.lbFilas.Name = "lbFilas"
        Me.lbFilas.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas.TabIndex = 0
        Me.lbFilas.Text = "Filas"
        '
        'frmSeleccionSubFamilia
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(710, 407)
        Me.Controls.Add(Me.PopupContainerSubFamilias)
        Me.Controls.Add(Me.PopupContainerEditSubFamilias)
        Me.Controls.Add(Me.BarraSubFamilias1)
        Me.Controls.Add(Me.txtSubFamilia)
        Me.Controls.Add(Me.hr)
        Me.Controls.Add(Me.pnbSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionSubFamilia"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.txtSubFamilia.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerEditSubFamilias.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerSubFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerSubFamilias.ResumeLayout(False)
        CType(Me.TabHabSupAlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabHabSupAlt.ResumeLayout(False)
        Me.THabSupAltParam.ResumeLayout(False)
        Me.THabSupAltParam.PerformLayout()
        CType(Me.ckDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HPSubFamilia.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbsize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEFuente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SECol.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckUsarColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents hr As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents txtSubFamilia As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents PopupContainerEditSubFamilias As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents PopupContainerSubFamilias As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents btSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents TabHabSupAlt As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents THabSupAltParam As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents HPSubFamilia As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents btAddColor As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btDelColor As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GCColores As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVColores As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cbsize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ckBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents CEColor As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents FEFuente As DevExpress.XtraEditors.FontEdit
    Friend WithEvents SEAlto As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SECol As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SEFilas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbColores As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFuente As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckUsarColores As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbAlto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbColumnas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFilas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckDesc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtClick As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BarraSubFamilias1 As CynoRex.TPV.Net.BarraSubFamilias
End Class
