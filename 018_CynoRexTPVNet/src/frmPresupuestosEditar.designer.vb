<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresupuestosEditar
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

    Friend WithEvents LbObs As System.Windows.Forms.Label
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCliente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtVendedor As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckAceptado As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbContacto As System.Windows.Forms.Label
    Friend WithEvents txtContacto As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtTelefono As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbTlf As System.Windows.Forms.Label
    Friend WithEvents txtMail As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbMail As System.Windows.Forms.Label
    Friend WithEvents txObs As TelviZa.Win.Controls.WiCMemoEdit
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbObs = New System.Windows.Forms.Label
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.txObs = New TelviZa.Win.Controls.WiCMemoEdit
        Me.BtCliente = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtVendedor = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckAceptado = New DevExpress.XtraEditors.CheckEdit
        Me.lbContacto = New System.Windows.Forms.Label
        Me.txtContacto = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtTelefono = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbTlf = New System.Windows.Forms.Label
        Me.txtMail = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbMail = New System.Windows.Forms.Label
        CType(Me.txObs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAceptado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContacto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelefono.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbObs
        '
        Me.LbObs.AutoSize = True
        Me.LbObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbObs.Location = New System.Drawing.Point(12, 12)
        Me.LbObs.Name = "LbObs"
        Me.LbObs.Size = New System.Drawing.Size(103, 16)
        Me.LbObs.TabIndex = 14
        Me.LbObs.Text = "Observaciones:"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(382, 181)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(120, 70)
        Me.BtCancelar.TabIndex = 17
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(382, 259)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(120, 70)
        Me.BtAceptar.TabIndex = 16
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'txObs
        '
        Me.txObs.Control = Nothing
        Me.txObs.Location = New System.Drawing.Point(12, 32)
        Me.txObs.Name = "txObs"
        Me.txObs.Properties.ActivarMayusculas = False
        Me.txObs.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txObs.Properties.HighlightText = True
        Me.txObs.Properties.TouchScreenKeyboard = False
        Me.txObs.Size = New System.Drawing.Size(360, 143)
        Me.txObs.TabIndex = 18
        '
        'BtCliente
        '
        Me.BtCliente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCliente.Appearance.Options.UseBackColor = True
        Me.BtCliente.Appearance.Options.UseFont = True
        Me.BtCliente.Appearance.Options.UseTextOptions = True
        Me.BtCliente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCliente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCliente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCliente.ImageAutoScale = False
        Me.BtCliente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCliente.ImageButton = Nothing
        Me.BtCliente.ImageDrawBorder = False
        Me.BtCliente.ImagePadding = 5
        Me.BtCliente.Location = New System.Drawing.Point(382, 97)
        Me.BtCliente.MultiLineIfImageNull = True
        Me.BtCliente.Name = "BtCliente"
        Me.BtCliente.Size = New System.Drawing.Size(120, 78)
        Me.BtCliente.TabIndex = 20
        Me.BtCliente.TabStop = False
        Me.BtCliente.Text = "Cliente"
        '
        'BtVendedor
        '
        Me.BtVendedor.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVendedor.Appearance.Options.UseBackColor = True
        Me.BtVendedor.Appearance.Options.UseFont = True
        Me.BtVendedor.Appearance.Options.UseTextOptions = True
        Me.BtVendedor.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVendedor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtVendedor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtVendedor.ImageAutoScale = False
        Me.BtVendedor.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVendedor.ImageButton = Nothing
        Me.BtVendedor.ImageDrawBorder = False
        Me.BtVendedor.ImagePadding = 5
        Me.BtVendedor.Location = New System.Drawing.Point(382, 12)
        Me.BtVendedor.MultiLineIfImageNull = True
        Me.BtVendedor.Name = "BtVendedor"
        Me.BtVendedor.ShowToolTips = False
        Me.BtVendedor.Size = New System.Drawing.Size(120, 78)
        Me.BtVendedor.TabIndex = 19
        Me.BtVendedor.TabStop = False
        Me.BtVendedor.Text = "Vendedor"
        '
        'ckAceptado
        '
        Me.ckAceptado.Location = New System.Drawing.Point(13, 297)
        Me.ckAceptado.Name = "ckAceptado"
        Me.ckAceptado.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAceptado.Properties.Appearance.Options.UseFont = True
        Me.ckAceptado.Properties.Caption = "Aceptado"
        Me.ckAceptado.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAceptado.Size = New System.Drawing.Size(135, 21)
        Me.ckAceptado.TabIndex = 21
        '
        'lbContacto
        '
        Me.lbContacto.AutoSize = True
        Me.lbContacto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbContacto.Location = New System.Drawing.Point(12, 200)
        Me.lbContacto.Name = "lbContacto"
        Me.lbContacto.Size = New System.Drawing.Size(113, 16)
        Me.lbContacto.TabIndex = 22
        Me.lbContacto.Text = "Persona contacto"
        '
        'txtContacto
        '
        Me.txtContacto.Location = New System.Drawing.Point(131, 195)
        Me.txtContacto.Name = "txtContacto"
        Me.txtContacto.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContacto.Properties.Appearance.Options.UseFont = True
        Me.txtContacto.Size = New System.Drawing.Size(241, 22)
        Me.txtContacto.TabIndex = 23
        '
        'txtTelefono
        '
        Me.txtTelefono.Location = New System.Drawing.Point(131, 225)
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono.Properties.Appearance.Options.UseFont = True
        Me.txtTelefono.Size = New System.Drawing.Size(241, 22)
        Me.txtTelefono.TabIndex = 25
        '
        'lbTlf
        '
        Me.lbTlf.AutoSize = True
        Me.lbTlf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTlf.Location = New System.Drawing.Point(12, 230)
        Me.lbTlf.Name = "lbTlf"
        Me.lbTlf.Size = New System.Drawing.Size(62, 16)
        Me.lbTlf.TabIndex = 24
        Me.lbTlf.Text = "Teléfono"
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(131, 255)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMail.Properties.Appearance.Options.UseFont = True
        Me.txtMail.Size = New System.Drawing.Size(241, 22)
        Me.txtMail.TabIndex = 27
        '
        'lbMail
        '
        Me.lbMail.AutoSize = True
        Me.lbMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMail.Location = New System.Drawing.Point(12, 260)
        Me.lbMail.Name = "lbMail"
        Me.lbMail.Size = New System.Drawing.Size(46, 16)
        Me.lbMail.TabIndex = 26
        Me.lbMail.Text = "E-mail"
        '
        'frmPresupuestosEditar
        '
        Me.AcceptButton = Me.BtAceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(514, 347)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtMail)
        Me.Controls.Add(Me.lbMail)
        Me.Controls.Add(Me.txtTelefono)
        Me.Controls.Add(Me.lbTlf)
        Me.Controls.Add(Me.txtContacto)
        Me.Controls.Add(Me.lbContacto)
        Me.Controls.Add(Me.ckAceptado)
        Me.Controls.Add(Me.BtCliente)
        Me.Controls.Add(Me.BtVendedor)
        Me.Controls.Add(Me.txObs)
        Me.Controls.Add(Me.LbObs)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPresupuestosEditar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Presupuestos editar"
        CType(Me.txObs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAceptado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContacto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelefono.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
