' Builds and prints the receipt for a payment on a customer order, and also numbers customer
' orders and sends customer movements and receipts to the web service. For the receipt, a journal
' row is copied into a DataSet of eight tables: General, Empresa, Tienda, Caja, Cliente, Vendedor,
' Importes and PasarelaPago. The DataSet is translated and saved as Pago.xml, then rendered as a
' vertical ticket or as a report, depending on the payment print settings. The receipt reads
' shared state: blnCobradoConPasarelaPago, the PayLINK fields, dttTienda, strDivisa/strDivisa1 and
' Venta.Vendedor. The numbering routine reads a series counter, skips numbers already used this
' year and writes the chosen number back. The two web-service wrappers clear
' Aplicacion.blnDesactivadosWS before each call and set it again only when the call throws.
Imports DevExpress.XtraEditors

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository

Imports System.Data
Imports System.Data.SqlClient

Imports CynoRex.Win.Helpers.Funciones
Imports CynoRex.Helpers
Imports CynoRex.Helpers.ADO_net
Imports CynoRex.Helpers.DAL
Imports CynoRex.TPV.Net.PasarelaPago

Imports TpvNet.DAL


Namespace Helpers.DAL
    Partial Public Class Rutinas

#Region "Varios"

        ''' <summary>
        ''' drDiario must have the columns PosicionCinta, Importe, ConceptoId, Concepto, Cliente and
        ''' FormaDePago. Venta.Vendedor and the store table must each hold at least one row, because
        ''' row 0 is read from both without a check.
        ''' </summary>
        Public Shared Sub ImprimirPagoDevEncargo(ByVal drDiario As DataRow)
            Dim dtConImporte As DataTable = New DataTable
            Dim drComun As DataRow
            Dim ds As DataSet
            Dim dt As DataTable
            Dim strTipoMovimientoFondos As String = ""
            ' The time printed on the receipt comes from ObtenerFecha, not from the journal row,
            ' so a reprint shows the moment of printing.
            Dim fecha As DateTime = ObtenerFecha(True)
            Dim dtImporte As DataTable
            Dim arrTicket As ArrayList
            Dim intNumeroDeCopias As Integer
            Dim VentanaVisorTicket As VisorTicket
            Dim dtDocumentoDePago As DataTable

            Dim docInformePago As DocumentoInforme
            Dim intNumeroDeCopiasAImprimir As Integer

            dtImporte = New DataTable

            ' This code is used only to build the DataSet name, which becomes
            ' "MovimientoFondosPA".
            strTipoMovimientoFondos = "PA"

            ' Creamos el DataSet
            ds = New DataSet("MovimientoFondos" & strTipoMovimientoFondos)

            ' Creamos la tabla de datos general
            dt = New DataTable

            ' The General table holds exactly one row that describes the whole operation.
            With dt
                .Columns.Add("PosicionCinta", GetType(Long))
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("IdConcepto", GetType(String))
                .Columns.Add("Concepto", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("ImporteTotal", GetType(Double))
                .Columns.Add("ImporteTotalDivisa1", GetType(Double))
            End With

            drComun = dt.NewRow
            drComun.Item("FechaHoraOperacion") = Format(fecha, "dd/MM/yyyy HH:mm:ss")
            drComun.Item("FechaOperacion") = Format(fecha, "dd/MM/yyyy")
            drComun.Item("HoraOperacion") = Format(fecha, " HH:mm:ss")

            drComun.Item("PosicionCinta") = drDiario("PosicionCinta")

            ' The sign is removed, so a journal amount of -25.50 prints as 25.50 on both payments
            ' and refunds.
            drComun.Item("ImporteTotal") = Math.Abs(drDiario("Importe"))
            ' The second-currency total is the absolute amount times the exchange factor from
            ' strDivisa to strDivisa1. For example, 25.50 with a factor of 2 gives 51.00.
            drComun.Item("ImporteTotalDivisa1") = (Math.Abs(drDiario("Importe")) * FactorCambioDeDivisa(strDivisa, strDivisa1))

            drComun.Item("IdConcepto") = drDiario("ConceptoId")
            ' The heading joins two translated generic strings with a space. The journal's own
            ' concept text goes into Descripcion instead.
            drComun.Item("Concepto") = CadenaTraducida("Generico", "pnbCancelar", False) & " " & CadenaTraducida("Generico", "ACuenta", False)
            drComun.Item("Descripcion") = drDiario("Concepto")

            dt.Rows.Add(drComun)

            ' The name is set before the table is added, because later code and the printed
            ' documents find tables by name.
            dt.TableName = "General"
            ds.Tables.Add(dt)

            ' Añadimos la informacion de la empresa
            ds.Tables.Add(Tablas.Empresa())

            ' Añadimos la informacion de la tienda
            ds.Tables.Add(Tablas.Tienda(0))
            ' NombrePais is added only when the store has a country. If it has none, the Tienda
            ' table has no such column at all. The lookup turns a NULL name into an empty string.
            If Tablas.Tienda(0).Rows(0).Item("Pais") IsNot DBNull.Value Then
                ds.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
                ' ds.Tables("Tienda") expects the table returned by Tablas.Tienda to be named
                ' Tienda. Single quotes in the country code are doubled so the value stays a
                ' single SQL literal.
                ds.Tables("Tienda").Rows(0).Item("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Tablas.Tienda(0).Rows(0).Item("Pais").ToString().Replace("'", "''") & "'", True)
            End If

            ' Añadimos la informacion de la caja
            ds.Tables.Add(Tablas.Caja(0, 0))

            ' Cliente del movimiento de fondos
            ds.Tables.Add(Tablas.Cliente(drDiario("Cliente")))

            ' Vendedor (1º elemento de la tabla de vendedores)
            ds.Tables.Add(Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))

            ' Movimientos de los importes
            With dtImporte
                ' Importes carries one row for the single payment method in the journal row.
                .Columns.Add("FormaDePago", GetType(String))
                .Columns.Add("DocumentoDePago", GetType(String))
                .Columns.Add("Importe", GetType(Double))
                .Columns.Add("ImporteDivisaOrigen", GetType(Double))
            End With

            dtImporte.TableName = "Importes"

            ' Creamos una nueva fila
            drComun = dtImporte.NewRow

            drComun.Item("FormaDePago") = drDiario("FormaDePago")
            ' If the payment method has no row in FormasDePago, nothing is assigned and
            ' DocumentoDePago stays DBNull. A NULL column becomes an empty string.
            dtDocumentoDePago = VGSQL.ExecuteSQL2DT("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & drDiario("FormaDePago").ToString().Replace("'", "''") & "'", False, True)
            If dtDocumentoDePago IsNot Nothing AndAlso dtDocumentoDePago.Rows.Count > 0 Then
                drComun.Item("DocumentoDePago") = dtDocumentoDePago.Rows(0).Item(0)
            End If
            ' Both amount columns get the same absolute value. Unlike ImporteTotalDivisa1, no
            ' exchange factor is applied here.
            drComun.Item("Importe") = Math.Abs(drDiario("Importe"))
            drComun.Item("ImporteDivisaOrigen") = Math.Abs(drDiario("Importe"))

            dtImporte.Rows.Add(drComun)

            ds.Tables.Add(dtImporte)

            ' PasarelaPago always gets exactly one row. It is filled from the card-gateway state
            ' only when the sale was charged through the gateway.
            With dtConImporte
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
            End With
            drComun = dtConImporte.NewRow

            ' The store's gateway type picks which fields are copied. If the type matches no case,
            ' the new row keeps DBNull in every column, unlike the empty strings written when no
            ' gateway was used.
            If blnCobradoConPasarelaPago Then
                Select Case dttTienda.Rows(0).Item("PasarelaPago")
                    ' In this case the expiry date is copied, the mode fields and gateway type are
                    ' left empty, and a signature is always requested ("S").
                    Case "PayLINK"
                        drComun.Item("TCOD") = PayLINK.TCOD
                        drComun.Item("FechaOperacion") = PayLINK.Fecha
                        drComun.Item("HoraOperacion") = PayLINK.Hora
                        drComun.Item("Autorizacion") = PayLINK.NAutorizacion
                        drComun.Item("Operacion") = PayLINK.NOperacion
                        drComun.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drComun.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drComun.Item("Caducidad") = PayLINK.FechaCaducidad
                        drComun.Item("NComercio") = PayLINK.NComercio
                        drComun.Item("TipoPasarela") = ""
                        drComun.Item("ModoAutorizacion") = ""
                        drComun.Item("ModoEntrada") = ""
                        drComun.Item("PedirFirma") = "S"
                    ' These two type values share one layout. The expiry is blank, the signature
                    ' flag comes from the terminal, and the gateway type is "EMV".
                    Case "PayLINK EMV", "ConexFlow"
                        drComun.Item("TCOD") = PayLINK.TCOD
                        drComun.Item("FechaOperacion") = PayLINK.Fecha
                        drComun.Item("HoraOperacion") = PayLINK.Hora
                        drComun.Item("Autorizacion") = PayLINK.NAutorizacion
                        drComun.Item("Operacion") = PayLINK.NOperacion
                        drComun.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drComun.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drComun.Item("Caducidad") = ""
                        drComun.Item("NComercio") = PayLINK.NComercio
                        drComun.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drComun.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drComun.Item("PedirFirma") = PayLINK.PedirFirma
                        drComun.Item("TipoPasarela") = "EMV"
                    ' This case copies every terminal field, including the expiry and host
                    ' response.
                    Case "Sipec"
                        drComun.Item("TCOD") = PayLINK.TCOD
                        drComun.Item("FechaOperacion") = PayLINK.Fecha
                        drComun.Item("HoraOperacion") = PayLINK.Hora
                        drComun.Item("Autorizacion") = PayLINK.NAutorizacion
                        drComun.Item("Operacion") = PayLINK.NOperacion
                        drComun.Item("RespuestaHost") = PayLINK.RespuestaHost
                        drComun.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drComun.Item("Caducidad") = PayLINK.FechaCaducidad
                        drComun.Item("NComercio") = PayLINK.NComercio
                        drComun.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drComun.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drComun.Item("PedirFirma") = PayLINK.PedirFirma
                        drComun.Item("TipoPasarela") = "Sipec"
                    ' This case leaves the host response and expiry blank and copies the rest.
                    Case "Sipay Plus"
                        drComun.Item("TCOD") = PayLINK.TCOD
                        drComun.Item("FechaOperacion") = PayLINK.Fecha
                        drComun.Item("HoraOperacion") = PayLINK.Hora
                        drComun.Item("Autorizacion") = PayLINK.NAutorizacion
                        drComun.Item("Operacion") = PayLINK.NOperacion
                        drComun.Item("RespuestaHost") = ""
                        drComun.Item("Tarjeta") = PayLINK.TarjetaOculto
                        drComun.Item("Caducidad") = ""
                        drComun.Item("NComercio") = PayLINK.NComercio
                        drComun.Item("ModoAutorizacion") = PayLINK.ModoAutorizacion
                        drComun.Item("ModoEntrada") = PayLINK.ModoEntrada
                        drComun.Item("PedirFirma") = PayLINK.PedirFirma
                        drComun.Item("TipoPasarela") = "Sipay Plus"
                End Select
            Else
                ' If no gateway was used, every column is an empty string rather than DBNull, so
                ' templates get text in every field.
                drComun.Item("TCOD") = ""
                drComun.Item("FechaOperacion") = ""
                drComun.Item("HoraOperacion") = ""
                drComun.Item("Autorizacion") = ""
                drComun.Item("Operacion") = ""
                drComun.Item("RespuestaHost") = ""
                drComun.Item("Tarjeta") = ""
                drComun.Item("Caducidad") = ""
                drComun.Item("NComercio") = ""
                drComun.Item("ModoAutorizacion") = ""
                drComun.Item("ModoEntrada") = ""
                drComun.Item("PedirFirma") = ""
                drComun.Item("TipoPasarela") = ""
            End If

            dtConImporte.Rows.Add(drComun)


            ' Indicamos el nombre de la tabla
            dtConImporte.TableName = "PasarelaPago"
            ds.Tables.Add(dtConImporte)

            ' Translation runs once all eight tables are in place, and before the XML is written
            ' and either document is generated.
            Traducir(ds)

            ' The file is overwritten on each receipt and includes its schema. The name is
            ' appended directly to strDirectorioDatos, so that directory string must end with a
            ' separator.
            ds.WriteXml(strDirectorioDatos & "Pago.xml", XmlWriteMode.WriteSchema)

            'se comprueba si el ticket se generara en 
            'vertical (Ticket=true) o horizontal (Ticket=false)
            If CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnFormatoTicket Then
                Dim Ticket As DocumentoTicket

                ' The ticket layout comes from the payment template file named in the print
                ' settings.
                Ticket = New DocumentoTicket(CynoRex.TPV.Net.Parametros.Impresion.Pagos.strFicheroDocumento)

                Ticket.Generar(ds)
                arrTicket = Ticket.ArrayTicket
                ' The ticket text goes to the control-tape file before any print check, so it is
                ' recorded even when printing is off or the printer is inactive.
                CintaDeControl.EscribeAFichero(strFicheroCintaDeControl, arrTicket)


                ' Printing needs both the payment print switch and the Activo flag on the first
                ' peripheral row. They are combined with a non-short-circuit And and then
                ' converted to Boolean.
                If CBool(CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnImprimir And _
                         CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0).Item("Activo")) Then
                    intNumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.Pagos.intNumeroDeCopias

                    If blnCobradoConPasarelaPago Then
                        ' A gateway payment adds one copy. For example, a setting of 1 copy prints
                        ' 2.
                        intNumeroDeCopias += 1
                    End If

                    If Not CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnVistaPreliminar Then
                        Ticket.Imprimir(intNumeroDeCopias, CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico)
                    Else
                        ' The preview receives the same copy count. Its two recover buttons are
                        ' hidden, and the window is disposed once the modal dialog closes.
                        VentanaVisorTicket = New VisorTicket
                        With VentanaVisorTicket
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = intNumeroDeCopias
                            .EsTicket = False
                            .Ticket = arrTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If
                'Fin Ticket=true

            Else
                'Ticket=false
                docInformePago = New DocumentoInforme(CynoRex.TPV.Net.Parametros.Impresion.Pagos.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico)
                'Ejecutamos funciones del informe para que tome el formato del datagrid

                docInformePago.ActivarFormulasInforme()



                ' Exporting and printing happen only when the report reports that it was generated
                ' successfully.
                If docInformePago.Generar(ds) Then
                    If CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnGuardarInformesImpresos Then
                        Dim strRutaFichero As String

                        'La relacion entre Venta-Pago ExpedienteľTiendaCajaPosCinta_NombrePlantillaINFPago
                        strRutaFichero = _
                            "T" & intNumeroDeTienda & _
                            "C" & intNumeroDeCaja & _
                            "P" & drDiario.Item("PosicionCinta") & "_" & CynoRex.TPV.Net.Parametros.Impresion.Pagos.strFicheroDocumentoImpreso & ".rpt"

                        ' The archive name is built as T<store>C<till>P<tape
                        ' position>_<template>.rpt inside the printed-reports directory. For
                        ' example, store 3, till 2 and position 150 give T3C2P150_<template>.rpt.
                        strRutaFichero = CynoRex.TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strRutaFichero

                        docInformePago.ExportToRPT(strRutaFichero)
                    End If

                    ' Printing uses the same gate and the same extra gateway copy as the ticket
                    ' path.
                    If CBool(CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnImprimir And _
                             CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0).Item("Activo")) Then
                        intNumeroDeCopiasAImprimir = CynoRex.TPV.Net.Parametros.Impresion.Pagos.intNumeroDeCopias

                        If blnCobradoConPasarelaPago Then
                            intNumeroDeCopiasAImprimir += 1
                        End If

                        If Not CynoRex.TPV.Net.Parametros.Impresion.Pagos.blnVistaPreliminar Then
                            docInformePago.Imprimir(intNumeroDeCopiasAImprimir)
                        Else
                            ' In preview the viewer gets only the document. The computed copy
                            ' count is not passed to it.
                            Dim VentanaVisorInforme As VisorInforme

                            VentanaVisorInforme = New VisorInforme
                            With VentanaVisorInforme
                                .Documento = docInformePago
                                .ShowDialog()
                            End With

                            VentanaVisorInforme.Dispose()
                        End If
                    End If
                End If

                'Fin Ticket=false

            End If

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Obtiene el siguiente número de pedido de cliente a la serie pasada por parámetro
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Shared Function NuevoNumeroPedidoCliente(Optional ByVal sSerie As String = "") As Long
            Dim dt As DataTable
            Dim lNumero As Long
            ' An empty series falls back to the store's invoice series (SerieFacturas).
            Dim strSerieAux As String = IIf(sSerie = "", CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), sSerie)
            ' Single quotes are doubled once here, and this value is used in every query below.
            Dim strSerieSQL As String = Replace(strSerieAux, "'", "''")


            'Obtenemos el ultimo Numero utilizado
            dt = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" + strSerieSQL + "'", False, True)
            ' An unknown series returns 0 and writes nothing. Any non-zero result means the
            ' counter was updated.
            If dt.Rows.Count = 0 Then
                Return 0
            End If
            ' A NULL counter starts the numbering at 1. Otherwise the next number is the last one
            ' plus 1, so a last value of 41 gives 42.
            If dt.Rows(0).Item("UltimoPedidoClienteAñoActual") Is DBNull.Value Then
                lNumero = 1
            Else
                lNumero = dt.Rows(0).Item("UltimoPedidoClienteAñoActual") + 1
            End If


            ' Only orders of the current calendar year and the same series count as collisions.
            ' The year is taken from Now on every query.
            dt = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" + Now.Year.ToString + " AND Serie='" + strSerieSQL + "' AND Numero=" + lNumero.ToString, False, True)

            ' Numbers already used are skipped one at a time. If 42 and 43 exist, the result is
            ' 44. The loop also stops if a query returns Nothing.
            While Not dt Is Nothing AndAlso dt.Rows.Count > 0
                lNumero = lNumero + 1
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" + Now.Year.ToString + " AND Serie='" + strSerieSQL + "' AND Numero=" + lNumero.ToString, False, True)
            End While

            ' The chosen number is stored as the series' last used number, so the next call starts
            ' from it.
            VGSQL.ExecuteSQL("UPDATE SeriesDocumentos SET UltimoPedidoClienteAñoActual=" + lNumero.ToString + " WHERE Serie='" + strSerieSQL + "'", False, True)

            Return lNumero
        End Function

        ''' <summary>
        ''' Returns True only when the web service reports success. strPosicionMov is passed by
        ''' reference to the service call, which can fill it.
        ''' </summary>
        Public Shared Function InsertarMovimientoClienteWS(ByVal lCliente As Long, ByVal sCuenta As String, _
                                                ByVal sFecha As String, ByVal sCodigoConcepto As String, ByVal sDescripcionConcepto As String, _
                                                ByVal sSerie As String, ByVal lNumeroDocumento As Long, ByVal dImporte As Double, _
                                                ByVal sDH As String, ByVal sJustificante As String, ByVal sTipoDocumento As String, _
                                                ByVal iNumeroDeTienda As Integer, ByRef strPosicionMov As String) As Boolean

            Dim sError As String = ""

            Try

                ' The disabled flag is cleared before every call. A service that answers with
                ' failure leaves it cleared; only an exception sets it again.
                Aplicacion.blnDesactivadosWS = False

                ' The origin argument is "C" when SoyCentral() is true, and otherwise the current
                ' store number as text. The iNumeroDeTienda parameter is sent separately.
                Dim blnOk As Boolean = Aplicacion.WS.InsertMovCliente(iOfficeClienteID, lCliente, sCuenta, sFecha, sCodigoConcepto, sDescripcionConcepto, _
                                                                      sSerie, lNumeroDocumento, dImporte, sDH, sJustificante, sTipoDocumento, iNumeroDeTienda, _
                                                                      IIf(SoyCentral(), "C", Aplicacion.intNumeroDeTienda.ToString), strPosicionMov, sError)

                ' When the service answers with failure, the user sees an informational "busy"
                ' message and the service's error text is logged.
                If Not blnOk Then
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GuardarError("Error WS InsertarMovimientoClienteWS " & sError, "")
                    Return False
                End If

                Return True

            Catch ex As Exception
                ' A thrown exception shows a warning with the exception message, logs it, and
                ' marks the web services as disabled.
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS InsertarMovimientoClienteWS " & ex.Message, "")
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Sends a receipt to the web service. It follows the same success, message, log and flag
        ''' rules as the movement insert.
        ''' </summary>
        Public Shared Function InsertarReciboWS(ByVal sFechaExpedicion As String, ByVal lNumeroDocumento As Long, ByVal sFechaDocumento As String, _
                                     ByVal sFechaVencimiento As String, ByVal dImporte As Double, ByVal iCodigoDeCliente As Integer, _
                                     ByVal sFormaDePago As String, ByVal bImpreso As Boolean, ByVal iUltimaImpresion As Integer, _
                                     ByVal bContabilizado As Boolean, ByVal iVendedor As Integer, ByVal sSituacion As String, _
                                     ByVal sDivisa1 As String, ByVal dImporte1 As Double, ByVal sDivisa2 As String, ByVal dImporte2 As Double, _
                                     ByVal sSerie As String, ByVal sJustificante As String, ByVal iNumeroDeTienda As Integer, _
                                     ByVal sTipoDocumento As String, ByVal iAñoDocumentoOrigen As Integer, ByVal sSerieDocumentoOrigen As String, _
                                     ByVal lNumeroDocumentoOrigen As Long, ByVal bEsACuenta As Boolean) As Boolean

            Dim sError As String = ""

            Try
                Aplicacion.blnDesactivadosWS = False

                ' The second argument is always 0. All other values are passed through in the same
                ' order as this function's parameters.
                Dim blnOk As Boolean = Aplicacion.WS.InsertRecibo(iOfficeClienteID, 0, sFechaExpedicion, lNumeroDocumento, sFechaDocumento, _
                                        sFechaVencimiento, dImporte, iCodigoDeCliente, sFormaDePago, bImpreso, iUltimaImpresion, bContabilizado, _
                                        iVendedor, sSituacion, sDivisa1, dImporte1, sDivisa2, dImporte2, sSerie, sJustificante, iNumeroDeTienda, _
                                        sTipoDocumento, iAñoDocumentoOrigen, sSerieDocumentoOrigen, lNumeroDocumentoOrigen, bEsACuenta, sError)

                ' When the service answers with failure, the user sees an informational "busy"
                ' message and sError from the service is logged.
                If Not blnOk Then
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GuardarError("Error WS InsertarReciboWS " & sError, "")
                    Return False
                End If

                Return True

            Catch ex As Exception
                ' A thrown exception shows a warning, logs the exception message, and sets
                ' blnDesactivadosWS.
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS InsertarReciboWS " & ex.Message, "")
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function
#End Region

    End Class
End Namespace
