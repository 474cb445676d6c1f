' Gathers a recorded sale from the cash journal into a single DataSet and prints it through a
' ticket layout or a report layout, optionally behind a preview dialog. Sale lines come from
' Estadisticas and payments from DiarioCaja. When online consultation is requested, both are read
' through the web service with a local SQL fallback, and that path sets the shared
' Aplicacion.blnDesactivadosWS flag. Tickets (ConceptoId "TK") get a locally built Lineas table,
' while other documents take invoice tables from Tablas. Totals, unit prices and a tax breakdown
' are derived from the lines, the DataSet is saved as XML, and the preview viewers decide the
' Boolean result.
Option Explicit On 

Imports System.Data.SqlClient
Imports CynoRex.VGWS.Service
Imports System.Data.OleDb

Namespace Helpers.DAL

    Partial Public Class Rutinas

        ''' <summary>
        ''' Returns True only when a preview viewer was shown and either its RecuperarTicket was set
        ''' or VerRecuperar is False. Early exits, direct prints and caught errors return False
        ''' unless that was already set. iSigno is written only by the preview viewers, so on other
        ''' paths the caller's value comes back unchanged. VerRecuperarNeg only sets a button's
        ''' visibility in the ticket viewer. bNoCortar drops the cut command from ticket output.
        ''' blnDescArtXDescFam shows family descriptions in place of article descriptions.
        ''' blnConsultaOnline routes journal reads through the web service.
        ''' </summary>
        Public Shared Function GenerarImpresionTicket(ByVal drDiario As DataRow, _
                                              ByVal iCaja As Integer, ByRef iSigno As Integer, Optional ByVal VerRecuperar As Boolean = True, Optional ByVal VerRecuperarNeg As Boolean = True, Optional ByVal bPresentacionPreliminar As Boolean = True, Optional ByVal bNoCortar As Boolean = False, Optional ByVal blnDescArtXDescFam As Boolean = False, Optional ByVal blnConsultaOnline As Boolean = False) As Boolean
            Dim dsDatos As New DataSet("Ticket")
            Dim dttCliente As DataTable
            Dim drLinea As DataRow
            Dim dttTicket As New DataTable
            Dim dttTicketCab As DataTable
            Dim dttTicketLin As New DataTable
            Dim dttTicketLinTmp As DataTable
            Dim dttFacCab As New DataTable
            Dim dttFacLineas As New DataTable
            Dim dttPagosTarjeta As New DataTable
            Dim dttPagosFac As New DataTable
            Dim dttLiquidaImp, dttImp, dttRecImp As DataTable
            ' Return value of the function; it is set True only in the preview branches of the
            ' printing block.
            Dim blnBorradoTemp As Boolean
            Dim int As Integer
            Dim str, str1 As String
            Dim StrDescArt As String = ""
            Dim dttEstadisticas As New DataTable
            Dim FecHoy As String
            Dim dttDiarioCaja As DataTable

            Dim i As Integer
            Dim dttTarifa As DataTable
            Dim dttTarifaCab As DataTable

            blnBorradoTemp = False
            ' Declared as String but given step numbers by implicit conversion. It is read only by
            ' the outer error message, so that message shows the last step reached. Step 2 is
            ' assigned twice and step 3 never.
            Dim intPaso As String
            FecHoy = ""
            Try

                ' Filter that picks this sale's lines in Estadisticas by store, till, document
                ' number, document type, client, year and series, skipping rows with no article
                ' code. Text values have their single quotes doubled before they are formatted
                ' into the SQL.
                str1 = "NOT CodigoDeArticulo Is NULL AND  NumeroDeTienda={0} AND  NumeroDeCaja={1} AND " & _
                        "NumeroDeFactura={2} AND TipoDocumento='{3}' "
                str1 = str1 & " AND CodigoDeCliente={4} AND  DATEPART(year,FechaFactura)={5} AND Serie='{6}'"
                ' drDiario("Fecha").Year is resolved by late binding, so Fecha must hold a date.
                ' The same filter text goes both to the web service and to the local query.
                str1 = String.Format(str1, drDiario("Tienda"), iCaja, drDiario("Ticket"), Replace(Convert.ToString(drDiario("ConceptoId")), "'", "''"), drDiario("Cliente"), drDiario("Fecha").Year, Replace(Convert.ToString(drDiario("Serie")), "'", "''"))

                intPaso = 1
                ' When online consultation is on, the web service is tried first. Any exception
                ' there sets Aplicacion.blnDesactivadosWS and runs the same query locally instead.
                ' The flag is cleared before each attempt, so afterwards it reflects only the most
                ' recent journal read.
                If blnConsultaOnline = True Then
                    Try
                        Aplicacion.blnDesactivadosWS = False
                        ' Copy detaches the result from the DataSet the service returned. The
                        ' time-zone adjustment is applied only to service results, never to the
                        ' local fallback.
                        dttEstadisticas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Estadisticas WHERE " & str1 & " ORDER BY Posicion").Tables(0).Copy()

                        AdjustDSTimeZone(dttEstadisticas)

                    Catch ex As Exception
                        Aplicacion.blnDesactivadosWS = True
                        dttEstadisticas = VGSQL.ExecuteSQL2DT("SELECT * FROM Estadisticas WHERE " & str1 & " ORDER BY Posicion", False, True)
                    End Try
                Else
                    dttEstadisticas = VGSQL.ExecuteSQL2DT("SELECT * FROM Estadisticas WHERE " & str1 & " ORDER BY Posicion", False, True)
                End If

                intPaso = 2

                ' A sale with no article lines produces nothing: no document, no XML file, and a
                ' False result.
                If dttEstadisticas.Rows.Count = 0 Then
                    Return blnBorradoTemp
                End If
                If blnConsultaOnline = True Then
                    ' Unlike the journal reads, the online client load has no local fallback. A
                    ' service failure here goes to the outer handler and stops the print.
                    dttCliente = Aplicacion.WS.CargarCliente(CInt(drDiario("Cliente")), Aplicacion.iOfficeClienteID).Tables(0).Copy()
                Else
                    dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & drDiario("Cliente"), False, True)
                End If

                intPaso = 2

                ' Tariff choice for line prices: the store's usual tariff when store tariffs are
                ' forced. Otherwise it is the client's tariff, or Nothing (the default) when the
                ' client is missing or has none. An empty result also falls back to the default,
                ' because row 0 is read for every line below.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAplicarTarifaDeTienda = True Then
                    dttTarifa = CargaTipoDeTarifa(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))
                Else
                    If dttCliente.Rows.Count = 0 OrElse dttCliente.Rows(0)("Tarifa") Is System.DBNull.Value Then
                        dttTarifa = CargaTipoDeTarifa(Nothing)
                    Else
                        dttTarifa = CargaTipoDeTarifa(dttCliente.Rows(0)("Tarifa"))
                    End If
                End If

                If dttTarifa Is Nothing OrElse dttTarifa.Rows.Count = 0 Then
                    dttTarifa = CargaTipoDeTarifa(Nothing)
                End If

                intPaso = 4

                ' Payments are the DiarioCaja rows at this sale's tape position for this store,
                ' till and series. They are read with the same web-service-then-local pattern as
                ' the lines.
                str1 = "Tienda={0} AND Caja={1} AND PosicionCinta={2} AND Serie='{3}'"
                str1 = String.Format(str1, drDiario("Tienda"), iCaja, drDiario("PosicionCinta"), Replace(Convert.ToString(drDiario("Serie")), "'", "''"))

                If blnConsultaOnline Then
                    Try
                        Aplicacion.blnDesactivadosWS = False
                        dttDiarioCaja = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DiarioCaja WHERE " & str1 & " ORDER BY Posicion").Tables(0).Copy()

                        AdjustDSTimeZone(dttDiarioCaja)
                    Catch ex As Exception
                        Aplicacion.blnDesactivadosWS = True
                        dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & str1 & " ORDER BY Posicion", False, True)
                    End Try
                Else
                    dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & str1 & " ORDER BY Posicion", False, True)
                End If

                intPaso = 5

                ' Columns such as ImporteCambio, ImportePuntos and PuntosAcumulados are declared
                ' but not filled in this function, so the layout receives them as null.
                With dttTicket
                    .Columns.Add("FechaHoraOperacion", GetType(String))
                    .Columns.Add("FechaOperacion", GetType(String))
                    .Columns.Add("PosicionCinta", GetType(Long))
                    .Columns.Add("HoraOperacion", GetType(String))
                    .Columns.Add("ImporteTotalVenta", GetType(Double))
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

                End With

                drLinea = dttTicket.NewRow
                ' Dates are formatted as day/month/year text. HoraOperacion keeps a leading space
                ' from its format string.
                drLinea("FechaHoraOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss")
                drLinea("FechaOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy")
                drLinea("HoraOperacion") = Format(drDiario("Fecha"), " HH:mm:ss")
                drLinea("PosicionCinta") = drDiario("PosicionCinta")
                ' TotalLineas counts Estadisticas rows before the restaurant filter further down
                ' removes zero-price lines, so it can exceed the number of rows in Lineas.
                drLinea("TotalLineas") = dttEstadisticas.Rows.Count
                drLinea("TotalUnidades") = dttEstadisticas.Compute("SUM(Cantidad)", "")
                ' The sale total is base plus IVA plus the equivalence surcharge, which line
                ' Importe also includes for tax-included tariffs.
                drLinea("ImporteTotalVenta") = dttEstadisticas.Compute("SUM(ImporteFactura)", "") + dttEstadisticas.Compute("SUM(ImporteIva)", "") + IIf(dttEstadisticas.Compute("SUM(ImporteRecargoEquivalencia)", "") Is System.DBNull.Value, 0, dttEstadisticas.Compute("SUM(ImporteRecargoEquivalencia)", ""))

                ' Converted with the exchange factor between the two configured currencies and
                ' rounded to the company's amount decimals. For example, a total of 25.00 with a
                ' factor of 0.9 and 2 decimals gives 22.50.
                drLinea("ImporteTotalVentaDivisa1") = Math.Round(drLinea("ImporteTotalVenta") * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))


                intPaso = 6

                drLinea("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVTicket, iCaja, CLng(drDiario("PosicionCinta")))


                drLinea("Copia") = ""


                dttTicket.Rows.Add(drLinea)


                dttTicket.TableName = "General"


                ' A DataSet rejects two tables with the same name, so every table added from here
                ' on must carry a distinct TableName.
                dsDatos.Tables.Add(dttTicket)


                With dttFacCab
                    .Columns.Add("NumeroDeDocumento", GetType(String))
                    .Columns.Add("CodigoDeCliente", GetType(Long))
                    .Columns.Add("ClienteHabitual", GetType(Long))
                    .Columns.Add("TarifaImpuestosIncluidos", GetType(Boolean))
                    .Columns.Add("Tarifa", GetType(String))
                    .Columns.Add("NumeroDeCaja", GetType(Integer))
                    .Columns.Add("SerieDocumento", GetType(String))

                End With

                intPaso = 7

                ' drLinea now holds the header row. The TK branch reuses drLinea for ticket lines,
                ' but in the other branch it still points here when the tariff marker is read from
                ' the invoice observations.
                drLinea = dttFacCab.NewRow
                drLinea("NumeroDeDocumento") = drDiario("Ticket")
                ' The header reads the client from column CodigoDeCliente, while the queries above
                ' use column Cliente of the same journal row.
                drLinea("CodigoDeCliente") = drDiario("CodigoDeCliente")
                drLinea("NumeroDeCaja") = iCaja
                drLinea("SerieDocumento") = drDiario("Serie")
                drLinea("ClienteHabitual") = CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows.Item(0).Item("CodigoDeCliente")

                intPaso = 8

                ' Same tariff choice as for the lines, repeated into a separate table. Its
                ' IvaIncluido tells the layout whether prices include tax, and it matches the flag
                ' used for line pricing only while both lookups stay identical.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAplicarTarifaDeTienda = True Then
                    dttTarifaCab = CargaTipoDeTarifa(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))
                Else
                    If dttCliente.Rows.Count = 0 OrElse dttCliente.Rows(0)("Tarifa") Is System.DBNull.Value Then
                        dttTarifaCab = CargaTipoDeTarifa(Nothing)
                    Else
                        dttTarifaCab = CargaTipoDeTarifa(dttCliente.Rows(0)("Tarifa"))
                    End If
                End If

                ' As in the earlier tariff lookup, an empty result also falls back to the default
                ' here, because row 0 is read right below.
                If dttTarifaCab Is Nothing OrElse dttTarifaCab.Rows.Count = 0 Then
                    dttTarifaCab = CargaTipoDeTarifa(Nothing)
                End If

                drLinea("TarifaImpuestosIncluidos") = dttTarifaCab.Rows(0).Item("IvaIncluido")
                drLinea("Tarifa") = dttTarifaCab.Rows(0).Item("Tarifa")
                dttFacCab.Rows.Add(drLinea)

                dttFacCab.TableName = "Cabecera"


                dsDatos.Tables.Add(dttFacCab)

                intPaso = 9

                ' Company, store, till and seller tables come from Tablas under their own names.
                ' The store table must be named Tienda, since it is reached by that name right
                ' after.
                dsDatos.Tables.Add(Tablas.Empresa())

                dsDatos.Tables.Add(Tablas.Tienda(CInt(drDiario("Tienda"))))

                ' The country code comes from Tablas.Tienda(0). When it is present, a NombrePais
                ' column is added to the Tienda table already in the DataSet and filled from
                ' Paises, with an empty string when the name is NULL.
                If Tablas.Tienda(0).Rows(0)("Pais") IsNot System.DBNull.Value Then
                    dsDatos.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
                    dsDatos.Tables("Tienda").Rows(0)("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(Convert.ToString(Tablas.Tienda(0).Rows(0)("Pais")), "'", "''") & "'", True)
                End If

                dsDatos.Tables.Add(Tablas.Caja(CInt(drDiario("Caja")), CInt(drDiario("Tienda"))))

                dsDatos.Tables.Add(Tablas.Vendedor(CInt(drDiario("Vendedor"))))

                intPaso = 10

                ' TK marks a ticket, whose lines are built here from Estadisticas. Any other
                ' concept is handled as an invoice and printed from the invoice tables instead.
                If drDiario("ConceptoId") = "TK" Then
                    ' The usual client stands in when the sale's client is not found. In ticket
                    ' format the usual client gets no Cliente table at all, while in report format
                    ' the sale's client is always added.
                    If dttCliente.Rows.Count = 0 Then
                        dsDatos.Tables.Add(Tablas.Cliente(CInt(CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente"))))
                    ElseIf (CynoRex.TPV.Net.Parametros.Impresion.Ticket.blnFormatoTicket) Then
                        If dttCliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                            dsDatos.Tables.Add(Tablas.Cliente(CInt(dttCliente.Rows(0)("CodigoDeCliente"))))
                        End If
                    Else
                        dsDatos.Tables.Add(Tablas.Cliente(CInt(dttCliente.Rows(0)("CodigoDeCliente"))))
                    End If

                    Dim dttSeriesDoc As DataTable
                    ' Copied because a DataTable can belong to only one DataSet, and so that the
                    ' rename does not touch the shared Aplicacion table.
                    dttSeriesDoc = Aplicacion.dttSerieTicket.Copy
                    dttSeriesDoc.TableName = "SeriesDocumentos"
                    dsDatos.Tables.Add(dttSeriesDoc)

                    intPaso = 11

                    dttTicketLin.TableName = "Lineas"
                    With dttTicketLin
                        .Columns.Add("CodigoDeArticulo", GetType(String))
                        .Columns.Add("CantidadFacturada", GetType(Double))
                        .Columns.Add("PorDescuento", GetType(Double))
                        .Columns.Add("PrecioVenta", GetType(Double))
                        .Columns.Add("Importe", GetType(Double))
                        .Columns.Add("Descripcion", GetType(String))
                        .Columns.Add("CodigoDeVendedor", GetType(Integer))
                        .Columns.Add("ActivadaDescFamilia", GetType(String))
                        .Columns.Add("Observaciones", GetType(String))
                        .Columns.Add("CantidadxPrecio", GetType(Double))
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
                        .Columns.Add("Serie", GetType(String))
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

                    End With
                    ' One printed line per Estadisticas row, in Posicion order.
                    For int = 0 To dttEstadisticas.Rows.Count - 1
                        drLinea = dttTicketLin.NewRow
                        drLinea("CodigoDeArticulo") = dttEstadisticas.Rows(int)("CodigoDeArticulo")


                        drLinea("CantidadFacturada") = dttEstadisticas.Rows(int)("Cantidad")
                        drLinea("PorDescuento") = dttEstadisticas.Rows(int)("PorDescuento")
                        drLinea("CodigoDeVendedor") = dttEstadisticas.Rows(int)("Vendedor")
                        ' S or N tells the layout whether the family description replaced the
                        ' article description.
                        drLinea("ActivadaDescFamilia") = IIf(blnDescArtXDescFam = True, "S", "N")
                        drLinea("Observaciones") = ""

                        If blnDescArtXDescFam Then
                            ' Only an exception in the family lookup switches to the article
                            ' description.
                            Try
                                drLinea("Descripcion") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(Convert.ToString(dttEstadisticas.Rows(int)("Familia")), "'", "''") & "'", True)
                            Catch ex As Exception
                                drLinea("Descripcion") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(dttEstadisticas.Rows(int)("CodigoDeArticulo")), "'", "''") & "'", True)
                            End Try
                        Else
                            drLinea("Descripcion") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(dttEstadisticas.Rows(int)("CodigoDeArticulo")), "'", "''") & "'", True)
                        End If


                        intPaso = 12

                        ' The unit price is rebuilt from the line totals and rounded to the
                        ' company's price decimals. With a tax-included tariff it is (base + IVA)
                        ' / quantity, otherwise base / quantity. For example, quantity 3, base
                        ' 30.00 and IVA 6.30 gives 12.10. A zero quantity skips the division and
                        ' uses the line total as the price.
                        If CBool(dttTarifa.Rows(0).Item("IvaIncluido")) Then
                            If dttEstadisticas.Rows(int)("Cantidad") = 0 Then
                                drLinea("PrecioVenta") = Math.Round(dttEstadisticas.Rows(int)("ImporteFactura") + dttEstadisticas.Rows(int)("ImporteIva"), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                            Else
                                drLinea("PrecioVenta") = Math.Round((dttEstadisticas.Rows(int)("ImporteFactura") + dttEstadisticas.Rows(int)("ImporteIva")) / dttEstadisticas.Rows(int)("Cantidad"), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                            End If
                            ' For tax-included tariffs, Importe also adds the equivalence
                            ' surcharge. For other tariffs it is the base alone.
                            drLinea("Importe") = dttEstadisticas.Rows(int)("ImporteFactura") + dttEstadisticas.Rows(int)("ImporteIva") + dttEstadisticas.Rows(int)("ImporteRecargoEquivalencia")
                        Else
                            If dttEstadisticas.Rows(int)("Cantidad") = 0 Then
                                drLinea("PrecioVenta") = Math.Round(dttEstadisticas.Rows(int)("ImporteFactura"), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                            Else
                                drLinea("PrecioVenta") = Math.Round(dttEstadisticas.Rows(int)("ImporteFactura") / dttEstadisticas.Rows(int)("Cantidad"), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                            End If
                            drLinea("Importe") = dttEstadisticas.Rows(int)("ImporteFactura")
                        End If

                        ' A discount between 0 and 100 exclusive turns the net price back into the
                        ' undiscounted price: price × 100 / (100 − discount). For example, 8.00 at
                        ' 20% gives 8.00 × 100 / 80 = 10.00. At exactly 100 the division by zero
                        ' is avoided and the net price stays.
                        If (drLinea("PorDescuento") > 0 AndAlso drLinea("PorDescuento") < 100) Then
                            drLinea("PrecioVenta") = Math.Round(drLinea("PrecioVenta") * (100 / (100 - drLinea("PorDescuento"))), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                        End If

                        dttTicketLin.Rows.Add(drLinea)
                    Next


                    intPaso = 13
                    'Si el sector es Restauracion, al trabajar con precios con IVA, no existen los lineas con precio 0
                    'Esto se debe a que, aunque los elementos tengan precio 0, y esten en el diario de caja, 
                    'salen con el importe de su padre
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector = "RES" Then
                        ' After each removal the index goes back to 0, so the scan restarts. The
                        ' loop ends on the first full pass that finds no zero price, and the
                        ' remaining rows keep their order.
                        int = 0
                        Do While int < dttTicketLin.Rows.Count
                            If dttTicketLin.Rows(int)("PrecioVenta") = 0 Then
                                dttTicketLin.Rows.RemoveAt(int)
                                int = 0
                            Else
                                int = int + 1
                            End If
                        Loop
                    End If

                    intPaso = 14
                    ' CantidadxPrecio uses the undiscounted price from above, so with a discount
                    ' it is larger than Importe. For example, 2 × 10.00 = 20.00 against an Importe
                    ' of 16.00.
                    For int = 0 To dttTicketLin.Rows.Count - 1
                        dttTicketLin.Rows(int)("Serie") = drDiario("Serie")
                        dttTicketLin.Rows(int)("CantidadxPrecio") = dttTicketLin.Rows(int)("CantidadFacturada") * dttTicketLin.Rows(int)("PrecioVenta")


                        ' Rows(0) is read without a count check, so every line's article must
                        ' exist in the local Articulos table, or the outer handler stops the
                        ' print. The barcode columns stay null when the article's barcode is null.
                        dttTicketLinTmp = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttTicketLin.Rows(int)("CodigoDeArticulo"), "'", "''") & "'", False, True)

                        If dttTicketLinTmp.Rows(0)("CodigoBarras_ean13") IsNot System.DBNull.Value Then

                            dttTicketLin.Rows(int)("CB") = dttTicketLinTmp.Rows(0)("CodigoBarras_ean13")

                        End If
                        If dttTicketLinTmp.Rows(0)("CodigoBarras_ean13_Secundario") IsNot System.DBNull.Value Then

                            dttTicketLin.Rows(int)("CB2") = dttTicketLinTmp.Rows(0)("CodigoBarras_ean13_Secundario")

                        End If

                    Next

                    ' The table is added now but still filled afterwards. The DataSet holds the
                    ' same object, so the later writes reach the printed data.
                    dsDatos.Tables.Add(dttTicketLin)

                    'Carga de distintas propiedades extendidas de los articulos

                    If CynoRex.TPV.Net.Parametros.Impresion.Ticket.blnDescripcionExtendida Then

                        ' Per-article query for manufacturer, family, subfamily, brand, colour and
                        ' size, with each NULL turned into an empty string.
                        StrDescArt = ""
                        StrDescArt = StrDescArt + "SELECT Articulos.CodigoDeArticulo, "
                        StrDescArt = StrDescArt + "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
                        StrDescArt = StrDescArt + "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
                        StrDescArt = StrDescArt + "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
                        StrDescArt = StrDescArt + "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
                        StrDescArt = StrDescArt + "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
                        StrDescArt = StrDescArt + "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
                        StrDescArt = StrDescArt + "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
                        StrDescArt = StrDescArt + "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
                        StrDescArt = StrDescArt + "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
                        StrDescArt = StrDescArt + "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
                        StrDescArt = StrDescArt + "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
                        ' The nested RIGHT OUTER JOINs keep the Articulos row even when its family
                        ' or manufacturer is missing. The LEFT joins do the same for colour, brand
                        ' and subfamily.
                        StrDescArt = StrDescArt + "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
                        StrDescArt = StrDescArt + "     Fabricantes RIGHT OUTER JOIN "
                        StrDescArt = StrDescArt + "     Articulos LEFT OUTER JOIN "
                        StrDescArt = StrDescArt + "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
                        ' With the manufacturer-brand hierarchy on, a brand is matched on
                        ' manufacturer and brand together; otherwise it is matched on the brand
                        ' code alone.
                        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                            StrDescArt = StrDescArt + "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                        Else
                            StrDescArt = StrDescArt + "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                        End If
                        ' With the family-subfamily hierarchy on, the subfamily is matched within
                        ' the article's family; otherwise it is matched on the subfamily code
                        ' alone.
                        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                            StrDescArt = StrDescArt + "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                        Else
                            StrDescArt = StrDescArt + "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                        End If
                        StrDescArt = StrDescArt + "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
                        ' String.Format fills {0} for each line with the article code, after its
                        ' quotes are doubled.
                        StrDescArt = StrDescArt + "WHERE Articulos.CodigoDeArticulo = '{0}' "
                        Dim dttDescArticuloLocal As DataTable

                        For int = 0 To dttTicketLin.Rows.Count - 1
                            dttDescArticuloLocal = VGSQL.ExecuteSQL2DT(String.Format(StrDescArt, Replace(Convert.ToString(dttTicketLin.Rows(int)("CodigoDeArticulo")), "'", "''")), False, True)

                            ' An article the query does not find gets empty strings in all eleven
                            ' descriptive columns.
                            If dttDescArticuloLocal.Rows.Count > 0 Then
                                dttTicketLin.Rows(int)("FabricantesFabricante") = dttDescArticuloLocal.Rows(0)("FabricantesFabricante")
                                dttTicketLin.Rows(int)("FabricantesNombre") = dttDescArticuloLocal.Rows(0)("FabricantesNombre")
                                dttTicketLin.Rows(int)("FamiliasDeArticulosCodigoDeFamilia") = dttDescArticuloLocal.Rows(0)("FamiliasDeArticulosCodigoDeFamilia")
                                dttTicketLin.Rows(int)("DescripcionFamilia") = dttDescArticuloLocal.Rows(0)("DescripcionFamilia")
                                dttTicketLin.Rows(int)("ArticulosSubfamilia") = dttDescArticuloLocal.Rows(0)("ArticulosSubfamilia")
                                dttTicketLin.Rows(int)("DescripcionSubFamilia") = dttDescArticuloLocal.Rows(0)("DescripcionSubFamilia")
                                dttTicketLin.Rows(int)("ArticulosMarca") = dttDescArticuloLocal.Rows(0)("ArticulosMarca")
                                dttTicketLin.Rows(int)("DescripcionMarca") = dttDescArticuloLocal.Rows(0)("DescripcionMarca")
                                dttTicketLin.Rows(int)("Color") = dttDescArticuloLocal.Rows(0)("Color")
                                dttTicketLin.Rows(int)("DescripcionColor") = dttDescArticuloLocal.Rows(0)("DescripcionColor")
                                dttTicketLin.Rows(int)("Talla") = dttDescArticuloLocal.Rows(0)("Talla")
                            Else
                                dttTicketLin.Rows(int)("FabricantesFabricante") = ""
                                dttTicketLin.Rows(int)("FabricantesNombre") = ""
                                dttTicketLin.Rows(int)("FamiliasDeArticulosCodigoDeFamilia") = ""
                                dttTicketLin.Rows(int)("DescripcionFamilia") = ""
                                dttTicketLin.Rows(int)("ArticulosSubfamilia") = ""
                                dttTicketLin.Rows(int)("DescripcionSubFamilia") = ""
                                dttTicketLin.Rows(int)("ArticulosMarca") = ""
                                dttTicketLin.Rows(int)("DescripcionMarca") = ""
                                dttTicketLin.Rows(int)("Color") = ""
                                dttTicketLin.Rows(int)("DescripcionColor") = ""
                                dttTicketLin.Rows(int)("Talla") = ""
                            End If

                        Next
                    Else
                        ' Without extended descriptions, only colour, size and colour description
                        ' are looked up, with one scalar query each, and the other descriptive
                        ' columns are blank. A Nothing result becomes an empty string.
                        For int = 0 To dttTicketLin.Rows.Count - 1
                            dttTicketLin.Rows(int)("FabricantesFabricante") = ""
                            dttTicketLin.Rows(int)("FabricantesNombre") = ""
                            dttTicketLin.Rows(int)("FamiliasDeArticulosCodigoDeFamilia") = ""
                            dttTicketLin.Rows(int)("DescripcionFamilia") = ""
                            dttTicketLin.Rows(int)("ArticulosSubfamilia") = ""
                            dttTicketLin.Rows(int)("DescripcionSubFamilia") = ""
                            dttTicketLin.Rows(int)("ArticulosMarca") = ""
                            dttTicketLin.Rows(int)("DescripcionMarca") = ""
                            str = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Color IS NULL THEN '' ELSE Color END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(dttTicketLin.Rows(int)("CodigoDeArticulo")), "'", "''") & "'", True)
                            dttTicketLin.Rows(int)("Color") = IIf(str Is Nothing, "", str)
                            str = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Talla IS NULL THEN '' ELSE Talla END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(dttTicketLin.Rows(int)("CodigoDeArticulo")), "'", "''") & "'", True)
                            dttTicketLin.Rows(int)("Talla") = IIf(str Is Nothing, "", str)
                            ' Looks up the colour description from the Color just written, so this
                            ' must stay after the Color assignment.
                            str = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Colores WHERE IdColor='" & Replace(Convert.ToString(dttTicketLin.Rows(int)("Color")), "'", "''") & "'", True)
                            dttTicketLin.Rows(int)("DescripcionColor") = IIf(str Is Nothing, "", str)
                        Next

                    End If

                    intPaso = 15
                Else
                    ' For an invoice to the usual client, Tablas.Cliente receives -1 instead of
                    ' the client code.
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows.Item(0).Item("CodigoDeCliente") = drDiario("Cliente") Then
                        dsDatos.Tables.Add(Tablas.Cliente(-1))
                    Else
                        dsDatos.Tables.Add(Tablas.Cliente(CInt(drDiario("Cliente"))))
                    End If

                    ' The check below needs tables named Factura and DetalleFacturasCliente in
                    ' dsDatos, plus at least one Factura row. Tables.Item returns Nothing for a
                    ' missing name.
                    dsDatos.Tables.Add(Tablas.DetalleFacturas(CInt(drDiario("Fecha").Year), CStr(drDiario("Serie")), CLng(drDiario("Ticket")), ""))
                    dsDatos.Tables.Add(Tablas.FacturaCliente(CInt(drDiario("Fecha").Year), CStr(drDiario("Serie")), CLng(drDiario("Ticket")), ""))

                    ' When the invoice is not found, a translated notice is shown and the function
                    ' returns False without writing XML or printing.
                    If dsDatos.Tables.Item("Factura") Is Nothing OrElse dsDatos.Tables.Item("DetalleFacturasCliente") Is Nothing OrElse dsDatos.Tables.Item("Factura").Rows.Count = 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return blnBorradoTemp
                    End If
                    ' A null transport agency is passed as an empty code.
                    If dsDatos.Tables.Item("Factura").Rows.Item(0).Item("AgenciaDeTransporte") IsNot System.DBNull.Value Then
                        dsDatos.Tables.Add(Tablas.AgenciaDeTransporte(CStr(dsDatos.Tables.Item("Factura").Rows.Item(0).Item("AgenciaDeTransporte"))))
                    Else
                        dsDatos.Tables.Add(Tablas.AgenciaDeTransporte(""))
                    End If

                    Dim dttDireccionesEnvio As DataTable
                    ' Loads the shipping addresses marked habitual, for the client code read from
                    ' the Cliente table just added rather than from the journal row.
                    dttDireccionesEnvio = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=" & dsDatos.Tables.Item("Cliente").Rows.Item(0).Item("CodigoDeCliente"), False, True)
                    dttDireccionesEnvio.TableName = "DireccionEnvio"
                    dsDatos.Tables.Add(dttDireccionesEnvio)

                    Dim dttSeriesDoc As DataTable
                    dttSeriesDoc = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(drDiario("Serie")), "'", "''") & "'", False, True)
                    dttSeriesDoc.TableName = "SeriesDocumentos"
                    dsDatos.Tables.Add(dttSeriesDoc.Copy)

                    ' With tariff changes allowed, a "[TAR" marker in the invoice observations
                    ' names the tariff. The text after "[TAR" up to the next "]" is written into
                    ' the header's Tarifa, so "...[TAR7]..." gives "7". A marker with no closing
                    ' bracket gives Mid a negative length and throws.
                    If CynoRex.TPV.Net.Parametros.Especiales.Clientes.blnPermitirCambiarTarifas Then
                        If InStr(dsDatos.Tables("Factura").Rows(0)("Observaciones"), "[TAR") > 0 Then

                            dsDatos.Tables.Add(Tablas.Tarifas(dsDatos.Tables("DetalleFacturasCliente")))
                            str = dsDatos.Tables("Factura").Rows(0)("Observaciones")
                            str = Mid(str, InStr(str, "[TAR") + 4)
                            str = Mid(str, 1, InStr(str, "]") - 1)
                            ' drLinea is still the Cabecera row created earlier, because the TK
                            ' branch that reuses it was skipped.
                            drLinea("Tarifa") = str

                        End If


                    End If


                    intPaso = 16
                End If

                ' Always exactly one row, with every field an empty string.
                With dttPagosTarjeta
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

                drLinea = dttPagosTarjeta.NewRow
                drLinea("TCOD") = ""
                drLinea("FechaOperacion") = ""
                drLinea("HoraOperacion") = ""
                drLinea("Autorizacion") = ""
                drLinea("Operacion") = ""
                drLinea("RespuestaHost") = ""
                drLinea("Tarjeta") = ""
                drLinea("Caducidad") = ""
                drLinea("NComercio") = ""
                drLinea("ModoAutorizacion") = ""
                drLinea("ModoEntrada") = ""
                drLinea("PedirFirma") = ""
                drLinea("TipoPasarela") = ""

                dttPagosTarjeta.Rows.Add(drLinea)

                dttPagosTarjeta.TableName = "PasarelaPago"


                dsDatos.Tables.Add(dttPagosTarjeta)

                With dttPagosFac
                    .Columns.Add("DocumentoDePago", GetType(String))
                    .Columns.Add("ImporteDivisaOrigen", GetType(Double))
                    .Columns.Add("Importe", GetType(Double))
                End With

                dttPagosFac.TableName = "ImportesDePago"

                ' One payment row per DiarioCaja row, with the payment document name looked up
                ' from its FormaDePago. Both amount columns get the same journal amount, with no
                ' currency conversion.
                For i = 0 To dttDiarioCaja.Rows.Count - 1
                    drLinea = dttPagosFac.NewRow
                    drLinea("DocumentoDePago") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & Replace(Convert.ToString(dttDiarioCaja.Rows(i)("FormaDePago")), "'", "''") & "'", True)
                    drLinea("ImporteDivisaOrigen") = dttDiarioCaja.Rows(i)("Importe")
                    drLinea("Importe") = dttDiarioCaja.Rows(i)("Importe")
                    dttPagosFac.Rows.Add(drLinea)
                Next

                dsDatos.Tables.Add(dttPagosFac)

                intPaso = 17


                ' Tax breakdown: Estadisticas totals grouped by IVA rate and surcharge rate. It
                ' uses the same sale filter as the line query, except that rows without an article
                ' code are included.
                str = "SELECT SUM(ImporteIva) as ImporteImpuestos,SUM(ImporteFactura) as ImporteBase,PorcentajeIva as Valor,"
                str = str & "PorcentajeRecargoEquivalencia as RecargoEquivalencia,SUM(ImporteRecargoEquivalencia) as ImporteRecargoImpuestos"
                str = str & " FROM Estadisticas "
                str = str & "WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND NumeroDeFactura={2} AND TipoDocumento='{3}' AND "
                str = str & " CodigoDeCliente={4} AND  DATEPART(year,FechaFactura)={5} AND Serie='{6}'"
                str = str & " GROUP BY  PorcentajeIva,PorcentajeRecargoEquivalencia"

                str = String.Format(str, drDiario("Tienda"), iCaja, drDiario("Ticket"), Replace(Convert.ToString(drDiario("ConceptoId")), "'", "''"), drDiario("Cliente"), drDiario("Fecha").Year, Replace(Convert.ToString(drDiario("Serie")), "'", "''"))

                dttLiquidaImp = VGSQL.ExecuteSQL2DT(str, False, True)


                With dttLiquidaImp
                    .Columns.Add("ImporteVenta", GetType(Double))
                    .Columns.Add("DescripcionRecargo", GetType(String))
                    .Columns.Add("DescripcionImpuesto", GetType(String))
                End With

                dttLiquidaImp.TableName = "LiquidacionImpuestos"

                ' ImporteVenta is the group's gross total. For example, base 100.00, IVA 21.00 and
                ' surcharge 5.20 give 126.20.
                For int = 0 To dttLiquidaImp.Rows.Count - 1


                    dttLiquidaImp.Rows(int)("ImporteVenta") = dttLiquidaImp.Rows(int)("ImporteBase") + dttLiquidaImp.Rows(int)("ImporteImpuestos") + dttLiquidaImp.Rows(int)("ImporteRecargoImpuestos")


                Next

                dsDatos.Tables.Add(dttLiquidaImp)

                intPaso = 18

                ' Clone copies only the schema. Only groups with IVA other than zero (negative on a
                ' refund) are kept, and then the surcharge columns are dropped.
                dttImp = dttLiquidaImp.Clone

                For int = 0 To dttLiquidaImp.Rows.Count - 1
                    If dttLiquidaImp.Rows(int)("ImporteImpuestos") <> 0 Then
                        drLinea = dttImp.NewRow
                        ' ItemArray copies the values by position, which works only while the
                        ' clone still has the full schema. That is why the columns are removed
                        ' after the copy.
                        drLinea.ItemArray = dttLiquidaImp.Rows.Item(int).ItemArray
                        dttImp.Rows.Add(drLinea)
                    End If
                Next
                dttImp.Columns.Remove(dttImp.Columns("RecargoEquivalencia"))
                dttImp.Columns.Remove(dttImp.Columns("DescripcionRecargo"))
                dttImp.Columns.Remove(dttImp.Columns("ImporteRecargoImpuestos"))

                dttImp.TableName = "Impuestos"

                dsDatos.Tables.Add(dttImp)

                ' Only groups with a surcharge other than zero (negative on a refund) are kept, and
                ' then the IVA columns are dropped.
                dttRecImp = dttLiquidaImp.Clone

                For int = 0 To dttLiquidaImp.Rows.Count - 1
                    If dttLiquidaImp.Rows(int)("ImporteRecargoImpuestos") <> 0 Then
                        drLinea = dttRecImp.NewRow
                        drLinea.ItemArray = dttLiquidaImp.Rows.Item(int).ItemArray
                        dttRecImp.Rows.Add(drLinea)
                    End If
                Next

                dttRecImp.Columns.Remove(dttRecImp.Columns("Valor"))
                dttRecImp.Columns.Remove(dttRecImp.Columns("DescripcionImpuesto"))
                dttRecImp.Columns.Remove(dttRecImp.Columns("ImporteImpuestos"))

                dttRecImp.TableName = "RecargoImpuestos"

                dsDatos.Tables.Add(dttRecImp)
                intPaso = 19

                ' Traducir runs on the complete DataSet, after every table has been added and
                ' before it is saved or printed.
                Traducir(dsDatos)

                ' Saved with its schema to Ticket.xml or Factura.xml in the data directory,
                ' overwriting the previous document of that kind each time.
                If drDiario("ConceptoId") = "TK" Then
                    dsDatos.WriteXml(Aplicacion.strDirectorioDatos & "Ticket.xml", XmlWriteMode.WriteSchema)
                Else
                    dsDatos.WriteXml(Aplicacion.strDirectorioDatos & "Factura.xml", XmlWriteMode.WriteSchema)
                End If

                ' Printing errors are handled here and do not reach the outer handler. The
                ' function then returns whatever blnBorradoTemp held at that point.
                Try
                    Dim strDocumento As String
                    Dim blnFormatoTicket As Boolean
                    Dim dttPerifericos As DataTable

                    ' The same TK test picks the ticket or invoice print settings, which supply
                    ' the layout file and the choice between ticket format and report format.
                    If drDiario("ConceptoId") = "TK" Then
                        strDocumento = CynoRex.TPV.Net.Parametros.Impresion.Ticket.strFicheroDocumento
                        blnFormatoTicket = CynoRex.TPV.Net.Parametros.Impresion.Ticket.blnFormatoTicket
                    Else
                        strDocumento = CynoRex.TPV.Net.Parametros.Impresion.Factura.strFicheroDocumento
                        blnFormatoTicket = CynoRex.TPV.Net.Parametros.Impresion.Factura.blnFormatoTicket
                    End If

                    If blnFormatoTicket Then
                        Dim Doc As CynoRex.TPV.Net.DocumentoTicket
                        Dim al As ArrayList
                        Doc = New CynoRex.TPV.Net.DocumentoTicket(strDocumento)


                        Doc.Generar(dsDatos)
                        al = Doc.ArrayTicket
                        ' Removes the first "(#FCUT)" entry. The generated ticket must contain it,
                        ' because otherwise IndexOf returns -1 and RemoveAt throws, which the
                        ' print handler then reports.
                        If bNoCortar Then
                            al.RemoveAt(al.IndexOf("(#FCUT)"))
                        End If
                        ' The preview shows the ticket in VisorTicket as a modal dialog. After it
                        ' closes, the sign, the recovery request and the printed state are read
                        ' back from it.
                        If bPresentacionPreliminar = True Then
                            Dim vst As VisorTicket = New VisorTicket

                            With vst
                                .drDiarioCaja = drDiario
                                .EsPresentacionPreliminar = True
                                .NumeroDeCopias = 1
                                .EsTicket = (drDiario("ConceptoId") = "TK")
                                .Ticket = al
                                .pnbRecuperar.Visible = VerRecuperar
                                .pnbRecuperarNeg.Visible = VerRecuperarNeg

                                .ShowDialog()

                                iSigno = .SignoTicket

                                ' Returns True when the viewer asks to recover the ticket, and
                                ' also whenever the recovery button was hidden.
                                If .RecuperarTicket Then
                                    blnBorradoTemp = True
                                End If

                                If VerRecuperar = False Then
                                    blnBorradoTemp = True
                                End If

                                ' The sale is flagged as printed only when the viewer reports that
                                ' it printed.
                                If .DocumentoImpreso Then
                                    MarcarDocumentoImpreso(drDiario("PosicionCinta"), drDiario("Tienda"), drDiario("Caja"))
                                End If

                                .Dispose()
                            End With

                        Else
                            ' Direct printing looks only at the first peripheral row. It prints
                            ' one copy and flags the sale only when that row's Activo value is
                            ' true.
                            If drDiario("ConceptoId") = "TK" Then
                                dttPerifericos = CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico
                            Else
                                dttPerifericos = CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico
                            End If
                            If dttPerifericos.Rows(0).Item("Activo") Then
                                Doc.Imprimir(1, dttPerifericos)
                                MarcarDocumentoImpreso(drDiario("PosicionCinta"), drDiario("Tienda"), drDiario("Caja"))
                            End If
                        End If

                        intPaso = 20
                    Else
                        If drDiario("ConceptoId") = "TK" Then
                            ' The report document is handed a copy of the peripheral table rather
                            ' than the shared settings table itself.
                            dttPerifericos = CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico.Copy
                        Else
                            dttPerifericos = CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Copy
                        End If

                        Dim objDoc As New CynoRex.TPV.Net.DocumentoInforme(strDocumento, CynoRex.TPV.Net.DocumentoInforme.DataSourceType.DataSet, dttPerifericos)
                        objDoc.ActivarFormulasInforme()
                        ' When Generar returns False, nothing is shown or printed and no error is
                        ' raised.
                        If objDoc.Generar(dsDatos) Then

                            ' As in the ticket path, a preview closed with recovery requested, or
                            ' with recovery disabled, makes the result True. This branch does not
                            ' call MarcarDocumentoImpreso.
                            If bPresentacionPreliminar = True Then
                                Dim objVPrev As New CynoRex.TPV.Net.VisorInforme

                                With objVPrev
                                    .Documento = objDoc
                                    .HabilitarRecuperarTicket = VerRecuperar
                                    .ShowDialog()
                                    iSigno = .SignoTicket
                                    If .RecuperarTicket Then
                                        blnBorradoTemp = True
                                    End If

                                    If VerRecuperar = False Then
                                        blnBorradoTemp = True
                                    End If

                                    .Dispose()
                                End With

                            Else
                                objDoc.Imprimir(1)
                            End If

                            intPaso = 21
                        End If
                    End If

                    ' Removes the tables from the DataSet once printing is done. This step is
                    ' skipped when printing throws.
                    dsDatos.Tables.Clear()

                Catch ex As Exception
                    ' Logged with informational severity and also shown to the user.
                    Aplicacion.ErrorHandler("Error impresión: " & ex.Message, Aplicacion.SeveridadError.Informacion)
                    MsgBox("Error impresión: " & ex.Message)
                End Try

                Return blnBorradoTemp
            Catch ex As Exception
                ' Errors while gathering data end here, and the message carries intPaso so the
                ' failing step can be identified. blnBorradoTemp is set only inside the printing
                ' block, so this path normally returns False.
                MsgBox("Error obteniendo datos para la impresión : " & intPaso & " -> " & ex.Message)

            End Try

            Return blnBorradoTemp
        End Function

    End Class

End Namespace
