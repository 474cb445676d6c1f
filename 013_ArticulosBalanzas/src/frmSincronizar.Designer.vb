Partial Class frmSincronizar
    Inherits DevExpress.XtraEditors.XtraForm

    'Reemplazar a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtGenerar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PB As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents BtSalir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbRuta As System.Windows.Forms.Label
    Friend WithEvents SF As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lbConexion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txMaestros As System.Windows.Forms.TextBox

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSincronizar))
        Me.BtGenerar = New DevExpress.XtraEditors.SimpleButton
        Me.PB = New DevExpress.XtraEditors.ProgressBarControl
        Me.BtSalir = New DevExpress.XtraEditors.SimpleButton
        Me.lbRuta = New System.Windows.Forms.Label
        Me.SF = New System.Windows.Forms.SaveFileDialog
        Me.lbConexion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txMaestros = New System.Windows.Forms.TextBox
        CType(Me.PB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtGenerar
        '
        Me.BtGenerar.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGenerar.Appearance.Options.UseFont = True
        Me.BtGenerar.Appearance.Options.UseTextOptions = True
        Me.BtGenerar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtGenerar.Location = New System.Drawing.Point(8, 40)
        Me.BtGenerar.Name = "BtGenerar"
        Me.BtGenerar.Size = New System.Drawing.Size(320, 69)
        Me.BtGenerar.TabIndex = 1
        Me.BtGenerar.Text = "Generar archivo de sincronización            Artículos -> Balanza"
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(8, 121)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(320, 25)
        Me.PB.TabIndex = 2
        Me.PB.Visible = False
        '
        'BtSalir
        '
        Me.BtSalir.Location = New System.Drawing.Point(264, 216)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(64, 35)
        Me.BtSalir.TabIndex = 3
        Me.BtSalir.Text = "Salir"
        '
        'lbRuta
        '
        Me.lbRuta.Location = New System.Drawing.Point(8, 208)
        Me.lbRuta.Name = "lbRuta"
        Me.lbRuta.Size = New System.Drawing.Size(248, 51)
        Me.lbRuta.TabIndex = 4
        '
        'SF
        '
        Me.SF.DefaultExt = "txt"
        '
        'lbConexion
        '
        Me.lbConexion.Location = New System.Drawing.Point(8, 9)
        Me.lbConexion.Name = "lbConexion"
        Me.lbConexion.Size = New System.Drawing.Size(320, 28)
        Me.lbConexion.TabIndex = 5
        Me.lbConexion.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 32)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Maestros (00,02,04...)"
        '
        'txMaestros
        '
        Me.txMaestros.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMaestros.Location = New System.Drawing.Point(96, 160)
        Me.txMaestros.Name = "txMaestros"
        Me.txMaestros.Size = New System.Drawing.Size(230, 27)
        Me.txMaestros.TabIndex = 7
        Me.txMaestros.Text = "00"
        '
        'frmSincronizar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(338, 264)
        Me.Controls.Add(Me.txMaestros)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbConexion)
        Me.Controls.Add(Me.lbRuta)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.BtGenerar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSincronizar"
        Me.Text = "Sincronizar Artículos Balanza"
        CType(Me.PB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
