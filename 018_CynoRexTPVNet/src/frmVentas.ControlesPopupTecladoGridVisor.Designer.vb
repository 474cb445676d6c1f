Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
        '
        'PopupContainerTeclado
        '
        Me.PopupContainerTeclado.Location = New System.Drawing.Point(556, 765)
        Me.PopupContainerTeclado.Name = "PopupContainerTeclado"
        Me.PopupContainerTeclado.Size = New System.Drawing.Size(233, 176)
        Me.PopupContainerTeclado.TabIndex = 75
        '
        'TxTecladoDtoLiteral
        '
        Me.TxTecladoDtoLiteral.Location = New System.Drawing.Point(135, 46)
        Me.TxTecladoDtoLiteral.Name = "TxTecladoDtoLiteral"
        Me.TxTecladoDtoLiteral.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxTecladoDtoLiteral.Properties.Appearance.Options.UseFont = True
        Me.TxTecladoDtoLiteral.Size = New System.Drawing.Size(84, 22)
        Me.TxTecladoDtoLiteral.TabIndex = 22
        '
        'BtSalirTeclado
        '
        Me.BtSalirTeclado.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalirTeclado.Appearance.Options.UseFont = True
        Me.BtSalirTeclado.Appearance.Options.UseTextOptions = True
        Me.BtSalirTeclado.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirTeclado.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtSalirTeclado.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirTeclado.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalirTeclado.ImageAutoScale = True
        Me.BtSalirTeclado.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirTeclado.ImageButton = Nothing
        Me.BtSalirTeclado.ImageDrawBorder = False
        Me.BtSalirTeclado.ImagePadding = 10
        Me.BtSalirTeclado.Location = New System.Drawing.Point(156, 139)
        Me.BtSalirTeclado.MultiLineIfImageNull = True
        Me.BtSalirTeclado.Name = "BtSalirTeclado"
        Me.BtSalirTeclado.Size = New System.Drawing.Size(64, 32)
        Me.BtSalirTeclado.TabIndex = 3
        Me.BtSalirTeclado.TabStop = False
        Me.BtSalirTeclado.Text = "SALIR"
        '
        'BtAceptarTeclado
        '
        Me.BtAceptarTeclado.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptarTeclado.Appearance.Options.UseFont = True
        Me.BtAceptarTeclado.Appearance.Options.UseTextOptions = True
        Me.BtAceptarTeclado.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarTeclado.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAceptarTeclado.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarTeclado.ImageAutoScale = True
        Me.BtAceptarTeclado.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarTeclado.ImageButton = Nothing
        Me.BtAceptarTeclado.ImageDrawBorder = False
        Me.BtAceptarTeclado.ImagePadding = 10
        Me.BtAceptarTeclado.Location = New System.Drawing.Point(15, 139)
        Me.BtAceptarTeclado.MultiLineIfImageNull = True
        Me.BtAceptarTeclado.Name = "BtAceptarTeclado"
        Me.BtAceptarTeclado.Size = New System.Drawing.Size(64, 32)
        Me.BtAceptarTeclado.TabIndex = 1
        Me.BtAceptarTeclado.TabStop = False
        Me.BtAceptarTeclado.Text = "ACEPTAR"
        '
        'SEFilasTeclado
        '
        Me.SEFilasTeclado.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilasTeclado.Location = New System.Drawing.Point(86, 15)
        Me.SEFilasTeclado.Name = "SEFilasTeclado"
        Me.SEFilasTeclado.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFilasTeclado.Properties.Appearance.Options.UseFont = True
        Me.SEFilasTeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEFilasTeclado.Properties.Mask.EditMask = "n0"
        Me.SEFilasTeclado.Properties.MaxValue = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SEFilasTeclado.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilasTeclado.Size = New System.Drawing.Size(43, 22)
        Me.SEFilasTeclado.TabIndex = 9
        '
        'lbFilas5
        '
        Me.lbFilas5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas5.Appearance.Options.UseFont = True
        Me.lbFilas5.Location = New System.Drawing.Point(15, 21)
        Me.lbFilas5.Name = "lbFilas5"
        Me.lbFilas5.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas5.TabIndex = 0
        Me.lbFilas5.Text = "Filas"
        '
        'lbDtoTexto
        '
        Me.lbDtoTexto.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDtoTexto.Appearance.Options.UseFont = True
        Me.lbDtoTexto.Location = New System.Drawing.Point(15, 53)
        Me.lbDtoTexto.Name = "lbDtoTexto"
        Me.lbDtoTexto.Size = New System.Drawing.Size(64, 16)
        Me.lbDtoTexto.TabIndex = 1
        Me.lbDtoTexto.Text = "Dto / Texto"
        '
        'lbAlto5
        '
        Me.lbAlto5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto5.Appearance.Options.UseFont = True
        Me.lbAlto5.Location = New System.Drawing.Point(141, 21)
        Me.lbAlto5.Name = "lbAlto5"
        Me.lbAlto5.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto5.TabIndex = 2
        Me.lbAlto5.Text = "Alto"
        '
        'cbTamañoFuenteTeclado
        '
        Me.cbTamañoFuenteTeclado.Location = New System.Drawing.Point(144, 82)
        Me.cbTamañoFuenteTeclado.Name = "cbTamañoFuenteTeclado"
        Me.cbTamañoFuenteTeclado.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTamañoFuenteTeclado.Properties.Appearance.Options.UseFont = True
        Me.cbTamañoFuenteTeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTamañoFuenteTeclado.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbTamañoFuenteTeclado.Size = New System.Drawing.Size(43, 22)
        Me.cbTamañoFuenteTeclado.TabIndex = 21
        '
        'lbFuente7
        '
        Me.lbFuente7.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente7.Appearance.Options.UseFont = True
        Me.lbFuente7.Location = New System.Drawing.Point(15, 85)
        Me.lbFuente7.Name = "lbFuente7"
        Me.lbFuente7.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente7.TabIndex = 6
        Me.lbFuente7.Text = "Fuente"
        '
        'ckBoldTeclado
        '
        Me.ckBoldTeclado.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBoldTeclado.Appearance.Options.UseFont = True
        Me.ckBoldTeclado.Location = New System.Drawing.Point(193, 82)
        Me.ckBoldTeclado.Name = "ckBoldTeclado"
        Me.ckBoldTeclado.Size = New System.Drawing.Size(27, 22)
        Me.ckBoldTeclado.TabIndex = 18
        Me.ckBoldTeclado.Text = "N"
        '
        'SEDtoTeclado
        '
        Me.SEDtoTeclado.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEDtoTeclado.Location = New System.Drawing.Point(86, 46)
        Me.SEDtoTeclado.Name = "SEDtoTeclado"
        Me.SEDtoTeclado.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEDtoTeclado.Properties.Appearance.Options.UseFont = True
        Me.SEDtoTeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEDtoTeclado.Properties.Mask.EditMask = "n0"
        Me.SEDtoTeclado.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SEDtoTeclado.Size = New System.Drawing.Size(43, 22)
        Me.SEDtoTeclado.TabIndex = 10
        '
        'SEAltoTeclado
        '
        Me.SEAltoTeclado.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAltoTeclado.Location = New System.Drawing.Point(176, 15)
        Me.SEAltoTeclado.Name = "SEAltoTeclado"
        Me.SEAltoTeclado.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAltoTeclado.Properties.Appearance.Options.UseFont = True
        Me.SEAltoTeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEAltoTeclado.Properties.Mask.EditMask = "n0"
        Me.SEAltoTeclado.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEAltoTeclado.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAltoTeclado.Size = New System.Drawing.Size(43, 22)
        Me.SEAltoTeclado.TabIndex = 11
        '
        'FETeclado
        '
        Me.FETeclado.Location = New System.Drawing.Point(15, 107)
        Me.FETeclado.Name = "FETeclado"
        Me.FETeclado.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FETeclado.Properties.Appearance.Options.UseFont = True
        Me.FETeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FETeclado.Size = New System.Drawing.Size(204, 22)
        Me.FETeclado.TabIndex = 12
        '
        'PopupEditGrid
        '
        Me.PopupEditGrid.Location = New System.Drawing.Point(556, 358)
        Me.PopupEditGrid.Name = "PopupEditGrid"
        Me.PopupEditGrid.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(8, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.PopupEditGrid.Properties.PopupControl = Me.PopupContainerGrid
        Me.PopupEditGrid.Properties.PopupSizeable = False
        Me.PopupEditGrid.Properties.ShowPopupCloseButton = False
        Me.PopupEditGrid.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditGrid.TabIndex = 76
        '
        'PopupContainerGrid
        '
        Me.PopupContainerGrid.Controls.Add(Me.SENDec)
        Me.PopupContainerGrid.Controls.Add(Me.lbDtoGrid)
        Me.PopupContainerGrid.Controls.Add(Me.SEDtoMax)
        Me.PopupContainerGrid.Controls.Add(Me.ckVerTotalPie)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridObservacionesLinea)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridVendedorLinea)
        Me.PopupContainerGrid.Controls.Add(Me.ckSumar)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridFondo)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeLin)
        Me.PopupContainerGrid.Controls.Add(Me.lbFuenteLin)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldLin)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridLin)
        Me.PopupContainerGrid.Controls.Add(Me.txGridSerie)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridSalir)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridAceptar)
        Me.PopupContainerGrid.Controls.Add(Me.SEGridPorcentaje)
        Me.PopupContainerGrid.Controls.Add(Me.lbPantalla)
        Me.PopupContainerGrid.Controls.Add(Me.lbnSerie)
        Me.PopupContainerGrid.Controls.Add(Me.lbAltoFila)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeCab)
        Me.PopupContainerGrid.Controls.Add(Me.lbFuenteCab)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldCab)
        Me.PopupContainerGrid.Controls.Add(Me.SEGridAlto)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridCab)
        Me.PopupContainerGrid.Location = New System.Drawing.Point(543, 366)
        Me.PopupContainerGrid.Name = "PopupContainerGrid"
        Me.PopupContainerGrid.Size = New System.Drawing.Size(233, 373)
        Me.PopupContainerGrid.TabIndex = 77
        '
        'SENDec
        '
        Me.SENDec.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SENDec.Location = New System.Drawing.Point(187, 158)
        Me.SENDec.Name = "SENDec"
        Me.SENDec.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SENDec.Properties.Appearance.Options.UseFont = True
        Me.SENDec.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SENDec.Properties.Mask.EditMask = "n0"
        Me.SENDec.Properties.MaxValue = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SENDec.Size = New System.Drawing.Size(34, 22)
        Me.SENDec.TabIndex = 43
        '
        'lbDtoGrid
        '
        Me.lbDtoGrid.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDtoGrid.Appearance.Options.UseFont = True
        Me.lbDtoGrid.Location = New System.Drawing.Point(14, 163)
        Me.lbDtoGrid.Name = "lbDtoGrid"
        Me.lbDtoGrid.Size = New System.Drawing.Size(119, 16)
        Me.lbDtoGrid.TabIndex = 41
        Me.lbDtoGrid.Text = "[Dto. máx. / nº dec.]"
        '
        'SEDtoMax
        '
        Me.SEDtoMax.EditValue = New Decimal(New Integer() {80, 0, 0, 0})
        Me.SEDtoMax.Location = New System.Drawing.Point(139, 158)
        Me.SEDtoMax.Name = "SEDtoMax"
        Me.SEDtoMax.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEDtoMax.Properties.Appearance.Options.UseFont = True
        Me.SEDtoMax.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEDtoMax.Properties.Mask.EditMask = "n0"
        Me.SEDtoMax.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SEDtoMax.Size = New System.Drawing.Size(43, 22)
        Me.SEDtoMax.TabIndex = 42
        '
        'ckVerTotalPie
        '
        Me.ckVerTotalPie.Location = New System.Drawing.Point(12, 135)
        Me.ckVerTotalPie.Name = "ckVerTotalPie"
        Me.ckVerTotalPie.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVerTotalPie.Properties.Appearance.Options.UseFont = True
        Me.ckVerTotalPie.Properties.Caption = "[Ver total en pie]"
        Me.ckVerTotalPie.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVerTotalPie.Size = New System.Drawing.Size(211, 21)
        Me.ckVerTotalPie.TabIndex = 40
        '
        'ckGridObservacionesLinea
        '
        Me.ckGridObservacionesLinea.Location = New System.Drawing.Point(12, 114)
        Me.ckGridObservacionesLinea.Name = "ckGridObservacionesLinea"
        Me.ckGridObservacionesLinea.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridObservacionesLinea.Properties.Appearance.Options.UseFont = True
        Me.ckGridObservacionesLinea.Properties.Caption = "Observaciones por linea"
        Me.ckGridObservacionesLinea.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridObservacionesLinea.Size = New System.Drawing.Size(211, 21)
        Me.ckGridObservacionesLinea.TabIndex = 39
        '
        'ckGridVendedorLinea
        '
        Me.ckGridVendedorLinea.Location = New System.Drawing.Point(12, 92)
        Me.ckGridVendedorLinea.Name = "ckGridVendedorLinea"
        Me.ckGridVendedorLinea.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridVendedorLinea.Properties.Appearance.Options.UseFont = True
        Me.ckGridVendedorLinea.Properties.Caption = "Vendedor por linea"
        Me.ckGridVendedorLinea.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridVendedorLinea.Size = New System.Drawing.Size(211, 21)
        Me.ckGridVendedorLinea.TabIndex = 31
        '
        'ckSumar
        '
        Me.ckSumar.Location = New System.Drawing.Point(12, 72)
        Me.ckSumar.Name = "ckSumar"
        Me.ckSumar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckSumar.Properties.Appearance.Options.UseFont = True
        Me.ckSumar.Properties.Caption = "Sumar artículos iguales"
        Me.ckSumar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckSumar.Size = New System.Drawing.Size(211, 21)
        Me.ckSumar.TabIndex = 30
        '
        'ckGridFondo
        '
        Me.ckGridFondo.Location = New System.Drawing.Point(12, 51)
        Me.ckGridFondo.Name = "ckGridFondo"
        Me.ckGridFondo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridFondo.Properties.Appearance.Options.UseFont = True
        Me.ckGridFondo.Properties.Caption = "Mostrar color fondo vendedor"
        Me.ckGridFondo.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridFondo.Size = New System.Drawing.Size(211, 21)
        Me.ckGridFondo.TabIndex = 29
        '
        'cbGridSizeLin
        '
        Me.cbGridSizeLin.Location = New System.Drawing.Point(144, 277)
        Me.cbGridSizeLin.Name = "cbGridSizeLin"
        Me.cbGridSizeLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeLin.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeLin.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeLin.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeLin.TabIndex = 26
        '
        'lbFuenteLin
        '
        Me.lbFuenteLin.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuenteLin.Appearance.Options.UseFont = True
        Me.lbFuenteLin.Location = New System.Drawing.Point(12, 283)
        Me.lbFuenteLin.Name = "lbFuenteLin"
        Me.lbFuenteLin.Size = New System.Drawing.Size(76, 16)
        Me.lbFuenteLin.TabIndex = 23
        Me.lbFuenteLin.Text = "Fuente lineas"
        '
        'ckGridBoldLin
        '
        Me.ckGridBoldLin.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldLin.Appearance.Options.UseFont = True
        Me.ckGridBoldLin.Location = New System.Drawing.Point(193, 277)
        Me.ckGridBoldLin.Name = "ckGridBoldLin"
        Me.ckGridBoldLin.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldLin.TabIndex = 25
        Me.ckGridBoldLin.Text = "N"
        '
        'FEGridLin
        '
        Me.FEGridLin.AllowDrop = True
        Me.FEGridLin.Location = New System.Drawing.Point(12, 305)
        Me.FEGridLin.Name = "FEGridLin"
        Me.FEGridLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridLin.Properties.Appearance.Options.UseFont = True
        Me.FEGridLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridLin.Size = New System.Drawing.Size(209, 22)
        Me.FEGridLin.TabIndex = 24
        '
        'txGridSerie
        '
        Me.txGridSerie.Location = New System.Drawing.Point(99, 188)
        Me.txGridSerie.Name = "txGridSerie"
        Me.txGridSerie.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txGridSerie.Properties.Appearance.Options.UseFont = True
        Me.txGridSerie.Size = New System.Drawing.Size(122, 22)
        Me.txGridSerie.TabIndex = 22
        '
        'BtGridSalir
        '
        Me.BtGridSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGridSalir.Appearance.Options.UseFont = True
        Me.BtGridSalir.Appearance.Options.UseTextOptions = True
        Me.BtGridSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtGridSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtGridSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtGridSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtGridSalir.ImageAutoScale = True
        Me.BtGridSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtGridSalir.ImageButton = Nothing
        Me.BtGridSalir.ImageDrawBorder = False
        Me.BtGridSalir.ImagePadding = 10
        Me.BtGridSalir.Location = New System.Drawing.Point(156, 336)
        Me.BtGridSalir.MultiLineIfImageNull = True
        Me.BtGridSalir.Name = "BtGridSalir"
        Me.BtGridSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtGridSalir.TabIndex = 3
        Me.BtGridSalir.TabStop = False
        Me.BtGridSalir.Text = "SALIR"
        '
        'BtGridAceptar
        '
        Me.BtGridAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGridAceptar.Appearance.Options.UseFont = True
        Me.BtGridAceptar.Appearance.Options.UseTextOptions = True
        Me.BtGridAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtGridAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtGridAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtGridAceptar.ImageAutoScale = True
        Me.BtGridAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtGridAceptar.ImageButton = Nothing
        Me.BtGridAceptar.ImageDrawBorder = False
        Me.BtGridAceptar.ImagePadding = 10
        Me.BtGridAceptar.Location = New System.Drawing.Point(12, 336)
        Me.BtGridAceptar.MultiLineIfImageNull = True
        Me.BtGridAceptar.Name = "BtGridAceptar"
        Me.BtGridAceptar.Size = New System.Drawing.Size(64, 32)
        Me.BtGridAceptar.TabIndex = 1
        Me.BtGridAceptar.TabStop = False
        Me.BtGridAceptar.Text = "ACEPTAR"
        '
        'SEGridPorcentaje
        '
        Me.SEGridPorcentaje.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEGridPorcentaje.Location = New System.Drawing.Point(78, 15)
        Me.SEGridPorcentaje.Name = "SEGridPorcentaje"
        Me.SEGridPorcentaje.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEGridPorcentaje.Properties.Appearance.Options.UseFont = True
        Me.SEGridPorcentaje.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEGridPorcentaje.Properties.Mask.EditMask = "n0"
        Me.SEGridPorcentaje.Properties.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.SEGridPorcentaje.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEGridPorcentaje.Size = New System.Drawing.Size(43, 22)
        Me.SEGridPorcentaje.TabIndex = 9
        '
        'lbPantalla
        '
        Me.lbPantalla.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPantalla.Appearance.Options.UseFont = True
        Me.lbPantalla.Location = New System.Drawing.Point(12, 21)
        Me.lbPantalla.Name = "lbPantalla"
        Me.lbPantalla.Size = New System.Drawing.Size(61, 16)
        Me.lbPantalla.TabIndex = 0
        Me.lbPantalla.Text = "% Pantalla"
        '
        'lbnSerie
        '
        Me.lbnSerie.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbnSerie.Appearance.Options.UseFont = True
        Me.lbnSerie.Location = New System.Drawing.Point(12, 190)
        Me.lbnSerie.Name = "lbnSerie"
        Me.lbnSerie.Size = New System.Drawing.Size(81, 16)
        Me.lbnSerie.TabIndex = 1
        Me.lbnSerie.Text = "Texto nº serie"
        '
        'lbAltoFila
        '
        Me.lbAltoFila.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAltoFila.Appearance.Options.UseFont = True
        Me.lbAltoFila.Location = New System.Drawing.Point(131, 21)
        Me.lbAltoFila.Name = "lbAltoFila"
        Me.lbAltoFila.Size = New System.Drawing.Size(43, 16)
        Me.lbAltoFila.TabIndex = 2
        Me.lbAltoFila.Text = "Alto fila"
        '
        'cbGridSizeCab
        '
        Me.cbGridSizeCab.Location = New System.Drawing.Point(144, 217)
        Me.cbGridSizeCab.Name = "cbGridSizeCab"
        Me.cbGridSizeCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeCab.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeCab.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeCab.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeCab.TabIndex = 21
        '
        'lbFuenteCab
        '
        Me.lbFuenteCab.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuenteCab.Appearance.Options.UseFont = True
        Me.lbFuenteCab.Location = New System.Drawing.Point(12, 223)
        Me.lbFuenteCab.Name = "lbFuenteCab"
        Me.lbFuenteCab.Size = New System.Drawing.Size(95, 16)
        Me.lbFuenteCab.TabIndex = 6
        Me.lbFuenteCab.Text = "Fuente cabecera"
        '
        'ckGridBoldCab
        '
        Me.ckGridBoldCab.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldCab.Appearance.Options.UseFont = True
        Me.ckGridBoldCab.Location = New System.Drawing.Point(193, 217)
        Me.ckGridBoldCab.Name = "ckGridBoldCab"
        Me.ckGridBoldCab.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldCab.TabIndex = 18
        Me.ckGridBoldCab.Text = "N"
        '
        'SEGridAlto
        '
        Me.SEGridAlto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEGridAlto.Location = New System.Drawing.Point(180, 15)
        Me.SEGridAlto.Name = "SEGridAlto"
        Me.SEGridAlto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEGridAlto.Properties.Appearance.Options.UseFont = True
        Me.SEGridAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEGridAlto.Properties.Mask.EditMask = "n0"
        Me.SEGridAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEGridAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEGridAlto.TabIndex = 11
        '
        'FEGridCab
        '
        Me.FEGridCab.Location = New System.Drawing.Point(12, 245)
        Me.FEGridCab.Name = "FEGridCab"
        Me.FEGridCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridCab.Properties.Appearance.Options.UseFont = True
        Me.FEGridCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridCab.Size = New System.Drawing.Size(209, 22)
        Me.FEGridCab.TabIndex = 12
        '
        'PopupEditVisor
        '
        Me.PopupEditVisor.Location = New System.Drawing.Point(1052, 846)
        Me.PopupEditVisor.Name = "PopupEditVisor"
        Me.PopupEditVisor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(8, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.PopupEditVisor.Properties.PopupSizeable = False
        Me.PopupEditVisor.Properties.ShowPopupCloseButton = False
        Me.PopupEditVisor.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditVisor.TabIndex = 78
        '
        'PopupContainerVisor
        '
        Me.PopupContainerVisor.Controls.Add(Me.ckVisor)
        Me.PopupContainerVisor.Controls.Add(Me.btSalirVisor)
        Me.PopupContainerVisor.Controls.Add(Me.btAceptarVisor)
        Me.PopupContainerVisor.Location = New System.Drawing.Point(1052, 865)
        Me.PopupContainerVisor.Name = "PopupContainerVisor"
        Me.PopupContainerVisor.Size = New System.Drawing.Size(208, 84)
        Me.PopupContainerVisor.TabIndex = 76
        '
        'ckVisor
        '
        Me.ckVisor.Location = New System.Drawing.Point(10, 7)
        Me.ckVisor.Name = "ckVisor"
        Me.ckVisor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVisor.Properties.Appearance.Options.UseFont = True
        Me.ckVisor.Properties.Caption = "Mostrar foto del artículo"
        Me.ckVisor.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVisor.Size = New System.Drawing.Size(182, 21)
        Me.ckVisor.TabIndex = 30
        '
        'btSalirVisor
        '
        Me.btSalirVisor.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalirVisor.Appearance.Options.UseFont = True
        Me.btSalirVisor.Appearance.Options.UseTextOptions = True
        Me.btSalirVisor.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSalirVisor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btSalirVisor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSalirVisor.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btSalirVisor.ImageAutoScale = True
        Me.btSalirVisor.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSalirVisor.ImageButton = Nothing
        Me.btSalirVisor.ImageDrawBorder = False
        Me.btSalirVisor.ImagePadding = 10
        Me.btSalirVisor.Location = New System.Drawing.Point(128, 47)
        Me.btSalirVisor.MultiLineIfImageNull = True
        Me.btSalirVisor.Name = "btSalirVisor"
        Me.btSalirVisor.Size = New System.Drawing.Size(64, 32)
        Me.btSalirVisor.TabIndex = 3
        Me.btSalirVisor.TabStop = False
        Me.btSalirVisor.Text = "SALIR"
        '
        'btAceptarVisor
        '
        Me.btAceptarVisor.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptarVisor.Appearance.Options.UseFont = True
        Me.btAceptarVisor.Appearance.Options.UseTextOptions = True
        Me.btAceptarVisor.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptarVisor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btAceptarVisor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAceptarVisor.ImageAutoScale = True
        Me.btAceptarVisor.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptarVisor.ImageButton = Nothing
        Me.btAceptarVisor.ImageDrawBorder = False
        Me.btAceptarVisor.ImagePadding = 10
        Me.btAceptarVisor.Location = New System.Drawing.Point(11, 47)
        Me.btAceptarVisor.MultiLineIfImageNull = True
        Me.btAceptarVisor.Name = "btAceptarVisor"
        Me.btAceptarVisor.Size = New System.Drawing.Size(64, 32)
        Me.btAceptarVisor.TabIndex = 1
        Me.btAceptarVisor.TabStop = False
        Me.btAceptarVisor.Text = "ACEPTAR"
    End Sub

End Class
