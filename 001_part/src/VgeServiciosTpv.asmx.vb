' Private helpers of the point-of-sale web service. They allocate the numbers a sale needs
' (held-sale table, ticket, invoice, receipt, Z closing, control-tape position) and build the
' payment and cash-declaration tables. Every helper works on the store database whose connection
' string Aplicacion.CadenaDeConexion gives for the client id. Each number is read as the current
' counter or maximum plus 1. Receipt, Z and tape numbers are also written back here, while ticket
' and invoice numbers are only computed. The receipt, Z and tape helpers take an optional
' connection and transaction so a caller can run them inside its own unit of work. Values are
' joined into SQL text, with TextoSql doubling quotes in text values.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Métodos Privados"

    ''' <summary>
    ''' Chooses the table number (Mesa) under which a sale is held for this store and till, within
    ''' the first section of Secciones. If the section has open held sales (Situacion 0), it reuses
    ''' one that has no lines, or else takes the store-wide highest table plus 1. If it has none, it
    ''' reuses a Situacion 1 sale of this till (only in the RES sector), or probes from table 1 for
    ''' a free number.
    ''' </summary>
    Private Function Selecciona(ByVal IdClienteSydeRel As Integer, ByVal oTiendaPOS As POSTienda) As Integer
        Dim sCadenaPOS As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim Consulta As String = ""
        Dim Existe As Boolean
        Dim sSector As String
        Dim dtAbiertas As DataTable
        Dim dtVenta As DataTable
        Dim dt As DataTable
        Dim iPos As Integer
        Dim Respuesta As Integer
        Dim iPosicion As Integer
        Dim iMesa As Integer
        Dim SeccionId As String

        ' The sector is a per-store, per-till setting in TpvParametrosAlternativos. A missing
        ' value is turned into an empty string below, so the "RES" checks simply fail.
        Consulta = "SELECT * FROM TpvParametrosAlternativos WHERE Clave='Sector' AND NumeroDeTienda=" &
                        oTiendaPOS.NumeroDeTienda & " AND NumeroDeCaja=" & oTiendaPOS.NumeroDeCaja
        sSector = Aplicacion.ExecuteScalar(sCadenaPOS, Consulta)
        ' The section used by every query below is whatever row this returns first. "1" is used
        ' when the table is empty or the value is blank.
        SeccionId = Aplicacion.ExecuteScalar(sCadenaPOS, "SELECT TOP 1 SeccionId FROM Secciones")
        If SeccionId Is Nothing OrElse SeccionId = "" Then
            SeccionId = "1"
        End If

        Existe = False


        If sSector Is Nothing Then
            sSector = ""
        End If

        ' In the RES sector, only held sales whose table exists in Mesas for the same store and
        ' salon and is visible are considered.
        If sSector.ToUpper = "RES" Then
            Consulta = "SELECT TPVVentasEnReposo.Mesa as Mesa FROM TPVVentasEnReposo INNER JOIN Mesas ON"
            Consulta &= " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
            Consulta &= " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND SeccionId='{2}' AND Mesas.Visible = 1"
        Else
            Consulta = "SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Situacion={1} AND SeccionId='{2}'"
        End If
        ' {1} is filled with 0, so this lists the open held sales (Situacion 0) of the store in
        ' the chosen section.
        Consulta = String.Format(Consulta, oTiendaPOS.NumeroDeTienda, 0, SeccionId)
        dtAbiertas = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)

        If dtAbiertas.Rows.Count > 0 Then
            For iPos = 0 To dtAbiertas.Rows.Count - 1
                dtVenta = Aplicacion.ExecuteSQL2DT(sCadenaPOS, "SELECT * FROM TPVVentasEnReposoLin WHERE " &
                    " Mesa=" & dtAbiertas.Rows(iPos).Item("Mesa") & " AND NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda &
                    " AND SeccionId='" & SeccionId & "' ORDER BY Contador")
                If dtVenta.Rows.Count = 0 Then
                    dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda &
                        " AND Mesa=" & dtAbiertas.Rows(iPos).Item("Mesa") & " AND SeccionId='" & SeccionId & "'")
                    Existe = True
                    Exit For
                End If
            Next
            If Existe Then
                iMesa = dtAbiertas.Rows(iPos).Item("Mesa")
            Else
                ' Every open sale already has lines, so a new table number is taken as the store's
                ' highest Mesa plus 1 across all sections. For example, open tables 3 and 5 with
                ' lines and a store maximum of 7 give 8. An empty table gives 0 + 1 = 1.
                Consulta = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda
                dtAbiertas = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)
                iMesa = dtAbiertas.Rows(0).Item("Mesa") + 1
            End If
        Else
            iPosicion = 0
            ' With no open sale in the section, the RES sector reuses the table of a Situacion 1
            ' held sale belonging to this till, if there is one.
            If sSector.ToUpper = "RES" Then
                Consulta = "SELECT TPVVentasEnReposo.* FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                Consulta &= " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                Consulta &= " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND  NumeroDeCaja={2} AND SeccionId='{3}' AND Mesas.Visible = 1"
                Consulta = String.Format(Consulta, oTiendaPOS.NumeroDeTienda, 1, oTiendaPOS.NumeroDeCaja, SeccionId)
                dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    iPosicion = dt.Rows(0).Item("Mesa")
                End If
            End If
            If iPosicion > 0 Then
                iMesa = iPosicion
            Else
                ' Probes table numbers from 1 upward. The inner loop stops at the first number
                ' with no held-sale header in the section. The outer loop goes on probing from the
                ' next number if lines still exist for that number. For example, headers at 1 and
                ' 2 and stray lines at 3 give 4.
                Existe = True
                Do While Existe
                    Do While Existe
                        iPosicion = iPosicion + 1
                        dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda & " AND Mesa=" & iPosicion &
                            " AND SeccionId='" & SeccionId & "'")
                        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                            Existe = False
                        End If
                    Loop

                    ' This lines check filters by section but not by store, so lines of any store
                    ' at that table number keep the probe going.
                    dtVenta = Aplicacion.ExecuteSQL2DT(sCadenaPOS, "SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & iPosicion &
                        " AND SeccionId='" & SeccionId & "'")
                    Existe = dtVenta.Rows.Count > 0
                Loop
                iMesa = iPosicion
            End If
        End If

        Respuesta = iMesa
        Return Respuesta
    End Function

    ''' <summary>
    ''' Returns the till's NumeroDeTicketCliente plus 1, with a null counter giving 1. Nothing is
    ''' written back here, so calls made before the caller stores the new number get the same value.
    ''' </summary>
    Private Function NuevoNumeroDeTicket(ByVal IdClienteSydeRel As String, ByVal iTienda As Integer, ByVal iCaja As Integer) As Integer
        Dim sCadenaPOS As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim Respuesta As Integer

        Respuesta = Aplicacion.ExecuteScalar(sCadenaPOS, "SELECT ISNULL(NumeroDeTicketCliente,0) + 1 FROM Cajas WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja)
        Return Respuesta

    End Function

    ''' <summary>
    ''' Computes the next customer-invoice number of a document series for the current year. It
    ''' steps the series' last number by 1, or starts at 1 when it is null. It then skips any number
    ''' already present in FacturasClientes for that series and year.
    ''' </summary>
    Private Function NuevoNumeroDeFactura(ByVal IdClienteSydeRel As String, ByVal iTienda As Integer, ByVal SerieDocumento As String) As Integer
        Dim sCadenaPOS As String
        Dim Consulta As String
        Dim dt As DataTable
        Dim dtNumero As DataTable

        Try

            sCadenaPOS = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            SerieDocumento = TextoSql(SerieDocumento)
            dtNumero = Aplicacion.ExecuteSQL2DT(sCadenaPOS, "SELECT * FROM SeriesDocumentos WHERE Serie='" & SerieDocumento & "'")
            ' A series with no row ends up in the Catch, and like any other failure in this block
            ' it is passed on to the caller.
            If dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual") Is DBNull.Value Then
                dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual") = 1
            Else
                dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual") += 1
            End If

            ' Skips numbers already used. For example, a last number of 41 with invoices 42 and 43
            ' already stored this year returns 44.
            Consulta = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
            Consulta = String.Format(Consulta, dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual"), SerieDocumento, Now.Year)
            dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)
            Do While Not dt Is Nothing AndAlso dt.Rows.Count > 0
                dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual") += 1
                Consulta = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                Consulta = String.Format(Consulta, dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual"), SerieDocumento, Now.Year)
                dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)
            Loop

            ' The incremented value lives only in the in-memory row. SeriesDocumentos is not
            ' updated here, so storing the number is left to the caller.
            Return dtNumero.Rows(0).Item("UltimaFacturaClienteAñoActual")

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads Empresa.UltimoNumeroReciboCliente (null counts as 0), adds 1 and writes the result
    ''' back, so a stored 120 returns and saves 121. The read and the update are two separate
    ''' statements, on the caller's transaction when one is given.
    ''' </summary>
    Private Function NuevoNumeroRecibo(ByVal IdClienteSydeRel As String, Optional ByVal oConexion As SqlConnection = Nothing, Optional ByVal oTransaccion As SqlTransaction = Nothing) As Integer
        Dim sCadenaPOS As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim lUltimoNumeroReciboCliente As Long
        Dim Respuesta As Integer

        ' A caller's connection and transaction, when given, are used.
        If oConexion Is Nothing Then
            lUltimoNumeroReciboCliente = Convert.ToInt32(Aplicacion.ExecuteScalar(sCadenaPOS, "SELECT CASE WHEN UltimoNumeroReciboCliente IS NULL THEN 0 ELSE UltimoNumeroReciboCliente END FROM Empresa")) + 1
        Else
            lUltimoNumeroReciboCliente = Convert.ToInt32(Aplicacion.ExecuteScalar(oConexion, "SELECT CASE WHEN UltimoNumeroReciboCliente IS NULL THEN 0 ELSE UltimoNumeroReciboCliente END FROM Empresa", oTransaccion)) + 1
        End If
        If oConexion Is Nothing Then
            Aplicacion.ExecuteScalar(sCadenaPOS, "UPDATE Empresa SET UltimoNumeroReciboCliente=" & lUltimoNumeroReciboCliente)
        Else
            Aplicacion.ExecuteScalar(oConexion, "UPDATE Empresa SET UltimoNumeroReciboCliente=" & lUltimoNumeroReciboCliente, oTransaccion)
        End If

        Respuesta = lUltimoNumeroReciboCliente
        Return Respuesta
    End Function

    Private Function NuevaZ(ByVal IdClienteSydeRel As String, ByVal iTienda As Integer, ByVal iCaja As Integer, Optional ByVal oConexion As SqlConnection = Nothing, Optional ByVal oTransaccion As SqlTransaction = Nothing) As Integer
        Dim sCadenaPOS As String
        Dim Consulta As String
        Dim Respuesta As Integer
        Dim iZ As Integer

        sCadenaPOS = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Consulta = "SELECT CASE WHEN MAX(Z) IS NULL THEN 0 ELSE MAX(Z) END FROM TPVCintaDeControlCajas WHERE NumeroDeTienda={0} " &
            " AND  NumeroDeCaja={1}"
        Consulta = String.Format(Consulta, iTienda, iCaja)
        ' Z numbers run per store and till. The first closing gets 1, and each later one gets the
        ' highest so far plus 1. A caller's connection and transaction, when given, are used.
        If oConexion Is Nothing Then
            iZ = Aplicacion.ExecuteScalar(sCadenaPOS, Consulta) + 1
        Else
            iZ = Aplicacion.ExecuteScalar(oConexion, Consulta, oTransaccion) + 1
        End If

        ' The Z closing is recorded as a new tape row dated now. The date is joined as text and
        ' parsed with SQL style 103 (day/month/year), so the server's culture must render Now in
        ' that order.
        Consulta = "INSERT INTO TPVCintaDeControlCajas " &
            "(NumeroDeTienda,NumeroDeCaja,Z,Fecha) VALUES (" & iTienda & "," & iCaja & "," &
            iZ & ",CONVERT(Datetime,'" & Now & "',103))"
        If oConexion Is Nothing Then
            Aplicacion.ExecuteSQL(sCadenaPOS, Consulta)
        Else
            Aplicacion.ExecuteSQL(oConexion, Consulta, oTransaccion)
        End If

        Respuesta = iZ

        Return Respuesta
    End Function

    ''' <summary>
    ''' Returns the next control-tape position of a store and till from TpvContadores. A missing
    ''' counter row is inserted with position 1. Otherwise the stored UltimaPosicionCinta plus 1 is
    ''' written back, so 57 becomes 58.
    ''' </summary>
    Private Function NuevaPosicionCinta(ByVal IdClienteSydeRel As String, ByVal iTienda As Integer, ByVal iCaja As Integer, Optional ByVal oConexion As SqlConnection = Nothing, Optional ByVal oTransaccion As SqlTransaction = Nothing) As Long
        Dim sCadenaPOS As String
        Dim Consulta As String
        Dim Respuesta As Long = 0
        Dim iPosicionCinta As Long
        Dim ex As Exception
        Dim dt As DataTable
        Dim bFin As Boolean

        sCadenaPOS = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Consulta = ""
        bFin = False
        While Not bFin

            Consulta = "SELECT * FROM TpvContadores WHERE NumeroDeTienda={0} AND NumeroDeCaja={1}"
            Consulta = String.Format(Consulta, iTienda, iCaja)
            ' A caller's connection and transaction, when given, are used.
            If oConexion Is Nothing Then
                dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, Consulta)
            Else
                dt = Aplicacion.ExecuteSQL2DT(oConexion, Consulta, oTransaccion)
            End If
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                iPosicionCinta = 1
                Consulta = "INSERT INTO TpvContadores (NumeroDeTienda,NumeroDeCaja,UltimaPosicionCinta)" &
                    " VALUES ({0},{1},{2})"
                Consulta = String.Format(Consulta, iTienda, iCaja, iPosicionCinta)
            Else
                iPosicionCinta = dt.Rows(0).Item("UltimaPosicionCinta") + 1
                Consulta = "UPDATE TpvContadores SET UltimaPosicionCinta={0} WHERE NumeroDeTienda={1} AND NumeroDeCaja={2}"
                Consulta = String.Format(Consulta, iPosicionCinta, iTienda, iCaja)
            End If
            ' A failed write is swallowed and the loop rereads the counter and tries again. An
            ' insert that fails because the row now exists becomes an update on the next pass. The
            ' loop only ends once a write succeeds.
            Try
                If oConexion Is Nothing Then
                    Aplicacion.ExecuteSQL(sCadenaPOS, Consulta)
                Else
                    Aplicacion.ExecuteSQL(oConexion, Consulta, oTransaccion)
                End If
                bFin = True
            Catch ex
            End Try
        End While

        Respuesta = iPosicionCinta
        Return Respuesta
    End Function

    ''' <summary>
    ''' Builds the FormasDePago table (Id, Nombre, Importe) from the JSON payment list. It applies
    ''' the change owed against payments whose method is not marked EsMoneda. dImporteTotal is not
    ''' used by the calculation.
    ''' </summary>
    Private Function CargaImportesPago(ByVal IdClienteSydeRel As Integer, ByVal oFormasDePago As JArray,
                                       ByVal dImporteTotal As Double, ByVal dCambio As Double) As DataTable

        Dim dtImportes As DataTable
        Dim dProvisional As Double
        Dim sFormaDePago As String
        Dim dr As DataRow
        Dim sCadenaPOS As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim Posicion As Integer
        Dim iEsMondeda As Integer

        dtImportes = New DataTable

        dtImportes.Columns.Add("Id", GetType(String))
        dtImportes.Columns.Add("Nombre", GetType(String))
        dtImportes.Columns.Add("Importe", GetType(Double))

        For Posicion = 0 To oFormasDePago.Count - 1
            ' Payments with a zero amount get no row. Entries are read by index with SelectToken,
            ' expecting importe and formaDePago.Id and formaDePago.Nombre on each element.
            If CDbl(oFormasDePago.SelectToken("[" & Posicion & "].importe")) <> 0 Then
                sFormaDePago = oFormasDePago.SelectToken("[" & Posicion & "].formaDePago.Id").ToString
                dProvisional = oFormasDePago.SelectToken("[" & Posicion & "].importe")
                dr = dtImportes.NewRow
                dr.Item("Id") = sFormaDePago
                dr.Item("Nombre") = oFormasDePago.SelectToken("[" & Posicion & "].formaDePago.Nombre")
                dr.Item("Importe") = dProvisional

                ' EsMoneda is looked up per payment method, with null treated as 0. Only methods
                ' whose value is 0 absorb the change. Rows for other methods keep their full
                ' amount.
                iEsMondeda = Aplicacion.ExecuteScalar(sCadenaPOS, "SELECT CASE WHEN EsMoneda IS NULL THEN 0 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSql(sFormaDePago) & "'")
                If iEsMondeda = 0 Then
                    ' The change is taken from these amounts in list order. With 5 change owed, a
                    ' 3 payment becomes 0 and 2 change remains. A 20 payment then becomes 20 − 2 =
                    ' 18 and the change reaches 0, so later payments stay whole.
                    If dCambio >= Math.Abs(dProvisional) Then
                        dCambio = dCambio - dProvisional
                        dProvisional = 0
                    Else
                        dProvisional = dProvisional - dCambio
                        dCambio = 0
                    End If
                End If

                dr.Item("Importe") = dProvisional
                dtImportes.Rows.Add(dr)
            End If
        Next

        dtImportes.TableName = "FormasDePago"

        Return dtImportes

    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, so O'Neil becomes
    ''' O''Neil. Nothing becomes an empty string.
    ''' </summary>
    Private Function TextoSql(ByVal Valor As String) As String
        If Valor Is Nothing Then
            Return ""
        End If
        Return Valor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds the cash-declaration grid for a store and till, with one row per POS payment method
    ''' (EsDeTpv = 1, EsMoneda 0 or 1). Each row holds the opening balance, collections and payments
    ''' from pending (Situacion 'P') DiarioCaja entries. Importe is the expected balance, all
    ''' rounded to the company's DecimalesImporte.
    ''' </summary>
    Private Function CargaGridDeclaracion(ByVal IdClienteSydeRel As Integer, ByVal oTiendaCaja As POSTienda) As DataTable
        Dim dt As DataTable
        Dim i As Integer
        Dim sCadenaPOS As String
        Dim sConsulta As String
        Dim dtCobros As DataTable
        Dim sConsultaCobros As String
        Dim dtPagos As DataTable
        Dim iPosicion As Integer
        Dim iDecimales As Integer

        sCadenaPOS = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        iDecimales = Aplicacion.ExecuteScalar(sCadenaPOS, "SELECT DecimalesImporte FROM Empresa")
        'Carga el datatable con las formas de pago del POS.
        dt = New DataTable
        sConsulta = "SELECT FormaDePago as Id, DocumentoDePago as Nombre FROM FormasDePago WHERE EsDeTpv=1 AND (EsMoneda=0 OR EsMoneda=1)"
        dt = Aplicacion.ExecuteSQL2DT(sCadenaPOS, sConsulta)

        'a partir de las formas de pago, carga el resto de capos, inicializados a 0
        With dt
            ' The added columns start out null in the loaded rows, so they are set to 0 before the
            ' sums below add to them or read them.
            .Columns.Add("SaldoInicial", GetType(Double))
            .Columns.Add("Cobros", GetType(Double))
            .Columns.Add("Pagos", GetType(Double))
            .Columns.Add("Importe", GetType(Double))

            For i = 0 To dt.Rows.Count - 1
                .Rows(i).Item("SaldoInicial") = 0
                .Rows(i).Item("Cobros") = 0
                .Rows(i).Item("Pagos") = 0
                .Rows(i).Item("Importe") = 0
            Next
        End With


        'Carga el saldo inicial, a partir del importe Z(ImporteZ) del desglose según monedero
        'de la Caja y el Tpv activos.
        sConsulta = "SELECT FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END As Importe FROM DiarioCaja WHERE Situacion='P' AND ConceptoId='ID' AND "
        sConsulta &= " Tienda = {0} AND Caja = {1}"
        sConsulta = String.Format(sConsulta, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja)
        dtCobros = Aplicacion.ExecuteSQL2DT(sCadenaPOS, sConsulta)

        ' Opening balances come from the ImporteZ of 'ID' entries. They are added with += so
        ' several entries for one method accumulate. Entries whose method is not in the grid,
        ' where SearchByKey gives a negative position, are ignored.
        For i = 0 To dtCobros.Rows.Count - 1
            iPosicion = TelviZa.Helpers.DataTable.SearchByKey(dt, "Id", dtCobros.Rows(i).Item("FormaDePago"))
            If iPosicion >= 0 Then
                dt.Rows(iPosicion).Item("SaldoInicial") += Math.Round(dtCobros.Rows(i).Item("Importe"), iDecimales)
            End If
        Next

        'Acumula los diferentes tipos de cobro por forma de pago
        sConsulta = "SELECT FormaDePago, CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS %Campo% "
        sConsulta &= "FROM DiarioCaja WHERE CobroOPago = '%CobroOPago%' AND Situacion='P' AND Tienda = {0} AND Caja = {1}"
        ' String.Format only fills {0} and {1}. The %Campo% and %CobroOPago% markers survive it
        ' and are replaced below, giving one grouped query for collections ('C') and one for
        ' payments ('P').
        sConsulta = String.Format(sConsulta, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja)
        sConsulta &= " GROUP BY FormaDePago"

        'Cobros
        sConsultaCobros = Replace(sConsulta, "%Campo%", "Cobros")
        sConsultaCobros = Replace(sConsultaCobros, "%CobroOPago%", "C")
        dtCobros = Aplicacion.ExecuteSQL2DT(sCadenaPOS, sConsultaCobros)
        For i = 0 To dtCobros.Rows.Count - 1
            iPosicion = TelviZa.Helpers.DataTable.SearchByKey(dt, "Id", dtCobros.Rows(i).Item("FormaDePago"))
            If iPosicion >= 0 Then
                ' The query groups by method, so each method appears once and a plain assignment
                ' is enough here, unlike the accumulating opening balance.
                dt.Rows(iPosicion).Item("Cobros") = Math.Round(dtCobros.Rows(i).Item("Cobros"), iDecimales)
            End If
        Next

        'Pagos
        sConsultaCobros = Replace(sConsulta, "%Campo%", "Pagos")
        sConsultaCobros = Replace(sConsultaCobros, "%CobroOPago%", "P")
        dtPagos = Aplicacion.ExecuteSQL2DT(sCadenaPOS, sConsultaCobros)
        For i = 0 To dtPagos.Rows.Count - 1
            iPosicion = TelviZa.Helpers.DataTable.SearchByKey(dt, "Id", dtPagos.Rows(i).Item("FormaDePago"))
            If iPosicion >= 0 Then
                dt.Rows(iPosicion).Item("Pagos") = Math.Round(dtPagos.Rows(i).Item("Pagos"), iDecimales)
            End If
        Next

        With dt
            For i = 0 To .Rows.Count - 1
                ' Expected balance is the opening balance plus collections minus payments. For
                ' example, with 2 decimals, 100 + 250.46 − 30 gives 320.46.
                .Rows(i).Item("Importe") = Math.Round((.Rows(i).Item("SaldoInicial") + .Rows(i).Item("Cobros")) - .Rows(i).Item("Pagos"), iDecimales)
            Next
        End With

        Return dt
    End Function


#End Region

End Class
