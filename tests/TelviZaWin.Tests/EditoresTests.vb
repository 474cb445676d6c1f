Imports System.Reflection
Imports System.Windows.Forms
Imports TelviZa.Win.Controls
Imports TelviZa.Win.Forms
Imports Xunit

Public Class EditoresTests

    <Fact>
    Public Sub WiCTextEditDeDigitosRechazaUnaLetra()
        Using txt As New WiCTextEdit()
            txt.Properties.CharactersAllowed = CharactersAllowed.Digits
            txt.MaskBox.Text = "12"
            txt.MaskBox.Text = "12a"
            Assert.Equal("12", txt.Text)
            Assert.Equal("12", txt.EditValue)
        End Using
    End Sub

    <Fact>
    Public Sub WiCTextEditDeLetrasPasaAMayusculas()
        Using txt As New WiCTextEdit()
            txt.Properties.CharactersAllowed = CharactersAllowed.LettersOrDigits
            txt.Properties.CharacterCasing = CharacterCasing.Upper
            txt.EditValue = "ab1"
            Assert.Equal("AB1", txt.EditValue)
            txt.EditValue = "ab-1"
            Assert.Equal("AB1", txt.EditValue)
        End Using
    End Sub

    <Fact>
    Public Sub TecladoNumericoDevuelveElNumeroTecleado()
        Using frm As New TouchScreenNumeric(0)
            Dim teclas As New Queue(Of String)({"pb1", "pb2", "pbDecimal", "pb5", "pbEnter"})
            Dim reloj As New Timer() With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       If teclas.Count = 0 Then
                                           reloj.Stop()
                                           frm.Close()
                                           Return
                                       End If
                                       CType(frm.Controls(teclas.Dequeue()), WiCPanelButton).PerformClick()
                                   End Sub
            AddHandler frm.Shown, Sub()
                                      VentanaActiva.Activar(frm.Handle)
                                      reloj.Start()
                                  End Sub
            Dim resultado As DialogResult = frm.ShowDialog()
            reloj.Dispose()
            Assert.Equal(DialogResult.OK, resultado)
            Assert.Equal(12.5, frm.Buffer)
        End Using
    End Sub

    ''' <summary>
    ''' An empty digits memo with the on-screen keyboard: a click opens the numeric pad, and the
    ''' number typed on it fills the memo.
    ''' </summary>
    <Fact>
    Public Sub WiCMemoEditDeDigitosVacioRecibeElNumeroDelTeclado()
        Using frm As New Form(), memo As New WiCMemoEdit()
            memo.Properties.TouchScreenKeyboard = True
            memo.Properties.CharactersAllowed = CharactersAllowed.Digits
            frm.Controls.Add(memo)
            frm.Show()
            Using reloj As Timer = Pulsar("pb7", "pbEnter")
                ' The user's click on the memo's text box.
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(memo.MaskBox, {EventArgs.Empty})
            End Using
            Assert.Equal("7", memo.Text)
        End Using
    End Sub

    ''' <summary>The pad made without a start value and without a mask opens and returns the number typed.</summary>
    <Fact>
    Public Sub TecladoNumericoSinValorNiMascaraDevuelveElNumeroTecleado()
        Using frm As New TouchScreenNumeric()
            Dim resultado As DialogResult
            Using reloj As Timer = Pulsar("pb4", "pbEnter")
                resultado = frm.ShowDialog()
            End Using
            Assert.Equal(DialogResult.OK, resultado)
            Assert.Equal(4.0, frm.Buffer)
        End Using
    End Sub

    ''' <summary>
    ''' A caption on the right with a margin of 10 sits TextPadding away from the rule on each side,
    ''' as it does on the left.
    ''' </summary>
    <Fact>
    Public Sub WiCLabelLineALaDerechaDejaElMismoHuecoACadaLado()
        Using frm As New Form(), linea As New WiCLabelLine()
            linea.Width = 300
            linea.TextMarginSpace = 10
            linea.TextAlign = WiCLabelLine.Alignment.Right
            linea.Text = "Salida de fondos"
            frm.Controls.Add(linea)
            frm.Show()
            linea.Refresh()
            Dim etiqueta As WiCLabel = linea.Controls.OfType(Of WiCLabel)().Single()
            Dim reglas As List(Of WiCHorizontalRule) = linea.Controls.OfType(Of WiCHorizontalRule)().OrderBy(Function(r) r.Left).ToList()
            Assert.Equal(linea.TextPadding, etiqueta.Left - reglas(0).Right)
            Assert.Equal(linea.TextPadding, reglas(1).Left - etiqueta.Right)
            Assert.Equal(linea.TextMarginSpace, linea.Width - reglas(1).Left)
        End Using
    End Sub

    ''' <summary>
    ''' A button not autoscaled, showing an image larger than itself, is made larger: once the image
    ''' fits, it is drawn at its own size (150x150), not as the thumbnail the small button drew.
    ''' </summary>
    <Fact>
    Public Sub WiCPanelButtonAgrandadoDibujaLaImagenASuTamano()
        Using frm As New Form(), boton As New WiCPanelButton(), imagen As New Drawing.Bitmap(150, 150)
            Using g As Drawing.Graphics = Drawing.Graphics.FromImage(imagen)
                g.Clear(Drawing.Color.Red)
            End Using
            boton.ImageAutoScale = False
            boton.Text = ""
            boton.Size = New Drawing.Size(100, 100)
            boton.ImageButton = imagen
            frm.ClientSize = New Drawing.Size(320, 320)
            frm.Controls.Add(boton)
            frm.Show()
            boton.Refresh()
            boton.Size = New Drawing.Size(300, 300)
            Using pantalla As New Drawing.Bitmap(300, 300)
                boton.DrawToBitmap(pantalla, New Drawing.Rectangle(0, 0, 300, 300))
                Dim iRojos As Integer = 0
                For x As Integer = 0 To 299
                    For y As Integer = 0 To 299
                        If pantalla.GetPixel(x, y).ToArgb() = Drawing.Color.Red.ToArgb() Then iRojos += 1
                    Next
                Next
                Assert.True(iRojos >= 140 * 140, "rojos: " & iRojos)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Presses the keys, one each 150 ms, on the numeric pad once it is shown (activated first, so
    ''' that SendKeys reaches it).
    ''' </summary>
    Private Shared Function Pulsar(ByVal ParamArray teclas() As String) As Timer
        Dim cola As New Queue(Of String)(teclas)
        Dim activa As TouchScreenNumeric = Nothing
        Dim reloj As New Timer() With {.Interval = 150}
        AddHandler reloj.Tick, Sub()
                                   Dim pad As TouchScreenNumeric = Application.OpenForms.OfType(Of TouchScreenNumeric)().FirstOrDefault(Function(f) f.Visible)
                                   If pad Is Nothing Then Return
                                   If pad IsNot activa Then
                                       activa = pad
                                       VentanaActiva.Activar(pad.Handle)
                                   ElseIf cola.Count > 0 Then
                                       CType(pad.Controls(cola.Dequeue()), WiCPanelButton).PerformClick()
                                   Else
                                       pad.Close()
                                   End If
                               End Sub
        reloj.Start()
        Return reloj
    End Function

End Class
