Partial Class EditorTestForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Forms Designer"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents htmlEditorControl As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUsuario As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbCampos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents XtraTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents RTBHtml As System.Windows.Forms.RichTextBox
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbBases As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbTablas As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbPk As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbCamposTexto As DevExpress.XtraEditors.ComboBoxEdit
    'The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditorTestForm))
        Me.htmlEditorControl = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit
        Me.txtUsuario = New DevExpress.XtraEditors.TextEdit
        Me.cbCampos = New DevExpress.XtraEditors.ComboBoxEdit
        Me.XtraTabControl = New DevExpress.XtraTab.XtraTabControl
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage
        Me.RTBHtml = New System.Windows.Forms.RichTextBox
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbBases = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbTablas = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbPk = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbCamposTexto = New DevExpress.XtraEditors.ComboBoxEdit
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCampos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTablas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCamposTexto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'htmlEditorControl
        '
        Me.htmlEditorControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.htmlEditorControl.BaseDatos = Nothing
        Me.htmlEditorControl.Campos = Nothing
        Me.htmlEditorControl.CamposTexto = Nothing
        Me.htmlEditorControl.Clave = Nothing
        Me.htmlEditorControl.InnerText = Nothing
        Me.htmlEditorControl.LlamadaExterna = False
        Me.htmlEditorControl.Location = New System.Drawing.Point(5, 3)
        Me.htmlEditorControl.Name = "htmlEditorControl"
        Me.htmlEditorControl.NavigateAction = Microsoft.ConsultingServices.HtmlEditor.NavigateActionOption.Default
        Me.htmlEditorControl.Pwd = Nothing
        Me.htmlEditorControl.ScrollBars = Microsoft.ConsultingServices.HtmlEditor.DisplayScrollBarOption.Auto
        Me.htmlEditorControl.Servidor = Nothing
        Me.htmlEditorControl.Size = New System.Drawing.Size(935, 560)
        Me.htmlEditorControl.TabIndex = 26
        Me.htmlEditorControl.Tablas = Nothing
        Me.htmlEditorControl.ToolbarDock = System.Windows.Forms.DockStyle.Top
        Me.htmlEditorControl.ToolbarVisible = True
        Me.htmlEditorControl.Usuario = Nothing
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(434, 74)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(62, 13)
        Me.LabelControl6.TabIndex = 42
        Me.LabelControl6.Text = "Campo texto"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(434, 46)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(48, 13)
        Me.LabelControl5.TabIndex = 41
        Me.LabelControl5.Text = "Campo PK"
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(435, 19)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(26, 13)
        Me.LabelControl4.TabIndex = 40
        Me.LabelControl4.Text = "Tabla"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(21, 74)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(68, 13)
        Me.LabelControl3.TabIndex = 39
        Me.LabelControl3.Text = "Base de datos"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(21, 46)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(96, 13)
        Me.LabelControl2.TabIndex = 38
        Me.LabelControl2.Text = "Usuario/Contraseña"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(21, 19)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 13)
        Me.LabelControl1.TabIndex = 37
        Me.LabelControl1.Text = "Servidor"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(234, 39)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(115, 20)
        Me.txtPassword.TabIndex = 36
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(132, 39)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(125, 20)
        Me.txtUsuario.TabIndex = 35
        '
        'cbCampos
        '
        Me.cbCampos.EditValue = ""
        Me.cbCampos.EnterMoveNextControl = True
        Me.cbCampos.Location = New System.Drawing.Point(403, 79)
        Me.cbCampos.Name = "cbCampos"
        Me.cbCampos.Size = New System.Drawing.Size(124, 20)
        Me.cbCampos.TabIndex = 33
        Me.cbCampos.Visible = False
        '
        'XtraTabControl
        '
        Me.XtraTabControl.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.XtraTabControl.Location = New System.Drawing.Point(14, 105)
        Me.XtraTabControl.Name = "XtraTabControl"
        Me.XtraTabControl.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabControl.Size = New System.Drawing.Size(950, 595)
        Me.XtraTabControl.TabIndex = 44
        Me.XtraTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.htmlEditorControl)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(943, 566)
        Me.XtraTabPage1.Text = "Vista Previa"
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.RTBHtml)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(943, 566)
        Me.XtraTabPage2.Text = "HTML"
        '
        'RTBHtml
        '
        Me.RTBHtml.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTBHtml.Location = New System.Drawing.Point(0, 0)
        Me.RTBHtml.Name = "RTBHtml"
        Me.RTBHtml.ReadOnly = True
        Me.RTBHtml.Size = New System.Drawing.Size(940, 563)
        Me.RTBHtml.TabIndex = 1
        Me.RTBHtml.Text = ""
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = ""
        Me.cbServidor.EnterMoveNextControl = True
        Me.cbServidor.Location = New System.Drawing.Point(132, 12)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Size = New System.Drawing.Size(217, 20)
        Me.cbServidor.TabIndex = 45
        '
        'cbBases
        '
        Me.cbBases.EditValue = ""
        Me.cbBases.EnterMoveNextControl = True
        Me.cbBases.Location = New System.Drawing.Point(132, 67)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBases.Size = New System.Drawing.Size(217, 20)
        Me.cbBases.TabIndex = 46
        '
        'cbTablas
        '
        Me.cbTablas.EditValue = ""
        Me.cbTablas.EnterMoveNextControl = True
        Me.cbTablas.Location = New System.Drawing.Point(533, 16)
        Me.cbTablas.Name = "cbTablas"
        Me.cbTablas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTablas.Size = New System.Drawing.Size(217, 20)
        Me.cbTablas.TabIndex = 47
        '
        'cbPk
        '
        Me.cbPk.EditValue = ""
        Me.cbPk.EnterMoveNextControl = True
        Me.cbPk.Location = New System.Drawing.Point(533, 43)
        Me.cbPk.Name = "cbPk"
        Me.cbPk.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPk.Size = New System.Drawing.Size(217, 20)
        Me.cbPk.TabIndex = 48
        '
        'cbCamposTexto
        '
        Me.cbCamposTexto.EditValue = ""
        Me.cbCamposTexto.EnterMoveNextControl = True
        Me.cbCamposTexto.Location = New System.Drawing.Point(533, 71)
        Me.cbCamposTexto.Name = "cbCamposTexto"
        Me.cbCamposTexto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCamposTexto.Size = New System.Drawing.Size(217, 20)
        Me.cbCamposTexto.TabIndex = 49
        '
        'EditorTestForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(969, 712)
        Me.Controls.Add(Me.cbCamposTexto)
        Me.Controls.Add(Me.cbPk)
        Me.Controls.Add(Me.cbTablas)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.XtraTabControl)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbCampos)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditorTestForm"
        Me.Text = "TelviZa Editor html"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCampos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabPage2.ResumeLayout(False)
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTablas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPk.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCamposTexto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
