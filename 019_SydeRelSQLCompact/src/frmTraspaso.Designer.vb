<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTraspaso
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraspaso))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbBase = New System.Windows.Forms.ComboBox
        Me.txtNombre = New System.Windows.Forms.TextBox
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.txtDestino = New System.Windows.Forms.TextBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.cbServidor = New System.Windows.Forms.ComboBox
        Me.lbServidorE = New System.Windows.Forms.Label
        Me.lbSesionE = New System.Windows.Forms.Label
        Me.lbBase = New System.Windows.Forms.Label
        Me.lbPassword = New System.Windows.Forms.Label
        Me.lbRuta = New System.Windows.Forms.Label
        Me.lbBaseCom = New System.Windows.Forms.Label
        Me.txtPwdCompact = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btDirect = New System.Windows.Forms.Button
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog
        Me.txtTablas = New System.Windows.Forms.TextBox
        Me.btOpciones = New System.Windows.Forms.Button
        Me.btTraspasar = New System.Windows.Forms.Button
        Me.btSalir = New System.Windows.Forms.Button
        Me.pbTotal = New System.Windows.Forms.ProgressBar
        Me.lbInf = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(410, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(245, 25)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "________ DESTINO _______"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(94, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(247, 25)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "________ ORIGEN ________"
        '
        'cbBase
        '
        Me.cbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBase.FormattingEnabled = True
        Me.cbBase.Location = New System.Drawing.Point(87, 122)
        Me.cbBase.Name = "cbBase"
        Me.cbBase.Size = New System.Drawing.Size(243, 26)
        Me.cbBase.TabIndex = 47
        '
        'txtNombre
        '
        Me.txtNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Location = New System.Drawing.Point(415, 68)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(243, 24)
        Me.txtNombre.TabIndex = 50
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(87, 95)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(243, 24)
        Me.txtPwd.TabIndex = 45
        Me.txtPwd.UseSystemPasswordChar = True
        '
        'txtDestino
        '
        Me.txtDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestino.Location = New System.Drawing.Point(415, 41)
        Me.txtDestino.Name = "txtDestino"
        Me.txtDestino.Size = New System.Drawing.Size(217, 24)
        Me.txtDestino.TabIndex = 49
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(87, 68)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(243, 24)
        Me.txtUsuario.TabIndex = 43
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(87, 39)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(243, 26)
        Me.cbServidor.TabIndex = 41
        '
        'lbServidorE
        '
        Me.lbServidorE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidorE.Location = New System.Drawing.Point(14, 44)
        Me.lbServidorE.Name = "lbServidorE"
        Me.lbServidorE.Size = New System.Drawing.Size(56, 18)
        Me.lbServidorE.TabIndex = 40
        Me.lbServidorE.Text = "Servidor"
        '
        'lbSesionE
        '
        Me.lbSesionE.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSesionE.Location = New System.Drawing.Point(14, 72)
        Me.lbSesionE.Name = "lbSesionE"
        Me.lbSesionE.Size = New System.Drawing.Size(51, 18)
        Me.lbSesionE.TabIndex = 42
        Me.lbSesionE.Text = "Usuario"
        '
        'lbBase
        '
        Me.lbBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(14, 129)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(71, 18)
        Me.lbBase.TabIndex = 46
        Me.lbBase.Text = "Base Datos"
        '
        'lbPassword
        '
        Me.lbPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPassword.Location = New System.Drawing.Point(14, 103)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(63, 18)
        Me.lbPassword.TabIndex = 44
        Me.lbPassword.Text = "Password"
        '
        'lbRuta
        '
        Me.lbRuta.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRuta.Location = New System.Drawing.Point(345, 44)
        Me.lbRuta.Name = "lbRuta"
        Me.lbRuta.Size = New System.Drawing.Size(64, 18)
        Me.lbRuta.TabIndex = 53
        Me.lbRuta.Text = "Directorio"
        '
        'lbBaseCom
        '
        Me.lbBaseCom.AutoSize = True
        Me.lbBaseCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBaseCom.Location = New System.Drawing.Point(345, 72)
        Me.lbBaseCom.Name = "lbBaseCom"
        Me.lbBaseCom.Size = New System.Drawing.Size(53, 16)
        Me.lbBaseCom.TabIndex = 54
        Me.lbBaseCom.Text = "Nombre"
        '
        'txtPwdCompact
        '
        Me.txtPwdCompact.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwdCompact.Location = New System.Drawing.Point(415, 95)
        Me.txtPwdCompact.Name = "txtPwdCompact"
        Me.txtPwdCompact.Size = New System.Drawing.Size(243, 24)
        Me.txtPwdCompact.TabIndex = 56
        Me.txtPwdCompact.UseSystemPasswordChar = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(344, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 18)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Password"
        '
        'btDirect
        '
        Me.btDirect.Location = New System.Drawing.Point(633, 41)
        Me.btDirect.Name = "btDirect"
        Me.btDirect.Size = New System.Drawing.Size(25, 23)
        Me.btDirect.TabIndex = 57
        Me.btDirect.Text = "..."
        Me.btDirect.UseVisualStyleBackColor = True
        '
        'txtTablas
        '
        Me.txtTablas.Enabled = False
        Me.txtTablas.Location = New System.Drawing.Point(347, 128)
        Me.txtTablas.Multiline = True
        Me.txtTablas.Name = "txtTablas"
        Me.txtTablas.Size = New System.Drawing.Size(311, 51)
        Me.txtTablas.TabIndex = 146
        Me.txtTablas.Visible = False
        '
        'btOpciones
        '
        Me.btOpciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOpciones.Image = CType(resources.GetObject("btOpciones.Image"), System.Drawing.Image)
        Me.btOpciones.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btOpciones.Location = New System.Drawing.Point(673, 6)
        Me.btOpciones.Name = "btOpciones"
        Me.btOpciones.Size = New System.Drawing.Size(112, 56)
        Me.btOpciones.TabIndex = 150
        Me.btOpciones.Text = "Seleccionar tablas"
        Me.btOpciones.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btOpciones.UseVisualStyleBackColor = True
        '
        'btTraspasar
        '
        Me.btTraspasar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTraspasar.Image = CType(resources.GetObject("btTraspasar.Image"), System.Drawing.Image)
        Me.btTraspasar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btTraspasar.Location = New System.Drawing.Point(673, 68)
        Me.btTraspasar.Name = "btTraspasar"
        Me.btTraspasar.Size = New System.Drawing.Size(111, 75)
        Me.btTraspasar.TabIndex = 148
        Me.btTraspasar.Text = "Iniciar traspaso"
        Me.btTraspasar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btTraspasar.UseVisualStyleBackColor = True
        '
        'btSalir
        '
        Me.btSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.Location = New System.Drawing.Point(673, 174)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(111, 47)
        Me.btSalir.TabIndex = 153
        Me.btSalir.Text = "Salir"
        Me.btSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btSalir.UseVisualStyleBackColor = True
        '
        'pbTotal
        '
        Me.pbTotal.Location = New System.Drawing.Point(17, 204)
        Me.pbTotal.Name = "pbTotal"
        Me.pbTotal.Size = New System.Drawing.Size(642, 17)
        Me.pbTotal.TabIndex = 152
        Me.pbTotal.Visible = False
        '
        'lbInf
        '
        Me.lbInf.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInf.Location = New System.Drawing.Point(21, 183)
        Me.lbInf.Name = "lbInf"
        Me.lbInf.Size = New System.Drawing.Size(637, 18)
        Me.lbInf.TabIndex = 154
        Me.lbInf.Text = "Mens"
        Me.lbInf.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbInf.Visible = False
        '
        'frmTraspaso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 234)
        Me.Controls.Add(Me.lbInf)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.pbTotal)
        Me.Controls.Add(Me.btOpciones)
        Me.Controls.Add(Me.btTraspasar)
        Me.Controls.Add(Me.txtTablas)
        Me.Controls.Add(Me.btDirect)
        Me.Controls.Add(Me.txtPwdCompact)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbBaseCom)
        Me.Controls.Add(Me.lbRuta)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbBase)
        Me.Controls.Add(Me.txtNombre)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtDestino)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbServidorE)
        Me.Controls.Add(Me.lbSesionE)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPassword)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmTraspaso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MDF to SDF database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbBase As System.Windows.Forms.ComboBox
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtDestino As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents lbServidorE As System.Windows.Forms.Label
    Friend WithEvents lbSesionE As System.Windows.Forms.Label
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents lbRuta As System.Windows.Forms.Label
    Friend WithEvents lbBaseCom As System.Windows.Forms.Label
    Friend WithEvents txtPwdCompact As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btDirect As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtTablas As System.Windows.Forms.TextBox
    Friend WithEvents btOpciones As System.Windows.Forms.Button
    Friend WithEvents btTraspasar As System.Windows.Forms.Button
    Friend WithEvents btSalir As System.Windows.Forms.Button
    Friend WithEvents pbTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents lbInf As System.Windows.Forms.Label
End Class
