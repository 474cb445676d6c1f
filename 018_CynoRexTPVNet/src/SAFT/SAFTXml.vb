' Builds a tax audit XML export of one store till's sales over a date range and saves it to disk.
' CrearXML reads the store and company rows already loaded by the application. It queries the
' Estadisticas sales table several times for the same store, till and date window, appending each
' section to one growing string: the header, then customers, products and the tax table, then
' every sales document with its lines and totals. The tax table pass must run before the
' documents, because it records which rate types map to the NOR, INT and RED codes that the lines
' then reuse. The finished string is parsed into an XmlDocument and written to a timestamped file.
Namespace SAFT
''' <summary>
''' Every member is Shared, so the class is used without instances and all callers in the process
''' share one copy of each stored value.
''' </summary>
Public Class SAFTXml

#Region "Declaraciones"
    ''' <summary>
    ''' Backing fields for the shared properties below, one per property; being Shared, each holds a
    ''' single value for the whole application rather than one per caller.
    ''' </summary>
    Private Shared sNComercio As String
    Private Shared sTCOD As String
    Private Shared sFecha As String
    Private Shared sHora As String
    Private Shared sNAutorizacion As String
    Private Shared sNOperacion As String
    Private Shared dblImporte As Double
    Private Shared sRespuestaHost As String
    Private Shared sTarjetaOculto As String
    Private Shared sFechaCaducidad As String
    Private Shared sTipoTransaccion As String
    Private Shared sModoAutorizacion As String
    Private Shared sModoEntrada As String
    Private Shared sPedirFirma As String
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Each property reads or writes its backing field directly with no validation, so a value set
    ''' anywhere stays visible to every later reader until it is overwritten.
    ''' </summary>
    Public Shared Property NComercio() As String
        Get
            Return sNComercio
        End Get
        Set(ByVal value As String)
            sNComercio = value
        End Set
    End Property

    Public Shared Property TCOD() As String
        Get
            Return sTCOD
        End Get
        Set(ByVal value As String)
            sTCOD = value
        End Set
    End Property

    Public Shared Property Fecha() As String
        Get
            Return sFecha
        End Get
        Set(ByVal value As String)
            sFecha = value
        End Set
    End Property

    Public Shared Property Hora() As String
        Get
            Return sHora
        End Get
        Set(ByVal value As String)
            sHora = value
        End Set
    End Property

    Public Shared Property NAutorizacion() As String
        Get
            Return sNAutorizacion
        End Get
        Set(ByVal value As String)
            sNAutorizacion = value
        End Set
    End Property

    Public Shared Property NOperacion() As String
        Get
            Return sNOperacion
        End Get
        Set(ByVal value As String)
            sNOperacion = value
        End Set
    End Property

    Public Shared Property Importe() As Double
        Get
            Return dblImporte
        End Get
        Set(ByVal value As Double)
            dblImporte = value
        End Set
    End Property

    Public Shared Property RespuestaHost() As String
        Get
            Return sRespuestaHost
        End Get
        Set(ByVal value As String)
            sRespuestaHost = value
        End Set
    End Property

    Public Shared Property TarjetaOculto() As String
        Get
            Return sTarjetaOculto
        End Get
        Set(ByVal value As String)
            sTarjetaOculto = value
        End Set
    End Property

    Public Shared Property FechaCaducidad() As String
        Get
            Return sFechaCaducidad
        End Get
        Set(ByVal value As String)
            sFechaCaducidad = value
        End Set
    End Property

    Public Shared Property TipoTransaccion() As String
        Get
            Return sTipoTransaccion
        End Get
        Set(ByVal value As String)
            sTipoTransaccion = value
        End Set
    End Property

    Public Shared Property ModoAutorizacion() As String
        Get
            Return sModoAutorizacion
        End Get
        Set(ByVal value As String)
            sModoAutorizacion = value
        End Set
    End Property

    Public Shared Property ModoEntrada() As String
        Get
            Return sModoEntrada
        End Get
        Set(ByVal value As String)
            sModoEntrada = value
        End Set
    End Property

    Public Shared Property PedirFirma() As String
        Get
            Return sPedirFirma
        End Get
        Set(ByVal value As String)
            sPedirFirma = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Both dates bound every query inclusively, turned into start-of-day and end-of-day strings by
    ''' the helpers, so a one-day export passes the same date twice; results are filtered to the
    ''' current Aplicacion store and till numbers.
    ''' </summary>
    Public Shared Sub CrearXML(ByVal tFechaInicio As Date, ByVal tFechaFin As Date)
        ' Any exception, from a query, a missing row or a type conversion, lands in the empty
        ' catch at the end, so the method returns without writing a file and the caller gets no
        ' sign of it.
        Try
            Dim dblTotal As Double
            Dim dblImporteIva As Double
            Dim dttTiendaCliente As DataTable
            Dim dttArticuloClienteIva As DataTable
            Dim dttIvaEstadisticas As DataTable
            Dim dttFacturaTicket As DataTable
            Dim dttTotalTk As DataTable
            Dim dttTotalFc As DataTable
            Dim i As Integer
            Dim j As Integer
            Dim sSqlQuery As String
            ' These hold the Tipo keys of the highest, second and third tax rates found in the
            ' period; they stay empty when fewer rates exist.
            Dim sIvaNormal As String = ""
            Dim sIvaIntermedio As String = ""
            Dim sIvaReducido As String = ""
            Dim doccXML As Xml.XmlDocument
            Dim strXMLDoc As String
            Dim strXMLDocString As String
            ' The declared encoding is the one XmlDocument.Save later uses to write the file.
            strXMLDoc = "<?xml version='1.0' encoding='windows-1252'?>"
            strXMLDoc += "<AuditFile xmlns='urn:OECD:StandardAuditFile-Tax:PT_1.03_01' xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xsi:schemaLocation='urn:OECD:StandardAuditFile-Tax:PT_1.03_01 SAF-T-PT.XSD' xmlns:doc='urn:schemas-basda-org:schema-extensions:documentation'>"
            strXMLDoc += "<Header>"
            strXMLDoc += "  <AuditFileVersion>1.03_01</AuditFileVersion>"
            ' Rows(0) requires the store table to hold at least one row; CompanyID joins the store
            ' name and tax number with a single space.
            strXMLDoc += "  <CompanyID>" & Aplicacion.dttTienda.Rows(0).Item("Nombre") & " " & Aplicacion.dttTienda.Rows(0).Item("Cif") & "</CompanyID>"
            strXMLDoc += "  <TaxRegistrationNumber>" & Aplicacion.dttTienda.Rows(0).Item("Cif") & "</TaxRegistrationNumber>"
            strXMLDoc += "  <TaxAccountingBasis>F</TaxAccountingBasis>"
            strXMLDoc += "  <CompanyName>" & Aplicacion.dttTienda.Rows(0).Item("Nombre") & "</CompanyName>"
            strXMLDoc += "  <BusinessName>" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre") & "</BusinessName>"
            strXMLDoc += "  <CompanyAddress>"
            strXMLDoc += "     <BuildingNumber></BuildingNumber>"
            strXMLDoc += "     <StreetName></StreetName>"
            strXMLDoc += "     <AddressDetails>" & Aplicacion.dttTienda.Rows(0).Item("Domicilio") & "</AddressDetails>"
            strXMLDoc += "     <City>" & Aplicacion.dttTienda.Rows(0).Item("Poblacion") & "</City>"
            ' Mid keeps at most the first 8 characters of the postal code, so a longer stored
            ' value is cut.
            strXMLDoc += "     <PostalCode>" & Mid(Aplicacion.dttTienda.Rows(0).Item("CodigoPostal"), 1, 8) & "</PostalCode>"
            strXMLDoc += "     <Region></Region>"
            strXMLDoc += "     <Country>PT</Country>"
            strXMLDoc += "  </CompanyAddress>"
            ' FiscalYear comes from the start date alone, so a range crossing a year boundary
            ' still reports the start year.
            strXMLDoc += "  <FiscalYear>" & tFechaInicio.Year.ToString & "</FiscalYear>"
            strXMLDoc += "  <StartDate>" & Format(tFechaInicio, "yyyy-MM-dd") & "</StartDate>"
            strXMLDoc += "  <EndDate>" & Format(tFechaFin, "yyyy-MM-dd") & "</EndDate>"
            strXMLDoc += "  <CurrencyCode>EUR</CurrencyCode>"
            strXMLDoc += "  <DateCreated>" & Now.Date.ToString("yyyy-MM-dd") & "</DateCreated>"
            strXMLDoc += "  <TaxEntity>Global</TaxEntity>"
            strXMLDoc += "  <ProductCompanyTaxID>123456789</ProductCompanyTaxID>"
            strXMLDoc += "  <SoftwareCertificateNumber>0</SoftwareCertificateNumber>"
            strXMLDoc += "  <ProductID>GarsadexTpvNet/TelviZa</ProductID>"
            strXMLDoc += "  <ProductVersion>" & ComprobarVersiones.Version() & "</ProductVersion>"
            strXMLDoc += "  <Fax></Fax>"
            strXMLDoc += "  <Email></Email>"
            strXMLDoc += "  <Website></Website>"
            strXMLDoc += "</Header>"

            strXMLDoc += "<MasterFiles>"
            ' Selects the full customer record for each customer with at least one sales row in
            ' the window; GROUP BY in the inner query makes each customer appear once even with
            ' many sales.
            sSqlQuery = "SELECT * FROM Clientes INNER JOIN ("
            sSqlQuery += "SELECT CodigoDeCliente FROM Estadisticas"
            ' Style 103 makes SQL Server read the string as day/month/year, so the helper output
            ' must use that order or the window shifts or the conversion fails.
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " GROUP BY CodigoDeCliente) E ON Clientes.CodigoDeCliente=E.CodigoDeCliente"
            dttTiendaCliente = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)

            ' Zero matching customers gives an empty loop, and MasterFiles then carries no
            ' Customer element at all.
            For i = 0 To dttTiendaCliente.Rows.Count - 1
                strXMLDoc += "  <Customer>"
                strXMLDoc += "     <CustomerID>" & dttTiendaCliente.Rows(i).Item("CodigoDeCliente") & "</CustomerID>"
                strXMLDoc += "     <AccountID>Desconhecido</AccountID>"
                strXMLDoc += "     <CustomerTaxID>" & dttTiendaCliente.Rows(i).Item("CIF") & "</CustomerTaxID>"
                strXMLDoc += "     <CompanyName>" & dttTiendaCliente.Rows(i).Item("Nombre") & "</CompanyName>"
                strXMLDoc += "     <BillingAddress>"
                strXMLDoc += "        <AddressDetail>" & dttTiendaCliente.Rows(i).Item("Domicilio") & "</AddressDetail>"
                strXMLDoc += "        <City>" & dttTiendaCliente.Rows(i).Item("Poblacion") & "</City>"
                strXMLDoc += "        <PostalCode>" & dttTiendaCliente.Rows(i).Item("CodigoPostal") & "</PostalCode>"
                strXMLDoc += "        <Country>" & dttTiendaCliente.Rows(i).Item("Pais") & "</Country>"
                strXMLDoc += "     </BillingAddress>"
                strXMLDoc += "     <SelfBillingIndicator>0</SelfBillingIndicator>"
                strXMLDoc += "  </Customer>"
            Next
            ' Same pattern as the customer query, yielding each article sold in the window exactly
            ' once with its full Articulos row.
            sSqlQuery = "SELECT * FROM Articulos INNER JOIN ("
            sSqlQuery += "SELECT CodigoDeArticulo FROM Estadisticas"
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " GROUP BY CodigoDeArticulo) E ON Articulos.CodigoDeArticulo=E.CodigoDeArticulo"
            dttArticuloClienteIva = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)
            For i = 0 To dttArticuloClienteIva.Rows.Count - 1
                strXMLDoc += "  <Product>"
                strXMLDoc += "     <ProductType>P</ProductType>"
                strXMLDoc += "     <ProductCode>" & dttArticuloClienteIva.Rows(i).Item("CodigoDeArticulo") & "</ProductCode>"
                strXMLDoc += "     <ProductGroup>" & dttArticuloClienteIva.Rows(i).Item("Familia") & "</ProductGroup>"
                strXMLDoc += "     <ProductDescription>" & dttArticuloClienteIva.Rows(i).Item("Descripcion") & "</ProductDescription>"
                ' OrElse stops before the string comparison when the barcode is DBNull; that
                ' comparison is never evaluated on DBNull. Missing or blank barcodes fall back to
                ' the article code.
                If dttArticuloClienteIva.Rows(i).Item("CodigoBarras_ean13") Is DBNull.Value OrElse dttArticuloClienteIva.Rows(i).Item("CodigoBarras_ean13") = "" Then
                    strXMLDoc += "     <ProductNumberCode>" & dttArticuloClienteIva.Rows(i).Item("CodigoDeArticulo") & "</ProductNumberCode>"
                Else
                    strXMLDoc += "     <ProductNumberCode>" & dttArticuloClienteIva.Rows(i).Item("CodigoBarras_ean13") & "</ProductNumberCode>"
                End If
                strXMLDoc += "  </Product>"
            Next
            sIvaNormal = ""
            sIvaIntermedio = ""
            sIvaReducido = ""
            ' Collects each tax type used in the period with its rate, sorted highest rate first
            ' so that position in the result decides the code given below.
            sSqlQuery = "SELECT * FROM IvaEmpresa INNER JOIN ("
            sSqlQuery += "SELECT TipoIva FROM Estadisticas"
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " GROUP BY TipoIva) E ON IvaEmpresa.Tipo=E.TipoIva ORDER BY Valor DESC"
            dttIvaEstadisticas = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)
            strXMLDoc += "  <TaxTable>"
            For i = 0 To dttIvaEstadisticas.Rows.Count - 1
                strXMLDoc += "     <TaxTableEntry>"
                strXMLDoc += "        <TaxType>IVA</TaxType>"
                strXMLDoc += "        <TaxCountryRegion>PT</TaxCountryRegion>"
                ' Row position picks the code: with rates 23, 13 and 6 found, the 23 row becomes
                ' NOR, 13 becomes INT and 6 becomes RED, and each Tipo is remembered for matching
                ' lines later. A fourth row or more still gets an entry, but without a TaxCode.
                Select Case i
                    Case 0
                        strXMLDoc += "        <TaxCode>NOR</TaxCode>"
                        sIvaNormal = dttIvaEstadisticas.Rows(i).Item("Tipo")
                    Case 1
                        strXMLDoc += "        <TaxCode>INT</TaxCode>"
                        sIvaIntermedio = dttIvaEstadisticas.Rows(i).Item("Tipo")
                    Case 2
                        strXMLDoc += "        <TaxCode>RED</TaxCode>"
                        sIvaReducido = dttIvaEstadisticas.Rows(i).Item("Tipo")
                End Select
                strXMLDoc += "        <Description>" & dttIvaEstadisticas.Rows(i).Item("Tipo") & "</Description>"
                ' The rate's text form may use a comma as decimal separator under the current
                ' culture; swapping it for a dot gives XML-style decimals, so 23,5 becomes 23.5.
                strXMLDoc += "        <TaxPercentage>" & Replace(dttIvaEstadisticas.Rows(i).Item("Valor"), ",", ".") & "</TaxPercentage>"
                strXMLDoc += "     </TaxTableEntry>"
            Next
            strXMLDoc += "  </TaxTable>"
            strXMLDoc += "</MasterFiles>"

            ' One row per distinct document, identified by date, store, till, customer, number,
            ' seller, type and series; if lines of one document differ in customer or seller, they
            ' come back as separate rows.
            sSqlQuery = "SELECT FechaFactura,NumeroDetienda,NumeroDeCaja,CodigoDeCliente,NumeroDeFactura, SUM(Cantidad) as CantidadT, SUM(ImporteFactura) as ImporteFacturaT,"
            sSqlQuery += " SUM(ImporteIva) as ImporteIvaT, Vendedor,TipoDocumento,Serie FROM Estadisticas"
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " GROUP BY FechaFactura,NumeroDetienda,NumeroDeCaja,CodigoDeCliente,NumeroDeFactura,Vendedor,TipoDocumento,Serie"
            dttFacturaTicket = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)

            'Sumamos los tickets
            sSqlQuery = " SELECT  SUM(ImporteFactura) + SUM(ImporteIva)as Total FROM Estadisticas"
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " AND TipoDocumento='TK'"
            dttTotalTk = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)

            'Sumamos las facturas
            sSqlQuery = " SELECT  SUM(ImporteFactura) + SUM(ImporteIva)as Total FROM Estadisticas"
            sSqlQuery += " WHERE FechaFactura >= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2StartDateTime(tFechaInicio) & "',103) AND "
            sSqlQuery += " FechaFactura <= CONVERT(Datetime, '" & TelviZa.Helpers.DateTime.Date2EndDateTime(tFechaFin) & "',103)"
            sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
            sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
            sSqlQuery += " AND TipoDocumento='FC'"
            dttTotalFc = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)

            strXMLDoc += "<SourceDocuments>"
            strXMLDoc += "   <SalesInvoices>"
            ' The entry count is the number of grouped documents, tickets and invoices together.
            strXMLDoc += "      <NumberOfEntries>" & dttFacturaTicket.Rows.Count.ToString & "</NumberOfEntries>"
            ' SUM over no matching rows returns NULL, and converting that DBNull to text fails, so
            ' a period without tickets or without invoices ends in the catch with no file.
            strXMLDoc += "      <TotalDebit>" & Replace(dttTotalTk.Rows(0).Item("Total"), ",", ".") & "</TotalDebit>"
            strXMLDoc += "      <TotalCredit>" & Replace(dttTotalFc.Rows(0).Item("Total"), ",", ".") & "</TotalCredit>"
            ' Each document gets its own Invoice element, and its lines are fetched again from
            ' Estadisticas inside the loop.
            For i = 0 To dttFacturaTicket.Rows.Count - 1
                ' Reset per document so the totals below cover only this document's lines.
                dblTotal = 0
                dblImporteIva = 0
                strXMLDoc += "      <Invoice>"
                ' Invoices print as type, series, number and year, so series A, number 15 gives FC
                ' A-15/ followed by the year; tickets add the store and till, giving TK T1C2 A-15/
                ' and the year for store 1, till 2.
                If dttFacturaTicket.Rows(i).Item("TipoDocumento") = "FC" Then
                    strXMLDoc += "      <InvoiceNo>" & dttFacturaTicket.Rows(i).Item("TipoDocumento") & " " & dttFacturaTicket.Rows(i).Item("Serie") & "-" & dttFacturaTicket.Rows(i).Item("NumeroDeFactura") & "/" & CDate(dttFacturaTicket.Rows(i).Item("FechaFactura")).Year & "</InvoiceNo>"
                Else
                    strXMLDoc += "      <InvoiceNo>" & dttFacturaTicket.Rows(i).Item("TipoDocumento") & " T" & dttFacturaTicket.Rows(i).Item("NumeroDeTienda") & "C" & dttFacturaTicket.Rows(i).Item("NumeroDeCaja") & " " & dttFacturaTicket.Rows(i).Item("Serie") & "-" & dttFacturaTicket.Rows(i).Item("NumeroDeFactura") & "/" & CDate(dttFacturaTicket.Rows(i).Item("FechaFactura")).Year & "</InvoiceNo>"
                End If
                strXMLDoc += "         <DocumentStatus>"
                ' Only FC documents get status F; any other type gets N. The same FC test later
                ' chooses FT or TV as the invoice type.
                If dttFacturaTicket.Rows(i).Item("TipoDocumento") = "FC" Then
                    strXMLDoc += "         <InvoiceStatus>F</InvoiceStatus>"
                Else
                    strXMLDoc += "         <InvoiceStatus>N</InvoiceStatus>"
                End If
                strXMLDoc += "            <InvoiceStatusDate>" & Format(CDate(dttFacturaTicket.Rows(i).Item("FechaFactura")), "yyyy-MM-ddTHH:mm:ss") & "</InvoiceStatusDate>"
                strXMLDoc += "            <SourceID>" & dttFacturaTicket.Rows(i).Item("Vendedor") & "</SourceID>"
                strXMLDoc += "            <SourceBilling>P</SourceBilling>"
                strXMLDoc += "         </DocumentStatus>"
                strXMLDoc += "         <Hash>0</Hash>"
                strXMLDoc += "         <InvoiceDate>" & Format(CDate(dttFacturaTicket.Rows(i).Item("FechaFactura")), "yyyy-MM-ddTHH:mm:ss") & "</InvoiceDate>"
                If dttFacturaTicket.Rows(i).Item("TipoDocumento") = "FC" Then
                    strXMLDoc += "            <InvoiceType>FT</InvoiceType>"
                Else
                    strXMLDoc += "            <InvoiceType>TV</InvoiceType>"
                End If
                strXMLDoc += "            <SpecialRegimes>"
                strXMLDoc += "               <SelfBillingIndicator>0</SelfBillingIndicator>"
                strXMLDoc += "               <CashVATSchemeIndicator>0</CashVATSchemeIndicator>"
                strXMLDoc += "               <ThirdPartiesBillingIndicator>0</ThirdPartiesBillingIndicator>"
                strXMLDoc += "            </SpecialRegimes>"
                strXMLDoc += "            <SourceID>" & dttFacturaTicket.Rows(i).Item("Vendedor") & "</SourceID>"
                strXMLDoc += "            <SystemEntryDate>" & Format(CDate(dttFacturaTicket.Rows(i).Item("FechaFactura")), "yyyy-MM-ddTHH:mm:ss") & "</SystemEntryDate>"
                strXMLDoc += "            <CustomerID>" & dttFacturaTicket.Rows(i).Item("CodigoDeCliente") & "</CustomerID>"
                ' Quotes in series and type are doubled so that the values stay inside the N'...'
                ' string literals.
                sSqlQuery = "SELECT * FROM Estadisticas WHERE NumeroDeFactura=" & dttFacturaTicket.Rows(i).Item("NumeroDeFactura") & " AND Serie=N'" & Replace(dttFacturaTicket.Rows(i).Item("Serie"), "'", "''") & "'"
                ' The date is inserted in its default text form and read back with style 103, so
                ' the current culture must print day/month/year for the lines to match their
                ' document.
                sSqlQuery += " AND FechaFactura=CONVERT(Datetime,'" & dttFacturaTicket.Rows(i).Item("FechaFactura") & "',103) AND TipoDocumento=N'" & Replace(dttFacturaTicket.Rows(i).Item("TipoDocumento"), "'", "''") & "'"
                sSqlQuery += " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                sSqlQuery += " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                dttArticuloClienteIva = VGSQL.ExecuteSQL2DT(sSqlQuery, False, True)
                ' LineNumber counts from 1 within each document, in whatever order the query
                ' returns the rows.
                For j = 0 To dttArticuloClienteIva.Rows.Count - 1
                    strXMLDoc += "            <Line>"
                    strXMLDoc += "               <LineNumber>" & (j + 1) & "</LineNumber>"
                    strXMLDoc += "               <ProductCode>" & dttArticuloClienteIva.Rows(j).Item("CodigoDeArticulo") & "</ProductCode>"
                    ' The description is looked up with a separate scalar query per element, so
                    ' each line runs two extra queries for the same article.
                    strXMLDoc += "               <ProductDescription>" & VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttArticuloClienteIva.Rows(j).Item("CodigoDeArticulo"), "'", "''") & "'", True) & "</ProductDescription>"
                    strXMLDoc += "               <Quantity>" & dttArticuloClienteIva.Rows(j).Item("Cantidad") & "</Quantity>"
                    strXMLDoc += "               <UnitOfMeasure>Un</UnitOfMeasure>"
                    ' Unit price is the line amount divided by its quantity and then rounded, so
                    ' 10 over 4 units gives 2.5.
                    strXMLDoc += "               <UnitPrice>" & Replace(Venta.RedondearDecimalesImporte(dttArticuloClienteIva.Rows(j).Item("ImporteFactura") / dttArticuloClienteIva.Rows(j).Item("Cantidad"), -1), ",", ".") & "</UnitPrice>"
                    strXMLDoc += "               <TaxPointDate>" & Format(CDate(dttArticuloClienteIva.Rows(j).Item("FechaFactura")), "yyyy-MM-ddTHH:mm:ss") & "</TaxPointDate>"
                    strXMLDoc += "               <Description>" & VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttArticuloClienteIva.Rows(j).Item("CodigoDeArticulo"), "'", "''") & "'", True) & "</Description>"
                    ' FC lines report their amount as credit and every other type as debit,
                    ' matching how TotalCredit and TotalDebit were summed by type.
                    If dttArticuloClienteIva.Rows(j).Item("TipoDocumento") = "FC" Then
                        strXMLDoc += "               <DebitAmount>0</DebitAmount>"
                        strXMLDoc += "               <CreditAmount>" & Replace(Venta.RedondearDecimalesImporte(dttArticuloClienteIva.Rows(j).Item("ImporteFactura"), -1), ",", ".") & "</CreditAmount>"
                    Else
                        strXMLDoc += "               <DebitAmount>" & Replace(Venta.RedondearDecimalesImporte(dttArticuloClienteIva.Rows(j).Item("ImporteFactura"), -1), ",", ".") & "</DebitAmount>"
                        strXMLDoc += "               <CreditAmount>0</CreditAmount>"
                    End If
                    strXMLDoc += "               <Tax>"
                    strXMLDoc += "                  <TaxType>IVA</TaxType>"
                    strXMLDoc += "                  <TaxCountryRegion>PT</TaxCountryRegion>"
                    ' Each line's TipoIva is compared with the three remembered types; a type
                    ' outside the top three produces no TaxCode element.
                    If dttArticuloClienteIva.Rows(j).Item("TipoIva") = sIvaNormal Then
                        strXMLDoc += "                  <TaxCode>NOR</TaxCode>"
                    End If
                    If dttArticuloClienteIva.Rows(j).Item("TipoIva") = sIvaIntermedio Then
                        strXMLDoc += "                  <TaxCode>INT</TaxCode>"
                    End If
                    If dttArticuloClienteIva.Rows(j).Item("TipoIva") = sIvaReducido Then
                        strXMLDoc += "                  <TaxCode>RED</TaxCode>"
                    End If
                    strXMLDoc += "                  <TaxPercentage>" & Replace(dttArticuloClienteIva.Rows(j).Item("PorcentajeIva"), ",", ".") & "</TaxPercentage>"
                    strXMLDoc += "               </Tax>"
                    ' Gross is amount plus tax, grossed up by the discount and then reduced by
                    ' itself to leave the discount value: gross 90 with PorDescuento 10 gives 100
                    ' * 90 / 90 = 100, and 100 minus 90 = 10.
                    strXMLDoc += "               <SettlementAmount>" & Replace(Venta.RedondearDecimalesImporte(((100 * (dttArticuloClienteIva.Rows(j).Item("ImporteFactura") + dttArticuloClienteIva.Rows(j).Item("ImporteIva"))) / (100 - dttArticuloClienteIva.Rows(j).Item("PorDescuento"))) - (dttArticuloClienteIva.Rows(j).Item("ImporteFactura") + dttArticuloClienteIva.Rows(j).Item("ImporteIva")), -1), ",", ".") & "</SettlementAmount>"
                    strXMLDoc += "            </Line>"
                    ' The totals add the raw line values rather than the rounded ones printed
                    ' above, so the document totals can differ from the sum of the printed lines.
                    dblTotal += dttArticuloClienteIva.Rows(j).Item("ImporteFactura")
                    dblImporteIva += dttArticuloClienteIva.Rows(j).Item("ImporteIva")
                Next
                strXMLDoc += "            <DocumentTotals>"
                ' Lines of 10 + 2.3 and 5 + 1.15 give TaxPayable 3.45, NetTotal 15 and GrossTotal
                ' 18.45; the comma swap again turns culture decimals into dots.
                strXMLDoc += "               <TaxPayable>" & Replace(dblImporteIva, ",", ".") & "</TaxPayable>"
                strXMLDoc += "               <NetTotal>" & Replace(dblTotal, ",", ".") & "</NetTotal>"
                strXMLDoc += "               <GrossTotal>" & Replace((dblImporteIva + dblTotal), ",", ".") & "</GrossTotal>"
                strXMLDoc += "            </DocumentTotals>"
                strXMLDoc += "      </Invoice>"
            Next
            strXMLDoc += "   </SalesInvoices>"
            strXMLDoc += "</SourceDocuments>"
            strXMLDoc += "</AuditFile>"
            ' Strips any empty default-namespace attribute text from the assembled string before
            ' it is parsed.
            strXMLDocString = strXMLDoc.ToString.Replace(" xmlns=""""", "")
            doccXML = New Xml.XmlDocument()
            ' LoadXml parses the whole string, and database text is inserted unchanged, so a value
            ' containing & or < makes it throw and the export ends in the catch.
            doccXML.LoadXml(strXMLDocString)
            ' The file name is the current date and time in its culture text form with slashes,
            ' colons and spaces removed, so two exports within the same second share a name; the
            ' target folder must already exist for Save to succeed.
            doccXML.Save("D:\FiscalidadPortugal\Datos\SAFT_" & Replace(Replace(Replace(Now.ToString, "/", ""), ":", ""), " ", "") & ".xml")
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
