' Creates a customer order in the central database from an XML document and returns the new order
' number, or 0 with an error message on failure. The XML is loaded into a DataSet whose
' CabeceraPedidos table supplies the header (only its first row is used) and whose DetallePedidos
' table supplies the lines. Everything runs in one SQL transaction on one connection: the order
' number is taken from the series counter, then the header, lines and optional deposit (customer
' movement, receipt counter and receipt) are inserted. Each failure path rolls back and closes the
' connection before returning 0, and only the success path commits. LiteralNumerico checks numeric
' text before it is placed into the SQL strings.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Xml
Imports System.IO
Imports System.Globalization
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Core
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Pedidos"

    ''' <summary>
    ''' Web method that turns one XML order into rows of PedidosClientes and DetallePedidosCliente,
    ''' plus MovimientosCliente and Recibos rows when the header carries a positive EntregaACuenta.
    ''' It returns the assigned order number on success and 0 on any handled failure, in which case
    ''' sMensajeError holds the reason; on success sMensajeError is left as the caller passed it.
    ''' IdClienteSydeRel selects the connection string and is also passed on for the currency factor
    ''' lookup.
    ''' </summary>
    <WebMethod()> _
    Public Function InsertPedidoClienteXML(ByVal IdClienteSydeRel As Integer, ByVal xmlPedido As String, ByRef sMensajeError As String) As Integer
        ' Logging the caller's IP is best effort: any exception here is swallowed so that a
        ' logging problem never stops the order from being processed.
        Try
            EscribeLog(Now() & "      InsertPedidoClienteXML IP Client: " & HttpContext.Current.Request.UserHostAddress)
        Catch ex As Exception

        End Try

        ' Opening the connection and starting the transaction happen outside the Try below, so a
        ' failure in either reaches the caller as an exception instead of a 0 return with a
        ' message.
        Dim sCadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sSql As String = ""
        ' sTraza records the current stage; the outer Catch writes it to the log together with the
        ' last SQL text to show where processing stopped.
        Dim sTraza As String = ""
        Dim oConexion As SqlClient.SqlConnection = Aplicacion.AbrirConexion(sCadenaConexion)
        ' Every statement below passes this transaction, so the counter updates and all inserts
        ' are committed or rolled back together.
        Dim trans As SqlClient.SqlTransaction = oConexion.BeginTransaction
        Try
            Dim iTiendaDestino As Integer = 0
            Dim dtSerie As DataTable
            Dim dtCentral As DataTable

            Dim ds As New DataSet

            Dim i As Integer, iNumeroPedido As Long, sNumero As String

            sTraza = "leyendo XML TO DATASET"
            ' The DataSet is built from the XML string with DTD processing prohibited, so a
            ' document that contains a DTD throws here and ends in the outer Catch, which returns
            ' 0.
            ds.ReadXml(New XmlTextReader(New IO.StringReader(xmlPedido)) With {.DtdProcessing = DtdProcessing.Prohibit})
            ' Runs on the whole DataSet right after loading and before any header or line value is
            ' read.
            AdjustDSTimeZone(ds)



            sTraza = "XML TO DATASET OK"



            Try

                sTraza = "Obteniendo serie"
                ' UPDLOCK with HOLDLOCK keeps the series row locked until the transaction ends, so
                ' concurrent calls for the same series wait here and cannot read the same last
                ' number. Single quotes in the series are doubled so the value stays a single
                ' string literal.
                sSql = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(ds.Tables("CabeceraPedidos").Rows(0).Item("Serie"), "'", "''") & "'"
                dtSerie = Aplicacion.ExecuteSQL2DT(oConexion, sSql, trans)
                sTraza = "serie OK"
            Catch ex As Exception
                ' If the query itself fails, the message reports the series together with the
                ' database error, and the method rolls back and returns 0 before anything has been
                ' written.
                sMensajeError = "La serie " & ds.Tables("CabeceraPedidos").Rows(0).Item("Serie") & " no existe en central: " & ex.Message

                trans.Rollback()
                Aplicacion.CerrarConexion(oConexion)


                Return 0
            End Try

            ' A query that succeeds but finds no series row is handled the same way: message,
            ' rollback, close and return 0.
            If dtSerie.Rows.Count = 0 Then
                sMensajeError = "La serie " & ds.Tables("CabeceraPedidos").Rows(0).Item("Serie") & " no existe en central"

                trans.Rollback()
                Aplicacion.CerrarConexion(oConexion)
                Return 0
            End If
            sTraza = "Obteniendo Numero"

            ' The next order number is the stored last number plus one, and 1 when the column is
            ' null. Example: a stored value of 41 gives order 42.
            If dtSerie.Rows(0).Item("UltimoPedidoClienteAñoActual") Is System.DBNull.Value Then
                iNumeroPedido = 1
            Else
                iNumeroPedido = dtSerie.Rows(0).Item("UltimoPedidoClienteAñoActual") + 1
            End If

            sTraza = "Update serie"
            ' The counter is written back in the same transaction, so a later rollback also undoes
            ' this increment and the number can be used again.
            sSql = "UPDATE SeriesDocumentos SET UltimoPedidoClienteAñoActual=" & iNumeroPedido & " WHERE Serie='" & Replace(ds.Tables("CabeceraPedidos").Rows(0).Item("Serie"), "'", "''") & "'"
            Aplicacion.ExecuteSQL(oConexion, sSql, trans)


            sTraza = "Buscando central"
            ' The central store is the Tiendas row with InstalacionCentral=1. Only its first row
            ' is used, both for redirecting the warehouse and for the store code of the deposit
            ' movement.
            sSql = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
            dtCentral = Aplicacion.ExecuteSQL2DT(oConexion, sSql, trans)


            With ds.Tables("CabeceraPedidos")
                sTraza = "iCodigoDeAlmacen"

                ' The destination warehouse starts as the header's CodigoDeAlmacen and is the
                ' value written to the header and to every line that uses that same warehouse.
                iTiendaDestino = .Rows(0).Item("CodigoDeAlmacen")

                ' Redirection applies only when SuPedido has at least three characters and begins
                ' with "PRT" or "PCC".
                If .Rows(0).Item("SuPedido").ToString.Length > 2 Then
                    If Mid(.Rows(0).Item("SuPedido"), 1, 3) = "PRT" OrElse Mid(.Rows(0).Item("SuPedido"), 1, 3) = "PCC" Then
                        ' The order is moved to the central store only when the destination equals
                        ' the ordering store and a central store was found. Example: Tienda 5,
                        ' CodigoDeAlmacen 5, SuPedido "PRT123" and central store 1 give
                        ' iTiendaDestino 1; with CodigoDeAlmacen 7 the destination stays 7.
                        If iTiendaDestino = .Rows(0).Item("Tienda") AndAlso Not dtCentral Is Nothing AndAlso dtCentral.Rows.Count > 0 Then
                            iTiendaDestino = dtCentral.Rows(0).Item("NumeroDeTienda")
                        End If
                    End If
                End If


                sTraza = "INSERT INTO PedidosClientes"
                ' The column list and the VALUES list built below must stay in exactly the same
                ' order; adding or moving a column means changing both in step.
                sSql = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                sSql = sSql & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                sSql = sSql & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                sSql = sSql & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                sSql = sSql & " EntregaACuenta, BaseImponible1, PorIva1, "
                sSql = sSql & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                sSql = sSql & " BaseImponible2, PorIva2, CuotaIva2, "
                sSql = sSql & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                sSql = sSql & " PorIva3, CuotaIva3, PorRecargo3, "
                sSql = sSql & " CuotaRecargo3, Total, Divisa, Divisa1, "
                sSql = sSql & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                sSql = sSql & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                sSql = sSql & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                sSql = sSql & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                sSql = sSql & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                sSql = sSql & " DomicilioCliente, PoblacionCliente, CodigoPostalCliente, ProvinciaCliente, PaisCliente, CifCliente, "
                sSql = sSql & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, ImportePortes,EnviadoACentral)"
                ' LiteralNumerico throws FormatException for non-numeric text, which ends in the
                ' outer Catch and rolls back the counter update as well.
                sSql = sSql & " VALUES ( " & LiteralNumerico(.Rows(0).Item("Año")) & ",'"
                ' The series-derived iNumeroPedido is used as Numero; the XML is not asked for an
                ' order number.
                sSql = sSql & Replace(.Rows(0).Item("Serie"), "'", "''") & "'," & iNumeroPedido & "," & LiteralNumerico(.Rows(0).Item("CodigoDeCliente")) & ",'"

                ' FechaSQL formats the document date, and the code wraps its result in quotes to
                ' form a date literal.
                sSql = sSql & FechaSQL(.Rows(0).Item("FechaDocumento")) & "',"

                ' A missing delivery date is stored as SQL null.
                If .Rows(0).Item("FechaEntrega") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' A delivery date earlier than 1 January 1901 is also written as null instead
                    ' of being stored.
                    If IsDate(.Rows(0).Item("FechaEntrega")) AndAlso .Rows(0).Item("FechaEntrega") < CDate("01/01/1901") Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & FechaSQL(.Rows(0).Item("FechaEntrega")) & "',"
                    End If
                End If

                ' The text fields of the shipping address follow one rule: DBNull or an empty
                ' string becomes SQL null, and any other value is quoted with embedded single
                ' quotes doubled.
                If .Rows(0).Item("NombreEnvio") Is System.DBNull.Value OrElse .Rows(0).Item("NombreEnvio") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                End If
                If .Rows(0).Item("DomicilioEnvio") Is System.DBNull.Value OrElse .Rows(0).Item("DomicilioEnvio") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PoblacionEnvio") Is System.DBNull.Value OrElse .Rows(0).Item("PoblacionEnvio") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CodigoPostalEnvio") Is System.DBNull.Value OrElse .Rows(0).Item("CodigoPostalEnvio") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If .Rows(0).Item("PaisEnvio") Is System.DBNull.Value OrElse .Rows(0).Item("PaisEnvio") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("PaisEnvio"), "'", "''") & "',"
                End If

                ' CodigoDeAlmacen receives iTiendaDestino, not the XML value, so a redirected
                ' order is stored against the central store.
                sSql = sSql & LiteralNumerico(.Rows(0).Item("Vendedor")) & "," & iTiendaDestino & ",'"
                ' The boolean flags become 1 or 0 so they can be placed directly into the
                ' statement as numeric literals.
                sSql = sSql & Replace(.Rows(0).Item("FormaDePago"), "'", "''") & "'," _
                & IIf(.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & "," & IIf(.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                sSql = sSql & IIf(.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & ",'" & Replace(.Rows(0).Item("Portes"), "'", "''") & "',"

                ' The amount and percentage fields follow one pattern: DBNull becomes null, and
                ' otherwise a decimal comma is turned into a point before validation. Example:
                ' "12,5" becomes "12.5", which LiteralNumerico accepts.
                If .Rows(0).Item("Descuento1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("Descuento1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("ImporteDto1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("ImporteDto1"), ",", ".")) & ","
                End If

                If .Rows(0).Item("EntregaACuenta") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("EntregaACuenta"), ",", ".")) & ","
                End If

                If .Rows(0).Item("BaseImponible1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorIva1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorIva1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorRecargo1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorRecargo1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo1") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo1"), ",", ".")) & ","
                End If
                If .Rows(0).Item("BaseImponible2") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible2"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorIva2") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorIva2"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva2") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva2"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorRecargo2") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorRecargo2"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo2") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo2"), ",", ".")) & ","
                End If
                If .Rows(0).Item("BaseImponible3") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible3"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorIva3") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorIva3"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva3") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva3"), ",", ".")) & ","
                End If
                If .Rows(0).Item("PorRecargo3") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("PorRecargo3"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo3") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo3"), ",", ".")) & ","
                End If

                If .Rows(0).Item("Total") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("Total"), ",", ".")) & ","
                End If
                ' Divisa and Divisa1 are quoted without a null check, unlike the optional text
                ' fields.
                sSql = sSql & "'" & Replace(.Rows(0).Item("Divisa"), "'", "''") & "','" & Replace(.Rows(0).Item("Divisa1"), "'", "''") & "',"

                If .Rows(0).Item("BaseImponible1a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible1a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva1a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva1a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo1a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo1a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("BaseImponible2a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible2a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva2a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva2a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo2a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo2a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("BaseImponible3a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("BaseImponible3a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaIva3a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaIva3a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo3a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("CuotaRecargo3a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("TotalA") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("TotalA"), ",", ".")) & ","
                End If
                If .Rows(0).Item("ImporteDto1a") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("ImporteDto1a"), ",", ".")) & ","
                End If
                If .Rows(0).Item("FactorCambio") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("FactorCambio"), ",", ".")) & ","
                End If
                If .Rows(0).Item("Observaciones") Is System.DBNull.Value OrElse .Rows(0).Item("Observaciones") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                End If

                ' Situacion and SuPedido are quoted with single quotes doubled; SuPedido is the
                ' same value tested above for the PRT and PCC prefixes.
                sSql = sSql & "'" & Replace(.Rows(0).Item("Situacion"), "'", "''") & "','" & Replace(.Rows(0).Item("SuPedido"), "'", "''") & "',"

                ' CBool converts the XML value to a boolean, which is then written as 1 or 0.
                sSql = sSql & IIf(CBool(.Rows(0).Item("EsPedidoTienda")), 1, 0) & ","

                If .Rows(0).Item("TipoPedidoTienda") Is System.DBNull.Value OrElse .Rows(0).Item("TipoPedidoTienda") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("TipoPedidoTienda"), "'", "''") & "',"
                End If

                If .Rows(0).Item("Pais") Is System.DBNull.Value OrElse .Rows(0).Item("Pais") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If .Rows(0).Item("DomicilioCliente") Is System.DBNull.Value OrElse .Rows(0).Item("DomicilioCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("DomicilioCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PoblacionCliente") Is System.DBNull.Value OrElse .Rows(0).Item("PoblacionCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("PoblacionCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CodigoPostalCliente") Is System.DBNull.Value OrElse .Rows(0).Item("CodigoPostalCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("CodigoPostalCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("ProvinciaCliente") Is System.DBNull.Value OrElse .Rows(0).Item("ProvinciaCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("ProvinciaCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PaisCliente") Is System.DBNull.Value OrElse .Rows(0).Item("PaisCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("PaisCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CifCliente") Is System.DBNull.Value OrElse .Rows(0).Item("CifCliente") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("CifCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("Provincia") Is System.DBNull.Value OrElse .Rows(0).Item("Provincia") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If

                sSql = sSql & "'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"
                ' Tienda keeps the ordering store from the XML even when CodigoDeAlmacen was
                ' redirected to the central store.
                sSql = sSql & LiteralNumerico(.Rows(0).Item("Tienda")) & "," & LiteralNumerico(.Rows(0).Item("NumeroDeEmpresa")) & ","

                If .Rows(0).Item("NotasPie") Is System.DBNull.Value OrElse .Rows(0).Item("NotasPie") = "" Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(.Rows(0).Item("NotasPie"), "'", "''") & "',"
                End If

                If .Rows(0).Item("ImportePortes") Is System.DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(Replace(.Rows(0).Item("ImportePortes"), ",", ".")) & ","
                End If
                ' The last column, EnviadoACentral, is always written as 1 for orders created
                ' here.
                sSql = sSql & "1)"
            End With
            ' The header is inserted before any line so the lines can refer to the same Año, Serie
            ' and Numero.
            Aplicacion.ExecuteSQL(oConexion, sSql, trans)

            ' Running line counter written as NumLinea. It starts at 1 and grows by one for each
            ' inserted line, whatever numbering the XML used.
            Dim whileCountNumRegs As Integer = 0


            sTraza = "DetallePedidos"

            With ds.Tables("DetallePedidos")
                For i = 0 To ds.Tables("DetallePedidos").Rows.Count - 1

                    ' Each article code is looked up in Articulos first; when found, sNumero holds
                    ' the code returned by the query and that code is stored in the line.
                    sSql = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo='" & Replace(ds.Tables("DetallePedidos").Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
                    sNumero = Aplicacion.ExecuteScalar(oConexion, sSql, trans)
                    ' When the article does not exist, the destination store decides. If that
                    ' store does not use an exclusive catalogue and has a non-empty
                    ' ArticuloVarios, the line is stored under that code. Otherwise the whole
                    ' order is rolled back.
                    If sNumero Is Nothing OrElse sNumero = "" Then
                        sSql = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & iTiendaDestino
                        ' If the destination store has no Tiendas row, reading Rows(0) throws and
                        ' the outer Catch rolls back and returns 0.
                        Dim dtTiendasDestino As DataTable = Aplicacion.ExecuteSQL2DT(oConexion, sSql, trans)
                        If Not dtTiendasDestino.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso dtTiendasDestino.Rows(0).Item("ArticuloVarios") IsNot DBNull.Value AndAlso dtTiendasDestino.Rows(0).Item("ArticuloVarios") <> "" Then
                            sNumero = dtTiendasDestino.Rows(0).Item("ArticuloVarios")
                        Else
                            ' This message replaces any earlier text in sMensajeError and is
                            ' returned directly; this path does not write to the log.
                            sMensajeError = " Articulo: " & ds.Tables("DetallePedidos").Rows(i).Item("CodigoDeArticulo") & " no existe en central. "

                            sTraza = "Articulo: " & ds.Tables("DetallePedidos").Rows(i).Item("CodigoDeArticulo") & " no existe en central."
                            trans.Rollback()
                            Aplicacion.CerrarConexion(oConexion)
                            Return 0
                        End If

                    End If
                    ' Increased only after the article check passes. Because a failing line ends
                    ' the method, NumLinea equals the line's position in the XML plus one.
                    whileCountNumRegs = whileCountNumRegs + 1
                    sSql = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    sSql = sSql & " Modelo,Talla,Color,Comentario,Descripcion,Cantidad,CantidadReservada,"
                    sSql = sSql & " CantidadPteServir, PorDescuento,"
                    sSql = sSql & " PrecioVenta,TipoDeIva,PorIva,"
                    sSql = sSql & " PorRecargoDeEquivalencia, Precio1,"
                    sSql = sSql & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                    ' Año and Serie come from each line, while Numero is always the order number
                    ' just assigned to the header.
                    sSql = sSql & " VALUES( " & LiteralNumerico(.Rows(i).Item("Año")) & ",'" & Replace(.Rows(i).Item("Serie"), "'", "''") & "'," & iNumeroPedido & ","
                    ' A line whose warehouse equals the header's original CodigoDeAlmacen follows
                    ' the header's redirection. Lines for other warehouses keep their own value.
                    If .Rows(i).Item("Almacen") = ds.Tables("CabeceraPedidos").Rows(0).Item("CodigoDeAlmacen") Then
                        sSql = sSql & iTiendaDestino & ","
                    Else
                        sSql = sSql & LiteralNumerico(.Rows(i).Item("Almacen")) & ","
                    End If
                    ' NumLinea comes from the counter, and CodigoDeArticulo is the checked or
                    ' substituted code in sNumero rather than the raw XML value.
                    sSql = sSql & whileCountNumRegs & ",'" & Replace(sNumero, "'", "''") & "',"

                    If .Rows(i).Item("Modelo") Is System.DBNull.Value OrElse .Rows(i).Item("Modelo") = "" Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & Replace(.Rows(i).Item("Modelo"), "'", "''") & "',"
                    End If

                    If .Rows(i).Item("Talla") Is System.DBNull.Value OrElse .Rows(i).Item("Talla") = "" Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & Replace(.Rows(i).Item("Talla"), "'", "''") & "',"
                    End If

                    If .Rows(i).Item("Color") Is System.DBNull.Value OrElse .Rows(i).Item("Color") = "" Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & Replace(.Rows(i).Item("Color"), "'", "''") & "',"
                    End If

                    If .Rows(i).Item("Comentario") Is System.DBNull.Value OrElse .Rows(i).Item("Comentario") = "" Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & Replace(.Rows(i).Item("Comentario"), "'", "''") & "',"
                    End If

                    If .Rows(i).Item("Descripcion") Is System.DBNull.Value OrElse .Rows(i).Item("Descripcion") = "" Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "'" & Replace(.Rows(i).Item("Descripcion"), "'", "''") & "',"
                    End If

                    ' Cantidad has no null check and always goes through the comma-to-point
                    ' replacement and the numeric check.
                    sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("Cantidad"), ",", ".")) & ","

                    If .Rows(i).Item("CantidadReservada") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("CantidadReservada"), ",", ".")) & ","
                    End If

                    If .Rows(i).Item("CantidadPteServir") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("CantidadPteServir"), ",", ".")) & ","
                    End If
                    If .Rows(i).Item("PorDescuento") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("PorDescuento"), ",", ".")) & ","
                    End If
                    If .Rows(i).Item("PrecioVenta") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("PrecioVenta"), ",", ".")) & ","
                    End If

                    ' TipoDeIva is quoted without a null check, unlike the numeric rate that
                    ' follows.
                    sSql = sSql & "'" & Replace(.Rows(i).Item("TipoDeIva"), "'", "''") & "',"
                    If .Rows(i).Item("PorIva") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("PorIva"), ",", ".")) & ","
                    End If

                    If .Rows(i).Item("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("PorRecargoDeEquivalencia"), ",", ".")) & ","
                    End If

                    If .Rows(i).Item("Precio1") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("Precio1"), ",", ".")) & ","
                    End If

                    If .Rows(i).Item("Importe") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("Importe"), ",", ".")) & ","
                    End If
                    If .Rows(i).Item("Importe1") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("Importe1"), ",", ".")) & ","
                    End If
                    If .Rows(i).Item("ImportePte") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("ImportePte"), ",", ".")) & ","
                    End If
                    If .Rows(i).Item("ImportePte1") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & LiteralNumerico(Replace(.Rows(i).Item("ImportePte1"), ",", ".")) & ","
                    End If

                    ' A missing ComentarioImpreso is stored as 0; otherwise the value is converted
                    ' with CBool and written as 1 or 0.
                    If .Rows(i).Item("ComentarioImpreso") Is System.DBNull.Value Then
                        sSql = sSql & "0)"
                    Else
                        sSql = sSql & IIf(CBool(.Rows(i).Item("ComentarioImpreso")), 1, 0) & ")"
                    End If

                    ' Each line is inserted as soon as it is built, inside the transaction, so an
                    ' error on a later line also rolls back the earlier ones.
                    Aplicacion.ExecuteSQL(oConexion, sSql, trans)

                Next

            End With

            With ds.Tables("CabeceraPedidos")
                ' The deposit path runs only when EntregaACuenta is present and greater than zero;
                ' zero or negative amounts create no movement or receipt.
                If Not .Rows(0).Item("EntregaACuenta") Is DBNull.Value AndAlso .Rows(0).Item("EntregaACuenta") > 0 Then
                    sTraza = "Realizar entrega a cuenta"

                    Dim iNumReciboCliente As Long

                    Dim sDescripcionConcepto As String
                    ' sTienda becomes the prefix of IdMovimientoCliente. It stays the ordering
                    ' store's code unless that store is the central one, in which case it becomes
                    ' "C".
                    Dim sTienda As String = .Rows(0).Item("Tienda")


                    If Not dtCentral Is Nothing AndAlso dtCentral.Rows.Count > 0 Then
                        If dtCentral.Rows(0).Item("NumeroDeTienda") = sTienda Then
                            sTienda = "C"
                        End If
                    End If

                    ' The movement description starts with the description of concept 'AN' and
                    ' then adds the order reference.
                    sDescripcionConcepto = Aplicacion.ExecuteScalar(oConexion, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", trans)
                    ' Mid from position 3 keeps the last two digits of a four-digit Año. Example:
                    ' Serie "A", order 42 gives "... Pedido A-42/" followed by those two digits.
                    sDescripcionConcepto = sDescripcionConcepto & " Pedido " & .Rows(0).Item("Serie") & "-" & iNumeroPedido & "/" & Mid(.Rows(0).Item("Año").ToString, 3)


                    sSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                    sSql = sSql & " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                    ' In this movement, concept 'AN', document type 63, side 'H' and
                    ' GeneradoPorTpvNet = 1 are fixed; the placeholders fill in customer, date,
                    ' series, order number, store, amount and description.
                    sSql = sSql & " VALUES ({0},'{1}','AN','{2}',{3},{4},{5},'{6}',63,'H',1)"
                    ' Appending SELECT scope_identity() makes the same command return the identity
                    ' value created by this insert, which ExecuteScalar reads into lId.
                    sSql = sSql & " ;SELECT scope_identity();"
                    sSql = String.Format(sSql, LiteralNumerico(.Rows(0).Item("CodigoDeCliente")), FechaSQL(.Rows(0).Item("FechaDocumento")), Replace(.Rows(0).Item("Serie"), "'", "''"), iNumeroPedido, LiteralNumerico(.Rows(0).Item("Tienda")), LiteralNumerico(Replace(.Rows(0).Item("EntregaACuenta"), ",", ".")), Replace(sDescripcionConcepto, "'", "''"))

                    Dim lId As Long = Aplicacion.ExecuteScalar(oConexion, sSql, trans)


                    ' The new movement is found by Posicion equal to the identity just returned,
                    ' and its two identifying fields are filled in here because they depend on
                    ' that value.
                    sSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                    ' IdMovimientoCliente is sTienda, a dash and lId. Justificante is "MC", the
                    ' first three characters of the series padded with zeros, the last two digits
                    ' of the document year, and lId padded to eight digits. Example: Serie "A" and
                    ' lId 123 give "MCA00", then the two year digits, then "00000123".
                    sSql = String.Format(sSql, sTienda & "-" & lId.ToString, "MC" & Replace(Left(.Rows(0).Item("Serie") & "000", 3), "'", "''") & Right(.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & lId.ToString, 8), lId)

                    Aplicacion.ExecuteSQL(oConexion, sSql, trans)


                    ' The receipt counter is read with UPDLOCK and HOLDLOCK so concurrent deposits
                    ' wait for this transaction. A null counter counts as 0, so the first receipt
                    ' is number 1.
                    sSql = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                    iNumReciboCliente = Aplicacion.ExecuteScalar(oConexion, sSql, trans)

                    iNumReciboCliente = iNumReciboCliente + 1

                    ' The incremented counter is stored before the receipt is inserted, and both
                    ' are undone together on rollback.
                    sSql = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                    sSql = String.Format(sSql, iNumReciboCliente)

                    Aplicacion.ExecuteSQL(oConexion, sSql, trans)

                    Dim dblFactorDivisas As Double

                    ' The currency factor is requested only when Divisa1 is non-empty; otherwise
                    ' it is 1, so Importe2 equals the negated deposit.
                    If Not IsDBNull(.Rows(0).Item("Divisa1")) AndAlso .Rows(0).Item("Divisa1") <> "" Then
                        dblFactorDivisas = FactorCambioDeDivisa(IdClienteSydeRel, .Rows(0).Item("Divisa"), .Rows(0).Item("Divisa1"))
                    Else
                        dblFactorDivisas = 1
                    End If

                    sTraza = "insertar recibo"

                    ' Recibos insert. Several placeholders are reused: {1}, the document date,
                    ' fills the issue, document and due dates; {2}, the order number, fills
                    ' NumeroDocumento and NumeroDocumentoOrigen; {5} fills Importe and Importe1;
                    ' {8} fills Serie and SerieDocumentoOrigen.
                    sSql = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                    sSql = sSql & " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
                    sSql = sSql & " Situacion, Serie, Divisa1, Importe1, Divisa2, "
                    sSql = sSql & " Importe2, "
                    sSql = sSql & " Justificante, "
                    sSql = sSql & " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                    sSql = sSql & " VALUES ({0},'{1}',{2},'{1}','{1}',{3},{4},63,"
                    sSql = sSql & " {5},{6},'{7}',"
                    sSql = sSql & " 'AN','{8}','{9}',{5},'{10}',"
                    sSql = sSql & " {11},"
                    sSql = sSql & " '{12}',"
                    sSql = sSql & " {13},{2},'{8}',1)"
                    ' The deposit is stored as a negative amount, and Importe2 is the negative
                    ' amount multiplied by the currency factor. Example: deposit 50 with factor
                    ' 1.2 gives Importe -50 and Importe2 -60. The comma-to-point replacement
                    ' covers decimals rendered with the current culture. The Justificante matches
                    ' the one written to the movement.
                    sSql = String.Format(sSql, iNumReciboCliente, FechaSQL(.Rows(0).Item("FechaDocumento")), iNumeroPedido, LiteralNumerico(.Rows(0).Item("Tienda")), LiteralNumerico(.Rows(0).Item("Vendedor")), Replace(-1 * .Rows(0).Item("EntregaACuenta"), ",", "."), LiteralNumerico(.Rows(0).Item("CodigoDeCliente")), Replace(.Rows(0).Item("FormaDePago"), "'", "''"), Replace(.Rows(0).Item("Serie"), "'", "''"), Replace(.Rows(0).Item("Divisa"), "'", "''"), Replace(.Rows(0).Item("Divisa1"), "'", "''"), Replace(-1 * (.Rows(0).Item("EntregaACuenta") * dblFactorDivisas), ",", "."), "MC" & Replace(Left(.Rows(0).Item("Serie") & "000", 3), "'", "''") & Right(.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & lId.ToString, 8), .Rows(0).Item("FechaDocumento").Year.ToString)
                    Aplicacion.ExecuteSQL(oConexion, sSql, trans)

                End If

            End With

            ' Commit is reached only after the header, all lines and the optional deposit rows
            ' were written without error.
            trans.Commit()
            Aplicacion.CerrarConexion(oConexion)

            Return iNumeroPedido

        Catch ex As Exception

            ' The exception text is added to any message already present, and the log line
            ' combines it with the stage in sTraza and the last SQL statement built.
            sMensajeError = sMensajeError & " " & ex.Message
            EscribeLog("INSERTPEDIDOCLIENTEXML: " & sMensajeError & " sTraza: " & sTraza & " SQL: " & sSql)

            ' SqlTransaction.Connection becomes Nothing once the transaction has been committed or
            ' rolled back, so this check prevents a second rollback when an error happens after
            ' Commit or after an earlier rollback.
            If trans.Connection IsNot Nothing Then trans.Rollback()
            Aplicacion.CerrarConexion(oConexion)

            Return 0
        End Try


    End Function

    ''' <summary>
    ''' Checks that a value is a plain invariant-culture number and returns the original text
    ''' unchanged for embedding in SQL. NumberStyles.Float allows a sign, a decimal point, an
    ''' exponent and surrounding spaces but no thousands separator, so "12,5" is rejected while
    ''' "12.5" or "-3E2" pass. Callers turn a decimal comma into a point before calling.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal sValor As String) As String
        Dim dValor As Double
        ' Text that does not parse throws FormatException, which the web method's outer Catch
        ' turns into a rollback and a 0 result with the value in the message.
        If Not Double.TryParse(sValor, NumberStyles.Float, CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        ' The value is not reformatted: the caller's text, including any spaces or exponent, goes
        ' into the SQL as given.
        Return sValor
    End Function

#End Region

End Class
