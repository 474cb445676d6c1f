<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorTicket
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.ListBoxControl1 = New DevExpress.XtraEditors.ListBoxControl
        Me.pnbRecuperarNeg = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbRecuperar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbReimprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbModificar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbReconstruir = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListBoxControl1
        '
        Me.ListBoxControl1.Appearance.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxControl1.Appearance.Options.UseFont = True
        Me.ListBoxControl1.HorizontalScrollbar = True
        Me.ListBoxControl1.ItemHeight = 17
        Me.ListBoxControl1.Location = New System.Drawing.Point(4, 4)
        Me.ListBoxControl1.Name = "ListBoxControl1"
        Me.ListBoxControl1.Size = New System.Drawing.Size(415, 452)
        Me.ListBoxControl1.TabIndex = 0
        '
        'pnbRecuperarNeg
        '
        Me.pnbRecuperarNeg.Appearance.Options.UseFont = True
        Me.pnbRecuperarNeg.Appearance.Options.UseTextOptions = True
        Me.pnbRecuperarNeg.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbRecuperarNeg.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbRecuperarNeg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRecuperarNeg.ImageAutoScale = True
        Me.pnbRecuperarNeg.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperarNeg.ImageButton = Nothing
        Me.pnbRecuperarNeg.ImageDrawBorder = False
        Me.pnbRecuperarNeg.ImagePadding = 10
        Me.pnbRecuperarNeg.Location = New System.Drawing.Point(4, 498)
        Me.pnbRecuperarNeg.MultiLineIfImageNull = True
        Me.pnbRecuperarNeg.Name = "pnbRecuperarNeg"
        Me.pnbRecuperarNeg.Size = New System.Drawing.Size(120, 32)
        Me.pnbRecuperarNeg.TabIndex = 8
        Me.pnbRecuperarNeg.TabStop = False
        Me.pnbRecuperarNeg.Text = "F12 - Recuperar (-)"
        '
        'pnbRecuperar
        '
        Me.pnbRecuperar.Appearance.Options.UseFont = True
        Me.pnbRecuperar.Appearance.Options.UseTextOptions = True
        Me.pnbRecuperar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbRecuperar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbRecuperar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRecuperar.ImageAutoScale = True
        Me.pnbRecuperar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperar.ImageButton = Nothing
        Me.pnbRecuperar.ImageDrawBorder = False
        Me.pnbRecuperar.ImagePadding = 10
        Me.pnbRecuperar.Location = New System.Drawing.Point(4, 462)
        Me.pnbRecuperar.MultiLineIfImageNull = True
        Me.pnbRecuperar.Name = "pnbRecuperar"
        Me.pnbRecuperar.Size = New System.Drawing.Size(120, 32)
        Me.pnbRecuperar.TabIndex = 7
        Me.pnbRecuperar.TabStop = False
        Me.pnbRecuperar.Text = "F11 - Recuperar"
        '
        'pnbReimprimir
        '
        Me.pnbReimprimir.Appearance.Options.UseFont = True
        Me.pnbReimprimir.Appearance.Options.UseTextOptions = True
        Me.pnbReimprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbReimprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbReimprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbReimprimir.ImageAutoScale = True
        Me.pnbReimprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbReimprimir.ImageButton = Nothing
        Me.pnbReimprimir.ImageDrawBorder = False
        Me.pnbReimprimir.ImagePadding = 10
        Me.pnbReimprimir.Location = New System.Drawing.Point(299, 462)
        Me.pnbReimprimir.MultiLineIfImageNull = True
        Me.pnbReimprimir.Name = "pnbReimprimir"
        Me.pnbReimprimir.Size = New System.Drawing.Size(120, 32)
        Me.pnbReimprimir.TabIndex = 6
        Me.pnbReimprimir.TabStop = False
        Me.pnbReimprimir.Text = "F6 - Reimprimir"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = True
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(299, 498)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(120, 32)
        Me.pnbSalir.TabIndex = 9
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Esc - Salir"
        '
        'pnbModificar
        '
        Me.pnbModificar.Appearance.Options.UseFont = True
        Me.pnbModificar.Appearance.Options.UseTextOptions = True
        Me.pnbModificar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbModificar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbModificar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbModificar.ImageAutoScale = True
        Me.pnbModificar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbModificar.ImageButton = Nothing
        Me.pnbModificar.ImageDrawBorder = False
        Me.pnbModificar.ImagePadding = 10
        Me.pnbModificar.Location = New System.Drawing.Point(152, 498)
        Me.pnbModificar.MultiLineIfImageNull = True
        Me.pnbModificar.Name = "pnbModificar"
        Me.pnbModificar.Size = New System.Drawing.Size(120, 32)
        Me.pnbModificar.TabIndex = 10
        Me.pnbModificar.TabStop = False
        Me.pnbModificar.Text = "F9 - Modificar"
        '
        'pnbReconstruir
        '
        Me.pnbReconstruir.Appearance.Options.UseFont = True
        Me.pnbReconstruir.Appearance.Options.UseTextOptions = True
        Me.pnbReconstruir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.pnbReconstruir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbReconstruir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbReconstruir.ImageAutoScale = True
        Me.pnbReconstruir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbReconstruir.ImageButton = Nothing
        Me.pnbReconstruir.ImageDrawBorder = False
        Me.pnbReconstruir.ImagePadding = 10
        Me.pnbReconstruir.Location = New System.Drawing.Point(152, 460)
        Me.pnbReconstruir.MultiLineIfImageNull = True
        Me.pnbReconstruir.Name = "pnbReconstruir"
        Me.pnbReconstruir.Size = New System.Drawing.Size(120, 32)
        Me.pnbReconstruir.TabIndex = 11
        Me.pnbReconstruir.TabStop = False
        Me.pnbReconstruir.Text = "[F10 - Reconstruir]"
        Me.pnbReconstruir.Visible = False
        '
        'VisorTicket
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(426, 537)
        Me.Controls.Add(Me.pnbReconstruir)
        Me.Controls.Add(Me.pnbModificar)
        Me.Controls.Add(Me.pnbRecuperarNeg)
        Me.Controls.Add(Me.pnbRecuperar)
        Me.Controls.Add(Me.pnbReimprimir)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.ListBoxControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "VisorTicket"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmVerTicket"
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBoxControl1 As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRecuperarNeg As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRecuperar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbModificar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbReconstruir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbReimprimir As TelviZa.Win.Controls.WiCPanelButton
End Class
