<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmINI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmINI))
        Me.pnbCabecera = New DevExpress.XtraEditors.SimpleButton
        Me.lbServidor = New System.Windows.Forms.Label
        Me.lbSesion = New System.Windows.Forms.Label
        Me.lbPassword = New System.Windows.Forms.Label
        Me.lbBase = New System.Windows.Forms.Label
        Me.lbTienda = New System.Windows.Forms.Label
        Me.lbCaja = New System.Windows.Forms.Label
        Me.lbResolucion = New System.Windows.Forms.Label
        Me.WiCVerticalRule1 = New TelviZa.Win.Controls.WiCVerticalRule
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbBases = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbTiendas = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbCajas = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbResolucion = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txUsuario = New TelviZa.Win.Controls.WiCTextEdit
        Me.txPassword = New TelviZa.Win.Controls.WiCTextEdit
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbSeccion = New System.Windows.Forms.Label
        Me.txPasswordE = New TelviZa.Win.Controls.WiCTextEdit
        Me.txUsuarioE = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPasswordE = New System.Windows.Forms.Label
        Me.lbSesionE = New System.Windows.Forms.Label
        Me.lbServidorE = New System.Windows.Forms.Label
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.PnEmergencia = New DevExpress.XtraEditors.PanelControl
        Me.cbServidorE = New DevExpress.XtraEditors.ComboBoxEdit
        Me.pnbConectar = New TelviZa.Win.Controls.WiCPanelButton
        Me.WiCHorizontalRule1 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.lbSector = New System.Windows.Forms.Label
        Me.cbSector = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.WiCHorizontalRule2 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.WiCHorizontalRule3 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.cbSecciones = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btBuscar = New DevExpress.XtraEditors.SimpleButton
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTiendas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCajas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbResolucion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPasswordE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txUsuarioE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnEmergencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnEmergencia.SuspendLayout()
        CType(Me.cbServidorE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSector.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSecciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbCabecera
        '
        Me.pnbCabecera.AccessibleRole = System.Windows.Forms.AccessibleRole.StaticText
        Me.pnbCabecera.AllowFocus = False
        Me.pnbCabecera.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbCabecera.Appearance.Options.UseFont = True
        Me.pnbCabecera.Appearance.Options.UseTextOptions = True
        Me.pnbCabecera.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbCabecera.Image = CType(resources.GetObject("pnbCabecera.Image"), System.Drawing.Image)
        Me.pnbCabecera.Location = New System.Drawing.Point(-4, -4)
        Me.pnbCabecera.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnbCabecera.Name = "pnbCabecera"
        Me.pnbCabecera.Size = New System.Drawing.Size(745, 63)
        Me.pnbCabecera.TabIndex = 0
        Me.pnbCabecera.TabStop = False
        Me.pnbCabecera.Text = "Seleccione el valor de los parámetros con los que desea iniciar el TPV la próxima" & _
            " vez que ejecute el programa."
        '
        'lbServidor
        '
        Me.lbServidor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(12, 108)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(86, 19)
        Me.lbServidor.TabIndex = 1
        Me.lbServidor.Text = "Servidor"
        '
        'lbSesion
        '
        Me.lbSesion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSesion.Location = New System.Drawing.Point(12, 148)
        Me.lbSesion.Name = "lbSesion"
        Me.lbSesion.Size = New System.Drawing.Size(86, 19)
        Me.lbSesion.TabIndex = 2
        Me.lbSesion.Text = "Usuario"
        '
        'lbPassword
        '
        Me.lbPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPassword.Location = New System.Drawing.Point(12, 188)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(86, 19)
        Me.lbPassword.TabIndex = 4
        Me.lbPassword.Text = "Password"
        '
        'lbBase
        '
        Me.lbBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(12, 223)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(86, 19)
        Me.lbBase.TabIndex = 6
        Me.lbBase.Text = "Base Datos"
        '
        'lbTienda
        '
        Me.lbTienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.Location = New System.Drawing.Point(337, 108)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(75, 16)
        Me.lbTienda.TabIndex = 8
        Me.lbTienda.Text = "Tienda"
        '
        'lbCaja
        '
        Me.lbCaja.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCaja.Location = New System.Drawing.Point(337, 148)
        Me.lbCaja.Name = "lbCaja"
        Me.lbCaja.Size = New System.Drawing.Size(75, 16)
        Me.lbCaja.TabIndex = 10
        Me.lbCaja.Text = "Caja"
        '
        'lbResolucion
        '
        Me.lbResolucion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbResolucion.Location = New System.Drawing.Point(349, 390)
        Me.lbResolucion.Name = "lbResolucion"
        Me.lbResolucion.Size = New System.Drawing.Size(124, 16)
        Me.lbResolucion.TabIndex = 25
        Me.lbResolucion.Text = "Probar resolución a:"
        '
        'WiCVerticalRule1
        '
        Me.WiCVerticalRule1.Location = New System.Drawing.Point(305, 105)
        Me.WiCVerticalRule1.Name = "WiCVerticalRule1"
        Me.WiCVerticalRule1.Size = New System.Drawing.Size(2, 119)
        Me.WiCVerticalRule1.TabIndex = 8
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = ""
        Me.cbServidor.Location = New System.Drawing.Point(104, 102)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.Properties.Appearance.Options.UseFont = True
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Size = New System.Drawing.Size(194, 26)
        Me.cbServidor.TabIndex = 25
        '
        'cbBases
        '
        Me.cbBases.EditValue = ""
        Me.cbBases.Location = New System.Drawing.Point(104, 218)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.Properties.Appearance.Options.UseFont = True
        Me.cbBases.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBases.Size = New System.Drawing.Size(194, 26)
        Me.cbBases.TabIndex = 7
        '
        'cbTiendas
        '
        Me.cbTiendas.EditValue = ""
        Me.cbTiendas.Location = New System.Drawing.Point(415, 102)
        Me.cbTiendas.Name = "cbTiendas"
        Me.cbTiendas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTiendas.Properties.Appearance.Options.UseFont = True
        Me.cbTiendas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTiendas.Size = New System.Drawing.Size(195, 26)
        Me.cbTiendas.TabIndex = 9
        '
        'cbCajas
        '
        Me.cbCajas.EditValue = ""
        Me.cbCajas.Location = New System.Drawing.Point(415, 142)
        Me.cbCajas.Name = "cbCajas"
        Me.cbCajas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCajas.Properties.Appearance.Options.UseFont = True
        Me.cbCajas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCajas.Size = New System.Drawing.Size(195, 26)
        Me.cbCajas.TabIndex = 11
        '
        'cbResolucion
        '
        Me.cbResolucion.EditValue = ""
        Me.cbResolucion.Location = New System.Drawing.Point(491, 383)
        Me.cbResolucion.Name = "cbResolucion"
        Me.cbResolucion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbResolucion.Properties.Appearance.Options.UseFont = True
        Me.cbResolucion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbResolucion.Size = New System.Drawing.Size(119, 26)
        Me.cbResolucion.TabIndex = 26
        '
        'txUsuario
        '
        Me.txUsuario.Control = Nothing
        Me.txUsuario.EditValue = ""
        Me.txUsuario.Location = New System.Drawing.Point(104, 142)
        Me.txUsuario.Name = "txUsuario"
        Me.txUsuario.Properties.ActivarMayusculas = False
        Me.txUsuario.Properties.AllowSpaces = False
        Me.txUsuario.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUsuario.Properties.Appearance.Options.UseFont = True
        Me.txUsuario.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TODOS
        Me.txUsuario.Properties.HighlightText = True
        Me.txUsuario.Properties.TouchScreenKeyboard = False
        Me.txUsuario.Size = New System.Drawing.Size(192, 26)
        Me.txUsuario.TabIndex = 3
        '
        'txPassword
        '
        Me.txPassword.Control = Nothing
        Me.txPassword.EditValue = ""
        Me.txPassword.Location = New System.Drawing.Point(104, 182)
        Me.txPassword.Name = "txPassword"
        Me.txPassword.Properties.ActivarMayusculas = False
        Me.txPassword.Properties.AllowSpaces = False
        Me.txPassword.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPassword.Properties.Appearance.Options.UseFont = True
        Me.txPassword.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TODOS
        Me.txPassword.Properties.HighlightText = True
        Me.txPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txPassword.Properties.TouchScreenKeyboard = False
        Me.txPassword.Size = New System.Drawing.Size(192, 26)
        Me.txPassword.TabIndex = 5
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 10
        Me.pnbAceptar.Location = New System.Drawing.Point(628, 70)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(101, 65)
        Me.pnbAceptar.TabIndex = 23
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(628, 149)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(101, 65)
        Me.pnbSalir.TabIndex = 24
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'lbSeccion
        '
        Me.lbSeccion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeccion.Location = New System.Drawing.Point(337, 188)
        Me.lbSeccion.Name = "lbSeccion"
        Me.lbSeccion.Size = New System.Drawing.Size(75, 16)
        Me.lbSeccion.TabIndex = 12
        Me.lbSeccion.Text = "Sección"
        '
        'txPasswordE
        '
        Me.txPasswordE.Control = Nothing
        Me.txPasswordE.EditValue = ""
        Me.txPasswordE.Location = New System.Drawing.Point(393, 26)
        Me.txPasswordE.Name = "txPasswordE"
        Me.txPasswordE.Properties.ActivarMayusculas = False
        Me.txPasswordE.Properties.AllowSpaces = False
        Me.txPasswordE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPasswordE.Properties.Appearance.Options.UseFont = True
        Me.txPasswordE.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TODOS
        Me.txPasswordE.Properties.HighlightText = True
        Me.txPasswordE.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txPasswordE.Properties.TouchScreenKeyboard = False
        Me.txPasswordE.Size = New System.Drawing.Size(194, 26)
        Me.txPasswordE.TabIndex = 22
        '
        'txUsuarioE
        '
        Me.txUsuarioE.Control = Nothing
        Me.txUsuarioE.EditValue = ""
        Me.txUsuarioE.Location = New System.Drawing.Point(93, 70)
        Me.txUsuarioE.Name = "txUsuarioE"
        Me.txUsuarioE.Properties.ActivarMayusculas = False
        Me.txUsuarioE.Properties.AllowSpaces = False
        Me.txUsuarioE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUsuarioE.Properties.Appearance.Options.UseFont = True
        Me.txUsuarioE.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TODOS
        Me.txUsuarioE.Properties.HighlightText = True
        Me.txUsuarioE.Properties.TouchScreenKeyboard = False
        Me.txUsuarioE.Size = New System.Drawing.Size(194, 26)
        Me.txUsuarioE.TabIndex = 20
        '
        'lbPasswordE
        '
        Me.lbPasswordE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPasswordE.Location = New System.Drawing.Point(312, 38)
        Me.lbPasswordE.Name = "lbPasswordE"
        Me.lbPasswordE.Size = New System.Drawing.Size(79, 17)
        Me.lbPasswordE.TabIndex = 21
        Me.lbPasswordE.Text = "Password"
        '
        'lbSesionE
        '
        Me.lbSesionE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSesionE.Location = New System.Drawing.Point(3, 73)
        Me.lbSesionE.Name = "lbSesionE"
        Me.lbSesionE.Size = New System.Drawing.Size(84, 23)
        Me.lbSesionE.TabIndex = 19
        Me.lbSesionE.Text = "Usuario"
        '
        'lbServidorE
        '
        Me.lbServidorE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidorE.Location = New System.Drawing.Point(3, 38)
        Me.lbServidorE.Name = "lbServidorE"
        Me.lbServidorE.Size = New System.Drawing.Size(86, 17)
        Me.lbServidorE.TabIndex = 18
        Me.lbServidorE.Text = "Servidor"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Location = New System.Drawing.Point(6, 6)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(138, 16)
        Me.LabelControl1.TabIndex = 16
        Me.LabelControl1.Text = "Servidor emergencia "
        '
        'PnEmergencia
        '
        Me.PnEmergencia.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PnEmergencia.Appearance.Options.UseBackColor = True
        Me.PnEmergencia.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnEmergencia.Controls.Add(Me.LabelControl1)
        Me.PnEmergencia.Controls.Add(Me.cbServidorE)
        Me.PnEmergencia.Controls.Add(Me.pnbConectar)
        Me.PnEmergencia.Controls.Add(Me.WiCHorizontalRule1)
        Me.PnEmergencia.Controls.Add(Me.lbServidorE)
        Me.PnEmergencia.Controls.Add(Me.lbSesionE)
        Me.PnEmergencia.Controls.Add(Me.txPasswordE)
        Me.PnEmergencia.Controls.Add(Me.lbPasswordE)
        Me.PnEmergencia.Controls.Add(Me.txUsuarioE)
        Me.PnEmergencia.Location = New System.Drawing.Point(12, 250)
        Me.PnEmergencia.Name = "PnEmergencia"
        Me.PnEmergencia.Size = New System.Drawing.Size(598, 112)
        Me.PnEmergencia.TabIndex = 16
        '
        'cbServidorE
        '
        Me.cbServidorE.EditValue = ""
        Me.cbServidorE.Location = New System.Drawing.Point(93, 29)
        Me.cbServidorE.Name = "cbServidorE"
        Me.cbServidorE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidorE.Properties.Appearance.Options.UseFont = True
        Me.cbServidorE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidorE.Size = New System.Drawing.Size(194, 26)
        Me.cbServidorE.TabIndex = 19
        '
        'pnbConectar
        '
        Me.pnbConectar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbConectar.Appearance.Options.UseFont = True
        Me.pnbConectar.Appearance.Options.UseTextOptions = True
        Me.pnbConectar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbConectar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbConectar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbConectar.ImageAutoScale = False
        Me.pnbConectar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbConectar.ImageButton = Nothing
        Me.pnbConectar.ImageDrawBorder = False
        Me.pnbConectar.ImagePadding = 10
        Me.pnbConectar.Location = New System.Drawing.Point(393, 58)
        Me.pnbConectar.MultiLineIfImageNull = True
        Me.pnbConectar.Name = "pnbConectar"
        Me.pnbConectar.Size = New System.Drawing.Size(196, 44)
        Me.pnbConectar.TabIndex = 33
        Me.pnbConectar.TabStop = False
        Me.pnbConectar.Text = "Comprobar conexión"
        '
        'WiCHorizontalRule1
        '
        Me.WiCHorizontalRule1.Location = New System.Drawing.Point(150, 15)
        Me.WiCHorizontalRule1.Name = "WiCHorizontalRule1"
        Me.WiCHorizontalRule1.Size = New System.Drawing.Size(438, 2)
        Me.WiCHorizontalRule1.TabIndex = 30
        '
        'lbSector
        '
        Me.lbSector.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSector.Location = New System.Drawing.Point(337, 223)
        Me.lbSector.Name = "lbSector"
        Me.lbSector.Size = New System.Drawing.Size(73, 20)
        Me.lbSector.TabIndex = 14
        Me.lbSector.Text = "Sector"
        '
        'cbSector
        '
        Me.cbSector.EditValue = ""
        Me.cbSector.Location = New System.Drawing.Point(415, 218)
        Me.cbSector.Name = "cbSector"
        Me.cbSector.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSector.Properties.Appearance.Options.UseFont = True
        Me.cbSector.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSector.Size = New System.Drawing.Size(195, 26)
        Me.cbSector.TabIndex = 15
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Location = New System.Drawing.Point(18, 70)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(113, 16)
        Me.LabelControl2.TabIndex = 32
        Me.LabelControl2.Text = "Servidor principal"
        '
        'WiCHorizontalRule2
        '
        Me.WiCHorizontalRule2.Location = New System.Drawing.Point(150, 78)
        Me.WiCHorizontalRule2.Name = "WiCHorizontalRule2"
        Me.WiCHorizontalRule2.Size = New System.Drawing.Size(438, 2)
        Me.WiCHorizontalRule2.TabIndex = 33
        '
        'WiCHorizontalRule3
        '
        Me.WiCHorizontalRule3.Location = New System.Drawing.Point(70, 373)
        Me.WiCHorizontalRule3.Name = "WiCHorizontalRule3"
        Me.WiCHorizontalRule3.Size = New System.Drawing.Size(528, 2)
        Me.WiCHorizontalRule3.TabIndex = 34
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Appearance.Options.UseFont = True
        Me.LabelControl3.Location = New System.Drawing.Point(18, 364)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(36, 16)
        Me.LabelControl3.TabIndex = 35
        Me.LabelControl3.Text = "Otros"
        '
        'cbSecciones
        '
        Me.cbSecciones.EditValue = ""
        Me.cbSecciones.Location = New System.Drawing.Point(415, 182)
        Me.cbSecciones.Name = "cbSecciones"
        Me.cbSecciones.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSecciones.Properties.Appearance.Options.UseFont = True
        Me.cbSecciones.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSecciones.Size = New System.Drawing.Size(195, 26)
        Me.cbSecciones.TabIndex = 13
        '
        'btBuscar
        '
        Me.btBuscar.Location = New System.Drawing.Point(302, 220)
        Me.btBuscar.Name = "btBuscar"
        Me.btBuscar.Size = New System.Drawing.Size(20, 23)
        Me.btBuscar.TabIndex = 36
        Me.btBuscar.Text = "..."
        '
        'OFD
        '
        Me.OFD.DefaultExt = "sdf"
        '
        'frmINI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 421)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbSector)
        Me.Controls.Add(Me.btBuscar)
        Me.Controls.Add(Me.cbSecciones)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.WiCHorizontalRule3)
        Me.Controls.Add(Me.WiCHorizontalRule2)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.lbSector)
        Me.Controls.Add(Me.PnEmergencia)
        Me.Controls.Add(Me.lbSeccion)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.txPassword)
        Me.Controls.Add(Me.txUsuario)
        Me.Controls.Add(Me.cbResolucion)
        Me.Controls.Add(Me.cbCajas)
        Me.Controls.Add(Me.cbTiendas)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.WiCVerticalRule1)
        Me.Controls.Add(Me.lbResolucion)
        Me.Controls.Add(Me.lbCaja)
        Me.Controls.Add(Me.lbTienda)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.lbSesion)
        Me.Controls.Add(Me.lbServidor)
        Me.Controls.Add(Me.pnbCabecera)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmINI"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTiendas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCajas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbResolucion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txPasswordE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txUsuarioE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnEmergencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnEmergencia.ResumeLayout(False)
        Me.PnEmergencia.PerformLayout()
        CType(Me.cbServidorE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSector.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSecciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbCabecera As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents lbSesion As System.Windows.Forms.Label
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbTienda As System.Windows.Forms.Label
    Friend WithEvents lbCaja As System.Windows.Forms.Label
    Friend WithEvents lbResolucion As System.Windows.Forms.Label
    Friend WithEvents WiCVerticalRule1 As TelviZa.Win.Controls.WiCVerticalRule
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbBases As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbTiendas As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbCajas As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbResolucion As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txUsuario As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txPassword As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbSeccion As System.Windows.Forms.Label
    Friend WithEvents txPasswordE As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txUsuarioE As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbPasswordE As System.Windows.Forms.Label
    Friend WithEvents lbSesionE As System.Windows.Forms.Label
    Friend WithEvents lbServidorE As System.Windows.Forms.Label
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PnEmergencia As DevExpress.XtraEditors.PanelControl
    Friend WithEvents WiCHorizontalRule1 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents lbSector As System.Windows.Forms.Label
    Friend WithEvents cbSector As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WiCHorizontalRule2 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents WiCHorizontalRule3 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnbConectar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbServidorE As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSecciones As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btBuscar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog

End Class
