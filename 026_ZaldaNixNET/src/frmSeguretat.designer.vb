Partial Class frmSeguretat
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeguretat))
        Me.TabSeguretat = New System.Windows.Forms.TabControl
        Me.TabUsuarios = New System.Windows.Forms.TabPage
        Me.GridControlPermisosUsuario = New System.Windows.Forms.DataGridView
        Me.ListUsuarios = New System.Windows.Forms.ListView
        Me.CheckBoxExpandirPermisosUsuario = New System.Windows.Forms.CheckBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.LabelMiembroDe = New System.Windows.Forms.Label
        Me.ListGruposUsuario = New System.Windows.Forms.ListView
        Me.TabGrupos = New System.Windows.Forms.TabPage
        Me.GridControlPermisosGrupo = New System.Windows.Forms.DataGridView
        Me.CheckBoxExpandirPermisosGrupo = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelUsuarioDe = New System.Windows.Forms.Label
        Me.ListUsuariosGrupo = New System.Windows.Forms.ListView
        Me.ListGrupos = New System.Windows.Forms.ListView
        Me.TabTraspaso = New System.Windows.Forms.TabPage
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.btTraspasarSeguridad = New System.Windows.Forms.Button
        Me.LabelEmpresa = New System.Windows.Forms.Label
        Me.LabelEmpresaOrigen = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ListaEmpresas = New System.Windows.Forms.ListView
        Me.btSalir = New System.Windows.Forms.Button
        Me.btGrabar = New System.Windows.Forms.Button
        Me.btCopiar = New System.Windows.Forms.Button
        Me.btNuevo = New System.Windows.Forms.Button
        Me.btEliminar = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckBoxActivarSeguretat = New System.Windows.Forms.CheckBox
        Me.TabSeguretat.SuspendLayout()
        Me.TabUsuarios.SuspendLayout()
        CType(Me.GridControlPermisosUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGrupos.SuspendLayout()
        CType(Me.GridControlPermisosGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTraspaso.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabSeguretat
        '
        Me.TabSeguretat.Controls.Add(Me.TabUsuarios)
        Me.TabSeguretat.Controls.Add(Me.TabGrupos)
        Me.TabSeguretat.Controls.Add(Me.TabTraspaso)
        Me.TabSeguretat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TabSeguretat.Location = New System.Drawing.Point(13, 15)
        Me.TabSeguretat.Name = "TabSeguretat"
        Me.TabSeguretat.SelectedIndex = 0
        Me.TabSeguretat.Size = New System.Drawing.Size(760, 495)
        Me.TabSeguretat.TabIndex = 0
        '
        'TabUsuarios
        '
        Me.TabUsuarios.Controls.Add(Me.GridControlPermisosUsuario)
        Me.TabUsuarios.Controls.Add(Me.ListUsuarios)
        Me.TabUsuarios.Controls.Add(Me.CheckBoxExpandirPermisosUsuario)
        Me.TabUsuarios.Controls.Add(Me.Label58)
        Me.TabUsuarios.Controls.Add(Me.LabelMiembroDe)
        Me.TabUsuarios.Controls.Add(Me.ListGruposUsuario)
        Me.TabUsuarios.Location = New System.Drawing.Point(4, 25)
        Me.TabUsuarios.Name = "TabUsuarios"
        Me.TabUsuarios.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUsuarios.Size = New System.Drawing.Size(752, 466)
        Me.TabUsuarios.TabIndex = 0
        Me.TabUsuarios.Text = "Usuarios"
        Me.TabUsuarios.UseVisualStyleBackColor = True
        '
        'GridControlPermisosUsuario
        '
        Me.GridControlPermisosUsuario.AllowUserToAddRows = False
        Me.GridControlPermisosUsuario.AllowUserToDeleteRows = False
        Me.GridControlPermisosUsuario.AllowUserToResizeRows = False
        Me.GridControlPermisosUsuario.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GridControlPermisosUsuario.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridControlPermisosUsuario.GridColor = System.Drawing.SystemColors.Control
        Me.GridControlPermisosUsuario.Location = New System.Drawing.Point(301, 26)
        Me.GridControlPermisosUsuario.MultiSelect = False
        Me.GridControlPermisosUsuario.Name = "GridControlPermisosUsuario"
        Me.GridControlPermisosUsuario.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GridControlPermisosUsuario.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridControlPermisosUsuario.Size = New System.Drawing.Size(443, 429)
        Me.GridControlPermisosUsuario.TabIndex = 190
        '
        'ListUsuarios
        '
        Me.ListUsuarios.FullRowSelect = True
        Me.ListUsuarios.HideSelection = False
        Me.ListUsuarios.Location = New System.Drawing.Point(13, 26)
        Me.ListUsuarios.MultiSelect = False
        Me.ListUsuarios.Name = "ListUsuarios"
        Me.ListUsuarios.ShowItemToolTips = True
        Me.ListUsuarios.Size = New System.Drawing.Size(275, 200)
        Me.ListUsuarios.TabIndex = 186
        Me.ListUsuarios.UseCompatibleStateImageBehavior = False
        Me.ListUsuarios.View = System.Windows.Forms.View.Details
        '
        'CheckBoxExpandirPermisosUsuario
        '
        Me.CheckBoxExpandirPermisosUsuario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxExpandirPermisosUsuario.Location = New System.Drawing.Point(595, 6)
        Me.CheckBoxExpandirPermisosUsuario.Name = "CheckBoxExpandirPermisosUsuario"
        Me.CheckBoxExpandirPermisosUsuario.Size = New System.Drawing.Size(150, 20)
        Me.CheckBoxExpandirPermisosUsuario.TabIndex = 185
        Me.CheckBoxExpandirPermisosUsuario.Text = "Expandir permisos"
        Me.CheckBoxExpandirPermisosUsuario.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label58.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label58.Location = New System.Drawing.Point(298, 7)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(65, 16)
        Me.Label58.TabIndex = 183
        Me.Label58.Text = "Permisos"
        '
        'LabelMiembroDe
        '
        Me.LabelMiembroDe.AutoSize = True
        Me.LabelMiembroDe.Location = New System.Drawing.Point(10, 236)
        Me.LabelMiembroDe.Name = "LabelMiembroDe"
        Me.LabelMiembroDe.Size = New System.Drawing.Size(174, 16)
        Me.LabelMiembroDe.TabIndex = 40
        Me.LabelMiembroDe.Tag = "Grupos a los que pertenece"
        Me.LabelMiembroDe.Text = "Grupos a los que pertenece"
        '
        'ListGruposUsuario
        '
        Me.ListGruposUsuario.FullRowSelect = True
        Me.ListGruposUsuario.HideSelection = False
        Me.ListGruposUsuario.Location = New System.Drawing.Point(13, 255)
        Me.ListGruposUsuario.MultiSelect = False
        Me.ListGruposUsuario.Name = "ListGruposUsuario"
        Me.ListGruposUsuario.ShowItemToolTips = True
        Me.ListGruposUsuario.Size = New System.Drawing.Size(275, 200)
        Me.ListGruposUsuario.TabIndex = 41
        Me.ListGruposUsuario.UseCompatibleStateImageBehavior = False
        Me.ListGruposUsuario.View = System.Windows.Forms.View.Details
        '
        'TabGrupos
        '
        Me.TabGrupos.Controls.Add(Me.GridControlPermisosGrupo)
        Me.TabGrupos.Controls.Add(Me.CheckBoxExpandirPermisosGrupo)
        Me.TabGrupos.Controls.Add(Me.Label2)
        Me.TabGrupos.Controls.Add(Me.LabelUsuarioDe)
        Me.TabGrupos.Controls.Add(Me.ListUsuariosGrupo)
        Me.TabGrupos.Controls.Add(Me.ListGrupos)
        Me.TabGrupos.Location = New System.Drawing.Point(4, 25)
        Me.TabGrupos.Name = "TabGrupos"
        Me.TabGrupos.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGrupos.Size = New System.Drawing.Size(752, 466)
        Me.TabGrupos.TabIndex = 1
        Me.TabGrupos.Text = "Grupos"
        Me.TabGrupos.UseVisualStyleBackColor = True
        '
        'GridControlPermisosGrupo
        '
        Me.GridControlPermisosGrupo.AllowUserToAddRows = False
        Me.GridControlPermisosGrupo.AllowUserToDeleteRows = False
        Me.GridControlPermisosGrupo.AllowUserToResizeRows = False
        Me.GridControlPermisosGrupo.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GridControlPermisosGrupo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GridControlPermisosGrupo.GridColor = System.Drawing.SystemColors.Control
        Me.GridControlPermisosGrupo.Location = New System.Drawing.Point(301, 26)
        Me.GridControlPermisosGrupo.MultiSelect = False
        Me.GridControlPermisosGrupo.Name = "GridControlPermisosGrupo"
        Me.GridControlPermisosGrupo.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GridControlPermisosGrupo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GridControlPermisosGrupo.Size = New System.Drawing.Size(443, 429)
        Me.GridControlPermisosGrupo.TabIndex = 189
        '
        'CheckBoxExpandirPermisosGrupo
        '
        Me.CheckBoxExpandirPermisosGrupo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxExpandirPermisosGrupo.Location = New System.Drawing.Point(595, 6)
        Me.CheckBoxExpandirPermisosGrupo.Name = "CheckBoxExpandirPermisosGrupo"
        Me.CheckBoxExpandirPermisosGrupo.Size = New System.Drawing.Size(150, 20)
        Me.CheckBoxExpandirPermisosGrupo.TabIndex = 187
        Me.CheckBoxExpandirPermisosGrupo.Text = "Expandir permisos"
        Me.CheckBoxExpandirPermisosGrupo.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label2.Location = New System.Drawing.Point(298, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 186
        Me.Label2.Text = "Permisos"
        '
        'LabelUsuarioDe
        '
        Me.LabelUsuarioDe.AutoSize = True
        Me.LabelUsuarioDe.Location = New System.Drawing.Point(10, 236)
        Me.LabelUsuarioDe.Name = "LabelUsuarioDe"
        Me.LabelUsuarioDe.Size = New System.Drawing.Size(122, 16)
        Me.LabelUsuarioDe.TabIndex = 43
        Me.LabelUsuarioDe.Tag = "Usuarios del grupo"
        Me.LabelUsuarioDe.Text = "Usuarios del grupo"
        '
        'ListUsuariosGrupo
        '
        Me.ListUsuariosGrupo.FullRowSelect = True
        Me.ListUsuariosGrupo.HideSelection = False
        Me.ListUsuariosGrupo.Location = New System.Drawing.Point(13, 255)
        Me.ListUsuariosGrupo.MultiSelect = False
        Me.ListUsuariosGrupo.Name = "ListUsuariosGrupo"
        Me.ListUsuariosGrupo.ShowItemToolTips = True
        Me.ListUsuariosGrupo.Size = New System.Drawing.Size(275, 200)
        Me.ListUsuariosGrupo.TabIndex = 42
        Me.ListUsuariosGrupo.UseCompatibleStateImageBehavior = False
        Me.ListUsuariosGrupo.View = System.Windows.Forms.View.Details
        '
        'ListGrupos
        '
        Me.ListGrupos.FullRowSelect = True
        Me.ListGrupos.HideSelection = False
        Me.ListGrupos.Location = New System.Drawing.Point(13, 26)
        Me.ListGrupos.MultiSelect = False
        Me.ListGrupos.Name = "ListGrupos"
        Me.ListGrupos.ShowItemToolTips = True
        Me.ListGrupos.Size = New System.Drawing.Size(275, 200)
        Me.ListGrupos.TabIndex = 40
        Me.ListGrupos.UseCompatibleStateImageBehavior = False
        Me.ListGrupos.View = System.Windows.Forms.View.Details
        '
        'TabTraspaso
        '
        Me.TabTraspaso.Controls.Add(Me.ProgressBar1)
        Me.TabTraspaso.Controls.Add(Me.LabelInfo)
        Me.TabTraspaso.Controls.Add(Me.btTraspasarSeguridad)
        Me.TabTraspaso.Controls.Add(Me.LabelEmpresa)
        Me.TabTraspaso.Controls.Add(Me.LabelEmpresaOrigen)
        Me.TabTraspaso.Controls.Add(Me.Label3)
        Me.TabTraspaso.Controls.Add(Me.ListaEmpresas)
        Me.TabTraspaso.Location = New System.Drawing.Point(4, 25)
        Me.TabTraspaso.Name = "TabTraspaso"
        Me.TabTraspaso.Size = New System.Drawing.Size(752, 466)
        Me.TabTraspaso.TabIndex = 2
        Me.TabTraspaso.Text = "Traspaso"
        Me.TabTraspaso.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(13, 423)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(292, 18)
        Me.ProgressBar1.TabIndex = 193
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.Location = New System.Drawing.Point(13, 404)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(77, 16)
        Me.LabelInfo.TabIndex = 192
        Me.LabelInfo.Tag = ""
        Me.LabelInfo.Text = "Información"
        '
        'btTraspasarSeguridad
        '
        Me.btTraspasarSeguridad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTraspasarSeguridad.Image = CType(resources.GetObject("btTraspasarSeguridad.Image"), System.Drawing.Image)
        Me.btTraspasarSeguridad.Location = New System.Drawing.Point(111, 179)
        Me.btTraspasarSeguridad.Name = "btTraspasarSeguridad"
        Me.btTraspasarSeguridad.Size = New System.Drawing.Size(100, 50)
        Me.btTraspasarSeguridad.TabIndex = 191
        Me.btTraspasarSeguridad.TabStop = False
        Me.btTraspasarSeguridad.Text = "Traspasar"
        Me.btTraspasarSeguridad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btTraspasarSeguridad.UseVisualStyleBackColor = True
        '
        'LabelEmpresa
        '
        Me.LabelEmpresa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelEmpresa.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelEmpresa.Location = New System.Drawing.Point(13, 106)
        Me.LabelEmpresa.Name = "LabelEmpresa"
        Me.LabelEmpresa.Size = New System.Drawing.Size(292, 19)
        Me.LabelEmpresa.TabIndex = 190
        Me.LabelEmpresa.Tag = ""
        Me.LabelEmpresa.Text = "Empresa"
        Me.LabelEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelEmpresaOrigen
        '
        Me.LabelEmpresaOrigen.AutoSize = True
        Me.LabelEmpresaOrigen.Location = New System.Drawing.Point(13, 87)
        Me.LabelEmpresaOrigen.Name = "LabelEmpresaOrigen"
        Me.LabelEmpresaOrigen.Size = New System.Drawing.Size(104, 16)
        Me.LabelEmpresaOrigen.TabIndex = 189
        Me.LabelEmpresaOrigen.Tag = ""
        Me.LabelEmpresaOrigen.Text = "Empresa origen"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(292, 44)
        Me.Label3.TabIndex = 188
        Me.Label3.Tag = ""
        Me.Label3.Text = "Seleccione la/s empresa/s a las que desee transferir el sistema de seguridad"
        '
        'ListaEmpresas
        '
        Me.ListaEmpresas.FullRowSelect = True
        Me.ListaEmpresas.HideSelection = False
        Me.ListaEmpresas.Location = New System.Drawing.Point(333, 28)
        Me.ListaEmpresas.Name = "ListaEmpresas"
        Me.ListaEmpresas.ShowItemToolTips = True
        Me.ListaEmpresas.Size = New System.Drawing.Size(408, 414)
        Me.ListaEmpresas.TabIndex = 187
        Me.ListaEmpresas.UseCompatibleStateImageBehavior = False
        Me.ListaEmpresas.View = System.Windows.Forms.View.Details
        '
        'btSalir
        '
        Me.btSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.Location = New System.Drawing.Point(671, 516)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(100, 50)
        Me.btSalir.TabIndex = 46
        Me.btSalir.TabStop = False
        Me.btSalir.Text = "Salir"
        Me.btSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btSalir.UseVisualStyleBackColor = True
        '
        'btGrabar
        '
        Me.btGrabar.BackColor = System.Drawing.SystemColors.Control
        Me.btGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabar.Image = CType(resources.GetObject("btGrabar.Image"), System.Drawing.Image)
        Me.btGrabar.Location = New System.Drawing.Point(562, 516)
        Me.btGrabar.Name = "btGrabar"
        Me.btGrabar.Size = New System.Drawing.Size(100, 50)
        Me.btGrabar.TabIndex = 45
        Me.btGrabar.TabStop = False
        Me.btGrabar.Text = "Grabar"
        Me.btGrabar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btGrabar.UseVisualStyleBackColor = True
        '
        'btCopiar
        '
        Me.btCopiar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCopiar.Image = CType(resources.GetObject("btCopiar.Image"), System.Drawing.Image)
        Me.btCopiar.Location = New System.Drawing.Point(456, 516)
        Me.btCopiar.Name = "btCopiar"
        Me.btCopiar.Size = New System.Drawing.Size(100, 50)
        Me.btCopiar.TabIndex = 47
        Me.btCopiar.TabStop = False
        Me.btCopiar.Text = "Copiar"
        Me.btCopiar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCopiar.UseVisualStyleBackColor = True
        '
        'btNuevo
        '
        Me.btNuevo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNuevo.Image = CType(resources.GetObject("btNuevo.Image"), System.Drawing.Image)
        Me.btNuevo.Location = New System.Drawing.Point(244, 516)
        Me.btNuevo.Name = "btNuevo"
        Me.btNuevo.Size = New System.Drawing.Size(100, 50)
        Me.btNuevo.TabIndex = 48
        Me.btNuevo.TabStop = False
        Me.btNuevo.Text = "Nuevo"
        Me.btNuevo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btNuevo.UseVisualStyleBackColor = True
        '
        'btEliminar
        '
        Me.btEliminar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEliminar.Image = CType(resources.GetObject("btEliminar.Image"), System.Drawing.Image)
        Me.btEliminar.Location = New System.Drawing.Point(350, 516)
        Me.btEliminar.Name = "btEliminar"
        Me.btEliminar.Size = New System.Drawing.Size(100, 50)
        Me.btEliminar.TabIndex = 187
        Me.btEliminar.TabStop = False
        Me.btEliminar.Text = "Eliminar"
        Me.btEliminar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btEliminar.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Usuario")
        Me.ImageList1.Images.SetKeyName(1, "Grupo")
        '
        'CheckBoxActivarSeguretat
        '
        Me.CheckBoxActivarSeguretat.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxActivarSeguretat.Location = New System.Drawing.Point(13, 516)
        Me.CheckBoxActivarSeguretat.Name = "CheckBoxActivarSeguretat"
        Me.CheckBoxActivarSeguretat.Size = New System.Drawing.Size(150, 20)
        Me.CheckBoxActivarSeguretat.TabIndex = 188
        Me.CheckBoxActivarSeguretat.Text = "Activar seguridad"
        Me.CheckBoxActivarSeguretat.UseVisualStyleBackColor = True
        '
        'frmSeguretat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btSalir
        Me.ClientSize = New System.Drawing.Size(785, 574)
        Me.Controls.Add(Me.CheckBoxActivarSeguretat)
        Me.Controls.Add(Me.btEliminar)
        Me.Controls.Add(Me.btNuevo)
        Me.Controls.Add(Me.btCopiar)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.btGrabar)
        Me.Controls.Add(Me.TabSeguretat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeguretat"
        Me.Text = "Seguridad"
        Me.TabSeguretat.ResumeLayout(False)
        Me.TabUsuarios.ResumeLayout(False)
        Me.TabUsuarios.PerformLayout()
        CType(Me.GridControlPermisosUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGrupos.ResumeLayout(False)
        Me.TabGrupos.PerformLayout()
        CType(Me.GridControlPermisosGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTraspaso.ResumeLayout(False)
        Me.TabTraspaso.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabSeguretat As System.Windows.Forms.TabControl
    Friend WithEvents TabUsuarios As System.Windows.Forms.TabPage
    Friend WithEvents TabGrupos As System.Windows.Forms.TabPage
    Friend WithEvents TabTraspaso As System.Windows.Forms.TabPage
    Friend WithEvents LabelMiembroDe As System.Windows.Forms.Label
    Friend WithEvents ListGruposUsuario As System.Windows.Forms.ListView
    Friend WithEvents Label58 As System.Windows.Forms.Label
End Class
