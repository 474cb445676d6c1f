<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModelosStock
    Inherits DevExpress.XtraEditors.XtraForm

    'Descartar reemplazos de formulario para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PiModelo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents BtFicha As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridViewArticulos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbRva As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GCModelos As DevExpress.XtraGrid.GridControl
    
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PiModelo = New DevExpress.XtraEditors.PictureEdit
        Me.BtFicha = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.GCModelos = New DevExpress.XtraGrid.GridControl
        Me.GridViewArticulos = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbRva = New DevExpress.XtraEditors.LabelControl
        CType(Me.PiModelo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCModelos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewArticulos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PiModelo
        '
        Me.PiModelo.Location = New System.Drawing.Point(760, 16)
        Me.PiModelo.Name = "PiModelo"
        Me.PiModelo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiModelo.Properties.Appearance.Options.UseBackColor = True
        Me.PiModelo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiModelo.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PiModelo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiModelo.Size = New System.Drawing.Size(152, 120)
        Me.PiModelo.TabIndex = 101
        '
        'BtFicha
        '
        Me.BtFicha.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFicha.Appearance.Options.UseBackColor = True
        Me.BtFicha.Appearance.Options.UseFont = True
        Me.BtFicha.Appearance.Options.UseTextOptions = True
        Me.BtFicha.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFicha.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtFicha.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFicha.ImageAutoScale = False
        Me.BtFicha.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFicha.ImageButton = Nothing
        Me.BtFicha.ImageDrawBorder = False
        Me.BtFicha.ImagePadding = 0
        Me.BtFicha.Location = New System.Drawing.Point(752, 160)
        Me.BtFicha.MultiLineIfImageNull = True
        Me.BtFicha.Name = "BtFicha"
        Me.BtFicha.Size = New System.Drawing.Size(160, 90)
        Me.BtFicha.TabIndex = 110
        Me.BtFicha.TabStop = False
        Me.BtFicha.Text = "Ficha"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 0
        Me.BtSalir.Location = New System.Drawing.Point(752, 616)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(160, 90)
        Me.BtSalir.TabIndex = 109
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'GCModelos
        '
        Me.GCModelos.Location = New System.Drawing.Point(8, 8)
        Me.GCModelos.MainView = Me.GridViewArticulos
        Me.GCModelos.Name = "GCModelos"
        Me.GCModelos.Size = New System.Drawing.Size(728, 696)
        Me.GCModelos.TabIndex = 111
        Me.GCModelos.TabStop = False
        Me.GCModelos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewArticulos})
        '
        'GridViewArticulos
        '
        Me.GridViewArticulos.Appearance.ColumnFilterButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridViewArticulos.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridViewArticulos.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridViewArticulos.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridViewArticulos.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.GridViewArticulos.GridControl = Me.GCModelos
        Me.GridViewArticulos.Name = "GridViewArticulos"
        Me.GridViewArticulos.OptionsFilter.AllowColumnMRUFilterList = False
        Me.GridViewArticulos.OptionsFilter.AllowMRUFilterList = False
        Me.GridViewArticulos.OptionsFilter.ColumnFilterPopupMaxRecordsCount = 0
        Me.GridViewArticulos.OptionsFilter.ColumnFilterPopupRowCount = 4
        Me.GridViewArticulos.OptionsFilter.MRUColumnFilterListCount = 0
        Me.GridViewArticulos.OptionsFilter.MRUFilterListCount = 0
        Me.GridViewArticulos.OptionsFilter.MRUFilterListPopupCount = 0
        Me.GridViewArticulos.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridViewArticulos.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        '
        'lbRva
        '
        Me.lbRva.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRva.Appearance.Options.UseFont = True
        Me.lbRva.Appearance.Options.UseTextOptions = True
        Me.lbRva.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbRva.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbRva.Location = New System.Drawing.Point(752, 114)
        Me.lbRva.Name = "lbRva"
        Me.lbRva.Size = New System.Drawing.Size(160, 40)
        Me.lbRva.TabIndex = 112
        Me.lbRva.Text = "Reserva"
        '
        'frmModelosStock
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(928, 718)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbRva)
        Me.Controls.Add(Me.GCModelos)
        Me.Controls.Add(Me.BtFicha)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.PiModelo)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmModelosStock"
        Me.Text = "frmModelosStock"
        CType(Me.PiModelo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCModelos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewArticulos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
