<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsuarios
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsuarios))
        Me.lvUsers = New System.Windows.Forms.ListView
        Me.lbUsers = New System.Windows.Forms.Label
        Me.BtLiberar = New System.Windows.Forms.Button
        Me.BtActualizar = New System.Windows.Forms.Button
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvUsers
        '
        Me.lvUsers.FullRowSelect = True
        Me.lvUsers.Location = New System.Drawing.Point(12, 12)
        Me.lvUsers.MultiSelect = False
        Me.lvUsers.Name = "lvUsers"
        Me.lvUsers.ShowItemToolTips = True
        Me.lvUsers.Size = New System.Drawing.Size(421, 294)
        Me.lvUsers.TabIndex = 0
        Me.lvUsers.UseCompatibleStateImageBehavior = False
        Me.lvUsers.View = System.Windows.Forms.View.Details
        '
        'lbUsers
        '
        Me.lbUsers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsers.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbUsers.Location = New System.Drawing.Point(12, 325)
        Me.lbUsers.Name = "lbUsers"
        Me.lbUsers.Size = New System.Drawing.Size(421, 47)
        Me.lbUsers.TabIndex = 10
        Me.lbUsers.Text = "Sesiones activas"
        '
        'BtLiberar
        '
        Me.BtLiberar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtLiberar.Image = My.Resources.Resources.LiberarSesion24
        Me.BtLiberar.Location = New System.Drawing.Point(445, 68)
        Me.BtLiberar.Name = "BtLiberar"
        Me.BtLiberar.Size = New System.Drawing.Size(97, 50)
        Me.BtLiberar.TabIndex = 11
        Me.BtLiberar.Text = "Liberar sesión"
        Me.BtLiberar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtLiberar.UseVisualStyleBackColor = True
        Me.BtLiberar.Visible = False
        '
        'BtActualizar
        '
        Me.BtActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtActualizar.Image = CType(resources.GetObject("BtActualizar.Image"), System.Drawing.Image)
        Me.BtActualizar.Location = New System.Drawing.Point(445, 12)
        Me.BtActualizar.Name = "BtActualizar"
        Me.BtActualizar.Size = New System.Drawing.Size(97, 50)
        Me.BtActualizar.TabIndex = 9
        Me.BtActualizar.Text = "Actualizar"
        Me.BtActualizar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtActualizar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(445, 255)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 8
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'frmUsuarios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 381)
        Me.Controls.Add(Me.BtLiberar)
        Me.Controls.Add(Me.lbUsers)
        Me.Controls.Add(Me.BtActualizar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.lvUsers)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsuarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sesiones activas"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvUsers As System.Windows.Forms.ListView
    Friend WithEvents BtActualizar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents lbUsers As System.Windows.Forms.Label
    Friend WithEvents BtLiberar As System.Windows.Forms.Button
End Class
