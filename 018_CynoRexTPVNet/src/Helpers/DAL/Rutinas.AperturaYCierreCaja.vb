' Builds, stores and prints two cash-drawer documents: the funds-withdrawal record that goes with
' a Z closing, and the start-of-day opening record. It also encodes and checks the numeric barcode
' printed on POS documents. Both print routines follow the same path. They query DiarioCaja for
' the row passed in, assemble a DataSet of named tables, run Traducir on it and write it to an XML
' file with its schema. They then render it either as a ticket, which is also appended to the
' control-tape file, or as a report that can be exported to .rpt and shown in a viewer. The
' barcode generator and checker share one digit layout: two digits of type, two of till, then the
' tape position.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.ServiceProcess

Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "Apertura y cierre caja"

    ''' <summary>
    ''' Needs drDiario to carry CodigoZ, Tienda, Caja, Fecha, PosicionCinta and Vendedor. Builds the
    ''' "ArqueoDeCajaSalida" data set from that Z's journal entries, saves it and prints it
    ''' according to the ArqueoDeCaja settings. blnZDesasistida suppresses only the on-screen
    ''' preview or viewer. Saving, the control tape and the .rpt export still happen.
    ''' </summary>
    Public Shared Function GenerarImpresionSalidaFondos(ByVal drDiario As DataRow, Optional ByVal blnZDesasistida As Boolean = False) As Boolean


        Dim drWrk As DataRow
        Dim dttRelacionZ As New DataTable
        Dim dataDSZ As New DataSet("ArqueoDeCajaSalida")
        Dim dttDeclaracionDiario As DataTable
        Dim dttSalidaFondos As DataTable
        Dim dttDiarioSF As DataTable, dttDiarioCD As DataTable
        Dim frmI As VisorInforme
        Dim strSQL As String
        Dim intVentaCont As Integer
        Dim intZ As Integer


        ' The Z code ties every journal query below to the same closing.
        intZ = drDiario("CodigoZ")

        dttDeclaracionDiario = New DataTable
        dttSalidaFondos = New DataTable
        'Obtenemos los registros del DIARIO para ese Z 
        strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CodigoZ={2} AND ConceptoId='{3}'"
        strSQL = String.Format(strSQL, drDiario("Tienda"), drDiario("Caja"), intZ, "CD")
        ' The CD rows of this Z provide the declared total, summed from their ImporteZ column.
        dttDiarioCD = ExecuteSQL2DT(strSQL, False, True)
        ' Withdrawal rows are the Z's non-ticket entries (Ticket=0) whose Concepto ends in "(Z)".
        ' Concept ids CD, SU, DE and ID are excluded, so besides SF rows any other concept id that
        ' matches is also treated as a withdrawal.
        strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CodigoZ={2} AND Ticket=0 AND Concepto LIKE '%(Z)' AND "
        strSQL += " ConceptoId<>'CD' AND ConceptoId<>'SU' AND ConceptoId<>'DE' AND ConceptoId<>'ID'"
        strSQL = String.Format(strSQL, drDiario("Tienda"), drDiario("Caja"), intZ)
        dttDiarioSF = ExecuteSQL2DT(strSQL, False, True)

        With dttRelacionZ
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("PosicionCinta", GetType(Int64))
            .Columns.Add("PosicionCintaDeclaracion", GetType(Int64))
            .Columns.Add("PosicionCintaSalida", GetType(Int64))
            .Columns.Add("HoraOperacion", GetType(String))
            .Columns.Add("ImporteTotalDeclaracion", GetType(Double))
            .Columns.Add("ImporteTotalDeclaracionDivisa1", GetType(Double))
            .Columns.Add("ImporteTotalSalida", GetType(Double))
            .Columns.Add("ImporteTotalSalidaDivisa1", GetType(Double))
            .Columns.Add("Operacion", GetType(String))
            .Columns.Add("Z", GetType(Int32))
        End With

        drWrk = dttRelacionZ.NewRow
        drWrk("FechaHoraOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss")
        drWrk("FechaOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy")
        drWrk("HoraOperacion") = Format(drDiario("Fecha"), " HH:mm:ss")
        drWrk("PosicionCinta") = drDiario("PosicionCinta")
        drWrk("PosicionCintaDeclaracion") = drDiario("PosicionCinta")
        ' Compute returns DBNull when the table has no rows, so the next line replaces it with 0
        ' before the multiplication.
        drWrk("ImporteTotalDeclaracion") = dttDiarioCD.Compute("SUM(ImporteZ)", "")
        If drWrk("ImporteTotalDeclaracion") Is DBNull.Value Then drWrk("ImporteTotalDeclaracion") = 0
        ' The secondary-currency amount is the main amount times the rate between the two
        ' application currencies. For example, 150 at a factor of 1.1 gives 165.
        drWrk("ImporteTotalDeclaracionDivisa1") = drWrk("ImporteTotalDeclaracion") * FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)

        If Not (dttDiarioSF Is Nothing) Then
            If dttDiarioSF.Rows.Count > 0 Then
                ' The withdrawal position is taken from the first row as returned by the query,
                ' which has no ORDER BY.
                drWrk("PosicionCintaSalida") = dttDiarioSF.Rows(0)("PosicionCinta")
                ' Withdrawals sum the Importe column, while the declared total above sums
                ' ImporteZ.
                drWrk("ImporteTotalSalida") = dttDiarioSF.Compute("SUM(Importe)", "")
                drWrk("ImporteTotalSalidaDivisa1") = drWrk("ImporteTotalSalida") * FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)
            Else
                ' When there is no withdrawal, the withdrawal position falls back to the Z's own
                ' tape position and both amounts are 0. The same happens in the Nothing case
                ' below.
                drWrk("PosicionCintaSalida") = drDiario("PosicionCinta")
                drWrk("ImporteTotalSalida") = 0
                drWrk("ImporteTotalSalidaDivisa1") = 0
            End If
        Else
            drWrk("PosicionCintaSalida") = drDiario("PosicionCinta")
            drWrk("ImporteTotalSalida") = 0
            drWrk("ImporteTotalSalidaDivisa1") = 0
        End If



        drWrk("Operacion") = "Z"
        drWrk("Z") = intZ

        dttRelacionZ.Rows.Add(drWrk)

        ' The table names set here (General, DeclaracionDiario, SalidaDeFondos) are the names
        ' written to the XML and handed to the ticket or report generator.
        dttRelacionZ.TableName = "General"

        dataDSZ.Tables.Add(dttRelacionZ)

        ' Company, store, till and seller tables come from the Tablas helpers. Only Vendedor
        ' receives a value from drDiario, while Tienda and Caja receive 0 arguments.
        dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
        dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
        dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))
        dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(drDiario("Vendedor")))

        ' DeclaracionDiario gets its columns but no rows are ever added. It goes into the data set
        ' empty.
        dttDeclaracionDiario.TableName = "DeclaracionDiario"
        With dttDeclaracionDiario
            .Columns.Add("SaldoInicial", GetType(System.Double))
            .Columns.Add("Cobros", GetType(System.Double))
            .Columns.Add("Pagos", GetType(System.Double))
            .Columns.Add("SaldoCaja", GetType(System.Double))
            .Columns.Add("Declaracion", GetType(System.Double))
            .Columns.Add("FactorCambioDeDivisa", GetType(System.Double))
            .Columns.Add("EsVisible", GetType(Boolean))
        End With

        dataDSZ.Tables.Add(dttDeclaracionDiario)


        dttSalidaFondos.Columns.Add("FormaDePago", GetType(System.String))
        dttSalidaFondos.Columns.Add("DocumentoDePago", GetType(System.String))
        dttSalidaFondos.Columns.Add("AIngresar", GetType(System.String))
        dttSalidaFondos.Columns.Add("Importe", GetType(System.Double))

        ' Adds one SalidaDeFondos line per withdrawal row, in the same order as the query result.
        For intVentaCont = 0 To dttDiarioSF.Rows.Count - 1
            drWrk = dttSalidaFondos.NewRow
            drWrk("FormaDePago") = dttDiarioSF.Rows(intVentaCont)("FormaDePago")
            ' Looks up the payment method's document text. Single quotes in the code are doubled
            ' for the SQL literal, and a NULL DocumentoDePago comes back as an empty string.
            drWrk("DocumentoDePago") = ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & dttDiarioSF.Rows(intVentaCont)("FormaDePago").ToString().Replace("'", "''") & "'", True)
            drWrk("AIngresar") = ""
            ' Only non-SF concepts get a destination text. For example, a withdrawal under another
            ' concept id shows DescripcionConceptoCuenta for that id, while a plain SF row keeps
            ' "".
            If dttDiarioSF.Rows(intVentaCont)("ConceptoId") <> "SF" Then
                drWrk("AIngresar") = DescripcionConceptoCuenta(dttDiarioSF.Rows(intVentaCont)("ConceptoId"))
            End If
            drWrk("Importe") = dttDiarioSF.Rows(intVentaCont)("Importe")
            dttSalidaFondos.Rows.Add(drWrk)
        Next


        dttSalidaFondos.TableName = "SalidaDeFondos"

        dataDSZ.Tables.Add(dttSalidaFondos)

        ' Traducir runs on the finished data set, so the XML file and the printed output both see
        ' its result.
        Traducir(dataDSZ)

        ' WriteSchema stores column types alongside the data, and each call overwrites the
        ' previous ArqueoDeCajaSalida.xml.
        dataDSZ.WriteXml(strDirectorioDatos & "ArqueoDeCajaSalida.xml", System.Data.XmlWriteMode.WriteSchema)


        ' The setting chooses between a text ticket built by DocumentoTicket and a report document
        ' built by DocumentoInforme.
        If (Parametros.Impresion.ArqueoDeCaja.blnFormatoTicketSalida) Then

            Dim tkCinta As System.Collections.ArrayList
            Dim objTicket As DocumentoTicket

            'Impresión del documento de TICKET
            objTicket = New DocumentoTicket(Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoSalida)
            ' Generar fills ArrayTicket, which is written to the control-tape file whether or not
            ' a preview is shown.
            objTicket.Generar(dataDSZ)

            'Obtenemos la cinta de control
            tkCinta = objTicket.ArrayTicket

            'Grabamos en el fichero de la cinta de control lo que vamos a imprimir
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, tkCinta)

            ' The last operand uses And, which does not short-circuit, so Rows(0) of the
            ' SalidaDeFondos peripheral table is read on every call. That table must therefore
            ' have at least one row. This ticket branch checks the SalidaDeFondos peripheral,
            ' while the report branch checks the ArqueoDeCaja one.
            If (Not (blnZDesasistida) AndAlso (Parametros.Impresion.ArqueoDeCaja.blnImprimirSalida)) And Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0)("Activo") Then
                'Si se solicita la impresión mediante un formulario PrintPreview
                With New VisorTicket
                    ' The preview is opened with the configured copy count and with both recovery
                    ' buttons hidden, so the tape can only be viewed or printed from here.
                    .EsPresentacionPreliminar = True
                    .NumeroDeCopias = Parametros.Impresion.ArqueoDeCaja.intNumeroDeCopias
                    .EsTicket = False
                    .Ticket = tkCinta
                    .pnbRecuperar.Visible = False
                    .pnbRecuperarNeg.Visible = False
                    .ShowDialog()
                    .Dispose()
                End With
            End If

        Else

            Dim docInforme As DocumentoInforme
            Dim strFichero As String

            ' The report is bound to the DataSet and to the ArqueoDeCaja peripheral table. Export
            ' and display happen only if Generar succeeds.
            docInforme = New DocumentoInforme(Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoSalida, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico)
            docInforme.ActivarFormulasInforme()

            If docInforme.Generar(dataDSZ) Then

                If Parametros.Impresion.ArqueoDeCaja.blnGuardarInformesImpresosSalida Then
                    ' The file name encodes store, till and tape position. For example, store 3,
                    ' till 1, position 1250 and document name "SF" give T3C1P1250_SF.rpt in the
                    ' printed-reports folder.
                    strFichero = "T" & CStr(intNumeroDeTienda) & "C" & CStr(intNumeroDeCaja) & "P" & drDiario("PosicionCinta") & "_" & Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoImpresoSalida & ".rpt"
                    strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    docInforme.ExportToRPT(strFichero)
                End If

                If (Not (blnZDesasistida) AndAlso (Parametros.Impresion.ArqueoDeCaja.blnImprimirSalida)) And Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0)("Activo") Then

                    frmI = New VisorInforme

                    With frmI
                        .Documento = docInforme
                        .ShowDialog()
                    End With

                    frmI.Dispose()

                End If
            End If

        End If

        ' Returns True whenever execution gets here. Nothing is caught in this function, so query,
        ' file or print errors propagate to the caller.
        GenerarImpresionSalidaFondos = True
    End Function

    ''' <summary>
    ''' Builds the "InicioDia" data set for an opening-cash (ID) entry: a header, one amount line
    ''' per payment method and the coin-and-note breakdown. It then saves and prints it according to
    ''' the InicioDeDia settings. Any exception is shown in a message box and the function returns
    ''' False, the Boolean default.
    ''' </summary>
    Public Shared Function GenerarImpresionInicioDia(ByVal drDiario As DataRow, Optional ByVal blnZDesasistida As Boolean = False) As Boolean
        Dim drWrk As DataRow
        Dim dataDSZ As DataSet
        Dim dttRelacionZ As DataTable, dttDiario As DataTable, dttImportes As DataTable
        Dim frmI As VisorInforme

        Dim strSQL As String
        Dim intVentaCont As Integer
        Try
            dataDSZ = New DataSet("InicioDia")
            dttRelacionZ = New DataTable

            dttImportes = New DataTable
            ' When cash counts are kept per seller, the opening is located by seller. Otherwise it
            ' is located by store and till.
            If CynoRex.TPV.Net.Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                ' CONVERT styles 103 and 108 render the stored date as dd/mm/yyyy and hh:mi:ss.
                ' Only entries whose timestamp matches drDiario's Fecha to the second are
                ' selected.
                strSQL = "SELECT * FROM DiarioCaja WHERE Vendedor={0} AND CONVERT(nvarchar,fecha,103)='{1}' AND CONVERT(nvarchar,fecha,108)='{2}' AND ConceptoId='{3}'"
                strSQL = String.Format(strSQL, _
                        drDiario("Vendedor"), _
                        Format(drDiario("Fecha"), "dd/MM/yyyy"), _
                        Format(drDiario("Fecha"), "HH:mm:ss"), _
                        "ID")
            Else
                strSQL = "SELECT * FROM DiarioCaja WHERE Tienda={0} AND Caja={1} AND CONVERT(nvarchar,fecha,103)='{2}' AND CONVERT(nvarchar,fecha,108)='{3}' AND ConceptoId='{4}'"
                strSQL = String.Format(strSQL, _
                        drDiario("Tienda"), _
                        drDiario("Caja"), _
                        Format(drDiario("Fecha"), "dd/MM/yyyy"), _
                        Format(drDiario("Fecha"), "HH:mm:ss"), _
                        "ID")
            End If
            dttDiario = ExecuteSQL2DT(strSQL, False, True)

            With dttRelacionZ
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("PosicionCinta", GetType(Int64))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("ImporteTotal", GetType(Double))
                .Columns.Add("ImporteTotalDivisa1", GetType(Double))
            End With

            drWrk = dttRelacionZ.NewRow
            drWrk("FechaHoraOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss")
            drWrk("FechaOperacion") = Format(drDiario("Fecha"), "dd/MM/yyyy")
            drWrk("HoraOperacion") = Format(drDiario("Fecha"), " HH:mm:ss")
            drWrk("PosicionCinta") = drDiario("PosicionCinta")
            ' An empty result makes Compute return DBNull, which is replaced with 0 so the
            ' currency multiplication below works.
            drWrk("ImporteTotal") = dttDiario.Compute("SUM(ImporteZ)", "")
            If drWrk("ImporteTotal") Is DBNull.Value Then drWrk("ImporteTotal") = 0
            drWrk("ImporteTotalDivisa1") = drWrk("ImporteTotal") * FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)
            dttRelacionZ.Rows.Add(drWrk)

            dttRelacionZ.TableName = "General"

            dataDSZ.Tables.Add(dttRelacionZ)

            dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
            dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
            dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))
            dataDSZ.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(drDiario("Vendedor")))


            With dttImportes
                .Columns.Add("FormaDePago", GetType(System.String))
                .Columns.Add("DocumentoDePago", GetType(System.String))
                .Columns.Add("Importe", GetType(System.Double))
                .Columns.Add("ImporteDivisaOrigen", GetType(System.Double))
            End With

            dttImportes.TableName = "Importes"

            For intVentaCont = 0 To dttDiario.Rows.Count - 1

                drWrk = dttImportes.NewRow
                drWrk("FormaDePago") = dttDiario.Rows(intVentaCont)("FormaDePago")
                drWrk("DocumentoDePago") = ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & dttDiario.Rows(intVentaCont)("FormaDePago").ToString().Replace("'", "''") & "'", True)
                ' Importe and ImporteDivisaOrigen both receive the unconverted ImporteZ. No
                ' exchange factor is applied per line.
                drWrk("Importe") = dttDiario.Rows(intVentaCont)("ImporteZ")
                drWrk("ImporteDivisaOrigen") = dttDiario.Rows(intVentaCont)("ImporteZ")

                dttImportes.Rows.Add(drWrk)
            Next
            dataDSZ.Tables.Add(dttImportes)
            ' Base, Divisa, UnidadM and Moneda are declared but never filled, so they stay DBNull
            ' in the output.
            Dim dttDesglose As New DataTable
            With dttDesglose
                .Columns.Add("CodigoFP", GetType(String))
                .Columns.Add("FP", GetType(String))
                .Columns.Add("Base", GetType(Double))
                .Columns.Add("Divisa", GetType(String))
                .Columns.Add("UnidadM", GetType(Integer))
                .Columns.Add("Moneda", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("Cantidad", GetType(Integer))
                .Columns.Add("Importe", GetType(Double))
            End With
            ' The breakdown row is matched by store, till, the ID concept, the full timestamp and
            ' the tape position, and is ordered by Posicion.
            strSQL = "SELECT * FROM TpvDesgloseMonetario WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND ConceptoID=N'{2}' AND Fecha='{3}' AND PosicionCinta={4} ORDER BY Posicion"
            strSQL = String.Format(strSQL, _
                                    drDiario("Tienda"), _
                                    drDiario("Caja"), _
                                    "ID", _
                                    Format(drDiario("Fecha"), "dd/MM/yyyy HH:mm:ss"), _
                                    drDiario("PosicionCinta"))
            Dim dttCaja As DataTable
            Dim intFila As Integer, intDesglose As Integer
            dttCaja = ExecuteSQL2DT(strSQL, False, True)
            Dim strFilas As String() 'Fila
            Dim strColumnas As String()

            ' With no breakdown rows, the Desglose table is still added, with columns only.
            If Not (dttCaja Is Nothing) AndAlso dttCaja.Rows.Count > 0 Then
                For intFila = 0 To dttCaja.Rows.Count - 1
                    ' Desglose holds entries separated by ';', each made of
                    ' description#quantity#amount. For example, "Note 20#3#60;Coin 1#5#5" yields
                    ' two rows: (Note 20, 3, 60) and (Coin 1, 5, 5).
                    strFilas = Split(dttCaja.Rows(intFila)("Desglose"), ";")
                    For intDesglose = 0 To strFilas.Length - 1
                        ' An empty entry, such as one left by a trailing ';', produces a single
                        ' element, so reading index 1 throws and the routine ends in the Catch.
                        strColumnas = Split(strFilas(intDesglose), "#")
                        drWrk = dttDesglose.NewRow
                        drWrk("CodigoFP") = dttCaja.Rows(intFila)("FormaDePago")
                        ' Every breakdown line repeats the same payment-method lookup as the
                        ' amount lines above.
                        drWrk("FP") = ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & dttCaja.Rows(intFila)("FormaDePago").ToString().Replace("'", "''") & "'", True)
                        drWrk("Descripcion") = strColumnas(0)
                        ' The quantity text is converted to Integer by the DataRow. Non-numeric
                        ' text throws and the routine ends in the Catch.
                        drWrk("Cantidad") = strColumnas(1)
                        ' Val reads the leading number with '.' as the decimal separator whatever
                        ' the culture, and returns 0 for text that does not start with a number.
                        drWrk("Importe") = Val(strColumnas(2))
                        dttDesglose.Rows.Add(drWrk)
                    Next
                Next
            End If
            dttDesglose.TableName = "Desglose"
            dataDSZ.Tables.Add(dttDesglose)

            Traducir(dataDSZ)

            dataDSZ.WriteXml(strDirectorioDatos & "InicioDia.xml", System.Data.XmlWriteMode.WriteSchema)

            If (Parametros.Impresion.InicioDeDia.blnFormatoTicket) Then

                Dim tkCinta As System.Collections.ArrayList
                Dim objTicket As DocumentoTicket

                'Impresión del documento de TICKET
                objTicket = New DocumentoTicket(Parametros.Impresion.InicioDeDia.strFicheroDocumento)
                ' Generar fills ArrayTicket, which is appended to the control tape before any
                ' preview. With And, Rows(0) of the InicioDeDia peripheral table is read on every
                ' call.
                objTicket.Generar(dataDSZ)

                'Obtenemos la cinta de control
                tkCinta = objTicket.ArrayTicket

                'Grabamos en el fichero de la cinta de control lo que vamos a imprimir
                CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, tkCinta)

                If (Not (blnZDesasistida) AndAlso (Parametros.Impresion.InicioDeDia.blnImprimir)) And Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0)("Activo") Then
                    'Si se solicita la impresión mediante un formulario PrintPreview
                    With New VisorTicket
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = Parametros.Impresion.InicioDeDia.intNumeroDeCopias
                        .EsTicket = False
                        .Ticket = tkCinta
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With
                End If

            Else

                Dim docInforme As DocumentoInforme
                Dim strFichero As String

                docInforme = New DocumentoInforme(Parametros.Impresion.InicioDeDia.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.InicioDeDia.dttTPVPeriferico)
                docInforme.ActivarFormulasInforme()

                If docInforme.Generar(dataDSZ) Then

                    If Parametros.Impresion.InicioDeDia.blnGuardarInformesImpresos Then
                        ' The same naming scheme as the withdrawal report is used:
                        ' T{store}C{till}P{position}_{document}.rpt.
                        strFichero = "T" & CStr(intNumeroDeTienda) & "C" & CStr(intNumeroDeCaja) & "P" & drDiario("PosicionCinta") & "_" & Parametros.Impresion.InicioDeDia.strFicheroDocumentoImpreso & ".rpt"
                        strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                        docInforme.ExportToRPT(strFichero)
                    End If

                    If (Not (blnZDesasistida) AndAlso (Parametros.Impresion.InicioDeDia.blnImprimir)) And Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0)("Activo") Then

                        frmI = New VisorInforme

                        With frmI
                            .Documento = docInforme
                            .ShowDialog()
                        End With

                        frmI.Dispose()
                    End If

                End If
            End If
            ' Reached only when nothing above throws. On an exception the message box appears and
            ' the function keeps its default value of False.
            GenerarImpresionInicioDia = True
        Catch ex As Exception
            MsgBox("Reconstruction error: " & ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Builds the numeric barcode as type, then till padded to two digits, then tape position
    ''' padded to eight digits. PadLeft never truncates, so a till of 100 or more gives three
    ''' digits. ComprobacionCodigoBarrasTPV reads fixed positions, so a round trip needs a two-digit
    ''' type and a till below 100.
    ''' </summary>
    Public Shared Function GenerarCodigoBarrasTPV(ByVal iTipoDoc As Integer, _
                                                        ByVal iCaja As Integer, _
                                                        ByVal lPosicionCinta As Long) As String
        GenerarCodigoBarrasTPV = iTipoDoc.ToString
        GenerarCodigoBarrasTPV &= iCaja.ToString.PadLeft(2, "0"c)
        ' For example, type 10, till 3 and position 1250 give "10" & "03" & "00001250" =
        ' "100300001250".
        GenerarCodigoBarrasTPV &= lPosicionCinta.ToString.PadLeft(8, "0"c)
    End Function

    'Nueva función para cuando el usuario acerca en código de barras de un ticket a leer en pantalla (o nada más abrir el TpvFacturas). Verifica todo lo necesario
    Public Shared Function ComprobacionCodigoBarrasTPV(ByVal sCB As String, ByRef dttDiario As DataTable, Optional ByRef sCodigo As String = "") As Boolean

        ' Returns True only when the code is numeric, has a recognised POS document type and
        ' matches an existing record. Any exception is swallowed by the empty Catch and the result
        ' stays False.
        ComprobacionCodigoBarrasTPV = False
        Try
            ' The last character is dropped before any parsing. An empty string makes Mid receive
            ' length -1 and throw, which ends in the Catch with False.
            sCB = Mid(sCB, 1, sCB.Length - 1)
            If IsNumeric(sCB) Then    'del ticket
                Dim iCaja As Integer, lPCinta As Long, sBBDD As String, iTipodoc As Integer
                ' Fixed layout: characters 1 and 2 are the type, 3 and 4 the till, 5 onward the
                ' position. For example, "1003000012507" becomes "100300001250", which gives type
                ' 10, till 3 and position 1250.
                iTipodoc = CInt(Mid(sCB, 1, 2))
                lPCinta = CLng(Mid(sCB, 5))
                iCaja = CInt(Mid(sCB, 3, 2))
                sBBDD = ""
                If (iTipodoc = TipoDocumento.TPVTicket) OrElse (iTipodoc = TipoDocumento.TPVEncargo) OrElse (iTipodoc = TipoDocumento.TPVFactura) OrElse (iTipodoc = TipoDocumento.TPVCobro) OrElse (iTipodoc = TipoDocumento.TPVPago) OrElse (iTipodoc = TipoDocumento.TPVPRT) OrElse (iTipodoc = TipoDocumento.TPVPCC) Then
                    ' For orders and the PCC and PRT types, the middle two digits are read as a
                    ' year and the tail as an order number. dttDiario is left untouched in this
                    ' branch.
                    If (iTipodoc = TipoDocumento.TPVEncargo) OrElse (iTipodoc = TipoDocumento.TPVPCC) OrElse (iTipodoc = TipoDocumento.TPVPRT) Then
                        Dim dttD As DataTable = Nothing
                        ' The two digits become a four-digit year by parsing "01/01/yy" under the
                        ' current culture's two-digit-year rule. The series is the store's invoice
                        ' series, with quotes doubled.
                        dttD = ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & Format(CDate("01/01/" & iCaja.ToString), "yyyy") & " AND Serie='" & Aplicacion.dttTienda.Rows(0)("SerieFacturas").ToString().Replace("'", "''") & "' AND Numero=" & lPCinta, False, True)
                        If Not dttD Is Nothing AndAlso dttD.Rows.Count > 0 Then
                            ComprobacionCodigoBarrasTPV = True
                            ' sCodigo is built as series-number/yy. For example, series "A",
                            ' number 1250 and year digits 24 give "A-1250/24".
                            sCodigo = Aplicacion.dttTienda.Rows(0)("SerieFacturas") & "-" & lPCinta & "/" & iCaja
                        End If
                    Else
                        sBBDD = "Tienda={0} AND Caja={1} AND PosicionCinta={2}"
                        sBBDD = String.Format(sBBDD, _
                                    Aplicacion.intNumeroDeTienda, _
                                    iCaja, _
                                    lPCinta)
                        ' The journal lines for this store, till and tape position are returned
                        ' through the ByRef dttDiario, ordered by Posicion.
                        dttDiario = ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sBBDD & " ORDER BY Posicion", False, True)

                        If Not dttDiario Is Nothing AndAlso dttDiario.Rows.Count > 0 Then
                            ComprobacionCodigoBarrasTPV = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Function

End Class

End Namespace
