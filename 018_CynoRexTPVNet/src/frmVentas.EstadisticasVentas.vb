' Copies every line of the current sale into the Estadisticas table, one row per line, and returns
' the generated identity values in line order. ActualizaEstadisticasVentas reads the shared Venta
' header, customer and lines tables, together with the store, company and VAT settings on
' Aplicacion and Parametros, so those must be loaded before it is called. For each line it works
' out the amounts, country, zone, dressmaker or diner count and cost. It then builds an INSERT as
' text and runs it through VGSQL. Any failure is written to the application log and makes the
' function return Nothing instead of the list.
Imports System.Data.SqlClient


Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros

Imports CynoRex.TPV.Net.Helpers.DAL

Imports CynoRex.Win.Helpers
Imports TelviZa.Win.Controls

Imports Microsoft.PointOfService
Imports System.Drawing.Printing
Imports DevExpress.XtraBars


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Net.Sockets
Imports DevExpress.XtraTab
Imports System.Resources
Imports System.Data.Common

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns an ArrayList of Long identities, the first for Venta.Lineas row 0 and so on, or
    ''' Nothing when an insert or any earlier step throws, so callers must test for Nothing. Rows
    ''' already inserted before a failure are not removed here, so a Nothing result can leave part
    ''' of the sale in Estadisticas. With zero lines the loop does not run and an empty list is
    ''' returned.
    ''' </summary>
    Public Shared Function ActualizaEstadisticasVentas() As ArrayList

        ' Base, VAT and surcharge amounts of the current line, set again at the start of each
        ' iteration.
        Dim dblImporteFacturaBase As Double
        Dim dblImporteFacturaIVA As Double
        Dim dblImporteFacturaReq As Double
        Dim dblCosteArticulo As Double
        Dim dblIvaArticulo As Double

        ' Dressmaker number for the CONF sector, kept as text. It stays empty unless the linked
        ' customer order has a positive Modista, and empty is written as null.
        Dim strModista As String = ""

        Dim al As New ArrayList
        Dim dttArticulo As DataTable
        Dim intFila As Integer
        ' Diner count for the RES sector; a zero value is written as 1.
        Dim intComenzales As Integer = 0
        ' Identity of the last inserted Estadisticas row, added to the result after each
        ' successful insert.
        Dim lngRegEstadisticasID As Long
        Dim strSQL As String = ""
        ' Code 1 to 4 taken from the Observaciones values M1 to M4 and written to NumDoc2. It is
        ' declared outside the loop, so a line with other Observaciones keeps the code of the
        ' previous matching line.
        Dim strObservaciones As String = ""

        Try

            ' Marks the lines table as unchanged before it is read, so row states no longer show
            ' pending edits while statistics are written.
            Venta.Lineas.AcceptChanges()

            'INSERTAR ESTADISTICAS DE VENTAS

            For intFila = 0 To Venta.Lineas.Rows.Count - 1
                Venta.Lineas.Rows(intFila).AcceptChanges()

                ' With linear VAT rounding, base, tax and surcharge are each passed through
                ' RedondearDecimalesImporte with the company's amount decimals before being
                ' stored. Otherwise the line values go in as they are.
                If Parametros.General.Configuracion.blnRedondeoIVALineal Then
                    dblImporteFacturaBase = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intFila)!ImporteBase, Parametros.General.Empresa.intDecimalesImporte)
                    dblImporteFacturaIVA = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intFila)!ImporteImpuestos, Parametros.General.Empresa.intDecimalesImporte)
                    dblImporteFacturaReq = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intFila)!ImporteRecargoImpuestos, Parametros.General.Empresa.intDecimalesImporte)
                Else
                    dblImporteFacturaBase = Venta.Lineas.Rows(intFila)!ImporteBase
                    dblImporteFacturaIVA = Venta.Lineas.Rows(intFila)!ImporteImpuestos
                    dblImporteFacturaReq = Venta.Lineas.Rows(intFila)!ImporteRecargoImpuestos
                End If

                ' A zero base forces tax and surcharge to zero, so a line with no taxable amount
                ' never records a tax amount.
                If dblImporteFacturaBase = 0 Then
                    dblImporteFacturaIVA = 0
                    dblImporteFacturaReq = 0
                End If

                ' A VAT-exempt customer gets zero VAT stored, but the surcharge amount set above
                ' is kept.
                If Venta.Cliente.Rows(0)!ExentoDeIva Then
                    dblImporteFacturaIVA = 0
                End If

                ' Only the exact texts M1 to M4 map to a code. Any other text leaves
                ' strObservaciones unchanged, and the full text is still saved later in
                ' CodigoParLotSerie.
                If Venta.Lineas.Rows(intFila)("Observaciones") IsNot DBNull.Value Then
                    Select Case Venta.Lineas.Rows(intFila)("Observaciones").ToString
                        Case "M1"
                            strObservaciones = 1
                        Case "M2"
                            strObservaciones = 2
                        Case "M3"
                            strObservaciones = 3
                        Case "M4"
                            strObservaciones = 4
                    End Select
                End If

                ' Country and zone fall back from the customer row to the store row and then to
                ' the company row. If all three are null the value is empty, and the INSERT writes
                ' null.
                Dim strCliPaisEst As String
                Dim strCliZonaEst As String

                If Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then
                    If Aplicacion.dttTienda.Rows(0)("Pais") Is DBNull.Value Then
                        If Parametros.General.Empresa.dttEmpresa.Rows(0)("Pais") Is DBNull.Value Then
                            strCliPaisEst = ""
                        Else
                            strCliPaisEst = Parametros.General.Empresa.dttEmpresa.Rows(0)("Pais")
                        End If
                    Else
                        strCliPaisEst = Aplicacion.dttTienda.Rows(0)("Pais")
                    End If
                Else
                    strCliPaisEst = Venta.Cliente.Rows(0)("Pais")
                End If

                If Venta.Cliente.Rows(0)("Zona") Is DBNull.Value Then
                    If Aplicacion.dttTienda.Rows(0)("Zona") Is DBNull.Value Then
                        If Parametros.General.Empresa.dttEmpresa.Rows(0)("Zona") Is DBNull.Value Then
                            strCliZonaEst = ""
                        Else
                            strCliZonaEst = Parametros.General.Empresa.dttEmpresa.Rows(0)("Zona")
                        End If
                    Else
                        strCliZonaEst = Aplicacion.dttTienda.Rows(0)("Zona")
                    End If
                Else
                    strCliZonaEst = Venta.Cliente.Rows(0)("Zona")
                End If

                ' Sector-specific extras: CONF looks up the dressmaker of the source customer
                ' order, and RES takes the diner count from the header. Any other sector leaves
                ' both at their defaults.
                Select Case Parametros.General.Configuracion.strSector.ToUpper
                    Case "CONF"
                        ' Only sales created from a source document of type PC have a dressmaker
                        ' to look up.
                        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                            Dim strSerieK As String = ""
                            Dim strNumeroOrigen As String
                            Dim lngNumero As Long
                            Dim intAñoK As Integer

                            strNumeroOrigen = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                            ' A source number containing -C is cut just before the marker. For
                            ' example A25-C1 gives InStr 4, and Mid from 1 with length 3 keeps
                            ' A25.
                            If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                strNumeroOrigen = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                            End If

                            ' Splits the order number into series, number and year; the query
                            ' below reads strSerieK, lngNumero and intAñoK after this call.
                            Helpers.DAL.Rutinas.CodigoDeDocumento(strNumeroOrigen, strSerieK, lngNumero, intAñoK)
                            Dim intValor As Integer
                            ' CASE turns a null Modista into 0, so the result can be compared as a
                            ' number. The series is quote-doubled for the SQL literal.
                            strSQL = "SELECT CASE WHEN Modista IS NULL THEN 0 ELSE Modista END FROM PedidosClientes WHERE Año=" & intAñoK & " AND Serie='" & Replace(strSerieK, "'", "''") & "' AND Numero=" & lngNumero

                            ' Stores marked OnlineEncargos, when the web service is enabled, query
                            ' the order through Aplicacion.WS; otherwise the local database is
                            ' used.
                            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
                                intValor = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                            Else
                                intValor = VGSQL.ExecuteSQLScalar(strSQL, True)
                            End If

                            ' Zero means no dressmaker, which leaves strModista empty so that null
                            ' is written.
                            If intValor > 0 Then
                                strModista = intValor
                            End If
                        End If
                    Case "RES"
                        ' Capacidad from the header is used as the diner count on every line of
                        ' the sale.
                        intComenzales = Venta.Cabecera.Rows(0)!Capacidad
                End Select

                ' Loads the full article row, with the code quote-doubled and sent as a Unicode N
                ' literal. Found and not-found articles build different INSERTs below.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(intFila)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then

                    ' The company's PrecioCosteEnMargen chooses the cost column: R for real, M for
                    ' average, S for standard. Any other value, or null, falls back to real cost,
                    ' and a null cost reads as 0.
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("PrecioCosteEnMargen") IsNot DBNull.Value Then
                        Select Case Parametros.General.Empresa.dttEmpresa.Rows(0)("PrecioCosteEnMargen").ToUpper
                            Case "R"
                                dblCosteArticulo = IIf(dttArticulo.Rows(0)("PrecioCosteReal") Is DBNull.Value, 0, dttArticulo.Rows(0)("PrecioCosteReal"))
                            Case "M"
                                dblCosteArticulo = IIf(dttArticulo.Rows(0)("PrecioCosteMedio") Is DBNull.Value, 0, dttArticulo.Rows(0)("PrecioCosteMedio"))
                            Case "S"
                                dblCosteArticulo = IIf(dttArticulo.Rows(0)("PrecioCosteStandard") Is DBNull.Value, 0, dttArticulo.Rows(0)("PrecioCosteStandard"))
                            Case Else
                                dblCosteArticulo = IIf(dttArticulo.Rows(0)("PrecioCosteReal") Is DBNull.Value, 0, dttArticulo.Rows(0)("PrecioCosteReal"))
                        End Select
                    Else
                        dblCosteArticulo = IIf(dttArticulo.Rows(0)("PrecioCosteReal") Is DBNull.Value, 0, dttArticulo.Rows(0)("PrecioCosteReal"))
                    End If
                    ' Unit cost times the rounded invoiced quantity gives the line cost. For
                    ' example, a unit cost of 2.5 and a quantity of 3 give 7.5. The same value
                    ' fills both ImporteCoste and ImporteCosteTienda.
                    dblCosteArticulo = dblCosteArticulo * Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intFila)!CantidadFacturada, Parametros.General.Empresa.intDecimalesImporte)

                    ' ComprobarIvaAlternativo may return a VAT type that differs from the
                    ' article's own.
                    Dim strTipoIva As String = Venta.ComprobarIvaAlternativo(dttArticulo, dttArticulo.Rows(0)!TipoIva)


                    ' When the VAT type changed, its percentage is the Valor of the company VAT
                    ' table row whose Tipo matches. Otherwise the line's own PorImpuestos is kept.
                    If strTipoIva <> dttArticulo.Rows(0)!TipoIva Then
                        Dim j As Integer
                        For j = 0 To Aplicacion.dttIVAEmpresa.Rows.Count - 1
                            If Aplicacion.dttIVAEmpresa.Rows(j)!Tipo = strTipoIva Then
                                Exit For
                            End If
                        Next
                        dblIvaArticulo = Aplicacion.dttIVAEmpresa.Rows(j)!Valor
                    Else
                        dblIvaArticulo = Venta.Lineas.Rows(intFila)!PorImpuestos
                    End If

                    ' The column list and the VALUES list must stay in the same order. Each value
                    ' below ends with a comma except the last, which is followed by the closing
                    ' bracket. Strings are quote-doubled, and decimals have the local separator
                    ' replaced by a dot so that SQL Server reads them.
                    strSQL = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, "
                    strSQL = strSQL & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, "
                    strSQL = strSQL & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,"
                    strSQL = strSQL & " NumDoc2,Situacion,Pais, Zona, Color, Talla, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales,CodigoParLotSerie)"
                    ' FechaOperacion is sent as text and parsed with SQL Server style 103, which
                    ' is day/month/year, so its string form must use that layout.
                    strSQL = strSQL & " VALUES (" &
                                                "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103)," &
                                                Venta.Cabecera.Rows(0)!NumeroDeTienda & "," &
                                                Venta.Cabecera.Rows(0)!NumeroDeCaja & ","
                    strSQL = strSQL & "'" & Replace(Venta.Lineas.Rows(intFila)("CodigoDeArticulo"), "'", "''") & "',"
                    ' Each article attribute that is null in Articulos is written as SQL null; any
                    ' other value is written as a quoted string.
                    If dttArticulo.Rows(0)("Familia") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Familia"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Subfamilia") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Subfamilia"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Fabricante") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Fabricante"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Marca") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Marca"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Temporada") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Temporada"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Modelo") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Modelo"), "'", "''") & "',"
                    End If

                    ' The customer code and the document number go in unquoted, so they must be
                    ' numeric text.
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & "," &
                                                Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ",'" &
                                                Replace(Venta.Cabecera.Rows(0)("SerieDocumento"), "'", "''") & "',"
                    strSQL = strSQL & "'" & Replace(Venta.Cabecera.Rows(0)("TipoDeDocumento"), "'", "''") & "',"
                    ' The quantity is written unrounded, as stored on the line, while the cost
                    ' above used the rounded quantity.
                    strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!CantidadFacturada, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL = strSQL & Replace(dblCosteArticulo, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblCosteArticulo, Aplicacion.sSeparadorDecimales, ".") & ","

                    ' Null discount and null surcharge percentages are written as 0, not as null.
                    If Venta.Lineas.Rows(intFila)!PorDescuento Is DBNull.Value Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!PorDescuento, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    ' The seller code is inserted without quotes.
                    strSQL = strSQL & Venta.Lineas.Rows(intFila)!CodigoDeVendedor & ","

                    If Venta.Cliente.Rows(0)!TipoDeCliente Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0)!TipoDeCliente, "'", "''") & "',"
                    End If

                    If Venta.Cliente.Rows(0)!Provincia Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0)!Provincia, "'", "''") & "',"
                    End If
                    ' IvaIncluido is 1 only when the tariff includes taxes and the customer is not
                    ' VAT exempt. The VAT type and the percentage chosen above follow it.
                    strSQL = strSQL & IIf(Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") AndAlso Not Venta.Cliente.Rows(0)("ExentoDeIva"), 1, 0) & ",'" &
                                      Replace(strTipoIva, "'", "''") & "'," &
                                      Replace(dblIvaArticulo, Aplicacion.sSeparadorDecimales, ".") & ","
                    If Venta.Lineas.Rows(intFila)!PorRecargoImpuestos Is DBNull.Value Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!PorRecargoImpuestos, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    ' The three amounts computed at the top of the loop, in the order base, VAT,
                    ' surcharge.
                    strSQL = strSQL & Replace(dblImporteFacturaBase, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporteFacturaIVA, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporteFacturaReq, Aplicacion.sSeparadorDecimales, ".") & ",'"
                    ' strObservaciones fills NumDoc2, and Situacion is always P.
                    strSQL = strSQL & Replace(strObservaciones, "'", "''") & "','P',"

                    ' An empty country or zone left by the fallback chain becomes null.
                    If strCliPaisEst = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(strCliPaisEst, "'", "''") & "',"
                    End If

                    If strCliZonaEst = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(strCliZonaEst, "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Color") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Color"), "'", "''") & "',"
                    End If

                    If dttArticulo.Rows(0)("Talla") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(dttArticulo.Rows(0)("Talla"), "'", "''") & "',"
                    End If

                    ' The currency comes from the application setting, not from the sale.
                    strSQL = strSQL & "'" & Replace(Aplicacion.strDivisa, "'", "''") & "',"
                    ' DocumentoImpreso is stored as 1 or 0.
                    strSQL = strSQL & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ","
                    ' 7) Añadir codigo de barras balanza
                    If Venta.Lineas.Rows(intFila)("CBPLU") Is DBNull.Value Then
                        ' A null CBPLU is written as null.
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Lineas.Rows(intFila)("CBPLU"), "'", "''") & "',"
                    End If

                    'Indicamos si el documento va a cobre a crédito
                    strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ","

                    'Guardamos el tienda
                    strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeTienda") & ","

                    'secciones
                    strSQL = strSQL & "'" & Replace(Venta.Cabecera.Rows(0)("SeccionId"), "'", "''") & "'" & ","

                    ' Modista goes in as a bare number, or as null when none was found.
                    If strModista = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & strModista & ","
                    End If

                    ' Comensales is 1 when no diner count was set, as in every sector other than
                    ' RES, or when Capacidad is 0.
                    If intComenzales = 0 Then
                        strSQL = strSQL & "1,"
                    Else
                        strSQL = strSQL & intComenzales & ","
                    End If


                    ' 8) Añadir descripcion
                    If Venta.Lineas.Rows(intFila)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(intFila)("Observaciones") <> "" Then
                        ' CodigoParLotSerie receives the line's Observaciones cut to the first 250
                        ' characters. Null or empty gives an empty string, not null.
                        strSQL = strSQL & "'" & Replace(Mid(Venta.Lineas.Rows(intFila)("Observaciones"), 1, 250), "'", "''") & "'"
                    Else
                        strSQL = strSQL & "''"
                    End If

                    strSQL = strSQL & ")"

                Else
                    ' Article not found: the cost is 0, the VAT type is the company default and
                    ' the percentage comes from the line. Familia to Modelo, Color and Talla are
                    ' left out of the column list, so the value list must leave them out too.
                    dblCosteArticulo = 0
                    Dim strTipoIva As String = Parametros.General.Empresa.dttEmpresa.Rows(0)!Iva
                    dblIvaArticulo = Venta.Lineas.Rows(intFila)!PorImpuestos

                    ' The same column order as the other branch, minus the article attribute
                    ' columns.
                    strSQL = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, "
                    strSQL = strSQL & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, "
                    strSQL = strSQL & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,"
                    strSQL = strSQL & " NumDoc2,Situacion,Pais, Zona, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales,CodigoParLotSerie) "
                    strSQL = strSQL & " VALUES (" &
                                                "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103)," &
                                                Venta.Cabecera.Rows(0)!NumeroDeTienda & "," &
                                                Venta.Cabecera.Rows(0)!NumeroDeCaja & ","
                    strSQL = strSQL & "'" & Replace(Venta.Lineas.Rows(intFila)("CodigoDeArticulo"), "'", "''") & "',"
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & "," &
                                                Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ",'" &
                                                Replace(Venta.Cabecera.Rows(0)("SerieDocumento"), "'", "''") & "',"
                    strSQL = strSQL & "'" & Replace(Venta.Cabecera.Rows(0)("TipoDeDocumento"), "'", "''") & "',"
                    strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!CantidadFacturada, Aplicacion.sSeparadorDecimales, ".") & ","

                    strSQL = strSQL & Replace(dblCosteArticulo, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblCosteArticulo, Aplicacion.sSeparadorDecimales, ".") & ","

                    If Venta.Lineas.Rows(intFila)!PorDescuento Is DBNull.Value Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!PorDescuento, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    strSQL = strSQL & Venta.Lineas.Rows(intFila)!CodigoDeVendedor & ","

                    If Venta.Cliente.Rows(0)!TipoDeCliente Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0)!TipoDeCliente, "'", "''") & "',"
                    End If

                    If Venta.Cliente.Rows(0)!Provincia Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0)!Provincia, "'", "''") & "',"
                    End If
                    strSQL = strSQL & IIf(Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") AndAlso Not Venta.Cliente.Rows(0)("ExentoDeIva"), 1, 0) & ",'" &
                                        Replace(strTipoIva, "'", "''") & "'," &
                                        Replace(dblIvaArticulo, Aplicacion.sSeparadorDecimales, ".") & ","
                    If Venta.Lineas.Rows(intFila)!PorRecargoImpuestos Is DBNull.Value Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(intFila)!PorRecargoImpuestos, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    strSQL = strSQL & Replace(dblImporteFacturaBase, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporteFacturaIVA, Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporteFacturaReq, Aplicacion.sSeparadorDecimales, ".") & ",'"
                    strSQL = strSQL & Replace(strObservaciones, "'", "''") & "','P',"

                    If strCliPaisEst = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(strCliPaisEst, "'", "''") & "',"
                    End If

                    If strCliZonaEst = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(strCliZonaEst, "'", "''") & "',"
                    End If
                    strSQL = strSQL & "'" & Replace(Aplicacion.strDivisa, "'", "''") & "',"

                    strSQL = strSQL & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ","

                    ' 7) Añadir codigo de barras balanza
                    If Venta.Lineas.Rows(intFila)("CBPLU") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Lineas.Rows(intFila)("CBPLU"), "'", "''") & "',"
                    End If

                    'Indicamos si el documento va a cobre a crédito
                    strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ","

                    'Guardamos el tienda
                    strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeTienda") & ","

                    'Secciones
                    strSQL = strSQL & "'" & Replace(Venta.Cabecera.Rows(0)("SeccionId"), "'", "''") & "'" & ","

                    ' The same null-or-number rule for Modista as the other branch, written here
                    ' with IIf.
                    strSQL = strSQL & IIf(strModista = "", "null", strModista) & ","
                    If intComenzales = 0 Then
                        strSQL = strSQL & "1,"
                    Else
                        strSQL = strSQL & intComenzales & ","
                    End If

                    ' 8) Añadir descripcion
                    If Venta.Lineas.Rows(intFila)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(intFila)("Observaciones") <> "" Then
                        strSQL = strSQL & "'" & Replace(Mid(Venta.Lineas.Rows(intFila)("Observaciones"), 1, 250), "'", "''") & "'"
                    Else
                        strSQL = strSQL & "''"
                    End If

                    strSQL = strSQL & ")"
                End If

                Try

                    ' On full SQL Server the identity is read in the same batch with
                    ' scope_identity(), so the value comes from this insert's scope.
                    If Aplicacion.blnSQLCompac = False Then
                        strSQL += " ;SELECT scope_identity();"
                        lngRegEstadisticasID = VGSQL.ExecuteSQLScalar(strSQL, True)
                    Else
                        ' For the compact engine, the insert and SELECT @@IDENTITY run as two
                        ' separate commands, so the second must run right after the first to read
                        ' this insert's identity.
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngRegEstadisticasID = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If

                Catch ex As Exception
                    ' A failed insert stops the loop. The SQL is logged and Nothing is returned at
                    ' once, skipping the remaining lines and the ErrorHandler call below.
                    al = Nothing
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaEstadisticasVentas:  SQL: " & strSQL)
                    Return al
                End Try

                ' One identity per line, added only after that line's insert succeeds, so the list
                ' order matches Venta.Lineas.
                al.Add(lngRegEstadisticasID)
            Next

        Catch ex As Exception
            ' Errors raised while building a statement, such as a failed value conversion, log the
            ' message with the last SQL text. They are also reported through ErrorHandler before
            ' Nothing is returned.
            al = Nothing
            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaEstadisticasVentas1: " & ex.Message & " SQL: " & strSQL)
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
        End Try

        Return al
    End Function

End Class
