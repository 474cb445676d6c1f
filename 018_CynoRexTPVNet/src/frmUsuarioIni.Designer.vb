<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsuarioIni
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsuarioIni))
        Me.PnControl = New DevExpress.XtraEditors.PanelControl
        Me.cbCaja = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbTienda = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbServidor = New DevExpress.XtraEditors.LabelControl
        Me.lbError = New DevExpress.XtraEditors.LabelControl
        Me.lbCaja = New DevExpress.XtraEditors.LabelControl
        Me.lbTienda = New DevExpress.XtraEditors.LabelControl
        Me.PBSydeRel = New System.Windows.Forms.PictureBox
        Me.HPOficina = New System.Windows.Forms.LinkLabel
        Me.btAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtSalir = New DevExpress.XtraEditors.SimpleButton
        Me.PBCloud = New System.Windows.Forms.PictureBox
        CType(Me.PnControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnControl.SuspendLayout()
        CType(Me.cbCaja.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTienda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSydeRel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnControl
        '
        Me.PnControl.Controls.Add(Me.cbCaja)
        Me.PnControl.Controls.Add(Me.cbTienda)
        Me.PnControl.Controls.Add(Me.cbServidor)
        Me.PnControl.Controls.Add(Me.lbServidor)
        Me.PnControl.Controls.Add(Me.lbError)
        Me.PnControl.Controls.Add(Me.lbCaja)
        Me.PnControl.Controls.Add(Me.lbTienda)
        Me.PnControl.Location = New System.Drawing.Point(12, 121)
        Me.PnControl.Name = "PnControl"
        Me.PnControl.Size = New System.Drawing.Size(501, 161)
        Me.PnControl.TabIndex = 0
        '
        'cbCaja
        '
        Me.cbCaja.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.cbCaja.Location = New System.Drawing.Point(102, 95)
        Me.cbCaja.Name = "cbCaja"
        Me.cbCaja.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCaja.Properties.Appearance.Options.UseFont = True
        Me.cbCaja.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCaja.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbCaja.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCaja.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCaja.Size = New System.Drawing.Size(381, 26)
        Me.cbCaja.TabIndex = 28
        '
        'cbTienda
        '
        Me.cbTienda.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.cbTienda.Location = New System.Drawing.Point(102, 63)
        Me.cbTienda.Name = "cbTienda"
        Me.cbTienda.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTienda.Properties.Appearance.Options.UseFont = True
        Me.cbTienda.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTienda.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTienda.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTienda.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTienda.Size = New System.Drawing.Size(381, 26)
        Me.cbTienda.TabIndex = 27
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.cbServidor.Location = New System.Drawing.Point(102, 31)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.Properties.Appearance.Options.UseFont = True
        Me.cbServidor.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbServidor.Size = New System.Drawing.Size(381, 26)
        Me.cbServidor.TabIndex = 26
        '
        'lbServidor
        '
        Me.lbServidor.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Appearance.Options.UseFont = True
        Me.lbServidor.Location = New System.Drawing.Point(11, 37)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(67, 21)
        Me.lbServidor.TabIndex = 5
        Me.lbServidor.Text = "Servidor"
        '
        'lbError
        '
        Me.lbError.AllowHtmlString = True
        Me.lbError.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbError.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbError.Appearance.Options.UseFont = True
        Me.lbError.Appearance.Options.UseForeColor = True
        Me.lbError.Appearance.Options.UseTextOptions = True
        Me.lbError.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbError.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbError.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbError.Location = New System.Drawing.Point(102, 125)
        Me.lbError.Name = "lbError"
        Me.lbError.Size = New System.Drawing.Size(381, 32)
        Me.lbError.TabIndex = 4
        Me.lbError.Visible = False
        '
        'lbCaja
        '
        Me.lbCaja.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCaja.Appearance.Options.UseFont = True
        Me.lbCaja.Location = New System.Drawing.Point(11, 101)
        Me.lbCaja.Name = "lbCaja"
        Me.lbCaja.Size = New System.Drawing.Size(37, 21)
        Me.lbCaja.TabIndex = 2
        Me.lbCaja.Text = "Caja"
        '
        'lbTienda
        '
        Me.lbTienda.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.Appearance.Options.UseFont = True
        Me.lbTienda.Location = New System.Drawing.Point(11, 69)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(55, 21)
        Me.lbTienda.TabIndex = 0
        Me.lbTienda.Text = "Tienda"
        '
        'PBSydeRel
        '
        Me.PBSydeRel.Image = Imagenes.SydeRel
        Me.PBSydeRel.Location = New System.Drawing.Point(12, 15)
        Me.PBSydeRel.Name = "PBSydeRel"
        Me.PBSydeRel.Size = New System.Drawing.Size(502, 86)
        Me.PBSydeRel.TabIndex = 8
        Me.PBSydeRel.TabStop = False
        '
        'HPOficina
        '
        Me.HPOficina.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPOficina.Location = New System.Drawing.Point(296, 9)
        Me.HPOficina.Name = "HPOficina"
        Me.HPOficina.Size = New System.Drawing.Size(225, 15)
        Me.HPOficina.TabIndex = 6
        Me.HPOficina.TabStop = True
        Me.HPOficina.Text = "Acceso a Oficina"
        Me.HPOficina.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Image = Imagenes.General_Aceptar_png
        Me.btAceptar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btAceptar.Location = New System.Drawing.Point(203, 300)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(136, 46)
        Me.btAceptar.TabIndex = 4
        Me.btAceptar.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Image = Imagenes.General_Salir_png
        Me.BtSalir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BtSalir.Location = New System.Drawing.Point(377, 300)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(136, 46)
        Me.BtSalir.TabIndex = 5
        Me.BtSalir.Text = "Salir"
        '
        'PBCloud
        '
        Me.PBCloud.Image = CType(resources.GetObject("PBCloud.Image"), System.Drawing.Image)
        Me.PBCloud.Location = New System.Drawing.Point(12, 10)
        Me.PBCloud.Name = "PBCloud"
        Me.PBCloud.Size = New System.Drawing.Size(502, 86)
        Me.PBCloud.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBCloud.TabIndex = 21
        Me.PBCloud.TabStop = False
        '
        'frmUsuarioIni
        '
        Me.Appearance.BackColor = System.Drawing.Color.White
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(528, 364)
        Me.ControlBox = False
        Me.Controls.Add(Me.PBCloud)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.HPOficina)
        Me.Controls.Add(Me.PBSydeRel)
        Me.Controls.Add(Me.PnControl)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsuarioIni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.TopMost = True
        CType(Me.PnControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnControl.ResumeLayout(False)
        Me.PnControl.PerformLayout()
        CType(Me.cbCaja.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTienda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSydeRel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbCaja As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTienda As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PBSydeRel As System.Windows.Forms.PictureBox
    Friend WithEvents lbError As DevExpress.XtraEditors.LabelControl
    Friend WithEvents HPOficina As System.Windows.Forms.LinkLabel
    Friend WithEvents btAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtSalir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbServidor As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbCaja As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbTienda As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PBCloud As System.Windows.Forms.PictureBox
End Class
