' Posts a physical stock count into warehouse movements inside one SQL transaction, and provides
' helpers that read current stock and round quantities to the company's stock decimals.
' Iniciar_ActualizacionInventario loads the pending count rows. For a total count it also loads
' every stock row of the warehouse. It then writes a timed sequence of SRI, DI and EI movements
' per article, using ObtenerStockEnFecha, the cost prices, and the rounded difference from
' RedondearDecimalesImporte. Every statement is a plain SQL string with single quotes doubled and
' decimal commas turned into dots, run on the caller's open connection.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Returns True and sets dCantidad to the article's StkActual in the given warehouse, rounded
    ''' to the company's stock decimals. Any exception makes it return False and leaves dCantidad
    ''' unchanged, including the IndexOutOfRange thrown by Rows(0) when vStockReal has no row for
    ''' the pair.
    ''' </summary>
    Private Function ObtenerStockSegunMovAlmacen(ByVal oConexion As SqlConnection, ByVal CodigoArticulo As String, ByVal Almacen As Long, ByRef dCantidad As Double) As Boolean
        Dim sSQL As String
        Dim Registros As DataTable

        Try
            ' A NULL DecimalesCantidadStock becomes 0, so stock is then rounded to whole units.
            Dim iDecimales As Integer = ExecuteScalar(oConexion, "SELECT ISNULL(DecimalesCantidadStock,0) FROM Empresa")
            sSQL = "SELECT StkActual FROM vStockReal WITH (NOLOCK)  WHERE CodigoDeArticulo='" & Replace(CodigoArticulo, "'", "''") & "' AND Almacen=" & Almacen
            Registros = ExecuteSQL2DT(oConexion, sSQL)
            ' Rows(0) assumes exactly one stock row per article and warehouse; any extra rows are
            ' ignored.
            dCantidad = Math.Round(Registros.Rows(0).Item("StkActual"), iDecimales)

            Registros.Dispose()
            ObtenerStockSegunMovAlmacen = True
        Catch ex As Exception
            ObtenerStockSegunMovAlmacen = False
        End Try
    End Function

    ''' <summary>
    ''' Runs every insert and update on one transaction opened here, so the count is posted wholly
    ''' or not at all. It returns False after a rollback either when ObtenerStockEnFecha flags an
    ''' error, in which case sMensajeError is left untouched, or when an exception is caught, in
    ''' which case the message and the last SQL are appended to sMensajeError.
    ''' </summary>
    Protected Function Iniciar_ActualizacionInventario(ByVal oConexion As SqlConnection, ByVal CodigoInventario As String, ByVal tipo_Inv As String, ByVal Fecha As Date, ByVal bEliminarInv As Boolean, ByRef sMensajeError As String) As Boolean
        Dim sSQL As String = ""
        Dim Registros As System.Data.DataTable
        Dim Registros2 As System.Data.DataTable = Nothing
        Dim where As String
        Dim Cantidad As Double
        Dim i As Integer
        Dim sTipoEntradaOSalida As String
        Dim sObservaciones As String = ""
        Dim dPrecioCosteMedio As Double
        Dim dPrecioCostereaL As Double
        Dim bError As Boolean
        Dim Row As DataRow
        Dim dDiferencia As Double
        Dim Filas() As DataRow
        Dim dDif As Double
        Dim lAlmacen As Long
        'Si es total obtenego los articulos del almacén
        Dim contador As Long

        ' Only rows not yet incorporated are loaded. The warehouse, IdInventario and Referencia of
        ' the first row are reused for a total count, so the inventory is assumed to have at least
        ' one pending row. With none, Rows(0) throws here, before the Try, and the exception
        ' reaches the caller.
        sSQL = "SELECT * FROM InventarioFisico WHERE IdInventario='{0}' AND Incorporado=0"
        sSQL = String.Format(sSQL, Replace(CodigoInventario, "'", "''"))
        Registros = ExecuteSQL2DT(oConexion, sSQL)

        ' "T" marks a total count: every article stocked in the warehouse is considered, not just
        ' the ones counted.
        If tipo_Inv = "T" Then
            sSQL = "SELECT * FROM STOCKS WHERE Almacen=" & Registros.Rows(0).Item("Almacen")
            Registros2 = ExecuteSQL2DT(oConexion, sSQL)
            sSQL = "SELECT Max(Posicion) as Conta FROM InventarioFisico"
            contador = ExecuteScalar(oConexion, sSQL)
        End If

        ' Everything below shares this transaction. The helper calls receive Tran so that they
        ' read rows this method has already written.
        Dim Tran As SqlTransaction = oConexion.BeginTransaction

        Try
            'Creo todos los articulos a 0
            If tipo_Inv = "T" Then
                ' Articles present in STOCKS but missing from the count are treated as counted at
                ' zero.
                For i = 0 To Registros2.Rows.Count - 1
                    where = "Articulo='" & Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
                    Filas = Registros.Select(where)
                    If Filas Is Nothing OrElse Filas.Length = 0 Then
                        sSQL = "SELECT count(*) AS Total FROM MovimientosAlmacen WHERE CodigoDeArticulo='" & Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
                        sSQL = sSQL & " AND Almacen=" & Registros2.Rows(i).Item("Almacen") & " AND TipoDeMovimiento= 'EI' AND Cantidad=0 "
                        Dim sFechaBD As String
                        sFechaBD = Format(Fecha, "dd/MM/yyyy")
                        sSQL = sSQL & " AND convert(varchar, FechaMovimiento ,103)= '" & sFechaBD & "'"

                        ' Skips articles that already have a zero EI movement on the same day.
                        ' Because this loop writes exactly such a row, running the same total
                        ' count twice on one date does not zero an article again. The day is
                        ' compared as dd/mm/yyyy text through convert style 103.
                        If ExecuteScalar(oConexion, sSQL, Tran) = 0 Then

                            bError = False
                            ' dDiferencia is the article's stock at the count date and time, which
                            ' is the amount to remove to reach zero.
                            dDiferencia = ObtenerStockEnFecha(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo"), Format(Fecha, "dd/MM/yyyy"), Registros.Rows(0).Item("Almacen"), Format(Fecha, "HH:mm") & ":00", bError)

                            'Obtengo los precios de coste medio y real
                            ObtenerPreciosCoste(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo"), dPrecioCosteMedio, dPrecioCostereaL)
                            ' The error flag is checked only after the cost prices are read, and
                            ' the rollback discards everything written so far for all articles.
                            If bError Then
                                Tran.Rollback()
                                Iniciar_ActualizacionInventario = False
                                Exit Function
                            End If
                            ' With stock already at zero, the SRI and DI rows are skipped and only
                            ' the EI row is written.
                            If dDiferencia <> 0 Then

                                ' The seconds suffix orders the movements within the count minute:
                                ' SRI at :00, DI at :01 and EI at :02.
                                sObservaciones = Format(Fecha, "HH:mm") & ":00"
                                sTipoEntradaOSalida = "S"
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                                sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                                sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                                sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"

                                ' The SRI row here carries quantity 0, since the article was not
                                ' counted. Numbers are converted with the current culture, so
                                ' replacing a comma with a dot keeps the SQL literal valid.
                                sSQL = String.Format(sSQL, Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''"), Registros.Rows(0).Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "SRI", Replace(Registros.Rows(0).Item("IdInventario"), "'", "''"), 0, Replace(Left(Registros.Rows(0).Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Registros.Rows(0).Item("Almacen"), Replace(IIf(Registros2.Rows(i).Item("Modelo") Is DBNull.Value, "", Registros2.Rows(i).Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))
                                ExecuteSQL(oConexion, sSQL, Tran)


                                ' The DI row carries the whole stock as an outgoing movement. For
                                ' example, stock 4 gives SRI 0, DI 4, EI 0.
                                sObservaciones = Format(Fecha, "HH:mm") & ":01"
                                sTipoEntradaOSalida = "S"
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                                sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                                sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                                sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"

                                sSQL = String.Format(sSQL, Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''"), Registros.Rows(0).Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "DI", Replace(Registros.Rows(0).Item("IdInventario"), "'", "''"), Replace(dDiferencia, ",", "."), Replace(Left(Registros.Rows(0).Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Registros.Rows(0).Item("Almacen"), Replace(IIf(Registros2.Rows(i).Item("Modelo") Is DBNull.Value, "", Registros2.Rows(i).Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))

                                ExecuteSQL(oConexion, sSQL, Tran)
                            End If

                            ' The EI entry with quantity 0 is written even when the difference was
                            ' zero, which is what the duplicate check above looks for.
                            sObservaciones = Format(Fecha, "HH:mm") & ":02"
                            sTipoEntradaOSalida = "E"
                            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                            sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                            sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                            sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"


                            sSQL = String.Format(sSQL, Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''"), Registros.Rows(0).Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "EI", Replace(Registros.Rows(0).Item("IdInventario"), "'", "''"), 0, Replace(Left(Registros.Rows(0).Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Registros.Rows(0).Item("Almacen"), Replace(IIf(Registros2.Rows(i).Item("Modelo") Is DBNull.Value, "", Registros2.Rows(i).Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Registros2.Rows(i).Item("CodigoDeArticulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))
                            ExecuteSQL(oConexion, sSQL, Tran)
                            sSQL = "UPDATE Stocks SET StockReal={0} WHERE Almacen={1} AND CodigoDeArticulo='{2}'"

                            ' StockReal is lowered by the removed stock, using the StockReal value
                            ' read before the transaction began.
                            sSQL = String.Format(sSQL, Replace(Registros2.Rows(i).Item("StockReal") - dDiferencia, ",", "."), Registros2.Rows(i).Item("Almacen"), Replace(Registros2.Rows(i).Item("CodigoDeArticulo"), "'", "''"))
                            ExecuteSQL(oConexion, sSQL, Tran)

                            lAlmacen = Registros.Rows(0).Item("Almacen")
                            contador = contador + 1
                        End If
                    End If
                Next
            End If

            ' The SQL already filtered on Incorporado=0, so this selects the same rows that were
            ' loaded.
            where = "Incorporado=0"
            Filas = Registros.Select(where)

            For Each Row In Filas
                'Si el artículo no existe, da error y rollback. El artículo se habrá borrado de la BBDD
                If Row.Item("Articulo") <> "" Then
                    bError = False
                    ' The stock at the count time is computed per row, so an article counted twice
                    ' gets two full sequences.
                    dDiferencia = ObtenerStockEnFecha(oConexion, Tran, Row.Item("Articulo"), Format(Fecha, "dd/MM/yyyy"), Row.Item("Almacen"), Format(Fecha, "HH:mm") & ":00", bError)
                    'Obtengo los precios de coste medio y real
                    ObtenerPreciosCoste(oConexion, Tran, Row.Item("Articulo"), dPrecioCosteMedio, dPrecioCostereaL)
                    If bError Then
                        Tran.Rollback()
                        Iniciar_ActualizacionInventario = False
                        Exit Function
                    End If

                    sObservaciones = Format(Fecha, "HH:mm") & ":00"
                    sTipoEntradaOSalida = "S"
                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                    sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                    sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                    sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"

                    ' The SRI row records the counted quantity as an outgoing movement.
                    sSQL = String.Format(sSQL, Replace(Row.Item("Articulo"), "'", "''"), Row.Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "SRI", Replace(Row.Item("IdInventario"), "'", "''"), Replace(Row.Item("Cantidad"), ",", "."), Replace(Left(Row.Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Row.Item("Almacen"), Replace(IIf(Row.Item("Modelo") Is DBNull.Value, "", Row.Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))

                    ExecuteSQL(oConexion, sSQL, Tran)

                    ' dDif is stock minus count, rounded to the stock decimals with halves going
                    ' up. For example, stock 10 and count 7 give 3; stock 5 and count 7 give -2,
                    ' which is still posted as an outgoing DI.
                    dDif = RedondearDecimalesImporte(dDiferencia - Row.Item("Cantidad"), oConexion, Tran)
                    If dDif <> 0 Then
                        sObservaciones = Format(Fecha, "HH:mm") & ":01"
                        sTipoEntradaOSalida = "S"
                        sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                        sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                        sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                        sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"

                        sSQL = String.Format(sSQL, Replace(Row.Item("Articulo"), "'", "''"), Row.Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "DI", Replace(Row.Item("IdInventario"), "'", "''"), Replace(dDif, ",", "."), Replace(Left(Row.Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Row.Item("Almacen"), Replace(IIf(Row.Item("Modelo") Is DBNull.Value, "", Row.Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))
                        ExecuteSQL(oConexion, sSQL, Tran)
                    End If

                    sObservaciones = Format(Fecha, "HH:mm") & ":02"
                    sTipoEntradaOSalida = "E"
                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,NumeroDocumento,Cantidad,Referencia,EntradaOSalida,"
                    sSQL = sSQL & " CodigoDeAlmacen,Modelo,Color,Talla,PrecioCosteMedio,PrecioCosteReal)"
                    sSQL = sSQL & " VALUES ('{0}',{1},'{2}',N'{3}','{4}',{5},'{6}','{7}',"
                    sSQL = sSQL & " {8},'{9}','{10}','{11}',{12},{13})"


                    ' The EI row enters the counted quantity. Stock 10 and count 7 therefore give
                    ' SRI 7, DI 3, EI 7.
                    sSQL = String.Format(sSQL, Replace(Row.Item("Articulo"), "'", "''"), Row.Item("Almacen"), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, "EI", Replace(Row.Item("IdInventario"), "'", "''"), Replace(Row.Item("Cantidad"), ",", "."), Replace(Left(Row.Item("Referencia"), 20), "'", "''"), sTipoEntradaOSalida, Row.Item("Almacen"), Replace(IIf(Row.Item("Modelo") Is DBNull.Value, "", Row.Item("Modelo")), "'", "''"), Replace(AveriguarColor(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(AveriguarTalla(oConexion, Tran, Row.Item("Articulo")), "'", "''"), Replace(dPrecioCosteMedio, ",", "."), Replace(dPrecioCostereaL, ",", "."))
                    ExecuteSQL(oConexion, sSQL, Tran)
                    'Actualizo los movimientos de la tabla Inventario físico como incorporados
                    sSQL = "UPDATE InventarioFisico SET Incorporado={0},Eliminado={1},Fecha='{2}' WHERE Posicion={3}"
                    ' The row is matched by Posicion, and its Fecha is stamped with the :02 time
                    ' of the EI movement. bEliminarInv only sets the Eliminado flag.
                    sSQL = String.Format(sSQL, 1, IIf(bEliminarInv, 1, 0), Format(Fecha, "dd/MM/yyyy") & " " & sObservaciones, Row.Item("Posicion"))
                    ExecuteSQL(oConexion, sSQL, Tran)
                End If
            Next
            ' The commit is reached only after every pending row has been processed.
            Tran.Commit()
            Return True
        Catch ex As Exception
            Tran.Rollback()
            ' The last built SQL is appended so the failing statement can be seen in the error
            ' message.
            sMensajeError = sMensajeError & ex.Message & " Inciar_ActualizarInventario sSQL:" & sSQL
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rounds to DecimalesCantidadStock, or to iDecimales when one is passed, with halves always
    ''' rounded away from zero. Math.Round alone would send them to the even digit.
    ''' </summary>
    Private Function RedondearDecimalesImporte(ByVal dblImporte As Double, ByVal oConexion As SqlConnection, ByVal Transaccion As SqlTransaction, Optional ByVal iDecimales As Integer = -1) As Double
        Dim dblEnt As Double
        Dim strDec As String
        Dim dblDec As Double
        Dim bNegativo As Boolean

        Dim iDecimalesCantidadStock As Integer

        ' The decimals are read inside the caller's transaction on every call.
        iDecimalesCantidadStock = ExecuteScalar(oConexion, "SELECT ISNULL(DecimalesCantidadStock,0) FROM Empresa", Transaccion)

        ' -1 is the sentinel meaning "use the company setting".
        If iDecimales <> -1 Then
            iDecimalesCantidadStock = iDecimales
        End If

        '-- Redondeamos
        dblImporte = Math.Round(dblImporte, 5)
        ' The sign is stripped and restored at the end, so rounding is symmetric: -2.125 behaves
        ' like 2.125.
        bNegativo = dblImporte < 0

        dblImporte = Math.Abs(dblImporte)

        '-- Obtenemos los decimales.
        dblDec = Math.Round(dblImporte - Int(dblImporte), 5)

        '-- Separamos la parte entera de la parte decimal

        '-- Obtenemos los decimales a partir de los 2 primeros
        strDec = Mid(dblDec.ToString("0.00000"), 1, InStr(Math.Round(dblImporte - Int(dblImporte), 5).ToString("0.00000"), ",") + iDecimalesCantidadStock + 1).PadRight(iDecimalesCantidadStock + 3, "0")
        ' strDec keeps "0," plus one more digit than the target decimals, which assumes a culture
        ' that writes a comma as decimal separator. Digits beyond that are dropped. If the extra
        ' digit is 5, it is raised to 6 so that the rounding goes up. With 2 decimals, 2.125 gives
        ' "0,125", then "0,126", then 2.13.
        If strDec.Length > 1 AndAlso InStr(strDec, ",") > 0 AndAlso Mid(strDec, InStr(strDec, ",") + 1 + iDecimalesCantidadStock) = "5" Then
            strDec = Mid(strDec, 1, strDec.Length - 1) & "6"
            dblImporte = Int(dblImporte) + strDec
            dblImporte = Math.Round(dblImporte, iDecimalesCantidadStock)
        Else
            ' Without a 5 in the extra digit, that digit alone decides the rounding. For example,
            ' 2.1249 with 2 decimals gives "0,124" and then 2.12.
            dblImporte = Math.Round(Int(dblImporte) + strDec, iDecimalesCantidadStock)
        End If
        ' The sign is restored after rounding, so -2.125 ends as -2.13.
        If bNegativo Then dblImporte *= -1

        RedondearDecimalesImporte = dblImporte

    End Function

End Class
