' Builds sample sale and label data in DataSets and sends them to the configured peripheral, so
' the form can print a test ticket, print test labels, open the cash drawer and search for a
' working ticket printer. BaseGenerarImpresion and BaseGenerarImpresionEtiquetas each fill fixed
' sample rows into named tables and write the DataSet with its schema to an XML file under Datos.
' They then print through an OPOS device, a .dti ticket template or an .rpt report taken from the
' Reports folder. The ticket and drawer methods read their device settings from row 0 of the
' dttTPVPerifericos table they receive. TestearImpresionTickets works the form's own controls,
' calling RealizarPruebaTickets and PreguntarGuardarTickets for each printer driver and then for
' each COM port and speed, until the user accepts one.
Imports Crystal.CRHelper
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Data.SqlServerCe
Imports System.Management
Imports System.Xml
Imports System.IO


Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Assembles a DataSet named Ticket holding a single fixed sale and prints it. The sale is one
    ''' article at 2 units × 50, a total of 100 paid in cash, and tax 21 on a base of 79. When
    ''' blnFormatoTicket is True the .dti template path is used and the client table is left out;
    ''' when it is False the client table is added and an .rpt report prints. A device whose row 0
    ''' has TipoPuerto "O" and TipoPeriferico "F" prints through DispositivosOPOS, and the templates
    ''' run only if that did not happen.
    ''' </summary>
    Private Sub BaseGenerarImpresion(ByVal blnFormatoTicket As Boolean, ByVal dttTPVPerifericos As DataTable)


        ' dobImporteTotalVTA is fixed at 100 so the General total matches the sample line (2 × 50
        ' = 100), the cash payment of 100 and the tax split 79 + 21 = 100. Change these together
        ' or the printed totals disagree.
        Dim dttsTicket As New DataSet("Ticket"), dttTVentasEnReposo As DataTable, dttExtras As New DataTable, dttTGeneral As New DataTable, dttCabecera As New DataTable, dttLineas As DataTable, dttImportesPago As DataTable, dttLiqImpuestos As New DataTable, dttImpuestos As New DataTable, dtrFila As DataRow, strNumeroVenta As String = "", strDemostracion As String = "", dobImporteTotalVTA As Double = 100, dttRecargImpuestos As New DataTable
        Dim blnTicketImpreso As Boolean
        ' Failures while building the DataSet, writing the XML or using the OPOS device land in
        ' the outer Catch at the end. Template printing and e-ticket sending have their own inner
        ' Try.
        Try

            ' General holds the single header row of totals and timestamps. Columns left
            ' unassigned below (ImportePuntos, PuntosAcumulados, PuntosDeLaVenta,
            ' ImporteCambioDivisa1) stay DBNull, and NumeroDeDocumento stays DBNull until it is
            ' copied from Cabecera.
            With dttTGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("PosicionCinta", GetType(Long))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("ImporteTotalVenta", GetType(Double))
                .Columns.Add("Ahorro", GetType(Double))
                .Columns.Add("ImporteTotalVentaDivisa1", GetType(Double))
                .Columns.Add("ImporteCambio", GetType(Double))
                .Columns.Add("ImporteCambioDivisa1", GetType(Double))
                .Columns.Add("TotalLineas", GetType(Integer))
                .Columns.Add("TotalUnidades", GetType(Double))
                .Columns.Add("Copia", GetType(String))
                .Columns.Add("ImportePuntos", GetType(Double))
                .Columns.Add("PuntosAcumulados", GetType(Long))
                .Columns.Add("PuntosDeLaVenta", GetType(Long))
                .Columns.Add("ImportePromoDiferido", GetType(Double))
                .Columns.Add("CB", GetType(String))
                .Columns.Add("NumeroDeDocumento", GetType(String))
            End With
            ' General must hold exactly one row, because the document number copy further down
            ' writes to Rows(0).
            dtrFila = dttTGeneral.NewRow
            ' Format applies .NET custom date patterns, in which "/" is replaced by the current
            ' culture's date separator. The result is day, month and four-digit year, then 24-hour
            ' time.
            dtrFila("FechaHoraOperacion") = Format(Now, "dd/MM/yyyy HH:mm:ss")
            dtrFila("FechaOperacion") = Format(Now, "dd/MM/yyyy")
            ' The pattern starts with a space, so HoraOperacion carries a leading blank, for
            ' example " 14:05:09", unlike the time inside FechaHoraOperacion.
            dtrFila("HoraOperacion") = Format(Now, " HH:mm:ss")
            dtrFila("PosicionCinta") = 0
            ' TotalLineas 1 and TotalUnidades 2 describe the single sample line added to Lineas
            ' below, whose CantidadFacturada is 2.
            dtrFila("TotalLineas") = 1
            dtrFila("TotalUnidades") = 2
            dtrFila("ImporteTotalVenta") = dobImporteTotalVTA
            dtrFila("ImporteTotalVentaDivisa1") = 0
            dtrFila("Ahorro") = 0
            dtrFila("ImportePromoDiferido") = 0
            dtrFila("CB") = ""
            dtrFila("Copia") = ""
            dtrFila("ImporteCambio") = 0
            dttTGeneral.Rows.Add(dtrFila)
            dttTGeneral.TableName = "General"
            dttsTicket.Tables.Add(dttTGeneral)
            ' DataSet.Tables.Add rejects a table that already belongs to another DataSet or whose
            ' name is already in this one. Each Aplicacion table must therefore arrive unattached
            ' and uniquely named; Tables.Clear at the end detaches them again.
            dttsTicket.Tables.Add(Aplicacion.TablaEmpresa)
            dttsTicket.Tables.Add(Aplicacion.TablaTienda)
            dttsTicket.Tables.Add(Aplicacion.TablaCaja(0, 0))
            dttsTicket.Tables.Add(Aplicacion.TablaVendedor(Aplicacion.iVendedor))
            ' Only the report path gets the client table; the ticket template path is built
            ' without it.
            If blnFormatoTicket = False Then
                dttsTicket.Tables.Add(Aplicacion.TablaCliente(Aplicacion.iCliente))
            End If

            ' The query is used for its column layout. The code appends its own row and later
            ' reads Rows(0), so it relies on no stored row matching Posicion=-1 and on the table
            ' having a NumeroDeDocumento column.
            dttTVentasEnReposo = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE Posicion=-1", False, True)

            dtrFila = dttTVentasEnReposo.NewRow
            dtrFila("NumeroDeDocumento") = 1
            dttTVentasEnReposo.Rows.Add(dtrFila)
            dttTVentasEnReposo.TableName = "Cabecera"
            dttsTicket.Tables.Add(dttTVentasEnReposo)
            ' Copies the sample document number 1 from the Cabecera row into General's String
            ' column, so General.NumeroDeDocumento reads "1".
            dttsTicket.Tables("General").Rows(0).Item("NumeroDeDocumento") = dttsTicket.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")

            ' PasarelaPago gets one row of empty strings, so every payment gateway field exists
            ' with a blank value rather than the table having no row.
            With dttCabecera
                .Columns.Add("TCOD", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("Autorizacion", GetType(String))
                .Columns.Add("Operacion", GetType(String))
                .Columns.Add("RespuestaHost", GetType(String))
                .Columns.Add("Tarjeta", GetType(String))
                .Columns.Add("Caducidad", GetType(String))
                .Columns.Add("NComercio", GetType(String))
                .Columns.Add("ModoAutorizacion", GetType(String))
                .Columns.Add("ModoEntrada", GetType(String))
                .Columns.Add("PedirFirma", GetType(String))
                .Columns.Add("TipoPasarela", GetType(String))
            End With
            dtrFila = dttCabecera.NewRow
            dtrFila("TCOD") = ""
            dtrFila("FechaOperacion") = ""
            dtrFila("HoraOperacion") = ""
            dtrFila("Autorizacion") = ""
            dtrFila("Operacion") = ""
            dtrFila("RespuestaHost") = ""
            dtrFila("Tarjeta") = ""
            dtrFila("Caducidad") = ""
            dtrFila("NComercio") = ""
            dtrFila("ModoAutorizacion") = ""
            dtrFila("ModoEntrada") = ""
            dtrFila("PedirFirma") = ""
            dtrFila("TipoPasarela") = ""
            dttCabecera.Rows.Add(dtrFila)
            dttCabecera.TableName = "PasarelaPago"
            dttsTicket.Tables.Add(dttCabecera)
            ' As with Cabecera, the Contador=-1 query supplies only columns. The returned table
            ' must already contain every column set in the sample row and none of the names added
            ' next, because Columns.Add throws DuplicateNameException on a repeated name.
            dttLineas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Contador=-1", False, True)

            With dttLineas
                .Columns.Add("CantidadxPrecio", GetType(Double))
                .Columns.Add("CantidadFacturada1", GetType(Double))
                .Columns.Add("TratamientoPeso", GetType(Integer))
                .Columns.Add("FabricantesFabricante", GetType(String))
                .Columns.Add("FabricantesNombre", GetType(String))
                .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
                .Columns.Add("DescripcionFamilia", GetType(String))
                .Columns.Add("ArticulosSubfamilia", GetType(String))
                .Columns.Add("DescripcionSubFamilia", GetType(String))
                .Columns.Add("ArticulosMarca", GetType(String))
                .Columns.Add("DescripcionMarca", GetType(String))
                .Columns.Add("Color", GetType(String))
                .Columns.Add("DescripcionColor", GetType(String))
                .Columns.Add("Talla", GetType(String))
                .Columns.Add("CB", GetType(String))
                .Columns.Add("CB2", GetType(String))
                .Columns.Add("ActivadaDescFamilia", GetType(String))
                .Columns.Add("CodFamilia", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha1", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha2", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha3", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre2", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx2", GetType(String))
                .Columns.Add("ArticulosExtendidoNumerador1", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador2", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador3", GetType(Integer))
                .Columns.Add("ArticulosExtendidoAcumulado1", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado2", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado3", GetType(Double))
                .Columns.Add("ArticulosExtendidoBooleano1", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano2", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano3", GetType(Boolean))
                .Columns.Add("Serie", GetType(String))
            End With
            ' The sample line keeps Importe and ImporteVenta equal to CantidadFacturada ×
            ' PrecioVenta (2 × 50 = 100). Its ImporteImpuestos of 21 equals the tax amount in
            ' LiquidacionImpuestos and Impuestos.
            dtrFila = dttLineas.NewRow
            dtrFila("CodigoDeArticulo") = "1000"
            dtrFila("CantidadFacturada") = 2
            dtrFila("PorDescuento") = 0
            dtrFila("PrecioVenta") = 50
            dtrFila("Importe") = 100
            dtrFila("ImporteVenta") = 100
            dtrFila("ImporteImpuestos") = 21
            dtrFila("Descripcion") = "test printer"
            dttLineas.Rows.Add(dtrFila)
            dttLineas.TableName = "Lineas"
            dttsTicket.Tables.Add(dttLineas)
            ' One cash payment of 100 covers the sale total exactly, so no change is due and
            ' ImporteCambio stays 0. The payment name comes from Aplicacion.CadenaTraducida.
            dttImportesPago = New DataTable
            With dttImportesPago
                .Columns.Add("DocumentoDePago", GetType(String))
                .Columns.Add("ImporteDivisaOrigen", GetType(Double))
            End With
            dtrFila = dttImportesPago.NewRow
            dtrFila("DocumentoDePago") = Aplicacion.CadenaTraducida("Generico", "Efectivo")
            dtrFila("ImporteDivisaOrigen") = 100
            dttImportesPago.Rows.Add(dtrFila)
            dttImportesPago.TableName = "ImportesDePago"
            dttsTicket.Tables.Add(dttImportesPago)

            ' LiquidacionImpuestos and Impuestos each hold one tax row, where base 79 plus tax 21
            ' gives the ImporteVenta of 100. The surcharge columns are 0.
            With dttLiqImpuestos
                .Columns.Add("ImporteImpuestos", GetType(Double))
                .Columns.Add("ImporteBase", GetType(Double))
                .Columns.Add("Valor", GetType(Double))
                .Columns.Add("ImporteVenta", GetType(Double))
                .Columns.Add("RecargoEquivalencia", GetType(Double))
                .Columns.Add("ImporteRecargoImpuestos", GetType(Double))
            End With
            dtrFila = dttLiqImpuestos.NewRow
            dtrFila("ImporteImpuestos") = 21
            dtrFila("ImporteBase") = 79
            dtrFila("Valor") = 21
            dtrFila("ImporteVenta") = 100
            dtrFila("RecargoEquivalencia") = 0
            dtrFila("ImporteRecargoImpuestos") = 0
            dttLiqImpuestos.Rows.Add(dtrFila)
            dttLiqImpuestos.TableName = "LiquidacionImpuestos"
            dttsTicket.Tables.Add(dttLiqImpuestos)

            With dttImpuestos
                .Columns.Add("ImporteImpuestos", GetType(Double))
                .Columns.Add("ImporteBase", GetType(Double))
            End With
            dtrFila = dttImpuestos.NewRow
            dtrFila("ImporteImpuestos") = 21
            dtrFila("ImporteBase") = 79
            dttImpuestos.Rows.Add(dtrFila)
            dttImpuestos.TableName = "Impuestos"
            dttsTicket.Tables.Add(dttImpuestos)

            ' RecargoImpuestos is given columns but no rows, so templates see an empty surcharge
            ' section.
            With dttRecargImpuestos
                .Columns.Add("Tipo", GetType(String))
                .Columns.Add("RecargoEquivalencia", GetType(Double))
                .Columns.Add("DescripcionRecargo", GetType(String))
                .Columns.Add("ImporteBase", GetType(Double))
                .Columns.Add("ImporteImpuestos", GetType(Double))
                .Columns.Add("ImporteRecargoImpuestos", GetType(Double))
                .Columns.Add("ImporteVenta", GetType(Double))
            End With
            dttRecargImpuestos.TableName = "RecargoImpuestos"
            dttsTicket.Tables.Add(dttRecargImpuestos)

            ' Extras holds one row of empty strings, zeros and False, so every extended article
            ' column has a value.
            With dttExtras
                .Columns.Add("CodFamilia", GetType(String))
                .Columns.Add("Familia", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha1", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha2", GetType(String))
                .Columns.Add("ArticulosExtendidoFecha3", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
                .Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre2", GetType(String))
                .Columns.Add("ArticulosExtendidoNombre3", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx1", GetType(String))
                .Columns.Add("ArticulosExtendidoNombreEx2", GetType(String))
                .Columns.Add("ArticulosExtendidoNumerador1", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador2", GetType(Integer))
                .Columns.Add("ArticulosExtendidoNumerador3", GetType(Integer))
                .Columns.Add("ArticulosExtendidoAcumulado1", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado2", GetType(Double))
                .Columns.Add("ArticulosExtendidoAcumulado3", GetType(Double))
                .Columns.Add("ArticulosExtendidoBooleano1", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano2", GetType(Boolean))
                .Columns.Add("ArticulosExtendidoBooleano3", GetType(Boolean))
            End With
            dttExtras.TableName = "Extras"
            dtrFila = dttExtras.NewRow
            dtrFila("CodFamilia") = ""
            dtrFila("Familia") = ""
            dtrFila("ArticulosExtendidoFecha1") = ""
            dtrFila("ArticulosExtendidoFecha2") = ""
            dtrFila("ArticulosExtendidoFecha3") = ""
            dtrFila("ArticulosExtendidoObservaciones1") = ""
            dtrFila("ArticulosExtendidoObservaciones2") = ""
            dtrFila("ArticulosExtendidoObservaciones3") = ""
            dtrFila("ArticulosExtendidoNombre1") = ""
            dtrFila("ArticulosExtendidoNombre2") = ""
            dtrFila("ArticulosExtendidoNombre3") = ""
            dtrFila("ArticulosExtendidoNombreEx1") = ""
            dtrFila("ArticulosExtendidoNombreEx2") = ""
            dtrFila("ArticulosExtendidoNumerador1") = 0
            dtrFila("ArticulosExtendidoNumerador2") = 0
            dtrFila("ArticulosExtendidoNumerador3") = 0
            dtrFila("ArticulosExtendidoAcumulado1") = 0
            dtrFila("ArticulosExtendidoAcumulado2") = 0
            dtrFila("ArticulosExtendidoAcumulado3") = 0
            dtrFila("ArticulosExtendidoBooleano1") = False
            dtrFila("ArticulosExtendidoBooleano2") = False
            dtrFila("ArticulosExtendidoBooleano3") = False
            dttExtras.Rows.Add(dtrFila)
            dttsTicket.Tables.Add(dttExtras)


            ' The DataSet is written with its schema to Datos\Ticket.xml before any printing,
            ' overwriting the previous file. The file therefore reflects this sample even when
            ' printing later fails.
            dttsTicket.WriteXml(Application.StartupPath & "\Datos\Ticket.xml", XmlWriteMode.WriteSchema)

            ' blnTicketImpreso decides whether the template paths below run. It turns True only
            ' after the OPOS device prints without throwing.
            blnTicketImpreso = False
            ' Row 0 must exist: an empty dttTPVPerifericos makes this line throw into the outer
            ' Catch. The comparisons are made on the row's Object values.
            If dttTPVPerifericos.Rows(0)("TipoPuerto") = "O" AndAlso dttTPVPerifericos.Rows(0)("TipoPeriferico") = "F" Then
                DispositivosOPOS.InicializaDispositivoOPOS(dttTPVPerifericos.Rows(0)("NombreWin"), dttTPVPerifericos.Rows(0)("TipoPeriferico"))
                ' Finally releases the OPOS device even if ImprimirTicket throws. That exception
                ' has no Catch here, so it skips the template fallback and the e-ticket step and
                ' reaches the outer Catch.
                Try
                    DispositivosOPOS.ImprimirTicket(dttsTicket)
                    blnTicketImpreso = True
                Finally
                    DispositivosOPOS.LiberaDispositivoOPOS()
                End Try
            End If
            Try
                If blnTicketImpreso = False Then
                    ' The same flag also picks the template kind: .dti files go through
                    ' DocumentoTicket and .rpt files through DocumentoInforme.
                    If blnFormatoTicket = True Then

                        Dim strAP(0 To 0) As String, strArchivoPlantilla As String, docTicket As DocumentoTicket, alTickets As ArrayList
                        ' Directory.GetFiles does not guarantee an order, so with several
                        ' Ticket*.dti files any one may be used. With none, strAP(0) throws and
                        ' the inner Catch reports it.
                        strAP = Directory.GetFiles(Application.StartupPath & "\Reports", "Ticket*.dti")
                        strArchivoPlantilla = strAP(0)
                        docTicket = New DocumentoTicket(strArchivoPlantilla)
                        docTicket.Generar(dttsTicket)

                        alTickets = docTicket.ArrayTicket
                        docTicket.Imprimir(dttTPVPerifericos)
                    Else
                        Dim strAP(0 To 0) As String, strArchivoPlantilla As String, objInforme As DocumentoInforme
                        ' The same first-match rule applies here to Ticket*.rpt, with the same
                        ' exception when nothing matches.
                        strAP = Directory.GetFiles(Application.StartupPath & "\Reports", "Ticket*.rpt")
                        strArchivoPlantilla = strAP(0)
                        ' The report receives the device table at construction and
                        ' ActivarFormulasInforme runs before Generar. When Generar returns False
                        ' nothing is printed and execution moves on to the e-ticket step without a
                        ' message.
                        objInforme = New DocumentoInforme(strArchivoPlantilla, DocumentoInforme.DataSourceType.DataSet, dttTPVPerifericos)
                        objInforme.ActivarFormulasInforme()
                        If objInforme.Generar(dttsTicket) Then
                            objInforme.Imprimir()
                        End If
                    End If
                End If

                ' The ticket is also passed to EnviareTicket, but only when Aplicacion.blnSydeRel
                ' is set, ckeTicket is checked and txtUsuario holds text. This runs whichever path
                ' printed, but not after a printing exception.
                If Aplicacion.blnSydeRel Then
                    If ckeTicket.Checked Then
                        If txtUsuario.Text <> "" Then
                            EnviareTicket(txtUsuario.Text, dttsTicket)
                        End If
                    End If
                End If

                ' Clearing removes every table from the DataSet, releasing the Aplicacion tables
                ' so they can be added to another DataSet later.
                dttsTicket.Tables.Clear()
            Catch exC As Exception
                ' The two message prefixes tell a printing failure here apart from a failure while
                ' building the data or using the OPOS device.
                MsgBox("Error impresión: " & exC.Message)
            End Try

        Catch ex As Exception
            MsgBox("Error obteniendo datos para la impresión : " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the cash drawer. By default a DirectPrintHelper built from the device table prints its
    ''' Linea, set to "(#CDRAWER)". For a device with TipoPuerto "X" and an executable named in
    ''' txCDLL, that program is run from the startup folder instead. There is no Try, so errors,
    ''' including an empty device table, go to the caller.
    ''' </summary>
    Private Sub BaseGenerarAperturaCajon(ByVal dttTPVPerifericos As DataTable)
        Dim objDirecImpre As DirectPrintHelper
        objDirecImpre = New DirectPrintHelper(dttTPVPerifericos)
        objDirecImpre.Linea = "(#CDRAWER)"
        ' ToString.ToUpper makes the port type test case-insensitive and turns DBNull into an
        ' empty string. InStr with CompareMethod.Text matches ".EXE" in any case, so "open.exe"
        ' qualifies while a .dll name falls through to Imprimir.
        If dttTPVPerifericos.Rows(0)("TipoPuerto").ToString.ToUpper = "X" AndAlso InStr(1, txCDLL.Text, ".EXE", CompareMethod.Text) > 0 Then
            objDirecImpre.SecuenciaAperturaCajon = txCDLL.Text
            TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\" & txCDLL.Text, AppWinStyle.NormalFocus)
        Else
            objDirecImpre.Imprimir()
        End If
    End Sub

    ''' <summary>
    ''' Builds one fixed sample label (article "100000", price 10, previous price 15) in two
    ''' DataSets and prints it. It uses a .dti template, the report picked in cbModeloE when
    ''' ckDIN4Etiq is checked, or the first Etiquetas*.rpt report. One Catch covers both building
    ''' and printing, so every failure shows the same data message.
    ''' </summary>
    Private Sub BaseGenerarImpresionEtiquetas(ByVal blnFormatoTicket As Boolean, ByVal dttTPVPerifericos As DataTable)
        Try


            ' The names cross over: the table named Articulo goes into the Etiquetas DataSet
            ' together with the company table, while the table named Etiquetas goes into the
            ' EtiquetasArticulos DataSet. The .dti path and the default .rpt path print Etiquetas;
            ' the ckDIN4Etiq report prints EtiquetasArticulos.
            Dim dttsEtiquetas As New DataSet("Etiquetas"), dttsEtiquetasArticulos As New DataSet("EtiquetasArticulos"), dttEtiquetas As DataTable, dttEtiquetasArticulos As DataTable

            Dim dttTGeneral As New DataTable, _
                    dtrFila As DataRow, strFormato(0 To 0) As String, strArchivoPlantilla As String, docTicket As DocumentoTicket, alTickets As ArrayList
            dttsEtiquetas.Tables.Add(Aplicacion.TablaEmpresa)
            Dim strArchivoInforme As String, objInforme As DocumentoInforme
            dttEtiquetasArticulos = New DataTable
            dttEtiquetasArticulos.TableName = "Articulo"
            dttEtiquetasArticulos.Columns.Add("CodigoDeArticulo", GetType(String))
            dttEtiquetasArticulos.Columns.Add("Descripcion", GetType(String))
            dttEtiquetasArticulos.Columns.Add("Cantidad", GetType(Double))
            dttEtiquetasArticulos.Columns.Add("Precio", GetType(Double))
            dttEtiquetasArticulos.Columns.Add("Importe", GetType(Double))
            dttEtiquetasArticulos.Columns.Add("CBImporte", GetType(String))
            dttEtiquetasArticulos.Columns.Add("CBCantidad", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoFecha1", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoFecha2", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoNombre1", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoNombre2", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoObservaciones1", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoObservaciones2", GetType(String))
            dttEtiquetasArticulos.Columns.Add("ArticulosExtendidoObservaciones3", GetType(String))
            dttEtiquetas = New DataTable
            dttEtiquetas.TableName = "Etiquetas"

            dttEtiquetas.Columns.Add("Posicion", GetType(Integer))
            dttEtiquetas.Columns.Add("CodigoDeArticulo", GetType(String))
            dttEtiquetas.Columns.Add("Descripcion", GetType(String))
            dttEtiquetas.Columns.Add("Familia", GetType(String))
            dttEtiquetas.Columns.Add("PrecioEtiqueta", GetType(Double))
            dttEtiquetas.Columns.Add("PrecioAnterior", GetType(Double))
            dttEtiquetas.Columns.Add("Descuento", GetType(Double))
            dttEtiquetas.Columns.Add("Observaciones", GetType(String))
            dttEtiquetas.Columns.Add("Impresiones", GetType(Integer))
            dttEtiquetas.Columns.Add("CB", GetType(String))
            dttEtiquetas.Columns.Add("CBImprimir", GetType(String))
            dttEtiquetas.Columns.Add("SubFamilia", GetType(String))
            dttEtiquetas.Columns.Add("Fabricante", GetType(String))
            dttEtiquetas.Columns.Add("Marca", GetType(String))
            dttEtiquetas.Columns.Add("Temporada", GetType(String))
            dttEtiquetas.Columns.Add("Modelo", GetType(String))
            dttEtiquetas.Columns.Add("Color", GetType(String))
            dttEtiquetas.Columns.Add("Talla", GetType(String))
            dttEtiquetas.Columns.Add("SubFamiliaDesc", GetType(String))
            dttEtiquetas.Columns.Add("FabricanteDesc", GetType(String))
            dttEtiquetas.Columns.Add("MarcaDesc", GetType(String))
            dttEtiquetas.Columns.Add("TemporadaDesc", GetType(String))
            dttEtiquetas.Columns.Add("ColorDesc", GetType(String))

            ' One sample article row. CBImporte and CBCantidad are String columns, so their digit
            ' strings reach the templates exactly as written.
            dtrFila = dttEtiquetasArticulos.NewRow
            dtrFila("CodigoDeArticulo") = "100000"
            dtrFila("Descripcion") = "Item 1"
            dtrFila("Cantidad") = 2
            dtrFila("Precio") = 10
            dtrFila("Importe") = 10
            dtrFila("CBImporte") = "231000001000"
            dtrFila("CBCantidad") = "221000000200"
            dtrFila("ArticulosExtendidoFecha1") = ""
            dtrFila("ArticulosExtendidoFecha2") = ""
            dtrFila("ArticulosExtendidoNombre1") = ""
            dtrFila("ArticulosExtendidoNombre2") = ""
            dtrFila("ArticulosExtendidoObservaciones1") = ""
            dtrFila("ArticulosExtendidoObservaciones2") = ""
            dtrFila("ArticulosExtendidoObservaciones3") = ""
            dttEtiquetasArticulos.Rows.Add(dtrFila)
            dttsEtiquetas.Tables.Add(dttEtiquetasArticulos)
            ' The label row repeats the article code and description of the Articulo row.
            ' Observaciones is the only column left DBNull.
            dtrFila = dttEtiquetas.NewRow
            dtrFila("Posicion") = 1
            dtrFila("CodigoDeArticulo") = "100000"
            dtrFila("Descripcion") = "Item 1"
            dtrFila("Familia") = "10"
            dtrFila("PrecioEtiqueta") = 10
            dtrFila("PrecioAnterior") = 15
            dtrFila("Descuento") = 0
            dtrFila("Impresiones") = 1
            dtrFila("CB") = "1234567890126"
            dtrFila("CBImprimir") = ""
            dtrFila("SubFamilia") = ""
            dtrFila("Fabricante") = ""
            dtrFila("Marca") = ""
            dtrFila("Temporada") = ""
            dtrFila("Modelo") = ""
            dtrFila("Color") = ""
            dtrFila("Talla") = ""
            dtrFila("SubFamiliaDesc") = ""
            dtrFila("FabricanteDesc") = ""
            dtrFila("MarcaDesc") = ""
            dtrFila("TemporadaDesc") = ""
            dtrFila("ColorDesc") = ""
            dttEtiquetas.Rows.Add(dtrFila)
            dttsEtiquetasArticulos.Tables.Add(dttEtiquetas)
            ' Both DataSets are saved with their schema under Datos before printing, overwriting
            ' earlier files.
            dttsEtiquetas.WriteXml(Application.StartupPath & "\Datos\Etiquetas.xml", XmlWriteMode.WriteSchema)
            dttsEtiquetasArticulos.WriteXml(Application.StartupPath & "\Datos\EtiquetasArticulos.xml", XmlWriteMode.WriteSchema)

            If blnFormatoTicket = True Then
                ' As in the ticket method, GetFiles order is not guaranteed, and an empty match
                ' makes strFormato(0) throw into the Catch.
                strFormato = Directory.GetFiles(Application.StartupPath & "\Reports", "Etiquetas*.dti")
                strArchivoPlantilla = strFormato(0)
                docTicket = New DocumentoTicket(strArchivoPlantilla)
                docTicket.Generar(dttsEtiquetas)
                Dim alEtiquetas As ArrayList
                alEtiquetas = docTicket.ArrayTicket
                docTicket.Etiquetas = True
                docTicket.Imprimir(dttTPVPerifericos)
            Else

                ' With ckDIN4Etiq checked, the report file is whatever name cbModeloE shows,
                ' joined to the Reports folder, and it is fed the EtiquetasArticulos DataSet.
                If ckDIN4Etiq.Checked Then
                    strArchivoInforme = Application.StartupPath & "\Reports\" & cbModeloE.Text
                    objInforme = New DocumentoInforme(strArchivoInforme, DocumentoInforme.DataSourceType.DataSet, dttTPVPerifericos)
                    objInforme.ActivarFormulasInforme()
                    If objInforme.Generar(dttsEtiquetasArticulos) Then
                        With objInforme
                            .Imprimir()
                        End With
                    End If
                Else
                    Dim strAP(0 To 0) As String
                    strAP = Directory.GetFiles(Application.StartupPath & "\Reports", "Etiquetas*.rpt")
                    strArchivoInforme = strAP(0)
                    objInforme = New DocumentoInforme(strArchivoInforme, DocumentoInforme.DataSourceType.DataSet, dttTPVPerifericos)
                    objInforme.ActivarFormulasInforme()
                    If objInforme.Generar(dttsEtiquetas) Then
                        With objInforme
                            .Imprimir()
                        End With
                    End If
                End If

            End If

            ' Clearing both DataSets detaches their tables, including the company table, so it can
            ' be added to another DataSet later.
            dttsEtiquetas.Tables.Clear()
            dttsEtiquetasArticulos.Tables.Clear()
        Catch ex As Exception
            MsgBox("Error obteniendo datos para la impresión : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Searches for a working ticket printer by setting the form's controls and printing a test
    ''' ticket for each candidate. It returns True as soon as PreguntarGuardarTickets accepts one,
    ''' and False once all candidates are exhausted. PbConf advances one step per driver entry and
    ''' one per COM port and speed pair, so a full run takes driver count + 2 × COM count steps; for
    ''' example, 4 drivers and 3 ports give 10.
    ''' </summary>
    Private Function TestearImpresionTickets() As Boolean
        Dim i As Integer, arrVelocidad() As String, j As Integer, blnResultImpresion As Boolean = False
        ' DoEvents lets pending window messages run, so the form repaints before the long loop
        ' starts.
        Application.DoEvents()

        ' añademos automáticamente detección de impresoras por driver
        RDTPuertoDriver.Checked = True
        ' Each driver entry is written into cbDriver.Text in turn. Nothing else changes between
        ' iterations, so each test print and question differs only by this control's value.
        For j = 0 To cbDriver.Properties.Items.Count - 1
            cbDriver.Text = cbDriver.Properties.Items(j)
            ' InStr returns 0 when the text is absent, so these nested tests keep only names
            ' containing none of FAX, PDF, XPS or IMAGE WRITER, compared in upper case. A name
            ' containing "pdf", for example, is skipped.
            If InStr(cbDriver.Text.ToUpper, "FAX") <= 0 Then
                If InStr(cbDriver.Text.ToUpper, "PDF") <= 0 Then
                    If InStr(cbDriver.Text.ToUpper, "XPS") <= 0 Then
                        If InStr(cbDriver.Text.ToUpper, "IMAGE WRITER") <= 0 Then

                            ' Only drivers that ImpresoraConectada reports as connected get a test
                            ' print; the others are passed over without asking the user.
                            If ImpresoraConectada(cbDriver.Text) Then
                                RealizarPruebaTickets()

                                Application.DoEvents()
                                ' The first driver the user confirms ends the search, hides PbConf
                                ' and lbPB, and returns True.
                                If PreguntarGuardarTickets(cbDriver.Text) Then
                                    PbConf.Visible = False : lbPB.Visible = False
                                    blnResultImpresion = True
                                    ' encontrado
                                    Return blnResultImpresion
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' This increment runs for every driver entry that did not end the search, skipped
            ' names included.
            PbConf.Increment(1)
            Application.DoEvents()
        Next


        Application.DoEvents()

        ' COM probing runs only when ckDIN4Tickets is unchecked. Otherwise the bar is advanced by
        ' the same count the COM loop would have used, which keeps PbConf's total consistent.
        If Not ckDIN4Tickets.Checked Then

            RDTPuertoCOM.Checked = True
            For j = 0 To cbCOM.Properties.Items.Count - 1
                cbCOM.Text = cbCOM.Properties.Items(j)
                ' Each port is tried at 9600 and then 19200. The array holds Strings, so the
                ' Integers are converted to text before going into cbTVel.
                ReDim arrVelocidad(0 To 1)
                arrVelocidad(0) = 9600
                arrVelocidad(1) = 19200
                For i = 0 To arrVelocidad.Length - 1
                    cbTVel.Text = arrVelocidad(i)
                    ' Unlike the driver loop, COM ports get a test print without a connection
                    ' check, and PreguntarGuardarTickets receives an empty name.
                    RealizarPruebaTickets()
                    PbConf.Increment(1)
                    Application.DoEvents()
                    If PreguntarGuardarTickets("") Then
                        PbConf.Visible = False : lbPB.Visible = False
                        blnResultImpresion = True
                        Return blnResultImpresion
                    End If
                Next
            Next
        Else
            ' There are two speeds per port, so 3 ports, for example, add 6 steps, matching the 6
            ' increments of the COM loop.
            PbConf.Increment(cbCOM.Properties.Items.Count * 2)
            Application.DoEvents()
        End If
        ' Reached only when no driver or port was accepted, so the value is still False.
        Return blnResultImpresion
    End Function

End Class
