<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManagement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManagement))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btConectar = New System.Windows.Forms.Button()
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.btFile = New System.Windows.Forms.Button()
        Me.txtBase = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lbBase = New System.Windows.Forms.Label()
        Me.lbPwd = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.TVTablas = New System.Windows.Forms.TreeView()
        Me.btPlay = New System.Windows.Forms.Button()
        Me.btSQL = New System.Windows.Forms.Button()
        Me.txtSQL = New System.Windows.Forms.TextBox()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.lbUltimaTabla = New System.Windows.Forms.Label()
        Me.BarraEstado = New System.Windows.Forms.StatusStrip()
        Me.FilasDatatable = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btSalir = New System.Windows.Forms.Button()
        Me.btRefresh = New System.Windows.Forms.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "sdf"
        '
        'btConectar
        '
        Me.btConectar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btConectar.ImageKey = "data_connection.png"
        Me.btConectar.ImageList = Me.IL
        Me.btConectar.Location = New System.Drawing.Point(15, 70)
        Me.btConectar.Name = "btConectar"
        Me.btConectar.Size = New System.Drawing.Size(29, 24)
        Me.btConectar.TabIndex = 3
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
        Me.txtPwd.Size = New System.Drawing.Size(327, 22)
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
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        Me.DGV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.GridColor = System.Drawing.SystemColors.ButtonFace
        Me.DGV.Location = New System.Drawing.Point(354, 96)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(426, 445)
        Me.DGV.TabIndex = 13
        '
        'TVTablas
        '
        Me.TVTablas.ImageIndex = 0
        Me.TVTablas.ImageList = Me.IL
        Me.TVTablas.Location = New System.Drawing.Point(15, 96)
        Me.TVTablas.Name = "TVTablas"
        Me.TVTablas.SelectedImageIndex = 0
        Me.TVTablas.Size = New System.Drawing.Size(322, 445)
        Me.TVTablas.TabIndex = 15
        '
        'btPlay
        '
        Me.btPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPlay.ImageKey = "media_play_green.png"
        Me.btPlay.ImageList = Me.IL
        Me.btPlay.Location = New System.Drawing.Point(396, 69)
        Me.btPlay.Name = "btPlay"
        Me.btPlay.Size = New System.Drawing.Size(38, 24)
        Me.btPlay.TabIndex = 17
        Me.btPlay.UseVisualStyleBackColor = False
        '
        'btSQL
        '
        Me.btSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSQL.ImageKey = "(ninguno)"
        Me.btSQL.ImageList = Me.IL
        Me.btSQL.Location = New System.Drawing.Point(354, 69)
        Me.btSQL.Name = "btSQL"
        Me.btSQL.Size = New System.Drawing.Size(38, 24)
        Me.btSQL.TabIndex = 18
        Me.btSQL.Text = "SQL"
        Me.btSQL.UseVisualStyleBackColor = False
        '
        'txtSQL
        '
        Me.txtSQL.Location = New System.Drawing.Point(354, 96)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSQL.Size = New System.Drawing.Size(426, 77)
        Me.txtSQL.TabIndex = 19
        Me.txtSQL.Visible = False
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(354, 454)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtError.Size = New System.Drawing.Size(426, 87)
        Me.txtError.TabIndex = 20
        Me.txtError.Visible = False
        '
        'lbUltimaTabla
        '
        Me.lbUltimaTabla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUltimaTabla.Location = New System.Drawing.Point(468, 76)
        Me.lbUltimaTabla.Name = "lbUltimaTabla"
        Me.lbUltimaTabla.Size = New System.Drawing.Size(312, 17)
        Me.lbUltimaTabla.TabIndex = 22
        Me.lbUltimaTabla.Text = "fdsfdsfs"
        Me.lbUltimaTabla.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BarraEstado
        '
        Me.BarraEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilasDatatable})
        Me.BarraEstado.Location = New System.Drawing.Point(0, 544)
        Me.BarraEstado.Name = "BarraEstado"
        Me.BarraEstado.Size = New System.Drawing.Size(792, 22)
        Me.BarraEstado.TabIndex = 23
        '
        'FilasDatatable
        '
        Me.FilasDatatable.Name = "FilasDatatable"
        Me.FilasDatatable.Size = New System.Drawing.Size(0, 17)
        '
        'btSalir
        '
        Me.btSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.Location = New System.Drawing.Point(683, 8)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(97, 51)
        Me.btSalir.TabIndex = 24
        Me.btSalir.Text = "Salir"
        Me.btSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btSalir.UseVisualStyleBackColor = True
        '
        'btRefresh
        '
        Me.btRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefresh.ImageIndex = 10
        Me.btRefresh.ImageList = Me.IL
        Me.btRefresh.Location = New System.Drawing.Point(50, 71)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Size = New System.Drawing.Size(29, 24)
        Me.btRefresh.TabIndex = 25
        Me.btRefresh.UseVisualStyleBackColor = False
        '
        'frmManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.btRefresh)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.BarraEstado)
        Me.Controls.Add(Me.lbUltimaTabla)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.txtSQL)
        Me.Controls.Add(Me.btSQL)
        Me.Controls.Add(Me.btPlay)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.btFile)
        Me.Controls.Add(Me.btConectar)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtBase)
        Me.Controls.Add(Me.TVTablas)
        Me.Controls.Add(Me.DGV)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmManagement"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SQL Compact Management"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraEstado.ResumeLayout(False)
        Me.BarraEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btConectar As System.Windows.Forms.Button
    Friend WithEvents btFile As System.Windows.Forms.Button
    Friend WithEvents txtBase As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents IL As System.Windows.Forms.ImageList
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents TVTablas As System.Windows.Forms.TreeView
    Friend WithEvents btPlay As System.Windows.Forms.Button
    Friend WithEvents btSQL As System.Windows.Forms.Button
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lbUltimaTabla As System.Windows.Forms.Label
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents FilasDatatable As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btSalir As System.Windows.Forms.Button
    Friend WithEvents btRefresh As System.Windows.Forms.Button

End Class
