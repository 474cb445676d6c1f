<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMensajeNuevo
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
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btEnviar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.PiLupa = New System.Windows.Forms.PictureBox
        Me.txtPara = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPara = New TelviZa.Win.Controls.WiCLabel
        Me.txtMensaje = New TelviZa.Win.Controls.WiCMemoEdit
        Me.lbMensaje = New TelviZa.Win.Controls.WiCLabel
        Me.txtAsunto = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbAsunto = New TelviZa.Win.Controls.WiCLabel
        CType(Me.PiLupa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPara.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMensaje.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAsunto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btEnviar
        '
        Me.btEnviar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEnviar.Appearance.Options.UseBackColor = True
        Me.btEnviar.Appearance.Options.UseFont = True
        Me.btEnviar.Appearance.Options.UseTextOptions = True
        Me.btEnviar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btEnviar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btEnviar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btEnviar.Enabled = False
        Me.btEnviar.ImageAutoScale = False
        Me.btEnviar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btEnviar.ImageButton = Nothing
        Me.btEnviar.ImageDrawBorder = False
        Me.btEnviar.ImagePadding = 5
        Me.btEnviar.Location = New System.Drawing.Point(554, 12)
        Me.btEnviar.MultiLineIfImageNull = True
        Me.btEnviar.Name = "btEnviar"
        Me.btEnviar.Size = New System.Drawing.Size(112, 65)
        Me.btEnviar.TabIndex = 6
        Me.btEnviar.TabStop = False
        Me.btEnviar.Text = "enviar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(554, 261)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(112, 65)
        Me.BtSalir.TabIndex = 7
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'PiLupa
        '
        Me.PiLupa.Image = Imagenes.General_Desactivado_png
        Me.PiLupa.Location = New System.Drawing.Point(500, 14)
        Me.PiLupa.Name = "PiLupa"
        Me.PiLupa.Size = New System.Drawing.Size(32, 32)
        Me.PiLupa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa.TabIndex = 89
        Me.PiLupa.TabStop = False
        '
        'txtPara
        '
        Me.txtPara.Control = Nothing
        Me.txtPara.EnterMoveNextControl = True
        Me.txtPara.Location = New System.Drawing.Point(76, 16)
        Me.txtPara.Name = "txtPara"
        Me.txtPara.Properties.ActivarMayusculas = False
        Me.txtPara.Properties.AllowSpaces = True
        Me.txtPara.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPara.Properties.Appearance.Options.UseFont = True
        Me.txtPara.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TodoElTexto
        Me.txtPara.Properties.HighlightText = True
        Me.txtPara.Properties.TouchScreenKeyboard = False
        Me.txtPara.Size = New System.Drawing.Size(418, 24)
        Me.txtPara.TabIndex = 88
        '
        'lbPara
        '
        Me.lbPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPara.Location = New System.Drawing.Point(12, 21)
        Me.lbPara.Name = "lbPara"
        Me.lbPara.Size = New System.Drawing.Size(84, 21)
        Me.lbPara.TabIndex = 87
        Me.lbPara.Text = "Para"
        Me.lbPara.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMensaje
        '
        Me.txtMensaje.Control = Nothing
        Me.txtMensaje.EnterMoveNextControl = True
        Me.txtMensaje.Location = New System.Drawing.Point(76, 100)
        Me.txtMensaje.Name = "txtMensaje"
        Me.txtMensaje.Properties.ActivarMayusculas = False
        Me.txtMensaje.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensaje.Properties.Appearance.Options.UseFont = True
        Me.txtMensaje.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TodoElTexto
        Me.txtMensaje.Properties.HighlightText = True
        Me.txtMensaje.Properties.TouchScreenKeyboard = False
        Me.txtMensaje.Size = New System.Drawing.Size(456, 226)
        Me.txtMensaje.TabIndex = 93
        '
        'lbMensaje
        '
        Me.lbMensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMensaje.Location = New System.Drawing.Point(12, 104)
        Me.lbMensaje.Name = "lbMensaje"
        Me.lbMensaje.Size = New System.Drawing.Size(76, 17)
        Me.lbMensaje.TabIndex = 92
        Me.lbMensaje.Text = "Mensaje"
        Me.lbMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAsunto
        '
        Me.txtAsunto.Control = Nothing
        Me.txtAsunto.EnterMoveNextControl = True
        Me.txtAsunto.Location = New System.Drawing.Point(76, 59)
        Me.txtAsunto.Name = "txtAsunto"
        Me.txtAsunto.Properties.ActivarMayusculas = False
        Me.txtAsunto.Properties.AllowSpaces = True
        Me.txtAsunto.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtAsunto.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAsunto.Properties.Appearance.Options.UseBackColor = True
        Me.txtAsunto.Properties.Appearance.Options.UseFont = True
        Me.txtAsunto.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.TodoElTexto
        Me.txtAsunto.Properties.HighlightText = True
        Me.txtAsunto.Properties.MaxLength = 50
        Me.txtAsunto.Properties.TouchScreenKeyboard = False
        Me.txtAsunto.Size = New System.Drawing.Size(456, 24)
        Me.txtAsunto.TabIndex = 90
        '
        'lbAsunto
        '
        Me.lbAsunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAsunto.Location = New System.Drawing.Point(12, 62)
        Me.lbAsunto.Name = "lbAsunto"
        Me.lbAsunto.Size = New System.Drawing.Size(76, 18)
        Me.lbAsunto.TabIndex = 91
        Me.lbAsunto.Text = "Asunto"
        Me.lbAsunto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmMensajeNuevo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 341)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtMensaje)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.txtAsunto)
        Me.Controls.Add(Me.lbAsunto)
        Me.Controls.Add(Me.PiLupa)
        Me.Controls.Add(Me.txtPara)
        Me.Controls.Add(Me.lbPara)
        Me.Controls.Add(Me.btEnviar)
        Me.Controls.Add(Me.BtSalir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmMensajeNuevo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmMensajeNuevo"
        CType(Me.PiLupa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPara.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMensaje.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAsunto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btEnviar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PiLupa As System.Windows.Forms.PictureBox
    Friend WithEvents txtPara As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbPara As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtMensaje As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents lbMensaje As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtAsunto As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbAsunto As TelviZa.Win.Controls.WiCLabel
End Class
