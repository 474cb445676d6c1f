<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtrasEtiqueta
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbFecha1 = New DevExpress.XtraEditors.LabelControl
        Me.lbFecha2 = New DevExpress.XtraEditors.LabelControl
        Me.lbFecha3 = New DevExpress.XtraEditors.LabelControl
        Me.lbNombre1 = New DevExpress.XtraEditors.LabelControl
        Me.lbNombre2 = New DevExpress.XtraEditors.LabelControl
        Me.lbNombre3 = New DevExpress.XtraEditors.LabelControl
        Me.ck1 = New DevExpress.XtraEditors.CheckEdit
        Me.ck2 = New DevExpress.XtraEditors.CheckEdit
        Me.ck3 = New DevExpress.XtraEditors.CheckEdit
        Me.lbNumerador1 = New DevExpress.XtraEditors.LabelControl
        Me.lbNumerador2 = New DevExpress.XtraEditors.LabelControl
        Me.lbNumerador3 = New DevExpress.XtraEditors.LabelControl
        Me.lbNombreEx2 = New DevExpress.XtraEditors.LabelControl
        Me.lbNombreEx1 = New DevExpress.XtraEditors.LabelControl
        Me.lbAcumulado3 = New DevExpress.XtraEditors.LabelControl
        Me.lbAcumulado2 = New DevExpress.XtraEditors.LabelControl
        Me.lbAcumulado1 = New DevExpress.XtraEditors.LabelControl
        Me.lbObs1 = New DevExpress.XtraEditors.LabelControl
        Me.lbObs2 = New DevExpress.XtraEditors.LabelControl
        Me.lbObs3 = New DevExpress.XtraEditors.LabelControl
        Me.DtFecha1 = New DevExpress.XtraEditors.DateEdit
        Me.DtFecha2 = New DevExpress.XtraEditors.DateEdit
        Me.DtFecha3 = New DevExpress.XtraEditors.DateEdit
        Me.txNombre1 = New TelviZa.Win.Controls.WiCTextEdit
        Me.txNombre2 = New TelviZa.Win.Controls.WiCTextEdit
        Me.txNombre3 = New TelviZa.Win.Controls.WiCTextEdit
        Me.txNomEx1 = New TelviZa.Win.Controls.WiCTextEdit
        Me.txNomEx2 = New TelviZa.Win.Controls.WiCTextEdit
        Me.Memo1 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.Memo2 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.Memo3 = New TelviZa.Win.Controls.WiCMemoEdit
        Me.SENum1 = New TelviZa.Win.Controls.WiCCalcEdit
        Me.SENum2 = New TelviZa.Win.Controls.WiCCalcEdit
        Me.SENum3 = New TelviZa.Win.Controls.WiCCalcEdit
        Me.SEAcum1 = New TelviZa.Win.Controls.WiCCalcEdit
        Me.SEAcum2 = New TelviZa.Win.Controls.WiCCalcEdit
        Me.SEAcum3 = New TelviZa.Win.Controls.WiCCalcEdit
        CType(Me.ck1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ck2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ck3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha3.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNombre3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomEx1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomEx2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Memo1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Memo2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Memo3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SENum1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SENum2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SENum3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAcum1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAcum2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAcum3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(725, 340)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(120, 70)
        Me.BtSalir.TabIndex = 61
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(580, 340)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(120, 70)
        Me.BtAceptar.TabIndex = 60
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'lbFecha1
        '
        Me.lbFecha1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha1.Appearance.Options.UseFont = True
        Me.lbFecha1.Location = New System.Drawing.Point(26, 25)
        Me.lbFecha1.Name = "lbFecha1"
        Me.lbFecha1.Size = New System.Drawing.Size(47, 18)
        Me.lbFecha1.TabIndex = 62
        Me.lbFecha1.Text = "Fecha1"
        '
        'lbFecha2
        '
        Me.lbFecha2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha2.Appearance.Options.UseFont = True
        Me.lbFecha2.Location = New System.Drawing.Point(305, 25)
        Me.lbFecha2.Name = "lbFecha2"
        Me.lbFecha2.Size = New System.Drawing.Size(47, 18)
        Me.lbFecha2.TabIndex = 63
        Me.lbFecha2.Text = "Fecha2"
        '
        'lbFecha3
        '
        Me.lbFecha3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha3.Appearance.Options.UseFont = True
        Me.lbFecha3.Location = New System.Drawing.Point(579, 25)
        Me.lbFecha3.Name = "lbFecha3"
        Me.lbFecha3.Size = New System.Drawing.Size(47, 18)
        Me.lbFecha3.TabIndex = 64
        Me.lbFecha3.Text = "Fecha3"
        '
        'lbNombre1
        '
        Me.lbNombre1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre1.Appearance.Options.UseFont = True
        Me.lbNombre1.Location = New System.Drawing.Point(26, 65)
        Me.lbNombre1.Name = "lbNombre1"
        Me.lbNombre1.Size = New System.Drawing.Size(60, 18)
        Me.lbNombre1.TabIndex = 65
        Me.lbNombre1.Text = "Nombre1"
        '
        'lbNombre2
        '
        Me.lbNombre2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre2.Appearance.Options.UseFont = True
        Me.lbNombre2.Location = New System.Drawing.Point(305, 65)
        Me.lbNombre2.Name = "lbNombre2"
        Me.lbNombre2.Size = New System.Drawing.Size(60, 18)
        Me.lbNombre2.TabIndex = 66
        Me.lbNombre2.Text = "Nombre2"
        '
        'lbNombre3
        '
        Me.lbNombre3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre3.Appearance.Options.UseFont = True
        Me.lbNombre3.Location = New System.Drawing.Point(579, 65)
        Me.lbNombre3.Name = "lbNombre3"
        Me.lbNombre3.Size = New System.Drawing.Size(60, 18)
        Me.lbNombre3.TabIndex = 67
        Me.lbNombre3.Text = "Nombre3"
        '
        'ck1
        '
        Me.ck1.Location = New System.Drawing.Point(24, 265)
        Me.ck1.Name = "ck1"
        Me.ck1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck1.Properties.Appearance.Options.UseFont = True
        Me.ck1.Properties.Caption = "Booleano1"
        Me.ck1.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck1.Size = New System.Drawing.Size(258, 23)
        Me.ck1.TabIndex = 68
        '
        'ck2
        '
        Me.ck2.Location = New System.Drawing.Point(304, 265)
        Me.ck2.Name = "ck2"
        Me.ck2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck2.Properties.Appearance.Options.UseFont = True
        Me.ck2.Properties.Caption = "Booleano2"
        Me.ck2.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck2.Size = New System.Drawing.Size(252, 23)
        Me.ck2.TabIndex = 69
        '
        'ck3
        '
        Me.ck3.Location = New System.Drawing.Point(579, 265)
        Me.ck3.Name = "ck3"
        Me.ck3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck3.Properties.Appearance.Options.UseFont = True
        Me.ck3.Properties.Caption = "Booleano3"
        Me.ck3.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ck3.Size = New System.Drawing.Size(267, 23)
        Me.ck3.TabIndex = 70
        '
        'lbNumerador1
        '
        Me.lbNumerador1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumerador1.Appearance.Options.UseFont = True
        Me.lbNumerador1.Location = New System.Drawing.Point(27, 192)
        Me.lbNumerador1.Name = "lbNumerador1"
        Me.lbNumerador1.Size = New System.Drawing.Size(81, 18)
        Me.lbNumerador1.TabIndex = 71
        Me.lbNumerador1.Text = "Numerador1"
        '
        'lbNumerador2
        '
        Me.lbNumerador2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumerador2.Appearance.Options.UseFont = True
        Me.lbNumerador2.Location = New System.Drawing.Point(306, 192)
        Me.lbNumerador2.Name = "lbNumerador2"
        Me.lbNumerador2.Size = New System.Drawing.Size(81, 18)
        Me.lbNumerador2.TabIndex = 72
        Me.lbNumerador2.Text = "Numerador2"
        '
        'lbNumerador3
        '
        Me.lbNumerador3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumerador3.Appearance.Options.UseFont = True
        Me.lbNumerador3.Location = New System.Drawing.Point(580, 192)
        Me.lbNumerador3.Name = "lbNumerador3"
        Me.lbNumerador3.Size = New System.Drawing.Size(81, 18)
        Me.lbNumerador3.TabIndex = 73
        Me.lbNumerador3.Text = "Numerador3"
        '
        'lbNombreEx2
        '
        Me.lbNombreEx2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreEx2.Appearance.Options.UseFont = True
        Me.lbNombreEx2.Location = New System.Drawing.Point(305, 103)
        Me.lbNombreEx2.Name = "lbNombreEx2"
        Me.lbNombreEx2.Size = New System.Drawing.Size(76, 18)
        Me.lbNombreEx2.TabIndex = 75
        Me.lbNombreEx2.Text = "NombreEx2"
        '
        'lbNombreEx1
        '
        Me.lbNombreEx1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreEx1.Appearance.Options.UseFont = True
        Me.lbNombreEx1.Location = New System.Drawing.Point(26, 103)
        Me.lbNombreEx1.Name = "lbNombreEx1"
        Me.lbNombreEx1.Size = New System.Drawing.Size(76, 18)
        Me.lbNombreEx1.TabIndex = 74
        Me.lbNombreEx1.Text = "NombreEx1"
        '
        'lbAcumulado3
        '
        Me.lbAcumulado3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAcumulado3.Appearance.Options.UseFont = True
        Me.lbAcumulado3.Location = New System.Drawing.Point(579, 227)
        Me.lbAcumulado3.Name = "lbAcumulado3"
        Me.lbAcumulado3.Size = New System.Drawing.Size(79, 18)
        Me.lbAcumulado3.TabIndex = 79
        Me.lbAcumulado3.Text = "Acumulado3"
        '
        'lbAcumulado2
        '
        Me.lbAcumulado2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAcumulado2.Appearance.Options.UseFont = True
        Me.lbAcumulado2.Location = New System.Drawing.Point(305, 227)
        Me.lbAcumulado2.Name = "lbAcumulado2"
        Me.lbAcumulado2.Size = New System.Drawing.Size(79, 18)
        Me.lbAcumulado2.TabIndex = 78
        Me.lbAcumulado2.Text = "Acumulado2"
        '
        'lbAcumulado1
        '
        Me.lbAcumulado1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAcumulado1.Appearance.Options.UseFont = True
        Me.lbAcumulado1.Location = New System.Drawing.Point(26, 227)
        Me.lbAcumulado1.Name = "lbAcumulado1"
        Me.lbAcumulado1.Size = New System.Drawing.Size(79, 18)
        Me.lbAcumulado1.TabIndex = 77
        Me.lbAcumulado1.Text = "Acumulado1"
        '
        'lbObs1
        '
        Me.lbObs1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObs1.Appearance.Options.UseFont = True
        Me.lbObs1.Location = New System.Drawing.Point(26, 150)
        Me.lbObs1.Name = "lbObs1"
        Me.lbObs1.Size = New System.Drawing.Size(34, 18)
        Me.lbObs1.TabIndex = 80
        Me.lbObs1.Text = "Obs1"
        '
        'lbObs2
        '
        Me.lbObs2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObs2.Appearance.Options.UseFont = True
        Me.lbObs2.Location = New System.Drawing.Point(305, 150)
        Me.lbObs2.Name = "lbObs2"
        Me.lbObs2.Size = New System.Drawing.Size(34, 18)
        Me.lbObs2.TabIndex = 81
        Me.lbObs2.Text = "Obs2"
        '
        'lbObs3
        '
        Me.lbObs3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObs3.Appearance.Options.UseFont = True
        Me.lbObs3.Location = New System.Drawing.Point(579, 150)
        Me.lbObs3.Name = "lbObs3"
        Me.lbObs3.Size = New System.Drawing.Size(34, 18)
        Me.lbObs3.TabIndex = 82
        Me.lbObs3.Text = "Obs3"
        '
        'DtFecha1
        '
        Me.DtFecha1.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DtFecha1.Location = New System.Drawing.Point(151, 22)
        Me.DtFecha1.Name = "DTFecha1"
        Me.DtFecha1.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtFecha1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha1.Properties.Appearance.Options.UseFont = True
        Me.DtFecha1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DtFecha1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtFecha1.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha1.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha1.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha1.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha1.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DtFecha1.Properties.NullDate = "now"
        Me.DtFecha1.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DtFecha1.Size = New System.Drawing.Size(131, 25)
        Me.DtFecha1.TabIndex = 101
        '
        'DtFecha2
        '
        Me.DtFecha2.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DtFecha2.Location = New System.Drawing.Point(424, 22)
        Me.DtFecha2.Name = "DTFecha2"
        Me.DtFecha2.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtFecha2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha2.Properties.Appearance.Options.UseFont = True
        Me.DtFecha2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DtFecha2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtFecha2.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha2.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha2.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha2.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha2.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DtFecha2.Properties.NullDate = "now"
        Me.DtFecha2.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DtFecha2.Size = New System.Drawing.Size(131, 25)
        Me.DtFecha2.TabIndex = 102
        '
        'DtFecha3
        '
        Me.DtFecha3.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DtFecha3.Location = New System.Drawing.Point(716, 22)
        Me.DtFecha3.Name = "DTFecha3"
        Me.DtFecha3.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtFecha3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha3.Properties.Appearance.Options.UseFont = True
        Me.DtFecha3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DtFecha3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtFecha3.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha3.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha3.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha3.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha3.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DtFecha3.Properties.NullDate = "now"
        Me.DtFecha3.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DtFecha3.Size = New System.Drawing.Size(131, 25)
        Me.DtFecha3.TabIndex = 103
        '
        'txNombre1
        '
        Me.txNombre1.Control = Nothing
        Me.txNombre1.Location = New System.Drawing.Point(151, 58)
        Me.txNombre1.Name = "txNombre1"
        Me.txNombre1.Properties.ActivarMayusculas = False
        Me.txNombre1.Properties.AllowSpaces = True
        Me.txNombre1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNombre1.Properties.Appearance.Options.UseFont = True
        Me.txNombre1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txNombre1.Properties.HighlightText = True
        Me.txNombre1.Properties.TouchScreenKeyboard = False
        Me.txNombre1.Size = New System.Drawing.Size(130, 25)
        Me.txNombre1.TabIndex = 104
        '
        'txNombre2
        '
        Me.txNombre2.Control = Nothing
        Me.txNombre2.Location = New System.Drawing.Point(424, 58)
        Me.txNombre2.Name = "txNombre2"
        Me.txNombre2.Properties.ActivarMayusculas = False
        Me.txNombre2.Properties.AllowSpaces = True
        Me.txNombre2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNombre2.Properties.Appearance.Options.UseFont = True
        Me.txNombre2.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txNombre2.Properties.HighlightText = True
        Me.txNombre2.Properties.TouchScreenKeyboard = False
        Me.txNombre2.Size = New System.Drawing.Size(130, 25)
        Me.txNombre2.TabIndex = 105
        '
        'txNombre3
        '
        Me.txNombre3.Control = Nothing
        Me.txNombre3.Location = New System.Drawing.Point(716, 62)
        Me.txNombre3.Name = "txNombre3"
        Me.txNombre3.Properties.ActivarMayusculas = False
        Me.txNombre3.Properties.AllowSpaces = True
        Me.txNombre3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNombre3.Properties.Appearance.Options.UseFont = True
        Me.txNombre3.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txNombre3.Properties.HighlightText = True
        Me.txNombre3.Properties.TouchScreenKeyboard = False
        Me.txNombre3.Size = New System.Drawing.Size(130, 25)
        Me.txNombre3.TabIndex = 106
        '
        'txNomEx1
        '
        Me.txNomEx1.Control = Nothing
        Me.txNomEx1.Location = New System.Drawing.Point(151, 96)
        Me.txNomEx1.Name = "txNomEx1"
        Me.txNomEx1.Properties.ActivarMayusculas = False
        Me.txNomEx1.Properties.AllowSpaces = True
        Me.txNomEx1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomEx1.Properties.Appearance.Options.UseFont = True
        Me.txNomEx1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txNomEx1.Properties.HighlightText = True
        Me.txNomEx1.Properties.TouchScreenKeyboard = False
        Me.txNomEx1.Size = New System.Drawing.Size(130, 25)
        Me.txNomEx1.TabIndex = 107
        '
        'txNomEx2
        '
        Me.txNomEx2.Control = Nothing
        Me.txNomEx2.Location = New System.Drawing.Point(426, 96)
        Me.txNomEx2.Name = "txNomEx2"
        Me.txNomEx2.Properties.ActivarMayusculas = False
        Me.txNomEx2.Properties.AllowSpaces = True
        Me.txNomEx2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomEx2.Properties.Appearance.Options.UseFont = True
        Me.txNomEx2.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txNomEx2.Properties.HighlightText = True
        Me.txNomEx2.Properties.TouchScreenKeyboard = False
        Me.txNomEx2.Size = New System.Drawing.Size(130, 25)
        Me.txNomEx2.TabIndex = 108
        '
        'Memo1
        '
        Me.Memo1.Control = Nothing
        Me.Memo1.Location = New System.Drawing.Point(151, 133)
        Me.Memo1.Name = "Memo1"
        Me.Memo1.Properties.ActivarMayusculas = False
        Me.Memo1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Memo1.Properties.Appearance.Options.UseFont = True
        Me.Memo1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.Memo1.Properties.HighlightText = True
        Me.Memo1.Properties.TouchScreenKeyboard = False
        Me.Memo1.Size = New System.Drawing.Size(131, 44)
        Me.Memo1.TabIndex = 109
        '
        'Memo2
        '
        Me.Memo2.Control = Nothing
        Me.Memo2.Location = New System.Drawing.Point(426, 133)
        Me.Memo2.Name = "Memo2"
        Me.Memo2.Properties.ActivarMayusculas = False
        Me.Memo2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Memo2.Properties.Appearance.Options.UseFont = True
        Me.Memo2.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.Memo2.Properties.HighlightText = True
        Me.Memo2.Properties.TouchScreenKeyboard = False
        Me.Memo2.Size = New System.Drawing.Size(131, 44)
        Me.Memo2.TabIndex = 110
        '
        'Memo3
        '
        Me.Memo3.Control = Nothing
        Me.Memo3.Location = New System.Drawing.Point(716, 133)
        Me.Memo3.Name = "Memo3"
        Me.Memo3.Properties.ActivarMayusculas = False
        Me.Memo3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Memo3.Properties.Appearance.Options.UseFont = True
        Me.Memo3.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.Memo3.Properties.HighlightText = True
        Me.Memo3.Properties.TouchScreenKeyboard = False
        Me.Memo3.Size = New System.Drawing.Size(131, 44)
        Me.Memo3.TabIndex = 111
        '
        'SENum1
        '
        Me.SENum1.Control = Nothing
        Me.SENum1.EnterMoveNextControl = True
        Me.SENum1.Location = New System.Drawing.Point(151, 189)
        Me.SENum1.Name = "SENum1"
        Me.SENum1.Properties.AllowNegatives = False
        Me.SENum1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SENum1.Properties.Appearance.Options.UseFont = True
        Me.SENum1.Properties.CaptionTouchScreen = ""
        Me.SENum1.Properties.HighlightText = True
        Me.SENum1.Properties.Mask.EditMask = "n0"
        Me.SENum1.Properties.TouchScreenKeyboard = False
        Me.SENum1.Size = New System.Drawing.Size(131, 25)
        Me.SENum1.TabIndex = 118
        '
        'SENum2
        '
        Me.SENum2.Control = Nothing
        Me.SENum2.EnterMoveNextControl = True
        Me.SENum2.Location = New System.Drawing.Point(426, 189)
        Me.SENum2.Name = "SENum2"
        Me.SENum2.Properties.AllowNegatives = False
        Me.SENum2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SENum2.Properties.Appearance.Options.UseFont = True
        Me.SENum2.Properties.CaptionTouchScreen = ""
        Me.SENum2.Properties.HighlightText = True
        Me.SENum2.Properties.Mask.EditMask = "n0"
        Me.SENum2.Properties.TouchScreenKeyboard = False
        Me.SENum2.Size = New System.Drawing.Size(131, 25)
        Me.SENum2.TabIndex = 119
        '
        'SENum3
        '
        Me.SENum3.Control = Nothing
        Me.SENum3.EnterMoveNextControl = True
        Me.SENum3.Location = New System.Drawing.Point(716, 189)
        Me.SENum3.Name = "SENum3"
        Me.SENum3.Properties.AllowNegatives = False
        Me.SENum3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SENum3.Properties.Appearance.Options.UseFont = True
        Me.SENum3.Properties.CaptionTouchScreen = ""
        Me.SENum3.Properties.HighlightText = True
        Me.SENum3.Properties.Mask.EditMask = "n0"
        Me.SENum3.Properties.TouchScreenKeyboard = False
        Me.SENum3.Size = New System.Drawing.Size(131, 25)
        Me.SENum3.TabIndex = 120
        '
        'SEAcum1
        '
        Me.SEAcum1.Control = Nothing
        Me.SEAcum1.EnterMoveNextControl = True
        Me.SEAcum1.Location = New System.Drawing.Point(150, 224)
        Me.SEAcum1.Name = "SEAcum1"
        Me.SEAcum1.Properties.AllowNegatives = False
        Me.SEAcum1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAcum1.Properties.Appearance.Options.UseFont = True
        Me.SEAcum1.Properties.CaptionTouchScreen = ""
        Me.SEAcum1.Properties.HighlightText = True
        Me.SEAcum1.Properties.Mask.EditMask = "n0"
        Me.SEAcum1.Properties.TouchScreenKeyboard = False
        Me.SEAcum1.Size = New System.Drawing.Size(131, 25)
        Me.SEAcum1.TabIndex = 121
        '
        'SEAcum2
        '
        Me.SEAcum2.Control = Nothing
        Me.SEAcum2.EnterMoveNextControl = True
        Me.SEAcum2.Location = New System.Drawing.Point(426, 224)
        Me.SEAcum2.Name = "SEAcum2"
        Me.SEAcum2.Properties.AllowNegatives = False
        Me.SEAcum2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAcum2.Properties.Appearance.Options.UseFont = True
        Me.SEAcum2.Properties.CaptionTouchScreen = ""
        Me.SEAcum2.Properties.HighlightText = True
        Me.SEAcum2.Properties.Mask.EditMask = "n0"
        Me.SEAcum2.Properties.TouchScreenKeyboard = False
        Me.SEAcum2.Size = New System.Drawing.Size(131, 25)
        Me.SEAcum2.TabIndex = 122
        '
        'SEAcum3
        '
        Me.SEAcum3.Control = Nothing
        Me.SEAcum3.EnterMoveNextControl = True
        Me.SEAcum3.Location = New System.Drawing.Point(716, 224)
        Me.SEAcum3.Name = "SEAcum3"
        Me.SEAcum3.Properties.AllowNegatives = False
        Me.SEAcum3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAcum3.Properties.Appearance.Options.UseFont = True
        Me.SEAcum3.Properties.CaptionTouchScreen = ""
        Me.SEAcum3.Properties.HighlightText = True
        Me.SEAcum3.Properties.Mask.EditMask = "n0"
        Me.SEAcum3.Properties.TouchScreenKeyboard = False
        Me.SEAcum3.Size = New System.Drawing.Size(131, 25)
        Me.SEAcum3.TabIndex = 123
        '
        'frmExtrasEtiqueta
        '
        Me.AcceptButton = Me.BtAceptar
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(857, 421)
        Me.Controls.Add(Me.SEAcum3)
        Me.Controls.Add(Me.SEAcum2)
        Me.Controls.Add(Me.SEAcum1)
        Me.Controls.Add(Me.SENum3)
        Me.Controls.Add(Me.SENum2)
        Me.Controls.Add(Me.SENum1)
        Me.Controls.Add(Me.Memo3)
        Me.Controls.Add(Me.Memo2)
        Me.Controls.Add(Me.Memo1)
        Me.Controls.Add(Me.txNomEx2)
        Me.Controls.Add(Me.txNomEx1)
        Me.Controls.Add(Me.txNombre3)
        Me.Controls.Add(Me.txNombre2)
        Me.Controls.Add(Me.txNombre1)
        Me.Controls.Add(Me.DtFecha3)
        Me.Controls.Add(Me.DtFecha2)
        Me.Controls.Add(Me.DtFecha1)
        Me.Controls.Add(Me.lbObs3)
        Me.Controls.Add(Me.lbObs2)
        Me.Controls.Add(Me.lbObs1)
        Me.Controls.Add(Me.lbAcumulado3)
        Me.Controls.Add(Me.lbAcumulado2)
        Me.Controls.Add(Me.lbAcumulado1)
        Me.Controls.Add(Me.lbNombreEx2)
        Me.Controls.Add(Me.lbNombreEx1)
        Me.Controls.Add(Me.lbNumerador3)
        Me.Controls.Add(Me.lbNumerador2)
        Me.Controls.Add(Me.lbNumerador1)
        Me.Controls.Add(Me.ck3)
        Me.Controls.Add(Me.ck2)
        Me.Controls.Add(Me.ck1)
        Me.Controls.Add(Me.lbNombre3)
        Me.Controls.Add(Me.lbNombre2)
        Me.Controls.Add(Me.lbNombre1)
        Me.Controls.Add(Me.lbFecha3)
        Me.Controls.Add(Me.lbFecha2)
        Me.Controls.Add(Me.lbFecha1)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmExtrasEtiqueta"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.ck1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ck2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ck3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha3.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNombre3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNomEx1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txNomEx2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Memo1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Memo2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Memo3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SENum1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SENum2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SENum3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAcum1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAcum2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAcum3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbFecha1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFecha2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFecha3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNombre1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNombre2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNombre3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ck1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ck2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ck3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbNumerador1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNumerador2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNumerador3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNombreEx2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbNombreEx1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAcumulado3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAcumulado2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAcumulado1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbObs1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbObs2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbObs3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DtFecha1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents DtFecha2 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents DtFecha3 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txNombre1 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txNombre2 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txNombre3 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txNomEx1 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txNomEx2 As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents Memo1 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents Memo2 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents Memo3 As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents SENum1 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents SENum2 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents SENum3 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents SEAcum1 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents SEAcum2 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents SEAcum3 As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
End Class
