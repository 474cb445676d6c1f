<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDataU
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataU))
        Me.lvGrupos = New System.Windows.Forms.ListView
        Me.ListGruposUsuario = New System.Windows.Forms.ListView
        Me.TextBoxUsuario = New System.Windows.Forms.TextBox
        Me.LabelUsuario = New System.Windows.Forms.Label
        Me.TextBoxNombre = New System.Windows.Forms.TextBox
        Me.LabelNombre = New System.Windows.Forms.Label
        Me.TextBoxEMail = New System.Windows.Forms.TextBox
        Me.LabelEMail = New System.Windows.Forms.Label
        Me.TextBoxFirma = New System.Windows.Forms.TextBox
        Me.LabelFirma = New System.Windows.Forms.Label
        Me.lbCorreo = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.LabelGrupos = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelMiembroDe = New System.Windows.Forms.Label
        Me.TextBoxFechaAlta = New System.Windows.Forms.TextBox
        Me.LabelFechaAlta = New System.Windows.Forms.Label
        Me.NivelSeguridad = New System.Windows.Forms.NumericUpDown
        Me.LabelNivel = New System.Windows.Forms.Label
        Me.TextBoxDepartamento = New System.Windows.Forms.TextBox
        Me.LabelDepartamento = New System.Windows.Forms.Label
        Me.TextBoxTiendasAutorizadas = New System.Windows.Forms.TextBox
        Me.LabelTiendasAutorizadas = New System.Windows.Forms.Label
        Me.TextBoxTiendasStock = New System.Windows.Forms.TextBox
        Me.LabelTiendasStock = New System.Windows.Forms.Label
        Me.TextBoxSeriesAutorizadas = New System.Windows.Forms.TextBox
        Me.LabelSeriesAutorizadas = New System.Windows.Forms.Label
        Me.CheckBoxForzarNivel = New System.Windows.Forms.CheckBox
        Me.CheckBoxVerCostesTiendas = New System.Windows.Forms.CheckBox
        Me.CheckBoxSMTP = New System.Windows.Forms.CheckBox
        Me.CheckBoxOutlook = New System.Windows.Forms.CheckBox
        Me.TextBoxServidorSMTP = New System.Windows.Forms.TextBox
        Me.LabelServidorSMTP = New System.Windows.Forms.Label
        Me.TextBoxUsuarioSMTP = New System.Windows.Forms.TextBox
        Me.LabelUsuarioSMTP = New System.Windows.Forms.Label
        Me.TextBoxPuertoSMTP = New System.Windows.Forms.TextBox
        Me.LabelPuertoSMTP = New System.Windows.Forms.Label
        Me.TextBoxPasswordSMTP = New System.Windows.Forms.TextBox
        Me.LabelPasswordSMTP = New System.Windows.Forms.Label
        Me.TextBoxUltimaModificacion = New System.Windows.Forms.TextBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PiLupa4 = New System.Windows.Forms.PictureBox
        Me.PiLupa3 = New System.Windows.Forms.PictureBox
        Me.PiLupa2 = New System.Windows.Forms.PictureBox
        Me.piLupa1 = New System.Windows.Forms.PictureBox
        Me.btCambiarContraseña = New System.Windows.Forms.Button
        Me.btEliminarDeGrupo = New System.Windows.Forms.Button
        Me.btAñadirAGrupo = New System.Windows.Forms.Button
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.Mail = New System.Windows.Forms.PictureBox
        Me.PiLupa5 = New System.Windows.Forms.PictureBox
        Me.TextBoxTiendaVinculada = New System.Windows.Forms.TextBox
        Me.LbTiendaVinculada = New System.Windows.Forms.Label
        Me.CheckBoxBloquearListas = New System.Windows.Forms.CheckBox
        Me.PiLupa6 = New System.Windows.Forms.PictureBox
        Me.TextBoxTarifasAutorizadas = New System.Windows.Forms.TextBox
        Me.LbTarifasAutorizadas = New System.Windows.Forms.Label
        Me.TextBoxINI = New System.Windows.Forms.TextBox
        Me.LabelINI = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxPasswordTEN = New System.Windows.Forms.TextBox
        Me.LabelPasswordTEN = New System.Windows.Forms.Label
        Me.TextBoxUsuarioTEN = New System.Windows.Forms.TextBox
        Me.LabelUsuarioTEN = New System.Windows.Forms.Label
        Me.CheckBoxCredenciales = New System.Windows.Forms.CheckBox
        CType(Me.NivelSeguridad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvGrupos
        '
        Me.lvGrupos.FullRowSelect = True
        Me.lvGrupos.Location = New System.Drawing.Point(16, 366)
        Me.lvGrupos.Margin = New System.Windows.Forms.Padding(4)
        Me.lvGrupos.MultiSelect = False
        Me.lvGrupos.Name = "lvGrupos"
        Me.lvGrupos.ShowItemToolTips = True
        Me.lvGrupos.Size = New System.Drawing.Size(320, 159)
        Me.lvGrupos.TabIndex = 43
        Me.lvGrupos.UseCompatibleStateImageBehavior = False
        Me.lvGrupos.View = System.Windows.Forms.View.Details
        '
        'ListGruposUsuario
        '
        Me.ListGruposUsuario.FullRowSelect = True
        Me.ListGruposUsuario.Location = New System.Drawing.Point(532, 366)
        Me.ListGruposUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.ListGruposUsuario.MultiSelect = False
        Me.ListGruposUsuario.Name = "ListGruposUsuario"
        Me.ListGruposUsuario.ShowItemToolTips = True
        Me.ListGruposUsuario.Size = New System.Drawing.Size(320, 159)
        Me.ListGruposUsuario.TabIndex = 47
        Me.ListGruposUsuario.UseCompatibleStateImageBehavior = False
        Me.ListGruposUsuario.View = System.Windows.Forms.View.Details
        '
        'TextBoxUsuario
        '
        Me.TextBoxUsuario.Location = New System.Drawing.Point(143, 15)
        Me.TextBoxUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUsuario.MaxLength = 20
        Me.TextBoxUsuario.Name = "TextBoxUsuario"
        Me.TextBoxUsuario.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxUsuario.TabIndex = 1
        '
        'LabelUsuario
        '
        Me.LabelUsuario.AutoSize = True
        Me.LabelUsuario.Location = New System.Drawing.Point(12, 18)
        Me.LabelUsuario.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUsuario.Name = "LabelUsuario"
        Me.LabelUsuario.Size = New System.Drawing.Size(55, 16)
        Me.LabelUsuario.TabIndex = 0
        Me.LabelUsuario.Text = "Usuario"
        '
        'TextBoxNombre
        '
        Me.TextBoxNombre.Location = New System.Drawing.Point(143, 45)
        Me.TextBoxNombre.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxNombre.MaxLength = 100
        Me.TextBoxNombre.Name = "TextBoxNombre"
        Me.TextBoxNombre.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxNombre.TabIndex = 3
        '
        'LabelNombre
        '
        Me.LabelNombre.AutoSize = True
        Me.LabelNombre.Location = New System.Drawing.Point(12, 48)
        Me.LabelNombre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNombre.Name = "LabelNombre"
        Me.LabelNombre.Size = New System.Drawing.Size(57, 16)
        Me.LabelNombre.TabIndex = 2
        Me.LabelNombre.Text = "Nombre"
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.Location = New System.Drawing.Point(143, 75)
        Me.TextBoxEMail.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxEMail.MaxLength = 50
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxEMail.TabIndex = 5
        '
        'LabelEMail
        '
        Me.LabelEMail.AutoSize = True
        Me.LabelEMail.Location = New System.Drawing.Point(12, 78)
        Me.LabelEMail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelEMail.Name = "LabelEMail"
        Me.LabelEMail.Size = New System.Drawing.Size(42, 16)
        Me.LabelEMail.TabIndex = 4
        Me.LabelEMail.Text = "EMail"
        '
        'TextBoxFirma
        '
        Me.TextBoxFirma.Location = New System.Drawing.Point(143, 105)
        Me.TextBoxFirma.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxFirma.Multiline = True
        Me.TextBoxFirma.Name = "TextBoxFirma"
        Me.TextBoxFirma.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxFirma.Size = New System.Drawing.Size(237, 133)
        Me.TextBoxFirma.TabIndex = 7
        '
        'LabelFirma
        '
        Me.LabelFirma.AutoSize = True
        Me.LabelFirma.Location = New System.Drawing.Point(12, 110)
        Me.LabelFirma.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFirma.Name = "LabelFirma"
        Me.LabelFirma.Size = New System.Drawing.Size(42, 16)
        Me.LabelFirma.TabIndex = 6
        Me.LabelFirma.Text = "Firma"
        '
        'lbCorreo
        '
        Me.lbCorreo.AutoSize = True
        Me.lbCorreo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lbCorreo.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbCorreo.Location = New System.Drawing.Point(36, 275)
        Me.lbCorreo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbCorreo.Name = "lbCorreo"
        Me.lbCorreo.Size = New System.Drawing.Size(49, 16)
        Me.lbCorreo.TabIndex = 29
        Me.lbCorreo.Text = "Correo"
        '
        'Line2
        '
        Me.Line2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Line2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line2.Location = New System.Drawing.Point(15, 289)
        Me.Line2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(830, 2)
        Me.Line2.TabIndex = 30
        '
        'LabelGrupos
        '
        Me.LabelGrupos.AutoSize = True
        Me.LabelGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LabelGrupos.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LabelGrupos.Location = New System.Drawing.Point(36, 346)
        Me.LabelGrupos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelGrupos.Name = "LabelGrupos"
        Me.LabelGrupos.Size = New System.Drawing.Size(52, 16)
        Me.LabelGrupos.TabIndex = 41
        Me.LabelGrupos.Text = "Grupos"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(15, 360)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(830, 2)
        Me.Label2.TabIndex = 42
        '
        'LabelMiembroDe
        '
        Me.LabelMiembroDe.AutoSize = True
        Me.LabelMiembroDe.Location = New System.Drawing.Point(451, 366)
        Me.LabelMiembroDe.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMiembroDe.Name = "LabelMiembroDe"
        Me.LabelMiembroDe.Size = New System.Drawing.Size(80, 16)
        Me.LabelMiembroDe.TabIndex = 46
        Me.LabelMiembroDe.Text = "Miembro de"
        '
        'TextBoxFechaAlta
        '
        Me.TextBoxFechaAlta.Enabled = False
        Me.TextBoxFechaAlta.Location = New System.Drawing.Point(582, 12)
        Me.TextBoxFechaAlta.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxFechaAlta.Name = "TextBoxFechaAlta"
        Me.TextBoxFechaAlta.ReadOnly = True
        Me.TextBoxFechaAlta.Size = New System.Drawing.Size(109, 22)
        Me.TextBoxFechaAlta.TabIndex = 11
        Me.TextBoxFechaAlta.TabStop = False
        '
        'LabelFechaAlta
        '
        Me.LabelFechaAlta.AutoSize = True
        Me.LabelFechaAlta.Location = New System.Drawing.Point(438, 15)
        Me.LabelFechaAlta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFechaAlta.Name = "LabelFechaAlta"
        Me.LabelFechaAlta.Size = New System.Drawing.Size(130, 16)
        Me.LabelFechaAlta.TabIndex = 10
        Me.LabelFechaAlta.Text = "Alta/ult. modificación"
        '
        'NivelSeguridad
        '
        Me.NivelSeguridad.Location = New System.Drawing.Point(582, 43)
        Me.NivelSeguridad.Margin = New System.Windows.Forms.Padding(4)
        Me.NivelSeguridad.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NivelSeguridad.Name = "NivelSeguridad"
        Me.NivelSeguridad.Size = New System.Drawing.Size(63, 22)
        Me.NivelSeguridad.TabIndex = 14
        '
        'LabelNivel
        '
        Me.LabelNivel.AutoSize = True
        Me.LabelNivel.Location = New System.Drawing.Point(438, 45)
        Me.LabelNivel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNivel.Name = "LabelNivel"
        Me.LabelNivel.Size = New System.Drawing.Size(39, 16)
        Me.LabelNivel.TabIndex = 13
        Me.LabelNivel.Text = "Nivel"
        '
        'TextBoxDepartamento
        '
        Me.TextBoxDepartamento.Location = New System.Drawing.Point(143, 246)
        Me.TextBoxDepartamento.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxDepartamento.MaxLength = 50
        Me.TextBoxDepartamento.Name = "TextBoxDepartamento"
        Me.TextBoxDepartamento.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxDepartamento.TabIndex = 9
        '
        'LabelDepartamento
        '
        Me.LabelDepartamento.AutoSize = True
        Me.LabelDepartamento.Location = New System.Drawing.Point(12, 248)
        Me.LabelDepartamento.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDepartamento.Name = "LabelDepartamento"
        Me.LabelDepartamento.Size = New System.Drawing.Size(94, 16)
        Me.LabelDepartamento.TabIndex = 8
        Me.LabelDepartamento.Text = "Departamento"
        '
        'TextBoxTiendasAutorizadas
        '
        Me.TextBoxTiendasAutorizadas.Location = New System.Drawing.Point(582, 73)
        Me.TextBoxTiendasAutorizadas.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxTiendasAutorizadas.Name = "TextBoxTiendasAutorizadas"
        Me.TextBoxTiendasAutorizadas.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxTiendasAutorizadas.TabIndex = 17
        '
        'LabelTiendasAutorizadas
        '
        Me.LabelTiendasAutorizadas.AutoSize = True
        Me.LabelTiendasAutorizadas.Location = New System.Drawing.Point(438, 75)
        Me.LabelTiendasAutorizadas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTiendasAutorizadas.Name = "LabelTiendasAutorizadas"
        Me.LabelTiendasAutorizadas.Size = New System.Drawing.Size(131, 16)
        Me.LabelTiendasAutorizadas.TabIndex = 16
        Me.LabelTiendasAutorizadas.Text = "Tiendas autorizadas"
        '
        'TextBoxTiendasStock
        '
        Me.TextBoxTiendasStock.Location = New System.Drawing.Point(582, 103)
        Me.TextBoxTiendasStock.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxTiendasStock.Name = "TextBoxTiendasStock"
        Me.TextBoxTiendasStock.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxTiendasStock.TabIndex = 19
        '
        'LabelTiendasStock
        '
        Me.LabelTiendasStock.AutoSize = True
        Me.LabelTiendasStock.Location = New System.Drawing.Point(438, 105)
        Me.LabelTiendasStock.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelTiendasStock.Name = "LabelTiendasStock"
        Me.LabelTiendasStock.Size = New System.Drawing.Size(93, 16)
        Me.LabelTiendasStock.TabIndex = 18
        Me.LabelTiendasStock.Text = "Tiendas stock"
        '
        'TextBoxSeriesAutorizadas
        '
        Me.TextBoxSeriesAutorizadas.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxSeriesAutorizadas.Location = New System.Drawing.Point(582, 133)
        Me.TextBoxSeriesAutorizadas.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxSeriesAutorizadas.Name = "TextBoxSeriesAutorizadas"
        Me.TextBoxSeriesAutorizadas.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxSeriesAutorizadas.TabIndex = 21
        '
        'LabelSeriesAutorizadas
        '
        Me.LabelSeriesAutorizadas.AutoSize = True
        Me.LabelSeriesAutorizadas.Location = New System.Drawing.Point(438, 135)
        Me.LabelSeriesAutorizadas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSeriesAutorizadas.Name = "LabelSeriesAutorizadas"
        Me.LabelSeriesAutorizadas.Size = New System.Drawing.Size(120, 16)
        Me.LabelSeriesAutorizadas.TabIndex = 20
        Me.LabelSeriesAutorizadas.Text = "Series autorizadas"
        '
        'CheckBoxForzarNivel
        '
        Me.CheckBoxForzarNivel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxForzarNivel.Location = New System.Drawing.Point(439, 251)
        Me.CheckBoxForzarNivel.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxForzarNivel.Name = "CheckBoxForzarNivel"
        Me.CheckBoxForzarNivel.Size = New System.Drawing.Size(157, 18)
        Me.CheckBoxForzarNivel.TabIndex = 27
        Me.CheckBoxForzarNivel.Text = "Forzar nivel"
        Me.CheckBoxForzarNivel.UseVisualStyleBackColor = True
        '
        'CheckBoxVerCostesTiendas
        '
        Me.CheckBoxVerCostesTiendas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxVerCostesTiendas.Location = New System.Drawing.Point(663, 248)
        Me.CheckBoxVerCostesTiendas.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxVerCostesTiendas.Name = "CheckBoxVerCostesTiendas"
        Me.CheckBoxVerCostesTiendas.Size = New System.Drawing.Size(156, 25)
        Me.CheckBoxVerCostesTiendas.TabIndex = 28
        Me.CheckBoxVerCostesTiendas.Text = "Ver costes tiendas"
        Me.CheckBoxVerCostesTiendas.UseVisualStyleBackColor = True
        '
        'CheckBoxSMTP
        '
        Me.CheckBoxSMTP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxSMTP.Location = New System.Drawing.Point(16, 295)
        Me.CheckBoxSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxSMTP.Name = "CheckBoxSMTP"
        Me.CheckBoxSMTP.Size = New System.Drawing.Size(102, 25)
        Me.CheckBoxSMTP.TabIndex = 31
        Me.CheckBoxSMTP.Text = "SMTP"
        Me.CheckBoxSMTP.UseVisualStyleBackColor = True
        '
        'CheckBoxOutlook
        '
        Me.CheckBoxOutlook.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxOutlook.Location = New System.Drawing.Point(717, 295)
        Me.CheckBoxOutlook.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxOutlook.Name = "CheckBoxOutlook"
        Me.CheckBoxOutlook.Size = New System.Drawing.Size(102, 25)
        Me.CheckBoxOutlook.TabIndex = 40
        Me.CheckBoxOutlook.Text = "OUTLOOK"
        Me.CheckBoxOutlook.UseVisualStyleBackColor = True
        '
        'TextBoxServidorSMTP
        '
        Me.TextBoxServidorSMTP.AcceptsReturn = True
        Me.TextBoxServidorSMTP.Location = New System.Drawing.Point(201, 295)
        Me.TextBoxServidorSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxServidorSMTP.MaxLength = 50
        Me.TextBoxServidorSMTP.Name = "TextBoxServidorSMTP"
        Me.TextBoxServidorSMTP.Size = New System.Drawing.Size(176, 22)
        Me.TextBoxServidorSMTP.TabIndex = 33
        '
        'LabelServidorSMTP
        '
        Me.LabelServidorSMTP.AutoSize = True
        Me.LabelServidorSMTP.Location = New System.Drawing.Point(134, 298)
        Me.LabelServidorSMTP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelServidorSMTP.Name = "LabelServidorSMTP"
        Me.LabelServidorSMTP.Size = New System.Drawing.Size(59, 16)
        Me.LabelServidorSMTP.TabIndex = 32
        Me.LabelServidorSMTP.Text = "Servidor"
        '
        'TextBoxUsuarioSMTP
        '
        Me.TextBoxUsuarioSMTP.AcceptsReturn = True
        Me.TextBoxUsuarioSMTP.Location = New System.Drawing.Point(474, 295)
        Me.TextBoxUsuarioSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUsuarioSMTP.MaxLength = 50
        Me.TextBoxUsuarioSMTP.Name = "TextBoxUsuarioSMTP"
        Me.TextBoxUsuarioSMTP.Size = New System.Drawing.Size(177, 22)
        Me.TextBoxUsuarioSMTP.TabIndex = 37
        '
        'LabelUsuarioSMTP
        '
        Me.LabelUsuarioSMTP.AutoSize = True
        Me.LabelUsuarioSMTP.Location = New System.Drawing.Point(394, 298)
        Me.LabelUsuarioSMTP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUsuarioSMTP.Name = "LabelUsuarioSMTP"
        Me.LabelUsuarioSMTP.Size = New System.Drawing.Size(55, 16)
        Me.LabelUsuarioSMTP.TabIndex = 36
        Me.LabelUsuarioSMTP.Text = "Usuario"
        '
        'TextBoxPuertoSMTP
        '
        Me.TextBoxPuertoSMTP.AcceptsReturn = True
        Me.TextBoxPuertoSMTP.Location = New System.Drawing.Point(201, 324)
        Me.TextBoxPuertoSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxPuertoSMTP.MaxLength = 50
        Me.TextBoxPuertoSMTP.Name = "TextBoxPuertoSMTP"
        Me.TextBoxPuertoSMTP.Size = New System.Drawing.Size(176, 22)
        Me.TextBoxPuertoSMTP.TabIndex = 35
        '
        'LabelPuertoSMTP
        '
        Me.LabelPuertoSMTP.AutoSize = True
        Me.LabelPuertoSMTP.Location = New System.Drawing.Point(134, 327)
        Me.LabelPuertoSMTP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPuertoSMTP.Name = "LabelPuertoSMTP"
        Me.LabelPuertoSMTP.Size = New System.Drawing.Size(47, 16)
        Me.LabelPuertoSMTP.TabIndex = 34
        Me.LabelPuertoSMTP.Text = "Puerto"
        '
        'TextBoxPasswordSMTP
        '
        Me.TextBoxPasswordSMTP.AcceptsReturn = True
        Me.TextBoxPasswordSMTP.Location = New System.Drawing.Point(474, 324)
        Me.TextBoxPasswordSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxPasswordSMTP.MaxLength = 50
        Me.TextBoxPasswordSMTP.Name = "TextBoxPasswordSMTP"
        Me.TextBoxPasswordSMTP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswordSMTP.Size = New System.Drawing.Size(177, 22)
        Me.TextBoxPasswordSMTP.TabIndex = 39
        '
        'LabelPasswordSMTP
        '
        Me.LabelPasswordSMTP.AutoSize = True
        Me.LabelPasswordSMTP.Location = New System.Drawing.Point(394, 327)
        Me.LabelPasswordSMTP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPasswordSMTP.Name = "LabelPasswordSMTP"
        Me.LabelPasswordSMTP.Size = New System.Drawing.Size(68, 16)
        Me.LabelPasswordSMTP.TabIndex = 38
        Me.LabelPasswordSMTP.Text = "Password"
        '
        'TextBoxUltimaModificacion
        '
        Me.TextBoxUltimaModificacion.Enabled = False
        Me.TextBoxUltimaModificacion.Location = New System.Drawing.Point(710, 12)
        Me.TextBoxUltimaModificacion.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUltimaModificacion.Name = "TextBoxUltimaModificacion"
        Me.TextBoxUltimaModificacion.ReadOnly = True
        Me.TextBoxUltimaModificacion.Size = New System.Drawing.Size(109, 22)
        Me.TextBoxUltimaModificacion.TabIndex = 12
        Me.TextBoxUltimaModificacion.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "user1.ico")
        Me.ImageList1.Images.SetKeyName(1, "users4.ico")
        '
        'PiLupa4
        '
        Me.PiLupa4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa4.Image = CType(resources.GetObject("PiLupa4.Image"), System.Drawing.Image)
        Me.PiLupa4.Location = New System.Drawing.Point(828, 133)
        Me.PiLupa4.Margin = New System.Windows.Forms.Padding(4)
        Me.PiLupa4.Name = "PiLupa4"
        Me.PiLupa4.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa4.TabIndex = 197
        Me.PiLupa4.TabStop = False
        '
        'PiLupa3
        '
        Me.PiLupa3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa3.Image = CType(resources.GetObject("PiLupa3.Image"), System.Drawing.Image)
        Me.PiLupa3.Location = New System.Drawing.Point(828, 103)
        Me.PiLupa3.Margin = New System.Windows.Forms.Padding(4)
        Me.PiLupa3.Name = "PiLupa3"
        Me.PiLupa3.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa3.TabIndex = 196
        Me.PiLupa3.TabStop = False
        '
        'PiLupa2
        '
        Me.PiLupa2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa2.Image = CType(resources.GetObject("PiLupa2.Image"), System.Drawing.Image)
        Me.PiLupa2.Location = New System.Drawing.Point(828, 73)
        Me.PiLupa2.Margin = New System.Windows.Forms.Padding(4)
        Me.PiLupa2.Name = "PiLupa2"
        Me.PiLupa2.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa2.TabIndex = 195
        Me.PiLupa2.TabStop = False
        '
        'piLupa1
        '
        Me.piLupa1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa1.Image = CType(resources.GetObject("piLupa1.Image"), System.Drawing.Image)
        Me.piLupa1.Location = New System.Drawing.Point(389, 245)
        Me.piLupa1.Margin = New System.Windows.Forms.Padding(4)
        Me.piLupa1.Name = "piLupa1"
        Me.piLupa1.Size = New System.Drawing.Size(24, 24)
        Me.piLupa1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa1.TabIndex = 194
        Me.piLupa1.TabStop = False
        '
        'btCambiarContraseña
        '
        Me.btCambiarContraseña.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCambiarContraseña.Image = My.Resources.Resources.SEGURIDAD
        Me.btCambiarContraseña.Location = New System.Drawing.Point(16, 606)
        Me.btCambiarContraseña.Margin = New System.Windows.Forms.Padding(4)
        Me.btCambiarContraseña.Name = "btCambiarContraseña"
        Me.btCambiarContraseña.Size = New System.Drawing.Size(100, 50)
        Me.btCambiarContraseña.TabIndex = 56
        Me.btCambiarContraseña.Text = "Cambiar..."
        Me.btCambiarContraseña.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCambiarContraseña.UseVisualStyleBackColor = True
        '
        'btEliminarDeGrupo
        '
        Me.btEliminarDeGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEliminarDeGrupo.Image = My.Resources.Resources.FlechaAnterior
        Me.btEliminarDeGrupo.Location = New System.Drawing.Point(398, 454)
        Me.btEliminarDeGrupo.Margin = New System.Windows.Forms.Padding(4)
        Me.btEliminarDeGrupo.Name = "btEliminarDeGrupo"
        Me.btEliminarDeGrupo.Size = New System.Drawing.Size(68, 44)
        Me.btEliminarDeGrupo.TabIndex = 45
        Me.btEliminarDeGrupo.TabStop = False
        Me.btEliminarDeGrupo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btEliminarDeGrupo.UseVisualStyleBackColor = True
        '
        'btAñadirAGrupo
        '
        Me.btAñadirAGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAñadirAGrupo.Image = My.Resources.Resources.FlechaSiguiente
        Me.btAñadirAGrupo.Location = New System.Drawing.Point(398, 401)
        Me.btAñadirAGrupo.Margin = New System.Windows.Forms.Padding(4)
        Me.btAñadirAGrupo.Name = "btAñadirAGrupo"
        Me.btAñadirAGrupo.Size = New System.Drawing.Size(68, 44)
        Me.btAñadirAGrupo.TabIndex = 44
        Me.btAñadirAGrupo.TabStop = False
        Me.btAñadirAGrupo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAñadirAGrupo.UseVisualStyleBackColor = True
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(752, 606)
        Me.btCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 58
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(644, 606)
        Me.btAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 57
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'Mail
        '
        Me.Mail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Mail.Image = CType(resources.GetObject("Mail.Image"), System.Drawing.Image)
        Me.Mail.Location = New System.Drawing.Point(388, 77)
        Me.Mail.Margin = New System.Windows.Forms.Padding(4)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(24, 24)
        Me.Mail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Mail.TabIndex = 198
        Me.Mail.TabStop = False
        Me.Mail.Visible = False
        '
        'PiLupa5
        '
        Me.PiLupa5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa5.Image = CType(resources.GetObject("PiLupa5.Image"), System.Drawing.Image)
        Me.PiLupa5.Location = New System.Drawing.Point(828, 164)
        Me.PiLupa5.Margin = New System.Windows.Forms.Padding(4)
        Me.PiLupa5.Name = "PiLupa5"
        Me.PiLupa5.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa5.TabIndex = 201
        Me.PiLupa5.TabStop = False
        '
        'TextBoxTiendaVinculada
        '
        Me.TextBoxTiendaVinculada.Location = New System.Drawing.Point(582, 164)
        Me.TextBoxTiendaVinculada.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxTiendaVinculada.Name = "TextBoxTiendaVinculada"
        Me.TextBoxTiendaVinculada.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxTiendaVinculada.TabIndex = 23
        '
        'LbTiendaVinculada
        '
        Me.LbTiendaVinculada.AutoSize = True
        Me.LbTiendaVinculada.Location = New System.Drawing.Point(438, 166)
        Me.LbTiendaVinculada.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbTiendaVinculada.Name = "LbTiendaVinculada"
        Me.LbTiendaVinculada.Size = New System.Drawing.Size(112, 16)
        Me.LbTiendaVinculada.TabIndex = 22
        Me.LbTiendaVinculada.Text = "Tienda vinculada"
        '
        'CheckBoxBloquearListas
        '
        Me.CheckBoxBloquearListas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxBloquearListas.Location = New System.Drawing.Point(439, 223)
        Me.CheckBoxBloquearListas.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxBloquearListas.Name = "CheckBoxBloquearListas"
        Me.CheckBoxBloquearListas.Size = New System.Drawing.Size(157, 25)
        Me.CheckBoxBloquearListas.TabIndex = 26
        Me.CheckBoxBloquearListas.Text = "Bloquear editar listas"
        Me.CheckBoxBloquearListas.UseVisualStyleBackColor = True
        '
        'PiLupa6
        '
        Me.PiLupa6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa6.Image = CType(resources.GetObject("PiLupa6.Image"), System.Drawing.Image)
        Me.PiLupa6.Location = New System.Drawing.Point(828, 195)
        Me.PiLupa6.Margin = New System.Windows.Forms.Padding(4)
        Me.PiLupa6.Name = "PiLupa6"
        Me.PiLupa6.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa6.TabIndex = 204
        Me.PiLupa6.TabStop = False
        '
        'TextBoxTarifasAutorizadas
        '
        Me.TextBoxTarifasAutorizadas.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxTarifasAutorizadas.Location = New System.Drawing.Point(582, 195)
        Me.TextBoxTarifasAutorizadas.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxTarifasAutorizadas.Name = "TextBoxTarifasAutorizadas"
        Me.TextBoxTarifasAutorizadas.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxTarifasAutorizadas.TabIndex = 25
        '
        'LbTarifasAutorizadas
        '
        Me.LbTarifasAutorizadas.AutoSize = True
        Me.LbTarifasAutorizadas.Location = New System.Drawing.Point(438, 197)
        Me.LbTarifasAutorizadas.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LbTarifasAutorizadas.Name = "LbTarifasAutorizadas"
        Me.LbTarifasAutorizadas.Size = New System.Drawing.Size(123, 16)
        Me.LbTarifasAutorizadas.TabIndex = 24
        Me.LbTarifasAutorizadas.Text = "Tarifas autorizadas"
        '
        'TextBoxINI
        '
        Me.TextBoxINI.AcceptsReturn = True
        Me.TextBoxINI.Location = New System.Drawing.Point(96, 549)
        Me.TextBoxINI.Name = "TextBoxINI"
        Me.TextBoxINI.Size = New System.Drawing.Size(240, 22)
        Me.TextBoxINI.TabIndex = 51
        '
        'LabelINI
        '
        Me.LabelINI.AutoSize = True
        Me.LabelINI.Location = New System.Drawing.Point(13, 552)
        Me.LabelINI.Name = "LabelINI"
        Me.LabelINI.Size = New System.Drawing.Size(54, 16)
        Me.LabelINI.TabIndex = 50
        Me.LabelINI.Text = "Path INI"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.Location = New System.Drawing.Point(40, 529)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 16)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Contabilidad"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(19, 543)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(830, 2)
        Me.Label3.TabIndex = 49
        '
        'TextBoxPasswordTEN
        '
        Me.TextBoxPasswordTEN.AcceptsReturn = True
        Me.TextBoxPasswordTEN.Location = New System.Drawing.Point(474, 578)
        Me.TextBoxPasswordTEN.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxPasswordTEN.MaxLength = 50
        Me.TextBoxPasswordTEN.Name = "TextBoxPasswordTEN"
        Me.TextBoxPasswordTEN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswordTEN.Size = New System.Drawing.Size(177, 22)
        Me.TextBoxPasswordTEN.TabIndex = 55
        '
        'LabelPasswordTEN
        '
        Me.LabelPasswordTEN.AutoSize = True
        Me.LabelPasswordTEN.Location = New System.Drawing.Point(394, 581)
        Me.LabelPasswordTEN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPasswordTEN.Name = "LabelPasswordTEN"
        Me.LabelPasswordTEN.Size = New System.Drawing.Size(68, 16)
        Me.LabelPasswordTEN.TabIndex = 54
        Me.LabelPasswordTEN.Text = "Password"
        '
        'TextBoxUsuarioTEN
        '
        Me.TextBoxUsuarioTEN.AcceptsReturn = True
        Me.TextBoxUsuarioTEN.Location = New System.Drawing.Point(474, 549)
        Me.TextBoxUsuarioTEN.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUsuarioTEN.MaxLength = 50
        Me.TextBoxUsuarioTEN.Name = "TextBoxUsuarioTEN"
        Me.TextBoxUsuarioTEN.Size = New System.Drawing.Size(177, 22)
        Me.TextBoxUsuarioTEN.TabIndex = 53
        '
        'LabelUsuarioTEN
        '
        Me.LabelUsuarioTEN.AutoSize = True
        Me.LabelUsuarioTEN.Location = New System.Drawing.Point(394, 552)
        Me.LabelUsuarioTEN.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUsuarioTEN.Name = "LabelUsuarioTEN"
        Me.LabelUsuarioTEN.Size = New System.Drawing.Size(55, 16)
        Me.LabelUsuarioTEN.TabIndex = 52
        Me.LabelUsuarioTEN.Text = "Usuario"
        '
        'CheckBoxCredenciales
        '
        Me.CheckBoxCredenciales.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxCredenciales.Location = New System.Drawing.Point(663, 42)
        Me.CheckBoxCredenciales.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxCredenciales.Name = "CheckBoxCredenciales"
        Me.CheckBoxCredenciales.Size = New System.Drawing.Size(156, 25)
        Me.CheckBoxCredenciales.TabIndex = 15
        Me.CheckBoxCredenciales.Text = "Solicitar credenciales"
        Me.CheckBoxCredenciales.UseVisualStyleBackColor = True
        '
        'frmDataU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(869, 669)
        Me.Controls.Add(Me.CheckBoxCredenciales)
        Me.Controls.Add(Me.TextBoxPasswordTEN)
        Me.Controls.Add(Me.LabelPasswordTEN)
        Me.Controls.Add(Me.TextBoxUsuarioTEN)
        Me.Controls.Add(Me.LabelUsuarioTEN)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxINI)
        Me.Controls.Add(Me.LabelINI)
        Me.Controls.Add(Me.PiLupa6)
        Me.Controls.Add(Me.TextBoxTarifasAutorizadas)
        Me.Controls.Add(Me.LbTarifasAutorizadas)
        Me.Controls.Add(Me.CheckBoxBloquearListas)
        Me.Controls.Add(Me.PiLupa5)
        Me.Controls.Add(Me.TextBoxTiendaVinculada)
        Me.Controls.Add(Me.LbTiendaVinculada)
        Me.Controls.Add(Me.Mail)
        Me.Controls.Add(Me.TextBoxUltimaModificacion)
        Me.Controls.Add(Me.TextBoxPasswordSMTP)
        Me.Controls.Add(Me.LabelPasswordSMTP)
        Me.Controls.Add(Me.TextBoxPuertoSMTP)
        Me.Controls.Add(Me.LabelPuertoSMTP)
        Me.Controls.Add(Me.TextBoxUsuarioSMTP)
        Me.Controls.Add(Me.LabelUsuarioSMTP)
        Me.Controls.Add(Me.TextBoxServidorSMTP)
        Me.Controls.Add(Me.LabelServidorSMTP)
        Me.Controls.Add(Me.CheckBoxOutlook)
        Me.Controls.Add(Me.CheckBoxSMTP)
        Me.Controls.Add(Me.PiLupa4)
        Me.Controls.Add(Me.PiLupa3)
        Me.Controls.Add(Me.PiLupa2)
        Me.Controls.Add(Me.piLupa1)
        Me.Controls.Add(Me.CheckBoxVerCostesTiendas)
        Me.Controls.Add(Me.CheckBoxForzarNivel)
        Me.Controls.Add(Me.TextBoxSeriesAutorizadas)
        Me.Controls.Add(Me.LabelSeriesAutorizadas)
        Me.Controls.Add(Me.TextBoxTiendasStock)
        Me.Controls.Add(Me.LabelTiendasStock)
        Me.Controls.Add(Me.TextBoxTiendasAutorizadas)
        Me.Controls.Add(Me.LabelTiendasAutorizadas)
        Me.Controls.Add(Me.TextBoxDepartamento)
        Me.Controls.Add(Me.LabelDepartamento)
        Me.Controls.Add(Me.NivelSeguridad)
        Me.Controls.Add(Me.LabelNivel)
        Me.Controls.Add(Me.TextBoxFechaAlta)
        Me.Controls.Add(Me.LabelFechaAlta)
        Me.Controls.Add(Me.LabelMiembroDe)
        Me.Controls.Add(Me.LabelGrupos)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbCorreo)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.TextBoxFirma)
        Me.Controls.Add(Me.LabelFirma)
        Me.Controls.Add(Me.TextBoxEMail)
        Me.Controls.Add(Me.LabelEMail)
        Me.Controls.Add(Me.TextBoxNombre)
        Me.Controls.Add(Me.LabelNombre)
        Me.Controls.Add(Me.TextBoxUsuario)
        Me.Controls.Add(Me.LabelUsuario)
        Me.Controls.Add(Me.btCambiarContraseña)
        Me.Controls.Add(Me.btEliminarDeGrupo)
        Me.Controls.Add(Me.btAñadirAGrupo)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.ListGruposUsuario)
        Me.Controls.Add(Me.lvGrupos)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataU"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos Usuario"
        CType(Me.NivelSeguridad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvGrupos As System.Windows.Forms.ListView
    Friend WithEvents ListGruposUsuario As System.Windows.Forms.ListView
    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btAñadirAGrupo As System.Windows.Forms.Button
    Friend WithEvents btEliminarDeGrupo As System.Windows.Forms.Button
    Friend WithEvents btCambiarContraseña As System.Windows.Forms.Button
    Friend WithEvents TextBoxUsuario As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsuario As System.Windows.Forms.Label
    Friend WithEvents TextBoxNombre As System.Windows.Forms.TextBox
    Friend WithEvents LabelNombre As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxFirma As System.Windows.Forms.TextBox
    Friend WithEvents LabelFirma As System.Windows.Forms.Label
    Friend WithEvents lbCorreo As System.Windows.Forms.Label
    Friend WithEvents Line2 As System.Windows.Forms.Label
    Friend WithEvents LabelGrupos As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelMiembroDe As System.Windows.Forms.Label
    Friend WithEvents TextBoxFechaAlta As System.Windows.Forms.TextBox
    Friend WithEvents LabelFechaAlta As System.Windows.Forms.Label
    Friend WithEvents NivelSeguridad As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNivel As System.Windows.Forms.Label
    Friend WithEvents TextBoxDepartamento As System.Windows.Forms.TextBox
    Friend WithEvents LabelDepartamento As System.Windows.Forms.Label
    Friend WithEvents TextBoxTiendasAutorizadas As System.Windows.Forms.TextBox
    Friend WithEvents LabelTiendasAutorizadas As System.Windows.Forms.Label
    Friend WithEvents TextBoxTiendasStock As System.Windows.Forms.TextBox
    Friend WithEvents LabelTiendasStock As System.Windows.Forms.Label
    Friend WithEvents TextBoxSeriesAutorizadas As System.Windows.Forms.TextBox
    Friend WithEvents LabelSeriesAutorizadas As System.Windows.Forms.Label
    Friend WithEvents CheckBoxForzarNivel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVerCostesTiendas As System.Windows.Forms.CheckBox
    Friend WithEvents piLupa1 As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupa2 As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupa3 As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupa4 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBoxSMTP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxServidorSMTP As System.Windows.Forms.TextBox
    Friend WithEvents LabelServidorSMTP As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsuarioSMTP As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsuarioSMTP As System.Windows.Forms.Label
    Friend WithEvents TextBoxPuertoSMTP As System.Windows.Forms.TextBox
    Friend WithEvents LabelPuertoSMTP As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasswordSMTP As System.Windows.Forms.TextBox
    Friend WithEvents LabelPasswordSMTP As System.Windows.Forms.Label
    Friend WithEvents TextBoxUltimaModificacion As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Mail As System.Windows.Forms.PictureBox
    Friend WithEvents PiLupa5 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxTiendaVinculada As System.Windows.Forms.TextBox
    Friend WithEvents LbTiendaVinculada As System.Windows.Forms.Label
    Friend WithEvents CheckBoxBloquearListas As System.Windows.Forms.CheckBox
    Friend WithEvents PiLupa6 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxTarifasAutorizadas As System.Windows.Forms.TextBox
    Friend WithEvents LbTarifasAutorizadas As System.Windows.Forms.Label
    Friend WithEvents TextBoxINI As System.Windows.Forms.TextBox
    Friend WithEvents LabelINI As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasswordTEN As System.Windows.Forms.TextBox
    Friend WithEvents LabelPasswordTEN As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsuarioTEN As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsuarioTEN As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCredenciales As System.Windows.Forms.CheckBox
End Class
