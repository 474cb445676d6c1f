<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TecladoCobros
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnbEnter As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb8 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb7 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb9 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbC As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb4 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbMinus As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb6 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb5 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbDecimal As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb00 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnb0 As TelviZa.Win.Controls.WiCPanelButton
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnb8 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb7 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb9 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbC = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb4 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbMinus = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb6 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb5 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEnter = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbDecimal = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb00 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnb0 = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'pnb8
        '
        Me.pnb8.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb8.Appearance.Options.UseFont = True
        Me.pnb8.Appearance.Options.UseTextOptions = True
        Me.pnb8.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb8.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb8.ImageAutoScale = True
        Me.pnb8.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb8.ImageButton = Nothing
        Me.pnb8.ImageDrawBorder = False
        Me.pnb8.ImagePadding = 10
        Me.pnb8.Location = New System.Drawing.Point(61, 0)
        Me.pnb8.MultiLineIfImageNull = True
        Me.pnb8.Name = "pnb8"
        Me.pnb8.Size = New System.Drawing.Size(60, 60)
        Me.pnb8.TabIndex = 1
        Me.pnb8.TabStop = False
        Me.pnb8.Tag = "08"
        Me.pnb8.Text = "8"
        '
        'pnb7
        '
        Me.pnb7.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb7.Appearance.Options.UseFont = True
        Me.pnb7.Appearance.Options.UseTextOptions = True
        Me.pnb7.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb7.ImageAutoScale = True
        Me.pnb7.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb7.ImageButton = Nothing
        Me.pnb7.ImageDrawBorder = False
        Me.pnb7.ImagePadding = 10
        Me.pnb7.Location = New System.Drawing.Point(0, 0)
        Me.pnb7.MultiLineIfImageNull = True
        Me.pnb7.Name = "pnb7"
        Me.pnb7.Size = New System.Drawing.Size(60, 60)
        Me.pnb7.TabIndex = 2
        Me.pnb7.TabStop = False
        Me.pnb7.Tag = "07"
        Me.pnb7.Text = "7"
        '
        'pnb9
        '
        Me.pnb9.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb9.Appearance.Options.UseFont = True
        Me.pnb9.Appearance.Options.UseTextOptions = True
        Me.pnb9.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb9.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb9.ImageAutoScale = True
        Me.pnb9.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb9.ImageButton = Nothing
        Me.pnb9.ImageDrawBorder = False
        Me.pnb9.ImagePadding = 10
        Me.pnb9.Location = New System.Drawing.Point(123, 0)
        Me.pnb9.MultiLineIfImageNull = True
        Me.pnb9.Name = "pnb9"
        Me.pnb9.Size = New System.Drawing.Size(60, 60)
        Me.pnb9.TabIndex = 3
        Me.pnb9.TabStop = False
        Me.pnb9.Tag = "09"
        Me.pnb9.Text = "9"
        '
        'pnbC
        '
        Me.pnbC.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbC.Appearance.Options.UseFont = True
        Me.pnbC.Appearance.Options.UseTextOptions = True
        Me.pnbC.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbC.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbC.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbC.ImageAutoScale = True
        Me.pnbC.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbC.ImageButton = Nothing
        Me.pnbC.ImageDrawBorder = False
        Me.pnbC.ImagePadding = 10
        Me.pnbC.Location = New System.Drawing.Point(185, 0)
        Me.pnbC.MultiLineIfImageNull = True
        Me.pnbC.Name = "pnbC"
        Me.pnbC.Size = New System.Drawing.Size(60, 60)
        Me.pnbC.TabIndex = 4
        Me.pnbC.TabStop = False
        Me.pnbC.Tag = "1cd"
        Me.pnbC.Text = "C"
        '
        'pnb4
        '
        Me.pnb4.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb4.Appearance.Options.UseFont = True
        Me.pnb4.Appearance.Options.UseTextOptions = True
        Me.pnb4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb4.ImageAutoScale = True
        Me.pnb4.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb4.ImageButton = Nothing
        Me.pnb4.ImageDrawBorder = False
        Me.pnb4.ImagePadding = 10
        Me.pnb4.Location = New System.Drawing.Point(0, 61)
        Me.pnb4.MultiLineIfImageNull = True
        Me.pnb4.Name = "pnb4"
        Me.pnb4.Size = New System.Drawing.Size(60, 60)
        Me.pnb4.TabIndex = 6
        Me.pnb4.TabStop = False
        Me.pnb4.Tag = "04"
        Me.pnb4.Text = "4"
        '
        'pnbMinus
        '
        Me.pnbMinus.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbMinus.Appearance.Options.UseFont = True
        Me.pnbMinus.Appearance.Options.UseTextOptions = True
        Me.pnbMinus.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbMinus.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbMinus.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbMinus.ImageAutoScale = True
        Me.pnbMinus.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbMinus.ImageButton = Nothing
        Me.pnbMinus.ImageDrawBorder = False
        Me.pnbMinus.ImagePadding = 10
        Me.pnbMinus.Location = New System.Drawing.Point(185, 61)
        Me.pnbMinus.MultiLineIfImageNull = True
        Me.pnbMinus.Name = "pnbMinus"
        Me.pnbMinus.Size = New System.Drawing.Size(60, 60)
        Me.pnbMinus.TabIndex = 9
        Me.pnbMinus.TabStop = False
        Me.pnbMinus.Tag = "1+-"
        Me.pnbMinus.Text = "+/-"
        '
        'pnb6
        '
        Me.pnb6.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb6.Appearance.Options.UseFont = True
        Me.pnb6.Appearance.Options.UseTextOptions = True
        Me.pnb6.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb6.ImageAutoScale = True
        Me.pnb6.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb6.ImageButton = Nothing
        Me.pnb6.ImageDrawBorder = False
        Me.pnb6.ImagePadding = 10
        Me.pnb6.Location = New System.Drawing.Point(123, 61)
        Me.pnb6.MultiLineIfImageNull = True
        Me.pnb6.Name = "pnb6"
        Me.pnb6.Size = New System.Drawing.Size(60, 60)
        Me.pnb6.TabIndex = 8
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
        Me.pnb5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb5.ImageAutoScale = True
        Me.pnb5.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb5.ImageButton = Nothing
        Me.pnb5.ImageDrawBorder = False
        Me.pnb5.ImagePadding = 10
        Me.pnb5.Location = New System.Drawing.Point(61, 61)
        Me.pnb5.MultiLineIfImageNull = True
        Me.pnb5.Name = "pnb5"
        Me.pnb5.Size = New System.Drawing.Size(60, 60)
        Me.pnb5.TabIndex = 7
        Me.pnb5.TabStop = False
        Me.pnb5.Tag = "05"
        Me.pnb5.Text = "5"
        '
        'pnbEnter
        '
        Me.pnbEnter.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEnter.Appearance.Options.UseFont = True
        Me.pnbEnter.Appearance.Options.UseTextOptions = True
        Me.pnbEnter.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEnter.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbEnter.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEnter.ImageAutoScale = True
        Me.pnbEnter.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEnter.ImageButton = Nothing
        Me.pnbEnter.ImageDrawBorder = False
        Me.pnbEnter.ImagePadding = 10
        Me.pnbEnter.Location = New System.Drawing.Point(185, 123)
        Me.pnbEnter.MultiLineIfImageNull = True
        Me.pnbEnter.Name = "pnbEnter"
        Me.pnbEnter.Size = New System.Drawing.Size(60, 122)
        Me.pnbEnter.TabIndex = 15
        Me.pnbEnter.TabStop = False
        Me.pnbEnter.Tag = "1cr"
        '
        'pnbDecimal
        '
        Me.pnbDecimal.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbDecimal.Appearance.Options.UseFont = True
        Me.pnbDecimal.Appearance.Options.UseTextOptions = True
        Me.pnbDecimal.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbDecimal.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbDecimal.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbDecimal.ImageAutoScale = True
        Me.pnbDecimal.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbDecimal.ImageButton = Nothing
        Me.pnbDecimal.ImageDrawBorder = False
        Me.pnbDecimal.ImagePadding = 10
        Me.pnbDecimal.Location = New System.Drawing.Point(123, 185)
        Me.pnbDecimal.MultiLineIfImageNull = True
        Me.pnbDecimal.Name = "pnbDecimal"
        Me.pnbDecimal.Size = New System.Drawing.Size(60, 60)
        Me.pnbDecimal.TabIndex = 14
        Me.pnbDecimal.TabStop = False
        Me.pnbDecimal.Tag = "1" & Aplicacion.sSeparadorDecimales
        Me.pnbDecimal.Text = Aplicacion.sSeparadorDecimales
        '
        'pnb3
        '
        Me.pnb3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb3.Appearance.Options.UseFont = True
        Me.pnb3.Appearance.Options.UseTextOptions = True
        Me.pnb3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb3.ImageAutoScale = True
        Me.pnb3.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb3.ImageButton = Nothing
        Me.pnb3.ImageDrawBorder = False
        Me.pnb3.ImagePadding = 10
        Me.pnb3.Location = New System.Drawing.Point(123, 123)
        Me.pnb3.MultiLineIfImageNull = True
        Me.pnb3.Name = "pnb3"
        Me.pnb3.Size = New System.Drawing.Size(60, 60)
        Me.pnb3.TabIndex = 13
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
        Me.pnb2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb2.ImageAutoScale = True
        Me.pnb2.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb2.ImageButton = Nothing
        Me.pnb2.ImageDrawBorder = False
        Me.pnb2.ImagePadding = 10
        Me.pnb2.Location = New System.Drawing.Point(61, 123)
        Me.pnb2.MultiLineIfImageNull = True
        Me.pnb2.Name = "pnb2"
        Me.pnb2.Size = New System.Drawing.Size(60, 60)
        Me.pnb2.TabIndex = 12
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
        Me.pnb1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb1.ImageAutoScale = True
        Me.pnb1.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb1.ImageButton = Nothing
        Me.pnb1.ImageDrawBorder = False
        Me.pnb1.ImagePadding = 10
        Me.pnb1.Location = New System.Drawing.Point(0, 123)
        Me.pnb1.MultiLineIfImageNull = True
        Me.pnb1.Name = "pnb1"
        Me.pnb1.Size = New System.Drawing.Size(60, 60)
        Me.pnb1.TabIndex = 11
        Me.pnb1.TabStop = False
        Me.pnb1.Tag = "01"
        Me.pnb1.Text = "1"
        '
        'pnb00
        '
        Me.pnb00.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb00.Appearance.Options.UseFont = True
        Me.pnb00.Appearance.Options.UseTextOptions = True
        Me.pnb00.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb00.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb00.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb00.ImageAutoScale = True
        Me.pnb00.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb00.ImageButton = Nothing
        Me.pnb00.ImageDrawBorder = False
        Me.pnb00.ImagePadding = 10
        Me.pnb00.Location = New System.Drawing.Point(61, 185)
        Me.pnb00.MultiLineIfImageNull = True
        Me.pnb00.Name = "pnb00"
        Me.pnb00.Size = New System.Drawing.Size(60, 60)
        Me.pnb00.TabIndex = 18
        Me.pnb00.TabStop = False
        Me.pnb00.Tag = "000"
        Me.pnb00.Text = "00"
        '
        'pnb0
        '
        Me.pnb0.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnb0.Appearance.Options.UseFont = True
        Me.pnb0.Appearance.Options.UseTextOptions = True
        Me.pnb0.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnb0.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnb0.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnb0.ImageAutoScale = True
        Me.pnb0.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnb0.ImageButton = Nothing
        Me.pnb0.ImageDrawBorder = False
        Me.pnb0.ImagePadding = 10
        Me.pnb0.Location = New System.Drawing.Point(0, 185)
        Me.pnb0.MultiLineIfImageNull = True
        Me.pnb0.Name = "pnb0"
        Me.pnb0.Size = New System.Drawing.Size(60, 60)
        Me.pnb0.TabIndex = 16
        Me.pnb0.TabStop = False
        Me.pnb0.Tag = "00"
        Me.pnb0.Text = "0"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        '
        'TecladoCobros
        '
        Me.Controls.Add(Me.pnb00)
        Me.Controls.Add(Me.pnb0)
        Me.Controls.Add(Me.pnbEnter)
        Me.Controls.Add(Me.pnbDecimal)
        Me.Controls.Add(Me.pnb3)
        Me.Controls.Add(Me.pnb2)
        Me.Controls.Add(Me.pnb1)
        Me.Controls.Add(Me.pnbMinus)
        Me.Controls.Add(Me.pnb6)
        Me.Controls.Add(Me.pnb5)
        Me.Controls.Add(Me.pnb4)
        Me.Controls.Add(Me.pnbC)
        Me.Controls.Add(Me.pnb9)
        Me.Controls.Add(Me.pnb7)
        Me.Controls.Add(Me.pnb8)
        Me.Name = "TecladoCobros"
        Me.Size = New System.Drawing.Size(245, 245)
        Me.ResumeLayout(False)

    End Sub

End Class
