Imports CynoRex.TPV.Net.Parametros

''' <summary>
''' What a collection hands to the card gateway and to the cash machine: the card part and the
''' cash part of the payments the collect screens leave in Venta.ImportesDePago.
''' </summary>
Partial Public Class Aplicacion

    ''' <summary>
    ''' The amount of the payments taken by card: payment methods flagged EsMoneda (the ones the
    ''' screens cap at the total and mark as paid through the gateway), other than the usual cash
    ''' method, the FENVOBEX mobile payment and the points.
    ''' </summary>
    Private Shared Function ImporteTarjeta(ByRef dttFormaPago As DataTable) As Double
        Dim dblImporte As Double = 0
        If Venta.ImportesDePago Is Nothing Then Return 0
        For Each drw As DataRow In Venta.ImportesDePago.Rows
            Dim strFormaDePago As String = "" & drw("FormaDePago").ToString
            If strFormaDePago = FormasDePago.Configuracion.strFormaDePagoHabitual OrElse strFormaDePago.ToUpper = "FENVOBEX" OrElse strFormaDePago = FormasDePago.Configuracion.strCodigoPuntos Then Continue For
            If IsDBNull(drw("Importe")) OrElse CDbl(drw("Importe")) = 0 Then Continue For
            Dim dtt As DataTable = VGSQL.TablaConParametros("SELECT * FROM FormasDePago WHERE FormaDePago=@p0", strFormaDePago)
            If dtt.Rows.Count > 0 AndAlso Not IsDBNull(dtt.Rows(0)("EsMoneda")) AndAlso CBool(dtt.Rows(0)("EsMoneda")) Then
                dblImporte += CDbl(drw("Importe"))
                dttFormaPago = dtt
            End If
        Next
        Return dblImporte
    End Function

    ''' <summary>The amount paid with the FENVOBEX mobile payment.</summary>
    Private Shared Function ImporteFENVOBEX() As Double
        Dim dblImporte As Double = 0
        If Venta.ImportesDePago Is Nothing Then Return 0
        For Each drw As DataRow In Venta.ImportesDePago.Rows
            If drw("FormaDePago").ToString.ToUpper = "FENVOBEX" AndAlso Not IsDBNull(drw("Importe")) Then dblImporte += CDbl(drw("Importe"))
        Next
        Return dblImporte
    End Function

    ''' <summary>
    ''' The cash due in the usual payment method, change already taken off (ImporteNuevo, as the
    ''' collect screen leaves it).
    ''' </summary>
    Private Shared Function ImporteEfectivo() As Double
        Dim dblImporte As Double = 0
        If Venta.ImportesDePago Is Nothing Then Return 0
        Dim strColumna As String = IIf(Venta.ImportesDePago.Columns.Contains("ImporteNuevo"), "ImporteNuevo", "Importe")
        For Each drw As DataRow In Venta.ImportesDePago.Rows
            If drw("FormaDePago").ToString = FormasDePago.Configuracion.strFormaDePagoHabitual AndAlso Not IsDBNull(drw(strColumna)) Then dblImporte += CDbl(drw(strColumna))
        Next
        Return Math.Round(dblImporte, Parametros.General.Empresa.intDecimalesImporte)
    End Function

    ''' <summary>
    ''' A cash machine takes the cash of a collection (or pays out the cash of a payment) in place
    ''' of the drawer. Nothing when the till has no machine or the origin moves no cash through it:
    ''' blnAtendido is then False and the drawer opens as usual.
    ''' </summary>
    Private Shared Function CobroConMaquinaDeEfectivo(ByVal strOrigen As String, ByRef blnAtendido As Boolean) As Boolean
        blnAtendido = False
        Dim blnSalida As Boolean = (strOrigen = "Pago" OrElse strOrigen = "SalidaFondos")
        If strOrigen = "UtilidadesAperturaDeCajon" AndAlso Cajon.Configuracion.blnIntegracionCashLogyPOS Then
            blnAtendido = True
            CASHLOGY.BackOffice()
            Return True
        End If
        Select Case strOrigen
            Case "Venta", "Cobro", "AlbaranCliente", "Encargo", "CobrosCuentasSeparadas", "Pago", "SalidaFondos"
            Case Else
                Return True
        End Select
        Dim dblEfectivo As Double = ImporteEfectivo()
        If dblEfectivo = 0 Then Return True
        If blnSalida Then dblEfectivo = -Math.Abs(dblEfectivo)

        If Cajon.Configuracion.blnIntegracionCashLogyPOS AndAlso Not blnSalida Then
            ' The fund movement screens pay out through the machine themselves (SacarDinero).
            blnAtendido = True
            Dim lOperacion As Long = 0
            If Venta.Cabecera IsNot Nothing AndAlso Venta.Cabecera.Rows.Count > 0 AndAlso Venta.Cabecera.Columns.Contains("NumeroDeDocumento") AndAlso Not IsDBNull(Venta.Cabecera.Rows(0)("NumeroDeDocumento")) Then lOperacion = CLng(Venta.Cabecera.Rows(0)("NumeroDeDocumento"))
            Return CASHLOGY.Cobrar(dblEfectivo, lOperacion)
        ElseIf Cajon.Configuracion.blnIntegracionCashGuard Then
            blnAtendido = True
            Return CASHGUARD.Cobrar(dblEfectivo)
        ElseIf Cajon.Configuracion.blnIntegracionDB2Cash Then
            blnAtendido = True
            Return Db2Cash.Cobrar(dblEfectivo)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Connects the till's cash machine at start, as each machine's class does it.
    ''' </summary>
    Public Shared Sub InicializarMaquinaDeEfectivo()
        Try
            If Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                CASHLOGY.Inicializar()
            ElseIf Cajon.Configuracion.blnIntegracionCashGuard Then
                CASHGUARD.Inicializar()
            ElseIf Cajon.Configuracion.blnIntegracionDB2Cash Then
                Db2Cash.Inicializar()
            End If
        Catch ex As Exception
            ErrorHandler("InicializarMaquinaDeEfectivo: " & ex.Message, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>Ends the session with the till's cash machine when the program closes.</summary>
    Public Shared Sub CerrarMaquinaDeEfectivo()
        Try
            If Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                CASHLOGY.Cerrar()
            ElseIf Cajon.Configuracion.blnIntegracionCashGuard Then
                CASHGUARD.Cerrar()
            End If
        Catch ex As Exception
            ErrorHandler("CerrarMaquinaDeEfectivo: " & ex.Message, SeveridadError.Informacion)
        End Try
    End Sub

End Class
