Namespace Forms
    Partial Class TouchScreenKeyboard
        Inherits DevExpress.XtraEditors.XtraForm

        'Form reemplaza el método Dispose para limpiar la lista de componentes.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Friend WithEvents txtBuffer As DevExpress.XtraEditors.TextEdit
        Friend WithEvents pbBackspace As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbFin As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbIni As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbSup As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbLeft As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbRight As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbEnter As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbSimbolos As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbAcentos As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbShift As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbMAY As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbEspacio As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbn As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbm As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbb As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbv As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbc As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbx As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbz As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbny As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbl As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbk As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbh As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbj As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbg As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbf As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbd As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbs As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb9 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb8 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb7 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb5 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb6 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb4 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb3 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb2 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb1 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pba As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbq As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pb0 As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbp As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbo As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbi As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pby As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbu As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbt As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbr As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbe As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbw As TelviZa.Win.Controls.WiCPanelButton
        Friend WithEvents pbEsc As TelviZa.Win.Controls.WiCPanelButton
        'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
        'Puede modificarse utilizando el Diseñador de Windows Forms. 
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TouchScreenKeyboard))
            Me.txtBuffer = New DevExpress.XtraEditors.TextEdit
            Me.pbBackspace = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbFin = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbIni = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbSup = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbLeft = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbRight = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbEnter = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbSimbolos = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbAcentos = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbShift = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbMAY = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbEspacio = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbn = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbm = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbb = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbv = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbc = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbx = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbz = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbny = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbl = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbk = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbh = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbj = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbg = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbf = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbd = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbs = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb9 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb8 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb7 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb5 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb6 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb4 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb3 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb2 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb1 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pba = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbq = New TelviZa.Win.Controls.WiCPanelButton
            Me.pb0 = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbp = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbo = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbi = New TelviZa.Win.Controls.WiCPanelButton
            Me.pby = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbu = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbt = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbr = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbe = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbw = New TelviZa.Win.Controls.WiCPanelButton
            Me.pbEsc = New TelviZa.Win.Controls.WiCPanelButton
            CType(Me.txtBuffer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'txtBuffer
            '
            Me.txtBuffer.EditValue = ""
            Me.txtBuffer.Location = New System.Drawing.Point(5, 8)
            Me.txtBuffer.Name = "txtBuffer"
            Me.txtBuffer.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.txtBuffer.Properties.Appearance.Options.UseFont = True
            Me.txtBuffer.Size = New System.Drawing.Size(610, 30)
            Me.txtBuffer.TabIndex = 0
            Me.txtBuffer.Tag = "2"
            '
            'pbBackspace
            '
            Me.pbBackspace.Appearance.Font = New System.Drawing.Font("Wingdings 3", 18.0!, System.Drawing.FontStyle.Bold)
            Me.pbBackspace.Appearance.Options.UseFont = True
            Me.pbBackspace.Appearance.Options.UseTextOptions = True
            Me.pbBackspace.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbBackspace.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbBackspace.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbBackspace.ImageAutoScale = True
            Me.pbBackspace.ImageBorderColor = System.Drawing.Color.Green
            Me.pbBackspace.ImageButton = Nothing
            Me.pbBackspace.ImageDrawBorder = True
            Me.pbBackspace.ImagePadding = 0
            Me.pbBackspace.Location = New System.Drawing.Point(440, 195)
            Me.pbBackspace.MultiLineIfImageNull = True
            Me.pbBackspace.Name = "pbBackspace"
            Me.pbBackspace.Size = New System.Drawing.Size(75, 45)
            Me.pbBackspace.TabIndex = 64
            Me.pbBackspace.TabStop = False
            Me.pbBackspace.Tag = "1bs"
            Me.pbBackspace.Text = "á"
            '
            'pbFin
            '
            Me.pbFin.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbFin.Appearance.Options.UseFont = True
            Me.pbFin.Appearance.Options.UseTextOptions = True
            Me.pbFin.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbFin.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbFin.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbFin.ImageAutoScale = True
            Me.pbFin.ImageBorderColor = System.Drawing.Color.Green
            Me.pbFin.ImageButton = Nothing
            Me.pbFin.ImageDrawBorder = True
            Me.pbFin.ImagePadding = 0
            Me.pbFin.Location = New System.Drawing.Point(570, 245)
            Me.pbFin.MultiLineIfImageNull = True
            Me.pbFin.Name = "pbFin"
            Me.pbFin.Size = New System.Drawing.Size(45, 45)
            Me.pbFin.TabIndex = 63
            Me.pbFin.TabStop = False
            Me.pbFin.Tag = "1fi"
            Me.pbFin.Text = "Fin"
            '
            'pbIni
            '
            Me.pbIni.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbIni.Appearance.Options.UseFont = True
            Me.pbIni.Appearance.Options.UseTextOptions = True
            Me.pbIni.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbIni.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbIni.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbIni.ImageAutoScale = True
            Me.pbIni.ImageBorderColor = System.Drawing.Color.Green
            Me.pbIni.ImageButton = Nothing
            Me.pbIni.ImageDrawBorder = True
            Me.pbIni.ImagePadding = 0
            Me.pbIni.Location = New System.Drawing.Point(520, 245)
            Me.pbIni.MultiLineIfImageNull = True
            Me.pbIni.Name = "pbIni"
            Me.pbIni.Size = New System.Drawing.Size(45, 45)
            Me.pbIni.TabIndex = 62
            Me.pbIni.TabStop = False
            Me.pbIni.Tag = "1in"
            Me.pbIni.Text = "Ini"
            '
            'pbSup
            '
            Me.pbSup.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
            Me.pbSup.Appearance.ForeColor = System.Drawing.Color.Red
            Me.pbSup.Appearance.Options.UseFont = True
            Me.pbSup.Appearance.Options.UseForeColor = True
            Me.pbSup.Appearance.Options.UseTextOptions = True
            Me.pbSup.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbSup.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbSup.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbSup.ImageAutoScale = True
            Me.pbSup.ImageBorderColor = System.Drawing.Color.Green
            Me.pbSup.ImageButton = Nothing
            Me.pbSup.ImageDrawBorder = True
            Me.pbSup.ImagePadding = 0
            Me.pbSup.Location = New System.Drawing.Point(470, 245)
            Me.pbSup.MultiLineIfImageNull = True
            Me.pbSup.Name = "pbSup"
            Me.pbSup.Size = New System.Drawing.Size(45, 45)
            Me.pbSup.TabIndex = 61
            Me.pbSup.TabStop = False
            Me.pbSup.Tag = "1dl"
            Me.pbSup.Text = "Sup"
            '
            'pbLeft
            '
            Me.pbLeft.Appearance.Font = New System.Drawing.Font("Wingdings 3", 18.0!, System.Drawing.FontStyle.Bold)
            Me.pbLeft.Appearance.Options.UseFont = True
            Me.pbLeft.Appearance.Options.UseTextOptions = True
            Me.pbLeft.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbLeft.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbLeft.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbLeft.ImageAutoScale = True
            Me.pbLeft.ImageBorderColor = System.Drawing.Color.Green
            Me.pbLeft.ImageButton = Nothing
            Me.pbLeft.ImageDrawBorder = True
            Me.pbLeft.ImagePadding = 0
            Me.pbLeft.Location = New System.Drawing.Point(520, 195)
            Me.pbLeft.MultiLineIfImageNull = True
            Me.pbLeft.Name = "pbLeft"
            Me.pbLeft.Size = New System.Drawing.Size(45, 45)
            Me.pbLeft.TabIndex = 60
            Me.pbLeft.TabStop = False
            Me.pbLeft.Tag = "1iz"
            Me.pbLeft.Text = "Z"
            '
            'pbRight
            '
            Me.pbRight.Appearance.Font = New System.Drawing.Font("Wingdings 3", 18.0!, System.Drawing.FontStyle.Bold)
            Me.pbRight.Appearance.Options.UseFont = True
            Me.pbRight.Appearance.Options.UseTextOptions = True
            Me.pbRight.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbRight.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbRight.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbRight.ImageAutoScale = True
            Me.pbRight.ImageBorderColor = System.Drawing.Color.Green
            Me.pbRight.ImageButton = Nothing
            Me.pbRight.ImageDrawBorder = True
            Me.pbRight.ImagePadding = 0
            Me.pbRight.Location = New System.Drawing.Point(570, 195)
            Me.pbRight.MultiLineIfImageNull = True
            Me.pbRight.Name = "pbRight"
            Me.pbRight.Size = New System.Drawing.Size(45, 45)
            Me.pbRight.TabIndex = 59
            Me.pbRight.TabStop = False
            Me.pbRight.Tag = "1de"
            Me.pbRight.Text = "a"
            '
            'pbEnter
            '
            Me.pbEnter.Appearance.Font = New System.Drawing.Font("Wingdings 3", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
            Me.pbEnter.Appearance.Options.UseFont = True
            Me.pbEnter.Appearance.Options.UseTextOptions = True
            Me.pbEnter.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbEnter.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbEnter.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbEnter.Image = CType(resources.GetObject("pbEnter.Image"), System.Drawing.Image)
            Me.pbEnter.ImageAutoScale = False
            Me.pbEnter.ImageBorderColor = System.Drawing.Color.Green
            Me.pbEnter.ImageButton = Nothing
            Me.pbEnter.ImageDrawBorder = True
            Me.pbEnter.ImagePadding = 0
            Me.pbEnter.Location = New System.Drawing.Point(570, 95)
            Me.pbEnter.MultiLineIfImageNull = True
            Me.pbEnter.Name = "pbEnter"
            Me.pbEnter.Size = New System.Drawing.Size(45, 95)
            Me.pbEnter.TabIndex = 58
            Me.pbEnter.TabStop = False
            Me.pbEnter.Tag = "1en"
            Me.pbEnter.Text = "?"
            '
            'pbSimbolos
            '
            Me.pbSimbolos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbSimbolos.Appearance.Options.UseFont = True
            Me.pbSimbolos.Appearance.Options.UseTextOptions = True
            Me.pbSimbolos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbSimbolos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbSimbolos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbSimbolos.ImageAutoScale = True
            Me.pbSimbolos.ImageBorderColor = System.Drawing.Color.Green
            Me.pbSimbolos.ImageButton = Nothing
            Me.pbSimbolos.ImageDrawBorder = True
            Me.pbSimbolos.ImagePadding = 0
            Me.pbSimbolos.Location = New System.Drawing.Point(55, 245)
            Me.pbSimbolos.MultiLineIfImageNull = True
            Me.pbSimbolos.Name = "pbSimbolos"
            Me.pbSimbolos.Size = New System.Drawing.Size(45, 45)
            Me.pbSimbolos.TabIndex = 57
            Me.pbSimbolos.TabStop = False
            Me.pbSimbolos.Tag = "1ae"
            Me.pbSimbolos.Text = "@€"
            '
            'pbAcentos
            '
            Me.pbAcentos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbAcentos.Appearance.Options.UseFont = True
            Me.pbAcentos.Appearance.Options.UseTextOptions = True
            Me.pbAcentos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbAcentos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbAcentos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbAcentos.ImageAutoScale = True
            Me.pbAcentos.ImageBorderColor = System.Drawing.Color.Green
            Me.pbAcentos.ImageButton = Nothing
            Me.pbAcentos.ImageDrawBorder = True
            Me.pbAcentos.ImagePadding = 0
            Me.pbAcentos.Location = New System.Drawing.Point(5, 245)
            Me.pbAcentos.MultiLineIfImageNull = True
            Me.pbAcentos.Name = "pbAcentos"
            Me.pbAcentos.Size = New System.Drawing.Size(45, 45)
            Me.pbAcentos.TabIndex = 56
            Me.pbAcentos.TabStop = False
            Me.pbAcentos.Tag = "1au"
            Me.pbAcentos.Text = "áü"
            '
            'pbShift
            '
            Me.pbShift.Appearance.Font = New System.Drawing.Font("Wingdings 3", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
            Me.pbShift.Appearance.Options.UseFont = True
            Me.pbShift.Appearance.Options.UseTextOptions = True
            Me.pbShift.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbShift.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbShift.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbShift.ImageAutoScale = True
            Me.pbShift.ImageBorderColor = System.Drawing.Color.Green
            Me.pbShift.ImageButton = Nothing
            Me.pbShift.ImageDrawBorder = True
            Me.pbShift.ImagePadding = 0
            Me.pbShift.Location = New System.Drawing.Point(5, 195)
            Me.pbShift.MultiLineIfImageNull = True
            Me.pbShift.Name = "pbShift"
            Me.pbShift.Size = New System.Drawing.Size(80, 45)
            Me.pbShift.TabIndex = 55
            Me.pbShift.TabStop = False
            Me.pbShift.Tag = "1sh"
            Me.pbShift.Text = "Ç"
            '
            'pbMAY
            '
            Me.pbMAY.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbMAY.Appearance.Options.UseFont = True
            Me.pbMAY.Appearance.Options.UseTextOptions = True
            Me.pbMAY.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbMAY.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbMAY.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbMAY.ImageAutoScale = True
            Me.pbMAY.ImageBorderColor = System.Drawing.Color.Green
            Me.pbMAY.ImageButton = Nothing
            Me.pbMAY.ImageDrawBorder = True
            Me.pbMAY.ImagePadding = 0
            Me.pbMAY.Location = New System.Drawing.Point(5, 145)
            Me.pbMAY.MultiLineIfImageNull = True
            Me.pbMAY.Name = "pbMAY"
            Me.pbMAY.Size = New System.Drawing.Size(60, 45)
            Me.pbMAY.TabIndex = 54
            Me.pbMAY.TabStop = False
            Me.pbMAY.Tag = "1ma"
            Me.pbMAY.Text = "MAY"
            '
            'pbEspacio
            '
            Me.pbEspacio.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbEspacio.Appearance.Options.UseFont = True
            Me.pbEspacio.Appearance.Options.UseTextOptions = True
            Me.pbEspacio.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbEspacio.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbEspacio.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbEspacio.ImageAutoScale = True
            Me.pbEspacio.ImageBorderColor = System.Drawing.Color.Green
            Me.pbEspacio.ImageButton = Nothing
            Me.pbEspacio.ImageDrawBorder = True
            Me.pbEspacio.ImagePadding = 0
            Me.pbEspacio.Location = New System.Drawing.Point(105, 245)
            Me.pbEspacio.MultiLineIfImageNull = True
            Me.pbEspacio.Name = "pbEspacio"
            Me.pbEspacio.Size = New System.Drawing.Size(360, 45)
            Me.pbEspacio.TabIndex = 53
            Me.pbEspacio.TabStop = False
            Me.pbEspacio.Tag = "0    "
            '
            'pbn
            '
            Me.pbn.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbn.Appearance.Options.UseFont = True
            Me.pbn.Appearance.Options.UseTextOptions = True
            Me.pbn.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbn.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbn.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbn.ImageAutoScale = True
            Me.pbn.ImageBorderColor = System.Drawing.Color.Green
            Me.pbn.ImageButton = Nothing
            Me.pbn.ImageDrawBorder = True
            Me.pbn.ImagePadding = 0
            Me.pbn.Location = New System.Drawing.Point(340, 195)
            Me.pbn.MultiLineIfImageNull = True
            Me.pbn.Name = "pbn"
            Me.pbn.Size = New System.Drawing.Size(45, 45)
            Me.pbn.TabIndex = 52
            Me.pbn.TabStop = False
            Me.pbn.Tag = "0nN,®©"
            Me.pbn.Text = "n"
            '
            'pbm
            '
            Me.pbm.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbm.Appearance.Options.UseFont = True
            Me.pbm.Appearance.Options.UseTextOptions = True
            Me.pbm.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbm.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbm.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbm.ImageAutoScale = True
            Me.pbm.ImageBorderColor = System.Drawing.Color.Green
            Me.pbm.ImageButton = Nothing
            Me.pbm.ImageDrawBorder = True
            Me.pbm.ImagePadding = 0
            Me.pbm.Location = New System.Drawing.Point(390, 195)
            Me.pbm.MultiLineIfImageNull = True
            Me.pbm.Name = "pbm"
            Me.pbm.Size = New System.Drawing.Size(45, 45)
            Me.pbm.TabIndex = 51
            Me.pbm.TabStop = False
            Me.pbm.Tag = "0mM."
            Me.pbm.Text = "m"
            '
            'pbb
            '
            Me.pbb.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbb.Appearance.Options.UseFont = True
            Me.pbb.Appearance.Options.UseTextOptions = True
            Me.pbb.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbb.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbb.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbb.ImageAutoScale = True
            Me.pbb.ImageBorderColor = System.Drawing.Color.Green
            Me.pbb.ImageButton = Nothing
            Me.pbb.ImageDrawBorder = True
            Me.pbb.ImagePadding = 0
            Me.pbb.Location = New System.Drawing.Point(290, 195)
            Me.pbb.MultiLineIfImageNull = True
            Me.pbb.Name = "pbb"
            Me.pbb.Size = New System.Drawing.Size(45, 45)
            Me.pbb.TabIndex = 50
            Me.pbb.TabStop = False
            Me.pbb.Tag = "0bB-©®"
            Me.pbb.Text = "b"
            '
            'pbv
            '
            Me.pbv.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbv.Appearance.Options.UseFont = True
            Me.pbv.Appearance.Options.UseTextOptions = True
            Me.pbv.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbv.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbv.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbv.ImageAutoScale = True
            Me.pbv.ImageBorderColor = System.Drawing.Color.Green
            Me.pbv.ImageButton = Nothing
            Me.pbv.ImageDrawBorder = True
            Me.pbv.ImagePadding = 0
            Me.pbv.Location = New System.Drawing.Point(240, 195)
            Me.pbv.MultiLineIfImageNull = True
            Me.pbv.Name = "pbv"
            Me.pbv.Size = New System.Drawing.Size(45, 45)
            Me.pbv.TabIndex = 49
            Me.pbv.TabStop = False
            Me.pbv.Tag = "0vV:Üü"
            Me.pbv.Text = "v"
            '
            'pbc
            '
            Me.pbc.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbc.Appearance.Options.UseFont = True
            Me.pbc.Appearance.Options.UseTextOptions = True
            Me.pbc.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbc.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbc.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbc.ImageAutoScale = True
            Me.pbc.ImageBorderColor = System.Drawing.Color.Green
            Me.pbc.ImageButton = Nothing
            Me.pbc.ImageDrawBorder = True
            Me.pbc.ImagePadding = 0
            Me.pbc.Location = New System.Drawing.Point(190, 195)
            Me.pbc.MultiLineIfImageNull = True
            Me.pbc.Name = "pbc"
            Me.pbc.Size = New System.Drawing.Size(45, 45)
            Me.pbc.TabIndex = 48
            Me.pbc.TabStop = False
            Me.pbc.Tag = "0cC;Ûû"
            Me.pbc.Text = "c"
            '
            'pbx
            '
            Me.pbx.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbx.Appearance.Options.UseFont = True
            Me.pbx.Appearance.Options.UseTextOptions = True
            Me.pbx.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbx.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbx.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbx.ImageAutoScale = True
            Me.pbx.ImageBorderColor = System.Drawing.Color.Green
            Me.pbx.ImageButton = Nothing
            Me.pbx.ImageDrawBorder = True
            Me.pbx.ImagePadding = 0
            Me.pbx.Location = New System.Drawing.Point(140, 195)
            Me.pbx.MultiLineIfImageNull = True
            Me.pbx.Name = "pbx"
            Me.pbx.Size = New System.Drawing.Size(45, 45)
            Me.pbx.TabIndex = 47
            Me.pbx.TabStop = False
            Me.pbx.Tag = "0xX_Úú"
            Me.pbx.Text = "x"
            '
            'pbz
            '
            Me.pbz.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbz.Appearance.Options.UseFont = True
            Me.pbz.Appearance.Options.UseTextOptions = True
            Me.pbz.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbz.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbz.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbz.ImageAutoScale = True
            Me.pbz.ImageBorderColor = System.Drawing.Color.Green
            Me.pbz.ImageButton = Nothing
            Me.pbz.ImageDrawBorder = True
            Me.pbz.ImagePadding = 0
            Me.pbz.Location = New System.Drawing.Point(90, 195)
            Me.pbz.MultiLineIfImageNull = True
            Me.pbz.Name = "pbz"
            Me.pbz.Size = New System.Drawing.Size(45, 45)
            Me.pbz.TabIndex = 46
            Me.pbz.TabStop = False
            Me.pbz.Tag = "0zZ<Ùù"
            Me.pbz.Text = "z"
            '
            'pbny
            '
            Me.pbny.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbny.Appearance.Options.UseFont = True
            Me.pbny.Appearance.Options.UseTextOptions = True
            Me.pbny.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbny.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbny.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbny.ImageAutoScale = True
            Me.pbny.ImageBorderColor = System.Drawing.Color.Green
            Me.pbny.ImageButton = Nothing
            Me.pbny.ImageDrawBorder = True
            Me.pbny.ImagePadding = 0
            Me.pbny.Location = New System.Drawing.Point(520, 145)
            Me.pbny.MultiLineIfImageNull = True
            Me.pbny.Name = "pbny"
            Me.pbny.Size = New System.Drawing.Size(45, 45)
            Me.pbny.TabIndex = 45
            Me.pbny.TabStop = False
            Me.pbny.Tag = "0ñÑç"
            Me.pbny.Text = "ñ"
            '
            'pbl
            '
            Me.pbl.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbl.Appearance.Options.UseFont = True
            Me.pbl.Appearance.Options.UseTextOptions = True
            Me.pbl.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbl.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbl.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbl.ImageAutoScale = True
            Me.pbl.ImageBorderColor = System.Drawing.Color.Green
            Me.pbl.ImageButton = Nothing
            Me.pbl.ImageDrawBorder = True
            Me.pbl.ImagePadding = 0
            Me.pbl.Location = New System.Drawing.Point(470, 145)
            Me.pbl.MultiLineIfImageNull = True
            Me.pbl.Name = "pbl"
            Me.pbl.Size = New System.Drawing.Size(45, 45)
            Me.pbl.TabIndex = 44
            Me.pbl.TabStop = False
            Me.pbl.Tag = "0lL]"
            Me.pbl.Text = "l"
            '
            'pbk
            '
            Me.pbk.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbk.Appearance.Options.UseFont = True
            Me.pbk.Appearance.Options.UseTextOptions = True
            Me.pbk.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbk.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbk.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbk.ImageAutoScale = True
            Me.pbk.ImageBorderColor = System.Drawing.Color.Green
            Me.pbk.ImageButton = Nothing
            Me.pbk.ImageDrawBorder = True
            Me.pbk.ImagePadding = 0
            Me.pbk.Location = New System.Drawing.Point(420, 145)
            Me.pbk.MultiLineIfImageNull = True
            Me.pbk.Name = "pbk"
            Me.pbk.Size = New System.Drawing.Size(45, 45)
            Me.pbk.TabIndex = 43
            Me.pbk.TabStop = False
            Me.pbk.Tag = "0kK[Öö"
            Me.pbk.Text = "k"
            '
            'pbh
            '
            Me.pbh.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbh.Appearance.Options.UseFont = True
            Me.pbh.Appearance.Options.UseTextOptions = True
            Me.pbh.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbh.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbh.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbh.ImageAutoScale = True
            Me.pbh.ImageBorderColor = System.Drawing.Color.Green
            Me.pbh.ImageButton = Nothing
            Me.pbh.ImageDrawBorder = True
            Me.pbh.ImagePadding = 0
            Me.pbh.Location = New System.Drawing.Point(320, 145)
            Me.pbh.MultiLineIfImageNull = True
            Me.pbh.Name = "pbh"
            Me.pbh.Size = New System.Drawing.Size(45, 45)
            Me.pbh.TabIndex = 42
            Me.pbh.TabStop = False
            Me.pbh.Tag = "0hH'Óó"
            Me.pbh.Text = "h"
            '
            'pbj
            '
            Me.pbj.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbj.Appearance.Options.UseFont = True
            Me.pbj.Appearance.Options.UseTextOptions = True
            Me.pbj.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbj.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbj.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbj.ImageAutoScale = True
            Me.pbj.ImageBorderColor = System.Drawing.Color.Green
            Me.pbj.ImageButton = Nothing
            Me.pbj.ImageDrawBorder = True
            Me.pbj.ImagePadding = 0
            Me.pbj.Location = New System.Drawing.Point(370, 145)
            Me.pbj.MultiLineIfImageNull = True
            Me.pbj.Name = "pbj"
            Me.pbj.Size = New System.Drawing.Size(45, 45)
            Me.pbj.TabIndex = 41
            Me.pbj.TabStop = False
            Me.pbj.Tag = "0jJ\Ôô"
            Me.pbj.Text = "j"
            '
            'pbg
            '
            Me.pbg.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbg.Appearance.Options.UseFont = True
            Me.pbg.Appearance.Options.UseTextOptions = True
            Me.pbg.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbg.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbg.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbg.ImageAutoScale = True
            Me.pbg.ImageBorderColor = System.Drawing.Color.Green
            Me.pbg.ImageButton = Nothing
            Me.pbg.ImageDrawBorder = True
            Me.pbg.ImagePadding = 0
            Me.pbg.Location = New System.Drawing.Point(270, 145)
            Me.pbg.MultiLineIfImageNull = True
            Me.pbg.Name = "pbg"
            Me.pbg.Size = New System.Drawing.Size(45, 45)
            Me.pbg.TabIndex = 40
            Me.pbg.TabStop = False
            Me.pbg.Tag = "0gGºÒò"
            Me.pbg.Text = "g"
            '
            'pbf
            '
            Me.pbf.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbf.Appearance.Options.UseFont = True
            Me.pbf.Appearance.Options.UseTextOptions = True
            Me.pbf.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbf.ImageAutoScale = True
            Me.pbf.ImageBorderColor = System.Drawing.Color.Green
            Me.pbf.ImageButton = Nothing
            Me.pbf.ImageDrawBorder = True
            Me.pbf.ImagePadding = 0
            Me.pbf.Location = New System.Drawing.Point(220, 145)
            Me.pbf.MultiLineIfImageNull = True
            Me.pbf.Name = "pbf"
            Me.pbf.Size = New System.Drawing.Size(45, 45)
            Me.pbf.TabIndex = 39
            Me.pbf.TabStop = False
            Me.pbf.Tag = "0fFªÏï"
            Me.pbf.Text = "f"
            '
            'pbd
            '
            Me.pbd.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbd.Appearance.Options.UseFont = True
            Me.pbd.Appearance.Options.UseTextOptions = True
            Me.pbd.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbd.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbd.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbd.ImageAutoScale = True
            Me.pbd.ImageBorderColor = System.Drawing.Color.Green
            Me.pbd.ImageButton = Nothing
            Me.pbd.ImageDrawBorder = True
            Me.pbd.ImagePadding = 0
            Me.pbd.Location = New System.Drawing.Point(170, 145)
            Me.pbd.MultiLineIfImageNull = True
            Me.pbd.Name = "pbd"
            Me.pbd.Size = New System.Drawing.Size(45, 45)
            Me.pbd.TabIndex = 38
            Me.pbd.TabStop = False
            Me.pbd.Tag = "0dD@Îî"
            Me.pbd.Text = "d"
            '
            'pbs
            '
            Me.pbs.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbs.Appearance.Options.UseFont = True
            Me.pbs.Appearance.Options.UseTextOptions = True
            Me.pbs.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbs.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbs.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbs.ImageAutoScale = True
            Me.pbs.ImageBorderColor = System.Drawing.Color.Green
            Me.pbs.ImageButton = Nothing
            Me.pbs.ImageDrawBorder = True
            Me.pbs.ImagePadding = 0
            Me.pbs.Location = New System.Drawing.Point(120, 145)
            Me.pbs.MultiLineIfImageNull = True
            Me.pbs.Name = "pbs"
            Me.pbs.Size = New System.Drawing.Size(45, 45)
            Me.pbs.TabIndex = 37
            Me.pbs.TabStop = False
            Me.pbs.Tag = "0sS€Íí"
            Me.pbs.Text = "s"
            '
            'pb9
            '
            Me.pb9.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb9.Appearance.Options.UseFont = True
            Me.pb9.Appearance.Options.UseTextOptions = True
            Me.pb9.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb9.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb9.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb9.ImageAutoScale = True
            Me.pb9.ImageBorderColor = System.Drawing.Color.Green
            Me.pb9.ImageButton = Nothing
            Me.pb9.ImageDrawBorder = True
            Me.pb9.ImagePadding = 0
            Me.pb9.Location = New System.Drawing.Point(480, 45)
            Me.pb9.MultiLineIfImageNull = True
            Me.pb9.Name = "pb9"
            Me.pb9.Size = New System.Drawing.Size(45, 45)
            Me.pb9.TabIndex = 36
            Me.pb9.TabStop = False
            Me.pb9.Tag = "099)"
            Me.pb9.Text = "9"
            '
            'pb8
            '
            Me.pb8.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb8.Appearance.Options.UseFont = True
            Me.pb8.Appearance.Options.UseTextOptions = True
            Me.pb8.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb8.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb8.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb8.ImageAutoScale = True
            Me.pb8.ImageBorderColor = System.Drawing.Color.Green
            Me.pb8.ImageButton = Nothing
            Me.pb8.ImageDrawBorder = True
            Me.pb8.ImagePadding = 0
            Me.pb8.Location = New System.Drawing.Point(430, 45)
            Me.pb8.MultiLineIfImageNull = True
            Me.pb8.Name = "pb8"
            Me.pb8.Size = New System.Drawing.Size(45, 45)
            Me.pb8.TabIndex = 35
            Me.pb8.TabStop = False
            Me.pb8.Tag = "088("
            Me.pb8.Text = "8"
            '
            'pb7
            '
            Me.pb7.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb7.Appearance.Options.UseFont = True
            Me.pb7.Appearance.Options.UseTextOptions = True
            Me.pb7.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb7.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb7.ImageAutoScale = True
            Me.pb7.ImageBorderColor = System.Drawing.Color.Green
            Me.pb7.ImageButton = Nothing
            Me.pb7.ImageDrawBorder = True
            Me.pb7.ImagePadding = 0
            Me.pb7.Location = New System.Drawing.Point(380, 45)
            Me.pb7.MultiLineIfImageNull = True
            Me.pb7.Name = "pb7"
            Me.pb7.Size = New System.Drawing.Size(45, 45)
            Me.pb7.TabIndex = 34
            Me.pb7.TabStop = False
            Me.pb7.Tag = "077/"
            Me.pb7.Text = "7"
            '
            'pb5
            '
            Me.pb5.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb5.Appearance.Options.UseFont = True
            Me.pb5.Appearance.Options.UseTextOptions = True
            Me.pb5.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb5.ImageAutoScale = True
            Me.pb5.ImageBorderColor = System.Drawing.Color.Green
            Me.pb5.ImageButton = Nothing
            Me.pb5.ImageDrawBorder = True
            Me.pb5.ImagePadding = 0
            Me.pb5.Location = New System.Drawing.Point(280, 45)
            Me.pb5.MultiLineIfImageNull = True
            Me.pb5.Name = "pb5"
            Me.pb5.Size = New System.Drawing.Size(45, 45)
            Me.pb5.TabIndex = 33
            Me.pb5.TabStop = False
            Me.pb5.Tag = "055%"
            Me.pb5.Text = "5"
            '
            'pb6
            '
            Me.pb6.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb6.Appearance.Options.UseFont = True
            Me.pb6.Appearance.Options.UseTextOptions = True
            Me.pb6.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb6.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb6.ImageAutoScale = True
            Me.pb6.ImageBorderColor = System.Drawing.Color.Green
            Me.pb6.ImageButton = Nothing
            Me.pb6.ImageDrawBorder = True
            Me.pb6.ImagePadding = 0
            Me.pb6.Location = New System.Drawing.Point(330, 45)
            Me.pb6.MultiLineIfImageNull = True
            Me.pb6.Name = "pb6"
            Me.pb6.Size = New System.Drawing.Size(45, 45)
            Me.pb6.TabIndex = 32
            Me.pb6.TabStop = False
            Me.pb6.Tag = "066&"
            Me.pb6.Text = "6"
            '
            'pb4
            '
            Me.pb4.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb4.Appearance.Options.UseFont = True
            Me.pb4.Appearance.Options.UseTextOptions = True
            Me.pb4.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb4.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb4.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb4.ImageAutoScale = True
            Me.pb4.ImageBorderColor = System.Drawing.Color.Green
            Me.pb4.ImageButton = Nothing
            Me.pb4.ImageDrawBorder = True
            Me.pb4.ImagePadding = 0
            Me.pb4.Location = New System.Drawing.Point(230, 45)
            Me.pb4.MultiLineIfImageNull = True
            Me.pb4.Name = "pb4"
            Me.pb4.Size = New System.Drawing.Size(45, 45)
            Me.pb4.TabIndex = 31
            Me.pb4.TabStop = False
            Me.pb4.Tag = "044$"
            Me.pb4.Text = "4"
            '
            'pb3
            '
            Me.pb3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb3.Appearance.Options.UseFont = True
            Me.pb3.Appearance.Options.UseTextOptions = True
            Me.pb3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb3.ImageAutoScale = True
            Me.pb3.ImageBorderColor = System.Drawing.Color.Green
            Me.pb3.ImageButton = Nothing
            Me.pb3.ImageDrawBorder = True
            Me.pb3.ImagePadding = 0
            Me.pb3.Location = New System.Drawing.Point(180, 45)
            Me.pb3.MultiLineIfImageNull = True
            Me.pb3.Name = "pb3"
            Me.pb3.Size = New System.Drawing.Size(45, 45)
            Me.pb3.TabIndex = 30
            Me.pb3.TabStop = False
            Me.pb3.Tag = "033#"
            Me.pb3.Text = "3"
            '
            'pb2
            '
            Me.pb2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb2.Appearance.Options.UseFont = True
            Me.pb2.Appearance.Options.UseTextOptions = True
            Me.pb2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb2.ImageAutoScale = True
            Me.pb2.ImageBorderColor = System.Drawing.Color.Green
            Me.pb2.ImageButton = Nothing
            Me.pb2.ImageDrawBorder = True
            Me.pb2.ImagePadding = 0
            Me.pb2.Location = New System.Drawing.Point(130, 45)
            Me.pb2.MultiLineIfImageNull = True
            Me.pb2.Name = "pb2"
            Me.pb2.Size = New System.Drawing.Size(45, 45)
            Me.pb2.TabIndex = 29
            Me.pb2.TabStop = False
            Me.pb2.Tag = "022"""
            Me.pb2.Text = "2"
            '
            'pb1
            '
            Me.pb1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb1.Appearance.Options.UseFont = True
            Me.pb1.Appearance.Options.UseTextOptions = True
            Me.pb1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb1.ImageAutoScale = True
            Me.pb1.ImageBorderColor = System.Drawing.Color.Green
            Me.pb1.ImageButton = Nothing
            Me.pb1.ImageDrawBorder = True
            Me.pb1.ImagePadding = 0
            Me.pb1.Location = New System.Drawing.Point(80, 45)
            Me.pb1.MultiLineIfImageNull = True
            Me.pb1.Name = "pb1"
            Me.pb1.Size = New System.Drawing.Size(45, 45)
            Me.pb1.TabIndex = 28
            Me.pb1.TabStop = False
            Me.pb1.Tag = "011!"
            Me.pb1.Text = "1"
            '
            'pba
            '
            Me.pba.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pba.Appearance.Options.UseFont = True
            Me.pba.Appearance.Options.UseTextOptions = True
            Me.pba.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pba.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pba.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pba.ImageAutoScale = True
            Me.pba.ImageBorderColor = System.Drawing.Color.Green
            Me.pba.ImageButton = Nothing
            Me.pba.ImageDrawBorder = True
            Me.pba.ImagePadding = 0
            Me.pba.Location = New System.Drawing.Point(70, 145)
            Me.pba.MultiLineIfImageNull = True
            Me.pba.Name = "pba"
            Me.pba.Size = New System.Drawing.Size(45, 45)
            Me.pba.TabIndex = 24
            Me.pba.TabStop = False
            Me.pba.Tag = "0aA>Ìì"
            Me.pba.Text = "a"
            '
            'pbq
            '
            Me.pbq.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbq.Appearance.Options.UseFont = True
            Me.pbq.Appearance.Options.UseTextOptions = True
            Me.pbq.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbq.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbq.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbq.ImageAutoScale = True
            Me.pbq.ImageBorderColor = System.Drawing.Color.Green
            Me.pbq.ImageButton = Nothing
            Me.pbq.ImageDrawBorder = True
            Me.pbq.ImagePadding = 0
            Me.pbq.Location = New System.Drawing.Point(50, 95)
            Me.pbq.MultiLineIfImageNull = True
            Me.pbq.Name = "pbq"
            Me.pbq.Size = New System.Drawing.Size(45, 45)
            Me.pbq.TabIndex = 23
            Me.pbq.TabStop = False
            Me.pbq.Tag = "0qQ+Àà"
            Me.pbq.Text = "q"
            '
            'pb0
            '
            Me.pb0.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pb0.Appearance.Options.UseFont = True
            Me.pb0.Appearance.Options.UseTextOptions = True
            Me.pb0.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pb0.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pb0.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pb0.ImageAutoScale = True
            Me.pb0.ImageBorderColor = System.Drawing.Color.Green
            Me.pb0.ImageButton = Nothing
            Me.pb0.ImageDrawBorder = True
            Me.pb0.ImagePadding = 0
            Me.pb0.Location = New System.Drawing.Point(530, 45)
            Me.pb0.MultiLineIfImageNull = True
            Me.pb0.Name = "pb0"
            Me.pb0.Size = New System.Drawing.Size(45, 45)
            Me.pb0.TabIndex = 22
            Me.pb0.TabStop = False
            Me.pb0.Tag = "000="
            Me.pb0.Text = "0"
            '
            'pbp
            '
            Me.pbp.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbp.Appearance.Options.UseFont = True
            Me.pbp.Appearance.Options.UseTextOptions = True
            Me.pbp.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbp.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbp.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbp.ImageAutoScale = True
            Me.pbp.ImageBorderColor = System.Drawing.Color.Green
            Me.pbp.ImageButton = Nothing
            Me.pbp.ImageDrawBorder = True
            Me.pbp.ImagePadding = 0
            Me.pbp.Location = New System.Drawing.Point(500, 95)
            Me.pbp.MultiLineIfImageNull = True
            Me.pbp.Name = "pbp"
            Me.pbp.Size = New System.Drawing.Size(45, 45)
            Me.pbp.TabIndex = 21
            Me.pbp.TabStop = False
            Me.pbp.Tag = "0pPÇ"
            Me.pbp.Text = "p"
            '
            'pbo
            '
            Me.pbo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbo.Appearance.Options.UseFont = True
            Me.pbo.Appearance.Options.UseTextOptions = True
            Me.pbo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbo.ImageAutoScale = True
            Me.pbo.ImageBorderColor = System.Drawing.Color.Green
            Me.pbo.ImageButton = Nothing
            Me.pbo.ImageDrawBorder = True
            Me.pbo.ImagePadding = 0
            Me.pbo.Location = New System.Drawing.Point(450, 95)
            Me.pbo.MultiLineIfImageNull = True
            Me.pbo.Name = "pbo"
            Me.pbo.Size = New System.Drawing.Size(45, 45)
            Me.pbo.TabIndex = 20
            Me.pbo.TabStop = False
            Me.pbo.Tag = "0oO}"
            Me.pbo.Text = "o"
            '
            'pbi
            '
            Me.pbi.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbi.Appearance.Options.UseFont = True
            Me.pbi.Appearance.Options.UseTextOptions = True
            Me.pbi.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbi.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbi.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbi.ImageAutoScale = True
            Me.pbi.ImageBorderColor = System.Drawing.Color.Green
            Me.pbi.ImageButton = Nothing
            Me.pbi.ImageDrawBorder = True
            Me.pbi.ImagePadding = 0
            Me.pbi.Location = New System.Drawing.Point(400, 95)
            Me.pbi.MultiLineIfImageNull = True
            Me.pbi.Name = "pbi"
            Me.pbi.Size = New System.Drawing.Size(45, 45)
            Me.pbi.TabIndex = 19
            Me.pbi.TabStop = False
            Me.pbi.Tag = "0iI{Ëë"
            Me.pbi.Text = "i"
            '
            'pby
            '
            Me.pby.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pby.Appearance.Options.UseFont = True
            Me.pby.Appearance.Options.UseTextOptions = True
            Me.pby.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pby.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pby.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pby.ImageAutoScale = True
            Me.pby.ImageBorderColor = System.Drawing.Color.Green
            Me.pby.ImageButton = Nothing
            Me.pby.ImageDrawBorder = True
            Me.pby.ImagePadding = 0
            Me.pby.Location = New System.Drawing.Point(300, 95)
            Me.pby.MultiLineIfImageNull = True
            Me.pby.Name = "pby"
            Me.pby.Size = New System.Drawing.Size(45, 45)
            Me.pby.TabIndex = 18
            Me.pby.TabStop = False
            Me.pby.Tag = "0yY?Éé"
            Me.pby.Text = "y"
            '
            'pbu
            '
            Me.pbu.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbu.Appearance.Options.UseFont = True
            Me.pbu.Appearance.Options.UseTextOptions = True
            Me.pbu.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbu.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbu.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbu.ImageAutoScale = True
            Me.pbu.ImageBorderColor = System.Drawing.Color.Green
            Me.pbu.ImageButton = Nothing
            Me.pbu.ImageDrawBorder = True
            Me.pbu.ImagePadding = 0
            Me.pbu.Location = New System.Drawing.Point(350, 95)
            Me.pbu.MultiLineIfImageNull = True
            Me.pbu.Name = "pbu"
            Me.pbu.Size = New System.Drawing.Size(45, 45)
            Me.pbu.TabIndex = 17
            Me.pbu.TabStop = False
            Me.pbu.Tag = "0uU¡Êê"
            Me.pbu.Text = "u"
            '
            'pbt
            '
            Me.pbt.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbt.Appearance.Options.UseFont = True
            Me.pbt.Appearance.Options.UseTextOptions = True
            Me.pbt.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbt.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbt.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbt.ImageAutoScale = True
            Me.pbt.ImageBorderColor = System.Drawing.Color.Green
            Me.pbt.ImageButton = Nothing
            Me.pbt.ImageDrawBorder = True
            Me.pbt.ImagePadding = 0
            Me.pbt.Location = New System.Drawing.Point(250, 95)
            Me.pbt.MultiLineIfImageNull = True
            Me.pbt.Name = "pbt"
            Me.pbt.Size = New System.Drawing.Size(45, 45)
            Me.pbt.TabIndex = 16
            Me.pbt.TabStop = False
            Me.pbt.Tag = "0tT¿Èè"
            Me.pbt.Text = "t"
            '
            'pbr
            '
            Me.pbr.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbr.Appearance.Options.UseFont = True
            Me.pbr.Appearance.Options.UseTextOptions = True
            Me.pbr.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbr.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbr.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbr.ImageAutoScale = True
            Me.pbr.ImageBorderColor = System.Drawing.Color.Green
            Me.pbr.ImageButton = Nothing
            Me.pbr.ImageDrawBorder = True
            Me.pbr.ImagePadding = 0
            Me.pbr.Location = New System.Drawing.Point(200, 96)
            Me.pbr.MultiLineIfImageNull = True
            Me.pbr.Name = "pbr"
            Me.pbr.Size = New System.Drawing.Size(45, 45)
            Me.pbr.TabIndex = 15
            Me.pbr.TabStop = False
            Me.pbr.Tag = "0rR/Ää"
            Me.pbr.Text = "r"
            '
            'pbe
            '
            Me.pbe.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbe.Appearance.Options.UseFont = True
            Me.pbe.Appearance.Options.UseTextOptions = True
            Me.pbe.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbe.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbe.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbe.ImageAutoScale = True
            Me.pbe.ImageBorderColor = System.Drawing.Color.Green
            Me.pbe.ImageButton = Nothing
            Me.pbe.ImageDrawBorder = True
            Me.pbe.ImagePadding = 0
            Me.pbe.Location = New System.Drawing.Point(150, 95)
            Me.pbe.MultiLineIfImageNull = True
            Me.pbe.Name = "pbe"
            Me.pbe.Size = New System.Drawing.Size(45, 45)
            Me.pbe.TabIndex = 14
            Me.pbe.TabStop = False
            Me.pbe.Tag = "0eE*Ââ"
            Me.pbe.Text = "e"
            '
            'pbw
            '
            Me.pbw.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbw.Appearance.Options.UseFont = True
            Me.pbw.Appearance.Options.UseTextOptions = True
            Me.pbw.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbw.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbw.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbw.ImageAutoScale = True
            Me.pbw.ImageBorderColor = System.Drawing.Color.Green
            Me.pbw.ImageButton = Nothing
            Me.pbw.ImageDrawBorder = True
            Me.pbw.ImagePadding = 0
            Me.pbw.Location = New System.Drawing.Point(100, 95)
            Me.pbw.MultiLineIfImageNull = True
            Me.pbw.Name = "pbw"
            Me.pbw.Size = New System.Drawing.Size(45, 45)
            Me.pbw.TabIndex = 13
            Me.pbw.TabStop = False
            Me.pbw.Tag = "0wW-Áá"
            Me.pbw.Text = "w"
            '
            'pbEsc
            '
            Me.pbEsc.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pbEsc.Appearance.Options.UseFont = True
            Me.pbEsc.Appearance.Options.UseTextOptions = True
            Me.pbEsc.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
            Me.pbEsc.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.pbEsc.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Me.pbEsc.ImageAutoScale = True
            Me.pbEsc.ImageBorderColor = System.Drawing.Color.Green
            Me.pbEsc.ImageButton = Nothing
            Me.pbEsc.ImageDrawBorder = True
            Me.pbEsc.ImagePadding = 0
            Me.pbEsc.Location = New System.Drawing.Point(5, 45)
            Me.pbEsc.MultiLineIfImageNull = True
            Me.pbEsc.Name = "pbEsc"
            Me.pbEsc.Size = New System.Drawing.Size(70, 45)
            Me.pbEsc.TabIndex = 12
            Me.pbEsc.TabStop = False
            Me.pbEsc.Tag = "1es"
            Me.pbEsc.Text = "Esc"
            '
            'TouchScreenKeyboard
            '
            Me.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
            Me.Appearance.Options.UseFont = True
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(619, 294)
            Me.Controls.Add(Me.pbBackspace)
            Me.Controls.Add(Me.pbFin)
            Me.Controls.Add(Me.pbIni)
            Me.Controls.Add(Me.pbSup)
            Me.Controls.Add(Me.pbLeft)
            Me.Controls.Add(Me.pbRight)
            Me.Controls.Add(Me.pbEnter)
            Me.Controls.Add(Me.pbSimbolos)
            Me.Controls.Add(Me.pbAcentos)
            Me.Controls.Add(Me.pbShift)
            Me.Controls.Add(Me.pbMAY)
            Me.Controls.Add(Me.pbEspacio)
            Me.Controls.Add(Me.pbn)
            Me.Controls.Add(Me.pbm)
            Me.Controls.Add(Me.pbb)
            Me.Controls.Add(Me.pbv)
            Me.Controls.Add(Me.pbc)
            Me.Controls.Add(Me.pbx)
            Me.Controls.Add(Me.pbz)
            Me.Controls.Add(Me.pbny)
            Me.Controls.Add(Me.pbl)
            Me.Controls.Add(Me.pbk)
            Me.Controls.Add(Me.pbh)
            Me.Controls.Add(Me.pbj)
            Me.Controls.Add(Me.pbg)
            Me.Controls.Add(Me.pbf)
            Me.Controls.Add(Me.pbd)
            Me.Controls.Add(Me.pbs)
            Me.Controls.Add(Me.pb9)
            Me.Controls.Add(Me.pb8)
            Me.Controls.Add(Me.pb7)
            Me.Controls.Add(Me.pb5)
            Me.Controls.Add(Me.pb6)
            Me.Controls.Add(Me.pb4)
            Me.Controls.Add(Me.pb3)
            Me.Controls.Add(Me.pb2)
            Me.Controls.Add(Me.pb1)
            Me.Controls.Add(Me.pba)
            Me.Controls.Add(Me.pbq)
            Me.Controls.Add(Me.pb0)
            Me.Controls.Add(Me.pbp)
            Me.Controls.Add(Me.pbo)
            Me.Controls.Add(Me.pbi)
            Me.Controls.Add(Me.pby)
            Me.Controls.Add(Me.pbu)
            Me.Controls.Add(Me.pbt)
            Me.Controls.Add(Me.pbr)
            Me.Controls.Add(Me.pbe)
            Me.Controls.Add(Me.pbw)
            Me.Controls.Add(Me.pbEsc)
            Me.Controls.Add(Me.txtBuffer)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.KeyPreview = True
            Me.Name = "TouchScreenKeyboard"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            CType(Me.txtBuffer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
