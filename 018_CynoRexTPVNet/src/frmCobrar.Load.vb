' Prepares the payment form when it loads, before the cashier or an automatic mode settles the
' sale. It copies the configured payment methods, adds rows for the voucher, points and
' prior-deposit methods depending on the sign of the rounded sale total and on configuration, and
' drops the credit and FENVOBEX rows when they do not apply. It then binds that table to the grid
' and seeds the amount still owed into one row. It sets the focused row and the button states. In
' the modes other than "OcultoCobrar" it finishes by calling ProcesaTecla, so the form settles
' itself without user input. The flags blnIniciando, blnCargando and blnAcarreoImporte are changed
' at fixed points so the rest of the form can tell loading apart from user edits.
#Region "Imports"

Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Structs
Imports CynoRex.TPV.Net.Factory
Imports CynoRex.TPV.Net.Helpers.DAL

#End Region

Partial Public Class frmCobrar
    Inherits XtraForm

    Private Sub frmCobrar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim dRw As DataRow
        Dim jj As Integer
        Dim intMyCodigoDeDocumento As Integer
        Dim intMySerieDeDocumento As Long

        Dim sNumeroDeDocumento As String
        Dim sSQL As String
        Dim sSQL2 As String
        Dim sSerieDeDocumento As String
        Dim ex As Exception

        Dim blnEncontrado As Boolean

        Dim sMsgError As String

        Dim blnEncontradoSoloCreditoConMoneda As Boolean

        Dim ii As Integer
        Dim kk As Integer

        Dim dDescontado As Double

        blnIniciando = True

        PagadoACuenta = 0

        ' Si no es un cobro oculto normal, ocultamos la ventana
        If CobroDirecto <> "OcultoCobrar" Then
            ' Every mode except "OcultoCobrar" collapses the window to zero size and sends it
            ' behind the others. Those modes complete through ProcesaTecla at the end of this
            ' method.
            Me.Width = 0
            Me.Height = 0
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.SendToBack()
            Me.UpdateZOrder()
        End If

        ' Works on a copy of the configured table, so the rows added and removed below never
        ' change Parametros.FormasDePago.Configuracion.dttFormasDePago itself.
        dttFormasDePago = Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy()

        ' Se añaden al datatable dttFormasDePago de Parámetros los valores de
        ' códigos y descripciones de vales recibidos y vales emitidos.

        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) < 0 Then

            ' Documento con ImporteTotal negativo

            If Parametros.FormasDePago.Configuracion.strCodigoValeEmitido <> "" AndAlso Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido <> "" Then

                ' Fichero Parámetros


                dRw = dttFormasDePago.NewRow

                ' A sale whose rounded total is negative gets the issued-voucher method. It is
                ' added only when both its code and its description are configured. It starts with
                ' a factor of 1, zero amounts and EsMoneda 0.
                dRw("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido
                dRw("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido
                dRw("FactorCambioDivisa") = 1
                dRw("Importe") = 0
                dRw("ImporteDivisaOrigen") = 0
                dRw("EsMoneda") = 0

                dttFormasDePago.Rows.Add(dRw)

                ' Marks the new row Unchanged instead of Added, like the other rows this method
                ' appends.
                dRw.AcceptChanges()

            End If

            ' oculto botón Vales
            BtRecibos.Visible = False

        Else

            ' The sign test uses the total rounded to the company's DecimalesImporte. For example,
            ' a total of 0.004 with 2 decimals rounds to 0, so it falls into the zero branch and
            ' the Vales button is hidden.
            If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) > 0 Then

                ' Documento con ImporteTotal positivo

                If Parametros.FormasDePago.Configuracion.strCodigoValeRecibido <> "" AndAlso Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido <> "" Then

                    ' Fichero Parámetros


                    dRw = dttFormasDePago.NewRow

                    ' A positive total instead gets the received-voucher method, built the same
                    ' way as the issued-voucher row.
                    dRw("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido
                    dRw("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido
                    dRw("FactorCambioDivisa") = 1
                    dRw("Importe") = 0
                    dRw("ImporteDivisaOrigen") = 0
                    dRw("EsMoneda") = 0

                    dttFormasDePago.Rows.Add(dRw)

                    dRw.AcceptChanges()

                End If

            Else

                ' Documento con ImporteTotal = 0

                If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) = 0 Then


                    ' oculto botón Vales
                    BtRecibos.Visible = False

                End If

            End If

        End If


        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        ' Incluir automáticamente la forma de pago de puntos
        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -

        ' Incluimos la forma de pago de puntos si: 
        '       1. Tenemos configurada la forma de pago de puntos
        '       2. Tenemos la tarjeta de fidelización habilitada
        If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion _
        AndAlso Parametros.FormasDePago.Configuracion.strCodigoPuntos <> "" _
        AndAlso Parametros.FormasDePago.Configuracion.strDescripcionPuntos <> "" Then

            ' Fichero Parámetros

            dRw = dttFormasDePago.NewRow

            ' The points row is added whatever the sign of the total. Unlike the voucher rows, its
            ' exchange factor comes from FactorCambioDeDivisa for the points code and strDivisa,
            ' and it is marked with EsMoneda 2 rather than 0.
            dRw("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos
            dRw("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionPuntos
            dRw("FactorCambioDivisa") = FactorCambioDeDivisa(Parametros.FormasDePago.Configuracion.strCodigoPuntos, strDivisa)
            dRw("Importe") = 0
            dRw("ImporteDivisaOrigen") = 0
            dRw("EsMoneda") = 2

            dttFormasDePago.Rows.Add(dRw)

            dRw.AcceptChanges()

        End If

        ' This runs only when no credit code is configured. The loop then compares each row's code
        ' with the empty string and removes the first row whose code is empty.
        If Parametros.FormasDePago.Configuracion.strCodigoCredito = "" Then
            For jj = 0 To dttFormasDePago.Rows.Count - 1
                If dttFormasDePago.Rows(jj)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                    ' The Exit For right after Remove stops the loop before the index can reach
                    ' the shrunken row count.
                    dttFormasDePago.Rows.Remove(dttFormasDePago.Rows(jj))
                    Exit For
                End If
            Next
        End If

        If Parametros.FormasDePago.Configuracion.blnActivarFENVOBEX = False Then
            For jj = 0 To dttFormasDePago.Rows.Count - 1
                ' The comparison ignores case. As above, only the first FENVOBEX row is removed.
                If dttFormasDePago.Rows(jj)("FormaDePago").ToString.ToUpper = "FENVOBEX" Then
                    dttFormasDePago.Rows.Remove(dttFormasDePago.Rows(jj))
                    Exit For
                End If
            Next
        End If

        ' The prior-deposit handling applies only when the sale's origin document type is "PC".
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
            ' -------------------------------------------------------------------------------
            ' SI VENGO DE UNA PREVENTA A CUENTA
            ' -------------------------------------------------------------------------------

            sNumeroDeDocumento = ""

            ' The origin document number is split by Rutinas.CodigoDeDocumento into the values
            ' used as query filters. As used below, the String becomes the Serie filter, the Long
            ' the NumeroDocumento filter and the Integer the document year.
            sSerieDeDocumento = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")

            Rutinas.CodigoDeDocumento(sSerieDeDocumento, sNumeroDeDocumento, intMySerieDeDocumento, intMyCodigoDeDocumento)

            ' Obtengo la SUMA de Importes de Entregas A Cuenta realizadas al crear el Encargo a partir del Presupuesto

            sSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END as Total FROM Recibos WHERE Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2}"
            ' Both queries share one filter: receipts in situation 'AN', document type TPVEncargo,
            ' the sale's customer, the serie, the year of FechaDocumento and this store. The CASE
            ' turns the NULL that SUM returns on no rows into 0.
            sSQL += " AND CodigoDeCliente={3} AND Serie='{4}' AND DATEPART(year,FechaDocumento)={5} AND NumeroDeTienda={6}"

            ' Only the serie is quoted, so only the serie has its single quotes doubled. The other
            ' arguments are inserted as plain numbers.
            sSQL = String.Format(sSQL, "AN", intMySerieDeDocumento, TipoDocumento.TPVEncargo, Venta.Cliente.Rows(0)("CodigoDeCliente"), Replace(sNumeroDeDocumento, "'", "''"), intMyCodigoDeDocumento, intNumeroDeTienda)

            ' Same filter as sSQL, but it returns the FormaDePago of each matching receipt instead
            ' of the sum.
            sSQL2 = "SELECT FormaDePago FROM Recibos WHERE Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2}"
            sSQL2 += " AND CodigoDeCliente={3} AND Serie='{4}' AND DATEPART(year,FechaDocumento)={5} AND NumeroDeTienda={6}"

            sSQL2 = String.Format(sSQL2, "AN", intMySerieDeDocumento, TipoDocumento.TPVEncargo, Venta.Cliente.Rows(0)("CodigoDeCliente"), Replace(sNumeroDeDocumento, "'", "''"), intMyCodigoDeDocumento, intNumeroDeTienda)

            ' The condition reduces to (blnUtilizarWS Or blnDesactivadosWS) And the store's
            ' OnlineClienteTesoreria flag. When it holds, the data is read through WS; otherwise
            ' it is read from the local database through VGSQL.
            If Not (Not blnUtilizarWS AndAlso Not blnDesactivadosWS) AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then

                ' INTEGRADO

                Try


                    ' With web services marked as disabled, the remote branch cannot read the
                    ' deposits. It warns, cancels the form and leaves the load unfinished.
                    If Not blnDesactivadosWS Then

                        ' The stored sum is negated to give a positive deposit amount. For
                        ' example, a sum of -30 gives ACuenta = 30.
                        ACuenta = -1 * WS.ObtenerValor(iOfficeClienteID, sSQL)

                        ' Recogemos las formas de pago de las entregas a cuenta.

                        ' en dttFormasPagoACuenta tenemos las formas de pago
                        ' con las que se pagaron las entregas a cuenta iniciales

                        dttFormasPagoACuenta = WS.Obtener(iOfficeClienteID, sSQL2).Tables(0).Copy

                    Else

                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)


                        ' Setting DialogResult to Cancel closes the modal form. Exit Sub skips
                        ' every later step of the load.
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                        Exit Sub

                    End If


                Catch ex

                    ' Any exception raised by either web-service call ends the load the same way
                    ' as the disabled case.
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Exit Sub

                End Try

            Else

                ' The local path negates the scalar in the same way as the web-service branch. The
                ' deposit methods are then copied into dttFormasPagoACuenta.
                ACuenta = -1 * VGSQL.ExecuteSQLScalar(sSQL, True)

                ' Recogemos las formas de pago de las entregas a cuenta.

                ' en dttFormasPagoACuenta tenemos las formas de pago
                ' con las que se pagaron las entregas a cuenta iniciales
                dttFormasPagoACuenta = VGSQL.ExecuteSQL2DT(sSQL2, False, True).Copy()

            End If

            ' The deposit applied is capped at the rounded sale total. For example, with ACuenta
            ' 30 and a total of 25, PagadoACuenta is 25.
            PagadoACuenta = Math.Min(ACuenta, Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

            ' When CobrarEncargoTotal is set, the full deposit is applied even above the total. In
            ' the example above, PagadoACuenta becomes 30.
            If CobrarEncargoTotal AndAlso ACuenta > PagadoACuenta Then
                PagadoACuenta = ACuenta
            End If

            ' The applied deposit is shown as its own payment row, using the configured
            ' prior-deposit code. Importe and ImporteDivisaOrigen both equal PagadoACuenta with a
            ' factor of 1.
            dRw = dttFormasDePago.NewRow

            dRw("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta
            dRw("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionPagoEntregaACuenta
            dRw("FactorCambioDivisa") = 1
            dRw("Importe") = PagadoACuenta
            dRw("ImporteDivisaOrigen") = PagadoACuenta
            dRw("EsMoneda") = 0

            dttFormasDePago.Rows.Add(dRw)

            dRw.AcceptChanges()

        End If

        ' Kept False while the grid is filled and the amounts are seeded, and set back to True
        ' only after ActualizaCambio has run.
        blnAcarreoImporte = False

        txtImporte.Buttons.Clear()

        ' permitimos introducir negativos si se trata de abonos o devoluciones
        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) >= 0 Then
            ' Negative amounts are allowed only when the rounded total is below zero. A zero total
            ' therefore keeps them blocked.
            txtImporte.AllowNegatives = False
        Else
            txtImporte.AllowNegatives = True
        End If

        Grid.DataSource = dttFormasDePago

        For jj = 0 To GridView.DataRowCount - 1
            ' Every row except the prior-deposit row is reset to zero, so any amounts carried over
            ' from the copied configuration are cleared before the owed amount is placed.
            If GridView.GetRowCellValue(jj, GridView.Columns("FormaDePago")) <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                GridView.SetRowCellValue(jj, GridView.Columns("Importe"), 0)
                GridView.SetRowCellValue(jj, GridView.Columns("ImporteDivisaOrigen"), 0)
            End If
        Next

        ' The amount still owed is the rounded total minus the applied deposit. For example, 100 -
        ' 30 = 70.
        dDescontado = Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) - PagadoACuenta

        ' Controlamos que si la suma del importe descontado es mayor a 0
        ' en el caso de la suma sea mayor a 0 mostraremos el importe total menos
        ' el importe descontado del cliente
        '
        ' Controlamos que si la suma del importe descontado es mayor a 0
        ' en el caso de la suma sea menor o igual a 0 mostraremos que la suma
        ' por defecto sea 0.
        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) > 0 Then
            ' Only a positive total is clamped. A total of 25 with a deposit of 30 gives -5, which
            ' becomes 0. A negative total keeps its negative remainder.
            If dDescontado < 0 Then
                dDescontado = 0
            End If
        End If

        ' In the direct-card mode, the whole owed amount goes on the configured usual card method.
        If CobroDirecto = "OcultoCobrarDirectoTarjeta" Then

            ' TARJETA BANCARIA

            blnEncontrado = False
            sMsgError = ""


            For jj = 0 To GridView.DataRowCount - 1

                If GridView.GetRowCellValue(jj, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual Then
                    GridView.SetRowCellValue(jj, GridView.Columns("Importe"), dDescontado)
                    ' ActualizaImportes receives the same row and amount that were just written
                    ' into the grid cell.
                    ActualizaImportes(jj, dDescontado)
                    blnEncontrado = True
                    Exit For
                End If

            Next

            ' When the usual card method is not in the grid, the translated ErrorFormaPago text,
            ' with the method code in {0}, is shown to the user.
            If Not blnEncontrado Then

                sMsgError = Aplicacion.CadenaTraducida(Me.Name, "ErrorFormaPago", False)
                sMsgError = String.Format(sMsgError, Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual)

                XtraMessageBox.Show(sMsgError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' The form is cancelled through the same key handler the user would trigger. Exit
                ' Sub then skips the remaining setup.
                ProcesaTecla(sender, Parametros.Navegacion.keyCancelar, "")

                Exit Sub

            End If


        Else

            ' When ComprobarSiProvieneDeUnTicket returns False, the owed amount is placed on the
            ' usual payment method. Otherwise no amount is written, and the loops below only
            ' choose the row to focus.
            If Not ComprobarSiProvieneDeUnTicket() Then

                ' Cobro por defecto con la forma de pago habitual

                For jj = 0 To GridView.DataRowCount - 1

                    If GridView.GetRowCellValue(jj, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                        ' If no row matches the usual method, no amount is placed and jj is left
                        ' at DataRowCount after the loop.
                        GridView.SetRowCellValue(jj, "Importe", dDescontado)
                        ActualizaImportes(jj, dDescontado)
                        Exit For
                    End If

                Next
            Else

                blnEncontradoSoloCreditoConMoneda = False
                For ii = 0 To GridView.DataRowCount - 1
                    ' This finds the usual method's row and notes whether it already carries an
                    ' amount. The loop stops at the first match, so ii points at that row.
                    If GridView.GetRowCellValue(ii, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                        ' Voy a mirar si tiene o no importe.

                        If GridView.GetRowCellValue(ii, "Importe") <> 0 Then
                            blnEncontradoSoloCreditoConMoneda = True
                        End If
                        Exit For
                    End If
                Next

                If Not blnEncontradoSoloCreditoConMoneda Then
                    ' Miro la primera línea de cobro que tiene importe

                    For kk = 0 To GridView.DataRowCount - 1
                        ' Scans for the first row with a nonzero amount. kk stops at that row
                        ' because of the Exit For below.
                        If GridView.GetRowCellValue(kk, "Importe") <> 0 Then
                            blnEncontradoSoloCreditoConMoneda = True
                        End If
                        If blnEncontradoSoloCreditoConMoneda Then
                            Exit For
                        End If
                    Next

                    ' Si no tengo importe envío el foco al importe.
                    If blnEncontradoSoloCreditoConMoneda Then
                        ' Focus goes to the first row that already has an amount. If none has one,
                        ' focus goes to the usual method's row held in ii.
                        jj = kk
                    Else
                        jj = ii
                    End If
                Else
                    ' Dejo el foco en la forma de pago habitual.
                    jj = ii
                End If
            End If


        End If


        ' jj holds the row chosen by whichever branch ran above. The Importe column is then
        ' focused so typing edits the amount directly.
        GridView.FocusedRowHandle = jj
        GridView.FocusedColumn = GridView.Columns("Importe")


        ' Cobro ciego: salvo en el cobro directo con tarjeta, el importe empieza a 0
        If CobroDirecto <> "OcultoCobrarDirectoTarjeta" Then
            ' With blind collection, the focused row's amount is reset to 0, including any owed
            ' amount seeded above. The cashier then has to key in the tendered amount.
            If Parametros.Cobros.Configuracion.blnCobroCiego = True Then
                GridView.SetRowCellValue(jj, "Importe", 0)

                ActualizaImportes(jj, 0)
            End If
        End If


        ' The label shows the unrounded total, formatted with the company's DecimalesImporte.
        lblImporteVenta.Text = Format(Venta.ImporteTotalVenta, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

        ActualizaCambio()

        blnAcarreoImporte = True

        MostrarImagenBotones("CLIENTE")
        MostrarImagenBotones("VENDEDOR")

        ' For the usual walk-in customer, invoicing is disabled. The Vales button is disabled
        ' unless the sector is RES with RES vouchers off.
        If Venta.Cliente.Rows(0)("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then

            BtFacCob.Enabled = False

            If Parametros.General.Configuracion.strSector.ToUpper <> "RES" OrElse (Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Parametros.Cobros.Configuracion.blnActivarValesRES) Then
                BtRecibos.Enabled = False
            End If

            ' Voucher payments configured in Pagos override the disable above and re-enable the
            ' Vales button for the walk-in customer.
            If Parametros.Pagos.Configuracion.blnActivarFPVales AndAlso Parametros.Pagos.Configuracion.sArticuloPagosVales <> "" Then
                BtRecibos.Enabled = True
            End If

        Else

            BtFacCob.Enabled = True

            ' For any other customer, the Vales button is enabled only when both the
            ' received-voucher code and description are set.
            If Parametros.FormasDePago.Configuracion.strCodigoValeRecibido <> "" And Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido <> "" Then
                BtRecibos.Enabled = True
            Else
                If Parametros.General.Configuracion.strSector.ToUpper <> "RES" OrElse (Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Parametros.Cobros.Configuracion.blnActivarValesRES) Then
                    BtRecibos.Enabled = False
                End If
            End If

        End If

        ' Desplazamos el botón de vales si está visible y la venta no es con impuestos incluidos
        If (Not Venta.Cabecera.Rows(0)("ClienteExentoDeImpuestos") _
                AndAlso Not Venta.Cabecera.Rows(0)("ClienteRegargoEnImpuestos") _
                And Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos")) _
        AndAlso BtRecibos.Visible Then
        ElseIf (Venta.Cabecera.Rows(0)("ClienteExentoDeImpuestos") _
                OrElse Venta.Cabecera.Rows(0)("ClienteRegargoEnImpuestos") _
                Or Not Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos")) _
        AndAlso Not BtRecibos.Visible Then
        ElseIf BtRecibos.Visible Then
            ' Only this branch acts, because the two branches before it are empty. A visible Vales
            ' button moves up to BtRedondeo's row when the customer is exempt, has a surcharge, or
            ' the tariff excludes taxes.
            BtRecibos.Top = BtRedondeo.Top
        End If

        ' Restriccion especial para RES.
        If Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Not Parametros.Cobros.Configuracion.blnActivarValesRES Then
            ' In the RES sector with RES vouchers off, the Vales button is always shown and
            ' enabled. This overrides every visibility and enabled setting made earlier.
            BtRecibos.Visible = True
            BtRecibos.Enabled = True
        End If

        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        ' PROMOCIONES DE PUNTOS
        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        If Not MostrarPromocionPuntos() Then
            ' If MostrarPromocionPuntos returns False, the form is cancelled before the remaining
            ' setup.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        sPermisosVendedor = Rutinas.PermisosVendedor(0)

        If Parametros.General.Configuracion.blnPantallaTactil = False Then
            ' Pantalla NO táctil
            TecladoCobros1.Visible = False
            ' Without a touch screen, the on-screen keypad and the banknote and coin shortcut
            ' buttons are hidden.
            pnbEurBillete10.Visible = False
            pnbEurBillete100.Visible = False
            pnbEurBillete20.Visible = False
            pnbEurBillete200.Visible = False
            pnbEurBillete5.Visible = False
            pnbEurBillete50.Visible = False
            pnbEurMoneda020.Visible = False
            pnbEurMoneda050.Visible = False
            pnbEurMoneda1.Visible = False
            pnbEurMoneda2.Visible = False

        End If

        If Parametros.Impresion.Ticket.blneTicket Then
            If Venta.Cliente.Rows(0)("Email1") IsNot DBNull.Value Then
                ' With e-tickets enabled, the customer's Email1 fills the e-ticket address.
                txteTicket.Text = Venta.Cliente.Rows(0)("Email1")
            Else
                txteTicket.Text = ""
                ' Without an email, the print option is disabled, unchecked and hidden, since
                ' Visible copies the now False Enabled.
                ckTbPrint.Enabled = False
                ckTbPrint.Checked = False
                ckTbPrint.Visible = ckTbPrint.Enabled
            End If
        End If

        If CobroDirecto <> "OcultoCobrar" Then
            ' The flags are switched to their post-load values before ProcesaTecla runs, so the
            ' key processing sees a loaded form. They are set again at the end of the method.
            blnIniciando = False
            blnCargando = True

            If CobroDirecto = "OcultoFacturarYCobrar" Then
                ' "OcultoFacturarYCobrar" sends the invoice-and-charge key. Every other hidden
                ' mode, including the direct-card one, sends the accept key.
                ProcesaTecla(sender, Parametros.Navegacion.keyFacturarYCobrar, "")
            Else
                ProcesaTecla(sender, Parametros.Navegacion.keyAceptar, "")
            End If
        End If

        RedimensionarControles()

        ' From here the form counts as loaded, so later events are handled as user actions rather
        ' than setup.
        blnIniciando = False
        blnCargando = True

    End Sub

End Class
