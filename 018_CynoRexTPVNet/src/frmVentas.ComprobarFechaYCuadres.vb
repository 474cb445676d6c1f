' Checks and repairs consistency around a point-of-sale sale. Before sales are entered, it
' compares the system date with the last ticket or invoice in the cash journal. After a sale, it
' balances the per-tax rows against the sale total and reconciles the journal's net amount with
' the statistics rows, writing any small difference into a VAT amount. It also reloads an earlier
' document from statistics into an empty sale, and when the form closes it clears the customer
' display, ends remote sessions and runs the shutdown actions. All of this works through the
' shared Venta tables, Parametros settings and VGSQL queries, and errors are mostly logged or
' swallowed rather than raised.
Imports CynoRex.TPV.Net.Forms
Imports CynoRex.TPV.Net.Venta
Imports CynoRex.TPV.Net.Mesa
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones de Variables "


#End Region


#Region " Comprobar la fecha de entrada "
    ''' <summary>
    ''' Returns False only when the date falls outside the window and the user answers No. When
    ''' there is no previous ticket or invoice, or the date is inside the window, it returns True
    ''' without asking.
    ''' </summary>
    Private Function ComprobarFechaCorrecta() As Boolean
        '' Esta funcion se llama al entrar directamente en ventas 
        '' y comprueba que la fecha del sistema operativo sea
        '' más o menos la misma que la de la venta anterior
        '' Si no es así por mucho tiempo, no permite entrar en la tpv
        Dim bRes As Boolean = True
        Dim sSQL As String
        Dim dttVentaAnterior As DataTable
        ' The two statements differ only in TOP 1 versus TOP (1), and the compact-database flag
        ' chooses between them.
        If Aplicacion.blnSQLCompac = False Then
            ' Selects the latest TK or FC journal entry for this store, taken as the one with the
            ' highest Posicion.
            sSQL = "SELECT TOP 1 * FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND Tienda=" & _
                  Aplicacion.intNumeroDeTienda & " ORDER BY Posicion DESC"
        Else
            sSQL = "SELECT TOP (1) * FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND Tienda=" & _
                  Aplicacion.intNumeroDeTienda & " ORDER BY Posicion DESC"
        End If

        dttVentaAnterior = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        ' A failed query, or a store with no sales yet, skips the check and leaves bRes True.
        If Not dttVentaAnterior Is Nothing AndAlso Not dttVentaAnterior.Rows.Count = 0 Then

            Dim dFechaAnterior As DateTime = CType(dttVentaAnterior.Rows(0)("Fecha"), DateTime)

            ' Only dates are compared, without time. Example: a last sale on the 10th with a
            ' setting of 3 days accepts any date from the 7th to the 13th inclusive, while the
            ' 14th triggers the question.
            If Now.ToShortDateString <= DateAdd(DateInterval.Day, _
                                                Parametros.Especiales.Venta.intAvisoDiasFechaIncorrecta, _
                                                CDate(dFechaAnterior.ToShortDateString)) _
                                                AndAlso _
               Now.ToShortDateString >= DateAdd(DateInterval.Day, _
                                                Parametros.Especiales.Venta.intAvisoDiasFechaIncorrecta * -1, _
                                                CDate(dFechaAnterior.ToShortDateString)) Then
                'No pasa nada

            Else
                Dim res As DialogResult
                Dim sMsgFechaIncorrecta As String = Aplicacion.CadenaTraducida("Generico", "msg_FechaIncorrecta", False)
                ' The translated text receives today's date as placeholder {0}.
                sMsgFechaIncorrecta = String.Format(sMsgFechaIncorrecta, Now.ToShortDateString)
                res = XtraMessageBox.Show(sMsgFechaIncorrecta, _
                                          Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                          MessageBoxButtons.YesNo, _
                                          MessageBoxIcon.Question)

                ' Answering No blocks entry and opens the Windows date and time control panel so
                ' the clock can be corrected; any failure to open it is ignored.
                If res = Windows.Forms.DialogResult.No Then
                    bRes = False

                    Try
                        TelviZa.Win.Helpers.Shell.Shell("Rundll32.exe Shell32.dll,Control_RunDLL TimeDate.cpl", AppWinStyle.NormalFocus)
                    Catch ex As Exception

                    End Try


                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Acceso", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Fecha", False).ToUpper & " WRONG", Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower, Now.ToShortDateString, "M")

                Else
                    ' Answering Yes keeps bRes True and only records in the audit, with a NO
                    ' prefix, that the date was not changed.
                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria("NO " & Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Fecha", False).ToUpper & " WRONG", Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower, Now.ToShortDateString, "M")
                End If
            End If
        End If

        Return bRes
    End Function
#End Region


#Region " Comprobar si los importes de los impuestos cuadran con el importe total "
    ''' <summary>
    ''' Makes the tax rows add up to dImporteTotal by moving the whole difference into
    ''' ImporteImpuestos of one row, while the sum compared is that of ImporteVenta. Example: a
    ''' total of 50.00 against an ImporteVenta sum of 49.97 adds 0.03 to the chosen row's
    ''' ImporteImpuestos. Any exception is swallowed.
    ''' </summary>
    Private Shared Sub ComprobarCuadresIvas(ByVal dImporteTotal As Double)

        Try
            Dim dSumaImporteImpuestos As Double = Venta.Impuestos.Compute("SUM(ImporteVenta)", "")
            Dim i As Int32 = -1
            For j As Int32 = 0 To Venta.Impuestos.Rows.Count - 1
                ' Points i at the last row of the first run of rows whose tax is not zero; that
                ' row takes the whole rounding difference. With no such row nothing is corrected.
                If Venta.Impuestos.Rows(j)("ImporteImpuestos") <> 0 Then
                    i = j
                ElseIf i >= 0 Then
                    Exit For
                End If
            Next
            ' When no row carries tax, there is nothing to adjust.
            If i < 0 Then Exit Sub

            '' comparar si tenemos que corregir el total
            If dSumaImporteImpuestos < dImporteTotal Then
                With Venta.Impuestos.Rows(i)
                    .Item("ImporteImpuestos") += (dImporteTotal - dSumaImporteImpuestos)
                End With

            ElseIf dSumaImporteImpuestos > dImporteTotal AndAlso dSumaImporteImpuestos - dImporteTotal > 0 Then
                With Venta.Impuestos.Rows(i)
                    .Item("ImporteImpuestos") -= (dSumaImporteImpuestos - dImporteTotal)
                End With

            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Comprobar que los importes cuadran entre Diario y Estadsitica "
    ''' <summary>
    ''' Compares what the cash journal recorded for the current document with what Estadisticas
    ''' stored for it. When the two differ slightly, it moves the difference into one statistics
    ''' row's ImporteIva so both sides agree. Any error is only written to the log directory.
    ''' </summary>
    Private Sub ComprobarCuadresDiarioEstadistica()

        Try

            Dim sSQL As String
            ' Selects journal rows for this document plus the CA and PV concepts on the same day;
            ' style 103 reads the date as day/month/year.
            sSQL = "SELECT * FROM DiarioCaja " & _
                "WHERE Ticket={0} AND Tienda={1} AND Caja={2} AND Serie='{3}' and (ConceptoId='{4}' Or ConceptoId='CA' Or ConceptoId='PV') " & _
                "and  Fecha =CONVERT(Datetime,'{5}',103)"
            sSQL = String.Format(sSQL, Venta.Cabecera.Rows(0)("NumeroDeDocumento"), Venta.Cabecera.Rows(0)("NumeroDeTienda"), _
                                 Venta.Cabecera.Rows(0)("NumeroDeCaja"), _
                                 Venta.Cabecera.Rows(0)("SerieDocumento"), Venta.Cabecera.Rows(0)("TipoDeDocumento"), _
                                 Venta.Cabecera.Rows(0)("FechaOperacion"))

            ' While vouchers are being cancelled, received-voucher payments are left out of the
            ' journal total.
            If Venta.CancelandoValesPagos Then
                sSQL &= " AND FormaDePago<>'" & Parametros.FormasDePago.Configuracion.strCodigoValeRecibido & "'"
            End If
            Dim dttDiario As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, False)

            ' Statistics rows are matched by number, store, till, series, type and year only, not
            ' by the exact date.
            sSQL = "SELECT * FROM Estadisticas " & _
                   "WHERE NumeroDeFactura={0} AND NumeroDeTienda={1} AND NumeroDeCaja={2} AND Serie='{3}' and TipoDocumento='{4}' and DATEPART(year,FechaFactura)={5}"
            sSQL = String.Format(sSQL, Venta.Cabecera.Rows(0)("NumeroDeDocumento"), Venta.Cabecera.Rows(0)("NumeroDeTienda"), _
                                 Venta.Cabecera.Rows(0)("NumeroDeCaja"), _
                                 Venta.Cabecera.Rows(0)("SerieDocumento"), Venta.Cabecera.Rows(0)("TipoDeDocumento"), _
                                 Year(Venta.Cabecera.Rows(0)("FechaOperacion")))

            Dim dttEstadistica As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, False)

            ' Compute returns DBNull when no row matches, so each sum falls back to 0. The net is
            ' charges (excluding DAC) minus payments, rounded to the company's amount decimals.
            Dim dCobros As Double = IIf(dttDiario.Compute("SUM(Importe)", "CobroOPago='C' AND ConceptoID<>'DAC'") Is System.DBNull.Value, 0, dttDiario.Compute("SUM(Importe)", "CobroOPago='C' AND ConceptoID<>'DAC'"))
            Dim dPagos As Double = IIf(dttDiario.Compute("SUM(Importe)", "CobroOPago='P'") Is System.DBNull.Value, 0, dttDiario.Compute("SUM(Importe)", "CobroOPago='P'"))
            Dim dImporteTotalDia As Double = Math.Round(dCobros - dPagos, Parametros.General.Empresa.intDecimalesImporte)

            Dim dImporteFactura As Double = IIf(dttEstadistica.Compute("SUM(ImporteFactura)", "") Is System.DBNull.Value, 0, dttEstadistica.Compute("SUM(ImporteFactura)", ""))
            Dim dImporteIva As Double = IIf(dttEstadistica.Compute("SUM(ImporteIva)", "") Is System.DBNull.Value, 0, dttEstadistica.Compute("SUM(ImporteIva)", ""))
            Dim dImporteRecargoDE As Double = IIf(dttEstadistica.Compute("SUM(ImporteRecargoEquivalencia)", "") Is System.DBNull.Value, 0, dttEstadistica.Compute("SUM(ImporteRecargoEquivalencia)", ""))
            ' The statistics total is base plus VAT plus equivalence surcharge, rounded the same
            ' way.
            Dim dImporteTotalEstadistica As Double = Math.Round(dImporteFactura + dImporteIva + dImporteRecargoDE, Parametros.General.Empresa.intDecimalesImporte)

            ' Without families configured for zero amounts, any difference is handled. With them,
            ' only differences up to 0.2 are handled, so larger ones are left alone and the 0.5
            ' branch below cannot be reached.
            If (dImporteTotalDia <> dImporteTotalEstadistica AndAlso Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length = 0) _
               OrElse (Math.Abs(dImporteTotalDia - dImporteTotalEstadistica) <= 0.2 AndAlso Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0) Then

                ' Differences above 0.1 are logged but still corrected.
                If Math.Abs(dImporteTotalDia - dImporteTotalEstadistica) > 0.1 Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   " & "Ticket " & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & _
                                      "       Descuadre de importes; Diario= " & dImporteTotalDia & _
                                      "  Estadisticas: " & dImporteTotalEstadistica)
                End If
                If Math.Abs(dImporteTotalDia - dImporteTotalEstadistica) > 0.5 Then
                    ' Above 0.5 nothing is corrected. For VAT-exempt customers, tariffs without
                    ' VAT included, or customers with surcharge, the difference is left silently;
                    ' otherwise it is logged and shown to the user.
                    If Venta.Cliente.Rows(0)("ExentoDeIva") _
                        OrElse Not Venta.TipoDeTarifa.Rows(0)("IvaIncluido") _
                            OrElse Venta.Cliente.Rows(0)("RecargoEnElIva") Then Exit Sub
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   " & "Ticket " & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & _
                                                   "       Descuadre de importes superior al permitido")
                    Aplicacion.ErrorHandler("Se ha detectado un descuadre en el cobro, por favor, compruebe sus ventas y que no existan tickets repetidos.", Aplicacion.SeveridadError.Informacion)
                    Exit Sub
                End If

                '' ajuste de decimales mal redondeados desde la venta
                Dim dResultadoConDecimales As Double
                ' Starts at the last statistics row and walks back to the last one whose
                ' ImporteIva, read from the database with NULL as 0, is non-zero. If all of them
                ' are zero, row 0 is used.
                Dim i As Int32 = dttEstadistica.Rows.Count - 1
                dResultadoConDecimales = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN ImporteIva IS NULL THEN 0 ELSE ImporteIva END FROM Estadisticas WHERE Posicion=" & dttEstadistica.Rows(i)("Posicion"), True)

                While dResultadoConDecimales = 0 AndAlso i > 0
                    i -= 1
                    dResultadoConDecimales = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN ImporteIva IS NULL THEN 0 ELSE ImporteIva END FROM Estadisticas WHERE Posicion=" & dttEstadistica.Rows(i)("Posicion"), True)
                End While
                ' Example: journal 10.00 and statistics 9.99 turn a chosen VAT of 1.73 into 1.74.
                ' In the opposite direction the rounded excess is subtracted, unless the VAT would
                ' drop below zero; in that case the attempt is logged and the value kept.
                If dImporteTotalDia > dImporteTotalEstadistica Then
                    dResultadoConDecimales += dImporteTotalDia - dImporteTotalEstadistica
                Else
                    If (dResultadoConDecimales - Math.Round(dImporteTotalEstadistica - dImporteTotalDia, _
                                                            Parametros.General.Empresa.intDecimalesImporte)) < 0 Then
                        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   " & "Ticket " & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & _
                                             "       Cancelación de cuadre por IVA NEGATIVO " & _
                                             "dbrEstadistica.ImporteIva - dEstadisticas - dDiario : " & _
                                             (dResultadoConDecimales - Math.Round(dImporteTotalEstadistica - dImporteTotalDia, _
                                                                                  Parametros.General.Empresa.intDecimalesImporte)))
                    Else
                        dResultadoConDecimales -= Math.Round(dImporteTotalEstadistica - dImporteTotalDia, _
                                                             Parametros.General.Empresa.intDecimalesImporte)
                    End If
                End If

                ' The local decimal separator is replaced by a dot so SQL reads the number. The
                ' update runs even when the negative case kept the original value.
                sSQL = "UPDATE Estadisticas SET ImporteIva=" & Replace(dResultadoConDecimales, Aplicacion.sSeparadorDecimales, ".") & "  " & _
                       "WHERE Posicion=" & dttEstadistica.Rows(i)("Posicion")
                VGSQL.ExecuteSQL(sSQL, False, True)

            End If

        Catch ex As Exception
            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   " & "Error ComprobarCuadresDiarioEstadistica: " & ex.Message)
        End Try

    End Sub
#End Region

#Region " Opción de Recuperación de Estadísticas "
    ''' <summary>
    ''' Loads an earlier document from statistics into the current sale, but only when the sale has
    ''' no lines.
    ''' </summary>
    Private Sub ProcesoRecuperarDeEstadisticas(ByVal TipoDeDocumento As String, _
                                               ByVal UltimoNumeroDeTicket As Int32, _
                                               ByVal SignoTicket As Int32, ByVal Caja As Int32, _
                                               ByVal Cliente As Int64, ByVal FechaDoc As DateTime, _
                                               ByVal TipoImpresion As String, ByVal sSerie As String)

        If Aplicacion.Venta.TotalLineas > 0 Then
            XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_VentaConLineas", False), _
                                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The sale is emptied before loading, and the table number is still read from the header
        ' row afterwards.
        Aplicacion.Venta.Libera()
        intSignoTicket = SignoTicket
        ' bRecuperandoTicket stays True through the reload, the recalculation and the totals, and
        ' is cleared at the end.
        bRecuperandoTicket = True

        Mesa.RecuperaDeEstadisticas(Venta.Cabecera.Rows(0)("Mesa"), sSerie, _
                                       TipoDeDocumento, UltimoNumeroDeTicket, _
                                       SignoTicket, _
                                       Caja, Cliente, FechaDoc, TipoImpresion)

        ' The recovered data is shown by reloading the table; lines are then recalculated and
        ' totals computed, in that order.
        CargaMesa(Venta.Cabecera.Rows(0)("Mesa"))

        Aplicacion.Venta.RecalculaLineas(False, False)

        CalculaTotales()

        bRecuperandoTicket = False

    End Sub

#End Region


    ''' <summary>
    ''' Clears the customer display, closes remote sessions and then runs the closing actions. The
    ''' whole body sits in one Try, so an exception in an earlier step skips the later ones,
    ''' including AccionesParaCerrarTpv.
    ''' </summary>
    Private Sub frmVentas_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Set to 1 when the display configuration has at least one row, otherwise 0. The
            ' AndAlso below then keeps Rows(0) from being read on an empty table.
            Dim bVisor As Integer = IIf(Parametros.VisorCliente.Configuracion.dttVisor Is Nothing OrElse Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count <= 0, 0, 1)
            If bVisor AndAlso Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo") Then
                ' Port type O drives the display through OPOS; any other type uses the form's own
                ' display message with code F.
                If (Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("TipoPuerto").ToUpper = "O") Then
                    Try
                        DispositivosOPOS.Visor.ClearText()
                        DispositivosOPOS.Visor.DisplayText(Aplicacion.CadenaTraducida("Visor", "msg_CajaCerrada", False))
                    Catch
                    End Try
                Else
                    MensajeVisorCliente("F")
                End If
            End If

            ' SydeRel sessions are closed before the licence session.
            If Licencia.tRegistro.LicenciaWsOk AndAlso Aplicacion.blnSydeRel Then
                Aplicacion.WSSydeRel.CerrarSesionesAbiertasSydeRel(Aplicacion.strSydeRelUsuario, Aplicacion.strSydeRelPwd, "")
            End If

            '' para terminar, cerrar la sesión abierta en el servidor
            If Licencia.tRegistro.LicenciaWsOk Then
                ' The licence session is closed only for cloud or web licences, labelled with the
                ' seller code and name. A failure here is ignored so that closing continues.
                If Aplicacion.blnCloud OrElse Aplicacion.blnLicenciaWeb Then
                    Try
                        Aplicacion.WSLicencia.CerrarSesionAbierta(Aplicacion.strLicenciaNumeroDeSerie, Aplicacion.strLicenciaUsuario, Aplicacion.strLicenciaSessionID, _
                                                                    Venta.Vendedor.Rows(0)("Vendedor") & " - " & Venta.Vendedor.Rows(0)("Nombre") & " (TPV)")
                    Catch ex As Exception

                    End Try
                End If
            End If

            Aplicacion.AccionesParaCerrarTpv()

        Catch ex As Exception
        End Try

    End Sub


End Class
