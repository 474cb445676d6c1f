<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTareaAvanzada
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTareaAvanzada))
        Me.BtRuta = New System.Windows.Forms.Button
        Me.txtAplicacion = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ckAct = New System.Windows.Forms.CheckBox
        Me.BtCancelar = New System.Windows.Forms.Button
        Me.BtAceptar = New System.Windows.Forms.Button
        Me.Line3 = New System.Windows.Forms.Label
        Me.FD = New System.Windows.Forms.OpenFileDialog
        Me.UPHora = New System.Windows.Forms.NumericUpDown
        Me.PnCom = New System.Windows.Forms.Panel
        Me.BtTiendas = New System.Windows.Forms.Button
        Me.ckInc = New System.Windows.Forms.CheckBox
        Me.ckCom = New System.Windows.Forms.CheckBox
        Me.ckPrep = New System.Windows.Forms.CheckBox
        Me.txtTiendas = New System.Windows.Forms.TextBox
        Me.cbBases = New System.Windows.Forms.ComboBox
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.cbServidor = New System.Windows.Forms.ComboBox
        Me.cbModo = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbVgeCom = New System.Windows.Forms.Label
        Me.ckApp = New System.Windows.Forms.CheckBox
        Me.PnApp = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtFicheroFlag = New System.Windows.Forms.TextBox
        Me.BtRutaFlag = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.TxtParam = New System.Windows.Forms.TextBox
        Me.ckCierre = New System.Windows.Forms.CheckBox
        CType(Me.UPHora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnCom.SuspendLayout()
        Me.PnApp.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtRuta
        '
        Me.BtRuta.Image = CType(resources.GetObject("BtRuta.Image"), System.Drawing.Image)
        Me.BtRuta.Location = New System.Drawing.Point(513, 23)
        Me.BtRuta.Name = "BtRuta"
        Me.BtRuta.Size = New System.Drawing.Size(25, 23)
        Me.BtRuta.TabIndex = 25
        Me.BtRuta.UseVisualStyleBackColor = True
        '
        'txtAplicacion
        '
        Me.txtAplicacion.Enabled = False
        Me.txtAplicacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAplicacion.Location = New System.Drawing.Point(109, 24)
        Me.txtAplicacion.Name = "txtAplicacion"
        Me.txtAplicacion.Size = New System.Drawing.Size(398, 21)
        Me.txtAplicacion.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 16)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Aplicación"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Hora de inicio"
        '
        'ckAct
        '
        Me.ckAct.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAct.Checked = True
        Me.ckAct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckAct.Location = New System.Drawing.Point(451, 69)
        Me.ckAct.Name = "ckAct"
        Me.ckAct.Size = New System.Drawing.Size(87, 20)
        Me.ckAct.TabIndex = 26
        Me.ckAct.Text = "Activada"
        Me.ckAct.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(451, 496)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 31
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(344, 495)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 30
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'Line3
        '
        Me.Line3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line3.Location = New System.Drawing.Point(11, 489)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(537, 3)
        Me.Line3.TabIndex = 33
        '
        'FD
        '
        Me.FD.Filter = """Ejecutables|*.exe|Archivos bat|*.bat|Todos los archivos|*.*"
        '
        'UPHora
        '
        Me.UPHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UPHora.Location = New System.Drawing.Point(109, 66)
        Me.UPHora.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UPHora.Name = "UPHora"
        Me.UPHora.Size = New System.Drawing.Size(63, 22)
        Me.UPHora.TabIndex = 34
        Me.UPHora.Tag = ""
        '
        'PnCom
        '
        Me.PnCom.Controls.Add(Me.BtTiendas)
        Me.PnCom.Controls.Add(Me.ckInc)
        Me.PnCom.Controls.Add(Me.ckCom)
        Me.PnCom.Controls.Add(Me.ckPrep)
        Me.PnCom.Controls.Add(Me.txtTiendas)
        Me.PnCom.Controls.Add(Me.cbBases)
        Me.PnCom.Controls.Add(Me.txtPass)
        Me.PnCom.Controls.Add(Me.txtUsuario)
        Me.PnCom.Controls.Add(Me.cbServidor)
        Me.PnCom.Controls.Add(Me.cbModo)
        Me.PnCom.Controls.Add(Me.Label9)
        Me.PnCom.Controls.Add(Me.Label8)
        Me.PnCom.Controls.Add(Me.Label7)
        Me.PnCom.Controls.Add(Me.Label6)
        Me.PnCom.Controls.Add(Me.Label5)
        Me.PnCom.Controls.Add(Me.Label2)
        Me.PnCom.Location = New System.Drawing.Point(15, 112)
        Me.PnCom.Name = "PnCom"
        Me.PnCom.Size = New System.Drawing.Size(533, 235)
        Me.PnCom.TabIndex = 35
        '
        'BtTiendas
        '
        Me.BtTiendas.Image = CType(resources.GetObject("BtTiendas.Image"), System.Drawing.Image)
        Me.BtTiendas.Location = New System.Drawing.Point(498, 194)
        Me.BtTiendas.Name = "BtTiendas"
        Me.BtTiendas.Size = New System.Drawing.Size(25, 23)
        Me.BtTiendas.TabIndex = 44
        Me.BtTiendas.UseVisualStyleBackColor = True
        '
        'ckInc
        '
        Me.ckInc.AutoSize = True
        Me.ckInc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckInc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckInc.Location = New System.Drawing.Point(435, 30)
        Me.ckInc.Name = "ckInc"
        Me.ckInc.Size = New System.Drawing.Size(88, 20)
        Me.ckInc.TabIndex = 43
        Me.ckInc.Text = "Incorporar"
        Me.ckInc.UseVisualStyleBackColor = True
        '
        'ckCom
        '
        Me.ckCom.AutoSize = True
        Me.ckCom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCom.Location = New System.Drawing.Point(329, 30)
        Me.ckCom.Name = "ckCom"
        Me.ckCom.Size = New System.Drawing.Size(91, 20)
        Me.ckCom.TabIndex = 42
        Me.ckCom.Text = "Comunicar"
        Me.ckCom.UseVisualStyleBackColor = True
        '
        'ckPrep
        '
        Me.ckPrep.AutoSize = True
        Me.ckPrep.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckPrep.Location = New System.Drawing.Point(200, 29)
        Me.ckPrep.Name = "ckPrep"
        Me.ckPrep.Size = New System.Drawing.Size(116, 20)
        Me.ckPrep.TabIndex = 41
        Me.ckPrep.Text = "Preparar envío"
        Me.ckPrep.UseVisualStyleBackColor = True
        '
        'txtTiendas
        '
        Me.txtTiendas.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtTiendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTiendas.Location = New System.Drawing.Point(130, 194)
        Me.txtTiendas.Name = "txtTiendas"
        Me.txtTiendas.Size = New System.Drawing.Size(362, 22)
        Me.txtTiendas.TabIndex = 40
        '
        'cbBases
        '
        Me.cbBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.FormattingEnabled = True
        Me.cbBases.Location = New System.Drawing.Point(130, 160)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Size = New System.Drawing.Size(186, 24)
        Me.cbBases.TabIndex = 39
        '
        'txtPass
        '
        Me.txtPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPass.Location = New System.Drawing.Point(130, 127)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(186, 22)
        Me.txtPass.TabIndex = 38
        Me.txtPass.UseSystemPasswordChar = True
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(130, 93)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(186, 22)
        Me.txtUsuario.TabIndex = 37
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(130, 62)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(186, 24)
        Me.cbServidor.TabIndex = 36
        '
        'cbModo
        '
        Me.cbModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbModo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModo.FormattingEnabled = True
        Me.cbModo.Items.AddRange(New Object() {"AD", "A", "M"})
        Me.cbModo.Location = New System.Drawing.Point(130, 28)
        Me.cbModo.MaxDropDownItems = 3
        Me.cbModo.Name = "cbModo"
        Me.cbModo.Size = New System.Drawing.Size(64, 24)
        Me.cbModo.TabIndex = 35
        Me.cbModo.Tag = "gdfgfd"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(22, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 16)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Tiendas"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(22, 132)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 16)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Password"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(22, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 16)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Usuario"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(22, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Base de datos"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(22, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Servidor SQL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Modo"
        '
        'lbVgeCom
        '
        Me.lbVgeCom.AutoSize = True
        Me.lbVgeCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVgeCom.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lbVgeCom.Location = New System.Drawing.Point(27, 108)
        Me.lbVgeCom.Name = "lbVgeCom"
        Me.lbVgeCom.Size = New System.Drawing.Size(149, 16)
        Me.lbVgeCom.TabIndex = 36
        Me.lbVgeCom.Text = "Configuración VGECom"
        '
        'ckApp
        '
        Me.ckApp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckApp.Location = New System.Drawing.Point(344, 69)
        Me.ckApp.Name = "ckApp"
        Me.ckApp.Size = New System.Drawing.Size(91, 20)
        Me.ckApp.TabIndex = 37
        Me.ckApp.Text = "Aplicación"
        Me.ckApp.UseVisualStyleBackColor = True
        '
        'PnApp
        '
        Me.PnApp.Controls.Add(Me.Label10)
        Me.PnApp.Controls.Add(Me.ckCierre)
        Me.PnApp.Controls.Add(Me.TxtParam)
        Me.PnApp.Controls.Add(Me.Label11)
        Me.PnApp.Controls.Add(Me.BtRutaFlag)
        Me.PnApp.Controls.Add(Me.TxtFicheroFlag)
        Me.PnApp.Controls.Add(Me.Label3)
        Me.PnApp.Location = New System.Drawing.Point(15, 361)
        Me.PnApp.Name = "PnApp"
        Me.PnApp.Size = New System.Drawing.Size(533, 121)
        Me.PnApp.TabIndex = 38
        Me.PnApp.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 16)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Directorio fichero"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label10.Location = New System.Drawing.Point(12, -3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(158, 16)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Configuración aplicación "
        '
        'TxtFicheroFlag
        '
        Me.TxtFicheroFlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFicheroFlag.Location = New System.Drawing.Point(130, 25)
        Me.TxtFicheroFlag.Name = "TxtFicheroFlag"
        Me.TxtFicheroFlag.Size = New System.Drawing.Size(362, 22)
        Me.TxtFicheroFlag.TabIndex = 38
        '
        'BtRutaFlag
        '
        Me.BtRutaFlag.Image = CType(resources.GetObject("BtRutaFlag.Image"), System.Drawing.Image)
        Me.BtRutaFlag.Location = New System.Drawing.Point(498, 24)
        Me.BtRutaFlag.Name = "BtRutaFlag"
        Me.BtRutaFlag.Size = New System.Drawing.Size(25, 23)
        Me.BtRutaFlag.TabIndex = 39
        Me.BtRutaFlag.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(22, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 16)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Parámetros"
        '
        'TxtParam
        '
        Me.TxtParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtParam.Location = New System.Drawing.Point(130, 54)
        Me.TxtParam.Name = "TxtParam"
        Me.TxtParam.Size = New System.Drawing.Size(362, 22)
        Me.TxtParam.TabIndex = 41
        '
        'ckCierre
        '
        Me.ckCierre.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCierre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCierre.Location = New System.Drawing.Point(20, 90)
        Me.ckCierre.Name = "ckCierre"
        Me.ckCierre.Size = New System.Drawing.Size(124, 20)
        Me.ckCierre.TabIndex = 42
        Me.ckCierre.Text = "Cierre forzado"
        Me.ckCierre.UseVisualStyleBackColor = True
        '
        'frmTareaAvanzada
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(560, 558)
        Me.Controls.Add(Me.PnApp)
        Me.Controls.Add(Me.ckApp)
        Me.Controls.Add(Me.lbVgeCom)
        Me.Controls.Add(Me.PnCom)
        Me.Controls.Add(Me.UPHora)
        Me.Controls.Add(Me.Line3)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ckAct)
        Me.Controls.Add(Me.BtRuta)
        Me.Controls.Add(Me.txtAplicacion)
        Me.Controls.Add(Me.Label4)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTareaAvanzada"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mantenimiento de aplicaciones"
        CType(Me.UPHora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnCom.ResumeLayout(False)
        Me.PnCom.PerformLayout()
        Me.PnApp.ResumeLayout(False)
        Me.PnApp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtRuta As System.Windows.Forms.Button
    Friend WithEvents txtAplicacion As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ckAct As System.Windows.Forms.CheckBox
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents Line3 As System.Windows.Forms.Label
    Friend WithEvents FD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents UPHora As System.Windows.Forms.NumericUpDown
    Friend WithEvents PnCom As System.Windows.Forms.Panel
    Friend WithEvents lbVgeCom As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTiendas As System.Windows.Forms.TextBox
    Friend WithEvents cbBases As System.Windows.Forms.ComboBox
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents cbModo As System.Windows.Forms.ComboBox
    Friend WithEvents ckInc As System.Windows.Forms.CheckBox
    Friend WithEvents ckCom As System.Windows.Forms.CheckBox
    Friend WithEvents ckPrep As System.Windows.Forms.CheckBox
    Friend WithEvents BtTiendas As System.Windows.Forms.Button
    Friend WithEvents ckApp As System.Windows.Forms.CheckBox
    Friend WithEvents PnApp As System.Windows.Forms.Panel
    Friend WithEvents BtRutaFlag As System.Windows.Forms.Button
    Friend WithEvents TxtFicheroFlag As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ckCierre As System.Windows.Forms.CheckBox
    Friend WithEvents TxtParam As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
