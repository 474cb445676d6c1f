' Receives a customer order as XML and stores it in the client's database inside one SQL
' transaction. The XML is loaded into a DataSet; row 0 of CabeceraPedidos is the header and each
' row of DetallePedidos is an order line. The method first takes a lock on the series row. It then
' either reuses the number of an existing order with the same SuPedido, after deleting that order,
' or takes the next number from the series counter. It inserts the header, then the lines, and
' finally, when there is a down payment, a customer movement and a receipt. NumeroSQLPedido
' normalises every numeric literal, and sPasoActual records the current step for the error log.
Imports System.Web
Imports System.Web.Services
Imports Newtonsoft.Json
Imports System.Drawing
Imports CynoRex.Helpers
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.IO.Compression
Imports System.Xml

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Pedidos"
    ''' <summary>
    ''' Returns the stored order number (new or reused) on success, or 0 when the credentials fail,
    ''' the series or an article is unknown, or any statement throws. Each of those failures rolls
    ''' back whatever the transaction had already written.
    ''' </summary>
    <WebMethod()> _
    Public Function InsertOrderXMLPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal xmlPedido As String, ByVal sMensajeError As String) As Integer
        ' The raw XML is logged before the credentials are checked, so rejected calls also leave
        ' their payload in the log.
        EscribeLog("InsertOrderXMLPS: " & xmlPedido.ToString)
        ' When the check fails, no connection or transaction is opened; control goes straight to
        ' the final Else, which logs and returns 0.
        If ComprobarCredencialesPS(IdClienteSydeRel, idNumSerie) = True Then
            Dim cnn As SqlClient.SqlConnection
            Dim RaizPropiedades As String
            Dim cSQL As String = "", sPasoActual As String = ""
            ' The connection settings are looked up from IdClienteSydeRel, so the same call can
            ' write to a different database for each client.
            RaizPropiedades = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            cnn = Aplicacion.AbrirConexion(RaizPropiedades)
            Dim TR As SqlClient.SqlTransaction
            Dim dtSerie As DataTable
            Dim iNumPedido As Long
            ' The transaction starts before the Try, and every statement below passes TR. A
            ' rollback therefore undoes the deletes, the counter update and any inserts already
            ' sent.
            TR = cnn.BeginTransaction

            Try
                Dim iNumLinea As Integer = 0
                Dim ds As DataSet
                Dim iLin As Integer, iCodigoDeAlmacen As Integer
                Dim CodigoDeArticulo As String
                Dim dtArticulo As DataTable
                Dim dtClienteTienda As DataTable, dtTiendaAlmacen As DataTable
                Dim fImporte As Double
                ds = New DataSet

                ' sPasoActual is overwritten at each stage and written to the log by the outer
                ' Catch, which shows how far a failed call got.
                sPasoActual = "leyendo XML TO DATASET"
                Dim xmlLector As New XmlTextReader(New StringReader(xmlPedido))
                ' With DTD processing prohibited, a payload that contains a DOCTYPE makes the
                ' reader throw, and the outer Catch returns 0.
                xmlLector.DtdProcessing = DtdProcessing.Prohibit
                ' ReadXml builds tables from the element names. The code below needs tables named
                ' CabeceraPedidos and DetallePedidos; if either is missing, the first access
                ' throws and the outer Catch handles it.
                ds.ReadXml(xmlLector)
                ' Dates are adjusted across the whole DataSet before any value is read, so every
                ' FechaSQL call below sees the adjusted values.
                AdjustDSTimeZone(ds)
                sPasoActual = "XML TO DATASET OK"


                Try
                    sPasoActual = "Obteniendo serie"
                    ' UPDLOCK with HOLDLOCK keeps the series row locked until commit or rollback.
                    ' Two concurrent orders on the same series therefore cannot read the same
                    ' UltimoPedidoClienteAñoActual and produce the same number.
                    cSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie=N'" & Replace(ds.Tables("CabeceraPedidos").Rows(0).Item("Serie").ToString, "'", "''") & "'"

                    dtSerie = Aplicacion.ExecuteSQL2DT(cnn, cSQL, TR)
                    sPasoActual = "serie OK"
                Catch ex As Exception
                    ' A failing series query is reported as an unknown series with the database
                    ' message appended, and the method returns 0 after rolling back.
                    sMensajeError = "La serie " & ds.Tables("CabeceraPedidos").Rows(0).Item("Serie") & " no existe en central: " & ex.Message
                    TR.Rollback()
                    Aplicacion.CerrarConexion(cnn)
                    Return 0

                End Try
                ' A query that succeeds but returns no rows also means the series is not
                ' configured, so the method stops before anything has been written.
                If dtSerie.Rows.Count = 0 Then
                    sMensajeError = "La serie " & ds.Tables("CabeceraPedidos").Rows(0).Item("Serie") & " no existe en central"
                    TR.Rollback()
                    Aplicacion.CerrarConexion(cnn)
                    Return 0
                End If
                ' Looks for an earlier order with the same SuPedido across every year and series.
                ' The result is stored in dtArticulo even though it holds PedidosClientes rows.
                cSQL = "SELECT * FROM PedidosClientes WHERE SuPedido=N'" & Replace(ds.Tables("CabeceraPedidos").Rows(0).Item("SuPedido").ToString, "'", "''") & "'"
                dtArticulo = Aplicacion.ExecuteSQL2DT(cnn, cSQL, TR)
                ' An empty SuPedido never counts as a match, so such orders always get a fresh
                ' number. When several orders match, only the first returned row is used.
                If ds.Tables("CabeceraPedidos").Rows(0).Item("SuPedido").ToString <> "" AndAlso Not dtArticulo Is Nothing AndAlso dtArticulo.Rows.Count > 0 Then

                    ' The existing order's lines are deleted first, then its header. Year and
                    ' series come from the stored row, not from the XML. The header is re-inserted
                    ' below with the same Numero, so sending a SuPedido again replaces the
                    ' previous order.
                    cSQL = "DELETE FROM DetallePedidosCliente WHERE Año=" & NumeroSQLPedido(dtArticulo.Rows(0).Item("Año")) & " AND Serie=N'" & Replace(dtArticulo.Rows(0).Item("Serie").ToString, "'", "''") & "'"
                    cSQL = cSQL & " AND Numero=" & dtArticulo.Rows(0).Item("Numero")
                    Aplicacion.ExecuteSQL(cnn, cSQL, TR)
                    cSQL = "DELETE FROM PedidosClientes WHERE Año=" & NumeroSQLPedido(dtArticulo.Rows(0).Item("Año")) & " AND Serie=N'" & Replace(dtArticulo.Rows(0).Item("Serie").ToString, "'", "''") & "'"
                    cSQL = cSQL & " AND Numero=" & dtArticulo.Rows(0).Item("Numero")
                    Aplicacion.ExecuteSQL(cnn, cSQL, TR)
                    ' The reused number leaves the series counter untouched. Note that the new
                    ' header takes its year and series from the XML, which may differ from the
                    ' deleted order's.
                    iNumPedido = CLng(dtArticulo.Rows(0).Item("Numero"))
                Else


                    sPasoActual = "Obteniendo Numero"
                    ' A null counter starts numbering at 1; otherwise the counter is incremented,
                    ' for example 41 becomes 42.
                    If dtSerie.Rows(0).Item("UltimoPedidoClienteAñoActual") Is DBNull.Value Then
                        iNumPedido = 1
                    Else
                        iNumPedido = dtSerie.Rows(0).Item("UltimoPedidoClienteAñoActual") + 1
                    End If
                    sPasoActual = "Update serie"
                    ' The new counter is written inside the same transaction while the series row
                    ' is still locked, so a rollback also restores the previous value.
                    cSQL = "UPDATE SeriesDocumentos SET UltimoPedidoClienteAñoActual=" & iNumPedido & " WHERE Serie='" & Replace(ds.Tables("CabeceraPedidos").Rows(0).Item("Serie").ToString, "'", "''") & "'"

                    Aplicacion.ExecuteSQL(cnn, cSQL, TR)
                End If


                sPasoActual = "Buscando central"
                ' Any shop flagged InstalacionCentral is treated as the central one. Only the
                ' first returned row is used, both for the warehouse remap and for the
                ' down-payment prefix.
                cSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
                dtClienteTienda = Aplicacion.ExecuteSQL2DT(cnn, cSQL, TR)

                With ds.Tables("CabeceraPedidos")

                    sPasoActual = "iCodigoDeAlmacen"

                    ' The header value is converted implicitly to Integer; a non-numeric value
                    ' throws and ends up in the outer Catch.
                    iCodigoDeAlmacen = .Rows(0).Item("CodigoDeAlmacen")


                    ' Only SuPedido values with at least three characters are tested. Those
                    ' starting with PRT or PCC, whose warehouse equals their shop, are moved to
                    ' the central shop's warehouse. Example: SuPedido PRT123, CodigoDeAlmacen 7,
                    ' Tienda 7, central shop 1 gives iCodigoDeAlmacen 1; with Tienda 8 the value
                    ' stays 7.
                    If .Rows(0).Item("SuPedido").ToString.Length > 2 Then
                        If Mid(.Rows(0).Item("SuPedido"), 1, 3) = "PRT" OrElse Mid(.Rows(0).Item("SuPedido"), 1, 3) = "PCC" Then

                            If iCodigoDeAlmacen = .Rows(0).Item("Tienda") Then
                                ' si son con el codigo LIKE PRT el almacen debe ser el mismo que tienda.
                                If Not dtClienteTienda Is Nothing AndAlso dtClienteTienda.Rows.Count > 0 Then
                                    iCodigoDeAlmacen = dtClienteTienda.Rows(0).Item("NumeroDeTienda")
                                End If
                            End If

                        End If
                    End If
                    '' dos asignaciones posibles este
                    sPasoActual = "INSERT INTO PedidosClientes"

                    ' The values appended below follow this column list position by position.
                    ' Adding or moving a column means adding its value at the same point in the
                    ' chain of appends.
                    cSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                    cSQL = cSQL & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                    cSQL = cSQL & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                    cSQL = cSQL & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                    cSQL = cSQL & " EntregaACuenta, BaseImponible1, PorIva1, "
                    cSQL = cSQL & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                    cSQL = cSQL & " BaseImponible2, PorIva2, CuotaIva2, "
                    cSQL = cSQL & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                    cSQL = cSQL & " PorIva3, CuotaIva3, PorRecargo3, "
                    cSQL = cSQL & " CuotaRecargo3, Total, Divisa, Divisa1, "
                    cSQL = cSQL & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                    cSQL = cSQL & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                    cSQL = cSQL & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                    cSQL = cSQL & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                    cSQL = cSQL & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                    cSQL = cSQL & " DomicilioCliente, PoblacionCliente, CodigoPostalCliente, ProvinciaCliente, PaisCliente, CifCliente, "
                    cSQL = cSQL & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, ImportePortes,AgenciaDeTransporte,EnviadoACentral)"
                    ' The first four values are the header's year, its series as a Unicode
                    ' literal, the chosen order number and the client code.
                    cSQL = cSQL & " VALUES ( " & NumeroSQLPedido(.Rows(0).Item("Año")) & ",N'" & Replace(.Rows(0).Item("Serie").ToString, "'", "''") & "'," & iNumPedido & "," & NumeroSQLPedido(.Rows(0).Item("CodigoDeCliente")) & ",'"


                    ' FechaSQL output is wrapped in plain quotes here; the closing quote and comma
                    ' follow it.
                    cSQL = cSQL & FechaSQL(.Rows(0).Item("FechaDocumento")) & "',"
                    '-- en el caso de que la fecha entrega sea nula o menor que 01-01-1901 no setea nada
                    If .Rows(0).Item("FechaEntrega") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        ' A delivery date earlier than 01/01/1901 is stored as null, just like a
                        ' missing one. A value that IsDate cannot read goes straight to FechaSQL.
                        If IsDate(.Rows(0).Item("FechaEntrega")) AndAlso .Rows(0).Item("FechaEntrega") < CDate("01/01/1901") Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "'" & FechaSQL(.Rows(0).Item("FechaEntrega")) & "',"
                        End If
                    End If

                    ' Text columns follow one pattern: DBNull or an empty string becomes SQL null,
                    ' otherwise N'...' with apostrophes doubled. For example, O'Neil is written as
                    ' N'O''Neil'.
                    If .Rows(0).Item("NombreEnvio") Is DBNull.Value OrElse .Rows(0).Item("NombreEnvio") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("DomicilioEnvio") Is DBNull.Value OrElse .Rows(0).Item("DomicilioEnvio") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PoblacionEnvio") Is DBNull.Value OrElse .Rows(0).Item("PoblacionEnvio") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value OrElse .Rows(0).Item("CodigoPostalEnvio") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PaisEnvio") Is DBNull.Value OrElse .Rows(0).Item("PaisEnvio") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("PaisEnvio"), "'", "''") & "',"
                    End If


                    ' The warehouse written is iCodigoDeAlmacen, which may have been remapped to
                    ' the central shop above, not the raw header value.
                    cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("Vendedor")) & "," & iCodigoDeAlmacen & ",N'"


                    ' FormaDePago and the three client flags are required. Flags are written as 1
                    ' or 0, and a DBNull in any of these fails conversion, which lands in the
                    ' outer Catch.
                    cSQL = cSQL & Replace(.Rows(0).Item("FormaDePago"), "'", "''") & "'," & IIf(.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & "," & IIf(.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                    cSQL = cSQL & IIf(.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & ",N'" & Replace(.Rows(0).Item("Portes"), "'", "''") & "',"

                    ' Numeric columns follow one pattern: DBNull becomes SQL null, otherwise
                    ' NumeroSQLPedido turns a decimal comma into a dot, so 12,5 is written as
                    ' 12.5.
                    If .Rows(0).Item("Descuento1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("Descuento1")) & ","
                    End If

                    If .Rows(0).Item("ImporteDto1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("ImporteDto1")) & ","
                    End If

                    If .Rows(0).Item("EntregaACuenta") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("EntregaACuenta")) & ","
                    End If

                    If .Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible1")) & ","
                    End If

                    If .Rows(0).Item("PorIva1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorIva1")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva1")) & ","
                    End If

                    If .Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorRecargo1")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo1")) & ","
                    End If

                    If .Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible2")) & ","
                    End If

                    If .Rows(0).Item("PorIva2") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorIva2")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva2")) & ","
                    End If

                    If .Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorRecargo2")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo2")) & ","
                    End If

                    If .Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible3")) & ","
                    End If

                    If .Rows(0).Item("PorIva3") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorIva3")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva3")) & ","
                    End If

                    If .Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("PorRecargo3")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo3")) & ","
                    End If

                    If .Rows(0).Item("Total") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("Total")) & ","
                    End If


                    ' Both currency codes are required. Divisa1 is read again for the down
                    ' payment, where it selects the exchange factor.
                    cSQL = cSQL & "N'" & Replace(.Rows(0).Item("Divisa"), "'", "''") & "',N'" & Replace(.Rows(0).Item("Divisa1"), "'", "''") & "',"

                    If .Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible1a")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva1a")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo1a")) & ","
                    End If
                    If .Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible2a")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva2a")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo2a")) & ","
                    End If
                    If .Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("BaseImponible3a")) & ","
                    End If

                    If .Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaIva3a")) & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("CuotaRecargo3a")) & ","
                    End If

                    If .Rows(0).Item("TotalA") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("TotalA")) & ","
                    End If

                    If .Rows(0).Item("ImporteDto1a") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("ImporteDto1a")) & ","
                    End If

                    If .Rows(0).Item("FactorCambio") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("FactorCambio")) & ","
                    End If

                    '-- en el pedido original "SuPedido" lo estaban grabando como Observaciones
                    If (.Rows(0).Item("Observaciones") Is DBNull.Value OrElse .Rows(0).Item("Observaciones") = "") Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                    End If
                    ' Situacion uses ToString, so a missing value becomes an empty literal rather
                    ' than null. SuPedido and EsPedidoTienda are required.
                    cSQL = cSQL & "'" & Replace(.Rows(0).Item("Situacion").ToString, "'", "''") & "',N'" & Replace(.Rows(0).Item("SuPedido"), "'", "''") & "'," & IIf(.Rows(0).Item("EsPedidoTienda"), 1, 0) & ","

                    ' -- Si en la tabla PedidosClienteTienda el valor es a NULO, debemos sacar el nulo sino el insert fallaria.
                    If .Rows(0).Item("TipoPedidoTienda") Is DBNull.Value OrElse .Rows(0).Item("TipoPedidoTienda") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("TipoPedidoTienda"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Pais") Is DBNull.Value OrElse .Rows(0).Item("Pais") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("Pais"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("DomicilioCliente") Is DBNull.Value OrElse .Rows(0).Item("DomicilioCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("DomicilioCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PoblacionCliente") Is DBNull.Value OrElse .Rows(0).Item("PoblacionCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("PoblacionCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoPostalCliente") Is DBNull.Value OrElse .Rows(0).Item("CodigoPostalCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("CodigoPostalCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("ProvinciaCliente") Is DBNull.Value OrElse .Rows(0).Item("ProvinciaCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("ProvinciaCliente"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("PaisCliente") Is DBNull.Value OrElse .Rows(0).Item("PaisCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("PaisCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CifCliente") Is DBNull.Value OrElse .Rows(0).Item("CifCliente") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("CifCliente"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Provincia") Is DBNull.Value OrElse .Rows(0).Item("Provincia") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        ' Provincia is quoted as a plain literal, without the N prefix the other
                        ' text columns use.
                        cSQL = cSQL & "'" & Replace(.Rows(0).Item("Provincia"), "'", "''") & "',"
                    End If


                    ' Nombre, Tienda and NumeroDeEmpresa have no null branch, so a missing value
                    ' throws.
                    cSQL = cSQL & "'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"
                    cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("Tienda")) & "," & NumeroSQLPedido(.Rows(0).Item("NumeroDeEmpresa")) & ","

                    If .Rows(0).Item("NotasPie") Is DBNull.Value OrElse .Rows(0).Item("NotasPie") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("NotasPie"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("ImportePortes") Is DBNull.Value Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & NumeroSQLPedido(.Rows(0).Item("ImportePortes")) & ","
                    End If

                    If .Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value OrElse .Rows(0).Item("AgenciaDeTransporte") = "" Then
                        cSQL = cSQL & "null,"
                    Else
                        cSQL = cSQL & "N'" & Replace(.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "',"
                    End If

                    ' EnviadoACentral is always set to 1 for orders received through this method.
                    cSQL = cSQL & "1)"
                End With
                ' The complete header statement is logged before it runs, so a failed insert can
                ' be reproduced from the log.
                EscribeLog("INSERTORDERXMLPS SQL cabecera: " & cSQL)
                Aplicacion.ExecuteSQL(cnn, cSQL, TR)
                iLin = 0
                sPasoActual = "DetallePedidos"
                ' Each detail row becomes one DetallePedidosCliente row. A single unknown article
                ' aborts the whole order, including the header already inserted.
                For iNumLinea = 0 To ds.Tables("DetallePedidos").Rows.Count - 1

                    ' Confirms the article exists. The scalar result is Nothing or empty when no
                    ' row matches.
                    cSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(ds.Tables("DetallePedidos").Rows(iNumLinea).Item("CodigoDeArticulo"), "'", "''") & "'"
                    CodigoDeArticulo = Aplicacion.ExecuteScalar(cnn, cSQL, TR)

                    If CodigoDeArticulo Is Nothing OrElse CodigoDeArticulo = "" Then
                        ' An unknown code falls back to the ArticuloVarios of the shop whose
                        ' number is the order's warehouse. This applies only when that shop's
                        ' catalogue is not exclusive and ArticuloVarios is set. The shop row is
                        ' assumed to exist.
                        cSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & iCodigoDeAlmacen
                        dtTiendaAlmacen = Aplicacion.ExecuteSQL2DT(cnn, cSQL, TR)
                        If Not dtTiendaAlmacen.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso Not dtTiendaAlmacen.Rows(0).Item("ArticuloVarios") Is DBNull.Value AndAlso dtTiendaAlmacen.Rows(0).Item("ArticuloVarios") <> "" Then
                            CodigoDeArticulo = dtTiendaAlmacen.Rows(0).Item("ArticuloVarios")
                        Else
                            ' The error names the article code from the XML; sPasoActual records
                            ' the same text.
                            sMensajeError = " Articulo: " & ds.Tables("DetallePedidos").Rows(iNumLinea).Item("CodigoDeArticulo") & " no existe en central. "
                            sPasoActual = "Articulo: " & ds.Tables("DetallePedidos").Rows(iNumLinea).Item("CodigoDeArticulo") & " no existe en central."
                            EscribeLog("INSERTORDERXMLPS: " & sMensajeError)
                            ' The rollback removes the header and any lines inserted in earlier
                            ' iterations, as well as the renumbering or deletion done above.
                            TR.Rollback()
                            Aplicacion.CerrarConexion(cnn)
                            Return 0
                        End If
                    End If

                    With ds.Tables("DetallePedidos")
                        ' iLin starts at 1 and rises on every iteration, so lines are numbered 1,
                        ' 2, 3 in XML order whatever their original numbering.
                        iLin = iLin + 1
                        cSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        cSQL = cSQL & " Modelo,Talla,Color,Comentario,Descripcion,Cantidad,CantidadReservada,"
                        cSQL = cSQL & " CantidadPteServir, PorDescuento,"
                        cSQL = cSQL & " PrecioVenta,TipoDeIva,PorIva,"
                        cSQL = cSQL & " PorRecargoDeEquivalencia, Precio1,"
                        cSQL = cSQL & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                        ' Year and series are read from each detail row, not from the header,
                        ' while the order number is always iNumPedido.
                        cSQL = cSQL & " VALUES( " & NumeroSQLPedido(.Rows(iNumLinea).Item("Año")) & ",'" & Replace(.Rows(iNumLinea).Item("Serie").ToString, "'", "''") & "'," & iNumPedido & ","

                        '-- pasa al almacen el almacen propio de la central
                        If .Rows(iNumLinea).Item("Almacen") = ds.Tables("CabeceraPedidos").Rows(0).Item("CodigoDeAlmacen") Then
                            cSQL = cSQL & iCodigoDeAlmacen & ","
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("Almacen")) & ","
                        End If



                        ' The article written may be the ArticuloVarios substitute rather than the
                        ' code sent in the XML.
                        cSQL = cSQL & iLin & ",'" & Replace(CodigoDeArticulo, "'", "''") & "',"

                        If .Rows(iNumLinea).Item("Modelo") Is DBNull.Value OrElse .Rows(iNumLinea).Item("Modelo") = "" Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "N'" & Replace(.Rows(iNumLinea).Item("Modelo"), "'", "''") & "',"
                        End If
                        If .Rows(iNumLinea).Item("Talla") Is DBNull.Value OrElse .Rows(iNumLinea).Item("Talla") = "" Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "N'" & Replace(.Rows(iNumLinea).Item("Talla"), "'", "''") & "',"
                        End If
                        If .Rows(iNumLinea).Item("Color") Is DBNull.Value OrElse .Rows(iNumLinea).Item("Color") = "" Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "N'" & Replace(.Rows(iNumLinea).Item("Color"), "'", "''") & "',"
                        End If
                        If .Rows(iNumLinea).Item("Comentario") Is DBNull.Value OrElse .Rows(iNumLinea).Item("Comentario") = "" Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "N'" & Replace(.Rows(iNumLinea).Item("Comentario"), "'", "''") & "',"
                        End If

                        If .Rows(iNumLinea).Item("Descripcion") Is DBNull.Value OrElse .Rows(iNumLinea).Item("Descripcion") = "" Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & "N'" & Replace(.Rows(iNumLinea).Item("Descripcion"), "'", "''") & "',"
                        End If
                        ' Cantidad has no null branch; NumeroSQLPedido cannot convert DBNull, so a
                        ' missing quantity throws.
                        cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("Cantidad")) & ","

                        If .Rows(iNumLinea).Item("CantidadReservada") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("CantidadReservada")) & ","
                        End If

                        If .Rows(iNumLinea).Item("CantidadPteServir") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("CantidadPteServir")) & ","
                        End If

                        If .Rows(iNumLinea).Item("PorDescuento") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("PorDescuento")) & ","
                        End If

                        If .Rows(iNumLinea).Item("PrecioVenta") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("PrecioVenta")) & ","
                        End If
                        ' TipoDeIva uses ToString, so a missing value is stored as an empty
                        ' literal.
                        cSQL = cSQL & "'" & Replace(.Rows(iNumLinea).Item("TipoDeIva").ToString, "'", "''") & "',"

                        If .Rows(iNumLinea).Item("PorIva") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("PorIva")) & ","
                        End If

                        If .Rows(iNumLinea).Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("PorRecargoDeEquivalencia")) & ","
                        End If

                        If .Rows(iNumLinea).Item("Precio1") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("Precio1")) & ","
                        End If

                        If .Rows(iNumLinea).Item("Importe") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("Importe")) & ","
                        End If

                        If .Rows(iNumLinea).Item("Importe1") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("Importe1")) & ","
                        End If
                        If .Rows(iNumLinea).Item("ImportePte") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("ImportePte")) & ","
                        End If

                        If .Rows(iNumLinea).Item("ImportePte1") Is DBNull.Value Then
                            cSQL = cSQL & "null,"
                        Else
                            cSQL = cSQL & NumeroSQLPedido(.Rows(iNumLinea).Item("ImportePte1")) & ","
                        End If


                        ' A missing ComentarioImpreso is stored as 0, otherwise as 1 or 0 from the
                        ' flag.
                        If .Rows(iNumLinea).Item("ComentarioImpreso") Is DBNull.Value Then
                            cSQL = cSQL & "0)"
                        Else
                            cSQL = cSQL & IIf(.Rows(iNumLinea).Item("ComentarioImpreso"), 1, 0) & ")"
                        End If

                    End With

                    ' The logged index is the zero-based row position, one less than the NumLinea
                    ' stored.
                    EscribeLog("INSERTORDERXMLPS SQL detalle: " & iNumLinea & "-> " & cSQL)
                    Aplicacion.ExecuteSQL(cnn, cSQL, TR)

                Next

                With ds.Tables("CabeceraPedidos")

                    '-------------------------
                    ' hacer en este punto las entregas a cuenta si las hubiere
                    If Not .Rows(0).Item("EntregaACuenta") Is DBNull.Value AndAlso .Rows(0).Item("EntregaACuenta") > 0 Then
                        sPasoActual = "Realizar entrega a cuenta"
                        Dim cSDH As String
                        Dim NumeroRecibo As Long, iPosicionMovimiento As Long
                        Dim cSerieNumero As String

                        ' cSerieNumero starts as the header shop and becomes C when that shop is
                        ' the central one. It prefixes IdMovimientoCliente: shop 5 with movement
                        ' 1234 gives 5-1234, and the central shop gives C-1234.
                        cSerieNumero = .Rows(0).Item("Tienda")
                        If Not dtClienteTienda Is Nothing AndAlso dtClienteTienda.Rows.Count > 0 Then
                            If dtClienteTienda.Rows(0).Item("NumeroDeTienda") = cSerieNumero Then
                                cSerieNumero = "C"
                            End If
                        End If

                        ' The description is the text of concept AN followed by Pedido, series,
                        ' number and the year from its third character on. For series A, number 42
                        ' and a four-digit year, it ends with A-42/ and the year's last two
                        ' digits.
                        cSDH = Aplicacion.ExecuteScalar(cnn, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", TR)
                        cSDH = cSDH & " Pedido " & .Rows(0).Item("Serie") & "-" & iNumPedido & "/" & Mid(.Rows(0).Item("Año").ToString, 3)
                        'TP6.5 en ficha movimientos clientes
                        cSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                        cSQL = cSQL & " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                        ' The movement is recorded with concept AN, document type 63 and side H,
                        ' and flagged GeneradoPorTpvNet.
                        cSQL = cSQL & " VALUES ({0},'{1}','AN','{2}',{3},{4},{5},'{6}',63,'H',1)"
                        ' scope_identity returns the identity of the row just inserted. The UPDATE
                        ' below uses it as Posicion, so the two statements must stay in this order
                        ' in one batch.
                        cSQL = cSQL & " ;SELECT scope_identity();"

                        cSQL = String.Format(cSQL, NumeroSQLPedido(.Rows(0).Item("CodigoDeCliente")), FechaSQL(.Rows(0).Item("FechaDocumento")), Replace(.Rows(0).Item("Serie").ToString, "'", "''"), iNumPedido, NumeroSQLPedido(.Rows(0).Item("Tienda")), _
                        NumeroSQLPedido(.Rows(0).Item("EntregaACuenta")), Replace(cSDH, "'", "''"))

                        ' The identity is converted to Long; it is used both in the identifiers
                        ' and to find the row again.
                        iPosicionMovimiento = Aplicacion.ExecuteScalar(cnn, cSQL, TR)
                        cSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' Justificante is MC, then the series padded or cut to three characters,
                        ' then the last two digits of the document year, then the position padded
                        ' to eight digits. For series A and position 1234, it reads MCA00, then
                        ' the two year digits, then 00001234. The receipt below repeats it, which
                        ' links the two rows.
                        cSQL = String.Format(cSQL, Replace(cSerieNumero & "-" & iPosicionMovimiento.ToString, "'", "''"), Replace("MC" & Left(.Rows(0).Item("Serie") & "000", 3) & Right(.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & iPosicionMovimiento.ToString, 8), "'", "''"), iPosicionMovimiento)
                        Aplicacion.ExecuteSQL(cnn, cSQL, TR)

                        ' -- Ahora Insertamos los recibos para pasarlos al módulo de Fidelización y en el caso de que quede ACuenta podamos consumirlo.
                        cSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        ' The receipt counter is read under an update lock held until the end of
                        ' the transaction. ISNULL makes the first receipt number 1.
                        NumeroRecibo = Aplicacion.ExecuteScalar(cnn, cSQL, TR)
                        NumeroRecibo = NumeroRecibo + 1
                        ' The UPDATE has no filter, so it writes the incremented number to every
                        ' Empresa row.
                        cSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        cSQL = String.Format(cSQL, NumeroRecibo)
                        Aplicacion.ExecuteSQL(cnn, cSQL, TR)

                        ' A non-empty second currency gives an exchange factor from Divisa to
                        ' Divisa1; otherwise the factor is 1 and both amounts are equal.
                        If Not IsDBNull(.Rows(0).Item("Divisa1")) AndAlso .Rows(0).Item("Divisa1") <> "" Then
                            fImporte = FactorCambioDeDivisa(IdClienteSydeRel, .Rows(0).Item("Divisa"), .Rows(0).Item("Divisa1"))
                        Else
                            fImporte = 1
                        End If
                        sPasoActual = "insertar recibo"
                        ' Placeholders are reused: {1} fills the issue, document and due dates,
                        ' {5} fills Importe and Importe1, and {2} fills both the document number
                        ' and the origin number. A payment of 50 with factor 1.2 gives -50 in
                        ' Importe and Importe1 and -60 in Importe2.
                        cSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                        cSQL = cSQL & " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
                        cSQL = cSQL & " Situacion, Serie, Divisa1, Importe1, Divisa2, "
                        cSQL = cSQL & " Importe2, "
                        cSQL = cSQL & " Justificante, "
                        cSQL = cSQL & " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                        cSQL = cSQL & " VALUES ({0},'{1}',{2},'{1}','{1}',{3},{4},63,"
                        cSQL = cSQL & " {5},{6},'{7}',"
                        cSQL = cSQL & " 'AN','{8}','{9}',{5},'{10}',"
                        cSQL = cSQL & " {11},"     'ImporteCeroDos'
                        cSQL = cSQL & " '{12}',"   'JustificanteCobro'
                        cSQL = cSQL & " {13},{2},'{8}',1)"

                        ' Negated amounts are turned into text with the current culture, and their
                        ' decimal comma is replaced by a dot, without NumeroSQLPedido's
                        ' validation. {13} is the document year, stored as AñoDocumentoOrigen.
                        cSQL = String.Format(cSQL, NumeroRecibo, FechaSQL(.Rows(0).Item("FechaDocumento")), iNumPedido, NumeroSQLPedido(.Rows(0).Item("Tienda")), NumeroSQLPedido(.Rows(0).Item("Vendedor")), _
                        Replace(-1 * .Rows(0).Item("EntregaACuenta"), ",", "."), NumeroSQLPedido(.Rows(0).Item("CodigoDeCliente")), Replace(.Rows(0).Item("FormaDePago").ToString, "'", "''"), Replace(.Rows(0).Item("Serie").ToString, "'", "''"), Replace(.Rows(0).Item("Divisa").ToString, "'", "''"), Replace(.Rows(0).Item("Divisa1").ToString, "'", "''"), _
                        Replace(-1 * (.Rows(0).Item("EntregaACuenta") * fImporte), ",", "."), Replace("MC" & Left(.Rows(0).Item("Serie") & "000", 3) & Right(.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & iPosicionMovimiento.ToString, 8), "'", "''"), .Rows(0).Item("FechaDocumento").Year.ToString)

                        ' The receipt statement is logged before it runs, as are the header and
                        ' line statements.
                        EscribeLog("INSERTORDERXMLPS SQL recibo: " & cSQL)
                        Aplicacion.ExecuteSQL(cnn, cSQL, TR)

                    End If
                End With
                '-------------------------
                TR.Commit()
                ' The connection is closed only after the commit, and the number returned is the
                ' reused one when SuPedido matched an earlier order.
                Aplicacion.CerrarConexion(cnn)
                Return iNumPedido


            Catch ex As Exception
                ' The exception message is appended to sMensajeError. The log then records it with
                ' the step reached and the last SQL text built, which may not be the statement
                ' that failed.
                sMensajeError = sMensajeError & " " & ex.Message
                EscribeLog("INSERTPEDIDOCLIENTEXML: " & sMensajeError & " sTraza: " & sPasoActual & " SQL: " & cSQL)
                ' Once a transaction has committed or rolled back, its Connection becomes Nothing.
                ' The check prevents a second rollback, for instance when only closing the
                ' connection failed after the commit.
                If TR.Connection IsNot Nothing Then TR.Rollback()
                Aplicacion.CerrarConexion(cnn)
                Return 0
            End Try
        Else
            ' Only the serial is logged for a rejected call; the XML was already logged on entry.
            EscribeLog("INSERTPEDIDOCLIENTEXML wrong credentials: " & idNumSerie)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the value's text with a decimal comma turned into a dot, after checking that the
    ''' result parses as an invariant-culture number. Any value that fails the check throws
    ''' FormatException, which reaches the caller's Catch.
    ''' </summary>
    Private Shared Function NumeroSQLPedido(ByVal valor As Object) As String
        ' CStr uses the current culture. 12,5 becomes 12.5, but 1.234,56 becomes 1.234.56, which
        ' fails the check below; DBNull cannot be converted and throws.
        Dim sValor As String = Replace(CStr(valor), ",", ".")
        Dim dValor As Double
        ' The parsed Double only serves as a check; NumberStyles.Float accepts signs, a decimal
        ' point and exponents, but not thousands separators.
        If Not Double.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        ' The checked string is returned rather than dValor, so integers such as a year or client
        ' code keep their exact digits.
        Return sValor
    End Function
#End Region


End Class
