' Drives the modal screen where a waiter picks a table (mesa) whose parked sale should be opened,
' or asks for a new sale. Every key press and button click goes through ProcesaTecla, which
' validates the chosen table, may prompt for the vendor, and closes the form. On OK the caller
' reads the table in Buffer, Sala and CabeceraMesa. On Yes it gets a new or reused table number,
' and on Cancel nothing. ComprobarSalas fills dttSalas and icontadorSalas, which F2 then walks to
' cycle through sections. In design mode a table click opens a popup that edits the grid layout
' and colour list, and btAceptar saves them. Timer1 reloads the table bar on every tick and is
' switched off while a key is being handled.
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL

Public Class frmSeleccionMesa

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Propiedades "
    ''' <summary>
    ''' Holds the table key chosen by Enter or by the new-sale path. txtMesa is reset to this value
    ''' after a failed lookup, and txtMesa_TextChanged compares against it so that rewriting the
    ''' same value does not start another lookup.
    ''' </summary>
    Private strBuffer As String 'Mesa seleccionada
    Private strSala As String 'Sala de la mesa seleccionada
    ''' <summary>
    ''' Header row of the chosen parked sale, reloaded on each Enter and read back by the caller
    ''' after an OK result.
    ''' </summary>
    Private dttCabeceraMesa As DataTable 'Cabecera de la mesa
    Private ofrmSeleccionVendedor As frmSeleccionVendedor 'Formulario para selección de vendedor
    ''' <summary>
    ''' Shared flag copied from frmUnirMesas.RecargaVenta after a successful table merge (F4), so it
    ''' survives after this form instance is gone.
    ''' </summary>
    Public Shared bRecargarVenta As Boolean = False
    ''' <summary>
    ''' Distinct section ids built by ComprobarSalas in SeccionId order. F2 indexes into it through
    ''' icontadorSalas.
    ''' </summary>
    Private dttSalas As DataTable 'Solo utilizada para el cambio de sección
    ''' <summary>
    ''' Index of the row in dttSalas that F2 will show next, not the current one. ComprobarSalas
    ''' leaves it one past the current section, and F2 wraps it to 0 once it passes the last row.
    ''' </summary>
    Private icontadorSalas As Integer 'Para gestionar el cambio de sección
    ''' <summary>
    ''' Its single Color-typed column "Colores" is only added in Load when design mode is on. The
    ''' popup grid, BtAdd, BtDel and btAceptar all rely on that column.
    ''' </summary>
    Private dttFamColores As New DataTable 'Datatable en memoria para añadir los colores en el combo de las mesas
    Private blnActivadoClickMesas As Boolean = False
    ''' <summary>
    ''' Set by the caller before the form is shown. Load uses it to decide whether the visor with
    ''' total, change and received amounts is visible.
    ''' </summary>
    Private blnFinalizadoCobro As Boolean = False 'Para visualización del Visor (*) # (Serie)
    Private dImporteTotal As Double = 0 'Para el (*)
    Private dImporteCambio As Double = 0 'Para el (#)
    Private dImporteRecibido As Double = 0 'Para el (Serie)

#End Region

#Region " Declaraciones de Procedimientos Públicos "
    Public Property Buffer() As String
        Get
            Return strBuffer
        End Get
        Set(ByVal Value As String)
            strBuffer = Value
        End Set
    End Property
    Public Property Sala() As String
        Get
            Return strSala
        End Get
        Set(ByVal Value As String)
            strSala = Value
        End Set
    End Property
    Public Property CabeceraMesa() As DataTable
        Get
            Return dttCabeceraMesa
        End Get
        Set(ByVal Value As DataTable)
            ' The setter stores a copy, so edits made to the row in ProcesaTecla do not touch the
            ' table the caller passed in. The value must not be Nothing because Copy is called on
            ' it.
            dttCabeceraMesa = Value.Copy
        End Set
    End Property

    Public Property FinalizadoCobro() As Boolean
        Get
            Return blnFinalizadoCobro
        End Get
        Set(ByVal Value As Boolean)
            blnFinalizadoCobro = Value
        End Set
    End Property

    Public Property ImporteTotal() As Double
        Get
            Return dImporteTotal
        End Get
        Set(ByVal Value As Double)
            dImporteTotal = Value
        End Set
    End Property
    Public Property ImporteCambio() As Double
        Get
            Return dImporteCambio
        End Get
        Set(ByVal Value As Double)
            dImporteCambio = Value
        End Set
    End Property

    Public Property ImporteRecibido() As Double
        Get
            Return dImporteRecibido
        End Get
        Set(ByVal Value As Double)
            dImporteRecibido = Value
        End Set
    End Property
#End Region

#Region " Declaraciones de Procedimientos Privados "

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal: O'Neil becomes
    ''' O''Neil. Nothing is passed through unchanged.
    ''' </summary>
    Private Shared Function EscaparSQL(ByVal strValor As String) As String
        If strValor Is Nothing Then Return strValor
        Return strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Sets translated captions, images and sector-dependent visibility. RedimensionarControles
    ''' calls it before doing any positioning. When there is more than one section it also runs
    ''' ComprobarSalas, so dttSalas and the section caption are ready before the first layout.
    ''' </summary>
    Private Sub PreparaLayout()
        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", True)

        lbSeccion.Text = Parametros.SeleccionMesa.Formulario.sLiteralSala.ToUpper & " " & Aplicacion.Seccion.ToUpper
        pnbSalir.Text = Parametros.Navegacion.strSalir
        ' Caption for the new-sale button, built from the configured navigation key.
        pnbNuevaVenta.Text = Aplicacion.CadenaTraducida(Me.Name, "pnbNuevaVenta", Parametros.Navegacion.strSeleccionarVentaKey, False, True, True)
        pnbCambioSeccion.Text = Aplicacion.CadenaTraducida("Generico", "Cambio", "F2", True, True, False) & " " & Parametros.SeleccionMesa.Formulario.sLiteralSala
        pnbUnirMesas.Text = Aplicacion.CadenaTraducida("Generico", "CambioEnMesas", "F4", False, True, False)

        HLSalirDiseño.Text = Aplicacion.CadenaTraducida("Accion", "OtrosConfigurarSecciones", "F6", False, True, False)

        txtMesa.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        txComensales.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

        txComensales.Properties.CaptionTouchScreen = Aplicacion.CadenaTraducida(Me.Name, "NumeroComensales", False)

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            pnbUnirMesas.ImageButton = Aplicacion.resImagenes.GetResource("General.Mesa.png")
            pnbCambioSeccion.ImageButton = Aplicacion.resImagenes.GetResource("32x32-Mesas.Sala.png")
            pnbNuevaVenta.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoNuevaVenta.png")
        End If
        lbVenta.Text = Aplicacion.CadenaTraducida(Me.Name, "Grid_Col_Mesa", True)
        lbComensales.Text = Aplicacion.CadenaTraducida("Generico", "Comensales", False)

        ' Diners count and the design-mode link exist only for the restaurant sector ("RES").
        ' RedimensionarControles applies the same rule to the other buttons.
        lbComensales.Visible = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        txComensales.Visible = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        HLSalirDiseño.Visible = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        If Aplicacion.NumeroSecciones > 1 Then
            ComprobarSalas()
        End If

        'Propiedades PopupContainerMesas
        lbFilas.Text = Aplicacion.CadenaTraducida("Diseño", "Filas", False)
        lbColumnas.Text = Aplicacion.CadenaTraducida("Diseño", "Columnas", False)
        lbAlto.Text = Aplicacion.CadenaTraducida("Diseño", "Alto", False)
        ckVerFoto.Text = Aplicacion.CadenaTraducida("Diseño", "VerImagen", False)
        lbFuente.Text = Aplicacion.CadenaTraducida("Diseño", "Fuente", False)
        ckColores.Text = Aplicacion.CadenaTraducida("Diseño", "UsarColores", False)
        lbColores.Text = Aplicacion.CadenaTraducida("Diseño", "Colores", False)
        ckVentasVacias.Text = Aplicacion.CadenaTraducida("Diseño", "VentasVacias", False)
        ckPantalla.Text = Aplicacion.CadenaTraducida("Diseño", "PantallaCompleta", False)
        txLiteral.Text = Aplicacion.CadenaTraducida("Diseño", "LiteralSeccion", False)
        btAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
        BtSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", False).ToUpper
        ' At most one footer can be visible, and only in full-screen mode without blnCloud. PiPie
        ' shows when blnSydeRel is off; when blnSydeRel is on, blnVgeonCloud picks between
        ' PiPieSydeRel and PiPieVGEonCloud.
        PiPie.Visible = Parametros.SeleccionMesa.Formulario.blnPantallaCompleta AndAlso Not (Aplicacion.blnCloud OrElse Aplicacion.blnSydeRel)
        PiPieSydeRel.Visible = Parametros.SeleccionMesa.Formulario.blnPantallaCompleta AndAlso Not (Aplicacion.blnCloud) AndAlso Aplicacion.blnSydeRel AndAlso Not (Aplicacion.blnVgeonCloud)
        PiPieVGEonCloud.Visible = Parametros.SeleccionMesa.Formulario.blnPantallaCompleta AndAlso Not (Aplicacion.blnCloud) AndAlso Aplicacion.blnSydeRel AndAlso Aplicacion.blnVgeonCloud


        lbCambio.Text = Aplicacion.CadenaTraducida("Generico", "Cambio", False)
        lbRecibido.Text = Aplicacion.CadenaTraducida("Generico", "Recibido", False)
    End Sub
    ''' <summary>
    ''' Finds which sections have either parked sales or defined tables, places icontadorSalas one
    ''' past the current section, and writes the section into the form title and lbSeccion.
    ''' </summary>
    Private Sub ComprobarSalas()
        'Voy a ver si hay otras mesas, y si hay, dejo al usuario tribuar entre salas a través de la tecla F2
        Dim strSQL = "SELECT SeccionId FROM TpvVentasEnReposo WHERE"
        If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            strSQL += " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " GROUP BY SeccionId"
        Else
            strSQL += " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " GROUP BY SeccionId"
        End If
        strSQL += " UNION"
        strSQL += " SELECT Salon As SeccionId FROM Mesas WHERE"
        If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            strSQL += " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " GROUP BY Salon"
        Else
            strSQL += " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " GROUP BY Salon"
        End If
        ' ORDER BY applies to the whole union, so the F2 cycle follows SeccionId sort order.
        strSQL += " ORDER BY SeccionId"

        dttSalas = ExecuteSQL2DT(strSQL, False, True)

        ' With an empty result the counter and captions are left untouched.
        If dttSalas.Rows.Count > 0 Then
            'Gestione la sección desde la que estoy llamando del datatable de secciones
            Dim strTmpSeccion As String = dttSalas.Rows(0)("SeccionId")
            icontadorSalas = 0
            ' Example: rows "1","2","3" with current section "2": the loop stops at index 1, and
            ' the increment below leaves 2, so F2 goes to "3". If the current section is absent,
            ' the loop stops at Rows.Count and F2 later wraps to 0.
            If strTmpSeccion <> Aplicacion.Seccion Then
                Do While dttSalas.Rows(icontadorSalas)("SeccionId") <> Aplicacion.Seccion
                    icontadorSalas += 1
                    If icontadorSalas = dttSalas.Rows.Count Then Exit Do
                Loop
            Else
                ' Reached only when the first row already equals the current section, so the value
                ' assigned is the same one.
                Aplicacion.Seccion = dttSalas.Rows(icontadorSalas)("SeccionId")
            End If
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", True) & "     " & Parametros.SeleccionMesa.Formulario.sLiteralSala.ToUpper & " " & Aplicacion.Seccion.ToUpper
            lbSeccion.Text = Parametros.SeleccionMesa.Formulario.sLiteralSala.ToUpper & " " & Aplicacion.Seccion.ToUpper
            'Tengo la secuencia de la siguiente sala con la altura de la selección mesa hacia arriba
            icontadorSalas += 1
        End If
    End Sub
    ''' <summary>
    ''' Shows the vendor login dialog, prefilled with the table's last vendor, until the chosen
    ''' vendor matches that vendor or the user cancels. Returns True only when at least one OK ended
    ''' with a match. It returns False on cancel, and also when the vendors already matched and the
    ''' dialog never opened.
    ''' </summary>
    Private Function SeleccionarVendedor() As Boolean
        Dim blnLoguear As Boolean = False
        ofrmSeleccionVendedor = New frmSeleccionVendedor
        With ofrmSeleccionVendedor
            Dim longVendedor As Long
            ' With no open sale, the habitual vendor is the starting point, and each OK replaces
            ' longVendedor with the vendor picked in the dialog.
            If Aplicacion.Venta Is Nothing Then
                longVendedor = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor")
                Do While CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") <> longVendedor
                    .Vendedor = CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo")
                    .FormularioEnInicioSesion = True
                    .RedimensionarControles()
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        longVendedor = .Vendedor
                        blnLoguear = True
                    Else
                        blnLoguear = False
                        Exit Do
                    End If
                Loop
            Else
                ' With an open sale, each OK switches the sale's vendor at once. Cancel restores
                ' the vendor saved here before the dialog opened.
                longVendedor = Venta.Vendedor.Rows(0)("Vendedor")
                Do While CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") <> Venta.Vendedor.Rows(0)("Vendedor")
                    .Vendedor = CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo")
                    .FormularioEnInicioSesion = True
                    .RedimensionarControles()
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Aplicacion.Venta.CambioDeVendedor(.Vendedor)
                        blnLoguear = True
                    Else
                        Aplicacion.Venta.CambioDeVendedor(longVendedor)
                        blnLoguear = False
                        Exit Do
                    End If
                Loop
            End If
        End With
        ' The dialog is created afresh on every call and disposed here, so no state carries over
        ' between calls.
        ofrmSeleccionVendedor.Dispose()
        Return blnLoguear
    End Function
    ''' <summary>
    ''' Central dispatcher for keys and buttons. Returns False only for keys it does not handle, so
    ''' KeyDown leaves those unhandled. A DialogResult set here closes the modal form, with OK, Yes
    ''' or Cancel as described per case. Timer1 is switched back on wherever the form stays open.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim blnResult As Boolean = True
        ' Passed to Existe. After a True result the code uses it as the table key for the queries
        ' and for Buffer.
        Dim strPrimaryKey As Integer
        Select Case Key
            Case Keys.Enter
                ' Existe decides whether the typed text matches a table on the bar.
                If BarraMesas1.Existe(txtMesa.EditValue, strPrimaryKey) Then
                    ' Refresh is paused while the table is checked so the bar does not reload
                    ' underneath the lookup.
                    Timer1.Enabled = False
                    Me.Buffer = strPrimaryKey
                    Me.Sala = Aplicacion.Seccion
                    Me.CabeceraMesa = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE" & _
                                                    " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                                                    " AND Mesa=" & strPrimaryKey & _
                                                    " AND SeccionId='" & EscaparSQL(Aplicacion.Seccion) & "'", False, True)
                    If CabeceraMesa Is Nothing OrElse CabeceraMesa.Rows.Count = 0 Then
                        ' When nothing is found in section "1", the same table is looked up again
                        ' under SeccionId '0'.
                        If Aplicacion.Seccion = "1" Then
                            Me.CabeceraMesa = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE" & _
                                                           " NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                                                           " AND Mesa=" & strPrimaryKey & _
                                                           " AND SeccionId='0'", False, True)
                        End If
                    End If
                    ' From here on, row 0 of CabeceraMesa must exist.
                    If CabeceraMesa.Rows(0)("Situacion") = 3 Then
                        'Situación = 3 = EN BORRADO (LO ESTA BORRANDO OTRO USUARIO EN ESTE MOMENTO)
                        Timer1.Enabled = True
                    ElseIf CabeceraMesa.Rows(0)("Situacion") = 2 AndAlso CabeceraMesa.Rows(0)("NumeroDeCaja") <> Aplicacion.intNumeroDeCaja AndAlso _
                        (Not (Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas AndAlso _
                              Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas)) Then
                        'Situación=2 ENUSO y cuando BlnCompartirEntreCajas=FALSE 
                        Timer1.Enabled = True
                    Else
                        ' A diners count above zero overwrites the stored capacity, in memory and
                        ' in the database. The text must convert with CInt; zero or a negative
                        ' count leaves capacity unchanged.
                        If CInt(txComensales.Text) > 0 Then
                            CabeceraMesa.Rows(0)("Capacidad") = CInt(txComensales.Text)
                            ExecuteSQL("UPDATE TPVVentasEnReposo SET Capacidad=" & CabeceraMesa.Rows(0)("Capacidad") & _
                                   " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                                   " AND Mesa=" & strPrimaryKey & _
                                   " AND SeccionId='" & EscaparSQL(CStr(CabeceraMesa.Rows(0)("SeccionId"))) & "'", False, True)
                        End If

                        ' An occupied table (Situacion > 0) with no last vendor, or vendor 0, is
                        ' claimed for the open sale's vendor, or for the habitual vendor when
                        ' there is none. The claim is saved and audited.
                        If CabeceraMesa.Rows(0)("Situacion") > 0 AndAlso (CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") Is DBNull.Value OrElse CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") = 0) Then
                            If Venta.Vendedor Is Nothing OrElse Venta.Vendedor.Rows.Count = 0 Then
                                CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor")
                            Else
                                CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") = Venta.Vendedor.Rows(0)("Vendedor")
                            End If
                            Try
                                ExecuteSQL("UPDATE TPVVentasEnReposo SET CodigoDeVendedorUltimo=" & CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") & _
                                       " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                                       " AND Mesa=" & strPrimaryKey & _
                                       " AND SeccionId='" & EscaparSQL(CStr(CabeceraMesa.Rows(0)("SeccionId"))) & "'", False, True)
                                Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & Aplicacion.CadenaTraducidaT("Generico", "Vendedor", True).ToUpper, _
                                                         Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower & "-" & Aplicacion.CadenaTraducidaT("Generico", "pnbNuevo", False).ToLower, _
                                                         "0 - " & CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo"), "M")
                            Catch ex As Exception
                                ' If saving or auditing fails, the error is shown, refresh resumes
                                ' and the form stays open without a result.
                                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                                Timer1.Enabled = True
                                Return blnResult
                            End Try
                        End If
                        ' For an occupied table, a vendor password is asked only if every
                        ' condition holds: a different last vendor, passwords enabled, that vendor
                        ' has a non-null Clave, and blnIgnorarContraseña is off. AndAlso
                        ' short-circuits, so SeleccionarVendedor is called last, and only when all
                        ' the earlier checks pass.
                        If CabeceraMesa.Rows(0)("Situacion") > 0 Then
                            If Venta.Vendedor Is Nothing OrElse Venta.Vendedor.Rows.Count = 0 Then
                                'Pido contraseña si vendedor actual es diferente al vendedor de esta mesa
                                If CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") IsNot DBNull.Value AndAlso _
                                   CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") <> Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") AndAlso _
                                   Parametros.General.Configuracion.blnPedirVendedorContraseña AndAlso _
                                   Not (ExecuteSQLScalar("SELECT Clave FROM Vendedores WHERE Vendedor=" & CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo"), True) Is DBNull.Value) AndAlso _
                                   Not Parametros.SeleccionMesa.Formulario.blnIgnorarContraseña AndAlso _
                                   Not SeleccionarVendedor() Then
                                    ' A cancelled or failed vendor check leaves the form open with
                                    ' no DialogResult.
                                    Return blnResult
                                End If
                            Else
                                'Pido contraseña si vendedor actual es diferente al vendedor de esta mesa
                                If CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") IsNot DBNull.Value AndAlso _
                                    CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo") <> Venta.Vendedor.Rows(0)("Vendedor") AndAlso _
                                    Parametros.General.Configuracion.blnPedirVendedorContraseña AndAlso _
                                    Not (ExecuteSQLScalar("SELECT Clave FROM Vendedores WHERE Vendedor=" & CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo"), True) Is Nothing) AndAlso _
                                    Not (ExecuteSQLScalar("SELECT Clave FROM Vendedores WHERE Vendedor=" & CabeceraMesa.Rows(0)("CodigoDeVendedorUltimo"), True) Is DBNull.Value) AndAlso _
                                    Not Parametros.SeleccionMesa.Formulario.blnIgnorarContraseña AndAlso _
                                    Not SeleccionarVendedor() Then
                                    Return blnResult
                                End If
                            End If
                        End If
                        ' Accepted: the caller receives the table through Buffer, Sala and
                        ' CabeceraMesa.
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Else
                    ' Typing 888 when no table matches runs an UPDATE that sets Situacion 0 on
                    ' every TPVVentasEnReposo row with Situacion 2. The statement has no store or
                    ' till filter.
                    If txtMesa.EditValue = "888" Then
                        Try
                            ExecuteSQL("UPDATE TPVVentasEnReposo SET Situacion=0 WHERE Situacion=2", False, True) 'Mesas modificadas y situadas en ENUSO, se desbloquean al salir a esta pantalla.
                            Timer1.Enabled = True
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                            Timer1.Enabled = True
                        End Try
                    End If
                    ' After an unknown number, the last accepted key is restored and selected so
                    ' the user can type over it.
                    txtMesa.EditValue = Buffer
                    txtMesa.SelectAll()
                    txtMesa.Focus()
                End If

            Case Keys.Escape
                Timer1.Enabled = False
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            ' F2 moves to the next section in dttSalas, skipping any listed in sSeccionesOcultar.
            Case Keys.F2
                'Cambio de Sección 
                If Aplicacion.NumeroSecciones > 1 Then
                    Dim blnCambiarSeccion As Boolean = True
                    'Recuperar la siguiente sección
                    If icontadorSalas > dttSalas.Rows.Count - 1 Then icontadorSalas = 0
                    If Not Parametros.SeleccionMesa.Formulario.sSeccionesOcultar Is Nothing Then
                        Dim intSeccionesOcultar As Integer = 0
                        Dim intBucleSeccionesOcultarOcultas As Integer = 0
                        blnCambiarSeccion = False
                        ' Compares the candidate section with each hidden entry, trimmed. On a
                        ' match it advances to the next section, wrapping, and restarts the
                        ' comparison. Example: sections A,B,C, hidden "B", candidate B: it
                        ' advances to C, which matches no entry, so the scan reaches Length and
                        ' the change is allowed.
                        Do While intSeccionesOcultar < Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length
                            If dttSalas.Rows(icontadorSalas)("SeccionId") = Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(intSeccionesOcultar)) Then
                                intBucleSeccionesOcultarOcultas += 1
                                icontadorSalas += 1
                                If icontadorSalas > dttSalas.Rows.Count - 1 Then icontadorSalas = 0
                                intSeccionesOcultar = 0
                                ' Stops after more skips than there are hidden entries. The scan
                                ' index then does not equal Length, so blnCambiarSeccion stays
                                ' False and the section does not change.
                                If intBucleSeccionesOcultarOcultas > Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length Then Exit Do
                            Else
                                intSeccionesOcultar += 1
                            End If
                        Loop
                        intBucleSeccionesOcultarOcultas = 0
                        ' Also true for an empty hidden list, since the loop never runs and 0
                        ' equals Length.
                        If intSeccionesOcultar = Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length Then
                            blnCambiarSeccion = True
                        End If
                    End If
                    If blnCambiarSeccion Then
                        Dim strTmpSeccion As String = dttSalas.Rows(icontadorSalas)("SeccionId")
                        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", True) & "     " & Parametros.SeleccionMesa.Formulario.sLiteralSala.ToUpper & " " & strTmpSeccion.ToUpper
                        lbSeccion.Text = Parametros.SeleccionMesa.Formulario.sLiteralSala.ToUpper & " " & strTmpSeccion.ToUpper
                        Aplicacion.Seccion = dttSalas.Rows(icontadorSalas)("SeccionId")
                        ' Keeps the counter pointing past the section just shown, matching the
                        ' rule ComprobarSalas set up.
                        icontadorSalas += 1
                        BarraMesas1.Reinicializar(Aplicacion.Seccion)
                    End If
                End If

            ' Select Case tests cases in order, so if keySeleccionarVenta equals Enter, Escape or
            ' F2, one of the earlier cases handles it.
            Case Parametros.Navegacion.keySeleccionarVenta
                ' The button is disabled only in the RES sector. There, with a header already
                ' loaded, this key cancels the form instead of creating a sale.
                If Not pnbNuevaVenta.Enabled AndAlso CabeceraMesa IsNot Nothing Then
                    Timer1.Enabled = False
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Else
                    'Si el vendedor tiene una mesa abierta sin ninguna línea - la reutilizamos...
                    Dim strSQL As String
                    ' First choice is to reuse a free parked sale (Situacion 0) on this till and
                    ' section. The first row returned is used.
                    strSQL = "SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Situacion={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
                    strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, 0, Aplicacion.intNumeroDeCaja, EscaparSQL(Aplicacion.Seccion))


                    Dim oTmp As DataTable = ExecuteSQL2DT(strSQL, False, True)
                    If oTmp.Rows.Count > 0 Then
                        Dim oTmp2 As DataTable = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & oTmp.Rows(0)("Mesa") & " AND SeccionId='" & EscaparSQL(Rutinas.SeccionActual()) & "'", False, True)
                        Me.Buffer = oTmp.Rows(0)("Mesa")
                        Me.Sala = Aplicacion.Seccion
                    Else

                        ' With no free sale, the search takes the lowest number from 1 that has no
                        ' header in the current section and also no rows in TPVVentasEnReposoLin.
                        ' The lines check has no section filter. Example: headers exist for 1 and
                        ' 2, and 3 has none but has lines, so the search goes on and picks 4.
                        Dim oTmp2 As DataTable
                        Dim intMesa As Integer = 0
                        Dim blnSigoMirando As Boolean = True
                        Do While blnSigoMirando
                            Do While blnSigoMirando
                                intMesa += 1

                                oTmp2 = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & intMesa & " AND SeccionId='" & EscaparSQL(Rutinas.SeccionActual()) & "'", False, True)
                                If oTmp2 Is Nothing OrElse oTmp2.Rows.Count = 0 Then
                                    blnSigoMirando = False
                                End If
                            Loop

                            'Si no tiene ninguna línea - nos la llevamos a la que acabamos de encontrar...
                            Dim oTmp3 As DataTable = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & intMesa & " ORDER BY Contador", False, True)
                            blnSigoMirando = (oTmp3.Rows.Count > 0)
                        Loop

                        ' Mesa.Crea receives the free number, and its return value becomes the
                        ' selected table.
                        Me.Buffer = Mesa.Crea(intMesa)
                    End If

                    ' Any open sale is released before the caller starts the new one.
                    If Not Aplicacion.Venta Is Nothing Then
                        Aplicacion.Venta.Libera()
                    End If
                    ' Yes tells the caller this is a new or reused empty table rather than an
                    ' existing one chosen with OK.
                    Me.DialogResult = System.Windows.Forms.DialogResult.Yes
                End If
            ' F4 opens the table-merge dialog for the current section. The bar is reloaded only
            ' when the merge returns OK.
            Case Keys.F4
                'Ventana para unir mesas
                If Not pnbUnirMesas.Enabled Then Return blnResult
                Dim Frm As New frmUnirMesas
                With Frm
                    .Sala = Aplicacion.Seccion
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        bRecargarVenta = frmUnirMesas.RecargaVenta
                        BarraMesas1.CargarBarra(Aplicacion.Seccion)
                        .Close()
                    End If
                    .Dispose()
                End With
            Case Keys.F6
                If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                    ' Presence of the ";ArchivoModoDiseño;" token in the permission string
                    ' returned for vendor 0 stops the action with a no-permission message.
                    Dim strPermisos As String = Rutinas.PermisosVendedor(0)
                    If InStr(strPermisos, ";" & "ArchivoModoDiseño" & ";") > 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                        Return blnResult
                    End If

                    ' Runs only when the design executable sits in the startup folder. Otherwise
                    ' F6 does nothing.
                    If IO.File.Exists(Application.StartupPath & "\JalraNex.exe") Then
                        Try
                            Dim strParam As String
                            ' Builds a comma-separated KEY=value list with the connection details,
                            ' store, till, compact-database flag and language. The language source
                            ' depends on the blnSydeRel, blnCloud or neither setting.
                            strParam = "BD=""" & ConnectionParams.Database & """,SQL=""" & ConnectionParams.Server & """,USUARIOSQL=" & ConnectionParams.User & ","
                            strParam += "PWSQL=" & ConnectionParams.Pwd & ",TIENDA=" & Aplicacion.intNumeroDeTienda & ",CAJA=" & Aplicacion.intNumeroDeCaja & ","
                            strParam += "SQLCOMPACT=" & IIf(Aplicacion.blnSQLCompac, "S", "N")
                            If Aplicacion.blnSydeRel Then
                                strParam += ",IDIOMA=" & Aplicacion.strSydeRelIdioma.ToUpper
                            End If
                            If Aplicacion.blnCloud Then
                                strParam += ",IDIOMA=" & Aplicacion.strCloudIdioma.ToUpper
                            End If
                            If Not Aplicacion.blnSydeRel AndAlso Not Aplicacion.blnCloud Then
                                strParam += ",IDIOMA=" & Aplicacion.strSiglasIdioma
                            End If
                            TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\JalraNex.exe " & strParam, AppWinStyle.NormalFocus)
                            Timer1.Enabled = False
                            ' After the external program starts, this form closes with Cancel.
                            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Catch ex As Exception
                            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                        End Try
                    End If
                End If

            ' Unhandled keys return False and resume the periodic refresh.
            Case Else
                blnResult = False
                Timer1.Enabled = True
        End Select
        Return blnResult
    End Function
#End Region

#Region " Declaraciones de Procedimientos Públicos "
    ''' <summary>
    ''' Lays the form out in one of two modes. Full screen is borderless and screen-sized with the
    ''' bar filling the left side. Otherwise the form is sized around the bar. Buttons go in a
    ''' right-hand column stacked upward from pnbSalir. PreparaLayout runs first so captions and
    ''' visibility are set before anything is measured.
    ''' </summary>
    Public Sub RedimensionarControles()
        PreparaLayout()

        ' Every button in the right column takes this width. A 1000-pixel-wide form gives Int(170)
        ' = 170.
        pnbUnirMesas.Width = Int(Me.Width / 100 * 17)

        If Parametros.SeleccionMesa.Formulario.blnPantallaCompleta Then
            Me.FormBorderStyle = FormBorderStyle.None
            lbSeccion.Visible = True
            Me.Width = Screen.GetBounds(Me).Width
            Me.Height = Screen.GetBounds(Me).Height
            Me.Top = 0
            Me.Left = 0

            With BarraMesas1
                .Top = 7
                .Left = 10
                .Width = Me.ClientSize.Width - .Left - pnbUnirMesas.Width - 30
                .Height = Me.ClientSize.Height - 20
            End With
        Else
            lbSeccion.Visible = False
            'Las solapas ocupan toda la ventana
            With BarraMesas1
                .Top = 7
                .Left = 10
                ' Subtracting the negated width adds pnbUnirMesas.Width. With client width 800 and
                ' button width 136: 800 - 10 + 136 - 20 = 906.
                .Width = Me.ClientSize.Width - .Left - (-pnbUnirMesas.Width) - 20
            End With
            ' In windowed mode the form is then grown to fit the bar and the button column.
            Me.Height = BarraMesas1.Top + BarraMesas1.Height + 40
            Me.Width = 10 + BarraMesas1.Width + pnbSalir.Width + 40
        End If

        'Redimensiona el contenido de las solapas
        BarraMesas1.ActualizaLayout()

        pnbCambioSeccion.Width = pnbUnirMesas.Width
        pnbNuevaVenta.Width = pnbUnirMesas.Width
        pnbSalir.Width = pnbUnirMesas.Width
        HLSalirDiseño.Width = pnbUnirMesas.Width

        ' Right-aligns the column 15 pixels inside the form. The other buttons and labels copy
        ' this Left.
        pnbSalir.Left = Me.Width - pnbSalir.Width - 15
        pnbNuevaVenta.Left = pnbSalir.Left
        pnbUnirMesas.Left = pnbSalir.Left
        pnbCambioSeccion.Left = pnbSalir.Left
        HLSalirDiseño.Left = pnbSalir.Left
        txtMesa.Left = pnbNuevaVenta.Left + pnbNuevaVenta.Width - txtMesa.Width
        txComensales.Left = txtMesa.Left
        If Parametros.SeleccionMesa.Formulario.blnPantallaCompleta Then
            lbSeccion.Top = BarraMesas1.Top
            txtMesa.Top = lbSeccion.Top + lbSeccion.Height + 20
        Else
            txtMesa.Top = BarraMesas1.Top

        End If
        txComensales.Top = txtMesa.Top + txtMesa.Height + 10
        lbVenta.Top = txtMesa.Top + 10
        lbComensales.Top = txComensales.Top + 5
        lbComensales.Left = pnbSalir.Left
        lbVenta.Left = lbComensales.Left
        lbSeccion.Left = pnbSalir.Left
        lbSeccion.Width = pnbSalir.Width
        If Parametros.SeleccionMesa.Formulario.blnPantallaCompleta Then
            pnbSalir.Top = lbSeccion.Top + lbSeccion.Height + 20 + txtMesa.Top + txtMesa.Height + pnbNuevaVenta.Height + pnbUnirMesas.Height + 40 + txComensales.Top + txComensales.Height
        Else
            pnbSalir.Top = BarraMesas1.Top + BarraMesas1.Height - pnbSalir.Height
        End If
        ' The buttons stack upward in 80-pixel steps: new sale, section change, then merge above
        ' pnbSalir.
        pnbNuevaVenta.Top = pnbSalir.Top - 80
        pnbCambioSeccion.Top = pnbNuevaVenta.Top - 80
        pnbUnirMesas.Top = pnbCambioSeccion.Top - 80
        ' RES shows merge and design, non-RES shows new sale, so only one of those two sets is
        ' ever usable.
        pnbUnirMesas.Visible = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        pnbUnirMesas.Enabled = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        HLSalirDiseño.Visible = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        HLSalirDiseño.Enabled = Parametros.General.Configuracion.strSector.ToUpper = "RES"
        pnbNuevaVenta.Visible = Not Parametros.General.Configuracion.strSector.ToUpper = "RES"
        pnbNuevaVenta.Enabled = Not Parametros.General.Configuracion.strSector.ToUpper = "RES"
        txtMesa.EditValue = Buffer
        txtMesa.SelectAll()
        If Aplicacion.NumeroSecciones > 1 Then
            pnbCambioSeccion.Visible = True
            pnbCambioSeccion.Enabled = True
        Else
            pnbCambioSeccion.Visible = False
            pnbCambioSeccion.Enabled = False
        End If

        'Breña pero funciona para resto cuando bien hubiera sido hacerlo desde la visualización de los botones
        If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
            ' Net effect of the swaps: pnbCambioSeccion keeps its own Top, and pnbUnirMesas takes
            ' pnbNuevaVenta's slot, which is free because new sale is hidden in RES.
            Dim dblTmp As Double
            dblTmp = pnbCambioSeccion.Top
            pnbCambioSeccion.Top = pnbUnirMesas.Top
            pnbUnirMesas.Top = dblTmp
            pnbCambioSeccion.Top = pnbUnirMesas.Top
            pnbUnirMesas.Top = pnbNuevaVenta.Top
        End If
        ' The visor goes under pnbSalir with its right edge aligned to the buttons. PnlCobro sits
        ' 6 and 8 pixels inside it so the amount labels land on the image.
        Visor.Top = pnbSalir.Top + pnbSalir.Height + 10
        Visor.Left = pnbSalir.Left - (Visor.Width - pnbSalir.Width)
        PnlCobro.Left = Visor.Left + 6
        PnlCobro.Top = Visor.Top + 8
        ' Footers are bottom-aligned with the bar and share one position, since at most one is
        ' visible.
        PiPie.Top = BarraMesas1.Top + BarraMesas1.Height - PiPie.Height
        PiPie.Left = Visor.Left
        PiPieSydeRel.Top = PiPie.Top
        PiPieSydeRel.Left = PiPie.Left
        PiPieVGEonCloud.Top = PiPie.Top
        PiPieVGEonCloud.Left = PiPie.Left
        HLSalirDiseño.Top = pnbCambioSeccion.Top - HLSalirDiseño.Height - 10

    End Sub

    ''' <summary>
    ''' Picks the visor background image from the upper-cased appearance name. Any unrecognised name
    ''' falls back to the same image as "METALICO".
    ''' </summary>
    Private Sub MostrarSkin()
        'Obtener nombre de la skin dependiendo de la huella elegida
        Dim strTmp As String = UCase(Parametros.General.Configuracion.strAspectoPantalla)

        Select Case strTmp
            Case "GRIS", "GRIS OSCURO"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.GrisClaroC.png")
            Case "SKIN THE ASPHALT WORLD", "MAC"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorGrisC.png")
            Case "SKIN GLASS OCEANS"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorCelesteFC.png")
            Case "SKIN STARDUST"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorStardustC.png")
            Case "SKIN CARAMEL", "SKIN COFFEE", "FLAT", "ULTRAFLAT", "STYLE3D", "XP"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorCaramelC.png")
            Case "TPVNET VERDE", "VERDE"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VerdeC.png")
            Case "SKIN LIQUID SKY"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorCelesteC.png")
            Case "CELESTE1", "CELESTE2", "AZUL", "AZUL CLARO"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.AzulC.png")
            Case "METALICO", "GRIS CLARO"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.MetalicoC.png")
            Case "OFFICE2003", "SKIN MONEY TWINS"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VisorOffice2003C.png")
            Case "NAVIDAD"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.AzulCNieve.png")
            Case "VALENTIN"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.ValentinC.png")
            Case "ROSA"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.RosaC.png")
            Case "PLATA"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.PlataC.png")
            Case "VERANO"
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.VeranoC.png")
            Case Else
                Visor.Image = Aplicacion.resImagenes.GetResource("Visor.MetalicoC.png")
        End Select
    End Sub

#End Region

#Region " Eventos "
    ''' <summary>
    ''' Wires the design popup, prepares the colour table, loads sections if needed, draws the
    ''' payment visor and starts the refresh timer. ImporteTotal, ImporteCambio, ImporteRecibido and
    ''' FinalizadoCobro must be set before the form loads, because they are read only here.
    ''' </summary>
    Private Sub frmSeleccionMesa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Declaración de la el contenedor del formulario de seleccion de mesas
        PopupEditMesas.Parent = Me
        PopupContainerMesas.Parent = Me
        PopupEditMesas.Visible = False
        PopupEditMesas.Properties.PopupControl = PopupContainerMesas

        Try
            If Aplicacion.bEstadoModoDiseño Then
                ' The "Colores" column exists only in design mode, which is the only mode in which
                ' the table-click popup that uses it opens.
                dttFamColores.Columns.Add("Colores", GetType(Color))
            End If
        Catch ex As Exception
        End Try

        If Aplicacion.NumeroSecciones > 1 Then
            BarraMesas1.Reinicializar(Aplicacion.Seccion)
            pnbCambioSeccion.Visible = True
            pnbCambioSeccion.Enabled = True
            ' Skips the query if PreparaLayout has already filled dttSalas.
            If dttSalas Is Nothing OrElse dttSalas.Rows.Count = 0 Then
                ComprobarSalas()
            End If
        End If
        MostrarSkin()
        ' Transparent backgrounds and parenting to PnlCobro let the visor image show behind the
        ' amounts.
        Visor.BackColor = Color.Transparent
        lbImporteTot.BackColor = Color.Transparent
        lbR.BackColor = Color.Transparent
        lbRecibido.BackColor = Color.Transparent
        lbC.BackColor = Color.Transparent
        lbCambio.BackColor = Color.Transparent

        lbImporteTot.Parent = PnlCobro
        lbR.Parent = PnlCobro
        lbRecibido.Parent = PnlCobro
        lbC.Parent = PnlCobro
        lbCambio.Parent = PnlCobro

        ' Amounts use the company's configured number of decimals from the first row of
        ' dttEmpresa.
        lbImporteTot.Text = Format$(ImporteTotal, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        lbC.Text = Format$(ImporteCambio, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        lbR.Text = Format$(ImporteRecibido, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

        Visor.Visible = FinalizadoCobro
        PnlCobro.Visible = FinalizadoCobro

        Me.Focus()
        ' In design mode the bar is not refreshed by the timer.
        If Not Aplicacion.bEstadoModoDiseño Then Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Refresh stays off unless ProcesaTecla turns it back on. A handled key that closes the form
    ''' leaves it off.
    ''' </summary>
    Private Sub frmSeleccionMesa_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Timer1.Enabled = False
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' Focus moves to the table number box so typed digits reach it.
    ''' </summary>
    Private Sub BarraMesas1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraMesas1.Enter
        txtMesa.Focus()
    End Sub

    ''' <summary>
    ''' On touch screens a new value is looked up at once. Empty, "0" and the current Buffer are
    ''' ignored, which stops the restore of Buffer in ProcesaTecla from triggering it again.
    ''' </summary>
    Private Sub txtMesa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMesa.TextChanged
        If Not Aplicacion.bEstadoModoDiseño Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                'Entrada desde pantalla T50
                If txtMesa.Text <> "" AndAlso txtMesa.Text <> "0" AndAlso txtMesa.Text <> Buffer Then
                    ProcesaTecla(sender, Keys.Enter)
                End If
            End If
        End If
    End Sub

    Private Sub BarraMesas1_Click(ByVal sender As Object, ByVal e As CynoRex.TPV.Net.BarraMesasEventArgs) Handles BarraMesas1.Click
        txtMesa.EditValue = e.PrimaryKey
        ' A non-empty table name takes priority over the key as the text shown and looked up.
        If Not e.PrimaryKeyNombre Is Nothing AndAlso e.PrimaryKeyNombre <> "" Then txtMesa.EditValue = e.PrimaryKeyNombre
        If Aplicacion.bEstadoModoDiseño Then
            PopupEditMesas.Top = MousePosition.Y
            ' Opens the popup with its right edge at the cursor. Errors from ShowPopup are
            ' ignored.
            PopupEditMesas.Left = MousePosition.X - PopupContainerMesas.Width
            Call CargarPopupMesas()
            Try
                PopupEditMesas.ShowPopup()
            Catch Ex As Exception
            End Try
        Else
            ProcesaTecla(sender, Keys.Enter)
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Cursor.Current = Cursors.WaitCursor
        ' DoEvents lets the wait cursor paint before the possibly slow bar reload.
        Application.DoEvents()
        BarraMesas1.CargarBarra(Aplicacion.Seccion)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ' With an open sale, Exit cancels. Without one, non-RES sectors start a new sale instead,
        ' and RES does nothing.
        If Not (Aplicacion.Venta Is Nothing) Then
            ProcesaTecla(sender, Keys.Escape)
        Else
            If Not Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                ProcesaTecla(sender, Parametros.Navegacion.keySeleccionarVenta)
            End If
        End If
    End Sub

    Private Sub pnbNuevaVenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbNuevaVenta.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySeleccionarVenta)
    End Sub
    Private Sub pnbUnirMesas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbUnirMesas.Click
        ProcesaTecla(sender, Keys.F4)
    End Sub
    Private Sub pnbCambioSeccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbCambioSeccion.Click
        ProcesaTecla(sender, Keys.F2)
    End Sub
    Private Sub HLSalirDiseño_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HLSalirDiseño.LinkClicked
        ProcesaTecla(sender, Keys.F6)
    End Sub

    ''' <summary>
    ''' Fills the design popup from the current section's row in Secciones, or from the global form
    ''' parameters when the section has no row. It then parses the ';'-separated colour list into
    ''' dttFamColores.
    ''' </summary>
    Private Sub CargarPopupMesas()
        Dim strColores As String = ""
        Dim dttSQL As DataTable
        Dim oNewRow As DataRow
        Dim strToken As String
        Dim intTokens As Integer
        Dim i As Integer
        dttSQL = ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & EscaparSQL(Aplicacion.Seccion) & "'", False, True)
        dttFamColores.Rows.Clear()
        If Not dttSQL Is Nothing AndAlso dttSQL.Rows.Count > 0 Then
            Me.SEColumnas.Text = dttSQL.Rows(0)("Columnas")
            Me.SEFilas.Text = dttSQL.Rows(0)("Filas")
            Dim oFont As Font = Parametros.[Shared].StrFont2Font(dttSQL.Rows(0)("Fuente"))
            Me.FEMesas.Text = oFont.Name
            Me.cbSize.Text = oFont.Size
            Me.ckBold.Checked = oFont.Bold
            Me.SEAlto.Text = dttSQL.Rows(0)("SizeBtn")
            Me.ckVerFoto.Checked = dttSQL.Rows(0)("VerSoloImagen")
            ' ckColores is not set in this branch, so it keeps its previous state unless the RES
            ' block below forces it.
            strColores = dttSQL.Rows(0)("ColoresMesas")
        Else
            Me.SEColumnas.Text = Parametros.SeleccionMesa.Formulario.intBarraColumnas
            Me.SEFilas.Text = Parametros.SeleccionMesa.Formulario.intBarraFilas
            Me.FEMesas.Text = Parametros.SeleccionMesa.Formulario.fntBarraFuente.Name
            Me.cbSize.Text = Parametros.SeleccionMesa.Formulario.fntBarraFuente.Size
            Me.ckBold.Checked = Parametros.SeleccionMesa.Formulario.fntBarraFuente.Bold
            Me.SEAlto.Text = Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton
            Me.ckVerFoto.Checked = Parametros.SeleccionMesa.Formulario.blnVerSoloFoto
            Me.ckColores.Checked = Parametros.SeleccionMesa.Formulario.blnBarraUsarColores
            strColores = Aplicacion.ObtenerParametro("SeleccionMesa", "Formulario", "BarraListaColores")
        End If
        ' RES forces empty sales, full screen and colours on and locks those boxes.
        If Parametros.General.Configuracion.strSector = "RES" Then
            Me.ckVentasVacias.Checked = True
            Me.ckPantalla.Checked = True
            Me.ckColores.Checked = True
            Me.ckVentasVacias.Enabled = False
            Me.ckPantalla.Enabled = False
            Me.ckColores.Enabled = False
        Else
            Me.ckVentasVacias.Checked = Parametros.SeleccionMesa.Formulario.blnMostrarVentasEnReposoVacias
            Me.ckPantalla.Checked = Parametros.SeleccionMesa.Formulario.blnPantallaCompleta
        End If
        Me.txLiteral.Text = Parametros.SeleccionMesa.Formulario.sLiteralSala

        If strColores.Length > 0 Then
            intTokens = TelviZa.Helpers.[String].NumToken(strColores & ";", ";")
            For i = 1 To intTokens
                oNewRow = dttFamColores.NewRow
                strToken = TelviZa.Helpers.[String].Token(strColores, i, ";")
                ' Each token is read in one of three ways. Numeric is a Win32 colour, e.g. 255
                ' gives red. A token starting with "FF" has that prefix dropped and the rest read
                ' as HTML hex, e.g. FF00FF00 gives #00FF00, green. Anything else is a colour name
                ' such as Red.
                If IsNumeric(strToken) Then
                    oNewRow("Colores") = ColorTranslator.FromWin32(CInt(strToken))
                ElseIf Mid(strToken, 1, 2).ToUpper = "FF" Then
                    oNewRow("Colores") = ColorTranslator.FromHtml("#" & Mid(strToken, 3))
                Else
                    oNewRow("Colores") = Color.FromName(strToken)
                End If
                dttFamColores.Rows.Add(oNewRow)
            Next i
        End If
        Me.GCColores.DataSource = Me.dttFamColores
    End Sub

    ''' <summary>
    ''' Saves the design popup. Grid, font, size and colours go to the Secciones row when it exists,
    ''' otherwise to the alternative parameters. Colour use, empty sales, full screen and the
    ''' section literal are always saved as parameters. The same values are then copied into memory
    ''' and the bar is rebuilt.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        Dim dttSQL As DataTable
        Dim i As Integer
        Dim strSQL As String
        Dim strColores As String = ""

        Try
            For i = 0 To dttFamColores.Rows.Count - 1
                If Not dttFamColores.Rows(i).RowState = DataRowState.Deleted Then
                    If strColores <> "" Then strColores = String.Concat(strColores, ";")
                    ' Color.Name gives the known name, e.g. "Red", or the ARGB hex, e.g.
                    ' "ff00ff00". The "FF" branch of the parser reads the hex form back.
                    strColores = String.Concat(strColores, CType(dttFamColores.Rows(i)("Colores"), Color).Name)
                End If
            Next
        Catch ex As Exception
        End Try

        dttSQL = ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & EscaparSQL(Aplicacion.Seccion) & "'", False, True)
        If Not dttSQL Is Nothing AndAlso dttSQL.Rows.Count > 0 Then
            ' Numbers are concatenated without quotes. Text values go through EscaparSQL inside
            ' N'' or '' literals.
            strSQL = "UPDATE Secciones SET Filas=" & SEFilas.Value & ",Columnas=" & SEColumnas.Text & ","
            strSQL = String.Concat(strSQL, " Fuente='" & EscaparSQL(FEMesas.Text) & ";", EscaparSQL(cbSize.Text), ";", IIf(ckBold.Checked, "Bold", "Regular"), "',")
            strSQL = String.Concat(strSQL, " SizeBtn=" & SEAlto.Text, ",VerSoloImagen=", IIf(ckVerFoto.Checked, 1, 0), ",ColoresMesas='", EscaparSQL(strColores), "'")
            strSQL = String.Concat(strSQL, " WHERE SeccionID = N'", EscaparSQL(Aplicacion.Seccion), "'")
            ExecuteSQL(strSQL, False, True)
        Else
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraColumnas", SEColumnas.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraFilas", SEFilas.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraFuente", FEMesas.Text & ";" & cbSize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular"))
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraListaColores", strColores)
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraMaxAltoBoton", SEAlto.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraMostrarFoto", ckVerFoto.Checked)
        End If
        Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraUsarColores", ckColores.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "MostrarVentasEnReposoVacias", ckVentasVacias.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", ckPantalla.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "LiteralSala", txLiteral.Text)

        PopupEditMesas.ClosePopup()
        Parametros.SeleccionMesa.Formulario.intBarraColumnas = SEColumnas.Text
        Parametros.SeleccionMesa.Formulario.intBarraFilas = SEFilas.Text
        Parametros.SeleccionMesa.Formulario.fntBarraFuente = Parametros.[Shared].StrFont2Font(FEMesas.Text & ";" & cbSize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular"))
        Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton = SEAlto.Text
        Parametros.SeleccionMesa.Formulario.blnVerSoloFoto = ckVerFoto.Checked

        Parametros.SeleccionMesa.Formulario.blnBarraUsarColores = ckColores.Checked
        Parametros.SeleccionMesa.Formulario.blnMostrarVentasEnReposoVacias = ckVentasVacias.Checked
        Parametros.SeleccionMesa.Formulario.blnPantallaCompleta = ckPantalla.Checked
        Parametros.SeleccionMesa.Formulario.sLiteralSala = txLiteral.Text

        ' The in-memory colour list is rebuilt empty and refilled only when colours are in use,
        ' using the same three-way token parsing as CargarPopupMesas.
        Parametros.SeleccionMesa.Formulario.arlBarraListaColores = New ArrayList
        If Parametros.SeleccionMesa.Formulario.blnBarraUsarColores AndAlso strColores.Length > 0 Then
            Dim intTokens As Integer = TelviZa.Helpers.[String].NumToken(strColores & ";", ";")
            Dim strToken As String
            For i = 1 To intTokens
                strToken = TelviZa.Helpers.[String].Token(strColores, i, ";")
                If IsNumeric(strToken) Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(ColorTranslator.FromWin32(CInt(strToken)))
                ElseIf Mid(strToken, 1, 2).ToUpper = "FF" Then
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(ColorTranslator.FromHtml("#" & Mid(strToken, 3)))
                Else
                    Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Add(Color.FromName(strToken))
                End If
            Next
        End If

        BarraMesas1.Reinicializar(Aplicacion.Seccion)
        ' Resets the width to a fixed base before the layout is recalculated, since the windowed
        ' layout derives the bar width from the current client size.
        Me.Width = 660
        Me.RedimensionarControles()
        BarraMesas1.CargarBarra(Aplicacion.Seccion)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        PopupEditMesas.ClosePopup()
    End Sub

    Private Sub GVColores_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVColores.RowStyle
        Try
            ' Paints each grid row in its own colour. A cell that cannot be used as a colour is
            ' ignored.
            e.Appearance.BackColor = GVColores.GetRowCellValue(e.RowHandle, "Colores")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim drCombinacion As DataRow

        drCombinacion = dttFamColores.NewRow
        drCombinacion("Colores") = Me.CEMesas.Color
        dttFamColores.Rows.Add(drCombinacion)
        ' AcceptChanges makes the new row Unchanged, so a later Delete only marks it as Deleted.
        ' btAceptar skips rows in that state.
        drCombinacion.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Deletes the first live row whose colour equals the focused row's. Exit Sub right after
    ''' Delete stops the enumeration, since deleting a row still in the Added state removes it from
    ''' the collection.
    ''' </summary>
    Private Sub BtDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDel.Click
        Dim drCombinacion As DataRow

        For Each drCombinacion In dttFamColores.Rows
            If drCombinacion.RowState <> DataRowState.Deleted AndAlso drCombinacion("Colores") = Me.GVColores.GetRowCellValue(Me.GVColores.FocusedRowHandle, "Colores") Then
                drCombinacion.Delete()
                Exit Sub
            End If
        Next

    End Sub

#End Region

End Class
