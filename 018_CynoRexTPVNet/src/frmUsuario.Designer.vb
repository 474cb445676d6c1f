<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsuario
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsuario))
        Me.PnControl = New DevExpress.XtraEditors.PanelControl
        Me.LKPwd = New System.Windows.Forms.LinkLabel
        Me.lbError = New DevExpress.XtraEditors.LabelControl
        Me.txtPwd = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtUsuario = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPwd = New DevExpress.XtraEditors.LabelControl
        Me.lbUsuario = New DevExpress.XtraEditors.LabelControl
        Me.txtIdioma = New DevExpress.XtraEditors.TextEdit
        Me.btChino = New TelviZa.Win.Controls.WiCPanelButton
        Me.btPortugal = New TelviZa.Win.Controls.WiCPanelButton
        Me.btRumano = New TelviZa.Win.Controls.WiCPanelButton
        Me.btCatalan = New TelviZa.Win.Controls.WiCPanelButton
        Me.btFrances = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtIngles = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEspañol = New TelviZa.Win.Controls.WiCPanelButton
        Me.PBSydeRel = New System.Windows.Forms.PictureBox
        Me.HPOficina = New System.Windows.Forms.LinkLabel
        Me.btAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtSalir = New DevExpress.XtraEditors.SimpleButton
        Me.btCancelarSesion = New DevExpress.XtraEditors.SimpleButton
        Me.PBCloud = New System.Windows.Forms.PictureBox
        Me.btBulgaro = New TelviZa.Win.Controls.WiCPanelButton
        Me.btItaliano = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAleman = New TelviZa.Win.Controls.WiCPanelButton
        Me.PBVGEonCloud = New System.Windows.Forms.PictureBox
        Me.btPaisesBajos = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.PnControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnControl.SuspendLayout()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIdioma.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSydeRel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVGEonCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnControl
        '
        Me.PnControl.Controls.Add(Me.LKPwd)
        Me.PnControl.Controls.Add(Me.lbError)
        Me.PnControl.Controls.Add(Me.txtPwd)
        Me.PnControl.Controls.Add(Me.txtUsuario)
        Me.PnControl.Controls.Add(Me.lbPwd)
        Me.PnControl.Controls.Add(Me.lbUsuario)
        Me.PnControl.Location = New System.Drawing.Point(12, 154)
        Me.PnControl.Name = "PnControl"
        Me.PnControl.Size = New System.Drawing.Size(501, 128)
        Me.PnControl.TabIndex = 0
        '
        'LKPwd
        '
        Me.LKPwd.LinkColor = System.Drawing.Color.Gray
        Me.LKPwd.Location = New System.Drawing.Point(75, 2)
        Me.LKPwd.Name = "LKPwd"
        Me.LKPwd.Size = New System.Drawing.Size(411, 23)
        Me.LKPwd.TabIndex = 5
        Me.LKPwd.TabStop = True
        Me.LKPwd.Text = "[Enviar password olvidado a mi mail]"
        Me.LKPwd.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LKPwd.Visible = False
        '
        'lbError
        '
        Me.lbError.AllowHtmlString = True
        Me.lbError.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbError.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbError.Appearance.Options.UseFont = True
        Me.lbError.Appearance.Options.UseForeColor = True
        Me.lbError.Appearance.Options.UseTextOptions = True
        Me.lbError.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbError.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbError.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbError.Location = New System.Drawing.Point(170, 94)
        Me.lbError.Name = "lbError"
        Me.lbError.Size = New System.Drawing.Size(313, 34)
        Me.lbError.TabIndex = 4
        Me.lbError.Visible = False
        '
        'txtPwd
        '
        Me.txtPwd.Control = Nothing
        Me.txtPwd.EnterMoveNextControl = True
        Me.txtPwd.Location = New System.Drawing.Point(170, 67)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Properties.ActivarMayusculas = False
        Me.txtPwd.Properties.AllowSpaces = False
        Me.txtPwd.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Properties.Appearance.Options.UseFont = True
        Me.txtPwd.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.NONE
        Me.txtPwd.Properties.HighlightText = False
        Me.txtPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Properties.TouchScreenKeyboard = False
        Me.txtPwd.Size = New System.Drawing.Size(313, 26)
        Me.txtPwd.TabIndex = 4
        '
        'txtUsuario
        '
        Me.txtUsuario.Control = Nothing
        Me.txtUsuario.EnterMoveNextControl = True
        Me.txtUsuario.Location = New System.Drawing.Point(170, 28)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Properties.ActivarMayusculas = False
        Me.txtUsuario.Properties.AllowSpaces = False
        Me.txtUsuario.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Properties.Appearance.Options.UseFont = True
        Me.txtUsuario.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.NONE
        Me.txtUsuario.Properties.HighlightText = False
        Me.txtUsuario.Properties.TouchScreenKeyboard = False
        Me.txtUsuario.Size = New System.Drawing.Size(313, 26)
        Me.txtUsuario.TabIndex = 2
        Me.txtUsuario.TabStop = False
        '
        'lbPwd
        '
        Me.lbPwd.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Appearance.Options.UseFont = True
        Me.lbPwd.Location = New System.Drawing.Point(11, 70)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(93, 21)
        Me.lbPwd.TabIndex = 3
        Me.lbPwd.Text = "Contraseña"
        '
        'lbUsuario
        '
        Me.lbUsuario.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Appearance.Options.UseFont = True
        Me.lbUsuario.Location = New System.Drawing.Point(11, 31)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(62, 21)
        Me.lbUsuario.TabIndex = 1
        Me.lbUsuario.Text = "Usuario"
        '
        'txtIdioma
        '
        Me.txtIdioma.EditValue = "ESP"
        Me.txtIdioma.Location = New System.Drawing.Point(163, 104)
        Me.txtIdioma.Name = "txtIdioma"
        Me.txtIdioma.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdioma.Properties.Appearance.Options.UseFont = True
        Me.txtIdioma.Size = New System.Drawing.Size(28, 22)
        Me.txtIdioma.TabIndex = 18
        Me.txtIdioma.TabStop = False
        Me.txtIdioma.Visible = False
        '
        'btChino
        '
        Me.btChino.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btChino.Appearance.Options.UseFont = True
        Me.btChino.Appearance.Options.UseTextOptions = True
        Me.btChino.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btChino.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btChino.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btChino.ImageAutoScale = True
        Me.btChino.ImageBorderColor = System.Drawing.Color.Blue
        Me.btChino.ImageButton = CType(resources.GetObject("btChino.ImageButton"), System.Drawing.Image)
        Me.btChino.ImageDrawBorder = False
        Me.btChino.ImagePadding = 3
        Me.btChino.Location = New System.Drawing.Point(428, 103)
        Me.btChino.MultiLineIfImageNull = True
        Me.btChino.Name = "btChino"
        Me.btChino.Size = New System.Drawing.Size(30, 23)
        Me.btChino.TabIndex = 19
        Me.btChino.TabStop = False
        Me.btChino.ToolTip = "ZH"
        '
        'btPortugal
        '
        Me.btPortugal.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPortugal.Appearance.Options.UseFont = True
        Me.btPortugal.Appearance.Options.UseTextOptions = True
        Me.btPortugal.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btPortugal.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btPortugal.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btPortugal.ImageAutoScale = True
        Me.btPortugal.ImageBorderColor = System.Drawing.Color.Blue
        Me.btPortugal.ImageButton = Imagenes.Portugues_png
        Me.btPortugal.ImageDrawBorder = False
        Me.btPortugal.ImagePadding = 3
        Me.btPortugal.Location = New System.Drawing.Point(370, 103)
        Me.btPortugal.MultiLineIfImageNull = True
        Me.btPortugal.Name = "btPortugal"
        Me.btPortugal.Size = New System.Drawing.Size(30, 23)
        Me.btPortugal.TabIndex = 17
        Me.btPortugal.TabStop = False
        Me.btPortugal.ToolTip = "PT"
        '
        'btRumano
        '
        Me.btRumano.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRumano.Appearance.Options.UseFont = True
        Me.btRumano.Appearance.Options.UseTextOptions = True
        Me.btRumano.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btRumano.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btRumano.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btRumano.ImageAutoScale = True
        Me.btRumano.ImageBorderColor = System.Drawing.Color.Blue
        Me.btRumano.ImageButton = Imagenes.Rumano_png
        Me.btRumano.ImageDrawBorder = False
        Me.btRumano.ImagePadding = 3
        Me.btRumano.Location = New System.Drawing.Point(399, 103)
        Me.btRumano.MultiLineIfImageNull = True
        Me.btRumano.Name = "btRumano"
        Me.btRumano.Size = New System.Drawing.Size(30, 23)
        Me.btRumano.TabIndex = 16
        Me.btRumano.TabStop = False
        Me.btRumano.ToolTip = "RO"
        '
        'btCatalan
        '
        Me.btCatalan.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCatalan.Appearance.Options.UseFont = True
        Me.btCatalan.Appearance.Options.UseTextOptions = True
        Me.btCatalan.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btCatalan.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btCatalan.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btCatalan.ImageAutoScale = True
        Me.btCatalan.ImageBorderColor = System.Drawing.Color.Blue
        Me.btCatalan.ImageButton = Imagenes.Catalan_png
        Me.btCatalan.ImageDrawBorder = False
        Me.btCatalan.ImagePadding = 3
        Me.btCatalan.Location = New System.Drawing.Point(284, 103)
        Me.btCatalan.MultiLineIfImageNull = True
        Me.btCatalan.Name = "btCatalan"
        Me.btCatalan.Size = New System.Drawing.Size(30, 23)
        Me.btCatalan.TabIndex = 15
        Me.btCatalan.TabStop = False
        Me.btCatalan.ToolTip = "CA"
        '
        'btFrances
        '
        Me.btFrances.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFrances.Appearance.Options.UseFont = True
        Me.btFrances.Appearance.Options.UseTextOptions = True
        Me.btFrances.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btFrances.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btFrances.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btFrances.ImageAutoScale = True
        Me.btFrances.ImageBorderColor = System.Drawing.Color.Blue
        Me.btFrances.ImageButton = Imagenes.Frances_png
        Me.btFrances.ImageDrawBorder = False
        Me.btFrances.ImagePadding = 3
        Me.btFrances.Location = New System.Drawing.Point(255, 103)
        Me.btFrances.MultiLineIfImageNull = True
        Me.btFrances.Name = "btFrances"
        Me.btFrances.Size = New System.Drawing.Size(30, 23)
        Me.btFrances.TabIndex = 14
        Me.btFrances.TabStop = False
        Me.btFrances.ToolTip = "FR"
        '
        'BtIngles
        '
        Me.BtIngles.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtIngles.Appearance.Options.UseFont = True
        Me.BtIngles.Appearance.Options.UseTextOptions = True
        Me.BtIngles.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtIngles.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtIngles.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtIngles.ImageAutoScale = True
        Me.BtIngles.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtIngles.ImageButton = Imagenes.Ingles_png
        Me.BtIngles.ImageDrawBorder = False
        Me.BtIngles.ImagePadding = 3
        Me.BtIngles.Location = New System.Drawing.Point(197, 103)
        Me.BtIngles.MultiLineIfImageNull = True
        Me.BtIngles.Name = "BtIngles"
        Me.BtIngles.Size = New System.Drawing.Size(30, 23)
        Me.BtIngles.TabIndex = 13
        Me.BtIngles.TabStop = False
        Me.BtIngles.Tag = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.BtIngles.ToolTip = "EN"
        '
        'BtEspañol
        '
        Me.BtEspañol.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEspañol.Appearance.Options.UseFont = True
        Me.BtEspañol.Appearance.Options.UseTextOptions = True
        Me.BtEspañol.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEspañol.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtEspañol.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEspañol.ImageAutoScale = True
        Me.BtEspañol.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEspañol.ImageButton = Imagenes.Espanol_png
        Me.BtEspañol.ImageDrawBorder = False
        Me.BtEspañol.ImagePadding = 3
        Me.BtEspañol.Location = New System.Drawing.Point(226, 103)
        Me.BtEspañol.MultiLineIfImageNull = True
        Me.BtEspañol.Name = "BtEspañol"
        Me.BtEspañol.Size = New System.Drawing.Size(30, 23)
        Me.BtEspañol.TabIndex = 12
        Me.BtEspañol.TabStop = False
        Me.BtEspañol.Tag = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.BtEspañol.ToolTip = "ES"
        '
        'PBSydeRel
        '
        Me.PBSydeRel.Image = Imagenes.SydeRel
        Me.PBSydeRel.Location = New System.Drawing.Point(12, 15)
        Me.PBSydeRel.Name = "PBSydeRel"
        Me.PBSydeRel.Size = New System.Drawing.Size(502, 86)
        Me.PBSydeRel.TabIndex = 8
        Me.PBSydeRel.TabStop = False
        '
        'HPOficina
        '
        Me.HPOficina.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPOficina.Location = New System.Drawing.Point(296, 9)
        Me.HPOficina.Name = "HPOficina"
        Me.HPOficina.Size = New System.Drawing.Size(225, 15)
        Me.HPOficina.TabIndex = 6
        Me.HPOficina.TabStop = True
        Me.HPOficina.Text = "Acceso a Oficina"
        Me.HPOficina.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Image = Imagenes.General_Aceptar_png
        Me.btAceptar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btAceptar.Location = New System.Drawing.Point(203, 300)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(136, 46)
        Me.btAceptar.TabIndex = 4
        Me.btAceptar.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Image = Imagenes.General_Salir_png
        Me.BtSalir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BtSalir.Location = New System.Drawing.Point(377, 300)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(136, 46)
        Me.BtSalir.TabIndex = 5
        Me.BtSalir.Text = "Salir"
        '
        'btCancelarSesion
        '
        Me.btCancelarSesion.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelarSesion.Appearance.Options.UseFont = True
        Me.btCancelarSesion.Appearance.Options.UseTextOptions = True
        Me.btCancelarSesion.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btCancelarSesion.Image = Imagenes.General_WSKO_png
        Me.btCancelarSesion.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btCancelarSesion.Location = New System.Drawing.Point(11, 300)
        Me.btCancelarSesion.Name = "btCancelarSesion"
        Me.btCancelarSesion.Size = New System.Drawing.Size(140, 46)
        Me.btCancelarSesion.TabIndex = 6
        Me.btCancelarSesion.Text = "Cerrar sesiones abiertas"
        Me.btCancelarSesion.Visible = False
        '
        'PBCloud
        '
        Me.PBCloud.Image = CType(resources.GetObject("PBCloud.Image"), System.Drawing.Image)
        Me.PBCloud.Location = New System.Drawing.Point(-11, -1)
        Me.PBCloud.Name = "PBCloud"
        Me.PBCloud.Size = New System.Drawing.Size(539, 126)
        Me.PBCloud.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBCloud.TabIndex = 20
        Me.PBCloud.TabStop = False
        '
        'btBulgaro
        '
        Me.btBulgaro.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btBulgaro.Appearance.Options.UseFont = True
        Me.btBulgaro.Appearance.Options.UseTextOptions = True
        Me.btBulgaro.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btBulgaro.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btBulgaro.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btBulgaro.ImageAutoScale = True
        Me.btBulgaro.ImageBorderColor = System.Drawing.Color.Blue
        Me.btBulgaro.ImageButton = CType(resources.GetObject("btBulgaro.ImageButton"), System.Drawing.Image)
        Me.btBulgaro.ImageDrawBorder = False
        Me.btBulgaro.ImagePadding = 3
        Me.btBulgaro.Location = New System.Drawing.Point(457, 103)
        Me.btBulgaro.MultiLineIfImageNull = True
        Me.btBulgaro.Name = "btBulgaro"
        Me.btBulgaro.Size = New System.Drawing.Size(30, 23)
        Me.btBulgaro.TabIndex = 21
        Me.btBulgaro.TabStop = False
        Me.btBulgaro.ToolTip = "BL"
        '
        'btItaliano
        '
        Me.btItaliano.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btItaliano.Appearance.Options.UseFont = True
        Me.btItaliano.Appearance.Options.UseTextOptions = True
        Me.btItaliano.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btItaliano.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btItaliano.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btItaliano.ImageAutoScale = True
        Me.btItaliano.ImageBorderColor = System.Drawing.Color.Blue
        Me.btItaliano.ImageButton = CType(resources.GetObject("btItaliano.ImageButton"), System.Drawing.Image)
        Me.btItaliano.ImageDrawBorder = False
        Me.btItaliano.ImagePadding = 3
        Me.btItaliano.Location = New System.Drawing.Point(314, 103)
        Me.btItaliano.MultiLineIfImageNull = True
        Me.btItaliano.Name = "btItaliano"
        Me.btItaliano.Size = New System.Drawing.Size(30, 23)
        Me.btItaliano.TabIndex = 22
        Me.btItaliano.TabStop = False
        Me.btItaliano.ToolTip = "IT"
        '
        'btAleman
        '
        Me.btAleman.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAleman.Appearance.Options.UseFont = True
        Me.btAleman.Appearance.Options.UseTextOptions = True
        Me.btAleman.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAleman.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btAleman.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAleman.ImageAutoScale = True
        Me.btAleman.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAleman.ImageButton = CType(resources.GetObject("btAleman.ImageButton"), System.Drawing.Image)
        Me.btAleman.ImageDrawBorder = False
        Me.btAleman.ImagePadding = 3
        Me.btAleman.Location = New System.Drawing.Point(341, 103)
        Me.btAleman.MultiLineIfImageNull = True
        Me.btAleman.Name = "btAleman"
        Me.btAleman.Size = New System.Drawing.Size(30, 23)
        Me.btAleman.TabIndex = 23
        Me.btAleman.TabStop = False
        Me.btAleman.ToolTip = "DE"
        '
        'PBVGEonCloud
        '
        Me.PBVGEonCloud.Image = CType(resources.GetObject("PBVGEonCloud.Image"), System.Drawing.Image)
        Me.PBVGEonCloud.Location = New System.Drawing.Point(11, 15)
        Me.PBVGEonCloud.Name = "PBVGEonCloud"
        Me.PBVGEonCloud.Size = New System.Drawing.Size(502, 86)
        Me.PBVGEonCloud.TabIndex = 25
        Me.PBVGEonCloud.TabStop = False
        '
        'btPaisesBajos
        '
        Me.btPaisesBajos.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPaisesBajos.Appearance.Options.UseFont = True
        Me.btPaisesBajos.Appearance.Options.UseTextOptions = True
        Me.btPaisesBajos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btPaisesBajos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btPaisesBajos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btPaisesBajos.ImageAutoScale = True
        Me.btPaisesBajos.ImageBorderColor = System.Drawing.Color.Blue
        Me.btPaisesBajos.ImageButton = CType(resources.GetObject("btPaisesBajos.ImageButton"), System.Drawing.Image)
        Me.btPaisesBajos.ImageDrawBorder = False
        Me.btPaisesBajos.ImagePadding = 3
        Me.btPaisesBajos.Location = New System.Drawing.Point(486, 103)
        Me.btPaisesBajos.MultiLineIfImageNull = True
        Me.btPaisesBajos.Name = "btPaisesBajos"
        Me.btPaisesBajos.Size = New System.Drawing.Size(30, 23)
        Me.btPaisesBajos.TabIndex = 24
        Me.btPaisesBajos.TabStop = False
        Me.btPaisesBajos.ToolTip = "NL"
        '
        'frmUsuario
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(528, 364)
        Me.ControlBox = False
        Me.Controls.Add(Me.btPaisesBajos)
        Me.Controls.Add(Me.HPOficina)
        Me.Controls.Add(Me.PBVGEonCloud)
        Me.Controls.Add(Me.btAleman)
        Me.Controls.Add(Me.btItaliano)
        Me.Controls.Add(Me.btBulgaro)
        Me.Controls.Add(Me.btChino)
        Me.Controls.Add(Me.txtIdioma)
        Me.Controls.Add(Me.btPortugal)
        Me.Controls.Add(Me.btRumano)
        Me.Controls.Add(Me.btCatalan)
        Me.Controls.Add(Me.btFrances)
        Me.Controls.Add(Me.BtIngles)
        Me.Controls.Add(Me.BtEspañol)
        Me.Controls.Add(Me.btCancelarSesion)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.PBSydeRel)
        Me.Controls.Add(Me.PnControl)
        Me.Controls.Add(Me.PBCloud)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsuario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.TopMost = True
        CType(Me.PnControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnControl.ResumeLayout(False)
        Me.PnControl.PerformLayout()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIdioma.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSydeRel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBCloud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVGEonCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtPwd As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtUsuario As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbUsuario As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PBSydeRel As System.Windows.Forms.PictureBox
    Friend WithEvents lbError As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtEspañol As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtIngles As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btFrances As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btCatalan As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btRumano As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btPortugal As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txtIdioma As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btChino As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents HPOficina As System.Windows.Forms.LinkLabel
    Friend WithEvents btAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtSalir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btCancelarSesion As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PBCloud As System.Windows.Forms.PictureBox
    Friend WithEvents btBulgaro As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents LKPwd As System.Windows.Forms.LinkLabel
    Friend WithEvents btItaliano As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAleman As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PBVGEonCloud As System.Windows.Forms.PictureBox
    Friend WithEvents btPaisesBajos As TelviZa.Win.Controls.WiCPanelButton
End Class
