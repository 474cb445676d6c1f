' Drives the sales, movements and miscellaneous tabs of a form whose warnings say it deletes
' documents and movements that match the chosen filters. Each check box enables its own date range
' and filter boxes, and the first time it is ticked it fills the range from the earliest date in
' its table up to today. The magnifier pictures build a grouped SELECT over the same table and
' pass it to Aplicacion.Buscadora, along with the server, database, user and password typed on the
' form; a non-empty return replaces the filter text. The two warehouse-movement boxes share one
' set of controls and exclude each other, so their handlers depend on the nested CheckedChanged
' call that runs when one unchecks the other. The shop filter of the cash diary narrows the till
' lookup through ListaLiteralesSQL.
Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

#Region " Métodos de Ventas, Movimientos y Varios "


    ''' <summary>
    ''' Ties the delivery-note date range, series and client filters to the check box. When it is
    ''' ticked, the start of the range is moved back to the oldest delivery note only if the start
    ''' still shows today's date. Other sales handlers below follow this same pattern with their own
    ''' table.
    ''' </summary>
    Private Sub ckVentasAlbaranes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasAlbaranes.CheckedChanged
        DTVentasAlbaranesD.Enabled = ckVentasAlbaranes.Checked
        DTVentasAlbaranesH.Enabled = ckVentasAlbaranes.Checked
        txtVentasSeriesAlbaranes.Enabled = ckVentasAlbaranes.Checked
        PiLupaVentasSerieAlb.Enabled = ckVentasAlbaranes.Checked
        txtVentasClientesAlbaranes.Enabled = ckVentasAlbaranes.Checked
        PiLupaVentasClientesAlb.Enabled = ckVentasAlbaranes.Checked
        ' Unticking only disables the filters; the dates and texts keep their values for the next
        ' time the box is ticked.
        If ckVentasAlbaranes.Checked = True Then
            ' The comparison is on text in the current culture's short date format, so it only
            ' detects the untouched default. Once the earliest date has been written, unticking
            ' and re-ticking leaves it alone unless the user types today's date back.
            If DTVentasAlbaranesD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM AlbaranCliente"
                ' ckFinalizadosVentas is read only at this moment; ticking or unticking it later
                ' does not recalculate a range that is already filled.
                If ckFinalizadosVentas.Checked = False Then
                    ' Unless finished documents are unlocked, only rows with Situacion 'F' or
                    ' Estado 'C' count toward the earliest date, so the range starts at the oldest
                    ' document that could be deleted.
                    _SQL = _SQL & " WHERE Situacion='F' OR Estado='C'"
                End If
                ' The end of the range is reset to today together with the start, so a range
                ' always comes from one query run plus today.
                DTVentasAlbaranesD.Text = ObtenerFechaMenor(_SQL)
                DTVentasAlbaranesH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the delivery notes, run against FacturasClientes with the same status filter.
    ''' </summary>
    Private Sub ckVentasFacturas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasFacturas.CheckedChanged
        DTVentasFacturasD.Enabled = ckVentasFacturas.Checked
        DTVentasFacturasH.Enabled = ckVentasFacturas.Checked
        txtVentasSeriesFacturas.Enabled = ckVentasFacturas.Checked
        PiLupaVentasSerieFac.Enabled = ckVentasFacturas.Checked
        txtVentasClientesFacturas.Enabled = ckVentasFacturas.Checked
        PiLupaVentasClientesFac.Enabled = ckVentasFacturas.Checked
        If ckVentasFacturas.Checked = True Then
            If DTVentasFacturasD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM FacturasClientes"
                If ckFinalizadosVentas.Checked = False Then
                    _SQL = _SQL & " WHERE Situacion='F' OR Estado='C'"
                End If
                DTVentasFacturasD.Text = ObtenerFechaMenor(_SQL)
                DTVentasFacturasH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the delivery notes, run against Presupuestos with the same status filter.
    ''' </summary>
    Private Sub ckVentasPresupuestos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasPresupuestos.CheckedChanged
        DTVentasPresupuestosD.Enabled = ckVentasPresupuestos.Checked
        DTVentasPresupuestosH.Enabled = ckVentasPresupuestos.Checked
        txtVentasSeriesPresupuestos.Enabled = ckVentasPresupuestos.Checked
        PiLupaVentasSeriePre.Enabled = ckVentasPresupuestos.Checked
        txtVentasClientesPresupuestos.Enabled = ckVentasPresupuestos.Checked
        PiLupaVentasClientesPre.Enabled = ckVentasPresupuestos.Checked
        If ckVentasPresupuestos.Checked = True Then
            If DTVentasPresupuestosD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM Presupuestos"
                If ckFinalizadosVentas.Checked = False Then
                    _SQL = _SQL & " WHERE Situacion='F' OR Estado='C'"
                End If
                DTVentasPresupuestosD.Text = ObtenerFechaMenor(_SQL)
                DTVentasPresupuestosH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the delivery notes, run against Plantillas with the same status filter.
    ''' </summary>
    Private Sub ckVentasPlantillas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasPlantillas.CheckedChanged
        DTVentasPlantillasD.Enabled = ckVentasPlantillas.Checked
        DTVentasPlantillasH.Enabled = ckVentasPlantillas.Checked
        txtVentasSeriesPlantillas.Enabled = ckVentasPlantillas.Checked
        PiLupaVentasSeriePla.Enabled = ckVentasPlantillas.Checked
        txtVentasClientesPlantillas.Enabled = ckVentasPlantillas.Checked
        PiLupaVentasClientesPla.Enabled = ckVentasPlantillas.Checked
        If ckVentasPlantillas.Checked = True Then
            If DTVentasPlantillasD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM Plantillas"
                If ckFinalizadosVentas.Checked = False Then
                    _SQL = _SQL & " WHERE Situacion='F' OR Estado='C'"
                End If

                DTVentasPlantillasD.Text = ObtenerFechaMenor(_SQL)
                DTVentasPlantillasH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the delivery notes, run against Proformas with the same status filter.
    ''' </summary>
    Private Sub ckVentasProformas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasProformas.CheckedChanged
        DTVentasProformasD.Enabled = ckVentasProformas.Checked
        DTVentasProformasH.Enabled = ckVentasProformas.Checked
        txtVentasSeriesProformas.Enabled = ckVentasProformas.Checked
        PiLupaVentasSeriePro.Enabled = ckVentasProformas.Checked
        txtVentasClientesProformas.Enabled = ckVentasProformas.Checked
        PiLupaVentasClientesPro.Enabled = ckVentasProformas.Checked
        If ckVentasProformas.Checked = True Then
            If DTVentasProformasD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM Proformas"
                If ckFinalizadosVentas.Checked = False Then
                    _SQL = _SQL & " WHERE Situacion='F' OR Estado='C'"
                End If

                DTVentasProformasD.Text = ObtenerFechaMenor(_SQL)
                DTVentasProformasH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the delivery notes, but receipts use two Situacion codes, 'CO' and 'CA', in
    ''' place of 'F' when finished documents are not unlocked.
    ''' </summary>
    Private Sub ckVentasRecibos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasRecibos.CheckedChanged
        DTVentasRecibosD.Enabled = ckVentasRecibos.Checked
        DTVentasRecibosH.Enabled = ckVentasRecibos.Checked
        txtVentasSeriesRecibos.Enabled = ckVentasRecibos.Checked
        PiLupaVentasSerieRec.Enabled = ckVentasRecibos.Checked
        txtVentasClientesRecibos.Enabled = ckVentasRecibos.Checked
        PiLupaVentasClientesRec.Enabled = ckVentasRecibos.Checked
        If ckVentasRecibos.Checked = True Then
            If DTVentasRecibosD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaDocumento) FROM Recibos"
                If ckFinalizadosVentas.Checked = False Then
                    ' The three conditions are joined with OR, so a receipt with Estado 'C' counts
                    ' whatever its Situacion.
                    _SQL = _SQL & " WHERE Situacion='CO' OR Situacion='CA' OR Estado='C'"
                End If
                DTVentasRecibosD.Text = ObtenerFechaMenor(_SQL)
                DTVentasRecibosH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Statistics have no status filter, so ckFinalizadosVentas does not affect this range, and the
    ''' earliest date comes from FechaFactura rather than FechaDocumento.
    ''' </summary>
    Private Sub ckVentasEstadisticas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVentasEstadisticas.CheckedChanged
        DTVentasEstadisticasD.Enabled = ckVentasEstadisticas.Checked
        DTVentasEstadisticasH.Enabled = ckVentasEstadisticas.Checked
        txtVentasSeriesEstadisticas.Enabled = ckVentasEstadisticas.Checked
        PiLupaVentasSerieEst.Enabled = ckVentasEstadisticas.Checked
        txtVentasClientesEstadisticas.Enabled = ckVentasEstadisticas.Checked
        PiLupaVentasClientesEst.Enabled = ckVentasEstadisticas.Checked
        If ckVentasEstadisticas.Checked = True Then
            If DTVentasEstadisticasD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaFactura) FROM Estadisticas"
                DTVentasEstadisticasD.Text = ObtenerFechaMenor(_SQL)
                DTVentasEstadisticasH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the warning only when the box is ticked; unticking it is silent and asks for nothing.
    ''' </summary>
    Private Sub ckFinalizadosVentas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFinalizadosVentas.CheckedChanged
        If ckFinalizadosVentas.Checked = True Then
            Dim _MSG As String = "¡¡¡ ATENCIÓN !!!" & ControlChars.Lf & "Si activa esta opción, se eliminarán todos los documentos de ventas incluidos en los filtros establecidos, " & ControlChars.Lf & "aunque dichos documentos no estén FINALIZADOS."
            MsgBox(_MSG, MsgBoxStyle.Exclamation, "AVISO")
        End If
    End Sub

    ''' <summary>
    ''' Fills the order series filter from the distinct Serie values in PedidosClientes. GROUP BY
    ''' makes each series appear once.
    ''' </summary>
    Private Sub PiLupaVentasSeriePed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSeriePed.Click
        Dim _SQL As String = "SELECT Serie FROM PedidosClientes GROUP BY Serie"
        ' Buscadora gets the query, the name of the column to return and the connection values
        ' typed on this form, so a lookup runs against whatever server and database are selected
        ' at click time.
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        ' An empty return leaves the current filter text as it was, so cancelling the lookup keeps
        ' what the user typed.
        If _Dev <> "" Then
            txtVentasSeriesPedidos.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' The client name is read from the document table itself, so grouping by code and name lists a
    ''' client once for each distinct name stored on its orders.
    ''' </summary>
    Private Sub PiLupaVentasClientesPed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesPed.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM PedidosClientes GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesPedidos.Text = _Dev
        End If
    End Sub


    ''' <summary>
    ''' Series lookup for delivery notes, using the same Buscadora call and empty-return rule as the
    ''' order lookup.
    ''' </summary>
    Private Sub PiLupaVentasSerieAlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSerieAlb.Click
        Dim _SQL As String = "SELECT Serie FROM AlbaranCliente GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesAlbaranes.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over AlbaranCliente; the name comes from the documents, not from a client
    ''' master table.
    ''' </summary>
    Private Sub PiLupaVentasClientesAlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesAlb.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM AlbaranCliente GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesAlbaranes.Text = _Dev
        End If
    End Sub


    ''' <summary>
    ''' Series lookup for invoices, built from the distinct values in FacturasClientes.
    ''' </summary>
    Private Sub PiLupaVentasSerieFac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSerieFac.Click
        Dim _SQL As String = "SELECT Serie FROM FacturasClientes GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesFacturas.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over FacturasClientes, grouped by the code and name stored on each invoice.
    ''' </summary>
    Private Sub PiLupaVentasClientesFac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesFac.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM FacturasClientes GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesFacturas.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Series lookup for quotes, built from the distinct values in Presupuestos.
    ''' </summary>
    Private Sub PiLupaVentasSeriePre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSeriePre.Click
        Dim _SQL As String = "SELECT Serie FROM Presupuestos GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesPresupuestos.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over Presupuestos, grouped by the code and name stored on each quote.
    ''' </summary>
    Private Sub PiLupaVentasClientesPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesPre.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM Presupuestos GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesPresupuestos.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Series lookup for templates, built from the distinct values in Plantillas.
    ''' </summary>
    Private Sub PiLupaVentasSeriePla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSeriePla.Click
        Dim _SQL As String = "SELECT Serie FROM Plantillas GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesPlantillas.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over Plantillas, grouped by the code and name stored on each template.
    ''' </summary>
    Private Sub PiLupaVentasClientesPla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesPla.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM Plantillas GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesPlantillas.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Series lookup for pro formas, built from the distinct values in Proformas.
    ''' </summary>
    Private Sub PiLupaVentasSeriePro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSeriePro.Click
        Dim _SQL As String = "SELECT Serie FROM Proformas GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesProformas.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over Proformas, grouped by the code and name stored on each pro forma.
    ''' </summary>
    Private Sub PiLupaVentasClientesPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesPro.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM Proformas GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesProformas.Text = _Dev
        End If
    End Sub


    ''' <summary>
    ''' Series lookup for receipts, built from the distinct values in Recibos.
    ''' </summary>
    Private Sub PiLupaVentasSerieRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSerieRec.Click
        Dim _SQL As String = "SELECT Serie FROM Recibos GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesRecibos.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Client lookup over Recibos, grouped by the code and name stored on each receipt.
    ''' </summary>
    Private Sub PiLupaVentasClientesRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesRec.Click
        Dim _SQL As String = "SELECT CodigoDeCliente as Cliente,Nombre FROM Recibos GROUP BY CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesRecibos.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Series lookup for statistics, built from the distinct values in Estadisticas.
    ''' </summary>
    Private Sub PiLupaVentasSerieEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasSerieEst.Click
        Dim _SQL As String = "SELECT Serie FROM Estadisticas GROUP BY Serie"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasSeriesEstadisticas.Text = _Dev
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other client lookups, this one takes Nombre from the Clientes table through an
    ''' INNER JOIN. Statistics rows whose client code has no match in Clientes therefore do not
    ''' appear in the list.
    ''' </summary>
    Private Sub PiLupaVentasClientesEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVentasClientesEst.Click
        Dim _SQL As String = "SELECT Estadisticas.CodigoDeCliente as Cliente,Nombre FROM Estadisticas INNER JOIN"
        _SQL = _SQL & " Clientes ON Estadisticas.CodigoDeCliente=Clientes.CodigoDeCliente "
        _SQL = _SQL & " GROUP BY Estadisticas.CodigoDeCliente,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Cliente", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVentasClientesEstadisticas.Text = _Dev
        End If
    End Sub


    ''' <summary>
    ''' Ticking asks for confirmation, with No as the default button. On Yes, it unchecks
    ''' ckMovAlmacen, whose handler runs straight away and disables the shared controls; the
    ''' assignments further down then enable them again, because this box is now ticked.
    ''' </summary>
    Private Sub ckMovAlmEliminar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMovAlmEliminar.CheckedChanged
        If ckMovAlmEliminar.Checked = True Then

            If MsgBox("¡ATENCION! La eliminación de movimientos de almacén alterará de manera IRREVERSIBLE el stock de los artículos implicados, " & ControlChars.Lf & "¿Está seguro de que desea continuar?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "AVISO") = MsgBoxResult.Yes Then
                If ckMovAlmacen.Checked = True Then
                    ckMovAlmacen.Checked = False
                End If
            Else
                ' Setting Checked to False here runs this handler again with the box unticked.
                ' That inner run skips the dialog and disables the shared controls before control
                ' returns here.
                ckMovAlmEliminar.Checked = False
                ' If the other warehouse box is still ticked, the shared controls must stay usable
                ' for it, so they are restored and the method exits before the assignments below
                ' disable them again.
                If ckMovAlmacen.Checked = True Then
                    ' The date and store controls are shared with ckMovAlmacen. They are turned back
                    ' on for that box before leaving, instead of running the disabling code below.
                    DTMovAlmacenD.Enabled = True
                    DTMovAlmacenH.Enabled = True
                    txtMovAlmacen.Enabled = True
                    PiLupaMovAlmacen.Enabled = True
                    Exit Sub
                End If
            End If

        End If
        ' Reached when the box is unticked directly, when the deletion is confirmed, or when it is
        ' declined while ckMovAlmacen is unticked. In the last case the controls end up disabled.
        DTMovAlmacenD.Enabled = ckMovAlmEliminar.Checked
        DTMovAlmacenH.Enabled = ckMovAlmEliminar.Checked
        txtMovAlmacen.Enabled = ckMovAlmEliminar.Checked
        PiLupaMovAlmacen.Enabled = ckMovAlmEliminar.Checked
        If ckMovAlmEliminar.Checked = True Then
            ' Both warehouse boxes fill the same date pair from the same query, so a range filled
            ' by one is kept when the user switches to the other.
            If DTMovAlmacenD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaMovimiento) FROM MovimientosAlmacen"
                DTMovAlmacenD.Text = ObtenerFechaMenor(_SQL)
                DTMovAlmacenH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ticking this box while the deletion box is ticked unticks that box. Its handler runs with
    ''' Checked False, so it shows no dialog and disables the shared controls, and the lines below
    ''' enable them again for this box.
    ''' </summary>
    Private Sub ckMovAlmacen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMovAlmacen.CheckedChanged
        ' When the deletion box unticks this one, this handler runs with Checked False, so the
        ' condition fails and it does not write back to the deletion box.
        If ckMovAlmacen.Checked = True AndAlso ckMovAlmEliminar.Checked = True Then
            ckMovAlmEliminar.Checked = False
        End If
        DTMovAlmacenD.Enabled = ckMovAlmacen.Checked
        DTMovAlmacenH.Enabled = ckMovAlmacen.Checked
        txtMovAlmacen.Enabled = ckMovAlmacen.Checked
        PiLupaMovAlmacen.Enabled = ckMovAlmacen.Checked
        If ckMovAlmacen.Checked = True Then
            If DTMovAlmacenD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(FechaMovimiento) FROM MovimientosAlmacen"
                DTMovAlmacenD.Text = ObtenerFechaMenor(_SQL)
                DTMovAlmacenH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Client movements follow the sales pattern without a status filter; the earliest date comes
    ''' from the Fecha column of MovimientosCliente.
    ''' </summary>
    Private Sub ckMovClientes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMovClientes.CheckedChanged
        DTMovClientesD.Enabled = ckMovClientes.Checked
        DTMovClientesH.Enabled = ckMovClientes.Checked
        txtMovCliente.Enabled = ckMovClientes.Checked
        PiLupaMovCliente.Enabled = ckMovClientes.Checked
        If ckMovClientes.Checked = True Then
            If DTMovClientesD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(Fecha) FROM MovimientosCliente"
                DTMovClientesD.Text = ObtenerFechaMenor(_SQL)
                DTMovClientesH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supplier movements work the same way over MovimientosProveedor, with no status filter.
    ''' </summary>
    Private Sub ckMovProveedores_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMovProveedores.CheckedChanged
        DTMovProveedoresD.Enabled = ckMovProveedores.Checked
        DTMovProveedoresH.Enabled = ckMovProveedores.Checked
        txtMovProveedor.Enabled = ckMovProveedores.Checked
        PiLupaMovProveedor.Enabled = ckMovProveedores.Checked
        If ckMovProveedores.Checked = True Then
            If DTMovProveedoresD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(Fecha) FROM MovimientosProveedor"
                DTMovProveedoresD.Text = ObtenerFechaMenor(_SQL)
                DTMovProveedoresH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bank movements work the same way over MovimientosBanco, with no status filter.
    ''' </summary>
    Private Sub ckMovBancos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMovBancos.CheckedChanged
        DTMovBancosD.Enabled = ckMovBancos.Checked
        DTMovBancosH.Enabled = ckMovBancos.Checked
        txtMovBanco.Enabled = ckMovBancos.Checked
        PiLupaMovBanco.Enabled = ckMovBancos.Checked
        If ckMovBancos.Checked = True Then
            If DTMovBancosD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(Fecha) FROM MovimientosBanco"
                DTMovBancosD.Text = ObtenerFechaMenor(_SQL)
                DTMovBancosH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists only warehouses that have movements and also exist in Almacenes, because of the INNER
    ''' JOIN, and returns the Almacen column.
    ''' </summary>
    Private Sub PiLupaMovAlmacen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaMovAlmacen.Click
        Dim _SQL As String = "SELECT Almacen ,NombreDelAlmacen as Nombre FROM MovimientosAlmacen INNER JOIN Almacenes ON "
        _SQL = _SQL & "MovimientosAlmacen.Almacen=Almacenes.CodigoDeAlmacen GROUP BY Almacen ,NombreDelAlmacen"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Almacen", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtMovAlmacen.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' The code column is renamed Codigo, and Buscadora is asked to return that name rather than
    ''' the original column name.
    ''' </summary>
    Private Sub PiLupaMovCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaMovCliente.Click
        Dim _SQL As String = "SELECT CodigoCliente as Codigo ,Nombre FROM MovimientosCliente INNER JOIN Clientes ON "
        _SQL = _SQL & "MovimientosCliente.CodigoCliente=Clientes.CodigoDeCliente GROUP BY CodigoCliente ,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Codigo", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtMovCliente.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Lists suppliers that have movements and also exist in Proveedores, and returns the Proveedor
    ''' alias.
    ''' </summary>
    Private Sub PiLupaMovProveedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaMovProveedor.Click
        Dim _SQL As String = "SELECT CodigoProveedor as Proveedor,Nombre FROM MovimientosProveedor INNER JOIN Proveedores ON "
        _SQL = _SQL & "MovimientosProveedor.CodigoProveedor=Proveedores.CodigoDeProveedor GROUP BY CodigoProveedor,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtMovProveedor.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' CodigoDeBanco exists in both tables, so it is qualified with Bancos in the SELECT and the
    ''' GROUP BY to avoid an ambiguous column.
    ''' </summary>
    Private Sub PiLupaMovBanco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaMovBanco.Click
        Dim _SQL As String = "SELECT Bancos.CodigoDeBanco as Codigo,Nombre FROM MovimientosBanco INNER JOIN Bancos ON "
        _SQL = _SQL & "MovimientosBanco.CodigoDeBanco=Bancos.CodigoDeBanco GROUP BY Bancos.CodigoDeBanco ,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Codigo", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtMovBanco.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' The control tape has two filter pairs, shop and till, and takes its earliest date from
    ''' TpvCintaDeControlCajas without a status filter.
    ''' </summary>
    Private Sub ckVariosCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVariosCC.CheckedChanged
        CCDiarioD.Enabled = ckVariosCC.Checked
        CCDiarioH.Enabled = ckVariosCC.Checked
        txtVariosTiendaCC.Enabled = ckVariosCC.Checked
        PiLupaVariosTiendaCC.Enabled = ckVariosCC.Checked
        txtVariosCajaCC.Enabled = ckVariosCC.Checked
        PiLupaVariosCajaCC.Enabled = ckVariosCC.Checked
        If ckVariosCC.Checked = True Then
            If CCDiarioD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(Fecha) FROM TpvCintaDeControlCajas"
                CCDiarioD.Text = ObtenerFechaMenor(_SQL)
                CCDiarioH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cash diary uses its own shop and till boxes, separate from the control-tape ones, and
    ''' takes its earliest date from DiarioCaja.
    ''' </summary>
    Private Sub ckVariosDiario_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVariosDiario.CheckedChanged
        DTDiarioD.Enabled = ckVariosDiario.Checked
        DTDiarioH.Enabled = ckVariosDiario.Checked
        txtVariosTienda.Enabled = ckVariosDiario.Checked
        PiLupaVariosTienda.Enabled = ckVariosDiario.Checked
        txtVariosCaja.Enabled = ckVariosDiario.Checked
        PiLupaVariosCaja.Enabled = ckVariosDiario.Checked
        If ckVariosDiario.Checked = True Then
            If DTDiarioD.Text = DateTime.Now.ToShortDateString Then
                Dim _SQL As String = "SELECT MIN(Fecha) FROM DiarioCaja"
                DTDiarioD.Text = ObtenerFechaMenor(_SQL)
                DTDiarioH.Text = DateTime.Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' The article options are grouped in one container, so a single Enabled switch on GB turns all
    ''' of its child controls on or off together.
    ''' </summary>
    Private Sub ckVariosArticulos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckVariosArticulos.CheckedChanged

        GB.Enabled = ckVariosArticulos.Checked
    End Sub

    ''' <summary>
    ''' Lists shops that appear in DiarioCaja and also exist in Tiendas, and returns the Tienda
    ''' alias.
    ''' </summary>
    Private Sub PiLupaVariosTienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVariosTienda.Click
        Dim _SQL As String = "SELECT NumeroDeTienda as Tienda,Nombre FROM DiarioCaja INNER JOIN Tiendas ON "
        _SQL = _SQL & "DiarioCaja.Tienda=Tiendas.NumeroDeTienda GROUP BY NumeroDeTienda,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Tienda", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVariosTienda.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Tills are grouped by shop as well, so the same till number in two shops is listed twice,
    ''' once under each shop.
    ''' </summary>
    Private Sub PiLupaVariosCaja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVariosCaja.Click
        Dim _SQL As String = "SELECT NumeroDeTienda as Tienda ,NumeroDeCaja as Caja,NombreCaja as Nombre FROM DiarioCaja INNER JOIN Cajas ON "
        _SQL = _SQL & "DiarioCaja.Caja=Cajas.NumeroDeCaja "
        ' When a shop filter is already entered, only tills from those shops are offered. An empty
        ' shop box lists tills from every shop.
        If txtVariosTienda.Text <> "" Then
            ' The typed text is rebuilt into quoted literals before it goes into the IN list. For
            ' example, a shop box holding 1, 2 produces IN ('1','2').
            _SQL = _SQL & " WHERE NumeroDeTienda IN (" & ListaLiteralesSQL(txtVariosTienda.Text) & ")"
        End If
        ' GROUP BY is added after the optional WHERE, as SQL requires.
        _SQL = _SQL & " GROUP BY NumeroDeCaja,NombreCaja,NumeroDeTienda"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Caja", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVariosCaja.Text = _Dev
        End If
    End Sub

    ''' <summary>
    ''' Turns comma-separated text into a list of SQL string literals, one per item, whether or not
    ''' the user quoted them. For example, A, 'B''C', D'E becomes 'A','B''C','D''E'. Empty items are
    ''' kept, so 1,,2 gives '1','','2'.
    ''' </summary>
    Private Function ListaLiteralesSQL(ByVal valores As String) As String
        Dim _Partes As New System.Collections.Generic.List(Of String)
        ' The split is on every comma, so a comma typed inside a quoted value still divides it
        ' into two items.
        For Each _Valor As String In valores.Split(","c)
            Dim _V As String = _Valor.Trim()
            ' A value already wrapped in single quotes is unwrapped and its doubled quotes are
            ' reduced to one. Re-quoting below then gives the same literal instead of quoting it
            ' twice. A lone quote character is too short to unwrap and is treated as plain text.
            If _V.Length >= 2 AndAlso _V.StartsWith("'") AndAlso _V.EndsWith("'") Then
                _V = _V.Substring(1, _V.Length - 2).Replace("''", "'")
            End If
            ' Each quote in the value is doubled before it is wrapped, so the item stays one
            ' literal. For example, O'Neil becomes 'O''Neil'.
            _Partes.Add("'" & _V.Replace("'", "''") & "'")
        Next
        Return String.Join(",", _Partes)
    End Function

    ''' <summary>
    ''' Shop lookup for the control tape; NumeroDeTienda exists in both joined tables, so it is
    ''' qualified in the SELECT and the GROUP BY.
    ''' </summary>
    Private Sub PiLupaVariosTiendaCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVariosTiendaCC.Click
        Dim _SQL As String = "SELECT TpvCintaDeControlCajas.NumeroDeTienda as Tienda,Nombre FROM TpvCintaDeControlCajas INNER JOIN Tiendas ON "
        _SQL = _SQL & "TpvCintaDeControlCajas.NumeroDeTienda=Tiendas.NumeroDeTienda GROUP BY TpvCintaDeControlCajas.NumeroDeTienda,Nombre"
        Dim _Dev As String = Aplicacion.Buscadora(_SQL, "Tienda", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, True, "", "")
        If _Dev <> "" Then
            txtVariosTiendaCC.Text = _Dev
        End If
    End Sub

#End Region

End Class
