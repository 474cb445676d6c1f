<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraspaso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraspaso))
        Me.txtReg = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pbTabla = New System.Windows.Forms.ProgressBar
        Me.ckErrores = New System.Windows.Forms.CheckBox
        Me.lbTabla = New System.Windows.Forms.Label
        Me.btTraspasar = New System.Windows.Forms.Button
        Me.btSalir = New System.Windows.Forms.Button
        Me.pbTotal = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'txtReg
        '
        Me.txtReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReg.Location = New System.Drawing.Point(191, 19)
        Me.txtReg.Name = "txtReg"
        Me.txtReg.Size = New System.Drawing.Size(60, 24)
        Me.txtReg.TabIndex = 24
        Me.txtReg.Text = "10000"
        Me.txtReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 18)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Insertar en lotes de:"
        '
        'pbTabla
        '
        Me.pbTabla.Location = New System.Drawing.Point(28, 113)
        Me.pbTabla.Name = "pbTabla"
        Me.pbTabla.Size = New System.Drawing.Size(444, 23)
        Me.pbTabla.TabIndex = 27
        Me.pbTabla.Visible = False
        '
        'ckErrores
        '
        Me.ckErrores.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckErrores.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckErrores.Location = New System.Drawing.Point(28, 57)
        Me.ckErrores.Name = "ckErrores"
        Me.ckErrores.Size = New System.Drawing.Size(223, 22)
        Me.ckErrores.TabIndex = 26
        Me.ckErrores.Text = "Parar proceso si existe error"
        Me.ckErrores.UseVisualStyleBackColor = True
        '
        'lbTabla
        '
        Me.lbTabla.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTabla.Location = New System.Drawing.Point(28, 92)
        Me.lbTabla.Name = "lbTabla"
        Me.lbTabla.Size = New System.Drawing.Size(476, 18)
        Me.lbTabla.TabIndex = 25
        Me.lbTabla.Text = "Tabla"
        Me.lbTabla.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbTabla.Visible = False
        '
        'btTraspasar
        '
        Me.btTraspasar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTraspasar.Image = CType(resources.GetObject("btTraspasar.Image"), System.Drawing.Image)
        Me.btTraspasar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btTraspasar.Location = New System.Drawing.Point(510, 19)
        Me.btTraspasar.Name = "btTraspasar"
        Me.btTraspasar.Size = New System.Drawing.Size(111, 75)
        Me.btTraspasar.TabIndex = 28
        Me.btTraspasar.Text = "Iniciar traspaso"
        Me.btTraspasar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btTraspasar.UseVisualStyleBackColor = True
        '
        'btSalir
        '
        Me.btSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btSalir.Location = New System.Drawing.Point(509, 104)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(112, 56)
        Me.btSalir.TabIndex = 29
        Me.btSalir.Text = "Salir"
        Me.btSalir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btSalir.UseVisualStyleBackColor = True
        '
        'pbTotal
        '
        Me.pbTotal.Location = New System.Drawing.Point(28, 142)
        Me.pbTotal.Name = "pbTotal"
        Me.pbTotal.Size = New System.Drawing.Size(444, 18)
        Me.pbTotal.TabIndex = 30
        Me.pbTotal.Visible = False
        '
        'frmTraspaso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 175)
        Me.Controls.Add(Me.pbTotal)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.btTraspasar)
        Me.Controls.Add(Me.pbTabla)
        Me.Controls.Add(Me.ckErrores)
        Me.Controls.Add(Me.lbTabla)
        Me.Controls.Add(Me.txtReg)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmTraspaso"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Traspaso"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtReg As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbTabla As System.Windows.Forms.ProgressBar
    Friend WithEvents ckErrores As System.Windows.Forms.CheckBox
    Friend WithEvents lbTabla As System.Windows.Forms.Label
    Friend WithEvents btTraspasar As System.Windows.Forms.Button
    Friend WithEvents btSalir As System.Windows.Forms.Button
    Friend WithEvents pbTotal As System.Windows.Forms.ProgressBar
End Class
