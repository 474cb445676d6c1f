<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnviarSMS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnviarSMS))
        Me.lblPara = New DevExpress.XtraEditors.LabelControl
        Me.lblMovil = New DevExpress.XtraEditors.LabelControl
        Me.txtMovil = New DevExpress.XtraEditors.TextEdit
        Me.lblMensaje = New DevExpress.XtraEditors.LabelControl
        Me.txtMensaje = New DevExpress.XtraEditors.MemoEdit
        Me.lblCliente = New DevExpress.XtraEditors.LabelControl
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEnviar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblLineas = New DevExpress.XtraEditors.LabelControl
        Me.lblSaldo = New DevExpress.XtraEditors.LabelControl
        CType(Me.txtMovil.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMensaje.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPara
        '
        Me.lblPara.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPara.Appearance.Options.UseFont = True
        Me.lblPara.Location = New System.Drawing.Point(12, 10)
        Me.lblPara.Name = "lblPara"
        Me.lblPara.Size = New System.Drawing.Size(31, 19)
        Me.lblPara.TabIndex = 2
        Me.lblPara.Text = "Para"
        '
        'lblMovil
        '
        Me.lblMovil.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovil.Appearance.Options.UseFont = True
        Me.lblMovil.Location = New System.Drawing.Point(12, 40)
        Me.lblMovil.Name = "lblMovil"
        Me.lblMovil.Size = New System.Drawing.Size(62, 19)
        Me.lblMovil.TabIndex = 4
        Me.lblMovil.Text = "Teléfono"
        '
        'txtMovil
        '
        Me.txtMovil.Location = New System.Drawing.Point(85, 40)
        Me.txtMovil.Name = "txtMovil"
        Me.txtMovil.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovil.Properties.Appearance.Options.UseFont = True
        Me.txtMovil.Size = New System.Drawing.Size(317, 26)
        Me.txtMovil.TabIndex = 5
        '
        'lblMensaje
        '
        Me.lblMensaje.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensaje.Appearance.Options.UseFont = True
        Me.lblMensaje.Location = New System.Drawing.Point(12, 71)
        Me.lblMensaje.Name = "lblMensaje"
        Me.lblMensaje.Size = New System.Drawing.Size(57, 19)
        Me.lblMensaje.TabIndex = 6
        Me.lblMensaje.Text = "Mensaje"
        '
        'txtMensaje
        '
        Me.txtMensaje.Location = New System.Drawing.Point(85, 73)
        Me.txtMensaje.Name = "txtMensaje"
        Me.txtMensaje.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensaje.Properties.Appearance.Options.UseFont = True
        Me.txtMensaje.Properties.MaxLength = 160
        Me.txtMensaje.Size = New System.Drawing.Size(317, 96)
        Me.txtMensaje.TabIndex = 7
        '
        'lblCliente
        '
        Me.lblCliente.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliente.Appearance.Options.UseFont = True
        Me.lblCliente.Location = New System.Drawing.Point(85, 10)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(48, 19)
        Me.lblCliente.TabIndex = 3
        Me.lblCliente.Text = "Cliente"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(418, 97)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(107, 71)
        Me.BtCancelar.TabIndex = 9
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtEnviar
        '
        Me.BtEnviar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEnviar.Appearance.Options.UseBackColor = True
        Me.BtEnviar.Appearance.Options.UseFont = True
        Me.BtEnviar.Appearance.Options.UseTextOptions = True
        Me.BtEnviar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEnviar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEnviar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEnviar.ImageAutoScale = False
        Me.BtEnviar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEnviar.ImageButton = Nothing
        Me.BtEnviar.ImageDrawBorder = False
        Me.BtEnviar.ImagePadding = 5
        Me.BtEnviar.Location = New System.Drawing.Point(418, 12)
        Me.BtEnviar.MultiLineIfImageNull = True
        Me.BtEnviar.Name = "BtEnviar"
        Me.BtEnviar.Size = New System.Drawing.Size(107, 71)
        Me.BtEnviar.TabIndex = 8
        Me.BtEnviar.TabStop = False
        Me.BtEnviar.Text = "Enviar"
        '
        'lblLineas
        '
        Me.lblLineas.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineas.Appearance.Options.UseFont = True
        Me.lblLineas.Location = New System.Drawing.Point(85, 175)
        Me.lblLineas.Name = "lblLineas"
        Me.lblLineas.Size = New System.Drawing.Size(51, 19)
        Me.lblLineas.TabIndex = 10
        Me.lblLineas.Text = "10/160"
        '
        'lblSaldo
        '
        Me.lblSaldo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.Appearance.Options.UseFont = True
        Me.lblSaldo.Appearance.Options.UseTextOptions = True
        Me.lblSaldo.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblSaldo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblSaldo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblSaldo.Location = New System.Drawing.Point(418, 174)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(107, 33)
        Me.lblSaldo.TabIndex = 11
        Me.lblSaldo.Text = "Saldo consultando..."
        '
        'frmEnviarSMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 212)
        Me.Controls.Add(Me.lblSaldo)
        Me.Controls.Add(Me.lblLineas)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtEnviar)
        Me.Controls.Add(Me.lblCliente)
        Me.Controls.Add(Me.txtMensaje)
        Me.Controls.Add(Me.lblMensaje)
        Me.Controls.Add(Me.txtMovil)
        Me.Controls.Add(Me.lblMovil)
        Me.Controls.Add(Me.lblPara)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnviarSMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmEnviarSMS"
        CType(Me.txtMovil.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMensaje.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPara As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMovil As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMovil As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblMensaje As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMensaje As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lblCliente As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtEnviar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lblLineas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSaldo As DevExpress.XtraEditors.LabelControl
End Class
