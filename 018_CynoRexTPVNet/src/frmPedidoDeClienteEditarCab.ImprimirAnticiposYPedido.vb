' Prints the receipt for advance payments taken on a customer order, and offers short helpers that
' print the order or its detail and write rounded origin-currency amounts back into the payment
' grid. ImprimirAnticipos reads the form's GridView rows and keeps those whose rounded
' origin-currency amount is nonzero. It then builds a DataSet of named tables (General, company,
' store, till, customer, seller, Importes, PasarelaPago) that a report or ticket layout reads. The
' DataSet is translated and saved as Cobro.xml, then rendered as a text ticket or as a report,
' depending on the collection-printing parameters. ActualizaImportesOrigen rounds with the same
' company decimal count, so grid values it stores are already at the precision ImprimirAnticipos
' sums.
Imports System.Data.SqlClient

Imports System.Math
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.PasarelaPago

Imports DevExpress.LookAndFeel
Imports DevExpress.LookAndFeel.DevExpressLookAndFeelDesigner
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils

Partial Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"


#Region "Public Declarations"

#End Region

#End Region

    ''' <summary>
    ''' Builds and prints the collection receipt for the advances listed in GridView, using the
    ''' form's lngPosicionCinta and sPedidoFinal; it returns early without writing or printing
    ''' anything when the advances total zero.
    ''' </summary>
    Private Sub ImprimirAnticipos()

        Dim drDestino As DataRow
        Dim dttDestino As DataTable
        Dim dsInforme As DataSet

        Dim dblTotalPagoEnDivisaOrigen, dblPagoEnDivisaOrigen As Double

        Dim dttPasarelaPago As DataTable

        Dim dttAnticiposAux As DataTable

        Dim f As VisorInforme
        Dim I As Integer, sTemp As String

        Dim dtsFechaDatos As Date

        ' The date is read once, so the combined, date-only and time-only strings built from it
        ' all describe the same instant.
        dtsFechaDatos = Aplicacion.ObtenerFecha(True)
        dttAnticiposAux = New DataTable
        dttDestino = New DataTable
        dttPasarelaPago = New DataTable

        ' Schema of the Importes detail table: one row per grid payment line whose rounded
        ' origin-currency amount is not zero.
        With dttAnticiposAux
            .Columns.Add("FormaDePago", GetType(System.String))
            .Columns.Add("DocumentoDePago", GetType(System.String))
            .Columns.Add("Importe", GetType(System.Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(System.Double))
        End With

        With GridView
            For I = 0 To .DataRowCount - 1
                sTemp = .GetRowCellValue(I, .Columns("FormaDePago"))
                ' Rounds to the DecimalesImporte value of the first company row; with 2 decimals,
                ' 12.3456 becomes 12.35, and that rounded value is what is added to the total.
                dblPagoEnDivisaOrigen = Round(.GetRowCellValue(I, .Columns("ImporteDivisaOrigen")), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                dblTotalPagoEnDivisaOrigen = dblTotalPagoEnDivisaOrigen + dblPagoEnDivisaOrigen

                ' A line that rounds to zero (for example 0.004 with 2 decimals) is left out of
                ' Importes; the rows that are kept store the grid's unrounded ImporteDivisaOrigen
                ' cell, not the rounded value.
                If dblPagoEnDivisaOrigen <> 0 Then
                    drDestino = dttAnticiposAux.NewRow()
                    drDestino("FormaDePago") = sTemp
                    drDestino("DocumentoDePago") = .GetRowCellValue(I, .Columns("DocumentoDePago"))
                    drDestino("Importe") = .GetRowCellValue(I, .Columns("Importe"))
                    drDestino("ImporteDivisaOrigen") = .GetRowCellValue(I, .Columns("ImporteDivisaOrigen"))
                    dttAnticiposAux.Rows.Add(drDestino)
                End If
            Next
        End With

        ' The check is on the sum, so lines that cancel out (50 and -50) also end the method with
        ' nothing printed.
        If dblTotalPagoEnDivisaOrigen = 0 Then Exit Sub


        ' The General table holds exactly one row of header data for the receipt; every later
        ' table is added to this same DataSet under a fixed name that the layout looks up.
        dsInforme = New DataSet("MovimientoFondosCO")

        'Generales
        With dttDestino
            .Columns.Add("PosicionCinta", GetType(System.Int64))
            .Columns.Add("FechaHoraOperacion", GetType(System.String))
            .Columns.Add("FechaOperacion", GetType(System.String))
            .Columns.Add("HoraOperacion", GetType(System.String))
            .Columns.Add("IdConcepto", GetType(System.String))
            .Columns.Add("Concepto", GetType(System.String))
            .Columns.Add("Descripcion", GetType(System.String))
            .Columns.Add("ImporteTotal", GetType(System.Double))
            .Columns.Add("ImporteTotalDivisa1", GetType(System.Double))
            .Columns.Add("CB", GetType(System.String))
        End With

        drDestino = dttDestino.NewRow()

        ' HoraOperacion keeps the leading space in its format string, so the time text starts with
        ' a blank.
        drDestino("FechaHoraOperacion") = Format(dtsFechaDatos, "dd/MM/yyyy HH:mm:ss")
        drDestino("FechaOperacion") = Format(dtsFechaDatos, "dd/MM/yyyy")
        drDestino("HoraOperacion") = Format(dtsFechaDatos, " HH:mm:ss")
        drDestino("PosicionCinta") = lngPosicionCinta
        drDestino("ImporteTotal") = dblTotalPagoEnDivisaOrigen
        ' Converts the origin-currency total from strDivisa into strDivisa1; a total of 100 with a
        ' factor of 1.1 gives 110.
        drDestino("ImporteTotalDivisa1") = dblTotalPagoEnDivisaOrigen * Aplicacion.FactorCambioDeDivisa(CynoRex.TPV.Net.Aplicacion.strDivisa, CynoRex.TPV.Net.Aplicacion.strDivisa1)
        ' The barcode is derived from the collection document type, the till number and the tape
        ' position, the same position that appears in PosicionCinta.
        drDestino("CB") = DAL.Rutinas.GenerarCodigoBarrasTPV(TipoDocumento.TPVCobro, CynoRex.TPV.Net.Aplicacion.intNumeroDeCaja, lngPosicionCinta)

        ' A store order gets the translated "Encargo" text plus " EC" and the store number (store
        ' 3 gives "... EC3"); a central order gets the translated form caption plus " PCC" and the
        ' store number.
        If Not PedidoClienteCentral Then
            drDestino("Concepto") = Aplicacion.CadenaTraducida("Generico", "Encargo", False) & "  EC" & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
        Else
            drDestino("Concepto") = Aplicacion.CadenaTraducida("frmPedidoReposicionTienda", "FormText", False) & "  PCC" & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
        End If

        drDestino("Descripcion") = Aplicacion.CadenaTraducida("Generico", "Pedido", False) & "  " & sPedidoFinal

        dttDestino.Rows.Add(drDestino)
        dttDestino.TableName = "General"
        dsInforme.Tables.Add(dttDestino)

        ' Company, store, till, customer and seller tables come from DAL helpers; the customer and
        ' seller lookups read row 0 of Venta.Cliente and Venta.Vendedor, so both tables must hold
        ' at least one row.
        dsInforme.Tables.Add(DAL.Tablas.Empresa())

        'tienda
        dsInforme.Tables.Add(DAL.Tablas.Tienda(0))
        ' NombrePais is added only when the store has a country code; single quotes in the code
        ' are doubled inside the SQL literal, and the CASE turns a null country name into an empty
        ' string.
        If Tablas.Tienda(0).Rows(0).Item("Pais") IsNot DBNull.Value Then
            dsInforme.Tables("Tienda").Columns.Add("NombrePais", GetType(System.String))
            dsInforme.Tables("Tienda").Rows(0).Item("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(CStr(Tablas.Tienda(0).Rows(0).Item("Pais")), "'", "''") & "'", True)
        End If

        dsInforme.Tables.Add(DAL.Tablas.Caja(0, 0))
        dsInforme.Tables.Add(DAL.Tablas.Cliente(Venta.Cliente.Rows(0).Item("CodigoDeCliente")))
        dsInforme.Tables.Add(DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))

        'dtt detalle
        dttAnticiposAux.TableName = "Importes"
        ' The Importes table built from the grid becomes the receipt's detail lines.
        dsInforme.Tables.Add(dttAnticiposAux)

        'dtt pasarela
        With dttPasarelaPago
            .Columns.Add("TCOD", GetType(System.String))
            .Columns.Add("FechaOperacion", GetType(System.String))
            .Columns.Add("HoraOperacion", GetType(System.String))
            .Columns.Add("Autorizacion", GetType(System.String))
            .Columns.Add("Operacion", GetType(System.String))
            .Columns.Add("RespuestaHost", GetType(System.String))
            .Columns.Add("Tarjeta", GetType(System.String))
            .Columns.Add("Caducidad", GetType(System.String))
            .Columns.Add("NComercio", GetType(System.String))
            .Columns.Add("ModoAutorizacion", GetType(System.String))
            .Columns.Add("ModoEntrada", GetType(System.String))
            .Columns.Add("PedirFirma", GetType(System.String))
            .Columns.Add("TipoPasarela", GetType(System.String))
        End With

        ' One PasarelaPago row is always added so the layout finds a row; a gateway name matching
        ' none of the Case branches leaves every column of that row DBNull.
        drDestino = dttPasarelaPago.NewRow()

        If Aplicacion.blnCobradoConPasarelaPago Then

            Select Case Aplicacion.dttTienda.Rows(0).Item("PasarelaPago")

                ' Classic PayLINK provides no authorisation or entry mode; PedirFirma is fixed to
                ' "S" so the signature panel is printed.
                Case "PayLINK"
                    drDestino("TCOD") = PayLINK.TCOD
                    drDestino("FechaOperacion") = PayLINK.Fecha
                    drDestino("HoraOperacion") = PayLINK.Hora
                    drDestino("Autorizacion") = PayLINK.NAutorizacion
                    drDestino("Operacion") = PayLINK.NOperacion
                    drDestino("RespuestaHost") = PayLINK.RespuestaHost
                    drDestino("Tarjeta") = PayLINK.TarjetaOculto
                    drDestino("Caducidad") = PayLINK.FechaCaducidad
                    drDestino("NComercio") = PayLINK.NComercio
                    drDestino("TipoPasarela") = ""
                    drDestino("ModoAutorizacion") = ""
                    drDestino("ModoEntrada") = ""
                    drDestino("PedirFirma") = "S" 'Se marca el S para que imprima el panel de firma

                ' PayLINK EMV and ConexFlow share this branch: no expiry date is written, the
                ' signature flag comes from the terminal, and the type is marked "EMV".
                Case "PayLINK EMV", "ConexFlow"
                    drDestino("TCOD") = PayLINK.TCOD
                    drDestino("FechaOperacion") = PayLINK.Fecha
                    drDestino("HoraOperacion") = PayLINK.Hora
                    drDestino("Autorizacion") = PayLINK.NAutorizacion
                    drDestino("Operacion") = PayLINK.NOperacion
                    drDestino("RespuestaHost") = PayLINK.RespuestaHost
                    drDestino("Tarjeta") = PayLINK.TarjetaOculto
                    drDestino("Caducidad") = "" 'No devuelven caducidad
                    drDestino("NComercio") = PayLINK.NComercio
                    drDestino("ModoAutorizacion") = PayLINK.ModoAutorizacion
                    drDestino("ModoEntrada") = PayLINK.ModoEntrada
                    drDestino("PedirFirma") = PayLINK.PedirFirma
                    drDestino("TipoPasarela") = "EMV"

                ' Sipec fills every field, including expiry and the terminal's own signature flag.
                Case "Sipec"
                    drDestino("TCOD") = PayLINK.TCOD
                    drDestino("FechaOperacion") = PayLINK.Fecha
                    drDestino("HoraOperacion") = PayLINK.Hora
                    drDestino("Autorizacion") = PayLINK.NAutorizacion
                    drDestino("Operacion") = PayLINK.NOperacion
                    drDestino("RespuestaHost") = PayLINK.RespuestaHost
                    drDestino("Tarjeta") = PayLINK.TarjetaOculto
                    drDestino("Caducidad") = PayLINK.FechaCaducidad
                    drDestino("NComercio") = PayLINK.NComercio
                    drDestino("ModoAutorizacion") = PayLINK.ModoAutorizacion
                    drDestino("ModoEntrada") = PayLINK.ModoEntrada
                    drDestino("PedirFirma") = PayLINK.PedirFirma
                    drDestino("TipoPasarela") = "Sipec"

                ' Sipay Plus blanks the host response and the expiry date but keeps the
                ' authorisation and entry modes.
                Case "Sipay Plus"
                    drDestino("TCOD") = PayLINK.TCOD
                    drDestino("FechaOperacion") = PayLINK.Fecha
                    drDestino("HoraOperacion") = PayLINK.Hora
                    drDestino("Autorizacion") = PayLINK.NAutorizacion
                    drDestino("Operacion") = PayLINK.NOperacion
                    drDestino("RespuestaHost") = ""
                    drDestino("Tarjeta") = PayLINK.TarjetaOculto
                    drDestino("Caducidad") = ""
                    drDestino("NComercio") = PayLINK.NComercio
                    drDestino("ModoAutorizacion") = PayLINK.ModoAutorizacion
                    drDestino("ModoEntrada") = PayLINK.ModoEntrada
                    drDestino("PedirFirma") = PayLINK.PedirFirma
                    drDestino("TipoPasarela") = "Sipay Plus"

            End Select

        Else

            ' Without a card gateway, every field is an empty string rather than DBNull.
            drDestino("TCOD") = ""
            drDestino("FechaOperacion") = ""
            drDestino("HoraOperacion") = ""
            drDestino("Autorizacion") = ""
            drDestino("Operacion") = ""
            drDestino("RespuestaHost") = ""
            drDestino("Tarjeta") = ""
            drDestino("Caducidad") = ""
            drDestino("NComercio") = ""
            drDestino("ModoAutorizacion") = ""
            drDestino("ModoEntrada") = ""
            drDestino("PedirFirma") = ""
            drDestino("TipoPasarela") = ""

        End If

        dttPasarelaPago.Rows.Add(drDestino)
        dttPasarelaPago.TableName = "PasarelaPago"
        dsInforme.Tables.Add(dttPasarelaPago)

        'Traducir el dataset
        DAL.Rutinas.Traducir(dsInforme)

        ' WriteSchema stores the column types together with the data, so Cobro.xml can be reloaded
        ' with the same table structure; the file is rewritten on each receipt.
        dsInforme.WriteXml(Aplicacion.strDirectorioDatos & "Cobro.xml", XmlWriteMode.WriteSchema)

        ' blnFormatoTicket picks a text ticket built from a template; otherwise the document is
        ' generated as a report.
        If Parametros.Impresion.Cobros.blnFormatoTicket Then
            Dim doc As DocumentoTicket
            Dim aDoc As ArrayList
            Dim intCopias As Integer

            doc = New DocumentoTicket(Parametros.Impresion.Cobros.strFicheroDocumento)
            doc.Generar(dsInforme)
            aDoc = doc.ArrayTicket
            ' The ticket text is appended to the control tape file before the print checks, so it
            ' is recorded even when printing is disabled or inactive.
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, aDoc)

            ' Printing needs both the print flag and the Activo column of the first peripheral
            ' row; And evaluates both sides.
            If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0).Item("Activo") Then

                ' A card-gateway payment adds one copy to the configured count; 1 configured copy
                ' prints 2.
                intCopias = Parametros.Impresion.Cobros.intNumeroDeCopias
                If Aplicacion.blnCobradoConPasarelaPago Then
                    intCopias = intCopias + 1
                End If

                If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then
                    doc.Imprimir(intCopias, Parametros.Impresion.Cobros.dttTPVPeriferico)
                Else
                    Dim vt As New VisorTicket

                    With vt
                        ' The viewer is opened as a preview of a non-sale document with the two
                        ' recover buttons hidden, and it is disposed once the dialog closes.
                        .EsTicket = False
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = intCopias
                        .Ticket = aDoc
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With

                End If

            End If

        Else
            ' The report branch prints, saves or previews only when Generar returns True; a failed
            ' generation produces no output.
            Dim doc As DocumentoInforme
            Dim strNombreFichero As String
            Dim intCopias As Integer

            doc = New DocumentoInforme(Parametros.Impresion.Cobros.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Cobros.dttTPVPeriferico)
            doc.ActivarFormulasInforme()

            If doc.Generar(dsInforme) Then

                'Guarda el informe impreso
                If Parametros.Impresion.Cobros.blnGuardarInformesImpresos Then
                    ' Builds a name like "T2C5P1234_Cobro.rpt" from store 2, till 5, tape position
                    ' 1234 and a printed-document name of "Cobro", placed in the printed-reports
                    ' directory.
                    strNombreFichero = "T" & Aplicacion.intNumeroDeTienda & _
                                       "C" & Aplicacion.intNumeroDeCaja & _
                                       "P" & lngPosicionCinta & "_" & Parametros.Impresion.Cobros.strFicheroDocumentoImpreso & ".rpt"

                    strNombreFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strNombreFichero
                    doc.ExportToRPT(strNombreFichero)
                End If

                ' Uses the same print gating and extra card-payment copy as the ticket branch; the
                ' preview path opens the viewer without working out a copy count.
                If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then
                        intCopias = Parametros.Impresion.Cobros.intNumeroDeCopias
                        If Aplicacion.blnCobradoConPasarelaPago Then
                            intCopias = intCopias + 1
                        End If
                        doc.Imprimir(intCopias)
                    Else
                        f = New VisorInforme

                        With f
                            .Documento = doc
                            .ShowDialog()
                        End With

                        f.Dispose()

                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the wait cursor while the DAL prints the order detail for the form's lAño, sSerie and
    ''' lNumero with the given order type.
    ''' </summary>
    Private Sub ImprimirDetallePedido(ByVal iTipoPedido As Integer)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        DAL.Rutinas.ImprimirPedidoDetalle(lAño, sSerie, lNumero, iTipoPedido)

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Prints the order itself for the same key values, also passing the tape position; the wait
    ''' cursor is shown for the duration of the call.
    ''' </summary>
    Private Sub Imprimir(ByVal iTipoPedido As Integer)

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        DAL.Rutinas.ImprimirPedido(lAño, sSerie, lNumero, iTipoPedido, lngPosicionCinta)

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ' Actualiza el grid con los importes calculados en la divisa origen del pago TPV
    ' Se pasa la línea a tratar y el campo importe obtenido del leer del plugin
    Private Sub ActualizaImportesOrigen(ByVal GridRow As Integer, ByVal dblImporteOrigen As Double)
        With GridView

            ' Rounding here uses the same company DecimalesImporte as ImprimirAnticipos, so a
            ' stored 12.3456 becomes 12.35 with 2 decimals, and re-rounding it at print time
            ' changes nothing.
            .SetRowCellValue(GridRow, .Columns("ImporteDivisaOrigen"), Math.Round(dblImporteOrigen, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

        End With

    End Sub

End Class
