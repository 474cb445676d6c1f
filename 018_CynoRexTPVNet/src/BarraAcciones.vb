''' <summary>
''' A user control that shows up to eight action buttons. Each button carries four pages of
''' settings: plain function keys, Shift, Ctrl and Alt. Load or Reinicializar wires the button
''' handlers, then InicializaBotones fills every page from task rows in the database, and
''' PosicionarControles sizes and places the buttons for the configured orientation, row count and
''' touch mode. Setting Estado picks the page that all eight buttons show and marks the matching
''' modifier button with the selected font. The modifier buttons, or on touch screens the single
''' cycling button, change Estado and lay the bar out again. A button click raises the shadowed
''' Click event with the action stored for the current page, then drops back to the Normal page.
''' </summary>
Public Class BarraAcciones

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Gives the control an initial size for the designer. At run time Load replaces
    ''' intAltoBotonConfiguracion with the configured bar height, and every call to
    ''' PosicionarControles recomputes the button sizes and the bar's Height or Width, so these
    ''' figures only matter until the first layout.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        blnDesignMode = True
        ' Both heights start equal, so the stacked modifier buttons would each be Int((60 - 4) /
        ' 3) = 18 pixels tall if a layout ran before Load read the configuration.
        intAltoBotonConfiguracion = 60
        intAltoBoton = 60
        Me.Height = 60
        Me.Width = 300
    End Sub

#End Region

    ''' <summary>
    ''' Signature of the bar's own Click event; the event args carry the action name taken from the
    ''' clicked button's current page, so subscribers never have to inspect the button itself.
    ''' </summary>
    Public Delegate Sub BarraAccionesVentasEventHandler(ByVal sender As Object, ByVal e As BarraAccionesVentasEventArgs)

    ''' <summary>
    ''' Shadows hides the inherited Click so that code handling the bar receives the action name. It
    ''' is raised only from btnAccion, after a button on the bar has been clicked (or right-clicked
    ''' in design mode).
    ''' </summary>
    Public Shadows Event Click As BarraAccionesVentasEventHandler

#Region " Enumeraciones "
    ''' <summary>
    ''' The member values 0 to 3 double as the page index into every BotonAccion per-page array
    ''' (Visibilidad, Acciones, Textos, ShortCut, Fuente, Colores, Imagenes). InicializaBotones
    ''' writes page 0 from F-key rows, 1 from Shift rows, 2 from Ctrl rows and 3 from Alt rows. The
    ''' order must stay as it is, because SetText compares enmEstado with an array index and the
    ''' cycling button steps through pages with Estado += 1.
    ''' </summary>
    Enum EnumBarraAccionesVentas
        Normal
        Mayusculas
        Control
        Alt
    End Enum
#End Region

#Region " Variables Publicas "
    ''' <summary>
    ''' The current page. The setter has no equality check, so assigning the same value again still
    ''' pushes it to all eight buttons and refreshes the modifier fonts. It does not move anything;
    ''' callers that change the page follow it with PosicionarControles, because the set of visible
    ''' buttons can change between pages.
    ''' </summary>
    Public Property Estado() As EnumBarraAccionesVentas
        Get
            Return enmEstado
        End Get
        Set(ByVal Value As EnumBarraAccionesVentas)
            enmEstado = Value
            ' Each button switches its caption, action, colour and visibility to the page matching
            ' this value. BotonAccion has its own enum of the same name, used when
            ' InicializaBotones resets the buttons, so the two enums must keep the same numbering
            ' for this hand-over to pick the same page.
            btnAccion1.SetEstado(enmEstado)
            btnAccion2.SetEstado(enmEstado)
            btnAccion3.SetEstado(enmEstado)
            btnAccion4.SetEstado(enmEstado)
            btnAccion5.SetEstado(enmEstado)
            btnAccion6.SetEstado(enmEstado)
            btnAccion7.SetEstado(enmEstado)
            btnAccion8.SetEstado(enmEstado)
            ' Runs after the buttons have been switched, so the modifier button for the new page
            ' gets the selected font and the other two get the normal bar font.
            ActualizaFuente(enmEstado)
        End Set
    End Property
#End Region

#Region " Variables Privadas "
    ''' <summary>
    ''' Backing field for Estado. InicializaBotones writes it directly to return to Normal without
    ''' going through the setter, and then resets the eight buttons itself.
    ''' </summary>
    Private enmEstado As EnumBarraAccionesVentas = EnumBarraAccionesVentas.Normal
    ''' <summary>
    ''' Slot length along the bar, recomputed by every PosicionarControles call. In horizontal
    ''' layouts it is a button's Width; in vertical layouts it is used as a button's Height, the
    ''' direction in which the buttons follow each other.
    ''' </summary>
    Private intAnchoBoton As Integer
    ''' <summary>
    ''' Button thickness across the bar. PosicionarControles copies it from
    ''' intAltoBotonConfiguracion at the start of each layout, so any value written elsewhere only
    ''' lasts until the next layout.
    ''' </summary>
    Private intAltoBoton As Integer
    ''' <summary>
    ''' Configured thickness: Parametros.PantallaPrincipal.Acciones.intBarraAltoBoton at run time,
    ''' 70 in the designer. It is read again on each Reinicializar so a changed setting takes
    ''' effect.
    ''' </summary>
    Private intAltoBotonConfiguracion As Integer
    ''' <summary>
    ''' Height (or, in vertical one-row mode, the length) of each of the three stacked modifier
    ''' buttons. It is derived from the slot so that three of them plus two 2-pixel gaps fill one
    ''' slot.
    ''' </summary>
    Private intAltoBotonM As Integer
    Private blnDesignMode As Boolean
    ''' <summary>
    ''' Row counts loaded for each page by InicializaBotones. They decide whether the cycling button
    ''' is shown, which pages it can step into, and whether VisiblesEnBarra and VisiblesLinea
    ''' reserve an extra slot for it.
    ''' </summary>
    Private intNumBotonesNormal As Integer
    Private intNumBotonesMayusculas As Integer
    Private intNumBotonesControl As Integer
    Private intNumBotonesAlt As Integer
#End Region

#Region " Sub CargarFondo "
    ''' <summary>
    ''' Picks the bar's background from the configured screen appearance name. The name is
    ''' upper-cased first, so "azul claro" matches "AZUL CLARO" and gives RGB (187, 217, 252). A
    ''' name that matches no case leaves BackColor as it was.
    ''' </summary>
    Private Sub CargarFondo()
        Dim strBackColor As String
        strBackColor = UCase(Parametros.General.Configuracion.strAspectoPantalla)
        Select Case strBackColor
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP"
                Me.BackColor = Color.FromArgb(220, 214, 197)
            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE"
                Me.BackColor = Color.FromArgb(187, 217, 252)
            Case "SKIN STARDUST", "GRIS OSCURO"
                Me.BackColor = Color.FromArgb(189, 199, 233)
            Case "SKIN GLASS OCEANS"
                Me.BackColor = Color.FromArgb(184, 232, 255)
            Case "TPVNET VERDE", "VERDE"
                Me.BackColor = Color.FromArgb(177, 215, 190)
            Case "CELESTE1", "CELESTE2"
                Me.BackColor = Color.FromArgb(186, 203, 223)
            Case "ROSA"
                Me.BackColor = Color.FromArgb(237, 210, 235)
            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                Me.BackColor = Color.FromArgb(202, 202, 202)
            Case "VALENTIN"
                Me.BackColor = Color.FromArgb(255, 212, 212)
            Case "NAVIDAD"
                Me.BackColor = Color.FromArgb(199, 223, 255)
            Case "VERANO"
                Me.BackColor = Color.FromArgb(248, 229, 191)
        End Select
    End Sub
#End Region

#Region " Sub InicializaBotones "
    ''' <summary>
    ''' Loads the four pages in four passes of the same shape, one per page index 0 to 3. Each pass
    ''' hides that page on all eight buttons, queries the task rows whose Tecla matches F%, Shift%,
    ''' Ctrl% or Alt%, and fills the page on the button named by each row's Posicion. Afterwards the
    ''' bar returns to Normal, the background is applied and the cycling button is hidden if it
    ''' could not reach another page. The query depends on the globals blnSQLCompac,
    ''' intNumeroDeTienda and intNumeroDeCaja, which must be set before the call.
    ''' </summary>
    Private Sub InicializaBotones()

        Dim btnBoton As BotonAccion
        Dim dttBotones As DataTable
        Dim i As Integer
        Dim strSql As String
        Dim strFuente As String
        Dim strTexto As String = ""
        Dim strAccion As String
        Dim strTecla As String

        ' Every position first loses page 0, so a position with no row stays hidden. On a second
        ' load through Reinicializar this also clears page entries left over from the earlier
        ' load.
        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            btnBoton.Visibilidad(0) = False
            With btnBoton.LookAndFeel
                ' In coloured mode the buttons use Style3D without the default look and feel, so
                ' the per-row colours set below are actually painted. Otherwise they follow the
                ' application skin and the Windows theme.
                If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                    .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    .UseDefaultLookAndFeel = False
                    .UseWindowsXPTheme = False
                Else
                    .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
                    .UseDefaultLookAndFeel = True
                    .UseWindowsXPTheme = True
                End If
            End With
            ' These options make the button honour its own back colour, text options and font from
            ' its Appearance.
            With btnBoton.Appearance.Options
                .UseBackColor = True
                .UseImage = False
                .UseTextOptions = True
                .UseFont = True
            End With
        Next i

        ' The server path reads the view vTPVTareas. The compact path rebuilds the same row set
        ' from two tables: TPVTareas rows are given store 0 and till 0 so they act as the generic
        ' layer, and TPVTareasAlternativos supplies the per-store and per-till rows. In both paths
        ' {0} is the store, {1} the till and {2} the LIKE pattern, all filled in by String.Format.
        If Not blnSQLCompac Then
            strSql = "SELECT * "
            strSql &= "FROM vTPVTareas AS T INNER JOIN ( "
            ' Within each menu the COALESCE only falls back to the overall highest till when no
            ' row of this store exists. Example for store 5, till 3: rows (0,0) and (0,3) give
            ' Tienda 0 and Caja 3, so the till-specific generic row wins; rows (5,0) and (5,3)
            ' give (5,3).
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM vTPVTareas AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            ' For each menu the highest store is taken, and the highest till among that store's
            ' rows, and the join keeps the row that carries both. Example for store 5, till 3: rows
            ' (0,0) and (5,0) give (5,0), so the store row replaces the generic one. Rows (5,0) and
            ' (0,3) also give (5,0).
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            ' Rows without a Posicion have no button to land on and are left out, as are rows not
            ' flagged VisibleEnBarraAcciones = 1. The pattern that takes the place of {2} is what
            ' separates the four pages.
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        Else
            strSql = "SELECT * "
            ' UNION (not UNION ALL) also drops exact duplicate rows between the two tables. The
            ' column list must stay the same on both sides of the UNION, and it names the columns
            ' that the loops below read.
            strSql &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSql &= " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= " UNION"
            strSql &= " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSql &= "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= "        UNION"
            strSql &= "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        End If
        ' The store and till numbers are written straight into the SQL text. The query must
        ' contain no other curly braces, or String.Format would treat them as placeholders. "F%"
        ' selects the function-key rows for page 0.
        strSql = String.Format(strSql, intNumeroDeTienda, intNumeroDeCaja, "F%")
        dttBotones = VGSQL.ExecuteSQL2DT(strSql, False, True)
        ' The count is taken from the raw rows, before any of them is hidden by the rules below. A
        ' page therefore counts as non-empty for the cycling button and the extra slot even if all
        ' of its buttons end up hidden.
        intNumBotonesNormal = dttBotones.Rows.Count

        For i = 0 To dttBotones.Rows.Count - 1
            ' Posicion is appended to the name, so it must be 1 to 8 to match one of the eight
            ' buttons. Two rows with the same Posicion write the same page, and the later row
            ' overwrites the earlier one.
            btnBoton = GetControlByName("btnAccion" & dttBotones.Rows(i)("Posicion"))
            strAccion = dttBotones.Rows(i)("Accion")
            strTecla = dttBotones.Rows(i)("Tecla")
            ' An empty or null Fuente falls back to the shared BarraFuente setting, whose default
            ' is an empty string. IIf evaluates both branches, so CargaValor is called for every
            ' row even when the row has its own font.
            strFuente = IIf(dttBotones.Rows(i)("Fuente") Is DBNull.Value OrElse dttBotones.Rows(i)("Fuente") = "", Parametros.[Shared].CargaValor("PantallaPrincipal", "Acciones", "BarraFuente", ""), dttBotones.Rows(i)("Fuente"))
            ' Literal is the caption written for the row. An empty string here means the
            ' translated action name is used instead.
            strTexto = IIf(dttBotones.Rows(i)("Literal") Is DBNull.Value OrElse dttBotones.Rows(i)("Literal") = "", "", dttBotones.Rows(i)("Literal"))
            btnBoton.Visibilidad(0) = True
            btnBoton.Acciones(0) = strAccion
            btnBoton.Fuente(0) = strFuente
            btnBoton.Habilitado(0) = True
            ' Captions and shortcuts on this page are set only when NumToken reports no "+" part
            ' in the key, as for a bare F5. A row that matches F% but has a "+" part still becomes
            ' visible with its action, but its caption and shortcut are left unset.
            If TelviZa.Helpers.String.NumToken(strTecla, "+") = 0 Then
                ' A row's Literal is passed through TextoBoton together with the key; otherwise
                ' CadenaTraducida builds the caption from the action name, the key and the row's
                ' DeSector. ShortCut keeps the bare key so that SetText can rebuild the caption
                ' later.
                btnBoton.Textos(0) = IIf(strTexto <> "", TextoBoton(strTexto, strTecla, True, True), CadenaTraducida("Accion", strAccion, strTecla, True, True, dttBotones.Rows(i)("DeSector")))
                btnBoton.ShortCut(0) = strTecla
                ' The company-wide LiteralModelo from the first row of dttEmpresa replaces the
                ' articles caption, even one written in Literal, whenever it is neither null nor
                ' empty.
                If strAccion = "ArchivoArticulos" AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then btnBoton.Textos(0) = TextoBoton(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo"), strTecla, True, True)
                ' When printing is not switched off and no Literal is given, the caption is looked
                ' up under the action name with the suffix _Deshabilitar instead.
                If strAccion = "OcultoImprimirTicket" AndAlso Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir AndAlso strTexto = "" Then
                    btnBoton.Textos(0) = CadenaTraducida("Accion", strAccion & "_Deshabilitar", strTecla, True, True, dttBotones.Rows(i)("DeSector"))
                End If
                ' With no shell launcher configured, SydeRel and cloud installs show the update
                ' text. Otherwise the configured name replaces any Literal.
                If strAccion = "UtilidadesShell" AndAlso Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                    btnBoton.Textos(0) = CadenaTraducida("frmAbout", "Actualizar", False)
                Else
                    If strAccion = "UtilidadesShell" Then btnBoton.Textos(0) = Parametros.General.Configuracion.sNombreUtilidadesShell
                End If
                ' Three-way caption: blnSydeRel gives the MiTienda text; blnCloud without the
                ' executable gives the refresh text; otherwise the configured name is used. The
                ' file check keeps StartupPath up to and including its last backslash, so for
                ' C:\Tpv\Bin it looks in C:\Tpv\, the parent of the startup folder.
                If strAccion = "UtilidadesTareaVGE" Then
                    If blnSydeRel Then
                        btnBoton.Textos(0) = CadenaTraducida("Generico", "MiTienda", False)
                    ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                        btnBoton.Textos(0) = CadenaTraducida("Generico", "pnbRefrescar", False)
                    Else
                        btnBoton.Textos(0) = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                    End If
                End If
                ' When sales are tied to a single seller, the table-selection and sellers buttons
                ' are hidden on this page. Their rows still count in intNumBotonesNormal.
                If strAccion = "OcultoSeleccionarMesa" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(0) = False
                If strAccion = "ArchivoVendedores" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(0) = False
                ' With the drawer integration flag of Parametros.Cajon set, the drawer-opening
                ' caption becomes a fixed text, and the image branch below swaps in a matching
                ' resource.
                If strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then btnBoton.Textos(0) = "CASHLOGY"
            End If
            ' A row colour is used only in coloured mode and only when the Color column is
            ' non-empty. FromWin32 reads it as a Win32 colour value with red in the low byte, so
            ' 255 gives pure red and 16711680 gives pure blue. In every other case the system
            ' Control colour is stored and ColoresSkin is set to True.
            If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                If dttBotones.Rows(i)("Color") IsNot DBNull.Value AndAlso dttBotones.Rows(i)("Color") <> "" Then
                    btnBoton.Colores(0) = Drawing.ColorTranslator.FromWin32(dttBotones.Rows(i)("Color"))
                    btnBoton.ColoresSkin(0) = False
                Else
                    btnBoton.Colores(0) = Color.FromKnownColor(Drawing.KnownColor.Control)
                    btnBoton.ColoresSkin(0) = True
                End If
            Else
                btnBoton.Colores(0) = Color.FromKnownColor(Drawing.KnownColor.Control)
                btnBoton.ColoresSkin(0) = True
            End If
            ' Images appear only when the bar is configured to show them and the row has a
            ' non-null Imagen. A few actions swap in fixed resources that depend on the sector or
            ' the installation flags; every other row uses its Imagen value as the resource key.
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                If dttBotones.Rows(i)("Imagen") IsNot DBNull.Value Then
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso strAccion = "ArchivoVendedores" Then
                        btnBoton.Imagenes(0) = resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                    ElseIf strAccion = "UtilidadesTareaVGE" Then
                        If blnSydeRel Then
                            btnBoton.Imagenes(0) = resImagenes.GetResource("Tienda")
                        ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                            btnBoton.Imagenes(0) = resImagenes.GetResource("General.Refrescar.png")
                        End If
                    ElseIf strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                        btnBoton.Imagenes(0) = resImagenes.GetResource("CashLogy")
                    ElseIf strAccion = "ArchivoSalir" Then
                        btnBoton.Imagenes(0) = resImagenes.GetResource("OnOff32")
                    ElseIf strAccion = "ArchivoAccesoAOficina" AndAlso blnSydeRel Then
                        btnBoton.Imagenes(0) = resImagenes.GetResource("AcercaDeSydeRel")
                    Else
                        ' The Imagen column holds a key for resImagenes, not a file path.
                        btnBoton.Imagenes(0) = resImagenes.GetResource(dttBotones.Rows(i)("Imagen"))
                    End If
                Else
                    btnBoton.Imagenes(0) = Nothing
                End If
            Else
                btnBoton.Imagenes(0) = Nothing
            End If
        Next i
        ' Page 1 (Shift) starts by being hidden on every position, in the same way as page 0.
        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            btnBoton.Visibilidad(1) = False
        Next i

        If Not blnSQLCompac Then
            strSql = "SELECT * "
            strSql &= "FROM vTPVTareas AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM vTPVTareas AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        Else
            strSql = "SELECT * "
            strSql &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSql &= " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= " UNION"
            strSql &= " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= " FechaUltimaModificacion, lUnico, Fuente, Literal FROM  TPVTareasAlternativos) AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSql &= "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= "         UNION"
            strSql &= "         SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "         FechaUltimaModificacion, lUnico, Fuente, Literal FROM  TPVTareasAlternativos) AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        End If
        ' "Shift%" selects the Shift rows, and their count goes to intNumBotonesMayusculas.
        strSql = String.Format(strSql, intNumeroDeTienda, intNumeroDeCaja, "Shift%")
        dttBotones = VGSQL.ExecuteSQL2DT(strSql, False, True)
        intNumBotonesMayusculas = dttBotones.Rows.Count
        For i = 0 To dttBotones.Rows.Count - 1
            btnBoton = GetControlByName("btnAccion" & dttBotones.Rows(i)("Posicion"))
            strAccion = dttBotones.Rows(i)("Accion")
            strTecla = dttBotones.Rows(i)("Tecla")
            strFuente = IIf(dttBotones.Rows(i)("Fuente") Is DBNull.Value OrElse dttBotones.Rows(i)("Fuente") = "", Parametros.[Shared].CargaValor("PantallaPrincipal", "Acciones", "BarraFuente", ""), dttBotones.Rows(i)("Fuente"))
            strTexto = IIf(dttBotones.Rows(i)("Literal") Is DBNull.Value OrElse dttBotones.Rows(i)("Literal") = "", "", dttBotones.Rows(i)("Literal"))
            btnBoton.Visibilidad(1) = True
            btnBoton.Acciones(1) = strAccion
            btnBoton.Fuente(1) = strFuente
            btnBoton.Habilitado(1) = True
            ' For Shift rows a single "+" part is expected. Example: "Shift+F5" has its "+" at
            ' zero-based index 5, so Mid starts at the 1-based position 7 and leaves "F5" as the
            ' key used for the caption and shortcut.
            If TelviZa.Helpers.String.NumToken(strTecla, "+") = 1 Then
                strTecla = Mid(strTecla, strTecla.IndexOf("+") + 2)
                btnBoton.Textos(1) = IIf(strTexto <> "", TextoBoton(strTexto, strTecla, True, True), CadenaTraducida("Accion", strAccion, strTecla, True, True, dttBotones.Rows(i)("DeSector")))
                btnBoton.ShortCut(1) = strTecla
            Else
                ' A key without exactly one "+" part gets the raw Literal, or the bare action name
                ' without translation, and no shortcut.
                btnBoton.Textos(1) = IIf(strTexto <> "", strTexto, strAccion)
                btnBoton.ShortCut(1) = ""
            End If
            ' On this page and the next two the caption overrides below sit outside the key test,
            ' so they apply to every row of the page. On the F-key page they run only for bare
            ' keys.
            If strAccion = "ArchivoArticulos" AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then btnBoton.Textos(1) = TextoBoton(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo"), strTecla, True, True)
            If strAccion = "OcultoImprimirTicket" AndAlso Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir AndAlso strTexto = "" Then
                btnBoton.Textos(1) = CadenaTraducida("Accion", strAccion & "_Deshabilitar", strTecla, True, True, dttBotones.Rows(i)("DeSector"))
            End If
            If strAccion = "UtilidadesShell" AndAlso Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                btnBoton.Textos(1) = CadenaTraducida("frmAbout", "Actualizar", False)
            Else
                If strAccion = "UtilidadesShell" Then btnBoton.Textos(1) = Parametros.General.Configuracion.sNombreUtilidadesShell
            End If
            If strAccion = "UtilidadesTareaVGE" Then
                If blnSydeRel Then
                    btnBoton.Textos(1) = CadenaTraducida("Generico", "MiTienda", False)
                ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                    btnBoton.Textos(1) = CadenaTraducida("Generico", "pnbRefrescar", False)
                Else
                    btnBoton.Textos(1) = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                End If
            End If
            ' These hide rules act on page 1 only; the same action on another page is governed by
            ' that page's own pass.
            If strAccion = "OcultoSeleccionarMesa" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(1) = False
            If strAccion = "ArchivoVendedores" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(1) = False
            If strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then btnBoton.Textos(1) = "CASHLOGY"
            ' Colour handling is the same as on page 0, written to index 1.
            If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                If dttBotones.Rows(i)("Color") IsNot DBNull.Value AndAlso dttBotones.Rows(i)("Color") <> "" Then
                    btnBoton.Colores(1) = Drawing.ColorTranslator.FromWin32(dttBotones.Rows(i)("Color"))
                    btnBoton.ColoresSkin(1) = False
                Else
                    btnBoton.Colores(1) = Color.FromKnownColor(Drawing.KnownColor.Control)
                    btnBoton.ColoresSkin(1) = True
                End If
            Else
                btnBoton.Colores(1) = Color.FromKnownColor(Drawing.KnownColor.Control)
                btnBoton.ColoresSkin(1) = True
            End If
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                If dttBotones.Rows(i)("Imagen") IsNot DBNull.Value Then
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso strAccion = "ArchivoVendedores" Then
                        btnBoton.Imagenes(1) = resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                    ElseIf strAccion = "UtilidadesTareaVGE" Then
                        If blnSydeRel Then
                            btnBoton.Imagenes(1) = resImagenes.GetResource("Tienda")
                        ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                            btnBoton.Imagenes(1) = resImagenes.GetResource("General.Refrescar.png")
                        End If
                    ElseIf strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                        btnBoton.Imagenes(1) = resImagenes.GetResource("CashLogy")
                    ElseIf strAccion = "ArchivoSalir" Then
                        btnBoton.Imagenes(1) = resImagenes.GetResource("OnOff32")
                    ElseIf strAccion = "ArchivoAccesoAOficina" AndAlso blnSydeRel Then
                        btnBoton.Imagenes(1) = resImagenes.GetResource("AcercaDeSydeRel")
                    Else
                        btnBoton.Imagenes(1) = resImagenes.GetResource(dttBotones.Rows(i)("Imagen"))
                    End If
                Else
                    btnBoton.Imagenes(1) = Nothing
                End If
            Else
                btnBoton.Imagenes(1) = Nothing
            End If
        Next i

        ' Page 2 (Ctrl) is cleared on all eight positions before its rows are loaded.
        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            btnBoton.Visibilidad(2) = False
        Next i

        If Not blnSQLCompac Then
            strSql = "SELECT * "
            strSql &= "FROM vTPVTareas AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM vTPVTareas AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        Else
            strSql = "SELECT * "
            strSql &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= " FechaUltimaModificacion, lUnico, Fuente, Literal  FROM TPVTareas"
            strSql &= " UNION"
            strSql &= " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "        FechaUltimaModificacion, lUnico, Fuente, Literal  FROM TPVTareas"
            strSql &= "        UNION"
            strSql &= "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        End If
        ' "Ctrl%" selects the Ctrl rows; the count decides whether the Ctrl page can be reached
        ' and whether it earns the extra slot.
        strSql = String.Format(strSql, intNumeroDeTienda, intNumeroDeCaja, "Ctrl%")
        dttBotones = VGSQL.ExecuteSQL2DT(strSql, False, True)
        intNumBotonesControl = dttBotones.Rows.Count
        For i = 0 To dttBotones.Rows.Count - 1
            btnBoton = GetControlByName("btnAccion" & dttBotones.Rows(i)("Posicion"))
            strAccion = dttBotones.Rows(i)("Accion")
            strTecla = dttBotones.Rows(i)("Tecla")
            strFuente = IIf(dttBotones.Rows(i)("Fuente") Is DBNull.Value OrElse dttBotones.Rows(i)("Fuente") = "", Parametros.[Shared].CargaValor("PantallaPrincipal", "Acciones", "BarraFuente", ""), dttBotones.Rows(i)("Fuente"))
            strTexto = IIf(dttBotones.Rows(i)("Literal") Is DBNull.Value OrElse dttBotones.Rows(i)("Literal") = "", "", dttBotones.Rows(i)("Literal"))
            btnBoton.Visibilidad(2) = True
            btnBoton.Acciones(2) = strAccion
            btnBoton.Fuente(2) = strFuente
            btnBoton.Habilitado(2) = True
            ' Same key handling as on the Shift page: for "Ctrl+F2" the prefix up to and including
            ' "+" is dropped, leaving "F2".
            If TelviZa.Helpers.String.NumToken(strTecla, "+") = 1 Then
                strTecla = Mid(strTecla, strTecla.IndexOf("+") + 2)
                btnBoton.Textos(2) = IIf(strTexto <> "", TextoBoton(strTexto, strTecla, True, True), CadenaTraducida("Accion", strAccion, strTecla, True, True, dttBotones.Rows(i)("DeSector")))
                btnBoton.ShortCut(2) = strTecla
            Else
                btnBoton.Textos(2) = IIf(strTexto <> "", strTexto, strAccion)
                btnBoton.ShortCut(2) = ""
            End If
            If strAccion = "ArchivoArticulos" AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then btnBoton.Textos(2) = TextoBoton(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo"), strTecla, True, True)
            If strAccion = "OcultoImprimirTicket" AndAlso Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir AndAlso strTexto = "" Then
                btnBoton.Textos(2) = CadenaTraducida("Accion", strAccion & "_Deshabilitar", strTecla, True, True, dttBotones.Rows(i)("DeSector"))
            End If
            If strAccion = "UtilidadesShell" AndAlso Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                btnBoton.Textos(2) = CadenaTraducida("frmAbout", "Actualizar", False)
            Else
                If strAccion = "UtilidadesShell" Then btnBoton.Textos(2) = Parametros.General.Configuracion.sNombreUtilidadesShell
            End If
            If strAccion = "UtilidadesTareaVGE" Then
                If blnSydeRel Then
                    btnBoton.Textos(2) = CadenaTraducida("Generico", "MiTienda", False)
                ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                    btnBoton.Textos(2) = CadenaTraducida("Generico", "pnbRefrescar", False)
                Else
                    btnBoton.Textos(2) = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                End If
            End If
            If strAccion = "OcultoSeleccionarMesa" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(2) = False
            If strAccion = "ArchivoVendedores" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(2) = False
            If strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then btnBoton.Textos(2) = "CASHLOGY"
            ' Colour handling is the same as on page 0, written to index 2.
            If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                If dttBotones.Rows(i)("Color") IsNot DBNull.Value AndAlso dttBotones.Rows(i)("Color") <> "" Then
                    btnBoton.Colores(2) = Drawing.ColorTranslator.FromWin32(dttBotones.Rows(i)("Color"))
                    btnBoton.ColoresSkin(2) = False
                Else
                    btnBoton.Colores(2) = Color.FromKnownColor(Drawing.KnownColor.Control)
                    btnBoton.ColoresSkin(2) = True
                End If
            Else
                btnBoton.Colores(2) = Color.FromKnownColor(Drawing.KnownColor.Control)
                btnBoton.ColoresSkin(2) = True
            End If
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                If dttBotones.Rows(i)("Imagen") IsNot DBNull.Value Then
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso strAccion = "ArchivoVendedores" Then
                        btnBoton.Imagenes(2) = resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                    ElseIf strAccion = "UtilidadesTareaVGE" Then
                        If blnSydeRel Then
                            btnBoton.Imagenes(2) = resImagenes.GetResource("Tienda")
                        ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                            btnBoton.Imagenes(2) = resImagenes.GetResource("General.Refrescar.png")
                        End If
                    ElseIf strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                        btnBoton.Imagenes(2) = resImagenes.GetResource("CashLogy")
                    ElseIf strAccion = "ArchivoSalir" Then
                        btnBoton.Imagenes(2) = resImagenes.GetResource("OnOff32")
                    ElseIf strAccion = "ArchivoAccesoAOficina" AndAlso blnSydeRel Then
                        btnBoton.Imagenes(2) = resImagenes.GetResource("AcercaDeSydeRel")
                    Else
                        btnBoton.Imagenes(2) = resImagenes.GetResource(dttBotones.Rows(i)("Imagen"))
                    End If
                Else
                    btnBoton.Imagenes(2) = Nothing
                End If
            Else
                btnBoton.Imagenes(2) = Nothing
            End If
        Next i

        ' Page 3 (Alt) is cleared on all eight positions before its rows are loaded.
        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            btnBoton.Visibilidad(3) = False
        Next i
        If Not blnSQLCompac Then
            strSql = "SELECT * "
            strSql &= "FROM vTPVTareas AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM vTPVTareas AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        Else
            strSql = "SELECT * "
            strSql &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= " UNION"
            strSql &= " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
            strSql &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSql &= vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSql &= "        UNION"
            strSql &= "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSql &= "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSql &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSql &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSql &= vbTab & vbTab & "GROUP BY B.IdMenu "
            strSql &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSql &= "WHERE Posicion IS NOT NULL AND Tecla LIKE '{2}' AND VisibleEnBarraAcciones=1"
        End If
        ' "Alt%" selects the Alt rows. Their shortcut is not taken from Tecla but from the
        ' caption's access-key marker.
        strSql = String.Format(strSql, intNumeroDeTienda, intNumeroDeCaja, "Alt%")
        dttBotones = VGSQL.ExecuteSQL2DT(strSql, False, True)
        intNumBotonesAlt = dttBotones.Rows.Count
        For i = 0 To dttBotones.Rows.Count - 1
            btnBoton = GetControlByName("btnAccion" & dttBotones.Rows(i)("Posicion"))
            strAccion = dttBotones.Rows(i)("Accion")
            strTecla = dttBotones.Rows(i)("Tecla")
            strFuente = IIf(dttBotones.Rows(i)("Fuente") Is DBNull.Value OrElse dttBotones.Rows(i)("Fuente") = "", Parametros.[Shared].CargaValor("PantallaPrincipal", "Acciones", "BarraFuente", ""), dttBotones.Rows(i)("Fuente"))
            strTexto = IIf(dttBotones.Rows(i)("Literal") Is DBNull.Value OrElse dttBotones.Rows(i)("Literal") = "", "", dttBotones.Rows(i)("Literal"))
            btnBoton.Visibilidad(3) = True
            btnBoton.Acciones(3) = strAccion
            btnBoton.Fuente(3) = strFuente
            btnBoton.Habilitado(3) = True
            ' This first caption exists only so that the "&" marker can be found: the translation
            ' is fetched without a key, or the Literal is used as it is.
            btnBoton.Textos(3) = IIf(strTexto <> "", strTexto, CadenaTraducida("Accion", strAccion, dttBotones.Rows(i)("DeSector")))

            ' The letter after "&" becomes the shortcut. For "&Cobrar", IndexOf gives 0, so Mid
            ' reads one character from position 2, which is "C". The caption is then rebuilt with
            ' that letter as its key, while a Literal is kept as written.
            If btnBoton.Textos(3).IndexOf("&") > -1 Then
                strTecla = Mid(btnBoton.Textos(3), btnBoton.Textos(3).IndexOf("&") + 2, 1)
                btnBoton.Textos(3) = IIf(strTexto <> "", strTexto, CadenaTraducida("Accion", strAccion, strTecla, True, True, dttBotones.Rows(i)("DeSector")))
                btnBoton.ShortCut(3) = strTecla
            Else
                ' With no "&" the caption is rebuilt with an empty key and the button gets no
                ' shortcut on this page.
                btnBoton.Textos(3) = IIf(strTexto <> "", strTexto, CadenaTraducida("Accion", strAccion, "", True, True, dttBotones.Rows(i)("DeSector")))
                btnBoton.ShortCut(3) = ""
            End If
            ' strTecla here is the access-key letter when one was found; otherwise it is still the
            ' row's raw Tecla value, and that is what TextoBoton receives.
            If strAccion = "ArchivoArticulos" AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then btnBoton.Textos(3) = TextoBoton(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo"), strTecla, True, True)
            If strAccion = "OcultoImprimirTicket" AndAlso Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir AndAlso strTexto = "" Then
                btnBoton.Textos(3) = CadenaTraducida("Accion", strAccion & "_Deshabilitar", strTecla, True, True, dttBotones.Rows(i)("DeSector"))
            End If
            If strAccion = "UtilidadesShell" AndAlso Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                btnBoton.Textos(3) = CadenaTraducida("frmAbout", "Actualizar", False)
            Else
                If strAccion = "UtilidadesShell" Then btnBoton.Textos(3) = Parametros.General.Configuracion.sNombreUtilidadesShell
            End If
            If strAccion = "UtilidadesTareaVGE" Then
                If blnSydeRel Then
                    btnBoton.Textos(3) = CadenaTraducida("Generico", "MiTienda", False)
                ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                    btnBoton.Textos(3) = CadenaTraducida("Generico", "pnbRefrescar", False)
                Else
                    btnBoton.Textos(3) = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                End If
            End If
            If strAccion = "OcultoSeleccionarMesa" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(3) = False
            If strAccion = "ArchivoVendedores" AndAlso Parametros.Vendedores.Formulario.blnVincularVentaUnica Then btnBoton.Visibilidad(3) = False
            If strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then btnBoton.Textos(3) = "CASHLOGY"
            ' Colour handling is the same as on page 0, written to index 3.
            If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                If dttBotones.Rows(i)("Color") IsNot DBNull.Value AndAlso dttBotones.Rows(i)("Color") <> "" Then
                    btnBoton.Colores(3) = Drawing.ColorTranslator.FromWin32(dttBotones.Rows(i)("Color"))
                    btnBoton.ColoresSkin(3) = False
                Else
                    btnBoton.Colores(3) = Color.FromKnownColor(Drawing.KnownColor.Control)
                    btnBoton.ColoresSkin(3) = True
                End If
            Else
                btnBoton.Colores(3) = Color.FromKnownColor(Drawing.KnownColor.Control)
                btnBoton.ColoresSkin(3) = True
            End If
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                If dttBotones.Rows(i)("Imagen") IsNot DBNull.Value Then
                    If Parametros.General.Configuracion.strSector = "RES" AndAlso strAccion = "ArchivoVendedores" Then
                        btnBoton.Imagenes(3) = resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                    ElseIf strAccion = "UtilidadesTareaVGE" Then
                        If blnSydeRel Then
                            btnBoton.Imagenes(3) = resImagenes.GetResource("Tienda")
                        ElseIf blnCloud AndAlso IO.File.Exists(Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\")) & "\VGE.exe") = False Then
                            btnBoton.Imagenes(3) = resImagenes.GetResource("General.Refrescar.png")
                        End If
                    ElseIf strAccion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                        btnBoton.Imagenes(3) = resImagenes.GetResource("CashLogy")
                    ElseIf strAccion = "ArchivoSalir" Then
                        btnBoton.Imagenes(3) = resImagenes.GetResource("OnOff32")
                    ElseIf strAccion = "ArchivoAccesoAOficina" AndAlso blnSydeRel Then
                        btnBoton.Imagenes(3) = resImagenes.GetResource("AcercaDeSydeRel")
                    Else
                        btnBoton.Imagenes(3) = resImagenes.GetResource(dttBotones.Rows(i)("Imagen"))
                    End If
                Else
                    btnBoton.Imagenes(3) = Nothing
                End If
            Else
                btnBoton.Imagenes(3) = Nothing
            End If
        Next i

        ' After loading, the bar returns to its Normal page and every button shows it.
        enmEstado = EnumBarraAccionesVentas.Normal
        ' The buttons are reset here directly because the setter was bypassed. ActualizaFuente is
        ' not called, so the modifier fonts keep whatever they had before.
        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            btnBoton.SetEstado(BotonAccion.EnumBarraAccionesVentas.Normal)
        Next i

        ' The background is applied after the buttons so that it follows the current appearance
        ' setting on every reload.
        CargarFondo()

        ' Estado has just been reset to Normal, so the Normal case decides. The cycling button is
        ' hidden when Shift, Ctrl and Alt loaded no rows, because there is no other page to step
        ' into. This runs after Load or Reinicializar has made it visible for touch screens, so
        ' the hide wins.
        Select Case Estado
            Case BarraAcciones.EnumBarraAccionesVentas.Normal
                If intNumBotonesMayusculas = 0 AndAlso intNumBotonesControl = 0 AndAlso intNumBotonesAlt = 0 Then
                    Me.WiCPanelButtonT1.Visible = False
                End If
            Case BarraAcciones.EnumBarraAccionesVentas.Mayusculas
                If intNumBotonesNormal = 0 AndAlso intNumBotonesControl = 0 AndAlso intNumBotonesAlt = 0 Then
                    Me.WiCPanelButtonT1.Visible = False
                End If
            Case BarraAcciones.EnumBarraAccionesVentas.Control
                If intNumBotonesNormal = 0 AndAlso intNumBotonesMayusculas = 0 AndAlso intNumBotonesAlt = 0 Then
                    Me.WiCPanelButtonT1.Visible = False
                End If
            Case BarraAcciones.EnumBarraAccionesVentas.Alt
                If intNumBotonesNormal = 0 AndAlso intNumBotonesMayusculas = 0 AndAlso intNumBotonesControl = 0 Then
                    Me.WiCPanelButtonT1.Visible = False
                End If
        End Select
    End Sub
#End Region

#Region " Sub GetControlByName "
    ''' <summary>
    ''' Linear search of the control's direct children by Name; the first match is returned. Nested
    ''' controls are not searched, and a name that matches nothing returns Nothing. Callers assign
    ''' the result to BotonAccion variables, which depends on late-bound conversion.
    ''' </summary>
    Private Function GetControlByName(ByVal ControlName As String) As Control
        Dim Object1 As Object
        Dim control1 As Control = Nothing
        ' Every child must be a Control for the DirectCast to succeed, which is always so for the
        ' Controls collection.
        For Each Object1 In Me.Controls
            If DirectCast(Object1, Control).Name = ControlName Then
                control1 = DirectCast(Object1, Control)
                Exit For
            End If
        Next Object1
        Return control1
    End Function
#End Region

#Region " Funciones de Inicializacion "

    ''' <summary>
    ''' Assigns the page only when it differs from the current one, which spares the eight SetEstado
    ''' calls and the font refresh that the Estado setter would otherwise repeat.
    ''' </summary>
    Private Sub CambiaEstado(ByVal NuevoEstado As EnumBarraAccionesVentas)
        If enmEstado = NuevoEstado Then Exit Sub
        Select Case NuevoEstado
            Case EnumBarraAccionesVentas.Normal
                Estado = EnumBarraAccionesVentas.Normal
            Case EnumBarraAccionesVentas.Mayusculas
                Estado = EnumBarraAccionesVentas.Mayusculas
            Case EnumBarraAccionesVentas.Control
                Estado = EnumBarraAccionesVentas.Control
            Case EnumBarraAccionesVentas.Alt
                Estado = EnumBarraAccionesVentas.Alt
        End Select
    End Sub

    ''' <summary>
    ''' Marks the active modifier: Mayusculas gives M1 the selected font, Control gives it to M2 and
    ''' Alt gives it to M3. Normal gives all three the plain bar font. Nothing is done at design
    ''' time.
    ''' </summary>
    Private Sub ActualizaFuente(ByVal Value As EnumBarraAccionesVentas)
        If Me.DesignMode Then Exit Sub
        Select Case Value
            Case EnumBarraAccionesVentas.Normal
                WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            Case EnumBarraAccionesVentas.Mayusculas
                WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada
                WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            Case EnumBarraAccionesVentas.Control
                WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada
                WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            Case EnumBarraAccionesVentas.Alt
                WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada
        End Select
    End Sub

#End Region

#Region " Funciones Publicas "

#Region " Sub SetText "
    ''' <summary>
    ''' Renames an action wherever it appears, across the eight buttons and all four pages. Each
    ''' matching entry gets the new text passed through TextoBoton with the shortcut stored for that
    ''' page. When the entry belongs to the page on display (enmEstado compared as an integer with
    ''' j), SetEstado is called again so that the new caption shows at once. Example: an action on
    ''' button 3, page 2, while Ctrl is active is redrawn immediately; on any other page it shows
    ''' when that page is next selected.
    ''' </summary>
    Public Sub SetText(ByVal Accion As String, ByVal Texto As String)
        Dim btnBoton As BotonAccion
        Dim i, j As Integer

        For i = 1 To 8
            btnBoton = GetControlByName("btnAccion" & i.ToString)
            For j = 0 To 3
                If btnBoton.Acciones(j) = Accion Then
                    btnBoton.Textos(j) = TextoBoton(Texto, btnBoton.ShortCut(j), True, True)
                    If enmEstado = j Then
                        btnBoton.SetEstado(j)
                    End If
                End If
            Next j
        Next i

    End Sub
#End Region

#Region " Sub ActualizaLayout "
    ''' <summary>
    ''' Public entry point for a new layout, for example after the host resizes the bar. All the
    ''' work is done by PosicionarControles.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim e As New System.EventArgs
        PosicionarControles()
    End Sub
#End Region

#Region " Sub Reinicializar "
    ''' <summary>
    ''' Reloads the bar after the configuration has changed. The handlers are removed first so that
    ''' the AddHandler calls below leave exactly one subscription per button, whether or not Load
    ''' wired them before; removing a handler that is not attached has no effect. The rest mirrors
    ''' Load without its design-time checks.
    ''' </summary>
    Public Sub Reinicializar()
        'Evento del click
        RemoveHandler Me.btnAccion1.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion2.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion3.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion4.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion5.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion6.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion7.Click, AddressOf btnAccion
        RemoveHandler Me.btnAccion8.Click, AddressOf btnAccion
        'Evento del Click derecho
        RemoveHandler Me.btnAccion1.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion2.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion3.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion4.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion5.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion6.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion7.MouseDown, AddressOf ClickDerechoEnBoton
        RemoveHandler Me.btnAccion8.MouseDown, AddressOf ClickDerechoEnBoton


        ' Fonts are reset before the buttons are reloaded. Per-page fonts from the rows are stored
        ' on the buttons by InicializaBotones afterwards.
        WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        ' The cycling button goes back to the Normal-page image, matching the return to Normal
        ' that InicializaBotones performs.
        WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra1")
        btnAccion1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion4.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion5.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion6.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion7.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        btnAccion8.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente

        ' Touch screens get only the cycling button, and other screens get the three modifier
        ' buttons. InicializaBotones may then hide the cycling button when there is no other page
        ' to reach.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            WiCPanelButtonM1.Visible = False
            WiCPanelButtonM2.Visible = False
            WiCPanelButtonM3.Visible = False
            WiCPanelButtonT1.Visible = True
        Else
            WiCPanelButtonM1.Visible = True
            WiCPanelButtonM2.Visible = True
            WiCPanelButtonM3.Visible = True
            WiCPanelButtonT1.Visible = False
        End If

        ' In coloured mode each modifier button gets a fixed configured colour under Style3D.
        ' Otherwise their look and feel is left as it was.
        If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
            With Me.WiCPanelButtonM1
                .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                .LookAndFeel.UseDefaultLookAndFeel = False
                .LookAndFeel.UseWindowsXPTheme = False
                .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonMayusculas
            End With
            With Me.WiCPanelButtonM2
                .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                .LookAndFeel.UseDefaultLookAndFeel = False
                .LookAndFeel.UseWindowsXPTheme = False
                .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonControl
            End With
            With Me.WiCPanelButtonM3
                .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                .LookAndFeel.UseDefaultLookAndFeel = False
                .LookAndFeel.UseWindowsXPTheme = False
                .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonAlt
            End With
            With Me.WiCPanelButtonT1
                .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                .LookAndFeel.UseDefaultLookAndFeel = False
                .LookAndFeel.UseWindowsXPTheme = False
                .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonSiguiente
            End With
        End If
        ' Modifier captions come from translation keys that are independent of the loaded rows.
        WiCPanelButtonM1.Text = CadenaTraducida("BarraAccionesVentas", "Mayusculas", False)
        WiCPanelButtonM2.Text = CadenaTraducida("BarraAccionesVentas", "Control", False)
        WiCPanelButtonM3.Text = CadenaTraducida("BarraAccionesVentas", "Alt", False)
        ' Read again so that a changed bar height is used by the layout at the end of this method.
        intAltoBotonConfiguracion = Parametros.PantallaPrincipal.Acciones.intBarraAltoBoton

        'Evento del click
        AddHandler Me.btnAccion1.Click, AddressOf btnAccion
        AddHandler Me.btnAccion2.Click, AddressOf btnAccion
        AddHandler Me.btnAccion3.Click, AddressOf btnAccion
        AddHandler Me.btnAccion4.Click, AddressOf btnAccion
        AddHandler Me.btnAccion5.Click, AddressOf btnAccion
        AddHandler Me.btnAccion6.Click, AddressOf btnAccion
        AddHandler Me.btnAccion7.Click, AddressOf btnAccion
        AddHandler Me.btnAccion8.Click, AddressOf btnAccion
        'Evento del Click derecho
        AddHandler Me.btnAccion1.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion2.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion3.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion4.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion5.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion6.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion7.MouseDown, AddressOf ClickDerechoEnBoton
        AddHandler Me.btnAccion8.MouseDown, AddressOf ClickDerechoEnBoton

        ' Order matters: the buttons must be loaded before the layout, because PosicionarControles
        ' reads their Visible state and the four row counts set by InicializaBotones.
        InicializaBotones()
        ActualizaLayout()

    End Sub
#End Region

#End Region

#Region " Eventos "
    ''' <summary>
    ''' Sets up the bar once the control has loaded. At run time it applies fonts, visibility,
    ''' colours and captions from the parameters, wires the handlers, loads the pages and lays them
    ''' out. In the designer none of this runs and the button sizes are fixed at 70.
    ''' </summary>
    Private Sub BarraAcciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            WiCPanelButtonM1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            WiCPanelButtonM2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            WiCPanelButtonM3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra1")
            btnAccion1.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion2.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion3.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion4.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion5.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion6.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion7.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
            btnAccion8.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente

            If Parametros.General.Configuracion.blnPantallaTactil Then
                WiCPanelButtonM1.Visible = False
                WiCPanelButtonM2.Visible = False
                WiCPanelButtonM3.Visible = False
                WiCPanelButtonT1.Visible = True
            Else
                WiCPanelButtonM1.Visible = True
                WiCPanelButtonM2.Visible = True
                WiCPanelButtonM3.Visible = True
                WiCPanelButtonT1.Visible = False
            End If

            If Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores Then
                With Me.WiCPanelButtonM1
                    .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    .LookAndFeel.UseDefaultLookAndFeel = False
                    .LookAndFeel.UseWindowsXPTheme = False
                    .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonMayusculas
                End With
                With Me.WiCPanelButtonM2
                    .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    .LookAndFeel.UseDefaultLookAndFeel = False
                    .LookAndFeel.UseWindowsXPTheme = False
                    .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonControl
                End With
                With Me.WiCPanelButtonM3
                    .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    .LookAndFeel.UseDefaultLookAndFeel = False
                    .LookAndFeel.UseWindowsXPTheme = False
                    .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonAlt
                End With
                With Me.WiCPanelButtonT1
                    .LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                    .LookAndFeel.UseDefaultLookAndFeel = False
                    .LookAndFeel.UseWindowsXPTheme = False
                    .Appearance.BackColor = Parametros.PantallaPrincipal.Acciones.clrColorBotonSiguiente
                End With
            End If
            WiCPanelButtonM1.Text = CadenaTraducida("BarraAccionesVentas", "Mayusculas", False)
            WiCPanelButtonM2.Text = CadenaTraducida("BarraAccionesVentas", "Control", False)
            WiCPanelButtonM3.Text = CadenaTraducida("BarraAccionesVentas", "Alt", False)
        End If
        ' Only the configured height is taken at run time; intAltoBoton is overwritten by every
        ' layout anyway.
        If Me.DesignMode Then
            intAltoBoton = 70
            intAltoBotonConfiguracion = 70
        Else
            intAltoBotonConfiguracion = Parametros.PantallaPrincipal.Acciones.intBarraAltoBoton
        End If

        ' Handlers are attached only at run time, so clicks in the designer do nothing.
        ' Reinicializar removes them before adding them again, so calling it after Load keeps a
        ' single subscription.
        If Not Me.DesignMode Then
            'Evento del click
            AddHandler Me.btnAccion1.Click, AddressOf btnAccion
            AddHandler Me.btnAccion2.Click, AddressOf btnAccion
            AddHandler Me.btnAccion3.Click, AddressOf btnAccion
            AddHandler Me.btnAccion4.Click, AddressOf btnAccion
            AddHandler Me.btnAccion5.Click, AddressOf btnAccion
            AddHandler Me.btnAccion6.Click, AddressOf btnAccion
            AddHandler Me.btnAccion7.Click, AddressOf btnAccion
            AddHandler Me.btnAccion8.Click, AddressOf btnAccion
            'Evento del Click derecho
            AddHandler Me.btnAccion1.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion2.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion3.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion4.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion5.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion6.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion7.MouseDown, AddressOf ClickDerechoEnBoton
            AddHandler Me.btnAccion8.MouseDown, AddressOf ClickDerechoEnBoton

            InicializaBotones()
            ActualizaLayout()

        End If

    End Sub

    ''' <summary>
    ''' Handles a click on any of the eight buttons. The sender is stored as Object, so
    ''' Acciones(enmEstado) is late-bound and reads the action for the page on display. The bar's
    ''' Click is raised with the button as sender. A modifier page then lasts for one click: the bar
    ''' returns to Normal unless bEstadoModoDiseño is set. The relayout is skipped when the action
    ''' was ArchivoSalir.
    ''' </summary>
    Private Sub btnAccion(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btnBoton As Object
        btnBoton = DirectCast(sender, BotonAccion)
        Dim e1 As New BarraAccionesVentasEventArgs(btnBoton.Acciones(enmEstado))
        RaiseEvent Click(btnBoton, e1)
        If Not Me.Estado = EnumBarraAccionesVentas.Normal AndAlso Not bEstadoModoDiseño Then
            Estado = EnumBarraAccionesVentas.Normal
            If e1.Accion <> "ArchivoSalir" Then PosicionarControles()
        End If
    End Sub

    ''' <summary>
    ''' Right-clicks count as action clicks only while bEstadoModoDiseño is set. They reuse
    ''' btnAccion, which never reads its e argument, and in that mode the page is not reset
    ''' afterwards.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If bEstadoModoDiseño AndAlso e.Button = System.Windows.Forms.MouseButtons.Right Then btnAccion(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles Shift: a second click on M1 returns to Normal, and a click while Ctrl or Alt is
    ''' active switches straight to Shift. A relayout follows because each page can have a different
    ''' set of visible buttons.
    ''' </summary>
    Private Sub WiCPanelButtonM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiCPanelButtonM1.Click
        If Estado = EnumBarraAccionesVentas.Mayusculas Then
            Estado = EnumBarraAccionesVentas.Normal
        Else
            Estado = EnumBarraAccionesVentas.Mayusculas
        End If
        PosicionarControles()
    End Sub

    ''' <summary>
    ''' Toggles Ctrl in the same way that M1 toggles Shift.
    ''' </summary>
    Private Sub WiCPanelButtonM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiCPanelButtonM2.Click
        If Estado = EnumBarraAccionesVentas.Control Then
            Estado = EnumBarraAccionesVentas.Normal
        Else
            Estado = EnumBarraAccionesVentas.Control
        End If
        PosicionarControles()
    End Sub

    ''' <summary>
    ''' Toggles Alt in the same way that M1 toggles Shift.
    ''' </summary>
    Private Sub WiCPanelButtonM3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiCPanelButtonM3.Click
        If Estado = EnumBarraAccionesVentas.Alt Then
            Estado = EnumBarraAccionesVentas.Normal
        Else
            Estado = EnumBarraAccionesVentas.Alt
        End If
        PosicionarControles()
    End Sub

    ''' <summary>
    ''' Steps through the pages in the order Normal, Mayusculas, Control, Alt and back to Normal,
    ''' skipping any page that loaded no rows. Example: with rows only on Normal and Control, one
    ''' click from Normal passes Mayusculas (0 rows) and stops on Control, and the next click passes
    ''' Alt and lands on Normal. The loop ends only when it reaches a page with a nonzero count.
    ''' </summary>
    Private Sub WiCPanelButtonT1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiCPanelButtonT1.Click
        Dim blnSalir As Boolean
        If Estado = EnumBarraAccionesVentas.Alt Then
            Estado = EnumBarraAccionesVentas.Normal
        Else
            ' Relies on the enum values being consecutive, so that adding 1 moves to the next
            ' page.
            Estado += 1
        End If
        blnSalir = False
        While Not blnSalir
            Select Case Estado
                Case EnumBarraAccionesVentas.Normal
                    If intNumBotonesNormal > 0 Then blnSalir = True
                Case EnumBarraAccionesVentas.Mayusculas
                    If intNumBotonesMayusculas > 0 Then blnSalir = True
                Case EnumBarraAccionesVentas.Control
                    If intNumBotonesControl > 0 Then blnSalir = True
                Case EnumBarraAccionesVentas.Alt
                    If intNumBotonesAlt > 0 Then blnSalir = True
            End Select
            If Not blnSalir Then
                If Estado = EnumBarraAccionesVentas.Alt Then
                    Estado = EnumBarraAccionesVentas.Normal
                Else
                    Estado += 1
                End If
            End If
        End While
        ' Images Barra1 to Barra4 show which page is current, in enum order.
        Select Case Estado
            Case BarraAcciones.EnumBarraAccionesVentas.Normal
                WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra1")
            Case BarraAcciones.EnumBarraAccionesVentas.Mayusculas
                WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra2")
            Case BarraAcciones.EnumBarraAccionesVentas.Control
                WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra3")
            Case BarraAcciones.EnumBarraAccionesVentas.Alt
                WiCPanelButtonT1.ImageButton = resImagenes.GetResource("Barra4")
        End Select
        PosicionarControles()
    End Sub

#End Region

#Region " Posicionamiento de Controles "
    '   Vamos a desglosar la cosa del tema de las posiciones.
    '   La idea es la de estudiar por líneas. 
    '   Vamos a calcular el número de botones (VisiblesEnBarra) que hay para poder calcular los anchos y altos uniformemente.
    Private Function VisiblesEnBarra() As Integer
        ' Counts the slots needed along the bar: every button whose Visible is currently true,
        ' plus one slot for the cycling or modifier button when any other page has rows. Example:
        ' on the Normal page with 5 visible buttons and Ctrl rows loaded, the result is 6.
        Dim Control As Control = Nothing
        Dim i, iCont As Integer
        iCont = 0
        For i = 1 To 8
            Control = GetControlByName("btnAccion" & i.ToString)
            If Control.Visible Then iCont += 1
        Next i
        ' The extra slot depends only on whether another page has rows, not on the current page's
        ' own count.
        Select Case Estado
            Case BarraAcciones.EnumBarraAccionesVentas.Normal
                If intNumBotonesMayusculas > 0 OrElse intNumBotonesControl > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
            Case BarraAcciones.EnumBarraAccionesVentas.Mayusculas
                If intNumBotonesNormal > 0 OrElse intNumBotonesControl > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
            Case BarraAcciones.EnumBarraAccionesVentas.Control
                If intNumBotonesNormal > 0 OrElse intNumBotonesMayusculas > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
            Case BarraAcciones.EnumBarraAccionesVentas.Alt
                If intNumBotonesNormal > 0 OrElse intNumBotonesMayusculas > 0 OrElse intNumBotonesControl > 0 Then iCont += 1
        End Select
        VisiblesEnBarra = iCont
    End Function

    ''' <summary>
    ''' Returns the factor that stretches one row's buttons so that they fill three slot widths. The
    ''' count includes the cycling button on the last touch-screen row (ending at 8) and the
    ''' modifier stack on the first non-touch row (ending at 2). One item gives 3, two give 1.5 and
    ''' three give 1; a row with nothing counted gives 0. Example: slot width 100 with one visible
    ''' button plus the cycling button gives a count of 2, so each takes Int(100 * 1.5) = 150.
    ''' </summary>
    Private Function VisiblesLinea(ByVal iDesde As Integer, ByVal iHasta As Integer) As Double
        Dim Control As Control = Nothing
        Dim i, iCont As Integer
        iCont = 0
        For i = iDesde To iHasta
            Control = GetControlByName("btnAccion" & i.ToString)
            If Control.Visible Then iCont += 1
        Next i
        ' On touch screens the cycling button sits at the end of the last row, so it takes a share
        ' of that row's width when another page has rows.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso iHasta = 8 Then
            Select Case Estado
                Case BarraAcciones.EnumBarraAccionesVentas.Normal
                    If intNumBotonesMayusculas > 0 OrElse intNumBotonesControl > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
                Case BarraAcciones.EnumBarraAccionesVentas.Mayusculas
                    If intNumBotonesNormal > 0 OrElse intNumBotonesControl > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
                Case BarraAcciones.EnumBarraAccionesVentas.Control
                    If intNumBotonesNormal > 0 OrElse intNumBotonesMayusculas > 0 OrElse intNumBotonesAlt > 0 Then iCont += 1
                Case BarraAcciones.EnumBarraAccionesVentas.Alt
                    If intNumBotonesNormal > 0 OrElse intNumBotonesMayusculas > 0 OrElse intNumBotonesControl > 0 Then iCont += 1
            End Select
        End If
        ' Without a touch screen the modifier stack sits at the start of the first row, so it
        ' always takes a share of that row.
        If Parametros.General.Configuracion.blnPantallaTactil = False AndAlso iHasta = 2 Then iCont += 1
        Select Case iCont
            Case 1
                Return 3
            Case 2
                Return 1.5
            Case 3
                Return 1
        End Select
    End Function

    '   Una vez tenemos todos los datos para nuestro posicionamiento vamos a comezar con la disposición de controles.
    '   Para este propósito nos valemos de las propiedades de nuestro control. Vamos a utilizar el número de filas, el ancho y el alto de cada 
    Public Sub PosicionarControles()
        ' Lays out the whole bar. It first finds the slot length from the bar's length and the
        ' number of slots, then positions the modifier stack, the cycling button and the eight
        ' buttons for design time, vertical or horizontal orientation, one row or several, and
        ' touch or not. Finally it sets the bar's thickness. Every page change calls it because
        ' visibility differs between pages.
        Dim Control As Control = Nothing
        Dim i, iCont, iVisibles As Integer
        iCont = 0

        ' With nothing to show the bar collapses to a Height of 0, whatever the orientation, and
        ' no button is moved.
        iVisibles = VisiblesEnBarra()
        If iVisibles = 0 Then
            Me.Height = 0
            Exit Sub
        End If

        ' Without a touch screen slot 0 always holds the modifier stack, even when no other page
        ' has rows, so the buttons share the bar with it.
        If Not Parametros.General.Configuracion.blnPantallaTactil Then
            iVisibles = 1
            ' Example: with 5 visible buttons, iVisibles becomes 6 even if no other page has rows.
            For i = 1 To 8
                If GetControlByName("btnAccion" & i.ToString).Visible Then iVisibles += 1
            Next i
        End If

        Me.SuspendLayout()

        ' With one row the bar's length, less a fixed margin (16 pixels vertically, 14
        ' horizontally), is divided by the number of slots. With several rows each row holds three
        ' slots after a 5-pixel margin. Example: a horizontal bar 614 pixels wide with 6 slots
        ' gives Int(600 / 6) = 100 pixels per slot; Int truncates any fraction.
        If Parametros.PantallaPrincipal.Acciones.blnVertical Then
            If Parametros.PantallaPrincipal.Acciones.intFilas = 1 Then
                intAnchoBoton = Int((Me.Height - 16) / iVisibles)
            Else
                intAnchoBoton = Int((Me.Height - 5) / 3)
            End If
        Else
            If Parametros.PantallaPrincipal.Acciones.intFilas = 1 Then
                intAnchoBoton = Int((Me.Width - 14) / iVisibles)
            Else
                intAnchoBoton = Int((Me.Width - 5) / 3)
            End If
        End If
        ' The thickness is the configured value on every layout, whatever intAltoBoton held
        ' before.
        intAltoBoton = intAltoBotonConfiguracion
        If Parametros.PantallaPrincipal.Acciones.blnVertical Then
            ' Three stacked modifier buttons with two 2-pixel gaps fill one slot. Example:
            ' thickness 64 gives Int(60 / 3) = 20, and 20 + 2 + 20 + 2 + 20 = 64. In vertical mode
            ' the stack runs along the slot length instead.
            intAltoBotonM = Int((intAnchoBoton - 4) / 3)
        Else
            intAltoBotonM = Int((intAltoBoton - 4) / 3)
        End If

        ' In the designer the modifier stack sits in slot 0 and all eight buttons are placed side
        ' by side from slot 1, whether or not they are visible.
        If Me.DesignMode Then
            WiCPanelButtonM1.Left = 0
            WiCPanelButtonM1.Top = 0
            WiCPanelButtonM1.Height = intAltoBotonM
            WiCPanelButtonM1.Width = intAnchoBoton

            WiCPanelButtonM2.Left = 0
            WiCPanelButtonM2.Top = WiCPanelButtonM1.Top + WiCPanelButtonM1.Height + 2
            WiCPanelButtonM2.Height = intAltoBotonM
            WiCPanelButtonM2.Width = intAnchoBoton

            WiCPanelButtonM3.Left = 0
            WiCPanelButtonM3.Top = WiCPanelButtonM2.Top + WiCPanelButtonM2.Height + 2
            WiCPanelButtonM3.Height = intAltoBotonM
            WiCPanelButtonM3.Width = intAnchoBoton

            For i = 1 To 8
                Control = GetControlByName("btnAccion" & i.ToString)
                Control.Height = intAltoBoton
                Control.Width = intAnchoBoton
                ' Left = (2 + width) * i puts button i in slot i; each slot includes a 2-pixel
                ' gap.
                Control.Left = (2 + intAnchoBoton) * i
            Next i
        ElseIf Parametros.PantallaPrincipal.Acciones.blnVertical Then
            ' Vertical with one row on a touch screen: width and height are swapped, so each
            ' button is intAltoBoton - 1 wide and one slot tall. Visible buttons stack downward
            ' from the top, while hidden ones keep their previous Top.
            If Parametros.PantallaPrincipal.Acciones.intFilas = 1 Then 'Una fila
                If Parametros.General.Configuracion.blnPantallaTactil Then
                    For i = 1 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Width = intAltoBoton - 1
                        Control.Height = intAnchoBoton
                        Control.Left = 0
                        If Control.Visible Then
                            iCont += 1
                            ' The first visible button gets Top 0, the next 2 + slot, and so on,
                            ' with no gaps left by hidden buttons.
                            Control.Top = (2 + intAnchoBoton) * (iCont - 1)
                        End If
                    Next i
                    With WiCPanelButtonT1
                        .Width = intAltoBoton
                        .Height = intAnchoBoton
                        .Left = 0
                        ' The cycling button takes the last slot. Example: 4 slots of 100 pixels
                        ' put it at Top (2 + 100) * 3 = 306.
                        .Top = (2 + intAnchoBoton) * (iVisibles - 1)
                    End With
                Else
                    ' Vertical with one row, without a touch screen: the modifier stack fills slot
                    ' 0 at the top, and each of its three parts is one third of the slot length
                    ' minus the gaps.
                    WiCPanelButtonM1.Left = 0
                    WiCPanelButtonM1.Top = 0
                    WiCPanelButtonM1.Height = intAltoBotonM
                    WiCPanelButtonM1.Width = intAltoBoton

                    WiCPanelButtonM2.Left = 0
                    WiCPanelButtonM2.Top = WiCPanelButtonM1.Top + WiCPanelButtonM1.Height + 2
                    WiCPanelButtonM2.Height = intAltoBotonM
                    WiCPanelButtonM2.Width = intAltoBoton

                    WiCPanelButtonM3.Left = 0
                    WiCPanelButtonM3.Top = WiCPanelButtonM2.Top + WiCPanelButtonM2.Height + 2
                    WiCPanelButtonM3.Height = intAltoBotonM
                    WiCPanelButtonM3.Width = intAltoBoton


                    For i = 1 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = intAltoBoton
                        Control.Left = 0
                        If Control.Visible Then
                            iCont += 1
                            ' iCont is already 1 for the first visible button, so the buttons
                            ' start one slot down, below the stack.
                            Control.Top = (2 + intAnchoBoton) * iCont
                        End If
                    Next i

                End If
            Else 'Más de una fila
                ' Vertical with several rows on a touch screen: buttons 1-3, 4-6 and 7-8 form
                ' three groups. Each group shares one Top, and its visible members run left to
                ' right with widths scaled by VisiblesLinea, so each group fills three
                ' thicknesses.
                If Parametros.General.Configuracion.blnPantallaTactil Then
                    iCont = 0
                    For i = 1 To 3
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Width = Int(intAltoBoton * VisiblesLinea(1, 3))
                        Control.Height = intAnchoBoton
                        Control.Top = 0
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                    Next i
                    iCont = 0
                    For i = 4 To 6
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = Int(intAltoBoton * VisiblesLinea(4, 6))
                        ' Each group sits one slot length plus a 2-pixel gap below the previous
                        ' one.
                        Control.Top = Control.Height + 2
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                    Next i
                    iCont = 0
                    For i = 7 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = Int(intAltoBoton * VisiblesLinea(7, 8))
                        Control.Top = 2 * (Control.Height + 2)
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                    Next i
                    With WiCPanelButtonT1
                        ' Control still refers to button 8 after the loop, so the cycling button
                        ' takes the third group's Top.
                        .Top = 2 * (Control.Height + 2)
                        .Height = intAnchoBoton
                        .Width = Int(intAltoBoton * VisiblesLinea(7, 8))
                        ' The cycling button follows the last visible button of the third group;
                        ' its width also counted it as a member of that row.
                        iCont += 1
                        .Left = (2 + .Width) * (iCont - 1)
                    End With

                Else
                    ' Vertical with several rows, without a touch screen: the three modifier
                    ' buttons stack at the left, each scaled by the first group's factor, and the
                    ' first group (buttons 1-2) starts one width to the right of the stack.
                    WiCPanelButtonM1.Left = 0
                    WiCPanelButtonM1.Top = 0
                    WiCPanelButtonM1.Height = Int(intAltoBotonM * VisiblesLinea(1, 2))
                    WiCPanelButtonM1.Width = intAltoBoton

                    WiCPanelButtonM2.Left = 0
                    WiCPanelButtonM2.Top = WiCPanelButtonM1.Top + WiCPanelButtonM1.Height + 2
                    WiCPanelButtonM2.Height = WiCPanelButtonM1.Height
                    WiCPanelButtonM2.Width = intAltoBoton

                    WiCPanelButtonM3.Left = 0
                    WiCPanelButtonM3.Top = WiCPanelButtonM2.Top + WiCPanelButtonM2.Height + 2
                    WiCPanelButtonM3.Height = WiCPanelButtonM1.Height
                    WiCPanelButtonM3.Width = intAltoBoton

                    iCont = 0
                    For i = 1 To 2
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = Int(intAltoBoton * VisiblesLinea(1, 2))
                        Control.Top = 0
                        If Control.Visible Then
                            iCont += 1
                            ' Left uses iCont without subtracting 1, leaving the first position of
                            ' this group to the modifier stack.
                            Control.Left = (2 + Control.Width) * iCont
                        End If
                    Next i
                    iCont = 0
                    For i = 3 To 5
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = Int(intAltoBoton * VisiblesLinea(3, 5))
                        Control.Top = intAnchoBoton + 2
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                    Next i
                    iCont = 0
                    For i = 6 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAnchoBoton
                        Control.Width = Int(intAltoBoton * VisiblesLinea(6, 8))
                        Control.Top = 2 * (intAnchoBoton + 2)
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                    Next i
                End If
            End If
            ' A vertical bar is as wide as its rows combined, plus 10 pixels with three rows.
            ' Example: thickness 60 gives 60 for one row, 120 for two and 190 for three.
            Me.Width = (intAltoBoton * Parametros.PantallaPrincipal.Acciones.intFilas) + IIf(Parametros.PantallaPrincipal.Acciones.intFilas = 3, 10, 0)
        Else 'Horizontal
            ' Horizontal with one row on a touch screen: visible buttons run left to right from 0
            ' without gaps for hidden ones, and the cycling button takes the last slot at (2 +
            ' slot) * (iVisibles - 1).
            If Parametros.PantallaPrincipal.Acciones.intFilas = 1 Then 'Una fila
                If Parametros.General.Configuracion.blnPantallaTactil Then
                    For i = 1 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Width = intAnchoBoton
                        Control.Height = intAltoBoton
                        Control.Top = 0
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + intAnchoBoton) * (iCont - 1)
                        End If
                    Next i
                    With WiCPanelButtonT1
                        ' Control is button 8 after the loop, whose Top was just set to 0, so the
                        ' cycling button lines up with the row.
                        .Top = Control.Top
                        .Width = intAnchoBoton
                        .Height = intAltoBoton
                        .Left = (2 + intAnchoBoton) * (iVisibles - 1)
                    End With
                Else
                    ' Horizontal with one row, without a touch screen: the modifier stack fills
                    ' slot 0, and the visible buttons take slots 1 onward because iCont is 1 at
                    ' the first of them.
                    WiCPanelButtonM1.Left = 0
                    WiCPanelButtonM1.Top = 0
                    WiCPanelButtonM1.Height = intAltoBotonM
                    WiCPanelButtonM1.Width = intAnchoBoton

                    WiCPanelButtonM2.Left = 0
                    WiCPanelButtonM2.Top = WiCPanelButtonM1.Top + WiCPanelButtonM1.Height + 2
                    WiCPanelButtonM2.Height = intAltoBotonM
                    WiCPanelButtonM2.Width = intAnchoBoton

                    WiCPanelButtonM3.Left = 0
                    WiCPanelButtonM3.Top = WiCPanelButtonM2.Top + WiCPanelButtonM2.Height + 2
                    WiCPanelButtonM3.Height = intAltoBotonM
                    WiCPanelButtonM3.Width = intAnchoBoton

                    For i = 1 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAltoBoton
                        Control.Width = intAnchoBoton
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + intAnchoBoton) * iCont
                        End If
                    Next i
                End If
            Else 'Más de una fila
                ' Horizontal with several rows on a touch screen: rows 1-3, 4-6 and 7-8 plus the
                ' cycling button. Rows are spaced by a 5-pixel gap, which matches the 10 pixels
                ' added to the bar's height for three rows. Example: thickness 60 puts the rows at
                ' 0, 65 and 130, ending at 190.
                If Parametros.General.Configuracion.blnPantallaTactil Then
                    iCont = 0
                    For i = 1 To 3
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAltoBoton
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(1, 3))
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                        Control.Top = 0
                    Next i
                    iCont = 0
                    For i = 4 To 6
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(4, 6))
                        Control.Height = intAltoBoton
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                        Control.Top = Control.Height + 5
                    Next i
                    iCont = 0
                    For i = 7 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(7, 8))
                        Control.Height = intAltoBoton
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                        Control.Top = 2 * (Control.Height + 5)
                    Next i
                    ' The cycling button closes the third row after its last visible button, with
                    ' the same scaled width as the buttons in that row.
                    With WiCPanelButtonT1
                        .Top = Control.Top
                        .Width = Int(intAnchoBoton * VisiblesLinea(7, 8))
                        .Height = intAltoBoton
                        iCont += 1
                        .Left = (2 + .Width) * (iCont - 1)
                        Control.Top = 2 * (Control.Height + 5)
                    End With
                Else
                    ' Horizontal with several rows, without a touch screen: the modifier stack
                    ' sits at the left of the first row, as wide as a first-row button scaled by
                    ' VisiblesLinea(1, 2). Buttons 1-2 follow it, and rows 3-5 and 6-8 start at
                    ' the left edge, each spaced by a 2-pixel gap.
                    WiCPanelButtonM1.Left = 0
                    WiCPanelButtonM1.Top = 0
                    WiCPanelButtonM1.Height = intAltoBotonM
                    WiCPanelButtonM1.Width = Int(intAnchoBoton * VisiblesLinea(1, 2))

                    WiCPanelButtonM2.Left = 0
                    WiCPanelButtonM2.Top = WiCPanelButtonM1.Top + WiCPanelButtonM1.Height + 2
                    WiCPanelButtonM2.Height = intAltoBotonM
                    WiCPanelButtonM2.Width = WiCPanelButtonM1.Width

                    WiCPanelButtonM3.Left = 0
                    WiCPanelButtonM3.Top = WiCPanelButtonM2.Top + WiCPanelButtonM2.Height + 2
                    WiCPanelButtonM3.Height = intAltoBotonM
                    WiCPanelButtonM3.Width = WiCPanelButtonM1.Width

                    iCont = 0
                    For i = 1 To 2
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAltoBoton
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(1, 2))
                        If Control.Visible Then
                            iCont += 1
                            ' iCont is 1 for the first visible button, so buttons 1-2 start one
                            ' button width to the right, past the modifier stack.
                            Control.Left = (2 + Control.Width) * (iCont)
                        End If
                        Control.Top = 0
                    Next i
                    iCont = 0
                    For i = 3 To 5
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAltoBoton
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(3, 5))
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                        Control.Top = (Control.Height + 2)
                    Next i
                    iCont = 0
                    For i = 6 To 8
                        Control = GetControlByName("btnAccion" & i.ToString)
                        Control.Height = intAltoBoton
                        Control.Width = Int(intAnchoBoton * VisiblesLinea(6, 8))
                        If Control.Visible Then
                            iCont += 1
                            Control.Left = (2 + Control.Width) * (iCont - 1)
                        End If
                        Control.Top = 2 * (Control.Height + 2)
                    Next i
                End If
            End If
            ' A horizontal bar is as tall as its rows combined, plus 10 pixels with three rows,
            ' matching the vertical case with thickness and length swapped.
            Me.Height = (intAltoBoton * Parametros.PantallaPrincipal.Acciones.intFilas) + IIf(Parametros.PantallaPrincipal.Acciones.intFilas = 3, 10, 0)
        End If
        ' Pairs with SuspendLayout; every path that gets past the empty-bar check ends here, so
        ' layout is always resumed after the moves.
        Me.ResumeLayout()
    End Sub
#End Region

End Class
