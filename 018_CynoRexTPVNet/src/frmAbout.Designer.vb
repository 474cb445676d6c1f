<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.WiCHorizontalRule1 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtInf = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtIP = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblAdvertencia = New TelviZa.Win.Controls.WiCLabel
        Me.lblDesarrolladoPor = New TelviZa.Win.Controls.WiCLabel
        Me.lblNombreProducto = New TelviZa.Win.Controls.WiCLabel
        Me.PiLogo = New System.Windows.Forms.PictureBox
        Me.GBoxAutorizadoA = New DevExpress.XtraEditors.GroupControl
        Me.lbNumTransacciones = New TelviZa.Win.Controls.WiCLabel
        Me.lbTransacciones = New TelviZa.Win.Controls.WiCLabel
        Me.lkPremium = New System.Windows.Forms.LinkLabel
        Me.lblAutorizaDerechosDeActualizacion = New TelviZa.Win.Controls.WiCLabel
        Me.lblAutorizaNumeroDeRegistro = New TelviZa.Win.Controls.WiCLabel
        Me.lblAutorizaNumeroDeSerie = New TelviZa.Win.Controls.WiCLabel
        Me.lblAutorizaEmpresa = New TelviZa.Win.Controls.WiCLabel
        Me.lblAutorizaUsuario = New TelviZa.Win.Controls.WiCLabel
        Me.lbCopyright = New TelviZa.Win.Controls.WiCLabel
        Me.lbwww = New System.Windows.Forms.LinkLabel
        Me.BtAct = New TelviZa.Win.Controls.WiCPanelButton
        Me.btTwitter = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtYouTube = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFace = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.PiLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GBoxAutorizadoA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBoxAutorizadoA.SuspendLayout()
        Me.SuspendLayout()
        '
        'WiCHorizontalRule1
        '
        Me.WiCHorizontalRule1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WiCHorizontalRule1.Location = New System.Drawing.Point(4, 349)
        Me.WiCHorizontalRule1.Name = "WiCHorizontalRule1"
        Me.WiCHorizontalRule1.Size = New System.Drawing.Size(420, 2)
        Me.WiCHorizontalRule1.TabIndex = 2
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.ImageAutoScale = True
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 10
        Me.BtAceptar.Location = New System.Drawing.Point(323, 358)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(141, 32)
        Me.BtAceptar.TabIndex = 3
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtInf
        '
        Me.BtInf.Appearance.Options.UseFont = True
        Me.BtInf.Appearance.Options.UseTextOptions = True
        Me.BtInf.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtInf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtInf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtInf.ImageAutoScale = True
        Me.BtInf.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtInf.ImageButton = Nothing
        Me.BtInf.ImageDrawBorder = False
        Me.BtInf.ImagePadding = 10
        Me.BtInf.Location = New System.Drawing.Point(323, 394)
        Me.BtInf.MultiLineIfImageNull = True
        Me.BtInf.Name = "BtInf"
        Me.BtInf.Size = New System.Drawing.Size(141, 32)
        Me.BtInf.TabIndex = 4
        Me.BtInf.TabStop = False
        Me.BtInf.Text = "Inf. Sistema"
        '
        'BtIP
        '
        Me.BtIP.Appearance.Options.UseFont = True
        Me.BtIP.Appearance.Options.UseTextOptions = True
        Me.BtIP.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtIP.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtIP.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtIP.ImageAutoScale = True
        Me.BtIP.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtIP.ImageButton = Nothing
        Me.BtIP.ImageDrawBorder = False
        Me.BtIP.ImagePadding = 10
        Me.BtIP.Location = New System.Drawing.Point(323, 429)
        Me.BtIP.MultiLineIfImageNull = True
        Me.BtIP.Name = "BtIP"
        Me.BtIP.Size = New System.Drawing.Size(141, 32)
        Me.BtIP.TabIndex = 5
        Me.BtIP.TabStop = False
        Me.BtIP.Text = "Obtener la meva IP"
        '
        'lblAdvertencia
        '
        Me.lblAdvertencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdvertencia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdvertencia.Location = New System.Drawing.Point(11, 360)
        Me.lblAdvertencia.Name = "lblAdvertencia"
        Me.lblAdvertencia.Size = New System.Drawing.Size(304, 101)
        Me.lblAdvertencia.TabIndex = 6
        Me.lblAdvertencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDesarrolladoPor
        '
        Me.lblDesarrolladoPor.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblDesarrolladoPor.Location = New System.Drawing.Point(11, 281)
        Me.lblDesarrolladoPor.Name = "lblDesarrolladoPor"
        Me.lblDesarrolladoPor.Size = New System.Drawing.Size(257, 59)
        Me.lblDesarrolladoPor.TabIndex = 7
        Me.lblDesarrolladoPor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNombreProducto
        '
        Me.lblNombreProducto.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreProducto.Location = New System.Drawing.Point(291, 60)
        Me.lblNombreProducto.Name = "lblNombreProducto"
        Me.lblNombreProducto.Size = New System.Drawing.Size(164, 48)
        Me.lblNombreProducto.TabIndex = 8
        Me.lblNombreProducto.Text = "TelviZa Tpv Net"
        Me.lblNombreProducto.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'PiLogo
        '
        Me.PiLogo.Image = CType(resources.GetObject("PiLogo.Image"), System.Drawing.Image)
        Me.PiLogo.Location = New System.Drawing.Point(12, 8)
        Me.PiLogo.Name = "PiLogo"
        Me.PiLogo.Size = New System.Drawing.Size(276, 99)
        Me.PiLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLogo.TabIndex = 9
        Me.PiLogo.TabStop = False
        '
        'GBoxAutorizadoA
        '
        Me.GBoxAutorizadoA.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBoxAutorizadoA.AppearanceCaption.Options.UseFont = True
        Me.GBoxAutorizadoA.Controls.Add(Me.lbNumTransacciones)
        Me.GBoxAutorizadoA.Controls.Add(Me.lbTransacciones)
        Me.GBoxAutorizadoA.Controls.Add(Me.lkPremium)
        Me.GBoxAutorizadoA.Controls.Add(Me.lblAutorizaDerechosDeActualizacion)
        Me.GBoxAutorizadoA.Controls.Add(Me.lblAutorizaNumeroDeRegistro)
        Me.GBoxAutorizadoA.Controls.Add(Me.lblAutorizaNumeroDeSerie)
        Me.GBoxAutorizadoA.Controls.Add(Me.lblAutorizaEmpresa)
        Me.GBoxAutorizadoA.Controls.Add(Me.lblAutorizaUsuario)
        Me.GBoxAutorizadoA.Location = New System.Drawing.Point(10, 120)
        Me.GBoxAutorizadoA.Name = "GBoxAutorizadoA"
        Me.GBoxAutorizadoA.Size = New System.Drawing.Size(448, 152)
        Me.GBoxAutorizadoA.TabIndex = 10
        Me.GBoxAutorizadoA.Text = "Se autoriza el uso a..."
        '
        'lbNumTransacciones
        '
        Me.lbNumTransacciones.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumTransacciones.Location = New System.Drawing.Point(154, 109)
        Me.lbNumTransacciones.Name = "lbNumTransacciones"
        Me.lbNumTransacciones.Size = New System.Drawing.Size(140, 16)
        Me.lbNumTransacciones.TabIndex = 14
        Me.lbNumTransacciones.Text = "lbNumTransacciones"
        Me.lbNumTransacciones.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNumTransacciones.Visible = False
        '
        'lbTransacciones
        '
        Me.lbTransacciones.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTransacciones.Location = New System.Drawing.Point(8, 104)
        Me.lbTransacciones.Name = "lbTransacciones"
        Me.lbTransacciones.Size = New System.Drawing.Size(140, 26)
        Me.lbTransacciones.TabIndex = 13
        Me.lbTransacciones.Text = "transacciones"
        Me.lbTransacciones.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbTransacciones.Visible = False
        '
        'lkPremium
        '
        Me.lkPremium.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkPremium.Location = New System.Drawing.Point(8, 80)
        Me.lkPremium.Name = "lkPremium"
        Me.lkPremium.Size = New System.Drawing.Size(434, 16)
        Me.lkPremium.TabIndex = 13
        Me.lkPremium.TabStop = True
        Me.lkPremium.Text = "Suscribirse a premium"
        Me.lkPremium.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lkPremium.Visible = False
        '
        'lblAutorizaDerechosDeActualizacion
        '
        Me.lblAutorizaDerechosDeActualizacion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizaDerechosDeActualizacion.Location = New System.Drawing.Point(8, 132)
        Me.lblAutorizaDerechosDeActualizacion.Name = "lblAutorizaDerechosDeActualizacion"
        Me.lblAutorizaDerechosDeActualizacion.Size = New System.Drawing.Size(424, 16)
        Me.lblAutorizaDerechosDeActualizacion.TabIndex = 9
        Me.lblAutorizaDerechosDeActualizacion.Text = "WiCLabel1"
        Me.lblAutorizaDerechosDeActualizacion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutorizaNumeroDeRegistro
        '
        Me.lblAutorizaNumeroDeRegistro.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizaNumeroDeRegistro.Location = New System.Drawing.Point(8, 104)
        Me.lblAutorizaNumeroDeRegistro.Name = "lblAutorizaNumeroDeRegistro"
        Me.lblAutorizaNumeroDeRegistro.Size = New System.Drawing.Size(424, 16)
        Me.lblAutorizaNumeroDeRegistro.TabIndex = 8
        Me.lblAutorizaNumeroDeRegistro.Text = "WiCLabel1"
        Me.lblAutorizaNumeroDeRegistro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutorizaNumeroDeSerie
        '
        Me.lblAutorizaNumeroDeSerie.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizaNumeroDeSerie.Location = New System.Drawing.Point(8, 80)
        Me.lblAutorizaNumeroDeSerie.Name = "lblAutorizaNumeroDeSerie"
        Me.lblAutorizaNumeroDeSerie.Size = New System.Drawing.Size(424, 16)
        Me.lblAutorizaNumeroDeSerie.TabIndex = 7
        Me.lblAutorizaNumeroDeSerie.Text = "WiCLabel1"
        Me.lblAutorizaNumeroDeSerie.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutorizaEmpresa
        '
        Me.lblAutorizaEmpresa.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizaEmpresa.Location = New System.Drawing.Point(8, 56)
        Me.lblAutorizaEmpresa.Name = "lblAutorizaEmpresa"
        Me.lblAutorizaEmpresa.Size = New System.Drawing.Size(424, 16)
        Me.lblAutorizaEmpresa.TabIndex = 6
        Me.lblAutorizaEmpresa.Text = "WiCLabel1"
        Me.lblAutorizaEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutorizaUsuario
        '
        Me.lblAutorizaUsuario.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutorizaUsuario.Location = New System.Drawing.Point(8, 32)
        Me.lblAutorizaUsuario.Name = "lblAutorizaUsuario"
        Me.lblAutorizaUsuario.Size = New System.Drawing.Size(424, 16)
        Me.lblAutorizaUsuario.TabIndex = 5
        Me.lblAutorizaUsuario.Text = "WiCLabel1"
        Me.lblAutorizaUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbCopyright
        '
        Me.lbCopyright.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lbCopyright.Location = New System.Drawing.Point(276, 292)
        Me.lbCopyright.Name = "lbCopyright"
        Me.lbCopyright.Size = New System.Drawing.Size(184, 32)
        Me.lbCopyright.TabIndex = 11
        Me.lbCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbwww
        '
        Me.lbwww.Location = New System.Drawing.Point(276, 323)
        Me.lbwww.Name = "lbwww"
        Me.lbwww.Size = New System.Drawing.Size(184, 16)
        Me.lbwww.TabIndex = 12
        Me.lbwww.TabStop = True
        Me.lbwww.Text = "www.vendor.example"
        Me.lbwww.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BtAct
        '
        Me.BtAct.Appearance.Options.UseFont = True
        Me.BtAct.Appearance.Options.UseTextOptions = True
        Me.BtAct.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAct.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAct.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAct.ImageAutoScale = True
        Me.BtAct.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAct.ImageButton = Nothing
        Me.BtAct.ImageDrawBorder = False
        Me.BtAct.ImagePadding = 10
        Me.BtAct.Location = New System.Drawing.Point(323, 465)
        Me.BtAct.MultiLineIfImageNull = True
        Me.BtAct.Name = "BtAct"
        Me.BtAct.Size = New System.Drawing.Size(141, 32)
        Me.BtAct.TabIndex = 13
        Me.BtAct.TabStop = False
        Me.BtAct.Text = "[Comprobar actualizaciones]"
        '
        'btTwitter
        '
        Me.btTwitter.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTwitter.Appearance.Options.UseFont = True
        Me.btTwitter.Appearance.Options.UseTextOptions = True
        Me.btTwitter.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btTwitter.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btTwitter.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btTwitter.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.btTwitter.ImageAutoScale = True
        Me.btTwitter.ImageBorderColor = System.Drawing.Color.Blue
        Me.btTwitter.ImageButton = CType(resources.GetObject("btTwitter.ImageButton"), System.Drawing.Image)
        Me.btTwitter.ImageDrawBorder = False
        Me.btTwitter.ImagePadding = 3
        Me.btTwitter.Location = New System.Drawing.Point(432, 12)
        Me.btTwitter.MultiLineIfImageNull = True
        Me.btTwitter.Name = "btTwitter"
        Me.btTwitter.Size = New System.Drawing.Size(24, 24)
        Me.btTwitter.TabIndex = 17
        Me.btTwitter.TabStop = False
        Me.btTwitter.ToolTip = "SydeRel Twitter"
        Me.btTwitter.Visible = False
        '
        'BtYouTube
        '
        Me.BtYouTube.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtYouTube.Appearance.Options.UseFont = True
        Me.BtYouTube.Appearance.Options.UseTextOptions = True
        Me.BtYouTube.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtYouTube.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtYouTube.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtYouTube.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.BtYouTube.ImageAutoScale = False
        Me.BtYouTube.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtYouTube.ImageButton = CType(resources.GetObject("BtYouTube.ImageButton"), System.Drawing.Image)
        Me.BtYouTube.ImageDrawBorder = False
        Me.BtYouTube.ImagePadding = 3
        Me.BtYouTube.Location = New System.Drawing.Point(382, 12)
        Me.BtYouTube.MultiLineIfImageNull = True
        Me.BtYouTube.Name = "BtYouTube"
        Me.BtYouTube.Size = New System.Drawing.Size(24, 24)
        Me.BtYouTube.TabIndex = 16
        Me.BtYouTube.TabStop = False
        Me.BtYouTube.Tag = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.BtYouTube.ToolTip = "SydeRel Youtube"
        Me.BtYouTube.Visible = False
        '
        'BtFace
        '
        Me.BtFace.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFace.Appearance.Options.UseFont = True
        Me.BtFace.Appearance.Options.UseTextOptions = True
        Me.BtFace.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFace.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtFace.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtFace.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.BtFace.ImageAutoScale = True
        Me.BtFace.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFace.ImageButton = CType(resources.GetObject("BtFace.ImageButton"), System.Drawing.Image)
        Me.BtFace.ImageDrawBorder = False
        Me.BtFace.ImagePadding = 3
        Me.BtFace.Location = New System.Drawing.Point(407, 12)
        Me.BtFace.MultiLineIfImageNull = True
        Me.BtFace.Name = "BtFace"
        Me.BtFace.Size = New System.Drawing.Size(24, 24)
        Me.BtFace.TabIndex = 15
        Me.BtFace.TabStop = False
        Me.BtFace.Tag = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.BtFace.ToolTip = "SydeRel Facebook"
        Me.BtFace.Visible = False
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(470, 505)
        Me.ControlBox = False
        Me.Controls.Add(Me.btTwitter)
        Me.Controls.Add(Me.BtYouTube)
        Me.Controls.Add(Me.BtFace)
        Me.Controls.Add(Me.BtAct)
        Me.Controls.Add(Me.lbwww)
        Me.Controls.Add(Me.lbCopyright)
        Me.Controls.Add(Me.GBoxAutorizadoA)
        Me.Controls.Add(Me.PiLogo)
        Me.Controls.Add(Me.lblNombreProducto)
        Me.Controls.Add(Me.lblDesarrolladoPor)
        Me.Controls.Add(Me.lblAdvertencia)
        Me.Controls.Add(Me.BtIP)
        Me.Controls.Add(Me.BtInf)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.WiCHorizontalRule1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.Text = "FormText"
        CType(Me.PiLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GBoxAutorizadoA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBoxAutorizadoA.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WiCHorizontalRule1 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents lblAdvertencia As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblDesarrolladoPor As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblNombreProducto As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents PiLogo As System.Windows.Forms.PictureBox
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtInf As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtIP As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GBoxAutorizadoA As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblAutorizaDerechosDeActualizacion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblAutorizaNumeroDeRegistro As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblAutorizaNumeroDeSerie As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblAutorizaEmpresa As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblAutorizaUsuario As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbCopyright As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lkPremium As System.Windows.Forms.LinkLabel
    Friend WithEvents lbNumTransacciones As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbTransacciones As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtAct As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btTwitter As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtYouTube As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtFace As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbwww As System.Windows.Forms.LinkLabel
End Class
