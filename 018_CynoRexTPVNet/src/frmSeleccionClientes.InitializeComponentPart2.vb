Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic

Imports TelviZa.Win.Controls

Imports TelviZa.Win.Controls.WiCException
Imports CynoRex.BE
Imports CynoRex.BL
Imports System.ComponentModel
Imports CynoRex.Win.Helpers
Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()

        'FEGridLin
        '
        Me.FEGridLin.Location = New System.Drawing.Point(12, 96)
        Me.FEGridLin.Name = "FEGridLin"
        Me.FEGridLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridLin.Properties.Appearance.Options.UseFont = True
        Me.FEGridLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridLin.Size = New System.Drawing.Size(186, 22)
        Me.FEGridLin.TabIndex = 24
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
        Me.BtGridSalir.Location = New System.Drawing.Point(134, 268)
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
        Me.BtGridAceptar.Location = New System.Drawing.Point(12, 268)
        Me.BtGridAceptar.MultiLineIfImageNull = True
        Me.BtGridAceptar.Name = "BtGridAceptar"
        Me.BtGridAceptar.Size = New System.Drawing.Size(64, 32)
        Me.BtGridAceptar.TabIndex = 1
        Me.BtGridAceptar.TabStop = False
        Me.BtGridAceptar.Text = "ACEPTAR"
        '
        'cbGridSizeCab
        '
        Me.cbGridSizeCab.Location = New System.Drawing.Point(125, 8)
        Me.cbGridSizeCab.Name = "cbGridSizeCab"
        Me.cbGridSizeCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeCab.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeCab.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeCab.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeCab.TabIndex = 21
        '
        'lbCabecera
        '
        Me.lbCabecera.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCabecera.Appearance.Options.UseFont = True
        Me.lbCabecera.Location = New System.Drawing.Point(12, 14)
        Me.lbCabecera.Name = "lbCabecera"
        Me.lbCabecera.Size = New System.Drawing.Size(95, 16)
        Me.lbCabecera.TabIndex = 6
        Me.lbCabecera.Text = "Fuente cabecera"
        '
        'ckGridBoldCab
        '
        Me.ckGridBoldCab.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldCab.Appearance.Options.UseFont = True
        Me.ckGridBoldCab.Location = New System.Drawing.Point(174, 8)
        Me.ckGridBoldCab.Name = "ckGridBoldCab"
        Me.ckGridBoldCab.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldCab.TabIndex = 18
        Me.ckGridBoldCab.Text = "N"
        '
        'FEGridCab
        '
        Me.FEGridCab.Location = New System.Drawing.Point(12, 36)
        Me.FEGridCab.Name = "FEGridCab"
        Me.FEGridCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridCab.Properties.Appearance.Options.UseFont = True
        Me.FEGridCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridCab.Size = New System.Drawing.Size(186, 22)
        Me.FEGridCab.TabIndex = 12
        '
        'PopupEditGrid
        '
        Me.PopupEditGrid.Location = New System.Drawing.Point(256, 151)
        Me.PopupEditGrid.Name = "PopupEditGrid"
        Me.PopupEditGrid.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Up)})
        Me.PopupEditGrid.Properties.PopupSizeable = False
        Me.PopupEditGrid.Properties.ShowPopupCloseButton = False
        Me.PopupEditGrid.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditGrid.TabIndex = 78
        '
        'BtRefrescar
        '
        Me.BtRefrescar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtRefrescar.Appearance.Options.UseBackColor = True
        Me.BtRefrescar.Appearance.Options.UseFont = True
        Me.BtRefrescar.Appearance.Options.UseTextOptions = True
        Me.BtRefrescar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtRefrescar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtRefrescar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtRefrescar.ImageAutoScale = False
        Me.BtRefrescar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtRefrescar.ImageButton = Nothing
        Me.BtRefrescar.ImageDrawBorder = False
        Me.BtRefrescar.ImagePadding = 5
        Me.BtRefrescar.Location = New System.Drawing.Point(610, 473)
        Me.BtRefrescar.MultiLineIfImageNull = True
        Me.BtRefrescar.Name = "BtRefrescar"
        Me.BtRefrescar.Size = New System.Drawing.Size(110, 55)
        Me.BtRefrescar.TabIndex = 62
        Me.BtRefrescar.TabStop = False
        Me.BtRefrescar.Text = "Refrescar"
        '
        'BtAceptarL
        '
        Me.BtAceptarL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarL.Appearance.Options.UseBackColor = True
        Me.BtAceptarL.Appearance.Options.UseFont = True
        Me.BtAceptarL.Appearance.Options.UseTextOptions = True
        Me.BtAceptarL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarL.ImageAutoScale = False
        Me.BtAceptarL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarL.ImageButton = Nothing
        Me.BtAceptarL.ImageDrawBorder = False
        Me.BtAceptarL.ImagePadding = 5
        Me.BtAceptarL.Location = New System.Drawing.Point(610, 538)
        Me.BtAceptarL.MultiLineIfImageNull = True
        Me.BtAceptarL.Name = "BtAceptarL"
        Me.BtAceptarL.Size = New System.Drawing.Size(110, 55)
        Me.BtAceptarL.TabIndex = 61
        Me.BtAceptarL.TabStop = False
        Me.BtAceptarL.Text = "Aceptar"
        '
        'BtSalirL
        '
        Me.BtSalirL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirL.Appearance.Options.UseBackColor = True
        Me.BtSalirL.Appearance.Options.UseFont = True
        Me.BtSalirL.Appearance.Options.UseTextOptions = True
        Me.BtSalirL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirL.ImageAutoScale = False
        Me.BtSalirL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirL.ImageButton = Nothing
        Me.BtSalirL.ImageDrawBorder = False
        Me.BtSalirL.ImagePadding = 5
        Me.BtSalirL.Location = New System.Drawing.Point(610, 598)
        Me.BtSalirL.MultiLineIfImageNull = True
        Me.BtSalirL.Name = "BtSalirL"
        Me.BtSalirL.Size = New System.Drawing.Size(110, 55)
        Me.BtSalirL.TabIndex = 60
        Me.BtSalirL.TabStop = False
        Me.BtSalirL.Text = "Salir"
        '
        'BtAnteriorL
        '
        Me.BtAnteriorL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorL.Appearance.Options.UseBackColor = True
        Me.BtAnteriorL.Appearance.Options.UseFont = True
        Me.BtAnteriorL.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnteriorL.ImageAutoScale = False
        Me.BtAnteriorL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorL.ImageButton = Nothing
        Me.BtAnteriorL.ImageDrawBorder = False
        Me.BtAnteriorL.ImagePadding = 5
        Me.BtAnteriorL.Location = New System.Drawing.Point(610, 241)
        Me.BtAnteriorL.MultiLineIfImageNull = True
        Me.BtAnteriorL.Name = "BtAnteriorL"
        Me.BtAnteriorL.Size = New System.Drawing.Size(110, 55)
        Me.BtAnteriorL.TabIndex = 59
        Me.BtAnteriorL.TabStop = False
        Me.BtAnteriorL.Text = "Anterior"
        '
        'BtSiguienteL
        '
        Me.BtSiguienteL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteL.Appearance.Options.UseBackColor = True
        Me.BtSiguienteL.Appearance.Options.UseFont = True
        Me.BtSiguienteL.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguienteL.ImageAutoScale = False
        Me.BtSiguienteL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteL.ImageButton = Nothing
        Me.BtSiguienteL.ImageDrawBorder = False
        Me.BtSiguienteL.ImagePadding = 5
        Me.BtSiguienteL.Location = New System.Drawing.Point(610, 300)
        Me.BtSiguienteL.MultiLineIfImageNull = True
        Me.BtSiguienteL.Name = "BtSiguienteL"
        Me.BtSiguienteL.Size = New System.Drawing.Size(110, 55)
        Me.BtSiguienteL.TabIndex = 58
        Me.BtSiguienteL.TabStop = False
        Me.BtSiguienteL.Text = "Siguiente"
        '
        'BtNuevoL
        '
        Me.BtNuevoL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtNuevoL.Appearance.Options.UseBackColor = True
        Me.BtNuevoL.Appearance.Options.UseFont = True
        Me.BtNuevoL.Appearance.Options.UseTextOptions = True
        Me.BtNuevoL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtNuevoL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtNuevoL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtNuevoL.ImageAutoScale = False
        Me.BtNuevoL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtNuevoL.ImageButton = Nothing
        Me.BtNuevoL.ImageDrawBorder = False
        Me.BtNuevoL.ImagePadding = 5
        Me.BtNuevoL.Location = New System.Drawing.Point(610, 123)
        Me.BtNuevoL.MultiLineIfImageNull = True
        Me.BtNuevoL.Name = "BtNuevoL"
        Me.BtNuevoL.Size = New System.Drawing.Size(110, 55)
        Me.BtNuevoL.TabIndex = 57
        Me.BtNuevoL.TabStop = False
        Me.BtNuevoL.Text = "Nuevo"
        '
        'BtEditarL
        '
        Me.BtEditarL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtEditarL.Appearance.Options.UseBackColor = True
        Me.BtEditarL.Appearance.Options.UseFont = True
        Me.BtEditarL.Appearance.Options.UseTextOptions = True
        Me.BtEditarL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEditarL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEditarL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEditarL.ImageAutoScale = False
        Me.BtEditarL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEditarL.ImageButton = Nothing
        Me.BtEditarL.ImageDrawBorder = False
        Me.BtEditarL.ImagePadding = 5
        Me.BtEditarL.Location = New System.Drawing.Point(610, 182)
        Me.BtEditarL.MultiLineIfImageNull = True
        Me.BtEditarL.Name = "BtEditarL"
        Me.BtEditarL.Size = New System.Drawing.Size(110, 55)
        Me.BtEditarL.TabIndex = 56
        Me.BtEditarL.TabStop = False
        Me.BtEditarL.Text = "Editar"
        '
        'BtFicha
        '
        Me.BtFicha.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtFicha.ImagePadding = 5
        Me.BtFicha.Location = New System.Drawing.Point(610, 5)
        Me.BtFicha.MultiLineIfImageNull = True
        Me.BtFicha.Name = "BtFicha"
        Me.BtFicha.Size = New System.Drawing.Size(110, 55)
        Me.BtFicha.TabIndex = 55
        Me.BtFicha.TabStop = False
        Me.BtFicha.Text = "Ficha"
        '
        'BtBuscarL
        '
        Me.BtBuscarL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBuscarL.Appearance.Options.UseBackColor = True
        Me.BtBuscarL.Appearance.Options.UseFont = True
        Me.BtBuscarL.Appearance.Options.UseTextOptions = True
        Me.BtBuscarL.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBuscarL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBuscarL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBuscarL.ImageAutoScale = False
        Me.BtBuscarL.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBuscarL.ImageButton = Nothing
        Me.BtBuscarL.ImageDrawBorder = False
        Me.BtBuscarL.ImagePadding = 5
        Me.BtBuscarL.Location = New System.Drawing.Point(610, 64)
        Me.BtBuscarL.MultiLineIfImageNull = True
        Me.BtBuscarL.Name = "BtBuscarL"
        Me.BtBuscarL.Size = New System.Drawing.Size(110, 55)
        Me.BtBuscarL.TabIndex = 54
        Me.BtBuscarL.TabStop = False
        Me.BtBuscarL.Text = "Buscar"
        '
        'Grid
        '
        Me.Grid.Location = New System.Drawing.Point(0, 38)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.Size = New System.Drawing.Size(600, 362)
        Me.Grid.TabIndex = 1
        Me.Grid.TabStop = False
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Appearance.HideSelectionRow.BackColor = System.Drawing.SystemColors.Highlight
        Me.GridView.Appearance.HideSelectionRow.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridView.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.GridView.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.GridView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsHint.ShowCellHints = False
        Me.GridView.OptionsHint.ShowColumnHeaderHints = False
        Me.GridView.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView.OptionsSelection.EnableAppearanceFocusedCell = False
        '
        'pnlFicha
        '
        Me.pnlFicha.Controls.Add(Me.TBClientes)
        Me.pnlFicha.Controls.Add(Me.PnBtFicha)
        Me.pnlFicha.Controls.Add(Me.PnBtEditar)
        Me.pnlFicha.Controls.Add(Me.BtAvanzada)
        Me.pnlFicha.Controls.Add(Me.BtUltimasCompras)
        Me.pnlFicha.Controls.Add(Me.BtRecibos)
        Me.pnlFicha.Controls.Add(Me.BtSaldo)
        Me.pnlFicha.Location = New System.Drawing.Point(3, 0)
        Me.pnlFicha.Name = "pnlFicha"
        Me.pnlFicha.Size = New System.Drawing.Size(728, 566)
        Me.pnlFicha.TabIndex = 0
        '
        'TBClientes
        '
        Me.TBClientes.Location = New System.Drawing.Point(8, 3)
        Me.TBClientes.Name = "TBClientes"
        Me.TBClientes.SelectedTabPage = Me.tbGeneral
        Me.TBClientes.Size = New System.Drawing.Size(584, 457)
        Me.TBClientes.TabIndex = 90
        Me.TBClientes.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbGeneral, Me.tbExtras})
        '
        'tbGeneral
        '
        Me.tbGeneral.Controls.Add(Me.lblCodigoDeClienteFicha)
        Me.tbGeneral.Controls.Add(Me.lbWS1)
        Me.tbGeneral.Controls.Add(Me.PiWS1)
        Me.tbGeneral.Controls.Add(Me.lbImportePuntos)
        Me.tbGeneral.Controls.Add(Me.btGenerarTarjeta)
        Me.tbGeneral.Controls.Add(Me.txtCodigoDeClienteFicha)
        Me.tbGeneral.Controls.Add(Me.lblNombreFicha)
        Me.tbGeneral.Controls.Add(Me.PiTelfPuntos)
        Me.tbGeneral.Controls.Add(Me.txtNumero)
        Me.tbGeneral.Controls.Add(Me.txtNombreFicha)
        Me.tbGeneral.Controls.Add(Me.txtPuntos)
        Me.tbGeneral.Controls.Add(Me.txtPuerta)
        Me.tbGeneral.Controls.Add(Me.lblTelefono1Ficha)
        Me.tbGeneral.Controls.Add(Me.txtTarjeta)
        Me.tbGeneral.Controls.Add(Me.lbPuerta)
        Me.tbGeneral.Controls.Add(Me.txtTelefono1Ficha)
        Me.tbGeneral.Controls.Add(Me.lbPuntos)
        Me.tbGeneral.Controls.Add(Me.lbNumero)
        Me.tbGeneral.Controls.Add(Me.lbTarjeta)
        Me.tbGeneral.Controls.Add(Me.lblPorDescuentoFicha)
        Me.tbGeneral.Controls.Add(Me.txtApellidos)
        Me.tbGeneral.Controls.Add(Me.lblDomicilioFicha)
        Me.tbGeneral.Controls.Add(Me.lbApellidos)
        Me.tbGeneral.Controls.Add(Me.PiTel2)
        Me.tbGeneral.Controls.Add(Me.txtDomicilioFicha)
        Me.tbGeneral.Controls.Add(Me.PiTel1)
        Me.tbGeneral.Controls.Add(Me.txtNIFFicha)
        Me.tbGeneral.Controls.Add(Me.lblNotasFicha)
        Me.tbGeneral.Controls.Add(Me.cbTipo)
        Me.tbGeneral.Controls.Add(Me.txtCodigoPostalFicha)
        Me.tbGeneral.Controls.Add(Me.lbTipo)
        Me.tbGeneral.Controls.Add(Me.lblRazonSocialFicha)
        Me.tbGeneral.Controls.Add(Me.txtRazonSocialFicha)
        Me.tbGeneral.Controls.Add(Me.lblIVAFicha)
        Me.tbGeneral.Controls.Add(Me.txtEmail2Ficha)
        Me.tbGeneral.Controls.Add(Me.chkVentasConIVAIncluidoFicha)
        Me.tbGeneral.Controls.Add(Me.lbEmail2)
        Me.tbGeneral.Controls.Add(Me.txtPorDescuento1Ficha)
        Me.tbGeneral.Controls.Add(Me.txtNotasFicha)
        Me.tbGeneral.Controls.Add(Me.lbCPFicha)
        Me.tbGeneral.Controls.Add(Me.lbEmail)
        Me.tbGeneral.Controls.Add(Me.chkRecargoEnElIVAFicha)
        Me.tbGeneral.Controls.Add(Me.txtEmail1Ficha)
        Me.tbGeneral.Controls.Add(Me.chkExentoDeIVAFicha)
        Me.tbGeneral.Controls.Add(Me.lblNIFFicha)
        Me.tbGeneral.Controls.Add(Me.txtFaxFicha)
        Me.tbGeneral.Controls.Add(Me.lblPoblacionFicha)
        Me.tbGeneral.Controls.Add(Me.lblFaxFicha)
        Me.tbGeneral.Controls.Add(Me.txtPoblacionFicha)
        Me.tbGeneral.Controls.Add(Me.txtTelefono2Ficha)
        Me.tbGeneral.Controls.Add(Me.lblTelefono2Ficha)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Size = New System.Drawing.Size(577, 428)
        Me.tbGeneral.Text = "tbGeneral"
        '
        'lblCodigoDeClienteFicha
        '
        Me.lblCodigoDeClienteFicha.Location = New System.Drawing.Point(3, 7)
        Me.lblCodigoDeClienteFicha.Name = "lblCodigoDeClienteFicha"
        Me.lblCodigoDeClienteFicha.Size = New System.Drawing.Size(76, 18)
        Me.lblCodigoDeClienteFicha.TabIndex = 1
        Me.lblCodigoDeClienteFicha.Text = "Código"
        Me.lblCodigoDeClienteFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbWS1
        '
        Me.lbWS1.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS1.Appearance.Options.UseFont = True
        Me.lbWS1.Appearance.Options.UseTextOptions = True
        Me.lbWS1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lbWS1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbWS1.Location = New System.Drawing.Point(31, 403)
        Me.lbWS1.Name = "lbWS1"
        Me.lbWS1.Size = New System.Drawing.Size(227, 24)
        Me.lbWS1.TabIndex = 87
        Me.lbWS1.Text = "lbWs"
        '
        'PiWS1
        '
        Me.PiWS1.Location = New System.Drawing.Point(5, 407)
        Me.PiWS1.Name = "PiWS1"
        Me.PiWS1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS1.Size = New System.Drawing.Size(20, 20)
        Me.PiWS1.TabIndex = 86
        '
        'lbImportePuntos
        '
        Me.lbImportePuntos.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportePuntos.Location = New System.Drawing.Point(456, 407)
        Me.lbImportePuntos.Name = "lbImportePuntos"
        Me.lbImportePuntos.Size = New System.Drawing.Size(65, 13)
        Me.lbImportePuntos.TabIndex = 88
        Me.lbImportePuntos.Text = "10000E"
        Me.lbImportePuntos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btGenerarTarjeta
        '
        Me.btGenerarTarjeta.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGenerarTarjeta.Appearance.Options.UseBackColor = True
        Me.btGenerarTarjeta.Appearance.Options.UseFont = True
        Me.btGenerarTarjeta.Appearance.Options.UseTextOptions = True
        Me.btGenerarTarjeta.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btGenerarTarjeta.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btGenerarTarjeta.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btGenerarTarjeta.ImageAutoScale = False
        Me.btGenerarTarjeta.ImageBorderColor = System.Drawing.Color.Blue
        Me.btGenerarTarjeta.ImageButton = Nothing
        Me.btGenerarTarjeta.ImageDrawBorder = False
        Me.btGenerarTarjeta.ImagePadding = 0
        Me.btGenerarTarjeta.Location = New System.Drawing.Point(260, 404)
        Me.btGenerarTarjeta.MultiLineIfImageNull = True
        Me.btGenerarTarjeta.Name = "btGenerarTarjeta"
        Me.btGenerarTarjeta.Size = New System.Drawing.Size(88, 21)
        Me.btGenerarTarjeta.TabIndex = 89
        Me.btGenerarTarjeta.TabStop = False
        Me.btGenerarTarjeta.Text = "Crear tarjeta"
        '
        'txtCodigoDeClienteFicha
        '
        Me.txtCodigoDeClienteFicha.Control = Nothing
        Me.txtCodigoDeClienteFicha.EnterMoveNextControl = True
        Me.txtCodigoDeClienteFicha.Location = New System.Drawing.Point(87, 5)
        Me.txtCodigoDeClienteFicha.Name = "txtCodigoDeClienteFicha"
        Me.txtCodigoDeClienteFicha.Properties.ActivarMayusculas = False
        Me.txtCodigoDeClienteFicha.Properties.AllowSpaces = False
        Me.txtCodigoDeClienteFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.NumericsOnly
        Me.txtCodigoDeClienteFicha.Properties.HighlightText = True
        Me.txtCodigoDeClienteFicha.Properties.ReadOnly = True
        Me.txtCodigoDeClienteFicha.Properties.TouchScreenKeyboard = False
        Me.txtCodigoDeClienteFicha.Size = New System.Drawing.Size(97, 20)
        Me.txtCodigoDeClienteFicha.TabIndex = 2
        '
        'lblNombreFicha
        '
        Me.lblNombreFicha.Location = New System.Drawing.Point(3, 33)
        Me.lblNombreFicha.Name = "lblNombreFicha"
        Me.lblNombreFicha.Size = New System.Drawing.Size(76, 18)
        Me.lblNombreFicha.TabIndex = 7
        Me.lblNombreFicha.Text = "Nombre"
        Me.lblNombreFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PiTelfPuntos
        '
        Me.PiTelfPuntos.EditValue = Imagenes._24x24_General_Mobil_png
        Me.PiTelfPuntos.Location = New System.Drawing.Point(525, 383)
        Me.PiTelfPuntos.Name = "PiTelfPuntos"
        Me.PiTelfPuntos.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiTelfPuntos.Properties.Appearance.Options.UseBackColor = True
        Me.PiTelfPuntos.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiTelfPuntos.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiTelfPuntos.Size = New System.Drawing.Size(24, 24)
        Me.PiTelfPuntos.TabIndex = 84
        '
        'txtNumero
        '
        Me.txtNumero.Control = Nothing
        Me.txtNumero.EnterMoveNextControl = True
        Me.txtNumero.Location = New System.Drawing.Point(404, 85)
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Properties.ActivarMayusculas = False
        Me.txtNumero.Properties.AllowSpaces = True
        Me.txtNumero.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtNumero.Properties.HighlightText = True
        Me.txtNumero.Properties.MaxLength = 4
        Me.txtNumero.Properties.ReadOnly = True
        Me.txtNumero.Properties.TouchScreenKeyboard = False
        Me.txtNumero.Size = New System.Drawing.Size(50, 20)
        Me.txtNumero.TabIndex = 16
        '
        'txtNombreFicha
        '
        Me.txtNombreFicha.Control = Nothing
        Me.txtNombreFicha.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtNombreFicha.EnterMoveNextControl = True
        Me.txtNombreFicha.Location = New System.Drawing.Point(87, 31)
        Me.txtNombreFicha.Name = "txtNombreFicha"
        Me.txtNombreFicha.Properties.ActivarMayusculas = False
        Me.txtNombreFicha.Properties.AllowSpaces = True
        Me.txtNombreFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtNombreFicha.Properties.HighlightText = True
        Me.txtNombreFicha.Properties.MaxLength = 50
        Me.txtNombreFicha.Properties.ReadOnly = True
        Me.txtNombreFicha.Properties.TouchScreenKeyboard = False
        Me.txtNombreFicha.Size = New System.Drawing.Size(97, 20)
        Me.txtNombreFicha.TabIndex = 8
        '
        'txtPuntos
        '
        Me.txtPuntos.Control = Nothing
        Me.txtPuntos.Enabled = False
        Me.txtPuntos.EnterMoveNextControl = True
        Me.txtPuntos.Location = New System.Drawing.Point(458, 383)
        Me.txtPuntos.Name = "txtPuntos"
        Me.txtPuntos.Properties.ActivarMayusculas = False
        Me.txtPuntos.Properties.AllowSpaces = False
        Me.txtPuntos.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPuntos.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtPuntos.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.NumericsOnly
        Me.txtPuntos.Properties.HighlightText = True
        Me.txtPuntos.Properties.MaxLength = 50
        Me.txtPuntos.Properties.ReadOnly = True
        Me.txtPuntos.Properties.TouchScreenKeyboard = False
        Me.txtPuntos.Size = New System.Drawing.Size(62, 20)
        Me.txtPuntos.TabIndex = 44
        '
        'txtPuerta
        '
        Me.txtPuerta.Control = Nothing
        Me.txtPuerta.EnterMoveNextControl = True
        Me.txtPuerta.Location = New System.Drawing.Point(495, 85)
        Me.txtPuerta.Name = "txtPuerta"
        Me.txtPuerta.Properties.ActivarMayusculas = False
        Me.txtPuerta.Properties.AllowSpaces = True
        Me.txtPuerta.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtPuerta.Properties.HighlightText = True
        Me.txtPuerta.Properties.MaxLength = 4
        Me.txtPuerta.Properties.ReadOnly = True
        Me.txtPuerta.Properties.TouchScreenKeyboard = False
        Me.txtPuerta.Size = New System.Drawing.Size(49, 20)
        Me.txtPuerta.TabIndex = 18
        '
        'lblTelefono1Ficha
        '
        Me.lblTelefono1Ficha.Location = New System.Drawing.Point(3, 137)
        Me.lblTelefono1Ficha.Name = "lblTelefono1Ficha"
        Me.lblTelefono1Ficha.Size = New System.Drawing.Size(76, 17)
        Me.lblTelefono1Ficha.TabIndex = 23
        Me.lblTelefono1Ficha.Text = "Teléfono"
        Me.lblTelefono1Ficha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTarjeta
        '
        Me.txtTarjeta.Control = Nothing
        Me.txtTarjeta.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtTarjeta.EnterMoveNextControl = True
        Me.txtTarjeta.Location = New System.Drawing.Point(261, 381)
        Me.txtTarjeta.Name = "txtTarjeta"
        Me.txtTarjeta.Properties.ActivarMayusculas = False
        Me.txtTarjeta.Properties.AllowSpaces = True
        Me.txtTarjeta.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtTarjeta.Properties.HighlightText = True
        Me.txtTarjeta.Properties.MaxLength = 50
        Me.txtTarjeta.Properties.ReadOnly = True
        Me.txtTarjeta.Properties.TouchScreenKeyboard = False
        Me.txtTarjeta.Size = New System.Drawing.Size(88, 20)
        Me.txtTarjeta.TabIndex = 42
        '
        'lbPuerta
        '
        Me.lbPuerta.AutoSize = True
        Me.lbPuerta.Location = New System.Drawing.Point(459, 87)
        Me.lbPuerta.Name = "lbPuerta"
        Me.lbPuerta.Size = New System.Drawing.Size(39, 13)
        Me.lbPuerta.TabIndex = 17
        Me.lbPuerta.Text = "Puerta"
        Me.lbPuerta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTelefono1Ficha
        '
        Me.txtTelefono1Ficha.Control = Nothing
        Me.txtTelefono1Ficha.EnterMoveNextControl = True
        Me.txtTelefono1Ficha.Location = New System.Drawing.Point(87, 135)
        Me.txtTelefono1Ficha.Name = "txtTelefono1Ficha"
        Me.txtTelefono1Ficha.Properties.ActivarMayusculas = False
        Me.txtTelefono1Ficha.Properties.AllowSpaces = True
        Me.txtTelefono1Ficha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtTelefono1Ficha.Properties.HighlightText = True
        Me.txtTelefono1Ficha.Properties.MaxLength = 25
        Me.txtTelefono1Ficha.Properties.ReadOnly = True
        Me.txtTelefono1Ficha.Properties.TouchScreenKeyboard = False
        Me.txtTelefono1Ficha.Size = New System.Drawing.Size(97, 20)
        Me.txtTelefono1Ficha.TabIndex = 24
        '
        'lbPuntos
        '
        Me.lbPuntos.Location = New System.Drawing.Point(354, 386)
        Me.lbPuntos.Name = "lbPuntos"
        Me.lbPuntos.Size = New System.Drawing.Size(103, 13)
        Me.lbPuntos.TabIndex = 43
        Me.lbPuntos.Text = "Puntos Acumulados"
        Me.lbPuntos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbNumero
        '
        Me.lbNumero.Location = New System.Drawing.Point(376, 87)
        Me.lbNumero.Name = "lbNumero"
        Me.lbNumero.Size = New System.Drawing.Size(25, 17)
        Me.lbNumero.TabIndex = 15
        Me.lbNumero.Text = "Nº"
        Me.lbNumero.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTarjeta
        '
        Me.lbTarjeta.Location = New System.Drawing.Point(137, 386)
        Me.lbTarjeta.Name = "lbTarjeta"
        Me.lbTarjeta.Size = New System.Drawing.Size(118, 12)
        Me.lbTarjeta.TabIndex = 41
        Me.lbTarjeta.Text = "Nº Tarjeta Fidelizacion"
        Me.lbTarjeta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPorDescuentoFicha
        '
        Me.lblPorDescuentoFicha.Location = New System.Drawing.Point(3, 378)
        Me.lblPorDescuentoFicha.Name = "lblPorDescuentoFicha"
        Me.lblPorDescuentoFicha.Size = New System.Drawing.Size(84, 29)
        Me.lblPorDescuentoFicha.TabIndex = 39
        Me.lblPorDescuentoFicha.Text = "% Dto"
        Me.lblPorDescuentoFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtApellidos
        '
        Me.txtApellidos.Control = Nothing
        Me.txtApellidos.EnterMoveNextControl = True
        Me.txtApellidos.Location = New System.Drawing.Point(276, 31)
        Me.txtApellidos.Name = "txtApellidos"
        Me.txtApellidos.Properties.ActivarMayusculas = False
        Me.txtApellidos.Properties.AllowSpaces = True
        Me.txtApellidos.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtApellidos.Properties.HighlightText = True
        Me.txtApellidos.Properties.MaxLength = 50
        Me.txtApellidos.Properties.ReadOnly = True
        Me.txtApellidos.Properties.TouchScreenKeyboard = False
        Me.txtApellidos.Size = New System.Drawing.Size(267, 20)
        Me.txtApellidos.TabIndex = 10
        '
        'lblDomicilioFicha
        '
        Me.lblDomicilioFicha.Location = New System.Drawing.Point(3, 85)
        Me.lblDomicilioFicha.Name = "lblDomicilioFicha"
        Me.lblDomicilioFicha.Size = New System.Drawing.Size(76, 17)
        Me.lblDomicilioFicha.TabIndex = 13
        Me.lblDomicilioFicha.Text = "Domicilio"
        Me.lblDomicilioFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbApellidos
        '
        Me.lbApellidos.Location = New System.Drawing.Point(212, 33)
        Me.lbApellidos.Name = "lbApellidos"
        Me.lbApellidos.Size = New System.Drawing.Size(76, 18)
        Me.lbApellidos.TabIndex = 9
        Me.lbApellidos.Text = "Apellidos"
        '
    End Sub

End Class
