Partial Public Class frmINI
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

    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ckLog As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    '    NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    '    Puede modificarse utilizando el Diseñador de Windows Forms. 
    '    No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbBase = New System.Windows.Forms.Label
        Me.lbServidor = New System.Windows.Forms.Label
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ckLog = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cbServidor = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txUsuario = New DevExpress.XtraEditors.TextEdit
        Me.SEReintentos = New DevExpress.XtraEditors.SpinEdit
        Me.cbBases = New DevExpress.XtraEditors.ComboBoxEdit
        Me.txPwd = New DevExpress.XtraEditors.TextEdit
        Me.SETiempo = New DevExpress.XtraEditors.SpinEdit
        Me.ckEnviarTodo = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btBuscar = New DevExpress.XtraEditors.SimpleButton
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEReintentos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SETiempo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbBase
        '
        Me.lbBase.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(32, 151)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(80, 20)
        Me.lbBase.TabIndex = 6
        Me.lbBase.Text = "Base datos"
        '
        'lbServidor
        '
        Me.lbServidor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(32, 22)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(68, 20)
        Me.lbServidor.TabIndex = 0
        Me.lbServidor.Text = "Servidor"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleButton1.Appearance.Options.UseFont = True
        Me.SimpleButton1.Location = New System.Drawing.Point(392, 17)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(88, 69)
        Me.SimpleButton1.TabIndex = 13
        Me.SimpleButton1.Text = "Aceptar"
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleButton2.Appearance.Options.UseFont = True
        Me.SimpleButton2.Location = New System.Drawing.Point(392, 106)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(88, 68)
        Me.SimpleButton2.TabIndex = 14
        Me.SimpleButton2.Text = "Cancelar"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Usuario"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(32, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password"
        '
        'ckLog
        '
        Me.ckLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckLog.Location = New System.Drawing.Point(32, 190)
        Me.ckLog.Name = "ckLog"
        Me.ckLog.Size = New System.Drawing.Size(272, 25)
        Me.ckLog.TabIndex = 8
        Me.ckLog.Text = "Log Extendido"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(320, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 34)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Quedará registrado cada vez que se realiza una comunicación."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 260)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Reintentos"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(32, 295)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(188, 20)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Tiempo entre reintentos (min.)"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(320, 259)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(181, 62)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Si al iniciarse el servicio, la conexión con el servidor de SQL falla, hará tanto" & _
            "s reintentos como se indique para poder conectarse."
        '
        'cbServidor
        '
        Me.cbServidor.EditValue = ""
        Me.cbServidor.Location = New System.Drawing.Point(112, 17)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.Properties.Appearance.Options.UseFont = True
        Me.cbServidor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbServidor.Size = New System.Drawing.Size(192, 26)
        Me.cbServidor.TabIndex = 1
        '
        'txUsuario
        '
        Me.txUsuario.EditValue = ""
        Me.txUsuario.Location = New System.Drawing.Point(113, 60)
        Me.txUsuario.Name = "txUsuario"
        Me.txUsuario.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txUsuario.Properties.Appearance.Options.UseFont = True
        Me.txUsuario.Size = New System.Drawing.Size(191, 26)
        Me.txUsuario.TabIndex = 3
        '
        'SEReintentos
        '
        Me.SEReintentos.EditValue = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SEReintentos.Location = New System.Drawing.Point(248, 251)
        Me.SEReintentos.Name = "SEReintentos"
        Me.SEReintentos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEReintentos.Properties.Appearance.Options.UseFont = True
        Me.SEReintentos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SEReintentos.Properties.Mask.EditMask = "n0"
        Me.SEReintentos.Properties.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.SEReintentos.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEReintentos.Size = New System.Drawing.Size(56, 26)
        Me.SEReintentos.TabIndex = 11
        '
        'cbBases
        '
        Me.cbBases.EditValue = ""
        Me.cbBases.Location = New System.Drawing.Point(112, 145)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.Properties.Appearance.Options.UseFont = True
        Me.cbBases.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBases.Size = New System.Drawing.Size(192, 26)
        Me.cbBases.TabIndex = 7
        '
        'txPwd
        '
        Me.txPwd.EditValue = ""
        Me.txPwd.Location = New System.Drawing.Point(113, 102)
        Me.txPwd.Name = "txPwd"
        Me.txPwd.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPwd.Properties.Appearance.Options.UseFont = True
        Me.txPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txPwd.Size = New System.Drawing.Size(191, 26)
        Me.txPwd.TabIndex = 5
        '
        'SETiempo
        '
        Me.SETiempo.EditValue = New Decimal(New Integer() {2, 0, 0, 0})
        Me.SETiempo.Location = New System.Drawing.Point(248, 289)
        Me.SETiempo.Name = "SETiempo"
        Me.SETiempo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SETiempo.Properties.Appearance.Options.UseFont = True
        Me.SETiempo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.SETiempo.Properties.Mask.EditMask = "n0"
        Me.SETiempo.Properties.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.SETiempo.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SETiempo.Size = New System.Drawing.Size(56, 26)
        Me.SETiempo.TabIndex = 13
        '
        'ckEnviarTodo
        '
        Me.ckEnviarTodo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEnviarTodo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEnviarTodo.Location = New System.Drawing.Point(32, 221)
        Me.ckEnviarTodo.Name = "ckEnviarTodo"
        Me.ckEnviarTodo.Size = New System.Drawing.Size(272, 25)
        Me.ckEnviarTodo.TabIndex = 9
        Me.ckEnviarTodo.Text = "Enviar datos de todas las tiendas"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(320, 221)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(187, 27)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Si la base tiene datos de más de una tienda, se enviarán también"
        '
        'btBuscar
        '
        Me.btBuscar.Location = New System.Drawing.Point(309, 146)
        Me.btBuscar.Name = "btBuscar"
        Me.btBuscar.Size = New System.Drawing.Size(20, 23)
        Me.btBuscar.TabIndex = 37
        Me.btBuscar.Text = "..."
        '
        'OFD
        '
        Me.OFD.DefaultExt = "sdf"
        '
        'frmINI
        '
        Me.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 20)
        Me.ClientSize = New System.Drawing.Size(514, 331)
        Me.ControlBox = False
        Me.Controls.Add(Me.btBuscar)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ckEnviarTodo)
        Me.Controls.Add(Me.SETiempo)
        Me.Controls.Add(Me.txPwd)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.SEReintentos)
        Me.Controls.Add(Me.txUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ckLog)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbServidor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmINI"
        Me.Text = "Configuración Servicio Comunicaciones Central"
        CType(Me.cbServidor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txUsuario.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEReintentos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBases.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SETiempo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txUsuario As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SEReintentos As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents cbBases As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SETiempo As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ckEnviarTodo As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btBuscar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog

End Class
