<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorVenta
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PiVisor As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VisorVenta))
        Me.PiVisor = New System.Windows.Forms.PictureBox
        Me.PnlVenta = New System.Windows.Forms.Panel
        Me.PiMailVenta = New System.Windows.Forms.PictureBox
        Me.PiArticulo = New DevExpress.XtraEditors.PictureEdit
        Me.lbImporte = New System.Windows.Forms.Label
        Me.lbSala = New System.Windows.Forms.Label
        Me.lbCliente = New System.Windows.Forms.Label
        Me.lbRecibido = New System.Windows.Forms.Label
        Me.lbImporteTot = New System.Windows.Forms.Label
        Me.PnlCobro = New System.Windows.Forms.Panel
        Me.PiMailCobro = New System.Windows.Forms.PictureBox
        Me.lbC = New System.Windows.Forms.Label
        Me.lbR = New System.Windows.Forms.Label
        Me.lbCambio = New System.Windows.Forms.Label
        CType(Me.PiVisor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlVenta.SuspendLayout()
        CType(Me.PiMailVenta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiArticulo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlCobro.SuspendLayout()
        CType(Me.PiMailCobro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PiVisor
        '
        Me.PiVisor.Image = CType(resources.GetObject("PiVisor.Image"), System.Drawing.Image)
        Me.PiVisor.Location = New System.Drawing.Point(0, 0)
        Me.PiVisor.Name = "PiVisor"
        Me.PiVisor.Size = New System.Drawing.Size(256, 112)
        Me.PiVisor.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PiVisor.TabIndex = 19
        Me.PiVisor.TabStop = False
        '
        'PnlVenta
        '
        Me.PnlVenta.Controls.Add(Me.PiMailVenta)
        Me.PnlVenta.Controls.Add(Me.PiArticulo)
        Me.PnlVenta.Controls.Add(Me.lbImporte)
        Me.PnlVenta.Controls.Add(Me.lbSala)
        Me.PnlVenta.Controls.Add(Me.lbCliente)
        Me.PnlVenta.Location = New System.Drawing.Point(14, 12)
        Me.PnlVenta.Name = "PnlVenta"
        Me.PnlVenta.Size = New System.Drawing.Size(227, 76)
        Me.PnlVenta.TabIndex = 24
        '
        'PiMailVenta
        '
        Me.PiMailVenta.Location = New System.Drawing.Point(2, 2)
        Me.PiMailVenta.Name = "PiMailVenta"
        Me.PiMailVenta.Size = New System.Drawing.Size(24, 24)
        Me.PiMailVenta.TabIndex = 28
        Me.PiMailVenta.TabStop = False
        '
        'PiArticulo
        '
        Me.PiArticulo.Location = New System.Drawing.Point(96, 0)
        Me.PiArticulo.Name = "PiArticulo"
        Me.PiArticulo.Properties.AllowFocused = False
        Me.PiArticulo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiArticulo.Properties.Appearance.Options.UseBackColor = True
        Me.PiArticulo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiArticulo.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PiArticulo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiArticulo.Size = New System.Drawing.Size(40, 32)
        Me.PiArticulo.TabIndex = 30
        Me.PiArticulo.Visible = False
        '
        'lbImporte
        '
        Me.lbImporte.Font = New System.Drawing.Font("Arial", 27.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImporte.Location = New System.Drawing.Point(0, 28)
        Me.lbImporte.Name = "lbImporte"
        Me.lbImporte.Size = New System.Drawing.Size(235, 32)
        Me.lbImporte.TabIndex = 24
        Me.lbImporte.Text = "199.399,00 E"
        Me.lbImporte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbImporte.UseMnemonic = False
        '
        'lbSala
        '
        Me.lbSala.Font = New System.Drawing.Font("Arial Black", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSala.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lbSala.Location = New System.Drawing.Point(1, 1)
        Me.lbSala.Name = "lbSala"
        Me.lbSala.Size = New System.Drawing.Size(224, 22)
        Me.lbSala.TabIndex = 31
        Me.lbSala.Text = "SALA"
        Me.lbSala.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbCliente
        '
        Me.lbCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCliente.Location = New System.Drawing.Point(0, 52)
        Me.lbCliente.Name = "lbCliente"
        Me.lbCliente.Size = New System.Drawing.Size(224, 22)
        Me.lbCliente.TabIndex = 25
        Me.lbCliente.Text = "Pepito de los Palotes C/ Nolo se nº 3 C.P 56987 Terrassa Barcleona"
        Me.lbCliente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbRecibido
        '
        Me.lbRecibido.BackColor = System.Drawing.Color.Transparent
        Me.lbRecibido.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRecibido.Location = New System.Drawing.Point(0, 32)
        Me.lbRecibido.Name = "lbRecibido"
        Me.lbRecibido.Size = New System.Drawing.Size(88, 17)
        Me.lbRecibido.TabIndex = 28
        Me.lbRecibido.Text = "Recibido"
        Me.lbRecibido.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lbRecibido.UseMnemonic = False
        '
        'lbImporteTot
        '
        Me.lbImporteTot.BackColor = System.Drawing.Color.Transparent
        Me.lbImporteTot.Font = New System.Drawing.Font("Arial", 27.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImporteTot.Location = New System.Drawing.Point(0, 0)
        Me.lbImporteTot.Name = "lbImporteTot"
        Me.lbImporteTot.Size = New System.Drawing.Size(235, 32)
        Me.lbImporteTot.TabIndex = 24
        Me.lbImporteTot.Text = "199.999,00 E"
        Me.lbImporteTot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbImporteTot.UseMnemonic = False
        '
        'PnlCobro
        '
        Me.PnlCobro.Controls.Add(Me.lbImporteTot)
        Me.PnlCobro.Controls.Add(Me.PiMailCobro)
        Me.PnlCobro.Controls.Add(Me.lbC)
        Me.PnlCobro.Controls.Add(Me.lbR)
        Me.PnlCobro.Controls.Add(Me.lbRecibido)
        Me.PnlCobro.Controls.Add(Me.lbCambio)
        Me.PnlCobro.Location = New System.Drawing.Point(16, 120)
        Me.PnlCobro.Name = "PnlCobro"
        Me.PnlCobro.Size = New System.Drawing.Size(227, 76)
        Me.PnlCobro.TabIndex = 25
        '
        'PiMailCobro
        '
        Me.PiMailCobro.Location = New System.Drawing.Point(2, 2)
        Me.PiMailCobro.Name = "PiMailCobro"
        Me.PiMailCobro.Size = New System.Drawing.Size(24, 24)
        Me.PiMailCobro.TabIndex = 32
        Me.PiMailCobro.TabStop = False
        '
        'lbC
        '
        Me.lbC.BackColor = System.Drawing.Color.Transparent
        Me.lbC.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbC.ForeColor = System.Drawing.Color.Maroon
        Me.lbC.Location = New System.Drawing.Point(120, 55)
        Me.lbC.Name = "lbC"
        Me.lbC.Size = New System.Drawing.Size(104, 20)
        Me.lbC.TabIndex = 31
        Me.lbC.Text = "99.999,00"
        Me.lbC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbC.UseMnemonic = False
        '
        'lbR
        '
        Me.lbR.BackColor = System.Drawing.Color.Transparent
        Me.lbR.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbR.ForeColor = System.Drawing.Color.Navy
        Me.lbR.Location = New System.Drawing.Point(0, 55)
        Me.lbR.Name = "lbR"
        Me.lbR.Size = New System.Drawing.Size(120, 20)
        Me.lbR.TabIndex = 30
        Me.lbR.Text = "99.999,00"
        Me.lbR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbR.UseMnemonic = False
        '
        'lbCambio
        '
        Me.lbCambio.BackColor = System.Drawing.Color.Transparent
        Me.lbCambio.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCambio.Location = New System.Drawing.Point(120, 32)
        Me.lbCambio.Name = "lbCambio"
        Me.lbCambio.Size = New System.Drawing.Size(72, 17)
        Me.lbCambio.TabIndex = 29
        Me.lbCambio.Text = "Cambio"
        Me.lbCambio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lbCambio.UseMnemonic = False
        '
        'VisorVenta
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.Controls.Add(Me.PnlVenta)
        Me.Controls.Add(Me.PnlCobro)
        Me.Controls.Add(Me.PiVisor)
        Me.Name = "VisorVenta"
        Me.Size = New System.Drawing.Size(256, 200)
        CType(Me.PiVisor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlVenta.ResumeLayout(False)
        CType(Me.PiMailVenta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiArticulo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlCobro.ResumeLayout(False)
        CType(Me.PiMailCobro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlVenta As System.Windows.Forms.Panel
    Friend WithEvents lbCliente As System.Windows.Forms.Label
    Friend WithEvents lbImporte As System.Windows.Forms.Label
    Friend WithEvents lbR As System.Windows.Forms.Label
    Friend WithEvents lbC As System.Windows.Forms.Label
    Friend WithEvents PnlCobro As System.Windows.Forms.Panel
    Friend WithEvents lbRecibido As System.Windows.Forms.Label
    Friend WithEvents lbCambio As System.Windows.Forms.Label
    Friend WithEvents lbImporteTot As System.Windows.Forms.Label
    Friend WithEvents PiMailVenta As System.Windows.Forms.PictureBox
    Friend WithEvents PiMailCobro As System.Windows.Forms.PictureBox
    Friend WithEvents PiArticulo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbSala As System.Windows.Forms.Label

End Class
