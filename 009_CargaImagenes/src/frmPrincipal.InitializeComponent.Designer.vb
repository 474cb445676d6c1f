Partial Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.Tab = New DevExpress.XtraTab.XtraTabControl
        Me.TbImportar = New DevExpress.XtraTab.XtraTabPage
        Me.PnExtension = New DevExpress.XtraEditors.GroupControl
        Me.txtDirectorio = New TelviZa.Win.Controls.WiCButtonEdit
        Me.cboExtension = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lblExtension = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel8 = New TelviZa.Win.Controls.WiCLabel
        Me.PnRuta = New DevExpress.XtraEditors.GroupControl
        Me.cbRuta = New DevExpress.XtraEditors.ComboBoxEdit
        Me.TbExportar = New DevExpress.XtraTab.XtraTabPage
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.txtDirectorio1 = New TelviZa.Win.Controls.WiCButtonEdit
        Me.cboExtension1 = New DevExpress.XtraEditors.ComboBoxEdit
        Me.WiCLabel3 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel4 = New TelviZa.Win.Controls.WiCLabel
        Me.TbArticulos = New DevExpress.XtraTab.XtraTabPage
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl
        Me.btImagen = New DevExpress.XtraEditors.SimpleButton
        Me.txtImagen = New DevExpress.XtraEditors.TextEdit
        Me.ckRenombrar = New DevExpress.XtraEditors.CheckEdit
        Me.btArticulo = New DevExpress.XtraEditors.SimpleButton
        Me.txtArticulos = New DevExpress.XtraEditors.TextEdit
        Me.WiCLabel14 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel13 = New TelviZa.Win.Controls.WiCLabel
        Me.ckResolucionAut = New DevExpress.XtraEditors.CheckEdit
        Me.cbHasta = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbDesde = New DevExpress.XtraEditors.ComboBoxEdit
        Me.WiCLabel10 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel9 = New TelviZa.Win.Controls.WiCLabel
        Me.PnResolucion = New DevExpress.XtraEditors.GroupControl
        Me.txtPixeles = New DevExpress.XtraEditors.SpinEdit
        Me.Op2 = New System.Windows.Forms.RadioButton
        Me.Op1 = New System.Windows.Forms.RadioButton
        Me.pBar = New DevExpress.XtraEditors.ProgressBarControl
        Me.cbCamposImagen = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbCampos = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbTablas = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbBases = New DevExpress.XtraEditors.ComboBoxEdit
        Me.WiCLabel7 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel1 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel2 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel5 = New TelviZa.Win.Controls.WiCLabel
        Me.WiCLabel6 = New TelviZa.Win.Controls.WiCLabel
        Me.lblUsuario = New TelviZa.Win.Controls.WiCLabel
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txtUsuario = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtPassword = New TelviZa.Win.Controls.WiCTextEdit
        Me.btnCargarDatos = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BrowseFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GCRangos = New DevExpress.XtraEditors.GroupControl
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl
        Me.PB = New System.Windows.Forms.PictureBox
        Me.PFD = New System.Windows.Forms.OpenFileDialog
        Me.GCImagenes = New DevExpress.XtraEditors.GroupControl
        Me.lbProceso = New TelviZa.Win.Controls.WiCLabel
        Me.lbTam3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbTam2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbTam1 = New TelviZa.Win.Controls.WiCLabel
        Me.ckIma3 = New DevExpress.XtraEditors.CheckEdit
        Me.ckIma2 = New DevExpress.XtraEditors.CheckEdit
        Me.ckIma1 = New DevExpress.XtraEditors.CheckEdit
        Me.btRes3 = New DevExpress.XtraEditors.SimpleButton
        Me.btRes2 = New DevExpress.XtraEditors.SimpleButton
        Me.btRes1 = New DevExpress.XtraEditors.SimpleButton
        Me.lbIma3 = New TelviZa.Win.Controls.WiCLabel
        Me.lbIma2 = New TelviZa.Win.Controls.WiCLabel
        Me.lbIma1 = New TelviZa.Win.Controls.WiCLabel
        Me.btBuscar = New DevExpress.XtraEditors.SimpleButton
        CType(Me.Tab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab.SuspendLayout()
        Me.TbImportar.SuspendLayout()
        CType(Me.PnExtension, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnExtension.SuspendLayout()
        CType(Me.txtDirectorio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExtension.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnRuta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnRuta.SuspendLayout()
        CType(Me.cbRuta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbExportar.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.txtDirectorio1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExtension1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbArticulos.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.txtImagen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckRenombrar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArticulos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckResolucionAut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbHasta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDesde.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnResolucion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnResolucion.SuspendLayout()
        CType(Me.txtPixeles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pBar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCamposImagen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCampos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTablas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCRangos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GCRangos.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCImagenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GCImagenes.SuspendLayout()
        CType(Me.ckIma3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckIma2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckIma1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tab
        '
        Me.Tab.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.[False]
        Me.Tab.Location = New System.Drawing.Point(16, 106)
        Me.Tab.Name = "Tab"
        Me.Tab.PaintStyleName = "Standard"
        Me.Tab.SelectedTabPage = Me.TbImportar
        Me.Tab.Size = New System.Drawing.Size(644, 138)
        Me.Tab.TabIndex = 13
        Me.Tab.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TbImportar, Me.TbExportar, Me.TbArticulos})
        '
        'TbImportar
        '
        Me.TbImportar.Appearance.Header.BackColor = System.Drawing.SystemColors.Control
        Me.TbImportar.Appearance.Header.Options.UseBackColor = True
        Me.TbImportar.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.TbImportar.Appearance.PageClient.Options.UseBackColor = True
        Me.TbImportar.Controls.Add(Me.PnExtension)
        Me.TbImportar.Controls.Add(Me.PnRuta)
        Me.TbImportar.Image = CType(resources.GetObject("TbImportar.Image"), System.Drawing.Image)
        Me.TbImportar.Name = "TbImportar"
        Me.TbImportar.Size = New System.Drawing.Size(640, 104)
        Me.TbImportar.Text = "Importar"
        '
        'PnExtension
        '
        Me.PnExtension.Controls.Add(Me.txtDirectorio)
        Me.PnExtension.Controls.Add(Me.cboExtension)
        Me.PnExtension.Controls.Add(Me.lblExtension)
        Me.PnExtension.Controls.Add(Me.WiCLabel8)
        Me.PnExtension.Location = New System.Drawing.Point(8, 9)
        Me.PnExtension.Name = "PnExtension"
        Me.PnExtension.Size = New System.Drawing.Size(388, 86)
        Me.PnExtension.TabIndex = 14
        Me.PnExtension.Text = "De un directorio de imágenes (deben coincidir el nombre de la imagen y PK)"
        '
        'txtDirectorio
        '
        Me.txtDirectorio.Control = Nothing
        Me.txtDirectorio.EnterMoveNextControl = True
        Me.txtDirectorio.Location = New System.Drawing.Point(64, 26)
        Me.txtDirectorio.Name = "txtDirectorio"
        Me.txtDirectorio.Properties.AllowSpaces = True
        Me.txtDirectorio.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.txtDirectorio.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Any
        Me.txtDirectorio.Properties.HighlightText = True
        Me.txtDirectorio.Properties.TouchScreenKeyboard = False
        Me.txtDirectorio.Size = New System.Drawing.Size(312, 20)
        Me.txtDirectorio.TabIndex = 16
        '
        'cboExtension
        '
        Me.cboExtension.EditValue = "ComboBoxEdit1"
        Me.cboExtension.EnterMoveNextControl = True
        Me.cboExtension.Location = New System.Drawing.Point(64, 56)
        Me.cboExtension.Name = "cboExtension"
        Me.cboExtension.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboExtension.Properties.Items.AddRange(New Object() {"*.bmp", "*.gif", "*.jpg", "*.png"})
        Me.cboExtension.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboExtension.Size = New System.Drawing.Size(100, 20)
        Me.cboExtension.TabIndex = 18
        '
        'lblExtension
        '
        Me.lblExtension.Location = New System.Drawing.Point(4, 58)
        Me.lblExtension.Name = "lblExtension"
        Me.lblExtension.Size = New System.Drawing.Size(56, 18)
        Me.lblExtension.TabIndex = 17
        Me.lblExtension.Text = "Extensión"
        Me.lblExtension.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel8
        '
        Me.WiCLabel8.Location = New System.Drawing.Point(4, 28)
        Me.WiCLabel8.Name = "WiCLabel8"
        Me.WiCLabel8.Size = New System.Drawing.Size(56, 18)
        Me.WiCLabel8.TabIndex = 15
        Me.WiCLabel8.Text = "Directorio"
        Me.WiCLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PnRuta
        '
        Me.PnRuta.Controls.Add(Me.cbRuta)
        Me.PnRuta.Location = New System.Drawing.Point(412, 9)
        Me.PnRuta.Name = "PnRuta"
        Me.PnRuta.Size = New System.Drawing.Size(220, 86)
        Me.PnRuta.TabIndex = 19
        Me.PnRuta.Text = "De un campo con la RUTA de la imagen"
        '
        'cbRuta
        '
        Me.cbRuta.EditValue = ""
        Me.cbRuta.Enabled = False
        Me.cbRuta.EnterMoveNextControl = True
        Me.cbRuta.Location = New System.Drawing.Point(8, 26)
        Me.cbRuta.Name = "cbRuta"
        Me.cbRuta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbRuta.Size = New System.Drawing.Size(208, 20)
        Me.cbRuta.TabIndex = 20
        '
        'TbExportar
        '
        Me.TbExportar.Appearance.Header.BackColor = System.Drawing.SystemColors.Control
        Me.TbExportar.Appearance.Header.Options.UseBackColor = True
        Me.TbExportar.Controls.Add(Me.GroupControl1)
        Me.TbExportar.Image = CType(resources.GetObject("TbExportar.Image"), System.Drawing.Image)
        Me.TbExportar.Name = "TbExportar"
        Me.TbExportar.Size = New System.Drawing.Size(640, 104)
        Me.TbExportar.Text = "Exportar"
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.txtDirectorio1)
        Me.GroupControl1.Controls.Add(Me.cboExtension1)
        Me.GroupControl1.Controls.Add(Me.WiCLabel3)
        Me.GroupControl1.Controls.Add(Me.WiCLabel4)
        Me.GroupControl1.Location = New System.Drawing.Point(8, 9)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(624, 86)
        Me.GroupControl1.TabIndex = 26
        Me.GroupControl1.Text = "A un directorio (la imagen se llamará igual que el valor del PK)"
        '
        'txtDirectorio1
        '
        Me.txtDirectorio1.Control = Nothing
        Me.txtDirectorio1.EnterMoveNextControl = True
        Me.txtDirectorio1.Location = New System.Drawing.Point(64, 26)
        Me.txtDirectorio1.Name = "txtDirectorio1"
        Me.txtDirectorio1.Properties.AllowSpaces = True
        Me.txtDirectorio1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.txtDirectorio1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Any
        Me.txtDirectorio1.Properties.HighlightText = True
        Me.txtDirectorio1.Properties.TouchScreenKeyboard = False
        Me.txtDirectorio1.Size = New System.Drawing.Size(312, 20)
        Me.txtDirectorio1.TabIndex = 28
        '
        'cboExtension1
        '
        Me.cboExtension1.EditValue = "ComboBoxEdit1"
        Me.cboExtension1.EnterMoveNextControl = True
        Me.cboExtension1.Location = New System.Drawing.Point(64, 56)
        Me.cboExtension1.Name = "cboExtension1"
        Me.cboExtension1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboExtension1.Properties.Items.AddRange(New Object() {"*.bmp", "*.gif", "*.jpg", "*.png"})
        Me.cboExtension1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cboExtension1.Size = New System.Drawing.Size(100, 20)
        Me.cboExtension1.TabIndex = 30
        '
        'WiCLabel3
        '
        Me.WiCLabel3.Location = New System.Drawing.Point(4, 58)
        Me.WiCLabel3.Name = "WiCLabel3"
        Me.WiCLabel3.Size = New System.Drawing.Size(56, 18)
        Me.WiCLabel3.TabIndex = 29
        Me.WiCLabel3.Text = "Extensión"
        Me.WiCLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel4
        '
        Me.WiCLabel4.Location = New System.Drawing.Point(4, 28)
        Me.WiCLabel4.Name = "WiCLabel4"
        Me.WiCLabel4.Size = New System.Drawing.Size(56, 18)
        Me.WiCLabel4.TabIndex = 27
        Me.WiCLabel4.Text = "Directorio"
        Me.WiCLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TbArticulos
        '
        Me.TbArticulos.Controls.Add(Me.GroupControl4)
        Me.TbArticulos.Image = CType(resources.GetObject("TbArticulos.Image"), System.Drawing.Image)
        Me.TbArticulos.Name = "TbArticulos"
        Me.TbArticulos.Size = New System.Drawing.Size(640, 104)
        Me.TbArticulos.Text = "Gestión Artículos"
        '
        'GroupControl4
        '
        Me.GroupControl4.Controls.Add(Me.btImagen)
        Me.GroupControl4.Controls.Add(Me.txtImagen)
        Me.GroupControl4.Controls.Add(Me.ckRenombrar)
        Me.GroupControl4.Controls.Add(Me.btArticulo)
        Me.GroupControl4.Controls.Add(Me.txtArticulos)
        Me.GroupControl4.Controls.Add(Me.WiCLabel14)
        Me.GroupControl4.Controls.Add(Me.WiCLabel13)
        Me.GroupControl4.Controls.Add(Me.ckResolucionAut)
        Me.GroupControl4.Location = New System.Drawing.Point(8, 9)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.Size = New System.Drawing.Size(624, 86)
        Me.GroupControl4.TabIndex = 27
        Me.GroupControl4.Text = "Grabar imágenes en la ficha del artículo"
        '
        'btImagen
        '
        Me.btImagen.Appearance.Options.UseTextOptions = True
        Me.btImagen.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btImagen.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btImagen.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btImagen.Location = New System.Drawing.Point(330, 27)
        Me.btImagen.Name = "btImagen"
        Me.btImagen.Size = New System.Drawing.Size(20, 20)
        Me.btImagen.TabIndex = 39
        Me.btImagen.Text = "..."
        '
        'txtImagen
        '
        Me.txtImagen.Location = New System.Drawing.Point(57, 27)
        Me.txtImagen.Name = "txtImagen"
        Me.txtImagen.Size = New System.Drawing.Size(271, 20)
        Me.txtImagen.TabIndex = 38
        '
        'ckRenombrar
        '
        Me.ckRenombrar.EditValue = True
        Me.ckRenombrar.Location = New System.Drawing.Point(356, 50)
        Me.ckRenombrar.Name = "ckRenombrar"
        Me.ckRenombrar.Properties.Caption = "Renombrar la imagen con el código del articulo"
        Me.ckRenombrar.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckRenombrar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckRenombrar.Size = New System.Drawing.Size(253, 22)
        Me.ckRenombrar.TabIndex = 37
        '
        'btArticulo
        '
        Me.btArticulo.Appearance.Options.UseTextOptions = True
        Me.btArticulo.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btArticulo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btArticulo.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.btArticulo.Location = New System.Drawing.Point(330, 48)
        Me.btArticulo.Name = "btArticulo"
        Me.btArticulo.Size = New System.Drawing.Size(20, 20)
        Me.btArticulo.TabIndex = 36
        Me.btArticulo.Text = "..."
        '
        'txtArticulos
        '
        Me.txtArticulos.Location = New System.Drawing.Point(57, 48)
        Me.txtArticulos.Name = "txtArticulos"
        Me.txtArticulos.Size = New System.Drawing.Size(271, 20)
        Me.txtArticulos.TabIndex = 35
        '
        'WiCLabel14
        '
        Me.WiCLabel14.Location = New System.Drawing.Point(5, 27)
        Me.WiCLabel14.Name = "WiCLabel14"
        Me.WiCLabel14.Size = New System.Drawing.Size(46, 18)
        Me.WiCLabel14.TabIndex = 33
        Me.WiCLabel14.Text = "Imagen"
        Me.WiCLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel13
        '
        Me.WiCLabel13.Location = New System.Drawing.Point(5, 50)
        Me.WiCLabel13.Name = "WiCLabel13"
        Me.WiCLabel13.Size = New System.Drawing.Size(56, 18)
        Me.WiCLabel13.TabIndex = 31
        Me.WiCLabel13.Text = "Artículo"
        Me.WiCLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckResolucionAut
        '
        Me.ckResolucionAut.EditValue = True
        Me.ckResolucionAut.Location = New System.Drawing.Point(356, 22)
        Me.ckResolucionAut.Name = "ckResolucionAut"
        Me.ckResolucionAut.Properties.Caption = "Utilizar resolución automática según empresa"
        Me.ckResolucionAut.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckResolucionAut.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckResolucionAut.Size = New System.Drawing.Size(253, 22)
        Me.ckResolucionAut.TabIndex = 30
        '
        'cbHasta
        '
        Me.cbHasta.EditValue = ""
        Me.cbHasta.EnterMoveNextControl = True
        Me.cbHasta.Location = New System.Drawing.Point(52, 56)
        Me.cbHasta.Name = "cbHasta"
        Me.cbHasta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbHasta.Size = New System.Drawing.Size(208, 20)
        Me.cbHasta.TabIndex = 30
        '
        'cbDesde
        '
        Me.cbDesde.EditValue = ""
        Me.cbDesde.EnterMoveNextControl = True
        Me.cbDesde.Location = New System.Drawing.Point(52, 26)
        Me.cbDesde.Name = "cbDesde"
        Me.cbDesde.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDesde.Size = New System.Drawing.Size(208, 20)
        Me.cbDesde.TabIndex = 28
        '
        'WiCLabel10
        '
        Me.WiCLabel10.Location = New System.Drawing.Point(8, 60)
        Me.WiCLabel10.Name = "WiCLabel10"
        Me.WiCLabel10.Size = New System.Drawing.Size(56, 19)
        Me.WiCLabel10.TabIndex = 29
        Me.WiCLabel10.Text = "Hasta"
        Me.WiCLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel9
        '
        Me.WiCLabel9.Location = New System.Drawing.Point(8, 30)
        Me.WiCLabel9.Name = "WiCLabel9"
        Me.WiCLabel9.Size = New System.Drawing.Size(56, 18)
        Me.WiCLabel9.TabIndex = 27
        Me.WiCLabel9.Text = "Desde"
        Me.WiCLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PnResolucion
        '
        Me.PnResolucion.Controls.Add(Me.txtPixeles)
        Me.PnResolucion.Controls.Add(Me.Op2)
        Me.PnResolucion.Controls.Add(Me.Op1)
        Me.PnResolucion.Location = New System.Drawing.Point(20, 250)
        Me.PnResolucion.Name = "PnResolucion"
        Me.PnResolucion.Size = New System.Drawing.Size(268, 95)
        Me.PnResolucion.TabIndex = 25
        Me.PnResolucion.Text = "Dimensión final de la imagen"
        '
        'txtPixeles
        '
        Me.txtPixeles.EditValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtPixeles.EnterMoveNextControl = True
        Me.txtPixeles.Location = New System.Drawing.Point(168, 43)
        Me.txtPixeles.Name = "txtPixeles"
        Me.txtPixeles.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtPixeles.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtPixeles.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.txtPixeles.Properties.IsFloatValue = False
        Me.txtPixeles.Properties.Mask.EditMask = "N00"
        Me.txtPixeles.Size = New System.Drawing.Size(72, 20)
        Me.txtPixeles.TabIndex = 23
        '
        'Op2
        '
        Me.Op2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Op2.Checked = True
        Me.Op2.Location = New System.Drawing.Point(12, 26)
        Me.Op2.Name = "Op2"
        Me.Op2.Size = New System.Drawing.Size(144, 26)
        Me.Op2.TabIndex = 21
        Me.Op2.TabStop = True
        Me.Op2.Text = "Porcentaje %"
        '
        'Op1
        '
        Me.Op1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Op1.Location = New System.Drawing.Point(12, 56)
        Me.Op1.Name = "Op1"
        Me.Op1.Size = New System.Drawing.Size(144, 30)
        Me.Op1.TabIndex = 22
        Me.Op1.Text = "Máximo valor en píxeles"
        '
        'pBar
        '
        Me.pBar.Location = New System.Drawing.Point(20, 452)
        Me.pBar.Name = "pBar"
        Me.pBar.Properties.ShowTitle = True
        Me.pBar.Properties.Step = 1
        Me.pBar.Size = New System.Drawing.Size(484, 22)
        Me.pBar.TabIndex = 26
        Me.pBar.Visible = False
        '
        'cbCamposImagen
        '
        Me.cbCamposImagen.EditValue = ""
        Me.cbCamposImagen.EnterMoveNextControl = True
        Me.cbCamposImagen.Location = New System.Drawing.Point(456, 73)
        Me.cbCamposImagen.Name = "cbCamposImagen"
        Me.cbCamposImagen.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCamposImagen.Size = New System.Drawing.Size(188, 20)
        Me.cbCamposImagen.TabIndex = 12
        '
        'cbCampos
        '
        Me.cbCampos.EditValue = ""
        Me.cbCampos.EnterMoveNextControl = True
        Me.cbCampos.Location = New System.Drawing.Point(456, 47)
        Me.cbCampos.Name = "cbCampos"
        Me.cbCampos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCampos.Size = New System.Drawing.Size(188, 20)
        Me.cbCampos.TabIndex = 10
        '
        'cbTablas
        '
        Me.cbTablas.EditValue = ""
        Me.cbTablas.EnterMoveNextControl = True
        Me.cbTablas.Location = New System.Drawing.Point(456, 22)
        Me.cbTablas.Name = "cbTablas"
        Me.cbTablas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTablas.Size = New System.Drawing.Size(188, 20)
        Me.cbTablas.TabIndex = 8
        '
        'cbBases
        '
        Me.cbBases.EditValue = ""
        Me.cbBases.EnterMoveNextControl = True
        Me.cbBases.Location = New System.Drawing.Point(151, 71)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBases.Size = New System.Drawing.Size(188, 20)
        Me.cbBases.TabIndex = 6
        '
        'WiCLabel7
        '
        Me.WiCLabel7.Location = New System.Drawing.Point(371, 73)
        Me.WiCLabel7.Name = "WiCLabel7"
        Me.WiCLabel7.Size = New System.Drawing.Size(84, 17)
        Me.WiCLabel7.TabIndex = 11
        Me.WiCLabel7.Text = "Campo Imagen"
        Me.WiCLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel1
        '
        Me.WiCLabel1.Location = New System.Drawing.Point(24, 22)
        Me.WiCLabel1.Name = "WiCLabel1"
        Me.WiCLabel1.Size = New System.Drawing.Size(120, 18)
        Me.WiCLabel1.TabIndex = 0
        Me.WiCLabel1.Text = "Servidor"
        Me.WiCLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel2
        '
        Me.WiCLabel2.Location = New System.Drawing.Point(24, 71)
        Me.WiCLabel2.Name = "WiCLabel2"
        Me.WiCLabel2.Size = New System.Drawing.Size(120, 17)
        Me.WiCLabel2.TabIndex = 5
        Me.WiCLabel2.Text = "Base de datos"
        Me.WiCLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel5
        '
        Me.WiCLabel5.Location = New System.Drawing.Point(371, 22)
        Me.WiCLabel5.Name = "WiCLabel5"
        Me.WiCLabel5.Size = New System.Drawing.Size(68, 17)
        Me.WiCLabel5.TabIndex = 7
        Me.WiCLabel5.Text = "Tabla"
        Me.WiCLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WiCLabel6
        '
        Me.WiCLabel6.Location = New System.Drawing.Point(371, 47)
        Me.WiCLabel6.Name = "WiCLabel6"
        Me.WiCLabel6.Size = New System.Drawing.Size(80, 18)
        Me.WiCLabel6.TabIndex = 9
        Me.WiCLabel6.Text = "Campo PK"
        Me.WiCLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUsuario
        '
        Me.lblUsuario.Location = New System.Drawing.Point(24, 47)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(120, 18)
        Me.lblUsuario.TabIndex = 2
        Me.lblUsuario.Text = "Usuario/Contraseña"
        Me.lblUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = ""
        Me.cbServidor.EnterMoveNextControl = True
        Me.cbServidor.Location = New System.Drawing.Point(152, 22)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Size = New System.Drawing.Size(188, 20)
        Me.cbServidor.TabIndex = 1
        '
        'txtUsuario
        '
        Me.txtUsuario.Control = Nothing
        Me.txtUsuario.EnterMoveNextControl = True
        Me.txtUsuario.Location = New System.Drawing.Point(152, 46)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Properties.ActivarMayusculas = False
        Me.txtUsuario.Properties.AllowSpaces = False
        Me.txtUsuario.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Any
        Me.txtUsuario.Properties.HighlightText = True
        Me.txtUsuario.Properties.TouchScreenKeyboard = False
        Me.txtUsuario.Size = New System.Drawing.Size(92, 20)
        Me.txtUsuario.TabIndex = 3
        '
        'txtPassword
        '
        Me.txtPassword.Control = Nothing
        Me.txtPassword.EnterMoveNextControl = True
        Me.txtPassword.Location = New System.Drawing.Point(248, 46)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Properties.ActivarMayusculas = False
        Me.txtPassword.Properties.AllowSpaces = False
        Me.txtPassword.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Any
        Me.txtPassword.Properties.HighlightText = True
        Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Properties.TouchScreenKeyboard = False
        Me.txtPassword.Size = New System.Drawing.Size(92, 20)
        Me.txtPassword.TabIndex = 4
        '
        'btnCargarDatos
        '
        Me.btnCargarDatos.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargarDatos.Appearance.Options.UseFont = True
        Me.btnCargarDatos.Appearance.Options.UseTextOptions = True
        Me.btnCargarDatos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnCargarDatos.ImageAutoScale = False
        Me.btnCargarDatos.ImageBorderColor = System.Drawing.Color.Blue
        Me.btnCargarDatos.ImageButton = CType(resources.GetObject("btnCargarDatos.ImageButton"), System.Drawing.Image)
        Me.btnCargarDatos.ImageDrawBorder = False
        Me.btnCargarDatos.ImagePadding = 10
        Me.btnCargarDatos.Location = New System.Drawing.Point(556, 250)
        Me.btnCargarDatos.MultiLineIfImageNull = False
        Me.btnCargarDatos.Name = "btnCargarDatos"
        Me.btnCargarDatos.Size = New System.Drawing.Size(104, 90)
        Me.btnCargarDatos.TabIndex = 29
        Me.btnCargarDatos.TabStop = False
        Me.btnCargarDatos.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 10
        Me.BtSalir.Location = New System.Drawing.Point(556, 349)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(104, 90)
        Me.BtSalir.TabIndex = 30
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        '
        'GCRangos
        '
        Me.GCRangos.Controls.Add(Me.cbHasta)
        Me.GCRangos.Controls.Add(Me.cbDesde)
        Me.GCRangos.Controls.Add(Me.WiCLabel10)
        Me.GCRangos.Controls.Add(Me.WiCLabel9)
        Me.GCRangos.Location = New System.Drawing.Point(20, 353)
        Me.GCRangos.Name = "GCRangos"
        Me.GCRangos.Size = New System.Drawing.Size(268, 91)
        Me.GCRangos.TabIndex = 26
        Me.GCRangos.Text = "Rango a procesar"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(512, 448)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(152, 26)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.PB)
        Me.GroupControl3.Location = New System.Drawing.Point(312, 250)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(192, 194)
        Me.GroupControl3.TabIndex = 32
        Me.GroupControl3.Text = "Imagen"
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(8, 22)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(180, 168)
        Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB.TabIndex = 25
        Me.PB.TabStop = False
        '
        'PFD
        '
        Me.PFD.FileName = "OpenFileDialog1"
        '
        'GCImagenes
        '
        Me.GCImagenes.Controls.Add(Me.lbProceso)
        Me.GCImagenes.Controls.Add(Me.lbTam3)
        Me.GCImagenes.Controls.Add(Me.lbTam2)
        Me.GCImagenes.Controls.Add(Me.lbTam1)
        Me.GCImagenes.Controls.Add(Me.ckIma3)
        Me.GCImagenes.Controls.Add(Me.ckIma2)
        Me.GCImagenes.Controls.Add(Me.ckIma1)
        Me.GCImagenes.Controls.Add(Me.btRes3)
        Me.GCImagenes.Controls.Add(Me.btRes2)
        Me.GCImagenes.Controls.Add(Me.btRes1)
        Me.GCImagenes.Controls.Add(Me.lbIma3)
        Me.GCImagenes.Controls.Add(Me.lbIma2)
        Me.GCImagenes.Controls.Add(Me.lbIma1)
        Me.GCImagenes.Location = New System.Drawing.Point(20, 353)
        Me.GCImagenes.Name = "GCImagenes"
        Me.GCImagenes.Size = New System.Drawing.Size(268, 91)
        Me.GCImagenes.TabIndex = 33
        Me.GCImagenes.Text = "Resolución"
        Me.GCImagenes.Visible = False
        '
        'lbProceso
        '
        Me.lbProceso.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProceso.ForeColor = System.Drawing.Color.DarkGreen
        Me.lbProceso.Location = New System.Drawing.Point(111, 3)
        Me.lbProceso.Name = "lbProceso"
        Me.lbProceso.Size = New System.Drawing.Size(152, 18)
        Me.lbProceso.TabIndex = 43
        Me.lbProceso.Text = "Proceso completado OK"
        Me.lbProceso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTam3
        '
        Me.lbTam3.Location = New System.Drawing.Point(159, 67)
        Me.lbTam3.Name = "lbTam3"
        Me.lbTam3.Size = New System.Drawing.Size(47, 18)
        Me.lbTam3.TabIndex = 42
        Me.lbTam3.Text = "201 KB"
        Me.lbTam3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTam2
        '
        Me.lbTam2.Location = New System.Drawing.Point(159, 46)
        Me.lbTam2.Name = "lbTam2"
        Me.lbTam2.Size = New System.Drawing.Size(47, 18)
        Me.lbTam2.TabIndex = 41
        Me.lbTam2.Text = "201 KB"
        Me.lbTam2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbTam1
        '
        Me.lbTam1.Location = New System.Drawing.Point(159, 25)
        Me.lbTam1.Name = "lbTam1"
        Me.lbTam1.Size = New System.Drawing.Size(47, 18)
        Me.lbTam1.TabIndex = 40
        Me.lbTam1.Text = "2051 KB"
        Me.lbTam1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ckIma3
        '
        Me.ckIma3.EditValue = True
        Me.ckIma3.Location = New System.Drawing.Point(13, 67)
        Me.ckIma3.Name = "ckIma3"
        Me.ckIma3.Properties.Caption = "Grabar Imagen3"
        Me.ckIma3.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckIma3.Size = New System.Drawing.Size(108, 22)
        Me.ckIma3.TabIndex = 39
        Me.ckIma3.ToolTip = "Se grabará en la base de datos"
        '
        'ckIma2
        '
        Me.ckIma2.EditValue = True
        Me.ckIma2.Location = New System.Drawing.Point(13, 45)
        Me.ckIma2.Name = "ckIma2"
        Me.ckIma2.Properties.Caption = "Grabar Imagen2"
        Me.ckIma2.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckIma2.Size = New System.Drawing.Size(108, 22)
        Me.ckIma2.TabIndex = 38
        Me.ckIma2.ToolTip = "Se grabará en la base de datos"
        '
        'ckIma1
        '
        Me.ckIma1.EditValue = True
        Me.ckIma1.Location = New System.Drawing.Point(13, 23)
        Me.ckIma1.Name = "ckIma1"
        Me.ckIma1.Properties.Caption = "Grabar Imagen1"
        Me.ckIma1.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Standard
        Me.ckIma1.Size = New System.Drawing.Size(108, 22)
        Me.ckIma1.TabIndex = 37
        Me.ckIma1.ToolTip = "Se grabará en la base de datos"
        '
        'btRes3
        '
        Me.btRes3.Location = New System.Drawing.Point(211, 68)
        Me.btRes3.Name = "btRes3"
        Me.btRes3.Size = New System.Drawing.Size(48, 19)
        Me.btRes3.TabIndex = 36
        Me.btRes3.Text = "Aplicar"
        '
        'btRes2
        '
        Me.btRes2.Location = New System.Drawing.Point(211, 46)
        Me.btRes2.Name = "btRes2"
        Me.btRes2.Size = New System.Drawing.Size(48, 19)
        Me.btRes2.TabIndex = 35
        Me.btRes2.Text = "Aplicar"
        '
        'btRes1
        '
        Me.btRes1.Location = New System.Drawing.Point(211, 24)
        Me.btRes1.Name = "btRes1"
        Me.btRes1.Size = New System.Drawing.Size(48, 19)
        Me.btRes1.TabIndex = 34
        Me.btRes1.Text = "Aplicar"
        '
        'lbIma3
        '
        Me.lbIma3.Location = New System.Drawing.Point(124, 67)
        Me.lbIma3.Name = "lbIma3"
        Me.lbIma3.Size = New System.Drawing.Size(46, 18)
        Me.lbIma3.TabIndex = 33
        Me.lbIma3.Text = "Res3"
        Me.lbIma3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbIma2
        '
        Me.lbIma2.Location = New System.Drawing.Point(124, 46)
        Me.lbIma2.Name = "lbIma2"
        Me.lbIma2.Size = New System.Drawing.Size(46, 18)
        Me.lbIma2.TabIndex = 32
        Me.lbIma2.Text = "Res2"
        Me.lbIma2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbIma1
        '
        Me.lbIma1.Location = New System.Drawing.Point(124, 25)
        Me.lbIma1.Name = "lbIma1"
        Me.lbIma1.Size = New System.Drawing.Size(46, 18)
        Me.lbIma1.TabIndex = 31
        Me.lbIma1.Text = "Res1"
        Me.lbIma1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btBuscar
        '
        Me.btBuscar.Location = New System.Drawing.Point(343, 71)
        Me.btBuscar.Name = "btBuscar"
        Me.btBuscar.Size = New System.Drawing.Size(19, 19)
        Me.btBuscar.TabIndex = 37
        Me.btBuscar.Text = "..."
        '
        'frmPrincipal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(674, 483)
        Me.Controls.Add(Me.btBuscar)
        Me.Controls.Add(Me.GCImagenes)
        Me.Controls.Add(Me.GroupControl3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GCRangos)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.btnCargarDatos)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.Tab)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lblUsuario)
        Me.Controls.Add(Me.WiCLabel6)
        Me.Controls.Add(Me.WiCLabel5)
        Me.Controls.Add(Me.WiCLabel2)
        Me.Controls.Add(Me.WiCLabel1)
        Me.Controls.Add(Me.WiCLabel7)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.cbTablas)
        Me.Controls.Add(Me.cbCampos)
        Me.Controls.Add(Me.cbCamposImagen)
        Me.Controls.Add(Me.PnResolucion)
        Me.Controls.Add(Me.pBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmPrincipal"
        Me.Text = "Importar/Exportar Imágenes"
        CType(Me.Tab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab.ResumeLayout(False)
        Me.TbImportar.ResumeLayout(False)
        CType(Me.PnExtension, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnExtension.ResumeLayout(False)
        CType(Me.txtDirectorio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExtension.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnRuta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnRuta.ResumeLayout(False)
        CType(Me.cbRuta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbExportar.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.txtDirectorio1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExtension1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbArticulos.ResumeLayout(False)
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        CType(Me.txtImagen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckRenombrar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArticulos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckResolucionAut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbHasta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDesde.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnResolucion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnResolucion.ResumeLayout(False)
        CType(Me.txtPixeles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pBar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCamposImagen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCampos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTablas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCRangos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GCRangos.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCImagenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GCImagenes.ResumeLayout(False)
        CType(Me.ckIma3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckIma2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckIma1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
