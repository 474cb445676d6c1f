Partial Public Class frmModelos
    Inherits DevExpress.XtraEditors.XtraForm
#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents frPanel As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents PiModelo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbModelo As System.Windows.Forms.Label
    Friend WithEvents lbDescripcion As System.Windows.Forms.Label
    Friend WithEvents ckMultiple As System.Windows.Forms.CheckBox
    Friend WithEvents lbAdicional As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbPrecios As System.Windows.Forms.Label
    Friend WithEvents BtSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnterior As TelviZa.Win.Controls.WiCPanelButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.frPanel = New TelviZa.Win.Controls.WiCPanel()
        Me.lbPrecios = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbAdicional = New System.Windows.Forms.Label()
        Me.ckMultiple = New System.Windows.Forms.CheckBox()
        Me.lbDescripcion = New System.Windows.Forms.Label()
        Me.lbModelo = New System.Windows.Forms.Label()
        Me.PiModelo = New DevExpress.XtraEditors.PictureEdit()
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtAnterior = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtSiguiente = New TelviZa.Win.Controls.WiCPanelButton()
        Me.frPanel.SuspendLayout()
        CType(Me.PiModelo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frPanel
        '
        Me.frPanel.Controls.Add(Me.lbPrecios)
        Me.frPanel.Controls.Add(Me.Label1)
        Me.frPanel.Controls.Add(Me.lbAdicional)
        Me.frPanel.Controls.Add(Me.ckMultiple)
        Me.frPanel.Controls.Add(Me.lbDescripcion)
        Me.frPanel.Controls.Add(Me.lbModelo)
        Me.frPanel.Controls.Add(Me.PiModelo)
        Me.frPanel.Controls.Add(Me.BtAceptar)
        Me.frPanel.Controls.Add(Me.BtCancelar)
        Me.frPanel.Location = New System.Drawing.Point(0, 0)
        Me.frPanel.Name = "frPanel"
        Me.frPanel.Size = New System.Drawing.Size(773, 136)
        Me.frPanel.TabIndex = 67
        '
        'lbPrecios
        '
        Me.lbPrecios.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrecios.Location = New System.Drawing.Point(448, 38)
        Me.lbPrecios.Name = "lbPrecios"
        Me.lbPrecios.Size = New System.Drawing.Size(160, 18)
        Me.lbPrecios.TabIndex = 106
        Me.lbPrecios.Text = "Precios"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(176, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 20)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "Ref. "
        '
        'lbAdicional
        '
        Me.lbAdicional.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAdicional.Location = New System.Drawing.Point(176, 68)
        Me.lbAdicional.Name = "lbAdicional"
        Me.lbAdicional.Size = New System.Drawing.Size(472, 60)
        Me.lbAdicional.TabIndex = 104
        Me.lbAdicional.Text = "lbAdicional"
        '
        'ckMultiple
        '
        Me.ckMultiple.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckMultiple.Location = New System.Drawing.Point(448, 8)
        Me.ckMultiple.Name = "ckMultiple"
        Me.ckMultiple.Size = New System.Drawing.Size(160, 22)
        Me.ckMultiple.TabIndex = 105
        Me.ckMultiple.Text = "Selección múltiple"
        '
        'lbDescripcion
        '
        Me.lbDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDescripcion.Location = New System.Drawing.Point(176, 38)
        Me.lbDescripcion.Name = "lbDescripcion"
        Me.lbDescripcion.Size = New System.Drawing.Size(248, 26)
        Me.lbDescripcion.TabIndex = 103
        Me.lbDescripcion.Text = "lbDescripcion"
        '
        'lbModelo
        '
        Me.lbModelo.AutoSize = True
        Me.lbModelo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbModelo.Location = New System.Drawing.Point(224, 8)
        Me.lbModelo.Name = "lbModelo"
        Me.lbModelo.Size = New System.Drawing.Size(73, 20)
        Me.lbModelo.TabIndex = 102
        Me.lbModelo.Text = "lbModelo"
        '
        'PiModelo
        '
        Me.PiModelo.Location = New System.Drawing.Point(8, 8)
        Me.PiModelo.Name = "PiModelo"
        Me.PiModelo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiModelo.Properties.Appearance.Options.UseBackColor = True
        Me.PiModelo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiModelo.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PiModelo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiModelo.Size = New System.Drawing.Size(152, 120)
        Me.PiModelo.TabIndex = 100
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 0
        Me.BtAceptar.Location = New System.Drawing.Point(654, 70)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 60)
        Me.BtAceptar.TabIndex = 108
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 0
        Me.BtCancelar.Location = New System.Drawing.Point(654, 8)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 60)
        Me.BtCancelar.TabIndex = 107
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAnterior
        '
        Me.BtAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAnterior.Appearance.Options.UseBackColor = True
        Me.BtAnterior.Appearance.Options.UseFont = True
        Me.BtAnterior.Appearance.Options.UseTextOptions = True
        Me.BtAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnterior.ImageAutoScale = False
        Me.BtAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnterior.ImageButton = Nothing
        Me.BtAnterior.ImageDrawBorder = False
        Me.BtAnterior.ImagePadding = 0
        Me.BtAnterior.Location = New System.Drawing.Point(720, 144)
        Me.BtAnterior.MultiLineIfImageNull = True
        Me.BtAnterior.Name = "BtAnterior"
        Me.BtAnterior.Size = New System.Drawing.Size(48, 48)
        Me.BtAnterior.TabIndex = 108
        Me.BtAnterior.TabStop = False
        '
        'BtSiguiente
        '
        Me.BtSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSiguiente.Appearance.Options.UseBackColor = True
        Me.BtSiguiente.Appearance.Options.UseFont = True
        Me.BtSiguiente.Appearance.Options.UseTextOptions = True
        Me.BtSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguiente.ImageAutoScale = False
        Me.BtSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguiente.ImageButton = Nothing
        Me.BtSiguiente.ImageDrawBorder = False
        Me.BtSiguiente.ImagePadding = 0
        Me.BtSiguiente.Location = New System.Drawing.Point(728, 448)
        Me.BtSiguiente.MultiLineIfImageNull = True
        Me.BtSiguiente.Name = "BtSiguiente"
        Me.BtSiguiente.Size = New System.Drawing.Size(48, 48)
        Me.BtSiguiente.TabIndex = 109
        Me.BtSiguiente.TabStop = False
        '
        'frmModelos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(784, 502)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtSiguiente)
        Me.Controls.Add(Me.BtAnterior)
        Me.Controls.Add(Me.frPanel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmModelos"
        Me.ShowInTaskbar = False
        Me.Text = "frmModelos"
        Me.frPanel.ResumeLayout(False)
        Me.frPanel.PerformLayout()
        CType(Me.PiModelo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
