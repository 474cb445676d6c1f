' Two web methods for a point-of-sale till that each read one JSON `data` argument from an HTTP
' GET and write their own JSON reply to `Context.Response`. `POSInicioDia` records the opening
' cash declaration of a shop and till as `DiarioCaja` rows and returns a receipt. The receipt is
' an Epson ePOS-Print SOAP envelope or an HTML table, depending on the till's peripheral row.
' `POSArqueoDiferencias` compares the declared amount per payment method with the grid from
' `CargaGridDeclaracion`, then returns that grid with a per-row mismatch flag. Both pick a
' per-company connection string from `IdClienteSydeRel` and read amounts from
' `Declaracion.importes`.
#Region "Imports"

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Web.HttpContext
Imports System.Net.Mail
Imports System.Web.Script.Serialization
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Net.Configuration
Imports System.Xml
Imports System.Web.HttpUtility

Imports VgeWebService.WSSectoresEmpresa
Imports VgeWebService.WSPedidos
Imports VgeWebService.WSONCEJD
Imports VgeWebService.WSVgeClientes

#End Region

Partial Public Class VgeServicios
  Inherits System.Web.Services.WebService

#Region "Declaraciones (Velada Completa, Caja Ciega, ...)"

  ''' <summary>
  ''' With `UseHttpGet` the payload arrives in the query string. The Sub returns nothing because it
  ''' writes the whole reply body itself, so the JSON shape is fixed by the string built at the end.
  ''' </summary>
  <WebMethod()> _
  <ScriptMethod(ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False, UseHttpGet:=True)> _
  Public Sub POSInicioDia(ByVal data As String)
    Try
      ' Nested objects such as `Declaracion` come out as Newtonsoft `JObject` values inside the
      ' dictionary, which is why the later `DataJSON("Declaracion")("total")` style lookups are
      ' late-bound.
      Dim DataJSON As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
      Dim respuesta As String
      Dim Resultado As String = "{"
      Dim IdClienteSydeRel As Integer = DataJSON("IdClienteSydeRel")
      Dim Usuario As String = DataJSON("Usuario")
      ' Dropping a trailing `Z` leaves plain date-time text, which `CDate` parses for the printed
      ' stamp and which is sent as text to SQL `CONVERT` for the `Fecha` column.
      Dim FechaHora As String = Replace(DataJSON("FechaHora"), "Z", "")
      Dim tdc As POSTienda = JsonConvert.DeserializeObject(Of POSTienda)(DataJSON("tiendaCaja").ToString())
      Dim vend As POSVendedor = JsonConvert.DeserializeObject(Of POSVendedor)(DataJSON("Vendedor").ToString())
      Dim TipoDeclaracion As Integer = DataJSON("Declaracion")("formaDePagoElegida").ToString()
      Dim TotalDeclaracion As Double = DataJSON("Declaracion")("total").ToString()
      Dim importes As JArray = JArray.Parse(DataJSON("Declaracion")("importes").ToString())
      Dim lineas As Integer = importes.Count
      Dim IdEmp As Integer = IdClienteSydeRel
      ' `IdClienteSydeRel` selects which company database every query and insert below runs
      ' against.
      Dim CadenaDeConexionEmpresa As String = Aplicacion.CadenaDeConexion(IdEmp)
      Dim sInsert As String
      Dim CadenaSeparadoraDecimales As String = ","
      Dim TotalImporteDeclaracion As Double
      Dim hayimportes As Boolean
      Dim dtCajas, dtEmpresa, dtTPVPerifericos As DataTable

      ' Only row 0 of each table is used. If the shop number has no `Tiendas` row, or `Empresa` is
      ' empty, `Rows(0)` throws and the catch block replies with the exception message.
      dtCajas = Aplicacion.ExecuteSQL2DT(CadenaDeConexionEmpresa, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & tdc.NumeroDeTienda)
      dtEmpresa = Aplicacion.ExecuteSQL2DT(CadenaDeConexionEmpresa, "SELECT * FROM Empresa")
      dtTPVPerifericos = Aplicacion.ExecuteSQL2DT(CadenaDeConexionEmpresa, "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & tdc.NumeroDeTienda & " AND NumeroDeCaja=" & tdc.NumeroDeCaja)

      Dim Divisa As String
      ' The shop's own currency wins, and the company currency is used only when the shop column
      ' is NULL.
      If dtCajas.Rows(0)("Divisa") IsNot DBNull.Value Then
        Divisa = dtCajas.Rows(0)("Divisa")
      Else
        Divisa = dtEmpresa.Rows(0)("Divisa")
      End If

      hayimportes = False
      TotalImporteDeclaracion = 0

      Dim ConceptoTienda As String = "Inicio de dia"
      Dim TituloImporte As String = "Importe"
      Dim TituloTotal As String = "Total"
      Dim TituloEmpleado As String = "Empleado"
      Dim TituloDocumento As String = "Documento"

      ' Any language code not listed below, including NULL, keeps the Spanish labels assigned just
      ' above.
      Dim Idioma As String = Aplicacion.ExecuteScalar(CadenaDeConexionEmpresa, "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & tdc.NumeroDeTienda)

      Select Case Idioma
        Case "CA"
          TituloImporte = "Import"
          TituloTotal = "Total"
          ConceptoTienda = "Inici de dia"
          TituloEmpleado = "Empleat"
          TituloDocumento = "Document"
        Case "EN"
          TituloImporte = "Amount"
          TituloTotal = "Total"
          ConceptoTienda = "Start the day"
          TituloEmpleado = "Employee"
          TituloDocumento = "Document"
        Case "FR"
          TituloImporte = "Montant"
          TituloTotal = "Total"
          ConceptoTienda = "Commencez la journée"
          TituloEmpleado = "Employé"
          TituloDocumento = "Document"
        Case "PT"
          TituloImporte = "Quantidade"
          TituloTotal = "Total"
          ConceptoTienda = "Comece o dia"
          TituloEmpleado = "Empregado"
          TituloDocumento = "Documento"
        Case "ZH"
          TituloImporte = "量 "
          TituloTotal = "总 "
          ConceptoTienda = "开始新的一天"
          TituloEmpleado = "雇员"
          TituloDocumento = "文件"
        Case "IT"
          TituloImporte = "Importo"
          TituloTotal = "Totale"
          ConceptoTienda = "Inizio giorno"
          TituloEmpleado = "Personale"
          TituloDocumento = "Documento"
        Case "DE"
          TituloImporte = "Betrag"
          TituloTotal = "Gesamtbetrag"
          ConceptoTienda = "Startag"
          TituloEmpleado = "Mitarbeiter"
          TituloDocumento = "Dokument"
        Case "NL"
          TituloImporte = "Bedrag"
          TituloTotal = "Totaal"
          ConceptoTienda = "Begin de dag"
          TituloEmpleado = "Werknemer"
          TituloDocumento = "Document"
      End Select

      Dim Cabecera As String

      Cabecera = "<body>"
      Cabecera += "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
      Cabecera += "     <tbody>"

      ' A company without a logo gets the shop name in large bold text. Otherwise the logo URL
      ' from `ObtenerUrlImagen` is embedded as an image.
      If dtEmpresa.Rows(0)("Logo") Is DBNull.Value Then
        Cabecera += "        <tr>"
        Cabecera += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 24pt'>"
        Cabecera += "              <strong>" & dtCajas.Rows(0)("Nombre") & "</strong>"
        Cabecera += "           </td>"
        Cabecera += "        </tr>"
      Else
        Dim srcImageLogo As String = ObtenerUrlImagen(IdClienteSydeRel, "Logo", "Empresa", "")
        Cabecera += "        <tr>"
        Cabecera += "           <td colspan='18' style='TEXT-ALIGN: center'>"
        Cabecera += "               <img src='" & HttpUtility.HtmlEncode(srcImageLogo) & "' alt='" & HttpUtility.HtmlEncode(dtCajas.Rows(0)("Nombre").ToString) & "'/>"
        Cabecera += "           </td>"
        Cabecera += "        </tr>"
      End If

      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr>"
      Cabecera += "           <td colspan='18'><span style='TEXT-ALIGN:left;font-size: 10pt;'>" & dtEmpresa.Rows(0)("Nombre") & " (" & dtEmpresa.Rows(0)("Nif") & ")<br/>"
      Cabecera += dtCajas.Rows(0)("Domicilio") & "<br/>" & dtCajas.Rows(0)("CodigoPostal") & " " & dtCajas.Rows(0)("Poblacion") & "<br/>"
      Cabecera += "Telefono:" & dtCajas.Rows(0)("Telefono1") & "<br/></span>"
      Cabecera += "           </td>"
      Cabecera += "        </tr>"
      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr>"
      Cabecera += "           <td colspan='5'><span style='font-size: 11pt;'>T" & tdc.NumeroDeTienda & "C" & tdc.NumeroDeCaja & "</span></td>"
      ' The company date pattern, or `dd/MM/yyyy` when NULL, gets a 24-hour time appended. The
      ' same stamp is then printed on both receipt formats.
      Dim FormatoFecha As String = Aplicacion.ExecuteScalar(CadenaDeConexionEmpresa, "SELECT ISNULL(WFormatoFecha,'dd/MM/yyyy') FROM Empresa") & " HH:mm:ss"
      Cabecera += "           <td colspan='13' style='TEXT-ALIGN: left;font-size: 11pt'>" & Format(CDate(FechaHora), FormatoFecha) & "</td>"
      Cabecera += "        </tr>"
      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr>"
      Cabecera += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 14pt'>"
      Cabecera += "              <strong>" & ConceptoTienda.ToUpper & "</strong>"
      Cabecera += "           </td>"
      Cabecera += "        </tr>"
      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr>"
      Cabecera += "           <td colspan='10' style='font-size: 10pt'><strong>" & TituloDocumento & "</strong></td>"
      Cabecera += "           <td colspan='8' style='font-size: 10pt'><strong>" & TituloImporte & "</strong></td>"
      Cabecera += "        </tr>"

      ' A second receipt is built in parallel as ePOS-Print XML, where `&#10;` starts a new line
      ' and `&#9;` tabs to the amount column. Only one of the two receipts is sent, chosen by the
      ' peripheral check at the end.
      Dim DetalleTicketXML As String = "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'>"
      DetalleTicketXML += "  <s:Body>"
      DetalleTicketXML += "   <epos-print xmlns='http://www.epson-pos.com/schemas/2011/03/epos-print'>"
      DetalleTicketXML += "    <text em='true' dh='true' align='center'>" & HttpUtility.HtmlEncode(dtCajas.Rows(0)("Nombre").ToString) & "</text><text>&#10;</text><text>&#10;</text>"
      DetalleTicketXML += "    <text align='left'></text>"
      DetalleTicketXML += "    <command>1B4D01</command>"
      DetalleTicketXML += "    <text em='false' dh='false'>" & HttpUtility.HtmlEncode(dtEmpresa.Rows(0)("Nombre").ToString) & " (" & HttpUtility.HtmlEncode(dtEmpresa.Rows(0)("Nif").ToString) & ")" & "</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='false' dh='false'>" & dtCajas.Rows(0)("Domicilio") & "</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='false' dh='false'>" & dtCajas.Rows(0)("CodigoPostal") & "</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='false' dh='false'>" & dtCajas.Rows(0)("Poblacion") & "</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='false' dh='false'>" & dtCajas.Rows(0)("Telefono1") & "</text><text>&#10;</text><text>&#10;</text>"
      DetalleTicketXML += "    <text font='font_a'>T" & tdc.NumeroDeTienda & "C" & tdc.NumeroDeCaja & "</text>"
      DetalleTicketXML += "    <text>&#9;" & Format(CDate(FechaHora), FormatoFecha) & "</text><text>&#10;</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='true' dh='true' align='center'>" & ConceptoTienda.ToUpper & "</text><text>&#10;</text><text>&#10;</text>"
      DetalleTicketXML += "    <text em='false'>&#10;</text>"
      DetalleTicketXML += "    <text em='true'>" & TituloDocumento & "</text>"
      DetalleTicketXML += "    <text em='true'>&#9;&#9;" & TituloImporte & "</text>"
      DetalleTicketXML += "    <text em='false'>&#10;</text>"

      ' The description of concept `ID` becomes the `Concepto` text of every row inserted below,
      ' alongside the literal `ConceptoId` `ID`.
      Dim Concepto As String = Aplicacion.ExecuteScalar(CadenaDeConexionEmpresa, "SELECT Descripcion FROM ConceptosCuentas WHERE IdConcepto='ID'")

      Dim declaracion As New POSDeclaracionImportes

      ' Each declared line is handled in turn. Zero amounts are skipped entirely: no row is
      ' inserted, nothing is printed and nothing is added to the total. For example, lines EF=50
      ' and TJ=0 give one insert and a total of 50.
      For i As Integer = 0 To lineas - 1
        Dim idformadepago As String = importes.SelectToken("[" & i & "].formaDePago.Id").ToString
        ' The token text is converted to Double under the server culture, so the decimal separator
        ' in the JSON text matters.
        Dim importe As Double = importes.SelectToken("[" & i & "].importe").ToString
        Dim nombre As String = importes.SelectToken("[" & i & "].formaDePago.Nombre").ToString

        If importe <> 0 Then
          hayimportes = True
          TotalImporteDeclaracion += importe
          sInsert = "INSERT INTO DiarioCaja (Tienda,Caja,Fecha,Ticket,Concepto,FormaDePago,CobroOPago,Importe,Situacion,Vendedor,ConceptoId,Divisa,"
          sInsert += "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento) VALUES ("
          ' String values are embedded by doubling single quotes. The date goes through `CONVERT`
          ' style 103, the day/month/year style.
          sInsert += tdc.NumeroDeTienda & "," & tdc.NumeroDeCaja & ",CONVERT(Datetime,'" & Replace(FechaHora, "'", "''") & "',103),0,'" & Replace(Concepto, "'", "''") & "',"
          sInsert += "'" & Replace(idformadepago, "'", "''") & "','C',0,'P'," & vend.Vendedor & ",'ID','" & Replace(Divisa, "'", "''") & "',"
          ' Column order matters here: `Ticket`, `Importe` and `PosicionCinta` get 0 and `Impreso`
          ' gets 1, while the declared amount lands in `ImporteZ`. The Double turns into text
          ' under the current culture, so a comma separator is swapped for a dot; for example 12,5
          ' becomes 12.5.
          sInsert += "'" & Replace(dtCajas.Rows(0)("Serie").ToString, "'", "''") & "',1,0," & Replace(importe, CadenaSeparadoraDecimales, ".") & ",0,'T')"

          ' There is one insert per non-zero line, and all of them run inside the loop before any
          ' reply is written.
          Aplicacion.ExecuteSQL(CadenaDeConexionEmpresa, sInsert, Nothing)

          Cabecera += "     <tr>"
          Cabecera += "        <td colspan='4' style='font-size: 10pt'>" & HttpUtility.HtmlEncode(idformadepago) & "</td>"
          Cabecera += "        <td colspan='6' style='font-size: 10pt'>" & HttpUtility.HtmlEncode(nombre) & "</td>"
          ' The HTML amount uses the default Double text, whereas the ePOS total further down is
          ' formatted with the company's decimal count.
          Cabecera += "        <td colspan='8' style='font-size: 10pt'>" & importe & "</td>"
          Cabecera += "     </tr>"

          DetalleTicketXML += "    <text>" & HttpUtility.HtmlEncode(idformadepago) & " " & HttpUtility.HtmlEncode(nombre) & "</text>"
          DetalleTicketXML += "    <text>&#9;" & importe & "</text>"
          DetalleTicketXML += "    <text>&#10;</text>"
        End If
      Next

      ' The total and employee rows close the HTML table. The total is the sum of the non-zero
      ' lines only, not the client's `total` field.
      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr>"
      Cabecera += "           <td colspan='10' style='font-size: 10pt'><strong>" & TituloTotal.ToUpper & "</strong></td>"
      Cabecera += "           <td colspan='8' style='font-size: 10pt'><strong>" & TotalImporteDeclaracion & "</strong></td>"
      Cabecera += "        </tr>"
      Cabecera += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
      Cabecera += "        <tr >"
      Cabecera += "           <td colspan='3' style='font-size: 10pt'>" & TituloEmpleado & ":</td>"
      Cabecera += "           <td colspan='15' style='font-size: 10pt'>" & HttpUtility.HtmlEncode(vend.Nombre) & "</td>"
      Cabecera += "        </tr>"
      Cabecera += "     </tbody>"
      Cabecera += "  </table>"
      Cabecera += "</body>"

      DetalleTicketXML += "    <text>&#10;</text>"
      DetalleTicketXML += "    <text>" & TituloTotal.ToUpper & "</text>"
      ' `DecimalesImporte` builds a numeric format string; for example, 2 gives `n2`, so 1234.5
      ' prints as 1,234.50 under a culture using those separators.
      DetalleTicketXML += "    <text font='font_a' em='true'>&#9;&#9; " & Format(TotalImporteDeclaracion, "n" & dtEmpresa.Rows(0)("DecimalesImporte")) & "</text>"
      DetalleTicketXML += "    <text em='false'>&#10;</text>"
      DetalleTicketXML += "    <text align='left'>&#10;</text>"
      DetalleTicketXML += "    <text>" & TituloEmpleado & ":</text>"
      DetalleTicketXML += "    <text>&#9;" & HttpUtility.HtmlEncode(vend.Nombre) & "</text>"
      DetalleTicketXML += "    <text>&#10;</text>"
      DetalleTicketXML += "    <text>&#10;</text>"
      DetalleTicketXML += "    <text>&#10;</text><text>&#10;</text><text>&#10;</text><text>&#10;</text>"
      ' After several blank lines the paper is cut, and a raw printer command in hex follows the
      ' cut.
      DetalleTicketXML += "    <cut/>"
      DetalleTicketXML += "    <command>1B700064FA</command>"
      DetalleTicketXML += "    </epos-print>"
      DetalleTicketXML += "  </s:Body>"
      DetalleTicketXML += "</s:Envelope>"

      ' The XML receipt is chosen only when the first peripheral row of this shop and till has
      ' both `TipoPeriferico` and `TipoPuerto` equal to `I`. In that case `EpsonTMi` carries the
      ' printer's `NombreWin`. Otherwise the HTML receipt is sent with an empty `EpsonTMi`.
      If dtTPVPerifericos IsNot Nothing AndAlso dtTPVPerifericos.Rows.Count > 0 AndAlso dtTPVPerifericos.Rows(0)("TipoPeriferico") = "I" AndAlso dtTPVPerifericos.Rows(0)("TipoPuerto") = "I" Then
        ' The chosen markup is serialized into a quoted JSON string literal, with
        ' `IHtmlStringConverter` passed to the serializer.
        respuesta = JsonConvert.SerializeObject(DetalleTicketXML, New IHtmlStringConverter())
        Resultado += """EpsonTMi"":" & JsonConvert.SerializeObject(dtTPVPerifericos.Rows(0)("NombreWin")) & ","
      Else
        respuesta = JsonConvert.SerializeObject(Cabecera, New IHtmlStringConverter())
        Resultado += """EpsonTMi"":""" & "" & ""","
      End If

      ' The finished reply has the shape {"EpsonTMi":"…","Ticket":"…"}.
      Resultado += """Ticket"":" & respuesta & "}"

      Context.Response.Clear()
      Context.Response.ContentType = "application/json"
      Context.Response.Write(Resultado)
    Catch ex As Exception
      ' On any failure the body is just the exception text without the JSON content type, and
      ' inserts that already ran before the failure are not undone here.
      Context.Response.Clear()
      Context.Response.Write(ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' This method takes the same payload shape as `POSInicioDia` but writes nothing to the database;
  ''' it only compares amounts.
  ''' </summary>
  <WebMethod()> _
  <ScriptMethod(ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False, UseHttpGet:=True)> _
  Public Sub POSArqueoDiferencias(ByVal data As String)
    Try
      Dim DataJSON As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
      Dim Resultado As String = "{"
      Dim IdClienteSydeRel As Integer = DataJSON("IdClienteSydeRel")
      Dim Usuario As String = DataJSON("Usuario")
      Dim FechaHora As String = Replace(DataJSON("FechaHora"), "Z", "")
      Dim TipoArqueo As String = DataJSON("Tipo")
      Dim tdc As POSTienda = JsonConvert.DeserializeObject(Of POSTienda)(DataJSON("tiendaCaja").ToString())
      Dim TipoDeclaracion As Integer = DataJSON("Declaracion")("formaDePagoElegida").ToString()
      Dim TotalDeclaracion As Double = DataJSON("Declaracion")("total").ToString()
      Dim importes As JArray = JArray.Parse(DataJSON("Declaracion")("importes").ToString())
      Dim lineas As Integer = importes.Count
      Dim IdEmp As Integer = IdClienteSydeRel
      Dim CadenaDeConexionEmpresa As String = Aplicacion.CadenaDeConexion(IdEmp)
      Dim hayDiferencias As Boolean = False
      Dim DTDatos As DataTable
      Dim ds As DataSet

      DTDatos = New DataTable
      ' `CargaGridDeclaracion` supplies the expected rows, which need `Id` and `importe` columns.
      ' The added `Diferencia` column stays DBNull for grid rows that no declared line matches.
      DTDatos = CargaGridDeclaracion(IdClienteSydeRel, tdc)
      DTDatos.Columns.Add("Diferencia", GetType(Boolean))

      Dim declaracion As New POSDeclaracionImportes

      ' Each declared line is looked up in the grid by payment method Id. Declared Ids absent from
      ' the grid are ignored.
      For k As Integer = 0 To lineas - 1
        ' One `POSDeclaracionImportes` instance is reused, and its fields are overwritten on every
        ' pass of the outer loop.
        declaracion.FormaDePago.Id = importes.SelectToken("[" & k & "].formaDePago.Id").ToString
        declaracion.FormaDePago.Nombre = importes.SelectToken("[" & k & "].formaDePago.Nombre").ToString
        declaracion.Importe = importes.SelectToken("[" & k & "].importe").ToString

        For i As Integer = 0 To DTDatos.Rows.Count - 1
          If declaracion.FormaDePago.Id = DTDatos.Rows(i).Item("Id") Then
            ' The comparison is exact. For example, an expected 100 against a declared 90 sets
            ' `Diferencia` True for that row and makes the overall flag True, while 100 against
            ' 100 sets it False.
            If declaracion.Importe <> DTDatos.Rows(i).Item("importe") Then
              DTDatos.Rows(i).Item("Diferencia") = True
              hayDiferencias = True
            Else
              DTDatos.Rows(i).Item("Diferencia") = False
            End If
            ' The search stops at the first row with the same Id, so a later grid row sharing that
            ' Id is never compared.
            Exit For
          End If
        Next
      Next

      ds = New DataSet

      Dim jsonDeclaracion As String = ""

      ds.Tables.Clear()

      DTDatos.TableName = "Declaracion"

      ds.Tables.Add(DTDatos)

      ' A DataSet serializes as an object keyed by table name, for example
      ' {"Declaracion":[{...},...]}.
      jsonDeclaracion = JsonConvert.SerializeObject(ds, Newtonsoft.Json.Formatting.None)

      ' Removing the first and last characters strips the outer braces so the
      ' `"Declaracion":[...]` member can be spliced into `Resultado`. For example,
      ' {"Declaracion":[]} becomes "Declaracion":[].
      jsonDeclaracion = Mid(jsonDeclaracion, 2, jsonDeclaracion.Length - 2)

      ' `Boolean.ToString` yields `True` or `False`, so it is lowercased to form a JSON literal.
      ' The reply becomes {"Diferencias":true,"Declaracion":[...]}.
      Resultado += """Diferencias"":" & hayDiferencias.ToString.ToLower & ","
      Resultado += jsonDeclaracion
      Resultado += "}"

      Context.Response.Clear()
      Context.Response.ContentType = "application/json"
      Context.Response.Write(Resultado)
    Catch ex As Exception
      ' As in `POSInicioDia`, a failure replies with the plain exception message instead of JSON.
      Context.Response.Clear()
      Context.Response.Write(ex.Message)
    End Try
  End Sub

#End Region

End Class
