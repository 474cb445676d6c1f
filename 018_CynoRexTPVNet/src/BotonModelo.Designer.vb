<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class BotonModelo
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbColor As System.Windows.Forms.Label
    Friend WithEvents BtModelo As DevExpress.XtraEditors.SimpleButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtModelo = New DevExpress.XtraEditors.SimpleButton
        Me.lbTalla = New System.Windows.Forms.Label
        Me.lbColor = New System.Windows.Forms.Label
        Me.lbStock = New System.Windows.Forms.Label
        Me.lbPrecio = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtModelo
        '
        Me.BtModelo.Location = New System.Drawing.Point(0, 0)
        Me.BtModelo.Name = "BtModelo"
        Me.BtModelo.Size = New System.Drawing.Size(144, 80)
        Me.BtModelo.TabIndex = 0
        Me.BtModelo.Text = "1"
        '
        'lbTalla
        '
        Me.lbTalla.BackColor = System.Drawing.Color.Transparent
        Me.lbTalla.Location = New System.Drawing.Point(96, 50)
        Me.lbTalla.Name = "lbTalla"
        Me.lbTalla.Size = New System.Drawing.Size(29, 15)
        Me.lbTalla.TabIndex = 1
        Me.lbTalla.Text = "talla"
        Me.lbTalla.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lbTalla.UseMnemonic = False
        '
        'lbColor
        '
        Me.lbColor.AutoSize = True
        Me.lbColor.BackColor = System.Drawing.Color.Transparent
        Me.lbColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColor.Location = New System.Drawing.Point(8, 8)
        Me.lbColor.Name = "lbColor"
        Me.lbColor.Size = New System.Drawing.Size(31, 13)
        Me.lbColor.TabIndex = 2
        Me.lbColor.Text = "Color"
        Me.lbColor.UseMnemonic = False
        '
        'lbStock
        '
        Me.lbStock.AutoSize = True
        Me.lbStock.BackColor = System.Drawing.Color.Transparent
        Me.lbStock.Location = New System.Drawing.Point(8, 32)
        Me.lbStock.Name = "lbStock"
        Me.lbStock.Size = New System.Drawing.Size(33, 13)
        Me.lbStock.TabIndex = 3
        Me.lbStock.Text = "Stock"
        Me.lbStock.UseMnemonic = False
        '
        'lbPrecio
        '
        Me.lbPrecio.BackColor = System.Drawing.Color.Transparent
        Me.lbPrecio.ForeColor = System.Drawing.Color.Green
        Me.lbPrecio.Location = New System.Drawing.Point(8, 50)
        Me.lbPrecio.Name = "lbPrecio"
        Me.lbPrecio.Size = New System.Drawing.Size(36, 13)
        Me.lbPrecio.TabIndex = 4
        Me.lbPrecio.Text = "Precio"
        Me.lbPrecio.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lbPrecio.UseMnemonic = False
        '
        'BotonModelo
        '
        Me.Controls.Add(Me.lbPrecio)
        Me.Controls.Add(Me.lbStock)
        Me.Controls.Add(Me.lbColor)
        Me.Controls.Add(Me.lbTalla)
        Me.Controls.Add(Me.BtModelo)
        Me.DoubleBuffered = True
        Me.Name = "BotonModelo"
        Me.Size = New System.Drawing.Size(145, 82)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTalla As System.Windows.Forms.Label
    Friend WithEvents lbPrecio As System.Windows.Forms.Label
    Friend WithEvents lbStock As System.Windows.Forms.Label
End Class
