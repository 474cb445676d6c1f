''' <summary>
''' Dialog for changing a user's password, working on the CUsuari the caller assigns to Usuari
''' before showing it. Load shows the user's code, and any edit in the three password boxes marks
''' the form as modified. Accept checks the old password and the repeated new one, warning on
''' failure. Cancel, after edits that pass the same checks silently, asks whether to keep them. Only
''' an accepted change sets DialogResult to OK and overwrites Usuari.PWD, and F12 acts as Accept.
''' </summary>
Public Class frmPWD
    Public Usuari As CUsuari
    Private bModificado As Boolean
    ''' <summary>
    ''' Returns True only when the old password matches Usuari.PWD exactly and both new entries
    ''' agree; two empty new entries also pass. The old password is checked first, so its warning
    ''' wins. With bMostrarMensajes False the checks run without beeps, messages or focus moves.
    ''' </summary>
    Private Function ControlNuevaContraseña(Optional ByVal bMostrarMensajes As Boolean = True) As Boolean
        Dim Resultado As Boolean
        Dim Mensaje As String = ""
        Resultado = False
        If TextBoxContraseñaAnterior.Text = Usuari.PWD Then
            If TextBoxContraseñaNueva.Text = TextBoxRepetirContraseña.Text Then
                Resultado = True
            Else
                If bMostrarMensajes Then
                    Beep()
                    Mensaje = "La contraseña nueva no se ha validado correctamente. Repita de nuevo la contraseña."
                    MsgBox(Mensaje, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                    TextBoxRepetirContraseña.Focus()
                End If
            End If
        Else
            If bMostrarMensajes Then
                Beep()
                Mensaje = "La contraseña anterior no es correcta. Introduzca de nuevo la contraseña."
                MsgBox(Mensaje, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                TextBoxContraseñaAnterior.Focus()
            End If
        End If
        Return Resultado
    End Function
    Private Sub btAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptar.Click, btCancelar.Click
        Dim bAcceptar As Boolean = False
        ' Both buttons share this handler and are told apart by name; comparing upper case makes
        ' the match ignore letter case.
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                If ControlNuevaContraseña() Then bAcceptar = True
            Case UCase("BtCancelar")
                If bModificado Then
                    If ControlNuevaContraseña(False) Then
                        Dim Mensaje As String
                        Mensaje = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                        ' DefaultButton2 makes No the default answer, so pressing Enter discards
                        ' the changes.
                        bAcceptar = (MsgBox(Mensaje, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                    End If
                End If
        End Select
        If bAcceptar Then
            Me.DialogResult = DialogResult.OK
            ' Usuari.PWD is changed only here.
            Usuari.PWD = TextBoxContraseñaNueva.Text
        End If
    End Sub

    Private Sub TextBoxContraseñaAnterior_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxContraseñaAnterior.TextChanged, TextBoxContraseñaNueva.TextChanged, TextBoxRepetirContraseña.TextChanged
        ' The flag is set on the first edit and never cleared, even if the text is typed back.
        bModificado = True
    End Sub

    Private Sub frmPWD_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)
    End Sub

    Private Sub frmPWD_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F12
                btAceptar.PerformClick()
        End Select
    End Sub

    Private Sub frmPWD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Usuari must already be assigned here, or reading CodiUsuari throws a
        ' NullReferenceException.
        TextBoxUsuario.Text = Usuari.CodiUsuari
    End Sub

End Class
