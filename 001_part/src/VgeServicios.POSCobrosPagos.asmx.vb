' Records a point-of-sale charge or payment sent as JSON and answers with a printable receipt.
' POSCobrosPagos first reads the store, company, till peripheral and customer rows. Inside one
' transaction it then writes one cash journal row for each nonzero amount and, for a charge, also
' a customer movement and a numbered receipt, and commits. After the commit it builds the receipt
' twice, as an HTML table and as a printer SOAP markup string, labelled in the store's language,
' and picks one by the till's first peripheral row. The reply is written straight to the response:
' a JSON object holding the chosen receipt and a printer name, or the bare exception text on
' failure.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Web
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports System.Web.Script.Services
Imports Newtonsoft.Json

Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Linq

Imports ICSharpCode.SharpZipLib.Zip.Compression.Deflater

Imports System.Web.Configuration

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Callable by HTTP GET with the whole request packed as one JSON string in data. The method
    ''' returns nothing and writes its own response body, so the ScriptMethod response format does
    ''' not shape the reply.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json, UseHttpGet:=True, XmlSerializeString:=False)> _
    Public Sub POSCobrosPagos(ByVal data As String)
        ' Declared outside the Try so the Catch block can reach them to roll back and close. Both
        ' stay Nothing if the failure happens before the transaction is opened.
        Dim oConexion As SqlConnection = Nothing
        Dim oTransaccion As SqlTransaction = Nothing

        Try
            ' Top-level values come back as plain Objects, with nested objects such as Declaracion
            ' as Json.NET tokens. Option Strict Off is what lets later lines index into them by
            ' late binding.
            Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)

            Dim Json As String = "{"

            Dim IdClienteSydeRel As Integer = CInt(dict("IdClienteSydeRel"))
            Dim Usuario As String = dict("Usuario")
            ' The trailing "Z" is stripped and single quotes are doubled so the string can sit
            ' inside the SQL literals below. There SQL Server parses it with CONVERT style 103,
            ' which is day/month/year.
            Dim FechaHora As String = Replace(Replace(dict("FechaHora"), "Z", ""), "'", "''")
            Dim Tipo As String = dict("Tipo")
            Dim Concepto As String = dict("Concepto")

            Dim TiendaCaja As POSTienda = JsonConvert.DeserializeObject(Of POSTienda)(dict("tiendaCaja").ToString)
            Dim Vendedor As POSVendedor = JsonConvert.DeserializeObject(Of POSVendedor)(dict("Vendedor").ToString)
            Dim Cliente As POSCliente = JsonConvert.DeserializeObject(Of POSCliente)(dict("Cliente").ToString)
            ' Both values are parsed but play no part in what the method stores or prints. The
            ' printed total is summed from the individual amounts instead.
            Dim FormaPagoElegida As Integer = CInt(dict("Declaracion")("formaDePagoElegida").ToString)
            Dim Total As Double = CDbl(dict("Declaracion")("total").ToString)
            Dim ArrayImportes As JArray = JArray.Parse(dict("Declaracion")("importes").ToString)

            Dim ContadorDeImportes As Integer = ArrayImportes.Count

            ' The connection string is chosen per IdClienteSydeRel, so every query below runs
            ' against that client's database.
            Dim CadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            ' Used to turn a culture-formatted Double into SQL decimal syntax. For example, 12.5
            ' rendered as "12,5" under a comma-decimal culture becomes "12.5".
            Const punto As String = "."
            Dim coma As String = ","

            Dim tablaTiendas As DataTable
            Dim tablaEmpresa As DataTable
            Dim tablaDispositivos As DataTable
            Dim CodigoDeClienteDeLaTienda As Integer
            Dim DivisaTienda As String
            Dim SerieFacturas As String
            Dim Serie As String
            Dim tablaClientes As DataTable
            Dim Posicion As Long
            Dim TicketCobroPago As Long
            Dim TicketCobroCliente As Long
            Dim ConceptoId As String
            Dim TipoConcepto As String
            Dim ConceptoFactura As String

            Dim amount As Double
            Dim cabecera_import As String
            Dim cabecera_total As String
            Dim cabecera_vendedor As String
            Dim cabecera_metodo_pago As String
            Dim idioma_pos As String
            Dim tipo_operacion As String
            Dim query As String
            Dim forma_pago As String
            Dim divisa As String
            Dim ConceptoPago As String


            ' These lookups assume the store and company rows exist, because Rows(0) is read
            ' without a count check. A missing row throws and ends in the Catch block.
            tablaTiendas = Aplicacion.ExecuteSQL2DT(CadenaConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & TiendaCaja.NumeroDeTienda)
            tablaEmpresa = Aplicacion.ExecuteSQL2DT(CadenaConexion, "SELECT * FROM Empresa")
            tablaDispositivos = Aplicacion.ExecuteSQL2DT(CadenaConexion, "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & TiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & TiendaCaja.NumeroDeCaja)

            ' Reads the customer code configured for this store and till. When the incoming
            ' customer equals it, the journal rows below leave both customer columns null and use
            ' the store's "Serie" instead of "SerieFacturas".
            CodigoDeClienteDeLaTienda = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & TiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & TiendaCaja.NumeroDeCaja & " AND Clave='Cliente'")

            ' The store's own currency wins, and the company currency is the fallback when the
            ' store column is null.
            If tablaTiendas.Rows(0)("Divisa") IsNot DBNull.Value Then
                DivisaTienda = tablaTiendas.Rows(0)("Divisa")
            Else
                DivisaTienda = tablaEmpresa.Rows(0)("Divisa")
            End If


            If Cliente.CodigoDeCliente <> CodigoDeClienteDeLaTienda Then
                Serie = tablaTiendas.Rows(0)("SerieFacturas")
            Else
                Serie = tablaTiendas.Rows(0)("Serie")
            End If
            ' Movement rows always use the store's invoice series, while journal rows and receipts
            ' use Serie. The two differ only for the store-and-till customer.
            SerieFacturas = tablaTiendas.Rows(0)("SerieFacturas")

            ' Loaded once before the loop. Its CuentaContable feeds every customer movement of a
            ' charge.
            tablaClientes = Aplicacion.ExecuteSQL2DT(CadenaConexion, "SELECT * FROM Clientes WHERE CodigoDeCliente=" & Cliente.CodigoDeCliente)

            ' The tape position, the receipt numbers and every entry's journal row, customer movement and
            ' receipt share one transaction, so a failure on the way leaves none of them stored.
            oConexion = Aplicacion.AbrirConexion(CadenaConexion)
            ' Everything from here to the Commit goes through oConexion and oTransaccion. The
            ' ExecuteScalar calls that take CadenaConexion open their own connection, so their
            ' reads sit outside this transaction.
            oTransaccion = oConexion.BeginTransaction()

            ' Passing the transaction ties the reserved tape position to this batch of rows. Every
            ' journal row written by this call shares the same position.
            Posicion = NuevaPosicionCinta(IdClienteSydeRel, TiendaCaja.NumeroDeTienda, TiendaCaja.NumeroDeCaja, oConexion, oTransaccion)

            'Comprobar forma de pago

            If Tipo.ToUpper = "COBRO" Then
                ' The comparison ignores case. Any Tipo other than "COBRO" is handled as a
                ' payment, which writes only journal rows and no movements or receipts.
                ConceptoId = "CO"
                TipoConcepto = "C"
                ConceptoPago = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='CO'")
            Else
                ConceptoId = "GV1" 'En el caso de Pago usamos el mismo concepto de la Nota de Crº
                TipoConcepto = "P"
                ConceptoPago = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='GV1'")
            End If
            ' The description of concept "NC" labels the customer movements. ConceptoPago labels
            ' the journal rows and the printed receipt.
            ConceptoFactura = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Conceptos WHERE CodigoConcepto='NC'")
            Dim DeclaracionDeImportes As New POSDeclaracionImportes

            ' One pass per entry of Declaracion.importes. Each entry must carry formaDePago.Id,
            ' formaDePago.Nombre and importe, or SelectToken returns Nothing and ToString throws.
            For i As Integer = 0 To ContadorDeImportes - 1

                forma_pago = Replace(ArrayImportes.SelectToken("[" & i & "].formaDePago.Id").ToString, "'", "''")
                ' CDbl parses with the server's current culture, so the decimal separator in
                ' importe must match it.
                amount = CDbl(ArrayImportes.SelectToken("[" & i & "].importe").ToString)
                divisa = ArrayImportes.SelectToken("[" & i & "].formaDePago.Nombre").ToString

                ' Zero amounts are skipped entirely. They get no journal row, no movement and no
                ' receipt, and they are also left off the printed receipt.
                If amount <> 0 Then

                    query = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    query &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    query &= " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                    ' Ticket is inserted as 0 and set to the row's own identity two statements
                    ' later, because the new identity is only known after the insert.
                    query &= " VALUES (" & TiendaCaja.NumeroDeTienda & "," & TiendaCaja.NumeroDeCaja & ",CONVERT(Datetime,'" & FechaHora & "',103),0,"
                    query &= "'" & Replace(ConceptoPago, "'", "''") & "','" & forma_pago & "','" & TipoConcepto & "'," & Replace(amount, coma, punto) & ",'P',"

                    If CodigoDeClienteDeLaTienda = Cliente.CodigoDeCliente Then
                        query &= Vendedor.Vendedor & ",'" & ConceptoId & "',null,'" & DivisaTienda & "',null,"
                    Else
                        query &= Vendedor.Vendedor & ",'" & ConceptoId & "'," & Cliente.CodigoDeCliente & ",'" & DivisaTienda & "'," & Cliente.CodigoDeCliente & ","
                    End If
                    ' Each row is stored as printed, not cancelled, not yet sent to central and
                    ' not on credit, with document format 'T'.
                    query &= "'" & Serie & "',1,0," & Posicion & ",'T',0,0)"

                    ' Appending SELECT scope_identity() to the same batch makes ExecuteScalar
                    ' return the identity just generated. CLng converts it from the decimal SQL
                    ' Server returns.
                    query &= " ;SELECT scope_identity();"

                    TicketCobroPago = CLng(Aplicacion.ExecuteScalar(oConexion, query, oTransaccion))

                    ' The WHERE on Posicion shows the identity is that column, so each ticket
                    ' number equals its own journal row's Posicion.
                    Aplicacion.ExecuteSQL(oConexion, "UPDATE DiarioCaja SET Ticket=" & TicketCobroPago & " WHERE Posicion=" & TicketCobroPago, oTransaccion)

                    'Insertar en MovimientosCliente e insertar en Recibos
                    If Tipo.ToUpper = "COBRO" Then
                        ' Read again on every pass through its own connection. A null flag counts
                        ' as false.
                        Dim InstalacionCentral As Boolean = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT ISNULL(InstalacionCentral,0) FROM Tiendas WHERE NumeroDeTienda=" & TiendaCaja.NumeroDeTienda)
                        Dim Divisa1 As String
                        ' A null company second currency is stored as an empty string in the
                        ' receipt's Divisa2 column.
                        If tablaEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                            Divisa1 = ""
                        Else
                            Divisa1 = tablaEmpresa.Rows(0)("Divisa1")
                        End If

                        ' The movement is a credit ('H') of type 60 with concept 'NC'. Its
                        ' document number is the journal ticket just created, which links it back
                        ' to the cash row.
                        query = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        query &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                        query &= " VALUES (" & Cliente.CodigoDeCliente & ",CONVERT(Datetime,'" & FechaHora & "',103),'" & SerieFacturas & "'," & TicketCobroPago & ","
                        query &= Replace(amount, coma, punto) & ",60,'H','NC','" & Replace(ConceptoFactura, "'", "''") & "',"
                        query &= "1," & TiendaCaja.NumeroDeTienda & ","
                        ' Requires the customer row to exist. A null account is written as SQL
                        ' null rather than an empty string.
                        If tablaClientes.Rows(0)("CuentaContable") IsNot DBNull.Value Then
                            query &= "'" & tablaClientes.Rows(0)("CuentaContable") & "')"
                        Else
                            query &= "null)"
                        End If

                        query &= " ;SELECT scope_identity();"

                        TicketCobroCliente = CLng(Aplicacion.ExecuteScalar(oConexion, query, oTransaccion))

                        ' The prefix is "C" for a central installation and the store number
                        ' otherwise. For example, store 3 and movement 1542 give "3-1542". IIf
                        ' evaluates both branches, and the result is concatenated as text.
                        tipo_operacion = IIf(InstalacionCentral, "C", TiendaCaja.NumeroDeTienda) & "-" & TicketCobroCliente

                        query = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' The voucher is "MC", then the first three characters of SerieFacturas
                        ' padded with zeros, then the last two digits of the server's current
                        ' year, then the movement number left-padded to eight digits. For example,
                        ' series "A" and "3-1542" give "MCA00", the two year digits and
                        ' "00001542". InStr is 1-based, so Substring starts just after the dash.
                        query = String.Format(query, tipo_operacion, "MC" & Left(tablaTiendas.Rows(0)("SerieFacturas") & "000", 3) & Right(Now.Year, 2) & Right("00000000" & tipo_operacion.Substring(InStr(tipo_operacion, "-")), 8), TicketCobroCliente)

                        Aplicacion.ExecuteSQL(oConexion, query, oTransaccion)

                        ' The receipt number is drawn inside the transaction, so a rollback also
                        ' discards the number.
                        Dim NuevoNumeroDeReciboCli As Long = NuevoNumeroRecibo(IdClienteSydeRel, oConexion, oTransaccion)

                        query = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                        query &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                        query &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                        ' Placeholder {1} fills the issue, document and due dates alike. {2}, the
                        ' journal ticket, serves as both the document number and the origin
                        ' document number. {3} fills both Importe and Importe1.
                        query &= " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{1}',103),CONVERT(Datetime,'{1}',103),{3},{4},'{5}',0,{6},'AN','{7}','{8}',"
                        query &= " {3},'{9}',{10},'{11}',{12},{2},'{9}',{13},1)"

                        ' This voucher is built from Serie, not SerieFacturas. For the
                        ' store-and-till customer it can therefore differ from the Justificante
                        ' stored on the matching movement. AñoDocumentoOrigen comes from the
                        ' server clock, not from FechaHora.
                        query = String.Format(query, NuevoNumeroDeReciboCli, FechaHora, TicketCobroPago, Replace(amount, coma, punto), Cliente.CodigoDeCliente,
                                              forma_pago, 60, DivisaTienda, Divisa1, Serie, TiendaCaja.NumeroDeTienda,
                                              "MC" & Left(Serie & "000", 3) & Right(Now.Year, 2) & Right("00000000" & tipo_operacion.Substring(InStr(tipo_operacion, "-")), 8), Now.Year, Vendedor.Vendedor)

                        Aplicacion.ExecuteSQL(oConexion, query, oTransaccion)
                        ' Stores the number just used as the company's last customer receipt
                        ' number. It has no WHERE clause, so it applies to every Empresa row.
                        query = "UPDATE Empresa SET UltimoNumeroReciboCliente=" & NuevoNumeroDeReciboCli
                        Aplicacion.ExecuteSQL(oConexion, query, oTransaccion)

                    End If
                End If
            Next

            ' Commits only after every entry succeeded. The connection is closed at once, and the
            ' rest of the method only reads through CadenaConexion and builds the reply.
            oTransaccion.Commit()
            Aplicacion.CerrarConexion(oConexion)

            ' Spanish labels are the defaults. Any store language code not listed in the Select
            ' Case keeps them.
            Dim lblTexto As String = ""
            If Tipo.ToUpper = "COBRO" Then


                lblTexto = "Cobro"
            Else

                lblTexto = "Pago"
            End If

            cabecera_import = "Importe"
            cabecera_total = "Total"
            cabecera_vendedor = "Empleado"
            cabecera_metodo_pago = "Forma de pago"

            ' Only the store's language column decides the labels. Nothing in the request affects
            ' them.
            idioma_pos = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & TiendaCaja.NumeroDeTienda)


            Select Case idioma_pos
                Case "CA"
                    cabecera_import = "Import"
                    cabecera_total = "Total"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Cobrament"
                    Else

                        lblTexto = "Pagament"
                    End If
                    cabecera_vendedor = "Empleat"
                    cabecera_metodo_pago = "Forma de pagament"
                Case "EN"
                    cabecera_import = "Amount"
                    cabecera_total = "Total"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Charge"
                    Else

                        lblTexto = "Payment"
                    End If

                    cabecera_vendedor = "Employee"
                    cabecera_metodo_pago = "Payment"
                Case "FR"
                    cabecera_import = "Montant"
                    cabecera_total = "Total"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Chargez"
                    Else

                        lblTexto = "Paiement"
                    End If

                    cabecera_vendedor = "Employé"
                    cabecera_metodo_pago = "Paiement"
                Case "PT"
                    cabecera_import = "Quantidade"
                    cabecera_total = "Total"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Cobrar"
                    Else

                        lblTexto = "Pagamento"
                    End If
                    cabecera_vendedor = "Empregado"
                    cabecera_metodo_pago = "Pagamento"
                Case "ZH"
                    cabecera_import = "量 "
                    cabecera_total = "总 "

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "收费"
                    Else

                        lblTexto = "付款"
                    End If
                    cabecera_vendedor = "雇员"
                    cabecera_metodo_pago = "付款"
                Case "IT"
                    cabecera_import = "Importo"
                    cabecera_total = "Totale"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Collezioni"
                    Else

                        lblTexto = "Pagamenti"
                    End If
                    cabecera_vendedor = "Personal"
                    cabecera_metodo_pago = "Modalità di pagamento"
                Case "DE"
                    cabecera_import = "Betrag"
                    cabecera_total = "Gesamtbetrag"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Sammlungen"
                    Else

                        lblTexto = "Zahlungen"
                    End If
                    cabecera_vendedor = "Mitarbeiter"
                    cabecera_metodo_pago = "Zahlungsmethode"
                Case "NL"
                    cabecera_import = "Bedrag"
                    cabecera_total = "Totaal"

                    If Tipo.ToUpper = "COBRO" Then
                        lblTexto = "Verzameling"
                    Else

                        lblTexto = "Betaling"
                    End If
                    cabecera_vendedor = "Werknemer"
                    cabecera_metodo_pago = "Betaling"
            End Select

            ' The HTML receipt is a 275-wide table laid out on an 18-column grid, and every row's
            ' colspans add up to 18.
            Dim ticket As String = "<body>"
            ticket += "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
            ticket += "     <tbody>"

            ' Without a company logo the store name is printed as large text. With one, an image
            ' whose URL comes from ObtenerUrlImagen takes its place.
            If tablaEmpresa.Rows(0)("Logo") Is DBNull.Value Then
                ticket += "        <tr>"
                ticket += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 24pt'>"
                ticket += "              <strong>" & tablaTiendas.Rows(0)("Nombre") & "</strong>"
                ticket += "           </td>"
                ticket += "        </tr>"
            Else
                Dim ruta_imagen As String = ObtenerUrlImagen(IdClienteSydeRel, "Logo", "Empresa", "")
                ticket += "        <tr>"
                ticket += "           <td colspan='18' style='TEXT-ALIGN: center'>"
                ticket += "               <img src=" & ruta_imagen & " alt=" & tablaTiendas.Rows(0)("Nombre") & "/>"
                ticket += "           </td>"
                ticket += "        </tr>"
            End If

            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='18'><span style='TEXT-ALIGN:left;font-size: 10pt;'>" & tablaEmpresa.Rows(0)("Nombre") & " (" & tablaEmpresa.Rows(0)("Nif") & ")<br/>"
            ticket += tablaTiendas.Rows(0)("Domicilio") & "<br/>" & tablaTiendas.Rows(0)("CodigoPostal") & " " & tablaTiendas.Rows(0)("Poblacion") & "<br/>"
            ticket += "Telefono:" & tablaTiendas.Rows(0)("Telefono1") & "<br/></span>"
            ticket += "           </td>"
            ticket += "        </tr>"
            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='5'><span style='font-size: 11pt;'>T" & TiendaCaja.NumeroDeTienda & "C" & TiendaCaja.NumeroDeCaja & "</span></td>"
            ' Uses the company date pattern, or dd/MM/yyyy when it is null, with the time
            ' appended. CDate parses FechaHora with the server's culture, while the inserts parsed
            ' it with style 103.
            Dim formatoFecha As String = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT ISNULL(WFormatoFecha,'dd/MM/yyyy') FROM Empresa") & " HH:mm:ss"
            ticket += "           <td colspan='13' style='TEXT-ALIGN: left;font-size: 11pt'>" & Format(CDate(FechaHora), formatoFecha) & "</td>"

            ticket += "        </tr>"

            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 14pt'>"
            ticket += "              <strong>" & lblTexto.ToUpper & "</strong>"
            ticket += "           </td>"
            ticket += "        </tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='18' style='font-size: 10pt'>" & Cliente.CodigoDeCliente & " " & Cliente.Nombre & "</td>"
            ticket += "        </tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='18' style='font-size: 10pt'>" & ConceptoPago & "</td>"
            ticket += "        </tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='18' style='font-size: 10pt'>" & Concepto & "</td>"
            ticket += "        </tr>"
            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='10' style='font-size: 10pt'><strong>" & cabecera_metodo_pago & "</strong></td>"
            ticket += "           <td colspan='8' style='font-size: 10pt'><strong>" & cabecera_import & "</strong></td>"
            ticket += "        </tr>"

            'Epson
            Dim Bixolon As String = "<s:Envelope xmlns:s='http://schemas.xmlsoap.org/soap/envelope/'>"

            ' The printer version repeats the HTML content as text elements, with "&#10;" as a
            ' line feed and "&#9;" as a tab for column alignment. It is built in parallel so
            ' either form can be returned.
            Bixolon += "  <s:Body>"
            Bixolon += "   <epos-print xmlns='http://www.epson-pos.com/schemas/2011/03/epos-print'>"
            Bixolon += "    <text em='true' dh='true' align='center'>" & tablaTiendas.Rows(0)("Nombre") & "</text><text>&#10;</text><text>&#10;</text>"
            Bixolon += "    <text align='left'></text>"
            Bixolon += "    <command>1B4D01</command>"
            Bixolon += "    <text em='false' dh='false'>" & tablaEmpresa.Rows(0)("Nombre") & " (" & tablaEmpresa.Rows(0)("Nif") & ")" & "</text><text>&#10;</text>"
            Bixolon += "    <text em='false' dh='false'>" & tablaTiendas.Rows(0)("Domicilio") & "</text><text>&#10;</text>"
            Bixolon += "    <text em='false' dh='false'>" & tablaTiendas.Rows(0)("CodigoPostal") & "</text><text>&#10;</text>"
            Bixolon += "    <text em='false' dh='false'>" & tablaTiendas.Rows(0)("Poblacion") & "</text><text>&#10;</text>"
            Bixolon += "    <text em='false' dh='false'>" & tablaTiendas.Rows(0)("Telefono1") & "</text><text>&#10;</text><text>&#10;</text>"
            Bixolon += "    <text font='font_a'>T" & TiendaCaja.NumeroDeTienda & "C" & TiendaCaja.NumeroDeCaja & "</text>"
            Bixolon += "    <text>&#9;" & Format(CDate(FechaHora), formatoFecha) & "</text><text>&#10;</text><text>&#10;</text>"
            Bixolon += "    <text em='true' dh='true' align='center'>" & lblTexto.ToUpper & "</text><text>&#10;</text><text>&#10;</text>"
            Bixolon += "    <text em='false'>" & Cliente.CodigoDeCliente & " " & Cliente.Nombre & "</text>"
            Bixolon += "    <text>&#10;</text>"
            Bixolon += "    <text>" & ConceptoPago & "</text>"
            Bixolon += "    <text>&#10;</text>"
            Bixolon += "    <text>" & Concepto & "</text>"
            Bixolon += "    <text em='false'>&#10;</text>"
            Bixolon += "    <text em='true'>" & cabecera_metodo_pago & "</text>"
            Bixolon += "    <text em='true'>&#9;&#9;" & cabecera_import & "</text>"
            Bixolon += "    <text em='false'>&#10;</text>"

            ' The printed total is the sum of the nonzero amounts in the array. The Declaracion
            ' total sent by the client is not used.
            Dim IMPORTE_TOTAL_COBRO As Double = 0

            'Comprobar formaspago
            For i As Integer = 0 To ContadorDeImportes - 1

                ' This second pass only renders the amounts already stored. The payment method
                ' name and the unformatted amount of each entry fill one receipt row.
                forma_pago = ArrayImportes.SelectToken("[" & i & "].formaDePago.Id").ToString
                amount = CDbl(ArrayImportes.SelectToken("[" & i & "].importe").ToString)
                divisa = ArrayImportes.SelectToken("[" & i & "].formaDePago.Nombre").ToString

                If amount <> 0 Then
                    ticket += "     <tr>"
                    ticket += "        <td colspan='9' style='font-size: 10pt'>" & divisa & "</td>"
                    ticket += "        <td colspan='9' style='font-size: 10pt'>" & amount & "</td>"
                    ticket += "     </tr>"

                    Bixolon += "    <text>" & divisa & "</text>"
                    Bixolon += "    <text>&#9;" & amount & "</text>"
                    Bixolon += "    <text>&#10;</text>"

                    IMPORTE_TOTAL_COBRO = IMPORTE_TOTAL_COBRO + amount
                End If

            Next

            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr>"
            ticket += "           <td colspan='9' style='font-size: 10pt'><strong>" & cabecera_total.ToUpper & "</strong></td>"
            ' The HTML total is written with default Double formatting. Only the printer version
            ' applies the company's decimal setting.
            ticket += "           <td colspan='9' style='font-size: 10pt'><strong>" & IMPORTE_TOTAL_COBRO & "</strong></td>"
            ticket += "        </tr>"
            ticket += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            ticket += "        <tr >"
            ticket += "           <td colspan='5' style='font-size: 10pt'>" & cabecera_vendedor & ":</td>"
            ticket += "           <td colspan='13' style='font-size: 10pt'>" & Vendedor.Nombre & "</td>"
            ticket += "        </tr>"
            ticket += "     </tbody>"
            ticket += "  </table>"
            ticket += "</body>"


            'Epson
            Bixolon += "    <text>&#10;</text>"
            Bixolon += "    <text>" & cabecera_total.ToUpper & "</text>"
            ' The format string is "n" followed by the company's decimal count. For example, 2
            ' turns 1234.5 into "1,234.50" under an English culture.
            Bixolon += "    <text font='font_a' em='true'>&#9;&#9; " & Format(IMPORTE_TOTAL_COBRO, "n" & tablaEmpresa.Rows(0)("DecimalesImporte")) & "</text>"
            Bixolon += "    <text em='false'>&#10;</text>"
            Bixolon += "    <text align='left'>&#10;</text>"
            Bixolon += "    <text>" & cabecera_vendedor & ":</text>"
            Bixolon += "    <text>&#9;" & Vendedor.Nombre & "</text>"
            Bixolon += "    <text>&#10;</text>"
            Bixolon += "    <text>&#10;</text>"
            Bixolon += "    <text>&#10;</text><text>&#10;</text><text>&#10;</text><text>&#10;</text>"
            Bixolon += "    <cut/>"
            Bixolon += "    <command>1B700064FA</command>"
            Bixolon += "    </epos-print>"
            Bixolon += "  </s:Body>"
            Bixolon += "</s:Envelope>"

            Dim ticket_prew As String

            ' Only the first peripheral row of the till is checked. When both its type and port
            ' are "I", the printer markup is returned along with its NombreWin; otherwise the HTML
            ' is returned with an empty printer name.
            If tablaDispositivos IsNot Nothing AndAlso tablaDispositivos.Rows.Count > 0 AndAlso tablaDispositivos.Rows(0)("TipoPeriferico") = "I" AndAlso tablaDispositivos.Rows(0)("TipoPuerto") = "I" Then
                ' Serializing a string yields a quoted, escaped JSON string literal. That is why
                ' it can be spliced directly after "Ticket": below.
                ticket_prew = JsonConvert.SerializeObject(Bixolon, New IHtmlStringConverter())

                Json += """EpsonTMi"":" & JsonConvert.SerializeObject(tablaDispositivos.Rows(0)("NombreWin")) & ","
            Else
                ticket_prew = JsonConvert.SerializeObject(ticket, New IHtmlStringConverter())
                Json += """EpsonTMi"":"""","


            End If

            ' The reply has two properties: the printer name, empty when HTML is returned, and the
            ' receipt markup as a string.
            Json += """Ticket"":" & ticket_prew & "}"

            ' Clearing first discards anything already buffered, so the body holds only this JSON.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(Json)

        Catch ex As Exception
            ' The nested Try swallows rollback errors. This covers failures before
            ' BeginTransaction, when oTransaccion is Nothing, and failures after the Commit, when
            ' the stored rows stay committed even though the client receives an error.
            Try
                oTransaccion.Rollback()
            Catch
            End Try
            Aplicacion.CerrarConexion(oConexion)
            Context.Response.Clear()
            ' On failure the body is the bare exception message rather than a JSON object, so
            ' callers must tell the two kinds of reply apart.
            Context.Response.Write(ex.Message)
        End Try


    End Sub

End Class
