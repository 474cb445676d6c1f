''' <summary>
''' Translates the caption and exit button text when the form loads, and closes the form as
''' cancelled when Escape is pressed or the picture is clicked.
''' </summary>
Public Class frmArticulosFoto
    Private Sub PreparaLayout()
        With Me
        ' The translated text is prepended to whatever caption the form already has rather than
        ' replacing it.
        .Text = Aplicacion.CadenaTraducida(.Name, "FormText", False) & Me.Text

        .pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True, False)
        End With
    End Sub

    Private Sub frmArticulosFoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
    End Sub

    Private Sub frmArticulosFoto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifiers, so Shift+Escape or Ctrl+Escape does not match.
        If e.KeyData = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub pctArticulo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctArticulo.MouseUp
        ' Releasing any mouse button over the picture dismisses the form.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
