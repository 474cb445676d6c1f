<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlantillasImpresion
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
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.cbDocumentos = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbPlantilla = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbDocumento = New DevExpress.XtraEditors.LabelControl
        Me.lbPlantilla = New DevExpress.XtraEditors.LabelControl
        CType(Me.cbDocumentos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPlantilla.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtSalir.Location = New System.Drawing.Point(521, 141)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(106, 52)
        Me.BtSalir.TabIndex = 8
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtAceptar.Location = New System.Drawing.Point(398, 141)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(106, 52)
        Me.BtAceptar.TabIndex = 7
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'cbDocumentos
        '
        Me.cbDocumentos.Location = New System.Drawing.Point(191, 25)
        Me.cbDocumentos.Name = "cbDocumentos"
        Me.cbDocumentos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDocumentos.Properties.Appearance.Options.UseFont = True
        Me.cbDocumentos.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDocumentos.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbDocumentos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDocumentos.Properties.DropDownRows = 10
        Me.cbDocumentos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbDocumentos.Size = New System.Drawing.Size(436, 26)
        Me.cbDocumentos.TabIndex = 10
        '
        'cbPlantilla
        '
        Me.cbPlantilla.Location = New System.Drawing.Point(191, 74)
        Me.cbPlantilla.Name = "cbPlantilla"
        Me.cbPlantilla.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPlantilla.Properties.Appearance.Options.UseFont = True
        Me.cbPlantilla.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPlantilla.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbPlantilla.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPlantilla.Properties.DropDownRows = 10
        Me.cbPlantilla.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbPlantilla.Size = New System.Drawing.Size(436, 26)
        Me.cbPlantilla.TabIndex = 11
        '
        'lbDocumento
        '
        Me.lbDocumento.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocumento.Appearance.Options.UseFont = True
        Me.lbDocumento.Location = New System.Drawing.Point(21, 33)
        Me.lbDocumento.Name = "lbDocumento"
        Me.lbDocumento.Size = New System.Drawing.Size(81, 19)
        Me.lbDocumento.TabIndex = 12
        Me.lbDocumento.Text = "Documento"
        '
        'lbPlantilla
        '
        Me.lbPlantilla.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPlantilla.Appearance.Options.UseFont = True
        Me.lbPlantilla.Location = New System.Drawing.Point(21, 82)
        Me.lbPlantilla.Name = "lbPlantilla"
        Me.lbPlantilla.Size = New System.Drawing.Size(145, 19)
        Me.lbPlantilla.TabIndex = 13
        Me.lbPlantilla.Text = "Tipo de documentos"
        '
        'frmPlantillasImpresion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 205)
        Me.Controls.Add(Me.lbPlantilla)
        Me.Controls.Add(Me.lbDocumento)
        Me.Controls.Add(Me.cbPlantilla)
        Me.Controls.Add(Me.cbDocumentos)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlantillasImpresion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPlantillasImpresion"
        CType(Me.cbDocumentos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPlantilla.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbDocumentos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbPlantilla As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbDocumento As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbPlantilla As DevExpress.XtraEditors.LabelControl
End Class
