<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArticulosFoto
    Inherits DevExpress.XtraEditors.XtraForm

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
    Friend WithEvents WiCHorizontalRule1 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents pctArticulo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WiCHorizontalRule1 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pctArticulo = New DevExpress.XtraEditors.PictureEdit
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WiCHorizontalRule1
        '
        Me.WiCHorizontalRule1.Location = New System.Drawing.Point(-16, 444)
        Me.WiCHorizontalRule1.Name = "WiCHorizontalRule1"
        Me.WiCHorizontalRule1.Size = New System.Drawing.Size(436, 2)
        Me.WiCHorizontalRule1.TabIndex = 0
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pnbSalir.ImageAutoScale = True
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(304, 448)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(100, 32)
        Me.pnbSalir.TabIndex = 2
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Esc - Cancelar"
        '
        'pctArticulo
        '
        Me.pctArticulo.Location = New System.Drawing.Point(4, 4)
        Me.pctArticulo.Name = "pctArticulo"
        Me.pctArticulo.Properties.AllowFocused = False
        Me.pctArticulo.Properties.ReadOnly = True
        Me.pctArticulo.Properties.ShowMenu = False
        Me.pctArticulo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.pctArticulo.Size = New System.Drawing.Size(400, 435)
        Me.pctArticulo.TabIndex = 20
        '
        'frmArticulosFoto
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(408, 486)
        Me.ControlBox = False
        Me.Controls.Add(Me.pctArticulo)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.WiCHorizontalRule1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArticulosFoto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmArticulosFoto"
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
