Partial Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Me.FEAccionesTareas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEAccionesTareas.Properties.Appearance.Options.UseFont = True
        Me.FEAccionesTareas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEAccionesTareas.Properties.CaseSensitiveSearch = True
        Me.FEAccionesTareas.Size = New System.Drawing.Size(165, 22)
        Me.FEAccionesTareas.TabIndex = 23
        '
        'TabAccionesPanel
        '
        Me.TabAccionesPanel.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabAccionesPanel.Appearance.Header.Options.UseFont = True
        Me.TabAccionesPanel.Controls.Add(Me.HLConfTareas)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesVendedor)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesCliente)
        Me.TabAccionesPanel.Controls.Add(Me.cbAccionesSizeSel)
        Me.TabAccionesPanel.Controls.Add(Me.cbAccionesSize)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesBoldSel)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesBold)
        Me.TabAccionesPanel.Controls.Add(Me.FEAccionesSel)
        Me.TabAccionesPanel.Controls.Add(Me.FEAcciones)
        Me.TabAccionesPanel.Controls.Add(Me.SEAccionesAlto)
        Me.TabAccionesPanel.Controls.Add(Me.SEAccionesFilas)
        Me.TabAccionesPanel.Controls.Add(Me.lbFuenteSel2)
        Me.TabAccionesPanel.Controls.Add(Me.lbFuente5)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesVertical)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesColores)
        Me.TabAccionesPanel.Controls.Add(Me.ckAccionesAdaptar)
        Me.TabAccionesPanel.Controls.Add(Me.lbAlto4)
        Me.TabAccionesPanel.Controls.Add(Me.lbFilas4)
        Me.TabAccionesPanel.Name = "TabAccionesPanel"
        Me.TabAccionesPanel.Size = New System.Drawing.Size(220, 299)
        Me.TabAccionesPanel.Text = "Panel"
        '
        'HLConfTareas
        '
        Me.HLConfTareas.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HLConfTareas.EditValue = "[Configurar Tareas]"
        Me.HLConfTareas.Location = New System.Drawing.Point(0, 276)
        Me.HLConfTareas.Name = "HLConfTareas"
        Me.HLConfTareas.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLConfTareas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLConfTareas.Properties.Appearance.Options.UseBackColor = True
        Me.HLConfTareas.Properties.Appearance.Options.UseFont = True
        Me.HLConfTareas.Properties.Appearance.Options.UseTextOptions = True
        Me.HLConfTareas.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.HLConfTareas.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLConfTareas.Size = New System.Drawing.Size(220, 23)
        Me.HLConfTareas.TabIndex = 39
        '
        'ckAccionesVendedor
        '
        Me.ckAccionesVendedor.Location = New System.Drawing.Point(12, 246)
        Me.ckAccionesVendedor.Name = "ckAccionesVendedor"
        Me.ckAccionesVendedor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesVendedor.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesVendedor.Properties.Caption = "Mostrar imagen Vendedor"
        Me.ckAccionesVendedor.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesVendedor.Size = New System.Drawing.Size(200, 21)
        Me.ckAccionesVendedor.TabIndex = 29
        '
        'ckAccionesCliente
        '
        Me.ckAccionesCliente.Location = New System.Drawing.Point(12, 222)
        Me.ckAccionesCliente.Name = "ckAccionesCliente"
        Me.ckAccionesCliente.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesCliente.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesCliente.Properties.Caption = "Mostrar imagen Cliente"
        Me.ckAccionesCliente.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesCliente.Size = New System.Drawing.Size(200, 21)
        Me.ckAccionesCliente.TabIndex = 28
        '
        'cbAccionesSizeSel
        '
        Me.cbAccionesSizeSel.Location = New System.Drawing.Point(132, 139)
        Me.cbAccionesSizeSel.Name = "cbAccionesSizeSel"
        Me.cbAccionesSizeSel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAccionesSizeSel.Properties.Appearance.Options.UseFont = True
        Me.cbAccionesSizeSel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbAccionesSizeSel.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbAccionesSizeSel.Size = New System.Drawing.Size(49, 22)
        Me.cbAccionesSizeSel.TabIndex = 22
        '
        'cbAccionesSize
        '
        Me.cbAccionesSize.Location = New System.Drawing.Point(132, 78)
        Me.cbAccionesSize.Name = "cbAccionesSize"
        Me.cbAccionesSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAccionesSize.Properties.Appearance.Options.UseFont = True
        Me.cbAccionesSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbAccionesSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbAccionesSize.Size = New System.Drawing.Size(49, 22)
        Me.cbAccionesSize.TabIndex = 21
        '
        'ckAccionesBoldSel
        '
        Me.ckAccionesBoldSel.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesBoldSel.Appearance.Options.UseFont = True
        Me.ckAccionesBoldSel.Location = New System.Drawing.Point(185, 139)
        Me.ckAccionesBoldSel.Name = "ckAccionesBoldSel"
        Me.ckAccionesBoldSel.Size = New System.Drawing.Size(27, 22)
        Me.ckAccionesBoldSel.TabIndex = 19
        Me.ckAccionesBoldSel.Text = "N"
        '
        'ckAccionesBold
        '
        Me.ckAccionesBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesBold.Appearance.Options.UseFont = True
        Me.ckAccionesBold.Location = New System.Drawing.Point(185, 79)
        Me.ckAccionesBold.Name = "ckAccionesBold"
        Me.ckAccionesBold.Size = New System.Drawing.Size(27, 22)
        Me.ckAccionesBold.TabIndex = 18
        Me.ckAccionesBold.Text = "N"
        '
        'FEAccionesSel
        '
        Me.FEAccionesSel.AllowDrop = True
        Me.FEAccionesSel.Location = New System.Drawing.Point(13, 164)
        Me.FEAccionesSel.Name = "FEAccionesSel"
        Me.FEAccionesSel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEAccionesSel.Properties.Appearance.Options.UseFont = True
        Me.FEAccionesSel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEAccionesSel.Size = New System.Drawing.Size(199, 22)
        Me.FEAccionesSel.TabIndex = 13
        '
        'FEAcciones
        '
        Me.FEAcciones.Location = New System.Drawing.Point(13, 104)
        Me.FEAcciones.Name = "FEAcciones"
        Me.FEAcciones.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEAcciones.Properties.Appearance.Options.UseFont = True
        Me.FEAcciones.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEAcciones.Size = New System.Drawing.Size(199, 22)
        Me.FEAcciones.TabIndex = 12
        '
        'SEAccionesAlto
        '
        Me.SEAccionesAlto.AllowDrop = True
        Me.SEAccionesAlto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAccionesAlto.Location = New System.Drawing.Point(45, 44)
        Me.SEAccionesAlto.Name = "SEAccionesAlto"
        Me.SEAccionesAlto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAccionesAlto.Properties.Appearance.Options.UseFont = True
        Me.SEAccionesAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SEAccionesAlto.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SEAccionesAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEAccionesAlto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAccionesAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEAccionesAlto.TabIndex = 11
        '
        'SEAccionesFilas
        '
        Me.SEAccionesFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAccionesFilas.Location = New System.Drawing.Point(45, 16)
        Me.SEAccionesFilas.Name = "SEAccionesFilas"
        Me.SEAccionesFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAccionesFilas.Properties.Appearance.Options.UseFont = True
        Me.SEAccionesFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SEAccionesFilas.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SEAccionesFilas.Properties.MaxValue = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SEAccionesFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAccionesFilas.Size = New System.Drawing.Size(43, 22)
        Me.SEAccionesFilas.TabIndex = 9
        '
        'lbFuenteSel2
        '
        Me.lbFuenteSel2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuenteSel2.Appearance.Options.UseFont = True
        Me.lbFuenteSel2.Location = New System.Drawing.Point(13, 142)
        Me.lbFuenteSel2.Name = "lbFuenteSel2"
        Me.lbFuenteSel2.Size = New System.Drawing.Size(116, 16)
        Me.lbFuenteSel2.TabIndex = 7
        Me.lbFuenteSel2.Text = "Fuente seleccionada"
        '
        'lbFuente5
        '
        Me.lbFuente5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente5.Appearance.Options.UseFont = True
        Me.lbFuente5.Location = New System.Drawing.Point(13, 82)
        Me.lbFuente5.Name = "lbFuente5"
        Me.lbFuente5.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente5.TabIndex = 6
        Me.lbFuente5.Text = "Fuente"
        '
        'ckAccionesVertical
        '
        Me.ckAccionesVertical.Location = New System.Drawing.Point(109, 46)
        Me.ckAccionesVertical.Name = "ckAccionesVertical"
        Me.ckAccionesVertical.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesVertical.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesVertical.Properties.Caption = "Vertical"
        Me.ckAccionesVertical.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesVertical.Size = New System.Drawing.Size(105, 21)
        Me.ckAccionesVertical.TabIndex = 5
        '
        'ckAccionesColores
        '
        Me.ckAccionesColores.AllowDrop = True
        Me.ckAccionesColores.Location = New System.Drawing.Point(12, 200)
        Me.ckAccionesColores.Name = "ckAccionesColores"
        Me.ckAccionesColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesColores.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesColores.Properties.Caption = "Usar colores"
        Me.ckAccionesColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesColores.Size = New System.Drawing.Size(200, 21)
        Me.ckAccionesColores.TabIndex = 4
        '
        'ckAccionesAdaptar
        '
        Me.ckAccionesAdaptar.Location = New System.Drawing.Point(107, 18)
        Me.ckAccionesAdaptar.Name = "ckAccionesAdaptar"
        Me.ckAccionesAdaptar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAccionesAdaptar.Properties.Appearance.Options.UseFont = True
        Me.ckAccionesAdaptar.Properties.Caption = "Adaptar a grid"
        Me.ckAccionesAdaptar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAccionesAdaptar.Size = New System.Drawing.Size(107, 21)
        Me.ckAccionesAdaptar.TabIndex = 3
        '
        'lbAlto4
        '
        Me.lbAlto4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto4.Appearance.Options.UseFont = True
        Me.lbAlto4.Location = New System.Drawing.Point(13, 48)
        Me.lbAlto4.Name = "lbAlto4"
        Me.lbAlto4.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto4.TabIndex = 2
        Me.lbAlto4.Text = "Alto"
        '
        'lbFilas4
        '
        Me.lbFilas4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas4.Appearance.Options.UseFont = True
        Me.lbFilas4.Location = New System.Drawing.Point(13, 22)
        Me.lbFilas4.Name = "lbFilas4"
        Me.lbFilas4.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas4.TabIndex = 0
        Me.lbFilas4.Text = "Filas"
        '
        'frmVentas
        '
        Me.AccessibleName = "Mantenimiento"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(1284, 1002)
        Me.Controls.Add(Me.PopupContainerHabSupAlt)
        Me.Controls.Add(Me.PopupContainerAcciones)
        Me.Controls.Add(Me.PopupEditAcciones)
        Me.Controls.Add(Me.PopupContainerVendedores)
        Me.Controls.Add(Me.PopupEditVendedores)
        Me.Controls.Add(Me.PopupContainerVisor)
        Me.Controls.Add(Me.PopupEditVisor)
        Me.Controls.Add(Me.PopupContainerGrid)
        Me.Controls.Add(Me.PopupEditGrid)
        Me.Controls.Add(Me.PopupContainerTeclado)
        Me.Controls.Add(Me.PopupEditTeclado)
        Me.Controls.Add(Me.PopupEditHabSupAlt)
        Me.Controls.Add(Me.PopupEditFamilia)
        Me.Controls.Add(Me.PopupContainerFamilia)
        Me.Controls.Add(Me.MenuNav)
        Me.Controls.Add(Me.BarraVendedores1)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.BarraAlternativos1)
        Me.Controls.Add(Me.lblAlternativos)
        Me.Controls.Add(Me.lblSuplementos)
        Me.Controls.Add(Me.BarraSuplementos1)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblArticulosHabitualesDescripcion)
        Me.Controls.Add(Me.lblFamiliaDescripcion)
        Me.Controls.Add(Me.BarraArticulosHabituales1)
        Me.Controls.Add(Me.BarraTeclado1)
        Me.Controls.Add(Me.BarraAcciones1)
        Me.Controls.Add(Me.BarraFamilias1)
        Me.Controls.Add(Me.BarraArticulos1)
        Me.Controls.Add(Me.PictureGray)
        Me.Controls.Add(Me.PiLogo)
        Me.Controls.Add(Me.Visor)
        Me.Controls.Add(Me.Fondo1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmVentas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " "
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeArticulo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescripcion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrecioVenta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPorDescuento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCantidadFacturada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComentariosMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureGray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuNav.ResumeLayout(False)
        Me.GrupoOpcionesOpciones.ResumeLayout(False)
        CType(Me.HLConfTareasNav.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HLConexionBD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCParametros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVParametros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupoOpcionesConf.ResumeLayout(False)
        CType(Me.ckETicket.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckRegalo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnHoras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnHoras.ResumeLayout(False)
        Me.PnHoras.PerformLayout()
        CType(Me.GCHorasTarifa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVTarifasHoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarHora.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TEHoraFin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TEHoraIni.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDiaSemana.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HPTienda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckPermitirModificarVenta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckArqueoCiego.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckApagarEquipo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAjustarControles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckContraseña.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendedor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckUnica.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckTallas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVentas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckTactil.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupoOpcionesSkin.ResumeLayout(False)
        CType(Me.HLRestaurar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RGAspecto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupoOpcionesSector.ResumeLayout(False)
        Me.GrupoOpcionesSector.PerformLayout()
        CType(Me.PictureEdit5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEstablecimientos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HiperConfSecciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGenerico.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckRestauracion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckConfeccion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAlimentacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HLSalirDiseño.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarrasVisibles.ResumeLayout(False)
        CType(Me.ckBarraFamArt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSubFamilias.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBarraArtHab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBarraComp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBarraAlt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBarraTec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBarraVen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckMenu.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBorde.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupoOpcionesPerifericos.ResumeLayout(False)
        CType(Me.HLPerifericos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CLPerifericos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrupoOpcionesDocumentos.ResumeLayout(False)
        CType(Me.GCDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiEditar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HLManualDTI.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerFamilia.ResumeLayout(False)
        CType(Me.TabFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabFamilias.ResumeLayout(False)
        Me.TabFamDiseño.ResumeLayout(False)
        CType(Me.ckArticuloFavorito.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckActivarBt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnFamilia.ResumeLayout(False)
        Me.PnFamilia.PerformLayout()
        CType(Me.cbFamImp3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFamPosicion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamImp2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamImp1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckOcultarFambt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEFamBoton.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEFamBt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamBtSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEFambtFuente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TFamParam.ResumeLayout(False)
        Me.TFamParam.PerformLayout()
        CType(Me.cbFamAlineacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamVerStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamVerPrecio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamColorFondo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamFuenteSel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbFamFuente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorEditFam.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FontEditFamSel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FontEditFam.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFamTam.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFamCol.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFamFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFamImagen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditFamilia.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditHabSupAlt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerHabSupAlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerHabSupAlt.ResumeLayout(False)
        CType(Me.TabHabSupAlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabHabSupAlt.ResumeLayout(False)
        Me.THabSupAltParam.ResumeLayout(False)
        Me.THabSupAltParam.PerformLayout()
        CType(Me.cbHabSupAltAlineacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckHabSupAltVerStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckHabSupAltVerPrecio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckOrigen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SE3Inactividad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txArticulos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ck3Flotante.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GC3Colores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GV3Colores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb3size.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CE3Color.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FE3Fuente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SE3Alto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SE3Col.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SE3Filas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ck3UsarColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ck3Imagen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditTeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerTeclado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerTeclado.ResumeLayout(False)
        Me.PopupContainerTeclado.PerformLayout()
        CType(Me.TxTecladoDtoLiteral.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFilasTeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTamañoFuenteTeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEDtoTeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAltoTeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FETeclado.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerGrid.ResumeLayout(False)
        Me.PopupContainerGrid.PerformLayout()
        CType(Me.SENDec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEDtoMax.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerTotalPie.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridObservacionesLinea.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridVendedorLinea.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckSumar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridFondo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txGridSerie.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEGridPorcentaje.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEGridAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditVisor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerVisor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerVisor.ResumeLayout(False)
        CType(Me.ckVisor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerVendedores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerVendedores.ResumeLayout(False)
        Me.PopupContainerVendedores.PerformLayout()
        CType(Me.ckVertical.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendedoresAdaptar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerNombreFoto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVendedoresColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCVendedores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVVendedoresColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbVendedoresSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresColumnas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEVendedores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEVendedoresAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditAcciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerAcciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerAcciones.ResumeLayout(False)
        CType(Me.TabAcciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAcciones.ResumeLayout(False)
        Me.TabTareas.ResumeLayout(False)
        Me.TabTareas.PerformLayout()
        CType(Me.TxAccionesLiteral.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesMenu.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesVerAcciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxAccionesTecla.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEAccionesTareas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbAccionesTareaSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAccionesPosicion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEAccionesTareas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAccionesPanel.ResumeLayout(False)
        Me.TabAccionesPanel.PerformLayout()
        CType(Me.HLConfTareas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesVendedor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesCliente.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbAccionesSizeSel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbAccionesSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEAccionesSel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEAcciones.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAccionesAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAccionesFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesVertical.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckAccionesAdaptar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
