<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionTablas
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeleccionTablas))
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.ckHistoricos = New System.Windows.Forms.CheckBox
        Me.ckDoc = New System.Windows.Forms.CheckBox
        Me.GVTablas = New System.Windows.Forms.DataGridView
        Me.CkEliminarImagenes = New System.Windows.Forms.CheckBox
        CType(Me.GVTablas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(258, 561)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 4
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(361, 560)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 3
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'ckHistoricos
        '
        Me.ckHistoricos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckHistoricos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckHistoricos.Location = New System.Drawing.Point(12, 555)
        Me.ckHistoricos.Name = "ckHistoricos"
        Me.ckHistoricos.Size = New System.Drawing.Size(178, 20)
        Me.ckHistoricos.TabIndex = 5
        Me.ckHistoricos.Text = "Marcar históricos"
        Me.ckHistoricos.UseVisualStyleBackColor = True
        '
        'ckDoc
        '
        Me.ckDoc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDoc.Location = New System.Drawing.Point(12, 576)
        Me.ckDoc.Name = "ckDoc"
        Me.ckDoc.Size = New System.Drawing.Size(178, 20)
        Me.ckDoc.TabIndex = 6
        Me.ckDoc.Text = "Marcar documentos"
        Me.ckDoc.UseVisualStyleBackColor = True
        '
        'GVTablas
        '
        Me.GVTablas.AllowUserToAddRows = False
        Me.GVTablas.BackgroundColor = System.Drawing.SystemColors.ControlDark
        Me.GVTablas.Location = New System.Drawing.Point(12, 5)
        Me.GVTablas.Name = "GVTablas"
        Me.GVTablas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GVTablas.Size = New System.Drawing.Size(446, 541)
        Me.GVTablas.TabIndex = 8
        '
        'CkEliminarImagenes
        '
        Me.CkEliminarImagenes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CkEliminarImagenes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CkEliminarImagenes.Location = New System.Drawing.Point(12, 598)
        Me.CkEliminarImagenes.Name = "CkEliminarImagenes"
        Me.CkEliminarImagenes.Size = New System.Drawing.Size(178, 20)
        Me.CkEliminarImagenes.TabIndex = 9
        Me.CkEliminarImagenes.Text = "Eliminar imágenes"
        Me.CkEliminarImagenes.UseVisualStyleBackColor = True
        '
        'frmSeleccionTablas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 625)
        Me.ControlBox = False
        Me.Controls.Add(Me.CkEliminarImagenes)
        Me.Controls.Add(Me.GVTablas)
        Me.Controls.Add(Me.ckDoc)
        Me.Controls.Add(Me.ckHistoricos)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSeleccionTablas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleccionar las tablas que NO se incluirán en la copia"
        CType(Me.GVTablas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents ckHistoricos As System.Windows.Forms.CheckBox
    Friend WithEvents ckDoc As System.Windows.Forms.CheckBox
    Friend WithEvents GVTablas As System.Windows.Forms.DataGridView
    Friend WithEvents CkEliminarImagenes As System.Windows.Forms.CheckBox
End Class
