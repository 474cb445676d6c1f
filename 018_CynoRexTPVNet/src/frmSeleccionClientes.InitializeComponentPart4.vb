Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports TelviZa.BL
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports System.ComponentModel
Imports SharedLogin.BL.ControlAcceso

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Componentes Visuales"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()


        '
        'lbNum3
        '
        Me.lbNum3.Text = "lbNum3"
        Me.lbNum3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNum3.Visible = False
        '
        'lbNum2
        '
        Me.lbNum2.Location = New System.Drawing.Point(195, 149)
        Me.lbNum2.Name = "lbNum2"
        Me.lbNum2.Size = New System.Drawing.Size(76, 18)
        Me.lbNum2.TabIndex = 18
        Me.lbNum2.Text = "lbNum2"
        Me.lbNum2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNum2.Visible = False
        '
        'lbNum1
        '
        Me.lbNum1.Location = New System.Drawing.Point(3, 149)
        Me.lbNum1.Name = "lbNum1"
        Me.lbNum1.Size = New System.Drawing.Size(76, 18)
        Me.lbNum1.TabIndex = 16
        Me.lbNum1.Text = "lbNum1"
        Me.lbNum1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNum1.Visible = False
        '
        'lbNombreex2
        '
        Me.lbNombreex2.Location = New System.Drawing.Point(3, 97)
        Me.lbNombreex2.Name = "lbNombreex2"
        Me.lbNombreex2.Size = New System.Drawing.Size(76, 18)
        Me.lbNombreex2.TabIndex = 14
        Me.lbNombreex2.Text = "lbNombreex2"
        Me.lbNombreex2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNombreex2.Visible = False
        '
        'txNombreEx2
        '
        Me.txNombreEx2.Control = Nothing
        Me.txNombreEx2.EnterMoveNextControl = True
        Me.txNombreEx2.Location = New System.Drawing.Point(83, 95)
        Me.txNombreEx2.Name = "txNombreEx2"
        Me.txNombreEx2.Properties.ActivarMayusculas = False
        Me.txNombreEx2.Properties.AllowSpaces = True
        Me.txNombreEx2.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txNombreEx2.Properties.HighlightText = True
        Me.txNombreEx2.Properties.TouchScreenKeyboard = False
        Me.txNombreEx2.Size = New System.Drawing.Size(479, 20)
        Me.txNombreEx2.TabIndex = 15
        Me.txNombreEx2.Visible = False
        '
        'lbNombreex1
        '
        Me.lbNombreex1.Location = New System.Drawing.Point(3, 67)
        Me.lbNombreex1.Name = "lbNombreex1"
        Me.lbNombreex1.Size = New System.Drawing.Size(76, 18)
        Me.lbNombreex1.TabIndex = 12
        Me.lbNombreex1.Text = "lbNombreex1"
        Me.lbNombreex1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNombreex1.Visible = False
        '
        'txNombreEx1
        '
        Me.txNombreEx1.Control = Nothing
        Me.txNombreEx1.EnterMoveNextControl = True
        Me.txNombreEx1.Location = New System.Drawing.Point(83, 65)
        Me.txNombreEx1.Name = "txNombreEx1"
        Me.txNombreEx1.Properties.ActivarMayusculas = False
        Me.txNombreEx1.Properties.AllowSpaces = True
        Me.txNombreEx1.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txNombreEx1.Properties.HighlightText = True
        Me.txNombreEx1.Properties.TouchScreenKeyboard = False
        Me.txNombreEx1.Size = New System.Drawing.Size(479, 20)
        Me.txNombreEx1.TabIndex = 13
        Me.txNombreEx1.Visible = False
        '
        'lbNombre3
        '
        Me.lbNombre3.Location = New System.Drawing.Point(387, 37)
        Me.lbNombre3.Name = "lbNombre3"
        Me.lbNombre3.Size = New System.Drawing.Size(76, 18)
        Me.lbNombre3.TabIndex = 10
        Me.lbNombre3.Text = "lbNombre3"
        Me.lbNombre3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNombre3.Visible = False
        '
        'txNombre3
        '
        Me.txNombre3.Control = Nothing
        Me.txNombre3.EnterMoveNextControl = True
        Me.txNombre3.Location = New System.Drawing.Point(467, 35)
        Me.txNombre3.Name = "txNombre3"
        Me.txNombre3.Properties.ActivarMayusculas = False
        Me.txNombre3.Properties.AllowSpaces = True
        Me.txNombre3.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txNombre3.Properties.HighlightText = True
        Me.txNombre3.Properties.TouchScreenKeyboard = False
        Me.txNombre3.Size = New System.Drawing.Size(97, 20)
        Me.txNombre3.TabIndex = 11
        Me.txNombre3.Visible = False
        '
        'lbNombre2
        '
        Me.lbNombre2.Location = New System.Drawing.Point(195, 37)
        Me.lbNombre2.Name = "lbNombre2"
        Me.lbNombre2.Size = New System.Drawing.Size(76, 18)
        Me.lbNombre2.TabIndex = 8
        Me.lbNombre2.Text = "lbNombre2"
        Me.lbNombre2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNombre2.Visible = False
        '
        'txNombre2
        '
        Me.txNombre2.Control = Nothing
        Me.txNombre2.EnterMoveNextControl = True
        Me.txNombre2.Location = New System.Drawing.Point(274, 35)
        Me.txNombre2.Name = "txNombre2"
        Me.txNombre2.Properties.ActivarMayusculas = False
        Me.txNombre2.Properties.AllowSpaces = True
        Me.txNombre2.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txNombre2.Properties.HighlightText = True
        Me.txNombre2.Properties.TouchScreenKeyboard = False
        Me.txNombre2.Size = New System.Drawing.Size(97, 20)
        Me.txNombre2.TabIndex = 9
        Me.txNombre2.Visible = False
        '
        'lbNombre1
        '
        Me.lbNombre1.Location = New System.Drawing.Point(3, 37)
        Me.lbNombre1.Name = "lbNombre1"
        Me.lbNombre1.Size = New System.Drawing.Size(76, 18)
        Me.lbNombre1.TabIndex = 6
        Me.lbNombre1.Text = "lbNombre1"
        Me.lbNombre1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbNombre1.Visible = False
        '
        'txNombre1
        '
        Me.txNombre1.Control = Nothing
        Me.txNombre1.EnterMoveNextControl = True
        Me.txNombre1.Location = New System.Drawing.Point(83, 35)
        Me.txNombre1.Name = "txNombre1"
        Me.txNombre1.Properties.ActivarMayusculas = False
        Me.txNombre1.Properties.AllowSpaces = True
        Me.txNombre1.Properties.CharactersAllowed = CType(0, TelviZa.Win.Controls.CharactersAllowed)
        Me.txNombre1.Properties.HighlightText = True
        Me.txNombre1.Properties.TouchScreenKeyboard = False
        Me.txNombre1.Size = New System.Drawing.Size(97, 20)
        Me.txNombre1.TabIndex = 7
        Me.txNombre1.Visible = False
        '
        'lbFecha3
        '
        Me.lbFecha3.Location = New System.Drawing.Point(387, 7)
        Me.lbFecha3.Name = "lbFecha3"
        Me.lbFecha3.Size = New System.Drawing.Size(76, 18)
        Me.lbFecha3.TabIndex = 4
        Me.lbFecha3.Text = "lbFecha3"
        Me.lbFecha3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbFecha3.Visible = False
        '
        'lbFecha2
        '
        Me.lbFecha2.Location = New System.Drawing.Point(195, 7)
        Me.lbFecha2.Name = "lbFecha2"
        Me.lbFecha2.Size = New System.Drawing.Size(76, 18)
        Me.lbFecha2.TabIndex = 2
        Me.lbFecha2.Text = "lbFecha2"
        Me.lbFecha2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbFecha2.Visible = False
        '
        'lbFecha1
        '
        Me.lbFecha1.Location = New System.Drawing.Point(3, 7)
        Me.lbFecha1.Name = "lbFecha1"
        Me.lbFecha1.Size = New System.Drawing.Size(76, 18)
        Me.lbFecha1.TabIndex = 0
        Me.lbFecha1.Text = "lbFecha1"
        Me.lbFecha1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbFecha1.Visible = False
        '
        'PnBtFicha
        '
        Me.PnBtFicha.Controls.Add(Me.BtAceptarF)
        Me.PnBtFicha.Controls.Add(Me.BtSalirF)
        Me.PnBtFicha.Controls.Add(Me.BtAnteriorF)
        Me.PnBtFicha.Controls.Add(Me.BtSiguienteF)
        Me.PnBtFicha.Controls.Add(Me.BtNuevoF)
        Me.PnBtFicha.Controls.Add(Me.BtEditarF)
        Me.PnBtFicha.Controls.Add(Me.BtLista)
        Me.PnBtFicha.Controls.Add(Me.BtBuscarF)
        Me.PnBtFicha.Location = New System.Drawing.Point(595, 22)
        Me.PnBtFicha.Name = "PnBtFicha"
        Me.PnBtFicha.Size = New System.Drawing.Size(112, 523)
        Me.PnBtFicha.TabIndex = 79
        '
        'BtAceptarF
        '
        Me.BtAceptarF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarF.Appearance.Options.UseBackColor = True
        Me.BtAceptarF.Appearance.Options.UseFont = True
        Me.BtAceptarF.Appearance.Options.UseTextOptions = True
        Me.BtAceptarF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarF.ImageAutoScale = False
        Me.BtAceptarF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarF.ImageButton = Nothing
        Me.BtAceptarF.ImageDrawBorder = False
        Me.BtAceptarF.ImagePadding = 5
        Me.BtAceptarF.Location = New System.Drawing.Point(0, 391)
        Me.BtAceptarF.MultiLineIfImageNull = True
        Me.BtAceptarF.Name = "BtAceptarF"
        Me.BtAceptarF.Size = New System.Drawing.Size(110, 60)
        Me.BtAceptarF.TabIndex = 54
        Me.BtAceptarF.TabStop = False
        Me.BtAceptarF.Text = "Aceptar"
        '
        'BtSalirF
        '
        Me.BtSalirF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirF.Appearance.Options.UseBackColor = True
        Me.BtSalirF.Appearance.Options.UseFont = True
        Me.BtSalirF.Appearance.Options.UseTextOptions = True
        Me.BtSalirF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirF.ImageAutoScale = False
        Me.BtSalirF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirF.ImageButton = Nothing
        Me.BtSalirF.ImageDrawBorder = False
        Me.BtSalirF.ImagePadding = 5
        Me.BtSalirF.Location = New System.Drawing.Point(0, 455)
        Me.BtSalirF.MultiLineIfImageNull = True
        Me.BtSalirF.Name = "BtSalirF"
        Me.BtSalirF.Size = New System.Drawing.Size(110, 60)
        Me.BtSalirF.TabIndex = 55
        Me.BtSalirF.TabStop = False
        Me.BtSalirF.Text = "Salir"
        '
        'BtAnteriorF
        '
        Me.BtAnteriorF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorF.Appearance.Options.UseBackColor = True
        Me.BtAnteriorF.Appearance.Options.UseFont = True
        Me.BtAnteriorF.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnteriorF.ImageAutoScale = False
        Me.BtAnteriorF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorF.ImageButton = Nothing
        Me.BtAnteriorF.ImageDrawBorder = False
        Me.BtAnteriorF.ImagePadding = 5
        Me.BtAnteriorF.Location = New System.Drawing.Point(0, 256)
        Me.BtAnteriorF.MultiLineIfImageNull = True
        Me.BtAnteriorF.Name = "BtAnteriorF"
        Me.BtAnteriorF.Size = New System.Drawing.Size(110, 60)
        Me.BtAnteriorF.TabIndex = 52
        Me.BtAnteriorF.TabStop = False
        Me.BtAnteriorF.Text = "Anterior"
        '
        'BtSiguienteF
        '
        Me.BtSiguienteF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteF.Appearance.Options.UseBackColor = True
        Me.BtSiguienteF.Appearance.Options.UseFont = True
        Me.BtSiguienteF.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguienteF.ImageAutoScale = False
        Me.BtSiguienteF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteF.ImageButton = Nothing
        Me.BtSiguienteF.ImageDrawBorder = False
        Me.BtSiguienteF.ImagePadding = 5
        Me.BtSiguienteF.Location = New System.Drawing.Point(0, 320)
        Me.BtSiguienteF.MultiLineIfImageNull = True
        Me.BtSiguienteF.Name = "BtSiguienteF"
        Me.BtSiguienteF.Size = New System.Drawing.Size(110, 60)
        Me.BtSiguienteF.TabIndex = 53
        Me.BtSiguienteF.TabStop = False
        Me.BtSiguienteF.Text = "Siguiente"
        '
        'BtNuevoF
        '
        Me.BtNuevoF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtNuevoF.Appearance.Options.UseBackColor = True
        Me.BtNuevoF.Appearance.Options.UseFont = True
        Me.BtNuevoF.Appearance.Options.UseTextOptions = True
        Me.BtNuevoF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtNuevoF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtNuevoF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtNuevoF.ImageAutoScale = False
        Me.BtNuevoF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtNuevoF.ImageButton = Nothing
        Me.BtNuevoF.ImageDrawBorder = False
        Me.BtNuevoF.ImagePadding = 5
        Me.BtNuevoF.Location = New System.Drawing.Point(0, 128)
        Me.BtNuevoF.MultiLineIfImageNull = True
        Me.BtNuevoF.Name = "BtNuevoF"
        Me.BtNuevoF.Size = New System.Drawing.Size(110, 60)
        Me.BtNuevoF.TabIndex = 50
        Me.BtNuevoF.TabStop = False
        Me.BtNuevoF.Text = "Nuevo"
        '
        'BtEditarF
        '
        Me.BtEditarF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtEditarF.Appearance.Options.UseBackColor = True
        Me.BtEditarF.Appearance.Options.UseFont = True
        Me.BtEditarF.Appearance.Options.UseTextOptions = True
        Me.BtEditarF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEditarF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEditarF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEditarF.ImageAutoScale = False
        Me.BtEditarF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEditarF.ImageButton = Nothing
        Me.BtEditarF.ImageDrawBorder = False
        Me.BtEditarF.ImagePadding = 5
        Me.BtEditarF.Location = New System.Drawing.Point(0, 192)
        Me.BtEditarF.MultiLineIfImageNull = True
        Me.BtEditarF.Name = "BtEditarF"
        Me.BtEditarF.Size = New System.Drawing.Size(110, 60)
        Me.BtEditarF.TabIndex = 51
        Me.BtEditarF.TabStop = False
        Me.BtEditarF.Text = "Editar"
        '
        'BtLista
        '
        Me.BtLista.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtLista.Appearance.Options.UseBackColor = True
        Me.BtLista.Appearance.Options.UseFont = True
        Me.BtLista.Appearance.Options.UseTextOptions = True
        Me.BtLista.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtLista.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtLista.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtLista.ImageAutoScale = False
        Me.BtLista.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtLista.ImageButton = Nothing
        Me.BtLista.ImageDrawBorder = False
        Me.BtLista.ImagePadding = 5
        Me.BtLista.Location = New System.Drawing.Point(0, 0)
        Me.BtLista.MultiLineIfImageNull = True
        Me.BtLista.Name = "BtLista"
        Me.BtLista.Size = New System.Drawing.Size(110, 60)
        Me.BtLista.TabIndex = 48
        Me.BtLista.TabStop = False
        Me.BtLista.Text = "Lista"
        '
        'BtBuscarF
        '
        Me.BtBuscarF.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBuscarF.Appearance.Options.UseBackColor = True
        Me.BtBuscarF.Appearance.Options.UseFont = True
        Me.BtBuscarF.Appearance.Options.UseTextOptions = True
        Me.BtBuscarF.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBuscarF.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBuscarF.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBuscarF.ImageAutoScale = False
        Me.BtBuscarF.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBuscarF.ImageButton = Nothing
        Me.BtBuscarF.ImageDrawBorder = False
        Me.BtBuscarF.ImagePadding = 5
        Me.BtBuscarF.Location = New System.Drawing.Point(0, 64)
        Me.BtBuscarF.MultiLineIfImageNull = True
        Me.BtBuscarF.Name = "BtBuscarF"
        Me.BtBuscarF.Size = New System.Drawing.Size(110, 60)
        Me.BtBuscarF.TabIndex = 49
        Me.BtBuscarF.TabStop = False
        Me.BtBuscarF.Text = "Buscar"
        '
        'PnBtEditar
        '
        Me.PnBtEditar.Controls.Add(Me.BtAceptarE)
        Me.PnBtEditar.Controls.Add(Me.BtCancelarE)
        Me.PnBtEditar.Location = New System.Drawing.Point(597, 22)
        Me.PnBtEditar.Name = "PnBtEditar"
        Me.PnBtEditar.Size = New System.Drawing.Size(110, 134)
        Me.PnBtEditar.TabIndex = 80
        '
        'BtAceptarE
        '
        Me.BtAceptarE.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarE.Appearance.Options.UseBackColor = True
        Me.BtAceptarE.Appearance.Options.UseFont = True
        Me.BtAceptarE.Appearance.Options.UseTextOptions = True
        Me.BtAceptarE.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarE.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarE.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarE.ImageAutoScale = False
        Me.BtAceptarE.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarE.ImageButton = Nothing
        Me.BtAceptarE.ImageDrawBorder = False
        Me.BtAceptarE.ImagePadding = 5
        Me.BtAceptarE.Location = New System.Drawing.Point(0, 66)
        Me.BtAceptarE.MultiLineIfImageNull = True
        Me.BtAceptarE.Name = "BtAceptarE"
        Me.BtAceptarE.Size = New System.Drawing.Size(110, 63)
        Me.BtAceptarE.TabIndex = 79
        Me.BtAceptarE.TabStop = False
        Me.BtAceptarE.Text = "Aceptar"
        '
        'BtCancelarE
        '
        Me.BtCancelarE.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtCancelarE.Appearance.Options.UseBackColor = True
        Me.BtCancelarE.Appearance.Options.UseFont = True
        Me.BtCancelarE.Appearance.Options.UseTextOptions = True
        Me.BtCancelarE.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelarE.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelarE.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelarE.ImageAutoScale = False
        Me.BtCancelarE.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelarE.ImageButton = Nothing
        Me.BtCancelarE.ImageDrawBorder = False
        Me.BtCancelarE.ImagePadding = 5
        Me.BtCancelarE.Location = New System.Drawing.Point(0, 0)
        Me.BtCancelarE.MultiLineIfImageNull = True
        Me.BtCancelarE.Name = "BtCancelarE"
        Me.BtCancelarE.Size = New System.Drawing.Size(110, 63)
        Me.BtCancelarE.TabIndex = 78
        Me.BtCancelarE.TabStop = False
        Me.BtCancelarE.Text = "Cancelar"
        '
        'BtAvanzada
        '
        Me.BtAvanzada.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAvanzada.Appearance.Options.UseBackColor = True
        Me.BtAvanzada.Appearance.Options.UseFont = True
        Me.BtAvanzada.Appearance.Options.UseTextOptions = True
        Me.BtAvanzada.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAvanzada.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAvanzada.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAvanzada.ImageAutoScale = False
        Me.BtAvanzada.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAvanzada.ImageButton = Nothing
        Me.BtAvanzada.ImageDrawBorder = False
        Me.BtAvanzada.ImagePadding = 0
        Me.BtAvanzada.Location = New System.Drawing.Point(432, 480)
        Me.BtAvanzada.MultiLineIfImageNull = True
        Me.BtAvanzada.Name = "BtAvanzada"
        Me.BtAvanzada.Size = New System.Drawing.Size(130, 60)
        Me.BtAvanzada.TabIndex = 47
        Me.BtAvanzada.TabStop = False
        Me.BtAvanzada.Text = "Consulta avanzada"
        '
        'BtUltimasCompras
        '
        Me.BtUltimasCompras.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtUltimasCompras.Appearance.Options.UseBackColor = True
        Me.BtUltimasCompras.Appearance.Options.UseFont = True
        Me.BtUltimasCompras.Appearance.Options.UseTextOptions = True
        Me.BtUltimasCompras.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtUltimasCompras.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtUltimasCompras.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtUltimasCompras.ImageAutoScale = False
        Me.BtUltimasCompras.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtUltimasCompras.ImageButton = Nothing
        Me.BtUltimasCompras.ImageDrawBorder = False
        Me.BtUltimasCompras.ImagePadding = 0
        Me.BtUltimasCompras.Location = New System.Drawing.Point(292, 480)
        Me.BtUltimasCompras.MultiLineIfImageNull = True
        Me.BtUltimasCompras.Name = "BtUltimasCompras"
        Me.BtUltimasCompras.Size = New System.Drawing.Size(130, 60)
        Me.BtUltimasCompras.TabIndex = 46
        Me.BtUltimasCompras.TabStop = False
        Me.BtUltimasCompras.Text = "Últimas compras"
        '
        'BtRecibos
        '
        Me.BtRecibos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtRecibos.ImagePadding = 0
        Me.BtRecibos.Location = New System.Drawing.Point(152, 480)
        Me.BtRecibos.MultiLineIfImageNull = True
        Me.BtRecibos.Name = "BtRecibos"
        Me.BtRecibos.Size = New System.Drawing.Size(130, 60)
        Me.BtRecibos.TabIndex = 45
        Me.BtRecibos.TabStop = False
        Me.BtRecibos.Text = "Recibos"
        '
        'BtSaldo
        '
        Me.BtSaldo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSaldo.Appearance.Options.UseBackColor = True
        Me.BtSaldo.Appearance.Options.UseFont = True
        Me.BtSaldo.Appearance.Options.UseTextOptions = True
        Me.BtSaldo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSaldo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSaldo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSaldo.ImageAutoScale = False
        Me.BtSaldo.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSaldo.ImageButton = Nothing
        Me.BtSaldo.ImageDrawBorder = False
        Me.BtSaldo.ImagePadding = 5
        Me.BtSaldo.Location = New System.Drawing.Point(12, 480)
        Me.BtSaldo.MultiLineIfImageNull = True
        Me.BtSaldo.Name = "BtSaldo"
        Me.BtSaldo.Size = New System.Drawing.Size(130, 60)
        Me.BtSaldo.TabIndex = 44
        Me.BtSaldo.TabStop = False
        Me.BtSaldo.Text = "Saldo total"
        '
        'frmSeleccionClientes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(722, 565)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlFicha)
        Me.Controls.Add(Me.pnlBuscar)
        Me.Controls.Add(Me.pnlLista)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionClientes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmClientes"
        CType(Me.txtTelefono1Busqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNombreBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNIFBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeClienteBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBuscar.ResumeLayout(False)
        CType(Me.txtAsociadoBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLista.ResumeLayout(False)
        Me.pnlLista.PerformLayout()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerGrid.ResumeLayout(False)
        Me.PopupContainerGrid.PerformLayout()
        CType(Me.ckGridAceptar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HPConfAvClientes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckRefresco.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckOrdenar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridFoco.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFicha.ResumeLayout(False)
        CType(Me.TBClientes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBClientes.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.tbGeneral.PerformLayout()
        CType(Me.PiWS1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeClienteFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiTelfPuntos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumero.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNombreFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPuntos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPuerta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTarjeta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelefono1Ficha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtApellidos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiTel2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDomicilioFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiTel1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNIFFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTipo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoPostalFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazonSocialFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail2Ficha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVentasConIVAIncluidoFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPorDescuento1Ficha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotasFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRecargoEnElIVAFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail1Ficha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkExentoDeIVAFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFaxFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPoblacionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelefono2Ficha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbExtras.ResumeLayout(False)
        CType(Me.PiLupaRel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaRel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txRel2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txRel1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBool3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBool2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.meObs3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.meObs2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckBool1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.meObs1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seAcum3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seAcum2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seAcum1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seNum3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seNum2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.seNum1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha3.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtFecha1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombreEx2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombreEx1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnBtFicha.ResumeLayout(False)
        Me.PnBtEditar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
