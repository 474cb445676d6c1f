' Helper routines for the service. They cover a PrestaShop licence check, the next free customer
' code in a store's code range, and the date range for the period codes of VentasPorTienda and
' ResumenVentas. They also build the article image and client service addresses and zip a single
' file. ComprobarCredencialesPS, ImagenUrlArticulo and ObtenerDireccionUrlCliente turn errors into
' a return value, while NuevoCodigoDeCliente and ZipFile let them propagate.
Imports System.Web.Services
Imports System.Configuration
Imports System.IO
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Funciones auxiliares"

    ''' <summary>
    ''' El número de serie tiene que corresponder a una licencia con el módulo PrestaShop.
    ''' </summary>
    Private Function ComprobarCredencialesPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String) As Boolean
        ' A null or empty serial is rejected before the licence service is called; service errors
        ' are logged and also give False.
        If idNumSerie Is Nothing OrElse idNumSerie = "" Then Return False
        Try
            Return Aplicacion.WSLicencia.ModuloPrestaShop(idNumSerie)
        Catch ex As Exception
            EscribeLog("ComprobarCredencialesPS: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Siguiente código de cliente dentro del rango de la tienda (PrefijoClientes rellenado hasta LongitudMaxTienda).
    ''' </summary>
    Private Function NuevoCodigoDeCliente(ByVal IdClienteSydeRel As Integer, ByVal Tienda As Integer) As Long
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(sCnx)
        Try
            Dim oCmd As New SqlCommand("SELECT ISNULL(PrefijoClientes,'') FROM Tiendas WHERE NumeroDeTienda=@Tienda", oCnx)
            oCmd.Parameters.AddWithValue("@Tienda", Tienda)
            Dim sPrefijo As String = CStr(If(oCmd.ExecuteScalar(), ""))
            Dim iLongitud As Integer = CInt(Aplicacion.ExecuteScalar(oCnx, "SELECT ISNULL(LongitudMaxTienda,0) FROM Empresa"))
            ' A missing length, or one shorter than the prefix, falls back to 9 digits.
            If iLongitud < sPrefijo.Length OrElse iLongitud = 0 Then iLongitud = 9
            ' Padding forms the range: prefix 12 with length 6 gives 120000 to 129999.
            Dim lDesde As Long = CLng(sPrefijo.PadRight(iLongitud, "0"c))
            Dim lHasta As Long = CLng(sPrefijo.PadRight(iLongitud, "9"c))
            ' The next code is the highest existing code in the range plus one, or the range start
            ' when none exists; e.g. with 120045 highest, 120046 is returned.
            oCmd = New SqlCommand("SELECT ISNULL(MAX(CodigoDeCliente)+1,@Desde) FROM Clientes WHERE CodigoDeCliente BETWEEN @Desde AND @Hasta", oCnx)
            oCmd.Parameters.AddWithValue("@Desde", lDesde)
            oCmd.Parameters.AddWithValue("@Hasta", lHasta)
            Return CLng(oCmd.ExecuteScalar())
        Finally
            Aplicacion.CerrarConexion(oCnx)
        End Try
    End Function

    ''' <summary>
    ''' Fechas desde/hasta (dd/MM/yyyy) del periodo pedido: 0 hoy, 1 ayer, 2 semana, 3 mes, 4 año;
    ''' sFechas devuelve el texto del periodo.
    ''' </summary>
    <WebMethod()>
    Public Sub ObtenerPeriodo(ByVal IdClienteSydeRel As Long, ByVal iPeriodo As Integer, ByRef sFechaDesde As String, ByRef sFechaHasta As String, ByRef sFechas As String)
        Dim dDesde As Date = Now.Date
        Dim dHasta As Date = Now.Date
        ' Any period outside 1 to 4, including 0, leaves both dates on today.
        Select Case iPeriodo
            Case 1
                dDesde = Now.Date.AddDays(-1)
                dHasta = dDesde
            Case 2
                ' Weekday with Monday first returns 1 for Monday to 7 for Sunday, so going back
                ' one less lands on this week's Monday; e.g. a Thursday goes back 4 - 1 = 3 days.
                dDesde = Now.Date.AddDays(-((Weekday(Now.Date, FirstDayOfWeek.Monday)) - 1))
            Case 3
                dDesde = New Date(Now.Year, Now.Month, 1)
            Case 4
                dDesde = New Date(Now.Year, 1, 1)
        End Select
        ' The dd/MM/yyyy text matches CONVERT style 103 in the sales queries; only the yesterday
        ' case moves the end date.
        sFechaDesde = Format(dDesde, "dd/MM/yyyy")
        sFechaHasta = Format(dHasta, "dd/MM/yyyy")
        sFechas = sFechaDesde & " - " & sFechaHasta
    End Sub

    ''' <summary>
    ''' Dirección web de la imagen del artículo.
    ''' </summary>
    Private Function ImagenUrlArticulo(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sCodigo As String, ByRef sMsg As String) As String
        Try
            sMsg = ""
            ' Errors from ObtenerUrlImagen become an empty string with the message in sMsg.
            Return ObtenerUrlImagen(IdClienteSydeRel, sCodigo, "Articulos")
        Catch ex As Exception
            sMsg = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Dirección web del servicio del cliente (ClientesExtendidoObservaciones2 del portal) o, si no
    ''' tiene, la de esta aplicación.
    ''' </summary>
    Private Function ObtenerDireccionUrlCliente(ByVal IdClienteSydeRel As Integer, ByRef sError As String) As String
        Dim sUrl As String = ""
        sError = ""
        Try
            Dim cnsWebDB As String = ConfigurationManager.AppSettings("cnsWebDB")
            If cnsWebDB <> "" Then
                Dim oCnx As SqlConnection = Aplicacion.AbrirConexion(cnsWebDB)
                Try
                    Dim oCmd As New SqlCommand("SELECT ISNULL(ClientesExtendidoObservaciones2,'') FROM Clientes WHERE CodigoDeCliente=@Id", oCnx)
                    oCmd.Parameters.AddWithValue("@Id", IdClienteSydeRel)
                    sUrl = CStr(If(oCmd.ExecuteScalar(), ""))
                Finally
                    Aplicacion.CerrarConexion(oCnx)
                End Try
            End If
            If sUrl <> "" Then
                ' The part after the last slash is dropped, so a/b/c becomes a/b. A value without
                ' a slash makes Left receive -1 and throw, returning the value unchanged with
                ' sError set.
                sUrl = Left(sUrl, InStrRev(sUrl, "/") - 1)
            Else
                ' Without a stored address the base is the request's scheme, host and port plus
                ' the application path without a trailing slash.
                sUrl = Context.Request.Url.GetLeftPart(UriPartial.Authority) & Context.Request.ApplicationPath.TrimEnd("/"c)
            End If
        Catch ex As Exception
            sError = ex.Message
        End Try
        Return sUrl
    End Function

    ''' <summary>
    ''' Comprime sDirOrigen\sFichero en sDirDestino\sZip con el nivel de compresión indicado (0-9).
    ''' </summary>
    Private Sub ZipFile(ByVal sDirOrigen As String, ByVal sFichero As String, ByVal sDirDestino As String, ByVal sZip As String, ByVal iNivel As Integer)
        ' File.Create replaces any existing archive, and disposing the ZipOutputStream completes
        ' it.
        Using oZip As New ZipOutputStream(File.Create(Path.Combine(sDirDestino, sZip)))
            oZip.SetLevel(iNivel)
            Dim oEntrada As New ZipEntry(sFichero)
            ' The entry keeps the source file's last write time and is named sFichero alone,
            ' without the source folder.
            oEntrada.DateTime = File.GetLastWriteTime(Path.Combine(sDirOrigen, sFichero))
            oZip.PutNextEntry(oEntrada)
            Using oOrigen As FileStream = File.OpenRead(Path.Combine(sDirOrigen, sFichero))
                oOrigen.CopyTo(oZip)
            End Using
            oZip.CloseEntry()
        End Using
    End Sub

#End Region

End Class
