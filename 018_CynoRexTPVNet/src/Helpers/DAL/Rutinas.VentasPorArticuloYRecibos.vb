Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.Impresion
Imports CynoRex.TPV.Net.Parametros.General

Namespace Helpers.DAL
    Partial Public Class Rutinas

#Region "Funciones Privadas"

        ''' <summary>
        ''' Obtiene si estamos en el turno (mañana/tarde) según el horario definido.
        ''' Dos tipos de horarios: En plan "tipo restaurate" , es decir, sólo hay hora de entrada, y se utiliza el horario
        ''' del siguiente turno (tarde) como hora de salida. Y luego otro tipo con hora de entrada y salida.
        ''' </summary>
        ''' <param name="dttVendedor">Datatable que contiene el horario del vendedor (campo 'horario')</param>
        Private Shared Function ObtenerTurno(ByVal sTipo As String, ByVal MFecha As Date, ByRef sTurnoTipo As String, ByVal dttVendedor As DataTable) As Date

            Dim EMinutos As Long = -1 'Diferencia en minutos a tener en cuenta para encontrar el turno que más cerca esté de la fecha de entrada/salida.
            Dim i As Integer

            Dim Time As Date = CDate(MFecha.TimeOfDay.ToString)
            Dim strTurnos As String() = Nothing
            Dim strTurno As String
            Dim dTurnoObtenido As Date

            Try
                'Comprobar si tiene turno/Horario asociado
                If dttVendedor.Rows(0).Item("Horario") IsNot DBNull.Value Then
                    strTurnos = Split(dttVendedor.Rows(0).Item("Horario"), ";")
                Else
                    ' Without a personal schedule, the shared ControlHorario list is used.
                    strTurnos = ControlHorario.strTurnos
                End If

                For i = 0 To strTurnos.Length - 1
                    strTurno = strTurnos(i)

                    Try
                        Dim dTurno As Date = CDate(strTurno)
                        Select Case sTipo
                            Case "E" ' Entrada 
                                ' Picks the entry nearest to the current time of day, measured in
                                ' absolute minutes. The -1 makes the first readable entry win, and
                                ' the strict < keeps the earlier entry on a tie.
                                If EMinutos = -1 OrElse Math.Abs(DateDiff(DateInterval.Minute, Time, CDate(Split(strTurno, "-"c)(0)))) < EMinutos Then
                                    sTurnoTipo = Split(strTurno, "-"c)(0)
                                    dTurnoObtenido = CDate(Split(strTurno, "-"c)(0))
                                    EMinutos = Math.Abs(DateDiff(DateInterval.Minute, Time, dTurnoObtenido))
                                End If
                            Case "S" ' Salida
                                If EMinutos = -1 OrElse Math.Abs(DateDiff(DateInterval.Minute, Time, CDate(Split(strTurno, "-"c)(1)))) < EMinutos Then
                                    sTurnoTipo = Split(strTurno, "-"c)(1)
                                    dTurnoObtenido = CDate(Split(strTurno, "-"c)(1))
                                    EMinutos = Math.Abs(DateDiff(DateInterval.Minute, Time, dTurnoObtenido))
                                End If
                        End Select
                    Catch ex As Exception
                        ' An entry that cannot be read is skipped instead of ending the loop. The
                        ' current time is used only while no entry has matched yet.
                        If EMinutos = -1 Then dTurnoObtenido = Time
                    End Try
                Next

                ' A late entry keeps the real clock-in time, but an early one is moved forward to
                ' the shift start. For example, with "09:00-14:00", clocking in at 08:50 gives
                ' 09:00, while 09:10 stays 09:10.
                If sTipo = "E" AndAlso Time > dTurnoObtenido Then
                    dTurnoObtenido = Time
                End If
                ' Exits follow the mirror rule: leaving early keeps the real time, and leaving
                ' late is cut back to the shift end. For example, 13:40 stays 13:40, while 14:20
                ' gives 14:00.
                If sTipo = "S" AndAlso Time < dTurnoObtenido Then
                    dTurnoObtenido = Time
                End If
                ' Time and dTurnoObtenido carry only a time of day. The concatenation therefore
                ' gives "date time" text, which is parsed again with the current culture.
                Return CDate(MFecha.Date & " " & dTurnoObtenido)
            Catch ex As Exception
                ' Any failure is shown to the user and the unadjusted MFecha is returned, so
                ' callers always get a date.
                XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return MFecha
            End Try

        End Function
#End Region

#Region "Estadisticas"
        ''' <summary>
        ''' Permite generar el informe de venta de artículos definida por fechas
        ''' </summary>
        Public Shared Sub ImprimirVentasPorArticulo(ByVal tDesde As Date, ByVal tHasta As Date, ByVal bAgrupadoPorFamilias As Boolean, ByVal bIncluirImpuestos As Boolean, ByVal bIncluirArticulosNoVendidos As Boolean)
            Dim drFila As DataRow
            Dim ds As DataSet
            Dim dttGeneral As New DataTable

            Dim aTicket As ArrayList
            Dim MiDocumentoTicket As DocumentoTicket
            Dim MiVisorTicket As VisorTicket
            Dim MiDocumentoInforme As DocumentoInforme
            Dim MiVisorInforme As VisorInforme

            ds = New DataSet("VentasPorArticulo")

            ds.Tables.Add(Tablas.Empresa)
            ds.Tables.Add(Tablas.Tienda(0))
            ' Tablas.Estadisticas receives the day after tHasta as its end bound. The header row
            ' below still shows tHasta itself.
            ds.Tables.Add(Tablas.Estadisticas(tDesde.ToShortDateString, DateAdd(DateInterval.Day, 1, tHasta).ToShortDateString, bAgrupadoPorFamilias, bIncluirImpuestos, bIncluirArticulosNoVendidos))

            With dttGeneral
                .Columns.Add("FechaDesde", GetType(String))
                .Columns.Add("FechaHasta", GetType(String))
                .Columns.Add("Titulo", GetType(String))
                .Columns.Add("TotalUnidades", GetType(Double))
                .Columns.Add("TotalImporte", GetType(Double))
                .Columns.Add("TotalIva", GetType(Double))
                .Columns.Add("TotalImporteConIva", GetType(Double))
                .Columns.Add("AgrupadoPorFamilia", GetType(String))
                .Columns.Add("IncluirImpuestos", GetType(String))
            End With

            drFila = dttGeneral.NewRow

            drFila.Item("FechaDesde") = Format(tDesde, Aplicacion.sFormatoFecha)
            drFila.Item("FechaHasta") = Format(tHasta, Aplicacion.sFormatoFecha)
            ' Compute returns DBNull when there are no rows, so the totals stay empty rather than
            ' zero. The table built by Tablas.Estadisticas must be named "Estadistica".
            drFila.Item("TotalUnidades") = ds.Tables("Estadistica").Compute("SUM(Unidades)", "")
            drFila.Item("TotalImporte") = ds.Tables("Estadistica").Compute("SUM(Importe)", "")
            drFila.Item("TotalIva") = ds.Tables("Estadistica").Compute("SUM(ImporteIva)", "")
            drFila.Item("TotalImporteConIva") = ds.Tables("Estadistica").Compute("SUM(ImporteConIva)", "")
            ' Drops the first character and everything from the character before "(" onwards. For
            ' "xAB (y)", InStr gives 5, so Mid(…, 2, 2) yields "AB". Without a "(" the rest after
            ' the first character is kept.
            drFila.Item("Titulo") = Mid(Aplicacion.CadenaTraducida("Accion", "VentasVentasPorArticulo", False), 2, IIf(InStr(Aplicacion.CadenaTraducida("Accion", "VentasVentasPorArticulo", False), "(") > 2, InStr(Aplicacion.CadenaTraducida("Accion", "VentasVentasPorArticulo", False), "(") - 3, Len(Aplicacion.CadenaTraducida("Accion", "VentasVentasPorArticulo", False))))
            drFila.Item("AgrupadoPorFamilia") = IIf(bAgrupadoPorFamilias, "S", "N")
            drFila.Item("IncluirImpuestos") = IIf(bIncluirImpuestos, "S", "N")

            dttGeneral.Rows.Add(drFila)
            dttGeneral.TableName = "General"
            ds.Tables.Add(dttGeneral)

            Rutinas.Traducir(ds)

            ' The XML file with schema is written on every call, even when nothing is printed, and
            ' it replaces the previous file of the same name.
            ds.WriteXml(Aplicacion.strDirectorioDatos & "VentasPorArticulo" & ".xml", XmlWriteMode.WriteSchema)

            'Generar informe
            Try
                ' Output happens only when printing is enabled and the first peripheral row is
                ' active. Otherwise the XML file is the only result.
                If VentasPorArticulo.blnImprimir AndAlso VentasPorArticulo.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If VentasPorArticulo.blnFormatoTicket Then
                        MiDocumentoTicket = New DocumentoTicket(VentasPorArticulo.strFicheroDocumento)
                        MiDocumentoTicket.Generar(ds)
                        aTicket = MiDocumentoTicket.ArrayTicket
                        If Not VentasPorArticulo.blnVistaPreliminar Then
                            MiDocumentoTicket.Imprimir(VentasPorArticulo.intNumeroDeCopias, VentasPorArticulo.dttTPVPeriferico)
                        Else
                            MiVisorTicket = New VisorTicket
                            With MiVisorTicket
                                .EsTicket = False
                                .EsPresentacionPreliminar = True
                                .NumeroDeCopias = VentasPorArticulo.intNumeroDeCopias
                                .Ticket = aTicket
                                .pnbReimprimir.Visible = VentasPorArticulo.dttTPVPeriferico.Rows(0).Item("Activo")
                                .pnbRecuperar.Visible = False
                                .pnbRecuperarNeg.Visible = False
                                .ShowDialog()
                                .Dispose()
                            End With
                        End If
                    Else
                        MiDocumentoInforme = New DocumentoInforme(VentasPorArticulo.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, VentasPorArticulo.dttTPVPeriferico)
                        MiDocumentoInforme.ActivarFormulasInforme()
                        MiDocumentoInforme.Generar(ds)
                        If Not VentasPorArticulo.blnVistaPreliminar Then
                            MiDocumentoInforme.Imprimir(VentasPorArticulo.intNumeroDeCopias)
                        Else
                            MiVisorInforme = New VisorInforme
                            With MiVisorInforme
                                .Documento = MiDocumentoInforme
                                If VentasPorArticulo.blnVistaPreliminar Then
                                    .ShowDialog()
                                End If
                            End With
                            MiVisorInforme.Dispose()
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Errors while printing or previewing are only shown, and the method still returns
                ' normally.
                MsgBox(ex.Message)
            End Try

        End Sub

#End Region

        ''' <summary>
        ''' Comprueba si existen recibos de CANCELACION por importe exacto en el documento solicitado, si existen los retorna en el Arraylist
        ''' </summary>
        ''' <param name="aRecibos">Lista de recibos (se pasa por referencia)</param>
        ''' <param name="dImporte">Importe a buscar (TOTAL FACTURA)</param>
        ''' <param name="lCliente">Cliente de la factura</param>
        ''' <param name="itipoDoc">Tipo de documento (se gestiona en la misma forma)</param>
        ''' <param name="sNumeroDoc">Número del documento</param>
        ''' <param name="sFormaPago">Forma de pago del documento</param>
        Public Shared Function CancelarRecibosAutomaticamente(ByRef aRecibos As ArrayList, ByVal dImporte As Double, ByVal lCliente As Long, ByVal itipoDoc As Integer,
                     Optional ByVal sNumeroDoc As String = "", Optional sFormaPago As String = "") As Boolean
            Dim dttRecibos As DataTable
            Dim i As Integer
            'Comprobaremos si se encuentran los recibos con forma de pago, para simular sucursales
            Dim sBusqueda As String = ""

            Try
                If itipoDoc = TipoDocumento.TPVEncargo Then
                    Dim iEjercicio As Integer
                    Dim lSerie As Long
                    Dim sNumSerie As String = ""

                    ' CodigoDeDocumento reads sNumeroDoc. Below, sNumSerie feeds Serie, lSerie
                    ' feeds NumeroDocumento, and iEjercicio feeds the document year.
                    CodigoDeDocumento(sNumeroDoc, sNumSerie, lSerie, iEjercicio)

                    sBusqueda = "Situacion='{0}' AND TipoDocumento={1} AND CodigoDeCliente={2}  AND Serie='{3}' AND NumeroDocumento={4}"
                    sBusqueda += " AND DATEPART(year,FechaDocumento)={5}  AND NumeroDeTienda={6}"
                    sBusqueda = String.Format(sBusqueda, "AN", itipoDoc, lCliente, Replace(sNumSerie, "'", "''"), lSerie, iEjercicio, Aplicacion.intNumeroDeTienda)

                ElseIf itipoDoc = TipoDocumento.TPVTicket Then
                    ' Comprobar si se puede o no eliminar recibos de una venta con importe negativo (cobrar con efectivo y cambio, por ejemplo).
                    If Configuracion.blnPermitirCancelarCobrosEnVenta Then
                        ' When cancelling is allowed, two kinds of receipt qualify: an 'AN'
                        ' receipt of -dImporte with the document's payment method, or a 'PC'
                        ' receipt of +dImporte with the credit payment code.
                        sBusqueda = "TipoDocumento={1} AND CodigoDeCliente={2} AND Serie='{4}' AND ((Situacion='{0}' AND Importe={3} AND FormaDePago='{5}')"
                        sBusqueda += " OR (Situacion='{6}' AND Importe={7} AND FormaDePago='{8}')) "
                        ' Amounts are written with "." as the decimal separator whatever the
                        ' locale, so 12,5 in a comma locale becomes "-12.5". Text values have
                        ' single quotes doubled, and numbers are inserted as they are.
                        sBusqueda = String.Format(sBusqueda, "AN", itipoDoc, lCliente, Replace((-1 * dImporte).ToString, Aplicacion.sSeparadorDecimales, "."), Configuracion.dttTienda.Rows(0).Item("SerieFacturas"),
                                                  Replace(sFormaPago, "'", "''"), "PC", Replace((dImporte).ToString, Aplicacion.sSeparadorDecimales, "."), FormasDePago.Configuracion.strCodigoCredito)
                    Else
                        ' Without that option, only an 'AN' receipt for exactly the negated amount
                        ' with the same payment method matches.
                        sBusqueda = "Situacion='{0}' AND TipoDocumento={1} AND CodigoDeCliente={2} AND Importe={3} AND Serie='{4}' "
                        sBusqueda += " AND FormaDePago='{5}'"
                        sBusqueda = String.Format(sBusqueda, "AN", itipoDoc, lCliente, Replace((-1 * dImporte).ToString, Aplicacion.sSeparadorDecimales, "."), Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Replace(sFormaPago, "'", "''"))
                    End If
                End If

                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
                    Try
                        ' The flag is cleared before each attempt and set again on failure, so it
                        ' reflects only the latest call.
                        Aplicacion.blnDesactivadosWS = False
                        ' Rows are ordered by FechaDocumento, so Rows(0) below is the oldest
                        ' match.
                        dttRecibos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Recibos WHERE " & sBusqueda & " ORDER BY FechaDocumento").Tables(0).Copy()

                        'Actualizar zona horaria con la del punto de venta: ---------------------------
                        AdjustDSTimeZone(dttRecibos)

                    Catch ex As Exception
                        Aplicacion.blnDesactivadosWS = True
                        ' On failure dttRecibos is Nothing, so after the warning the function
                        ' returns False.
                        dttRecibos = Nothing

                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                Else
                    dttRecibos = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE " & sBusqueda & " ORDER BY FechaDocumento", False, True)
                End If

                If dttRecibos IsNot Nothing AndAlso dttRecibos.Rows.Count > 0 Then
                    Select Case itipoDoc
                        Case TipoDocumento.TPVEncargo 'TPVEncargo
                            ' For an order, every matching receipt is added. aRecibos is only
                            ' appended to, never cleared, and must already exist.
                            For i = 0 To dttRecibos.Rows.Count - 1
                                aRecibos.Add(dttRecibos.Rows(i).Item("NumeroRecibo"))
                            Next
                        Case TipoDocumento.TPVTicket 'TPVTicket, Devolucion
                            ' Sólo se elimina el primer Recibo encontrado
                            aRecibos.Add(dttRecibos.Rows(0).Item("NumeroRecibo"))
                    End Select
                    ' Se encontraron recibos de cancelación
                    Return True
                Else
                    'No Se encontraron recibos de cancelación
                    Return False
                End If
            Catch ex As Exception
                ' Any error is reported as critical and returns False, which is the same answer as
                ' finding no receipts.
                Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Comprueba si existen recibos de COBRO pendientes en el documento pasado, si existen los retorna en el Arraylist 
        ''' </summary>
        ''' <param name="aRecibos">Recibos recogidos</param>
        ''' <param name="dImporte">Importe a buscar en los recibos (TOTAL DEL A FACTURA)</param>
        ''' <param name="lCliente">Cliente de la factura</param>
        ''' <param name="itipoDoc">Tipo de documento</param>
        ''' <param name="sNumeroDoc">Número del documento</param>
        ''' <param name="sFormaPago">Forma de pago del documento</param>
        Public Shared Function ObtenerRecibosAutomaticamente(ByRef aRecibos As ArrayList, ByVal dImporte As Double, ByVal lCliente As Long, ByVal itipoDoc As Integer,
                     Optional ByVal sNumeroDoc As String = "", Optional sFormaPago As String = "") As Boolean

            Dim dttRecibos As DataTable
            Dim sBusqueda As String = ""

            Try
                sBusqueda = "Situacion='{0}' AND TipoDocumento={1} AND CodigoDeCliente={2} AND Importe={3} AND Serie='{4}' "
                sBusqueda += " AND FormaDePago='{5}'"
                ' Looks for a 'CA' receipt of the negated document amount with the same series and
                ' payment method. Values are formatted the same way as in
                ' CancelarRecibosAutomaticamente.
                sBusqueda = String.Format(sBusqueda, "CA", itipoDoc, lCliente, Replace((-1 * dImporte).ToString, Aplicacion.sSeparadorDecimales, "."), Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Replace(sFormaPago, "'", "''"))

                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
                    Try
                        Aplicacion.blnDesactivadosWS = False
                        dttRecibos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Recibos WHERE " & sBusqueda & " ORDER BY FechaDocumento").Tables(0).Copy()

                        'Actualizar zona horaria con la del punto de venta: ---------------------------
                        AdjustDSTimeZone(dttRecibos)

                    Catch ex As Exception
                        Aplicacion.blnDesactivadosWS = True
                        dttRecibos = Nothing

                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try
                Else
                    dttRecibos = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE " & sBusqueda & " ORDER BY FechaDocumento", False, True)
                End If

                If dttRecibos IsNot Nothing AndAlso dttRecibos.Rows.Count > 0 Then
                    ' Only the oldest match is returned, even when several receipts qualify.
                    aRecibos.Add(dttRecibos.Rows(0).Item("NumeroRecibo"))
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
                Return False
            End Try
        End Function

    End Class
End Namespace
