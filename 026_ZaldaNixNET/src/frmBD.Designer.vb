<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBD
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBD))
        Me.cbBases = New System.Windows.Forms.ComboBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.cbServidor = New System.Windows.Forms.ComboBox()
        Me.lbBase = New System.Windows.Forms.Label()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.lbUsuario = New System.Windows.Forms.Label()
        Me.lbServidor = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PiAccion = New System.Windows.Forms.PictureBox()
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.txtRestauracion = New System.Windows.Forms.TextBox()
        Me.txtUbicacion = New System.Windows.Forms.TextBox()
        Me.lbRes = New System.Windows.Forms.Label()
        Me.lbUbicacion = New System.Windows.Forms.Label()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.BtCopia = New System.Windows.Forms.Button()
        Me.BtRes = New System.Windows.Forms.Button()
        Me.FolderD = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.lbNombre = New System.Windows.Forms.Label()
        Me.FileD = New System.Windows.Forms.OpenFileDialog()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiAccion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbBases
        '
        Me.cbBases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.FormattingEnabled = True
        Me.cbBases.Location = New System.Drawing.Point(230, 152)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Size = New System.Drawing.Size(276, 24)
        Me.cbBases.TabIndex = 109
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(158, 80)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(348, 22)
        Me.txtPwd.TabIndex = 108
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(158, 50)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(348, 22)
        Me.txtUsuario.TabIndex = 107
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(158, 20)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(348, 24)
        Me.cbServidor.TabIndex = 106
        '
        'lbBase
        '
        Me.lbBase.AutoSize = True
        Me.lbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(77, 159)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(147, 15)
        Me.lbBase.TabIndex = 105
        Me.lbBase.Text = "Base datos a eliminar"
        '
        'lbPwd
        '
        Me.lbPwd.AutoSize = True
        Me.lbPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Location = New System.Drawing.Point(77, 87)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(69, 15)
        Me.lbPwd.TabIndex = 104
        Me.lbPwd.Text = "Password"
        '
        'lbUsuario
        '
        Me.lbUsuario.AutoSize = True
        Me.lbUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Location = New System.Drawing.Point(77, 57)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(57, 15)
        Me.lbUsuario.TabIndex = 103
        Me.lbUsuario.Text = "Usuario"
        '
        'lbServidor
        '
        Me.lbServidor.AutoSize = True
        Me.lbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(77, 27)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(60, 15)
        Me.lbServidor.TabIndex = 102
        Me.lbServidor.Text = "Servidor"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 110
        Me.PictureBox1.TabStop = False
        '
        'PiAccion
        '
        Me.PiAccion.Location = New System.Drawing.Point(12, 152)
        Me.PiAccion.Name = "PiAccion"
        Me.PiAccion.Size = New System.Drawing.Size(48, 48)
        Me.PiAccion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiAccion.TabIndex = 111
        Me.PiAccion.TabStop = False
        '
        'IL
        '
        Me.IL.ImageStream = CType(resources.GetObject("IL.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL.TransparentColor = System.Drawing.Color.Transparent
        Me.IL.Images.SetKeyName(0, "Separar")
        Me.IL.Images.SetKeyName(1, "Adjuntar")
        Me.IL.Images.SetKeyName(2, "Nueva")
        Me.IL.Images.SetKeyName(3, "Guardar")
        Me.IL.Images.SetKeyName(4, "Eliminar")
        Me.IL.Images.SetKeyName(5, "Restaurar")
        '
        'txtRestauracion
        '
        Me.txtRestauracion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRestauracion.Location = New System.Drawing.Point(230, 212)
        Me.txtRestauracion.Name = "txtRestauracion"
        Me.txtRestauracion.Size = New System.Drawing.Size(276, 22)
        Me.txtRestauracion.TabIndex = 115
        '
        'txtUbicacion
        '
        Me.txtUbicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUbicacion.Location = New System.Drawing.Point(230, 182)
        Me.txtUbicacion.Name = "txtUbicacion"
        Me.txtUbicacion.Size = New System.Drawing.Size(276, 22)
        Me.txtUbicacion.TabIndex = 114
        '
        'lbRes
        '
        Me.lbRes.AutoSize = True
        Me.lbRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRes.Location = New System.Drawing.Point(77, 219)
        Me.lbRes.Name = "lbRes"
        Me.lbRes.Size = New System.Drawing.Size(129, 15)
        Me.lbRes.TabIndex = 113
        Me.lbRes.Text = "Restaurar copia en"
        '
        'lbUbicacion
        '
        Me.lbUbicacion.AutoSize = True
        Me.lbUbicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUbicacion.Location = New System.Drawing.Point(77, 189)
        Me.lbUbicacion.Name = "lbUbicacion"
        Me.lbUbicacion.Size = New System.Drawing.Size(114, 15)
        Me.lbUbicacion.TabIndex = 112
        Me.lbUbicacion.Text = "Ubicación  copia"
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(440, 255)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 51)
        Me.BtCancelar.TabIndex = 117
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(322, 255)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 116
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'BtCopia
        '
        Me.BtCopia.Image = CType(resources.GetObject("BtCopia.Image"), System.Drawing.Image)
        Me.BtCopia.Location = New System.Drawing.Point(512, 181)
        Me.BtCopia.Name = "BtCopia"
        Me.BtCopia.Size = New System.Drawing.Size(25, 23)
        Me.BtCopia.TabIndex = 118
        Me.BtCopia.UseVisualStyleBackColor = True
        '
        'BtRes
        '
        Me.BtRes.Image = CType(resources.GetObject("BtRes.Image"), System.Drawing.Image)
        Me.BtRes.Location = New System.Drawing.Point(512, 211)
        Me.BtRes.Name = "BtRes"
        Me.BtRes.Size = New System.Drawing.Size(25, 23)
        Me.BtRes.TabIndex = 119
        Me.BtRes.UseVisualStyleBackColor = True
        '
        'FolderD
        '
        Me.FolderD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'txtNombre
        '
        Me.txtNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Location = New System.Drawing.Point(230, 153)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(276, 22)
        Me.txtNombre.TabIndex = 121
        '
        'lbNombre
        '
        Me.lbNombre.AutoSize = True
        Me.lbNombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombre.Location = New System.Drawing.Point(77, 159)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(129, 15)
        Me.lbNombre.TabIndex = 120
        Me.lbNombre.Text = "Nombre de la base"
        '
        'frmBD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 316)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtNombre)
        Me.Controls.Add(Me.lbNombre)
        Me.Controls.Add(Me.BtRes)
        Me.Controls.Add(Me.BtCopia)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.txtRestauracion)
        Me.Controls.Add(Me.txtUbicacion)
        Me.Controls.Add(Me.lbRes)
        Me.Controls.Add(Me.lbUbicacion)
        Me.Controls.Add(Me.PiAccion)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.lbUsuario)
        Me.Controls.Add(Me.lbServidor)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.Name = "frmBD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBD"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiAccion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbBases As System.Windows.Forms.ComboBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbUsuario As System.Windows.Forms.Label
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PiAccion As System.Windows.Forms.PictureBox
    Private WithEvents IL As System.Windows.Forms.ImageList
    Friend WithEvents txtRestauracion As System.Windows.Forms.TextBox
    Friend WithEvents txtUbicacion As System.Windows.Forms.TextBox
    Friend WithEvents lbRes As System.Windows.Forms.Label
    Friend WithEvents lbUbicacion As System.Windows.Forms.Label
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents BtCopia As System.Windows.Forms.Button
    Friend WithEvents BtRes As System.Windows.Forms.Button
    Friend WithEvents FolderD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lbNombre As System.Windows.Forms.Label
    Friend WithEvents FileD As System.Windows.Forms.OpenFileDialog
End Class
