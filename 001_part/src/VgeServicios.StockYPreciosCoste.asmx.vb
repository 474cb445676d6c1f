' Stock and cost lookups for the web service, all run on the caller's connection and transaction
' through ExecuteSQL2DT. ObtenerStockEnFecha rebuilds the stock at a past moment. It starts from
' the current stock given by ObtenerStockAlmacen and undoes each later movement. The other
' functions read an article's cost prices, size or colour, and EscribeLog appends text to a shared
' log file under a lock.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Math
Imports System
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions.Regex
Imports CynoRex.Helpers

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Clases Generales"

    ''' <summary>
    ''' Works backwards from today's stock. For example, current stock is 10, and later movements
    ''' are an S of 3 and an E of 5. Adding back 3 gives 13, then removing 5 gives 8, which is the
    ''' stock at tFecha.
    ''' </summary>
    Private Function ObtenerStockEnFecha(oConexion As SqlConnection, Transaccion As SqlTransaction, Codart As String, tFecha As Date, Optional lAlmacen As Long = 0, Optional sHoras As String = "23:59:59", Optional ByRef bError As Boolean = False) As Double
        ' Obtenemos desde MovimientosAlmacen Stock del día y luego vamos restando...
        Dim oRs As DataTable, Sql As String
        ' sHoras defaults to the last second of the day, so movements made on tFecha itself stay
        ' counted. Only strictly later ones are undone.
        Dim cDia As String = Format(tFecha, "dd/MM/yyyy") + " " + sHoras
        Try
            bError = False
            ' Quotes in the code are doubled so it stays a single literal. With lAlmacen at its
            ' default of 0, only warehouse 0 is read.
            Sql = "SELECT * FROM MovimientosAlmacen WHERE CodigoDeArticulo = '" & Replace(Codart, "'", "''") & "' AND FechaMovimiento>'" & cDia & "' AND Almacen = " & lAlmacen
            Sql += " ORDER BY FechaMovimiento"
            oRs = ExecuteSQL2DT(oConexion, Sql, Transaccion)
            Dim hStock As Double = ObtenerStockAlmacen(oConexion, Transaccion, Codart, lAlmacen)
            For i = 0 To oRs.Rows.Count - 1 Step 1
                ' An S was stock leaving, so undoing it adds the quantity back. Any other value is
                ' undone by subtracting.
                If oRs.Rows(i)("EntradaOSalida") = "S" Then
                    hStock += oRs.Rows(i)("Cantidad")
                Else
                    hStock -= oRs.Rows(i)("Cantidad")
                End If
                ' Siguiente...
            Next
            ObtenerStockEnFecha = hStock
            oRs.Dispose()
        Catch ex As Exception
            ' The function result is then left at its default of 0, so callers must check bError
            ' to tell a failure from a real zero stock.
            bError = True
        End Try
    End Function

    ''' <summary>
    ''' Sums StockReal over every matching row. An article with no row for the warehouse yields 0.
    ''' </summary>
    Private Function ObtenerStockAlmacen(oConexion As SqlConnection, Transaccion As SqlTransaction, CodigoArticulo As String, Almacen As Long) As Double
        ' Tabla STOCK
        Dim Sql As String, hStock As Double
        Dim oRsStocks As DataTable
        Sql = "SELECT StockReal FROM Stocks " _
            & " WHERE CodigoDeArticulo=N'" & Replace(CodigoArticulo, "'", "''") & "' AND Almacen=" & Almacen
        oRsStocks = ExecuteSQL2DT(oConexion, Sql, Transaccion)
        If oRsStocks.Rows.Count > 0 Then
            hStock = 0
            For i = 0 To oRsStocks.Rows.Count - 1 Step 1
                hStock += oRsStocks.Rows(i)("StockReal")
            Next
            ObtenerStockAlmacen = hStock
        Else
            oRsStocks.Dispose()
            ObtenerStockAlmacen = 0
        End If
    End Function

    ''' <summary>
    ''' The ByRef outputs are only written when the article exists. A missing article still returns
    ''' True with the caller's values untouched. False means an exception occurred.
    ''' </summary>
    Private Function ObtenerPreciosCoste(ByVal oConexion As SqlConnection, ByVal Transaccion As SqlTransaction, ByVal sArticulo As String, ByRef dCosteMedio As Double, ByRef dCosteReal As Double) As Boolean
        Dim oRs As DataTable, sSQL As String
        ' Recogemos coste medio y real del articulo
        Try
            sSQL = "SELECT PrecioCosteReal,PrecioCosteMedio FROM Articulos WHERE CodigoDeArticulo = '" & Replace(sArticulo, "'", "''") & "'"
            oRs = ExecuteSQL2DT(oConexion, sSQL, Transaccion)
            With oRs
                If Not oRs Is Nothing Then
                    If .Rows.Count > 0 Then
                        dCosteMedio = .Rows(0).Item("PrecioCosteMedio")
                        dCosteReal = .Rows(0).Item("PrecioCosteReal")
                    End If
                End If
            End With
            oRs.Dispose()
            ObtenerPreciosCoste = True
        Catch ex As Exception
            ObtenerPreciosCoste = False
        End Try
    End Function

    ''' <summary>
    ''' ISNULL in the query plus the initial empty value mean an empty string is returned for both a
    ''' null size and a missing article.
    ''' </summary>
    Private Function AveriguarTalla(ByVal oConexion As SqlConnection, ByVal Transaction As SqlTransaction, ByVal sCodigo As String) As String
        AveriguarTalla = ""
        Dim oRs As DataTable, sSQL As String
        sSQL = "Select ISNULL(Talla,'') AS Talla From Articulos WHERE CodigoDeArticulo= '" & Replace(sCodigo, "'", "''") & "'"
        oRs = ExecuteSQL2DT(oConexion, sSQL, Transaction)
        If Not oRs Is Nothing Then
            If oRs.Rows.Count > 0 Then
                AveriguarTalla = oRs.Rows(0).Item("Talla")
            End If
        End If
        oRs.Dispose()
    End Function

    ''' <summary>
    ''' Same pattern as AveriguarTalla: null colour or unknown article both give an empty string.
    ''' </summary>
    Private Function AveriguarColor(ByVal oConexion As SqlConnection, ByVal Transaction As SqlTransaction, ByVal sCodigo As String) As String
        AveriguarColor = ""
        Dim oRs As DataTable, sSQL As String
        sSQL = "Select ISNULL(Color,'') AS Color From Articulos WHERE CodigoDeArticulo= '" & Replace(sCodigo, "'", "''") & "'"
        oRs = ExecuteSQL2DT(oConexion, sSQL, Transaction)
        If Not oRs Is Nothing Then
            If oRs.Rows.Count > 0 Then
                AveriguarColor = oRs.Rows(0).Item("Color")
            End If
        End If
        oRs.Dispose()
    End Function

    ''' <summary>
    ''' Shared across all service instances, so concurrent requests never interleave writes to the
    ''' same file.
    ''' </summary>
    Private Shared ReadOnly oBloqueoLog As New Object()

    Private Sub EscribeLog(ByVal sMsj As String)
        ' A missing setting compares equal to the empty string in VB, so logging is simply skipped
        ' when RutaLog is absent or blank.
        If System.Configuration.ConfigurationManager.AppSettings("RutaLog") <> "" Then
            Dim sPath As String = System.Configuration.ConfigurationManager.AppSettings("RutaLog") & "\VGECC.log"
            SyncLock oBloqueoLog
                ' The True argument opens the file in append mode and creates it if it does not
                ' exist.
                Using out As StreamWriter = New StreamWriter(sPath, True)
                    out.WriteLine(sMsj)
                    out.Flush()
                    out.Close()
                End Using
            End SyncLock
        End If
    End Sub

#End Region

End Class
