' Runs SOAP web methods against a per-client SQL Server database, whose connection string comes
' from Aplicacion.CadenaDeConexion(IdClienteSydeRel) on every call. The methods cover free SQL
' queries and commands, article counts and stock queries, physical inventory lines, till IP
' addresses, customer treasury movements and receipts, and store synchronization confirmations.
' Most methods with the oCredenciales header call ComprobarCredenciales before opening a
' connection, and return a neutral value when it fails. Connections opened with
' Aplicacion.AbrirConexion are closed in a Finally block. The public and private
' InsertarLineaInventario share the insert logic, and InsertTesoreria calls InsertMovCliente,
' InsertRecibo and UpdateRecibo in that order.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Consultas y ejecución libres (F)"

    <WebMethod()>
    Public Function ObtenerDatosF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As DataSet
        Dim oDs As DataSet = Aplicacion.ExecuteSQL2DS(Aplicacion.CadenaDeConexion(IdClienteSydeRel), sSQL)
        ' Puts the server's current UTC offset into the DataSet's ExtendedProperties as a tick
        ' count in a string, so it goes to the caller with the data. For example, an offset of one
        ' hour is 3,600 s × 10,000,000 ticks, stored as "36000000000". This is skipped when no
        ' DataSet comes back.
        If Not oDs Is Nothing Then oDs.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone().GetUtcOffset(DateTime.Now).Ticks.ToString()
        Return oDs
    End Function

    <WebMethod()>
    Public Function ObtenerValorF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
        Dim oValor As Object = Aplicacion.ExecuteScalar(Aplicacion.CadenaDeConexion(IdClienteSydeRel), sSQL)
        ' A Nothing result (no row) and a DBNull result both become "", so the caller can't tell
        ' an empty value from a missing row.
        If oValor Is Nothing OrElse oValor Is DBNull.Value Then Return ""
        Return CStr(oValor)
    End Function

    <WebMethod()>
    Public Function EjecutarF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
        ' Any failure, including opening the connection, comes back as the exception message, and
        ' "" means success.
        Try
            Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(Aplicacion.CadenaDeConexion(IdClienteSydeRel))
            Try
                Dim oCmd As New SqlCommand(sSQL, oCnx)
                oCmd.ExecuteNonQuery()
            Finally
                ' Closing in Finally releases the connection even when ExecuteNonQuery throws; the
                ' outer Catch then turns that exception into the return value.
                Aplicacion.CerrarConexion(oCnx)
            End Try
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

#Region "Artículos y stocks"

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function NumeroFilasArticulos(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal NumeroDeTienda As Long, ByVal bModelo As Boolean, ByRef sMensajeError As String) As Long
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Cleared first so a value passed in ByRef never survives a successful call.
        sMensajeError = ""
        ' Rejected credentials give 0 with an empty message, which looks the same as a table with
        ' no matching rows.
        If Not oCredenciales.ComprobarCredenciales(sCnx) Then Return 0
        Try
            ' bModelo chooses the counted table. IIf returns Object, and the concatenation turns
            ' it into text.
            Dim sSQL As String = "SELECT COUNT(*) FROM " & IIf(bModelo, "ArticulosModelo", "Articulos")
            ' sWHERE is added exactly as given; an empty string counts every row.
            If sWHERE <> "" Then sSQL &= " WHERE " & sWHERE
            ' COUNT(*) returns an int, and CLng widens it to the Long result.
            Return CLng(Aplicacion.ExecuteScalar(sCnx, sSQL))
        Catch ex As Exception
            sMensajeError = ex.Message
            Return 0
        End Try
    End Function

    <WebMethod()>
    Public Function ConsultaStocks(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal NumeroDeTienda As Integer, ByVal Articulo As String) As DataSet
        ' Runs the caller's query as given and returns the helper's DataSet directly.
        Return Aplicacion.ExecuteSQL2DS(Aplicacion.CadenaDeConexion(IdClienteSydeRel), sSQL)
    End Function

#End Region

#Region "Inventarios"

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function InsertarLineaInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByRef lPos As Integer, ByRef sFecha As String, ByRef sMensajeError As String) As Boolean
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sMensajeError = ""
        ' The check comes before AbrirConexion, so a rejected call never opens a connection.
        If Not oCredenciales.ComprobarCredenciales(sCnx) Then Return False
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(sCnx)
        Try
            ' This resolves to the private overload, because that argument list starts with a
            ' SqlConnection; the web method is not calling itself.
            lPos = InsertarLineaInventario(oCnx, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad)
            ' sFecha echoes the input text; the stored value is the datetime that SQL converted
            ' from it.
            sFecha = Fecha
            Return True
        Catch ex As Exception
            sMensajeError = ex.Message
            Return False
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function CrearInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sListadoArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByRef dttInventario As DataTable, ByRef sMensajeError As String) As Boolean
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sMensajeError = ""
        If Not oCredenciales.ComprobarCredenciales(sCnx) Then Return False
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(sCnx)
        Try
            ' Blank entries are skipped after Trim, so "A1,,B2, " inserts two lines. Lines go in
            ' one statement at a time on the same connection, so if one fails the earlier lines
            ' stay in the table and the method returns False.
            For Each sArticulo As String In Split(sListadoArticulo, ",")
                If sArticulo.Trim <> "" Then InsertarLineaInventario(oCnx, CodigoInventario, sArticulo.Trim, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad)
            Next
            ' Returns every line of this inventory and warehouse, including lines that were there
            ' before this call, ordered by Posicion.
            Dim oCmd As New SqlCommand("SELECT * FROM InventarioFisico WHERE IdInventario=@Inventario AND Almacen=@Almacen ORDER BY Posicion", oCnx)
            oCmd.Parameters.AddWithValue("@Inventario", CodigoInventario)
            oCmd.Parameters.AddWithValue("@Almacen", iAlmacen)
            ' The DataTable gets a name because it is serialized as a ByRef SOAP parameter, and
            ' DataTable XML serialization needs a TableName.
            dttInventario = New DataTable("InventarioFisico")
            Dim oDa As New SqlDataAdapter(oCmd)
            oDa.Fill(dttInventario)
            Return True
        Catch ex As Exception
            sMensajeError = ex.Message
            Return False
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    ''' <summary>
    ''' Aplica al stock las líneas pendientes del inventario (Iniciar_ActualizacionInventario).
    ''' </summary>
    <WebMethod()>
    Public Function ActualizarInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal bEliminarMov As Boolean, ByVal bEliminarInv As Boolean, ByVal iAlmacen As Integer, ByRef sMensajeError As String) As Boolean
        sMensajeError = ""
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(Aplicacion.CadenaDeConexion(IdClienteSydeRel))
        Try
            ' CDate reads Fecha with the server's current culture, while the inserts force style
            ' 103 in SQL. A text that can't be parsed ends in the Catch. sMensajeError is passed
            ' ByRef, so the helper's message reaches the caller.
            Return Iniciar_ActualizacionInventario(oCnx, CodigoInventario, sTipo_Inv, CDate(Fecha), bEliminarInv, sMensajeError)
        Catch ex As Exception
            sMensajeError = ex.Message
            Return False
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    ''' <summary>
    ''' Añade una línea a InventarioFisico y devuelve su Posicion. sTipo_Inv "R" es inventario rotativo.
    ''' </summary>
    Private Function InsertarLineaInventario(ByVal oCnx As SqlConnection, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double) As Integer
        ' New rows get EsRemoto=1, Incorporado=0 and FechaUltimaModificacion from the SQL Server
        ' clock. SCOPE_IDENTITY() returns the identity created by this INSERT in the same batch,
        ' not one created by a trigger.
        Dim oCmd As New SqlCommand("INSERT INTO InventarioFisico (IdInventario,Articulo,Almacen,Fecha,Referencia,Cantidad,EsRotativo,EsRemoto,Incorporado,FechaUltimaModificacion) " &
                                   "VALUES (@Inventario,@Articulo,@Almacen,CONVERT(datetime,@Fecha,103),@Referencia,@Cantidad,@Rotativo,1,0,GETDATE()); SELECT SCOPE_IDENTITY()", oCnx)
        oCmd.Parameters.AddWithValue("@Inventario", CodigoInventario)
        oCmd.Parameters.AddWithValue("@Articulo", sArticulo)
        oCmd.Parameters.AddWithValue("@Almacen", iAlmacen)
        oCmd.Parameters.AddWithValue("@Fecha", Fecha)
        ' If() turns a Nothing Referencia into "". A parameter whose value is Nothing is treated
        ' as not supplied, and the command fails.
        oCmd.Parameters.AddWithValue("@Referencia", If(Referencia, ""))
        oCmd.Parameters.AddWithValue("@Cantidad", dCantidad)
        ' The Boolean becomes a bit: 1 only for exactly "R", so "r" gives 0 because the comparison
        ' is case-sensitive.
        oCmd.Parameters.AddWithValue("@Rotativo", sTipo_Inv = "R")
        ' SCOPE_IDENTITY() comes back as a Decimal; CInt converts it and throws if it exceeds the
        ' Integer range.
        Return CInt(oCmd.ExecuteScalar())
    End Function

#End Region

#Region "IP de las cajas"

    <WebMethod()>
    Public Function UpdateIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal IP As String) As Boolean
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(Aplicacion.CadenaDeConexion(IdClienteSydeRel))
        Try
            Dim oCmd As New SqlCommand("UPDATE Cajas SET IP=@IP, IPFecha=GETDATE() WHERE NumeroDeTienda=@Tienda AND NumeroDeCaja=@Caja", oCnx)
            oCmd.Parameters.AddWithValue("@IP", IP)
            oCmd.Parameters.AddWithValue("@Tienda", NumeroDeTienda)
            oCmd.Parameters.AddWithValue("@Caja", NumeroDeCaja)
            ' True only when at least one till row matched; an unknown store and till pair returns
            ' False and writes nothing to the log.
            Return oCmd.ExecuteNonQuery() > 0
        Catch ex As Exception
            EscribeLog("UpdateIP: " & ex.Message)
            Return False
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer) As String
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Rejected credentials return "", the same as a till with no IP.
        If Not oCredenciales.ComprobarCredenciales(sCnx) Then Return ""
        ' There is no Catch here, so after Finally closes the connection, any exception reaches
        ' the SOAP layer as a fault.
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(sCnx)
        Try
            Dim oCmd As New SqlCommand("SELECT ISNULL(IP,'') FROM Cajas WHERE NumeroDeTienda=@Tienda AND NumeroDeCaja=@Caja", oCnx)
            oCmd.Parameters.AddWithValue("@Tienda", NumeroDeTienda)
            oCmd.Parameters.AddWithValue("@Caja", NumeroDeCaja)
            ' ISNULL covers a NULL IP column, and If() covers no matching row (ExecuteScalar
            ' returns Nothing), so both give "".
            Return CStr(If(oCmd.ExecuteScalar(), ""))
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

#End Region

#Region "Tesorería"

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function InsertMovCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByRef strPosicionMov As String, ByRef sMensajeError As String) As Boolean
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sMensajeError = ""
        If Not oCredenciales.ComprobarCredenciales(sCnx) Then Return False
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(sCnx)
        Try
            ' GeneradoPorTpvNet is set to 1 for every movement inserted here.
            Dim oCmd As New SqlCommand("INSERT INTO MovimientosCliente (CodigoCliente,Cuenta,Fecha,CodigoConcepto,DescripcionConcepto,Serie,NumeroDocumento,Importe,DH,Justificante,TipoDocumento,NumeroDeTienda,GeneradoPorTpvNet) " &
                                       "VALUES (@Cliente,@Cuenta,CONVERT(datetime,@Fecha,103),@Concepto,@Descripcion,@Serie,@Numero,@Importe,@DH,@Justificante,@Tipo,@Tienda,1); SELECT SCOPE_IDENTITY()", oCnx)
            oCmd.Parameters.AddWithValue("@Cliente", CodigoCliente)
            oCmd.Parameters.AddWithValue("@Cuenta", If(Cuenta, ""))
            oCmd.Parameters.AddWithValue("@Fecha", Fecha)
            oCmd.Parameters.AddWithValue("@Concepto", If(CodigoConcepto, ""))
            oCmd.Parameters.AddWithValue("@Descripcion", If(DescripcionConcepto, ""))
            oCmd.Parameters.AddWithValue("@Serie", If(Serie, ""))
            oCmd.Parameters.AddWithValue("@Numero", NumeroDocumento)
            oCmd.Parameters.AddWithValue("@Importe", Importe)
            oCmd.Parameters.AddWithValue("@DH", If(DH, ""))
            oCmd.Parameters.AddWithValue("@Justificante", If(Justificante, ""))
            oCmd.Parameters.AddWithValue("@Tipo", TipoDocumento)
            oCmd.Parameters.AddWithValue("@Tienda", NumeroDeTienda)
            ' The new identity goes back to the caller as text, for example "1234".
            strPosicionMov = CStr(oCmd.ExecuteScalar())
            Return True
        Catch ex As Exception
            sMensajeError = ex.Message
            Return False
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    ''' <summary>
    ''' Movimiento del cliente y, si se pide, su recibo nuevo; sVariosRecibos (números separados por
    ''' comas) son los recibos que el movimiento liquida y pasan a la situación indicada.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function InsertTesoreria(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByRef strPosicionMov As String,
                                    ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumentoRecibo As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal ImporteRecibo As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal SerieRecibo As String, ByVal JustificanteRecibo As String, ByVal NumeroDeTiendaRecibo As Integer, ByVal TipoDocumentoRecibo As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal bNuevoRecibo As Boolean, ByVal sVariosRecibos As String, ByRef sMensajeError As String) As Boolean
        ' The steps are separate calls. If the movement fails, nothing else runs. If a later step
        ' fails, the method returns False with the movement already stored and strPosicionMov
        ' already set.
        If Not InsertMovCliente(IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError) Then Return False
        If bNuevoRecibo Then
            ' The same sMensajeError goes to each step, so the caller sees the message of
            ' whichever step failed.
            If Not InsertRecibo(IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError) Then Return False
        End If
        If sVariosRecibos <> "" Then
            For Each sRecibo As String In Split(sVariosRecibos, ",")
                ' Each listed receipt gets the same Situacion. For example, "101,,102" updates 101
                ' and 102. A non-numeric entry makes CInt throw, and the exception leaves the
                ' method instead of returning False.
                If sRecibo.Trim <> "" AndAlso Not UpdateRecibo(IdClienteSydeRel, CInt(sRecibo), Situacion, sMensajeError) Then Return False
            Next
        End If
        Return True
    End Function

    <WebMethod()>
    Public Function CargarRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Long) As DataSet
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(Aplicacion.CadenaDeConexion(IdClienteSydeRel))
        Try
            Dim oCmd As New SqlCommand("SELECT * FROM Recibos WHERE NumeroRecibo=@Recibo", oCnx)
            oCmd.Parameters.AddWithValue("@Recibo", NumeroRecibo)
            Dim oDs As New DataSet
            Dim oDa As New SqlDataAdapter(oCmd)
            ' Fill keeps the already open connection open, and Finally closes it. With no matching
            ' receipt the DataSet holds an empty "Recibos" table.
            oDa.Fill(oDs, "Recibos")
            Return oDs
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

#End Region

#Region "Sincronización de tiendas"

    ''' <summary>
    ''' La tienda confirma que ha incorporado los registros de sTabla hasta sFecha: se adelanta su
    ''' FechaUltimaIncorporacion en la central.
    ''' </summary>
    <WebMethod()>
    Public Function ActualizarComunicacionesTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sTabla As String, ByVal sFecha As String) As String
        Try
            Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(Aplicacion.CadenaDeConexion(IdClienteSydeRel))
            Try
                ' The date only moves forward: a NULL or earlier value is replaced, and an equal
                ' or later one is kept, so a late confirmation can't move it back. The row is
                ' chosen by store alone; sTabla appears only in the log text.
                Dim oCmd As New SqlCommand("UPDATE Tiendas SET FechaUltimaIncorporacion=@Fecha WHERE NumeroDeTienda=@Tienda AND (FechaUltimaIncorporacion IS NULL OR FechaUltimaIncorporacion<@Fecha)", oCnx)
                ' CDate uses the server culture. An unreadable sFecha goes to the Catch, which
                ' logs it with the table name and returns the message.
                oCmd.Parameters.AddWithValue("@Fecha", CDate(sFecha))
                oCmd.Parameters.AddWithValue("@Tienda", iTienda)
                oCmd.ExecuteNonQuery()
            Finally
                Aplicacion.CerrarConexion(oCnx)
            End Try
            ' "" also comes back when no store row matched.
            Return ""
        Catch ex As Exception
            EscribeLog("ActualizarComunicacionesTienda " & sTabla & ": " & ex.Message)
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Registra en el log los errores de sincronización que envía la tienda (una fila por registro).
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ErroresSincronizacion(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal dtt As DataTable) As String
        ' Rejected credentials return "", the same as success.
        If Not oCredenciales.ComprobarCredenciales(Aplicacion.CadenaDeConexion(IdClienteSydeRel)) Then Return ""
        Try
            ' Writes one log line per row and nothing for a table with no rows. For example, store
            ' 3 with columns Tabla=Ventas and Error=timeout gives "...tienda 3: Tabla=Ventas
            ' Error=timeout". A Nothing table throws, and its message is returned.
            For Each oFila As DataRow In dtt.Rows
                Dim sLinea As String = "Errores de sincronizacion de la tienda " & iTienda & ":"
                For Each oColumna As DataColumn In dtt.Columns
                    ' A DBNull value prints as an empty string after "=".
                    sLinea &= " " & oColumna.ColumnName & "=" & oFila(oColumna).ToString
                Next
                EscribeLog(sLinea)
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

End Class
