' Provides a touch keypad for payments that reports each pressed key to its host through the Click
' event, tagged with type 0, 1, or 2 for text typed on a pop-up keyboard. On load, the handler
' ProcesaTecla is attached to the child buttons, and it reads each key's code from the button's
' Tag. Resize lays the buttons out as a four-by-four grid with one-pixel gaps, with Enter spanning
' two rows. The TecladoAlfanumerico property changes how the decimal-separator key behaves.
Imports System.Threading
Imports DevExpress.XtraEditors

Public Class TecladoCobros
    Inherits DevExpress.XtraEditors.XtraUserControl
    Public Event Click(ByVal ButtonType As Integer, ByVal ButtonKey As String)
    Dim blnTecladoAlfanumerico As Boolean
    Private Sub ProcesaTecla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pnb As TelviZa.Win.Controls.WiCPanelButton
        Dim sCodigoTecla As String
        Dim ex As Exception
        Dim frmTecladoPantallaComandero As TelviZa.Win.Forms.TouchScreenKeyboard
        pnb = CType(sender, TelviZa.Win.Controls.WiCPanelButton)
        sCodigoTecla = pnb.Tag
        ' The first Tag character selects the event type, and Mid passes the rest, so a Tag of
        ' "0X" raises Click(0, "X") and a Tag of "15" raises Click(1, "5").
        If sCodigoTecla.Substring(0, 1) = "0" Then
            Try
                RaiseEvent Click(0, Mid(sCodigoTecla, 2))
            Catch ex
            End Try
        Else
            If blnTecladoAlfanumerico = False Then
                RaiseEvent Click(1, Mid(sCodigoTecla, 2))
            Else
                ' In alphanumeric mode, only a key whose code equals the application's decimal
                ' separator is diverted: it opens a masked touch keyboard and raises type 2 with
                ' the typed buffer only when the dialog returns OK.
                If Mid(sCodigoTecla, 2) <> Aplicacion.sSeparadorDecimales Then
                    RaiseEvent Click(1, Mid(sCodigoTecla, 2))
                Else
                    frmTecladoPantallaComandero = New TelviZa.Win.Forms.TouchScreenKeyboard
                    With frmTecladoPantallaComandero
                        .PasswordChar = "*"
                        .TopMost = True
                        If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            RaiseEvent Click(2, .Buffer)
                        End If
                    End With
                    frmTecladoPantallaComandero.Dispose()
                End If
            End If
        End If
    End Sub

    Private Sub Teclado_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctlControlActual As System.Windows.Forms.Control
        pnbEnter.Text = "E" & vbCrLf & "n" & vbCrLf & "t" & vbCrLf & "e" & vbCrLf & "r"
        pnbDecimal.Text = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        For Each ctlControlActual In Controls
            ' The type name must match exactly, so subclasses and controls nested inside other
            ' containers are left unwired.
            If ctlControlActual.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                AddHandler ctlControlActual.Click, AddressOf ProcesaTecla
            End If
        Next
    End Sub

    Private Sub TecladoCobros_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim iBotonAncho As Integer
        Dim iBotonAlto As Integer
        Dim ctlControlActual As System.Windows.Forms.Control

        ' Each cell is a quarter of the size after a 5-pixel margin, truncated: a width of 405
        ' gives (405-5)/4 = 100.
        iBotonAncho = Int((Me.Width - 5) / 4)
        iBotonAlto = Int((Me.Height - 5) / 4)
        For Each ctlControlActual In Controls
            If ctlControlActual.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                ctlControlActual.Width = iBotonAncho
                ctlControlActual.Height = iBotonAlto
                If ctlControlActual.Name = "pnbEnter" Then
                    ' Enter covers two rows plus the 1-pixel gap between them, for example 2*100+1
                    ' = 201.
                    ctlControlActual.Height = (iBotonAlto * 2) + 1
                End If
            End If
        Next

        'Y incrementales
        pnb4.Top = pnb7.Height + 1
        ' Each row is placed from the heights just assigned, so this positioning must run after
        ' the sizing loop.
        pnb1.Top = pnb4.Top + pnb4.Height + 1
        pnb0.Top = pnb1.Top + pnb1.Height + 1

        pnb5.Top = pnb4.Top
        pnb6.Top = pnb4.Top
        pnbMinus.Top = pnb4.Top

        pnb2.Top = pnb1.Top
        pnb3.Top = pnb1.Top
        pnbEnter.Top = pnb1.Top

        pnb00.Top = pnb0.Top
        pnbDecimal.Top = pnb0.Top

        'X incrementales
        pnb8.Left = pnb7.Width + 1
        pnb5.Left = pnb8.Left
        pnb2.Left = pnb8.Left
        pnb00.Left = pnb8.Left

        pnb9.Left = pnb8.Left + pnb8.Width + 1
        pnb6.Left = pnb9.Left
        pnb3.Left = pnb9.Left
        pnbDecimal.Left = pnb9.Left

        pnbC.Left = pnb9.Left + pnb9.Width + 1
        pnbMinus.Left = pnbC.Left
        pnbEnter.Left = pnbC.Left

    End Sub
    Public Property TecladoAlfanumerico() As Boolean
        Get
            Return blnTecladoAlfanumerico
        End Get
        Set(ByVal Value As Boolean)
            blnTecladoAlfanumerico = Value
            ' Only the label changes here; ProcesaTecla decides by the stored flag and the
            ' button's Tag.
            If blnTecladoAlfanumerico = True Then
                pnbDecimal.Text = "A"
            Else
                pnbDecimal.Text = Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
            End If
        End Set
    End Property
End Class
