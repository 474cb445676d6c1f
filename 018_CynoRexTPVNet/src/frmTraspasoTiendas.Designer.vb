<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraspasoTiendas
    Inherits DevExpress.XtraEditors.XtraForm

    'Overrides sub dispose to clean up component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GC As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BtSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents NumeroDeTienda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbCodigo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtAlbaran As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents Nombre As DevExpress.XtraGrid.Columns.GridColumn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GC = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.NumeroDeTienda = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Nombre = New DevExpress.XtraGrid.Columns.GridColumn
        Me.BtSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbCodigo = New DevExpress.XtraEditors.LabelControl
        Me.txtAlbaran = New TelviZa.Win.Controls.WiCTextEdit
        CType(Me.GC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAlbaran.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GC
        '
        Me.GC.Location = New System.Drawing.Point(8, 48)
        Me.GC.MainView = Me.GridView
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(412, 447)
        Me.GC.TabIndex = 10
        Me.GC.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Appearance.GroupPanel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.ColumnPanelRowHeight = 40
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.NumeroDeTienda, Me.Nombre})
        Me.GridView.GridControl = Me.GC
        Me.GridView.GroupPanelText = "Tienda de Origen   "
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsBehavior.Editable = False
        Me.GridView.OptionsCustomization.AllowFilter = False
        Me.GridView.OptionsCustomization.AllowGroup = False
        Me.GridView.OptionsDetail.AllowZoomDetail = False
        Me.GridView.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView.OptionsSelection.UseIndicatorForSelection = False
        Me.GridView.OptionsView.ShowDetailButtons = False
        Me.GridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView.OptionsView.ShowGroupPanel = False
        Me.GridView.OptionsView.ShowIndicator = False
        Me.GridView.OptionsView.ShowVertLines = False
        Me.GridView.RowHeight = 50
        '
        'NumeroDeTienda
        '
        Me.NumeroDeTienda.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroDeTienda.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.NumeroDeTienda.AppearanceCell.Options.UseFont = True
        Me.NumeroDeTienda.AppearanceCell.Options.UseTextOptions = True
        Me.NumeroDeTienda.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.NumeroDeTienda.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.NumeroDeTienda.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroDeTienda.AppearanceHeader.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.NumeroDeTienda.AppearanceHeader.Options.UseFont = True
        Me.NumeroDeTienda.FieldName = "NumeroDeTienda"
        Me.NumeroDeTienda.Name = "NumeroDeTienda"
        Me.NumeroDeTienda.OptionsColumn.AllowEdit = False
        Me.NumeroDeTienda.OptionsColumn.AllowFocus = False
        Me.NumeroDeTienda.OptionsColumn.ReadOnly = True
        Me.NumeroDeTienda.Width = 70
        '
        'Nombre
        '
        Me.Nombre.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nombre.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Nombre.AppearanceCell.Options.UseFont = True
        Me.Nombre.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nombre.AppearanceHeader.Options.UseFont = True
        Me.Nombre.Caption = "Tienda de Destino"
        Me.Nombre.FieldName = "Nombre"
        Me.Nombre.Name = "Nombre"
        Me.Nombre.Visible = True
        Me.Nombre.VisibleIndex = 0
        Me.Nombre.Width = 300
        '
        'BtSiguiente
        '
        Me.BtSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSiguiente.Appearance.Options.UseBackColor = True
        Me.BtSiguiente.Appearance.Options.UseFont = True
        Me.BtSiguiente.Appearance.Options.UseTextOptions = True
        Me.BtSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSiguiente.ImageAutoScale = False
        Me.BtSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguiente.ImageButton = Nothing
        Me.BtSiguiente.ImageDrawBorder = False
        Me.BtSiguiente.ImagePadding = 5
        Me.BtSiguiente.Location = New System.Drawing.Point(436, 132)
        Me.BtSiguiente.MultiLineIfImageNull = True
        Me.BtSiguiente.Name = "BtSiguiente"
        Me.BtSiguiente.Size = New System.Drawing.Size(120, 100)
        Me.BtSiguiente.TabIndex = 61
        Me.BtSiguiente.TabStop = False
        Me.BtSiguiente.Text = "Siguiente"
        '
        'BtAnterior
        '
        Me.BtAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAnterior.Appearance.Options.UseBackColor = True
        Me.BtAnterior.Appearance.Options.UseFont = True
        Me.BtAnterior.Appearance.Options.UseTextOptions = True
        Me.BtAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAnterior.ImageAutoScale = False
        Me.BtAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnterior.ImageButton = Nothing
        Me.BtAnterior.ImageDrawBorder = False
        Me.BtAnterior.ImagePadding = 5
        Me.BtAnterior.Location = New System.Drawing.Point(436, 16)
        Me.BtAnterior.MultiLineIfImageNull = True
        Me.BtAnterior.Name = "BtAnterior"
        Me.BtAnterior.Size = New System.Drawing.Size(120, 100)
        Me.BtAnterior.TabIndex = 60
        Me.BtAnterior.TabStop = False
        Me.BtAnterior.Text = "Anterior"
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
        'lbCodigo
        '
        Me.lbCodigo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCodigo.Appearance.Options.UseFont = True
        Me.lbCodigo.Location = New System.Drawing.Point(13, 19)
        Me.lbCodigo.Name = "lbCodigo"
        Me.lbCodigo.Size = New System.Drawing.Size(150, 16)
        Me.lbCodigo.TabIndex = 63
        Me.lbCodigo.Text = "Número de albarán origen"
        '
        'txtAlbaran
        '
        Me.txtAlbaran.Control = Nothing
        Me.txtAlbaran.Location = New System.Drawing.Point(169, 16)
        Me.txtAlbaran.Name = "txtAlbaran"
        Me.txtAlbaran.Properties.ActivarMayusculas = False
        Me.txtAlbaran.Properties.AllowSpaces = False
        Me.txtAlbaran.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlbaran.Properties.Appearance.Options.UseFont = True
        Me.txtAlbaran.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.NumerosAndTab
        Me.txtAlbaran.Properties.DisplayFormat.FormatString = "n0"
        Me.txtAlbaran.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtAlbaran.Properties.HighlightText = True
        Me.txtAlbaran.Properties.Mask.EditMask = "n0"
        Me.txtAlbaran.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtAlbaran.Properties.TouchScreenKeyboard = False
        Me.txtAlbaran.Size = New System.Drawing.Size(251, 26)
        Me.txtAlbaran.TabIndex = 65
        '
        'frmTraspasoTiendas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(574, 508)
        Me.ControlBox = False
        Me.Controls.Add(Me.GC)
        Me.Controls.Add(Me.txtAlbaran)
        Me.Controls.Add(Me.lbCodigo)
        Me.Controls.Add(Me.BtSiguiente)
        Me.Controls.Add(Me.BtAnterior)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmTraspasoTiendas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmTraspasoTiendas"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAlbaran.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
