<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionarImagen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeleccionarImagen))
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.pi01 = New System.Windows.Forms.PictureBox
        Me.bt02 = New System.Windows.Forms.Button
        Me.bt01 = New System.Windows.Forms.Button
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt03 = New System.Windows.Forms.Button
        Me.pi02 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        CType(Me.pi01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pi02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButton1
        '
        Me.RadioButton1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton1.Location = New System.Drawing.Point(145, 47)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "120"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'pi01
        '
        Me.pi01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pi01.Location = New System.Drawing.Point(145, 103)
        Me.pi01.Name = "pi01"
        Me.pi01.Size = New System.Drawing.Size(479, 372)
        Me.pi01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pi01.TabIndex = 16
        Me.pi01.TabStop = False
        '
        'bt02
        '
        Me.bt02.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt02.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt02.Image = CType(resources.GetObject("bt02.Image"), System.Drawing.Image)
        Me.bt02.Location = New System.Drawing.Point(524, 481)
        Me.bt02.Name = "bt02"
        Me.bt02.Size = New System.Drawing.Size(100, 50)
        Me.bt02.TabIndex = 18
        Me.bt02.Text = "Cancelar"
        Me.bt02.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.bt02.UseVisualStyleBackColor = True
        '
        'bt01
        '
        Me.bt01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt01.Image = CType(resources.GetObject("bt01.Image"), System.Drawing.Image)
        Me.bt01.Location = New System.Drawing.Point(414, 481)
        Me.bt01.Name = "bt01"
        Me.bt01.Size = New System.Drawing.Size(100, 50)
        Me.bt01.TabIndex = 17
        Me.bt01.Text = "Aceptar"
        Me.bt01.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.bt01.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton2.Location = New System.Drawing.Point(145, 80)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton2.TabIndex = 19
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "320"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton3.Location = New System.Drawing.Point(262, 47)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton3.TabIndex = 20
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "480"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton4.Location = New System.Drawing.Point(262, 80)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton4.TabIndex = 21
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "640"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton5.Location = New System.Drawing.Point(395, 47)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton5.TabIndex = 22
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "800"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton6.Location = New System.Drawing.Point(395, 80)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton6.TabIndex = 23
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "1200"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton7.Location = New System.Drawing.Point(539, 47)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton7.TabIndex = 24
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "1600"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton8.Location = New System.Drawing.Point(539, 80)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton8.TabIndex = 25
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "Original"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(145, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(476, 32)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Seleccionar un tamaño máximo de resolución. Se advierte que resoluciones elevadas " & _
            "pueden afectar al rendimiento del programa."
        '
        'Bt03
        '
        Me.Bt03.Image = CType(resources.GetObject("Bt03.Image"), System.Drawing.Image)
        Me.Bt03.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt03.Location = New System.Drawing.Point(12, 12)
        Me.Bt03.Name = "Bt03"
        Me.Bt03.Size = New System.Drawing.Size(112, 35)
        Me.Bt03.TabIndex = 27
        Me.Bt03.Text = "      Examinar"
        Me.Bt03.UseVisualStyleBackColor = True
        '
        'pi02
        '
        Me.pi02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pi02.Location = New System.Drawing.Point(15, 103)
        Me.pi02.Name = "pi02"
        Me.pi02.Size = New System.Drawing.Size(109, 94)
        Me.pi02.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pi02.TabIndex = 28
        Me.pi02.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(148, 481)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(260, 20)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Dim."
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(15, 214)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(91, 17)
        Me.CheckBox1.TabIndex = 30
        Me.CheckBox1.Text = "Borrar imagen"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmSeleccionarImagen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bt02
        Me.ClientSize = New System.Drawing.Size(642, 543)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pi02)
        Me.Controls.Add(Me.Bt03)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RadioButton8)
        Me.Controls.Add(Me.RadioButton7)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.bt01)
        Me.Controls.Add(Me.pi01)
        Me.Controls.Add(Me.RadioButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionarImagen"
        Me.Text = "Imagen"
        CType(Me.pi01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pi02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents pi01 As System.Windows.Forms.PictureBox
    Friend WithEvents bt02 As System.Windows.Forms.Button
    Friend WithEvents bt01 As System.Windows.Forms.Button
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt03 As System.Windows.Forms.Button
    Friend WithEvents pi02 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
