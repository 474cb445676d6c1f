Imports CynoRex.TPV.Net.Parametros

''' <summary>
''' The peripherals of this till (TPVPerifericos) behind the numbers the print and drawer
''' parameters name: each zone's dttTPVPeriferico (and the drawer's, scale's, customer display's
''' and scanner's tables) holds its row, and the OPOS devices among them are opened
''' (DispositivosOPOS) for DirectPrintHelper to use.
''' </summary>
Partial Public Class Aplicacion

    Public Shared Sub CargarPerifericos()
        Impresion.AlbaranCliente.dttTPVPeriferico = Periferico(Impresion.AlbaranCliente.intNumeroDePeriferico)
        Impresion.AlbaranTraspaso.dttTPVPeriferico = Periferico(Impresion.AlbaranTraspaso.intNumeroDePeriferico)
        Impresion.ArqueoDeCaja.dttTPVPeriferico = Periferico(Impresion.ArqueoDeCaja.intNumeroDePeriferico)
        Impresion.Cobros.dttTPVPeriferico = Periferico(Impresion.Cobros.intNumeroDePeriferico)
        Impresion.ControlHorario.dttTPVPeriferico = Periferico(Impresion.ControlHorario.intNumeroDePeriferico)
        Impresion.DiarioDeCaja.dttTPVPeriferico = Periferico(Impresion.DiarioDeCaja.intNumeroDePeriferico)
        Impresion.Etiquetas.dttTPVPeriferico = Periferico(Impresion.Etiquetas.intNumeroDePeriferico)
        Impresion.Existencias.dttTPVPeriferico = Periferico(Impresion.Existencias.intNumeroDePeriferico)
        Impresion.Factura.dttTPVPeriferico = Periferico(Impresion.Factura.intNumeroDePeriferico)
        Impresion.InicioDeDia.dttTPVPeriferico = Periferico(Impresion.InicioDeDia.intNumeroDePeriferico)
        Impresion.Inventario.dttTPVPeriferico = Periferico(Impresion.Inventario.intNumeroDePeriferico)
        Impresion.Mensajes.dttTPVPeriferico = Periferico(Impresion.Mensajes.intNumeroDePeriferico)
        Impresion.Menu.dttTPVPeriferico = Periferico(Impresion.Menu.intNumeroDePeriferico)
        Impresion.Pagos.dttTPVPeriferico = Periferico(Impresion.Pagos.intNumeroDePeriferico)
        Impresion.PedidoCliente.dttTPVPeriferico = Periferico(Impresion.PedidoCliente.intNumeroDePeriferico)
        Impresion.PedidoClienteDetalle.dttTPVPeriferico = Periferico(Impresion.PedidoClienteDetalle.intNumeroDePeriferico)
        Impresion.Presupuesto.dttTPVPeriferico = Periferico(Impresion.Presupuesto.intNumeroDePeriferico)
        Impresion.SalidaDeFondos.dttTPVPeriferico = Periferico(Impresion.SalidaDeFondos.intNumeroDePeriferico)
        Impresion.Ticket.dttTPVPeriferico = Periferico(Impresion.Ticket.intNumeroDePeriferico)
        Impresion.Vale.dttTPVPeriferico = Periferico(Impresion.Vale.intNumeroDePeriferico)
        Impresion.VentasPorArticulo.dttTPVPeriferico = Periferico(Impresion.VentasPorArticulo.intNumeroDePeriferico)
        Cajon.Configuracion.dttCajon = Periferico(Cajon.Configuracion.intNumeroDePeriferico)
        ' The scale, the customer display and the scanner: one not configured is an empty table,
        ' as their callers test Rows.Count before reading Rows(0).
        Balanza.Configuracion.dttBalanza = Periferico(Balanza.Configuracion.intNumeroDePeriferico, False)
        VisorCliente.Configuracion.dttVisor = Periferico(VisorCliente.Configuracion.intNumeroDePeriferico, False)
        Scanner.Configuracion.dttScanner = Periferico(Scanner.Configuracion.intNumeroDePeriferico, False)
        CargarBalanza()
        CargarVisorCliente()
    End Sub

    ''' <summary>
    ''' The scale object that weighing and zero/tare read for the scale's port: the COM scale of
    ''' BalanzaDLL (TipoPuerto "X", AVERY), the VCO window of a Mettler-Toledo ("X") or a serial
    ''' scale in obalanza (any other port but OPOS, whose scale Periferico has opened).
    ''' </summary>
    Private Shared Sub CargarBalanza()
        Dim dtt As DataTable = Balanza.Configuracion.dttBalanza
        If Not Activo(dtt) Then Exit Sub
        Select Case ("" & dtt.Rows(0)("TipoPuerto").ToString).ToUpper
            Case "O"
            Case "X"
                Select Case ("" & dtt.Rows(0)("NombreWin").ToString).ToUpper
                    Case "AVERY" : BalanzaDLL.InicializaBalanzaDLL()
                    Case "METTLERTOLEDO" : BalanzaMettlerToledo.AbrirVisor()
                End Select
            Case Else
                obalanza = New BalanzaHelperSerial(dtt)
        End Select
    End Sub

    ''' <summary>
    ''' The customer display's documents (VisorCliente parameters, templates in Informes) and the
    ''' tables of dsVisorCliente they are generated from, with the columns the sales and collect
    ''' screens fill (each value kept as they set it): the line sold, the totals, the start and the end messages.
    ''' </summary>
    Private Shared Sub CargarVisorCliente()
        Dim dtt As DataTable = VisorCliente.Configuracion.dttVisor
        If Not Activo(dtt) Then Exit Sub
        dsVisorCliente = New DataSet
        dttVisorClienteDetalle = dsVisorCliente.Tables.Add("Detalle")
        For Each strColumna As String In New String() {"Fecha", "Hora", "CodigoDeArticulo", "Descripcion", "PrecioVenta", "CantidadFacturada", "PorDescuento", "Importe"}
            dttVisorClienteDetalle.Columns.Add(strColumna, GetType(Object))
        Next
        dttVisorClienteTotales = dsVisorCliente.Tables.Add("Totales")
        For Each strColumna As String In New String() {"FechaHoraOperacion", "FechaOperacion", "HoraOperacion", "ImporteTotalVenta", "ImporteTotalVentaDivisa1", "ImporteCambio", "ImporteCambioDivisa1", "TotalLineas", "TotalUnidades"}
            dttVisorClienteTotales.Columns.Add(strColumna, GetType(Object))
        Next
        dttVisorInicio = dsVisorCliente.Tables.Add("Inicio")
        dttVisorInicio.Columns.Add("Mensaje", GetType(String))
        dttVisorFin = dsVisorCliente.Tables.Add("Fin")
        dttVisorFin.Columns.Add("Mensaje", GetType(String))
        oVisorClienteDocDetalle = New DocumentoTicket(strDirectorioInformes & VisorCliente.Configuracion.strFicheroDocumentoDetalle)
        oVisorClienteDocTotales = New DocumentoTicket(strDirectorioInformes & VisorCliente.Configuracion.strFicheroDocumentoTotales)
        oVisorInicio = New DocumentoTicket(strDirectorioInformes & VisorCliente.Configuracion.strFicheroDocumentoInicioVisor)
        oVisorFin = New DocumentoTicket(strDirectorioInformes & VisorCliente.Configuracion.strFicheroDocumentoFinVisor)
    End Sub

    ''' <summary>
    ''' The row of peripheral intNumero of this till; a number with no row gives one inactive row
    ''' (blnFilaInactiva), as the screens read Rows(0)("Activo") before printing.
    ''' </summary>
    Private Shared Function Periferico(ByVal intNumero As Integer, Optional ByVal blnFilaInactiva As Boolean = True) As DataTable
        Dim dtt As DataTable = VGSQL.TablaConParametros("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=@p0 AND NumeroDeCaja=@p1 AND NumeroDePeriferico=@p2", intNumeroDeTienda, intNumeroDeCaja, intNumero)
        For Each oColumna As DataColumn In dtt.Columns
            oColumna.ReadOnly = False
        Next
        If dtt.Rows.Count = 0 Then
            If Not blnFilaInactiva Then Return dtt
            Dim drw As DataRow = dtt.NewRow()
            drw("NumeroDeTienda") = intNumeroDeTienda
            drw("NumeroDeCaja") = intNumeroDeCaja
            drw("NumeroDePeriferico") = intNumero
            drw("Activo") = False
            dtt.Rows.Add(drw)
        ElseIf "" & dtt.Rows(0)("TipoPuerto").ToString = "O" AndAlso Activo(dtt) Then
            DispositivosOPOS.InicializaDispositivoOPOS(dtt)
        End If
        Return dtt
    End Function

    ''' <summary>Whether the peripheral's row exists and is active.</summary>
    Private Shared Function Activo(ByVal dtt As DataTable) As Boolean
        Return dtt.Rows.Count > 0 AndAlso Not IsDBNull(dtt.Rows(0)("Activo")) AndAlso CBool(dtt.Rows(0)("Activo"))
    End Function

End Class
