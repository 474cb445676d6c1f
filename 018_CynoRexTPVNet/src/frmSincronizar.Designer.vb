<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSincronizar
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSincronizar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lkVerLog = New System.Windows.Forms.LinkLabel
        Me.btVgeCOM = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckForzarSinc = New DevExpress.XtraEditors.CheckEdit
        Me.dtFecha = New DevExpress.XtraEditors.DateEdit
        Me.btAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbSincronizar = New DevExpress.XtraEditors.LabelControl
        Me.ckIniciar = New DevExpress.XtraEditors.CheckEdit
        Me.ckBicho = New DevExpress.XtraEditors.CheckEdit
        Me.ckVenta = New DevExpress.XtraEditors.CheckEdit
        Me.ckInact = New DevExpress.XtraEditors.CheckEdit
        Me.lbIniciar = New DevExpress.XtraEditors.LabelControl
        Me.lbBicho = New DevExpress.XtraEditors.LabelControl
        Me.lbVenta = New DevExpress.XtraEditors.LabelControl
        Me.lbInact = New DevExpress.XtraEditors.LabelControl
        Me.lkOpciones = New System.Windows.Forms.LinkLabel
        CType(Me.ckForzarSinc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtFecha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckIniciar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBicho.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVenta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckInact.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(425, 322)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(103, 51)
        Me.BtSalir.TabIndex = 55
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtSincronizar
        '
        Me.BtSincronizar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSincronizar.Appearance.Options.UseFont = True
        Me.BtSincronizar.Appearance.Options.UseTextOptions = True
        Me.BtSincronizar.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtSincronizar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSincronizar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSincronizar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSincronizar.ImageAutoScale = False
        Me.BtSincronizar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSincronizar.ImageButton = Nothing
        Me.BtSincronizar.ImageDrawBorder = False
        Me.BtSincronizar.ImagePadding = 0
        Me.BtSincronizar.Location = New System.Drawing.Point(425, 12)
        Me.BtSincronizar.MultiLineIfImageNull = True
        Me.BtSincronizar.Name = "BtSincronizar"
        Me.BtSincronizar.Size = New System.Drawing.Size(103, 93)
        Me.BtSincronizar.TabIndex = 60
        Me.BtSincronizar.TabStop = False
        Me.BtSincronizar.Text = "Sincronizar ahora"
        '
        'lkVerLog
        '
        Me.lkVerLog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkVerLog.Location = New System.Drawing.Point(12, 363)
        Me.lkVerLog.Name = "lkVerLog"
        Me.lkVerLog.Size = New System.Drawing.Size(338, 17)
        Me.lkVerLog.TabIndex = 61
        Me.lkVerLog.TabStop = True
        Me.lkVerLog.Text = "Visualizar archivo comunicaciones"
        Me.lkVerLog.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btVgeCOM
        '
        Me.btVgeCOM.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btVgeCOM.Appearance.Options.UseFont = True
        Me.btVgeCOM.Appearance.Options.UseTextOptions = True
        Me.btVgeCOM.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btVgeCOM.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btVgeCOM.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btVgeCOM.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btVgeCOM.ImageAutoScale = False
        Me.btVgeCOM.ImageBorderColor = System.Drawing.Color.Blue
        Me.btVgeCOM.ImageButton = Nothing
        Me.btVgeCOM.ImageDrawBorder = False
        Me.btVgeCOM.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btVgeCOM.ImagePadding = 0
        Me.btVgeCOM.Location = New System.Drawing.Point(425, 109)
        Me.btVgeCOM.MultiLineIfImageNull = True
        Me.btVgeCOM.Name = "btVgeCOM"
        Me.btVgeCOM.Size = New System.Drawing.Size(103, 92)
        Me.btVgeCOM.TabIndex = 62
        Me.btVgeCOM.TabStop = False
        Me.btVgeCOM.Text = "Lanzar VgeCOM"
        '
        'ckForzarSinc
        '
        Me.ckForzarSinc.Location = New System.Drawing.Point(24, 280)
        Me.ckForzarSinc.Name = "ckForzarSinc"
        Me.ckForzarSinc.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckForzarSinc.Properties.Appearance.Options.UseFont = True
        Me.ckForzarSinc.Properties.Caption = "Forzar sincronización AHORA desde:"
        Me.ckForzarSinc.Size = New System.Drawing.Size(310, 21)
        Me.ckForzarSinc.TabIndex = 63
        Me.ckForzarSinc.TabStop = False
        Me.ckForzarSinc.Visible = False
        '
        'dtFecha
        '
        Me.dtFecha.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.dtFecha.Location = New System.Drawing.Point(43, 307)
        Me.dtFecha.Name = "dtFecha"
        Me.dtFecha.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtFecha.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtFecha.Properties.Appearance.Options.UseFont = True
        Me.dtFecha.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFecha.Properties.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.dtFecha.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFecha.Properties.EditFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.dtFecha.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtFecha.Properties.Mask.EditMask = "dd/MM/yyyy HH:mm:ss"
        Me.dtFecha.Properties.NullDate = "now"
        Me.dtFecha.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.dtFecha.Size = New System.Drawing.Size(212, 26)
        Me.dtFecha.TabIndex = 64
        Me.dtFecha.Visible = False
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btAceptar.Appearance.Options.UseBackColor = True
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Appearance.Options.UseTextOptions = True
        Me.btAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAceptar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAceptar.ImageAutoScale = False
        Me.btAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptar.ImageButton = Nothing
        Me.btAceptar.ImageDrawBorder = False
        Me.btAceptar.ImagePadding = 5
        Me.btAceptar.Location = New System.Drawing.Point(425, 265)
        Me.btAceptar.MultiLineIfImageNull = True
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(103, 51)
        Me.btAceptar.TabIndex = 65
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "Aceptar"
        '
        'lbSincronizar
        '
        Me.lbSincronizar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSincronizar.Appearance.Options.UseFont = True
        Me.lbSincronizar.Location = New System.Drawing.Point(26, 9)
        Me.lbSincronizar.Name = "lbSincronizar"
        Me.lbSincronizar.Size = New System.Drawing.Size(73, 18)
        Me.lbSincronizar.TabIndex = 66
        Me.lbSincronizar.Text = "Sincronizar:"
        '
        'ckIniciar
        '
        Me.ckIniciar.Location = New System.Drawing.Point(24, 40)
        Me.ckIniciar.Name = "ckIniciar"
        Me.ckIniciar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckIniciar.Properties.Appearance.Options.UseFont = True
        Me.ckIniciar.Properties.Caption = "[Al iniciar el punto de venta]"
        Me.ckIniciar.Size = New System.Drawing.Size(310, 21)
        Me.ckIniciar.TabIndex = 68
        '
        'ckBicho
        '
        Me.ckBicho.EditValue = True
        Me.ckBicho.Enabled = False
        Me.ckBicho.Location = New System.Drawing.Point(24, 100)
        Me.ckBicho.Name = "ckBicho"
        Me.ckBicho.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBicho.Properties.Appearance.Options.UseFont = True
        Me.ckBicho.Properties.Caption = "[En segundo plano]"
        Me.ckBicho.Size = New System.Drawing.Size(310, 21)
        Me.ckBicho.TabIndex = 69
        '
        'ckVenta
        '
        Me.ckVenta.Location = New System.Drawing.Point(24, 160)
        Me.ckVenta.Name = "ckVenta"
        Me.ckVenta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVenta.Properties.Appearance.Options.UseFont = True
        Me.ckVenta.Properties.Caption = "[Después de cada venta (POS -> CLOUD)]"
        Me.ckVenta.Size = New System.Drawing.Size(310, 21)
        Me.ckVenta.TabIndex = 70
        '
        'ckInact
        '
        Me.ckInact.Location = New System.Drawing.Point(24, 220)
        Me.ckInact.Name = "ckInact"
        Me.ckInact.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckInact.Properties.Appearance.Options.UseFont = True
        Me.ckInact.Properties.Caption = "[Por inactividad (CLOUD -> POS)]"
        Me.ckInact.Size = New System.Drawing.Size(310, 21)
        Me.ckInact.TabIndex = 71
        '
        'lbIniciar
        '
        Me.lbIniciar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIniciar.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lbIniciar.Appearance.Options.UseFont = True
        Me.lbIniciar.Appearance.Options.UseForeColor = True
        Me.lbIniciar.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbIniciar.Location = New System.Drawing.Point(43, 60)
        Me.lbIniciar.Name = "lbIniciar"
        Me.lbIniciar.Size = New System.Drawing.Size(310, 26)
        Me.lbIniciar.TabIndex = 72
        Me.lbIniciar.Text = "[Sincronizará los datos entre la nube y el punto de venta cuando se inicia el TPV]"
        '
        'lbBicho
        '
        Me.lbBicho.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBicho.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lbBicho.Appearance.Options.UseFont = True
        Me.lbBicho.Appearance.Options.UseForeColor = True
        Me.lbBicho.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbBicho.Location = New System.Drawing.Point(43, 120)
        Me.lbBicho.Name = "lbBicho"
        Me.lbBicho.Size = New System.Drawing.Size(310, 13)
        Me.lbBicho.TabIndex = 73
        Me.lbBicho.Text = "[El servicio de comunicaciones sincroniza en background]"
        '
        'lbVenta
        '
        Me.lbVenta.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVenta.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lbVenta.Appearance.Options.UseFont = True
        Me.lbVenta.Appearance.Options.UseForeColor = True
        Me.lbVenta.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbVenta.Location = New System.Drawing.Point(43, 180)
        Me.lbVenta.Name = "lbVenta"
        Me.lbVenta.Size = New System.Drawing.Size(310, 26)
        Me.lbVenta.TabIndex = 74
        Me.lbVenta.Text = "[Se enviarán las ventas de manera inmediata a la nube al finalizar el cobro. Nota: Puede afectar al rendimiento)]"
        '
        'lbInact
        '
        Me.lbInact.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInact.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.lbInact.Appearance.Options.UseFont = True
        Me.lbInact.Appearance.Options.UseForeColor = True
        Me.lbInact.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbInact.Location = New System.Drawing.Point(43, 240)
        Me.lbInact.Name = "lbInact"
        Me.lbInact.Size = New System.Drawing.Size(310, 26)
        Me.lbInact.TabIndex = 75
        Me.lbInact.Text = "[Sincronizará los datos entre la nube y el punto de venta si se detecta una inactividad en el punto de venta superior a 5 min.]"
        '
        'lkOpciones
        '
        Me.lkOpciones.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkOpciones.Location = New System.Drawing.Point(12, 346)
        Me.lkOpciones.Name = "lkOpciones"
        Me.lkOpciones.Size = New System.Drawing.Size(338, 17)
        Me.lkOpciones.TabIndex = 76
        Me.lkOpciones.TabStop = True
        Me.lkOpciones.Text = "[Más opciones...]"
        Me.lkOpciones.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmSincronizar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(541, 384)
        Me.Controls.Add(Me.lkOpciones)
        Me.Controls.Add(Me.lbInact)
        Me.Controls.Add(Me.lbVenta)
        Me.Controls.Add(Me.lbBicho)
        Me.Controls.Add(Me.lbIniciar)
        Me.Controls.Add(Me.ckInact)
        Me.Controls.Add(Me.ckVenta)
        Me.Controls.Add(Me.ckBicho)
        Me.Controls.Add(Me.ckIniciar)
        Me.Controls.Add(Me.lbSincronizar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.dtFecha)
        Me.Controls.Add(Me.ckForzarSinc)
        Me.Controls.Add(Me.btVgeCOM)
        Me.Controls.Add(Me.lkVerLog)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtSincronizar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSincronizar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSincronizar"
        Me.TopMost = True
        CType(Me.ckForzarSinc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckIniciar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBicho.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVenta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckInact.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lkVerLog As System.Windows.Forms.LinkLabel
    Friend WithEvents btVgeCOM As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckForzarSinc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents dtFecha As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbSincronizar As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckIniciar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckBicho As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVenta As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckInact As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbIniciar As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbBicho As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbVenta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbInact As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkOpciones As System.Windows.Forms.LinkLabel
    Friend WithEvents BtSincronizar As TelviZa.Win.Controls.WiCPanelButton
End Class
