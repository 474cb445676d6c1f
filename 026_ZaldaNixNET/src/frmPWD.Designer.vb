<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPWD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPWD))
        Me.TextBoxUsuario = New System.Windows.Forms.TextBox
        Me.LabelUsuario = New System.Windows.Forms.Label
        Me.TextBoxContraseñaAnterior = New System.Windows.Forms.TextBox
        Me.LabelContraseñaAnterior = New System.Windows.Forms.Label
        Me.TextBoxContraseñaNueva = New System.Windows.Forms.TextBox
        Me.LabelContraseñaNueva = New System.Windows.Forms.Label
        Me.TextBoxRepetirContraseña = New System.Windows.Forms.TextBox
        Me.LabelRepetirContraseña = New System.Windows.Forms.Label
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBoxUsuario
        '
        Me.TextBoxUsuario.Enabled = False
        Me.TextBoxUsuario.Location = New System.Drawing.Point(183, 7)
        Me.TextBoxUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUsuario.Name = "TextBoxUsuario"
        Me.TextBoxUsuario.ReadOnly = True
        Me.TextBoxUsuario.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxUsuario.TabIndex = 1
        '
        'LabelUsuario
        '
        Me.LabelUsuario.AutoSize = True
        Me.LabelUsuario.Location = New System.Drawing.Point(16, 11)
        Me.LabelUsuario.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUsuario.Name = "LabelUsuario"
        Me.LabelUsuario.Size = New System.Drawing.Size(133, 16)
        Me.LabelUsuario.TabIndex = 0
        Me.LabelUsuario.Text = "Identificación usuario"
        '
        'TextBoxContraseñaAnterior
        '
        Me.TextBoxContraseñaAnterior.AcceptsReturn = True
        Me.TextBoxContraseñaAnterior.Location = New System.Drawing.Point(183, 39)
        Me.TextBoxContraseñaAnterior.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxContraseñaAnterior.MaxLength = 20
        Me.TextBoxContraseñaAnterior.Name = "TextBoxContraseñaAnterior"
        Me.TextBoxContraseñaAnterior.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxContraseñaAnterior.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxContraseñaAnterior.TabIndex = 3
        '
        'LabelContraseñaAnterior
        '
        Me.LabelContraseñaAnterior.AutoSize = True
        Me.LabelContraseñaAnterior.Location = New System.Drawing.Point(16, 43)
        Me.LabelContraseñaAnterior.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelContraseñaAnterior.Name = "LabelContraseñaAnterior"
        Me.LabelContraseñaAnterior.Size = New System.Drawing.Size(125, 16)
        Me.LabelContraseñaAnterior.TabIndex = 2
        Me.LabelContraseñaAnterior.Text = "Contraseña anterior"
        '
        'TextBoxContraseñaNueva
        '
        Me.TextBoxContraseñaNueva.Location = New System.Drawing.Point(183, 71)
        Me.TextBoxContraseñaNueva.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxContraseñaNueva.MaxLength = 20
        Me.TextBoxContraseñaNueva.Name = "TextBoxContraseñaNueva"
        Me.TextBoxContraseñaNueva.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxContraseñaNueva.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxContraseñaNueva.TabIndex = 5
        '
        'LabelContraseñaNueva
        '
        Me.LabelContraseñaNueva.AutoSize = True
        Me.LabelContraseñaNueva.Location = New System.Drawing.Point(16, 75)
        Me.LabelContraseñaNueva.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelContraseñaNueva.Name = "LabelContraseñaNueva"
        Me.LabelContraseñaNueva.Size = New System.Drawing.Size(117, 16)
        Me.LabelContraseñaNueva.TabIndex = 4
        Me.LabelContraseñaNueva.Text = "Contraseña nueva"
        '
        'TextBoxRepetirContraseña
        '
        Me.TextBoxRepetirContraseña.Location = New System.Drawing.Point(183, 103)
        Me.TextBoxRepetirContraseña.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxRepetirContraseña.MaxLength = 20
        Me.TextBoxRepetirContraseña.Name = "TextBoxRepetirContraseña"
        Me.TextBoxRepetirContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxRepetirContraseña.Size = New System.Drawing.Size(236, 22)
        Me.TextBoxRepetirContraseña.TabIndex = 7
        '
        'LabelRepetirContraseña
        '
        Me.LabelRepetirContraseña.AutoSize = True
        Me.LabelRepetirContraseña.Location = New System.Drawing.Point(16, 107)
        Me.LabelRepetirContraseña.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRepetirContraseña.Name = "LabelRepetirContraseña"
        Me.LabelRepetirContraseña.Size = New System.Drawing.Size(122, 16)
        Me.LabelRepetirContraseña.TabIndex = 6
        Me.LabelRepetirContraseña.Text = "Repetir contraseña"
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(319, 142)
        Me.btCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 9
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(211, 142)
        Me.btAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 8
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'frmPWD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(435, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.TextBoxRepetirContraseña)
        Me.Controls.Add(Me.LabelRepetirContraseña)
        Me.Controls.Add(Me.TextBoxContraseñaNueva)
        Me.Controls.Add(Me.LabelContraseñaNueva)
        Me.Controls.Add(Me.TextBoxContraseñaAnterior)
        Me.Controls.Add(Me.LabelContraseñaAnterior)
        Me.Controls.Add(Me.TextBoxUsuario)
        Me.Controls.Add(Me.LabelUsuario)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmPWD"
        Me.Text = "Cambiar contraseña"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxUsuario As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsuario As System.Windows.Forms.Label
    Friend WithEvents TextBoxContraseñaAnterior As System.Windows.Forms.TextBox
    Friend WithEvents LabelContraseñaAnterior As System.Windows.Forms.Label
    Friend WithEvents TextBoxContraseñaNueva As System.Windows.Forms.TextBox
    Friend WithEvents LabelContraseñaNueva As System.Windows.Forms.Label
    Friend WithEvents TextBoxRepetirContraseña As System.Windows.Forms.TextBox
    Friend WithEvents LabelRepetirContraseña As System.Windows.Forms.Label
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btAceptar As System.Windows.Forms.Button
End Class
