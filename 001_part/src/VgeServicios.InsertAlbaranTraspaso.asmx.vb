' Records at central a transfer delivery note sent by a shop, made of one header row plus any
' number of detail rows, inside a single SQL transaction. Once the SOAP credentials pass for the
' database chosen by IdClienteSydeRel, the method looks up the sending shop, the central shop, the
' return warehouse, the transit warehouse and the destination, then draws the next number in the
' shop's invoice series. It inserts the header and, for each line, a detail row plus stock entry
' movements when the note counts as received. It then touches the header, posts a summary message
' and commits, and any failure rolls all of it back.
Imports System
Imports System.Web.Services
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Script.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports Newtonsoft.Json


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' The oCredenciales SOAP header is read from the request and written back in the response.
    ''' Only the first row of dttCabecera is ever read, so a header table with no rows raises at the
    ''' first access inside the Try. The result is True only after a commit. When the credential
    ''' check fails, the function returns the Boolean default of False, and sMensajeError and
    ''' NumeroDeAlbaranCentral stay as the caller passed them.
    ''' </summary>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function InsertAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByRef dttCabecera As DataTable, ByVal dttDetalles As DataTable, ByVal NumeroDeTienda As Long, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String) As Boolean
        Dim CnVGENext As SqlClient.SqlConnection
        Dim Tran As SqlClient.SqlTransaction
        Dim sSQL As String
        ' Holds the code that ObtenerAlmacenTransitoSiTengoTratamiento returns for the
        ' destination. Only whether an Almacenes row exists for it matters below.
        Dim iAlmacen As Integer
        Dim iPosicionFila As Integer
        Dim iAlmacenDevolucion As Integer
        ' Works as a 0/1 flag. It decides the Recepcionado column, the CantidadRecepcionada of
        ' every line, and whether any stock movement is written.
        Dim AlbaranRecepcionado As Integer
        ' The central number assigned to this note. It is shared by the header, every detail row,
        ' every movement's NumeroDocumento, the final UPDATE, the message subject and the ByRef
        ' result.
        Dim Numero As Long
        ' Collects one text line per booked movement, in the form article code, five spaces,
        ' quantity. An empty value at the end means nothing was booked, and then no message is
        ' posted.
        Dim CadenaParaMensaje As String
        Dim CadenaDeConexion As String
        Dim dttArticulo As DataTable
        Dim MsgAsunto As String
        Dim dttEscandalloStr As DataTable
        Dim iFilaEscandalloStr As Integer
        Dim dttArticuloHijoStr As DataTable
        ' The component quantity for one line, after multiplying by the line quantity and after
        ' any unit conversion.
        Dim CantidadHijoAIncrementar As Double

        ' Each client id resolves to its own connection string. The credential check and all the
        ' work below run against that database.
        CadenaDeConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sSQL = ""
        If oCredenciales.ComprobarCredenciales(CadenaDeConexion) Then
            ' Both tables pass through AdjustDSTimeZone before any of their values is read.
            ' FechaDocumento and the other dates used below are therefore whatever that call
            ' leaves in the rows.
            AdjustDSTimeZone(dttCabecera)
            AdjustDSTimeZone(dttDetalles)
            ' The connection is opened only after the credentials pass, so a rejected call never
            ' touches the database.
            CnVGENext = Aplicacion.AbrirConexion(CadenaDeConexion)
            ' The lookups share the transaction with the writes, and every exit path below either
            ' commits or rolls back and then closes the connection.
            Tran = CnVGENext.BeginTransaction
            Try
                Dim ds As New DataSet
                ' Holds 0 or 1 for the DevolucionTienda column, chosen by the destination rules
                ' further down.
                Dim DevolucionTienda As Integer
                ' True when an Almacenes row exists for the transit warehouse code.
                Dim Almacen As Boolean
                Dim dsTiendaCentral As New DataSet
                Dim dsAlmacen As New DataSet
                Dim dsAlmacenDevolucion As New DataSet
                Dim dsAlmacenCentral As New DataSet
                Dim dsAlmacenDestino As New DataSet

                ' Starting empty matters, because the message step tests for a non-empty value to
                ' decide whether anything was booked.
                CadenaParaMensaje = ""

                ' If no shop is marked as central, every central-destination test below is false,
                ' because each one checks the row count before it reads NumeroDeTienda.
                sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
                dsTiendaCentral = Aplicacion.ExecuteSQL2DS(CnVGENext, sSQL, Tran)
                ' The sending shop's row supplies SerieFacturas for numbering and every insert. It
                ' also supplies ArticuloVarios and CatalogoArticulosTratamientoExclusivo for the
                ' unknown-article rule.
                sSQL = "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & NumeroDeTienda
                dsAlmacen = Aplicacion.ExecuteSQL2DS(CnVGENext, sSQL, Tran)
                ' A null AlmacenDevolucion becomes 0.
                iAlmacenDevolucion = IIf(Aplicacion.ExecuteScalar(CnVGENext, "SELECT AlmacenDevolucion FROM Empresa", Tran) Is DBNull.Value, 0, Aplicacion.ExecuteScalar(CnVGENext, "SELECT AlmacenDevolucion FROM Empresa", Tran))
                ' The return warehouse lookup uses whatever code came back, including 0. When no
                ' row matches, the return-warehouse tests below are false.
                sSQL = "SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & iAlmacenDevolucion
                dsAlmacenDevolucion = Aplicacion.ExecuteSQL2DS(CnVGENext, sSQL, Tran)
                ' When no Almacenes row matches this code, Almacen stays False, which forces the
                ' received path below.
                iAlmacen = ObtenerAlmacenTransitoSiTengoTratamiento(IdClienteSydeRel, dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino"))
                sSQL = "SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & iAlmacen
                dsAlmacenCentral = Aplicacion.ExecuteSQL2DS(CnVGENext, sSQL, Tran)
                If dsAlmacenCentral.Tables(0).Rows.Count > 0 Then
                    Almacen = True
                Else
                    Almacen = False
                End If
                ' The destination warehouse code is looked up as a shop number. When it finds no
                ' shop, the note is treated as received.
                sSQL = "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino"))
                dsAlmacenDestino = Aplicacion.ExecuteSQL2DS(CnVGENext, sSQL, Tran)

                ' An unknown sending shop is rejected before anything is written.
                If dsAlmacen.Tables(0).Rows.Count = 0 Then
                    ' Nothing has been written yet, but the transaction still needs closing before
                    ' the connection is closed. The message replaces whatever sMensajeError held
                    ' on entry.
                    Tran.Rollback()
                    sMensajeError = "Tienda inexistente en CENTRAL"
                    Call Aplicacion.CerrarConexion(CnVGENext)
                    Return False
                End If
                Try
                    ' This overwrites Serie in the caller's header table with the sending shop's
                    ' invoice series. Because the table is passed ByRef, the caller sees the
                    ' change, and the MAX query below reads it.
                    dttCabecera.Rows(0).Item("Serie") = dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas")
                    ' On SQL Server, UPDLOCK with HOLDLOCK keeps the series row locked until this
                    ' transaction ends. Another call taking the same locked read for this series
                    ' therefore waits until this call commits or rolls back, and two notes cannot
                    ' draw the same counter value at once.
                    sSQL = "SELECT ISNULL(UltimoAlbaranTraspasoAñoActual,0) FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='{0}'"
                    sSQL = String.Format(sSQL, dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas"))
                    ' ISNULL turns a counter that was never set into 0, so the first note of a
                    ' series starts from 0 before the MAX comparison.
                    Numero = Aplicacion.ExecuteScalar(CnVGENext, sSQL, Tran)
                    ' The counter is kept per series only, while this MAX is per year and series.
                    ' In a new year with no notes yet, MAX is 0 and differs from the counter. For
                    ' example, a counter of 120 from last year gives Numero 1.
                    sSQL = "SELECT ISNULL(MAX(Numero),0) FROM AlbaranTraspaso WHERE Año=" & LiteralNumericoSQL(dttCabecera.Rows(0).Item("Año")) & " AND Serie='" & Replace(dttCabecera.Rows(0).Item("Serie").ToString, "'", "''") & "'"
                    Dim NumeroActualTemp As Long = Aplicacion.ExecuteScalar(CnVGENext, sSQL, Tran)
                    ' The next number comes from the highest Numero already saved for this year
                    ' and series whenever that differs from the series counter, so existing notes
                    ' win over a counter that is behind or ahead. For example, a counter of 41
                    ' with MAX(Numero) of 40 gives 41; a counter of 38 with MAX of 40 also gives
                    ' 41.
                    If NumeroActualTemp <> Numero Then
                        Numero = NumeroActualTemp
                    End If
                    Numero = Numero + 1
                    ' The counter is updated inside the transaction, so it rolls back together
                    ' with the note if a later step fails.
                    sSQL = "UPDATE SeriesDocumentos SET UltimoAlbaranTraspasoAñoActual={0} WHERE Serie='{1}'"
                    sSQL = String.Format(sSQL, Numero, dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas"))
                    Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                Catch ex As Exception
                    ' Numbering failures get their own message, since the outer catch would
                    ' otherwise report only the SQL statement.
                    sMensajeError = "Error obteniendo el último número de albarán de traspaso: " & ex.Message
                    Tran.Rollback()
                    Call Aplicacion.CerrarConexion(CnVGENext)
                    Return False
                End Try
                ' The default of 0 leaves the note pending reception, with no stock booked here.
                AlbaranRecepcionado = 0
                ' The note counts as received at once when any of these holds: the destination is
                ' the central shop, the destination is not a known shop, the destination is the
                ' company return warehouse, or no transit warehouse row was found. Only then are
                ' stock movements written below.
                If (dsTiendaCentral.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsTiendaCentral.Tables(0).Rows(0).Item("NumeroDeTienda")) OrElse
                    dsAlmacenDestino.Tables(0).Rows.Count = 0 OrElse
                    (dsAlmacenDevolucion.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsAlmacenDevolucion.Tables(0).Rows(0).Item("CodigoDeAlmacen")) OrElse
                    Almacen = False Then
                    AlbaranRecepcionado = 1
                    ' A note sent to the central shop or to the return warehouse is always flagged
                    ' as a shop return; for any other destination the shop's own flag is kept.
                    If (dsTiendaCentral.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsTiendaCentral.Tables(0).Rows(0).Item("NumeroDeTienda")) OrElse
                        (dsAlmacenDevolucion.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsAlmacenDevolucion.Tables(0).Rows(0).Item("CodigoDeAlmacen")) Then
                        DevolucionTienda = 1
                    Else
                        ' For any other received destination, the shop's boolean flag is turned
                        ' into 1 or 0.
                        DevolucionTienda = IIf(dttCabecera.Rows(0).Item("DevolucionTienda"), 1, 0)
                    End If
                Else
                    ' For a note left pending, the shop's own flag decides.
                    DevolucionTienda = IIf(dttCabecera.Rows(0).Item("DevolucionTienda"), 1, 0)
                End If
                ' The column list and the value list below are built separately. Each header value
                ' is either a literal or the word null, chosen per column by a DBNull test.
                sSQL = "INSERT INTO AlbaranTraspaso (Año,Serie,Numero,NumeroAlbaranEnTienda,FechaDocumento,FechaUltimaModificacion,Vendedor,CodigoDeAlmacen,"
                sSQL &= " CodigoDeAlmacenDestino,EnviadoACentral,Franquicia,EsAlbaranOrigen,TipoDeIvaPorDefecto,PorIvaPorDefecto,PorRecargoPorDefecto,"
                sSQL &= " AgenciaDeTransporte,Pais,NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,TipoDeAlbaran,Retenido,DevolucionTienda,Recepcionado,"
                sSQL &= " NumImpresiones,BaseImponible1,BaseImponible1a,PorIva1,CuotaIva1,CuotaIva1a,PorRecargo1,CuotaRecargo1,CuotaRecargo1a,"
                sSQL &= " BaseImponible2,BaseImponible2a,PorIva2,CuotaIva2,CuotaIva2a,PorRecargo2,CuotaRecargo2,CuotaRecargo2a,"
                sSQL &= " BaseImponible3,BaseImponible3a,PorIva3,CuotaIva3,CuotaIva3a,PorRecargo3,CuotaRecargo3,CuotaRecargo3a,"
                sSQL &= " Total,Divisa,Divisa1,FactorCambio,EntregaACuentaA,TotalA,CodigoDeCliente)"
                ' The value list is positional. Each append must line up with the column list
                ' above, so a new column needs its value appended at the same position.
                sSQL &= " VALUES (" & LiteralNumericoSQL(dttCabecera.Rows(0).Item("Año")) & ",'" & dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas") & "'," & Numero & ","
                ' NumeroAlbaranEnTienda receives the central number, not the number the shop gave
                ' the note.
                sSQL &= Numero & ","
                ' A date column takes the text from FechaSQL between quotes, and a null date
                ' becomes SQL null rather than an empty string.
                If dttCabecera.Rows(0).Item("FechaDocumento") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & FechaSQL(dttCabecera.Rows(0).Item("FechaDocumento")) & "',"
                End If
                If dttCabecera.Rows(0).Item("FechaUltimaModificacion") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & FechaSQL(dttCabecera.Rows(0).Item("FechaUltimaModificacion")) & "',"
                End If
                If dttCabecera.Rows(0).Item("Vendedor") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & ValorNumericoSQL(dttCabecera.Rows(0).Item("Vendedor")) & ","
                End If
                ' Numeric header values go through LiteralNumericoSQL. A comma decimal therefore
                ' reaches SQL as a dot: "12,5" is written as 12.5.
                If dttCabecera.Rows(0).Item("CodigoDeAlmacen") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacen")) & ","
                End If
                If dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Besides CodigoDeAlmacenDestino, this branch also emits the next value, 1, in
                    ' the same append.
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ",1,"
                End If
                If dttCabecera.Rows(0).Item("Franquicia") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Franquicia is stored inverted: true writes 0 and false writes 1.
                    sSQL = sSQL & IIf(dttCabecera.Rows(0).Item("Franquicia"), 0, 1) & ","
                End If
                ' By position this value fills EsAlbaranOrigen. It holds the central number as a
                ' quoted string, and since the number's text is digits only, the quote doubling
                ' changes nothing.
                sSQL = sSQL & "'" & Replace(Numero, "'", "''") & "',"
                If dttCabecera.Rows(0).Item("TipoDeIvaPorDefecto") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Text columns double every single quote before quoting, so O'Brien is written
                    ' as 'O''Brien'.
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("TipoDeIvaPorDefecto"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("PorIvaPorDefecto") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorIvaPorDefecto")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargoPorDefecto") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorRecargoPorDefecto")) & ","
                End If
                If dttCabecera.Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("Pais") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("NombreEnvio") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("DomicilioEnvio") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("PoblacionEnvio") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("TipoDeAlbaran") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("TipoDeAlbaran")) & ","
                End If
                If dttCabecera.Rows(0).Item("Retenido") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Retenido is a boolean in the incoming row and is written as 1 or 0.
                    sSQL = sSQL & IIf(dttCabecera.Rows(0).Item("Retenido"), 1, 0) & ","
                End If
                ' DevolucionTienda and Recepcionado come from the destination rules above, not
                ' from the incoming header row.
                sSQL = sSQL & IIf(DevolucionTienda, 1, 0) & "," & IIf(AlbaranRecepcionado, 1, 0) & ","
                ' NumImpresiones is copied from the shop, not reset, so the central note starts
                ' with the shop's print count.
                If dttCabecera.Rows(0).Item("NumImpresiones") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("NumImpresiones")) & ","
                End If
                ' The three tax bands follow the same pattern of eight values each: base, base a,
                ' VAT rate, VAT amount, VAT amount a, surcharge rate, surcharge amount and
                ' surcharge amount a. Their order must match the column list exactly.
                If dttCabecera.Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible1")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible1a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorIva1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva1a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorRecargo1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo1a")) & ","
                End If
                ' Second tax band, in the same order as the first.
                If dttCabecera.Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible2")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible2a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva2") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorIva2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva2a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorRecargo2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo2a")) & ","
                End If
                ' Third tax band, in the same order as the first.
                If dttCabecera.Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible3")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("BaseImponible3a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva3") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorIva3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaIva3a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("PorRecargo3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CuotaRecargo3a")) & ","
                End If
                ' Totals and currency are copied as sent. Nothing here recomputes them from the
                ' lines or the tax bands.
                If dttCabecera.Rows(0).Item("Total") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("Total")) & ","
                End If
                If dttCabecera.Rows(0).Item("Divisa") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("Divisa"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("Divisa1") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dttCabecera.Rows(0).Item("Divisa1"), "'", "''") & "',"
                End If
                ' FactorCambio is passed through as the shop sent it, normalised only in its
                ' decimal separator.
                If dttCabecera.Rows(0).Item("FactorCambio") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("FactorCambio")) & ","
                End If
                If dttCabecera.Rows(0).Item("EntregaACuentaA") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("EntregaACuentaA")) & ","
                End If
                If dttCabecera.Rows(0).Item("TotalA") Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("TotalA")) & ","
                End If
                ' CodigoDeCliente is the last value, so both branches close the VALUES list with a
                ' parenthesis instead of a comma.
                If dttCabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeCliente")) & ")"
                End If
                ' The header is written before any line. Every detail row and movement reuses its
                ' series and number.
                Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                ' An empty detail table leaves a header with no lines, no movements and no
                ' message, and the call still commits and returns True.
                For iPosicionFila = 0 To dttDetalles.Rows.Count - 1
                    ' The article is looked up by the code the shop sent. Its row provides Modelo,
                    ' Color, Talla, TipoPromocion, the costs and the TratarStock flag.
                    sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                    sSQL = String.Format(sSQL, Replace(dttDetalles.Rows(iPosicionFila).Item("CodigoDeArticulo").ToString, "'", "''"))
                    dttArticulo = Aplicacion.ExecuteSQL2DT(CnVGENext, sSQL, Tran)
                    ' An article unknown at central is replaced by the shop's ArticuloVarios, but
                    ' only when the shop's catalogue is not exclusive and that code is not empty.
                    ' Otherwise only the error text is set here, and the Rows(0) access below
                    ' raises, which sends control to the outer catch.
                    If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                        ' When the ArticuloVarios code is also unknown, the table stays empty and
                        ' the same Rows(0) failure follows.
                        If (Not dsAlmacen.Tables(0).Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso dsAlmacen.Tables(0).Rows(0).Item("ArticuloVarios") <> "") Then
                            sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                            sSQL = String.Format(sSQL, Replace(dsAlmacen.Tables(0).Rows(0).Item("ArticuloVarios").ToString, "'", "''"))
                            dttArticulo = Aplicacion.ExecuteSQL2DT(CnVGENext, sSQL, Tran)
                        Else
                            sMensajeError = " Articulo: " & dttDetalles.Rows(iPosicionFila).Item("CodigoDeArticulo") & " no existe en central. "
                        End If
                    End If
                    ' Null costs are set to 0 only in the in-memory copy, so the parent movement
                    ' below never writes null costs for this article.
                    If dttArticulo.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                        dttArticulo.Rows(0).Item("PrecioCosteMedio") = 0
                    End If
                    If dttArticulo.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                        dttArticulo.Rows(0).Item("PrecioCosteReal") = 0
                    End If
                    ' The detail insert uses the same positional rule as the header: values are
                    ' appended in the order of this column list.
                    sSQL = "INSERT INTO DetalleAlbaranTraspaso (Año,Serie,Numero,NumLinea,NumLineaPadre,Almacen,TratadoRecepcion,TratadoEnvio,Modelo,Color,"
                    sSQL &= " Talla,TipoPromocion,CodigoDeArticulo,Descripcion,Cantidad,CantidadRecepcionada,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    sSQL &= " PorRecargoDeEquivalencia,Precio1,Importe,Importe1,ComentarioImpreso,Comentario)"
                    ' Año comes from the detail row, while the series and number are the central
                    ' ones.
                    sSQL = sSQL & " VALUES (" & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Año")) & ",'" & dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas") & "'," & Numero & ","
                    ' NumLinea, NumLineaPadre and Almacen are copied as sent, with no DBNull test.
                    ' A null in any of them makes CStr raise inside LiteralNumericoSQL, and the
                    ' outer catch then rolls the whole note back.
                    sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("NumLinea")) & "," & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("NumLineaPadre")) & "," & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Almacen")) & ","
                    ' TratadoRecepcion and TratadoEnvio must be present booleans, and they are
                    ' written as 1 or 0.
                    sSQL = sSQL & IIf(dttDetalles.Rows(iPosicionFila).Item("TratadoRecepcion"), 1, 0) & "," & IIf(dttDetalles.Rows(iPosicionFila).Item("TratadoEnvio"), 1, 0) & ","
                    ' Modelo, Color and Talla come from the central article row, not from the
                    ' shop's line.
                    If dttArticulo.Rows(0).Item("Modelo") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Modelo"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0).Item("Color") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Color"), "'", "''") & "',"
                    End If

                    If dttArticulo.Rows(0).Item("Talla") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Talla"), "'", "''") & "',"
                    End If

                    If dttArticulo.Rows(0).Item("TipoPromocion") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("TipoPromocion"), "'", "''") & "',"
                    End If
                    ' The line keeps the article code the shop sent, even when ArticuloVarios was
                    ' substituted. Modelo, Color and Talla above come from whichever article was
                    ' found.
                    sSQL = sSQL & "'" & Replace(dttDetalles.Rows(iPosicionFila).Item("CodigoDeArticulo"), "'", "''") & "',"
                    If dttDetalles.Rows(iPosicionFila).Item("Descripcion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The N prefix makes SQL Server read the literal as Unicode, so accented
                        ' descriptions and comments keep their characters.
                        sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(iPosicionFila).Item("Descripcion"), "'", "''") & "',"
                    End If
                    ' Cantidad is required, because it has no DBNull branch.
                    sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Cantidad")) & ","
                    ' CantidadRecepcionada equals Cantidad only when the note is received here;
                    ' otherwise it is 0.
                    sSQL = sSQL & IIf(AlbaranRecepcionado, LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Cantidad")), 0) & ","
                    If dttDetalles.Rows(iPosicionFila).Item("PorDescuento") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("PorDescuento")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("PrecioVenta") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("PrecioVenta")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("TipoDeIva") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(dttDetalles.Rows(iPosicionFila).Item("TipoDeIva"), "'", "''") & "',"
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("PorIva") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("PorIva")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("PorRecargoDeEquivalencia")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("Precio1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Precio1")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("Importe") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Importe")) & ","
                    End If
                    If dttDetalles.Rows(iPosicionFila).Item("Importe1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Importe1")) & ","
                    End If
                    ' ComentarioImpreso must be a present boolean, and it becomes 1 or 0.
                    sSQL = sSQL & IIf(dttDetalles.Rows(iPosicionFila).Item("ComentarioImpreso"), 1, 0) & ","
                    If dttDetalles.Rows(iPosicionFila).Item("Comentario") Is DBNull.Value Then
                        sSQL &= "null)"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(iPosicionFila).Item("Comentario"), "'", "''") & "')"
                    End If
                    ' The same batch returns the identity of the new detail row. It is stored as
                    ' NumeroDetalleDocumento on every movement for this line, which ties the
                    ' booked stock back to the line.
                    sSQL &= " ;SELECT scope_identity();"
                    Dim idLineaDetalles As Long = 0
                    ' ExecuteScalar returns the first column of the first result, which here is
                    ' the identity from the SELECT appended to the INSERT.
                    idLineaDetalles = Aplicacion.ExecuteScalar(CnVGENext, sSQL, Tran)
                    ' This must stay the same test as the one that sets AlbaranRecepcionado. If
                    ' the two drift apart, the header's Recepcionado flag and the stock booked for
                    ' its lines will disagree.
                    If (dsTiendaCentral.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsTiendaCentral.Tables(0).Rows(0).Item("NumeroDeTienda")) OrElse
                        dsAlmacenDestino.Tables(0).Rows.Count = 0 OrElse
                        (dsAlmacenDevolucion.Tables(0).Rows.Count > 0 AndAlso dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") = dsAlmacenDevolucion.Tables(0).Rows(0).Item("CodigoDeAlmacen")) OrElse
                        Almacen = False Then
                        ' The components are found by the code the shop sent, not by a substituted
                        ' ArticuloVarios code. The TratarStock test below, however, reads
                        ' whichever article was found.
                        sSQL = "SELECT * FROM Escandallos WHERE ArticuloAlQueCompone='{0}'"
                        sSQL = String.Format(sSQL, Replace(dttDetalles.Rows(iPosicionFila).Item("CodigoDeArticulo").ToString, "'", "''"))
                        dttEscandalloStr = Aplicacion.ExecuteSQL2DT(CnVGENext, sSQL, Tran)
                        ' Components are expanded only when the parent itself does not track
                        ' stock. A parent that tracks stock falls to the ElseIf and is booked as
                        ' one movement, even if it has components. A parent with no components
                        ' that does not track stock books nothing.
                        If ((dttEscandalloStr.Rows.Count > 0) AndAlso Not dttArticulo.Rows(0).Item("TratarStock")) Then
                            ' Each component row yields at most one movement, so one line can book
                            ' several children.
                            For iFilaEscandalloStr = 0 To dttEscandalloStr.Rows.Count - 1
                                sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                                sSQL = String.Format(sSQL, Replace(dttEscandalloStr.Rows(iFilaEscandalloStr).Item("CodigoDeArticulo").ToString, "'", "''"))
                                ' Each child article is looked up at central for its own unit,
                                ' TratarStock flag, descriptors and costs.
                                dttArticuloHijoStr = Aplicacion.ExecuteSQL2DT(CnVGENext, sSQL, Tran)

                                ' Components that do not track stock are skipped. The child
                                ' article is expected to exist at central.
                                If dttArticuloHijoStr.Rows(0).Item("TratarStock") Then

                                    ' Quantity per parent times the line quantity. For example, 2
                                    ' per unit on a line of 3 gives 6, before any unit conversion.
                                    CantidadHijoAIncrementar = CDbl(dttEscandalloStr.Rows(iFilaEscandalloStr).Item("Cantidad") * dttDetalles.Rows(iPosicionFila).Item("Cantidad"))
                                    ' The conversion runs only when both units are present and
                                    ' differ. The comparison ignores case, so kg and KG count as
                                    ' equal and no lookup is made.
                                    If ((Not dttArticuloHijoStr.Rows(0).Item("UnidadDeMedida") Is DBNull.Value) AndAlso
                                        (Not dttEscandalloStr.Rows(iFilaEscandalloStr).Item("UnidadDeMedida") Is DBNull.Value) AndAlso
                                        dttArticuloHijoStr.Rows(0).Item("UnidadDeMedida").ToUpper <> dttEscandalloStr.Rows(iFilaEscandalloStr).Item("UnidadDeMedida").ToString.ToUpper()) Then
                                        ' When the component's unit differs from the child
                                        ' article's unit, the quantity is divided by the factor
                                        ' from EquivalenciasUnidades. For example, 6 with a factor
                                        ' of 1000 becomes 0.006. A factor of 0 or less leaves the
                                        ' quantity unconverted.
                                        sSQL = "SELECT Cantidad FROM EquivalenciasUnidades WHERE UnidadArticulo = '{0}' AND UnidadEscandallo = '{1}'"
                                        ' The lookup is keyed with the child article's unit first
                                        ' and the component's unit second.
                                        sSQL = String.Format(sSQL, Replace(dttArticuloHijoStr.Rows(0).Item("UnidadDeMedida").ToString, "'", "''"), Replace(dttEscandalloStr.Rows(iFilaEscandalloStr).Item("UnidadDeMedida").ToString, "'", "''"))
                                        Dim FactorEscandalloArticulo As Double = Aplicacion.ExecuteScalar(CnVGENext, sSQL, Tran)
                                        If FactorEscandalloArticulo > 0 Then
                                            CantidadHijoAIncrementar = CantidadHijoAIncrementar / FactorEscandalloArticulo
                                        End If
                                    End If

                                    ' Each component becomes an entry movement, TipoDeMovimiento
                                    ' ET with E, booked to the destination warehouse for the child
                                    ' article.
                                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                    sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                    sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                                    ' Both Almacen and, further on, CodigoDeAlmacen get the
                                    ' destination code, while Referencia gets the origin.
                                    sSQL = sSQL & " VALUES ('" & Replace(dttArticuloHijoStr.Rows(0).Item("CodigoDeArticulo").ToString, "'", "''") & "'," & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ","
                                    ' FechaMovimiento takes its date from the note and its time of
                                    ' day from the server clock, cut to hh:mm:ss. The date part
                                    ' is written as yyyyMMdd.
                                    sSQL = sSQL & "'" & CDate(dttCabecera.Rows(0).Item("FechaDocumento")).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & " " & Mid(Now.TimeOfDay.ToString, 1, 8) & "',"
                                    ' Referencia holds the origin warehouse code. NumeroDocumento
                                    ' is the series, a hyphen and the central number, for example
                                    ' "S1-42".
                                    sSQL = sSQL & "'ET','E','" & Replace(dttCabecera.Rows(0).Item("CodigoDeAlmacen").ToString, "'", "''") & "','" & dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas") & "-" & Numero.ToString & "',"
                                    ' Double.ToString follows the server culture, so a decimal
                                    ' comma is swapped for a dot here. For example, "0,006"
                                    ' becomes "0.006".
                                    sSQL = sSQL & Replace(CantidadHijoAIncrementar, ",", ".") & ",'',0,"
                                    ' Modelo, Color and Talla here are the child's, not the
                                    ' parent's.
                                    If dttArticuloHijoStr.Rows(0).Item("Modelo") Is DBNull.Value Then
                                        sSQL &= "null,"
                                    Else
                                        sSQL = sSQL & "'" & Replace(dttArticuloHijoStr.Rows(0).Item("Modelo"), "'", "''") & "',"
                                    End If
                                    If dttArticuloHijoStr.Rows(0).Item("Color") Is DBNull.Value Then
                                        sSQL &= "null,"
                                    Else
                                        sSQL = sSQL & "'" & Replace(dttArticuloHijoStr.Rows(0).Item("Color"), "'", "''") & "',"
                                    End If
                                    If dttArticuloHijoStr.Rows(0).Item("Talla") Is DBNull.Value Then
                                        sSQL &= "null,"
                                    Else
                                        sSQL = sSQL & "'" & Replace(dttArticuloHijoStr.Rows(0).Item("Talla"), "'", "''") & "',"
                                    End If
                                    ' This second use of the destination code fills the
                                    ' CodigoDeAlmacen column.
                                    sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ","
                                    If dttArticuloHijoStr.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                        sSQL &= "null,"
                                    Else
                                        ' The child's costs were never zeroed, so a null child
                                        ' cost is written as SQL null. A present cost has its
                                        ' comma swapped for a dot.
                                        sSQL = sSQL & Replace(dttArticuloHijoStr.Rows(0).Item("PrecioCosteMedio"), ",", ".") & ","
                                    End If
                                    If dttArticuloHijoStr.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                        sSQL &= "null,"
                                    Else
                                        sSQL = sSQL & Replace(dttArticuloHijoStr.Rows(0).Item("PrecioCosteReal"), ",", ".") & ","
                                    End If
                                    ' ActivadoNumeroDetalle is set to 1 so that
                                    ' NumeroDetalleDocumento is taken into account.
                                    sSQL = sSQL & If(dttCabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value, "null", LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeCliente"))) & "," & idLineaDetalles & ",1)"
                                    ' Each child movement is written as soon as it is built. A
                                    ' failure in a later child still undoes the earlier ones
                                    ' through the shared transaction.
                                    Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                                    ' One summary line is added per booked component, showing the
                                    ' converted quantity.
                                    CadenaParaMensaje = CadenaParaMensaje & dttArticuloHijoStr.Rows(0).Item("CodigoDeArticulo") & Space(5) & CantidadHijoAIncrementar.ToString & vbCrLf
                                End If
                            Next

                        ElseIf dttArticulo.Rows(0).Item("TratarStock") Then

                            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                            ' The code written here is the found article's. When ArticuloVarios
                            ' was substituted, the movement is booked against ArticuloVarios,
                            ' while the detail row keeps the shop's code.
                            sSQL = sSQL & " VALUES ('" & Replace(dttArticulo.Rows(0).Item("CodigoDeArticulo").ToString, "'", "''") & "'," & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ","
                            sSQL = sSQL & "'" & CDate(dttCabecera.Rows(0).Item("FechaDocumento")).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & " " & Mid(Now.TimeOfDay.ToString, 1, 8) & "',"
                            sSQL = sSQL & "'ET','E','" & Replace(dttCabecera.Rows(0).Item("CodigoDeAlmacen").ToString, "'", "''") & "','" & dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas") & "-" & Numero.ToString & "',"
                            ' The quantity is the line's Cantidad, with the same invariant
                            ' formatting as in the detail row.
                            sSQL = sSQL & LiteralNumericoSQL(dttDetalles.Rows(iPosicionFila).Item("Cantidad")) & ",'',0,"
                            If dttArticulo.Rows(0).Item("Modelo") Is DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Modelo"), "'", "''") & "',"
                            End If
                            If dttArticulo.Rows(0).Item("Color") Is DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Color"), "'", "''") & "',"
                            End If
                            If dttArticulo.Rows(0).Item("Talla") Is DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL = sSQL & "'" & Replace(dttArticulo.Rows(0).Item("Talla"), "'", "''") & "',"
                            End If
                            ' As in the component case, the destination code fills both warehouse
                            ' columns.
                            sSQL = sSQL & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ","
                            If dttArticulo.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL = sSQL & Replace(dttArticulo.Rows(0).Item("PrecioCosteMedio"), ",", ".") & ","
                            End If
                            If dttArticulo.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL = sSQL & Replace(dttArticulo.Rows(0).Item("PrecioCosteReal"), ",", ".") & ","
                            End If
                            ' The movement is linked to the detail row through the identity
                            ' returned above, and ActivadoNumeroDetalle is set to 1.
                            sSQL = sSQL & If(dttCabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value, "null", LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeCliente"))) & "," & idLineaDetalles & ",1)"
                            Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                            ' The parent's summary line shows the line quantity as it was
                            ' received, not a converted amount.
                            CadenaParaMensaje = CadenaParaMensaje & dttArticulo.Rows(0).Item("CodigoDeArticulo") & Space(5) & dttDetalles.Rows(iPosicionFila).Item("Cantidad") & vbCrLf
                        End If
                    End If
                Next
                ' This writes no changed value. It only touches the header row with an UPDATE
                ' inside the transaction, after all lines and movements exist, so any update
                ' triggers on the table run at that point.
                sSQL = "UPDATE AlbaranTraspaso SET CodigoDeCuenta=CodigoDeCuenta WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                ' The row is found by the central number, the header's Año and the shop's series,
                ' which together identify the row inserted above.
                sSQL = String.Format(sSQL, Numero, LiteralNumericoSQL(dttCabecera.Rows(0).Item("Año")), dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas"))
                Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                ' A summary message is posted only when at least one stock movement was booked.
                If CadenaParaMensaje <> "" Then
                    ' The subject has the form [series-number/year], taking the year from
                    ' FechaDocumento.
                    MsgAsunto = "[" & dsAlmacen.Tables(0).Rows(0).Item("SerieFacturas") & "-" & Numero.ToString & "/" & Year(dttCabecera.Rows(0).Item("FechaDocumento")) & "]" & vbCrLf & vbCrLf & vbCrLf
                    ' A heading row is put above the collected lines, so the body reads as a
                    ' two-column table of article and quantity.
                    CadenaParaMensaje = "ARTICULO" & Space(5) & "CANTIDAD" & vbCrLf & CadenaParaMensaje
                    sSQL = "INSERT INTO Mensajes (Tipo,Asunto,Mensaje,Propietario,Tienda,Enviado,Leido,VgeComunicacion) "
                    ' The message is addressed to the destination shop number and starts out
                    ' unsent and unread.
                    sSQL = sSQL & " VALUES ('TraspasoWS','Recepcionado albarán trapaso: " & Replace(MsgAsunto, "'", "''") & "','" & Replace(CadenaParaMensaje, "'", "''") & "','C.Administrador'," & LiteralNumericoSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ",0,0,0)"
                    ' The message is inserted in the same transaction, so it exists only if the
                    ' note commits.
                    Aplicacion.ExecuteSQL(CnVGENext, sSQL, Tran)
                End If
                ' NumeroDeAlbaranCentral is set only after commit, so every False return leaves it
                ' as the caller passed it.
                Tran.Commit()
                NumeroDeAlbaranCentral = Numero
                ' The connection is closed only after the commit.
                Call Aplicacion.CerrarConexion(CnVGENext)
                Return True
            Catch ex As Exception
                ' This appends to any message already set, such as the unknown-article text, and
                ' adds the statement that was being run when the failure happened.
                sMensajeError = sMensajeError & ex.Message & " sSQL: " & sSQL
                ' Rolling back undoes the series counter update, the header, every detail row,
                ' every movement and the message together.
                Tran.Rollback()
                Call Aplicacion.CerrarConexion(CnVGENext)
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Builds an invariant numeric literal for SQL text. Commas become dots before parsing, so
    ''' "1,5" gives "1.5", and the Float style accepts exponents, so "1E-05" gives "0.00001". A
    ''' value holding both separators, such as "1.234,5", fails to parse and throws. Callers check
    ''' DBNull before calling.
    ''' </summary>
    Private Shared Function LiteralNumericoSQL(ByVal Valor As Object) As String
        ' CStr renders a Double in the server culture, which may use a comma as the decimal mark.
        ' The swap makes the text parse under the invariant culture.
        Dim Texto As String = Replace(CStr(Valor), ",", ".")
        ' Parsing into Decimal keeps the scale of the input, so "2,50" comes back as "2.50". A
        ' value outside Decimal's range throws an OverflowException.
        Return Decimal.Parse(Texto, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
