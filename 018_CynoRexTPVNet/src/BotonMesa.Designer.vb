<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BotonMesa
    Inherits TelviZa.Win.Controls.WiCPanelButton

    'Component reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de componentes
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de componentes requiere el siguiente procedimiento
    'Se puede modificar utilizando el Diseñador de componentes.  
    'No lo modifique con el editor de código.
    Friend WithEvents lbNombreMesa As DevExpress.XtraEditors.LabelControl
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbNombreMesa = New DevExpress.XtraEditors.LabelControl
        Me.SuspendLayout()
        '
        'lbNombreMesa
        '
        Me.lbNombreMesa.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lbNombreMesa.Appearance.Options.UseBackColor = True
        Me.lbNombreMesa.Appearance.Options.UseTextOptions = True
        Me.lbNombreMesa.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbNombreMesa.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbNombreMesa.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbNombreMesa.Location = New System.Drawing.Point(3, 3)
        Me.lbNombreMesa.Name = "lbNombreMesa"
        Me.lbNombreMesa.Size = New System.Drawing.Size(2, 13)
        Me.lbNombreMesa.TabIndex = 1
        Me.lbNombreMesa.Visible = False
        Me.lbNombreMesa.Appearance.Options.UseFont = True
        Me.lbNombreMesa.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbNombreMesa.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        '
        'BotonMesa
        '
        Me.Appearance.Options.UseFont = True
        Me.Appearance.Options.UseTextOptions = True
        Me.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.Controls.Add(Me.lbNombreMesa)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
