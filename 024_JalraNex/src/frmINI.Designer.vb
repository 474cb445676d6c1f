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
        Me.pnbCabecera = New DevExpress.XtraEditors.SimpleButton()
        Me.lbServidor = New System.Windows.Forms.Label()
        Me.lbSesion = New System.Windows.Forms.Label()
        Me.lbPassword = New System.Windows.Forms.Label()
        Me.lbBase = New System.Windows.Forms.Label()
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBases = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txUsuario = New TelviZa.Win.Controls.WiCTextEdit()
        Me.txPassword = New TelviZa.Win.Controls.WiCTextEdit()
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.cbTienda = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbTienda = New System.Windows.Forms.Label()
        Me.cbCaja = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbCaja = New System.Windows.Forms.Label()
        Me.btBuscar = New DevExpress.XtraEditors.SimpleButton()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTienda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCaja.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbCabecera
        '
        Me.pnbCabecera.AccessibleRole = System.Windows.Forms.AccessibleRole.StaticText
        Me.pnbCabecera.AllowFocus = False
        Me.pnbCabecera.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbCabecera.Appearance.Options.UseFont = True
        Me.pnbCabecera.Appearance.Options.UseTextOptions = True
        Me.pnbCabecera.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.pnbCabecera.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbCabecera.Image = CType(resources.GetObject("pnbCabecera.Image"), System.Drawing.Image)
        Me.pnbCabecera.Location = New System.Drawing.Point(-4, -4)
        Me.pnbCabecera.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnbCabecera.Name = "pnbCabecera"
        Me.pnbCabecera.Size = New System.Drawing.Size(717, 63)
        Me.pnbCabecera.TabIndex = 0
        Me.pnbCabecera.TabStop = False
        Me.pnbCabecera.Text = "Seleccione el valor de los parámetros con los que desea iniciar el TPV la próxima" & _
            " vez que ejecute el programa."
        '
        'lbServidor
        '
        Me.lbServidor.AutoSize = True
        Me.lbServidor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(12, 78)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(56, 16)
        Me.lbServidor.TabIndex = 1
        Me.lbServidor.Text = "Servidor"
        '
        'lbSesion
        '
        Me.lbSesion.AutoSize = True
        Me.lbSesion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSesion.Location = New System.Drawing.Point(12, 118)
        Me.lbSesion.Name = "lbSesion"
        Me.lbSesion.Size = New System.Drawing.Size(51, 16)
        Me.lbSesion.TabIndex = 2
        Me.lbSesion.Text = "Usuario"
        '
        'lbPassword
        '
        Me.lbPassword.AutoSize = True
        Me.lbPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPassword.Location = New System.Drawing.Point(12, 158)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(63, 16)
        Me.lbPassword.TabIndex = 3
        Me.lbPassword.Text = "Password"
        '
        'lbBase
        '
        Me.lbBase.AutoSize = True
        Me.lbBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(12, 198)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(71, 16)
        Me.lbBase.TabIndex = 4
        Me.lbBase.Text = "Base Datos"
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = ""
        Me.cbServidor.Location = New System.Drawing.Point(96, 72)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.Properties.Appearance.Options.UseFont = True
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Size = New System.Drawing.Size(194, 26)
        Me.cbServidor.TabIndex = 9
        '
        'cbBases
        '
        Me.cbBases.EditValue = ""
        Me.cbBases.Location = New System.Drawing.Point(96, 188)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.Properties.Appearance.Options.UseFont = True
        Me.cbBases.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBases.Size = New System.Drawing.Size(194, 26)
        Me.cbBases.TabIndex = 10
        '
        'txUsuario
        '
        Me.txUsuario.Control = Nothing
        Me.txUsuario.EditValue = ""
        Me.txUsuario.Location = New System.Drawing.Point(96, 112)
        Me.txUsuario.Name = "txUsuario"
        Me.txUsuario.Properties.ActivarMayusculas = False
        Me.txUsuario.Properties.AllowSpaces = False
        Me.txUsuario.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUsuario.Properties.Appearance.Options.UseFont = True
        Me.txUsuario.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txUsuario.Properties.HighlightText = True
        Me.txUsuario.Properties.TouchScreenKeyboard = False
        Me.txUsuario.Size = New System.Drawing.Size(192, 26)
        Me.txUsuario.TabIndex = 14
        '
        'txPassword
        '
        Me.txPassword.Control = Nothing
        Me.txPassword.EditValue = ""
        Me.txPassword.Location = New System.Drawing.Point(96, 152)
        Me.txPassword.Name = "txPassword"
        Me.txPassword.Properties.ActivarMayusculas = False
        Me.txPassword.Properties.AllowSpaces = False
        Me.txPassword.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPassword.Properties.Appearance.Options.UseFont = True
        Me.txPassword.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txPassword.Properties.HighlightText = True
        Me.txPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txPassword.Properties.TouchScreenKeyboard = False
        Me.txPassword.Size = New System.Drawing.Size(192, 26)
        Me.txPassword.TabIndex = 15
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 10
        Me.pnbAceptar.Location = New System.Drawing.Point(578, 69)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(112, 65)
        Me.pnbAceptar.TabIndex = 16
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
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(578, 149)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalir.TabIndex = 17
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'cbTienda
        '
        Me.cbTienda.EditValue = ""
        Me.cbTienda.Location = New System.Drawing.Point(364, 72)
        Me.cbTienda.Name = "cbTienda"
        Me.cbTienda.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTienda.Properties.Appearance.Options.UseFont = True
        Me.cbTienda.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTienda.Size = New System.Drawing.Size(190, 26)
        Me.cbTienda.TabIndex = 19
        '
        'lbTienda
        '
        Me.lbTienda.AutoSize = True
        Me.lbTienda.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.Location = New System.Drawing.Point(311, 78)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(47, 16)
        Me.lbTienda.TabIndex = 18
        Me.lbTienda.Text = "Tienda"
        '
        'cbCaja
        '
        Me.cbCaja.EditValue = ""
        Me.cbCaja.Location = New System.Drawing.Point(364, 113)
        Me.cbCaja.Name = "cbCaja"
        Me.cbCaja.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCaja.Properties.Appearance.Options.UseFont = True
        Me.cbCaja.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCaja.Size = New System.Drawing.Size(190, 26)
        Me.cbCaja.TabIndex = 21
        '
        'lbCaja
        '
        Me.lbCaja.AutoSize = True
        Me.lbCaja.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCaja.Location = New System.Drawing.Point(311, 118)
        Me.lbCaja.Name = "lbCaja"
        Me.lbCaja.Size = New System.Drawing.Size(34, 16)
        Me.lbCaja.TabIndex = 20
        Me.lbCaja.Text = "Caja"
        '
        'btBuscar
        '
        Me.btBuscar.Location = New System.Drawing.Point(296, 189)
        Me.btBuscar.Name = "btBuscar"
        Me.btBuscar.Size = New System.Drawing.Size(25, 25)
        Me.btBuscar.TabIndex = 37
        Me.btBuscar.Text = "..."
        Me.btBuscar.Visible = False
        '
        'OFD
        '
        Me.OFD.DefaultExt = "sdf"
        '
        'frmINI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(703, 234)
        Me.ControlBox = False
        Me.Controls.Add(Me.btBuscar)
        Me.Controls.Add(Me.cbCaja)
        Me.Controls.Add(Me.lbCaja)
        Me.Controls.Add(Me.cbTienda)
        Me.Controls.Add(Me.lbTienda)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.txPassword)
        Me.Controls.Add(Me.txUsuario)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.lbSesion)
        Me.Controls.Add(Me.lbServidor)
        Me.Controls.Add(Me.pnbCabecera)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmINI"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTienda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCaja.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbCabecera As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents lbSesion As System.Windows.Forms.Label
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbBases As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txUsuario As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txPassword As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbTienda As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbTienda As System.Windows.Forms.Label
    Friend WithEvents cbCaja As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbCaja As System.Windows.Forms.Label
    Friend WithEvents btBuscar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
End Class
