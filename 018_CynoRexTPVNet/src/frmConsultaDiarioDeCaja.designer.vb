Partial Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Form.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Me.txtNumeroDeCaja = New TelviZa.Win.Controls.WiCCalcEdit
        Me.txtConcepto = New TelviZa.Win.Controls.WiCTextEdit
        Me.WiCLabel1 = New TelviZa.Win.Controls.WiCLabel
        Me.txtZ = New TelviZa.Win.Controls.WiCCalcEdit
        Me.lblConcepto = New TelviZa.Win.Controls.WiCLabel
        Me.lblCaja = New TelviZa.Win.Controls.WiCLabel
        Me.lblFechaInicial = New TelviZa.Win.Controls.WiCLabel
        Me.lblFechaFinal = New TelviZa.Win.Controls.WiCLabel
        Me.GridDetalle = New DevExpress.XtraGrid.GridControl
        Me.GridViewDetalle = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.pnlBuscar = New TelviZa.Win.Controls.WiCPanel
        Me.cbFP = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txtImporte = New TelviZa.Win.Controls.WiCCalcEdit
        Me.lbFP = New TelviZa.Win.Controls.WiCLabel
        Me.lbImporte = New TelviZa.Win.Controls.WiCLabel
        Me.txtVendedor = New TelviZa.Win.Controls.WiCCalcEdit
        Me.lbVendedor = New TelviZa.Win.Controls.WiCLabel
        Me.txtNombre = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtCliente = New TelviZa.Win.Controls.WiCCalcEdit
        Me.lblCliente = New TelviZa.Win.Controls.WiCLabel
        Me.txtFechaFin = New DevExpress.XtraEditors.DateEdit
        Me.txtFechaInicio = New DevExpress.XtraEditors.DateEdit
        Me.lblTicket = New TelviZa.Win.Controls.WiCLabel
        Me.txtTicket = New TelviZa.Win.Controls.WiCCalcEdit
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirB = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnlResumen = New TelviZa.Win.Controls.WiCPanel
        Me.GridResumen = New DevExpress.XtraGrid.GridControl
        Me.GridViewResumen = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BtSalirR = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorR = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteR = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImprimirR = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtDetalle = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBuscarR = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblResumen = New TelviZa.Win.Controls.WiCLabel
        Me.pnlDetalle = New TelviZa.Win.Controls.WiCPanel
        Me.BtImprimirD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtTicket = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtResumen = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBuscarD = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblDetalle = New TelviZa.Win.Controls.WiCLabel
        CType(Me.txtNumeroDeCaja.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConcepto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBuscar.SuspendLayout()
        CType(Me.cbFP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporte.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVendedor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNombre.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCliente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFechaFin.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFechaFin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFechaInicio.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFechaInicio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTicket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResumen.SuspendLayout()
        CType(Me.GridResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDetalle.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNumeroDeCaja
        '
        Me.txtNumeroDeCaja.Control = Nothing
        Me.txtNumeroDeCaja.EditValue = "0"
        Me.txtNumeroDeCaja.EnterMoveNextControl = True
        Me.txtNumeroDeCaja.Location = New System.Drawing.Point(110, 88)
        Me.txtNumeroDeCaja.Name = "txtNumeroDeCaja"
        Me.txtNumeroDeCaja.Properties.AllowNegatives = False
        Me.txtNumeroDeCaja.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroDeCaja.Properties.Appearance.Options.UseFont = True
        Me.txtNumeroDeCaja.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF, -1, True, False, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF, Nothing, Nothing, False)})
        Me.txtNumeroDeCaja.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtNumeroDeCaja.Properties.HighlightText = True
        Me.txtNumeroDeCaja.Properties.Mask.EditMask = "n0"
        Me.txtNumeroDeCaja.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtNumeroDeCaja.Properties.TouchScreenKeyboard = False
        Me.txtNumeroDeCaja.Size = New System.Drawing.Size(100, 24)
        Me.txtNumeroDeCaja.TabIndex = 7
        '
        'txtConcepto
        '
        Me.txtConcepto.Control = Nothing
        Me.txtConcepto.EnterMoveNextControl = True
        Me.txtConcepto.Location = New System.Drawing.Point(110, 128)
        Me.txtConcepto.Name = "txtConcepto"
        Me.txtConcepto.Properties.ActivarMayusculas = False
        Me.txtConcepto.Properties.AllowSpaces = True
        Me.txtConcepto.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConcepto.Properties.Appearance.Options.UseFont = True
        Me.txtConcepto.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtConcepto.Properties.HighlightText = True
        Me.txtConcepto.Properties.TouchScreenKeyboard = False
        Me.txtConcepto.Size = New System.Drawing.Size(315, 24)
        Me.txtConcepto.TabIndex = 11
        '
        'WiCLabel1
        '
        Me.WiCLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WiCLabel1.Location = New System.Drawing.Point(237, 92)
        Me.WiCLabel1.Name = "WiCLabel1"
        Me.WiCLabel1.Size = New System.Drawing.Size(24, 17)
        Me.WiCLabel1.TabIndex = 8
        Me.WiCLabel1.Text = "Z"
        Me.WiCLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtZ
        '
        Me.txtZ.Control = Nothing
        Me.txtZ.EditValue = "0"
        Me.txtZ.EnterMoveNextControl = True
        Me.txtZ.Location = New System.Drawing.Point(324, 88)
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Properties.AllowNegatives = False
        Me.txtZ.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZ.Properties.Appearance.Options.UseFont = True
        Me.txtZ.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtZ.Properties.HighlightText = True
        Me.txtZ.Properties.Mask.EditMask = "n0"
        Me.txtZ.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtZ.Properties.TouchScreenKeyboard = False
        Me.txtZ.Size = New System.Drawing.Size(100, 24)
        Me.txtZ.TabIndex = 9
        '
        'lblConcepto
        '
        Me.lblConcepto.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConcepto.Location = New System.Drawing.Point(12, 132)
        Me.lblConcepto.Name = "lblConcepto"
        Me.lblConcepto.Size = New System.Drawing.Size(84, 17)
        Me.lblConcepto.TabIndex = 10
        Me.lblConcepto.Text = "Concepto"
        Me.lblConcepto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCaja
        '
        Me.lblCaja.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaja.Location = New System.Drawing.Point(12, 92)
        Me.lblCaja.Name = "lblCaja"
        Me.lblCaja.Size = New System.Drawing.Size(56, 18)
        Me.lblCaja.TabIndex = 6
        Me.lblCaja.Text = "Caja"
        Me.lblCaja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFechaInicial
        '
        Me.lblFechaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaInicial.Location = New System.Drawing.Point(12, 52)
        Me.lblFechaInicial.Name = "lblFechaInicial"
        Me.lblFechaInicial.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaInicial.TabIndex = 2
        Me.lblFechaInicial.Text = "Fecha Inicial"
        Me.lblFechaInicial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFechaFinal
        '
        Me.lblFechaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaFinal.Location = New System.Drawing.Point(233, 52)
        Me.lblFechaFinal.Name = "lblFechaFinal"
        Me.lblFechaFinal.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaFinal.TabIndex = 4
        Me.lblFechaFinal.Text = "Fecha Final"
        Me.lblFechaFinal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GridDetalle
        '
        Me.GridDetalle.Location = New System.Drawing.Point(0, 26)
        Me.GridDetalle.MainView = Me.GridViewDetalle
        Me.GridDetalle.Name = "GridDetalle"
        Me.GridDetalle.Size = New System.Drawing.Size(586, 502)
        Me.GridDetalle.TabIndex = 0
        Me.GridDetalle.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDetalle})
        '
        'GridViewDetalle
        '
        Me.GridViewDetalle.GridControl = Me.GridDetalle
        Me.GridViewDetalle.Name = "GridViewDetalle"
        '
        'pnlBuscar
        '
        Me.pnlBuscar.Controls.Add(Me.cbFP)
        Me.pnlBuscar.Controls.Add(Me.txtImporte)
        Me.pnlBuscar.Controls.Add(Me.lbFP)
        Me.pnlBuscar.Controls.Add(Me.lbImporte)
        Me.pnlBuscar.Controls.Add(Me.txtVendedor)
        Me.pnlBuscar.Controls.Add(Me.lbVendedor)
        Me.pnlBuscar.Controls.Add(Me.txtNombre)
        Me.pnlBuscar.Controls.Add(Me.txtCliente)
        Me.pnlBuscar.Controls.Add(Me.lblCliente)
        Me.pnlBuscar.Controls.Add(Me.txtFechaFin)
        Me.pnlBuscar.Controls.Add(Me.txtFechaInicio)
        Me.pnlBuscar.Controls.Add(Me.lblTicket)
        Me.pnlBuscar.Controls.Add(Me.txtTicket)
        Me.pnlBuscar.Controls.Add(Me.BtCancelar)
        Me.pnlBuscar.Controls.Add(Me.BtSalirB)
        Me.pnlBuscar.Controls.Add(Me.BtAceptar)
        Me.pnlBuscar.Controls.Add(Me.txtNumeroDeCaja)
        Me.pnlBuscar.Controls.Add(Me.txtConcepto)
        Me.pnlBuscar.Controls.Add(Me.WiCLabel1)
        Me.pnlBuscar.Controls.Add(Me.txtZ)
        Me.pnlBuscar.Controls.Add(Me.lblConcepto)
        Me.pnlBuscar.Controls.Add(Me.lblCaja)
        Me.pnlBuscar.Controls.Add(Me.lblFechaInicial)
        Me.pnlBuscar.Controls.Add(Me.lblFechaFinal)
        Me.pnlBuscar.Location = New System.Drawing.Point(1, 0)
        Me.pnlBuscar.Name = "pnlBuscar"
        Me.pnlBuscar.Size = New System.Drawing.Size(724, 544)
        Me.pnlBuscar.TabIndex = 11
        '
        'cbFP
        '
        Me.cbFP.Location = New System.Drawing.Point(110, 242)
        Me.cbFP.Name = "cbFP"
        Me.cbFP.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFP.Properties.Appearance.Options.UseFont = True
        Me.cbFP.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFP.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbFP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbFP.Size = New System.Drawing.Size(315, 24)
        Me.cbFP.TabIndex = 22
        '
        'txtImporte
        '
        Me.txtImporte.Control = Nothing
        Me.txtImporte.EditValue = "0"
        Me.txtImporte.EnterMoveNextControl = True
        Me.txtImporte.Location = New System.Drawing.Point(315, 207)
        Me.txtImporte.Name = "txtImporte"
        Me.txtImporte.Properties.AllowNegatives = True
        Me.txtImporte.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImporte.Properties.Appearance.Options.UseFont = True
        Me.txtImporte.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtImporte.Properties.HighlightText = True
        Me.txtImporte.Properties.Mask.EditMask = "c2"
        Me.txtImporte.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtImporte.Properties.TouchScreenKeyboard = False
        Me.txtImporte.Size = New System.Drawing.Size(100, 24)
        Me.txtImporte.TabIndex = 21
        '
        'lbFP
        '
        Me.lbFP.AutoSize = True
        Me.lbFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFP.Location = New System.Drawing.Point(12, 243)
        Me.lbFP.Name = "lbFP"
        Me.lbFP.Size = New System.Drawing.Size(91, 18)
        Me.lbFP.TabIndex = 20
        Me.lbFP.Text = "Forma Pago"
        Me.lbFP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbImporte
        '
        Me.lbImporte.AutoSize = True
        Me.lbImporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImporte.Location = New System.Drawing.Point(223, 212)
        Me.lbImporte.Name = "lbImporte"
        Me.lbImporte.Size = New System.Drawing.Size(58, 18)
        Me.lbImporte.TabIndex = 18
        Me.lbImporte.Text = "Importe"
        Me.lbImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtVendedor
        '
        Me.txtVendedor.Control = Nothing
        Me.txtVendedor.EditValue = "0"
        Me.txtVendedor.EnterMoveNextControl = True
        Me.txtVendedor.Location = New System.Drawing.Point(110, 206)
        Me.txtVendedor.Name = "txtVendedor"
        Me.txtVendedor.Properties.AllowNegatives = False
        Me.txtVendedor.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendedor.Properties.Appearance.Options.UseFont = True
        Me.txtVendedor.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtVendedor.Properties.HighlightText = True
        Me.txtVendedor.Properties.Mask.EditMask = "n0"
        Me.txtVendedor.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtVendedor.Properties.TouchScreenKeyboard = False
        Me.txtVendedor.Size = New System.Drawing.Size(100, 24)
        Me.txtVendedor.TabIndex = 16
        '
        'lbVendedor
        '
        Me.lbVendedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVendedor.Location = New System.Drawing.Point(12, 210)
        Me.lbVendedor.Name = "lbVendedor"
        Me.lbVendedor.Size = New System.Drawing.Size(176, 17)
        Me.lbVendedor.TabIndex = 15
        Me.lbVendedor.Text = "Vendedor"
        Me.lbVendedor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNombre
        '
        Me.txtNombre.Control = Nothing
        Me.txtNombre.EnterMoveNextControl = True
        Me.txtNombre.Location = New System.Drawing.Point(226, 168)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Properties.ActivarMayusculas = False
        Me.txtNombre.Properties.AllowSpaces = True
        Me.txtNombre.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Properties.Appearance.Options.UseFont = True
        Me.txtNombre.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtNombre.Properties.HighlightText = True
        Me.txtNombre.Properties.TouchScreenKeyboard = False
        Me.txtNombre.Size = New System.Drawing.Size(199, 24)
        Me.txtNombre.TabIndex = 14
        '
        'txtCliente
        '
        Me.txtCliente.Control = Nothing
        Me.txtCliente.EditValue = "0"
        Me.txtCliente.EnterMoveNextControl = True
        Me.txtCliente.Location = New System.Drawing.Point(110, 168)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Properties.AllowNegatives = False
        Me.txtCliente.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCliente.Properties.Appearance.Options.UseFont = True
        Me.txtCliente.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtCliente.Properties.HighlightText = True
        Me.txtCliente.Properties.Mask.EditMask = "n0"
        Me.txtCliente.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtCliente.Properties.TouchScreenKeyboard = False
        Me.txtCliente.Size = New System.Drawing.Size(100, 24)
        Me.txtCliente.TabIndex = 13
        '
        'lblCliente
        '
        Me.lblCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliente.Location = New System.Drawing.Point(12, 172)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(176, 17)
        Me.lblCliente.TabIndex = 12
        Me.lblCliente.Text = "Cliente"
        Me.lblCliente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFechaFin
        '
        Me.txtFechaFin.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.txtFechaFin.Location = New System.Drawing.Point(325, 48)
        Me.txtFechaFin.Name = "txtFechaFin"
        Me.txtFechaFin.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtFechaFin.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaFin.Properties.Appearance.Options.UseFont = True
        Me.txtFechaFin.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaFin.Properties.AppearanceDropDown.Options.UseFont = True
        Me.txtFechaFin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtFechaFin.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.txtFechaFin.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.txtFechaFin.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.txtFechaFin.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.txtFechaFin.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.txtFechaFin.Properties.NullDate = "Now"
        Me.txtFechaFin.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.txtFechaFin.Size = New System.Drawing.Size(100, 24)
        Me.txtFechaFin.TabIndex = 5
        '
        'txtFechaInicio
        '
        Me.txtFechaInicio.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.txtFechaInicio.Location = New System.Drawing.Point(110, 48)
        Me.txtFechaInicio.Name = "txtFechaInicio"
        Me.txtFechaInicio.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtFechaInicio.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaInicio.Properties.Appearance.Options.UseFont = True
        Me.txtFechaInicio.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaInicio.Properties.AppearanceDropDown.Options.UseFont = True
        Me.txtFechaInicio.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtFechaInicio.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.txtFechaInicio.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.txtFechaInicio.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.txtFechaInicio.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.txtFechaInicio.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.txtFechaInicio.Properties.NullDate = "Now"
        Me.txtFechaInicio.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.txtFechaInicio.Size = New System.Drawing.Size(100, 24)
        Me.txtFechaInicio.TabIndex = 3
        '
        'lblTicket
        '
        Me.lblTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicket.Location = New System.Drawing.Point(12, 12)
        Me.lblTicket.Name = "lblTicket"
        Me.lblTicket.Size = New System.Drawing.Size(60, 17)
        Me.lblTicket.TabIndex = 0
        Me.lblTicket.Text = "Ticket"
        Me.lblTicket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTicket
        '
        Me.txtTicket.Control = Nothing
        Me.txtTicket.EditValue = "0"
        Me.txtTicket.EnterMoveNextControl = True
        Me.txtTicket.Location = New System.Drawing.Point(110, 8)
        Me.txtTicket.Name = "txtTicket"
        Me.txtTicket.Properties.AllowNegatives = False
        Me.txtTicket.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicket.Properties.Appearance.Options.UseFont = True
        Me.txtTicket.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtTicket.Properties.HighlightText = True
        Me.txtTicket.Properties.Mask.EditMask = "n0"
        Me.txtTicket.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtTicket.Properties.TouchScreenKeyboard = False
        Me.txtTicket.Size = New System.Drawing.Size(100, 24)
        Me.txtTicket.TabIndex = 1
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(604, 10)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(110, 70)
        Me.BtCancelar.TabIndex = 15
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtSalirB
        '
        Me.BtSalirB.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirB.Appearance.Options.UseBackColor = True
        Me.BtSalirB.Appearance.Options.UseFont = True
        Me.BtSalirB.Appearance.Options.UseTextOptions = True
        Me.BtSalirB.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirB.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirB.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalirB.ImageAutoScale = False
        Me.BtSalirB.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirB.ImageButton = Nothing
        Me.BtSalirB.ImageDrawBorder = False
        Me.BtSalirB.ImagePadding = 5
        Me.BtSalirB.Location = New System.Drawing.Point(604, 160)
        Me.BtSalirB.MultiLineIfImageNull = True
        Me.BtSalirB.Name = "BtSalirB"
        Me.BtSalirB.Size = New System.Drawing.Size(110, 70)
        Me.BtSalirB.TabIndex = 17
        Me.BtSalirB.TabStop = False
        Me.BtSalirB.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(604, 85)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(110, 70)
        Me.BtAceptar.TabIndex = 16
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'pnlResumen
        '
        Me.pnlResumen.Controls.Add(Me.GridResumen)
        Me.pnlResumen.Controls.Add(Me.BtSalirR)
        Me.pnlResumen.Controls.Add(Me.BtAnteriorR)
        Me.pnlResumen.Controls.Add(Me.BtSiguienteR)
        Me.pnlResumen.Controls.Add(Me.BtImprimirR)
        Me.pnlResumen.Controls.Add(Me.BtDetalle)
        Me.pnlResumen.Controls.Add(Me.BtBuscarR)
        Me.pnlResumen.Controls.Add(Me.lblResumen)
        Me.pnlResumen.Location = New System.Drawing.Point(0, 0)
        Me.pnlResumen.Name = "pnlResumen"
        Me.pnlResumen.Size = New System.Drawing.Size(724, 544)
        Me.pnlResumen.TabIndex = 12
        '
        'GridResumen
        '
        Me.GridResumen.Location = New System.Drawing.Point(0, 28)
        Me.GridResumen.MainView = Me.GridViewResumen
        Me.GridResumen.Name = "GridResumen"
        Me.GridResumen.Size = New System.Drawing.Size(594, 428)
        Me.GridResumen.TabIndex = 76
        Me.GridResumen.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewResumen})
        '
        'GridViewResumen
        '
        Me.GridViewResumen.GridControl = Me.GridResumen
        Me.GridViewResumen.Name = "GridViewResumen"
        '
        'BtSalirR
        '
        Me.BtSalirR.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirR.Appearance.Options.UseBackColor = True
        Me.BtSalirR.Appearance.Options.UseFont = True
        Me.BtSalirR.Appearance.Options.UseTextOptions = True
        Me.BtSalirR.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirR.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirR.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalirR.ImageAutoScale = False
        Me.BtSalirR.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirR.ImageButton = Nothing
        Me.BtSalirR.ImageDrawBorder = False
        Me.BtSalirR.ImagePadding = 5
        Me.BtSalirR.Location = New System.Drawing.Point(604, 385)
        Me.BtSalirR.MultiLineIfImageNull = True
        Me.BtSalirR.Name = "BtSalirR"
        Me.BtSalirR.Size = New System.Drawing.Size(110, 70)
        Me.BtSalirR.TabIndex = 75
        Me.BtSalirR.TabStop = False
        Me.BtSalirR.Text = "Salir"
        '
        'BtAnteriorR
        '
        Me.BtAnteriorR.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorR.Appearance.Options.UseBackColor = True
        Me.BtAnteriorR.Appearance.Options.UseFont = True
        Me.BtAnteriorR.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorR.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorR.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorR.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAnteriorR.ImageAutoScale = False
        Me.BtAnteriorR.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorR.ImageButton = Nothing
        Me.BtAnteriorR.ImageDrawBorder = False
        Me.BtAnteriorR.ImagePadding = 5
        Me.BtAnteriorR.Location = New System.Drawing.Point(604, 160)
        Me.BtAnteriorR.MultiLineIfImageNull = True
        Me.BtAnteriorR.Name = "BtAnteriorR"
        Me.BtAnteriorR.Size = New System.Drawing.Size(110, 70)
        Me.BtAnteriorR.TabIndex = 74
        Me.BtAnteriorR.TabStop = False
        Me.BtAnteriorR.Text = "Anterior"
        '
        'BtSiguienteR
        '
        Me.BtSiguienteR.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteR.Appearance.Options.UseBackColor = True
        Me.BtSiguienteR.Appearance.Options.UseFont = True
        Me.BtSiguienteR.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteR.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteR.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteR.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSiguienteR.ImageAutoScale = False
        Me.BtSiguienteR.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteR.ImageButton = Nothing
        Me.BtSiguienteR.ImageDrawBorder = False
        Me.BtSiguienteR.ImagePadding = 5
        Me.BtSiguienteR.Location = New System.Drawing.Point(604, 235)
        Me.BtSiguienteR.MultiLineIfImageNull = True
        Me.BtSiguienteR.Name = "BtSiguienteR"
        Me.BtSiguienteR.Size = New System.Drawing.Size(110, 70)
        Me.BtSiguienteR.TabIndex = 73
        Me.BtSiguienteR.TabStop = False
        Me.BtSiguienteR.Text = "Siguiente"
        '
        'BtImprimirR
        '
        Me.BtImprimirR.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtImprimirR.Appearance.Options.UseBackColor = True
        Me.BtImprimirR.Appearance.Options.UseFont = True
        Me.BtImprimirR.Appearance.Options.UseTextOptions = True
        Me.BtImprimirR.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimirR.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimirR.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtImprimirR.ImageAutoScale = False
        Me.BtImprimirR.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimirR.ImageButton = Nothing
        Me.BtImprimirR.ImageDrawBorder = False
        Me.BtImprimirR.ImagePadding = 5
        Me.BtImprimirR.Location = New System.Drawing.Point(604, 310)
        Me.BtImprimirR.MultiLineIfImageNull = True
        Me.BtImprimirR.Name = "BtImprimirR"
        Me.BtImprimirR.Size = New System.Drawing.Size(110, 70)
        Me.BtImprimirR.TabIndex = 72
        Me.BtImprimirR.TabStop = False
        Me.BtImprimirR.Text = "Imprimir Resumen"
        '
        'BtDetalle
        '
        Me.BtDetalle.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtDetalle.Appearance.Options.UseBackColor = True
        Me.BtDetalle.Appearance.Options.UseFont = True
        Me.BtDetalle.Appearance.Options.UseTextOptions = True
        Me.BtDetalle.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtDetalle.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtDetalle.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtDetalle.ImageAutoScale = False
        Me.BtDetalle.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtDetalle.ImageButton = Nothing
        Me.BtDetalle.ImageDrawBorder = False
        Me.BtDetalle.ImagePadding = 5
        Me.BtDetalle.Location = New System.Drawing.Point(604, 10)
        Me.BtDetalle.MultiLineIfImageNull = True
        Me.BtDetalle.Name = "BtDetalle"
        Me.BtDetalle.Size = New System.Drawing.Size(110, 70)
        Me.BtDetalle.TabIndex = 71
        Me.BtDetalle.TabStop = False
        Me.BtDetalle.Text = "Detalle"
        '
        'BtBuscarR
        '
        Me.BtBuscarR.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBuscarR.Appearance.Options.UseBackColor = True
        Me.BtBuscarR.Appearance.Options.UseFont = True
        Me.BtBuscarR.Appearance.Options.UseTextOptions = True
        Me.BtBuscarR.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBuscarR.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBuscarR.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtBuscarR.ImageAutoScale = False
        Me.BtBuscarR.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBuscarR.ImageButton = Nothing
        Me.BtBuscarR.ImageDrawBorder = False
        Me.BtBuscarR.ImagePadding = 5
        Me.BtBuscarR.Location = New System.Drawing.Point(604, 85)
        Me.BtBuscarR.MultiLineIfImageNull = True
        Me.BtBuscarR.Name = "BtBuscarR"
        Me.BtBuscarR.Size = New System.Drawing.Size(110, 70)
        Me.BtBuscarR.TabIndex = 70
        Me.BtBuscarR.TabStop = False
        Me.BtBuscarR.Text = "Buscar"
        '
        'lblResumen
        '
        Me.lblResumen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResumen.Location = New System.Drawing.Point(0, 0)
        Me.lblResumen.Name = "lblResumen"
        Me.lblResumen.Size = New System.Drawing.Size(586, 25)
        Me.lblResumen.TabIndex = 11
        Me.lblResumen.Text = "Resumen"
        Me.lblResumen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDetalle
        '
        Me.pnlDetalle.Controls.Add(Me.BtImprimirD)
        Me.pnlDetalle.Controls.Add(Me.BtSalirD)
        Me.pnlDetalle.Controls.Add(Me.BtAnteriorD)
        Me.pnlDetalle.Controls.Add(Me.BtSiguienteD)
        Me.pnlDetalle.Controls.Add(Me.BtTicket)
        Me.pnlDetalle.Controls.Add(Me.BtResumen)
        Me.pnlDetalle.Controls.Add(Me.BtBuscarD)
        Me.pnlDetalle.Controls.Add(Me.lblDetalle)
        Me.pnlDetalle.Controls.Add(Me.GridDetalle)
        Me.pnlDetalle.Location = New System.Drawing.Point(0, 0)
        Me.pnlDetalle.Name = "pnlDetalle"
        Me.pnlDetalle.Size = New System.Drawing.Size(724, 544)
        Me.pnlDetalle.TabIndex = 13
        '
        'BtImprimirD
        '
        Me.BtImprimirD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtImprimirD.Appearance.Options.UseBackColor = True
        Me.BtImprimirD.Appearance.Options.UseFont = True
        Me.BtImprimirD.Appearance.Options.UseTextOptions = True
        Me.BtImprimirD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimirD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimirD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtImprimirD.ImageAutoScale = False
        Me.BtImprimirD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimirD.ImageButton = Nothing
        Me.BtImprimirD.ImageDrawBorder = False
        Me.BtImprimirD.ImagePadding = 5
        Me.BtImprimirD.Location = New System.Drawing.Point(604, 385)
        Me.BtImprimirD.MultiLineIfImageNull = True
        Me.BtImprimirD.Name = "BtImprimirD"
        Me.BtImprimirD.Size = New System.Drawing.Size(110, 70)
        Me.BtImprimirD.TabIndex = 69
        Me.BtImprimirD.TabStop = False
        Me.BtImprimirD.Text = "Imprimir detalle"
        '
        'BtSalirD
        '
        Me.BtSalirD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirD.Appearance.Options.UseBackColor = True
        Me.BtSalirD.Appearance.Options.UseFont = True
        Me.BtSalirD.Appearance.Options.UseTextOptions = True
        Me.BtSalirD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalirD.ImageAutoScale = False
        Me.BtSalirD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirD.ImageButton = Nothing
        Me.BtSalirD.ImageDrawBorder = False
        Me.BtSalirD.ImagePadding = 5
        Me.BtSalirD.Location = New System.Drawing.Point(604, 460)
        Me.BtSalirD.MultiLineIfImageNull = True
        Me.BtSalirD.Name = "BtSalirD"
        Me.BtSalirD.Size = New System.Drawing.Size(110, 70)
        Me.BtSalirD.TabIndex = 68
        Me.BtSalirD.TabStop = False
        Me.BtSalirD.Text = "Salir"
        '
        'BtAnteriorD
        '
        Me.BtAnteriorD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorD.Appearance.Options.UseBackColor = True
        Me.BtAnteriorD.Appearance.Options.UseFont = True
        Me.BtAnteriorD.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAnteriorD.ImageAutoScale = False
        Me.BtAnteriorD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorD.ImageButton = Nothing
        Me.BtAnteriorD.ImageDrawBorder = False
        Me.BtAnteriorD.ImagePadding = 5
        Me.BtAnteriorD.Location = New System.Drawing.Point(604, 160)
        Me.BtAnteriorD.MultiLineIfImageNull = True
        Me.BtAnteriorD.Name = "BtAnteriorD"
        Me.BtAnteriorD.Size = New System.Drawing.Size(110, 70)
        Me.BtAnteriorD.TabIndex = 67
        Me.BtAnteriorD.TabStop = False
        Me.BtAnteriorD.Text = "Anterior"
        '
        'BtSiguienteD
        '
        Me.BtSiguienteD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteD.Appearance.Options.UseBackColor = True
        Me.BtSiguienteD.Appearance.Options.UseFont = True
        Me.BtSiguienteD.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSiguienteD.ImageAutoScale = False
        Me.BtSiguienteD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteD.ImageButton = Nothing
        Me.BtSiguienteD.ImageDrawBorder = False
        Me.BtSiguienteD.ImagePadding = 5
        Me.BtSiguienteD.Location = New System.Drawing.Point(604, 235)
        Me.BtSiguienteD.MultiLineIfImageNull = True
        Me.BtSiguienteD.Name = "BtSiguienteD"
        Me.BtSiguienteD.Size = New System.Drawing.Size(110, 70)
        Me.BtSiguienteD.TabIndex = 66
        Me.BtSiguienteD.TabStop = False
        Me.BtSiguienteD.Text = "Siguiente"
        '
        'BtTicket
        '
        Me.BtTicket.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtTicket.Appearance.Options.UseBackColor = True
        Me.BtTicket.Appearance.Options.UseFont = True
        Me.BtTicket.Appearance.Options.UseTextOptions = True
        Me.BtTicket.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtTicket.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtTicket.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtTicket.ImageAutoScale = False
        Me.BtTicket.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtTicket.ImageButton = Nothing
        Me.BtTicket.ImageDrawBorder = False
        Me.BtTicket.ImagePadding = 5
        Me.BtTicket.Location = New System.Drawing.Point(604, 310)
        Me.BtTicket.MultiLineIfImageNull = True
        Me.BtTicket.Name = "BtTicket"
        Me.BtTicket.Size = New System.Drawing.Size(110, 70)
        Me.BtTicket.TabIndex = 64
        Me.BtTicket.TabStop = False
        Me.BtTicket.Text = "Ver ticket"
        '
        'BtResumen
        '
        Me.BtResumen.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtResumen.Appearance.Options.UseBackColor = True
        Me.BtResumen.Appearance.Options.UseFont = True
        Me.BtResumen.Appearance.Options.UseTextOptions = True
        Me.BtResumen.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtResumen.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtResumen.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtResumen.ImageAutoScale = False
        Me.BtResumen.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtResumen.ImageButton = Nothing
        Me.BtResumen.ImageDrawBorder = False
        Me.BtResumen.ImagePadding = 5
        Me.BtResumen.Location = New System.Drawing.Point(604, 10)
        Me.BtResumen.MultiLineIfImageNull = True
        Me.BtResumen.Name = "BtResumen"
        Me.BtResumen.Size = New System.Drawing.Size(110, 70)
        Me.BtResumen.TabIndex = 63
        Me.BtResumen.TabStop = False
        Me.BtResumen.Text = "Resumen"
        '
        'BtBuscarD
        '
        Me.BtBuscarD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBuscarD.Appearance.Options.UseBackColor = True
        Me.BtBuscarD.Appearance.Options.UseFont = True
        Me.BtBuscarD.Appearance.Options.UseTextOptions = True
        Me.BtBuscarD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBuscarD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBuscarD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtBuscarD.ImageAutoScale = False
        Me.BtBuscarD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBuscarD.ImageButton = Nothing
        Me.BtBuscarD.ImageDrawBorder = False
        Me.BtBuscarD.ImagePadding = 5
        Me.BtBuscarD.Location = New System.Drawing.Point(604, 85)
        Me.BtBuscarD.MultiLineIfImageNull = True
        Me.BtBuscarD.Name = "BtBuscarD"
        Me.BtBuscarD.Size = New System.Drawing.Size(110, 70)
        Me.BtBuscarD.TabIndex = 62
        Me.BtBuscarD.TabStop = False
        Me.BtBuscarD.Text = "Buscar"
        '
        'lblDetalle
        '
        Me.lblDetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalle.Location = New System.Drawing.Point(0, 0)
        Me.lblDetalle.Name = "lblDetalle"
        Me.lblDetalle.Size = New System.Drawing.Size(586, 25)
        Me.lblDetalle.TabIndex = 12
        Me.lblDetalle.Text = "Detalle"
        Me.lblDetalle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmConsultaDiarioDeCaja
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(738, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDetalle)
        Me.Controls.Add(Me.pnlResumen)
        Me.Controls.Add(Me.pnlBuscar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConsultaDiarioDeCaja"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.txtNumeroDeCaja.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConcepto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBuscar.ResumeLayout(False)
        Me.pnlBuscar.PerformLayout()
        CType(Me.cbFP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporte.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVendedor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNombre.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCliente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFechaFin.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFechaFin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFechaInicio.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFechaInicio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTicket.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResumen.ResumeLayout(False)
        CType(Me.GridResumen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewResumen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDetalle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
