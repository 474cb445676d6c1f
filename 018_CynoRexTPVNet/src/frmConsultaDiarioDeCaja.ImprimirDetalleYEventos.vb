' Builds and prints the detail report of the cash journal query, fits the search, summary and
' detail panels to the screen, and wires the form and button events. Every button click, the
' form's key-down handler and leaving txtZ forward a navigation key to ProcesaTecla, so the
' reaction to each action is decided in one place. Load sizes the form to the screen, sets both
' range dates and raises blnCargando. The first Activated then prepares and fills the grids,
' positions controls, restores the saved grid layouts and clears the flag; Closing saves those
' layouts again. ImprimirDetalle copies the detail grid's table, totals its amounts, saves the
' data as XML and outputs it as a ticket or a report.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.Info
Imports DevExpress.XtraPrinting
Imports CynoRex.TPV.Net.Helpers.[Shared]

Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

    ' Declaraciones

    ' Variables para recuperar la disposicion de los grid
    ' Variables para en modo ventana o maximizado

#End Region

#Region "Implementacion Métodos y Funciones"

    ''' <summary>
    ''' Builds a DataSet from several parts: a one-row General table with header data and totals,
    ''' the company, shop, till and seller tables, and a copy of the detail grid's data. The data is
    ''' then passed through Rutinas.Traducir and written to XML with its schema. Finally it is
    ''' rendered as a ticket or as a report, depending on blnFormatoTicketDetalle.
    ''' </summary>
    Private Sub ImprimirDetalle()

        Dim myDataSet As New DataSet("DiarioCajaDetalle")
        Dim dttDetalle As DataTable
        Dim dttGeneral As New DataTable

        Dim lImporteZ As Double = 0
        Dim lImporteCobro As Double = 0
        Dim lImportePago As Double = 0

        Dim i As Integer
        Dim lPosicionCinta As Long = 0

        ' One control-tape position is taken per printout; it goes into the header row and, on the
        ' report path, into the saved file name.
        lPosicionCinta = Rutinas.NuevaPosicionCinta()

        With dttGeneral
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

            ' The General table only ever holds this single row; the totals are written into
            ' Rows(0) after the detail loop has summed them.
            Dim NewRow As DataRow = .NewRow

            NewRow("PosicionCinta") = lPosicionCinta

            NewRow("FechaOperacion") = Format(Aplicacion.ObtenerFecha(True), "dd/MM/yyyy")
            NewRow("FechaInicio") = Format(dteFechaInicio, "dd/MM/yyyy")
            NewRow("FechaHoraOperacion") = Format(Aplicacion.ObtenerFecha(True), "HH:mm:ss")
            NewRow("FechaFin") = Format(dteFechaFin, "dd/MM/yyyy")
            NewRow("Concepto") = strConcepto
            NewRow("Z") = intZ

            .Rows.Add(NewRow)
        End With

        dttGeneral.TableName = "General"

        ' Working on a copy keeps the added FechaHora column and the "Detalles" table name off the
        ' table the detail grid shows.
        dttDetalle = dttGridDetalle.Copy

        With dttDetalle
            .Columns.Add("FechaHora", GetType(String))

            For i = 0 To dttDetalle.Rows.Count - 1

                ' Fecha is turned into one text column in the form dd/MM/yyyy HH:mm:ss for the
                ' document layout.
                dttDetalle.Rows(i)("FechaHora") = Format(dttDetalle.Rows(i)("Fecha"), "dd/MM/yyyy HH:mm:ss")

                ' Running Double totals over every detail row; an empty grid leaves all three
                ' totals at 0.
                lImporteZ += dttDetalle.Rows(i)("ImporteZ")
                lImporteCobro += dttDetalle.Rows(i)("ImporteCobro")
                lImportePago += dttDetalle.Rows(i)("ImportePago")

            Next
        End With

        dttDetalle.TableName = "Detalles"

        ' Each total is rounded to the company's DecimalesImporte; with 2 decimals, a sum of
        ' 12.3456 is stored as 12.35.
        dttGeneral.Rows(0)("TotalImporteZ") = Math.Round(lImporteZ, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        dttGeneral.Rows(0)("TotalImporteCobros") = Math.Round(lImporteCobro, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        dttGeneral.Rows(0)("TotalImportePagos") = Math.Round(lImportePago, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

        myDataSet.Tables.Add(dttGeneral)

        myDataSet.Tables.Add(Tablas.Empresa())
        myDataSet.Tables.Add(Tablas.Tienda(0))
        myDataSet.Tables.Add(Tablas.Caja(0, 0))
        ' The seller comes from the first row of Venta.Vendedor, so that table must hold at least
        ' one row here.
        myDataSet.Tables.Add(Tablas.Vendedor(Venta.Vendedor.Rows(0)("Vendedor")))
        myDataSet.Tables.Add(dttDetalle)

        ' Runs before the XML is written and before rendering, so the file and the printout use
        ' the same data.
        Rutinas.Traducir(myDataSet)

        ' The file name is fixed, so each printout replaces the previous DiarioCajaDetalle.xml.
        myDataSet.WriteXml(Aplicacion.strDirectorioDatos & "DiarioCajaDetalle.xml", XmlWriteMode.WriteSchema)

        If Parametros.Impresion.DiarioDeCaja.blnFormatoTicketDetalle Then

            ' Ticket path: the lines from Generar are written to the control tape file whether or
            ' not printing is enabled.
            Dim objTicket As DocumentoTicket = New DocumentoTicket(Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoDetalle)
            objTicket.Generar(myDataSet)

            Dim myArrayList As ArrayList = objTicket.ArrayTicket
            CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, myArrayList)

            ' VB's And evaluates both sides, so the peripheral table's Rows(0) is read even when
            ' blnImprimir is False; that table needs at least one row.
            If Parametros.Impresion.DiarioDeCaja.blnImprimir And Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0)("Activo") Then
                objTicket.Imprimir(Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias, Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico)
            End If

        Else

            ' Report path: uses the same document file as the ticket path, with the DataSet as
            ' data source and the peripheral table passed in.
            Dim objInforme As DocumentoInforme = New DocumentoInforme(Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoDetalle, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico)
            Dim strFicheroCintaImpresora As String

            objInforme.ActivarFormulasInforme()

            ' The report is saved and printed only when Generar returns True.
            If objInforme.Generar(myDataSet) Then

                ' Guardo el informe si así me lo han indicado en los parámetros
                If Parametros.Impresion.DiarioDeCaja.blnGuardarInformesImpresos Then
                    ' For shop 1, till 2 and tape position 57 the name begins "T1C2P57_", then the
                    ' printed-document name and ".rpt".
                    strFicheroCintaImpresora = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & lPosicionCinta & "_" & Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoImpresoDetalle & ".rpt"
                    strFicheroCintaImpresora = Parametros.Impresion.General.strDirectorioInformesImpresos & strFicheroCintaImpresora
                    objInforme.ExportToRPT(strFicheroCintaImpresora)
                End If

                If Parametros.Impresion.DiarioDeCaja.blnImprimir And Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0)("Activo") Then
                    objInforme.Imprimir(Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Lays the summary and detail panels over the search panel and makes the form fill the screen.
    ''' It then gives every button a common width, puts them all in one column at the right edge,
    ''' and fits each grid into the space left of that column.
    ''' </summary>
    Private Sub PosicionaControles()

        ' Ajusto el tamaño del panel al de la pestaña
        pnlDetalle.Size = pnlBuscar.Size
        ' The panels take their position from pnlBuscar here; their sizes are replaced further
        ' down by the client-area sizes.
        pnlDetalle.Location = pnlBuscar.Location

        pnlResumen.Size = pnlBuscar.Size
        pnlResumen.Location = pnlBuscar.Location

        ' Uses the screen size stored in Load.
        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        pnlDetalle.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        pnlResumen.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        pnlBuscar.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)

        ' Pda tills get wider buttons: on a 1024-pixel form, Int(1024 / 7) gives 146 instead of
        ' Int(1024 / 10) = 102.
        If Aplicacion.dttCaja.Rows(0)("Pda") Then
            BtAnteriorD.Width = Int(Me.Width / 7)
        Else
            BtAnteriorD.Width = Int(Me.Width / 10)
        End If

        ' ******************************************
        ' Poso los botones del pnlBuscar mirando donde está BtAnterior
        BtAnteriorR.Width = BtAnteriorD.Width
        BtBuscarD.Width = BtAnteriorD.Width
        BtBuscarR.Width = BtAnteriorD.Width
        BtDetalle.Width = BtAnteriorD.Width
        BtImprimirD.Width = BtAnteriorD.Width
        BtImprimirR.Width = BtAnteriorD.Width
        BtResumen.Width = BtAnteriorD.Width
        BtSalirD.Width = BtAnteriorD.Width
        BtSalirR.Width = BtAnteriorD.Width
        BtSiguienteD.Width = BtAnteriorD.Width
        BtSiguienteR.Width = BtAnteriorD.Width
        BtTicket.Width = BtAnteriorD.Width
        BtAceptar.Width = BtAnteriorD.Width
        BtCancelar.Width = BtAnteriorD.Width
        BtSalirB.Width = BtAnteriorD.Width


        ' El botones Anterior es el mas a la Derecha;
        BtAnteriorD.Left = Me.Width - (BtAnteriorD.Width + 20)

        ' El resto vamos posicionandolo a mano, por poner un orden
        BtAceptar.Left = BtAnteriorD.Left
        BtAnteriorR.Left = BtAnteriorD.Left
        BtBuscarD.Left = BtAnteriorD.Left
        BtBuscarR.Left = BtAnteriorD.Left
        BtCancelar.Left = BtAceptar.Left
        BtDetalle.Left = BtAnteriorD.Left
        BtImprimirD.Left = BtAnteriorD.Left
        BtImprimirR.Left = BtAnteriorD.Left
        BtResumen.Left = BtAnteriorD.Left
        BtSalirB.Left = BtAceptar.Left
        BtSalirD.Left = BtAnteriorD.Left
        BtSalirR.Left = BtAnteriorD.Left
        BtSiguienteD.Left = BtAnteriorD.Left
        BtSiguienteR.Left = BtAnteriorD.Left
        BtTicket.Left = BtAnteriorD.Left


        ' ******************************************
        ' Poso del grid de resumen mirando donde está BtAnterior y lblResumen
        With GridResumen
            ' The grid starts just under its label and leaves 30 pixels beside the button column;
            ' a 1016 panel with 102 buttons gives 884.
            .Top = lblResumen.Top + lblResumen.Height
            .Left = 0

            .Width = pnlResumen.Width - BtAnteriorD.Width - 30
            .Height = pnlResumen.Height - .Top - 20

        End With

        ' ******************************************
        ' Poso del grid de detalle mirando donde está BtAnterior y lblDetalle
        With GridDetalle
            ' Same rule as the summary grid, keeping 20 pixels free below the grid.
            .Top = lblDetalle.Top + lblDetalle.Height
            .Left = 0

            .Height = pnlDetalle.Height - .Top - 20
            .Width = pnlDetalle.Width - BtAnteriorD.Width - 30
        End With

    End Sub

#End Region

#Region "Eventos Formulario"

    ''' <summary>
    ''' Activated fires each time the form regains focus; blnCargando, raised in Load, limits this
    ''' setup to the first activation. Grids are prepared before loading, and controls are
    ''' positioned before saved layouts are restored.
    ''' </summary>
    Private Sub frmConsultaDiarioDeCaja_Activated(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) Handles Me.Activated

        If blnCargando Then

            PreparaLayout()

            PreparaGridResumen()
            PreparaGridDetalle()

            CargaGridResumen()
            CargaGridDetalle()
            CargarValoresTicket()

            PosicionaControles()

            ' Recupero la distribución de los grid desde la última sesión
            Aplicacion.RecuperaGridLayout(strSeccionLayoutResumen, GridViewResumen)
            Aplicacion.RecuperaGridLayout(strSeccionLayoutDetalle, GridViewDetalle)

            ' With TotalesInvisibles the form opens on the detail view by sending the detail key;
            ' otherwise focus goes to the summary grid.
            If TotalesInvisibles Then
                ProcesaTecla(Me, Parametros.Navegacion.keyDetalle)
            Else
                GridResumen.Focus()
            End If

            blnCargando = False

        End If

    End Sub

    ''' <summary>
    ''' Records the screen bounds and the original client size so the form can work windowed or
    ''' maximized, then maximizes it by hand. It also fills the query defaults and raises
    ''' blnCargando for the first Activated.
    ''' </summary>
    Private Sub frmConsultaDiarioDeCaja_Load(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles MyBase.Load

        ' Almaceno el tamaño del formulario para poder trabajar en modo ventana o maximizado
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        lAnchoNormal = Me.ClientSize.Width
        lAltoNormal = Me.ClientSize.Height

        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        dteFechaInicio = Aplicacion.ObtenerFecha(False)
        dteFechaFin = Aplicacion.ObtenerFecha(False)
        ' With blnUnificarArqueo set, the till number is 0 instead of this application's till.
        intNumeroDeCaja = IIf(Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo, 0, Aplicacion.intNumeroDeCaja)
        strConcepto = ""
        strNombre = ""

        blnCargando = True

    End Sub

    Private Sub frmConsultaDiarioDeCaja_KeyDown(ByVal sender As Object, _
                                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The key counts as handled only when ProcesaTecla returns True; other keys continue
        ' through normal processing.
        e.Handled = ProcesaTecla(sender, e.KeyData)

    End Sub

    ''' <summary>
    ''' Stores the grid layouts under the same sections that Activated restores them from.
    ''' </summary>
    Private Sub frmConsultaDiarioDeCaja_Closing(ByVal sender As System.Object, _
                                                ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Guardo la distribución de los grid
        Aplicacion.GuardaGridLayout(strSeccionLayoutResumen, GridViewResumen)
        Aplicacion.GuardaGridLayout(strSeccionLayoutDetalle, GridViewDetalle)

    End Sub

#End Region

#Region "Eventos Botones"

    ''' <summary>
    ''' The D and R copies of each button send the same key, so both panels behave the same.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtAceptar.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)

    End Sub

    Private Sub BtAnteriorD_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtAnteriorD.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)

    End Sub

    Private Sub BtAnteriorR_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtAnteriorR.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)

    End Sub

    Private Sub BtBuscarD_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtBuscarD.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)

    End Sub

    Private Sub BtBuscarR_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtBuscarR.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)

    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles BtCancelar.Click

        ' BtCancelar is passed directly; because this handler serves only that button, it is the
        ' same object as sender.
        ProcesaTecla(BtCancelar, Parametros.Navegacion.keyCancelar)

    End Sub

    Private Sub BtDetalle_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtDetalle.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyDetalle)

    End Sub

    Private Sub BtImprimirD_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles BtImprimirD.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)

    End Sub

    Private Sub BtImprimirR_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles BtImprimirR.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)

    End Sub

    Private Sub BtResumen_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtResumen.Click

        ProcesaTecla(sender, Parametros.Navegacion.keyResumen)

    End Sub

    Private Sub BtSalirB_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles BtSalirB.Click


        ProcesaTecla(sender, Parametros.Navegacion.keySalir)

    End Sub

    Private Sub BtSalirD_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles BtSalirD.Click

        ProcesaTecla(sender, Parametros.Navegacion.keySalir)

    End Sub

    Private Sub BtSalirR_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BtSalirR.Click

        ProcesaTecla(sender, Parametros.Navegacion.keySalir)

    End Sub

    Private Sub BtSiguienteD_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles BtSiguienteD.Click

        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)

    End Sub

    Private Sub BtSiguienteR_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles BtSiguienteR.Click

        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)

    End Sub

    ''' <summary>
    ''' Leaving txtZ counts as pressing Aceptar.
    ''' </summary>
    Private Sub txtZ_Leave1(ByVal sender As Object, ByVal e As EventArgs) Handles txtZ.Leave

        ProcesaTecla(txtZ, Parametros.Navegacion.keyAceptar)

    End Sub

    Private Sub BtTicket_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles BtTicket.Click


        ProcesaTecla(sender, Parametros.Navegacion.keyVerDocumento)

    End Sub

    ''' <summary>
    ''' Shared by txtConcepto and txtNombre and active only on touch screens. It opens the pop-up
    ''' keyboard with the current text, placed using frmVentas' geometry and titled from the
    ''' control's Tag. The text changes only when the dialog returns OK, and the keyboard is
    ''' disposed either way.
    ''' </summary>
    Private Sub txtConcepto_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles txtConcepto.Click, txtNombre.Click

        ' The cast requires every control wired to this handler to be a WiCTextEdit.
        Dim myControl As TelviZa.Win.Controls.WiCTextEdit = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then

            Dim frmCalc As New frmTecladoEmergente(myControl.Text)
            With frmCalc
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left

                .Text = myControl.Tag

                If .ShowDialog(Me) = DialogResult.OK Then
                    myControl.Text = .Buffer
                End If
                .Dispose()

            End With

        End If

    End Sub

#End Region

End Class
