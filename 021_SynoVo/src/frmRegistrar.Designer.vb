<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrar
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbCaja As System.Windows.Forms.Label
    Friend WithEvents lbEstado As System.Windows.Forms.Label
    Friend WithEvents lbUsuario As System.Windows.Forms.Label
    Friend WithEvents txUsuario As System.Windows.Forms.TextBox
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents txPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbNombre As System.Windows.Forms.Label
    Friend WithEvents txNombre As System.Windows.Forms.TextBox
    Friend WithEvents lbFenvobexId As System.Windows.Forms.Label
    Friend WithEvents txFenvobexId As System.Windows.Forms.TextBox
    Friend WithEvents btRegistrar As System.Windows.Forms.Button
    Friend WithEvents btEliminar As System.Windows.Forms.Button
    Friend WithEvents btSalir As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbCaja = New System.Windows.Forms.Label
        Me.lbEstado = New System.Windows.Forms.Label
        Me.lbUsuario = New System.Windows.Forms.Label
        Me.txUsuario = New System.Windows.Forms.TextBox
        Me.lbPassword = New System.Windows.Forms.Label
        Me.txPassword = New System.Windows.Forms.TextBox
        Me.lbNombre = New System.Windows.Forms.Label
        Me.txNombre = New System.Windows.Forms.TextBox
        Me.lbFenvobexId = New System.Windows.Forms.Label
        Me.txFenvobexId = New System.Windows.Forms.TextBox
        Me.btRegistrar = New System.Windows.Forms.Button
        Me.btEliminar = New System.Windows.Forms.Button
        Me.btSalir = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbCaja
        '
        Me.lbCaja.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbCaja.Location = New System.Drawing.Point(12, 9)
        Me.lbCaja.Name = "lbCaja"
        Me.lbCaja.Size = New System.Drawing.Size(400, 24)
        '
        'lbEstado
        '
        Me.lbEstado.Location = New System.Drawing.Point(12, 36)
        Me.lbEstado.Name = "lbEstado"
        Me.lbEstado.Size = New System.Drawing.Size(400, 36)
        '
        'lbUsuario
        '
        Me.lbUsuario.Location = New System.Drawing.Point(12, 82)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(140, 20)
        Me.lbUsuario.Text = "Usuario comercio"
        '
        'txUsuario
        '
        Me.txUsuario.Location = New System.Drawing.Point(160, 80)
        Me.txUsuario.Name = "txUsuario"
        Me.txUsuario.Size = New System.Drawing.Size(250, 20)
        Me.txUsuario.TabIndex = 0
        '
        'lbPassword
        '
        Me.lbPassword.Location = New System.Drawing.Point(12, 110)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(140, 20)
        Me.lbPassword.Text = "Contraseña"
        '
        'txPassword
        '
        Me.txPassword.Location = New System.Drawing.Point(160, 108)
        Me.txPassword.Name = "txPassword"
        Me.txPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txPassword.Size = New System.Drawing.Size(250, 20)
        Me.txPassword.TabIndex = 1
        '
        'lbNombre
        '
        Me.lbNombre.Location = New System.Drawing.Point(12, 138)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(140, 20)
        Me.lbNombre.Text = "Nombre del terminal"
        '
        'txNombre
        '
        Me.txNombre.Location = New System.Drawing.Point(160, 136)
        Me.txNombre.Name = "txNombre"
        Me.txNombre.Size = New System.Drawing.Size(250, 20)
        Me.txNombre.TabIndex = 2
        '
        'lbFenvobexId
        '
        Me.lbFenvobexId.Location = New System.Drawing.Point(12, 166)
        Me.lbFenvobexId.Name = "lbFenvobexId"
        Me.lbFenvobexId.Size = New System.Drawing.Size(140, 20)
        Me.lbFenvobexId.Text = "FENVOBEX Id"
        '
        'txFenvobexId
        '
        Me.txFenvobexId.Location = New System.Drawing.Point(160, 164)
        Me.txFenvobexId.Name = "txFenvobexId"
        Me.txFenvobexId.Size = New System.Drawing.Size(250, 20)
        Me.txFenvobexId.TabIndex = 3
        '
        'btRegistrar
        '
        Me.btRegistrar.Location = New System.Drawing.Point(12, 200)
        Me.btRegistrar.Name = "btRegistrar"
        Me.btRegistrar.Size = New System.Drawing.Size(130, 35)
        Me.btRegistrar.TabIndex = 4
        Me.btRegistrar.Text = "Registrar"
        '
        'btEliminar
        '
        Me.btEliminar.Location = New System.Drawing.Point(148, 200)
        Me.btEliminar.Name = "btEliminar"
        Me.btEliminar.Size = New System.Drawing.Size(130, 35)
        Me.btEliminar.TabIndex = 5
        Me.btEliminar.Text = "Eliminar registro"
        '
        'btSalir
        '
        Me.btSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btSalir.Location = New System.Drawing.Point(310, 200)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(100, 35)
        Me.btSalir.TabIndex = 6
        Me.btSalir.Text = "Salir"
        '
        'frmRegistrar
        '
        Me.CancelButton = Me.btSalir
        Me.ClientSize = New System.Drawing.Size(424, 247)
        Me.Controls.Add(Me.lbCaja)
        Me.Controls.Add(Me.lbEstado)
        Me.Controls.Add(Me.lbUsuario)
        Me.Controls.Add(Me.txUsuario)
        Me.Controls.Add(Me.lbPassword)
        Me.Controls.Add(Me.txPassword)
        Me.Controls.Add(Me.lbNombre)
        Me.Controls.Add(Me.txNombre)
        Me.Controls.Add(Me.lbFenvobexId)
        Me.Controls.Add(Me.txFenvobexId)
        Me.Controls.Add(Me.btRegistrar)
        Me.Controls.Add(Me.btEliminar)
        Me.Controls.Add(Me.btSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registro del terminal FENVOBEX"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
