' Exposes JSON-over-GET web methods for a point-of-sale front end, plus private helpers for line
' pricing, rounding, image caching and per-register parameters. Each web method deserializes the
' `data` argument into a dictionary and reads IdClienteSydeRel, Usuario and IdSession from it. It
' then writes a `{"resultado":bool}` body straight to Context.Response instead of returning a
' value. Session state lives in the database named by the cnsWebDB setting, while per-client data
' is reached through Aplicacion.CadenaDeConexion(IdClienteSydeRel). ObtenerUrlImagen writes
' database images as 100-pixel JPEG files under ~/ImagenesWebPOS/VGE_<id> through
' CrearImagenDirectorio and returns URLs to them, and CalculaImporteLinea splits a line amount
' into base, tax and surcharge, rounding each figure with RedondearDecimalesImporte.
#Region " Imports "
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Math
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Imports System.Data

Imports Newtonsoft
Imports Newtonsoft.Json

Imports System.Collections.Generic
Imports System.Web.Script.Services
Imports System.Web.Script
Imports System.Web
Imports System.Web.UI


#End Region

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Reports whether a session is still open. The result is true only when a WCacheSession row
    ''' exists for the ID and its FechaCierre is null, and false when no row is found. Because the
    ''' method is a Sub, the JSON is written by hand rather than produced by the ScriptMethod
    ''' response format.
    ''' </summary>
    <WebMethod(), _
    ScriptMethod(UseHttpGet:=True, ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False)> _
    Public Sub POSSesionActiva(ByVal data As String)
        Try
            ' A missing key in the dictionary throws, and the Catch below rethrows it, so the
            ' caller gets an error instead of a false result.
            Dim dicData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim bolResultado As Boolean = False
            Dim IdClienteSydeRel As Integer
            Dim sSql As String
            Dim dttResult As DataTable
            Dim sRet As String = "{""resultado"":"
            IdClienteSydeRel = dicData("IdClienteSydeRel")
            Dim Usuario As String = dicData("Usuario")
            Dim SessionID As String = dicData("IdSession")
            Dim Message As String = ""
            Dim cnsCentral As String = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
            ' A missing cnsWebDB key yields Nothing, and VB treats Nothing = "" as True, so an
            ' absent setting also sends the question to the remote service proxy.
            If cnsCentral = "" Then
                Dim ServiceCloud As New WebAdmin.VgeServicios()
                ServiceCloud.Url = "http://services.example/VgeTpvNetServices/VgeServicios.asmx"
                bolResultado = ServiceCloud.SesionActiva(Usuario, SessionID, Message)
                ServiceCloud.Dispose()
            Else
                ' Single quotes are doubled so the session ID stays inside the SQL string literal.
                sSql = "Select FechaCierre from WCacheSession where SessionID='" & Replace(SessionID, "'", "''") & "'"
                dttResult = ExecuteSQL2DT(cnsCentral, sSql)
                ' Only the first row is read, and an empty or Nothing table leaves the result at
                ' false.
                If Not dttResult Is Nothing AndAlso dttResult.Rows.Count > 0 Then
                    bolResultado = IIf(dttResult.Rows(0).Item("FechaCierre") Is DBNull.Value, True, False)
                End If
            End If
            ' SerializeObject(True) produces the text true, so the body becomes
            ' {"resultado":true}.
            sRet &= JsonConvert.SerializeObject(bolResultado)
            sRet &= "}"
            ' Clearing first discards anything already buffered, so the body holds only this JSON
            ' object.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(sRet)
        Catch ex As Exception
            ' Throw rethrows with the original stack, and no response body is written in that
            ' case.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Closes a session by stamping FechaCierre on the open WCacheSession rows that match both
    ''' Usuario and SessionID. The dictionary is read outside the Try, so malformed JSON or a
    ''' missing key throws instead of answering false.
    ''' </summary>
    <WebMethod(), _
    ScriptMethod(UseHttpGet:=True, ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False)> _
    Public Sub POSCerrarSesion(ByVal data As String)
        Dim dicData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
        Dim bolResultado As Boolean = False
        Dim IdClienteSydeRel As Integer
        Dim sSql As String
        Dim sRet As String = "{""resultado"":"
        IdClienteSydeRel = dicData("IdClienteSydeRel")
        Dim Usuario As String = dicData("Usuario")
        Dim SessionID As String = dicData("IdSession")
        Dim cnsCentral As String = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
        Try

            ' Now.ToString uses the server culture's date format, so the database must accept that
            ' text. The FechaCierre IS NULL condition makes a repeated call keep the first closing
            ' time, and an update that matches no rows still reports true.
            sSql = "UPDATE WCacheSession SET FechaCierre='" & Now.ToString & "' WHERE Usuario='" & Replace(Usuario, "'", "''") & "' AND SessionID='" & Replace(SessionID, "'", "''") & "' AND FechaCierre IS NULL"
            Aplicacion.ExecuteSQL(cnsCentral, sSql, Nothing)
            bolResultado = True
        Catch ex As Exception
            ' Any failure of the update is reported to the client as false rather than as an
            ' error.
            bolResultado = False
        End Try
        sRet &= JsonConvert.SerializeObject(bolResultado)
        sRet &= "}"
        Context.Response.Clear()
        Context.Response.ContentType = "application/json"
        Context.Response.Write(sRet)
    End Sub
    ''' <summary>
    ''' Deletes the cached item images of one client so that ObtenerUrlImagen rebuilds them from the
    ''' database on the next request. Only the Items folder is cleared; the Categories, Employees
    ''' and Company folders stay.
    ''' </summary>
    <WebMethod(), _
    ScriptMethod(UseHttpGet:=True, ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False)> _
    Public Sub POSEliminarImagenesDirectorio(ByVal data As String)
        ' An exception anywhere in this outer Try is swallowed, and in that case no response body
        ' is written at all.
        Try
            Dim dicData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)

            Dim bolResultado As Boolean = False
            Dim IdClienteSydeRel As Integer
            Dim sRet As String = "{""resultado"":"
            IdClienteSydeRel = dicData("IdClienteSydeRel")
            Dim Usuario As String = dicData("Usuario")
            Dim SessionID As String = dicData("IdSession")

            ' For IdClienteSydeRel 12, this gives <site root>\ImagenesWebPOS\VGE_12\Items.
            Dim sRuta = Server.MapPath("~") & "\ImagenesWebPOS\VGE_" & IdClienteSydeRel & "\Items"
            If Directory.Exists(sRuta) Then
                Dim byImagenes As String() = Directory.GetFiles(sRuta)
                For Each sImagen As String In byImagenes

                    ' Each file is deleted on its own, so a locked file is skipped, the rest are
                    ' still removed, and the result stays true.
                    Try
                        File.Delete(sImagen)
                    Catch ex As Exception

                    End Try
                Next
            End If
            bolResultado = True
            sRet &= JsonConvert.SerializeObject(bolResultado)
            sRet &= "}"
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(sRet)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest Mesa in TPVVentasEnReposo plus one, so an empty table gives 1 and a
    ''' maximum of 7 gives 8.
    ''' </summary>
    Private Function ObtenerMesa(ByVal IdClienteSydeRel As Integer) As Integer
        Dim intRet As Integer
        Dim sSql As String
        Dim strCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sSql = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo "
        intRet = Aplicacion.ExecuteScalar(strCnn, sSql) + 1
        Return intRet
    End Function
    ''' <summary>
    ''' Computes the gross line amount as Cantidad times (100 - Descuento)/100 times Precio and
    ''' rounds it. It then fills the four ByRef outputs according to the tariff's IvaIncluido flag
    ''' and the client's VentasConIvaIncluido flag. Row 0 of every DataTable is read, so each table
    ''' must have at least one row.
    ''' </summary>
    Private Sub CalculaImporteLinea(ByVal IdClienteSydeRel As Integer, ByRef oPOSLinea As POSLineas, ByVal dttImpuesto As DataTable, ByVal dttCliente As DataTable, ByVal dttTarifa As DataTable, ByVal dttEmpresa As DataTable, ByRef dImporteBase As Double, ByRef dImporteImpuestos As Double, ByRef dImporteRecargoImpuestos As Double, ByRef dImporteVenta As Double)
        Dim dImporte As Double
        Dim dImporteIva As Double
        Dim dRecargoImpuesto As Double

        dImporte = oPOSLinea.Cantidad
        ' For example, 3 units at a 10% discount and a price of 2.00 give 3 × 0.9 × 2 = 5.40.
        dImporte = dImporte * ((100 - oPOSLinea.Descuento) / 100)
        dImporte = dImporte * oPOSLinea.Precio

        dImporte = RedondearDecimalesImporte(IdClienteSydeRel, dImporte)

        Dim dImporteLinea As Double = dImporte
        ' The surcharge rate applies only to clients flagged RecargoEnElIva; for every other
        ' client it is zero.
        If dttCliente.Rows(0).Item("RecargoEnElIva") Then dRecargoImpuesto = CDbl(dttImpuesto.Rows(0).Item("RecargoEquivalencia")) Else dRecargoImpuesto = 0

        dImporteIva = CDbl(dttImpuesto.Rows(0).Item("Valor"))
        ' With a net price, a base of 100, Valor 21 and a surcharge of 5.2 give taxes of 21, a
        ' surcharge of 5.2 and a sale of 126.2.
        If Not dttTarifa.Rows(0).Item("IvaIncluido") Then
            ' El precio no incluye impuestos.
            dImporteBase = dImporte
            dImporteImpuestos = dImporteBase * dImporteIva / 100
            dImporteRecargoImpuestos = dImporteBase * dRecargoImpuesto / 100
            dImporteVenta = dImporteBase + dImporteImpuestos + dImporteRecargoImpuestos
        Else
            ' El precio incluye impuestos.

            If CBool(dttCliente.Rows(0).Item("VentasConIvaIncluido")) Then
                ' The line amount is treated as the tax-included total and the base is backed out
                ' of it. For example, 121 at a Valor of 21 gives a base of 100 and taxes of 21.
                dImporteVenta = dImporte
                ' The surcharge joins the divisor only when the client is nonzero, both company
                ' flags are set and the client has RecargoEnElIva, so 126.2 / 1.262 gives 100.
                ' Otherwise the surcharge is still added on top of a base that excludes it.
                If (IdClienteSydeRel <> 0) AndAlso CBool(dttEmpresa.Rows(0).Item("WTratarSegundoImpuesto")) AndAlso CBool(dttEmpresa.Rows(0).Item("WIncluirVentaConImpuesto2")) AndAlso dttCliente.Rows(0).Item("RecargoEnElIva") Then
                    dImporteBase = 100 * dImporteVenta / (100 + dImporteIva + dRecargoImpuesto)
                Else
                    dImporteBase = 100 * dImporteVenta / (100 + dImporteIva)
                End If
                dImporteRecargoImpuestos = dImporteBase * dRecargoImpuesto / 100
                dImporteImpuestos = dImporteBase * dImporteIva / 100
            Else
                ' The base is extracted the same way, but the sale amount is then replaced by the
                ' base, so the reported sale is the net figure while taxes are still computed.
                dImporteVenta = dImporte
                If (IdClienteSydeRel <> 0) AndAlso CBool(dttEmpresa.Rows(0).Item("WTratarSegundoImpuesto")) AndAlso CBool(dttEmpresa.Rows(0).Item("WIncluirVentaConImpuesto2")) AndAlso dttCliente.Rows(0).Item("RecargoEnElIva") Then
                    dImporteBase = 100 * dImporteVenta / (100 + dImporteIva + dRecargoImpuesto)
                Else
                    dImporteBase = 100 * dImporteVenta / (100 + dImporteIva)
                End If
                ' For example, 121 at 21% leaves dImporteVenta at 100, with dImporteImpuestos at
                ' 21.
                dImporteVenta = dImporteBase
                dImporteRecargoImpuestos = dImporteBase * dRecargoImpuesto / 100
                dImporteImpuestos = dImporteBase * dImporteIva / 100
            End If

        End If

        ' Each output is rounded on its own, so the rounded parts can differ from the rounded
        ' total by one unit in the last decimal.
        dImporteVenta = RedondearDecimalesImporte(IdClienteSydeRel, dImporteVenta)
        dImporteImpuestos = RedondearDecimalesImporte(IdClienteSydeRel, dImporteImpuestos)
        dImporteBase = RedondearDecimalesImporte(IdClienteSydeRel, dImporteBase)
        dImporteRecargoImpuestos = RedondearDecimalesImporte(IdClienteSydeRel, dImporteRecargoImpuestos)
    End Sub
    ''' <summary>
    ''' Rounds to Empresa.DecimalesPrecio places, or 0 when that value is null, and queries the
    ''' database on every call. Because the rounding works on the absolute value and then restores
    ''' the sign, halves move away from zero for both positive and negative amounts.
    ''' </summary>
    Private Function RedondearDecimalesImporte(ByVal IdClienteSydeRel As Integer, ByVal dblImporte As Double) As Double
        Dim bolNegativo As Boolean
        Dim intDecimales As Integer
        Dim resto As Double
        Dim re As String
        Dim RC As String

        Dim strCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' The string handling below expects the current culture to write a comma as the decimal
        ' separator in ToString output.
        RC = ","
        intDecimales = CInt(Aplicacion.ExecuteScalar(strCnn, "SELECT ISNULL(DecimalesPrecio,0) FROM Empresa"))
        ' En VB6 se hacia un redondeo a 8 Dec. Segun el valor almacenado en la Venta_Caja, etc.. El campo es numerico de 18,6
        'de dos decimales no habia manera pues daba problemas de redondeo
        'AQUI SE HACE A 5 DECIMALES PARA INTENTAR ARREGLAR EL PROBLEMA
        dblImporte = Round(dblImporte, 5)
        bolNegativo = dblImporte < 0
        dblImporte = Abs(dblImporte)
        ' resto is the fractional part, kept to 5 decimals.
        resto = Round(dblImporte - Int(dblImporte), 5)
        'conversion a string con 5 decimales por el problema del cambio con valores
        re = Mid(resto.ToString("0.00000"), 1, InStr(Round(dblImporte - Int(dblImporte), 5).ToString("0.00000"), RC) + intDecimales + 1).PadRight(intDecimales + 3, "0"c)
        ' When the single digit just past the kept decimals is 5, as in "0,345", it becomes 6.
        ' This makes the banker's rounding that Math.Round uses by default round upward, so 2.346
        ' becomes 2.35 instead of 2.34.
        If re.Length > 1 AndAlso InStr(re, RC) > 0 AndAlso Mid(re, InStr(re, RC) + 1 + intDecimales) = "5" Then
            re = Mid(re, 1, re.Length - 1) & "6"
            dblImporte = Int(dblImporte) + CDbl(re)
            dblImporte = Round(dblImporte, intDecimales)
        Else
            ' For any other digit, ordinary rounding applies, so 2.344 becomes 2.34.
            dblImporte = Round(Int(dblImporte) + CDbl(re), intDecimales)
        End If

        ' The sign is restored at the end, so -2.345 is rounded as 2.35 and returned as -2.35.
        If bolNegativo Then dblImporte *= -1
        RedondearDecimalesImporte = dblImporte
    End Function
    ''' <summary>
    ''' Returns the URL of a cached JPEG for an item, family, seller or company record. The file is
    ''' written from the database image on the first request. The result is empty when the client is
    ''' 0, the table name matches no case, no image exists or the file cannot be written.
    ''' </summary>
    Private Function ObtenerUrlImagen(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTabla As String, Optional ByVal sModelo As String = "") As String

        Dim sImagen As String = ""
        Dim btImagen As Byte()
        Dim sSql As String

        If IdClienteSydeRel = 0 Then
            ObtenerUrlImagen = ""
            Exit Function
        End If

        Dim strCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sError As String = ""
        Dim sCodigoTemp As String
        Dim sUrlApp As String = ObtenerDireccionUrlCliente(IdClienteSydeRel, sError)
        Dim sRuta = Server.MapPath("~") & "\ImagenesWebPOS\VGE_" & IdClienteSydeRel
        sCodigoTemp = ""

        sCodigoTemp = sCodigo
        ' Characters that Windows forbids in file names, and spaces, are replaced with words so
        ' the code can serve as a file name. For example, "A/B 1" becomes
        ' "AbarranormalBespacioblanco1".
        If InStr(sCodigoTemp, "\") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "\", "barrainvertida")
        If InStr(sCodigoTemp, "/") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "/", "barranormal")
        If InStr(sCodigoTemp, "?") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "?", "interrogacion")
        If InStr(sCodigoTemp, "*") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "*", "asterisco")
        If InStr(sCodigoTemp, """") > 0 Then sCodigoTemp = Replace(sCodigoTemp, """", "comillas")
        If InStr(sCodigoTemp, ":") > 0 Then sCodigoTemp = Replace(sCodigoTemp, ":", "2puntos")
        If InStr(sCodigoTemp, "|") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "|", "pipe")
        If InStr(sCodigoTemp, "<") > 0 Then sCodigoTemp = Replace(sCodigoTemp, "<", "picomas")
        If InStr(sCodigoTemp, ">") > 0 Then sCodigoTemp = Replace(sCodigoTemp, ">", "picomenos")
        If InStr(sCodigoTemp, " ") > 0 Then sCodigoTemp = Replace(sCodigoTemp, " ", "espacioblanco")

        If Not Directory.Exists(sRuta) Then
            Directory.CreateDirectory(sRuta)
        End If
        Select Case sTabla
            Case "Articulos"
                If Not Directory.Exists(sRuta & "\Items") Then
                    Directory.CreateDirectory(sRuta & "\Items")
                End If
                ' An existing file is reused without checking the database, so a changed image
                ' only appears after the file is deleted.
                If Not File.Exists(sRuta & "\Items" & "\" & sCodigoTemp & ".jpg") Then
                    ' The query uses the original code rather than the file-name form, and the N
                    ' prefix keeps Unicode codes intact.
                    sSql = "SELECT Imagen FROM Articulos WHERE NOT Imagen IS NULL AND CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "'"
                    ' When no row matches, btImagen is Nothing and CrearImagenDirectorio returns
                    ' false, so no URL is set.
                    btImagen = CType(Aplicacion.ExecuteScalar(strCnn, sSql), Byte())
                    ' The model's image is used only when a model code is given and the item
                    ' itself has no image.
                    If sModelo.Length > 0 Then
                        If btImagen Is Nothing OrElse btImagen.Length = 0 Then
                            sSql = "SELECT Imagen FROM ArticulosModelo WHERE NOT Imagen IS NULL AND CodigoDeArticulo=N'" & Replace(sModelo, "'", "''") & "'"
                            btImagen = CType(Aplicacion.ExecuteScalar(strCnn, sSql), Byte())
                        End If
                    End If
                    If CrearImagenDirectorio(btImagen, sRuta & "\Items", sCodigoTemp, sError) Then
                        sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Items/" & sCodigoTemp & ".jpg"
                    End If
                Else
                    sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Items/" & sCodigoTemp & ".jpg"
                End If
            Case "FamiliasDeArticulos"
                If Not Directory.Exists(sRuta & "\Categories") Then
                    Directory.CreateDirectory(sRuta & "\Categories")
                End If
                If Not File.Exists(sRuta & "\Categories" & "\" & sCodigoTemp & ".jpg") Then
                    sSql = "SELECT Imagen FROM FamiliasDeArticulos WHERE NOT Imagen IS NULL AND CodigoDeFamilia='" & Replace(sCodigo, "'", "''") & "'"
                    btImagen = CType(Aplicacion.ExecuteScalar(strCnn, sSql), Byte())
                    If CrearImagenDirectorio(btImagen, sRuta & "\Categories", sCodigoTemp, sError) Then
                        sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Categories/" & sCodigoTemp & ".jpg"
                    End If
                Else
                    sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Categories/" & sCodigoTemp & ".jpg"
                End If
            Case "Vendedores"
                If Not Directory.Exists(sRuta & "\Employees") Then
                    Directory.CreateDirectory(sRuta & "\Employees")
                End If
                If Not File.Exists(sRuta & "\Employees" & "\" & sCodigoTemp & ".jpg") Then
                    sSql = "SELECT Imagen FROM Vendedores WHERE NOT Imagen IS NULL AND Vendedor='" & Replace(sCodigo, "'", "''") & "'"
                    btImagen = CType(Aplicacion.ExecuteScalar(strCnn, sSql), Byte())
                    If CrearImagenDirectorio(btImagen, sRuta & "\Employees", sCodigoTemp, sError) Then
                        sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Employees/" & sCodigoTemp & ".jpg"
                    End If
                Else
                    sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Employees/" & sCodigoTemp & ".jpg"
                End If
            Case "Empresa"
                If Not Directory.Exists(sRuta & "\Company") Then
                    Directory.CreateDirectory(sRuta & "\Company")
                End If
                If Not File.Exists(sRuta & "\Company" & "\" & sCodigoTemp & ".jpg") Then
                    ' sCodigo only names the file here; the logo is read from Empresa regardless
                    ' of the code.
                    sSql = "SELECT Logo FROM Empresa"
                    btImagen = CType(Aplicacion.ExecuteScalar(strCnn, sSql), Byte())
                    If CrearImagenDirectorio(btImagen, sRuta & "\Company", sCodigoTemp, sError) Then
                        sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Company/" & sCodigoTemp & ".jpg"
                    End If
                Else
                    sImagen = sUrlApp & "/ImagenesWebPOS/VGE_" & IdClienteSydeRel & "/Company/" & sCodigoTemp & ".jpg"
                End If
        End Select
        Return sImagen
    End Function
    ''' <summary>
    ''' Decodes the bytes, scales the image so its longer side is 100 pixels while keeping the
    ''' aspect ratio, and saves it as &lt;sRuta&gt;\&lt;sNombreFoto&gt;.jpg. It returns true only
    ''' when the bytes are non-empty and both the resize and the save succeed; sError holds the
    ''' message of the last failure.
    ''' </summary>
    Private Function CrearImagenDirectorio(ByVal MiFoto As Byte(), ByVal sRuta As String, ByVal sNombreFoto As String, ByRef sError As String) As Boolean

        Dim MiImagen As Image
        Dim b As Boolean

        Dim sTemp As String = ""
        'Pasamos la variable que obtiene el error por referencia.
        sError = ""
        b = True
        Try
            If Not MiFoto Is Nothing AndAlso MiFoto.Length > 0 Then
                Dim imagenCon As New ImageConverter

                Dim w As Int32 = 0
                Dim h As Int32 = 0
                MiImagen = imagenCon.ConvertFrom(MiFoto)

                Try
                    w = MiImagen.Width
                    h = MiImagen.Height

                    ' A 400x200 image becomes 100x50. An 80x60 image takes the wide branch and is
                    ' enlarged to 100x75. A tall image no more than 100 pixels high keeps its
                    ' size.
                    If h >= w Then   ' Calculamos el factor de correccion
                        If h > 100 Then
                            w = CInt(100 / h * w)
                            h = 100
                        End If
                    Else
                        h = CInt(100 / w * h)
                        w = 100
                    End If

                    ' Esto lo sustituyo porque tarda mas, con GetThumbnailImage, ya que primero obtiene todos los pixels en un vector y luego lo rescala!!
                    ' El metodo que hay a continuacion funciona muy rapido en general menos en imagenes grandes de ~ 3000 * 2000 => de 2 segundos se pasa a 250 milisegundos
                    Dim MiOriginal As Image = MiImagen
                    ' new Bitmap resamples into a fresh image, which is why the decoded original
                    ' can be disposed right away.
                    MiImagen = New Bitmap(MiOriginal, w, h)
                    MiOriginal.Dispose()
                Catch ex As Exception
                    ' No hace nada, y por tanto se queda salvada la imagen original desde la base de datos
                    sError = ex.Message
                    ' After a resize failure the decoded image is still saved below, but the
                    ' result is false.
                    b = False
                End Try

                Try
                    sRuta &= "\" & sNombreFoto
                    ' The file is always written as JPEG, whatever the source format was.
                    MiImagen.Save(sRuta & ".jpg", Drawing.Imaging.ImageFormat.Jpeg)
                Catch ex As Exception
                    sError = ex.Message
                    b = False
                End Try
                MiImagen.Dispose()
            Else
                b = False
            End If
        Catch ex As Exception
            sError = ex.Message
            b = False
        End Try
        Return b
    End Function
    ''' <summary>
    ''' Makes sure a store and register pair has its own copy of the TpvParametros rows. The first
    ''' time, it copies every row and calls ActivarTiendaCaja. On later calls it adds only the rows
    ''' whose Ambito, Seccion and Clave are missing for that pair.
    ''' </summary>
    Private Sub ComprobarCreacionParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal intNumeroDeTienda As Integer, ByVal intNumeroDeCaja As Integer)
        Dim sSql As String
        Dim dttResult As DataTable
        Dim dttResultParam As DataTable
        Dim strCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sSql = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
        dttResult = ExecuteSQL2DT(strCnn, sSql)
        If dttResult.Rows.Count = 0 Then
            sSql = "INSERT INTO TpvParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad,  Sistema)"
            sSql &= " SELECT " & intNumeroDeTienda & "," & intNumeroDeCaja & ",Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad,Sistema "
            sSql &= " FROM TpvParametros"
            Aplicacion.ExecuteSQL(strCnn, sSql, Nothing)
            ActivarTiendaCaja(IdClienteSydeRel, intNumeroDeTienda, intNumeroDeCaja, "")
        Else
            dttResultParam = ExecuteSQL2DT(strCnn, "SELECT * FROM TpvParametros")
            ' Only the row counts are compared, so the top-up runs only when the pair has fewer
            ' rows than TpvParametros. For example, 50 against 48 adds the 2 missing keys.
            If dttResultParam.Rows.Count > dttResult.Rows.Count Then
                sSql = "INSERT INTO TPVParametrosAlternativos(NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad,Sistema)"
                sSql &= " SELECT " & intNumeroDeTienda & "," & intNumeroDeCaja & ", Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad,Sistema "
                sSql &= " FROM TPVParametros where not exists "
                ' Matching on the three key columns within the same store and register keeps the
                ' Valor of rows that already exist.
                sSql &= " (SELECT Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad,  Sistema FROM TPVParametrosAlternativos"
                sSql &= "  WHERE TPVParametrosAlternativos.Ambito = TPVParametros.Ambito AND"
                sSql &= "  TPVParametrosAlternativos.Seccion = TPVParametros.Seccion AND"
                sSql &= "  TPVParametrosAlternativos.Clave = TPVParametros.Clave AND "
                sSql &= "  TPVParametrosAlternativos.NumeroDeTienda=" & intNumeroDeTienda & " AND TPVParametrosAlternativos.NumeroDeCaja=" & intNumeroDeCaja & ")"
                Aplicacion.ExecuteSQL(strCnn, sSql, Nothing)
            End If
        End If
    End Sub
End Class
