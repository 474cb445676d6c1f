' Starts a direct charge on the payment form, after the payment flags have been reset. Cash,
' invoicing and invitation go to ComenzarVenta, which puts the order's pending difference in the
' entry box; any other method is loaded as a card. CobrarDirecto sets the order of these steps,
' and ComenzarVenta calls ConfigurarDatosPago again.
Imports CynoRex.BLL

Partial Public Class frmCobrar

#Region "Funcion Cobrar Directo"

    Public Sub CobrarDirecto()
        IniciarPagoMesaCobrarCuenta()

        IniciarEscucha("Vueltas")
        ' This resets the card and combined flags before the card is loaded, so procesarTarjeta
        ' sets them last and the change panel stays hidden for a card.
        ConfigurarDatosPago()
        'Mostrar los datos
        If _strTarjeta = strTarjetaEfectivo Then
            ComenzarVenta()
        Else
            ' Any method name other than cash, invoicing or invitation is treated as a card, and
            ' the change panel is hidden for it.
            If _strTarjeta <> strTarjetaFacturacion And _strTarjeta <> strTarjetaInvitacion Then
                CargarTarjeta(_strTarjeta)
            Else
                ComenzarVenta()
            End If
            pnCriterioVuelta.Visible = False
        End If

        ' These resets run after the method-specific setup, so every direct charge starts as a
        ' single, undivided payment.
        _blnCuentaDividida = False
        TotalizadorPagos = Nothing

        SetFocusTPV(fraEntrada)

        txtEntrada.Text = FormatearCifras()
    End Sub
#End Region

#Region "Carga de Tarjeta"

    Public Sub CargarTarjeta(ByVal strTarjeta As String)
        procesarTarjeta(strTarjeta)
    End Sub
#End Region

#Region "Configurando datos de Pago"

    Public Sub ConfigurarDatosPago()
        _blnVentaTarjeta = False
        _blnVentaCombinada = False
        _arlVentaCombinada.Clear()

        If _strTarjeta <> strTarjetaFacturacion Then
            _blnVentaTarjeta = False
        Else
            ' Only the invoicing method counts as a card sale at this point.
            _blnVentaTarjeta = True
        End If

        ' The change panel is shown only for sale movements; for other movement types its
        ' visibility is left as it was.
        If _strTipoMovimiento = strTipoMovimientoVenta Then
            pnCriterioVuelta.Visible = True
            Exit Sub
        End If
    End Sub

#End Region

#Region "Comienzo de Venta"

    Public Sub ComenzarVenta()
        ' The entry box and _dblEntrada both take the header's pending difference, so the full
        ' remaining amount is proposed.
        txtEntrada.Text = CStr(CabeceraPedido.Diferencia.ToString)
        _dblEntrada = CabeceraPedido.Diferencia

        ConfigurarDatosPago()
        pnCriterioVuelta.Visible = True

        txtEntrada.SelectAll()
    End Sub

#End Region

End Class
