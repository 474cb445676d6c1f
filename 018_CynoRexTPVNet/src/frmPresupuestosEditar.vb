''' <summary>
''' A dialog for creating or editing a budget, seeded with observations, packed contact text, an
''' accepted flag and an optional existing code, all set through properties before it is shown. On
''' load it translates labels and button icons, then copies the property values into the text boxes
''' and checkbox. Each key and button goes through ProcesaTecla: it first checks the seller's
''' blocked actions, then cancels, accepts, or opens the seller or client picker, which changes the
''' shared sale in Venta. Accepting calls ProcesaPresupuesto. That method builds the header, and for
''' a new budget its lines, from Venta. It writes them with SQL under an application-wide
''' transaction, or sends them through the web service when online budgets are enabled. It then
''' commits and prints. Callers read the updated properties back after the dialog closes.
''' </summary>
Public Class frmPresupuestosEditar
    Private strObservaciones As String
    Private strPresupuesto As String
    Private strContacto As String
    Private blnAceptado As Boolean
    ''' <summary>
    ''' Semicolon-delimited list of actions denied to the current seller. CargarDatos fills it, and
    ''' ProcesaTecla searches it for ";Action;" before it handles any key.
    ''' </summary>
    Private sPermisosVendedor As String

    ''' <summary>
    ''' PreparaLayout runs before CargarDatos because it reads Presupuesto for the title and stores
    ''' the label texts in the text boxes' Tag. CargarDatos then fills those boxes.
    ''' </summary>
    Private Sub frmPresupuestosEditar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PreparaLayout()
        CargarDatos()
    End Sub

    ''' <summary>
    ''' Only the client and seller keys get an action name, so only they can be blocked by name.
    ''' Every other key passes an empty action, which ProcesaTecla looks up as ";;".
    ''' </summary>
    Private Sub frmPresupuestosEditar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim sAccion As String = ""
        If e.KeyData = Parametros.Navegacion.keyClientes Then
            sAccion = "ArchivoClientes"
        ElseIf e.KeyData = Parametros.Navegacion.keyVendedores Then
            sAccion = "ArchivoVendedores"
        End If
        ' ProcesaTecla returns True both for recognised keys and for keys blocked by permissions,
        ' so the form consumes those keystrokes. Unknown keys return False and pass on.
        e.Handled = ProcesaTecla(sender, e.KeyData, sAccion)
    End Sub

    ''' <summary>
    ''' The caller sets this to the budget's observations before showing the form. After a
    ''' successful accept it holds the text from txObs.
    ''' </summary>
    Public Property Observaciones() As String
        Get
            Return strObservaciones
        End Get
        Set(ByVal value As String)
            strObservaciones = value
        End Set
    End Property

    ''' <summary>
    ''' The document code of the budget being edited. An empty string makes ProcesaTecla treat the
    ''' accept as a new record. Otherwise CodigoDeDocumento parses it into series, number and year.
    ''' </summary>
    Public Property Presupuesto() As String
        Get
            Return strPresupuesto
        End Get
        Set(ByVal value As String)
            strPresupuesto = value
        End Set
    End Property

    ''' <summary>
    ''' Contact name, phone and mail packed as "name#phone#mail". ProcesaPresupuesto writes it back
    ''' cut to 50 characters, or as an empty string when all three boxes are empty.
    ''' </summary>
    Public Property Contacto() As String
        Get
            Return strContacto
        End Get
        Set(ByVal value As String)
            strContacto = value
        End Set
    End Property

    ''' <summary>
    ''' Accepted flag. It seeds ckAceptado on load and is overwritten from the checkbox when the
    ''' budget is saved.
    ''' </summary>
    Public Property Aceptado() As Boolean
        Get
            Return blnAceptado
        End Get
        Set(ByVal value As Boolean)
            blnAceptado = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the caller-supplied properties into the controls. A Nothing observation leaves txObs
    ''' as designed, and an empty or Nothing contact leaves all three contact boxes untouched.
    ''' </summary>
    Private Sub CargarDatos()
        ' Loads the permission string that ProcesaTecla later searches. It must be loaded before
        ' the first key or button is handled.
        sPermisosVendedor = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PermisosVendedor(0)
        If Observaciones IsNot Nothing Then
            txObs.Text = Observaciones
        End If
        ckAceptado.Checked = Aceptado
        If Contacto IsNot Nothing AndAlso Contacto <> "" Then
            Dim TextArray As String() = Split(Contacto, "#")
            txtContacto.Text = TextArray(0)
            ' Fields after the third are ignored. Because saving truncates to 50 characters, a
            ' long stored value may bring back a shortened mail.
            If TextArray.Length > 1 Then txtTelefono.Text = TextArray(1)
            If TextArray.Length > 2 Then txtMail.Text = TextArray(2)
        End If
    End Sub

#Region "Teclas"
    Private Sub PreparaLayout()
        ' When editing, the title gets two spaces and the code appended, e.g. the translated word
        ' followed by "  B-7/…". For a new budget it is the translated word alone.
        Me.Text = Aplicacion.CadenaTraducida("frmPresupuestos", "Presupuesto", False) & IIf(Presupuesto <> "", "  " & Presupuesto, "")
        BtCancelar.Text = Parametros.Navegacion.strCancelar
        BtAceptar.Text = Parametros.Navegacion.strAceptar
        ' These reads assume Venta.Vendedor and Venta.Cliente each hold at least one row. The same
        ' assumption runs through the rest of the form.
        BtVendedor.Text = Helpers.Literales.BotonVendedor(Venta.Vendedor.Rows(0)("Vendedor"))
        BtCliente.Text = Helpers.Literales.BotonCliente(Venta.Cliente.Rows(0)("CodigoDeCliente"))
        ' Icons are set only when the toolbar is configured to show images. The "RES" sector gets
        ' its own seller icon, and MostrarImagenBotones repeats this same rule.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            If Parametros.General.Configuracion.strSector = "RES" Then
                BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
            Else
                BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("General.Vendedor.png")
            End If
            BtCliente.ImageButton = Aplicacion.resImagenes.GetResource("General.Cliente.png")
        End If

        LbObs.Text = Aplicacion.CadenaTraducida("Generico", "Observaciones", False)
        lbContacto.Text = Aplicacion.CadenaTraducida("Generico", "PersonaContacto", False)
        lbMail.Text = Aplicacion.CadenaTraducida("Generico", "Email", False)
        lbTlf.Text = Aplicacion.CadenaTraducida("Generico", "Telefono", False)
        ckAceptado.Text = Aplicacion.CadenaTraducida("frmPresupuestos", "Aceptado", False)

        ' Each text box stores its translated label in Tag. The touch-keyboard handlers below use
        ' that Tag as the keyboard window title.
        txtContacto.Tag = lbContacto.Text
        txtMail.Tag = lbMail.Text
        txtTelefono.Tag = lbTlf.Text
        txObs.Tag = LbObs.Text
    End Sub

    ''' <summary>
    ''' Central dispatcher shared by KeyDown and the four buttons. It returns True when it handled
    ''' or blocked the key and False only for keys it does not know. The Accion argument names the
    ''' permission to check and defaults to empty for Accept and Cancel.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean
        Dim blnEncontrado As Boolean = True

        ' Delimiters on both sides avoid partial matches. With
        ' ";ArchivoClientes;ArchivoVendedores;" the client action is found at position 1, so the
        ' warning is shown, nothing else runs, and True is returned so the key is consumed.
        If InStr(sPermisosVendedor, ";" & Accion & ";") > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), _
                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                Windows.Forms.MessageBoxButtons.OK, _
                Windows.Forms.MessageBoxIcon.Exclamation)
            Return blnEncontrado
        End If
        Select Case Key
            ' Setting DialogResult on a modal form closes it, so Cancel ends the dialog without
            ' saving.
            Case Parametros.Navegacion.keyCancelar
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            ' An empty Presupuesto means a new record. If saving fails the dialog still closes,
            ' with Cancel, so the caller sees the failure as a cancel.
            Case Parametros.Navegacion.keyAceptar
                If ProcesaPresupuesto(Presupuesto = "") Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            Case Parametros.Navegacion.keyVendedores
                ' Seller picker. The current seller is changed only if the chosen seller differs,
                ' which also refreshes the main screen's seller texts and enables Accept. The
                ' button image is refreshed after any OK.
                Dim frmNew As New frmSeleccionVendedor
                With frmNew
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Compares the picked seller with row 0 of the shared sale. Choosing the
                        ' same seller skips CambioDeVendedor.
                        If .Vendedor <> Venta.Vendedor.Rows(0)("Vendedor") Then
                            Aplicacion.Venta.CambioDeVendedor(.Vendedor)
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                            Me.BtAceptar.Enabled = True
                        End If
                        MostrarImagenBotones("VENDEDOR")
                    End If
                End With
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here explicitly.
                frmNew.Close()
                frmNew.Dispose()
            Case Parametros.Navegacion.keyClientes
                Dim frmNew As New frmSeleccionClientes
                With frmNew
                    ' The picker is pre-loaded with the current client code and returns the chosen
                    ' code in Buffer. That code is converted to Integer when passed to
                    ' CambioDeClient.
                    .Buffer = Venta.Cliente.Rows(0)("CodigoDeCliente")
                    .OcultarCodigoDeClienteHabitual = False
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If .Buffer <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                            ' Changing the client replaces Venta.Cliente. The header built later
                            ' by ProcesaPresupuesto reads its address, discount and tax flags from
                            ' this changed client.
                            Aplicacion.Venta.CambioDeCliente(CType(.Buffer, Integer), Nothing)
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                            Me.BtAceptar.Enabled = True
                        End If
                        MostrarImagenBotones("CLIENTE")
                    End If
                End With
                frmNew.Close()
                frmNew.Dispose()

            Case Else
                ' Unrecognised keys report False, so KeyDown leaves e.Handled False.
                blnEncontrado = False
        End Select
        Return blnEncontrado
    End Function

    ''' <summary>
    ''' Refreshes the client or seller button after a picker returns. If photos are enabled, the
    ''' toolbar shows images and the row's Imagen column holds bytes, the photo replaces the text.
    ''' Otherwise the default icon (only when images are enabled) and the text label are used. Any
    ''' other sTipo does nothing.
    ''' </summary>
    Private Sub MostrarImagenBotones(ByVal sTipo As String)
        Select Case sTipo
            Case "CLIENTE" 'Mostrar imagen del cliente
                ' All four conditions must hold. A DBNull or Nothing Imagen falls to the Else
                ' branch.
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente AndAlso _
                        Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen AndAlso _
                        Not Venta.Cliente.Rows(0)("Imagen") Is DBNull.Value AndAlso Not Venta.Cliente.Rows(0)("Imagen") Is Nothing Then
                    Dim imgTJ As Byte() = CType(Venta.Cliente.Rows(0)("Imagen"), Byte())
                    ' The stream stays undisposed here. A Bitmap built from a stream needs that
                    ' stream to stay open for the bitmap's lifetime.
                    Dim ms As New System.IO.MemoryStream(imgTJ)
                    BtCliente.ImageButton = New Bitmap(ms)
                    BtCliente.Text = ""
                Else
                    If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                        BtCliente.ImageButton = Aplicacion.resImagenes.GetResource("General.Cliente.png")
                    End If
                    BtCliente.Text = Helpers.Literales.BotonCliente(Venta.Cliente)
                End If
            Case "VENDEDOR" 'Mostrar imagen del Vendedor
                ' Same gate as the client branch, but using the seller photo option and the seller
                ' row.
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoVendedor AndAlso _
                Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen AndAlso _
                Not Venta.Vendedor.Rows(0)("Imagen") Is DBNull.Value AndAlso Not Venta.Vendedor.Rows(0)("Imagen") Is Nothing Then
                    ' For the seller, bytes that do not form a valid image are caught and handled
                    ' with the default icon and text label.
                    Try
                        Dim imgTJ As Byte() = CType(Venta.Vendedor.Rows(0)("Imagen"), Byte())
                        Dim ms As New System.IO.MemoryStream(imgTJ)
                        BtVendedor.ImageButton = New Bitmap(ms)
                        BtVendedor.Text = ""
                    Catch ex As Exception
                        ' The fallback ignores the toolbar image option and always sets an icon,
                        ' choosing it by the "RES" sector like PreparaLayout.
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("General.Vendedor.png")
                        End If
                        BtVendedor.Text = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                    End Try
                Else
                    If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("General.Vendedor.png")
                        End If
                    End If
                    BtVendedor.Text = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Saves the budget and returns True after commit and printing. It returns False when any
    ''' exception is caught and rolled back, and also when a web-service save fails, since Exit
    ''' Function yields False. New records get a full header and one detail line per sale line.
    ''' Edits rewrite only the client, seller, contact, observation and accepted fields of the
    ''' existing header and leave lines untouched.
    ''' </summary>
    Private Function ProcesaPresupuesto(ByVal bEsNuevoRegistro As Boolean) As Boolean
        Dim dttCabecera As New DataTable
        Dim dttLineas As New DataTable
        Dim dttArticulo As DataTable
        Dim NumPresupuesto As Long
        Dim Serie As String = ""
        Dim Año As Integer
        Dim sNumDocumento As String
        Dim dblDtoCliente As Double
        Dim dblPrecioUnidad As Double
        Dim nRegistro As Integer
        Dim sSql As String

        Dim rowDoc As DataRow

        Try
            ' Chooses the wait cursor according to whether the online web-service path will be
            ' used. Every exit path below resets it to Default.
            Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS((Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos"))))

            ' The transaction is stored in an application-wide field. Each path out of this method
            ' therefore commits or rolls back that same field, and the two branches must stay
            ' symmetrical.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction()
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction()
            End If

            ' Control values are copied into the properties first, so the caller sees them even
            ' though the save happens later.
            Aceptado = ckAceptado.Checked
            ' Example: a 30-character name, "#", a 9-digit phone, "#" and a 20-character mail make
            ' 61 characters. Mid keeps the first 50, cutting the end of the mail. With all boxes
            ' empty the value is "" rather than "##".
            If txtContacto.Text <> "" OrElse txtTelefono.Text <> "" OrElse txtMail.Text <> "" Then
                Contacto = Mid(Me.txtContacto.Text & "#" & Me.txtTelefono.Text & "#" & Me.txtMail.Text, 1, 50)
            Else
                Contacto = ""
            End If
            Observaciones = Me.txObs.Text

            ' The year of this date becomes the new budget's Año. FechaDocumento below uses
            ' ObtenerFecha(False) instead.
            Dim InicioDia As DateTime = Aplicacion.ObtenerFecha(True)

            If bEsNuevoRegistro Then
                ' A new budget takes its series from the shop's invoice series and its number from
                ' NuevoNumeroPresupuesto.
                Serie = Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas")
                NumPresupuesto = Helpers.DAL.Rutinas.NuevoNumeroPresupuesto
                Año = Year(InicioDia)
                ' Querying by -1 is used to get tables with the Presupuestos and
                ' DetallePresupuestos column layout. NewRow below depends on that layout.
                dttCabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM Presupuestos WHERE Posicion=-1", False, True)
                dttLineas = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePresupuestos WHERE Contador=-1", False, True)
            Else
                ' Fills Serie, NumPresupuesto and Año from the code string. The queries, the
                ' UPDATE key and sNumDocumento all depend on these three values.
                Helpers.DAL.Rutinas.CodigoDeDocumento(Presupuesto, Serie, NumPresupuesto, Año)

                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos")) Then
                    ' Online mode loads the header through the web service and the lines by
                    ' sending SQL text to it. Copy gives standalone tables, and only the lines get
                    ' the time-zone adjustment.
                    dttCabecera = Aplicacion.WS.CargarPresupuesto(Aplicacion.iOfficeClienteID, Año, Serie, NumPresupuesto).Tables(0).Copy()
                    sSql = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                    ' Single quotes in Serie are doubled so the value stays inside its SQL string
                    ' literal. The same escaping is used for every text value in this method.
                    sSql = String.Format(sSql, Año, Replace(Serie, "'", "''"), NumPresupuesto)
                    dttLineas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSql).Tables(0).Copy()
                    Helpers.DAL.Rutinas.AdjustDSTimeZone(dttLineas)
                Else
                    sSql = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                    sSql = String.Format(sSql, Año, Replace(Serie, "'", "''"), NumPresupuesto)
                    dttCabecera = VGSQL.ExecuteSQL2DT(sSql, False, True)

                    sSql = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                    sSql = String.Format(sSql, Año, Replace(Serie, "'", "''"), NumPresupuesto)
                    dttLineas = VGSQL.ExecuteSQL2DT(sSql, False, True)
                End If
            End If

            ' For series "B" and number 7 this gives "B-7/" followed by the year. It is rebuilt
            ' after the web-service calls below.
            sNumDocumento = Serie & "-" & NumPresupuesto & "/" & Año
            ' The tables are named before they are passed to InsertarPresupuestoWS and
            ' ImprimirPresupuesto.
            dttCabecera.TableName = "CabeceraPresupuesto"
            dttLineas.TableName = "DetallePresupuesto"

            ' CDbl on a DBNull discount raises, which lands in the Catch and rolls back. The value
            ' drives both the header discount and whether line discounts are kept.
            dblDtoCliente = CDbl(Venta.Cliente.Rows(0)("Descuento1"))
            ' Header amounts and client billing data are filled only for new budgets. An edited
            ' header keeps its stored totals.
            If bEsNuevoRegistro Then
                'tablas cabecera presupuesto
                rowDoc = dttCabecera.NewRow

                ' Key fields of the new header. CodigoDeAlmacen is the shop number, and the lines
                ' copy it as their Almacen.
                rowDoc("Año") = Year(InicioDia)
                rowDoc("Numero") = NumPresupuesto
                rowDoc("Serie") = Serie
                rowDoc("FechaDocumento") = Aplicacion.ObtenerFecha(False)
                rowDoc("CodigoDeAlmacen") = Aplicacion.intNumeroDeTienda

                ' Billing fields are copied only when the client value is not DBNull, so missing
                ' values stay unset in the new row.
                rowDoc("FormaDePago") = Venta.Cliente.Rows(0)("FormaDePago")

                If Venta.Cliente.Rows(0)("Nombre") IsNot DBNull.Value Then
                    rowDoc("NombreCobro") = Venta.Cliente.Rows(0)("Nombre")
                End If
                If Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") IsNot DBNull.Value Then
                    rowDoc("DomicilioAgenciaCobro") = Venta.Cliente.Rows(0)("DomicilioAgenciaCobro")
                End If
                If Venta.Cliente.Rows(0)("PoblacionCobro") IsNot DBNull.Value Then
                    rowDoc("PoblacionCobro") = Venta.Cliente.Rows(0)("PoblacionCobro")
                End If
                If Venta.Cliente.Rows(0)("CodigoPostalCobro") IsNot DBNull.Value Then
                    rowDoc("CodigoPostalCobro") = Venta.Cliente.Rows(0)("CodigoPostalCobro")
                End If
                ' The account is the IBAN when UsarIBAN is set and True, otherwise the plain
                ' account code. If the chosen column is DBNull the account is left unset.
                If CBool(Venta.Cliente.Rows(0)("UsarIBAN") IsNot DBNull.Value AndAlso CBool(Venta.Cliente.Rows(0)("UsarIBAN"))) Then
                    If Venta.Cliente.Rows(0)("IBAN") IsNot DBNull.Value Then
                        rowDoc("CodigoDeCuenta") = Venta.Cliente.Rows(0)("IBAN")
                    End If
                Else
                    If Venta.Cliente.Rows(0)("CodigoDeCuenta") IsNot DBNull.Value Then
                        rowDoc("CodigoDeCuenta") = Venta.Cliente.Rows(0)("CodigoDeCuenta")
                    End If
                End If
                ' Tax flags are copied without DBNull checks. The INSERT later converts each one
                ' to 1 or 0.
                rowDoc("ClienteExentoDeIva") = Venta.Cliente.Rows(0)("ExentoDeIva")
                rowDoc("ClienteConVentasIvaIncluido") = Venta.Cliente.Rows(0)("VentasConIvaIncluido")
                rowDoc("ClienteConRecargoDeEquivalencia") = Venta.Cliente.Rows(0)("RecargoEnElIva")

                rowDoc("TipoDeIvaPorDefecto") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")
                ' The default VAT rate is looked up in IvaEmpresa by the company's VAT type. The &
                ' "" turns a DBNull type into text before its quotes are doubled.
                rowDoc("PorIvaPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT Valor FROM IvaEmpresa WHERE Tipo='" & Replace(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva") & "", "'", "''") & "'", True)
                ' The CASE turns a null surcharge into 0, so the default surcharge is numeric
                ' whenever the VAT type row exists.
                rowDoc("PorRecargoPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN RecargoEquivalencia IS NULL THEN 0 ELSE RecargoEquivalencia END FROM IvaEmpresa WHERE Tipo='" & Replace(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva") & "", "'", "''") & "'", True)
                rowDoc("NumImpresiones") = 0

                If Venta.Cliente.Rows(0)("Portes") IsNot DBNull.Value Then
                    rowDoc("Portes") = Venta.Cliente.Rows(0)("Portes")
                End If
                rowDoc("Descuento1") = dblDtoCliente
                ' ImporteTotalVenta is the amount after the client discount, so the discount
                ' amount is rebuilt from the gross. With total 90 and 10%: 100*90/(100-10) = 100,
                ' and 100-90 = 10. A 100% discount with a zero total would divide by zero, so the
                ' line PVP amounts are summed instead.
                If dblDtoCliente > 0 Then
                    If dblDtoCliente = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                        rowDoc("ImporteDto1") = 0
                        For nRegistro = 0 To Venta.Lineas.Rows.Count - 1
                            rowDoc("ImporteDto1") += Venta.Lineas.Rows(nRegistro)("ImportePVP")
                        Next
                    Else
                        ' With total 45 and 25% discount: 100*45/75 = 60, giving a discount amount
                        ' of 15.
                        rowDoc("ImporteDto1") = (100 * Venta.ImporteTotalVenta / (100 - dblDtoCliente)) - Venta.ImporteTotalVenta
                    End If
                    ' Columns ending in "a" hold the same amount converted by the application's
                    ' currency factor, e.g. 10 with a factor of 1.5 gives 15. Here that happens
                    ' only when a discount exists.
                    rowDoc("ImporteDto1a") = rowDoc("ImporteDto1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                rowDoc("Total") = Venta.ImporteTotalVenta

                ' Venta.Impuestos must hold at least three rows, mapped in order to tax slots 1, 2
                ' and 3. The base is always copied, while rate and quota are set only when the tax
                ' amount is non-zero.
                rowDoc("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                ' A zero-tax slot leaves PorIva1 and CuotaIva1 unset, so the INSERT writes them as
                ' null.
                If Venta.Impuestos.Rows(0)("ImporteImpuestos") <> 0 Then
                    rowDoc("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                    rowDoc("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                    rowDoc("CuotaIva1a") = rowDoc("CuotaIva1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                If Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") <> 0 Then
                    rowDoc("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                    rowDoc("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                    rowDoc("CuotaRecargo1a") = rowDoc("CuotaRecargo1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                'Porcentaje de impuestos 1
                rowDoc("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                ' Second slot, filled with the same rule as the first.
                If Venta.Impuestos.Rows(1)("ImporteImpuestos") <> 0 Then
                    rowDoc("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                    rowDoc("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                    rowDoc("CuotaIva2a") = rowDoc("CuotaIva2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                ' The surcharge amount is tested as a Boolean, so any non-zero value counts,
                ' matching the "<> 0" test used for slot 1.
                If Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") Then
                    rowDoc("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                    rowDoc("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                    rowDoc("CuotaRecargo2a") = rowDoc("CuotaRecargo2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If

                'Porcentaje de impuestos 2
                rowDoc("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                If Venta.Impuestos.Rows(2)("ImporteImpuestos") <> 0 Then
                    rowDoc("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                    rowDoc("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                    rowDoc("CuotaIva3a") = rowDoc("CuotaIva3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                If Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") Then
                    rowDoc("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                    rowDoc("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                    rowDoc("CuotaRecargo3a") = rowDoc("CuotaRecargo3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                ' Without a second currency the exchange factor is stored as 1 and Divisa1 stays
                ' unset. The "a" columns still use the application factor either way.
                rowDoc("Divisa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa")
                ' Divisa1 is copied only when the company defines one. Otherwise the INSERT
                ' receives it through the & "" concatenation.
                If Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                    rowDoc("FactorCambio") = 1
                Else
                    rowDoc("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                    rowDoc("FactorCambio") = Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                ' Converted bases, filled for all three slots even when a slot's tax is zero.
                rowDoc("BaseImponible1a") = rowDoc("BaseImponible1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                rowDoc("BaseImponible2a") = rowDoc("BaseImponible2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                rowDoc("BaseImponible3a") = rowDoc("BaseImponible3") * Aplicacion.dblFactorCambioDeDivisaADivisa1

                rowDoc("TotalA") = rowDoc("Total") * Aplicacion.dblFactorCambioDeDivisaADivisa1

                ' Footer notes concatenate the client's name, address, postcode, town and first
                ' phone, separated by spaces, when print settings ask for them.
                If Parametros.Impresion.PedidoCliente.blnUsarNotasPie Then
                    rowDoc("NotasPie") = "" _
                        & Venta.Cliente.Rows(0)("Nombre") & " " _
                        & Venta.Cliente.Rows(0)("Domicilio") & " " _
                        & Venta.Cliente.Rows(0)("CodigoPostal") & " " _
                        & Venta.Cliente.Rows(0)("Poblacion") & " " _
                        & Venta.Cliente.Rows(0)("Telefono1")
                End If

                ' Set last among the new-header fields. The common fields below apply to both new
                ' and edited headers.
                rowDoc("NumeroDeEmpresa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
            Else
                ' Editing reuses the first loaded header row. The loaded query must have returned
                ' it, otherwise Rows(0) raises and the Catch rolls back.
                rowDoc = dttCabecera.Rows(0)
            End If

            'campos comunes para insertar o modificar documento
            rowDoc("CodigoDeCliente") = Venta.Cliente.Rows(0)("CodigoDeCliente")
            ' Client and seller are taken from the current sale, so an edit made after changing
            ' either picker reassigns the budget.
            rowDoc("Vendedor") = Venta.Vendedor.Rows(0)("Vendedor")

            ' Observations and the fields below are the only header values an edit changes. The
            ' UPDATE sends exactly this set.
            rowDoc("Observaciones") = Observaciones

            If Venta.Cliente.Rows(0)("Provincia") IsNot DBNull.Value Then
                rowDoc("Provincia") = Venta.Cliente.Rows(0)("Provincia")
            End If
            If Venta.Cliente.Rows(0)("Nombre") IsNot DBNull.Value Then
                rowDoc("Nombre") = Venta.Cliente.Rows(0)("Nombre")
            End If
            If Venta.Cliente.Rows(0)("Domicilio") IsNot DBNull.Value Then
                rowDoc("DomicilioCliente") = Venta.Cliente.Rows(0)("Domicilio")
            End If
            If Venta.Cliente.Rows(0)("Poblacion") IsNot DBNull.Value Then
                rowDoc("PoblacionCliente") = Venta.Cliente.Rows(0)("Poblacion")
            End If
            If Venta.Cliente.Rows(0)("CodigoPostal") IsNot DBNull.Value Then
                rowDoc("CodigoPostalCliente") = Venta.Cliente.Rows(0)("CodigoPostal")
            End If
            If Venta.Cliente.Rows(0)("Provincia") IsNot DBNull.Value Then
                ' The province code is turned into its name through the Provincias table.
                ' Provincia keeps the code and ProvinciaCliente the name.
                rowDoc("ProvinciaCliente") = VGSQL.ExecuteSQLScalar("SELECT NombreDeProvincia FROM Provincias WHERE CodigoDeProvincia='" & Replace(Venta.Cliente.Rows(0)("Provincia"), "'", "''") & "'", True)
            End If
            If Venta.Cliente.Rows(0)("CIF") IsNot DBNull.Value Then
                rowDoc("CifCliente") = Venta.Cliente.Rows(0)("CIF")
            End If
            If Venta.Cliente.Rows(0)("Pais") IsNot DBNull.Value Then
                rowDoc("PaisCliente") = Venta.Cliente.Rows(0)("Pais")
            End If
            rowDoc("NombreVendedor") = Venta.Vendedor.Rows(0)("Nombre")
            ' Read from the checkbox directly, which holds the same value just copied into
            ' Aceptado.
            rowDoc("Aceptado") = ckAceptado.Checked
            rowDoc("PersonaDeContacto") = Contacto

            If bEsNuevoRegistro Then
                ' The row is added to the in-memory table and marked unchanged. The table then
                ' serves both the SQL build below and the web-service call and printing.
                dttCabecera.Rows.Add(rowDoc)
                rowDoc.AcceptChanges()
                ' SQL is written only when the web service is off or online budgets are disabled.
                ' The online case is sent as a whole further down.
                If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                    'Insertar PRESUPUESTO
                    sSql = "INSERT INTO Presupuestos "
                    sSql &= " (Año,Serie,Numero,CodigoDeCliente,FechaDocumento,NombreEnvio,DomicilioEnvio,PoblacionEnvio,"
                    sSql &= " CodigoPostalEnvio,PaisEnvio,Vendedor,CodigoDeAlmacen,FormaDePago,NombreCobro,PoblacionCobro,CodigoPostalCobro,"
                    sSql &= " CodigoDeCuenta,ClienteExentoDeIva,ClienteConRecargoDeEquivalencia,ClienteConVentasIvaIncluido,TipoDeIvaPorDefecto,"
                    sSql &= " PorIvaPorDefecto,PorRecargoPorDefecto,NumImpresiones,Portes,ImportePortes,Descuento1,ImporteDto1,Descuento2,ImporteDto2,"
                    sSql &= " BaseImponible1,PorIva1,CuotaIva1,PorRecargo1,CuotaRecargo1,"
                    sSql &= " BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3,CuotaIva3,PorRecargo3,CuotaRecargo3,"
                    sSql &= " Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,CuotaRecargo2a,BaseImponible3a,"
                    sSql &= " CuotaIva3a,CuotaRecargo3a,TotalA,ImporteDto1a,ImporteDto2a,FactorCambio,"
                    sSql &= " Observaciones,CodigoDeClientePotencial,EsPotencial,VentaGenerada,Aceptado,FraProforma,PersonaDeContacto,NombreVendedor,"
                    sSql &= " NotasCabecera,NotasPie,FechaCaducidad,Nombre,Provincia,NumeroDeEmpresa,"
                    sSql &= " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente,SuPedido,CifCliente,EnviadoACentral)"
                    ' The value list must match the column list order exactly. Each appended value
                    ' ends with a comma, and the final one closes the list. The date uses CONVERT
                    ' style 103, day/month/year, applied to the row's text form of FechaDocumento.
                    sSql &= " VALUES ( " & rowDoc("Año") & ",'" & Replace(rowDoc("Serie") & "", "'", "''") & "'," & NumPresupuesto & "," & rowDoc("CodigoDeCliente") & ",CONVERT(Datetime,'" & rowDoc("FechaDocumento") & "',103),"

                    ' Text pattern used throughout: DBNull becomes the SQL literal null, anything
                    ' else is quoted with single quotes doubled. The delivery fields are not
                    ' assigned in this method, so they carry what a new row of the loaded table
                    ' has.
                    If rowDoc("NombreEnvio") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NombreEnvio"), "'", "''") & "',"
                    If rowDoc("DomicilioEnvio") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("DomicilioEnvio"), "'", "''") & "',"
                    If rowDoc("PoblacionEnvio") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PoblacionEnvio"), "'", "''") & "',"
                    If rowDoc("CodigoPostalEnvio") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CodigoPostalEnvio"), "'", "''") & "',"
                    If rowDoc("PaisEnvio") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PaisEnvio"), "'", "''") & "',"

                    ' Seller and store are written as bare numbers. The payment method is quoted,
                    ' with & "" turning DBNull into text.
                    sSql &= rowDoc("Vendedor") & "," & rowDoc("CodigoDeAlmacen") & ",'" & Replace(rowDoc("FormaDePago") & "", "'", "''") & "',"

                    If rowDoc("NombreCobro") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NombreCobro"), "'", "''") & "',"
                    If rowDoc("PoblacionCobro") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PoblacionCobro"), "'", "''") & "',"
                    If rowDoc("CodigoPostalCobro") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CodigoPostalCobro"), "'", "''") & "',"
                    If rowDoc("CodigoDeCuenta") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CodigoDeCuenta"), "'", "''") & "',"

                    ' Boolean columns are written as 1 or 0. These three are copied from the
                    ' client without DBNull checks, so a DBNull would raise here.
                    sSql &= IIf(rowDoc("ClienteExentoDeIva"), 1, 0) & "," & IIf(rowDoc("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                    sSql &= IIf(rowDoc("ClienteConVentasIvaIncluido"), 1, 0) & ","
                    If rowDoc("TipoDeIvaPorDefecto") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("TipoDeIvaPorDefecto"), "'", "''") & "',"
                    ' Numeric pattern: the local decimal separator is replaced with ".", e.g.
                    ' "21,5" becomes 21.5 when the separator is a comma.
                    If rowDoc("PorIvaPorDefecto") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorIvaPorDefecto"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorRecargoPorDefecto") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorRecargoPorDefecto"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("NumImpresiones") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("NumImpresiones"), Aplicacion.sSeparadorDecimales, ".") & ","
                    ' Portes is copied from the client as text and quoted, unlike ImportePortes,
                    ' which is numeric.
                    If rowDoc("Portes") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Portes"), "'", "''") & "',"
                    If rowDoc("ImportePortes") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("ImportePortes"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If rowDoc("Descuento1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("ImporteDto1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("ImporteDto1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("Descuento2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Descuento2"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("ImporteDto2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("ImporteDto2"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If rowDoc("BaseImponible1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorIva1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorRecargo1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If rowDoc("BaseImponible2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible2"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorIva2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorRecargo2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo2") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If rowDoc("BaseImponible3") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible3"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorIva3") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva3") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("PorRecargo3") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo3") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If rowDoc("Total") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Total"), Aplicacion.sSeparadorDecimales, ".") & ","

                    ' Currency codes use & "" instead of a DBNull test, so both are always written
                    ' as quoted text.
                    sSql &= "'" & Replace(rowDoc("Divisa") & "", "'", "''") & "','" & Replace(rowDoc("Divisa1") & "", "'", "''") & "',"

                    If rowDoc("BaseImponible1a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva1a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo1a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("BaseImponible2a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva2a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo2a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("BaseImponible3a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("BaseImponible3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaIva3a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaIva3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("CuotaRecargo3a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CuotaRecargo3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("TotalA") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("TotalA"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("ImporteDto1a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("ImporteDto1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("ImporteDto2a") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("ImporteDto2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                    If rowDoc("FactorCambio") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("FactorCambio"), Aplicacion.sSeparadorDecimales, ".") & ","

                    ' Observations can be an empty string from txObs, which is stored as '' rather
                    ' than null.
                    If rowDoc("Observaciones") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Observaciones"), "'", "''") & "',"
                    If rowDoc("CodigoDeClientePotencial") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("CodigoDeClientePotencial"), Aplicacion.sSeparadorDecimales, ".") & ","
                    ' Bit flags fall back to 0 instead of null when the row has no value.
                    If rowDoc("EsPotencial") Is DBNull.Value Then sSql &= "0," Else sSql &= IIf(rowDoc("EsPotencial"), 1, 0) & ","
                    If rowDoc("VentaGenerada") Is DBNull.Value Then sSql &= "0," Else sSql &= IIf(rowDoc("VentaGenerada"), 1, 0) & ","
                    If rowDoc("Aceptado") Is DBNull.Value Then sSql &= "0," Else sSql &= IIf(rowDoc("Aceptado"), 1, 0) & ","
                    If rowDoc("FraProforma") Is DBNull.Value Then sSql &= "0," Else sSql &= IIf(rowDoc("FraProforma"), 1, 0) & ","
                    If rowDoc("PersonaDeContacto") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PersonaDeContacto"), "'", "''") & "',"
                    If rowDoc("NombreVendedor") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NombreVendedor"), "'", "''") & "',"

                    If rowDoc("NotasCabecera") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NotasCabecera"), "'", "''") & "',"
                    If rowDoc("NotasPie") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NotasPie"), "'", "''") & "',"
                    If rowDoc("FechaCaducidad") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("FechaCaducidad"), "'", "''") & "',"
                    If rowDoc("Nombre") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Nombre"), "'", "''") & "',"
                    If rowDoc("Provincia") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Provincia"), "'", "''") & "',"
                    If rowDoc("NumeroDeEmpresa") Is DBNull.Value Then sSql &= "null," Else sSql &= rowDoc("NumeroDeEmpresa") & ","
                    If rowDoc("DomicilioCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("DomicilioCliente"), "'", "''") & "',"
                    If rowDoc("PoblacionCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PoblacionCliente"), "'", "''") & "',"
                    If rowDoc("CodigoPostalCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CodigoPostalCliente"), "'", "''") & "',"
                    If rowDoc("ProvinciaCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("ProvinciaCliente"), "'", "''") & "',"
                    If rowDoc("PaisCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PaisCliente"), "'", "''") & "',"
                    If rowDoc("SuPedido") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("SuPedido"), "'", "''") & "',"
                    ' The last column, EnviadoACentral, is written as a constant 0, and the value
                    ' list is closed here.
                    If rowDoc("CifCliente") Is DBNull.Value Then sSql &= "null,0)" Else sSql &= "'" & Replace(rowDoc("CifCliente"), "'", "''") & "',0)"

                    ' After the INSERT an audit entry is recorded with code "A", using the
                    ' upper-cased translated document name and "Serie-Numero/Año".
                    VGSQL.ExecuteSQL(sSql, False, True)
                    Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), rowDoc("Serie") & "-" & rowDoc("Numero") & "/" & rowDoc("Año"), "A")
                End If
            Else
                ' Edits mark the row unchanged and update only the fields set in the common block.
                ' Totals, tax slots and detail lines in the database stay as they were.
                rowDoc.AcceptChanges()
                If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                    'Modificar PRESUPUESTO
                    sSql = "UPDATE Presupuestos SET CodigoDeCliente="
                    ' Client and seller are written as bare numbers. The remaining fields follow
                    ' the same null/quoted pattern as the INSERT.
                    sSql &= rowDoc("CodigoDeCliente") & ",Vendedor=" & rowDoc("Vendedor") & ",Observaciones="
                    If rowDoc("Observaciones") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Observaciones"), "'", "''") & "',"
                    sSql &= "Provincia="
                    If rowDoc("Provincia") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Provincia"), "'", "''") & "',"
                    sSql &= "Nombre="
                    If rowDoc("Nombre") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Nombre"), "'", "''") & "',"
                    sSql &= "DomicilioCliente="
                    If rowDoc("DomicilioCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("DomicilioCliente"), "'", "''") & "',"
                    sSql &= "PoblacionCliente="
                    If rowDoc("PoblacionCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PoblacionCliente"), "'", "''") & "',"
                    sSql &= "CodigoPostalCliente="
                    If rowDoc("CodigoPostalCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CodigoPostalCliente"), "'", "''") & "',"
                    sSql &= "ProvinciaCliente = "
                    If rowDoc("ProvinciaCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("ProvinciaCliente"), "'", "''") & "',"
                    sSql &= "CifCliente = "
                    If rowDoc("CifCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("CifCliente"), "'", "''") & "',"
                    sSql &= "PaisCliente = "
                    If rowDoc("PaisCliente") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PaisCliente"), "'", "''") & "',"
                    sSql &= "PersonaDeContacto = "
                    If rowDoc("PersonaDeContacto") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("PersonaDeContacto"), "'", "''") & "',"
                    sSql &= "NombreVendedor = "
                    If rowDoc("NombreVendedor") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("NombreVendedor"), "'", "''") & "',"
                    sSql &= "Aceptado="
                    If rowDoc("Aceptado") Is DBNull.Value Then sSql &= "0" Else sSql &= IIf(rowDoc("Aceptado"), 1, 0)
                    ' The row is located by the year, series and number parsed from Presupuesto.
                    ' If no row matches, nothing is updated.
                    sSql &= String.Format(" WHERE Año={0} AND Serie='{1}' AND Numero={2}", Año, Replace(Serie, "'", "''"), NumPresupuesto)
                    VGSQL.ExecuteSQL(sSql, False, True)
                    ' Audit code "M" marks a modification, with the same document text as the
                    ' insert.
                    Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), rowDoc("Serie") & "-" & rowDoc("Numero") & "/" & rowDoc("Año"), "M")
                End If
            End If

            'campos comunes a insertar o modificar las lineas del documento
            '#######################################################################################################

            If bEsNuevoRegistro Then
                ' Lines are built only for new budgets, one per sale line, in sale order. Edited
                ' budgets keep their stored lines.
                For nRegistro = 0 To Venta.Lineas.Rows.Count - 1
                    ' Each line reads its article to get Modelo, Color and Talla. The article must
                    ' exist, since Rows(0) is read without a check.
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(nRegistro)("CodigoDeArticulo"), "'", "''") & "'", False, True)

                    rowDoc = dttLineas.NewRow
                    rowDoc("Año") = dttCabecera.Rows(0)("Año")
                    rowDoc("Serie") = dttCabecera.Rows(0)("Serie")
                    rowDoc("Numero") = dttCabecera.Rows(0)("Numero")
                    ' Line numbers are 1-based: sale line index 0 becomes NumLinea 1.
                    rowDoc("NumLinea") = nRegistro + 1
                    rowDoc("Almacen") = dttCabecera.Rows(0)("CodigoDeAlmacen")
                    rowDoc("CodigoDeArticulo") = Venta.Lineas.Rows(nRegistro)("CodigoDeArticulo")
                    ' Missing model, color or size values become empty strings, so the INSERT
                    ' sends '' rather than null for them.
                    rowDoc("Modelo") = IIf(dttArticulo.Rows(0)("Modelo") Is DBNull.Value, "", dttArticulo.Rows(0)("Modelo"))
                    rowDoc("Color") = IIf(dttArticulo.Rows(0)("Color") Is DBNull.Value, "", dttArticulo.Rows(0)("Color"))
                    rowDoc("Talla") = IIf(dttArticulo.Rows(0)("Talla") Is DBNull.Value, "", dttArticulo.Rows(0)("Talla"))
                    rowDoc("Descripcion") = Venta.Lineas.Rows(nRegistro)("Descripcion")
                    ' A non-empty line observation is stored both as Comentario and as
                    ' CodigoParLotSerie, and the comment is marked as printed. Otherwise only the
                    ' printed flag is set, to False.
                    If Venta.Lineas.Rows(nRegistro)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(nRegistro)("Observaciones") <> "" Then
                        rowDoc("Comentario") = Venta.Lineas.Rows(nRegistro)("Observaciones")
                        rowDoc("CodigoParLotSerie") = Venta.Lineas.Rows(nRegistro)("Observaciones")
                        rowDoc("ComentarioImpreso") = True
                    Else
                        rowDoc("ComentarioImpreso") = False
                    End If
                    rowDoc("Cantidad") = Venta.Lineas.Rows(nRegistro)("CantidadFacturada")
                    ' Line discounts are kept only when the client has no header discount. With a
                    ' header discount they are stored as 0, because Descuento1 already carries it.
                    If dblDtoCliente = 0 Then
                        rowDoc("PorDescuento") = Venta.Lineas.Rows(nRegistro)("PorDescuento")
                    Else
                        rowDoc("PorDescuento") = 0
                    End If
                    ' The amount is rounded to the company's import decimals, read from the
                    ' company row.
                    rowDoc("Importe") = Math.Round(Venta.Lineas.Rows(nRegistro)("Importe"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                    'convertir el precio sin impuestos al formato definido en empresa
                    If Venta.Lineas.Rows(nRegistro)("PrecioVenta") Is DBNull.Value Then
                        dblPrecioUnidad = 0
                    Else
                        ' A DBNull sale price becomes 0 before any tax conversion.
                        dblPrecioUnidad = Venta.Lineas.Rows(nRegistro)("PrecioVenta")
                    End If
                    ' Tax is stripped when the client is VAT-exempt or does not buy VAT-inclusive
                    ' and the sale's tariff includes taxes. With price 121 at 21%: 12100/121 =
                    ' 100. The line amount is recalculated the same way from the unrounded sale
                    ' amount.
                    If Venta.Cliente.Rows(0)("ExentoDeIva") OrElse Not Venta.Cliente.Rows(0)("VentasConIvaIncluido") Then
                        If Venta.Cabecera IsNot Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") Then
                            ' The sale header must exist and have a row for this check. Rounding
                            ' uses intDecimalesPrecio for the price and intDecimalesImporte for
                            ' the amount.
                            dblPrecioUnidad = Math.Round((dblPrecioUnidad * 100) / (100 + Venta.Lineas.Rows(nRegistro)("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)
                            'Redondeo importe
                            rowDoc("Importe") = Math.Round((Venta.Lineas.Rows(nRegistro)("Importe") * 100) / (100 + Venta.Lineas.Rows(nRegistro)("PorImpuestos")), Parametros.General.Empresa.intDecimalesImporte)
                        End If
                    End If
                    rowDoc("PrecioVenta") = dblPrecioUnidad

                    ' Tax type, VAT rate and surcharge rate are copied from the sale line
                    ' unchanged.
                    rowDoc("TipoDeIva") = Venta.Lineas.Rows(nRegistro)("ArticulosTipoImpuesto")
                    rowDoc("PorIva") = Venta.Lineas.Rows(nRegistro)("PorImpuestos")
                    rowDoc("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(nRegistro)("PorRecargoImpuestos")

                    ' Second-currency price and amount are the converted values, rounded with the
                    ' company's decimal settings, e.g. 100 with a factor of 1.2 gives 120.
                    rowDoc("Precio1") = Math.Round(rowDoc("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                    rowDoc("Importe1") = Math.Round(rowDoc("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                    ' Lines are kept in dttLineas, marked unchanged, so the web-service call and
                    ' printing see every line.
                    dttLineas.Rows.Add(rowDoc)
                    rowDoc.AcceptChanges()
                    ' Same online test as the header. Online lines are sent together with the
                    ' header by InsertarPresupuestoWS.
                    If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                        'Insertar linea Presupuesto
                        sSql = "INSERT INTO DetallePresupuestos"
                        sSql &= " (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Descripcion,Cantidad,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                        sSql &= " PorRecargoDeEquivalencia,ComentarioImpreso,Precio1,Importe,Importe1,"
                        sSql &= " Almacen,Modelo,Color,Talla,Comentario,CodigoParLotSerie)"
                        ' Year and series come from the line row, while the number is
                        ' NumPresupuesto. This column order must match the list above.
                        sSql &= " VALUES( " & rowDoc("Año") & ",'" & Replace(rowDoc("Serie") & "", "'", "''") & "'," & NumPresupuesto & "," & rowDoc("NumLinea") & ","
                        sSql &= "'" & Replace(rowDoc("CodigoDeArticulo"), "'", "''") & "',"
                        ' The N prefix makes the description and comment Unicode literals. Other
                        ' text columns are plain quoted strings.
                        If rowDoc("Descripcion") Is DBNull.Value Then sSql &= "null," Else sSql &= "N'" & Replace(rowDoc("Descripcion"), "'", "''") & "',"
                        sSql &= Replace(rowDoc("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("PorDescuento") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("PrecioVenta") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("TipoDeIva") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("TipoDeIva"), "'", "''") & "',"
                        If rowDoc("PorIva") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("PorRecargoDeEquivalencia") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("PorRecargoDeEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("ComentarioImpreso") Is DBNull.Value Then sSql &= "0," Else sSql &= IIf(rowDoc("ComentarioImpreso"), 1, 0) & ","
                        If rowDoc("Precio1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Precio1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("Importe") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                        If rowDoc("Importe1") Is DBNull.Value Then sSql &= "null," Else sSql &= Replace(rowDoc("Importe1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        ' Almacen is written from the shop number rather than the row's Almacen.
                        ' Both equal the header's CodigoDeAlmacen set earlier.
                        sSql &= Aplicacion.intNumeroDeTienda & ","
                        If rowDoc("Modelo") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Modelo"), "'", "''") & "',"
                        If rowDoc("Color") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Color"), "'", "''") & "',"
                        If rowDoc("Talla") Is DBNull.Value Then sSql &= "null," Else sSql &= "'" & Replace(rowDoc("Talla"), "'", "''") & "',"
                        If rowDoc("Comentario") Is DBNull.Value Then sSql &= "null," Else sSql &= "N'" & Replace(rowDoc("Comentario"), "'", "''") & "',"
                        ' The final column closes the value list with ")" instead of a comma.
                        If rowDoc("CodigoParLotSerie") Is DBNull.Value Then sSql &= "null)" Else sSql &= "'" & Replace(rowDoc("CodigoParLotSerie"), "'", "''") & "')"

                        VGSQL.ExecuteSQL(sSql, False, True)
                    End If
                Next
            End If
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
                ' Online mode sends the complete header and lines for new budgets, and only the
                ' header for edits, then writes the same audit entries as the SQL path.
                If bEsNuevoRegistro Then
                    'Insertar PRESUPUESTO Y LINEAS
                    If Not Helpers.DAL.Rutinas.InsertarPresupuestoWS(dttCabecera, dttLineas, NumPresupuesto) Then
                        'Rollback
                        If Aplicacion.blnSQLCompac Then
                            ' On a failed web-service insert the local transaction is rolled back
                            ' and the cursor reset. Exit Function then returns False without
                            ' printing.
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Exit Function
                    End If

                    ' NumPresupuesto is read again after the web-service call to rebuild the
                    ' document text and to set the header row's Numero used for printing.
                    sNumDocumento = Serie & "-" & NumPresupuesto & "/" & Año
                    dttCabecera.Rows(0)("Numero") = NumPresupuesto

                    Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), sNumDocumento, "A")
                Else
                    'Modificar PRESUPUESTO Y LINEAS
                    If Not Helpers.DAL.Rutinas.ActualizarPresupuestoWS(dttCabecera) Then
                        'Rollback
                        If Aplicacion.blnSQLCompac Then
                            ' A failed web-service update rolls back the same way and returns
                            ' False.
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Exit Function
                    End If
                    ' The document text is rebuilt from the parsed values for the modification
                    ' audit.
                    sNumDocumento = Serie & "-" & NumPresupuesto & "/" & Año
                    Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), sNumDocumento, "M")
                End If
            End If
            ' The commit covers the SQL statements and audit entries issued since
            ' BeginTransaction, on whichever connection type is configured.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If

            ' The Try ends after this line, so printing runs only after a successful commit. An
            ' exception while printing is not handled by this Catch and reaches the caller.
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any failure, including missing rows or failed casts, resets the cursor, reports the
            ' message with informational severity, rolls back the shared transaction and returns
            ' False.
            Me.Cursor = Cursors.Default
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            'Rollback
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If
            Return False
        End Try

        'IMPRIME
        Helpers.DAL.Rutinas.ImprimirPresupuesto(dttCabecera, dttLineas)

        Return True
    End Function

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' Accept and Cancel pass no action name, so their permission check looks for ";;".
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub
    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub
    Private Sub BtCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCliente.Click
        ' The client and seller buttons pass the same action names as the keyboard shortcuts, so
        ' both routes are blocked by the same permission.
        ProcesaTecla(sender, Parametros.Navegacion.keyClientes, "ArchivoClientes")
    End Sub
    Private Sub BtVendedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtVendedor.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyVendedores, "ArchivoVendedores")
    End Sub
#End Region

    'Tecladito táctil
    Private Sub txtContacto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContacto.Click, txtTelefono.Click, txtMail.Click
        Dim Txt As TelviZa.Win.Controls.WiCTextEdit
        Dim frmKey As frmTecladoEmergente
        Txt = CType(sender, TelviZa.Win.Controls.WiCTextEdit)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            ' The keyboard is positioned from the main sales form's top, size, left edge and
            ' status bar height.
            frmKey = New frmTecladoEmergente(Txt.Text)
            With frmKey
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' Tag holds the translated label text set in PreparaLayout.
                .Text = Txt.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Txt.Text = .Buffer
                End If
            End With
            frmKey.Dispose()
            frmKey = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same on-screen keyboard flow for the multi-line observations box, with its text copied back
    ''' only on OK.
    ''' </summary>
    Private Sub txObs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txObs.Click
        Dim Txt As TelviZa.Win.Controls.WiCMemoEdit
        Dim frmKey As frmTecladoEmergente
        Txt = CType(sender, TelviZa.Win.Controls.WiCMemoEdit)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            frmKey = New frmTecladoEmergente(Txt.Text)
            With frmKey
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = Txt.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Txt.Text = .Buffer
                End If
            End With
            frmKey.Dispose()
            frmKey = Nothing
        End If
    End Sub

End Class
