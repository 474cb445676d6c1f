' Charges a split bill and prints its ticket. CobrarVenta first voids an already printed document
' for the sale if there is no invoiced-ticket identification, checks the temporary table, and
' builds a new Venta from MesasACobrar; it then hands control to ProcesoDeCobroImpresion. That
' method validates the sale, opens the cash drawer, stamps, numbers, saves and prints the header.
' Then, inside one database transaction, it rechecks the ticket number, writes the cash journal,
' stock movements and statistics, releases the sale and deletes the parked sale before committing.
' The blnSQLCompac flag picks which of the two transaction fields is used, and the same flag later
' picks the one committed or rolled back.
Imports CynoRex.Helpers
Imports CynoRex.Helpers.VGSQL
Imports CynoRex.TPV.Net.Parametros.Impresion.Ticket
Imports CynoRex.TPV.Net.Parametros.General.Paths
Imports CynoRex.TPV.Net.Parametros.General.Configuracion
Imports CynoRex.Win.Controls.ControlesAyuda.AyudasComunes

Partial Public Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region


    ''' <summary>
    ''' Returns True only when the charge completes; every early exit and any exception yields
    ''' False.
    ''' </summary>
    Private Function ProcesoDeCobroImpresion() As Boolean

        Dim strSQL As String
        Dim dtNumeroTicket As DataTable = Nothing


        Try

            'Comprobamos que la venta este contenga algo
            If Aplicacion.Venta.TotalLineas <= 0 Then
                ' An empty sale is rejected before the drawer opens or anything is written.
                Beep()
                Return False
            End If

            ' The return value is preset here, so later Return False statements and the Catch
            ' block are what turn it False.
            ProcesoDeCobroImpresion = True

            'OJO aqui intento abrir el cajon y si hay algun problema salgo sin hacer el cobro
            If Not Aplicacion.ProcesoAperturaDeCajon("CobrosCuentasSeparadas") Then
                ' A drawer failure aborts before the header is touched, so nothing is charged.
                Return False
            End If

            'Antes de seguir meto la mesa temporal nuevamente en la base de datos
            If Not ExisteCabecera("ProcesoDeCobroImpresion") Then
                Return False
            End If

            ' The operation date is filled only when missing, so a header that already has one
            ' keeps it.
            If Venta.Cabecera.Rows(0).Item("FechaOperacion") Is DBNull.Value Then
                Venta.Cabecera.Rows(0).Item("FechaOperacion") = Aplicacion.ObtenerFecha(True)
            End If

            'Recalculamos todos los totales

            Aplicacion.Venta.CalculaTotales()
            'Actualizamos el cambio que le damos al cliente
            ActualizaCambio()

            'Cargamos los importes pagados en la tabla de cabeceraligada para grabarlos mas tarde en la BBDD
            'OJO ESTO DE COMPONER LA FORMA DE PAGO LO UTILIZA FINANCIERAS Y AHORA HACEMOS EL PAGO POR DEFECTO EN CONTADO
            CargaImportesPago()

            With Venta.Cabecera
                If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Pulsador Cobrar")

                ' The header is marked as a ticket and given a new tape position on every charge,
                ' before numbering.
                .Rows(0).Item("TipoDeDocumento") = "TK"
                .Rows(0).Item("FormatoDocumento") = Parametros.Impresion.Ticket.strFormatoDocumento
                .Rows(0).Item("PosicionCinta") = Helpers.DAL.Rutinas.NuevaPosicionCinta

                'Identificacion del Ticket facturado
                If sIdentificacionTicketFacturado <> "" Then Venta.sIdentificacionTicketFacturado = sIdentificacionTicketFacturado

                ' A number is requested only for an unnumbered header; otherwise dtNumeroTicket
                ' stays Nothing, and the recheck after the transaction starts is skipped.
                If .Rows(0).Item("NumeroDeDocumento") = 0 Then
                    dtNumeroTicket = Helpers.DAL.Rutinas.NuevoNumeroDeTicket(.Rows(0).Item("SerieDocumento"), False, Nothing)
                    .Rows(0).Item("NumeroDeDocumento") = dtNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                End If

                'Guardamos los datos de la Cabecera
                Venta.GuardaCabecera()

                If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Antes de imprimir la venta")

                ' Printing happens before the transaction begins, so a later rollback cannot undo
                ' a printed ticket.
                frmVentas.BaseImprimirTicket(Parametros.Impresion.Ticket.blnImprimirTicket, False, False, False)

            End With

            ' 27/01/12
            '****************************************************
            'Inicia Una Transaccion Para el cobro de la venta
            '****************************************************

            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Inicio Transaccion Cobro")

            If blnSQLCompac Then
                ' This field must be set before the Commit and Rollback calls below, which use the
                ' same flag to choose it.
                TransactionCobrarCOMPACT = VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGCnn.BeginTransaction
            End If


            ' Inside the transaction, a second number is requested as a control. If it is not
            ' greater than the number reserved earlier, a fresh number replaces it. For example,
            ' reserved 120 and control 120 leads to a new request, and its result is written to
            ' the header, the Cajas row and the ini file.
            If Not dtNumeroTicket Is Nothing AndAlso dtNumeroTicket.Rows.Count > 0 Then

                Dim dtNumeroTicketControl As DataTable = Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0).Item("SerieDocumento"), False, Nothing)

                If dtNumeroTicketControl.Rows(0).Item("NumeroDeTicketCliente") <= dtNumeroTicket.Rows(0).Item("NumeroDeTicketCliente") Then
                    dtNumeroTicket = Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0).Item("SerieDocumento"), False, Nothing)
                    Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") = dtNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                    VGSQL.ExecuteSQL("UPDATE Cajas SET NumeroDeTicketCliente=" & dtNumeroTicket.Rows(0).Item("NumeroDeTicketCliente") & " WHERE NumeroDeTienda=" & dtNumeroTicket.Rows(0).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dtNumeroTicket.Rows(0).Item("NumeroDeCaja"), False, True)
                    ' The ini key combines store and till, so store 1 and till 2 give
                    ' "TicketT1C2".
                    Aplicacion.oIniIO.WriteString(Aplicacion.strNombreBaseDatos, "TicketT" & intNumeroDeTienda & "C" & intNumeroDeCaja, dtNumeroTicket.Rows(0).Item("NumeroDeTicketCliente"))
                End If

            End If

            'Actualizamos el campo NumeroDeDocumento porque haya cambiado
            Venta.GuardaCabecera()

            'Actualizamos el diario de Caja
            frmVentas.ActualizaDiarioDeCaja(False, Nothing, Nothing)

            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       " & "Grabado Diario de Caja")

            frmVentas.ActualizaMovimientosAlmacen(False)
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       " & "Grabados Mov. Almacen")

            'Actualizamos las Estadisticas de Ventas
            frmVentas.ActualizaEstadisticasVentas()
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       " & "Grabadas Est. Ventas")

            'Grabamos por ultimo la cabecera para marcarla como procesada
            Venta.GuardaCabecera()

            'Liberamos la venta para que pueda ser cogida por la siguiente mesa
            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("16 - Liberar venta")
            ' The sale is released before the parked rows are deleted, still inside the
            ' transaction.
            Aplicacion.Venta.Libera()

            'Eliminamos la Venta En Reposo
            strSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2}  AND SeccionId='{3}'"
            ' Only the section text has its single quotes doubled; the store, table and till
            ' values are inserted as they are.
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Venta.Cabecera.Rows(0).Item("Mesa"), intNumeroDeCaja, Replace(CStr(Seccion), "'", "''"))
            VGSQL.ExecuteSQL(strSQL, False, True)

            ' Parked lines are deleted before their parked header.
            strSQL = "DELETE FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1}  AND NumeroDeCaja={2}  AND SeccionId='{3}'"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Venta.Cabecera.Rows(0).Item("Mesa"), intNumeroDeCaja, Replace(CStr(Seccion), "'", "''"))
            VGSQL.ExecuteSQL(strSQL, False, True)

            'Cierra la Transaccion
            If blnSQLCompac Then
                ' The commit happens only after the journal, stock, statistics and deletions have
                ' all run without throwing.
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If

            ' The audit record is written after the commit. It combines the document number,
            ' series, current year and table with the sale total.
            Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True).ToUpper, Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "-" & Venta.Cabecera.Rows(0).Item("SerieDocumento") & "/" & Now.Year.ToString & " " & CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True).ToUpper & " " & Venta.Cabecera.Rows(0).Item("Mesa"), CadenaTraducidaT("Generico", "Importe", False) & ": " & Venta.ImporteTotalVenta, CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True) & "/" & CadenaTraducidaT("Generico", "SepararCuentas", False))

        Catch ex As Exception

            ProcesoDeCobroImpresion = False
            ' The rollback has its own Try, so a rollback failure is swallowed and the original
            ' error is still logged and reported.
            Try
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
            Catch exRb As Exception
            End Try
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Error cobrando" + ex.Message)
            ' The error is reported with the current table and Informacion severity, and the
            ' method then returns False.
            Aplicacion.ErrorHandler("Error ProcesoDeCobroImpresion Venta: " & MiMesaActual & " ->" & ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the new sale is charged; any failure returns False.
    ''' </summary>
    Private Function CobrarVenta() As Boolean
        CobrarVenta = True

        Try
            Dim iValor As Integer
            ' iValor is 1 only when a header row exists and already carries a nonzero document
            ' number.
            If Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows.Count > 0 AndAlso Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") <> 0 Then
                iValor = 1
            Else
                iValor = 0
            End If


            ' The Integer iValor is converted to Boolean here. The printed document is voided only
            ' for a numbered, printed header with no invoiced-ticket identification.
            If iValor AndAlso Venta.Cabecera.Rows(0).Item("DocumentoImpreso") AndAlso sIdentificacionTicketFacturado = "" Then
                Helpers.DAL.Rutinas.AnularDocumentoFacturado(Venta.Cabecera.Rows(0).Item("TipoDeDocumento"), Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), Venta.Cabecera.Rows(0).Item("SerieDocumento"))
                ' Resetting the number to zero makes ProcesoDeCobroImpresion request a new ticket
                ' number for this charge.
                Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") = 0
                Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = False
                'Grabamos por ultimo la cabecera para marcarla como procesada
                Venta.GuardaCabecera()
            End If

            ' Without the temporary table, no new sale is built and nothing is charged.
            If Not ExisteMesaTemporal() Then
                Return False
            End If

            'Creamos una nueva venta Nueva y las relacionamos con esta
            Aplicacion.Venta = New Venta(MesasACobrar)

            ' ProcesoDeCobroImpresion handles its own exceptions, so this Catch only sees failures
            ' from the steps before it.
            Return ProcesoDeCobroImpresion()

        Catch ex As Exception

            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(strDirectorioLog, CStr(Now) + "   " + "Error SepararCuentas - CobrarVenta " & ex.Message)
            ' Unlike the inner method, this failure is stored through GuardarError together with
            ' its stack trace.
            Aplicacion.GuardarError("Error SepararCuentas - CobrarVenta: " & MesasACobrar & " ->" & ex.Message, ex.StackTrace.ToString)
            CobrarVenta = False
        End Try

    End Function


End Class
