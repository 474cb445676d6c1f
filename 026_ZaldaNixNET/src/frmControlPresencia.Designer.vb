<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControlPresencia
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControlPresencia))
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.lbPeriodo = New System.Windows.Forms.Label
        Me.cbVendedores = New System.Windows.Forms.ComboBox
        Me.cbPeriodo = New System.Windows.Forms.ComboBox
        Me.lbDesde = New System.Windows.Forms.Label
        Me.lbHasta = New System.Windows.Forms.Label
        Me.DTDesde = New System.Windows.Forms.DateTimePicker
        Me.DTHasta = New System.Windows.Forms.DateTimePicker
        Me.lbVendedor = New System.Windows.Forms.Label
        Me.BtSalir = New System.Windows.Forms.Button
        Me.lbTienda = New System.Windows.Forms.Label
        Me.cbTiendas = New System.Windows.Forms.ComboBox
        Me.cbInformes = New System.Windows.Forms.ComboBox
        Me.lbReport = New System.Windows.Forms.Label
        Me.CkAsignados = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(373, 9)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 65)
        Me.BtAceptar.TabIndex = 12
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'lbPeriodo
        '
        Me.lbPeriodo.AutoSize = True
        Me.lbPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPeriodo.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbPeriodo.Location = New System.Drawing.Point(11, 107)
        Me.lbPeriodo.Name = "lbPeriodo"
        Me.lbPeriodo.Size = New System.Drawing.Size(56, 16)
        Me.lbPeriodo.TabIndex = 6
        Me.lbPeriodo.Text = "Periodo"
        '
        'cbVendedores
        '
        Me.cbVendedores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVendedores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVendedores.FormattingEnabled = True
        Me.cbVendedores.Location = New System.Drawing.Point(86, 39)
        Me.cbVendedores.Name = "cbVendedores"
        Me.cbVendedores.Size = New System.Drawing.Size(265, 24)
        Me.cbVendedores.TabIndex = 3
        '
        'cbPeriodo
        '
        Me.cbPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPeriodo.FormattingEnabled = True
        Me.cbPeriodo.Items.AddRange(New Object() {"Hoy", "Ayer", "Semana actual", "Mes actual", "Año actual", "Semana anterior", "Mes anterior", "Año anterior"})
        Me.cbPeriodo.Location = New System.Drawing.Point(86, 99)
        Me.cbPeriodo.Name = "cbPeriodo"
        Me.cbPeriodo.Size = New System.Drawing.Size(265, 24)
        Me.cbPeriodo.TabIndex = 7
        '
        'lbDesde
        '
        Me.lbDesde.AutoSize = True
        Me.lbDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDesde.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbDesde.Location = New System.Drawing.Point(11, 139)
        Me.lbDesde.Name = "lbDesde"
        Me.lbDesde.Size = New System.Drawing.Size(49, 16)
        Me.lbDesde.TabIndex = 8
        Me.lbDesde.Text = "Desde"
        '
        'lbHasta
        '
        Me.lbHasta.AutoSize = True
        Me.lbHasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHasta.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbHasta.Location = New System.Drawing.Point(201, 139)
        Me.lbHasta.Name = "lbHasta"
        Me.lbHasta.Size = New System.Drawing.Size(44, 16)
        Me.lbHasta.TabIndex = 10
        Me.lbHasta.Text = "Hasta"
        '
        'DTDesde
        '
        Me.DTDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTDesde.Location = New System.Drawing.Point(86, 129)
        Me.DTDesde.Name = "DTDesde"
        Me.DTDesde.Size = New System.Drawing.Size(109, 26)
        Me.DTDesde.TabIndex = 9
        '
        'DTHasta
        '
        Me.DTHasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTHasta.Location = New System.Drawing.Point(248, 129)
        Me.DTHasta.Name = "DTHasta"
        Me.DTHasta.Size = New System.Drawing.Size(103, 26)
        Me.DTHasta.TabIndex = 11
        '
        'lbVendedor
        '
        Me.lbVendedor.AutoSize = True
        Me.lbVendedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVendedor.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbVendedor.Location = New System.Drawing.Point(11, 47)
        Me.lbVendedor.Name = "lbVendedor"
        Me.lbVendedor.Size = New System.Drawing.Size(68, 16)
        Me.lbVendedor.TabIndex = 2
        Me.lbVendedor.Text = "Vendedor"
        '
        'BtSalir
        '
        Me.BtSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Image = CType(resources.GetObject("BtSalir.Image"), System.Drawing.Image)
        Me.BtSalir.Location = New System.Drawing.Point(373, 91)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(97, 64)
        Me.BtSalir.TabIndex = 13
        Me.BtSalir.Text = "Salir"
        Me.BtSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtSalir.UseVisualStyleBackColor = True
        '
        'lbTienda
        '
        Me.lbTienda.AutoSize = True
        Me.lbTienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbTienda.Location = New System.Drawing.Point(11, 77)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(51, 16)
        Me.lbTienda.TabIndex = 4
        Me.lbTienda.Text = "Tienda"
        '
        'cbTiendas
        '
        Me.cbTiendas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTiendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTiendas.FormattingEnabled = True
        Me.cbTiendas.Location = New System.Drawing.Point(86, 69)
        Me.cbTiendas.Name = "cbTiendas"
        Me.cbTiendas.Size = New System.Drawing.Size(265, 24)
        Me.cbTiendas.TabIndex = 5
        '
        'cbInformes
        '
        Me.cbInformes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInformes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInformes.FormattingEnabled = True
        Me.cbInformes.Items.AddRange(New Object() {"Hoy", "Ayer", "Semana actual", "Mes actual", "Año actual", "Semana anterior", "Mes anterior", "Año anterior"})
        Me.cbInformes.Location = New System.Drawing.Point(86, 9)
        Me.cbInformes.Name = "cbInformes"
        Me.cbInformes.Size = New System.Drawing.Size(265, 24)
        Me.cbInformes.TabIndex = 1
        '
        'lbReport
        '
        Me.lbReport.AutoSize = True
        Me.lbReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbReport.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbReport.Location = New System.Drawing.Point(11, 17)
        Me.lbReport.Name = "lbReport"
        Me.lbReport.Size = New System.Drawing.Size(52, 16)
        Me.lbReport.TabIndex = 0
        Me.lbReport.Text = "Informe"
        '
        'CkAsignados
        '
        Me.CkAsignados.AutoSize = True
        Me.CkAsignados.Location = New System.Drawing.Point(86, 167)
        Me.CkAsignados.Name = "CkAsignados"
        Me.CkAsignados.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CkAsignados.Size = New System.Drawing.Size(216, 17)
        Me.CkAsignados.TabIndex = 14
        Me.CkAsignados.Text = " Sólo vendedores asignados a la tienda "
        Me.CkAsignados.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CkAsignados.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.Location = New System.Drawing.Point(11, 166)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Asignados"
        '
        'frmControlPresencia
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 198)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CkAsignados)
        Me.Controls.Add(Me.cbInformes)
        Me.Controls.Add(Me.lbReport)
        Me.Controls.Add(Me.lbTienda)
        Me.Controls.Add(Me.cbTiendas)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.lbVendedor)
        Me.Controls.Add(Me.DTHasta)
        Me.Controls.Add(Me.DTDesde)
        Me.Controls.Add(Me.lbHasta)
        Me.Controls.Add(Me.lbDesde)
        Me.Controls.Add(Me.cbVendedores)
        Me.Controls.Add(Me.cbPeriodo)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.lbPeriodo)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmControlPresencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Control de presencia"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents lbPeriodo As System.Windows.Forms.Label
    Friend WithEvents cbVendedores As System.Windows.Forms.ComboBox
    Friend WithEvents cbPeriodo As System.Windows.Forms.ComboBox
    Friend WithEvents lbDesde As System.Windows.Forms.Label
    Friend WithEvents lbHasta As System.Windows.Forms.Label
    Friend WithEvents DTDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbVendedor As System.Windows.Forms.Label
    Friend WithEvents BtSalir As System.Windows.Forms.Button
    Friend WithEvents lbTienda As System.Windows.Forms.Label
    Friend WithEvents cbTiendas As System.Windows.Forms.ComboBox
    Friend WithEvents cbInformes As System.Windows.Forms.ComboBox
    Friend WithEvents lbReport As System.Windows.Forms.Label
    Friend WithEvents CkAsignados As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
