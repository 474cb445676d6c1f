Imports System
Imports System.Threading
Imports System.Windows.Forms
Imports CynoRex.Utilidades
Imports CynoRex.Clases

Friend Class CustomErrorHandler
    ''' Handle the UI exceptions by showing a dialog box, and asking the user whether
    ''' or not they wish to abort execution.
    Public Sub OnThreadException(ByVal sender As Object, ByVal ThrdExeption As System.Threading.ThreadExceptionEventArgs)
        ' Exit the program if the user clicks Abort.
        Dim result As DialogResult = DialogResult.Cancel
        Dim error_message As String = Aplicacion.CadenaTraducida("Error", "String_Fatal", False) & " Tipo de Error: " & ThrdExeption.Exception.Message.ToString
        Try
            result = Me.ShowThreadExceptionDialog(ThrdExeption.Exception)
        Catch
            Try
                MessageBox.Show(error_message, Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Stop)
            Finally
                Application.Exit()
            End Try
        End Try

        ' Exits the program when the user clicks Abort.
        If result = DialogResult.Abort Then Application.Exit()
    End Sub

    ''' Creates and displays the error message.
    Private Function ShowThreadExceptionDialog(ByVal e As System.Exception) As DialogResult
        Dim errorMsg As String = Aplicacion.CadenaTraducida("Error", "String_Introduccion", False)
        errorMsg = errorMsg & ControlChars.CrLf & ControlChars.CrLf
        errorMsg = errorMsg & e.Message & ControlChars.CrLf & ControlChars.CrLf & "Pila:" & ControlChars.CrLf & e.StackTrace

        If InStr(errorMsg, "UnsafeNativeMethods") > 0 Then
            Return DialogResult.Ignore
        Else
            Aplicacion.GuardarError(e.Message, e.StackTrace.ToString)
            Return MessageBox.Show(errorMsg, Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Stop)
        End If
    End Function
End Class
