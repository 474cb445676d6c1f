' Stores a customer invoice sent by a shop as a DataSet in the central database, under the next
' free number of its series. The DataSet carries a CabeceraFactura table, of which only the first
' row is read, and a DetalleFactura table with one row per invoice line. Inside one transaction
' the method locks and reads the series counter, skips numbers already used, writes the new
' counter, inserts the header and then each line. While inserting the lines it checks each article
' against Articulos and may replace a missing article with the shop's ArticuloVarios. The call
' returns True with the central number in NumeroDeFacturaCentral, or rolls back and returns False
' with the reason in sMensajeError.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Web.Mail
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex.Helpers
Imports System.Math
Imports System.Web.Script.Serialization
Imports System.Web.Configuration

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Facturar"

#Region "Facturar cliente"

    ''' <summary>
    ''' Returns True only after the commit. On a handled failure it returns False, leaves
    ''' NumeroDeFacturaCentral as the caller passed it, and puts the reason in sMensajeError. The
    ''' oCredenciales SOAP header travels in both directions. IdClienteSydeRel is used only to
    ''' choose the connection string.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function InsertFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal dsFactura As DataSet, ByRef NumeroDeFacturaCentral As Long, ByRef sMensajeError As String) As Boolean

        Dim sConexion As String
        Dim oConexion As SqlConnection
        Dim sSQL As String
        Dim iIndice As Integer

        Dim lNumeroDeFactura As Long
        Dim lNumero As Long
        Dim sCodigoDeArticulo, sNuevoCodigoDeArticulo As String

        Dim dr As SqlDataReader
        Dim dt As DataTable
        Dim drRecep As SqlDataReader
        Dim ex As Exception
        Dim dtClienteVOP As DataTable
        Dim sFormaDePago As String

        Dim dtTmp As DataTable
        Dim dtDatosTienda As DataTable
        ' Starts as Nothing so that the final Catch can tell whether BeginTransaction ran. If
        ' BeginTransaction failed, Rollback on Nothing throws inside the guarded block and that
        ' error is ignored.
        Dim oTransaccion As SqlTransaction = Nothing

        ' IdClienteSydeRel chooses which database the whole call works against, so every query
        ' below runs on that one connection.
        sConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' The caller's incoming text is discarded. Every failure path either assigns this variable
        ' or appends to it, so it must start empty.
        sMensajeError = ""

        ' The dataset is adjusted before any value is read from it, so FechaDocumento and the
        ' other fields written below are the adjusted ones. This call and the opening of the
        ' connection sit outside the Try. An exception from either one reaches the caller as a
        ' SOAP fault rather than a False return.
        AdjustDSTimeZone(dsFactura)

        oConexion = Aplicacion.AbrirConexion(sConexion)

        Try
            ' The counter, the header and the lines share one transaction, so a failure anywhere
            ' leaves none of them stored.
            oTransaccion = oConexion.BeginTransaction()

            '14-06-2013 Si la Serie no exitste en Central da error
            Try
                ' ISNULL turns an empty counter into 0, so a fresh series starts at 1. The counter
                ' holds the last number used, hence the +1 below. A series with no row is refused.
                ' The row stays locked until the transaction ends, so a shop filing in the same
                ' series at the same time reads the counter after this invoice's number.
                sSQL = "SELECT ISNULL(UltimaFacturaClienteAñoActual,0) FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='{0}'"
                ' Single quotes in Serie are doubled so the value stays inside the SQL literal.
                ' For example, a series O'A is sent as O''A. The same doubling is used for every
                ' text value in this method.
                sSQL = String.Format(sSQL, Replace(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Serie").ToString(), "'", "''"))

                ' A series with no row in SeriesDocumentos gives Nothing here. The Throw turns
                ' that into an exception, so the inner Catch reports it as a missing series.
                Dim oUltimaFactura As Object = Aplicacion.ExecuteScalar(oConexion, sSQL, oTransaccion)
                If oUltimaFactura Is Nothing Then Throw New Exception("SeriesDocumentos")
                ' The scalar is converted implicitly to Long. ISNULL in the query guarantees a
                ' number rather than DBNull.
                lNumeroDeFactura = oUltimaFactura
                lNumeroDeFactura = lNumeroDeFactura + 1

                sSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                ' Existence is checked against the Año sent in the header, which is what the
                ' header insert below stores.
                sSQL = String.Format(sSQL, lNumeroDeFactura, Replace(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Serie").ToString(), "'", "''"), LiteralNumerico(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Año")))
                ' dt holds any existing header with this number, series and year. An empty table
                ' means the number is free.
                dt = Aplicacion.ExecuteSQL2DT(oConexion, sSQL, oTransaccion)

                'Mirar que no exista ya la cabecera de la factura en central
                '(no puede existir una factura en central con el mismo numero de nuestra tienda si eso ocurre ya se ha insertado la factura de clientes)
                Do While Not dt Is Nothing AndAlso dt.Rows.Count > 0
                    ' Skips numbers already taken in the series for the invoice's year. Example: the
                    ' counter holds 41 and invoices 42 and 43 already exist, so this invoice gets
                    ' 44 and the counter is set to 44.
                    lNumeroDeFactura = lNumeroDeFactura + 1
                    sSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                    sSQL = String.Format(sSQL, lNumeroDeFactura, Replace(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Serie").ToString(), "'", "''"), LiteralNumerico(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Año")))
                    ' The loop queries once per candidate number and stops at the first free one.
                    ' Every probe runs inside the transaction that holds the counter lock.
                    dt = Aplicacion.ExecuteSQL2DT(oConexion, sSQL, oTransaccion)
                Loop
            Catch ex
                ' Every exception raised in the inner block lands here, including a failed query
                ' or a missing CabeceraFactura table. All of them are reported with the
                ' missing-series wording followed by the exception text.
                sMensajeError = "La serie " & dsFactura.Tables("CabeceraFactura").Rows(0).Item("Serie") & " no existe en central: " & ex.Message
                ' Rolling back releases the lock on the SeriesDocumentos row. The connection is
                ' then closed before returning False.
                oTransaccion.Rollback()
                Aplicacion.CerrarConexion(oConexion)
                Return False
            End Try

            'actualizar tabla seriesdocumentos
            sSQL = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual={0} WHERE Serie='{1}'"
            ' The counter is written before the header and lines are inserted. A failure further
            ' down rolls it back with them.
            sSQL = String.Format(sSQL, lNumeroDeFactura, Replace(dsFactura.Tables("CabeceraFactura").Rows(0).Item("Serie").ToString(), "'", "''"))
            ' The UPDATE stores the chosen number itself. Example: the probe ended at 44, so the
            ' counter becomes 44 and the next call starts probing at 45.
            Aplicacion.ExecuteSQL(oConexion, sSQL, oTransaccion)

            '07-06-14 Campos portes
            sSQL = "INSERT INTO FacturasClientes (Año,Numero,Serie,CodigoDeCliente,Nombre,FechaDocumento,Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
            sSQL = sSQL & " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Situacion,DomicilioCliente,PoblacionCliente,CodigoPostalCliente,"
            sSQL = sSQL & " CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro,NombreCobro,PoblacionCobro,Pais,Provincia,Tienda,NumeroDeEmpresa,Descuento1,ImporteDto1,"
            sSQL = sSQL & " ImporteDto1a,BaseImponible1,BaseImponible1a,PorIva1,CuotaIva1,CuotaIva1a,PorRecargo1,CuotaRecargo1,CuotaRecargo1a,"
            sSQL = sSQL & " BaseImponible2,BaseImponible2a,PorIva2,CuotaIva2,CuotaIva2a,PorRecargo2,CuotaRecargo2,CuotaRecargo2a,"
            sSQL = sSQL & " BaseImponible3,BaseImponible3a,PorIva3,CuotaIva3,CuotaIva3a,PorRecargo3,CuotaRecargo3,CuotaRecargo3a,"
            sSQL = sSQL & " Total,TotalA,Divisa,Divisa1,FactorCambio,FormaDePago,EntregaACuenta,EntregaACuentaA,Observaciones,"
            sSQL = sSQL & "AEAT_ClaveOperacion,AEAT_TipoDocIdentificativo,AEAT_NIFRepresentanteLegal,CifCliente,CentroCoste,Programa,ProvinciaCliente,PaisCliente,TipoTratamientoIVA,"
            sSQL = sSQL & "Portes,ImportePortes,AgenciaDeTransporte)"

            With dsFactura.Tables("CabeceraFactura")
                ' Numero is the number computed centrally, not a number sent by the shop. Año and
                ' Serie come from the header row.
                sSQL = sSQL & " VALUES (" & LiteralNumerico(.Rows(0).Item("Año")) & "," & lNumeroDeFactura & ",'" & Replace(.Rows(0).Item("Serie").ToString(), "'", "''") & "',"
                sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CodigoDeCliente")) & ","
                ' This is the pattern for text columns: DBNull becomes SQL null, and any other
                ' value becomes an N'...' Unicode literal with its quotes doubled.
                If .Rows(0).Item("Nombre") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"
                End If
                ' The date is sent as yyyyMMdd, which SQL Server reads the same under any language.
                sSQL = sSQL & "'" & CDate(.Rows(0).Item("FechaDocumento")).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & LiteralNumerico(.Rows(0).Item("Vendedor")) & ","
                sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CodigoDeAlmacen")) & ","
                ' Only this flag maps DBNull to 0. The next two flags go straight into IIf, so a
                ' DBNull there raises an exception and the outer Catch returns False.
                If .Rows(0).Item("ClienteExentoDeIva") Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & ","
                End If
                sSQL = sSQL & IIf(.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & _
                "," & IIf(.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                ' Situacion is always written as quoted text. ToString turns DBNull into empty
                ' text, so this column never receives SQL null. Divisa, Divisa1, Modelo and
                ' TipoDeIva follow the same rule.
                sSQL = sSQL & "'" & Replace(.Rows(0).Item("Situacion").ToString(), "'", "''") & "',"
                If .Rows(0).Item("DomicilioCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("DomicilioCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PoblacionCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("PoblacionCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CodigoPostalCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Postal codes, CodigoDeCuenta, Pais and Provincia are written as plain quoted
                    ' literals, without the N prefix used for names and addresses.
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("CodigoPostalCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                End If
                If .Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "',"
                End If

                If .Rows(0).Item("DomicilioAgenciaCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("DomicilioAgenciaCobro"), "'", "''") & "',"
                End If
                If .Rows(0).Item("NombreCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("NombreCobro"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("PoblacionCobro"), "'", "''") & "',"
                End If
                If .Rows(0).Item("Pais") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If .Rows(0).Item("Provincia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If

                ' Tienda and NumeroDeEmpresa have no DBNull check, unlike the amounts that follow.
                ' Their value goes straight to LiteralNumerico.
                sSQL = sSQL & LiteralNumerico(.Rows(0).Item("Tienda")) & "," & LiteralNumerico(.Rows(0).Item("NumeroDeEmpresa")) & ","
                ' This is the pattern for numeric columns: DBNull becomes null, and any other
                ' value is formatted by LiteralNumerico. Descuento1 and its two amounts come
                ' first. Then each of the groups numbered 1, 2 and 3 writes eight columns in the
                ' order of the column list.
                If .Rows(0).Item("Descuento1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("Descuento1")) & ","
                End If
                If .Rows(0).Item("ImporteDto1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("ImporteDto1")) & ","
                End If
                If .Rows(0).Item("ImporteDto1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("ImporteDto1a")) & ","
                End If
                If .Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible1")) & ","
                End If
                If .Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible1a")) & ","
                End If
                If .Rows(0).Item("PorIva1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorIva1")) & ","
                End If
                If .Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva1")) & ","
                End If
                If .Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva1a")) & ","
                End If
                If .Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorRecargo1")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo1")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo1a")) & ","
                End If
                ' The second group repeats the first group's eight columns with suffix 2, in the
                ' same order.
                If .Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible2")) & ","
                End If
                If .Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible2a")) & ","
                End If
                If .Rows(0).Item("PorIva2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorIva2")) & ","
                End If
                If .Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva2")) & ","
                End If
                If .Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva2a")) & ","
                End If
                If .Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorRecargo2")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo2")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo2a")) & ","
                End If
                ' The third group repeats the same eight columns with suffix 3. Its last value is
                ' followed by the totals.
                If .Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible3")) & ","
                End If
                If .Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("BaseImponible3a")) & ","
                End If
                If .Rows(0).Item("PorIva3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorIva3")) & ","
                End If
                If .Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva3")) & ","
                End If
                If .Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaIva3a")) & ","
                End If
                If .Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("PorRecargo3")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo3")) & ","
                End If
                If .Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("CuotaRecargo3a")) & ","
                End If

                ' Total is allowed to be null here, but it is compared with zero further down for
                ' the AEAT_ClaveOperacion column.
                If .Rows(0).Item("Total") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("Total")) & ","
                End If
                If .Rows(0).Item("TotalA") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("TotalA")) & ","
                End If

                ' Both currency columns are always quoted text. FactorCambio, which follows, may
                ' be null.
                sSQL = sSQL & "'" & Replace(.Rows(0).Item("Divisa").ToString(), "'", "''") & "','" & Replace(.Rows(0).Item("Divisa1").ToString(), "'", "''") & "',"
                If .Rows(0).Item("FactorCambio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("FactorCambio")) & ","
                End If

                '07/01/2013 Error Factura nº 53005. (Para evitar que se de de alta el pagare)
                If .Rows(0).Item("FormaDePago") Is DBNull.Value Then
                    ' When the shop sends no payment method, the FormaDePago of the Empresa table
                    ' is used instead. The literal '11' is used when that column is null. The
                    ' lookup runs inside the same transaction.
                    sFormaDePago = Aplicacion.ExecuteScalar(oConexion, "SELECT ISNULL(FormaDePago,'11') FROM Empresa", oTransaccion)
                    sSQL = sSQL & "'" & Replace(sFormaDePago, "'", "''") & "',"
                Else
                    sSQL = sSQL & "'" & Replace(.Rows(0).Item("FormaDePago"), "'", "''") & "',"
                End If

                If .Rows(0).Item("EntregaACuenta") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("EntregaACuenta")) & ","
                End If
                If .Rows(0).Item("EntregaACuentaA") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("EntregaACuentaA")) & ","
                End If

                If .Rows(0).Item("Observaciones") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                End If


                ' The AEAT_ClaveOperacion sent by the shop is used only when Total is zero or
                ' positive. For a negative Total, for example -25.50, the value 4 is written
                ' whatever the shop sent.
                If .Rows(0).Item("Total") >= 0 Then

                    If .Rows(0).Item("AEAT_ClaveOperacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(0).Item("AEAT_ClaveOperacion")) & ","
                    End If

                Else

                    sSQL = sSQL & "4,"

                End If


                ' The remaining tax-identification and customer fields follow the same
                ' DBNull-to-null rule. The text columns use N-prefixed literals.
                If .Rows(0).Item("AEAT_TipoDocIdentificativo") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("AEAT_TipoDocIdentificativo")) & ","
                End If

                If .Rows(0).Item("AEAT_NIFRepresentanteLegal") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("AEAT_NIFRepresentanteLegal"), "'", "''") & "',"
                End If

                If .Rows(0).Item("CifCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("CifCliente"), "'", "''") & "',"
                End If

                If .Rows(0).Item("CentroCoste") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("CentroCoste"), "'", "''") & "',"
                End If

                If .Rows(0).Item("Programa") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("Programa"), "'", "''") & "',"
                End If

                '20111020 Provincia y pais para exportar el cliente a la BBDD de central
                If .Rows(0).Item("ProvinciaCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("ProvinciaCliente"), "'", "''") & "',"
                End If
                If .Rows(0).Item("PaisCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("PaisCliente"), "'", "''") & "',"
                End If
                'FIN 20111020 Provincia y pais para exportar el cliente a la BBDD de central

                If .Rows(0).Item("TipoTratamientoIVA") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("TipoTratamientoIVA")) & ","
                End If
                If .Rows(0).Item("Portes") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("Portes"), "'", "''") & "',"
                End If
                If .Rows(0).Item("ImportePortes") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & LiteralNumerico(.Rows(0).Item("ImportePortes")) & ","
                End If
                ' AgenciaDeTransporte is the last column, so both of its branches close the VALUES
                ' list with a parenthesis instead of a comma.
                If .Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value Then
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "N'" & Replace(.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "')"
                End If

            End With

            ' The header is inserted before any line is checked or inserted. A missing article
            ' later still rolls this insert back, together with the counter.
            Aplicacion.ExecuteSQL(oConexion, sSQL, oTransaccion)

            'insertar detalle
            For iIndice = 0 To dsFactura.Tables("DetalleFactura").Rows.Count - 1
                ' Each line's article code is looked up in Articulos. With an empty DetalleFactura
                ' table the loop does not run, and a header without lines is committed.
                sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dsFactura.Tables("DetalleFactura").Rows(iIndice).Item("CodigoDeArticulo"), "'", "''") & "'"

                sNuevoCodigoDeArticulo = Aplicacion.ExecuteScalar(oConexion, sSQL, oTransaccion)
                ' Both Nothing, meaning no row, and empty text count as a missing article. When
                ' the article is found, the code read from Articulos is the one stored on the
                ' line.
                If sNuevoCodigoDeArticulo Is Nothing OrElse sNuevoCodigoDeArticulo = "" Then

                    ' The shop row is found through the header's CodigoDeAlmacen, not its Tienda.
                    ' It is queried again for every missing article. With no matching Tiendas row,
                    ' Rows(0) throws and the outer Catch returns False.
                    sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & LiteralNumerico(dsFactura.Tables("CabeceraFactura").Rows(0).Item("CodigoDeAlmacen"))
                    dtTmp = Aplicacion.ExecuteSQL2DT(oConexion, sSQL, oTransaccion)

                    ' The replacement article is used only when the shop's catalogue flag is False
                    ' and ArticuloVarios is not empty. Example: article X is missing, the flag is
                    ' False and ArticuloVarios holds V, so the line is stored as V and keeps the
                    ' Descripcion and Modelo the shop sent. In any other case the invoice is
                    ' refused.
                    If Not dtTmp.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") _
                        AndAlso dtTmp.Rows(0).Item("ArticuloVarios") <> "" Then

                        'Cuando no está sincronizado el catálogo de artículos se les carga el artículo de varios de la tienda. Otra opción es inhabilitar la creación de facturas si no existen los artículos.
                        sNuevoCodigoDeArticulo = dtTmp.Rows(0).Item("ArticuloVarios")

                    Else
                        ' The whole invoice is rolled back and False is returned with the article
                        ' named in sMensajeError, so the shop keeps the invoice and sends it again.
                        sMensajeError = " Articulo: " & dsFactura.Tables("DetalleFactura").Rows(iIndice).Item("CodigoDeArticulo") & " no existe en central. "
                        oTransaccion.Rollback()
                        Aplicacion.CerrarConexion(oConexion)
                        Return False
                    End If
                End If

                ' These columns must keep the order of the values appended below. The last value
                ' closes the parenthesis.
                sSQL = "INSERT INTO DetalleFacturaCliente (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Modelo,Descripcion," & _
                 " Cantidad,PorDescuento,PrecioVenta,"

                sSQL = sSQL & " TipoDeIva,PorIva,PorRecargoDeEquivalencia,Precio1,Importe,Importe1,Almacen,ComentarioImpreso,Comentario,CodigoParLotSerie)"

                With dsFactura.Tables("DetalleFactura")

                    ' Año, Serie and NumLinea come from the detail row itself, while Numero is the
                    ' central number. The shop must send the same Año and Serie on each line as on
                    ' the header for the line to match it.
                    sSQL = sSQL & " VALUES ( " & LiteralNumerico(.Rows(iIndice).Item("Año")) & ",'" & Replace(.Rows(iIndice).Item("Serie").ToString(), "'", "''") & "'," & lNumeroDeFactura & "," & LiteralNumerico(.Rows(iIndice).Item("NumLinea")) & ","
                    ' The article written is the resolved code, either the one found in Articulos
                    ' or the shop's ArticuloVarios, not the raw code from the row.
                    sSQL = sSQL & "'" & Replace(sNuevoCodigoDeArticulo, "'", "''") & "','" & Replace(.Rows(iIndice).Item("Modelo").ToString(), "'", "''") & "',"

                    If .Rows(iIndice).Item("Descripcion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(iIndice).Item("Descripcion"), "'", "''") & "',"
                    End If
                    ' Cantidad has no DBNull check, unlike the other numeric line fields.
                    sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("Cantidad")) & ","

                    If .Rows(iIndice).Item("PorDescuento") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("PorDescuento")) & ","
                    End If
                    If .Rows(iIndice).Item("PrecioVenta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("PrecioVenta")) & ","
                    End If

                    sSQL = sSQL & "'" & Replace(.Rows(iIndice).Item("TipoDeIva").ToString(), "'", "''") & "',"

                    If .Rows(iIndice).Item("PorIva") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("PorIva")) & ","
                    End If
                    If .Rows(iIndice).Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("PorRecargoDeEquivalencia")) & ","
                    End If
                    If .Rows(iIndice).Item("Precio1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("Precio1")) & ","
                    End If
                    If .Rows(iIndice).Item("Importe") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("Importe")) & ","
                    End If
                    If .Rows(iIndice).Item("Importe1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("Importe1")) & ","
                    End If
                    If .Rows(iIndice).Item("Almacen") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & LiteralNumerico(.Rows(iIndice).Item("Almacen")) & ","
                    End If
                    If .Rows(iIndice).Item("ComentarioImpreso") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The ComentarioImpreso flag is stored as 1 or 0. A DBNull value is stored
                        ' as null rather than 0, unlike ClienteExentoDeIva in the header.
                        sSQL = sSQL & IIf(.Rows(iIndice).Item("ComentarioImpreso"), 1, 0) & ","
                    End If

                    If .Rows(iIndice).Item("Comentario") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(iIndice).Item("Comentario"), "'", "''") & "',"
                    End If
                    If .Rows(iIndice).Item("CodigoParLotSerie") Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        ' CodigoParLotSerie is the last column. Both of its branches close the
                        ' VALUES list.
                        sSQL = sSQL & "'" & Replace(.Rows(iIndice).Item("CodigoParLotSerie"), "'", "''") & "')"
                    End If

                End With

                ' Lines are inserted one statement at a time. If one fails, the counter, the header
                ' and the earlier lines are rolled back and the call returns False.
                Aplicacion.ExecuteSQL(oConexion, sSQL, oTransaccion)

            Next iIndice

            ' The commit releases the SeriesDocumentos lock. NumeroDeFacturaCentral is assigned
            ' only after the commit succeeds, so a False return never carries a new number.
            oTransaccion.Commit()

            'Devolvemos el número de factura de central
            NumeroDeFacturaCentral = lNumeroDeFactura

            ' Each exit path closes the connection itself: the success path, both early rollbacks
            ' and the final Catch.
            Aplicacion.CerrarConexion(oConexion)
            Return True

        Catch ex
            ' sMensajeError is still empty here, so it ends up holding the exception text.
            sMensajeError = sMensajeError & ex.Message
            Try
                ' The original exception text must reach the caller. The empty Catch therefore
                ' swallows any error from Rollback, including the one raised when oTransaccion is
                ' still Nothing.
                oTransaccion.Rollback()
            Catch
            End Try
            ' The connection is closed even when rollback failed, and the call then reports False
            ' with the message built above.
            Aplicacion.CerrarConexion(oConexion)
            Return False
        End Try

    End Function

#End Region

#End Region

End Class
