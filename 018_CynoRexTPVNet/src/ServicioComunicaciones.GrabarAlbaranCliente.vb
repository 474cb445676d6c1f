' Turns a customer delivery note held on the central server into a local supplier delivery note
' (AlbaranProveedor) and updates the local records that depend on it. The note's header and lines
' are read through Aplicacion.WS, and the customer's CodigoProveedorSegunCliente picks the local
' supplier. Any supplier note already made from the same customer note is deleted, with its stock
' movements and purchase statistics, and a new one is written under the next number of the
' document series. After all lines are inserted, the remote note is flagged EnviadoACentral. Stock
' movements and purchase statistics are then generated from the newly inserted local lines, and
' the linked supplier order lines and orders are updated. Failures are reported through sMsg, and
' the Boolean result is True only when sMsg ends empty.
Imports System.ServiceProcess
Imports System.Net.Mail

Imports Microsoft.PointOfService
Imports System.Data.SqlClient

Imports ICSharpCode.SharpZipLib.Zip

Imports System.Net.Sockets

Imports System.Data.SqlServerCe

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' iAño, sSerie and iNumero identify the customer note on the server. sMsg is both the error
    ''' output and the success test, and it is never cleared here, so a caller must pass it in empty
    ''' or the call returns False even when every step succeeds.
    ''' </summary>
    Public Shared Function GrabarAlbaranCliente(ByVal iAño As Integer, ByVal sSerie As String, ByVal iNumero As Integer, ByRef sMsg As String) As Boolean

        ' Detached copy of the customer note header. Its first row is read throughout, so an empty
        ' result throws on Rows(0) and ends in the outer Catch with the AlbaranCliente3 message.
        Dim drTemp As System.Data.DataTable = Nothing
        ' Holds the remote customer lines first. It is later reassigned to the local supplier
        ' lines just inserted, whose column names (Precio, DetallePedido, Almacen) differ from the
        ' remote ones.
        Dim drDetalle As System.Data.DataTable = Nothing
        ' Single supplier row. Besides its id, it supplies the Portes flag and the address and Cif
        ' copied onto the new header.
        Dim drProveedor As System.Data.DataTable = Nothing
        Dim drAlbaranProveedor As System.Data.DataTable
        Dim drSerie As System.Data.DataTable
        Dim sSQL As String = ""
        ' NumeroOrden for the new supplier note, one above the series counter
        ' UltimoAlbaranProveedorAñoActual read from SeriesDocumentos.
        Dim numAlbaranProveedor As Integer
        Dim i As Integer
        Dim iTienda As Integer
        Dim iNumProveedor As Integer
        Dim iAñoTemp As Integer
        Dim lNumPedidoTemp As Long
        Dim sSerieTemp As String
        Dim drPedidoProveedor As DataTable
        ' Serie with single quotes doubled for use inside SQL literals. The raw sSerie is still
        ' used for the web-service call, the messages and the document reference passed to
        ' GenerarMovimientosAlmacen.
        Dim sSerieSQL As String = Replace(sSerie, "'", "''")

        Try

            ' Si el servidor central aún no ha marcado el albarán como cerrado, tenemos que marcarlo
            ' para que no lo vuelva a buscar en la próxima remesa
            drTemp = Aplicacion.WS.CargarAlbaranCliente(Aplicacion.iOfficeClienteID, iAño, sSerie, iNumero).Tables(0).Copy
            AdjustDSTimeZone(drTemp)
            ' The lines are fetched by running a SELECT remotely through WS.Obtener, with the same
            ' Año, Serie and Numero key as the header. Copy detaches the table from the returned
            ' DataSet.
            sSQL = "SELECT * FROM DetalleAlbaranCliente WHERE Año=" & iAño & " AND Serie='" & sSerieSQL & "' AND Numero=" & iNumero
            drDetalle = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
            AdjustDSTimeZone(drDetalle)
            ' Buscamos si tenemos el proveedor del cliente es uno de nuestros proveedores
            sSQL = "SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END as Proveedor FROM Clientes WHERE CodigoDeCliente=" & drTemp.Rows(0)("CodigoDeCliente")
            ' The CASE turns a missing supplier code into 0. A customer not linked to any local
            ' supplier therefore skips the whole import and reports AlbaranCliente2 at the end.
            iNumProveedor = VGSQL.ExecuteSQLScalar(sSQL, True)
            If iNumProveedor > 0 Then
                ' The supplier query is passed inline rather than through sSQL, so sSQL still
                ' holds the Clientes query when the not-found message quotes it.
                drProveedor = VGSQL.ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iNumProveedor, False, True)
                If Not drProveedor Is Nothing AndAlso drProveedor.Rows.Count > 0 Then
                    ' A ver si ya había generado un albarán de proveedor anteriormente
                    sSQL = "SELECT * FROM AlbaranProveedor WHERE NumeroAlbaran='" & iAño & "-" & sSerieSQL & "/" & iNumero & "'"
                    ' A supplier note made from this customer note is found by NumeroAlbaran,
                    ' built as Año-Serie/Numero. For Año 10, Serie B and Numero 7 the value is
                    ' '10-B/7', the same text the INSERT below writes into NumeroAlbaran.
                    drAlbaranProveedor = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                    If Not drAlbaranProveedor Is Nothing AndAlso drAlbaranProveedor.Rows.Count > 0 Then
                        ' Re-importing replaces the earlier copy. Its lines, header, stock entries
                        ' and purchase statistics are deleted, all matched through the old row's
                        ' Año, Serie and NumeroOrden, and only the first matching row is handled.
                        ' The new copy then takes a fresh number from the series instead of
                        ' reusing the old NumeroOrden.
                        sSQL = "DELETE FROM DetalleAlbaranProveedor WHERE Año=" & drAlbaranProveedor.Rows(0)("Año") & " AND Serie='" & Replace(drAlbaranProveedor.Rows(0)("Serie"), "'", "''") & "' AND NumeroOrden=" & drAlbaranProveedor.Rows(0)("NumeroOrden")
                        VGSQL.ExecuteSQL(sSQL, False, True)
                        sSQL = "DELETE FROM AlbaranProveedor WHERE Año=" & drAlbaranProveedor.Rows(0)("Año") & " AND Serie='" & Replace(drAlbaranProveedor.Rows(0)("Serie"), "'", "''") & "' AND NumeroOrden=" & drAlbaranProveedor.Rows(0)("NumeroOrden")
                        VGSQL.ExecuteSQL(sSQL, False, True)
                        ' A supplier note's stock entries are keyed by type 'AP', direction 'E',
                        ' the old CodigoDeAlmacen, NumeroDocumento as 'Serie-NumeroOrden' and the
                        ' year of FechaMovimiento. For Serie B and NumeroOrden 42 the document is
                        ' 'B-42'.
                        sSQL = "DELETE FROM MovimientosAlmacen WHERE TipoDeMovimiento='AP' AND Almacen=" & drAlbaranProveedor.Rows(0)("CodigoDeAlmacen") & " AND EntradaOSalida='E' AND " _
                             & " NumeroDocumento='" & Replace(drAlbaranProveedor.Rows(0)("Serie"), "'", "''") & "-" & drAlbaranProveedor.Rows(0)("NumeroOrden") & "' AND " _
                             & " Year(FechaMovimiento)=" & drAlbaranProveedor.Rows(0)("Año")
                        VGSQL.ExecuteSQL(sSQL, False, True)

                        ' Purchase statistics carry the warehouse as NumeroDeTienda and
                        ' NumeroOrden as NumeroDeFactura, and are filtered by the year of
                        ' FechaFactura.
                        sSQL = "DELETE FROM EstadisticasCompras WHERE TipoDocumento='AP' AND NumeroDeTienda=" & drAlbaranProveedor.Rows(0)("CodigoDeAlmacen") & " AND Serie='" & Replace(drAlbaranProveedor.Rows(0)("Serie"), "'", "''") & "' AND " _
                            & " NumeroDeFactura=" & drAlbaranProveedor.Rows(0)("NumeroOrden") & " AND  Year(FechaFactura)=" & drAlbaranProveedor.Rows(0)("Año")
                        VGSQL.ExecuteSQL(sSQL, False, True)
                    End If

                    With drTemp
                        Try
                            ' The series read has its own Try. A missing SeriesDocumentos row
                            ' makes Rows(0) throw, and the method returns False with the 'no
                            ' existe en la tienda' text. By then, any earlier copy has already
                            ' been deleted.
                            sSQL = "SELECT * FROM SeriesDocumentos WHERE Serie='" & sSerieSQL & "'"
                            drSerie = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                            If drSerie.Rows(0)("UltimoAlbaranProveedorAñoActual") Is System.DBNull.Value Then
                                numAlbaranProveedor = 1
                            Else
                                ' A NULL counter starts the series at 1; otherwise the counter is
                                ' incremented, so a counter of 41 gives NumeroOrden 42. The
                                ' counter is written back only after the header INSERT has run.
                                numAlbaranProveedor = drSerie.Rows(0)("UltimoAlbaranProveedorAñoActual") + 1
                            End If

                        Catch ex As Exception
                            sMsg = "AlbaranCliente: " & iNumero & "-" & sSerie & "/" & iAño & "  -> La serie " & sSerie & " no existe en la tienda"
                            Return False
                        End Try

                        ' Tienda is required because it becomes CodigoDeAlmacen on the header and
                        ' Almacen on every line. A NULL value returns False before anything new is
                        ' inserted.
                        If Not .Rows(0)("Tienda") Is System.DBNull.Value Then
                            iTienda = .Rows(0)("Tienda")
                        Else
                            sMsg = "AlbaranCliente: " & iNumero & "-" & sSerie & "/" & iAño & "  -> Tienda a NULL"
                            Return False
                        End If

                        ' Values are appended in the same order as this column list: one value
                        ' plus a trailing comma per column, with the last value closing the
                        ' parenthesis. Adding or moving a column means changing both lists
                        ' together.
                        sSQL = "INSERT INTO AlbaranProveedor (Año, Serie, NumeroOrden, NumeroAlbaran, CodigoDeProveedor, FechaDocumento, CodigoDeAlmacen, FormaDePago, "
                        sSQL &= "AgenciaDeTransporte, Portes, ImportePortes, Descuento1, ImporteDto1, Descuento2, ImporteDto2, DescuentoPp, ImporteDtoPp, EntregaACuenta, "
                        sSQL &= "BaseImponible1, PorIva1, CuotaIva1, PorRecargo1, CuotaRecargo1, BaseImponible2, PorIva2, CuotaIva2, PorRecargo2, CuotaRecargo2, "
                        sSQL &= "BaseImponible3, PorIva3, CuotaIva3, PorRecargo3, CuotaRecargo3, Total, Divisa, Divisa1, BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                        sSQL &= "BaseImponible2a, CuotaIva2a, CuotaRecargo2a, BaseImponible3a, CuotaIva3a, CuotaRecargo3a, TotalA, ImportePortesA, ImporteDto1a, "
                        sSQL &= "ImporteDtoPpa, FactorCambio, Observaciones, Estado, SuPedido, FechaValor,  ImputarPortesEnTotalDocumento, Retenido, FechaUltimaModificacion,"
                        sSQL &= "DomicilioProveedor, PoblacionProveedor, CodigoPostalProveedor,ProvinciaProveedor,PaisProveedor,CifProveedor)"
                        ' The first five values are fixed: Año and Serie of the customer note, the
                        ' new NumeroOrden, the Año-Serie/Numero key used to find this copy on a
                        ' later re-import, and the supplier id.
                        sSQL &= " VALUES(" & iAño & ",'" & sSerieSQL & "'," & numAlbaranProveedor & ",'" & iAño & "-" & sSerieSQL & "/" & iNumero & "'," & iNumProveedor & ","
                        If .Rows(0)("FechaDocumento") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            ' Style 103 makes SQL Server read the text as day/month/year, so this
                            ' relies on the implicit conversion of the field to text producing
                            ' that order.
                            sSQL &= "CONVERT(Datetime,'" & Replace(.Rows(0)("FechaDocumento"), "'", "''") & "',103),"
                        End If
                        sSQL &= iTienda & ","
                        If .Rows(0)("FormaDePago") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            ' Text values are written as N'...' literals with single quotes
                            ' doubled. A NULL field becomes the SQL keyword null.
                            sSQL &= "N'" & Replace(.Rows(0)("FormaDePago"), "'", "''") & "',"
                        End If
                        If .Rows(0)("AgenciaDeTransporte") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("AgenciaDeTransporte"), "'", "''") & "',"
                        End If
                        If .Rows(0)("Portes") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Portes"), "'", "''") & "',"
                        End If
                        If .Rows(0)("ImportePortes") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            ' Numbers are turned into text by implicit conversion, and any comma
                            ' is replaced by a point. A value shown as 12,5 under a comma-decimal
                            ' culture is therefore written as 12.5.
                            sSQL &= Replace(.Rows(0)("ImportePortes"), ",", ".") & ","
                        End If
                        If .Rows(0)("Descuento1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("Descuento1"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImporteDto1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImporteDto1"), ",", ".") & ","
                        End If
                        If .Rows(0)("Descuento2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("Descuento2"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImporteDto2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImporteDto2"), ",", ".") & ","
                        End If
                        If .Rows(0)("DescuentoPp") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("DescuentoPp"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImporteDtoPp") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImporteDtoPp"), ",", ".") & ","
                        End If
                        If .Rows(0)("EntregaACuenta") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("EntregaACuenta"), ",", ".") & ","
                        End If
                        If .Rows(0)("BaseImponible1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible1"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorIva1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorIva1"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva1"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorRecargo1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorRecargo1"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo1"), ",", ".") & ","
                        End If
                        If .Rows(0)("BaseImponible2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible2"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorIva2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorIva2"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva2"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorRecargo2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorRecargo2"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo2") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo2"), ",", ".") & ","
                        End If
                        If .Rows(0)("BaseImponible3") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible3"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorIva3") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorIva3"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva3") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva3"), ",", ".") & ","
                        End If
                        If .Rows(0)("PorRecargo3") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("PorRecargo3"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo3") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo3"), ",", ".") & ","
                        End If
                        If .Rows(0)("Total") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("Total"), ",", ".") & ","
                        End If
                        If .Rows(0)("Divisa") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Divisa"), "'", "''") & "',"
                        End If
                        If .Rows(0)("Divisa1") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Divisa1"), "'", "''") & "',"
                        End If
                        If .Rows(0)("BaseImponible1a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible1a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva1a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva1a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo1a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo1a"), ",", ".") & ","
                        End If
                        If .Rows(0)("BaseImponible2a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible2a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva2a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva2a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo2a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo2a"), ",", ".") & ","
                        End If
                        If .Rows(0)("BaseImponible3a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("BaseImponible3a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaIva3a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaIva3a"), ",", ".") & ","
                        End If
                        If .Rows(0)("CuotaRecargo3a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("CuotaRecargo3a"), ",", ".") & ","
                        End If
                        If .Rows(0)("TotalA") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("TotalA"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImportePortesA") Is System.DBNull.Value Then
                            ' Unlike the other amounts, a NULL ImportePortesA is stored as 0
                            ' rather than null.
                            sSQL &= "0,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImportePortesA"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImporteDto1a") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImporteDto1a"), ",", ".") & ","
                        End If
                        If .Rows(0)("ImporteDtoPpa") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("ImporteDtoPpa"), ",", ".") & ","
                        End If
                        If .Rows(0)("FactorCambio") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= Replace(.Rows(0)("FactorCambio"), ",", ".") & ","
                        End If
                        If .Rows(0)("Observaciones") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Observaciones"), "'", "''") & "',"
                        End If
                        If .Rows(0)("Estado") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("Estado"), "'", "''") & "',"
                        End If

                        If .Rows(0)("SuPedido") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(0)("SuPedido"), "'", "''") & "',"
                        End If
                        If .Rows(0)("FechaValor") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "CONVERT(Datetime,'" & Replace(.Rows(0)("FechaValor"), "'", "''") & "',103),"
                        End If
                        ' ImputarPortesEnTotalDocumento comes from the supplier's Portes flag, not
                        ' from the note: True gives 1, and False or NULL give 0.
                        If drProveedor.Rows(0)("Portes") Is System.DBNull.Value Then
                            sSQL &= "0,"
                        Else
                            sSQL &= IIf(drProveedor.Rows(0)("Portes"), 1, 0) & ","
                        End If
                        ' Retenido is always 0 for a note created here.
                        sSQL &= "0,"
                        If .Rows(0)("FechaUltimaModificacion") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            ' The source only decides whether FechaUltimaModificacion is null.
                            ' When it has a value, the current local time is written instead,
                            ' again through style 103.
                            sSQL &= "CONVERT(Datetime,'" & Now & "',103),"
                        End If

                        ' The address fields and Cif are a snapshot of the supplier row taken at
                        ' import time, not of the customer note.
                        If drProveedor.Rows(0)("Domicilio") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("Domicilio"), "'", "''") & "',"
                        End If
                        If drProveedor.Rows(0)("Poblacion") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("Poblacion"), "'", "''") & "',"
                        End If
                        If drProveedor.Rows(0)("CodigoPostal") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("CodigoPostal"), "'", "''") & "',"
                        End If
                        If drProveedor.Rows(0)("Provincia") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("Provincia"), "'", "''") & "',"
                        End If
                        If drProveedor.Rows(0)("Pais") Is System.DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("Pais"), "'", "''") & "',"
                        End If
                        If drProveedor.Rows(0)("Cif") Is System.DBNull.Value Then
                            sSQL &= "null)"
                        Else
                            sSQL &= "N'" & Replace(drProveedor.Rows(0)("Cif"), "'", "''") & "')"
                        End If
                        ' The header is written before the series counter and the lines. An
                        ' exception from here on leaves the steps that have already run in place.
                        VGSQL.ExecuteSQL(sSQL, False, True)
                    End With

                    ' Moving the counter to the number just used makes the next import in this
                    ' series take the following number.
                    sSQL = "UPDATE SeriesDocumentos SET UltimoAlbaranProveedorAñoActual=" & numAlbaranProveedor & " WHERE Serie='" & sSerieSQL & "'"
                    VGSQL.ExecuteSQL(sSQL, False, True)

                    ' sPedidos collects the distinct supplier orders referenced by the lines. They
                    ' are used after the stock update to close finished orders.
                    Dim sPedidos As String = ""
                    Dim sPedido As String = ""

                    ' Grabo los detalles
                    With drDetalle
                        ' Each remote line becomes one local line under the new NumeroOrden and
                        ' keeps its NumLinea. An empty drDetalle leaves a header with no lines.
                        For i = 0 To .Rows.Count - 1
                            sSQL = "INSERT INTO DetalleAlbaranProveedor (Año, Serie, NumeroOrden, NumLinea, CodigoDeArticulo, Descripcion, Cantidad, PorDescuento, Precio, "
                            sSQL &= "TipoDeIva, PorIva, PorRecargoDeEquivalencia, CodigoParLotSerie, Comentario, ComentarioImpreso, Precio1, Importe, Importe1,"
                            sSQL &= "EstadoLin, NumeroDePedido, DetallePedido, FechaPedido, SuPedido, Almacen, SerieNumeroDePedido, Modelo, Color,Talla, TipoPromocion, "
                            sSQL &= "OrigenPromocion, FechaUltimaModificacion, AñoDePedido,PendienteRecalculoCostes)"
                            sSQL &= " VALUES (" & iAño & ",'" & sSerieSQL & "'," & numAlbaranProveedor & ","
                            If .Rows(i)("NumLinea") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("NumLinea"), ",", ".") & ","
                            End If
                            If .Rows(i)("CodigoDeArticulo") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("CodigoDeArticulo"), "'", "''") & "',"
                            End If
                            If .Rows(i)("Descripcion") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("Descripcion"), "'", "''") & "',"
                            End If
                            If .Rows(i)("Cantidad") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("Cantidad"), ",", ".") & ","
                            End If
                            If .Rows(i)("PorDescuento") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PorDescuento"), ",", ".") & ","
                            End If
                            ' The customer line's PrecioVenta is stored in the supplier line's
                            ' Precio column.
                            If .Rows(i)("PrecioVenta") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PrecioVenta"), ",", ".") & ","
                            End If
                            If .Rows(i)("TipoDeIva") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("TipoDeIva"), "'", "''") & "',"
                            End If
                            If .Rows(i)("PorIva") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PorIva"), ",", ".") & ","
                            End If
                            If .Rows(i)("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PorRecargoDeEquivalencia"), ",", ".") & ","
                            End If
                            If .Rows(i)("CodigoParLotSerie") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("CodigoParLotSerie"), "'", "''") & "',"
                            End If
                            If .Rows(i)("Comentario") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("Comentario"), "'", "''") & "',"
                            End If
                            If .Rows(i)("ComentarioImpreso") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                ' ComentarioImpreso is a Boolean on the remote side and is written
                                ' as 1 or 0.
                                sSQL &= IIf(.Rows(i)("ComentarioImpreso"), 1, 0) & ","
                            End If
                            If .Rows(i)("Precio1") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("Precio1"), ",", ".") & ","
                            End If
                            If .Rows(i)("Importe") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("Importe"), ",", ".") & ","
                            End If
                            If .Rows(i)("Importe1") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("Importe1"), ",", ".") & ","
                            End If
                            If .Rows(i)("EstadoLin") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("EstadoLin"), "'", "''") & "',"
                            End If
                            ' The supplier order reference comes in four parts.
                            ' PedidoProveedorNumero goes into NumeroDePedido,
                            ' PedidoProveedorDetalle into DetallePedido, PedidoProveedorSerie into
                            ' SerieNumeroDePedido, and PedidoProveedorAño into AñoDePedido.
                            ' DetallePedido is later matched against Contador in
                            ' DetallePedidosProveedor.
                            If .Rows(i)("PedidoProveedorNumero") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PedidoProveedorNumero"), ",", ".") & ","
                            End If
                            If .Rows(i)("PedidoProveedorDetalle") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= Replace(.Rows(i)("PedidoProveedorDetalle"), ",", ".") & ","
                            End If
                            If .Rows(i)("FechaPedido") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "CONVERT(Datetime,'" & Replace(.Rows(i)("FechaPedido"), "'", "''") & "',103),"
                            End If
                            If .Rows(i)("SuPedido") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("SuPedido"), "'", "''") & "',"
                            End If

                            ' Every line is booked to the same warehouse as the header.
                            sSQL &= iTienda & ","

                            If .Rows(i)("PedidoProveedorSerie") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("PedidoProveedorSerie"), "'", "''") & "',"
                            End If

                            If .Rows(i)("Modelo") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("Modelo"), "'", "''") & "',"
                            End If

                            If .Rows(i)("Color") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("Color"), "'", "''") & "',"
                            End If

                            If .Rows(i)("Talla") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("Talla"), "'", "''") & "',"
                            End If

                            If .Rows(i)("TipoPromocion") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("TipoPromocion"), "'", "''") & "',"
                            End If


                            If .Rows(i)("OrigenPromocion") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("OrigenPromocion"), "'", "''") & "',"
                            End If

                            If .Rows(i)("FechaUltimaModificacion") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                ' As on the header, a non-null source date is replaced by the
                                ' current local time.
                                sSQL &= "CONVERT(Datetime,'" & Now.ToString & "',103),"
                            End If

                            If .Rows(i)("PedidoProveedorAño") Is System.DBNull.Value Then
                                ' PendienteRecalculoCostes is always 0, appended right after
                                ' AñoDePedido.
                                sSQL &= "null,0)"
                            Else
                                sSQL &= Replace(.Rows(i)("PedidoProveedorAño"), ",", ".") & ",0)"
                            End If
                            VGSQL.ExecuteSQL(sSQL, False, True)

                            ' Only lines that carry all three order fields feed sPedidos. It
                            ' is a comma-separated list of Año-Serie/Numero keys, and a key is
                            ' added only when it is not already a whole entry of the list.
                            If Not .Rows(i)("PedidoProveedorAño") Is System.DBNull.Value AndAlso Not .Rows(i)("PedidoProveedorSerie") Is System.DBNull.Value _
                                AndAlso Not .Rows(i)("PedidoProveedorNumero") Is System.DBNull.Value Then
                                ' For order Año 10, Serie P and Numero 5, the key is '10-P/5'.
                                sPedido = .Rows(i)("PedidoProveedorAño") & "-" & .Rows(i)("PedidoProveedorSerie") & "/" & .Rows(i)("PedidoProveedorNumero")

                                ' Wrapping both the list and the key in commas means '10-P/5' does
                                ' not match inside '10-P/51', and the first entry needs no special
                                ' case.
                                If InStr("," & sPedidos & ",", "," & sPedido & ",") = 0 Then
                                    If sPedidos.Length > 0 Then sPedidos &= ","
                                    sPedidos &= sPedido
                                End If

                            End If

                        Next
                    End With

                    ' The remote note is flagged EnviadoACentral only after its header and every
                    ' line have been inserted. An exception before this point skips the flag.
                    sSQL = "UPDATE AlbaranCliente SET EnviadoACentral=1 WHERE Numero=" & iNumero & " AND Serie='" & sSerieSQL & "' AND Año=" & iAño
                    Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                    'Hemos de actualizar el stock del almacen
                    sSQL = "SELECT * FROM DetalleAlbaranProveedor WHERE NumeroOrden=" & numAlbaranProveedor & " AND Serie='" & sSerieSQL & "' AND Año=" & iAño
                    ' The lines are read back from the local table, so the calls below and the
                    ' order update see the local column names and the values exactly as stored.
                    drDetalle = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                    ' Grabamos los movimientos de almacén
                    GenerarMovimientosAlmacen(drDetalle, drProveedor, drTemp.Rows(0)("FechaDocumento"), iAño & "-" & sSerie & "/" & iNumero, sMsg)

                    ' Grabamos la estadística de compra
                    GenerarEstadisticaCompra(drDetalle, drProveedor, drTemp.Rows(0)("FechaDocumento"), sMsg)

                    With drDetalle
                        ' Updates each supplier order line that one of the new lines points to
                        ' through DetallePedido.
                        For i = 0 To .Rows.Count - 1
                            Try
                                If Not drDetalle.Rows(i)("DetallePedido") Is System.DBNull.Value Then
                                    ' CantidadRecibida is set to this line's quantity, not added
                                    ' to it, and CantidadPteRecibir becomes the order quantity
                                    ' minus it. For an order line of 10 and a delivered 4, the
                                    ' result is 4 received and 6 pending. A failure on one line is
                                    ' ignored, and the loop moves on.
                                    sSQL = "UPDATE DetallePedidosProveedor SET CantidadRecibida=" & Replace(drDetalle.Rows(i)("Cantidad"), ",", ".") & ","
                                    sSQL &= "CantidadPteRecibir=Cantidad-" & Replace(drDetalle.Rows(i)("Cantidad"), ",", ".")
                                    sSQL &= " WHERE Contador=" & drDetalle.Rows(i)("DetallePedido")
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                End If
                            Catch ex As Exception
                            End Try
                        Next

                        ' Miramos los pedidos que alimentaban a cada linea de este albarán
                        ' y vemos si pasan a estado facturado
                        If Not sPedidos Is Nothing AndAlso sPedidos <> "" AndAlso sPedidos.Length > 0 Then
                            ' Recorro sPedidos
                            Dim vPedidos() As String = Split(sPedidos, ",")
                            ' Each entry is split back into its parts using the first '-' and the
                            ' first '/' after it.
                            For i = 0 To vPedidos.Length - 1

                                sPedido = vPedidos(i)
                                ' For '10-P/5': Año is the text before the '-' ('10'), the rest is
                                ' 'P/5', Serie is 'P', and the number after the '/' is 5.
                                iAñoTemp = Mid(sPedido, 1, InStr(sPedido, "-") - 1)
                                sPedido = Mid(sPedido, InStr(sPedido, "-") + 1)
                                sSerieTemp = Replace(Mid(sPedido, 1, InStr(sPedido, "/") - 1), "'", "''")
                                lNumPedidoTemp = Mid(sPedido, InStr(sPedido, "/") + 1)

                                ' Order lines with nothing left to receive are closed with
                                ' EstadoLin 'F'. The query below then looks for lines still open,
                                ' counting a NULL EstadoLin as open.
                                sSQL = "UPDATE DetallePedidosProveedor SET EstadoLin='F' WHERE CantidadPteRecibir<=0 " _
                                       & " AND NumeroOrden = " & lNumPedidoTemp & " AND Serie='" & sSerieTemp & "' AND Año=" & iAñoTemp
                                VGSQL.ExecuteSQL(sSQL, False, True)
                                sSQL = "SELECT * FROM DetallePedidosProveedor WHERE (EstadoLin<>'F' OR EstadoLin IS NULL)" _
                                       & " AND NumeroOrden = " & lNumPedidoTemp & " AND Serie='" & sSerieTemp & "' AND Año=" & iAñoTemp
                                drPedidoProveedor = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                ' When no open line remains, or the query returns no table, the
                                ' whole order is marked Situacion 'F'.
                                If drPedidoProveedor Is Nothing OrElse drPedidoProveedor.Rows.Count = 0 Then
                                    sSQL = "UPDATE PedidosAProveedor SET Situacion='F' WHERE NumeroOrden = " & lNumPedidoTemp & " AND Serie='" & sSerieTemp & "' AND Año=" & iAñoTemp
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                End If

                            Next
                        End If

                    End With

                Else
                    ' The customer is linked to a supplier code that has no Proveedores row here.
                    ' The message quotes the Clientes query still held in sSQL.
                    sMsg = "AlbaranCliente1: " & iNumero & "-" & sSerie & "/" & iAño & "  -> Proveedor " & iNumProveedor & " no existe: " & sSQL
                End If

            Else
                ' Reached when the customer has no supplier code (0 after the CASE). Nothing has
                ' been written locally or remotely at this point.
                sMsg = "AlbaranCliente2: " & iNumero & "-" & sSerie & "/" & iAño & "  -> Proveedor " & iNumProveedor & " no existe.: " & sSQL
            End If

        Catch ex As Exception
            ' Any exception not caught by the series lookup ends here. The message carries the SQL
            ' text that was last built, which points to the failing step.
            sMsg = "AlbaranCliente3: " & iNumero & "-" & sSerie & "/" & iAño & "  -> " & ex.Message & " sSQL: " & sSQL
        End Try

        ' Success is judged only by sMsg being empty. Each failure branch above sets it to
        ' non-empty text.
        Return (sMsg = "")
    End Function

End Class
