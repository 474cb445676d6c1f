Partial Class VisorInforme
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Private WithEvents Report As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents StatusBar As DevExpress.XtraBars.Bar
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents pnbRecuperarNeg As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRecuperar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbModificar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbReconstruir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Report = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.StatusBar = New DevExpress.XtraBars.Bar
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.pnbRecuperarNeg = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbRecuperar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbModificar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbReconstruir = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Report
        '
        Me.Report.ActiveViewIndex = -1
        Me.Report.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Report.DisplayGroupTree = False
        Me.Report.Location = New System.Drawing.Point(4, 4)
        Me.Report.Name = "Report"
        Me.Report.SelectionFormula = My.Resources.PTG.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.Report.ShowCloseButton = False
        Me.Report.ShowGroupTreeButton = False
        Me.Report.Size = New System.Drawing.Size(692, 384)
        Me.Report.TabIndex = 2
        Me.Report.ViewTimeSelectionFormula = My.Resources.PTG.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.StatusBar})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarStaticItem1})
        Me.BarManager1.MaxItemId = 1
        Me.BarManager1.StatusBar = Me.StatusBar
        '
        'StatusBar
        '
        Me.StatusBar.BarName = "Custom 2"
        Me.StatusBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.StatusBar.DockCol = 0
        Me.StatusBar.DockRow = 0
        Me.StatusBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.StatusBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem1)})
        Me.StatusBar.OptionsBar.AllowQuickCustomization = False
        Me.StatusBar.OptionsBar.DrawDragBorder = False
        Me.StatusBar.OptionsBar.UseWholeRow = True
        Me.StatusBar.Text = "Custom 2"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.BarStaticItem1.Caption = "sbpReportFileName"
        Me.BarStaticItem1.Id = 0
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        Me.BarStaticItem1.Width = 32
        '
        'pnbRecuperarNeg
        '
        Me.pnbRecuperarNeg.Appearance.Options.UseFont = True
        Me.pnbRecuperarNeg.Appearance.Options.UseTextOptions = True
        Me.pnbRecuperarNeg.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRecuperarNeg.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbRecuperarNeg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRecuperarNeg.ImageAutoScale = True
        Me.pnbRecuperarNeg.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperarNeg.ImageButton = Nothing
        Me.pnbRecuperarNeg.ImageDrawBorder = False
        Me.pnbRecuperarNeg.ImagePadding = 10
        Me.pnbRecuperarNeg.Location = New System.Drawing.Point(132, 400)
        Me.pnbRecuperarNeg.MultiLineIfImageNull = True
        Me.pnbRecuperarNeg.Name = "pnbRecuperarNeg"
        Me.pnbRecuperarNeg.Size = New System.Drawing.Size(120, 32)
        Me.pnbRecuperarNeg.TabIndex = 12
        Me.pnbRecuperarNeg.TabStop = False
        Me.pnbRecuperarNeg.Text = "F12 - Recuperar (-)"
        '
        'pnbRecuperar
        '
        Me.pnbRecuperar.Appearance.Options.UseFont = True
        Me.pnbRecuperar.Appearance.Options.UseTextOptions = True
        Me.pnbRecuperar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRecuperar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbRecuperar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRecuperar.ImageAutoScale = True
        Me.pnbRecuperar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRecuperar.ImageButton = Nothing
        Me.pnbRecuperar.ImageDrawBorder = False
        Me.pnbRecuperar.ImagePadding = 10
        Me.pnbRecuperar.Location = New System.Drawing.Point(4, 400)
        Me.pnbRecuperar.MultiLineIfImageNull = True
        Me.pnbRecuperar.Name = "pnbRecuperar"
        Me.pnbRecuperar.Size = New System.Drawing.Size(120, 32)
        Me.pnbRecuperar.TabIndex = 11
        Me.pnbRecuperar.TabStop = False
        Me.pnbRecuperar.Text = "F11 - Recuperar"
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = True
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 10
        Me.pnbSalir.Location = New System.Drawing.Point(580, 400)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(120, 32)
        Me.pnbSalir.TabIndex = 13
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Esc - Salir"
        '
        'pnbModificar
        '
        Me.pnbModificar.Appearance.Options.UseFont = True
        Me.pnbModificar.Appearance.Options.UseTextOptions = True
        Me.pnbModificar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbModificar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbModificar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbModificar.ImageAutoScale = True
        Me.pnbModificar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbModificar.ImageButton = Nothing
        Me.pnbModificar.ImageDrawBorder = False
        Me.pnbModificar.ImagePadding = 10
        Me.pnbModificar.Location = New System.Drawing.Point(258, 400)
        Me.pnbModificar.MultiLineIfImageNull = True
        Me.pnbModificar.Name = "pnbModificar"
        Me.pnbModificar.Size = New System.Drawing.Size(120, 32)
        Me.pnbModificar.TabIndex = 14
        Me.pnbModificar.TabStop = False
        Me.pnbModificar.Text = "F9 - Modificar"
        '
        'pnbReconstruir
        '
        Me.pnbReconstruir.Appearance.Options.UseFont = True
        Me.pnbReconstruir.Appearance.Options.UseTextOptions = True
        Me.pnbReconstruir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbReconstruir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.pnbReconstruir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbReconstruir.ImageAutoScale = True
        Me.pnbReconstruir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbReconstruir.ImageButton = Nothing
        Me.pnbReconstruir.ImageDrawBorder = False
        Me.pnbReconstruir.ImagePadding = 10
        Me.pnbReconstruir.Location = New System.Drawing.Point(384, 400)
        Me.pnbReconstruir.MultiLineIfImageNull = True
        Me.pnbReconstruir.Name = "pnbReconstruir"
        Me.pnbReconstruir.Size = New System.Drawing.Size(120, 32)
        Me.pnbReconstruir.TabIndex = 15
        Me.pnbReconstruir.TabStop = False
        Me.pnbReconstruir.Text = "[F10 - Reconstruir]"
        Me.pnbReconstruir.Visible = False
        '
        'VisorInforme
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(704, 462)
        Me.Controls.Add(Me.pnbReconstruir)
        Me.Controls.Add(Me.pnbModificar)
        Me.Controls.Add(Me.pnbRecuperarNeg)
        Me.Controls.Add(Me.pnbRecuperar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.Report)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "VisorInforme"
        Me.Text = "Visor d'Informes"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
