Partial Class frmSeleccionMesa
    Inherits DevExpress.XtraEditors.XtraForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtMesa As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BarraMesas1 As CynoRex.TPV.Net.BarraMesas
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbNuevaVenta As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbUnirMesas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txComensales As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents PopupContainerMesas As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents ckPantalla As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckVentasVacias As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbFilas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbColumnas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAlto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckVerFoto As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtDel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckColores As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GCColores As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVColores As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbFuente As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbColores As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SEFilas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents CEMesas As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents SEColumnas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FEMesas As DevExpress.XtraEditors.FontEdit
    Friend WithEvents SEAlto As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents PopupEditMesas As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents txLiteral As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbLiteral As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Visor As System.Windows.Forms.PictureBox
    Friend WithEvents PnlCobro As System.Windows.Forms.Panel
    Friend WithEvents lbC As System.Windows.Forms.Label
    Friend WithEvents lbR As System.Windows.Forms.Label
    Friend WithEvents lbRecibido As System.Windows.Forms.Label
    Friend WithEvents lbCambio As System.Windows.Forms.Label
    Friend WithEvents lbImporteTot As System.Windows.Forms.Label
    Friend WithEvents PiPie As System.Windows.Forms.PictureBox
    Friend WithEvents lbVenta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbComensales As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbSeccion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiPieSydeRel As System.Windows.Forms.PictureBox
    Friend WithEvents HLSalirDiseño As System.Windows.Forms.LinkLabel
    Friend WithEvents PiPieVGEonCloud As System.Windows.Forms.PictureBox
    Friend WithEvents pnbCambioSeccion As TelviZa.Win.Controls.WiCPanelButton

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeleccionMesa))
        Me.txtMesa = New TelviZa.Win.Controls.WiCTextEdit
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbNuevaVenta = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbUnirMesas = New TelviZa.Win.Controls.WiCPanelButton
        Me.txComensales = New TelviZa.Win.Controls.WiCCalcEdit
        Me.pnbCambioSeccion = New TelviZa.Win.Controls.WiCPanelButton
        Me.BarraMesas1 = New CynoRex.TPV.Net.BarraMesas
        Me.PopupContainerMesas = New DevExpress.XtraEditors.PopupContainerControl
        Me.txLiteral = New DevExpress.XtraEditors.TextEdit
        Me.lbLiteral = New DevExpress.XtraEditors.LabelControl
        Me.PopupEditMesas = New DevExpress.XtraEditors.PopupContainerEdit
        Me.ckPantalla = New DevExpress.XtraEditors.CheckEdit
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckVentasVacias = New DevExpress.XtraEditors.CheckEdit
        Me.lbFilas = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas = New DevExpress.XtraEditors.LabelControl
        Me.lbAlto = New DevExpress.XtraEditors.LabelControl
        Me.BtAdd = New DevExpress.XtraEditors.SimpleButton
        Me.ckVerFoto = New DevExpress.XtraEditors.CheckEdit
        Me.BtDel = New DevExpress.XtraEditors.SimpleButton
        Me.ckColores = New DevExpress.XtraEditors.CheckEdit
        Me.GCColores = New DevExpress.XtraGrid.GridControl
        Me.GVColores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbFuente = New DevExpress.XtraEditors.LabelControl
        Me.cbSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbColores = New DevExpress.XtraEditors.LabelControl
        Me.ckBold = New DevExpress.XtraEditors.CheckButton
        Me.SEFilas = New DevExpress.XtraEditors.SpinEdit
        Me.CEMesas = New DevExpress.XtraEditors.ColorEdit
        Me.SEColumnas = New DevExpress.XtraEditors.SpinEdit
        Me.FEMesas = New DevExpress.XtraEditors.FontEdit
        Me.SEAlto = New DevExpress.XtraEditors.SpinEdit
        Me.Visor = New System.Windows.Forms.PictureBox
        Me.PnlCobro = New System.Windows.Forms.Panel
        Me.lbR = New System.Windows.Forms.Label
        Me.lbC = New System.Windows.Forms.Label
        Me.lbRecibido = New System.Windows.Forms.Label
        Me.lbCambio = New System.Windows.Forms.Label
        Me.lbImporteTot = New System.Windows.Forms.Label
        Me.PiPie = New System.Windows.Forms.PictureBox
        Me.lbVenta = New DevExpress.XtraEditors.LabelControl
        Me.lbComensales = New DevExpress.XtraEditors.LabelControl
        Me.lbSeccion = New DevExpress.XtraEditors.LabelControl
        Me.PiPieSydeRel = New System.Windows.Forms.PictureBox
        Me.HLSalirDiseño = New System.Windows.Forms.LinkLabel
        Me.PiPieVGEonCloud = New System.Windows.Forms.PictureBox
        CType(Me.txtMesa.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txComensales.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerMesas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerMesas.SuspendLayout()
        CType(Me.txLiteral.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditMesas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckPantalla.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVentasVacias.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEMesas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEColumnas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEMesas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Visor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlCobro.SuspendLayout()
        CType(Me.PiPie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPieSydeRel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPieVGEonCloud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMesa
        '
        Me.txtMesa.Control = Nothing
        Me.txtMesa.EditValue = "0"
        Me.txtMesa.EnterMoveNextControl = True
        Me.txtMesa.Location = New System.Drawing.Point(749, 51)
        Me.txtMesa.Name = "txtMesa"
        Me.txtMesa.Properties.ActivarMayusculas = False
        Me.txtMesa.Properties.AllowSpaces = False
        Me.txtMesa.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMesa.Properties.Appearance.Options.UseFont = True
        Me.txtMesa.Properties.Appearance.Options.UseTextOptions = True
        Me.txtMesa.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtMesa.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numbers
        Me.txtMesa.Properties.HighlightText = True
        Me.txtMesa.Properties.Mask.EditMask = "n0"
        Me.txtMesa.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtMesa.Properties.TouchScreenKeyboard = False
        Me.txtMesa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMesa.Size = New System.Drawing.Size(38, 30)
        Me.txtMesa.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseBackColor = True
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(677, 516)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(110, 70)
        Me.pnbSalir.TabIndex = 56
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'pnbNuevaVenta
        '
        Me.pnbNuevaVenta.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbNuevaVenta.Appearance.Options.UseBackColor = True
        Me.pnbNuevaVenta.Appearance.Options.UseFont = True
        Me.pnbNuevaVenta.Appearance.Options.UseTextOptions = True
        Me.pnbNuevaVenta.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbNuevaVenta.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbNuevaVenta.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbNuevaVenta.ImageAutoScale = False
        Me.pnbNuevaVenta.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbNuevaVenta.ImageButton = Nothing
        Me.pnbNuevaVenta.ImageDrawBorder = False
        Me.pnbNuevaVenta.ImagePadding = 5
        Me.pnbNuevaVenta.Location = New System.Drawing.Point(677, 440)
        Me.pnbNuevaVenta.MultiLineIfImageNull = True
        Me.pnbNuevaVenta.Name = "pnbNuevaVenta"
        Me.pnbNuevaVenta.Size = New System.Drawing.Size(110, 70)
        Me.pnbNuevaVenta.TabIndex = 55
        Me.pnbNuevaVenta.TabStop = False
        Me.pnbNuevaVenta.Text = "Nueva Venta"
        '
        'pnbUnirMesas
        '
        Me.pnbUnirMesas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbUnirMesas.Appearance.Options.UseBackColor = True
        Me.pnbUnirMesas.Appearance.Options.UseFont = True
        Me.pnbUnirMesas.Appearance.Options.UseTextOptions = True
        Me.pnbUnirMesas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbUnirMesas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbUnirMesas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbUnirMesas.ImageAutoScale = False
        Me.pnbUnirMesas.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbUnirMesas.ImageButton = Nothing
        Me.pnbUnirMesas.ImageDrawBorder = False
        Me.pnbUnirMesas.ImagePadding = 5
        Me.pnbUnirMesas.Location = New System.Drawing.Point(677, 286)
        Me.pnbUnirMesas.MultiLineIfImageNull = True
        Me.pnbUnirMesas.Name = "pnbUnirMesas"
        Me.pnbUnirMesas.Size = New System.Drawing.Size(110, 70)
        Me.pnbUnirMesas.TabIndex = 57
        Me.pnbUnirMesas.TabStop = False
        Me.pnbUnirMesas.Text = "Unir mesas"
        '
        'txComensales
        '
        Me.txComensales.Control = Nothing
        Me.txComensales.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txComensales.Location = New System.Drawing.Point(748, 89)
        Me.txComensales.Name = "txComensales"
        Me.txComensales.Properties.AllowNegatives = False
        Me.txComensales.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txComensales.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txComensales.Properties.Appearance.Options.UseFont = True
        Me.txComensales.Properties.AutoHeight = False
        Me.txComensales.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txComensales.Properties.HighlightText = True
        Me.txComensales.Properties.Mask.EditMask = "n0"
        Me.txComensales.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txComensales.Properties.TouchScreenKeyboard = False
        Me.txComensales.Size = New System.Drawing.Size(38, 30)
        Me.txComensales.TabIndex = 58
        '
        'pnbCambioSeccion
        '
        Me.pnbCambioSeccion.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbCambioSeccion.Appearance.Options.UseBackColor = True
        Me.pnbCambioSeccion.Appearance.Options.UseFont = True
        Me.pnbCambioSeccion.Appearance.Options.UseTextOptions = True
        Me.pnbCambioSeccion.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbCambioSeccion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbCambioSeccion.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbCambioSeccion.ImageAutoScale = False
        Me.pnbCambioSeccion.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbCambioSeccion.ImageButton = Nothing
        Me.pnbCambioSeccion.ImageDrawBorder = False
        Me.pnbCambioSeccion.ImagePadding = 5
        Me.pnbCambioSeccion.Location = New System.Drawing.Point(677, 364)
        Me.pnbCambioSeccion.MultiLineIfImageNull = True
        Me.pnbCambioSeccion.Name = "pnbCambioSeccion"
        Me.pnbCambioSeccion.Size = New System.Drawing.Size(110, 70)
        Me.pnbCambioSeccion.TabIndex = 61
        Me.pnbCambioSeccion.TabStop = False
        Me.pnbCambioSeccion.Text = "Cambio seccion"
        '
        'BarraMesas1
        '
        Me.BarraMesas1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraMesas1.Appearance.Options.UseBackColor = True
        Me.BarraMesas1.Location = New System.Drawing.Point(8, 12)
        Me.BarraMesas1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarraMesas1.Name = "BarraMesas1"
        Me.BarraMesas1.Size = New System.Drawing.Size(200, 72)
        Me.BarraMesas1.TabIndex = 4
        Me.BarraMesas1.TabStop = False
        '
        'PopupContainerMesas
        '
        Me.PopupContainerMesas.Controls.Add(Me.txLiteral)
        Me.PopupContainerMesas.Controls.Add(Me.lbLiteral)
        Me.PopupContainerMesas.Controls.Add(Me.PopupEditMesas)
        Me.PopupContainerMesas.Controls.Add(Me.ckPantalla)
        Me.PopupContainerMesas.Controls.Add(Me.BtSalir)
        Me.PopupContainerMesas.Controls.Add(Me.btAceptar)
        Me.PopupContainerMesas.Controls.Add(Me.ckVentasVacias)
        Me.PopupContainerMesas.Controls.Add(Me.lbFilas)
        Me.PopupContainerMesas.Controls.Add(Me.lbColumnas)
        Me.PopupContainerMesas.Controls.Add(Me.lbAlto)
        Me.PopupContainerMesas.Controls.Add(Me.BtAdd)
        Me.PopupContainerMesas.Controls.Add(Me.ckVerFoto)
        Me.PopupContainerMesas.Controls.Add(Me.BtDel)
        Me.PopupContainerMesas.Controls.Add(Me.ckColores)
        Me.PopupContainerMesas.Controls.Add(Me.GCColores)
        Me.PopupContainerMesas.Controls.Add(Me.lbFuente)
        Me.PopupContainerMesas.Controls.Add(Me.cbSize)
        Me.PopupContainerMesas.Controls.Add(Me.lbColores)
        Me.PopupContainerMesas.Controls.Add(Me.ckBold)
        Me.PopupContainerMesas.Controls.Add(Me.SEFilas)
        Me.PopupContainerMesas.Controls.Add(Me.CEMesas)
        Me.PopupContainerMesas.Controls.Add(Me.SEColumnas)
        Me.PopupContainerMesas.Controls.Add(Me.FEMesas)
        Me.PopupContainerMesas.Controls.Add(Me.SEAlto)
        Me.PopupContainerMesas.Location = New System.Drawing.Point(211, 12)
        Me.PopupContainerMesas.Name = "PopupContainerMesas"
        Me.PopupContainerMesas.Size = New System.Drawing.Size(231, 373)
        Me.PopupContainerMesas.TabIndex = 81
        '
        'txLiteral
        '
        Me.txLiteral.Location = New System.Drawing.Point(119, 298)
        Me.txLiteral.Name = "txLiteral"
        Me.txLiteral.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txLiteral.Properties.Appearance.Options.UseFont = True
        Me.txLiteral.Size = New System.Drawing.Size(97, 22)
        Me.txLiteral.TabIndex = 84
        '
        'lbLiteral
        '
        Me.lbLiteral.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLiteral.Appearance.Options.UseFont = True
        Me.lbLiteral.Location = New System.Drawing.Point(17, 304)
        Me.lbLiteral.Name = "lbLiteral"
        Me.lbLiteral.Size = New System.Drawing.Size(81, 16)
        Me.lbLiteral.TabIndex = 83
        Me.lbLiteral.Text = "Literal sección"
        '
        'PopupEditMesas
        '
        Me.PopupEditMesas.Location = New System.Drawing.Point(0, -13)
        Me.PopupEditMesas.Name = "PopupEditMesas"
        Me.PopupEditMesas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.DropDown)})
        Me.PopupEditMesas.Properties.PopupControl = Me.PopupContainerMesas
        Me.PopupEditMesas.Properties.PopupSizeable = False
        Me.PopupEditMesas.Properties.ShowPopupCloseButton = False
        Me.PopupEditMesas.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditMesas.TabIndex = 82
        '
        'ckPantalla
        '
        Me.ckPantalla.Location = New System.Drawing.Point(15, 273)
        Me.ckPantalla.Name = "ckPantalla"
        Me.ckPantalla.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckPantalla.Properties.Appearance.Options.UseFont = True
        Me.ckPantalla.Properties.Caption = "Pantalla completa"
        Me.ckPantalla.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckPantalla.Size = New System.Drawing.Size(203, 21)
        Me.ckPantalla.TabIndex = 31
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = True
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 10
        Me.BtSalir.Location = New System.Drawing.Point(154, 336)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtSalir.TabIndex = 3
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "SALIR"
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Appearance.Options.UseTextOptions = True
        Me.btAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAceptar.ImageAutoScale = True
        Me.btAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptar.ImageButton = Nothing
        Me.btAceptar.ImageDrawBorder = False
        Me.btAceptar.ImagePadding = 10
        Me.btAceptar.Location = New System.Drawing.Point(6, 336)
        Me.btAceptar.MultiLineIfImageNull = True
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(64, 32)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "ACEPTAR"
        '
        'ckVentasVacias
        '
        Me.ckVentasVacias.Location = New System.Drawing.Point(15, 246)
        Me.ckVentasVacias.Name = "ckVentasVacias"
        Me.ckVentasVacias.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVentasVacias.Properties.Appearance.Options.UseFont = True
        Me.ckVentasVacias.Properties.Caption = "Mostrar ventas vacías"
        Me.ckVentasVacias.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVentasVacias.Size = New System.Drawing.Size(203, 21)
        Me.ckVentasVacias.TabIndex = 30
        '
        'lbFilas
        '
        Me.lbFilas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilas.Appearance.Options.UseFont = True
        Me.lbFilas.Location = New System.Drawing.Point(15, 19)
        Me.lbFilas.Name = "lbFilas"
        Me.lbFilas.Size = New System.Drawing.Size(26, 16)
        Me.lbFilas.TabIndex = 0
        Me.lbFilas.Text = "Filas"
        '
        'lbColumnas
        '
        Me.lbColumnas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColumnas.Appearance.Options.UseFont = True
        Me.lbColumnas.Location = New System.Drawing.Point(112, 19)
        Me.lbColumnas.Name = "lbColumnas"
        Me.lbColumnas.Size = New System.Drawing.Size(56, 16)
        Me.lbColumnas.TabIndex = 1
        Me.lbColumnas.Text = "Columnas"
        '
        'lbAlto
        '
        Me.lbAlto.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlto.Appearance.Options.UseFont = True
        Me.lbAlto.Location = New System.Drawing.Point(15, 45)
        Me.lbAlto.Name = "lbAlto"
        Me.lbAlto.Size = New System.Drawing.Size(22, 16)
        Me.lbAlto.TabIndex = 2
        Me.lbAlto.Text = "Alto"
        '
        'BtAdd
        '
        Me.BtAdd.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtAdd.Appearance.ForeColor = System.Drawing.Color.Green
        Me.BtAdd.Appearance.Options.UseFont = True
        Me.BtAdd.Appearance.Options.UseForeColor = True
        Me.BtAdd.Location = New System.Drawing.Point(192, 211)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(25, 25)
        Me.BtAdd.TabIndex = 27
        Me.BtAdd.Text = "R"
        '
        'ckVerFoto
        '
        Me.ckVerFoto.Location = New System.Drawing.Point(110, 43)
        Me.ckVerFoto.Name = "ckVerFoto"
        Me.ckVerFoto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVerFoto.Properties.Appearance.Options.UseFont = True
        Me.ckVerFoto.Properties.Caption = "Ver imagen"
        Me.ckVerFoto.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckVerFoto.Size = New System.Drawing.Size(107, 21)
        Me.ckVerFoto.TabIndex = 3
        '
        'BtDel
        '
        Me.BtDel.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BtDel.Appearance.ForeColor = System.Drawing.Color.Red
        Me.BtDel.Appearance.Options.UseFont = True
        Me.BtDel.Appearance.Options.UseForeColor = True
        Me.BtDel.Location = New System.Drawing.Point(164, 211)
        Me.BtDel.Name = "BtDel"
        Me.BtDel.Size = New System.Drawing.Size(25, 25)
        Me.BtDel.TabIndex = 26
        Me.BtDel.Text = "Q"
        '
        'ckColores
        '
        Me.ckColores.AllowDrop = True
        Me.ckColores.Location = New System.Drawing.Point(15, 133)
        Me.ckColores.Name = "ckColores"
        Me.ckColores.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckColores.Properties.Appearance.Options.UseFont = True
        Me.ckColores.Properties.Caption = "Usar colores"
        Me.ckColores.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckColores.Size = New System.Drawing.Size(144, 21)
        Me.ckColores.TabIndex = 4
        '
        'GCColores
        '
        Me.GCColores.Location = New System.Drawing.Point(65, 162)
        Me.GCColores.MainView = Me.GVColores
        Me.GCColores.Name = "GCColores"
        Me.GCColores.Size = New System.Drawing.Size(93, 74)
        Me.GCColores.TabIndex = 23
        Me.GCColores.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVColores})
        '
        'GVColores
        '
        Me.GVColores.GridControl = Me.GCColores
        Me.GVColores.Name = "GVColores"
        Me.GVColores.OptionsBehavior.Editable = False
        Me.GVColores.OptionsCustomization.AllowColumnMoving = False
        Me.GVColores.OptionsCustomization.AllowColumnResizing = False
        Me.GVColores.OptionsCustomization.AllowFilter = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVColores.OptionsView.ShowColumnHeaders = False
        Me.GVColores.OptionsView.ShowDetailButtons = False
        Me.GVColores.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVColores.OptionsView.ShowGroupPanel = False
        Me.GVColores.OptionsView.ShowIndicator = False
        Me.GVColores.OptionsView.ShowPreviewLines = False
        Me.GVColores.OptionsView.ShowVertLines = False
        '
        'lbFuente
        '
        Me.lbFuente.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente.Appearance.Options.UseFont = True
        Me.lbFuente.Location = New System.Drawing.Point(15, 80)
        Me.lbFuente.Name = "lbFuente"
        Me.lbFuente.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente.TabIndex = 6
        Me.lbFuente.Text = "Fuente"
        '
        'cbSize
        '
        Me.cbSize.Location = New System.Drawing.Point(134, 76)
        Me.cbSize.Name = "cbSize"
        Me.cbSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSize.Properties.Appearance.Options.UseFont = True
        Me.cbSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbSize.Size = New System.Drawing.Size(49, 22)
        Me.cbSize.TabIndex = 21
        '
        'lbColores
        '
        Me.lbColores.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColores.Appearance.Options.UseFont = True
        Me.lbColores.Location = New System.Drawing.Point(15, 162)
        Me.lbColores.Name = "lbColores"
        Me.lbColores.Size = New System.Drawing.Size(43, 16)
        Me.lbColores.TabIndex = 8
        Me.lbColores.Text = "Colores"
        '
        'ckBold
        '
        Me.ckBold.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckBold.Appearance.Options.UseFont = True
        Me.ckBold.Location = New System.Drawing.Point(190, 77)
        Me.ckBold.Name = "ckBold"
        Me.ckBold.Size = New System.Drawing.Size(27, 22)
        Me.ckBold.TabIndex = 18
        Me.ckBold.Text = "N"
        '
        'SEFilas
        '
        Me.SEFilas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Location = New System.Drawing.Point(60, 13)
        Me.SEFilas.Name = "SEFilas"
        Me.SEFilas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFilas.Properties.Appearance.Options.UseFont = True
        Me.SEFilas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEFilas.Properties.Mask.EditMask = "n0"
        Me.SEFilas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEFilas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFilas.Size = New System.Drawing.Size(43, 22)
        Me.SEFilas.TabIndex = 9
        '
        'CEMesas
        '
        Me.CEMesas.EditValue = System.Drawing.Color.Empty
        Me.CEMesas.Location = New System.Drawing.Point(166, 161)
        Me.CEMesas.Name = "CEMesas"
        Me.CEMesas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEMesas.Size = New System.Drawing.Size(49, 20)
        Me.CEMesas.TabIndex = 14
        '
        'SEColumnas
        '
        Me.SEColumnas.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEColumnas.Location = New System.Drawing.Point(172, 13)
        Me.SEColumnas.Name = "SEColumnas"
        Me.SEColumnas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEColumnas.Properties.Appearance.Options.UseFont = True
        Me.SEColumnas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEColumnas.Properties.Mask.EditMask = "n0"
        Me.SEColumnas.Properties.MaxValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SEColumnas.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEColumnas.Size = New System.Drawing.Size(43, 22)
        Me.SEColumnas.TabIndex = 10
        '
        'FEMesas
        '
        Me.FEMesas.Location = New System.Drawing.Point(15, 102)
        Me.FEMesas.Name = "FEMesas"
        Me.FEMesas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEMesas.Properties.Appearance.Options.UseFont = True
        Me.FEMesas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEMesas.Size = New System.Drawing.Size(199, 22)
        Me.FEMesas.TabIndex = 12
        '
        'SEAlto
        '
        Me.SEAlto.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAlto.Location = New System.Drawing.Point(60, 41)
        Me.SEAlto.Name = "SEAlto"
        Me.SEAlto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEAlto.Properties.Appearance.Options.UseFont = True
        Me.SEAlto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEAlto.Properties.Mask.EditMask = "n0"
        Me.SEAlto.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEAlto.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEAlto.Size = New System.Drawing.Size(43, 22)
        Me.SEAlto.TabIndex = 11
        '
        'Visor
        '
        Me.Visor.BackColor = System.Drawing.Color.Transparent
        Me.Visor.Image = Imagenes.Visor_VisorStardustC_png
        Me.Visor.Location = New System.Drawing.Point(19, 238)
        Me.Visor.Name = "Visor"
        Me.Visor.Size = New System.Drawing.Size(121, 79)
        Me.Visor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Visor.TabIndex = 83
        Me.Visor.TabStop = False
        '
        'PnlCobro
        '
        Me.PnlCobro.Controls.Add(Me.lbR)
        Me.PnlCobro.Controls.Add(Me.lbC)
        Me.PnlCobro.Controls.Add(Me.lbRecibido)
        Me.PnlCobro.Controls.Add(Me.lbCambio)
        Me.PnlCobro.Controls.Add(Me.lbImporteTot)
        Me.PnlCobro.Location = New System.Drawing.Point(26, 246)
        Me.PnlCobro.Name = "PnlCobro"
        Me.PnlCobro.Size = New System.Drawing.Size(107, 55)
        Me.PnlCobro.TabIndex = 84
        '
        'lbR
        '
        Me.lbR.BackColor = System.Drawing.Color.Transparent
        Me.lbR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbR.ForeColor = System.Drawing.Color.Navy
        Me.lbR.Location = New System.Drawing.Point(1, 40)
        Me.lbR.Name = "lbR"
        Me.lbR.Size = New System.Drawing.Size(55, 14)
        Me.lbR.TabIndex = 30
        Me.lbR.Text = "99.999,00"
        Me.lbR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbR.UseMnemonic = False
        '
        'lbC
        '
        Me.lbC.BackColor = System.Drawing.Color.Transparent
        Me.lbC.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbC.ForeColor = System.Drawing.Color.Maroon
        Me.lbC.Location = New System.Drawing.Point(51, 40)
        Me.lbC.Name = "lbC"
        Me.lbC.Size = New System.Drawing.Size(55, 14)
        Me.lbC.TabIndex = 31
        Me.lbC.Text = "99.999,00"
        Me.lbC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbC.UseMnemonic = False
        '
        'lbRecibido
        '
        Me.lbRecibido.AutoSize = True
        Me.lbRecibido.BackColor = System.Drawing.Color.Transparent
        Me.lbRecibido.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRecibido.Location = New System.Drawing.Point(3, 25)
        Me.lbRecibido.Name = "lbRecibido"
        Me.lbRecibido.Size = New System.Drawing.Size(54, 14)
        Me.lbRecibido.TabIndex = 28
        Me.lbRecibido.Text = "Recibido"
        Me.lbRecibido.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lbRecibido.UseMnemonic = False
        '
        'lbCambio
        '
        Me.lbCambio.AutoSize = True
        Me.lbCambio.BackColor = System.Drawing.Color.Transparent
        Me.lbCambio.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCambio.Location = New System.Drawing.Point(55, 25)
        Me.lbCambio.Name = "lbCambio"
        Me.lbCambio.Size = New System.Drawing.Size(49, 14)
        Me.lbCambio.TabIndex = 29
        Me.lbCambio.Text = "Cambio"
        Me.lbCambio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lbCambio.UseMnemonic = False
        '
        'lbImporteTot
        '
        Me.lbImporteTot.BackColor = System.Drawing.Color.Transparent
        Me.lbImporteTot.Font = New System.Drawing.Font("Arial Black", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImporteTot.Location = New System.Drawing.Point(3, 1)
        Me.lbImporteTot.Name = "lbImporteTot"
        Me.lbImporteTot.Size = New System.Drawing.Size(102, 25)
        Me.lbImporteTot.TabIndex = 24
        Me.lbImporteTot.Text = "99.999,00"
        Me.lbImporteTot.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbImporteTot.UseMnemonic = False
        '
        'PiPie
        '
        Me.PiPie.BackColor = System.Drawing.Color.Transparent
        Me.PiPie.Image = Imagenes.TelviZaTpvNet_jpg
        Me.PiPie.Location = New System.Drawing.Point(19, 318)
        Me.PiPie.Name = "PiPie"
        Me.PiPie.Size = New System.Drawing.Size(126, 45)
        Me.PiPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiPie.TabIndex = 85
        Me.PiPie.TabStop = False
        '
        'lbVenta
        '
        Me.lbVenta.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVenta.Appearance.Options.UseFont = True
        Me.lbVenta.Location = New System.Drawing.Point(676, 65)
        Me.lbVenta.Name = "lbVenta"
        Me.lbVenta.Size = New System.Drawing.Size(43, 14)
        Me.lbVenta.TabIndex = 86
        Me.lbVenta.Text = "[Venta]"
        '
        'lbComensales
        '
        Me.lbComensales.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComensales.Appearance.Options.UseFont = True
        Me.lbComensales.Location = New System.Drawing.Point(676, 103)
        Me.lbComensales.Name = "lbComensales"
        Me.lbComensales.Size = New System.Drawing.Size(73, 14)
        Me.lbComensales.TabIndex = 87
        Me.lbComensales.Text = "[Comensales]"
        '
        'lbSeccion
        '
        Me.lbSeccion.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeccion.Appearance.Options.UseFont = True
        Me.lbSeccion.Appearance.Options.UseTextOptions = True
        Me.lbSeccion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbSeccion.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbSeccion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbSeccion.Location = New System.Drawing.Point(676, 5)
        Me.lbSeccion.Name = "lbSeccion"
        Me.lbSeccion.Size = New System.Drawing.Size(111, 35)
        Me.lbSeccion.TabIndex = 88
        Me.lbSeccion.Text = "[Seccion]"
        '
        'PiPieSydeRel
        '
        Me.PiPieSydeRel.BackColor = System.Drawing.Color.Transparent
        Me.PiPieSydeRel.Image = CType(resources.GetObject("PiPieSydeRel.Image"), System.Drawing.Image)
        Me.PiPieSydeRel.Location = New System.Drawing.Point(14, 358)
        Me.PiPieSydeRel.Name = "PiPieSydeRel"
        Me.PiPieSydeRel.Size = New System.Drawing.Size(126, 45)
        Me.PiPieSydeRel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiPieSydeRel.TabIndex = 89
        Me.PiPieSydeRel.TabStop = False
        '
        'HLSalirDiseño
        '
        Me.HLSalirDiseño.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLSalirDiseño.Location = New System.Drawing.Point(672, 171)
        Me.HLSalirDiseño.Name = "HLSalirDiseño"
        Me.HLSalirDiseño.Size = New System.Drawing.Size(115, 47)
        Me.HLSalirDiseño.TabIndex = 91
        Me.HLSalirDiseño.TabStop = True
        Me.HLSalirDiseño.Text = "[Configurar secciones]"
        Me.HLSalirDiseño.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PiPieVGEonCloud
        '
        Me.PiPieVGEonCloud.BackColor = System.Drawing.Color.Transparent
        Me.PiPieVGEonCloud.Image = Imagenes.General_MarcaRegistradaVgeonCloud
        Me.PiPieVGEonCloud.Location = New System.Drawing.Point(44, 422)
        Me.PiPieVGEonCloud.Name = "PiPieVGEonCloud"
        Me.PiPieVGEonCloud.Size = New System.Drawing.Size(126, 45)
        Me.PiPieVGEonCloud.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiPieVGEonCloud.TabIndex = 92
        Me.PiPieVGEonCloud.TabStop = False
        '
        'frmSeleccionMesa
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(798, 598)
        Me.ControlBox = False
        Me.Controls.Add(Me.PiPieVGEonCloud)
        Me.Controls.Add(Me.HLSalirDiseño)
        Me.Controls.Add(Me.PiPieSydeRel)
        Me.Controls.Add(Me.lbSeccion)
        Me.Controls.Add(Me.lbComensales)
        Me.Controls.Add(Me.lbVenta)
        Me.Controls.Add(Me.PiPie)
        Me.Controls.Add(Me.PnlCobro)
        Me.Controls.Add(Me.Visor)
        Me.Controls.Add(Me.PopupContainerMesas)
        Me.Controls.Add(Me.txtMesa)
        Me.Controls.Add(Me.txComensales)
        Me.Controls.Add(Me.pnbCambioSeccion)
        Me.Controls.Add(Me.pnbUnirMesas)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.pnbNuevaVenta)
        Me.Controls.Add(Me.BarraMesas1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionMesa"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.txtMesa.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txComensales.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerMesas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerMesas.ResumeLayout(False)
        Me.PopupContainerMesas.PerformLayout()
        CType(Me.txLiteral.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditMesas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckPantalla.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVentasVacias.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEFilas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CEMesas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEColumnas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEMesas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEAlto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Visor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlCobro.ResumeLayout(False)
        Me.PnlCobro.PerformLayout()
        CType(Me.PiPie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiPieSydeRel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiPieVGEonCloud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
