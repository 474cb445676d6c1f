' Builds the data for printing a customer invoice from the sale held by the form and sends it to
' the fiscal printer, the invoice layout, an e-ticket address and optionally a run of labels.
' Lines of families listed in a parameter are first zeroed and the totals recalculated. The method
' then fills a single-row "General" table with dates, barcode, change and loyalty points, and adds
' reference and invoice tables to one DataSet. Only when the invoice and its detail tables load
' does it add tax, payment and gateway tables, negate values when annulling, translate and save
' the DataSet as XML, and render it. The shared layout file parameter may be swapped for a
' series-specific one and is restored in the Finally block.
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports CynoRex.Win.UserInterface
Imports CynoRex.Win.Helpers.DAL.CacheTabla
Imports CynoRex.TPV.Net.PasarelaPago
Imports CynoRex.Win.Helpers.Formularios
Imports CynoRex.Helpers.BaseDeDatos

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' blnImprimirAPeriferico must be True for the layout to be printed or previewed on the invoice
    ''' peripheral. bAnulandoFactura negates detail quantities and amounts, the invoice total and
    ''' the units, fills Aviso and adds a suffix to the exported report name. sObservaciones is
    ''' passed to Tablas.FacturaCliente. Exceptions raised inside the Try block are shown in a
    ''' message box and are not rethrown.
    ''' </summary>
    Public Sub BaseImprimirFactura(ByVal blnImprimirAPeriferico As Boolean, Optional ByVal bAnulandoFactura As Boolean = False, Optional ByVal sObservaciones As String = "")

        ' The DataSet name becomes the root element of the XML files written later. Every table is
        ' looked up by name ("General", "Cliente", "Factura", "DetalleFacturasCliente",
        ' "SeriesDocumentos"), so the TableName set on each table added here matters.
        Dim dtt As DataTable, dr As DataRow, dts As DataSet = New DataSet("FacturaClientes"), dttImpuestos As DataTable, dttImpuestosFacturado As DataTable, dttRecargoImpuestos As DataTable
        Dim intI As Integer, intN As Integer, strFamiliaNoImprimir As String, strVal As String, strDetalleFacturasArticulos As String
        Dim dttDirEnviosCliente As DataTable, dttSeriesDocs As DataTable
        Dim intAnio As Integer, strSerieFactura As String, intNumeroFactura As Integer

        ' Reset to the default cursor in the Finally block.
        Me.Cursor = Cursors.WaitCursor

        Dim strBarras As String, strFicheroImagenBarcode As String, bOk As Boolean

        ' Becomes the single-row "General" table holding per-print values that no stored table
        ' has.
        Dim dttCabFactura As New DataTable()
        Dim dttPasarela As New DataTable()

        'buscamos si en la venta actual tenemos algún artículo de una familia que en el parámetro FamiliasConImportes0EnEstadisticas indica que no contabilizan en estadísticas, para en ese caso ponerle el importe la precio de venta a 0. Los que ya lo estén dejarlos.
        'esto se hace así porque hay productos (Ej. Parcela) que llevan descuento cara al cliente, pero cara a estadísticas deben verse por el PVP
        If Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0 Then
            ' Each sale line costs one lookup of its article's family. A match zeroes the four
            ' price fields and recalculates the totals at once, so later steps read totals that
            ' already leave those lines out.
            For intI = 0 To Venta.Lineas.Rows.Count - 1
                ' The query returns '' for a NULL family. Quotes in the article code are doubled
                ' so the code remains a valid SQL literal.
                strFamiliaNoImprimir = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Familia IS NULL THEN '' ELSE Familia END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Venta.Lineas.Rows(intI)("CodigoDeArticulo").ToString(), "'", "''") & "'", True)
                ' The family is wrapped in commas before the search, so the list must start and
                ' end with a comma. With ",1,3,7,", family "3" matches because ",3," is found,
                ' while family "13" does not, since ",13," is absent.
                If Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0 AndAlso InStr(Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas, "," & strFamiliaNoImprimir & ",") > 0 Then
                    Venta.Lineas.Rows(intI)("PrecioVenta") = 0
                    Venta.Lineas.Rows(intI)("Importe") = 0
                    Venta.Lineas.Rows(intI)("ImporteBase") = 0
                    Venta.Lineas.Rows(intI)("ImporteVenta") = 0
                    'hay que hacer un recalculototales de la venta para que quede calculado el total incluyendo todo el recargo de equivalencia, impuestos, etc...
                    Aplicacion.Venta.CalculaTotales()
                End If
            Next
        End If

        ' These column names are the fields the ticket and report layouts bind to.
        dttCabFactura.Columns.Add("FechaHoraOperacion", GetType(String))
        dttCabFactura.Columns.Add("FechaOperacion", GetType(String))
        dttCabFactura.Columns.Add("PosicionCinta", GetType(Long))
        dttCabFactura.Columns.Add("HoraOperacion", GetType(String))
        dttCabFactura.Columns.Add("TotalUnidades", GetType(Double))
        dttCabFactura.Columns.Add("Aviso", GetType(String))
        dttCabFactura.Columns.Add("CB", GetType(String))
        dttCabFactura.Columns.Add("NumeroDeDocumento", GetType(String))
        dttCabFactura.Columns.Add("ImporteCambio", GetType(Double))
        dttCabFactura.Columns.Add("ImporteCambioDivisa1", GetType(Double))
        dttCabFactura.Columns.Add("ImportePuntos", GetType(Double))
        dttCabFactura.Columns.Add("PuntosAcumulados", GetType(Long))
        dttCabFactura.Columns.Add("PuntosDeLaVenta", GetType(Long))
        dttCabFactura.Columns.Add("PuntosTotalesAcumulados", GetType(Long))
        dttCabFactura.Columns.Add("PuntosDeLaVentaNoFidelizacion", GetType(Long))

        dr = dttCabFactura.NewRow
        ' FechaHoraOperacion uses the application date format followed by a 24-hour time. The date
        ' and time columns are strings, not DateTime values.
        dr("FechaHoraOperacion") = Now.ToString(Aplicacion.sFormatoFecha & " HH:mm:ss")
        dr("FechaOperacion") = Now.ToString(Aplicacion.sFormatoFecha)
        dr("HoraOperacion") = Now.ToString("HH:mm:ss")
        ' The same control-tape position feeds the barcode in CB below.
        dr("PosicionCinta") = lngUltimaPosicionCinta
        dr("TotalUnidades") = Aplicacion.Venta.TotalUnidades
        dr("Aviso") = ""
        dr("NumeroDeDocumento") = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
        ' The barcode comes from the invoice document type, the till number and the tape position.
        dr("CB") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.GenerarCodigoBarrasTPV(TipoDocumento.TPVFactura, Aplicacion.intNumeroDeCaja, lngUltimaPosicionCinta)
        ' The change shown is net of voucher change. For example, a change of 10 with 4 given in
        ' vouchers shows 6.
        dr("ImporteCambio") = Venta.ImporteCambio - Venta.ImporteCambioVales
        ' The same net change, converted to the secondary currency and rounded to the company's
        ' DecimalesImporte. A factor of 1.1 on 6 gives 6.6.
        dr("ImporteCambioDivisa1") = Math.Round((Venta.ImporteCambio - Venta.ImporteCambioVales) * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        ' For customers with GenerarChequeRegalo set, this sale's points are not added. Otherwise
        ' they are added times MultiplicadorPuntos, which counts as 1 when null. With 100 stored,
        ' 20 used, 5 earned and a multiplier of 2, the result is 100 - 20 + 10 = 90.
        If CBool(Not (Venta.Cliente.Rows(0)("GenerarChequeRegalo") Is System.DBNull.Value)) AndAlso CBool(Venta.Cliente.Rows(0)("GenerarChequeRegalo")) Then
            dr("PuntosAcumulados") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cabecera.Rows(0)("CodigoDeCliente"), False) - iPuntosUtilizados
        Else
            dr("PuntosAcumulados") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cabecera.Rows(0)("CodigoDeCliente"), False) - iPuntosUtilizados + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0)("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0)("MultiplicadorPuntos")))
        End If
        ' Must run after PuntosAcumulados is set, because the amount is derived from that value.
        dr("ImportePuntos") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.ImporteSegunPuntos(dr("PuntosAcumulados"))
        dr("PuntosDeLaVenta") = iPuntosDeLaVenta
        'hay que meter en el Cíclope los puntos que se acumulan en un cliente no fidelizado a la tarjeta porque le han dado puntos del 5%
        If iPuntosDeLaVenta = 0 Then
            dr("PuntosDeLaVentaNoFidelizacion") = Aplicacion.Venta.CalculoPuntosVenta()
        End If

        Dim intPuntosBELTALIX As Integer
        'calculo de puntos acumulados totales porque hay sitios donde hay puntos corporativos
        If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0)("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") AndAlso CBool(Not (Venta.Cliente.Rows(0)("Tienda") Is System.DBNull.Value)) AndAlso (Venta.Cliente.Rows(0)("Tienda") = Aplicacion.intNumeroDeTienda OrElse Venta.Cliente.Rows(0)("Tienda") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.ObtenerNumeroTiendaParametroEmpresa) Then
            intPuntosBELTALIX = 1
        Else
            intPuntosBELTALIX = 0
        End If

        ' The corporate total path also needs GenerarChequeRegalo to be set on the customer. The
        ' sale points passed in are already multiplied, with 1 used for a null multiplier.
        If CBool(intPuntosBELTALIX) AndAlso CBool(Not (Venta.Cliente.Rows(0)("GenerarChequeRegalo") Is System.DBNull.Value)) AndAlso CBool(Venta.Cliente.Rows(0)("GenerarChequeRegalo")) Then
            dr("PuntosTotalesAcumulados") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PuntosTotalesAcumuladosClienteBELTALIX(Venta.Cabecera.Rows(0)("CodigoDeCliente"), Venta.Cliente.Rows(0)("TarjetaFidelizacion"), iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0)("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0)("MultiplicadorPuntos")))
            ' A result of -1 from the BELTALIX call means no total was obtained. The local formula
            ' is then used and adds the sale points.
            If dr("PuntosTotalesAcumulados") = -1 Then dr("PuntosTotalesAcumulados") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PuntosTotalesAcumuladosCliente(Venta.Cabecera.Rows(0)("CodigoDeCliente")) - iPuntosUtilizados + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0)("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0)("MultiplicadorPuntos")))
        Else

            ' Unlike PuntosAcumulados, the local total adds the sale points even when
            ' GenerarChequeRegalo is set.
            dr("PuntosTotalesAcumulados") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PuntosTotalesAcumuladosCliente(Venta.Cabecera.Rows(0)("CodigoDeCliente")) - iPuntosUtilizados + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0)("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0)("MultiplicadorPuntos")))
        End If
        dttCabFactura.Rows.Add(dr)
        dttCabFactura.TableName = "General"


        dts.Tables.Add(dttCabFactura)

        ' The invoice key is number, series and the current year. The detail and invoice tables
        ' below are loaded with it.
        intNumeroFactura = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
        strSerieFactura = Venta.Cabecera.Rows(0)("SerieDocumento")
        intAnio = Now.Year

        Dim dttClientePedCli As DataTable

        ' The customer is read again from Clientes. Its code decides below whether the default
        ' customer's data or the real customer's data goes into the "Cliente" table.
        dttClientePedCli = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente"), False, True)

        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa())
        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))
        ' Tablas.Cliente(-1) is used for the configured default customer instead of its real code.
        If CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") = dttClientePedCli.Rows(0)("CodigoDeCliente") Then
            dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(-1))
        Else
            dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(dttClientePedCli.Rows(0)("CodigoDeCliente")))
        End If
        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0)("Vendedor")))

        ' The parked sale is matched on store, the sale's Mesa, till and current section. Quotes
        ' in the section id are doubled. The result becomes the "Cabecera" table.
        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND NumeroDeCaja=" & _
                                  Aplicacion.intNumeroDeCaja & " AND SeccionId='" & Replace(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SeccionActual(), "'", "''") & "'", False, True)
        dtt.TableName = "Cabecera"

        dts.Tables.Add(dtt)

        ' These two calls must add the tables named "DetalleFacturasCliente" and "Factura" checked
        ' next.
        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.DetalleFacturas(intAnio, strSerieFactura, intNumeroFactura, ""))
        dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.FacturaCliente(intAnio, strSerieFactura, intNumeroFactura, sObservaciones))

        ' When either table is absent, nothing further runs: no XML is written and nothing is
        ' printed or sent.
        If dts.Tables("Factura") IsNot Nothing AndAlso dts.Tables("DetalleFacturasCliente") IsNot Nothing Then

            ' A null transport agency on the customer still adds the agency table, built from an
            ' empty code.
            If dts.Tables("Cliente").Rows(0)("AgenciaDeTransporte") IsNot DBNull.Value Then
                dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(dts.Tables("Cliente").Rows(0)("AgenciaDeTransporte")))
            Else
                dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(""))
            End If

            ' The customer's usual shipping address. It may hold no rows, and the table is added
            ' either way.
            dttDirEnviosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=" & dts.Tables("Cliente").Rows(0)("CodigoDeCliente"), False, True)
            dttDirEnviosCliente.TableName = "DireccionEnvio"
            dts.Tables.Add(dttDirEnviosCliente)

            ' Quotes in the series are doubled. The copy added here is read later for SufijoRpt
            ' through Rows(0).
            dttSeriesDocs = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
            dttSeriesDocs.TableName = "SeriesDocumentos"
            dts.Tables.Add(dttSeriesDocs.Copy())

            'para sacar el Cobrado en la factura
            Venta.ImportesDePago.TableName = "ImportesDePago"
            ' Adding a copy keeps the sale's own payment table out of dts, which is cleared at the
            ' end.
            dts.Tables.Add(Venta.ImportesDePago.Copy())

            'miramos si la venta es cuadrada con los importes de Ivas
            ComprobarCuadresIvas(Venta.ImporteTotalVenta)
            ' The full tax breakdown, including zero-tax rows, taken after ComprobarCuadresIvas
            ' has run on the sale total.
            dttImpuestosFacturado = Venta.Impuestos.Copy()
            dttImpuestosFacturado.TableName = "LiquidacionImpuestos"
            dts.Tables.Add(dttImpuestosFacturado)

            ' Clone copies only the schema. Impuestos holds rows with tax other than zero and
            ' RecargoImpuestos rows with surcharge other than zero (negative on a refund), so zero
            ' rows are only in LiquidacionImpuestos.
            dttImpuestos = Venta.Impuestos.Clone()
            ' Rows are copied whole through ItemArray, which works because Clone gave the same
            ' columns in the same order.
            For intI = 0 To Venta.Impuestos.Rows.Count - 1
                If Venta.Impuestos.Rows(intI)("ImporteImpuestos") <> 0 Then
                    dr = dttImpuestos.NewRow
                    dr.ItemArray = Venta.Impuestos.Rows(intI).ItemArray
                    dttImpuestos.Rows.Add(dr)
                End If
            Next
            ' Columns are removed only after the rows are copied. Removing them first would leave
            ' fewer columns than ItemArray values.
            dttImpuestos.Columns.Remove(dttImpuestos.Columns("RecargoEquivalencia"))
            dttImpuestos.Columns.Remove(dttImpuestos.Columns("DescripcionRecargo"))
            dttImpuestos.Columns.Remove(dttImpuestos.Columns("ImporteRecargoImpuestos"))
            dttImpuestos.TableName = "Impuestos"

            dts.Tables.Add(dttImpuestos)


            ' Same pattern as the tax table: rows with a surcharge other than zero are kept, then
            ' the tax-rate columns are dropped.
            dttRecargoImpuestos = Venta.Impuestos.Clone()
            For intI = 0 To Venta.Impuestos.Rows.Count - 1
                If Venta.Impuestos.Rows(intI)("ImporteRecargoImpuestos") <> 0 Then
                    dr = dttRecargoImpuestos.NewRow
                    dr.ItemArray = Venta.Impuestos.Rows(intI).ItemArray
                    dttRecargoImpuestos.Rows.Add(dr)
                End If
            Next
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("Valor"))
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("DescripcionImpuesto"))
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("ImporteImpuestos"))
            dttRecargoImpuestos.TableName = "RecargoImpuestos"

            dts.Tables.Add(dttRecargoImpuestos)

            ' One string column for each field of a card gateway receipt, read by the layouts as
            ' "PasarelaPago".
            dttPasarela.Columns.Add("TCOD", GetType(String))
            dttPasarela.Columns.Add("FechaOperacion", GetType(String))
            dttPasarela.Columns.Add("HoraOperacion", GetType(String))
            dttPasarela.Columns.Add("Autorizacion", GetType(String))
            dttPasarela.Columns.Add("Operacion", GetType(String))
            dttPasarela.Columns.Add("RespuestaHost", GetType(String))
            dttPasarela.Columns.Add("Tarjeta", GetType(String))
            dttPasarela.Columns.Add("Caducidad", GetType(String))
            dttPasarela.Columns.Add("NComercio", GetType(String))
            dttPasarela.Columns.Add("ModoAutorizacion", GetType(String))
            dttPasarela.Columns.Add("ModoEntrada", GetType(String))
            dttPasarela.Columns.Add("PedirFirma", GetType(String))
            dttPasarela.Columns.Add("TipoPasarela", GetType(String))
            dttPasarela.Columns.Add("FENVOBEX", GetType(String))

            ' One gateway row is always added so the report has values to bind. A gateway name
            ' matched by no Case leaves every column but FENVOBEX as DBNull.
            dr = dttPasarela.NewRow
            ' Gateway data is copied only when the sale was charged through a gateway and the
            ' store has one configured. Every branch reads its values from PayLINK.
            If Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0)("PasarelaPago") Is System.DBNull.Value Then
                Select Case Aplicacion.dttTienda.Rows(0)("PasarelaPago")
                    ' This gateway keeps the card expiry date, always asks for a signature ("S")
                    ' and leaves the mode fields and type empty.
                    Case "PayLINK"
                        dr("TCOD") = PayLINK.TCOD
                        dr("FechaOperacion") = PayLINK.Fecha
                        dr("HoraOperacion") = PayLINK.Hora
                        dr("Autorizacion") = PayLINK.NAutorizacion
                        dr("Operacion") = PayLINK.NOperacion
                        dr("RespuestaHost") = PayLINK.RespuestaHost
                        dr("Tarjeta") = PayLINK.TarjetaOculto
                        dr("Caducidad") = PayLINK.FechaCaducidad
                        dr("NComercio") = PayLINK.NComercio
                        dr("TipoPasarela") = ""
                        dr("ModoAutorizacion") = ""
                        dr("ModoEntrada") = ""
                        dr("PedirFirma") = "S"
                    ' These three names share one branch labelled "EMV". It has no expiry date,
                    ' and the signature flag comes from the gateway.
                    Case "PayLINK EMV", "ConexFlow", "Kiosk GM Vending"
                        dr("TCOD") = PayLINK.TCOD
                        dr("FechaOperacion") = PayLINK.Fecha
                        dr("HoraOperacion") = PayLINK.Hora
                        dr("Autorizacion") = PayLINK.NAutorizacion
                        dr("Operacion") = PayLINK.NOperacion
                        dr("RespuestaHost") = PayLINK.RespuestaHost
                        dr("Tarjeta") = PayLINK.TarjetaOculto
                        dr("Caducidad") = ""
                        dr("NComercio") = PayLINK.NComercio
                        dr("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        dr("ModoEntrada") = PayLINK.ModoEntrada
                        dr("PedirFirma") = PayLINK.PedirFirma
                        dr("TipoPasarela") = "EMV"
                    ' Same fields as the EMV branch, with the expiry date added and its own type
                    ' label.
                    Case "Sipec"
                        dr("TCOD") = PayLINK.TCOD
                        dr("FechaOperacion") = PayLINK.Fecha
                        dr("HoraOperacion") = PayLINK.Hora
                        dr("Autorizacion") = PayLINK.NAutorizacion
                        dr("Operacion") = PayLINK.NOperacion
                        dr("RespuestaHost") = PayLINK.RespuestaHost
                        dr("Tarjeta") = PayLINK.TarjetaOculto
                        dr("Caducidad") = PayLINK.FechaCaducidad
                        dr("NComercio") = PayLINK.NComercio
                        dr("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        dr("ModoEntrada") = PayLINK.ModoEntrada
                        dr("PedirFirma") = PayLINK.PedirFirma
                        dr("TipoPasarela") = "Sipec"
                    ' Neither the host response nor the expiry date is printed for this type.
                    Case "Sipay Plus"
                        dr("TCOD") = PayLINK.TCOD
                        dr("FechaOperacion") = PayLINK.Fecha
                        dr("HoraOperacion") = PayLINK.Hora
                        dr("Autorizacion") = PayLINK.NAutorizacion
                        dr("Operacion") = PayLINK.NOperacion
                        dr("RespuestaHost") = ""
                        dr("Tarjeta") = PayLINK.TarjetaOculto
                        dr("Caducidad") = ""
                        dr("NComercio") = PayLINK.NComercio
                        dr("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        dr("ModoEntrada") = PayLINK.ModoEntrada
                        dr("PedirFirma") = PayLINK.PedirFirma
                        dr("TipoPasarela") = "Sipay Plus"
                End Select
            Else
                ' With no gateway charge, every column gets an empty string so the layout receives
                ' no DBNull values.
                dr("TCOD") = ""
                dr("FechaOperacion") = ""
                dr("HoraOperacion") = ""
                dr("Autorizacion") = ""
                dr("Operacion") = ""
                dr("RespuestaHost") = ""
                dr("Tarjeta") = ""
                dr("Caducidad") = ""
                dr("NComercio") = ""
                dr("ModoAutorizacion") = ""
                dr("ModoEntrada") = ""
                dr("PedirFirma") = ""
                dr("TipoPasarela") = ""
            End If
            ' FENVOBEX is filled whenever the sale was paid through a gateway and a reference exists,
            ' whichever gateway is configured.
            If Aplicacion.blnCobradoConPasarelaPago AndAlso PayLINK.SEQRersReference IsNot Nothing AndAlso PayLINK.SEQRersReference <> "" Then
                ' SEQRersReference is read from PayLINK whatever gateway name is configured.
                dr("FENVOBEX") = PayLINK.SEQRersReference
            Else
                dr("FENVOBEX") = ""
            End If
            dttPasarela.Rows.Add(dr)
            dttPasarela.TableName = "PasarelaPago"
            dts.Tables.Add(dttPasarela)

            ' Negation happens before translation and the XML write, so the saved file and every
            ' output show negative quantities, amounts and total.
            If bAnulandoFactura Then
                For intI = 0 To dts.Tables("DetalleFacturasCliente").Rows.Count - 1
                    dts.Tables("DetalleFacturasCliente").Rows(intI)("Cantidad") = dts.Tables("DetalleFacturasCliente").Rows(intI)("Cantidad") * -1
                    dts.Tables("DetalleFacturasCliente").Rows(intI)("Importe") = dts.Tables("DetalleFacturasCliente").Rows(intI)("Importe") * -1
                Next
                ' Units are negated from the sale's running total rather than from the value
                ' stored in the row.
                dts.Tables("General").Rows(0)("TotalUnidades") = Aplicacion.Venta.TotalUnidades * -1
                dts.Tables("Factura").Rows(0)("Total") = dts.Tables("Factura").Rows(0)("Total") * -1
                ' Aviso holds the translated words for annulment and invoice in upper case, two
                ' spaces, then number, " - " and series. Number 125 with series "A" ends in "125 -
                ' A".
                dts.Tables("General").Rows(0)("Aviso") = Aplicacion.CadenaTraducida("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducida("Generico", "Factura", False).ToUpper & "  " & dts.Tables("Factura").Rows(0)("Numero") & " - " & dts.Tables("Factura").Rows(0)("Serie")
            End If

            ' The rates table is added only when changing rates is allowed, and it is built from
            ' the detail rows.
            If (Parametros.Especiales.Clientes.blnPermitirCambiarTarifas) Then dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tarifas(dts.Tables("DetalleFacturasCliente")))

            ' The string returned here is passed to Tablas.Articulos. The table that call returns
            ' is added to dts.
            strDetalleFacturasArticulos = CynoRex.TPV.Net.Helpers.DAL.Tablas.DetalleFacturasArticulos(intAnio, strSerieFactura, intNumeroFactura)
            dts.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Articulos("DetalleFacturaCliente", strDetalleFacturasArticulos))

            ' Traducir runs over the finished DataSet before it is saved and rendered, so both see
            ' its result.
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dts)

            ' WriteSchema stores column types along with the data. The file has a fixed name and
            ' is overwritten on each invoice.
            dts.WriteXml(Aplicacion.strDirectorioDatos & "Factura.xml", XmlWriteMode.WriteSchema)

            Dim strFichero As String
            ' The shared layout name is saved before any change. The Finally block puts it back
            ' even after an early Exit Sub or an exception.
            Dim strFicheroOriginal As String = CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento
            ' The series layout applies only when SufijoRpt is non-null and non-empty and the
            ' first listing name contains a dot.
            If Not dts.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") Is DBNull.Value AndAlso dts.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") <> "" AndAlso InStr(CynoRex.TPV.Net.Parametros.Impresion.Factura.strListadoDocumento(0), ".") > 0 Then
                strFichero = CynoRex.TPV.Net.Parametros.Impresion.Factura.strListadoDocumento(0)
                ' A series with SufijoRpt uses its own layout: the suffix goes before the first
                ' dot of the listing name, so "Factura.rpt" with "B" becomes "FacturaB.rpt". A
                ' name without a dot keeps the current layout.
                strFichero = Aplicacion.strDirectorioInformes & Mid(strFichero, 1, InStr(strFichero, ".") - 1) & dts.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") & Mid(strFichero, InStr(strFichero, "."))
                ' strFicheroDocumento is a shared parameter, so it is restored once this print
                ' ends. If the file is missing, the current layout is kept.
                If File.Exists(strFichero) Then CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento = strFichero
            End If

            ' bOk becomes True only when the OPOS fiscal print succeeds. In that case the layout
            ' print below is skipped, since both print paths require Not bOk.
            Try
                bOk = False
                ' A fiscal printer type matched by neither case skips fiscal output altogether.
                Select Case CynoRex.TPV.Net.Parametros.Impresion.Ticket.intTipoImpresoraFiscal
                    Case Constantes.TipoImpresoraFiscal.Talleres 'texto fichero plano
                        ' The flat-file branch writes only when a path is set. It never sets bOk,
                        ' so the normal layout print still follows.
                        If CynoRex.TPV.Net.Parametros.Impresion.Ticket.strRutaImpresoraFiscal <> "" Then
                            'Escribir en fichero
                            strBarras = ""
                            ' The file name is built from store, till and document number. Store
                            ' 2, till 1 and document 345 give "\T2C1_F345.bon" under the fiscal
                            ' path.
                            strFicheroImagenBarcode = CynoRex.TPV.Net.Parametros.Impresion.Ticket.strRutaImpresoraFiscal & "\T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "_F" & dts.Tables("General").Rows(0)("NumeroDeDocumento") & ".bon"

                            ' Each detail line gives "%", up to 12 characters of the code, "^" and
                            ' up to 20 characters of the description. Then come price times 100
                            ' and quantity times 1000, each cut to 8 characters, and "^1^".
                            For intI = 0 To dts.Tables("DetalleFacturasCliente").Rows.Count - 1
                                If strBarras.Length > 0 Then strBarras = strBarras & vbCrLf
                                strBarras = strBarras & "%" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("CodigoDeArticulo"), 1, 12) & "^" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("Descripcion"), 1, 20)
                                ' When the quantity is negative, both price and quantity are
                                ' multiplied by -1. Price -2.5 with quantity -3 writes
                                ' "^250^3000^1^".
                                If dts.Tables("DetalleFacturasCliente").Rows(intI)("Cantidad") < 0 Then
                                    strBarras = strBarras & "^" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("PrecioVenta") * 100 * -1, 1, 8) & "^" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("Cantidad") * 1000 * -1, 1, 8) & "^1^"
                                Else
                                    strBarras = strBarras & "^" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("PrecioVenta") * 100, 1, 8) & "^" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("Cantidad") * 1000, 1, 8) & "^1^"
                                End If
                                ' A discount adds a separate line with the percentage times 100,
                                ' cut to 4 characters. A 12.5 discount writes "#P-1250".
                                If dts.Tables("DetalleFacturasCliente").Rows(intI)("PorDescuento") > 0 Then
                                    strBarras = strBarras & vbCrLf & "#P-" & Mid(dts.Tables("DetalleFacturasCliente").Rows(intI)("PorDescuento") * 100, 1, 4)
                                End If
                            Next

                            ' Each payment adds a line coded E1 for the habitual payment form, E2
                            ' for the habitual card form and E3 for any other form, followed by
                            ' the formatted amount.
                            For intI = 0 To Venta.ImportesDePago.Rows.Count - 1
                                ' The amount with a point and two decimals: 12.5 gives "12.50" and
                                ' 0.05 gives ".05". The value reaches the fiscal file in that form.
                                strVal = CDec(Venta.ImportesDePago.Rows(intI)("ImporteDivisaOrigen")).ToString("#.00", System.Globalization.CultureInfo.InvariantCulture)

                                If Venta.ImportesDePago.Rows(intI)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                    strBarras = strBarras & vbCrLf & "#E1" & strVal
                                ElseIf Venta.ImportesDePago.Rows(intI)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual Then
                                    strBarras = strBarras & vbCrLf & "#E2" & strVal
                                Else
                                    strBarras = strBarras & vbCrLf & "#E3" & strVal
                                End If
                            Next

                            ' Creates the file when it does not exist. WriteAllText with append
                            ' False then replaces its contents, using the system default encoding.
                            If File.Exists(strFicheroImagenBarcode) = False Then
                                Dim fs As FileStream = File.Create(strFicheroImagenBarcode)
                                fs.Close()
                            End If

                            My.Computer.FileSystem.WriteAllText(strFicheroImagenBarcode, strBarras, False, System.Text.Encoding.Default)
                        End If
                    ' An OPOS error is only shown. bOk stays False, so the layout print below
                    ' still runs.
                    Case Constantes.TipoImpresoraFiscal.Opos 'TPV OPOS
                        Try
                            DispositivosOPOS.ImprimirTicket(dts, "F")
                            bOk = True
                        Catch ex As Exception
                            MsgBox("ERROR mandando impresion linea a fiscal: " & ex.Message)
                        End Try

                End Select

                ' blnFormatoTicket selects a line-based DocumentoTicket. Otherwise a
                ' DocumentoInforme report is used, and that report is also exported to a file.
                If CynoRex.TPV.Net.Parametros.Impresion.Factura.blnFormatoTicket Then
                    ' strFicheroDocumento may now be the series-specific layout chosen above.
                    Dim Doc As New DocumentoTicket(CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento)
                    Doc.Generar(dts)

                    Dim alOk As ArrayList

                    ' The generated lines are cloned into alTicketUltimaImpresion, and the
                    ' original list is appended to the control tape file.
                    alOk = Doc.ArrayTicket
                    alTicketUltimaImpresion = CType(alOk.Clone, ArrayList)
                    CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, alOk)

                    'comprobamos si hay que mandar el eTicket adonde debe de ir el documento Doc
                    If CynoRex.TPV.Net.Parametros.Impresion.Ticket.blneTicket AndAlso Venta.sEticket <> "" Then
                        ' The e-ticket is sent before any printing. When printing is not also
                        ' requested, the tables are cleared and the method leaves here, skipping
                        ' the label prompt.
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.EnviareFactura(Venta.sEticket, dts)
                        If Not Venta.blnEticketTbImprimir Then
                            dts.Tables.Clear()
                            'devolvemos el control del formulario a la caja
                            Exit Sub
                        End If
                    End If

                    ' Printing needs three things: the invoice peripheral is active, the caller
                    ' asked for it, and the fiscal OPOS print did not succeed. DocumentoImpreso is
                    ' set only on this path.
                    If CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows(0)("Activo") AndAlso blnImprimirAPeriferico AndAlso Not bOk Then
                        'ponemos al Documento que está documento generado
                        Venta.Cabecera.Rows(0)("DocumentoImpreso") = True
                        If CynoRex.TPV.Net.Parametros.Impresion.Factura.blnVistaPreliminar = False Then
                            'Debemos de imprimirlo todas las veces
                            'Imprimimos
                            If Parametros.General.Configuracion.blnCopiaAdicionalACredito AndAlso Venta.ImporteACredito > 0 Then
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1, CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico)
                            ElseIf Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0)("PasarelaPago") Is System.DBNull.Value AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnCopiaAdicionalPasarelaPago AndAlso Aplicacion.dttTienda.Rows(0)("PasarelaPago") <> "Kiosk GM Vending" Then
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1, CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico)
                            Else
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias, CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico)
                            End If
                        Else
                            ' With preview enabled, the viewer gets the ticket lines and a copy
                            ' count worked out by the same rules.
                            Dim Visor As New VisorTicket
                            With Visor
                                .EsTicket = False
                                .EsPresentacionPreliminar = True

                                If Parametros.General.Configuracion.blnCopiaAdicionalACredito AndAlso Venta.ImporteACredito > 0 Then
                                    .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1
                                ElseIf Aplicacion.blnCobradoConPasarelaPago AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnCopiaAdicionalPasarelaPago AndAlso Aplicacion.dttTienda.Rows(0)("PasarelaPago") <> "Kiosk GM Vending" Then
                                    .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1
                                Else
                                    .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias
                                End If

                                .Ticket = alOk
                                'Ticket won´t be shown
                                .pnbRecuperar.Visible = False
                                .pnbRecuperarNeg.Visible = False

                                ' ShowDialog blocks until the viewer closes, and the viewer is
                                ' disposed right after.
                                .ShowDialog()
                                .Dispose()
                            End With
                        End If
                    End If
                Else
                    ' The report is bound to the DataSet and the invoice peripheral.
                    ' ActivarFormulasInforme is called before Generar.
                    Dim Doc As New DocumentoInforme(CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico)
                    Doc.ActivarFormulasInforme()

                    Doc.Generar(dts)

                    Dim strRutaInforme As String
                    ' Name pattern: T<store>C<till>P<tape position>_<printed-document name>, plus
                    ' "_" and the translated annulment word when annulling, then ".rpt". Store 2,
                    ' till 1, position 57 and name "Fac" give "T2C1P57_Fac.rpt".
                    strRutaInforme = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & Venta.Cabecera.Rows(0)("PosicionCinta") & "_" & CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumentoImpreso & CStr(IIf(bAnulandoFactura, "_" & Aplicacion.CadenaTraducida("General", "Anulacion", False).ToUpper, "")) & ".rpt"
                    strRutaInforme = CynoRex.TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strRutaInforme

                    ' The path is kept in strUltimoFicheroImpreso before the export runs.
                    strUltimoFicheroImpreso = strRutaInforme
                    Doc.ExportToRPT(strRutaInforme)

                    'comprobamos si hay que mandar el eTicket adonde debe de ir el documento Doc
                    If CynoRex.TPV.Net.Parametros.Impresion.Ticket.blneTicket AndAlso Venta.sEticket <> "" Then
                        ' As in the ticket branch, e-ticket-only sales clear the tables and leave
                        ' here. The report has already been exported by this point.
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.EnviareFactura(Venta.sEticket, dts)
                        If Not Venta.blnEticketTbImprimir Then
                            dts.Tables.Clear()
                            'devolvemos el control del formulario a la caja
                            Exit Sub
                        End If
                    End If

                    If CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows(0)("Activo") AndAlso blnImprimirAPeriferico AndAlso Not bOk Then
                        'ponemos al Documento que está documento generado
                        Venta.Cabecera.Rows(0)("DocumentoImpreso") = True
                        If CynoRex.TPV.Net.Parametros.Impresion.Factura.blnVistaPreliminar = False Then
                            'Debemos de imprimirlo todas las veces
                            'Imprimimos
                            If Parametros.General.Configuracion.blnCopiaAdicionalACredito AndAlso Venta.ImporteACredito > 0 Then
                                ' The peripheral was given to the constructor, so only the copy
                                ' count is passed. The copy rules are the same as in the ticket
                                ' branch.
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1)
                            ElseIf Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0)("PasarelaPago") Is System.DBNull.Value AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnCopiaAdicionalPasarelaPago AndAlso Aplicacion.dttTienda.Rows(0)("PasarelaPago") <> "Kiosk GM Vending" Then
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias + 1)
                            Else
                                Doc.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.Factura.intNumeroDeCopias)
                            End If
                        Else
                            ' The preview shows the report document. No copy count is set on this
                            ' viewer.
                            Dim Visor As New VisorInforme
                            With Visor
                                .Documento = Doc

                                .ShowDialog()
                            End With
                            Visor.Dispose()
                        End If
                    End If
                End If
                ' The label prompt follows either branch. It needs the label peripheral to be
                ' active and the invoice parameter that asks for labels.
                If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("Activo") AndAlso CynoRex.TPV.Net.Parametros.Impresion.Factura.blnPreguntarImprimirEtiqueta Then

                    strVal = Aplicacion.CadenaTraducida("frmPedidoDeClienteEditarCab", "msg_ImprimirEtiquetas", False)
                    ' The translated word for invoice fills the placeholder in the label question.
                    strVal = String.Format(strVal, Aplicacion.CadenaTraducida("Generico", "Factura", False))

                    If XtraMessageBox.Show(Me, strVal, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Dim intCopias As Integer = 1
                        Dim intDesdePosicion As Integer = 1, bContinuar As Boolean

                        bContinuar = True

                        ' Asks for the label count, defaulting to 1. The start position is asked
                        ' only for report-format labels. Cancelling prints no labels.
                        Dim frmEtiquetas As New frmIntroducirNumero

                        With frmEtiquetas
                            .EsTexto = False
                            .Valor = intCopias
                            .TextoForm = Aplicacion.CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False) & "s"
                            .TextoEtiqueta = Aplicacion.CadenaTraducida("Generico", "Numero", False).ToUpper & " " & Aplicacion.CadenaTraducida("Generico", "De", False).ToUpper & " " & Aplicacion.CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False).ToUpper & "S:"
                            .MostrarPosicion = Not CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.blnFormatoTicket
                            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                intCopias = .Valor
                                intDesdePosicion = .Posicion
                            Else
                                bContinuar = False
                            End If
                            .Dispose()
                        End With

                        If bContinuar Then
                            ' The shipping address is read again. Its non-null name, address,
                            ' postcode, town and phone overwrite the "Cliente" row, so only the
                            ' labels show them, after the invoice has been printed.
                            dttDirEnviosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=" & dts.Tables("Cliente").Rows(0)("CodigoDeCliente"), False, True)
                            If dttDirEnviosCliente IsNot Nothing AndAlso dttDirEnviosCliente.Rows.Count > 0 Then
                                'rellenamos el Nombre, dirección, C.P y población con los de la dirección de envío habitual por si hay centro.
                                If Not dttDirEnviosCliente.Rows(0)("Centro") Is DBNull.Value Then dts.Tables("Cliente").Rows(0)("Nombre") = dttDirEnviosCliente.Rows(0)("Centro")
                                If Not dttDirEnviosCliente.Rows(0)("Direccion") Is DBNull.Value Then dts.Tables("Cliente").Rows(0)("Domicilio") = dttDirEnviosCliente.Rows(0)("Direccion")
                                If Not dttDirEnviosCliente.Rows(0)("CodigoPostal") Is DBNull.Value Then dts.Tables("Cliente").Rows(0)("CodigoPostal") = dttDirEnviosCliente.Rows(0)("CodigoPostal")
                                If Not dttDirEnviosCliente.Rows(0)("Poblacion") Is DBNull.Value Then dts.Tables("Cliente").Rows(0)("Poblacion") = dttDirEnviosCliente.Rows(0)("Poblacion")
                                If Not dttDirEnviosCliente.Rows(0)("Telefono1") Is DBNull.Value Then dts.Tables("Cliente").Rows(0)("Telefono1") = dttDirEnviosCliente.Rows(0)("Telefono1")
                            End If

                            Dim dttEtiquetas As New DataTable
                            dttEtiquetas.Columns.Add("Etiqueta", GetType(Integer))
                            dttEtiquetas.Columns.Add("TotalEtiquetas", GetType(Integer))
                            dttEtiquetas.Columns.Add("TipoDoc", GetType(String))
                            dttEtiquetas.Columns.Add("Doc", GetType(String))

                            ' Ticket-format labels are printed one document per label. On each
                            ' pass the table holds a single row, is added, translated, saved and
                            ' printed once, then removed and emptied. Three copies print rows 1/3,
                            ' 2/3 and 3/3, and Doc is left DBNull.
                            If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.blnFormatoTicket Then
                                For intN = 1 To intCopias
                                    dr = dttEtiquetas.NewRow
                                    dr("Etiqueta") = intN
                                    dr("TotalEtiquetas") = intCopias
                                    dr("TipoDoc") = "FAC"
                                    dttEtiquetas.Rows.Add(dr)
                                    dttEtiquetas.TableName = "Etiquetas"
                                    dts.Tables.Add(dttEtiquetas)

                                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dts)
                                    dts.WriteXml(Aplicacion.strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                                    'Creamos el ticket para pasarselo a imprimir
                                    Dim DocEtiqueta As New DocumentoTicket(Aplicacion.strDirectorioInformes & CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc)
                                    DocEtiqueta.Generar(dts)
                                    Dim alOk As ArrayList = DocEtiqueta.ArrayTicket

                                    ' Etiquetas is set after Generar and before Imprimir. Each
                                    ' pass prints exactly one copy on the label peripheral.
                                    DocEtiqueta.Etiquetas = True
                                    DocEtiqueta.Imprimir(1, CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico)

                                    dts.Tables.Remove(dttEtiquetas)
                                    dttEtiquetas.Rows.Clear()
                                Next

                            Else

                                ' Blank rows skip used slots on the label sheet. Starting position
                                ' 3 adds rows for intI 0 and 1, so the first label lands in slot
                                ' 3. Position 1 adds no blank rows.
                                For intI = 0 To intDesdePosicion - 2
                                    dr = dttEtiquetas.NewRow
                                    dr("Etiqueta") = 0
                                    dr("TotalEtiquetas") = 0
                                    dr("TipoDoc") = ""
                                    dr("Doc") = ""
                                    dttEtiquetas.Rows.Add(dr)
                                Next

                                For intN = 1 To intCopias
                                    dr = dttEtiquetas.NewRow
                                    dr("Etiqueta") = intN
                                    dr("TotalEtiquetas") = intCopias
                                    dr("TipoDoc") = "FAC"
                                    ' Doc holds the translated word for invoice in upper case,
                                    ' then "number-series" and the invoice date in the application
                                    ' format, such as "… 125-A" followed by the date.
                                    dr("Doc") = Aplicacion.CadenaTraducida("Generico", "Factura", False).ToUpper & " " & dts.Tables("Factura").Rows(0)("Numero") & "-" & dts.Tables("Factura").Rows(0)("Serie") & " " & Format(dts.Tables("Factura").Rows(0)("FechaDocumento"), Aplicacion.sFormatoFecha)
                                    dttEtiquetas.Rows.Add(dr)
                                Next

                                dttEtiquetas.TableName = "Etiquetas"
                                dts.Tables.Add(dttEtiquetas)

                                CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dts)
                                dts.WriteXml(Aplicacion.strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                                'Creamos el informe para pasarselo a imprimir

                                Dim DocEtiqueta As New DocumentoInforme(Aplicacion.strDirectorioInformes & CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                                DocEtiqueta.ActivarFormulasInforme()
                                DocEtiqueta.Generar(dts)

                                ' Report-format labels open in the viewer. This code makes no
                                ' direct print call for them.
                                Dim Visor As New VisorInforme
                                With Visor
                                    .Documento = DocEtiqueta

                                    .ShowDialog()
                                End With
                                Visor.Dispose()

                            End If
                        End If
                    End If
                End If

                ' The tables are detached from dts once printing ends, and again in the Catch
                ' block after an error.
                dts.Tables.Clear()
            Catch ex As Exception
                ' Any exception inside the Try is only shown in a message box. The Finally block
                ' then restores the cursor and the shared layout name.
                MsgBox(ex.Message)
                dts.Tables.Clear()
            Finally
                ' Also reached by the eTicket-only exits above.
                Me.Cursor = Cursors.Default
                CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento = strFicheroOriginal
            End Try
        End If

    End Sub


End Class
