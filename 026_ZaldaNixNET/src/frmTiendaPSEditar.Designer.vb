<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTiendaPSEditar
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
        Me.pnDatos = New System.Windows.Forms.Panel
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'pnDatos
        '
        Me.pnDatos.AutoScroll = True
        Me.pnDatos.Location = New System.Drawing.Point(0, 0)
        Me.pnDatos.Name = "pnDatos"
        Me.pnDatos.Size = New System.Drawing.Size(510, 420)
        Me.pnDatos.TabIndex = 0
        '
        'BtAceptar
        '
        Me.BtAceptar.Location = New System.Drawing.Point(320, 430)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(85, 28)
        Me.BtAceptar.TabIndex = 1
        Me.BtAceptar.Text = "&Aceptar"
        '
        'BtCancelar
        '
        Me.BtCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancelar.Location = New System.Drawing.Point(415, 430)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(85, 28)
        Me.BtCancelar.TabIndex = 2
        Me.BtCancelar.Text = "&Cancelar"
        '
        'frmTiendaPSEditar
        '
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(512, 468)
        Me.Controls.Add(Me.pnDatos)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.BtCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTiendaPSEditar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tienda on-line"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnDatos As System.Windows.Forms.Panel
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
End Class
