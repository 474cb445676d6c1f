<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataUG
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
        Me.ListaUG = New System.Windows.Forms.ListView
        Me.btAceptar = New System.Windows.Forms.Button
        Me.btCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListaUG
        '
        Me.ListaUG.FullRowSelect = True
        Me.ListaUG.HideSelection = False
        Me.ListaUG.Location = New System.Drawing.Point(12, 12)
        Me.ListaUG.MultiSelect = False
        Me.ListaUG.Name = "ListaUG"
        Me.ListaUG.Size = New System.Drawing.Size(420, 260)
        Me.ListaUG.TabIndex = 0
        Me.ListaUG.View = System.Windows.Forms.View.Details
        '
        'btAceptar
        '
        Me.btAceptar.Location = New System.Drawing.Point(252, 282)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(85, 28)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.Text = "&Aceptar"
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Location = New System.Drawing.Point(347, 282)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(85, 28)
        Me.btCancelar.TabIndex = 2
        Me.btCancelar.Text = "&Cancelar"
        '
        'frmDataUG
        '
        Me.AcceptButton = Me.btAceptar
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(444, 322)
        Me.Controls.Add(Me.ListaUG)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.btCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataUG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListaUG As System.Windows.Forms.ListView
    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents btCancelar As System.Windows.Forms.Button
End Class
