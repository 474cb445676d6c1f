<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerTicket
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents ListBoxControl1 As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRecuperarNeg As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRecuperar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbReimprimir As TelviZa.Win.Controls.WiCPanelButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBoxControl1 = New DevExpress.XtraEditors.ListBoxControl()
        Me.pnbRecuperarNeg = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbRecuperar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbReimprimir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton()
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListBoxControl1
        '
        Me.ListBoxControl1.Appearance.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxControl1.Appearance.Options.UseFont = True
        Me.ListBoxControl1.ItemHeight = 17
        Me.ListBoxControl1.Location = New System.Drawing.Point(4, 4)
        Me.ListBoxControl1.Name = "ListBoxControl1"
        Me.ListBoxControl1.Size = New System.Drawing.Size(388, 436)
        Me.ListBoxControl1.TabIndex = 0
        '
        'pnbRecuperarNeg
        '
        Me.pnbRecuperarNeg.ImageAutoScale = True
        Me.pnbRecuperarNeg.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperarNeg.ImageButton = Nothing
        Me.pnbRecuperarNeg.ImageDrawBorder = False
        Me.pnbRecuperarNeg.ImagePadding = 10
        Me.pnbRecuperarNeg.Location = New System.Drawing.Point(4, 476)
        Me.pnbRecuperarNeg.MultiLineIfImageNull = True
        Me.pnbRecuperarNeg.Name = "pnbRecuperarNeg"
        Me.pnbRecuperarNeg.Size = New System.Drawing.Size(120, 30)
        Me.pnbRecuperarNeg.TabIndex = 8
        Me.pnbRecuperarNeg.TabStop = False
        Me.pnbRecuperarNeg.Text = "F12 - Recuperar (-)"
        '
        'pnbRecuperar
        '
        Me.pnbRecuperar.Appearance.Options.UseTextOptions = True
        Me.pnbRecuperar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRecuperar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRecuperar.ImageAutoScale = True
        Me.pnbRecuperar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperar.ImageButton = Nothing
        Me.pnbRecuperar.ImageDrawBorder = False
        Me.pnbRecuperar.ImagePadding = 10
        Me.pnbRecuperar.Location = New System.Drawing.Point(4, 444)
        Me.pnbRecuperar.MultiLineIfImageNull = True
        Me.pnbRecuperar.Name = "pnbRecuperar"
        Me.pnbRecuperar.Size = New System.Drawing.Size(120, 30)
        Me.pnbRecuperar.TabIndex = 7
        Me.pnbRecuperar.TabStop = False
        Me.pnbRecuperar.Text = "F11 - Recuperar"
        '
        'pnbReimprimir
        '
        Me.pnbReimprimir.Appearance.Options.UseTextOptions = True
        Me.pnbReimprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbReimprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbReimprimir.ImageAutoScale = True
        Me.pnbReimprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbReimprimir.ImageButton = Nothing
        Me.pnbReimprimir.ImageDrawBorder = False
        Me.pnbReimprimir.ImagePadding = 10
        Me.pnbReimprimir.Location = New System.Drawing.Point(272, 444)
        Me.pnbReimprimir.MultiLineIfImageNull = True
        Me.pnbReimprimir.Name = "pnbReimprimir"
        Me.pnbReimprimir.Size = New System.Drawing.Size(120, 30)
        Me.pnbReimprimir.TabIndex = 6
        Me.pnbReimprimir.TabStop = False
        Me.pnbReimprimir.Text = "F6 - Reimprimir"
        '
        'pnbSalir
        '
        Me.pnbSalir.ImageAutoScale = True
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(272, 476)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(120, 30)
        Me.pnbSalir.TabIndex = 9
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Esc - Salir"
        '
        'frmVerTicket
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(398, 512)
        Me.Controls.Add(Me.pnbRecuperarNeg)
        Me.Controls.Add(Me.pnbRecuperar)
        Me.Controls.Add(Me.pnbReimprimir)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.ListBoxControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmVerTicket"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmVerTicket"
        CType(Me.ListBoxControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
