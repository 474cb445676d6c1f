' Gives the payment form its entry points, which take an order header and decide what is still to
' be collected. CobrarPedido and EntregarDiferencia apply the same split. When a pending
' re-delivery or the service IVA total is below the difference, the part it does not cover is
' booked at once as an extra order line plus a paid "AFPAGO" payment. The difference is then cut
' to the re-delivery amount before Cobro runs. Otherwise CobrarPedidoExacto settles the order with
' one payment in the selected method and hands over to CobrarDirecto.
Partial Public Class frmCobrar
    Inherits CynoRex.Presentacion.Dialogos.frmDialogo

#Region "Declaraciones Componentes"
    Private WithEvents tmrTime As System.Windows.Forms.Timer
#End Region

#Region "Variables Generales"
    Public dttCaja As DataTable
    Protected dataset As DataSet

    'Datos pedido original
    Protected _intIDCliente As Integer
    ''' <summary>
    ''' Amount typed or proposed in the entry box: set to 0 for an exact charge and to the pending
    ''' difference by ComenzarVenta.
    ''' </summary>
    Protected _dblEntrada As Double
    ''' <summary>
    ''' Name of the selected payment method, compared with the cash, invoicing and invitation names
    ''' and written as Forma_Pago on an exact charge.
    ''' </summary>
    Protected _strTarjeta As String
    Protected STCabeceraOriginal As cCabeceraPedido

    Protected _strTicket As String
    ''' <summary>
    ''' Filled by CobrarPedidoExacto: the number of order lines, and the total quantity of
    ''' non-service article lines.
    ''' </summary>
    Protected intNumLineas As Integer
    Protected intNumUnidades As Integer
    Protected _intIDTipoFormaPago As Integer

    ''' <summary>
    ''' The value "REST" switches which test allows the re-delivery split.
    ''' </summary>
    Protected strControlador As String

    Protected blnSeguridadCambiar As Boolean

    Protected blnPedidoExistente As Boolean = False

    Protected cREST_Mesa As cREST_Mesas
#End Region

#Region "Función Principal"
    Public Sub CobrarPedido(ByVal CabeceraPedido As cCabeceraPedido, Optional ByVal StrNombreCliente As String = "", Optional ByVal strDireccionCliente As String = "")
        Inicializar()

        STCabeceraOriginal = CabeceraPedido

        ' A zero difference is settled at once and a positive one may be split. A negative one
        ' skips both branches and goes straight to Cobro.
        If CabeceraPedido.Diferencia = 0 Then
            CobrarPedidoExacto(CabeceraPedido)
            Exit Sub
        ElseIf CabeceraPedido.Diferencia > 0 Then
            CabeceraPedido.ReEntrega = 0

            Dim lstrImpresora As String = Nothing
            Dim lstrImpresoraRE As String = Nothing
            Aplicacion.ObtenerImpresorasCocinaPedido(CabeceraPedido.ID, lstrImpresora, lstrImpresoraRE)

            Dim dblImporteIVA As Double = CabeceraPedido.totalServicioMultiIva
            Dim dblImporteIVANeto As Double = CabeceraPedido.LineasPedido.TotalServicioMultiIvaNeto

            Dim dblImporteRE As Double
            ' These start at zero and are passed to REPendienteDesc, and are read afterwards;
            ' unless that call sets them, nothing is taken off for re-delivery IVA.
            Dim dblImporteREIVA As Double
            Dim dblImporteREIVANeto As Double

            ' ReEntrega is preset to the first-delivery pending amount; if the exact path is taken
            ' it keeps this value.
            CabeceraPedido.ReEntrega = gdblZ(CabeceraPedido.REPendientePrimeraEntrega)
            ' UltimaDiferencia keeps the difference as it was before the cut below.
            CabeceraPedido.UltimaDiferencia = CabeceraPedido.Diferencia

            'Re-Entrega Pendiente
            dblImporteRE = gdblZ(CabeceraPedido.REPendienteDesc(dblImporteREIVA, dblImporteREIVANeto))
            'Re-Entrega Pendiente

            If (dblImporteRE > 0 AndAlso dblImporteRE < CabeceraPedido.Diferencia) OrElse
                    (strControlador = "REST" AndAlso dblImporteIVA > 0 AndAlso dblImporteIVA < CabeceraPedido.Diferencia) OrElse
                    (strControlador <> "REST" AndAlso dblImporteRE = 0 AndAlso dblImporteIVA < CabeceraPedido.Diferencia) Then
                ' The split runs when the re-delivery is positive and below the difference, or
                ' under REST when the service IVA total is positive and below it, or otherwise
                ' when there is no re-delivery and that total is below it. Diferencia <=
                ' dblImporteRE can hold here only through the REST test.
                If CabeceraPedido.Diferencia <= dblImporteRE Then
                    CabeceraPedido.ReEntrega = CabeceraPedido.Diferencia
                    CabeceraPedido.REPendientePrimeraEntrega -= CabeceraPedido.UltimaDiferencia
                    dblImporteIVA -= CabeceraPedido.UltimaDiferencia
                    dblImporteIVANeto -= CabeceraPedido.UltimaDiferencia
                Else
                    CabeceraPedido.ReEntrega = dblImporteRE
                    CabeceraPedido.REPendientePrimeraEntrega -= CabeceraPedido.ReEntrega
                    dblImporteIVA -= CabeceraPedido.ReEntrega
                    dblImporteIVANeto -= CabeceraPedido.ReEntrega
                End If

                Dim FPago As New cLineaPedido
                FPago.ID_Articulo = Longitud.ART_SIN_ARTICULO
                FPago.Servicio = False
                FPago.Cantidad = 1
                ' E.g. difference 50 with re-delivery 20 (first test): ReEntrega = 20, the line
                ' and the AFPAGO payment are both 30, and the difference becomes 20.
                FPago.Precio = CabeceraPedido.UltimaDiferencia - CabeceraPedido.ReEntrega
                ' The IVA fields take the service totals, already reduced by the re-delivery,
                ' minus the re-delivery IVA and this line's price.
                FPago.PorcentajeIva = dblImporteIVA - dblImporteREIVA - FPago.Precio
                FPago.PorcentajeIVANeto = dblImporteIVANeto - dblImporteREIVANeto - FPago.Precio
                FPago.Emitir = False
                FPago.strImpresora = lstrImpresora
                FPago.strImpresoraRE = lstrImpresoraRE
                CabeceraPedido.LineasPedido.Add(FPago)

                Dim stDatosPago As New cDatosPago
                stDatosPago.Forma_Pago = "AFPAGO"
                stDatosPago.Importe = CabeceraPedido.UltimaDiferencia - CabeceraPedido.ReEntrega
                stDatosPago.b_Pagado = True
                CabeceraPedido.DiferentesPagos.Add(stDatosPago)

                ' Cobro then collects only the re-delivery part, 20 in the example.
                CabeceraPedido.Diferencia = CabeceraPedido.ReEntrega
            Else
                CobrarPedidoExacto(CabeceraPedido)
                Exit Sub
            End If
        End If
        Me.CabeceraPedido = CabeceraPedido

        Cobro()
    End Sub
#End Region

#Region "Función CobrarPedidoExacto"
    Protected Sub CobrarPedidoExacto(ByVal CabeceraPedido As cCabeceraPedido)
        Dim NumeroDecimales As Integer = Aplicacion.DevolverNumeroDecimalesImportes()

        'Pedido Cobrado lLos 2 A 0
        CabeceraPedido.EntregadoCliente = CabeceraPedido.Entregado
        ' An exact charge leaves nothing pending: what the customer handed over equals what was
        ' delivered, and the entry is zero.
        CabeceraPedido.Diferencia = 0
        _dblEntrada = 0

        'Ticket Exacto
        _intIDCliente = CabeceraPedido.clienteEntrega
        _strTicket = CabeceraPedido.strTicket

        'Pago con 1 sola Forma, devolver una, por su nombre y total de lineas del pedido
        Dim stDatosPago As New cDatosPago
        stDatosPago.Forma_Pago = _strTarjeta
        stDatosPago.Importe = CabeceraPedido.AImporte(NumeroDecimales)
        stDatosPago.b_Pagado = True

        ' Any earlier payments are replaced by this single one for the whole order amount.
        CabeceraPedido.DiferentesPagos.Clear()
        CabeceraPedido.DiferentesPagos.Add(stDatosPago)

        Dim dttLineas As DataTable
        dttLineas = CabeceraPedido.LineasPedido.ConverttoDatatable()

        If dttLineas.Rows.Count > 0 Then If dttLineas.Rows(0)("Supletoda_articulo") Is Nothing Then dttLineas.Columns("Supletoda_articulo").DefaultValue = 0
        dttLineas.Columns.Add("Forma_pago")
        dttLineas.Columns.Add("obs_FormaPago")

        intNumLineas = dttLineas.Rows.Count
        intNumUnidades = 0
        ' E.g. article rows with quantities 3 and 1 plus one service row give 3 lines and 4 units.
        For Each dtwLinea As DataRow In dttLineas.Select("Servicio = false And Es_articulo = True")
            intNumUnidades += gintZ(dtwLinea("cantidad"))
        Next

        ' Only the method name is kept on the header; its ID is cleared to DBNull.
        CabeceraPedido.ID_Forma_Pago = DBNull.Value
        CabeceraPedido.Forma_Pago = _strTarjeta
        CabeceraPedido.obs_FormaPago = ""

        CobrarDirecto()
    End Sub
#End Region

#Region "Función Entregar Diferencia"
    Public Sub EntregarDiferencia(ByVal Cabecera As DataTable, ByVal Lineas As DataTable, Optional ByVal strTarjeta As String = "")
        'Se establece que se recibe de cliente lo mismo que el entregado
        SetvalCobro(gdblZ(Cabecera.Rows(0)("Diferencia")) - gdblZ(Cabecera.Rows(0)("ReEntrega")), Cabecera.Rows(0)("Cliente_Entrega"), True, strTarjeta)
        ' Nothing happens without order lines. A positive difference goes through the split, and a
        ' zero or negative one goes straight to Cobro.
        If Not CabeceraPedido.LineasPedido Is Nothing Then
            If CabeceraPedido.Diferencia > 0 Then
                CabeceraPedido.ReEntrega = 0

                Dim lstrImpresora As String = Nothing
                Dim lstrImpresoraRE As String = Nothing
                Aplicacion.ObtenerImpresorasCocinaPedido(CabeceraPedido.ID, lstrImpresora, lstrImpresoraRE)

                Dim dblImporteIVA As Double = CabeceraPedido.totalServicioMultiIva
                Dim dblImporteIVANeto As Double = CabeceraPedido.LineasPedido.TotalServicioMultiIvaNeto

                Dim dblImporteRE As Double
                Dim dblImporteREIVA As Double
                Dim dblImporteREIVANeto As Double

                CabeceraPedido.ReEntrega = gdblZ(CabeceraPedido.REPendientePrimeraEntrega)
                CabeceraPedido.UltimaDiferencia = CabeceraPedido.Diferencia

                'Re-Entrega Pendiente
                dblImporteRE = gdblZ(CabeceraPedido.REPendienteDesc(dblImporteREIVA, dblImporteREIVANeto))
                'Re-Entrega Pendiente

                If (dblImporteRE > 0 AndAlso dblImporteRE < CabeceraPedido.Diferencia) OrElse
                        (strControlador = "REST" AndAlso dblImporteIVA > 0 AndAlso dblImporteIVA < CabeceraPedido.Diferencia) OrElse
                        (strControlador <> "REST" AndAlso dblImporteRE = 0 AndAlso dblImporteIVA < CabeceraPedido.Diferencia) Then
                    ' Same three tests as in CobrarPedido. Here Diferencia still equals
                    ' UltimaDiferencia, so the amounts match that method's.
                    If CabeceraPedido.Diferencia <= dblImporteRE Then
                        CabeceraPedido.ReEntrega = CabeceraPedido.Diferencia
                        CabeceraPedido.REPendientePrimeraEntrega -= CabeceraPedido.UltimaDiferencia
                        dblImporteIVA -= CabeceraPedido.UltimaDiferencia
                        dblImporteIVANeto -= CabeceraPedido.UltimaDiferencia
                    Else
                        CabeceraPedido.ReEntrega = dblImporteRE
                        CabeceraPedido.REPendientePrimeraEntrega -= CabeceraPedido.ReEntrega
                        dblImporteIVA -= CabeceraPedido.ReEntrega
                        dblImporteIVANeto -= CabeceraPedido.ReEntrega
                    End If

                    Dim FPago As New cLineaPedido
                    FPago.Servicio = False
                    FPago.Cantidad = 1
                    FPago.ID_Articulo = Longitud.ART_SIN_ARTICULO
                    FPago.Emitir = False
                    FPago.strImpresora = lstrImpresora
                    FPago.strImpresoraRE = lstrImpresoraRE

                    FPago.Precio = CabeceraPedido.Diferencia - CabeceraPedido.ReEntrega
                    FPago.PorcentajeIva = dblImporteIVA - dblImporteREIVA - FPago.Precio
                    FPago.PorcentajeIVANeto = dblImporteIVANeto - dblImporteREIVANeto - FPago.Precio

                    CabeceraPedido.LineasPedido.Add(FPago)

                    Dim stDatosPago As New cDatosPago
                    stDatosPago.Forma_Pago = "AFPAGO"
                    stDatosPago.Importe = CabeceraPedido.Diferencia - CabeceraPedido.ReEntrega
                    ' Unlike CobrarPedido, the AFPAGO payment here also gets a payment-mode ID.
                    stDatosPago.ID_Modo_Pago = Longitud.ART_SIN_ARTICULO
                    stDatosPago.b_Pagado = True
                    CabeceraPedido.DiferentesPagos.Add(stDatosPago)

                    'Se descuenta la re-entrega previa para que figure el Importe solo cobrado por lo que ha entrado
                    CabeceraPedido.Diferencia = CabeceraPedido.ReEntrega
                Else
                    ' Settles the whole order in the selected method and returns without calling
                    ' Cobro.
                    CobrarPedidoExacto(CabeceraPedido)
                    Exit Sub
                End If
            End If

            Cobro()
        End If
    End Sub
#End Region

End Class
