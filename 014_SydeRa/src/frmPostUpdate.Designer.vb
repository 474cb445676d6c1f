<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostUpdate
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPostUpdate))
        Me.Pi = New System.Windows.Forms.PictureBox
        Me.lbMensaje = New System.Windows.Forms.Label
        Me.PB = New System.Windows.Forms.ProgressBar
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.Pi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pi
        '
        Me.Pi.Image = CType(resources.GetObject("Pi.Image"), System.Drawing.Image)
        Me.Pi.Location = New System.Drawing.Point(6, 12)
        Me.Pi.Name = "Pi"
        Me.Pi.Size = New System.Drawing.Size(48, 48)
        Me.Pi.TabIndex = 5
        Me.Pi.TabStop = False
        '
        'lbMensaje
        '
        Me.lbMensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMensaje.Location = New System.Drawing.Point(68, 9)
        Me.lbMensaje.Name = "lbMensaje"
        Me.lbMensaje.Size = New System.Drawing.Size(377, 67)
        Me.lbMensaje.TabIndex = 4
        Me.lbMensaje.Text = "Checking..."
        Me.lbMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(9, 79)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(436, 34)
        Me.PB.TabIndex = 3
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "download.png")
        Me.ImageList.Images.SetKeyName(1, "server_client.png")
        Me.ImageList.Images.SetKeyName(2, "server_to_client.png")
        '
        'frmPostUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(457, 123)
        Me.Controls.Add(Me.Pi)
        Me.Controls.Add(Me.lbMensaje)
        Me.Controls.Add(Me.PB)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPostUpdate"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PostUpdate Net"
        Me.TopMost = True
        CType(Me.Pi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pi As System.Windows.Forms.PictureBox
    Friend WithEvents lbMensaje As System.Windows.Forms.Label
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
