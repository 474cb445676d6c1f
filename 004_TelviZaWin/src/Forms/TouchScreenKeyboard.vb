' Implements an on-screen keyboard form that types into its own text box by sending keystrokes
' with SendKeys. At load, each WiCPanelButton placed directly on the form is wired to
' ProcesaTecla. That handler reads the button's Tag either as a per-state character map or as a
' two-letter command code. The shared field enmEstadoTeclado selects the active state: mode keys
' change it, blnEstadoTemporal makes shift, accent and symbol modes last for one keystroke, and
' Pegatinas relabels the keys to match. The resize handler recomputes the key grid from the form
' size, and callers read Buffer after the dialog closes.
Imports TelviZa.Win.Forms.TouchScreenKeyboard
Imports TelviZa.Win.Controls
Imports TelviZa.Win.Forms

Namespace Forms
    Public Class TouchScreenKeyboard

#Region "Attributes & Others objects"
        ''' <summary>
        ''' Public so a caller can start the keyboard in upper case before showing it. Its integer
        ''' value, 1 to 5, is also the index into each character key's Tag.
        ''' </summary>
        Public enmEstadoTeclado As TouchScreenKeyboardEstados = TouchScreenKeyboardEstados.Minusculas
        ''' <summary>
        ''' True while a one-shot mode (shift, accents or symbols) is active. The next character key
        ''' clears it and returns the state to the lock state shown by pbMAY.
        ''' </summary>
        Private blnEstadoTemporal As Boolean = False
        ''' <summary>
        ''' Applied to the text box only in the Load handler, so PasswordChar must be set before the
        ''' form is shown.
        ''' </summary>
        Private strPasswordChar As String = ""

#End Region

        Public Sub New()
            MyBase.New()

            'Llamada necesaria para el Diseñador de Windows Forms.
            InitializeComponent()

            Me.Text = "Teclado "
        End Sub

        ''' <summary>
        ''' Prefills the text box so the keyboard edits existing text, and Buffer later returns the
        ''' edited result.
        ''' </summary>
        Public Sub New(ByVal Buffer As String)
            Me.New()
            txtBuffer.Text = Buffer
        End Sub

        Private Sub TouchScreenKeyboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            txtBuffer.Properties.PasswordChar = CChar(strPasswordChar)

            ' Only direct children of the form are scanned, and the type is matched by its full
            ' name, so a key placed inside a container gets no click handler.
            For Each ctl As Control In Me.Controls
                If ctl.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then AddHandler ctl.Click, AddressOf ProcesaTecla
            Next

            ' Only an upper-case start is relabelled here. Any other starting state keeps the
            ' captions set in the designer.
            If enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas Then
                pbMAY.Text = "min"
                Pegatinas()
            End If

            Me.TopMost = True
        End Sub

        ''' <summary>
        ''' On a modally shown form, setting DialogResult closes it with that result, which is how
        ''' the caller tells accept from cancel.
        ''' </summary>
        Private Sub TouchScreenKeyboard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            Select Case e.KeyCode
                Case Keys.Enter
                    Me.DialogResult = DialogResult.OK
                    e.Handled = True
                Case Keys.Escape
                    Me.DialogResult = DialogResult.Cancel
                    e.Handled = True
            End Select
        End Sub

        ''' <summary>
        ''' Detaches the handlers attached in Load, using the same type-name test.
        ''' </summary>
        Private Sub TouchScreenKeyboard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

            For Each ctl As Control In Me.Controls
                If Not ctl Is Nothing AndAlso ctl.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then RemoveHandler ctl.Click, AddressOf ProcesaTecla
            Next

        End Sub

        Public ReadOnly Property Buffer() As String
            Get
                ' Holds the typed text, including any text passed to the constructor, and is read
                ' by the caller once the form has closed.
                Buffer = txtBuffer.Text
            End Get
        End Property

        Public Property PasswordChar() As String
            Get
                Return strPasswordChar
            End Get
            Set(ByVal Value As String)
                strPasswordChar = Value
            End Set
        End Property

        ''' <summary>
        ''' Values start at 1 because each one doubles as a character index into a key's Tag, where
        ''' index 0 holds the "0" marker.
        ''' </summary>
        Public Enum TouchScreenKeyboardEstados As Integer
            Minusculas = 1
            Mayusculas = 2
            Simbolos = 3
            AcentosMayusculas = 4
            AcentosMinusculas = 5
        End Enum

        Private Sub ProcesaTecla(ByVal sender As Object, ByVal e As System.EventArgs)

            ' Only WiCPanelButton controls are wired to this handler, so the implicit conversion
            ' of sender holds.
            Dim WP As WiCPanelButton = sender
            Dim Tag As String = WP.Tag

            ' A Tag is either "0" followed by one character per state, or a non-"0" first
            ' character followed by a two-letter command. For a tag like "0eE3Éé", Minusculas (1)
            ' gives "e", Simbolos (3) gives "3" and AcentosMinusculas (5) gives "é".
            If Tag.Substring(0, 1) = "0" Then

                ' If the Tag has no character at the current index, Substring throws and the key
                ' sends nothing. The one-shot reset below still runs.
                Try
                    ' SendKeys treats + ^ % ~ ( ) { } [ ] as special, so these characters are
                    ' wrapped in braces to be typed literally. For example, "+" is sent as "{+}".
                    If Tag.Substring(enmEstadoTeclado, 1) = "+" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "}" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "{" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "(" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = ")" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "%" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "[" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "]" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "^" OrElse _
                       Tag.Substring(enmEstadoTeclado, 1) = "~" Then
                        SendKeys.Send("{" & Tag.Substring(enmEstadoTeclado, 1) & "}")
                    Else
                        SendKeys.Send(Tag.Substring(enmEstadoTeclado, 1))
                    End If
                Catch ex As Exception

                End Try

                ' A one-shot mode ends after one character. pbMAY reading "MAY" means the lock is
                ' off, so the state returns to Minusculas; otherwise it returns to Mayusculas.
                If blnEstadoTemporal = True Then
                    blnEstadoTemporal = False
                    If pbMAY.Text = "MAY" Then enmEstadoTeclado = TouchScreenKeyboardEstados.Minusculas Else enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas
                    Pegatinas()
                End If

            Else

                ' Characters 1 and 2 hold the command. For example, a tag whose second and third
                ' characters are "sh" selects shift.
                Select Case Tag.Substring(1, 2)
                    ' Caps lock: the caption doubles as the lock state, reading "MAY" while lower
                    ' case and "min" while upper case. The one-shot resets read pbMAY's caption
                    ' back to decide which state to restore.
                    Case "ma"
                        If WP.Text = "MAY" Then
                            enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas
                            WP.Text = "min"
                        Else
                            enmEstadoTeclado = TouchScreenKeyboardEstados.Minusculas
                            WP.Text = "MAY"
                        End If
                        Pegatinas()

                    ' Shift flips case in the plain and accented states and is ignored in symbols
                    ' mode. For example, Minusculas becomes Mayusculas for one key, then the reset
                    ' restores the lock state.
                    Case "sh"
                        If enmEstadoTeclado <> TouchScreenKeyboardEstados.Simbolos Then
                            blnEstadoTemporal = True
                            Select Case enmEstadoTeclado
                                Case TouchScreenKeyboardEstados.Minusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas
                                Case TouchScreenKeyboardEstados.AcentosMayusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.AcentosMinusculas
                                Case TouchScreenKeyboardEstados.AcentosMinusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.AcentosMayusculas
                                Case TouchScreenKeyboardEstados.Mayusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.Minusculas
                            End Select
                            Pegatinas()
                        End If

                    ' Toggles between plain and accented letters while keeping the case; for
                    ' example, Mayusculas becomes AcentosMayusculas for one key. Pressing it in an
                    ' accented state returns to plain letters but still sets blnEstadoTemporal, so
                    ' the next character triggers the reset.
                    Case "au"
                        If enmEstadoTeclado <> TouchScreenKeyboardEstados.Simbolos Then
                            blnEstadoTemporal = True
                            Select Case enmEstadoTeclado
                                Case TouchScreenKeyboardEstados.Minusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.AcentosMinusculas
                                Case TouchScreenKeyboardEstados.AcentosMayusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas
                                Case TouchScreenKeyboardEstados.AcentosMinusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.Minusculas
                                Case TouchScreenKeyboardEstados.Mayusculas : enmEstadoTeclado = TouchScreenKeyboardEstados.AcentosMayusculas
                            End Select
                            Pegatinas()
                        End If

                    ' Entering symbols is one-shot. Pressing the key again while in symbols leaves
                    ' at once, clears the one-shot flag and restores the lock state.
                    Case "ae"
                        If enmEstadoTeclado <> TouchScreenKeyboardEstados.Simbolos Then
                            blnEstadoTemporal = True
                            enmEstadoTeclado = TouchScreenKeyboardEstados.Simbolos
                        Else
                            blnEstadoTemporal = False
                            If pbMAY.Text = "MAY" Then enmEstadoTeclado = TouchScreenKeyboardEstados.Minusculas Else enmEstadoTeclado = TouchScreenKeyboardEstados.Mayusculas
                        End If

                        Pegatinas()

                    ' Editing keys go to the focused control as SendKeys brace codes.
                    Case "es" : SendKeys.Send("{ESC}")
                    Case "dl" : SendKeys.Send("{DEL}")
                    Case "in" : SendKeys.Send("{HOME}")
                    Case "fi" : SendKeys.Send("{END}")
                    Case "bs" : SendKeys.Send("{BS}")
                    Case "iz" : SendKeys.Send("{LEFT}")
                    Case "de" : SendKeys.Send("{RIGHT}")
                    Case "en" : SendKeys.Send("{ENTER}")
                End Select

            End If

        End Sub

        ''' <summary>
        ''' Relabels each control whose Tag starts with "0" with its character for the current
        ''' state. It must run after every state change, or the captions stop matching what
        ''' ProcesaTecla sends.
        ''' </summary>
        Private Sub Pegatinas()
            For Each ctl As Control In Me.Controls
                If ctl.Tag Like "0*" Then
                    Try
                        Dim valor As String = "" & CStr(ctl.Tag).Substring(enmEstadoTeclado, 1)
                        ' In Windows Forms captions a single ampersand marks a mnemonic, so it is
                        ' doubled to show a literal "&".
                        If valor = "&" Then valor = "&&"

                        ctl.Text = valor
                    Catch ex As Exception
                        ' A Tag too short for the current state leaves the key blank.
                        ctl.Text = ""
                    End Try
                End If

            Next
        End Sub

        Private Sub TouchScreenKeyboard_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Dim MarginLeft, MarginRight As Integer
            Dim lngAnchoTecla, lngAltoTecla, lngMargenEntreTeclas As Integer

            MarginLeft = 5
            MarginRight = 25
            lngMargenEntreTeclas = 5
            ' Twelve key widths and eleven gaps fit between the margins. For a width of 800, (800
            ' - 5 - 25 - 55) / 12 = 59.58, truncated to 59.
            lngAnchoTecla = Int((Me.Width - MarginLeft - MarginRight - 11 * lngMargenEntreTeclas) / 12)
            ' Height less 30 and four gaps is split six ways. For a height of 350, (350 - 30 - 20)
            ' / 6 = 50.
            lngAltoTecla = Int((Me.Height - 30 - 4 * lngMargenEntreTeclas) / 6)

            txtBuffer.Left = MarginLeft
            txtBuffer.Width = Me.Width - txtBuffer.Left - MarginRight
            txtBuffer.Top = 8


            Dim ctl As Control
            For Each ctl In Me.Controls
                If ctl.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                    Select Case ctl.Name

                        Case "pbEsc"
                            ' Wide keys scale the base width by a fixed factor. Esc is about 1.56
                            ' keys, so a base of 59 gives Int(59 + 32.78) = 91.
                            pbEsc.Width = Int(lngAnchoTecla + (lngAnchoTecla / 100 * 55.555))
                            ctl.Height = lngAltoTecla

                        Case "pbMAY"
                            pbMAY.Width = Int(lngAnchoTecla + (lngAnchoTecla / 100 * 33.333))
                            ctl.Height = lngAltoTecla

                        Case "pbShift"
                            pbShift.Width = Int(lngAnchoTecla + (lngAnchoTecla / 100 * 77.777))
                            ctl.Height = lngAltoTecla

                        Case "pbBackspace"
                            pbBackspace.Width = Int(lngAnchoTecla + (lngAnchoTecla / 100 * 66.666))
                            ctl.Height = lngAltoTecla

                        Case "pbEspacio"
                            ' The space bar is eight base widths, 472 for a 59 key.
                            pbEspacio.Width = Int(lngAnchoTecla + (lngAnchoTecla / 100 * 700))
                            ctl.Height = lngAltoTecla

                        Case "pbEnter"
                            ' Enter spans two rows plus the gap between them, e.g. 2 * 50 + 5 =
                            ' 105. It takes the q row's top and sits after pbny, so it also covers
                            ' the next row.
                            pbEnter.Height = (lngAltoTecla * 2) + lngMargenEntreTeclas
                            ctl.Width = lngAnchoTecla

                        Case Else
                            ctl.Width = lngAnchoTecla
                            ctl.Height = lngAltoTecla

                    End Select

                End If
            Next

            ' Each row chains left to right, with every key starting one gap after the previous
            ' key's right edge. The widths set in the loop above must therefore already be in
            ' place.
            pbEsc.Left = MarginLeft
            pb1.Left = pbEsc.Left + pbEsc.Width + lngMargenEntreTeclas
            pb2.Left = pb1.Left + pb1.Width + lngMargenEntreTeclas
            pb3.Left = pb2.Left + pb2.Width + lngMargenEntreTeclas
            pb4.Left = pb3.Left + pb3.Width + lngMargenEntreTeclas
            pb5.Left = pb4.Left + pb4.Width + lngMargenEntreTeclas
            pb6.Left = pb5.Left + pb5.Width + lngMargenEntreTeclas
            pb7.Left = pb6.Left + pb6.Width + lngMargenEntreTeclas
            pb8.Left = pb7.Left + pb7.Width + lngMargenEntreTeclas
            pb9.Left = pb8.Left + pb8.Width + lngMargenEntreTeclas
            pb0.Left = pb9.Left + pb9.Width + lngMargenEntreTeclas

            pbEsc.Top = 45
            pb1.Top = pbEsc.Top
            pb2.Top = pbEsc.Top
            pb3.Top = pbEsc.Top
            pb4.Top = pbEsc.Top
            pb5.Top = pbEsc.Top
            pb6.Top = pbEsc.Top
            pb7.Top = pbEsc.Top
            pb8.Top = pbEsc.Top
            pb9.Top = pbEsc.Top
            pb0.Top = pbEsc.Top

            ' The second row is indented to two thirds of the Esc key's right edge. With Esc at 5
            ' and 91 wide, Int(96 * 0.666666) = 63.
            pbq.Left = Int((pbEsc.Left + pbEsc.Width) / 100 * 66.6666)
            pbw.Left = pbq.Left + pbq.Width + lngMargenEntreTeclas
            pbe.Left = pbw.Left + pbw.Width + lngMargenEntreTeclas
            pbr.Left = pbe.Left + pbe.Width + lngMargenEntreTeclas
            pbt.Left = pbr.Left + pbr.Width + lngMargenEntreTeclas
            pby.Left = pbt.Left + pbt.Width + lngMargenEntreTeclas
            pbu.Left = pby.Left + pby.Width + lngMargenEntreTeclas
            pbi.Left = pbu.Left + pbu.Width + lngMargenEntreTeclas
            pbo.Left = pbi.Left + pbi.Width + lngMargenEntreTeclas
            pbp.Left = pbo.Left + pbo.Width + lngMargenEntreTeclas

            ' Each row sits one key height plus one gap below the previous one, starting at 45.
            ' With a key height of 50, the rows start at 45, 100, 155, 210 and 265.
            pbq.Top = pbEsc.Top + lngAltoTecla + lngMargenEntreTeclas
            pbw.Top = pbq.Top
            pbe.Top = pbq.Top
            pbr.Top = pbq.Top
            pbt.Top = pbq.Top
            pby.Top = pbq.Top
            pbu.Top = pbq.Top
            pbi.Top = pbq.Top
            pbo.Top = pbq.Top
            pbp.Top = pbq.Top
            pbEnter.Top = pbq.Top

            pbMAY.Left = MarginLeft
            pba.Left = pbMAY.Left + pbMAY.Width + lngMargenEntreTeclas
            pbs.Left = pba.Left + pba.Width + lngMargenEntreTeclas
            pbd.Left = pbs.Left + pbs.Width + lngMargenEntreTeclas
            pbf.Left = pbd.Left + pbd.Width + lngMargenEntreTeclas
            pbg.Left = pbf.Left + pbf.Width + lngMargenEntreTeclas
            pbh.Left = pbg.Left + pbg.Width + lngMargenEntreTeclas
            pbj.Left = pbh.Left + pbh.Width + lngMargenEntreTeclas
            pbk.Left = pbj.Left + pbj.Width + lngMargenEntreTeclas
            pbl.Left = pbk.Left + pbk.Width + lngMargenEntreTeclas

            pbny.Left = pbl.Left + pbl.Width + lngMargenEntreTeclas

            pbEnter.Left = pbny.Left + pbny.Width + lngMargenEntreTeclas

            pbMAY.Top = pbq.Top + lngAltoTecla + lngMargenEntreTeclas
            pba.Top = pbMAY.Top
            pbs.Top = pbMAY.Top
            pbd.Top = pbMAY.Top
            pbf.Top = pbMAY.Top
            pbg.Top = pbMAY.Top
            pbh.Top = pbMAY.Top
            pbj.Top = pbMAY.Top
            pbk.Top = pbMAY.Top
            pbl.Top = pbMAY.Top
            pbny.Top = pbMAY.Top

            pbShift.Left = MarginLeft
            pbz.Left = pbShift.Left + pbShift.Width + lngMargenEntreTeclas
            pbx.Left = pbz.Left + pbz.Width + lngMargenEntreTeclas
            pbc.Left = pbx.Left + pbx.Width + lngMargenEntreTeclas
            pbv.Left = pbc.Left + pbc.Width + lngMargenEntreTeclas
            pbb.Left = pbv.Left + pbv.Width + lngMargenEntreTeclas
            pbn.Left = pbb.Left + pbb.Width + lngMargenEntreTeclas
            pbm.Left = pbn.Left + pbn.Width + lngMargenEntreTeclas

            ' Backspace and the two arrow keys continue the fourth row after pbm, using the same
            ' one-gap chaining.
            pbBackspace.Left = pbm.Left + pbm.Width + lngMargenEntreTeclas
            pbLeft.Left = pbBackspace.Left + pbBackspace.Width + lngMargenEntreTeclas
            pbRight.Left = pbLeft.Left + pbLeft.Width + lngMargenEntreTeclas


            pbShift.Top = pbMAY.Top + lngAltoTecla + lngMargenEntreTeclas
            pbz.Top = pbShift.Top
            pbx.Top = pbShift.Top
            pbc.Top = pbShift.Top
            pbv.Top = pbShift.Top
            pbb.Top = pbShift.Top
            pbn.Top = pbShift.Top
            pbm.Top = pbShift.Top
            pbBackspace.Top = pbShift.Top
            pbLeft.Top = pbShift.Top
            pbRight.Top = pbShift.Top


            ' The last row starts at the left margin with the mode keys, followed by the wide
            ' space bar and the editing keys.
            pbAcentos.Left = MarginLeft
            pbSimbolos.Left = pbAcentos.Left + pbAcentos.Width + lngMargenEntreTeclas
            pbEspacio.Left = pbSimbolos.Left + pbSimbolos.Width + lngMargenEntreTeclas
            pbSup.Left = pbEspacio.Left + pbEspacio.Width + lngMargenEntreTeclas
            pbIni.Left = pbSup.Left + pbSup.Width + lngMargenEntreTeclas
            pbFin.Left = pbIni.Left + pbIni.Width + lngMargenEntreTeclas

            pbAcentos.Top = pbShift.Top + lngAltoTecla + lngMargenEntreTeclas
            pbSimbolos.Top = pbAcentos.Top
            pbEspacio.Top = pbAcentos.Top
            pbSup.Top = pbAcentos.Top
            pbIni.Top = pbAcentos.Top
            pbFin.Top = pbAcentos.Top


        End Sub

    End Class

End Namespace
