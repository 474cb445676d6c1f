<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMail))
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.LabelFirma = New System.Windows.Forms.Label
        Me.TextBoxEMail = New System.Windows.Forms.TextBox
        Me.LabelEMail = New System.Windows.Forms.Label
        Me.TextBoxNombre = New System.Windows.Forms.TextBox
        Me.LabelNombre = New System.Windows.Forms.Label
        Me.TextBoxUsuario = New System.Windows.Forms.TextBox
        Me.LabelUsuario = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBoxCuerpo = New System.Windows.Forms.TextBox
        Me.LabelAsunto = New System.Windows.Forms.Label
        Me.TextBoxParaCCO = New System.Windows.Forms.TextBox
        Me.LabelCCO = New System.Windows.Forms.Label
        Me.TextBoxParaCC = New System.Windows.Forms.TextBox
        Me.LabelCC = New System.Windows.Forms.Label
        Me.TextBoxPara = New System.Windows.Forms.TextBox
        Me.LabelPara = New System.Windows.Forms.Label
        Me.TextBoxAsunto = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(368, 285)
        Me.btCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 10
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(260, 285)
        Me.btAceptar.Margin = New System.Windows.Forms.Padding(4)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 9
        Me.btAceptar.Text = "Enviar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'LabelFirma
        '
        Me.LabelFirma.AutoSize = True
        Me.LabelFirma.Location = New System.Drawing.Point(-213, -86)
        Me.LabelFirma.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFirma.Name = "LabelFirma"
        Me.LabelFirma.Size = New System.Drawing.Size(32, 13)
        Me.LabelFirma.TabIndex = 57
        Me.LabelFirma.Text = "Firma"
        '
        'TextBoxEMail
        '
        Me.TextBoxEMail.Location = New System.Drawing.Point(-82, -121)
        Me.TextBoxEMail.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxEMail.MaxLength = 50
        Me.TextBoxEMail.Name = "TextBoxEMail"
        Me.TextBoxEMail.Size = New System.Drawing.Size(237, 20)
        Me.TextBoxEMail.TabIndex = 56
        '
        'LabelEMail
        '
        Me.LabelEMail.AutoSize = True
        Me.LabelEMail.Location = New System.Drawing.Point(-213, -118)
        Me.LabelEMail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelEMail.Name = "LabelEMail"
        Me.LabelEMail.Size = New System.Drawing.Size(33, 13)
        Me.LabelEMail.TabIndex = 55
        Me.LabelEMail.Text = "EMail"
        '
        'TextBoxNombre
        '
        Me.TextBoxNombre.Location = New System.Drawing.Point(-82, -153)
        Me.TextBoxNombre.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxNombre.MaxLength = 100
        Me.TextBoxNombre.Name = "TextBoxNombre"
        Me.TextBoxNombre.Size = New System.Drawing.Size(237, 20)
        Me.TextBoxNombre.TabIndex = 54
        '
        'LabelNombre
        '
        Me.LabelNombre.AutoSize = True
        Me.LabelNombre.Location = New System.Drawing.Point(-213, -150)
        Me.LabelNombre.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelNombre.Name = "LabelNombre"
        Me.LabelNombre.Size = New System.Drawing.Size(44, 13)
        Me.LabelNombre.TabIndex = 53
        Me.LabelNombre.Text = "Nombre"
        '
        'TextBoxUsuario
        '
        Me.TextBoxUsuario.Location = New System.Drawing.Point(-82, -185)
        Me.TextBoxUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxUsuario.MaxLength = 20
        Me.TextBoxUsuario.Name = "TextBoxUsuario"
        Me.TextBoxUsuario.Size = New System.Drawing.Size(236, 20)
        Me.TextBoxUsuario.TabIndex = 52
        '
        'LabelUsuario
        '
        Me.LabelUsuario.AutoSize = True
        Me.LabelUsuario.Location = New System.Drawing.Point(-213, -182)
        Me.LabelUsuario.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelUsuario.Name = "LabelUsuario"
        Me.LabelUsuario.Size = New System.Drawing.Size(43, 13)
        Me.LabelUsuario.TabIndex = 51
        Me.LabelUsuario.Text = "Usuario"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(527, 401)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 50)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "Cancelar"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(419, 401)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 50)
        Me.Button2.TabIndex = 59
        Me.Button2.Text = "Aceptar"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBoxCuerpo
        '
        Me.TextBoxCuerpo.Location = New System.Drawing.Point(22, 150)
        Me.TextBoxCuerpo.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxCuerpo.Multiline = True
        Me.TextBoxCuerpo.Name = "TextBoxCuerpo"
        Me.TextBoxCuerpo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxCuerpo.Size = New System.Drawing.Size(446, 127)
        Me.TextBoxCuerpo.TabIndex = 8
        '
        'LabelAsunto
        '
        Me.LabelAsunto.AutoSize = True
        Me.LabelAsunto.Location = New System.Drawing.Point(19, 112)
        Me.LabelAsunto.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAsunto.Name = "LabelAsunto"
        Me.LabelAsunto.Size = New System.Drawing.Size(40, 13)
        Me.LabelAsunto.TabIndex = 6
        Me.LabelAsunto.Text = "Asunto"
        '
        'TextBoxParaCCO
        '
        Me.TextBoxParaCCO.Location = New System.Drawing.Point(67, 77)
        Me.TextBoxParaCCO.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxParaCCO.MaxLength = 255
        Me.TextBoxParaCCO.Name = "TextBoxParaCCO"
        Me.TextBoxParaCCO.Size = New System.Drawing.Size(401, 20)
        Me.TextBoxParaCCO.TabIndex = 5
        '
        'LabelCCO
        '
        Me.LabelCCO.AutoSize = True
        Me.LabelCCO.Location = New System.Drawing.Point(19, 80)
        Me.LabelCCO.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCCO.Name = "LabelCCO"
        Me.LabelCCO.Size = New System.Drawing.Size(29, 13)
        Me.LabelCCO.TabIndex = 4
        Me.LabelCCO.Text = "CCO"
        '
        'TextBoxParaCC
        '
        Me.TextBoxParaCC.Location = New System.Drawing.Point(67, 45)
        Me.TextBoxParaCC.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxParaCC.MaxLength = 255
        Me.TextBoxParaCC.Name = "TextBoxParaCC"
        Me.TextBoxParaCC.Size = New System.Drawing.Size(401, 20)
        Me.TextBoxParaCC.TabIndex = 3
        '
        'LabelCC
        '
        Me.LabelCC.AutoSize = True
        Me.LabelCC.Location = New System.Drawing.Point(19, 48)
        Me.LabelCC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelCC.Name = "LabelCC"
        Me.LabelCC.Size = New System.Drawing.Size(21, 13)
        Me.LabelCC.TabIndex = 2
        Me.LabelCC.Text = "CC"
        '
        'TextBoxPara
        '
        Me.TextBoxPara.Location = New System.Drawing.Point(67, 13)
        Me.TextBoxPara.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxPara.MaxLength = 255
        Me.TextBoxPara.Name = "TextBoxPara"
        Me.TextBoxPara.Size = New System.Drawing.Size(400, 20)
        Me.TextBoxPara.TabIndex = 1
        '
        'LabelPara
        '
        Me.LabelPara.AutoSize = True
        Me.LabelPara.Location = New System.Drawing.Point(19, 16)
        Me.LabelPara.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPara.Name = "LabelPara"
        Me.LabelPara.Size = New System.Drawing.Size(29, 13)
        Me.LabelPara.TabIndex = 0
        Me.LabelPara.Text = "Para"
        '
        'TextBoxAsunto
        '
        Me.TextBoxAsunto.Location = New System.Drawing.Point(67, 112)
        Me.TextBoxAsunto.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxAsunto.MaxLength = 255
        Me.TextBoxAsunto.Name = "TextBoxAsunto"
        Me.TextBoxAsunto.Size = New System.Drawing.Size(401, 20)
        Me.TextBoxAsunto.TabIndex = 7
        '
        'frmMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(482, 342)
        Me.Controls.Add(Me.TextBoxAsunto)
        Me.Controls.Add(Me.TextBoxCuerpo)
        Me.Controls.Add(Me.LabelAsunto)
        Me.Controls.Add(Me.TextBoxParaCCO)
        Me.Controls.Add(Me.LabelCCO)
        Me.Controls.Add(Me.TextBoxParaCC)
        Me.Controls.Add(Me.LabelCC)
        Me.Controls.Add(Me.TextBoxPara)
        Me.Controls.Add(Me.LabelPara)
        Me.Controls.Add(Me.LabelFirma)
        Me.Controls.Add(Me.TextBoxEMail)
        Me.Controls.Add(Me.LabelEMail)
        Me.Controls.Add(Me.TextBoxNombre)
        Me.Controls.Add(Me.LabelNombre)
        Me.Controls.Add(Me.TextBoxUsuario)
        Me.Controls.Add(Me.LabelUsuario)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMail"
        Me.Text = "Mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents LabelFirma As System.Windows.Forms.Label
    Friend WithEvents TextBoxEMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxNombre As System.Windows.Forms.TextBox
    Friend WithEvents LabelNombre As System.Windows.Forms.Label
    Friend WithEvents TextBoxUsuario As System.Windows.Forms.TextBox
    Friend WithEvents LabelUsuario As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxCuerpo As System.Windows.Forms.TextBox
    Friend WithEvents LabelAsunto As System.Windows.Forms.Label
    Friend WithEvents TextBoxParaCCO As System.Windows.Forms.TextBox
    Friend WithEvents LabelCCO As System.Windows.Forms.Label
    Friend WithEvents TextBoxParaCC As System.Windows.Forms.TextBox
    Friend WithEvents LabelCC As System.Windows.Forms.Label
    Friend WithEvents TextBoxPara As System.Windows.Forms.TextBox
    Friend WithEvents LabelPara As System.Windows.Forms.Label
    Friend WithEvents TextBoxAsunto As System.Windows.Forms.TextBox
End Class
