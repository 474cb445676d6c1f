' Shared helpers of the Rutinas class for the point-of-sale data layer. They reconcile a delivery
' note against the invoiced sales lines and build two parallel text reports of the differences.
' They also open a lookup dialog, pick the busy cursor for web-service calls, and push an order
' header to the web service and then renumber the matching local cash journal rows. Finally, they
' insert message rows for several stores and check a warehouse against a configured list. They
' share only global state held in Aplicacion, such as the store number and the web-service flags,
' and none depends on another having run first.
Namespace Helpers.DAL

    Partial Public Class Rutinas

        ''' <summary>
        ''' Compares the delivery-note quantities with the invoiced quantities per article code and
        ''' returns display lines for each mismatch. It also appends a second, fixed-width report to
        ''' aMensaje. Duplicate codes in either table are summed first, so only per-article totals
        ''' are compared. An empty return list means every article matched; on an exception,
        ''' whatever was built before the failure is returned.
        ''' </summary>
        Private Shared Function ComprobarCambiosRecibidos(ByVal dttAlbaranDetalles As DataTable, ByVal dttLineasVenta As DataTable, ByRef aMensaje As ArrayList) As ArrayList
            Dim aDiferenciasArticulos As New ArrayList
            Dim blnEncontrado As Boolean
            Dim dttAlbaranCorregido As New DataTable
            Dim i As Integer
            Dim j As Integer
            Dim strCodigoYdescripcion As String
            Dim drDatos As DataRow

            Try
                Dim dttLineasVentaCorregido As New DataTable
                Dim dttAlbaranDetallesCorregido As New DataTable

                ' The aggregated copies keep only code, description and quantity, so any other
                ' columns of the input tables play no part in the comparison.
                dttLineasVentaCorregido.Columns.Add("CodigoDeArticulo", GetType(String))
                dttLineasVentaCorregido.Columns.Add("Descripcion", GetType(String))
                dttLineasVentaCorregido.Columns.Add("CantidadFacturada", GetType(Double))

                dttAlbaranDetallesCorregido.Columns.Add("CodigoDeArticulo", GetType(String))
                dttAlbaranDetallesCorregido.Columns.Add("Descripcion", GetType(String))
                dttAlbaranDetallesCorregido.Columns.Add("Cantidad", GetType(Double))

                'corrección de artículos repetidos
                For i = 0 To dttLineasVenta.Rows.Count - 1
                    ' Linear search over the rows aggregated so far, e.g. sales rows A 2, B 1, A 3
                    ' become A 5, B 1. The description of the first occurrence is kept. Codes stay
                    ' unique in the aggregate, so at most one row matches.
                    blnEncontrado = False
                    For j = 0 To dttLineasVentaCorregido.Rows.Count - 1
                        If dttLineasVenta.Rows(i).Item("CodigoDeArticulo") = dttLineasVentaCorregido.Rows(j).Item("CodigoDeArticulo") Then
                            dttLineasVentaCorregido.Rows(j).Item("CantidadFacturada") += dttLineasVenta.Rows(i).Item("CantidadFacturada")
                            blnEncontrado = True
                        End If
                    Next j
                    If blnEncontrado = False Then
                        drDatos = dttLineasVentaCorregido.NewRow
                        drDatos("CodigoDeArticulo") = dttLineasVenta.Rows(i).Item("CodigoDeArticulo")
                        drDatos("Descripcion") = dttLineasVenta.Rows(i).Item("Descripcion")
                        drDatos("CantidadFacturada") = dttLineasVenta.Rows(i).Item("CantidadFacturada")
                        dttLineasVentaCorregido.Rows.Add(drDatos)
                    End If
                Next i

                'corrección de artículos repetidos
                For i = 0 To dttAlbaranDetalles.Rows.Count - 1
                    ' Same aggregation for the delivery-note rows, summing the Cantidad column
                    ' instead of CantidadFacturada.
                    blnEncontrado = False
                    For j = 0 To dttAlbaranDetallesCorregido.Rows.Count - 1
                        If dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo") = dttAlbaranDetallesCorregido.Rows(j).Item("CodigoDeArticulo") Then
                            dttAlbaranDetallesCorregido.Rows(j).Item("Cantidad") += dttAlbaranDetalles.Rows(i).Item("Cantidad")
                            blnEncontrado = True
                        End If
                    Next j
                    If blnEncontrado = False Then
                        drDatos = dttAlbaranDetallesCorregido.NewRow
                        drDatos("CodigoDeArticulo") = dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo")
                        drDatos("Descripcion") = dttAlbaranDetalles.Rows(i).Item("Descripcion")
                        drDatos("Cantidad") = dttAlbaranDetalles.Rows(i).Item("Cantidad")
                        dttAlbaranDetallesCorregido.Rows.Add(drDatos)
                    End If
                Next i

                'limpieza
                dttAlbaranDetalles = Nothing
                ' The ByVal parameter is rebound to the aggregated copy. From here on the loop
                ' reads summed quantities, and the caller's variable keeps pointing at its own
                ' table.
                dttAlbaranDetalles = dttAlbaranDetallesCorregido.Copy

                ' Working copy of the sales totals. Each matched row is removed from it, so the
                ' rows left after the loop are articles invoiced but absent from the delivery
                ' note.
                dttAlbaranCorregido = dttLineasVentaCorregido.Copy
                For i = 0 To dttAlbaranDetalles.Rows.Count - 1
                    blnEncontrado = False
                    ' Code plus description cut to 35 characters, so the first column of the
                    ' display line normally stays within its 55-character padding.
                    strCodigoYdescripcion = Mid(dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo") & " " & dttAlbaranDetalles.Rows(i).Item("Descripcion"), 1, 35)
                    For j = 0 To dttAlbaranCorregido.Rows.Count - 1
                        If dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo") = dttAlbaranCorregido.Rows(j).Item("CodigoDeArticulo") Then
                            blnEncontrado = True
                            If dttAlbaranDetalles.Rows(i).Item("Cantidad") <> dttAlbaranCorregido.Rows(j).Item("CantidadFacturada") Then
                                ' The header is written only while the difference list is empty.
                                ' The same test controls the aMensaje header, so aMensaje gets its
                                ' header and blank line even if the caller passed it in with
                                ' entries already.
                                If aDiferenciasArticulos.Count = 0 Then
                                    aDiferenciasArticulos.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion",
                                                                    "Grid_Col_Articulo", False) & Space(40) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Albaran", False) & Space(10) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Recepcion", False))
                                    aDiferenciasArticulos.Add("___________________________________________________________________________________________________")
                                    ' Display columns are article text padded to 55, the delivery
                                    ' quantity padded to 30, then the invoiced quantity.
                                    aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & dttAlbaranCorregido.Rows(j).Item("CantidadFacturada").ToString)

                                    aMensaje.Add("Modelo                               Documento     Confirmado     Diferencia")
                                    aMensaje.Add("")
                                    ' Difference is delivered minus invoiced. For example, a
                                    ' delivery total of 10 against 8 invoiced prints 2; a
                                    ' shortfall prints a negative number.
                                    aMensaje.Add(dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(16, " ") & dttAlbaranCorregido.Rows(j).Item("CantidadFacturada").ToString.PadRight(15, " ") & (dttAlbaranDetalles.Rows(i).Item("Cantidad") - dttAlbaranCorregido.Rows(j).Item("CantidadFacturada")).ToString)
                                Else
                                    aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & dttAlbaranCorregido.Rows(j).Item("CantidadFacturada").ToString)
                                    aMensaje.Add(dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(16, " ") & dttAlbaranCorregido.Rows(j).Item("CantidadFacturada").ToString.PadRight(15, " ") & (dttAlbaranDetalles.Rows(i).Item("Cantidad") - dttAlbaranCorregido.Rows(j).Item("CantidadFacturada")).ToString)
                                End If
                            End If
                            ' Removing at j shifts the later rows, which is harmless only because
                            ' the loop exits immediately afterwards.
                            dttAlbaranCorregido.Rows.RemoveAt(j)
                            Exit For
                        End If
                    Next j
                    ' The article was delivered but never invoiced. Confirmed is written as 0, and
                    ' the difference equals the delivered quantity, e.g. 6 delivered gives 6.
                    If blnEncontrado = False Then
                        'si llegamos aquí es que todo lo que se facturó ha de entrar
                        If aDiferenciasArticulos.Count = 0 Then
                            aDiferenciasArticulos.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion",
                                                                "Grid_Col_Articulo", False) & Space(40) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Albaran", False) & Space(10) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Recepcion", False))
                            aDiferenciasArticulos.Add("___________________________________________________________________________________________________")
                            aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & "0")

                            aMensaje.Add("Modelo                               Documento     Confirmado     Diferencia")
                            aMensaje.Add("")
                            aMensaje.Add(dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(16, " ") & "0".ToString.PadRight(15, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString)
                        Else
                            aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(30, " ") & "0")
                            aMensaje.Add(dttAlbaranDetalles.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString.PadRight(16, " ") & "0".ToString.PadRight(15, " ") & dttAlbaranDetalles.Rows(i).Item("Cantidad").ToString)
                        End If
                    End If
                Next i

                ' Remaining rows were invoiced but not delivered. Delivered is shown as 0, and the
                ' difference is the negated invoiced total, e.g. 4 invoiced gives -4.
                For i = 0 To dttAlbaranCorregido.Rows.Count - 1
                    strCodigoYdescripcion = Mid(dttAlbaranCorregido.Rows(i).Item("CodigoDeArticulo") & " " & dttAlbaranCorregido.Rows(i).Item("Descripcion"), 1, 35)

                    If aDiferenciasArticulos.Count = 0 Then
                        aDiferenciasArticulos.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion",
                                                        "Grid_Col_Articulo", False) & Space(40) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Albaran", False) & Space(10) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Recepcion", False))
                        aDiferenciasArticulos.Add("___________________________________________________________________________________________________")
                        aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & "0".PadRight(30, " ") & dttAlbaranCorregido.Rows(i).Item("CantidadFacturada").ToString)

                        aMensaje.Add("Modelo                               Documento     Confirmado     Diferencia")
                        aMensaje.Add("")
                        aMensaje.Add(dttAlbaranCorregido.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & "0".ToString.PadRight(16, " ") & dttAlbaranCorregido.Rows(i).Item("CantidadFacturada").ToString.PadRight(15, " ") & (0 - dttAlbaranCorregido.Rows(i).Item("CantidadFacturada")).ToString)
                    Else
                        aDiferenciasArticulos.Add(strCodigoYdescripcion.PadRight(55, " ") & "0".PadRight(30, " ") & dttAlbaranCorregido.Rows(i).Item("CantidadFacturada").ToString)
                        aMensaje.Add(dttAlbaranCorregido.Rows(i).Item("CodigoDeArticulo").ToString.PadRight(43, " ") & "0".ToString.PadRight(16, " ") & dttAlbaranCorregido.Rows(i).Item("CantidadFacturada").ToString.PadRight(15, " ") & (0 - dttAlbaranCorregido.Rows(i).Item("CantidadFacturada")).ToString)
                    End If
                Next i
            Catch ex As Exception
                'si va mal confiamos que asi no pase el arranque de caja y que si sea cuestionado.
                MsgBox("Error calculando diferencias: " & ex.Message)
            End Try

            ' The lines accumulated so far are returned even after an error, so a caller cannot
            ' tell a partial result from a complete one.
            Return aDiferenciasArticulos
        End Function

        ''' <summary>
        ''' Shows the lookup form modally, configured with the query, the field to return, a type
        ''' and the multi-select flag. It returns the form's Resultado only when the dialog closes
        ''' with OK, and an empty string otherwise. The form is disposed in both cases.
        ''' </summary>
        Public Shared Function Buscadora(ByVal sSQL As String, ByVal sCampoARetornar As String, ByVal sTipo As String, Optional ByVal bSeleccionMultiple As Boolean = False) As String
            Dim frm As New frmBuscadora
            Buscadora = ""

            With frm
                .Consulta = sSQL
                .Campo = sCampoARetornar
                .Tipo = sTipo
                .SeleccionMultiple = bSeleccionMultiple
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Buscadora = .Resultado
                End If
                .Dispose()
            End With
            frm = Nothing
        End Function

        ''' <summary>
        ''' Returns the standard wait cursor unless web services are in use for transfers, or the
        ''' caller forces it. In that case it tries the animated cursor in WS.ani from the working
        ''' directory.
        ''' </summary>
        Public Shared Function CargarCursorWS(Optional ByVal bForzar As Boolean = False) As Cursor
            Dim hLoadingCursor As IntPtr
            CargarCursorWS = Cursors.WaitCursor

            ' AndAlso means the store row is read only when web services are enabled; dttTienda
            ' must then have at least one row. OrElse lets bForzar bypass both settings.
            If (Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos")) OrElse bForzar Then
                Try
                    hLoadingCursor = LoadCursorFromFile("WS.ani")

                    ' A zero handle means the file could not be loaded, so the wait cursor is
                    ' kept. Any exception is swallowed with the same result.
                    If Not IntPtr.Zero.Equals(hLoadingCursor) Then
                        CargarCursorWS = New Cursor(hLoadingCursor)
                    End If
                Catch ex As Exception

                End Try
            End If
        End Function

        ''' <summary>
        ''' Sends the order header, and optionally cash journal rows, to the web service. On success
        ''' it rewrites the matching local DiarioCaja rows with the service's movement ids. It
        ''' returns True only after a successful call. blnDesactivadosWS is cleared first and set
        ''' again only when an exception occurs, not when the service merely returns False.
        ''' </summary>
        Public Shared Function ActualizarEncargosWS(ByVal dttPedido As DataTable, Optional ByVal dttDiarioCaja As DataTable = Nothing) As Boolean
            Dim strError As String = ""
            Dim i As Integer
            Dim strSQL As String = ""
            Try
                Aplicacion.blnDesactivadosWS = False
                ' The local UTC offset, in ticks as text, is attached to each table's extended
                ' properties so it goes with the table into the service call.
                If Not dttPedido Is Nothing Then dttPedido.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                If Not dttDiarioCaja Is Nothing Then dttDiarioCaja.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString

                If Aplicacion.WS.ActualizarCabeceraPedido(Aplicacion.iOfficeClienteID, dttPedido, strError, dttDiarioCaja) Then
                    If Not dttDiarioCaja Is Nothing Then
                        For i = 0 To dttDiarioCaja.Rows.Count - 1
                            strSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}', Concepto='{1}', Ticket={2} WHERE Posicion={3}"
                            ' The movement id gets a prefix of "C" on the central server or the
                            ' store number elsewhere; for example, store 3 and id 45 give '3-45'.
                            ' The concept is built from the configured format with
                            ' series-number/year, the year reduced to its last two digits by Mid
                            ' from position 3. Single quotes are doubled in both values, and
                            ' Ticket takes the order number.
                            strSQL = String.Format(strSQL, Replace(IIf(SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & dttDiarioCaja.Rows(i).Item("IdMovimientoCliente"), "'", "''"), _
                                                   Replace(String.Format(CynoRex.TPV.Net.Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, dttPedido.Rows(0).Item("Serie") & "-" & dttPedido.Rows(0).Item("Numero") & "/" & Mid(dttPedido.Rows(0).Item("Año").ToString, 3)), "'", "''"), _
                                                   dttPedido.Rows(0).Item("Numero"), _
                                                   dttDiarioCaja.Rows(i).Item("Posicion"))
                            ' Each journal row is matched by its Posicion, so the update touches
                            ' only rows the caller passed in.
                            VGSQL.ExecuteSQL(strSQL, False, True)
                        Next i
                    End If
                    Return True
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_InfWSOcupado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' A service refusal shows an informational notice and logs the service's error
                    ' text, but leaves web services marked active.
                    Aplicacion.GuardarError("Error WS modificacion encargo cliente: " & strError, "")
                    Return False
                End If
            Catch ex As Exception
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & strError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' An exception marks web services as disabled globally, which the rest of the
                ' application can check.
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Inserts one Mensajes row per numeric entry in the comma-separated sPara. The entry is
        ''' written to the Tienda column, and non-numeric entries are skipped; for example, "3,x,5"
        ''' yields rows for stores 3 and 5.
        ''' </summary>
        Public Shared Sub GenerarMensaje(ByVal sTipo As String, ByVal sAsunto As String, ByVal sMensaje As String, ByVal sPara As String)
            Dim sSQL As String
            Dim sPropietarios() As String
            Dim i As Integer

            sPropietarios = Split(sPara, ",")

            For i = 0 To UBound(sPropietarios)
                If IsNumeric(sPropietarios(i)) Then
                    sSQL = "INSERT INTO Mensajes (Tipo,Asunto,Mensaje,Propietario,Fecha,FechaMensajeAnterior,Tienda,FechaUltimaModificacion,VgeComunicacion,"
                    sSQL += "Enviado,Leido,Sistema) VALUES ("
                    sSQL += "'" & Replace(sTipo, "'", "''") & "','" & Replace(sAsunto, "'", "''") & "','" & Replace(sMensaje, "'", "''") & "',"
                    ' Propietario is always this store's administrator on the current server, e.g.
                    ' T3.Administrador. followed by the server name in upper case.
                    sSQL += "'T" & Aplicacion.intNumeroDeTienda & ".Administrador." & ConnectionParams.Server.ToUpper & "',"
                    ' Style 103 makes SQL Server read the date text as day/month/year. The
                    ' trailing constants set VgeComunicacion 0, Enviado 0, Leido 1 and Sistema 0.
                    sSQL += "CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103),CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103)," & sPropietarios(i) & ",CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103),0,0,1,0)"

                    VGSQL.ExecuteSQL(sSQL, False, True)
                End If
            Next i
        End Sub

        ''' <summary>
        ''' True when lAlmacen appears in the comma-separated list of allowed warehouses from the
        ''' stock-printing parameters. The search stops at the first match.
        ''' </summary>
        Public Shared Function AlmacenPermitido(ByVal lAlmacen As Long) As Boolean
            Dim aAlmacenes() As String
            Dim i As Integer

            AlmacenPermitido = False
            aAlmacenes = Split(CynoRex.TPV.Net.Parametros.Impresion.Existencias.strAlmacenesPermitidos, ",")
            For i = 0 To aAlmacenes.Length - 1
                ' Each entry is converted with CDbl before comparing, so surrounding spaces such
                ' as "1, 2" still match 2.
                If CDbl(aAlmacenes(i)) = lAlmacen Then
                    AlmacenPermitido = True
                    Exit For
                End If
            Next i
        End Function
    End Class
End Namespace
