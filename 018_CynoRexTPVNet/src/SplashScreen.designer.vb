<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblCopyright As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblNombre1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblNombre2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblVersion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblRegistroText As System.Windows.Forms.Label
    Friend WithEvents PiSplash As System.Windows.Forms.PictureBox
    Friend WithEvents tmrSplash As System.Windows.Forms.Timer
    Friend WithEvents lblRegistroUsuario As System.Windows.Forms.Label
    Friend WithEvents lblRegistroEmpresa As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblVersionRev As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents PESector As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents WiCLabel1 As TelviZa.Win.Controls.WiCLabel
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblRegistroUsuario = New System.Windows.Forms.Label
        Me.lblNombre1 = New TelviZa.Win.Controls.WiCLabel
        Me.lblCopyright = New TelviZa.Win.Controls.WiCLabel
        Me.lblNombre2 = New TelviZa.Win.Controls.WiCLabel
        Me.lblVersion = New TelviZa.Win.Controls.WiCLabel
        Me.lblRegistroEmpresa = New TelviZa.Win.Controls.WiCLabel
        Me.PiSplash = New System.Windows.Forms.PictureBox
        Me.lblRegistroText = New System.Windows.Forms.Label
        Me.tmrSplash = New System.Windows.Forms.Timer(Me.components)
        Me.lblVersionRev = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel1 = New TelviZa.Win.Controls.WiCLabel
        Me.PESector = New DevExpress.XtraEditors.PictureEdit
        CType(Me.PiSplash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PESector.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRegistroUsuario
        '
        Me.lblRegistroUsuario.AutoSize = True
        Me.lblRegistroUsuario.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistroUsuario.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistroUsuario.Location = New System.Drawing.Point(9, 191)
        Me.lblRegistroUsuario.Name = "lblRegistroUsuario"
        Me.lblRegistroUsuario.Size = New System.Drawing.Size(0, 17)
        Me.lblRegistroUsuario.TabIndex = 0
        Me.lblRegistroUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNombre1
        '
        Me.lblNombre1.BackColor = System.Drawing.Color.White
        Me.lblNombre1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre1.Location = New System.Drawing.Point(184, 142)
        Me.lblNombre1.Name = "lblNombre1"
        Me.lblNombre1.Size = New System.Drawing.Size(192, 17)
        Me.lblNombre1.TabIndex = 4
        Me.lblNombre1.Text = "Terminal Punto de Venta"
        Me.lblNombre1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNombre1.Visible = False
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCopyright.Location = New System.Drawing.Point(135, 209)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(243, 25)
        Me.lblCopyright.TabIndex = 6
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNombre2
        '
        Me.lblNombre2.BackColor = System.Drawing.Color.White
        Me.lblNombre2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre2.Location = New System.Drawing.Point(184, 164)
        Me.lblNombre2.Name = "lblNombre2"
        Me.lblNombre2.Size = New System.Drawing.Size(192, 21)
        Me.lblNombre2.TabIndex = 9
        Me.lblNombre2.Text = "Tpv Net"
        Me.lblNombre2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNombre2.Visible = False
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVersion.Location = New System.Drawing.Point(299, 186)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 16)
        Me.lblVersion.TabIndex = 10
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRegistroEmpresa
        '
        Me.lblRegistroEmpresa.AutoSize = True
        Me.lblRegistroEmpresa.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistroEmpresa.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistroEmpresa.Location = New System.Drawing.Point(9, 173)
        Me.lblRegistroEmpresa.Name = "lblRegistroEmpresa"
        Me.lblRegistroEmpresa.Size = New System.Drawing.Size(0, 17)
        Me.lblRegistroEmpresa.TabIndex = 11
        Me.lblRegistroEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PiSplash
        '
        Me.PiSplash.BackColor = System.Drawing.Color.Transparent
        Me.PiSplash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PiSplash.Location = New System.Drawing.Point(0, 0)
        Me.PiSplash.Name = "PiSplash"
        Me.PiSplash.Size = New System.Drawing.Size(390, 242)
        Me.PiSplash.TabIndex = 12
        Me.PiSplash.TabStop = False
        '
        'lblRegistroText
        '
        Me.lblRegistroText.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistroText.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistroText.ForeColor = System.Drawing.Color.Black
        Me.lblRegistroText.Location = New System.Drawing.Point(9, 153)
        Me.lblRegistroText.Name = "lblRegistroText"
        Me.lblRegistroText.Size = New System.Drawing.Size(250, 16)
        Me.lblRegistroText.TabIndex = 13
        Me.lblRegistroText.UseCompatibleTextRendering = True
        '
        'lblVersionRev
        '
        Me.lblVersionRev.AutoSize = True
        Me.lblVersionRev.BackColor = System.Drawing.Color.Transparent
        Me.lblVersionRev.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionRev.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblVersionRev.Location = New System.Drawing.Point(329, 186)
        Me.lblVersionRev.Name = "lblVersionRev"
        Me.lblVersionRev.Size = New System.Drawing.Size(0, 17)
        Me.lblVersionRev.TabIndex = 14
        Me.lblVersionRev.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel1
        '
        Me.WiCLabel1.AutoSize = True
        Me.WiCLabel1.BackColor = System.Drawing.Color.Transparent
        Me.WiCLabel1.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WiCLabel1.Location = New System.Drawing.Point(240, 186)
        Me.WiCLabel1.Name = "WiCLabel1"
        Me.WiCLabel1.Size = New System.Drawing.Size(0, 16)
        Me.WiCLabel1.TabIndex = 15
        Me.WiCLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PESector
        '
        Me.PESector.Location = New System.Drawing.Point(253, 0)
        Me.PESector.Name = "PESector"
        Me.PESector.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PESector.Properties.Appearance.Options.UseBackColor = True
        Me.PESector.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PESector.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.PESector.Size = New System.Drawing.Size(137, 87)
        Me.PESector.TabIndex = 16
        '
        'SplashScreen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(390, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblRegistroText)
        Me.Controls.Add(Me.PESector)
        Me.Controls.Add(Me.WiCLabel1)
        Me.Controls.Add(Me.lblVersionRev)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblRegistroEmpresa)
        Me.Controls.Add(Me.lblRegistroUsuario)
        Me.Controls.Add(Me.PiSplash)
        Me.Controls.Add(Me.lblNombre2)
        Me.Controls.Add(Me.lblNombre1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "SplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TelviZa TPV Net"
        CType(Me.PiSplash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PESector.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
