' Builds the DataTables that document printing and lists read: company, store, warehouse, till,
' customer and seller rows, sales statistics, time-control summaries, and the headers and lines of
' orders, invoices, delivery notes, transfers and receipts. Most methods build a SQL string and
' fetch it with VGSQL.ExecuteSQL2DT. When blnUtilizarWS is set and the matching flag on the first
' row of dttTienda is on, they fetch it through WS.Obtener or a WS.Cargar call instead. They then
' rename the table, add columns and fill them, often with one extra article query per line. When
' no invoice is stored, FacturaCliente and DetalleFacturas build one from the current sale in
' Venta. Also included is code that imports a handheld reader's download file into the current
' sale.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraBars.Frames
Imports DevExpress.XtraNavBar
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Threading
Imports System.ComponentModel

Imports System.Collections

Imports CynoRex.TPV.Net.Helpers.DAL

Namespace Helpers.DAL
''' <summary>
''' Declares no fields and holds only Shared functions, so it keeps no state between calls. The
''' methods depend on globals instead: intNumeroDeTienda, intNumeroDeCaja, dttTienda, blnUtilizarWS,
''' iOfficeClienteID and the current sale in Venta. Those must be loaded before any method that
''' reads them is called. The TableName each method sets is how callers and DataSets find the table,
''' so renaming one changes what they look up.
''' </summary>
Public Class Tablas
#Region "Tablas"

    ''' <summary>
    ''' Returns at most one company row: the one with the lowest NumeroDeEmpresa, because TOP 1 is
    ''' taken over an ascending ORDER BY.
    ''' </summary>
    Public Shared Function Empresa() As DataTable
        Dim dtt As DataTable
        ' The two statements differ only in whether TOP takes parentheses. blnSQLCompac chooses
        ' which form is sent.
        If blnSQLCompac = False Then
            dtt = VGSQL.ExecuteSQL2DT("SELECT TOP 1 * FROM Empresa ORDER BY NumeroDeEmpresa", False)
        Else
            dtt = VGSQL.ExecuteSQL2DT("SELECT TOP (1) * FROM Empresa ORDER BY NumeroDeEmpresa", False)
        End If
        dtt.TableName = "Empresa"
        Return dtt
    End Function

    ''' <summary>
    ''' Loads the whole EquivalenciasUnidades table, unfiltered and unordered. The returned name is
    ''' Equivalencias, not the SQL table name, and consumers look it up by that name.
    ''' </summary>
    Public Shared Function EquivalenciasUnidades() As DataTable
        Dim dtt As DataTable = VGSQL.ExecuteSQL2DT("SELECT  * FROM EquivalenciasUnidades", False)
        dtt.TableName = "Equivalencias"
        Return dtt
    End Function

    ''' <summary>
    ''' A positive NumTienda is tried first. If it matches no store, or the fetch gives Nothing, the
    ''' current store intNumeroDeTienda is read instead, so an unknown number yields this till's
    ''' store. Zero or a negative number goes straight to the current store. Example: Tienda(9) with
    ''' no store 9 and intNumeroDeTienda 2 returns store 2.
    ''' </summary>
    Public Shared Function Tienda(Optional ByVal NumTienda As Integer = 0) As DataTable
        Dim dtt As DataTable
        If NumTienda > 0 Then
            dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & NumTienda, False)
            If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda, False)
            End If
        Else
            dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda, False)
        End If
        dtt.TableName = "Tienda"
        Return dtt
    End Function
    ''' <summary>
    ''' Same Tiendas lookup, but with no fallback: an unknown number gives an empty table. The name
    ''' TiendaDestino lets it sit beside a Tienda table in one DataSet, where table names must
    ''' differ.
    ''' </summary>
    Public Shared Function TiendaDestino(ByVal Tienda As Integer) As DataTable
        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & Tienda, False)
        dtt.TableName = "TiendaDestino"
        Return dtt
    End Function

    ''' <summary>
    ''' Reads a warehouse from Almacenes but aliases its code and name to the Tiendas column names
    ''' NumeroDeTienda and Nombre, and names the table Tienda. Code written for the store table can
    ''' therefore take a warehouse in its place.
    ''' </summary>
    Public Shared Function Almacen(Optional ByVal NumAlmacen As Integer = 0) As DataTable
        ' Zero means the current store number, used directly as a warehouse code. Unlike Tienda
        ' there is no second query, so an unknown code gives an empty table.
        If NumAlmacen = 0 Then
            NumAlmacen = intNumeroDeTienda
        End If

        Dim dtt As DataTable
        Dim sSQL As String
        sSQL = "SELECT CodigoDeAlmacen AS NumeroDeTienda, NombreDelAlmacen AS Nombre, Domicilio, Poblacion, CodigoPostal, Telefono1 FROM Almacenes"
        sSQL += " WHERE CodigoDeAlmacen=" & NumAlmacen
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "Tienda"
        Return dtt
    End Function

    ''' <summary>
    ''' Destination counterpart of Almacen, with the same aliases and the TiendaDestino name. It has
    ''' no default, so 0 queries warehouse code 0.
    ''' </summary>
    Public Shared Function AlmacenDestino(ByVal NumAlmacen As Integer) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String

        sSQL = "SELECT CodigoDeAlmacen AS NumeroDeTienda, NombreDelAlmacen AS Nombre, Domicilio, Poblacion, CodigoPostal, Telefono1 FROM Almacenes"
        sSQL += " WHERE CodigoDeAlmacen=" & NumAlmacen
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "TiendaDestino"
        Return dtt
    End Function

    ''' <summary>
    ''' Each zero argument is replaced by the current till or store. If that pair matches no row,
    ''' the current till of the current store is read instead. Example: Caja(3) with
    ''' intNumeroDeTienda 5 reads till 3 of store 5, and falls back to till intNumeroDeCaja of store
    ''' 5 when that row is missing.
    ''' </summary>
    Public Shared Function Caja(Optional ByVal iCaja As Integer = 0, Optional ByVal iTienda As Integer = 0) As DataTable
        If iCaja = 0 Then iCaja = intNumeroDeCaja
        If iTienda = 0 Then iTienda = intNumeroDeTienda
        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeCaja=" & iCaja & " AND NumeroDeTienda=" & iTienda, False)
        If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
            dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDeTienda=" & intNumeroDeTienda, False)
        End If
        dtt.TableName = "Caja"
        Return dtt
    End Function

    Public Shared Function Cliente(ByVal CodigoDeCliente As Integer) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        ' The LEFT JOIN keeps a customer whose Provincia has no matching Provincias row;
        ' NombreDeProvincia is then null in that row.
        sSQL = "SELECT Clientes.*,NombreDeProvincia FROM Clientes LEFT JOIN Provincias ON Clientes.Provincia=Provincias.CodigoDeProvincia WHERE "
        sSQL += " CodigoDeCliente=" & CodigoDeCliente
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "Cliente"
        Return dtt
    End Function

    Public Shared Function AgenciaDeTransporte(Optional ByVal sAgencia As String = "") As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        ' Agency keys are text. The N prefix makes the literal Unicode, and Replace doubles each
        ' single quote so a name such as O'Neil stays inside the literal.
        sSQL = "SELECT * FROM AgenciasDeTransporte WHERE AgenciaDeTransporte=N'" & Replace(sAgencia, "'", "''") & "'"
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "AgenciaTransporte"
        Return dtt
    End Function

    Public Shared Function Vendedor(ByVal CodigoDeVendedor As Integer) As DataTable
        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CodigoDeVendedor, False)
        dtt.TableName = "Vendedor"
        Return dtt
    End Function

    ''' <summary>
    ''' The parameter has no declared type, so it is an Object and may be passed straight from a
    ''' data row.
    ''' </summary>
    Public Shared Function Modista(ByVal iModista) As DataTable
        Dim dtt As DataTable
        ' A DBNull from a row becomes 0, so the query then compares Codigo with 0.
        If iModista Is DBNull.Value Then iModista = 0
        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Modistas WHERE Codigo=" & iModista, False)
        dtt.TableName = "Modista"
        Return dtt
    End Function

    Public Shared Function Vendedores() As DataTable
        Dim dtt As DataTable
        ' Only the seller code and name are read, for every seller, unordered.
        dtt = VGSQL.ExecuteSQL2DT("SELECT Vendedor,Nombre FROM Vendedores", False)
        dtt.TableName = "Vendedores"
        Return dtt
    End Function

    ''' <summary>
    ''' Sums sales of the current store from sDesde (inclusive) to sHasta (exclusive). Both are
    ''' dd/mm/yyyy strings, which CONVERT style 103 parses. Rows are per article by default and per
    ''' family when bAgrupadoPorFamilias is set. Both flags are also returned as constant S/N
    ''' columns so readers of the table can see how it was built; bIncluirImpuestos changes nothing
    ''' else in the SQL.
    ''' </summary>
    Public Shared Function Estadisticas(ByVal sDesde As String, ByVal sHasta As String, Optional ByVal bAgrupadoPorFamilias As Boolean = False, Optional ByVal bIncluirImpuestos As Boolean = True, Optional ByVal bIncluirArticulosNoVendidos As Boolean = False) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        ' Article branch: groups Estadisticas by article. It adds the stock held in the warehouse
        ' whose code equals the store number, and the article's price in the usual tariff.
        If Not bAgrupadoPorFamilias Then
            sSQL = "SELECT Estadisticas.CodigoDeArticulo as CodigoDeArticulo, Descripcion, SUM(Cantidad) AS Unidades, SUM(ImporteFactura) AS Importe,StockReal,"
            sSQL += " SUM(ImporteIva) as ImporteIva, SUM(ImporteFactura)+SUM(ImporteIva) as ImporteConIva,"
            sSQL += "'" & IIf(bAgrupadoPorFamilias, "S", "N") & "' as AgrupadoPorFamilia, "
            sSQL += "'" & IIf(bIncluirImpuestos, "S", "N") & "' as IncluirImpuestos, "
            ' The average sale price with tax is the total with tax divided by units, and the CASE
            ' turns a zero unit sum into a divisor of 1. Example: 3 units, 30.00 net and 6.30 tax
            ' give (30.00+6.30)/3 = 12.10. Returns netting to 0 units with 5.00 give 5.00.
            sSQL += " (SUM(ImporteFactura)+SUM(ImporteIva))/case SUM(Cantidad) WHEN 0 THEN 1 ELSE SUM(Cantidad) END PrecioVenta, CASE WHEN Tarifas.Precio IS NULL THEN 0 ELSE Tarifas.Precio END as PrecioTarifa "
            sSQL += " FROM Estadisticas INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo LEFT JOIN Stocks ON"
            sSQL += " Stocks.CodigoDeArticulo=Articulos.CodigoDeArticulo AND Stocks.Almacen=" & intNumeroDeTienda
            ' The tariff code is taken from the first row of dttTipoDeTarifaHabitual, so that
            ' table must hold a row. An article with no price in that tariff gets PrecioTarifa 0
            ' through the LEFT JOIN and the CASE.
            sSQL += " LEFT JOIN Tarifas ON Tarifas.CodigoDeArticulo=Estadisticas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
            ' The upper bound uses <, so passing the day after the last wanted day includes the
            ' whole of that last day.
            sSQL += " WHERE NumeroDeTienda= " & intNumeroDeTienda & " AND FechaFactura>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND FechaFactura<CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103)"
            ' StockReal and Tarifas.Precio appear in GROUP BY because they are selected without an
            ' aggregate.
            sSQL += " GROUP BY Estadisticas.CodigoDeArticulo, Descripcion,StockReal,Tarifas.Precio "

            ' The UNION adds articles that have positive stock here but no sales in the range.
            ' These rows carry zero sales figures and use the tariff price as PrecioVenta. The NOT
            ' IN subquery repeats the main query's joins and filters to find the sold articles.
            ' UNION, not UNION ALL, also drops rows that are exact duplicates.
            If bIncluirArticulosNoVendidos Then
                sSQL += " UNION"
                sSQL += " SELECT Articulos.CodigoDeArticulo as CodigoDeArticulo,Descripcion,0 as Unidades, 0 as Importe,CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END as StockReal,0 as ImporteIva,0 as ImporteConIva,"
                sSQL += "'" & IIf(bAgrupadoPorFamilias, "S", "N") & "' as AgrupadoPorFamilia, "
                sSQL += "'" & IIf(bIncluirImpuestos, "S", "N") & "' as IncluirImpuestos, "
                sSQL += " CASE WHEN Tarifas.Precio IS NULL THEN 0 ELSE Tarifas.Precio END as PrecioVenta, CASE WHEN Tarifas.Precio IS NULL THEN 0 ELSE Tarifas.Precio END as PrecioTarifa "
                sSQL += " FROM Articulos INNER JOIN Stocks ON"
                ' The stock > 0 test sits in the INNER JOIN condition, so articles with no Stocks
                ' row, or with zero or negative stock, are left out.
                sSQL += " Stocks.CodigoDeArticulo = Articulos.CodigoDeArticulo AND Stocks.Almacen = " & intNumeroDeTienda & " AND CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END > 0"
                sSQL += " LEFT JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "'"
                sSQL += " WHERE Articulos.CodigoDeArticulo NOT IN"
                sSQL += " ("
                sSQL += " SELECT Estadisticas.CodigoDeArticulo"
                sSQL += " FROM Estadisticas INNER JOIN  Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo LEFT JOIN Stocks ON"
                sSQL += " Stocks.CodigoDeArticulo = Articulos.CodigoDeArticulo AND Stocks.Almacen = " & intNumeroDeTienda
                sSQL += " LEFT JOIN Tarifas ON Tarifas.CodigoDeArticulo=Estadisticas.CodigoDeArticulo AND Tarifas.Tarifa='" & Replace(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa").ToString, "'", "''") & "' "
                sSQL += " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND FechaFactura>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND FechaFactura<CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103)"
                sSQL += " GROUP BY Estadisticas.CodigoDeArticulo, Descripcion,StockReal,Tarifas.Precio"
                sSQL += " )"

            End If

            ' After a UNION, ORDER BY sorts the combined rows by output column names, which both
            ' halves share.
            If CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnOrdenarPorDescripcion = True Then
                sSQL += " ORDER BY Descripcion,CodigoDeArticulo"
            Else
                sSQL += " ORDER BY CodigoDeArticulo,Descripcion"
            End If

        Else
            ' Family branch: the inner UNION yields one sales row per family (with stock 0) and
            ' one stock row per family (with sales 0). The outer GROUP BY adds them into one row
            ' per family. Example: a family that sold 4 units and holds 10 in stock gives rows (4,
            ' 0) and (0, 10), which sum to (4, 10).
            sSQL = "SELECT t.CodigoDeArticulo,T.Descripcion,SUM(t.unidades) as Unidades,SUM(t.importe) as importe, SUM(t.StockReal) as StockReal,"
            sSQL += " SUM(t.ImporteIva) as ImporteIva,SUM(t.ImporteConIva) as ImporteConIva,t.AgrupadoPorFamilia,t.IncluirImpuestos,t.PrecioVenta,t.PrecioTarifa "
            sSQL += "FROM ("
            ' Family code and description are aliased to CodigoDeArticulo and Descripcion so both
            ' branches return the same column names to the same consumers.
            sSQL += "  SELECT Estadisticas.Familia as CodigoDeArticulo, FamiliasDeArticulos.Descripcion as Descripcion, SUM(Cantidad) AS Unidades, "
            sSQL += "  SUM(ImporteFactura) AS Importe,0 as stockreal, SUM(ImporteIva) as ImporteIva, "
            sSQL += "  SUM(ImporteFactura)+SUM(ImporteIva) as ImporteConIva,"
            sSQL += "'" & IIf(bAgrupadoPorFamilias, "S", "N") & "' as AgrupadoPorFamilia, "
            sSQL += "'" & IIf(bIncluirImpuestos, "S", "N") & "' as IncluirImpuestos, "
            sSQL += "  0 as PrecioVenta, 0 as PrecioTarifa "
            sSQL += "  FROM Estadisticas "
            sSQL += "  INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
            sSQL += "  INNER JOIN FamiliasDeArticulos ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
            sSQL += "  WHERE NumeroDeTienda= " & intNumeroDeTienda & " AND FechaFactura>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND "
            sSQL += "  FechaFactura<CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103) "
            sSQL += "  GROUP BY Estadisticas.Familia, FamiliasDeArticulos.Descripcion"


            sSQL += "  UNION "
            sSQL += "  SELECT Articulos.Familia  as CodigoDeArticulo,FamiliasDeArticulos.Descripcion as Descripcion,0 as Unidades, 0 as Importe,"
            sSQL += "  SUM(CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END) as StockReal,0 as ImporteIva,0 as ImporteConIva,"
            sSQL += "'" & IIf(bAgrupadoPorFamilias, "S", "N") & "' as AgrupadoPorFamilia, "
            sSQL += "'" & IIf(bIncluirImpuestos, "S", "N") & "' as IncluirImpuestos, "
            sSQL += "  0 as PrecioVenta, 0 as PrecioTarifa "
            ' The stock half sums StockReal over every article of each family in this store's
            ' warehouse, counting null as 0, and has no date filter.
            sSQL += "  FROM Stocks INNER JOIN Articulos ON Stocks.CodigoDeArticulo = Articulos.CodigoDeArticulo "
            sSQL += "  INNER JOIN FamiliasDeArticulos ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
            sSQL += "  WHERE Stocks.Almacen = " & intNumeroDeTienda
            sSQL += "  GROUP BY Articulos.Familia, FamiliasDeArticulos.Descripcion) t"
            sSQL += "  GROUP BY t.CodigoDeArticulo,T.Descripcion,t.AgrupadoPorFamilia,t.IncluirImpuestos,t.PrecioVenta,t.PrecioTarifa"
            ' Without unsold items, HAVING drops families whose summed units are 0. These are
            ' families present only through the stock half, or whose sales net to zero.
            If Not bIncluirArticulosNoVendidos Then
                sSQL += "  HAVING(SUM(t.unidades) <> 0)"
            End If
            If CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnOrdenarPorDescripcion = True Then
                sSQL += "  ORDER BY t.Descripcion,t.CodigoDeArticulo"
            Else
                sSQL += "  ORDER BY t.CodigoDeArticulo,t.Descripcion"
            End If

        End If

        ' With blnUtilizarWS and the store's OnlineStocks flag on, the same SQL is sent to
        ' WS.Obtener. On any exception the user is warned and the local query runs instead, so the
        ' statistics still come back. AndAlso means the flag is only read when blnUtilizarWS is
        ' True.
        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineStocks")) Then
            Try
                ' Copy gives a table that belongs to no DataSet, so the caller can add it to its
                ' own. The original could not be added while it still belongs to the returned
                ' DataSet.
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If


        dtt.TableName = "Estadistica"
        Return dtt
    End Function

    ''' <summary>
    ''' Returns clock records between two dd/mm/yyyy dates. Both bounds use comparisons against
    ''' midnight, so if Fecha carries a time, records after midnight on sHasta fall outside. A
    ''' positive iVendedor narrows the result to one seller. Sorting by seller, then date, keeps
    ''' each seller's records together.
    ''' </summary>
    Public Shared Function ControlHorario(ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM TpvControlHorario WHERE Fecha>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND Fecha<=CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103)"
        If iVendedor > 0 Then
            sSQL += " AND Vendedor=" & iVendedor
        End If
        sSQL += " ORDER BY Vendedor,Fecha"
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "Horario"

        Return dtt
    End Function

    ''' <summary>
    ''' Same filter as ControlHorario, reduced by GROUP BY to one row per seller. Its name matches
    ''' the seller table that VendedoresControlHorarioPorDias looks for in its DataSet.
    ''' </summary>
    Public Shared Function VendedoresControlHorario(ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        sSQL = "SELECT Vendedor FROM TpvControlHorario WHERE Fecha>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND Fecha<=CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103)"
        If iVendedor > 0 Then
            sSQL += " AND Vendedor=" & iVendedor
        End If
        sSQL += " GROUP BY Vendedor ORDER BY Vendedor"
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "VendedoresHorario"

        Return dtt
    End Function

    ''' <summary>
    ''' Loads one TpvHorarioAnual row per seller and day in [sDesde, sHasta) and adds worked time
    ''' from ds.Tables DiferenciaHoras, plus the difference against the day's planned time. Each
    ''' seller's totals are written as text into ds.Tables VendedoresHorario, which must already
    ''' hold SumTotalDiferencias and SumTotalHorarioEmpresa columns. If the query fails, an empty
    ''' table named VendedoresHorarioDias is returned.
    ''' </summary>
    Public Shared Function VendedoresControlHorarioPorDias(ByVal ds As DataSet, ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable = Nothing
        Dim sSQL As String
        Dim i, Z, ZZ As Integer
        Dim dttHorario As DataTable
        Dim ts, HorasTrabajadasDia, HorasTrabajadasDiaReales, SumHorasDiferencia, SumHorasHorarioEmpresa, tsDiaSemana As TimeSpan
        Dim b, b2, b3 As Boolean
        Try
            sSQL = "SELECT * FROM TpvHorarioAnual WHERE Dia>=CONVERT(Datetime,'" & Replace(sDesde, "'", "''") & "',103) AND Dia<CONVERT(Datetime,'" & Replace(sHasta, "'", "''") & "',103)"
            If iVendedor > 0 Then
                sSQL += " AND Vendedor=" & iVendedor
            End If
            sSQL += " ORDER BY Vendedor, Dia"
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False, False)
        Catch ex As Exception
            dtt = New DataTable
            dtt.TableName = "VendedoresHorarioDias"
            Return dtt
        End Try
        Try
            ' A Nothing result is replaced by an empty, named table, as in the Catch above.
            If dtt Is Nothing Then
                dtt = New DataTable
                dtt.TableName = "VendedoresHorarioDias"
                Return dtt
            End If
            With dtt
                ' TimeSpan columns added to the fetched rows: worked time (possibly capped), real
                ' worked time, and worked minus planned.
                .Columns.Add("HorasTrabajadas", GetType(TimeSpan))
                .Columns.Add("HorasTrabajadasReales", GetType(TimeSpan))
                .Columns.Add("Diferencia", GetType(TimeSpan))
            End With

            'calculamos las diferencias de tiempo
            SumHorasDiferencia = TimeSpan.Parse("00:00:00")
            ' Running per-seller totals of the difference and of the planned time. Rows are
            ' ordered by Vendedor, so each seller's days are contiguous and a change of value
            ' marks the end of one seller.
            SumHorasHorarioEmpresa = TimeSpan.Parse("00:00:00")
            For i = 0 To dtt.Rows.Count - 1
                ' When row i starts a new seller, the totals gathered so far belong to the seller
                ' of row i-1. They are written out before row i is counted.
                If i > 0 AndAlso dtt.Rows(i).Item("Vendedor") <> dtt.Rows(i - 1).Item("Vendedor") Then
                    b = False
                    ' Finds that seller's row in VendedoresHorario. Exit For leaves Z on the
                    ' matching index, which the writes below use.
                    For Z = 0 To ds.Tables("VendedoresHorario").Rows.Count - 1
                        If dtt.Rows(i - 1).Item("Vendedor") = ds.Tables("VendedoresHorario").Rows(Z).Item("Vendedor") Then
                            b = True
                            Exit For
                        End If
                    Next
                    ' The seller has planned days but no clock rows, so a seller row is appended
                    ' and Z becomes its index, equal to the old Rows.Count. AcceptChanges marks
                    ' the row as unchanged.
                    If Not b Then
                        Z = ds.Tables("VendedoresHorario").Rows.Count
                        Dim row As DataRow = ds.Tables("VendedoresHorario").NewRow
                        row.Item("Vendedor") = dtt.Rows(i - 1).Item("Vendedor")
                        ds.Tables("VendedoresHorario").Rows.Add(row)
                        ds.Tables("VendedoresHorario").AcceptChanges()
                    End If
                    b2 = False
                    ' A negative total is negated here and its sign added back to the text
                    ' afterwards, because the formatting below works only on positive parts.
                    If SumHorasDiferencia.TotalSeconds < 0 Then
                        b2 = True
                        SumHorasDiferencia = SumHorasDiferencia.Negate
                    End If
                    ' Hours include whole days, so totals over 24 hours print as, for example,
                    ' 27:05:09 instead of wrapping. Each part under 10 gets a leading zero.
                    ' Example: 1 day 3 h 5 min 9 s gives 1*24+3 = 27, so the text is 27:05:09.
                    Dim SumaHorasDif As String = IIf(SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours < 10, "0" & SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours, SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours) & ":" & IIf(SumHorasDiferencia.Minutes < 10, "0" & SumHorasDiferencia.Minutes, SumHorasDiferencia.Minutes) & ":" & IIf(SumHorasDiferencia.Seconds < 10, "0" & SumHorasDiferencia.Seconds, SumHorasDiferencia.Seconds)
                    ds.Tables("VendedoresHorario").Rows(Z).Item("SumTotalDiferencias") = IIf(b2, "-" & SumaHorasDif, SumaHorasDif)

                    b2 = False
                    If SumHorasHorarioEmpresa.TotalSeconds < 0 Then
                        b2 = True
                        SumHorasHorarioEmpresa = SumHorasHorarioEmpresa.Negate
                    End If
                    SumaHorasDif = IIf(SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours < 10, "0" & SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours, SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours) & ":" & IIf(SumHorasHorarioEmpresa.Minutes < 10, "0" & SumHorasHorarioEmpresa.Minutes, SumHorasHorarioEmpresa.Minutes) & ":" & IIf(SumHorasHorarioEmpresa.Seconds < 10, "0" & SumHorasHorarioEmpresa.Seconds, SumHorasHorarioEmpresa.Seconds)
                    ' The planned-time total is formatted the same way and stored as
                    ' SumTotalHorarioEmpresa.
                    ds.Tables("VendedoresHorario").Rows(Z).Item("SumTotalHorarioEmpresa") = IIf(b2, "-" & SumaHorasDif, SumaHorasDif)

                    ' Totals restart at zero for the seller that row i begins.
                    SumHorasDiferencia = TimeSpan.Parse("00:00:00")
                    SumHorasHorarioEmpresa = TimeSpan.Parse("00:00:00")
                End If
                ' Both values default to zero. If DiferenciaHoras has no matching row, Compute
                ' returns DBNull; assigning that to a TimeSpan throws, and the empty Catch
                ' swallows it, leaving zero.
                HorasTrabajadasDia = TimeSpan.Parse("00:00:00")
                HorasTrabajadasDiaReales = TimeSpan.Parse("00:00:00")
                Try
                    ' The filter matches the row's seller and compares Fecha with Dia formatted as
                    ' dd/MM/yyyy. MAX returns the largest value if several rows match.
                    HorasTrabajadasDia = ds.Tables("DiferenciaHoras").Compute("MAX(TotalTiempoDia)", "Vendedor=" & dtt.Rows(i).Item("Vendedor") & " AND Fecha='" & Format(dtt.Rows(i).Item("Dia"), "dd/MM/yyyy") & "'")
                    HorasTrabajadasDiaReales = ds.Tables("DiferenciaHoras").Compute("MAX(TotalTiempoDiaReal)", "Vendedor=" & dtt.Rows(i).Item("Vendedor") & " AND Fecha='" & Format(dtt.Rows(i).Item("Dia"), "dd/MM/yyyy") & "'")
                Catch ex As Exception
                End Try
                ' When intHorasMaximas is positive, worked time whose hour component reaches it is
                ' capped to exactly that many hours. Example: a limit of 8 and 9:30 worked gives
                ' 8:00:00, while the real-time column keeps 9:30. Only the Hours component, 0 to
                ' 23, is tested.
                If CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.intHorasMaximas > 0 AndAlso HorasTrabajadasDia.Hours >= CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.intHorasMaximas Then
                    TimeSpan.TryParse(CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.intHorasMaximas & ":00:00", HorasTrabajadasDia)
                End If
                dtt.Rows(i).Item("HorasTrabajadas") = HorasTrabajadasDia
                dtt.Rows(i).Item("HorasTrabajadasReales") = HorasTrabajadasDiaReales
                ' The day's planned time is taken from the time-of-day part of Dia, formatted as
                ' HH:mm:ss and parsed. Example: a Dia whose time part is 07:30:00 means 7 h 30
                ' planned.
                tsDiaSemana = TimeSpan.Parse(Format(dtt.Rows(i).Item("Dia"), "HH:mm:ss"))
                ' A holiday with no worked time counts as a zero difference, so it neither adds to
                ' nor takes from the balance. A worked holiday is compared with its planned time
                ' as usual. In both cases the planned time is still added to the planned total
                ' below.
                If dtt.Rows(i).Item("Festivo") AndAlso HorasTrabajadasDia = TimeSpan.Parse("00:00:00") Then
                    dtt.Rows(i).Item("Diferencia") = TimeSpan.Parse("00:00:00")
                Else
                    ' Example: 7:00 worked against 7:30 planned gives -00:30:00, which lowers the
                    ' seller's running difference.
                    dtt.Rows(i).Item("Diferencia") = HorasTrabajadasDia.Subtract(tsDiaSemana)
                End If
                SumHorasHorarioEmpresa = SumHorasHorarioEmpresa.Add(tsDiaSemana)
                ts = dtt.Rows(i).Item("Diferencia")
                SumHorasDiferencia = SumHorasDiferencia.Add(ts)
            Next
            ' With no rows there is no last seller to write out, and i-1 below would point before
            ' the first row, so the method returns here.
            If dtt.Rows.Count = 0 Then
                dtt.TableName = "VendedoresHorarioDias"
                Return dtt
            End If
            ' After the loop i equals Rows.Count, so row i-1 is the last row. This block writes
            ' out the final seller's totals, which the change test inside the loop never reaches.
            b = False
            For Z = 0 To ds.Tables("VendedoresHorario").Rows.Count - 1
                If dtt.Rows(i - 1).Item("Vendedor") = ds.Tables("VendedoresHorario").Rows(Z).Item("Vendedor") Then
                    b = True
                    Exit For
                End If
            Next
            If Not b Then
                Z = ds.Tables("VendedoresHorario").Rows.Count
                Dim row As DataRow = ds.Tables("VendedoresHorario").NewRow
                row.Item("Vendedor") = dtt.Rows(i - 1).Item("Vendedor")
                ds.Tables("VendedoresHorario").Rows.Add(row)
                ds.Tables("VendedoresHorario").AcceptChanges()
            End If
            b2 = False
            If SumHorasDiferencia.TotalSeconds < 0 Then
                b2 = True
                SumHorasDiferencia = SumHorasDiferencia.Negate
            End If
            b = True
            Dim SumaHorasDiferencia As String = IIf(SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours < 10, "0" & SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours, SumHorasDiferencia.Days * 24 + SumHorasDiferencia.Hours) & ":" & IIf(SumHorasDiferencia.Minutes < 10, "0" & SumHorasDiferencia.Minutes, SumHorasDiferencia.Minutes) & ":" & IIf(SumHorasDiferencia.Seconds < 10, "0" & SumHorasDiferencia.Seconds, SumHorasDiferencia.Seconds)
            ds.Tables("VendedoresHorario").Rows(Z).Item("SumTotalDiferencias") = IIf(b2, "-" & SumaHorasDiferencia, SumaHorasDiferencia)

            b2 = False
            If SumHorasHorarioEmpresa.TotalSeconds < 0 Then
                b2 = True
                SumHorasHorarioEmpresa = SumHorasHorarioEmpresa.Negate
            End If
            SumaHorasDiferencia = IIf(SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours < 10, "0" & SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours, SumHorasHorarioEmpresa.Days * 24 + SumHorasHorarioEmpresa.Hours) & ":" & IIf(SumHorasHorarioEmpresa.Minutes < 10, "0" & SumHorasHorarioEmpresa.Minutes, SumHorasHorarioEmpresa.Minutes) & ":" & IIf(SumHorasHorarioEmpresa.Seconds < 10, "0" & SumHorasHorarioEmpresa.Seconds, SumHorasHorarioEmpresa.Seconds)
            ds.Tables("VendedoresHorario").Rows(Z).Item("SumTotalHorarioEmpresa") = IIf(b2, "-" & SumaHorasDiferencia, SumaHorasDiferencia)
        Catch ex As Exception
            ' A failure during the calculation is shown with MsgBox, and the rows already computed
            ' are still returned below.
            MsgBox("VendedoresControlHorarioPorDias: " & ex.Message)
        End Try
        dtt.TableName = "VendedoresHorarioDias"
        Return dtt
    End Function

    ''' <summary>
    ''' Returns the lines of one customer order with tax split out, header values from the current
    ''' sale, and article descriptions. sWHERE is appended verbatim, so it must begin with a space
    ''' and AND. iTipoPedido chooses which store flag sends the query to WS: 2 uses
    ''' OnlinePedidosCliente, 0 uses OnlineEncargos, 1 uses OnlinePedidosClientePRT.
    ''' </summary>
    Public Shared Function DetallePedidos(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal iTipoPedido As Integer, Optional ByVal sWHERE As String = "") As DataTable
        Dim dtt As DataTable
        Dim dc As DataColumn
        Dim sSQL As String
        Dim dtt2 As DataTable
        Dim i As Integer

        ' The column named CantidadFacturada carries CantidadPteServir. Null quantities and a null
        ' pending amount become 0.
        sSQL = "SELECT Año,Serie,Numero,Contador,CodigoDeArticulo,Descripcion,PrecioVenta,PorDescuento,CASE WHEN CantidadPteServir IS NULL THEN 0 ELSE CantidadPteServir END as CantidadFacturada,"
        sSQL += "CASE WHEN CantidadServida IS NULL THEN 0 ELSE CantidadServida END as CantidadServida, Importe,CASE WHEN ImportePte IS NULL THEN 0 ELSE ImportePte END as ImportePte,TipoDeIva as ArticulosTipoImpuesto,"
        sSQL += "PorIva as PorImpuestos,PorRecargoDeEquivalencia as PorRecargoImpuestos, Color, Talla,Comentario, "
        ' Importe is split as if it includes tax: each tax is Importe/100 times its rate, and the
        ' base is Importe minus both taxes. Example: Importe 121 with PorIva 21 and no surcharge
        ' gives ImporteImpuestos 25.41 and ImporteBase 95.59.
        sSQL += "(Importe/100)*PorIva as ImporteImpuestos,"
        sSQL += "(Importe/100)*PorRecargoDeEquivalencia as ImporteRecargoImpuestos,"
        sSQL += "Importe -((Importe/100)*PorIva+(Importe/100)*PorRecargoDeEquivalencia) as ImporteBase,"
        sSQL += "Importe as ImporteVenta"
        sSQL += " FROM DetallePedidosCliente"
        sSQL += " WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        sSQL += sWHERE

        ' AndAlso binds tighter than OrElse, so this is three alternatives. Each one requires
        ' blnUtilizarWS plus the flag for that order type; any other iTipoPedido reads locally.
        If (iTipoPedido = 2 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlinePedidosCliente") OrElse (iTipoPedido = 0 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlineEncargos") OrElse (iTipoPedido = 1 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
            Try
                ' A WS failure returns Nothing instead of falling back to the local query, so
                ' callers must check for Nothing.
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo pedido cliente: " & ex.Message)
                Return Nothing
            End Try

        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        ' Adding a column that has a DefaultValue fills the existing rows with it. Every line
        ' therefore gets the store, table, till and seller from the first row of Venta.Cabecera,
        ' which must hold a row.
        dc = New DataColumn
        dc.ColumnName = "NumeroDeTienda"
        dc.DataType = System.Type.GetType("System.Int32")
        dc.DefaultValue = Venta.Cabecera.Rows(0).Item("NumeroDeTienda")
        dtt.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "Mesa"
        dc.DataType = System.Type.GetType("System.Int32")
        dc.DefaultValue = Venta.Cabecera.Rows(0).Item("Mesa")
        dtt.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "NumeroDeCaja"
        dc.DataType = System.Type.GetType("System.Int32")
        dc.DefaultValue = Venta.Cabecera.Rows(0).Item("NumeroDeCaja")
        dtt.Columns.Add(dc)

        ' Fecha stays null when Venta.CabeceraPed is missing or empty.
        dc = New DataColumn
        dc.ColumnName = "Fecha"
        dc.DataType = System.Type.GetType("System.String")
        If Not Venta.CabeceraPed Is Nothing AndAlso Venta.CabeceraPed.Rows.Count > 0 Then
            dc.DefaultValue = Venta.CabeceraPed.Rows(0).Item("FechaDocumento")
        End If
        dtt.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "CodigoDeVendedor"
        dc.DataType = System.Type.GetType("System.Int32")
        dc.DefaultValue = Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")
        dtt.Columns.Add(dc)

        ' The descriptive columns start empty and are filled line by line in the loop below.
        With dtt
            .TableName = "DetallePedidosCliente"
            .Columns.Add("FabricantesFabricante", GetType(String))
            .Columns.Add("FabricantesNombre", GetType(String))
            .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
            .Columns.Add("DescripcionFamilia", GetType(String))
            .Columns.Add("ArticulosSubfamilia", GetType(String))
            .Columns.Add("DescripcionSubFamilia", GetType(String))
            .Columns.Add("ArticulosMarca", GetType(String))
            .Columns.Add("DescripcionMarca", GetType(String))
            .Columns.Add("DescripcionColor", GetType(String))
            .Columns.Add("DescripcionTecnica", GetType(String))
        End With

        ' Per-article query template; {0} takes each line's article code with quotes doubled. The
        ' nested RIGHT and LEFT joins keep the article row even when its maker, family, subfamily,
        ' brand or colour is missing, and each CASE turns those gaps into empty strings.
        sSQL = "SELECT Articulos.CodigoDeArticulo, "
        sSQL += "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
        sSQL += "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
        sSQL += "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
        sSQL += "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
        sSQL += "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
        sSQL += "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
        sSQL += "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
        sSQL += "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
        sSQL += "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla, "
        sSQL += "     CASE WHEN Articulos.DescripcionTecnica IS NULL THEN '' ELSE Articulos.DescripcionTecnica END AS DescripcionTecnica "
        sSQL += "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
        sSQL += "     Fabricantes RIGHT OUTER JOIN "
        sSQL += "     Articulos LEFT OUTER JOIN "
        sSQL += "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
        ' With the maker-brand hierarchy on, a brand matches on maker and brand code; otherwise it
        ' matches on brand code alone. Only the first returned row is used below.
        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca = True Then
            sSQL += "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        Else
            sSQL += "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        End If

        ' With the family-subfamily hierarchy on, a subfamily matches on family and subfamily
        ' code; otherwise it matches on subfamily code alone.
        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia = True Then
            sSQL += "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        Else
            sSQL += "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        End If

        sSQL += "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
        sSQL += "WHERE Articulos.CodigoDeArticulo = '{0}' "

        ' Runs one query per line. A line whose article is not found gets empty strings, so no
        ' descriptive field is left DBNull. The line's own Color and Talla are overwritten by the
        ' article's values.
        For i = 0 To dtt.Rows.Count - 1
            dtt2 = VGSQL.ExecuteSQL2DT(String.Format(sSQL, Replace(dtt.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''")), False)
            If dtt2.Rows.Count > 0 Then
                dtt.Rows(i).Item("FabricantesFabricante") = dtt2.Rows(0).Item("FabricantesFabricante")
                dtt.Rows(i).Item("FabricantesNombre") = dtt2.Rows(0).Item("FabricantesNombre")
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dtt2.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                dtt.Rows(i).Item("DescripcionFamilia") = dtt2.Rows(0).Item("DescripcionFamilia")
                dtt.Rows(i).Item("ArticulosSubfamilia") = dtt2.Rows(0).Item("ArticulosSubfamilia")
                dtt.Rows(i).Item("DescripcionSubFamilia") = dtt2.Rows(0).Item("DescripcionSubFamilia")
                dtt.Rows(i).Item("ArticulosMarca") = dtt2.Rows(0).Item("ArticulosMarca")
                dtt.Rows(i).Item("DescripcionMarca") = dtt2.Rows(0).Item("DescripcionMarca")
                dtt.Rows(i).Item("Color") = dtt2.Rows(0).Item("Color")
                dtt.Rows(i).Item("DescripcionColor") = dtt2.Rows(0).Item("DescripcionColor")
                dtt.Rows(i).Item("Talla") = dtt2.Rows(0).Item("Talla")
                dtt.Rows(i).Item("DescripcionTecnica") = dtt2.Rows(0).Item("DescripcionTecnica")
            Else
                dtt.Rows(i).Item("FabricantesFabricante") = ""
                dtt.Rows(i).Item("FabricantesNombre") = ""
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                dtt.Rows(i).Item("DescripcionFamilia") = ""
                dtt.Rows(i).Item("ArticulosSubfamilia") = ""
                dtt.Rows(i).Item("DescripcionSubFamilia") = ""
                dtt.Rows(i).Item("ArticulosMarca") = ""
                dtt.Rows(i).Item("DescripcionMarca") = ""
                dtt.Rows(i).Item("Color") = ""
                dtt.Rows(i).Item("DescripcionColor") = ""
                dtt.Rows(i).Item("Talla") = ""
                dtt.Rows(i).Item("DescripcionTecnica") = ""
            End If
            ' A null comment becomes an empty string.
            If dtt.Rows(i).Item("Comentario") Is DBNull.Value Then
                dtt.Rows(i).Item("Comentario") = ""
            End If
        Next

        Return dtt
    End Function

    ''' <summary>
    ''' Returns the order header named Pedido, plus Resto and formatted dates. dttDetalles must have
    ''' an ImportePte column, such as the table DetallePedidos returns. The same three-way
    ''' iTipoPedido test as in DetallePedidos decides whether WS.CargarPedidoCliente is called with
    ''' the key instead of running the SQL.
    ''' </summary>
    Public Shared Function PedidoCliente(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal iTipoPedido As Integer, ByVal dttDetalles As DataTable) As DataTable
        Dim dtt As DataTable
        Dim dc As DataColumn
        Dim iBase As Double = 0
        Dim i As Integer
        Dim sSQL As String

        sSQL = "SELECT * FROM PedidosClientes WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        If (iTipoPedido = 2 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlinePedidosCliente") OrElse (iTipoPedido = 0 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlineEncargos") OrElse (iTipoPedido = 1 AndAlso blnUtilizarWS) AndAlso dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
            Try
                dtt = WS.CargarPedidoCliente(iOfficeClienteID, Año, Serie, Numero).Tables(0).Copy
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo pedido cliente: " & ex.Message)
                ' A WS failure returns Nothing and logs the message through GuardarError.
                Return Nothing
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        ' Row 0 is read without a check, so the order must exist. Null tax bases become 0.
        If dtt.Rows(0).Item("BaseImponible1") Is DBNull.Value Then dtt.Rows(0).Item("BaseImponible1") = 0
        If dtt.Rows(0).Item("BaseImponible2") Is DBNull.Value Then dtt.Rows(0).Item("BaseImponible2") = 0
        If dtt.Rows(0).Item("BaseImponible3") Is DBNull.Value Then dtt.Rows(0).Item("BaseImponible3") = 0

        dtt.TableName = "Pedido"

        ' Resto is the sum of the lines' pending amounts, with nulls as 0, minus EntregaACuenta.
        ' Example: pending amounts 50 and 30 with 20 paid on account give Resto 60.
        For i = 0 To dttDetalles.Rows.Count - 1
            iBase += IIf(dttDetalles.Rows(i).Item("ImportePte") Is DBNull.Value, 0, dttDetalles.Rows(i).Item("ImportePte"))
        Next
        iBase -= IIf(dtt.Rows(0).Item("EntregaACuenta") Is DBNull.Value, 0, dtt.Rows(0).Item("EntregaACuenta"))

        dc = New DataColumn
        dc.ColumnName = "Resto"
        dc.DataType = System.Type.GetType("System.Double")
        dc.DefaultValue = iBase
        dtt.Columns.Add(dc)

        ' Dates are formatted with the global sFormatoFecha. FechaFormato stays null when
        ' FechaDocumento is null. FechaEntregaFormato also adds the time as HH:mm:ss.
        dc = New DataColumn
        dc.ColumnName = "FechaFormato"
        dc.DataType = System.Type.GetType("System.String")
        If (Not dtt.Rows(0).Item("FechaDocumento") Is DBNull.Value) Then
            dc.DefaultValue = Format(dtt.Rows(0).Item("FechaDocumento"), sFormatoFecha)
        End If
        dtt.Columns.Add(dc)

        dc = New DataColumn
        dc.ColumnName = "FechaEntregaFormato"
        dc.DataType = System.Type.GetType("System.String")
        If Not dtt.Rows(0).Item("FechaEntrega") Is DBNull.Value Then
            dc.DefaultValue = Format(dtt.Rows(0).Item("FechaEntrega"), sFormatoFecha & " HH:mm:ss")
        End If

        dtt.Columns.Add(dc)


        Return dtt
    End Function

    ''' <summary>
    ''' Returns the invoice header named Factura. It is read through WS.CargarFacturaCliente when
    ''' the store's OnlineFacturasAlbaranes flag is on, and from FacturasClientes otherwise.
    ''' </summary>
    Public Shared Function FacturaCliente(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, Optional ByVal sObservaciones As String = "") As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        Dim i As Integer
        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
            Try
                ' blnDesactivadosWS is cleared before the call and set again when it throws, so
                ' other code can see that the last call failed. Failure returns Nothing.
                blnDesactivadosWS = False
                dtt = WS.CargarFacturaCliente(iOfficeClienteID, Año, Serie, Numero).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                blnDesactivadosWS = True
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo facura cliente: " & ex.Message)
                Return Nothing
            End Try

        Else
            sSQL = "SELECT * FROM FacturasClientes WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        dtt.TableName = "Factura"
        ' If no invoice is stored and the current sale has a FechaOperacion, a header row is built
        ' in memory from Venta. It is added only to the returned table; nothing is written to the
        ' database here.
        If dtt.Rows.Count = 0 AndAlso Not Venta.Cabecera.Rows(0).Item("FechaOperacion") Is DBNull.Value Then
            Dim row As DataRow
            row = dtt.NewRow

            ' Año comes from the operation date, while FechaDocumento is today's date.
            row.Item("Año") = Venta.Cabecera.Rows(0).Item("FechaOperacion").Year
            row.Item("Serie") = Venta.Cabecera.Rows(0).Item("SerieDocumento")
            row.Item("Numero") = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
            row.Item("CodigoDeCliente") = Venta.Cabecera.Rows(0).Item("CodigoDeCliente")
            row.Item("FechaDocumento") = Now.Date
            row.Item("Observaciones") = sObservaciones
            row.Item("Total") = Venta.ImporteTotalVenta


            ' Tax rows map to the three tax slots by position: row 0 to the columns ending in 1,
            ' row 1 to 2, row 2 to 3. A row with a zero base leaves its slot empty without
            ' shifting later rows. Rows after the third are ignored. Surcharge columns are filled
            ' only when the surcharge amount is non-zero.
            For i = 0 To Venta.Impuestos.Rows.Count - 1
                If Venta.Impuestos.Rows(i).Item("ImporteBase") <> 0 Then
                    Select Case i
                        Case 0
                            row.Item("BaseImponible1") = Venta.Impuestos.Rows(i).Item("ImporteBase")
                            row.Item("PorIva1") = Venta.Impuestos.Rows(i).Item("Valor")
                            row.Item("CuotaIva1") = Venta.Impuestos.Rows(i).Item("ImporteImpuestos")
                            If Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos") <> 0 Then
                                row.Item("PorRecargo1") = Venta.Impuestos.Rows(i).Item("RecargoEquivalencia")
                                row.Item("CuotaRecargo1") = Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos")
                            End If
                        Case 1
                            row.Item("BaseImponible2") = Venta.Impuestos.Rows(i).Item("ImporteBase")
                            row.Item("PorIva2") = Venta.Impuestos.Rows(i).Item("Valor")
                            row.Item("CuotaIva2") = Venta.Impuestos.Rows(i).Item("ImporteImpuestos")
                            If Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos") <> 0 Then
                                row.Item("PorRecargo2") = Venta.Impuestos.Rows(i).Item("RecargoEquivalencia")
                                row.Item("CuotaRecargo2") = Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos")
                            End If
                        Case 2
                            row.Item("BaseImponible3") = Venta.Impuestos.Rows(i).Item("ImporteBase")
                            row.Item("PorIva3") = Venta.Impuestos.Rows(i).Item("Valor")
                            row.Item("CuotaIva3") = Venta.Impuestos.Rows(i).Item("ImporteImpuestos")
                            If Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos") <> 0 Then
                                row.Item("PorRecargo3") = Venta.Impuestos.Rows(i).Item("RecargoEquivalencia")
                                row.Item("CuotaRecargo3") = Venta.Impuestos.Rows(i).Item("ImporteRecargoImpuestos")
                            End If
                    End Select
                End If
            Next
            dtt.Rows.Add(row)
        End If

        Return dtt
    End Function

    ''' <summary>
    ''' Returns invoice lines named DetalleFacturasCliente, with article descriptions and the
    ''' article's current price in PrecioTarifa. WS use and its failure handling match
    ''' FacturaCliente.
    ''' </summary>
    Public Shared Function DetalleFacturas(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, Optional ByVal sWHERE As String = "") As DataTable
        Dim dtt As DataTable = Nothing
        Dim dttArticulo As DataTable
        Dim blnEsVentaRestauracion As Boolean = False
        Dim row As DataRow
        Dim i As Integer
        Dim sSQL As String
        sSQL = "SELECT * FROM DetalleFacturaCliente WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        sSQL += sWHERE

        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
            Try
                blnDesactivadosWS = False
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                blnDesactivadosWS = True
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo facura cliente: " & ex.Message)
                Return Nothing
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        ' With no stored lines, OptimizarVentaRestauracion runs first. Each line of Venta.Lineas
        ' then becomes an in-memory invoice line that is not saved.
        If dtt.Rows.Count = 0 Then
            OptimizarVentaRestauracion()
            blnEsVentaRestauracion = True
            For i = 0 To Venta.Lineas.Rows.Count - 1
                row = dtt.NewRow
                row.Item("CodigoDeArticulo") = Venta.Lineas.Rows(i).Item("CodigoDeArticulo")
                row.Item("Descripcion") = Venta.Lineas.Rows(i).Item("Descripcion")
                row.Item("Cantidad") = Venta.Lineas.Rows(i).Item("CantidadFacturada")
                row.Item("PorDescuento") = Venta.Lineas.Rows(i).Item("PorDescuento")
                ' Prices are shown without tax when the tariff of the sale includes taxes and the
                ' customer is tax-exempt or does not buy with tax included. The price is
                ' multiplied by 100/(100+rate) and rounded to intDecimalesPrecio places. Example:
                ' 12.10 at 21% with 2 decimals gives 10.00. Venta.Cliente must hold a row.
                If (Venta.Cliente.Rows(0).Item("ExentoDeIva") OrElse Not Venta.Cliente.Rows(0).Item("VentasConIvaIncluido")) AndAlso (Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos")) Then
                    row.Item("PrecioVenta") = Math.Round(Venta.Lineas.Rows(i).Item("PrecioVenta") * 100 / (100 + Venta.Lineas.Rows(i).Item("PorImpuestos")), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                Else
                    row.Item("PrecioVenta") = Venta.Lineas.Rows(i).Item("PrecioVenta")
                End If
                row.Item("PorIva") = Venta.Lineas.Rows(i).Item("PorImpuestos")
                row.Item("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(i).Item("PorRecargoImpuestos")
                row.Item("Importe") = Venta.Lineas.Rows(i).Item("ImporteVenta")
                row.Item("Comentario") = IIf(Venta.Lineas.Rows(i).Item("Observaciones") Is DBNull.Value, "", Venta.Lineas.Rows(i).Item("Observaciones"))
                ' ComentarioImpreso is True exactly when the line has a non-empty comment.
                row.Item("ComentarioImpreso") = IIf(Not row.Item("Comentario") Is DBNull.Value AndAlso row.Item("Comentario") <> "", True, False)
                dtt.Rows.Add(row)
            Next
        End If

        With dtt
            .TableName = "DetalleFacturasCliente"
            .Columns.Add("FabricantesFabricante", GetType(String))
            .Columns.Add("FabricantesNombre", GetType(String))
            .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
            .Columns.Add("DescripcionFamilia", GetType(String))
            .Columns.Add("ArticulosSubfamilia", GetType(String))
            .Columns.Add("DescripcionSubFamilia", GetType(String))
            .Columns.Add("ArticulosMarca", GetType(String))
            .Columns.Add("DescripcionMarca", GetType(String))
            .Columns.Add("DescripcionColor", GetType(String))
            .Columns.Add("DescripcionTecnica", GetType(String))
            ' PrecioTarifa is filled for each line from Aplicacion.Venta.PrecioVenta, called with
            ' the line's article code.
            .Columns.Add("PrecioTarifa", GetType(Double))
        End With

        sSQL = "SELECT Articulos.CodigoDeArticulo, "
        sSQL += "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
        sSQL += "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
        sSQL += "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
        sSQL += "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
        sSQL += "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
        sSQL += "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
        sSQL += "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
        sSQL += "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
        sSQL += "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla, "
        sSQL += "     CASE WHEN Articulos.DescripcionTecnica IS NULL THEN '' ELSE Articulos.DescripcionTecnica END AS DescripcionTecnica "
        sSQL += "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
        sSQL += "     Fabricantes RIGHT OUTER JOIN "
        sSQL += "     Articulos LEFT OUTER JOIN "
        sSQL += "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca = True Then
            sSQL += "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        Else
            sSQL += "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        End If

        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia = True Then
            sSQL += "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        Else
            sSQL += "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        End If

        sSQL += "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
        sSQL += "WHERE Articulos.CodigoDeArticulo = '{0}' "

        ' Same per-line enrichment as in DetallePedidos: found articles copy their values, unknown
        ' ones get empty strings, and Color and Talla are overwritten.
        For i = 0 To dtt.Rows.Count - 1
            dttArticulo = VGSQL.ExecuteSQL2DT(String.Format(sSQL, Replace(dtt.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''")), False)
            If dttArticulo.Rows.Count > 0 Then
                dtt.Rows(i).Item("FabricantesFabricante") = dttArticulo.Rows(0).Item("FabricantesFabricante")
                dtt.Rows(i).Item("FabricantesNombre") = dttArticulo.Rows(0).Item("FabricantesNombre")
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dttArticulo.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                dtt.Rows(i).Item("DescripcionFamilia") = dttArticulo.Rows(0).Item("DescripcionFamilia")
                dtt.Rows(i).Item("ArticulosSubfamilia") = dttArticulo.Rows(0).Item("ArticulosSubfamilia")
                dtt.Rows(i).Item("DescripcionSubFamilia") = dttArticulo.Rows(0).Item("DescripcionSubFamilia")
                dtt.Rows(i).Item("ArticulosMarca") = dttArticulo.Rows(0).Item("ArticulosMarca")
                dtt.Rows(i).Item("DescripcionMarca") = dttArticulo.Rows(0).Item("DescripcionMarca")
                dtt.Rows(i).Item("Color") = dttArticulo.Rows(0).Item("Color")
                dtt.Rows(i).Item("DescripcionColor") = dttArticulo.Rows(0).Item("DescripcionColor")
                dtt.Rows(i).Item("Talla") = dttArticulo.Rows(0).Item("Talla")
                dtt.Rows(i).Item("DescripcionTecnica") = dttArticulo.Rows(0).Item("DescripcionTecnica")
            Else
                dtt.Rows(i).Item("FabricantesFabricante") = ""
                dtt.Rows(i).Item("FabricantesNombre") = ""
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                dtt.Rows(i).Item("DescripcionFamilia") = ""
                dtt.Rows(i).Item("ArticulosSubfamilia") = ""
                dtt.Rows(i).Item("DescripcionSubFamilia") = ""
                dtt.Rows(i).Item("ArticulosMarca") = ""
                dtt.Rows(i).Item("DescripcionMarca") = ""
                dtt.Rows(i).Item("Color") = ""
                dtt.Rows(i).Item("DescripcionColor") = ""
                dtt.Rows(i).Item("Talla") = ""
                dtt.Rows(i).Item("DescripcionTecnica") = ""
            End If
            dtt.Rows(i).Item("PrecioTarifa") = Aplicacion.Venta.PrecioVenta(dtt.Rows(i).Item("CodigoDeArticulo"))

        Next
        Return dtt
    End Function

    ''' <summary>
    ''' Collects the article codes of an invoice as text. The local or WS choice and the Nothing on
    ''' a WS failure follow the same rules as DetalleFacturas.
    ''' </summary>
    Public Shared Function DetalleFacturasArticulos(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long) As String
        Dim dtt As DataTable = Nothing
        Dim sSQL As String
        sSQL = "SELECT CodigoDeArticulo FROM DetalleFacturaCliente WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
            Try
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo facura cliente: " & ex.Message)
                Return Nothing
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If
        Dim i As Integer
        ' When no stored lines are found, the codes of the current sale's lines are joined into a
        ' quoted, comma-separated list, for an IN clause such as the one Articulos builds.
        If dtt.Rows.Count = 0 Then
            sSQL = ""
            For i = 0 To Venta.Lineas.Rows.Count - 1
                ' Quotes inside a code are doubled. Example: codes A1 and B'2 give 'A1','B''2'.
                sSQL += IIf(sSQL.Length > 0, ",", "") & "'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
            Next
        End If
        Return sSQL
    End Function

    ''' <summary>
    ''' Delivery-note header named Albaran. The WS path calls WS.CargarAlbaranCliente and handles
    ''' blnDesactivadosWS as FacturaCliente does, but the WS result is not passed to
    ''' AdjustDSTimeZone here.
    ''' </summary>
    Public Shared Function AlbaranCliente(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long) As DataTable
        Dim dtt As DataTable = Nothing
        Dim sSQL As String
        sSQL = "SELECT * FROM AlbaranCliente WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
            Try
                blnDesactivadosWS = False
                dtt = WS.CargarAlbaranCliente(iOfficeClienteID, Año, Serie, Numero).Tables(0).Copy
            Catch ex As Exception
                blnDesactivadosWS = True
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo Albaran cliente: " & ex.Message)
                Return Nothing
            End Try

        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If
        dtt.TableName = "Albaran"
        Return dtt
    End Function

    ''' <summary>
    ''' Delivery-note lines with the invoice lines' descriptive columns plus the article's extended
    ''' fields: three each of dates, notes, names, counters, totals and flags, and two extra names.
    ''' sWHERE is appended verbatim.
    ''' </summary>
    Public Shared Function DetalleAlbaran(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, Optional ByVal sWHERE As String = "") As DataTable
        Dim dtt As DataTable = Nothing
        Dim dttArticulo As DataTable
        Dim i As Integer
        Dim sSQL As String
        sSQL = "SELECT * FROM DetalleAlbaranCliente WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        sSQL += sWHERE
        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
            Try
                blnDesactivadosWS = False
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                blnDesactivadosWS = True
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS Imprimiendo Albaran cliente: " & ex.Message)
                Return Nothing
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        With dtt
            .TableName = "DetalleAlbaranCliente"
            .Columns.Add("FabricantesFabricante", GetType(String))
            .Columns.Add("FabricantesNombre", GetType(String))
            .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
            .Columns.Add("DescripcionFamilia", GetType(String))
            .Columns.Add("ArticulosSubfamilia", GetType(String))
            .Columns.Add("DescripcionSubFamilia", GetType(String))
            .Columns.Add("ArticulosMarca", GetType(String))
            .Columns.Add("DescripcionMarca", GetType(String))
            .Columns.Add("DescripcionColor", GetType(String))
            .Columns.Add("DescripcionTecnica", GetType(String))
            ' The extended dates are declared as strings so that either a value or the empty
            ' string used for missing data can be stored.
            .Columns.Add("ArticulosExtendidoFecha1", GetType(String))
            .Columns.Add("ArticulosExtendidoFecha2", GetType(String))
            .Columns.Add("ArticulosExtendidoFecha3", GetType(String))
            .Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
            .Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
            .Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
            .Columns.Add("ArticulosExtendidoNombre1", GetType(String))
            .Columns.Add("ArticulosExtendidoNombre2", GetType(String))
            .Columns.Add("ArticulosExtendidoNombre3", GetType(String))
            .Columns.Add("ArticulosExtendidoNombreEx1", GetType(String))
            .Columns.Add("ArticulosExtendidoNombreEx2", GetType(String))
            .Columns.Add("ArticulosExtendidoNumerador1", GetType(Integer))
            .Columns.Add("ArticulosExtendidoNumerador2", GetType(Integer))
            .Columns.Add("ArticulosExtendidoNumerador3", GetType(Integer))
            .Columns.Add("ArticulosExtendidoAcumulado1", GetType(Double))
            .Columns.Add("ArticulosExtendidoAcumulado2", GetType(Double))
            .Columns.Add("ArticulosExtendidoAcumulado3", GetType(Double))
            .Columns.Add("ArticulosExtendidoBooleano1", GetType(Boolean))
            .Columns.Add("ArticulosExtendidoBooleano2", GetType(Boolean))
            .Columns.Add("ArticulosExtendidoBooleano3", GetType(Boolean))
        End With

        sSQL = "SELECT Articulos.CodigoDeArticulo, "
        sSQL += "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
        sSQL += "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
        sSQL += "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
        sSQL += "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
        sSQL += "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
        sSQL += "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
        sSQL += "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
        sSQL += "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
        sSQL += "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla, "
        sSQL += "     CASE WHEN Articulos.DescripcionTecnica IS NULL THEN '' ELSE Articulos.DescripcionTecnica END AS DescripcionTecnica, "
        sSQL += "      CASE WHEN ArticulosExtendidoFecha1 IS NULL THEN '' ELSE ArticulosExtendidoFecha1 END AS ArticulosExtendidoFecha1, "
        sSQL += "      CASE WHEN ArticulosExtendidoFecha2 IS NULL THEN '' ELSE ArticulosExtendidoFecha2 END AS ArticulosExtendidoFecha2, "
        sSQL += "      CASE WHEN ArticulosExtendidoFecha3 IS NULL THEN '' ELSE ArticulosExtendidoFecha3 END AS ArticulosExtendidoFecha3, "
        sSQL += "      CASE WHEN ArticulosExtendidoObservaciones1 IS NULL THEN '' ELSE ArticulosExtendidoObservaciones1 END AS ArticulosExtendidoObservaciones1, "
        sSQL += "      CASE WHEN ArticulosExtendidoObservaciones2 IS NULL THEN '' ELSE ArticulosExtendidoObservaciones2 END AS ArticulosExtendidoObservaciones2, "
        sSQL += "      CASE WHEN ArticulosExtendidoObservaciones3 IS NULL THEN '' ELSE ArticulosExtendidoObservaciones3 END AS ArticulosExtendidoObservaciones3, "
        sSQL += "      CASE WHEN ArticulosExtendidoNombre1 IS NULL THEN '' ELSE ArticulosExtendidoNombre1 END AS ArticulosExtendidoNombre1, "
        sSQL += "      CASE WHEN ArticulosExtendidoNombre2 IS NULL THEN '' ELSE ArticulosExtendidoNombre2 END AS ArticulosExtendidoNombre2, "
        sSQL += "      CASE WHEN ArticulosExtendidoNombre3 IS NULL THEN '' ELSE ArticulosExtendidoNombre3 END AS ArticulosExtendidoNombre3, "
        sSQL += "      CASE WHEN ArticulosExtendidoNombreEx1 IS NULL THEN '' ELSE ArticulosExtendidoNombreEx1 END AS ArticulosExtendidoNombreEx1, "
        sSQL += "      CASE WHEN ArticulosExtendidoNombreEx2 IS NULL THEN '' ELSE ArticulosExtendidoNombreEx2 END AS ArticulosExtendidoNombreEx2, "

        ' Counters, totals and flags default to 0 instead of an empty string, both in SQL and in
        ' the loop below.
        sSQL += "      CASE WHEN ArticulosExtendidoNumerador1 IS NULL THEN 0 ELSE ArticulosExtendidoNumerador1 END AS ArticulosExtendidoNumerador1, "
        sSQL += "      CASE WHEN ArticulosExtendidoNumerador2 IS NULL THEN 0 ELSE ArticulosExtendidoNumerador2 END AS ArticulosExtendidoNumerador2, "
        sSQL += "      CASE WHEN ArticulosExtendidoNumerador3 IS NULL THEN 0 ELSE ArticulosExtendidoNumerador3 END AS ArticulosExtendidoNumerador3, "

        sSQL += "      CASE WHEN ArticulosExtendidoAcumulado1 IS NULL THEN 0 ELSE ArticulosExtendidoAcumulado1 END AS ArticulosExtendidoAcumulado1, "
        sSQL += "      CASE WHEN ArticulosExtendidoAcumulado2 IS NULL THEN 0 ELSE ArticulosExtendidoAcumulado2 END AS ArticulosExtendidoAcumulado2, "
        sSQL += "      CASE WHEN ArticulosExtendidoAcumulado3 IS NULL THEN 0 ELSE ArticulosExtendidoAcumulado3 END AS ArticulosExtendidoAcumulado3, "

        sSQL += "      CASE WHEN ArticulosExtendidoBooleano1 IS NULL THEN 0 ELSE ArticulosExtendidoBooleano1 END AS ArticulosExtendidoBooleano1, "
        sSQL += "      CASE WHEN ArticulosExtendidoBooleano2 IS NULL THEN 0 ELSE ArticulosExtendidoBooleano2 END AS ArticulosExtendidoBooleano2, "
        sSQL += "      CASE WHEN ArticulosExtendidoBooleano3 IS NULL THEN 0 ELSE ArticulosExtendidoBooleano3 END AS ArticulosExtendidoBooleano3 "
        sSQL += "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
        sSQL += "     Fabricantes RIGHT OUTER JOIN "
        sSQL += "     Articulos LEFT OUTER JOIN "
        sSQL += "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca = True Then
            sSQL += "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        Else
            sSQL += "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        End If

        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia = True Then
            sSQL += "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        Else
            sSQL += "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        End If

        sSQL += "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
        sSQL += "WHERE Articulos.CodigoDeArticulo = '{0}' "

        ' One query per line. Found articles copy all fields, and unknown ones get empty strings
        ' or 0, so no added column is left DBNull.
        For i = 0 To dtt.Rows.Count - 1
            dttArticulo = VGSQL.ExecuteSQL2DT(String.Format(sSQL, Replace(dtt.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''")), False)
            If dttArticulo.Rows.Count > 0 Then
                dtt.Rows(i).Item("FabricantesFabricante") = dttArticulo.Rows(0).Item("FabricantesFabricante")
                dtt.Rows(i).Item("FabricantesNombre") = dttArticulo.Rows(0).Item("FabricantesNombre")
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dttArticulo.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                dtt.Rows(i).Item("DescripcionFamilia") = dttArticulo.Rows(0).Item("DescripcionFamilia")
                dtt.Rows(i).Item("ArticulosSubfamilia") = dttArticulo.Rows(0).Item("ArticulosSubfamilia")
                dtt.Rows(i).Item("DescripcionSubFamilia") = dttArticulo.Rows(0).Item("DescripcionSubFamilia")
                dtt.Rows(i).Item("ArticulosMarca") = dttArticulo.Rows(0).Item("ArticulosMarca")
                dtt.Rows(i).Item("DescripcionMarca") = dttArticulo.Rows(0).Item("DescripcionMarca")
                dtt.Rows(i).Item("Color") = dttArticulo.Rows(0).Item("Color")
                dtt.Rows(i).Item("DescripcionColor") = dttArticulo.Rows(0).Item("DescripcionColor")
                dtt.Rows(i).Item("Talla") = dttArticulo.Rows(0).Item("Talla")
                dtt.Rows(i).Item("DescripcionTecnica") = dttArticulo.Rows(0).Item("DescripcionTecnica")
                dtt.Rows(i).Item("ArticulosExtendidoFecha1") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1")
                dtt.Rows(i).Item("ArticulosExtendidoFecha2") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2")
                dtt.Rows(i).Item("ArticulosExtendidoFecha3") = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3")
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones1") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1")
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones2") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2")
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones3") = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3")
                dtt.Rows(i).Item("ArticulosExtendidoNombre1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1")
                dtt.Rows(i).Item("ArticulosExtendidoNombre2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2")
                dtt.Rows(i).Item("ArticulosExtendidoNombre3") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3")
                dtt.Rows(i).Item("ArticulosExtendidoNombreEx1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1")
                dtt.Rows(i).Item("ArticulosExtendidoNombreEx2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2")
                dtt.Rows(i).Item("ArticulosExtendidoNumerador1") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1")
                dtt.Rows(i).Item("ArticulosExtendidoNumerador2") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2")
                dtt.Rows(i).Item("ArticulosExtendidoNumerador3") = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3")
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado1") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1")
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado2") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2")
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado3") = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3")
                dtt.Rows(i).Item("ArticulosExtendidoBooleano1") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano1")
                dtt.Rows(i).Item("ArticulosExtendidoBooleano2") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano2")
                dtt.Rows(i).Item("ArticulosExtendidoBooleano3") = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano3")
            Else
                dtt.Rows(i).Item("FabricantesFabricante") = ""
                dtt.Rows(i).Item("FabricantesNombre") = ""
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                dtt.Rows(i).Item("DescripcionFamilia") = ""
                dtt.Rows(i).Item("ArticulosSubfamilia") = ""
                dtt.Rows(i).Item("DescripcionSubFamilia") = ""
                dtt.Rows(i).Item("ArticulosMarca") = ""
                dtt.Rows(i).Item("DescripcionMarca") = ""
                dtt.Rows(i).Item("Color") = ""
                dtt.Rows(i).Item("DescripcionColor") = ""
                dtt.Rows(i).Item("Talla") = ""
                dtt.Rows(i).Item("DescripcionTecnica") = ""
                dtt.Rows(i).Item("ArticulosExtendidoFecha1") = ""
                dtt.Rows(i).Item("ArticulosExtendidoFecha2") = ""
                dtt.Rows(i).Item("ArticulosExtendidoFecha3") = ""
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones1") = ""
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones2") = ""
                dtt.Rows(i).Item("ArticulosExtendidoObservaciones3") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNombre1") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNombre2") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNombre3") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNombreEx1") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNombreEx2") = ""
                dtt.Rows(i).Item("ArticulosExtendidoNumerador1") = 0
                dtt.Rows(i).Item("ArticulosExtendidoNumerador2") = 0
                dtt.Rows(i).Item("ArticulosExtendidoNumerador3") = 0
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado1") = 0
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado2") = 0
                dtt.Rows(i).Item("ArticulosExtendidoAcumulado3") = 0
                dtt.Rows(i).Item("ArticulosExtendidoBooleano1") = 0
                dtt.Rows(i).Item("ArticulosExtendidoBooleano2") = 0
                dtt.Rows(i).Item("ArticulosExtendidoBooleano3") = 0
            End If
        Next
        Return dtt
    End Function

    ''' <summary>
    ''' Transfer header, read locally only. It shares the name Albaran with AlbaranCliente, so the
    ''' two cannot be in the same DataSet.
    ''' </summary>
    Public Shared Function AlbaranTraspaso(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM AlbaranTraspaso WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        dtt.TableName = "Albaran"
        Return dtt
    End Function

    ''' <summary>
    ''' Transfer lines. When dttDetalle is given, a copy of it is enriched and the query is not run,
    ''' so the caller's table is left unchanged.
    ''' </summary>
    Public Shared Function DetalleTraspaso(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, Optional ByVal sWHERE As String = "", Optional ByVal dttDetalle As DataTable = Nothing) As DataTable
        Dim dtt As DataTable
        Dim dttArticulo As DataTable
        Dim sSQL As String
        Dim i As Integer

        sSQL = "SELECT * FROM DetalleAlbaranTraspaso WHERE Año=" & Año & " AND Serie='" & Replace(Serie, "'", "''") & "' AND Numero=" & Numero
        sSQL += sWHERE
        If dttDetalle Is Nothing Then
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        Else
            dtt = dttDetalle.Copy
        End If


        ' A smaller set of descriptive columns than the other detail methods: there is no
        ' DescripcionTecnica and no extended fields. The source table must already have Color and
        ' Talla columns, which the loop overwrites.
        With dtt
            .TableName = "DetalleAlbaranTraspaso"
            .Columns.Add("FabricantesFabricante", GetType(String))
            .Columns.Add("FabricantesNombre", GetType(String))
            .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
            .Columns.Add("DescripcionFamilia", GetType(String))
            .Columns.Add("ArticulosSubfamilia", GetType(String))
            .Columns.Add("DescripcionSubFamilia", GetType(String))
            .Columns.Add("ArticulosMarca", GetType(String))
            .Columns.Add("DescripcionMarca", GetType(String))
            .Columns.Add("DescripcionColor", GetType(String))
        End With

        sSQL = "SELECT Articulos.CodigoDeArticulo, "
        sSQL += "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
        sSQL += "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
        sSQL += "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
        sSQL += "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
        sSQL += "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
        sSQL += "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
        sSQL += "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
        sSQL += "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
        sSQL += "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
        sSQL += "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
        sSQL += "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
        sSQL += "     Fabricantes RIGHT OUTER JOIN "
        sSQL += "     Articulos LEFT OUTER JOIN "
        sSQL += "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca = True Then
            sSQL += "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        Else
            sSQL += "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
        End If

        If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia = True Then
            sSQL += "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        Else
            sSQL += "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
        End If

        sSQL += "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
        sSQL += "WHERE Articulos.CodigoDeArticulo = '{0}' "

        For i = 0 To dtt.Rows.Count - 1
            dttArticulo = VGSQL.ExecuteSQL2DT(String.Format(sSQL, Replace(dtt.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''")), False)
            If dttArticulo.Rows.Count > 0 Then
                dtt.Rows(i).Item("FabricantesFabricante") = dttArticulo.Rows(0).Item("FabricantesFabricante")
                dtt.Rows(i).Item("FabricantesNombre") = dttArticulo.Rows(0).Item("FabricantesNombre")
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = dttArticulo.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                dtt.Rows(i).Item("DescripcionFamilia") = dttArticulo.Rows(0).Item("DescripcionFamilia")
                dtt.Rows(i).Item("ArticulosSubfamilia") = dttArticulo.Rows(0).Item("ArticulosSubfamilia")
                dtt.Rows(i).Item("DescripcionSubFamilia") = dttArticulo.Rows(0).Item("DescripcionSubFamilia")
                dtt.Rows(i).Item("ArticulosMarca") = dttArticulo.Rows(0).Item("ArticulosMarca")
                dtt.Rows(i).Item("DescripcionMarca") = dttArticulo.Rows(0).Item("DescripcionMarca")
                dtt.Rows(i).Item("Color") = dttArticulo.Rows(0).Item("Color")
                dtt.Rows(i).Item("DescripcionColor") = dttArticulo.Rows(0).Item("DescripcionColor")
                dtt.Rows(i).Item("Talla") = dttArticulo.Rows(0).Item("Talla")
            Else
                dtt.Rows(i).Item("FabricantesFabricante") = ""
                dtt.Rows(i).Item("FabricantesNombre") = ""
                dtt.Rows(i).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                dtt.Rows(i).Item("DescripcionFamilia") = ""
                dtt.Rows(i).Item("ArticulosSubfamilia") = ""
                dtt.Rows(i).Item("DescripcionSubFamilia") = ""
                dtt.Rows(i).Item("ArticulosMarca") = ""
                dtt.Rows(i).Item("DescripcionMarca") = ""
                dtt.Rows(i).Item("Color") = ""
                dtt.Rows(i).Item("DescripcionColor") = ""
                dtt.Rows(i).Item("Talla") = ""
            End If
        Next

        Return dtt
    End Function
    ''' <summary>
    ''' Imports the reader's Descarga.txt into the current sale. Each line is split into a code and
    ''' a quantity, barcodes are resolved to article codes, and each known article is inserted as a
    ''' sale line. Unknown codes are written to an error file that is opened in Notepad. The
    ''' download file is deleted once every line has been handled.
    ''' </summary>
    Public Shared Function DescargarFicheroLectora() As Boolean
        Dim strPathFichero As String
        Dim ficheroErrores As String
        Dim Lineas As ArrayList
        Dim strLinea As String
        Dim strCodigo As String
        Dim i As Integer
        Dim bEsCodigoDeBarrasEspecial As Boolean
        Dim bEsPVPCodigoDeBarrasEspecial As Boolean
        Dim strPVPCodigoDeBarrasEspecial As Double
        Dim dttArticulo As DataTable
        Dim dttPrecio As DataTable
        Dim iHayCodigoNoValido As Integer
        Dim dCantidadAUX As Double
        Dim dCantidad As Double
        Dim bNoCodificado As Boolean

        ' The error file name joins day, month, year, hour and minute without padding or
        ' separators, in the application directory.
        ficheroErrores = strDirectorioAplicacion & "ErroresLectoraTpvNet_" & Now().Day.ToString & Now().Month.ToString & Now().Year.ToString & Now().Hour.ToString & Now().Minute.ToString & ".txt"
        Lineas = New ArrayList()
        bEsCodigoDeBarrasEspecial = False
        bEsPVPCodigoDeBarrasEspecial = False
        iHayCodigoNoValido = 0
        ' The sale's default quantity is saved here and restored after the loop, because each
        ' inserted line sets it to that line's quantity.
        dCantidadAUX = Venta.CantidadPorDefecto
        bNoCodificado = False
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Mid up to the last backslash gives the parent of the startup folder, trailing
            ' backslash included. Example: C:\App\Bin gives C:\App\, so the file is
            ' C:\App\Terminal\Descarga.txt.
            strPathFichero = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Terminal\" & "Descarga.txt"
            ''Lectura del fichero de recepcion de datos.
            'Comprobamos si ha terminado de procesarse
            i = 0
            ' Waits up to three times three seconds for the file to appear, then gives up with a
            ' message.
            Do While Not System.IO.File.Exists(strPathFichero) AndAlso i < 3
                System.Threading.Thread.Sleep(3000)
                i += 1
            Loop

            If Not System.IO.File.Exists(strPathFichero) Then
                MsgBox(strPathFichero & " no se ha terminado de procesar, espere unos instantes")
                Exit Function
            End If

            Lineas = Rutinas.LeeDeFichero(strPathFichero)

            For i = 0 To Lineas.Count - 1
                bNoCodificado = False
                ' Tabs become spaces, so tab- and space-separated lines parse alike. Three forms
                ' follow: code and quantity split at the first space; code,quantity with no space;
                ' and a bare code, which takes the saved default quantity. Example: ABC 3 gives
                ' code ABC and quantity 3. A quantity that will not convert becomes 0.
                Lineas(i) = Replace(Lineas(i), Chr(9), " ")
                strLinea = Lineas(i)
                strCodigo = Trim(Mid(Lineas(i), 1, InStr(Lineas(i), " ")))
                If strCodigo = "" AndAlso InStr(Lineas(i), ",") > 0 Then
                    strCodigo = Trim(Mid(Lineas(i), 1, InStr(Lineas(i), ",") - 1))
                    Try
                        dCantidad = CDbl(Trim(Mid(Lineas(i), InStr(Lineas(i), ",") + 1)))
                    Catch ex As Exception
                        dCantidad = 0
                    End Try
                ElseIf strCodigo = "" AndAlso InStr(Lineas(i), " ") = 0 Then
                    strCodigo = Trim(Lineas(i))
                    dCantidad = dCantidadAUX
                Else
                    Try
                        dCantidad = CDbl(Trim(Mid(Lineas(i), InStr(Lineas(i), " "))))
                    Catch ex As Exception
                        dCantidad = 0
                    End Try

                End If

                ' With barcode access on, the code is looked up in CodigosDeBarras first and then
                ' in Articulos.CodigoBarras_ean13. If neither matches, the code stays as read and
                ' is tried as an article code below.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                    dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(strCodigo, "'", "''") & "'", False)
                    If Not dttPrecio Is Nothing AndAlso dttPrecio.Rows.Count > 0 Then
                        strCodigo = dttPrecio.Rows(0).Item("CodigoDeArticulo")
                    Else
                        ' A positive intLongitudMaxCodigoBarras truncates the code to at most that
                        ' many characters before the comparison. Example: with a limit of 13, a
                        ' 15-character read is compared by its first 13 characters; a shorter read
                        ' is used whole.
                        Dim sqlArticulos As String = "CodigoBarras_ean13='" & Replace(IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigo.Substring(0, IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigo.Length, strCodigo.Length, CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), strCodigo), "'", "''") & "'"
                        'Creamos un datatable con los resultado de la busqueda de la consulta sql
                        dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sqlArticulos, False)
                        'Comprobamos si se ha encontrado algun articulo con ese codigo de barras
                        If Not dttArticulo Is Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                            strCodigo = dttArticulo.Rows(0).Item("CodigoDeArticulo")
                        End If
                    End If
                End If
                ' Final check that the resolved text is an article code.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strCodigo, "'", "''") & "'", False)

                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    ' A code that is not an article may still be a special barcode.
                    ' Rutinas.EsCodigoDeBarrasEspecial decides this, and only when it returns
                    ' False is the line counted and logged as invalid.
                    If Not Rutinas.EsCodigoDeBarrasEspecial(strCodigo, strPVPCodigoDeBarrasEspecial, dttArticulo, bEsCodigoDeBarrasEspecial, bEsPVPCodigoDeBarrasEspecial) Then
                        iHayCodigoNoValido += 1
                        bNoCodificado = True
                    End If
                End If

                If Not bNoCodificado Then
                    ' InsertaLinea takes no quantity argument, so the line's quantity is placed in
                    ' Venta.CantidadPorDefecto just before the call.
                    Venta.CantidadPorDefecto = dCantidad
                    Aplicacion.Venta.InsertaLinea(strCodigo, True, -1)
                Else
                    ' Each invalid code is written with a tab and its quantity. Clearing strCodigo
                    ' keeps it from carrying over.
                    CintaDeControl.EscribeAFichero(ficheroErrores, strCodigo & vbTab & dCantidad.ToString)
                    strCodigo = ""
                End If
            Next
            Venta.CantidadPorDefecto = dCantidadAUX
            ' Deleting the file stops LeerLectora from offering to import the same lines again.
            System.IO.File.Delete(strPathFichero)
            Cursor.Current = Cursors.Default
            ' The error file is opened only when at least one code was invalid.
            If iHayCodigoNoValido > 0 Then
                System.Diagnostics.Process.Start("notepad.exe", ficheroErrores)
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Starts a transfer from the handheld reader. It checks the module right, reads the reader
    ''' type from EmpresaParametros (section Almacen, key TipoLectora), and launches that type's
    ''' program from the Terminal folder. A False result means no program was started.
    ''' bOrigenInventario changes how an existing download file is handled.
    ''' </summary>
    Public Shared Function LeerLectora(Optional ByVal bOrigenInventario As Boolean = False, Optional ByVal sFechaProceso As String = "") As Boolean
        Dim strRutaAplicacionTerminal As String
        Dim strpath As String
        Dim ErrorMessage As String
        Dim sTipoLectora As String
        Dim bCorrecto As Boolean
        Try
            ' Without the portable-terminal module the user is told so and the function returns
            ' False.
            If Not Registro.ModuloTerminalesPortatiles Then
                ErrorMessage = "Está intentando acceder a un módulo para el que no tiene derechos, para activar este módulo póngase en contacto con su distribuidor o llame al teléfono 900123456."
                XtraMessageBox.Show(ErrorMessage, CadenaTraducida("Error", "String_Form_Text"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If
            sTipoLectora = VGSQL.ExecuteSQLScalar("SELECT Valor FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='TipoLectora'", True).ToString
            ' An empty setting falls back to a fixed default reader type.
            If sTipoLectora Is Nothing OrElse sTipoLectora = "" Then
                sTipoLectora = "METROLOGIC SCANPAL 2"
            End If

            strpath = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\"))
            ' VB's ChDir does not change the current drive, so when the path begins with a drive
            ' letter that drive is switched first.
            If Mid(strpath, 2, 1) = ":" Then
                ChDrive(Left(strpath, 2))
            End If
            'Obtenemos la ruta donde se encuentra instalada la aplicacion de la terminal
            strRutaAplicacionTerminal = strpath & "Terminal"

            bCorrecto = True

            ' An existing Descarga.txt means an earlier download was not imported. Answering Yes
            ' imports it now, or, when called from inventory, returns True so the caller imports
            ' it. Whatever the answer, bCorrecto becomes False and no new transfer is launched.
            If IO.File.Exists(strRutaAplicacionTerminal & "\Descarga.txt") Then
                If XtraMessageBox.Show("¿Desea procesar el fichero " & strRutaAplicacionTerminal & "\Descarga.txt existente?", CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If Not bOrigenInventario Then
                        DescargarFicheroLectora()
                    Else
                        Return True
                    End If
                End If
                bCorrecto = False
            End If
            ' Reader types are compared in upper case. Each known type changes to its program's
            ' folder before launching it, and an unknown type shows a message and returns False.
            Select Case UCase(sTipoLectora)
                Case "CASIO DT-700"
                    If bCorrecto Then
                        ChDir("C:\Archiv~1\Multdrop\")
                        TelviZa.Win.Helpers.Shell.Shell("C:\Archiv~1\MultDrop\Multi32e.exe", AppWinStyle.NormalFocus)
                    End If
                Case "INTERMEC M90"
                    If bCorrecto Then
                        ChDir(strpath & "Terminal\")
                        TelviZa.Win.Helpers.Shell.Shell(strpath & "Terminal\Compcw.exe", AppWinStyle.NormalFocus)
                    End If

                Case "METROLOGIC SCANPAL 2"
                    If bCorrecto Then
                        Dim EmulacionTeclado As String = VGSQL.ExecuteSQLScalar("SELECT Valor FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='TipoLectoraEmulacionTeclado'", True).ToString
                        ' A value equal to True, or the text 1, selects the keyboard-emulation
                        ' path. Otherwise the reader program in the Terminal folder is started.
                        If EmulacionTeclado = True OrElse EmulacionTeclado = "1" Then
                            If Not ObtenerFicheroEmulacionTecladoSCANPAL(strRutaAplicacionTerminal) Then
                                Exit Function
                            End If
                        Else
                            ChDir(strpath & "Terminal\")
                            TelviZa.Win.Helpers.Shell.Shell(strpath & "Terminal\232_read.exe", AppWinStyle.NormalFocus)
                        End If
                    End If

                Case "CIPHER 8300"
                    If bCorrecto Then
                        Dim EmulacionTeclado As String = VGSQL.ExecuteSQLScalar("SELECT Valor FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='TipoLectoraEmulacionTeclado'", True).ToString
                        If EmulacionTeclado = True OrElse EmulacionTeclado = "1" Then
                            If Not ObtenerFicheroEmulacionTecladoSCANPAL(strRutaAplicacionTerminal) Then
                                Exit Function
                            End If
                        Else
                            ChDir(strpath & "Terminal\")
                            TelviZa.Win.Helpers.Shell.Shell(strpath & "Terminal\IR_read.exe", AppWinStyle.NormalFocus)
                        End If
                    End If
                Case "UNITECH HT630"
                    If bCorrecto Then
                        ChDir(strpath & "Terminal\")
                        TelviZa.Win.Helpers.Shell.Shell(strpath & "Terminal\UNITECH\ptcomm /exit /batch:" & strpath & "Terminal\UNITECH\DescargarDatosVGE.BAT", AppWinStyle.NormalFocus)
                    End If
                Case "METROLOGIC OPTIMUS S"
                    If bCorrecto Then
                        ChDir(strpath & "Terminal\")
                        ' Upload method, port and speed are read from Lectora.INI under the
                        ' reader's section. All three must be non-empty before data_read.exe is
                        ' started, with the Descarga.txt path and the three values as a
                        ' comma-separated argument string. When the INI file is missing, nothing
                        ' is launched.
                        Dim NomFichero As String = strpath & "\Terminal\Optimus_S\Lectora.INI"
                        If IO.File.Exists(NomFichero) Then
                            Dim miInifile As New TelviZa.Helpers.IniFileIO(NomFichero)
                            Dim sUploadVia As String = miInifile.GetString("METROLOGIC OPTIMUS S", "Upload Via", "")
                            Dim sCOMPort As String = miInifile.GetString("METROLOGIC OPTIMUS S", "COM Port", "")
                            Dim sBaudRate As String = miInifile.GetString("METROLOGIC OPTIMUS S", "Baud rate", "")

                            If sUploadVia <> "" And sCOMPort <> "" And sBaudRate <> "" Then
                                TelviZa.Win.Helpers.Shell.Shell(strpath & "\Terminal\Optimus_S\data_read.exe " & strRutaAplicacionTerminal & "\Descarga.txt" & ", " & sUploadVia & ", " & sCOMPort & ", " & sBaudRate, AppWinStyle.NormalFocus)
                            Else
                                ErrorMessage = "No se ha encontrado los parámetros para la lectora. Revise el fichero DATA_READ.INI."
                                MsgBox(ErrorMessage, MsgBoxStyle.Information)
                                Exit Function
                            End If
                        End If
                    End If
                Case Else
                    XtraMessageBox.Show("No se ha encontrado ninguna aplicación compatible para realizar esta acción.", CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bCorrecto = False
            End Select

            Return bCorrecto
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Shared Function ObtenerFicheroEmulacionTecladoSCANPAL(ByVal PathFicheroDescarga As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Pivots prices into one row per article, with one Double column per tariff in TiposDeTarifa
    ''' named after its code. Each cell is a separate scalar query, so n articles and t tariffs cost
    ''' n*t queries. A NULL price reads as 0 through the CASE, and a query that throws leaves 0.
    ''' </summary>
    Public Shared Function Tarifas(ByVal dttArticulos As DataTable) As DataTable
        Dim dtt As New DataTable
        Dim dttTarifa As DataTable
        Dim row As DataRow
        Dim sSQL As String = ""
        Dim i, ii As Integer

        dttTarifa = VGSQL.ExecuteSQL2DT("SELECT Tarifa FROM TiposDeTarifa", False)
        dtt.Columns.Add("CodigoDeArticulo", GetType(String))

        For i = 0 To dttTarifa.Rows.Count - 1
            ' The column order follows the row order of TiposDeTarifa, which the query does not
            ' sort.
            dtt.Columns.Add(dttTarifa.Rows(i).Item("Tarifa"), GetType(Double))
        Next
        dtt.TableName = "Tarifas"

        For i = 0 To dttArticulos.Rows.Count - 1
            row = dtt.NewRow
            row.Item("CodigoDeArticulo") = dttArticulos.Rows(i).Item("CodigoDeArticulo")

            For ii = 0 To dttTarifa.Rows.Count - 1
                sSQL = "SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END FROM Tarifas WHERE CodigoDeArticulo='{0}' AND Tarifa='{1}'"
                ' Both the article code and the tariff code have their quotes doubled before being
                ' placed into the template.
                sSQL = String.Format(sSQL, Replace(dttArticulos.Rows(i).Item("CodigoDeArticulo").ToString, "'", "''"), Replace(dttTarifa.Rows(ii).Item("Tarifa").ToString, "'", "''"))
                Try
                    row.Item(dttTarifa.Rows(ii).Item("Tarifa")) = VGSQL.ExecuteSQLScalar(sSQL, True)
                Catch ex As Exception
                    row.Item(dttTarifa.Rows(ii).Item("Tarifa")) = 0
                End Try
            Next
            dtt.Rows.Add(row)
        Next
        Return dtt
    End Function

    ''' <summary>
    ''' Receipts whose origin document is the given year, series and number. iTipoPedido narrows
    ''' them to the matching TipoDocumento, and any other value keeps every document type. The
    ''' store's OnlineClienteTesoreria flag decides the WS path, and a WS failure returns Nothing.
    ''' </summary>
    Public Shared Function Recibos(ByVal Año As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal iTipoPedido As Integer) As DataTable
        Dim dtt As DataTable
        Dim sSQL As String
        sSQL = "SELECT * FROM Recibos WHERE NumeroDocumentoOrigen=" & Numero & " AND AñoDocumentoOrigen=" & Año & " AND SerieDocumentoOrigen='" & Replace(Serie, "'", "''") & "'"
        Select Case iTipoPedido
            Case TipoDePedido.Encargo
                sSQL += " AND TipoDocumento= " & TipoDocumento.TPVEncargo
            Case TipoDePedido.PedidoProductoRestauracion
                sSQL += " AND TipoDocumento= " & TipoDocumento.TPVPRT
            Case TipoDePedido.PedidoClienteContado
                sSQL += " AND TipoDocumento= " & TipoDocumento.TPVPCC
        End Select

        If (blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
            Try
                dtt = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dtt)
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GuardarError("Error WS obteniendo recibos: " & ex.Message)
                Return Nothing
            End Try
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False)
        End If

        dtt.TableName = "Recibos"
        Return dtt
    End Function
    ''' <summary>
    ''' Returns the Articulos rows whose codes appear in sWHERE, a ready list of quoted codes such
    ''' as DetalleFacturasArticulos builds. It is placed inside IN (...) unchanged. An empty list
    ''' runs an IS NULL query instead, so the table still has the Articulos columns.
    ''' </summary>
    Public Shared Function Articulos(ByVal Tabla As String, ByVal sWHERE As String) As DataTable
        Dim dttArticulos As DataTable
        Dim blnEjecutarSQL As Boolean = True
        Dim sSQL As String
        Try
            If sWHERE <> "" Then
                sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo IN ( " & sWHERE & ")"
            Else
                sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo IS NULL"
            End If

            ' Tabla names the document type the articles belong to. When WS is in use and that
            ' type's store flag is on, the same SQL goes to WS.Obtener instead of the local
            ' database. Names not listed stay local.
            If blnUtilizarWS Then
                Select Case Tabla.ToUpper
                    Case "DETALLEPEDIDOSCLIENTE_EC"
                        If dttTienda.Rows(0).Item("OnlineEncargos") Then
                            blnEjecutarSQL = False
                        End If
                    Case "DETALLEPEDIDOSCLIENTE_PCC"
                        If dttTienda.Rows(0).Item("OnlinePedidosCliente") Then
                            blnEjecutarSQL = False
                        End If
                    Case "DETALLEPEDIDOSCLIENTE_PRT"
                        If dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                            blnEjecutarSQL = False
                        End If
                    Case "DETALLEFACTURACLIENTE", "DETALLEALBARANCLIENTE"
                        If dttTienda.Rows(0).Item("OnlineFacturasAlbaranes") Then
                            blnEjecutarSQL = False
                        End If
                    Case "DETALLEPRESUPUESTOS"
                        If dttTienda.Rows(0).Item("OnlinePresupuestos") Then
                            blnEjecutarSQL = False
                        End If
                End Select
            End If

            If blnEjecutarSQL Then
                dttArticulos = VGSQL.ExecuteSQL2DT(sSQL, False)
            Else
                dttArticulos = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dttArticulos)
            End If
            dttArticulos.TableName = "ArticulosDatos"
            Return dttArticulos

        Catch ex As Exception
            ' Any failure, whether from WS or the local query, shows the WS error text, is logged
            ' with the table name, and returns Nothing.
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GuardarError("Error WS Imprimiendo " & Tabla & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

End Class
End Namespace
