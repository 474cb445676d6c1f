Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.PantallaPrincipal
Imports CynoRex.TPV.Net.Parametros.Navegacion

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPuntos
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txPuntos As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbAcumulados As System.Windows.Forms.Label
    Friend WithEvents lbPuntos As System.Windows.Forms.Label
    Friend WithEvents lbDescontar As System.Windows.Forms.Label
    Friend WithEvents lbPuntosMax As System.Windows.Forms.Label
    Friend WithEvents lbImportePuntos As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbImportePuntos1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbImportePuntosAcum As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbPuntosAcum As System.Windows.Forms.Label
    Friend WithEvents lbDisponibles As System.Windows.Forms.Label
    Friend WithEvents lbMax As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txPuntos = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbDescontar = New System.Windows.Forms.Label
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbAcumulados = New System.Windows.Forms.Label
        Me.lbPuntos = New System.Windows.Forms.Label
        Me.lbPuntosMax = New System.Windows.Forms.Label
        Me.lbMax = New System.Windows.Forms.Label
        Me.lbImportePuntos = New TelviZa.Win.Controls.WiCLabel
        Me.lbImportePuntos1 = New TelviZa.Win.Controls.WiCLabel
        Me.lbImportePuntosAcum = New TelviZa.Win.Controls.WiCLabel
        Me.lbPuntosAcum = New System.Windows.Forms.Label
        Me.lbDisponibles = New System.Windows.Forms.Label
        CType(Me.txPuntos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txPuntos
        '
        Me.txPuntos.Control = Nothing
        Me.txPuntos.Location = New System.Drawing.Point(196, 139)
        Me.txPuntos.Name = "txPuntos"
        Me.txPuntos.Properties.ActivarMayusculas = False
        Me.txPuntos.Properties.AllowSpaces = False
        Me.txPuntos.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPuntos.Properties.Appearance.Options.UseFont = True
        Me.txPuntos.Properties.Appearance.Options.UseTextOptions = True
        Me.txPuntos.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txPuntos.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numbers
        Me.txPuntos.Properties.HighlightText = True
        Me.txPuntos.Properties.Mask.EditMask = "d"
        Me.txPuntos.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txPuntos.Properties.TouchScreenKeyboard = False
        Me.txPuntos.Size = New System.Drawing.Size(76, 31)
        Me.txPuntos.TabIndex = 5
        '
        'lbDescontar
        '
        Me.lbDescontar.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDescontar.Location = New System.Drawing.Point(16, 147)
        Me.lbDescontar.Name = "lbDescontar"
        Me.lbDescontar.Size = New System.Drawing.Size(152, 16)
        Me.lbDescontar.TabIndex = 4
        Me.lbDescontar.Text = "Puntos a descontar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(300, 101)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(112, 72)
        Me.BtSalir.TabIndex = 7
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(300, 15)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 72)
        Me.BtAceptar.TabIndex = 6
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'lbAcumulados
        '
        Me.lbAcumulados.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAcumulados.Location = New System.Drawing.Point(16, 14)
        Me.lbAcumulados.Name = "lbAcumulados"
        Me.lbAcumulados.Size = New System.Drawing.Size(200, 19)
        Me.lbAcumulados.TabIndex = 0
        Me.lbAcumulados.Text = "Puntos acumulados:"
        '
        'lbPuntos
        '
        Me.lbPuntos.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPuntos.Location = New System.Drawing.Point(183, 50)
        Me.lbPuntos.Name = "lbPuntos"
        Me.lbPuntos.Size = New System.Drawing.Size(89, 24)
        Me.lbPuntos.TabIndex = 1
        Me.lbPuntos.Text = "258"
        Me.lbPuntos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbPuntosMax
        '
        Me.lbPuntosMax.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPuntosMax.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.lbPuntosMax.Location = New System.Drawing.Point(200, 98)
        Me.lbPuntosMax.Name = "lbPuntosMax"
        Me.lbPuntosMax.Size = New System.Drawing.Size(72, 24)
        Me.lbPuntosMax.TabIndex = 3
        Me.lbPuntosMax.Text = "258"
        Me.lbPuntosMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbMax
        '
        Me.lbMax.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMax.Location = New System.Drawing.Point(16, 82)
        Me.lbMax.Name = "lbMax"
        Me.lbMax.Size = New System.Drawing.Size(192, 40)
        Me.lbMax.TabIndex = 2
        Me.lbMax.Text = "Puntos máximos a desconta en esta venta"
        '
        'lbImportePuntos
        '
        Me.lbImportePuntos.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportePuntos.Location = New System.Drawing.Point(214, 74)
        Me.lbImportePuntos.Name = "lbImportePuntos"
        Me.lbImportePuntos.Size = New System.Drawing.Size(65, 13)
        Me.lbImportePuntos.TabIndex = 89
        Me.lbImportePuntos.Text = "10000E"
        Me.lbImportePuntos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbImportePuntos1
        '
        Me.lbImportePuntos1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportePuntos1.Location = New System.Drawing.Point(214, 122)
        Me.lbImportePuntos1.Name = "lbImportePuntos1"
        Me.lbImportePuntos1.Size = New System.Drawing.Size(65, 13)
        Me.lbImportePuntos1.TabIndex = 90
        Me.lbImportePuntos1.Text = "10000E"
        Me.lbImportePuntos1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbImportePuntosAcum
        '
        Me.lbImportePuntosAcum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportePuntosAcum.Location = New System.Drawing.Point(214, 33)
        Me.lbImportePuntosAcum.Name = "lbImportePuntosAcum"
        Me.lbImportePuntosAcum.Size = New System.Drawing.Size(65, 13)
        Me.lbImportePuntosAcum.TabIndex = 93
        Me.lbImportePuntosAcum.Text = "10000E"
        Me.lbImportePuntosAcum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbPuntosAcum
        '
        Me.lbPuntosAcum.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPuntosAcum.Location = New System.Drawing.Point(183, 9)
        Me.lbPuntosAcum.Name = "lbPuntosAcum"
        Me.lbPuntosAcum.Size = New System.Drawing.Size(89, 24)
        Me.lbPuntosAcum.TabIndex = 92
        Me.lbPuntosAcum.Text = "258"
        Me.lbPuntosAcum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbDisponibles
        '
        Me.lbDisponibles.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDisponibles.Location = New System.Drawing.Point(16, 52)
        Me.lbDisponibles.Name = "lbDisponibles"
        Me.lbDisponibles.Size = New System.Drawing.Size(200, 22)
        Me.lbDisponibles.TabIndex = 91
        Me.lbDisponibles.Text = "Puntos disponibles:"
        '
        'frmPuntos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(418, 182)
        Me.Controls.Add(Me.lbImportePuntosAcum)
        Me.Controls.Add(Me.lbPuntosAcum)
        Me.Controls.Add(Me.lbDisponibles)
        Me.Controls.Add(Me.lbImportePuntos1)
        Me.Controls.Add(Me.lbImportePuntos)
        Me.Controls.Add(Me.lbPuntosMax)
        Me.Controls.Add(Me.lbMax)
        Me.Controls.Add(Me.lbPuntos)
        Me.Controls.Add(Me.lbAcumulados)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.txPuntos)
        Me.Controls.Add(Me.lbDescontar)
        Me.Controls.Add(Me.BtSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPuntos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Puntos"
        CType(Me.txPuntos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
