Partial Class BarraTeclado
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnb0 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEnter As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbDecimal As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbX As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMinus As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb6 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb5 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb4 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbBackSpace As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb9 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb7 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb8 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEscape As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbA As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMacro4 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMacro2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMacro3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMacro1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbDto As TelviZa.Win.Controls.WiCPanelButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnb0 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEnter = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb6 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb5 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb4 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb9 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb7 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb8 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbX = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMinus = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbBackSpace = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbA = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbDecimal = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEscape = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMacro4 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMacro2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMacro3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMacro1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbDto = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'pnb0
        '
        Me.pnb0.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb0.Appearance.Options.UseFont = True
        Me.pnb0.Appearance.Options.UseTextOptions = True
        Me.pnb0.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb0.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb0.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb0.ImageAutoScale = True
        Me.pnb0.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb0.ImageButton = Nothing
        Me.pnb0.ImageDrawBorder = False
        Me.pnb0.ImagePadding = 10
        Me.pnb0.Location = New System.Drawing.Point(0, 168)
        Me.pnb0.MultiLineIfImageNull = True
        Me.pnb0.Name = "pnb0"
        Me.pnb0.Size = New System.Drawing.Size(54, 54)
        Me.pnb0.TabIndex = 35
        Me.pnb0.TabStop = False
        Me.pnb0.Tag = "00"
        Me.pnb0.Text = "0"
        '
        'pnbEnter
        '
        Me.pnbEnter.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEnter.Appearance.Options.UseFont = True
        Me.pnbEnter.Appearance.Options.UseTextOptions = True
        Me.pnbEnter.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEnter.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbEnter.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbEnter.ImageAutoScale = True
        Me.pnbEnter.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEnter.ImageButton = Nothing
        Me.pnbEnter.ImageDrawBorder = False
        Me.pnbEnter.ImagePadding = 10
        Me.pnbEnter.Location = New System.Drawing.Point(280, 56)
        Me.pnbEnter.MultiLineIfImageNull = True
        Me.pnbEnter.Name = "pnbEnter"
        Me.pnbEnter.Size = New System.Drawing.Size(54, 166)
        Me.pnbEnter.TabIndex = 34
        Me.pnbEnter.TabStop = False
        Me.pnbEnter.Tag = "1cr"
        '
        'pnb3
        '
        Me.pnb3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb3.Appearance.Options.UseFont = True
        Me.pnb3.Appearance.Options.UseTextOptions = True
        Me.pnb3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb3.ImageAutoScale = True
        Me.pnb3.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb3.ImageButton = Nothing
        Me.pnb3.ImageDrawBorder = False
        Me.pnb3.ImagePadding = 10
        Me.pnb3.Location = New System.Drawing.Point(112, 0)
        Me.pnb3.MultiLineIfImageNull = True
        Me.pnb3.Name = "pnb3"
        Me.pnb3.Size = New System.Drawing.Size(54, 54)
        Me.pnb3.TabIndex = 32
        Me.pnb3.TabStop = False
        Me.pnb3.Tag = "03"
        Me.pnb3.Text = "3"
        '
        'pnb2
        '
        Me.pnb2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb2.Appearance.Options.UseFont = True
        Me.pnb2.Appearance.Options.UseTextOptions = True
        Me.pnb2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb2.ImageAutoScale = True
        Me.pnb2.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb2.ImageButton = Nothing
        Me.pnb2.ImageDrawBorder = False
        Me.pnb2.ImagePadding = 10
        Me.pnb2.Location = New System.Drawing.Point(56, 0)
        Me.pnb2.MultiLineIfImageNull = True
        Me.pnb2.Name = "pnb2"
        Me.pnb2.Size = New System.Drawing.Size(54, 54)
        Me.pnb2.TabIndex = 31
        Me.pnb2.TabStop = False
        Me.pnb2.Tag = "02"
        Me.pnb2.Text = "2"
        '
        'pnb1
        '
        Me.pnb1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb1.Appearance.Options.UseFont = True
        Me.pnb1.Appearance.Options.UseTextOptions = True
        Me.pnb1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb1.ImageAutoScale = True
        Me.pnb1.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb1.ImageButton = Nothing
        Me.pnb1.ImageDrawBorder = False
        Me.pnb1.ImagePadding = 10
        Me.pnb1.Location = New System.Drawing.Point(0, 0)
        Me.pnb1.MultiLineIfImageNull = True
        Me.pnb1.Name = "pnb1"
        Me.pnb1.Size = New System.Drawing.Size(54, 54)
        Me.pnb1.TabIndex = 30
        Me.pnb1.TabStop = False
        Me.pnb1.Tag = "01"
        Me.pnb1.Text = "1"
        '
        'pnb6
        '
        Me.pnb6.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb6.Appearance.Options.UseFont = True
        Me.pnb6.Appearance.Options.UseTextOptions = True
        Me.pnb6.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb6.ImageAutoScale = True
        Me.pnb6.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb6.ImageButton = Nothing
        Me.pnb6.ImageDrawBorder = False
        Me.pnb6.ImagePadding = 10
        Me.pnb6.Location = New System.Drawing.Point(112, 56)
        Me.pnb6.MultiLineIfImageNull = True
        Me.pnb6.Name = "pnb6"
        Me.pnb6.Size = New System.Drawing.Size(54, 54)
        Me.pnb6.TabIndex = 27
        Me.pnb6.TabStop = False
        Me.pnb6.Tag = "06"
        Me.pnb6.Text = "6"
        '
        'pnb5
        '
        Me.pnb5.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb5.Appearance.Options.UseFont = True
        Me.pnb5.Appearance.Options.UseTextOptions = True
        Me.pnb5.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb5.ImageAutoScale = True
        Me.pnb5.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb5.ImageButton = Nothing
        Me.pnb5.ImageDrawBorder = False
        Me.pnb5.ImagePadding = 10
        Me.pnb5.Location = New System.Drawing.Point(56, 56)
        Me.pnb5.MultiLineIfImageNull = True
        Me.pnb5.Name = "pnb5"
        Me.pnb5.Size = New System.Drawing.Size(54, 54)
        Me.pnb5.TabIndex = 26
        Me.pnb5.TabStop = False
        Me.pnb5.Tag = "05"
        Me.pnb5.Text = "5"
        '
        'pnb4
        '
        Me.pnb4.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb4.Appearance.Options.UseFont = True
        Me.pnb4.Appearance.Options.UseTextOptions = True
        Me.pnb4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb4.ImageAutoScale = True
        Me.pnb4.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb4.ImageButton = Nothing
        Me.pnb4.ImageDrawBorder = False
        Me.pnb4.ImagePadding = 10
        Me.pnb4.Location = New System.Drawing.Point(0, 56)
        Me.pnb4.MultiLineIfImageNull = True
        Me.pnb4.Name = "pnb4"
        Me.pnb4.Size = New System.Drawing.Size(54, 54)
        Me.pnb4.TabIndex = 25
        Me.pnb4.TabStop = False
        Me.pnb4.Tag = "04"
        Me.pnb4.Text = "4"
        '
        'pnb9
        '
        Me.pnb9.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb9.Appearance.Options.UseFont = True
        Me.pnb9.Appearance.Options.UseTextOptions = True
        Me.pnb9.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb9.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb9.ImageAutoScale = True
        Me.pnb9.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb9.ImageButton = Nothing
        Me.pnb9.ImageDrawBorder = False
        Me.pnb9.ImagePadding = 10
        Me.pnb9.Location = New System.Drawing.Point(112, 112)
        Me.pnb9.MultiLineIfImageNull = True
        Me.pnb9.Name = "pnb9"
        Me.pnb9.Size = New System.Drawing.Size(54, 54)
        Me.pnb9.TabIndex = 22
        Me.pnb9.TabStop = False
        Me.pnb9.Tag = "09"
        Me.pnb9.Text = "9"
        '
        'pnb7
        '
        Me.pnb7.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb7.Appearance.Options.UseFont = True
        Me.pnb7.Appearance.Options.UseTextOptions = True
        Me.pnb7.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb7.ImageAutoScale = True
        Me.pnb7.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb7.ImageButton = Nothing
        Me.pnb7.ImageDrawBorder = False
        Me.pnb7.ImagePadding = 10
        Me.pnb7.Location = New System.Drawing.Point(0, 112)
        Me.pnb7.MultiLineIfImageNull = True
        Me.pnb7.Name = "pnb7"
        Me.pnb7.Size = New System.Drawing.Size(54, 54)
        Me.pnb7.TabIndex = 21
        Me.pnb7.TabStop = False
        Me.pnb7.Tag = "07"
        Me.pnb7.Text = "7"
        '
        'pnb8
        '
        Me.pnb8.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb8.Appearance.Options.UseFont = True
        Me.pnb8.Appearance.Options.UseTextOptions = True
        Me.pnb8.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb8.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnb8.ImageAutoScale = True
        Me.pnb8.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb8.ImageButton = Nothing
        Me.pnb8.ImageDrawBorder = False
        Me.pnb8.ImagePadding = 10
        Me.pnb8.Location = New System.Drawing.Point(56, 112)
        Me.pnb8.MultiLineIfImageNull = True
        Me.pnb8.Name = "pnb8"
        Me.pnb8.Size = New System.Drawing.Size(54, 54)
        Me.pnb8.TabIndex = 20
        Me.pnb8.TabStop = False
        Me.pnb8.Tag = "08"
        Me.pnb8.Text = "8"
        '
        'pnbX
        '
        Me.pnbX.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbX.Appearance.Options.UseFont = True
        Me.pnbX.Appearance.Options.UseTextOptions = True
        Me.pnbX.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbX.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbX.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbX.ImageAutoScale = True
        Me.pnbX.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbX.ImageButton = Nothing
        Me.pnbX.ImageDrawBorder = False
        Me.pnbX.ImagePadding = 10
        Me.pnbX.Location = New System.Drawing.Point(168, 0)
        Me.pnbX.MultiLineIfImageNull = True
        Me.pnbX.Name = "pnbX"
        Me.pnbX.Size = New System.Drawing.Size(54, 54)
        Me.pnbX.TabIndex = 29
        Me.pnbX.TabStop = False
        Me.pnbX.Tag = "1,X"
        Me.pnbX.Text = ".X"
        '
        'pnbMinus
        '
        Me.pnbMinus.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbMinus.Appearance.Options.UseFont = True
        Me.pnbMinus.Appearance.Options.UseTextOptions = True
        Me.pnbMinus.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMinus.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMinus.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbMinus.ImageAutoScale = True
        Me.pnbMinus.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMinus.ImageButton = Nothing
        Me.pnbMinus.ImageDrawBorder = False
        Me.pnbMinus.ImagePadding = 10
        Me.pnbMinus.Location = New System.Drawing.Point(168, 112)
        Me.pnbMinus.MultiLineIfImageNull = True
        Me.pnbMinus.Name = "pnbMinus"
        Me.pnbMinus.Size = New System.Drawing.Size(54, 54)
        Me.pnbMinus.TabIndex = 28
        Me.pnbMinus.TabStop = False
        Me.pnbMinus.Tag = "1+-"
        Me.pnbMinus.Text = "+/-"
        '
        'pnbBackSpace
        '
        Me.pnbBackSpace.Appearance.Font = New System.Drawing.Font("Wingdings 3", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.pnbBackSpace.Appearance.Options.UseFont = True
        Me.pnbBackSpace.Appearance.Options.UseTextOptions = True
        Me.pnbBackSpace.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbBackSpace.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbBackSpace.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbBackSpace.ImageAutoScale = True
        Me.pnbBackSpace.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbBackSpace.ImageButton = Nothing
        Me.pnbBackSpace.ImageDrawBorder = False
        Me.pnbBackSpace.ImagePadding = 10
        Me.pnbBackSpace.Location = New System.Drawing.Point(280, 0)
        Me.pnbBackSpace.MultiLineIfImageNull = True
        Me.pnbBackSpace.Name = "pnbBackSpace"
        Me.pnbBackSpace.Size = New System.Drawing.Size(54, 54)
        Me.pnbBackSpace.TabIndex = 24
        Me.pnbBackSpace.TabStop = False
        Me.pnbBackSpace.Tag = "1bs"
        Me.pnbBackSpace.Text = "á"
        '
        'pnbA
        '
        Me.pnbA.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbA.Appearance.Options.UseFont = True
        Me.pnbA.Appearance.Options.UseTextOptions = True
        Me.pnbA.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbA.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbA.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbA.ImageAutoScale = True
        Me.pnbA.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbA.ImageButton = Nothing
        Me.pnbA.ImageDrawBorder = False
        Me.pnbA.ImagePadding = 10
        Me.pnbA.Location = New System.Drawing.Point(112, 168)
        Me.pnbA.MultiLineIfImageNull = True
        Me.pnbA.Name = "pnbA"
        Me.pnbA.Size = New System.Drawing.Size(54, 54)
        Me.pnbA.TabIndex = 37
        Me.pnbA.TabStop = False
        Me.pnbA.Tag = "1A"
        Me.pnbA.Text = "A"
        '
        'pnbDecimal
        '
        Me.pnbDecimal.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbDecimal.Appearance.Options.UseFont = True
        Me.pnbDecimal.Appearance.Options.UseTextOptions = True
        Me.pnbDecimal.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbDecimal.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbDecimal.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbDecimal.ImageAutoScale = True
        Me.pnbDecimal.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbDecimal.ImageButton = Nothing
        Me.pnbDecimal.ImageDrawBorder = False
        Me.pnbDecimal.ImagePadding = 10
        Me.pnbDecimal.Location = New System.Drawing.Point(168, 56)
        Me.pnbDecimal.MultiLineIfImageNull = True
        Me.pnbDecimal.Name = "pnbDecimal"
        Me.pnbDecimal.Size = New System.Drawing.Size(54, 54)
        Me.pnbDecimal.TabIndex = 33
        Me.pnbDecimal.TabStop = False
        Me.pnbDecimal.Tag = "1+"
        Me.pnbDecimal.Text = "+"
        '
        'pnbEscape
        '
        Me.pnbEscape.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.pnbEscape.Appearance.Options.UseFont = True
        Me.pnbEscape.Appearance.Options.UseTextOptions = True
        Me.pnbEscape.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEscape.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbEscape.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbEscape.ImageAutoScale = True
        Me.pnbEscape.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEscape.ImageButton = Nothing
        Me.pnbEscape.ImageDrawBorder = False
        Me.pnbEscape.ImagePadding = 10
        Me.pnbEscape.Location = New System.Drawing.Point(168, 168)
        Me.pnbEscape.MultiLineIfImageNull = True
        Me.pnbEscape.Name = "pnbEscape"
        Me.pnbEscape.Size = New System.Drawing.Size(54, 54)
        Me.pnbEscape.TabIndex = 38
        Me.pnbEscape.TabStop = False
        Me.pnbEscape.Tag = "1Esc"
        Me.pnbEscape.Text = "C"
        '
        'pnbMacro4
        '
        Me.pnbMacro4.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.pnbMacro4.Appearance.Options.UseFont = True
        Me.pnbMacro4.Appearance.Options.UseTextOptions = True
        Me.pnbMacro4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMacro4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMacro4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbMacro4.ImageAutoScale = True
        Me.pnbMacro4.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMacro4.ImageButton = Nothing
        Me.pnbMacro4.ImageDrawBorder = False
        Me.pnbMacro4.ImagePadding = 10
        Me.pnbMacro4.Location = New System.Drawing.Point(224, 168)
        Me.pnbMacro4.MultiLineIfImageNull = True
        Me.pnbMacro4.Name = "pnbMacro4"
        Me.pnbMacro4.Size = New System.Drawing.Size(54, 54)
        Me.pnbMacro4.TabIndex = 42
        Me.pnbMacro4.TabStop = False
        Me.pnbMacro4.Tag = "2M4"
        Me.pnbMacro4.Text = "M4"
        Me.pnbMacro4.Visible = False
        '
        'pnbMacro2
        '
        Me.pnbMacro2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbMacro2.Appearance.Options.UseFont = True
        Me.pnbMacro2.Appearance.Options.UseTextOptions = True
        Me.pnbMacro2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMacro2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMacro2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbMacro2.ImageAutoScale = True
        Me.pnbMacro2.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMacro2.ImageButton = Nothing
        Me.pnbMacro2.ImageDrawBorder = False
        Me.pnbMacro2.ImagePadding = 10
        Me.pnbMacro2.Location = New System.Drawing.Point(224, 56)
        Me.pnbMacro2.MultiLineIfImageNull = True
        Me.pnbMacro2.Name = "pnbMacro2"
        Me.pnbMacro2.Size = New System.Drawing.Size(54, 54)
        Me.pnbMacro2.TabIndex = 40
        Me.pnbMacro2.TabStop = False
        Me.pnbMacro2.Tag = "2M2"
        Me.pnbMacro2.Text = "M2"
        Me.pnbMacro2.Visible = False
        '
        'pnbMacro3
        '
        Me.pnbMacro3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbMacro3.Appearance.Options.UseFont = True
        Me.pnbMacro3.Appearance.Options.UseTextOptions = True
        Me.pnbMacro3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMacro3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMacro3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbMacro3.ImageAutoScale = True
        Me.pnbMacro3.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMacro3.ImageButton = Nothing
        Me.pnbMacro3.ImageDrawBorder = False
        Me.pnbMacro3.ImagePadding = 10
        Me.pnbMacro3.Location = New System.Drawing.Point(224, 112)
        Me.pnbMacro3.MultiLineIfImageNull = True
        Me.pnbMacro3.Name = "pnbMacro3"
        Me.pnbMacro3.Size = New System.Drawing.Size(54, 54)
        Me.pnbMacro3.TabIndex = 39
        Me.pnbMacro3.TabStop = False
        Me.pnbMacro3.Tag = "2M3"
        Me.pnbMacro3.Text = "M3"
        Me.pnbMacro3.Visible = False
        '
        'pnbMacro1
        '
        Me.pnbMacro1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbMacro1.Appearance.Options.UseFont = True
        Me.pnbMacro1.Appearance.Options.UseTextOptions = True
        Me.pnbMacro1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMacro1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMacro1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbMacro1.ImageAutoScale = True
        Me.pnbMacro1.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMacro1.ImageButton = Nothing
        Me.pnbMacro1.ImageDrawBorder = False
        Me.pnbMacro1.ImagePadding = 10
        Me.pnbMacro1.Location = New System.Drawing.Point(224, 0)
        Me.pnbMacro1.MultiLineIfImageNull = True
        Me.pnbMacro1.Name = "pnbMacro1"
        Me.pnbMacro1.Size = New System.Drawing.Size(54, 54)
        Me.pnbMacro1.TabIndex = 41
        Me.pnbMacro1.TabStop = False
        Me.pnbMacro1.Tag = "2M1"
        Me.pnbMacro1.Text = "M1"
        Me.pnbMacro1.Visible = False
        '
        'pnbDto
        '
        Me.pnbDto.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbDto.Appearance.Options.UseFont = True
        Me.pnbDto.Appearance.Options.UseTextOptions = True
        Me.pnbDto.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbDto.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbDto.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbDto.ImageAutoScale = True
        Me.pnbDto.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbDto.ImageButton = Nothing
        Me.pnbDto.ImageDrawBorder = False
        Me.pnbDto.ImagePadding = 10
        Me.pnbDto.Location = New System.Drawing.Point(56, 168)
        Me.pnbDto.MultiLineIfImageNull = True
        Me.pnbDto.Name = "pnbDto"
        Me.pnbDto.Size = New System.Drawing.Size(54, 54)
        Me.pnbDto.TabIndex = 43
        Me.pnbDto.TabStop = False
        Me.pnbDto.Tag = "M-%"
        Me.pnbDto.Text = "- 0%"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        '
        'BarraTeclado
        '
        Me.Controls.Add(Me.pnbDto)
        Me.Controls.Add(Me.pnbMacro4)
        Me.Controls.Add(Me.pnbMacro2)
        Me.Controls.Add(Me.pnbMacro3)
        Me.Controls.Add(Me.pnbMacro1)
        Me.Controls.Add(Me.pnbEscape)
        Me.Controls.Add(Me.pnb0)
        Me.Controls.Add(Me.pnbEnter)
        Me.Controls.Add(Me.pnb3)
        Me.Controls.Add(Me.pnb2)
        Me.Controls.Add(Me.pnb1)
        Me.Controls.Add(Me.pnb6)
        Me.Controls.Add(Me.pnb5)
        Me.Controls.Add(Me.pnb4)
        Me.Controls.Add(Me.pnb9)
        Me.Controls.Add(Me.pnb7)
        Me.Controls.Add(Me.pnb8)
        Me.Controls.Add(Me.pnbX)
        Me.Controls.Add(Me.pnbMinus)
        Me.Controls.Add(Me.pnbBackSpace)
        Me.Controls.Add(Me.pnbA)
        Me.Controls.Add(Me.pnbDecimal)
        Me.DoubleBuffered = True
        Me.Name = "BarraTeclado"
        Me.Size = New System.Drawing.Size(334, 222)
        Me.ResumeLayout(False)

    End Sub

End Class
