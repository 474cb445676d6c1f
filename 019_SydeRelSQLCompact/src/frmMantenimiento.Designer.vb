<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMantenimiento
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMantenimiento))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.txtBase = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lbBase = New System.Windows.Forms.Label()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.btCompactar = New System.Windows.Forms.Button()
        Me.btReparar = New System.Windows.Forms.Button()
        Me.btCopia = New System.Windows.Forms.Button()
        Me.btSalir = New System.Windows.Forms.Button()
        Me.btFile = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "sdf"
        '
        'IL
        '
        Me.IL.ImageStream = CType(resources.GetObject("IL.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL.TransparentColor = System.Drawing.Color.Transparent
        Me.IL.Images.SetKeyName(0, "folder.png")
        Me.IL.Images.SetKeyName(1, "folder_closed.png")
        Me.IL.Images.SetKeyName(2, "table_sql.png")
        Me.IL.Images.SetKeyName(3, "document.png")
        Me.IL.Images.SetKeyName(4, "data_connection.png")
        Me.IL.Images.SetKeyName(5, "data_find.png")
        Me.IL.Images.SetKeyName(6, "data_ok.png")
        Me.IL.Images.SetKeyName(7, "key1.png")
        Me.IL.Images.SetKeyName(8, "table.png")
        Me.IL.Images.SetKeyName(9, "media_play_green.png")
        Me.IL.Images.SetKeyName(10, "document_refresh.png")
        '
        'txtBase
        '
        Me.txtBase.AcceptsReturn = True
        Me.txtBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBase.Location = New System.Drawing.Point(114, 8)
        Me.txtBase.Name = "txtBase"
        Me.txtBase.Size = New System.Drawing.Size(382, 22)
        Me.txtBase.TabIndex = 7
        '
        'txtPwd
        '
        Me.txtPwd.AcceptsReturn = True
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(114, 39)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(382, 22)
        Me.txtPwd.TabIndex = 8
        Me.txtPwd.UseSystemPasswordChar = True
        '
        'lbBase
        '
        Me.lbBase.AutoSize = True
        Me.lbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(12, 11)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(96, 16)
        Me.lbBase.TabIndex = 9
        Me.lbBase.Text = "Base de datos"
        '
        'lbPwd
        '
        Me.lbPwd.AutoSize = True
        Me.lbPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Location = New System.Drawing.Point(12, 42)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(68, 16)
        Me.lbPwd.TabIndex = 10
        Me.lbPwd.Text = "Password"
        '
        'btCompactar
        '
        Me.btCompactar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCompactar.Image = My.Resources.Resources.data_gear24
        Me.btCompactar.Location = New System.Drawing.Point(242, 102)
        Me.btCompactar.Name = "btCompactar"
        Me.btCompactar.Size = New System.Drawing.Size(97, 51)
        Me.btCompactar.TabIndex = 27
        Me.btCompactar.Text = "Compact"
        Me.btCompactar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCompactar.UseVisualStyleBackColor = True
        '
        'btReparar
        '
        Me.btReparar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReparar.Image = My.Resources.Resources.data_ok24
        Me.btReparar.Location = New System.Drawing.Point(130, 102)
        Me.btReparar.Name = "btReparar"
        Me.btReparar.Size = New System.Drawing.Size(97, 51)
        Me.btReparar.TabIndex = 26
        Me.btReparar.Text = "Repair"
        Me.btReparar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btReparar.UseVisualStyleBackColor = True
        '
        'btCopia
        '
        Me.btCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCopia.Image = My.Resources.Resources.data_copy24
        Me.btCopia.Location = New System.Drawing.Point(15, 102)
        Me.btCopia.Name = "btCopia"
        Me.btCopia.Size = New System.Drawing.Size(97, 51)
        Me.btCopia.TabIndex = 25
        Me.btCopia.Text = "Copy"
        Me.btCopia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCopia.UseVisualStyleBackColor = True
        '
        'btSalir
        '
        Me.btSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.Location = New System.Drawing.Point(430, 102)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(97, 51)
        Me.btSalir.TabIndex = 24
        Me.btSalir.Text = "Exit"
        Me.btSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btSalir.UseVisualStyleBackColor = True
        '
        'btFile
        '
        Me.btFile.ImageKey = "data_find.png"
        Me.btFile.ImageList = Me.IL
        Me.btFile.Location = New System.Drawing.Point(502, 8)
        Me.btFile.Name = "btFile"
        Me.btFile.Size = New System.Drawing.Size(25, 22)
        Me.btFile.TabIndex = 6
        Me.btFile.Text = "..."
        Me.btFile.UseVisualStyleBackColor = False
        '
        'frmMantenimiento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 166)
        Me.Controls.Add(Me.btCompactar)
        Me.Controls.Add(Me.btReparar)
        Me.Controls.Add(Me.btCopia)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.btFile)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtBase)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 200)
        Me.Name = "frmMantenimiento"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Compact Database Maintenance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btFile As System.Windows.Forms.Button
    Friend WithEvents txtBase As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents IL As System.Windows.Forms.ImageList
    Friend WithEvents btSalir As System.Windows.Forms.Button
    Friend WithEvents btCopia As System.Windows.Forms.Button
    Friend WithEvents btReparar As System.Windows.Forms.Button
    Friend WithEvents btCompactar As System.Windows.Forms.Button

End Class
