' Builds and outputs two cash reports for the cash count and closing form: a detailed cash journal
' and a funds withdrawal report. Each method fills a DataSet with a one-row "General" header
' table, then the company, shop, register and seller tables and its own detail tables. It runs
' Rutinas.Traducir on the set, writes it as XML with its schema to the data directory, and renders
' it in one of two ways. As a ticket, the lines go to the control tape file and are then printed
' or previewed. As a report, it may be exported to .rpt and is then printed or previewed. The
' withdrawal report only reads form fields and grids (dates, tape positions, amounts, declaration
' and withdrawal tables), so these must be filled before it is called.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Venta
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlServerCe
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.Utils
Imports System.ServiceProcess

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region "Imprimir"

    ''' <summary>
    ''' Builds the cash journal for one Z code, or for today's entries when intZ is not positive.
    ''' The header row gets a new tape position. Journal entries are copied into a grid table, and
    ''' each entry's amount goes into the Z, collection or payment column. The three columns are
    ''' summed into the header, and the set goes to the journal's ticket or report document.
    ''' </summary>
    Private Sub ImprimirDiarioCaja()
        Dim strSqlCmd As String
        Dim dttArqueo As DataTable
        Dim dttGridArqueo As DataTable

        Dim drwNewRow As DataRow
        Dim dtsArqueo As New DataSet("DiarioCajaDetalle")

        dttArqueo = New DataTable
        dttGridArqueo = New DataTable

        Dim dblTotalImporteZ As Double = 0
        Dim dblTotalImporteCobros As Double = 0
        Dim dblTotalImportePagos As Double = 0

        Dim frmVisor As VisorInforme
        Dim intRowIndex As Int32

        Dim lngPosicionCinta As Long = 0
        ' The position taken here is used again in the header row and in the name of the saved
        ' .rpt file, so both refer to the same tape entry.
        lngPosicionCinta = Rutinas.NuevaPosicionCinta()

        '*************************************
        'RESUMEN ARQUEO
        '*************************************

        With dttArqueo
            .Columns.Add("PosicionCinta", GetType(Integer))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaInicio", GetType(String))
            .Columns.Add("FechaFin", GetType(String))
            .Columns.Add("Concepto", GetType(String))
            .Columns.Add("Z", GetType(Integer))
            .Columns.Add("TotalImporteZ", GetType(Double))
            .Columns.Add("TotalImporteCobros", GetType(Double))
            .Columns.Add("TotalImportePagos", GetType(Double))
        End With

        ' The three total columns are left empty here and filled only after the detail loop.
        ' FechaInicio and FechaFin are both today's date whichever entries the query selects, so
        ' with a Z code they do not describe the selected period.
        Dim drwNewHeader As DataRow
        drwNewHeader = dttArqueo.NewRow
        drwNewHeader.Item("PosicionCinta") = lngPosicionCinta
        drwNewHeader.Item("FechaOperacion") = Format(Aplicacion.ObtenerFecha(True), "dd/MM/yyyy")
        drwNewHeader.Item("FechaInicio") = Format(Now.Date, "dd/MM/yyyy")
        drwNewHeader.Item("FechaHoraOperacion") = Format(Aplicacion.ObtenerFecha(True), "HH:mm:ss")
        drwNewHeader.Item("FechaFin") = Format(Now.Date, "dd/MM/yyyy")
        drwNewHeader.Item("Concepto") = ""
        drwNewHeader.Item("Z") = intZ
        dttArqueo.Rows.Add(drwNewHeader)

        dttArqueo.TableName = "General"

        '*************************************
        'DETALLE ARQUEO
        '*************************************

        'Realizar consulta de apuntes del día
        '------------------------------------
        strSqlCmd = ""
        ' The LEFT OUTER JOINs keep entries that have no matching payment form or client; those
        ' rows get null Cliente and DocumentoDePago.
        strSqlCmd = " SELECT DiarioCaja.Posicion, DiarioCaja.Fecha, DiarioCaja.Ticket, DiarioCaja.Concepto, Clientes.Nombre as Cliente,DiarioCaja.FormaDePago, DiarioCaja.CobroOPago, FormasDePago.DocumentoDePago, "
        strSqlCmd = strSqlCmd & " DiarioCaja.ImporteZ, DiarioCaja.Importe, DiarioCaja.PosicionCinta FROM DiarioCaja LEFT OUTER JOIN "
        strSqlCmd = strSqlCmd & " FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
        strSqlCmd = strSqlCmd & " LEFT OUTER JOIN Clientes ON DiarioCaja.Cliente = Clientes.CodigoDeCliente "
        strSqlCmd = strSqlCmd & " WHERE (DiarioCaja.Tienda = {0}) AND  (DiarioCaja.Caja = {1}) AND "
        ' The query text ends in "AND ", and each branch completes it with its own filter and its
        ' own String.Format call. With intZ = 3 only CodigoZ = 3 is used and no date limit
        ' applies. With intZ = 0 the Fecha range runs from the start to the end of today, as built
        ' by Date2StartDateTime and Date2EndDateTime.
        If intZ > 0 Then
            strSqlCmd = strSqlCmd & "       (DiarioCaja.CodigoZ = {2}) "
            strSqlCmd = String.Format(strSqlCmd, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intZ)
        Else
            strSqlCmd = strSqlCmd & "       (Fecha >= '{2}') AND "
            strSqlCmd = strSqlCmd & "       (Fecha <= '{3}') "
            strSqlCmd = String.Format(strSqlCmd, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(Now.Date), TelviZa.Helpers.DateTime.Date2EndDateTime(Now.Date))
        End If
        ' ORDER BY is appended after formatting, so the grid rows follow the entry date order. The
        ' extra row added further down is placed after all of them.
        strSqlCmd = strSqlCmd & " ORDER BY Fecha"

        Dim dttDiarioCaja As DataTable
        dttDiarioCaja = VGSQL.ExecuteSQL2DT(strSqlCmd, False, True)

        ' The grid has no FechaHora column yet; it is added once every row exists, including the
        ' optional extra row.
        With dttGridArqueo
            .Columns.Add("PosicionCinta", GetType(Long))
            .Columns.Add("Fecha", GetType(DateTime))
            .Columns.Add("Concepto", GetType(String))
            .Columns.Add("Cliente", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("ImporteZ", GetType(Double))
            .Columns.Add("ImporteCobro", GetType(Double))
            .Columns.Add("ImportePago", GetType(Double))
            .Columns.Add("Ticket", GetType(Integer))
        End With

        For intRowIndex = 0 To dttDiarioCaja.Rows.Count - 1
            drwNewRow = dttGridArqueo.NewRow
            drwNewRow.Item("PosicionCinta") = dttDiarioCaja.Rows(intRowIndex).Item("PosicionCinta")
            drwNewRow.Item("Fecha") = dttDiarioCaja.Rows(intRowIndex).Item("Fecha")
            drwNewRow.Item("Concepto") = dttDiarioCaja.Rows(intRowIndex).Item("Concepto")
            drwNewRow.Item("Cliente") = dttDiarioCaja.Rows(intRowIndex).Item("Cliente")
            drwNewRow.Item("DocumentoDePago") = dttDiarioCaja.Rows(intRowIndex).Item("DocumentoDePago")

            ' An entry with a non-null ImporteZ counts as a Z amount, and its collection and
            ' payment columns are zero. Otherwise Importe goes to collections when CobroOPago is
            ' "C" and to payments for any other value. Example: ImporteZ null, CobroOPago "P",
            ' Importe 12.50 gives 0 / 0 / 12.50.
            If dttDiarioCaja.Rows(intRowIndex).Item("ImporteZ") Is DBNull.Value Then 'Calcular importe Z
                drwNewRow.Item("ImporteZ") = 0
                If dttDiarioCaja.Rows(intRowIndex).Item("CobroOPago") = "C" Then
                    drwNewRow.Item("ImporteCobro") = dttDiarioCaja.Rows(intRowIndex).Item("Importe")
                    drwNewRow.Item("ImportePago") = 0
                Else
                    drwNewRow.Item("ImporteCobro") = 0
                    drwNewRow.Item("ImportePago") = dttDiarioCaja.Rows(intRowIndex).Item("Importe")
                End If
            Else
                drwNewRow.Item("ImporteZ") = dttDiarioCaja.Rows(intRowIndex).Item("ImporteZ")
                drwNewRow.Item("ImporteCobro") = 0
                drwNewRow.Item("ImportePago") = 0
            End If

            dttGridArqueo.Rows.Add(drwNewRow)
        Next

        'Añadir movimiento de diferencia en el cobro que se aplica en dejar VE
        strSqlCmd = " SELECT DiarioCaja.Posicion, DiarioCaja.Fecha, DiarioCaja.Ticket, DiarioCaja.Concepto, Clientes.Nombre as Cliente,DiarioCaja.FormaDePago, DiarioCaja.CobroOPago, FormasDePago.DocumentoDePago, "
        strSqlCmd = strSqlCmd & " DiarioCaja.ImporteZ, DiarioCaja.Importe, DiarioCaja.PosicionCinta FROM DiarioCaja LEFT OUTER JOIN "
        strSqlCmd = strSqlCmd & " FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
        strSqlCmd = strSqlCmd & " LEFT OUTER JOIN Clientes ON DiarioCaja.Cliente = Clientes.CodigoDeCliente "
        ' Only the first matching row of this query is added to the grid, and only when a Z code
        ' was chosen above: without one, the query of today's entries already lists it.
        strSqlCmd = strSqlCmd & " WHERE (DiarioCaja.Tienda = {0}) AND  (DiarioCaja.Caja = {1}) AND (DiarioCaja.ConceptoId ='ID') AND DiarioCaja.Situacion='P' "
        ' The date range is always today, even when the journal above was selected by Z code.
        strSqlCmd = strSqlCmd & " AND (Fecha >= '{2}') AND   (Fecha <= '{3}') "

        strSqlCmd = String.Format(strSqlCmd, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(Now.Date), TelviZa.Helpers.DateTime.Date2EndDateTime(Now.Date))
        ' The first query's result is replaced here; the loop above has already copied every row
        ' it needs from it.
        dttDiarioCaja = VGSQL.ExecuteSQL2DT(strSqlCmd, False, True)

        If intZ > 0 AndAlso dttDiarioCaja.Rows.Count > 0 Then
            drwNewRow = dttGridArqueo.NewRow
            drwNewRow.Item("PosicionCinta") = dttDiarioCaja.Rows(0).Item("PosicionCinta")
            drwNewRow.Item("Fecha") = dttDiarioCaja.Rows(0).Item("Fecha")
            drwNewRow.Item("Concepto") = dttDiarioCaja.Rows(0).Item("Concepto")
            drwNewRow.Item("Cliente") = dttDiarioCaja.Rows(0).Item("Cliente")
            drwNewRow.Item("DocumentoDePago") = dttDiarioCaja.Rows(0).Item("DocumentoDePago")

            ' Same amount split as in the main loop, applied to the first row of this query.
            If dttDiarioCaja.Rows(0).Item("ImporteZ") Is DBNull.Value Then 'Calcular importe Z
                drwNewRow.Item("ImporteZ") = 0
                If dttDiarioCaja.Rows(0).Item("CobroOPago") = "C" Then
                    drwNewRow.Item("ImporteCobro") = dttDiarioCaja.Rows(0).Item("Importe")
                    drwNewRow.Item("ImportePago") = 0
                Else
                    drwNewRow.Item("ImporteCobro") = 0
                    drwNewRow.Item("ImportePago") = dttDiarioCaja.Rows(0).Item("Importe")
                End If
            Else
                drwNewRow.Item("ImporteZ") = dttDiarioCaja.Rows(0).Item("ImporteZ")
                drwNewRow.Item("ImporteCobro") = 0
                drwNewRow.Item("ImportePago") = 0
            End If

            dttGridArqueo.Rows.Add(drwNewRow)
        End If

        With dttGridArqueo
            ' FechaHora is a string copy of Fecha, so the document gets a fixed dd/MM/yyyy
            ' HH:mm:ss text whatever its own date formatting is.
            .Columns.Add("FechaHora", GetType(String))
        End With

        For intRowIndex = 0 To dttGridArqueo.Rows.Count - 1
            dttGridArqueo.Rows(intRowIndex).Item("FechaHora") = Format(dttGridArqueo.Rows(intRowIndex).Item("Fecha"), "dd/MM/yyyy HH:mm:ss")

            ' Each grid row has a non-zero value in at most one of the three amount columns, so
            ' each entry adds to only one total.
            dblTotalImporteZ += dttGridArqueo.Rows(intRowIndex).Item("ImporteZ")
            dblTotalImporteCobros += dttGridArqueo.Rows(intRowIndex).Item("ImporteCobro")
            dblTotalImportePagos += dttGridArqueo.Rows(intRowIndex).Item("ImportePago")
        Next

        dttGridArqueo.TableName = "Detalles"

        '*************************************
        'TOTALES ARQUEO
        '*************************************

        dttArqueo.Rows(0).Item("TotalImporteZ") = Math.Round(dblTotalImporteZ, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
        ' The sums are Doubles and can pick up binary error. Rounding to the company's amount
        ' decimals fixes that: with 2 decimals, 0.1 + 0.2 = 0.30000000000000004 is stored as 0.3.
        dttArqueo.Rows(0).Item("TotalImporteCobros") = Math.Round(dblTotalImporteCobros, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
        dttArqueo.Rows(0).Item("TotalImportePagos") = Math.Round(dblTotalImportePagos, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

        ' The header goes in first and the details last. The seller table is built from the first
        ' row of Venta.Vendedor, so that table must hold at least one row.
        dtsArqueo.Tables.Add(dttArqueo)
        dtsArqueo.Tables.Add(Tablas.Empresa())
        dtsArqueo.Tables.Add(Tablas.Tienda(0))
        dtsArqueo.Tables.Add(Tablas.Caja(0, 0))
        dtsArqueo.Tables.Add(Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))
        dtsArqueo.Tables.Add(dttGridArqueo)

        ' Translation runs before the XML is written and before either document is generated, so
        ' both see the translated set.
        Rutinas.Traducir(dtsArqueo)
        ' A fixed file name is used, so each run overwrites the previous journal XML.
        dtsArqueo.WriteXml(strDirectorioDatos & "DiarioCajaDetalle.xml", XmlWriteMode.WriteSchema)

        ' In ticket format the lines are written to the control tape file before any print flag is
        ' checked, and Exit Sub skips the report branch.
        If Parametros.Impresion.DiarioDeCaja.blnFormatoTicketDetalle Then
            Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoDetalle)
            Dim arr As ArrayList

            objDocumentoTicket.Generar(dtsArqueo)
            arr = objDocumentoTicket.ArrayTicket
            CintaDeControl.EscribeAFichero(strFicheroCintaDeControl, arr)

            ' The Activo flag comes from the journal's device table, but the preview switch is
            ' read from the ArqueoDeCaja settings. Because And evaluates both operands, the device
            ' table needs a row even when blnImprimir is False.
            If CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.blnImprimir And CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                If Not CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirDiarioCajaVistaPreliminar Then
                    objDocumentoTicket.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias, CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico)
                Else
                    ' The preview gets the copy count and the ticket lines, hides both recovery
                    ' buttons, and is disposed once its modal dialog closes.
                    With New VisorTicket
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias
                        .EsTicket = False
                        .Ticket = arr
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If
            Exit Sub
        End If

        ' Nothing is exported, printed or shown when Generar returns False.
        Dim objDocumento As New DocumentoInforme(Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoDetalle, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico)

        objDocumento.ActivarFormulasInforme()
        If objDocumento.Generar(dtsArqueo) Then
            If Parametros.Impresion.DiarioDeCaja.blnGuardarInformesImpresos Then
                Dim strFicheroImpreso As String
                ' With shop 1, register 2, position 345 and document name "Diario", the name is
                ' "T1C2P345_Diario.rpt". The directory is joined by plain concatenation, so it
                ' must end with a path separator.
                strFicheroImpreso = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & lngPosicionCinta & "_" & Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoImpresoDetalle & ".rpt"
                strFicheroImpreso = Parametros.Impresion.General.strDirectorioInformesImpresos & strFicheroImpreso
                objDocumento.ExportToRPT(strFicheroImpreso)
            End If

            ' Same print and preview choice as in the ticket branch, but printing goes through the
            ' report document with only a copy count.
            If CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.blnImprimir And CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                If Not CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirDiarioCajaVistaPreliminar Then
                    objDocumento.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias)
                Else
                    frmVisor = New VisorInforme
                    With frmVisor
                        .Documento = objDocumento
                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds the funds withdrawal report from form state only; it runs no query. The header row
    ''' takes the operation date, the declaration and withdrawal tape positions and the amounts,
    ''' plus the same amounts converted to the second currency. The form's declaration and
    ''' withdrawal grids are added as detail tables, and output follows the ArqueoDeCaja settings.
    ''' </summary>
    Private Sub ImprimirSalidaFondos()
        Dim dtsArqueo As New DataSet("ArqueoDeCajaSalida")
        Dim dttArqueo As New DataTable()
        Dim drwNewHeader As DataRow
        Dim frmVisor As VisorInforme

        With dttArqueo
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("PosicionCinta", GetType(Long))
            .Columns.Add("PosicionCintaDeclaracion", GetType(Long))
            .Columns.Add("PosicionCintaSalida", GetType(Long))
            .Columns.Add("HoraOperacion", GetType(String))
            .Columns.Add("ImporteTotalDeclaracion", GetType(Double))
            .Columns.Add("ImporteTotalDeclaracionDivisa1", GetType(Double))
            .Columns.Add("ImporteTotalSalida", GetType(Double))
            .Columns.Add("ImporteTotalSalidaDivisa1", GetType(Double))
            .Columns.Add("Operacion", GetType(String))
            .Columns.Add("Z", GetType(Integer))
        End With

        'Carga Resumen Arqueo 
        drwNewHeader = dttArqueo.NewRow
        ' All three date strings come from dteFechaOperacion. The hour format has a leading space,
        ' so HoraOperacion starts with a blank.
        drwNewHeader.Item("FechaHoraOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy HH:mm:ss")
        drwNewHeader.Item("FechaOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy")
        drwNewHeader.Item("HoraOperacion") = Format(dteFechaOperacion, " HH:mm:ss")
        ' PosicionCinta and PosicionCintaSalida hold the same value, and that position also names
        ' the saved .rpt file.
        drwNewHeader.Item("PosicionCinta") = lngPosicionCintaSalida
        drwNewHeader.Item("PosicionCintaDeclaracion") = lngPosicionCintaDeclaracion
        drwNewHeader.Item("PosicionCintaSalida") = lngPosicionCintaSalida
        drwNewHeader.Item("ImporteTotalDeclaracion") = dblImporteDeclaracionDeFondos
        ' The converted amount is the base amount times the factor from strDivisa to strDivisa1,
        ' with no rounding. Example: 200 with a factor of 1.1 gives 220.
        drwNewHeader.Item("ImporteTotalDeclaracionDivisa1") = dblImporteDeclaracionDeFondos * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)
        drwNewHeader.Item("ImporteTotalSalida") = dblImporteSalidaDeFondos
        drwNewHeader.Item("ImporteTotalSalidaDivisa1") = dblImporteSalidaDeFondos * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)
        ' "X" marks a funds declaration and "Z" a closing, following blnModoDeclaracionFondos.
        drwNewHeader.Item("Operacion") = IIf(blnModoDeclaracionFondos, "X", "Z")
        drwNewHeader.Item("Z") = intZ
        dttArqueo.Rows.Add(drwNewHeader)

        dttArqueo.TableName = "General"

        dtsArqueo.Tables.Add(dttArqueo)
        dtsArqueo.Tables.Add(Tablas.Empresa())
        dtsArqueo.Tables.Add(Tablas.Tienda(0))
        dtsArqueo.Tables.Add(Tablas.Caja(0, 0))
        dtsArqueo.Tables.Add(Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))

        ' The form's own tables are renamed and added as they are, not copied. The report
        ' therefore reads their current rows, and the form's tables keep the new names.
        dttGridDeclaracion.TableName = "DeclaracionDiario"
        dtsArqueo.Tables.Add(dttGridDeclaracion)
        dttGridSalida.TableName = "SalidaDeFondos"
        dtsArqueo.Tables.Add(dttGridSalida)

        Rutinas.Traducir(dtsArqueo)
        dtsArqueo.WriteXml(strDirectorioDatos & "ArqueoDeCajaSalida.xml", XmlWriteMode.WriteSchema)

        ' Same ticket branch as the journal, but with the ArqueoDeCaja withdrawal document, copy
        ' count and device table; Exit Sub skips the report branch.
        If Parametros.Impresion.ArqueoDeCaja.blnFormatoTicketSalida Then
            Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoSalida)
            Dim arr As ArrayList

            objDocumentoTicket.Generar(dtsArqueo)
            arr = objDocumentoTicket.ArrayTicket
            CintaDeControl.EscribeAFichero(strFicheroCintaDeControl, arr)

            ' The Activo flag is read from the ArqueoDeCaja device table, the same one the ticket
            ' is sent to. Because And evaluates both operands, that table needs a row.
            If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirSalida And CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                If Not CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirSalidaVistaPreliminar Then
                    objDocumentoTicket.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.intNumeroDeCopias, CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico)
                Else
                    With New VisorTicket
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.intNumeroDeCopias
                        .EsTicket = False
                        .Ticket = arr
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If
            Exit Sub
        End If

        ' The report document is built from the withdrawal document file. Export and printing
        ' happen only if Generar succeeds.
        Dim objDocumento As New DocumentoInforme(Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoSalida, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico)

        objDocumento.ActivarFormulasInforme()
        If objDocumento.Generar(dtsArqueo) Then
            If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnGuardarInformesImpresosSalida Then
                Dim strFicheroImpreso As String
                ' With shop 1, register 2 and withdrawal position 78, the name starts "T1C2P78_",
                ' followed by the configured printed document name and ".rpt".
                strFicheroImpreso = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & lngPosicionCintaSalida & "_" & CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoImpresoSalida & ".rpt"
                strFicheroImpreso = Parametros.Impresion.General.strDirectorioInformesImpresos & strFicheroImpreso
                objDocumento.ExportToRPT(strFicheroImpreso)
            End If

            ' Printing depends on the withdrawal print flag and the device's Activo flag. The
            ' preview switch then chooses between direct printing and a modal report viewer that
            ' is disposed after it closes.
            If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirSalida And CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") Then
                If Not CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.blnImprimirSalidaVistaPreliminar Then
                    objDocumento.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.intNumeroDeCopias)
                Else
                    frmVisor = New VisorInforme
                    With frmVisor
                        .Documento = objDocumento
                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If
        End If

    End Sub

#End Region

End Class
