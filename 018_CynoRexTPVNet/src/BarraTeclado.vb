' Provides the on-screen key bar of a sales screen: it arranges its panel buttons in one to four
' rows, chooses the background colour and Enter image from the configured appearance name, and
' turns each button press into one Click event. Load attaches ProcesaTecla to every
' WiCPanelButton's Click and ClickDerechoEnBoton to its MouseDown, then applies fonts, macro texts
' and macro visibility from Parametros.PantallaPrincipal.Teclado. Reinicializar applies the same
' settings again later and finishes with ActualizaLayout, which reruns the Resize handler. The
' layout reads the macro buttons' Visible flags, so those flags must be set before layout runs for
' the result to be right.
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Partial Public Class BarraTeclado

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Procedimientos Privados "
    ''' <summary>
    ''' Picks a fixed background colour for the configured appearance name. UCase$ makes the match
    ''' ignore case. A name that matches no Case leaves BackColor as it was.
    ''' </summary>
    Private Sub CargarFondo()
        Select Case UCase$(CynoRex.TPV.Net.Parametros.General.Configuracion.strAspectoPantalla)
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

    ''' <summary>
    ''' Tag rule for every wired button: the first character selects ButtonType, "0" gives 0 and
    ''' anything else gives 1. Mid(sTag, 2) passes the rest of the Tag as ButtonKey. For example,
    ''' Tag "0X" raises Click(0, "X") and Tag "17" raises Click(1, "7"). Each wired button needs a
    ''' Tag of at least one character, because Substring(0, 1) throws on an empty string.
    ''' </summary>
    Private Sub ProcesaTecla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oBoton As TelviZa.Win.Controls.WiCPanelButton
        Dim sTag As String

        oBoton = CType(sender, TelviZa.Win.Controls.WiCPanelButton)
        sTag = oBoton.Tag.ToString
        If sTag.Substring(0, 1) = "0" Then
            ' An exception thrown by a subscriber while it handles a type-0 key is caught and
            ' ignored here. For type-1 keys the exception is not caught and reaches the caller of
            ' this method.
            Try
                RaiseEvent Click(0, Mid(sTag, 2))
            Catch ex As Exception


            End Try

        Else
            RaiseEvent Click(1, Mid(sTag, 2))
        End If
    End Sub

    ''' <summary>
    ''' When the global bEstadoModoDiseño flag is set, a right mouse press on a button raises the
    ''' same Click event that a normal click raises. ProcesaTecla never reads its EventArgs, so
    ''' passing Nothing for it is harmless.
    ''' </summary>
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As MouseEventArgs)
        If bEstadoModoDiseño Then
            If e.Button = MouseButtons.Right Then 'Solo si el evento es clic derecho
                ProcesaTecla(sender, Nothing)
            End If
        End If
    End Sub
#Region "Procedimientos Publicos "
    ''' <summary>
    ''' Lets callers rerun the layout even when the size has not changed, for example after the row
    ''' count or a macro's visibility changes. It does this by calling the Resize handler directly.
    ''' </summary>
    Public Sub ActualizaLayout()
        BarraTeclado_Resize(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Reapplies the font, macro, discount and theme settings after configuration changes. It does
    ''' not add event handlers, so it can be called any number of times without wiring a button
    ''' twice. The type check compares the full type name as text, so only controls whose exact
    ''' runtime type is WiCPanelButton match. pnbBackSpace keeps its own font.
    ''' </summary>
    Public Sub Reinicializar()
        Dim oMiBoton As Control

        For Each oMiBoton In Me.Controls
            If oMiBoton.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                If oMiBoton.Name <> "pnbBackSpace" Then
                    oMiBoton.Font = Parametros.PantallaPrincipal.Teclado.fntBarraFuente
                End If
            End If
        Next
        pnbMacro1.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro1
        pnbMacro2.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro2
        pnbMacro3.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro3
        pnbMacro4.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro4
        pnbMacro1.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro1
        pnbMacro2.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro2
        pnbMacro3.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro3
        pnbMacro4.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro4

        'Boton Descuentos
        pnbDto.Text = Parametros.PantallaPrincipal.Teclado.strTextoBotonDescuento

        ' The appearance name picks one of three Enter images. This uses the same groups as Load,
        ' so a relayout after a theme change gives the same image that Load would give.
        Select Case UCase$(Parametros.General.Configuracion.strAspectoPantalla)
            'SKIN
            Case "ULTRAFLAT", "SKIN MONEY TWINS", "SKIN LIQUID SKY", "SKIN THE ASPHALT WORLD", "AZUL", "AZUL CLARO"
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.Azul.png"), System.Drawing.Image)

            Case "SKIN GLASS OCEANS"
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.Blanco.png"), System.Drawing.Image)
            Case Else
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.png"), System.Drawing.Image)
        End Select
        ' Layout runs last because BarraTeclado_Resize reads the macro Visible flags assigned just
        ' above. If layout ran before those assignments, it would use the old visibility.
        CargarFondo()
        Me.ActualizaLayout()
    End Sub
#End Region


    ''' <summary>
    ''' Leaves the method at once at design time, so the designer never reads runtime configuration
    ''' or attaches handlers.
    ''' </summary>
    Private Sub BarraTeclado_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oc As Control

        If Me.DesignMode Then Exit Sub
        pnbEnter.ImageAutoScale = False

        Select Case UCase$(Parametros.General.Configuracion.strAspectoPantalla)
            'SKIN AZUL
            Case "ULTRAFLAT", "SKIN MONEY TWINS", "SKIN LIQUID SKY", "SKIN THE ASPHALT WORLD", "AZUL", "AZUL CLARO"
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.Azul.png"), System.Drawing.Image)
            Case "SKIN GLASS OCEANS"
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.Blanco.png"), System.Drawing.Image)
            Case Else
                pnbEnter.ImageButton = CType(resImagenes.GetResource("General.Intro.png"), System.Drawing.Image)
        End Select

        ' Shortens a long translated label: if the text has more than 4 characters, the button
        ' shows its first 3 followed by ".". For example, an 8-character text "Devuelto" becomes
        ' "Dev.", while a text of 4 characters or fewer is shown unchanged.
        If CadenaTraducida("frmVentas", "String_Devueltas", False).Length > 4 Then
            pnbMinus.Text = Mid(CadenaTraducida("frmVentas", "String_Devueltas", False), 1, 3) & "."
        Else
            pnbMinus.Text = CadenaTraducida("frmVentas", "String_Devueltas", False)
        End If

        ' This loop is the only place where Click and MouseDown handlers are attached. Any button
        ' created or replaced after Load does not raise the bar's Click event.
        For Each oc In Controls
            If oc.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                If oc.Name <> "pnbBackSpace" Then
                    oc.Font = Parametros.PantallaPrincipal.Teclado.fntBarraFuente
                End If
                AddHandler oc.Click, AddressOf ProcesaTecla
                AddHandler oc.MouseDown, AddressOf ClickDerechoEnBoton
            End If
        Next
        pnbMacro1.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro1
        pnbMacro2.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro2
        pnbMacro3.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro3
        pnbMacro4.Text = Parametros.PantallaPrincipal.Teclado.strTextoMacro4
        pnbMacro1.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro1
        pnbMacro2.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro2
        pnbMacro3.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro3
        pnbMacro4.Visible = Parametros.PantallaPrincipal.Teclado.blnVisibleMacro4

        'Boton Descuentos
        pnbDto.Text = Parametros.PantallaPrincipal.Teclado.strTextoBotonDescuento

        ' Only the background is applied here. Positions come from the Resize handler or from a
        ' later ActualizaLayout call.
        CargarFondo()
    End Sub

    ''' <summary>
    ''' Raised for every button press. ButtonType is 0 or 1, taken from the first character of the
    ''' button's Tag, and ButtonKey is the rest of the Tag.
    ''' </summary>
    Public Event Click(ByVal ButtonType As Integer, ByVal ButtonKey As String)

    ''' <summary>
    ''' Sets the size and position of every button for the configured row count, intFilas.
    ''' Neighbouring buttons are spaced 2 pixels apart, so the button in slot k has Left =
    ''' anchoboton * k + 2 * k. Each case also sets the control's Height from intBarraMaxAltoBoton.
    ''' Changing Height raises Resize again, which computes the same layout because the width has
    ''' not changed. For an intFilas outside 1 to 4, only the BackSpace and Decimal changes below
    ''' take effect.
    ''' </summary>
    Private Sub BarraTeclado_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim anchoboton As Integer
        Dim alto As Integer
        Dim ancho As Integer
        Dim posX As Integer
        Dim posY As Integer

        ' pnbBackSpace and pnbDecimal are hidden and moved to the corner on every layout pass, so
        ' none of the row layouts ever shows them.
        With pnbBackSpace
            .Visible = False
            .Top = 0
            .Left = 0
        End With
        With pnbDecimal
            .Visible = False
            .Left = 0
            .Top = 0
        End With

        Select Case Parametros.PantallaPrincipal.Teclado.intFilas
            ' Single row of up to 20 slots: ten digits, A, X, Minus, Dto and Escape, then the four
            ' macros and Enter. Each hidden macro removes one slot, so the visible buttons widen
            ' to fill the bar.
            Case 1
                ancho = 20
                If Not pnbMacro1.Visible Then ancho -= 1
                If Not pnbMacro2.Visible Then ancho -= 1
                If Not pnbMacro3.Visible Then ancho -= 1
                If Not pnbMacro4.Visible Then ancho -= 1
                ' Integer division drops the remainder, so some pixels can be left unused at the
                ' right. For example, with Width 1025 and all macros visible, ancho is 20 and
                ' anchoboton is 1000 \ 20 = 50, which puts pnbEscape at 50 * 14 + 28 = 728.
                anchoboton = (Me.Width - 25) \ ancho
                alto = Parametros.PantallaPrincipal.Teclado.intBarraMaxAltoBoton
                Me.Height = alto

                With pnb1
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = 0
                End With

                With pnb2
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = 0
                End With

                With pnb3
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = 0
                End With

                With pnb4
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = 0
                End With

                With pnb5
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = 0
                End With

                With pnb6
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 5) + 10
                    .Top = 0
                End With

                With pnb7
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 6) + 12
                    .Top = 0
                End With

                With pnb8
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 7) + 14
                    .Top = 0
                End With

                With pnb9
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 8) + 16
                    .Top = 0
                End With

                With pnb0
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 9) + 18
                    .Top = 0
                End With

                With pnbA
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 10) + 20
                    .Top = 0
                End With

                With pnbX
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 11) + 22
                    .Top = 0
                End With

                With pnbMinus
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 12) + 24
                    .Top = 0
                End With
                With pnbDto
                    .Width = anchoboton
                    .Height = alto
                    .Top = 0
                    .Left = (anchoboton * 13) + 26
                End With

                With pnbEscape
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 14) + 28
                    .Top = 0
                End With

                ' posX holds the last slot index used (Escape's 14) and posY holds the gap pixels
                ' built up so far. Each visible macro, and then Enter, takes the next slot, so
                ' hidden macros leave no gap. For example, if only pnbMacro2 is visible, it goes
                ' at slot 15 (anchoboton * 15 + 30) and Enter at slot 16.
                posX = 14
                posY = 28
                With pnbMacro1
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        posX = posX + 1
                        posY = posY + 2
                        .Left = (anchoboton * posX) + posY
                        .Top = 0
                    End If
                End With

                With pnbMacro2
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        posX = posX + 1
                        posY = posY + 2
                        .Left = (anchoboton * posX) + posY
                    End If
                End With

                With pnbMacro3
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        posX = posX + 1
                        posY = posY + 2
                        .Left = (anchoboton * posX) + posY
                    End If
                End With

                With pnbMacro4
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        posX = posX + 1
                        posY = posY + 2
                        .Left = (anchoboton * posX) + posY
                    End If
                End With

                With pnbEnter
                    .Width = anchoboton
                    .Height = alto
                    .Top = 0
                    posX = posX + 1
                    posY = posY + 2
                    .Left = (anchoboton * posX) + posY
                End With

            ' Two rows. The top row holds 1 to 5, A and Minus, then the macro columns, then Dto.
            ' The bottom row holds 6 to 0, X and Escape, then the macro columns, then Enter. ancho
            ' counts 8 fixed columns plus one or two macro columns, and the Dto and Enter columns
            ' shift right to match.
            Case 2

                If pnbMacro3.Visible Or pnbMacro4.Visible Then
                    ancho = 10
                ElseIf pnbMacro1.Visible Or pnbMacro2.Visible Then
                    ancho = 9
                Else
                    ancho = 8
                End If

                ' The 9 pixels taken off the width before dividing follow the same truncating
                ' division as above. For example, with Width 909 and ancho 10, anchoboton is 90.
                anchoboton = (Me.Width - 9) \ ancho
                alto = Parametros.PantallaPrincipal.Teclado.intBarraMaxAltoBoton
                ' Two button heights plus the 2-pixel gap between the rows.
                Me.Height = (alto * 2) + 2

                With pnb1
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = 0
                End With

                With pnb2
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = 0
                End With

                With pnb3
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = 0
                End With

                With pnb4
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = 0
                End With

                With pnb5
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = 0
                End With

                With pnbA
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 5) + 10
                    .Top = 0
                End With

                With pnbMinus
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 6) + 12
                    .Top = 0
                End With
                ' Macro buttons are only sized and placed while visible. A hidden macro keeps
                ' whatever bounds it had before, which does not matter while it stays hidden.
                With pnbMacro1
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 7) + 14
                        .Top = 0
                    End If
                End With
                ' pnbMacro3 normally sits in column 8, beside pnbMacro1. It moves back to column 7
                ' when pnbMacro1 is hidden, so no empty column is left. Only pnbMacro1 is checked
                ' here, not pnbMacro2.
                With pnbMacro3
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        If pnbMacro1.Visible Then
                            .Left = (anchoboton * 8) + 16
                        Else
                            .Left = (anchoboton * 7) + 14
                        End If

                    End If
                End With
                ' Dto takes the column after the macro columns: column 9 when both macro pairs (1
                ' or 2, and 3 or 4) have a visible member, column 8 when only one pair does, and
                ' column 7 when no macro is visible. For example, with only pnbMacro4 visible,
                ' ancho is 10 and Dto goes in column 8.
                With pnbDto
                    .Width = anchoboton
                    .Height = alto
                    .Top = 0
                    If ((pnbMacro1.Visible OrElse pnbMacro2.Visible) AndAlso (pnbMacro3.Visible OrElse pnbMacro4.Visible)) Then
                        .Left = (anchoboton * 9) + 18
                    ElseIf ((pnbMacro1.Visible OrElse pnbMacro2.Visible) OrElse (pnbMacro3.Visible OrElse pnbMacro4.Visible)) Then
                        .Left = (anchoboton * 8) + 16
                    Else
                        .Left = (anchoboton * 7) + 14
                    End If
                End With
                ' The second row starts at alto + 2, one button height plus the gap below the
                ' first row.
                With pnb6
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = alto + 2
                End With
                With pnb7
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = alto + 2
                End With
                With pnb8
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = alto + 2
                End With
                With pnb9
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = alto + 2
                End With
                With pnb0
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = alto + 2
                End With
                With pnbX
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 5) + 10
                    .Top = alto + 2
                End With
                With pnbEscape
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 6) + 12
                    .Top = alto + 2
                End With
                With pnbMacro2
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 7) + 14
                        .Top = (alto + 2)
                    End If
                End With

                ' Mirrors pnbMacro3 on the bottom row: column 8 when pnbMacro2 is visible,
                ' otherwise column 7.
                With pnbMacro4
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = alto + 2
                        If pnbMacro2.Visible Then
                            .Left = (anchoboton * 8) + 16
                        Else
                            .Left = (anchoboton * 7) + 14
                        End If
                    End If
                End With

                ' Enter follows the same column rule as Dto, so the two sit one above the other at
                ' the right end of the bar.
                With pnbEnter
                    .Width = anchoboton
                    .Height = alto
                    .Top = alto + 2
                    If ((pnbMacro1.Visible OrElse pnbMacro2.Visible) AndAlso (pnbMacro3.Visible OrElse pnbMacro4.Visible)) Then
                        .Left = (anchoboton * 9) + 18
                    ElseIf ((pnbMacro1.Visible OrElse pnbMacro2.Visible) OrElse (pnbMacro3.Visible OrElse pnbMacro4.Visible)) Then
                        .Left = (anchoboton * 8) + 16
                    Else
                        .Left = (anchoboton * 7) + 14
                    End If
                End With

            ' Three rows with a number-pad shape. The top row holds 1, 2, 3, X and Minus, then the
            ' macro columns, then Enter. The middle row holds 4, 5, 6, A and Dto, then the macro
            ' columns. The bottom row holds 7, 8, 9, 0 and Escape. Starting from 6 columns, each
            ' macro pair with a visible member adds one column.
            Case 3
                ancho = 6
                If pnbMacro1.Visible OrElse pnbMacro2.Visible Then ancho += 1
                If pnbMacro3.Visible OrElse pnbMacro4.Visible Then ancho += 1
                ' For example, with Width 609 and pnbMacro1 and pnbMacro3 visible, ancho is 8 and
                ' anchoboton is 600 \ 8 = 75, which puts Enter at 75 * 7 + 14 = 539.
                anchoboton = (Me.Width - 9) \ ancho
                alto = Parametros.PantallaPrincipal.Teclado.intBarraMaxAltoBoton
                ' Three button heights plus two 2-pixel gaps. pnbEnter uses this same height so
                ' that it spans all three rows.
                Me.Height = (alto * 3) + 4

                With pnb1
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = 0
                End With

                With pnb2
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = 0
                End With

                With pnb3
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = 0
                End With
                With pnbX
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = 0
                End With
                With pnbMinus
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = 0
                End With

                With pnbMacro1
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        .Left = (anchoboton * 5) + 10
                    End If
                End With

                ' Unlike the two-row case, pnbMacro3 moves to column 6 when either pnbMacro1 or
                ' pnbMacro2 is visible. This keeps it in line with pnbMacro4 below.
                With pnbMacro3
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = 0
                        If pnbMacro1.Visible OrElse pnbMacro2.Visible Then
                            .Left = (anchoboton * 6) + 12
                        Else
                            .Left = (anchoboton * 5) + 10
                        End If
                    End If
                End With

                ' Enter is the only button taller than one row. Its column is 7 when both macro
                ' pairs have a visible member, 6 when one pair does, and 5 when none does, which
                ' keeps it at the far right.
                With pnbEnter
                    .Width = anchoboton
                    .Height = (alto * 3) + 4
                    .Top = 0
                    If (pnbMacro1.Visible OrElse pnbMacro2.Visible) AndAlso (pnbMacro3.Visible OrElse pnbMacro4.Visible) Then
                        .Left = (anchoboton * 7) + 14
                    ElseIf pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                        .Left = (anchoboton * 6) + 12
                    Else
                        .Left = (anchoboton * 5) + 10
                    End If
                End With

                With pnb4
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = alto + 2
                End With

                With pnb5
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = (alto + 2)
                End With

                With pnb6
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = alto + 2
                End With

                With pnbA
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = (alto + 2)
                End With

                With pnbDto
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = alto + 2
                End With
                With pnbMacro2
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 5) + 10
                        .Top = (alto + 2)
                    End If
                End With

                With pnbMacro4
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Top = (alto + 2)
                        If pnbMacro1.Visible OrElse pnbMacro2.Visible Then
                            .Left = (anchoboton * 6) + 12
                        Else
                            .Left = (anchoboton * 5) + 10
                        End If
                    End If
                End With

                ' The third row starts at two button heights plus two gaps.
                With pnb7
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = (alto * 2) + 4
                End With

                With pnb8
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = (alto * 2) + 4
                End With

                With pnb9
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = (alto * 2) + 4
                End With

                With pnb0
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 3) + 6
                    .Top = (alto * 2) + 4
                End With

                With pnbEscape
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 4) + 8
                    .Top = (alto * 2) + 4
                End With
            ' Four rows like a calculator: 7, 8, 9 and X; 4, 5, 6 and Minus; 1, 2, 3 and A; 0,
            ' Dto, Escape and Enter. Each macro takes column 3 of its own row. The last column
            ' moves from index 3 to index 4 whenever any macro is visible, so ancho is 5 instead
            ' of 4.
            Case 4
                If pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                    ancho = 5
                Else
                    ancho = 4
                End If
                ' Only 5 pixels are taken off the width here. For example, with Width 405 and no
                ' macros, anchoboton is 400 \ 4 = 100, and X, Minus, A and Enter sit at 100 * 3 +
                ' 6 = 306.
                anchoboton = (Me.Width - 5) \ ancho
                alto = Parametros.PantallaPrincipal.Teclado.intBarraMaxAltoBoton
                ' Four button heights plus three 2-pixel gaps.
                Me.Height = (alto * 4) + 6

                With pnb7
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = 0
                End With

                With pnb8
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = 0
                End With

                With pnb9
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = 0
                End With
                With pnbMacro1
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 3) + 6
                        .Top = 0
                    End If
                End With

                ' X is placed at column 3 first, then moved to column 4 if any macro is visible,
                ' so it never overlaps pnbMacro1.
                With pnbX
                    .Width = anchoboton
                    .Height = alto
                    .Top = 0
                    .Left = (anchoboton * 3) + 6
                    If pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                        .Left = (anchoboton * 4) + 8
                    Else
                        .Left = (anchoboton * 3) + 6
                    End If
                End With

                With pnb4
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = alto + 2
                End With

                With pnb5
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = (alto + 2)
                End With

                With pnb6
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = alto + 2
                End With

                With pnbMacro2
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 3) + 6
                        .Top = (alto + 2)
                    End If
                End With

                With pnbMinus
                    .Width = anchoboton
                    .Height = alto
                    .Top = (alto + 2)
                    If pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                        .Left = (anchoboton * 4) + 8
                    Else
                        .Left = (anchoboton * 3) + 6
                    End If
                End With

                With pnb1
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = (alto * 2) + 4
                End With

                With pnb2
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = (alto * 2) + 4
                End With

                With pnb3
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = (alto * 2) + 4
                End With
                With pnbMacro3
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 3) + 6
                        .Top = (alto * 2) + 4
                    End If
                End With
                With pnbA
                    .Width = anchoboton
                    .Height = alto
                    .Top = (alto * 2) + 4
                    If pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                        .Left = (anchoboton * 4) + 8
                    Else
                        .Left = (anchoboton * 3) + 6
                    End If
                End With

                ' The bottom row starts at three button heights plus three gaps, the same value
                ' that makes up the control's height less one button height.
                With pnb0
                    .Width = anchoboton
                    .Height = alto
                    .Left = 0
                    .Top = (alto * 3) + 6
                End With
                With pnbDto
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 1) + 2
                    .Top = (alto * 3) + 6
                End With
                With pnbEscape
                    .Width = anchoboton
                    .Height = alto
                    .Left = (anchoboton * 2) + 4
                    .Top = (alto * 3) + 6
                End With
                With pnbMacro4
                    If .Visible Then
                        .Width = anchoboton
                        .Height = alto
                        .Left = (anchoboton * 3) + 6
                        .Top = (alto * 3) + 6
                    End If

                End With

                ' Enter shares the last column with X, Minus and A, using the same test on whether
                ' any macro is visible.
                With pnbEnter
                    .Width = anchoboton
                    .Height = alto
                    .Top = (alto * 3) + 6
                    .Left = (anchoboton * 3) + 6
                    If pnbMacro1.Visible OrElse pnbMacro2.Visible OrElse pnbMacro3.Visible OrElse pnbMacro4.Visible Then
                        .Left = (anchoboton * 4) + 8
                    Else
                        .Left = (anchoboton * 3) + 6
                    End If
                End With


        End Select

    End Sub
End Class
