' Sends customer treasury entries, orders and delivery notes to the web service in Aplicacion.WS.
' After an order or delivery note is accepted, it updates the local DiarioCaja and
' MovimientosAlmacen rows with the number the service returned. It also allocates the next
' delivery-note number from SeriesDocumentos, collects receipt numbers into a comma list, and
' builds 12-character barcodes for price and weight labels. The service methods share the flag
' Aplicacion.blnDesactivadosWS, which each sets to True when it catches an exception. A refusal by
' the service shows a "busy" message, logs the service's error text and returns False, but does
' not set that flag.
Imports DevExpress.XtraEditors

Namespace Helpers.DAL
Partial Public Class Rutinas

    ''' <summary>
    ''' Passes every argument straight to InsertTesoreria, and both branches make the same call
    ''' except for the origin argument. strPosicionMov is ByRef and is passed through to the service
    ''' unchanged. Returns True only when the service accepts the entry.
    ''' </summary>
    Public Shared Function GrabarTesoreriaWS(ByVal lCliente As Long, ByVal sCuenta As String, _
  ByVal sFecha As String, ByVal sCodigoConcepto As String, ByVal sDescripcionConcepto As String, ByVal sSerie As String, _
  ByVal lNumeroDocumento As Long, ByVal dImporte As Double, ByVal sDH As String, ByVal sJustificante As String, ByVal sTipoDocumento As String, _
  ByVal iNumeroDeTienda As Integer, ByRef strPosicionMov As String, _
  ByVal NumeroRecibo As Integer, ByVal sFechaExpedicion As String, ByVal lNumeroDocumentoRecibo As Long, ByVal sFechaDocumento As String, ByVal sFechaVencimiento As String, _
  ByVal dImporteRecibo As Double, ByVal iCodigoDeCliente As Integer, ByVal sFormaDePago As String, ByVal bImpreso As Boolean, _
  ByVal iUltimaImpresion As Integer, ByVal bContabilizado As Boolean, ByVal iVendedor As Integer, ByVal sSituacion As String, _
  ByVal sDivisa1 As String, ByVal dImporte1 As Double, ByVal sDivisa2 As String, ByVal dImporte2 As Double, _
  ByVal sSerieRecibo As String, ByVal sJustificanteRecibo As String, ByVal iNumeroDeTiendaRecibo As Integer, ByVal sTipoDocumentoRecibo As String, _
  ByVal iAñoDocumentoOrigen As Integer, ByVal sSerieDocumentoOrigen As String, ByVal lNumeroDocumentoOrigen As Long, ByVal bEsACuenta As Boolean, ByVal bNuevoRecibo As Boolean, Optional ByVal sVariosRecibos As String = "") As Boolean
        Try
            Dim lError As String = ""

            ' The flag is cleared before the call, so a refusal leaves it cleared and only the
            ' Catch sets it again.
            Aplicacion.blnDesactivadosWS = False

            ' The origin code is "C" on the central installation and the shop number as text
            ' otherwise, so shop 7 is sent as "7".
            If SoyCentral Then
                If Not Aplicacion.WS.InsertTesoreria(Aplicacion.iOfficeClienteID, lCliente, sCuenta, sFecha, sCodigoConcepto, sDescripcionConcepto, sSerie, _
                    lNumeroDocumento, dImporte, sDH, sJustificante, sTipoDocumento, iNumeroDeTienda, "C", strPosicionMov, _
                    NumeroRecibo, sFechaExpedicion, lNumeroDocumentoRecibo, sFechaDocumento, sFechaVencimiento, _
                    dImporteRecibo, iCodigoDeCliente, sFormaDePago, bImpreso, iUltimaImpresion, bContabilizado, iVendedor, sSituacion, _
                    sDivisa1, dImporte1, sDivisa2, dImporte2, sSerieRecibo, sJustificanteRecibo, iNumeroDeTiendaRecibo, sTipoDocumentoRecibo, _
                    iAñoDocumentoOrigen, sSerieDocumentoOrigen, lNumeroDocumentoOrigen, bEsACuenta, bNuevoRecibo, sVariosRecibos, lError) Then

                    ' lError holds whatever text the service filled in, and it goes to the log
                    ' rather than to the user.
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GuardarError("Error WS GrabarTesoreriaWS " & lError)
                    Return False
                End If


            Else
                If Not Aplicacion.WS.InsertTesoreria(Aplicacion.iOfficeClienteID, lCliente, sCuenta, sFecha, sCodigoConcepto, sDescripcionConcepto, sSerie, _
                    lNumeroDocumento, dImporte, sDH, sJustificante, sTipoDocumento, iNumeroDeTienda, intNumeroDeTienda.ToString(), strPosicionMov, _
                    NumeroRecibo, sFechaExpedicion, lNumeroDocumentoRecibo, sFechaDocumento, sFechaVencimiento, _
                    dImporteRecibo, iCodigoDeCliente, sFormaDePago, bImpreso, iUltimaImpresion, bContabilizado, iVendedor, sSituacion, _
                    sDivisa1, dImporte1, sDivisa2, dImporte2, sSerieRecibo, sJustificanteRecibo, iNumeroDeTiendaRecibo, sTipoDocumentoRecibo, _
                    iAñoDocumentoOrigen, sSerieDocumentoOrigen, lNumeroDocumentoOrigen, bEsACuenta, bNuevoRecibo, sVariosRecibos, lError) Then

                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GuardarError("Error WS GrabarTesoreriaWS " & lError)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            ' An exception, such as a failed connection, marks the service as disabled through the
            ' shared flag.
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GuardarError("Error WS GrabarTesoreriaWS " & ex.Message)
            Aplicacion.blnDesactivadosWS = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Chooses the series in priority order. The customer's own series comes first, if that setting
    ''' is on and the series is not null. Next comes the order's series, when the sale came from an
    ''' order ("PC") whose header is loaded and inheritance is on. Otherwise it uses the shop's
    ''' invoice series, or the company's usual series when that is null. It then finds the next free
    ''' number for the current year and saves it.
    ''' </summary>
    Public Shared Function NuevoNumeroAlbaranCliente(Optional ByVal sSerie As String = "") As Integer
        Dim dttMaximo As DataTable
        Dim dttSeries As DataTable
        Dim lMax As Long
        Dim strSerie As String

        ' Venta.Cliente and Venta.Cabecera must each hold a row, or Rows(0) throws.
        If Parametros.General.Configuracion.blnAlbaranSerieCliente = True AndAlso Not Venta.Cliente.Rows(0)("Serie") Is DBNull.Value Then
            strSerie = Venta.Cliente.Rows(0)("Serie")
        ElseIf Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Not Venta.CabeceraPed Is Nothing AndAlso Parametros.Impresion.Ticket.blnHeredarSeriePedido Then
            strSerie = Venta.CabeceraPed.Rows(0)("Serie")
        Else
            If dttTienda.Rows(0)("SerieFacturas") Is DBNull.Value Then
                strSerie = Parametros.General.Empresa.dttEmpresa.Rows(0)("SerieHabitual")
            Else
                strSerie = dttTienda.Rows(0)("SerieFacturas")
            End If
        End If

        ' A non-empty sSerie replaces the chosen series only when editing series on delivery notes
        ' is allowed. Otherwise it is ignored.
        If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes = True AndAlso sSerie <> "" Then
            strSerie = sSerie
        End If

        ' Quotes are doubled once here, so every query below uses strSerie as is. "A'B" becomes
        ' "A''B".
        strSerie = Replace(strSerie, "'", "''")

        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & strSerie & "'")

        ' The series needs a row in SeriesDocumentos. A null counter starts the year at 1.
        If dttSeries.Rows(0)("UltimoAlbaranClienteAñoActual") Is DBNull.Value Then
            lMax = 1
        Else
            lMax = CLng(dttSeries.Rows(0)("UltimoAlbaranClienteAñoActual")) + 1
        End If

        ' Numbers already present for this year and series are skipped. For example, if the stored
        ' counter is 9 and 10 and 11 exist, the result is 12. A query returning Nothing ends the
        ' probe with the current number.
        dttMaximo = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranCliente WHERE Año=" & Now.Year & " AND Serie='" & strSerie & "' AND Numero=" & lMax)

        While Not dttMaximo Is Nothing AndAlso dttMaximo.Rows.Count > 0
            lMax = lMax + 1
            dttMaximo = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranCliente WHERE Año=" & Now.Year & " AND Serie='" & strSerie & "' AND Numero=" & lMax)
        End While

        ' The counter is saved as the number returned, so the next call starts one above it.
        VGSQL.ExecuteSQL("UPDATE SeriesDocumentos SET UltimoAlbaranClienteAñoActual=" & lMax & " WHERE Serie='" & strSerie & "'")

        ' The Long is narrowed to Integer, and a value above Integer.MaxValue raises an
        ' OverflowException.
        Return CInt(lMax)
    End Function

    ''' <summary>
    ''' lNumOrigen reports the outcome. It is -2 when central stock cannot cover the order, -3 when
    ''' the order is under the supplier minimum, and the service's order number on success.
    ''' dttDiarioCaja is optional, and when given it is sent alongside the order, not inside the
    ''' DataSet.
    ''' </summary>
    Public Shared Function InsertarPedidosClienteWS(ByVal dttPedido As DataTable, ByVal dttDetalles As DataTable, _
    ByRef lNumOrigen As Long, Optional ByVal dttDiarioCaja As DataTable = Nothing) As Boolean
        Dim dst As New DataSet
        Dim iInd As Integer
        Dim lNumPedido As Long = 0
        Dim strError As String = ""
        Dim strSQL As String

        Try
            dst.Tables.Clear()

            ' The caller's own tables are renamed and added, not copies. A table already in
            ' another DataSet cannot be added, and the Catch reports that as a service error.
            dttPedido.TableName = "CabeceraPedidos"
            dttDetalles.TableName = "DetallePedidos"

            ' The cash diary is only renamed here. It travels as its own argument, so it is not
            ' added to dst.
            If Not dttDiarioCaja Is Nothing Then dttDiarioCaja.TableName = "DiarioCaja"

            dst.Tables.Add(dttPedido)
            dst.Tables.Add(dttDetalles)

            Aplicacion.blnDesactivadosWS = False

            ' AndAlso binds tighter than OrElse, so the checks run when TipoPedidoTienda is
            ' filled, or whenever reserving available quantities is on.
            If Not dttPedido.Rows(0)("TipoPedidoTienda") Is DBNull.Value AndAlso dttPedido.Rows(0)("TipoPedidoTienda") <> "" OrElse Parametros.PedidoCliente.Configuracion.blnReservarCantidadesDisponibles Then
                ' CentralPuedeServirTodoElPedido runs whenever the stock check setting is on,
                ' before the TipoPedidoTienda test. The warning still needs TipoPedidoTienda to be
                ' filled.
                If Parametros.PedidoCliente.Configuracion.blnComprobarStockCentral AndAlso Not CentralPuedeServirTodoElPedido(dst) AndAlso Not dttPedido.Rows(0)("TipoPedidoTienda") Is DBNull.Value AndAlso dttPedido.Rows(0)("TipoPedidoTienda") <> "" Then
                    ' -2 is set before any prompt, so the caller sees it whether the order is
                    ' blocked, declined or continued. On success it is later replaced by the
                    ' service number.
                    lNumOrigen = -2
                    If Parametros.General.Configuracion.blnBloquearAccionCantidadInsuficiente Then
                        XtraMessageBox.Show(CadenaTraducida("Generico", "msg_CantidadNoDisponible"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                    ' No is the default button, so pressing Enter abandons the order.
                    If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_CentralNoPuedeServir"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return False
                    End If
                End If

                ' The minimum-amount check applies only to "PRT" orders from a franchise shop
                ' whose associated supplier is non-zero.
                If (Parametros.PedidoCliente.Configuracion.blnComprobarImporteMinimoProveedorPRT AndAlso dttPedido.Rows(0)("TipoPedidoTienda").ToString() = "PRT") Then
                    If Aplicacion.dttTienda.Rows(0)("Franquicia") AndAlso Not Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") Is DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") <> 0 Then
                        Dim sqlCadena As String = "SELECT CASE WHEN ImportePedidoMinimo IS NULL THEN 0 ELSE ImportePedidoMinimo END as Importe FROM Proveedores WHERE CodigoDeProveedor=" & Aplicacion.dttTienda.Rows(0)("ProveedorAsociado")
                        ' The service runs this query, and the CASE turns a missing minimum into
                        ' 0, so CDbl always gets a number.
                        Dim dImporteMinimo As Double = CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sqlCadena))
                        Dim dImporteCab As Double = 0.0

                        ' The three taxable bases are summed and null ones are skipped. For
                        ' example, 100 + null + 20.5 gives 120.5, which against a minimum of 150
                        ' sets -3 and stops.
                        If Not dttPedido.Rows(0)("BaseImponible1") Is DBNull.Value Then dImporteCab += CDbl(dttPedido.Rows(0)("BaseImponible1"))
                        If Not dttPedido.Rows(0)("BaseImponible2") Is DBNull.Value Then dImporteCab += CDbl(dttPedido.Rows(0)("BaseImponible2"))
                        If Not dttPedido.Rows(0)("BaseImponible3") Is DBNull.Value Then dImporteCab += CDbl(dttPedido.Rows(0)("BaseImponible3"))

                        If dImporteMinimo > dImporteCab Then
                            lNumOrigen = -3
                            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ImporteMinimo"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False
                        End If
                    End If
                End If
            End If

            ' An audit record is written only when the user chose to continue after the -2
            ' warning. Its key reads "Serie-Numero/Año".
            If lNumOrigen = -2 Then GrabarAuditoria("PRT", "NO posible servir, usuario continua", dttPedido.Rows(0)("Serie") & "-" & dttPedido.Rows(0)("Numero") & "/" & dttPedido.Rows(0)("Año"), "M")

            ' The local UTC offset is sent in ticks, so UTC+2 travels as "72000000000". The diary
            ' table is tagged separately because it is not part of dst.
            If Not dst Is Nothing Then dst.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()
            If Not dttDiarioCaja Is Nothing Then dttDiarioCaja.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()

            ' lNumPedido starts at 0, and its value after the call is taken as the new order
            ' number.
            If Aplicacion.WS.InsertPedidoCliente(Aplicacion.iOfficeClienteID, dst, lNumPedido, strError, dttDiarioCaja) Then
                lNumOrigen = lNumPedido

                If Not dttDiarioCaja Is Nothing Then
                    Dim strDescripcionOriginal As String
                    ' Both texts are format strings whose {0} receives "Serie-Numero/yy". Plain
                    ' encargos without a shop order type use the configured diary description.
                    If dttPedido.Rows(0)("TipoPedidoTienda") Is DBNull.Value OrElse dttPedido.Rows(0)("TipoPedidoTienda") = "" Then
                        strDescripcionOriginal = Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario
                    Else
                        strDescripcionOriginal = CadenaTraducida("Generico", "PedidoN")
                    End If

                    ' Each local diary row, found by Posicion, gets a prefixed movement id, the
                    ' concept and the order number as Ticket. Shop 3 with id 15 gives "3-15".
                    ' Mid(Año, 3) keeps the last two digits, so 2024 gives "24".
                    For iInd = 0 To dttDiarioCaja.Rows.Count - 1
                        strSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}', Concepto='{1}', Ticket={2} WHERE Posicion={3}"
                        strSQL = String.Format(strSQL, _
                            IIf(SoyCentral, "C", intNumeroDeTienda) & "-" & dttDiarioCaja.Rows(iInd)("IdMovimientoCliente"), _
                            Replace(String.Format(strDescripcionOriginal, dttPedido.Rows(0)("Serie") & "-" & lNumPedido & "/" & Mid(dttPedido.Rows(0)("Año").ToString(), 3)), "'", "''"), _
                        lNumPedido, dttDiarioCaja.Rows(iInd)("Posicion"))
                        VGSQL.ExecuteSQL(strSQL)
                    Next
                End If

                Return True
            Else
                ' The service refused the order, and lNumOrigen keeps whatever the checks above
                ' left in it.
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                GuardarError("Error WS encargo cliente: " & strError)
                Return False
            End If
        Catch ex As Exception
            ' strError is included in case the exception came after the service had already filled
            ' it.
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GuardarError("Error WS encargo cliente: " & strError & " " & ex.Message)
            Aplicacion.blnDesactivadosWS = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like the order upload without the stock or minimum checks. sCodigosMovimientos lists
    ''' MovimientosAlmacen positions separated by commas, and those rows receive the new document
    ''' number.
    ''' </summary>
    Public Shared Function InsertarAlbaranClienteWS(ByRef dttAlbaran As DataTable, ByRef dttDetalles As DataTable, _
    ByVal sCodigosMovimientos As String, ByRef lNumOrigen As Long, Optional ByVal dttDiarioCaja As DataTable = Nothing) As Boolean
        Dim dst As New DataSet
        Dim iInd As Integer
        Dim lNumPedido As Long = 0
        Dim strError As String = ""
        Dim sMovimientos() As String
        Dim strSQL As String

        Try
            dst.Tables.Clear()
            ' The tables are ByRef, but they are renamed and added to dst in place, so the
            ' caller's objects now belong to this DataSet.
            dttAlbaran.TableName = "CabeceraAlbaran"
            dttDetalles.TableName = "DetalleAlbaran"

            dst.Tables.Add(dttAlbaran)
            dst.Tables.Add(dttDetalles)

            If Not dttDiarioCaja Is Nothing Then dttDiarioCaja.TableName = "DiarioCaja"

            If Not dst Is Nothing Then dst.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()
            If Not dttDiarioCaja Is Nothing Then dttDiarioCaja.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()

            ' The flag is not cleared before this call, so it keeps its earlier value unless an
            ' exception sets it.
            If Aplicacion.WS.InsertAlbaranCliente(Aplicacion.iOfficeClienteID, dst, lNumPedido, strError, dttDiarioCaja) Then
                lNumOrigen = lNumPedido

                If Not dttDiarioCaja Is Nothing Then
                    For iInd = 0 To dttDiarioCaja.Rows.Count - 1
                        ' Rows with ConceptoId "AB" keep their IdMovimientoCliente. The other rows
                        ' also get the "C-" or shop-number prefix. The concept is cut to 50
                        ' characters before quotes are doubled.
                        If dttDiarioCaja.Rows(iInd)("ConceptoId") = "AB" Then
                            strSQL = "UPDATE DiarioCaja SET  Concepto='{0}', Ticket={1} WHERE Posicion={2}"
                            strSQL = String.Format(strSQL, _
                                Replace(Mid(CStr(CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente") & " " & dttAlbaran.Rows(0)("Serie") & "-" & lNumPedido & "/" & Mid(dttAlbaran.Rows(0)("Año").ToString(), 3)), 1, 50), "'", "''"), _
                                lNumPedido, dttDiarioCaja.Rows(iInd)("Posicion"))
                        Else
                            strSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}', Concepto='{1}', Ticket={2} WHERE Posicion={3}"
                            strSQL = String.Format(strSQL, _
                                IIf(SoyCentral, "C", intNumeroDeTienda) & "-" & dttDiarioCaja.Rows(iInd)("IdMovimientoCliente"), _
                                Replace(Mid(CStr(CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente") & " " & dttAlbaran.Rows(0)("Serie") & "-" & lNumPedido & "/" & Mid(dttAlbaran.Rows(0)("Año").ToString(), 3)), 1, 50), "'", "''"), _
                                lNumPedido, dttDiarioCaja.Rows(iInd)("Posicion"))
                        End If
                        VGSQL.ExecuteSQL(strSQL)
                    Next
                End If

                ' The loop stops one element short of the end, so the list is read as
                ' comma-terminated. "12,15," updates positions 12 and 15, and an empty string
                ' updates none.
                sMovimientos = Split(sCodigosMovimientos, ",")
                For iInd = 0 To UBound(sMovimientos) - 1
                    ' Each movement's NumeroDocumento becomes "Serie-Numero". A position that is
                    ' not numeric makes CInt throw, and the Catch then reports a service error.
                    strSQL = "UPDATE MovimientosAlmacen SET NumeroDocumento='" & Replace(dttAlbaran.Rows(0)("Serie").ToString(), "'", "''") & "-" & lNumPedido & "' WHERE Posicion=" & CInt(sMovimientos(iInd))
                    VGSQL.ExecuteSQL(strSQL)
                Next

                Return True
            Else
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                GuardarError("Error WS Albaran cliente: " & strError)
                Return False
            End If
        Catch ex As Exception
            ' The user sees only strError, while the log also records the exception text.
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GuardarError("Error WS Albaran cliente: " & strError & " " & ex.Message)
            Aplicacion.blnDesactivadosWS = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' sWHERE is inserted verbatim as the query condition. The receipt numbers come back in
    ''' NumeroRecibo order and are joined with commas, for example "3,4,7". sRecibos is reset first,
    ''' so on failure it may be empty or partial.
    ''' </summary>
    Public Shared Function ObtenerRecibosVariosWS(ByVal sWHERE As String, ByRef sRecibos As String) As Boolean
        Dim dstTemp As DataSet

        Dim q = "SELECT * FROM Recibos WHERE " & sWHERE & " ORDER BY NumeroRecibo"
        Dim iInd As Integer

        sRecibos = ""

        Try

            Aplicacion.blnDesactivadosWS = False

            dstTemp = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, q)
            ' Dates in the returned data are corrected for the local time zone before the rows are
            ' read.
            AdjustDSTimeZone(dstTemp)
            For iInd = 0 To dstTemp.Tables(0).Rows.Count - 1
                ' The first number is added without a leading comma, and each later one gets ", "
                ' style joining with a comma.
                sRecibos = sRecibos & IIf(sRecibos.Length = 0, dstTemp.Tables(0).Rows(iInd)("NumeroRecibo"), "," & dstTemp.Tables(0).Rows(iInd)("NumeroRecibo"))
            Next

            Return True
        Catch ex As Exception
            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            GuardarError("Error WS ObtenerRecibosVariosWS " & ex.Message)
            Aplicacion.blnDesactivadosWS = True
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds the label code from the price prefix, the first intCBCodigoArticuloPrecio characters
    ''' of the article, and the price scaled by 10^decimals, then cuts the result to 12 characters.
    ''' For example, prefix "2", article "12345", two decimals and 2.5 give 250 padded to six
    ''' digits, which yields "212345000250".
    ''' </summary>
    Public Shared Function GenerarCodigoBarrasEtiquetasImporte(ByVal dblValor As Double, ByVal sArticulo As String) As String
        Dim strCodigoBarras As String = ""
        Dim sArt, sValor, sZeros As String
        sArt = ""
        sValor = ""

        If Parametros.Impresion.Etiquetas.blnGeneracionCodigoBarras = True Then
            If Parametros.Impresion.Etiquetas.strCBPrefijoPrecio.Length > 0 Then
                sArt = Parametros.Impresion.Etiquetas.strCBPrefijoPrecio
                sArt += Mid(sArticulo, 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio)
                ' The scaled Double becomes text in the current culture. Anything from the first
                ' comma on is dropped, which removes a fractional part written with a comma.
                sValor = dblValor * 10 ^ Parametros.Impresion.Etiquetas.intCBDecimalesPrecio
                If InStr(sValor, ",") > 0 Then
                    sValor = Mid(sValor, 1, InStr(sValor, ",") - 1)
                End If
                ' PadLeft only adds zeros and never shortens, so a value longer than the remaining
                ' width runs past 12 characters and loses its last digits at the cut below.
                sZeros = sValor.PadLeft(12 - (Parametros.Impresion.Etiquetas.strCBPrefijoPrecio.Length + Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio), "0")
                sArt += sZeros
            End If
            ' An empty prefix leaves sArt empty, so the result is "" both in that case and when
            ' generation is off.
            strCodigoBarras = Mid(sArt, 1, 12)
        End If
        Return strCodigoBarras
    End Function

    ''' <summary>
    ''' Same construction as the price barcode, but it uses the weight prefix, length and decimals.
    ''' For example, three decimals turn 1.25 into 1250.
    ''' </summary>
    Public Shared Function GenerarCodigoBarrasEtiquetasCantidad(ByVal dblValor As Double, ByVal sArticulo As String) As String
        Dim strCodigoBarras As String = ""
        Dim sArt, sValor, sZeros As String
        sArt = ""
        sValor = ""
        If Parametros.Impresion.Etiquetas.blnGeneracionCodigoBarras = True Then
            If Parametros.Impresion.Etiquetas.strCBPrefijoPeso.Length > 0 Then
                sArt = Parametros.Impresion.Etiquetas.strCBPrefijoPeso
                sArt = sArt & Mid(sArticulo, 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso)
                sValor = dblValor * 10 ^ Parametros.Impresion.Etiquetas.intCBDecimalesPeso
                If InStr(sValor, ",") > 0 Then
                    sValor = Mid(sValor, 1, InStr(sValor, ",") - 1)
                End If
                sZeros = sValor.PadLeft(12 - (Parametros.Impresion.Etiquetas.strCBPrefijoPeso.Length + Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso), "0")
                sArt += sZeros
            End If
            strCodigoBarras = Mid(sArt, 1, 12)
        End If
        Return strCodigoBarras
    End Function
End Class
End Namespace
