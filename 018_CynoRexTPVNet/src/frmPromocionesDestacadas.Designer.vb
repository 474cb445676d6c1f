<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPromocionesDestacadas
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
        Me.GridPrincipal = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Card.CardView
        Me.lbPromocion = New DevExpress.XtraEditors.LabelControl
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridPrincipal
        '
        Me.GridPrincipal.Location = New System.Drawing.Point(5, 45)
        Me.GridPrincipal.MainView = Me.GCabecera
        Me.GridPrincipal.Name = "GridPrincipal"
        Me.GridPrincipal.Size = New System.Drawing.Size(782, 519)
        Me.GridPrincipal.TabIndex = 0
        Me.GridPrincipal.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Appearance.CardCaption.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.CardCaption.Options.UseFont = True
        Me.GCabecera.Appearance.CardCaption.Options.UseTextOptions = True
        Me.GCabecera.Appearance.CardCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GCabecera.Appearance.CardCaption.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.GCabecera.Appearance.CardCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.GCabecera.Appearance.FieldValue.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.FieldValue.Options.UseFont = True
        Me.GCabecera.Appearance.FocusedCardCaption.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.FocusedCardCaption.Options.UseFont = True
        Me.GCabecera.Appearance.FocusedCardCaption.Options.UseTextOptions = True
        Me.GCabecera.Appearance.FocusedCardCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GCabecera.CardWidth = 100
        Me.GCabecera.FocusedCardTopFieldIndex = 0
        Me.GCabecera.GridControl = Me.GridPrincipal
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.AutoSelectAllInEditor = False
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsView.ShowCardExpandButton = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowLines = False
        Me.GCabecera.OptionsView.ShowQuickCustomizeButton = False
        Me.GCabecera.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
        '
        'lbPromocion
        '
        Me.lbPromocion.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPromocion.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbPromocion.Appearance.Options.UseFont = True
        Me.lbPromocion.Appearance.Options.UseForeColor = True
        Me.lbPromocion.Appearance.Options.UseTextOptions = True
        Me.lbPromocion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPromocion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbPromocion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbPromocion.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbPromocion.Location = New System.Drawing.Point(0, 0)
        Me.lbPromocion.Name = "lbPromocion"
        Me.lbPromocion.Size = New System.Drawing.Size(794, 44)
        Me.lbPromocion.TabIndex = 1
        Me.lbPromocion.Text = "[Recuerda que tienes estas promociones]"
        '
        'frmPromocionesDestacadas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 572)
        Me.Controls.Add(Me.lbPromocion)
        Me.Controls.Add(Me.GridPrincipal)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPromocionesDestacadas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridPrincipal As DevExpress.XtraGrid.GridControl
    Friend WithEvents lbPromocion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Card.CardView
End Class
