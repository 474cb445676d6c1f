' Dialog that either collects an observations text for an invoice or turns the current sale in
' Venta into a PRT customer order, stored in PedidosClientes and DetallePedidosCliente. The caller
' sets EsFactura, and optionally Observaciones, before showing the form. Load reads both values.
' The accept key or button then goes through ProcesaTecla, which either hands the text back or
' calls ProcesaPRT. ProcesaPRT opens a transaction on the shared connection and picks the billing
' customer, series and warehouse. It builds the header and line rows in memory, writes them with
' SQL statements or through a web service, commits, then audits, reports changed lines and prints
' the order.
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmPedidoReposicionTienda
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Backing field for Observaciones. The caller fills it to prefill txObs, and ProcesaTecla
    ''' overwrites it with the typed text only when the dialog is accepted in invoice mode.
    ''' </summary>
    Dim strObservaciones As String
    ''' <summary>
    ''' Backing field for EsFactura. It selects the invoice-observations mode or the PRT order mode,
    ''' both in Load and in ProcesaTecla.
    ''' </summary>
    Dim blnEsFactura As Boolean

    ''' <summary>
    ''' Applies state the caller must set before the form loads: EsFactura and Observaciones are
    ''' read here and not again until accept. Setting them after loading changes neither the title
    ''' nor the text box.
    ''' </summary>
    Private Sub frmPedidoReposicionTienda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' In invoice mode the title is built from three translated words joined by spaces.
        ' Otherwise the form's own translated FormText entry is used.
        If Me.EsFactura Then
            Me.Text = Aplicacion.CadenaTraducida("Generico", "Observaciones", False) & " " & Aplicacion.CadenaTraducida("Generico", "Para", False) & " " & Aplicacion.CadenaTraducida("Generico", "Factura", False)

        Else
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False)
        End If
        'Mostrar textos de interface de usuario
        Me.BtCancelar.Text = Parametros.Navegacion.strCancelar
        Me.BtAceptar.Text = Parametros.Navegacion.strAceptar
        '************************************************************************
        'Icono en botones
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then Me.BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then Me.BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")

        ' A Nothing value leaves txObs with its designer text. Any string, even an empty one,
        ' replaces it.
        If Me.Observaciones IsNot Nothing Then
            Me.txObs.Text = Me.Observaciones
        End If
        Me.LbObs.Text = Aplicacion.CadenaTraducida("Generico", "Observaciones", False)
        ' The translated label is kept in the Tag so txObs_Click can use it as the caption of the
        ' pop-up keyboard.
        Me.txObs.Tag = LbObs.Text
    End Sub

    ''' <summary>
    ''' Marks the key as handled only when ProcesaTecla recognises it as the accept or cancel key.
    ''' Every other key keeps its normal behaviour.
    ''' </summary>
    Private Sub frmPedidoReposicionTienda_KeyDown(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.KeyEventArgs) _
                              Handles MyBase.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' Text exchanged with the caller: read in Load to prefill txObs, and written back only in
    ''' invoice mode. In PRT mode the text goes straight from txObs into the order header, and this
    ''' property is not updated.
    ''' </summary>
    Public Property Observaciones() As String
        Get
            Return Me.strObservaciones
        End Get
        Set(ByVal value As String)
            Me.strObservaciones = value
        End Set
    End Property

    ''' <summary>
    ''' Mode switch. True gives the invoice title and makes accept just return the text. False makes
    ''' accept create the PRT order through ProcesaPRT.
    ''' </summary>
    Public Property EsFactura() As Boolean
        Get
            Return Me.blnEsFactura
        End Get
        Set(ByVal value As Boolean)
            Me.blnEsFactura = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a key to an action and returns True only for the two navigation keys. Setting
    ''' DialogResult on a modally shown form closes it, so each handled key ends the dialog. In PRT
    ''' mode, accept yields OK only when ProcesaPRT returned True and Cancel otherwise, so the
    ''' caller can tell from the result whether the order was saved.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        Select Case Key
            ' Cancel closes the form without touching Observaciones or the database.
            Case Parametros.Navegacion.KeyCancelar
                Me.DialogResult = DialogResult.Cancel
            Case Parametros.Navegacion.keyAceptar
                ' In PRT mode all database work happens in ProcesaPRT before the form closes,
                ' including its message boxes and printing.
                If Not Me.EsFactura Then
                    If ProcesaPRT() Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                Else
                    ' Invoice mode stores the text so the caller can read Observaciones after the
                    ' dialog returns OK.
                    Me.Observaciones = Me.txObs.Text
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Case Else
                ' Any other key is reported as unhandled, so KeyDown leaves e.Handled False.
                ProcesaTecla = False
        End Select
    End Function

    ''' <summary>
    ''' Creates a PRT order from the current sale inside one transaction and returns True once it is
    ''' committed. Each failed check shows a message, rolls back, restores the cursor and returns
    ''' False, and any exception takes the same path through the Catch. The header row is built once
    ''' and each sale line becomes a detail row after quantity and price adjustments. If a line
    ''' changed or was left out, the sale totals are recalculated and the header rewritten. Audit,
    ''' change reports and printing follow the Try block only on the success path.
    ''' </summary>
    Private Function ProcesaPRT() As Boolean
        ' Report lines for quantities the code altered (minimums, box rounding, discontinued
        ' articles). After a commit they are audited and, if the user agrees, written to
        ' CambiosCantidadesPRT.txt.
        Dim cLineasADesc As New ArrayList
        ' Report lines for articles left out because their usual supplier differs from the store's
        ' associated supplier. When the list is not empty it is always written to
        ' ArticulosProveedorNoPRT.txt at the end.
        Dim cLineasModif As New ArrayList
        Dim strCadenaPRT As String
        Dim dblCaja As Double
        Dim dtt As DataTable
        Dim dttTiendaCentral As DataTable
        Dim drw As DataRow
        Dim dttPedidosCliente As DataTable
        Dim dttDetallePedidosCliente As DataTable
        Dim dblPorDescuento1 As Double
        Dim dtt2 As DataTable
        Dim intLin As Integer
        Dim intNumLinea As Integer
        Dim intNumPedidoCliente As Long
        Dim strAux As String

        ' Comma-separated Contador values of the sale lines left out by the supplier check. After
        ' the loop they are used to delete those lines from the sale.
        Dim strIncidenciasArtProveedorAsociado As String
        Dim strSerieFacturacion As String
        Dim intAlmacenPCC As Integer
        ' Tells the Catch whether a transaction exists to roll back. It becomes True only after
        ' BeginTransaction has returned.
        Dim blnTransaccionIniciada As Boolean = False


        Dim dblImporte As Double
        Dim dblPrecioVenta As Double

        Try

            ' Shows a wait cursor. Every exit the method handles itself resets Cursors.Default.
            Me.Cursor = DAL.Rutinas.CargarCursorWS(False)

            ' Central store row, used only for the shipping address of the order. When no store
            ' has InstalacionCentral=1, the shipping columns stay null.
            dttTiendaCentral = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)
            Dim strCadCheckIncidPRT As String = ""
            Dim strCheckIncidPRT As String = ""
            ' Both strings are passed in empty and read again when SuPedido is built, to decide
            ' whether it gets a '#' suffix.
            DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(strCadCheckIncidPRT, strCheckIncidPRT, Nothing)

            ' strSerieFacturacion serves here only as a scratch string for the warehouse query; it
            ' receives the real series further down. Example: a parameter that is missing, empty
            ' or 0 with store number 5 gives warehouse 5, and a parameter of 8 gives 8.
            strSerieFacturacion = "SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'"
            strSerieFacturacion = VGSQL.ExecuteSQLScalar(strSerieFacturacion, True)
            If strSerieFacturacion Is Nothing OrElse strSerieFacturacion = "" OrElse strSerieFacturacion = "0" Then
                intAlmacenPCC = Aplicacion.intNumeroDeTienda
            Else
                intAlmacenPCC = CInt(strSerieFacturacion)
            End If
            ' A positive configured exit warehouse always wins over both the company parameter and
            ' the store number. For example, 3 replaces either 5 or 8.
            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then intAlmacenPCC = Parametros.General.Configuracion.intAlmacenSalida


            'Gestión transaccional
            If Aplicacion.blnSQLCompac Then
                ' The transaction opens before the customer checks, so every early return below
                ' must roll it back itself. The compact and full SQL variants use separate
                ' transaction objects, picked each time by blnSQLCompac.
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If
            ' From here on the Catch knows it has a transaction to roll back.
            blnTransaccionIniciada = True

            ' Unless the customer is ignored, a franchise store bills to its
            ' ClienteFacturacionFranquicias customer and takes that customer's Serie. A
            ' non-franchise store bills to its own CodigoDeCliente with the store's SerieFacturas.
            ' With the ignore setting, the sale header's customer is used with the store series.
            If Not Parametros.PedidoCliente.Configuracion.blnIgnorarClientePRT Then
                If CBool(Aplicacion.dttTienda.Rows(0)("Franquicia")) Then
                    ' The franchise billing customer must exist. Otherwise the user is warned, the
                    ' transaction is rolled back and no order is created.
                    dtt2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Aplicacion.dttTienda.Rows(0)("ClienteFacturacionFranquicias"), False, True)
                    If dtt2 Is Nothing OrElse dtt2.Rows.Count = 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmPedidoReposicionTienda", "msg_NoClienteFacturacion", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False
                    Else
                        ' When the sale was rung up for another customer, the order is refused
                        ' only if blnUsarClienteFacturacionFranquicias is set. Otherwise
                        ' processing continues and the franchise customer is still billed.
                        If Aplicacion.dttTienda.Rows(0)("ClienteFacturacionFranquicias") <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                            If Parametros.PedidoCliente.Configuracion.blnUsarClienteFacturacionFranquicias Then
                                strAux = Aplicacion.CadenaTraducida("frmPedidoReposicionTienda", "msg_ClienteFacturacionIncorrecto", False)
                                ' The translated message has a placeholder that receives the
                                ' expected billing customer code.
                                strAux = String.Format(strAux, Aplicacion.dttTienda.Rows(0)("ClienteFacturacionFranquicias"))
                                DevExpress.XtraEditors.XtraMessageBox.Show(strAux, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Me.Cursor = Cursors.Default
                                Return False
                            End If
                        End If
                        ' Franchise orders take their series from the billing customer, not from
                        ' the store.
                        strSerieFacturacion = dtt2.Rows(0)("Serie")
                    End If
                Else
                    ' A non-franchise store bills to its own customer record. The series is read
                    ' from the store before the existence check below.
                    dtt2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Aplicacion.dttTienda.Rows(0)("CodigoDeCliente"), False, True)
                    strSerieFacturacion = Aplicacion.dttTienda.Rows(0)("SerieFacturas")

                    If dtt2 Is Nothing OrElse dtt2.Rows.Count = 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmPedidoReposicionTienda", "msg_NoClienteFacturacion", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False
                    End If

                End If
            Else
                ' In ignore mode the customer comes from the sale header, and the series from the
                ' store.
                dtt2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Venta.Cabecera.Rows(0)("CodigoDeCliente"), False, True)
                strSerieFacturacion = Aplicacion.dttTienda.Rows(0)("SerieFacturas")
            End If

            'Buscar el primer número de pedido de esta serie
            intNumPedidoCliente = DAL.Rutinas.NuevoNumeroPedidoCliente(strSerieFacturacion)
            ' A zero from NuevoNumeroPedidoCliente is treated as an unknown series. The order is
            ' abandoned before any row is written.
            If intNumPedidoCliente = 0 Then
                'Error
                MsgBox("No existe la serie: " & strSerieFacturacion, MsgBoxStyle.Critical)
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else
                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False

            End If

            ' Common discount: starts from the first line's PorDescuento and drops to 0 as soon as
            ' one line differs. Lines at 10, 10 and 10 keep 10, while 10, 10 and 5 give 0. Row 0
            ' is read directly, so the sale needs at least one line.
            dblPorDescuento1 = Venta.Lineas.Rows(0)("PorDescuento")

            For intLin = 1 To Venta.Lineas.Rows.Count - 1
                If dblPorDescuento1 <> Venta.Lineas.Rows(intLin)("PorDescuento") Then
                    dblPorDescuento1 = 0
                    Exit For
                End If
            Next
            ' A null customer discount becomes 0 in the in-memory row, so the comparison below
            ' always has a value. A common discount survives only when it matches the customer's
            ' Descuento1: 10 against 10 stays 10, while 10 against 0 or 15 becomes 0.
            If dtt2.Rows(0)("Descuento1") Is DBNull.Value Then dtt2.Rows(0)("Descuento1") = 0
            If dblPorDescuento1 > 0 Then
                If dtt2.Rows(0)("Descuento1") IsNot DBNull.Value AndAlso dtt2.Rows(0)("Descuento1") <> dblPorDescuento1 Then
                    dblPorDescuento1 = 0
                End If
            End If

            ' The -1 filters are used to obtain each table's columns for NewRow. Later code reads
            ' Rows(0) of dttPedidosCliente as the new header, so it relies on these queries
            ' returning no existing rows.
            dttPedidosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)
            dttDetallePedidosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)
            drw = dttPedidosCliente.NewRow
            ' The year comes from the system clock, the number from the series counter and the
            ' series from the customer branch above. Together they form the key used by the detail
            ' rows and the UPDATE.
            drw("Año") = DateAndTime.Now.Year
            drw("Numero") = intNumPedidoCliente
            drw("Serie") = strSerieFacturacion

            ' SuPedido tags the order as PRT from this store, so store 12 gives PRT12. When
            ' strCadCheckIncidPRT is "S" in any case and strCheckIncidPRT is set, '#' plus that
            ' value is appended.
            drw("SuPedido") = "PRT" & Aplicacion.intNumeroDeTienda
            If Not strCadCheckIncidPRT Is Nothing Then
                If strCadCheckIncidPRT.ToUpper = "S" Then
                    If Not strCheckIncidPRT Is Nothing Then
                        drw.Item("SuPedido") &= "#" & strCheckIncidPRT
                    End If
                End If
            End If

            drw("TipoPedidoTienda") = "PRT"
            drw("CodigoDeCliente") = dtt2.Rows(0)("CodigoDeCliente")
            ' Shipping address from the central store. Concatenating with "" turns null columns
            ' into empty strings, except Pais, which is copied only when present and otherwise
            ' stays null.
            If Not dttTiendaCentral Is Nothing AndAlso dttTiendaCentral.Rows.Count > 0 Then
                drw("NombreEnvio") = "" & dttTiendaCentral.Rows(0)("Nombre")
                drw("DomicilioEnvio") = "" & dttTiendaCentral.Rows(0)("Domicilio")
                drw("PoblacionEnvio") = "" & dttTiendaCentral.Rows(0)("Poblacion")
                drw("CodigoPostalEnvio") = "" & dttTiendaCentral.Rows(0)("CodigoPostal")
                If dttTiendaCentral.Rows(0)("Pais") IsNot DBNull.Value Then
                    drw("PaisEnvio") = "" & dttTiendaCentral.Rows(0)("Pais")
                End If
            End If

            ' Each customer address column is copied only when not null, so missing data stays
            ' DBNull in the row.
            If dtt2.Rows(0)("Domicilio") IsNot DBNull.Value Then drw("DomicilioCliente") = dtt2.Rows(0)("Domicilio")
            If dtt2.Rows(0)("Poblacion") IsNot DBNull.Value Then drw("PoblacionCliente") = dtt2.Rows(0)("Poblacion")
            If dtt2.Rows(0)("CodigoPostal") IsNot DBNull.Value Then drw("CodigoPostalCliente") = dtt2.Rows(0)("CodigoPostal")
            If dtt2.Rows(0)("Provincia") IsNot DBNull.Value Then drw("ProvinciaCliente") = dtt2.Rows(0)("Provincia")
            If dtt2.Rows(0)("Cif") IsNot DBNull.Value Then drw("CifCliente") = dtt2.Rows(0)("Cif")
            If dtt2.Rows(0)("Pais") IsNot DBNull.Value Then
                drw("PaisCliente") = dtt2.Rows(0)("Pais")
                ' A country stored as ESP, compared case-insensitively, is normalised to ES.
                If drw("PaisCliente").ToString.ToUpper = "ESP" Then drw("PaisCliente") = "ES"
            End If
            ' The seller is read from the first row of Venta.Vendedor, so a seller row must exist.
            drw("Vendedor") = Venta.Vendedor.Rows(0)("Vendedor")
            drw("EsPedidoTienda") = True
            drw("CodigoDeAlmacen") = intAlmacenPCC
            ' VAT flags copied from the customer. The INSERT converts each with CBool and writes 1
            ' or 0.
            drw("ClienteExentoDeIva") = dtt2.Rows(0)("ExentoDeIva")
            drw("ClienteConVentasIvaIncluido") = dtt2.Rows(0)("VentasConIvaIncluido")
            drw("ClienteConRecargoDeEquivalencia") = dtt2.Rows(0)("RecargoEnElIva")
            ' The document date text is later embedded in the INSERT and parsed with CONVERT style
            ' 103.
            drw("FechaDocumento") = Aplicacion.ObtenerFecha(False)
            drw("Tienda") = Aplicacion.intNumeroDeTienda
            drw("FormaDePago") = dtt2.Rows(0)("FormaDePago")
            If dtt2.Rows(0)("Portes") IsNot DBNull.Value Then drw("Portes") = dtt2.Rows(0)("Portes")
            If dtt2.Rows(0)("TipoFacturacion") IsNot DBNull.Value Then drw("TipoDeFacturacion") = dtt2.Rows(0)("TipoFacturacion")
            If dtt2.Rows(0)("Nombre") IsNot DBNull.Value Then drw("Nombre") = dtt2.Rows(0)("Nombre")
            ' The observations come straight from the text box, not from the Observaciones
            ' property.
            drw("Observaciones") = Me.txObs.Text
            drw("EsPedidoTienda") = True
            ' A configured default situation wins. Otherwise the order starts in situation P.
            If Parametros.PedidoCliente.Configuracion.sSituacionDefectoPRT <> "" Then
                drw("Situacion") = Parametros.PedidoCliente.Configuracion.sSituacionDefectoPRT
            Else
                drw("Situacion") = "P"
            End If
            ' Country and province of the order header come from the store row, separately from
            ' the customer's and the shipping country.
            If Aplicacion.dttTienda.Rows(0)("Pais") IsNot DBNull.Value Then drw("Pais") = Aplicacion.dttTienda.Rows(0)("Pais")
            If Aplicacion.dttTienda.Rows(0)("Provincia") IsNot DBNull.Value Then drw("Provincia") = Aplicacion.dttTienda.Rows(0)("Provincia")
            drw("NumeroDeEmpresa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
            drw("Divisa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa")
            ' Without a second currency, Divisa1 is empty and FactorCambio is 1. Every 'a' column
            ' below is still computed with dblFactorCambioDeDivisaADivisa1.
            If Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                drw("Divisa1") = ""
                drw("FactorCambio") = 1
            Else
                drw("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                drw("FactorCambio") = Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If
            ' ImporteTotalVenta is the amount after discount, so the gross amount is 100 × total /
            ' (100 − d) and the discount is gross minus total. For example, 90 at 10% gives 100 −
            ' 90 = 10. At 100% with a zero total, that formula cannot be used, so the sum of the
            ' lines' ImportePVP is taken instead.
            drw("Descuento1") = dblPorDescuento1
            If dblPorDescuento1 > 0 Then
                If dblPorDescuento1 = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                    drw("ImporteDto1") = 0
                    For intLin = 0 To Venta.Lineas.Rows.Count - 1
                        drw("ImporteDto1") += Venta.Lineas.Rows(intLin)("ImportePVP")
                    Next
                Else
                    drw("ImporteDto1") = 100 * Venta.ImporteTotalVenta / (100 - dblPorDescuento1) - Venta.ImporteTotalVenta
                End If
                ' The discount converted to the second currency with the same factor as the other
                ' 'a' columns.
                drw("ImporteDto1a") = drw("ImporteDto1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If
            ' Impuestos rows 0, 1 and 2 fill tax slots 1, 2 and 3, so Venta.Impuestos needs at
            ' least three rows. The equivalence surcharge columns of a slot are filled only when
            ' that row has RecargoEquivalencia.
            drw("Total") = Venta.ImporteTotalVenta
            drw("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
            drw("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
            drw("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
            If Not Venta.Impuestos.Rows(0)("RecargoEquivalencia") Is DBNull.Value Then
                drw("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                drw("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                drw("CuotaRecargo1a") = drw("CuotaRecargo1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If
            drw("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
            drw("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
            drw("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
            If Not Venta.Impuestos.Rows(1)("RecargoEquivalencia") Is DBNull.Value Then
                drw("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                drw("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                drw("CuotaRecargo2a") = drw("CuotaRecargo2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If
            drw("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
            drw("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
            drw("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
            If Not Venta.Impuestos.Rows(2)("RecargoEquivalencia") Is DBNull.Value Then
                drw("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                drw("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                drw("CuotaRecargo3a") = drw("CuotaRecargo3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If
            ' Each 'a' column is the matching base value times the currency factor. A base of 50
            ' with factor 2 gives 100.
            drw("BaseImponible1a") = drw("BaseImponible1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("CuotaIva1a") = drw("CuotaIva1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("BaseImponible2a") = drw("BaseImponible2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("CuotaIva2a") = drw("CuotaIva2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("BaseImponible3a") = drw("BaseImponible3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("CuotaIva3a") = drw("CuotaIva3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drw("TotalA") = drw("Total") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            ' When footer notes are enabled, they join the customer's name, address, postcode,
            ' town and first phone, separated by spaces.
            If Parametros.Impresion.PedidoCliente.blnUsarNotasPie Then drw("NotasPie") = "" & dtt2.Rows(0)("Nombre") & " " & dtt2.Rows(0)("Domicilio") & " " & dtt2.Rows(0)("CodigoPostal") & " " & dtt2.Rows(0)("Poblacion") & " " & dtt2.Rows(0)("Telefono1")

            ' Adding the header makes it Rows(0) of dttPedidosCliente. The line loop and the
            ' totals refresh read that row, and the web service path sends the table.
            ' AcceptChanges marks the row Unchanged.
            dttPedidosCliente.Rows.Add(drw)
            drw.AcceptChanges()

            'Grabar pedido
            If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                ' Local write, taken when the web service is off or the store is not set for
                ' online PRT orders. The test before the commit is the exact opposite and sends
                ' the tables instead. The column list must stay in the same order as the values
                ' appended one by one below.
                strCadenaPRT = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                strCadenaPRT = strCadenaPRT & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                strCadenaPRT = strCadenaPRT & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                strCadenaPRT = strCadenaPRT & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                strCadenaPRT = strCadenaPRT & " EntregaACuenta, BaseImponible1, PorIva1, "
                strCadenaPRT = strCadenaPRT & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                strCadenaPRT = strCadenaPRT & " BaseImponible2, PorIva2, CuotaIva2, "
                strCadenaPRT = strCadenaPRT & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                strCadenaPRT = strCadenaPRT & " PorIva3, CuotaIva3, PorRecargo3, "
                strCadenaPRT = strCadenaPRT & " CuotaRecargo3, Total, Divisa, Divisa1, "
                strCadenaPRT = strCadenaPRT & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                strCadenaPRT = strCadenaPRT & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                strCadenaPRT = strCadenaPRT & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                strCadenaPRT = strCadenaPRT & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                strCadenaPRT = strCadenaPRT & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                strCadenaPRT = strCadenaPRT & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, EnviadoACentral)"
                ' The series has its quotes doubled, the number is written unquoted, and CONVERT
                ' style 103 reads the date text as dd/mm/yyyy. The date's string form must
                ' therefore follow that layout.
                strCadenaPRT = strCadenaPRT & " VALUES ( " & drw("Año") & ",'" & Replace(drw("Serie"), "'", "''") & "'," & intNumPedidoCliente & "," & drw("CodigoDeCliente") & ",CONVERT(Datetime,'"

                strCadenaPRT = strCadenaPRT & drw("FechaDocumento") & "',103),"

                ' FechaEntrega is not assigned in this method. A null value is written as SQL
                ' null.
                If drw("FechaEntrega") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "CONVERT(Datetime,'" & Replace(drw("FechaEntrega"), "'", "''") & "',103),"
                End If
                ' Text pattern used for the shipping fields: a null column becomes null, any other
                ' value becomes a quoted literal with its quotes doubled.
                If drw("NombreEnvio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("NombreEnvio"), "'", "''") & "',"
                End If
                If drw("DomicilioEnvio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("DomicilioEnvio"), "'", "''") & "',"
                End If
                If drw("PoblacionEnvio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("PoblacionEnvio"), "'", "''") & "',"
                End If
                If drw("CodigoPostalEnvio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("CodigoPostalEnvio"), "'", "''") & "',"
                End If
                If drw("PaisEnvio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("PaisEnvio"), "'", "''") & "',"
                End If
                ' Seller and warehouse are written as unquoted numbers. The payment method is
                ' quoted through TextoSQL.
                strCadenaPRT = strCadenaPRT & drw("Vendedor") & "," & intAlmacenPCC & ",'"


                ' Boolean customer flags are converted with CBool and written as 1 or 0.
                strCadenaPRT = strCadenaPRT & TextoSQL(drw("FormaDePago")) & "'," & IIf(CBool(drw("ClienteExentoDeIva")), 1, 0) & "," & IIf(CBool(drw("ClienteConRecargoDeEquivalencia")), 1, 0) & ","

                strCadenaPRT = strCadenaPRT & IIf(CBool(drw("ClienteConVentasIvaIncluido")), 1, 0) & ",'" & TextoSQL(drw("Portes")) & "',"
                ' Numeric pattern: the value is turned into text with the current culture, and its
                ' decimal separator is replaced by a dot. So 12,5 becomes 12.5 when
                ' sSeparadorDecimales is a comma. Null columns are written as null.
                If drw("Descuento1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("ImporteDto1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("ImporteDto1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                ' EntregaACuenta is not assigned in this method, so the null branch applies unless
                ' the row has a value.
                If drw("EntregaACuenta") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("EntregaACuenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("BaseImponible1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorIva1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If drw("CuotaIva1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorRecargo1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo1") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("BaseImponible2") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorIva2") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaIva2") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorRecargo2") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo2") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("BaseImponible3") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorIva3") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaIva3") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("PorRecargo3") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("PorRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo3") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("Total") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("Total"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If


                ' Currency codes go through TextoSQL, so a null Divisa or Divisa1 is written as an
                ' empty string rather than null.
                strCadenaPRT = strCadenaPRT & "'" & TextoSQL(drw("Divisa")) & "','" & TextoSQL(drw("Divisa1")) & "',"
                If drw("BaseImponible1a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaIva1a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo1a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("BaseImponible2a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaIva2a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo2a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("BaseImponible3a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("BaseImponible3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaIva3a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaIva3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("CuotaRecargo3a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("CuotaRecargo3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("TotalA") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("TotalA"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("ImporteDto1a") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("ImporteDto1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If drw("FactorCambio") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & Replace(drw("FactorCambio"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                ' Free-text observations are quoted with doubled quotes. A null value is written
                ' as null.
                If drw("Observaciones") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Observaciones"), "'", "''") & "',"
                End If
                ' Situation, SuPedido and order type are quoted through TextoSQL, and
                ' EsPedidoTienda is written as 1 or 0.
                strCadenaPRT = strCadenaPRT & "'" & TextoSQL(drw("Situacion")) & "','" & TextoSQL(drw("SuPedido")) & "'," & IIf(CBool(drw("EsPedidoTienda")), 1, 0) & ",'"
                strCadenaPRT = strCadenaPRT & TextoSQL(drw("TipoPedidoTienda")) & "','" & TextoSQL(drw("Pais")) & "',"
                If drw("Provincia") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Provincia"), "'", "''") & "',"
                End If
                ' The customer name is quoted with doubled quotes, without a null branch.
                strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Nombre"), "'", "''") & "',"

                ' Store and company numbers come next, then NotasPie, then a literal 0 for
                ' EnviadoACentral, which closes the VALUES list.
                strCadenaPRT = strCadenaPRT & drw("Tienda") & "," & drw("NumeroDeEmpresa") & ","
                If drw("NotasPie") Is DBNull.Value Then
                    strCadenaPRT = strCadenaPRT & "null,0)"
                Else
                    strCadenaPRT = strCadenaPRT & "'" & Replace(drw("NotasPie"), "'", "''") & "',0)"
                End If
                ' Runs the assembled header INSERT. Any failure raises into the Catch, which rolls
                ' back.
                VGSQL.ExecuteSQL(strCadenaPRT, False, True)
            End If

            ' Line numbering starts at 0 and increases only for lines actually written.
            strIncidenciasArtProveedorAsociado = ""
            intNumLinea = 0

            'Insertar Lineas
            For intLin = 0 To Venta.Lineas.Rows.Count - 1
                ' The article is looked up by code with an N'' literal, and every check below
                ' reads its Rows(0). Each sale line's article must therefore exist in Articulos.
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(intLin)("CodigoDeArticulo"), "'", "''") & "'", False, True)


                Dim blnInsertar As Boolean = True
                ' With the supplier filter on and the store having an associated supplier, an
                ' article whose usual supplier is missing or different needs confirmation.
                If Parametros.PedidoCliente.Configuracion.blnArticulosProveedorHabitualAsociadoATiendaPRT Then
                    If Not Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                        If dtt.Rows(0)("ProveedorHabitual") Is DBNull.Value OrElse Aplicacion.dttTienda.Rows(0)("ProveedorAsociado") <> dtt.Rows(0)("ProveedorHabitual") Then
                            'incidencia
                            Dim strMsgArtProveedorAsociado As String = Aplicacion.CadenaTraducida(Me.Name, "msg_ArticulosNoProveedor", False)
                            strMsgArtProveedorAsociado = String.Format(strMsgArtProveedorAsociado, dtt.Rows(0)("CodigoDeArticulo") & " " & dtt.Rows(0)("Descripcion"))
                            ' Yes keeps the order but leaves this line out. No abandons the whole
                            ' order and rolls back.
                            If DevExpress.XtraEditors.XtraMessageBox.Show(strMsgArtProveedorAsociado, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Me.Cursor = Cursors.Default
                                Return False
                            Else
                                ' Collects the sale line's Contador. 12 then 15 gives "12,15",
                                ' split later to delete those lines.
                                strIncidenciasArtProveedorAsociado &= IIf(strIncidenciasArtProveedorAsociado.Length = 0, Venta.Lineas.Rows(intLin)("Contador"), "," & Venta.Lineas.Rows(intLin)("Contador"))
                                blnInsertar = False
                                'Escribimos en el fichero de artículos que no son propios.
                                If cLineasModif.Count = 0 Then
                                    cLineasModif.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False))
                                    cLineasModif.Add("_______________________________________________________________________________")
                                    cLineasModif.Add(dtt.Rows(0)("CodigoDeArticulo").PadRight(35, " ") & dtt.Rows(0)("Descripcion"))
                                Else
                                    cLineasModif.Add(dtt.Rows(0)("CodigoDeArticulo").PadRight(35, " ") & dtt.Rows(0)("Descripcion"))
                                End If
                            End If
                        End If
                    End If
                End If

                If blnInsertar Then

                    drw = dttDetallePedidosCliente.NewRow
                    intNumLinea += 1
                    ' Key columns and warehouse are copied from the header row so that every
                    ' detail row matches its order.
                    drw("Año") = dttPedidosCliente.Rows(0)("Año")
                    drw("Serie") = dttPedidosCliente.Rows(0)("Serie")
                    drw("Numero") = dttPedidosCliente.Rows(0)("Numero")
                    drw("Almacen") = dttPedidosCliente.Rows(0)("CodigoDeAlmacen")
                    drw("NumLinea") = intNumLinea
                    drw("CodigoDeArticulo") = dtt.Rows(0)("CodigoDeArticulo")

                    If dtt.Rows(0)("Modelo") IsNot DBNull.Value Then drw("Modelo") = dtt.Rows(0)("Modelo")
                    If dtt.Rows(0)("Talla") IsNot DBNull.Value Then drw("Talla") = dtt.Rows(0)("Talla")
                    If dtt.Rows(0)("Color") IsNot DBNull.Value Then drw("Color") = dtt.Rows(0)("Color")
                    drw("Descripcion") = dtt.Rows(0)("Descripcion")
                    ' A non-empty line observation becomes the detail comment, and
                    ' ComentarioImpreso is set to True. Otherwise the flag is False and Comentario
                    ' stays null.
                    If Venta.Lineas.Rows(intLin)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(intLin)("Observaciones") <> "" Then
                        drw("Comentario") = Venta.Lineas.Rows(intLin)("Observaciones")
                        drw("ComentarioImpreso") = True
                    Else
                        drw("ComentarioImpreso") = False
                    End If
                    ' The quantity is raised to the article's purchase minimum, then to its store
                    ' minimum. Both checks compare against the original sold quantity. With
                    ' minimums 6 and 4 and 2 sold, the first sets 6 and the second sets 4.
                    drw("Cantidad") = Venta.Lineas.Rows(intLin)("CantidadFacturada")
                    If Parametros.PedidoCliente.Configuracion.blnComprobarCantidadMinimaCompras AndAlso Not dtt.Rows(0)("CantidadMinimaCompras") Is DBNull.Value AndAlso dtt.Rows(0)("CantidadMinimaCompras") > 0 Then
                        If Venta.Lineas.Rows(intLin)("CantidadFacturada") < dtt.Rows(0)("CantidadMinimaCompras") Then drw("Cantidad") = dtt.Rows(0)("CantidadMinimaCompras")
                    End If
                    If Parametros.PedidoCliente.Configuracion.blnComprobarCantidadMinimaComprasTiendas AndAlso Not dtt.Rows(0)("CantidadMinimaComprasTiendas") Is DBNull.Value AndAlso dtt.Rows(0)("CantidadMinimaComprasTiendas") > 0 Then
                        If Venta.Lineas.Rows(intLin)("CantidadFacturada") < dtt.Rows(0)("CantidadMinimaComprasTiendas") Then drw("Cantidad") = dtt.Rows(0)("CantidadMinimaComprasTiendas")
                    End If

                    'Tratamiento para piezas sueltas en PRT
                    dblCaja = 0
                    ' When box handling for PRT is on, the box size is the sales or the purchase
                    ' quantity per box, chosen by blnUtilizarCantidadCajaVentas. A null or
                    ' non-positive size leaves 0, which skips rounding.
                    If CBool(Parametros.PedidoCliente.Configuracion.blnTratamientoCajasPRT) Then
                        If CBool(Parametros.PedidoCliente.Configuracion.blnUtilizarCantidadCajaVentas) Then
                            If Not dtt.Rows(0)("CantidadPorCaja") Is DBNull.Value AndAlso dtt.Rows(0)("CantidadPorCaja") > 0 Then dblCaja = dtt.Rows(0)("CantidadPorCaja")
                        Else
                            If Not dtt.Rows(0)("CantidadPorCajaCompras") Is DBNull.Value AndAlso dtt.Rows(0)("CantidadPorCajaCompras") > 0 Then dblCaja = dtt.Rows(0)("CantidadPorCajaCompras")
                        End If
                    End If

                    If dblCaja > 0 Then
                        Dim sngResto As Double
                        Dim blnPiezasSueltas As Boolean
                        ' If the box size or the quantity has a fractional part, rounding moves in
                        ' steps of 0.1. Otherwise it moves in whole units.
                        blnPiezasSueltas = CBool((dblCaja - Fix(dblCaja)) > 0 OrElse (drw("Cantidad") - Fix(drw("Cantidad"))) > 0)

                        ' sngResto ends up as the first decimal digit of quantity / box. 7 / 6 =
                        ' 1.166… leaves a fraction of 0.166…, and × 10 truncates to 1.
                        sngResto = CDbl(drw("Cantidad") / dblCaja)
                        sngResto = Fix((sngResto - Fix(sngResto)) * 10)

                        If sngResto >= 5 OrElse dblCaja > 0 Then
                            ' The quantity is raised to the next multiple of the box. 7 with a box
                            ' of 6 steps 8, 9 and so on until 12, while 3 with a box of 2.5 steps
                            ' 3.1, 3.2 and so on until 5. The Decimal Mod and the rounding to
                            ' DecimalesCantidad keep the 0.1 steps from leaving binary remainders.
                            Do While CDec(drw("Cantidad")) Mod CDec(dblCaja) <> 0
                                If blnPiezasSueltas Then
                                    drw("Cantidad") += 0.1
                                    drw("Cantidad") = Math.Round(drw("Cantidad"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesCantidad"))
                                Else
                                    drw("Cantidad") += 1
                                End If
                            Loop
                        Else
                            If Not CDbl(sngResto) = 0 Then
                                Do While drw("Cantidad") Mod dblCaja <> 0
                                    If blnPiezasSueltas Then
                                        drw("Cantidad") -= 0.1
                                        drw("Cantidad") = Math.Round(drw("Cantidad"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesCantidad"))
                                    Else
                                        drw("Cantidad") -= 1
                                    End If
                                Loop
                                If drw("Cantidad") = 0 Then drw("Cantidad") = dblCaja
                            End If
                        End If
                    End If
                    ' Any change from the sold quantity is added to the report and written back to
                    ' the sale line. CalculaImporteLinea then recomputes that line so later totals
                    ' match the order.
                    If Venta.Lineas.Rows(intLin)("CantidadFacturada") <> drw("Cantidad") Then
                        'Incidencia
                        strAux = dtt.Rows(0)("CodigoDeArticulo") & " " & dtt.Rows(0)("Descripcion")
                        If cLineasADesc.Count = 0 Then
                            ' The first change adds a header row with translated column titles
                            ' (article, quantity per box, sold quantity, PRT quantity) and a
                            ' separator.
                            cLineasADesc.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(20) & Aplicacion.CadenaTraducida("frmVentas", "Grid_Col_CantidadFacturada", False) & " X " & Aplicacion.CadenaTraducida("frmINI", "Caja", False) & Space(7) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & Space(7) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " PRT")
                            cLineasADesc.Add("_______________________________________________________________________________")
                            ' Each row pads code and description to 15 characters, then lists the
                            ' box size, the sold quantity and the new quantity, separated by
                            ' spaces.
                            cLineasADesc.Add(CStr(strAux.PadRight(15, " ") & Space(12) & CStr(dblCaja)) & Space(15) & Venta.Lineas.Rows(intLin)("CantidadFacturada") & Space(15) & drw("Cantidad"))
                        Else
                            cLineasADesc.Add(CStr(strAux.PadRight(15, " ") & Space(12) & CStr(dblCaja)) & Space(15) & Venta.Lineas.Rows(intLin)("CantidadFacturada") & Space(15) & drw("Cantidad"))
                        End If
                        Venta.Lineas.Rows(intLin)("CantidadFacturada") = drw("Cantidad")
                        Aplicacion.Venta.CalculaImporteLinea(Venta.Lineas.Rows(intLin))
                    End If

                    ' The company parameter is queried for each line. Only the value "S" lets
                    ' discontinued articles into the order at their quantity.
                    strCadenaPRT = "SELECT Valor FROM EmpresaParametros WHERE Clave='PermitirDescatalogadosPedidosCentral'"
                    ' For a discontinued article, an optional prompt lets No abandon the order.
                    ' Otherwise the detail row is kept with quantity 0, the sale line's amounts
                    ' are zeroed and recalculated, and the report shows the line as DESCATALOGADO.
                    If CBool(dtt.Rows(0)("Descatalogado")) AndAlso VGSQL.ExecuteSQLScalar(strCadenaPRT, True) <> "S" Then
                        If Parametros.PedidoCliente.Configuracion.blnAvisoArticulosDescatalogados Then
                            'Mostrar aviso
                            Dim strMsg As String = Aplicacion.CadenaTraducida("Generico", "msg_ArticuloDescatalogado", False)
                            strMsg = String.Format(strMsg, dtt.Rows(0)("CodigoDeArticulo"))

                            If DevExpress.XtraEditors.XtraMessageBox.Show(strMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Me.Cursor = Cursors.Default
                                Return False
                            End If
                        End If
                        drw("Cantidad") = 0
                        strAux = dtt.Rows(0)("CodigoDeArticulo") & " " & dtt.Rows(0)("Descripcion")
                        cLineasADesc.Add(strAux & Space(12) & "DESCATALOGADO" & Space(12) & "0")
                        Venta.Lineas.Rows(intLin)("ImporteBase") = 0
                        Venta.Lineas.Rows(intLin)("ImporteVenta") = 0
                        Venta.Lineas.Rows(intLin)("CantidadFacturada") = drw("Cantidad")
                        Aplicacion.Venta.CalculaImporteLinea(Venta.Lineas.Rows(intLin))
                    End If

                    ' The whole quantity starts as pending to serve.
                    drw("CantidadPteServir") = drw("Cantidad")
                    ' A line keeps its own discount only when no common discount was found. With a
                    ' common discount it is 0, because the header's Descuento1 carries it.
                    If dblPorDescuento1 = 0 Then
                        drw("PorDescuento") = Venta.Lineas.Rows(intLin)("PorDescuento")
                    Else
                        drw("PorDescuento") = 0
                    End If
                    ' Starts from the sale line amount rounded to the company's amount decimals.
                    ' It is replaced below when taxes must be removed.
                    dblImporte = Math.Round(Venta.Lineas.Rows(intLin)("Importe"), Parametros.General.Empresa.intDecimalesImporte)
                    If Venta.Lineas.Rows(intLin)("PrecioVenta") Is DBNull.Value Then
                        dblPrecioVenta = 0
                    Else
                        dblPrecioVenta = Venta.Lineas.Rows(intLin)("PrecioVenta")
                    End If
                    ' When the customer is VAT-exempt or not billed VAT-included, but the sale
                    ' tariff includes taxes, price and amount are divided by 1 + rate. A price of
                    ' 121 at 21% gives 121 × 100 / 121 = 100.
                    If (dtt2.Rows(0)("ExentoDeIva") OrElse Not dtt2.Rows(0)("VentasConIvaIncluido")) AndAlso (Venta.Cabecera IsNot Nothing AndAlso CBool(Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos"))) Then
                        dblPrecioVenta = Math.Round(((dblPrecioVenta * 100) / (100 + Venta.Lineas.Rows(intLin)("PorImpuestos"))), Parametros.General.Empresa.intDecimalesPrecio)
                        dblImporte = Math.Round(((Venta.Lineas.Rows(intLin)("Importe") * 100) / (100 + Venta.Lineas.Rows(intLin)("PorImpuestos"))), Parametros.General.Empresa.intDecimalesImporte)
                    End If
                    drw("PrecioVenta") = dblPrecioVenta
                    drw("TipoDeIva") = Venta.Lineas.Rows(intLin)("ArticulosTipoImpuesto")
                    drw("PorIva") = Venta.Lineas.Rows(intLin)("PorImpuestos")
                    drw("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(intLin)("PorRecargoImpuestos")
                    ' Second-currency price and amounts are the base value times the factor,
                    ' rounded with the company's DecimalesPrecio or DecimalesImporte. ImportePte
                    ' starts equal to Importe.
                    drw("Precio1") = Math.Round((drw("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                    drw("Importe") = Math.Round(dblImporte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                    drw("Importe1") = Math.Round((drw("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                    drw("ImportePte") = drw("Importe")
                    drw("ImportePte1") = Math.Round((drw("ImportePte") * Aplicacion.dblFactorCambioDeDivisaADivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                    ' Same local-or-web-service test as for the header, so header and lines always
                    ' take the same path.
                    If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                        strCadenaPRT = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        strCadenaPRT = strCadenaPRT & " Modelo,Talla,Color,Comentario,Descripcion,Cantidad,"
                        strCadenaPRT = strCadenaPRT & " CantidadPteServir, PorDescuento,"
                        strCadenaPRT = strCadenaPRT & " PrecioVenta,TipoDeIva,PorIva,"
                        strCadenaPRT = strCadenaPRT & " PorRecargoDeEquivalencia, Precio1,"
                        strCadenaPRT = strCadenaPRT & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                        ' The warehouse is written from intAlmacenPCC, the same value as the
                        ' header's CodigoDeAlmacen. The number comes from intNumPedidoCliente.
                        strCadenaPRT = strCadenaPRT & " VALUES( " & drw("Año") & ",'" & Replace(drw("Serie"), "'", "''") & "'," & intNumPedidoCliente & "," & intAlmacenPCC & "," & drw("NumLinea") & ",'"
                        strCadenaPRT = strCadenaPRT & Replace(drw("CodigoDeArticulo"), "'", "''") & "',"

                        If drw("Modelo") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Modelo"), "'", "''") & "',"
                        End If

                        If drw("Talla") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Talla"), "'", "''") & "',"
                        End If
                        If drw("Color") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & "'" & Replace(drw("Color"), "'", "''") & "',"
                        End If
                        If drw("Comentario") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            ' Comment and description use N'' literals. Model, size and colour use
                            ' plain quoted literals.
                            strCadenaPRT = strCadenaPRT & "N'" & Replace(drw("Comentario"), "'", "''") & "',"
                        End If
                        If drw("Descripcion") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & "N'" & Replace(drw("Descripcion"), "'", "''") & "',"
                        End If

                        ' Cantidad is always assigned above, so it has no null branch.
                        strCadenaPRT = strCadenaPRT & Replace(drw("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If drw("CantidadPteServir") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("CantidadPteServir"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If drw("PorDescuento") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If drw("PrecioVenta") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        ' The VAT type is quoted through TextoSQL, so null becomes an empty
                        ' string.
                        strCadenaPRT = strCadenaPRT & "'" & TextoSQL(drw("TipoDeIva")) & "',"
                        If drw("PorIva") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("PorIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If drw("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("PorRecargoDeEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If drw("Precio1") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("Precio1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If drw("Importe") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If drw("Importe1") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("Importe1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If drw("ImportePte") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("ImportePte"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If drw("ImportePte1") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "null,"
                        Else
                            strCadenaPRT = strCadenaPRT & Replace(drw("ImportePte1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        ' ComentarioImpreso is always assigned above. The null branch would write
                        ' 0, which closes the VALUES list.
                        If drw("ComentarioImpreso") Is DBNull.Value Then
                            strCadenaPRT = strCadenaPRT & "0)"
                        Else
                            strCadenaPRT = strCadenaPRT & IIf(CBool(drw("ComentarioImpreso")), 1, 0) & ")"
                        End If
                        VGSQL.ExecuteSQL(strCadenaPRT, False, True)
                    End If
                    ' Every inserted line is also kept in dttDetallePedidosCliente, which the web
                    ' service call sends.
                    dttDetallePedidosCliente.Rows.Add(drw)
                    drw.AcceptChanges()
                End If


            Next

            ' When a quantity changed or an article was excluded, the excluded lines are removed
            ' from the sale and the totals are recalculated. The header is then refreshed in
            ' memory and, on the local path, in the database, using the same formulas as when it
            ' was built.
            If cLineasADesc.Count > 0 OrElse cLineasModif.Count > 0 Then
                If strIncidenciasArtProveedorAsociado.Length > 0 Then
                    Dim arrLineas() As String
                    Dim intAux As Integer
                    arrLineas = Split(strIncidenciasArtProveedorAsociado, ",")

                    For intAux = 0 To arrLineas.Length - 1
                        ' Each excluded sale line is deleted by its Contador value.
                        Aplicacion.Venta.SuprimeLinea(arrLineas(intAux))
                    Next
                End If
                ' CalculaTotales refreshes ImporteTotalVenta and Venta.Impuestos, which are read
                ' right below.
                Aplicacion.Venta.CalculaTotales()

                With dttPedidosCliente
                    .Rows(0)("Total") = Venta.ImporteTotalVenta
                    .Rows(0)("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                    .Rows(0)("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                    .Rows(0)("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                    If Not Venta.Impuestos.Rows(0)("RecargoEquivalencia") Is DBNull.Value Then
                        .Rows(0)("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                        .Rows(0)("CuotaRecargo1a") = .Rows(0)("CuotaRecargo1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    End If
                    .Rows(0)("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                    .Rows(0)("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                    .Rows(0)("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                    If Not Venta.Impuestos.Rows(1)("RecargoEquivalencia") Is DBNull.Value Then
                        .Rows(0)("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                        .Rows(0)("CuotaRecargo2a") = .Rows(0)("CuotaRecargo2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    End If
                    .Rows(0)("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                    .Rows(0)("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                    .Rows(0)("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                    If Not Venta.Impuestos.Rows(2)("RecargoEquivalencia") Is DBNull.Value Then
                        .Rows(0)("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                        .Rows(0)("CuotaRecargo3a") = .Rows(0)("CuotaRecargo3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    End If
                    .Rows(0)("BaseImponible1a") = .Rows(0)("BaseImponible1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("CuotaIva1a") = .Rows(0)("CuotaIva1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("BaseImponible2a") = .Rows(0)("BaseImponible2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("CuotaIva2a") = .Rows(0)("CuotaIva2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("BaseImponible3a") = .Rows(0)("BaseImponible3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("CuotaIva3a") = .Rows(0)("CuotaIva3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    .Rows(0)("TotalA") = .Rows(0)("Total") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    'Descuento
                    If dblPorDescuento1 > 0 Then
                        ' Discount recomputed from the new totals with the same rule as at build
                        ' time: 100 × total / (100 − d) − total, or the sum of ImportePVP at 100%
                        ' with a zero total.
                        If dblPorDescuento1 = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                            .Rows(0)("ImporteDto1") = 0
                            For intLin = 0 To Venta.Lineas.Rows.Count - 1
                                .Rows(0)("ImporteDto1") += Venta.Lineas.Rows(intLin)("ImportePVP")
                            Next
                        Else
                            .Rows(0)("ImporteDto1") = 100 * Venta.ImporteTotalVenta / (100 - dblPorDescuento1) - Venta.ImporteTotalVenta
                        End If
                        .Rows(0)("ImporteDto1a") = .Rows(0)("ImporteDto1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    End If
                End With

                'Actualizar Lineas Modif
                If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                    ' The UPDATE mirrors the refreshed header, column by column. Every SET item
                    ' ends with a comma except the final TotalA, so any new item must go before
                    ' TotalA.
                    strCadenaPRT = "UPDATE PedidosClientes SET "
                    strCadenaPRT = strCadenaPRT & "Total=" & Replace(Venta.ImporteTotalVenta, Aplicacion.sSeparadorDecimales, ".") & ","

                    If Venta.Impuestos.Rows(0)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible1=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible1=" & Replace(Venta.Impuestos.Rows(0)("ImporteBase"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(0)("Valor") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorIva1=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorIva1=" & Replace(Venta.Impuestos.Rows(0)("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(0)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva1=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva1=" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(0)("RecargoEquivalencia") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorRecargo1=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorRecargo1=" & Replace(Venta.Impuestos.Rows(0)("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo1=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo1=" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo1a=null,"
                    Else
                        ' Surcharge amounts in the second currency are computed here from
                        ' Venta.Impuestos times the factor, not read from the header row.
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(1)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible2=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible2=" & Replace(Venta.Impuestos.Rows(1)("ImporteBase"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(1)("Valor") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorIva2=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorIva2=" & Replace(Venta.Impuestos.Rows(1)("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(1)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva2=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva2=" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(1)("RecargoEquivalencia") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorRecargo2=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorRecargo2=" & Replace(Venta.Impuestos.Rows(1)("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo2=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo2=" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo2a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(2)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible3=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible3=" & Replace(Venta.Impuestos.Rows(2)("ImporteBase"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(2)("Valor") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorIva3=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorIva3=" & Replace(Venta.Impuestos.Rows(2)("Valor"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(2)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva3=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva3=" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(2)("RecargoEquivalencia") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "PorRecargo3=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "PorRecargo3=" & Replace(Venta.Impuestos.Rows(2)("RecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo3=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo3=" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo3a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaRecargo3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(0)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible1a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteBase") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(0)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva1a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva1a=" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(1)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible2a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteBase") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(1)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva2a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva2a=" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(2)("ImporteBase") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "BaseImponible3a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "BaseImponible3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteBase") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If Venta.Impuestos.Rows(2)("ImporteImpuestos") Is DBNull.Value Then
                        strCadenaPRT = strCadenaPRT & "CuotaIva3a=null,"
                    Else
                        strCadenaPRT = strCadenaPRT & "CuotaIva3a=" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If



                    ' The discount is recomputed into a local variable and written only when a
                    ' common discount exists. Otherwise ImporteDto1 keeps its inserted value.
                    If dblPorDescuento1 > 0 Then
                        Dim dblImpDes As Double = 0
                        If dblPorDescuento1 = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                            For intLin = 0 To Venta.Lineas.Rows.Count - 1
                                dblImpDes += Venta.Lineas.Rows(intLin)("ImportePVP")
                            Next
                        Else
                            dblImpDes = 100 * Venta.ImporteTotalVenta / (100 - dblPorDescuento1) - Venta.ImporteTotalVenta
                        End If

                        strCadenaPRT = strCadenaPRT & "ImporteDto1=" & Replace(dblImpDes, Aplicacion.sSeparadorDecimales, ".") & ","
                        strCadenaPRT = strCadenaPRT & "ImporteDto1a=" & Replace(dblImpDes * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    strCadenaPRT = strCadenaPRT & "TotalA=" & Replace(Venta.ImporteTotalVenta * Aplicacion.dblFactorCambioDeDivisaADivisa1, Aplicacion.sSeparadorDecimales, ".")
                    ' The order is matched on number, series and year, taken from the in-memory
                    ' header.
                    strCadenaPRT = strCadenaPRT & " WHERE Numero=" & dttPedidosCliente.Rows(0)("Numero") & " AND Serie='" & Replace(dttPedidosCliente.Rows(0)("Serie"), "'", "''") & "' AND Año=" & dttPedidosCliente.Rows(0)("Año")
                    VGSQL.ExecuteSQL(strCadenaPRT, False, True)
                End If
            End If

            ' Web service path: header and detail tables go together after all local adjustments.
            ' On failure the transaction is rolled back. intNumPedidoCliente is then checked for
            ' -2 and -3, each audited with its own text. Exit Function returns the default False
            ' and skips the audit and printing after the Try.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                Me.Cursor = DAL.Rutinas.CargarCursorWS(True)
                If Not DAL.Rutinas.InsertarPedidosClienteWS(dttPedidosCliente, dttDetallePedidosCliente, intNumPedidoCliente, Nothing) Then
                    'Rollback de transacción.
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    ' Audits the -2 outcome as "NO posible servir", keyed by Serie-Numero/Año.
                    If CLng(intNumPedidoCliente) = -2 Then
                        DAL.Rutinas.GrabarAuditoria("PRT", "NO posible servir", CStr(dttPedidosCliente.Rows(0)("Serie") & "-" & dttPedidosCliente.Rows(0)("Numero") & "/" & dttPedidosCliente.Rows(0)("Año")), "M")
                    End If

                    ' Audits the -3 outcome as "No Importe mínimo", with the same key format.
                    If CLng(intNumPedidoCliente) = -3 Then
                        DAL.Rutinas.GrabarAuditoria("PRT", "No Importe mínimo", CStr(dttPedidosCliente.Rows(0)("Serie") & "-" & dttPedidosCliente.Rows(0)("Numero") & "/" & dttPedidosCliente.Rows(0)("Año")), "M")
                    End If
                    Me.Cursor = Cursors.Default
                    Exit Function
                End If
            End If

            ' Commits only after the header, every line and any totals update were written or
            ' sent.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If


            ' Success path of the Try. Execution continues after it to audit, report and print.
            Me.Cursor = Cursors.Default

        Catch excepcion As Exception

            ' Any exception, such as a missing row or a failed insert, rolls back the transaction
            ' if it was begun, is shown and logged through GuardarError, and the method returns False.
            If blnTransaccionIniciada Then
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else
                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(excepcion.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Aplicacion.GuardarError(excepcion.Message, excepcion.StackTrace.ToString)
            Me.Cursor = Cursors.Default
            Return False
        End Try
        ' Reached only after a commit, since every failure path returns first. Logs the new order
        ' as "A" with the key Serie-Numero/Año.
        DAL.Rutinas.GrabarAuditoria("PRT", Aplicacion.CadenaTraducidaT("Generico", "Numero", False), CStr(dttPedidosCliente.Rows(0)("Serie") & "-" & intNumPedidoCliente & "/" & dttPedidosCliente.Rows(0)("Año")), "A")
        ' Changed quantities are audited as "M". The user may then write the report to
        ' CambiosCantidadesPRT.txt in the application directory and open it in Notepad.
        If cLineasADesc.Count > 0 Then
            DAL.Rutinas.GrabarAuditoria("PRT", "Cantidades modificadas", CStr(dttPedidosCliente.Rows(0)("Serie") & "-" & intNumPedidoCliente & "/" & dttPedidosCliente.Rows(0)("Año")), "M")
            If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioCantidad", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                strCadenaPRT = Aplicacion.strDirectorioAplicacion & "CambiosCantidadesPRT.txt"
                DAL.Rutinas.EscribeAFichero(strCadenaPRT, cLineasADesc)
                System.Diagnostics.Process.Start("notepad.exe", strCadenaPRT)
            End If
        End If
        ' The excluded-articles report is always written and opened, without asking.
        If cLineasModif.Count > 0 Then
            strCadenaPRT = Aplicacion.strDirectorioAplicacion & "ArticulosProveedorNoPRT.txt"
            DAL.Rutinas.EscribeAFichero(strCadenaPRT, cLineasModif)
            System.Diagnostics.Process.Start("notepad.exe", strCadenaPRT)
        End If
        ' Prints the committed order, identified by year, series and number.
        DAL.Rutinas.ImprimirPedido(CLng(dttPedidosCliente.Rows(0)("Año")), CStr(dttPedidosCliente.Rows(0)("Serie")), intNumPedidoCliente, 1, 0)
        Return True
    End Function

    ''' <summary>
    ''' Concatenating with "" turns Nothing or DBNull into an empty string. Quotes are then doubled,
    ''' so ab'c becomes ab''c inside a quoted literal.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As Object) As String
        Return Replace("" & valor, "'", "''")
    End Function

    ''' <summary>
    ''' The button goes through the same path as the accept key. The return value is ignored because
    ''' ProcesaTecla sets DialogResult itself.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    ''' <summary>
    ''' The button goes through the same path as the cancel key, closing without saving.
    ''' </summary>
    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub

#Region "Campos de Escritura"
    ''' <summary>
    ''' Lets touch-screen users type observations on a pop-up keyboard. Without the touch-screen
    ''' setting, the click does nothing special.
    ''' </summary>
    Private Sub txObs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txObs.Click
        Dim txtControl As TelviZa.Win.Controls.WiCMemoEdit

        txtControl = sender
        Dim frmTeclado As frmTecladoEmergente
        If Parametros.General.Configuracion.blnPantallaTactil Then
            ' The keyboard starts with the current text, and its Buffer holds the edited result.
            frmTeclado = New frmTecladoEmergente(txtControl.Text)
            With frmTeclado
                ' Position and size are taken from frmVentas and its status bar height, so the
                ' keyboard is placed relative to the sales screen rather than this dialog.
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' The caption is the translated label stored in the Tag during Load.
                .Text = txtControl.Tag
                ' The text is replaced only when the keyboard is closed with OK. Cancelling keeps
                ' the previous text.
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txtControl.Text = .Buffer
                End If
            End With
            ' The modal keyboard is disposed after every use, since ShowDialog does not dispose
            ' it.
            frmTeclado.Dispose()
            frmTeclado = Nothing
        End If
    End Sub

#End Region

End Class
