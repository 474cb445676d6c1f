' Builds a full-screen locator that finds documents whose number ends with the text typed in
' txDoc, gathering cash-journal tickets, warehouse transfer movements, customer orders,
' replenishment orders, commissions and quotes into one grid. Buttons, key presses, grid double
' clicks and validation of the text box all go through ProcesaTecla, which turns a navigation key
' into a search, a view of the focused row or an exit. On load the form is sized to its screen and
' the controls are placed. On closing, the grid layout is saved under strSeccionLayout, and each
' search restores that layout after rebuilding the columns. CargarGrid must run before
' FormateaGrid, because the captions and formats apply to columns that only exist once the table
' is bound.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid

Public Class frmLocalizadorDoc
    ''' <summary>
    ''' Layout section written on closing and read back after every search, so a user's column
    ''' arrangement carries over between sessions.
    ''' </summary>
    Private strSeccionLayout As String = "frmLocalizador.Grid"
    ''' <summary>
    ''' Screen size captured on load; PosicionaControles sizes the form and derives every button and
    ''' grid dimension from these two values.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double

    ''' <summary>
    ''' Saves to the same section that ProcesaTecla restores from, so column changes made here
    ''' reappear on the next search.
    ''' </summary>
    Private Sub frmUltimasCompras_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call GuardaGridLayout(strSeccionLayout, GCabecera)
    End Sub

    Private Sub frmUltimasCompras_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Screen.GetBounds(Me) returns the bounds of the screen holding the form, so on several
        ' monitors the form fills the display it opened on.
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height

        ' Captions, images and row height are prepared before placement; the grid stays empty
        ' until the first search.
        Call PreparaLayout()
        PosicionaControles()
    End Sub

    Private Sub frmLocalizadorDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Returning whether the key was recognised lets other keys keep their normal handling. The
        ' full KeyData is compared, so a key pressed with modifiers matches only if a navigation
        ' constant includes those modifiers.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub GCabecera_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GCabecera.DoubleClick
        ' Double click takes the same view path as BtTicket; the Boolean result is not needed
        ' here.
        ProcesaTecla(sender, Parametros.Navegacion.keyVerDocumento)
    End Sub

    Private Sub BtTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTicket.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyVerDocumento)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBuscar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    Private Sub txDoc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txDoc.Validated
        ' Leaving the text box after editing starts a search, so the user need not press Buscar;
        ' ProcesaTecla ignores an empty box.
        ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    ''' <summary>
    ''' Places a right-hand column of equal-width buttons and gives the grid the rest of the form.
    ''' Example: 1920 px wide and not a PDA gives buttons Int(1920/10)=192 wide at Left
    ''' 1920-192-10=1718, and a grid 1920-192-30=1698 wide.
    ''' </summary>
    Private Sub PosicionaControles()

        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        ' The Pda flag of the first cash-register row selects wider buttons, one seventh of the
        ' width instead of one tenth; at 800 px that is 114 instead of 80.
        If dttCaja.Rows(0).Item("Pda") Then
            BtSalir.Width = Int(Me.Width / 7)
        Else
            BtSalir.Width = Int(Me.Width / 10)
        End If
        BtTicket.Width = BtSalir.Width
        BtBuscar.Width = BtSalir.Width
        BtSalir.Left = Me.Width - BtSalir.Width - 10

        BtTicket.Left = BtSalir.Left
        BtBuscar.Left = BtSalir.Left
        ' Exit sits 50 px above the bottom edge, while Buscar is at the top with Ticket 20 px
        ' below it.
        BtSalir.Top = Me.Height - BtSalir.Height - 50

        BtBuscar.Top = 10
        BtTicket.Top = BtBuscar.Top + BtBuscar.Height + 20
        With GridPrincipal
            .Top = 80
            .Left = 10
            .Width = Me.Width - BtSalir.Width - 30
            ' The 50 px bottom margin matches the exit button's offset, so the grid and the exit
            ' button end at the same line.
            .Height = Me.Height - .Top - 50
        End With
    End Sub

    ''' <summary>
    ''' Every column name used here comes from the aliases in CargarGrid's queries; if one is
    ''' missing, the exception stops the remaining formatting steps and no message is shown.
    ''' </summary>
    Private Sub FormateaGrid()
        Try
            GCabecera.OptionsView.ShowAutoFilterRow = True
            With GCabecera
                .Columns("Doc").Caption = CadenaTraducida("Generico", "Tipo", False)
                .Columns("Numero").Caption = CadenaTraducida("Generico", "Numero", False)
                .Columns("Concepto").Caption = CadenaTraducida("frmConsultaDiarioDeCaja", "lblConcepto", False)
                .Columns("Fecha").Caption = CadenaTraducida("Generico", "Fecha", False)
                .Columns("Importe").Caption = CadenaTraducida("Generico", "Importe", False)
                ' The store column caption uses the company's own literal when the field is
                ' neither null nor empty, and the translated default otherwise.
                If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda") <> "" Then
                    .Columns("Tienda").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTienda")
                Else
                    .Columns("Tienda").Caption = CadenaTraducida("frmINI", "Tienda", False)
                End If
                .Columns("Caja").Caption = CadenaTraducida("frmINI", "Caja", False)

                'formato columnas
                .Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                ' Decimal places come from the company row; DecimalesImporte = 2 gives format
                ' "n2", so 1234.5 displays as 1,234.50 in a culture using those separators.
                .Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

                .Columns("Fecha").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                ' The application date pattern gets hours and minutes appended.
                .Columns("Fecha").DisplayFormat.FormatString = sFormatoFecha & " HH:mm"

                ' These columns stay in the table but are hidden, because ProcesaTecla reads
                ' Tienda, Serie and Ticket from the focused row to find the source records.
                .Columns("Tienda").Visible = False
                .Columns("Serie").Visible = False
                .Columns("Ticket").Visible = False

                TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.HeaderPanel, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
                TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.FilterPanel, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)

                ' In the auto-filter row, these three text columns match any substring instead of
                ' the grid's default condition.
                .Columns("Doc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                .Columns("Numero").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                .Columns("Concepto").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs five queries that share the same nine aliased columns. The first result becomes the
    ''' base table, and each later result is added row by row with ImportRow, so any change to a
    ''' column alias must be made in every query. All queries use the same suffix filter built from
    ''' txDoc.
    ''' </summary>
    Private Sub CargarGrid()
        Dim sSQL As String
        Dim dtbDocumentos As DataTable
        Dim dtbParcial As DataTable = Nothing

        Try
            ' obtengo tickets
            sSQL = "SELECT conceptoid as Doc,serie + '-' + cast(ticket as nvarchar(20)) as Numero,Concepto,Fecha,sum(importe) as Importe,Tienda,Caja,Serie,Ticket  "
            sSQL &= " FROM diariocaja "
            ' The typed text has its quotes doubled and * turned into %, and a % is put in front,
            ' so it matches numbers that end with it. Example: "A*12" becomes LIKE '%A%12', which
            ' matches "A-0012".
            sSQL &= " WHERE ticket<>0 AND serie + '-' + cast(ticket as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"
            ' Grouping gives one row per ticket, with Importe summed over all its journal lines.
            sSQL &= " GROUP BY conceptoid,ticket,concepto,fecha,tienda,caja,serie "
            ' UNION removes duplicate rows. The second branch fits transfer movements into the
            ' same columns with zero Importe and Caja and an empty Serie. Concepto shows the
            ' direction: T<own warehouse>->T<reference> for exits ('S'), the reverse otherwise.
            sSQL &= " UNION"
            sSQL &= " SELECT TipoDeMovimiento,NumeroDocumento as Numero,"
            sSQL &= " (CASE EntradaOSalida WHEN 'S' THEN 'T' + cast(CodigoDeAlmacen as nvarchar(10)) + '->T' + Referencia"
            sSQL &= " ELSE 'T' + Referencia + '->T' + cast(CodigoDeAlmacen as nvarchar(10)) END) Concepto,"
            sSQL &= " FechaMovimiento as Fecha,0, Almacen,0 as caja,'' as Serie,Referencia as Ticket"
            ' The check that Referencia is numeric differs by engine: isnumeric on the full
            ' server, and on the compact engine a range test between all zeros and all nines of
            ' the same length.
            If Not blnSQLCompac Then
                sSQL &= " FROM MovimientosAlmacen WHERE isnumeric(referencia)=1 AND (TipoDeMovimiento='ET' OR TipoDeMovimiento='ST') AND Almacen=" & intNumeroDeTienda
            Else
                sSQL &= " FROM MovimientosAlmacen WHERE SUBSTRING(referencia, 1, LEN(referencia)) BETWEEN REPLICATE('0', LEN(referencia)) AND REPLICATE('9', LEN(referencia)) AND "
                sSQL &= " (TipoDeMovimiento='ET' OR TipoDeMovimiento='ST') AND Almacen=" & intNumeroDeTienda
            End If
            sSQL &= " AND Cast(NumeroDocumento as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"
            sSQL &= " GROUP BY EntradaOSalida,TipoDeMovimiento,NumeroDocumento,CodigoDeAlmacen ,Referencia,FechaMovimiento,Almacen, NumeroDocumento"

            dtbDocumentos = ExecuteSQL2DT(sSQL, False, True)

            ' obtengo pedidoes de cliente
            sSQL = " SELECT Supedido AS Doc,serie + '-' + cast(numero as nvarchar(20)) AS Numero,"
            ' Concepto labels rows by order type; the WHERE keeps orders with a non-empty type
            ' other than PRT, which the next query handles.
            sSQL &= " (CASE tipopedidotienda WHEN 'PCC' THEN 'Pedido Cliente' WHEN 'PRT' THEN 'Pedido Reposicion' ELSE 'Encargo' END) Concepto,fechadocumento AS Fecha,"
            sSQL &= " Total AS Importe,Tienda,0 AS Caja,Serie,Numero AS Ticket "
            sSQL &= " FROM pedidosclientes WHERE tienda=" & intNumeroDeTienda & " AND NOT TipoPedidoTienda IS NULL AND TipoPedidoTienda<>'' AND TipoPedidoTienda<>'PRT' "
            sSQL &= " AND serie + '-' + cast(numero as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"

            ' When the web service is enabled and the store's flag is set, the same SQL runs
            ' remotely, and the copied result has its time zones adjusted. On failure the message
            ' is shown, an empty table is used so loading continues, and blnDesactivadosWS is set.
            ' Each remote call clears the flag first, so it reflects only the latest call.
            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlinePedidosCliente") Then
                Try
                    blnDesactivadosWS = False
                    dtbParcial = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy()
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtbParcial)
                Catch ex As Exception
                    dtbParcial = New DataTable
                    MsgBox(ex.Message)
                    blnDesactivadosWS = True
                End Try
            Else
                dtbParcial = ExecuteSQL2DT(sSQL, False, True)
            End If

            For Each drItem As DataRow In dtbParcial.Rows
                dtbDocumentos.ImportRow(drItem)
            Next

            ' obtengo Pedido Reposicion
            sSQL = " SELECT Supedido AS Doc,serie + '-' + cast(numero as nvarchar(20)) AS Numero,"
            ' Concepto appends "/" and the third and fourth characters of Año, that is, the
            ' two-digit year.
            sSQL &= " 'Pedido Reposicion nº ' + serie + '-' + cast(numero as nvarchar(20)) + '/' + SUBSTRING(CAST(Año AS nvarchar(4)), 3, 2)  AS Concepto,fechadocumento AS Fecha,"
            sSQL &= " Total AS Importe,Tienda,0 AS Caja,Serie,Numero AS Ticket "
            sSQL &= " FROM pedidosclientes WHERE tienda=" & intNumeroDeTienda & " AND NOT TipoPedidoTienda IS NULL AND TipoPedidoTienda='PRT' "
            sSQL &= " AND serie + '-' + cast(numero as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"

            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                Try
                    blnDesactivadosWS = False
                    dtbParcial = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy()
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtbParcial)
                Catch ex As Exception
                    dtbParcial = New DataTable
                    MsgBox(ex.Message)
                    blnDesactivadosWS = True
                End Try
            Else
                dtbParcial = ExecuteSQL2DT(sSQL, False, True)
            End If

            For Each drItem As DataRow In dtbParcial.Rows
                dtbDocumentos.ImportRow(drItem)
            Next

            ' obtengo Encargos
            sSQL = " SELECT 'EC' as Doc,serie + '-' + cast(numero as nvarchar(20)) As Numero ,'Encargo nº ' + serie + '-' + cast(numero as nvarchar(20)) + '/' + SUBSTRING(CAST(Año AS nvarchar(4)), 3, 2)  AS Concepto,fechadocumento AS Fecha,"
            sSQL &= " Total as importe,tienda,0 as caja,Serie,Numero as Ticket "
            ' Commissions are the orders with a null or empty TipoPedidoTienda, labelled with the
            ' fixed Doc 'EC'.
            sSQL &= " FROM pedidosclientes WHERE tienda=" & intNumeroDeTienda & "  AND (TipoPedidoTienda IS NULL OR TipoPedidoTienda='' ) AND "
            sSQL &= " serie + '-' + cast(numero as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"

            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineEncargos") Then
                Try
                    blnDesactivadosWS = False
                    dtbParcial = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy()
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtbParcial)
                Catch ex As Exception
                    dtbParcial = New DataTable
                    MsgBox(ex.Message)
                    blnDesactivadosWS = True
                End Try
            Else
                dtbParcial = ExecuteSQL2DT(sSQL, False, True)
            End If

            For Each drItem As DataRow In dtbParcial.Rows
                dtbDocumentos.ImportRow(drItem)
            Next

            ' obtengo Presupuestos
            sSQL = " SELECT 'PP' as Doc ,serie + '-' + cast(numero as nvarchar(20)) as Numero,'Presupuesto nº ' + serie + '-' + cast(numero as nvarchar(20)) + '/' + SUBSTRING(CAST(Año AS nvarchar(4)), 3, 2)  AS Concepto,fechadocumento AS Fecha,"
            sSQL &= " Total as importe,CodigoDeAlmacen as Tienda,0 as caja,Serie,numero as Ticket "
            ' Quotes come from their own table, with CodigoDeAlmacen used as the store, and carry
            ' the fixed Doc 'PP'.
            sSQL = sSQL & " FROM Presupuestos WHERE  CodigoDeAlmacen=" & intNumeroDeTienda & " AND serie + '-' + cast(numero as nvarchar(20)) like '%" & Replace(Replace(txDoc.Text, "'", "''"), "*", "%") & "'"

            ' Remote retrieval of quotes uses the same OnlineEncargos flag as commissions.
            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineEncargos") Then
                Try
                    blnDesactivadosWS = False
                    dtbParcial = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy()
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dtbParcial)
                Catch ex As Exception
                    dtbParcial = New DataTable
                    MsgBox(ex.Message)
                    blnDesactivadosWS = True
                End Try
            Else
                dtbParcial = ExecuteSQL2DT(sSQL, False, True)
            End If

            For Each drItem As DataRow In dtbParcial.Rows
                dtbDocumentos.ImportRow(drItem)
            Next

            Try
                ' Binding creates the grid columns from this table. Both Fecha and Ticket are
                ' sorted descending, and focus goes to the first row so that viewing works without
                ' selecting one first.
                dtbDocumentos.TableName = "Tickets"

                GridPrincipal.DataSource = dtbDocumentos
                GCabecera.Columns("Fecha").SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                GCabecera.Columns("Ticket").SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                GCabecera.FocusedRowHandle = 0
            Catch ex As Exception
                MsgBox("Error cargando tabla " & ex.Message)
            End Try
        Catch ex As Exception
            MsgBox("Error Obteniendo datos " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Row height is the configured value when it is positive, 30 on touch screens, and otherwise
    ''' the grid's default.
    ''' </summary>
    Private Sub PreparaLayout()

        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GCabecera.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        Else
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.RowHeight = 30
            End If
        End If

        Me.Text = CadenaTraducida("Accion", "UtilidadesImprimirDocumentos", False)

        Me.BtSalir.Text = Parametros.Navegacion.strSalir
        Me.BtTicket.Text = Parametros.Navegacion.strVerDocumento
        Me.BtBuscar.Text = Parametros.Navegacion.strBuscar

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
            Me.BtTicket.ImageButton = resImagenes.GetResource("DiarioCaja.VerTicket.png")
            Me.BtBuscar.ImageButton = resImagenes.GetResource("General.Buscar.png")

        End If

        Me.lbInt.Text = CadenaTraducida("Generico", "IntroducirNDoc", False)
        ' The Tag holds the prompt, which txDoc_Click shows as the popup keyboard's title.
        Me.txDoc.Tag = Me.lbInt.Text

    End Sub

    ''' <summary>
    ''' Single dispatcher for all user actions. It returns False only for keys outside the three
    ''' navigation cases; the button handlers ignore the result.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean

        Dim blnProcesada As Boolean = True
        Select Case Key

            Case Parametros.Navegacion.keySalir
                ' When the form is shown modally, setting DialogResult closes it.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case Parametros.Navegacion.keyBuscar
                ' An empty box leaves the previous results in place. The order is load, then
                ' format the new columns, then restore the saved layout, then force
                ' initialisation.
                If txDoc.Text <> "" Then
                    Call CargarGrid()
                    Call FormateaGrid()
                    ' Restoring after formatting lets the saved user layout override the defaults
                    ' that FormateaGrid set.
                    Call RecuperaGridLayout(strSeccionLayout, GCabecera)
                    GridPrincipal.ForceInitialize()
                End If
            Case Parametros.Navegacion.keyVerDocumento
                With GCabecera
                    ' Does nothing when no row has focus (Int32.MinValue) or when focus is on the
                    ' auto-filter row.
                    If .FocusedRowHandle <> Int32.MinValue AndAlso .FocusedRowHandle <> GridControl.AutoFilterRowHandle Then
                        ' The first two characters of Doc, upper-cased, choose the viewer; for
                        ' example, Doc "pcc" gives "PC".
                        Dim sDoc As String = Mid(.GetRowCellValue(.FocusedRowHandle, "Doc").ToString.ToUpper, 1, 2)

                        Select Case sDoc
                            Case "EC", "PR", "PC"
                                Dim posicionTicket As Long
                                Dim lPosicionDoc As Long
                                Dim idTicketID As Integer
                                Dim sSQL As String
                                Dim dtbLinea As DataTable
                                Dim sCodigoDeDocumento As String
                                Dim sCodigoDeVenta As String

                                sCodigoDeVenta = ""
                                ' For orders, the journal is searched for the lines with the fixed
                                ' ConceptoId 'AC' that match the row's ticket, series, year, store
                                ' and cash register.
                                sSQL = "Ticket={0} AND Serie='{1}' AND ConceptoId='{2}' AND DATEPART(year,Fecha)={3} AND Tienda={4} AND Caja={5}"
                                sSQL = String.Format(sSQL, .GetRowCellValue(.FocusedRowHandle, "Ticket"), .GetRowCellValue(.FocusedRowHandle, "Serie"), "AC", Year(.GetRowCellValue(.FocusedRowHandle, "Fecha")), .GetRowCellValue(.FocusedRowHandle, "Tienda"), .GetRowCellValue(.FocusedRowHandle, "Caja"))

                                dtbLinea = ExecuteSQL2DT("SELECt * FROM DiarioCaja WHERE " & sSQL & " ORDER BY Posicion", False, True)
                                ' The document code is Numero, "/" and the four-digit year of
                                ' Fecha. The variables passed to CodigoDeDocumento are then handed
                                ' on to VisualizarPedido.
                                sCodigoDeDocumento = .GetRowCellValue(.FocusedRowHandle, "Numero") & "/" & Year(.GetRowCellValue(.FocusedRowHandle, "Fecha"))
                                Call Helpers.DAL.Rutinas.CodigoDeDocumento(sCodigoDeDocumento, sCodigoDeVenta, lPosicionDoc, idTicketID)
                                ' With no matching journal line a new tape position is taken;
                                ' otherwise the PosicionCinta of the first line, ordered by
                                ' Posicion, is reused.
                                If dtbLinea Is Nothing OrElse dtbLinea.Rows.Count = 0 Then
                                    posicionTicket = Helpers.DAL.Rutinas.NuevaPosicionCinta()
                                Else
                                    posicionTicket = dtbLinea.Rows(0).Item("PosicionCinta")
                                End If
                                Call Helpers.DAL.Rutinas.VisualizarPedido(idTicketID, sCodigoDeVenta, lPosicionDoc, sDoc, posicionTicket)
                            Case "PP"
                                Dim idTicketID As Integer
                                Dim sCodigoDeVenta As String
                                Dim posicionTicket As Long

                                sCodigoDeVenta = ""
                                ' sDoc is reused here to hold the document code built from Numero
                                ' and the year.
                                sDoc = .GetRowCellValue(.FocusedRowHandle, "Numero") & "/" & Year(.GetRowCellValue(.FocusedRowHandle, "Fecha"))
                                Call Helpers.DAL.Rutinas.CodigoDeDocumento(sDoc, sCodigoDeVenta, posicionTicket, idTicketID)
                                Call Helpers.DAL.Rutinas.VisualizarPresupuesto(idTicketID, sCodigoDeVenta, posicionTicket)
                            Case "ET", "ST" ' albaran de traspaso
                                Dim sAlbaran As String
                                Dim sTienda As String
                                Dim sNumeroDeDoc As String
                                Dim pos As Integer
                                ' Numero is split at its first hyphen into store and document
                                ' number: "3-150" gives sTienda "3" and sNumeroDeDoc "150". In
                                ' local store 1, register 2, this gives file name T1C2AT1503
                                ' followed by the year. Without a hyphen, pos - 1 is negative and
                                ' Mid raises an ArgumentException.
                                pos = InStr(.GetRowCellValue(.FocusedRowHandle, "Numero").ToString(), "-")
                                sTienda = Trim(Mid(.GetRowCellValue(.FocusedRowHandle, "Numero").ToString(), 1, pos - 1))
                                sNumeroDeDoc = Trim(Mid(.GetRowCellValue(.FocusedRowHandle, "Numero").ToString(), pos + 1))
                                sAlbaran = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "AT" & sNumeroDeDoc & sTienda & Year(.GetRowCellValue(.FocusedRowHandle, "Fecha")).ToString()


                                ' A .dti file is preferred and passed with True; a .rpt file is
                                ' the fallback, passed with False; if neither exists, nothing is
                                ' shown.
                                If IO.File.Exists(Application.StartupPath & "\Impresos\" & sAlbaran & ".dti") Then
                                    Call Helpers.DAL.Rutinas.VisualizarAlbaranTraspaso(Application.StartupPath & "\Impresos\" & sAlbaran & ".dti", True)
                                Else
                                    If IO.File.Exists(Application.StartupPath & "\Impresos\" & sAlbaran & ".rpt") Then
                                        Call Helpers.DAL.Rutinas.VisualizarAlbaranTraspaso(Application.StartupPath & "\Impresos\" & sAlbaran & ".rpt", False)
                                    End If
                                End If


                            Case Else
                                Dim sSQL As String
                                Dim dtbLinea As DataTable
                                ' Tickets use the row's own Doc as ConceptoId. Only the first
                                ' journal line is passed to the viewer, and nothing happens if no
                                ' line matches.
                                sSQL = "Ticket={0} AND Serie='{1}' AND ConceptoId='{2}' AND DATEPART(year,Fecha)={3} AND Tienda={4} AND Caja={5}"
                                sSQL = String.Format(sSQL, .GetRowCellValue(.FocusedRowHandle, "Ticket"), .GetRowCellValue(.FocusedRowHandle, "Serie"), .GetRowCellValue(.FocusedRowHandle, "Doc"), Year(.GetRowCellValue(.FocusedRowHandle, "Fecha")), .GetRowCellValue(.FocusedRowHandle, "Tienda"), .GetRowCellValue(.FocusedRowHandle, "Caja"))
                                dtbLinea = ExecuteSQL2DT("SELECt * FROM DiarioCaja WHERE " & sSQL & " ORDER BY Posicion", False, True)
                                If Not dtbLinea Is Nothing AndAlso dtbLinea.Rows.Count > 0 Then
                                    Helpers.DAL.Rutinas.VisualizarDocumento(dtbLinea.Rows(0), False, False, 0)
                                End If
                        End Select
                    End If
                End With

            Case Else
                blnProcesada = False
        End Select

        Return blnProcesada

    End Function

#Region " Introduccion de datos "

    ''' <summary>
    ''' On touch screens, a click opens a popup keyboard placed relative to the frmVentas default
    ''' instance, with its title taken from the Tag. An accepted buffer replaces the text, and the
    ''' dialog is disposed either way. The search itself starts later, from the Validated handler.
    ''' </summary>
    Private Sub txDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txDoc.Click
        Dim oTexto As TelviZa.Win.Controls.WiCTextEdit = CType(sender, TelviZa.Win.Controls.WiCTextEdit)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frm As New frmTecladoEmergente(oTexto.Text)
            With frm
                .PadreTop = My.Forms.frmVentas.Top
                .PadreHeight = My.Forms.frmVentas.Height
                .PadreWight = My.Forms.frmVentas.Width
                .HeightStatus = My.Forms.frmVentas.StbDatosVentaHeight
                .LeftVenta = My.Forms.frmVentas.Left

                .Text = oTexto.Tag
                If .ShowDialog(Me) = DialogResult.OK Then
                    oTexto.Text = .Buffer
                End If
                .Dispose()
            End With
        End If
    End Sub
#End Region

End Class
