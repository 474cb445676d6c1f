<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecuentoMonetario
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

    Friend WithEvents Grid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColMoneda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColUnidades As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ColFP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColBase As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImagen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents txtCantidad As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.Grid = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColFP = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColBase = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDivisa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColUnidades = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColMoneda = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImagen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.ColDescripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColCantidad = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtCantidad = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCantidad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.BtAceptar.Location = New System.Drawing.Point(656, 112)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 94)
        Me.BtAceptar.TabIndex = 54
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtCancelar.Location = New System.Drawing.Point(656, 8)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 94)
        Me.BtCancelar.TabIndex = 53
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'Grid
        '
        Me.Grid.Location = New System.Drawing.Point(8, 8)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemPictureEdit1, Me.txtCantidad})
        Me.Grid.Size = New System.Drawing.Size(632, 504)
        Me.Grid.TabIndex = 56
        Me.Grid.TabStop = False
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.ActiveFilterEnabled = False
        Me.GridView.Appearance.FooterPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FooterPanel.Options.UseFont = True
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFP, Me.ColBase, Me.ColDivisa, Me.ColUnidades, Me.ColMoneda, Me.ColImagen, Me.ColDescripcion, Me.ColCantidad, Me.ColImporte})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsCustomization.AllowColumnMoving = False
        Me.GridView.OptionsCustomization.AllowFilter = False
        Me.GridView.OptionsCustomization.AllowSort = False
        Me.GridView.OptionsMenu.EnableColumnMenu = False
        Me.GridView.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView.OptionsView.RowAutoHeight = True
        Me.GridView.OptionsView.ShowDetailButtons = False
        Me.GridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView.OptionsView.ShowFooter = True
        Me.GridView.OptionsView.ShowGroupPanel = False
        Me.GridView.OptionsView.ShowIndicator = False
        '
        'ColFP
        '
        Me.ColFP.Caption = "FP"
        Me.ColFP.FieldName = "FP"
        Me.ColFP.Name = "ColFP"
        Me.ColFP.OptionsColumn.AllowEdit = False
        Me.ColFP.OptionsColumn.AllowFocus = False
        Me.ColFP.OptionsColumn.ReadOnly = True
        '
        'ColBase
        '
        Me.ColBase.Caption = "Base"
        Me.ColBase.FieldName = "Base"
        Me.ColBase.Name = "ColBase"
        Me.ColBase.OptionsColumn.AllowEdit = False
        Me.ColBase.OptionsColumn.AllowFocus = False
        '
        'ColDivisa
        '
        Me.ColDivisa.Caption = "Divisa"
        Me.ColDivisa.FieldName = "Divisa"
        Me.ColDivisa.Name = "ColDivisa"
        Me.ColDivisa.OptionsColumn.AllowEdit = False
        Me.ColDivisa.OptionsColumn.AllowFocus = False
        Me.ColDivisa.OptionsColumn.ReadOnly = True
        '
        'ColUnidades
        '
        Me.ColUnidades.Caption = "Unidades"
        Me.ColUnidades.FieldName = "UnidadM"
        Me.ColUnidades.Name = "ColUnidades"
        Me.ColUnidades.OptionsColumn.AllowEdit = False
        Me.ColUnidades.OptionsColumn.AllowFocus = False
        Me.ColUnidades.OptionsColumn.ReadOnly = True
        '
        'ColMoneda
        '
        Me.ColMoneda.Caption = "Moneda"
        Me.ColMoneda.FieldName = "Moneda"
        Me.ColMoneda.Name = "ColMoneda"
        Me.ColMoneda.OptionsColumn.AllowEdit = False
        Me.ColMoneda.OptionsColumn.AllowFocus = False
        Me.ColMoneda.OptionsColumn.ReadOnly = True
        '
        'ColImagen
        '
        Me.ColImagen.ColumnEdit = Me.RepositoryItemPictureEdit1
        Me.ColImagen.FieldName = "Imagen"
        Me.ColImagen.Name = "ColImagen"
        Me.ColImagen.OptionsColumn.AllowEdit = False
        Me.ColImagen.OptionsColumn.AllowFocus = False
        Me.ColImagen.Visible = True
        Me.ColImagen.VisibleIndex = 0
        Me.ColImagen.Width = 140
        '
        'RepositoryItemPictureEdit1
        '
        Me.RepositoryItemPictureEdit1.AllowFocused = False
        Me.RepositoryItemPictureEdit1.Name = "RepositoryItemPictureEdit1"
        Me.RepositoryItemPictureEdit1.PictureAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.RepositoryItemPictureEdit1.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.RepositoryItemPictureEdit1.ReadOnly = True
        Me.RepositoryItemPictureEdit1.ShowMenu = False
        '
        'ColDescripcion
        '
        Me.ColDescripcion.FieldName = "Descripcion"
        Me.ColDescripcion.Name = "ColDescripcion"
        Me.ColDescripcion.OptionsColumn.AllowEdit = False
        Me.ColDescripcion.OptionsColumn.AllowFocus = False
        Me.ColDescripcion.Visible = True
        Me.ColDescripcion.VisibleIndex = 1
        Me.ColDescripcion.Width = 80
        '
        'ColCantidad
        '
        Me.ColCantidad.Caption = "Cantidad"
        Me.ColCantidad.ColumnEdit = Me.txtCantidad
        Me.ColCantidad.FieldName = "Cantidad"
        Me.ColCantidad.Name = "ColCantidad"
        Me.ColCantidad.Visible = True
        Me.ColCantidad.VisibleIndex = 2
        Me.ColCantidad.Width = 200
        '
        'txtCantidad
        '
        Me.txtCantidad.AllowNegatives = False
        Me.txtCantidad.AutoHeight = False
        Me.txtCantidad.CaptionTouchScreen = ""
        Me.txtCantidad.HighlightText = True
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.TouchScreenKeyboard = False
        '
        'ColImporte
        '
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.FieldName = "Importe"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.OptionsColumn.AllowEdit = False
        Me.ColImporte.OptionsColumn.AllowFocus = False
        Me.ColImporte.OptionsColumn.ReadOnly = True
        Me.ColImporte.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 3
        Me.ColImporte.Width = 198
        '
        'frmRecuentoMonetario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(776, 526)
        Me.ControlBox = False
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.BtCancelar)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecuentoMonetario"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Recuento monetario"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCantidad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
