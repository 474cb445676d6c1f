Imports TelviZa.Win.Controls
Imports TelviZa.Utils
Imports TelviZa.Data.SqlServerCe
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports PrintHelper
Imports CapaLogica
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports CapaNegocio
Imports CynoRex.Exceptions
Imports CynoRex.Helpers.Extensions
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraTab
Imports SkinTpvNetVerdeNET
Imports CynoRex.Win.Util
Imports DevExpress.XtraBars

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVentas))

        '
        'PopupEditVendedores
        '
        Me.PopupEditVendedores.Location = New System.Drawing.Point(1043, 429)
        Me.PopupEditVendedores.Name = "PopupEditVendedores"
        Me.PopupEditVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupEditVendedores.Properties.PopupSizeable = False
        Me.PopupEditVendedores.Properties.ShowPopupCloseButton = False
        Me.PopupEditVendedores.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditVendedores.TabIndex = 79
        '
        'PopupContainerVendedores
        '
        Me.PopupContainerVendedores.Controls.Add(Me.ckVertical)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendedoresAdaptar)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresSalir)
        Me.PopupContainerVendedores.Controls.Add(Me.btVendedoresAceptar)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVerNombreFoto)
        Me.PopupContainerVendedores.Controls.Add(Me.lbFilas3)
        Me.PopupContainerVendedores.Controls.Add(Me.lbColumnas3)
        Me.PopupContainerVendedores.Controls.Add(Me.lbAlto3)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresAdd)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVerFoto)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresDel)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendedoresColores)
        Me.PopupContainerVendedores.Controls.Add(Me.GCVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.lbFuente4)
        Me.PopupContainerVendedores.Controls.Add(Me.cbVendedoresSize)
        Me.PopupContainerVendedores.Controls.Add(Me.lbColores3)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendedoresBold)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresFilas)
        Me.PopupContainerVendedores.Controls.Add(Me.CEVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresColumnas)
        Me.PopupContainerVendedores.Controls.Add(Me.FEVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresAlto)
        Me.PopupContainerVendedores.Location = New System.Drawing.Point(1043, 442)
        Me.PopupContainerVendedores.Name = "PopupContainerVendedores"
        Me.PopupContainerVendedores.Size = New System.Drawing.Size(233, 375)
        Me.PopupContainerVendedores.TabIndex = 80
        '
        'ckVertical
        '
        Me.ckVertical.Location = New System.Drawing.Point(15, 300)
        Me.ckVertical.Name = "ckVertical"
        Me.ckVertical.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVertical.Properties.Appearance.Options.UseFont = True
        Me.ckVertical.Properties.Caption = "Vertical"
        Me.ckVertical.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVertical.Size = New System.Drawing.Size(203, 21)
        Me.ckVertical.TabIndex = 32
        '
        'ckVendedoresAdaptar
        '
        Me.ckVendedoresAdaptar.Location = New System.Drawing.Point(15, 273)
        Me.ckVendedoresAdaptar.Name = "ckVendedoresAdaptar"
        Me.ckVendedoresAdaptar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendedoresAdaptar.Properties.Appearance.Options.UseFont = True
        Me.ckVendedoresAdaptar.Properties.Caption = "Adaptar a grid"
        Me.ckVendedoresAdaptar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendedoresAdaptar.Size = New System.Drawing.Size(203, 21)
        Me.ckVendedoresAdaptar.TabIndex = 31
        '
        'BtVendedoresSalir
        '
        Me.BtVendedoresSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVendedoresSalir.Appearance.Options.UseFont = True
        Me.BtVendedoresSalir.Appearance.Options.UseTextOptions = True
        Me.BtVendedoresSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVendedoresSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtVendedoresSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtVendedoresSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtVendedoresSalir.ImageAutoScale = True
        Me.BtVendedoresSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVendedoresSalir.ImageButton = Nothing
        Me.BtVendedoresSalir.ImageDrawBorder = False
        Me.BtVendedoresSalir.ImagePadding = 10
        Me.BtVendedoresSalir.Location = New System.Drawing.Point(166, 338)
        Me.BtVendedoresSalir.MultiLineIfImageNull = True
        Me.BtVendedoresSalir.Name = "BtVendedoresSalir"
        Me.BtVendedoresSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtVendedoresSalir.TabIndex = 3
        Me.BtVendedoresSalir.TabStop = False
        Me.BtVendedoresSalir.Text = "SALIR"
        '
        'btVendedoresAceptar
        '
        Me.btVendedoresAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVendedoresAceptar.Appearance.Options.UseFont = True
        Me.btVendedoresAceptar.Appearance.Options.UseTextOptions = True
        Me.btVendedoresAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btVendedoresAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btVendedoresAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btVendedoresAceptar.ImageAutoScale = True
        Me.btVendedoresAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btVendedoresAceptar.ImageButton = Nothing
        Me.btVendedoresAceptar.ImageDrawBorder = False
        Me.btVendedoresAceptar.ImagePadding = 10
        Me.btVendedoresAceptar.Location = New System.Drawing.Point(6, 338)
        Me.btVendedoresAceptar.MultiLineIfImageNull = True
        Me.btVendedoresAceptar.Name = "btVendedoresAceptar"
        Me.btVendedoresAceptar.Size = New System.Drawing.Size(64, 32)
        Me.btVendedoresAceptar.TabIndex = 1
        Me.btVendedoresAceptar.TabStop = False
        Me.btVendedoresAceptar.Text = "ACEPTAR"
        '
        'ckVerNombreFoto
        '
        Me.ckVerNombreFoto.Location = New System.Drawing.Point(15, 246)
        Me.ckVerNombreFoto.Name = "ckVerNombreFoto"
        Me.ckVerNombreFoto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVerNombreFoto.Properties.Appearance.Options.UseFont = True
        Me.ckVerNombreFoto.Properties.Caption = "Ver Nombre + Imagen"
        Me.ckVerNombreFoto.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVerNombreFoto.Size = New System.Drawing.Size(203, 21)
        Me.ckVerNombreFoto.TabIndex = 30
        '
        'lbFilas3
        '
        Me.lbFilas3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas3.Appearance.Options.UseFont = True
        Me.lbFilas3.Location = New System.Drawing.Point(15, 19)
        Me.lbFilas3.Name = "lbFilas3"
        Me.lbFilas3.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas3.TabIndex = 0
        Me.lbFilas3.Text = "Filas"
        '
        'lbColumnas3
        '
        Me.lbColumnas3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas3.Appearance.Options.UseFont = True
        Me.lbColumnas3.Location = New System.Drawing.Point(112, 19)
        Me.lbColumnas3.Name = "lbColumnas3"
        Me.lbColumnas3.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas3.TabIndex = 1
        Me.lbColumnas3.Text = "Columnas"
        '
        'lbAlto3
        '
        Me.lbAlto3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto3.Appearance.Options.UseFont = True
        Me.lbAlto3.Location = New System.Drawing.Point(15, 45)
        Me.lbAlto3.Name = "lbAlto3"
        Me.lbAlto3.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto3.TabIndex = 2
        Me.lbAlto3.Text = "Alto"
        '
        'BtVendedoresAdd
        '
        Me.BtVendedoresAdd.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtVendedoresAdd.Appearance.ForeColor = System.Drawing.Color.Green
        Me.BtVendedoresAdd.Appearance.Options.UseFont = True
        Me.BtVendedoresAdd.Appearance.Options.UseForeColor = True
        Me.BtVendedoresAdd.Image = CType(resources.GetObject("BtVendedoresAdd.Image"), System.Drawing.Image)
        Me.BtVendedoresAdd.Location = New System.Drawing.Point(192, 211)
        Me.BtVendedoresAdd.Name = "BtVendedoresAdd"
        Me.BtVendedoresAdd.Size = New System.Drawing.Size(25, 25)
        Me.BtVendedoresAdd.TabIndex = 27
        '
        'ckVerFoto
        '
        Me.ckVerFoto.Location = New System.Drawing.Point(110, 43)
        Me.ckVerFoto.Name = "ckVerFoto"
        Me.ckVerFoto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVerFoto.Properties.Appearance.Options.UseFont = True
        Me.ckVerFoto.Properties.Caption = "Mostrar foto"
        Me.ckVerFoto.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVerFoto.Size = New System.Drawing.Size(107, 21)
        Me.ckVerFoto.TabIndex = 3
        '
        'BtVendedoresDel
        '
        Me.BtVendedoresDel.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtVendedoresDel.Appearance.ForeColor = System.Drawing.Color.Red
        Me.BtVendedoresDel.Appearance.Options.UseFont = True
        Me.BtVendedoresDel.Appearance.Options.UseForeColor = True
        Me.BtVendedoresDel.Image = CType(resources.GetObject("BtVendedoresDel.Image"), System.Drawing.Image)
        Me.BtVendedoresDel.Location = New System.Drawing.Point(164, 211)
        Me.BtVendedoresDel.Name = "BtVendedoresDel"
        Me.BtVendedoresDel.Size = New System.Drawing.Size(25, 25)
        Me.BtVendedoresDel.TabIndex = 26
        '
        'ckVendedoresColores
        '
        Me.ckVendedoresColores.Location = New System.Drawing.Point(15, 133)
        Me.ckVendedoresColores.Name = "ckVendedoresColores"
        Me.ckVendedoresColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendedoresColores.Properties.Appearance.Options.UseFont = True
        Me.ckVendedoresColores.Properties.Caption = "Usar colores"
        Me.ckVendedoresColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendedoresColores.Size = New System.Drawing.Size(144, 21)
        Me.ckVendedoresColores.TabIndex = 4
        '
        'GCVendedores
        '
        Me.GCVendedores.Location = New System.Drawing.Point(65, 162)
        Me.GCVendedores.MainView = Me.GVVendedoresColores
        Me.GCVendedores.Name = "GCVendedores"
        Me.GCVendedores.Size = New System.Drawing.Size(93, 74)
        Me.GCVendedores.TabIndex = 23
        Me.GCVendedores.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVVendedoresColores})
        '
        'GVVendedoresColores
        '
        Me.GVVendedoresColores.GridControl = Me.GCVendedores
        Me.GVVendedoresColores.Name = "GVVendedoresColores"
        Me.GVVendedoresColores.OptionsBehavior.Editable = False
        Me.GVVendedoresColores.OptionsCustomization.AllowColumnMoving = False
        Me.GVVendedoresColores.OptionsCustomization.AllowColumnResizing = False
        Me.GVVendedoresColores.OptionsCustomization.AllowFilter = False
        Me.GVVendedoresColores.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVVendedoresColores.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVVendedoresColores.OptionsView.ShowColumnHeaders = False
        Me.GVVendedoresColores.OptionsView.ShowDetailButtons = False
        Me.GVVendedoresColores.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVVendedoresColores.OptionsView.ShowGroupPanel = False
        Me.GVVendedoresColores.OptionsView.ShowIndicator = False
        Me.GVVendedoresColores.OptionsView.ShowPreviewLines = False
        Me.GVVendedoresColores.OptionsView.ShowVertLines = False
        '
        'lbFuente4
        '
        Me.lbFuente4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente4.Appearance.Options.UseFont = True
        Me.lbFuente4.Location = New System.Drawing.Point(15, 80)
        Me.lbFuente4.Name = "lbFuente4"
        Me.lbFuente4.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente4.TabIndex = 6
        Me.lbFuente4.Text = "Fuente"
        '
        'cbVendedoresSize
        '
        Me.cbVendedoresSize.Location = New System.Drawing.Point(134, 76)
        Me.cbVendedoresSize.Name = "cbVendedoresSize"
        Me.cbVendedoresSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVendedoresSize.Properties.Appearance.Options.UseFont = True
        Me.cbVendedoresSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.cbVendedoresSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbVendedoresSize.Size = New System.Drawing.Size(49, 22)
        Me.cbVendedoresSize.TabIndex = 21
        '
        'lbColores3
        '
        Me.lbColores3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores3.Appearance.Options.UseFont = True
        Me.lbColores3.Location = New System.Drawing.Point(15, 162)
        Me.lbColores3.Name = "lbColores3"
        Me.lbColores3.Size = New System.Drawing.Size(43, 16)
        Me.lbColores3.TabIndex = 8
        Me.lbColores3.Text = "Colores"
        '
        'ckVendedoresBold
        '
        Me.ckVendedoresBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendedoresBold.Appearance.Options.UseFont = True
        Me.ckVendedoresBold.Location = New System.Drawing.Point(190, 77)
        Me.ckVendedoresBold.Name = "ckVendedoresBold"
        Me.ckVendedoresBold.Size = New System.Drawing.Size(27, 22)
        Me.ckVendedoresBold.TabIndex = 18
        Me.ckVendedoresBold.Text = "N"
        '
        'SEVendedoresFilas
        '
        Me.SEVendedoresFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresFilas.Location = New System.Drawing.Point(60, 13)
        Me.SEVendedoresFilas.Name = "SEVendedoresFilas"
        Me.SEVendedoresFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEVendedoresFilas.Properties.Appearance.Options.UseFont = True
        Me.SEVendedoresFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEVendedoresFilas.Properties.Mask.EditMask = "n0"
        Me.SEVendedoresFilas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEVendedoresFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresFilas.Size = New System.Drawing.Size(43, 22)
        Me.SEVendedoresFilas.TabIndex = 9
        '
        'CEVendedores
        '
        Me.CEVendedores.EditValue = System.Drawing.Color.Empty
        Me.CEVendedores.Location = New System.Drawing.Point(166, 161)
        Me.CEVendedores.Name = "CEVendedores"
        Me.CEVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.CEVendedores.Size = New System.Drawing.Size(49, 20)
        Me.CEVendedores.TabIndex = 14
        '
        'SEVendedoresColumnas
        '
        Me.SEVendedoresColumnas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresColumnas.Location = New System.Drawing.Point(172, 13)
        Me.SEVendedoresColumnas.Name = "SEVendedoresColumnas"
        Me.SEVendedoresColumnas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEVendedoresColumnas.Properties.Appearance.Options.UseFont = True
        Me.SEVendedoresColumnas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEVendedoresColumnas.Properties.Mask.EditMask = "n0"
        Me.SEVendedoresColumnas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEVendedoresColumnas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresColumnas.Size = New System.Drawing.Size(43, 22)
        Me.SEVendedoresColumnas.TabIndex = 10
        '
        'FEVendedores
        '
        Me.FEVendedores.Location = New System.Drawing.Point(15, 102)
        Me.FEVendedores.Name = "FEVendedores"
        Me.FEVendedores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEVendedores.Properties.Appearance.Options.UseFont = True
        Me.FEVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.FEVendedores.Size = New System.Drawing.Size(199, 22)
        Me.FEVendedores.TabIndex = 12
        '
        'SEVendedoresAlto
        '
        Me.SEVendedoresAlto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresAlto.Location = New System.Drawing.Point(60, 41)
        Me.SEVendedoresAlto.Name = "SEVendedoresAlto"
        Me.SEVendedoresAlto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEVendedoresAlto.Properties.Appearance.Options.UseFont = True
        Me.SEVendedoresAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEVendedoresAlto.Properties.Mask.EditMask = "n0"
        Me.SEVendedoresAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEVendedoresAlto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEVendedoresAlto.TabIndex = 11
        '
        'PopupEditAcciones
        '
        Me.PopupEditAcciones.Location = New System.Drawing.Point(796, 540)
        Me.PopupEditAcciones.Name = "PopupEditAcciones"
        Me.PopupEditAcciones.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupEditAcciones.Properties.PopupSizeable = False
        Me.PopupEditAcciones.Properties.ShowPopupCloseButton = False
        Me.PopupEditAcciones.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditAcciones.TabIndex = 81
        '
        'PopupContainerAcciones
        '
        Me.PopupContainerAcciones.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PopupContainerAcciones.Controls.Add(Me.BtAccionesSalir)
        Me.PopupContainerAcciones.Controls.Add(Me.BtAccionesClick)
        Me.PopupContainerAcciones.Controls.Add(Me.BtAccionesAceptar)
        Me.PopupContainerAcciones.Controls.Add(Me.TabAcciones)
        Me.PopupContainerAcciones.Location = New System.Drawing.Point(790, 555)
        Me.PopupContainerAcciones.Name = "PopupContainerAcciones"
        Me.PopupContainerAcciones.Size = New System.Drawing.Size(233, 376)
        Me.PopupContainerAcciones.TabIndex = 82
        '
        'BtAccionesSalir
        '
        Me.BtAccionesSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAccionesSalir.Appearance.Options.UseFont = True
        Me.BtAccionesSalir.Appearance.Options.UseTextOptions = True
        Me.BtAccionesSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAccionesSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAccionesSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAccionesSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtAccionesSalir.ImageAutoScale = True
        Me.BtAccionesSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAccionesSalir.ImageButton = Nothing
        Me.BtAccionesSalir.ImageDrawBorder = False
        Me.BtAccionesSalir.ImagePadding = 10
        Me.BtAccionesSalir.Location = New System.Drawing.Point(166, 339)
        Me.BtAccionesSalir.MultiLineIfImageNull = True
        Me.BtAccionesSalir.Name = "BtAccionesSalir"
        Me.BtAccionesSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtAccionesSalir.TabIndex = 3
        Me.BtAccionesSalir.TabStop = False
        Me.BtAccionesSalir.Text = "SALIR"
        '
        'BtAccionesClick
        '
        Me.BtAccionesClick.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAccionesClick.Appearance.Options.UseFont = True
        Me.BtAccionesClick.Appearance.Options.UseTextOptions = True
        Me.BtAccionesClick.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAccionesClick.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAccionesClick.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAccionesClick.ImageAutoScale = True
        Me.BtAccionesClick.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAccionesClick.ImageButton = Nothing
        Me.BtAccionesClick.ImageDrawBorder = False
        Me.BtAccionesClick.ImagePadding = 10
        Me.BtAccionesClick.Location = New System.Drawing.Point(88, 339)
        Me.BtAccionesClick.MultiLineIfImageNull = True
        Me.BtAccionesClick.Name = "BtAccionesClick"
        Me.BtAccionesClick.Size = New System.Drawing.Size(64, 32)
        Me.BtAccionesClick.TabIndex = 2
        Me.BtAccionesClick.TabStop = False
        Me.BtAccionesClick.Text = "&CLICK"
        '
        'BtAccionesAceptar
        '
        Me.BtAccionesAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAccionesAceptar.Appearance.Options.UseFont = True
        Me.BtAccionesAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAccionesAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAccionesAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAccionesAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAccionesAceptar.ImageAutoScale = True
        Me.BtAccionesAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAccionesAceptar.ImageButton = Nothing
        Me.BtAccionesAceptar.ImageDrawBorder = False
        Me.BtAccionesAceptar.ImagePadding = 10
        Me.BtAccionesAceptar.Location = New System.Drawing.Point(6, 339)
        Me.BtAccionesAceptar.MultiLineIfImageNull = True
        Me.BtAccionesAceptar.Name = "BtAccionesAceptar"
        Me.BtAccionesAceptar.Size = New System.Drawing.Size(64, 32)
        Me.BtAccionesAceptar.TabIndex = 1
        Me.BtAccionesAceptar.TabStop = False
        Me.BtAccionesAceptar.Text = "ACEPTAR"
        '
        'TabAcciones
        '
        Me.TabAcciones.Appearance.Options.UseFont = True
        Me.TabAcciones.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabAcciones.Location = New System.Drawing.Point(3, 4)
        Me.TabAcciones.Name = "TabAcciones"
        Me.TabAcciones.SelectedTabPage = Me.TabTareas
        Me.TabAcciones.Size = New System.Drawing.Size(227, 331)
        Me.TabAcciones.TabIndex = 0
        Me.TabAcciones.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabAccionesPanel, Me.TabTareas})
        '
        'TabTareas
        '
        Me.TabTareas.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabTareas.Appearance.Header.Options.UseFont = True
        Me.TabTareas.Controls.Add(Me.BtTareasDel)
        Me.TabTareas.Controls.Add(Me.TxAccionesLiteral)
        Me.TabTareas.Controls.Add(Me.lbLiteral)
        Me.TabTareas.Controls.Add(Me.ckAccionesMenu)
        Me.TabTareas.Controls.Add(Me.ckAccionesVerAcciones)
        Me.TabTareas.Controls.Add(Me.TxAccionesTecla)
        Me.TabTareas.Controls.Add(Me.lbTecla)
        Me.TabTareas.Controls.Add(Me.lbPosicion2)
        Me.TabTareas.Controls.Add(Me.CEAccionesTareas)
        Me.TabTareas.Controls.Add(Me.cbAccionesTareaSize)
        Me.TabTareas.Controls.Add(Me.SEAccionesPosicion)
        Me.TabTareas.Controls.Add(Me.ckAccionesTareaBold)
        Me.TabTareas.Controls.Add(Me.lbFuente6)
        Me.TabTareas.Controls.Add(Me.FEAccionesTareas)
        Me.TabTareas.Name = "TabTareas"
        Me.TabTareas.Size = New System.Drawing.Size(220, 299)
        Me.TabTareas.Text = "Tarea"
        '
        'BtTareasDel
        '
        Me.BtTareasDel.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtTareasDel.Appearance.ForeColor = System.Drawing.Color.Red
        Me.BtTareasDel.Appearance.Options.UseFont = True
        Me.BtTareasDel.Appearance.Options.UseForeColor = True
        Me.BtTareasDel.Image = CType(resources.GetObject("BtTareasDel.Image"), System.Drawing.Image)
        Me.BtTareasDel.Location = New System.Drawing.Point(184, 96)
        Me.BtTareasDel.Name = "BtTareasDel"
        Me.BtTareasDel.Size = New System.Drawing.Size(25, 25)
        Me.BtTareasDel.TabIndex = 35
        '
        'TxAccionesLiteral
        '
        Me.TxAccionesLiteral.AllowDrop = True
        Me.TxAccionesLiteral.Location = New System.Drawing.Point(64, 204)
        Me.TxAccionesLiteral.Name = "TxAccionesLiteral"
        Me.TxAccionesLiteral.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxAccionesLiteral.Properties.Appearance.Options.UseFont = True
        Me.TxAccionesLiteral.Size = New System.Drawing.Size(145, 22)
        Me.TxAccionesLiteral.TabIndex = 33
        '
        'lbLiteral
        '
        Me.lbLiteral.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLiteral.Appearance.Options.UseFont = True
        Me.lbLiteral.Location = New System.Drawing.Point(14, 209)
        Me.lbLiteral.Name = "lbLiteral"
        Me.lbLiteral.Size = New System.Drawing.Size(35, 16)
        Me.lbLiteral.TabIndex = 32
        Me.lbLiteral.Text = "Literal"
        '
        'ckAccionesMenu
        '
        Me.ckAccionesMenu.Location = New System.Drawing.Point(12, 170)
        Me.ckAccionesMenu.Name = "ckAccionesMenu"
        Me.ckAccionesMenu.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesMenu.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesMenu.Properties.Caption = "Visible en menú"
        Me.ckAccionesMenu.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesMenu.Size = New System.Drawing.Size(199, 21)
        Me.ckAccionesMenu.TabIndex = 31
        '
        'ckAccionesVerAcciones
        '
        Me.ckAccionesVerAcciones.Location = New System.Drawing.Point(12, 143)
        Me.ckAccionesVerAcciones.Name = "ckAccionesVerAcciones"
        Me.ckAccionesVerAcciones.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesVerAcciones.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesVerAcciones.Properties.Caption = "Visible en panel"
        Me.ckAccionesVerAcciones.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesVerAcciones.Size = New System.Drawing.Size(199, 21)
        Me.ckAccionesVerAcciones.TabIndex = 30
        '
        'TxAccionesTecla
        '
        Me.TxAccionesTecla.AllowDrop = True
        Me.TxAccionesTecla.Location = New System.Drawing.Point(153, 16)
        Me.TxAccionesTecla.Name = "TxAccionesTecla"
        Me.TxAccionesTecla.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxAccionesTecla.Properties.Appearance.Options.UseFont = True
        Me.TxAccionesTecla.Properties.Appearance.Options.UseTextOptions = True
        Me.TxAccionesTecla.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TxAccionesTecla.Size = New System.Drawing.Size(56, 22)
        Me.TxAccionesTecla.TabIndex = 29
        '
        'lbTecla
        '
        Me.lbTecla.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTecla.Appearance.Options.UseFont = True
        Me.lbTecla.Location = New System.Drawing.Point(116, 21)
        Me.lbTecla.Name = "lbTecla"
        Me.lbTecla.Size = New System.Drawing.Size(31, 16)
        Me.lbTecla.TabIndex = 28
        Me.lbTecla.Text = "Tecla"
        '
        'lbPosicion2
        '
        Me.lbPosicion2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPosicion2.Appearance.Options.UseFont = True
        Me.lbPosicion2.Location = New System.Drawing.Point(12, 22)
        Me.lbPosicion2.Name = "lbPosicion2"
        Me.lbPosicion2.Size = New System.Drawing.Size(46, 16)
        Me.lbPosicion2.TabIndex = 10
        Me.lbPosicion2.Text = "Posicion"
        '
        'CEAccionesTareas
        '
        Me.CEAccionesTareas.AllowDrop = True
        Me.CEAccionesTareas.EditValue = System.Drawing.Color.Empty
        Me.CEAccionesTareas.Location = New System.Drawing.Point(160, 73)
        Me.CEAccionesTareas.Name = "CEAccionesTareas"
        Me.CEAccionesTareas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.CEAccionesTareas.Size = New System.Drawing.Size(49, 20)
        Me.CEAccionesTareas.TabIndex = 27
        '
        'cbAccionesTareaSize
        '
        Me.cbAccionesTareaSize.AllowDrop = True
        Me.cbAccionesTareaSize.EditValue = "10"
        Me.cbAccionesTareaSize.Location = New System.Drawing.Point(64, 73)
        Me.cbAccionesTareaSize.Name = "cbAccionesTareaSize"
        Me.cbAccionesTareaSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAccionesTareaSize.Properties.Appearance.Options.UseFont = True
        Me.cbAccionesTareaSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.cbAccionesTareaSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbAccionesTareaSize.Size = New System.Drawing.Size(56, 22)
        Me.cbAccionesTareaSize.TabIndex = 25
        Me.cbAccionesTareaSize.TabStop = False
        '
        'SEAccionesPosicion
        '
        Me.SEAccionesPosicion.AllowDrop = True
        Me.SEAccionesPosicion.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAccionesPosicion.Location = New System.Drawing.Point(64, 16)
        Me.SEAccionesPosicion.Name = "SEAccionesPosicion"
        Me.SEAccionesPosicion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAccionesPosicion.Properties.Appearance.Options.UseFont = True
        Me.SEAccionesPosicion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEAccionesPosicion.Properties.IsFloatValue = False
        Me.SEAccionesPosicion.Properties.Mask.EditMask = "d"
        Me.SEAccionesPosicion.Properties.MaxValue = New Decimal(New Integer() {8, 0, 0, 0})
        Me.SEAccionesPosicion.Size = New System.Drawing.Size(43, 22)
        Me.SEAccionesPosicion.TabIndex = 11
        '
        'ckAccionesTareaBold
        '
        Me.ckAccionesTareaBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesTareaBold.Appearance.Options.UseFont = True
        Me.ckAccionesTareaBold.Location = New System.Drawing.Point(127, 73)
        Me.ckAccionesTareaBold.Name = "ckAccionesTareaBold"
        Me.ckAccionesTareaBold.Size = New System.Drawing.Size(27, 22)
        Me.ckAccionesTareaBold.TabIndex = 24
        Me.ckAccionesTareaBold.Text = "N"
        '
        'lbFuente6
        '
        Me.lbFuente6.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente6.Appearance.Options.UseFont = True
        Me.lbFuente6.Location = New System.Drawing.Point(13, 77)
        Me.lbFuente6.Name = "lbFuente6"
        Me.lbFuente6.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente6.TabIndex = 22
        Me.lbFuente6.Text = "Fuente"
        '
        'FEAccionesTareas
        '
        Me.FEAccionesTareas.Location = New System.Drawing.Point(13, 99)
        Me.FEAccionesTareas.Name = "FEAccionesTareas"
        Me.FEAccionesTareas.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
    End Sub

#End Region

End Class
