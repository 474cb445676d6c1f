' Builds the HTML cash-count report for one store and till, covering either a given Z closing
' number or, when intZ is 0, the journal rows that have no Z yet as well. It loads DiarioCaja,
' Estadisticas and Auditoria data into a set of DataTables through the Aplicacion helpers: a
' general header row, operations by concept and payment method, returns, income and payments,
' sales by family, VAT breakdown, cancellations, document numbering, per-seller figures, and
' discounts against tariff prices. The document keys of the period are first copied into a
' per-till work table, and the family, VAT, cancellation and promotion queries join on that table,
' so it must be filled before them. Labels then follow the store's Idioma, and every table is
' concatenated into one 18-column HTML layout that the function returns. The function also has
' side effects: when a Z is given it stamps the pending drawer-opening audit rows, and on every
' run it drops and recreates the work table.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Imports System.Data.SqlServerCe

Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Zip
Imports Newtonsoft.Json

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Impresora"

    Private Function ImprimirDeclaracion(ByVal IdClienteSydeRel As Int32, ByVal oTiendaCaja As POSTienda, ByVal intZ As Integer, ByVal dttFP As DataTable, ByVal dttInformeDeclaracion As DataTable, ByVal lngPosicionCintaDeclaracion As Long, ByVal lngPosicionCintaSalida As Long, ByVal sTipo As String, ByVal oVendedor As POSVendedor, ByVal sFechaHora As String) As String

        ' Every query and update in the function runs on this one connection string, which depends
        ' on the client id passed in.
        Dim STRCONEXION As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' DecimalesImporte is read once and used as the number of digits in every Math.Round below
        ' (family percentages, tariff amounts, promotions). The Object returned by ExecuteScalar
        ' is converted implicitly, as happens throughout this function.
        Dim DecimalesImporte As Integer = Aplicacion.ExecuteScalar(STRCONEXION, "SELECT DecimalesImporte FROM Empresa")

        Dim sSQL As String
        Dim dttGeneral As New DataTable
        Dim dttDetalleConceptoFormaDePago As New DataTable
        Dim dttIngresosYPagos As New DataTable
        Dim dttOperacionesFamilias As New DataTable
        Dim dttNumeracionDocumentos As New DataTable
        Dim dttOperacionesVendedores As New DataTable
        Dim dttOperacionesVendedoresTC As New DataTable
        ' The five tables declared without New receive the DataTable returned by a query, so they
        ' do not need an instance of their own.
        Dim dttDevoluciones As DataTable
        Dim dttDesgloseIva As DataTable
        Dim dttAnulacionesDetalle As DataTable
        Dim dttAnulacionesTotal As DataTable
        Dim dttDescuentosYPromociones As New DataTable
        Dim drFila As DataRow

        ' Running sum over every sold line of quantity times either the tariff price or the ticket
        ' price, chosen per line by the 0.05 tolerance test in the tariff loop.
        Dim dblImporteVentaSegunTarifa As Double
        Dim dblImporteTicket As Double
        Dim dttCAJA As DataTable
        Dim dttTIENDA As DataTable
        Dim dttEMPRESA As DataTable


        ' Loop counters. intContador and intContador8 are also passed to TicketMedio, and their
        ' values are read straight after that call as the diner count and the customer operation
        ' count. They are copied into the General row before being reused as loop indexes.
        Dim intContador As Integer
        Dim intContador1 As Integer
        Dim intContador2 As Integer
        Dim intContador3 As Integer
        Dim intContador4 As Integer
        Dim intContador5 As Integer
        Dim intContador6 As Integer
        Dim intContador7 As Integer
        Dim intContador8 As Integer
        Dim strIdioma As String


        ' Passed to TicketMedio and not read again anywhere in this function.
        Dim intCodigoZ As Integer

        ''''
        '''' Impresión
        '''' Crear las tablas que se van a imprimir
        ''''

        '' GENERAL
        With dttGeneral
            ' The General table holds a single row of header figures: timestamps, tape positions,
            ' operation type, Z number, operation and cancellation totals, drawer openings,
            ' average ticket and diners.
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("PosicionCinta", GetType(Long))
            .Columns.Add("PosicionCintaDeclaracion", GetType(Long))
            .Columns.Add("PosicionCintaSalida", GetType(Long))
            .Columns.Add("HoraOperacion", GetType(String))
            .Columns.Add("Operacion", GetType(String))
            .Columns.Add("Z", GetType(Integer))
            .Columns.Add("TotalOperaciones", GetType(Integer))
            .Columns.Add("TotalAnulaciones", GetType(Integer))
            .Columns.Add("AperturaCajon", GetType(Integer))
            .Columns.Add("TicketMedio", GetType(Double))
            .Columns.Add("OperacionesCliente", GetType(Integer))
            .Columns.Add("Comensales", GetType(Integer))
        End With
        ' The row is filled first and only added to the table once the drawer-opening count is
        ' known.
        drFila = dttGeneral.NewRow
        ' These three values come from the server clock at build time. The date printed in the
        ' HTML header comes from sFechaHora instead. HoraOperacion keeps the leading space from
        ' its format string.
        drFila("FechaHoraOperacion") = Format(Now, "dd/MM/yyyy HH:mm:ss")
        drFila("FechaOperacion") = Format(Now, "dd/MM/yyyy")
        drFila("HoraOperacion") = Format(Now, " HH:mm:ss")
        ' PosicionCinta receives the declaration position, so it always equals
        ' PosicionCintaDeclaracion.
        drFila("PosicionCinta") = lngPosicionCintaDeclaracion
        drFila("PosicionCintaDeclaracion") = lngPosicionCintaDeclaracion
        drFila("PosicionCintaSalida") = lngPosicionCintaSalida
        drFila("Operacion") = sTipo
        drFila("Z") = intZ
        ' These are placeholders. They are overwritten with the sums of the per-seller operation
        ' and cancellation counts once dttAux has been processed.
        drFila("TotalOperaciones") = 0
        drFila("TotalAnulaciones") = 0

        ' Called with this store/till and Z, a zero and two empty strings. Afterwards
        ' dblImporteTicket, intContador8 and intContador are read as the average ticket amount,
        ' the customer operations and the diners.
        TicketMedio(IdClienteSydeRel, oTiendaCaja, intZ, 0, "", "", intCodigoZ, dblImporteTicket, intContador8, intContador)
        drFila("TicketMedio") = dblImporteTicket
        drFila("OperacionesCliente") = intContador8
        drFila("Comensales") = intContador

        sSQL = ""
        ' Selects the drawer-opening audit rows of this till that are not yet stamped with a Z.
        ' For store 2, till 1 the key compared is 'T2C1', and only rows whose Codigo is still
        ' empty match.
        sSQL = "Tabla='CAJON' AND CampoClave='T" & oTiendaCaja.NumeroDeTienda & "C" & oTiendaCaja.NumeroDeCaja & "' AND Codigo=''"
        dttCAJA = Aplicacion.ExecuteSQL2DT(STRCONEXION, "SELECT * FROM Auditoria WHERE " & sSQL)
        ' Each matching audit row counts as one drawer opening.
        drFila("AperturaCajon") = dttCAJA.Rows.Count
        ' For a real Z (intZ > 0) the same rows are stamped, for example 'Z: 12' for Z 12. Later
        ' reports therefore no longer match Codigo='' and do not count these openings again. The
        ' count above is taken first, so this report still includes them. With intZ = 0 nothing is
        ' stamped, and the same openings keep being counted.
        If intZ > 0 Then
            Aplicacion.ExecuteSQL(STRCONEXION, "UPDATE Auditoria SET Codigo='Z: " & intZ & "' WHERE  " & sSQL, Nothing)
        End If

        ' The header row is added only now, after AperturaCajon has been set from the audit count.
        dttGeneral.Rows.Add(drFila)
        dttGeneral.TableName = "General"

        ' Lists the distinct concept / payment-method pairs of the period; GROUP BY plays the role
        ' of DISTINCT. When a description or document has no match in the joined tables it becomes
        ' '' rather than NULL.
        sSQL = "SELECT DiarioCaja.ConceptoId, CASE WHEN ConceptosCuentas.Descripcion IS NULL THEN '' ELSE ConceptosCuentas.Descripcion END AS DescripcionConcepto, "
        sSQL = sSQL & "DiarioCaja.FormaDePago, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago "
        sSQL = sSQL & "FROM DiarioCaja "
        sSQL = sSQL & "LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
        sSQL = sSQL & "LEFT OUTER JOIN ConceptosCuentas ON DiarioCaja.ConceptoId = ConceptosCuentas.IdConcepto "
        ' Leaves out rows with Ticket 0 and the concepts CD, ID, X, SU and DE.
        sSQL = sSQL & "WHERE  Tienda={0} AND Caja={1} AND Ticket<>0  AND ConceptoId NOT IN ('CD','ID','X','SU','DE') AND (CodigoZ={2} "
        ' With intZ = 0 the filter becomes (CodigoZ=0 OR CodigoZ is null), so rows not yet
        ' assigned to any Z are counted too. Every period filter below repeats this pattern.
        If intZ = 0 Then sSQL = sSQL & " OR CodigoZ is null "
        sSQL = sSQL & ") "
        sSQL = sSQL & "GROUP BY DiarioCaja.ConceptoId,ConceptosCuentas.Descripcion, "
        sSQL = sSQL & "DiarioCaja.FormaDePago,FormasDePago.DocumentoDePago "
        sSQL = sSQL & "ORDER BY DiarioCaja.ConceptoId, DiarioCaja.FormaDePago "
        ' Fills {0} {1} {2} with store, till and Z. For store 2, till 1, Z 0 this gives Tienda=2
        ' AND Caja=1 … (CodigoZ=0 OR CodigoZ is null).
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)

        ''DETALLE POR CONCEPTO Y FORMA DE PAGO
        dttDetalleConceptoFormaDePago = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)

        With dttDetalleConceptoFormaDePago
            ' The three result columns are added after the query returns; the loop below fills
            ' them row by row.
            .Columns.Add("Cuenta", GetType(Double))
            .Columns.Add("ImporteCobro", GetType(Double))
            .Columns.Add("ImportePago", GetType(Double))

            dttDetalleConceptoFormaDePago.Columns("Cuenta").ReadOnly = False
            dttDetalleConceptoFormaDePago.Columns("ImporteCobro").ReadOnly = False
            dttDetalleConceptoFormaDePago.Columns("ImportePago").ReadOnly = False
        End With


        Dim Auxiliar As DataTable
        Dim strqryAuxiliarCobro As String
        Dim strqryAuxiliarPago As String
        Dim strSQLAuxiliarCobro As String
        Dim strSQLAuxiliarPago As String


        ' This first result in Auxiliar is never read. Inside the loop, Auxiliar is reassigned
        ' before each use.
        Auxiliar = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)


        ' Template for the collection total of one pair. It contains a %Importe% token, which is
        ' replaced by the column name, and {0}–{4} slots for store, till, payment method, concept
        ' and Z. Payment method and concept sit inside quotes, and the CASE expressions turn NULL
        ' sums into 0.
        strqryAuxiliarCobro = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
        strqryAuxiliarCobro &= "FROM DiarioCaja WHERE Tienda={0}  AND Caja={1}  AND Ticket<>0 "
        strqryAuxiliarCobro &= "AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='C' AND (CodigoZ={4} "
        If intZ = 0 Then strqryAuxiliarCobro = strqryAuxiliarCobro & " OR CodigoZ is null "
        strqryAuxiliarCobro = strqryAuxiliarCobro & ") "
        strqryAuxiliarCobro &= "GROUP BY ConceptoId, FormaDePago"

        ' Same template as the collection query, but restricted to payment rows (CobroOPago='P').
        strqryAuxiliarPago = "SELECT ConceptoId, FormaDePago, CASE WHEN COUNT(FormaDePago) IS NULL THEN 0 ELSE COUNT(FormaDePago) END AS Cuenta, CASE WHEN SUM(%Importe%) IS NULL THEN 0 ELSE SUM(%Importe%) END AS Importe "
        strqryAuxiliarPago &= "FROM DiarioCaja "
        strqryAuxiliarPago &= "WHERE  Tienda={0} AND Caja={1} AND Ticket<>0 "
        strqryAuxiliarPago &= "AND FormaDePago='{2}' AND ConceptoId='{3}'   AND CobroOPago='P' AND (CodigoZ={4} "
        If intZ = 0 Then strqryAuxiliarPago = strqryAuxiliarPago & " OR CodigoZ is null "
        strqryAuxiliarPago = strqryAuxiliarPago & ") "
        strqryAuxiliarPago &= "GROUP BY ConceptoId, FormaDePago"

        ' For every pair, all three figures start at 0 so that a pair with no collection rows or
        ' no payment rows still shows zeros. Two queries then fill the figures, and their order
        ' matters because the payment count is added to the collection count.
        For intContador = 0 To dttDetalleConceptoFormaDePago.Rows.Count - 1
            dttDetalleConceptoFormaDePago.Rows(intContador)("Cuenta") = 0
            dttDetalleConceptoFormaDePago.Rows(intContador)("ImporteCobro") = 0
            dttDetalleConceptoFormaDePago.Rows(intContador)("ImportePago") = 0
            ' The finished query is built from the untouched template on each pass, so the
            ' template can be reused for the next pair.
            strSQLAuxiliarCobro = Replace(strqryAuxiliarCobro, "%Importe%", "Importe")
            ' Single quotes inside the payment method and concept are doubled so that each value
            ' stays inside its quoted SQL literal.
            strSQLAuxiliarCobro = String.Format(strSQLAuxiliarCobro, _
                                   oTiendaCaja.NumeroDeTienda, _
                                               oTiendaCaja.NumeroDeCaja, _
                                               Replace(dttDetalleConceptoFormaDePago.Rows(intContador)("FormaDePago").ToString(), "'", "''"), _
                                               Replace(dttDetalleConceptoFormaDePago.Rows(intContador)("ConceptoId").ToString(), "'", "''"), intZ)

            Auxiliar = Aplicacion.ExecuteSQL2DT(STRCONEXION, strSQLAuxiliarCobro)
            If (Not (Auxiliar Is Nothing)) Then
                If Auxiliar.Rows.Count > 0 Then
                    ' Cuenta first takes the number of collection rows of the pair.
                    dttDetalleConceptoFormaDePago.Rows(intContador)("Cuenta") = Auxiliar.Rows(0)("Cuenta")
                    dttDetalleConceptoFormaDePago.Rows(intContador)("ImporteCobro") = Auxiliar.Rows(0)("Importe")
                End If
            End If

            strSQLAuxiliarPago = Replace(strqryAuxiliarPago, "%Importe%", "Importe")
            strSQLAuxiliarPago = String.Format(strSQLAuxiliarPago, _
                                   oTiendaCaja.NumeroDeTienda, _
                                               oTiendaCaja.NumeroDeCaja, _
                                               Replace(dttDetalleConceptoFormaDePago.Rows(intContador)("FormaDePago").ToString(), "'", "''"), _
                                               Replace(dttDetalleConceptoFormaDePago.Rows(intContador)("ConceptoId").ToString(), "'", "''"), intZ)

            Auxiliar = Aplicacion.ExecuteSQL2DT(STRCONEXION, strSQLAuxiliarPago)
            If (Not (Auxiliar Is Nothing)) Then
                If Auxiliar.Rows.Count > 0 Then
                    ' Cuenta uses += to add the number of payment rows, so it ends up as
                    ' collections plus payments: 3 collections and 1 payment give 4. ImportePago,
                    ' by contrast, is a plain assignment.
                    dttDetalleConceptoFormaDePago.Rows(intContador)("Cuenta") += Auxiliar.Rows(0)("Cuenta")
                    dttDetalleConceptoFormaDePago.Rows(intContador)("ImportePago") = Auxiliar.Rows(0)("Importe")
                End If
            End If
        Next

        dttDetalleConceptoFormaDePago.TableName = "DetalleConceptoFormaDePago"

        ''DEVOLUCIONES
        sSQL = "SELECT DiarioCaja.Concepto as Concepto, CASE WHEN FormasDePago.DocumentoDePago IS NULL THEN '' ELSE FormasDePago.DocumentoDePago END AS DocumentoDePago, Importe "
        ' Returns are individual TK journal rows with a negative Importe, listed one by one
        ' without grouping and sorted by Concepto.
        sSQL = sSQL & "FROM DiarioCaja "
        sSQL = sSQL & "LEFT OUTER JOIN FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
        sSQL = sSQL & "WHERE Tienda={0} AND Caja={1} AND ConceptoId='TK' AND Importe<0 AND (CodigoZ={2} "
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = sSQL & "ORDER BY  DiarioCaja.Concepto "

        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)

        dttDevoluciones = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttDevoluciones.TableName = "Devoluciones"

        ''INGRESOS Y PAGOS
        With dttIngresosYPagos
            ' One-row summary table. Income and payments are filled here; the three sales columns
            ' are filled later from the family totals.
            .Columns.Add("ImporteIngresos", GetType(Double))
            .Columns.Add("ImportePagos", GetType(Double))
            .Columns.Add("ImporteVentaNeto", GetType(Double))
            .Columns.Add("ImporteVentaImpuestos", GetType(Double))
            .Columns.Add("ImporteVentaTotal", GetType(Double))
            .Columns("ImporteIngresos").ReadOnly = False
            .Columns("ImportePagos").ReadOnly = False
            .Columns("ImporteVentaNeto").ReadOnly = False
            .Columns("ImporteVentaImpuestos").ReadOnly = False
            .Columns("ImporteVentaTotal").ReadOnly = False
            .Columns.Add("ImporteDeficit", GetType(Double))
            .Columns.Add("ImporteSuperavit", GetType(Double))
        End With

        ' The sales columns start at 0 and are only replaced once the family query has run.
        drFila = dttIngresosYPagos.NewRow
        drFila("ImporteVentaNeto") = 0
        drFila("ImporteVentaImpuestos") = 0
        drFila("ImporteVentaTotal") = 0

        ' Ingresos
        sSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Ingresos FROM DiarioCaja "
        ' Income is the sum of all collection rows except the SU and X concepts. Unlike the detail
        ' query, this one has no Ticket<>0 condition, so rows with Ticket 0 are included.
        sSQL = sSQL & "WHERE CobroOPago='C' AND ConceptoId<>'SU'  AND Tienda={0} AND Caja={1}  AND ConceptoId<>'X' AND (CodigoZ={2} "
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)

        ' Because of the CASE in the query, the scalar is 0 rather than NULL when nothing matches.
        drFila("ImporteIngresos") = Aplicacion.ExecuteScalar(STRCONEXION, sSQL)

        ' Pagos
        sSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS Pagos FROM DiarioCaja "
        ' Payments sum the P rows, excluding the SF, X and DE concepts.
        sSQL = sSQL & "WHERE CobroOPago='P' AND ConceptoID <>'SF' AND ConceptoId<>'X' AND ConceptoId <>'DE'  AND Tienda={0} AND Caja={1} AND (CodigoZ={2}"
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)

        drFila("ImportePagos") = Aplicacion.ExecuteScalar(STRCONEXION, sSQL)
        'carga el superavit y el déficit. La variable es un parametro que entra en la rutina
        drFila("ImporteSuperavit") = 0
        drFila("ImporteDeficit") = 0
        ' A Nothing or empty declaration table leaves both values at 0.
        If Not (dttInformeDeclaracion Is Nothing) Then
            If dttInformeDeclaracion.Rows.Count > 0 Then
                For i As Integer = 0 To dttInformeDeclaracion.Rows.Count - 1
                    ' Every SU row adds to the surplus and every DE row adds to the deficit; rows
                    ' with other concepts are ignored. Two SU rows of 2.50 and 1.00 give a surplus
                    ' of 3.50.
                    If dttInformeDeclaracion.Rows(i)("ConceptoId") = "SU" Then
                        drFila("ImporteSuperavit") += dttInformeDeclaracion.Rows(i)("Importe")
                    End If
                    If dttInformeDeclaracion.Rows(i)("ConceptoId") = "DE" Then
                        drFila("ImporteDeficit") += dttInformeDeclaracion.Rows(i)("Importe")
                    End If
                Next
            End If
        End If

        dttIngresosYPagos.Rows.Add(drFila)
        dttIngresosYPagos.TableName = "IngresosYPagos"

        ''Operaciones por familia

        ' Crear la tabla temporal donde se van a guardar el tipo de documento, los 
        '   numeros de factura, las tiendas y las cajas asociadas a cada declaracion

        Dim strNombreTablaTemporalDocumentos As String
        ' The work table name depends on store and till, for example TmpImpresionEstadisticasT2C1.
        ' Reports for different tills use different tables, while reports for the same till share
        ' one.
        strNombreTablaTemporalDocumentos = "TmpImpresionEstadisticasT" & oTiendaCaja.NumeroDeTienda & "C" & oTiendaCaja.NumeroDeCaja

        ' Crear la tabla temporal 
        Try
            ' Any error from the DROP is swallowed, for example when the table does not exist yet
            ' on the first run.
            sSQL = "DROP TABLE " & strNombreTablaTemporalDocumentos
            Aplicacion.ExecuteSQL(STRCONEXION, sSQL, Nothing)
        Catch ex As Exception

        End Try
        Try
            ' The six columns are exactly the key used later to join Estadisticas lines to the
            ' documents of this period. Any error from the CREATE is also swallowed.
            sSQL = "CREATE TABLE " & strNombreTablaTemporalDocumentos & " (Ticket int, Tienda int, Caja int, ConceptoId nvarchar(4),Serie nvarchar(3),Año int)"
            Aplicacion.ExecuteSQL(STRCONEXION, sSQL, Nothing)
        Catch ex As Exception

        End Try
        'Cargar los numeros de factura, las tiendas y las cajas
        sSQL = "INSERT INTO " & strNombreTablaTemporalDocumentos & " (Ticket, Tienda, Caja, ConceptoId,Serie,Año)"

        ' Inserts one row per distinct document key: ticket, store, till, concept, series and year
        ' of Fecha. Only TK and FC rows of this Z (plus unassigned rows when intZ is 0) are taken.
        ' A key that appears on several journal rows is inserted once because of the GROUP BY.
        sSQL = sSQL & " (SELECT Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha) As Año "
        sSQL = sSQL & " FROM DiarioCaja"
        sSQL = sSQL & " WHERE ConceptoId IN ('TK', 'FC')  AND Tienda = {0} AND Caja = {1} AND (CodigoZ = {2} "
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = sSQL & " GROUP BY Ticket, Tienda, Caja, ConceptoId,Serie,DATEPART(year,Fecha))"

        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)
        ' This insert has to run before the family, cancellation, VAT and tariff queries. Those
        ' queries read Estadisticas only through this table, which is what restricts them to the
        ' documents of this period.
        Aplicacion.ExecuteSQL(STRCONEXION, sSQL, Nothing)


        ' Groups sales by family. The net amount is ImporteFactura, taxes are ImporteIva plus
        ' ImporteRecargoEquivalencia, and Importe is the sum of both. Cuenta is the sum of
        ' Cantidad, which is units sold, not the number of lines.
        sSQL = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteVentaNeto,"
        sSQL = sSQL & "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteVentaImpuestos,"
        sSQL = sSQL & "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe,"
        sSQL = sSQL & "Estadisticas.Familia, FamiliasDeArticulos.Descripcion AS DescripcionFamilia,"
        sSQL = sSQL & "SUM(Estadisticas.Cantidad) AS Cuenta "
        sSQL = sSQL & " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporalDocumentos
        sSQL = sSQL & " ON " & strNombreTablaTemporalDocumentos & ".Ticket = Estadisticas.NumeroDeFactura AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Tienda = Estadisticas.NumeroDeTienda AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Caja = Estadisticas.NumeroDeCaja AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".ConceptoId = Estadisticas.TipoDocumento AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Serie = Estadisticas.Serie And "
        ' The year of FechaFactura must equal the Año stored in the work table. That year,
        ' together with ticket, store, till, type and series, identifies a document.
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Año = DATEPART(year,Estadisticas.FechaFactura)"

        ' The LEFT join keeps families that have no FamiliasDeArticulos row; their
        ' DescripcionFamilia is then NULL.
        sSQL = sSQL & " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "
        sSQL = sSQL & " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
        ' Families are listed from highest to lowest net sales.
        sSQL = sSQL & " GROUP BY Estadisticas.Familia, FamiliasDeArticulos.Descripcion  ORDER BY ImporteVentaNeto DESC"

        dttOperacionesFamilias = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttOperacionesFamilias.TableName = "OperacionesFamilias"

        ' The summary sales figures are the column sums of the family table, so they only cover
        ' lines that reached Estadisticas through the work table.
        If (Not (dttOperacionesFamilias Is Nothing)) AndAlso dttOperacionesFamilias.Rows.Count > 0 Then
            dttIngresosYPagos.Rows(0)("ImporteVentaNeto") = dttOperacionesFamilias.Compute("SUM(ImporteVentaNeto)", "")
            dttIngresosYPagos.Rows(0)("ImporteVentaImpuestos") = dttOperacionesFamilias.Compute("SUM(ImporteVentaImpuestos)", "")
            dttIngresosYPagos.Rows(0)("ImporteVentaTotal") = dttOperacionesFamilias.Compute("SUM(Importe)", "")
        Else
            dttIngresosYPagos.Rows(0)("ImporteVentaNeto") = 0
            dttIngresosYPagos.Rows(0)("ImporteVentaImpuestos") = 0
            dttIngresosYPagos.Rows(0)("ImporteVentaTotal") = 0

        End If


        Dim dblImporteVenta As Double
        ' The total including taxes is the base for each family's share of sales.
        dblImporteVenta = dttIngresosYPagos.Rows(0)("ImporteVentaTotal")

        ' Calculo del porcentaje que representa la venta de cada familia sobre el total
        With dttOperacionesFamilias
            .Columns.Add("PorcentajeSobreVentas", GetType(Double))
            For intContador3 = 0 To .Rows.Count - 1
                ' The share is 100 / total × family Importe, rounded to DecimalesImporte digits.
                ' With a total of 200 and a family of 50 the result is 25. A total of 0 yields 0
                ' instead of an infinite value.
                .Rows(intContador3)("PorcentajeSobreVentas") = If(dblImporteVenta = 0, 0, Math.Round(100 / dblImporteVenta * .Rows(intContador3)("Importe"), DecimalesImporte))
            Next
        End With

        'Obtener el detalle de las anulaciones
        sSQL = "SELECT Estadisticas.NumeroDeFactura as Ticket, Estadisticas.CodigoDeArticulo as Articulo,"
        ' Cancellation detail: every Estadisticas line of the period's documents with negative
        ' Cantidad, listed one by one, with its amount including VAT and surcharge, in invoice
        ' date order.
        sSQL = sSQL & " Estadisticas.Cantidad as Cantidad, (Estadisticas.ImporteFactura+Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) as Importe "
        sSQL = sSQL & " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporalDocumentos
        sSQL = sSQL & " ON " & strNombreTablaTemporalDocumentos & ".Ticket = Estadisticas.NumeroDeFactura AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Tienda = Estadisticas.NumeroDeTienda AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Caja = Estadisticas.NumeroDeCaja AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".ConceptoId = Estadisticas.TipoDocumento AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Serie = Estadisticas.Serie And "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
        sSQL = sSQL & " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND Estadisticas.Cantidad<0"
        sSQL = sSQL & " ORDER BY Estadisticas.FechaFactura"

        dttAnulacionesDetalle = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttAnulacionesDetalle.TableName = "AnulacionesDetalle"

        'Obtener el total de las anulaciones
        sSQL = "SELECT CASE WHEN SUM(Estadisticas.Cantidad) IS NULL THEN 0 ELSE SUM(Estadisticas.Cantidad) END AS Cantidad, "
        ' Same filter as the detail, aggregated into a single row holding the total quantity
        ' (negative) and total amount. The CASE expressions give 0 when there are no
        ' cancellations.
        sSQL = sSQL & " CASE WHEN SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura +Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS Importe"
        sSQL = sSQL & " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporalDocumentos
        sSQL = sSQL & " ON " & strNombreTablaTemporalDocumentos & ".Ticket = Estadisticas.NumeroDeFactura AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Tienda = Estadisticas.NumeroDeTienda AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Caja = Estadisticas.NumeroDeCaja AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".ConceptoId = Estadisticas.TipoDocumento AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Serie = Estadisticas.Serie And "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
        sSQL = sSQL & " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))  AND Estadisticas.Cantidad<0 "
        sSQL = sSQL & " ORDER BY Importe DESC"

        dttAnulacionesTotal = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttAnulacionesTotal.TableName = "AnulacionesTotal"


        ''Desglose de IVA
        sSQL = "SELECT CASE WHEN SUM(Estadisticas.ImporteFactura) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura) END AS ImporteBase,"
        ' VAT breakdown: base, tax and total amounts grouped by the pair TipoIva / PorcentajeIva.
        sSQL = sSQL & "CASE WHEN SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteImpuestos,"
        sSQL = sSQL & "CASE WHEN SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) IS NULL THEN 0 ELSE SUM(Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia) END AS ImporteTotal,"
        sSQL = sSQL & "Estadisticas.TipoIva, Estadisticas.PorcentajeIva "
        sSQL = sSQL & " FROM  Estadisticas INNER JOIN " & strNombreTablaTemporalDocumentos
        sSQL = sSQL & " ON  " & strNombreTablaTemporalDocumentos & ".Ticket = Estadisticas.NumeroDeFactura AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Tienda = Estadisticas.NumeroDeTienda AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Caja = Estadisticas.NumeroDeCaja AND "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".ConceptoId = Estadisticas.TipoDocumento AND  "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Serie = Estadisticas.Serie And "
        sSQL = sSQL & strNombreTablaTemporalDocumentos & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
        sSQL = sSQL & " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC'))"
        sSQL = sSQL & " GROUP BY Estadisticas.TipoIva, Estadisticas.PorcentajeIva "
        dttDesgloseIva = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttDesgloseIva.TableName = "DesgloseIva"



        'Numero de documentos 
        sSQL = "SELECT ('T' + cast(Tienda as nvarchar(10)) + 'C' + cast(Caja as nvarchar(10))) AS Origen, ConceptoId as Concepto, CASE WHEN MIN(Ticket) IS NULL THEN 0 ELSE MIN(Ticket) END AS NumeroInicial, CASE WHEN MAX(Ticket) IS NULL THEN 0 ELSE MAX(Ticket) END AS NumeroFinal "
        ' First and last ticket number per concept. Origen is built like T2C1. Since the query is
        ' limited to one store and till, it yields at most one row per concept.
        sSQL = sSQL & "FROM DiarioCaja WHERE ConceptoId IN ('TK', 'FC') AND  Tienda={0}  AND Caja={1}  AND (CodigoZ={2} "
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "

        sSQL = sSQL & "GROUP BY Tienda,Caja,ConceptoId"
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)
        dttNumeracionDocumentos = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttNumeracionDocumentos.TableName = "NumeracionDocumentos"

        ''Detalle empleado tienda/caja 
        sSQL = "SELECT DiarioCaja.Vendedor,Nombre FROM DiarioCaja LEFT JOIN Vendedores ON DiarioCaja.Vendedor = Vendedores.Vendedor"

        ' Lists the sellers found on this period's journal rows with a nonzero ticket. The LEFT
        ' join keeps sellers missing from Vendedores, whose Nombre is then NULL.
        sSQL = sSQL & " WHERE  DiarioCaja.Tienda = {0}  And Caja = {1}  AND Ticket <> 0  And (CodigoZ = {2}"
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = sSQL & " GROUP BY DiarioCaja.Vendedor,Nombre"

        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)
        dttOperacionesVendedores = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttOperacionesVendedores.TableName = "OperacionesVendedores"

        With dttOperacionesVendedores
            ' The four figure columns are created and set to 0. The loop that runs once dttAux is
            ' loaded overwrites all of them.
            .Columns.Add("Operaciones", GetType(Integer))
            .Columns.Add("TotalAnulaciones", GetType(Integer))
            .Columns.Add("ImporteTotal", GetType(Double))
            .Columns.Add("ImporteTotalConIva", GetType(Double))
            For intContador1 = 0 To .Rows.Count - 1
                .Rows(intContador1)("Operaciones") = 0
                .Rows(intContador1)("TotalAnulaciones") = 0
                .Rows(intContador1)("ImporteTotal") = 0
                .Rows(intContador1)("ImporteTotalConIva") = 0
            Next
        End With

        '''''''
        sSQL = "SELECT Estadisticas.Vendedor as Vendedor,Vendedores.Nombre as Nombre,Estadisticas.NumeroDeTienda as Tienda, Estadisticas.NumeroDeCaja as Caja,"
        ' One row per seller, store and till that appears on Estadisticas lines joined to this
        ' till's journal rows for the period, with the store name added from Tiendas.
        sSQL = sSQL & " Tiendas.Nombre as NombreTienda"
        sSQL = sSQL & " FROM Estadisticas INNER JOIN DiarioCaja ON DiarioCaja.Ticket=Estadisticas.NumeroDeFactura "
        sSQL = sSQL & " AND DiarioCaja.ConceptoId = Estadisticas.TipoDocumento AND DiarioCaja.Serie = Estadisticas.Serie"
        sSQL = sSQL & " AND DATEPART(year,DiarioCaja.Fecha) = DATEPART(year,Estadisticas.FechaFactura) AND DiarioCaja.Caja=Estadisticas.NumeroDeCaja"
        sSQL = sSQL & " AND DiarioCaja.Caja=Estadisticas.NumeroDeCaja AND DiarioCaja.Tienda=Estadisticas.NumeroDeTienda"
        sSQL = sSQL & " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
        sSQL = sSQL & " LEFT JOIN Tiendas ON Estadisticas.NumeroDeTienda = Tiendas.NumeroDeTienda"
        sSQL = sSQL & " WHERE  DiarioCaja.Tienda = {0}  And Caja = {1}  AND Ticket <> 0  And (CodigoZ = {2}"
        If intZ = 0 Then
            sSQL = sSQL & " OR CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        sSQL = sSQL & " GROUP BY Estadisticas.Vendedor,Vendedores.Nombre,Estadisticas.NumeroDeTienda,Estadisticas.NumeroDeCaja,Tiendas.Nombre"

        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)
        dttOperacionesVendedoresTC = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)
        dttOperacionesVendedoresTC.TableName = "OperacionesVendedoresTC"

        With dttOperacionesVendedoresTC
            ' Same zeroed figure columns as on the per-seller table, filled later from dttAux
            ' using seller, store and till.
            .Columns.Add("Operaciones", GetType(Integer))
            .Columns.Add("TotalAnulaciones", GetType(Integer))
            .Columns.Add("ImporteTotal", GetType(Double))
            .Columns.Add("ImporteTotalConIva", GetType(Double))
            For intContador1 = 0 To .Rows.Count - 1
                .Rows(intContador1)("Operaciones") = 0
                .Rows(intContador1)("TotalAnulaciones") = 0
                .Rows(intContador1)("ImporteTotal") = 0
                .Rows(intContador1)("ImporteTotalConIva") = 0
            Next
        End With
        ''''''''''''
        sSQL = "SELECT NumeroDeTienda as Tienda,NumeroDeCaja as Caja,CONVERT(datetime, CONVERT(nvarchar(8), FechaFactura, 112),103) as Fecha,NumeroDeFactura as Ticket,"
        ' Total is ImporteFactura, and TotalConIva adds ImporteIva only, without
        ' ImporteRecargoEquivalencia, which every other section does include.
        sSQL = sSQL & " Estadisticas.Vendedor as Vendedor,SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS Total, SUM(CASE WHEN ImporteIva IS NULL THEN 0 ELSE ImporteIva END)+ SUM(CASE WHEN ImporteFactura IS NULL THEN 0 ELSE ImporteFactura END) AS TotalConIva"
        ' The subquery reduces DiarioCaja to distinct document keys with their CodigoZ and day.
        ' Converting the date to style 112 (yyyymmdd) drops the time, so a document with several
        ' journal rows joins only once per day.
        sSQL = sSQL & " FROM Estadisticas INNER JOIN (SELECT ConceptoId,Tienda,Caja,Ticket,Serie ,CodigoZ,CONVERT(datetime, CONVERT(nvarchar(8), Fecha, 112),103) as Fecha1"
        sSQL = sSQL & "        FROM DiarioCaja GROUP BY Tienda,Caja,Ticket,ConceptoId,Serie,CodigoZ,CONVERT(datetime, CONVERT(nvarchar(8), Fecha, 112),103)) t1 ON "
        sSQL = sSQL & " t1.Ticket=Estadisticas.NumeroDeFactura "
        sSQL = sSQL & " AND t1.ConceptoId = Estadisticas.TipoDocumento AND t1.Serie = Estadisticas.Serie "
        sSQL = sSQL & " AND DATEPART(year,t1.Fecha1) = DATEPART(year,Estadisticas.FechaFactura) AND t1.Caja=Estadisticas.NumeroDeCaja"
        sSQL = sSQL & " AND t1.Tienda = Estadisticas.NumeroDeTienda"
        sSQL = sSQL & " LEFT JOIN Vendedores ON Estadisticas.Vendedor = Vendedores.Vendedor"
        sSQL = sSQL & " WHERE  Estadisticas.NumeroDeTienda = {0}  AND Caja = {1} "
        sSQL = sSQL & " AND t1.Ticket <> 0  And (t1.CodigoZ = {2}"
        If intZ = 0 Then
            sSQL = sSQL & " OR t1.CodigoZ is null "
        End If
        sSQL = sSQL & ") "
        ' dttAux holds one row per document (store, till, day, number, seller) with its two
        ' totals. It is the only source for every per-seller figure below.
        sSQL = sSQL & " GROUP BY NumeroDeTienda,NumeroDeCaja,CONVERT(datetime, CONVERT(nvarchar(8), FechaFactura, 112),103),NumeroDeFactura,Estadisticas.Vendedor"
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)
        Dim dttAux As DataTable
        dttAux = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)

        With dttOperacionesVendedores
            For intContador2 = 0 To .Rows.Count - 1
                ' The seller value is inserted unquoted into the Compute filter, so it is parsed
                ' as a numeric literal. A seller whose documents total 10, −4 and 6 gets 3
                ' operations, 1 cancellation and an ImporteTotal of 12. SUM returns DBNull when
                ' the seller has no matching documents.
                .Rows(intContador2)("Operaciones") = dttAux.Compute("Count(Ticket)", "Vendedor=" & .Rows(intContador2)("Vendedor"))
                .Rows(intContador2)("TotalAnulaciones") = dttAux.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intContador2)("Vendedor"))
                .Rows(intContador2)("ImporteTotal") = dttAux.Compute("SUM(Total)", "Vendedor=" & .Rows(intContador2)("Vendedor"))
                .Rows(intContador2)("ImporteTotalConIva") = dttAux.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intContador2)("Vendedor"))
            Next
        End With
        ' The header totals are the sums over all sellers, so they can only be taken after the
        ' loop above has filled the per-seller counts.
        dttGeneral.Rows(0)("TotalOperaciones") = dttOperacionesVendedores.Compute("SUM(Operaciones)", "")
        dttGeneral.Rows(0)("TotalAnulaciones") = dttOperacionesVendedores.Compute("SUM(TotalAnulaciones)", "")


        With dttOperacionesVendedoresTC
            For intContador5 = 0 To .Rows.Count - 1
                ' Same calculation as per seller, but the filter also requires Tienda and Caja,
                ' which yields figures per seller within each store/till pair.
                .Rows(intContador5)("Operaciones") = dttAux.Compute("Count(Ticket)", "Vendedor=" & .Rows(intContador5)("Vendedor") & " AND Tienda=" & .Rows(intContador5)("Tienda") & " AND Caja=" & .Rows(intContador5)("Caja"))
                .Rows(intContador5)("TotalAnulaciones") = dttAux.Compute("Count(Ticket)", "Total<0 AND Vendedor=" & .Rows(intContador5)("Vendedor") & " AND Tienda=" & .Rows(intContador5)("Tienda") & " AND Caja=" & .Rows(intContador5)("Caja"))
                .Rows(intContador5)("ImporteTotal") = dttAux.Compute("SUM(Total)", "Vendedor=" & .Rows(intContador5)("Vendedor") & " AND Tienda=" & .Rows(intContador5)("Tienda") & " AND Caja=" & .Rows(intContador5)("Caja"))
                .Rows(intContador5)("ImporteTotalConIva") = dttAux.Compute("SUM(TotalConIva)", "Vendedor=" & .Rows(intContador5)("Vendedor") & " AND Tienda=" & .Rows(intContador5)("Tienda") & " AND Caja=" & .Rows(intContador5)("Caja"))
            Next
        End With
        '-------------------------------------------------------------------

        ''''''
        '' DESCUENTOS Y PROMOCIONES
        With dttDescuentosYPromociones
            ' One-row table comparing actual sales with what the same lines would cost at tariff
            ' prices.
            .Columns.Add("ImporteVenta", GetType(Double))
            .Columns.Add("ImporteSegunTarifa", GetType(Double))
            .Columns.Add("ImportePromociones", GetType(Double))
            .Columns.Add("PorcentajeSobreVentas", GetType(Double))
        End With

        drFila = dttDescuentosYPromociones.NewRow
        ' Actual sales are the family total including taxes.
        drFila("ImporteVenta") = dttIngresosYPagos.Rows(0)("ImporteVentaTotal")

        Dim DataTableAuxListadoDeTickets As DataTable
        ' Takes every sold line of the period's documents, deriving a unit Precio = (net + VAT +
        ' surcharge) / Cantidad rounded to 2 decimals. The cantidad<>0 filter keeps the division
        ' away from zero.
        sSQL = "SELECT NumeroDeFactura,CodigoDeArticulo,CodigoDeCliente,Cantidad, round((Estadisticas.ImporteFactura + Estadisticas.ImporteIva + Estadisticas.ImporteRecargoEquivalencia)/Estadisticas.Cantidad,2) as Precio "
        sSQL = sSQL & " FROM  Estadisticas INNER JOIN "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & " ON "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".Ticket = Estadisticas.NumeroDeFactura AND "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".Tienda = Estadisticas.NumeroDeTienda AND  "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".Caja = Estadisticas.NumeroDeCaja AND  "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".ConceptoId = Estadisticas.TipoDocumento AND  "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".Serie = Estadisticas.Serie And "
        sSQL &= strNombreTablaTemporalDocumentos
        sSQL = sSQL & ".Año = DATEPART(year,Estadisticas.FechaFactura)"
        sSQL = sSQL & " LEFT OUTER JOIN FamiliasDeArticulos ON Estadisticas.Familia = FamiliasDeArticulos.CodigoDeFamilia "
        sSQL = sSQL & " WHERE  (Estadisticas.TipoDocumento IN ('TK', 'FC')) AND estadisticas.cantidad<>0"
        sSQL = String.Format(sSQL, oTiendaCaja.NumeroDeTienda, oTiendaCaja.NumeroDeCaja, intZ)

        DataTableAuxListadoDeTickets = Aplicacion.ExecuteSQL2DT(STRCONEXION, sSQL)

        dblImporteVentaSegunTarifa = 0
        ' If the query returns Nothing, the tariff amount stays 0, and so do the promotions and
        ' their percentage.
        If (Not (DataTableAuxListadoDeTickets Is Nothing)) Then
            ''Obtenemos el Precio definido en un artículo  para un Cliente/Tienda
            For intContador4 = 0 To DataTableAuxListadoDeTickets.Rows.Count - 1
                ' The value returned by PrecioTarifa for the article, rounded to DecimalesImporte
                ' digits, is the tariff price the ticket price is compared against.
                Dim dbTarifa As Double = Math.Round(PrecioTarifa(IdClienteSydeRel, oTiendaCaja, DataTableAuxListadoDeTickets.Rows(intContador4)("CodigoDeArticulo")), DecimalesImporte)
                ' A NULL unit price is stored as 0 so that the arithmetic below does not fail on
                ' DBNull.
                If DataTableAuxListadoDeTickets.Rows(intContador4)("Precio") Is DBNull.Value Then
                    DataTableAuxListadoDeTickets.Rows(intContador4)("Precio") = 0
                End If
                ' If the ticket price differs from the tariff by more than 0.05, the line counts
                ' at tariff price; otherwise it counts at its own price. With a tariff of 10.00
                ' and 3 units, a sale at 8.00 adds 30.00, while a sale at 9.98 adds 29.94.
                ' Negative quantities reduce the sum.
                If Math.Abs(dbTarifa - DataTableAuxListadoDeTickets.Rows(intContador4)("Precio")) > 0.05 Then
                    dblImporteVentaSegunTarifa = dblImporteVentaSegunTarifa + Math.Round(dbTarifa * DataTableAuxListadoDeTickets.Rows(intContador4)("Cantidad"), DecimalesImporte)
                Else
                    dblImporteVentaSegunTarifa = dblImporteVentaSegunTarifa + Math.Round(DataTableAuxListadoDeTickets.Rows(intContador4)("Precio") * DataTableAuxListadoDeTickets.Rows(intContador4)("Cantidad"), DecimalesImporte)
                End If
            Next
        End If


        drFila("ImporteSegunTarifa") = dblImporteVentaSegunTarifa
        ' Promotions are the tariff amount minus actual sales: a tariff amount of 130 with sales
        ' of 117 gives 13. The percentage is 100 / 130 × 13 = 10, and a tariff amount of 0 gives a
        ' percentage of 0.
        drFila("ImportePromociones") = Math.Round(dblImporteVentaSegunTarifa - drFila("ImporteVenta"), DecimalesImporte)
        If dblImporteVentaSegunTarifa = 0 Then
            drFila("PorcentajeSobreVentas") = 0
        Else
            drFila("PorcentajeSobreVentas") = Math.Round(100 / dblImporteVentaSegunTarifa * drFila("ImportePromociones"), DecimalesImporte)
        End If

        dttDescuentosYPromociones.Rows.Add(drFila)
        dttDescuentosYPromociones.TableName = "DescuentosPromociones"

        ' The header later reads Rows(0) of both tables, so the store and the company must each
        ' return at least one row.
        dttTIENDA = Aplicacion.ExecuteSQL2DT(STRCONEXION, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & oTiendaCaja.NumeroDeTienda)
        dttEMPRESA = Aplicacion.ExecuteSQL2DT(STRCONEXION, "SELECT * FROM Empresa")
        ' The store's Idioma selects the label language. A value matching no Case, NULL included,
        ' keeps the Spanish defaults below.
        strIdioma = Aplicacion.ExecuteScalar(STRCONEXION, "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & oTiendaCaja.NumeroDeTienda)

        ' Spanish default labels. Each language branch overwrites the labels it assigns, and any
        ' label a branch leaves unassigned keeps its value from here.
        Dim strTitulo As String = "Arqueo de caja"
        Dim strImporte As String = "Importe"
        Dim strTotal As String = "Total"
        Dim strDocumento As String = "Documento"
        Dim strDeclaracion As String = "Declaración de fondos"
        Dim strFormaPago As String = "Forma de pago"
        Dim strSaldoInicial As String = "Inicial"
        Dim strSaldo As String = "Saldo"
        Dim strDeclaracionSaldo As String = "Declarado"
        Dim strIngresos As String = "Cobros"
        Dim strPagos As String = "Pagos"
        Dim strOperacionesPorFormaPago As String = "Operaciones por forma de pago"
        Dim strConcepto As String = "Concepto"
        Dim strOperaciones As String = "Operaciones"
        Dim strVentaDetalleFamilias As String = "Venta detalle por familias (IVA no incluido)"
        Dim strFamilia As String = "Familia"
        Dim strCantidad As String = "Unidades"
        Dim strPorcentaje As String = "% S/ventas"
        Dim strDesgloseIva As String = "Desglose de Iva"
        Dim strImpuesto As String = "Impuesto"
        Dim strBase As String = "Base"
        Dim strDevoluciones As String = "Devoluciones"
        Dim strPorArticulo As String = "por artículo"
        Dim strTicket As String = "Ticket"
        Dim strArticulo As String = "Artículo"
        Dim strOperacionesPorEmpleado As String = "Operaciones por empleado"
        Dim strAnulaciones As String = "Anulaciones"
        Dim strTiendaCaja As String = " Tienda - Caja"
        Dim strTienda As String = "Tienda"
        Dim strCaja As String = "Caja"
        Dim strEmpleadoCaja As String = "Empleado"
        Dim strImpuestos As String = "Impuestos"
        Dim strDescuentosPromociones As String = "Descuentos y Promociones % S/Ventas"
        Dim strTotalesIngresosPagos As String = "Totales Ingresos y Pagos"
        Dim strIngreso As String = "Ingresos"
        Dim strSuperavit As String = "Superávit"
        Dim strDeficit As String = "Déficit"
        Dim strVentas As String = "Ventas"
        Dim stStrVentasImpuestos As String = "Ventas impuestos incluidos"
        Dim strNumeracionDocumentosVentas As String = "Numeración de documentos de venta"
        Dim strSalidaFondos As String = "Salida de fondos"
        Dim strUltimo As String = "Final"
        Dim strMedio As String = "Medio"

        ' INICIO INTERNACIONALIZACION

        Select Case strIdioma

            ' Catalan labels.
            Case "CA"

                strDeclaracion = "Declaració de fons"
                strImporte = "Import"
                strTotal = "Total"
                strTitulo = "Arqueig de caixa"
                strEmpleadoCaja = "Empleat"
                strFormaPago = "Forma de pagament"
                strSaldoInicial = "Inicial"
                strSaldo = "Saldo"
                strDeclaracionSaldo = "Declarat"
                strIngresos = "Cobraments"
                strPagos = "Pagaments"
                strOperacionesPorFormaPago = "Operacions per forma de pagament"
                strConcepto = "Concepte"
                strOperaciones = "Operacions"
                strVentaDetalleFamilias = "Venda detall per families (IVA no inclòs)"
                strFamilia = "Familia"
                strCantidad = "Unitats"
                strPorcentaje = "% S/vendes"
                strDesgloseIva = "Desglòs d' Iva"
                strImpuesto = "Impost"
                strBase = "Base"
                strDevoluciones = "Devolucions"
                strPorArticulo = "per artícle"
                strTicket = "Ticket"
                strArticulo = "Artícle"
                strOperacionesPorEmpleado = "Operacions per empleat"
                strAnulaciones = "Anul.lacions"
                strTiendaCaja = "Botiga - Caixa"
                strTienda = "Botiga"
                strCaja = "Caixa"
                strImpuestos = "Impostos"
                strDescuentosPromociones = "Descomptes i Promocions % S/Vendes"
                strTotalesIngresosPagos = "Totals Ingressos y Pagaments"
                strIngreso = "Ingressos"
                strSuperavit = "Superávit"
                strDeficit = "Déficit"
                strVentas = "Vendes"
                stStrVentasImpuestos = "Vendes impostos inclosos"
                strNumeracionDocumentosVentas = "Numeració de documents de venda"
                strSalidaFondos = "Sortida de fons"
                strUltimo = "Final"
                strMedio = "Mig"

            ' English labels.
            Case "EN"

                strDeclaracion = "Statement of funds"
                strImporte = "Amount"
                strTotal = "Total"
                strTitulo = "Cash Count"
                strEmpleadoCaja = "Employee"
                strFormaPago = "Payment"
                strSaldoInicial = "Initial"
                strSaldo = "Balance"
                strDeclaracionSaldo = "Declaration"
                strIngresos = "In"
                strPagos = "Out"
                strOperacionesPorFormaPago = "Operations by payment concept"
                strConcepto = "Concept"
                strOperaciones = "Operations"
                strVentaDetalleFamilias = "Sale detail by categories (taxes non included)"
                strFamilia = "Category"
                strCantidad = "Quantity"
                strPorcentaje = "% On sale"
                strDesgloseIva = "Breakdown of taxes"
                strImpuesto = "Tax"
                strBase = "Base"
                strDevoluciones = "Returns"
                strPorArticulo = "per item"
                strTicket = "Receipt"
                strArticulo = "Item"
                strOperacionesPorEmpleado = "Operations by employee"
                strAnulaciones = "Cancellations"
                strTiendaCaja = "Store - POS"
                strTienda = "Store"
                strCaja = "POS"
                strImpuestos = "Taxes"
                strDescuentosPromociones = "Discounts and promotions % on Sale"
                strTotalesIngresosPagos = "Total receipts and payments"
                strIngreso = "Receipts"
                strSuperavit = "Surplus"
                strDeficit = "Déficit"
                strVentas = "Sales"
                stStrVentasImpuestos = "Sales with taxes"
                strNumeracionDocumentosVentas = "Numbers of sale documents"
                strSalidaFondos = "OutCash"
                strUltimo = "Last"
                strMedio = "Average"

            ' French labels.
            Case "FR"

                strDeclaracion = "Déclaration de fonds"
                strImporte = "Montant"
                strTotal = "Total"
                strTitulo = "Comptage de caisse"
                strEmpleadoCaja = "Employé"
                strFormaPago = "Paiement"
                strSaldoInicial = "Initial"
                strSaldo = "Montant"
                strDeclaracionSaldo = "Declaration"
                strIngresos = "Frais"
                strPagos = "Paiements"
                strOperacionesPorFormaPago = "Operations concept / paiement"
                strConcepto = "Concept"
                strOperaciones = "Operations"
                strVentaDetalleFamilias = "Familles vente detail (HT)"
                strFamilia = "Famille"
                strCantidad = "Quantité"
                strPorcentaje = "%/Ventes"
                strDesgloseIva = "Detail de la TVA"
                strImpuesto = "TVA"
                strBase = "HT"
                strDevoluciones = "Resultats"
                strPorArticulo = "par produit"
                strTicket = "Ticket"
                strArticulo = "Produit"
                strOperacionesPorEmpleado = "Opérations par employé"
                strAnulaciones = "Annulations"
                strTiendaCaja = "Magasin - POS"
                strTienda = "Magasin"
                strCaja = "POS"
                strImpuestos = "TVA"
                strDescuentosPromociones = "Réductions et promotions% sur la vente "
                strTotalesIngresosPagos = "Total des recettes et des paiements "
                strIngreso = "Recettes "
                strSuperavit = "Excédent "
                strDeficit = "Déficit"
                strVentas = "Ventes"
                stStrVentasImpuestos = "Vente (TTC)"
                strNumeracionDocumentosVentas = "Numbers of sale documents"
                strSalidaFondos = "Sortie"
                strUltimo = "Dernier"
                strMedio = "Moyenne"

            ' Portuguese labels.
            Case "PT"

                strDeclaracion = "Declaração de fundos"
                strImporte = "Quantidade"
                strTotal = "Total"
                strTitulo = "Contagem de dinheiro"
                strEmpleadoCaja = "Empregado"
                strFormaPago = "Pagamento"
                strSaldoInicial = "Inicial"
                strSaldo = "Equilibrar"
                strDeclaracionSaldo = "Declaraçao"
                strIngresos = "Cobrar"
                strPagos = "Pagamentos"
                strOperacionesPorFormaPago = "Operaçoes Conceito e Pagamento"
                strConcepto = "Conceito"
                strOperaciones = "Operações"
                strVentaDetalleFamilias = "Venda detalhes para as famílias (IVA no incluido)"
                strFamilia = "Familia"
                strCantidad = "Unidades"
                strPorcentaje = "% S/Vendas"
                strDesgloseIva = "Desglose de Iva"
                strImpuesto = "Iva"
                strBase = "Base tributária"
                strDevoluciones = "Devoluciones"
                strPorArticulo = "por artigo"
                strTicket = "Ticket"
                strArticulo = "Artigo"
                strOperacionesPorEmpleado = "Operações por empregado"
                strAnulaciones = "Cancelamentos"
                strTiendaCaja = "Loja - POS"
                strTienda = "Loja"
                strCaja = "POS"
                strImpuestos = "Impostos"
                strDescuentosPromociones = "Descontos e promoções% na venda"
                strTotalesIngresosPagos = "Total de recebimentos e pagamentos"
                strIngreso = "Receipts"
                strSuperavit = "Superávit"
                strDeficit = "Déficit"
                strVentas = "Vendas"
                stStrVentasImpuestos = "Vendas com impostos "
                strNumeracionDocumentosVentas = "O número de documentos de venda "
                strSalidaFondos = "Saida de fundos"
                strUltimo = "Último"
                strMedio = "Média"

            ' Chinese labels. Family, quantity, percentage and the family heading are each
            ' assigned twice in this branch; the later assignment is the one that stays.
            Case "ZH"

                strDeclaracion = "资金的声明"
                strImporte = "量"
                strTotal = "总"
                strTitulo = "现金盘点"
                strEmpleadoCaja = "雇员"
                strFormaPago = "付款"
                strSaldoInicial = "初始"
                strSaldo = "平衡"
                strDeclaracionSaldo = "声明"
                strIngresos = "在"
                strPagos = "出"
                strOperacionesPorFormaPago = "经营理念和"
                strConcepto = "概念 "
                strOperaciones = "操作"
                strVentaDetalleFamilias = "Venda detalhes para as famílias (IVA no incluido)"
                strFamilia = "Familia"
                strCantidad = "Unidades"
                strPorcentaje = "% S/Vendas"
                strVentaDetalleFamilias = "详细销售按类别（税不包括在内)"
                strFamilia = "类别"
                strCantidad = "单位"
                strPorcentaje = "％在售"
                strDesgloseIva = "税收击穿 "
                strImpuesto = "税"
                strBase = "基地"
                strDevoluciones = "回报"
                strPorArticulo = "每件"
                strTicket = "收据 "
                strArticulo = "项目"
                strOperacionesPorEmpleado = "经营者员工"
                strAnulaciones = "取消"
                strTiendaCaja = "店 - POS"
                strTienda = "店"
                strCaja = "POS"
                strImpuestos = "税"
                strDescuentosPromociones = "折扣和促销％的销售"
                strTotalesIngresosPagos = "总收支"
                strIngreso = "收"
                strSuperavit = "盈余"
                strDeficit = "赤字"
                strVentas = "盐"
                stStrVentasImpuestos = "与销售税"
                strNumeracionDocumentosVentas = "销售文件号码"
                strSalidaFondos = "外流"
                strUltimo = "最后"
                strMedio = "平均"

            ' Italian labels.
            Case "IT"

                strDeclaracion = "Dichiarazione di Fondi"
                strImporte = "Importo"
                strTotal = "Totale"
                strTitulo = "Chiusura cassa"
                strEmpleadoCaja = "Personale"
                strFormaPago = "Modalità di pagamento"
                strSaldoInicial = "Iniziale"
                strSaldo = "Saldo"
                strDeclaracionSaldo = "Dichiarato"
                strIngresos = "Collezioni"
                strPagos = "Pagamenti"
                strOperacionesPorFormaPago = "Operazioni di pagamento"
                strConcepto = "Concetto"
                strOperaciones = "Operazioni"
                strVentaDetalleFamilias = "Vendita dettaglio dalle famiglie (IVA esclusa)"
                strFamilia = "Famiglia"
                strCantidad = "Quantita"
                strPorcentaje = "% S/vendite"
                strDesgloseIva = "Ripartizione dell'IVA"
                strImpuesto = "Tasse"
                strBase = "Base"
                strDevoluciones = "Ritornos"
                strPorArticulo = "per articolo"
                strTicket = "Ticket"
                strArticulo = "Articolo"
                strOperacionesPorEmpleado = "Operazioni personale"
                strAnulaciones = "Cancellazioni"
                strTiendaCaja = "Negozio - POS"
                strTienda = "Negozio"
                strCaja = "POS"
                strImpuestos = "Tassazione"
                strDescuentosPromociones = "Sconti e promozioni % S/vendite"
                strTotalesIngresosPagos = "Totale Ricavi e Pagamenti"
                strIngreso = "Ricavi"
                strSuperavit = "Superavit"
                strDeficit = "Deficit"
                strVentas = "Vendite"
                stStrVentasImpuestos = "Vendite (IVA incl.)"
                strNumeracionDocumentosVentas = "Documento di vendita Numerazione"
                strSalidaFondos = "Fuori de fondi"
                strUltimo = "Finale"
                strMedio = "Media"

            ' German labels.
            Case "DE"

                strDeclaracion = "Statement of Funds"
                strImporte = "Betrag"
                strTotal = "Gesamt"
                strTitulo = "K&assensturz"
                strEmpleadoCaja = "Mitarbeiter"
                strFormaPago = "Zahlungsmethode"
                strSaldoInicial = "Initiale"
                strSaldo = "Ausverkauf"
                strDeclaracionSaldo = "Deklarieren"
                strIngresos = "Sammlungen"
                strPagos = "Zahlungen"
                strOperacionesPorFormaPago = "Transaktions- und Zahlungskonzept"
                strConcepto = "Konzept"
                strOperaciones = "Geschäftsverkehr"
                strVentaDetalleFamilias = "Vertrieb von Familien (onhe MwSt)"
                strFamilia = "Familie"
                strCantidad = "Quantität"
                strPorcentaje = "% S/Verkauf"
                strDesgloseIva = "Mehrwertsteuer"
                strImpuesto = "MwSt"
                strBase = "Aus"
                strDevoluciones = "Retouren"
                strPorArticulo = "pro Artikel"
                strTicket = "Kassenbeleg"
                strArticulo = "Artikel"
                strOperacionesPorEmpleado = "Operationen pro Mitarbeiter"
                strAnulaciones = "Stornierungen"
                strTiendaCaja = "Laden - Kassa"
                strTienda = "Laden"
                strCaja = "Kassa"
                strImpuestos = "MWst"
                strDescuentosPromociones = "Ermäßigungen und Förderungen % S/Verkauf"
                strTotalesIngresosPagos = "Gesamteinnahmen und Zahlungen"
                strIngreso = "Einkommen"
                strSuperavit = "Superavit"
                strDeficit = "Deficit"
                strVentas = "Vertrieb"
                stStrVentasImpuestos = "Vertrieb (mit MwSt)"
                strNumeracionDocumentosVentas = "Verkaufsunterlagen Nummerierung"
                strSalidaFondos = "Zeichnen gelder"
                strUltimo = "Ende"
                strMedio = "Mittel"

            ' Dutch labels.
            Case "NL"

                strDeclaracion = "Verklaring van de fondsen"
                strImporte = "Bedrag"
                strTotal = "Totaal"
                strTitulo = "Cash Count"
                strEmpleadoCaja = "Werknemer"
                strFormaPago = "Betaling"
                strSaldoInicial = "Initiaal"
                strSaldo = "Balans"
                strDeclaracionSaldo = "Verklaring"
                strIngresos = "In"
                strPagos = "Uit"
                strOperacionesPorFormaPago = "Operaties door betalingsconcept"
                strConcepto = "Concept"
                strOperaciones = "Operaties"
                strVentaDetalleFamilias = "Out detail per categorie (BTW niet inbegrepen)"
                strFamilia = "Categorie"
                strCantidad = "Hoeveelheid"
                strPorcentaje = "% te koop"
                strDesgloseIva = "Verdeling van de belastingen"
                strImpuesto = "BRW"
                strBase = "Base"
                strDevoluciones = "Returns"
                strPorArticulo = "per product"
                strTicket = "Ontvangst"
                strArticulo = "Product"
                strOperacionesPorEmpleado = "Operaties door werknemer"
                strAnulaciones = "Annuleringen"
                strTiendaCaja = "Winkel - POS"
                strTienda = "Winkel"
                strCaja = "POS"
                strImpuestos = "BRW"
                strDescuentosPromociones = "Kortingen en promoties% op Verkoop"
                strTotalesIngresosPagos = "Totale ontvangsten en betalingen"
                strIngreso = "Ontvangsten"
                strSuperavit = "Overschot"
                strDeficit = "Tekort"
                strVentas = "Zouten"
                stStrVentasImpuestos = "Verkoop met belastingen"
                strNumeracionDocumentosVentas = "Aantallen van de verkoop documenten"
                strSalidaFondos = "OutCash"
                strUltimo = "Laatste"
                strMedio = "Gemiddelde"

        End Select

        ' The operation type is appended to the title before it is uppercased in the header, so
        ' type Z with the Spanish default label prints ARQUEO DE CAJA Z.
        strTitulo = strTitulo & " " & sTipo

        ' FIN INTERNACIONALIZACION

        Dim strHTML As String

        ' The report is a single 275-pixel table on an 18-column grid. In every row below the
        ' colspans add up to 18; blank 20px rows separate the sections.
        strHTML = "<body>"
        strHTML = strHTML & "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
        strHTML = strHTML & "     <tbody>"
        ' Without a company logo, the store name is printed large; with one, an image is shown
        ' whose URL comes from ObtenerUrlImagen, with URL and alt text attribute-encoded.
        If dttEMPRESA.Rows(0)("Logo") Is DBNull.Value Then
            strHTML = strHTML & "        <tr>"
            strHTML = strHTML & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 24pt'>"
            strHTML = strHTML & "              <strong>" & dttTIENDA.Rows(0)("Nombre") & "</strong>"
            strHTML = strHTML & "           </td>"
            strHTML = strHTML & "        </tr>"
        Else
            Dim strUrlLogo As String
            strUrlLogo = ObtenerUrlImagen(IdClienteSydeRel, "Logo", "Empresa", "")

            strHTML = strHTML & "        <tr>"
            strHTML = strHTML & "           <td colspan='18' style='TEXT-ALIGN: center'>"
            strHTML = strHTML & "               <img src='" & System.Web.HttpUtility.HtmlAttributeEncode(strUrlLogo) & "' alt='" & System.Web.HttpUtility.HtmlAttributeEncode(dttTIENDA.Rows(0)("Nombre").ToString()) & "'/>"
            strHTML = strHTML & "           </td>"
            strHTML = strHTML & "        </tr>"
        End If
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        ' Company name and Nif, followed by the store address and first phone, are placed into the
        ' HTML as they come from the database.
        strHTML = strHTML & "           <td colspan='18'><span style='TEXT-ALIGN:left;font-size: 10pt;'>" & dttEMPRESA.Rows(0)("Nombre") & " (" & dttEMPRESA.Rows(0)("Nif") & ")<br/>"
        strHTML = strHTML & dttTIENDA.Rows(0)("Domicilio") & "<br/>" & dttTIENDA.Rows(0)("CodigoPostal") & " " & dttTIENDA.Rows(0)("Poblacion") & "<br/>"
        strHTML = strHTML & "Telefono:" & dttTIENDA.Rows(0)("Telefono1") & "<br/></span>"
        strHTML = strHTML & "           </td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        ' The left cell identifies the till in the same T-store-C-till form as the audit key, for
        ' example T2C1.
        strHTML = strHTML & "           <td colspan='5'><span style='font-size: 11pt;'>T" & oTiendaCaja.NumeroDeTienda & "C" & oTiendaCaja.NumeroDeCaja & "</span></td>"
        ' The date format comes from Empresa.WFormatoFecha, or dd/MM/yyyy when that is NULL, with
        ' HH:mm:ss appended. sFechaHora is parsed with CDate, so it must be a date string that the
        ' current culture accepts.
        Dim strFormatoFecha As String = Aplicacion.ExecuteScalar(STRCONEXION, "SELECT ISNULL(WFormatoFecha,'dd/MM/yyyy') FROM Empresa") & " HH:mm:ss"
        strHTML = strHTML & "           <td colspan='13' style='TEXT-ALIGN: left;font-size: 11pt'>" & Format(CDate(sFechaHora), strFormatoFecha) & "</td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 14pt'>"
        strHTML = strHTML & "              <strong>" & strTitulo.ToUpper & "</strong>"
        strHTML = strHTML & "           </td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strDeclaracion & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='8' style='TEXT-ALIGN: left;font-size: 8pt'><strong>" & strFormaPago & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strSaldoInicial & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strSaldo & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strDeclaracionSaldo & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strIngresos & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strPagos & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' dttFP must provide the columns Nombre, SaldoInicial, Importe, Declaracion, Cobros and
        ' Pagos. Values are printed with their default string form, without number formatting.
        For intContador6 = 0 To dttFP.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='8'>" & dttFP.Rows(intContador6)("Nombre") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador6)("SaldoInicial") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador6)("Importe") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador6)("Declaracion") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador6)("Cobros") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador6)("Pagos") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strOperacionesPorFormaPago & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='6' style='font-size: 8pt'><strong>" & strConcepto & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strOperaciones & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strIngresos & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strPagos & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' One row per concept / payment-method pair, showing the combined operation count and the
        ' collection and payment amounts computed in the pair loop.
        For intContador7 = 0 To dttDetalleConceptoFormaDePago.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='6'>" & dttDetalleConceptoFormaDePago.Rows(intContador7)("ConceptoId") & " " & dttDetalleConceptoFormaDePago.Rows(intContador7)("DocumentoDePago") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDetalleConceptoFormaDePago.Rows(intContador7)("Cuenta") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDetalleConceptoFormaDePago.Rows(intContador7)("ImporteCobro") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDetalleConceptoFormaDePago.Rows(intContador7)("ImportePago") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strVentaDetalleFamilias & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='6' style='font-size: 8pt'><strong>" & strFamilia & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strCantidad & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strImporte & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strPorcentaje & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' intContador8 is reused as an index here; the value TicketMedio left in it was copied
        ' into the General row earlier.
        For intContador8 = 0 To dttOperacionesFamilias.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='6'>" & dttOperacionesFamilias.Rows(intContador8)("Familia") & " " & dttOperacionesFamilias.Rows(intContador8)("DescripcionFamilia") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttOperacionesFamilias.Rows(intContador8)("Cuenta") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttOperacionesFamilias.Rows(intContador8)("Importe") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttOperacionesFamilias.Rows(intContador8)("PorcentajeSobreVentas") & "%</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strDesgloseIva & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='3' style='font-size: 8pt'><strong>" & strImpuesto & "</strong></td>"
        strHTML = strHTML & "           <td colspan='3' style='TEXT-ALIGN: center;font-size: 8pt'><strong>%</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strBase & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strImporte & " " & strImpuesto & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTotal & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' One row per VAT type and rate, with the rate followed by a percent sign.
        For intContador9 As Integer = 0 To dttDesgloseIva.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='3'>" & dttDesgloseIva.Rows(intContador9)("TipoIva") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttDesgloseIva.Rows(intContador9)("PorcentajeIva") & "%</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDesgloseIva.Rows(intContador9)("ImporteBase") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDesgloseIva.Rows(intContador9)("ImporteImpuestos") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttDesgloseIva.Rows(intContador9)("ImporteTotal") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strDevoluciones & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='8' style='font-size: 8pt'><strong>" & strFormaPago & "</strong></td>"
        strHTML = strHTML & "           <td colspan='5' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strConcepto & "</strong></td>"
        strHTML = strHTML & "           <td colspan='5' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTotal & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' Returns list the payment document, the journal Concepto and the negative amount.
        For intContadorA As Integer = 0 To dttDevoluciones.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='8'>" & dttDevoluciones.Rows(intContadorA)("DocumentoDePago") & "</td>"
            strHTML = strHTML & "        <td colspan='5' style='TEXT-ALIGN: center'>" & dttDevoluciones.Rows(intContadorA)("Concepto") & "</td>"
            strHTML = strHTML & "        <td colspan='5' style='TEXT-ALIGN: right'>" & dttDevoluciones.Rows(intContadorA)("Importe") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strDevoluciones & " " & strPorArticulo & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='4' style='font-size: 8pt'><strong>" & strTicket & "</td>"
        strHTML = strHTML & "           <td colspan='6' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strArticulo & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strCantidad & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTotal & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' One row per cancelled line: ticket, article, negative quantity and amount including
        ' taxes.
        For intContadorB As Integer = 0 To dttAnulacionesDetalle.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='4'>" & dttAnulacionesDetalle.Rows(intContadorB)("Ticket") & "</td>"
            strHTML = strHTML & "        <td colspan='6'>" & dttAnulacionesDetalle.Rows(intContadorB)("Articulo") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttAnulacionesDetalle.Rows(intContadorB)("Cantidad") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttAnulacionesDetalle.Rows(intContadorB)("Importe") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        ' The total row is printed only when the aggregate table exists and has a row; its
        ' quantity sits under the quantity column and its amount under the total column.
        If Not dttAnulacionesTotal Is Nothing Then
            If dttAnulacionesTotal.Rows.Count > 0 Then
                strHTML = strHTML & "     <tr>"
                strHTML = strHTML & "        <td colspan='14' style='TEXT-ALIGN: right'>" & dttAnulacionesTotal.Rows(0)("Cantidad") & "</td>"
                strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttAnulacionesTotal.Rows(0)("Importe") & "</td>"
                strHTML = strHTML & "     </tr>"
            End If
        End If
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strOperacionesPorEmpleado & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='8' style='font-size: 8pt'><strong>" & strEmpleadoCaja & "</td>"
        strHTML = strHTML & "           <td colspan='3' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strOperaciones & "</strong></td>"
        strHTML = strHTML & "           <td colspan='3' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strAnulaciones & "</strong></td>"
        strHTML = strHTML & "           <td colspan='4' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTotal & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' Per-seller rows print ImporteTotal, which excludes VAT; ImporteTotalConIva is computed
        ' but not printed here.
        For intContadorD As Integer = 0 To dttOperacionesVendedores.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='8'>" & dttOperacionesVendedores.Rows(intContadorD)("Vendedor") & " " & dttOperacionesVendedores.Rows(intContadorD)("Nombre") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttOperacionesVendedores.Rows(intContadorD)("Operaciones") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttOperacionesVendedores.Rows(intContadorD)("TotalAnulaciones") & "</td>"
            strHTML = strHTML & "        <td colspan='4' style='TEXT-ALIGN: right'>" & dttOperacionesVendedores.Rows(intContadorD)("ImporteTotal") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strOperacionesPorEmpleado & " - " & strTiendaCaja & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='5' style='font-size: 8pt'><strong>" & strEmpleadoCaja & "</strong></td>"
        strHTML = strHTML & "           <td colspan='5' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTienda & "</strong></td>"
        strHTML = strHTML & "           <td colspan='1' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strCaja & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strOperaciones & "</strong></td>"
        strHTML = strHTML & "           <td colspan='2' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strAnulaciones & "</strong></td>"
        strHTML = strHTML & "           <td colspan='3' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strTotal & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' Per seller and store/till: seller code and name, store name, till number, then
        ' operations, cancellations and net total.
        For intContadorE As Integer = 0 To dttOperacionesVendedoresTC.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='5'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("Vendedor") & " " & dttOperacionesVendedoresTC.Rows(intContadorE)("Nombre") & "</td>"
            strHTML = strHTML & "        <td colspan='5'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("NombreTienda") & "</td>"
            strHTML = strHTML & "        <td colspan='1' style='TEXT-ALIGN: right'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("Caja") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("Operaciones") & "</td>"
            strHTML = strHTML & "        <td colspan='2' style='TEXT-ALIGN: right'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("TotalAnulaciones") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttOperacionesVendedoresTC.Rows(intContadorE)("ImporteTotal") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strDescuentosPromociones & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' The single discounts row shows the promotion amount and its percentage of the tariff
        ' amount.
        For intContadorF As Integer = 0 To dttDescuentosYPromociones.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='2'>" & dttDescuentosYPromociones.Rows(intContadorF)("ImportePromociones") & "</td>"
            strHTML = strHTML & "        <td colspan='16'>" & dttDescuentosYPromociones.Rows(intContadorF)("PorcentajeSobreVentas") & "%</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strTotalesIngresosPagos & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "     <tr>"
        strHTML = strHTML & "        <td colspan='12'>" & strIngreso & ":</td>"
        strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteIngresos") & "</td>"
        strHTML = strHTML & "     </tr>"
        ' Surplus is printed only when nonzero. The deficit row below follows the same rule, so
        ' both lines are omitted when no SU or DE rows were declared.
        If dttIngresosYPagos.Rows(0)("ImporteSuperavit") <> 0 Then
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='12'>" & strSuperavit & ":</td>"
            strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteSuperavit") & "</td>"
            strHTML = strHTML & "     </tr>"
        End If
        strHTML = strHTML & "     <tr>"
        strHTML = strHTML & "        <td colspan='12'>" & strPagos & ":</td>"
        strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImportePagos") & "</td>"
        strHTML = strHTML & "     </tr>"
        If dttIngresosYPagos.Rows(0)("ImporteDeficit") <> 0 Then
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='12'>" & strDeficit & ":</td>"
            strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteDeficit") & "</td>"
            strHTML = strHTML & "     </tr>"
        End If
        strHTML = strHTML & "     <tr>"
        strHTML = strHTML & "        <td colspan='12'>" & strVentas & ":</td>"
        ' Net sales, taxes and sales including taxes all come from the family totals, not from the
        ' journal income.
        strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteVentaNeto") & "</td>"
        strHTML = strHTML & "     </tr>"
        strHTML = strHTML & "     <tr>"
        strHTML = strHTML & "        <td colspan='12'>" & strImpuestos & ":</td>"
        strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteVentaImpuestos") & "</td>"
        strHTML = strHTML & "     </tr>"
        strHTML = strHTML & "     <tr>"
        strHTML = strHTML & "        <td colspan='12'>" & stStrVentasImpuestos & ":</td>"
        strHTML = strHTML & "        <td colspan='6'>" & dttIngresosYPagos.Rows(0)("ImporteVentaTotal") & "</td>"
        strHTML = strHTML & "     </tr>"
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='18'><strong>" & strNumeracionDocumentosVentas & "</strong></td>"
        strHTML = strHTML & "        </tr>"
        ' The label held in strSaldoInicial is reused here to head the first document number,
        ' shown beside the last one.
        For intContadorG As Integer = 0 To dttNumeracionDocumentos.Rows.Count - 1
            strHTML = strHTML & "     <tr>"
            strHTML = strHTML & "        <td colspan='3'>" & dttNumeracionDocumentos.Rows(intContadorG)("Origen") & "</td>"
            strHTML = strHTML & "        <td colspan='3'>" & dttNumeracionDocumentos.Rows(intContadorG)("Concepto") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: center'>" & strSaldoInicial & ":</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttNumeracionDocumentos.Rows(intContadorG)("NumeroInicial") & "</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: center'>" & strUltimo & ":</td>"
            strHTML = strHTML & "        <td colspan='3' style='TEXT-ALIGN: right'>" & dttNumeracionDocumentos.Rows(intContadorG)("NumeroFinal") & "</td>"
            strHTML = strHTML & "     </tr>"
        Next
        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr>"
        ' Operation and cancellation totals come from the per-seller sums; the average ticket
        ' comes from the TicketMedio call.
        strHTML = strHTML & "           <td colspan='9'>" & strTotal & " " & strOperaciones & ":</td>"
        strHTML = strHTML & "           <td colspan='9'>" & dttGeneral.Rows(0)("TotalOperaciones") & "</td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='9'>" & strTotal & " " & strAnulaciones & ":</td>"
        strHTML = strHTML & "           <td colspan='9'>" & dttGeneral.Rows(0)("TotalAnulaciones") & "</td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "        <tr>"
        strHTML = strHTML & "           <td colspan='9'>" & strTicket & " " & strMedio & ":</td>"
        strHTML = strHTML & "           <td colspan='9'>" & dttGeneral.Rows(0)("TicketMedio") & "</td>"
        strHTML = strHTML & "        </tr>"
        ' Only type Z adds the funds-out section, which repeats each payment method with its
        ' declared amount from dttFP.
        If sTipo = "Z" Then
            strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            strHTML = strHTML & "        <tr>"
            strHTML = strHTML & "           <td colspan='18'><strong>" & strSalidaFondos & "</strong></td>"
            strHTML = strHTML & "        </tr>"
            strHTML = strHTML & "        <tr>"
            strHTML = strHTML & "           <td colspan='12' style='font-size: 8pt'><strong>" & strFormaPago & "</strong></td>"
            strHTML = strHTML & "           <td colspan='6' style='TEXT-ALIGN: center;font-size: 8pt'><strong>" & strImporte & "</strong></td>"
            strHTML = strHTML & "        </tr>"
            For intContador10 As Integer = 0 To dttFP.Rows.Count - 1
                strHTML = strHTML & "     <tr>"
                strHTML = strHTML & "        <td colspan='12'>" & dttFP.Rows(intContador10)("Nombre") & "</td>"
                strHTML = strHTML & "        <td colspan='6' style='TEXT-ALIGN: right'>" & dttFP.Rows(intContador10)("Declaracion") & "</td>"
                strHTML = strHTML & "     </tr>"
            Next
        End If

        strHTML = strHTML & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        strHTML = strHTML & "        <tr >"
        strHTML = strHTML & "           <td colspan='5' style='font-size: 10pt'>" & strEmpleadoCaja & ":</td>"
        ' The closing line names the seller passed in, so oVendedor must not be Nothing.
        strHTML = strHTML & "           <td colspan='13' style='font-size: 10pt'>" & oVendedor.Nombre & "</td>"
        strHTML = strHTML & "        </tr>"
        strHTML = strHTML & "     </tbody>"
        strHTML = strHTML & "  </table>"
        strHTML = strHTML & "</body>"

        ' Only the HTML string is returned. Besides building it, the function has stamped the
        ' audit rows when a Z was given, and the per-till work table still holds this period's
        ' keys afterwards.
        Return strHTML

    End Function
#End Region


End Class
