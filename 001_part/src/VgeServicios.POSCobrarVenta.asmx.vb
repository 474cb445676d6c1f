' Closes a parked POS sale as a ticket or an invoice and returns the printable receipt.
' POSCobrarVenta loads the parked header and lines with their customer, seller, shop, till
' peripheral and company rows, then takes a new document number. It builds the receipt twice, as
' HTML and as an epos-print SOAP envelope, and picks one for the JSON reply. It then writes
' cash-journal, stock-movement and statistics rows, plus for invoices the invoice header and
' lines, two customer movements and a receipt. Finally it stores the new document counter and
' deletes the parked sale, and the reply is written only after all of this has run.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports System.Net
Imports System.Web.Script.Services
Imports System.Web
Imports System.Web.Script.Serialization
Imports CynoRex.Core
Imports CynoRex.Helpers
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports CynoRex.Entities
Imports CynoRex.Configuration

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Input is a JSON string with IdClienteSydeRel, NumeroVenta, Imprimir, Factura, Ereceipt,
    ''' Email and FechaHora, plus a Declaracion object holding formaDePagoElegida, total and an
    ''' importes array. Each importes item carries importe and formaDePago.Nombre. The reply is an
    ''' object with EpsonTMi and Ticket written straight to Context.Response, so nothing goes back
    ''' through the web-service return value. With UseHttpGet the data arrives in the query string.
    ''' </summary>
    <WebMethod,
     ScriptMethod(ResponseFormat:=ResponseFormat.Json, UseHttpGet:=True, XmlSerializeString:=False)>
    Public Sub POSCobrarVenta(data As String)
        Try
            ' Values come back as Object and the typed Dims below convert them implicitly.
            ' Declaracion is a nested JSON object indexed through late binding, so a missing key
            ' or a value that does not convert throws and ends in the outer Catch.
            Dim dicData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim strData As String = "{"
            Dim nIdClienteSydeRel As Integer = dicData("IdClienteSydeRel")
            ' NumeroVenta is matched against the Mesa column of the parked tables. Factura
            ' switches the numbering, the series and the invoice block. Ereceipt together with a
            ' non-empty Email triggers the mail at the end.
            Dim nNumeroVenta As Integer = dicData("NumeroVenta")
            Dim bImprimir As Boolean = dicData("Imprimir")
            Dim bFactura As Boolean = dicData("Factura")
            Dim bEReceipt As Boolean = dicData("Ereceipt")
            Dim sEmail As String = dicData("Email")
            ' Only the letter Z is removed. The remaining text is parsed by CDate for the printed
            ' date and is also embedded verbatim in every CONVERT(Datetime, ..., 103) below, so
            ' the same string has to be readable both ways.
            Dim sFechaHora As String = Replace(dicData("FechaHora"), "Z", "")
            Dim formaDePagoElegida As Integer = dicData("Declaracion")("formaDePagoElegida").ToString
            Dim total As Double = dicData("Declaracion")("total").ToString
            ' Parsing the nested array again into a JArray lets the payment loops address items by
            ' SelectToken paths such as "[0].importe" and "[0].formaDePago.Nombre".
            Dim importes As JArray = JArray.Parse(dicData("Declaracion")("importes").ToString)

            ' Every query in this method runs against the connection string that
            ' Aplicacion.CadenaDeConexion returns for IdClienteSydeRel.
            Dim sCadenaDeConexion As String = Aplicacion.CadenaDeConexion(nIdClienteSydeRel)

            Dim dtVentasEnReposo As DataTable
            Dim dtVentasEnReposoLin As DataTable
            Dim dtCliente As DataTable
            Dim dtVendedor As DataTable
            Dim dtTienda As DataTable
            Dim dtPeriferico As DataTable
            Dim dtEmpresa As DataTable
            Dim dtAux As DataTable
            Dim dtImportesDePago As DataTable
            Dim dtFormasDePago As DataTable

            Dim sSerie As String
            Dim nNumeroTicket As Integer
            Dim sIdioma As String
            Dim dTotalBruto, dTotalNeto, dTotalImpuestos As Double
            Dim dImporteImpuestos1 As Double
            Dim sFechaFormato As String
            Dim sSQL As String
            Dim dCosteUnitario As Double
            Dim dt As DataTable
            Dim dImporteRecargoEquivalencia As Double
            Dim sTicketTiendaCaja As String
            Dim sTipoDocumento As String
            Dim tipoDeConceptoPagoOCobro As String
            Dim nId As Long
            Dim sSeparadorDecimales As String
            Dim listaIdsDiarioCaja As ArrayList
            Dim sDivisa As String
            Dim sLabelImpuestosLinea As String
            Dim sLineaLeAtendio As String
            Dim sData As String

            'Literales
            Dim sLabelArticulo As String
            Dim sLabelTotal As String
            Dim sLabelTicket As String
            Dim sLabelImporte As String
            Dim sLabelPrecio As String
            Dim sLabelIvaIncluido As String
            Dim sLabelImpuestos As String
            Dim sLabelCliente As String
            Dim sLabelLeAtendio As String
            Dim sLabelGraciasPorSuVisita As String
            Dim sLabelCambio As String
            Dim sLabelFactura As String

            '--Cargamos los datos de la venta y cliente para la mesa que nos pasan por parámetro
            dtVentasEnReposo = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM TpvVentasEnReposo WHERE Mesa=" & nNumeroVenta)
            ' Every later step reads Rows(0) of the parked header, so a NumeroVenta with no parked
            ' row fails here with an index error. The lines are matched on the header's shop and
            ' SeccionId as well as Mesa, while the header itself was looked up by Mesa alone.
            dtVentasEnReposoLin = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM TpvVentasEnReposoLin WHERE Mesa=" & nNumeroVenta & " AND NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & dtVentasEnReposo.Rows(0).Item("SeccionId") & "'")
            ' The customer, the last seller, the shop and the till's peripheral are fetched by
            ' keys taken from the parked header. The customer, seller and shop reads are later
            ' used through Rows(0), so each must return a row.
            dtCliente = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Clientes WHERE CodigoDeCliente=" & dtVentasEnReposo.Rows(0).Item("CodigoDeCliente"))
            dtVendedor = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT Vendedor,Nombre FROM Vendedores WHERE Vendedor=" & dtVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo"))
            dtTienda = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"))
            ' The peripheral query may return no rows. That case is tested before the reply is
            ' built, and it simply selects the HTML rendition.
            dtPeriferico = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja"))
            ' Empresa is read whole, and only its first row is ever used. It supplies the decimal
            ' counts, the currency, the date format, the cost policy, the country fallback and the
            ' mail settings.
            dtEmpresa = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Empresa")

            ' Tickets use the shop's Serie, and an invoice switches to SerieFacturas just below.
            ' The chosen series is written into every journal, statistics, invoice, movement and
            ' receipt row.
            sSerie = dtTienda.Rows(0).Item("Serie")

            '--Calculo de totales de la venta y de bases , impuesto y recargo
            dTotalNeto = 0
            ' These totals are filled in the HTML line loop: dTotalBruto sums ImporteVenta,
            ' dTotalNeto sums Importe and dImporteImpuestos1 sums ImporteImpuestos.
            dTotalBruto = 0
            dImporteImpuestos1 = 0
            dImporteRecargoEquivalencia = 0

            'separador decimal
            sSeparadorDecimales = ","

            '--Divisa a aplicar
            If dtTienda.Rows(0).Item("Divisa") IsNot DBNull.Value Then
                ' The shop's Divisa wins over the company one. sDivisa is the value recorded in
                ' the journal, statistics, invoice and receipt rows.
                sDivisa = dtTienda.Rows(0).Item("Divisa")
            Else
                sDivisa = dtEmpresa.Rows(0).Item("Divisa")
            End If

            '--Si es factura el numero de ticket calculamos el numero de factura
            If bFactura Then
                sSerie = dtTienda.Rows(0).Item("SerieFacturas")
                ' Invoice numbers come from NuevoNumeroDeFactura for the shop and the invoice
                ' series, and ticket numbers from NuevoNumeroDeTicket for the shop and till. The
                ' stored counter is written back only near the end, after every row carrying this
                ' number has been inserted.
                nNumeroTicket = NuevoNumeroDeFactura(nIdClienteSydeRel, dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"), sSerie)
            Else
                nNumeroTicket = NuevoNumeroDeTicket(nIdClienteSydeRel, dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"), dtVentasEnReposo.Rows(0).Item("NumeroDeCaja"))
            End If

            '--Vamos a ver si aplicamos iva
            If Not dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("ExentoDeIva") Then
                ' For a VAT-exempt customer, each rate group reports the lines' full Importe as
                ' base, with zero tax and surcharge. Otherwise base, tax and surcharge amounts are
                ' summed per rate and the surcharge percentage is the group's maximum, or 0 when
                ' null. Lines at 21 and 10 percent give two rows.
                sSQL = "SELECT SUM(Importe) as ImporteBase,0 as PorImpuestos,0 as ImporteImpuestos,0 as RecargoEquivalencia,0 as ImporteRecargoImpuestos "
            Else
                sSQL = "SELECT SUM(ImporteBase) as ImporteBase,PorImpuestos,SUM(ImporteImpuestos) as ImporteImpuestos,ISNULL(MAX(PorRecargoImpuestos),0) as RecargoEquivalencia,ISNULL(SUM(ImporteRecargoImpuestos),0) as ImporteRecargoImpuestos "
            End If
            sSQL = sSQL & " FROM TpvVentasEnReposoLin"
            sSQL = sSQL & " WHERE Mesa=" & nNumeroVenta & " AND NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & dtVentasEnReposo.Rows(0).Item("SeccionId") & "'"
            sSQL = sSQL & " GROUP BY PorImpuestos"

            ' dtImportesDePago holds one row per tax rate. It drives the printed tax lines in both
            ' renditions and fills up to three base slots of the invoice header.
            dtImportesDePago = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, sSQL)

            '--Cargamos los literales en funcion del idioma
            sIdioma = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"))
            ' A non-null Empresa.LiteralModelo replaces the item label in every language. Each
            ' language branch repeats the query only to change the fallback word.
            sSQL = "SELECT ISNULL(LiteralModelo,'Artículo') FROM Empresa"
            sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
            sLabelPrecio = "Precio"
            sLabelImporte = "Importe"
            sLabelTotal = "TOTAL"
            sLabelIvaIncluido = "Iva incluido"
            sLabelImpuestos = "Impuestos"
            sLabelCliente = "Cliente"
            sLabelLeAtendio = "Le atendió"
            sLabelGraciasPorSuVisita = "Gracias por su visita"
            sLabelCambio = "Cambio"
            sLabelTicket = "Ticket"
            sLabelFactura = "Factura"
            Select Case sIdioma
                Case "CA"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Article') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Preu"
                    sLabelImporte = "Import"
                    sLabelTotal = "TOTAL"
                    sLabelIvaIncluido = "Iva inclòs"
                    sLabelImpuestos = "Impostos"
                    sLabelCliente = "Client"
                    sLabelLeAtendio = "L'ha atès"
                    sLabelGraciasPorSuVisita = "Gràcies per la seva visita"
                    sLabelCambio = "Canvi"
                    sLabelTicket = "Ticket"
                    sLabelFactura = "Factura"
                Case "EN"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Item') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Price"
                    sLabelImporte = "Amount"
                    sLabelTotal = "TOTAL"
                    sLabelIvaIncluido = "Tax included"
                    sLabelImpuestos = "Taxes"
                    sLabelCliente = "Customer"
                    sLabelLeAtendio = "You have been served by"
                    sLabelGraciasPorSuVisita = "Thank you for visiting"
                    sLabelCambio = "Change"
                    sLabelTicket = "Receipt"
                    sLabelFactura = "Invoice"
                Case "FR"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Article') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Prix"
                    sLabelImporte = "Montant"
                    sLabelTotal = "TOTAL"
                    sLabelIvaIncluido = "TTC"
                    sLabelImpuestos = "Impôts"
                    sLabelCliente = "Client"
                    sLabelLeAtendio = "Vous avez été servi par"
                    sLabelGraciasPorSuVisita = "Merci pour votre visite"
                    sLabelCambio = "Changement"
                    sLabelTicket = "Ticket"
                    sLabelFactura = "Facture"
                Case "PT"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Artigo') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Preço"
                    sLabelImporte = "Quantidade"
                    sLabelTotal = "TOTAL"
                    sLabelIvaIncluido = "Imposto incluído"
                    sLabelImpuestos = "Impostos"
                    sLabelCliente = "Cliente"
                    sLabelLeAtendio = "Você foi servido por"
                    sLabelGraciasPorSuVisita = "Obrigado por visitar"
                    sLabelCambio = "Câmbio"
                    sLabelTicket = "Ticket"
                    sLabelFactura = "Factura"
                Case "ZH" '--- mandarin
                    sSQL = "SELECT ISNULL(LiteralModelo,N'文章') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "价格 "
                    sLabelImporte = "量 "
                    sLabelTotal = "总 "
                    sLabelIvaIncluido = "含税"
                    sLabelImpuestos = "税"
                    sLabelCliente = "顾客"
                    sLabelLeAtendio = "你已送达 "
                    sLabelGraciasPorSuVisita = "感谢您访问"
                    sLabelCambio = "变化"
                    sLabelTicket = "收据"
                    sLabelFactura = "发票"
                Case "IT"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Articolo') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Prezzo"
                    sLabelImporte = "Importo"
                    sLabelTotal = "TOTALE"
                    sLabelIvaIncluido = "Iva inclusa"
                    sLabelImpuestos = "Tassazione"
                    sLabelCliente = "Client"
                    sLabelLeAtendio = "Ha servito"
                    sLabelGraciasPorSuVisita = "Grazie e Arrivederci"
                    sLabelCambio = "Cambio"
                    sLabelTicket = "Ticket"
                    sLabelFactura = "Fattura"
                Case "DE"
                    sSQL = "SELECT ISNULL(LiteralModelo,'Artikel') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Preis"
                    sLabelImporte = "Betrag"
                    sLabelTotal = "Gesamtbetrag"
                    sLabelIvaIncluido = "mit MsWt"
                    sLabelImpuestos = "MsWt"
                    sLabelCliente = "Kunde"
                    sLabelLeAtendio = "Es bediente Sie"
                    sLabelGraciasPorSuVisita = "Wir danken für Ihren besuch"
                    sLabelCambio = "Rückgeld"
                    sLabelTicket = "Ticket"
                    sLabelFactura = "Rechnung"
                Case "NL" '--- holandes
                    sSQL = "SELECT ISNULL(LiteralModelo,'Item') FROM Empresa"
                    sLabelArticulo = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                    sLabelPrecio = "Prijs"
                    sLabelImporte = "Bedrag"
                    sLabelTotal = "TOTAAL"
                    sLabelIvaIncluido = "Inbegrepen"
                    sLabelImpuestos = "BTW"
                    sLabelCliente = "Klant"
                    sLabelLeAtendio = "Je hebt gediend door"
                    sLabelGraciasPorSuVisita = "Bedankt voor uw bezoek"
                    sLabelCambio = "Verandering"
                    sLabelTicket = "Ontvangst"
                    sLabelFactura = "Factuur"
            End Select


            '---Si el cliente no aplica IVA, no indicamos ’incluye IVA’ en la cabecera...
            If Not dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("ExentoDeIva") Then
                ' Blanking the label removes the tax-included note from both the HTML total row
                ' and the printed total.
                sLabelIvaIncluido = ""
            End If

            '--Generamos el Html del ticket
            Dim sHtml As String = "<body>"
            ' The HTML grid has 18 columns, and every row's colspans add up to 18: 5+13 for the
            ' document line, 6+4+8 for item lines, 5+5+8 for payments and 4+3+2+3+6 for tax rows.
            ' Keep that sum when adding cells.
            sHtml = sHtml & "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
            sHtml = sHtml & "     <tbody>"

            '---Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            '---Empresa
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 16pt'>"
            sHtml = sHtml & "              <strong>" & dtTienda.Rows(0).Item("Nombre") & "</strong>"
            sHtml = sHtml & "           </td>"
            sHtml = sHtml & "        </tr>"

            '---Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
            If dtEmpresa.Rows(0).Item("Nif") Is DBNull.Value Then
                ' These DBNull replacements change only the in-memory rows. They let the company
                ' and shop lines be built the same way in the HTML and in the printer text.
                dtEmpresa.Rows(0).Item("Nif") = ""
            End If

            '--Domicilio tienda
            If dtTienda.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                dtTienda.Rows(0).Item("CodigoPostal") = ""
            End If
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            ' Company name and NIF come first, then the shop's address, postal code with town, and
            ' phone, each on its own centred row.
            sHtml = sHtml & "              <strong>" & dtEmpresa.Rows(0).Item("Nombre") & " (" & dtEmpresa.Rows(0).Item("Nif") & ")</strong>"
            sHtml = sHtml & "           </td>"
            sHtml = sHtml & "        </tr>"
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            sHtml = sHtml & "              <strong>" & dtTienda.Rows(0).Item("Domicilio") & "</strong>"
            sHtml = sHtml & "           </td>"
            sHtml = sHtml & "        </tr>"
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            sHtml = sHtml & "              <strong>" & dtTienda.Rows(0).Item("CodigoPostal") & " " & dtTienda.Rows(0).Item("Poblacion") & "</strong>"
            sHtml = sHtml & "           </td>"
            sHtml = sHtml & "        </tr>"
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            sHtml = sHtml & "              <strong>" & dtTienda.Rows(0).Item("Telefono1") & "</strong>"
            sHtml = sHtml & "           </td>"
            sHtml = sHtml & "        </tr>"

            '--Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            '--Datos documento 
            'linea del numero de ticket factura
            sHtml = sHtml & "        <tr>"
            If bFactura Then
                ' The document line reads T, shop, C, till, then the number. Shop 2, till 1,
                ' number 57 gives "T2C1  57", and an invoice inserts the label, as in "T2C1
                ' Factura: 57".
                sHtml = sHtml & "           <td colspan='5'><span style='font-size: 10pt;'>T" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "C" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & "  " & sLabelFactura & ": " & nNumeroTicket & "</span></td>"
            Else
                sHtml = sHtml & "           <td colspan='5'><span style='font-size: 10pt;'>T" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "C" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & "  " & nNumeroTicket & "</span></td>"
            End If
            '--fecha
            sFechaFormato = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT WFormatoFecha FROM Empresa")
            ' An empty Empresa.WFormatoFecha falls back to dd/MM/yyyy. The time part is always
            ' appended, and the same pattern is reused for the printed date.
            If sFechaFormato Is Nothing OrElse sFechaFormato = "" Then sFechaFormato = "dd/MM/yyyy"
            sFechaFormato = sFechaFormato & " HH:mm:ss"
            ' CDate reads sFechaHora with the server's current culture, and Format then applies
            ' the company pattern.
            sHtml = sHtml & "           <td colspan='13' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDate(sFechaHora), sFechaFormato) & "</td>"
            sHtml = sHtml & "        </tr>"

            '--Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            '--Volcamos las lineas del ticket
            For n = 0 To dtVentasEnReposoLin.Rows.Count - 1
                sHtml = sHtml & "     <tr>"
                ' Number formats are built from Empresa's decimal settings: DecimalesCantidad 2
                ' gives "n2", so a quantity of 3 prints with two decimals. The description is cut
                ' to its first 17 characters to fit the narrow receipt.
                sHtml = sHtml & "        <td colspan='6' style='font-size: 10pt;'>" & Format(dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada"), "n" & dtEmpresa.Rows(0).Item("DecimalesCantidad")) & "&nbsp;&nbsp;&nbsp; x " & Mid(dtVentasEnReposoLin.Rows(n).Item("Descripcion"), 1, 17) & "</td>"

                sHtml = sHtml & "        <td colspan='4' style='font-size: 10pt;'>" & Format(dtVentasEnReposoLin.Rows(n).Item("PrecioVenta"), "n" & dtEmpresa.Rows(0).Item("DecimalesPrecio"))

                ' The line discount is appended to the price cell only when it is above zero.
                If dtVentasEnReposoLin.Rows(n).Item("PorDescuento") > 0 Then
                    sHtml = sHtml & "&nbsp;" & dtVentasEnReposoLin.Rows(n).Item("PorDescuento") & "%"
                End If
                sHtml = sHtml & "</td>"

                ' The line amount uses DecimalesImporte, like every money figure on the receipt,
                ' while the price cell above uses DecimalesPrecio.
                sHtml = sHtml & "        <td colspan='8' style='font-size: 10pt;'>" & Format(dtVentasEnReposoLin.Rows(n).Item("Importe"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</td>"
                sHtml = sHtml & "     </tr>"
                ' dTotalBruto is summed only in this loop and is reused for the printed total.
                ' dTotalNeto and dImporteImpuestos1 are zeroed and summed again in the printer
                ' loop, ending with the same values.
                dTotalBruto = dTotalBruto + dtVentasEnReposoLin.Rows(n).Item("ImporteVenta")
                dImporteImpuestos1 = dImporteImpuestos1 + dtVentasEnReposoLin.Rows(n).Item("ImporteImpuestos")
                dTotalNeto = dTotalNeto + dtVentasEnReposoLin.Rows(n).Item("Importe")
            Next

            '--Footer ticket 
            'linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"

            'linea del neto
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='6' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & sLabelTotal & "</strong></td>"
            ' The total row puts the label across 6 columns, the tax-included note across 4 and
            ' the amount across 8. The amount is followed by what ObtenerMonedaSegunDivisa returns
            ' for the company Divisa.
            sHtml = sHtml & "           <td colspan='4' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom'><span style='font-size: 6pt;'>&nbsp;" & sLabelIvaIncluido & "</span></td>"

            'Total tarifa
            dTotalImpuestos = dTotalNeto
            ' Which total prints: a tax-included tariff shows dTotalNeto. Otherwise a customer who
            ' sells with VAT included shows dTotalBruto, which also becomes the base for change.
            ' Any other case shows dTotalNeto. With Importe summing 100 and ImporteVenta 121 on
            ' such a customer, 121 prints and change is measured against 121.
            If dtVentasEnReposo.Rows(0).Item("TarifaImpuestosIncluidos") Then
                sHtml = sHtml & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dTotalNeto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</strong></td>"
            ElseIf Not dtCliente.Rows(0).Item("VentasConIvaIncluido") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("VentasConIvaIncluido") Then
                sHtml = sHtml & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dTotalBruto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</strong></td>"
                dTotalImpuestos = dTotalBruto
            Else
                sHtml = sHtml & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dTotalNeto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</strong></td>"
            End If
            sHtml = sHtml & "        </tr>"

            '--Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            '--Formas de pago
            dImporteRecargoEquivalencia = 0
            ' Only non-zero payment amounts are listed. They are summed into
            ' dImporteRecargoEquivalencia, which from here on holds the total paid.
            For n = 0 To importes.Count - 1
                If CDbl(importes.SelectToken("[" & n & "].importe")) <> 0 Then
                    sHtml = sHtml & "     <tr>"
                    sHtml = sHtml & "        <td colspan='5'></td>"
                    sHtml = sHtml & "        <td colspan='5'><span style='font-size: 10pt;'>" & importes.SelectToken("[" & n & "].formaDePago.Nombre").ToString & "</span></td>"
                    sHtml = sHtml & "        <td colspan='8' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDbl(importes.SelectToken("[" & n & "].importe").ToString), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</td>"
                    sHtml = sHtml & "     </tr>"

                    dImporteRecargoEquivalencia = dImporteRecargoEquivalencia + CDbl(importes.SelectToken("[" & n & "].importe"))
                End If
            Next

            'Cambio
            If Math.Round(dImporteRecargoEquivalencia - dTotalImpuestos, dtEmpresa.Rows(0).Item("DecimalesImporte")) <> 0 Then
                sHtml = sHtml & "     <tr>"
                sHtml = sHtml & "        <td colspan='5'></td>"
                sHtml = sHtml & "        <td colspan='5'><span style='font-size: 10pt;'>" & sLabelCambio & "</span></td>"
                sHtml = sHtml & "        <td colspan='8' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(Math.Round(dImporteRecargoEquivalencia - dTotalImpuestos, dtEmpresa.Rows(0).Item("DecimalesImporte")), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</td>"
                sHtml = sHtml & "     </tr>"
            End If

            '--Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='font-size: 10pt;HEIGHT: 10px'></td></tr>"

            '--Impuestos
            sLabelImpuestosLinea = sLabelImpuestos
            ' There is one row per tax rate group. The Impuestos label appears on the first row
            ' only, because it is cleared after each pass.
            For n = 0 To dtImportesDePago.Rows.Count - 1
                sHtml = sHtml & "     <tr>"
                sHtml = sHtml & "        <td colspan='4' style='font-size: 10pt'>" & sLabelImpuestosLinea & "</td>"
                sHtml = sHtml & "        <td colspan='3' style='TEXT-ALIGN: center;font-size: 10pt'>" & Format(dtImportesDePago.Rows(n).Item("ImporteBase"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</td>"
                ' Base and tax amounts use DecimalesImporte, while the rate is printed as stored
                ' with a percent sign.
                sHtml = sHtml & "        <td colspan='2' style='font-size: 10pt'>" & dtImportesDePago.Rows(n).Item("PorImpuestos") & "%</td>"
                sHtml = sHtml & "        <td colspan='3' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(dtImportesDePago.Rows(n).Item("ImporteImpuestos"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</td>"
                sHtml = sHtml & "        <td colspan='6'></td>"
                sHtml = sHtml & "     </tr>"
                sLabelImpuestosLinea = ""
            Next

            '--Linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            'Cliente
            If dtCliente.Rows(0).Item("CodigoDeCliente") <> 10000 Then
                sHtml = sHtml & "        <tr>"
                sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("CodigoDeCliente") & " " & dtCliente.Rows(0).Item("Nombre") & "</span></td>"
                sHtml = sHtml & "        </tr>"

                If Not dtCliente.Rows(0).Item("Razonsocial") Is DBNull.Value Then
                    sHtml = sHtml & "        <tr>"
                    sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("Razonsocial") & "</span></td>"
                    sHtml = sHtml & "        </tr>"
                End If

                If Not dtCliente.Rows(0).Item("CIF") Is DBNull.Value Then
                    sHtml = sHtml & "        <tr>"
                    sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("CIF") & "</span></td>"
                    sHtml = sHtml & "        </tr>"
                End If

                If Not dtCliente.Rows(0).Item("Domicilio") Is DBNull.Value Then
                    sHtml = sHtml & "        <tr>"
                    sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("Domicilio") & "</span></td>"
                    sHtml = sHtml & "        </tr>"
                End If
                If Not dtCliente.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                    ' A null Poblacion is blanked in memory so the postal-code line can be built.
                    If dtCliente.Rows(0).Item("Poblacion") Is DBNull.Value Then dtCliente.Rows(0).Item("Poblacion") = ""
                    sHtml = sHtml & "        <tr>"
                    sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("CodigoPostal") & " " & dtCliente.Rows(0).Item("Poblacion") & "</span></td>"
                    sHtml = sHtml & "        </tr>"
                End If
                If Not dtCliente.Rows(0).Item("Telefono1") Is DBNull.Value Then
                    sHtml = sHtml & "        <tr>"
                    sHtml = sHtml & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("Telefono1") & "</span></td>"
                    sHtml = sHtml & "        </tr>"
                End If
            End If
            sHtml = sHtml & "        <tr >"

            '--linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            'Le atendio
            sLineaLeAtendio = sLabelLeAtendio & ": " & dtVendedor.Rows(0).Item("Nombre")
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & sLineaLeAtendio & "</span></td>"
            sHtml = sHtml & "        </tr>"

            '--linea vacia
            sHtml = sHtml & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            'Gracias por su visita
            sHtml = sHtml & "        <tr>"
            sHtml = sHtml & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & sLabelGraciasPorSuVisita & "</span></td>"
            sHtml = sHtml & "        </tr>"
            sHtml = sHtml & "     </tbody>"
            sHtml = sHtml & "  </table>"
            sHtml = sHtml & "</body>"

            ' The second rendition is a SOAP envelope holding an epos-print document made of text,
            ' command and cut elements. &#10; inserts a line feed and &#9; a tab; tabs and padding
            ' play the part of the HTML table columns.
            Dim sTicketEpsonTMi As String = "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'>"
            sTicketEpsonTMi = sTicketEpsonTMi & "  <s:Body>"
            sTicketEpsonTMi = sTicketEpsonTMi & "   <epos-print xmlns='http://www.epson-pos.com/schemas/2011/03/epos-print'>"

            '-----Cabecera (Datos de la tienda)------
            'nombre de la empresa
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='true' dh='true' align='center'>" & dtTienda.Rows(0).Item("Nombre") & "</text><text>&#10;</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='left'></text>"

            'codigo de desembocadura (cuchilla en la parte posterior), de momento queda fijo
            sTicketEpsonTMi = sTicketEpsonTMi & "    <command>1B4D01</command>"

            '--nombre de la empresa, nif y domicilio
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false' dh='false' align='center'>" & dtEmpresa.Rows(0).Item("Nombre") & " (" & dtEmpresa.Rows(0).Item("Nif") & ")" & "</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false' dh='false' align='center'>" & dtTienda.Rows(0).Item("Domicilio") & "</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false' dh='false' align='center'>" & dtTienda.Rows(0).Item("CodigoPostal") & "</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false' dh='false' align='center'>" & dtTienda.Rows(0).Item("Poblacion") & "</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false' dh='false' align='center'>" & dtTienda.Rows(0).Item("Telefono1") & "</text><text>&#10;</text><text>&#10;</text>"

            '--linea del numero de ticket factura
            If bFactura Then
                ' This is the same T-shop-C-till number line as in the HTML, and the date follows
                ' after a tab on the same printed line.
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text font='font_a'>T" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "C" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & "  " & sLabelFactura & ": " & nNumeroTicket & "</text>"
            Else
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text font='font_a'>T" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "C" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & "  " & nNumeroTicket & "</text>"
            End If

            '--Fecha
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;" & Format(CDate(sFechaHora), sFechaFormato) & "</text><text>&#10;</text><text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false'>&#10;</text>"

            '-----Cuerpo(items)------------------------------------------------------
            dTotalNeto = 0
            ' Resetting and summing again keeps dTotalNeto equal to the HTML figure. That value
            ' later feeds CargaImportesPago, the invoice total, both customer movements and the
            ' receipt.
            dImporteImpuestos1 = 0
            'Recorremos todas las lineas de la venta
            For n = 0 To dtVentasEnReposoLin.Rows.Count - 1
                ' Padding the truncated description to 17 characters keeps the price column
                ' aligned: "Cafe" becomes "Cafe" followed by 13 spaces.
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='left'>" & Format(dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada"), "n" & dtEmpresa.Rows(0).Item("DecimalesCantidad")) & " x " & Mid(dtVentasEnReposoLin.Rows(n).Item("Descripcion"), 1, 17).ToString.PadRight(17, " "c) & "</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='right'>&#9;" & Format(dtVentasEnReposoLin.Rows(n).Item("PrecioVenta"), "n" & dtEmpresa.Rows(0).Item("DecimalesPrecio")) & "</text>"

                ' Without a discount, a tab and spaces stand in for the percentage so the amount
                ' still lands in its column.
                If dtVentasEnReposoLin.Rows(n).Item("PorDescuento") > 0 Then
                    sTicketEpsonTMi = sTicketEpsonTMi & "<text>  " & dtVentasEnReposoLin.Rows(n).Item("PorDescuento") & "%" & "</text>"
                Else
                    sTicketEpsonTMi = sTicketEpsonTMi & "<text>&#9;  </text>"
                End If
                sTicketEpsonTMi = sTicketEpsonTMi & "<text>   " & Format(dtVentasEnReposoLin.Rows(n).Item("Importe"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</text>"

                sTicketEpsonTMi = sTicketEpsonTMi & "<text>&#10;</text>"

                dTotalNeto = dTotalNeto + dtVentasEnReposoLin.Rows(n).Item("Importe")
                dImporteImpuestos1 = dImporteImpuestos1 + dtVentasEnReposoLin.Rows(n).Item("ImporteImpuestos")
            Next

            '-----Pie-----------------------------------------------------------------------
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='center'>" & sLabelTotal & "</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <command>1B4D01</command>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;" & sLabelIvaIncluido & "</text>"

            'Total tarifa
            dTotalImpuestos = dTotalNeto
            ' This is the same three-way choice of printed total as in the HTML, so
            ' dTotalImpuestos ends with the same value and the change matches in both renditions.
            If dtVentasEnReposo.Rows(0).Item("TarifaImpuestosIncluidos") Then
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text font='font_a' em='true'>&#9;&#9; " & Format(dTotalNeto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</text>"
            ElseIf Not dtCliente.Rows(0).Item("VentasConIvaIncluido") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("VentasConIvaIncluido") Then
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text font='font_a' em='true'>&#9;&#9; " & Format(dTotalBruto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</text>"
                dTotalImpuestos = dTotalBruto
            Else
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text font='font_a' em='true'>&#9;&#9; " & Format(dTotalNeto, "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa(dtEmpresa.Rows(0).Item("Divisa")) & "</text>"
            End If

            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false'>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='left'>&#10;</text>"

            'Formas de pago
            dImporteRecargoEquivalencia = 0
            For n = 0 To importes.Count - 1
                ' Payments are listed and summed again after the sum is reset, so
                ' dImporteRecargoEquivalencia again holds the total paid when it is passed on
                ' below.
                If CDbl(importes.SelectToken("[" & n & "].importe")) <> 0 Then
                    sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='center'>" & importes.SelectToken("[" & n & "].formaDePago.Nombre").ToString & "</text>"
                    sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;" & Format(CDbl(importes.SelectToken("[" & n & "].importe").ToString), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</text>"
                    sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
                    dImporteRecargoEquivalencia = dImporteRecargoEquivalencia + CDbl(importes.SelectToken("[" & n & "].importe"))
                End If
            Next

            'Cambio
            If Math.Round(dImporteRecargoEquivalencia - dTotalImpuestos, dtEmpresa.Rows(0).Item("DecimalesImporte")) <> 0 Then
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>" & sLabelCambio & "</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;&#9;" & Format(Math.Round(dImporteRecargoEquivalencia - dTotalImpuestos, dtEmpresa.Rows(0).Item("DecimalesImporte")), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            End If

            'Impuestos
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='left'>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='true'>" & sLabelImpuestos & "</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text em='false'>&#10;</text>"
            ' Here the tax label is a single heading above the rows, and each row prints base,
            ' percentage and tax separated by tabs.
            For n = 0 To dtImportesDePago.Rows.Count - 1
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>" & Format(dtImportesDePago.Rows(n).Item("ImporteBase"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;&#9;" & dtImportesDePago.Rows(n).Item("PorImpuestos") & "%</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#9;&#9;" & Format(dtImportesDePago.Rows(n).Item("ImporteImpuestos"), "n" & dtEmpresa.Rows(0).Item("DecimalesImporte")) & "</text>"
                sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            Next

            'Cliente
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            ' Unlike the HTML, the printed receipt always names the customer, including code
            ' 10000, and shows only the name.
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>" & dtCliente.Rows(0).Item("Nombre") & "</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"

            'Le atendio
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='center'>" & sLineaLeAtendio & "</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"

            'Gracias por su visita
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text align='center'>" & sLabelGraciasPorSuVisita & "</text>"
            'Sentencia para aumentar el margen de papel impreso y que pueda ser engachado por la cuchilla
            sTicketEpsonTMi = sTicketEpsonTMi & "    <text>&#10;</text><text>&#10;</text><text>&#10;</text><text>&#10;</text>"

            sTicketEpsonTMi = sTicketEpsonTMi & "    <cut/>"
            sTicketEpsonTMi = sTicketEpsonTMi & "    <command>1B700064FA</command>"

            sTicketEpsonTMi = sTicketEpsonTMi & "    </epos-print>"
            sTicketEpsonTMi = sTicketEpsonTMi & "  </s:Body>"
            sTicketEpsonTMi = sTicketEpsonTMi & "</s:Envelope>"

            '--Añadir impresion del ticket si tenemos impresora Epson seleccionada
            If dtPeriferico IsNot Nothing AndAlso dtPeriferico.Rows.Count > 0 AndAlso dtPeriferico.Rows(0).Item("TipoPeriferico") = "I" AndAlso dtPeriferico.Rows(0).Item("TipoPuerto") = "I" Then
                ' The markup becomes a JSON value through JsonConvert with IHtmlStringConverter
                ' and is later placed after "Ticket":. NombreWin is serialized too, so its text
                ' arrives quoted.
                sData = JsonConvert.SerializeObject(sTicketEpsonTMi, New IHtmlStringConverter())
                strData = strData & """EpsonTMi"":" & JsonConvert.SerializeObject(dtPeriferico.Rows(0).Item("NombreWin")) & ","
            Else
                sData = JsonConvert.SerializeObject(sHtml, New IHtmlStringConverter())
                strData = strData & """EpsonTMi"":"""","
            End If

            ' strData is complete here but is written only at the end. The client therefore
            ' receives the ticket only when every insert, update and delete below has run without
            ' an exception.
            strData = strData & """Ticket"":" & sData & "}"

            '===================================================================================
            '==== Actualizaciones de datos derivados de GrabarDiario y GrabarVenta
            '===================================================================================
            tipoDeConceptoPagoOCobro = ""
            sTipoDocumento = ""

            '--Cargamos la clase con los ids creados para cada linea al crear el diario
            listaIdsDiarioCaja = New ArrayList

            ' sTipoDocumento FC or TK is written into the journal, stock and statistics rows, and
            ' FC alone triggers the invoice block. The concept text reads, for example, "Ticket:
            ' 57" in the shop's language.
            If bFactura Then
                tipoDeConceptoPagoOCobro = sLabelFactura & ": " & nNumeroTicket
                sTipoDocumento = "FC"
            Else
                tipoDeConceptoPagoOCobro = sLabelTicket & ": " & nNumeroTicket
                sTipoDocumento = "TK"
            End If

            'Carga datos de la forma de pago.Tabla;Ventas;Comisión;CodSerie;NumeroDoc2;FichaEntradaSalidaCaja;nLinea
            dtFormasDePago = CargaImportesPago(nIdClienteSydeRel, importes, dTotalNeto, dImporteRecargoEquivalencia - dTotalNeto)

            'Generamos el diario
            For n = 0 To dtFormasDePago.Rows.Count - 1
                ' dtFormasDePago comes from CargaImportesPago, called with the payment array,
                ' dTotalNeto and the change (total paid minus dTotalNeto). One DiarioCaja row is
                ' inserted per returned row, using its Id and Importe.
                sSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                sSQL = sSQL & " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                sSQL = sSQL & " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                ' Every date in this method goes through CONVERT with style 103, the
                ' day/month/year form, applied to the FechaHora text as received.
                sSQL = sSQL & " VALUES (" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "," & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & ",CONVERT(Datetime,'" & sFechaHora & "',103),"
                sSQL = sSQL & nNumeroTicket & ",'"
                ' Replacing the comma with a dot turns a number rendered as 12,5 under a
                ' comma-decimal culture into the SQL literal 12.5. Under a dot-decimal culture the
                ' Replace changes nothing. Every numeric value below goes through the same step.
                sSQL = sSQL & tipoDeConceptoPagoOCobro & "','" & dtFormasDePago.Rows(n).Item("Id") & "','" & "C" & "'," & Replace(dtFormasDePago.Rows(n).Item("Importe"), sSeparadorDecimales, ".") & ","
                ' CobroOPago is C, Situacion P and ConceptoId the document type. The customer code
                ' fills both Cliente and CodigoDeCliente.
                sSQL = sSQL & "'" & "P" & "'," & dtVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo") & ",'" & sTipoDocumento & "',"
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("CodigoDeCliente") & ",'" & sDivisa & "'," & dtVentasEnReposo.Rows(0).Item("CodigoDeCliente") & ",'"
                ' The closing values are Impreso 1, Cancelado 0, PosicionCinta 0, FormatoDocumento
                ' T and EnviadoACentral 1.
                sSQL = sSQL & sSerie & "',1,0,0,'T', 1)"
                sSQL = sSQL & " ;SELECT scope_identity();"
                ' Appending SELECT scope_identity() returns the new row's identity from the same
                ' batch. The ids are kept so the invoice block can stamp its customer-movement id
                ' onto exactly these journal rows.
                nId = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                listaIdsDiarioCaja.Add(nId)
            Next

            '--Actualizamos los datos de movimientos de almacen si se controla stock del articulo
            sTicketTiendaCaja = sSerie & "-" & nNumeroTicket

            '--Datos del cliente
            Dim formaDePagoMovimientoAlmacen As String = dtCliente.Rows(0).Item("Nombre")

            ' sSerieLote stays empty, so every stock movement gets an empty CodigoParLotSerie and
            ' PLS 0.
            Dim sSerieLote As String = ""

            '--Recorremos datos de la venta y generamos movimientos de almacen
            For n = 0 To dtVentasEnReposoLin.Rows.Count - 1

                '--Datos del articulo y control de stock
                dtAux = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "'")
                ' nTransacciones marks whether the article exists. An unknown article skips its
                ' stock movement instead of failing, because AndAlso stops before TratarStock is
                ' read.
                Dim nTransacciones As Integer = 0
                If Not dtAux Is Nothing AndAlso dtAux.Rows.Count > 0 Then nTransacciones = 1

                '--Si no se trata stock no guardamos movimiento de almacen
                If nTransacciones = 1 AndAlso dtAux.Rows(0).Item("TratarStock") Then

                    ' A stock movement records an outgoing S entry in the shop's warehouse;
                    ' Almacen and CodigoDeAlmacen both take the shop number. It carries the
                    ' document type, the customer name as Referencia, and Serie-Number such as
                    ' "A-57" as NumeroDocumento.
                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                    sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                    sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente) "
                    sSQL = sSQL & " VALUES ('" & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "'," _
                                            & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & _
                                            ",CONVERT(Datetime,'" & sFechaHora & "',103),'" _
                                            & sTipoDocumento & "','S',N'" & Replace(formaDePagoMovimientoAlmacen, "'", "''") & "','" & sTicketTiendaCaja & "',"
                    ' The quantity is written as sold, and the S flag carries the direction.
                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada"), sSeparadorDecimales, ".") & ",'" & Replace(sSerieLote, "'", "''") & "',"
                    If sSerieLote <> "" Then sSQL = sSQL & "1," Else sSQL = sSQL & "0,"
                    ' Article attributes and cost prices that are DBNull go in as SQL null. Text
                    ' values get an N prefix with single quotes doubled.
                    If dtAux.Rows(0).Item("Modelo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dtAux.Rows(0).Item("Modelo"), "'", "''") & "',"
                    End If
                    If dtAux.Rows(0).Item("Color") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dtAux.Rows(0).Item("Color"), "'", "''") & "',"
                    End If
                    If dtAux.Rows(0).Item("Talla") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dtAux.Rows(0).Item("Talla"), "'", "''") & "',"
                    End If
                    sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & ","
                    If dtAux.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The average and real cost prices are copied from the article as they
                        ' stand at the moment of sale.
                        sSQL = sSQL & Replace(dtAux.Rows(0).Item("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                    End If
                    If dtAux.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dtAux.Rows(0).Item("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                    End If
                    sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("CodigoDeCliente") & ")"

                    Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)
                End If
            Next

            Dim dImporteBase1Linea As Double
            Dim dImporteImpuestos1Linea As Double
            Dim dImporteRecargoImpuestos1Linea As Double
            Dim sPaisDeFacturacionCliente As String

            '----Rellenamos la tabla de estadisticas a partir de los datos de la venta
            For n = 0 To dtVentasEnReposoLin.Rows.Count - 1
                ' Statistics take the stored per-line base, tax and surcharge. For an exempt
                ' customer the tax is forced to 0 while the base stays ImporteBase.
                dImporteBase1Linea = dtVentasEnReposoLin.Rows(n).Item("ImporteBase")
                dImporteImpuestos1Linea = dtVentasEnReposoLin.Rows(n).Item("ImporteImpuestos")
                dImporteRecargoImpuestos1Linea = dtVentasEnReposoLin.Rows(n).Item("ImporteRecargoImpuestos")

                'Si el cliente es exento de iva forzamos a que no se muestre el iva
                If Not dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("ExentoDeIva") Then
                    dImporteImpuestos1Linea = 0
                End If

                'En funcion del pais que tenga predeterminado probamos cual es
                If dtCliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    If dtTienda.Rows(0).Item("Pais") Is DBNull.Value Then
                        If dtEmpresa.Rows(0).Item("Pais") Is DBNull.Value Then
                            sPaisDeFacturacionCliente = ""
                        Else
                            sPaisDeFacturacionCliente = dtEmpresa.Rows(0).Item("Pais")
                        End If
                    Else
                        sPaisDeFacturacionCliente = dtTienda.Rows(0).Item("Pais")
                    End If
                Else
                    sPaisDeFacturacionCliente = dtCliente.Rows(0).Item("Pais")
                End If
                ' The article is read again for each line. Here an unknown article makes
                ' dt.Rows(0) throw, whereas the stock loop above skips it.
                dt = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "'")

                '--Calculamos el costeLinea segun la configuracion de venta
                If dtEmpresa.Rows(0).Item("PrecioCosteEnMargen") IsNot DBNull.Value Then
                    ' The cost source follows Empresa.PrecioCosteEnMargen, upper-cased: R takes
                    ' PrecioCosteReal, M takes PrecioCosteMedio and S takes PrecioCosteStandard.
                    ' Any other value, or a null setting, falls back to PrecioCosteReal, and a
                    ' null cost counts as 0.
                    Select Case dtEmpresa.Rows(0).Item("PrecioCosteEnMargen").ToUpper
                        Case "R"
                            dCosteUnitario = IIf(dt.Rows(0).Item("PrecioCosteReal") Is DBNull.Value, 0, dt.Rows(0).Item("PrecioCosteReal"))
                        Case "M"
                            dCosteUnitario = IIf(dt.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value, 0, dt.Rows(0).Item("PrecioCosteMedio"))
                        Case "S"
                            dCosteUnitario = IIf(dt.Rows(0).Item("PrecioCosteStandard") Is DBNull.Value, 0, dt.Rows(0).Item("PrecioCosteStandard"))
                        Case Else
                            dCosteUnitario = IIf(dt.Rows(0).Item("PrecioCosteReal") Is DBNull.Value, 0, dt.Rows(0).Item("PrecioCosteReal"))
                    End Select
                Else
                    dCosteUnitario = IIf(dt.Rows(0).Item("PrecioCosteReal") Is DBNull.Value, 0, dt.Rows(0).Item("PrecioCosteReal"))
                End If

                ' From here on dCosteUnitario holds the line cost: a unit cost of 2.5 with 4 sold
                ' gives 10. That figure is written to both ImporteCoste and ImporteCosteTienda.
                dCosteUnitario = dCosteUnitario * dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada")

                ' One Estadisticas row is written per sale line, with the sale date, shop, till
                ' and article. Family, subfamily, maker, brand, season and model come from the
                ' Articulos row, and nulls stay SQL null.
                sSQL = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, "
                sSQL = sSQL & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, "
                sSQL = sSQL & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,"
                sSQL = sSQL & " NumDoc2,Situacion,Pais, Zona, Color, Talla, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales)"
                sSQL = sSQL & " VALUES (CONVERT(Datetime,'" & sFechaHora & "',103),"
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "," & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja") & "," & "'"

                sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "',"
                If dt.Rows(0).Item("Familia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Familia"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Subfamilia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Subfamilia"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Fabricante") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Fabricante"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Marca") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Marca"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Temporada") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Temporada"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Modelo") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Modelo"), "'", "''") & "',"
                End If
                ' NumeroDeFactura receives the ticket number too when no invoice is issued;
                ' TipoDocumento tells the two apart.
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("CodigoDeCliente") & "," & nNumeroTicket & ",'" & sSerie & "',"
                sSQL = sSQL & "'" & sTipoDocumento & "',"

                sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada"), sSeparadorDecimales, ".") & "," & Replace(dCosteUnitario, sSeparadorDecimales, ".") & ","
                sSQL = sSQL & Replace(dCosteUnitario, sSeparadorDecimales, ".") & ","
                If dtVentasEnReposoLin.Rows(n).Item("PorDescuento") Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("PorDescuento"), sSeparadorDecimales, ".") & ","
                End If
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo") & ","
                If dtCliente.Rows(0).Item("TipoDeCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & dtCliente.Rows(0).Item("TipoDeCliente") & "',"
                End If
                If dtCliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & dtCliente.Rows(0).Item("Provincia") & "',"
                End If
                ' IvaIncluido is 1 only when the parked sale uses a tax-included tariff and the
                ' customer is not VAT-exempt; a null ExentoDeIva counts as not exempt.
                sSQL = sSQL & IIf(dtVentasEnReposo.Rows(0).Item("TarifaImpuestosIncluidos") AndAlso (dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value OrElse Not dtCliente.Rows(0).Item("ExentoDeIva")), 1, 0) & ",'" & dt.Rows(0).Item("TipoIva") & "',"
                sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("PorImpuestos"), sSeparadorDecimales, ".") & ","
                ' A null surcharge percentage is written as 0, and the line's base, tax and
                ' surcharge amounts follow.
                If dtVentasEnReposoLin.Rows(n).Item("PorRecargoImpuestos") Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("PorRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                sSQL = sSQL & Replace(dImporteBase1Linea, sSeparadorDecimales, ".") & ","
                sSQL = sSQL & Replace(dImporteImpuestos1Linea, sSeparadorDecimales, ".") & ","
                ' NumDoc2 is left empty and Situacion set to P, followed by Pais and an empty
                ' Zona.
                sSQL = sSQL & Replace(dImporteRecargoImpuestos1Linea, sSeparadorDecimales, ".") & ",'','P',"
                If sPaisDeFacturacionCliente = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & sPaisDeFacturacionCliente & "',"
                End If
                sSQL = sSQL & "'',"

                If dt.Rows(0).Item("Color") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Color"), "'", "''") & "',"
                End If
                If dt.Rows(0).Item("Talla") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(dt.Rows(0).Item("Talla"), "'", "''") & "',"
                End If
                ' The fixed tail is sDivisa as Divisa, Impreso 1, CodigoBarrasBalanza null,
                ' CobradoACredito 0, the shop as CodigoDeAlmacen, SeccionId as Sala, Modista null
                ' and the header's Capacidad as Comensales.
                sSQL = sSQL & "'" & sDivisa & "',1,null,0,"
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & ","
                sSQL = sSQL & "'" & dtVentasEnReposo.Rows(0).Item("SeccionId") & "'" & ",null," & dtVentasEnReposo.Rows(0).Item("Capacidad")
                sSQL = sSQL & ")"
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)
            Next

            ' Invoices only: this block inserts the FacturasClientes header and its
            ' DetalleFacturaCliente lines, then posts two MovimientosCliente rows. It links the
            ' journal rows to the second movement and issues a Recibos row under a new receipt
            ' number.
            If sTipoDocumento = "FC" Then
                Dim dPorDescuento1 As Double
                Dim dImporteDto1 As Double

                Dim dBaseImponible1 As Double
                Dim dPorIva1 As Double
                Dim dCuotaIva1 As Double
                Dim dPorRecargo1 As Double
                Dim dCuotaRecargo1 As Double
                Dim dBaseImponible2 As Double
                Dim dPorIva2 As Double
                Dim dCuotaIva2 As Double
                Dim dPorRecargo2 As Double
                Dim dCuotaRecargo2 As Double
                Dim dBaseImponible3 As Double
                Dim dPorIva3 As Double
                Dim dCuotaIva3 As Double
                Dim dPorRecargo3 As Double
                Dim dCuotaRecargo3 As Double
                Dim sDivisa1 As String

                'Declaramos variables de detallado de la factura
                Dim sDescripcionLinea As String
                Dim sObservacionesLinea As String
                Dim nComentarioImpreso As Integer
                Dim dPrecioVentaLinea As Double
                Dim dImporteLineaDeFactura As Double
                Dim dPorDescuentoLinea As Double
                Dim sModelo As String

                'Para cada variable de base, impuesto o recargo calculamos el valor (en el caso de existir)
                dPorDescuento1 = 0
                dImporteDto1 = 0

                dBaseImponible1 = 0
                dPorIva1 = 0
                dCuotaIva1 = 0
                dPorRecargo1 = 0
                dCuotaRecargo1 = 0

                dBaseImponible2 = 0
                dPorIva2 = 0
                dCuotaIva2 = 0
                dPorRecargo2 = 0
                dCuotaRecargo2 = 0

                dBaseImponible3 = 0
                dPorIva3 = 0
                dCuotaIva3 = 0
                dPorRecargo3 = 0
                dCuotaRecargo3 = 0

                '--Hallamos el porcentaje de descuento general de la factura
                'Si es superior a cero lo comprobamos con el del cliente y si no coincide lo marimos a cero
                dPorDescuento1 = dtVentasEnReposoLin.Rows(0).Item("PorDescuento")
                ' A general discount is kept only when every line carries the same PorDescuento
                ' and that value equals the customer's Descuento1. All lines at 10 with Descuento1
                ' 10 keep 10, while a single line at 5 resets it to 0. An empty line table throws
                ' on Rows(0) just above.
                For n = 1 To dtVentasEnReposoLin.Rows.Count - 1
                    If dPorDescuento1 <> dtVentasEnReposoLin.Rows(n).Item("PorDescuento") Then
                        dPorDescuento1 = 0
                        Exit For
                    End If
                Next
                If dPorDescuento1 > 0 AndAlso dtCliente.Rows(0).Item("Descuento1") <> dPorDescuento1 Then
                    dPorDescuento1 = 0
                End If
                '--Hallamos el importe de descuento general
                If dPorDescuento1 > 0 Then
                    ' The discount amount is rebuilt from net figures. At 100 percent it is the
                    ' sum of price times quantity; otherwise it is neto*100/(100-d)-neto, so 90
                    ' net at 10 percent gives 100-90=10.
                    If dPorDescuento1 = 100 Then
                        dImporteDto1 = 0
                        For j = 0 To dtVentasEnReposoLin.Rows.Count - 1
                            dImporteDto1 = dImporteDto1 + dtVentasEnReposoLin.Rows(j).Item("PrecioVenta") * dtVentasEnReposoLin.Rows(j).Item("CantidadFacturada")
                        Next
                    Else
                        dImporteDto1 = dTotalNeto * 100 / (100 - dPorDescuento1) - dTotalNeto
                    End If
                End If

                ' Tax rate groups fill the three base slots in query order, and a slot whose base
                ' is 0 stays all zero. Groups past the third are not carried into the header.
                If dtImportesDePago.Rows.Count > 0 AndAlso dtImportesDePago.Rows(0).Item("ImporteBase") <> 0 Then
                    dBaseImponible1 = dtImportesDePago.Rows(0).Item("ImporteBase")

                    ' An exempt customer keeps rate and quota at 0 while the base is still filled.
                    ' Surcharge figures are copied only when RecargoEnElIva is true.
                    If dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value OrElse Not dtCliente.Rows(0).Item("ExentoDeIva") Then
                        dPorIva1 = dtImportesDePago.Rows(0).Item("PorImpuestos")
                        dCuotaIva1 = dtImportesDePago.Rows(0).Item("ImporteImpuestos")
                    End If
                    If dtCliente.Rows(0).Item("RecargoEnElIva") Then
                        dPorRecargo1 = dtImportesDePago.Rows(0).Item("RecargoEquivalencia")
                        dCuotaRecargo1 = dtImportesDePago.Rows(0).Item("ImporteRecargoImpuestos")
                    End If
                End If
                If dtImportesDePago.Rows.Count > 1 AndAlso dtImportesDePago.Rows(1).Item("ImporteBase") <> 0 Then
                    dBaseImponible2 = dtImportesDePago.Rows(1).Item("ImporteBase")

                    If dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value OrElse Not dtCliente.Rows(0).Item("ExentoDeIva") Then
                        dPorIva2 = dtImportesDePago.Rows(1).Item("PorImpuestos")
                        dCuotaIva2 = dtImportesDePago.Rows(1).Item("ImporteImpuestos")
                    End If
                    If dtCliente.Rows(0).Item("RecargoEnElIva") Then
                        dPorRecargo2 = dtImportesDePago.Rows(1).Item("RecargoEquivalencia")
                        dCuotaRecargo2 = dtImportesDePago.Rows(1).Item("ImporteRecargoImpuestos")
                    End If
                End If
                If dtImportesDePago.Rows.Count > 2 AndAlso dtImportesDePago.Rows(2).Item("ImporteBase") <> 0 Then
                    dBaseImponible3 = dtImportesDePago.Rows(2).Item("ImporteBase")

                    If dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value OrElse Not dtCliente.Rows(0).Item("ExentoDeIva") Then
                        dPorIva3 = dtImportesDePago.Rows(2).Item("PorImpuestos")
                        dCuotaIva3 = dtImportesDePago.Rows(2).Item("ImporteImpuestos")
                    End If
                    If dtCliente.Rows(0).Item("RecargoEnElIva") Then
                        dPorRecargo3 = dtImportesDePago.Rows(2).Item("RecargoEquivalencia")
                        dCuotaRecargo3 = dtImportesDePago.Rows(2).Item("ImporteRecargoImpuestos")
                    End If
                End If

                ' A null Divisa1 is stored as an empty string rather than SQL null.
                If dtEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                    sDivisa1 = ""
                Else
                    sDivisa1 = dtEmpresa.Rows(0).Item("Divisa1")
                End If

                ' Año takes the server's current year from Now, while FechaDocumento comes from
                ' the FechaHora text. The same Now.Year is used for the invoice lines, the
                ' justificantes and the receipt.
                sSQL = "INSERT INTO FacturasClientes (Año,Numero,Serie,CodigoDeCliente,Nombre,FechaDocumento,Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
                sSQL = sSQL & " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Situacion,DomicilioCliente,PoblacionCliente,CodigoPostalCliente,"
                sSQL = sSQL & " CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro,NombreCobro,PoblacionCobro,Pais,Provincia,Tienda,NumeroDeEmpresa,Descuento1,ImporteDto1,"
                sSQL = sSQL & " BaseImponible1,PorIva1,CuotaIva1,PorRecargo1,CuotaRecargo1,"
                sSQL = sSQL & " BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,"
                sSQL = sSQL & " BaseImponible3,PorIva3,CuotaIva3,PorRecargo3,CuotaRecargo3,"
                sSQL = sSQL & " Total,Divisa,Divisa1,FormaDePago,EntregaACuenta,EntregaACuentaA,Observaciones)"
                sSQL = sSQL & " VALUES (" & Now.Year & "," & nNumeroTicket & ",'" & sSerie & "',"
                sSQL = sSQL & dtCliente.Rows(0).Item("CodigoDeCliente") & ","
                If dtCliente.Rows(0).Item("Nombre") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("Nombre"), "'", "''") & "',"
                End If
                sSQL = sSQL & "CONVERT(Datetime,'" & sFechaHora & "',103)," & dtVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo") & ","
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & ","
                sSQL = sSQL & IIf(Not dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("ExentoDeIva"), 1, 0) & ","
                ' VentasConIvaIncluido and RecargoEnElIva are written as 1 or 0, and Situacion is
                ' set to P.
                sSQL = sSQL & IIf(dtCliente.Rows(0).Item("VentasConIvaIncluido"), 1, 0) & "," & IIf(dtCliente.Rows(0).Item("RecargoEnElIva"), 1, 0) & ","
                sSQL = sSQL & "'" & "P" & "',"
                If dtCliente.Rows(0).Item("Domicilio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("Domicilio"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("Poblacion") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("Poblacion"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("CodigoPostal"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "',"
                End If

                If dtCliente.Rows(0).Item("DomicilioAgenciaCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("DomicilioAgenciaCobro"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("EntidadParaCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("EntidadParaCobro"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("PoblacionCobro"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If dtCliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(dtCliente.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If
                ' Tienda gets the shop and NumeroDeEmpresa comes from Empresa, followed by the
                ' general discount and its amount computed above.
                sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & "," & dtEmpresa.Rows(0).Item("NumeroDeEmpresa") & ","

                ' All fifteen slot values are written with dot decimals, and empty slots go in as
                ' 0.
                sSQL = sSQL & Replace(dPorDescuento1, sSeparadorDecimales, ".") & "," & Replace(dImporteDto1, sSeparadorDecimales, ".") & ","
                sSQL = sSQL & Replace(dBaseImponible1, sSeparadorDecimales, ".") & "," & Replace(dPorIva1, sSeparadorDecimales, ".") & "," & Replace(dCuotaIva1, sSeparadorDecimales, ".") & "," & Replace(dPorRecargo1, sSeparadorDecimales, ".") & "," & Replace(dCuotaRecargo1, sSeparadorDecimales, ".") & ","
                sSQL = sSQL & Replace(dBaseImponible2, sSeparadorDecimales, ".") & "," & Replace(dPorIva2, sSeparadorDecimales, ".") & "," & Replace(dCuotaIva2, sSeparadorDecimales, ".") & "," & Replace(dPorRecargo2, sSeparadorDecimales, ".") & "," & Replace(dCuotaRecargo2, sSeparadorDecimales, ".") & ","
                sSQL = sSQL & Replace(dBaseImponible3, sSeparadorDecimales, ".") & "," & Replace(dPorIva3, sSeparadorDecimales, ".") & "," & Replace(dCuotaIva3, sSeparadorDecimales, ".") & "," & Replace(dPorRecargo3, sSeparadorDecimales, ".") & "," & Replace(dCuotaRecargo3, sSeparadorDecimales, ".") & ","

                ' Total is dTotalNeto, the sum of the lines' Importe.
                sSQL = sSQL & Replace(dTotalNeto, sSeparadorDecimales, ".") & ","

                sSQL = sSQL & "'" & sDivisa & "','" & sDivisa1 & "',"
                ' FormaDePago takes the Id of the first payment row, EntregaACuenta and
                ' EntregaACuentaA are 0, and Observaciones is empty. An empty payment table would
                ' make Rows(0) throw.
                sSQL = sSQL & "'" & dtFormasDePago.Rows(0).Item("Id") & "',0,0,'')"
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

                '-Definimos los campos acumulados
                dImporteLineaDeFactura = 0
                ' dPorDescuentoLinea is set only in the no-general-discount branch and is never
                ' reset, so with a general discount every line is written with 0.
                dPorDescuentoLinea = 0
                sObservacionesLinea = ""
                sDescripcionLinea = ""
                nComentarioImpreso = 0

                '--Recorremos los articulos para ir grabando el detalle de la factura
                For n = 0 To dtVentasEnReposoLin.Rows.Count - 1

                    '-Limpiamos los campos acumulados
                    sObservacionesLinea = ""
                    sDescripcionLinea = ""
                    nComentarioImpreso = 0

                    'Si tiene observaciones las incorporamos a la descripcion
                    If Not dtVentasEnReposoLin.Rows(n).Item("Observaciones") Is DBNull.Value AndAlso dtVentasEnReposoLin.Rows(n).Item("Observaciones") <> "" Then
                        ' Line observations fill both Comentario, through sDescripcionLinea, and
                        ' CodigoParLotSerie, through sObservacionesLinea, and they set
                        ' ComentarioImpreso to 1. Without observations both are empty and the flag
                        ' is 0.
                        sObservacionesLinea = dtVentasEnReposoLin.Rows(n).Item("Observaciones")
                        sDescripcionLinea = dtVentasEnReposoLin.Rows(n).Item("Observaciones")
                        nComentarioImpreso = 1
                    End If

                    ' Modelo is read from Articulos, with a CASE that turns null into an empty
                    ' string.
                    sModelo = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "'")

                    ' With no general discount the line amount is the stored Importe, and at 100
                    ' percent it is 0. Otherwise it is grossed up to the value before discount, so
                    ' Importe 45 at 10 percent becomes 45*100/90 = 50, then rounded to
                    ' DecimalesImporte.
                    If dPorDescuento1 = 0 Then
                        dImporteLineaDeFactura = dtVentasEnReposoLin.Rows(n).Item("Importe")
                        dPorDescuentoLinea = dtVentasEnReposoLin.Rows(n).Item("PorDescuento")
                    ElseIf dPorDescuento1 = 100 Then
                        dImporteLineaDeFactura = 0
                    Else
                        dImporteLineaDeFactura = dtVentasEnReposoLin.Rows(n).Item("Importe") * 100 / (100 - dPorDescuento1)
                    End If

                    dImporteLineaDeFactura = Math.Round(dImporteLineaDeFactura, dtEmpresa.Rows(0).Item("DecimalesImporte"))

                    'Ignoramos el descuento que nos pasen para poder emitir la factura al mismo precio al que habian salido los tickets.
                    'Deberemos calcularlo si el impuesto esta incluido o no. 
                    If dtVentasEnReposoLin.Rows(n).Item("PrecioVenta") Is DBNull.Value Then
                        ' A null sale price is written as 0.
                        dPrecioVentaLinea = 0
                    Else
                        dPrecioVentaLinea = dtVentasEnReposoLin.Rows(n).Item("PrecioVenta")
                    End If

                    'Si la tarifa incluye impuestos y el cliente no vende con iva incluido recalculamos el precio y su importe.
                    If ((Not dtCliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value AndAlso dtCliente.Rows(0).Item("ExentoDeIva")) OrElse Not dtCliente.Rows(0).Item("VentasConIvaIncluido")) AndAlso dtVentasEnReposo.Rows(0).Item("TarifaImpuestosIncluidos") Then
                        ' With a tax-included tariff and a customer who is exempt or does not sell
                        ' VAT-included, price and amount are taken back to net. A price of 12.10
                        ' at 21 percent gives 12.10*100/121 = 10.00, rounded to the price
                        ' decimals, and the amount is rounded to the amount decimals.
                        dPrecioVentaLinea = Math.Round((dPrecioVentaLinea * 100) / (100 + dtVentasEnReposoLin.Rows(n).Item("PorImpuestos")), dtEmpresa.Rows(0).Item("DecimalesPrecio"))
                        dImporteLineaDeFactura = Math.Round((dImporteLineaDeFactura * 100) / (100 + dtVentasEnReposoLin.Rows(n).Item("PorImpuestos")), dtEmpresa.Rows(0).Item("DecimalesImporte"))
                    End If

                    sSQL = "INSERT INTO DetalleFacturaCliente (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Modelo,Descripcion, Cantidad,PorDescuento,PrecioVenta,"
                    sSQL = sSQL & " TipoDeIva,PorIva,PorRecargoDeEquivalencia,Importe,Almacen,ComentarioImpreso,Comentario,CodigoParLotSerie)"
                    ' NumLinea is 1-based and follows the order of the parked lines.
                    sSQL = sSQL & " VALUES ( " & Now.Year & ",'" & sSerie & "'," & nNumeroTicket & "," & n + 1 & ","
                    sSQL = sSQL & "'" & Replace(dtVentasEnReposoLin.Rows(n).Item("CodigoDeArticulo"), "'", "''") & "','" & Replace(sModelo, "'", "''") & "',"

                    If dtVentasEnReposoLin.Rows(n).Item("Descripcion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dtVentasEnReposoLin.Rows(n).Item("Descripcion"), "'", "''") & "',"
                    End If
                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("CantidadFacturada"), sSeparadorDecimales, ".") & "," & Replace(dPorDescuentoLinea, sSeparadorDecimales, ".") & ","

                    sSQL = sSQL & Replace(dPrecioVentaLinea, sSeparadorDecimales, ".") & ","

                    ' TipoDeIva comes from the line's ArticulosTipoImpuesto, and the rate and
                    ' surcharge percentages are copied from the line.
                    sSQL = sSQL & "'" & dtVentasEnReposoLin.Rows(n).Item("ArticulosTipoImpuesto") & "',"

                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("PorImpuestos"), sSeparadorDecimales, ".") & ","
                    sSQL = sSQL & Replace(dtVentasEnReposoLin.Rows(n).Item("PorRecargoImpuestos"), sSeparadorDecimales, ".") & ","

                    sSQL = sSQL & Replace(Math.Round(dImporteLineaDeFactura, dtEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                    sSQL = sSQL & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & ","
                    sSQL = sSQL & nComentarioImpreso & ",N'" & Replace(sDescripcionLinea, "'", "''") & "','" & Replace(sObservacionesLinea, "'", "''") & "')"
                    Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)
                Next

                'Cargamos si el importe del albaran de la tienda es el que genera el apunte o si se hace a partir de la actualizacion de las facturas
                Dim bImporteAlbaranGeneraApunte As Boolean = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT ISNULL(InstalacionCentral,0) FROM Tiendas WHERE NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"))

                'Generamos la linea de movimiento de cliente
                Dim sTipoConcepto As String = "NF"
                ' The concept description for NF comes from Conceptos, with a null description
                ' read as an empty string.
                Dim sDescripcionConcepto As String = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Conceptos WHERE CodigoConcepto='" & sTipoConcepto & "'")

                'Insertamos los movimientos de cliente 
                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,"
                sSQL = sSQL & " CodigoConcepto,DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                ' The placeholders map in column order: customer, date with style 103, series,
                ' document number, total with a dot decimal, TipoDocumento 55, DH "D", concept
                ' code, description with quotes doubled, and the shop.
                sSQL = String.Format(sSQL, dtCliente.Rows(0).Item("CodigoDeCliente"), sFechaHora, sSerie, nNumeroTicket, Replace(dTotalNeto, sSeparadorDecimales, "."), 55, "D", sTipoConcepto, Replace(sDescripcionConcepto, "'", "''"), dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"))
                sSQL = sSQL & " ;SELECT scope_identity();"
                ' The identity returned here is the value the UPDATE below matches against
                ' Posicion.
                nId = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)
                ' Identity 812 in shop 3 gives "3-812", and with InstalacionCentral set it gives
                ' "C-812".
                Dim sIdMovimientoCliente As String = IIf(bImporteAlbaranGeneraApunte, "C", dtVentasEnReposo.Rows(0).Item("NumeroDeTienda")) & "-" & nId
                ' Justificante is "MC", then the series padded to 3 with zeros, then the last two
                ' year digits, then the part after the dash padded to 8. Series A with "3-812"
                ' gives MC, A00, yy, 00000812. InStr is 1-based and Substring 0-based, so
                ' Substring(InStr(...)) starts just after the dash.
                Dim sIdMovimiento As String = "MC" & Left(sSerie & "000", 3) & Right(Now.Year, 2) & Right("00000000" & sIdMovimientoCliente.Substring(InStr(sIdMovimientoCliente, "-")), 8)

                If sTipoConcepto = "NF" Then
                    ' sTipoConcepto is still NF here, so the stored Justificante is the VE form
                    ' built from the document number: 57 becomes VE, A00, yy, 00000057.
                    sIdMovimiento = "VE" & Left(sSerie & "000", 3) & Right(Now.Year, 2) & Right("00000000" & nNumeroTicket, 8)
                End If

                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                sSQL = String.Format(sSQL, sIdMovimientoCliente, sIdMovimiento, nId)
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

                '--Anadimos linea de movimiento de Cliente (haber) por el total del documento
                sTipoConcepto = "NC"
                ' The second movement repeats the first with concept NC and DH "H" instead of "D",
                ' for the same total.
                sDescripcionConcepto = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Conceptos WHERE CodigoConcepto='" & sTipoConcepto & "'")
                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                sSQL = String.Format(sSQL, dtCliente.Rows(0).Item("CodigoDeCliente"), sFechaHora, sSerie, nNumeroTicket, Replace(dTotalNeto, sSeparadorDecimales, "."), 55, "H", sTipoConcepto, Replace(sDescripcionConcepto, "'", "''"), dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"))
                sSQL = sSQL & " ;SELECT scope_identity();"
                nId = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)

                'se calcula el id del IdMovimientoCliente
                sIdMovimientoCliente = IIf(bImporteAlbaranGeneraApunte, "C", dtVentasEnReposo.Rows(0).Item("NumeroDeTienda")) & "-" & nId.ToString
                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                ' Its Justificante keeps the MC form built from this second movement's id. The
                ' same id string is what the journal rows and the receipt receive.
                sSQL = String.Format(sSQL, sIdMovimientoCliente, "MC" & Left(sSerie & "000", 3) & Right(Now.Year, 2) & Right("00000000" & sIdMovimientoCliente.Substring(InStr(sIdMovimientoCliente, "-")), 8), nId)
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

                '--Ponemos en id de movimiento de cliente generado al diario
                If sIdMovimientoCliente.Length > 0 Then
                    ' Each DiarioCaja row inserted for this sale gets the NC movement id, but only
                    ' where IdMovimientoCliente is still empty. The Length test always passes
                    ' because the id contains a dash.
                    For j = 0 To listaIdsDiarioCaja.Count - 1
                        sSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}' WHERE Posicion={1} AND (IdMovimientoCliente IS NULL OR IdMovimientoCliente='')"
                        sSQL = String.Format(sSQL, sIdMovimientoCliente, listaIdsDiarioCaja(j))
                        Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)
                    Next
                End If

                '--Guardamos un recibo para la factura            
                Dim nNumeroRecibo As Long = NuevoNumeroRecibo(nIdClienteSydeRel)

                'Introducimos la linea de importe
                sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                ' The placeholders are reused: {1} is the date for issue, document and due dates,
                ' {2} the document number for NumeroDocumento and NumeroDocumentoOrigen, {3} the
                ' total for Importe and Importe1, and {9} the series for Serie and
                ' SerieDocumentoOrigen.
                sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{1}',103),CONVERT(Datetime,'{1}',103),{3},{4},'{5}',0,{6},'CO','{7}','{8}',"
                sSQL = sSQL & " {3},'{9}',{10},'{11}',{12},{2},'{9}',{13},0)"
                ' TipoDocumento is 55, Situacion CO, and Contabilizado and EsACuenta are 0.
                ' FormaDePago is the first payment row's Id, and Justificante is the MC form of
                ' the NC movement.
                sSQL = String.Format(sSQL, nNumeroRecibo, sFechaHora, nNumeroTicket, Replace(dTotalNeto, sSeparadorDecimales, "."), dtCliente.Rows(0).Item("CodigoDeCliente"),
                                     dtFormasDePago.Rows(0).Item("Id"), 55, sDivisa, sDivisa1, sSerie, dtVentasEnReposo.Rows(0).Item("NumeroDeTienda"),
                                     "MC" & Left(sSerie & "000", 3) & Right(Now.Year, 2) & Right("00000000" & sIdMovimientoCliente.Substring(InStr(sIdMovimientoCliente, "-")), 8), Now.Year, dtVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo"))
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

                'Actualiza el numero de recibo
                sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente=" & nNumeroRecibo
                ' The receipt counter is written after the insert, and with no WHERE clause the
                ' update applies to every Empresa row.
                Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)
            End If

            '--Apuntamos la ultima factura
            If bFactura Then
                ' The new number is stored back only now: an invoice sets
                ' UltimaFacturaClienteAñoActual on its series, and a ticket sets
                ' NumeroDeTicketCliente on the shop's till.
                sSQL = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual=" & nNumeroTicket & "WHERE Serie='" & sSerie & "'"
            Else
                sSQL = "UPDATE Cajas SET NumeroDeTicketCliente=" & nNumeroTicket & "WHERE NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dtVentasEnReposo.Rows(0).Item("NumeroDeCaja")
            End If
            Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

            '--Borramos la mesa o cliente en curso de la BD
            sSQL = "DELETE  FROM TpvVentasEnReposoLin WHERE Mesa=" & nNumeroVenta & " AND NumeroDeTienda=" & dtVentasEnReposo.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & dtVentasEnReposo.Rows(0).Item("SeccionId") & "'"
            ' Parked lines go first, matched on shop and SeccionId as in the initial read, and the
            ' header is then deleted by Mesa alone.
            Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

            sSQL = "DELETE  FROM TpvVentasEnReposo WHERE Mesa=" & nNumeroVenta
            Aplicacion.ExecuteSQL(sCadenaDeConexion, sSQL, Nothing)

            '--Se manda email si es eReceipt
            If bEReceipt AndAlso sEmail <> "" Then
                Try
                    ' Mail settings come from Empresa: SMSRemite is the SMTP host, SMSUsuario the
                    ' sender and login, SMSContraseña the password and SMSSufijo the port, with
                    ' SSL on. Any failure here is caught and ignored, so the sale still completes
                    ' and the reply is still sent.
                    Dim credenciales As New System.Net.NetworkCredential
                    Using emailMessage As New System.Net.Mail.MailMessage
                        Using emailClient As New System.Net.Mail.SmtpClient(dtEmpresa.Rows(0).Item("SMSRemite"))
                            emailMessage.From = New System.Net.Mail.MailAddress(dtEmpresa.Rows(0).Item("SMSUsuario"), dtEmpresa.Rows(0).Item("Nombre"))
                            emailMessage.To.Add(sEmail)
                            If bFactura Then
                                ' The subject is the shop name, the Ticket or Factura word in the
                                ' shop's language and the document number.
                                emailMessage.Subject = dtTienda.Rows(0).Item("Nombre") & " " & sLabelFactura & " "
                            Else
                                emailMessage.Subject = dtTienda.Rows(0).Item("Nombre") & " " & sLabelTicket & " "
                            End If
                            emailMessage.Subject = emailMessage.Subject & nNumeroTicket
                            ' The body is always the HTML rendition, even when the reply carries
                            ' the printer XML.
                            emailMessage.Body = sHtml
                            emailMessage.IsBodyHtml = True
                            emailMessage.Priority = System.Net.Mail.MailPriority.Normal
                            credenciales.UserName = dtEmpresa.Rows(0).Item("SMSUsuario")
                            credenciales.Password = dtEmpresa.Rows(0).Item("SMSContraseña")
                            emailClient.Port = dtEmpresa.Rows(0).Item("SMSSufijo")
                            emailClient.EnableSsl = True
                            emailClient.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
                            emailClient.UseDefaultCredentials = False
                            emailClient.Credentials = credenciales
                            emailClient.Send(emailMessage)
                        End Using
                    End Using
                Catch ex As Exception

                End Try
            End If

            ' Reaching this point means every database write above has run, and only now does the
            ' client receive the JSON reply.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(strData)

        Catch ex As Exception
            ' On any exception the reply is the plain message text without a JSON content type.
            ' Statements that ran before the failure are not undone by this method.
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try
    End Sub
End Class
