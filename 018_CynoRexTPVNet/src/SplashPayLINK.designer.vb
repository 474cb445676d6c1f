<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashPayLINK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashPayLINK))
        Me.PayLINK = New DevExpress.XtraEditors.PictureEdit()
        Me.lb1 = New DevExpress.XtraEditors.LabelControl()
        Me.lbInf = New DevExpress.XtraEditors.LabelControl()
        Me.Pn = New DevExpress.XtraEditors.PanelControl()
        CType(Me.PayLINK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pn.SuspendLayout()
        Me.SuspendLayout()
        '
        'PayLINK
        '
        Me.PayLINK.Dock = System.Windows.Forms.DockStyle.Top
        Me.PayLINK.EditValue = resources.GetObject("PayLINK.EditValue")
        Me.PayLINK.Location = New System.Drawing.Point(0, 0)
        Me.PayLINK.Name = "PayLINK"
        Me.PayLINK.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PayLINK.Properties.Appearance.Options.UseBackColor = True
        Me.PayLINK.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.PayLINK.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopRight
        Me.PayLINK.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PayLINK.Size = New System.Drawing.Size(401, 87)
        Me.PayLINK.TabIndex = 17
        Me.PayLINK.UseWaitCursor = True
        '
        'lb1
        '
        Me.lb1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb1.Appearance.Options.UseFont = True
        Me.lb1.Appearance.Options.UseTextOptions = True
        Me.lb1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lb1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lb1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lb1.Location = New System.Drawing.Point(0, 161)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(401, 69)
        Me.lb1.TabIndex = 19
        Me.lb1.Text = "LabelControl1"
        Me.lb1.UseWaitCursor = True
        '
        'lbInf
        '
        Me.lbInf.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInf.Appearance.Options.UseFont = True
        Me.lbInf.Appearance.Options.UseTextOptions = True
        Me.lbInf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbInf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbInf.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbInf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbInf.Location = New System.Drawing.Point(0, 0)
        Me.lbInf.Name = "lbInf"
        Me.lbInf.Size = New System.Drawing.Size(401, 230)
        Me.lbInf.TabIndex = 20
        Me.lbInf.Text = "LabelControl1"
        Me.lbInf.UseWaitCursor = True
        '
        'Pn
        '
        Me.Pn.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Pn.Appearance.BorderColor = System.Drawing.Color.Black
        Me.Pn.Appearance.Options.UseBackColor = True
        Me.Pn.Appearance.Options.UseBorderColor = True
        Me.Pn.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Pn.Controls.Add(Me.lb1)
        Me.Pn.Controls.Add(Me.PayLINK)
        Me.Pn.Controls.Add(Me.lbInf)
        Me.Pn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pn.Location = New System.Drawing.Point(0, 0)
        Me.Pn.Name = "Pn"
        Me.Pn.Size = New System.Drawing.Size(401, 230)
        Me.Pn.TabIndex = 21
        Me.Pn.UseWaitCursor = True
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        '
        'SplashPayLINK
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
        Me.Name = "SplashPayLINK"
        Me.ShowInTaskbar = False
        Me.Text = "PayLINK"
        CType(Me.PayLINK.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PayLINK As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lb1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbInf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Pn As DevExpress.XtraEditors.PanelControl
End Class
