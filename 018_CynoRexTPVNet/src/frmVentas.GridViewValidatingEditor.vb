' Checks every edit made in the sales-line grid before the grid commits it, and fills in the rest
' of the line from what was typed. Text typed in the grid is first tested as a customer card, a
' loyalty card or a 13-character document barcode. Each of those consumes the input: it changes
' the sale's customer or opens a document, clears the value and cancels the row edit. Any other
' input is validated by the focused column. An article code is resolved through barcodes, special
' codes, gift cards, scale PLUs or size-and-colour models, then description, quantity, price,
' discount and amount are filled in. Price, quantity and discount edits check seller permission
' tokens and configured limits, and each recomputes the amount as quantity × (100 − discount)/100
' × price. The handler shares form-level state with the rest of the form: the flags
' bNoEnviaraVisor, bLineaTarjetaRegalo and bCambiarClienteTarjetaRegalo, and the strings
' sValorAFiltrar and sCargarPedidoSB.
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Math
Imports DevExpress.XtraEditors.Controls
Imports System.ServiceProcess
Imports System.Data.SqlServerCe
Imports Microsoft.PointOfService
Imports System.Threading.Thread

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "


#End Region

#Region " Eventos "

    Private Sub GridView_ValidatingEditor(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GridView.ValidatingEditor
        ' While the form is in design mode nothing is checked and e.Valid is left unchanged.
        If bEstadoModoDiseño Then Exit Sub

        ' Every check in this handler sits inside this test, so when blnPantallaTactil is set the
        ' edit reaches the grid without any of the card, barcode, article, price, quantity or
        ' discount checks.
        If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil = True Then
            Dim sArticulo As String = ""
            ' bValid only gates the per-column Select further down. It turns False only when an
            ' existing line fails the seller check, and in that case no column check runs at all.
            Dim bValid As Boolean = True
            Dim bModificaDescipcion As Boolean = False
            ' dCantidad is used as scratch space by every column branch when it computes the line
            ' amount, so its value never carries over between branches.
            Dim dCantidad As Double
            ' This starts at 0, which falls back to the sale's default quantity; barcode units,
            ' box quantity or weight may replace it below.
            Dim dCantidadArticulo As Double = 0
            ' dCantidadTratada is passed to EsCodigoDeBarrasEspecial. Later it is used either as
            ' the weight for a variable-weight code or as the amount to convert for a CP code.
            Dim dCantidadTratada As Double = 0
            Dim bEsCP, bEsPesoVariable As Boolean
            ' The focused row handle is captured once, before anything in the handler moves the
            ' focus. Every later cell write goes to this handle.
            Dim row As Integer = GridView.FocusedRowHandle
            Dim iPosicion As Integer
            Dim dPeso As Double
            Dim dt, dtBarras, dttModelos As DataTable
            ' Both gift-card flags are cleared on every validation so that a previous scan's state
            ' does not carry into this line. Only the gift-card branch under the article code sets
            ' them again.
            bCambiarClienteTarjetaRegalo = False
            bLineaTarjetaRegalo = False

            ' DBNull is turned into Nothing, so the single Nothing test that follows covers both
            ' an empty cell and a database null.
            If e.Value Is DBNull.Value Then
                e.Value = Nothing
            End If
            If Not e.Value Is Nothing Then

                Dim sDatos As String
                ' Carriage returns, line feeds, tabs and single quotes are removed, and
                ' surrounding spaces are trimmed. For example " 123" followed by CR and LF becomes
                ' "123". Only sDatos is cleaned; e.Value itself keeps the raw text, which the
                ' article branch reads later.
                sDatos = Replace(e.Value, Chr(13) & Chr(10), "")
                sDatos = Replace(sDatos, Chr(10), "")
                sDatos = Replace(sDatos, Chr(13), "")
                sDatos = Replace(sDatos, Chr(9), "")
                sDatos = Replace(sDatos, Chr(39), "")
                sDatos = Trim(sDatos)

                ' Card-reader detection is skipped while discount, quantity or price is being
                ' edited. Numbers typed into those columns are therefore never read as a customer
                ' card, even if they happen to start and end with the reader's marker characters.
                If LectorTarjetas.Lectura.blnLectorTarjetasCliente AndAlso GridView.FocusedColumn.FieldName <> "PorDescuento" AndAlso GridView.FocusedColumn.FieldName <> "CantidadFacturada" AndAlso GridView.FocusedColumn.FieldName <> "PrecioVenta" Then
                    ' Es lector de Tarjetas??
                    If Mid(sDatos, 1, 1) = LectorTarjetas.Lectura.strClienteInicio AndAlso Mid(sDatos, sDatos.Length, 1) = LectorTarjetas.Lectura.strClienteFin Then
                        'Es una tarjeta de cliente
                        Dim lngClienteLeido As Integer

                        ' Any failure while parsing the code or changing the customer lands in the
                        ' Catch. The edit is then marked invalid with the card-reader error text,
                        ' and the card text is still discarded below.
                        Try
                            ' The customer code is the text between the first and last characters.
                            ' With start marker X and end marker Y, the input "X1234Y" gives
                            ' Mid(…, 2, 4) = "1234", which becomes 1234. Any non-numeric text
                            ' inside the markers makes CInt throw.
                            lngClienteLeido = CInt(Mid(sDatos, 2, sDatos.Length - 2))

                            ' The sale's customer is changed first, and only then are the
                            ' on-screen customer labels refreshed, so the labels show the new
                            ' customer.
                            Aplicacion.Venta.CambioDeCliente(lngClienteLeido, Nothing)
                            ActualizaLiteralesCliente()
                            e.Valid = True
                        Catch ex As Exception
                            e.Valid = False
                            e.ErrorText = CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False)
                        End Try
                        ' The card text is never written into the cell. When the sale already has
                        ' lines, the pending row edit is also cancelled. Both paths end validation
                        ' here, so no column check runs on card input.
                        e.Value = Nothing
                        If Venta.Lineas.Rows.Count > 0 Then
                            GridView.CancelUpdateCurrentRow()
                            Exit Sub
                        End If
                        Exit Sub
                    End If
                End If
                ' A loyalty card is recognised by exact length plus one of two prefixes. The
                ' second prefix is tested only when it has at least one character.
                If LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
                    If sDatos.Length = LectorTarjetas.Fidelizacion.intLongTarjeta Then
                        If (Mid(sDatos, 1, LectorTarjetas.Fidelizacion.strPrefijoTarjeta.Length) = LectorTarjetas.Fidelizacion.strPrefijoTarjeta) OrElse (LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length > 0 AndAlso Mid(sDatos, 1, LectorTarjetas.Fidelizacion.strPrefijoTarjeta2.Length) = LectorTarjetas.Fidelizacion.strPrefijoTarjeta2) Then

                            ' Es una tarjeta de Fidelizacion
                            Dim lngClienteLeido As Integer
                            Dim strWhere As String

                            Try

                                ' When the control digit fails, the edit is rejected with no error
                                ' text and the handler returns at once. The value is not cleared
                                ' and the row edit is not cancelled.
                                If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.ComprobarDigitoControl(sDatos) Then
                                    e.Valid = False
                                    Exit Sub
                                End If

                                strWhere = "TarjetaFidelizacion='" & sDatos & "'"
                                ' The CASE turns a null customer code into 0. From here on, 0
                                ' means that no local customer holds this card.
                                lngClienteLeido = CInt(ExecuteSQLScalar("SELECT CASE WHEN CodigoDeCliente IS NULL THEN 0 ELSE CodigoDeCliente END FROM Clientes WHERE " & strWhere, True))
                                If lngClienteLeido = 0 Then 'no existe en local. Si en Web
                                    ' The central lookup through the web service runs only when
                                    ' the web service is enabled and the shop row allows online
                                    ' customer queries. Otherwise the flow goes straight to the
                                    ' create-or-reject choice.
                                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente") Then
                                        lngClienteLeido = CInt(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT CASE WHEN CodigoDeCliente IS NULL THEN 0 ELSE CodigoDeCliente END FROM Clientes WHERE " & strWhere))
                                        If lngClienteLeido = 0 Then 'Local y Central
                                            ' The card is unknown both locally and centrally.
                                            ' Depending on blnCrearClienteNoTarjeta, a new
                                            ' customer is created from the card number or the edit
                                            ' is rejected.
                                            If Parametros.Especiales.Fidelizacion.blnCrearClienteNoTarjeta Then
                                                lngClienteLeido = CynoRex.TPV.Net.Helpers.DAL.Rutinas.AltaClienteSinTarjeta(sDatos)
                                            Else
                                                e.Valid = False
                                                e.ErrorText = CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False)
                                            End If
                                        Else
                                            Dim dttCliente As DataTable
                                            ' The customer exists centrally. If the local Clientes
                                            ' table has no row for it, the customer is imported
                                            ' from central first. If that import fails, the edit
                                            ' is rejected and the handler returns without clearing
                                            ' the value.
                                            dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & lngClienteLeido, False, True)
                                            If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                                                If CynoRex.TPV.Net.Helpers.DAL.Rutinas.AltaClienteDesdeCentral(lngClienteLeido) = False Then
                                                    e.Valid = False
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' The web service is not usable, so the same choice as
                                        ' above applies: create a customer from the card number,
                                        ' or reject the edit with the card-reader error.
                                        If Parametros.Especiales.Fidelizacion.blnCrearClienteNoTarjeta Then
                                            lngClienteLeido = CynoRex.TPV.Net.Helpers.DAL.Rutinas.AltaClienteSinTarjeta(sDatos)
                                        Else
                                            e.Valid = False
                                            e.ErrorText = CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False)
                                        End If
                                    End If
                                End If

                                ' A customer change happens only for a nonzero code. In the reject
                                ' paths lngClienteLeido stays 0, so e.Valid keeps the False set
                                ' above.
                                If lngClienteLeido <> 0 Then
                                    Aplicacion.Venta.CambioDeCliente(lngClienteLeido, Nothing)
                                    ActualizaLiteralesCliente()
                                    e.Valid = True
                                End If

                            Catch ex As Exception
                                e.Valid = False
                                e.ErrorText = CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False)
                            End Try
                            ' Whatever the outcome, the card number is cleared so that it never
                            ' becomes an article code.
                            e.Value = Nothing
                            If Venta.Lineas.Rows.Count > 0 OrElse GridView.RowCount > 0 Then 'En fidelización se ejecuta también con cabecera sin lineas y para cualquier documento que no este cobrado (PC...)
                                GridView.CancelUpdateCurrentRow()
                                Exit Sub
                            End If
                            Exit Sub
                        End If
                    End If
                End If

                ' When document barcodes are enabled, any 13-character input is first offered to
                ' ComprobacionCodigoBarrasTPV. If that check fails, the text falls through to the
                ' normal article handling below.
                If General.Configuracion.blnLeerCBEnDocumentos AndAlso sDatos.Length = 13 Then
                    Dim dttDoc As DataTable = Nothing
                    Dim sEAN As String = ""
                    If CynoRex.TPV.Net.Helpers.DAL.Rutinas.ComprobacionCodigoBarrasTPV(sDatos, dttDoc, sEAN) Then
                        ' The first two digits give the document type. For example, an input
                        ' starting with "05" gives 5, which is compared against the TipoDocumento
                        ' values.
                        Dim iTipoDoc As Integer = CInt(Mid(sDatos, 1, 2))
                        Dim strTipoDocumento As String = ""
                        ' The type is mapped to the two-letter code used by VisualizarPedido and
                        ' ProcesoRecuperarDeEstadisticas. Ticket, charge and payment all map to
                        ' "TK", and a type not listed here leaves the string empty.
                        Select Case iTipoDoc
                            Case TipoDocumento.TPVEncargo
                                strTipoDocumento = "EC"
                            Case TipoDocumento.TPVPCC
                                strTipoDocumento = "PC"
                            Case TipoDocumento.TPVPRT
                                strTipoDocumento = "PR"
                            Case TipoDocumento.TPVFactura
                                strTipoDocumento = "FC"
                            Case TipoDocumento.TPVTicket, TipoDocumento.TPVCobro, TipoDocumento.TPVPago
                                strTipoDocumento = "TK"
                            Case TipoDocumento.TPVPresupuesto
                                strTipoDocumento = "PP"
                        End Select
                        ' Orders and budgets are opened through ProcesaAccion. The code to load
                        ' travels in the form field sCargarPedidoSB, which is cleared right after
                        ' the action so that a later call of the same action does not reuse it.
                        If iTipoDoc = TipoDocumento.TPVEncargo Then
                            sCargarPedidoSB = sEAN 'Recuperar desde servidor una cadena a procesar que no viene del escaneo de codigos de barras
                            ProcesaAccion("VentasEncargosDeCliente", sender)
                            sCargarPedidoSB = ""
                        ElseIf iTipoDoc = TipoDocumento.TPVPresupuesto Then
                            sCargarPedidoSB = sEAN 'Recuperar desde servidor una cadena a procesar que no viene del escaneo de codigos de barras
                            ProcesaAccion("VentasPresupuestos", sender)
                            sCargarPedidoSB = ""
                        ElseIf iTipoDoc = TipoDocumento.TPVPCC OrElse iTipoDoc = TipoDocumento.TPVPRT Then
                            Dim strSerie As String = ""
                            Dim CodigoDeCliente As Long = 0
                            Dim CodigoDePedido As Integer = 0
                            ' strSerie, CodigoDeCliente and CodigoDePedido start empty or zero.
                            ' They are handed to CodigoDeDocumento together with sEAN before
                            ' VisualizarPedido uses them to show the customer order.
                            CodigoDeDocumento(sEAN, strSerie, CodigoDeCliente, CodigoDePedido)
                            VisualizarPedido(CodigoDePedido, strSerie, CodigoDeCliente, strTipoDocumento, 0)

                        Else
                            ' Every other type, including tickets, invoices and types not matched
                            ' above, is shown from the first row that the barcode check returned.
                            ' Only when the user chooses to recover it is the document reloaded
                            ' from statistics, using that row's fields.
                            Dim recuperado As Boolean = False
                            Dim iTicket As Integer = 0
                            VisualizarDocumento(dttDoc.Rows(0), True, recuperado, iTicket)
                            If recuperado Then
                                ProcesoRecuperarDeEstadisticas(strTipoDocumento, dttDoc.Rows(0)("Ticket"), iTicket, dttDoc.Rows(0)("Caja"), dttDoc.Rows(0)("CodigoDeCliente"), dttDoc.Rows(0)("Fecha"), CStr(dttDoc.Rows(0)("FormatoDocumento")), dttDoc.Rows(0)("Serie"))
                            End If
                        End If

                        ' A recognised document barcode is accepted as a valid edit but creates no
                        ' line. The value is cleared and the row edit cancelled before the handler
                        ' returns.
                        e.Value = Nothing
                        e.Valid = True
                        GridView.CancelUpdateCurrentRow()
                        Exit Sub
                    End If
                End If
            End If

            ' Editing an existing line, rather than the new-line row, first needs
            ' ComprobarSiCambioVendedorPorLinea to pass. When it does not, every column check is
            ' skipped and e.Valid is left as it was.
            If EsLineaInsercion(row) = False Then
                If ComprobarSiCambioVendedorPorLinea(row) = False Then
                    bValid = False
                Else
                    bModificaDescipcion = True
                    bValid = True
                End If
            End If

            If bValid Then
                Try
                    ' The remaining checks depend on which column is being edited. Columns not
                    ' listed here get no validation from this handler.
                    Select Case GridView.FocusedColumn.FieldName
                        Case "CodigoDeArticulo"

                            ' A Nothing value is turned into an empty string so that the string
                            ' comparisons below do not see Nothing.
                            If e.Value Is Nothing Then e.Value = ""
                            ' While the article key is active, non-empty text is kept in
                            ' sValorAFiltrar and validation ends here, with no article lookup.
                            If bPulsadaTeclaArticulos = True Then
                                If e.Value <> "" Then
                                    sValorAFiltrar = e.Value
                                    Exit Sub
                                End If
                            End If

                            ' sArticulo comes from the raw editor value with only single quotes
                            ' removed. The cleaned sDatos from above is not reused here.
                            sArticulo = Replace(e.Value, "'", "")

                            ' Vemos si estamos intentando meter una cantidad a continuación
                            If sArticulo IsNot Nothing AndAlso sArticulo.Length > 0 Then
                                ' SOLUCION PARA PODER INTRODUCIR CANTIDADES AL PRINCIPIO DEL CAMPO CODIGO DE ARTICULO
                                If InStr(sArticulo, "*") > 0 OrElse InStr(sArticulo, "+") > 0 Then
                                    ' On the new-line row, text such as "3*" or "3+" is a quantity
                                    ' still being typed. iPosicion finds the first "*" (or "+"
                                    ' when there is no "*"), and when the text before it is
                                    ' numeric, or the text is the bare symbol, the handler exits
                                    ' and leaves the editor value in place. "AB*" is not numeric,
                                    ' so it carries on as an article code. Any exception here is
                                    ' swallowed.
                                    If EsLineaInsercion(row) Then
                                        Try
                                            iPosicion = InStr(sArticulo, "*")
                                            If iPosicion = 0 Then iPosicion = InStr(sArticulo, "+")
                                            If Mid(sArticulo, sArticulo.Length) = "*" OrElse Mid(sArticulo, sArticulo.Length) = "+" Then
                                                If (IsNumeric(sArticulo.Substring(0, iPosicion - 1)) OrElse sArticulo.Length = 1) Then
                                                    Exit Sub
                                                End If
                                            End If
                                        Catch ex As Exception
                                            ' nada, continuamos la ejecucion
                                        End Try
                                    End If
                                End If

                                ' The code exactly as typed is stored before any barcode
                                ' translation. The box-quantity lookup below reads this stored
                                ' value, not the translated sArticulo.
                                Venta.UltimoArticuloIntroducido = sArticulo
                                ' The lookup goes in order: an exact match in CodigosDeBarras, the
                                ' same code without its last character, the Articulos EAN-13
                                ' column, and that column without the last character. When nothing
                                ' matches, sArticulo stays as typed.
                                If General.Configuracion.blnAccesoPorCodigoDeBarras = True Then
                                    'Primero buscamos si podemos escanear un ean13
                                    dtBarras = ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & sArticulo & "'", False, True)
                                    ' The retry without the last character only runs when ignoring
                                    ' the check digit is configured and the code has at least two
                                    ' characters.
                                    If dtBarras Is Nothing OrElse dtBarras.Rows.Count = 0 Then
                                        If General.Configuracion.blnCBIgnorarDigitoControl AndAlso sArticulo.Length > 1 Then
                                            dtBarras = ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Mid(sArticulo, 1, sArticulo.Length - 1) & "'", False, True)
                                        End If
                                    End If
                                    If dtBarras Is Nothing OrElse dtBarras.Rows.Count = 0 Then
                                        Dim sWhere As String
                                        ' A positive maximum length keeps at most that many
                                        ' leading characters. With a limit of 8, a 13-character
                                        ' code is searched by its first 8 characters; with a limit
                                        ' of 20 it is searched whole; with a limit of 0 the length
                                        ' is not restricted.
                                        sWhere = "CodigoBarras_ean13='" & IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sArticulo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sArticulo.Length, sArticulo.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), sArticulo) & "'"
                                        dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                                            ' A match in the Articulos EAN-13 column only swaps in
                                            ' the article code. The quantity stays 0 here, so the
                                            ' sale's default quantity applies later.
                                            sArticulo = dt.Rows(0).Item("CodigoDeArticulo")
                                        Else
                                            'Si no hay digito de control probamos a quitar el último carácter
                                            If General.Configuracion.blnCBIgnorarDigitoControl AndAlso sArticulo.Length > 1 Then
                                                ' This retry drops the last (check) character;
                                                ' with a length limit set it also keeps at most
                                                ' that many leading characters, so
                                                ' "8412345678905" with a limit of 12 becomes
                                                ' "841234567890".
                                                sWhere = "CodigoBarras_ean13='" & IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sArticulo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sArticulo.Length - 1, sArticulo.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(sArticulo, 1, sArticulo.Length - 1)) & "'"
                                                dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                                                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                                                    sArticulo = dt.Rows(0).Item("CodigoDeArticulo")
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' A CodigosDeBarras row can carry a unit count. With
                                        ' Unidades 6, a sale default of 2 and a configured default
                                        ' of 1, the quantity is 6 × 2 = 12. When both defaults are
                                        ' equal it is simply 6, and a null or zero Unidades falls
                                        ' back to the sale default.
                                        sArticulo = CStr(dtBarras.Rows(0).Item("CodigoDeArticulo"))
                                        If dtBarras.Rows(0)("Unidades") IsNot DBNull.Value AndAlso dtBarras.Rows(0)("Unidades") <> 0 Then
                                            If Venta.CantidadPorDefecto <> General.Configuracion.intCantidadPorDefecto Then
                                                dCantidadArticulo = dtBarras.Rows(0)("Unidades") * Venta.CantidadPorDefecto
                                            Else
                                                dCantidadArticulo = dtBarras.Rows(0)("Unidades")
                                            End If
                                        Else
                                            dCantidadArticulo = Venta.CantidadPorDefecto
                                        End If
                                    End If
                                End If

                                'Si tiene cantidad por caja introducimos la cantidad predefinida en las propiedades del articulo
                                If General.Configuracion.blnHabilitarCantidadPorCaja Then
                                    ' The box-quantity lookup uses the code as typed. When a
                                    ' barcode was scanned, this query usually finds no article
                                    ' row, and the Else branch then reloads the article by the
                                    ' translated code. When CantidadPorCaja is positive it
                                    ' replaces any quantity taken from the barcode.
                                    dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.UltimoArticuloIntroducido, "'", "''") & "'", False, True)
                                    If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 AndAlso dt.Rows(0)("CantidadPorCaja") IsNot DBNull.Value AndAlso dt.Rows(0)("CantidadPorCaja") > 0 Then
                                        dCantidadArticulo = dt.Rows(0)("CantidadPorCaja")
                                    Else
                                        dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                                    End If
                                Else
                                    dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                                End If

                                ' When no article matched, the text is tried as a gift card of the
                                ' configured length and prefix. The article code is the three
                                ' characters right after the prefix. With a two-character prefix,
                                ' "TR0011234" gives "001".
                                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                    If LectorTarjetas.TarjetaRegalo.blnActivadaTarjetaRegalo _
                                       AndAlso sArticulo.Length = LectorTarjetas.TarjetaRegalo.intLongTarjeta _
                                       AndAlso sArticulo.Substring(0, LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta.Length) = LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta Then
                                        dt = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Mid(sArticulo, LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta.Length + 1, 3), "'", "''") & "'", False, True)
                                        If (Not dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                                            ' For an article under serial control, the whole card
                                            ' number is kept in the line's Observaciones column.
                                            If CBool(dt.Rows(0)("ControlParlotserie")) Then
                                                GridView.SetRowCellValue(row, "Observaciones", sArticulo)
                                            End If
                                            sArticulo = dt.Rows(0)("CodigoDeArticulo")
                                            bLineaTarjetaRegalo = True
                                            ' The line is marked as a gift card. A customer change
                                            ' is also flagged when the sale's customer differs
                                            ' from the customer configured for gift cards.
                                            If Venta.Cabecera.Rows(0).Item("CodigoDeCliente") <> LectorTarjetas.TarjetaRegalo.intClienteTarjeta Then bCambiarClienteTarjetaRegalo = True
                                        End If
                                    End If
                                End If

                                ' EsCodigoDeBarrasEspecial is given dCantidadTratada, dt, bEsCP
                                ' and bEsPesoVariable. When it returns True, e.Valid is not
                                ' touched here and the steps below read dt.Rows(0) directly, so
                                ' that path relies on dt holding the article row.
                                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                    If Not EsCodigoDeBarrasEspecial(sArticulo, dCantidadTratada, dt, bEsCP, bEsPesoVariable) Then
                                        'comprobar si es una sección interna
                                        If Parametros.Balanza.Configuracion.blnActivarPLU AndAlso BalanzaInterpretarArchivo.LeerArchivo(sArticulo) Then
                                            GridView.CancelUpdateCurrentRow()
                                            e.Valid = True
                                            ShowAndSelectEditor(GridView)
                                            GridView.MoveLastVisible()
                                            GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")
                                            Exit Sub
                                        End If

                                        ' The code is looked up as a size-and-colour model only
                                        ' after every article, barcode and special-code lookup has
                                        ' failed.
                                        dttModelos = ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'", False, True)
                                        If Parametros.General.Configuracion.blnActivarTallasYColores = True AndAlso dttModelos IsNot Nothing AndAlso dttModelos.Rows.Count > 0 Then
                                            'El codigo es un modelo. Descargamos sus tallas y colores
                                            ' Creamos Form Seleccion de Talla y Color para el Modelo en cuestión.
                                            Dim f As New frmModelos
                                            With f
                                                .Modelo = sArticulo
                                                ' The row edit is cancelled before the dialog opens,
                                                ' so the model code itself never becomes a line.
                                                ' Only the sizes and colours chosen in the dialog
                                                ' are added, by DescargarArticulosModelo, starting
                                                ' at the focused row.
                                                If .CargarDatos Then
                                                    e.Valid = True
                                                    GridView.CancelUpdateCurrentRow()
                                                    ShowAndSelectEditor(GridView)
                                                    If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                        DescargarArticulosModelo(.aBotones, .PrecioIgual0, False, False, GridView.FocusedRowHandle)
                                                    End If
                                                    f.Close()
                                                    f.Dispose()
                                                    GridView.MoveLastVisible()
                                                    GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")
                                                    'Suplementos y Articulos Relacionados. Barras No visibles
                                                    If Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
                                                        BarraSuplementos1.SetArticulo(sArticulo)
                                                        If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales = True And BarraSuplementos1.NumeroBotones > 0 Then
                                                            BarraSuplementos1.Visible = True
                                                            TiSuplementos.Enabled = True
                                                        Else
                                                            lblSuplementos.Visible = BarraSuplementos1.NumeroBotones > 0 And (BarraSuplementos1.Top <> iTopPantalla)
                                                        End If
                                                    End If
                                                    ' The alternatives bar follows the same rule as the
                                                    ' supplement bar: float when the floating option is
                                                    ' on and there are buttons, otherwise show its label
                                                    ' when there are buttons and the bar is not at
                                                    ' iTopPantalla.
                                                    If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
                                                        BarraAlternativos1.SetArticulo(sArticulo)
                                                        If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales = True And BarraAlternativos1.NumeroBotones > 0 Then
                                                            BarraAlternativos1.Visible = True
                                                            TiAlternativos.Enabled = True
                                                        Else
                                                            lblAlternativos.Visible = BarraAlternativos1.NumeroBotones > 0 And (BarraAlternativos1.Top <> iTopPantalla)
                                                        End If
                                                    End If

                                                    Exit Sub

                                                End If
                                            End With
                                        Else
                                            ' For an unknown code, the error text ends with the
                                            ' typed value. Only a non-empty value is written to
                                            ' the log file, and then the cell is cleared.
                                            e.Valid = False
                                            e.ErrorText = CadenaTraducida(Me.Name, "msg_ArticuloNoExiste", False) & ":" & e.Value
                                            If e.Value <> "" Then
                                                CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Artículo leido y no encuentra: " & sArticulo)
                                            End If
                                            e.Value = Nothing
                                            GridView.SetFocusedValue(e.Value)
                                        End If
                                    Else
                                        ' For a variable-weight code, the decoded weight becomes
                                        ' the quantity. For a CP code the quantity is left alone
                                        ' here and derived later from the price.
                                        If bEsPesoVariable Then dCantidadArticulo = dCantidadTratada
                                    End If
                                Else
                                    ' At this point dt holds the article row, so the line is
                                    ' provisionally accepted and goes on to the visibility checks
                                    ' below.
                                    e.Valid = True
                                End If

                                If e.Valid Then
                                    ' An article that is hidden from the point of sale or obsolete
                                    ' is rejected. When it was the grid's only row, that line is
                                    ' also removed through the OcultoBorrarLinea action.
                                    If dt.Rows(0).Item("OcultarEnTPV") OrElse dt.Rows(0).Item("Obsoleto") Then
                                        e.Valid = False
                                        e.ErrorText = CadenaTraducida(Me.Name, "msg_ArticuloNoTPV", False)
                                        e.Value = Nothing
                                        GridView.CancelUpdateCurrentRow()
                                        If GridView.RowCount = 1 Then
                                            ProcesaAccion("OcultoBorrarLinea", Me)
                                        End If
                                    End If

                                    ' When both sides have a value, the article's TipoTienda text
                                    ' must contain the shop's type. With TipoTienda "AB", a shop
                                    ' of type "B" gives InStr 2 and is allowed, while type "C"
                                    ' gives 0 and is rejected. A null or empty TipoTienda allows
                                    ' every shop.
                                    If e.Valid AndAlso (Not Aplicacion.dttTienda.Rows(0)("TipoDeTienda") Is DBNull.Value) AndAlso (Not dt.Rows(0)("TipoTienda") Is DBNull.Value) AndAlso (dt.Rows(0)("TipoTienda").Length > 0) AndAlso (InStr(dt.Rows(0)("TipoTienda"), Aplicacion.dttTienda.Rows(0)("TipoDeTienda")) < 1) Then
                                        e.Valid = False
                                        e.ErrorText = CadenaTraducida(Me.Name, "msg_ArticuloNoTPV", False)
                                        e.Value = Nothing
                                        GridView.CancelUpdateCurrentRow()
                                    End If

                                    ' strFamiliasOcultar holds quoted family codes separated by
                                    ' commas. Wrapping the list in commas makes only whole entries
                                    ' match: "'01','02'" becomes ",'01','02',", which is then
                                    ' searched for ",'02',". This test does not look at e.Valid
                                    ' first.
                                    If Parametros.PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 And InStr("," & Parametros.PantallaPrincipal.Familias.strFamiliasOcultar & ",", ",'" & dt.Rows(0).Item("Familia") & "',") > 0 Then
                                        e.Valid = False
                                        e.ErrorText = CadenaTraducida(Me.Name, "msg_ArticuloNoTPV", False)
                                        e.Value = Nothing
                                        GridView.CancelUpdateCurrentRow()
                                    End If

                                    ' From here the line is filled only if none of the three
                                    ' visibility checks above rejected the article.
                                    If e.Valid Then

                                        ' The value the grid commits becomes the resolved article
                                        ' code, not the barcode or card number that was scanned.
                                        If e.Value <> sArticulo Then e.Value = sArticulo
                                        With GridView
                                            If dt.Rows(0).Item("Descripcion") Is DBNull.Value Then
                                                .SetRowCellValue(row, .Columns("Descripcion"), "")
                                            Else
                                                .SetRowCellValue(row, .Columns("Descripcion"), dt.Rows(0).Item("Descripcion"))
                                            End If
                                            .SetRowCellValue(row, .Columns("CodigoDeArticulo"), sArticulo)
                                            ' A weighed article that did not come from a
                                            ' variable-weight barcode takes its quantity from the
                                            ' scale when the first scale row is active. In every
                                            ' other case it gets the barcode or box quantity, or
                                            ' the sale default when that is 0.
                                            If dt.Rows(0).Item("TratamientoPeso") AndAlso Not bEsPesoVariable Then
                                                If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 Then
                                                    If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") Then
                                                        '...cambiar por balanza
                                                        If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "O" Then
                                                            Try
                                                                DispositivosOPOS.Balanza.DirectIO(235, 1, DBNull.Value)
                                                                DispositivosOPOS.Balanza.DisplayText(CStr(dt.Rows(0).Item("Descripcion")))
                                                                DispositivosOPOS.Balanza.UnitPrice = CDec(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))) * 1000)
                                                                dPeso = DispositivosOPOS.Balanza.ReadWeight(10000)
                                                                dPeso = dPeso / 1000
                                                            Catch ex As Exception
                                                                ' A zero-weight exception puts the default quantity
                                                                ' in place of the weight. Any other exception leaves
                                                                ' dPeso at 0, which leads to the retry prompt below.
                                                                If ex.Message = "Zero-Weight" Then
                                                                    ' Balanza a cero, le asignamos la cantidad a CantidadPorDefecto
                                                                    dPeso = Venta.CantidadPorDefecto
                                                                End If
                                                            End Try
                                                        ElseIf CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "X" Then
                                                            ' Port type "X" picks the scale library by the
                                                            ' configured name. Any name not listed leaves dPeso
                                                            ' at 0.
                                                            Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                                                Case "AVERY"
                                                                    dPeso = BalanzaDLL.LeerPeso(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))))
                                                                Case "METTLERTOLEDO"
                                                                    dPeso = BalanzaMettlerToledo.GetPeso(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))))
                                                            End Select
                                                        Else
                                                            dPeso = Aplicacion.obalanza.LeerPeso
                                                        End If
                                                        ' A positive weight becomes the quantity. Otherwise
                                                        ' the scale's own display is hidden according to its
                                                        ' name, and the user is asked whether to retry.
                                                        If dPeso > 0 Then
                                                            .SetRowCellValue(row, .Columns("CantidadFacturada"), dPeso)
                                                        Else
                                                            Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                                                Case "DALBEBEX SCALE"
                                                                    ShowMessageBlueDisplay("", 1, 20, 11, 0)
                                                                Case "AVERY"
                                                                    BalanzaDLL.OcultarVisorVendedor()
                                                                Case "METTLERTOLEDO"
                                                                    BalanzaMettlerToledo.OcultarVisor(True)
                                                            End Select
                                                            If DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_BalanzaInestable", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Retry Then

                                                                ' Retry reads the scale once more in the same way.
                                                                ' This time an OPOS exception sets the default
                                                                ' quantity and shows the error message, and a result
                                                                ' of zero or less leaves the quantity at 0.
                                                                If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "O" Then
                                                                    Try
                                                                        DispositivosOPOS.Balanza.DirectIO(235, 1, DBNull.Value)
                                                                        DispositivosOPOS.Balanza.DisplayText(CStr(dt.Rows(0).Item("Descripcion")))
                                                                        DispositivosOPOS.Balanza.UnitPrice = CDec(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))) * 1000)
                                                                        dPeso = DispositivosOPOS.Balanza.ReadWeight(10000)
                                                                        dPeso = dPeso / 1000
                                                                    Catch ex As Exception
                                                                        dPeso = Venta.CantidadPorDefecto
                                                                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_BalanzaInestable", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                                    End Try
                                                                ElseIf CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "X" Then
                                                                    Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                                                        Case "AVERY"
                                                                            dPeso = BalanzaDLL.LeerPeso(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))))
                                                                        Case "METTLERTOLEDO"
                                                                            dPeso = BalanzaMettlerToledo.GetPeso(Aplicacion.Venta.PrecioVenta(CStr(dt.Rows(0).Item("CodigoDeArticulo"))))
                                                                    End Select
                                                                Else
                                                                    dPeso = Aplicacion.obalanza.LeerPeso
                                                                End If
                                                                If dPeso > 0 Then
                                                                    .SetRowCellValue(row, .Columns("CantidadFacturada"), dPeso)
                                                                Else
                                                                    .SetRowCellValue(row, .Columns("CantidadFacturada"), 0)
                                                                End If
                                                            Else
                                                                ' On Cancel, the scale display is restored, the
                                                                ' quantity set to 0 and the row edit cancelled. The
                                                                ' edit is still accepted and focus returns to the
                                                                ' code column, so no line is added.
                                                                Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                                                    Case "DALBEBEX SCALE"
                                                                        ShowDisplayPC(False)
                                                                    Case "AVERY"
                                                                        BalanzaDLL.MostrarVisorVendedor()
                                                                    Case "METTLERTOLEDO"
                                                                        BalanzaMettlerToledo.OcultarVisor(False)
                                                                End Select
                                                                .SetRowCellValue(row, .Columns("CantidadFacturada"), 0)
                                                                GridView.CancelUpdateCurrentRow()
                                                                e.Valid = True
                                                                ShowAndSelectEditor(GridView)
                                                                GridView.MoveLastVisible()
                                                                GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")
                                                                Exit Sub
                                                            End If
                                                            ' After a retry, the scale display hidden before the
                                                            ' prompt is shown again, whatever the retry
                                                            ' returned.
                                                            Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                                                Case "DALBEBEX SCALE"
                                                                    ShowDisplayPC(False)
                                                                Case "AVERY"
                                                                    BalanzaDLL.MostrarVisorVendedor()
                                                                Case "METTLERTOLEDO"
                                                                    BalanzaMettlerToledo.OcultarVisor(False)
                                                            End Select
                                                        End If
                                                    Else
                                                        ' The scale is configured but inactive, so the
                                                        ' quantity is the barcode or box quantity, or the
                                                        ' sale default when that is 0.
                                                        .SetRowCellValue(row, .Columns("CantidadFacturada"), IIf(dCantidadArticulo = 0, Venta.CantidadPorDefecto, dCantidadArticulo))
                                                    End If
                                                Else
                                                    ' No scale is configured at all, so the same
                                                    ' quantity rule applies: the barcode or box
                                                    ' quantity, or the sale default when that is 0.
                                                    .SetRowCellValue(row, .Columns("CantidadFacturada"), IIf(dCantidadArticulo = 0, Venta.CantidadPorDefecto, dCantidadArticulo))
                                                End If
                                            Else
                                                ' An article without weight handling, or one already
                                                ' weighed through a variable-weight barcode, takes
                                                ' dCantidadArticulo, or the sale default when that
                                                ' is 0.
                                                .SetRowCellValue(row, .Columns("CantidadFacturada"), IIf(dCantidadArticulo = 0, Venta.CantidadPorDefecto, dCantidadArticulo))
                                            End If

                                            If e.Valid Then
                                                ' The price comes from the sale's pricing for the
                                                ' resolved article, and the discount from the sale's
                                                ' current default discount.
                                                .SetRowCellValue(row, .Columns("PrecioVenta"), Aplicacion.Venta.PrecioVenta(sArticulo))
                                                .SetRowCellValue(row, .Columns("PorDescuento"), Venta.PorDescuento)
                                                'Code Patches por configuración regional
                                                If bEsCP Then
                                                    If CDbl(.GetRowCellValue(row, .Columns("PrecioVenta"))) = 0 Then
                                                        .SetRowCellValue(row, .Columns("PrecioVenta"), Math.Round((dCantidadTratada / CDbl(.GetRowCellValue(row, .Columns("CantidadFacturada")))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio))
                                                    Else
                                                        .SetRowCellValue(row, .Columns("CantidadFacturada"), (dCantidadTratada * 100) / ((100 * .GetRowCellValue(row, .Columns("PrecioVenta"))) - (.GetRowCellValue(row, .Columns("PrecioVenta")) * .GetRowCellValue(row, .Columns("PorDescuento")))))
                                                    End If
                                                End If

                                                ' Amount = quantity × (100 − discount) / 100 ×
                                                ' price, rounded to the company's amount decimals.
                                                ' For example, 3 × 0.9 × 2.5 = 6.75.
                                                dCantidad = .GetRowCellValue(row, .Columns("CantidadFacturada"))
                                                dCantidad = dCantidad * ((100 - .GetRowCellValue(row, .Columns("PorDescuento"))) / 100)
                                                dCantidad = dCantidad * .GetRowCellValue(row, .Columns("PrecioVenta"))
                                                dCantidad = Math.Round(dCantidad, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                                .SetRowCellValue(row, .Columns("Importe"), dCantidad)

                                            End If

                                            ' For stock-controlled articles, the stock check gets
                                            ' the resolved code and the quantity. A False result
                                            ' rejects the edit and cancels the row, removing the
                                            ' line when it is the only one. A True result that
                                            ' still carries a message marks the edit invalid with
                                            ' that message, but keeps the filled line values.
                                            If dt.Rows(0).Item("TratarStock") Then
                                                Dim strMsg As String = ""
                                                If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.AvisarRupturaStockMinimos(e.Value, .GetRowCellValue(row, .Columns("CantidadFacturada")), False, strMsg) Then
                                                    e.ErrorText = strMsg
                                                    e.Valid = False
                                                    e.Value = Nothing
                                                    GridView.CancelUpdateCurrentRow()
                                                    If GridView.RowCount = 1 Then
                                                        ProcesaAccion("OcultoBorrarLinea", Me)
                                                    End If
                                                ElseIf strMsg.Length > 0 Then
                                                    e.ErrorText = strMsg
                                                    e.Valid = False
                                                End If
                                            End If
                                        End With

                                        ' With sizes and colours active, the supplement and
                                        ' alternative bars are keyed by the article's model, so
                                        ' every size of one model shows the same buttons. A null
                                        ' model gives an empty key.
                                        Dim strCodigoDeModelo As String = sArticulo
                                        If General.Configuracion.blnActivarTallasYColores = True Then
                                            strCodigoDeModelo = CType(ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'", True), String)
                                        End If
                                        If Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
                                            BarraSuplementos1.SetArticulo(strCodigoDeModelo)
                                            'Barras No visibles
                                            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales = True And BarraSuplementos1.NumeroBotones > 0 Then
                                                BarraSuplementos1.Visible = True
                                                TiSuplementos.Enabled = True
                                            Else
                                                lblSuplementos.Visible = BarraSuplementos1.NumeroBotones > 0 And (BarraSuplementos1.Top <> iTopPantalla)
                                            End If
                                        End If

                                        If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
                                            BarraAlternativos1.SetArticulo(strCodigoDeModelo)
                                            'Barras No visibles
                                            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales = True And BarraAlternativos1.NumeroBotones > 0 Then
                                                BarraAlternativos1.Visible = True
                                                TiAlternativos.Enabled = True
                                            Else
                                                lblAlternativos.Visible = BarraAlternativos1.NumeroBotones > 0 And (BarraAlternativos1.Top <> iTopPantalla)
                                            End If
                                        End If
                                    End If

                                End If
                            End If

                        Case "PrecioVenta"
                            ' Seller permissions are a semicolon-delimited string. When it
                            ' contains ";CambioPrecio;" and the line's current price is not 0, the
                            ' edit is refused and the old price is written back. A line whose
                            ' price is still 0 can be priced.
                            If InStr(sPermisosVendedor, (";CambioPrecio;")) > 0 And GridView.GetRowCellValue(row, GridView.Columns("PrecioVenta")) <> 0 Then
                                e.ErrorText = CadenaTraducida(Me.Name, "msg_NoPermiso", False)
                                GridView.SetRowCellValue(row, GridView.Columns("PrecioVenta"), GridView.GetRowCellValue(row, GridView.Columns("PrecioVenta")))
                                e.Valid = False
                            Else
                                ' In the "RES" sector, supplement lines skip the zero-price test.
                                ' Elsewhere a zero price always gets the warning text, but the
                                ' edit is rejected only when zero prices are not allowed.
                                If Not (General.Configuracion.strSector = "RES" AndAlso Aplicacion.Venta.EsUnSuplemento(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeArticulo")))) Then
                                    If Not e.Value Is Nothing Then
                                        If e.Value = 0 Then
                                            e.ErrorText = CadenaTraducida(Me.Name, "msg_PrecioIgual0", False)

                                            If Parametros.General.Configuracion.blnPermitirPrecio0 = False Then e.Valid = False
                                        End If
                                    End If
                                End If
                            End If

                            If e.Valid = True Then
                                ' When zero prices are allowed, e.Valid stays True even though the
                                ' warning text above was set, so the price is still checked
                                ' against the maximum and written.
                                If Math.Abs(CDbl(e.Value)) <= General.Configuracion.dblPrecioMaximo Then
                                    ' The maximum is compared on the absolute value. A
                                    ' negative price is stored as positive, e.g. -3 becomes 3.
                                    If e.Value < 0 Then e.Value *= -1
                                    With GridView
                                        ' bNoEnviaraVisor is raised while the price and amount
                                        ' cells are written, and lowered afterwards.
                                        bNoEnviaraVisor = True
                                        e.Value = Math.Round(CDbl(e.Value), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                                        ' The change is audited with the line's article code, as
                                        ' "old -> new": for example "2.5 -> 3", with the new value
                                        ' already rounded to the price decimals.
                                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Cambio", False).ToUpper & " " & CadenaTraducidaT("frmVentas", "Grid_Col_PrecioVenta", False).ToUpper,
                                                                               .GetRowCellValue(row, "PrecioVenta") & " -> " & e.Value, .GetRowCellValue(row, "CodigoDeArticulo"), "M")
                                        .SetRowCellValue(row, .Columns("PrecioVenta"), e.Value)
                                        dCantidad = .GetRowCellValue(row, "CantidadFacturada")
                                        dCantidad = dCantidad * ((100 - .GetRowCellValue(row, "PorDescuento")) / 100)
                                        dCantidad = dCantidad * .GetRowCellValue(row, "PrecioVenta")
                                        dCantidad = Math.Round(dCantidad, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                        .SetRowCellValue(row, "Importe", dCantidad)
                                        bNoEnviaraVisor = False
                                        e.Valid = True
                                    End With
                                Else
                                    e.Valid = False
                                    e.ErrorText = CadenaTraducida(Me.Name, "msg_PrecioMaxSuperado", False)
                                End If
                            End If

                        Case "CantidadFacturada"
                            ' Devoluciones de cajon== es como si se hubiese invertido el signo.
                            If InStr(sPermisosVendedor, (";UtilidadesInvertirSignoLinea;")) > 0 OrElse Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                If Math.Sign(GridView.GetRowCellValue(row, "CantidadFacturada")) <> 0 Then
                                    If Math.Sign(e.Value) <> 0 Then
                                        ' Only a flip between two nonzero signs is checked here.
                                        ' Changing to or from zero passes, and a refused flip leaves
                                        ' validation at this point.
                                        If Math.Sign(GridView.GetRowCellValue(row, "CantidadFacturada")) <> Math.Sign(e.Value) Then
                                            ' For a "PC" order, a sign flip is refused only when
                                            ' that order type does not allow returns. Otherwise
                                            ' the seller token alone refuses it.
                                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                                If Not CynoRex.TPV.Net.Parametros.PedidoCliente.Configuracion.blnPermitirDevoluciones Then
                                                    e.ErrorText = CadenaTraducida(Me.Name, "msg_AccionNoPermitidaEnEncargo", False)
                                                    GridView.SetRowCellValue(row, "CantidadFacturada", GridView.GetRowCellValue(row, "CantidadFacturada"))
                                                    e.Valid = False
                                                    Exit Sub
                                                End If
                                            Else
                                                e.ErrorText = CadenaTraducida(Me.Name, "msg_NoPermiso", False)
                                                GridView.SetRowCellValue(row, "CantidadFacturada", GridView.GetRowCellValue(row, "CantidadFacturada"))
                                                e.Valid = False
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            With GridView
                                ' Lines already invoiced or printed to the kitchen cannot change
                                ' quantity unless the configuration allows it. The old value is
                                ' written back and the edit is rejected with an empty error text.
                                If (Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnPermitirModificarVentaFacturada) _
                                        AndAlso ((.GetRowCellValue(.FocusedRowHandle, "Facturado") IsNot DBNull.Value AndAlso .GetRowCellValue(row, "Facturado")) _
                                        OrElse (.GetRowCellValue(.FocusedRowHandle, "ImpresoCocina") IsNot DBNull.Value AndAlso .GetRowCellValue(row, "ImpresoCocina"))) Then
                                    GridView.SetRowCellValue(row, GridView.Columns("CantidadFacturada"), GridView.GetRowCellValue(row, GridView.Columns("CantidadFacturada")))
                                    e.ErrorText = ""
                                    e.Valid = False
                                Else
                                    ' Zero is accepted only on documents originating from "AT".
                                    ' Any other zero is rejected with the zero-quantity error when
                                    ' the line has an article; on an empty line it is neither
                                    ' accepted nor rejected here.
                                    If e.Value <> 0 OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "AT" AndAlso e.Value = 0) Then
                                        ' Only the upper limit is checked, so negative quantities
                                        ' of any size pass this test.
                                        If e.Value <= General.Configuracion.dblCantidadMaxima Then
                                            ' Stock is checked only when the article's TratarStock
                                            ' flag is set. Here any False result rejects the edit,
                                            ' unlike the article branch, where a warning message
                                            ' alone also made it invalid.
                                            If ExecuteSQLScalar("SELECT TratarStock FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(.GetRowCellValue(row, "CodigoDeArticulo")), "'", "''") & "'", True) Then
                                                Dim strMsg As String = ""
                                                If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.AvisarRupturaStockMinimos(.GetRowCellValue(row, .Columns("CodigoDeArticulo")), e.Value, False, strMsg) Then
                                                    e.ErrorText = strMsg
                                                    e.Valid = False
                                                End If
                                            End If
                                            If e.Valid Then
                                                bNoEnviaraVisor = True
                                                ' MostrarMsgRuptura is set only while the quantity
                                                ' cell is written, and cleared before the amount is
                                                ' recomputed.
                                                Aplicacion.Venta.MostrarMsgRuptura = True
                                                ' When the company tracks serial numbers with
                                                ' control type "S" and the line has Observaciones,
                                                ' the quantity is forced to one unit with the same
                                                ' sign: 5 becomes 1 and −3 becomes −1.
                                                If CynoRex.TPV.Net.Parametros.General.Empresa.blnTratamientoNumerosSerie AndAlso CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TipoControl").ToUpper = "S" AndAlso .GetRowCellValue(row, "Observaciones") IsNot DBNull.Value AndAlso .GetRowCellValue(row, "Observaciones") <> "" AndAlso e.Value <> 1 AndAlso e.Value <> -1 Then
                                                    'se van incrementando las devoluciones a 1 unidad
                                                    If e.Value > 0 Then
                                                        e.Value = 1
                                                        .SetRowCellValue(row, "CantidadFacturada", 1.0)
                                                    Else
                                                        e.Value = -1
                                                        .SetRowCellValue(row, "CantidadFacturada", -1.0)
                                                    End If
                                                Else
                                                    .SetRowCellValue(row, .Columns("CantidadFacturada"), CDbl(e.Value))
                                                End If
                                                'calulamos el importe
                                                Aplicacion.Venta.MostrarMsgRuptura = False
                                                ' The amount is recomputed from the stored quantity,
                                                ' so a serial-controlled line is priced for the
                                                ' forced ±1 and not for the typed value.
                                                dCantidad = .GetRowCellValue(row, .Columns("CantidadFacturada"))
                                                dCantidad = dCantidad * ((100 - .GetRowCellValue(row, .Columns("PorDescuento"))) / 100)
                                                dCantidad = dCantidad * .GetRowCellValue(row, .Columns("PrecioVenta"))
                                                dCantidad = Math.Round(dCantidad, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                                .SetRowCellValue(row, .Columns("Importe"), dCantidad)
                                                bNoEnviaraVisor = False
                                                e.Valid = True
                                            End If
                                        Else
                                            e.Valid = False
                                            e.ErrorText = CadenaTraducida(Me.Name, "msg_CantidadMaxSuperada", False)
                                        End If
                                    ElseIf GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") IsNot DBNull.Value Then
                                        e.Valid = False
                                        e.ErrorText = CadenaTraducida(Me.Name, "msg_CantidadCero", False)
                                    End If
                                End If
                            End With
                        Case "PorDescuento"
                            ' A seller whose permission string contains ";OcultoDescuento;" cannot
                            ' change the discount at all. The previous value is written back.
                            If InStr(sPermisosVendedor, ";OcultoDescuento;") > 0 Then
                                e.ErrorText = CadenaTraducida(Me.Name, "msg_NoPermiso", False)
                                GridView.SetRowCellValue(row, GridView.Columns("PorDescuento"), GridView.GetRowCellValue(row, GridView.Columns("PorDescuento")))
                                e.Valid = False
                            ElseIf e.Value <= General.Configuracion.dblDescuentoMaximo Then
                                With GridView
                                    bNoEnviaraVisor = True
                                    .SetRowCellValue(row, .Columns("PorDescuento"), Math.Round(CDbl(e.Value), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio))
                                    ' The amount uses the discount just stored, so a 10 % discount
                                    ' on 2 units at 5.00 gives 9.00.
                                    dCantidad = .GetRowCellValue(row, .Columns("CantidadFacturada"))
                                    dCantidad = dCantidad * ((100 - .GetRowCellValue(row, .Columns("PorDescuento"))) / 100)
                                    dCantidad = dCantidad * .GetRowCellValue(row, .Columns("PrecioVenta"))
                                    dCantidad = Math.Round(dCantidad, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                    .SetRowCellValue(row, .Columns("Importe"), dCantidad)
                                    bNoEnviaraVisor = False
                                    e.Valid = True
                                End With
                            Else
                                e.Valid = False
                                e.ErrorText = CadenaTraducida(Me.Name, "msg_DescuentoMaxSuperado", False)

                            End If
                    End Select
                Catch ex As Exception
                    ' Any exception in the column checks is reported at Informacion severity.
                    ' e.Valid keeps whatever the failing branch last set.
                    ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                End Try
            End If
        End If
    End Sub

#End Region

End Class
