' Code-behind for a DevExpress form that edits a customer order header. Load sets the title,
' restores the grid layout, fills the grid and the form's data, reads the company's document
' series, and focuses the row for the usual payment method. Closing discards any half-edited grid
' row and then saves the layout. The date, time and notes editors write their values back into the
' public properties as they change. Keys are routed through ProcesaTecla.
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables Módulo"
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Every property here only reads or writes its backing field, with no checks. Delivery date
    ''' and time are kept as strings, and amounts as Double.
    ''' </summary>
    Public Property PresupuestoCliente() As Long
        Get
            Return lPresupuestoCliente
        End Get
        Set(ByVal value As Long)
            lPresupuestoCliente = value
        End Set
    End Property

    Public Property PresupuestoVendedor() As Long
        Get
            Return lPresupuestoVendedor
        End Get
        Set(ByVal value As Long)
            lPresupuestoVendedor = value
        End Set
    End Property

    Public Property EsPresupuesto() As Boolean
        Get
            Return blnEsPresupuesto
        End Get
        Set(ByVal value As Boolean)
            blnEsPresupuesto = value
        End Set
    End Property

    Public Property EsReserva() As Boolean
        Get
            Return blnEsReserva
        End Get
        Set(ByVal value As Boolean)
            blnEsReserva = value
        End Set
    End Property

    Public Property FormaPago() As String
        Get
            Return sFormaPago
        End Get
        Set(ByVal value As String)
            sFormaPago = value
        End Set
    End Property

    Public Property Pedido() As String
        Get
            Return sPedido
        End Get
        Set(ByVal Value As String)
            sPedido = Value
        End Set
    End Property

    Public Property PedidoClienteCentral() As Boolean
        Get
            Return bPedidoCliente
        End Get
        Set(ByVal Value As Boolean)
            bPedidoCliente = Value
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Return sObservaciones
        End Get
        Set(ByVal Value As String)
            sObservaciones = Value
        End Set
    End Property

    Public Property TotalImporte() As Double
        Get
            Return dTotalImporte
        End Get
        Set(ByVal Value As Double)
            dTotalImporte = Value
        End Set
    End Property

    Public Property EntregaACuentaPendiente() As Double
        Get
            Return dEntregaACuenta
        End Get
        Set(ByVal Value As Double)
            dEntregaACuenta = Value
        End Set
    End Property

    Public Property FechaEntrega() As String
        Get
            Return sFechaEntrega
        End Get
        Set(ByVal value As String)
            sFechaEntrega = value
        End Set
    End Property

    Public Property HoraEntrega() As String
        Get
            Return sHoraEntrega
        End Get
        Set(ByVal Value As String)
            sHoraEntrega = Value
        End Set
    End Property

    Public Property Situacion() As String
        Get
            Return sSituacion
        End Get
        Set(ByVal Value As String)
            sSituacion = Value
        End Set
    End Property

    Public Property Modista() As String
        Get
            Return sModista
        End Get
        Set(ByVal Value As String)
            sModista = Value
        End Set
    End Property

#End Region

    Private Sub frmPedidoDeClienteEditarCab_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception aborts the rest of Load and is only shown in a message box. A failure in
        ' CargarDatos therefore leaves the series table, the focused row and the decimal count
        ' unset.
        Try
            ' IIf evaluates both branches, so the reservation caption is translated even when
            ' EsReserva is False. For a reservation, a caption such as "&Reservas" is appended as
            ' "( RESERVAS )".
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False) & IIf(EsReserva, "( " & Replace(Aplicacion.CadenaTraducida("Accion", "VentasReservas", False).ToUpper, "&", "") & " )", "")
            ' The grid is initialized before the saved layout is applied, so its columns exist
            ' when RecuperaGridLayout runs.
            Grid.ForceInitialize()
            Aplicacion.RecuperaGridLayout(strSeccionLayout, GridView)
            ' This setting also decides whether DtHora's changes are handled on EditValueChanged
            ' or on LostFocus.
            DtHora.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            CargaGrid()
            CargarDatos()

            ' The company number is concatenated into the SQL text. Row 0 of the company table
            ' must exist; otherwise the Catch below reports the error.
            dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Empresa=" & Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa"), False, True)
            Dim i As Integer = 0
            ' The loop finds the first row whose payment method equals the configured usual one.
            For i = 0 To GridView.DataRowCount - 1
                If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then Exit For
            Next
            ' When nothing matches, the loop leaves i equal to DataRowCount and the focus is not
            ' moved. With 3 rows and a match in row 1, i stops at 1 and that row gets focus; with
            ' no match, i ends at 3.
            If i < GridView.DataRowCount Then GridView.FocusedRowHandle = i
            GridView.FocusedColumn = GridView.Columns("Importe")
            ' The decimal count for amounts comes from the same company row as the series query.
            intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(0L)

        Catch ex As Exception
            MsgBox("Error Cargando cabecera pedido:" & ex.Message)
        End Try

    End Sub

    Private Sub frmPedidoDeClienteEditarCab_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The pending edit is cancelled first, so an uncommitted row value is dropped rather than
        ' saved with the layout.
        GridView.CancelUpdateCurrentRow()
        Aplicacion.GuardaGridLayout(strSeccionLayout, GridView)
    End Sub

    ''' <summary>
    ''' Leaving the editor and changing its value both copy it into FechaEntrega, keeping the
    ''' property in step with either route.
    ''' </summary>
    Private Sub DtFecha_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtFecha.LostFocus
        FechaEntrega = DtFecha.EditValue
    End Sub

    Private Sub DtFecha_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtFecha.EditValueChanged
        FechaEntrega = DtFecha.EditValue
    End Sub

    Private Sub DtHora_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtHora.LostFocus
        ' Without a touch screen, the hour is processed only once, when the editor loses focus.
        If Not Parametros.General.Configuracion.blnPantallaTactil Then
            TratarHora()
        End If
    End Sub

    Private Sub DtHora_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtHora.EditValueChanged
        ' With a touch screen, every committed change is processed straight away.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            TratarHora()
        End If
    End Sub

    Private Sub txObs_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txObs.EditValueChanged
        ' Any edit to the notes also enables the Accept button.
        Observaciones = txObs.Text
        BtAceptar.Enabled = True
    End Sub

    Private Sub frmPedidoDeClienteEditarCab_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Whether the key counts as handled is decided by ProcesaTecla's result. The customer and
        ' salesperson keys pass the same action as their buttons, so the permission check applies.
        Dim sAccion As String = ""
        ' Keys other than these two pass an empty action to ProcesaTecla.
        If e.KeyData = Parametros.Navegacion.keyClientes Then
            sAccion = "ArchivoClientes"
        ElseIf e.KeyData = Parametros.Navegacion.keyVendedores Then
            sAccion = "ArchivoVendedores"
        End If
        e.Handled = ProcesaTecla(sender, e.KeyData, sAccion)
    End Sub

End Class
