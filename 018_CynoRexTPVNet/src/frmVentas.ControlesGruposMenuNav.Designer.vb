Partial Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVentas))
        Me.TEHoraIni.TabIndex = 40
        Me.cbDiaSemana.Location = New System.Drawing.Point(3, 179)
        Me.cbDiaSemana.Name = "cbDiaSemana"
        Me.cbDiaSemana.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDiaSemana.Properties.Appearance.Options.UseFont = True
        Me.cbDiaSemana.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDiaSemana.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbDiaSemana.Size = New System.Drawing.Size(82, 25)
        Me.cbDiaSemana.TabIndex = 39
        Me.HPTienda.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HPTienda.EditValue = "Datos identificativos de la tienda"
        Me.HPTienda.Location = New System.Drawing.Point(0, 585)
        Me.HPTienda.Name = "HPTienda"
        Me.HPTienda.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HPTienda.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPTienda.Properties.Appearance.Options.UseBackColor = True
        Me.HPTienda.Properties.Appearance.Options.UseFont = True
        Me.HPTienda.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HPTienda.Size = New System.Drawing.Size(296, 24)
        Me.HPTienda.TabIndex = 34
        '
        'ckPermitirModificarVenta
        '
        Me.ckPermitirModificarVenta.Location = New System.Drawing.Point(9, 235)
        Me.ckPermitirModificarVenta.Name = "ckPermitirModificarVenta"
        Me.ckPermitirModificarVenta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckPermitirModificarVenta.Properties.Appearance.Options.UseFont = True
        Me.ckPermitirModificarVenta.Properties.Caption = "[Modificar venta facturada]"
        Me.ckPermitirModificarVenta.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckPermitirModificarVenta.Size = New System.Drawing.Size(262, 24)
        Me.ckPermitirModificarVenta.TabIndex = 38
        '
        'ckArqueoCiego
        '
        Me.ckArqueoCiego.Location = New System.Drawing.Point(9, 185)
        Me.ckArqueoCiego.Name = "ckArqueoCiego"
        Me.ckArqueoCiego.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckArqueoCiego.Properties.Appearance.Options.UseFont = True
        Me.ckArqueoCiego.Properties.Caption = "[Arqueo ciego]"
        Me.ckArqueoCiego.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckArqueoCiego.Size = New System.Drawing.Size(262, 24)
        Me.ckArqueoCiego.TabIndex = 37
        '
        'ckApagarEquipo
        '
        Me.ckApagarEquipo.Location = New System.Drawing.Point(9, 160)
        Me.ckApagarEquipo.Name = "ckApagarEquipo"
        Me.ckApagarEquipo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckApagarEquipo.Properties.Appearance.Options.UseFont = True
        Me.ckApagarEquipo.Properties.Caption = "[Apagar equipo al salir]"
        Me.ckApagarEquipo.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckApagarEquipo.Size = New System.Drawing.Size(262, 24)
        Me.ckApagarEquipo.TabIndex = 36
        '
        'ckAjustarControles
        '
        Me.ckAjustarControles.Location = New System.Drawing.Point(9, 110)
        Me.ckAjustarControles.Name = "ckAjustarControles"
        Me.ckAjustarControles.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAjustarControles.Properties.Appearance.Options.UseFont = True
        Me.ckAjustarControles.Properties.Caption = "[Ajuste automático pantalla]"
        Me.ckAjustarControles.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAjustarControles.Size = New System.Drawing.Size(262, 24)
        Me.ckAjustarControles.TabIndex = 35
        '
        'ckContraseña
        '
        Me.ckContraseña.Location = New System.Drawing.Point(9, 85)
        Me.ckContraseña.Name = "ckContraseña"
        Me.ckContraseña.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckContraseña.Properties.Appearance.Options.UseFont = True
        Me.ckContraseña.Properties.Caption = "Activar contraseñas vendedor"
        Me.ckContraseña.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckContraseña.Size = New System.Drawing.Size(262, 24)
        Me.ckContraseña.TabIndex = 10
        Me.ckContraseña.TabStop = False
        '
        'ckVendedor
        '
        Me.ckVendedor.Location = New System.Drawing.Point(9, 60)
        Me.ckVendedor.Name = "ckVendedor"
        Me.ckVendedor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVendedor.Properties.Appearance.Options.UseFont = True
        Me.ckVendedor.Properties.Caption = "Vendedor inicio venta"
        Me.ckVendedor.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVendedor.Size = New System.Drawing.Size(262, 24)
        Me.ckVendedor.TabIndex = 9
        Me.ckVendedor.TabStop = False
        '
        'ckUnica
        '
        Me.ckUnica.Location = New System.Drawing.Point(9, 210)
        Me.ckUnica.Name = "ckUnica"
        Me.ckUnica.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckUnica.Properties.Appearance.Options.UseFont = True
        Me.ckUnica.Properties.Caption = "Vincular venta única"
        Me.ckUnica.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckUnica.Size = New System.Drawing.Size(262, 24)
        Me.ckUnica.TabIndex = 8
        Me.ckUnica.TabStop = False
        '
        'ckTallas
        '
        Me.ckTallas.Location = New System.Drawing.Point(9, 260)
        Me.ckTallas.Name = "ckTallas"
        Me.ckTallas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTallas.Properties.Appearance.Options.UseFont = True
        Me.ckTallas.Properties.Caption = "Atributos artículo"
        Me.ckTallas.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckTallas.Size = New System.Drawing.Size(262, 24)
        Me.ckTallas.TabIndex = 7
        '
        'ckVentas
        '
        Me.ckVentas.EditValue = True
        Me.ckVentas.Location = New System.Drawing.Point(9, 35)
        Me.ckVentas.Name = "ckVentas"
        Me.ckVentas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentas.Properties.Appearance.Options.UseFont = True
        Me.ckVentas.Properties.Caption = "Ventas en espera"
        Me.ckVentas.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVentas.Size = New System.Drawing.Size(262, 24)
        Me.ckVentas.TabIndex = 6
        '
        'ckTactil
        '
        Me.ckTactil.EditValue = True
        Me.ckTactil.Location = New System.Drawing.Point(9, 10)
        Me.ckTactil.Name = "ckTactil"
        Me.ckTactil.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTactil.Properties.Appearance.Options.UseFont = True
        Me.ckTactil.Properties.Caption = "Táctil"
        Me.ckTactil.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckTactil.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ckTactil.Size = New System.Drawing.Size(262, 24)
        Me.ckTactil.TabIndex = 0
        '
        'GrupoOpcionesSkin
        '
        Me.GrupoOpcionesSkin.Controls.Add(Me.HLRestaurar)
        Me.GrupoOpcionesSkin.Controls.Add(Me.RGAspecto)
        Me.GrupoOpcionesSkin.Name = "GrupoOpcionesSkin"
        Me.GrupoOpcionesSkin.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesSkin.TabIndex = 1
        '
        'HLRestaurar
        '
        Me.HLRestaurar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HLRestaurar.EditValue = "[Restaurar configuración original]"
        Me.HLRestaurar.Location = New System.Drawing.Point(0, 585)
        Me.HLRestaurar.Name = "HLRestaurar"
        Me.HLRestaurar.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLRestaurar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLRestaurar.Properties.Appearance.Options.UseBackColor = True
        Me.HLRestaurar.Properties.Appearance.Options.UseFont = True
        Me.HLRestaurar.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLRestaurar.Size = New System.Drawing.Size(296, 24)
        Me.HLRestaurar.TabIndex = 35
        '
        'RGAspecto
        '
        Me.RGAspecto.Location = New System.Drawing.Point(0, 0)
        Me.RGAspecto.Name = "RGAspecto"
        Me.RGAspecto.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RGAspecto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RGAspecto.Properties.Appearance.Options.UseBackColor = True
        Me.RGAspecto.Properties.Appearance.Options.UseFont = True
        Me.RGAspecto.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RGAspecto.Properties.Columns = 2
        Me.RGAspecto.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Caramel"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Coffee"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Stardust"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Money Twins"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Metalico"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Azul"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Navidad"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "San Valentin"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Verano"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Azul Claro"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Plata"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Verde"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Rosa"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Mac")})
        Me.RGAspecto.Size = New System.Drawing.Size(296, 400)
        Me.RGAspecto.TabIndex = 15
        '
        'GrupoOpcionesSector
        '
        Me.GrupoOpcionesSector.Controls.Add(Me.lbEstablecimiento)
        Me.GrupoOpcionesSector.Controls.Add(Me.PictureEdit5)
        Me.GrupoOpcionesSector.Controls.Add(Me.WiCHorizontalRule1)
        Me.GrupoOpcionesSector.Controls.Add(Me.cbEstablecimientos)
        Me.GrupoOpcionesSector.Controls.Add(Me.HiperConfSecciones)
        Me.GrupoOpcionesSector.Controls.Add(Me.WiCHorizontalRule2)
        Me.GrupoOpcionesSector.Controls.Add(Me.lbRetail)
        Me.GrupoOpcionesSector.Controls.Add(Me.PictureEdit4)
        Me.GrupoOpcionesSector.Controls.Add(Me.PictureEdit3)
        Me.GrupoOpcionesSector.Controls.Add(Me.PictureEdit2)
        Me.GrupoOpcionesSector.Controls.Add(Me.PictureEdit1)
        Me.GrupoOpcionesSector.Controls.Add(Me.ckGenerico)
        Me.GrupoOpcionesSector.Controls.Add(Me.ckRestauracion)
        Me.GrupoOpcionesSector.Controls.Add(Me.ckConfeccion)
        Me.GrupoOpcionesSector.Controls.Add(Me.ckAlimentacion)
        Me.GrupoOpcionesSector.Controls.Add(Me.HLSalirDiseño)
        Me.GrupoOpcionesSector.Name = "GrupoOpcionesSector"
        Me.GrupoOpcionesSector.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesSector.TabIndex = 0
        '
        'lbEstablecimiento
        '
        Me.lbEstablecimiento.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEstablecimiento.Appearance.Options.UseFont = True
        Me.lbEstablecimiento.Location = New System.Drawing.Point(12, 284)
        Me.lbEstablecimiento.Name = "lbEstablecimiento"
        Me.lbEstablecimiento.Size = New System.Drawing.Size(136, 16)
        Me.lbEstablecimiento.TabIndex = 37
        Me.lbEstablecimiento.Text = "Tipo de establecimiento"
        '
        'PictureEdit5
        '
        Me.PictureEdit5.EditValue = CType(resources.GetObject("PictureEdit5.EditValue"), Object)
        Me.PictureEdit5.Location = New System.Drawing.Point(3, 0)
        Me.PictureEdit5.Name = "PictureEdit5"
        Me.PictureEdit5.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit5.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit5.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit5.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictureEdit5.Size = New System.Drawing.Size(45, 45)
        Me.PictureEdit5.TabIndex = 36
        '
        'WiCHorizontalRule1
        '
        Me.WiCHorizontalRule1.Location = New System.Drawing.Point(10, 270)
        Me.WiCHorizontalRule1.Name = "WiCHorizontalRule1"
        Me.WiCHorizontalRule1.Size = New System.Drawing.Size(182, 2)
        Me.WiCHorizontalRule1.TabIndex = 34
        '
        'cbEstablecimientos
        '
        Me.cbEstablecimientos.AllowDrop = True
        Me.cbEstablecimientos.Location = New System.Drawing.Point(23, 310)
        Me.cbEstablecimientos.Name = "cbEstablecimientos"
        Me.cbEstablecimientos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEstablecimientos.Properties.Appearance.Options.UseFont = True
        Me.cbEstablecimientos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEstablecimientos.Properties.DropDownRows = 25
        Me.cbEstablecimientos.Size = New System.Drawing.Size(226, 22)
        Me.cbEstablecimientos.TabIndex = 30
        '
        'HiperConfSecciones
        '
        Me.HiperConfSecciones.EditValue = "Configurador secciones"
        Me.HiperConfSecciones.Location = New System.Drawing.Point(12, 338)
        Me.HiperConfSecciones.Name = "HiperConfSecciones"
        Me.HiperConfSecciones.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HiperConfSecciones.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HiperConfSecciones.Properties.Appearance.Options.UseBackColor = True
        Me.HiperConfSecciones.Properties.Appearance.Options.UseFont = True
        Me.HiperConfSecciones.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HiperConfSecciones.Size = New System.Drawing.Size(281, 24)
        Me.HiperConfSecciones.TabIndex = 38
        '
        'WiCHorizontalRule2
        '
        Me.WiCHorizontalRule2.Location = New System.Drawing.Point(10, 370)
        Me.WiCHorizontalRule2.Name = "WiCHorizontalRule2"
        Me.WiCHorizontalRule2.Size = New System.Drawing.Size(182, 2)
        Me.WiCHorizontalRule2.TabIndex = 34
        '
        'lbRetail
        '
        Me.lbRetail.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRetail.Appearance.Options.UseFont = True
        Me.lbRetail.Location = New System.Drawing.Point(53, 11)
        Me.lbRetail.Name = "lbRetail"
        Me.lbRetail.Size = New System.Drawing.Size(68, 25)
        Me.lbRetail.TabIndex = 13
        Me.lbRetail.Text = "RETAIL"
        '
        'PictureEdit4
        '
        Me.PictureEdit4.EditValue = CType(resources.GetObject("PictureEdit4.EditValue"), Object)
        Me.PictureEdit4.Location = New System.Drawing.Point(2, 200)
        Me.PictureEdit4.Name = "PictureEdit4"
        Me.PictureEdit4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit4.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit4.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictureEdit4.Size = New System.Drawing.Size(45, 45)
        Me.PictureEdit4.TabIndex = 12
        '
        'PictureEdit3
        '
        Me.PictureEdit3.EditValue = CType(resources.GetObject("PictureEdit3.EditValue"), Object)
        Me.PictureEdit3.Location = New System.Drawing.Point(8, 134)
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit3.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit3.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictureEdit3.Size = New System.Drawing.Size(43, 51)
        Me.PictureEdit3.TabIndex = 11
        '
        'PictureEdit2
        '
        Me.PictureEdit2.EditValue = CType(resources.GetObject("PictureEdit2.EditValue"), Object)
        Me.PictureEdit2.Location = New System.Drawing.Point(203, 89)
        Me.PictureEdit2.Name = "PictureEdit2"
        Me.PictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit2.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictureEdit2.Size = New System.Drawing.Size(36, 36)
        Me.PictureEdit2.TabIndex = 10
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = CType(resources.GetObject("PictureEdit1.EditValue"), Object)
        Me.PictureEdit1.Location = New System.Drawing.Point(203, 45)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PictureEdit1.Size = New System.Drawing.Size(36, 36)
        Me.PictureEdit1.TabIndex = 9
        '
        'ckGenerico
        '
        Me.ckGenerico.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ckGenerico.Location = New System.Drawing.Point(35, 53)
        Me.ckGenerico.Name = "ckGenerico"
        Me.ckGenerico.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGenerico.Properties.Appearance.Options.UseFont = True
        Me.ckGenerico.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ckGenerico.Properties.Caption = "Retail"
        Me.ckGenerico.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.ckGenerico.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGenerico.Size = New System.Drawing.Size(148, 23)
        Me.ckGenerico.TabIndex = 1
        '
        'ckRestauracion
        '
        Me.ckRestauracion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ckRestauracion.Location = New System.Drawing.Point(53, 209)
        Me.ckRestauracion.Name = "ckRestauracion"
        Me.ckRestauracion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRestauracion.Properties.Appearance.Options.UseFont = True
        Me.ckRestauracion.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ckRestauracion.Properties.Caption = "RESTAURACIÓN"
        Me.ckRestauracion.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.ckRestauracion.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckRestauracion.Size = New System.Drawing.Size(188, 30)
        Me.ckRestauracion.TabIndex = 2
        '
        'ckConfeccion
        '
        Me.ckConfeccion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ckConfeccion.Location = New System.Drawing.Point(35, 97)
        Me.ckConfeccion.Name = "ckConfeccion"
        Me.ckConfeccion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckConfeccion.Properties.Appearance.Options.UseFont = True
        Me.ckConfeccion.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ckConfeccion.Properties.Caption = "Moda / Téxtil"
        Me.ckConfeccion.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.ckConfeccion.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckConfeccion.Size = New System.Drawing.Size(148, 23)
        Me.ckConfeccion.TabIndex = 3
        '
        'ckAlimentacion
        '
        Me.ckAlimentacion.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ckAlimentacion.Location = New System.Drawing.Point(53, 149)
        Me.ckAlimentacion.Name = "ckAlimentacion"
        Me.ckAlimentacion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAlimentacion.Properties.Appearance.Options.UseFont = True
        Me.ckAlimentacion.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ckAlimentacion.Properties.Caption = "ALIMENTACIÓN"
        Me.ckAlimentacion.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.ckAlimentacion.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckAlimentacion.Size = New System.Drawing.Size(188, 30)
        Me.ckAlimentacion.TabIndex = 4
        '
        'HLSalirDiseño
        '
        Me.HLSalirDiseño.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HLSalirDiseño.EditValue = "[SALIR MODO DISEÑO]"
        Me.HLSalirDiseño.Location = New System.Drawing.Point(0, 585)
        Me.HLSalirDiseño.Name = "HLSalirDiseño"
        Me.HLSalirDiseño.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLSalirDiseño.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLSalirDiseño.Properties.Appearance.Options.UseBackColor = True
        Me.HLSalirDiseño.Properties.Appearance.Options.UseFont = True
        Me.HLSalirDiseño.Properties.Appearance.Options.UseTextOptions = True
        Me.HLSalirDiseño.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.HLSalirDiseño.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLSalirDiseño.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HLSalirDiseño.Size = New System.Drawing.Size(296, 24)
        Me.HLSalirDiseño.TabIndex = 39
        '
        'BarrasVisibles
        '
        Me.BarrasVisibles.Controls.Add(Me.lbInf)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraFamArt)
        Me.BarrasVisibles.Controls.Add(Me.ckSubFamilias)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraArtHab)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraComp)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraAlt)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraTec)
        Me.BarrasVisibles.Controls.Add(Me.ckBarraVen)
        Me.BarrasVisibles.Controls.Add(Me.ckMenu)
        Me.BarrasVisibles.Controls.Add(Me.ckBorde)
        Me.BarrasVisibles.Name = "BarrasVisibles"
        Me.BarrasVisibles.Size = New System.Drawing.Size(296, 609)
        Me.BarrasVisibles.TabIndex = 2
        '
        'lbInf
        '
        Me.lbInf.Appearance.BorderColor = System.Drawing.Color.Red
        Me.lbInf.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInf.Appearance.Options.UseBorderColor = True
        Me.lbInf.Appearance.Options.UseFont = True
        Me.lbInf.Appearance.Options.UseTextOptions = True
        Me.lbInf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbInf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbInf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbInf.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.lbInf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbInf.Location = New System.Drawing.Point(0, 543)
        Me.lbInf.Name = "lbInf"
        Me.lbInf.Size = New System.Drawing.Size(296, 66)
        Me.lbInf.TabIndex = 26
        Me.lbInf.Text = "Haga click en cualquier elemento o botón de pantalla para una configuración más " & _
            "ajustada. -->"
        '
        'ckBarraFamArt
        '
        Me.ckBarraFamArt.Location = New System.Drawing.Point(10, 19)
        Me.ckBarraFamArt.Name = "ckBarraFamArt"
        Me.ckBarraFamArt.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraFamArt.Properties.Appearance.Options.UseFont = True
        Me.ckBarraFamArt.Properties.Caption = "Familias / Artículos"
        Me.ckBarraFamArt.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraFamArt.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraFamArt.TabIndex = 14
        Me.ckBarraFamArt.TabStop = False
        '
        'ckSubFamilias
        '
        Me.ckSubFamilias.Location = New System.Drawing.Point(10, 52)
        Me.ckSubFamilias.Name = "ckSubFamilias"
        Me.ckSubFamilias.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckSubFamilias.Properties.Appearance.Options.UseFont = True
        Me.ckSubFamilias.Properties.Caption = "SubFamilias"
        Me.ckSubFamilias.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckSubFamilias.Size = New System.Drawing.Size(254, 24)
        Me.ckSubFamilias.TabIndex = 25
        Me.ckSubFamilias.TabStop = False
        '
        'ckBarraArtHab
        '
        Me.ckBarraArtHab.Location = New System.Drawing.Point(10, 85)
        Me.ckBarraArtHab.Name = "ckBarraArtHab"
        Me.ckBarraArtHab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraArtHab.Properties.Appearance.Options.UseFont = True
        Me.ckBarraArtHab.Properties.Caption = "Artículos Habituales"
        Me.ckBarraArtHab.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraArtHab.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraArtHab.TabIndex = 16
        Me.ckBarraArtHab.TabStop = False
        '
        'ckBarraComp
        '
        Me.ckBarraComp.Location = New System.Drawing.Point(10, 118)
        Me.ckBarraComp.Name = "ckBarraComp"
        Me.ckBarraComp.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraComp.Properties.Appearance.Options.UseFont = True
        Me.ckBarraComp.Properties.Caption = "Complementos"
        Me.ckBarraComp.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraComp.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraComp.TabIndex = 17
        Me.ckBarraComp.TabStop = False
        '
        'ckBarraAlt
        '
        Me.ckBarraAlt.Location = New System.Drawing.Point(10, 151)
        Me.ckBarraAlt.Name = "ckBarraAlt"
        Me.ckBarraAlt.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraAlt.Properties.Appearance.Options.UseFont = True
        Me.ckBarraAlt.Properties.Caption = "Alternativos"
        Me.ckBarraAlt.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraAlt.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraAlt.TabIndex = 18
        Me.ckBarraAlt.TabStop = False
        '
        'ckBarraTec
        '
        Me.ckBarraTec.Location = New System.Drawing.Point(10, 184)
        Me.ckBarraTec.Name = "ckBarraTec"
        Me.ckBarraTec.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraTec.Properties.Appearance.Options.UseFont = True
        Me.ckBarraTec.Properties.Caption = "Teclado"
        Me.ckBarraTec.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraTec.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraTec.TabIndex = 19
        Me.ckBarraTec.TabStop = False
        '
        'ckBarraVen
        '
        Me.ckBarraVen.Location = New System.Drawing.Point(10, 217)
        Me.ckBarraVen.Name = "ckBarraVen"
        Me.ckBarraVen.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBarraVen.Properties.Appearance.Options.UseFont = True
        Me.ckBarraVen.Properties.Caption = "Vendedores"
        Me.ckBarraVen.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBarraVen.Size = New System.Drawing.Size(254, 24)
        Me.ckBarraVen.TabIndex = 20
        Me.ckBarraVen.TabStop = False
        '
        'ckMenu
        '
        Me.ckMenu.Location = New System.Drawing.Point(10, 250)
        Me.ckMenu.Name = "ckMenu"
        Me.ckMenu.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckMenu.Properties.Appearance.Options.UseFont = True
        Me.ckMenu.Properties.Caption = "Ocultar menú"
        Me.ckMenu.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckMenu.Size = New System.Drawing.Size(254, 24)
        Me.ckMenu.TabIndex = 22
        Me.ckMenu.TabStop = False
        '
        'ckBorde
        '
        Me.ckBorde.Location = New System.Drawing.Point(10, 283)
        Me.ckBorde.Name = "ckBorde"
        Me.ckBorde.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBorde.Properties.Appearance.Options.UseFont = True
        Me.ckBorde.Properties.Caption = "Ocultar borde pantalla"
        Me.ckBorde.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBorde.Size = New System.Drawing.Size(254, 24)
        Me.ckBorde.TabIndex = 23
        Me.ckBorde.TabStop = False
        '
        'GrupoOpcionesPerifericos
        '
        Me.GrupoOpcionesPerifericos.Controls.Add(Me.lbPerifericos)
        Me.GrupoOpcionesPerifericos.Controls.Add(Me.HLPerifericos)
        Me.GrupoOpcionesPerifericos.Controls.Add(Me.CLPerifericos)
        Me.GrupoOpcionesPerifericos.Name = "GrupoOpcionesPerifericos"
        Me.GrupoOpcionesPerifericos.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesPerifericos.TabIndex = 3
        '
        'lbPerifericos
        '
        Me.lbPerifericos.Appearance.Options.UseTextOptions = True
        Me.lbPerifericos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lbPerifericos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbPerifericos.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbPerifericos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbPerifericos.Location = New System.Drawing.Point(0, 527)
        Me.lbPerifericos.Name = "lbPerifericos"
        Me.lbPerifericos.Size = New System.Drawing.Size(296, 58)
        Me.lbPerifericos.TabIndex = 26
        Me.lbPerifericos.Text = "Si desea modificar la configuración o dar de alta nuevos periféricos (Impresoras," & _
            " visores, cajones, balanzas, scáneres...) pulse en el siguiente enlace:"
        '
        'HLPerifericos
        '
        Me.HLPerifericos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HLPerifericos.EditValue = "Configuración avanzada"
        Me.HLPerifericos.Location = New System.Drawing.Point(0, 585)
        Me.HLPerifericos.Name = "HLPerifericos"
        Me.HLPerifericos.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLPerifericos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLPerifericos.Properties.Appearance.Options.UseBackColor = True
        Me.HLPerifericos.Properties.Appearance.Options.UseFont = True
        Me.HLPerifericos.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLPerifericos.Size = New System.Drawing.Size(296, 24)
        Me.HLPerifericos.TabIndex = 25
        '
        'CLPerifericos
        '
        Me.CLPerifericos.Appearance.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CLPerifericos.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CLPerifericos.Appearance.Options.UseBackColor = True
        Me.CLPerifericos.Appearance.Options.UseFont = True
        Me.CLPerifericos.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.CLPerifericos.CheckOnClick = True
        Me.CLPerifericos.Dock = System.Windows.Forms.DockStyle.Top
        Me.CLPerifericos.HighlightedItemStyle = DevExpress.XtraEditors.HighlightStyle.Skinned
        Me.CLPerifericos.HorzScrollStep = 10
        Me.CLPerifericos.ItemHeight = 50
        Me.CLPerifericos.Location = New System.Drawing.Point(0, 0)
        Me.CLPerifericos.Name = "CLPerifericos"
        Me.CLPerifericos.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CLPerifericos.Size = New System.Drawing.Size(296, 400)
        Me.CLPerifericos.TabIndex = 0
        '
        'GrupoOpcionesDocumentos
        '
        Me.GrupoOpcionesDocumentos.Controls.Add(Me.GCDoc)
        Me.GrupoOpcionesDocumentos.Controls.Add(Me.lbDtiRPT)
        Me.GrupoOpcionesDocumentos.Controls.Add(Me.HLManualDTI)
        Me.GrupoOpcionesDocumentos.Name = "GrupoOpcionesDocumentos"
        Me.GrupoOpcionesDocumentos.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesDocumentos.TabIndex = 4
        '
        'GCDoc
        '
        Me.GCDoc.Dock = System.Windows.Forms.DockStyle.Top
        Me.GCDoc.Location = New System.Drawing.Point(0, 0)
        Me.GCDoc.MainView = Me.GVDoc
        Me.GCDoc.Name = "GCDoc"
        Me.GCDoc.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.PiEditar})
        Me.GCDoc.Size = New System.Drawing.Size(296, 494)
        Me.GCDoc.TabIndex = 24
        Me.GCDoc.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVDoc})
        '
        'GVDoc
        '
        Me.GVDoc.GridControl = Me.GCDoc
        Me.GVDoc.Name = "GVDoc"
        Me.GVDoc.OptionsCustomization.AllowColumnMoving = False
        Me.GVDoc.OptionsNavigation.EnterMoveNextColumn = True
        Me.GVDoc.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVDoc.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVDoc.OptionsView.ShowAutoFilterRow = True
        Me.GVDoc.OptionsView.ShowDetailButtons = False
        Me.GVDoc.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVDoc.OptionsView.ShowGroupPanel = False
        Me.GVDoc.OptionsView.ShowIndicator = False
        Me.GVDoc.OptionsView.ShowPreviewLines = False
    End Sub

End Class
