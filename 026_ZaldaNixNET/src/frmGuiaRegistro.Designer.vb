<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGuiaRegistro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGuiaRegistro))
        Me.lbInformacion = New System.Windows.Forms.Label
        Me.BtCerrar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbInformacion
        '
        Me.lbInformacion.Location = New System.Drawing.Point(12, 21)
        Me.lbInformacion.Name = "lbInformacion"
        Me.lbInformacion.Size = New System.Drawing.Size(326, 307)
        Me.lbInformacion.TabIndex = 0
        '
        'BtCerrar
        '
        Me.BtCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCerrar.Image = CType(resources.GetObject("BtCerrar.Image"), System.Drawing.Image)
        Me.BtCerrar.Location = New System.Drawing.Point(241, 343)
        Me.BtCerrar.Name = "BtCerrar"
        Me.BtCerrar.Size = New System.Drawing.Size(97, 50)
        Me.BtCerrar.TabIndex = 36
        Me.BtCerrar.Text = "Salir"
        Me.BtCerrar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCerrar.UseVisualStyleBackColor = True
        '
        'frmGuiaRegistro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 399)
        Me.Controls.Add(Me.BtCerrar)
        Me.Controls.Add(Me.lbInformacion)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGuiaRegistro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cómo registrar el producto"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbInformacion As System.Windows.Forms.Label
    Friend WithEvents BtCerrar As System.Windows.Forms.Button
End Class
