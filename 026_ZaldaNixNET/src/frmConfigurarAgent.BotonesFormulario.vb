' Handles the buttons and keys of the agent settings form. Accept saves through GuardarDatos,
' offers to restart the service and updates the MDIServer menu to match. Cancel and Escape only
' dispose the form. The scheduled task grid is edited through a frmTareaAvanzada dialog with six
' columns: executable, hour, active flag, and then flag directory, close and parameters. Those
' last three are filled only for tasks that use a flag file.
Imports System.IO

Partial Public Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAceptar.Click
        GuardarDatos()
        ' Saving comes before the question, so answering No still keeps the changes, but they only
        ' take effect after a restart.
        If MsgBox("Para que los cambios tengan efecto en el TelviZa Agent Net debe reiniciar el servicio,¿Desea hacerlo ahora?", MsgBoxStyle.YesNo, Aplicacion.Traducir("Aviso")) = MsgBoxResult.Yes Then
            Dim iniciado As Boolean = Aplicacion.ReiniciarServicio()
            ' The Start and Stop menu items are set from whether the restart left the service
            ' running, so exactly one of them is enabled.
            MDIServer.IniciarServicioToolStripMenuItem.Enabled = Not iniciado
            MDIServer.DetenerServicioToolStripMenuItem.Enabled = iniciado
        End If
        ' The form is disposed whatever the answer.
        Me.Dispose()
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancelar.Click
        Me.Dispose()
    End Sub

    Private Sub BtRuta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtRuta.Click
        ' The dialog result is checked, so after Cancel the text box keeps its current path.
        If BD.ShowDialog() = DialogResult.OK Then
            txtUbicacionCopia.Text = BD.SelectedPath
        End If
    End Sub

    Private Sub BTNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNuevo.Click
        Dim d As New frmTareaAvanzada
        d.Estado = "N"
        If d.ShowDialog = DialogResult.OK Then
            Dim Fila As Object() = Nothing
            ' ReDim Fila(5) gives six elements, indexes 0 to 5, one per grid column.
            ReDim Fila(5)
            Fila(0) = d.Ejecutable.ToString
            Fila(1) = d.Hora
            Fila(2) = d.Activa
            Fila(3) = ""
            Fila(4) = ""
            Fila(5) = ""
            ' Columns 3 to 5 stay empty strings unless the flag file box has text; BtEditar treats
            ' a non-empty column 3 as an application task.
            If Len(d.TxtFicheroFlag.Text) > 0 Then
                Fila(3) = d.DirectorioFlag
                Fila(4) = d.Cierre
                Fila(5) = d.Parametros
            End If
            GridView.Rows.Add(Fila)
        End If
        d.Dispose()
    End Sub

    Private Sub btDoc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDoc.Click
        ' The name is VgeAgent followed by the four-digit year and two-digit month, so only the
        ' current month's log opens; if it is missing, nothing happens.
        Dim Fichero As String = Aplicacion.RutaRecursoCompartido() & "\Logs\VgeAgent" & Format(DateAndTime.Year(Now), "0000") & Format(DateAndTime.Month(Now), "00") & ".log"
        If File.Exists(Fichero) Then Process.Start(Fichero)
    End Sub

    Private Sub BtEditar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEditar.Click
        If GridView.CurrentRow Is Nothing Then Exit Sub
        ' Rows with an empty executable cell are ignored here and in BtEliminar.
        If GridView.Rows(GridView.CurrentRow.Index).Cells(0).Value = "" Then Exit Sub

        Dim d As New frmTareaAvanzada
        d.Estado = "E"
        d.Ejecutable = GridView.Rows(GridView.CurrentRow.Index).Cells(0).Value
        d.Hora = GridView.Rows(GridView.CurrentRow.Index).Cells(1).Value
        d.Activa = GridView.Rows(GridView.CurrentRow.Index).Cells(2).Value
        If Len(GridView.Rows(GridView.CurrentRow.Index).Cells(3).Value) > 0 Then
            d.EsAplicacion = True
            d.DirectorioFlag = GridView.Rows(GridView.CurrentRow.Index).Cells(3).Value
            d.Cierre = GridView.Rows(GridView.CurrentRow.Index).Cells(4).Value
            d.Parametros = GridView.Rows(GridView.CurrentRow.Index).Cells(5).Value
        End If
        If d.ShowDialog = DialogResult.OK Then
            GridView.Rows(GridView.CurrentRow.Index).Cells(0).Value = d.Ejecutable
            GridView.Rows(GridView.CurrentRow.Index).Cells(1).Value = d.Hora
            GridView.Rows(GridView.CurrentRow.Index).Cells(2).Value = d.Activa
            ' On OK all six cells are overwritten, so columns 3 to 5 take whatever the dialog
            ' returns.
            GridView.Rows(GridView.CurrentRow.Index).Cells(3).Value = d.DirectorioFlag
            GridView.Rows(GridView.CurrentRow.Index).Cells(4).Value = d.Cierre
            GridView.Rows(GridView.CurrentRow.Index).Cells(5).Value = d.Parametros
        End If
        d.Dispose()
    End Sub

    Private Sub BtEliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEliminar.Click
        If GridView.CurrentRow Is Nothing Then Exit Sub
        If GridView.Rows(GridView.CurrentRow.Index).Cells(0).Value <> "" Then
            GridView.Rows.RemoveAt(GridView.CurrentRow.Index)
        End If
    End Sub

    Private Sub frmConfigurarAgent_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12
                ' F12 behaves exactly like Accept, including the save and the restart prompt.
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub frmConfigurarAgent_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CargarDatos()
    End Sub

End Class
