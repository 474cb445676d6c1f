<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSesionesWeb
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
        Me.lbUsers = New DevExpress.XtraEditors.LabelControl
        Me.BtActualizar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtLiberar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.GCSesiones = New DevExpress.XtraGrid.GridControl
        Me.GVSesiones = New DevExpress.XtraGrid.Views.Grid.GridView
        CType(Me.GCSesiones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVSesiones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbUsers
        '
        Me.lbUsers.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsers.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbUsers.Appearance.Options.UseFont = True
        Me.lbUsers.Appearance.Options.UseForeColor = True
        Me.lbUsers.Appearance.Options.UseTextOptions = True
        Me.lbUsers.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lbUsers.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbUsers.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.lbUsers.Location = New System.Drawing.Point(12, 302)
        Me.lbUsers.Name = "lbUsers"
        Me.lbUsers.Size = New System.Drawing.Size(471, 64)
        Me.lbUsers.TabIndex = 0
        '
        'BtActualizar
        '
        Me.BtActualizar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtActualizar.Appearance.Options.UseBackColor = True
        Me.BtActualizar.Appearance.Options.UseFont = True
        Me.BtActualizar.Appearance.Options.UseTextOptions = True
        Me.BtActualizar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtActualizar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtActualizar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtActualizar.ImageAutoScale = False
        Me.BtActualizar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtActualizar.ImageButton = Nothing
        Me.BtActualizar.ImageDrawBorder = False
        Me.BtActualizar.ImagePadding = 5
        Me.BtActualizar.Location = New System.Drawing.Point(489, 12)
        Me.BtActualizar.MultiLineIfImageNull = True
        Me.BtActualizar.Name = "BtActualizar"
        Me.BtActualizar.Size = New System.Drawing.Size(100, 74)
        Me.BtActualizar.TabIndex = 85
        Me.BtActualizar.TabStop = False
        Me.BtActualizar.Text = "Actualizar"
        '
        'BtLiberar
        '
        Me.BtLiberar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtLiberar.Appearance.Options.UseBackColor = True
        Me.BtLiberar.Appearance.Options.UseFont = True
        Me.BtLiberar.Appearance.Options.UseTextOptions = True
        Me.BtLiberar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtLiberar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtLiberar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtLiberar.ImageAutoScale = False
        Me.BtLiberar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtLiberar.ImageButton = Nothing
        Me.BtLiberar.ImageDrawBorder = False
        Me.BtLiberar.ImagePadding = 5
        Me.BtLiberar.Location = New System.Drawing.Point(489, 92)
        Me.BtLiberar.MultiLineIfImageNull = True
        Me.BtLiberar.Name = "BtLiberar"
        Me.BtLiberar.Size = New System.Drawing.Size(100, 74)
        Me.BtLiberar.TabIndex = 87
        Me.BtLiberar.TabStop = False
        Me.BtLiberar.Text = "Liberar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(489, 287)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(100, 74)
        Me.BtSalir.TabIndex = 86
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'GCSesiones
        '
        Me.GCSesiones.Location = New System.Drawing.Point(7, 12)
        Me.GCSesiones.MainView = Me.GVSesiones
        Me.GCSesiones.Name = "GCSesiones"
        Me.GCSesiones.Size = New System.Drawing.Size(476, 284)
        Me.GCSesiones.TabIndex = 88
        Me.GCSesiones.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVSesiones})
        '
        'GVSesiones
        '
        Me.GVSesiones.Appearance.EvenRow.BackColor = System.Drawing.Color.Azure
        Me.GVSesiones.Appearance.EvenRow.Options.UseBackColor = True
        Me.GVSesiones.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVSesiones.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVSesiones.Appearance.HeaderPanel.Options.UseTextOptions = True
        Me.GVSesiones.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GVSesiones.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVSesiones.Appearance.Row.Options.UseFont = True
        Me.GVSesiones.GridControl = Me.GCSesiones
        Me.GVSesiones.Name = "GVSesiones"
        Me.GVSesiones.OptionsBehavior.Editable = False
        Me.GVSesiones.OptionsCustomization.AllowColumnMoving = False
        Me.GVSesiones.OptionsCustomization.AllowFilter = False
        Me.GVSesiones.OptionsCustomization.AllowGroup = False
        Me.GVSesiones.OptionsDetail.AllowZoomDetail = False
        Me.GVSesiones.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVSesiones.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVSesiones.OptionsSelection.UseIndicatorForSelection = False
        Me.GVSesiones.OptionsView.EnableAppearanceEvenRow = True
        Me.GVSesiones.OptionsView.ShowDetailButtons = False
        Me.GVSesiones.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVSesiones.OptionsView.ShowGroupPanel = False
        Me.GVSesiones.OptionsView.ShowIndicator = False
        Me.GVSesiones.RowHeight = 20
        '
        'frmSesionesWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 377)
        Me.Controls.Add(Me.GCSesiones)
        Me.Controls.Add(Me.BtLiberar)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtActualizar)
        Me.Controls.Add(Me.lbUsers)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmSesionesWeb"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSesionesWeb"
        Me.TopMost = True
        CType(Me.GCSesiones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVSesiones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbUsers As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtActualizar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtLiberar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GCSesiones As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVSesiones As DevExpress.XtraGrid.Views.Grid.GridView
End Class
