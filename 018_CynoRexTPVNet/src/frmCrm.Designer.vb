<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCrm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(436, 396)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(120, 100)
        Me.BtSalir.TabIndex = 59
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(436, 284)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(120, 100)
        Me.BtAceptar.TabIndex = 58
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'frmCrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(574, 508)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCrm"
        Me.ShowInTaskbar = False
        Me.Text = "Crm"
        Me.ResumeLayout(False)

    End Sub

End Class
