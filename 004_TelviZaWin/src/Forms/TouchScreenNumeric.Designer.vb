Namespace Forms
Partial Class TouchScreenNumeric
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
#Region "Controles"
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pbBackspace As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pbEsc As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pbEnter As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txtBuffer As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents pb0 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb00 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb4 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb5 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb6 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb7 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb8 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb9 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pbC As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pbMinus As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pbDecimal As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pb000 As TelviZa.Win.Controls.WiCPanelButton
#End Region


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim SerializableAppearanceObject1 As New DevExpress.Utils.SerializableAppearanceObject
        Me.pbC = New TelviZa.Win.Controls.WiCPanelButton
        Me.pbMinus = New TelviZa.Win.Controls.WiCPanelButton
        Me.pbDecimal = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb000 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pbBackspace = New TelviZa.Win.Controls.WiCPanelButton
        Me.pbEnter = New TelviZa.Win.Controls.WiCPanelButton
        Me.pbEsc = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb9 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb8 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb7 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb6 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb5 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb4 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb00 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pb0 = New TelviZa.Win.Controls.WiCPanelButton
        Me.txtBuffer = New TelviZa.Win.Controls.WiCCalcEdit
        CType(Me.txtBuffer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbC
        '
        Me.pbC.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbC.Appearance.Options.UseFont = True
        Me.pbC.Appearance.Options.UseTextOptions = True
        Me.pbC.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbC.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbC.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbC.ImageAutoScale = True
        Me.pbC.ImageBorderColor = System.Drawing.Color.Green
        Me.pbC.ImageButton = Nothing
        Me.pbC.ImageDrawBorder = True
        Me.pbC.ImagePadding = 0
        Me.pbC.Location = New System.Drawing.Point(185, 48)
        Me.pbC.MultiLineIfImageNull = True
        Me.pbC.Name = "pbC"
        Me.pbC.Size = New System.Drawing.Size(60, 64)
        Me.pbC.TabIndex = 69
        Me.pbC.TabStop = False
        Me.pbC.Tag = "1cd"
        Me.pbC.Text = "C"
        '
        'pbMinus
        '
        Me.pbMinus.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbMinus.Appearance.Options.UseFont = True
        Me.pbMinus.Appearance.Options.UseTextOptions = True
        Me.pbMinus.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbMinus.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbMinus.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbMinus.ImageAutoScale = True
        Me.pbMinus.ImageBorderColor = System.Drawing.Color.Green
        Me.pbMinus.ImageButton = Nothing
        Me.pbMinus.ImageDrawBorder = True
        Me.pbMinus.ImagePadding = 0
        Me.pbMinus.Location = New System.Drawing.Point(185, 112)
        Me.pbMinus.MultiLineIfImageNull = True
        Me.pbMinus.Name = "pbMinus"
        Me.pbMinus.Size = New System.Drawing.Size(60, 64)
        Me.pbMinus.TabIndex = 68
        Me.pbMinus.TabStop = False
        Me.pbMinus.Tag = "1+-"
        Me.pbMinus.Text = "+/-"
        '
        'pbDecimal
        '
        Me.pbDecimal.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbDecimal.Appearance.Options.UseFont = True
        Me.pbDecimal.Appearance.Options.UseTextOptions = True
        Me.pbDecimal.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbDecimal.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbDecimal.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbDecimal.ImageAutoScale = True
        Me.pbDecimal.ImageBorderColor = System.Drawing.Color.Green
        Me.pbDecimal.ImageButton = Nothing
        Me.pbDecimal.ImageDrawBorder = True
        Me.pbDecimal.ImagePadding = 0
        Me.pbDecimal.Location = New System.Drawing.Point(185, 176)
        Me.pbDecimal.MultiLineIfImageNull = True
        Me.pbDecimal.Name = "pbDecimal"
        Me.pbDecimal.Size = New System.Drawing.Size(60, 64)
        Me.pbDecimal.TabIndex = 67
        Me.pbDecimal.TabStop = False
        Me.pbDecimal.Tag = "0,"
        Me.pbDecimal.Text = ","
        '
        'pb000
        '
        Me.pb000.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb000.Appearance.Options.UseFont = True
        Me.pb000.Appearance.Options.UseTextOptions = True
        Me.pb000.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb000.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb000.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb000.ImageAutoScale = True
        Me.pb000.ImageBorderColor = System.Drawing.Color.Green
        Me.pb000.ImageButton = Nothing
        Me.pb000.ImageDrawBorder = True
        Me.pb000.ImagePadding = 0
        Me.pb000.Location = New System.Drawing.Point(185, 240)
        Me.pb000.MultiLineIfImageNull = True
        Me.pb000.Name = "pb000"
        Me.pb000.Size = New System.Drawing.Size(60, 64)
        Me.pb000.TabIndex = 66
        Me.pb000.TabStop = False
        Me.pb000.Tag = "0000"
        Me.pb000.Text = "000"
        '
        'pbBackspace
        '
        Me.pbBackspace.Appearance.Font = New System.Drawing.Font("Wingdings 3", 18.0!, System.Drawing.FontStyle.Bold)
        Me.pbBackspace.Appearance.Options.UseFont = True
        Me.pbBackspace.Appearance.Options.UseTextOptions = True
        Me.pbBackspace.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbBackspace.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbBackspace.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbBackspace.ImageAutoScale = True
        Me.pbBackspace.ImageBorderColor = System.Drawing.Color.Green
        Me.pbBackspace.ImageButton = Nothing
        Me.pbBackspace.ImageDrawBorder = True
        Me.pbBackspace.ImagePadding = 0
        Me.pbBackspace.Location = New System.Drawing.Point(245, 48)
        Me.pbBackspace.MultiLineIfImageNull = True
        Me.pbBackspace.Name = "pbBackspace"
        Me.pbBackspace.Size = New System.Drawing.Size(60, 64)
        Me.pbBackspace.TabIndex = 65
        Me.pbBackspace.TabStop = False
        Me.pbBackspace.Tag = "1bs"
        Me.pbBackspace.Text = "á"
        '
        'pbEnter
        '
        Me.pbEnter.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbEnter.Appearance.Options.UseFont = True
        Me.pbEnter.Appearance.Options.UseTextOptions = True
        Me.pbEnter.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbEnter.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbEnter.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbEnter.ImageAutoScale = True
        Me.pbEnter.ImageBorderColor = System.Drawing.Color.Green
        Me.pbEnter.ImageButton = Nothing
        Me.pbEnter.ImageDrawBorder = True
        Me.pbEnter.ImagePadding = 0
        Me.pbEnter.Location = New System.Drawing.Point(245, 176)
        Me.pbEnter.MultiLineIfImageNull = True
        Me.pbEnter.Name = "pbEnter"
        Me.pbEnter.Size = New System.Drawing.Size(60, 128)
        Me.pbEnter.TabIndex = 47
        Me.pbEnter.TabStop = False
        Me.pbEnter.Tag = "1en"
        '
        'pbEsc
        '
        Me.pbEsc.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbEsc.Appearance.Options.UseFont = True
        Me.pbEsc.Appearance.Options.UseTextOptions = True
        Me.pbEsc.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pbEsc.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pbEsc.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pbEsc.ImageAutoScale = True
        Me.pbEsc.ImageBorderColor = System.Drawing.Color.Green
        Me.pbEsc.ImageButton = Nothing
        Me.pbEsc.ImageDrawBorder = True
        Me.pbEsc.ImagePadding = 0
        Me.pbEsc.Location = New System.Drawing.Point(245, 112)
        Me.pbEsc.MultiLineIfImageNull = True
        Me.pbEsc.Name = "pbEsc"
        Me.pbEsc.Size = New System.Drawing.Size(60, 64)
        Me.pbEsc.TabIndex = 46
        Me.pbEsc.TabStop = False
        Me.pbEsc.Tag = "1es"
        Me.pbEsc.Text = "Esc"
        '
        'pb9
        '
        Me.pb9.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb9.Appearance.Options.UseFont = True
        Me.pb9.Appearance.Options.UseTextOptions = True
        Me.pb9.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb9.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb9.ImageAutoScale = True
        Me.pb9.ImageBorderColor = System.Drawing.Color.Green
        Me.pb9.ImageButton = Nothing
        Me.pb9.ImageDrawBorder = True
        Me.pb9.ImagePadding = 0
        Me.pb9.Location = New System.Drawing.Point(125, 48)
        Me.pb9.MultiLineIfImageNull = True
        Me.pb9.Name = "pb9"
        Me.pb9.Size = New System.Drawing.Size(60, 64)
        Me.pb9.TabIndex = 44
        Me.pb9.TabStop = False
        Me.pb9.Tag = "09"
        Me.pb9.Text = "9"
        '
        'pb8
        '
        Me.pb8.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb8.Appearance.Options.UseFont = True
        Me.pb8.Appearance.Options.UseTextOptions = True
        Me.pb8.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb8.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb8.ImageAutoScale = True
        Me.pb8.ImageBorderColor = System.Drawing.Color.Green
        Me.pb8.ImageButton = Nothing
        Me.pb8.ImageDrawBorder = True
        Me.pb8.ImagePadding = 0
        Me.pb8.Location = New System.Drawing.Point(65, 48)
        Me.pb8.MultiLineIfImageNull = True
        Me.pb8.Name = "pb8"
        Me.pb8.Size = New System.Drawing.Size(60, 64)
        Me.pb8.TabIndex = 43
        Me.pb8.TabStop = False
        Me.pb8.Tag = "08"
        Me.pb8.Text = "8"
        '
        'pb7
        '
        Me.pb7.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb7.Appearance.Options.UseFont = True
        Me.pb7.Appearance.Options.UseTextOptions = True
        Me.pb7.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb7.ImageAutoScale = True
        Me.pb7.ImageBorderColor = System.Drawing.Color.Green
        Me.pb7.ImageButton = Nothing
        Me.pb7.ImageDrawBorder = True
        Me.pb7.ImagePadding = 0
        Me.pb7.Location = New System.Drawing.Point(5, 48)
        Me.pb7.MultiLineIfImageNull = True
        Me.pb7.Name = "pb7"
        Me.pb7.Size = New System.Drawing.Size(60, 64)
        Me.pb7.TabIndex = 42
        Me.pb7.TabStop = False
        Me.pb7.Tag = "07"
        Me.pb7.Text = "7"
        '
        'pb6
        '
        Me.pb6.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb6.Appearance.Options.UseFont = True
        Me.pb6.Appearance.Options.UseTextOptions = True
        Me.pb6.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb6.ImageAutoScale = True
        Me.pb6.ImageBorderColor = System.Drawing.Color.Green
        Me.pb6.ImageButton = Nothing
        Me.pb6.ImageDrawBorder = True
        Me.pb6.ImagePadding = 0
        Me.pb6.Location = New System.Drawing.Point(125, 112)
        Me.pb6.MultiLineIfImageNull = True
        Me.pb6.Name = "pb6"
        Me.pb6.Size = New System.Drawing.Size(60, 64)
        Me.pb6.TabIndex = 40
        Me.pb6.TabStop = False
        Me.pb6.Tag = "06"
        Me.pb6.Text = "6"
        '
        'pb5
        '
        Me.pb5.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb5.Appearance.Options.UseFont = True
        Me.pb5.Appearance.Options.UseTextOptions = True
        Me.pb5.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb5.ImageAutoScale = True
        Me.pb5.ImageBorderColor = System.Drawing.Color.Green
        Me.pb5.ImageButton = Nothing
        Me.pb5.ImageDrawBorder = True
        Me.pb5.ImagePadding = 0
        Me.pb5.Location = New System.Drawing.Point(65, 112)
        Me.pb5.MultiLineIfImageNull = True
        Me.pb5.Name = "pb5"
        Me.pb5.Size = New System.Drawing.Size(60, 64)
        Me.pb5.TabIndex = 39
        Me.pb5.TabStop = False
        Me.pb5.Tag = "05"
        Me.pb5.Text = "5"
        '
        'pb4
        '
        Me.pb4.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb4.Appearance.Options.UseFont = True
        Me.pb4.Appearance.Options.UseTextOptions = True
        Me.pb4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb4.ImageAutoScale = True
        Me.pb4.ImageBorderColor = System.Drawing.Color.Green
        Me.pb4.ImageButton = Nothing
        Me.pb4.ImageDrawBorder = True
        Me.pb4.ImagePadding = 0
        Me.pb4.Location = New System.Drawing.Point(5, 112)
        Me.pb4.MultiLineIfImageNull = True
        Me.pb4.Name = "pb4"
        Me.pb4.Size = New System.Drawing.Size(60, 64)
        Me.pb4.TabIndex = 38
        Me.pb4.TabStop = False
        Me.pb4.Tag = "04"
        Me.pb4.Text = "4"
        '
        'pb3
        '
        Me.pb3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb3.Appearance.Options.UseFont = True
        Me.pb3.Appearance.Options.UseTextOptions = True
        Me.pb3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb3.ImageAutoScale = True
        Me.pb3.ImageBorderColor = System.Drawing.Color.Green
        Me.pb3.ImageButton = Nothing
        Me.pb3.ImageDrawBorder = True
        Me.pb3.ImagePadding = 0
        Me.pb3.Location = New System.Drawing.Point(125, 176)
        Me.pb3.MultiLineIfImageNull = True
        Me.pb3.Name = "pb3"
        Me.pb3.Size = New System.Drawing.Size(60, 64)
        Me.pb3.TabIndex = 36
        Me.pb3.TabStop = False
        Me.pb3.Tag = "03"
        Me.pb3.Text = "3"
        '
        'pb2
        '
        Me.pb2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb2.Appearance.Options.UseFont = True
        Me.pb2.Appearance.Options.UseTextOptions = True
        Me.pb2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb2.ImageAutoScale = True
        Me.pb2.ImageBorderColor = System.Drawing.Color.Green
        Me.pb2.ImageButton = Nothing
        Me.pb2.ImageDrawBorder = True
        Me.pb2.ImagePadding = 0
        Me.pb2.Location = New System.Drawing.Point(65, 176)
        Me.pb2.MultiLineIfImageNull = True
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(60, 64)
        Me.pb2.TabIndex = 35
        Me.pb2.TabStop = False
        Me.pb2.Tag = "02"
        Me.pb2.Text = "2"
        '
        'pb1
        '
        Me.pb1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb1.Appearance.Options.UseFont = True
        Me.pb1.Appearance.Options.UseTextOptions = True
        Me.pb1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb1.ImageAutoScale = True
        Me.pb1.ImageBorderColor = System.Drawing.Color.Green
        Me.pb1.ImageButton = Nothing
        Me.pb1.ImageDrawBorder = True
        Me.pb1.ImagePadding = 0
        Me.pb1.Location = New System.Drawing.Point(5, 176)
        Me.pb1.MultiLineIfImageNull = True
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(60, 64)
        Me.pb1.TabIndex = 34
        Me.pb1.TabStop = False
        Me.pb1.Tag = "01"
        Me.pb1.Text = "1"
        '
        'pb00
        '
        Me.pb00.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb00.Appearance.Options.UseFont = True
        Me.pb00.Appearance.Options.UseTextOptions = True
        Me.pb00.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb00.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb00.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb00.ImageAutoScale = True
        Me.pb00.ImageBorderColor = System.Drawing.Color.Green
        Me.pb00.ImageButton = Nothing
        Me.pb00.ImageDrawBorder = True
        Me.pb00.ImagePadding = 0
        Me.pb00.Location = New System.Drawing.Point(125, 240)
        Me.pb00.MultiLineIfImageNull = True
        Me.pb00.Name = "pb00"
        Me.pb00.Size = New System.Drawing.Size(60, 64)
        Me.pb00.TabIndex = 31
        Me.pb00.TabStop = False
        Me.pb00.Tag = "000"
        Me.pb00.Text = "00"
        '
        'pb0
        '
        Me.pb0.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pb0.Appearance.Options.UseFont = True
        Me.pb0.Appearance.Options.UseTextOptions = True
        Me.pb0.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pb0.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pb0.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pb0.ImageAutoScale = True
        Me.pb0.ImageBorderColor = System.Drawing.Color.Green
        Me.pb0.ImageButton = Nothing
        Me.pb0.ImageDrawBorder = True
        Me.pb0.ImagePadding = 0
        Me.pb0.Location = New System.Drawing.Point(5, 240)
        Me.pb0.MultiLineIfImageNull = True
        Me.pb0.Name = "pb0"
        Me.pb0.Size = New System.Drawing.Size(120, 64)
        Me.pb0.TabIndex = 30
        Me.pb0.TabStop = False
        Me.pb0.Tag = "00"
        Me.pb0.Text = "0"
        '
        'txtBuffer
        '
        Me.txtBuffer.Control = Nothing
        Me.txtBuffer.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtBuffer.Location = New System.Drawing.Point(50, 9)
        Me.txtBuffer.Name = "txtBuffer"
        Me.txtBuffer.Properties.AllowNegatives = True
        Me.txtBuffer.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuffer.Properties.Appearance.Options.UseFont = True
        Me.txtBuffer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, False, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, False)})
        Me.txtBuffer.Properties.CaptionTouchScreen = ""
        Me.txtBuffer.Properties.HighlightText = True
        Me.txtBuffer.Properties.TouchScreenKeyboard = False
        Me.txtBuffer.Size = New System.Drawing.Size(185, 30)
        Me.txtBuffer.TabIndex = 0
        '
        'TouchScreenNumeric
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(314, 311)
        Me.Controls.Add(Me.pbC)
        Me.Controls.Add(Me.pbMinus)
        Me.Controls.Add(Me.pbDecimal)
        Me.Controls.Add(Me.pb000)
        Me.Controls.Add(Me.pbBackspace)
        Me.Controls.Add(Me.pbEnter)
        Me.Controls.Add(Me.pbEsc)
        Me.Controls.Add(Me.pb9)
        Me.Controls.Add(Me.pb8)
        Me.Controls.Add(Me.pb7)
        Me.Controls.Add(Me.pb6)
        Me.Controls.Add(Me.pb5)
        Me.Controls.Add(Me.pb4)
        Me.Controls.Add(Me.pb3)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.pb1)
        Me.Controls.Add(Me.pb00)
        Me.Controls.Add(Me.pb0)
        Me.Controls.Add(Me.txtBuffer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "TouchScreenNumeric"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " "
        CType(Me.txtBuffer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
End Namespace
