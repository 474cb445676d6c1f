' Interprets text typed or scanned into the sales screen's input and acts on the first reading
' that matches, in a fixed order: scale barcode, customer card, loyalty card, printed document
' barcode, new quantity for the focused grid line, and finally an article code to add as a sale
' line. Most branches that handle the text close the input with OcultarInput(False) and exit, so
' later readings are never tried. The article path resolves the code through the barcode and
' article tables to drive the supplements and alternatives bars, inserts the line through
' Aplicacion.Venta and may add alternative articles automatically. A timer handler releases the
' active sale by loading the first free table.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.Eventos
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Skins

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Dispatches one input string; sTexto may be read as a customer code, a card number, a
    ''' document code, a quantity or an article code, depending on configuration and the grid's
    ''' focused column.
    ''' </summary>
    Private Sub ComprobarDatosIntroducidos(ByVal sTexto As String)
        Dim bEncontrado As Boolean
        Dim iEncontrado As Integer
        ' Both calls must succeed to consume the text; if the barcode is recognised but
        ' LeerArchivo returns False, the text goes on to the other readings. This branch leaves
        ' the input open.
        If Aplicacion.Venta.ComprobarCodigoBarrasBalanzasInteligentes(sTexto) AndAlso BalanzaInterpretarArchivo.LeerArchivo(sTexto) Then
            Exit Sub
        End If
        ' Customer card: the first and last characters must equal the configured start and end
        ' markers, each compared as a single character.
        If TPV.Net.Parametros.LectorTarjetas.Lectura.blnLectorTarjetasCliente = True AndAlso Mid(sTexto, 1, 1) = TPV.Net.Parametros.LectorTarjetas.Lectura.strClienteInicio AndAlso Mid(sTexto, sTexto.Length, 1) = TPV.Net.Parametros.LectorTarjetas.Lectura.strClienteFin Then
            Try
                ' Strips one marker character from each end, so a 6-character reading passes the 4
                ' characters between the markers to CInt; non-numeric content throws and is caught
                ' below.
                Dim iCodigoCliente As Integer = CInt(Mid(sTexto, 2, sTexto.Length - 2))
                Aplicacion.Venta.CambioDeCliente(iCodigoCliente, Nothing)
                ActualizaLiteralesCliente()
            Catch ex As Exception
                ' Covers both a failed conversion and a failing customer change; the input is
                ' still closed afterwards.
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ' Reached on success and on error alike, so a card reading always ends the dispatch
            ' here.
            OcultarInput(False)
            Exit Sub
        ElseIf TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = True AndAlso sTexto.Length = TPV.Net.Parametros.LectorTarjetas.Fidelizacion.intLongTarjeta Then
            ' The second prefix is only tested when it is configured (non-empty); otherwise only
            ' the first prefix can match.
            If Mid(sTexto, 1, TPV.Net.Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta.Length) = TPV.Net.Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta OrElse (TPV.Net.Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length > 0 AndAlso Mid(sTexto, 1, TPV.Net.Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length) = TPV.Net.Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2) Then
                Try
                    ' A failed check digit closes the input silently, without a message and
                    ' without a customer change.
                    If ComprobarDigitoControl(sTexto) = False Then
                        OcultarInput(False)
                        Exit Sub
                    End If
                    ' Single quotes are doubled so the card number can sit inside the SQL string
                    ' literal.
                    Dim sCondicion As String = "TarjetaFidelizacion='" & Replace(sTexto, "'", "''") & "'"
                    ' The CASE maps a NULL customer code to 0, so 0 means no usable local customer
                    ' for this card.
                    Dim iCodigoCliente As Integer = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CodigoDeCliente IS NULL THEN 0 ELSE CodigoDeCliente END FROM Clientes WHERE " & sCondicion, True)
                    If iCodigoCliente = 0 Then
                        ' The central lookup runs only when web services are enabled and the first
                        ' row of the store table has OnlineConsultaCliente set; in every other
                        ' case the code goes straight to the create-or-warn choice.
                        If IIf(Aplicacion.blnUtilizarWS = False OrElse CBool(Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente")) = False, False, True) Then
                            ' Runs the same query centrally for this office client; 0 again means
                            ' the card is unknown.
                            iCodigoCliente = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT CASE WHEN CodigoDeCliente IS NULL THEN 0 ELSE CodigoDeCliente END FROM Clientes WHERE " & sCondicion)
                            If iCodigoCliente = 0 Then
                                ' Unknown card: either a customer is created for it, or a warning
                                ' is shown and iCodigoCliente stays 0, so the customer is not
                                ' changed further down.
                                If TPV.Net.Parametros.Especiales.Fidelizacion.blnCrearClienteNoTarjeta = True Then
                                    iCodigoCliente = AltaClienteSinTarjeta(sTexto)
                                Else
                                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Else
                                ' The card is known centrally; the customer must also exist
                                ' locally before the sale can switch to it.
                                Dim dttClienteActualizado As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & iCodigoCliente, False, True)
                                If dttClienteActualizado Is Nothing OrElse dttClienteActualizado.Rows.Count = 0 Then
                                    ' If the central customer cannot be copied locally, the input
                                    ' is closed and the sale keeps its current customer.
                                    If AltaClienteDesdeCentral(iCodigoCliente) = False Then
                                        OcultarInput(False)
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Else
                            If TPV.Net.Parametros.Especiales.Fidelizacion.blnCrearClienteNoTarjeta = True Then
                                iCodigoCliente = AltaClienteSinTarjeta(sTexto)
                            Else
                                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End If
                    ' Only a non-zero code, whether found locally, found centrally or newly
                    ' created, changes the sale's customer and refreshes the customer labels.
                    If iCodigoCliente <> 0 Then
                        Aplicacion.Venta.CambioDeCliente(iCodigoCliente, Nothing)
                        ActualizaLiteralesCliente()
                    End If
                Catch ex As Exception
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
                OcultarInput(False)
                Exit Sub
            End If
        End If
        ' Printed document barcodes are exactly 13 characters. If ComprobacionCodigoBarrasTPV
        ' rejects the code, the text continues to the quantity or article handling.
        If TPV.Net.Parametros.General.Configuracion.blnLeerCBEnDocumentos AndAlso sTexto.Length = 13 Then
            Dim sCodigoImpreso As String = sTexto
            Dim dttResultado As DataTable = Nothing
            Dim sSerie As String = ""
            ' On success this call fills dttResultado and sSerie, which the branches below rely
            ' on.
            If ComprobacionCodigoBarrasTPV(sCodigoImpreso, dttResultado, sSerie) = True Then
                ' The first two characters give the document type, e.g. "12" becomes 12 through
                ' implicit conversion, and are matched against TipoDocumento.
                Dim iTipoDeDocumento As Integer = Mid(sCodigoImpreso, 1, 2)
                Dim sFormatoDocumento As String = ""
                ' Maps the type to a two-letter document format; ticket, collection and payment
                ' all share "TK". A type not listed leaves the format empty.
                Select Case iTipoDeDocumento
                    Case TipoDocumento.TPVEncargo
                        sFormatoDocumento = "EC"
                    Case TipoDocumento.TPVPCC
                        sFormatoDocumento = "PC"
                    Case TipoDocumento.TPVPRT
                        sFormatoDocumento = "PR"
                    Case TipoDocumento.TPVFactura
                        sFormatoDocumento = "FC"
                    Case TipoDocumento.TPVTicket, TipoDocumento.TPVCobro, TipoDocumento.TPVPago
                        sFormatoDocumento = "TK"
                    Case TipoDocumento.TPVPresupuesto
                        sFormatoDocumento = "PP"
                End Select
                If iTipoDeDocumento = TipoDocumento.TPVEncargo Then
                    ' sCargarPedidoSB holds the series only while ProcesaAccion runs and is
                    ' cleared afterwards, so later actions do not load this document again.
                    sCargarPedidoSB = sSerie
                    ProcesaAccion("VentasEncargosDeCliente", Nothing)
                    sCargarPedidoSB = ""
                ElseIf iTipoDeDocumento = TipoDocumento.TPVPresupuesto Then
                    sCargarPedidoSB = sSerie
                    ProcesaAccion("VentasPresupuestos", Nothing)
                    sCargarPedidoSB = ""
                ElseIf iTipoDeDocumento = TipoDocumento.TPVPCC OrElse iTipoDeDocumento = TipoDocumento.TPVPRT Then
                    Dim sSerieAux As String = ""
                    Dim iCliente As Long
                    Dim iTicket As Integer
                    ' sSerieAux, iCliente and iTicket start empty or zero and are handed to
                    ' CodigoDeDocumento together with sSerie before VisualizarPedido uses them.
                    CodigoDeDocumento(sSerie, sSerieAux, iCliente, iTicket)
                    VisualizarPedido(iTicket, sSerieAux, iCliente, sFormatoDocumento, 0)
                Else
                    ' VisualizarDocumento reports back through these two variables: whether a
                    ' rectifying document is wanted, and the new ticket number.
                    Dim blnGenerarRectificativa As Boolean = False
                    Dim iTicketGenerado As Integer = 0
                    VisualizarDocumento(dttResultado.Rows(0), True, blnGenerarRectificativa, iTicketGenerado)
                    ' Every value for ProcesoRecuperarDeEstadisticas comes from the first result
                    ' row, apart from the format chosen above and the generated ticket.
                    If blnGenerarRectificativa = True Then
                        ProcesoRecuperarDeEstadisticas(sFormatoDocumento, dttResultado.Rows(0)("Ticket"), iTicketGenerado, dttResultado.Rows(0)("Caja"), dttResultado.Rows(0)("CodigoDeCliente"), dttResultado.Rows(0)("Fecha"), dttResultado.Rows(0)("FormatoDocumento"), dttResultado.Rows(0)("Serie"))
                    End If
                End If
                OcultarInput(False)
                Exit Sub
            End If
        End If
        ' The quantity path needs focus on CantidadFacturada, blnPermanecerCantidad and numeric
        ' text. A number typed with any other column focused is looked up as an article code
        ' instead.
        If GridView.FocusedColumn.FieldName = "CantidadFacturada" AndAlso TPV.Net.Parametros.PantallaPrincipal.Grid.blnPermanecerCantidad AndAlso IsNumeric(sTexto) Then
            Dim bProcesarCantidad As Boolean = True
            ' Each check below only clears bProcesarCantidad, so every failing check shows its own
            ' warning and the value is applied only if all pass.
            If TPV.Net.Parametros.General.Configuracion.dblCantidadMaxima < CDbl(sTexto) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bProcesarCantidad = False
            End If
            ' Zero is refused unless the sale header's TipoDeDocumentoOrigen is "AT".
            If CDbl(sTexto) = 0 AndAlso Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") <> "AT" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(strForm, "msg_CantidadCero", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bProcesarCantidad = False
            End If
            ' Supplement limit: applies when the focused line has a CBPLU and its description
            ' contains "..", which marks supplement lines here.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") IsNot DBNull.Value AndAlso GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") <> "" AndAlso InStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion"), "..") > 0 Then
                Dim dttArticulo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU"), "'", "''") & "'", False, True)
                ' A positive ArticulosExtendidoNumerador3 on that article acts as the supplement
                ' allowance per unit of the main line.
                If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 AndAlso dttArticulo.Rows(0)("ArticulosExtendidoNumerador3") > 0 Then
                    Dim dblCantidadMini As Double = dttArticulo.Rows(0)("ArticulosExtendidoNumerador3")
                    Dim iRegistro As Integer = GridView.FocusedRowHandle
                    Dim dblCantidadActual As Double = 0
                    ' Walks upward from the focused row, using grid row handles as indexes into
                    ' Venta.Lineas, to the nearest line whose article equals the focused line's
                    ' CBPLU. If none is found, iRegistro ends at -1 and the base quantity stays 0.
                    Do While iRegistro >= 0
                        If Venta.Lineas.Rows(iRegistro)("CodigoDeArticulo") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Then
                            dblCantidadActual = Venta.Lineas.Rows(iRegistro)("CantidadFacturada")
                            Exit Do
                        End If
                        iRegistro -= 1
                    Loop
                    ' Example: allowance 2 and main-line quantity 3 give a limit of 6.
                    dblCantidadMini = dblCantidadMini * dblCantidadActual
                    Dim dblCantidadSuplementos As Double = 0
                    Dim iFila As Integer
                    ' Sums the consecutive ".." lines after the main line and stops at the first
                    ' line without "..". The focused line counts with the newly typed value
                    ' instead of its stored quantity.
                    For iFila = iRegistro + 1 To Venta.Lineas.Rows.Count - 1
                        If InStr(Venta.Lineas.Rows(iFila)("Descripcion"), "..") > 0 Then
                            If iFila <> GridView.FocusedRowHandle Then
                                dblCantidadSuplementos += Venta.Lineas.Rows(iFila)("CantidadFacturada")
                            Else
                                dblCantidadSuplementos += CDbl(sTexto)
                            End If
                        Else
                            Exit For
                        End If
                    Next
                    ' Continuing the example: supplements of 2 plus a new 5 make 7, which exceeds
                    ' 6, so the quantity is refused.
                    If dblCantidadSuplementos > dblCantidadMini Then
                        Dim sAuxiliar As String
                        sAuxiliar = Aplicacion.CadenaTraducida("Generico", "msg_SuperadosSuplementos", False)
                        sAuxiliar = String.Format(sAuxiliar, dttArticulo.Rows(0)("Descripcion"))
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, sAuxiliar, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        bProcesarCantidad = False
                    End If
                End If
            End If
            ' The grid cell is updated first. The sale line, identified by the focused row's
            ' Contador, is then updated with the same value.
            If bProcesarCantidad Then
                GridView.SetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada", CDbl(sTexto))
                Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador")), "CantidadFacturada", CDbl(sTexto), True)
            End If
        Else
            ' sCBPLU ends up as the resolved article code, or the model code when sizes and
            ' colours are active, and feeds only the supplements and alternatives bars. The line
            ' itself is inserted from the original sTexto.
            Dim sCBPLU As String = sTexto
            Dim dttArticulo As DataTable
            ' Lookup order with barcode access: barcode table exact, barcode table without the
            ' last character, article EAN-13 field, article EAN-13 without the last character,
            ' then article code. The first hit wins.
            If TPV.Net.Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                'Si la comprobacion es por Codigo de barras primero comrpuebo si existe ese articulo en la tabla de codigos de barras
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(sCBPLU, "'", "''") & "'", False, True)
                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    ' When check digits may be ignored, retries with the last character dropped,
                    ' e.g. "1234567890123" becomes "123456789012".
                    If TPV.Net.Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sCBPLU.Length > 1 Then
                        dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(Mid(sCBPLU, 1, sCBPLU.Length - 1), "'", "''") & "'", False, True)
                    End If
                End If
                If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                    ' With a positive intLongitudMaxCodigoBarras the code is cut to at most that
                    ' many characters, e.g. a limit of 12 on 13 characters compares the first 12.
                    ' A limit of 0 compares the whole code.
                    Dim strCondicionArticulo As String = "CodigoBarras_ean13='" & IIf(TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, Replace(sCBPLU.Substring(0, IIf(TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCBPLU.Length, sCBPLU.Length, TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), "'", "''"), Replace(sCBPLU, "'", "''")) & "'"
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & strCondicionArticulo, False, True)
                    If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                        If TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                            sCBPLU = dttArticulo.Rows(0)("Modelo")
                        Else
                            sCBPLU = dttArticulo.Rows(0)("CodigoDeArticulo")
                        End If
                    Else
                        If TPV.Net.Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso sTexto.Length > 1 Then
                            ' Same comparison with the last character removed first; the cut uses
                            ' length minus one when that is shorter than the limit.
                            strCondicionArticulo = "CodigoBarras_ean13='" & IIf(TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, Replace(sCBPLU.Substring(0, IIf(TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCBPLU.Length - 1, sCBPLU.Length - 1, TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), "'", "''"), Replace(Mid(sCBPLU, 1, sCBPLU.Length - 1), "'", "''")) & "'"
                            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & strCondicionArticulo, False, True)
                            If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                                If TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                                    sCBPLU = dttArticulo.Rows(0)("Modelo")
                                Else
                                    sCBPLU = dttArticulo.Rows(0)("CodigoDeArticulo")
                                End If
                            Else
                                'Vuelvo a probar en la tabla de articulos
                                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCBPLU, "'", "''") & "'", False, True)
                                If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                                    If TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                                        sCBPLU = dttArticulo.Rows(0)("Modelo")
                                    Else
                                        sCBPLU = dttArticulo.Rows(0)("CodigoDeArticulo")
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Hit in the barcode table: the model or article code is read from the barcode
                    ' row itself.
                    If TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                        sCBPLU = dttArticulo.Rows(0)("Modelo")
                    Else
                        sCBPLU = dttArticulo.Rows(0)("CodigoDeArticulo")
                    End If
                End If
            Else
                ' Without barcode access, only an exact article code is resolved; if there is no
                ' match, sCBPLU keeps the typed text.
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCBPLU, "'", "''") & "'", False, True)
                If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
                    If TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                        sCBPLU = dttArticulo.Rows(0)("Modelo")
                    Else
                        sCBPLU = dttArticulo.Rows(0)("CodigoDeArticulo")
                    End If
                End If
            End If
            ' With the floating option and at least one button, the supplements bar is shown and
            ' its timer started. Otherwise only the label shows, and only when there are buttons
            ' and the bar is not at iTopPantalla.
            If TPV.Net.Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
                BarraSuplementos1.SetArticulo(sCBPLU)
                If TPV.Net.Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales AndAlso BarraSuplementos1.NumeroBotones > 0 Then
                    BarraSuplementos1.Visible = True
                    TiSuplementos.Enabled = True
                Else
                    lblSuplementos.Visible = If(BarraSuplementos1.NumeroBotones > 0 AndAlso Not BarraSuplementos1.Top = iTopPantalla, True, False)
                End If
            End If
            If TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
                BarraAlternativos1.SetArticulo(sCBPLU)
                If TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales AndAlso BarraAlternativos1.NumeroBotones > 0 Then
                    BarraAlternativos1.Visible = True
                    TiAlternativos.Enabled = True
                Else
                    lblAlternativos.Visible = If(BarraAlternativos1.NumeroBotones > 0 AndAlso Not BarraAlternativos1.Top = iTopPantalla, True, False)
                End If
            End If
            ' Called with False before the insertion and with True after the alternatives are
            ' added; the two calls bracket all line insertions in this branch.
            ComprobarInactividadVentaActiva(False)
            ' Read before InsertaLinea, so the alternatives added below use the default quantity
            ' as it stood before this insertion.
            Dim dblCantidad As Double = Venta.CantidadPorDefecto
            ' The result code drives the follow-up below. Codes other than 1 to 4 get no further
            ' handling here, but the alternatives step still runs.
            Dim iRet As Integer = Aplicacion.Venta.InsertaLinea(sTexto, True, GridView.FocusedRowHandle)
            ' Codes 1, 2 and 4 run the serial number, zero-price and zero-weight follow-ups; code
            ' 4 also refreshes the customer labels.
            If iRet = 1 OrElse iRet = 2 OrElse iRet = 4 Then
                StbDatosVenta.Caption = ""
                LanzarNumerosDeSerie()
                PrecioIgualACero()
                CantidadIgualACeroDePeso()
                If iRet = 4 Then
                    ActualizaLiteralesCliente()
                End If
            ElseIf iRet = 3 Then
                ' Code 3 treats the text as a model: frmModelos loads it and, if confirmed, the
                ' chosen articles are added at the focused row.
                Dim f As New frmModelos
                With f
                    .Modelo = sTexto
                    If .CargarDatos Then
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            DescargarArticulosModelo(.aBotones, .PrecioIgual0, False, False, GridView.FocusedRowHandle)
                        End If
                    End If
                    ' The dialog form is closed and disposed whether or not its data loaded or the
                    ' user confirmed.
                    .Close()
                    .Dispose()
                End With
            End If
            ' When automatic incorporation is on, every alternative row on the bar is added at its
            ' current sale price and the quantity captured above, whatever result InsertaLinea
            ' gave.
            If TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnBarraVisible AndAlso TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnIncorporarAutomaticamente AndAlso BarraAlternativos1.NumeroBotones > 0 Then
                For i As Integer = 0 To BarraAlternativos1.MisAlternativos.Rows.Count - 1
                    Aplicacion.Venta.InsertaLinea(BarraAlternativos1.MisAlternativos.Rows(i)("CodigoDeArticulo"), BarraAlternativos1.MisAlternativos.Rows(i)("Descripcion"), Aplicacion.Venta.PrecioVenta(BarraAlternativos1.MisAlternativos.Rows(i)("CodigoDeArticulo")), 0, dblCantidad, 0, "", "", True, False, GridView.FocusedRowHandle)
                Next
            End If
            ComprobarInactividadVentaActiva(True)
        End If
    End Sub

    ''' <summary>
    ''' On each tick the input is closed and the first free table is loaded when its number is
    ''' positive. The vendors bar is reset only if single-sale linking is on and the bar is visible;
    ''' a result of 0 leaves the current sale as it is.
    ''' </summary>
    Private Sub TiLiberarVentaActiva_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiLiberarVentaActiva.Tick
        Dim iMesa As Integer = 0
        OcultarInput(False)
        iMesa = Mesa.CogerPrimeraLibre
        If iMesa > 0 Then
            CargaMesa(iMesa)
            If TPV.Net.Parametros.Vendedores.Formulario.blnVincularVentaUnica AndAlso TPV.Net.Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then
                BarraVendedores1.Reinicializar()
            End If
        End If
    End Sub

End Class
