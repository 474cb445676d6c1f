' Shows article families from the database as a grid of buttons, pages through them, and reports
' the chosen family to its container through the Click event. Load or Reinicializar builds the
' filtered family table, creates the buttons with InicializaBotones, fills the first page with
' MuestraBotones, then calls ActualizaLayout, which relies on the Resize handler for button sizes.
' MuestraBotones keeps the paging position in intPrimeraFamiliaDisplay between calls, while
' strPKBotonSeleccionado and cMiColor hold the selected family across pages. When paging is
' needed, the first and last buttons become back and forward buttons, marked by sentinel keys.
Option Explicit On

Public Class BarraFamilias
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' These two values go into a button's PrimaryKey in place of a family code, so btnFamilia can
    ''' tell paging buttons from family buttons.
    ''' </summary>
    Const strBotonPaginaAnterior = "~<<~"
    Const strBotonPaginaSiguiente = "~>>~"

#Region "Eventos"

    ''' <summary>
    ''' sSubfamilia is ByRef, so a handler can pass a subfamily name back. btnFamilia then appends
    ''' it to the pressed button's caption in brackets.
    ''' </summary>
    Public Delegate Sub BarraFamiliasEventHandler(ByVal sender As Object, ByVal e As BarraFamiliasEventArgs, ByRef sSubfamilia As String, ByVal cColor As System.Drawing.Color)

    Public Event Click As BarraFamiliasEventHandler

#End Region

#Region "Miembros"

    ''' <summary>
    ''' The column and row counts are replaced with values from Parametros in Load and Reinicializar
    ''' before any button is built. The width and height are recomputed in BarraFamilias_Resize.
    ''' </summary>
    Private intColumnas As Integer = 4
    Private intFilas As Integer = 1
    Private intAnchoBoton As Integer = 70
    Private intAltoBoton As Integer = 70
    Private dttFamilias As DataTable
    ''' <summary>
    ''' The buttons form a flat array in row-major order: the button at column i and row j sits at
    ''' index intColumnas * j + i.
    ''' </summary>
    Private aBotones As BotonFamilia2()
    ''' <summary>
    ''' Holds the family code of the selected button. MuestraBotones compares against it so the
    ''' highlight survives paging.
    ''' </summary>
    Private strPKBotonSeleccionado As String = ""
    ''' <summary>
    ''' Holds the back colour of the selected family. It is updated whenever a selection is made or
    ''' redrawn.
    ''' </summary>
    Private cMiColor As Color
    ''' <summary>
    ''' Holds the index in dttFamilias of the first family after the page being shown. On the last
    ''' page it is one less, so a back step can subtract two page widths.
    ''' </summary>
    Private intPrimeraFamiliaDisplay As Integer = 0

#End Region

#Region "Propiedades"

    Public ReadOnly Property Columnas() As Integer
        Get
            Return intColumnas
        End Get
    End Property

    Public ReadOnly Property Filas() As Integer
        Get
            Return intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return intAltoBoton
        End Get
    End Property

    ''' <summary>
    ''' Setting this changes which family MuestraBotones highlights, but it does not redraw the
    ''' buttons.
    ''' </summary>
    Public Property PKBotonSeleccionado() As String
        Get
            Return strPKBotonSeleccionado
        End Get
        Set(ByVal Value As String)
            strPKBotonSeleccionado = Value
        End Set
    End Property

    Public Property ColorBotonSeleccionado() As System.Drawing.Color
        Get
            Return cMiColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            cMiColor = Value
        End Set
    End Property
#End Region

#Region "Rutinas"

    ''' <summary>
    ''' Creates one BotonFamilia2 per grid cell, places it with a 2-pixel gap, adds it to Controls
    ''' and wires its handlers. The buttons stay empty until MuestraBotones fills them.
    ''' </summary>
    Private Sub InicializaBotones()

        ReDim aBotones(intColumnas * intFilas)

        Dim i, j As Integer

        For j = 0 To intFilas - 1
            For i = 0 To intColumnas - 1

                ' For example, with 4 columns the cell at column 1 of row 2 gets index 4 * 2 + 1 =
                ' 9.
                aBotones(intColumnas * j + i) = New BotonFamilia2

                ' When bar colours are on, each button is taken off the default look and feel so
                ' that its own back colour is drawn.
                If Parametros.PantallaPrincipal.Familias.blnBarraUsarColores Then
                    With aBotones(intColumnas * j + i).LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If

                With aBotones(intColumnas * j + i).Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With

                ' Each left edge is the width of the earlier buttons plus 2 pixels per gap. With
                ' 70-pixel buttons the lefts are 0, 72, 144 and 216.
                aBotones(intColumnas * j + i).Left = 2 * i + i * intAnchoBoton
                aBotones(intColumnas * j + i).Top = 2 * j + j * intAltoBoton
                aBotones(intColumnas * j + i).Name = "btnFamilia" & (j * intColumnas + i).ToString
                aBotones(intColumnas * j + i).Text = "btnFamilia" & (j * intColumnas + i).ToString
                aBotones(intColumnas * j + i).Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                aBotones(intColumnas * j + i).Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuente
                aBotones(intColumnas * j + i).TabStop = False

                Me.Controls.Add(aBotones(intColumnas * j + i))

                ' MouseDown is wired as well so a right click can act as a click in design mode;
                ' see ClickDerechoEnBoton.
                AddHandler aBotones(intColumnas * j + i).Click, AddressOf btnFamilia
                AddHandler aBotones(intColumnas * j + i).MouseDown, AddressOf ClickDerechoEnBoton

            Next
        Next

        CargarFondo()

    End Sub

    ''' <summary>
    ''' Fills the buttons with the next page of families, or with the previous page when Direccion
    ''' is the back key. Any other value, including the forward key, moves forward from
    ''' intPrimeraFamiliaDisplay. Buttons beyond the last family are hidden.
    ''' </summary>
    Private Sub MuestraBotones(ByVal Direccion As String)

        Dim i, j As Integer
        Dim j2 As Integer
        Dim intBotones As Integer
        Dim blnMostrarAnterior As Boolean = True
        Dim blnMostrarSiguiente As Boolean = True
        Dim bytImagen() As Byte
        Dim dttColorFuente As DataTable
        Dim c As Color

        Dim p As System.IO.MemoryStream
        Dim strImagen As String = ""


        j = 0
        i = 0
        j2 = 1

        ' Two cells are kept back for the paging buttons. A 1x4 grid starts with 2 family slots.
        intBotones = intFilas * intColumnas - 2

        ' Going back subtracts two page widths: one for the page now shown and one for the page
        ' before it.
        If Direccion = strBotonPaginaAnterior Then
            intPrimeraFamiliaDisplay = intPrimeraFamiliaDisplay - intBotones * 2

            ' A result of 1 is clamped as well. The first page holds one extra family, so no page
            ' starts at index 1.
            If intPrimeraFamiliaDisplay <= 1 Then
                intPrimeraFamiliaDisplay = 0
            End If
        End If

        ' The first page has no back button. It gains one family slot and starts filling at button
        ' 0 instead of button 1.
        If intPrimeraFamiliaDisplay = 0 Then
            intBotones = intBotones + 1
            blnMostrarAnterior = False
            j2 = 0
        End If

        ' If the rest of the families fit, the forward button is dropped and its cell holds a
        ' family. Worked example with 10 families on a 1x4 grid: pages show 0-2, 3-4, 5-6, then
        ' 7-9, because 7 + 2 >= 9.
        If intPrimeraFamiliaDisplay + intBotones >= dttFamilias.Rows.Count - 1 Then
            blnMostrarSiguiente = False
            intBotones = intBotones + 1
        End If

        ' The loop runs over button indices. The counter i counts families placed on this page.
        For j = j2 To intBotones + j2 - 1
            ' When the families run out, the else branch hides the remaining cells and clears
            ' their keys, so they cannot raise a click for a stale family.
            If i + intPrimeraFamiliaDisplay <= dttFamilias.Rows.Count - 1 Then
                With aBotones(j)
                    .Visible = True

                    If dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("Descripcion") Is DBNull.Value Then
                        .Text = dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("CodigoDeFamilia")
                    Else
                        .Text = dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("Descripcion")
                    End If

                    .PrimaryKey = dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("CodigoDeFamilia")


                    ' Configured colours repeat in a cycle by family index. With 5 colours, the
                    ' family at index 7 takes colour 7 Mod 5 = 2.
                    If Parametros.PantallaPrincipal.Familias.arlBarraListaColores.Count > 0 Then
                        .ColorBoton = CType(Parametros.PantallaPrincipal.Familias.arlBarraListaColores(CInt(i + intPrimeraFamiliaDisplay) Mod CInt(Parametros.PantallaPrincipal.Familias.arlBarraListaColores.Count)), System.Drawing.Color)
                    End If

                    .ColorFuente = ColorTranslator.FromWin32(10)

                    ' The previous page's image is disposed before it is replaced.
                    If Not .ImageButton Is Nothing Then .ImageButton.Dispose()
                    .ImageButton = Nothing

                    If Parametros.PantallaPrincipal.Familias.blnBarraMostrarImagen Then
                        ' Settings below 4 read the image bytes from the Imagen column. Other
                        ' settings load a file named directory & family code & extension.
                        If Parametros.PantallaPrincipal.Familias.intBarraCampoImagen < 4 Then
                            If Not dttFamilias.Rows(i + intPrimeraFamiliaDisplay).IsNull("Imagen") Then
                                bytImagen = dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("Imagen")
                                p = New System.IO.MemoryStream(bytImagen)

                                ' Image data that cannot be decoded is ignored, so the button has
                                ' no image.
                                Try
                                    .ImageButton = New Bitmap(p)
                                Catch ex As Exception
                                End Try
                            End If

                        Else

                            strImagen = Parametros.PantallaPrincipal.Familias.strBarraDirectorioImagenes & dttFamilias.Rows(i + intPrimeraFamiliaDisplay).Item("CodigoDeFamilia") & Parametros.PantallaPrincipal.Familias.strBarraExtensionFicheroImagen
                            If System.IO.File.Exists(strImagen) Then
                                ' The file bitmap is copied and then disposed at once, so GDI+
                                ' does not keep the image file open.
                                Using bmpFichero As New Bitmap(strImagen)
                                    .ImageButton = New Bitmap(bmpFichero)
                                End Using
                            End If
                        End If
                    End If

                    .Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuente

                    ' A matching TpvArticulosConfiguracion row for this family and section can
                    ' override the button colour, font and text colour. Each field that is not
                    ' null replaces the default set just above.
                    dttColorFuente = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Microsoft.VisualBasic.Replace(.PrimaryKey, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Aplicacion.Seccion & "'", False, True)

                    If Not dttColorFuente Is Nothing AndAlso dttColorFuente.Rows.Count > 0 Then
                        If Not dttColorFuente.Rows(0).Item("Color") Is DBNull.Value Then
                            .ColorBoton = System.Drawing.ColorTranslator.FromWin32(CInt(dttColorFuente.Rows(0).Item("Color")))
                        End If

                        If Not dttColorFuente.Rows(0).Item("Fuente") Is DBNull.Value Then
                            .Fuente = Parametros.[Shared].StrFont2Font(dttColorFuente.Rows(0).Item("Fuente"))
                        End If

                        If Not dttColorFuente.Rows(0).Item("ColorFuente") Is DBNull.Value Then
                            .ColorFuente = ColorTranslator.FromWin32(CInt(dttColorFuente.Rows(0).Item("ColorFuente")))
                        End If
                    End If


                    ' The selected family is drawn with the selected font, and its colour is
                    ' recorded again. cMiColor then reflects any override loaded above.
                    If strPKBotonSeleccionado = .PrimaryKey Then
                        .Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuenteSeleccionada
                        cMiColor = .ColorBoton
                    End If
                End With

                i = i + 1

            Else
                With aBotones(j)
                    .Visible = False
                    .PrimaryKey = ""
                    If Not .ImageButton Is Nothing Then .ImageButton.Dispose()
                    .ImageButton = Nothing
                End With
            End If

            ' Every cell touched on this page is flagged for repaint, both filled and hidden ones.
            aBotones(j).Refrescar = True

        Next

        ' Advances the position past this page. With the 1x4 example, the first page moves it from
        ' 0 to 3.
        intPrimeraFamiliaDisplay = intPrimeraFamiliaDisplay + intBotones

        ' The back button takes cell 0. That cell was left out of the loop because j2 started at
        ' 1.
        If blnMostrarAnterior Then
            With aBotones(0)
                .Visible = True
                .Text = "t" 'Paginación para ir al anterior
                .PrimaryKey = strBotonPaginaAnterior

                If Parametros.PantallaPrincipal.Familias.arlBarraListaColores.Count > 0 Then
                    .ColorBoton = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                End If

                .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                .ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                .RefrescarAnterior = True
            End With
        End If

        ' The forward button takes the last cell. That cell was left out because intBotones was
        ' not increased.
        If blnMostrarSiguiente Then
            With aBotones((intFilas * intColumnas) - 1)
                .Visible = True
                .Text = "u"  'Paginación para ir al siguiente
                .PrimaryKey = strBotonPaginaSiguiente

                If Parametros.PantallaPrincipal.Familias.arlBarraListaColores.Count > 0 Then
                    .ColorBoton = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                End If

                .Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
                .ColorFuente = Color.FromKnownColor(KnownColor.ControlText)
                .RefrescarSiguiente = True


            End With
        Else
            ' On the last page the position is left one short. In the example it goes from 10 to
            ' 9, so a back step gives 9 - 4 = 5 and shows the 5-6 page again.
            intPrimeraFamiliaDisplay = intPrimeraFamiliaDisplay - 1
        End If

    End Sub

    ''' <summary>
    ''' Handles a press on any button. A paging key changes the page. A family key moves the
    ''' highlight, restores the previously selected button, raises Click and may add a subfamily to
    ''' the caption. The e argument is not read, so callers may pass Nothing.
    ''' </summary>
    Private Sub btnFamilia(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btnPulsado As BotonFamilia2
        Dim evn As BarraFamiliasEventArgs
        Dim i, j As Integer
        Dim strSubFamilia As String
        Dim dttColorFuente As DataTable


        btnPulsado = CType(sender, BotonFamilia2)
        evn = New BarraFamiliasEventArgs(btnPulsado.PrimaryKey)
        strSubFamilia = ""

        Dim PKBotonSeleccionadoAnterior As String

        PKBotonSeleccionadoAnterior = ""

        ' The previous selection stays unchanged when a paging button is pressed.
        Select Case btnPulsado.PrimaryKey

            Case strBotonPaginaSiguiente

                Call MuestraBotones(strBotonPaginaSiguiente)

                ' In design mode the forward button also raises Click, passing the forward key as
                ' the family.
                If Aplicacion.bEstadoModoDiseño Then
                    RaiseEvent Click(btnPulsado, evn, strSubFamilia, btnPulsado.ColorBoton)
                End If

            Case strBotonPaginaAnterior
                Call MuestraBotones(strBotonPaginaAnterior)

            Case Else

                ' Pressing the family that is already selected leaves PKBotonSeleccionadoAnterior
                ' empty. The restore step below is then skipped.
                If Not strPKBotonSeleccionado = btnPulsado.PrimaryKey Then
                    PKBotonSeleccionadoAnterior = strPKBotonSeleccionado
                    strPKBotonSeleccionado = btnPulsado.PrimaryKey
                    btnPulsado.Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuenteSeleccionada
                    cMiColor = btnPulsado.ColorBoton
                End If

                ' The previous family is restored only if it is on the current page. Its button is
                ' found by key, and its font comes from its configuration row or the bar default.
                If Not PKBotonSeleccionadoAnterior = strBotonPaginaAnterior AndAlso Not PKBotonSeleccionadoAnterior = strBotonPaginaSiguiente AndAlso Not PKBotonSeleccionadoAnterior = "" Then
                    For i = 0 To (intFilas * intColumnas) - 1
                        If PKBotonSeleccionadoAnterior = aBotones(i).PrimaryKey Then
                            dttColorFuente = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Microsoft.VisualBasic.Replace(aBotones(i).PrimaryKey, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Aplicacion.Seccion & "'", False, True)
                            If Not dttColorFuente Is Nothing AndAlso dttColorFuente.Rows.Count > 0 Then
                                If Not dttColorFuente.Rows(0).Item("Fuente") Is DBNull.Value Then
                                    ' The stored font name is combined with the bar font's size
                                    ' and style before being passed to StrFont2Font.
                                    aBotones(i).Fuente = Parametros.[Shared].StrFont2Font(dttColorFuente.Rows(0).Item("Fuente") & ";" & Parametros.PantallaPrincipal.Familias.fntBarraFuente.Size & ";" & Parametros.PantallaPrincipal.Familias.fntBarraFuente.Style.ToString)
                                Else
                                    aBotones(i).Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuente
                                End If
                            Else
                                aBotones(i).Fuente = Parametros.PantallaPrincipal.Familias.fntBarraFuente
                            End If
                            ' This resets the text to the plain description, dropping any
                            ' subfamily suffix added by an earlier click. A null description gives
                            ' the family code.
                            aBotones(i).Text = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN CodigoDeFamilia ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Microsoft.VisualBasic.Replace(aBotones(i).PrimaryKey, "'", "''") & "'", True)
                            Exit For
                        End If
                    Next
                End If

                ' Handlers run here and may set strSubFamilia through the ByRef parameter.
                RaiseEvent Click(btnPulsado, evn, strSubFamilia, btnPulsado.ColorBoton)

                ' The caption is rebuilt from the family description and then given the subfamily
                ' suffix. A later click on another family removes the suffix again.
                If strSubFamilia.Length > 0 Then
                    btnPulsado.Text = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN CodigoDeFamilia ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Microsoft.VisualBasic.Replace(strPKBotonSeleccionado, "'", "''") & "'", True)
                    btnPulsado.Text += " (" & strSubFamilia & ")"
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Right clicks act as clicks only in design mode. Every other mouse press is ignored here, and
    ''' left clicks still arrive through Click.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not Aplicacion.bEstadoModoDiseño OrElse Not e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        Dim evn As System.EventArgs = Nothing
        btnFamilia(sender, evn)
    End Sub

    ''' <summary>
    ''' Picks the bar's back colour from the upper-cased screen appearance name. Names not listed
    ''' leave BackColor unchanged.
    ''' </summary>
    Private Sub CargarFondo()

        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)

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

#Region "Layout"

    ''' <summary>
    ''' Runs the Resize handler first so the button size matches the current width, then moves and
    ''' resizes every cell with the same 2-pixel spacing used in InicializaBotones.
    ''' </summary>
    Public Sub ActualizaLayout()

        BarraFamilias_Resize(Me, New System.EventArgs)

        Dim i, j As Integer

        If Not aBotones Is Nothing Then
            For j = 0 To intFilas - 1
                For i = 0 To intColumnas - 1
                    With aBotones(intColumnas * j + i)
                        .Location = New System.Drawing.Point(2 * i + i * intAnchoBoton, 2 * j + j * intAltoBoton)
                        .Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                        .Dimensiones(intAnchoBoton, intAltoBoton)
                    End With
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns to the first page and simulates a press on button 0. The first page has no back
    ''' button, so button 0 holds the first family.
    ''' </summary>
    Public Sub SeleccionaFamiliaInicial()

        Dim evn As System.EventArgs = New System.EventArgs

        intPrimeraFamiliaDisplay = 0
        MuestraBotones(strBotonPaginaSiguiente)

        btnFamilia(aBotones(0), evn)

    End Sub
#End Region

    ''' <summary>
    ''' Sobreescribimos el proceso de InicializaBotones para acciones de reinicialización
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reinicializar()

        ' This local table shadows the field and holds only the intermediate query results. The
        ' family list used for display goes to Me.dttFamilias further down.
        Dim dttFamilias As DataTable
        Dim intIndex As Integer
        Dim SSQL, SSQLOculta, SSQLSoloFamilias, SSQLSoloOcultar As String
        Dim intIndexSSQL As Integer


        intColumnas = Parametros.PantallaPrincipal.Familias.intBarraColumnas
        intFilas = Parametros.PantallaPrincipal.Familias.intBarraFilas

        ' Handlers are removed before the buttons are disposed. The grid size read above is then
        ' used to build the new set.
        For Each b As BotonFamilia2 In Me.Controls
            RemoveHandler b.Click, AddressOf btnFamilia
            RemoveHandler b.MouseDown, AddressOf ClickDerechoEnBoton
        Next

        Dim blnHasToRepeat As Boolean = True

        ' Each backward pass removes every control whose type name matches BotonFamilia2. Counting
        ' down keeps RemoveAt from skipping controls, and the loop ends after a pass that removes
        ' nothing.
        While blnHasToRepeat

            blnHasToRepeat = False

            For intIndexSSQL = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls(intIndexSSQL).GetType().ToString().ToUpper() = "CYNOREX.TPV.NET.BOTONFAMILIA2" Then
                    blnHasToRepeat = True
                    Dim ctlBoton As Control = Me.Controls(intIndexSSQL)
                    Me.Controls.RemoveAt(intIndexSSQL)
                    ctlBoton.Dispose()
                End If

            Next

        End While

        dttFamilias = New DataTable
        SSQLOculta = ""
        SSQLSoloFamilias = ""

        ' Builds a quoted, comma-separated list of the families that have articles passing the
        ' shared article filter.
        SSQL = "SELECT Familia FROM Articulos  " & Helpers.DAL.Rutinas.ObtenerWHEREArticulos() & " GROUP BY Familia"
        ' When the shop reads articles online, the web service is tried first. If it throws, the
        ' local database is used instead.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineArticulos") Then
            Try
                dttFamilias = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, SSQL).Tables(0).Copy()
            Catch ex As Exception
                dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)
            End Try
        Else
            dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)
        End If
        For intIndexSSQL = 0 To dttFamilias.Rows.Count - 1
            SSQLSoloFamilias += IIf(SSQLSoloFamilias.Length > 0, ",", "") & "'" & Microsoft.VisualBasic.Replace(dttFamilias.Rows(intIndexSSQL).Item("Familia").ToString, "'", "''") & "'"
        Next


        ' Families marked Ocultar for this section are collected. They are joined later with the
        ' two configured hide lists.
        SSQL = "SELECT CodigoDeArticulo FROM TpvArticulosConfiguracion WHERE SeccionId='" & Aplicacion.Seccion & "' AND EsFamilia=1 AND Ocultar=1"
        dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)

        For intIndexSSQL = 0 To dttFamilias.Rows.Count - 1
            SSQLOculta += IIf(SSQLOculta.Length > 0, ",", "") & "'" & Microsoft.VisualBasic.Replace(dttFamilias.Rows(intIndexSSQL).Item("CodigoDeArticulo").ToString, "'", "''") & "'"
        Next


        ' A null PosicionBarra becomes 9999, so families without a set position sort after all
        ' positioned ones.
        SSQL = "SELECT CodigoDeFamilia, FamiliasDeArticulos.Descripcion,Imagen,CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra "
        SSQL += " FROM FamiliasDeArticulos LEFT OUTER JOIN  TpvArticulosConfiguracion "
        SSQL += " ON FamiliasDeArticulos.CodigoDeFamilia = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 1"
        SSQL += " AND TpvArticulosConfiguracion.SeccionId ='" & Aplicacion.Seccion & "'"
        ' Families with a FechaBaja are kept only while that date is later than today. The date is
        ' written as dd/MM/yyyy, which matches CONVERT style 103.
        SSQL += " WHERE (FechaBaja is NULL Or FechaBaja>CONVERT(Datetime,'" & Now.Date.ToString("dd/MM/yyyy") & "',103))"
        ' The two configured hide lists are joined into the NOT IN clause as given, without the
        ' quoting applied to the lists built from queries.
        SSQLSoloOcultar = Parametros.PantallaPrincipal.Familias.strFamiliasOcultar
        If Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado.Length > 0 Then
            SSQLSoloOcultar += IIf(SSQLSoloOcultar.Length > 0, ",", "") & Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado
        End If

        If SSQLOculta.Length > 0 Then
            SSQLSoloOcultar += IIf(SSQLSoloOcultar.Length > 0, ",", "") & SSQLOculta
        End If

        If SSQLSoloOcultar.Length > 0 Then
            SSQL = SSQL & " AND CodigoDeFamilia NOT IN ( " & SSQLSoloOcultar & ")"
        End If


        If SSQLSoloFamilias.Length > 0 Then
            SSQL += " AND CodigoDeFamilia  IN ( " & SSQLSoloFamilias & ")"
        End If

        ' The secondary sort is by description or by code, depending on settings.
        If Parametros.PantallaPrincipal.Familias.blnOrdenarPorDescripcion Then
            SSQL += " ORDER BY PosicionBarra,FamiliasDeArticulos.Descripcion"
        Else
            SSQL += " ORDER BY PosicionBarra,CodigoDeFamilia"
        End If
        ' The position counter is reset and the buttons rebuilt before MuestraBotones, because it
        ' reads both aBotones and this table.
        Me.dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)

        ' Aseguramos que el contador es cero
        intPrimeraFamiliaDisplay = 0

        InicializaBotones()

        MuestraBotones(strBotonPaginaSiguiente)

        ActualizaLayout()
    End Sub

#End Region


#Region "Eventos Controles"

    ''' <summary>
    ''' Does the same load as Reinicializar on first display. It is skipped in the designer, and any
    ''' error is caught and shown only when error messages are enabled.
    ''' </summary>
    Private Sub BarraFamilias_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.DesignMode Then
            Exit Sub
        End If

        Dim dttFamilias As DataTable
        Dim intIndex As Integer
        Dim SSQL, SSQLOculta, SSQLSoloFamilias, SSQLSoloOcultar As String
        Dim intIndexSSQL As Integer

        SSQLOculta = ""
        SSQLSoloFamilias = ""
        dttFamilias = New DataTable
        SSQL = ""
        SSQLSoloOcultar = ""

        ' This message appears only when error messages are enabled in settings.
        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Cargando barra familias")
        End If

        Try
            SSQL = "SELECT Familia FROM Articulos  " & Helpers.DAL.Rutinas.ObtenerWHEREArticulos() & " GROUP BY Familia"
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineArticulos") Then
                Try
                    dttFamilias = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, SSQL).Tables(0).Copy()
                Catch ex As Exception
                    dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)
                End Try
            Else
                dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)
            End If
            For intIndexSSQL = 0 To dttFamilias.Rows.Count - 1
                SSQLSoloFamilias += IIf(SSQLSoloFamilias.Length > 0, ",", "") & "'" & Microsoft.VisualBasic.Replace(dttFamilias.Rows(intIndexSSQL).Item("Familia").ToString, "'", "''") & "'"
            Next


            SSQL = "SELECT CodigoDeArticulo FROM TpvArticulosConfiguracion WHERE SeccionId='" & Aplicacion.Seccion & "' AND EsFamilia=1 AND Ocultar=1"
            dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)

            For intIndexSSQL = 0 To dttFamilias.Rows.Count - 1
                SSQLOculta += IIf(SSQLOculta.Length > 0, ",", "") & "'" & Microsoft.VisualBasic.Replace(dttFamilias.Rows(intIndexSSQL).Item("CodigoDeArticulo").ToString, "'", "''") & "'"
            Next


            ' The grid size is set before InicializaBotones below, which sizes the array from it.
            intColumnas = Parametros.PantallaPrincipal.Familias.intBarraColumnas
            intFilas = Parametros.PantallaPrincipal.Familias.intBarraFilas

            SSQL = "SELECT CodigoDeFamilia, FamiliasDeArticulos.Descripcion,Imagen,CASE WHEN TpvArticulosConfiguracion.PosicionBarra IS NULL THEN 9999 ELSE TpvArticulosConfiguracion.PosicionBarra END AS PosicionBarra "
            SSQL += " FROM FamiliasDeArticulos LEFT OUTER JOIN  TpvArticulosConfiguracion "
            SSQL += " ON FamiliasDeArticulos.CodigoDeFamilia = TpvArticulosConfiguracion.CodigoDeArticulo AND  TpvArticulosConfiguracion.EsFamilia = 1"
            SSQL += " AND TpvArticulosConfiguracion.SeccionId ='" & Aplicacion.Seccion & "'"
            SSQL += " WHERE (FechaBaja is NULL Or FechaBaja>CONVERT(Datetime,'" & Now.Date.ToString("dd/MM/yyyy") & "',103))"
            SSQLSoloOcultar = Parametros.PantallaPrincipal.Familias.strFamiliasOcultar
            If Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado.Length > 0 Then
                SSQLSoloOcultar += IIf(SSQLSoloOcultar.Length > 0, ",", "") & Parametros.PantallaPrincipal.Familias.strFamiliasOcultarEnListado
            End If

            If SSQLOculta.Length > 0 Then
                SSQLSoloOcultar += IIf(SSQLSoloOcultar.Length > 0, ",", "") & SSQLOculta
            End If

            If SSQLSoloOcultar.Length > 0 Then
                SSQL = SSQL & " AND CodigoDeFamilia NOT IN ( " & SSQLSoloOcultar & ")"
            End If


            If SSQLSoloFamilias.Length > 0 Then
                SSQL += " AND CodigoDeFamilia  IN ( " & SSQLSoloFamilias & ")"
            End If


            If Parametros.PantallaPrincipal.Familias.blnOrdenarPorDescripcion Then
                SSQL += " ORDER BY PosicionBarra,FamiliasDeArticulos.Descripcion"
            Else
                SSQL += " ORDER BY PosicionBarra,CodigoDeFamilia"
            End If
            Me.dttFamilias = VGSQL.ExecuteSQL2DT(SSQL, False, True)

            InicializaBotones()
            MuestraBotones(strBotonPaginaSiguiente)
            ActualizaLayout()
        Catch ex As Exception
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Error cargando familias, ssql: " & SSQL & " Error: " & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the button width and height from the control size, then fits the control height to
    ''' whole rows. This handler also runs directly from ActualizaLayout.
    ''' </summary>
    Private Sub BarraFamilias_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' This guard stops a division by zero when no columns are configured.
        If Me.Columnas <= 0 Then
            Exit Sub
        End If

        ' Splits the width between the columns, leaving 2 pixels per gap. A width of 296 with 4
        ' columns gives (296 - 6) \ 4 = 72.
        intAnchoBoton = (Me.Width - 2 * (Me.Columnas - 1)) \ Me.Columnas

        ' Buttons are square by default. Outside the designer their height is capped by
        ' intBarraMaxAltoBoton.
        If Not Me.DesignMode Then
            intAltoBoton = intAnchoBoton
            intAltoBoton = Math.Min(Parametros.PantallaPrincipal.Familias.intBarraMaxAltoBoton, intAltoBoton)
        Else
            intAltoBoton = intAnchoBoton
            intAltoBoton = intAltoBoton
        End If

        ' With automatic fitting, the height comes from the control height divided among the rows
        ' instead, so buttons need not be square.
        If Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
            intAltoBoton = (Me.Height - 2 * (Me.Filas - 1)) \ Me.Filas
        End If

        ' The control shrinks or grows to exactly fill its rows. With automatic fitting, a second
        ' Resize from this change gives the same height, so the sizes settle.
        Me.Height = intAltoBoton * Filas + 2 * (intFilas - 1)

    End Sub


#End Region

End Class
