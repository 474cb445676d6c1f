#Region " Imports "

Imports System.Data.SqlServerCe
Imports CynoRex.USB.Printer
Imports CynoRex.PinPad
Imports CynoRex.DAL.Helper
Imports CynoRex.Com
Imports CynoRex.DAL.Entidades
Imports CynoRex.DAL.helper.Datos
Imports CynoRex.DAL.helper
Imports CynoRex.Helpers.clases.companyias.InteligenceGest
Imports CynoRex.DAL
Imports vgComunicacionesCloud
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports TelviZa.Win.Controls
Imports System.Drawing
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports CynoRex.DAL.helper.Parametros
Imports SkinTpvNetVerdeNET
Imports System.ServiceModel
Imports CynoRex.Helpers.clases
#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVentas))
        '
        'SEFamTam
        '
        Me.SEFamTam.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEFamTam.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamTam.Size = New System.Drawing.Size(43, 22)
        Me.SEFamTam.TabIndex = 11
        '
        'SEFamCol
        '
        Me.SEFamCol.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamCol.Location = New System.Drawing.Point(170, 16)
        Me.SEFamCol.Name = "SEFamCol"
        Me.SEFamCol.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFamCol.Properties.Appearance.Options.UseFont = True
        Me.SEFamCol.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SEFamCol.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SEFamCol.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEFamCol.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamCol.Size = New System.Drawing.Size(43, 22)
        Me.SEFamCol.TabIndex = 10
        '
        'SEFamFilas
        '
        Me.SEFamFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamFilas.Location = New System.Drawing.Point(58, 16)
        Me.SEFamFilas.Name = "SEFamFilas"
        CType(Me.SEFamFilas.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.SEFamFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFamFilas.Properties.Appearance.Options.UseFont = True
        Me.SEFamFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SEFamFilas.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SEFamFilas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEFamFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamFilas.Properties.NullText = "1"
        Me.SEFamFilas.Size = New System.Drawing.Size(43, 22)
        Me.SEFamFilas.TabIndex = 9
        '
        'lbColores1
        '
        Me.lbColores1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores1.Appearance.Options.UseFont = True
        Me.lbColores1.Location = New System.Drawing.Point(13, 236)
        Me.lbColores1.Name = "lbColores1"
        Me.lbColores1.Size = New System.Drawing.Size(43, 16)
        Me.lbColores1.TabIndex = 8
        Me.lbColores1.Text = "Colores"
        '
        'lbFuenteSel
        '
        Me.lbFuenteSel.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuenteSel.Appearance.Options.UseFont = True
        Me.lbFuenteSel.Location = New System.Drawing.Point(13, 148)
        Me.lbFuenteSel.Name = "lbFuenteSel"
        Me.lbFuenteSel.Size = New System.Drawing.Size(116, 16)
        Me.lbFuenteSel.TabIndex = 7
        Me.lbFuenteSel.Text = "Fuente seleccionada"
        '
        'lbFuente1
        '
        Me.lbFuente1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente1.Appearance.Options.UseFont = True
        Me.lbFuente1.Location = New System.Drawing.Point(13, 92)
        Me.lbFuente1.Name = "lbFuente1"
        Me.lbFuente1.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente1.TabIndex = 6
        Me.lbFuente1.Text = "Fuente"
        '
        'ckFamDesc
        '
        Me.ckFamDesc.Location = New System.Drawing.Point(12, 316)
        Me.ckFamDesc.Name = "ckFamDesc"
        Me.ckFamDesc.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamDesc.Properties.Appearance.Options.UseFont = True
        Me.ckFamDesc.Properties.Caption = "Ordenar por descripción"
        Me.ckFamDesc.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamDesc.Size = New System.Drawing.Size(200, 21)
        Me.ckFamDesc.TabIndex = 5
        '
        'ckFamColores
        '
        Me.ckFamColores.Location = New System.Drawing.Point(12, 206)
        Me.ckFamColores.Name = "ckFamColores"
        Me.ckFamColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamColores.Properties.Appearance.Options.UseFont = True
        Me.ckFamColores.Properties.Caption = "Usar colores"
        Me.ckFamColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamColores.Size = New System.Drawing.Size(144, 21)
        Me.ckFamColores.TabIndex = 4
        '
        'ckFamImagen
        '
        Me.ckFamImagen.Location = New System.Drawing.Point(108, 46)
        Me.ckFamImagen.Name = "ckFamImagen"
        Me.ckFamImagen.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamImagen.Properties.Appearance.Options.UseFont = True
        Me.ckFamImagen.Properties.Caption = "Ver imagen"
        Me.ckFamImagen.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamImagen.Size = New System.Drawing.Size(107, 21)
        Me.ckFamImagen.TabIndex = 3
        '
        'lbAlto1
        '
        Me.lbAlto1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto1.Appearance.Options.UseFont = True
        Me.lbAlto1.Location = New System.Drawing.Point(13, 48)
        Me.lbAlto1.Name = "lbAlto1"
        Me.lbAlto1.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto1.TabIndex = 2
        Me.lbAlto1.Text = "Alto"
        '
        'lbColumnas1
        '
        Me.lbColumnas1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas1.Appearance.Options.UseFont = True
        Me.lbColumnas1.Location = New System.Drawing.Point(110, 22)
        Me.lbColumnas1.Name = "lbColumnas1"
        Me.lbColumnas1.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas1.TabIndex = 1
        Me.lbColumnas1.Text = "Columnas"
        '
        'lbFilas1
        '
        Me.lbFilas1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas1.Appearance.Options.UseFont = True
        Me.lbFilas1.Location = New System.Drawing.Point(13, 22)
        Me.lbFilas1.Name = "lbFilas1"
        Me.lbFilas1.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas1.TabIndex = 0
        Me.lbFilas1.Text = "Filas"
        '
        'PopupEditFamilia
        '
        Me.PopupEditFamilia.Location = New System.Drawing.Point(796, 21)
        Me.PopupEditFamilia.Name = "PopupEditFamilia"
        Me.PopupEditFamilia.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupEditFamilia.Properties.PopupControl = Me.PopupContainerFamilia
        Me.PopupEditFamilia.Properties.PopupSizeable = False
        Me.PopupEditFamilia.Properties.ShowPopupCloseButton = False
        Me.PopupEditFamilia.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditFamilia.TabIndex = 71
        '
        'PopupEditHabSupAlt
        '
        Me.PopupEditHabSupAlt.Location = New System.Drawing.Point(1035, 21)
        Me.PopupEditHabSupAlt.Name = "PopupEditHabSupAlt"
        Me.PopupEditHabSupAlt.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupEditHabSupAlt.Properties.PopupSizeable = False
        Me.PopupEditHabSupAlt.Properties.ShowPopupCloseButton = False
        Me.PopupEditHabSupAlt.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditHabSupAlt.TabIndex = 72
        '
        'PopupContainerHabSupAlt
        '
        Me.PopupContainerHabSupAlt.Controls.Add(Me.bt3Salir)
        Me.PopupContainerHabSupAlt.Controls.Add(Me.bt3Aceptar)
        Me.PopupContainerHabSupAlt.Controls.Add(Me.TabHabSupAlt)
        Me.PopupContainerHabSupAlt.Location = New System.Drawing.Point(1037, 33)
        Me.PopupContainerHabSupAlt.Name = "PopupContainerHabSupAlt"
        Me.PopupContainerHabSupAlt.Size = New System.Drawing.Size(233, 453)
        Me.PopupContainerHabSupAlt.TabIndex = 73
        '
        'bt3Salir
        '
        Me.bt3Salir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt3Salir.Appearance.Options.UseFont = True
        Me.bt3Salir.Appearance.Options.UseTextOptions = True
        Me.bt3Salir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.bt3Salir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.bt3Salir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.bt3Salir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bt3Salir.ImageAutoScale = True
        Me.bt3Salir.ImageBorderColor = System.Drawing.Color.Blue
        Me.bt3Salir.ImageButton = Nothing
        Me.bt3Salir.ImageDrawBorder = False
        Me.bt3Salir.ImagePadding = 10
        Me.bt3Salir.Location = New System.Drawing.Point(166, 416)
        Me.bt3Salir.MultiLineIfImageNull = True
        Me.bt3Salir.Name = "bt3Salir"
        Me.bt3Salir.Size = New System.Drawing.Size(64, 32)
        Me.bt3Salir.TabIndex = 3
        Me.bt3Salir.TabStop = False
        Me.bt3Salir.Text = "SALIR"
        '
        'bt3Aceptar
        '
        Me.bt3Aceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt3Aceptar.Appearance.Options.UseFont = True
        Me.bt3Aceptar.Appearance.Options.UseTextOptions = True
        Me.bt3Aceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.bt3Aceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.bt3Aceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.bt3Aceptar.ImageAutoScale = True
        Me.bt3Aceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.bt3Aceptar.ImageButton = Nothing
        Me.bt3Aceptar.ImageDrawBorder = False
        Me.bt3Aceptar.ImagePadding = 10
        Me.bt3Aceptar.Location = New System.Drawing.Point(6, 416)
        Me.bt3Aceptar.MultiLineIfImageNull = True
        Me.bt3Aceptar.Name = "bt3Aceptar"
        Me.bt3Aceptar.Size = New System.Drawing.Size(64, 32)
        Me.bt3Aceptar.TabIndex = 1
        Me.bt3Aceptar.TabStop = False
        Me.bt3Aceptar.Text = "ACEPTAR"
        '
        'TabHabSupAlt
        '
        Me.TabHabSupAlt.Appearance.Options.UseFont = True
        Me.TabHabSupAlt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabHabSupAlt.Location = New System.Drawing.Point(3, 0)
        Me.TabHabSupAlt.Name = "TabHabSupAlt"
        Me.TabHabSupAlt.SelectedTabPage = Me.THabSupAltParam
        Me.TabHabSupAlt.Size = New System.Drawing.Size(227, 410)
        Me.TabHabSupAlt.TabIndex = 0
        Me.TabHabSupAlt.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.THabSupAltParam})
        '
        'THabSupAltParam
        '
        Me.THabSupAltParam.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.THabSupAltParam.Appearance.Header.Options.UseFont = True
        Me.THabSupAltParam.Controls.Add(Me.cbHabSupAltAlineacion)
        Me.THabSupAltParam.Controls.Add(Me.lbHabSupAltAlinear)
        Me.THabSupAltParam.Controls.Add(Me.ckHabSupAltVerStock)
        Me.THabSupAltParam.Controls.Add(Me.ckHabSupAltVerPrecio)
        Me.THabSupAltParam.Controls.Add(Me.ckOrigen)
        Me.THabSupAltParam.Controls.Add(Me.lbSeg)
        Me.THabSupAltParam.Controls.Add(Me.SE3Inactividad)
        Me.THabSupAltParam.Controls.Add(Me.txArticulos)
        Me.THabSupAltParam.Controls.Add(Me.ck3Flotante)
        Me.THabSupAltParam.Controls.Add(Me.lbInactividad)
        Me.THabSupAltParam.Controls.Add(Me.lbArticulos)
        Me.THabSupAltParam.Controls.Add(Me.bt3AddColor)
        Me.THabSupAltParam.Controls.Add(Me.bt3DelColor)
        Me.THabSupAltParam.Controls.Add(Me.GC3Colores)
        Me.THabSupAltParam.Controls.Add(Me.cb3size)
        Me.THabSupAltParam.Controls.Add(Me.ck3Bold)
        Me.THabSupAltParam.Controls.Add(Me.CE3Color)
        Me.THabSupAltParam.Controls.Add(Me.FE3Fuente)
        Me.THabSupAltParam.Controls.Add(Me.SE3Alto)
        Me.THabSupAltParam.Controls.Add(Me.SE3Col)
        Me.THabSupAltParam.Controls.Add(Me.SE3Filas)
        Me.THabSupAltParam.Controls.Add(Me.lbColores2)
        Me.THabSupAltParam.Controls.Add(Me.lbFuente3)
        Me.THabSupAltParam.Controls.Add(Me.ck3UsarColores)
        Me.THabSupAltParam.Controls.Add(Me.ck3Imagen)
        Me.THabSupAltParam.Controls.Add(Me.lbAlto2)
        Me.THabSupAltParam.Controls.Add(Me.lbColumnas2)
        Me.THabSupAltParam.Controls.Add(Me.lbFilas2)
        Me.THabSupAltParam.Name = "THabSupAltParam"
        Me.THabSupAltParam.Size = New System.Drawing.Size(220, 378)
        Me.THabSupAltParam.Text = "Panel"
        '
        'cbHabSupAltAlineacion
        '
        Me.cbHabSupAltAlineacion.AllowDrop = True
        Me.cbHabSupAltAlineacion.EditValue = "Centrada"
        Me.cbHabSupAltAlineacion.Location = New System.Drawing.Point(132, 300)
        Me.cbHabSupAltAlineacion.Name = "cbHabSupAltAlineacion"
        Me.cbHabSupAltAlineacion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbHabSupAltAlineacion.Properties.Appearance.Options.UseFont = True
        Me.cbHabSupAltAlineacion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.cbHabSupAltAlineacion.Properties.Items.AddRange(New Object() {"Centrada", "Izquierda", "Derecha"})
        Me.cbHabSupAltAlineacion.Size = New System.Drawing.Size(80, 22)
        Me.cbHabSupAltAlineacion.TabIndex = 43
        '
        'lbHabSupAltAlinear
        '
        Me.lbHabSupAltAlinear.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHabSupAltAlinear.Appearance.Options.UseFont = True
        Me.lbHabSupAltAlinear.Location = New System.Drawing.Point(13, 306)
        Me.lbHabSupAltAlinear.Name = "lbHabSupAltAlinear"
        Me.lbHabSupAltAlinear.Size = New System.Drawing.Size(104, 16)
        Me.lbHabSupAltAlinear.TabIndex = 42
        Me.lbHabSupAltAlinear.Text = "Alineación imagen"
        '
        'ckHabSupAltVerStock
        '
        Me.ckHabSupAltVerStock.Location = New System.Drawing.Point(13, 351)
        Me.ckHabSupAltVerStock.Name = "ckHabSupAltVerStock"
        Me.ckHabSupAltVerStock.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckHabSupAltVerStock.Properties.Appearance.Options.UseFont = True
        Me.ckHabSupAltVerStock.Properties.Caption = "Visualizar stock"
        Me.ckHabSupAltVerStock.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckHabSupAltVerStock.Size = New System.Drawing.Size(200, 21)
        Me.ckHabSupAltVerStock.TabIndex = 41
        '
        'ckHabSupAltVerPrecio
        '
        Me.ckHabSupAltVerPrecio.AllowDrop = True
        Me.ckHabSupAltVerPrecio.Location = New System.Drawing.Point(13, 328)
        Me.ckHabSupAltVerPrecio.Name = "ckHabSupAltVerPrecio"
        Me.ckHabSupAltVerPrecio.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckHabSupAltVerPrecio.Properties.Appearance.Options.UseFont = True
        Me.ckHabSupAltVerPrecio.Properties.Caption = "Visualizar precio"
        Me.ckHabSupAltVerPrecio.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckHabSupAltVerPrecio.Size = New System.Drawing.Size(200, 21)
        Me.ckHabSupAltVerPrecio.TabIndex = 40
        '
        'ckOrigen
        '
        Me.ckOrigen.Location = New System.Drawing.Point(12, 250)
        Me.ckOrigen.Name = "ckOrigen"
        Me.ckOrigen.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckOrigen.Properties.Appearance.Options.UseFont = True
        Me.ckOrigen.Properties.Caption = "Ver artículos más vendidos"
        Me.ckOrigen.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckOrigen.Size = New System.Drawing.Size(201, 21)
        Me.ckOrigen.TabIndex = 37
        '
        'lbSeg
        '
        Me.lbSeg.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeg.Appearance.Options.UseFont = True
        Me.lbSeg.Location = New System.Drawing.Point(163, 279)
        Me.lbSeg.Name = "lbSeg"
        Me.lbSeg.Size = New System.Drawing.Size(24, 16)
        Me.lbSeg.TabIndex = 33
        Me.lbSeg.Text = "seg."
        '
        'SE3Inactividad
        '
        Me.SE3Inactividad.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Inactividad.Location = New System.Drawing.Point(114, 273)
        Me.SE3Inactividad.Name = "SE3Inactividad"
        Me.SE3Inactividad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SE3Inactividad.Properties.Appearance.Options.UseFont = True
        Me.SE3Inactividad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SE3Inactividad.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "d"
        Me.SE3Inactividad.Properties.MaxValue = New Decimal(New Integer() {120, 0, 0, 0})
        Me.SE3Inactividad.Size = New System.Drawing.Size(43, 22)
        Me.SE3Inactividad.TabIndex = 32
        '
        'txArticulos
        '
        Me.txArticulos.Location = New System.Drawing.Point(11, 276)
        Me.txArticulos.Name = "txArticulos"
        Me.txArticulos.Size = New System.Drawing.Size(202, 20)
        Me.txArticulos.TabIndex = 31
        '
        'ck3Flotante
        '
        Me.ck3Flotante.Location = New System.Drawing.Point(12, 249)
        Me.ck3Flotante.Name = "ck3Flotante"
        Me.ck3Flotante.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck3Flotante.Properties.Appearance.Options.UseFont = True
        Me.ck3Flotante.Properties.Caption = "Flotante"
        Me.ck3Flotante.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck3Flotante.Size = New System.Drawing.Size(201, 21)
        Me.ck3Flotante.TabIndex = 30
        '
        'lbInactividad
        '
        Me.lbInactividad.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInactividad.Appearance.Options.UseFont = True
        Me.lbInactividad.Location = New System.Drawing.Point(13, 276)
        Me.lbInactividad.Name = "lbInactividad"
        Me.lbInactividad.Size = New System.Drawing.Size(85, 16)
        Me.lbInactividad.TabIndex = 29
        Me.lbInactividad.Text = "Visible durante"
        '
        'lbArticulos
        '
        Me.lbArticulos.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbArticulos.Appearance.Options.UseFont = True
        Me.lbArticulos.Location = New System.Drawing.Point(13, 247)
        Me.lbArticulos.Name = "lbArticulos"
        Me.lbArticulos.Size = New System.Drawing.Size(49, 16)
        Me.lbArticulos.TabIndex = 28
        Me.lbArticulos.Text = "Artículos"
        '
        'bt3AddColor
        '
        Me.bt3AddColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bt3AddColor.Appearance.ForeColor = System.Drawing.Color.Green
        Me.bt3AddColor.Appearance.Options.UseFont = True
        Me.bt3AddColor.Appearance.Options.UseForeColor = True
        Me.bt3AddColor.Image = CType(resources.GetObject("bt3AddColor.Image"), System.Drawing.Image)
        Me.bt3AddColor.Location = New System.Drawing.Point(190, 214)
        Me.bt3AddColor.Name = "bt3AddColor"
        Me.bt3AddColor.Size = New System.Drawing.Size(25, 25)
        Me.bt3AddColor.TabIndex = 27
        '
        'bt3DelColor
        '
        Me.bt3DelColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.bt3DelColor.Appearance.ForeColor = System.Drawing.Color.Red
        Me.bt3DelColor.Appearance.Options.UseFont = True
        Me.bt3DelColor.Appearance.Options.UseForeColor = True
        Me.bt3DelColor.Image = CType(resources.GetObject("bt3DelColor.Image"), System.Drawing.Image)
        Me.bt3DelColor.Location = New System.Drawing.Point(162, 214)
        Me.bt3DelColor.Name = "bt3DelColor"
        Me.bt3DelColor.Size = New System.Drawing.Size(25, 25)
        Me.bt3DelColor.TabIndex = 26
        '
        'GC3Colores
        '
        Me.GC3Colores.Location = New System.Drawing.Point(63, 165)
        Me.GC3Colores.MainView = Me.GV3Colores
        Me.GC3Colores.Name = "GC3Colores"
        Me.GC3Colores.Size = New System.Drawing.Size(93, 74)
        Me.GC3Colores.TabIndex = 23
        Me.GC3Colores.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GV3Colores})
        '
        'GV3Colores
        '
        Me.GV3Colores.GridControl = Me.GC3Colores
        Me.GV3Colores.Name = "GV3Colores"
        Me.GV3Colores.OptionsBehavior.Editable = False
        Me.GV3Colores.OptionsCustomization.AllowColumnMoving = False
        Me.GV3Colores.OptionsCustomization.AllowColumnResizing = False
        Me.GV3Colores.OptionsCustomization.AllowFilter = False
        Me.GV3Colores.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GV3Colores.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GV3Colores.OptionsView.ShowColumnHeaders = False
        Me.GV3Colores.OptionsView.ShowDetailButtons = False
        Me.GV3Colores.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GV3Colores.OptionsView.ShowGroupPanel = False
        Me.GV3Colores.OptionsView.ShowIndicator = False
        Me.GV3Colores.OptionsView.ShowPreviewLines = False
        Me.GV3Colores.OptionsView.ShowVertLines = False
        '
        'cb3size
        '
        Me.cb3size.Location = New System.Drawing.Point(132, 79)
        Me.cb3size.Name = "cb3size"
        Me.cb3size.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb3size.Properties.Appearance.Options.UseFont = True
        Me.cb3size.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.cb3size.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cb3size.Size = New System.Drawing.Size(49, 22)
        Me.cb3size.TabIndex = 21
        '
        'ck3Bold
        '
        Me.ck3Bold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck3Bold.Appearance.Options.UseFont = True
        Me.ck3Bold.Location = New System.Drawing.Point(185, 80)
        Me.ck3Bold.Name = "ck3Bold"
        Me.ck3Bold.Size = New System.Drawing.Size(27, 22)
        Me.ck3Bold.TabIndex = 18
        Me.ck3Bold.Text = "N"
        '
        'CE3Color
        '
        Me.CE3Color.EditValue = System.Drawing.Color.Empty
        Me.CE3Color.Location = New System.Drawing.Point(164, 164)
        Me.CE3Color.Name = "CE3Color"
        Me.CE3Color.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.CE3Color.Size = New System.Drawing.Size(49, 20)
        Me.CE3Color.TabIndex = 14
        '
        'FE3Fuente
        '
        Me.FE3Fuente.Location = New System.Drawing.Point(13, 105)
        Me.FE3Fuente.Name = "FE3Fuente"
        Me.FE3Fuente.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FE3Fuente.Properties.Appearance.Options.UseFont = True
        Me.FE3Fuente.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.FE3Fuente.Size = New System.Drawing.Size(199, 22)
        Me.FE3Fuente.TabIndex = 12
        '
        'SE3Alto
        '
        Me.SE3Alto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Alto.Location = New System.Drawing.Point(58, 44)
        Me.SE3Alto.Name = "SE3Alto"
        Me.SE3Alto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SE3Alto.Properties.Appearance.Options.UseFont = True
        Me.SE3Alto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SE3Alto.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SE3Alto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SE3Alto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Alto.Size = New System.Drawing.Size(43, 22)
        Me.SE3Alto.TabIndex = 11
        '
        'SE3Col
        '
        Me.SE3Col.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Col.Location = New System.Drawing.Point(170, 16)
        Me.SE3Col.Name = "SE3Col"
        Me.SE3Col.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SE3Col.Properties.Appearance.Options.UseFont = True
        Me.SE3Col.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SE3Col.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SE3Col.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SE3Col.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Col.Size = New System.Drawing.Size(43, 22)
        Me.SE3Col.TabIndex = 10
        '
        'SE3Filas
        '
        Me.SE3Filas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Filas.Location = New System.Drawing.Point(58, 16)
        Me.SE3Filas.Name = "SE3Filas"
        Me.SE3Filas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SE3Filas.Properties.Appearance.Options.UseFont = True
        Me.SE3Filas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        CType(Me.SE3Filas.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTextEdit).Mask.EditMask = "n0"
        Me.SE3Filas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SE3Filas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SE3Filas.Size = New System.Drawing.Size(43, 22)
        Me.SE3Filas.TabIndex = 9
        '
        'lbColores2
        '
        Me.lbColores2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores2.Appearance.Options.UseFont = True
        Me.lbColores2.Location = New System.Drawing.Point(13, 165)
        Me.lbColores2.Name = "lbColores2"
        Me.lbColores2.Size = New System.Drawing.Size(43, 16)
        Me.lbColores2.TabIndex = 8
        Me.lbColores2.Text = "Colores"
        '
        'lbFuente3
        '
        Me.lbFuente3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente3.Appearance.Options.UseFont = True
        Me.lbFuente3.Location = New System.Drawing.Point(13, 83)
        Me.lbFuente3.Name = "lbFuente3"
        Me.lbFuente3.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente3.TabIndex = 6
        Me.lbFuente3.Text = "Fuente"
        '
        'ck3UsarColores
        '
        Me.ck3UsarColores.Location = New System.Drawing.Point(13, 136)
        Me.ck3UsarColores.Name = "ck3UsarColores"
        Me.ck3UsarColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck3UsarColores.Properties.Appearance.Options.UseFont = True
        Me.ck3UsarColores.Properties.Caption = "Usar colores"
        Me.ck3UsarColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck3UsarColores.Size = New System.Drawing.Size(144, 21)
        Me.ck3UsarColores.TabIndex = 4
        '
        'ck3Imagen
        '
        Me.ck3Imagen.Location = New System.Drawing.Point(108, 46)
        Me.ck3Imagen.Name = "ck3Imagen"
        Me.ck3Imagen.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck3Imagen.Properties.Appearance.Options.UseFont = True
        Me.ck3Imagen.Properties.Caption = "Ver imagen"
        Me.ck3Imagen.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck3Imagen.Size = New System.Drawing.Size(107, 21)
        Me.ck3Imagen.TabIndex = 3
        '
        'lbAlto2
        '
        Me.lbAlto2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto2.Appearance.Options.UseFont = True
        Me.lbAlto2.Location = New System.Drawing.Point(13, 48)
        Me.lbAlto2.Name = "lbAlto2"
        Me.lbAlto2.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto2.TabIndex = 2
        Me.lbAlto2.Text = "Alto"
        '
        'lbColumnas2
        '
        Me.lbColumnas2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas2.Appearance.Options.UseFont = True
        Me.lbColumnas2.Location = New System.Drawing.Point(110, 22)
        Me.lbColumnas2.Name = "lbColumnas2"
        Me.lbColumnas2.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas2.TabIndex = 1
        Me.lbColumnas2.Text = "Columnas"
        '
        'lbFilas2
        '
        Me.lbFilas2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas2.Appearance.Options.UseFont = True
        Me.lbFilas2.Location = New System.Drawing.Point(13, 22)
        Me.lbFilas2.Name = "lbFilas2"
        Me.lbFilas2.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas2.TabIndex = 0
        Me.lbFilas2.Text = "Filas"
        '
        'PopupEditTeclado
        '
        Me.PopupEditTeclado.Location = New System.Drawing.Point(556, 755)
        Me.PopupEditTeclado.Name = "PopupEditTeclado"
        Me.PopupEditTeclado.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupEditTeclado.Properties.PopupSizeable = False
        Me.PopupEditTeclado.Properties.ShowPopupCloseButton = False
        Me.PopupEditTeclado.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditTeclado.TabIndex = 74
        '
        'PopupContainerTeclado
        '
        Me.PopupContainerTeclado.Controls.Add(Me.TxTecladoDtoLiteral)
        Me.PopupContainerTeclado.Controls.Add(Me.BtSalirTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.BtAceptarTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.SEFilasTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.lbFilas5)
        Me.PopupContainerTeclado.Controls.Add(Me.lbDtoTexto)
        Me.PopupContainerTeclado.Controls.Add(Me.lbAlto5)
        Me.PopupContainerTeclado.Controls.Add(Me.cbTamañoFuenteTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.lbFuente7)
        Me.PopupContainerTeclado.Controls.Add(Me.ckBoldTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.SEDtoTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.SEAltoTeclado)
        Me.PopupContainerTeclado.Controls.Add(Me.FETeclado)
    End Sub

#End Region

End Class
