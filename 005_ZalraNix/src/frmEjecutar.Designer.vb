<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEjecutar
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEjecutar))
        Me.lbProgreso = New System.Windows.Forms.Label
        Me.lbBD = New System.Windows.Forms.Label
        Me.lbFichero = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btIniciar = New System.Windows.Forms.Button
        Me.lbTabla = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lbProgreso
        '
        Me.lbProgreso.Location = New System.Drawing.Point(12, 103)
        Me.lbProgreso.Name = "lbProgreso"
        Me.lbProgreso.Size = New System.Drawing.Size(451, 22)
        Me.lbProgreso.TabIndex = 8
        Me.lbProgreso.Text = "lbProgreso"
        Me.lbProgreso.Visible = False
        '
        'lbBD
        '
        Me.lbBD.Location = New System.Drawing.Point(12, 36)
        Me.lbBD.Name = "lbBD"
        Me.lbBD.Size = New System.Drawing.Size(451, 22)
        Me.lbBD.TabIndex = 7
        Me.lbBD.Text = "BD"
        Me.lbBD.Visible = False
        '
        'lbFichero
        '
        Me.lbFichero.Location = New System.Drawing.Point(12, 9)
        Me.lbFichero.Name = "lbFichero"
        Me.lbFichero.Size = New System.Drawing.Size(451, 23)
        Me.lbFichero.TabIndex = 6
        Me.lbFichero.Text = "lbFichero"
        Me.lbFichero.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 10
        '
        'btCancelar
        '
        Me.btCancelar.Location = New System.Drawing.Point(389, 128)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btCancelar.TabIndex = 10
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btIniciar
        '
        Me.btIniciar.Location = New System.Drawing.Point(308, 128)
        Me.btIniciar.Name = "btIniciar"
        Me.btIniciar.Size = New System.Drawing.Size(75, 23)
        Me.btIniciar.TabIndex = 9
        Me.btIniciar.Text = "Iniciar"
        Me.btIniciar.UseVisualStyleBackColor = True
        '
        'lbTabla
        '
        Me.lbTabla.Location = New System.Drawing.Point(13, 81)
        Me.lbTabla.Name = "lbTabla"
        Me.lbTabla.Size = New System.Drawing.Size(451, 22)
        Me.lbTabla.TabIndex = 11
        Me.lbTabla.Text = "lbTabla"
        Me.lbTabla.Visible = False
        '
        'frmEjecutar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 163)
        Me.Controls.Add(Me.lbTabla)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btIniciar)
        Me.Controls.Add(Me.lbProgreso)
        Me.Controls.Add(Me.lbBD)
        Me.Controls.Add(Me.lbFichero)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEjecutar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importación/Exportación"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbProgreso As System.Windows.Forms.Label
    Friend WithEvents lbBD As System.Windows.Forms.Label
    Friend WithEvents lbFichero As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btCancelar As System.Windows.Forms.Button
    Friend WithEvents btIniciar As System.Windows.Forms.Button
    Friend WithEvents lbTabla As System.Windows.Forms.Label
End Class
