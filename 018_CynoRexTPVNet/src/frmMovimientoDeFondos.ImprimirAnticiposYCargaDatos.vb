' Builds and prints the receipt for a funds movement, and loads the list of account concepts the
' form offers. ImprimirAnticipos reads the amounts from the grid and builds a DataSet from them,
' the store, till, customer, seller and card-gateway data. It writes that DataSet to Cobro.xml and
' sends it either to a ticket template or to a report template, to print, preview or export.
' CargaDatos fills dttConceptos, filtered by the movement type, numbers its rows from 1, and may
' set BtSerie's caption. ImprimirAnticipos indexes dttConceptos, so CargaDatos must have run
' before it.
Imports System.Data.SqlClient
Imports CynoRex.Helpers.Win32
Imports System.Xml
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers.DAL
Partial Public Class frmMovimientoDeFondos

    Inherits DevExpress.XtraEditors.XtraForm

#Region " Windows Form Designer generated code "

#End Region
#Region "Declaraciones"

#End Region

#Region "Funciones"

    ''' <summary>
    ''' Builds the charge document for the current grid lines and prints, previews or exports it
    ''' under the Cobros print settings. It exits without output when the rounded amounts add up to
    ''' zero.
    ''' </summary>
    Private Sub ImprimirAnticipos()
        ' dblImporteRealTotal accumulates the rounded foreign-currency amount of every grid line,
        ' including lines whose amount is zero.
        Dim dblImporteRealCobrado As Double, dblImporteRealTotal As Double = 0
        Dim dtrDatosImportes As DataRow
        Dim dtsDocumentoCobro As DataSet
        Dim dttDocumentoCobroGeneral As New DataTable
        Dim dttDocumentoCobroImportes As New DataTable
        Dim dttDocumentoCobroPasarelaPago As New DataTable
        Dim frmVisor As VisorInforme
        Dim lngFila As Integer
        Dim strFormaDePago As String
        Dim strNombreInformeImpreso As String
        Dim dtrDatosPasarelaPago As DataRow

        ' One timestamp is taken up front, so the combined date-time, date and time fields of the
        ' General row all come from the same instant.
        Dim dblFechaVenta As Date = Aplicacion.ObtenerFecha(True)

        ' Payment lines for the "Importes" table; only grid rows with a non-zero rounded amount
        ' are copied here.
        With dttDocumentoCobroImportes.Columns
            .Add("FormaDePago", GetType(String))
            .Add("DocumentoDePago", GetType(String))
            .Add("Importe", GetType(Double))
            .Add("ImporteDivisaOrigen", GetType(Double))
        End With

        For lngFila = 0 To GridView.DataRowCount - 1
            strFormaDePago = GridView.GetRowCellValue(lngFila, GridView.Columns("FormaDePago"))
            ' The origin-currency amount is rounded to the company's DecimalesImporte, read from
            ' row 0 of the company table, before it is tested or summed.
            dblImporteRealCobrado = Venta.RedondearDecimalesImporte(GridView.GetRowCellValue(lngFila, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            dblImporteRealTotal += dblImporteRealCobrado

            ' A Double used as a condition is True for any non-zero value, so zero-amount lines
            ' are left out while negative ones are kept.
            If dblImporteRealCobrado Then
                dtrDatosImportes = dttDocumentoCobroImportes.NewRow
                dtrDatosImportes("FormaDePago") = strFormaDePago
                dtrDatosImportes("DocumentoDePago") = GridView.GetRowCellValue(lngFila, GridView.Columns("DocumentoDePago"))
                ' Importe and ImporteDivisaOrigen are copied raw from the grid; only the test and
                ' the running total use the rounded value.
                dtrDatosImportes("Importe") = GridView.GetRowCellValue(lngFila, GridView.Columns("Importe"))
                dtrDatosImportes("ImporteDivisaOrigen") = GridView.GetRowCellValue(lngFila, GridView.Columns("ImporteDivisaOrigen"))
                dttDocumentoCobroImportes.Rows.Add(dtrDatosImportes)
            End If
        Next lngFila

        ' Exiting on a zero total means nothing is written or printed; lines of +10 and -10 also
        ' cancel to zero and end the method here.
        If dblImporteRealTotal = 0 Then Exit Sub
        ' The DataSet name and the table names set below ("General", "Importes", "PasarelaPago")
        ' are the names the ticket or report template reads.
        dtsDocumentoCobro = New DataSet("MovimientoFondosCO")

        With dttDocumentoCobroGeneral.Columns
            .Add("PosicionCinta", GetType(Long))
            .Add("FechaHoraOperacion", GetType(String))
            .Add("FechaOperacion", GetType(String))
            .Add("HoraOperacion", GetType(String))
            .Add("IdConcepto", GetType(String))
            .Add("Concepto", GetType(String))
            .Add("Descripcion", GetType(String)) ' Serie+Num/Año
            .Add("ImporteTotal", GetType(Double))
            .Add("ImporteTotalDivisa1", GetType(Double))
        End With

        ' The General table always gets exactly one header row for the whole movement.
        dtrDatosImportes = dttDocumentoCobroGeneral.NewRow
        dtrDatosImportes("FechaHoraOperacion") = Format(dblFechaVenta, "dd/MM/yyyy HH:mm:ss")
        dtrDatosImportes("FechaOperacion") = Format(dblFechaVenta, "dd/MM/yyyy")
        ' The format string starts with a space, so HoraOperacion carries a leading blank before
        ' the hour.
        dtrDatosImportes("HoraOperacion") = Format(dblFechaVenta, " HH:mm:ss")
        dtrDatosImportes("PosicionCinta") = lngPosicionCinta
        dtrDatosImportes("ImporteTotal") = dblImporteRealTotal
        ' The second-currency total is the first total times the exchange factor between the two
        ' configured currencies; with a factor of 2, a total of 50 gives 100.
        dtrDatosImportes("ImporteTotalDivisa1") = dblImporteRealTotal * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)
        ' The row index is the concept's edit value minus one, which matches the 1-based
        ' NumConcepto that CargaDatos assigns in row order. The combined text is cut to its first
        ' 50 characters.
        dtrDatosImportes("Concepto") = Mid(dttConceptos.Rows(txtIdConcepto.EditValue - 1)("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
        dtrDatosImportes("Descripcion") = sSerie & "-" & iNumero & "/" & iAño
        dttDocumentoCobroGeneral.Rows.Add(dtrDatosImportes)
        dttDocumentoCobroGeneral.TableName = "General"
        dtsDocumentoCobro.Tables.Add(dttDocumentoCobroGeneral)
        ' The company and store tables are added as returned by Tablas; the store's first row is
        ' then read for its country.
        dtsDocumentoCobro.Tables.Add(Tablas.Empresa())
        dtsDocumentoCobro.Tables.Add(Tablas.Tienda(0))

        'A veces el registro Tienda se queda con el país vacío.Podría ser problema de la importación.
        'Si obviamos el campo puede ser que ni salga el formato de la moneda.
        If Tablas.Tienda(0).Rows(0)("Pais") IsNot DBNull.Value Then
            ' The NombrePais column is added only when the store has a country, so templates must
            ' cope with the column being absent.
            dtsDocumentoCobro.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
            ' Single quotes in the country code are doubled before it is placed in the SQL
            ' literal; a country without a name gives an empty string, not null.
            dtsDocumentoCobro.Tables("Tienda").Rows(0)("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(Convert.ToString(Tablas.Tienda(0).Rows(0)("Pais")), "'", "''") & "'", True)
        End If

        dtsDocumentoCobro.Tables.Add(Tablas.Caja(0, 0))
        ' The customer and seller tables are looked up from the first row of the current sale's
        ' customer and seller.
        dtsDocumentoCobro.Tables.Add(Tablas.Cliente(Venta.Cliente.Rows(0)("CodigoDeCliente")))
        dtsDocumentoCobro.Tables.Add(Tablas.Vendedor(Venta.Vendedor.Rows(0)("Vendedor")))
        dttDocumentoCobroImportes.TableName = "Importes"
        dtsDocumentoCobro.Tables.Add(dttDocumentoCobroImportes)

        With dttDocumentoCobroPasarelaPago.Columns
            .Add("TCOD", GetType(String))
            .Add("FechaOperacion", GetType(String))
            .Add("HoraOperacion", GetType(String))
            .Add("Autorizacion", GetType(String))
            .Add("Operacion", GetType(String))
            .Add("RespuestaHost", GetType(String))
            .Add("Tarjeta", GetType(String))
            .Add("Caducidad", GetType(String))
            .Add("NComercio", GetType(String))
            .Add("ModoAutorizacion", GetType(String))
            .Add("ModoEntrada", GetType(String))
            .Add("PedirFirma", GetType(String))
            .Add("TipoPasarela", GetType(String))
        End With

        ' The gateway row is created before the branch, so the PasarelaPago table always holds one
        ' row, blank when no gateway was used.
        dtrDatosPasarelaPago = dttDocumentoCobroPasarelaPago.NewRow
        If Aplicacion.blnCobradoConPasarelaPago Then
            ' The gateway name comes from the store's PasarelaPago field. A name that matches no
            ' case leaves every column of the row as DBNull instead of empty strings.
            Select Case Aplicacion.dttTienda.Rows(0)("PasarelaPago")
                ' Plain PayLINK keeps the expiry date, leaves mode fields blank and always asks
                ' for a signature.
                Case "PayLINK"
                    dtrDatosPasarelaPago("TCOD") = PasarelaPago.PayLINK.TCOD
                    dtrDatosPasarelaPago("FechaOperacion") = PasarelaPago.PayLINK.Fecha
                    dtrDatosPasarelaPago("HoraOperacion") = PasarelaPago.PayLINK.Hora
                    dtrDatosPasarelaPago("Autorizacion") = PasarelaPago.PayLINK.NAutorizacion
                    dtrDatosPasarelaPago("Operacion") = PasarelaPago.PayLINK.NOperacion
                    dtrDatosPasarelaPago("RespuestaHost") = PasarelaPago.PayLINK.RespuestaHost
                    dtrDatosPasarelaPago("Tarjeta") = PasarelaPago.PayLINK.TarjetaOculto
                    dtrDatosPasarelaPago("Caducidad") = PasarelaPago.PayLINK.FechaCaducidad
                    dtrDatosPasarelaPago("NComercio") = PasarelaPago.PayLINK.NComercio
                    dtrDatosPasarelaPago("TipoPasarela") = ""
                    dtrDatosPasarelaPago("ModoAutorizacion") = ""
                    dtrDatosPasarelaPago("ModoEntrada") = ""
                    dtrDatosPasarelaPago("PedirFirma") = "S"
                ' Both names share one mapping and are tagged as EMV; expiry is blanked, and the
                ' signature flag comes from the terminal result.
                Case "PayLINK EMV", "ConexFlow"
                    dtrDatosPasarelaPago("TCOD") = PasarelaPago.PayLINK.TCOD
                    dtrDatosPasarelaPago("FechaOperacion") = PasarelaPago.PayLINK.Fecha
                    dtrDatosPasarelaPago("HoraOperacion") = PasarelaPago.PayLINK.Hora
                    dtrDatosPasarelaPago("Autorizacion") = PasarelaPago.PayLINK.NAutorizacion
                    dtrDatosPasarelaPago("Operacion") = PasarelaPago.PayLINK.NOperacion
                    dtrDatosPasarelaPago("RespuestaHost") = PasarelaPago.PayLINK.RespuestaHost
                    dtrDatosPasarelaPago("Tarjeta") = PasarelaPago.PayLINK.TarjetaOculto
                    dtrDatosPasarelaPago("Caducidad") = ""
                    dtrDatosPasarelaPago("NComercio") = PasarelaPago.PayLINK.NComercio
                    dtrDatosPasarelaPago("ModoAutorizacion") = PasarelaPago.PayLINK.ModoAutorizacion
                    dtrDatosPasarelaPago("ModoEntrada") = PasarelaPago.PayLINK.ModoEntrada
                    dtrDatosPasarelaPago("PedirFirma") = PasarelaPago.PayLINK.PedirFirma
                    dtrDatosPasarelaPago("TipoPasarela") = "EMV"
                Case "Sipec"
                    dtrDatosPasarelaPago("TCOD") = PasarelaPago.PayLINK.TCOD
                    dtrDatosPasarelaPago("FechaOperacion") = PasarelaPago.PayLINK.Fecha
                    dtrDatosPasarelaPago("HoraOperacion") = PasarelaPago.PayLINK.Hora
                    dtrDatosPasarelaPago("Autorizacion") = PasarelaPago.PayLINK.NAutorizacion
                    dtrDatosPasarelaPago("Operacion") = PasarelaPago.PayLINK.NOperacion
                    dtrDatosPasarelaPago("RespuestaHost") = PasarelaPago.PayLINK.RespuestaHost
                    dtrDatosPasarelaPago("Tarjeta") = PasarelaPago.PayLINK.TarjetaOculto
                    dtrDatosPasarelaPago("Caducidad") = PasarelaPago.PayLINK.FechaCaducidad
                    dtrDatosPasarelaPago("NComercio") = PasarelaPago.PayLINK.NComercio
                    dtrDatosPasarelaPago("ModoAutorizacion") = PasarelaPago.PayLINK.ModoAutorizacion
                    dtrDatosPasarelaPago("ModoEntrada") = PasarelaPago.PayLINK.ModoEntrada
                    dtrDatosPasarelaPago("PedirFirma") = PasarelaPago.PayLINK.PedirFirma
                    dtrDatosPasarelaPago("TipoPasarela") = "Sipec"
                ' Sipay Plus blanks both the host response and the expiry date. Every case reads
                ' its values from the PayLINK object.
                Case "Sipay Plus"
                    dtrDatosPasarelaPago("TCOD") = PasarelaPago.PayLINK.TCOD
                    dtrDatosPasarelaPago("FechaOperacion") = PasarelaPago.PayLINK.Fecha
                    dtrDatosPasarelaPago("HoraOperacion") = PasarelaPago.PayLINK.Hora
                    dtrDatosPasarelaPago("Autorizacion") = PasarelaPago.PayLINK.NAutorizacion
                    dtrDatosPasarelaPago("Operacion") = PasarelaPago.PayLINK.NOperacion
                    dtrDatosPasarelaPago("RespuestaHost") = ""
                    dtrDatosPasarelaPago("Tarjeta") = PasarelaPago.PayLINK.TarjetaOculto
                    dtrDatosPasarelaPago("Caducidad") = ""
                    dtrDatosPasarelaPago("NComercio") = PasarelaPago.PayLINK.NComercio
                    dtrDatosPasarelaPago("ModoAutorizacion") = PasarelaPago.PayLINK.ModoAutorizacion
                    dtrDatosPasarelaPago("ModoEntrada") = PasarelaPago.PayLINK.ModoEntrada
                    dtrDatosPasarelaPago("PedirFirma") = PasarelaPago.PayLINK.PedirFirma
                    dtrDatosPasarelaPago("TipoPasarela") = "Sipay Plus"
            End Select
        Else
            ' Without a gateway payment every field is an empty string, so templates find empty
            ' text rather than nulls.
            dtrDatosPasarelaPago("TCOD") = ""
            dtrDatosPasarelaPago("FechaOperacion") = ""
            dtrDatosPasarelaPago("HoraOperacion") = ""
            dtrDatosPasarelaPago("Autorizacion") = ""
            dtrDatosPasarelaPago("Operacion") = ""
            dtrDatosPasarelaPago("RespuestaHost") = ""
            dtrDatosPasarelaPago("Tarjeta") = ""
            dtrDatosPasarelaPago("Caducidad") = ""
            dtrDatosPasarelaPago("NComercio") = ""
            dtrDatosPasarelaPago("ModoAutorizacion") = ""
            dtrDatosPasarelaPago("ModoEntrada") = ""
            dtrDatosPasarelaPago("PedirFirma") = ""
            dtrDatosPasarelaPago("TipoPasarela") = ""
        End If
        dttDocumentoCobroPasarelaPago.Rows.Add(dtrDatosPasarelaPago)
        dttDocumentoCobroPasarelaPago.TableName = "PasarelaPago"
        dtsDocumentoCobro.Tables.Add(dttDocumentoCobroPasarelaPago)

        ' Translation runs before the XML is written and before the document is generated, so both
        ' receive the DataSet as Rutinas.Traducir leaves it.
        Rutinas.Traducir(dtsDocumentoCobro)
        ' The DataSet is written with its schema to Cobro.xml in the data directory; each charge
        ' writes to this same file name.
        dtsDocumentoCobro.WriteXml(Aplicacion.strDirectorioDatos & "Cobro.xml", XmlWriteMode.WriteSchema)

        Dim arrDocumentoTicket As ArrayList
        Dim intNumeroDeCopias As Integer
        If Parametros.Impresion.Cobros.blnFormatoTicket Then
            ' Ticket branch: the template file generates a list of text lines that serves both the
            ' control tape and the printout.
            Dim objDocumento As New DocumentoTicket(Parametros.Impresion.Cobros.strFicheroDocumento)
            objDocumento.Generar(dtsDocumentoCobro)
            arrDocumentoTicket = objDocumento.ArrayTicket
            ' The ticket lines are written to the control tape file before the print check, so
            ' they are recorded even when printing is off.
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrDocumentoTicket)
            ' Printing needs both the Imprimir flag and the Activo flag on the first peripheral
            ' row; `And` evaluates both operands.
            If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0)("Activo") Then
                intNumeroDeCopias = Parametros.Impresion.Cobros.intNumeroDeCopias
                ' A gateway payment adds one copy to the configured number; with 1 configured, 2
                ' are printed.
                If Aplicacion.blnCobradoConPasarelaPago Then intNumeroDeCopias += 1
                If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then
                    objDocumento.Imprimir(intNumeroDeCopias, Parametros.Impresion.Cobros.dttTPVPeriferico)
                Else
                    ' The preview viewer gets the same lines and copy count. Its two recover
                    ' buttons are hidden because this is a charge preview, not a ticket.
                    Dim frmDisplay As New VisorTicket With {.EsTicket = False, .EsPresentacionPreliminar = True, .NumeroDeCopias = intNumeroDeCopias, .Ticket = arrDocumentoTicket}
                    frmDisplay.pnbRecuperar.Visible = False
                    frmDisplay.pnbRecuperarNeg.Visible = False
                    frmDisplay.ShowDialog()
                    frmDisplay.Dispose()
                End If
            End If
        Else
            ' Report branch: the same DataSet feeds a report template bound to the charge
            ' peripheral.
            Dim objInforme As New DocumentoInforme(Parametros.Impresion.Cobros.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Cobros.dttTPVPeriferico)
            objInforme.ActivarFormulasInforme()

            ' Exporting and printing happen only when Generar returns True; a failed generation
            ' skips both silently.
            If objInforme.Generar(dtsDocumentoCobro) Then
                If Parametros.Impresion.Cobros.blnGuardarInformesImpresos Then
                    ' The file name joins store, till and tape position with the configured name;
                    ' store 3, till 2, position 15 and name "Cobro" give "T3C2P15_Cobro.rpt".
                    strNombreInformeImpreso = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & lngPosicionCinta & "_" & Parametros.Impresion.Cobros.strFicheroDocumentoImpreso & ".rpt"
                    ' The name is placed after the printed-reports directory with no separator, so
                    ' that directory setting must end with one.
                    strNombreInformeImpreso = Parametros.Impresion.General.strDirectorioInformesImpresos & strNombreInformeImpreso
                    objInforme.ExportToRPT(strNombreInformeImpreso)
                End If
                If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0)("Activo") Then
                    intNumeroDeCopias = Parametros.Impresion.Cobros.intNumeroDeCopias
                    ' The extra copy for gateway payments follows the same rule as in the ticket
                    ' branch.
                    If Aplicacion.blnCobradoConPasarelaPago Then intNumeroDeCopias += 1
                    If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then
                        objInforme.Imprimir(intNumeroDeCopias)
                    Else
                        frmVisor = New VisorInforme
                        With frmVisor
                            .Documento = objInforme
                            .ShowDialog()
                        End With
                        frmVisor.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the account concepts for the current movement type into dttConceptos and numbers them.
    ''' For charges and customer delivery notes it may also set BtSerie's caption.
    ''' </summary>
    Private Sub CargaDatos()
        Dim i As Integer

        Dim strSql As String = ""

        ' Charges and customer delivery notes list concepts flagged Cobros, payments list those
        ' flagged Pagos, and fund withdrawals list those with Asiento 6.
        Select Case TipoMovimientoDeFondos

            Case Constantes.TipoMovimientoDeFondos.Cobro, Constantes.TipoMovimientoDeFondos.AlbaranCliente
                strSql = "SELECT IdConcepto, Descripcion,Asiento FROM ConceptosCuentas WHERE Cobros=1 ORDER BY Descripcion"
                dttConceptos = VGSQL.ExecuteSQL2DT(strSql, False, True)

                ' The series caption is set only when delivery-note series may be changed;
                ' otherwise BtSerie keeps its current text.
                If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
                    If Parametros.General.Configuracion.blnAlbaranSerieCliente Then
                        Try
                            ' The caption is the series' Notas text, or the series code itself
                            ' when Notas is null. IIf evaluates both branches, so the lookup query
                            ' runs twice.
                            BtSerie.Text = IIf(VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Venta.Cliente.Rows(0)("Serie")), "'", "''") & "'", True) Is DBNull.Value, Venta.Cliente.Rows(0)("Serie"), VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Venta.Cliente.Rows(0)("Serie")), "'", "''") & "'", True))
                        Catch ex As Exception
                            ' If anything in the customer-series lookup throws, the store's
                            ' invoice series is used instead, with the same Notas-or-code rule.
                            BtSerie.Text = IIf(VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0)("SerieFacturas")), "'", "''") & "'", True) Is DBNull.Value, Aplicacion.dttTienda.Rows(0)("SerieFacturas"), VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0)("SerieFacturas")), "'", "''") & "'", True))
                        End Try
                    Else
                        ' si estamos cancelando un encargo, cogemos la serie del encargo
                        If CancelarEncargo IsNot Nothing Then
                            Dim strSerie As String = ""
                            Dim lngNumero As Long
                            Dim iAño As Integer
                            ' The order reference and three local variables are passed to
                            ' Rutinas.CodigoDeDocumento. Only strSerie is read afterwards, and it
                            ' starts as an empty string.
                            Rutinas.CodigoDeDocumento(CancelarEncargo, strSerie, lngNumero, iAño)
                            BtSerie.Text = IIf(VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(strSerie, "'", "''") & "'", True) Is DBNull.Value, strSerie, VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(strSerie, "'", "''") & "'", True))
                        Else
                            ' When no order is being cancelled, the store's invoice series is
                            ' used.
                            BtSerie.Text = IIf(VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0)("SerieFacturas")), "'", "''") & "'", True) Is DBNull.Value, Aplicacion.dttTienda.Rows(0)("SerieFacturas"), VGSQL.ExecuteSQLScalar("SELECT Notas FROM SeriesDocumentos WHERE Serie='" & Replace(Convert.ToString(Aplicacion.dttTienda.Rows(0)("SerieFacturas")), "'", "''") & "'", True))
                        End If
                    End If
                End If

            Case Constantes.TipoMovimientoDeFondos.Pago
                strSql = "SELECT IdConcepto, Descripcion, Asiento FROM ConceptosCuentas WHERE Pagos=1 ORDER BY Descripcion"
                dttConceptos = VGSQL.ExecuteSQL2DT(strSql, False, True)

            Case Constantes.TipoMovimientoDeFondos.SalidaDeFondos
                strSql = "SELECT IdConcepto, Descripcion, Asiento FROM ConceptosCuentas WHERE Asiento=6 ORDER BY Descripcion"
                dttConceptos = VGSQL.ExecuteSQL2DT(strSql, False, True)

        End Select

        ' The table is loaded again from the query chosen above, replacing the copy the Case
        ' loaded, so the numbering below always applies to a fresh table.
        dttConceptos = VGSQL.ExecuteSQL2DT(strSql, False, True)
        With dttConceptos
            ' NumConcepto is a Short added on the client side; the query does not return it.
            .Columns.Add("NumConcepto", GetType(Short))
            For i = 0 To dttConceptos.Rows.Count - 1
                ' Rows keep the query's ORDER BY Descripcion order, so three concepts get 1, 2 and
                ' 3 in alphabetical order. ImprimirAnticipos subtracts one from this to reach the
                ' row.
                .Rows(i)("NumConcepto") = i + 1
            Next
            ' AcceptChanges marks the filled-in numbers as unchanged, so the table shows no
            ' pending edits.
            .AcceptChanges()
        End With

    End Sub

#End Region

End Class
