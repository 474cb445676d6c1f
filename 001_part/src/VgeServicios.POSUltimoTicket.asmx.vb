' Rebuilds the most recent ticket or invoice of a store and till so it can be reprinted. It finds
' the latest TK or FC entry in DiarioCaja, then loads that document's journal rows, which carry
' its payments. It also loads the item lines and per-rate tax totals from Estadisticas, the
' client, and the store's language, and uses the language to pick the receipt labels. From the
' same data it renders both an HTML receipt and an epos-print XML document inside a SOAP envelope.
' The till's first peripheral row decides which one is returned, together with the printer name.
' ConsultaCaja runs the parameterized queries, binding only the arguments it is given.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports VgeCls.Aplicacion
Imports VgeCls
Imports System.Math

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Called with GET; the method writes its own JSON body instead of returning a value.
    ''' </summary>
    <WebMethod()> <ScriptMethod(ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False, UseHttpGet:=True)> _
    Public Sub POSUltimoTicket(ByVal data As String)

        Try
            Dim Datos As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)


            Dim Html As String


            Dim Envelope As String


            Dim jsonData As String = "{"
            Dim TicketJson As String

            Dim IdClienteSydeRel As Integer = Datos("IdClienteSydeRel")
            Dim usuario As String = Datos("Usuario")
            ' Every "Z" is removed from the supplied timestamp before CDate parses it later. The
            ' printed date and time are therefore the caller's value, not a time stored with the
            ' document.
            Dim FechaHora As String = Replace(Datos("FechaHora"), "Z", "")

            ' Nested request objects arrive as JSON tokens; ToString turns them back into JSON
            ' text so they can be deserialized into their typed classes.
            Dim tiendaCaja As POSTienda = Newtonsoft.Json.JsonConvert.DeserializeObject(Of POSTienda)(Datos("tiendaCaja").ToString())
            Dim Vendedor As POSVendedor = Newtonsoft.Json.JsonConvert.DeserializeObject(Of POSVendedor)(Datos("Vendedor").ToString())

            Dim cn As String = CadenaDeConexion(IdClienteSydeRel)

            Dim separador As String = ","

            ' Total and TotalIvas accumulate over the line items. The HTML pass and the envelope
            ' pass each sum them, so they are reset between the two passes.
            Dim Total As Double = 0
            Dim TotalIvas As Double = 0

            ' dta holds the store row, dtb the company row, dtc the till's peripherals, and dt the
            ' journal rows of the document.
            Dim dta, dtb, dtc, dt As DataTable

            Dim sSQL As String

            ' Only @Tienda is used here, so the other arguments are passed as Nothing and
            ' ConsultaCaja binds no parameter for them.
            dta = ConsultaCaja(cn, "SELECT * FROM Tiendas WHERE NumeroDeTienda=@Tienda", tiendaCaja.NumeroDeTienda, Nothing, Nothing, Nothing)
            dtb = ExecuteSQL2DT(cn, "SELECT * FROM Empresa")

            dtc = ConsultaCaja(cn, "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=@Tienda AND NumeroDeCaja=@Caja", tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja, Nothing, Nothing)


            ' Both outputs start empty, so when no document exists the response still carries an
            ' empty ticket string.
            Html = ""
            Envelope = ""

            ' The newest entry is the highest Posicion among TK and FC rows. Only its Ticket
            ' number and ConceptoId are used, to reload the whole document.
            sSQL = "SELECT TOP 1 * FROM DiarioCaja WHERE Tienda=@Tienda AND Caja=@Caja AND (ConceptoID='TK' OR ConceptoID='FC') ORDER BY Posicion DESC"
            dt = ConsultaCaja(cn, sSQL, tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja, Nothing, Nothing)

            Dim dtLineas As DataTable
            Dim dtIvas As DataTable
            Dim dtCliente As DataTable
            Dim textoextra As String

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then

                sSQL = "SELECT * FROM DiarioCaja WHERE Tienda=@Tienda AND Caja=@Caja AND Ticket=@Ticket AND ConceptoID=@Concepto"
                ' All journal rows with the same ticket number and concept are loaded. Each row is
                ' read later as one payment through Importe and FormaDePago. Rows(0) also supplies
                ' the store, till, ticket number and client code.
                dt = ConsultaCaja(cn, sSQL, tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja, dt.Rows(0).Item("Ticket"), dt.Rows(0).Item("ConceptoId"))

                sSQL = "SELECT Estadisticas.CodigoDeArticulo,Descripcion,ISNULL(PorDescuento, 0) AS PorDescuento,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,Cantidad,"
                ' Precio recovers the unit price before discount, with taxes included. For
                ' example, a line total of 90 with a 10% discount and quantity 2 gives 90*100/90 =
                ' 100, divided by 2 = 50. A 100% discount yields 0 instead of dividing by zero.
                sSQL &= " (CASE ISNULL(PorDescuento, 0) WHEN 100 THEN 0 ELSE (((ImporteFactura + ImporteIva + ImporteRecargoEquivalencia) * 100)/(100 - ISNULL(PorDescuento, 0))) / Cantidad END) AS Precio,"
                sSQL &= " CodigoDeCliente,TipoDocumento,Divisa, "
                sSQL &= "ImporteFactura+ImporteIva+ImporteRecargoEquivalencia AS Total,NumeroDeTienda,NumeroDeCaja,NumeroDeFactura,FechaFactura,Vendedor "
                sSQL &= " FROM Estadisticas INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
                ' Lines without an article code are excluded, and lines keep their recorded order
                ' through Posicion.
                sSQL &= " WHERE NOT Estadisticas.CodigoDeArticulo Is NULL AND NumeroDeTienda=@Tienda AND  NumeroDeCaja=@Caja AND NumeroDeFactura=@Ticket AND "
                sSQL &= " TipoDocumento=@Concepto ORDER BY Estadisticas.Posicion"

                dtLineas = ConsultaCaja(cn, sSQL, tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja, dt.Rows(0).Item("Ticket"), dt.Rows(0).Item("ConceptoId"))


                ' One row is produced per tax rate. For example, two 21% lines with bases of 10
                ' and 20 give a single row with base 30, and the tax amount includes the
                ' equivalence surcharge.
                sSQL = "SELECT SUM(ImporteFactura) as ImporteBase,PorcentajeIva as PorImpuestos,SUM(ImporteIva+ImporteRecargoEquivalencia) as ImporteImpuestos"
                sSQL &= " FROM Estadisticas INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
                sSQL &= " WHERE NOT Estadisticas.CodigoDeArticulo Is NULL AND NumeroDeTienda=@Tienda AND  NumeroDeCaja=@Caja AND NumeroDeFactura=@Ticket AND "
                sSQL &= " TipoDocumento=@Concepto GROUP BY PorcentajeIva"

                dtIvas = ConsultaCaja(cn, sSQL, tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja, dt.Rows(0).Item("Ticket"), dt.Rows(0).Item("ConceptoId"))

                ' The client code is concatenated as a number. If the client row is missing,
                ' Rows(0) throws later and the Catch reports it.
                dtCliente = ExecuteSQL2DT(cn, "SELECT * FROM Clientes WHERE CodigoDeCliente=" & dt.Rows(0).Item("CodigoDeCliente"))

                Dim idioma As String

                ' The receipt language follows the store of the document, not the user.
                idioma = ExecuteScalar(cn, "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & dt.Rows(0).Item("Tienda"))

                ' textoextra is the heading of the item column. It uses the company's
                ' LiteralModelo, or a default word when that is null.
                sSQL = "SELECT ISNULL(LiteralModelo,'Artículo') FROM Empresa"
                textoextra = ExecuteScalar(cn, sSQL)

                ' These are the Spanish defaults. Any language code not listed in the Select Case
                ' keeps them.
                Dim cPrecio As String = "Precio"
                Dim cImporte As String = "Importe"
                Dim cTotal As String = "TOTAL"
                Dim cIvaIncluido As String = "Iva incluido"
                Dim cImpuestos As String = "Impuestos"
                Dim cCliente As String = "Cliente"
                Dim cAtendido As String = "Le atendió"
                Dim cGracias As String = "Gracias por su visita"
                Dim cCambio As String = "Cambio"
                Dim cTicket As String = "Ticket"
                Dim cFactura As String = "Factura"

                ' Each language case re-reads LiteralModelo with a fallback word in that language,
                ' then replaces every label.
                Select Case idioma
                    Case "CA"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Article') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Preu"
                        cImporte = "Import"
                        cTotal = "TOTAL"
                        cIvaIncluido = "Iva inclòs"
                        cImpuestos = "Impostos"
                        cCliente = "Client"
                        cAtendido = "L'ha atès"
                        cGracias = "Gràcies per la seva visita"
                        cCambio = "Canvi"
                        cTicket = "Ticket"
                        cFactura = "Factura"
                    Case "EN"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Item') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Price"
                        cImporte = "Amount"
                        cTotal = "TOTAL"
                        cIvaIncluido = "Tax included"
                        cImpuestos = "Taxes"
                        cCliente = "Customer"
                        cAtendido = "You have been served by"
                        cGracias = "Thank you for visiting"
                        cCambio = "Change"
                        cTicket = "Receipt"
                        cFactura = "Invoice"
                    Case "FR"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Article') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Prix"
                        cImporte = "Montant"
                        cTotal = "TOTAL"
                        cIvaIncluido = "TTC"
                        cImpuestos = "Impôts"
                        cCliente = "Client"
                        cAtendido = "Vous avez été servi par"
                        cGracias = "Merci pour votre visite"
                        cCambio = "Changement"
                        cTicket = "Ticket"
                        cFactura = "Facture"
                    Case "PT"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Artigo') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Preço"
                        cImporte = "Quantidade"
                        cTotal = "TOTAL"
                        cIvaIncluido = "Imposto incluído"
                        cImpuestos = "Impostos"
                        cCliente = "Cliente"
                        cAtendido = "Você foi servido por"
                        cGracias = "Obrigado por visitar"
                        cCambio = "Câmbio"
                        cTicket = "Ticket"
                        cFactura = "Factura"
                    Case "ZH"
                        ' The N prefix makes the fallback a Unicode literal so its characters
                        ' survive the query.
                        sSQL = "SELECT ISNULL(LiteralModelo,N'文章') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "价格 "
                        cImporte = "量 "
                        cTotal = "总 "
                        cIvaIncluido = "含税"
                        cImpuestos = "税"
                        cCliente = "顾客"
                        cAtendido = "你已送达 "
                        cGracias = "感谢您访问"
                        cCambio = "变化"
                        cTicket = "收据"
                        cFactura = "发票"
                    Case "IT"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Articolo') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)
                        cPrecio = "Prezzo"
                        cImporte = "Importo"
                        cTotal = "TOTALE"
                        cIvaIncluido = "Iva inclusa"
                        cImpuestos = "Tassazione"
                        cCliente = "Client"
                        cAtendido = "Ha servito"
                        cGracias = "Grazie e Arrivederci"
                        cCambio = "Cambio"
                        cTicket = "Ticket"
                        cFactura = "Fattura"
                    Case "DE"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Artikel') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Preis"
                        cImporte = "Betrag"
                        cTotal = "Gesamtbetrag"
                        cIvaIncluido = "mit MsWt"
                        cImpuestos = "MsWt"
                        cCliente = "Kunde"
                        cAtendido = "Es bediente Sie"
                        cGracias = "Wir danken für Ihren besuch"
                        cCambio = "Rückgeld"
                        cTicket = "Ticket"
                        cFactura = "Rechnung"
                    Case "NL"
                        sSQL = "SELECT ISNULL(LiteralModelo,'Item') FROM Empresa"
                        textoextra = ExecuteScalar(cn, sSQL)

                        cPrecio = "Prijs"
                        cImporte = "Bedrag"
                        cTotal = "TOTAAL"
                        cIvaIncluido = "Inbegrepen"
                        cImpuestos = "BTW"
                        cCliente = "Klant"
                        cAtendido = "Je hebt gediend door"
                        cGracias = "Bedankt voor uw bezoek"
                        cCambio = "Verandering"
                        cTicket = "Ontvangst"
                        cFactura = "Factuur"

                        ' ---------------------------------------------------------------------------------------------
                        ' TEXTOS dEPENDIENTES DE LAS CARACTERISTICAS DE LA EMPRESA ARRIBA SE HAN CARGADO LOS TEXTOS
                        ' PARA CADA IDIOMA SEGUN LOS LITERALES DE LA EMPRESA, PARA CADA IDIOOMA
                        ' ---------------------------------------------------------------------------------------------
                End Select


                ' The HTML receipt is a 275-wide table on an 18-column grid. The colspans of every
                ' row add up to 18, for example 6+4+8 for item lines and 3+2+3+10 for tax rows.
                ' Keep that sum when adding columns.
                Html = "<body>"
                Html &= "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
                Html &= "     <tbody>"
                ' With no company logo, the store name is printed in large bold. Otherwise the
                ' image URL from ObtenerUrlImagen is shown, with the URL and alt text
                ' attribute-encoded.
                If dtb.Rows(0).Item("Logo") Is DBNull.Value Then
                    Html &= "        <tr>"
                    Html &= "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 24pt'>"
                    Html &= "              <strong>" & dta.Rows(0).Item("Nombre") & "</strong>"
                    Html &= "           </td>"
                    Html &= "        </tr>"
                Else
                    Dim img As String
                    img = ObtenerUrlImagen(IdClienteSydeRel, "Logo", "Empresa", "")
                    Html &= "        <tr>"
                    Html &= "           <td colspan='18' style='TEXT-ALIGN: center'>"
                    Html &= "               <img src=""" & HttpUtility.HtmlAttributeEncode(img) & """ alt=""" & HttpUtility.HtmlAttributeEncode(dta.Rows(0).Item("Nombre").ToString()) & """/>"
                    Html &= "           </td>"
                    Html &= "        </tr>"
                End If
                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                Html &= "           <td colspan='18'><span style='TEXT-ALIGN:left;font-size: 10pt;'>" & dtb.Rows(0).Item("Nombre") & " (" & dtb.Rows(0).Item("Nif") & ")<br/>"
                Html &= dta.Rows(0).Item("Domicilio") & "<br/>" & dta.Rows(0).Item("CodigoPostal") & " " & dta.Rows(0).Item("Poblacion") & "<br/>"
                Html &= dta.Rows(0).Item("Telefono1") & "<br/></span>"
                Html &= "           </td>"
                Html &= "        </tr>"
                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                ' Invoices show the invoice label before the number, and tickets show only the
                ' number. For example, store 2, till 1, number 345 gives "T2C1  345", or "T2C1
                ' Factura: 345" for an invoice.
                If dt.Rows(0).Item("ConceptoId") = "FC" Then
                    Html &= "           <td colspan='5'><span style='font-size: 11pt;'>T" & dt.Rows(0).Item("Tienda") & "C" & dt.Rows(0).Item("Caja") & "  " & cFactura & ": " & dt.Rows(0).Item("Ticket") & "</span></td>"
                Else
                    Html &= "           <td colspan='5'><span style='font-size: 11pt;'>T" & dt.Rows(0).Item("Tienda") & "C" & dt.Rows(0).Item("Caja") & "  " & dt.Rows(0).Item("Ticket") & "</span></td>"

                End If
                ' The company date pattern, or dd/MM/yyyy when none is set, is extended with the
                ' time. Both the HTML receipt and the envelope use it.
                Dim cmbfmt As String = ExecuteScalar(cn, "SELECT ISNULL(WFormatoFecha,'dd/MM/yyyy') FROM Empresa") & " HH:mm:ss"

                Html &= "           <td colspan='13' style='TEXT-ALIGN: left;font-size: 11pt'>" & Format(CDate(FechaHora), cmbfmt) & "</td>"
                Html &= "        </tr>"
                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                Html &= "           <td colspan='6'><strong><span style='TEXT-ALIGN:left;font-size: 10pt;'>" & textoextra & "</span></strong></td>"
                Html &= "           <td colspan='3' style='TEXT-ALIGN: left;font-size: 10pt'><strong>" & cPrecio & "</span></strong></td>"
                Html &= "           <td colspan='9' style='TEXT-ALIGN: left;font-size: 10pt'><strong>" & cImporte & "</span></strong></td>"
                Html &= "        </tr>"

                ' Quantities use the format "n" plus DecimalesCantidad, so 2 decimals gives "n2".
                ' Descriptions are cut to their first 17 characters. A discount percentage is
                ' appended after the price only when it is above zero.
                For i As Integer = 0 To dtLineas.Rows.Count - 1

                    Html &= "     <tr>"
                    Html &= "        <td colspan='6' style='font-size: 10pt;'>" & Format(dtLineas.Rows(i).Item("Cantidad"), "n" & dtb.Rows(0).Item("DecimalesCantidad")) & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & (Mid(dtLineas.Rows(i).Item("Descripcion"), 1, 17)) & "</td>"
                    Html &= "        <td colspan='4' style='font-size: 10pt;'>" & Format(dtLineas.Rows(i).Item("Precio"), "n" & dtb.Rows(0).Item("DecimalesPrecio"))
                    If dtLineas.Rows(i).Item("PorDescuento") > 0 Then
                        Html &= "&nbsp;&nbsp;&nbsp;&nbsp;" & dtLineas.Rows(i).Item("PorDescuento") & "%"
                    End If
                    Html &= "</td>"
                    Html &= "        <td colspan='8' style='font-size: 10pt;'>" & Format(dtLineas.Rows(i).Item("Total"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</td>"
                    Html &= "     </tr>"

                    ' The running total is built from the line totals, which already include
                    ' taxes, and is the figure the change is computed against.
                    Total += dtLineas.Rows(i).Item("Total")
                    TotalIvas += (dtLineas.Rows(i).Item("ImporteIva") + dtLineas.Rows(i).Item("ImporteRecargoEquivalencia"))

                Next


                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                Html &= "           <td colspan='5' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & cTotal & "</strong></td>"
                Html &= "           <td colspan='5' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom'><span style='font-size: 9pt;'>&nbsp;" & cIvaIncluido & "</span></td>"
                Html &= "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(Total, "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</strong></td>"
                Html &= "        </tr>"
                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"


                ' Only journal rows with a non-zero Importe are printed as payments. Each
                ' payment's label comes from FormasDePago, either DocumentoDePago or the payment
                ' code itself.
                Dim TotalEntregado As Double = 0
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i).Item("Importe") <> 0 Then
                        Html &= "     <tr>"
                        Html &= "        <td colspan='5'></td>"
                        Html &= "        <td colspan='5'><span style='font-size: 10pt;'>" & _
                            ExecuteScalar(cn, "SELECT ISNULL(DocumentoDePago,FormaDePago) FROM FormasDePago WHERE FormaDePago='" & Replace(dt.Rows(i).Item("FormaDePago").ToString(), "'", "''") & "'") & "</span></td>"
                        Html &= "        <td colspan='8' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(Math.Round(dt.Rows(i).Item("Importe"), dtb.Rows(0).Item("DecimalesImporte")), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</td>"
                        Html &= "     </tr>"
                        TotalEntregado += dt.Rows(i).Item("Importe")
                    End If
                Next

                ' Change is shown only when payments exceed the total. For example, 20.00 paid
                ' against 18.50 prints 1.50, rounded to DecimalesImporte.
                If TotalEntregado > Total Then
                    Html &= "     <tr>"
                    Html &= "        <td colspan='5'></td>"
                    Html &= "        <td colspan='5'><span style='font-size: 10pt;'>" & cCambio & "</span></td>"
                    Html &= "        <td colspan='8' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(Math.Round(TotalEntregado - Total, dtb.Rows(0).Item("DecimalesImporte")), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</td>"
                    Html &= "     </tr>"
                End If


                ' The tax block lists one row per rate from dtIvas: base, rate and tax amount.
                Html &= "        <tr><td colspan='18' style='font-size: 10pt;HEIGHT: 20px'>" & cImpuestos & "</td></tr>"
                For i As Integer = 0 To dtIvas.Rows.Count - 1
                    Html &= "     <tr>"
                    Html &= "        <td colspan='3' style='TEXT-ALIGN: center;font-size: 10pt'>" & Format(dtIvas.Rows(i).Item("ImporteBase"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</td>"
                    Html &= "        <td colspan='2' style='font-size: 10pt'>" & dtIvas.Rows(i).Item("PorImpuestos") & "%</td>"
                    Html &= "        <td colspan='3' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(dtIvas.Rows(i).Item("ImporteImpuestos"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</td>"
                    Html &= "        <td colspan='10'></td>"
                    Html &= "     </tr>"
                Next

                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                Html &= "           <td colspan='4'><span style='font-size: 10pt;'>" & cCliente & ":</span></td>"
                Html &= "           <td colspan='14'><span style='font-size: 10pt;'>" & dtCliente.Rows(0).Item("Nombre") & "</span></td>"
                Html &= "        </tr>"
                Html &= "        <tr >"
                Html &= "           <td colspan='4'><span style='font-size: 10pt;'>" & cAtendido & ":</td>"
                ' The seller name comes from the request and is HTML-encoded before insertion.
                Html &= "           <td colspan='14'><span style='font-size: 10pt;'>" & HttpUtility.HtmlEncode(Vendedor.Nombre) & "</span></td>"
                Html &= "        </tr>"
                Html &= "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
                Html &= "        <tr>"
                Html &= "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & cGracias & "</span></td>"
                Html &= "        </tr>"
                Html &= "     </tbody>"
                Html &= "  </table>"
                Html &= "</body>"


                ' The envelope carries the same content as the HTML receipt for direct printing.
                ' Text from store, company and seller data is escaped for XML with
                ' SecurityElement.Escape. Line breaks and column gaps are written as the character
                ' references &#10; and &#9;.
                Envelope = "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'>"
                Envelope &= "  <s:Body>"
                Envelope &= "   <epos-print xmlns='http://www.epson-pos.com/schemas/2011/03/epos-print'>"
                Envelope &= "    <text em='true' dh='true' align='center'>" & System.Security.SecurityElement.Escape(dta.Rows(0).Item("Nombre").ToString()) & "</text><text>&#10;</text><text>&#10;</text>"
                Envelope &= "    <text align='left'></text>"

                Envelope &= "    <command>1B4D01</command>"

                Envelope &= "    <text em='false' dh='false'>" & System.Security.SecurityElement.Escape(dtb.Rows(0).Item("Nombre").ToString()) & " (" & System.Security.SecurityElement.Escape(dtb.Rows(0).Item("Nif").ToString()) & ")" & "</text><text>&#10;</text>"
                Envelope &= "    <text em='false' dh='false'>" & System.Security.SecurityElement.Escape(dta.Rows(0).Item("Domicilio").ToString()) & "</text><text>&#10;</text>"
                Envelope &= "    <text em='false' dh='false'>" & System.Security.SecurityElement.Escape(dta.Rows(0).Item("CodigoPostal").ToString()) & "</text><text>&#10;</text>"
                Envelope &= "    <text em='false' dh='false'>" & System.Security.SecurityElement.Escape(dta.Rows(0).Item("Poblacion").ToString()) & "</text><text>&#10;</text>"
                Envelope &= "    <text em='false' dh='false'>" & System.Security.SecurityElement.Escape(dta.Rows(0).Item("Telefono1").ToString()) & "</text><text>&#10;</text><text>&#10;</text>"


                ' The ticket and invoice heading follows the same rule as the HTML receipt.
                If dt.Rows(0).Item("ConceptoId") = "FC" Then
                    Envelope &= "    <text font='font_a'>T" & dt.Rows(0).Item("Tienda") & "C" & dt.Rows(0).Item("Caja") & "  " & cFactura & ": " & dt.Rows(0).Item("Ticket") & "</text>"
                Else
                    Envelope &= "    <text font='font_a'>T" & dt.Rows(0).Item("Tienda") & "C" & dt.Rows(0).Item("Caja") & "  " & dt.Rows(0).Item("Ticket") & "</text>"

                End If

                Envelope &= "    <text>&#9;" & Format(CDate(FechaHora), cmbfmt) & "</text><text>&#10;</text><text>&#10;</text>"
                Envelope &= "    <text em='true'>" & textoextra & "</text>"

                Envelope &= "    <text em='true'>&#9;&#9;" & cPrecio & "</text>"
                Envelope &= "    <text em='true'>&#9;   " & cImporte & "</text>"
                Envelope &= "    <text em='false'>&#10;</text>"

                ' The HTML pass has already accumulated these totals. Without this reset the
                ' envelope would print doubled amounts and wrong change.
                Total = 0
                TotalIvas = 0

                For i As Integer = 0 To dtLineas.Rows.Count - 1

                    ' The description is truncated and then padded to 17 characters so the price
                    ' column starts at the same position on every line.
                    Envelope &= "    <text align='left'>" & Format(dtLineas.Rows(i).Item("Cantidad"), "n" & dtb.Rows(0).Item("DecimalesCantidad")) & "   " & (Mid(dtLineas.Rows(i).Item("Descripcion"), 1, 17)).ToString.PadRight(17, " ") & "</text>"
                    Envelope &= "    <text align='right'>&#9;" & Format(dtLineas.Rows(i).Item("Precio"), "n" & dtb.Rows(0).Item("DecimalesPrecio")) & "</text>"
                    If dtLineas.Rows(i).Item("PorDescuento") > 0 Then
                        Envelope &= "<text>  " & dtLineas.Rows(i).Item("PorDescuento") & "%" & "</text>"
                    Else
                        ' When there is no discount, a tab stands in for the percentage so the
                        ' amount still lands in its column.
                        Envelope &= "<text>&#9;  </text>"
                    End If
                    Envelope &= "<text>   " & Format(dtLineas.Rows(i).Item("Total"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                    Envelope &= "<text>&#10;</text>"

                    Total += dtLineas.Rows(i).Item("Total")
                    TotalIvas += (dtLineas.Rows(i).Item("ImporteIva") + dtLineas.Rows(i).Item("ImporteRecargoEquivalencia"))

                Next

                Envelope &= "    <text>&#10;</text>"
                Envelope &= "    <text align='center'>" & cTotal & "</text>"
                Envelope &= "    <command>1B4D01</command>"
                Envelope &= "    <text>&#9;" & cIvaIncluido & "</text>"
                Envelope &= "    <text font='font_a' em='true'>&#9;&#9; " & Format(Total, "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                Envelope &= "    <text em='false'>&#10;</text>"

                Envelope &= "    <text align='left'>&#10;</text>"

                ' The paid amount is reset for the same reason as the totals, since the HTML pass
                ' already summed the payments.
                TotalEntregado = 0
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i).Item("Importe") <> 0 Then
                        Envelope &= "    <text align='center'>" & ExecuteScalar(cn, "SELECT ISNULL(DocumentoDePago,FormaDePago) FROM FormasDePago WHERE FormaDePago='" & Replace(dt.Rows(i).Item("FormaDePago").ToString(), "'", "''") & "'") & "</text>"
                        Envelope &= "    <text>&#9;" & Format(Math.Round(dt.Rows(i).Item("Importe"), dtb.Rows(0).Item("DecimalesImporte")), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                        Envelope &= "    <text>&#10;</text>"
                        TotalEntregado += dt.Rows(i).Item("Importe")
                    End If
                Next

                ' The same change rule as the HTML receipt applies: change is printed only when
                ' payments exceed the total.
                If TotalEntregado > Total Then
                    Envelope &= "    <text>" & cCambio & "</text>"
                    Envelope &= "    <text>&#9;&#9;" & Format(Math.Round(TotalEntregado - Total, dtb.Rows(0).Item("DecimalesImporte")), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                    Envelope &= "    <text>&#10;</text>"
                End If

                Envelope &= "    <text align='left'>&#10;</text>"
                Envelope &= "    <text em='true'>" & cImpuestos & "</text>"
                Envelope &= "    <text em='false'>&#10;</text>"
                For i As Integer = 0 To dtIvas.Rows.Count - 1
                    Envelope &= "    <text>" & Format(dtIvas.Rows(i).Item("ImporteBase"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                    Envelope &= "    <text>&#9;&#9;" & dtIvas.Rows(i).Item("PorImpuestos") & "%</text>"
                    Envelope &= "    <text>&#9;&#9;" & Format(dtIvas.Rows(i).Item("ImporteImpuestos"), "n" & dtb.Rows(0).Item("DecimalesImporte")) & "</text>"
                    Envelope &= "    <text>&#10;</text>"
                Next


                Envelope &= "    <text>&#10;</text>"
                Envelope &= "    <text>" & cCliente & ":</text>"
                Envelope &= "    <text>&#9;" & dtCliente.Rows(0).Item("Nombre") & "</text>"
                Envelope &= "    <text>&#10;</text>"
                Envelope &= "    <text>" & cAtendido & ":</text>"
                Envelope &= "    <text>&#9;" & System.Security.SecurityElement.Escape(Vendedor.Nombre) & "</text>"
                Envelope &= "    <text>&#10;</text>"


                Envelope &= "    <text>&#10;</text>"
                Envelope &= "    <text align='center'>" & cGracias & "</text>"
                Envelope &= "    <text>&#10;</text><text>&#10;</text><text>&#10;</text><text>&#10;</text>"

                ' Four blank lines are fed before the cut so the closing text clears the cutter.
                Envelope &= "    <cut/>"
                Envelope &= "    <command>1B700064FA</command>"
                Envelope &= "    </epos-print>"
                Envelope &= "  </s:Body>"
                Envelope &= "</s:Envelope>"

            End If

            ' Only the first peripheral row is checked. When its type and port are both "I", the
            ' envelope is returned together with that printer's NombreWin. Otherwise the HTML is
            ' returned and the printer name is empty.
            If Not dtc Is Nothing AndAlso dtc.Rows.Count > 0 AndAlso dtc.Rows(0).Item("TipoPeriferico") = "I" AndAlso dtc.Rows(0).Item("TipoPuerto") = "I" Then
                'Si es impresora Epson TM-i
                Dim Col As Newtonsoft.Json.JsonConverter() = {New IHtmlStringConverter()}
                ' Serializing the envelope produces a quoted, escaped JSON string that can be
                ' spliced directly into the response object.
                TicketJson = Newtonsoft.Json.JsonConvert.SerializeObject(Envelope, Col)
                ' The printer name is serialized rather than concatenated so that quotes or
                ' backslashes in it stay valid JSON.
                jsonData &= """EpsonTMi"":" & Newtonsoft.Json.JsonConvert.SerializeObject(dtc.Rows(0).Item("NombreWin")) & ","
            Else
                ' Si no es impresora Epson TM-i
                Dim Col As Newtonsoft.Json.JsonConverter() = {New IHtmlStringConverter()}
                TicketJson = Newtonsoft.Json.JsonConvert.SerializeObject(Html, Col)
                ' An empty printer name signals the HTML path to the caller.
                jsonData &= """EpsonTMi"":"""","
            End If
            ' This closes the object, which always holds the printer property and the ticket, even
            ' when no document was found and the ticket is empty.
            jsonData &= """Ticket"":" & TicketJson & "}"

            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(jsonData)

        Catch Ex As Exception
            ' Errors replace the body with the plain message text and set no JSON content type.
            Context.Response.Clear()
            Context.Response.Write(Ex.Message)
        End Try

    End Sub

    Private Shared Function ConsultaCaja(ByVal cn As String, ByVal sql As String, ByVal tienda As Object, ByVal caja As Object, ByVal ticket As Object, ByVal concepto As Object) As DataTable
        Using con As New SqlConnection(cn), cmd As New SqlCommand(sql, con)
            If Not tienda Is Nothing Then cmd.Parameters.AddWithValue("@Tienda", tienda)
            If Not caja Is Nothing Then cmd.Parameters.AddWithValue("@Caja", caja)
            If Not ticket Is Nothing Then cmd.Parameters.AddWithValue("@Ticket", ticket)
            If Not concepto Is Nothing Then cmd.Parameters.AddWithValue("@Concepto", concepto)
            Dim tabla As New DataTable()
            Using da As New SqlDataAdapter(cmd)
                da.Fill(tabla)
            End Using
            Return tabla
        End Using
    End Function

End Class
