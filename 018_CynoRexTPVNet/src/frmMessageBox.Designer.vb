<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageBox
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
        Me.lbMsg = New DevExpress.XtraEditors.LabelControl
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAbortar = New TelviZa.Win.Controls.WiCPanelButton
        Me.PiIcon = New DevExpress.XtraEditors.PictureEdit
        Me.btSi = New TelviZa.Win.Controls.WiCPanelButton
        Me.btNo = New TelviZa.Win.Controls.WiCPanelButton
        Me.btReintentar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btOmitir = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.PiIcon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbMsg
        '
        Me.lbMsg.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMsg.Appearance.Options.UseFont = True
        Me.lbMsg.Appearance.Options.UseTextOptions = True
        Me.lbMsg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbMsg.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbMsg.Location = New System.Drawing.Point(48, 12)
        Me.lbMsg.Name = "lbMsg"
        Me.lbMsg.Size = New System.Drawing.Size(418, 110)
        Me.lbMsg.TabIndex = 1
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(247, 103)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(100, 36)
        Me.BtCancelar.TabIndex = 4
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "[Cancelar]"
        Me.BtCancelar.Visible = False
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(126, 103)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(100, 36)
        Me.BtAceptar.TabIndex = 3
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "[Aceptar]"
        Me.BtAceptar.Visible = False
        '
        'btAbortar
        '
        Me.btAbortar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAbortar.Appearance.Options.UseBackColor = True
        Me.btAbortar.Appearance.Options.UseFont = True
        Me.btAbortar.Appearance.Options.UseTextOptions = True
        Me.btAbortar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAbortar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btAbortar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btAbortar.ImageAutoScale = False
        Me.btAbortar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAbortar.ImageButton = Nothing
        Me.btAbortar.ImageDrawBorder = False
        Me.btAbortar.ImagePadding = 5
        Me.btAbortar.Location = New System.Drawing.Point(70, 127)
        Me.btAbortar.MultiLineIfImageNull = True
        Me.btAbortar.Name = "btAbortar"
        Me.btAbortar.Size = New System.Drawing.Size(100, 36)
        Me.btAbortar.TabIndex = 6
        Me.btAbortar.TabStop = False
        Me.btAbortar.Text = "[Abortar]"
        Me.btAbortar.Visible = False
        '
        'PiIcon
        '
        Me.PiIcon.Location = New System.Drawing.Point(5, 12)
        Me.PiIcon.Name = "PiIcon"
        Me.PiIcon.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiIcon.Properties.Appearance.Options.UseBackColor = True
        Me.PiIcon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiIcon.Size = New System.Drawing.Size(35, 109)
        Me.PiIcon.TabIndex = 0
        Me.PiIcon.Visible = False
        '
        'btSi
        '
        Me.btSi.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSi.Appearance.Options.UseBackColor = True
        Me.btSi.Appearance.Options.UseFont = True
        Me.btSi.Appearance.Options.UseTextOptions = True
        Me.btSi.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSi.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btSi.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSi.ImageAutoScale = False
        Me.btSi.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSi.ImageButton = Nothing
        Me.btSi.ImageDrawBorder = False
        Me.btSi.ImagePadding = 5
        Me.btSi.Location = New System.Drawing.Point(103, 124)
        Me.btSi.MultiLineIfImageNull = True
        Me.btSi.Name = "btSi"
        Me.btSi.Size = New System.Drawing.Size(100, 36)
        Me.btSi.TabIndex = 2
        Me.btSi.TabStop = False
        Me.btSi.Text = "[Si]"
        Me.btSi.Visible = False
        '
        'btNo
        '
        Me.btNo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNo.Appearance.Options.UseBackColor = True
        Me.btNo.Appearance.Options.UseFont = True
        Me.btNo.Appearance.Options.UseTextOptions = True
        Me.btNo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btNo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btNo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btNo.ImageAutoScale = False
        Me.btNo.ImageBorderColor = System.Drawing.Color.Blue
        Me.btNo.ImageButton = Nothing
        Me.btNo.ImageDrawBorder = False
        Me.btNo.ImagePadding = 5
        Me.btNo.Location = New System.Drawing.Point(224, 124)
        Me.btNo.MultiLineIfImageNull = True
        Me.btNo.Name = "btNo"
        Me.btNo.Size = New System.Drawing.Size(100, 36)
        Me.btNo.TabIndex = 5
        Me.btNo.TabStop = False
        Me.btNo.Text = "[No]"
        Me.btNo.Visible = False
        '
        'btReintentar
        '
        Me.btReintentar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReintentar.Appearance.Options.UseBackColor = True
        Me.btReintentar.Appearance.Options.UseFont = True
        Me.btReintentar.Appearance.Options.UseTextOptions = True
        Me.btReintentar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btReintentar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btReintentar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btReintentar.ImageAutoScale = False
        Me.btReintentar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btReintentar.ImageButton = Nothing
        Me.btReintentar.ImageDrawBorder = False
        Me.btReintentar.ImagePadding = 5
        Me.btReintentar.Location = New System.Drawing.Point(186, 127)
        Me.btReintentar.MultiLineIfImageNull = True
        Me.btReintentar.Name = "btReintentar"
        Me.btReintentar.Size = New System.Drawing.Size(100, 36)
        Me.btReintentar.TabIndex = 7
        Me.btReintentar.TabStop = False
        Me.btReintentar.Text = "[Reintentar]"
        Me.btReintentar.Visible = False
        '
        'btOmitir
        '
        Me.btOmitir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOmitir.Appearance.Options.UseBackColor = True
        Me.btOmitir.Appearance.Options.UseFont = True
        Me.btOmitir.Appearance.Options.UseTextOptions = True
        Me.btOmitir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btOmitir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btOmitir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btOmitir.ImageAutoScale = False
        Me.btOmitir.ImageBorderColor = System.Drawing.Color.Blue
        Me.btOmitir.ImageButton = Nothing
        Me.btOmitir.ImageDrawBorder = False
        Me.btOmitir.ImagePadding = 5
        Me.btOmitir.Location = New System.Drawing.Point(302, 127)
        Me.btOmitir.MultiLineIfImageNull = True
        Me.btOmitir.Name = "btOmitir"
        Me.btOmitir.Size = New System.Drawing.Size(100, 36)
        Me.btOmitir.TabIndex = 8
        Me.btOmitir.TabStop = False
        Me.btOmitir.Text = "[Omitir]"
        Me.btOmitir.Visible = False
        '
        'frmMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 166)
        Me.Controls.Add(Me.btOmitir)
        Me.Controls.Add(Me.btAbortar)
        Me.Controls.Add(Me.btReintentar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.btNo)
        Me.Controls.Add(Me.btSi)
        Me.Controls.Add(Me.PiIcon)
        Me.Controls.Add(Me.lbMsg)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Location = New System.Drawing.Point(100, 200)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessageBox"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        CType(Me.PiIcon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAbortar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PiIcon As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents btSi As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btNo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btReintentar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btOmitir As TelviZa.Win.Controls.WiCPanelButton
End Class
