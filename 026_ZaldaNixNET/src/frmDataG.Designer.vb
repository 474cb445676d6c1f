<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataG
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataG))
        Me.TextBoxCodigoGrupo = New System.Windows.Forms.TextBox
        Me.LabelCodigoGrupo = New System.Windows.Forms.Label
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.TextBoxUltimaModificacion = New System.Windows.Forms.TextBox
        Me.NivelSeguridad = New System.Windows.Forms.NumericUpDown
        Me.LabelNivel = New System.Windows.Forms.Label
        Me.TextBoxFechaAlta = New System.Windows.Forms.TextBox
        Me.LabelFechaAlta = New System.Windows.Forms.Label
        Me.LabelNombre = New System.Windows.Forms.Label
        Me.TextBoxNombreGrupo = New System.Windows.Forms.TextBox
        Me.LabelNombreGrupo = New System.Windows.Forms.Label
        Me.LabelUltModificacion = New System.Windows.Forms.Label
        CType(Me.NivelSeguridad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxCodigoGrupo
        '
        Me.TextBoxCodigoGrupo.AcceptsReturn = True
        Me.TextBoxCodigoGrupo.Location = New System.Drawing.Point(183, 15)
        Me.TextBoxCodigoGrupo.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxCodigoGrupo.MaxLength = 20
        Me.TextBoxCodigoGrupo.Name = "TextBoxCodigoGrupo"
        Me.TextBoxCodigoGrupo.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxCodigoGrupo.TabIndex = 1
        '
        'LabelCodigoGrupo
        '
        Me.LabelCodigoGrupo.AutoSize = True
        Me.LabelCodigoGrupo.Location = New System.Drawing.Point(12, 18)
        Me.LabelCodigoGrupo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCodigoGrupo.Name = "LabelCodigoGrupo"
        Me.LabelCodigoGrupo.Size = New System.Drawing.Size(124, 16)
        Me.LabelCodigoGrupo.TabIndex = 0
        Me.LabelCodigoGrupo.Text = "Identificación grupo"
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(592, 84)
        Me.btCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 11
        Me.btCancelar.TabStop = False
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(484, 84)
        Me.btAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 10
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'TextBoxUltimaModificacion
        '
        Me.TextBoxUltimaModificacion.Enabled = False
        Me.TextBoxUltimaModificacion.Location = New System.Drawing.Point(583, 47)
        Me.TextBoxUltimaModificacion.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUltimaModificacion.Name = "TextBoxUltimaModificacion"
        Me.TextBoxUltimaModificacion.ReadOnly = True
        Me.TextBoxUltimaModificacion.Size = New System.Drawing.Size(109, 22)
        Me.TextBoxUltimaModificacion.TabIndex = 9
        Me.TextBoxUltimaModificacion.TabStop = False
        '
        'NivelSeguridad
        '
        Me.NivelSeguridad.Location = New System.Drawing.Point(183, 80)
        Me.NivelSeguridad.Margin = New System.Windows.Forms.Padding(4)
        Me.NivelSeguridad.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NivelSeguridad.Name = "NivelSeguridad"
        Me.NivelSeguridad.Size = New System.Drawing.Size(63, 22)
        Me.NivelSeguridad.TabIndex = 5
        '
        'LabelNivel
        '
        Me.LabelNivel.AutoSize = True
        Me.LabelNivel.Location = New System.Drawing.Point(12, 84)
        Me.LabelNivel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNivel.Name = "LabelNivel"
        Me.LabelNivel.Size = New System.Drawing.Size(39, 16)
        Me.LabelNivel.TabIndex = 4
        Me.LabelNivel.Text = "Nivel"
        '
        'TextBoxFechaAlta
        '
        Me.TextBoxFechaAlta.Enabled = False
        Me.TextBoxFechaAlta.Location = New System.Drawing.Point(583, 15)
        Me.TextBoxFechaAlta.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxFechaAlta.Name = "TextBoxFechaAlta"
        Me.TextBoxFechaAlta.ReadOnly = True
        Me.TextBoxFechaAlta.Size = New System.Drawing.Size(109, 22)
        Me.TextBoxFechaAlta.TabIndex = 7
        Me.TextBoxFechaAlta.TabStop = False
        '
        'LabelFechaAlta
        '
        Me.LabelFechaAlta.AutoSize = True
        Me.LabelFechaAlta.Location = New System.Drawing.Point(439, 18)
        Me.LabelFechaAlta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFechaAlta.Name = "LabelFechaAlta"
        Me.LabelFechaAlta.Size = New System.Drawing.Size(71, 16)
        Me.LabelFechaAlta.TabIndex = 6
        Me.LabelFechaAlta.Text = "Fecha alta"
        '
        'LabelNombre
        '
        Me.LabelNombre.AutoSize = True
        Me.LabelNombre.Location = New System.Drawing.Point(-52, 50)
        Me.LabelNombre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNombre.Name = "LabelNombre"
        Me.LabelNombre.Size = New System.Drawing.Size(57, 16)
        Me.LabelNombre.TabIndex = 14
        Me.LabelNombre.Text = "Nombre"
        '
        'TextBoxNombreGrupo
        '
        Me.TextBoxNombreGrupo.Location = New System.Drawing.Point(183, 47)
        Me.TextBoxNombreGrupo.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxNombreGrupo.MaxLength = 100
        Me.TextBoxNombreGrupo.Name = "TextBoxNombreGrupo"
        Me.TextBoxNombreGrupo.Size = New System.Drawing.Size(237, 22)
        Me.TextBoxNombreGrupo.TabIndex = 3
        '
        'LabelNombreGrupo
        '
        Me.LabelNombreGrupo.AutoSize = True
        Me.LabelNombreGrupo.Location = New System.Drawing.Point(12, 50)
        Me.LabelNombreGrupo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNombreGrupo.Name = "LabelNombreGrupo"
        Me.LabelNombreGrupo.Size = New System.Drawing.Size(95, 16)
        Me.LabelNombreGrupo.TabIndex = 2
        Me.LabelNombreGrupo.Text = "Nombre grupo"
        '
        'LabelUltModificacion
        '
        Me.LabelUltModificacion.AutoSize = True
        Me.LabelUltModificacion.Location = New System.Drawing.Point(439, 50)
        Me.LabelUltModificacion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUltModificacion.Name = "LabelUltModificacion"
        Me.LabelUltModificacion.Size = New System.Drawing.Size(125, 16)
        Me.LabelUltModificacion.TabIndex = 8
        Me.LabelUltModificacion.Text = "Última modificación"
        '
        'frmDataG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(706, 148)
        Me.Controls.Add(Me.LabelUltModificacion)
        Me.Controls.Add(Me.TextBoxNombreGrupo)
        Me.Controls.Add(Me.LabelNombreGrupo)
        Me.Controls.Add(Me.TextBoxUltimaModificacion)
        Me.Controls.Add(Me.NivelSeguridad)
        Me.Controls.Add(Me.LabelNivel)
        Me.Controls.Add(Me.TextBoxFechaAlta)
        Me.Controls.Add(Me.LabelFechaAlta)
        Me.Controls.Add(Me.LabelNombre)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.TextBoxCodigoGrupo)
        Me.Controls.Add(Me.LabelCodigoGrupo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataG"
        Me.Text = "Datos Grupo"
        CType(Me.NivelSeguridad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents TextBoxCodigoGrupo As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodigoGrupo As System.Windows.Forms.Label
    Friend WithEvents TextBoxUltimaModificacion As System.Windows.Forms.TextBox
    Friend WithEvents NivelSeguridad As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelNivel As System.Windows.Forms.Label
    Friend WithEvents TextBoxFechaAlta As System.Windows.Forms.TextBox
    Friend WithEvents LabelFechaAlta As System.Windows.Forms.Label
    Friend WithEvents LabelNombre As System.Windows.Forms.Label
    Friend WithEvents TextBoxNombreGrupo As System.Windows.Forms.TextBox
    Friend WithEvents LabelNombreGrupo As System.Windows.Forms.Label
    Friend WithEvents LabelUltModificacion As System.Windows.Forms.Label
End Class
