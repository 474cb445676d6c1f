Partial Public Class frmAbout

    ''' <summary>
    ''' Cloud and SydeRel installs: when the company allows automatic updates, asks (with
    ''' blnPreguntar) and starts the updater (VgeUpdateNet.exe in the update folder or beside the
    ''' program); with blnAvisar it also says when no update can be made.
    ''' </summary>
    Private Sub ComprobarActualizaciones(ByVal blnPreguntar As Boolean, ByVal blnAvisar As Boolean)
        Try
            If Not ComprobarVersiones.PermitirActualizacionesAutomaticasCloud() Then
                If blnAvisar Then XtraMessageBox.Show(CadenaTraducida("frmAbout", "SinlblAutorizaDerechosDeActualizacion", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If blnPreguntar AndAlso XtraMessageBox.Show(CadenaTraducida("frmAbout", "Actualizar", False) & "?", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            Dim strActualizador As String = ComprobarVersiones.RutaVgeUpdate() & "VgeUpdateNet.exe"
            If Not System.IO.File.Exists(strActualizador) Then strActualizador = Application.StartupPath & "\VgeUpdateNet.exe"
            If Not System.IO.File.Exists(strActualizador) Then
                If blnAvisar Then XtraMessageBox.Show(strActualizador, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Process.Start(strActualizador)
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

End Class
