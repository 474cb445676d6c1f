<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigurarEmpresaParametrosAlternativosEditar
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSeccion = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtClave = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtIdentificador = New System.Windows.Forms.TextBox
        Me.chkUsuario = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtValor = New System.Windows.Forms.TextBox
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.Text = "Sección"
        Me.txtSeccion.Location = New System.Drawing.Point(145, 15)
        Me.txtSeccion.Name = "txtSeccion"
        Me.txtSeccion.Size = New System.Drawing.Size(300, 20)
        Me.txtSeccion.TabIndex = 0
        Me.txtSeccion.ReadOnly = True
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSeccion)
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 20)
        Me.Label2.Text = "Clave"
        Me.txtClave.Location = New System.Drawing.Point(145, 43)
        Me.txtClave.Name = "txtClave"
        Me.txtClave.Size = New System.Drawing.Size(300, 20)
        Me.txtClave.TabIndex = 1
        Me.txtClave.ReadOnly = True
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtClave)
        Me.Label3.Location = New System.Drawing.Point(12, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 20)
        Me.Label3.Text = "Usuario o PC"
        Me.txtIdentificador.Location = New System.Drawing.Point(145, 71)
        Me.txtIdentificador.Name = "txtIdentificador"
        Me.txtIdentificador.Size = New System.Drawing.Size(300, 20)
        Me.txtIdentificador.TabIndex = 2
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtIdentificador)
        Me.chkUsuario.Location = New System.Drawing.Point(145, 99)
        Me.chkUsuario.Name = "chkUsuario"
        Me.chkUsuario.Size = New System.Drawing.Size(300, 20)
        Me.chkUsuario.Text = "El identificador es un usuario (si no, un PC)"
        Me.Controls.Add(Me.chkUsuario)
        Me.Label4.Location = New System.Drawing.Point(12, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 20)
        Me.Label4.Text = "Valor"
        Me.txtValor.Location = New System.Drawing.Point(145, 127)
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(300, 20)
        Me.txtValor.TabIndex = 3
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtValor)
        Me.BtAceptar.Location = New System.Drawing.Point(265, 165)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(85, 28)
        Me.BtAceptar.Text = "&Aceptar"
        Me.Controls.Add(Me.BtAceptar)
        Me.BtCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancelar.Location = New System.Drawing.Point(360, 165)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(85, 28)
        Me.BtCancelar.Text = "&Cancelar"
        Me.Controls.Add(Me.BtCancelar)
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(460, 205)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigurarEmpresaParametrosAlternativosEditar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parámetro alternativo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSeccion As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtClave As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtIdentificador As System.Windows.Forms.TextBox
    Friend WithEvents chkUsuario As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtValor As System.Windows.Forms.TextBox
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
End Class
