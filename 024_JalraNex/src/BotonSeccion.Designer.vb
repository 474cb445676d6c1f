<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BotonSeccion
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSeccion = New DevExpress.XtraEditors.SimpleButton
        Me.SuspendLayout()
        '
        'BtSeccion
        '
        Me.BtSeccion.Appearance.BackColor = System.Drawing.Color.AliceBlue
        Me.BtSeccion.Appearance.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSeccion.Appearance.Options.UseBackColor = True
        Me.BtSeccion.Appearance.Options.UseFont = True
        Me.BtSeccion.Location = New System.Drawing.Point(3, 3)
        Me.BtSeccion.Name = "BtSeccion"
        Me.BtSeccion.Size = New System.Drawing.Size(176, 84)
        Me.BtSeccion.TabIndex = 0
        Me.BtSeccion.Text = "GENERAL"
        '
        'BotonSeccion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtSeccion)
        Me.Name = "BotonSeccion"
        Me.Size = New System.Drawing.Size(191, 90)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtSeccion As DevExpress.XtraEditors.SimpleButton

End Class
