<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntroducirNumero
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lb As System.Windows.Forms.Label
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents SEPosicion As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbPosicion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txNumero As TelviZa.Win.Controls.WiCTextEdit

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lb = New System.Windows.Forms.Label
        Me.txNumero = New TelviZa.Win.Controls.WiCTextEdit
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.SEPosicion = New DevExpress.XtraEditors.SpinEdit
        Me.lbPosicion = New DevExpress.XtraEditors.LabelControl
        CType(Me.txNumero.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEPosicion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisWord
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(133, 94)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(95, 53)
        Me.BtSalir.TabIndex = 4
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Cancelar"
        '
        'lb
        '
        Me.lb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb.Location = New System.Drawing.Point(4, 5)
        Me.lb.Name = "lb"
        Me.lb.Size = New System.Drawing.Size(184, 58)
        Me.lb.TabIndex = 2
        Me.lb.Text = "NUMERO DE ETIQUETAS"
        Me.lb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txNumero
        '
        Me.txNumero.Control = Nothing
        Me.txNumero.Location = New System.Drawing.Point(194, 20)
        Me.txNumero.Name = "txNumero"
        Me.txNumero.Properties.ActivarMayusculas = False
        Me.txNumero.Properties.AllowSpaces = False
        Me.txNumero.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNumero.Properties.Appearance.Options.UseFont = True
        Me.txNumero.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numbers
        Me.txNumero.Properties.HighlightText = True
        Me.txNumero.Properties.TouchScreenKeyboard = False
        Me.txNumero.Size = New System.Drawing.Size(135, 26)
        Me.txNumero.TabIndex = 3
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisWord
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(234, 94)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(95, 53)
        Me.BtAceptar.TabIndex = 5
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'SEPosicion
        '
        Me.SEPosicion.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEPosicion.Location = New System.Drawing.Point(281, 53)
        Me.SEPosicion.Name = "SEPosicion"
        Me.SEPosicion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEPosicion.Properties.Appearance.Options.UseFont = True
        Me.SEPosicion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEPosicion.Properties.IsFloatValue = False
        Me.SEPosicion.Properties.Mask.EditMask = "N00"
        Me.SEPosicion.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEPosicion.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEPosicion.Size = New System.Drawing.Size(48, 29)
        Me.SEPosicion.TabIndex = 121
        '
        'lbPosicion
        '
        Me.lbPosicion.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPosicion.Appearance.Options.UseFont = True
        Me.lbPosicion.Location = New System.Drawing.Point(27, 60)
        Me.lbPosicion.Name = "lbPosicion"
        Me.lbPosicion.Size = New System.Drawing.Size(196, 18)
        Me.lbPosicion.TabIndex = 120
        Me.lbPosicion.Text = "Imprimir a partir de la posición"
        '
        'frmIntroducirNumero
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(341, 159)
        Me.Controls.Add(Me.SEPosicion)
        Me.Controls.Add(Me.lbPosicion)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.txNumero)
        Me.Controls.Add(Me.lb)
        Me.Controls.Add(Me.BtSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIntroducirNumero"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.txNumero.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEPosicion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
