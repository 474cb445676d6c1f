' Runs the start-of-day part of the cash count form: printing the start-of-day document, loading
' and activating the form, routing keys, and the events of the declaration and output grids.
' ImprimirInicioDia builds a DataSet from a one-row General table, the company, store, till and
' seller tables, and the form-level dttImportesInicioDia amounts. It writes that set to
' InicioDia.xml and then renders it as either a ticket or a report. Load creates the columns of
' dttGridSalida and dttImportesInicioDia, so it must run before anything fills them; it ends by
' setting blnCargando, which the first OnActivated consumes. Button clicks and KeyDown all go
' through ProcesaTecla with a key code, and several handlers read FormasDePago.EsMoneda for a
' payment method, counting a null as 1.
Imports System.ComponentModel

Imports TelviZa.Win.Controls

Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports CynoRex.Helpers
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ' Fecha de operacion donde almacenar la fecha en caso de devolucion
    ' DataTable donde se almacenaran las formas de pago con las que se ha hecho la venta para su visualizacion en el Documento de Inicio de Dia con sus importes

    Private Enum enmPanel
        ''' <summary>
        ''' Names the form's two panels: the declaration grid and the output grid.
        ''' </summary>
        Declaracion
        Salida
    End Enum

#Region "Impresion Inicio de Dia"

    ''' <summary>
    ''' Exits when the start-of-day amount rounds to zero at the company's amount decimals; with 2
    ''' decimals, 0.004 rounds to 0 and nothing is built, saved or printed. Otherwise the XML file
    ''' is always written, and the ticket or report settings decide what is stored and printed.
    ''' </summary>
    Private Sub ImprimirInicioDia()
        ' Si el importe del Inicio de Dia es 0, no imprimir inicio de dia
        If Math.Round(dblImporteInicioDia, General.Empresa.intDecimalesImporte) = 0 Then Exit Sub

        Dim dsiInicioDia As New DataSet("InicioDia")

        Dim dttDatosGeneralesInicioDia As New DataTable()
        With dttDatosGeneralesInicioDia
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("PosicionCinta", GetType(Long))
            .Columns.Add("HoraOperacion", GetType(String))
            .Columns.Add("ImporteTotal", GetType(Double))
            .Columns.Add("ImporteTotalDivisa1", GetType(Double))
        End With

        Dim drwDatosGeneralesInicioDia As DataRow
        drwDatosGeneralesInicioDia = dttDatosGeneralesInicioDia.NewRow()
        ' With the next-day option, the document is dated one day after the operation date at
        ' 00:00:01, using the current culture's short date format. Without it, the real date and
        ' time are written in the fixed dd/MM/yyyy format. Both branches keep a leading space in
        ' HoraOperacion.
        If ArqueoDeCaja.Configuracion.blnInicioDeDiaConFechaAlDiaSiguiente Then
            drwDatosGeneralesInicioDia("FechaHoraOperacion") = DateAdd(DateInterval.Day, 1, dteFechaOperacion.Date).ToShortDateString() & " 00:00:01"
            drwDatosGeneralesInicioDia("FechaOperacion") = DateAdd(DateInterval.Day, 1, dteFechaOperacion.Date).ToShortDateString()
            drwDatosGeneralesInicioDia("HoraOperacion") = " 00:00:01"
        Else
            drwDatosGeneralesInicioDia("FechaHoraOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy HH:mm:ss")
            drwDatosGeneralesInicioDia("FechaOperacion") = Format(dteFechaOperacion, "dd/MM/yyyy")
            drwDatosGeneralesInicioDia("HoraOperacion") = Format(dteFechaOperacion, " HH:mm:ss")
        End If
        drwDatosGeneralesInicioDia("PosicionCinta") = lngPosicionCintaInicioDia
        drwDatosGeneralesInicioDia("ImporteTotal") = dblImporteInicioDia
        ' The second-currency amount is the amount times the conversion factor from strDivisa to
        ' strDivisa1; 100 with a factor of 1.5 gives 150.
        drwDatosGeneralesInicioDia("ImporteTotalDivisa1") = dblImporteInicioDia * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)

        dttDatosGeneralesInicioDia.Rows.Add(drwDatosGeneralesInicioDia)

        dttDatosGeneralesInicioDia.TableName = "General"

        dsiInicioDia.Tables.Add(dttDatosGeneralesInicioDia)

        dsiInicioDia.Tables.Add(DAL.Tablas.Empresa())

        dsiInicioDia.Tables.Add(DAL.Tablas.Tienda(0)) ' Solo el primer registro

        dsiInicioDia.Tables.Add(DAL.Tablas.Caja(0, 0)) ' Solo el primer registro

        ' Takes the seller from the first row of Venta.Vendedor, so that table needs at least one
        ' row when this runs.
        dsiInicioDia.Tables.Add(DAL.Tablas.Vendedor(CInt(Venta.Vendedor.Rows(0)("Vendedor"))))

        ' The columns of this form-level table are created in Load, so printing depends on Load
        ' having run first.
        dttImportesInicioDia.TableName = "Importes"

        dsiInicioDia.Tables.Add(dttImportesInicioDia)

        DAL.Rutinas.Traducir(dsiInicioDia) 'Traducir campos de la BBDD del dataset

        ' The schema is written with the data so the column types survive a reload. The directory
        ' string is joined directly to the file name, so it must end with a path separator.
        dsiInicioDia.WriteXml(Aplicacion.strDirectorioDatos & "InicioDia.xml", XmlWriteMode.WriteSchema)

        ' Ticket format goes through DocumentoTicket and a line list; any other format goes
        ' through a report document built from the same DataSet.
        If Impresion.InicioDeDia.blnFormatoTicket Then
            Dim docTicket As New DocumentoTicket(Impresion.InicioDeDia.strFicheroDocumento)
            docTicket.Generar(dsiInicioDia)
            Dim arrInicioDia As ArrayList = docTicket.ArrayTicket
            ' The ticket lines go to the control tape file before the print settings are checked,
            ' so they are recorded even when nothing is printed.
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrInicioDia)

            ' Printing needs both the cash-count option and the Activo value of the first
            ' peripheral row, which is converted implicitly to Boolean.
            If Impresion.ArqueoDeCaja.blnImprimirInicioDia AndAlso Impresion.InicioDeDia.dttTPVPeriferico.Rows(0)("Activo") Then
                If Not Impresion.ArqueoDeCaja.blnImprimirInicioDiaVistaPreliminar Then
                    docTicket.Imprimir(Impresion.InicioDeDia.intNumeroDeCopias, Impresion.InicioDeDia.dttTPVPeriferico)
                Else
                    ' In preview, the viewer shows the lines as a non-sale document, hides both
                    ' recovery buttons, and takes the configured copy count; it is disposed once
                    ' the dialog closes.
                    With New VisorTicket
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = Impresion.InicioDeDia.intNumeroDeCopias

                        .EsTicket = False
                        .Ticket = arrInicioDia

                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False

                        .ShowDialog()

                        .Dispose()
                    End With
                End If
            End If

        Else
            ' The report is bound to a DataSet source and to the same peripheral table used for
            ' the ticket path.
            Dim docInforme As New DocumentoInforme(Impresion.InicioDeDia.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Impresion.InicioDeDia.dttTPVPeriferico)

            docInforme.ActivarFormulasInforme()

            ' Saving and printing happen only when Generar returns True.
            If docInforme.Generar(dsiInicioDia) Then

                If Impresion.InicioDeDia.blnGuardarInformesImpresos Then

                    Dim strFicheroInforme As String

                    ' The saved report name joins store, till and tape position; store 1, till 2,
                    ' position 345 and document name Doc give T1C2P345_Doc.rpt.
                    strFicheroInforme = "T" & CStr(Aplicacion.intNumeroDeTienda) & "C" & CStr(Aplicacion.intNumeroDeCaja) & "P" & lngPosicionCintaInicioDia & "_" & Impresion.InicioDeDia.strFicheroDocumentoImpreso & ".rpt"
                    ' As with the data directory, this prefix must end with a separator.
                    strFicheroInforme = Impresion.General.strDirectorioInformesImpresos & strFicheroInforme

                    docInforme.ExportToRPT(strFicheroInforme)

                End If

                If Impresion.ArqueoDeCaja.blnImprimirInicioDia AndAlso Impresion.InicioDeDia.dttTPVPeriferico.Rows(0)("Activo") Then
                    If Not Impresion.ArqueoDeCaja.blnImprimirInicioDiaVistaPreliminar Then
                        docInforme.Imprimir(Impresion.InicioDeDia.intNumeroDeCopias)
                    Else
                        Dim frmVisorInforme As New VisorInforme

                        With frmVisorInforme
                            .Documento = docInforme
                            .ShowDialog()
                        End With

                        frmVisorInforme.Dispose()
                    End If
                End If
            End If
        End If

    End Sub

#End Region

    ' Prepara un valor para incluirlo como texto dentro de una sentencia SQL

    Protected Overrides Sub OnActivated(e As EventArgs)
        ' Load sets this flag as its last step, so only the first activation after loading opens
        ' the declaration editor; later activations do nothing.
        If blnCargando Then

            blnCargando = False

            Grid.ShowAndSelectEditor(GridViewDeclaracion)

        End If
    End Sub

    ''' <summary>
    ''' The order matters: the table columns and the operation date are set first, then the layouts
    ''' and the declaration grid, then sizing and control placement, and only then the initial
    ''' focus.
    ''' </summary>
    Private Sub frmArqueoOCierreDeCaja_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        dttGridSalida.Columns.Add("FormaDePago", GetType(String))
        dttGridSalida.Columns.Add("DocumentoDePago", GetType(String))
        dttGridSalida.Columns.Add("AIngresar", GetType(String))
        dttGridSalida.Columns.Add("Importe", GetType(Double))

        With dttImportesInicioDia
            .Columns.Add("FormaDePago", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("Importe", GetType(Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(Double))
        End With

        dteFechaOperacion = Aplicacion.ObtenerFecha(True)

        PreparaLayout()

        PreparaLayoutDeclaracion()

        CargaGridDeclaracion()

        ' Stretches the form to the full bounds of the screen that contains it and pins it to the
        ' top-left corner.
        Width = System.Windows.Forms.Screen.GetBounds(Me).Width
        Height = System.Windows.Forms.Screen.GetBounds(Me).Height

        Top = 0
        Left = 0

        PosicionaControles()

        ' The coins button starts enabled only when the usual payment method has EsMoneda 0; a
        ' missing or null value gives 1 and disables it.
        BtMonedas.Enabled = (VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSQL(FormasDePago.Configuracion.strFormaDePagoHabitual) & "'", True) = 0)

        ' Si estuviera configurada, empezar por la forma de pago habitual
        ProcesaTecla(sender, Keys.F6)

        ' Tries to focus the row of the usual payment method; any exception is ignored, and focus
        ' stays where the F6 processing left it.
        Try
            GridViewDeclaracion.FocusedRowHandle = GridViewDeclaracion.LocateByValue(0, GridViewDeclaracion.Columns("FormaDePago"), FormasDePago.Configuracion.strFormaDePagoHabitual)
        Catch ex As Exception

        End Try

        ' Putting the focused column on Declaracion makes typed input go to the declared amount.
        GridViewDeclaracion.FocusedColumn = GridViewDeclaracion.Columns("Declaracion")

        GridDeclaracion.Focus()

        ' Abre el cajon si esta parametrizado
        Aplicacion.ProcesoAperturaDeCajon("DeclaracionFondos")

        ' Al final del load ya hemos cargado todos los parametros
        ' Al pasar al OnActivated se seleccionara el control que tenga el foco al cargar la ventana
        blnCargando = True
    End Sub

    ''' <summary>
    ''' Any key that ProcesaTecla reports as processed is marked handled, so it is not passed on.
    ''' </summary>
    Private Sub frmArqueoOCierreDeCaja_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Procesa la tecla pulsada y, si ha sido procesada, pasa el control handled a true
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

#Region "Declaracion"

    ''' <summary>
    ''' Hides each row whose EsVisible is false and leaves other rows to the grid's normal
    ''' filtering. The grid's data source must be a DataView, because ListSourceRow indexes it
    ''' directly.
    ''' </summary>
    Private Sub GridViewDeclaracion_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs) Handles GridViewDeclaracion.CustomRowFilter
        Dim gridView As DevExpress.XtraGrid.Views.Grid.GridView
        Dim dtvDeclaracion As DataView

        gridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

        dtvDeclaracion = gridView.DataSource

        If Not dtvDeclaracion(e.ListSourceRow)("EsVisible") Then
            e.Visible = False
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' In a blind count, editing is cancelled for the issued-voucher row. It is also cancelled for
    ''' any method with EsMoneda 1 or null when blnVisibleImporteTarjetas is set.
    ''' </summary>
    Private Sub GridViewDeclaracion_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridViewDeclaracion.ShowingEditor
        If ArqueoDeCaja.Configuracion.blnArqueoCiego Then
            ' No ver las tarjetas de credito

            If GridViewDeclaracion.GetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido OrElse (CBool(ArqueoDeCaja.Configuracion.blnVisibleImporteTarjetas) AndAlso VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSQL(GridViewDeclaracion.GetRowCellValue(GridViewDeclaracion.FocusedRowHandle, "FormaDePago")) & "'", True) = 1) Then

                e.Cancel = True

            End If

        End If
    End Sub

    ''' <summary>
    ''' When a method with EsMoneda 0 is edited, any existing rows in dttDesglose are cleared;
    ''' nothing is done when the table is Nothing or empty.
    ''' </summary>
    Private Sub GridViewDeclaracion_ValidatingEditor(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GridViewDeclaracion.ValidatingEditor
        With GridViewDeclaracion
            If VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSQL(GridViewDeclaracion.GetRowCellValue(.FocusedRowHandle, "FormaDePago")) & "'", True) = 0 AndAlso Not dttDesglose Is Nothing AndAlso dttDesglose.Rows.Count > 0 Then ' No es Moneda
                dttDesglose.Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Re-evaluates the coins button for the newly focused method, then turns a blank declaration
    ''' on the row just left into 0.
    ''' </summary>
    Private Sub GridViewDeclaracion_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewDeclaracion.FocusedRowChanged
        BtMonedas.Enabled = (VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSQL(GridViewDeclaracion.GetRowCellValue(e.FocusedRowHandle, "FormaDePago")) & "'", True) = 0)

        ' Se hace por si quedara algun campo sin rellenar
        If GridViewDeclaracion.GetRowCellValue(e.PrevFocusedRowHandle, "Declaracion") Is DBNull.Value Then GridViewDeclaracion.SetRowCellValue(e.PrevFocusedRowHandle, "Declaracion", 0)
    End Sub

    ''' <summary>
    ''' Same rule for the output grid: a blank amount on the row just left becomes 0.
    ''' </summary>
    Private Sub GridViewSalida_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewSalida.FocusedRowChanged
        ' Se hace por si quedara algun campo sin rellenar
        If GridViewSalida.GetRowCellValue(e.PrevFocusedRowHandle, "Importe") Is DBNull.Value Then GridViewSalida.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", 0)
    End Sub

#End Region

#Region "BotonesControl"
    ''' <summary>
    ''' Each button below sends ProcesaTecla the key code of its shortcut: accept F12, previous Up,
    ''' next Down, cancel Escape, declaration F6, coins F3. The paired buttons of the two panels
    ''' send the same key.
    ''' </summary>
    Private Sub BtAceptarD_Click(sender As Object, e As EventArgs) Handles BtAceptarD.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub btAceptarS_Click(sender As Object, e As EventArgs) Handles btAceptarS.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub BtAnteriorD_Click(sender As Object, e As EventArgs) Handles BtAnteriorD.Click
        ProcesaTecla(sender, Keys.Up)
    End Sub

    Private Sub btAnteriorS_Click(sender As Object, e As EventArgs) Handles btAnteriorS.Click
        ProcesaTecla(sender, Keys.Up)
    End Sub

    Private Sub BtCancelarD_Click(sender As Object, e As EventArgs) Handles BtCancelarD.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub btCancelarS_Click(sender As Object, e As EventArgs) Handles btCancelarS.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub btDeclaracion_Click(sender As Object, e As EventArgs) Handles btDeclaracion.Click
        ProcesaTecla(sender, Keys.F6)
    End Sub

    Private Sub BtSiguienteD_Click(sender As Object, e As EventArgs) Handles BtSiguienteD.Click
        ProcesaTecla(sender, Keys.Down)
    End Sub

    Private Sub btSiguienteS_Click(sender As Object, e As EventArgs) Handles btSiguienteS.Click
        ProcesaTecla(sender, Keys.Down)
    End Sub

    Private Sub BtMonedas_Click(sender As Object, e As EventArgs) Handles BtMonedas.Click
        ProcesaTecla(sender, Keys.F3)
    End Sub

#End Region

End Class
