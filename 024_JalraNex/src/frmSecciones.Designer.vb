<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSecciones
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnbNuevo = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEditar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbConf = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEliminar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbInf = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pnbNuevo
        '
        Me.pnbNuevo.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbNuevo.Appearance.Options.UseFont = True
        Me.pnbNuevo.Appearance.Options.UseTextOptions = True
        Me.pnbNuevo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbNuevo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbNuevo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbNuevo.ImageAutoScale = False
        Me.pnbNuevo.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbNuevo.ImageButton = Nothing
        Me.pnbNuevo.ImageDrawBorder = False
        Me.pnbNuevo.ImagePadding = 10
        Me.pnbNuevo.Location = New System.Drawing.Point(614, 12)
        Me.pnbNuevo.MultiLineIfImageNull = True
        Me.pnbNuevo.Name = "pnbNuevo"
        Me.pnbNuevo.Size = New System.Drawing.Size(112, 65)
        Me.pnbNuevo.TabIndex = 18
        Me.pnbNuevo.TabStop = False
        Me.pnbNuevo.Text = "Nuevo"
        '
        'pnbEditar
        '
        Me.pnbEditar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEditar.Appearance.Options.UseFont = True
        Me.pnbEditar.Appearance.Options.UseTextOptions = True
        Me.pnbEditar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEditar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEditar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEditar.ImageAutoScale = False
        Me.pnbEditar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEditar.ImageButton = Nothing
        Me.pnbEditar.ImageDrawBorder = False
        Me.pnbEditar.ImagePadding = 10
        Me.pnbEditar.Location = New System.Drawing.Point(614, 83)
        Me.pnbEditar.MultiLineIfImageNull = True
        Me.pnbEditar.Name = "pnbEditar"
        Me.pnbEditar.Size = New System.Drawing.Size(112, 65)
        Me.pnbEditar.TabIndex = 19
        Me.pnbEditar.TabStop = False
        Me.pnbEditar.Text = "Editar"
        '
        'pnbConf
        '
        Me.pnbConf.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbConf.Appearance.Options.UseFont = True
        Me.pnbConf.Appearance.Options.UseTextOptions = True
        Me.pnbConf.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbConf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbConf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbConf.ImageAutoScale = False
        Me.pnbConf.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbConf.ImageButton = Nothing
        Me.pnbConf.ImageDrawBorder = False
        Me.pnbConf.ImagePadding = 10
        Me.pnbConf.Location = New System.Drawing.Point(614, 154)
        Me.pnbConf.MultiLineIfImageNull = True
        Me.pnbConf.Name = "pnbConf"
        Me.pnbConf.Size = New System.Drawing.Size(112, 65)
        Me.pnbConf.TabIndex = 20
        Me.pnbConf.TabStop = False
        Me.pnbConf.Text = "Configuración"
        '
        'pnbEliminar
        '
        Me.pnbEliminar.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEliminar.Appearance.Options.UseFont = True
        Me.pnbEliminar.Appearance.Options.UseTextOptions = True
        Me.pnbEliminar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEliminar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEliminar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEliminar.ImageAutoScale = False
        Me.pnbEliminar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEliminar.ImageButton = Nothing
        Me.pnbEliminar.ImageDrawBorder = False
        Me.pnbEliminar.ImagePadding = 10
        Me.pnbEliminar.Location = New System.Drawing.Point(614, 225)
        Me.pnbEliminar.MultiLineIfImageNull = True
        Me.pnbEliminar.Name = "pnbEliminar"
        Me.pnbEliminar.Size = New System.Drawing.Size(112, 65)
        Me.pnbEliminar.TabIndex = 21
        Me.pnbEliminar.TabStop = False
        Me.pnbEliminar.Text = "Borrar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(614, 296)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(112, 65)
        Me.pnbSalir.TabIndex = 22
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'lbInf
        '
        Me.lbInf.AutoSize = True
        Me.lbInf.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInf.Location = New System.Drawing.Point(12, 9)
        Me.lbInf.Name = "lbInf"
        Me.lbInf.Size = New System.Drawing.Size(45, 16)
        Me.lbInf.TabIndex = 23
        Me.lbInf.Text = "Label1"
        '
        'frmSecciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 370)
        Me.Controls.Add(Me.lbInf)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.pnbEliminar)
        Me.Controls.Add(Me.pnbConf)
        Me.Controls.Add(Me.pnbEditar)
        Me.Controls.Add(Me.pnbNuevo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSecciones"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Secciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnbNuevo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEditar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbConf As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEliminar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbInf As System.Windows.Forms.Label
End Class
