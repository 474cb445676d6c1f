' Wraps one Crystal Reports report file from loading to output. The constructor loads the file and
' picks a printer. ActivarFormulasInforme fills the named label formulas of the main report and
' its subreports, using text from CadenaTraducidaT and the first row of the company table. A
' Generar overload stores a DataSet, an XML path or connection details and then binds data, logs
' on tables, and applies parameters and record selection according to the source type fixed at
' construction. Imprimir or ExportToRPT then produce output, and Dispose releases the document, so
' calls are expected in that order.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraEditors


''' <summary>
''' Holds one loaded ReportDocument from construction until Dispose, and every other member reads or
''' changes that same document. The fields below are the state shared between the Generar overloads,
''' ApplyLogon, SetParameters and SetRecordSelection.
''' </summary>
Public Class DocumentoInforme

#Region " Enumerations "
    ''' <summary>
    ''' Chooses how data reaches the report. None skips all data setup. DataSet binds dsDataSet to
    ''' the report and its subreports. XMLFile points every table at strXMLFile. SQLDatabase logs
    ''' every table on with ci. XMLFile and SQLDatabase also apply parameters and record selection.
    ''' </summary>
    Public Enum DataSourceType
        None = 0
        DataSet = 1
        XMLFile = 2
        SQLDatabase = 3
    End Enum

#End Region

#Region " Private Members "
    ''' <summary>
    ''' Stays Nothing when the constructor finds no file. Members that check for Nothing then do
    ''' nothing; otherwise Dispose releases it.
    ''' </summary>
    Private rptDocument As ReportDocument
    ''' <summary>
    ''' Each key is a report parameter name, and SetParameters sends only the first value stored
    ''' under a key.
    ''' </summary>
    Private oParameters As New Specialized.NameValueCollection
    ''' <summary>
    ''' Set only after the file was found and loaded, so it stays empty when the constructor exits
    ''' early. ApplyLogon checks its length before retargeting XML tables.
    ''' </summary>
    Private strReportDocumentFileName As String = ""
    Private strReportDocumentDisplayText As String = ""
    ''' <summary>
    ''' An empty value leaves the selection formula saved in the report file in place.
    ''' </summary>
    Private strRecordSelection As String = ""
    ''' <summary>
    ''' Set once by the constructor and changed by no member afterwards, so every Generar call takes
    ''' the same branch in Generar and ApplyLogon.
    ''' </summary>
    Private enmDataSourceType As DataSourceType
    ''' <summary>
    ''' Filled only by the ConnectionParams overload of Generar and applied to each table in the
    ''' SQLDatabase branch of ApplyLogon. Without that overload it is still Nothing when logon runs.
    ''' </summary>
    Private ci As ConnectionInfo
    ''' <summary>
    ''' Bound to the main report and to every subreport when the source type is DataSet;
    ''' Generar(DataSet) replaces it just before binding.
    ''' </summary>
    Private dsDataSet As DataSet = Nothing
    ''' <summary>
    ''' Becomes the Location of every table in the XMLFile branch of ApplyLogon.
    ''' </summary>
    Private strXMLFile As String = ""
#End Region

#Region " Propiedades Publicas "
    ''' <summary>
    ''' Exposes the loaded document itself, so callers can change it directly; it returns Nothing
    ''' when the constructor found no file.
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
    ''' Replacing the collection discards any values already added. It must not be Nothing when
    ''' Generar runs, because SetParameters reads its Count outside its Try blocks. The error then
    ''' reaches Generar's handler, which returns False.
    ''' </summary>
    Public Property Parameters() As Specialized.NameValueCollection
        Get
            Return oParameters
        End Get
        Set(ByVal Value As Specialized.NameValueCollection)
            oParameters = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed unchanged to the report's RecordSelectionFormula, so it must be written in Crystal
    ''' formula syntax.
    ''' </summary>
    Public Property RecordSelection() As String
        Get
            Return strRecordSelection
        End Get
        Set(ByVal Value As String)
            strRecordSelection = Value
        End Set
    End Property

    Public Property DataSetReport() As DataSet
        Get
            Return dsDataSet
        End Get
        Set(ByVal Value As DataSet)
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

#Region " Public Functions "

    ''' <summary>
    ''' Loads the report file and picks a printer. The source type is stored first, so it is set
    ''' even when the file is missing. When dttTPVPeriferico is Nothing or has no rows, the value
    ''' from Printer.GetDefault is used; otherwise the NombreWin column of its first row names the
    ''' printer.
    ''' </summary>
    Sub New(ByVal strReportDocumentFile As String, ByVal intDataSourceType As DataSourceType, ByVal dttTPVPeriferico As DataTable)
        enmDataSourceType = intDataSourceType
        Select Case intDataSourceType
            Case DataSourceType.DataSet
            Case DataSourceType.XMLFile
            Case DataSourceType.SQLDatabase
        End Select

        ' A missing file shows an error and leaves rptDocument Nothing and the file name empty.
        ' The object still exists, and a later Imprimir fails inside its own Try and shows its
        ' printer message.
        If Not (System.IO.File.Exists(strReportDocumentFile)) Then
            XtraMessageBox.Show(CadenaTraducida("VisorInforme", "msg_NoExisteInforme"), CadenaTraducida("Generico", "msg_Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        rptDocument = New ReportDocument()
        ' Load sits outside the Try, so a file that exists but cannot be opened as a report throws
        ' to the caller instead of showing a message.
        rptDocument.Load(strReportDocumentFile)
        Try
            ' OrElse stops Rows from being read when the table is Nothing.
            If dttTPVPeriferico Is Nothing OrElse dttTPVPeriferico.Rows.Count = 0 Then
                rptDocument.PrintOptions.PrinterName = Printer.GetDefault
            Else
                'no tenemos el setup de la impresora de recibos, sólo salen los cambios. De momento asignamos el nombre de la impresora.
                rptDocument.PrintOptions.PrinterName = dttTPVPeriferico.Rows(0)("NombreWin")
            End If
        Catch ex As Exception
            ' Construction continues after this message, and the file name is still recorded
            ' below.
            XtraMessageBox.Show("Invalid Printer specified", CadenaTraducida("Generico", "msg_Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Recorded last, after loading, so a non-empty file name means a report document was
        ' created.
        strReportDocumentFileName = strReportDocumentFile

    End Sub

    ''' <summary>
    ''' The class does not implement IDisposable, so this runs only when a caller invokes it. It
    ''' drops the connection info and releases the report document if one was loaded.
    ''' </summary>
    Public Sub Dispose()

        ci = Nothing

        If rptDocument IsNot Nothing Then rptDocument.Dispose()

    End Sub

    ''' <summary>
    ''' Sets a formula's text from a plain value, then asks the engine to validate it. A string
    ''' formula gets the value as a quoted literal with inner apostrophes doubled, so O'Neil becomes
    ''' 'O''Neil'. Any other value type takes sValor unquoted as formula text, so a decimals count
    ''' of 2 becomes the formula 2.
    ''' </summary>
    Private Sub SetValorFormula(ByVal oFormula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition,
                            ByVal sValor As String)
        Dim sValorAsString As String = ""

        Select Case oFormula.ValueType
            Case CrystalDecisions.Shared.FieldValueType.StringField
                oFormula.Text = "'" & Replace(sValor, "'", "''") & "'"
            Case Else
                oFormula.Text = sValor
        End Select

        ' When Check reports the new text as invalid, a message box shows sValorAsString, and the
        ' formula keeps the text just assigned.
        Dim bReturn As Boolean = oFormula.Check(sValorAsString)
        If Not bReturn Then MsgBox(sValorAsString)

    End Sub

    ''' <summary>
    ''' Walks every formula field of oReport, or of the main document when none is given, and
    ''' assigns text to those whose names match a Case below; other formulas are left untouched.
    ''' Most values come from CadenaTraducidaT, and a few come from the first row of
    ''' Parametros.General.Empresa.dttEmpresa.
    ''' </summary>
    Public Sub ActivarFormulasDocumento(Optional ByVal oReport As CrystalDecisions.CrystalReports.Engine.ReportDocument = Nothing)

        ' An error, for example an empty company table or a missing column, makes execution resume
        ' at the next statement. The affected formula is therefore skipped without any message,
        ' and the loop continues with the remaining formulas.
        On Error Resume Next

        ' Lets ActivarFormulasInforme pass each subreport in turn, while a call without an
        ' argument still targets the main document.
        If oReport Is Nothing Then oReport = ReportDocument

        Dim oFormula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
        Dim sAux As String

        'Recorremos todas las fórmulas del fichero RPT
        For Each oFormula In oReport.DataDefinition.FormulaFields
            'Según el nombre de la fórmula pondrá en el informe el literal traducido

            Select Case oFormula.Name
                Case "NombreEmpresa"
                    ' Reads the first company row; when the company table has no rows, this access
                    ' fails and the error handling above skips the formula.
                    SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("Nombre"))
                ' Builds one line of company details joined by dashes: the upper-cased name, the
                ' address, the postal code and town, then the labelled tax number, phone and fax,
                ' then the registry entry, which becomes empty when it is DBNull.
                Case "Dades_empresa", "Dades_Empresa"
                    sAux = ""
                    sAux += Parametros.General.Empresa.dttEmpresa.Rows(0)("Nombre").ToUpper & "   "
                    sAux += Parametros.General.Empresa.dttEmpresa.Rows(0)("Domicilio") & " - "
                    sAux += Parametros.General.Empresa.dttEmpresa.Rows(0)("CodigoPostal") & " " & Parametros.General.Empresa.dttEmpresa.Rows(0)("Poblacion") & " - "
                    sAux += CadenaTraducidaT("Generico", "NIF") & ":  " & Parametros.General.Empresa.dttEmpresa.Rows(0)("Nif") & " - "
                    sAux += CadenaTraducidaT("Generico", "Telefono") & ":  " & Parametros.General.Empresa.dttEmpresa.Rows(0)("Telefono1") & " - "
                    sAux += CadenaTraducidaT("Generico", "Fax") & ":  " & Parametros.General.Empresa.dttEmpresa.Rows(0)("Fax") & " - "
                    sAux += IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("RegistroMercantil") Is System.DBNull.Value, "", Parametros.General.Empresa.dttEmpresa.Rows(0)("RegistroMercantil"))
                    ' The text is assigned directly rather than through SetValorFormula, so
                    ' quoting happens here and no Check runs. Apostrophes are doubled, and each CR
                    ' LF pair splits the literal into pieces joined by chr(13). For example, a
                    ' name line and an address line separated by CR LF become 'NAME' + chr(13) +
                    ' 'ADDRESS'.
                    sAux = Replace(Replace(sAux, "'", "''"), vbCrLf, "' + chr(13) + '")
                    oFormula.Text = "'" & sAux & "'"
                Case "Origen"
                    ' A colon is appended to the translated text; SetValorFormula doubles its
                    ' quotes.
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "DatosEnvio") & ":")

                Case "TextoPagina"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pagina"))
                Case "TextoDe", "TextoDel"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "De"))
                Case "TextoPag"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pag"))
                Case "TextoMoneda"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Moneda"))
                Case "CabeceraCantidad"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cantidad"))
                Case "DesgloseMonetario"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArqueoOCierreDeCaja", "pnbMonedas"))
                Case "CabeceraCodigoArticulo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CodigoDeArticulo"))
                Case "CabeceraDescripcion"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Descripcion"))
                Case "CabeceraImporte"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Importe"))
                Case "CabeceraPrecioAnterior"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "PrecioAnterior"))
                Case "CabeceraPuntos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Puntos"))
                Case "CabeceraDesdeCantidad"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "DesdeCantidad"))
                Case "CabeceraCantidadRegalo"
                    ' Combined labels join two texts with a single space, here the Cantidad text
                    ' followed by the Regalo text.
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cantidad") & " " & CadenaTraducidaT("frmArticulos", "Regalo"))
                Case "DescuentosPromociones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "DescuentosPromociones"))
                Case "SobreVentas"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "SobreVentas"))
                Case "OperacionesVendedor"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "OperacionesPorVendedor"))
                Case "TextoTemporada"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArticulos", "Ficha_lblTemporadaFicha"))
                Case "Asunto"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Asunto"))
                Case "Tarifa"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Tarifa"))
                Case "CabeceraPrecioVenta"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "PrecioVenta"))
                Case "CabeceraDto"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Dto"))
                Case "TextoTotalDe"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Total") & " " & CadenaTraducidaT("Generico", "De"))
                Case "TextoCantidadPorModelo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cantidad") & ": ")
                Case "TextoTotalModelos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "TotalUnidades") & ": ")
                Case "TextoCantidadModelos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "NLineas") & ": ")
                Case "TextoACuenta"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "ACuenta"))
                Case "TextoAgencia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "AgenciaTransporte") & ": ")
                Case "TextoBaseImponible", "BaseImponible"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "BaseImponible"))
                Case "TextoCif"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CIF"))
                Case "TextoCuotaIVA", "CuotaIva"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CuotaIva"))
                Case "TextoCuotaRE", "CuotaRe"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CuotaRecargo"))
                Case "TextoDebidos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Debidos"))
                Case "TextoDtoPP"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "DtoPP"))
                Case "TextoFecha"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Fecha"))
                Case "TextoFechaEntrega"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmPedidoDeClienteEditarCab", "Fecha"))
                Case "TextoDtos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Dtos"))
                Case "TextoFormaPago"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "FormaPago"))
                Case "TextoImporte"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Importe"))
                Case "TextoImprimirConversionDirecta"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Si"))
                Case "TextoNCliente"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "NCliente"))
                Case "Cliente", "Client"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmSeleccionClientes_Busqueda", "lblCodigoDeClienteBusqueda"))
                Case "TextoNumero"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Numero"))
                Case "TextoPagados"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pagados"))
                Case "TextoPedidoN"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "NPedido"))
                Case "Pedido"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pedido"))
                Case "TextoPorIVA"
                    ' A non-empty WLiteralImpuestos on the company row replaces the Iva text, so a
                    ' value of ABC shows %ABC. The DBNull test comes first, and AndAlso skips the
                    ' string comparison for DBNull.
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") IsNot System.DBNull.Value AndAlso _
                       Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") <> "" Then
                        SetValorFormula(oFormula, "%" & Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos"))
                    Else
                        SetValorFormula(oFormula, "%" & CadenaTraducidaT("Generico", "Iva"))
                    End If
                Case "TextoPortes"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Portes"))
                Case "TextoSuPedido"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "SuPedido"))
                Case "TextoTotal"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Total"))
                Case "TextoTotalBruto"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "TotalBruto"))
                Case "TextoProveedor"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Proveedor") & ":  ")
                Case "TextoRef"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Referencia"))
                Case "TextoBultos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Bultos"))
                Case "TextoCCC"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CCC"))
                Case "TextoCopia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Copia"))
                Case "TextoDestinatario"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Destinatario"))
                Case "TextoRemite"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Remite"))
                Case "TextoEntidad"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Entidad") & ":  ")
                Case "TextoKilos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Kilos"))
                Case "TextoAlbaran"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Albaran"))
                Case "TextoPorRE"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Recargo"))
                Case "TextoVencimiento"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Vencimiento"))
                Case "TextoFamilia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Familia"))
                Case "TextoSubFamilia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Subfamilia"))
                Case "TextoFabricante"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Fabricante"))
                Case "TextoMarca"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Marca"))
                Case "TextoVendedor", "Vendedor"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Vendedor", True))
                Case "Precio"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArticulos_Lista_Grid_Col", "Precio"))
                Case "Mesa"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmSeleccionMesa_Grid_Col", "Mesa", True))
                Case "Comensales"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Comensales"))
                Case "DecimalesPrecio"
                    ' The decimals columns are passed as stored and converted to text by the
                    ' String parameter. A numeric formula receives the number unquoted, while a
                    ' string-typed formula would receive it as a quoted literal.
                    SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                Case "DecimalesCantidad"
                    SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesCantidad"))
                Case "DecimalesImporte"
                    SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                Case "Para"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Para"))
                Case "De"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "De"))
                Case "IvaIncluido"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "IvaIncluido"))
                Case "TextoCambio"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cambio"))
                Case "Ticket"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Ticket"))
                Case "Factura"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Factura"))
                Case "TicketRegalo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Accion", "OcultoImprimirTicketSV"))
                Case "DatosEnvio"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "DatosEnvio"))
                Case "Albaran"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmMovimientoDeFondos_FormText", "AlbaranCliente"))
                Case "AlbaranTraspaso"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "AlbaranTraspaso"))
                Case "Cobro"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmMovimientoDeFondos_FormText", "Cobro"))
                Case "InicioDia"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmInicioDiaTurno", "FormText"))
                Case "SalidaFondos"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArqueoOCierreDeCaja", "nbiSalida"))
                Case "ArqueoDeclaracion"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArqueoOCierreDeCaja_FormText", "Declaracion"))
                Case "ArqueoSalida"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArqueoOCierreDeCaja_FormText", "Salida"))
                Case "Pagos"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmMovimientoDeFondos_FormText", "Pago"))
                Case "Saldo"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja_GridResumen_Col", "Saldo"))
                Case "Declaracion"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArqueoOCierreDeCaja", "nbiDeclaracion"))
                Case "Inicial"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Inicial"))
                Case "Final"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Final"))
                Case "ResumenFP"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "pnbResumen") & " " & CadenaTraducidaT("Generico", "FormaPago"))
                Case "CierreDia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "CierreDia"))
                Case "OperacionesConcepto"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "OperacionesPorConcepto"))
                Case "Operacion"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Operacion"))
                Case "Familia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Familia"))
                Case "CantidadServida"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cantidad") & " " & CadenaTraducidaT("frmPedidoDeClienteSeleccion", "Grid_Col_CantidadServida"))
                Case "CantidadPendiente"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Cantidad") & " " & CadenaTraducidaT("Generico", "Pendiente"))
                Case "TextoPendiente"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pendiente"))
                Case "Unidades"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmVentas_Grid_Col", "CantidadFacturada"))
                Case "OperacionesFamilia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "OperacionesFamilia"))
                Case "Tipo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Tipo"))
                Case "Concepto"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblConcepto"))
                Case "SalidaFondos"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmMovimientoDeFondos_FormText", "SalidaDeFondos"))
                Case "Ingresar"
                    ' Drops the last three characters of the text, so a 10-character text keeps
                    ' its first 7. A text shorter than three characters gives Mid a negative
                    ' length, which raises an error that the On Error Resume Next handling skips.
                    SetValorFormula(oFormula, Mid(CadenaTraducidaT("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar"), 1, CadenaTraducidaT("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar").Length - 3))
                Case "FechaFinal"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblFechaFinal"))
                Case "FechaInicial"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblFechaInicial"))
                Case "DiarioResumen"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja", "FormText") & " - " & CadenaTraducidaT("Generico", "pnbResumen"))
                Case "DiarioDetalle"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmConsultaDiarioDeCaja", "FormText") & " - " & CadenaTraducidaT("Generico", "pnbDetalle"))
                Case "Devoluciones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Devoluciones"))
                Case "Tienda"
                    ' Follows the same pattern as the tax label: a non-empty LiteralTienda on the
                    ' company row is used instead of the Tienda text from CadenaTraducidaT.
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda") IsNot System.DBNull.Value AndAlso _
                       Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda") <> "" Then
                        SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda"))
                    Else
                        SetValorFormula(oFormula, CadenaTraducidaT("frmINI", "Tienda"))
                    End If
                Case "Caja"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmINI", "Caja"))
                Case "TextoEntrada"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "pnbEntrada"))
                Case "TextoSalida"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "pnbSalida"))
                Case "Operaciones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Operaciones"))
                Case "Anulaciones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Anulaciones"))
                Case "TituloIngresos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "IngresosYPagos"))
                Case "TextoIngreso"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Ingresos"))
                Case "TextoPagos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pagos"))
                Case "TextoVentas"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Ventas"))
                Case "TextoVentaIva"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Ventas") & " " & CadenaTraducidaT("Generico", "IvaIncluido"))
                Case "TextoSuperavit"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Superavit"))
                Case "TextoDeficit"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Deficit"))
                Case "TextoTOperaciones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Total") & " " & CadenaTraducidaT("Generico", "Operaciones"))
                Case "TextoTAnulaciones"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Total") & " " & CadenaTraducidaT("Generico", "Anulaciones"))
                Case "TextoAperturasCajon"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "AperturaCajon"))
                Case "TextoIva"
                    ' Shows the company's own tax label when present and non-empty, otherwise the
                    ' Iva text, without the percent sign used by TextoPorIVA.
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") IsNot System.DBNull.Value AndAlso _
                       Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") <> "" Then
                        SetValorFormula(oFormula, Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos"))
                    Else
                        SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Iva"))
                    End If
                Case "ImporteIva"
                    ' Prefixes the Importe text and a space to the same choice of tax label as
                    ' above.
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") IsNot System.DBNull.Value AndAlso _
                       Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") <> "" Then
                        SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Importe") & " " & Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos"))
                    Else
                        SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Importe") & " " & CadenaTraducidaT("Generico", "Iva"))
                    End If
                Case "ImporteTotal"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Importe") & " " & CadenaTraducidaT("Generico", "Total"))
                Case "Presupuesto"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmPresupuestos", "Presupuesto"))
                Case "Existencias"
                    ' Every ampersand is removed from the text before use, so &X becomes X.
                    SetValorFormula(oFormula, Replace(CadenaTraducidaT("Accion", "StocksExistencias"), "&", ""))
                Case "ValoradoA"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "ValoradoA"))
                Case "Almacen"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Almacen"))
                Case "StockReal"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmArticulos", "Ficha_Grid_Col_StockReal"))
                Case "PCC"
                    ' The second text is lower-cased and appended after the Pedido text with a
                    ' space between them.
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pedido") & " " & CadenaTraducidaT("frmPedidoDeClienteAcciones", "pnbPedCliCentral").ToLower)
                Case "PRT"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Pedido") & " " & CadenaTraducidaT("frmPedidoDeClienteAcciones", "pnbPedRepTienda").ToLower)
                Case "Encargo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Encargo"))
                Case "TextoReferencia"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Referencia"))
                Case "TextoTipo"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Tipo"))
                Case "TextoIncorporado"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Incorporado"))
                Case "Inventario"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "Inventario"))
                Case "EnviarA"
                    SetValorFormula(oFormula, CadenaTraducidaT("frmTraspasoTiendas", "TiendaDestino"))
                Case "ImpuestosIncluidos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "IncluirImpuestos"))
                Case "ImpuestosNoIncluidos"
                    SetValorFormula(oFormula, CadenaTraducidaT("Generico", "NoIncluirImpuestos"))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Applies ActivarFormulasDocumento to every subreport placed on the main report, then to the
    ''' main report itself. Nothing happens when the constructor loaded no document.
    ''' </summary>
    Public Sub ActivarFormulasInforme()

        If ReportDocument Is Nothing Then Exit Sub

        'Analizamos todas las secciones
        Dim oSeccion As CrystalDecisions.CrystalReports.Engine.ReportObject
        Dim oReportObjectSubReport As CrystalDecisions.CrystalReports.Engine.SubreportObject
        Dim oSubReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

        For Each oSeccion In ReportDocument.ReportDefinition.ReportObjects
            ' Subreports keep their own formula collections, so each one is opened by name from
            ' the main document and processed on its own.
            If oSeccion.Kind = ReportObjectKind.SubreportObject Then
                oReportObjectSubReport = oSeccion
                oSubReport = ReportDocument.OpenSubreport(oReportObjectSubReport.SubreportName)
                ActivarFormulasDocumento(oSubReport)
            End If
        Next oSeccion
        ActivarFormulasDocumento()

    End Sub

    ''' <summary>
    ''' Runs ApplyLogon on the main report, then on each subreport. It stops at the first False, so
    ''' the remaining subreports are left untouched.
    ''' </summary>
    Private Function Logon(ByVal cr As ReportDocument) As Boolean

        If Not ApplyLogon(cr) Then Return False

        For Each obj As ReportObject In cr.ReportDefinition.ReportObjects
            If obj.Kind = ReportObjectKind.SubreportObject Then
                Dim objSub As SubreportObject = CType(obj, SubreportObject)
                If Not ApplyLogon(cr.OpenSubreport(objSub.SubreportName)) Then
                    Return False
                End If
            End If
        Next obj
        Return True
    End Function

    ''' <summary>
    ''' Points the tables of one report at their data according to enmDataSourceType. It returns
    ''' False only when an SQL table fails its connectivity test; None, and types without a branch,
    ''' fall through and return True.
    ''' </summary>
    Private Function ApplyLogon(ByVal cr As ReportDocument) As Boolean

        Dim ti As CrystalDecisions.Shared.TableLogOnInfo
        Dim t As CrystalDecisions.CrystalReports.Engine.Table = Nothing

        Select Case enmDataSourceType
            Case DataSourceType.SQLDatabase
                ' Each table gets its LogOnInfo with ci as the connection info. ApplyLogOnInfo
                ' must run before TestConnectivity so that the test uses the new credentials.
                For Each t In cr.Database.Tables
                    ti = t.LogOnInfo
                    ti.ConnectionInfo = ci
                    t.ApplyLogOnInfo(ti)
                    Try
                        If t.TestConnectivity() Then
                            ' After a successful test, any qualifier before the last dot is
                            ' stripped from the table location, so db.dbo.Ventas becomes Ventas. A
                            ' location without a dot, or one starting with a dot, is kept as it
                            ' is.
                            If t.Location.IndexOf(".") > 0 Then
                                t.Location = t.Location.Substring(t.Location.LastIndexOf(".") + 1)
                            Else
                                t.Location = t.Location
                            End If
                        Else
                            Return False
                        End If

                    Catch ex As Exception
                        ErrorHandler(ex.Message, SeveridadError.Informacion)
                    End Try
                Next t
            Case DataSourceType.DataSet
                cr.SetDataSource(dsDataSet)
            Case DataSourceType.XMLFile
                ' Tables are retargeted only when the constructor recorded a report file name.
                If strReportDocumentFileName.Length > 0 Then
                    For Each t In cr.Database.Tables
                        t.Location = strXMLFile
                    Next t
                End If
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Sends each entry of oParameters to the main report's parameter field of the same name as a
    ''' single discrete value; subreport parameters are not touched. NameValueCollection groups
    ''' values added under one key, so after Add(A,1) and Add(A,2) GetValues returns 1 and 2, and
    ''' only 1 reaches the report.
    ''' </summary>
    Private Sub SetParameters()

        Dim i As Integer = 0
        For i = 0 To oParameters.Count - 1
            Dim crParameterValues As New ParameterValues()
            Dim crParameterDiscreteValue As New ParameterDiscreteValue()

            ' A name the report does not define throws here and is ignored, so the remaining
            ' parameters are still applied and nothing is reported.
            Try
                crParameterDiscreteValue.Value = oParameters.GetValues(i)(0)
                crParameterValues.Add(crParameterDiscreteValue)
                rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(i)).ApplyCurrentValues(crParameterValues)
            Catch ex As Exception
            End Try
        Next i
        For i = 0 To oParameters.Count - 1
            Dim crParameterValues As New ParameterValues()
            Dim crParameterDiscreteValue As New ParameterDiscreteValue()

            Try
                crParameterDiscreteValue.Value = oParameters.GetValues(i)(0)
                crParameterValues.Add(crParameterDiscreteValue)
                rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(i)).ApplyCurrentValues(crParameterValues)
            Catch ex As Exception
            End Try
        Next i

    End Sub

    Private Sub SetRecordSelection()
        If Not (strRecordSelection.Length = 0) Then
            rptDocument.RecordSelectionFormula = strRecordSelection
        End If
    End Sub

    ''' <summary>
    ''' Returns False after any exception during generation and shows the generic printer
    ''' warning. It also returns False when Logon returns False.
    ''' </summary>
    Private Function Generar() As Boolean

        ' Starts as True, so the None source type, which skips both branches below, returns True.
        Dim blnResult As Boolean = True

        Try

            ' SQL and XML sources log on first and then get parameters and record selection; a
            ' failed logon returns before either is applied. The DataSet path below applies
            ' neither parameters nor the record selection.
            If Not enmDataSourceType = DataSourceType.None And Not enmDataSourceType = DataSourceType.DataSet Then
                If Not Logon(rptDocument) Then Return False
                SetParameters()
                SetRecordSelection()
            End If

            ' The same DataSet is bound to the main report and then to every subreport found by
            ' walking the objects of each section.
            If enmDataSourceType = DataSourceType.DataSet Then
                rptDocument.SetDataSource(DataSetReport)

                Dim oReportObject As CrystalDecisions.CrystalReports.Engine.ReportObject
                Dim oReportSection As CrystalDecisions.CrystalReports.Engine.Section
                Dim oReportObjectSubReport As CrystalDecisions.CrystalReports.Engine.SubreportObject
                Dim oSubReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

                For Each oReportSection In rptDocument.ReportDefinition.Sections
                    For Each oReportObject In oReportSection.ReportObjects
                        If oReportObject.Kind = ReportObjectKind.SubreportObject Then
                            oReportObjectSubReport = oReportObject
                            ' Each subreport is opened through its SubreportObject and receives
                            ' the whole DataSet, not just one table.
                            oSubReport = oReportObjectSubReport.OpenSubreport(oReportObjectSubReport.SubreportName)
                            oSubReport.SetDataSource(DataSetReport)
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            blnResult = False
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorImpresoras"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' Stores the DataSet through the property, replacing any earlier one, and returns the private
    ''' Generar result. The DataSet is bound only when the constructor was given the DataSet type.
    ''' </summary>
    Public Function Generar(ByVal dsDataSetParam As DataSet) As Boolean
        DataSetReport = dsDataSetParam
        Generar = Generar()
    End Function

    ''' <summary>
    ''' Stores the XML path read by the XMLFile branch of ApplyLogon, then runs generation and
    ''' discards its Boolean result.
    ''' </summary>
    Public Sub Generar(ByVal strXMLFile As String)
        XMLFile = strXMLFile
        Generar()
    End Sub

    ''' <summary>
    ''' Builds a new ConnectionInfo from the server, database, user and password members read from
    ''' ConnectionParams and keeps it in ci for every table logon. It then runs generation and
    ''' discards its result.
    ''' </summary>
    Public Sub Generar(ByVal oConnection As ConnectionParams)
        ci = New ConnectionInfo
        ci.ServerName = ConnectionParams.Server
        ci.DatabaseName = ConnectionParams.Database
        ci.UserID = ConnectionParams.User
        ci.Password = ConnectionParams.Pwd
        Generar()
    End Sub

    ''' <summary>
    ''' Sends all pages to the printer chosen in the constructor, uncollated, NumeroDeCopias times;
    ''' start and end page 0 select the whole report. Failures, including a report that was never
    ''' loaded, show the exception text in a message instead of throwing.
    ''' </summary>
    Public Sub Imprimir(ByVal NumeroDeCopias As Integer)
        Try
            rptDocument.PrintToPrinter(NumeroDeCopias, False, 0, 0)
        Catch ex As Exception
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ImpresoraNoPreparada") & " : " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the report in Crystal Reports format to FileName. It does nothing when no document was
    ''' loaded, and errors are shown in a message box rather than raised.
    ''' </summary>
    Public Sub ExportToRPT(ByVal FileName As String)
        Try

            If rptDocument Is Nothing Then Exit Sub

            Dim oExportOptions As CrystalDecisions.Shared.ExportOptions = rptDocument.ExportOptions
            oExportOptions.ExportFormatType = CrystalDecisions.Shared.ExportFormatType.CrystalReport
            oExportOptions.ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
            ' A new DiskFileDestinationOptions is attached first, so the cast below finds that
            ' type and can set the target path.
            oExportOptions.DestinationOptions = New CrystalDecisions.Shared.DiskFileDestinationOptions
            Dim oDiskOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
            CType(rptDocument.ExportOptions.DestinationOptions, CrystalDecisions.Shared.DiskFileDestinationOptions).DiskFileName = FileName
            rptDocument.Export()
        Catch ex As Exception
            MsgBox("Creando rpt: " & ex.Message)
        End Try
    End Sub

#End Region

End Class
