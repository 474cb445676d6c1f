<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdministrarAgent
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdministrarAgent))
        Me.ckCheque = New System.Windows.Forms.CheckBox
        Me.ckActPuntos = New System.Windows.Forms.CheckBox
        Me.ckRec = New System.Windows.Forms.CheckBox
        Me.ckPreciosCoste = New System.Windows.Forms.CheckBox
        Me.ckNov = New System.Windows.Forms.CheckBox
        Me.ckTarifas = New System.Windows.Forms.CheckBox
        Me.ckEfectos = New System.Windows.Forms.CheckBox
        Me.ckActPromo = New System.Windows.Forms.CheckBox
        Me.ckEliminarBak = New System.Windows.Forms.CheckBox
        Me.ckEliminarCom = New System.Windows.Forms.CheckBox
        Me.ckEliminarMsn = New System.Windows.Forms.CheckBox
        Me.ckEliminarAud = New System.Windows.Forms.CheckBox
        Me.ckEliminarPre = New System.Windows.Forms.CheckBox
        Me.ckEliminarTemp = New System.Windows.Forms.CheckBox
        Me.ckCopia = New System.Windows.Forms.CheckBox
        Me.lbUltEjec = New System.Windows.Forms.Label
        Me.lbHora = New System.Windows.Forms.Label
        Me.BtSalir = New System.Windows.Forms.Button
        Me.BtEjecutar = New System.Windows.Forms.Button
        Me.btDoc = New System.Windows.Forms.Button
        Me.lb1 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.lb3 = New System.Windows.Forms.Label
        Me.lb6 = New System.Windows.Forms.Label
        Me.lb5 = New System.Windows.Forms.Label
        Me.lb4 = New System.Windows.Forms.Label
        Me.lb12 = New System.Windows.Forms.Label
        Me.lb11 = New System.Windows.Forms.Label
        Me.lb10 = New System.Windows.Forms.Label
        Me.lb9 = New System.Windows.Forms.Label
        Me.lb8 = New System.Windows.Forms.Label
        Me.lb7 = New System.Windows.Forms.Label
        Me.lb18 = New System.Windows.Forms.Label
        Me.lb16 = New System.Windows.Forms.Label
        Me.lb13 = New System.Windows.Forms.Label
        Me.PB1 = New System.Windows.Forms.PictureBox
        Me.PB2 = New System.Windows.Forms.PictureBox
        Me.PB3 = New System.Windows.Forms.PictureBox
        Me.PB6 = New System.Windows.Forms.PictureBox
        Me.PB5 = New System.Windows.Forms.PictureBox
        Me.PB4 = New System.Windows.Forms.PictureBox
        Me.PB9 = New System.Windows.Forms.PictureBox
        Me.PB8 = New System.Windows.Forms.PictureBox
        Me.PB7 = New System.Windows.Forms.PictureBox
        Me.PB18 = New System.Windows.Forms.PictureBox
        Me.PB16 = New System.Windows.Forms.PictureBox
        Me.PB13 = New System.Windows.Forms.PictureBox
        Me.PB12 = New System.Windows.Forms.PictureBox
        Me.PB11 = New System.Windows.Forms.PictureBox
        Me.PB10 = New System.Windows.Forms.PictureBox
        Me.lbServidor = New System.Windows.Forms.Label
        Me.lbUsuario = New System.Windows.Forms.Label
        Me.lbPwd = New System.Windows.Forms.Label
        Me.lbBase = New System.Windows.Forms.Label
        Me.cbServidor = New System.Windows.Forms.ComboBox
        Me.txtUsuario = New System.Windows.Forms.TextBox
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.cbBases = New System.Windows.Forms.ComboBox
        Me.TiAgent = New System.Windows.Forms.Timer(Me.components)
        Me.PB19 = New System.Windows.Forms.PictureBox
        Me.lb19 = New System.Windows.Forms.Label
        Me.ckLogs = New System.Windows.Forms.CheckBox
        Me.PB17 = New System.Windows.Forms.PictureBox
        Me.lb17 = New System.Windows.Forms.Label
        Me.ckCopiaPer = New System.Windows.Forms.CheckBox
        Me.PB14 = New System.Windows.Forms.PictureBox
        Me.lb14 = New System.Windows.Forms.Label
        Me.ckEliminarCintaControl = New System.Windows.Forms.CheckBox
        Me.PB15 = New System.Windows.Forms.PictureBox
        Me.lb15 = New System.Windows.Forms.Label
        Me.ckEliminarErroresSincronizacion = New System.Windows.Forms.CheckBox
        Me.ckEliminarEliminacionRegistros = New System.Windows.Forms.CheckBox
        Me.lb20 = New System.Windows.Forms.Label
        Me.PB20 = New System.Windows.Forms.PictureBox
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ckCheque
        '
        Me.ckCheque.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCheque.Location = New System.Drawing.Point(29, 274)
        Me.ckCheque.Name = "ckCheque"
        Me.ckCheque.Size = New System.Drawing.Size(312, 20)
        Me.ckCheque.TabIndex = 24
        Me.ckCheque.Text = "8    -    Generar cheque regalo"
        Me.ckCheque.UseVisualStyleBackColor = True
        '
        'ckActPuntos
        '
        Me.ckActPuntos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckActPuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActPuntos.Location = New System.Drawing.Point(29, 249)
        Me.ckActPuntos.Name = "ckActPuntos"
        Me.ckActPuntos.Size = New System.Drawing.Size(312, 20)
        Me.ckActPuntos.TabIndex = 22
        Me.ckActPuntos.Text = "7    -    Actualizar puntos cliente"
        Me.ckActPuntos.UseVisualStyleBackColor = True
        '
        'ckRec
        '
        Me.ckRec.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRec.Location = New System.Drawing.Point(29, 224)
        Me.ckRec.Name = "ckRec"
        Me.ckRec.Size = New System.Drawing.Size(312, 20)
        Me.ckRec.TabIndex = 20
        Me.ckRec.Text = "6    -    Recalcular documentos tienda"
        Me.ckRec.UseVisualStyleBackColor = True
        '
        'ckPreciosCoste
        '
        Me.ckPreciosCoste.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckPreciosCoste.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckPreciosCoste.Location = New System.Drawing.Point(29, 199)
        Me.ckPreciosCoste.Name = "ckPreciosCoste"
        Me.ckPreciosCoste.Size = New System.Drawing.Size(312, 20)
        Me.ckPreciosCoste.TabIndex = 18
        Me.ckPreciosCoste.Text = "5    -    Actualizar precios de coste"
        Me.ckPreciosCoste.UseVisualStyleBackColor = True
        '
        'ckNov
        '
        Me.ckNov.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckNov.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckNov.Location = New System.Drawing.Point(29, 174)
        Me.ckNov.Name = "ckNov"
        Me.ckNov.Size = New System.Drawing.Size(312, 20)
        Me.ckNov.TabIndex = 16
        Me.ckNov.Text = "4    -    Quitar 'Novedad' en artículos"
        Me.ckNov.UseVisualStyleBackColor = True
        '
        'ckTarifas
        '
        Me.ckTarifas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckTarifas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTarifas.Location = New System.Drawing.Point(29, 149)
        Me.ckTarifas.Name = "ckTarifas"
        Me.ckTarifas.Size = New System.Drawing.Size(312, 20)
        Me.ckTarifas.TabIndex = 14
        Me.ckTarifas.Text = "3    -    Activar tarifas"
        Me.ckTarifas.UseVisualStyleBackColor = True
        '
        'ckEfectos
        '
        Me.ckEfectos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEfectos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEfectos.Location = New System.Drawing.Point(29, 124)
        Me.ckEfectos.Name = "ckEfectos"
        Me.ckEfectos.Size = New System.Drawing.Size(312, 20)
        Me.ckEfectos.TabIndex = 12
        Me.ckEfectos.Text = "2    -    Cambio situación efectos"
        Me.ckEfectos.UseVisualStyleBackColor = True
        '
        'ckActPromo
        '
        Me.ckActPromo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckActPromo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActPromo.Location = New System.Drawing.Point(29, 99)
        Me.ckActPromo.Name = "ckActPromo"
        Me.ckActPromo.Size = New System.Drawing.Size(312, 20)
        Me.ckActPromo.TabIndex = 10
        Me.ckActPromo.Text = "1   -    Actualizar promociones"
        Me.ckActPromo.UseVisualStyleBackColor = True
        '
        'ckEliminarBak
        '
        Me.ckEliminarBak.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarBak.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarBak.Location = New System.Drawing.Point(29, 574)
        Me.ckEliminarBak.Name = "ckEliminarBak"
        Me.ckEliminarBak.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarBak.TabIndex = 46
        Me.ckEliminarBak.Text = "20   -    Eliminar ficheros comunicaciones (BAK)"
        Me.ckEliminarBak.UseVisualStyleBackColor = True
        '
        'ckEliminarCom
        '
        Me.ckEliminarCom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarCom.Location = New System.Drawing.Point(29, 424)
        Me.ckEliminarCom.Name = "ckEliminarCom"
        Me.ckEliminarCom.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarCom.TabIndex = 34
        Me.ckEliminarCom.Text = "14   -    Eliminar eventos comunicaciones"
        Me.ckEliminarCom.UseVisualStyleBackColor = True
        '
        'ckEliminarMsn
        '
        Me.ckEliminarMsn.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarMsn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarMsn.Location = New System.Drawing.Point(29, 374)
        Me.ckEliminarMsn.Name = "ckEliminarMsn"
        Me.ckEliminarMsn.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarMsn.TabIndex = 32
        Me.ckEliminarMsn.Text = "12   -    Eliminar mensajes"
        Me.ckEliminarMsn.UseVisualStyleBackColor = True
        '
        'ckEliminarAud
        '
        Me.ckEliminarAud.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarAud.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarAud.Location = New System.Drawing.Point(29, 349)
        Me.ckEliminarAud.Name = "ckEliminarAud"
        Me.ckEliminarAud.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarAud.TabIndex = 30
        Me.ckEliminarAud.Text = "11   -    Eliminar eventos auditoria"
        Me.ckEliminarAud.UseVisualStyleBackColor = True
        '
        'ckEliminarPre
        '
        Me.ckEliminarPre.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarPre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarPre.Location = New System.Drawing.Point(29, 324)
        Me.ckEliminarPre.Name = "ckEliminarPre"
        Me.ckEliminarPre.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarPre.TabIndex = 28
        Me.ckEliminarPre.Text = "10   -    Eliminar presupuestos caducados"
        Me.ckEliminarPre.UseVisualStyleBackColor = True
        '
        'ckEliminarTemp
        '
        Me.ckEliminarTemp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarTemp.Location = New System.Drawing.Point(29, 299)
        Me.ckEliminarTemp.Name = "ckEliminarTemp"
        Me.ckEliminarTemp.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarTemp.TabIndex = 26
        Me.ckEliminarTemp.Text = "9    -    Eliminar temporales"
        Me.ckEliminarTemp.UseVisualStyleBackColor = True
        '
        'ckCopia
        '
        Me.ckCopia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCopia.Location = New System.Drawing.Point(29, 499)
        Me.ckCopia.Name = "ckCopia"
        Me.ckCopia.Size = New System.Drawing.Size(312, 20)
        Me.ckCopia.TabIndex = 40
        Me.ckCopia.Text = "17   -    Copia de seguridad de la base de datos"
        Me.ckCopia.UseVisualStyleBackColor = True
        '
        'lbUltEjec
        '
        Me.lbUltEjec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUltEjec.Location = New System.Drawing.Point(12, 3)
        Me.lbUltEjec.Name = "lbUltEjec"
        Me.lbUltEjec.Size = New System.Drawing.Size(473, 16)
        Me.lbUltEjec.TabIndex = 0
        Me.lbUltEjec.Text = "ÚLTIMA EJECUCIÓN REALIZADA INCORRECTAMENTE"
        Me.lbUltEjec.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbHora
        '
        Me.lbHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHora.Location = New System.Drawing.Point(12, 20)
        Me.lbHora.Name = "lbHora"
        Me.lbHora.Size = New System.Drawing.Size(473, 17)
        Me.lbHora.TabIndex = 1
        Me.lbHora.Text = "Próxima ejecución programada para las 23:00 horas"
        Me.lbHora.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'BtSalir
        '
        Me.BtSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Image = CType(resources.GetObject("BtSalir.Image"), System.Drawing.Image)
        Me.BtSalir.Location = New System.Drawing.Point(393, 599)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(93, 51)
        Me.BtSalir.TabIndex = 50
        Me.BtSalir.Text = "Salir"
        Me.BtSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtSalir.UseVisualStyleBackColor = True
        '
        'BtEjecutar
        '
        Me.BtEjecutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEjecutar.Image = CType(resources.GetObject("BtEjecutar.Image"), System.Drawing.Image)
        Me.BtEjecutar.Location = New System.Drawing.Point(290, 599)
        Me.BtEjecutar.Name = "BtEjecutar"
        Me.BtEjecutar.Size = New System.Drawing.Size(93, 51)
        Me.BtEjecutar.TabIndex = 49
        Me.BtEjecutar.Text = "Ejecutar"
        Me.BtEjecutar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtEjecutar.UseVisualStyleBackColor = True
        '
        'btDoc
        '
        Me.btDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDoc.Image = CType(resources.GetObject("btDoc.Image"), System.Drawing.Image)
        Me.btDoc.Location = New System.Drawing.Point(185, 599)
        Me.btDoc.Name = "btDoc"
        Me.btDoc.Size = New System.Drawing.Size(93, 51)
        Me.btDoc.TabIndex = 48
        Me.btDoc.Text = "Ver Log"
        Me.btDoc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btDoc.UseVisualStyleBackColor = True
        '
        'lb1
        '
        Me.lb1.AutoSize = True
        Me.lb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb1.Location = New System.Drawing.Point(351, 101)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(95, 15)
        Me.lb1.TabIndex = 11
        Me.lb1.Text = "Procesando..."
        Me.lb1.Visible = False
        '
        'lb2
        '
        Me.lb2.AutoSize = True
        Me.lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb2.Location = New System.Drawing.Point(351, 126)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(26, 15)
        Me.lb2.TabIndex = 13
        Me.lb2.Text = "OK"
        Me.lb2.Visible = False
        '
        'lb3
        '
        Me.lb3.AutoSize = True
        Me.lb3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb3.Location = New System.Drawing.Point(351, 151)
        Me.lb3.Name = "lb3"
        Me.lb3.Size = New System.Drawing.Size(26, 15)
        Me.lb3.TabIndex = 15
        Me.lb3.Text = "OK"
        Me.lb3.Visible = False
        '
        'lb6
        '
        Me.lb6.AutoSize = True
        Me.lb6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb6.Location = New System.Drawing.Point(351, 225)
        Me.lb6.Name = "lb6"
        Me.lb6.Size = New System.Drawing.Size(26, 15)
        Me.lb6.TabIndex = 21
        Me.lb6.Text = "OK"
        Me.lb6.Visible = False
        '
        'lb5
        '
        Me.lb5.AutoSize = True
        Me.lb5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb5.Location = New System.Drawing.Point(351, 200)
        Me.lb5.Name = "lb5"
        Me.lb5.Size = New System.Drawing.Size(26, 15)
        Me.lb5.TabIndex = 19
        Me.lb5.Text = "OK"
        Me.lb5.Visible = False
        '
        'lb4
        '
        Me.lb4.AutoSize = True
        Me.lb4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb4.Location = New System.Drawing.Point(351, 175)
        Me.lb4.Name = "lb4"
        Me.lb4.Size = New System.Drawing.Size(26, 15)
        Me.lb4.TabIndex = 17
        Me.lb4.Text = "OK"
        Me.lb4.Visible = False
        '
        'lb12
        '
        Me.lb12.AutoSize = True
        Me.lb12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb12.Location = New System.Drawing.Point(351, 375)
        Me.lb12.Name = "lb12"
        Me.lb12.Size = New System.Drawing.Size(26, 15)
        Me.lb12.TabIndex = 33
        Me.lb12.Text = "OK"
        Me.lb12.Visible = False
        '
        'lb11
        '
        Me.lb11.AutoSize = True
        Me.lb11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb11.Location = New System.Drawing.Point(351, 351)
        Me.lb11.Name = "lb11"
        Me.lb11.Size = New System.Drawing.Size(26, 15)
        Me.lb11.TabIndex = 31
        Me.lb11.Text = "OK"
        Me.lb11.Visible = False
        '
        'lb10
        '
        Me.lb10.AutoSize = True
        Me.lb10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb10.Location = New System.Drawing.Point(351, 325)
        Me.lb10.Name = "lb10"
        Me.lb10.Size = New System.Drawing.Size(26, 15)
        Me.lb10.TabIndex = 29
        Me.lb10.Text = "OK"
        Me.lb10.Visible = False
        '
        'lb9
        '
        Me.lb9.AutoSize = True
        Me.lb9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb9.Location = New System.Drawing.Point(351, 300)
        Me.lb9.Name = "lb9"
        Me.lb9.Size = New System.Drawing.Size(26, 15)
        Me.lb9.TabIndex = 27
        Me.lb9.Text = "OK"
        Me.lb9.Visible = False
        '
        'lb8
        '
        Me.lb8.AutoSize = True
        Me.lb8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb8.Location = New System.Drawing.Point(351, 275)
        Me.lb8.Name = "lb8"
        Me.lb8.Size = New System.Drawing.Size(26, 15)
        Me.lb8.TabIndex = 25
        Me.lb8.Text = "OK"
        Me.lb8.Visible = False
        '
        'lb7
        '
        Me.lb7.AutoSize = True
        Me.lb7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb7.Location = New System.Drawing.Point(351, 251)
        Me.lb7.Name = "lb7"
        Me.lb7.Size = New System.Drawing.Size(26, 15)
        Me.lb7.TabIndex = 23
        Me.lb7.Text = "OK"
        Me.lb7.Visible = False
        '
        'lb18
        '
        Me.lb18.AutoSize = True
        Me.lb18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb18.Location = New System.Drawing.Point(351, 525)
        Me.lb18.Name = "lb18"
        Me.lb18.Size = New System.Drawing.Size(26, 15)
        Me.lb18.TabIndex = 45
        Me.lb18.Text = "OK"
        Me.lb18.Visible = False
        '
        'lb16
        '
        Me.lb16.AutoSize = True
        Me.lb16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb16.Location = New System.Drawing.Point(351, 475)
        Me.lb16.Name = "lb16"
        Me.lb16.Size = New System.Drawing.Size(26, 15)
        Me.lb16.TabIndex = 41
        Me.lb16.Text = "OK"
        Me.lb16.Visible = False
        '
        'lb13
        '
        Me.lb13.AutoSize = True
        Me.lb13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb13.Location = New System.Drawing.Point(351, 399)
        Me.lb13.Name = "lb13"
        Me.lb13.Size = New System.Drawing.Size(26, 15)
        Me.lb13.TabIndex = 35
        Me.lb13.Text = "OK"
        Me.lb13.Visible = False
        '
        'PB1
        '
        Me.PB1.BackColor = System.Drawing.SystemColors.Control
        Me.PB1.Image = CType(resources.GetObject("PB1.Image"), System.Drawing.Image)
        Me.PB1.Location = New System.Drawing.Point(455, 90)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(28, 28)
        Me.PB1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB1.TabIndex = 77
        Me.PB1.TabStop = False
        Me.PB1.Visible = False
        '
        'PB2
        '
        Me.PB2.BackColor = System.Drawing.SystemColors.Control
        Me.PB2.Image = CType(resources.GetObject("PB2.Image"), System.Drawing.Image)
        Me.PB2.Location = New System.Drawing.Point(455, 115)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(28, 28)
        Me.PB2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB2.TabIndex = 78
        Me.PB2.TabStop = False
        Me.PB2.Visible = False
        '
        'PB3
        '
        Me.PB3.BackColor = System.Drawing.SystemColors.Control
        Me.PB3.Image = CType(resources.GetObject("PB3.Image"), System.Drawing.Image)
        Me.PB3.Location = New System.Drawing.Point(455, 140)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(28, 28)
        Me.PB3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB3.TabIndex = 79
        Me.PB3.TabStop = False
        Me.PB3.Visible = False
        '
        'PB6
        '
        Me.PB6.BackColor = System.Drawing.SystemColors.Control
        Me.PB6.Image = CType(resources.GetObject("PB6.Image"), System.Drawing.Image)
        Me.PB6.Location = New System.Drawing.Point(455, 215)
        Me.PB6.Name = "PB6"
        Me.PB6.Size = New System.Drawing.Size(28, 28)
        Me.PB6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB6.TabIndex = 82
        Me.PB6.TabStop = False
        Me.PB6.Visible = False
        '
        'PB5
        '
        Me.PB5.BackColor = System.Drawing.SystemColors.Control
        Me.PB5.Image = CType(resources.GetObject("PB5.Image"), System.Drawing.Image)
        Me.PB5.Location = New System.Drawing.Point(455, 190)
        Me.PB5.Name = "PB5"
        Me.PB5.Size = New System.Drawing.Size(28, 28)
        Me.PB5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB5.TabIndex = 81
        Me.PB5.TabStop = False
        Me.PB5.Visible = False
        '
        'PB4
        '
        Me.PB4.BackColor = System.Drawing.SystemColors.Control
        Me.PB4.Image = CType(resources.GetObject("PB4.Image"), System.Drawing.Image)
        Me.PB4.Location = New System.Drawing.Point(455, 165)
        Me.PB4.Name = "PB4"
        Me.PB4.Size = New System.Drawing.Size(28, 28)
        Me.PB4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB4.TabIndex = 80
        Me.PB4.TabStop = False
        Me.PB4.Visible = False
        '
        'PB9
        '
        Me.PB9.BackColor = System.Drawing.SystemColors.Control
        Me.PB9.Image = CType(resources.GetObject("PB9.Image"), System.Drawing.Image)
        Me.PB9.Location = New System.Drawing.Point(455, 290)
        Me.PB9.Name = "PB9"
        Me.PB9.Size = New System.Drawing.Size(28, 28)
        Me.PB9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB9.TabIndex = 85
        Me.PB9.TabStop = False
        Me.PB9.Visible = False
        '
        'PB8
        '
        Me.PB8.BackColor = System.Drawing.SystemColors.Control
        Me.PB8.Image = CType(resources.GetObject("PB8.Image"), System.Drawing.Image)
        Me.PB8.Location = New System.Drawing.Point(455, 265)
        Me.PB8.Name = "PB8"
        Me.PB8.Size = New System.Drawing.Size(28, 28)
        Me.PB8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB8.TabIndex = 84
        Me.PB8.TabStop = False
        Me.PB8.Visible = False
        '
        'PB7
        '
        Me.PB7.BackColor = System.Drawing.SystemColors.Control
        Me.PB7.Image = CType(resources.GetObject("PB7.Image"), System.Drawing.Image)
        Me.PB7.Location = New System.Drawing.Point(455, 240)
        Me.PB7.Name = "PB7"
        Me.PB7.Size = New System.Drawing.Size(28, 28)
        Me.PB7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB7.TabIndex = 83
        Me.PB7.TabStop = False
        Me.PB7.Visible = False
        '
        'PB18
        '
        Me.PB18.BackColor = System.Drawing.SystemColors.Control
        Me.PB18.Image = CType(resources.GetObject("PB18.Image"), System.Drawing.Image)
        Me.PB18.Location = New System.Drawing.Point(455, 515)
        Me.PB18.Name = "PB18"
        Me.PB18.Size = New System.Drawing.Size(28, 28)
        Me.PB18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB18.TabIndex = 91
        Me.PB18.TabStop = False
        Me.PB18.Visible = False
        '
        'PB16
        '
        Me.PB16.BackColor = System.Drawing.SystemColors.Control
        Me.PB16.Image = CType(resources.GetObject("PB16.Image"), System.Drawing.Image)
        Me.PB16.Location = New System.Drawing.Point(455, 465)
        Me.PB16.Name = "PB16"
        Me.PB16.Size = New System.Drawing.Size(28, 28)
        Me.PB16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB16.TabIndex = 90
        Me.PB16.TabStop = False
        Me.PB16.Visible = False
        '
        'PB13
        '
        Me.PB13.BackColor = System.Drawing.SystemColors.Control
        Me.PB13.Image = CType(resources.GetObject("PB13.Image"), System.Drawing.Image)
        Me.PB13.Location = New System.Drawing.Point(455, 390)
        Me.PB13.Name = "PB13"
        Me.PB13.Size = New System.Drawing.Size(28, 28)
        Me.PB13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB13.TabIndex = 89
        Me.PB13.TabStop = False
        Me.PB13.Visible = False
        '
        'PB12
        '
        Me.PB12.BackColor = System.Drawing.SystemColors.Control
        Me.PB12.Image = CType(resources.GetObject("PB12.Image"), System.Drawing.Image)
        Me.PB12.Location = New System.Drawing.Point(455, 366)
        Me.PB12.Name = "PB12"
        Me.PB12.Size = New System.Drawing.Size(28, 28)
        Me.PB12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB12.TabIndex = 88
        Me.PB12.TabStop = False
        Me.PB12.Visible = False
        '
        'PB11
        '
        Me.PB11.BackColor = System.Drawing.SystemColors.Control
        Me.PB11.Image = CType(resources.GetObject("PB11.Image"), System.Drawing.Image)
        Me.PB11.Location = New System.Drawing.Point(455, 341)
        Me.PB11.Name = "PB11"
        Me.PB11.Size = New System.Drawing.Size(28, 28)
        Me.PB11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB11.TabIndex = 87
        Me.PB11.TabStop = False
        Me.PB11.Visible = False
        '
        'PB10
        '
        Me.PB10.BackColor = System.Drawing.SystemColors.Control
        Me.PB10.Image = CType(resources.GetObject("PB10.Image"), System.Drawing.Image)
        Me.PB10.Location = New System.Drawing.Point(455, 315)
        Me.PB10.Name = "PB10"
        Me.PB10.Size = New System.Drawing.Size(28, 28)
        Me.PB10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB10.TabIndex = 86
        Me.PB10.TabStop = False
        Me.PB10.Visible = False
        '
        'lbServidor
        '
        Me.lbServidor.AutoSize = True
        Me.lbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidor.Location = New System.Drawing.Point(26, 47)
        Me.lbServidor.Name = "lbServidor"
        Me.lbServidor.Size = New System.Drawing.Size(60, 15)
        Me.lbServidor.TabIndex = 2
        Me.lbServidor.Text = "Servidor"
        '
        'lbUsuario
        '
        Me.lbUsuario.AutoSize = True
        Me.lbUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Location = New System.Drawing.Point(26, 72)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(57, 15)
        Me.lbUsuario.TabIndex = 6
        Me.lbUsuario.Text = "Usuario"
        '
        'lbPwd
        '
        Me.lbPwd.AutoSize = True
        Me.lbPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPwd.Location = New System.Drawing.Point(243, 47)
        Me.lbPwd.Name = "lbPwd"
        Me.lbPwd.Size = New System.Drawing.Size(69, 15)
        Me.lbPwd.TabIndex = 4
        Me.lbPwd.Text = "Password"
        '
        'lbBase
        '
        Me.lbBase.AutoSize = True
        Me.lbBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBase.Location = New System.Drawing.Point(243, 72)
        Me.lbBase.Name = "lbBase"
        Me.lbBase.Size = New System.Drawing.Size(98, 15)
        Me.lbBase.TabIndex = 8
        Me.lbBase.Text = "Base de datos"
        '
        'cbServidor
        '
        Me.cbServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbServidor.FormattingEnabled = True
        Me.cbServidor.Location = New System.Drawing.Point(92, 41)
        Me.cbServidor.Name = "cbServidor"
        Me.cbServidor.Size = New System.Drawing.Size(142, 24)
        Me.cbServidor.TabIndex = 3
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(92, 67)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(142, 22)
        Me.txtUsuario.TabIndex = 7
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(349, 40)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(136, 22)
        Me.txtPwd.TabIndex = 5
        '
        'cbBases
        '
        Me.cbBases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBases.FormattingEnabled = True
        Me.cbBases.Location = New System.Drawing.Point(349, 65)
        Me.cbBases.Name = "cbBases"
        Me.cbBases.Size = New System.Drawing.Size(136, 24)
        Me.cbBases.TabIndex = 9
        '
        'TiAgent
        '
        '
        'PB19
        '
        Me.PB19.BackColor = System.Drawing.SystemColors.Control
        Me.PB19.Image = CType(resources.GetObject("PB19.Image"), System.Drawing.Image)
        Me.PB19.Location = New System.Drawing.Point(455, 540)
        Me.PB19.Name = "PB19"
        Me.PB19.Size = New System.Drawing.Size(28, 28)
        Me.PB19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB19.TabIndex = 104
        Me.PB19.TabStop = False
        Me.PB19.Visible = False
        '
        'lb19
        '
        Me.lb19.AutoSize = True
        Me.lb19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb19.Location = New System.Drawing.Point(351, 550)
        Me.lb19.Name = "lb19"
        Me.lb19.Size = New System.Drawing.Size(26, 15)
        Me.lb19.TabIndex = 47
        Me.lb19.Text = "OK"
        Me.lb19.Visible = False
        '
        'ckLogs
        '
        Me.ckLogs.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLogs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckLogs.Location = New System.Drawing.Point(29, 549)
        Me.ckLogs.Name = "ckLogs"
        Me.ckLogs.Size = New System.Drawing.Size(312, 20)
        Me.ckLogs.TabIndex = 44
        Me.ckLogs.Text = "19   -    Eliminar archivos temporales (LOG)"
        Me.ckLogs.UseVisualStyleBackColor = True
        '
        'PB17
        '
        Me.PB17.BackColor = System.Drawing.SystemColors.Control
        Me.PB17.Image = CType(resources.GetObject("PB17.Image"), System.Drawing.Image)
        Me.PB17.Location = New System.Drawing.Point(455, 490)
        Me.PB17.Name = "PB17"
        Me.PB17.Size = New System.Drawing.Size(28, 28)
        Me.PB17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB17.TabIndex = 107
        Me.PB17.TabStop = False
        Me.PB17.Visible = False
        '
        'lb17
        '
        Me.lb17.AutoSize = True
        Me.lb17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb17.Location = New System.Drawing.Point(351, 500)
        Me.lb17.Name = "lb17"
        Me.lb17.Size = New System.Drawing.Size(26, 15)
        Me.lb17.TabIndex = 43
        Me.lb17.Text = "OK"
        Me.lb17.Visible = False
        '
        'ckCopiaPer
        '
        Me.ckCopiaPer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckCopiaPer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckCopiaPer.Location = New System.Drawing.Point(29, 524)
        Me.ckCopiaPer.Name = "ckCopiaPer"
        Me.ckCopiaPer.Size = New System.Drawing.Size(312, 20)
        Me.ckCopiaPer.TabIndex = 42
        Me.ckCopiaPer.Text = "18   -    Copia de seguridad personalizada"
        Me.ckCopiaPer.UseVisualStyleBackColor = True
        '
        'PB14
        '
        Me.PB14.BackColor = System.Drawing.SystemColors.Control
        Me.PB14.Image = CType(resources.GetObject("PB14.Image"), System.Drawing.Image)
        Me.PB14.Location = New System.Drawing.Point(455, 415)
        Me.PB14.Name = "PB14"
        Me.PB14.Size = New System.Drawing.Size(28, 28)
        Me.PB14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB14.TabIndex = 110
        Me.PB14.TabStop = False
        Me.PB14.Visible = False
        '
        'lb14
        '
        Me.lb14.AutoSize = True
        Me.lb14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb14.Location = New System.Drawing.Point(351, 424)
        Me.lb14.Name = "lb14"
        Me.lb14.Size = New System.Drawing.Size(26, 15)
        Me.lb14.TabIndex = 37
        Me.lb14.Text = "OK"
        Me.lb14.Visible = False
        '
        'ckEliminarCintaControl
        '
        Me.ckEliminarCintaControl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarCintaControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarCintaControl.Location = New System.Drawing.Point(29, 449)
        Me.ckEliminarCintaControl.Name = "ckEliminarCintaControl"
        Me.ckEliminarCintaControl.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarCintaControl.TabIndex = 36
        Me.ckEliminarCintaControl.Text = "15   -    Eliminar cinta de control"
        Me.ckEliminarCintaControl.UseVisualStyleBackColor = True
        '
        'PB15
        '
        Me.PB15.BackColor = System.Drawing.SystemColors.Control
        Me.PB15.Image = CType(resources.GetObject("PB15.Image"), System.Drawing.Image)
        Me.PB15.Location = New System.Drawing.Point(455, 440)
        Me.PB15.Name = "PB15"
        Me.PB15.Size = New System.Drawing.Size(28, 28)
        Me.PB15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB15.TabIndex = 113
        Me.PB15.TabStop = False
        Me.PB15.Visible = False
        '
        'lb15
        '
        Me.lb15.AutoSize = True
        Me.lb15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb15.Location = New System.Drawing.Point(351, 450)
        Me.lb15.Name = "lb15"
        Me.lb15.Size = New System.Drawing.Size(26, 15)
        Me.lb15.TabIndex = 39
        Me.lb15.Text = "OK"
        Me.lb15.Visible = False
        '
        'ckEliminarErroresSincronizacion
        '
        Me.ckEliminarErroresSincronizacion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarErroresSincronizacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarErroresSincronizacion.Location = New System.Drawing.Point(29, 474)
        Me.ckEliminarErroresSincronizacion.Name = "ckEliminarErroresSincronizacion"
        Me.ckEliminarErroresSincronizacion.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarErroresSincronizacion.TabIndex = 38
        Me.ckEliminarErroresSincronizacion.Text = "16   -    Eliminar errores de sincronización"
        Me.ckEliminarErroresSincronizacion.UseVisualStyleBackColor = True
        '
        'ckEliminarEliminacionRegistros
        '
        Me.ckEliminarEliminacionRegistros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEliminarEliminacionRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckEliminarEliminacionRegistros.Location = New System.Drawing.Point(29, 398)
        Me.ckEliminarEliminacionRegistros.Name = "ckEliminarEliminacionRegistros"
        Me.ckEliminarEliminacionRegistros.Size = New System.Drawing.Size(312, 20)
        Me.ckEliminarEliminacionRegistros.TabIndex = 114
        Me.ckEliminarEliminacionRegistros.Text = "13   -    Eliminar 'Eliminación Registros'"
        Me.ckEliminarEliminacionRegistros.UseVisualStyleBackColor = True
        '
        'lb20
        '
        Me.lb20.AutoSize = True
        Me.lb20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb20.Location = New System.Drawing.Point(351, 575)
        Me.lb20.Name = "lb20"
        Me.lb20.Size = New System.Drawing.Size(26, 15)
        Me.lb20.TabIndex = 115
        Me.lb20.Text = "OK"
        Me.lb20.Visible = False
        '
        'PB20
        '
        Me.PB20.BackColor = System.Drawing.SystemColors.Control
        Me.PB20.Image = CType(resources.GetObject("PB20.Image"), System.Drawing.Image)
        Me.PB20.Location = New System.Drawing.Point(455, 566)
        Me.PB20.Name = "PB20"
        Me.PB20.Size = New System.Drawing.Size(28, 28)
        Me.PB20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB20.TabIndex = 116
        Me.PB20.TabStop = False
        Me.PB20.Visible = False
        '
        'frmAdministrarAgent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(498, 656)
        Me.Controls.Add(Me.PB20)
        Me.Controls.Add(Me.lb20)
        Me.Controls.Add(Me.ckEliminarEliminacionRegistros)
        Me.Controls.Add(Me.PB15)
        Me.Controls.Add(Me.lb15)
        Me.Controls.Add(Me.ckEliminarErroresSincronizacion)
        Me.Controls.Add(Me.PB14)
        Me.Controls.Add(Me.lb14)
        Me.Controls.Add(Me.ckEliminarCintaControl)
        Me.Controls.Add(Me.PB17)
        Me.Controls.Add(Me.lb17)
        Me.Controls.Add(Me.ckCopiaPer)
        Me.Controls.Add(Me.PB19)
        Me.Controls.Add(Me.lb19)
        Me.Controls.Add(Me.ckLogs)
        Me.Controls.Add(Me.cbBases)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.cbServidor)
        Me.Controls.Add(Me.lbBase)
        Me.Controls.Add(Me.lbPwd)
        Me.Controls.Add(Me.lbUsuario)
        Me.Controls.Add(Me.lbServidor)
        Me.Controls.Add(Me.PB18)
        Me.Controls.Add(Me.PB16)
        Me.Controls.Add(Me.PB13)
        Me.Controls.Add(Me.PB12)
        Me.Controls.Add(Me.PB11)
        Me.Controls.Add(Me.PB10)
        Me.Controls.Add(Me.PB9)
        Me.Controls.Add(Me.PB8)
        Me.Controls.Add(Me.PB7)
        Me.Controls.Add(Me.PB6)
        Me.Controls.Add(Me.PB5)
        Me.Controls.Add(Me.PB4)
        Me.Controls.Add(Me.PB3)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.lb18)
        Me.Controls.Add(Me.lb16)
        Me.Controls.Add(Me.lb13)
        Me.Controls.Add(Me.lb12)
        Me.Controls.Add(Me.lb11)
        Me.Controls.Add(Me.lb10)
        Me.Controls.Add(Me.lb9)
        Me.Controls.Add(Me.lb8)
        Me.Controls.Add(Me.lb7)
        Me.Controls.Add(Me.lb6)
        Me.Controls.Add(Me.lb5)
        Me.Controls.Add(Me.lb4)
        Me.Controls.Add(Me.lb3)
        Me.Controls.Add(Me.lb2)
        Me.Controls.Add(Me.lb1)
        Me.Controls.Add(Me.btDoc)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtEjecutar)
        Me.Controls.Add(Me.lbHora)
        Me.Controls.Add(Me.lbUltEjec)
        Me.Controls.Add(Me.ckCopia)
        Me.Controls.Add(Me.ckEliminarBak)
        Me.Controls.Add(Me.ckEliminarCom)
        Me.Controls.Add(Me.ckEliminarMsn)
        Me.Controls.Add(Me.ckEliminarAud)
        Me.Controls.Add(Me.ckEliminarPre)
        Me.Controls.Add(Me.ckEliminarTemp)
        Me.Controls.Add(Me.ckCheque)
        Me.Controls.Add(Me.ckActPuntos)
        Me.Controls.Add(Me.ckRec)
        Me.Controls.Add(Me.ckPreciosCoste)
        Me.Controls.Add(Me.ckNov)
        Me.Controls.Add(Me.ckTarifas)
        Me.Controls.Add(Me.ckEfectos)
        Me.Controls.Add(Me.ckActPromo)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdministrarAgent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ejecutar tareas"
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB20, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckCheque As System.Windows.Forms.CheckBox
    Friend WithEvents ckActPuntos As System.Windows.Forms.CheckBox
    Friend WithEvents ckRec As System.Windows.Forms.CheckBox
    Friend WithEvents ckPreciosCoste As System.Windows.Forms.CheckBox
    Friend WithEvents ckNov As System.Windows.Forms.CheckBox
    Friend WithEvents ckTarifas As System.Windows.Forms.CheckBox
    Friend WithEvents ckEfectos As System.Windows.Forms.CheckBox
    Friend WithEvents ckActPromo As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarBak As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarCom As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarMsn As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarAud As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarPre As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarTemp As System.Windows.Forms.CheckBox
    Friend WithEvents ckCopia As System.Windows.Forms.CheckBox
    Friend WithEvents lbUltEjec As System.Windows.Forms.Label
    Friend WithEvents lbHora As System.Windows.Forms.Label
    Friend WithEvents BtSalir As System.Windows.Forms.Button
    Friend WithEvents BtEjecutar As System.Windows.Forms.Button
    Friend WithEvents btDoc As System.Windows.Forms.Button
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents lb3 As System.Windows.Forms.Label
    Friend WithEvents lb6 As System.Windows.Forms.Label
    Friend WithEvents lb5 As System.Windows.Forms.Label
    Friend WithEvents lb4 As System.Windows.Forms.Label
    Friend WithEvents lb12 As System.Windows.Forms.Label
    Friend WithEvents lb11 As System.Windows.Forms.Label
    Friend WithEvents lb10 As System.Windows.Forms.Label
    Friend WithEvents lb9 As System.Windows.Forms.Label
    Friend WithEvents lb8 As System.Windows.Forms.Label
    Friend WithEvents lb7 As System.Windows.Forms.Label
    Friend WithEvents lb18 As System.Windows.Forms.Label
    Friend WithEvents lb16 As System.Windows.Forms.Label
    Friend WithEvents lb13 As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents PB2 As System.Windows.Forms.PictureBox
    Friend WithEvents PB3 As System.Windows.Forms.PictureBox
    Friend WithEvents PB6 As System.Windows.Forms.PictureBox
    Friend WithEvents PB5 As System.Windows.Forms.PictureBox
    Friend WithEvents PB4 As System.Windows.Forms.PictureBox
    Friend WithEvents PB9 As System.Windows.Forms.PictureBox
    Friend WithEvents PB8 As System.Windows.Forms.PictureBox
    Friend WithEvents PB7 As System.Windows.Forms.PictureBox
    Friend WithEvents PB18 As System.Windows.Forms.PictureBox
    Friend WithEvents PB16 As System.Windows.Forms.PictureBox
    Friend WithEvents PB13 As System.Windows.Forms.PictureBox
    Friend WithEvents PB12 As System.Windows.Forms.PictureBox
    Friend WithEvents PB11 As System.Windows.Forms.PictureBox
    Friend WithEvents PB10 As System.Windows.Forms.PictureBox
    Friend WithEvents lbServidor As System.Windows.Forms.Label
    Friend WithEvents lbUsuario As System.Windows.Forms.Label
    Friend WithEvents lbPwd As System.Windows.Forms.Label
    Friend WithEvents lbBase As System.Windows.Forms.Label
    Friend WithEvents cbServidor As System.Windows.Forms.ComboBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents cbBases As System.Windows.Forms.ComboBox
    Friend WithEvents TiAgent As System.Windows.Forms.Timer
    Friend WithEvents PB19 As System.Windows.Forms.PictureBox
    Friend WithEvents lb19 As System.Windows.Forms.Label
    Friend WithEvents ckLogs As System.Windows.Forms.CheckBox
    Friend WithEvents PB17 As System.Windows.Forms.PictureBox
    Friend WithEvents lb17 As System.Windows.Forms.Label
    Friend WithEvents ckCopiaPer As System.Windows.Forms.CheckBox
    Friend WithEvents PB14 As System.Windows.Forms.PictureBox
    Friend WithEvents lb14 As System.Windows.Forms.Label
    Friend WithEvents ckEliminarCintaControl As System.Windows.Forms.CheckBox
    Friend WithEvents PB15 As System.Windows.Forms.PictureBox
    Friend WithEvents lb15 As System.Windows.Forms.Label
    Friend WithEvents ckEliminarErroresSincronizacion As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarEliminacionRegistros As System.Windows.Forms.CheckBox
    Friend WithEvents lb20 As System.Windows.Forms.Label
    Friend WithEvents PB20 As System.Windows.Forms.PictureBox
End Class
