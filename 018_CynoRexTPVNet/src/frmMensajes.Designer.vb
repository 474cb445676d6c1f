Partial Class frmMensajes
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

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents GCMensajes As DevExpress.XtraGrid.GridControl
    Friend WithEvents CardView As DevExpress.XtraGrid.Views.Card.CardView
    Friend WithEvents De As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Fecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Asunto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Mensaje As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Leido As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Posicion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Tipo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FechaDesde As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FechaHasta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemMemoEdit As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtEliminar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btNuevo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBandeja As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents Tienda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btResponder As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAnterior As TelviZa.Win.Controls.WiCPanelButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GCMensajes = New DevExpress.XtraGrid.GridControl
        Me.CardView = New DevExpress.XtraGrid.Views.Card.CardView
        Me.De = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Tienda = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Fecha = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Asunto = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Leido = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Posicion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Tipo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.FechaDesde = New DevExpress.XtraGrid.Columns.GridColumn
        Me.FechaHasta = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Mensaje = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemMemoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEliminar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.btNuevo = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBandeja = New TelviZa.Win.Controls.WiCPanelButton
        Me.btResponder = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.GCMensajes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CardView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GCMensajes
        '
        Me.GCMensajes.Location = New System.Drawing.Point(8, 9)
        Me.GCMensajes.MainView = Me.CardView
        Me.GCMensajes.Name = "GCMensajes"
        Me.GCMensajes.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit})
        Me.GCMensajes.Size = New System.Drawing.Size(624, 660)
        Me.GCMensajes.TabIndex = 0
        Me.GCMensajes.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.CardView})
        '
        'CardView
        '
        Me.CardView.ActiveFilterEnabled = False
        Me.CardView.Appearance.CardCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CardView.Appearance.CardCaption.Options.UseFont = True
        Me.CardView.Appearance.CardCaption.Options.UseTextOptions = True
        Me.CardView.Appearance.CardCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.CardView.Appearance.CardCaption.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.CardView.Appearance.CardExpandButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CardView.Appearance.CardExpandButton.Options.UseFont = True
        Me.CardView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.CardView.CardScrollButtonBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.CardView.CardWidth = 300
        Me.CardView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.De, Me.Tienda, Me.Fecha, Me.Asunto, Me.Leido, Me.Posicion, Me.Tipo, Me.FechaDesde, Me.FechaHasta, Me.Mensaje})
        Me.CardView.DetailHeight = 400
        Me.CardView.FocusedCardTopFieldIndex = 0
        Me.CardView.GridControl = Me.GCMensajes
        Me.CardView.Name = "CardView"
        Me.CardView.OptionsBehavior.AutoHorzWidth = True
        Me.CardView.OptionsBehavior.Editable = False
        Me.CardView.OptionsBehavior.FieldAutoHeight = True
        Me.CardView.OptionsView.ShowCardExpandButton = False
        Me.CardView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.CardView.OptionsView.ShowHorzScrollBar = False
        Me.CardView.OptionsView.ShowLines = False
        Me.CardView.OptionsView.ShowQuickCustomizeButton = False
        Me.CardView.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
        '
        'De
        '
        Me.De.Caption = "De"
        Me.De.FieldName = "Propietario"
        Me.De.Name = "De"
        Me.De.Visible = True
        Me.De.VisibleIndex = 0
        '
        'Tienda
        '
        Me.Tienda.Caption = "Tienda"
        Me.Tienda.FieldName = "Tienda"
        Me.Tienda.Name = "Tienda"
        Me.Tienda.Visible = True
        Me.Tienda.VisibleIndex = 1
        '
        'Fecha
        '
        Me.Fecha.Caption = "Fecha"
        Me.Fecha.DisplayFormat.FormatString = CynoRex.TPV.Net.Aplicacion.sFormatoFecha + " HH:mm"
        Me.Fecha.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.Fecha.FieldName = "Fecha"
        Me.Fecha.Name = "Fecha"
        Me.Fecha.Visible = True
        Me.Fecha.VisibleIndex = 2
        '
        'Asunto
        '
        Me.Asunto.Caption = "Asunto"
        Me.Asunto.FieldName = "Asunto"
        Me.Asunto.Name = "Asunto"
        Me.Asunto.Visible = True
        Me.Asunto.VisibleIndex = 3
        '
        'Leido
        '
        Me.Leido.Caption = "Leido"
        Me.Leido.FieldName = "Leido"
        Me.Leido.Name = "Leido"
        Me.Leido.Visible = True
        Me.Leido.VisibleIndex = 4
        '
        'Posicion
        '
        Me.Posicion.Caption = "Posicion"
        Me.Posicion.FieldName = "Posicion"
        Me.Posicion.Name = "Posicion"
        Me.Posicion.Visible = True
        Me.Posicion.VisibleIndex = 5
        '
        'Tipo
        '
        Me.Tipo.Caption = "Tipo"
        Me.Tipo.FieldName = "Tipo"
        Me.Tipo.Name = "Tipo"
        Me.Tipo.Visible = True
        Me.Tipo.VisibleIndex = 6
        '
        'FechaDesde
        '
        Me.FechaDesde.Caption = "FechaDesde"
        Me.FechaDesde.FieldName = "FechaDesde"
        Me.FechaDesde.Name = "FechaDesde"
        Me.FechaDesde.Visible = True
        Me.FechaDesde.VisibleIndex = 7
        '
        'FechaHasta
        '
        Me.FechaHasta.Caption = "FechaHasta"
        Me.FechaHasta.FieldName = "FechaHasta"
        Me.FechaHasta.Name = "FechaHasta"
        Me.FechaHasta.Visible = True
        Me.FechaHasta.VisibleIndex = 8
        '
        'Mensaje
        '
        Me.Mensaje.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Mensaje.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mensaje.AppearanceCell.Options.UseBackColor = True
        Me.Mensaje.AppearanceCell.Options.UseFont = True
        Me.Mensaje.AppearanceCell.Options.UseTextOptions = True
        Me.Mensaje.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.Mensaje.Caption = "Mensaje"
        Me.Mensaje.ColumnEdit = Me.RepositoryItemMemoEdit
        Me.Mensaje.FieldName = "Mensaje"
        Me.Mensaje.Name = "Mensaje"
        Me.Mensaje.Visible = True
        Me.Mensaje.VisibleIndex = 9
        '
        'RepositoryItemMemoEdit
        '
        Me.RepositoryItemMemoEdit.Name = "RepositoryItemMemoEdit"
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImprimir.Appearance.Options.UseBackColor = True
        Me.BtImprimir.Appearance.Options.UseFont = True
        Me.BtImprimir.Appearance.Options.UseTextOptions = True
        Me.BtImprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtImprimir.ImageAutoScale = False
        Me.BtImprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimir.ImageButton = Nothing
        Me.BtImprimir.ImageDrawBorder = False
        Me.BtImprimir.ImagePadding = 5
        Me.BtImprimir.Location = New System.Drawing.Point(656, 85)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(120, 70)
        Me.BtImprimir.TabIndex = 64
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtSalir.Location = New System.Drawing.Point(652, 599)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(120, 70)
        Me.BtSalir.TabIndex = 63
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtEliminar
        '
        Me.BtEliminar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEliminar.Appearance.Options.UseBackColor = True
        Me.BtEliminar.Appearance.Options.UseFont = True
        Me.BtEliminar.Appearance.Options.UseTextOptions = True
        Me.BtEliminar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEliminar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEliminar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEliminar.ImageAutoScale = False
        Me.BtEliminar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEliminar.ImageButton = Nothing
        Me.BtEliminar.ImageDrawBorder = False
        Me.BtEliminar.ImagePadding = 5
        Me.BtEliminar.Location = New System.Drawing.Point(656, 318)
        Me.BtEliminar.MultiLineIfImageNull = True
        Me.BtEliminar.Name = "BtEliminar"
        Me.BtEliminar.Size = New System.Drawing.Size(120, 70)
        Me.BtEliminar.TabIndex = 62
        Me.BtEliminar.TabStop = False
        Me.BtEliminar.Text = "Eliminar"
        '
        'btSiguiente
        '
        Me.btSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btSiguiente.Appearance.Options.UseBackColor = True
        Me.btSiguiente.Appearance.Options.UseFont = True
        Me.btSiguiente.Appearance.Options.UseTextOptions = True
        Me.btSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSiguiente.ImageAutoScale = False
        Me.btSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSiguiente.ImageButton = Nothing
        Me.btSiguiente.ImageDrawBorder = False
        Me.btSiguiente.ImagePadding = 5
        Me.btSiguiente.Location = New System.Drawing.Point(656, 470)
        Me.btSiguiente.MultiLineIfImageNull = True
        Me.btSiguiente.Name = "btSiguiente"
        Me.btSiguiente.Size = New System.Drawing.Size(120, 70)
        Me.btSiguiente.TabIndex = 66
        Me.btSiguiente.TabStop = False
        Me.btSiguiente.Text = "Siguiente"
        '
        'btAnterior
        '
        Me.btAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAnterior.Appearance.Options.UseBackColor = True
        Me.btAnterior.Appearance.Options.UseFont = True
        Me.btAnterior.Appearance.Options.UseTextOptions = True
        Me.btAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAnterior.ImageAutoScale = False
        Me.btAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAnterior.ImageButton = Nothing
        Me.btAnterior.ImageDrawBorder = False
        Me.btAnterior.ImagePadding = 5
        Me.btAnterior.Location = New System.Drawing.Point(656, 394)
        Me.btAnterior.MultiLineIfImageNull = True
        Me.btAnterior.Name = "btAnterior"
        Me.btAnterior.Size = New System.Drawing.Size(120, 70)
        Me.btAnterior.TabIndex = 65
        Me.btAnterior.TabStop = False
        Me.btAnterior.Text = "Anterior"
        '
        'btNuevo
        '
        Me.btNuevo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNuevo.Appearance.Options.UseBackColor = True
        Me.btNuevo.Appearance.Options.UseFont = True
        Me.btNuevo.Appearance.Options.UseTextOptions = True
        Me.btNuevo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btNuevo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btNuevo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btNuevo.ImageAutoScale = False
        Me.btNuevo.ImageBorderColor = System.Drawing.Color.Blue
        Me.btNuevo.ImageButton = Nothing
        Me.btNuevo.ImageDrawBorder = False
        Me.btNuevo.ImagePadding = 5
        Me.btNuevo.Location = New System.Drawing.Point(656, 168)
        Me.btNuevo.MultiLineIfImageNull = True
        Me.btNuevo.Name = "btNuevo"
        Me.btNuevo.Size = New System.Drawing.Size(120, 70)
        Me.btNuevo.TabIndex = 67
        Me.btNuevo.TabStop = False
        Me.btNuevo.Text = "Nuevo"
        '
        'BtBandeja
        '
        Me.BtBandeja.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtBandeja.Appearance.Options.UseBackColor = True
        Me.BtBandeja.Appearance.Options.UseFont = True
        Me.BtBandeja.Appearance.Options.UseTextOptions = True
        Me.BtBandeja.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBandeja.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBandeja.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBandeja.ImageAutoScale = False
        Me.BtBandeja.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBandeja.ImageButton = Nothing
        Me.BtBandeja.ImageDrawBorder = False
        Me.BtBandeja.ImagePadding = 5
        Me.BtBandeja.Location = New System.Drawing.Point(656, 10)
        Me.BtBandeja.MultiLineIfImageNull = True
        Me.BtBandeja.Name = "BtBandeja"
        Me.BtBandeja.Size = New System.Drawing.Size(120, 70)
        Me.BtBandeja.TabIndex = 68
        Me.BtBandeja.TabStop = False
        Me.BtBandeja.Text = "Bandeja"
        '
        'btResponder
        '
        Me.btResponder.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btResponder.Appearance.Options.UseBackColor = True
        Me.btResponder.Appearance.Options.UseFont = True
        Me.btResponder.Appearance.Options.UseTextOptions = True
        Me.btResponder.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btResponder.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btResponder.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btResponder.ImageAutoScale = False
        Me.btResponder.ImageBorderColor = System.Drawing.Color.Blue
        Me.btResponder.ImageButton = Nothing
        Me.btResponder.ImageDrawBorder = False
        Me.btResponder.ImagePadding = 5
        Me.btResponder.Location = New System.Drawing.Point(656, 242)
        Me.btResponder.MultiLineIfImageNull = True
        Me.btResponder.Name = "btResponder"
        Me.btResponder.Size = New System.Drawing.Size(120, 70)
        Me.btResponder.TabIndex = 69
        Me.btResponder.TabStop = False
        Me.btResponder.Text = "Responder"
        '
        'frmMensajes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(784, 681)
        Me.ControlBox = False
        Me.Controls.Add(Me.btResponder)
        Me.Controls.Add(Me.BtBandeja)
        Me.Controls.Add(Me.btNuevo)
        Me.Controls.Add(Me.btSiguiente)
        Me.Controls.Add(Me.btAnterior)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtEliminar)
        Me.Controls.Add(Me.GCMensajes)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMensajes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmMensajes"
        CType(Me.GCMensajes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CardView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
