' Lets an operator pick a seller, either by typing a code into txtVendedor (directly or with the
' on-screen keypad) or by clicking a button on BarraVendedores1. EsControlHorario chooses between
' two modes. In normal mode a known code sets DialogResult to OK, so the form closes with the
' seller left in Vendedor. In time-clock mode the entry and exit keys instead insert HE/HS rows
' into TPVControlHorario through MarcarControl, and Ti keeps a clock in the title. Every click,
' side button and keystroke is funnelled into ProcesaTecla, and RedimensionarControles reads the
' mode properties, so they need setting before it runs; in design mode a popup edits, saves and
' reapplies the bar's layout parameters.
Imports DevExpress.XtraEditors
Imports TelviZa.Helpers.String
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas
Imports CynoRex.TPV.Net.Parametros.[Shared]

Public Class frmSeleccionVendedor

    ''' <summary>
    ''' Backs EsControlHorario; it changes the title, which side buttons show and what the entry,
    ''' exit, print and F6 keys do.
    ''' </summary>
    Private bControlHorario As Boolean
    ''' <summary>
    ''' When True, Salir is shown, so Escape can cancel, and the form is brought to the front on
    ''' both Load and Shown.
    ''' </summary>
    Private blnFormularioEnInicioSesion As Boolean = False
    ''' <summary>
    ''' Passed to BarraVendedores1.Existe when a code is validated, and read back through Vendedor
    ''' by MarcarControl as the seller code in its SQL.
    ''' </summary>
    Private iVendedor As Integer
    ''' <summary>
    ''' Handed as-is to ImprimirTicketRegalo when the last ticket is reprinted from this form.
    ''' </summary>
    Private lPosCinta As Long
    Private cColorVendedor As Color
    ''' <summary>
    ''' Backs the colour grid of the design popup; its single Colores column is only added on Load
    ''' in design mode, and CargarPopupVendedores is only called under that same flag.
    ''' </summary>
    Private dttFamColores As New DataTable
    ''' <summary>
    ''' The bar button last clicked in design mode; btVendedorClick_Click replays a click on it and
    ''' btVendedoresAceptar_Click may read its PrimaryKey, so both expect such a click to have
    ''' happened.
    ''' </summary>
    Private btnVendedor As BotonVendedor = Nothing
    ''' <summary>
    ''' Set just before a replayed click so BarraVendedores1_Click skips the design popup and treats
    ''' it as a real selection; cleared again there.
    ''' </summary>
    Private blnActivadoClickVendedores As Boolean = False

#Region "Propiedades del formulario"
    ''' <summary>
    ''' Read by PreparaLayout, RedimensionarControles and ProcesaTecla, so it has to be set before
    ''' the layout is built to get the time-clock title and buttons.
    ''' </summary>
    Public Property EsControlHorario() As Boolean
        Get
            Return bControlHorario
        End Get
        Set(ByVal value As Boolean)
            bControlHorario = value
        End Set
    End Property
    Public Property FormularioEnInicioSesion() As Boolean
        Get
            Return blnFormularioEnInicioSesion
        End Get
        Set(ByVal value As Boolean)
            blnFormularioEnInicioSesion = value
        End Set
    End Property
    Public Property Vendedor() As Integer
        Get
            Return iVendedor
        End Get
        Set(ByVal value As Integer)
            iVendedor = value
        End Set
    End Property
    Public Property UltimaPosicionCinta() As Long
        Get
            Return lPosCinta
        End Get
        Set(ByVal value As Long)
            lPosCinta = value
        End Set
    End Property
    Public Property ColorVendedor() As Color
        Get
            Return cColorVendedor
        End Get
        Set(ByVal value As Color)
            cColorVendedor = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Sets captions, optional button images and keypad options; it runs at the start of every
    ''' RedimensionarControles, so the title written here is also what txtVendedor.Tag picks up.
    ''' </summary>
    Private Sub PreparaLayout()

        ' In time-clock mode the title is one translated text; otherwise the translated form text
        ' is followed by the lower-cased translated word for seller.
        If Me.EsControlHorario Then
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "ControlHorario_FormText", False)
        Else
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False) & " " & Aplicacion.CadenaTraducida("Generico", "Vendedor", True).ToString.ToLower
        End If

        pnbSalir.Text = Parametros.Navegacion.strSalir
        pnbImprimir.Text = Parametros.Navegacion.strImprimir
        pnbAceptar.Text = Parametros.Navegacion.strAceptar
        pnbEntrada.Text = Parametros.Navegacion.strEntrada
        pnbSalida.Text = Parametros.Navegacion.strSalida

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            pnbEntrada.ImageButton = Aplicacion.resImagenes.GetResource("General.Entrada.png")
            pnbSalida.ImageButton = Aplicacion.resImagenes.GetResource("General.Salida.png")
            pnbImprimir.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirResumen.png")
        End If

        ' The double-zero and minus keys are always off here; on a touch screen the keypad turns
        ' alphanumeric instead, otherwise the decimal key is turned off as well.
        TecladoCobros.pnb00.Enabled = False
        TecladoCobros.pnbMinus.Enabled = False

        If Parametros.General.Configuracion.blnPantallaTactil Then
            Me.TecladoCobros.TecladoAlfanumerico = True
        Else
            TecladoCobros.pnbDecimal.Enabled = False
        End If
        lbFilas.Text = Aplicacion.CadenaTraducida("Diseño", "Filas", False)
        lbColumnas.Text = Aplicacion.CadenaTraducida("Diseño", "Columnas", False)
        lbAlto.Text = Aplicacion.CadenaTraducida("Diseño", "Alto", False)
        ckVerFoto.Text = Aplicacion.CadenaTraducida("Diseño", "MostrarFoto", False)
        lbFuente.Text = Aplicacion.CadenaTraducida("Diseño", "Fuente", False)
        ckVendedoresColores.Text = Aplicacion.CadenaTraducida("Diseño", "UsarColores", False)
        lbColores.Text = Aplicacion.CadenaTraducida("Diseño", "Colores", False)
        ckVerNombreFoto.Text = Aplicacion.CadenaTraducida("Diseño", "VerNombreImagen", False)

        ' The leading & gives these captions an Alt mnemonic; Load later writes the same captions
        ' without it.
        btVendedoresAceptar.Text = "&" & Aplicacion.CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
        BtVendedoresSalir.Text = "&" & Aplicacion.CadenaTraducida("Generico", "pnbSalir", False).ToUpper
        ckVendPantallaCompleta.Text = Aplicacion.CadenaTraducida("Diseño", "PantallaCompleta", False)
        ckVendComunes.Text = Aplicacion.CadenaTraducida("Diseño", "VendedoresComunes", False)
        ckVendOtrasTiendas.Text = Aplicacion.CadenaTraducida("Diseño", "VendedoresOtrasTiendas", False)
        ' The footer image only appears in full-screen mode and outside the Cloud and SydeRel
        ' builds.
        PiPie.Visible = Parametros.Vendedores.Formulario.blnPantallaCompleta And Not Aplicacion.blnCloud And Not Aplicacion.blnSydeRel
        ' The Tag carries the title into txtVendedor_Click, which uses it as the caption of the
        ' touch keyboard popup.
        txtVendedor.Tag = Me.Text
    End Sub

    ''' <summary>
    ''' Opens the sales-by-article filter form in time-clock mode, filtered by the typed code when
    ''' there is one (CInt needs a numeric text), and clears the field afterwards so the next
    ''' operator starts empty.
    ''' </summary>
    Private Sub ListadoControlHorarioVendedores()
        Dim frmListado As New frmFiltroVentasPorArticulo
        With frmListado
            .EsControlHorario = True
            If txtVendedor.Text <> "" Then
                .FiltrarVendedor = CInt(txtVendedor.Text)
            End If
            .ShowDialog()
            .Dispose()
        End With
        frmListado = Nothing
        Me.txtVendedor.Text = ""
    End Sub

    ''' <summary>
    ''' Records a clock-in (EsSalida False, ConceptoId HE) or clock-out (True, HS) for Vendedor at
    ''' this shop and till. The seller's latest mark here is checked first: a repeat of the same
    ''' kind, or a clock-out with no earlier mark, shows a warning and opens
    ''' frmPedirHoraControlHorario. Cancelling that dialog stops before anything is written, while
    ''' OK carries on to the insert and then shows msg_MarcadaHora. Example: last mark HE with
    ''' EsSalida True goes straight to the insert with no dialog.
    ''' </summary>
    Private Sub MarcarControl(ByVal EsSalida As Boolean)
        Dim blnFechaAsigada As Boolean = False
        Dim dttDatos As DataTable
        ' Rows(0) is read below without a check, so the seller row must exist; ProcesaTecla only
        ' calls this after Existe has returned True.
        dttDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Me.Vendedor, False, True)
        Dim iConceptoID As String
        Dim strSQL As String
        ' Both variants fetch the newest ConceptoId for this seller, shop and till; the flag only
        ' switches between TOP 1 and TOP (1) syntax.
        If Not Aplicacion.blnSQLCompac Then
            strSQL = "SELECT TOP 1 ConceptoId FROM TPVControlHorario WHERE Vendedor={0} AND Tienda={1} AND Caja={2} ORDER BY Fecha DESC"
        Else
            strSQL = "SELECT TOP (1) ConceptoId FROM TPVControlHorario WHERE Vendedor={0} AND Tienda={1} AND Caja={2} ORDER BY Fecha DESC"
        End If
        strSQL = String.Format(strSQL, dttDatos.Rows(0)("Vendedor"), Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
        iConceptoID = VGSQL.ExecuteSQLScalar(strSQL, True)
        ' A Nothing result is handled as no earlier mark: a clock-in is then accepted directly,
        ' but a clock-out is treated like a repeat.
        If iConceptoID IsNot Nothing Then
            If iConceptoID.ToUpper = "HS" And EsSalida Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_TurnoSalidaRepetido", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnFechaAsigada = True
            End If
            If iConceptoID.ToUpper = "HE" And Not EsSalida Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_TurnoEntradaRepetido", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnFechaAsigada = True
            End If
        Else
            If EsSalida Then
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_TurnoSalidaRepetido", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                blnFechaAsigada = True
            End If
        End If
        ' Both dialog outcomes dispose the form; only OK lets the insert below run.
        If blnFechaAsigada Then
            Dim frm As New frmPedirHoraControlHorario
            With frm
                .EsSalida = EsSalida
                .Vendedor = dttDatos.Rows(0)("Vendedor")
                If .ShowDialog = DialogResult.OK Then
                    .Dispose()
                Else
                    .Dispose()
                    Exit Sub
                End If
            End With
        End If
        ' Fecha takes ObtenerFecha(True) while FechaUltimaModificacion takes the local Now; the
        ' Concepto text doubles every single quote in the seller's name so the SQL literal stays
        ' closed.
        strSQL = " INSERT INTO TPVControlHorario (Caja,Tienda,Fecha,Concepto,ConceptoId,Vendedor,FechaUltimaModificacion)"
        ' Style 103 reads the text as dd/mm/yyyy, so ObtenerFecha and Now are written day first
        ' whatever the current culture.
        strSQL &= " VALUES (" & Aplicacion.intNumeroDeCaja & "," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
        If EsSalida Then
            strSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraSalida", False) & " " & dttDatos.Rows(0)("Nombre"), "'", "''") & "','HS'," & Me.Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
        Else
            strSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraEntrada", False) & " " & dttDatos.Rows(0)("Nombre"), "'", "''") & "','HE'," & Me.Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
        End If
        VGSQL.ExecuteSQL(strSQL, False, True)
        ' The title shows the seller's name, the entry or exit word and the time until Ti next
        ' ticks and puts back the clock title.
        If EsSalida Then
            Me.Text = dttDatos.Rows(0)("Nombre") & "     " & Aplicacion.CadenaTraducida("Generico", "pnbSalida", False) & " " & Format(Aplicacion.ObtenerFecha(True), "HH:mm:ss")
        Else
            Me.Text = dttDatos.Rows(0)("Nombre") & "     " & Aplicacion.CadenaTraducida("Generico", "pnbEntrada", False) & " " & Format(Aplicacion.ObtenerFecha(True), "HH:mm:ss")
        End If
        Me.txtVendedor.Text = ""
        ' Ti_Tick only shortens a 10000 interval to 1000, so this 30000 interval is kept and later
        ' ticks also come 30 seconds apart.
        Ti.Interval = 30000
        ' The two IIf calls fill msg_MarcadaHora in opposite order: for a clock-out {0} is the
        ' entry word and {1} the exit word, for a clock-in the reverse.
        If blnFechaAsigada Then
            XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida("Generico", "msg_MarcadaHora", False), IIf(EsSalida, Aplicacion.CadenaTraducida("Generico", "pnbEntrada", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "pnbSalida", False).ToUpper), IIf(EsSalida, Aplicacion.CadenaTraducida("Generico", "pnbSalida", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "pnbEntrada", False).ToUpper)), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Single dispatcher for keys, side buttons, bar clicks and the keypad. It returns True when
    ''' the key was consumed, which KeyDown copies into e.Handled, and False only for keys outside
    ''' every case below. Key is compared whole, so a key with modifiers from KeyData (Shift+Return,
    ''' for example) falls into Case Else and returns False.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim bHecho As Boolean = True
        Dim intTicketRegalo As Integer

        Select Case Key
            ' Return, F12, print, exit and entry share the validation of the typed code; outside
            ' time-clock mode any of them closes with OK, while in time-clock mode F12 has no case
            ' and does nothing.
            Case Keys.Return, Keys.F12, Parametros.Navegacion.keyImprimir, Parametros.Navegacion.keySalida, Parametros.Navegacion.keyEntrada
                If txtVendedor.Text.Length > 0 Then
                    ' Existe gets iVendedor as its second argument; that field is what Vendedor
                    ' and MarcarControl use from here on.
                    If BarraVendedores1.Existe(Me.txtVendedor.EditValue, iVendedor) Then
                        If Me.EsControlHorario Then
                            Select Case Key
                                Case Parametros.Navegacion.keySalida, Parametros.Navegacion.keyEntrada
                                    ' The Boolean is True only for the exit key, so the entry key
                                    ' records HE and the exit key HS.
                                    MarcarControl(Key = Parametros.Navegacion.keySalida)
                                    Beep()
                                Case Keys.Return
                                    ' Return in time-clock mode only shows whose code it is; the
                                    ' 10000 interval keeps the name in the title until Ti_Tick
                                    ' restores the clock and drops back to one-second ticks.
                                    Me.Text = Aplicacion.CadenaTraducida(Me.Name, "ControlHorario_FormText", False) & "      " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & iVendedor, True)
                                    Ti.Interval = 10000
                                Case Parametros.Navegacion.keyImprimir
                                    ListadoControlHorarioVendedores()
                            End Select
                        Else
                            ' On a form shown with ShowDialog, setting DialogResult closes it and
                            ' returns OK.
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        Dim intCodigo As Integer
                        ' Unknown code: in time-clock mode Return still looks a numeric code up in
                        ' Vendedores directly and shows the name it finds; in every case the field
                        ' is then cleared and refocused for another try.
                        If Me.EsControlHorario And Key = Keys.Return AndAlso Integer.TryParse(CStr(Me.txtVendedor.EditValue), intCodigo) Then
                            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "ControlHorario_FormText", False) & "      " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & intCodigo, True)
                            Ti.Interval = 10000
                        End If
                        Me.txtVendedor.EditValue = ""
                        Me.txtVendedor.SelectAll()
                        Me.txtVendedor.Focus()
                    End If
                Else
                    ' With no code typed, only the print key acts, opening the listing without a
                    ' seller filter.
                    If Key = Parametros.Navegacion.keyImprimir Then
                        ListadoControlHorarioVendedores()
                    End If
                End If
            Case Keys.Escape
                ' Escape cancels only while Salir is visible, that is at session start or in
                ' time-clock mode.
                If pnbSalir.Visible Then DialogResult = Windows.Forms.DialogResult.Cancel
            Case Keys.F11
                ' F11 reprints the last printed ticket through ImprimirTicketRegalo while
                ' Aplicacion.Venta exists; if that returns False and the first peripheral row is
                ' active, frmVentas prints the document instead.
                If Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor AndAlso Aplicacion.Venta IsNot Nothing Then
                    If Parametros.General.Configuracion.blnPedirVendedorInicioVenta Then
                        Dim strFinalTicket As String = ""
                        intTicketRegalo = frmVentas.ObtenerUltimoTicketImpreso(strFinalTicket)
                        If Not ImprimirTicketRegalo(intTicketRegalo, strFinalTicket, UltimaPosicionCinta, True, Nothing) AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0)("Activo") Then
                            frmVentas.ImprimirDocumento(False)
                        End If
                    End If
                End If
            Case Else
                ' F6 opens frmPedirHoraControlHorario with ForzarMarcaje for an entry of the typed
                ' code; it needs a known code and time-clock mode, yet the key counts as handled
                ' even when nothing happens.
                If Key = Keys.F6 Then ' Control horario forzar entrada
                    If txtVendedor.Text.Length > 0 Then
                        If BarraVendedores1.Existe(Me.txtVendedor.EditValue, iVendedor) Then
                            ' Hacer la entrada forzándolo
                            If EsControlHorario Then
                                Dim frmHora As New frmPedirHoraControlHorario
                                With frmHora
                                    .ForzarMarcaje = True
                                    .Vendedor = CInt(txtVendedor.Text)
                                    .EsSalida = False
                                    If .ShowDialog = DialogResult.OK Then
                                        .Dispose()
                                    Else
                                        .Dispose()
                                    End If
                                End With
                            End If
                        End If
                    End If
                Else
                    bHecho = False
                End If
        End Select

        Return bHecho
    End Function

    ''' <summary>
    ''' Rebuilds the whole layout: it runs PreparaLayout first and reads EsControlHorario,
    ''' FormularioEnInicioSesion and the Vendedores form parameters, so it has to run again after
    ''' any of them change, as btVendedoresAceptar_Click does.
    ''' </summary>
    Public Sub RedimensionarControles()
        Dim intAnchoBarra As Integer
        Dim lngAltoPantalla As Long

        PreparaLayout()
        ' Full screen fills the bounds of the screen the form is on and anchors the form at 0,0.
        If Parametros.Vendedores.Formulario.blnPantallaCompleta Then
            ' Caso de Pantalla Completa
            Me.Width = Screen.GetBounds(Me).Width
            ' Changing the size raises Resize, whose handler also sizes the bar, keypad and side
            ' buttons; the steps later in this method run after it and decide the final positions.
            Me.Height = Screen.GetBounds(Me).Height
            Me.Top = 0
            Me.Left = 0

            ' The bar gets half the client width measured from its current Left, e.g. a 1024
            ' client width with Left 10 gives Int(1014 / 2) = 507; its height is rows times button
            ' height plus 10.
            intAnchoBarra = Int((ClientSize.Width - BarraVendedores1.Left) / 2)
            With BarraVendedores1
                .Top = 7
                .Left = 10
                .Width = intAnchoBarra
                .Height = BarraVendedores1.Filas * BarraVendedores1.AltoBoton + 10
                .ActualizaLayout()
            End With
            ' Background image by build flag: blnSydeRel (with its cloud variant) first, then
            ' blnCloud, otherwise the default image.
            If Aplicacion.blnSydeRel Then
                If Aplicacion.blnGalrarelCloud Then
                    Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoGalrarelCloud")
                Else
                    Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoOffice")
                End If
            ElseIf Aplicacion.blnCloud Then
                Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoCloud")
            Else
                Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizado.jpg")
            End If
        Else
            ' Caso de Tamaño máximo con altura en máscara GalraRel y pie
            intAnchoBarra = Int((ClientSize.Width - BarraVendedores1.Left) / 2)
            ' Windowed height starts from what the code field and keypad need plus 50, and the bar
            ' gets that minus 50; if the bar bottom plus 4 and the window frame would not fit, the
            ' height grows. E.g. field 30 and keypad 300 give 380 and a 330 bar; with a 39-pixel
            ' frame 7 + 330 + 4 + 39 = 380, so it stays 380.
            lngAltoPantalla = 50 + txtVendedor.Height + TecladoCobros.Height
            With BarraVendedores1
                .Top = 7
                .Left = 10
                .Width = intAnchoBarra
                .Height = lngAltoPantalla - 50
                .ActualizaLayout()
            End With
            If BarraVendedores1.Top + BarraVendedores1.Height + 4 + Me.Height - Me.ClientSize.Height > lngAltoPantalla Then
                lngAltoPantalla = BarraVendedores1.Top + BarraVendedores1.Height + 4 + Me.Height - Me.ClientSize.Height
            End If
            Me.Height = lngAltoPantalla
            ' AndAlso binds before OrElse, so the form is centred on screens larger than 800x600,
            ' or whenever Top is 0.
            If Screen.PrimaryScreen.Bounds.Height > 600 AndAlso Screen.PrimaryScreen.Bounds.Width > 800 OrElse Me.Top = 0 Then
                Me.CenterToScreen()
            End If
        End If
        Me.txtVendedor.EditValue = ""
        txtVendedor.SelectAll()
        ' Vertical button places: full screen puts Salir 80 below Salida in time-clock mode, or
        ' reuses the Salida and Entrada rows at session start; windowed puts Salir 40 above the
        ' bottom edge and Aceptar one button height plus 10 above it.
        If Parametros.Vendedores.Formulario.blnPantallaCompleta Then
            If EsControlHorario Then
                pnbSalir.Top = pnbSalida.Top + pnbSalida.Height + 80
            Else
                If blnFormularioEnInicioSesion Then
                    pnbSalir.Top = pnbSalida.Top
                    pnbAceptar.Top = pnbEntrada.Top
                End If
            End If
        Else
            pnbSalir.Top = Me.Height - pnbSalir.Height - 40
            pnbAceptar.Top = pnbSalir.Top - pnbSalir.Height - 10
        End If

        pnSeparacion.Height = BarraVendedores1.Height
        pnSeparacion.Left = BarraVendedores1.Left + BarraVendedores1.Width + 5
        txtVendedor.Left = pnSeparacion.Left + pnSeparacion.Width + 5
        TecladoCobros.Left = txtVendedor.Left
        ' The keypad takes the bar width minus the Salir width and 30, e.g. 507 − 139 − 30 = 338,
        ' and the code field follows it 3 pixels narrower.
        TecladoCobros.Width = intAnchoBarra - pnbSalir.Width - 30

        txtVendedor.Width = TecladoCobros.Width - 3

        pnbSalir.Left = TecladoCobros.Left + TecladoCobros.Width + 5
        pnbAceptar.Left = pnbSalir.Left
        pnbEntrada.Left = pnbSalir.Left
        pnbSalida.Left = pnbSalir.Left
        pnbImprimir.Left = pnbSalir.Left

        txtVendedor.Top = 10
        TecladoCobros.Top = txtVendedor.Top + txtVendedor.Height + 5
        ' Visibility by mode: Entrada, Salida and Imprimir only in time-clock mode, Aceptar only
        ' outside it, Salir at session start and always in time-clock mode.
        pnbSalir.Visible = blnFormularioEnInicioSesion
        pnbEntrada.Visible = Me.EsControlHorario
        pnbSalida.Visible = Me.EsControlHorario
        pnbAceptar.Visible = Not Me.EsControlHorario
        pnbImprimir.Visible = Me.EsControlHorario
        ' Imprimir takes Aceptar's top before the adjustment below, so it keeps the place Aceptar
        ' had at this point.
        pnbImprimir.Top = pnbAceptar.Top
        If EsControlHorario Then
            pnbSalir.Visible = True
        End If
        ' Outside session start, Aceptar moves into the first free slot: Entrada's row on full
        ' screen, Salir's place when windowed.
        If Not blnFormularioEnInicioSesion Then
            If Parametros.Vendedores.Formulario.blnPantallaCompleta Then
                pnbAceptar.Top = pnbEntrada.Top
            Else
                pnbAceptar.Top = pnbSalir.Top
            End If
        End If
        pnSeparacion.BackColor = Aplicacion.SkinActual.TranslateColor(System.Drawing.SystemColors.ControlDark)
        pnSeparacion.Top = txtVendedor.Top
        ' The footer sits two of its own heights above the bottom edge, aligned with Aceptar.
        PiPie.Top = Me.Height - 2 * PiPie.Height
        PiPie.Left = pnbAceptar.Left
        If Aplicacion.bEstadoModoDiseño Then
            BarraVendedores1.PosicionaControles()
        End If
    End Sub

#Region "Eventos del formulario"
    ''' <summary>
    ''' Clicking the form background on a touch screen offers to reprint the last ticket; a 0 from
    ''' ObtenerUltimoTicketImpreso means there is nothing to print, and a No answer stops as well.
    ''' The print path is the same as F11 in ProcesaTecla.
    ''' </summary>
    Private Sub frmSeleccionVendedor_Click(sender As Object, e As EventArgs) Handles Me.Click
        Dim intTicketRegalo As Integer

        If Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor Then
            If Parametros.General.Configuracion.blnPantallaTactil AndAlso Aplicacion.Venta IsNot Nothing Then
                If Parametros.General.Configuracion.blnPedirVendedorInicioVenta Then
                    Dim strFinalTicket As String = ""
                    intTicketRegalo = frmVentas.ObtenerUltimoTicketImpreso(strFinalTicket)
                    If intTicketRegalo = 0 Then Return
                    If XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        If Not ImprimirTicketRegalo(intTicketRegalo, strFinalTicket, UltimaPosicionCinta, True, Nothing) AndAlso Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0)("Activo") Then
                            frmVentas.ImprimirDocumento(False)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub frmSeleccionVendedor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' At session start the form is raised on Shown as well as on Load.
        If blnFormularioEnInicioSesion Then Me.BringToFront()
    End Sub

    Private Sub frmSeleccionVendedor_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The popup edit is only an anchor for the design popup, so it stays hidden and is opened
        ' only through ShowPopup.
        Me.PopupEditVendedores.Visible = False

        PopupEditVendedores.Properties.PopupControl = Me.PopupContainerVendedores
        If Aplicacion.bEstadoModoDiseño Then
            dttFamColores.Columns.Add("Colores", GetType(System.Drawing.Color))
        End If

        If Parametros.General.Configuracion.blnPedirVendedorContraseña Then
            ' With seller passwords enabled, the typed code is masked.
            txtVendedor.Properties.PasswordChar = "*"c
        End If

        If blnFormularioEnInicioSesion Then Me.BringToFront()

        Me.Focus()
        ' These repeat PreparaLayout's captions; here the two buttons get no leading &, so the Alt
        ' mnemonic depends on which of the two ran last.
        Me.lbFilas.Text = Aplicacion.CadenaTraducida("Diseño", "Filas", False)
        Me.lbColumnas.Text = Aplicacion.CadenaTraducida("Diseño", "Columnas", False)
        Me.lbAlto.Text = Aplicacion.CadenaTraducida("Diseño", "Alto", False)
        Me.ckVerFoto.Text = Aplicacion.CadenaTraducida("Diseño", "MostrarFoto", False)
        Me.lbFuente.Text = Aplicacion.CadenaTraducida("Diseño", "Fuente", False)
        Me.ckVendedoresColores.Text = Aplicacion.CadenaTraducida("Diseño", "UsarColores", False)
        Me.lbColores.Text = Aplicacion.CadenaTraducida("Diseño", "Colores", False)
        Me.ckVerNombreFoto.Text = Aplicacion.CadenaTraducida("Diseño", "VerNombreImagen", False)
        btVendedoresAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
        BtVendedoresSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", False).ToUpper
        ckVendPantallaCompleta.Text = Aplicacion.CadenaTraducida("Diseño", "PantallaCompleta", False)

        ' Focus ends on the code field so typing or a keypad press goes straight into it.
        Me.txtVendedor.Focus()
    End Sub

    ''' <summary>
    ''' Alt+F4 is marked handled and never reaches ProcesaTecla; every other key goes there with its
    ''' modifiers included in KeyData.
    ''' </summary>
    Private Sub frmSeleccionVendedor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Alt And e.KeyCode = Keys.F4 Then
            e.Handled = True
        Else
            e.Handled = ProcesaTecla(sender, e.KeyData)
        End If
    End Sub

    Private Sub BarraVendedores1_Enter(sender As Object, e As EventArgs) Handles BarraVendedores1.Enter
        ' Keeps keyboard focus on the code field even when the bar itself receives focus.
        txtVendedor.Focus()
    End Sub

    Private Sub BarraVendedores1_Click(sender As Object, e As BarraVendedoresEventArgs) Handles BarraVendedores1.Click
        ' The clicked button's key is put in the code field, so the selection then follows the
        ' same Return path as a typed code.
        Me.txtVendedor.EditValue = e.PrimaryKey
        Me.ColorVendedor = e.ColorFondo

        ' Cuando se está diseñando el botón de vendedor saca la lista de vendedores y no procesa la tecla
        If Aplicacion.bEstadoModoDiseño AndAlso Not blnActivadoClickVendedores Then
            ' In design mode the button is remembered for btVendedorClick, and the popup is filled
            ' with the current layout settings before it opens.
            btnVendedor = sender
            Dim ptLocation As Point
            ptLocation = New Point(MousePosition.X, MousePosition.Y)
            ptLocation = PointToClient(ptLocation)
            PopupEditVendedores.PointToClient(ptLocation)
            CargarPopupVendedores()
            PopupEditVendedores.ShowPopup()
        Else
            ' A click replayed by btVendedorClick lands here once; clearing the flag makes the
            ' next design-mode click open the popup again.
            ProcesaTecla(sender, Keys.Return)
            If blnActivadoClickVendedores Then blnActivadoClickVendedores = False
        End If
    End Sub

    Private Sub pnbSalir_Click(sender As Object, e As EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub pnbImprimir_Click(sender As Object, e As EventArgs) Handles pnbImprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub pnbAceptar_Click(sender As Object, e As EventArgs) Handles pnbAceptar.Click
        ' In design mode Aceptar leaves without choosing anyone by returning Cancel.
        If Aplicacion.bEstadoModoDiseño Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            ProcesaTecla(sender, Keys.Return)
        End If
    End Sub

    Private Sub pnbEntrada_Click(sender As Object, e As EventArgs) Handles pnbEntrada.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyEntrada)
    End Sub

    Private Sub pnbSalida_Click(sender As Object, e As EventArgs) Handles pnbSalida.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalida)
    End Sub

    Private Sub frmSeleccionVendedor_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim intAnchoBarra As Integer

        ' Runs whenever the size changes, including the assignments in RedimensionarControles;
        ' here the bar height comes from the stored row count and maximum button height rather
        ' than from the bar.
        intAnchoBarra = Int((ClientSize.Width - BarraVendedores1.Left) / 2)

        With BarraVendedores1
            .Width = intAnchoBarra
            .Height = Parametros.Vendedores.Formulario.intBarraFilas * Parametros.Vendedores.Formulario.intBarraMaxAltoBoton + 10
            .ActualizaLayout()
        End With
        pnSeparacion.Height = BarraVendedores1.Height
        pnSeparacion.Left = BarraVendedores1.Left + BarraVendedores1.Width + 5
        txtVendedor.Left = pnSeparacion.Left + pnSeparacion.Width + 5
        TecladoCobros.Left = txtVendedor.Left

        ' Side buttons get 27.5 percent of the bar width, truncated: e.g. a 507 bar gives Int(5.07
        ' × 27.5) = Int(139.425) = 139.
        pnbSalir.Width = Int((intAnchoBarra / 100) * 27.5)
        pnbAceptar.Width = pnbSalir.Width
        pnbEntrada.Width = pnbSalir.Width
        pnbSalida.Width = pnbSalir.Width
        pnbImprimir.Width = pnbSalir.Width

        ' Buttons are right-aligned with the bar's Left plus 5 as margin, and the keypad and code
        ' field stretch to 10 pixels short of them.
        pnbSalir.Left = Me.Width - BarraVendedores1.Left - pnbSalir.Width - 5
        pnbAceptar.Left = pnbSalir.Left
        pnbEntrada.Left = pnbSalir.Left
        pnbSalida.Left = pnbSalir.Left
        pnbImprimir.Left = pnbSalir.Left
        TecladoCobros.Width = pnbSalir.Left - TecladoCobros.Left - 10
        txtVendedor.Width = TecladoCobros.Width - 3
    End Sub

    Private Sub TecladoCobros_Click(ByVal ButtonType As Integer, ByVal ButtonKey As String) Handles TecladoCobros.Click
        ' Procesamos la pulsación
        Select Case ButtonType
            ' ButtonType 0 types the key into the focused control through SendKeys; 1 handles the
            ' function keys cd (clear) and cr (same as Return); 2 replaces the whole field with
            ' the pressed value rather than appending to it.
            Case 0
                SendKeys.Send(ButtonKey)
            Case 1
                ' Tecla de funciones
                Select Case ButtonKey
                    Case "cd"
                        Me.txtVendedor.Text = ""
                    Case "cr"
                        ProcesaTecla(Me, Keys.Return)
                End Select
            Case 2
                ' Tecla númerica
                Me.txtVendedor.Text = ButtonKey
        End Select

    End Sub

    Private Sub Ti_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ti.Tick
        ' Only in time-clock mode: the title becomes the clock text with the current time, and a
        ' 10000 interval, set after a name was shown, drops to one-second ticks.
        If EsControlHorario Then
            Me.Text = Aplicacion.CadenaTraducida(Me.Name, "ControlHorario_FormText", False) & "      " & Format(Aplicacion.ObtenerFecha(True), "HH:mm:ss")
            If Ti.Interval = 10000 Then
                Ti.Interval = 1000
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the design popup from the current Parametros values and rebuilds the colour rows from
    ''' BarraListaColores, a semicolon-separated text of Win32 colour values; rows are cleared first
    ''' so reopening the popup does not stack them.
    ''' </summary>
    Private Sub CargarPopupVendedores()
        Dim row As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim Tok As String = ""

        dttFamColores.Rows.Clear()
        SEVendedoresColumnas.Text = CStr(Parametros.Vendedores.Formulario.intBarraColumnas)
        SEVendedoresFilas.Text = CStr(Parametros.Vendedores.Formulario.intBarraFilas)
        FEVendedores.Text = Parametros.Vendedores.Formulario.fntBarraFuente.Name
        cbVendedoresSize.Text = CStr(Parametros.Vendedores.Formulario.fntBarraFuente.Size)
        ckVendedoresBold.Checked = Parametros.Vendedores.Formulario.fntBarraFuente.Bold
        SEVendedoresAlto.Text = CStr(Parametros.Vendedores.Formulario.intBarraMaxAltoBoton)
        ckVerFoto.Checked = Parametros.Vendedores.Formulario.blnBarraMostrarFoto
        ckVendedoresColores.Checked = Parametros.Vendedores.Formulario.blnBarraUsarColores
        ckVerNombreFoto.Checked = Parametros.Vendedores.Formulario.blnVerNombreConFoto
        ckVendComunes.Checked = Parametros.Vendedores.Formulario.blnMostrarVendedoresComunes
        ckVendOtrasTiendas.Checked = Parametros.Vendedores.Formulario.blnMostrarVendedoresOtrasTiendas
        ckVendPantallaCompleta.Checked = Parametros.Vendedores.Formulario.blnPantallaCompleta
        Tok = Aplicacion.ObtenerParametro("Vendedores", "Formulario", "BarraListaColores")
        If Tok.Length > 0 Then
            ' Each token from 1 to the count NumToken gives for the list with a trailing separator
            ' becomes one Color row; a token that is not numeric makes CInt throw.
            j = NumToken(Tok & ";", ";")
            For i = 1 To j
                row = dttFamColores.NewRow
                row("Colores") = ColorTranslator.FromWin32(CInt(Token(Tok, i, ";")))
                dttFamColores.Rows.Add(row)
            Next
        End If
        GCVendedores.DataSource = dttFamColores
    End Sub

    ''' <summary>
    ''' Saves the popup settings as alternative parameters, then copies the same values into
    ''' Parametros.Vendedores.Formulario and rebuilds the bar and layout so the change shows at
    ''' once.
    ''' </summary>
    Private Sub btVendedoresAceptar_Click(sender As Object, e As EventArgs) Handles btVendedoresAceptar.Click
        Dim i As Integer
        Dim Lista As String = ""

        ' Rows marked Deleted stay in the table (see BtVendedoresAdd_Click) and their values can't
        ' be read, so they are skipped; the rest are joined with ';' as Win32 values.
        For i = 0 To dttFamColores.Rows.Count - 1
            If dttFamColores.Rows(i).RowState = DataRowState.Deleted Then Continue For
            If Not Lista = "" Then Lista &= ";"
            Lista &= ColorTranslator.ToWin32(dttFamColores.Rows(i)("Colores"))
        Next
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraColumnas", SEVendedoresColumnas.Text)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraFilas", SEVendedoresFilas.Text)
        ' The font is stored as name;size;Bold or name;size;Regular, the same string StrFont2Font
        ' reads back below.
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraFuente",
                                                   FEVendedores.Text & ";" & cbVendedoresSize.Text & ";" _
                                                     & IIf(ckVendedoresBold.Checked, "Bold", "Regular"))
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraListaColores", Lista)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraMaxAltoBoton", SEVendedoresAlto.Text)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraMostrarFoto", ckVerFoto.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraUsarColores", ckVendedoresColores.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "VerNombreEnBotonConImagen", ckVerNombreFoto.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "MostrarVendedoresComunes", ckVendComunes.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "MostrarVendedoresOtrasTiendas", ckVendOtrasTiendas.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "PantallaCompleta", ckVendPantallaCompleta.Checked)
        PopupEditVendedores.ClosePopup()

        ' Recupera las variables utilizadas en el formulario 
        Parametros.Vendedores.Formulario.intBarraColumnas = CInt(SEVendedoresColumnas.Text)
        ' CInt on the spin edit texts throws if any of them is empty or not numeric.
        Parametros.Vendedores.Formulario.intBarraFilas = CInt(SEVendedoresFilas.Text)
        Parametros.Vendedores.Formulario.fntBarraFuente =
            StrFont2Font(FEVendedores.Text & ";" & cbVendedoresSize.Text & ";" _
                           & IIf(ckVendedoresBold.Checked, "Bold", "Regular"))
        Parametros.Vendedores.Formulario.intBarraMaxAltoBoton = CInt(SEVendedoresAlto.Text)
        Parametros.Vendedores.Formulario.blnBarraMostrarFoto = ckVerFoto.Checked
        Parametros.Vendedores.Formulario.blnBarraUsarColores = ckVendedoresColores.Checked
        Parametros.Vendedores.Formulario.blnVerNombreConFoto = ckVerNombreFoto.Checked
        Parametros.Vendedores.Formulario.blnMostrarVendedoresComunes = ckVendComunes.Checked
        Parametros.Vendedores.Formulario.blnMostrarVendedoresOtrasTiendas = ckVendOtrasTiendas.Checked
        Parametros.Vendedores.Formulario.blnPantallaCompleta = ckVendPantallaCompleta.Checked
        ' The in-memory colour list is rebuilt from the saved string and left empty when colours
        ' are off, even if the grid holds entries.
        Parametros.Vendedores.Formulario.arlBarraListaColores = New ArrayList
        If Parametros.Vendedores.Formulario.blnBarraUsarColores AndAlso Lista.Length > 0 Then
            Dim j As Integer = NumToken(Lista & ";", ";")
            For i = 1 To j
                Dim Tok As String = Token(Lista, i, ";")
                Parametros.Vendedores.Formulario.arlBarraListaColores.Add(ColorTranslator.FromWin32(CInt(Tok)))
            Next
        End If
        ' Reinicializar and PosicionaControles rebuild the bar from the new parameters before
        ' RedimensionarControles sizes the form around it.
        BarraVendedores1.Reinicializar()
        BarraVendedores1.PosicionaControles()
        RedimensionarControles()
        Dim rows As DataRow()
        If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
            rows = Aplicacion.dttVendedores.Select("Vendedor=" & btnVendedor.PrimaryKey)
        End If

    End Sub

    Private Sub BtVendedoresSalir_Click(sender As Object, e As EventArgs) Handles BtVendedoresSalir.Click
        PopupEditVendedores.ClosePopup()
    End Sub

    ''' <summary>
    ''' Paints each grid row in the colour that row holds.
    ''' </summary>
    Private Sub GVVendedoresColores_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVVendedoresColores.RowStyle
        Try
            e.Appearance.BackColor = GVVendedoresColores.GetRowCellValue(e.RowHandle, "Colores")
        Catch oEx As Exception
            ' Produce este error la primera vez que se carga el grid
        End Try
    End Sub

    Private Sub BtVendedoresAdd_Click(sender As Object, e As EventArgs) Handles BtVendedoresAdd.Click
        Dim row As DataRow
        row = dttFamColores.NewRow
        row("Colores") = CEVendedores.Color
        dttFamColores.Rows.Add(row)
        ' AcceptChanges makes the new row Unchanged, so a later Delete only marks it Deleted and
        ' leaves it in Rows; rows added in CargarPopupVendedores stay Added, and deleting one
        ' removes it outright.
        row.AcceptChanges()
    End Sub

    Private Sub BtVendedoresDel_Click(sender As Object, e As EventArgs) Handles BtVendedoresDel.Click
        ' Deletes the first live row whose colour equals the focused row's, so with duplicate
        ' colours only one goes; leaving right after Delete also stops the loop over a collection
        ' an Added row was just removed from.
        For Each row As DataRow In dttFamColores.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            If row("Colores") = GVVendedoresColores.GetRowCellValue(GVVendedoresColores.FocusedRowHandle, "Colores") Then
                row.Delete()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub btVendedorClick_Click(sender As Object, e As EventArgs) Handles btVendedorClick.Click
        ' Replays a selection on the button remembered in design mode; btnVendedor is Nothing
        ' until such a click has happened, and the flag makes BarraVendedores1_Click treat this as
        ' a real pick.
        Dim oEvent As New BarraVendedoresEventArgs(btnVendedor.PrimaryKey, ColorVendedor)
        blnActivadoClickVendedores = True
        BarraVendedores1_Click(btnVendedor, oEvent)
    End Sub

    Private Sub txtVendedor_Click(sender As Object, e As EventArgs) Handles txtVendedor.Click
        ' On a touch screen the field is edited in frmTecladoEmergente, placed from frmVentas'
        ' position and size and titled with the Tag set in PreparaLayout; the popup always masks
        ' with '*', and only OK copies its Buffer back.
        Dim controlEmergente As TelviZa.Win.Controls.WiCTextEdit = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frm As New frmTecladoEmergente(controlEmergente.Text)

            With frm
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left

                .Text = controlEmergente.Tag
                .PasswordChar = "*"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    controlEmergente.Text = .Buffer
                End If
                .Dispose()
            End With
            frm = Nothing
        End If

    End Sub

#End Region

End Class
