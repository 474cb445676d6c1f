' Validates the date, register, Z, ticket and customer filters of the cash-journal query form,
' then fills two grids from the DiarioCaja table. ValidaFormulario checks the inputs against the
' database and reports problems in one error box. The grid loaders read filter values held in
' form-level fields (intZ, intTicket, dteFechaInicio, strNombre and others) and build SQL text by
' concatenation plus String.Format. CargaGridResumen builds a per-payment-form summary from three
' queries merged in memory, and CargaGridDetalle lists the individual movements. Both loaders use
' the same filter priority: Z first, then ticket, otherwise the date range.
Imports DevExpress.XtraGrid.Columns

Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Atributos "


#End Region

    ''' <summary>
    ''' Returns True only when every check passes. A missing or unparsable start or end date is
    ''' reported at once and skips the rest. Otherwise all remaining checks run and their translated
    ''' messages accumulate in strX, so the user sees them in a single box. As a side effect, the Z,
    ''' ticket and customer fields are reset to 0 when they are not positive.
    ''' </summary>
    Private Function ValidaFormulario() As Boolean

        Dim strX As String = ""
        Dim dttAux As DataTable
        Dim dttAux2 As DataTable
        Dim blnRet As Boolean = True

        ' The start date is tested first, so when both dates are empty only the start-date message
        ' appears.
        If txtFechaInicio.EditValue Is Nothing Or Not IsDate(txtFechaInicio.EditValue) Then
            blnRet = False
            strX += Aplicacion.CadenaTraducida(Me.Name, "msg_FechaInicioVacia", False) & vbNewLine
            MsgBox(strX, MsgBoxStyle.Critical, "Error")
        ElseIf txtFechaFin.EditValue Is Nothing Or Not IsDate(txtFechaFin.EditValue) Then
            blnRet = False
            strX += Aplicacion.CadenaTraducida(Me.Name, "msg_FechaFinVacia", False) & vbNewLine
            MsgBox(strX, MsgBoxStyle.Critical, "Error")
        Else
            ' An inverted range does not return early; the register, Z and ticket checks still run
            ' and their messages are appended.
            If CDate(txtFechaFin.EditValue) < CDate(txtFechaInicio.EditValue) Then
                blnRet = False
                strX += Aplicacion.CadenaTraducida(Me.Name, "msg_FechaFinMenorFechaInicio", False) & vbNewLine
            End If

            ' Checks that the register typed in the form exists for the current shop.
            dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & txtNumeroDeCaja.EditValue, False, True)
            If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                ' With unified cash counts, register 0 is accepted even though no Cajas row
                ' exists. The loaders then drop the register condition when the register number is
                ' 0.
                If Not (Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = True AndAlso txtNumeroDeCaja.EditValue = 0) Then
                    blnRet = False
                    strX += Aplicacion.CadenaTraducida(Me.Name, "msg_CajaNoExiste", False) & vbNewLine
                End If
            End If

            ' Only a positive Z is looked up. Under unified counting the Z is searched across all
            ' registers of the shop; otherwise it is restricted to the application's own register
            ' number, not the one typed in the form.
            If txtZ.Value > 0 Then
                If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                    dttAux2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVCintaDeControlCajas WHERE NumeroDeTienda= " & Aplicacion.intNumeroDeTienda & " AND Z=" & txtZ.EditValue, False, True)
                Else
                    dttAux2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVCintaDeControlCajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND Z=" & txtZ.EditValue, False, True)
                End If

                If dttAux2 Is Nothing OrElse dttAux2.Rows.Count = 0 Then
                    blnRet = False
                    strX += Aplicacion.CadenaTraducida(Me.Name, "msg_ZNoExiste", False) & vbNewLine
                End If
            Else
                ' Zero or negative Z values are set to 0, which the loaders treat as no Z filter.
                txtZ.EditValue = 0
            End If

            ' When both ticket and customer are given they are checked together, so a ticket that
            ' exists only for another customer is rejected. All three branches report the same
            ' ticket-not-found message.
            If txtTicket.Value > 0 AndAlso txtCliente.Value > 0 Then
                Dim selecTicket As String = "Tienda= {0} AND Caja= {1} AND Ticket={2} AND Cliente={3}"
                selecTicket = String.Format(selecTicket, Aplicacion.intNumeroDeTienda, txtNumeroDeCaja.EditValue, txtTicket.EditValue, txtCliente.EditValue)
                dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & selecTicket, False, True)
                If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                    blnRet = False
                    strX += Aplicacion.CadenaTraducida(Me.Name, "msg_TicketNoExiste", False) & vbNewLine
                End If
            ElseIf txtTicket.Value > 0 Then
                Dim selecTicket As String = "Tienda= {0} AND Caja= {1} AND Ticket={2}"
                selecTicket = String.Format(selecTicket, Aplicacion.intNumeroDeTienda, txtNumeroDeCaja.EditValue, txtTicket.EditValue)
                dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & selecTicket, False, True)
                If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                    blnRet = False
                    strX += Aplicacion.CadenaTraducida(Me.Name, "msg_TicketNoExiste", False) & vbNewLine
                End If
            ElseIf txtCliente.Value > 0 Then
                Dim selecTicket As String = "Tienda= {0} AND Caja= {1} AND Cliente={2}"
                selecTicket = String.Format(selecTicket, Aplicacion.intNumeroDeTienda, txtNumeroDeCaja.EditValue, txtCliente.EditValue)
                dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & selecTicket, False, True)
                If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                    blnRet = False
                    strX += Aplicacion.CadenaTraducida(Me.Name, "msg_TicketNoExiste", False) & vbNewLine
                End If
            Else
                ' With neither filter positive, both are reset to 0 so negative entries do not
                ' reach the loaders.
                txtTicket.EditValue = 0
                txtCliente.EditValue = 0
            End If

            ' Only the path with valid dates reaches this point; the early date errors already
            ' showed their own box.
            If Not blnRet Then
                MsgBox(strX, MsgBoxStyle.Critical, "Error")
            End If

        End If

        Return blnRet

    End Function

    ''' <summary>
    ''' Builds the summary grid with one row per payment form: opening amount (Inicio), collections,
    ''' payments and balance. The row set comes from the first query. Collection and payment totals
    ''' and Z opening amounts are queried separately and copied in by matching the FormaDePago key,
    ''' so totals for a payment form missing from the first result are dropped.
    ''' </summary>
    Private Sub CargaGridResumen()

        Dim me_existen_datos_de_un_solo_dia As Boolean
        Dim strSELECT As String
        Dim strSELECTCampo As String

        strSELECT = ""
        strSELECTCampo = ""

        dttGridResumen = New DataTable

        ' Grouping by payment form and document yields the distinct payment forms that have
        ' movements under the current filters.
        strSELECT += "SELECT FormasDePago.DocumentoDePago, DiarioCaja.FormaDePago "
        strSELECT += "FROM DiarioCaja "
        strSELECT += "INNER JOIN "
        strSELECT += "FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "

        If strNombre.Length > 0 Then
            strSELECT += " INNER JOIN Clientes ON DiarioCaja.Cliente=Clientes.CodigoDeCliente"
        End If

        strSELECT += " WHERE "
        ' Placeholders {0} to {3} are filled by a single String.Format call after the conditions
        ' up to the Z, ticket or date clause have been appended.
        strSELECT += "      (DiarioCaja.Tienda = {0}) AND "
        ' The register condition is left out only when counts are unified and register 0 is
        ' selected, which covers all registers of the shop.
        If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False OrElse intNumeroDeCaja > 0 Then
            strSELECT += "      (DiarioCaja.Caja = {1}) AND "
        End If
        If strConcepto.Length > 0 Then
            ' Quotes are doubled for the SQL literal. Braces are doubled so that the later
            ' String.Format does not read user text such as "{1}" as a placeholder.
            strSELECT += "Concepto LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strConcepto), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If strNombre.Length > 0 Then
            strSELECT += "Clientes.Nombre LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strNombre), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If lNumeroCliente > 0 Then
            strSELECT += "      (DiarioCaja.Cliente= " & lNumeroCliente & ") AND "
        End If

        If lNumeroVendedor > 0 Then
            strSELECT += "      (DiarioCaja.Vendedor= " & lNumeroVendedor & ") AND "
        End If

        ' A positive Z takes priority over a ticket, and a ticket over the date range; only the
        ' date branch uses {3}.
        If intZ > 0 Then
            strSELECT += "      (DiarioCaja.CodigoZ={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intZ)
        ElseIf intTicket > 0 Then
            strSELECT += "      (DiarioCaja.Ticket={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intTicket)
        Else
            strSELECT += "      (Fecha >= '{2}') AND "
            strSELECT += "      (Fecha <= '{3}') "
            ' The start and end dates pass through the TelviZa date helpers before being quoted
            ' into the Fecha comparisons.
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
        End If
        ' These clauses are appended after String.Format has run, so their text needs no brace
        ' doubling. They begin with AND because the Z, ticket or date clause always closes the
        ' WHERE built so far.
        If sFormaPago <> "" Then
            strSELECT += " AND  (DiarioCaja.FormaDePago='" & Replace(sFormaPago, "'", "''") & "') "
        End If
        If dImporte <> 0 Then
            ' The number is converted to text and the application's decimal separator is replaced
            ' with a dot, so 12,5 becomes 12.5 in the SQL.
            strSELECT += " AND  (DiarioCaja.Importe=" & Replace(dImporte, Aplicacion.sSeparadorDecimales, ".") & ") "
        End If
        'oculta las series configuradas en el usuario
        If Parametros.General.Configuracion.strSeriesOcultar <> "" Then
            ' A setting such as A,B becomes Serie NOT IN ('A','B').
            strSELECT += " AND  (DiarioCaja.Serie NOT IN ('" & Replace(Parametros.General.Configuracion.strSeriesOcultar, ",", "','") & "')) "
        End If
        strSELECT += "GROUP BY DiarioCaja.FormaDePago, FormasDePago.DocumentoDePago "
        strSELECT += "ORDER BY FormasDePago.DocumentoDePago "

        'Cargar GridResumen
        dttGridResumen = VGSQL.ExecuteSQL2DT(strSELECT, False, True)
        ' Computed columns are added to the query result and zeroed, so the later arithmetic never
        ' meets DBNull.
        dttGridResumen.Columns.Add("Inicio", GetType(Double))
        dttGridResumen.Columns.Add("Cobros", GetType(Double))
        dttGridResumen.Columns.Add("Pagos", GetType(Double))
        dttGridResumen.Columns.Add("Saldo", GetType(Double))

        Dim intI As Integer
        Dim intFila As Integer
        For intI = 0 To dttGridResumen.Rows.Count - 1
            dttGridResumen.Rows(intI).Item("Inicio") = 0
            dttGridResumen.Rows(intI).Item("Cobros") = 0
            dttGridResumen.Rows(intI).Item("Pagos") = 0
            dttGridResumen.Rows(intI).Item("Saldo") = 0
        Next

        strSELECT = ""
        ' One template serves both the collection and the payment sums; the %Campo% and
        ' %CobroOPago% tokens are substituted afterwards. The CASE turns a NULL sum into 0.
        strSELECT += "SELECT DiarioCaja.FormaDePago as FormaDePago, CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS %Campo% "
        strSELECT += "FROM DiarioCaja "

        If strNombre.Length > 0 Then
            strSELECT += " INNER JOIN Clientes ON DiarioCaja.Cliente=Clientes.CodigoDeCliente "
        End If

        ' Rows with ConceptoId X are excluded from both totals. The % tokens survive
        ' String.Format, which only reacts to braces.
        strSELECT += " WHERE (CobroOPago = '%CobroOPago%') AND  ConceptoId<>'X' AND "
        strSELECT += "       (DiarioCaja.Tienda = {0}) AND "
        If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False OrElse intNumeroDeCaja > 0 Then
            strSELECT += "       (Caja = {1}) AND "
        End If
        If strConcepto.Length > 0 Then
            strSELECT += "Concepto LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strConcepto), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If strNombre.Length > 0 Then
            strSELECT += "Clientes.Nombre LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strNombre), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If lNumeroCliente > 0 Then
            strSELECT += "      (Cliente= " & lNumeroCliente & ") AND "
        End If
        If lNumeroVendedor > 0 Then
            strSELECT += " ( Vendedor= " & lNumeroVendedor & ") AND "
        End If
        If intZ > 0 Then
            strSELECT += "       (CodigoZ={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intZ)
        ElseIf intTicket > 0 Then
            strSELECT += "      (Ticket={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intTicket)
        Else
            strSELECT += "    (Fecha >= '{2}') AND "
            strSELECT += "    (Fecha <= '{3}') "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
        End If
        If sFormaPago <> "" Then
            strSELECT += " AND  (DiarioCaja.FormaDePago='" & Replace(sFormaPago, "'", "''") & "') "
        End If
        If dImporte <> 0 Then
            strSELECT += " AND  (DiarioCaja.Importe=" & Replace(dImporte, Aplicacion.sSeparadorDecimales, ".") & ") "
        End If
        'oculta las series configuradas en el usuario
        If Parametros.General.Configuracion.strSeriesOcultar <> "" Then
            strSELECT += " AND  (DiarioCaja.Serie NOT IN ('" & Replace(Parametros.General.Configuracion.strSeriesOcultar, ",", "','") & "')) "
        End If
        strSELECT += "GROUP BY DiarioCaja.FormaDePago "

        Dim strSELECTCobros As String
        Dim strSELECTPagos As String
        ' C rows feed the Cobros column and P rows feed the Pagos column; the two queries share
        ' every other condition.
        strSELECTCobros = Replace(strSELECT, "%CobroOPago%", "C")
        strSELECTCobros = Replace(strSELECTCobros, "%Campo%", "Cobros")
        strSELECTPagos = Replace(strSELECT, "%CobroOPago%", "P")
        strSELECTPagos = Replace(strSELECTPagos, "%Campo%", "Pagos")
        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT(strSELECTCobros, False, True)
        For intI = 0 To dtt.Rows.Count - 1
            ' Column index 1 of the summary table is FormaDePago, the second field of the first
            ' SELECT, so the lookup is by payment form. A result with no matching summary row is
            ' ignored.
            intFila = TelviZa.Helpers.DataTable.SearchByKey(dttGridResumen, 1, dtt.Rows(intI).Item("FormaDePago"))
            If intFila >= 0 Then
                dttGridResumen.Rows(intFila).Item("Cobros") = dtt.Rows(intI).Item("Cobros")
            End If
        Next
        ' The same dtt variable is reused for the payments result once the collections have been
        ' copied.
        dtt = VGSQL.ExecuteSQL2DT(strSELECTPagos, False, True)
        For intI = 0 To dtt.Rows.Count - 1
            intFila = TelviZa.Helpers.DataTable.SearchByKey(dttGridResumen, 1, dtt.Rows(intI).Item("FormaDePago"))
            If intFila >= 0 Then
                dttGridResumen.Rows(intFila).Item("Pagos") = dtt.Rows(intI).Item("Pagos")
            End If
        Next

        strSELECT = ""
        ' Reads the ImporteZ of the latest (highest Posicion) ConceptoId ID row for each payment
        ' form within the filters; a NULL ImporteZ is reported as 0.
        strSELECT += "SELECT DiarioCaja.FormaDePago as FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END AS Importe "
        strSELECT += "FROM DiarioCaja "
        If strNombre.Length > 0 Then
            strSELECT += " INNER JOIN Clientes ON DiarioCaja.Cliente=Clientes.CodigoDeCliente"
        End If
        strSELECT += " WHERE  (DiarioCaja.Posicion IN"
        strSELECT += "      (SELECT MAX(DiarioCaja.Posicion) AS Posicion"
        strSELECT += "       FROM DiarioCaja "
        strSELECT += "       WHERE (ConceptoId = 'ID') AND "
        strSELECT += " (Tienda = {0}) AND "
        ' Unlike the other queries, here the register condition depends only on the unified-count
        ' setting, not on whether a register number was chosen.
        If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False Then
            strSELECT += " (Caja = {1}) AND "
        End If
        If strConcepto.Length > 0 Then
            strSELECT += "Concepto LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strConcepto), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If strNombre.Length > 0 Then
            strSELECT += "Clientes.Nombre LIKE '%" & Replace(Replace(Replace(TelviZa.Helpers.String.AllTrim(strNombre), "'", "''"), "{", "{{"), "}", "}}") & "%' AND "
        End If
        If lNumeroCliente > 0 Then
            strSELECT += "      (DiarioCaja.Cliente=" & lNumeroCliente & ") AND "
        End If
        If lNumeroVendedor > 0 Then
            strSELECT += " ( DiarioCaja.Vendedor= " & lNumeroVendedor & ") AND "
        End If
        If intZ > 0 Then
            strSELECT += "       (CodigoZ={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intZ)
        ElseIf intTicket > 0 Then
            strSELECT += "      (DiarioCaja.Ticket={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intTicket)
        Else
            strSELECT += "    (Fecha >= '{2}') AND "
            strSELECT += "    (Fecha <= '{3}') "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
        End If
        If sFormaPago <> "" Then
            strSELECT += " AND  (DiarioCaja.FormaDePago='" & Replace(sFormaPago, "'", "''") & "') "
        End If
        If dImporte <> 0 Then
            strSELECT += " AND  (DiarioCaja.Importe=" & Replace(dImporte, Aplicacion.sSeparadorDecimales, ".") & ") "
        End If
        strSELECT += " GROUP BY DiarioCaja.FormaDePago ))"


        Dim dttZ As DataTable
        dttZ = VGSQL.ExecuteSQL2DT(strSELECT, False, True)

        'Repartir los importes Z en el grid
        If dteFechaInicio = dteFechaFin AndAlso dttZ.Rows.Count > 0 Then
            ' Opening amounts are applied only to a single-day query that found Z rows, or when a
            ' specific Z is selected.
            me_existen_datos_de_un_solo_dia = True
        End If

        ' The flag starts False, so a range spanning several days without a Z filter leaves Inicio
        ' at 0 for every row.
        If me_existen_datos_de_un_solo_dia Or intZ > 0 Then
            For intI = 0 To dttZ.Rows.Count - 1
                ' Here the key column is matched by name instead of by index.
                intFila = TelviZa.Helpers.DataTable.SearchByKey(dttGridResumen, "FormaDePago", dttZ.Rows(intI).Item("FormaDePago"))
                If intFila >= 0 Then
                    dttGridResumen.Rows(intFila).Item("Inicio") = dttZ.Rows(intI).Item("Importe")
                End If
            Next

            ' Shows the Inicio column in second position; otherwise a VisibleIndex of -1 hides it.
            GridViewResumen.Columns("Inicio").VisibleIndex = 1
        Else
            GridViewResumen.Columns("Inicio").VisibleIndex = -1
        End If

        'Calculo final
        For intI = 0 To dttGridResumen.Rows.Count - 1
            ' Balance equals opening plus collections minus payments. For example, Inicio 100,
            ' Cobros 250 and Pagos 40 give Saldo 310. With Inicio hidden it stays 0, so Saldo is
            ' just Cobros minus Pagos.
            dttGridResumen.Rows(intI).Item("Saldo") = dttGridResumen.Rows(intI).Item("Inicio") + dttGridResumen.Rows(intI).Item("Cobros") - dttGridResumen.Rows(intI).Item("Pagos")
        Next

        GridResumen.DataSource = dttGridResumen

    End Sub

    ''' <summary>
    ''' Fills the detail grid with one row per DiarioCaja movement matching the same filters,
    ''' ordered by date. The query result is copied row by row into a new table with a fixed column
    ''' set, and each amount is split into ImporteZ, ImporteCobro or ImportePago.
    ''' </summary>
    Private Sub CargaGridDetalle()

        Dim strSELECT As String

        strSELECT = ""
        dttGridDetalle = New DataTable

        strSELECT += " SELECT DiarioCaja.Posicion, DiarioCaja.Fecha, DiarioCaja.Ticket,DiarioCaja.Serie, DiarioCaja.Concepto, Clientes.Nombre as Cliente,DiarioCaja.FormaDePago, DiarioCaja.CobroOPago, FormasDePago.DocumentoDePago, "
        ' The left outer joins keep movements whose payment form or customer has no matching row;
        ' those rows show a null document or customer name.
        strSELECT += " DiarioCaja.ImporteZ, DiarioCaja.Importe, DiarioCaja.PosicionCinta, DiarioCaja.Caja,DiarioCaja.Vendedor FROM DiarioCaja LEFT OUTER JOIN "
        strSELECT += " FormasDePago ON DiarioCaja.FormaDePago = FormasDePago.FormaDePago "
        strSELECT += " LEFT OUTER JOIN Clientes ON DiarioCaja.Cliente = Clientes.CodigoDeCliente "
        strSELECT += " WHERE "
        strSELECT += "       (DiarioCaja.Tienda = {0}) AND "
        If Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo = False OrElse intNumeroDeCaja > 0 Then
            strSELECT += "       (DiarioCaja.Caja = {1}) AND "
        End If
        If strConcepto <> "" Then
            ' The text is used as typed here, without the AllTrim the summary applies, so leading
            ' or trailing spaces take part in the match.
            strSELECT += "       (DiarioCaja.Concepto LIKE '%" & Replace(Replace(Replace(strConcepto, "'", "''"), "{", "{{"), "}", "}}") & "%') AND "
        End If
        If strNombre.Length > 0 Then
            strSELECT += "       (Clientes.Nombre LIKE '%" & Replace(Replace(Replace(strNombre, "'", "''"), "{", "{{"), "}", "}}") & "%') AND "
        End If
        If lNumeroCliente > 0 Then
            strSELECT += "      (DiarioCaja.Cliente=" & lNumeroCliente & ") AND "
        End If
        If lNumeroVendedor > 0 Then
            strSELECT += " ( DiarioCaja.Vendedor= " & lNumeroVendedor & ") AND "
        End If
        If intZ > 0 Then
            strSELECT += "       (DiarioCaja.CodigoZ = {2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intZ)
        ElseIf intTicket > 0 Then
            strSELECT += "      (DiarioCaja.Ticket={2}) "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, intTicket)
        Else
            strSELECT += "       (Fecha >= '{2}') AND " & " (Fecha <= '{3}') "
            strSELECT = String.Format(strSELECT, Aplicacion.intNumeroDeTienda, intNumeroDeCaja, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
        End If
        ' With TotalesInvisibles set, rows with ConceptoId CD, SU, DE or X are left out, as are
        ' rows whose concept text is 'Salida fondos (Z)'.
        If TotalesInvisibles Then
            strSELECT += " AND (ConceptoId<>'CD' AND ConceptoId<>'SU' AND ConceptoId<>'DE' AND ConceptoId<>'X' AND Concepto<>'Salida fondos (Z)')"
        End If
        If sFormaPago <> "" Then
            strSELECT += " AND  (DiarioCaja.FormaDePago='" & Replace(sFormaPago, "'", "''") & "') "
        End If
        If dImporte <> 0 Then
            strSELECT += " AND  (DiarioCaja.Importe=" & Replace(dImporte, Aplicacion.sSeparadorDecimales, ".") & ") "
        End If
        'oculta las series configuradas en el usuario
        If Parametros.General.Configuracion.strSeriesOcultar <> "" Then
            strSELECT += " AND  (DiarioCaja.Serie NOT IN ('" & Replace(Parametros.General.Configuracion.strSeriesOcultar, ",", "','") & "')) "
        End If
        strSELECT += " ORDER BY Fecha"


        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT(strSELECT, False, True)

        'Cargar GridDetalle'
        ' Titulo columnas

        With dttGridDetalle
            ' The grid binds to these column names. CobroOPago and Importe are not kept; they are
            ' split into the collection and payment columns below.
            .Columns.Add("Posicion", GetType(Int64))
            .Columns.Add("PosicionCinta", GetType(Int64))
            .Columns.Add("Fecha", GetType(DateTime))
            .Columns.Add("Concepto", GetType(String))
            .Columns.Add("Cliente", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("ImporteZ", GetType(Double))
            .Columns.Add("ImporteCobro", GetType(Double))
            .Columns.Add("ImportePago", GetType(Double))
            .Columns.Add("Ticket", GetType(Integer))
            .Columns.Add("Caja", GetType(Integer))
            .Columns.Add("Vendedor", GetType(Integer))
            .Columns.Add("Serie", GetType(String))
        End With

        Dim dttrFila As DataRow
        Dim intI As Integer

        For intI = 0 To dtt.Rows.Count - 1
            dttrFila = dttGridDetalle.NewRow
            dttrFila.Item("Posicion") = dtt.Rows(intI).Item("Posicion")
            dttrFila.Item("PosicionCinta") = dtt.Rows(intI).Item("PosicionCinta")
            dttrFila.Item("Fecha") = dtt.Rows(intI).Item("Fecha")
            dttrFila.Item("Concepto") = dtt.Rows(intI).Item("Concepto")
            dttrFila.Item("Cliente") = dtt.Rows(intI).Item("Cliente")
            dttrFila.Item("DocumentoDePago") = dtt.Rows(intI).Item("DocumentoDePago")
            dttrFila.Item("Caja") = dtt.Rows(intI).Item("Caja")
            dttrFila.Item("Vendedor") = dtt.Rows(intI).Item("Vendedor")
            dttrFila.Item("Ticket") = dtt.Rows(intI).Item("Ticket")
            dttrFila.Item("Serie") = dtt.Rows(intI).Item("Serie")

            ' A row with ImporteZ set shows only that amount, with collection and payment at 0.
            ' Otherwise Importe goes to ImporteCobro when CobroOPago is C and to ImportePago for
            ' any other value. For example, a P row of 15 gives ImporteCobro 0 and ImportePago 15.
            If dtt.Rows(intI).Item("ImporteZ") Is DBNull.Value Then
                dttrFila.Item("ImporteZ") = 0
                If dtt.Rows(intI).Item("CobroOPago") = "C" Then
                    dttrFila.Item("ImporteCobro") = dtt.Rows(intI).Item("Importe")
                    dttrFila.Item("ImportePago") = 0
                Else
                    dttrFila.Item("ImporteCobro") = 0
                    dttrFila.Item("ImportePago") = dtt.Rows(intI).Item("Importe")
                End If
            Else
                dttrFila.Item("ImporteZ") = dtt.Rows(intI).Item("ImporteZ")
                dttrFila.Item("ImporteCobro") = 0
                dttrFila.Item("ImportePago") = 0
            End If

            dttGridDetalle.Rows.Add(dttrFila)
        Next

        ' Assigning the new table replaces whatever the grid showed before.
        GridDetalle.DataSource = dttGridDetalle

    End Sub

End Class
