Partial Class BarraAcciones
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents WiCPanelButtonM1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents WiCPanelButtonM2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents WiCPanelButtonM3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents WiCPanelButtonT1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btnAccion1 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion2 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion3 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion4 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion5 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion6 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion7 As CynoRex.TPV.Net.BotonAccion
    Friend WithEvents btnAccion8 As CynoRex.TPV.Net.BotonAccion

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnAccion8 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion7 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion6 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion5 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion4 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion3 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion2 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.btnAccion1 = New CynoRex.TPV.Net.BotonAccion(Me.components)
        Me.WiCPanelButtonM3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.WiCPanelButtonM2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.WiCPanelButtonM1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.WiCPanelButtonT1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'btnAccion8
        '
        Me.btnAccion8.Appearance.Options.UseFont = True
        Me.btnAccion8.Appearance.Options.UseTextOptions = True
        Me.btnAccion8.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion8.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion8.ImageAutoScale = True
        Me.btnAccion8.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion8.ImageButton = Nothing
        Me.btnAccion8.ImageDrawBorder = False
        Me.btnAccion8.ImagePadding = 10
        Me.btnAccion8.Location = New System.Drawing.Point(576, 0)
        Me.btnAccion8.MultiLineIfImageNull = True
        Me.btnAccion8.Name = "btnAccion8"
        Me.btnAccion8.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion8.TabIndex = 28
        Me.btnAccion8.TabStop = False
        Me.btnAccion8.Text = "8"
        '
        'btnAccion7
        '
        Me.btnAccion7.Appearance.Options.UseFont = True
        Me.btnAccion7.Appearance.Options.UseTextOptions = True
        Me.btnAccion7.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion7.ImageAutoScale = True
        Me.btnAccion7.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion7.ImageButton = Nothing
        Me.btnAccion7.ImageDrawBorder = False
        Me.btnAccion7.ImagePadding = 10
        Me.btnAccion7.Location = New System.Drawing.Point(504, 0)
        Me.btnAccion7.MultiLineIfImageNull = True
        Me.btnAccion7.Name = "btnAccion7"
        Me.btnAccion7.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion7.TabIndex = 27
        Me.btnAccion7.TabStop = False
        Me.btnAccion7.Text = "7"
        '
        'btnAccion6
        '
        Me.btnAccion6.Appearance.Options.UseFont = True
        Me.btnAccion6.Appearance.Options.UseTextOptions = True
        Me.btnAccion6.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion6.ImageAutoScale = True
        Me.btnAccion6.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion6.ImageButton = Nothing
        Me.btnAccion6.ImageDrawBorder = False
        Me.btnAccion6.ImagePadding = 10
        Me.btnAccion6.Location = New System.Drawing.Point(432, 0)
        Me.btnAccion6.MultiLineIfImageNull = True
        Me.btnAccion6.Name = "btnAccion6"
        Me.btnAccion6.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion6.TabIndex = 26
        Me.btnAccion6.TabStop = False
        Me.btnAccion6.Text = "6"
        '
        'btnAccion5
        '
        Me.btnAccion5.Appearance.Options.UseFont = True
        Me.btnAccion5.Appearance.Options.UseTextOptions = True
        Me.btnAccion5.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion5.ImageAutoScale = True
        Me.btnAccion5.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion5.ImageButton = Nothing
        Me.btnAccion5.ImageDrawBorder = False
        Me.btnAccion5.ImagePadding = 10
        Me.btnAccion5.Location = New System.Drawing.Point(360, 0)
        Me.btnAccion5.MultiLineIfImageNull = True
        Me.btnAccion5.Name = "btnAccion5"
        Me.btnAccion5.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion5.TabIndex = 25
        Me.btnAccion5.TabStop = False
        Me.btnAccion5.Text = "5"
        '
        'btnAccion4
        '
        Me.btnAccion4.Appearance.Options.UseFont = True
        Me.btnAccion4.Appearance.Options.UseTextOptions = True
        Me.btnAccion4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion4.ImageAutoScale = True
        Me.btnAccion4.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion4.ImageButton = Nothing
        Me.btnAccion4.ImageDrawBorder = False
        Me.btnAccion4.ImagePadding = 10
        Me.btnAccion4.Location = New System.Drawing.Point(288, 0)
        Me.btnAccion4.MultiLineIfImageNull = True
        Me.btnAccion4.Name = "btnAccion4"
        Me.btnAccion4.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion4.TabIndex = 24
        Me.btnAccion4.TabStop = False
        Me.btnAccion4.Text = "4"
        '
        'btnAccion3
        '
        Me.btnAccion3.Appearance.Options.UseFont = True
        Me.btnAccion3.Appearance.Options.UseTextOptions = True
        Me.btnAccion3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion3.ImageAutoScale = True
        Me.btnAccion3.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion3.ImageButton = Nothing
        Me.btnAccion3.ImageDrawBorder = False
        Me.btnAccion3.ImagePadding = 10
        Me.btnAccion3.Location = New System.Drawing.Point(216, 0)
        Me.btnAccion3.MultiLineIfImageNull = True
        Me.btnAccion3.Name = "btnAccion3"
        Me.btnAccion3.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion3.TabIndex = 23
        Me.btnAccion3.TabStop = False
        Me.btnAccion3.Text = "3"
        '
        'btnAccion2
        '
        Me.btnAccion2.Appearance.Options.UseFont = True
        Me.btnAccion2.Appearance.Options.UseTextOptions = True
        Me.btnAccion2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion2.ImageAutoScale = True
        Me.btnAccion2.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion2.ImageButton = Nothing
        Me.btnAccion2.ImageDrawBorder = False
        Me.btnAccion2.ImagePadding = 10
        Me.btnAccion2.Location = New System.Drawing.Point(144, 0)
        Me.btnAccion2.MultiLineIfImageNull = True
        Me.btnAccion2.Name = "btnAccion2"
        Me.btnAccion2.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion2.TabIndex = 22
        Me.btnAccion2.TabStop = False
        Me.btnAccion2.Text = "2"
        '
        'btnAccion1
        '
        Me.btnAccion1.Appearance.Options.UseFont = True
        Me.btnAccion1.Appearance.Options.UseTextOptions = True
        Me.btnAccion1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btnAccion1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnAccion1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btnAccion1.ImageAutoScale = True
        Me.btnAccion1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnAccion1.ImageButton = Nothing
        Me.btnAccion1.ImageDrawBorder = False
        Me.btnAccion1.ImagePadding = 10
        Me.btnAccion1.Location = New System.Drawing.Point(72, 0)
        Me.btnAccion1.MultiLineIfImageNull = True
        Me.btnAccion1.Name = "btnAccion1"
        Me.btnAccion1.Size = New System.Drawing.Size(70, 70)
        Me.btnAccion1.TabIndex = 21
        Me.btnAccion1.TabStop = False
        Me.btnAccion1.Text = "1"
        '
        'WiCPanelButtonM3
        '
        Me.WiCPanelButtonM3.Appearance.Options.UseFont = True
        Me.WiCPanelButtonM3.Appearance.Options.UseTextOptions = True
        Me.WiCPanelButtonM3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.WiCPanelButtonM3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.WiCPanelButtonM3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.WiCPanelButtonM3.ImageAutoScale = True
        Me.WiCPanelButtonM3.ImageBorderColor = System.Drawing.Color.Blue
        Me.WiCPanelButtonM3.ImageButton = Nothing
        Me.WiCPanelButtonM3.ImageDrawBorder = False
        Me.WiCPanelButtonM3.ImagePadding = 10
        Me.WiCPanelButtonM3.Location = New System.Drawing.Point(0, 48)
        Me.WiCPanelButtonM3.MultiLineIfImageNull = True
        Me.WiCPanelButtonM3.Name = "WiCPanelButtonM3"
        Me.WiCPanelButtonM3.Size = New System.Drawing.Size(70, 22)
        Me.WiCPanelButtonM3.TabIndex = 2
        Me.WiCPanelButtonM3.TabStop = False
        Me.WiCPanelButtonM3.Text = "Alt"
        '
        'WiCPanelButtonM2
        '
        Me.WiCPanelButtonM2.Appearance.Options.UseFont = True
        Me.WiCPanelButtonM2.Appearance.Options.UseTextOptions = True
        Me.WiCPanelButtonM2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.WiCPanelButtonM2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.WiCPanelButtonM2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.WiCPanelButtonM2.ImageAutoScale = True
        Me.WiCPanelButtonM2.ImageBorderColor = System.Drawing.Color.Blue
        Me.WiCPanelButtonM2.ImageButton = Nothing
        Me.WiCPanelButtonM2.ImageDrawBorder = False
        Me.WiCPanelButtonM2.ImagePadding = 10
        Me.WiCPanelButtonM2.Location = New System.Drawing.Point(0, 24)
        Me.WiCPanelButtonM2.MultiLineIfImageNull = True
        Me.WiCPanelButtonM2.Name = "WiCPanelButtonM2"
        Me.WiCPanelButtonM2.Size = New System.Drawing.Size(70, 22)
        Me.WiCPanelButtonM2.TabIndex = 1
        Me.WiCPanelButtonM2.TabStop = False
        Me.WiCPanelButtonM2.Text = "Control"
        '
        'WiCPanelButtonM1
        '
        Me.WiCPanelButtonM1.Appearance.Options.UseFont = True
        Me.WiCPanelButtonM1.Appearance.Options.UseTextOptions = True
        Me.WiCPanelButtonM1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.WiCPanelButtonM1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.WiCPanelButtonM1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.WiCPanelButtonM1.ImageAutoScale = True
        Me.WiCPanelButtonM1.ImageBorderColor = System.Drawing.Color.Blue
        Me.WiCPanelButtonM1.ImageButton = Nothing
        Me.WiCPanelButtonM1.ImageDrawBorder = False
        Me.WiCPanelButtonM1.ImagePadding = 10
        Me.WiCPanelButtonM1.Location = New System.Drawing.Point(0, 0)
        Me.WiCPanelButtonM1.MultiLineIfImageNull = True
        Me.WiCPanelButtonM1.Name = "WiCPanelButtonM1"
        Me.WiCPanelButtonM1.Size = New System.Drawing.Size(70, 22)
        Me.WiCPanelButtonM1.TabIndex = 0
        Me.WiCPanelButtonM1.TabStop = False
        Me.WiCPanelButtonM1.Text = "Mayúsculas"
        '
        'WiCPanelButtonT1
        '
        Me.WiCPanelButtonT1.Appearance.Font = New System.Drawing.Font("Wingdings 3", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.WiCPanelButtonT1.Appearance.Options.UseFont = True
        Me.WiCPanelButtonT1.Appearance.Options.UseTextOptions = True
        Me.WiCPanelButtonT1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.WiCPanelButtonT1.ImageAutoScale = False
        Me.WiCPanelButtonT1.ImageBorderColor = System.Drawing.Color.Blue
        Me.WiCPanelButtonT1.ImageButton = Nothing
        Me.WiCPanelButtonT1.ImageDrawBorder = False
        Me.WiCPanelButtonT1.ImagePadding = 10
        Me.WiCPanelButtonT1.Location = New System.Drawing.Point(576, 0)
        Me.WiCPanelButtonT1.MultiLineIfImageNull = True
        Me.WiCPanelButtonT1.Name = "WiCPanelButtonT1"
        Me.WiCPanelButtonT1.Size = New System.Drawing.Size(70, 70)
        Me.WiCPanelButtonT1.TabIndex = 20
        Me.WiCPanelButtonT1.TabStop = False
        Me.WiCPanelButtonT1.Text = ""
        '
        'BarraAcciones
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.Controls.Add(Me.btnAccion5)
        Me.Controls.Add(Me.btnAccion6)
        Me.Controls.Add(Me.btnAccion7)
        Me.Controls.Add(Me.btnAccion8)
        Me.Controls.Add(Me.btnAccion4)
        Me.Controls.Add(Me.btnAccion3)
        Me.Controls.Add(Me.btnAccion2)
        Me.Controls.Add(Me.btnAccion1)
        Me.Controls.Add(Me.WiCPanelButtonM3)
        Me.Controls.Add(Me.WiCPanelButtonM2)
        Me.Controls.Add(Me.WiCPanelButtonM1)
        Me.Controls.Add(Me.WiCPanelButtonT1)
        Me.DoubleBuffered = True
        Me.Name = "BarraAcciones"
        Me.Size = New System.Drawing.Size(648, 72)
        Me.ResumeLayout(False)

    End Sub

End Class
