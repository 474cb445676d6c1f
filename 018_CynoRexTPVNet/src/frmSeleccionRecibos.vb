' Shows a customer's receipts in a grid, lets the user tick the ones to cancel against a voucher
' amount, and hands the ticked receipt numbers and their sum back through public properties when
' the dialog closes with OK. The caller sets CodigoDeCliente, OrigenLlamada (a numeric string),
' RecibosACancelar (a list, which must not be Nothing), ImporteTotalVales and RestoDelVale before
' showing it. Load runs PreparaLayout, PreparaGrid and CargaGrid in that order. CargaGrid builds a
' SQL query, fetches the rows from the web service or the local database, binds them and calls
' CargarDatos to pre-tick rows. Every button, key and touch click goes through ProcesaTecla.
' ProcesaTecla switches between the search panel and the receipt panel and, on accept, runs
' ComprobarValesDiferentes and then CancelarRecibosSeleccionados to fill the output properties.
Imports DevExpress.XtraEditors
Public Class frmSeleccionRecibos

    Private intCodigoDeCliente As Integer
    Private strListaVales As String
    Private intTotalVales As Integer
    Private dblImporteVales As Double
    Private dRestoVale As Double
    Private dblImporteValesSeleccionados As Double
    Private aRecibosACancelar As ArrayList
    ''' <summary>
    ''' Key for the saved grid layout. PreparaGrid restores it and the Closing handler saves it, so
    ''' both must use the same string.
    ''' </summary>
    Private strSeccionLayout As String = "frmSeleccionRecibos.GridVentas"
    ''' <summary>
    ''' The date range is applied only while the search panel is visible. Load sets it to 1 January
    ''' of the current year through ObtenerFecha, and an accept in the search panel overwrites it
    ''' from the date pickers.
    ''' </summary>
    Private dteFechaInicio As Date
    Private dteFechaFin As Date
    ''' <summary>
    ''' Filled from the search text boxes when the search panel is accepted. A value of 0 means no
    ''' filter, and CargaGrid checks intDoc before intRecibo, so a document number wins when both
    ''' are given.
    ''' </summary>
    Private intDoc As Integer
    Private intRecibo As Integer
    Private sOrigenLlamada As String
    ''' <summary>
    ''' Load captures these sizes. The maximized pair is the screen bounds and the normal pair is
    ''' the designer client size, and ProcesaTecla switches between them: full screen for the
    ''' receipt grid, normal size for the search panel.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    Private lAnchoNormal As Double
    Private lAltoNormal As Double
    ''' <summary>
    ''' Stays False until the first Activated after Load, so the touch-screen focus handlers do
    ''' nothing while the form is still being built.
    ''' </summary>
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Set at the end of Load and cleared by the first Activated, so the touch setup there runs
    ''' only once.
    ''' </summary>
    Private blnCargando As Boolean
    Private bCanceladosValesPagos As Boolean = False

    ''' <summary>
    ''' Read as a number with CDbl in CargaGrid and CargarDatos, so it must hold a numeric string.
    ''' Values 0, 4, 5 and 6 pick different query filters, and the prompt at the record limit
    ''' compares it as the strings "0" and "5".
    ''' </summary>
    Public Property OrigenLlamada() As String
        Get
            Return (sOrigenLlamada)
        End Get
        Set(ByVal Value As String)
            sOrigenLlamada = Value
        End Set
    End Property

    Public Property CodigoDeCliente() As Integer
        Get
            Return (intCodigoDeCliente)
        End Get
        Set(ByVal Value As Integer)
            intCodigoDeCliente = Value
        End Set
    End Property

    ''' <summary>
    ''' PreparaLayout shows this amount in lblImporteVale when the form opens.
    ''' </summary>
    Public Property ImporteTotalVales() As Double
        Get
            Return (dblImporteVales)
        End Get
        Set(ByVal Value As Double)
            dblImporteVales = Value
        End Set
    End Property

    ''' <summary>
    ''' Works as input and output. As input, CargarImportesTotales shows it negated. As output,
    ''' CancelarRecibosSeleccionados overwrites it with the absolute value of the remaining-amount
    ''' label at the moment of acceptance.
    ''' </summary>
    Public Property RestoDelVale() As Double
        Get
            Return (dRestoVale)
        End Get
        Set(ByVal Value As Double)
            dRestoVale = Value
        End Set
    End Property


    ''' <summary>
    ''' Output: the sum of Importe over the ticked rows, set only on a successful accept.
    ''' </summary>
    Public Property ImporteValesSeleccionados() As Double
        Get
            Return (dblImporteValesSeleccionados)
        End Get
        Set(ByVal Value As Double)
            dblImporteValesSeleccionados = Value
        End Set
    End Property


    ''' <summary>
    ''' On input, the receipt numbers to pre-tick when the grid loads. CargarDatos reads Count, so
    ''' it must not be Nothing. On accept, it is replaced by a new list of the ticked receipt
    ''' numbers in grid order.
    ''' </summary>
    Public Property RecibosACancelar() As ArrayList
        Get
            Return (aRecibosACancelar)
        End Get
        Set(ByVal Value As ArrayList)
            aRecibosACancelar = Value
        End Set
    End Property

    ''' <summary>
    ''' ComprobarValesDiferentes sets this. It becomes True only when the check passes and the
    ''' ticked rows are TPVPago documents.
    ''' </summary>
    Public Property CancelandoValesPagos() As Boolean
        Get
            Return (bCanceladosValesPagos)
        End Get
        Set(ByVal Value As Boolean)
            bCanceladosValesPagos = Value
        End Set
    End Property


    ''' <summary>
    ''' Lays out the controls relative to the current form size, so it has to run after Load has
    ''' sized the form to the screen.
    ''' </summary>
    Private Sub PosicionaControles()

        'botones
        If CBool(Aplicacion.dttCaja.Rows(0).Item("Pda")) Then
            ' A till flagged as Pda gets wider buttons. On a 1024-pixel form that is Int(1024/7) =
            ' 146 pixels, against Int(1024/10) = 102 otherwise. Int truncates the result.
            BtBuscar.Width = Int(Me.Width / 7)
        Else
            BtBuscar.Width = Int(Me.Width / 10)
        End If
        BtAceptar.Width = BtBuscar.Width
        BtCancelar.Width = BtBuscar.Width
        ' All three buttons share one right-aligned column, 20 pixels in from the form's right
        ' edge.
        BtBuscar.Left = Me.Width - BtBuscar.Width - 20
        BtAceptar.Left = BtBuscar.Left
        BtCancelar.Left = BtBuscar.Left
        PnlBuscar.Top = 0 : PnlBuscar.Left = 0
        PnlRecibos.Top = 0 : PnlRecibos.Left = 0
        PnlRecibos.Size = New System.Drawing.Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)


        With Grid
            .Top = 10
            .Left = 10
            ' The grid leaves space on its right for the button column plus 30 pixels. It also
            ' leaves 50 pixels below for the amount labels.
            .Width = PnlRecibos.Width - BtAceptar.Width - 30
            .Height = PnlRecibos.Height - .Top - 50
        End With

        'coloco los botones de la ventana de recibos
        Dim ctlCtl As Control
        Dim ctlCtl2 As Control
        ' Scans the children of each top-level control, and moves only WiCPanelButton controls
        ' inside PnlRecibos. Aceptar ends 3 pixels above Cancelar, and Cancelar's bottom lines up
        ' with the grid's bottom.
        For Each ctlCtl In Me.Controls
            For Each ctlCtl2 In ctlCtl.Controls
                If ctlCtl2.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" And ctlCtl.Name = "PnlRecibos" Then
                    If ctlCtl2.Name = "BtAceptar" Then ctlCtl2.Top = Grid.Top + Grid.Height - (ctlCtl2.Height * 2) - 3
                    If ctlCtl2.Name = "BtCancelar" Then ctlCtl2.Top = Grid.Top + Grid.Height - ctlCtl2.Height
                End If
            Next
        Next

        ' Etiquetas con importes
        lblImporteRecibos.Top = Grid.Top + Grid.Height + 5
        ' The labels sit in one row 5 pixels under the grid. The receipts total is right-aligned
        ' to the grid width, its caption sits just to the left of it, and the remaining voucher
        ' amount sits at the grid's left edge.
        lblImporteRecibos.Left = Grid.Width - lblImporteRecibos.Width
        lblImporte.Top = Grid.Top + Grid.Height + 5
        lblImporte.Left = lblImporteRecibos.Left - lblImporte.Width - 5
        lblImporteVale.Top = Grid.Top + Grid.Height + 5
        lblImporteVale.Left = Grid.Left
    End Sub

    ''' <summary>
    ''' Sets the translated captions, the button texts and images, and the initial amounts. Any
    ''' error is shown in a message box and swallowed, so Load goes on to PreparaGrid.
    ''' </summary>
    Private Sub PreparaLayout()
        Try
            ' The configured row height is applied only when it is positive. Zero or less keeps
            ' the grid default.
            If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then GridView.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids

            With Me
                .Text = Aplicacion.CadenaTraducida(.Name, "FormText", False)
                .lblImporte.Text = Aplicacion.CadenaTraducida(Me.Name, "lblImporte", False) & ":"
                .lblRepartir.Text = Aplicacion.CadenaTraducida(Me.Name, "lblImporteVale", False) & ":"

                ' Cambio el texto a los botones cuyo texto es parametrizable 
                .BtCancelar.Text = Parametros.Navegacion.strCancelar
                .BtAceptar.Text = Parametros.Navegacion.strAceptar
                .BtBCancelar.Text = Parametros.Navegacion.strCancelar
                .BtBAceptar.Text = Parametros.Navegacion.strAceptar
                .BtBuscar.Text = Parametros.Navegacion.strBuscar
                'muestro las imágenes si su visualizan
                If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                    .BtAceptar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Aceptar.png"), System.Drawing.Image)
                    .BtCancelar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Cancelar.png"), System.Drawing.Image)
                    .BtBAceptar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Aceptar.png"), System.Drawing.Image)
                    .BtBCancelar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Cancelar.png"), System.Drawing.Image)
                    .BtBuscar.ImageButton = CType(Aplicacion.resImagenes.GetResource("General.Buscar.png"), System.Drawing.Image)
                End If

                ' Both amounts use the company's DecimalesImporte. The voucher label starts at the
                ' voucher total and the receipts label at 0, and they change only as rows are
                ' ticked.
                .lblImporteVale.Text = Format(Me.ImporteTotalVales, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
                .lblImporteRecibos.Text = Format(0, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
                .txtTicket.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
                .txtDoc.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

                .lblRecibo.Text = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_NRecibo", False)
                .lblDoc.Text = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_NTicket", False)
                ' The date captions come from the frmConsultaDiarioDeCaja translation section, not
                ' from this form's own section.
                .lblFechaInicial.Text = Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblFechaInicial", False)
                .lblFechaFinal.Text = Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblFechaFinal", False)

            End With

        Catch ex As Exception
            MsgBox("Error PreparaLayout: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid columns from scratch. The FieldName values must match the column names of
    ''' the query in CargaGrid, plus the Seleccionar column that CargaGrid adds. Only Seleccionar is
    ''' editable and focusable, so ticking rows is the only edit possible.
    ''' </summary>
    Private Sub PreparaGrid()
        'Defino las columnas de la grid
        Dim gc As DevExpress.XtraGrid.Columns.GridColumn
        Try
            'Cabeceras
            With Me.GridView
                .Columns.Clear()
            End With

            'Defino las columnas de la grid
            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                TelviZa.Win.Helpers.Grid.SetColumnHAlignment(gc, DevExpress.Utils.HorzAlignment.Far)
                .FieldName = "NumeroRecibo"
                .VisibleIndex = 0
                .OptionsColumn.AllowFocus = False
                .OptionsColumn.AllowEdit = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "NumeroDocumento"
                .VisibleIndex = 1
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "FechaDocumento"
                .VisibleIndex = 2
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "Importe"
                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                ' The format string is "n" followed by the company's decimal count. With 2
                ' decimals it becomes "n2", which shows 1234.5 as 1,234.50 in an English culture.
                .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
                .VisibleIndex = 3
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "DocumentoDePago"
                .VisibleIndex = 4
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "Situacion"
                .VisibleIndex = 5
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            Me.GridView.Columns.Add(gc)

            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "Seleccionar"
                .VisibleIndex = 6
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.AllowFocus = True
            End With
            Me.GridView.Columns.Add(gc)

            ' Añado un campo 'oculto', del que solo necesito comprobar su valor, no se dibuja en la grid
            gc = New DevExpress.XtraGrid.Columns.GridColumn

            With gc
                .FieldName = "TipoDocumento"
                .VisibleIndex = -1
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With
            ' TipoDocumento is never drawn, but ComprobarValesDiferentes and the RowStyle handler
            ' read it by name. It must stay in the column set.
            Me.GridView.Columns.Add(gc)

            With Me.GridView
                .Columns("NumeroRecibo").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("NumeroDocumento").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("FechaDocumento").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("Importe").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("DocumentoDePago").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("Seleccionar").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("Situacion").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                .Columns("TipoDocumento").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            End With


            'Asigno las etiquetas a las columnas de la grid.
            With Me.GridView
                .Columns("NumeroRecibo").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_NRecibo", False)
                .Columns("NumeroDocumento").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_NTicket", False)
                .Columns("FechaDocumento").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_FechaDoc", False)
                .Columns("Importe").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Importe", False)
                .Columns("DocumentoDePago").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Forma", False)
                .Columns("Seleccionar").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Seleccionar", False)
                .Columns("Situacion").Caption = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Situacion", False)
                .Columns("TipoDocumento").Caption = Aplicacion.CadenaTraducida("Generico", "Tipo", False)
            End With


            'Formateo custom de columnas
            TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, GridSection.GridHeader, Parametros.PantallaPrincipal.Grid.fntFuenteCabecera)
            TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, GridSection.GridLines, Parametros.PantallaPrincipal.Grid.fntFuenteLineas)

            ' The view is initialized before the saved layout is applied, so the restored layout
            ' works on the columns created above and may change their order or width.
            Me.Grid.ForceInitialize()

            'recupero el layout
            Aplicacion.RecuperaGridLayout(strSeccionLayout, Me.GridView)

        Catch ex As Exception
            MsgBox("Error PreparaGrid: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Pre-ticks rows after the grid is bound. It matches each number in RecibosACancelar against
    ''' each row's NumeroRecibo with a late-bound equality, and sets Seleccionar to True on every
    ''' match.
    ''' </summary>
    Private Sub CargarDatos()
        Dim i As Integer, j As Integer
        'Seleccionado los recibos que se pasados en el array
        If aRecibosACancelar.Count > 0 Then
            For i = 0 To aRecibosACancelar.Count - 1
                For j = 0 To GridView.DataRowCount()
                    If aRecibosACancelar.Item(i) = GridView.GetRowCellValue(j, "NumeroRecibo") Then
                        GridView.SetRowCellValue(j, "Seleccionar", True)
                    End If
                Next
            Next
        End If

        ' Totals are recomputed from the grid only when rows were pre-ticked. Otherwise the labels
        ' keep the values PreparaLayout set.
        If aRecibosACancelar.Count > 0 Then CargarImportesTotales()

        'Si estoy buscando vales de un ticket lo selecciono directamente
        If aRecibosACancelar.Count = 0 AndAlso CDbl(OrigenLlamada) = 4 Then
            Dim sNumeroDocumento As String = ""
            Dim strRecibos As String = "SELECT NumeroRecibo FROM Recibos WHERE (Situacion='AN' or Situacion='PC') AND TipoDocumento='{0}' AND NumeroDocumento={1} AND Serie='{2}'"
            Dim lNumero As Long, iTipo As Integer
            Dim dtsRecibos As DataTable

            Dim strTicket As String = Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen")

            ' En caso de ser agrupado, hay que quitarle el '-C' del final
            If InStr(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                ' Keeps everything before the first "-C". For example "A0045-C" gives InStr = 6,
                ' so Mid(…, 1, 5) returns "A0045".
                strTicket = Mid(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), "-C") - 1)
            End If
            Helpers.DAL.Rutinas.CodigoDeDocumento(strTicket, sNumeroDocumento, lNumero, iTipo)
            ' CodigoDeDocumento splits the ticket code into its series and number through ByRef
            ' arguments. They fill the query placeholders: {0} is the document type, {1} the
            ' number and {2} the series.
            strRecibos = String.Format(strRecibos, TipoDocumento.TPVEncargo, lNumero, sNumeroDocumento)
            ' The web service is used only when the global flag and the store's
            ' OnlineClienteTesoreria are both set. On a web service error it sets
            ' blnDesactivadosWS, shows a warning and falls back to the local query. The time-zone
            ' adjustment is applied only to web service results.
            If CBool(blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineClienteTesoreria"))) Then

                Try
                    blnDesactivadosWS = False
                    dtsRecibos = WS.Obtener(iOfficeClienteID, strRecibos).Tables(0).Copy
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtsRecibos)
                Catch ex As Exception
                    blnDesactivadosWS = True
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    dtsRecibos = VGSQL.ExecuteSQL2DT(strRecibos, False, True)
                End Try
            Else
                dtsRecibos = VGSQL.ExecuteSQL2DT(strRecibos, False, True)
            End If
            If dtsRecibos.Rows.Count > 0 Then
                For i = 0 To dtsRecibos.Rows.Count - 1
                    For j = 0 To GridView.DataRowCount()
                        If dtsRecibos.Rows(i).Item("NumeroRecibo") = GridView.GetRowCellValue(j, "NumeroRecibo") Then
                            GridView.SetRowCellValue(j, "Seleccionar", True)
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds up Importe over the ticked rows for the receipts label. The voucher label shows
    ''' RestoDelVale negated, so a RestoDelVale of 25 is displayed as -25.
    ''' </summary>
    Private Sub CargarImportesTotales()
        Dim i As Integer, dImporte As Double = 0

        For i = 0 To GridView.DataRowCount()
            If GridView.GetRowCellValue(i, "Seleccionar") Then
                dImporte += GridView.GetRowCellValue(i, "Importe")
            End If
        Next

        lblImporteRecibos.Text = Format(dImporte, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
        lblImporteVale.Text = Format(RestoDelVale * -1, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
    End Sub

    Private Sub CargaGrid()
        Dim dtsRecibos As New DataTable
        Dim dcSeleccionar As New DataColumn
        Dim strQuery As String
        Dim strQueryCount As String
        Dim strWhereAdicional As String
        Dim iNumeroRegistros As Integer
        Dim strWhereAdicional_Aux As String
        Dim frmNumeroUsuario As frmIntroducirNumero
        Dim strNumeroUsuario As String
        Try
            ' Origins 0 and 5 show Importe with its stored sign. Every other origin negates it, so
            ' a stored -30 appears as 30, and the totals follow the same sign.
            If CDbl(Me.OrigenLlamada) = 0 OrElse CDbl(Me.OrigenLlamada) = 5 Then
                strQuery = "SELECT NumeroRecibo,NumeroDocumento,FechaDocumento, Importe,DocumentoDePago, Situacion,Recibos.TipoDocumento FROM Recibos"
            Else
                strQuery = "SELECT NumeroRecibo,NumeroDocumento,FechaDocumento, Importe*-1 as Importe,DocumentoDePago, Situacion,Recibos.TipoDocumento FROM Recibos"
            End If


            ' The inner join keeps only receipts whose FormaDePago exists in FormasDePago. The {0}
            ' placeholder for the customer is filled in later by String.Format.
            strWhereAdicional = " INNER JOIN FormasDePago ON Recibos.FormaDePago=FormasDePago.FormaDePago "
            If CDbl(Me.OrigenLlamada) = 6 Then
                'Si estoy cargando un ticket que ha sido anulado (y quiero buscar un recibo anulado) sólo muestro los anulados
                strWhereAdicional &= " WHERE CodigoDeCliente= {0} AND Situacion= 'AN'"
            Else
                strWhereAdicional &= " WHERE CodigoDeCliente= {0} AND (Situacion= 'AN' OR Situacion='PC' Or Situacion='IM')"
            End If

            'No se pueden cancelar recibos de albaranes. (Menos si es una cancelación de albarán -> CDbl(Me.OrigenLlamada) <> 5 )
            If CDbl(Me.OrigenLlamada) <> 5 Then strWhereAdicional &= "  AND (Recibos.TipoDocumento<>" & TipoDocumento.TPVAlbaran & " OR Recibos.TipoDocumento IS NULL)"
            'Un encargo no puede cancelarse directamente
            If CDbl(Me.OrigenLlamada) = 0 Then strWhereAdicional &= " AND (Recibos.TipoDocumento<> " & TipoDocumento.TPVEncargo & " OR Recibos.TipoDocumento IS NULL)"
            ' Si no dejan cancelar cobros(anticipos), no se cargan los cobros
            If Not Parametros.General.Configuracion.blnPermitirCancelarCobrosEnVenta _
                AndAlso CDbl(Me.OrigenLlamada) <> 0 _
                AndAlso CDbl(Me.OrigenLlamada) <> 5 _
                AndAlso CDbl(Me.OrigenLlamada) <> 4 Then
                ' Applies only when the configuration forbids cancelling collections and the
                ' origin is not 0, 4 or 5. It then also drops TPVCobro and TPVEncargo receipts.
                ' Every type filter keeps rows whose TipoDocumento is NULL.
                strWhereAdicional &= " AND ((Recibos.TipoDocumento <> " & TipoDocumento.TPVCobro & " AND Recibos.TipoDocumento <> " & TipoDocumento.TPVEncargo & ") OR Recibos.TipoDocumento IS NULL)"
            End If

            ' The search panel filters in priority order: document number, then receipt number,
            ' then the date range, expanded to the start of the first day and the end of the last.
            ' Without the search panel only the customer placeholder is filled.
            If PnlBuscar.Visible Then
                If intDoc > 0 Then
                    strWhereAdicional &= " AND NumeroDocumento={1} "
                    strWhereAdicional = String.Format(strWhereAdicional, CodigoDeCliente, intDoc)
                ElseIf intRecibo > 0 Then
                    strWhereAdicional &= " AND NumeroRecibo={1} "
                    strWhereAdicional = String.Format(strWhereAdicional, CodigoDeCliente, intRecibo)
                Else
                    strWhereAdicional &= " AND FechaDocumento >= '{1}' AND FechaDocumento <= '{2}' "
                    strWhereAdicional = String.Format(strWhereAdicional, CodigoDeCliente, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
                End If
            Else
                strWhereAdicional = String.Format(strWhereAdicional, CodigoDeCliente)
            End If
            strQuery &= strWhereAdicional
            If CBool(blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineClienteTesoreria"))) Then

                Try
                    blnDesactivadosWS = False
                    strWhereAdicional_Aux = ""
                    ' The count query reuses the same join and WHERE clause, so it counts exactly
                    ' the rows the main query would return.
                    strQueryCount = "SELECT Count(Recibos.NumeroRecibo) AS Total FROM Recibos"
                    strQueryCount = strQueryCount & strWhereAdicional
                    iNumeroRegistros = CInt(WS.ObtenerValor(iOfficeClienteID, strQueryCount))
                    ' While the count is above the configured web service limit, it keeps asking
                    ' the user for document numbers and recounts with an IN filter. That filter is
                    ' then added to the final query as well.
                    While iNumeroRegistros > Parametros.General.Configuracion.intRegistrosMaximosConsultaWS
                        frmNumeroUsuario = New frmIntroducirNumero
                        strNumeroUsuario = ""
                        frmNumeroUsuario.TextoForm = Aplicacion.CadenaTraducida("frmSeleccionRecibos", "Grid_Col_Seleccionar", False) & " " & Aplicacion.CadenaTraducida("Generico", "pnbRecibos", False)
                        frmNumeroUsuario.EsTexto = False
                        frmNumeroUsuario.MostrarPosicion = False
                        Select Case Me.OrigenLlamada
                            Case "0", "5"
                                frmNumeroUsuario.TextoEtiqueta = Aplicacion.CadenaTraducida("Generico", "IntroducirRecibo", False)
                            Case Else
                                frmNumeroUsuario.TextoEtiqueta = Aplicacion.CadenaTraducida("Generico", "IntroducirVale", False)
                        End Select
                        frmNumeroUsuario.EsTexto = True
                        ' Cancelling the number prompt cancels this dialog, disposes it and leaves
                        ' without loading anything.
                        If frmNumeroUsuario.ShowDialog() = DialogResult.OK Then
                            strNumeroUsuario = frmNumeroUsuario.sValor
                            frmNumeroUsuario.Dispose()
                        Else
                            frmNumeroUsuario.Dispose()
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Me.Dispose()
                            Exit Sub
                        End If
                        ' The input must be comma-separated digits. "12, 15" passes, while "12;15"
                        ' or an empty value becomes 0, giving NumeroDocumento IN (0).
                        If strNumeroUsuario Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strNumeroUsuario, "^\s*\d+(\s*,\s*\d+)*\s*$") Then strNumeroUsuario = 0
                        strWhereAdicional_Aux = " AND Recibos.NumeroDocumento IN (" & strNumeroUsuario & ")"
                        iNumeroRegistros = CInt(WS.ObtenerValor(iOfficeClienteID, strQueryCount & strWhereAdicional_Aux))
                    End While
                    dtsRecibos = WS.Obtener(iOfficeClienteID, strQuery & strWhereAdicional_Aux).Tables(0).Copy
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtsRecibos)
                Catch ex As Exception
                    ' On a web service failure there is no local fallback here. The error is
                    ' logged and audited, and the dialog result is set to Cancel. Execution
                    ' continues with the empty table created at the start, which still gets bound.
                    blnDesactivadosWS = True
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GuardarError(ex.Message, "")
                    Helpers.DAL.Rutinas.GrabarAuditoria("WS", "Warning No WS", "Error carga recibos online", "Sesión")
                    Me.GridView.CloseEditor()
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End Try
            Else
                ' If an earlier call already marked the web service as down for an online store,
                ' the local database is not queried. The dialog is cancelled instead.
                If CBool(blnDesactivadosWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineClienteTesoreria"))) Then
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.GridView.CloseEditor()
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Exit Sub
                End If
                dtsRecibos = VGSQL.ExecuteSQL2DT(strQuery, False, True)
            End If

            ' Every row starts unticked because of the default value. The column must be added
            ' before binding, because PreparaGrid's Seleccionar column and all the selection code
            ' look it up by this name.
            dcSeleccionar.DataType = Type.GetType("System.Boolean")
            dcSeleccionar.ColumnName = "Seleccionar"
            dcSeleccionar.DefaultValue = False
            dtsRecibos.Columns.Add(dcSeleccionar)

            Grid.DataSource = dtsRecibos

            ' CargarDatos reads the bound grid rows, so it has to run after DataSource is
            ' assigned.
            CargarDatos()
            Grid.Focus()
        Catch ex As Exception
            MsgBox("Error CargaGrid: " & ex.Message)
        End Try
    End Sub



    ''' <summary>
    ''' Checks that all ticked rows are of the same kind, either all TPVPago or all something else.
    ''' The first ticked row sets the reference kind. For pago, pago, other it returns False at the
    ''' third row and leaves CancelandoValesPagos False. With no rows ticked it returns True.
    ''' </summary>
    Private Function ComprobarValesDiferentes() As Boolean
        Dim bEsPago As Boolean = False
        Dim i As Integer
        Dim iValesSeleccionados As Integer = 0
        Dim bOK As Boolean = True

        CancelandoValesPagos = False

        For i = 0 To GridView.DataRowCount()
            If GridView.GetRowCellValue(i, "Seleccionar") Then
                iValesSeleccionados += 1
                ' El primero en la primera vuelta
                If iValesSeleccionados = 1 Then
                    bEsPago = (GridView.GetRowCellValue(i, "TipoDocumento") = TipoDocumento.TPVPago)
                Else
                    ' En el siguiente, comprubo con el tipo del primero
                    If bEsPago <> (GridView.GetRowCellValue(i, "TipoDocumento") = TipoDocumento.TPVPago) Then
                        bOK = False
                        Exit For
                    End If
                End If

            End If
        Next

        If bOK Then CancelandoValesPagos = bEsPago

        Return bOK
    End Function


    Private Sub CancelarRecibosSeleccionados()
        Dim i As Integer
        Dim aRecibos As New ArrayList
        Dim dblImporte As Double

        ' The remaining amount is read back from the label text with CDbl. The formatted text must
        ' therefore parse in the current culture, and the sign is dropped.
        Me.RestoDelVale = Math.Abs(CDbl(Me.lblImporteVale.Text))
        dblImporte = 0

        aRecibos.Clear()
        ' Collects the receipt numbers and adds up Importe of the ticked rows in grid order. Both
        ' output properties are then replaced as a pair.
        For i = 0 To GridView.DataRowCount()
            If GridView.GetRowCellValue(i, "Seleccionar") Then
                aRecibos.Add(GridView.GetRowCellValue(i, "NumeroRecibo"))
                dblImporte = dblImporte + GridView.GetRowCellValue(i, "Importe")
            End If
        Next
        Me.RecibosACancelar = aRecibos
        Me.ImporteValesSeleccionados = dblImporte
    End Sub

    ''' <summary>
    ''' Central dispatcher for keys, buttons and touch clicks. It returns True when the key was
    ''' handled. What Accept and Cancel do depends on which panel is visible.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim blnHandle As Boolean

        blnHandle = True
        Select Case Key
            Case Parametros.Navegacion.keyAceptar
                If PnlRecibos.Visible Then
                    'No dejo pasar por aquí si hay recibos de pagos y recibos de cobro
                    If Parametros.Pagos.Configuracion.sArticuloPagosVales <> "" Then
                        If Not ComprobarValesDiferentes() Then
                            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmSeleccionRecibos", "msg_ValesDiferentes", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Select
                        End If
                    End If
                    CancelarRecibosSeleccionados()
                    Me.GridView.CloseEditor()
                    ' Setting DialogResult closes the modal form, so the output properties must be
                    ' filled before this line.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ' Accept in the search panel goes back to full screen and reads the filters,
                    ' treating empty text as 0. It then reloads the grid and swaps the panels.
                    Me.Top = 0 : Me.Left = 0
                    Me.Width = Me.lAnchoMaximizado
                    Me.Height = Me.lAltoMaximizado
                    dteFechaInicio = Me.DTFecha1.EditValue
                    dteFechaFin = Me.DTFecha2.EditValue
                    intDoc = If(Trim(Me.txtDoc.Text) = "", 0, CInt(Me.txtDoc.Text))
                    intRecibo = If(Trim(Me.txtTicket.Text) = "", 0, CInt(Me.txtTicket.Text))
                    Call CargaGrid()
                    PnlRecibos.Visible = True
                    PnlBuscar.Visible = False
                    Grid.Focus()
                End If

            Case Parametros.Navegacion.keyCancelar, Keys.Escape
                If PnlRecibos.Visible Then
                    Me.GridView.CloseEditor()
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    Me.Top = 0 : Me.Left = 0
                    Me.Width = Me.lAnchoMaximizado
                    Me.Height = Me.lAltoMaximizado
                    ' Cancel in the search panel does not close the dialog. It resets the filters
                    ' to 1 January through today with no numbers, and then reruns the search-panel
                    ' accept path, which reloads with those defaults.
                    Me.DTFecha1.EditValue = "01/01/" & Now.Year
                    Me.DTFecha2.EditValue = Aplicacion.ObtenerFecha(False)
                    Me.txtDoc.EditValue = 0
                    Me.txtTicket.EditValue = 0
                    Call Me.ProcesaTecla(Me.BtCancelar, Parametros.Navegacion.keyAceptar)
                End If
            Case Parametros.Navegacion.keyBuscar
                ' Search shrinks the form to its original size and centres it, then shows only the
                ' search panel.
                Me.Width = Me.lAnchoNormal
                Me.Height = Me.lAltoNormal
                Me.BtBCancelar.Left = Me.Width - Me.BtBCancelar.Width - 20
                Me.BtBAceptar.Left = Me.BtBCancelar.Left
                Me.CenterToScreen()
                PnlBuscar.Visible = True
                PnlRecibos.Visible = False
                Me.txtTicket.Focus()

            Case Else
                blnHandle = False
        End Select

        Return (blnHandle)
    End Function

    ''' <summary>
    ''' In the receipt panel, Return moves to the next row instead of reaching ProcesaTecla. Every
    ''' other key goes to the dispatcher.
    ''' </summary>
    Private Sub frmSeleccionRecibos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If PnlRecibos.Visible Then
            Select Case e.KeyData
                Case Keys.Return
                    GridView.MoveNext()
                Case Else
                    e.Handled = ProcesaTecla(sender, e.KeyData)
            End Select
        Else
            e.Handled = ProcesaTecla(sender, e.KeyData)
        End If
    End Sub

    Private Sub frmCobrarRecibirVales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Load's order matters. Sizes are captured before the form is enlarged, the columns
            ' exist before CargaGrid binds, and PosicionaControles runs on the final size.
            ' blnCargando is set last so Activated does its one-time setup.
            Me.lAnchoMaximizado = Screen.GetBounds(Me).Width
            Me.lAltoMaximizado = Screen.GetBounds(Me).Height
            Me.lAnchoNormal = Me.ClientSize.Width
            Me.lAltoNormal = Me.ClientSize.Height
            Me.Width = Me.lAnchoMaximizado
            Me.Height = Me.lAltoMaximizado
            Me.Top = 0 : Me.Left = 0
            dteFechaInicio = "01/01/" & Now.Year
            dteFechaFin = Aplicacion.ObtenerFecha(False)
            PreparaLayout()
            PreparaGrid()
            CargaGrid()
            PosicionaControles()
            Me.DTFecha1.EditValue = dteFechaInicio
            Me.DTFecha2.EditValue = dteFechaFin
            blnCargando = True
        Catch ex As Exception
            MsgBox("Error cargando recibos: " & ex.Message)
        End Try
    End Sub

    Private Sub frmSeleccionRecibos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any pending row edit is discarded before the layout is saved under the same key
        ' PreparaGrid restores.
        Me.GridView.CancelUpdateCurrentRow()
        'guardo el layout
        Call Aplicacion.GuardaGridLayout(Me.strSeccionLayout, Me.GridView)
    End Sub

    ''' <summary>
    ''' On the first activation after Load, a touch screen focuses the Seleccionar column. It also
    ''' turns on blnSaltarFiltro, which enables the focus handlers below.
    ''' </summary>
    Private Sub frmSeleccionRecibos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If blnCargando Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                Me.GridView.FocusedColumn = Me.GridView.Columns.Item("Seleccionar")
            End If
            blnSaltarFiltro = True
            blnCargando = False
        End If
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles BtAceptar.Click, BtBAceptar.Click
        ' Both Accept buttons, the one on the receipt panel and the one on the search panel, go
        ' through the same key. The visible panel decides what happens.
        Call ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles BtCancelar.Click, BtBCancelar.Click
        Call ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub

    Private Sub BtBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBuscar.Click
        Call ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    ''' <summary>
    ''' Updates both totals incrementally as the user ticks or unticks a row, before the edit is
    ''' committed. For example, with receipts at 10 and the remainder at -25, ticking a row of 5
    ''' gives 15 and -30. Unticking reverses this. Both values are parsed back from the label text.
    ''' </summary>
    Private Sub GridView_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView.CellValueChanging
        If e.RowHandle >= 0 Then
            Dim dImporteRecibos As Double, dRestoVale As Double

            dImporteRecibos = lblImporteRecibos.Text

            ' Writes the new value straight to the row so it shows at once instead of waiting for
            ' the editor to commit.
            GridView.SetRowCellValue(e.RowHandle, "Seleccionar", e.Value)
            If e.Value Then
                dImporteRecibos += GridView.GetRowCellValue(e.RowHandle, "Importe")
                dRestoVale = CDbl(Me.lblImporteVale.Text) - GridView.GetRowCellValue(e.RowHandle, "Importe")
            Else
                dImporteRecibos -= GridView.GetRowCellValue(e.RowHandle, "Importe")
                dRestoVale = CDbl(Me.lblImporteVale.Text) + GridView.GetRowCellValue(e.RowHandle, "Importe")
            End If

            lblImporteRecibos.Text = Format(dImporteRecibos, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
            lblImporteVale.Text = Format(dRestoVale, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
        End If
    End Sub


    Private Sub GridView_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridView.FocusedColumnChanged
        Dim strDato As String
        Dim frmTeclado As frmTecladoEmergente

        If Parametros.General.Configuracion.blnPantallaTactil Then
            ' Only on a touch screen, after the first activation, and when the focused row handle
            ' is negative, meaning it is not a data row. It then opens the pop-up keyboard with
            ' the cell's current text and writes the result back on OK.
            If blnSaltarFiltro AndAlso GridView.FocusedRowHandle < 0 Then
                ''''GridView.EditorKeyPress - hay que hacerlo así
                strDato = GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns.Item(e.FocusedColumn.FieldName))
                'formato para el EditBox, si tiene filtro y me vienen nulls no pongo el filtro que no quiero.
                If strDato Is Nothing Then strDato = ""
                frmTeclado = New frmTecladoEmergente(strDato)
                With frmTeclado
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = e.FocusedColumn.Caption
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        strDato = .Buffer
                        GridView.SetRowCellValue(GridView.FocusedRowHandle, e.FocusedColumn.FieldName, strDato)
                    End If
                End With
                frmTeclado.Dispose()
                frmTeclado = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a touch screen, after activation, each data row that gets focus jumps to the Seleccionar
    ''' column, so a tap lands on the checkbox.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        If Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If GridView.FocusedRowHandle >= 0 Then
                GridView.FocusedColumn = Me.GridView.Columns.Item("Seleccionar")
            End If
        End If
    End Sub


    ''' <summary>
    ''' On a touch screen, a click on a data cell acts as Accept. The screen mouse position is
    ''' converted to grid coordinates for the hit test.
    ''' </summary>
    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        Dim pt As Point
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim ghiGrid As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
            pt = MousePosition
            pt = New Point(pt.X, MousePosition.Y)
            pt = Grid.PointToClient(pt)
            ghiGrid = Me.GridView.CalcHitInfo(pt)
            If ghiGrid.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
            End If
        End If
    End Sub

    ''' <summary>
    ''' TPVPago rows are drawn in red. Any error while reading or comparing TipoDocumento is
    ''' ignored, and the row keeps its default colour.
    ''' </summary>
    Private Sub GridView_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView.RowStyle
        Try
            If GridView.GetRowCellValue(e.RowHandle, "TipoDocumento") = TipoDocumento.TPVPago Then
                e.Appearance.ForeColor = Color.Red
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
