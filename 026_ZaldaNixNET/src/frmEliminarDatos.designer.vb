Partial Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEliminarDatos))
        Me.cbBases = New System.Windows.Forms.ComboBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.cbServidor = New System.Windows.Forms.ComboBox()
        Me.lbBase = New System.Windows.Forms.Label()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbUsuario = New System.Windows.Forms.Label()
        Me.lbServidor = New System.Windows.Forms.Label()
        Me.TbEliminar = New System.Windows.Forms.TabControl()
        Me.TbCompras = New System.Windows.Forms.TabPage()
        Me.ckFinalizados = New System.Windows.Forms.CheckBox()
        Me.PiLupaComprasProvEst = New System.Windows.Forms.PictureBox()
        Me.PiLupaComprasSerieEst = New System.Windows.Forms.PictureBox()
        Me.txtComprasProvEstadisticas = New System.Windows.Forms.TextBox()
        Me.txtComprasSeriesEstadisticas = New System.Windows.Forms.TextBox()
        Me.PiLupaComprasProvEfe = New System.Windows.Forms.PictureBox()
        Me.PiLupaComprasSerieEfe = New System.Windows.Forms.PictureBox()
        Me.txtComprasProvEfectos = New System.Windows.Forms.TextBox()
        Me.txtComprasSeriesEfectos = New System.Windows.Forms.TextBox()
        Me.PiLupaComprasProvFac = New System.Windows.Forms.PictureBox()
        Me.PiLupaComprasSerieFac = New System.Windows.Forms.PictureBox()
        Me.txtComprasProvFacturas = New System.Windows.Forms.TextBox()
        Me.txtComprasSeriesFacturas = New System.Windows.Forms.TextBox()
        Me.PiLupaComprasProvAlb = New System.Windows.Forms.PictureBox()
        Me.PiLupaComprasSerieAlb = New System.Windows.Forms.PictureBox()
        Me.txtComprasProvAlbaranes = New System.Windows.Forms.TextBox()
        Me.txtComprasSeriesAlbaranes = New System.Windows.Forms.TextBox()
        Me.PiLupaComprasProvPed = New System.Windows.Forms.PictureBox()
        Me.PiLupaComprasSeriePed = New System.Windows.Forms.PictureBox()
        Me.txtComprasProvPedidos = New System.Windows.Forms.TextBox()
        Me.txtComprasSeriesPedidos = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DTComprasEstadisticasH = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasEstadisticasD = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasEfectosH = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasEfectosD = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasFacturasH = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasFacturasD = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasAlbaranesH = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasAlbaranesD = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasPedidosH = New System.Windows.Forms.DateTimePicker()
        Me.DTComprasPedidosD = New System.Windows.Forms.DateTimePicker()
        Me.ckComprasEstadisticas = New System.Windows.Forms.CheckBox()
        Me.ckComprasEfectos = New System.Windows.Forms.CheckBox()
        Me.ckComprasFacturas = New System.Windows.Forms.CheckBox()
        Me.ckComprasAlbaranes = New System.Windows.Forms.CheckBox()
        Me.ckComprasPedidos = New System.Windows.Forms.CheckBox()
        Me.TbVentas = New System.Windows.Forms.TabPage()
        Me.ckFinalizadosVentas = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PiLupaVentasClientesEst = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSerieEst = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesEstadisticas = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesEstadisticas = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesRec = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSerieRec = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesRecibos = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesRecibos = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesPro = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSeriePro = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesProformas = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesProformas = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesPla = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSeriePla = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesPlantillas = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesPlantillas = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesPre = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSeriePre = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesPresupuestos = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesPresupuestos = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesFac = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSerieFac = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesFacturas = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesFacturas = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesAlb = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSerieAlb = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesAlbaranes = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesAlbaranes = New System.Windows.Forms.TextBox()
        Me.PiLupaVentasClientesPed = New System.Windows.Forms.PictureBox()
        Me.PiLupaVentasSeriePed = New System.Windows.Forms.PictureBox()
        Me.txtVentasClientesPedidos = New System.Windows.Forms.TextBox()
        Me.txtVentasSeriesPedidos = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DTVentasEstadisticasH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasEstadisticasD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasRecibosH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasRecibosD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasProformasH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasProformasD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPlantillasH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPlantillasD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPresupuestosH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPresupuestosD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasFacturasH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasFacturasD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasAlbaranesH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasAlbaranesD = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPedidosH = New System.Windows.Forms.DateTimePicker()
        Me.DTVentasPedidosD = New System.Windows.Forms.DateTimePicker()
        Me.ckVentasEstadisticas = New System.Windows.Forms.CheckBox()
        Me.ckVentasRecibos = New System.Windows.Forms.CheckBox()
        Me.ckVentasProformas = New System.Windows.Forms.CheckBox()
        Me.ckVentasPlantillas = New System.Windows.Forms.CheckBox()
        Me.ckVentasPresupuestos = New System.Windows.Forms.CheckBox()
        Me.ckVentasFacturas = New System.Windows.Forms.CheckBox()
        Me.ckVentasAlbaranes = New System.Windows.Forms.CheckBox()
        Me.ckVentasPedidos = New System.Windows.Forms.CheckBox()
        Me.TbMov = New System.Windows.Forms.TabPage()
        Me.ckMovAlmEliminar = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PiLupaMovBanco = New System.Windows.Forms.PictureBox()
        Me.txtMovBanco = New System.Windows.Forms.TextBox()
        Me.PiLupaMovProveedor = New System.Windows.Forms.PictureBox()
        Me.txtMovProveedor = New System.Windows.Forms.TextBox()
        Me.PiLupaMovCliente = New System.Windows.Forms.PictureBox()
        Me.txtMovCliente = New System.Windows.Forms.TextBox()
        Me.PiLupaMovAlmacen = New System.Windows.Forms.PictureBox()
        Me.txtMovAlmacen = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DTMovBancosH = New System.Windows.Forms.DateTimePicker()
        Me.DTMovBancosD = New System.Windows.Forms.DateTimePicker()
        Me.DTMovProveedoresH = New System.Windows.Forms.DateTimePicker()
        Me.DTMovProveedoresD = New System.Windows.Forms.DateTimePicker()
        Me.DTMovClientesH = New System.Windows.Forms.DateTimePicker()
        Me.DTMovClientesD = New System.Windows.Forms.DateTimePicker()
        Me.DTMovAlmacenH = New System.Windows.Forms.DateTimePicker()
        Me.DTMovAlmacenD = New System.Windows.Forms.DateTimePicker()
        Me.ckMovBancos = New System.Windows.Forms.CheckBox()
        Me.ckMovProveedores = New System.Windows.Forms.CheckBox()
        Me.ckMovClientes = New System.Windows.Forms.CheckBox()
        Me.ckMovAlmacen = New System.Windows.Forms.CheckBox()
        Me.TbVarios = New System.Windows.Forms.TabPage()
        Me.PiLupaVariosCajaCC = New System.Windows.Forms.PictureBox()
        Me.PiLupaVariosTiendaCC = New System.Windows.Forms.PictureBox()
        Me.txtVariosCajaCC = New System.Windows.Forms.TextBox()
        Me.txtVariosTiendaCC = New System.Windows.Forms.TextBox()
        Me.CCDiarioH = New System.Windows.Forms.DateTimePicker()
        Me.CCDiarioD = New System.Windows.Forms.DateTimePicker()
        Me.ckVariosCC = New System.Windows.Forms.CheckBox()
        Me.ckVariosArticulos = New System.Windows.Forms.CheckBox()
        Me.GB = New System.Windows.Forms.GroupBox()
        Me.PiTemporadaH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroTempH = New System.Windows.Forms.TextBox()
        Me.PiTemporadaD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroTempD = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ckSinStock = New System.Windows.Forms.CheckBox()
        Me.PiProveedorH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroProH = New System.Windows.Forms.TextBox()
        Me.PiMarcaH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroMarH = New System.Windows.Forms.TextBox()
        Me.PiFabricanteH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroFabH = New System.Windows.Forms.TextBox()
        Me.PiSubFamiliaH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroSubH = New System.Windows.Forms.TextBox()
        Me.PiFamiliaH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroFamH = New System.Windows.Forms.TextBox()
        Me.PiDescripcionH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroDesH = New System.Windows.Forms.TextBox()
        Me.PiArticulosH = New System.Windows.Forms.PictureBox()
        Me.txtFiltroArtH = New System.Windows.Forms.TextBox()
        Me.PiProveedorD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroProD = New System.Windows.Forms.TextBox()
        Me.PiMarcaD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroMarD = New System.Windows.Forms.TextBox()
        Me.PiFabricanteD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroFabD = New System.Windows.Forms.TextBox()
        Me.PiSubFamiliaD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroSubD = New System.Windows.Forms.TextBox()
        Me.PiFamiliaD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroFamD = New System.Windows.Forms.TextBox()
        Me.PiDescripcionD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroDesD = New System.Windows.Forms.TextBox()
        Me.PiArticulosD = New System.Windows.Forms.PictureBox()
        Me.txtFiltroArtD = New System.Windows.Forms.TextBox()
        Me.ckObsoletos = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.RBObsoleto = New System.Windows.Forms.RadioButton()
        Me.RBEliminar = New System.Windows.Forms.RadioButton()
        Me.RBDescatalogar = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PiLupaVariosCaja = New System.Windows.Forms.PictureBox()
        Me.PiLupaVariosTienda = New System.Windows.Forms.PictureBox()
        Me.txtVariosCaja = New System.Windows.Forms.TextBox()
        Me.txtVariosTienda = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DTDiarioH = New System.Windows.Forms.DateTimePicker()
        Me.DTDiarioD = New System.Windows.Forms.DateTimePicker()
        Me.ckVariosDiario = New System.Windows.Forms.CheckBox()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.btConectar = New System.Windows.Forms.Button()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.lbPB = New System.Windows.Forms.Label()
        Me.TbEliminar.SuspendLayout()
        Me.TbCompras.SuspendLayout()
        CType(Me.PiLupaComprasProvEst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasSerieEst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasProvEfe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasSerieEfe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasProvFac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasSerieFac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasProvAlb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasSerieAlb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasProvPed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaComprasSeriePed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbVentas.SuspendLayout()
        CType(Me.PiLupaVentasClientesEst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSerieEst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesRec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSerieRec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesPro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSeriePro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesPla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSeriePla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesPre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSeriePre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesFac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSerieFac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesAlb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSerieAlb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasClientesPed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVentasSeriePed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbMov.SuspendLayout()
        CType(Me.PiLupaMovBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaMovProveedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaMovCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaMovAlmacen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbVarios.SuspendLayout()
        CType(Me.PiLupaVariosCajaCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVariosTiendaCC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB.SuspendLayout()
        CType(Me.PiTemporadaH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTemporadaD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiProveedorH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiMarcaH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiFabricanteH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiSubFamiliaH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiFamiliaH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiDescripcionH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiArticulosH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiProveedorD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiMarcaD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiFabricanteD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiSubFamiliaD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiFamiliaD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiDescripcionD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiArticulosD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVariosCaja, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaVariosTienda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbBases
        '
        Me.cbBases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.FormattingEnabled = True
        Me.cbBases.Location = New System.Drawing.Point(420, 47)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Size = New System.Drawing.Size(202, 24)
        Me.cbBases.TabIndex = 109
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(420, 22)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(202, 22)
        Me.txtPwd.TabIndex = 108
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(74, 47)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(202, 22)
        Me.txtUsuario.TabIndex = 107
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(74, 21)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(202, 24)
        Me.cbServidor.TabIndex = 106
        '
        'lbBase
        '
        Me.lbBase.AutoSize = True
        Me.lbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(317, 52)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(98, 15)
        Me.lbBase.TabIndex = 105
        Me.lbBase.Text = "Base de datos"
        '
        'lbPwd
        '
        Me.lbPwd.AutoSize = True
        Me.lbPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Location = New System.Drawing.Point(317, 27)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(69, 15)
        Me.lbPwd.TabIndex = 104
        Me.lbPwd.Text = "Password"
        '
        'lbUsuario
        '
        Me.lbUsuario.AutoSize = True
        Me.lbUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Location = New System.Drawing.Point(11, 50)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(57, 15)
        Me.lbUsuario.TabIndex = 103
        Me.lbUsuario.Text = "Usuario"
        '
        'lbServidor
        '
        Me.lbServidor.AutoSize = True
        Me.lbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(11, 25)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(60, 15)
        Me.lbServidor.TabIndex = 102
        Me.lbServidor.Text = "Servidor"
        '
        'TbEliminar
        '
        Me.TbEliminar.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TbEliminar.Controls.Add(Me.TbCompras)
        Me.TbEliminar.Controls.Add(Me.TbVentas)
        Me.TbEliminar.Controls.Add(Me.TbMov)
        Me.TbEliminar.Controls.Add(Me.TbVarios)
        Me.TbEliminar.Enabled = False
        Me.TbEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbEliminar.Location = New System.Drawing.Point(10, 94)
        Me.TbEliminar.Name = "TbEliminar"
        Me.TbEliminar.SelectedIndex = 0
        Me.TbEliminar.Size = New System.Drawing.Size(616, 426)
        Me.TbEliminar.TabIndex = 110
        '
        'TbCompras
        '
        Me.TbCompras.Controls.Add(Me.ckFinalizados)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasProvEst)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasSerieEst)
        Me.TbCompras.Controls.Add(Me.txtComprasProvEstadisticas)
        Me.TbCompras.Controls.Add(Me.txtComprasSeriesEstadisticas)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasProvEfe)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasSerieEfe)
        Me.TbCompras.Controls.Add(Me.txtComprasProvEfectos)
        Me.TbCompras.Controls.Add(Me.txtComprasSeriesEfectos)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasProvFac)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasSerieFac)
        Me.TbCompras.Controls.Add(Me.txtComprasProvFacturas)
        Me.TbCompras.Controls.Add(Me.txtComprasSeriesFacturas)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasProvAlb)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasSerieAlb)
        Me.TbCompras.Controls.Add(Me.txtComprasProvAlbaranes)
        Me.TbCompras.Controls.Add(Me.txtComprasSeriesAlbaranes)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasProvPed)
        Me.TbCompras.Controls.Add(Me.PiLupaComprasSeriePed)
        Me.TbCompras.Controls.Add(Me.txtComprasProvPedidos)
        Me.TbCompras.Controls.Add(Me.txtComprasSeriesPedidos)
        Me.TbCompras.Controls.Add(Me.Label9)
        Me.TbCompras.Controls.Add(Me.Label10)
        Me.TbCompras.Controls.Add(Me.Label2)
        Me.TbCompras.Controls.Add(Me.Label1)
        Me.TbCompras.Controls.Add(Me.DTComprasEstadisticasH)
        Me.TbCompras.Controls.Add(Me.DTComprasEstadisticasD)
        Me.TbCompras.Controls.Add(Me.DTComprasEfectosH)
        Me.TbCompras.Controls.Add(Me.DTComprasEfectosD)
        Me.TbCompras.Controls.Add(Me.DTComprasFacturasH)
        Me.TbCompras.Controls.Add(Me.DTComprasFacturasD)
        Me.TbCompras.Controls.Add(Me.DTComprasAlbaranesH)
        Me.TbCompras.Controls.Add(Me.DTComprasAlbaranesD)
        Me.TbCompras.Controls.Add(Me.DTComprasPedidosH)
        Me.TbCompras.Controls.Add(Me.DTComprasPedidosD)
        Me.TbCompras.Controls.Add(Me.ckComprasEstadisticas)
        Me.TbCompras.Controls.Add(Me.ckComprasEfectos)
        Me.TbCompras.Controls.Add(Me.ckComprasFacturas)
        Me.TbCompras.Controls.Add(Me.ckComprasAlbaranes)
        Me.TbCompras.Controls.Add(Me.ckComprasPedidos)
        Me.TbCompras.Location = New System.Drawing.Point(4, 30)
        Me.TbCompras.Name = "TbCompras"
        Me.TbCompras.Padding = New System.Windows.Forms.Padding(3)
        Me.TbCompras.Size = New System.Drawing.Size(608, 392)
        Me.TbCompras.TabIndex = 0
        Me.TbCompras.Text = "Compras"
        Me.TbCompras.UseVisualStyleBackColor = True
        '
        'ckFinalizados
        '
        Me.ckFinalizados.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFinalizados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFinalizados.Location = New System.Drawing.Point(249, 338)
        Me.ckFinalizados.Name = "ckFinalizados"
        Me.ckFinalizados.Size = New System.Drawing.Size(336, 20)
        Me.ckFinalizados.TabIndex = 128
        Me.ckFinalizados.Text = "Eliminar documentos de compras NO finalizados"
        Me.ckFinalizados.UseVisualStyleBackColor = True
        '
        'PiLupaComprasProvEst
        '
        Me.PiLupaComprasProvEst.Enabled = False
        Me.PiLupaComprasProvEst.Image = CType(resources.GetObject("PiLupaComprasProvEst.Image"), System.Drawing.Image)
        Me.PiLupaComprasProvEst.Location = New System.Drawing.Point(578, 188)
        Me.PiLupaComprasProvEst.Name = "PiLupaComprasProvEst"
        Me.PiLupaComprasProvEst.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasProvEst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasProvEst.TabIndex = 127
        Me.PiLupaComprasProvEst.TabStop = False
        '
        'PiLupaComprasSerieEst
        '
        Me.PiLupaComprasSerieEst.Enabled = False
        Me.PiLupaComprasSerieEst.Image = CType(resources.GetObject("PiLupaComprasSerieEst.Image"), System.Drawing.Image)
        Me.PiLupaComprasSerieEst.Location = New System.Drawing.Point(444, 188)
        Me.PiLupaComprasSerieEst.Name = "PiLupaComprasSerieEst"
        Me.PiLupaComprasSerieEst.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasSerieEst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasSerieEst.TabIndex = 126
        Me.PiLupaComprasSerieEst.TabStop = False
        '
        'txtComprasProvEstadisticas
        '
        Me.txtComprasProvEstadisticas.Enabled = False
        Me.txtComprasProvEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasProvEstadisticas.Location = New System.Drawing.Point(482, 190)
        Me.txtComprasProvEstadisticas.Name = "txtComprasProvEstadisticas"
        Me.txtComprasProvEstadisticas.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasProvEstadisticas.TabIndex = 125
        '
        'txtComprasSeriesEstadisticas
        '
        Me.txtComprasSeriesEstadisticas.Enabled = False
        Me.txtComprasSeriesEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasSeriesEstadisticas.Location = New System.Drawing.Point(350, 190)
        Me.txtComprasSeriesEstadisticas.Name = "txtComprasSeriesEstadisticas"
        Me.txtComprasSeriesEstadisticas.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasSeriesEstadisticas.TabIndex = 124
        '
        'PiLupaComprasProvEfe
        '
        Me.PiLupaComprasProvEfe.Enabled = False
        Me.PiLupaComprasProvEfe.Image = CType(resources.GetObject("PiLupaComprasProvEfe.Image"), System.Drawing.Image)
        Me.PiLupaComprasProvEfe.Location = New System.Drawing.Point(578, 152)
        Me.PiLupaComprasProvEfe.Name = "PiLupaComprasProvEfe"
        Me.PiLupaComprasProvEfe.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasProvEfe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasProvEfe.TabIndex = 123
        Me.PiLupaComprasProvEfe.TabStop = False
        '
        'PiLupaComprasSerieEfe
        '
        Me.PiLupaComprasSerieEfe.Enabled = False
        Me.PiLupaComprasSerieEfe.Image = CType(resources.GetObject("PiLupaComprasSerieEfe.Image"), System.Drawing.Image)
        Me.PiLupaComprasSerieEfe.Location = New System.Drawing.Point(444, 150)
        Me.PiLupaComprasSerieEfe.Name = "PiLupaComprasSerieEfe"
        Me.PiLupaComprasSerieEfe.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasSerieEfe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasSerieEfe.TabIndex = 122
        Me.PiLupaComprasSerieEfe.TabStop = False
        '
        'txtComprasProvEfectos
        '
        Me.txtComprasProvEfectos.Enabled = False
        Me.txtComprasProvEfectos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasProvEfectos.Location = New System.Drawing.Point(482, 153)
        Me.txtComprasProvEfectos.Name = "txtComprasProvEfectos"
        Me.txtComprasProvEfectos.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasProvEfectos.TabIndex = 121
        '
        'txtComprasSeriesEfectos
        '
        Me.txtComprasSeriesEfectos.Enabled = False
        Me.txtComprasSeriesEfectos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasSeriesEfectos.Location = New System.Drawing.Point(350, 152)
        Me.txtComprasSeriesEfectos.Name = "txtComprasSeriesEfectos"
        Me.txtComprasSeriesEfectos.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasSeriesEfectos.TabIndex = 120
        '
        'PiLupaComprasProvFac
        '
        Me.PiLupaComprasProvFac.Enabled = False
        Me.PiLupaComprasProvFac.Image = CType(resources.GetObject("PiLupaComprasProvFac.Image"), System.Drawing.Image)
        Me.PiLupaComprasProvFac.Location = New System.Drawing.Point(578, 114)
        Me.PiLupaComprasProvFac.Name = "PiLupaComprasProvFac"
        Me.PiLupaComprasProvFac.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasProvFac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasProvFac.TabIndex = 119
        Me.PiLupaComprasProvFac.TabStop = False
        '
        'PiLupaComprasSerieFac
        '
        Me.PiLupaComprasSerieFac.Enabled = False
        Me.PiLupaComprasSerieFac.Image = CType(resources.GetObject("PiLupaComprasSerieFac.Image"), System.Drawing.Image)
        Me.PiLupaComprasSerieFac.Location = New System.Drawing.Point(444, 114)
        Me.PiLupaComprasSerieFac.Name = "PiLupaComprasSerieFac"
        Me.PiLupaComprasSerieFac.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasSerieFac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasSerieFac.TabIndex = 118
        Me.PiLupaComprasSerieFac.TabStop = False
        '
        'txtComprasProvFacturas
        '
        Me.txtComprasProvFacturas.Enabled = False
        Me.txtComprasProvFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasProvFacturas.Location = New System.Drawing.Point(482, 116)
        Me.txtComprasProvFacturas.Name = "txtComprasProvFacturas"
        Me.txtComprasProvFacturas.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasProvFacturas.TabIndex = 117
        '
        'txtComprasSeriesFacturas
        '
        Me.txtComprasSeriesFacturas.Enabled = False
        Me.txtComprasSeriesFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasSeriesFacturas.Location = New System.Drawing.Point(350, 116)
        Me.txtComprasSeriesFacturas.Name = "txtComprasSeriesFacturas"
        Me.txtComprasSeriesFacturas.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasSeriesFacturas.TabIndex = 116
        '
        'PiLupaComprasProvAlb
        '
        Me.PiLupaComprasProvAlb.Enabled = False
        Me.PiLupaComprasProvAlb.Image = CType(resources.GetObject("PiLupaComprasProvAlb.Image"), System.Drawing.Image)
        Me.PiLupaComprasProvAlb.Location = New System.Drawing.Point(578, 76)
        Me.PiLupaComprasProvAlb.Name = "PiLupaComprasProvAlb"
        Me.PiLupaComprasProvAlb.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasProvAlb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasProvAlb.TabIndex = 115
        Me.PiLupaComprasProvAlb.TabStop = False
        '
        'PiLupaComprasSerieAlb
        '
        Me.PiLupaComprasSerieAlb.Enabled = False
        Me.PiLupaComprasSerieAlb.Image = CType(resources.GetObject("PiLupaComprasSerieAlb.Image"), System.Drawing.Image)
        Me.PiLupaComprasSerieAlb.Location = New System.Drawing.Point(444, 76)
        Me.PiLupaComprasSerieAlb.Name = "PiLupaComprasSerieAlb"
        Me.PiLupaComprasSerieAlb.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasSerieAlb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasSerieAlb.TabIndex = 114
        Me.PiLupaComprasSerieAlb.TabStop = False
        '
        'txtComprasProvAlbaranes
        '
        Me.txtComprasProvAlbaranes.Enabled = False
        Me.txtComprasProvAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasProvAlbaranes.Location = New System.Drawing.Point(482, 78)
        Me.txtComprasProvAlbaranes.Name = "txtComprasProvAlbaranes"
        Me.txtComprasProvAlbaranes.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasProvAlbaranes.TabIndex = 113
        '
        'txtComprasSeriesAlbaranes
        '
        Me.txtComprasSeriesAlbaranes.Enabled = False
        Me.txtComprasSeriesAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasSeriesAlbaranes.Location = New System.Drawing.Point(350, 78)
        Me.txtComprasSeriesAlbaranes.Name = "txtComprasSeriesAlbaranes"
        Me.txtComprasSeriesAlbaranes.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasSeriesAlbaranes.TabIndex = 112
        '
        'PiLupaComprasProvPed
        '
        Me.PiLupaComprasProvPed.Enabled = False
        Me.PiLupaComprasProvPed.Image = CType(resources.GetObject("PiLupaComprasProvPed.Image"), System.Drawing.Image)
        Me.PiLupaComprasProvPed.Location = New System.Drawing.Point(578, 41)
        Me.PiLupaComprasProvPed.Name = "PiLupaComprasProvPed"
        Me.PiLupaComprasProvPed.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasProvPed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasProvPed.TabIndex = 111
        Me.PiLupaComprasProvPed.TabStop = False
        '
        'PiLupaComprasSeriePed
        '
        Me.PiLupaComprasSeriePed.Enabled = False
        Me.PiLupaComprasSeriePed.Image = CType(resources.GetObject("PiLupaComprasSeriePed.Image"), System.Drawing.Image)
        Me.PiLupaComprasSeriePed.Location = New System.Drawing.Point(444, 41)
        Me.PiLupaComprasSeriePed.Name = "PiLupaComprasSeriePed"
        Me.PiLupaComprasSeriePed.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaComprasSeriePed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaComprasSeriePed.TabIndex = 110
        Me.PiLupaComprasSeriePed.TabStop = False
        '
        'txtComprasProvPedidos
        '
        Me.txtComprasProvPedidos.Enabled = False
        Me.txtComprasProvPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasProvPedidos.Location = New System.Drawing.Point(482, 43)
        Me.txtComprasProvPedidos.Name = "txtComprasProvPedidos"
        Me.txtComprasProvPedidos.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasProvPedidos.TabIndex = 109
        '
        'txtComprasSeriesPedidos
        '
        Me.txtComprasSeriesPedidos.Enabled = False
        Me.txtComprasSeriesPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprasSeriesPedidos.Location = New System.Drawing.Point(350, 43)
        Me.txtComprasSeriesPedidos.Name = "txtComprasSeriesPedidos"
        Me.txtComprasSeriesPedidos.Size = New System.Drawing.Size(90, 22)
        Me.txtComprasSeriesPedidos.TabIndex = 108
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(482, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Proveedor/es"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(366, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 16)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Serie/s"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(266, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Hasta"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(167, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Desde"
        '
        'DTComprasEstadisticasH
        '
        Me.DTComprasEstadisticasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEstadisticasH.CustomFormat = ""
        Me.DTComprasEstadisticasH.Enabled = False
        Me.DTComprasEstadisticasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEstadisticasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasEstadisticasH.Location = New System.Drawing.Point(252, 190)
        Me.DTComprasEstadisticasH.Name = "DTComprasEstadisticasH"
        Me.DTComprasEstadisticasH.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasEstadisticasH.TabIndex = 14
        '
        'DTComprasEstadisticasD
        '
        Me.DTComprasEstadisticasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEstadisticasD.CustomFormat = ""
        Me.DTComprasEstadisticasD.Enabled = False
        Me.DTComprasEstadisticasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEstadisticasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasEstadisticasD.Location = New System.Drawing.Point(156, 190)
        Me.DTComprasEstadisticasD.Name = "DTComprasEstadisticasD"
        Me.DTComprasEstadisticasD.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasEstadisticasD.TabIndex = 13
        '
        'DTComprasEfectosH
        '
        Me.DTComprasEfectosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEfectosH.CustomFormat = ""
        Me.DTComprasEfectosH.Enabled = False
        Me.DTComprasEfectosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEfectosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasEfectosH.Location = New System.Drawing.Point(252, 152)
        Me.DTComprasEfectosH.Name = "DTComprasEfectosH"
        Me.DTComprasEfectosH.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasEfectosH.TabIndex = 12
        '
        'DTComprasEfectosD
        '
        Me.DTComprasEfectosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEfectosD.CustomFormat = ""
        Me.DTComprasEfectosD.Enabled = False
        Me.DTComprasEfectosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasEfectosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasEfectosD.Location = New System.Drawing.Point(156, 152)
        Me.DTComprasEfectosD.Name = "DTComprasEfectosD"
        Me.DTComprasEfectosD.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasEfectosD.TabIndex = 11
        '
        'DTComprasFacturasH
        '
        Me.DTComprasFacturasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasFacturasH.CustomFormat = ""
        Me.DTComprasFacturasH.Enabled = False
        Me.DTComprasFacturasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasFacturasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasFacturasH.Location = New System.Drawing.Point(252, 116)
        Me.DTComprasFacturasH.Name = "DTComprasFacturasH"
        Me.DTComprasFacturasH.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasFacturasH.TabIndex = 10
        '
        'DTComprasFacturasD
        '
        Me.DTComprasFacturasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasFacturasD.CustomFormat = ""
        Me.DTComprasFacturasD.Enabled = False
        Me.DTComprasFacturasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasFacturasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasFacturasD.Location = New System.Drawing.Point(156, 116)
        Me.DTComprasFacturasD.Name = "DTComprasFacturasD"
        Me.DTComprasFacturasD.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasFacturasD.TabIndex = 9
        '
        'DTComprasAlbaranesH
        '
        Me.DTComprasAlbaranesH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasAlbaranesH.CustomFormat = ""
        Me.DTComprasAlbaranesH.Enabled = False
        Me.DTComprasAlbaranesH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasAlbaranesH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasAlbaranesH.Location = New System.Drawing.Point(252, 78)
        Me.DTComprasAlbaranesH.Name = "DTComprasAlbaranesH"
        Me.DTComprasAlbaranesH.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasAlbaranesH.TabIndex = 8
        '
        'DTComprasAlbaranesD
        '
        Me.DTComprasAlbaranesD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasAlbaranesD.CustomFormat = ""
        Me.DTComprasAlbaranesD.Enabled = False
        Me.DTComprasAlbaranesD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasAlbaranesD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasAlbaranesD.Location = New System.Drawing.Point(156, 78)
        Me.DTComprasAlbaranesD.Name = "DTComprasAlbaranesD"
        Me.DTComprasAlbaranesD.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasAlbaranesD.TabIndex = 7
        '
        'DTComprasPedidosH
        '
        Me.DTComprasPedidosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasPedidosH.CustomFormat = ""
        Me.DTComprasPedidosH.Enabled = False
        Me.DTComprasPedidosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasPedidosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasPedidosH.Location = New System.Drawing.Point(252, 43)
        Me.DTComprasPedidosH.Name = "DTComprasPedidosH"
        Me.DTComprasPedidosH.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasPedidosH.TabIndex = 6
        '
        'DTComprasPedidosD
        '
        Me.DTComprasPedidosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasPedidosD.CustomFormat = ""
        Me.DTComprasPedidosD.Enabled = False
        Me.DTComprasPedidosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTComprasPedidosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTComprasPedidosD.Location = New System.Drawing.Point(156, 43)
        Me.DTComprasPedidosD.Name = "DTComprasPedidosD"
        Me.DTComprasPedidosD.Size = New System.Drawing.Size(90, 22)
        Me.DTComprasPedidosD.TabIndex = 5
        Me.DTComprasPedidosD.Value = New Date(2010, 3, 15, 0, 0, 0, 0)
        '
        'ckComprasEstadisticas
        '
        Me.ckComprasEstadisticas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckComprasEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckComprasEstadisticas.Location = New System.Drawing.Point(19, 193)
        Me.ckComprasEstadisticas.Name = "ckComprasEstadisticas"
        Me.ckComprasEstadisticas.Size = New System.Drawing.Size(128, 20)
        Me.ckComprasEstadisticas.TabIndex = 4
        Me.ckComprasEstadisticas.Text = "Estadísticas"
        Me.ckComprasEstadisticas.UseVisualStyleBackColor = True
        '
        'ckComprasEfectos
        '
        Me.ckComprasEfectos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckComprasEfectos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckComprasEfectos.Location = New System.Drawing.Point(19, 155)
        Me.ckComprasEfectos.Name = "ckComprasEfectos"
        Me.ckComprasEfectos.Size = New System.Drawing.Size(128, 20)
        Me.ckComprasEfectos.TabIndex = 3
        Me.ckComprasEfectos.Text = "Efectos a pagar"
        Me.ckComprasEfectos.UseVisualStyleBackColor = True
        '
        'ckComprasFacturas
        '
        Me.ckComprasFacturas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckComprasFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckComprasFacturas.Location = New System.Drawing.Point(19, 119)
        Me.ckComprasFacturas.Name = "ckComprasFacturas"
        Me.ckComprasFacturas.Size = New System.Drawing.Size(128, 20)
        Me.ckComprasFacturas.TabIndex = 2
        Me.ckComprasFacturas.Text = "Facturas"
        Me.ckComprasFacturas.UseVisualStyleBackColor = True
        '
        'ckComprasAlbaranes
        '
        Me.ckComprasAlbaranes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckComprasAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckComprasAlbaranes.Location = New System.Drawing.Point(19, 81)
        Me.ckComprasAlbaranes.Name = "ckComprasAlbaranes"
        Me.ckComprasAlbaranes.Size = New System.Drawing.Size(128, 20)
        Me.ckComprasAlbaranes.TabIndex = 1
        Me.ckComprasAlbaranes.Text = "Albaranes"
        Me.ckComprasAlbaranes.UseVisualStyleBackColor = True
        '
        'ckComprasPedidos
        '
        Me.ckComprasPedidos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckComprasPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckComprasPedidos.Location = New System.Drawing.Point(19, 46)
        Me.ckComprasPedidos.Name = "ckComprasPedidos"
        Me.ckComprasPedidos.Size = New System.Drawing.Size(128, 20)
        Me.ckComprasPedidos.TabIndex = 0
        Me.ckComprasPedidos.Text = "Pedidos"
        Me.ckComprasPedidos.UseVisualStyleBackColor = True
        '
        'TbVentas
        '
        Me.TbVentas.Controls.Add(Me.ckFinalizadosVentas)
        Me.TbVentas.Controls.Add(Me.Label11)
        Me.TbVentas.Controls.Add(Me.Label12)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesEst)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSerieEst)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesEstadisticas)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesEstadisticas)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesRec)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSerieRec)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesRecibos)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesRecibos)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesPro)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSeriePro)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesProformas)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesProformas)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesPla)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSeriePla)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesPlantillas)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesPlantillas)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesPre)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSeriePre)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesPresupuestos)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesPresupuestos)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesFac)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSerieFac)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesFacturas)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesFacturas)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesAlb)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSerieAlb)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesAlbaranes)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesAlbaranes)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasClientesPed)
        Me.TbVentas.Controls.Add(Me.PiLupaVentasSeriePed)
        Me.TbVentas.Controls.Add(Me.txtVentasClientesPedidos)
        Me.TbVentas.Controls.Add(Me.txtVentasSeriesPedidos)
        Me.TbVentas.Controls.Add(Me.Label3)
        Me.TbVentas.Controls.Add(Me.Label4)
        Me.TbVentas.Controls.Add(Me.DTVentasEstadisticasH)
        Me.TbVentas.Controls.Add(Me.DTVentasEstadisticasD)
        Me.TbVentas.Controls.Add(Me.DTVentasRecibosH)
        Me.TbVentas.Controls.Add(Me.DTVentasRecibosD)
        Me.TbVentas.Controls.Add(Me.DTVentasProformasH)
        Me.TbVentas.Controls.Add(Me.DTVentasProformasD)
        Me.TbVentas.Controls.Add(Me.DTVentasPlantillasH)
        Me.TbVentas.Controls.Add(Me.DTVentasPlantillasD)
        Me.TbVentas.Controls.Add(Me.DTVentasPresupuestosH)
        Me.TbVentas.Controls.Add(Me.DTVentasPresupuestosD)
        Me.TbVentas.Controls.Add(Me.DTVentasFacturasH)
        Me.TbVentas.Controls.Add(Me.DTVentasFacturasD)
        Me.TbVentas.Controls.Add(Me.DTVentasAlbaranesH)
        Me.TbVentas.Controls.Add(Me.DTVentasAlbaranesD)
        Me.TbVentas.Controls.Add(Me.DTVentasPedidosH)
        Me.TbVentas.Controls.Add(Me.DTVentasPedidosD)
        Me.TbVentas.Controls.Add(Me.ckVentasEstadisticas)
        Me.TbVentas.Controls.Add(Me.ckVentasRecibos)
        Me.TbVentas.Controls.Add(Me.ckVentasProformas)
        Me.TbVentas.Controls.Add(Me.ckVentasPlantillas)
        Me.TbVentas.Controls.Add(Me.ckVentasPresupuestos)
        Me.TbVentas.Controls.Add(Me.ckVentasFacturas)
        Me.TbVentas.Controls.Add(Me.ckVentasAlbaranes)
        Me.TbVentas.Controls.Add(Me.ckVentasPedidos)
        Me.TbVentas.Location = New System.Drawing.Point(4, 30)
        Me.TbVentas.Name = "TbVentas"
        Me.TbVentas.Padding = New System.Windows.Forms.Padding(3)
        Me.TbVentas.Size = New System.Drawing.Size(608, 392)
        Me.TbVentas.TabIndex = 1
        Me.TbVentas.Text = "Ventas"
        Me.TbVentas.UseVisualStyleBackColor = True
        '
        'ckFinalizadosVentas
        '
        Me.ckFinalizadosVentas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFinalizadosVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFinalizadosVentas.Location = New System.Drawing.Point(249, 338)
        Me.ckFinalizadosVentas.Name = "ckFinalizadosVentas"
        Me.ckFinalizadosVentas.Size = New System.Drawing.Size(336, 20)
        Me.ckFinalizadosVentas.TabIndex = 162
        Me.ckFinalizadosVentas.Text = "Eliminar documentos de ventas NO finalizados"
        Me.ckFinalizadosVentas.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(482, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.TabIndex = 161
        Me.Label11.Text = "Cliente/s"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(366, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(51, 16)
        Me.Label12.TabIndex = 160
        Me.Label12.Text = "Serie/s"
        '
        'PiLupaVentasClientesEst
        '
        Me.PiLupaVentasClientesEst.Enabled = False
        Me.PiLupaVentasClientesEst.Image = CType(resources.GetObject("PiLupaVentasClientesEst.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesEst.Location = New System.Drawing.Point(578, 299)
        Me.PiLupaVentasClientesEst.Name = "PiLupaVentasClientesEst"
        Me.PiLupaVentasClientesEst.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesEst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesEst.TabIndex = 159
        Me.PiLupaVentasClientesEst.TabStop = False
        '
        'PiLupaVentasSerieEst
        '
        Me.PiLupaVentasSerieEst.Enabled = False
        Me.PiLupaVentasSerieEst.Image = CType(resources.GetObject("PiLupaVentasSerieEst.Image"), System.Drawing.Image)
        Me.PiLupaVentasSerieEst.Location = New System.Drawing.Point(444, 299)
        Me.PiLupaVentasSerieEst.Name = "PiLupaVentasSerieEst"
        Me.PiLupaVentasSerieEst.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSerieEst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSerieEst.TabIndex = 158
        Me.PiLupaVentasSerieEst.TabStop = False
        '
        'txtVentasClientesEstadisticas
        '
        Me.txtVentasClientesEstadisticas.AcceptsTab = True
        Me.txtVentasClientesEstadisticas.Enabled = False
        Me.txtVentasClientesEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesEstadisticas.Location = New System.Drawing.Point(482, 301)
        Me.txtVentasClientesEstadisticas.Name = "txtVentasClientesEstadisticas"
        Me.txtVentasClientesEstadisticas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesEstadisticas.TabIndex = 157
        '
        'txtVentasSeriesEstadisticas
        '
        Me.txtVentasSeriesEstadisticas.Enabled = False
        Me.txtVentasSeriesEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesEstadisticas.Location = New System.Drawing.Point(350, 301)
        Me.txtVentasSeriesEstadisticas.Name = "txtVentasSeriesEstadisticas"
        Me.txtVentasSeriesEstadisticas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesEstadisticas.TabIndex = 156
        '
        'PiLupaVentasClientesRec
        '
        Me.PiLupaVentasClientesRec.Enabled = False
        Me.PiLupaVentasClientesRec.Image = CType(resources.GetObject("PiLupaVentasClientesRec.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesRec.Location = New System.Drawing.Point(578, 263)
        Me.PiLupaVentasClientesRec.Name = "PiLupaVentasClientesRec"
        Me.PiLupaVentasClientesRec.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesRec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesRec.TabIndex = 155
        Me.PiLupaVentasClientesRec.TabStop = False
        '
        'PiLupaVentasSerieRec
        '
        Me.PiLupaVentasSerieRec.Enabled = False
        Me.PiLupaVentasSerieRec.Image = CType(resources.GetObject("PiLupaVentasSerieRec.Image"), System.Drawing.Image)
        Me.PiLupaVentasSerieRec.Location = New System.Drawing.Point(444, 261)
        Me.PiLupaVentasSerieRec.Name = "PiLupaVentasSerieRec"
        Me.PiLupaVentasSerieRec.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSerieRec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSerieRec.TabIndex = 154
        Me.PiLupaVentasSerieRec.TabStop = False
        '
        'txtVentasClientesRecibos
        '
        Me.txtVentasClientesRecibos.Enabled = False
        Me.txtVentasClientesRecibos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesRecibos.Location = New System.Drawing.Point(482, 264)
        Me.txtVentasClientesRecibos.Name = "txtVentasClientesRecibos"
        Me.txtVentasClientesRecibos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesRecibos.TabIndex = 153
        '
        'txtVentasSeriesRecibos
        '
        Me.txtVentasSeriesRecibos.Enabled = False
        Me.txtVentasSeriesRecibos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesRecibos.Location = New System.Drawing.Point(350, 263)
        Me.txtVentasSeriesRecibos.Name = "txtVentasSeriesRecibos"
        Me.txtVentasSeriesRecibos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesRecibos.TabIndex = 152
        '
        'PiLupaVentasClientesPro
        '
        Me.PiLupaVentasClientesPro.Enabled = False
        Me.PiLupaVentasClientesPro.Image = CType(resources.GetObject("PiLupaVentasClientesPro.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesPro.Location = New System.Drawing.Point(578, 225)
        Me.PiLupaVentasClientesPro.Name = "PiLupaVentasClientesPro"
        Me.PiLupaVentasClientesPro.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesPro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesPro.TabIndex = 151
        Me.PiLupaVentasClientesPro.TabStop = False
        '
        'PiLupaVentasSeriePro
        '
        Me.PiLupaVentasSeriePro.Enabled = False
        Me.PiLupaVentasSeriePro.Image = CType(resources.GetObject("PiLupaVentasSeriePro.Image"), System.Drawing.Image)
        Me.PiLupaVentasSeriePro.Location = New System.Drawing.Point(444, 225)
        Me.PiLupaVentasSeriePro.Name = "PiLupaVentasSeriePro"
        Me.PiLupaVentasSeriePro.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSeriePro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSeriePro.TabIndex = 150
        Me.PiLupaVentasSeriePro.TabStop = False
        '
        'txtVentasClientesProformas
        '
        Me.txtVentasClientesProformas.Enabled = False
        Me.txtVentasClientesProformas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesProformas.Location = New System.Drawing.Point(482, 227)
        Me.txtVentasClientesProformas.Name = "txtVentasClientesProformas"
        Me.txtVentasClientesProformas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesProformas.TabIndex = 149
        '
        'txtVentasSeriesProformas
        '
        Me.txtVentasSeriesProformas.Enabled = False
        Me.txtVentasSeriesProformas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesProformas.Location = New System.Drawing.Point(350, 227)
        Me.txtVentasSeriesProformas.Name = "txtVentasSeriesProformas"
        Me.txtVentasSeriesProformas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesProformas.TabIndex = 148
        '
        'PiLupaVentasClientesPla
        '
        Me.PiLupaVentasClientesPla.Enabled = False
        Me.PiLupaVentasClientesPla.Image = CType(resources.GetObject("PiLupaVentasClientesPla.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesPla.Location = New System.Drawing.Point(578, 188)
        Me.PiLupaVentasClientesPla.Name = "PiLupaVentasClientesPla"
        Me.PiLupaVentasClientesPla.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesPla.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesPla.TabIndex = 147
        Me.PiLupaVentasClientesPla.TabStop = False
        '
        'PiLupaVentasSeriePla
        '
        Me.PiLupaVentasSeriePla.Enabled = False
        Me.PiLupaVentasSeriePla.Image = CType(resources.GetObject("PiLupaVentasSeriePla.Image"), System.Drawing.Image)
        Me.PiLupaVentasSeriePla.Location = New System.Drawing.Point(444, 188)
        Me.PiLupaVentasSeriePla.Name = "PiLupaVentasSeriePla"
        Me.PiLupaVentasSeriePla.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSeriePla.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSeriePla.TabIndex = 146
        Me.PiLupaVentasSeriePla.TabStop = False
        '
        'txtVentasClientesPlantillas
        '
        Me.txtVentasClientesPlantillas.Enabled = False
        Me.txtVentasClientesPlantillas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesPlantillas.Location = New System.Drawing.Point(482, 190)
        Me.txtVentasClientesPlantillas.Name = "txtVentasClientesPlantillas"
        Me.txtVentasClientesPlantillas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesPlantillas.TabIndex = 145
        '
        'txtVentasSeriesPlantillas
        '
        Me.txtVentasSeriesPlantillas.Enabled = False
        Me.txtVentasSeriesPlantillas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesPlantillas.Location = New System.Drawing.Point(350, 190)
        Me.txtVentasSeriesPlantillas.Name = "txtVentasSeriesPlantillas"
        Me.txtVentasSeriesPlantillas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesPlantillas.TabIndex = 144
        '
        'PiLupaVentasClientesPre
        '
        Me.PiLupaVentasClientesPre.Enabled = False
        Me.PiLupaVentasClientesPre.Image = CType(resources.GetObject("PiLupaVentasClientesPre.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesPre.Location = New System.Drawing.Point(578, 152)
        Me.PiLupaVentasClientesPre.Name = "PiLupaVentasClientesPre"
        Me.PiLupaVentasClientesPre.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesPre.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesPre.TabIndex = 143
        Me.PiLupaVentasClientesPre.TabStop = False
        '
        'PiLupaVentasSeriePre
        '
        Me.PiLupaVentasSeriePre.Enabled = False
        Me.PiLupaVentasSeriePre.Image = CType(resources.GetObject("PiLupaVentasSeriePre.Image"), System.Drawing.Image)
        Me.PiLupaVentasSeriePre.Location = New System.Drawing.Point(444, 150)
        Me.PiLupaVentasSeriePre.Name = "PiLupaVentasSeriePre"
        Me.PiLupaVentasSeriePre.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSeriePre.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSeriePre.TabIndex = 142
        Me.PiLupaVentasSeriePre.TabStop = False
        '
        'txtVentasClientesPresupuestos
        '
        Me.txtVentasClientesPresupuestos.Enabled = False
        Me.txtVentasClientesPresupuestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesPresupuestos.Location = New System.Drawing.Point(482, 153)
        Me.txtVentasClientesPresupuestos.Name = "txtVentasClientesPresupuestos"
        Me.txtVentasClientesPresupuestos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesPresupuestos.TabIndex = 141
        '
        'txtVentasSeriesPresupuestos
        '
        Me.txtVentasSeriesPresupuestos.Enabled = False
        Me.txtVentasSeriesPresupuestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesPresupuestos.Location = New System.Drawing.Point(350, 152)
        Me.txtVentasSeriesPresupuestos.Name = "txtVentasSeriesPresupuestos"
        Me.txtVentasSeriesPresupuestos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesPresupuestos.TabIndex = 140
        '
        'PiLupaVentasClientesFac
        '
        Me.PiLupaVentasClientesFac.Enabled = False
        Me.PiLupaVentasClientesFac.Image = CType(resources.GetObject("PiLupaVentasClientesFac.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesFac.Location = New System.Drawing.Point(578, 114)
        Me.PiLupaVentasClientesFac.Name = "PiLupaVentasClientesFac"
        Me.PiLupaVentasClientesFac.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesFac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesFac.TabIndex = 139
        Me.PiLupaVentasClientesFac.TabStop = False
        '
        'PiLupaVentasSerieFac
        '
        Me.PiLupaVentasSerieFac.Enabled = False
        Me.PiLupaVentasSerieFac.Image = CType(resources.GetObject("PiLupaVentasSerieFac.Image"), System.Drawing.Image)
        Me.PiLupaVentasSerieFac.Location = New System.Drawing.Point(444, 114)
        Me.PiLupaVentasSerieFac.Name = "PiLupaVentasSerieFac"
        Me.PiLupaVentasSerieFac.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSerieFac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSerieFac.TabIndex = 138
        Me.PiLupaVentasSerieFac.TabStop = False
        '
        'txtVentasClientesFacturas
        '
        Me.txtVentasClientesFacturas.Enabled = False
        Me.txtVentasClientesFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesFacturas.Location = New System.Drawing.Point(482, 116)
        Me.txtVentasClientesFacturas.Name = "txtVentasClientesFacturas"
        Me.txtVentasClientesFacturas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesFacturas.TabIndex = 137
        '
        'txtVentasSeriesFacturas
        '
        Me.txtVentasSeriesFacturas.Enabled = False
        Me.txtVentasSeriesFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesFacturas.Location = New System.Drawing.Point(350, 116)
        Me.txtVentasSeriesFacturas.Name = "txtVentasSeriesFacturas"
        Me.txtVentasSeriesFacturas.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesFacturas.TabIndex = 136
        '
        'PiLupaVentasClientesAlb
        '
        Me.PiLupaVentasClientesAlb.Enabled = False
        Me.PiLupaVentasClientesAlb.Image = CType(resources.GetObject("PiLupaVentasClientesAlb.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesAlb.Location = New System.Drawing.Point(578, 76)
        Me.PiLupaVentasClientesAlb.Name = "PiLupaVentasClientesAlb"
        Me.PiLupaVentasClientesAlb.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesAlb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesAlb.TabIndex = 135
        Me.PiLupaVentasClientesAlb.TabStop = False
        '
        'PiLupaVentasSerieAlb
        '
        Me.PiLupaVentasSerieAlb.Enabled = False
        Me.PiLupaVentasSerieAlb.Image = CType(resources.GetObject("PiLupaVentasSerieAlb.Image"), System.Drawing.Image)
        Me.PiLupaVentasSerieAlb.Location = New System.Drawing.Point(444, 76)
        Me.PiLupaVentasSerieAlb.Name = "PiLupaVentasSerieAlb"
        Me.PiLupaVentasSerieAlb.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSerieAlb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSerieAlb.TabIndex = 134
        Me.PiLupaVentasSerieAlb.TabStop = False
        '
        'txtVentasClientesAlbaranes
        '
        Me.txtVentasClientesAlbaranes.Enabled = False
        Me.txtVentasClientesAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesAlbaranes.Location = New System.Drawing.Point(482, 78)
        Me.txtVentasClientesAlbaranes.Name = "txtVentasClientesAlbaranes"
        Me.txtVentasClientesAlbaranes.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesAlbaranes.TabIndex = 133
        '
        'txtVentasSeriesAlbaranes
        '
        Me.txtVentasSeriesAlbaranes.Enabled = False
        Me.txtVentasSeriesAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesAlbaranes.Location = New System.Drawing.Point(350, 78)
        Me.txtVentasSeriesAlbaranes.Name = "txtVentasSeriesAlbaranes"
        Me.txtVentasSeriesAlbaranes.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesAlbaranes.TabIndex = 132
        '
        'PiLupaVentasClientesPed
        '
        Me.PiLupaVentasClientesPed.Enabled = False
        Me.PiLupaVentasClientesPed.Image = CType(resources.GetObject("PiLupaVentasClientesPed.Image"), System.Drawing.Image)
        Me.PiLupaVentasClientesPed.Location = New System.Drawing.Point(578, 41)
        Me.PiLupaVentasClientesPed.Name = "PiLupaVentasClientesPed"
        Me.PiLupaVentasClientesPed.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasClientesPed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasClientesPed.TabIndex = 131
        Me.PiLupaVentasClientesPed.TabStop = False
        '
        'PiLupaVentasSeriePed
        '
        Me.PiLupaVentasSeriePed.Enabled = False
        Me.PiLupaVentasSeriePed.Image = CType(resources.GetObject("PiLupaVentasSeriePed.Image"), System.Drawing.Image)
        Me.PiLupaVentasSeriePed.Location = New System.Drawing.Point(444, 41)
        Me.PiLupaVentasSeriePed.Name = "PiLupaVentasSeriePed"
        Me.PiLupaVentasSeriePed.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVentasSeriePed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVentasSeriePed.TabIndex = 130
        Me.PiLupaVentasSeriePed.TabStop = False
        '
        'txtVentasClientesPedidos
        '
        Me.txtVentasClientesPedidos.Enabled = False
        Me.txtVentasClientesPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasClientesPedidos.Location = New System.Drawing.Point(482, 43)
        Me.txtVentasClientesPedidos.Name = "txtVentasClientesPedidos"
        Me.txtVentasClientesPedidos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasClientesPedidos.TabIndex = 129
        '
        'txtVentasSeriesPedidos
        '
        Me.txtVentasSeriesPedidos.Enabled = False
        Me.txtVentasSeriesPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVentasSeriesPedidos.Location = New System.Drawing.Point(350, 43)
        Me.txtVentasSeriesPedidos.Name = "txtVentasSeriesPedidos"
        Me.txtVentasSeriesPedidos.Size = New System.Drawing.Size(90, 22)
        Me.txtVentasSeriesPedidos.TabIndex = 128
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(266, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Hasta"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(167, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 16)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Desde"
        '
        'DTVentasEstadisticasH
        '
        Me.DTVentasEstadisticasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasEstadisticasH.CustomFormat = ""
        Me.DTVentasEstadisticasH.Enabled = False
        Me.DTVentasEstadisticasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasEstadisticasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasEstadisticasH.Location = New System.Drawing.Point(252, 301)
        Me.DTVentasEstadisticasH.Name = "DTVentasEstadisticasH"
        Me.DTVentasEstadisticasH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasEstadisticasH.TabIndex = 30
        '
        'DTVentasEstadisticasD
        '
        Me.DTVentasEstadisticasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasEstadisticasD.CustomFormat = ""
        Me.DTVentasEstadisticasD.Enabled = False
        Me.DTVentasEstadisticasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasEstadisticasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasEstadisticasD.Location = New System.Drawing.Point(156, 301)
        Me.DTVentasEstadisticasD.Name = "DTVentasEstadisticasD"
        Me.DTVentasEstadisticasD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasEstadisticasD.TabIndex = 29
        '
        'DTVentasRecibosH
        '
        Me.DTVentasRecibosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasRecibosH.CustomFormat = ""
        Me.DTVentasRecibosH.Enabled = False
        Me.DTVentasRecibosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasRecibosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasRecibosH.Location = New System.Drawing.Point(252, 263)
        Me.DTVentasRecibosH.Name = "DTVentasRecibosH"
        Me.DTVentasRecibosH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasRecibosH.TabIndex = 28
        '
        'DTVentasRecibosD
        '
        Me.DTVentasRecibosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasRecibosD.CustomFormat = ""
        Me.DTVentasRecibosD.Enabled = False
        Me.DTVentasRecibosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasRecibosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasRecibosD.Location = New System.Drawing.Point(156, 263)
        Me.DTVentasRecibosD.Name = "DTVentasRecibosD"
        Me.DTVentasRecibosD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasRecibosD.TabIndex = 27
        '
        'DTVentasProformasH
        '
        Me.DTVentasProformasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasProformasH.CustomFormat = ""
        Me.DTVentasProformasH.Enabled = False
        Me.DTVentasProformasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasProformasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasProformasH.Location = New System.Drawing.Point(252, 227)
        Me.DTVentasProformasH.Name = "DTVentasProformasH"
        Me.DTVentasProformasH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasProformasH.TabIndex = 26
        '
        'DTVentasProformasD
        '
        Me.DTVentasProformasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasProformasD.CustomFormat = ""
        Me.DTVentasProformasD.Enabled = False
        Me.DTVentasProformasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasProformasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasProformasD.Location = New System.Drawing.Point(156, 227)
        Me.DTVentasProformasD.Name = "DTVentasProformasD"
        Me.DTVentasProformasD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasProformasD.TabIndex = 25
        '
        'DTVentasPlantillasH
        '
        Me.DTVentasPlantillasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPlantillasH.CustomFormat = ""
        Me.DTVentasPlantillasH.Enabled = False
        Me.DTVentasPlantillasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPlantillasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPlantillasH.Location = New System.Drawing.Point(252, 190)
        Me.DTVentasPlantillasH.Name = "DTVentasPlantillasH"
        Me.DTVentasPlantillasH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPlantillasH.TabIndex = 24
        '
        'DTVentasPlantillasD
        '
        Me.DTVentasPlantillasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPlantillasD.CustomFormat = ""
        Me.DTVentasPlantillasD.Enabled = False
        Me.DTVentasPlantillasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPlantillasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPlantillasD.Location = New System.Drawing.Point(156, 190)
        Me.DTVentasPlantillasD.Name = "DTVentasPlantillasD"
        Me.DTVentasPlantillasD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPlantillasD.TabIndex = 23
        '
        'DTVentasPresupuestosH
        '
        Me.DTVentasPresupuestosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPresupuestosH.CustomFormat = ""
        Me.DTVentasPresupuestosH.Enabled = False
        Me.DTVentasPresupuestosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPresupuestosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPresupuestosH.Location = New System.Drawing.Point(252, 152)
        Me.DTVentasPresupuestosH.Name = "DTVentasPresupuestosH"
        Me.DTVentasPresupuestosH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPresupuestosH.TabIndex = 22
        '
        'DTVentasPresupuestosD
        '
        Me.DTVentasPresupuestosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPresupuestosD.CustomFormat = ""
        Me.DTVentasPresupuestosD.Enabled = False
        Me.DTVentasPresupuestosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPresupuestosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPresupuestosD.Location = New System.Drawing.Point(156, 152)
        Me.DTVentasPresupuestosD.Name = "DTVentasPresupuestosD"
        Me.DTVentasPresupuestosD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPresupuestosD.TabIndex = 21
        '
        'DTVentasFacturasH
        '
        Me.DTVentasFacturasH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasFacturasH.CustomFormat = ""
        Me.DTVentasFacturasH.Enabled = False
        Me.DTVentasFacturasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasFacturasH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasFacturasH.Location = New System.Drawing.Point(252, 116)
        Me.DTVentasFacturasH.Name = "DTVentasFacturasH"
        Me.DTVentasFacturasH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasFacturasH.TabIndex = 20
        '
        'DTVentasFacturasD
        '
        Me.DTVentasFacturasD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasFacturasD.CustomFormat = ""
        Me.DTVentasFacturasD.Enabled = False
        Me.DTVentasFacturasD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasFacturasD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasFacturasD.Location = New System.Drawing.Point(156, 116)
        Me.DTVentasFacturasD.Name = "DTVentasFacturasD"
        Me.DTVentasFacturasD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasFacturasD.TabIndex = 19
        '
        'DTVentasAlbaranesH
        '
        Me.DTVentasAlbaranesH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasAlbaranesH.CustomFormat = ""
        Me.DTVentasAlbaranesH.Enabled = False
        Me.DTVentasAlbaranesH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasAlbaranesH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasAlbaranesH.Location = New System.Drawing.Point(252, 78)
        Me.DTVentasAlbaranesH.Name = "DTVentasAlbaranesH"
        Me.DTVentasAlbaranesH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasAlbaranesH.TabIndex = 18
        '
        'DTVentasAlbaranesD
        '
        Me.DTVentasAlbaranesD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasAlbaranesD.CustomFormat = ""
        Me.DTVentasAlbaranesD.Enabled = False
        Me.DTVentasAlbaranesD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasAlbaranesD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasAlbaranesD.Location = New System.Drawing.Point(156, 78)
        Me.DTVentasAlbaranesD.Name = "DTVentasAlbaranesD"
        Me.DTVentasAlbaranesD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasAlbaranesD.TabIndex = 17
        '
        'DTVentasPedidosH
        '
        Me.DTVentasPedidosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPedidosH.CustomFormat = ""
        Me.DTVentasPedidosH.Enabled = False
        Me.DTVentasPedidosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPedidosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPedidosH.Location = New System.Drawing.Point(252, 43)
        Me.DTVentasPedidosH.Name = "DTVentasPedidosH"
        Me.DTVentasPedidosH.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPedidosH.TabIndex = 16
        '
        'DTVentasPedidosD
        '
        Me.DTVentasPedidosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPedidosD.CustomFormat = ""
        Me.DTVentasPedidosD.Enabled = False
        Me.DTVentasPedidosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTVentasPedidosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTVentasPedidosD.Location = New System.Drawing.Point(156, 43)
        Me.DTVentasPedidosD.Name = "DTVentasPedidosD"
        Me.DTVentasPedidosD.Size = New System.Drawing.Size(90, 22)
        Me.DTVentasPedidosD.TabIndex = 15
        Me.DTVentasPedidosD.Value = New Date(2010, 3, 15, 0, 0, 0, 0)
        '
        'ckVentasEstadisticas
        '
        Me.ckVentasEstadisticas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasEstadisticas.Location = New System.Drawing.Point(19, 304)
        Me.ckVentasEstadisticas.Name = "ckVentasEstadisticas"
        Me.ckVentasEstadisticas.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasEstadisticas.TabIndex = 12
        Me.ckVentasEstadisticas.Text = "Estadísticas"
        Me.ckVentasEstadisticas.UseVisualStyleBackColor = True
        '
        'ckVentasRecibos
        '
        Me.ckVentasRecibos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasRecibos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasRecibos.Location = New System.Drawing.Point(19, 266)
        Me.ckVentasRecibos.Name = "ckVentasRecibos"
        Me.ckVentasRecibos.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasRecibos.TabIndex = 11
        Me.ckVentasRecibos.Text = "Recibos"
        Me.ckVentasRecibos.UseVisualStyleBackColor = True
        '
        'ckVentasProformas
        '
        Me.ckVentasProformas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasProformas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasProformas.Location = New System.Drawing.Point(19, 230)
        Me.ckVentasProformas.Name = "ckVentasProformas"
        Me.ckVentasProformas.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasProformas.TabIndex = 10
        Me.ckVentasProformas.Text = "Proformas"
        Me.ckVentasProformas.UseVisualStyleBackColor = True
        '
        'ckVentasPlantillas
        '
        Me.ckVentasPlantillas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasPlantillas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasPlantillas.Location = New System.Drawing.Point(19, 193)
        Me.ckVentasPlantillas.Name = "ckVentasPlantillas"
        Me.ckVentasPlantillas.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasPlantillas.TabIndex = 9
        Me.ckVentasPlantillas.Text = "Plantillas"
        Me.ckVentasPlantillas.UseVisualStyleBackColor = True
        '
        'ckVentasPresupuestos
        '
        Me.ckVentasPresupuestos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasPresupuestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasPresupuestos.Location = New System.Drawing.Point(19, 155)
        Me.ckVentasPresupuestos.Name = "ckVentasPresupuestos"
        Me.ckVentasPresupuestos.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasPresupuestos.TabIndex = 8
        Me.ckVentasPresupuestos.Text = "Presupuestos"
        Me.ckVentasPresupuestos.UseVisualStyleBackColor = True
        '
        'ckVentasFacturas
        '
        Me.ckVentasFacturas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasFacturas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasFacturas.Location = New System.Drawing.Point(19, 119)
        Me.ckVentasFacturas.Name = "ckVentasFacturas"
        Me.ckVentasFacturas.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasFacturas.TabIndex = 7
        Me.ckVentasFacturas.Text = "Facturas"
        Me.ckVentasFacturas.UseVisualStyleBackColor = True
        '
        'ckVentasAlbaranes
        '
        Me.ckVentasAlbaranes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasAlbaranes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasAlbaranes.Location = New System.Drawing.Point(19, 81)
        Me.ckVentasAlbaranes.Name = "ckVentasAlbaranes"
        Me.ckVentasAlbaranes.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasAlbaranes.TabIndex = 6
        Me.ckVentasAlbaranes.Text = "Albaranes"
        Me.ckVentasAlbaranes.UseVisualStyleBackColor = True
        '
        'ckVentasPedidos
        '
        Me.ckVentasPedidos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVentasPedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasPedidos.Location = New System.Drawing.Point(19, 46)
        Me.ckVentasPedidos.Name = "ckVentasPedidos"
        Me.ckVentasPedidos.Size = New System.Drawing.Size(128, 20)
        Me.ckVentasPedidos.TabIndex = 5
        Me.ckVentasPedidos.Text = "Pedidos"
        Me.ckVentasPedidos.UseVisualStyleBackColor = True
        '
        'TbMov
        '
        Me.TbMov.Controls.Add(Me.ckMovAlmEliminar)
        Me.TbMov.Controls.Add(Me.Label16)
        Me.TbMov.Controls.Add(Me.Label15)
        Me.TbMov.Controls.Add(Me.Label14)
        Me.TbMov.Controls.Add(Me.Label13)
        Me.TbMov.Controls.Add(Me.PiLupaMovBanco)
        Me.TbMov.Controls.Add(Me.txtMovBanco)
        Me.TbMov.Controls.Add(Me.PiLupaMovProveedor)
        Me.TbMov.Controls.Add(Me.txtMovProveedor)
        Me.TbMov.Controls.Add(Me.PiLupaMovCliente)
        Me.TbMov.Controls.Add(Me.txtMovCliente)
        Me.TbMov.Controls.Add(Me.PiLupaMovAlmacen)
        Me.TbMov.Controls.Add(Me.txtMovAlmacen)
        Me.TbMov.Controls.Add(Me.Label5)
        Me.TbMov.Controls.Add(Me.Label6)
        Me.TbMov.Controls.Add(Me.DTMovBancosH)
        Me.TbMov.Controls.Add(Me.DTMovBancosD)
        Me.TbMov.Controls.Add(Me.DTMovProveedoresH)
        Me.TbMov.Controls.Add(Me.DTMovProveedoresD)
        Me.TbMov.Controls.Add(Me.DTMovClientesH)
        Me.TbMov.Controls.Add(Me.DTMovClientesD)
        Me.TbMov.Controls.Add(Me.DTMovAlmacenH)
        Me.TbMov.Controls.Add(Me.DTMovAlmacenD)
        Me.TbMov.Controls.Add(Me.ckMovBancos)
        Me.TbMov.Controls.Add(Me.ckMovProveedores)
        Me.TbMov.Controls.Add(Me.ckMovClientes)
        Me.TbMov.Controls.Add(Me.ckMovAlmacen)
        Me.TbMov.Location = New System.Drawing.Point(4, 30)
        Me.TbMov.Name = "TbMov"
        Me.TbMov.Size = New System.Drawing.Size(608, 392)
        Me.TbMov.TabIndex = 2
        Me.TbMov.Text = "Movimientos de..."
        Me.TbMov.UseVisualStyleBackColor = True
        '
        'ckMovAlmEliminar
        '
        Me.ckMovAlmEliminar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMovAlmEliminar.Location = New System.Drawing.Point(19, 74)
        Me.ckMovAlmEliminar.Name = "ckMovAlmEliminar"
        Me.ckMovAlmEliminar.Size = New System.Drawing.Size(150, 20)
        Me.ckMovAlmEliminar.TabIndex = 144
        Me.ckMovAlmEliminar.Text = "Almacén (eliminar)"
        Me.ckMovAlmEliminar.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(370, 194)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 18)
        Me.Label16.TabIndex = 143
        Me.Label16.Text = "Banco/s:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(370, 158)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(101, 18)
        Me.Label15.TabIndex = 142
        Me.Label15.Text = "Proveedor/es:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(370, 122)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 18)
        Me.Label14.TabIndex = 141
        Me.Label14.Text = "Cliente/s:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(370, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(89, 18)
        Me.Label13.TabIndex = 140
        Me.Label13.Text = "Almacen/es:"
        '
        'PiLupaMovBanco
        '
        Me.PiLupaMovBanco.Enabled = False
        Me.PiLupaMovBanco.Image = CType(resources.GetObject("PiLupaMovBanco.Image"), System.Drawing.Image)
        Me.PiLupaMovBanco.Location = New System.Drawing.Point(578, 191)
        Me.PiLupaMovBanco.Name = "PiLupaMovBanco"
        Me.PiLupaMovBanco.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaMovBanco.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaMovBanco.TabIndex = 139
        Me.PiLupaMovBanco.TabStop = False
        '
        'txtMovBanco
        '
        Me.txtMovBanco.Enabled = False
        Me.txtMovBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovBanco.Location = New System.Drawing.Point(471, 192)
        Me.txtMovBanco.Name = "txtMovBanco"
        Me.txtMovBanco.Size = New System.Drawing.Size(104, 22)
        Me.txtMovBanco.TabIndex = 137
        '
        'PiLupaMovProveedor
        '
        Me.PiLupaMovProveedor.Enabled = False
        Me.PiLupaMovProveedor.Image = CType(resources.GetObject("PiLupaMovProveedor.Image"), System.Drawing.Image)
        Me.PiLupaMovProveedor.Location = New System.Drawing.Point(578, 153)
        Me.PiLupaMovProveedor.Name = "PiLupaMovProveedor"
        Me.PiLupaMovProveedor.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaMovProveedor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaMovProveedor.TabIndex = 135
        Me.PiLupaMovProveedor.TabStop = False
        '
        'txtMovProveedor
        '
        Me.txtMovProveedor.Enabled = False
        Me.txtMovProveedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovProveedor.Location = New System.Drawing.Point(471, 155)
        Me.txtMovProveedor.Name = "txtMovProveedor"
        Me.txtMovProveedor.Size = New System.Drawing.Size(104, 22)
        Me.txtMovProveedor.TabIndex = 133
        '
        'PiLupaMovCliente
        '
        Me.PiLupaMovCliente.Enabled = False
        Me.PiLupaMovCliente.Image = CType(resources.GetObject("PiLupaMovCliente.Image"), System.Drawing.Image)
        Me.PiLupaMovCliente.Location = New System.Drawing.Point(578, 115)
        Me.PiLupaMovCliente.Name = "PiLupaMovCliente"
        Me.PiLupaMovCliente.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaMovCliente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaMovCliente.TabIndex = 131
        Me.PiLupaMovCliente.TabStop = False
        '
        'txtMovCliente
        '
        Me.txtMovCliente.Enabled = False
        Me.txtMovCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovCliente.Location = New System.Drawing.Point(471, 117)
        Me.txtMovCliente.Name = "txtMovCliente"
        Me.txtMovCliente.Size = New System.Drawing.Size(104, 22)
        Me.txtMovCliente.TabIndex = 129
        '
        'PiLupaMovAlmacen
        '
        Me.PiLupaMovAlmacen.Enabled = False
        Me.PiLupaMovAlmacen.Image = CType(resources.GetObject("PiLupaMovAlmacen.Image"), System.Drawing.Image)
        Me.PiLupaMovAlmacen.Location = New System.Drawing.Point(578, 57)
        Me.PiLupaMovAlmacen.Name = "PiLupaMovAlmacen"
        Me.PiLupaMovAlmacen.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaMovAlmacen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaMovAlmacen.TabIndex = 127
        Me.PiLupaMovAlmacen.TabStop = False
        '
        'txtMovAlmacen
        '
        Me.txtMovAlmacen.Enabled = False
        Me.txtMovAlmacen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovAlmacen.Location = New System.Drawing.Point(471, 59)
        Me.txtMovAlmacen.Name = "txtMovAlmacen"
        Me.txtMovAlmacen.Size = New System.Drawing.Size(104, 22)
        Me.txtMovAlmacen.TabIndex = 125
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(266, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 16)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Hasta"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(167, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Desde"
        '
        'DTMovBancosH
        '
        Me.DTMovBancosH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovBancosH.CustomFormat = ""
        Me.DTMovBancosH.Enabled = False
        Me.DTMovBancosH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovBancosH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovBancosH.Location = New System.Drawing.Point(271, 191)
        Me.DTMovBancosH.Name = "DTMovBancosH"
        Me.DTMovBancosH.Size = New System.Drawing.Size(90, 22)
        Me.DTMovBancosH.TabIndex = 30
        '
        'DTMovBancosD
        '
        Me.DTMovBancosD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovBancosD.CustomFormat = ""
        Me.DTMovBancosD.Enabled = False
        Me.DTMovBancosD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovBancosD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovBancosD.Location = New System.Drawing.Point(175, 191)
        Me.DTMovBancosD.Name = "DTMovBancosD"
        Me.DTMovBancosD.Size = New System.Drawing.Size(90, 22)
        Me.DTMovBancosD.TabIndex = 29
        '
        'DTMovProveedoresH
        '
        Me.DTMovProveedoresH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovProveedoresH.CustomFormat = ""
        Me.DTMovProveedoresH.Enabled = False
        Me.DTMovProveedoresH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovProveedoresH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovProveedoresH.Location = New System.Drawing.Point(271, 155)
        Me.DTMovProveedoresH.Name = "DTMovProveedoresH"
        Me.DTMovProveedoresH.Size = New System.Drawing.Size(90, 22)
        Me.DTMovProveedoresH.TabIndex = 28
        '
        'DTMovProveedoresD
        '
        Me.DTMovProveedoresD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovProveedoresD.CustomFormat = ""
        Me.DTMovProveedoresD.Enabled = False
        Me.DTMovProveedoresD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovProveedoresD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovProveedoresD.Location = New System.Drawing.Point(175, 155)
        Me.DTMovProveedoresD.Name = "DTMovProveedoresD"
        Me.DTMovProveedoresD.Size = New System.Drawing.Size(90, 22)
        Me.DTMovProveedoresD.TabIndex = 27
        '
        'DTMovClientesH
        '
        Me.DTMovClientesH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovClientesH.CustomFormat = ""
        Me.DTMovClientesH.Enabled = False
        Me.DTMovClientesH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovClientesH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovClientesH.Location = New System.Drawing.Point(271, 117)
        Me.DTMovClientesH.Name = "DTMovClientesH"
        Me.DTMovClientesH.Size = New System.Drawing.Size(90, 22)
        Me.DTMovClientesH.TabIndex = 26
        '
        'DTMovClientesD
        '
        Me.DTMovClientesD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovClientesD.CustomFormat = ""
        Me.DTMovClientesD.Enabled = False
        Me.DTMovClientesD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovClientesD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovClientesD.Location = New System.Drawing.Point(175, 117)
        Me.DTMovClientesD.Name = "DTMovClientesD"
        Me.DTMovClientesD.Size = New System.Drawing.Size(90, 22)
        Me.DTMovClientesD.TabIndex = 25
        '
        'DTMovAlmacenH
        '
        Me.DTMovAlmacenH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovAlmacenH.CustomFormat = ""
        Me.DTMovAlmacenH.Enabled = False
        Me.DTMovAlmacenH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovAlmacenH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovAlmacenH.Location = New System.Drawing.Point(271, 59)
        Me.DTMovAlmacenH.Name = "DTMovAlmacenH"
        Me.DTMovAlmacenH.Size = New System.Drawing.Size(90, 22)
        Me.DTMovAlmacenH.TabIndex = 24
        '
        'DTMovAlmacenD
        '
        Me.DTMovAlmacenD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovAlmacenD.CustomFormat = ""
        Me.DTMovAlmacenD.Enabled = False
        Me.DTMovAlmacenD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTMovAlmacenD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTMovAlmacenD.Location = New System.Drawing.Point(175, 59)
        Me.DTMovAlmacenD.Name = "DTMovAlmacenD"
        Me.DTMovAlmacenD.Size = New System.Drawing.Size(90, 22)
        Me.DTMovAlmacenD.TabIndex = 23
        Me.DTMovAlmacenD.Value = New Date(2010, 3, 15, 0, 0, 0, 0)
        '
        'ckMovBancos
        '
        Me.ckMovBancos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMovBancos.Location = New System.Drawing.Point(19, 194)
        Me.ckMovBancos.Name = "ckMovBancos"
        Me.ckMovBancos.Size = New System.Drawing.Size(150, 20)
        Me.ckMovBancos.TabIndex = 12
        Me.ckMovBancos.Text = "Bancos"
        Me.ckMovBancos.UseVisualStyleBackColor = True
        '
        'ckMovProveedores
        '
        Me.ckMovProveedores.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMovProveedores.Location = New System.Drawing.Point(19, 158)
        Me.ckMovProveedores.Name = "ckMovProveedores"
        Me.ckMovProveedores.Size = New System.Drawing.Size(150, 20)
        Me.ckMovProveedores.TabIndex = 11
        Me.ckMovProveedores.Text = "Proveedores"
        Me.ckMovProveedores.UseVisualStyleBackColor = True
        '
        'ckMovClientes
        '
        Me.ckMovClientes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMovClientes.Location = New System.Drawing.Point(19, 120)
        Me.ckMovClientes.Name = "ckMovClientes"
        Me.ckMovClientes.Size = New System.Drawing.Size(150, 20)
        Me.ckMovClientes.TabIndex = 10
        Me.ckMovClientes.Text = "Clientes"
        Me.ckMovClientes.UseVisualStyleBackColor = True
        '
        'ckMovAlmacen
        '
        Me.ckMovAlmacen.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMovAlmacen.Location = New System.Drawing.Point(19, 46)
        Me.ckMovAlmacen.Name = "ckMovAlmacen"
        Me.ckMovAlmacen.Size = New System.Drawing.Size(150, 22)
        Me.ckMovAlmacen.TabIndex = 9
        Me.ckMovAlmacen.Text = "Almacén (agrupar)"
        Me.ckMovAlmacen.UseVisualStyleBackColor = True
        '
        'TbVarios
        '
        Me.TbVarios.Controls.Add(Me.PiLupaVariosCajaCC)
        Me.TbVarios.Controls.Add(Me.PiLupaVariosTiendaCC)
        Me.TbVarios.Controls.Add(Me.txtVariosCajaCC)
        Me.TbVarios.Controls.Add(Me.txtVariosTiendaCC)
        Me.TbVarios.Controls.Add(Me.CCDiarioH)
        Me.TbVarios.Controls.Add(Me.CCDiarioD)
        Me.TbVarios.Controls.Add(Me.ckVariosCC)
        Me.TbVarios.Controls.Add(Me.ckVariosArticulos)
        Me.TbVarios.Controls.Add(Me.GB)
        Me.TbVarios.Controls.Add(Me.Label17)
        Me.TbVarios.Controls.Add(Me.Label18)
        Me.TbVarios.Controls.Add(Me.PiLupaVariosCaja)
        Me.TbVarios.Controls.Add(Me.PiLupaVariosTienda)
        Me.TbVarios.Controls.Add(Me.txtVariosCaja)
        Me.TbVarios.Controls.Add(Me.txtVariosTienda)
        Me.TbVarios.Controls.Add(Me.Label7)
        Me.TbVarios.Controls.Add(Me.Label8)
        Me.TbVarios.Controls.Add(Me.DTDiarioH)
        Me.TbVarios.Controls.Add(Me.DTDiarioD)
        Me.TbVarios.Controls.Add(Me.ckVariosDiario)
        Me.TbVarios.Location = New System.Drawing.Point(4, 30)
        Me.TbVarios.Name = "TbVarios"
        Me.TbVarios.Size = New System.Drawing.Size(608, 392)
        Me.TbVarios.TabIndex = 3
        Me.TbVarios.Text = "Varios"
        Me.TbVarios.UseVisualStyleBackColor = True
        '
        'PiLupaVariosCajaCC
        '
        Me.PiLupaVariosCajaCC.Enabled = False
        Me.PiLupaVariosCajaCC.Image = CType(resources.GetObject("PiLupaVariosCajaCC.Image"), System.Drawing.Image)
        Me.PiLupaVariosCajaCC.Location = New System.Drawing.Point(579, 58)
        Me.PiLupaVariosCajaCC.Name = "PiLupaVariosCajaCC"
        Me.PiLupaVariosCajaCC.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVariosCajaCC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVariosCajaCC.TabIndex = 175
        Me.PiLupaVariosCajaCC.TabStop = False
        '
        'PiLupaVariosTiendaCC
        '
        Me.PiLupaVariosTiendaCC.Enabled = False
        Me.PiLupaVariosTiendaCC.Image = CType(resources.GetObject("PiLupaVariosTiendaCC.Image"), System.Drawing.Image)
        Me.PiLupaVariosTiendaCC.Location = New System.Drawing.Point(445, 58)
        Me.PiLupaVariosTiendaCC.Name = "PiLupaVariosTiendaCC"
        Me.PiLupaVariosTiendaCC.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVariosTiendaCC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVariosTiendaCC.TabIndex = 174
        Me.PiLupaVariosTiendaCC.TabStop = False
        '
        'txtVariosCajaCC
        '
        Me.txtVariosCajaCC.Enabled = False
        Me.txtVariosCajaCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariosCajaCC.Location = New System.Drawing.Point(483, 60)
        Me.txtVariosCajaCC.Name = "txtVariosCajaCC"
        Me.txtVariosCajaCC.Size = New System.Drawing.Size(90, 22)
        Me.txtVariosCajaCC.TabIndex = 173
        '
        'txtVariosTiendaCC
        '
        Me.txtVariosTiendaCC.Enabled = False
        Me.txtVariosTiendaCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariosTiendaCC.Location = New System.Drawing.Point(351, 60)
        Me.txtVariosTiendaCC.Name = "txtVariosTiendaCC"
        Me.txtVariosTiendaCC.Size = New System.Drawing.Size(90, 22)
        Me.txtVariosTiendaCC.TabIndex = 172
        '
        'CCDiarioH
        '
        Me.CCDiarioH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCDiarioH.CustomFormat = ""
        Me.CCDiarioH.Enabled = False
        Me.CCDiarioH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCDiarioH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.CCDiarioH.Location = New System.Drawing.Point(252, 60)
        Me.CCDiarioH.Name = "CCDiarioH"
        Me.CCDiarioH.Size = New System.Drawing.Size(90, 22)
        Me.CCDiarioH.TabIndex = 171
        '
        'CCDiarioD
        '
        Me.CCDiarioD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCDiarioD.CustomFormat = ""
        Me.CCDiarioD.Enabled = False
        Me.CCDiarioD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCDiarioD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.CCDiarioD.Location = New System.Drawing.Point(156, 60)
        Me.CCDiarioD.Name = "CCDiarioD"
        Me.CCDiarioD.Size = New System.Drawing.Size(90, 22)
        Me.CCDiarioD.TabIndex = 170
        Me.CCDiarioD.Value = New Date(2010, 3, 15, 0, 0, 0, 0)
        '
        'ckVariosCC
        '
        Me.ckVariosCC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVariosCC.Location = New System.Drawing.Point(19, 63)
        Me.ckVariosCC.Name = "ckVariosCC"
        Me.ckVariosCC.Size = New System.Drawing.Size(128, 20)
        Me.ckVariosCC.TabIndex = 169
        Me.ckVariosCC.Text = "Cintas control"
        Me.ckVariosCC.UseVisualStyleBackColor = True
        '
        'ckVariosArticulos
        '
        Me.ckVariosArticulos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVariosArticulos.Location = New System.Drawing.Point(19, 88)
        Me.ckVariosArticulos.Name = "ckVariosArticulos"
        Me.ckVariosArticulos.Size = New System.Drawing.Size(128, 20)
        Me.ckVariosArticulos.TabIndex = 12
        Me.ckVariosArticulos.Text = "Articulos"
        Me.ckVariosArticulos.UseVisualStyleBackColor = True
        '
        'GB
        '
        Me.GB.Controls.Add(Me.PiTemporadaH)
        Me.GB.Controls.Add(Me.txtFiltroTempH)
        Me.GB.Controls.Add(Me.PiTemporadaD)
        Me.GB.Controls.Add(Me.txtFiltroTempD)
        Me.GB.Controls.Add(Me.Label27)
        Me.GB.Controls.Add(Me.Label28)
        Me.GB.Controls.Add(Me.ckSinStock)
        Me.GB.Controls.Add(Me.PiProveedorH)
        Me.GB.Controls.Add(Me.txtFiltroProH)
        Me.GB.Controls.Add(Me.PiMarcaH)
        Me.GB.Controls.Add(Me.txtFiltroMarH)
        Me.GB.Controls.Add(Me.PiFabricanteH)
        Me.GB.Controls.Add(Me.txtFiltroFabH)
        Me.GB.Controls.Add(Me.PiSubFamiliaH)
        Me.GB.Controls.Add(Me.txtFiltroSubH)
        Me.GB.Controls.Add(Me.PiFamiliaH)
        Me.GB.Controls.Add(Me.txtFiltroFamH)
        Me.GB.Controls.Add(Me.PiDescripcionH)
        Me.GB.Controls.Add(Me.txtFiltroDesH)
        Me.GB.Controls.Add(Me.PiArticulosH)
        Me.GB.Controls.Add(Me.txtFiltroArtH)
        Me.GB.Controls.Add(Me.PiProveedorD)
        Me.GB.Controls.Add(Me.txtFiltroProD)
        Me.GB.Controls.Add(Me.PiMarcaD)
        Me.GB.Controls.Add(Me.txtFiltroMarD)
        Me.GB.Controls.Add(Me.PiFabricanteD)
        Me.GB.Controls.Add(Me.txtFiltroFabD)
        Me.GB.Controls.Add(Me.PiSubFamiliaD)
        Me.GB.Controls.Add(Me.txtFiltroSubD)
        Me.GB.Controls.Add(Me.PiFamiliaD)
        Me.GB.Controls.Add(Me.txtFiltroFamD)
        Me.GB.Controls.Add(Me.PiDescripcionD)
        Me.GB.Controls.Add(Me.txtFiltroDesD)
        Me.GB.Controls.Add(Me.PiArticulosD)
        Me.GB.Controls.Add(Me.txtFiltroArtD)
        Me.GB.Controls.Add(Me.ckObsoletos)
        Me.GB.Controls.Add(Me.Label36)
        Me.GB.Controls.Add(Me.Label37)
        Me.GB.Controls.Add(Me.Label38)
        Me.GB.Controls.Add(Me.Label32)
        Me.GB.Controls.Add(Me.Label33)
        Me.GB.Controls.Add(Me.Label34)
        Me.GB.Controls.Add(Me.Label19)
        Me.GB.Controls.Add(Me.Label20)
        Me.GB.Controls.Add(Me.Label21)
        Me.GB.Controls.Add(Me.Label22)
        Me.GB.Controls.Add(Me.Label23)
        Me.GB.Controls.Add(Me.Label24)
        Me.GB.Controls.Add(Me.Label25)
        Me.GB.Controls.Add(Me.Label26)
        Me.GB.Controls.Add(Me.RBObsoleto)
        Me.GB.Controls.Add(Me.RBEliminar)
        Me.GB.Controls.Add(Me.RBDescatalogar)
        Me.GB.Enabled = False
        Me.GB.ForeColor = System.Drawing.Color.Black
        Me.GB.Location = New System.Drawing.Point(12, 88)
        Me.GB.Name = "GB"
        Me.GB.Size = New System.Drawing.Size(582, 298)
        Me.GB.TabIndex = 168
        Me.GB.TabStop = False
        Me.GB.UseCompatibleTextRendering = True
        '
        'PiTemporadaH
        '
        Me.PiTemporadaH.Image = CType(resources.GetObject("PiTemporadaH.Image"), System.Drawing.Image)
        Me.PiTemporadaH.Location = New System.Drawing.Point(554, 220)
        Me.PiTemporadaH.Name = "PiTemporadaH"
        Me.PiTemporadaH.Size = New System.Drawing.Size(24, 24)
        Me.PiTemporadaH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiTemporadaH.TabIndex = 229
        Me.PiTemporadaH.TabStop = False
        '
        'txtFiltroTempH
        '
        Me.txtFiltroTempH.AcceptsReturn = True
        Me.txtFiltroTempH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroTempH.Location = New System.Drawing.Point(394, 220)
        Me.txtFiltroTempH.Name = "txtFiltroTempH"
        Me.txtFiltroTempH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroTempH.TabIndex = 228
        '
        'PiTemporadaD
        '
        Me.PiTemporadaD.Image = CType(resources.GetObject("PiTemporadaD.Image"), System.Drawing.Image)
        Me.PiTemporadaD.Location = New System.Drawing.Point(290, 220)
        Me.PiTemporadaD.Name = "PiTemporadaD"
        Me.PiTemporadaD.Size = New System.Drawing.Size(24, 24)
        Me.PiTemporadaD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiTemporadaD.TabIndex = 227
        Me.PiTemporadaD.TabStop = False
        '
        'txtFiltroTempD
        '
        Me.txtFiltroTempD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroTempD.Location = New System.Drawing.Point(130, 220)
        Me.txtFiltroTempD.Name = "txtFiltroTempD"
        Me.txtFiltroTempD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroTempD.TabIndex = 226
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(347, 223)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(41, 16)
        Me.Label27.TabIndex = 225
        Me.Label27.Text = "hasta"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(21, 223)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(99, 16)
        Me.Label28.TabIndex = 224
        Me.Label28.Text = "Temporada de"
        '
        'ckSinStock
        '
        Me.ckSinStock.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckSinStock.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckSinStock.Location = New System.Drawing.Point(346, 278)
        Me.ckSinStock.Name = "ckSinStock"
        Me.ckSinStock.Size = New System.Drawing.Size(198, 20)
        Me.ckSinStock.TabIndex = 223
        Me.ckSinStock.Text = "Sin stock"
        Me.ckSinStock.UseVisualStyleBackColor = True
        '
        'PiProveedorH
        '
        Me.PiProveedorH.Image = CType(resources.GetObject("PiProveedorH.Image"), System.Drawing.Image)
        Me.PiProveedorH.Location = New System.Drawing.Point(554, 248)
        Me.PiProveedorH.Name = "PiProveedorH"
        Me.PiProveedorH.Size = New System.Drawing.Size(24, 24)
        Me.PiProveedorH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiProveedorH.TabIndex = 222
        Me.PiProveedorH.TabStop = False
        '
        'txtFiltroProH
        '
        Me.txtFiltroProH.AcceptsTab = True
        Me.txtFiltroProH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroProH.Location = New System.Drawing.Point(394, 248)
        Me.txtFiltroProH.Name = "txtFiltroProH"
        Me.txtFiltroProH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroProH.TabIndex = 221
        '
        'PiMarcaH
        '
        Me.PiMarcaH.Image = CType(resources.GetObject("PiMarcaH.Image"), System.Drawing.Image)
        Me.PiMarcaH.Location = New System.Drawing.Point(554, 192)
        Me.PiMarcaH.Name = "PiMarcaH"
        Me.PiMarcaH.Size = New System.Drawing.Size(24, 24)
        Me.PiMarcaH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiMarcaH.TabIndex = 220
        Me.PiMarcaH.TabStop = False
        '
        'txtFiltroMarH
        '
        Me.txtFiltroMarH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroMarH.Location = New System.Drawing.Point(394, 192)
        Me.txtFiltroMarH.Name = "txtFiltroMarH"
        Me.txtFiltroMarH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroMarH.TabIndex = 219
        '
        'PiFabricanteH
        '
        Me.PiFabricanteH.Image = CType(resources.GetObject("PiFabricanteH.Image"), System.Drawing.Image)
        Me.PiFabricanteH.Location = New System.Drawing.Point(554, 166)
        Me.PiFabricanteH.Name = "PiFabricanteH"
        Me.PiFabricanteH.Size = New System.Drawing.Size(24, 24)
        Me.PiFabricanteH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiFabricanteH.TabIndex = 218
        Me.PiFabricanteH.TabStop = False
        '
        'txtFiltroFabH
        '
        Me.txtFiltroFabH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroFabH.Location = New System.Drawing.Point(394, 166)
        Me.txtFiltroFabH.Name = "txtFiltroFabH"
        Me.txtFiltroFabH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroFabH.TabIndex = 217
        '
        'PiSubFamiliaH
        '
        Me.PiSubFamiliaH.Image = CType(resources.GetObject("PiSubFamiliaH.Image"), System.Drawing.Image)
        Me.PiSubFamiliaH.Location = New System.Drawing.Point(554, 140)
        Me.PiSubFamiliaH.Name = "PiSubFamiliaH"
        Me.PiSubFamiliaH.Size = New System.Drawing.Size(24, 24)
        Me.PiSubFamiliaH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiSubFamiliaH.TabIndex = 216
        Me.PiSubFamiliaH.TabStop = False
        '
        'txtFiltroSubH
        '
        Me.txtFiltroSubH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroSubH.Location = New System.Drawing.Point(394, 140)
        Me.txtFiltroSubH.Name = "txtFiltroSubH"
        Me.txtFiltroSubH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroSubH.TabIndex = 215
        '
        'PiFamiliaH
        '
        Me.PiFamiliaH.Image = CType(resources.GetObject("PiFamiliaH.Image"), System.Drawing.Image)
        Me.PiFamiliaH.Location = New System.Drawing.Point(554, 114)
        Me.PiFamiliaH.Name = "PiFamiliaH"
        Me.PiFamiliaH.Size = New System.Drawing.Size(24, 24)
        Me.PiFamiliaH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiFamiliaH.TabIndex = 214
        Me.PiFamiliaH.TabStop = False
        '
        'txtFiltroFamH
        '
        Me.txtFiltroFamH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroFamH.Location = New System.Drawing.Point(394, 114)
        Me.txtFiltroFamH.Name = "txtFiltroFamH"
        Me.txtFiltroFamH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroFamH.TabIndex = 213
        '
        'PiDescripcionH
        '
        Me.PiDescripcionH.Image = CType(resources.GetObject("PiDescripcionH.Image"), System.Drawing.Image)
        Me.PiDescripcionH.Location = New System.Drawing.Point(554, 88)
        Me.PiDescripcionH.Name = "PiDescripcionH"
        Me.PiDescripcionH.Size = New System.Drawing.Size(24, 24)
        Me.PiDescripcionH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiDescripcionH.TabIndex = 212
        Me.PiDescripcionH.TabStop = False
        '
        'txtFiltroDesH
        '
        Me.txtFiltroDesH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroDesH.Location = New System.Drawing.Point(394, 88)
        Me.txtFiltroDesH.Name = "txtFiltroDesH"
        Me.txtFiltroDesH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroDesH.TabIndex = 211
        '
        'PiArticulosH
        '
        Me.PiArticulosH.Image = CType(resources.GetObject("PiArticulosH.Image"), System.Drawing.Image)
        Me.PiArticulosH.Location = New System.Drawing.Point(554, 62)
        Me.PiArticulosH.Name = "PiArticulosH"
        Me.PiArticulosH.Size = New System.Drawing.Size(24, 24)
        Me.PiArticulosH.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiArticulosH.TabIndex = 210
        Me.PiArticulosH.TabStop = False
        '
        'txtFiltroArtH
        '
        Me.txtFiltroArtH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroArtH.Location = New System.Drawing.Point(394, 62)
        Me.txtFiltroArtH.Name = "txtFiltroArtH"
        Me.txtFiltroArtH.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroArtH.TabIndex = 209
        '
        'PiProveedorD
        '
        Me.PiProveedorD.Image = CType(resources.GetObject("PiProveedorD.Image"), System.Drawing.Image)
        Me.PiProveedorD.Location = New System.Drawing.Point(290, 248)
        Me.PiProveedorD.Name = "PiProveedorD"
        Me.PiProveedorD.Size = New System.Drawing.Size(24, 24)
        Me.PiProveedorD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiProveedorD.TabIndex = 208
        Me.PiProveedorD.TabStop = False
        '
        'txtFiltroProD
        '
        Me.txtFiltroProD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroProD.Location = New System.Drawing.Point(130, 248)
        Me.txtFiltroProD.Name = "txtFiltroProD"
        Me.txtFiltroProD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroProD.TabIndex = 207
        '
        'PiMarcaD
        '
        Me.PiMarcaD.Image = CType(resources.GetObject("PiMarcaD.Image"), System.Drawing.Image)
        Me.PiMarcaD.Location = New System.Drawing.Point(290, 192)
        Me.PiMarcaD.Name = "PiMarcaD"
        Me.PiMarcaD.Size = New System.Drawing.Size(24, 24)
        Me.PiMarcaD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiMarcaD.TabIndex = 206
        Me.PiMarcaD.TabStop = False
        '
        'txtFiltroMarD
        '
        Me.txtFiltroMarD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroMarD.Location = New System.Drawing.Point(130, 192)
        Me.txtFiltroMarD.Name = "txtFiltroMarD"
        Me.txtFiltroMarD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroMarD.TabIndex = 205
        '
        'PiFabricanteD
        '
        Me.PiFabricanteD.Image = CType(resources.GetObject("PiFabricanteD.Image"), System.Drawing.Image)
        Me.PiFabricanteD.Location = New System.Drawing.Point(290, 166)
        Me.PiFabricanteD.Name = "PiFabricanteD"
        Me.PiFabricanteD.Size = New System.Drawing.Size(24, 24)
        Me.PiFabricanteD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiFabricanteD.TabIndex = 204
        Me.PiFabricanteD.TabStop = False
        '
        'txtFiltroFabD
        '
        Me.txtFiltroFabD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroFabD.Location = New System.Drawing.Point(130, 166)
        Me.txtFiltroFabD.Name = "txtFiltroFabD"
        Me.txtFiltroFabD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroFabD.TabIndex = 203
        '
        'PiSubFamiliaD
        '
        Me.PiSubFamiliaD.Image = CType(resources.GetObject("PiSubFamiliaD.Image"), System.Drawing.Image)
        Me.PiSubFamiliaD.Location = New System.Drawing.Point(290, 140)
        Me.PiSubFamiliaD.Name = "PiSubFamiliaD"
        Me.PiSubFamiliaD.Size = New System.Drawing.Size(24, 24)
        Me.PiSubFamiliaD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiSubFamiliaD.TabIndex = 202
        Me.PiSubFamiliaD.TabStop = False
        '
        'txtFiltroSubD
        '
        Me.txtFiltroSubD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroSubD.Location = New System.Drawing.Point(130, 140)
        Me.txtFiltroSubD.Name = "txtFiltroSubD"
        Me.txtFiltroSubD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroSubD.TabIndex = 201
        '
        'PiFamiliaD
        '
        Me.PiFamiliaD.Image = CType(resources.GetObject("PiFamiliaD.Image"), System.Drawing.Image)
        Me.PiFamiliaD.Location = New System.Drawing.Point(290, 114)
        Me.PiFamiliaD.Name = "PiFamiliaD"
        Me.PiFamiliaD.Size = New System.Drawing.Size(24, 24)
        Me.PiFamiliaD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiFamiliaD.TabIndex = 200
        Me.PiFamiliaD.TabStop = False
        '
        'txtFiltroFamD
        '
        Me.txtFiltroFamD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroFamD.Location = New System.Drawing.Point(130, 114)
        Me.txtFiltroFamD.Name = "txtFiltroFamD"
        Me.txtFiltroFamD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroFamD.TabIndex = 199
        '
        'PiDescripcionD
        '
        Me.PiDescripcionD.Image = CType(resources.GetObject("PiDescripcionD.Image"), System.Drawing.Image)
        Me.PiDescripcionD.Location = New System.Drawing.Point(290, 88)
        Me.PiDescripcionD.Name = "PiDescripcionD"
        Me.PiDescripcionD.Size = New System.Drawing.Size(24, 24)
        Me.PiDescripcionD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiDescripcionD.TabIndex = 198
        Me.PiDescripcionD.TabStop = False
        '
        'txtFiltroDesD
        '
        Me.txtFiltroDesD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroDesD.Location = New System.Drawing.Point(130, 88)
        Me.txtFiltroDesD.Name = "txtFiltroDesD"
        Me.txtFiltroDesD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroDesD.TabIndex = 197
        '
        'PiArticulosD
        '
        Me.PiArticulosD.Image = CType(resources.GetObject("PiArticulosD.Image"), System.Drawing.Image)
        Me.PiArticulosD.Location = New System.Drawing.Point(290, 62)
        Me.PiArticulosD.Name = "PiArticulosD"
        Me.PiArticulosD.Size = New System.Drawing.Size(24, 24)
        Me.PiArticulosD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiArticulosD.TabIndex = 196
        Me.PiArticulosD.TabStop = False
        '
        'txtFiltroArtD
        '
        Me.txtFiltroArtD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFiltroArtD.Location = New System.Drawing.Point(130, 62)
        Me.txtFiltroArtD.Name = "txtFiltroArtD"
        Me.txtFiltroArtD.Size = New System.Drawing.Size(154, 22)
        Me.txtFiltroArtD.TabIndex = 195
        '
        'ckObsoletos
        '
        Me.ckObsoletos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckObsoletos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckObsoletos.Location = New System.Drawing.Point(20, 278)
        Me.ckObsoletos.Name = "ckObsoletos"
        Me.ckObsoletos.Size = New System.Drawing.Size(128, 20)
        Me.ckObsoletos.TabIndex = 194
        Me.ckObsoletos.Text = "Obsoletos"
        Me.ckObsoletos.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(347, 251)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 16)
        Me.Label36.TabIndex = 193
        Me.Label36.Text = "hasta"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(347, 195)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(41, 16)
        Me.Label37.TabIndex = 192
        Me.Label37.Text = "hasta"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(347, 169)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(41, 16)
        Me.Label38.TabIndex = 191
        Me.Label38.Text = "hasta"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(21, 251)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(91, 16)
        Me.Label32.TabIndex = 185
        Me.Label32.Text = "Proveedor de"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(21, 195)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(65, 16)
        Me.Label33.TabIndex = 184
        Me.Label33.Text = "Marca de"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(21, 169)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(91, 16)
        Me.Label34.TabIndex = 183
        Me.Label34.Text = "Fabricante de"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(21, 143)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 16)
        Me.Label19.TabIndex = 178
        Me.Label19.Text = "Subfamilia de"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(21, 117)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 16)
        Me.Label20.TabIndex = 177
        Me.Label20.Text = "Familia de"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(21, 91)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 16)
        Me.Label21.TabIndex = 176
        Me.Label21.Text = "Descripción de"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(21, 65)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 16)
        Me.Label22.TabIndex = 175
        Me.Label22.Text = "Artículo de"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(347, 143)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 16)
        Me.Label23.TabIndex = 174
        Me.Label23.Text = "hasta"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(347, 117)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(41, 16)
        Me.Label24.TabIndex = 173
        Me.Label24.Text = "hasta"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(347, 91)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 16)
        Me.Label25.TabIndex = 172
        Me.Label25.Text = "hasta"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(347, 65)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 16)
        Me.Label26.TabIndex = 171
        Me.Label26.Text = "hasta"
        '
        'RBObsoleto
        '
        Me.RBObsoleto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBObsoleto.Location = New System.Drawing.Point(373, 24)
        Me.RBObsoleto.Name = "RBObsoleto"
        Me.RBObsoleto.Size = New System.Drawing.Size(188, 25)
        Me.RBObsoleto.TabIndex = 166
        Me.RBObsoleto.TabStop = True
        Me.RBObsoleto.Text = "Marcar como obsoleto"
        Me.RBObsoleto.UseVisualStyleBackColor = True
        '
        'RBEliminar
        '
        Me.RBEliminar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBEliminar.Checked = True
        Me.RBEliminar.Location = New System.Drawing.Point(15, 24)
        Me.RBEliminar.Name = "RBEliminar"
        Me.RBEliminar.Size = New System.Drawing.Size(136, 25)
        Me.RBEliminar.TabIndex = 164
        Me.RBEliminar.TabStop = True
        Me.RBEliminar.Text = "Eliminar"
        Me.RBEliminar.UseVisualStyleBackColor = True
        '
        'RBDescatalogar
        '
        Me.RBDescatalogar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBDescatalogar.Location = New System.Drawing.Point(208, 24)
        Me.RBDescatalogar.Name = "RBDescatalogar"
        Me.RBDescatalogar.Size = New System.Drawing.Size(130, 25)
        Me.RBDescatalogar.TabIndex = 165
        Me.RBDescatalogar.TabStop = True
        Me.RBDescatalogar.Text = "Descatalogar"
        Me.RBDescatalogar.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(499, 14)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 16)
        Me.Label17.TabIndex = 163
        Me.Label17.Text = "Caja/s"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(366, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(62, 16)
        Me.Label18.TabIndex = 162
        Me.Label18.Text = "Tienda/s"
        '
        'PiLupaVariosCaja
        '
        Me.PiLupaVariosCaja.Enabled = False
        Me.PiLupaVariosCaja.Image = CType(resources.GetObject("PiLupaVariosCaja.Image"), System.Drawing.Image)
        Me.PiLupaVariosCaja.Location = New System.Drawing.Point(579, 33)
        Me.PiLupaVariosCaja.Name = "PiLupaVariosCaja"
        Me.PiLupaVariosCaja.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVariosCaja.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVariosCaja.TabIndex = 127
        Me.PiLupaVariosCaja.TabStop = False
        '
        'PiLupaVariosTienda
        '
        Me.PiLupaVariosTienda.Enabled = False
        Me.PiLupaVariosTienda.Image = CType(resources.GetObject("PiLupaVariosTienda.Image"), System.Drawing.Image)
        Me.PiLupaVariosTienda.Location = New System.Drawing.Point(445, 33)
        Me.PiLupaVariosTienda.Name = "PiLupaVariosTienda"
        Me.PiLupaVariosTienda.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaVariosTienda.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaVariosTienda.TabIndex = 126
        Me.PiLupaVariosTienda.TabStop = False
        '
        'txtVariosCaja
        '
        Me.txtVariosCaja.Enabled = False
        Me.txtVariosCaja.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariosCaja.Location = New System.Drawing.Point(483, 35)
        Me.txtVariosCaja.Name = "txtVariosCaja"
        Me.txtVariosCaja.Size = New System.Drawing.Size(90, 22)
        Me.txtVariosCaja.TabIndex = 125
        '
        'txtVariosTienda
        '
        Me.txtVariosTienda.Enabled = False
        Me.txtVariosTienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariosTienda.Location = New System.Drawing.Point(351, 35)
        Me.txtVariosTienda.Name = "txtVariosTienda"
        Me.txtVariosTienda.Size = New System.Drawing.Size(90, 22)
        Me.txtVariosTienda.TabIndex = 124
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(266, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Hasta"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(167, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 16)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Desde"
        '
        'DTDiarioH
        '
        Me.DTDiarioH.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDiarioH.CustomFormat = ""
        Me.DTDiarioH.Enabled = False
        Me.DTDiarioH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDiarioH.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDiarioH.Location = New System.Drawing.Point(252, 35)
        Me.DTDiarioH.Name = "DTDiarioH"
        Me.DTDiarioH.Size = New System.Drawing.Size(90, 22)
        Me.DTDiarioH.TabIndex = 26
        '
        'DTDiarioD
        '
        Me.DTDiarioD.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDiarioD.CustomFormat = ""
        Me.DTDiarioD.Enabled = False
        Me.DTDiarioD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDiarioD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDiarioD.Location = New System.Drawing.Point(156, 35)
        Me.DTDiarioD.Name = "DTDiarioD"
        Me.DTDiarioD.Size = New System.Drawing.Size(90, 22)
        Me.DTDiarioD.TabIndex = 25
        Me.DTDiarioD.Value = New Date(2010, 3, 15, 0, 0, 0, 0)
        '
        'ckVariosDiario
        '
        Me.ckVariosDiario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVariosDiario.Location = New System.Drawing.Point(19, 38)
        Me.ckVariosDiario.Name = "ckVariosDiario"
        Me.ckVariosDiario.Size = New System.Drawing.Size(128, 20)
        Me.ckVariosDiario.TabIndex = 11
        Me.ckVariosDiario.Text = "Diario de caja"
        Me.ckVariosDiario.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAceptar.Location = New System.Drawing.Point(364, 526)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(124, 36)
        Me.BtAceptar.TabIndex = 111
        Me.BtAceptar.Text = "      Aceptar"
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.BtCancelar.Location = New System.Drawing.Point(498, 526)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(124, 36)
        Me.BtCancelar.TabIndex = 112
        Me.BtCancelar.Text = "      Cancelar"
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'btConectar
        '
        Me.btConectar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConectar.Image = CType(resources.GetObject("btConectar.Image"), System.Drawing.Image)
        Me.btConectar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btConectar.Location = New System.Drawing.Point(516, 77)
        Me.btConectar.Name = "btConectar"
        Me.btConectar.Size = New System.Drawing.Size(106, 36)
        Me.btConectar.TabIndex = 113
        Me.btConectar.Text = "      Conectar"
        Me.btConectar.UseVisualStyleBackColor = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(14, 542)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(342, 19)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB.TabIndex = 114
        '
        'lbPB
        '
        Me.lbPB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPB.Location = New System.Drawing.Point(12, 523)
        Me.lbPB.Name = "lbPB"
        Me.lbPB.Size = New System.Drawing.Size(344, 16)
        Me.lbPB.TabIndex = 115
        Me.lbPB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmEliminarDatos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(636, 573)
        Me.Controls.Add(Me.lbPB)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.btConectar)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.TbEliminar)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.lbUsuario)
        Me.Controls.Add(Me.lbServidor)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEliminarDatos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Eliminar datos"
        Me.TbEliminar.ResumeLayout(False)
        Me.TbCompras.ResumeLayout(False)
        Me.TbCompras.PerformLayout()
        CType(Me.PiLupaComprasProvEst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasSerieEst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasProvEfe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasSerieEfe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasProvFac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasSerieFac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasProvAlb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasSerieAlb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasProvPed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaComprasSeriePed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbVentas.ResumeLayout(False)
        Me.TbVentas.PerformLayout()
        CType(Me.PiLupaVentasClientesEst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSerieEst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesRec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSerieRec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesPro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSeriePro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesPla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSeriePla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesPre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSeriePre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesFac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSerieFac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesAlb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSerieAlb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasClientesPed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVentasSeriePed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbMov.ResumeLayout(False)
        Me.TbMov.PerformLayout()
        CType(Me.PiLupaMovBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaMovProveedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaMovCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaMovAlmacen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbVarios.ResumeLayout(False)
        Me.TbVarios.PerformLayout()
        CType(Me.PiLupaVariosCajaCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVariosTiendaCC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB.ResumeLayout(False)
        Me.GB.PerformLayout()
        CType(Me.PiTemporadaH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiTemporadaD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiProveedorH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiMarcaH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiFabricanteH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiSubFamiliaH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiFamiliaH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiDescripcionH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiArticulosH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiProveedorD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiMarcaD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiFabricanteD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiSubFamiliaD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiFamiliaD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiDescripcionD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiArticulosD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVariosCaja, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaVariosTienda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
