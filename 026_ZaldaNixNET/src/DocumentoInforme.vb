' Wraps a Crystal Reports document loaded from a report file and takes it through three stages:
' loading in the constructor, data binding in Generar, and output through Imprimir or ExportToRPT.
' The data source kind chosen at construction decides how GenerarDatos binds data. A SQL database
' report gets logon data on every table of the report and its subreports, then parameter values
' and a record selection formula. An XML file report gets the file as every table's location, then
' the same parameters and selection. A DataSet report only has the DataSet handed to the report
' and its subreports. ActivarFormulasInforme separately fills named formula fields with fixed
' label texts and with company data read from the Empresa table.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO


''' <summary>
''' One instance serves one report file and must be released by calling Dispose explicitly, since
''' the class does not implement IDisposable. rptDocument stays Nothing when the file was missing,
''' and ActivarFormulasInforme and ExportToRPT check for that before using it.
''' </summary>
Public Class DocumentoInforme
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Parameter values keyed by report parameter field name; SetParameters applies only the first
    ''' value stored under each key.
    ''' </summary>
    Private oParameters As New System.Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Set only when the constructor found and loaded the file, so a non-empty value means a report
    ''' is loaded.
    ''' </summary>
    Private strReportDocumentFileName As String = ""
    Private strReportDocumentDisplayText As String = ""
    ''' <summary>
    ''' Empty means the report keeps the selection formula saved in the file.
    ''' </summary>
    Private strRecordSelection As String = ""
    ''' <summary>
    ''' Fixed by the constructor; it picks the binding branch in both GenerarDatos and ApplyLogon.
    ''' </summary>
    Private enmDataSourceType As DataSourceType
    ''' <summary>
    ''' Built from the Aplicacion settings by the parameterless Generar and assigned to every table
    ''' in the SQL branch of ApplyLogon, so it has to exist before GenerarDatos runs for a
    ''' SQLDatabase report.
    ''' </summary>
    Private ci As ConnectionInfo
    Private dsDataSet As System.Data.DataSet = Nothing
    ''' <summary>
    ''' Path given to every report table as its location in the XMLFile branch of ApplyLogon.
    ''' </summary>
    Private strXMLFile As String = ""

    ''' <summary>
    ''' None skips all binding in GenerarDatos; SQLDatabase and XMLFile go through Logon, parameters
    ''' and record selection; DataSet only sets data sources on the report and its subreports.
    ''' </summary>
    Public Enum DataSourceType
        None
        DataSet
        XMLFile
        SQLDatabase
    End Enum

#Region "Properties"

    ''' <summary>
    ''' Nothing when the report file did not exist at construction.
    ''' </summary>
    Public ReadOnly Property ReportDocument() As ReportDocument
        Get
            Return rptDocument
        End Get
    End Property


    Public ReadOnly Property ReportDocumentFileName() As String
        Get
            Return strReportDocumentFileName
        End Get
    End Property

    Public Property ReportDocumentDisplayText() As String
        Get
            Return strReportDocumentDisplayText
        End Get
        Set(ByVal Value As String)
            strReportDocumentDisplayText = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting replaces the whole collection, so values added earlier to the old collection are no
    ''' longer applied.
    ''' </summary>
    Public Property Parameters() As System.Collections.Specialized.NameValueCollection
        Get
            Return oParameters
        End Get

        Set(ByVal Value As System.Collections.Specialized.NameValueCollection)
            oParameters = Value
        End Set
    End Property

    Public Property RecordSelection() As String
        Get
            Return strRecordSelection
        End Get
        Set(ByVal Value As String)
            strRecordSelection = Value
        End Set
    End Property

    Public Property DataSetReport() As System.Data.DataSet
        Get
            Return dsDataSet
        End Get
        Set(ByVal Value As System.Data.DataSet)
            dsDataSet = Value
        End Set
    End Property

    Public Property XMLFile() As String
        Get
            Return strXMLFile
        End Get
        Set(ByVal Value As String)
            strXMLFile = Value
        End Set
    End Property

#End Region

#Region "Procedimientos"

    ''' <summary>
    ''' Loads the report and points it at the printer returned by Printer.GetDefault, which is the
    ''' printer Imprimir later uses. When the file does not exist, only a message box is shown:
    ''' nothing is thrown, and rptDocument and the file name keep their default values.
    ''' </summary>
    Public Sub New(ByVal strReportDocumentFile As String, ByVal intDataSourceType As DataSourceType)
        enmDataSourceType = intDataSourceType

        Select Case intDataSourceType
            Case DataSourceType.DataSet

            Case DataSourceType.XMLFile

            Case DataSourceType.SQLDatabase

        End Select

        If File.Exists(strReportDocumentFile) Then
            rptDocument = New ReportDocument
            rptDocument.Load(strReportDocumentFile, OpenReportMethod.OpenReportByDefault)
            rptDocument.PrintOptions.PrinterName = Printer.GetDefault()

            strReportDocumentFileName = strReportDocumentFile
        Else
            MsgBox("No existe el documento: " & strReportDocumentFile, MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Releases the loaded report. When no report was loaded, it only clears ci.
    ''' </summary>
    Public Sub Dispose()
        ci = Nothing
        If rptDocument IsNot Nothing Then rptDocument.Dispose()
    End Sub

    ''' <summary>
    ''' Writes sValor as the formula text. String formulas need a quoted literal, so the value is
    ''' wrapped in single quotes with inner quotes doubled: it's becomes 'it''s'. Other value types
    ''' take the text unchanged, so a number field given 2 gets the formula 2. Check validates the
    ''' new text; on failure the error is shown, but the text stays assigned.
    ''' </summary>
    Private Sub SetValorFormula(ByVal oFormula As FormulaFieldDefinition, ByVal sValor As String)
        Dim ValueType As CrystalDecisions.Shared.FieldValueType
        Dim sError As String = ""

        ValueType = oFormula.ValueType
        If ValueType = CrystalDecisions.Shared.FieldValueType.StringField Then
            oFormula.Text = "'" & Replace(sValor, "'", "''") & "'"
        Else
            oFormula.Text = sValor
        End If

        If oFormula.Check(sError) = False Then MsgBox(sError)

    End Sub

    ''' <summary>
    ''' Fills the formula fields of oReport by formula name, or those of this instance's report when
    ''' no report is passed. Company fields come from the first row of the Empresa table, read
    ''' through a connection that is opened here and closed as soon as the query returns. Every
    ''' other listed name gets a fixed label text, and names not listed are left untouched. Each
    ''' call runs the query again.
    ''' </summary>
    Public Sub ActivarFormulasDocumento(Optional ByVal oReport As ReportDocument = Nothing)
        Dim dt As DataTable

        Dim cnn As System.Data.SqlClient.SqlConnection
        Dim oFormula As FormulaFieldDefinition
        Dim sText As String
        ' Uses the server, database, user and password from the Aplicacion settings with SQL
        ' Server login.
        Dim sConexion As String = "Initial Catalog=" & Aplicacion.BaseDatos & ";Data Source=" & Aplicacion.Servidor & ";User Id=" & Aplicacion.Usuario & ";Pwd=" & Aplicacion.Password

        cnn = New System.Data.SqlClient.SqlConnection()
        cnn.ConnectionString = sConexion
        ' Opened before On Error Resume Next, so a failed connection raises an exception to the
        ' caller.
        cnn.Open()

        ' From here on, a failing statement is skipped and execution goes on with the next one. If
        ' the query fails, dt stays Nothing and every company-based formula is skipped while label
        ' formulas are still set. If Empresa has no rows, dt.Rows(0) throws and those same company
        ' formulas keep their old text.
        On Error Resume Next

        dt = Aplicacion.EjecutarDT("SELECT * FROM Empresa", cnn)

        cnn.Close()

        If oReport Is Nothing Then oReport = ReportDocument
        For Each oFormula In oReport.DataDefinition.FormulaFields
            Select Case oFormula.Name
                Case "NombreEmpresa"
                    ' The column value is converted to String on the call, so a string formula
                    ' field receives it quoted by SetValorFormula.
                    SetValorFormula(oFormula, dt.Rows(0)("Nombre"))

                ' Both spellings are listed so that either naming in a report matches. For a
                ' company named Alfa, the text starts with "ALFA   " followed by address, postcode
                ' and town, NIF, phone and fax, each ended by " - ", and then the mercantile
                ' registry text, or nothing when that column is NULL.
                Case "Dades_empresa", "Dades_Empresa"
                    sText = ""
                    sText = sText & dt.Rows(0)("Nombre").ToUpper & "   "
                    sText = sText & dt.Rows(0)("Domicilio") & " - "
                    sText = sText & dt.Rows(0)("CodigoPostal") & " " & dt.Rows(0)("Poblacion") & " - "
                    sText = sText & "NIF:  " & dt.Rows(0)("Nif") & " - "
                    sText = sText & "Telefono:  " & dt.Rows(0)("Telefono1") & " - "
                    sText = sText & "Fax:  " & dt.Rows(0)("Fax") & " - "
                    ' IIf evaluates both branches, which only reads the same column twice here.
                    sText = sText + IIf(dt.Rows(0)("RegistroMercantil") Is System.DBNull.Value, "", dt.Rows(0)("RegistroMercantil"))
                    SetValorFormula(oFormula, sText)

                Case "Origen"
                    SetValorFormula(oFormula, "Datos de envío:")

                Case "TextoPagina"
                    SetValorFormula(oFormula, "Pagina")

                Case "TextoDe", "TextoDel"
                    SetValorFormula(oFormula, "De")

                Case "TextoPag"
                    SetValorFormula(oFormula, "Pag")

                Case "TextoMoneda"
                    SetValorFormula(oFormula, "Moneda")

                Case "CabeceraCantidad"
                    SetValorFormula(oFormula, "Cantidad")

                Case "DesgloseMonetario"
                    SetValorFormula(oFormula, "Monedas")

                Case "CabeceraCodigoArticulo"
                    SetValorFormula(oFormula, "Codigo De Articulo")

                Case "CabeceraDescripcion"
                    SetValorFormula(oFormula, "Descripcion")

                Case "CabeceraImporte"
                    SetValorFormula(oFormula, "Importe")

                Case "CabeceraPrecioAnterior"
                    SetValorFormula(oFormula, "Precio Anterior")

                Case "CabeceraPuntos"
                    SetValorFormula(oFormula, "Puntos")

                Case "CabeceraDesdeCantidad"
                    SetValorFormula(oFormula, "Desde Cantidad")

                Case "CabeceraCantidadRegalo"
                    SetValorFormula(oFormula, "Cantidad Regalo")

                Case "DescuentosPromociones"
                    SetValorFormula(oFormula, "Dto. Promociones")

                Case "SobreVentas"
                    SetValorFormula(oFormula, "S/Ventas")

                Case "OperacionesVendedor"
                    SetValorFormula(oFormula, "Operaciones por Vendedor")

                Case "TextoTemporada"
                    SetValorFormula(oFormula, "Temporada")

                Case "Asunto"
                    SetValorFormula(oFormula, "Asunto")

                Case "Tarifa"
                    SetValorFormula(oFormula, "Tarifa")

                Case "CabeceraPrecioVenta"
                    SetValorFormula(oFormula, "Precio Venta")

                Case "CabeceraDto"
                    SetValorFormula(oFormula, "Dto")

                Case "TextoTotalDe"
                    SetValorFormula(oFormula, "Total de")

                Case "TextoCantidadPorModelo"
                    SetValorFormula(oFormula, "Cantidad: ")

                Case "TextoTotalModelos"
                    SetValorFormula(oFormula, "Total Unidades: ")

                Case "TextoCantidadModelos"
                    SetValorFormula(oFormula, "Nº Lineas: ")

                Case "TextoACuenta"
                    SetValorFormula(oFormula, "A Cuenta")

                Case "TextoAgencia"
                    SetValorFormula(oFormula, "Agencia Transporte: ")

                Case "TextoBaseImponible", "BaseImponible"
                    SetValorFormula(oFormula, "Base Imponible")

                Case "TextoCif"
                    SetValorFormula(oFormula, "CIF")

                Case "TextoCuotaIVA", "CuotaIva"
                    SetValorFormula(oFormula, "Cuota Iva")

                Case "TextoCuotaRE", "CuotaRe"
                    SetValorFormula(oFormula, "Cuota Recargo")

                Case "TextoDebidos"
                    SetValorFormula(oFormula, "Debidos")

                Case "TextoDtoPP"
                    SetValorFormula(oFormula, "DtoPP")

                Case "TextoFecha"
                    SetValorFormula(oFormula, "Fecha")

                Case "TextoFechaEntrega"
                    SetValorFormula(oFormula, "Fecha entrega")

                Case "TextoDtos"
                    SetValorFormula(oFormula, "Dtos")

                Case "TextoFormaPago"
                    SetValorFormula(oFormula, "Forma de Pago")

                Case "TextoImporte"
                    SetValorFormula(oFormula, "Importe")

                Case "TextoImprimirConversionDirecta"
                    SetValorFormula(oFormula, "Si")

                Case "TextoNCliente"
                    SetValorFormula(oFormula, "Nº Cliente")

                Case "Cliente", "Client"
                    SetValorFormula(oFormula, "Cliente")

                Case "TextoNumero"
                    SetValorFormula(oFormula, "Número")

                Case "TextoPagados"
                    SetValorFormula(oFormula, "Pagados")

                Case "TextoPedidoN"
                    SetValorFormula(oFormula, "Nº Pedido")

                Case "Pedido"
                    SetValorFormula(oFormula, "Pedido")

                Case "TextoPorIVA"
                    SetValorFormula(oFormula, "%Iva")

                Case "TextoPortes"
                    SetValorFormula(oFormula, "Portes")

                Case "TextoSuPedido"
                    SetValorFormula(oFormula, "Su Pedido")

                Case "TextoTotal"
                    SetValorFormula(oFormula, "Total")

                Case "TextoTotalBruto"
                    SetValorFormula(oFormula, "Total Bruto")

                Case "TextoProveedor"
                    SetValorFormula(oFormula, "Proveedor: ")

                Case "TextoRef"
                    SetValorFormula(oFormula, "Referencia")

                Case "TextoBultos"
                    SetValorFormula(oFormula, "Bultos")

                Case "TextoCCC"
                    SetValorFormula(oFormula, "CCC")

                Case "TextoCopia"
                    SetValorFormula(oFormula, "Copia")

                Case "TextoDestinatario"
                    SetValorFormula(oFormula, "Destinatario")

                Case "TextoRemite"
                    SetValorFormula(oFormula, "Remite")

                Case "TextoEntidad"
                    SetValorFormula(oFormula, "Entidad:  ")

                Case "TextoKilos"
                    SetValorFormula(oFormula, "Kilos")

                Case "TextoAlbaran"
                    SetValorFormula(oFormula, "Albaran")

                Case "TextoPorRE"
                    SetValorFormula(oFormula, "Recargo")

                Case "TextoVencimiento"
                    SetValorFormula(oFormula, "Vencimiento")

                Case "TextoFamilia"
                    SetValorFormula(oFormula, "Familia")

                Case "TextoSubFamilia"
                    SetValorFormula(oFormula, "Subfamilia")

                Case "TextoFabricante"
                    SetValorFormula(oFormula, "Fabricante")

                Case "TextoMarca"
                    SetValorFormula(oFormula, "Marca")

                Case "TextoVendedor", "Vendedor"
                    SetValorFormula(oFormula, "Vendedor")

                Case "Precio"
                    SetValorFormula(oFormula, "Precio")

                Case "Mesa"
                    SetValorFormula(oFormula, "Mesa")

                Case "Comensales"
                    SetValorFormula(oFormula, "Comensales")

                ' The decimal counts pass through as raw text, so in numeric formula fields they
                ' become number formulas rather than quoted strings.
                Case "DecimalesPrecio"
                    SetValorFormula(oFormula, dt.Rows(0)("DecimalesPrecio"))

                Case "DecimalesCantidad"
                    SetValorFormula(oFormula, dt.Rows(0)("DecimalesCantidad"))

                Case "DecimalesImporte"
                    SetValorFormula(oFormula, dt.Rows(0)("DecimalesImporte"))

                Case "Para"
                    SetValorFormula(oFormula, "Para")

                Case "De"
                    SetValorFormula(oFormula, "De")

                Case "IvaIncluido"
                    SetValorFormula(oFormula, "Iva Incluido")

                Case "TextoCambio"
                    SetValorFormula(oFormula, "Cambio")

                Case "Ticket"
                    SetValorFormula(oFormula, "Ticket")

                Case "Factura"
                    SetValorFormula(oFormula, "Factura")

                Case "TicketRegalo"
                    SetValorFormula(oFormula, "Ticket regalo")

                Case "DatosEnvio"
                    SetValorFormula(oFormula, "Datos Envio")

                Case "Albaran"
                    SetValorFormula(oFormula, "Albaran Cliente")

                Case "AlbaranTraspaso"
                    SetValorFormula(oFormula, "Albaran Traspaso")

                Case "Cobro"
                    SetValorFormula(oFormula, "Cobro")

                Case "InicioDia"
                    SetValorFormula(oFormula, "Inicio de dia")

                Case "SalidaFondos"
                    SetValorFormula(oFormula, "Salida de fondos")

                Case "ArqueoDeclaracion", "Declaracion"
                    SetValorFormula(oFormula, "Declaracion")

                Case "ArqueoSalida"
                    SetValorFormula(oFormula, "Salida")

                Case "Pagos"
                    SetValorFormula(oFormula, "Pago")

                Case "Saldo"
                    SetValorFormula(oFormula, "Saldo")

                Case "Inicial"
                    SetValorFormula(oFormula, "Inicial")

                Case "Final"
                    SetValorFormula(oFormula, "Final")

                Case "ResumenFP"
                    SetValorFormula(oFormula, "Resumen Forma Pago")

                Case "CierreDia"
                    SetValorFormula(oFormula, "Cierre Dia")

                Case "OperacionesConcepto"
                    SetValorFormula(oFormula, "Operaciones Por Concepto")

                Case "Operacion"
                    SetValorFormula(oFormula, "Operacion")

                Case "Familia"
                    SetValorFormula(oFormula, "Familia")

                Case "CantidadServida"
                    SetValorFormula(oFormula, "Cantidad Servida")

                Case "CantidadPendiente"
                    SetValorFormula(oFormula, "Cantidad Pendiente")

                Case "TextoPendiente"
                    SetValorFormula(oFormula, "Pendiente")

                Case "Unidades"
                    SetValorFormula(oFormula, "Unidades")

                Case "OperacionesFamilia"
                    SetValorFormula(oFormula, "Operaciones por Familia")

                Case "Tipo"
                    SetValorFormula(oFormula, "Tipo")

                Case "Concepto"
                    SetValorFormula(oFormula, "Concepto")

                Case "SalidaFondos"
                    SetValorFormula(oFormula, "Salida De Fondos")

                Case "Ingresar"
                    SetValorFormula(oFormula, "Ingresar")

                Case "FechaFinal"
                    SetValorFormula(oFormula, "Fecha Final")

                Case "FechaInicial"
                    SetValorFormula(oFormula, "Fecha Inicial")

                Case "DiarioResumen"
                    SetValorFormula(oFormula, "Diario resumen")

                Case "DiarioDetalle"
                    SetValorFormula(oFormula, "Diario detalle")

                Case "Devoluciones"
                    SetValorFormula(oFormula, "Devoluciones")

                Case "Tienda"
                    SetValorFormula(oFormula, "Tienda")

                Case "Caja"
                    SetValorFormula(oFormula, "Caja")

                Case "TextoEntrada"
                    SetValorFormula(oFormula, "Entrada")

                Case "TextoSalida"
                    SetValorFormula(oFormula, "Salida")

                Case "Operaciones"
                    SetValorFormula(oFormula, "Operaciones")

                Case "Anulaciones"
                    SetValorFormula(oFormula, "Anulaciones")

                Case "TituloIngresos"
                    SetValorFormula(oFormula, "Ingresos Y Pagos")

                Case "TextoIngreso"
                    SetValorFormula(oFormula, "Ingresos")

                Case "TextoPagos"
                    SetValorFormula(oFormula, "Pagos")

                Case "TextoVentas"
                    SetValorFormula(oFormula, "Ventas")

                Case "TextoVentaIva"
                    SetValorFormula(oFormula, "Ventas Iva Incluido")

                Case "TextoSuperavit"
                    SetValorFormula(oFormula, "Superavit")

                Case "TextoDeficit"
                    SetValorFormula(oFormula, "Deficit")

                Case "TextoTOperaciones"
                    SetValorFormula(oFormula, "Total Operaciones")

                Case "TextoTAnulaciones"
                    SetValorFormula(oFormula, "Total Anulaciones")


                Case "TextoAperturasCajon"
                    SetValorFormula(oFormula, "Aperturas cajón")

                Case "TextoIva"
                    SetValorFormula(oFormula, "Iva")

                Case "ImporteIva"
                    SetValorFormula(oFormula, "Importe Iva")

                Case "ImporteTotal"
                    SetValorFormula(oFormula, "Importe Total")

                Case "CabeceraFecha"
                    SetValorFormula(oFormula, "Fecha")

                Case "CabeceraAccion"
                    SetValorFormula(oFormula, "Acción")

                Case "CabeceraTabla"
                    SetValorFormula(oFormula, "Tabla")

                Case "CabeceraCodigo"
                    SetValorFormula(oFormula, "Código")

                Case "CabeceraUsurarioVG"
                    SetValorFormula(oFormula, "Usuario")

                Case "CabeceraPC"
                    SetValorFormula(oFormula, "PC")

                Case "CabeceraUsurarioRed"
                    SetValorFormula(oFormula, "Usu. Red")

                Case "CabeceraVersion"
                    SetValorFormula(oFormula, "Versión")

                Case "TextoFiltro"
                    SetValorFormula(oFormula, "Filtro:")

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Fills formulas in every subreport found among the main report's objects, then in the main
    ''' report itself. Each ActivarFormulasDocumento call opens its own connection and reads Empresa
    ''' again, so a report with two subreports queries it three times. Does nothing when no report
    ''' was loaded.
    ''' </summary>
    Public Sub ActivarFormulasInforme()

        If ReportDocument Is Nothing Then Exit Sub

        For Each oObjeto As ReportObject In ReportDocument.ReportDefinition.ReportObjects
            If oObjeto.Kind = ReportObjectKind.SubreportObject Then
                Dim oSubReporte As SubreportObject = CType(oObjeto, SubreportObject)
                ' OpenSubreport returns the subreport's own document, whose FormulaFields
                ' collection is separate from the main report's.
                Dim oSubReport As ReportDocument = ReportDocument.OpenSubreport(oSubReporte.SubreportName)
                ActivarFormulasDocumento(oSubReport)
            End If
        Next

        ActivarFormulasDocumento()
    End Sub

    ''' <summary>
    ''' Applies logon data to the main report and then to each subreport. It returns False at the
    ''' first document whose ApplyLogon fails, which leaves the later subreports unconfigured.
    ''' </summary>
    Private Function Logon(ByVal cr As ReportDocument) As Boolean
        Dim obj As ReportObject

        If Not ApplyLogon(cr) Then Return False

        For Each obj In cr.ReportDefinition.ReportObjects
            If obj.Kind = ReportObjectKind.SubreportObject Then
                Dim soDef As SubreportObject = CType(obj, SubreportObject)

                If Not ApplyLogon(cr.OpenSubreport(soDef.SubreportName)) Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Binds one report document to its data according to enmDataSourceType. It returns False only
    ''' from the SQL branch, when a table fails its connectivity test; the other branches return
    ''' True, and None does nothing.
    ''' </summary>
    Private Function ApplyLogon(ByVal cr As ReportDocument) As Boolean
        '// Aqui cambio a la ubicacion del servidor de base de datos
        '// en tiempo de ejecucion. De esta manera cuando se dise admos
        '// un reporte, el usuario se puede conectar a una BD para
        '// el diseo del reporte. Luego al ejecutar el reporte podemos
        '// asignar dinamicamente el servidor para efectos de ejecucion
        '// obviamente la base de datos debera existir en ambas
        '// bases de datos.

        Dim table As CrystalDecisions.CrystalReports.Engine.Table = Nothing

        Select Case enmDataSourceType

            Case DataSourceType.SQLDatabase
                For Each table In cr.Database.Tables
                    ' The table's LogOnInfo is changed and written back with ApplyLogOnInfo, which
                    ' is how the runtime server and credentials in ci reach the table.
                    Dim tableLogonInfo As CrystalDecisions.Shared.TableLogOnInfo = table.LogOnInfo
                    tableLogonInfo.ConnectionInfo = ci 'ci es de tipo ConnectionInfo 
                    table.ApplyLogOnInfo(tableLogonInfo)

                    Try
                        If table.TestConnectivity Then     '//then prueba para ver si hay conectividad con la base de datos en tiempo de ejecucion
                            ' Strips every qualifier up to the last dot, so the table is looked up
                            ' by its bare name on the runtime server: Ventas.dbo.Clientes becomes
                            ' Clientes. A dot at position 0 does not trigger the strip.
                            If table.Location.IndexOf(".") > 0 Then
                                table.Location = table.Location.Substring(table.Location.LastIndexOf(".") + 1)
                            Else
                                table.Location = table.Location
                            End If
                        Else
                            ' Stops at the first unreachable table, leaving the tables after it
                            ' without the new logon data.
                            Return False
                        End If
                    Catch ex As Exception
                        ' An exception from the test or from the location change is only shown;
                        ' the loop moves on to the next table, and the method can still return
                        ' True.
                        MsgBox(ex.Message, MsgBoxStyle.Information)
                    End Try
                Next


            Case DataSourceType.DataSet
                cr.SetDataSource(dsDataSet)

            Case DataSourceType.XMLFile
                ' The report file name is non-empty only when the constructor loaded the file; in
                ' that case every table's location becomes the XML path.
                If strReportDocumentFileName.Length > 0 Then
                    For Each table In cr.Database.Tables
                        table.Location = strXMLFile
                    Next
                End If

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Applies each entry of oParameters as a single discrete value to the report parameter of the
    ''' same name. Only the first value under a key is used: after Add("Desde","1") and
    ''' Add("Desde","5"), GetValues returns 1 and 5, and only 1 is applied. A key with no matching
    ''' parameter, or a value the parameter rejects, throws inside the Try and is skipped without
    ''' notice.
    ''' </summary>
    Private Sub SetParameters()
        Dim currentParameterValues As ParameterValues
        Dim parameterDiscreteVal As ParameterDiscreteValue
        Dim k As Integer


        'Se asignan los valores enviados
        For k = 0 To oParameters.Count - 1
            Try
                currentParameterValues = New ParameterValues
                parameterDiscreteVal = New ParameterDiscreteValue
                parameterDiscreteVal.Value = oParameters.GetValues(k)(0)
                currentParameterValues.Add(parameterDiscreteVal)

                rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(k)).ApplyCurrentValues(currentParameterValues)

            Catch ex As Exception
            End Try
        Next

        ' A second pass repeats the same assignments with the same silent error handling.
        For k = 0 To oParameters.Count - 1
            Try
                currentParameterValues = New ParameterValues
                parameterDiscreteVal = New ParameterDiscreteValue
                parameterDiscreteVal.Value = oParameters.GetValues(k)(0)
                currentParameterValues.Add(parameterDiscreteVal)

                rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(k)).ApplyCurrentValues(currentParameterValues)

            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' An empty string keeps the selection formula saved in the report.
    ''' </summary>
    Private Sub SetRecordSelection()
        If strRecordSelection.Length > 0 Then rptDocument.RecordSelectionFormula = strRecordSelection
    End Sub

    ''' <summary>
    ''' Binds data for the chosen source and reports failure as False. SQLDatabase and XMLFile
    ''' reports get logon, parameters and record selection in that order, and return False with no
    ''' message when Logon fails. DataSet reports only get their data source. Any exception,
    ''' including one from a report that was never loaded, is shown and turns the result into False.
    ''' </summary>
    Private Function GenerarDatos() As Boolean
        Dim vResult As Boolean = True

        Try
            If enmDataSourceType <> DataSourceType.None And enmDataSourceType <> DataSourceType.DataSet Then
                If Not Logon(rptDocument) Then Return False
                SetParameters()
                SetRecordSelection()
            End If

            ' Parameters and record selection are not applied on this path, so values set in
            ' Parameters or RecordSelection have no effect on DataSet reports.
            If enmDataSourceType = DataSourceType.DataSet Then
                rptDocument.SetDataSource(DataSetReport)

                ' Subreports are searched section by section here, and each one receives the whole
                ' DataSet, the same as the main report.
                For Each oSeccion As Section In rptDocument.ReportDefinition.Sections
                    For Each oObj As ReportObject In oSeccion.ReportObjects
                        If oObj.Kind = ReportObjectKind.SubreportObject Then
                            Dim oSubReporte As SubreportObject = CType(oObj, SubreportObject)
                            Dim rptSubList As ReportDocument = oSubReporte.OpenSubreport(oSubReporte.SubreportName)
                            rptSubList.SetDataSource(DataSetReport)
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            vResult = False
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Aplicacion.Traducir("Aviso"))

        End Try

        Return vResult
    End Function

    ''' <summary>
    ''' Stores the DataSet and returns whether binding succeeded. No ConnectionInfo is built,
    ''' because the DataSet path does not use it.
    ''' </summary>
    Public Function Generar(ByVal dsDataSetParam As DataSet) As Boolean
        Dim vResult As Boolean

        DataSetReport = dsDataSetParam
        vResult = GenerarDatos()

        Return vResult

    End Function

    ''' <summary>
    ''' The parameter shadows the field of the same name, so the value is stored through the XMLFile
    ''' property. This overload returns no success flag.
    ''' </summary>
    Public Sub Generar(ByVal strXMLFile As String)
        XMLFile = strXMLFile
        Generar()
    End Sub

    ''' <summary>
    ''' Builds the ConnectionInfo from the Aplicacion settings before GenerarDatos runs, because the
    ''' SQL branch of ApplyLogon assigns ci to every table. The success flag from GenerarDatos is
    ''' discarded, so callers cannot tell whether binding worked.
    ''' </summary>
    Public Sub Generar()
        ci = New ConnectionInfo
        ci.ServerName = Aplicacion.Servidor
        ci.DatabaseName = Aplicacion.BaseDatos
        ci.UserID = Aplicacion.Usuario
        ci.Password = Aplicacion.Password

        GenerarDatos()
    End Sub

    ''' <summary>
    ''' Prints to the printer set in the constructor, uncollated; start and end page 0 mean every
    ''' page is printed. Errors, including a report that was never loaded, are shown in a message
    ''' box instead of being raised.
    ''' </summary>
    Public Sub Imprimir(ByVal NumeroDeCopias As Integer)

        Try
            rptDocument.PrintToPrinter(NumeroDeCopias, False, 0, 0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, Aplicacion.Traducir("Aviso"))
        End Try

    End Sub

    ''' <summary>
    ''' Saves the report in Crystal Reports format to the disk file FileName. Any error is shown
    ''' with a "Creando rpt" prefix.
    ''' </summary>
    Public Sub ExportToRPT(ByVal FileName As String)
        Try
            If rptDocument Is Nothing Then
                Exit Sub
            End If

            Dim crExportOptions As ExportOptions
            Dim crDiskFileDestinationOptions As CrystalDecisions.Shared.DiskFileDestinationOptions
            crExportOptions = _
                rptDocument.ExportOptions
            With crExportOptions
                .ExportFormatType = _
                    CrystalDecisions.Shared.ExportFormatType.CrystalReport
                .ExportDestinationType = _
                    CrystalDecisions.Shared.ExportDestinationType.DiskFile
                .DestinationOptions = _
                    New CrystalDecisions.Shared.DiskFileDestinationOptions()
            End With
            crDiskFileDestinationOptions = _
                New CrystalDecisions.Shared.DiskFileDestinationOptions()
            ' The file name is set on the options object that was just assigned to ExportOptions,
            ' reached again through the report.
            CType(rptDocument.ExportOptions.DestinationOptions, CrystalDecisions.Shared.DiskFileDestinationOptions).DiskFileName = FileName

            rptDocument.Export()
        Catch ex As Exception
            MsgBox("Creando rpt: " + ex.Message)
        End Try
    End Sub
#End Region

End Class
