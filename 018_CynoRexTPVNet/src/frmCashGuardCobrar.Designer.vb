<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCashGuardCobrar
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInf = New DevExpress.XtraEditors.LabelControl
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'lblInf
        '
        Me.lblInf.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInf.Appearance.Options.UseFont = True
        Me.lblInf.Appearance.Options.UseTextOptions = True
        Me.lblInf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblInf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblInf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblInf.Location = New System.Drawing.Point(12, 10)
        Me.lblInf.Name = "lblInf"
        Me.lblInf.Size = New System.Drawing.Size(370, 97)
        Me.lblInf.TabIndex = 2
        Me.lblInf.Text = "Contando efectivo..."
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(141, 113)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(107, 71)
        Me.BtCancelar.TabIndex = 9
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'frmCashGuardCobrar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 196)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.lblInf)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCashGuardCobrar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblInf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
End Class
