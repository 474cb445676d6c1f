<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopiaPersonalizada
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopiaPersonalizada))
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.Line3 = New System.Windows.Forms.Label
        Me.txtTablas = New System.Windows.Forms.TextBox
        Me.cbBases = New System.Windows.Forms.ComboBox
        Me.lbNombre = New System.Windows.Forms.Label
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.cbServidor = New System.Windows.Forms.ComboBox
        Me.lbPwd = New System.Windows.Forms.Label
        Me.lbUsuario = New System.Windows.Forms.Label
        Me.lbServidor = New System.Windows.Forms.Label
        Me.btTablas = New System.Windows.Forms.Button
        Me.txtNombreCopia = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btRutaPer = New System.Windows.Forms.Button
        Me.txtUbicacion = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.BD = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(451, 158)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 31
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(344, 157)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 30
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'Line3
        '
        Me.Line3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line3.Location = New System.Drawing.Point(11, 148)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(537, 3)
        Me.Line3.TabIndex = 33
        '
        'txtTablas
        '
        Me.txtTablas.Enabled = False
        Me.txtTablas.Location = New System.Drawing.Point(11, 157)
        Me.txtTablas.Multiline = True
        Me.txtTablas.Name = "txtTablas"
        Me.txtTablas.Size = New System.Drawing.Size(310, 51)
        Me.txtTablas.TabIndex = 145
        Me.txtTablas.Visible = False
        '
        'cbBases
        '
        Me.cbBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.FormattingEnabled = True
        Me.cbBases.Location = New System.Drawing.Point(370, 44)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Size = New System.Drawing.Size(175, 24)
        Me.cbBases.TabIndex = 144
        '
        'lbNombre
        '
        Me.lbNombre.AutoSize = True
        Me.lbNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre.Location = New System.Drawing.Point(291, 48)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(80, 16)
        Me.lbNombre.TabIndex = 143
        Me.lbNombre.Text = "Base datos:"
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(370, 16)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(175, 22)
        Me.txtPwd.TabIndex = 142
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(86, 44)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(175, 22)
        Me.txtUsuario.TabIndex = 141
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(86, 16)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(175, 24)
        Me.cbServidor.TabIndex = 140
        '
        'lbPwd
        '
        Me.lbPwd.AutoSize = True
        Me.lbPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Location = New System.Drawing.Point(291, 24)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(71, 16)
        Me.lbPwd.TabIndex = 139
        Me.lbPwd.Text = "Password:"
        '
        'lbUsuario
        '
        Me.lbUsuario.AutoSize = True
        Me.lbUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Location = New System.Drawing.Point(12, 48)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(58, 16)
        Me.lbUsuario.TabIndex = 138
        Me.lbUsuario.Text = "Usuario:"
        '
        'lbServidor
        '
        Me.lbServidor.AutoSize = True
        Me.lbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(12, 24)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(62, 16)
        Me.lbServidor.TabIndex = 137
        Me.lbServidor.Text = "Servidor:"
        '
        'btTablas
        '
        Me.btTablas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTablas.Location = New System.Drawing.Point(414, 108)
        Me.btTablas.Name = "btTablas"
        Me.btTablas.Size = New System.Drawing.Size(131, 24)
        Me.btTablas.TabIndex = 136
        Me.btTablas.Text = "Selección de tablas"
        Me.btTablas.UseVisualStyleBackColor = True
        '
        'txtNombreCopia
        '
        Me.txtNombreCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombreCopia.Location = New System.Drawing.Point(85, 110)
        Me.txtNombreCopia.Name = "txtNombreCopia"
        Me.txtNombreCopia.Size = New System.Drawing.Size(323, 22)
        Me.txtNombreCopia.TabIndex = 135
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 134
        Me.Label6.Text = "Nombre:"
        '
        'btRutaPer
        '
        Me.btRutaPer.Image = CType(resources.GetObject("btRutaPer.Image"), System.Drawing.Image)
        Me.btRutaPer.Location = New System.Drawing.Point(520, 81)
        Me.btRutaPer.Name = "btRutaPer"
        Me.btRutaPer.Size = New System.Drawing.Size(25, 23)
        Me.btRutaPer.TabIndex = 133
        Me.btRutaPer.UseVisualStyleBackColor = True
        '
        'txtUbicacion
        '
        Me.txtUbicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUbicacion.Location = New System.Drawing.Point(85, 82)
        Me.txtUbicacion.Name = "txtUbicacion"
        Me.txtUbicacion.Size = New System.Drawing.Size(429, 22)
        Me.txtUbicacion.TabIndex = 132
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 131
        Me.Label5.Text = "Ubicación:"
        '
        'BD
        '
        Me.BD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'frmCopiaPersonalizada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(560, 219)
        Me.Controls.Add(Me.txtTablas)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.lbNombre)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.lbUsuario)
        Me.Controls.Add(Me.lbServidor)
        Me.Controls.Add(Me.btTablas)
        Me.Controls.Add(Me.txtNombreCopia)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btRutaPer)
        Me.Controls.Add(Me.txtUbicacion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Line3)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopiaPersonalizada"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copias personalizadas"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents Line3 As System.Windows.Forms.Label
    Friend WithEvents txtTablas As System.Windows.Forms.TextBox
    Friend WithEvents cbBases As System.Windows.Forms.ComboBox
    Friend WithEvents lbNombre As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbUsuario As System.Windows.Forms.Label
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents btTablas As System.Windows.Forms.Button
    Friend WithEvents txtNombreCopia As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btRutaPer As System.Windows.Forms.Button
    Friend WithEvents txtUbicacion As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BD As System.Windows.Forms.FolderBrowserDialog
End Class
