<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuscadora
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
        Me.GridPrincipal = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridPrincipal
        '
        Me.GridPrincipal.Location = New System.Drawing.Point(5, 6)
        Me.GridPrincipal.MainView = Me.GCabecera
        Me.GridPrincipal.Name = "GridPrincipal"
        Me.GridPrincipal.Size = New System.Drawing.Size(477, 609)
        Me.GridPrincipal.TabIndex = 7
        Me.GridPrincipal.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.GridControl = Me.GridPrincipal
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowAutoFilterRow = True
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(488, 545)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(106, 70)
        Me.BtSalir.TabIndex = 6
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(488, 6)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(106, 70)
        Me.BtAceptar.TabIndex = 5
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'frmBuscadora
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 622)
        Me.Controls.Add(Me.GridPrincipal)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBuscadora"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Buscadora"
        Me.TopMost = True
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridPrincipal As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
End Class
