' Builds the data for one sale ticket from the shared sale state in Venta and Aplicacion, and then
' prints it. The data goes into a DataSet named Ticket whose tables are General, Cabecera, Lineas,
' ImportesDePago, three tax tables, PasarelaPago, Extras and the client, company, store, register
' and seller tables. That DataSet is translated, kept as the last printed copy and written with
' its schema to Ticket.xml. Depending on settings, the same DataSet then feeds a fiscal printer
' file or device, a line-based ticket template that is also appended to the control tape, or a
' report that is exported to a file before printing. Electronic-ticket sending can end the run
' before anything reaches the printer, and the DataSet's tables are cleared on each way out of the
' method.
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.TPV.Net.DispositivosOPOS
Imports DevExpress.XtraEditors
Imports System.Xml
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.PasarelaPago
Imports CynoRex.TPV.Net.Mediciones
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Funciones
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.DispositivosSerie
Imports CynoRex.TPV.Net.DispositivosUSB
Imports CynoRex.Win.Helpers
Imports CynoRex.VGDesarrollo
Imports CynoRex.VGDesarrollo.Autoactualizacion
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports CynoRex.TPV.Net.ClavellinaSuperJava
Imports System.IO
Imports System.Text
Imports CynoRex.TPV.Net._Neodata
Imports DevExpress.Data.Filtering
Imports CynoRex.TPV.Net.PasarelaPago.PinPad
Imports CynoRex.TPV.Net.PasarelaPago.GestiPay
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.PasarelaPago.PayPal


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Funciones"

#Region "Impresión"

    ''' <summary>
    ''' blnImprimirAPeriferico asks for a physical print, which still happens only if the first row
    ''' of the configured peripheral table is active and no OPOS fiscal print succeeded.
    ''' blnCambioEnUnVale removes the change already given as vouchers from the printed change.
    ''' bSoloEnCinta limits output to the control tape, but it is switched off whenever the sale was
    ''' paid through a payment gateway. bAnulandoTicket prints the sale as a cancellation with
    ''' negated quantities and totals.
    ''' </summary>
    Public Shared Sub BaseImprimirTicket(ByVal blnImprimirAPeriferico As Boolean, Optional ByVal blnCambioEnUnVale As Boolean = False, Optional ByVal bSoloEnCinta As Boolean = False, Optional ByVal bAnulandoTicket As Boolean = False)
        Dim drFila As DataRow
        'Creamos un dataset a partir del cual crear el XML que se transforma con XSLT
        Dim dsTicket As New DataSet("Ticket")
        Dim dttLineas As DataTable
        Dim dttEntregasACuenta As DataTable
        ' General always holds a single row. Later steps read and overwrite it as
        ' dsTicket.Tables("General").Rows(0), so it must be added to the DataSet before they run.
        Dim dttGeneral As New DataTable
        Dim dttExtras As New DataTable
        ' This variable is used twice: first for the full copy named LiquidacionImpuestos, then
        ' for the one-row total table named Impuestos. Both tables stay in dsTicket.
        Dim dttIvas As DataTable
        Dim dttPasarelaPago As New DataTable
        Dim dttRecargoImpuestos As DataTable
        Dim i As Integer
        ' Holds the stage reached ("1" to "16"). The outer handler appends it to the saved error
        ' so a failure can be placed within the method. Errors raised after stage "16" are handled
        ' by the inner block and never reach that handler.
        Dim strTrazaTicket As String
        Dim q As String = ""
        strTrazaTicket = ""
        Dim blnExiste As Boolean
        Dim strMensajeAdicionalTicket As String
        ' A copy of Venta.Lineas that is renamed and extended with article data for the template.
        ' Apart from the price zeroing for configured families, which runs before the copy, the
        ' sale's own line table is not changed by the enrichment.
        Dim objLineas As DataTable

        Try
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Date.Now & "   Impresion ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ": Obteniendo datos")

            ' With the ticket-format template, a Cliente table is added only for a client other
            ' than the usual client, so those templates must work without one. The report path
            ' always gets the table because its fields are bound to it when it runs.
            If Parametros.Impresion.Ticket.blnFormatoTicket Then
                'Montamos el ficheros de datos que necesita la plantilla de ticket del cliente
                If Venta.Cabecera.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                    dsTicket.Tables.Add(DAL.Tablas.Cliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente")))
                End If
            Else

                'Aquí se pasa el DS con la información del cliente, del artículo y de la forma de pago, ya que el formato DataReport se crea en tiempo de ejecución, y si no se enviara la información en el propio XML, no se podrían acceder a los campos como:
                'Cliente.Nombre, o FormasDePago.Descripcion
                dsTicket.Tables.Add(DAL.Tablas.Cliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente")))
            End If

            'Creamos la tabla General, que contiene todos los totales, fecha y algún dato más del ticket actual
            strTrazaTicket = "1"
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("PosicionCinta", GetType(Long))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("ImporteTotalVenta", GetType(Double))
                .Columns.Add("Ahorro", GetType(Double))
                .Columns.Add("ImporteTotalVentaDivisa1", GetType(Double))
                .Columns.Add("ImporteCambio", GetType(Double))
                .Columns.Add("ImporteCambioDivisa1", GetType(Double))
                .Columns.Add("TotalLineas", GetType(Integer))
                .Columns.Add("TotalUnidades", GetType(Double))
                .Columns.Add("Copia", GetType(String))
                .Columns.Add("ImportePuntos", GetType(Double))
                .Columns.Add("PuntosAcumulados", GetType(Long))
                .Columns.Add("PuntosDeLaVenta", GetType(Long))
                .Columns.Add("ImportePromoDiferido", GetType(Double))
                .Columns.Add("CB", GetType(String))
                .Columns.Add("NumeroDeDocumento", GetType(String))
                .Columns.Add("PuntosTotalesAcumulados", GetType(Long))
                .Columns.Add("PuntosDeLaVentaNoFidelizacion", GetType(Long))
            End With

            drFila = dttGeneral.NewRow
            ' All three fields come from the same FechaOperacion. The hour pattern begins with a
            ' space, so a time of 14:05:09 is stored as " 14:05:09".
            drFila.Item("FechaHoraOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), Aplicacion.sFormatoFecha & " HH:mm:ss")
            drFila.Item("FechaOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), Aplicacion.sFormatoFecha)
            drFila.Item("HoraOperacion") = Format(Venta.Cabecera.Rows(0).Item("FechaOperacion"), " HH:mm:ss")
            drFila.Item("PosicionCinta") = Venta.Cabecera.Rows(0).Item("PosicionCinta")
            ' TotalUnidades is only provisional here. The value is recalculated from the copied
            ' lines further down, and it is replaced again on cancellation.
            drFila.Item("TotalLineas") = Aplicacion.Venta.TotalLineas
            drFila.Item("TotalUnidades") = Aplicacion.Venta.TotalUnidades

            ' Compute returns DBNull when there are no payment rows, and in that case the total is
            ' left as it is.
            If Venta.ImportesDePago.Compute("SUM(Importe)", "") IsNot DBNull.Value Then
                ' If the amount paid minus change, rounded to the company's amount decimals, is
                ' one cent away from the sale total, the sale total itself is replaced with the
                ' paid figure. This changes Venta.ImporteTotalVenta for the rest of the sale, not
                ' only on the ticket.
                If Math.Abs(Math.Round((Venta.ImportesDePago.Compute("SUM(Importe)", "") - Venta.ImporteCambio), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) - Venta.ImporteTotalVenta) = 0.01 Then Venta.ImporteTotalVenta = Math.Round((Venta.ImportesDePago.Compute("SUM(Importe)", "") - Venta.ImporteCambio), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            End If

            drFila.Item("ImporteTotalVenta") = Venta.ImporteTotalVenta
            ' The total in the second currency is the sale total times the conversion factor
            ' between strDivisa and strDivisa1, rounded to the company's amount decimals. For
            ' example, a total of 20 with a factor of 1.5 gives 30.00.
            drFila.Item("ImporteTotalVentaDivisa1") = Math.Round((Venta.ImporteTotalVenta * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            drFila.Item("Ahorro") = 0
            If Venta.Lineas.Compute("Sum(ImportePVP)", "") IsNot DBNull.Value Then
                ' Savings are the sum of the lines' ImportePVP minus the sale total. For example,
                ' 50 at list price and a total of 45 prints a saving of 5. With no lines the value
                ' stays 0.
                drFila.Item("Ahorro") = CDbl(Venta.Lineas.Compute("Sum(ImportePVP)", "")) - Venta.ImporteTotalVenta
            End If

            drFila.Item("ImportePromoDiferido") = Aplicacion.Venta.PromocionDiferidaImporte
            ' The ticket barcode is built from the ticket document type, the register number and
            ' the tape position of the sale.
            drFila.Item("CB") = DAL.Rutinas.GenerarCodigoBarrasTPV(TipoDocumento.TPVTicket, Aplicacion.intNumeroDeCaja, Venta.Cabecera.Rows(0).Item("PosicionCinta"))
            ' A sale already marked as printed shows the translated copy label. The first print
            ' leaves the label empty. Cancellation overwrites this field near the end of the
            ' method.
            If Venta.Cabecera.Rows(0).Item("DocumentoImpreso") Then
                drFila.Item("Copia") = Aplicacion.CadenaTraducida("Generico", "Impresion_Copia", False) 'COPIA
            Else
                drFila.Item("Copia") = "" 'COPIA
            End If

            ' When part of the change was given as vouchers, only the rest is printed as change.
            ' For example, a change of 15 with 10 given in vouchers prints 5, and the
            ' second-currency amount is converted from that 5.
            If blnCambioEnUnVale Then
                drFila.Item("ImporteCambio") = Venta.ImporteCambio - Venta.ImporteCambioVales
                drFila.Item("ImporteCambioDivisa1") = Math.Round(((Venta.ImporteCambio - Venta.ImporteCambioVales) * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            Else
                drFila.Item("ImporteCambio") = Venta.ImporteCambio
                drFila.Item("ImporteCambioDivisa1") = Math.Round((Venta.ImporteCambio * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            End If

            strTrazaTicket = "2"
            ' The points balance reads the client's stored balance and subtracts the points used
            ' in this sale (iPuntosUtilizados). A client with GenerarChequeRegalo set gets nothing
            ' more added. Other clients also get this sale's points times MultiplicadorPuntos,
            ' which counts as 1 when the column is null. Example: 200 stored, 50 used, 30 earned
            ' and a multiplier of 2 gives 210.
            If Not Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Is DBNull.Value AndAlso Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Then
                drFila.Item("PuntosAcumulados") = DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), False) - iPuntosUtilizados
            Else
                drFila.Item("PuntosAcumulados") = (DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), False) - iPuntosUtilizados) + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0).Item("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0).Item("MultiplicadorPuntos")))
            End If
            ' The money value of the points is taken from the balance just computed, so it must be
            ' set after PuntosAcumulados.
            drFila.Item("ImportePuntos") = DAL.Rutinas.ImporteSegunPuntos(drFila.Item("PuntosAcumulados"))
            drFila.Item("PuntosDeLaVenta") = iPuntosDeLaVenta
            ' The non-loyalty points figure is filled only when the sale earned no loyalty points.
            ' Otherwise the column stays DBNull.
            If iPuntosDeLaVenta = 0 Then
                drFila.Item("PuntosDeLaVentaNoFidelizacion") = Aplicacion.Venta.CalculoPuntosVenta()
            End If

            '--Recuperar los datos del cliente de BELTALIX
            If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = True AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") AndAlso Not Venta.Cliente.Rows(0).Item("Tienda") Is DBNull.Value AndAlso (Venta.Cliente.Rows(0).Item("Tienda") = Aplicacion.intNumeroDeTienda OrElse Venta.Cliente.Rows(0).Item("Tienda") = Helpers.DAL.Rutinas.ObtenerNumeroTiendaParametroEmpresa) AndAlso Not Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Is DBNull.Value AndAlso Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Then
                ' The external lookup is used only when loyalty cards are active, the client is
                ' not the usual client, the client's store is this store or the store from the
                ' company parameter, and GenerarChequeRegalo is set. A result of -1 falls back to
                ' the local formula: stored total minus points used plus earned points times the
                ' multiplier.
                drFila.Item("PuntosTotalesAcumulados") = DAL.Rutinas.PuntosTotalesAcumuladosClienteBELTALIX(Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), Venta.Cliente.Rows(0).Item("TarjetaFidelizacion"), iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0).Item("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0).Item("MultiplicadorPuntos")))
                If drFila.Item("PuntosTotalesAcumulados") = -1 Then
                    drFila.Item("PuntosTotalesAcumulados") = (DAL.Rutinas.PuntosTotalesAcumuladosCliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente")) - iPuntosUtilizados) + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0).Item("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0).Item("MultiplicadorPuntos")))
                End If
            Else
                ' The same local formula as the -1 fallback above, used whenever the external
                ' lookup's conditions are not all met.
                drFila.Item("PuntosTotalesAcumulados") = (DAL.Rutinas.PuntosTotalesAcumuladosCliente(Venta.Cabecera.Rows(0).Item("CodigoDeCliente")) - iPuntosUtilizados) + (iPuntosDeLaVenta * IIf(Venta.Cliente.Rows(0).Item("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0).Item("MultiplicadorPuntos")))
            End If

            dttGeneral.Rows.Add(drFila)

            dttGeneral.TableName = "General"

            dsTicket.Tables.Add(dttGeneral)

            'Montamos el DT que necesita la plantilla de ticket con los datos de la empresa y la tienda:
            dsTicket.Tables.Add(DAL.Tablas.Empresa())
            ' Company and store tables come straight from the data layer. The store table must be
            ' named Tienda, because the country column below is added to it by that name.
            dsTicket.Tables.Add(DAL.Tablas.Tienda(0))

            'PAÍS
            If DAL.Tablas.Tienda(0).Rows(0).Item("Pais") IsNot DBNull.Value Then
                ' The country name is looked up only when the store has a Pais value. The empty
                ' Catch means a failed lookup leaves NombrePais as DBNull and printing continues.
                dsTicket.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
                Try
                    dsTicket.Tables("Tienda").Rows(0).Item("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(DAL.Tablas.Tienda(0).Rows(0).Item("Pais").ToString, "'", "''") & "'", True)
                Catch ex As Exception
                End Try
            End If

            ' The seller is the last seller on the header. When that code is 0, the seller of the
            ' first line is used, so at least one line must exist or the row access fails.
            dsTicket.Tables.Add(DAL.Tablas.Caja(0, 0))
            dsTicket.Tables.Add(DAL.Tablas.Vendedor(IIf(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") = 0, Venta.Lineas.Rows(0).Item("CodigoDeVendedor"), Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"))))

            strTrazaTicket = "3"
            ' Reads the stored rows of this store, register, table number (Mesa) and current
            ' section. The resulting table is named Cabecera for the template.
            dttLineas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & Venta.Cabecera.Rows(0).Item("Mesa") & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND SeccionId='" & Replace(DAL.Rutinas.SeccionActual(), "'", "''") & "'", False, True) 'Las líneas siguen en el repositorio, sólo ha cambiado el estado de SinFacturar-->Facturado
            dttLineas.TableName = "Cabecera"
            'Si no existe se ha anulado un documento y se crea uno vacio
            strTrazaTicket = "3_2"
            ' After a cancellation there may be no stored row. A blank row carrying only the
            ' document number is added so that row 0 exists for the next step and for the
            ' template.
            If Not dttLineas Is Nothing AndAlso dttLineas.Rows.Count = 0 Then
                drFila = dttLineas.NewRow
                drFila.Item("NumeroDeDocumento") = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                dttLineas.Rows.Add(drFila)
            End If

            dsTicket.Tables.Add(dttLineas)
            ' The ticket number printed in General comes from the Cabecera row, not directly from
            ' the sale header. It is also the number used in the fiscal .bon file name and in the
            ' cancellation label.
            dsTicket.Tables("General").Rows(0).Item("NumeroDeDocumento") = dsTicket.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")

            'Montamos el DT que necesita la plantilla de ticket con las series de documentos:
            strTrazaTicket = "4"
            Dim dttSerieTemp As DataTable
            ' A copy is used because renaming the shared series table would rename it for the
            ' whole application. A DataTable can also belong to only one DataSet at a time.
            dttSerieTemp = Aplicacion.dttSerieTicket.Copy
            dttSerieTemp.TableName = "SeriesDocumentos"
            dsTicket.Tables.Add(dttSerieTemp)

            ' PasarelaPago always gets exactly one row. Without a gateway payment every field is
            ' an empty string. For a gateway name not listed in the Select Case, only FENVOBEX is
            ' set and the other fields stay DBNull.
            With dttPasarelaPago
                .Columns.Add("TCOD", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("Autorizacion", GetType(String))
                .Columns.Add("Operacion", GetType(String))
                .Columns.Add("RespuestaHost", GetType(String))
                .Columns.Add("Tarjeta", GetType(String))
                .Columns.Add("Caducidad", GetType(String))
                .Columns.Add("NComercio", GetType(String))
                .Columns.Add("ModoAutorizacion", GetType(String))
                .Columns.Add("ModoEntrada", GetType(String))
                .Columns.Add("PedirFirma", GetType(String))
                .Columns.Add("TipoPasarela", GetType(String))

                .Columns.Add("FENVOBEX", GetType(String))
            End With

            drFila = dttPasarelaPago.NewRow
            'Cargamos los datos del documento con la información de la operación de tarjeta
            If Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0).Item("PasarelaPago") Is DBNull.Value Then
                ' Each case reads the same shared gateway fields and differs only in which ones
                ' are blanked. The first case keeps the expiry date and always asks for a
                ' signature. The three-name group and the next two cases take authorisation mode,
                ' entry mode and signature from the gateway, and TipoPasarela tells the template
                ' which group applied.
                Select Case Aplicacion.dttTienda.Rows(0).Item("PasarelaPago")
                    Case "PayLINK"
                        drFila.Item("TCOD") = PayLINK.TCOD
                        drFila.Item("FechaOperacion") = PayLINK.Fecha
                        drFila.Item("HoraOperacion") = PayLINK.Hora
                        drFila.Item("Autorizacion") = PayLINK.NAutorizacion
                        drFila.Item("Operacion") = PayLINK.NOperacion
                        drFila.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drFila.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drFila.Item("Caducidad") = PayLINK.FechaCaducidad
                        drFila.Item("NComercio") = PayLINK.NComercio
                        drFila.Item("TipoPasarela") = ""
                        drFila.Item("ModoAutorizacion") = ""
                        drFila.Item("ModoEntrada") = ""
                        drFila.Item("PedirFirma") = "S"
                    Case "PayLINK EMV", "ConexFlow", "Kiosk GM Vending"
                        drFila.Item("TCOD") = PayLINK.TCOD
                        drFila.Item("FechaOperacion") = PayLINK.Fecha
                        drFila.Item("HoraOperacion") = PayLINK.Hora
                        drFila.Item("Autorizacion") = PayLINK.NAutorizacion
                        drFila.Item("Operacion") = PayLINK.NOperacion
                        drFila.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drFila.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drFila.Item("Caducidad") = ""
                        drFila.Item("NComercio") = PayLINK.NComercio
                        drFila.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drFila.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drFila.Item("PedirFirma") = PayLINK.PedirFirma
                        drFila.Item("TipoPasarela") = "EMV"
                    Case "Sipec"
                        drFila.Item("TCOD") = PayLINK.TCOD
                        drFila.Item("FechaOperacion") = PayLINK.Fecha
                        drFila.Item("HoraOperacion") = PayLINK.Hora
                        drFila.Item("Autorizacion") = PayLINK.NAutorizacion
                        drFila.Item("Operacion") = PayLINK.NOperacion
                        drFila.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drFila.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drFila.Item("Caducidad") = PayLINK.FechaCaducidad
                        drFila.Item("NComercio") = PayLINK.NComercio
                        drFila.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drFila.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drFila.Item("PedirFirma") = PayLINK.PedirFirma
                        drFila.Item("TipoPasarela") = "Sipec"
                    Case "Sipay Plus"
                        drFila.Item("TCOD") = PayLINK.TCOD
                        drFila.Item("FechaOperacion") = PayLINK.Fecha
                        drFila.Item("HoraOperacion") = PayLINK.Hora
                        drFila.Item("Autorizacion") = PayLINK.NAutorizacion
                        drFila.Item("Operacion") = PayLINK.NOperacion
                        drFila.Item("RespuestaHost") = ""
                        drFila.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drFila.Item("Caducidad") = ""
                        drFila.Item("NComercio") = PayLINK.NComercio
                        drFila.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drFila.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drFila.Item("PedirFirma") = PayLINK.PedirFirma
                        drFila.Item("TipoPasarela") = "Sipay Plus"
                End Select
                ' A gateway payment always forces a physical print candidate, even when the caller
                ' asked for tape only. The parameter is ByVal, so only this call's copy changes.
                If bSoloEnCinta Then bSoloEnCinta = False
            Else
                drFila.Item("TCOD") = ""
                drFila.Item("FechaOperacion") = ""
                drFila.Item("HoraOperacion") = ""
                drFila.Item("Autorizacion") = ""
                drFila.Item("Operacion") = ""
                drFila.Item("RespuestaHost") = ""
                drFila.Item("Tarjeta") = ""
                drFila.Item("Caducidad") = ""
                drFila.Item("NComercio") = ""
                drFila.Item("ModoAutorizacion") = ""
                drFila.Item("ModoEntrada") = ""
                drFila.Item("PedirFirma") = ""
                drFila.Item("TipoPasarela") = ""
            End If

            ' FENVOBEX carries the gateway reference only when the sale was paid by gateway and
            ' the reference is non-empty. A Nothing reference becomes an empty string.
            If Aplicacion.blnCobradoConPasarelaPago AndAlso Not PayLINK.SEQRersReference Is Nothing AndAlso PayLINK.SEQRersReference <> "" Then
                drFila.Item("FENVOBEX") = PayLINK.SEQRersReference
            Else
                drFila.Item("FENVOBEX") = ""
            End If

            dttPasarelaPago.Rows.Add(drFila)
            dttPasarelaPago.TableName = "PasarelaPago"

            dsTicket.Tables.Add(dttPasarelaPago)

            strTrazaTicket = "5"
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.OptimizarVentaRestauracion()

            'BLOQUE DE CAMBIO DE PRECIOS DE ARTICULOS
            If CynoRex.TPV.Net.Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0 Then
                Dim strFam As String
                For i = 0 To Venta.Lineas.Rows.Count - 1
                    ' The article's family is read for each line of the sale itself, not the copy.
                    ' A missing family comes back as an empty string, which matches only if the
                    ' list contains ",,".
                    strFam = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Familia IS NULL THEN '' ELSE Familia END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                    If Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0 AndAlso InStr(Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas, "," & strFam & ",") > 0 Then
                        ' A matched line is zeroed in Venta.Lineas, so the change stays with the
                        ' sale after printing. The totals are recalculated after each matched
                        ' line. Only the two General total fields are refreshed, so Ahorro still
                        ' reflects the earlier total.
                        Venta.Lineas.Rows(i).Item("PrecioVenta") = 0
                        Venta.Lineas.Rows(i).Item("Importe") = 0

                        Venta.Lineas.Rows(i).Item("ImporteBase") = 0
                        Venta.Lineas.Rows(i).Item("ImporteVenta") = 0
                        Venta.Lineas.Rows(i).Item("ImporteImpuestos") = 0
                        Venta.Lineas.Rows(i).Item("ImporteRecargoImpuestos") = 0

                        'Recalculamos Totales
                        Aplicacion.Venta.CalculaTotales()

                        'Actualizamos los datos del ticket con los nuevos Totales
                        dsTicket.Tables("General").Rows(0).Item("ImporteTotalVenta") = Venta.ImporteTotalVenta
                        dsTicket.Tables("General").Rows(0).Item("ImporteTotalVentaDivisa1") = Math.Round((Venta.ImporteTotalVenta * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    End If
                Next i
            End If

            ' The copy is taken after the zeroing above, so the printed lines show the zero
            ' amounts. The unit total is rebuilt as the plain sum of CantidadFacturada: quantities
            ' 2, 1.5 and -1 give 2.5.
            objLineas = Venta.Lineas.Copy
            dsTicket.Tables("General").Rows(0).Item("TotalUnidades") = 0
            For i = 0 To objLineas.Rows.Count - 1
                dsTicket.Tables("General").Rows(0).Item("TotalUnidades") += objLineas.Rows(i).Item("CantidadFacturada")
            Next

            'Incluimos el concepto
            objLineas.TableName = "Lineas"
            With objLineas
                .Columns.Add("CantidadxPrecio", GetType(Double))
                .Columns.Add("CantidadFacturada1", GetType(Double))
                .Columns.Add("TratamientoPeso", GetType(Integer))
                .Columns.Add("FabricantesFabricante", GetType(String))
                .Columns.Add("FabricantesNombre", GetType(String))
                .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
                .Columns.Add("DescripcionFamilia", GetType(String))
                .Columns.Add("ArticulosSubfamilia", GetType(String))
                .Columns.Add("DescripcionSubFamilia", GetType(String))
                .Columns.Add("ArticulosMarca", GetType(String))
                .Columns.Add("DescripcionMarca", GetType(String))
                .Columns.Add("Color", GetType(String))
                .Columns.Add("DescripcionColor", GetType(String))
                .Columns.Add("Talla", GetType(String))
                .Columns.Add("CB", GetType(String))
                .Columns.Add("CB2", GetType(String))
                .Columns.Add("ActivadaDescFamilia", GetType(String))
                .Columns.Add("DescripcionTecnica", GetType(String))
                .Columns.Add("CodFamilia", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha1", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha2", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha3", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre2", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx2", GetType(String))
                .Columns.Add("ArticulosExtendidoNumerador1", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador2", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador3", GetType(Integer))
                .Columns.Add("ArticulosExtendidoAcumulado1", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado2", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado3", GetType(Double))
                .Columns.Add("ArticulosExtendidoBooleano1", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano2", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano3", GetType(Boolean))
                .Columns.Add("Serie", GetType(String))
                .Columns.Add("PrecioTarifa", GetType(Double))
            End With
            strTrazaTicket = "7"
            'columnas con la información de acumulados y opcionales de los artículos
            Dim dttArticulo As DataTable


            ' Each line gets the store's Serie, a flag set to "N", a quantity-times-price value
            ' and the tariff price for its article. For example, 3 units at 2.50 give
            ' CantidadxPrecio 7.50.
            For i = 0 To objLineas.Rows.Count - 1
                ' Se crea un clon de cantidad facturada porque el informe de cintas de TPV usa cantidadfacturada y, 
                ' si la cantidad facturada es negativa, el resultado del informe es 0.
                objLineas.Rows(i).Item("CantidadFacturada1") = objLineas.Rows(i).Item("CantidadFacturada")
                objLineas.Rows(i).Item("Serie") = Aplicacion.dttTienda.Rows(0).Item("Serie")
                objLineas.Rows(i).Item("ActivadaDescFamilia") = "N"
                objLineas.Rows(i).Item("CantidadxPrecio") = (objLineas.Rows(i).Item("CantidadFacturada") * objLineas.Rows(i).Item("PrecioVenta"))

                objLineas.Rows(i).Item("PrecioTarifa") = Aplicacion.Venta.PrecioVenta(objLineas.Rows(i).Item("CodigoDeArticulo"))

                ' Extended article fields are copied only when they are not null, so absent values
                ' stay DBNull. The Extras step later relies on DBNull to decide that a line has
                ' nothing to add. The three boolean fields are copied as they are, null included.
                ' When the article is missing, the line keeps all these columns empty.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(objLineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                If Not dttArticulo Is Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                    If Not dttArticulo.Rows(0).Item("DescripcionTecnica") Is DBNull.Value Then objLineas.Rows(i).Item("DescripcionTecnica") = dttArticulo.Rows(0).Item("DescripcionTecnica")
                    objLineas.Rows(i).Item("TratamientoPeso") = IIf(dttArticulo.Rows(0).Item("TratamientoPeso"), 1, 0)
                    If Not dttArticulo.Rows(0).Item("CodigoBarras_ean13") Is DBNull.Value Then objLineas.Rows(i).Item("CB") = dttArticulo.Rows(0).Item("CodigoBarras_ean13")
                    If Not dttArticulo.Rows(0).Item("CodigoBarras_ean13_Secundario") Is DBNull.Value Then objLineas.Rows(i).Item("CB2") = dttArticulo.Rows(0).Item("CodigoBarras_ean13_Secundario")

                    ' descripción de familia
                    If Not dttArticulo.Rows(0).Item("Familia") Is DBNull.Value Then objLineas.Rows(i).Item("CodFamilia") = dttArticulo.Rows(0).Item("Familia")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoFecha1") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoFecha2") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoFecha3") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoObservaciones1") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoObservaciones2") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoObservaciones3") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNombre1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNombre2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNombre3") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNombreEx1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNombreEx2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNumerador1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNumerador2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoNumerador3") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoAcumulado1") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoAcumulado2") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2")
                    If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3") Is DBNull.Value Then objLineas.Rows(i).Item("ArticulosExtendidoAcumulado3") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3")
                    objLineas.Rows(i).Item("ArticulosExtendidoBooleano1") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano1")
                    objLineas.Rows(i).Item("ArticulosExtendidoBooleano2") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano2")
                    objLineas.Rows(i).Item("ArticulosExtendidoBooleano3") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano3")
                End If
            Next
            dsTicket.Tables.Add(objLineas)

            strTrazaTicket = "8"
            ' With extended descriptions on, one query per line fills manufacturer, family,
            ' subfamily, brand, colour and size, with each NULL turned into an empty string.
            ' Without them, only colour, size and colour description are filled.
            If Parametros.Impresion.Ticket.blnDescripcionExtendida Then
                Dim dttTempTablaFijaArt As DataTable

                'Cargamos los las descripciones del ticket
                q = ""
                ' The query nests the joins so that Articulos is the kept side of every outer
                ' join. An article missing from any lookup table still returns one row with empty
                ' descriptions, and a row is missing only when the article itself is missing.
                q = q & "SELECT Articulos.CodigoDeArticulo, "
                q = q & "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
                q = q & "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
                q = q & "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
                q = q & "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
                q = q & "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
                q = q & "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
                q = q & "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
                q = q & "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
                q = q & "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
                q = q & "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
                q = q & "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
                q = q & "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
                q = q & "     Fabricantes RIGHT OUTER JOIN "
                q = q & "     Articulos LEFT OUTER JOIN "
                q = q & "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
                ' With the manufacturer–brand hierarchy on, a brand is matched by manufacturer and
                ' brand together. Otherwise only the brand code is used, so the same brand code
                ' under two manufacturers can join to more than one row, and only row 0 is read.
                If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                    q = q & "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                Else
                    q = q & "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                End If
                If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                    q = q & "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                Else
                    q = q & "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                End If
                q = q & "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
                ' {0} is filled per line by String.Format. Single quotes in the article code are
                ' doubled before formatting so the code stays inside the SQL literal.
                q = q & "WHERE Articulos.CodigoDeArticulo = '{0}' "

                For i = 0 To objLineas.Rows.Count - 1
                    dttTempTablaFijaArt = VGSQL.ExecuteSQL2DT(String.Format(q, Replace(objLineas.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''")), False, True)
                    ' A line whose article is not found gets empty strings in all eleven
                    ' description columns, so the template never sees DBNull there.
                    If dttTempTablaFijaArt.Rows.Count > 0 Then
                        objLineas.Rows(i).Item("FabricantesFabricante") = dttTempTablaFijaArt.Rows(0).Item("FabricantesFabricante")
                        objLineas.Rows(i).Item("FabricantesNombre") = dttTempTablaFijaArt.Rows(0).Item("FabricantesNombre")
                        objLineas.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dttTempTablaFijaArt.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                        objLineas.Rows(i).Item("DescripcionFamilia") = dttTempTablaFijaArt.Rows(0).Item("DescripcionFamilia")
                        objLineas.Rows(i).Item("ArticulosSubfamilia") = dttTempTablaFijaArt.Rows(0).Item("ArticulosSubfamilia")
                        objLineas.Rows(i).Item("DescripcionSubFamilia") = dttTempTablaFijaArt.Rows(0).Item("DescripcionSubFamilia")
                        objLineas.Rows(i).Item("ArticulosMarca") = dttTempTablaFijaArt.Rows(0).Item("ArticulosMarca")
                        objLineas.Rows(i).Item("DescripcionMarca") = dttTempTablaFijaArt.Rows(0).Item("DescripcionMarca")
                        objLineas.Rows(i).Item("Color") = dttTempTablaFijaArt.Rows(0).Item("Color")
                        objLineas.Rows(i).Item("DescripcionColor") = dttTempTablaFijaArt.Rows(0).Item("DescripcionColor")
                        objLineas.Rows(i).Item("Talla") = dttTempTablaFijaArt.Rows(0).Item("Talla")
                    Else
                        objLineas.Rows(i).Item("FabricantesFabricante") = ""
                        objLineas.Rows(i).Item("FabricantesNombre") = ""
                        objLineas.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                        objLineas.Rows(i).Item("DescripcionFamilia") = ""
                        objLineas.Rows(i).Item("ArticulosSubfamilia") = ""
                        objLineas.Rows(i).Item("DescripcionSubFamilia") = ""
                        objLineas.Rows(i).Item("ArticulosMarca") = ""
                        objLineas.Rows(i).Item("DescripcionMarca") = ""
                        objLineas.Rows(i).Item("Color") = ""
                        objLineas.Rows(i).Item("DescripcionColor") = ""
                        objLineas.Rows(i).Item("Talla") = ""
                    End If
                Next
            Else
                ' Manufacturer, family, subfamily and brand are blanked, and colour and size come
                ' from the article. The colour description is looked up by IdColor, and a Nothing
                ' result from the scalar query becomes an empty string.
                For i = 0 To objLineas.Rows.Count - 1
                    objLineas.Rows(i).Item("FabricantesFabricante") = ""
                    objLineas.Rows(i).Item("FabricantesNombre") = ""
                    objLineas.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                    objLineas.Rows(i).Item("DescripcionFamilia") = ""
                    objLineas.Rows(i).Item("ArticulosSubfamilia") = ""
                    objLineas.Rows(i).Item("DescripcionSubFamilia") = ""
                    objLineas.Rows(i).Item("ArticulosMarca") = ""
                    objLineas.Rows(i).Item("DescripcionMarca") = ""

                    Dim dttTemp As DataTable
                    Dim strTemp As String
                    dttTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(objLineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                    If Not dttTemp Is Nothing AndAlso dttTemp.Rows.Count > 0 Then
                        strTemp = IIf(dttTemp.Rows(0).Item("Color") Is DBNull.Value, "", dttTemp.Rows(0).Item("Color"))
                        objLineas.Rows(i).Item("Color") = IIf(strTemp Is Nothing, "", strTemp)
                        strTemp = IIf(dttTemp.Rows(0).Item("Talla") Is DBNull.Value, "", dttTemp.Rows(0).Item("Talla"))
                        objLineas.Rows(i).Item("Talla") = IIf(strTemp Is Nothing, "", strTemp)
                        strTemp = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" & Replace(objLineas.Rows(i).Item("Color").ToString, "'", "''") & "'", True)
                        objLineas.Rows(i).Item("DescripcionColor") = IIf(strTemp Is Nothing, "", strTemp)
                    End If
                Next
            End If

            ' ImporteConRecargo is base plus tax plus equivalence surcharge, rounded to the price
            ' decimals. PrecioConRecargo divides that by CantidadFacturada. Example: 10 + 2.10 +
            ' 0.52 = 12.62, and for 2 units the price is 6.31. Null parts are set to 0 first so
            ' the sum does not fail on DBNull.
            strTrazaTicket = "11"
            dsTicket.Tables("Lineas").Columns.Add("ImporteConRecargo", GetType(Double))
            dsTicket.Tables("Lineas").Columns.Add("PrecioConRecargo", GetType(Double))
            For i = 0 To dsTicket.Tables("Lineas").Rows.Count - 1
                If dsTicket.Tables("Lineas").Rows(i).Item("ImporteBase") Is DBNull.Value Then dsTicket.Tables("Lineas").Rows(i).Item("ImporteBase") = 0
                If dsTicket.Tables("Lineas").Rows(i).Item("ImporteImpuestos") Is DBNull.Value Then dsTicket.Tables("Lineas").Rows(i).Item("ImporteImpuestos") = 0
                If dsTicket.Tables("Lineas").Rows(i).Item("ImporteRecargoImpuestos") Is DBNull.Value Then dsTicket.Tables("Lineas").Rows(i).Item("ImporteRecargoImpuestos") = 0
                dsTicket.Tables("Lineas").Rows(i).Item("ImporteConRecargo") = Math.Round(dsTicket.Tables("Lineas").Rows(i).Item("ImporteBase") + dsTicket.Tables("Lineas").Rows(i).Item("ImporteImpuestos") + dsTicket.Tables("Lineas").Rows(i).Item("ImporteRecargoImpuestos"), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                dsTicket.Tables("Lineas").Rows(i).Item("PrecioConRecargo") = Math.Round((dsTicket.Tables("Lineas").Rows(i).Item("ImporteConRecargo") / dsTicket.Tables("Lineas").Rows(i).Item("CantidadFacturada")), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
            Next

            'Las entregas a cuenta y vales pendientes
            'Si existe Venta.CancelandoValesPagos, se utiliza en lugar de Venta.ImportesDePago
            If Venta.CancelandoValesPagos Then
                dttEntregasACuenta = Venta.ImportesDePago.Copy
                For i = 0 To dttEntregasACuenta.Rows.Count - 1
                    If dttEntregasACuenta.Rows(i).Item("FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                        dttEntregasACuenta.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
                dttEntregasACuenta.TableName = "ImportesDePago"
                dsTicket.Tables.Add(dttEntregasACuenta)
            Else
                Venta.ImportesDePago.TableName = "ImportesDePago"
                dsTicket.Tables.Add(Venta.ImportesDePago)
            End If

            ' Runs with the final total before any of the three tax tables is built from
            ' Venta.Impuestos.
            ComprobarCuadresIvas(Venta.ImporteTotalVenta)

            'Los impuestos para el cuadre de tipos de IVA
            dttIvas = Venta.Impuestos.Copy
            dttIvas.TableName = "LiquidacionImpuestos"
            dsTicket.Tables.Add(dttIvas)

            'Esta tabla sólo contiene un registro con el importe total de todos los impuestos
            dttIvas = Venta.Impuestos.Clone()
            ' The single total row adds up base and tax only from tax rows whose tax is not zero,
            ' so a zero-rated base is left out of this sum.
            drFila = dttIvas.NewRow
            drFila.Item("ImporteImpuestos") = 0
            drFila.Item("ImporteBase") = 0
            For i = 0 To Venta.Impuestos.Rows.Count - 1
                If Venta.Impuestos.Rows(i).Item("ImporteImpuestos") <> 0 Then
                    drFila.Item("ImporteImpuestos") += Venta.Impuestos.Rows(i).Item("ImporteImpuestos")
                    drFila.Item("ImporteBase") += Venta.Impuestos.Rows(i).Item("ImporteBase")
                End If
            Next

            'Corregimos el importe total de la base imponible por si hay redondeos y ha cambiado
            If Math.Abs(dsTicket.Tables("General").Rows(0).Item("ImporteTotalVenta")) > Math.Abs(drFila.Item("ImporteImpuestos") + drFila.Item("ImporteBase")) Then drFila.Item("ImporteBase") = dsTicket.Tables("General").Rows(0).Item("ImporteTotalVenta") - drFila.Item("ImporteImpuestos")

            ' Before this row is added, the base may have been raised so that base plus tax equals
            ' the printed total. Example: total 100, tax 15 and base 80 give 100 > 95, so the base
            ' becomes 85. That also takes in any zero-rated base left out of the sum.
            dttIvas.Rows.Add(drFila)
            dttIvas.Columns.Remove(dttIvas.Columns("RecargoEquivalencia")) 'No necesitamos esta información en la plantilla de impresión de Ticket
            dttIvas.Columns.Remove(dttIvas.Columns("DescripcionRecargo")) 'No necesitamos esta información en la plantilla de impresión de Ticket
            dttIvas.Columns.Remove(dttIvas.Columns("ImporteRecargoImpuestos")) 'No necesitamos esta información en la plantilla de impresión de Ticket
            dttIvas.TableName = "Impuestos"
            dsTicket.Tables.Add(dttIvas)

            'Esta tabla sólo contiene los casos en los que hay recargos de impuestos: recargos de equivalencia
            dttRecargoImpuestos = Venta.Impuestos.Clone()
            ' Only tax rows with a non-zero surcharge are copied into RecargoImpuestos, whole row
            ' by ItemArray. The columns that the template does not use are removed afterwards.
            For i = 0 To Venta.Impuestos.Rows.Count - 1
                If Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos") <> 0 Then
                    drFila = dttRecargoImpuestos.NewRow
                    drFila.ItemArray = Venta.Impuestos.Rows(i).ItemArray
                    dttRecargoImpuestos.Rows.Add(drFila)
                End If
            Next
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("Valor")) 'No necesitamos esta información en la plantilla de impresión de Ticket, pues es un campo que no tiene la tabla de 'RecargoImpuestos'
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("DescripcionImpuesto"))
            dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("ImporteImpuestos"))
            dttRecargoImpuestos.TableName = "RecargoImpuestos"
            dsTicket.Tables.Add(dttRecargoImpuestos)

            'Creamos la tabla EXTRA
            strTrazaTicket = "12"
            ' Extras gets at most one row per family code, for families where a sold article has
            ' any extended value. The first line met for a family supplies every value, and later
            ' lines of the same family are ignored.
            With dttExtras
                .Columns.Add("CodFamilia", GetType(String))
                .Columns.Add("Familia", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha1", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha2", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha3", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre2", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx2", GetType(String))
                .Columns.Add("ArticulosExtendidoNumerador1", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador2", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador3", GetType(Integer))
                .Columns.Add("ArticulosExtendidoAcumulado1", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado2", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado3", GetType(Double))
                .Columns.Add("ArticulosExtendidoBooleano1", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano2", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano3", GetType(Boolean))
            End With
            dttExtras.TableName = "Extras"

            'Creamos la tabla EXTRAS con las familias de los artículos vendidos, sólo si existen datos en opcionales del artículo
            strMensajeAdicionalTicket = ""
            For i = 0 To objLineas.Rows.Count - 1
                With objLineas
                    'Si existe algún funcional para la familia, la metemos en la tabla Extras, si ya no estuviera metida ya con anterioridad
                    If .Rows(i).Item("ArticulosExtendidoFecha1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoFecha2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoFecha3") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoObservaciones1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoObservaciones2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoObservaciones3") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNombre1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNombre2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNombre3") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNombreEx1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNombreEx2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNumerador1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNumerador2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoNumerador3") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoAcumulado1") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoAcumulado2") IsNot DBNull.Value OrElse _
                       .Rows(i).Item("ArticulosExtendidoAcumulado3") IsNot DBNull.Value OrElse _
                       (Not .Rows(i).Item("ArticulosExtendidoBooleano1") Is DBNull.Value AndAlso .Rows(i).Item("ArticulosExtendidoBooleano1")) OrElse _
                       (Not .Rows(i).Item("ArticulosExtendidoBooleano2") Is DBNull.Value AndAlso .Rows(i).Item("ArticulosExtendidoBooleano2")) OrElse _
                       (Not .Rows(i).Item("ArticulosExtendidoBooleano3") Is DBNull.Value AndAlso .Rows(i).Item("ArticulosExtendidoBooleano3")) Then

                        blnExiste = False
                        ' The duplicate check is a linear scan of the rows already added,
                        ' comparing CodFamilia.
                        For i2 As Integer = 0 To dttExtras.Rows.Count - 1
                            If dttExtras.Rows(i2).Item("CodFamilia") = .Rows(i).Item("CodFamilia") Then
                                blnExiste = True
                                Exit For
                            End If
                        Next
                        If Not blnExiste Then
                            drFila = dttExtras.NewRow
                            drFila.Item("CodFamilia") = .Rows(i).Item("CodFamilia")
                            'Descripción de la familia en el dataset
                            Dim objFamilia As Object = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(.Rows(i).Item("CodFamilia").ToString, "'", "''") & "'", True)
                            drFila.Item("Familia") = IIf(objFamilia Is Nothing, "", objFamilia)

                            If .Rows(i).Item("ArticulosExtendidoFecha1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoFecha1") = .Rows(i).Item("ArticulosExtendidoFecha1")
                            If .Rows(i).Item("ArticulosExtendidoFecha2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoFecha2") = .Rows(i).Item("ArticulosExtendidoFecha2")
                            If .Rows(i).Item("ArticulosExtendidoFecha3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoFecha3") = .Rows(i).Item("ArticulosExtendidoFecha3")
                            If .Rows(i).Item("ArticulosExtendidoObservaciones1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoObservaciones1") = .Rows(i).Item("ArticulosExtendidoObservaciones1")
                            If .Rows(i).Item("ArticulosExtendidoObservaciones2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoObservaciones2") = .Rows(i).Item("ArticulosExtendidoObservaciones2")
                            If .Rows(i).Item("ArticulosExtendidoObservaciones3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoObservaciones3") = .Rows(i).Item("ArticulosExtendidoObservaciones3")
                            If .Rows(i).Item("ArticulosExtendidoNombre1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNombre1") = .Rows(i).Item("ArticulosExtendidoNombre1")
                            If .Rows(i).Item("ArticulosExtendidoNombre2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNombre2") = .Rows(i).Item("ArticulosExtendidoNombre2")
                            If .Rows(i).Item("ArticulosExtendidoNombre3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNombre3") = .Rows(i).Item("ArticulosExtendidoNombre3")
                            If .Rows(i).Item("ArticulosExtendidoNombreEx1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNombreEx1") = .Rows(i).Item("ArticulosExtendidoNombreEx1")
                            If .Rows(i).Item("ArticulosExtendidoNombreEx2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNombreEx2") = .Rows(i).Item("ArticulosExtendidoNombreEx2")
                            If .Rows(i).Item("ArticulosExtendidoNumerador1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNumerador1") = .Rows(i).Item("ArticulosExtendidoNumerador1")
                            If .Rows(i).Item("ArticulosExtendidoNumerador2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNumerador2") = .Rows(i).Item("ArticulosExtendidoNumerador2")
                            If .Rows(i).Item("ArticulosExtendidoNumerador3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoNumerador3") = .Rows(i).Item("ArticulosExtendidoNumerador3")
                            If .Rows(i).Item("ArticulosExtendidoAcumulado1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoAcumulado1") = .Rows(i).Item("ArticulosExtendidoAcumulado1")
                            If .Rows(i).Item("ArticulosExtendidoAcumulado2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoAcumulado2") = .Rows(i).Item("ArticulosExtendidoAcumulado2")
                            If .Rows(i).Item("ArticulosExtendidoAcumulado3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoAcumulado3") = .Rows(i).Item("ArticulosExtendidoAcumulado3")
                            If .Rows(i).Item("ArticulosExtendidoBooleano1") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoBooleano1") = .Rows(i).Item("ArticulosExtendidoBooleano1")
                            If .Rows(i).Item("ArticulosExtendidoBooleano2") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoBooleano2") = .Rows(i).Item("ArticulosExtendidoBooleano2")
                            If .Rows(i).Item("ArticulosExtendidoBooleano3") IsNot DBNull.Value Then drFila.Item("ArticulosExtendidoBooleano3") = .Rows(i).Item("ArticulosExtendidoBooleano3")

                            dttExtras.Rows.Add(drFila)
                        End If
                    End If
                End With
            Next

            dsTicket.Tables.Add(dttExtras)

            ' Anulación
            strTrazaTicket = "13"
            ' On cancellation only line quantity and Importe are negated. Other line amounts such
            ' as ImporteConRecargo and CantidadxPrecio keep their sign. TotalUnidades takes the
            ' sale's own unit count negated, not the sum rebuilt from the lines. The copy label is
            ' replaced by the translated cancellation and ticket words in upper case, followed by
            ' the document number.
            If bAnulandoTicket Then
                For i = 0 To dsTicket.Tables("Lineas").Rows.Count - 1
                    dsTicket.Tables("Lineas").Rows(i).Item("CantidadFacturada") = dsTicket.Tables("Lineas").Rows(i).Item("CantidadFacturada") * -1
                    dsTicket.Tables("Lineas").Rows(i).Item("Importe") = dsTicket.Tables("Lineas").Rows(i).Item("Importe") * -1
                Next
                dsTicket.Tables("General").Rows(0).Item("TotalUnidades") = Aplicacion.Venta.TotalUnidades * -1
                dsTicket.Tables("General").Rows(0).Item("ImporteTotalVenta") = Venta.ImporteTotalVenta * -1
                dsTicket.Tables("General").Rows(0).Item("Copia") = Aplicacion.CadenaTraducida("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducida("Generico", "Ticket", False).ToUpper & " - " & dsTicket.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")
            End If

            If Parametros.Especiales.Clientes.blnPermitirCambiarTarifas Then
                ' The tariff table is built from the copied lines and is added only when changing
                ' tariffs for clients is allowed.
                dsTicket.Tables.Add(DAL.Tablas.Tarifas(objLineas))
            End If

            strTrazaTicket = "14"
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Date.Now & "   Impresion ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ": Creando WML de datos")

            ' Translation runs before the snapshot and the XML are made, so both hold translated
            ' text. The snapshot in Venta.dsTicketUltimaImpresion is a separate copy and is not
            ' emptied by the Tables.Clear calls below. Ticket.xml is overwritten on each print and
            ' includes the schema.
            DAL.Rutinas.Traducir(dsTicket)
            Venta.dsTicketUltimaImpresion = dsTicket.Copy
            dsTicket.WriteXml(Aplicacion.strDirectorioDatos & "Ticket.xml", XmlWriteMode.WriteSchema)

            strTrazaTicket = "15"

            'Concatenamos el nombre del fichero a generar con el sufijo asociado a la serie
            Dim strFicheroRpt As String
            ' The series suffix is inserted before the first dot of the template name:
            ' "Ticket.rpt" with suffix "B" gives "TicketB.rpt". The name must contain a dot. If
            ' the built file does not exist, strFicheroDocumento is left as it was. The setting is
            ' restored once this print ends.
            Dim strFicheroOriginal As String = Parametros.Impresion.Ticket.strFicheroDocumento
            If Not dsTicket.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") Is DBNull.Value AndAlso dsTicket.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") <> "" Then
                ' The suffix is applied to the first entry of strListadoDocumento, and the result
                ' is joined with the reports directory before the existence check.
                strFicheroRpt = Parametros.Impresion.Ticket.strListadoDocumento(0)
                strFicheroRpt = Aplicacion.strDirectorioInformes & Mid(strFicheroRpt, 1, InStr(strFicheroRpt, ".") - 1) & dsTicket.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") & Mid(strFicheroRpt, InStr(strFicheroRpt, "."))

                If File.Exists(strFicheroRpt) Then Parametros.Impresion.Ticket.strFicheroDocumento = strFicheroRpt
            End If

            Dim blnCopiaExtra As Boolean
            Dim blnImpresoraFiscal As Boolean
            Dim strArticulosCopiaExtra() As String
            Dim strFicheroImpresora As String
            Dim strFicheroImpresoraFiscal As String
            Dim strConvertir As String

            strTrazaTicket = "16"
            Try
                '!PROG.INI.ESP!: Programación específica
                blnCopiaExtra = False
                ' The setting is a comma-separated list of article codes compared exactly with
                ' each sale line. A space after a comma stops that code from matching. One match
                ' is enough to add one extra copy further down.
                If Parametros.Especiales.Ticket.strArticulosCopiaExtra <> "" Then
                    strArticulosCopiaExtra = Split(Parametros.Especiales.Ticket.strArticulosCopiaExtra, ",")
                    For i = 0 To strArticulosCopiaExtra.Length - 1
                        For i2 As Integer = 0 To Venta.Lineas.Rows.Count - 1
                            If strArticulosCopiaExtra(i) = Venta.Lineas.Rows(i2).Item("CodigoDeArticulo") Then
                                blnCopiaExtra = True
                                Exit For
                            End If
                        Next
                        If blnCopiaExtra Then Exit For
                    Next
                End If
                '!PROG.FIN.ESP.!: Programación específica

                blnImpresoraFiscal = False

                Select Case Parametros.Impresion.Ticket.intTipoImpresoraFiscal
                    Case Constantes.TipoImpresoraFiscal.Talleres    'Usamos el metodo clasico del archivo .bon del tpvAgent
                        'Comprobar si es fiscal y escribe el Fichero.
                        If Parametros.Impresion.Ticket.strRutaImpresoraFiscal <> "" Then

                            strFicheroImpresora = ""
                            strFicheroImpresoraFiscal = Parametros.Impresion.Ticket.strRutaImpresoraFiscal & "\T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "_" & dsTicket.Tables("General").Rows(0).Item("NumeroDeDocumento") & ".bon"

                            For i = 0 To objLineas.Rows.Count - 1
                                If strFicheroImpresora.Length > 0 Then strFicheroImpresora = strFicheroImpresora & vbCrLf
                                ' Each line is % + the first 12 characters of the code + ^ + the
                                ' first 20 of the description + ^ price×100 + ^ quantity×1000 +
                                ' ^1^, with both numbers cut to 8 characters. Price 2.5 and
                                ' quantity 3 give ^250^3000^1^. A negative quantity flips both
                                ' signs, so quantity -1 gives ^-250^1000^1^.
                                strFicheroImpresora = strFicheroImpresora & "%" & Mid(objLineas.Rows(i).Item("CodigoDeArticulo"), 1, 12) & "^" & Mid(objLineas.Rows(i).Item("Descripcion"), 1, 20)
                                If objLineas.Rows(i).Item("CantidadFacturada") < 0 Then
                                    strFicheroImpresora = strFicheroImpresora & "^" & Mid((objLineas.Rows(i).Item("PrecioVenta") * 100 * -1), 1, 8) & "^" & Mid((objLineas.Rows(i).Item("CantidadFacturada") * 1000 * -1), 1, 8) & "^1^"
                                Else
                                    strFicheroImpresora = strFicheroImpresora & "^" & Mid((objLineas.Rows(i).Item("PrecioVenta") * 100), 1, 8) & "^" & Mid((objLineas.Rows(i).Item("CantidadFacturada") * 1000), 1, 8) & "^1^"
                                End If

                                ' A positive line discount adds a #P- line with the percentage
                                ' times 100, cut to 4 characters: 10 percent gives #P-1000.
                                If objLineas.Rows(i).Item("PorDescuento") > 0 Then
                                    strFicheroImpresora = strFicheroImpresora & vbCrLf & "#P-" & Mid((objLineas.Rows(i).Item("PorDescuento") * 100), 1, 4)
                                End If
                            Next

                            For i = 0 To Venta.ImportesDePago.Rows.Count - 1
                                ' The amount with a dot and two decimals: 12.34 gives "12.34",
                                ' 0.50 gives ".50" and 0.05 gives ".05".
                                strConvertir = CDec(Venta.ImportesDePago.Rows(i).Item("ImporteDivisaOrigen")).ToString("#.00", System.Globalization.CultureInfo.InvariantCulture)
                                ' The usual cash payment method is written as #E1 and the usual
                                ' card method as #E2. Any other method is #E3. The amount is taken
                                ' in the original currency of the payment.
                                If Venta.ImportesDePago.Rows(i).Item("FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                    strFicheroImpresora = strFicheroImpresora & vbCrLf & "#E1" & strConvertir
                                ElseIf Venta.ImportesDePago.Rows(i).Item("FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual Then
                                    strFicheroImpresora = strFicheroImpresora & vbCrLf & "#E2" & strConvertir
                                Else
                                    strFicheroImpresora = strFicheroImpresora & vbCrLf & "#E3" & strConvertir
                                End If
                            Next

                            ' WriteAllText with append False replaces any existing content.
                            ' Encoding.Default writes in the system's default code page.
                            If Not File.Exists(strFicheroImpresoraFiscal) Then
                                Dim stream As FileStream = File.Create(strFicheroImpresoraFiscal)
                                stream.Close()
                            End If

                            My.Computer.FileSystem.WriteAllText(strFicheroImpresoraFiscal, strFicheroImpresora, False, Encoding.Default)
                        End If
                    Case Constantes.TipoImpresoraFiscal.Opos    'Usamos el motor precodificado de Olivetti para el POS Printer
                        ' A successful OPOS print sets blnImpresoraFiscal, which stops the normal
                        ' printer output below. On failure only a message is shown, and the flag
                        ' stays False so the normal print still runs.
                        Try
                            DispositivosOPOS.ImprimirTicket(dsTicket, "T")
                            blnImpresoraFiscal = True
                        Catch ex As Exception
                            MsgBox("ERROR fiscal POS printer: " & ex.Message)
                        End Try
                End Select

                ' In ticket-format mode the template turns the DataSet into a list of text lines.
                ' That list is cloned into alTicketUltimaImpresion and always appended to the
                ' control tape file, even when nothing is sent to a printer.
                If Parametros.Impresion.Ticket.blnFormatoTicket Then
                    'Generar el documento usando la clase 'DocumentoTicket'
                    Dim objTicket As New DocumentoTicket(Parametros.Impresion.Ticket.strFicheroDocumento)
                    Dim alTicket As ArrayList

                    If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Date.Now & "   Impresion ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ": Generacion y Grabacion en cinta de control")

                    objTicket.Generar(dsTicket)

                    alTicket = objTicket.ArrayTicket

                    alTicketUltimaImpresion = CType(alTicket.Clone, ArrayList)

                    CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, alTicket)

                    'Marcamos la cabecera del documento como impresa
                    If Not (Venta.Lineas.Rows.Count <= 0 OrElse Venta.Lineas.Rows(Venta.Lineas.Rows.Count - 1)("Facturado") Is DBNull.Value) AndAlso Venta.Lineas.Rows(Venta.Lineas.Rows.Count - 1)("Facturado") Then
                        If (blnImprimirAPeriferico AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("Activo")) AndAlso bSoloEnCinta = False Then
                            Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = True
                        End If
                    End If

                    'Enviamos los datos de la venta al servidor para su facturacion electronica
                    If Parametros.Impresion.Ticket.blneTicket AndAlso Venta.sEticket <> "" Then
                        DAL.Rutinas.EnviareTicket(Venta.sEticket, dsTicket)

                        If Not Venta.blnEticketTbImprimir Then
                            dsTicket.Tables.Clear()
                            Exit Sub ' NO SEGUIMOS ADELANTE SI EL TICKET NO ESTÁ FACTURADO ELECTRONICAMENTE
                        End If
                    End If

                    ' The printer is used only when a peripheral print was asked for, the first
                    ' peripheral row is active, the ticket is not tape-only and no OPOS fiscal
                    ' print succeeded.
                    If blnImprimirAPeriferico AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("Activo") AndAlso Not bSoloEnCinta AndAlso Not blnImpresoraFiscal Then

                        If Not bSoloEnCinta Then Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = True

                        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("12 - Base imprimir inciar impresion")

                        If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Date.Now & "   Impresion ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ": Enviar impresion a periférico")

                        ' One extra copy is printed when any of three cases holds, checked in
                        ' order: a credit amount with the credit-copy option on; a gateway payment
                        ' with the gateway-copy option on, except for one named gateway value; or
                        ' an article from the extra-copy list. Example: with 1 configured copy, 2
                        ' are printed.
                        If Parametros.General.Configuracion.blnCopiaAdicionalACredito AndAlso Venta.ImporteACredito > 0 Then
                            objTicket.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1, Parametros.Impresion.Ticket.dttTPVPeriferico)
                        ElseIf Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0).Item("PasarelaPago") Is DBNull.Value AndAlso Parametros.General.Configuracion.blnCopiaAdicionalPasarelaPago AndAlso Aplicacion.dttTienda.Rows(0).Item("PasarelaPago") <> "Kiosk GM Vending" Then
                            objTicket.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1, Parametros.Impresion.Ticket.dttTPVPeriferico)
                        ElseIf blnCopiaExtra = True Then
                            objTicket.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1, Parametros.Impresion.Ticket.dttTPVPeriferico)
                        Else
                            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("13 - Lanzo impresion, copias: " & Parametros.Impresion.Ticket.intNumeroDeCopias & " Periferico: " & Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico"))
                            objTicket.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias, Parametros.Impresion.Ticket.dttTPVPeriferico)
                        End If

                        If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Date.Now & "   Impresion ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ": Impresion finalizada")

                    End If
                Else
                    ' The report path binds the DataSet to the report and the peripheral. Formulas
                    ' are switched on before generating. When Generar returns False, nothing is
                    ' exported, marked, sent or printed.
                    Dim objInforme As New DocumentoInforme(Parametros.Impresion.Ticket.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Ticket.dttTPVPeriferico)
                    Dim strNombreInforme As String

                    objInforme.ActivarFormulasInforme()

                    If objInforme.Generar(dsTicket) Then
                        strNombreInforme = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & Venta.Cabecera.Rows(0).Item("PosicionCinta") & "_" & Parametros.Impresion.Ticket.strFicheroDocumentoImpreso & "_" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ".rpt"
                        strNombreInforme = Parametros.Impresion.General.strDirectorioInformesImpresos & strNombreInforme
                        strUltimoFicheroImpreso = strNombreInforme
                        objInforme.ExportToRPT(strNombreInforme)

                        If Not Venta.Lineas.Rows(Venta.Lineas.Rows.Count - 1)("Facturado") Is DBNull.Value AndAlso Venta.Lineas.Rows(Venta.Lineas.Rows.Count - 1)("Facturado") Then
                            If (blnImprimirAPeriferico AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("Activo")) AndAlso bSoloEnCinta = False Then
                                Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = True
                            End If
                        End If

                        'Enviamos los datos de la venta al servidor para su facturacion electronica
                        If Parametros.Impresion.Ticket.blneTicket AndAlso Venta.sEticket <> "" Then
                            DAL.Rutinas.EnviareTicket(Venta.sEticket, dsTicket)

                            If Not Venta.blnEticketTbImprimir Then
                                dsTicket.Tables.Clear()
                                Exit Sub ' NO SEGUIMOS ADELANTE SI EL TICKET NO ESTÁ FACTURADO ELECTRONICAMENTE
                            End If
                        End If

                        ' Same printer conditions and extra-copy order as the template path above.
                        ' The copy count is passed to the report without a peripheral argument,
                        ' because the peripheral was given when the report object was created.
                        If blnImprimirAPeriferico AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("Activo") AndAlso Not bSoloEnCinta AndAlso Not blnImpresoraFiscal Then
                            If Not bSoloEnCinta Then Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = True
                            If Parametros.General.Configuracion.blnCopiaAdicionalACredito AndAlso Venta.ImporteACredito > 0 Then
                                objInforme.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1)
                            ElseIf Aplicacion.blnCobradoConPasarelaPago AndAlso Not Aplicacion.dttTienda.Rows(0).Item("PasarelaPago") Is DBNull.Value AndAlso Parametros.General.Configuracion.blnCopiaAdicionalPasarelaPago AndAlso Aplicacion.dttTienda.Rows(0).Item("PasarelaPago") <> "Kiosk GM Vending" Then
                                objInforme.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1)
                            ElseIf blnCopiaExtra = True Then
                                objInforme.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias + 1)
                            Else
                                objInforme.Imprimir(Parametros.Impresion.Ticket.intNumeroDeCopias)
                            End If
                        End If
                    End If
                End If

                ' Clearing detaches every table, including the sale's own payment table added
                ' above, so those tables can be placed in another DataSet on the next print.
                dsTicket.Tables.Clear()
            Catch ex As Exception
                dsTicket.Tables.Clear()
                ' Errors during file writing or printing are logged at informational level and
                ' shown to the user. They do not reach the outer handler, so its stage marker
                ' never reports them.
                Aplicacion.ErrorHandler("Error impresión: " & ex.Message, Aplicacion.SeveridadError.Informacion)
                MsgBox("Error impresión: " & ex.Message)
            Finally
                Parametros.Impresion.Ticket.strFicheroDocumento = strFicheroOriginal
            End Try
        Catch ex As Exception
            dsTicket.Tables.Clear()
            ' Errors while collecting the data are saved with the stack trace and the last stage
            ' reached. For example, a stage of 3_2 means the failure came after the stored header
            ' rows were read and before the series table was added.
            Aplicacion.GuardarError("Error obteniendo datos para la impresión : " & ex.Message & " sTRAZA: " & strTrazaTicket, ex.StackTrace.ToString)
            MsgBox("Error obteniendo datos para la impresión : " & ex.Message)
        End Try
    End Sub
#End Region
#End Region
End Class
