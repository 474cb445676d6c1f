''' <summary>
''' On load, runs the post-update steps in order: resolves the INI path, backs up the updater and
''' replaces it only if that copy succeeded, launches the database upgrade, starts two services,
''' then ends the process.
''' </summary>
Public Class frmPostUpdate
    Private Sub frmPostUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            If Aplicacion.gsFicheroini = "" Then Aplicacion.ObtenerZaldaNixIni()
            ' Shown before the work starts so icon and progress bar changes appear while Load is
            ' still running.
            Me.Show()
            Aplicacion.ActualizarIconoProceso(Aplicacion.ICO_CONEXION)
            If Aplicacion.RealizarCopiaDeSeguridad Then
                Aplicacion.ActualizarIconoProceso(Aplicacion.ICO_CLIENTE)
                Aplicacion.ActualizarFicheros()
            End If
            Aplicacion.UpgradarBasesDeDatos()

            Aplicacion.IniciarServicio("VGEAGENTNET")
            Aplicacion.IniciarServicio("QUAVOLIN")
        Catch ex As Exception
            Aplicacion.EscribirEnLog("Error en el PostUpdate: " & ex.Message)
        End Try

        End
    End Sub

End Class
