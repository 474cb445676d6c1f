<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPedirHoraControlHorario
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

    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lb As System.Windows.Forms.Label
    Friend WithEvents PnIntroducirHora As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnForzarMarcaje As DevExpress.XtraEditors.PanelControl
    Friend WithEvents DEntrada As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbSalida As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEntrada As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DSalida As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents DE As TelviZa.Win.Controls.WiCDateEdit
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lb = New System.Windows.Forms.Label
        Me.PnIntroducirHora = New DevExpress.XtraEditors.PanelControl
        Me.DE = New TelviZa.Win.Controls.WiCDateEdit
        Me.PnForzarMarcaje = New DevExpress.XtraEditors.PanelControl
        Me.lbSalida = New DevExpress.XtraEditors.LabelControl
        Me.lbEntrada = New DevExpress.XtraEditors.LabelControl
        Me.DSalida = New TelviZa.Win.Controls.WiCDateEdit
        Me.DEntrada = New TelviZa.Win.Controls.WiCDateEdit
        CType(Me.PnIntroducirHora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnIntroducirHora.SuspendLayout()
        CType(Me.DE.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnForzarMarcaje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnForzarMarcaje.SuspendLayout()
        CType(Me.DSalida.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSalida.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEntrada.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEntrada.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbAceptar
        '
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseBackColor = True
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 5
        Me.pnbAceptar.Location = New System.Drawing.Point(404, 16)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(112, 65)
        Me.pnbAceptar.TabIndex = 2
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Aceptar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseBackColor = True
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(404, 88)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalir.TabIndex = 3
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'lb
        '
        Me.lb.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb.Location = New System.Drawing.Point(5, 7)
        Me.lb.Name = "lb"
        Me.lb.Size = New System.Drawing.Size(377, 26)
        Me.lb.TabIndex = 0
        Me.lb.Text = "Introduzca la hora:"
        Me.lb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnIntroducirHora
        '
        Me.PnIntroducirHora.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnIntroducirHora.Controls.Add(Me.DE)
        Me.PnIntroducirHora.Controls.Add(Me.lb)
        Me.PnIntroducirHora.Location = New System.Drawing.Point(1, 2)
        Me.PnIntroducirHora.Name = "PnIntroducirHora"
        Me.PnIntroducirHora.Size = New System.Drawing.Size(397, 163)
        Me.PnIntroducirHora.TabIndex = 4
        '
        'DE
        '
        Me.DE.Control = Nothing
        Me.DE.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DE.Location = New System.Drawing.Point(63, 55)
        Me.DE.Name = "DE"
        Me.DE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DE.Properties.Appearance.Options.UseFont = True
        Me.DE.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DE.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DE.Properties.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DE.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DE.Properties.EditFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DE.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DE.Properties.HideSelection = False
        Me.DE.Properties.HighlightText = True
        Me.DE.Properties.Mask.EditMask = "dd/MM/yyyy HH:mm:ss"
        Me.DE.Properties.TouchScreenKeyboard = False
        Me.DE.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DE.Size = New System.Drawing.Size(292, 39)
        Me.DE.TabIndex = 3
        '
        'PnForzarMarcaje
        '
        Me.PnForzarMarcaje.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnForzarMarcaje.Controls.Add(Me.lbSalida)
        Me.PnForzarMarcaje.Controls.Add(Me.lbEntrada)
        Me.PnForzarMarcaje.Controls.Add(Me.DSalida)
        Me.PnForzarMarcaje.Controls.Add(Me.DEntrada)
        Me.PnForzarMarcaje.Location = New System.Drawing.Point(1, 2)
        Me.PnForzarMarcaje.Name = "PnForzarMarcaje"
        Me.PnForzarMarcaje.Size = New System.Drawing.Size(397, 163)
        Me.PnForzarMarcaje.TabIndex = 5
        '
        'lbSalida
        '
        Me.lbSalida.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSalida.Appearance.Options.UseFont = True
        Me.lbSalida.Location = New System.Drawing.Point(10, 104)
        Me.lbSalida.Name = "lbSalida"
        Me.lbSalida.Size = New System.Drawing.Size(56, 25)
        Me.lbSalida.TabIndex = 3
        Me.lbSalida.Text = "Salida"
        '
        'lbEntrada
        '
        Me.lbEntrada.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEntrada.Appearance.Options.UseFont = True
        Me.lbEntrada.Location = New System.Drawing.Point(10, 24)
        Me.lbEntrada.Name = "lbEntrada"
        Me.lbEntrada.Size = New System.Drawing.Size(73, 25)
        Me.lbEntrada.TabIndex = 2
        Me.lbEntrada.Text = "Entrada"
        '
        'DSalida
        '
        Me.DSalida.Control = Nothing
        Me.DSalida.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DSalida.Location = New System.Drawing.Point(118, 99)
        Me.DSalida.Name = "DSalida"
        Me.DSalida.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DSalida.Properties.Appearance.Options.UseFont = True
        Me.DSalida.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DSalida.Properties.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DSalida.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DSalida.Properties.EditFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DSalida.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DSalida.Properties.HideSelection = False
        Me.DSalida.Properties.HighlightText = True
        Me.DSalida.Properties.Mask.EditMask = "G"
        Me.DSalida.Properties.TouchScreenKeyboard = False
        Me.DSalida.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DSalida.Size = New System.Drawing.Size(264, 35)
        Me.DSalida.TabIndex = 1
        '
        'DEntrada
        '
        Me.DEntrada.Control = Nothing
        Me.DEntrada.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DEntrada.Location = New System.Drawing.Point(118, 16)
        Me.DEntrada.Name = "DEntrada"
        Me.DEntrada.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DEntrada.Properties.Appearance.Options.UseFont = True
        Me.DEntrada.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DEntrada.Properties.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DEntrada.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEntrada.Properties.EditFormat.FormatString = "dd/MM/yyyy HH:mm:ss"
        Me.DEntrada.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEntrada.Properties.HideSelection = False
        Me.DEntrada.Properties.HighlightText = False
        Me.DEntrada.Properties.Mask.EditMask = "G"
        Me.DEntrada.Properties.TouchScreenKeyboard = False
        Me.DEntrada.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DEntrada.Size = New System.Drawing.Size(264, 35)
        Me.DEntrada.TabIndex = 0
        '
        'frmPedirHoraControlHorario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(528, 166)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.PnIntroducirHora)
        Me.Controls.Add(Me.PnForzarMarcaje)
        Me.KeyPreview = True
        Me.Name = "frmPedirHoraControlHorario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PedirHoraControlHorario"
        Me.TopMost = True
        CType(Me.PnIntroducirHora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnIntroducirHora.ResumeLayout(False)
        CType(Me.DE.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnForzarMarcaje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnForzarMarcaje.ResumeLayout(False)
        Me.PnForzarMarcaje.PerformLayout()
        CType(Me.DSalida.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSalida.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEntrada.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEntrada.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
