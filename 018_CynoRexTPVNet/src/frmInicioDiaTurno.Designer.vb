<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInicioDiaTurno
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtImporteZ As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents ColPosicion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColFactorCambioDeDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents llnDescripcion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtMonedas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguiente As TelviZa.Win.Controls.WiCPanelButton
    
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Grid = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColPosicion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtImporteZ = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColFactorCambioDeDivisa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.llnDescripcion = New TelviZa.Win.Controls.WiCLabel
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtMonedas = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporteZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.Location = New System.Drawing.Point(4, 36)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtImporteZ})
        Me.Grid.Size = New System.Drawing.Size(412, 413)
        Me.Grid.TabIndex = 0
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColPosicion, Me.ColFormaDePago, Me.ColDocumentoDePago, Me.ColImporte, Me.ColFactorCambioDeDivisa})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'ColPosicion
        '
        Me.ColPosicion.Caption = "Posicion"
        Me.ColPosicion.FieldName = "Posicion"
        Me.ColPosicion.Name = "ColPosicion"
        Me.ColPosicion.Visible = True
        Me.ColPosicion.VisibleIndex = 0
        '
        'ColFormaDePago
        '
        Me.ColFormaDePago.Caption = "FormaDePago"
        Me.ColFormaDePago.FieldName = "FormaDePago"
        Me.ColFormaDePago.Name = "ColFormaDePago"
        Me.ColFormaDePago.Visible = True
        Me.ColFormaDePago.VisibleIndex = 1
        '
        'ColDocumentoDePago
        '
        Me.ColDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDocumentoDePago.Name = "ColDocumentoDePago"
        Me.ColDocumentoDePago.OptionsColumn.ReadOnly = True
        Me.ColDocumentoDePago.Visible = True
        Me.ColDocumentoDePago.VisibleIndex = 2
        '
        'ColImporte
        '
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.ColumnEdit = Me.txtImporteZ
        Me.ColImporte.DisplayFormat.FormatString = "n2"
        Me.ColImporte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColImporte.FieldName = "ImporteZ"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 3
        '
        'txtImporteZ
        '
        Me.txtImporteZ.AllowNegatives = False
        Me.txtImporteZ.AutoHeight = False
        Me.txtImporteZ.CaptionTouchScreen = ""
        Me.txtImporteZ.HighlightText = True
        Me.txtImporteZ.Mask.UseMaskAsDisplayFormat = True
        Me.txtImporteZ.Name = "txtImporteZ"
        Me.txtImporteZ.TouchScreenKeyboard = False
        '
        'ColFactorCambioDeDivisa
        '
        Me.ColFactorCambioDeDivisa.Caption = "FactorCambioDeDivisa"
        Me.ColFactorCambioDeDivisa.FieldName = "FactorCambioDeDivisa"
        Me.ColFactorCambioDeDivisa.Name = "ColFactorCambioDeDivisa"
        Me.ColFactorCambioDeDivisa.Visible = True
        Me.ColFactorCambioDeDivisa.VisibleIndex = 4
        '
        'llnDescripcion
        '
        Me.llnDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llnDescripcion.Location = New System.Drawing.Point(4, 4)
        Me.llnDescripcion.Name = "llnDescripcion"
        Me.llnDescripcion.Size = New System.Drawing.Size(532, 25)
        Me.llnDescripcion.TabIndex = 7
        Me.llnDescripcion.Text = "llnDescripcion"
        Me.llnDescripcion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtAceptar.Location = New System.Drawing.Point(424, 374)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 75)
        Me.BtAceptar.TabIndex = 63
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
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(424, 293)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 75)
        Me.BtCancelar.TabIndex = 62
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAnterior
        '
        Me.BtAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtAnterior.Location = New System.Drawing.Point(424, 36)
        Me.BtAnterior.MultiLineIfImageNull = True
        Me.BtAnterior.Name = "BtAnterior"
        Me.BtAnterior.Size = New System.Drawing.Size(112, 75)
        Me.BtAnterior.TabIndex = 61
        Me.BtAnterior.TabStop = False
        Me.BtAnterior.Text = "Anterior"
        '
        'BtSiguiente
        '
        Me.BtSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtSiguiente.Location = New System.Drawing.Point(424, 117)
        Me.BtSiguiente.MultiLineIfImageNull = True
        Me.BtSiguiente.Name = "BtSiguiente"
        Me.BtSiguiente.Size = New System.Drawing.Size(112, 75)
        Me.BtSiguiente.TabIndex = 60
        Me.BtSiguiente.TabStop = False
        Me.BtSiguiente.Text = "Siguiente"
        '
        'BtMonedas
        '
        Me.BtMonedas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtMonedas.Appearance.Options.UseBackColor = True
        Me.BtMonedas.Appearance.Options.UseFont = True
        Me.BtMonedas.Appearance.Options.UseTextOptions = True
        Me.BtMonedas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtMonedas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtMonedas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtMonedas.ImageAutoScale = False
        Me.BtMonedas.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtMonedas.ImageButton = Nothing
        Me.BtMonedas.ImageDrawBorder = False
        Me.BtMonedas.ImagePadding = 5
        Me.BtMonedas.Location = New System.Drawing.Point(424, 198)
        Me.BtMonedas.MultiLineIfImageNull = True
        Me.BtMonedas.Name = "BtMonedas"
        Me.BtMonedas.Size = New System.Drawing.Size(112, 75)
        Me.BtMonedas.TabIndex = 64
        Me.BtMonedas.TabStop = False
        Me.BtMonedas.Text = "Desglose"
        '
        'frmInicioDiaTurno
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(544, 461)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtMonedas)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAnterior)
        Me.Controls.Add(Me.BtSiguiente)
        Me.Controls.Add(Me.llnDescripcion)
        Me.Controls.Add(Me.Grid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInicioDiaTurno"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Inicio de día o turno"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporteZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
