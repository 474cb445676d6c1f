''' <summary>
''' A mail-compose dialog: the caller fills the public fields, loading puts only the recipient into
''' its box, and one handler serves both buttons, copying the trimmed boxes back into the fields on
''' accept, setting the dialog result and hiding the form.
''' </summary>
Public Class frmMail

    Public sMailDe As String = ""
    Public sPara As String = ""
    Public sParaCC As String = ""
    Public sParaCCO As String = ""
    Public sAsunto As String = ""
    Public sBody As String = ""
    Public sTituloMensaje As String = ""

    Private Sub btAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptar.Click, btCancelar.Click

        'Cuál ha sido el botón que ha disparado el evento?
        Select Case UCase(sender.name)
            ' Both sides are upper-cased, so the control name matches regardless of case.
            Case UCase("BtAceptar")
                sPara = Trim(TextBoxPara.Text)
                sParaCC = Trim(TextBoxParaCC.Text)
                sParaCCO = Trim(TextBoxParaCCO.Text)
                sAsunto = Trim(TextBoxAsunto.Text)
                sBody = Trim(TextBoxCuerpo.Text)

                DialogResult = System.Windows.Forms.DialogResult.OK
                ' The title is the trimmed subject plus a period, so "Factura" becomes "Factura.".
                sTituloMensaje = sAsunto & "."

                'Si hemos cancelado, no guardamos nada
            Case UCase("BtCancelar")
                DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
        Me.Visible = False
    End Sub

    Private Sub frmMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The copy and blind-copy lists, subject and body are not shown here, even if the caller
        ' set them.
        TextBoxPara.Text = sPara

    End Sub
End Class
