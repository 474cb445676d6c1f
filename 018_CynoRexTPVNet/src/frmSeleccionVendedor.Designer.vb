<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionVendedor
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtVendedor = New TelviZa.Win.Controls.WiCTextEdit
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEntrada = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalida = New TelviZa.Win.Controls.WiCPanelButton
        Me.Ti = New System.Windows.Forms.Timer(Me.components)
        Me.pnSeparacion = New System.Windows.Forms.Label
        Me.pnbImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.TecladoCobros = New CynoRex.TPV.Net.TecladoCobros
        Me.BarraVendedores1 = New CynoRex.TPV.Net.BarraVendedores
        Me.PopupContainerVendedores = New DevExpress.XtraEditors.PopupContainerControl
        Me.ckVendPantallaCompleta = New DevExpress.XtraEditors.CheckEdit
        Me.ckVendOtrasTiendas = New DevExpress.XtraEditors.CheckEdit
        Me.ckVendComunes = New DevExpress.XtraEditors.CheckEdit
        Me.btVendedorClick = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtVendedoresSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.btVendedoresAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckVerNombreFoto = New DevExpress.XtraEditors.CheckEdit
        Me.lbFilas = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas = New DevExpress.XtraEditors.LabelControl
        Me.lbAlto = New DevExpress.XtraEditors.LabelControl
        Me.BtVendedoresAdd = New DevExpress.XtraEditors.SimpleButton
        Me.ckVerFoto = New DevExpress.XtraEditors.CheckEdit
        Me.BtVendedoresDel = New DevExpress.XtraEditors.SimpleButton
        Me.ckVendedoresColores = New DevExpress.XtraEditors.CheckEdit
        Me.GCVendedores = New DevExpress.XtraGrid.GridControl
        Me.GVVendedoresColores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbFuente = New DevExpress.XtraEditors.LabelControl
        Me.cbVendedoresSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbColores = New DevExpress.XtraEditors.LabelControl
        Me.ckVendedoresBold = New DevExpress.XtraEditors.CheckButton
        Me.SEVendedoresFilas = New DevExpress.XtraEditors.SpinEdit
        Me.CEVendedores = New DevExpress.XtraEditors.ColorEdit
        Me.SEVendedoresColumnas = New DevExpress.XtraEditors.SpinEdit
        Me.FEVendedores = New DevExpress.XtraEditors.FontEdit
        Me.SEVendedoresAlto = New DevExpress.XtraEditors.SpinEdit
        Me.PopupEditVendedores = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PiPie = New System.Windows.Forms.PictureBox
        CType(Me.txtVendedor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerVendedores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerVendedores.SuspendLayout()
        CType(Me.ckVendPantallaCompleta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendOtrasTiendas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendComunes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerNombreFoto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendedoresColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCVendedores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVVendedoresColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVendedoresSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresColumnas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtVendedor
        '
        Me.txtVendedor.Control = Nothing
        Me.txtVendedor.Location = New System.Drawing.Point(400, 15)
        Me.txtVendedor.Name = "txtVendedor"
        Me.txtVendedor.Properties.ActivarMayusculas = False
        Me.txtVendedor.Properties.AllowSpaces = False
        Me.txtVendedor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendedor.Properties.Appearance.Options.UseFont = True
        Me.txtVendedor.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtVendedor.Properties.HighlightText = True
        Me.txtVendedor.Properties.PasswordChar = "*"c
        Me.txtVendedor.Properties.TouchScreenKeyboard = False
        Me.txtVendedor.Size = New System.Drawing.Size(245, 29)
        Me.txtVendedor.TabIndex = 0
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.pnbAceptar.Location = New System.Drawing.Point(690, 153)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(112, 65)
        Me.pnbAceptar.TabIndex = 5
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.pnbSalir.Location = New System.Drawing.Point(690, 227)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalir.TabIndex = 6
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'pnbEntrada
        '
        Me.pnbEntrada.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEntrada.Appearance.Options.UseBackColor = True
        Me.pnbEntrada.Appearance.Options.UseFont = True
        Me.pnbEntrada.Appearance.Options.UseTextOptions = True
        Me.pnbEntrada.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEntrada.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEntrada.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEntrada.ImageAutoScale = False
        Me.pnbEntrada.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEntrada.ImageButton = Nothing
        Me.pnbEntrada.ImageDrawBorder = False
        Me.pnbEntrada.ImagePadding = 5
        Me.pnbEntrada.Location = New System.Drawing.Point(690, 12)
        Me.pnbEntrada.MultiLineIfImageNull = True
        Me.pnbEntrada.Name = "pnbEntrada"
        Me.pnbEntrada.Size = New System.Drawing.Size(112, 65)
        Me.pnbEntrada.TabIndex = 3
        Me.pnbEntrada.TabStop = False
        Me.pnbEntrada.Text = "Entrada"
        '
        'pnbSalida
        '
        Me.pnbSalida.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalida.Appearance.Options.UseBackColor = True
        Me.pnbSalida.Appearance.Options.UseFont = True
        Me.pnbSalida.Appearance.Options.UseTextOptions = True
        Me.pnbSalida.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalida.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalida.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalida.ImageAutoScale = False
        Me.pnbSalida.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalida.ImageButton = Nothing
        Me.pnbSalida.ImageDrawBorder = False
        Me.pnbSalida.ImagePadding = 5
        Me.pnbSalida.Location = New System.Drawing.Point(690, 82)
        Me.pnbSalida.MultiLineIfImageNull = True
        Me.pnbSalida.Name = "pnbSalida"
        Me.pnbSalida.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalida.TabIndex = 4
        Me.pnbSalida.TabStop = False
        Me.pnbSalida.Text = "Salida"
        '
        'Ti
        '
        Me.Ti.Enabled = True
        Me.Ti.Interval = 1000
        '
        'pnSeparacion
        '
        Me.pnSeparacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnSeparacion.Location = New System.Drawing.Point(390, 15)
        Me.pnSeparacion.Name = "pnSeparacion"
        Me.pnSeparacion.Size = New System.Drawing.Size(5, 295)
        Me.pnSeparacion.TabIndex = 10
        '
        'pnbImprimir
        '
        Me.pnbImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbImprimir.Appearance.Options.UseBackColor = True
        Me.pnbImprimir.Appearance.Options.UseFont = True
        Me.pnbImprimir.Appearance.Options.UseTextOptions = True
        Me.pnbImprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbImprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbImprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbImprimir.ImageAutoScale = False
        Me.pnbImprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbImprimir.ImageButton = Nothing
        Me.pnbImprimir.ImageDrawBorder = False
        Me.pnbImprimir.ImagePadding = 5
        Me.pnbImprimir.Location = New System.Drawing.Point(690, 155)
        Me.pnbImprimir.MultiLineIfImageNull = True
        Me.pnbImprimir.Name = "pnbImprimir"
        Me.pnbImprimir.Size = New System.Drawing.Size(112, 65)
        Me.pnbImprimir.TabIndex = 11
        Me.pnbImprimir.TabStop = False
        Me.pnbImprimir.Text = "Imprimir"
        '
        'TecladoCobros
        '
        Me.TecladoCobros.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TecladoCobros.Appearance.Options.UseBackColor = True
        Me.TecladoCobros.Location = New System.Drawing.Point(400, 53)
        Me.TecladoCobros.Name = "TecladoCobros"
        Me.TecladoCobros.Size = New System.Drawing.Size(250, 255)
        Me.TecladoCobros.TabIndex = 7
        Me.TecladoCobros.TabStop = False
        Me.TecladoCobros.TecladoAlfanumerico = False
        '
        'BarraVendedores1
        '
        Me.BarraVendedores1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraVendedores1.Appearance.Options.UseBackColor = True
        Me.BarraVendedores1.Location = New System.Drawing.Point(7, 20)
        Me.BarraVendedores1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarraVendedores1.Name = "BarraVendedores1"
        Me.BarraVendedores1.Size = New System.Drawing.Size(383, 94)
        Me.BarraVendedores1.TabIndex = 1
        Me.BarraVendedores1.TabStop = False
        '
        'PopupContainerVendedores
        '
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendPantallaCompleta)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendOtrasTiendas)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendComunes)
        Me.PopupContainerVendedores.Controls.Add(Me.btVendedorClick)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresSalir)
        Me.PopupContainerVendedores.Controls.Add(Me.btVendedoresAceptar)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVerNombreFoto)
        Me.PopupContainerVendedores.Controls.Add(Me.lbFilas)
        Me.PopupContainerVendedores.Controls.Add(Me.lbColumnas)
        Me.PopupContainerVendedores.Controls.Add(Me.lbAlto)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresAdd)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVerFoto)
        Me.PopupContainerVendedores.Controls.Add(Me.BtVendedoresDel)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendedoresColores)
        Me.PopupContainerVendedores.Controls.Add(Me.GCVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.lbFuente)
        Me.PopupContainerVendedores.Controls.Add(Me.cbVendedoresSize)
        Me.PopupContainerVendedores.Controls.Add(Me.lbColores)
        Me.PopupContainerVendedores.Controls.Add(Me.ckVendedoresBold)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresFilas)
        Me.PopupContainerVendedores.Controls.Add(Me.CEVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresColumnas)
        Me.PopupContainerVendedores.Controls.Add(Me.FEVendedores)
        Me.PopupContainerVendedores.Controls.Add(Me.SEVendedoresAlto)
        Me.PopupContainerVendedores.Location = New System.Drawing.Point(287, 4)
        Me.PopupContainerVendedores.Name = "PopupContainerVendedores"
        Me.PopupContainerVendedores.Size = New System.Drawing.Size(233, 382)
        Me.PopupContainerVendedores.TabIndex = 82
        '
        'ckVendPantallaCompleta
        '
        Me.ckVendPantallaCompleta.Location = New System.Drawing.Point(15, 315)
        Me.ckVendPantallaCompleta.Name = "ckVendPantallaCompleta"
        Me.ckVendPantallaCompleta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendPantallaCompleta.Properties.Appearance.Options.UseFont = True
        Me.ckVendPantallaCompleta.Properties.Caption = "[Pantalla completa]"
        Me.ckVendPantallaCompleta.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendPantallaCompleta.Size = New System.Drawing.Size(203, 21)
        Me.ckVendPantallaCompleta.TabIndex = 34
        '
        'ckVendOtrasTiendas
        '
        Me.ckVendOtrasTiendas.Location = New System.Drawing.Point(15, 292)
        Me.ckVendOtrasTiendas.Name = "ckVendOtrasTiendas"
        Me.ckVendOtrasTiendas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendOtrasTiendas.Properties.Appearance.Options.UseFont = True
        Me.ckVendOtrasTiendas.Properties.Caption = "[Ver vendedores otras tiendas]"
        Me.ckVendOtrasTiendas.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendOtrasTiendas.Size = New System.Drawing.Size(203, 21)
        Me.ckVendOtrasTiendas.TabIndex = 33
        '
        'ckVendComunes
        '
        Me.ckVendComunes.Location = New System.Drawing.Point(15, 268)
        Me.ckVendComunes.Name = "ckVendComunes"
        Me.ckVendComunes.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendComunes.Properties.Appearance.Options.UseFont = True
        Me.ckVendComunes.Properties.Caption = "[Ver vendedores comunes]"
        Me.ckVendComunes.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendComunes.Size = New System.Drawing.Size(203, 21)
        Me.ckVendComunes.TabIndex = 32
        '
        'btVendedorClick
        '
        Me.btVendedorClick.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVendedorClick.Appearance.Options.UseFont = True
        Me.btVendedorClick.Appearance.Options.UseTextOptions = True
        Me.btVendedorClick.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btVendedorClick.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btVendedorClick.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btVendedorClick.ImageAutoScale = True
        Me.btVendedorClick.ImageBorderColor = System.Drawing.Color.Blue
        Me.btVendedorClick.ImageButton = Nothing
        Me.btVendedorClick.ImageDrawBorder = False
        Me.btVendedorClick.ImagePadding = 10
        Me.btVendedorClick.Location = New System.Drawing.Point(86, 345)
        Me.btVendedorClick.MultiLineIfImageNull = True
        Me.btVendedorClick.Name = "btVendedorClick"
        Me.btVendedorClick.Size = New System.Drawing.Size(64, 32)
        Me.btVendedorClick.TabIndex = 31
        Me.btVendedorClick.TabStop = False
        Me.btVendedorClick.Text = "&CLICK"
        '
        'BtVendedoresSalir
        '
        Me.BtVendedoresSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVendedoresSalir.Appearance.Options.UseFont = True
        Me.BtVendedoresSalir.Appearance.Options.UseTextOptions = True
        Me.BtVendedoresSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVendedoresSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtVendedoresSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtVendedoresSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtVendedoresSalir.ImageAutoScale = True
        Me.BtVendedoresSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVendedoresSalir.ImageButton = Nothing
        Me.BtVendedoresSalir.ImageDrawBorder = False
        Me.BtVendedoresSalir.ImagePadding = 10
        Me.BtVendedoresSalir.Location = New System.Drawing.Point(163, 345)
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
        Me.btVendedoresAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btVendedoresAceptar.ImageAutoScale = True
        Me.btVendedoresAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btVendedoresAceptar.ImageButton = Nothing
        Me.btVendedoresAceptar.ImageDrawBorder = False
        Me.btVendedoresAceptar.ImagePadding = 10
        Me.btVendedoresAceptar.Location = New System.Drawing.Point(6, 345)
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
        'lbFilas
        '
        Me.lbFilas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas.Appearance.Options.UseFont = True
        Me.lbFilas.Location = New System.Drawing.Point(15, 19)
        Me.lbFilas.Name = "lbFilas"
        Me.lbFilas.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas.TabIndex = 0
        Me.lbFilas.Text = "Filas"
        '
        'lbColumnas
        '
        Me.lbColumnas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas.Appearance.Options.UseFont = True
        Me.lbColumnas.Location = New System.Drawing.Point(112, 19)
        Me.lbColumnas.Name = "lbColumnas"
        Me.lbColumnas.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas.TabIndex = 1
        Me.lbColumnas.Text = "Columnas"
        '
        'lbAlto
        '
        Me.lbAlto.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto.Appearance.Options.UseFont = True
        Me.lbAlto.Location = New System.Drawing.Point(15, 45)
        Me.lbAlto.Name = "lbAlto"
        Me.lbAlto.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto.TabIndex = 2
        Me.lbAlto.Text = "Alto"
        '
        'BtVendedoresAdd
        '
        Me.BtVendedoresAdd.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtVendedoresAdd.Appearance.ForeColor = System.Drawing.Color.Green
        Me.BtVendedoresAdd.Appearance.Options.UseFont = True
        Me.BtVendedoresAdd.Appearance.Options.UseForeColor = True
        Me.BtVendedoresAdd.Location = New System.Drawing.Point(192, 211)
        Me.BtVendedoresAdd.Name = "BtVendedoresAdd"
        Me.BtVendedoresAdd.Size = New System.Drawing.Size(25, 25)
        Me.BtVendedoresAdd.TabIndex = 27
        Me.BtVendedoresAdd.Text = "R"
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
        Me.BtVendedoresDel.Location = New System.Drawing.Point(164, 211)
        Me.BtVendedoresDel.Name = "BtVendedoresDel"
        Me.BtVendedoresDel.Size = New System.Drawing.Size(25, 25)
        Me.BtVendedoresDel.TabIndex = 26
        Me.BtVendedoresDel.Text = "Q"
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
        'lbFuente
        '
        Me.lbFuente.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente.Appearance.Options.UseFont = True
        Me.lbFuente.Location = New System.Drawing.Point(15, 80)
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente.TabIndex = 6
        Me.lbFuente.Text = "Fuente"
        '
        'cbVendedoresSize
        '
        Me.cbVendedoresSize.Location = New System.Drawing.Point(134, 76)
        Me.cbVendedoresSize.Name = "cbVendedoresSize"
        Me.cbVendedoresSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVendedoresSize.Properties.Appearance.Options.UseFont = True
        Me.cbVendedoresSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVendedoresSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbVendedoresSize.Size = New System.Drawing.Size(49, 22)
        Me.cbVendedoresSize.TabIndex = 21
        '
        'lbColores
        '
        Me.lbColores.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores.Appearance.Options.UseFont = True
        Me.lbColores.Location = New System.Drawing.Point(15, 162)
        Me.lbColores.Name = "lbColores"
        Me.lbColores.Size = New System.Drawing.Size(43, 16)
        Me.lbColores.TabIndex = 8
        Me.lbColores.Text = "Colores"
        '
        'ckVendedoresBold
        '
        Me.ckVendedoresBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendedoresBold.Appearance.Options.UseFont = True
        Me.ckVendedoresBold.Location = New System.Drawing.Point(187, 77)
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
        Me.SEVendedoresFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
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
        Me.CEVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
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
        Me.SEVendedoresColumnas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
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
        Me.FEVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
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
        Me.SEVendedoresAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SEVendedoresAlto.Properties.Mask.EditMask = "n0"
        Me.SEVendedoresAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEVendedoresAlto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEVendedoresAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEVendedoresAlto.TabIndex = 11
        '
        'PopupEditVendedores
        '
        Me.PopupEditVendedores.Location = New System.Drawing.Point(287, 3)
        Me.PopupEditVendedores.Name = "PopupEditVendedores"
        Me.PopupEditVendedores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(8, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.PopupEditVendedores.Properties.PopupSizeable = False
        Me.PopupEditVendedores.Properties.ShowPopupCloseButton = False
        Me.PopupEditVendedores.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditVendedores.TabIndex = 81
        '
        'PiPie
        '
        Me.PiPie.BackColor = System.Drawing.Color.Transparent
        Me.PiPie.Image = Imagenes.TelviZaTpvNet_jpg
        Me.PiPie.Location = New System.Drawing.Point(630, 351)
        Me.PiPie.Name = "PiPie"
        Me.PiPie.Size = New System.Drawing.Size(164, 34)
        Me.PiPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiPie.TabIndex = 83
        Me.PiPie.TabStop = False
        '
        'frmSeleccionVendedor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(794, 385)
        Me.ControlBox = False
        Me.Controls.Add(Me.PiPie)
        Me.Controls.Add(Me.PopupContainerVendedores)
        Me.Controls.Add(Me.PopupEditVendedores)
        Me.Controls.Add(Me.pnSeparacion)
        Me.Controls.Add(Me.TecladoCobros)
        Me.Controls.Add(Me.pnbEntrada)
        Me.Controls.Add(Me.pnbSalida)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.txtVendedor)
        Me.Controls.Add(Me.BarraVendedores1)
        Me.Controls.Add(Me.pnbImprimir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmSeleccionVendedor"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.txtVendedor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerVendedores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerVendedores.ResumeLayout(False)
        Me.PopupContainerVendedores.PerformLayout()
        CType(Me.ckVendPantallaCompleta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendOtrasTiendas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendComunes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerNombreFoto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendedoresColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCVendedores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVVendedoresColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbVendedoresSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresColumnas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiPie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BarraVendedores1 As CynoRex.TPV.Net.BarraVendedores
    Friend WithEvents txtVendedor As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEntrada As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalida As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents Ti As System.Windows.Forms.Timer
    Friend WithEvents TecladoCobros As CynoRex.TPV.Net.TecladoCobros
    Friend WithEvents pnSeparacion As System.Windows.Forms.Label
    Friend WithEvents PopupContainerVendedores As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents BtVendedoresSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btVendedoresAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckVerNombreFoto As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbFilas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbColumnas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAlto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtVendedoresAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckVerFoto As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtVendedoresDel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckVendedoresColores As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GCVendedores As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVVendedoresColores As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbFuente As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbVendedoresSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbColores As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckVendedoresBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SEVendedoresFilas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents CEVendedores As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents SEVendedoresColumnas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FEVendedores As DevExpress.XtraEditors.FontEdit
    Friend WithEvents SEVendedoresAlto As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents PopupEditVendedores As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents btVendedorClick As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PiPie As System.Windows.Forms.PictureBox
    Friend WithEvents ckVendOtrasTiendas As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVendComunes As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVendPantallaCompleta As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pnbImprimir As TelviZa.Win.Controls.WiCPanelButton
End Class
