' Lets the user pick a SQL Server instance, database and credentials, open a shared connection,
' and set per-document filters before an irreversible deletion of purchase and sales data.
' CargarServidoresSQL and CargarBDDSQL fill the server and database lists lazily on first focus.
' btConectar_Click opens MiConexion and enables the TbEliminar tab, and a change of server or
' database clears the later choices and disables that tab again. Each document checkbox enables
' its date range, series and provider fields and seeds the start date with the oldest matching
' document via ObtenerFechaMenor. BtAceptar_Click rotates the log, asks for confirmation, runs
' EliminandoDatos and offers to open the log that EscribirEnLog appends to.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends one line to GarsadexEliminacion.log under the Logs folder of this machine's own
    ''' Garsadex share, creating the folder and an empty file first if needed. Every exception is
    ''' swallowed, so a missing share or a locked file silently loses the line instead of
    ''' interrupting the caller.
    ''' </summary>
    Private Sub EscribirEnLog(ByVal Texto As String)
        Try
            Dim fcLog As StreamWriter
            Dim Archivo As String = "\\" & Environment.MachineName & "\Garsadex\Logs\GarsadexEliminacion.log"
            Dim Carpeta As String = "\\" & Environment.MachineName & "\GARSADEX\Logs"
            If Not Directory.Exists(Carpeta) Then
                Directory.CreateDirectory(Carpeta)
            End If
            If Not File.Exists(Archivo) Then
                Dim Fs As Stream
                Fs = File.Create(Archivo)
                Fs.Close()
            End If
            ' Append mode (True) keeps earlier lines, and the text is encoded with code page 850.
            ' The writer is opened and closed on each call, so the file stays unlocked between
            ' writes.
            fcLog = New StreamWriter(Archivo, True, System.Text.Encoding.GetEncoding(850))
            fcLog.WriteLine(Texto)
            fcLog.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the filter tabs to their start state. Controls are matched by exact type name, so
    ''' only direct children of each tab that are exactly DateTimePicker, CheckBox or TextBox are
    ''' touched; nested or derived controls keep their values. Date pickers get today's date, which
    ''' the document CheckedChanged handlers treat as "not yet chosen" and replace with the oldest
    ''' document date. Unchecking a box fires its CheckedChanged handler, which disables the related
    ''' fields.
    ''' </summary>
    Private Sub InicializarValores()
        Dim oControl As Control

        For Each oControl In TbCompras.Controls
            If oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.DATETIMEPICKER" Then
                oControl.Text = Now.ToShortDateString
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.CHECKBOX" Then
                DirectCast(oControl, CheckBox).Checked = False
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.TEXTBOX" Then
                oControl.Text = ""
            End If
        Next

        For Each oControl In TbVentas.Controls
            If oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.DATETIMEPICKER" Then
                oControl.Text = Now.ToShortDateString
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.CHECKBOX" Then
                DirectCast(oControl, CheckBox).Checked = False
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.TEXTBOX" Then
                oControl.Text = ""
            End If
        Next

        For Each oControl In TbMov.Controls
            If oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.DATETIMEPICKER" Then
                oControl.Text = Now.ToShortDateString
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.CHECKBOX" Then
                DirectCast(oControl, CheckBox).Checked = False
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.TEXTBOX" Then
                oControl.Text = ""
            End If
        Next

        For Each oControl In TbVarios.Controls
            If oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.DATETIMEPICKER" Then
                oControl.Text = Now.ToShortDateString
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.CHECKBOX" Then
                DirectCast(oControl, CheckBox).Checked = False
            ElseIf oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.TEXTBOX" Then
                oControl.Text = ""
            End If
        Next

        ' GB only has its text boxes cleared, and the progress label and bar are hidden on every
        ' reset.
        For Each oControl In GB.Controls
            If oControl.GetType.ToString.ToUpper = "SYSTEM.WINDOWS.FORMS.TEXTBOX" Then
                oControl.Text = ""
            End If
        Next

        lbPB.Visible = False
        PB.Visible = False
    End Sub

    ''' <summary>
    ''' Runs a scalar MIN query on MiConexion and returns the result as a short date string. When no
    ''' rows match, MIN yields DBNull and CDate throws, as it also does on a closed connection or
    ''' bad SQL; every such failure returns today's date instead. Example: an empty
    ''' PedidosAProveedor makes the From picker show today.
    ''' </summary>
    Private Function ObtenerFechaMenor(ByVal sSQL As String) As String
        ObtenerFechaMenor = ""
        Dim mycommand As New SqlCommand
        Try
            mycommand.Connection = MiConexion
            ' The timeout is in seconds, so the query may run for up to ten minutes.
            mycommand.CommandTimeout = 600
            mycommand.CommandText = sSQL
            ObtenerFechaMenor = CDate(mycommand.ExecuteScalar).ToShortDateString
        Catch ex As Exception
            ObtenerFechaMenor = Now.ToShortDateString
        End Try
    End Function

    ''' <summary>
    ''' Fills cbServidor with every SQL Server instance that SMO finds. It preselects the server
    ''' stored in the ini file, or else the first one found, and fills the user and password boxes
    ''' from the ini files. Errors restore the cursor and are shown in a message box.
    ''' </summary>
    Public Sub CargarServidoresSQL()
        Dim oDataRow As DataRow
        Dim oDT As DataTable
        Dim sServer As String = ""
        Dim sValor As String

        Try
            Me.Cursor = Cursors.WaitCursor
            ' EnumAvailableSqlServers returns a DataTable with Server and Instance columns; the
            ' network search can take a while, hence the wait cursor set just before.
            oDT = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers()
            cbServidor.Items.Clear()

            Aplicacion.ObtenerZaldaNixIni()
            If File.Exists(Aplicacion.gsFicheroIni) Then
                Aplicacion.oIniIO = New IniFileIO(Aplicacion.gsFicheroIni)

                Dim IniFic As New IniFileIO(Aplicacion.gsFicheroIni)
                ' The ini Servidor value, uppercased, becomes the initial selection. Items is
                ' still empty at this point, so cbServidor_TextChanged does not clear anything.
                If Len(Aplicacion.oIniIO.GetString("Seguridad", "Servidor", "vg")) > 0 Then
                    cbServidor.Text = UCase(Aplicacion.oIniIO.GetString("Seguridad", "Servidor", ""))
                End If
            End If

            ' Named instances are listed as Server\Instance and default instances as Server alone;
            ' for example, Server SRV01 with Instance SQLEXPRESS gives SRV01\SQLEXPRESS.
            For Each oDataRow In oDT.Rows
                If oDataRow("Instance") IsNot DBNull.Value And oDataRow("Instance").ToString.Length > 0 Then
                    sValor = oDataRow("Server").ToString & "\" & oDataRow("Instance").ToString
                Else
                    sValor = oDataRow("Server").ToString
                End If

                cbServidor.Items.Add(sValor)
                ' Without an ini server, the first entry found is selected.
                If Len(cbServidor.Text) = 0 Then cbServidor.Text = sValor
            Next

            ' The credentials are read only after the loop. The selection made inside the loop
            ' fires cbServidor_TextChanged with Items already filled, which empties the user and
            ' password boxes; reading them earlier would lose them.
            Aplicacion.ObtenerZaldaNixIni()
            If File.Exists(Aplicacion.gsFicheroIni) Then
                Aplicacion.oIniIO = New IniFileIO(Aplicacion.gsFicheroIni)

                ' Reads VgeSecur.ini from the same folder as the main ini file. For example,
                ' C:\App\Brime.ini becomes C:\App\VgeSecur.ini.
                Dim IniFic As New IniFileIO(Mid(Aplicacion.gsFicheroIni, 1, InStrRev(Aplicacion.gsFicheroIni, "\")) & "VgeSecur.ini")
                txtUsuario.Text = Aplicacion.Encriptar(IniFic.GetString("Seguridad", "IdUsuario", ""), True)
                txtPwd.Text = Aplicacion.Encriptar(IniFic.GetString("Seguridad", "Password", ""), True)

                ' With no user in VgeSecur.ini, the user comes from the main ini file. A
                ' built-in password is filled in only for user "vg" with an empty password.
                If txtUsuario.Text = "" Then
                    txtUsuario.Text = Aplicacion.oIniIO.GetString("Seguridad", "Usuario", "vg")
                    If txtUsuario.Text = "vg" And txtPwd.Text = "" Then
                        txtPwd.Text = "<default-password>"
                    End If
                End If
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the databases of the chosen server into cbBases using the current user and password.
    ''' Nothing happens without a server name, and failures are shown in a message box instead of
    ''' being thrown.
    ''' </summary>
    Private Sub CargarBDDSQL()
        If cbServidor.Text = "" Then Exit Sub

        Try
            Aplicacion.CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPwd.Text, cbBases, False, False)
        Catch ex As Exception
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The server list is loaded on first focus, and only while it is empty.
    ''' </summary>
    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        If cbServidor.Items.Count = 0 Then CargarServidoresSQL()
    End Sub

    ''' <summary>
    ''' The database list is reloaded on focus whenever a server change has emptied it.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If cbBases.Items.Count = 0 Then CargarBDDSQL()
    End Sub

    ''' <summary>
    ''' Once servers are listed, any change of server invalidates the database list and the
    ''' credentials. Emptying a non-empty cbBases.Text also fires cbBases_TextChanged, which closes
    ''' the connection and disables TbEliminar.
    ''' </summary>
    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        If cbServidor.Items.Count > 0 Then
            cbBases.Items.Clear()
            cbBases.Text = ""
            txtPwd.Text = ""
            txtUsuario.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Switching database drops the current connection and resets the filters. TbEliminar is
    ''' disabled even if closing or resetting throws, so deletion needs a new btConectar_Click.
    ''' </summary>
    Private Sub cbBases_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.TextChanged
        Try
            MiConexion.Close()
            InicializarValores()
        Catch ex As Exception
        End Try
        TbEliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds a SQL Server login connection string from the four fields, closes any previous
    ''' MiConexion and opens a new one. TbEliminar is enabled only when Open succeeds; on failure
    ''' the error is shown and the tab stays disabled.
    ''' </summary>
    Private Sub btConectar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btConectar.Click
        If cbBases.Text = "" Then Exit Sub
        strConnectionString = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPwd.Text
        If MiConexion IsNot Nothing Then MiConexion.Close()
        MiConexion = New SqlConnection(strConnectionString)
        Try
            MiConexion.Open()
            TbEliminar.Enabled = True
        Catch ex As Exception
            MsgBox("Error intentando conectar con base de datos: " & ex.Message)
            TbEliminar.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' F12 acts as BtAceptar and Escape as BtCancelar, passing the key event arguments on as the
    ''' click arguments.
    ''' </summary>
    Private Sub frmEliminarDatos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                BtCancelar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmEliminarDatos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        InicializarValores()
    End Sub

    ''' <summary>
    ''' While a run is in progress, cancel only raises blnParar, which BtAceptar_Click checks
    ''' together with blnProcesando to report an interruption; otherwise the connection is closed.
    ''' The form is disposed in both cases, and a missing connection is absorbed by the empty Catch.
    ''' </summary>
    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancelar.Click
        Try
            If blnProcesando Then blnParar = True
            If Not blnProcesando Then
                MiConexion.Close()
            End If
        Catch ex As Exception

        End Try

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Starts the deletion. The previous log is copied over GarsadexEliminacion.bak and deleted
    ''' before the confirmation prompt, so even answering No rotates it, and only one earlier log is
    ''' kept. After EliminandoDatos returns, its result and the stop flags choose the closing
    ''' message, the filters are reset, and the log can be opened with its associated program.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAceptar.Click
        Dim Msg As String

        If File.Exists("\\" & Environment.MachineName & "\Garsadex\Logs\GarsadexEliminacion.log") Then
            File.Copy("\\" & Environment.MachineName & "\Garsadex\Logs\GarsadexEliminacion.log", "\\" & Environment.MachineName & "\Garsadex\Logs\GarsadexEliminacion.bak", True)
            File.Delete("\\" & Environment.MachineName & "\Garsadex\Logs\GarsadexEliminacion.log")
        End If

        Msg = "Este proceso provocará la eliminación de datos de forma IRREVERSIBLE en la base seleccionada," & vbLf
        Msg = Msg & "¿Está seguro que desea continuar? (Se recomienda realizar una copia de seguridad antes de continuar con el proceso.)"
        If MsgBox(Msg, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.No Then Exit Sub

        ' True with both blnParar and blnProcesando set means the user stopped the run; False
        ' means it ended with errors.
        If EliminandoDatos() Then
            If blnParar And blnProcesando Then
                Msg = "Proceso interrumpido por el usuario. ¿Desea ver el archivo LOG?"
            Else
                Msg = "Proceso finalizado CORRECTAMENTE, ¿Desea ver el archivo LOG? "
            End If
        Else
            Msg = "Proceso finalizado con ERRORES, ¿Desea ver el archivo LOG? "
        End If

        Me.Cursor = Cursors.Default

        ' Resetting unchecks the document boxes on each tab, so the next run starts with no
        ' documents selected.
        InicializarValores()

        If MsgBox(Msg, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.Yes Then
            ' The log is located through Aplicacion.RutaRecursoCompartido and opened only if it
            ' exists.
            Dim sFicheroLog As String = Aplicacion.RutaRecursoCompartido & "\Logs\GarsadexEliminacion.log"
            If File.Exists(sFicheroLog) Then
                System.Diagnostics.Process.Start(sFicheroLog)
            End If
        End If
    End Sub

#Region " Métodos de Compras "

    ''' <summary>
    ''' Enables the date range, series and provider fields for PedidosAProveedor. When the box is
    ''' checked while the From date still shows today (the reset value), that date is replaced by
    ''' the oldest document date and To is set to today; a date the user already chose is kept.
    ''' Unless ckFinalizados is checked, only rows matching the Situacion/Estado filter count toward
    ''' the oldest date.
    ''' </summary>
    Private Sub ckComprasPedidos_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckComprasPedidos.CheckedChanged
        DTComprasPedidosD.Enabled = ckComprasPedidos.Checked
        DTComprasPedidosH.Enabled = ckComprasPedidos.Checked
        txtComprasSeriesPedidos.Enabled = ckComprasPedidos.Checked
        PiLupaComprasSeriePed.Enabled = ckComprasPedidos.Checked
        txtComprasProvPedidos.Enabled = ckComprasPedidos.Checked
        PiLupaComprasProvPed.Enabled = ckComprasPedidos.Checked

        If ckComprasPedidos.Checked Then
            If DTComprasPedidosD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaDocumento) FROM PedidosAProveedor"
                If ckFinalizados.Checked = False Then
                    sSQL = sSQL & " WHERE Situacion='F' OR Situacion='T' OR Estado='C'"
                End If
                DTComprasPedidosD.Text = ObtenerFechaMenor(sSQL)
                DTComprasPedidosH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as ckComprasPedidos_CheckedChanged, applied to AlbaranProveedor.
    ''' </summary>
    Private Sub ckComprasAlbaranes_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckComprasAlbaranes.CheckedChanged
        DTComprasAlbaranesD.Enabled = ckComprasAlbaranes.Checked
        DTComprasAlbaranesH.Enabled = ckComprasAlbaranes.Checked
        txtComprasSeriesAlbaranes.Enabled = ckComprasAlbaranes.Checked
        PiLupaComprasSerieAlb.Enabled = ckComprasAlbaranes.Checked
        txtComprasProvAlbaranes.Enabled = ckComprasAlbaranes.Checked
        PiLupaComprasProvAlb.Enabled = ckComprasAlbaranes.Checked

        If ckComprasAlbaranes.Checked Then
            If DTComprasAlbaranesD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaDocumento) FROM AlbaranProveedor"
                If ckFinalizados.Checked = False Then
                    sSQL = sSQL & " WHERE Situacion='F' OR Estado='C'"
                End If
                DTComprasAlbaranesD.Text = ObtenerFechaMenor(sSQL)
                DTComprasAlbaranesH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for FacturasProveedor, where rows with Contabilizado=1 also count toward the
    ''' oldest date while ckFinalizados is off.
    ''' </summary>
    Private Sub ckComprasFacturas_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckComprasFacturas.CheckedChanged
        DTComprasFacturasD.Enabled = ckComprasFacturas.Checked
        DTComprasFacturasH.Enabled = ckComprasFacturas.Checked
        txtComprasSeriesFacturas.Enabled = ckComprasFacturas.Checked
        PiLupaComprasSerieFac.Enabled = ckComprasFacturas.Checked
        txtComprasProvFacturas.Enabled = ckComprasFacturas.Checked
        PiLupaComprasProvFac.Enabled = ckComprasFacturas.Checked

        If ckComprasFacturas.Checked Then
            If DTComprasFacturasD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaDocumento) FROM FacturasProveedor"
                If ckFinalizados.Checked = False Then
                    sSQL = sSQL & " WHERE Situacion='F' OR Contabilizado=1"
                End If
                DTComprasFacturasD.Text = ObtenerFechaMenor(sSQL)
                DTComprasFacturasH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for EfectosAPagar, filtered on Situacion 'PA' or Estado 'C' while ckFinalizados
    ''' is off.
    ''' </summary>
    Private Sub ckComprasEfectos_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckComprasEfectos.CheckedChanged
        DTComprasEfectosD.Enabled = ckComprasEfectos.Checked
        DTComprasEfectosH.Enabled = ckComprasEfectos.Checked
        txtComprasSeriesEfectos.Enabled = ckComprasEfectos.Checked
        PiLupaComprasSerieEfe.Enabled = ckComprasEfectos.Checked
        txtComprasProvEfectos.Enabled = ckComprasEfectos.Checked
        PiLupaComprasProvEfe.Enabled = ckComprasEfectos.Checked

        If ckComprasEfectos.Checked Then
            If DTComprasEfectosD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaDocumento) FROM EfectosAPagar"
                If ckFinalizados.Checked = False Then
                    sSQL = sSQL & " WHERE Situacion='PA' OR Estado='C'"
                End If
                DTComprasEfectosD.Text = ObtenerFechaMenor(sSQL)
                DTComprasEfectosH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for EstadisticasCompras, but the oldest FechaFactura is taken over all rows,
    ''' because ckFinalizados does not filter this query.
    ''' </summary>
    Private Sub ckComprasEstadisticas_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckComprasEstadisticas.CheckedChanged
        DTComprasEstadisticasD.Enabled = ckComprasEstadisticas.Checked
        DTComprasEstadisticasH.Enabled = ckComprasEstadisticas.Checked
        txtComprasSeriesEstadisticas.Enabled = ckComprasEstadisticas.Checked
        PiLupaComprasSerieEst.Enabled = ckComprasEstadisticas.Checked
        txtComprasProvEstadisticas.Enabled = ckComprasEstadisticas.Checked
        PiLupaComprasProvEst.Enabled = ckComprasEstadisticas.Checked

        If ckComprasEstadisticas.Checked Then
            If DTComprasEstadisticasD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaFactura) FROM EstadisticasCompras"
                DTComprasEstadisticasD.Text = ObtenerFechaMenor(sSQL)
                DTComprasEstadisticasH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only shows a warning when turned on. Its effect comes from the purchase CheckedChanged
    ''' handlers, which drop their WHERE filter from the oldest-date query while it is checked.
    ''' Dates that were already seeded keep their values.
    ''' </summary>
    Private Sub ckFinalizados_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckFinalizados.CheckedChanged
        If ckFinalizados.Checked Then
            Dim Msg As String
            Msg = "¡¡¡ ATENCIÓN !!!" & vbLf
            Msg = Msg & "Si activa esta opción, se eliminarán todos los documentos de compras incluidos en los filtros establecidos, " & vbLf
            Msg = Msg & "aunque dichos documentos no estén FINALIZADOS."
            MsgBox(Msg, MsgBoxStyle.Exclamation, "AVISO")
        End If
    End Sub

    ''' <summary>
    ''' Opens Aplicacion.Buscadora over the distinct series of PedidosAProveedor, using the form's
    ''' connection fields, and puts the returned value in the series box; an empty result leaves the
    ''' box unchanged. The other lookup handlers follow this pattern for their own table and column.
    ''' </summary>
    Private Sub PiLupaComprasSeriePed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasSeriePed.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT Serie FROM PedidosAProveedor GROUP BY Serie"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasSeriesPedidos.Text = sRes
        End If
    End Sub

    ''' <summary>
    ''' The provider lookup returns the Proveedor column; grouping by code and Nombre lists each
    ''' pairing once.
    ''' </summary>
    Private Sub PiLupaComprasProvPed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasProvPed.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT CodigoDeProveedor as Proveedor,Nombre FROM PedidosAProveedor GROUP BY CodigoDeProveedor,Nombre"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasProvPedidos.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasSerieAlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasSerieAlb.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT Serie FROM AlbaranProveedor GROUP BY Serie"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasSeriesAlbaranes.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasProvAlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasProvAlb.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT CodigoDeProveedor as Proveedor,Nombre FROM AlbaranProveedor GROUP BY CodigoDeProveedor,Nombre"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasProvAlbaranes.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasSerieFac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasSerieFac.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT Serie FROM FacturasProveedor GROUP BY Serie"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasSeriesFacturas.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasProvFac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasProvFac.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT CodigoDeProveedor as Proveedor,Nombre FROM FacturasProveedor GROUP BY CodigoDeProveedor,Nombre"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasProvFacturas.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasSerieEfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasSerieEfe.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT Serie FROM EfectosAPagar GROUP BY Serie"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasSeriesEfectos.Text = sRes
        End If
    End Sub

    ''' <summary>
    ''' Here Nombre comes through the inner join with Proveedores, so effects whose provider code
    ''' has no Proveedores row are not listed.
    ''' </summary>
    Private Sub PiLupaComprasProvEfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasProvEfe.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT EfectosAPagar.CodigoDeProveedor as Proveedor,Nombre FROM EfectosAPagar INNER JOIN "
        sSQL = sSQL & "Proveedores ON Proveedores.CodigoDeProveedor=EfectosAPagar.CodigoDeProveedor "
        sSQL = sSQL & "GROUP BY EfectosAPagar.CodigoDeProveedor,Nombre"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasProvEfectos.Text = sRes
        End If
    End Sub

    Private Sub PiLupaComprasSerieEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasSerieEst.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT Serie FROM EstadisticasCompras GROUP BY Serie"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Serie", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasSeriesEstadisticas.Text = sRes
        End If
    End Sub

    ''' <summary>
    ''' As with effects, the inner join with Proveedores supplies Nombre and drops codes that are
    ''' missing from Proveedores.
    ''' </summary>
    Private Sub PiLupaComprasProvEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaComprasProvEst.Click
        Dim sSQL As String
        Dim sRes As String
        Dim bOK As Boolean
        sSQL = "SELECT EstadisticasCompras.CodigoDeProveedor as Proveedor,Nombre FROM EstadisticasCompras INNER JOIN "
        sSQL = sSQL & "Proveedores ON Proveedores.CodigoDeProveedor=EstadisticasCompras.CodigoDeProveedor "
        sSQL = sSQL & "GROUP BY EstadisticasCompras.CodigoDeProveedor,Nombre"
        bOK = True
        sRes = Aplicacion.Buscadora(sSQL, "Proveedor", cbServidor.Text, cbBases.Text, txtUsuario.Text, txtPwd.Text, bOK, "", "")
        If sRes <> "" Then
            txtComprasProvEstadisticas.Text = sRes
        End If
    End Sub

#End Region

#Region " Métodos de Ventas "

    ''' <summary>
    ''' Sales orders follow the purchase pattern, but the oldest-date filter is switched by
    ''' ckFinalizadosVentas instead of ckFinalizados.
    ''' </summary>
    Private Sub ckVentasPedidos_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckVentasPedidos.CheckedChanged
        DTVentasPedidosD.Enabled = ckVentasPedidos.Checked
        DTVentasPedidosH.Enabled = ckVentasPedidos.Checked
        txtVentasSeriesPedidos.Enabled = ckVentasPedidos.Checked
        PiLupaVentasSeriePed.Enabled = ckVentasPedidos.Checked
        txtVentasClientesPedidos.Enabled = ckVentasPedidos.Checked
        PiLupaVentasClientesPed.Enabled = ckVentasPedidos.Checked

        If ckVentasPedidos.Checked Then
            If DTVentasPedidosD.Text = Now.ToShortDateString Then
                Dim sSQL As String
                sSQL = "SELECT MIN(FechaDocumento) FROM PedidosClientes"
                If ckFinalizadosVentas.Checked = False Then
                    sSQL = sSQL & " WHERE Situacion='F' OR Estado='C'"
                End If
                DTVentasPedidosD.Text = ObtenerFechaMenor(sSQL)
                DTVentasPedidosH.Text = Now.ToShortDateString
            End If
        End If
    End Sub

#End Region

End Class
