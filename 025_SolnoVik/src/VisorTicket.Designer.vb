<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorTicket
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ListBoxControl1 As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents pnbReimprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBoxControl1 = New DevExpress.XtraEditors.ListBoxControl
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbReimprimir = New TelviZa.Win.Controls.WiCPanelButton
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
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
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
        'pnbReimprimir
        '
        Me.pnbReimprimir.Appearance.Options.UseFont = True
        Me.pnbReimprimir.Appearance.Options.UseTextOptions = True
        Me.pnbReimprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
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
        Me.pnbReimprimir.Text = "[Print]"
        '
        'VisorTicket
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(426, 537)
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

End Class
