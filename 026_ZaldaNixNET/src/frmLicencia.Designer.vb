<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicencia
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicencia))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lbLic0 = New System.Windows.Forms.Label
        Me.lbProd = New System.Windows.Forms.Label
        Me.lbdemo = New System.Windows.Forms.Label
        Me.lbLic3 = New System.Windows.Forms.Label
        Me.lbLic2 = New System.Windows.Forms.Label
        Me.lbLic5 = New System.Windows.Forms.Label
        Me.lbLic4 = New System.Windows.Forms.Label
        Me.lbLic1 = New System.Windows.Forms.Label
        Me.lbNoReg = New System.Windows.Forms.Label
        Me.GB = New System.Windows.Forms.GroupBox
        Me.ckFabricacion = New System.Windows.Forms.CheckBox
        Me.ckTesoreria = New System.Windows.Forms.CheckBox
        Me.ckTerminales = New System.Windows.Forms.CheckBox
        Me.ckPromociones = New System.Windows.Forms.CheckBox
        Me.ckNumSerie = New System.Windows.Forms.CheckBox
        Me.ckCRM = New System.Windows.Forms.CheckBox
        Me.ckFranquicias = New System.Windows.Forms.CheckBox
        Me.ckFidelizacion = New System.Windows.Forms.CheckBox
        Me.ckTallas = New System.Windows.Forms.CheckBox
        Me.lbLic6 = New System.Windows.Forms.Label
        Me.lbLic7 = New System.Windows.Forms.Label
        Me.lbnumusuarios = New System.Windows.Forms.Label
        Me.lbNumtiendas = New System.Windows.Forms.Label
        Me.BtCerrar = New System.Windows.Forms.Button
        Me.lbSerie = New System.Windows.Forms.Label
        Me.lbRegistro = New System.Windows.Forms.Label
        Me.lbActivacion = New System.Windows.Forms.Label
        Me.lbActualizacion = New System.Windows.Forms.Label
        Me.lbLic8 = New System.Windows.Forms.Label
        Me.lbLic9 = New System.Windows.Forms.Label
        Me.lbempresa = New System.Windows.Forms.Label
        Me.lbusuario = New System.Windows.Forms.Label
        Me.lbLicenciaWeb = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(401, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lbLic0
        '
        Me.lbLic0.AutoSize = True
        Me.lbLic0.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic0.Location = New System.Drawing.Point(5, 118)
        Me.lbLic0.Name = "lbLic0"
        Me.lbLic0.Size = New System.Drawing.Size(73, 18)
        Me.lbLic0.TabIndex = 2
        Me.lbLic0.Text = "Producto:"
        '
        'lbProd
        '
        Me.lbProd.AutoSize = True
        Me.lbProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProd.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbProd.Location = New System.Drawing.Point(84, 118)
        Me.lbProd.Name = "lbProd"
        Me.lbProd.Size = New System.Drawing.Size(27, 18)
        Me.lbProd.TabIndex = 3
        Me.lbProd.Text = "Vg"
        '
        'lbdemo
        '
        Me.lbdemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdemo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbdemo.Location = New System.Drawing.Point(12, 141)
        Me.lbdemo.Name = "lbdemo"
        Me.lbdemo.Size = New System.Drawing.Size(379, 26)
        Me.lbdemo.TabIndex = 4
        Me.lbdemo.Text = "VERSIÓN DEMO"
        Me.lbdemo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbLic3
        '
        Me.lbLic3.AutoSize = True
        Me.lbLic3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic3.Location = New System.Drawing.Point(5, 287)
        Me.lbLic3.Name = "lbLic3"
        Me.lbLic3.Size = New System.Drawing.Size(140, 18)
        Me.lbLic3.TabIndex = 5
        Me.lbLic3.Text = "Número de registro:"
        '
        'lbLic2
        '
        Me.lbLic2.AutoSize = True
        Me.lbLic2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic2.Location = New System.Drawing.Point(5, 257)
        Me.lbLic2.Name = "lbLic2"
        Me.lbLic2.Size = New System.Drawing.Size(122, 18)
        Me.lbLic2.TabIndex = 6
        Me.lbLic2.Text = "Número de serie:"
        '
        'lbLic5
        '
        Me.lbLic5.AutoSize = True
        Me.lbLic5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic5.Location = New System.Drawing.Point(5, 347)
        Me.lbLic5.Name = "lbLic5"
        Me.lbLic5.Size = New System.Drawing.Size(167, 18)
        Me.lbLic5.TabIndex = 8
        Me.lbLic5.Text = "Derechos actualización:"
        '
        'lbLic4
        '
        Me.lbLic4.AutoSize = True
        Me.lbLic4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic4.Location = New System.Drawing.Point(5, 316)
        Me.lbLic4.Name = "lbLic4"
        Me.lbLic4.Size = New System.Drawing.Size(139, 18)
        Me.lbLic4.TabIndex = 9
        Me.lbLic4.Text = "Clave de activación:"
        Me.lbLic4.Visible = False
        '
        'lbLic1
        '
        Me.lbLic1.AutoSize = True
        Me.lbLic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic1.Location = New System.Drawing.Point(5, 172)
        Me.lbLic1.Name = "lbLic1"
        Me.lbLic1.Size = New System.Drawing.Size(171, 18)
        Me.lbLic1.TabIndex = 13
        Me.lbLic1.Text = "Registrado a nombre de:"
        '
        'lbNoReg
        '
        Me.lbNoReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNoReg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbNoReg.Location = New System.Drawing.Point(5, 190)
        Me.lbNoReg.Name = "lbNoReg"
        Me.lbNoReg.Size = New System.Drawing.Size(396, 56)
        Me.lbNoReg.TabIndex = 14
        Me.lbNoReg.Text = "TelviZa"
        Me.lbNoReg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GB
        '
        Me.GB.Controls.Add(Me.ckFabricacion)
        Me.GB.Controls.Add(Me.ckTesoreria)
        Me.GB.Controls.Add(Me.ckTerminales)
        Me.GB.Controls.Add(Me.ckPromociones)
        Me.GB.Controls.Add(Me.ckNumSerie)
        Me.GB.Controls.Add(Me.ckCRM)
        Me.GB.Controls.Add(Me.ckFranquicias)
        Me.GB.Controls.Add(Me.ckFidelizacion)
        Me.GB.Controls.Add(Me.ckTallas)
        Me.GB.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB.ForeColor = System.Drawing.Color.Black
        Me.GB.Location = New System.Drawing.Point(7, 375)
        Me.GB.Name = "GB"
        Me.GB.Size = New System.Drawing.Size(388, 166)
        Me.GB.TabIndex = 15
        Me.GB.TabStop = False
        Me.GB.Text = "Módulos"
        '
        'ckFabricacion
        '
        Me.ckFabricacion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFabricacion.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckFabricacion.Location = New System.Drawing.Point(203, 105)
        Me.ckFabricacion.Name = "ckFabricacion"
        Me.ckFabricacion.Size = New System.Drawing.Size(178, 22)
        Me.ckFabricacion.TabIndex = 8
        Me.ckFabricacion.Text = "Fabricación"
        Me.ckFabricacion.UseVisualStyleBackColor = True
        '
        'ckTesoreria
        '
        Me.ckTesoreria.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTesoreria.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckTesoreria.Location = New System.Drawing.Point(4, 55)
        Me.ckTesoreria.Name = "ckTesoreria"
        Me.ckTesoreria.Size = New System.Drawing.Size(178, 22)
        Me.ckTesoreria.TabIndex = 7
        Me.ckTesoreria.Text = "Tesoreria y terceros"
        Me.ckTesoreria.UseVisualStyleBackColor = True
        '
        'ckTerminales
        '
        Me.ckTerminales.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTerminales.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckTerminales.Location = New System.Drawing.Point(4, 105)
        Me.ckTerminales.Name = "ckTerminales"
        Me.ckTerminales.Size = New System.Drawing.Size(178, 22)
        Me.ckTerminales.TabIndex = 6
        Me.ckTerminales.Text = "Terminales portátiles"
        Me.ckTerminales.UseVisualStyleBackColor = True
        '
        'ckPromociones
        '
        Me.ckPromociones.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckPromociones.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckPromociones.Location = New System.Drawing.Point(4, 130)
        Me.ckPromociones.Name = "ckPromociones"
        Me.ckPromociones.Size = New System.Drawing.Size(178, 22)
        Me.ckPromociones.TabIndex = 5
        Me.ckPromociones.Text = "Promociones"
        Me.ckPromociones.UseVisualStyleBackColor = True
        '
        'ckNumSerie
        '
        Me.ckNumSerie.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckNumSerie.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckNumSerie.Location = New System.Drawing.Point(203, 55)
        Me.ckNumSerie.Name = "ckNumSerie"
        Me.ckNumSerie.Size = New System.Drawing.Size(178, 22)
        Me.ckNumSerie.TabIndex = 4
        Me.ckNumSerie.Text = "Nº series, lotes, packs"
        Me.ckNumSerie.UseVisualStyleBackColor = True
        '
        'ckCRM
        '
        Me.ckCRM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCRM.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckCRM.Location = New System.Drawing.Point(203, 30)
        Me.ckCRM.Name = "ckCRM"
        Me.ckCRM.Size = New System.Drawing.Size(178, 22)
        Me.ckCRM.TabIndex = 3
        Me.ckCRM.Text = "CRM"
        Me.ckCRM.UseVisualStyleBackColor = True
        '
        'ckFranquicias
        '
        Me.ckFranquicias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFranquicias.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckFranquicias.Location = New System.Drawing.Point(4, 80)
        Me.ckFranquicias.Name = "ckFranquicias"
        Me.ckFranquicias.Size = New System.Drawing.Size(178, 22)
        Me.ckFranquicias.TabIndex = 2
        Me.ckFranquicias.Text = "Franquicias"
        Me.ckFranquicias.UseVisualStyleBackColor = True
        '
        'ckFidelizacion
        '
        Me.ckFidelizacion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFidelizacion.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckFidelizacion.Location = New System.Drawing.Point(203, 80)
        Me.ckFidelizacion.Name = "ckFidelizacion"
        Me.ckFidelizacion.Size = New System.Drawing.Size(178, 22)
        Me.ckFidelizacion.TabIndex = 1
        Me.ckFidelizacion.Text = "Fidelización clientes"
        Me.ckFidelizacion.UseVisualStyleBackColor = True
        '
        'ckTallas
        '
        Me.ckTallas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTallas.ForeColor = System.Drawing.SystemColors.Highlight
        Me.ckTallas.Location = New System.Drawing.Point(4, 30)
        Me.ckTallas.Name = "ckTallas"
        Me.ckTallas.Size = New System.Drawing.Size(178, 22)
        Me.ckTallas.TabIndex = 0
        Me.ckTallas.Text = "Tallas y colores"
        Me.ckTallas.UseVisualStyleBackColor = True
        '
        'lbLic6
        '
        Me.lbLic6.AutoSize = True
        Me.lbLic6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic6.Location = New System.Drawing.Point(5, 556)
        Me.lbLic6.Name = "lbLic6"
        Me.lbLic6.Size = New System.Drawing.Size(163, 18)
        Me.lbLic6.TabIndex = 16
        Me.lbLic6.Text = "Nº usuarios (sesiones):"
        '
        'lbLic7
        '
        Me.lbLic7.AutoSize = True
        Me.lbLic7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic7.Location = New System.Drawing.Point(216, 556)
        Me.lbLic7.Name = "lbLic7"
        Me.lbLic7.Size = New System.Drawing.Size(67, 18)
        Me.lbLic7.TabIndex = 17
        Me.lbLic7.Text = "Nº Tpv's:"
        '
        'lbnumusuarios
        '
        Me.lbnumusuarios.AutoSize = True
        Me.lbnumusuarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbnumusuarios.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbnumusuarios.Location = New System.Drawing.Point(175, 556)
        Me.lbnumusuarios.Name = "lbnumusuarios"
        Me.lbnumusuarios.Size = New System.Drawing.Size(16, 18)
        Me.lbnumusuarios.TabIndex = 18
        Me.lbnumusuarios.Text = "5"
        '
        'lbNumtiendas
        '
        Me.lbNumtiendas.AutoSize = True
        Me.lbNumtiendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumtiendas.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbNumtiendas.Location = New System.Drawing.Point(289, 556)
        Me.lbNumtiendas.Name = "lbNumtiendas"
        Me.lbNumtiendas.Size = New System.Drawing.Size(16, 18)
        Me.lbNumtiendas.TabIndex = 19
        Me.lbNumtiendas.Text = "7"
        '
        'BtCerrar
        '
        Me.BtCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCerrar.Image = CType(resources.GetObject("BtCerrar.Image"), System.Drawing.Image)
        Me.BtCerrar.Location = New System.Drawing.Point(298, 587)
        Me.BtCerrar.Name = "BtCerrar"
        Me.BtCerrar.Size = New System.Drawing.Size(97, 50)
        Me.BtCerrar.TabIndex = 37
        Me.BtCerrar.Text = "Salir"
        Me.BtCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCerrar.UseVisualStyleBackColor = True
        '
        'lbSerie
        '
        Me.lbSerie.AutoSize = True
        Me.lbSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSerie.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbSerie.Location = New System.Drawing.Point(175, 257)
        Me.lbSerie.Name = "lbSerie"
        Me.lbSerie.Size = New System.Drawing.Size(88, 18)
        Me.lbSerie.TabIndex = 38
        Me.lbSerie.Text = "1112135045"
        '
        'lbRegistro
        '
        Me.lbRegistro.AutoSize = True
        Me.lbRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRegistro.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbRegistro.Location = New System.Drawing.Point(175, 287)
        Me.lbRegistro.Name = "lbRegistro"
        Me.lbRegistro.Size = New System.Drawing.Size(88, 18)
        Me.lbRegistro.TabIndex = 39
        Me.lbRegistro.Text = "1112135045"
        '
        'lbActivacion
        '
        Me.lbActivacion.AutoSize = True
        Me.lbActivacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActivacion.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbActivacion.Location = New System.Drawing.Point(175, 316)
        Me.lbActivacion.Name = "lbActivacion"
        Me.lbActivacion.Size = New System.Drawing.Size(88, 18)
        Me.lbActivacion.TabIndex = 40
        Me.lbActivacion.Text = "1112135045"
        Me.lbActivacion.Visible = False
        '
        'lbActualizacion
        '
        Me.lbActualizacion.AutoSize = True
        Me.lbActualizacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActualizacion.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbActualizacion.Location = New System.Drawing.Point(175, 347)
        Me.lbActualizacion.Name = "lbActualizacion"
        Me.lbActualizacion.Size = New System.Drawing.Size(123, 18)
        Me.lbActualizacion.TabIndex = 41
        Me.lbActualizacion.Text = "Hasta 25/12/2003"
        '
        'lbLic8
        '
        Me.lbLic8.AutoSize = True
        Me.lbLic8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic8.Location = New System.Drawing.Point(5, 200)
        Me.lbLic8.Name = "lbLic8"
        Me.lbLic8.Size = New System.Drawing.Size(72, 18)
        Me.lbLic8.TabIndex = 42
        Me.lbLic8.Text = "Empresa:"
        '
        'lbLic9
        '
        Me.lbLic9.AutoSize = True
        Me.lbLic9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLic9.Location = New System.Drawing.Point(5, 228)
        Me.lbLic9.Name = "lbLic9"
        Me.lbLic9.Size = New System.Drawing.Size(64, 18)
        Me.lbLic9.TabIndex = 43
        Me.lbLic9.Text = "Usuario:"
        '
        'lbempresa
        '
        Me.lbempresa.AutoSize = True
        Me.lbempresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbempresa.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbempresa.Location = New System.Drawing.Point(175, 200)
        Me.lbempresa.Name = "lbempresa"
        Me.lbempresa.Size = New System.Drawing.Size(68, 18)
        Me.lbempresa.TabIndex = 44
        Me.lbempresa.Text = "Empresa"
        '
        'lbusuario
        '
        Me.lbusuario.AutoSize = True
        Me.lbusuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbusuario.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbusuario.Location = New System.Drawing.Point(175, 228)
        Me.lbusuario.Name = "lbusuario"
        Me.lbusuario.Size = New System.Drawing.Size(60, 18)
        Me.lbusuario.TabIndex = 45
        Me.lbusuario.Text = "Usuario"
        '
        'lbLicenciaWeb
        '
        Me.lbLicenciaWeb.AutoSize = True
        Me.lbLicenciaWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLicenciaWeb.Location = New System.Drawing.Point(295, 120)
        Me.lbLicenciaWeb.Name = "lbLicenciaWeb"
        Me.lbLicenciaWeb.Size = New System.Drawing.Size(102, 16)
        Me.lbLicenciaWeb.TabIndex = 46
        Me.lbLicenciaWeb.Text = "Licencia Web"
        Me.lbLicenciaWeb.Visible = False
        '
        'frmLicencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 640)
        Me.Controls.Add(Me.lbLicenciaWeb)
        Me.Controls.Add(Me.lbusuario)
        Me.Controls.Add(Me.lbempresa)
        Me.Controls.Add(Me.lbLic9)
        Me.Controls.Add(Me.lbLic8)
        Me.Controls.Add(Me.lbActualizacion)
        Me.Controls.Add(Me.lbActivacion)
        Me.Controls.Add(Me.lbRegistro)
        Me.Controls.Add(Me.lbSerie)
        Me.Controls.Add(Me.BtCerrar)
        Me.Controls.Add(Me.lbNumtiendas)
        Me.Controls.Add(Me.lbnumusuarios)
        Me.Controls.Add(Me.lbLic7)
        Me.Controls.Add(Me.lbLic6)
        Me.Controls.Add(Me.GB)
        Me.Controls.Add(Me.lbNoReg)
        Me.Controls.Add(Me.lbLic1)
        Me.Controls.Add(Me.lbLic4)
        Me.Controls.Add(Me.lbLic5)
        Me.Controls.Add(Me.lbLic2)
        Me.Controls.Add(Me.lbLic3)
        Me.Controls.Add(Me.lbdemo)
        Me.Controls.Add(Me.lbProd)
        Me.Controls.Add(Me.lbLic0)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licencia del producto"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbLic0 As System.Windows.Forms.Label
    Friend WithEvents lbProd As System.Windows.Forms.Label
    Friend WithEvents lbdemo As System.Windows.Forms.Label
    Friend WithEvents lbLic3 As System.Windows.Forms.Label
    Friend WithEvents lbLic2 As System.Windows.Forms.Label
    Friend WithEvents lbLic5 As System.Windows.Forms.Label
    Friend WithEvents lbLic4 As System.Windows.Forms.Label
    Friend WithEvents lbLic1 As System.Windows.Forms.Label
    Friend WithEvents lbNoReg As System.Windows.Forms.Label
    Friend WithEvents GB As System.Windows.Forms.GroupBox
    Friend WithEvents ckTallas As System.Windows.Forms.CheckBox
    Friend WithEvents ckTesoreria As System.Windows.Forms.CheckBox
    Friend WithEvents ckTerminales As System.Windows.Forms.CheckBox
    Friend WithEvents ckPromociones As System.Windows.Forms.CheckBox
    Friend WithEvents ckNumSerie As System.Windows.Forms.CheckBox
    Friend WithEvents ckCRM As System.Windows.Forms.CheckBox
    Friend WithEvents ckFranquicias As System.Windows.Forms.CheckBox
    Friend WithEvents ckFidelizacion As System.Windows.Forms.CheckBox
    Friend WithEvents ckFabricacion As System.Windows.Forms.CheckBox
    Friend WithEvents lbLic6 As System.Windows.Forms.Label
    Friend WithEvents lbLic7 As System.Windows.Forms.Label
    Friend WithEvents lbnumusuarios As System.Windows.Forms.Label
    Friend WithEvents lbNumtiendas As System.Windows.Forms.Label
    Friend WithEvents BtCerrar As System.Windows.Forms.Button
    Friend WithEvents lbSerie As System.Windows.Forms.Label
    Friend WithEvents lbRegistro As System.Windows.Forms.Label
    Friend WithEvents lbActivacion As System.Windows.Forms.Label
    Friend WithEvents lbActualizacion As System.Windows.Forms.Label
    Friend WithEvents lbLic8 As System.Windows.Forms.Label
    Friend WithEvents lbLic9 As System.Windows.Forms.Label
    Friend WithEvents lbempresa As System.Windows.Forms.Label
    Friend WithEvents lbusuario As System.Windows.Forms.Label
    Friend WithEvents lbLicenciaWeb As System.Windows.Forms.Label
End Class
