' Shows a small dialog with two order actions, store replenishment from central and central
' customer order, plus an exit button, and reports the outcome through DialogResult. PreparaLayout
' fills the captions and optional images, and ProcesaTecla maps the navigation keys to each
' action. When Generar is False, an action opens a follow-up form: the order header or
' replenishment form if the current sale has lines, or a selection form if it has none. When
' Generar is True, the action instead calls one of the Generar* methods, chosen from the
' web-service flag and the store's online flags, and its Boolean result becomes OK or Cancel. Each
' action branch closes and disposes the form itself once DialogResult is set.
Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm

    Dim aList As New Specialized.NameValueCollection
    Dim i As Integer
    Dim strPedidoCliente As String
    Dim bGenerar As Boolean
    ''' <summary>
    ''' Holds the value of CodigoEncargo; it is not read anywhere else in this class.
    ''' </summary>
    Dim strCodigoEncargo As String
    ''' <summary>
    ''' Passed together with MiFabricante to ComprobarPosibilidadDeCatalogosDiferentes in both key
    ''' branches when the sale has lines.
    ''' </summary>
    Dim EsUnicoCatalogo As String
    Dim MiFabricante As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases designer components only on an explicit dispose, not from the finalizer path.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtPedCliCentral As TelviZa.Win.Controls.WiCPanelButton
    ''' <summary>
    ''' BtSalir is also the form's CancelButton and has DialogResult Cancel, so pressing Esc or
    ''' clicking it closes the dialog as cancelled.
    ''' </summary>
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbRepTienda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbCliCentral As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtPedRepTienda As TelviZa.Win.Controls.WiCPanelButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtPedCliCentral = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbRepTienda = New TelviZa.Win.Controls.WiCLabel
        Me.lbCliCentral = New TelviZa.Win.Controls.WiCLabel
        Me.BtPedRepTienda = New TelviZa.Win.Controls.WiCPanelButton
        Me.SuspendLayout()
        '
        'BtPedCliCentral
        '
        Me.BtPedCliCentral.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPedCliCentral.Appearance.Options.UseFont = True
        Me.BtPedCliCentral.Appearance.Options.UseTextOptions = True
        Me.BtPedCliCentral.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtPedCliCentral.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtPedCliCentral.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtPedCliCentral.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtPedCliCentral.ImageAutoScale = False
        Me.BtPedCliCentral.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtPedCliCentral.ImageButton = Nothing
        Me.BtPedCliCentral.ImageDrawBorder = False
        Me.BtPedCliCentral.ImagePadding = 0
        Me.BtPedCliCentral.Location = New System.Drawing.Point(220, 48)
        Me.BtPedCliCentral.MultiLineIfImageNull = True
        Me.BtPedCliCentral.Name = "BtPedCliCentral"
        Me.BtPedCliCentral.Size = New System.Drawing.Size(200, 100)
        Me.BtPedCliCentral.TabIndex = 5
        Me.BtPedCliCentral.TabStop = False
        Me.BtPedCliCentral.Text = "Cliente Central"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(450, 48)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(112, 100)
        Me.BtSalir.TabIndex = 55
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'lbRepTienda
        '
        Me.lbRepTienda.BackColor = System.Drawing.Color.Transparent
        Me.lbRepTienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRepTienda.Location = New System.Drawing.Point(28, 3)
        Me.lbRepTienda.Name = "lbRepTienda"
        Me.lbRepTienda.Size = New System.Drawing.Size(172, 45)
        Me.lbRepTienda.TabIndex = 58
        Me.lbRepTienda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbCliCentral
        '
        Me.lbCliCentral.BackColor = System.Drawing.Color.Transparent
        Me.lbCliCentral.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCliCentral.Location = New System.Drawing.Point(236, 3)
        Me.lbCliCentral.Name = "lbCliCentral"
        Me.lbCliCentral.Size = New System.Drawing.Size(172, 42)
        Me.lbCliCentral.TabIndex = 59
        Me.lbCliCentral.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtPedRepTienda
        '
        Me.BtPedRepTienda.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPedRepTienda.Appearance.Options.UseFont = True
        Me.BtPedRepTienda.Appearance.Options.UseTextOptions = True
        Me.BtPedRepTienda.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtPedRepTienda.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtPedRepTienda.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtPedRepTienda.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtPedRepTienda.ImageAutoScale = False
        Me.BtPedRepTienda.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtPedRepTienda.ImageButton = Nothing
        Me.BtPedRepTienda.ImageDrawBorder = False
        Me.BtPedRepTienda.ImagePadding = 0
        Me.BtPedRepTienda.Location = New System.Drawing.Point(12, 48)
        Me.BtPedRepTienda.MultiLineIfImageNull = True
        Me.BtPedRepTienda.Name = "BtPedRepTienda"
        Me.BtPedRepTienda.Size = New System.Drawing.Size(200, 100)
        Me.BtPedRepTienda.TabIndex = 60
        Me.BtPedRepTienda.TabStop = False
        Me.BtPedRepTienda.Text = "Reposicion central"
        '
        'frmPedidoDeClienteAcciones
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(574, 160)
        Me.Controls.Add(Me.lbCliCentral)
        Me.Controls.Add(Me.lbRepTienda)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtPedCliCentral)
        Me.Controls.Add(Me.BtPedRepTienda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPedidoDeClienteAcciones"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmPedidoDeClienteAcciones"
        Me.ResumeLayout(False)

    End Sub

#Region " Propiedades "
    ''' <summary>
    ''' Holds the order identifier set by the caller; this class does not read it itself.
    ''' </summary>
    Public Property PedidoCliente() As String
        Get
            Return Me.strPedidoCliente
        End Get
        Set(ByVal Value As String)
            Me.strPedidoCliente = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before any key is processed: True makes ProcesaTecla generate the document
    ''' directly, False makes it open the interactive forms.
    ''' </summary>
    Public Property Generar() As Boolean
        Get
            Return Me.bGenerar
        End Get
        Set(ByVal Value As Boolean)
            Me.bGenerar = Value
        End Set
    End Property
    Public Property CodigoEncargo() As String
        Get
            Return Me.strCodigoEncargo
        End Get
        Set(ByVal Value As String)
            Me.strCodigoEncargo = Value
        End Set
    End Property
#End Region

#Region " Rutinas "

    ''' <summary>
    ''' Takes button captions from the navigation parameters and the form and label texts from the
    ''' translation lookup keyed by the form name. Button images load only when the action bar is
    ''' set to show images.
    ''' </summary>
    Private Sub PreparaLayout()
        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False)
        Me.BtPedRepTienda.Text = Parametros.Navegacion.strPedRepTie
        Me.BtPedCliCentral.Text = Parametros.Navegacion.strPedCliCen
        Me.BtSalir.Text = Parametros.Navegacion.strSalir
        Me.lbRepTienda.Text = Aplicacion.CadenaTraducida(Me.Name, "pnlInfPedRepTienda", False)
        Me.lbCliCentral.Text = Aplicacion.CadenaTraducida(Me.Name, "pnlInfPedCliCentral", False)
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtPedRepTienda.ImageButton = CType(Aplicacion.resImagenes.GetResource("Pedidos.Reposicion.png"), System.Drawing.Image)
            Me.BtPedCliCentral.ImageButton = CType(Aplicacion.resImagenes.GetResource("Pedidos.Cliente_Central.png"), System.Drawing.Image)
            Me.BtSalir.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Salir.png"), System.Drawing.Image)
        End If
        ' In SydeRel mode the central customer option is hidden along with its label.
        If Aplicacion.blnSydeRel Then
            Me.BtPedCliCentral.Visible = False
            Me.lbCliCentral.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Returns True when Key matched one of the three navigation keys, and False for any other key,
    ''' so the caller can let that key through.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim blnProcesada As Boolean = True
        Select Case Key
            Case Parametros.Navegacion.keyPedRepTie 'Reposicion tienda
                If Not Generar Then
                    ' A sale with lines must first pass the catalog check; if it fails, the dialog
                    ' ends as Cancel without opening the replenishment form.
                    If Aplicacion.Venta.TotalLineas > 0 Then
                        If CynoRex.TPV.Net.Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(EsUnicoCatalogo, MiFabricante, Nothing) Then
                            Dim frmOpc As New frmPedidoReposicionTienda
                            With frmOpc
                                If .ShowDialog = DialogResult.OK Then
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                End If
                                .Close()
                                .Dispose()
                            End With
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        End If
                        ' Close and Dispose run after DialogResult is already set, so the caller
                        ' still sees OK or Cancel.
                        Me.Close()
                        Me.Dispose()
                    Else
                        ' With an empty sale, the selection form opens in replenishment mode
                        ' instead, so the user can pick an existing order.
                        Dim FrmBusqueda As New frmPedidoDeClienteSeleccion
                        With FrmBusqueda
                            .PedidoReposicionTienda = True
                            If .ShowDialog = DialogResult.OK Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                            .Close()
                            .Dispose()
                        End With
                        Me.Close()
                        Me.Dispose()
                    End If
                Else 'Bloque de generar.
                    Dim bRetOffline As Boolean = False
                    ' Needs dttTienda to have at least one row. The online encargo variant is used
                    ' only when the web service is enabled and the store's OnlineEncargos column
                    ' is true.
                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                        bRetOffline = Me.GenerarDocumentoPRTEncargoOnline()
                    Else
                        bRetOffline = GenerarDocumentoPRT()
                    End If
                    If bRetOffline Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                    Me.Close()
                    Me.Dispose()
                End If
            Case Parametros.Navegacion.keyPedCliCen 'Cliente central
                If Not Generar Then
                    If Aplicacion.Venta.TotalLineas > 0 Then
                        If CynoRex.TPV.Net.Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(EsUnicoCatalogo, MiFabricante, Nothing) Then
                            ' If the sale still has the habitual customer, the user is asked to
                            ' pick a real one. The second test then rechecks, so cancelling or
                            ' keeping the habitual customer skips the header form and leaves
                            ' DialogResult unset.
                            If Venta.Cabecera.Rows(0).Item("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then SeleccionarCliente()
                            If Venta.Cabecera.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                                Dim frmOpc As New frmPedidoDeClienteEditarCab
                                With frmOpc
                                    .TotalImporte = Venta.ImporteTotalVenta
                                    .PedidoClienteCentral = True
                                    ' Delivery date is today's application date plus the
                                    ' configured delivery days, for example 3 days after the 10th
                                    ' gives the 13th.
                                    .FechaEntrega = DateAdd(DateInterval.Day, Parametros.PedidoCliente.Configuracion.intDiasEntrega, Aplicacion.ObtenerFecha(False))
                                    ' Hour and minute are joined without zero padding, so 9:05
                                    ' becomes "9:5".
                                    .HoraEntrega = Now.Hour.ToString & ":" & Now.Minute.ToString
                                    .Observaciones = ""
                                    .FormaPago = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                                    .Pedido = ""
                                    If .ShowDialog = DialogResult.OK Then
                                        Me.DialogResult = Windows.Forms.DialogResult.OK
                                    End If
                                    .Close()
                                    .Dispose()
                                End With
                            End If

                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        End If
                    Else
                        Dim FrmBusqueda As New frmPedidoDeClienteSeleccion
                        With FrmBusqueda
                            .PedidoClienteCentral = True
                            If .ShowDialog = DialogResult.OK Then
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                            .Close()
                            .Dispose()
                        End With
                    End If
                    Me.Close()
                    Me.Dispose()
                Else 'Bloque de generar
                    Dim bRetOnline As Boolean
                    ' The two store flags give four cases: customers online with encargos online
                    ' or offline, and customers offline with encargos online or offline. Each case
                    ' calls its own generator, and every test requires blnUtilizarWS.
                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente")) Then
                        If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                            bRetOnline = Me.GenerarDocumentoPCCOnlineEncargosOnline() 'COnline-EncargosOnline
                        Else
                            bRetOnline = Me.GenerarDocumentoPCCOnline() 'ConOnline-EncargosOffline
                        End If
                    Else
                        If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                            bRetOnline = Me.GenerarDocumentoPCCEncargosOnline() 'COffline-EncargosOnline
                        Else
                            bRetOnline = Me.GenerarDocumentoPCC() 'COffline-EncargosOffline
                        End If
                    End If
                    If bRetOnline Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                    Me.Close()
                    Me.Dispose()
                End If
            ' Only sets Cancel; for a modal dialog, setting DialogResult is what closes it.
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                ' Unmatched keys leave the form untouched and report the key as unhandled.
                blnProcesada = False
        End Select
        Return blnProcesada
    End Function

    ''' <summary>
    ''' Opens the customer list pre-filled with the current sale customer and with the habitual
    ''' customer hidden. CambioDeCliente is called only when the user confirms with OK and picks a
    ''' different code, for example changing from 1 to 57. The function returns True only in that
    ''' case.
    ''' </summary>
    Private Function SeleccionarCliente() As Boolean
        Dim blnCambiado As Boolean = False
        Dim ListaCli As New frmSeleccionClientes
        With ListaCli
            .Buffer = Venta.Cliente.Rows(0)("CodigoDeCliente")
            .OcultarCodigoDeClienteHabitual = True
            If .ShowDialog = DialogResult.OK Then
                If .Buffer <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                    Aplicacion.Venta.CambioDeCliente(CInt(.Buffer), Nothing)
                    blnCambiado = True
                End If
            End If
        End With
        ' The list form is closed and disposed whether or not the user confirmed.
        ListaCli.Close()
        ListaCli.Dispose()
        Return blnCambiado
    End Function

#End Region

End Class
