' Shows a help window with step-by-step instructions for either registering or activating the
' product. The caller sets Registrar before the form loads, and the Load handler reads it once to
' choose the text shown in lbInformacion. Pressing Escape or the close button disposes the form.
Partial Public Class frmGuiaRegistro

#Region " Declaraciones "

    ''' <summary>
    ''' Backing field for Registrar. It starts as False, so a form shown without setting the
    ''' property displays the activation steps.
    ''' </summary>
    Private blnRegistrar As Boolean

#End Region

#Region "Propiedades"

    Property Registrar() As Boolean
        Get
            Return blnRegistrar
        End Get
        Set(ByVal value As Boolean)
            blnRegistrar = value
        End Set
    End Property

#End Region

#Region " Sucesos "

    Private Sub frmGuiaRegistro_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifier keys, so only a bare Escape matches; Shift+Escape or
        ' Ctrl+Escape leave the form open. Dispose closes and frees the window, so this instance
        ' cannot be shown again.
        If e.KeyData = Keys.Escape Then Me.Dispose()
    End Sub

    Private Sub frmGuiaRegistro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs before the form first appears, so Registrar must be set before Show or
        ' ShowDialog; changing it afterwards does not refresh the text.
        If Me.Registrar Then
            ' The lines are joined with vbLf and indented by hand so the label shows them as a
            ' padded list.
            Me.lbInformacion.Text = "Para registrar el producto debe realizar los pasos siguientes:" & vbLf & vbLf & vbLf _
                                  & "  - Rellenar los datos requeridos en el formulario (empresa, " & vbLf _
                                  & "    usuario, y sobre todo el número de serie). Recuerde que el" & vbLf _
                                  & "    número de serie lo puede encontrar en el sobre del CD o " & vbLf _
                                  & "    licencia de uso." & vbLf & vbLf _
                                  & "  - Pulsar en la opción 'Registro OnLine' para acceder al registro" & vbLf _
                                  & "    en la web de TelviZa." & vbLf & vbLf _
                                  & "  - Pulsar en el botón 'Registrar >>'" & vbLf & vbLf _
                                  & "  - Cumplimentar los datos solicitados y pulsar el botón 'Grabar y " & vbLf _
                                  & "    activar'." & vbLf & vbLf _
                                  & "  - El sistema nos devolverá la clave de activación, imprescindible" & vbLf _
                                  & "    para finalizar el proceso de registro." & vbLf & vbLf _
                                  & "  - Para activar, pulsamos en la opción de menú 'Licencias/Activar' " & vbLf _
                                  & "    y aquí introduciremos la clave de activación que hemos " & vbLf _
                                  & "    obtenido en el punto anterior."
        Else
            ' This activation text is used whenever Registrar is False.
            Me.lbInformacion.Text = "Para activar el producto debe introducir en el cuadro de texto" & vbLf _
                                  & "correspondiente, la clave de activación que se ha obtenido en el" & vbLf _
                                  & "proceso de registro." & vbLf _
                                  & "En caso de no disponer de la misma, puede obtenerla de la siguiente forma:" & vbLf & vbLf _
                                  & "  - Pulsar en la opción 'Registro OnLine' para acceder al registro" & vbLf _
                                  & "    en la web de TelviZa." & vbLf & vbLf _
                                  & "  - Pulsar en el botón 'Activar >>'" & vbLf & vbLf _
                                  & "  - Nos aparecerá un formulario con la clave de activación que se " & vbLf _
                                  & "    precisa para finalizar el proceso de activación del producto."
        End If
    End Sub

    Private Sub BtCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCerrar.Click
        ' Disposing rather than hiding releases the form, so a caller that needs it again must
        ' create a new instance.
        Me.Dispose()
    End Sub

#End Region

End Class
