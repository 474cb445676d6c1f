Partial Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Grid = New DevExpress.XtraGrid.GridControl()
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txtImporte = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit()
        Me.ColFactorCambioDivisa = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColImporteDivisaOrigen = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TecladoCobros1 = New CynoRex.TPV.Net.TecladoCobros()
        Me.pnlImporte = New TelviZa.Win.Controls.WiCPanel()
        Me.lbITot = New TelviZa.Win.Controls.WiCLabel()
        Me.lbIImportes = New TelviZa.Win.Controls.WiCLabel()
        Me.lbImportes = New TelviZa.Win.Controls.WiCLabel()
        Me.lbTotal = New TelviZa.Win.Controls.WiCLabel()
        Me.BarraMovimientoFondos1 = New CynoRex.TPV.Net.BarraMovimientoFondos()
        Me.txtIdConcepto = New TelviZa.Win.Controls.WiCCalcEdit()
        Me.lblDescripcion = New TelviZa.Win.Controls.WiCLabel()
        Me.BtCliente = New TelviZa.Win.Controls.WiCPanelButton()
        Me.PnlBotones = New System.Windows.Forms.Panel()
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtRecibos = New TelviZa.Win.Controls.WiCPanelButton()
        Me.txtDescripcion = New TelviZa.Win.Controls.WiCMemoEdit()
        Me.BtSerie = New TelviZa.Win.Controls.WiCPanelButton()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImporte.SuspendLayout()
        CType(Me.txtIdConcepto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBotones.SuspendLayout()
        CType(Me.txtDescripcion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grid.Location = New System.Drawing.Point(4, 4)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtImporte})
        Me.Grid.Size = New System.Drawing.Size(359, 440)
        Me.Grid.TabIndex = 0
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Appearance.FocusedCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridView.Appearance.FocusedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridView.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView.Appearance.Row.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.Row.Options.UseFont = True
        Me.GridView.Appearance.SelectedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFormaDePago, Me.ColDocumentoDePago, Me.ColImporte, Me.ColFactorCambioDivisa, Me.ColImporteDivisaOrigen})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsNavigation.AutoMoveRowFocus = False
        Me.GridView.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView.OptionsNavigation.UseTabKey = False
        '
        'ColFormaDePago
        '
        Me.ColFormaDePago.Caption = "FormaDePago"
        Me.ColFormaDePago.FieldName = "FormaDePago"
        Me.ColFormaDePago.Name = "ColFormaDePago"
        '
        'ColDocumentoDePago
        '
        Me.ColDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDocumentoDePago.Name = "ColDocumentoDePago"
        Me.ColDocumentoDePago.Visible = True
        Me.ColDocumentoDePago.VisibleIndex = 0
        '
        'ColImporte
        '
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.ColumnEdit = Me.txtImporte
        Me.ColImporte.FieldName = "Importe"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 1
        '
        'txtImporte
        '
        Me.txtImporte.AllowNegatives = False
        Me.txtImporte.AutoHeight = False
        Me.txtImporte.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtImporte.HighlightText = False
        Me.txtImporte.Mask.UseMaskAsDisplayFormat = True
        Me.txtImporte.Name = "txtImporte"
        Me.txtImporte.TouchScreenKeyboard = False
        '
        'ColFactorCambioDivisa
        '
        Me.ColFactorCambioDivisa.Caption = "FactorCambioDivisa"
        Me.ColFactorCambioDivisa.FieldName = "FactorCambioDivisa"
        Me.ColFactorCambioDivisa.Name = "ColFactorCambioDivisa"
        '
        'ColImporteDivisaOrigen
        '
        Me.ColImporteDivisaOrigen.Caption = "ImporteDivisaOrigen"
        Me.ColImporteDivisaOrigen.FieldName = "ImporteDivisaOrigen"
        Me.ColImporteDivisaOrigen.Name = "ColImporteDivisaOrigen"
        '
        'TecladoCobros1
        '
        Me.TecladoCobros1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TecladoCobros1.Appearance.Options.UseBackColor = True
        Me.TecladoCobros1.Location = New System.Drawing.Point(372, 264)
        Me.TecladoCobros1.Name = "TecladoCobros1"
        Me.TecladoCobros1.Size = New System.Drawing.Size(272, 248)
        Me.TecladoCobros1.TabIndex = 6
        Me.TecladoCobros1.TabStop = False
        Me.TecladoCobros1.TecladoAlfanumerico = False
        '
        'pnlImporte
        '
        Me.pnlImporte.BackColor = System.Drawing.SystemColors.ControlText
        Me.pnlImporte.Controls.Add(Me.lbITot)
        Me.pnlImporte.Controls.Add(Me.lbIImportes)
        Me.pnlImporte.Controls.Add(Me.lbImportes)
        Me.pnlImporte.Controls.Add(Me.lbTotal)
        Me.pnlImporte.Location = New System.Drawing.Point(4, 444)
        Me.pnlImporte.Name = "pnlImporte"
        Me.pnlImporte.Size = New System.Drawing.Size(359, 64)
        Me.pnlImporte.TabIndex = 4
        '
        'lbITot
        '
        Me.lbITot.BackColor = System.Drawing.Color.Transparent
        Me.lbITot.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbITot.ForeColor = System.Drawing.Color.Black
        Me.lbITot.Location = New System.Drawing.Point(226, 33)
        Me.lbITot.Name = "lbITot"
        Me.lbITot.Size = New System.Drawing.Size(130, 31)
        Me.lbITot.TabIndex = 72
        Me.lbITot.Text = "0,00"
        Me.lbITot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbIImportes
        '
        Me.lbIImportes.BackColor = System.Drawing.Color.Transparent
        Me.lbIImportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIImportes.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbIImportes.Location = New System.Drawing.Point(226, -1)
        Me.lbIImportes.Name = "lbIImportes"
        Me.lbIImportes.Size = New System.Drawing.Size(130, 31)
        Me.lbIImportes.TabIndex = 74
        Me.lbIImportes.Text = "0,00"
        Me.lbIImportes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbImportes
        '
        Me.lbImportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportes.ForeColor = System.Drawing.Color.Black
        Me.lbImportes.Location = New System.Drawing.Point(4, 4)
        Me.lbImportes.Name = "lbImportes"
        Me.lbImportes.Size = New System.Drawing.Size(125, 26)
        Me.lbImportes.TabIndex = 73
        Me.lbImportes.Text = "Total Importes:"
        Me.lbImportes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTotal
        '
        Me.lbTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotal.ForeColor = System.Drawing.Color.Black
        Me.lbTotal.Location = New System.Drawing.Point(4, 35)
        Me.lbTotal.Name = "lbTotal"
        Me.lbTotal.Size = New System.Drawing.Size(75, 26)
        Me.lbTotal.TabIndex = 71
        Me.lbTotal.Text = "TOTAL:"
        Me.lbTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BarraMovimientoFondos1
        '
        Me.BarraMovimientoFondos1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraMovimientoFondos1.Appearance.Options.UseBackColor = True
        Me.BarraMovimientoFondos1.Location = New System.Drawing.Point(368, 4)
        Me.BarraMovimientoFondos1.Name = "BarraMovimientoFondos1"
        Me.BarraMovimientoFondos1.Size = New System.Drawing.Size(276, 67)
        Me.BarraMovimientoFondos1.TabIndex = 5
        Me.BarraMovimientoFondos1.TabStop = False
        '
        'txtIdConcepto
        '
        Me.txtIdConcepto.Control = Nothing
        Me.txtIdConcepto.EditValue = "1"
        Me.txtIdConcepto.Location = New System.Drawing.Point(372, 130)
        Me.txtIdConcepto.Name = "txtIdConcepto"
        Me.txtIdConcepto.Properties.AllowNegatives = False
        Me.txtIdConcepto.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdConcepto.Properties.Appearance.Options.UseFont = True
        Me.txtIdConcepto.Properties.Appearance.Options.UseTextOptions = True
        Me.txtIdConcepto.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtIdConcepto.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtIdConcepto.Properties.HighlightText = True
        Me.txtIdConcepto.Properties.Mask.EditMask = "n0"
        Me.txtIdConcepto.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtIdConcepto.Properties.TouchScreenKeyboard = False
        Me.txtIdConcepto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIdConcepto.Size = New System.Drawing.Size(75, 24)
        Me.txtIdConcepto.TabIndex = 1
        '
        'lblDescripcion
        '
        Me.lblDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescripcion.Location = New System.Drawing.Point(372, 161)
        Me.lblDescripcion.Name = "lblDescripcion"
        Me.lblDescripcion.Size = New System.Drawing.Size(188, 23)
        Me.lblDescripcion.TabIndex = 1
        Me.lblDescripcion.Text = "lblDescripcion"
        Me.lblDescripcion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtCliente
        '
        Me.BtCliente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtCliente.Appearance.Options.UseBackColor = True
        Me.BtCliente.Appearance.Options.UseFont = True
        Me.BtCliente.Appearance.Options.UseTextOptions = True
        Me.BtCliente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCliente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCliente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCliente.ImageAutoScale = False
        Me.BtCliente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCliente.ImageButton = Nothing
        Me.BtCliente.ImageDrawBorder = False
        Me.BtCliente.ImagePadding = 5
        Me.BtCliente.Location = New System.Drawing.Point(668, 3)
        Me.BtCliente.MultiLineIfImageNull = True
        Me.BtCliente.Name = "BtCliente"
        Me.BtCliente.Size = New System.Drawing.Size(112, 88)
        Me.BtCliente.TabIndex = 64
        Me.BtCliente.TabStop = False
        Me.BtCliente.Text = "Cliente"
        '
        'PnlBotones
        '
        Me.PnlBotones.Controls.Add(Me.BtAceptar)
        Me.PnlBotones.Controls.Add(Me.BtCancelar)
        Me.PnlBotones.Location = New System.Drawing.Point(663, 312)
        Me.PnlBotones.Name = "PnlBotones"
        Me.PnlBotones.Size = New System.Drawing.Size(124, 206)
        Me.PnlBotones.TabIndex = 65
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
        Me.BtAceptar.Location = New System.Drawing.Point(5, 107)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 88)
        Me.BtAceptar.TabIndex = 62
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
        Me.BtCancelar.Location = New System.Drawing.Point(5, 6)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 88)
        Me.BtCancelar.TabIndex = 61
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtRecibos
        '
        Me.BtRecibos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtRecibos.Appearance.Options.UseBackColor = True
        Me.BtRecibos.Appearance.Options.UseFont = True
        Me.BtRecibos.Appearance.Options.UseTextOptions = True
        Me.BtRecibos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtRecibos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtRecibos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtRecibos.ImageAutoScale = False
        Me.BtRecibos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtRecibos.ImageButton = Nothing
        Me.BtRecibos.ImageDrawBorder = False
        Me.BtRecibos.ImagePadding = 5
        Me.BtRecibos.Location = New System.Drawing.Point(668, 103)
        Me.BtRecibos.MultiLineIfImageNull = True
        Me.BtRecibos.Name = "BtRecibos"
        Me.BtRecibos.Size = New System.Drawing.Size(112, 88)
        Me.BtRecibos.TabIndex = 65
        Me.BtRecibos.TabStop = False
        Me.BtRecibos.Text = "Recibos"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Control = Nothing
        Me.txtDescripcion.Location = New System.Drawing.Point(372, 188)
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Properties.ActivarMayusculas = False
        Me.txtDescripcion.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Properties.Appearance.Options.UseFont = True
        Me.txtDescripcion.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtDescripcion.Properties.HighlightText = True
        Me.txtDescripcion.Properties.TouchScreenKeyboard = False
        Me.txtDescripcion.Size = New System.Drawing.Size(272, 68)
        Me.txtDescripcion.TabIndex = 66
        '
        'BtSerie
        '
        Me.BtSerie.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSerie.Appearance.Options.UseBackColor = True
        Me.BtSerie.Appearance.Options.UseFont = True
        Me.BtSerie.Appearance.Options.UseTextOptions = True
        Me.BtSerie.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSerie.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSerie.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSerie.ImageAutoScale = False
        Me.BtSerie.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSerie.ImageButton = Nothing
        Me.BtSerie.ImageDrawBorder = False
        Me.BtSerie.ImagePadding = 5
        Me.BtSerie.Location = New System.Drawing.Point(668, 204)
        Me.BtSerie.MultiLineIfImageNull = True
        Me.BtSerie.Name = "BtSerie"
        Me.BtSerie.Size = New System.Drawing.Size(112, 88)
        Me.BtSerie.TabIndex = 67
        Me.BtSerie.TabStop = False
        Me.BtSerie.Text = "Serie"
        '
        'frmMovimientoDeFondos
        '
        Me.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(790, 520)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtSerie)
        Me.Controls.Add(Me.txtDescripcion)
        Me.Controls.Add(Me.BtRecibos)
        Me.Controls.Add(Me.PnlBotones)
        Me.Controls.Add(Me.BtCliente)
        Me.Controls.Add(Me.lblDescripcion)
        Me.Controls.Add(Me.txtIdConcepto)
        Me.Controls.Add(Me.BarraMovimientoFondos1)
        Me.Controls.Add(Me.pnlImporte)
        Me.Controls.Add(Me.TecladoCobros1)
        Me.Controls.Add(Me.Grid)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMovimientoDeFondos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmMovimientoDeFondos"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImporte.ResumeLayout(False)
        CType(Me.txtIdConcepto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBotones.ResumeLayout(False)
        CType(Me.txtDescripcion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
