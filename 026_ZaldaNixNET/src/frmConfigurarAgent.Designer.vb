Partial Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigurarAgent))
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.BD = New System.Windows.Forms.FolderBrowserDialog
        Me.TbPTareas = New System.Windows.Forms.TabControl
        Me.TBGenerales = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lbEmail = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btDoc = New System.Windows.Forms.Button
        Me.UPPeriodicidad = New System.Windows.Forms.NumericUpDown
        Me.lb28 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ckLog = New System.Windows.Forms.CheckBox
        Me.ckDeshabilitarServicio = New System.Windows.Forms.CheckBox
        Me.BtRuta = New System.Windows.Forms.Button
        Me.lb2 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.txtUbicacionCopia = New System.Windows.Forms.TextBox
        Me.lb4 = New System.Windows.Forms.Label
        Me.lb1 = New System.Windows.Forms.Label
        Me.ckCopia = New System.Windows.Forms.CheckBox
        Me.UDHoraActivaciones = New System.Windows.Forms.NumericUpDown
        Me.ckD = New System.Windows.Forms.CheckBox
        Me.ckS = New System.Windows.Forms.CheckBox
        Me.ckV = New System.Windows.Forms.CheckBox
        Me.ckJ = New System.Windows.Forms.CheckBox
        Me.ckX = New System.Windows.Forms.CheckBox
        Me.ckM = New System.Windows.Forms.CheckBox
        Me.ckL = New System.Windows.Forms.CheckBox
        Me.ckLanzarAct = New System.Windows.Forms.CheckBox
        Me.TBActualizaciones = New System.Windows.Forms.TabPage
        Me.lb10 = New System.Windows.Forms.Label
        Me.lb9 = New System.Windows.Forms.Label
        Me.lb8 = New System.Windows.Forms.Label
        Me.lb7 = New System.Windows.Forms.Label
        Me.lb6 = New System.Windows.Forms.Label
        Me.lb5 = New System.Windows.Forms.Label
        Me.ckRec = New System.Windows.Forms.CheckBox
        Me.ckPreciosCoste = New System.Windows.Forms.CheckBox
        Me.ckNov = New System.Windows.Forms.CheckBox
        Me.ckTarifas = New System.Windows.Forms.CheckBox
        Me.ckEfectos = New System.Windows.Forms.CheckBox
        Me.ckActPromo = New System.Windows.Forms.CheckBox
        Me.TBEliminaciones = New System.Windows.Forms.TabPage
        Me.UDEliminacionRegistros = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.ckEliminarEliminacionRegistros = New System.Windows.Forms.CheckBox
        Me.UDSincro = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.UDCinta = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ckEliminarErroresSincronizacion = New System.Windows.Forms.CheckBox
        Me.ckEliminarCintaControl = New System.Windows.Forms.CheckBox
        Me.UDLogs = New System.Windows.Forms.NumericUpDown
        Me.lb29 = New System.Windows.Forms.Label
        Me.ckEliminarLogs = New System.Windows.Forms.CheckBox
        Me.UDFic = New System.Windows.Forms.NumericUpDown
        Me.lb26 = New System.Windows.Forms.Label
        Me.UDCom = New System.Windows.Forms.NumericUpDown
        Me.lb25 = New System.Windows.Forms.Label
        Me.UDMensajes = New System.Windows.Forms.NumericUpDown
        Me.lb24 = New System.Windows.Forms.Label
        Me.UDAuditoria = New System.Windows.Forms.NumericUpDown
        Me.lb23 = New System.Windows.Forms.Label
        Me.lb30 = New System.Windows.Forms.Label
        Me.Line4 = New System.Windows.Forms.Label
        Me.ckEliminarBak = New System.Windows.Forms.CheckBox
        Me.ckEliminarCom = New System.Windows.Forms.CheckBox
        Me.ckEliminarMsn = New System.Windows.Forms.CheckBox
        Me.ckEliminarAud = New System.Windows.Forms.CheckBox
        Me.ckEliminarPre = New System.Windows.Forms.CheckBox
        Me.ckEliminarTemp = New System.Windows.Forms.CheckBox
        Me.TbProgamadas = New System.Windows.Forms.TabPage
        Me.BtEliminar = New System.Windows.Forms.Button
        Me.BtEditar = New System.Windows.Forms.Button
        Me.BTNuevo = New System.Windows.Forms.Button
        Me.GridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Flag = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Cierre = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Parametros = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TbOtros = New System.Windows.Forms.TabPage
        Me.lb27 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lb12 = New System.Windows.Forms.Label
        Me.UDAnularC = New System.Windows.Forms.NumericUpDown
        Me.lb22 = New System.Windows.Forms.Label
        Me.lb15 = New System.Windows.Forms.Label
        Me.lb19 = New System.Windows.Forms.Label
        Me.lb13 = New System.Windows.Forms.Label
        Me.lb17 = New System.Windows.Forms.Label
        Me.lb18 = New System.Windows.Forms.Label
        Me.lb20 = New System.Windows.Forms.Label
        Me.lb16 = New System.Windows.Forms.Label
        Me.lb21 = New System.Windows.Forms.Label
        Me.lb14 = New System.Windows.Forms.Label
        Me.DTChequeValor = New System.Windows.Forms.DateTimePicker
        Me.DTCheque = New System.Windows.Forms.DateTimePicker
        Me.UDPuntosMin = New System.Windows.Forms.NumericUpDown
        Me.UDGenerarCheque = New System.Windows.Forms.NumericUpDown
        Me.UDCheque = New System.Windows.Forms.NumericUpDown
        Me.UDPuntos = New System.Windows.Forms.NumericUpDown
        Me.ckCheque = New System.Windows.Forms.CheckBox
        Me.ckActPuntos = New System.Windows.Forms.CheckBox
        Me.TbCopias = New System.Windows.Forms.TabPage
        Me.BtEliminarCopia = New System.Windows.Forms.Button
        Me.BtEditarCopia = New System.Windows.Forms.Button
        Me.BtNuevaCopia = New System.Windows.Forms.Button
        Me.GVCopias = New System.Windows.Forms.DataGridView
        Me.Posicion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ubicacion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NombreCopia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Tablas = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Imagenes = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.TbPTareas.SuspendLayout()
        Me.TBGenerales.SuspendLayout()
        CType(Me.UPPeriodicidad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDHoraActivaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBActualizaciones.SuspendLayout()
        Me.TBEliminaciones.SuspendLayout()
        CType(Me.UDEliminacionRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDSincro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDCinta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDFic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDMensajes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDAuditoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbProgamadas.SuspendLayout()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbOtros.SuspendLayout()
        CType(Me.UDAnularC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDPuntosMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDGenerarCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDPuntos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbCopias.SuspendLayout()
        CType(Me.GVCopias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(524, 404)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 1
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(637, 404)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 2
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BD
        '
        Me.BD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'TbPTareas
        '
        Me.TbPTareas.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TbPTareas.Controls.Add(Me.TBGenerales)
        Me.TbPTareas.Controls.Add(Me.TBActualizaciones)
        Me.TbPTareas.Controls.Add(Me.TBEliminaciones)
        Me.TbPTareas.Controls.Add(Me.TbProgamadas)
        Me.TbPTareas.Controls.Add(Me.TbOtros)
        Me.TbPTareas.Controls.Add(Me.TbCopias)
        Me.TbPTareas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbPTareas.Location = New System.Drawing.Point(0, 8)
        Me.TbPTareas.Name = "TbPTareas"
        Me.TbPTareas.SelectedIndex = 0
        Me.TbPTareas.Size = New System.Drawing.Size(747, 394)
        Me.TbPTareas.TabIndex = 0
        '
        'TBGenerales
        '
        Me.TBGenerales.BackColor = System.Drawing.SystemColors.Control
        Me.TBGenerales.Controls.Add(Me.Label5)
        Me.TBGenerales.Controls.Add(Me.txtEmail)
        Me.TBGenerales.Controls.Add(Me.lbEmail)
        Me.TBGenerales.Controls.Add(Me.Label7)
        Me.TBGenerales.Controls.Add(Me.btDoc)
        Me.TBGenerales.Controls.Add(Me.UPPeriodicidad)
        Me.TBGenerales.Controls.Add(Me.lb28)
        Me.TBGenerales.Controls.Add(Me.Label2)
        Me.TBGenerales.Controls.Add(Me.Label1)
        Me.TBGenerales.Controls.Add(Me.ckLog)
        Me.TBGenerales.Controls.Add(Me.ckDeshabilitarServicio)
        Me.TBGenerales.Controls.Add(Me.BtRuta)
        Me.TBGenerales.Controls.Add(Me.lb2)
        Me.TBGenerales.Controls.Add(Me.Line2)
        Me.TBGenerales.Controls.Add(Me.Line1)
        Me.TBGenerales.Controls.Add(Me.txtUbicacionCopia)
        Me.TBGenerales.Controls.Add(Me.lb4)
        Me.TBGenerales.Controls.Add(Me.lb1)
        Me.TBGenerales.Controls.Add(Me.ckCopia)
        Me.TBGenerales.Controls.Add(Me.UDHoraActivaciones)
        Me.TBGenerales.Controls.Add(Me.ckD)
        Me.TBGenerales.Controls.Add(Me.ckS)
        Me.TBGenerales.Controls.Add(Me.ckV)
        Me.TBGenerales.Controls.Add(Me.ckJ)
        Me.TBGenerales.Controls.Add(Me.ckX)
        Me.TBGenerales.Controls.Add(Me.ckM)
        Me.TBGenerales.Controls.Add(Me.ckL)
        Me.TBGenerales.Controls.Add(Me.ckLanzarAct)
        Me.TBGenerales.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBGenerales.Location = New System.Drawing.Point(4, 28)
        Me.TBGenerales.Name = "TBGenerales"
        Me.TBGenerales.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGenerales.Size = New System.Drawing.Size(739, 362)
        Me.TBGenerales.TabIndex = 0
        Me.TBGenerales.Text = "GENERALES"
        Me.TBGenerales.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(498, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(223, 13)
        Me.Label5.TabIndex = 133
        Me.Label5.Text = "Separe por ; si notificar a más de una persona"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(195, 46)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(526, 22)
        Me.txtEmail.TabIndex = 132
        '
        'lbEmail
        '
        Me.lbEmail.AutoSize = True
        Me.lbEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEmail.Location = New System.Drawing.Point(24, 49)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(165, 16)
        Me.lbEmail.TabIndex = 131
        Me.lbEmail.Text = "E-mail para notificaciones:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label7.Location = New System.Drawing.Point(37, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(134, 16)
        Me.Label7.TabIndex = 128
        Me.Label7.Text = "Copias de seguridad"
        '
        'btDoc
        '
        Me.btDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDoc.Image = CType(resources.GetObject("btDoc.Image"), System.Drawing.Image)
        Me.btDoc.Location = New System.Drawing.Point(316, 319)
        Me.btDoc.Name = "btDoc"
        Me.btDoc.Size = New System.Drawing.Size(25, 25)
        Me.btDoc.TabIndex = 45
        Me.btDoc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btDoc.UseVisualStyleBackColor = True
        '
        'UPPeriodicidad
        '
        Me.UPPeriodicidad.Enabled = False
        Me.UPPeriodicidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UPPeriodicidad.Location = New System.Drawing.Point(354, 123)
        Me.UPPeriodicidad.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UPPeriodicidad.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UPPeriodicidad.Name = "UPPeriodicidad"
        Me.UPPeriodicidad.Size = New System.Drawing.Size(63, 22)
        Me.UPPeriodicidad.TabIndex = 8
        Me.UPPeriodicidad.Tag = "Entre 1 y 99 días..."
        Me.UPPeriodicidad.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb28
        '
        Me.lb28.AutoSize = True
        Me.lb28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb28.Location = New System.Drawing.Point(313, 129)
        Me.lb28.Name = "lb28"
        Me.lb28.Size = New System.Drawing.Size(205, 16)
        Me.lb28.TabIndex = 27
        Me.lb28.Text = "cada                            días, sólo los:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(23, 183)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(709, 2)
        Me.Label2.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.Location = New System.Drawing.Point(522, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(212, 15)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "L        M      X        J       V       S       D"
        '
        'ckLog
        '
        Me.ckLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckLog.Location = New System.Drawing.Point(27, 319)
        Me.ckLog.Name = "ckLog"
        Me.ckLog.Size = New System.Drawing.Size(270, 27)
        Me.ckLog.TabIndex = 24
        Me.ckLog.Text = "Habilitar Log extendido"
        Me.ckLog.UseVisualStyleBackColor = True
        '
        'ckDeshabilitarServicio
        '
        Me.ckDeshabilitarServicio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDeshabilitarServicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDeshabilitarServicio.Location = New System.Drawing.Point(490, 21)
        Me.ckDeshabilitarServicio.Name = "ckDeshabilitarServicio"
        Me.ckDeshabilitarServicio.Size = New System.Drawing.Size(231, 18)
        Me.ckDeshabilitarServicio.TabIndex = 23
        Me.ckDeshabilitarServicio.Text = "Deshabilitar el servicio"
        Me.ckDeshabilitarServicio.UseVisualStyleBackColor = True
        '
        'BtRuta
        '
        Me.BtRuta.Enabled = False
        Me.BtRuta.Image = CType(resources.GetObject("BtRuta.Image"), System.Drawing.Image)
        Me.BtRuta.Location = New System.Drawing.Point(701, 197)
        Me.BtRuta.Name = "BtRuta"
        Me.BtRuta.Size = New System.Drawing.Size(25, 23)
        Me.BtRuta.TabIndex = 22
        Me.BtRuta.UseVisualStyleBackColor = True
        '
        'lb2
        '
        Me.lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb2.Location = New System.Drawing.Point(37, 95)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(272, 16)
        Me.lb2.TabIndex = 18
        Me.lb2.Text = "Actualizar las últimas versiones de software"
        '
        'Line2
        '
        Me.Line2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line2.Location = New System.Drawing.Point(23, 103)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(709, 2)
        Me.Line2.TabIndex = 17
        '
        'Line1
        '
        Me.Line1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line1.Location = New System.Drawing.Point(23, 255)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(709, 2)
        Me.Line1.TabIndex = 16
        '
        'txtUbicacionCopia
        '
        Me.txtUbicacionCopia.Enabled = False
        Me.txtUbicacionCopia.Location = New System.Drawing.Point(386, 198)
        Me.txtUbicacionCopia.Name = "txtUbicacionCopia"
        Me.txtUbicacionCopia.Size = New System.Drawing.Size(309, 22)
        Me.txtUbicacionCopia.TabIndex = 15
        '
        'lb4
        '
        Me.lb4.AutoSize = True
        Me.lb4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb4.Location = New System.Drawing.Point(313, 204)
        Me.lb4.Name = "lb4"
        Me.lb4.Size = New System.Drawing.Size(72, 16)
        Me.lb4.TabIndex = 14
        Me.lb4.Text = "Ubicación:"
        '
        'lb1
        '
        Me.lb1.AutoSize = True
        Me.lb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb1.Location = New System.Drawing.Point(24, 21)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(377, 16)
        Me.lb1.TabIndex = 13
        Me.lb1.Text = "Hora de activación del servicio y ejecución de tareas"
        '
        'ckCopia
        '
        Me.ckCopia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCopia.Location = New System.Drawing.Point(27, 200)
        Me.ckCopia.Name = "ckCopia"
        Me.ckCopia.Size = New System.Drawing.Size(270, 20)
        Me.ckCopia.TabIndex = 12
        Me.ckCopia.Text = "Copia de seguridad de la base de datos"
        Me.ckCopia.UseVisualStyleBackColor = True
        '
        'UDHoraActivaciones
        '
        Me.UDHoraActivaciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UDHoraActivaciones.Location = New System.Drawing.Point(407, 17)
        Me.UDHoraActivaciones.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UDHoraActivaciones.Name = "UDHoraActivaciones"
        Me.UDHoraActivaciones.Size = New System.Drawing.Size(63, 22)
        Me.UDHoraActivaciones.TabIndex = 9
        Me.UDHoraActivaciones.Tag = "Entre las 0 y las 23 horas..."
        '
        'ckD
        '
        Me.ckD.AutoSize = True
        Me.ckD.Enabled = False
        Me.ckD.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckD.Location = New System.Drawing.Point(705, 132)
        Me.ckD.Name = "ckD"
        Me.ckD.Size = New System.Drawing.Size(13, 12)
        Me.ckD.TabIndex = 7
        Me.ckD.UseVisualStyleBackColor = True
        '
        'ckS
        '
        Me.ckS.AutoSize = True
        Me.ckS.Enabled = False
        Me.ckS.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckS.Location = New System.Drawing.Point(675, 132)
        Me.ckS.Name = "ckS"
        Me.ckS.Size = New System.Drawing.Size(13, 12)
        Me.ckS.TabIndex = 6
        Me.ckS.UseVisualStyleBackColor = True
        '
        'ckV
        '
        Me.ckV.AutoSize = True
        Me.ckV.Enabled = False
        Me.ckV.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckV.Location = New System.Drawing.Point(645, 132)
        Me.ckV.Name = "ckV"
        Me.ckV.Size = New System.Drawing.Size(13, 12)
        Me.ckV.TabIndex = 5
        Me.ckV.UseVisualStyleBackColor = True
        '
        'ckJ
        '
        Me.ckJ.AutoSize = True
        Me.ckJ.Enabled = False
        Me.ckJ.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckJ.Location = New System.Drawing.Point(615, 132)
        Me.ckJ.Name = "ckJ"
        Me.ckJ.Size = New System.Drawing.Size(13, 12)
        Me.ckJ.TabIndex = 4
        Me.ckJ.UseVisualStyleBackColor = True
        '
        'ckX
        '
        Me.ckX.AutoSize = True
        Me.ckX.Enabled = False
        Me.ckX.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckX.Location = New System.Drawing.Point(585, 132)
        Me.ckX.Name = "ckX"
        Me.ckX.Size = New System.Drawing.Size(13, 12)
        Me.ckX.TabIndex = 3
        Me.ckX.UseVisualStyleBackColor = True
        '
        'ckM
        '
        Me.ckM.AutoSize = True
        Me.ckM.Enabled = False
        Me.ckM.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckM.Location = New System.Drawing.Point(555, 132)
        Me.ckM.Name = "ckM"
        Me.ckM.Size = New System.Drawing.Size(13, 12)
        Me.ckM.TabIndex = 2
        Me.ckM.UseVisualStyleBackColor = True
        '
        'ckL
        '
        Me.ckL.AutoSize = True
        Me.ckL.Enabled = False
        Me.ckL.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ckL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckL.Location = New System.Drawing.Point(525, 132)
        Me.ckL.Name = "ckL"
        Me.ckL.Size = New System.Drawing.Size(13, 12)
        Me.ckL.TabIndex = 1
        Me.ckL.UseVisualStyleBackColor = True
        '
        'ckLanzarAct
        '
        Me.ckLanzarAct.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLanzarAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckLanzarAct.Location = New System.Drawing.Point(23, 126)
        Me.ckLanzarAct.Name = "ckLanzarAct"
        Me.ckLanzarAct.Size = New System.Drawing.Size(274, 17)
        Me.ckLanzarAct.TabIndex = 0
        Me.ckLanzarAct.Text = "Lanzar actualizaciones automáticas"
        Me.ckLanzarAct.UseVisualStyleBackColor = True
        '
        'TBActualizaciones
        '
        Me.TBActualizaciones.BackColor = System.Drawing.Color.Transparent
        Me.TBActualizaciones.Controls.Add(Me.lb10)
        Me.TBActualizaciones.Controls.Add(Me.lb9)
        Me.TBActualizaciones.Controls.Add(Me.lb8)
        Me.TBActualizaciones.Controls.Add(Me.lb7)
        Me.TBActualizaciones.Controls.Add(Me.lb6)
        Me.TBActualizaciones.Controls.Add(Me.lb5)
        Me.TBActualizaciones.Controls.Add(Me.ckRec)
        Me.TBActualizaciones.Controls.Add(Me.ckPreciosCoste)
        Me.TBActualizaciones.Controls.Add(Me.ckNov)
        Me.TBActualizaciones.Controls.Add(Me.ckTarifas)
        Me.TBActualizaciones.Controls.Add(Me.ckEfectos)
        Me.TBActualizaciones.Controls.Add(Me.ckActPromo)
        Me.TBActualizaciones.Location = New System.Drawing.Point(4, 28)
        Me.TBActualizaciones.Name = "TBActualizaciones"
        Me.TBActualizaciones.Padding = New System.Windows.Forms.Padding(3)
        Me.TBActualizaciones.Size = New System.Drawing.Size(739, 362)
        Me.TBActualizaciones.TabIndex = 1
        Me.TBActualizaciones.Text = "ACTUALIZACIONES"
        Me.TBActualizaciones.UseVisualStyleBackColor = True
        '
        'lb10
        '
        Me.lb10.AutoSize = True
        Me.lb10.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb10.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb10.Location = New System.Drawing.Point(258, 233)
        Me.lb10.Name = "lb10"
        Me.lb10.Size = New System.Drawing.Size(364, 15)
        Me.lb10.TabIndex = 25
        Me.lb10.Text = "Recalcula los documentos de tienda, según el cliente de facturación de ésta."
        '
        'lb9
        '
        Me.lb9.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb9.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb9.Location = New System.Drawing.Point(258, 191)
        Me.lb9.Name = "lb9"
        Me.lb9.Size = New System.Drawing.Size(464, 42)
        Me.lb9.TabIndex = 24
        Me.lb9.Text = "Realiza el recálculo del precio de coste medio y real para todos los artículos cu" & _
            "yo precio de coste real ha sido modificado."
        '
        'lb8
        '
        Me.lb8.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb8.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb8.Location = New System.Drawing.Point(258, 142)
        Me.lb8.Name = "lb8"
        Me.lb8.Size = New System.Drawing.Size(453, 40)
        Me.lb8.TabIndex = 23
        Me.lb8.Text = "Desactiva la situación de 'Novedad' de los artículos, según la fecha de ésta y " & _
            "el valor de 'DiasNovedad' de la configuración empresa archivo."
        '
        'lb7
        '
        Me.lb7.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb7.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb7.Location = New System.Drawing.Point(258, 100)
        Me.lb7.Name = "lb7"
        Me.lb7.Size = New System.Drawing.Size(464, 35)
        Me.lb7.TabIndex = 22
        Me.lb7.Text = "Basándose en la fecha desactiva las tarifas caducadas y activa las que entran en " & _
            "vigor para enviar dichos cambios a las tiendas (sólo funciona con la versión RS " & _
            "y disponer de tiendas)."
        '
        'lb6
        '
        Me.lb6.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb6.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb6.Location = New System.Drawing.Point(258, 59)
        Me.lb6.Name = "lb6"
        Me.lb6.Size = New System.Drawing.Size(464, 32)
        Me.lb6.TabIndex = 21
        Me.lb6.Text = "Modifica la situación de los efectos basandose en los parámetros establecidos en " & _
            "la configuración de tesorería en el apartado de cancelación cartera."
        '
        'lb5
        '
        Me.lb5.AutoSize = True
        Me.lb5.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb5.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb5.Location = New System.Drawing.Point(258, 29)
        Me.lb5.Name = "lb5"
        Me.lb5.Size = New System.Drawing.Size(457, 15)
        Me.lb5.TabIndex = 20
        Me.lb5.Text = "Basándose en la fecha, desactiva las promociones caducadas y activa las que entra" & _
            "n en vigor."
        '
        'ckRec
        '
        Me.ckRec.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckRec.Location = New System.Drawing.Point(36, 230)
        Me.ckRec.Name = "ckRec"
        Me.ckRec.Size = New System.Drawing.Size(212, 20)
        Me.ckRec.TabIndex = 6
        Me.ckRec.Text = "Recalcular documentos tienda"
        Me.ckRec.UseVisualStyleBackColor = True
        '
        'ckPreciosCoste
        '
        Me.ckPreciosCoste.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckPreciosCoste.Location = New System.Drawing.Point(36, 188)
        Me.ckPreciosCoste.Name = "ckPreciosCoste"
        Me.ckPreciosCoste.Size = New System.Drawing.Size(212, 20)
        Me.ckPreciosCoste.TabIndex = 5
        Me.ckPreciosCoste.Text = "Actualizar precios de coste"
        Me.ckPreciosCoste.UseVisualStyleBackColor = True
        '
        'ckNov
        '
        Me.ckNov.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckNov.Location = New System.Drawing.Point(36, 148)
        Me.ckNov.Name = "ckNov"
        Me.ckNov.Size = New System.Drawing.Size(212, 20)
        Me.ckNov.TabIndex = 4
        Me.ckNov.Text = "Quitar 'Novedad' en artículos"
        Me.ckNov.UseVisualStyleBackColor = True
        '
        'ckTarifas
        '
        Me.ckTarifas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTarifas.Location = New System.Drawing.Point(36, 108)
        Me.ckTarifas.Name = "ckTarifas"
        Me.ckTarifas.Size = New System.Drawing.Size(212, 20)
        Me.ckTarifas.TabIndex = 3
        Me.ckTarifas.Text = "Activar tarifas"
        Me.ckTarifas.UseVisualStyleBackColor = True
        '
        'ckEfectos
        '
        Me.ckEfectos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEfectos.Location = New System.Drawing.Point(36, 67)
        Me.ckEfectos.Name = "ckEfectos"
        Me.ckEfectos.Size = New System.Drawing.Size(212, 20)
        Me.ckEfectos.TabIndex = 2
        Me.ckEfectos.Text = "Cambio situación efectos"
        Me.ckEfectos.UseVisualStyleBackColor = True
        '
        'ckActPromo
        '
        Me.ckActPromo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckActPromo.Location = New System.Drawing.Point(36, 28)
        Me.ckActPromo.Name = "ckActPromo"
        Me.ckActPromo.Size = New System.Drawing.Size(212, 20)
        Me.ckActPromo.TabIndex = 1
        Me.ckActPromo.Text = "Actualizar promociones"
        Me.ckActPromo.UseVisualStyleBackColor = True
        '
        'TBEliminaciones
        '
        Me.TBEliminaciones.BackColor = System.Drawing.Color.Transparent
        Me.TBEliminaciones.Controls.Add(Me.UDEliminacionRegistros)
        Me.TBEliminaciones.Controls.Add(Me.Label11)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarEliminacionRegistros)
        Me.TBEliminaciones.Controls.Add(Me.UDSincro)
        Me.TBEliminaciones.Controls.Add(Me.Label6)
        Me.TBEliminaciones.Controls.Add(Me.UDCinta)
        Me.TBEliminaciones.Controls.Add(Me.Label8)
        Me.TBEliminaciones.Controls.Add(Me.Label9)
        Me.TBEliminaciones.Controls.Add(Me.Label10)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarErroresSincronizacion)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarCintaControl)
        Me.TBEliminaciones.Controls.Add(Me.UDLogs)
        Me.TBEliminaciones.Controls.Add(Me.lb29)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarLogs)
        Me.TBEliminaciones.Controls.Add(Me.UDFic)
        Me.TBEliminaciones.Controls.Add(Me.lb26)
        Me.TBEliminaciones.Controls.Add(Me.UDCom)
        Me.TBEliminaciones.Controls.Add(Me.lb25)
        Me.TBEliminaciones.Controls.Add(Me.UDMensajes)
        Me.TBEliminaciones.Controls.Add(Me.lb24)
        Me.TBEliminaciones.Controls.Add(Me.UDAuditoria)
        Me.TBEliminaciones.Controls.Add(Me.lb23)
        Me.TBEliminaciones.Controls.Add(Me.lb30)
        Me.TBEliminaciones.Controls.Add(Me.Line4)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarBak)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarCom)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarMsn)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarAud)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarPre)
        Me.TBEliminaciones.Controls.Add(Me.ckEliminarTemp)
        Me.TBEliminaciones.Location = New System.Drawing.Point(4, 28)
        Me.TBEliminaciones.Name = "TBEliminaciones"
        Me.TBEliminaciones.Padding = New System.Windows.Forms.Padding(3)
        Me.TBEliminaciones.Size = New System.Drawing.Size(739, 362)
        Me.TBEliminaciones.TabIndex = 2
        Me.TBEliminaciones.Text = "ELIMINACIONES"
        Me.TBEliminaciones.UseVisualStyleBackColor = True
        '
        'UDEliminacionRegistros
        '
        Me.UDEliminacionRegistros.Enabled = False
        Me.UDEliminacionRegistros.Location = New System.Drawing.Point(449, 120)
        Me.UDEliminacionRegistros.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDEliminacionRegistros.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDEliminacionRegistros.Name = "UDEliminacionRegistros"
        Me.UDEliminacionRegistros.Size = New System.Drawing.Size(63, 22)
        Me.UDEliminacionRegistros.TabIndex = 10
        Me.UDEliminacionRegistros.Tag = ""
        Me.UDEliminacionRegistros.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(363, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(208, 16)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "anteriores a                            mes/es"
        '
        'ckEliminarEliminacionRegistros
        '
        Me.ckEliminarEliminacionRegistros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarEliminacionRegistros.Location = New System.Drawing.Point(40, 125)
        Me.ckEliminarEliminacionRegistros.Name = "ckEliminarEliminacionRegistros"
        Me.ckEliminarEliminacionRegistros.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarEliminacionRegistros.TabIndex = 8
        Me.ckEliminarEliminacionRegistros.Text = "Eliminar tabla 'Eliminación Registros' "
        Me.ckEliminarEliminacionRegistros.UseVisualStyleBackColor = True
        '
        'UDSincro
        '
        Me.UDSincro.Enabled = False
        Me.UDSincro.Location = New System.Drawing.Point(451, 313)
        Me.UDSincro.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UDSincro.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDSincro.Name = "UDSincro"
        Me.UDSincro.Size = New System.Drawing.Size(63, 22)
        Me.UDSincro.TabIndex = 29
        Me.UDSincro.Tag = ""
        Me.UDSincro.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(365, 319)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(205, 16)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "anteriores a                           mes/es"
        '
        'UDCinta
        '
        Me.UDCinta.Enabled = False
        Me.UDCinta.Location = New System.Drawing.Point(451, 287)
        Me.UDCinta.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDCinta.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDCinta.Name = "UDCinta"
        Me.UDCinta.Size = New System.Drawing.Size(63, 22)
        Me.UDCinta.TabIndex = 26
        Me.UDCinta.Tag = ""
        Me.UDCinta.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(365, 294)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(205, 16)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "anteriores a                           mes/es"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label9.Location = New System.Drawing.Point(50, 266)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Tpv"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label10.Location = New System.Drawing.Point(38, 280)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(645, 2)
        Me.Label10.TabIndex = 23
        '
        'ckEliminarErroresSincronizacion
        '
        Me.ckEliminarErroresSincronizacion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarErroresSincronizacion.Location = New System.Drawing.Point(42, 319)
        Me.ckEliminarErroresSincronizacion.Name = "ckEliminarErroresSincronizacion"
        Me.ckEliminarErroresSincronizacion.Size = New System.Drawing.Size(303, 18)
        Me.ckEliminarErroresSincronizacion.TabIndex = 27
        Me.ckEliminarErroresSincronizacion.Text = "Eliminar errores de sincronización"
        Me.ckEliminarErroresSincronizacion.UseVisualStyleBackColor = True
        '
        'ckEliminarCintaControl
        '
        Me.ckEliminarCintaControl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarCintaControl.Location = New System.Drawing.Point(42, 294)
        Me.ckEliminarCintaControl.Name = "ckEliminarCintaControl"
        Me.ckEliminarCintaControl.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarCintaControl.TabIndex = 24
        Me.ckEliminarCintaControl.Text = "Eliminar cinta de control"
        Me.ckEliminarCintaControl.UseVisualStyleBackColor = True
        '
        'UDLogs
        '
        Me.UDLogs.Enabled = False
        Me.UDLogs.Location = New System.Drawing.Point(449, 146)
        Me.UDLogs.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDLogs.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDLogs.Name = "UDLogs"
        Me.UDLogs.Size = New System.Drawing.Size(63, 22)
        Me.UDLogs.TabIndex = 13
        Me.UDLogs.Tag = ""
        Me.UDLogs.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb29
        '
        Me.lb29.AutoSize = True
        Me.lb29.Location = New System.Drawing.Point(363, 151)
        Me.lb29.Name = "lb29"
        Me.lb29.Size = New System.Drawing.Size(208, 16)
        Me.lb29.TabIndex = 12
        Me.lb29.Text = "anteriores a                            mes/es"
        '
        'ckEliminarLogs
        '
        Me.ckEliminarLogs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarLogs.Location = New System.Drawing.Point(40, 151)
        Me.ckEliminarLogs.Name = "ckEliminarLogs"
        Me.ckEliminarLogs.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarLogs.TabIndex = 11
        Me.ckEliminarLogs.Text = "Eliminar ficheros temporales (LOG)"
        Me.ckEliminarLogs.UseVisualStyleBackColor = True
        '
        'UDFic
        '
        Me.UDFic.Enabled = False
        Me.UDFic.Location = New System.Drawing.Point(449, 228)
        Me.UDFic.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UDFic.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDFic.Name = "UDFic"
        Me.UDFic.Size = New System.Drawing.Size(63, 22)
        Me.UDFic.TabIndex = 21
        Me.UDFic.Tag = ""
        Me.UDFic.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb26
        '
        Me.lb26.AutoSize = True
        Me.lb26.Location = New System.Drawing.Point(363, 234)
        Me.lb26.Name = "lb26"
        Me.lb26.Size = New System.Drawing.Size(190, 16)
        Me.lb26.TabIndex = 20
        Me.lb26.Text = "anteriores a                           dia/s"
        '
        'UDCom
        '
        Me.UDCom.Enabled = False
        Me.UDCom.Location = New System.Drawing.Point(449, 202)
        Me.UDCom.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDCom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDCom.Name = "UDCom"
        Me.UDCom.Size = New System.Drawing.Size(63, 22)
        Me.UDCom.TabIndex = 18
        Me.UDCom.Tag = ""
        Me.UDCom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb25
        '
        Me.lb25.AutoSize = True
        Me.lb25.Location = New System.Drawing.Point(363, 209)
        Me.lb25.Name = "lb25"
        Me.lb25.Size = New System.Drawing.Size(205, 16)
        Me.lb25.TabIndex = 17
        Me.lb25.Text = "anteriores a                           mes/es"
        '
        'UDMensajes
        '
        Me.UDMensajes.Enabled = False
        Me.UDMensajes.Location = New System.Drawing.Point(449, 94)
        Me.UDMensajes.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDMensajes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDMensajes.Name = "UDMensajes"
        Me.UDMensajes.Size = New System.Drawing.Size(63, 22)
        Me.UDMensajes.TabIndex = 7
        Me.UDMensajes.Tag = ""
        Me.UDMensajes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb24
        '
        Me.lb24.AutoSize = True
        Me.lb24.Location = New System.Drawing.Point(363, 100)
        Me.lb24.Name = "lb24"
        Me.lb24.Size = New System.Drawing.Size(208, 16)
        Me.lb24.TabIndex = 6
        Me.lb24.Text = "anteriores a                            mes/es"
        '
        'UDAuditoria
        '
        Me.UDAuditoria.Enabled = False
        Me.UDAuditoria.Location = New System.Drawing.Point(449, 68)
        Me.UDAuditoria.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDAuditoria.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UDAuditoria.Name = "UDAuditoria"
        Me.UDAuditoria.Size = New System.Drawing.Size(63, 22)
        Me.UDAuditoria.TabIndex = 4
        Me.UDAuditoria.Tag = ""
        Me.UDAuditoria.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lb23
        '
        Me.lb23.AutoSize = True
        Me.lb23.Location = New System.Drawing.Point(363, 75)
        Me.lb23.Name = "lb23"
        Me.lb23.Size = New System.Drawing.Size(208, 16)
        Me.lb23.TabIndex = 3
        Me.lb23.Text = "anteriores a                            mes/es"
        '
        'lb30
        '
        Me.lb30.AutoSize = True
        Me.lb30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb30.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb30.Location = New System.Drawing.Point(48, 181)
        Me.lb30.Name = "lb30"
        Me.lb30.Size = New System.Drawing.Size(108, 16)
        Me.lb30.TabIndex = 14
        Me.lb30.Text = "Comunicaciones"
        '
        'Line4
        '
        Me.Line4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line4.Location = New System.Drawing.Point(36, 195)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(645, 2)
        Me.Line4.TabIndex = 15
        '
        'ckEliminarBak
        '
        Me.ckEliminarBak.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarBak.Location = New System.Drawing.Point(40, 234)
        Me.ckEliminarBak.Name = "ckEliminarBak"
        Me.ckEliminarBak.Size = New System.Drawing.Size(303, 18)
        Me.ckEliminarBak.TabIndex = 19
        Me.ckEliminarBak.Text = "Eliminar ficheros BAK de las comunicaciones"
        Me.ckEliminarBak.UseVisualStyleBackColor = True
        '
        'ckEliminarCom
        '
        Me.ckEliminarCom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarCom.Location = New System.Drawing.Point(40, 209)
        Me.ckEliminarCom.Name = "ckEliminarCom"
        Me.ckEliminarCom.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarCom.TabIndex = 16
        Me.ckEliminarCom.Text = "Eliminar eventos comunicaciones"
        Me.ckEliminarCom.UseVisualStyleBackColor = True
        '
        'ckEliminarMsn
        '
        Me.ckEliminarMsn.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarMsn.Location = New System.Drawing.Point(40, 100)
        Me.ckEliminarMsn.Name = "ckEliminarMsn"
        Me.ckEliminarMsn.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarMsn.TabIndex = 5
        Me.ckEliminarMsn.Text = "Eliminar mensajes"
        Me.ckEliminarMsn.UseVisualStyleBackColor = True
        '
        'ckEliminarAud
        '
        Me.ckEliminarAud.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarAud.Location = New System.Drawing.Point(40, 75)
        Me.ckEliminarAud.Name = "ckEliminarAud"
        Me.ckEliminarAud.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarAud.TabIndex = 2
        Me.ckEliminarAud.Text = "Eliminar eventos auditoría"
        Me.ckEliminarAud.UseVisualStyleBackColor = True
        '
        'ckEliminarPre
        '
        Me.ckEliminarPre.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarPre.Location = New System.Drawing.Point(40, 50)
        Me.ckEliminarPre.Name = "ckEliminarPre"
        Me.ckEliminarPre.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarPre.TabIndex = 1
        Me.ckEliminarPre.Text = "Eliminar presupuestos caducados"
        Me.ckEliminarPre.UseVisualStyleBackColor = True
        '
        'ckEliminarTemp
        '
        Me.ckEliminarTemp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarTemp.Location = New System.Drawing.Point(40, 25)
        Me.ckEliminarTemp.Name = "ckEliminarTemp"
        Me.ckEliminarTemp.Size = New System.Drawing.Size(303, 20)
        Me.ckEliminarTemp.TabIndex = 0
        Me.ckEliminarTemp.Text = "Eliminar temporales"
        Me.ckEliminarTemp.UseVisualStyleBackColor = True
        '
        'TbProgamadas
        '
        Me.TbProgamadas.Controls.Add(Me.BtEliminar)
        Me.TbProgamadas.Controls.Add(Me.BtEditar)
        Me.TbProgamadas.Controls.Add(Me.BTNuevo)
        Me.TbProgamadas.Controls.Add(Me.GridView)
        Me.TbProgamadas.Location = New System.Drawing.Point(4, 28)
        Me.TbProgamadas.Name = "TbProgamadas"
        Me.TbProgamadas.Size = New System.Drawing.Size(739, 362)
        Me.TbProgamadas.TabIndex = 3
        Me.TbProgamadas.Text = "PROGRAMADAS"
        Me.TbProgamadas.UseVisualStyleBackColor = True
        '
        'BtEliminar
        '
        Me.BtEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEliminar.Image = CType(resources.GetObject("BtEliminar.Image"), System.Drawing.Image)
        Me.BtEliminar.Location = New System.Drawing.Point(633, 141)
        Me.BtEliminar.Name = "BtEliminar"
        Me.BtEliminar.Size = New System.Drawing.Size(97, 51)
        Me.BtEliminar.TabIndex = 8
        Me.BtEliminar.Text = "Eliminar"
        Me.BtEliminar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtEliminar.UseVisualStyleBackColor = True
        '
        'BtEditar
        '
        Me.BtEditar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEditar.Image = CType(resources.GetObject("BtEditar.Image"), System.Drawing.Image)
        Me.BtEditar.Location = New System.Drawing.Point(633, 78)
        Me.BtEditar.Name = "BtEditar"
        Me.BtEditar.Size = New System.Drawing.Size(97, 51)
        Me.BtEditar.TabIndex = 7
        Me.BtEditar.Text = "Editar"
        Me.BtEditar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtEditar.UseVisualStyleBackColor = True
        '
        'BTNuevo
        '
        Me.BTNuevo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNuevo.Image = CType(resources.GetObject("BTNuevo.Image"), System.Drawing.Image)
        Me.BTNuevo.Location = New System.Drawing.Point(633, 16)
        Me.BTNuevo.Name = "BTNuevo"
        Me.BTNuevo.Size = New System.Drawing.Size(97, 51)
        Me.BTNuevo.TabIndex = 6
        Me.BTNuevo.Text = "Nuevo"
        Me.BTNuevo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BTNuevo.UseVisualStyleBackColor = True
        '
        'GridView
        '
        Me.GridView.AllowUserToAddRows = False
        Me.GridView.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn1, Me.Flag, Me.Cierre, Me.Parametros})
        Me.GridView.Location = New System.Drawing.Point(9, 16)
        Me.GridView.MultiSelect = False
        Me.GridView.Name = "GridView"
        Me.GridView.ReadOnly = True
        Me.GridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridView.Size = New System.Drawing.Size(608, 334)
        Me.GridView.TabIndex = 5
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.FillWeight = 450.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Aplicacion"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn2.HeaderText = "Hora"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 63
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Activada"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.Width = 67
        '
        'Flag
        '
        Me.Flag.HeaderText = "Flag"
        Me.Flag.Name = "Flag"
        Me.Flag.ReadOnly = True
        Me.Flag.Visible = False
        '
        'Cierre
        '
        Me.Cierre.HeaderText = "Cierre"
        Me.Cierre.Name = "Cierre"
        Me.Cierre.ReadOnly = True
        Me.Cierre.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Cierre.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Cierre.Visible = False
        '
        'Parametros
        '
        Me.Parametros.HeaderText = "Parametros"
        Me.Parametros.Name = "Parametros"
        Me.Parametros.ReadOnly = True
        Me.Parametros.Visible = False
        '
        'TbOtros
        '
        Me.TbOtros.Controls.Add(Me.lb27)
        Me.TbOtros.Controls.Add(Me.Label3)
        Me.TbOtros.Controls.Add(Me.Label4)
        Me.TbOtros.Controls.Add(Me.lb12)
        Me.TbOtros.Controls.Add(Me.UDAnularC)
        Me.TbOtros.Controls.Add(Me.lb22)
        Me.TbOtros.Controls.Add(Me.lb15)
        Me.TbOtros.Controls.Add(Me.lb19)
        Me.TbOtros.Controls.Add(Me.lb13)
        Me.TbOtros.Controls.Add(Me.lb17)
        Me.TbOtros.Controls.Add(Me.lb18)
        Me.TbOtros.Controls.Add(Me.lb20)
        Me.TbOtros.Controls.Add(Me.lb16)
        Me.TbOtros.Controls.Add(Me.lb21)
        Me.TbOtros.Controls.Add(Me.lb14)
        Me.TbOtros.Controls.Add(Me.DTChequeValor)
        Me.TbOtros.Controls.Add(Me.DTCheque)
        Me.TbOtros.Controls.Add(Me.UDPuntosMin)
        Me.TbOtros.Controls.Add(Me.UDGenerarCheque)
        Me.TbOtros.Controls.Add(Me.UDCheque)
        Me.TbOtros.Controls.Add(Me.UDPuntos)
        Me.TbOtros.Controls.Add(Me.ckCheque)
        Me.TbOtros.Controls.Add(Me.ckActPuntos)
        Me.TbOtros.Location = New System.Drawing.Point(4, 28)
        Me.TbOtros.Name = "TbOtros"
        Me.TbOtros.Padding = New System.Windows.Forms.Padding(3)
        Me.TbOtros.Size = New System.Drawing.Size(739, 362)
        Me.TbOtros.TabIndex = 4
        Me.TbOtros.Text = "OTROS"
        Me.TbOtros.UseVisualStyleBackColor = True
        '
        'lb27
        '
        Me.lb27.AutoSize = True
        Me.lb27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb27.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb27.Location = New System.Drawing.Point(21, 19)
        Me.lb27.Name = "lb27"
        Me.lb27.Size = New System.Drawing.Size(80, 16)
        Me.lb27.TabIndex = 60
        Me.lb27.Text = "Fidelización"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(15, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(709, 2)
        Me.Label3.TabIndex = 61
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label4.Location = New System.Drawing.Point(9, -53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(654, 2)
        Me.Label4.TabIndex = 59
        '
        'lb12
        '
        Me.lb12.AutoSize = True
        Me.lb12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lb12.Location = New System.Drawing.Point(21, 51)
        Me.lb12.Name = "lb12"
        Me.lb12.Size = New System.Drawing.Size(456, 16)
        Me.lb12.TabIndex = 58
        Me.lb12.Text = "La siguiente configuración de fidelización, sólo es valida para la CENTRAL."
        '
        'UDAnularC
        '
        Me.UDAnularC.Enabled = False
        Me.UDAnularC.Location = New System.Drawing.Point(561, 311)
        Me.UDAnularC.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.UDAnularC.Name = "UDAnularC"
        Me.UDAnularC.Size = New System.Drawing.Size(63, 22)
        Me.UDAnularC.TabIndex = 43
        Me.UDAnularC.Tag = ""
        '
        'lb22
        '
        Me.lb22.AutoSize = True
        Me.lb22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb22.Location = New System.Drawing.Point(204, 317)
        Me.lb22.Name = "lb22"
        Me.lb22.Size = New System.Drawing.Size(481, 16)
        Me.lb22.TabIndex = 57
        Me.lb22.Text = "Anular caducidad si existe actividad durante el/los último/s                        " & _
            "  mes/es."
        '
        'lb15
        '
        Me.lb15.AutoSize = True
        Me.lb15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb15.Location = New System.Drawing.Point(204, 148)
        Me.lb15.Name = "lb15"
        Me.lb15.Size = New System.Drawing.Size(129, 16)
        Me.lb15.TabIndex = 56
        Me.lb15.Text = "Caducidad (meses):"
        '
        'lb19
        '
        Me.lb19.AutoSize = True
        Me.lb19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb19.Location = New System.Drawing.Point(204, 231)
        Me.lb19.Name = "lb19"
        Me.lb19.Size = New System.Drawing.Size(135, 16)
        Me.lb19.TabIndex = 55
        Me.lb19.Text = "Fecha último cheque:"
        '
        'lb13
        '
        Me.lb13.AutoSize = True
        Me.lb13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb13.Location = New System.Drawing.Point(204, 87)
        Me.lb13.Name = "lb13"
        Me.lb13.Size = New System.Drawing.Size(129, 16)
        Me.lb13.TabIndex = 54
        Me.lb13.Text = "Caducidad (meses):"
        '
        'lb17
        '
        Me.lb17.AutoSize = True
        Me.lb17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb17.Location = New System.Drawing.Point(204, 176)
        Me.lb17.Name = "lb17"
        Me.lb17.Size = New System.Drawing.Size(146, 16)
        Me.lb17.TabIndex = 53
        Me.lb17.Text = "Generar cada (meses):"
        '
        'lb18
        '
        Me.lb18.AutoSize = True
        Me.lb18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb18.Location = New System.Drawing.Point(204, 204)
        Me.lb18.Name = "lb18"
        Me.lb18.Size = New System.Drawing.Size(105, 16)
        Me.lb18.TabIndex = 52
        Me.lb18.Text = "Puntos mínimos:"
        '
        'lb20
        '
        Me.lb20.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb20.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb20.Location = New System.Drawing.Point(467, 231)
        Me.lb20.Name = "lb20"
        Me.lb20.Size = New System.Drawing.Size(236, 51)
        Me.lb20.TabIndex = 51
        Me.lb20.Text = "Indica a qué fecha se generarán los cheques y hasta que fecha valor seleccionará " & _
            "los puntos para la generación."
        '
        'lb16
        '
        Me.lb16.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb16.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb16.Location = New System.Drawing.Point(444, 139)
        Me.lb16.Name = "lb16"
        Me.lb16.Size = New System.Drawing.Size(259, 55)
        Me.lb16.TabIndex = 50
        Me.lb16.Text = "Genera un cheque regalo cada x meses si el valor de puntos es superior al indicad" & _
            "o, también cancela los cheques caducados."
        '
        'lb21
        '
        Me.lb21.AutoSize = True
        Me.lb21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lb21.Location = New System.Drawing.Point(204, 262)
        Me.lb21.Name = "lb21"
        Me.lb21.Size = New System.Drawing.Size(162, 16)
        Me.lb21.TabIndex = 49
        Me.lb21.Text = "Puntos acumulados hasta"
        '
        'lb14
        '
        Me.lb14.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb14.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb14.Location = New System.Drawing.Point(444, 84)
        Me.lb14.Name = "lb14"
        Me.lb14.Size = New System.Drawing.Size(259, 54)
        Me.lb14.TabIndex = 48
        Me.lb14.Text = "Cancela los puntos caducados de los clientes fidelizados, generando a su vez, si " & _
            "está activado, un cheque regalo."
        '
        'DTChequeValor
        '
        Me.DTChequeValor.CustomFormat = ""
        Me.DTChequeValor.Enabled = False
        Me.DTChequeValor.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTChequeValor.Location = New System.Drawing.Point(372, 262)
        Me.DTChequeValor.Name = "DTChequeValor"
        Me.DTChequeValor.Size = New System.Drawing.Size(89, 22)
        Me.DTChequeValor.TabIndex = 45
        Me.DTChequeValor.Value = New Date(2009, 12, 16, 0, 0, 0, 0)
        '
        'DTCheque
        '
        Me.DTCheque.CustomFormat = ""
        Me.DTCheque.Enabled = False
        Me.DTCheque.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTCheque.Location = New System.Drawing.Point(372, 231)
        Me.DTCheque.Name = "DTCheque"
        Me.DTCheque.Size = New System.Drawing.Size(89, 22)
        Me.DTCheque.TabIndex = 44
        Me.DTCheque.Value = New Date(2009, 12, 16, 0, 0, 0, 0)
        '
        'UDPuntosMin
        '
        Me.UDPuntosMin.Enabled = False
        Me.UDPuntosMin.Location = New System.Drawing.Point(372, 198)
        Me.UDPuntosMin.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.UDPuntosMin.Name = "UDPuntosMin"
        Me.UDPuntosMin.Size = New System.Drawing.Size(63, 22)
        Me.UDPuntosMin.TabIndex = 42
        Me.UDPuntosMin.Tag = "Entre 1 y 99 días..."
        '
        'UDGenerarCheque
        '
        Me.UDGenerarCheque.Enabled = False
        Me.UDGenerarCheque.Location = New System.Drawing.Point(372, 170)
        Me.UDGenerarCheque.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.UDGenerarCheque.Name = "UDGenerarCheque"
        Me.UDGenerarCheque.Size = New System.Drawing.Size(63, 22)
        Me.UDGenerarCheque.TabIndex = 41
        Me.UDGenerarCheque.Tag = ""
        '
        'UDCheque
        '
        Me.UDCheque.Enabled = False
        Me.UDCheque.Location = New System.Drawing.Point(372, 142)
        Me.UDCheque.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.UDCheque.Name = "UDCheque"
        Me.UDCheque.Size = New System.Drawing.Size(63, 22)
        Me.UDCheque.TabIndex = 40
        Me.UDCheque.Tag = ""
        '
        'UDPuntos
        '
        Me.UDPuntos.Enabled = False
        Me.UDPuntos.Location = New System.Drawing.Point(372, 84)
        Me.UDPuntos.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.UDPuntos.Name = "UDPuntos"
        Me.UDPuntos.Size = New System.Drawing.Size(63, 22)
        Me.UDPuntos.TabIndex = 39
        Me.UDPuntos.Tag = ""
        '
        'ckCheque
        '
        Me.ckCheque.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCheque.Location = New System.Drawing.Point(13, 147)
        Me.ckCheque.Name = "ckCheque"
        Me.ckCheque.Size = New System.Drawing.Size(172, 20)
        Me.ckCheque.TabIndex = 38
        Me.ckCheque.Text = "Generar cheque regalo"
        Me.ckCheque.UseVisualStyleBackColor = True
        '
        'ckActPuntos
        '
        Me.ckActPuntos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckActPuntos.Location = New System.Drawing.Point(13, 86)
        Me.ckActPuntos.Name = "ckActPuntos"
        Me.ckActPuntos.Size = New System.Drawing.Size(172, 20)
        Me.ckActPuntos.TabIndex = 37
        Me.ckActPuntos.Text = "Actualizar puntos cliente"
        Me.ckActPuntos.UseVisualStyleBackColor = True
        '
        'TbCopias
        '
        Me.TbCopias.Controls.Add(Me.BtEliminarCopia)
        Me.TbCopias.Controls.Add(Me.BtEditarCopia)
        Me.TbCopias.Controls.Add(Me.BtNuevaCopia)
        Me.TbCopias.Controls.Add(Me.GVCopias)
        Me.TbCopias.Location = New System.Drawing.Point(4, 28)
        Me.TbCopias.Name = "TbCopias"
        Me.TbCopias.Size = New System.Drawing.Size(739, 362)
        Me.TbCopias.TabIndex = 5
        Me.TbCopias.Text = "OTRAS COPIAS"
        Me.TbCopias.UseVisualStyleBackColor = True
        '
        'BtEliminarCopia
        '
        Me.BtEliminarCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEliminarCopia.Image = CType(resources.GetObject("BtEliminarCopia.Image"), System.Drawing.Image)
        Me.BtEliminarCopia.Location = New System.Drawing.Point(633, 141)
        Me.BtEliminarCopia.Name = "BtEliminarCopia"
        Me.BtEliminarCopia.Size = New System.Drawing.Size(97, 51)
        Me.BtEliminarCopia.TabIndex = 138
        Me.BtEliminarCopia.Text = "Eliminar"
        Me.BtEliminarCopia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtEliminarCopia.UseVisualStyleBackColor = True
        '
        'BtEditarCopia
        '
        Me.BtEditarCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEditarCopia.Image = CType(resources.GetObject("BtEditarCopia.Image"), System.Drawing.Image)
        Me.BtEditarCopia.Location = New System.Drawing.Point(633, 78)
        Me.BtEditarCopia.Name = "BtEditarCopia"
        Me.BtEditarCopia.Size = New System.Drawing.Size(97, 51)
        Me.BtEditarCopia.TabIndex = 137
        Me.BtEditarCopia.Text = "Editar"
        Me.BtEditarCopia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtEditarCopia.UseVisualStyleBackColor = True
        '
        'BtNuevaCopia
        '
        Me.BtNuevaCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtNuevaCopia.Image = CType(resources.GetObject("BtNuevaCopia.Image"), System.Drawing.Image)
        Me.BtNuevaCopia.Location = New System.Drawing.Point(633, 16)
        Me.BtNuevaCopia.Name = "BtNuevaCopia"
        Me.BtNuevaCopia.Size = New System.Drawing.Size(97, 51)
        Me.BtNuevaCopia.TabIndex = 136
        Me.BtNuevaCopia.Text = "Nuevo"
        Me.BtNuevaCopia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtNuevaCopia.UseVisualStyleBackColor = True
        '
        'GVCopias
        '
        Me.GVCopias.AllowUserToAddRows = False
        Me.GVCopias.BackgroundColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GVCopias.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Posicion, Me.DataGridViewTextBoxColumn3, Me.Ubicacion, Me.NombreCopia, Me.Tablas, Me.Imagenes})
        Me.GVCopias.Location = New System.Drawing.Point(9, 16)
        Me.GVCopias.MultiSelect = False
        Me.GVCopias.Name = "GVCopias"
        Me.GVCopias.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GVCopias.Size = New System.Drawing.Size(608, 334)
        Me.GVCopias.TabIndex = 6
        '
        'Posicion
        '
        Me.Posicion.HeaderText = "Posicion"
        Me.Posicion.Name = "Posicion"
        Me.Posicion.ReadOnly = True
        Me.Posicion.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Base de datos"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'Ubicacion
        '
        Me.Ubicacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Ubicacion.HeaderText = "Ubicacion"
        Me.Ubicacion.Name = "Ubicacion"
        Me.Ubicacion.ReadOnly = True
        '
        'NombreCopia
        '
        Me.NombreCopia.HeaderText = "Nombre Copia"
        Me.NombreCopia.Name = "NombreCopia"
        Me.NombreCopia.ReadOnly = True
        Me.NombreCopia.Width = 150
        '
        'Tablas
        '
        Me.Tablas.HeaderText = "Tablas"
        Me.Tablas.Name = "Tablas"
        Me.Tablas.ReadOnly = True
        Me.Tablas.Visible = False
        '
        'Imagenes
        '
        Me.Imagenes.HeaderText = "Imagenes"
        Me.Imagenes.Name = "Imagenes"
        Me.Imagenes.ReadOnly = True
        Me.Imagenes.Visible = False
        '
        'frmConfigurarAgent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(750, 461)
        Me.Controls.Add(Me.TbPTareas)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigurarAgent"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración de tareas"
        Me.TbPTareas.ResumeLayout(False)
        Me.TBGenerales.ResumeLayout(False)
        Me.TBGenerales.PerformLayout()
        CType(Me.UPPeriodicidad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDHoraActivaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBActualizaciones.ResumeLayout(False)
        Me.TBActualizaciones.PerformLayout()
        Me.TBEliminaciones.ResumeLayout(False)
        Me.TBEliminaciones.PerformLayout()
        CType(Me.UDEliminacionRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDSincro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDCinta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDLogs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDFic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDMensajes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDAuditoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbProgamadas.ResumeLayout(False)
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbOtros.ResumeLayout(False)
        Me.TbOtros.PerformLayout()
        CType(Me.UDAnularC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDPuntosMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDGenerarCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDPuntos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbCopias.ResumeLayout(False)
        CType(Me.GVCopias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
