' Receives a customer delivery note (albarán) sent from a store and records it in the central
' database inside one SQL transaction. The single web method takes the next number for the note's
' series and inserts the header row and one detail row per line. When a cash journal table is
' supplied, it also adds a customer movement and a matching receipt for each qualifying entry.
' Every statement is built as literal SQL text from DataSet columns, so each column list and its
' value list must stay in the same order. A failure at any step rolls the transaction back and
' returns False with a message, so the counters and rows written earlier in the call are undone
' together.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.JsonConvert
Imports System.Linq
Imports System.Web
Imports System.Web.Services.WebService


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns True and sets NumeroDeAlbaranCentral to the new central number on success, or
    ''' returns False with sMensajeError set. dsAlbaran must hold a CabeceraAlbaran table whose
    ''' first row is the header, and a DetalleAlbaran table with the lines. dttDiarioCaja may be
    ''' Nothing. When it is present, its processed rows receive the generated IdMovimientoCliente
    ''' values, which go back to the caller through the ByRef parameter.
    ''' </summary>
    <WebMethod()> _
    Public Function InsertAlbaranClienteF(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As DataSet, _
                                          ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, _
                                          ByRef dttDiarioCaja As DataTable) As Boolean
        Dim i As Integer
        Dim sCnn As String
        Dim cnn As SqlConnection
        Dim sSQL, sIdArticulo As String
        Dim NumeroDeAlbaran As Long
        ' dttTiendas is reused: first for the store of a missing article, then for the central
        ' installation lookup.
        Dim dttNumeroDeAlbaranes, dttTiendas As DataTable
        Dim tr As SqlTransaction
        Dim DescripcionConcepto, CodigoTiendaConcepto As String
        ' Identity of the movement just inserted, reused in the movement update, the journal row
        ' and the receipt's Justificante.
        Dim IdMovimientoCliente As Long
        ' Currency factor applied only to the receipt's Importe2.
        Dim Cambio As Double
        ' Receipt number taken from the Empresa counter, once per qualifying journal entry.
        Dim NumeroDeReciboSimple As Long

        ' Logging is best effort: any exception, such as there being no current HTTP request, is
        ' swallowed so it cannot stop the insert.
        Try
            EscribeLog(CStr(Now) & "      InsertAlbaranClienteF IP Client: " & System.Web.HttpContext.Current.Request.UserHostAddress)
        Catch ex As Exception

        End Try
        ' IdClienteSydeRel selects the connection string; every later query goes to that database.
        sCnn = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        ' Cleared first because the catch block appends to it rather than replacing it.
        sMensajeError = ""
        ' Both inputs go through AdjustDSTimeZone before any value is read, so every FechaSQL call
        ' below works on the dates as that call leaves them.
        AdjustDSTimeZone(dsAlbaran)
        AdjustDSTimeZone(dttDiarioCaja)
        ' The connection and transaction opened here are passed to every query. Reads, counter
        ' updates and inserts therefore commit or roll back together.
        cnn = Aplicacion.AbrirConexion(sCnn)
        tr = cnn.BeginTransaction

        Try
            ' ******** Obtenemos el numero para el nuevo albaran   
            Dim dttCabeceraAlbaran As DataTable = dsAlbaran.Tables("CabeceraAlbaran")

            ' UPDLOCK with HOLDLOCK keeps the series row locked until the transaction ends. Two
            ' concurrent calls for the same series cannot read the same last number: the second
            ' waits until the first commits or rolls back.
            sSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(dttCabeceraAlbaran.Rows(0)("Serie").ToString, "'", "''") & "'"
            dttNumeroDeAlbaranes = Aplicacion.ExecuteSQL2DT(cnn, sSQL, tr)
            ' An unknown series ends the call before anything is written: the transaction is
            ' rolled back, the connection is closed and False is returned.
            If (dttNumeroDeAlbaranes Is Nothing OrElse dttNumeroDeAlbaranes.Rows.Count = 0) Then
                sMensajeError = "La serie " & dttCabeceraAlbaran.Rows(0)("Serie") & " no existe en central"
                tr.Rollback()
                Aplicacion.CerrarConexion(cnn)
                Return False
            End If

            ' The next number is the stored last number plus one, so 41 gives 42. A series whose
            ' counter is null starts at 1.
            If IsDBNull(dttNumeroDeAlbaranes.Rows(0)("UltimoAlbaranClienteAñoActual")) Then
                NumeroDeAlbaran = 1
            Else
                ' The column value is added to 1 through late-bound conversion, so a non-numeric
                ' value throws and reaches the catch.
                NumeroDeAlbaran = dttNumeroDeAlbaranes.Rows(0)("UltimoAlbaranClienteAñoActual") + 1
            End If
            ' The counter is advanced before the header is inserted. If a later step fails, the
            ' rollback restores it, so a failed call uses up no number.
            sSQL = "UPDATE SeriesDocumentos SET UltimoAlbaranClienteAñoActual={0} WHERE Serie='{1}'"
            sSQL = String.Format(sSQL, NumeroDeAlbaran, Replace(dttCabeceraAlbaran.Rows(0)("Serie").ToString, "'", "''"))
            ' Runs under the lock taken by the SELECT above, so the read and the write of the
            ' counter cannot interleave with another call.
            Aplicacion.ExecuteSQL(cnn, sSQL, tr)

            ' ******** Insertamos cabecera        
            sSQL = "INSERT INTO AlbaranCliente (Año,Numero,Serie,CodigoDeCliente,FechaDocumento, Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
            sSQL &= " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Tienda,FormaDePago,NumeroDeEmpresa,"
            sSQL &= " Situacion,EntregaACuenta,Divisa,FactorCambio, Total,TotalA,BaseImponible1,PorIva1,CuotaIva1,BaseImponible1a,"
            sSQL &= " CuotaIva1a,BaseImponible2,PorIva2, CuotaIva2,BaseImponible2a,CuotaIva2a, BaseImponible3,PorIva3,CuotaIva3,"
            sSQL &= " BaseImponible3a,CuotaIva3a,EntregaACuentaA, Franquicia,Facturar,TipoDeIvaPorDefecto,PorIvaPorDefecto,"
            sSQL &= " PorRecargoPorDefecto,NumImpresiones,Descuento2, ImporteDto2,DescuentoPp,ImporteDtoPp, Financ,ImporteFinanc,ImportePortesA,"
            sSQL &= " ImporteDto2a,ImporteDtoPpa,ImporteFinancA, Condicional,AlbaranTienda,PortesCalculados,EnviadoACentral,"
            sSQL &= " BloquearStocks,EnvioElectronico,BloquearEntregaACuenta,Portes, NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
            sSQL &= " PaisEnvio,CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro, NombreCobro,PoblacionCobro,TipoDeFacturacion,Nombre,Observaciones,"
            sSQL &= " Pais,Provincia,Divisa1,Descuento1,ImporteDto1,ImporteDto1a,PorRecargo1, CuotaRecargo1,CuotaRecargo1a,PorRecargo2,"
            sSQL &= " CuotaRecargo2,CuotaRecargo2a, PorRecargo3,CuotaRecargo3,CuotaRecargo3a, "
            sSQL &= " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente)"

            ' Año, CodigoDeCliente, Vendedor and CodigoDeAlmacen go through CLng. A null or
            ' non-numeric value throws, and the catch turns that into a rollback.
            sSQL &= " VALUES (" & CLng(dttCabeceraAlbaran.Rows(0)("Año")) & "," & NumeroDeAlbaran & ",'" & Replace(dttCabeceraAlbaran.Rows(0)("Serie").ToString, "'", "''") & "'," & CLng(dttCabeceraAlbaran.Rows(0)("CodigoDeCliente")) & ",'"
            ' The date is placed inside single quotes, so FechaSQL must return text that SQL
            ' Server accepts as a date literal.
            sSQL &= FechaSQL(dttCabeceraAlbaran.Rows(0)("FechaDocumento")) & "'," & CLng(dttCabeceraAlbaran.Rows(0)("Vendedor")) & "," & CLng(dttCabeceraAlbaran.Rows(0)("CodigoDeAlmacen")) & ","

            ' Flag columns follow one pattern: null is written as 0, and otherwise the value is
            ' turned into 1 or 0 by IIf.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ClienteExentoDeIva")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("ClienteExentoDeIva"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ClienteConVentasIvaIncluido")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("ClienteConVentasIvaIncluido"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ClienteConRecargoDeEquivalencia")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
            End If
            ' Tienda goes through CLng, FormaDePago is quoted with apostrophes doubled, and
            ' NumeroDeEmpresa is appended as its own string form.
            sSQL &= CLng(dttCabeceraAlbaran.Rows(0)("Tienda")) & ",'" & Replace(dttCabeceraAlbaran.Rows(0)("FormaDePago").ToString, "'", "''") & "'," & dttCabeceraAlbaran.Rows(0)("NumeroDeEmpresa") & ","
            ' Text columns follow one pattern: null becomes SQL null, and otherwise the value is
            ' wrapped in single quotes with each apostrophe doubled, so a'b is written as 'a''b'.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Situacion")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(dttCabeceraAlbaran.Rows(0)("Situacion").ToString, "'", "''") & "',"
            End If

            ' Decimal columns follow one pattern: CStr formats with the server's culture, and any
            ' comma is swapped for a dot so SQL reads a decimal point, so 12,5 becomes 12.5. This
            ' branch also opens the quote for the Divisa value that follows.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("EntregaACuenta")) Then
                sSQL &= "null,'"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("EntregaACuenta")), ",", ".") & ",'"
            End If
            ' FactorCambio and Total have no null branch, and CStr of a DBNull throws, which sends
            ' the call to the catch. A null Divisa becomes an empty quoted string through
            ' ToString.
            sSQL &= Replace(dttCabeceraAlbaran.Rows(0)("Divisa").ToString, "'", "''") & "'," & Replace(CStr(dttCabeceraAlbaran.Rows(0)("FactorCambio")), ",", ".") & "," & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Total")), ",", ".") & ","

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("TotalA")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("TotalA")), ",", ".") & ","
            End If
            ' Three VAT groups follow, each with base, percentage and quota plus the a-suffixed
            ' base and quota. Every one is optional and written as null when missing.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorIva1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorIva1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva1")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible1a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible1a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva1a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva1a")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorIva2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorIva2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva2")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible2a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible2a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva2a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva2a")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible3")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible3")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorIva3")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorIva3")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva3")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva3")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BaseImponible3a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("BaseImponible3a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaIva3a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaIva3a")), ",", ".") & ","
            End If

            ' EntregaACuentaA uses the decimal pattern even though its position comes after the
            ' third VAT group in the column list.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("EntregaACuentaA")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("EntregaACuentaA")), ",", ".") & ","
            End If

            ' Franquicia and Facturar are flags, so null becomes 0 rather than SQL null.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Franquicia")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("Franquicia"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Facturar")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("Facturar"), 1, 0) & ","
            End If

            ' TipoDeIvaPorDefecto is text and is quoted; the two default percentages after it are
            ' decimals and are not.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("TipoDeIvaPorDefecto")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(dttCabeceraAlbaran.Rows(0)("TipoDeIvaPorDefecto").ToString, "'", "''") & "',"
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorIvaPorDefecto")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorIvaPorDefecto")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorRecargoPorDefecto")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorRecargoPorDefecto")), ",", ".") & ","
            End If
            ' NumImpresiones has no null branch and is concatenated as it stands.
            sSQL &= dttCabeceraAlbaran.Rows(0)("NumImpresiones") & ","
            ' Discount, prompt-payment, financing and freight amounts from here to ImporteFinancA
            ' all use the decimal pattern.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Descuento2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("Descuento2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDto2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDto2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("DescuentoPp")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("DescuentoPp")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDtoPp")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDtoPp")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Financ")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("Financ")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteFinanc")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteFinanc")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImportePortesA")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImportePortesA")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDto2a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDto2a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDtoPpa")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDtoPpa")), ",", ".") & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteFinancA")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteFinancA")), ",", ".") & ","
            End If
            ' Six consecutive flags, from Condicional to EnvioElectronico, each turning null into
            ' 0.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Condicional")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("Condicional"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("AlbaranTienda")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("AlbaranTienda"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PortesCalculados")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("PortesCalculados"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("EnviadoACentral")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("EnviadoACentral"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BloquearStocks")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("BloquearStocks"), 1, 0) & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("EnvioElectronico")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("EnvioElectronico"), 1, 0) & ","
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("BloquearEntregaACuenta")) Then
                sSQL &= "0,"
            Else
                sSQL &= IIf(dttCabeceraAlbaran.Rows(0)("BloquearEntregaACuenta"), 1, 0) & ","
            End If
            ' From Portes to PoblacionCobro every value is text, quoted with apostrophes doubled;
            ' Portes is treated as text, not as an amount.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Portes")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Portes")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("NombreEnvio")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("NombreEnvio")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("DomicilioEnvio")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("DomicilioEnvio")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PoblacionEnvio")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("PoblacionEnvio")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CodigoPostalEnvio")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("CodigoPostalEnvio")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PaisEnvio")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("PaisEnvio")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CodigoDeCuenta")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("CodigoDeCuenta")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CodigoPostalCobro")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("CodigoPostalCobro")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("DomicilioAgenciaCobro")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("DomicilioAgenciaCobro")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("NombreCobro")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("NombreCobro")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PoblacionCobro")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("PoblacionCobro")), "'", "''") & "',"
            End If

            ' TipoDeFacturacion, Nombre, Observaciones, Pais, Provincia and Divisa1 are quoted
            ' text. Divisa1 is read again later to decide the receipt's currency factor.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("TipoDeFacturacion")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("TipoDeFacturacion")), "'", "''") & "',"
            End If


            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Nombre")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Nombre")), "'", "''") & "',"
            End If

            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Observaciones")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Observaciones")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Pais")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Pais")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Provincia")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Provincia")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Divisa1")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("Divisa1")), "'", "''") & "',"
            End If
            ' Discount 1 and the three surcharge groups return to the decimal pattern.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("Descuento1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("Descuento1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDto1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDto1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ImporteDto1a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("ImporteDto1a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorRecargo1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorRecargo1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo1")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo1")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo1a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo1a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorRecargo2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorRecargo2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo2")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo2")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo2a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo2a")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PorRecargo3")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("PorRecargo3")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo3")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo3")), ",", ".") & ","
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CuotaRecargo3a")) Then
                sSQL &= "null,"
            Else
                sSQL &= Replace(CStr(dttCabeceraAlbaran.Rows(0)("CuotaRecargo3a")), ",", ".") & ","
            End If
            ' The customer address fields close the list.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("DomicilioCliente")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("DomicilioCliente")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PoblacionCliente")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("PoblacionCliente")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("CodigoPostalCliente")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("CodigoPostalCliente")), "'", "''") & "',"
            End If
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("ProvinciaCliente")) Then
                sSQL &= "null,"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("ProvinciaCliente")), "'", "''") & "',"
            End If

            ' This last value ends with the closing parenthesis instead of a comma, so it must
            ' stay last if columns are added.
            If IsDBNull(dttCabeceraAlbaran.Rows(0)("PaisCliente")) Then
                sSQL &= "null)"
            Else
                sSQL &= "'" & Replace(CStr(dttCabeceraAlbaran.Rows(0)("PaisCliente")), "'", "''") & "')"
            End If

            ' The header insert runs in the transaction. A database error here, such as a
            ' duplicate key, goes to the catch and also undoes the counter update.
            Aplicacion.ExecuteSQL(cnn, sSQL, tr)

            ' Only the local reference is cleared. The table stays in dsAlbaran and is read again
            ' below through dsAlbaran.Tables.
            dttCabeceraAlbaran = Nothing

            ' ******** Insertamos detalles 
            For i = 0 To dsAlbaran.Tables("DetalleAlbaran").Rows.Count - 1
                ' Each line's article code must exist in Articulos; the query returns the code
                ' itself when found, and Nothing or an empty string counts as not found. An empty
                ' DetalleAlbaran skips the loop, leaving a header with no lines.
                sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo='" & Replace(dsAlbaran.Tables("DetalleAlbaran").Rows(i)("CodigoDeArticulo"), "'", "''") & "'"
                sIdArticulo = Aplicacion.ExecuteScalar(cnn, sSQL, tr)
                If sIdArticulo Is Nothing OrElse sIdArticulo = "" Then
                    'El articulo no existe en central, vemos si podemos cogerlo de alguna forma
                    'Si la tienda no tiene catalogo de articulos exclusivo y tiene articulo varios, usamos el articulo varios
                    sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & dsAlbaran.Tables("CabeceraAlbaran").Rows(0)("CodigoDeAlmacen")
                    ' The store is found by comparing the header's CodigoDeAlmacen with
                    ' NumeroDeTienda, and only the first row returned is read.
                    dttTiendas = Aplicacion.ExecuteSQL2DT(cnn, sSQL, tr)

                    ' A missing article is replaced by the store's ArticuloVarios code only when
                    ' the store does not use an exclusive catalogue and that code is not empty.
                    If Not dttTiendas.Rows(0)("CatalogoArticulosTratamientoExclusivo") AndAlso dttTiendas.Rows(0)("ArticuloVarios") <> "" Then
                        sIdArticulo = dttTiendas.Rows(0)("ArticuloVarios")
                    Else
                        ' Otherwise the whole note is rejected, and the rollback also removes the
                        ' header and any lines already inserted.
                        sMensajeError = " Articulo: " & dsAlbaran.Tables("DetalleAlbaran").Rows(i)("CodigoDeArticulo") & " no existe en central. "
                        tr.Rollback()
                        Aplicacion.CerrarConexion(cnn)
                        Return False
                    End If
                End If
                With dsAlbaran.Tables("DetalleAlbaran")
                    ' Año, Serie, Almacen and NumLinea come from the detail row itself. Numero is
                    ' always the central NumeroDeAlbaran, so each line points at the header
                    ' inserted above.
                    sSQL = "INSERT INTO DetalleAlbaranCliente (Año,Serie,Numero,Almacen, NumLinea, CodigoDeArticulo, Modelo, Comentario, Descripcion, Cantidad,"
                    sSQL &= " PorDescuento,PrecioVenta,TipoDeIva, PorIva,PorRecargoDeEquivalencia, Precio1,Importe,Importe1, ComentarioImpreso,ForzarEnFactura,"
                    sSQL &= " CodigoParLotSerie,DetallePedido,NumeroDePedido,SerieNumeroDePedido,AñoDePedido)"

                    sSQL &= " VALUES (" & .Rows(i)("Año") & ",'" & Replace(.Rows(i)("Serie").ToString, "'", "''") & "'," & NumeroDeAlbaran & "," & .Rows(i)("Almacen") & ","
                    ' sIdArticulo is the central code found above or the substitute ArticuloVarios
                    ' code, so it may differ from the code the store sent.
                    sSQL &= .Rows(i)("NumLinea") & ",'" & Replace(sIdArticulo, "'", "''") & "',"
                    If .Rows(i)("Modelo") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(CStr(.Rows(i)("Modelo")), "'", "''") & "',"
                    End If
                    If .Rows(i)("Comentario") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(CStr(.Rows(i)("Comentario")), "'", "''") & "',"
                    End If
                    If .Rows(i)("Descripcion") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(CStr(.Rows(i)("Descripcion")), "'", "''") & "',"
                    End If
                    ' Cantidad, PorDescuento, PrecioVenta, PorIva and Importe have no null branch
                    ' and must be present. TipoDeIva is quoted text, and a null there becomes an
                    ' empty string.
                    sSQL &= Replace(CStr(.Rows(i)("Cantidad")), ",", ".") & "," & Replace(CStr(.Rows(i)("PorDescuento")), ",", ".") & ","
                    sSQL &= Replace(CStr(.Rows(i)("PrecioVenta")), ",", ".") & ",'" & Replace(.Rows(i)("TipoDeIva").ToString, "'", "''") & "'," & Replace(CStr(.Rows(i)("PorIva")), ",", ".") & ","
                    If .Rows(i)("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= Replace(CStr(.Rows(i)("PorRecargoDeEquivalencia")), ",", ".") & ","
                    End If
                    If .Rows(i)("Precio1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= Replace(CStr(.Rows(i)("Precio1")), ",", ".") & ","
                    End If
                    sSQL &= Replace(CStr(.Rows(i)("Importe")), ",", ".") & ","
                    If .Rows(i)("Importe1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= Replace(CStr(.Rows(i)("Importe1")), ",", ".") & ","
                    End If
                    ' ComentarioImpreso and ForzarEnFactura are flags, turning null into 0.
                    If .Rows(i)("ComentarioImpreso") Is DBNull.Value Then
                        sSQL &= "0,"
                    Else
                        sSQL &= IIf(.Rows(i)("ComentarioImpreso"), 1, 0) & ","
                    End If
                    If .Rows(i)("ForzarEnFactura") Is DBNull.Value Then
                        sSQL &= "0,"
                    Else
                        sSQL &= IIf(.Rows(i)("ForzarEnFactura"), 1, 0) & ","
                    End If
                    If .Rows(i)("CodigoParLotSerie") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(CStr(.Rows(i)("CodigoParLotSerie")), "'", "''") & "',"
                    End If
                    ' DetallePedido and NumeroDePedido are written as unquoted numbers with the
                    ' comma-to-dot swap; SerieNumeroDePedido is quoted text.
                    If .Rows(i)("DetallePedido") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= Replace(CStr(.Rows(i)("DetallePedido")), ",", ".") & ","
                    End If
                    If .Rows(i)("NumeroDePedido") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= Replace(CStr(.Rows(i)("NumeroDePedido")), ",", ".") & ","
                    End If
                    If .Rows(i)("SerieNumeroDePedido") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(CStr(.Rows(i)("SerieNumeroDePedido")), "'", "''") & "',"
                    End If
                    If .Rows(i)("AñoDePedido") Is DBNull.Value Then
                        sSQL &= "null)"
                    Else
                        sSQL &= .Rows(i)("AñoDePedido") & ")"
                    End If
                End With
                ' Each line is executed as soon as it is built, so if a later line fails, the
                ' rollback removes the earlier ones.
                Aplicacion.ExecuteSQL(cnn, sSQL, tr)
            Next

            ' ******** Insertamos en movimientos de cliente y en recibos las entregas del diario de caja
            If Not dttDiarioCaja Is Nothing Then
                ' The cash journal part reads only the header's first row for customer, series,
                ' date, store and currency.
                With dsAlbaran.Tables("CabeceraAlbaran")
                    ' The prefix for movement ids defaults to the header's Tienda.
                    CodigoTiendaConcepto = .Rows(0)("Tienda").ToString

                    ' If the first store flagged InstalacionCentral=1 is the header's own store,
                    ' the prefix becomes C instead of the store number.
                    dttTiendas = Aplicacion.ExecuteSQL2DT(cnn, "SELECT * FROM Tiendas WHERE InstalacionCentral=1", tr)
                    If Not dttTiendas Is Nothing AndAlso dttTiendas.Rows.Count > 0 Then
                        If dttTiendas.Rows(0)("NumeroDeTienda") = .Rows(0)("Tienda") Then
                            CodigoTiendaConcepto = "C"
                        End If
                    End If

                    ' The description is the text of concept AN followed by series, central number
                    ' and year. For series A and number 42, it ends in Alb.Cliente A-42/ plus the
                    ' last two digits of a four-digit Año, since Mid starts at the third
                    ' character.
                    DescripcionConcepto = Aplicacion.ExecuteScalar(cnn, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", tr)
                    DescripcionConcepto &= "  Alb.Cliente " & .Rows(0)("Serie") & "-" & NumeroDeAlbaran & "/" & Mid(.Rows(0)("Año").ToString, 3)

                    ' Each journal row whose ConceptoId is not AB creates one customer movement
                    ' and one receipt. AB rows create neither and get no IdMovimientoCliente.
                    For i = 0 To dttDiarioCaja.Rows.Count - 1
                        ' Insertamos en movimientos clientes
                        If dttDiarioCaja.Rows(i)("ConceptoId") <> "AB" Then
                            ' The movement gets literal concept AN, document type 54, side H and
                            ' GeneradoPorTpvNet 1. The journal row's Importe is written with its
                            ' sign unchanged.
                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                            sSQL &= " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"

                            sSQL &= " VALUES (" & CLng(.Rows(0)("CodigoDeCliente")) & ",'" & FechaSQL(.Rows(0)("FechaDocumento")) & "','AN','" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "',"
                            sSQL &= CStr(NumeroDeAlbaran) & "," & CLng(.Rows(0)("Tienda")) & ","
                            sSQL &= Replace(CStr(dttDiarioCaja.Rows(i)("Importe")), ",", ".") & ",'" & Replace(DescripcionConcepto, "'", "''") & "',"
                            sSQL &= "54,'H',1)"
                            ' scope_identity in the same batch returns the identity created by
                            ' this insert in this scope, and it comes back as the scalar result.
                            sSQL &= " ;SELECT scope_identity();"

                            IdMovimientoCliente = Aplicacion.ExecuteScalar(cnn, sSQL, tr)

                            ' The id and Justificante are filled in by a second statement because
                            ' both embed the identity value, which exists only after the insert.
                            ' The row is found by Posicion equal to that value.
                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            ' For prefix 3 and identity 1234, IdMovimientoCliente becomes 3-1234.
                            ' Justificante is MC, then the series padded with zeros to three
                            ' characters (A gives A00), the last two digits of the document year,
                            ' and the identity padded to eight digits (00001234).
                            sSQL = String.Format(sSQL, Replace(CodigoTiendaConcepto, "'", "''") & "-" & IdMovimientoCliente.ToString, "MC" & Replace(Left(.Rows(0)("Serie") & "000", 3), "'", "''") & Right(CStr(.Rows(0)("FechaDocumento").Year), 2) & Right("00000000" & IdMovimientoCliente.ToString, 8), IdMovimientoCliente)
                            Aplicacion.ExecuteSQL(cnn, sSQL, tr)

                            ' Written into the caller's journal row, which returns to the caller
                            ' through the ByRef parameter.
                            dttDiarioCaja.Rows(i)("IdMovimientoCliente") = IdMovimientoCliente.ToString

                            ' Insertamos en recibos
                            ' Obtenemos el numero del recibo
                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            ' The receipt counter lives in Empresa and is locked like the series
                            ' counter, so concurrent calls get distinct numbers. A null counter
                            ' counts as 0, so the first receipt is 1. The update has no WHERE and
                            ' sets the value on every Empresa row.
                            NumeroDeReciboSimple = Aplicacion.ExecuteScalar(cnn, sSQL, tr)
                            NumeroDeReciboSimple += 1

                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, NumeroDeReciboSimple)
                            Aplicacion.ExecuteSQL(cnn, sSQL, tr)

                            ' When Divisa1 is set, Cambio converts from the note's Divisa to
                            ' Divisa1. Otherwise 1 keeps Importe2 equal to Importe1.
                            If Not IsDBNull(.Rows(0)("Divisa1")) AndAlso .Rows(0)("Divisa1") <> "" Then
                                Cambio = FactorCambioDeDivisa(IdClienteSydeRel, .Rows(0)("Divisa"), .Rows(0)("Divisa1"))
                            Else
                                Cambio = 1
                            End If

                            ' The receipt uses FechaDocumento as issue, document and due date,
                            ' with document type 54, situation AN and the central note number.
                            sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                            sSQL &= " TipoDocumento,Importe,CodigoDeCliente,FormaDePago, Situacion, Serie, Divisa1, Importe1, Divisa2, Importe2, Justificante, "
                            sSQL &= " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                            sSQL &= " VALUES ( " & CStr(NumeroDeReciboSimple) & ",'"
                            sSQL &= FechaSQL(.Rows(0)("FechaDocumento")) & "'," & CStr(NumeroDeAlbaran) & ",'"
                            sSQL &= FechaSQL(.Rows(0)("FechaDocumento")) & "','" & FechaSQL(.Rows(0)("FechaDocumento")) & "',"
                            sSQL &= CLng(.Rows(0)("Tienda")) & "," & CLng(.Rows(0)("Vendedor")) & ",54,"
                            ' Receipt amounts are the journal amount negated: an Importe of 50 is
                            ' stored as -50 in Importe and Importe1, and, with Cambio 1.2, as -60
                            ' in Importe2.
                            sSQL &= Replace(CStr(-1 * dttDiarioCaja.Rows(i)("Importe")), ",", ".") & ","
                            sSQL &= CLng(.Rows(0)("CodigoDeCliente")) & ",'" & Replace(dttDiarioCaja.Rows(i)("FormaDePago").ToString, "'", "''") & "','AN','" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "','"
                            sSQL &= Replace(.Rows(0)("Divisa").ToString, "'", "''") & "',"
                            sSQL &= Replace(CStr(-1 * dttDiarioCaja.Rows(i)("Importe")), ",", ".") & ","

                            ' A null Divisa1 is written as SQL null in Divisa2; in that case
                            ' Cambio is 1.
                            sSQL &= IIf(.Rows(0)("Divisa1") Is DBNull.Value, "null", "'" & Replace(.Rows(0)("Divisa1").ToString, "'", "''") & "'") & ","
                            sSQL &= Replace(CStr(-1 * (dttDiarioCaja.Rows(i)("Importe") * Cambio)), ",", ".") & ",'"
                            ' Justificante is built with the same expression as in the movement
                            ' update, so the receipt and the movement carry the same value.
                            sSQL &= "MC" & Replace(Left(.Rows(0)("Serie") & "000", 3), "'", "''") & Right(CStr(.Rows(0)("FechaDocumento").Year), 2) & Right("00000000" & IdMovimientoCliente.ToString, 8) & "',"
                            ' The origin fields take the year of FechaDocumento and the header's
                            ' own Numero column, not NumeroDeAlbaran. EsACuenta is fixed at 1.
                            sSQL &= .Rows(0)("FechaDocumento").year & "," & CLng(.Rows(0)("Numero")) & ",'" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "',1)"
                            Aplicacion.ExecuteSQL(cnn, sSQL, tr)
                        End If
                    Next
                End With
            End If

            ' The commit happens only after every statement has succeeded. NumeroDeAlbaranCentral
            ' is set afterwards, so the caller receives a number only when the note was stored.
            tr.Commit()
            NumeroDeAlbaranCentral = NumeroDeAlbaran

            Aplicacion.CerrarConexion(cnn)
            Return True

        Catch ex As Exception
            ' Appended to any message already set, so earlier text stays in front of the exception
            ' message.
            sMensajeError &= ex.Message
            ' tr.Connection is Nothing once the transaction has been committed or rolled back. The
            ' check skips a second rollback when the exception came after Commit, such as while
            ' closing the connection.
            If tr.Connection IsNot Nothing Then tr.Rollback()

            ' The connection is closed on this path too, so no failure leaves it open.
            Aplicacion.CerrarConexion(cnn)
            Return False
        End Try
    End Function

End Class
