' Copies one customer order, received as a DataSet, into the central database inside a single SQL
' transaction, and can also record the payments taken for it. The method locks the order's series
' row to take the next order number. It then inserts the header into PedidosClientes and one
' DetallePedidosCliente row per detail line, checking each article against Articulos first. When
' dttDiarioCaja is supplied, each of its rows becomes a MovimientosCliente entry plus a Recibos
' row numbered from the Empresa counter. Every handled failure rolls back, closes the connection
' and returns False with text in sMensajeError; success commits and returns the new number through
' NumeroDePedidoCentral.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Web
Imports System.Web.Script.Services
Imports System.Data.SqlServerCe
Imports CynoRex.Helpers
Imports Newtonsoft.Json

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Exposed as an ASMX operation. The ByRef parameters travel back to the caller, so
    ''' NumeroDePedidoCentral, sMensajeError and dttDiarioCaja (whose IdMovimientoCliente column is
    ''' filled below) are outputs as well as inputs.
    ''' </summary>
    <WebMethod()> _
    Public Function InsertPedidoClienteF(ByVal IdClienteSydeRel As Integer, _
                                    ByVal dsPedido As DataSet, _
                                    ByRef NumeroDePedidoCentral As Long, _
                                    ByRef sMensajeError As String, _
                                    ByRef dttDiarioCaja As DataTable) As Boolean

        ' Logging sits in its own Try with an empty Catch, so a failure while writing the client
        ' address never prevents the order from being stored.
        Try
            EscribeLog(Now & "      InsertPedidoClienteF IP Client: " & HttpContext.Current.Request.UserHostAddress)
        Catch ex As Exception

        End Try

        ' Every statement below runs on this one connection and on the transaction started from
        ' it.
        Dim cn As SqlClient.SqlConnection

        ' Holds the text of the most recently built statement. The final Catch appends it to the
        ' error message, so it is set to "" before anything can fail.
        Dim sSQL As String
        ' Stage marker that the final Catch reports, so an error message shows how far the method
        ' got.
        Dim sTraza As String
        ' The connection string is chosen from IdClienteSydeRel, which is the only use of that
        ' parameter besides the currency-factor call near the end.
        Dim sCadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim i As Integer

        sSQL = ""
        sTraza = ""

        ' Both inputs are adjusted before any date is read, so FechaSQL later formats the adjusted
        ' values.
        AdjustDSTimeZone(dsPedido)
        AdjustDSTimeZone(dttDiarioCaja)
        ' Opening the connection and beginning the transaction happen outside the Try. An
        ' exception in either step therefore propagates to the caller instead of producing a False
        ' return.
        cn = Aplicacion.AbrirConexion(sCadenaConexion)


        ' One transaction covers the series counter, header, lines, cash movements, receipt
        ' counter and receipts, so a rollback at any point leaves none of them written.
        Dim tran As SqlClient.SqlTransaction = cn.BeginTransaction

        Try

            Dim lNumero As Long
            Dim lNumero1 As Long
            Dim dttCentral As DataTable
            Dim sSerieCentral As String
            ' The warehouse written to the header; it also replaces matching line warehouses and
            ' selects the store row used for the article fallback.
            Dim iCodigoDeAlmacen As Integer

            iCodigoDeAlmacen = 0
            ' The series lookup has its own Try so its failure produces a specific message rather
            ' than the generic one at the end.
            Try
                sTraza = "Obteniendo serie"
                ' UPDLOCK with HOLDLOCK keeps the series row locked until commit or rollback, so
                ' two concurrent orders on the same series cannot read the same last number. The
                ' series comes from the first header row, which is assumed to exist. Single quotes
                ' are doubled so the value stays inside the literal.
                sSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie").ToString, "'", "''") & "'"
                dttCentral = Aplicacion.ExecuteSQL2DT(cn, sSQL, tran)
                sTraza = "serie OK"
            Catch ex As Exception
                ' The early exits roll back and close the connection themselves, because they
                ' return before reaching the outer Catch.
                sMensajeError = "La serie " & dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie") & " no existe en central: " & ex.Message
                tran.Rollback()
                Aplicacion.CerrarConexion(cn)
                Return False
            End Try

            ' An empty result means the series is unknown in central, and the order is refused.
            If dttCentral.Rows.Count = 0 Then
                sMensajeError = "La serie " & dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie") & " no existe en central"
                tran.Rollback()
                Aplicacion.CerrarConexion(cn)
                Return False
            End If

            sTraza = "Obteniendo Numero"
            ' A NULL counter starts numbering at 1; otherwise the stored last number is
            ' incremented, so 41 becomes 42.
            If dttCentral.Rows(0)("UltimoPedidoClienteAñoActual") Is System.DBNull.Value Then
                lNumero = 1
            Else
                lNumero = dttCentral.Rows(0)("UltimoPedidoClienteAñoActual") + 1
            End If

            'Actualizamos la tabla de series :)
            sTraza = "Update serie"
            ' The new number is written back inside the transaction. A later rollback therefore
            ' also restores the counter, and no number is consumed by a failed order.
            sSQL = "UPDATE SeriesDocumentos " & _
                   "SET UltimoPedidoClienteAñoActual=" & lNumero & _
                   " WHERE Serie='" & Replace(dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie").ToString, "'", "''") & "'"

            ' The series row is the first row written in the transaction, so its lock is held for
            ' the whole method.
            Aplicacion.ExecuteSQL(cn, sSQL, tran)

            ' From here sSerieCentral holds the article code found in central for each detail
            ' line.
            sSerieCentral = Nothing
            sTraza = "Buscando central"
            ' Only the first row flagged as central is used. It drives both the warehouse remap
            ' below and the "C" prefix of cash movement ids.
            sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
            Dim dttTiendas As DataTable = Aplicacion.ExecuteSQL2DT(cn, sSQL, tran)

            With dsPedido.Tables("CabeceraPedidos")
                'buscamos el llamando POS para determinar en que catalogo hay que buscar los articulos
                sTraza = "iCodigoDeAlmacen"
                ' The default warehouse is whatever the header carries.
                iCodigoDeAlmacen = .Rows(0)("CodigoDeAlmacen")
                ' The remap applies only when SuPedido has at least three characters starting with
                ' "PRT" or "PCC" and the warehouse equals the order's store. For example, Tienda
                ' 5, CodigoDeAlmacen 5, SuPedido "PRT17" and a central store numbered 1 give
                ' iCodigoDeAlmacen 1.
                If .Rows(0)("SuPedido").ToString.Length > 2 Then
                    If Mid(.Rows(0)("SuPedido"), 1, 3) = "PRT" OrElse Mid(.Rows(0)("SuPedido"), 1, 3) = "PCC" Then
                        If iCodigoDeAlmacen = .Rows(0)("Tienda") Then
                            If Not dttTiendas Is Nothing AndAlso dttTiendas.Rows.Count > 0 Then
                                iCodigoDeAlmacen = dttTiendas.Rows(0)("NumeroDeTienda")
                            End If
                        End If
                    End If
                End If

                ' The column list and the values appended below must stay in the same order. Each
                ' value is appended with its trailing comma, and the final "1)" supplies
                ' EnviadoACentral and closes the statement.
                sTraza = "INSERT INTO PedidosClientes"
                'insertamos la cabecera del pedido
                sSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                sSQL = sSQL & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                sSQL = sSQL & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                sSQL = sSQL & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                sSQL = sSQL & " EntregaACuenta, BaseImponible1, PorIva1, "
                sSQL = sSQL & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                sSQL = sSQL & " BaseImponible2, PorIva2, CuotaIva2, "
                sSQL = sSQL & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                sSQL = sSQL & " PorIva3, CuotaIva3, PorRecargo3, "
                sSQL = sSQL & " CuotaRecargo3, Total, Divisa, Divisa1, "
                sSQL = sSQL & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                sSQL = sSQL & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                sSQL = sSQL & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                sSQL = sSQL & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                sSQL = sSQL & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                sSQL = sSQL & " DomicilioCliente, PoblacionCliente, CodigoPostalCliente, ProvinciaCliente, PaisCliente, CifCliente, "
                sSQL = sSQL & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, ImportePortes,EnviadoACentral)"

                ' The Numero column takes lNumero from the series counter, not any number the
                ' client sent. CLng throws on non-numeric Año or CodigoDeCliente, which ends in
                ' the rollback path.
                sSQL = sSQL & " VALUES ( " & CLng(.Rows(0)("Año")) & ",'" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "'," & lNumero & "," & CLng(.Rows(0)("CodigoDeCliente")) & ",'"
                ' FechaDocumento has no DBNull check, so it must be present.
                sSQL = sSQL & FechaSQL(.Rows(0)("FechaDocumento")) & "',"
                ' Nullable text and date columns all follow this pattern: DBNull becomes SQL null,
                ' and anything else becomes a quoted literal with single quotes doubled.
                If .Rows(0)("FechaEntrega") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & FechaSQL(.Rows(0)("FechaEntrega")) & "',"
                End If


                If .Rows(0)("NombreEnvio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("NombreEnvio"), "'", "''") & "',"
                End If

                If .Rows(0)("DomicilioEnvio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("DomicilioEnvio"), "'", "''") & "',"
                End If

                If .Rows(0)("PoblacionEnvio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("PoblacionEnvio"), "'", "''") & "',"
                End If

                If .Rows(0)("CodigoPostalEnvio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If .Rows(0)("PaisEnvio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("PaisEnvio"), "'", "''") & "',"
                End If

                ' These three flags go through IIf as Booleans and become 1 or 0; a DBNull in any
                ' of them cannot convert and throws. FormaDePago and Portes use ToString, so
                ' DBNull is written as an empty string.
                sSQL = sSQL & CLng(.Rows(0)("Vendedor")) & "," & iCodigoDeAlmacen & ",'"
                sSQL = sSQL & Replace(.Rows(0)("FormaDePago").ToString, "'", "''") & "'," & IIf(.Rows(0)("ClienteExentoDeIva"), 1, 0)
                sSQL = sSQL & "," & IIf(.Rows(0)("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                sSQL = sSQL & IIf(.Rows(0)("ClienteConVentasIvaIncluido"), 1, 0) & ",'" & Replace(.Rows(0)("Portes").ToString, "'", "''") & "',"

                ' Decimals are converted with CDec and turned into text using the current culture,
                ' then commas are replaced by dots to form a SQL numeric literal. For example,
                ' 12,5 under a comma-decimal culture becomes 12.5.
                If .Rows(0)("Descuento1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("Descuento1")), ",", ".") & ","
                End If

                If .Rows(0)("ImporteDto1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("ImporteDto1")), ",", ".") & ","
                End If


                If .Rows(0)("EntregaACuenta") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("EntregaACuenta")), ",", ".") & ","
                End If


                ' Three groups follow: base, VAT percentage, VAT amount, surcharge percentage and
                ' surcharge amount. Their order must match the column list.
                If .Rows(0)("BaseImponible1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible1")), ",", ".") & ","
                End If


                If .Rows(0)("PorIva1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorIva1")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaIva1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva1")), ",", ".") & ","
                End If


                If .Rows(0)("PorRecargo1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorRecargo1")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo1") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo1")), ",", ".") & ","
                End If


                If .Rows(0)("BaseImponible2") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible2")), ",", ".") & ","
                End If

                If .Rows(0)("PorIva2") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorIva2")), ",", ".") & ","
                End If


                If .Rows(0)("CuotaIva2") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva2")), ",", ".") & ","
                End If

                If .Rows(0)("PorRecargo2") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorRecargo2")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo2") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo2")), ",", ".") & ","
                End If


                If .Rows(0)("BaseImponible3") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible3")), ",", ".") & ","
                End If

                If .Rows(0)("PorIva3") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorIva3")), ",", ".") & ","
                End If


                If .Rows(0)("CuotaIva3") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva3")), ",", ".") & ","
                End If

                If .Rows(0)("PorRecargo3") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("PorRecargo3")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo3") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo3")), ",", ".") & ","
                End If

                If .Rows(0)("Total") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("Total")), ",", ".") & ","
                End If

                ' Divisa and Divisa1 use ToString without a null check, so a DBNull is stored as
                ' an empty string rather than SQL null.
                sSQL = sSQL & "'" & Replace(.Rows(0)("Divisa").ToString, "'", "''") & "','" & Replace(.Rows(0)("Divisa1").ToString, "'", "''") & "',"

                ' The columns ending in "a", and TotalA, follow the same NULL-or-decimal pattern
                ' in the same relative order as their unsuffixed counterparts.
                If .Rows(0)("BaseImponible1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible1a")), ",", ".") & ","
                End If


                If .Rows(0)("CuotaIva1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva1a")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo1a")), ",", ".") & ","
                End If

                If .Rows(0)("BaseImponible2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible2a")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaIva2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva2a")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo2a")), ",", ".") & ","
                End If


                If .Rows(0)("BaseImponible3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("BaseImponible3a")), ",", ".") & ","
                End If


                If .Rows(0)("CuotaIva3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaIva3a")), ",", ".") & ","
                End If

                If .Rows(0)("CuotaRecargo3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("CuotaRecargo3a")), ",", ".") & ","
                End If

                If .Rows(0)("TotalA") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("TotalA")), ",", ".") & ","
                End If

                If .Rows(0)("ImporteDto1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("ImporteDto1a")), ",", ".") & ","
                End If

                ' A NULL FactorCambio is stored as null here. The receipts below obtain their
                ' factor from FactorCambioDeDivisa instead of this column.
                If .Rows(0)("FactorCambio") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("FactorCambio")), ",", ".") & ","
                End If

                If .Rows(0)("Observaciones") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("Observaciones"), "'", "''") & "',"
                End If

                ' Situacion and SuPedido are stored as strings ('' when DBNull). EsPedidoTienda
                ' must be a Boolean-convertible value.
                sSQL = sSQL & "'" & Replace(.Rows(0)("Situacion").ToString, "'", "''") & _
                "','" & Replace(.Rows(0)("SuPedido").ToString, "'", "''") & _
                "'," & IIf(.Rows(0)("EsPedidoTienda"), 1, 0) & ","

                If .Rows(0)("TipoPedidoTienda") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("TipoPedidoTienda"), "'", "''") & "',"
                End If

                If .Rows(0)("Pais") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("Pais"), "'", "''") & "',"
                End If

                If .Rows(0)("DomicilioCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("DomicilioCliente"), "'", "''") & "',"
                End If

                If .Rows(0)("PoblacionCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("PoblacionCliente"), "'", "''") & "',"
                End If

                If .Rows(0)("CodigoPostalCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("CodigoPostalCliente"), "'", "''") & "',"
                End If

                If .Rows(0)("ProvinciaCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("ProvinciaCliente"), "'", "''") & "',"
                End If

                If .Rows(0)("PaisCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("PaisCliente"), "'", "''") & "',"
                End If

                If .Rows(0)("CifCliente") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("CifCliente"), "'", "''") & "',"
                End If

                ' Provincia, unlike the neighbouring columns, goes through ToString before
                ' Replace.
                If .Rows(0)("Provincia") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("Provincia").ToString, "'", "''") & "',"
                End If

                ' Nombre has no DBNull check, and converting a DBNull to String throws, so a
                ' header without Nombre ends in the rollback path.
                sSQL = sSQL & "'" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                ' Tienda and NumeroDeEmpresa must convert to Long.
                sSQL = sSQL & CLng(.Rows(0)("Tienda")) & "," & CLng(.Rows(0)("NumeroDeEmpresa")) & ","

                If .Rows(0)("NotasPie") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0)("NotasPie"), "'", "''") & "',"
                End If

                If .Rows(0)("ImportePortes") Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CDec(.Rows(0)("ImportePortes")), ",", ".") & ","
                End If

                ' EnviadoACentral is always written as 1 for orders stored through this method.
                sSQL = sSQL & "1)"
            End With

            ' The header is inserted before any line; every line reuses its lNumero.
            Aplicacion.ExecuteSQL(cn, sSQL, tran)

            ' The line counter restarts here and is incremented before each insert, so lines are
            ' numbered 1 to n in DataTable order, whatever numbering the client used.
            lNumero1 = 0

            'Ahora recorremos las lineas de detalle de pedidos
            sTraza = "DetallePedidos"
            ' With no detail rows the loop does nothing, and a header-only order is still
            ' committed.
            For i = 0 To dsPedido.Tables("DetallePedidos").Rows.Count - 1
                'Antes de insertar la linea, comprobamos si el articulo existe en central
                sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo='" & Replace(dsPedido.Tables("DetallePedidos").Rows(i)("CodigoDeArticulo"), "'", "''") & "'"
                ' A Nothing or empty result means the article is not in central's Articulos table.
                sSerieCentral = Aplicacion.ExecuteScalar(cn, sSQL, tran)
                If (sSerieCentral Is Nothing OrElse sSerieCentral = "") Then
                    Dim dtArticuloVarios As DataTable

                    'Si es un articulo de varios, comprobamos si ese articulo varios esta traspasado a la central
                    sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & iCodigoDeAlmacen
                    ' Fallback: read the catalogue flags of the store matching the chosen
                    ' warehouse. If no store has that number, Rows(0) throws and the generic
                    ' rollback path runs.
                    dtArticuloVarios = Aplicacion.ExecuteSQL2DT(cn, sSQL, tran)

                    ' The substitution happens only when the store has no exclusive catalogue and
                    ' has a non-empty ArticuloVarios. For example, unknown code "X99" with
                    ' ArticuloVarios "VAR" is stored as a line for "VAR", and "X99" itself is not
                    ' written to the line.
                    If Not dtArticuloVarios.Rows(0)("CatalogoArticulosTratamientoExclusivo") AndAlso Not (dtArticuloVarios.Rows(0)("ArticuloVarios") Is System.DBNull.Value) AndAlso dtArticuloVarios.Rows(0)("ArticuloVarios") <> "" Then
                        sSerieCentral = dtArticuloVarios.Rows(0)("ArticuloVarios")
                    Else
                        ' Otherwise the whole order is refused, and the rollback also undoes the
                        ' header and any lines already inserted.
                        sMensajeError = " Articulo: " & dsPedido.Tables("DetallePedidos").Rows(i)("CodigoDeArticulo") & " no existe en central. "
                        sTraza = "Articulo: " & dsPedido.Tables("DetallePedidos").Rows(i)("CodigoDeArticulo") & " no existe en central."
                        tran.Rollback()
                        Aplicacion.CerrarConexion(cn)
                        Return False
                    End If
                End If

                With dsPedido.Tables("DetallePedidos")

                    ' The line number is incremented only after the article check passes.
                    lNumero1 = lNumero1 + 1

                    sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    sSQL = sSQL & " Modelo,Talla,Color,Comentario,Descripcion,Cantidad,CantidadReservada,"
                    sSQL = sSQL & " CantidadPteServir, PorDescuento,"
                    sSQL = sSQL & " PrecioVenta,TipoDeIva,PorIva,"
                    sSQL = sSQL & " PorRecargoDeEquivalencia, Precio1,"
                    sSQL = sSQL & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"


                    ' Año and Serie come from the line row, while Numero is the central lNumero,
                    ' so lines attach to the header only if their Año and Serie match it.
                    sSQL = sSQL & " VALUES( " & CLng(.Rows(i)("Año")) & ",'" & Replace(.Rows(i)("Serie").ToString, "'", "''") & "'," & lNumero & ","

                    ' The comparison uses the header's original CodigoDeAlmacen, not
                    ' iCodigoDeAlmacen. Lines on the header's warehouse follow the same remap as
                    ' the header, and lines on any other warehouse keep their own value.
                    If .Rows(i)("Almacen") = dsPedido.Tables("CabeceraPedidos").Rows(0)("CodigoDeAlmacen") Then
                        sSQL = sSQL & iCodigoDeAlmacen & ","
                    Else
                        sSQL = sSQL & CLng(.Rows(i)("Almacen")) & ","
                    End If

                    ' The article written is the code confirmed or substituted above, not the raw
                    ' value from the line.
                    sSQL = sSQL & lNumero1 & ",'" & Replace(sSerieCentral, "'", "''") & "'," 'lNumero1 es numlinea

                    If .Rows(i)("Modelo") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(i)("Modelo"), "'", "''") & "',"
                    End If

                    If .Rows(i)("Talla") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(i)("Talla"), "'", "''") & "',"
                    End If

                    If .Rows(i)("Color") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(i)("Color"), "'", "''") & "',"
                    End If

                    If .Rows(i)("Comentario") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(i)("Comentario"), "'", "''") & "',"
                    End If

                    If .Rows(i)("Descripcion") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(.Rows(i)("Descripcion"), "'", "''") & "',"
                    End If

                    ' Cantidad has no DBNull check and must be present.
                    sSQL = sSQL & Replace(CDec(.Rows(i)("Cantidad")), ",", ".") & ","

                    If .Rows(i)("CantidadReservada") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("CantidadReservada")), ",", ".") & ","
                    End If

                    If .Rows(i)("CantidadPteServir") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("CantidadPteServir")), ",", ".") & ","
                    End If

                    If .Rows(i)("PorDescuento") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("PorDescuento")), ",", ".") & ","
                    End If

                    If .Rows(i)("PrecioVenta") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("PrecioVenta")), ",", ".") & ","
                    End If

                    ' TipoDeIva is written as a string, and DBNull becomes ''.
                    sSQL = sSQL & "'" & Replace(.Rows(i)("TipoDeIva").ToString, "'", "''") & "',"

                    If .Rows(i)("PorIva") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("PorIva")), ",", ".") & ","
                    End If

                    If .Rows(i)("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("PorRecargoDeEquivalencia")), ",", ".") & ","
                    End If

                    If .Rows(i)("Precio1") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("Precio1")), ",", ".") & ","
                    End If

                    If .Rows(i)("Importe") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("Importe")), ",", ".") & ","
                    End If

                    If .Rows(i)("Importe1") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("Importe1")), ",", ".") & ","
                    End If

                    If .Rows(i)("ImportePte") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("ImportePte")), ",", ".") & ","
                    End If

                    If .Rows(i)("ImportePte1") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(CDec(.Rows(i)("ImportePte1")), ",", ".") & ","
                    End If

                    ' A NULL ComentarioImpreso is stored as 0 instead of null.
                    If .Rows(i)("ComentarioImpreso") Is System.DBNull.Value Then
                        sSQL = sSQL & "0)"
                    Else
                        sSQL = sSQL & IIf(.Rows(i)("ComentarioImpreso"), 1, 0) & ")"
                    End If

                End With
                'Insertamos la linea del pedido 
                Aplicacion.ExecuteSQL(cn, sSQL, tran)
            Next

            ' Cash movements are optional. With Nothing nothing is written, and an empty table
            ' runs the loop zero times.
            sTraza = "dttDiarioCaja"
            'Movimientos de caja
            If Not dttDiarioCaja Is Nothing Then
                sTraza = "dttDiarioCaja dentro"
                With dsPedido.Tables("CabeceraPedidos")
                    Dim lNumeroMovimiento As Long
                    ' Declared as String because it becomes "C" when the order's store is the
                    ' central installation. It is the prefix of IdMovimientoCliente, so identity
                    ' 812 gives "C-812" for central and "7-812" for store 7.
                    Dim iNumeroTienda As String
                    Dim sConcepto As String
                    Dim lNumeroRecibo As Long

                    'Buscamos si el catalogo con el que trabaja el POS tiene la instalacion central (caso de catalogo separado)
                    iNumeroTienda = .Rows(0)("Tienda")
                    If Not dttTiendas Is Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0)("NumeroDeTienda") = iNumeroTienda Then
                        iNumeroTienda = "C"
                    End If

                    ' The description of concept 'AN' is read once and reused for every movement
                    ' of this order.
                    sConcepto = Aplicacion.ExecuteScalar(cn, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", tran)

                    ' Text appended to that description: " Encargo " when TipoPedidoTienda is NULL
                    ' or empty, " Pedido " otherwise, then Serie-Number/last two digits of Año.
                    ' For example, Serie "A", number 42 and Año ending in 17 give " Pedido
                    ' A-42/17".
                    sConcepto = sConcepto & IIf(.Rows(0)("TipoPedidoTienda") Is System.DBNull.Value OrElse .Rows(0)("TipoPedidoTienda") = "", " Encargo ", " Pedido ") & .Rows(0)("Serie") & "-" & lNumero & "/" & Mid(.Rows(0)("Año").ToString, 3)

                    ' Each payment row produces one movement, one increment of the receipt counter
                    ' and one receipt.
                    For i = 0 To dttDiarioCaja.Rows.Count - 1
                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                        sSQL = sSQL & " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                        ' TipoDocumento is 57 or 63 by the same TipoPedidoTienda test as the
                        ' concept text. The movement is marked 'H' and flagged as generated by
                        ' this service.
                        sSQL = sSQL & " VALUES ({0},'{1}','AN','{2}',{3},{4},"
                        sSQL = sSQL & " {5},'{6}',"
                        If .Rows(0)("TipoPedidoTienda") Is System.DBNull.Value OrElse .Rows(0)("TipoPedidoTienda") = "" Then
                            sSQL = sSQL & " 57,"
                        Else
                            sSQL = sSQL & " 63,"
                        End If
                        sSQL = sSQL & "'H',1)"
                        ' scope_identity returns the identity created by this insert in the same
                        ' batch, and the update below uses it as the Posicion key.
                        sSQL = sSQL & " ;SELECT scope_identity();"

                        ' The argument order must match placeholders {0} to {6}. The amount is the
                        ' payment row's Importe, with comma replaced by dot.
                        sSQL = String.Format(sSQL, _
                            CLng(.Rows(0)("CodigoDeCliente")), _
                            FechaSQL(.Rows(0)("FechaDocumento")), _
                            Replace(.Rows(0)("Serie").ToString, "'", "''"), _
                            lNumero, _
                            CLng(.Rows(0)("Tienda")), _
                            Replace(CDec(dttDiarioCaja.Rows(i)("Importe")), ",", "."), _
                            Replace(sConcepto, "'", "''"))

                        lNumeroMovimiento = Aplicacion.ExecuteScalar(cn, sSQL, tran)

                        ' A second statement is needed because both values depend on the identity
                        ' only known after the insert. Justificante is "MC" + first three
                        ' characters of Serie padded with "0" + two-digit year of FechaDocumento +
                        ' identity padded to eight digits. For example, Serie "A" and identity 812
                        ' give "MCA00", the year digits, then "00000812".
                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        sSQL = String.Format(sSQL, _
                            Replace(iNumeroTienda, "'", "''") & "-" & lNumeroMovimiento.ToString, _
                            "MC" & Replace(Microsoft.VisualBasic.Left(.Rows(0)("Serie") & "000", 3), "'", "''") & Microsoft.VisualBasic.Right(.Rows(0)("FechaDocumento").Year, 2) & Microsoft.VisualBasic.Right("00000000" & lNumeroMovimiento.ToString, 8), _
                            lNumeroMovimiento)

                        Aplicacion.ExecuteSQL(cn, sSQL, tran)
                        ' The identity is written into the caller's table, which travels back
                        ' through the ByRef parameter.
                        dttDiarioCaja.Rows(i)("IdMovimientoCliente") = lNumeroMovimiento

                        'Insertamos recibo
                        sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        ' The lock keeps the receipt counter reserved until commit, and ISNULL
                        ' makes the first receipt number 1.
                        lNumeroRecibo = Aplicacion.ExecuteScalar(cn, sSQL, tran)
                        lNumeroRecibo = lNumeroRecibo + 1

                        'Incrementamos contador de recibos de central
                        sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        sSQL = String.Format(sSQL, lNumeroRecibo)
                        Aplicacion.ExecuteSQL(cn, sSQL, tran)

                        Dim dbFactorCambio As Double
                        ' When Divisa1 is empty or NULL the factor is 1, so Importe2 equals
                        ' Importe. Otherwise it comes from FactorCambioDeDivisa for the
                        ' Divisa/Divisa1 pair.
                        If Not IsDBNull(.Rows(0)("Divisa1")) AndAlso .Rows(0)("Divisa1") <> "" Then
                            dbFactorCambio = FactorCambioDeDivisa(IdClienteSydeRel, .Rows(0)("Divisa"), .Rows(0)("Divisa1"))
                        Else
                            dbFactorCambio = 1
                        End If

                        ' {1} (FechaDocumento) fills the issue, document and due dates, and {2}
                        ' (lNumero) fills both NumeroDocumento and NumeroDocumentoOrigen. {5} is
                        ' reused for Importe and Importe1, and {8} (Serie) for Serie and
                        ' SerieDocumentoOrigen. TipoDocumento follows the 57/63 rule again, and
                        ' EsACuenta is always 1.
                        sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                        sSQL = sSQL & " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
                        sSQL = sSQL & " Situacion, Serie, Divisa1, Importe1, Divisa2, "
                        sSQL = sSQL & " Importe2, "
                        sSQL = sSQL & " Justificante, "
                        sSQL = sSQL & " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                        sSQL = sSQL & " VALUES ({0},'{1}',{2},'{1}','{1}',{3},{4},"
                        If .Rows(0)("TipoPedidoTienda") Is System.DBNull.Value OrElse .Rows(0)("TipoPedidoTienda") = "" Then
                            sSQL = sSQL & " 57,"
                        Else
                            sSQL = sSQL & " 63,"
                        End If
                        sSQL = sSQL & " {5},{6},'{7}',"
                        sSQL = sSQL & " 'AN','{8}','{9}',{5},'{10}',"
                        sSQL = sSQL & " {11},"
                        sSQL = sSQL & " '{12}',"
                        sSQL = sSQL & " {13},{2},'{8}',1)"

                        ' Amounts are negated: a payment of 50 gives Importe -50, and with factor
                        ' 2 Importe2 is -100. Justificante is rebuilt exactly as for the movement,
                        ' so the receipt and the movement carry the same value. {13} is the
                        ' four-digit year of FechaDocumento.
                        sSQL = String.Format(sSQL, _
                            lNumeroRecibo, _
                            FechaSQL(.Rows(0)("FechaDocumento")), _
                            lNumero, _
                            CLng(.Rows(0)("Tienda")), _
                            CLng(.Rows(0)("Vendedor")), _
                            Replace(-1 * dttDiarioCaja.Rows(i)("Importe"), ",", "."), _
                            CLng(.Rows(0)("CodigoDeCliente")), _
                            Replace(dttDiarioCaja.Rows(i)("FormaDePago").ToString, "'", "''"), _
                            Replace(.Rows(0)("Serie").ToString, "'", "''"), _
                            Replace(.Rows(0)("Divisa").ToString, "'", "''"), _
                            Replace(.Rows(0)("Divisa1").ToString, "'", "''"), _
                            Replace(-1 * (dttDiarioCaja.Rows(i)("Importe") * dbFactorCambio), ",", "."), _
                            "MC" & Replace(Microsoft.VisualBasic.Left(.Rows(0)("Serie") & "000", 3), "'", "''") & Microsoft.VisualBasic.Right(.Rows(0)("FechaDocumento").Year, 2) & Microsoft.VisualBasic.Right("00000000" & lNumeroMovimiento.ToString, 8), _
                            .Rows(0)("FechaDocumento").year.ToString _
                            )

                        Aplicacion.ExecuteSQL(cn, sSQL, tran)
                    Next i
                End With

            End If


            ' The commit happens only after every statement has run, and NumeroDePedidoCentral is
            ' set only afterwards, so a failed call leaves the caller's value untouched.
            sTraza = "Commit"
            tran.Commit()
            NumeroDePedidoCentral = lNumero

            Aplicacion.CerrarConexion(cn)
            Return True

        Catch ex As Exception
            ' Appends to any text already in sMensajeError, adding the exception message, the last
            ' statement built and the stage reached.
            sMensajeError = sMensajeError & " " & ex.Message & " sSQL= " & sSQL & " sTraza: " & sTraza
            ' A committed or rolled-back SqlTransaction has no Connection. The guard therefore
            ' skips Rollback when, for example, the commit succeeded but closing the connection
            ' threw.
            If tran.Connection IsNot Nothing Then tran.Rollback()
            Aplicacion.CerrarConexion(cn)
            Return False
        End Try
    End Function

End Class
