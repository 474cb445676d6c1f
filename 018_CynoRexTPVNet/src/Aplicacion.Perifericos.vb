Imports CynoRex.TPV.Net.Parametros

''' <summary>
''' The peripherals of this till (TPVPerifericos) behind the numbers the print and drawer
''' parameters name: each zone's dttTPVPeriferico (and the drawer's dttCajon) holds its row, and
''' the OPOS devices among them are opened (DispositivosOPOS) for DirectPrintHelper to use.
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
    End Sub

    ''' <summary>
    ''' The row of peripheral intNumero of this till; a number with no row gives one inactive row,
    ''' as the screens read Rows(0)("Activo") before printing.
    ''' </summary>
    Private Shared Function Periferico(ByVal intNumero As Integer) As DataTable
        Dim dtt As DataTable = VGSQL.TablaConParametros("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=@p0 AND NumeroDeCaja=@p1 AND NumeroDePeriferico=@p2", intNumeroDeTienda, intNumeroDeCaja, intNumero)
        For Each oColumna As DataColumn In dtt.Columns
            oColumna.ReadOnly = False
        Next
        If dtt.Rows.Count = 0 Then
            Dim drw As DataRow = dtt.NewRow()
            drw("NumeroDeTienda") = intNumeroDeTienda
            drw("NumeroDeCaja") = intNumeroDeCaja
            drw("NumeroDePeriferico") = intNumero
            drw("Activo") = False
            dtt.Rows.Add(drw)
        ElseIf "" & dtt.Rows(0)("TipoPuerto").ToString = "O" AndAlso Not IsDBNull(dtt.Rows(0)("Activo")) AndAlso CBool(dtt.Rows(0)("Activo")) Then
            DispositivosOPOS.InicializaDispositivoOPOS(dtt)
        End If
        Return dtt
    End Function

End Class
