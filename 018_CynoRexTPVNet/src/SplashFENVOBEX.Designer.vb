<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashFENVOBEX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashFENVOBEX))
        Me.LogoSQER = New DevExpress.XtraEditors.PictureEdit()
        Me.lb1 = New DevExpress.XtraEditors.LabelControl()
        Me.lbInf = New DevExpress.XtraEditors.LabelControl()
        Me.Pn = New DevExpress.XtraEditors.PanelControl()
        Me.btAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.txtRef = New TelviZa.Win.Controls.WiCTextEdit()
        Me.lbFENVOBEX = New DevExpress.XtraEditors.LabelControl()
        Me.lkCancelar = New System.Windows.Forms.LinkLabel()
        CType(Me.LogoSQER.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pn.SuspendLayout()
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoSQER
        '
        Me.LogoSQER.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogoSQER.EditValue = resources.GetObject("LogoSQER.EditValue")
        Me.LogoSQER.Location = New System.Drawing.Point(0, 0)
        Me.LogoSQER.Name = "LogoSQER"
        Me.LogoSQER.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LogoSQER.Properties.Appearance.Options.UseBackColor = True
        Me.LogoSQER.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.LogoSQER.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.LogoSQER.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.LogoSQER.Size = New System.Drawing.Size(401, 87)
        Me.LogoSQER.TabIndex = 17
        '
        'lb1
        '
        Me.lb1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb1.Appearance.Options.UseFont = True
        Me.lb1.Appearance.Options.UseTextOptions = True
        Me.lb1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lb1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lb1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lb1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lb1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lb1.Location = New System.Drawing.Point(0, 175)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(401, 55)
        Me.lb1.TabIndex = 19
        Me.lb1.Text = "LabelControl1"
        '
        'lbInf
        '
        Me.lbInf.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInf.Appearance.Options.UseFont = True
        Me.lbInf.Appearance.Options.UseTextOptions = True
        Me.lbInf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbInf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbInf.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbInf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbInf.Location = New System.Drawing.Point(0, 0)
        Me.lbInf.Name = "lbInf"
        Me.lbInf.Size = New System.Drawing.Size(401, 230)
        Me.lbInf.TabIndex = 20
        Me.lbInf.Text = "LabelControl1"
        '
        'Pn
        '
        Me.Pn.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Pn.Appearance.BorderColor = System.Drawing.Color.Black
        Me.Pn.Appearance.Options.UseBackColor = True
        Me.Pn.Appearance.Options.UseBorderColor = True
        Me.Pn.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Pn.Controls.Add(Me.btAceptar)
        Me.Pn.Controls.Add(Me.txtRef)
        Me.Pn.Controls.Add(Me.lbFENVOBEX)
        Me.Pn.Controls.Add(Me.lkCancelar)
        Me.Pn.Controls.Add(Me.lb1)
        Me.Pn.Controls.Add(Me.LogoSQER)
        Me.Pn.Controls.Add(Me.lbInf)
        Me.Pn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn.Location = New System.Drawing.Point(0, 0)
        Me.Pn.Name = "Pn"
        Me.Pn.Size = New System.Drawing.Size(401, 230)
        Me.Pn.TabIndex = 21
        '
        'btAceptar
        '
        Me.btAceptar.Enabled = False
        Me.btAceptar.Image = Imagenes.Check
        Me.btAceptar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        Me.btAceptar.Location = New System.Drawing.Point(316, 136)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(79, 25)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.Text = "[Aceptar]"
        Me.btAceptar.Visible = False
        '
        'txtRef
        '
        Me.txtRef.Control = Nothing
        Me.txtRef.EnterMoveNextControl = True
        Me.txtRef.Location = New System.Drawing.Point(84, 136)
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Properties.ActivarMayusculas = False
        Me.txtRef.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.txtRef.Properties.AllowSpaces = False
        Me.txtRef.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef.Properties.Appearance.Options.UseFont = True
        Me.txtRef.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numeros
        Me.txtRef.Properties.HighlightText = True
        Me.txtRef.Properties.TouchScreenKeyboard = False
        Me.txtRef.Size = New System.Drawing.Size(228, 25)
        Me.txtRef.TabIndex = 0
        Me.txtRef.Visible = False
        '
        'lbFENVOBEX
        '
        Me.lbFENVOBEX.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFENVOBEX.Appearance.Options.UseFont = True
        Me.lbFENVOBEX.Location = New System.Drawing.Point(7, 139)
        Me.lbFENVOBEX.Name = "lbFENVOBEX"
        Me.lbFENVOBEX.Size = New System.Drawing.Size(73, 18)
        Me.lbFENVOBEX.TabIndex = 23
        Me.lbFENVOBEX.Text = "FENVOBEX Ref.:"
        Me.lbFENVOBEX.Visible = False
        '
        'lkCancelar
        '
        Me.lkCancelar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkCancelar.Location = New System.Drawing.Point(281, 207)
        Me.lkCancelar.Name = "lkCancelar"
        Me.lkCancelar.Size = New System.Drawing.Size(117, 18)
        Me.lkCancelar.TabIndex = 21
        Me.lkCancelar.TabStop = True
        Me.lkCancelar.Text = "[Cancelar]"
        Me.lkCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        '
        'SplashFENVOBEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 230)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashFENVOBEX"
        Me.ShowInTaskbar = False
        Me.Text = "PayLINK"
        CType(Me.LogoSQER.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pn.ResumeLayout(False)
        Me.Pn.PerformLayout()
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LogoSQER As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lb1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbInf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Pn As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lkCancelar As System.Windows.Forms.LinkLabel
    Friend WithEvents lbFENVOBEX As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtRef As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents btAceptar As DevExpress.XtraEditors.SimpleButton
End Class
