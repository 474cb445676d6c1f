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

End Class
