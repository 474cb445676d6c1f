' Wraps a Crystal Reports ReportDocument loaded from a .rpt file. The constructor loads the file
' and picks its printer. The caller then sets parameters, a record selection, a DataSet or an XML
' path through the properties and calls Generar, which binds data as the DataSourceType given to
' the constructor says. ActivarFormulasInforme fills the text of named formula fields, first in
' subreports and then in the main report, mostly with strings from Aplicacion.CadenaTraducida and
' with rows read from the Empresa table through VGSQL. Imprimir or ExportToRPT then outputs the
' report, and all steps share the single rptDocument field until Dispose releases it.
#Region " Imports "

Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

#End Region

Public Class DocumentoInforme

#Region " Declaraciones "

	''' <summary>
	''' Chosen once in the constructor; it selects the branch taken in Generar and ApplyLogon. With
	''' None, Generar neither logs on, applies parameters nor sets a data source, yet still returns
	''' True.
	''' </summary>
	Public Enum DataSourceType
		None
		DataSet
		XMLFile
		SQLDatabase
  End Enum

	''' <summary>
	''' The loaded report. It stays Nothing when the constructor's path did not exist; ExportToRPT
	''' and ActivarFormulasInforme check for that, while the other methods assume a report was
	''' loaded.
	''' </summary>
	Private rptDocument As ReportDocument
	''' <summary>
	''' Report parameter values keyed by parameter field name; SetParameters reads only the first
	''' value stored under each key.
	''' </summary>
	Private oParameters As New System.Collections.Specialized.NameValueCollection
	''' <summary>
	''' Set only when the file was found and loaded, so an empty string means no report; ApplyLogon
	''' also tests it before pointing tables at the XML file.
	''' </summary>
	Private strReportDocumentFileName As String = ""
	Private strReportDocumentDisplayText As String = ""
	''' <summary>
	''' Crystal record selection formula; when left empty, the formula saved in the report is kept.
	''' </summary>
	Private strRecordSelection As String = ""
	Private enmDataSourceType As DataSourceType
	''' <summary>
	''' Connection details that ApplyLogon copies into every table's logon info in SQLDatabase mode;
	''' Dispose clears it.
	''' </summary>
	Private ci As ConnectionInfo
	''' <summary>
	''' Data bound to the main report and to every subreport when the mode is DataSet.
	''' </summary>
	Private dsDataSet As DataSet = Nothing
	''' <summary>
	''' Path written as the location of every table in XMLFile mode.
	''' </summary>
	Private strXMLFile As String = ""

#End Region

#Region " Propiedades "

	''' <summary>
	''' Nothing when the file passed to the constructor did not exist.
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
	''' Replacing the collection swaps the whole set; SetParameters reads whichever collection is
	''' current when Generar runs.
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

#Region " Constructores "

  ''' <summary>
  ''' Loads the report only if the file exists; otherwise the object keeps no report and an empty
  ''' file name. When dttTPVPeriferico is given, its first row's NombreWin column becomes the
  ''' printer name; with Nothing, the printer comes from Printer.GetDefault().
  ''' </summary>
  Public Sub New(ByVal strReportDocumentFile As String, ByVal intDataSourceType As DataSourceType, _
                  ByVal dttTPVPeriferico As DataTable)

		enmDataSourceType = intDataSourceType
		Select Case intDataSourceType
			Case DataSourceType.DataSet
			Case DataSourceType.XMLFile
			Case DataSourceType.SQLDatabase
		End Select

    If System.IO.File.Exists(strReportDocumentFile) Then
      rptDocument = New ReportDocument()
      ' The printer is set right after loading, so Imprimir later prints to it without further
      ' setup.
      rptDocument.Load(strReportDocumentFile)
      If dttTPVPeriferico Is Nothing Then
        rptDocument.PrintOptions.PrinterName = Printer.GetDefault()
      Else
        ' Only row 0 is read, so the table needs at least one row with a NombreWin column; an
        ' empty table raises an error here.
        rptDocument.PrintOptions.PrinterName = CStr(dttTPVPeriferico.Rows(0).Item("NombreWin"))
      End If
      strReportDocumentFileName = strReportDocumentFile
    End If

  End Sub

	''' <summary>
	''' Releases the Crystal document, so no printing, exporting or Generar call can follow on this
	''' instance; it expects a report to have been loaded.
	''' </summary>
	Public Sub Dispose()
		ci = Nothing
		rptDocument.Dispose()
	End Sub

#End Region

#Region " Formulas "
  ''' <summary>
  ''' Writes sValor into one formula field and validates it. A string-typed formula gets a Crystal
  ''' string literal: single quotes are doubled and the whole value is wrapped in quotes, so O'Neil
  ''' becomes 'O''Neil'. Other value types take the text as it is.
  ''' </summary>
  Private Sub SetValorFormula(ByVal oFormula As FormulaFieldDefinition, ByVal sValor As String)
    Dim strError As String = ""
    Dim bolFormulaOk As Boolean

    Select Case oFormula.ValueType
      Case FieldValueType.StringField
        oFormula.Text = "'" & Replace(sValor, "'", "''") & "'"      'en la formula se pone "'xxxxx'" y dentro de comillas "''"
      Case Else
        oFormula.Text = sValor
    End Select
    ' Check asks Crystal to parse the new text; on failure its error text is shown in a message
    ' box and the text just written stays in the formula.
    bolFormulaOk = oFormula.Check(strError)
    If Not bolFormulaOk Then
      MsgBox(strError)
    End If
  End Sub

	''' <summary>
	''' Walks every formula field of one document and overwrites the text of each name it
	''' recognises; names not listed keep their saved text. With no argument it works on the main
	''' report, which is how ActivarFormulasInforme finishes after the subreports. Several names
	''' share one case, so reports using either spelling get the same text.
	''' </summary>
	Public Sub ActivarFormulasDocumento(Optional ByVal oReport As ReportDocument = Nothing)
    ' Any runtime error, such as a missing Empresa row or a failed lookup, skips only the
    ' statement that raised it, and execution resumes at the next statement, so one bad field does
    ' not stop the rest.
    On Error Resume Next
    Dim oFormula As FormulaFieldDefinition
    Dim dtEmpresa As DataTable
    Dim strNombreEmpresa As String

    If oReport Is Nothing Then
      oReport = Me.ReportDocument
    End If

    ' FormulaFields lists only this document's formulas; subreport formulas are reached by calling
    ' again with the subreport's own document.
    For Each oFormula In oReport.DataDefinition.FormulaFields
      Select Case oFormula.Name
        Case "NombreEmpresa"
          ' The scalar result is turned into a string and passed through SetValorFormula, so it is
          ' quoted only if the field is string-typed.
          SetValorFormula(oFormula, CStr(VGSQL.ExecuteSQLScalar("SELECT Nombre FROM Empresa", True)))
        ' Builds one line of company data from the first Empresa row and writes the finished
        ' literal directly, without SetValorFormula or Check.
        Case "Dades_empresa", "Dades_Empresa"
          strNombreEmpresa = ""
          dtEmpresa = VGSQL.ExecuteSQL2DT("SELECT * FROM Empresa", False, True)
          ' The name is upper-cased and followed by three spaces; the later parts are joined with
          ' " - ", giving for example SHOP   Calle 1 - 08001 Vic - NIF:  X - and so on.
          strNombreEmpresa = strNombreEmpresa & dtEmpresa.Rows(0).Item("Nombre").ToString.ToUpper & "   "
          strNombreEmpresa = strNombreEmpresa & dtEmpresa.Rows(0).Item("Domicilio") & " - "
          strNombreEmpresa = strNombreEmpresa & dtEmpresa.Rows(0).Item("CodigoPostal") & " " & dtEmpresa.Rows(0).Item("Poblacion") & " - "
          strNombreEmpresa = strNombreEmpresa & Aplicacion.CadenaTraducida("Generico", "NIF") & ":  " & dtEmpresa.Rows(0).Item("Nif") & " - "
          strNombreEmpresa = strNombreEmpresa & Aplicacion.CadenaTraducida("Generico", "Telefono") & ":  " & dtEmpresa.Rows(0).Item("Telefono1") & " - "
          strNombreEmpresa = strNombreEmpresa & Aplicacion.CadenaTraducida("Generico", "Fax") & ":  " & dtEmpresa.Rows(0).Item("Fax") & " - "
          ' RegistroMercantil is the only column tested for DBNull; when it is null, the text ends
          ' with the " - " left after the fax part.
          If dtEmpresa.Rows(0).Item("RegistroMercantil") IsNot DBNull.Value Then
            strNombreEmpresa = strNombreEmpresa & dtEmpresa.Rows(0).Item("RegistroMercantil")
          End If
          ' Quotes are doubled before the line breaks are replaced, so the quotes inserted for
          ' chr(13) are not doubled themselves. A, CR-LF, B becomes 'A' + chr(13) + 'B', which
          ' keeps the break inside the formula.
          strNombreEmpresa = "'" & Replace(Replace(strNombreEmpresa, "'", "''"), vbCrLf, "' + chr(13) + '") & "'"
					oFormula.Text = strNombreEmpresa
				Case "Origen"
					' A trailing colon is added to the looked-up text; other labels below add a
					' colon, or a colon and spaces, in the same way.
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "DatosEnvio") & ":")
				Case "TextoPagina"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pagina"))
				Case "TextoDe", "TextoDel"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "De"))
				Case "TextoPag"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pag"))
				Case "TextoMoneda"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Moneda"))
				Case "CabeceraCantidad"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Cantidad"))
				Case "DesgloseMonetario"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja", "pnbMonedas"))
				Case "CabeceraCodigoArticulo"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CodigoDeArticulo"))
				Case "CabeceraDescripcion"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Descripcion"))
				Case "CabeceraImporte"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Importe"))
				Case "CabeceraPrecioAnterior"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "PrecioAnterior"))
				Case "CabeceraPuntos"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Puntos"))
				Case "CabeceraDesdeCantidad"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "DesdeCantidad"))
				Case "CabeceraCantidadRegalo"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Generico.Cantidad") & " " & Aplicacion.CadenaTraducida("frmArticulos", "Regalo"))
        Case "DescuentosPromociones"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "DescuentosPromociones"))
        Case "SobreVentas"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "SobreVentas"))
        Case "OperacionesVendedor"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "OperacionesPorVendedor"))
        Case "TextoTemporada"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArticulos", "Ficha.lblTemporadaFicha"))
        Case "Asunto"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Asunto"))
        Case "Tarifa"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Tarifa"))
        Case "CabeceraPrecioVenta"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "PrecioVenta"))
        Case "CabeceraDto"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Dto"))
        Case "TextoTotalDe"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Total") & " " & Aplicacion.CadenaTraducida("Generico", "De"))
        Case "TextoCantidadPorModelo"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Cantidad") & ": ")
        Case "TextoTotalModelos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "TotalUnidades") & ": ")
        Case "TextoCantidadModelos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "NLineas") & ": ")
        Case "TextoACuenta"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "ACuenta"))
        Case "TextoAgencia"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "AgenciaTransporte") & ": ")
        Case "TextoBaseImponible", "BaseImponible"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "BaseImponible"))
        Case "TextoCif"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CIF"))
        Case "TextoCuotaIVA", "CuotaIva"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CuotaIva"))
        Case "TextoCuotaRE", "CuotaRe"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CuotaRecargo"))
        Case "TextoDebidos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Debidos"))
        Case "TextoDtoPP"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "DtoPP"))
        Case "TextoFecha"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Fecha"))
        Case "TextoFechaEntrega"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmPedidoDeClienteEditarCab", "Fecha"))
        Case "TextoDtos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Dtos"))
        Case "TextoFormaPago"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "FormaPago"))
        Case "TextoImporte"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Importe"))
        Case "TextoImprimirConversionDirecta"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Si"))
        Case "TextoNCliente"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "NCliente"))
        Case "Cliente", "Client"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmSeleccionClientes_Busqueda", "lblCodigoDeClienteBusqueda"))
        Case "TextoNumero"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Numero"))
        Case "TextoPagados"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pagados"))
        Case "TextoPedidoN"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "NPedido"))
        Case "Pedido"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pedido"))
        Case "TextoPorIVA"
          SetValorFormula(oFormula, "%" & Aplicacion.CadenaTraducida("Generico", "Iva"))
        Case "TextoPortes"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Portes"))
        Case "TextoSuPedido"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "SuPedido"))
        Case "TextoTotal"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Total"))
        Case "TextoTotalBruto"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "TotalBruto"))
        Case "TextoProveedor"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Proveedor") & ":  ")
        Case "TextoRef"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Referencia"))
        Case "TextoBultos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Bultos"))
        Case "TextoCCC"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CCC"))
        Case "TextoCopia"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Copia"))
        Case "TextoDestinatario"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Destinatario"))
        Case "TextoRemite"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Remite"))
        Case "TextoEntidad"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Entidad") & ":  ")
        Case "TextoKilos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Kilos"))
        Case "TextoAlbaran"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Albaran"))
        Case "TextoPorRE"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Recargo"))
        Case "TextoVencimiento"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Vencimiento"))
        Case "TextoFamilia"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Familia"))
        Case "TextoSubFamilia"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Subfamilia"))
        Case "TextoFabricante"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Fabricante"))
        Case "TextoMarca"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Marca"))
        Case "TextoVendedor", "Vendedor"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Vendedor"))
        Case "Precio"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArticulos_Lista_Grid_Col", "Precio"))
        Case "Mesa"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmSeleccionMesa_Grid_Col", "Mesa"))
        Case "Comensales"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Comensales"))
        Case "DecimalesPrecio"
          ' The Integer is converted to its digits for the String parameter, so a numeric formula
          ' gets 2 and a string-typed one gets '2'.
          SetValorFormula(oFormula, 2)
        Case "DecimalesCantidad"
          SetValorFormula(oFormula, 0)
        Case "DecimalesImporte"
          SetValorFormula(oFormula, 2)
        Case "Para"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Para"))
        Case "De"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "De"))
        Case "IvaIncluido"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "IvaIncluido"))
        Case "TextoCambio"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Cambio"))
        Case "Ticket"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Ticket"))
        Case "Factura"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Factura"))
        Case "TicketRegalo"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Accion", "OcultoImprimirTicketSV"))
        Case "DatosEnvio"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "DatosEnvio"))
        Case "Albaran"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmMovimientoDeFondos_FormText", "AlbaranCliente"))
        Case "AlbaranTraspaso"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "AlbaranTraspaso"))
				Case "Cobro"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmMovimientoDeFondos_FormText", "Cobro"))
				Case "InicioDia"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmInicioDiaTurno", "FormText"))
        Case "SalidaFondos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja", "nbiSalida"))
        Case "ArqueoDeclaracion"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja_FormText", "Declaracion"))
        Case "ArqueoSalida"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja_FormText", "Salida"))
        Case "Pagos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmMovimientoDeFondos_FormText", "Pago"))
        Case "Saldo"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja_GridResumen_Col", "Saldo"))
        Case "Declaracion"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja", "nbiDeclaracion"))
        Case "Inicial"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Inicial"))
        Case "Final"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Final"))
        Case "ResumenFP"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "pnbResumen") & " " & Aplicacion.CadenaTraducida("Generico", "FormaPago"))
				Case "CierreDia"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "CierreDia"))
				Case "OperacionesConcepto"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "OperacionesPorConcepto"))
				Case "Operacion"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Operacion"))
				Case "Familia"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Familia"))
				Case "CantidadServida"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Cantidad") & " " & Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_CantidadServida"))
				Case "CantidadPendiente"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Cantidad") & " " & Aplicacion.CadenaTraducida("Generico", "Pendiente"))
				Case "TextoPendiente"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pendiente"))
				Case "Unidades"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmVentas_Grid_Col", "CantidadFacturada"))
        Case "OperacionesFamilia"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "OperacionesFamilia"))
				Case "Tipo"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Tipo"))
				Case "Concepto"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblConcepto"))
				Case "SalidaFondos"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmMovimientoDeFondos_FormText", "SalidaDeFondos"))
				Case "Ingresar"
					' Keeps the looked-up text minus its last three characters, so a 12-character
					' string yields its first 9. The lookup runs twice, once for the text and once
					' for its length. Text shorter than two characters gives Mid a negative
					' length, and On Error Resume Next skips that error.
					SetValorFormula(oFormula, Mid(Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar"), 1, Aplicacion.CadenaTraducida("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar").Length - 3))
				Case "FechaFinal"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblFechaFinal"))
				Case "FechaInicial"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblFechaInicial"))
				Case "DiarioResumen"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "FormText") & " - " & Aplicacion.CadenaTraducida("Generico", "pnbResumen"))
				Case "DiarioDetalle"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "FormText") & " - " & Aplicacion.CadenaTraducida("Generico", "pnbDetalle"))
				Case "Devoluciones"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Devoluciones"))
				Case "Tienda"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmINI", "Tienda"))
				Case "Caja"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmINI", "Caja"))
				Case "TextoEntrada"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "pnbEntrada"))
				Case "TextoSalida"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "pnbSalida"))
				Case "Operaciones"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Operaciones"))
				Case "Anulaciones"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Anulaciones"))
				Case "TituloIngresos"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "IngresosYPagos"))
				Case "TextoIngreso"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Ingresos"))
				Case "TextoPagos"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pagos"))
				Case "TextoVentas"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Ventas"))
				Case "TextoVentaIva"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Ventas") & " " & Aplicacion.CadenaTraducida("Generico", "IvaIncluido"))
				Case "TextoSuperavit"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Superavit"))
				Case "TextoDeficit"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Deficit"))
				Case "TextoTOperaciones"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Total") & " " & Aplicacion.CadenaTraducida("Generico", "Operaciones"))
				Case "TextoTAnulaciones"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Total") & " " & Aplicacion.CadenaTraducida("Generico", "Anulaciones"))
				Case "TextoAperturasCajon"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "AperturaCajon"))
				Case "TextoIva"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Iva"))
				Case "ImporteIva"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Importe") & " " & Aplicacion.CadenaTraducida("Generico", "Iva"))
				Case "ImporteTotal"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Importe") & " " & Aplicacion.CadenaTraducida("Generico", "Total"))
				Case "Presupuesto"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmPresupuestos", "Presupuesto"))
				Case "Existencias"
					' Every & is removed from the looked-up text before it is written.
					SetValorFormula(oFormula, Replace(Aplicacion.CadenaTraducida("Accion", "StocksExistencias"), "&", ""))
				Case "ValoradoA"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "ValoradoA"))
				Case "Almacen"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Almacen"))
				Case "StockReal"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("frmArticulos", "Ficha_Grid_Col_StockReal"))
				Case "PCC"
					' The second lookup is lower-cased before being joined to the first with a
					' space.
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pedido") & " " & Aplicacion.CadenaTraducida("frmPedidoDeClienteAcciones", "pnbPedCliCentral").ToLower())
				Case "PRT"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Pedido") & " " & Aplicacion.CadenaTraducida("frmPedidoDeClienteAcciones", "pnbPedRepTienda").ToLower())
				Case "Encargo"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Encargo"))
				Case "TextoReferencia"
					SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Referencia"))
				Case "TextoTipo"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Tipo"))
        Case "TextoIncorporado"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Incorporado"))
        Case "Inventario"
          SetValorFormula(oFormula, Aplicacion.CadenaTraducida("Generico", "Inventario"))
      End Select
    Next
  End Sub

  ''' <summary>
  ''' Fills formula text in each subreport listed directly in ReportDefinition.ReportObjects, then
  ''' in the main report. It does nothing when no report was loaded.
  ''' </summary>
  Public Sub ActivarFormulasInforme()
    Dim oSection As ReportObject
    Dim oSubreport As SubreportObject
    Dim oChildReportDoc As ReportDocument

    If Me.ReportDocument Is Nothing Then Exit Sub

    For Each oSection In ReportDocument.ReportDefinition.ReportObjects
      ' OpenSubreport returns the subreport as its own document, so its formula fields are filled
      ' separately from the main report's.
      If oSection.Kind = ReportObjectKind.SubreportObject Then
        oSubreport = oSection
        oChildReportDoc = ReportDocument.OpenSubreport(oSubreport.SubreportName)
        ActivarFormulasDocumento(oChildReportDoc)
      End If
    Next
    ActivarFormulasDocumento()
  End Sub
#End Region

#Region "DataSet / XMLFile"

	''' <summary>
	''' Applies logon to the main report and then to each subreport. The first ApplyLogon that
	''' returns False stops the walk and makes Logon return False.
	''' </summary>
	Private Function Logon(ByVal cr As ReportDocument) As Boolean
		If Not (ApplyLogon(cr)) Then
			Logon = False
			Exit Function
		End If

		Dim oSection As ReportObject
		For Each oSection In cr.ReportDefinition.ReportObjects
			If oSection.Kind = ReportObjectKind.SubreportObject Then
				Dim oSubreport As SubreportObject = oSection
				If Not ApplyLogon(cr.OpenSubreport(oSubreport.SubreportName)) Then
					Logon = False
					Exit Function
				End If
			End If
		Next
		Logon = True
	End Function

	''' <summary>
	''' Binds one document according to the data source type. SQLDatabase mode gives each table ci
	''' as its connection and tests it; DataSet mode sets the held DataSet as source; XMLFile mode
	''' points every table at strXMLFile. It returns False only when a table's connectivity test
	''' fails.
	''' </summary>
	Private Function ApplyLogon(ByVal cr As ReportDocument) As Boolean
		Dim ti As TableLogOnInfo
		Dim t As CrystalDecisions.CrystalReports.Engine.Table = Nothing
		Select Case enmDataSourceType
			Case (DataSourceType.SQLDatabase)
				Dim t1 As CrystalDecisions.CrystalReports.Engine.Table
				For Each t1 In cr.Database.Tables
					t = t1
					ti = t.LogOnInfo
					ti.ConnectionInfo = ci
					t.ApplyLogOnInfo(ti)

					Try
						' A failed connectivity test returns False at once. An exception from the
						' test or from the relocation is shown in a message box, and the loop
						' moves on to the next table.
						If t.TestConnectivity Then
              ' Drops everything up to the last dot in the table location, so Tienda.dbo.Ventas
              ' becomes Ventas. A location whose only dot is its first character gives IndexOf 0
              ' and is left as it is.
              If t.Location.IndexOf(".") > 0 Then
                t.Location = t.Location.Substring(t.Location.LastIndexOf(".") + 1)
              Else
                t.Location = t.Location
              End If
            Else
							Return (False)
						End If
					Catch ex As Exception
						MsgBox(ex.Message)
					End Try
        Next
			Case (DataSourceType.DataSet)
				cr.SetDataSource(dsDataSet)
			Case (DataSourceType.XMLFile)
				' Tables are only redirected when a report file was loaded.
				If strReportDocumentFileName.Length > 0 Then
					For Each t In cr.Database.Tables
						t.Location = strXMLFile
					Next
				End If
		End Select
		Return True

	End Function

	''' <summary>
	''' For each key, the first stored value is wrapped as a single discrete value and set as the
	''' current value of the parameter field with that name. A key with no matching parameter, or
	''' with no value, raises an error that is caught and ignored, so the remaining keys are still
	''' applied.
	''' </summary>
	Private Sub SetParameters()
		Dim i As Integer = 0

    For i = 0 To oParameters.Count - 1
      Try
        Dim v As New ParameterValues
        Dim pd As ParameterDiscreteValue
        pd = New ParameterDiscreteValue
        pd.Value = oParameters.GetValues(i)(0)
        v.Add(pd)
        rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(i)).ApplyCurrentValues(v)
      Catch ex As Exception
      End Try
    Next

    For i = 0 To oParameters.Count - 1
      Try
        Dim v As New ParameterValues
        Dim pd As ParameterDiscreteValue
        pd = New ParameterDiscreteValue
        pd.Value = oParameters.GetValues(i)(0)
        v.Add(pd)
				rptDocument.DataDefinition.ParameterFields(oParameters.GetKey(i)).ApplyCurrentValues(v)
			Catch ex As Exception
			End Try
		Next
	End Sub

	''' <summary>
	''' An empty string skips the assignment, so the report keeps its own selection formula.
	''' </summary>
	Private Sub SetRecordSelection()
		If strRecordSelection.Length > 0 Then
			rptDocument.RecordSelectionFormula = strRecordSelection
		End If
	End Sub

	''' <summary>
	''' Shared by both public Generar overloads. XMLFile and SQLDatabase modes log on and then apply
	''' parameters and the record selection. DataSet mode binds DataSetReport to the main report and
	''' to each subreport. Any exception makes it return False, and a failed logon returns False
	''' before any parameter is touched.
	''' </summary>
	Private Function Generar() As Boolean
		Dim bolResultado As Boolean = True
		Try
			' True only for XMLFile and SQLDatabase.
			If Not (enmDataSourceType = DataSourceType.None) And Not (enmDataSourceType = DataSourceType.DataSet) Then
				If Not Logon(rptDocument) Then Return False
				SetParameters()
				SetRecordSelection()
			End If
			' Parameters and the record selection are not applied in this mode.
			If enmDataSourceType = DataSourceType.DataSet Then
				rptDocument.SetDataSource(DataSetReport)
				Dim ReportSection As CrystalDecisions.CrystalReports.Engine.Section
				' Subreports are found section by section here, while Logon and
				' ActivarFormulasInforme use ReportDefinition.ReportObjects.
				For Each ReportSection In rptDocument.ReportDefinition.Sections
					Dim oSection As ReportObject
					For Each oSection In ReportSection.ReportObjects
						If oSection.Kind = ReportObjectKind.SubreportObject Then
							Dim oSubreport As SubreportObject = oSection
							Dim oChildReportDoc As ReportDocument
							' Each subreport gets the same DataSet as the main report, so all
							' their tables come from that one DataSet.
							oChildReportDoc = oSubreport.OpenSubreport(oSubreport.SubreportName)
							oChildReportDoc.SetDataSource(DataSetReport)
						End If
					Next
				Next
			End If
		Catch ex As Exception
			bolResultado = False
		End Try
		Return bolResultado
	End Function

#Region " Public Generar() "

	''' <summary>
	''' Stores the DataSet and runs the private Generar; the DataSet is only bound when the
	''' constructor chose DataSet mode.
	''' </summary>
	Public Function Generar(ByVal dsDataSetParam As DataSet) As Boolean
		DataSetReport = dsDataSetParam
		Return Me.Generar()
	End Function

	''' <summary>
	''' Stores the path and runs the private Generar. The path is only used in XMLFile mode, and the
	''' Boolean result is not passed back to the caller.
	''' </summary>
	Public Sub Generar(ByVal strXMLFile As String)
		XMLFile = strXMLFile
		Generar()
	End Sub

#End Region ' Function Generar

#End Region ' DataSet / XMLFile

#Region "Imprimir"

  ''' <summary>
  ''' Prints one uncollated copy; start and end page 0 ask Crystal for all pages. Errors are caught
  ''' and dropped.
  ''' </summary>
  Public Sub Imprimir()
    Try
      rptDocument.PrintToPrinter(1, False, 0, 0)
    Catch ex As Exception
      'IMPRIME SIN VENTANA DE DIÁLOGO
    End Try
  End Sub

  ''' <summary>
  ''' Saves the report as a Crystal .rpt file at FileName. Nothing happens when no report was
  ''' loaded, and errors appear in a message box prefixed with "Creando rpt: ".
  ''' </summary>
  Public Sub ExportToRPT(ByVal FileName As String)
    Try
      If Not rptDocument Is Nothing Then
        With rptDocument.ExportOptions
          .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.CrystalReport
          .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
          ' A fresh DiskFileDestinationOptions is assigned first, so the cast below finds that
          ' type and can set the file name on it.
          .DestinationOptions = New CrystalDecisions.Shared.DiskFileDestinationOptions
          Dim DestOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
          CType(rptDocument.ExportOptions.DestinationOptions, CrystalDecisions.Shared.DiskFileDestinationOptions).DiskFileName = FileName
          rptDocument.Export()
        End With
      End If
    Catch ex As Exception
      MsgBox("Creando rpt: " & ex.Message)
    End Try
    Exit Sub
  End Sub

#End Region ' "Imprimir"

End Class
