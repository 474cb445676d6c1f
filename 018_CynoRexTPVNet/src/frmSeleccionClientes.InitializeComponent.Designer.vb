Imports TelviZa.Win.Controls

Partial Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm


    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtTelefono1Busqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblTelefono1Busqueda = New TelviZa.Win.Controls.WiCLabel
        Me.txtNombreBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtNIFBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtCodigoDeClienteBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblNIFBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.lblCodigoDeClienteBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.lblNombreBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.pnlBuscar = New TelviZa.Win.Controls.WiCPanel
        Me.txtAsociadoBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbAsociadoBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.BtNuevoB = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirB = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptarB = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnlLista = New TelviZa.Win.Controls.WiCPanel
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        Me.pnbRePag = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbAvPag = New TelviZa.Win.Controls.WiCPanelButton
        Me.PopupContainerGrid = New DevExpress.XtraEditors.PopupContainerControl
        Me.ckGridAceptar = New DevExpress.XtraEditors.CheckEdit
        Me.HPConfAvClientes = New DevExpress.XtraEditors.HyperLinkEdit
        Me.ckRefresco = New DevExpress.XtraEditors.CheckEdit
        Me.ckOrdenar = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridFoco = New DevExpress.XtraEditors.CheckEdit
        Me.cbGridSizeLin = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbLineas = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldLin = New DevExpress.XtraEditors.CheckButton
        Me.FEGridLin = New DevExpress.XtraEditors.FontEdit
        Me.BtGridSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtGridAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.cbGridSizeCab = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbCabecera = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldCab = New DevExpress.XtraEditors.CheckButton
        Me.FEGridCab = New DevExpress.XtraEditors.FontEdit
        Me.PopupEditGrid = New DevExpress.XtraEditors.PopupContainerEdit
        Me.BtRefrescar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptarL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtNuevoL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEditarL = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFicha = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBuscarL = New TelviZa.Win.Controls.WiCPanelButton
        Me.Grid = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.pnlFicha = New TelviZa.Win.Controls.WiCPanel
        Me.TBClientes = New DevExpress.XtraTab.XtraTabControl
        Me.tbGeneral = New DevExpress.XtraTab.XtraTabPage
        Me.lblCodigoDeClienteFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lbWS1 = New DevExpress.XtraEditors.LabelControl
        Me.PiWS1 = New DevExpress.XtraEditors.PictureEdit
        Me.lbImportePuntos = New TelviZa.Win.Controls.WiCLabel
        Me.btGenerarTarjeta = New TelviZa.Win.Controls.WiCPanelButton
        Me.txtCodigoDeClienteFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblNombreFicha = New TelviZa.Win.Controls.WiCLabel
        Me.PiTelfPuntos = New DevExpress.XtraEditors.PictureEdit
        Me.txtNumero = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtNombreFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtPuntos = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtPuerta = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblTelefono1Ficha = New TelviZa.Win.Controls.WiCLabel
        Me.txtTarjeta = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPuerta = New TelviZa.Win.Controls.WiCLabel
        Me.txtTelefono1Ficha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPuntos = New TelviZa.Win.Controls.WiCLabel
        Me.lbNumero = New TelviZa.Win.Controls.WiCLabel
        Me.lbTarjeta = New TelviZa.Win.Controls.WiCLabel
        Me.lblPorDescuentoFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtApellidos = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblDomicilioFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lbApellidos = New TelviZa.Win.Controls.WiCLabel
        Me.PiTel2 = New DevExpress.XtraEditors.PictureEdit
        Me.txtDomicilioFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.PiTel1 = New DevExpress.XtraEditors.PictureEdit
        Me.txtNIFFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblNotasFicha = New TelviZa.Win.Controls.WiCLabel
        Me.cbTipo = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txtCodigoPostalFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbTipo = New TelviZa.Win.Controls.WiCLabel
        Me.lblRazonSocialFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtRazonSocialFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblIVAFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtEmail2Ficha = New TelviZa.Win.Controls.WiCTextEdit
        Me.chkVentasConIVAIncluidoFicha = New DevExpress.XtraEditors.CheckEdit
        Me.lbEmail2 = New TelviZa.Win.Controls.WiCLabel
        Me.txtPorDescuento1Ficha = New TelviZa.Win.Controls.WiCCalcEdit
        Me.txtNotasFicha = New TelviZa.Win.Controls.WiCMemoEdit
        Me.lbCPFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lbEmail = New TelviZa.Win.Controls.WiCLabel
        Me.chkRecargoEnElIVAFicha = New DevExpress.XtraEditors.CheckEdit
        Me.txtEmail1Ficha = New TelviZa.Win.Controls.WiCTextEdit
        Me.chkExentoDeIVAFicha = New DevExpress.XtraEditors.CheckEdit
        Me.lblNIFFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtFaxFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblPoblacionFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lblFaxFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtPoblacionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtTelefono2Ficha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblTelefono2Ficha = New TelviZa.Win.Controls.WiCLabel
        Me.tbExtras = New DevExpress.XtraTab.XtraTabPage
        Me.PiLupaRel2 = New System.Windows.Forms.PictureBox
        Me.PiLupaRel1 = New System.Windows.Forms.PictureBox
        Me.lbRelacionado2 = New TelviZa.Win.Controls.WiCLabel
        Me.txRel2 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbRelacionado1 = New TelviZa.Win.Controls.WiCLabel
        Me.txRel1 = New TelviZa.Win.Controls.WiCTextEdit
        Me.ckBool3 = New DevExpress.XtraEditors.CheckEdit
        Me.ckBool2 = New DevExpress.XtraEditors.CheckEdit
        Me.meObs3 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.meObs2 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.ckBool1 = New DevExpress.XtraEditors.CheckEdit
        Me.meObs1 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.seAcum3 = New DevExpress.XtraEditors.SpinEdit
        Me.seAcum2 = New DevExpress.XtraEditors.SpinEdit
        Me.seAcum1 = New DevExpress.XtraEditors.SpinEdit
        Me.lbAcum3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbAcum2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbAcum1 = New TelviZa.Win.Controls.WiCLabel
        Me.seNum3 = New DevExpress.XtraEditors.SpinEdit
        Me.seNum2 = New DevExpress.XtraEditors.SpinEdit
        Me.seNum1 = New DevExpress.XtraEditors.SpinEdit
        Me.dtFecha3 = New DevExpress.XtraEditors.DateEdit
        Me.dtFecha2 = New DevExpress.XtraEditors.DateEdit
        Me.dtFecha1 = New DevExpress.XtraEditors.DateEdit
        Me.lbObs2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbObs3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbObs1 = New TelviZa.Win.Controls.WiCLabel
        Me.lbNum3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbNum2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbNum1 = New TelviZa.Win.Controls.WiCLabel
        Me.lbNombreex2 = New TelviZa.Win.Controls.WiCLabel
        Me.txNombreEx2 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbNombreex1 = New TelviZa.Win.Controls.WiCLabel
        Me.txNombreEx1 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbNombre3 = New TelviZa.Win.Controls.WiCLabel
        Me.txNombre3 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbNombre2 = New TelviZa.Win.Controls.WiCLabel
        Me.txNombre2 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbNombre1 = New TelviZa.Win.Controls.WiCLabel
        Me.txNombre1 = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbFecha3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbFecha2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbFecha1 = New TelviZa.Win.Controls.WiCLabel
        Me.PnBtFicha = New System.Windows.Forms.Panel
        Me.BtAceptarF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtNuevoF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEditarF = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtLista = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBuscarF = New TelviZa.Win.Controls.WiCPanelButton
        Me.PnBtEditar = New System.Windows.Forms.Panel
        Me.BtAceptarE = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelarE = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAvanzada = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtUltimasCompras = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtRecibos = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSaldo = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.txtTelefono1Busqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNombreBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNIFBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeClienteBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBuscar.SuspendLayout()
        CType(Me.txtAsociadoBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLista.SuspendLayout()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerGrid.SuspendLayout()
        CType(Me.ckGridAceptar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HPConfAvClientes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckRefresco.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckOrdenar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridFoco.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFicha.SuspendLayout()
        CType(Me.TBClientes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBClientes.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        CType(Me.PiWS1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeClienteFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTelfPuntos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumero.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNombreFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPuntos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPuerta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTarjeta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelefono1Ficha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtApellidos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTel2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDomicilioFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTel1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNIFFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTipo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoPostalFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazonSocialFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail2Ficha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVentasConIVAIncluidoFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPorDescuento1Ficha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotasFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRecargoEnElIVAFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail1Ficha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkExentoDeIVAFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFaxFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPoblacionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelefono2Ficha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbExtras.SuspendLayout()
        CType(Me.PiLupaRel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaRel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txRel2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txRel1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBool3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBool2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.meObs3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.meObs2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBool1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.meObs1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seAcum3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seAcum2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seAcum1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seNum3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seNum2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.seNum1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha3.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombreEx2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombreEx1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnBtFicha.SuspendLayout()
        Me.PnBtEditar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTelefono1Busqueda
        '
        Me.txtTelefono1Busqueda.Control = Nothing
        Me.txtTelefono1Busqueda.EnterMoveNextControl = True
        Me.txtTelefono1Busqueda.Location = New System.Drawing.Point(120, 159)
        Me.txtTelefono1Busqueda.Name = "txtTelefono1Busqueda"
        Me.txtTelefono1Busqueda.Properties.ActivarMayusculas = False
        Me.txtTelefono1Busqueda.Properties.AllowSpaces = True
        Me.txtTelefono1Busqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono1Busqueda.Properties.Appearance.Options.UseFont = True
        Me.txtTelefono1Busqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtTelefono1Busqueda.Properties.HighlightText = True
        Me.txtTelefono1Busqueda.Properties.TouchScreenKeyboard = False
        Me.txtTelefono1Busqueda.Size = New System.Drawing.Size(428, 24)
        Me.txtTelefono1Busqueda.TabIndex = 5
        '
        'lblTelefono1Busqueda
        '
        Me.lblTelefono1Busqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefono1Busqueda.Location = New System.Drawing.Point(8, 162)
        Me.lblTelefono1Busqueda.Name = "lblTelefono1Busqueda"
        Me.lblTelefono1Busqueda.Size = New System.Drawing.Size(84, 21)
        Me.lblTelefono1Busqueda.TabIndex = 7
        Me.lblTelefono1Busqueda.Text = "Teléfono"
        Me.lblTelefono1Busqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNombreBusqueda
        '
        Me.txtNombreBusqueda.Control = Nothing
        Me.txtNombreBusqueda.EnterMoveNextControl = True
        Me.txtNombreBusqueda.Location = New System.Drawing.Point(120, 82)
        Me.txtNombreBusqueda.Name = "txtNombreBusqueda"
        Me.txtNombreBusqueda.Properties.ActivarMayusculas = False
        Me.txtNombreBusqueda.Properties.AllowSpaces = True
        Me.txtNombreBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombreBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtNombreBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtNombreBusqueda.Properties.HighlightText = True
        Me.txtNombreBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtNombreBusqueda.Size = New System.Drawing.Size(428, 24)
        Me.txtNombreBusqueda.TabIndex = 3
        '
        'txtNIFBusqueda
        '
        Me.txtNIFBusqueda.Control = Nothing
        Me.txtNIFBusqueda.EnterMoveNextControl = True
        Me.txtNIFBusqueda.Location = New System.Drawing.Point(120, 121)
        Me.txtNIFBusqueda.Name = "txtNIFBusqueda"
        Me.txtNIFBusqueda.Properties.ActivarMayusculas = False
        Me.txtNIFBusqueda.Properties.AllowSpaces = True
        Me.txtNIFBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNIFBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtNIFBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtNIFBusqueda.Properties.HighlightText = True
        Me.txtNIFBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtNIFBusqueda.Size = New System.Drawing.Size(428, 24)
        Me.txtNIFBusqueda.TabIndex = 4
        '
        'txtCodigoDeClienteBusqueda
        '
        Me.txtCodigoDeClienteBusqueda.Control = Nothing
        Me.txtCodigoDeClienteBusqueda.EditValue = Global.CynoRex.TPV.Net.My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtCodigoDeClienteBusqueda.EnterMoveNextControl = True
        Me.txtCodigoDeClienteBusqueda.Location = New System.Drawing.Point(120, 43)
        Me.txtCodigoDeClienteBusqueda.Name = "txtCodigoDeClienteBusqueda"
        Me.txtCodigoDeClienteBusqueda.Properties.ActivarMayusculas = False
        Me.txtCodigoDeClienteBusqueda.Properties.AllowSpaces = False
        Me.txtCodigoDeClienteBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoDeClienteBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtCodigoDeClienteBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numeric
        Me.txtCodigoDeClienteBusqueda.Properties.DisplayFormat.FormatString = "n0"
        Me.txtCodigoDeClienteBusqueda.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtCodigoDeClienteBusqueda.Properties.HighlightText = True
        Me.txtCodigoDeClienteBusqueda.Properties.Mask.EditMask = "n0"
        Me.txtCodigoDeClienteBusqueda.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtCodigoDeClienteBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtCodigoDeClienteBusqueda.Size = New System.Drawing.Size(136, 24)
        Me.txtCodigoDeClienteBusqueda.TabIndex = 2
        '
        'lblNIFBusqueda
        '
        Me.lblNIFBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNIFBusqueda.Location = New System.Drawing.Point(8, 123)
        Me.lblNIFBusqueda.Name = "lblNIFBusqueda"
        Me.lblNIFBusqueda.Size = New System.Drawing.Size(84, 21)
        Me.lblNIFBusqueda.TabIndex = 5
        Me.lblNIFBusqueda.Text = "CIF/NIF"
        Me.lblNIFBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCodigoDeClienteBusqueda
        '
        Me.lblCodigoDeClienteBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoDeClienteBusqueda.Location = New System.Drawing.Point(8, 45)
        Me.lblCodigoDeClienteBusqueda.Name = "lblCodigoDeClienteBusqueda"
        Me.lblCodigoDeClienteBusqueda.Size = New System.Drawing.Size(100, 22)
        Me.lblCodigoDeClienteBusqueda.TabIndex = 1
        Me.lblCodigoDeClienteBusqueda.Text = "Código"
        Me.lblCodigoDeClienteBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNombreBusqueda
        '
        Me.lblNombreBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreBusqueda.Location = New System.Drawing.Point(8, 84)
        Me.lblNombreBusqueda.Name = "lblNombreBusqueda"
        Me.lblNombreBusqueda.Size = New System.Drawing.Size(100, 22)
        Me.lblNombreBusqueda.TabIndex = 3
        Me.lblNombreBusqueda.Text = "Nombre"
        Me.lblNombreBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBuscar
        '
        Me.pnlBuscar.Controls.Add(Me.txtAsociadoBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lbAsociadoBusqueda)
        Me.pnlBuscar.Controls.Add(Me.BtNuevoB)
        Me.pnlBuscar.Controls.Add(Me.BtSalirB)
        Me.pnlBuscar.Controls.Add(Me.BtCancelar)
        Me.pnlBuscar.Controls.Add(Me.BtAceptarB)
        Me.pnlBuscar.Controls.Add(Me.txtTelefono1Busqueda)
        Me.pnlBuscar.Controls.Add(Me.lblTelefono1Busqueda)
        Me.pnlBuscar.Controls.Add(Me.txtNombreBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtNIFBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtCodigoDeClienteBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblNIFBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblCodigoDeClienteBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblNombreBusqueda)
        Me.pnlBuscar.Location = New System.Drawing.Point(0, -1)
        Me.pnlBuscar.Name = "pnlBuscar"
        Me.pnlBuscar.Size = New System.Drawing.Size(728, 570)
        Me.pnlBuscar.TabIndex = 1
        '
        'txtAsociadoBusqueda
        '
        Me.txtAsociadoBusqueda.Control = Nothing
        Me.txtAsociadoBusqueda.EnterMoveNextControl = True
        Me.txtAsociadoBusqueda.Location = New System.Drawing.Point(413, 43)
        Me.txtAsociadoBusqueda.Name = "txtAsociadoBusqueda"
        Me.txtAsociadoBusqueda.Properties.ActivarMayusculas = False
        Me.txtAsociadoBusqueda.Properties.AllowSpaces = False
        Me.txtAsociadoBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAsociadoBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtAsociadoBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtAsociadoBusqueda.Properties.HighlightText = True
        Me.txtAsociadoBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtAsociadoBusqueda.Size = New System.Drawing.Size(136, 24)
        Me.txtAsociadoBusqueda.TabIndex = 76
        Me.txtAsociadoBusqueda.Visible = False
        '
        'lbAsociadoBusqueda
        '
        Me.lbAsociadoBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAsociadoBusqueda.Location = New System.Drawing.Point(301, 45)
        Me.lbAsociadoBusqueda.Name = "lbAsociadoBusqueda"
        Me.lbAsociadoBusqueda.Size = New System.Drawing.Size(100, 22)
        Me.lbAsociadoBusqueda.TabIndex = 75
        Me.lbAsociadoBusqueda.Text = "Asociado"
        Me.lbAsociadoBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbAsociadoBusqueda.Visible = False
        '
        'BtNuevoB
        '
        Me.BtNuevoB.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtNuevoB.Appearance.Options.UseBackColor = True
        Me.BtNuevoB.Appearance.Options.UseFont = True
        Me.BtNuevoB.Appearance.Options.UseTextOptions = True
        Me.BtNuevoB.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtNuevoB.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtNuevoB.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtNuevoB.ImageAutoScale = False
        Me.BtNuevoB.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtNuevoB.ImageButton = Nothing
        Me.BtNuevoB.ImageDrawBorder = False
        Me.BtNuevoB.ImagePadding = 5
        Me.BtNuevoB.Location = New System.Drawing.Point(600, 16)
        Me.BtNuevoB.MultiLineIfImageNull = True
        Me.BtNuevoB.Name = "BtNuevoB"
        Me.BtNuevoB.Size = New System.Drawing.Size(110, 60)
        Me.BtNuevoB.TabIndex = 74
        Me.BtNuevoB.TabStop = False
        Me.BtNuevoB.Text = "Nuevo"
        '
        'BtSalirB
        '
        Me.BtSalirB.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirB.Appearance.Options.UseBackColor = True
        Me.BtSalirB.Appearance.Options.UseFont = True
        Me.BtSalirB.Appearance.Options.UseTextOptions = True
        Me.BtSalirB.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirB.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirB.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirB.ImageAutoScale = False
        Me.BtSalirB.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirB.ImageButton = Nothing
        Me.BtSalirB.ImageDrawBorder = False
        Me.BtSalirB.ImagePadding = 5
        Me.BtSalirB.Location = New System.Drawing.Point(600, 220)
        Me.BtSalirB.MultiLineIfImageNull = True
        Me.BtSalirB.Name = "BtSalirB"
        Me.BtSalirB.Size = New System.Drawing.Size(110, 60)
        Me.BtSalirB.TabIndex = 54
        Me.BtSalirB.TabStop = False
        Me.BtSalirB.Text = "Salir"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(600, 84)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(110, 60)
        Me.BtCancelar.TabIndex = 53
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAceptarB
        '
        Me.BtAceptarB.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarB.Appearance.Options.UseBackColor = True
        Me.BtAceptarB.Appearance.Options.UseFont = True
        Me.BtAceptarB.Appearance.Options.UseTextOptions = True
        Me.BtAceptarB.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarB.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarB.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarB.ImageAutoScale = False
        Me.BtAceptarB.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarB.ImageButton = Nothing
        Me.BtAceptarB.ImageDrawBorder = False
        Me.BtAceptarB.ImagePadding = 5
        Me.BtAceptarB.Location = New System.Drawing.Point(600, 152)
        Me.BtAceptarB.MultiLineIfImageNull = True
        Me.BtAceptarB.Name = "BtAceptarB"
        Me.BtAceptarB.Size = New System.Drawing.Size(110, 60)
        Me.BtAceptarB.TabIndex = 51
        Me.BtAceptarB.TabStop = False
        Me.BtAceptarB.Text = "Aceptar"
        '
        'pnlLista
        '
        Me.pnlLista.Controls.Add(Me.lbWS)
        Me.pnlLista.Controls.Add(Me.PiWS)
        Me.pnlLista.Controls.Add(Me.pnbRePag)
        Me.pnlLista.Controls.Add(Me.pnbAvPag)
        Me.pnlLista.Controls.Add(Me.PopupContainerGrid)
        Me.pnlLista.Controls.Add(Me.PopupEditGrid)
        Me.pnlLista.Controls.Add(Me.BtRefrescar)
        Me.pnlLista.Controls.Add(Me.BtAceptarL)
        Me.pnlLista.Controls.Add(Me.BtSalirL)
        Me.pnlLista.Controls.Add(Me.BtAnteriorL)
        Me.pnlLista.Controls.Add(Me.BtSiguienteL)
        Me.pnlLista.Controls.Add(Me.BtNuevoL)
        Me.pnlLista.Controls.Add(Me.BtEditarL)
        Me.pnlLista.Controls.Add(Me.BtFicha)
        Me.pnlLista.Controls.Add(Me.BtBuscarL)
        Me.pnlLista.Controls.Add(Me.Grid)
        Me.pnlLista.Location = New System.Drawing.Point(0, 0)
        Me.pnlLista.Name = "pnlLista"
        Me.pnlLista.Size = New System.Drawing.Size(728, 572)
        Me.pnlLista.TabIndex = 0
        '
        'lbWS
        '
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(479, 526)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 85
        Me.lbWS.Text = "lbWs"
        '
        'PiWS
        '
        Me.PiWS.Location = New System.Drawing.Point(434, 519)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 84
        '
        'pnbRePag
        '
        Me.pnbRePag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbRePag.Appearance.Options.UseBackColor = True
        Me.pnbRePag.Appearance.Options.UseFont = True
        Me.pnbRePag.Appearance.Options.UseTextOptions = True
        Me.pnbRePag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRePag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbRePag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbRePag.ImageAutoScale = False
        Me.pnbRePag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRePag.ImageButton = Nothing
        Me.pnbRePag.ImageDrawBorder = False
        Me.pnbRePag.ImagePadding = 5
        Me.pnbRePag.Location = New System.Drawing.Point(610, 359)
        Me.pnbRePag.MultiLineIfImageNull = True
        Me.pnbRePag.Name = "pnbRePag"
        Me.pnbRePag.Size = New System.Drawing.Size(110, 53)
        Me.pnbRePag.TabIndex = 87
        Me.pnbRePag.TabStop = False
        Me.pnbRePag.Text = "Re Pag"
        '
        'pnbAvPag
        '
        Me.pnbAvPag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbAvPag.Appearance.Options.UseBackColor = True
        Me.pnbAvPag.Appearance.Options.UseFont = True
        Me.pnbAvPag.Appearance.Options.UseTextOptions = True
        Me.pnbAvPag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAvPag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAvPag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAvPag.ImageAutoScale = False
        Me.pnbAvPag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAvPag.ImageButton = Nothing
        Me.pnbAvPag.ImageDrawBorder = False
        Me.pnbAvPag.ImagePadding = 5
        Me.pnbAvPag.Location = New System.Drawing.Point(610, 415)
        Me.pnbAvPag.MultiLineIfImageNull = True
        Me.pnbAvPag.Name = "pnbAvPag"
        Me.pnbAvPag.Size = New System.Drawing.Size(110, 53)
        Me.pnbAvPag.TabIndex = 86
        Me.pnbAvPag.TabStop = False
        Me.pnbAvPag.Text = "Av. Pag"
        '
        'PopupContainerGrid
        '
        Me.PopupContainerGrid.Controls.Add(Me.ckGridAceptar)
        Me.PopupContainerGrid.Controls.Add(Me.HPConfAvClientes)
        Me.PopupContainerGrid.Controls.Add(Me.ckRefresco)
        Me.PopupContainerGrid.Controls.Add(Me.ckOrdenar)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridFoco)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeLin)
        Me.PopupContainerGrid.Controls.Add(Me.lbLineas)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldLin)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridLin)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridSalir)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridAceptar)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeCab)
        Me.PopupContainerGrid.Controls.Add(Me.lbCabecera)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldCab)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridCab)
        Me.PopupContainerGrid.Location = New System.Drawing.Point(248, 162)
        Me.PopupContainerGrid.Name = "PopupContainerGrid"
        Me.PopupContainerGrid.Size = New System.Drawing.Size(213, 311)
        Me.PopupContainerGrid.TabIndex = 79
        '
        'ckGridAceptar
        '
        Me.ckGridAceptar.Location = New System.Drawing.Point(12, 200)
        Me.ckGridAceptar.Name = "ckGridAceptar"
        Me.ckGridAceptar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridAceptar.Properties.Appearance.Options.UseFont = True
        Me.ckGridAceptar.Properties.Caption = "Aceptar con doble click"
        Me.ckGridAceptar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridAceptar.Size = New System.Drawing.Size(188, 21)
        Me.ckGridAceptar.TabIndex = 39
        '
        'HPConfAvClientes
        '
        Me.HPConfAvClientes.EditValue = "Configuración avanzada"
        Me.HPConfAvClientes.Location = New System.Drawing.Point(3, 232)
        Me.HPConfAvClientes.Name = "HPConfAvClientes"
        Me.HPConfAvClientes.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HPConfAvClientes.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPConfAvClientes.Properties.Appearance.Options.UseBackColor = True
        Me.HPConfAvClientes.Properties.Appearance.Options.UseFont = True
        Me.HPConfAvClientes.Properties.Appearance.Options.UseTextOptions = True
        Me.HPConfAvClientes.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.HPConfAvClientes.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HPConfAvClientes.Size = New System.Drawing.Size(203, 20)
        Me.HPConfAvClientes.TabIndex = 38
        '
        'ckRefresco
        '
        Me.ckRefresco.Location = New System.Drawing.Point(12, 176)
        Me.ckRefresco.Name = "ckRefresco"
        Me.ckRefresco.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRefresco.Properties.Appearance.Options.UseFont = True
        Me.ckRefresco.Properties.Caption = "Refresco automático"
        Me.ckRefresco.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckRefresco.Size = New System.Drawing.Size(188, 21)
        Me.ckRefresco.TabIndex = 31
        '
        'ckOrdenar
        '
        Me.ckOrdenar.Location = New System.Drawing.Point(12, 156)
        Me.ckOrdenar.Name = "ckOrdenar"
        Me.ckOrdenar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckOrdenar.Properties.Appearance.Options.UseFont = True
        Me.ckOrdenar.Properties.Caption = "Ordenar por nombre"
        Me.ckOrdenar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckOrdenar.Size = New System.Drawing.Size(188, 21)
        Me.ckOrdenar.TabIndex = 30
        '
        'ckGridFoco
        '
        Me.ckGridFoco.Location = New System.Drawing.Point(12, 136)
        Me.ckGridFoco.Name = "ckGridFoco"
        Me.ckGridFoco.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridFoco.Properties.Appearance.Options.UseFont = True
        Me.ckGridFoco.Properties.Caption = "Foco en filtro"
        Me.ckGridFoco.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridFoco.Size = New System.Drawing.Size(188, 21)
        Me.ckGridFoco.TabIndex = 29
        '
        'cbGridSizeLin
        '
        Me.cbGridSizeLin.Location = New System.Drawing.Point(125, 68)
        Me.cbGridSizeLin.Name = "cbGridSizeLin"
        Me.cbGridSizeLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeLin.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeLin.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeLin.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeLin.TabIndex = 26
        '
        'lbLineas
        '
        Me.lbLineas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineas.Appearance.Options.UseFont = True
        Me.lbLineas.Location = New System.Drawing.Point(12, 74)
        Me.lbLineas.Name = "lbLineas"
        Me.lbLineas.Size = New System.Drawing.Size(76, 16)
        Me.lbLineas.TabIndex = 23
        Me.lbLineas.Text = "Fuente lineas"
        '
        'ckGridBoldLin
        '
        Me.ckGridBoldLin.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldLin.Appearance.Options.UseFont = True
        Me.ckGridBoldLin.Location = New System.Drawing.Point(169, 68)
        Me.ckGridBoldLin.Name = "ckGridBoldLin"
        Me.ckGridBoldLin.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldLin.TabIndex = 25
        Me.ckGridBoldLin.Text = "N"
        '
        'FEGridLin
        '
        Me.FEGridLin.AllowDrop = True
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
