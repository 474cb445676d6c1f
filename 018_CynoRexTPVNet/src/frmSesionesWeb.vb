''' <summary>
''' Shows the active sessions for this licence, fetched from the licence web service, and lets the
''' user end one of them. On load, the form sets its translated captions and button images, then
''' fills the grid. Every button and key goes through ProcesaTecla, which reloads the list, closes
''' the form with Cancel, or ends the selected session and then reloads. CargarUsuariosWS binds the
''' session table to GCSesiones, sets up the columns by name, and counts the rows of each
''' application type for the licence label.
''' </summary>
Public Class frmSesionesWeb

    Private Sub BtActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtActualizar.Click
        ' The button takes the same path as the refresh key, so clicking and pressing the key
        ' behave the same way.
        ProcesaTecla(sender, Parametros.Navegacion.keyRefrescar)
    End Sub

    Private Sub BtLiberar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLiberar.Click
        ' F6 is written out here and in ProcesaTecla, so both places must be changed together.
        ProcesaTecla(sender, Keys.F6)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub frmSesionesWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PreparaLayout()
        CargarUsuariosWS()
    End Sub

    Private Sub PreparaLayout()
        ' Textos que mostrará la cabecera
        Me.Text = CadenaTraducida("Generico", "SesionesAbiertas", False)

        Me.BtSalir.Text = CadenaTraducida("Generico", "pnbSalir", "ESC", False, True, False)
        Me.BtActualizar.Text = CadenaTraducida("Generico", "pnbRefrescar", "F7", False, True, False)
        Me.BtLiberar.Text = CadenaTraducida("Generico", "Liberar", "F6", False, True, False)

        Me.BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
        Me.BtActualizar.ImageButton = resImagenes.GetResource("General.Refrescar.png")
        Me.BtLiberar.ImageButton = resImagenes.GetResource("General.LiberarSesion.png")

    End Sub
    ''' <summary>
    ''' Returns True only for the keys it handles, so a caller can tell whether the key was used.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        Dim blnProcesada As Boolean = True

        Select Case Key
            ' Escape always closes the form, even if keySalir is mapped to a different key.
            Case Parametros.Navegacion.keySalir, Keys.Escape ' ESC: salir
                Me.DialogResult = DialogResult.Cancel

            Case Parametros.Navegacion.keyRefrescar ' F7: recargar sesiones
                CargarUsuariosWS()

            Case Keys.F6
                LiberarSesion()
                ' The reload runs even if LiberarSesion failed, because LiberarSesion catches its
                ' own errors.
                CargarUsuariosWS()
            Case Else
                blnProcesada = False

        End Select

        Return blnProcesada
    End Function

    Private Sub LiberarSesion()
        Try
            ' Only the first selected row, in data-row order, is closed, because Exit For stops
            ' the loop after one call. Any exception from the service is discarded.
            For intRow As Integer = 0 To GVSesiones.DataRowCount - 1
                If GVSesiones.IsRowSelected(GVSesiones.GetRowHandle(intRow)) Then
                    ' Usuario and SessionId are hidden in the grid but still read from the bound
                    ' data here. The machine name is sent with " (TPV)" appended.
                    Aplicacion.WSLicencia.CerrarSesionAbierta(Licencia.tRegistro.NumSerie, GVSesiones.GetRowCellValue(GVSesiones.GetRowHandle(intRow), "Usuario"), GVSesiones.GetRowCellValue(GVSesiones.GetRowHandle(intRow), "SessionId"), strComputerName & " (TPV)")
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CargarUsuariosWS()
        Try
            Dim ds As Data.DataTable
            ' In cloud mode the filter is empty; otherwise only "TPV" is passed. Copy detaches the
            ' first table from the DataSet that the service returned.
            If blnCloud Then
                ds = Aplicacion.WSLicencia.TotalSesionesActivas(Licencia.tRegistro.NumSerie, "").Tables(0).Copy
            Else
                ds = Aplicacion.WSLicencia.TotalSesionesActivas(Licencia.tRegistro.NumSerie, "TPV").Tables(0).Copy
            End If

            Dim intNumRedSys As Integer = 0
            Dim intNumTpvNet As Integer = 0
            Dim intNumWEB As Integer = 0
            ' With no rows, DataSource is not reassigned, so the grid keeps its earlier rows while
            ' all three counts stay at 0.
            If Not ds Is Nothing AndAlso ds.Rows.Count > 0 Then
                For intRow As Integer = 0 To ds.Rows.Count - 1
                    ' Rows whose TipoAplicacion is not RS, TPV or WEB are shown but counted
                    ' nowhere.
                    If ds.Rows(intRow).Item("TipoAplicacion") = "RS" Then
                        intNumRedSys = intNumRedSys + 1
                    End If
                    If ds.Rows(intRow).Item("TipoAplicacion") = "TPV" Then
                        intNumTpvNet = intNumTpvNet + 1
                    End If
                    If ds.Rows(intRow).Item("TipoAplicacion") = "WEB" Then
                        intNumWEB = intNumWEB + 1
                    End If

                Next
                GCSesiones.DataSource = ds
            End If

            ' Columns are looked up by name. If one is missing, the exception skips the remaining
            ' steps and is shown in a message box.
            GVSesiones.Columns("IdSerie").Visible = False
            GVSesiones.Columns("IP").Visible = False
            GVSesiones.Columns("FechaFin").Visible = False
            GVSesiones.Columns("UsuarioFin").Visible = False
            GVSesiones.Columns("Posicion").Visible = False
            GVSesiones.Columns("Usuario").Visible = False
            GVSesiones.Columns("SessionId").Visible = False

            GVSesiones.Columns("FechaInicio").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            ' For example, a date format of "dd/MM/yyyy" becomes "dd/MM/yyyy HH:mm:ss".
            GVSesiones.Columns("FechaInicio").DisplayFormat.FormatString = Aplicacion.sFormatoFecha + " HH:mm:ss"

            GVSesiones.Columns("NombreMaquina").Caption = "PC"
            GVSesiones.Columns("TipoAplicacion").Caption = CadenaTraducida("Generico", "Programa", False)
            GVSesiones.Columns("FechaInicio").Caption = CadenaTraducida("Generico", "Acceso", False)
            GVSesiones.Columns("UsuarioInicio").Caption = CadenaTraducida("frmINI", "Usuario", False)

            GVSesiones.BestFitColumns()

            If Not blnCloud Then
                ' Each count is followed by its licence limit, so 3 RS rows with Usuarios = 5 show
                ' "TelviZa RS: 3 (5)". WEB rows are not shown here.
                Me.lbUsers.Text = "TelviZa RS: " & intNumRedSys & " (" & Licencia.tRegistro.Usuarios & ")"
                Me.lbUsers.Text = Me.lbUsers.Text & vbCrLf & "TelviZa Tpv NET: " & intNumTpvNet & " (" & Licencia.tRegistro.Tiendas & ")"
            Else
                ' In Visual Basic + binds tighter than &, so the three counts are added before
                ' being joined to the text. For example, 2 RS, 1 TPV and 1 WEB rows show "TelviZa
                ' CLOUD: 4".
                Me.lbUsers.Text = "TelviZa CLOUD: " & intNumRedSys + intNumTpvNet + intNumWEB & " (" & Licencia.tRegistro.UsuariosWeb & ")"
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
