' Handles the peripherals section of the sales form's configuration, plus a few links that start
' external tools. Ticking or unticking a peripheral in CLPerifericos writes its Activo flag to the
' TPVPerifericos table for the current shop and till. It then mirrors the flag into every cached
' print or device configuration table whose first row points at the same peripheral, so running
' code sees the change without a reload. The other link handlers audit and launch a configuration
' executable with connection arguments, start a database connection tool, open a language-specific
' PDF manual and leave design mode through ProcesaAccion. The last handler feeds an icon to a grid
' column.
Imports CynoRex.Helpers.Herramientas.Numeric
Imports CynoRex.Win.Helpers.DAL
Imports System.IO
Imports CynoRex.Helpers

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Configuracion --> Periféricos"


    ''' <summary>
    ''' Runs for each check change in the peripherals list. When blnCargando is true it returns at
    ''' once, so filling the list with that flag set causes no database writes or cache edits.
    ''' e.State is the state reported for the item, and it drives both the stored 1/0 and the
    ''' in-memory Boolean.
    ''' </summary>
    Private Sub CLPerifericos_ItemCheck(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles CLPerifericos.ItemCheck
        If blnCargando Then Exit Sub
        ' The item's Value must look like "number - name" and is split at its first hyphen. For "3
        ' - Printer", InStr returns 3, Mid(value, 1, 2) is "3 " and trims to "3", which converts
        ' implicitly to 3. The name is Mid(value, 4) trimmed to "Printer". A name may contain
        ' further hyphens. A value with no hyphen makes InStr return 0, so Mid gets a length of -1
        ' and throws.
        Dim intNumeroPeriferico As Integer = Trim(Mid(CLPerifericos.Items(e.Index).Value, 1, InStr(CLPerifericos.Items(e.Index).Value, "-") - 1))
        Dim strNombrePeriferico As String = Trim(Mid(CLPerifericos.Items(e.Index).Value, InStr(CLPerifericos.Items(e.Index).Value, "-") + 1))
        ' The database row is found only by shop, till and peripheral number. The name is not part
        ' of the UPDATE and is used only for the cache matching below. Checked stores 1, and any
        ' other state, including Indeterminate, stores 0.
        VGSQL.ExecuteSQL("UPDATE TPVPerifericos SET Activo=" & IIf(e.State = CheckState.Checked, 1, 0) & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=" & intNumeroPeriferico, False, True)
        ' Each cached table is skipped when it is Nothing or empty. Only its first row is
        ' compared, and both the number and the name must match. A table for another peripheral,
        ' or one whose matching peripheral is not in row 0, keeps its old Activo value. The same
        ' test repeats for every print table that follows.
        If Not CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                ' The second "=" is a comparison, so the column receives the Boolean True or
                ' False, not the 1/0 written to the database.
                CynoRex.TPV.Net.Parametros.Impresion.Ticket.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Factura.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Cobros.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Cobros.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        ' The delivery-note, order, cash-count, message, voucher, sales, menu, time-control and
        ' label print tables below get the same first-row match as Ticket and Factura above.
        If Not CynoRex.TPV.Net.Parametros.Impresion.AlbaranCliente.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.ArqueoDeCaja.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Vale.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Vale.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Vale.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Vale.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Vale.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.VentasPorArticulo.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.VentasPorArticulo.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.VentasPorArticulo.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.VentasPorArticulo.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.VentasPorArticulo.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Menu.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Menu.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Menu.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Menu.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Menu.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.ControlHorario.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        ' The device tables under Cajon, VisorCliente, Balanza and Scanner use differently named
        ' fields but follow the same rule: row 0 must match both number and name before Activo is
        ' overwritten.
        If Not CynoRex.TPV.Net.Parametros.Cajon.Configuracion.dttCajon Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Cajon.Configuracion.dttCajon.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Cajon.Configuracion.dttCajon.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Cajon.Configuracion.dttCajon.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Cajon.Configuracion.dttCajon.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor Is Nothing AndAlso CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        If Not CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
        ' This is the last table checked. One peripheral can match several tables if it is the
        ' first row of each, and every matching table is updated on the same check change.
        If Not CynoRex.TPV.Net.Parametros.Scanner.Configuracion.dttScanner Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Scanner.Configuracion.dttScanner.Rows.Count > 0 Then
            If CynoRex.TPV.Net.Parametros.Scanner.Configuracion.dttScanner.Rows(0).Item("NumeroDePeriferico") = intNumeroPeriferico AndAlso CynoRex.TPV.Net.Parametros.Scanner.Configuracion.dttScanner.Rows(0).Item("NombrePeriferico") = strNombrePeriferico Then
                CynoRex.TPV.Net.Parametros.Scanner.Configuracion.dttScanner.Rows(0).Item("Activo") = e.State = CheckState.Checked
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves design mode by running the "ArchivoModoDiseño" action on this form. The peripherals
    ''' link runs the same action after it launches its tool.
    ''' </summary>
    Private Sub HLSalirDiseño_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLSalirDiseño.OpenLink
        ProcesaAccion("ArchivoModoDiseño", Me)
    End Sub

    ''' <summary>
    ''' The audit record is written before the Try block. An exception from auditing therefore
    ''' propagates out of the handler instead of reaching the message box below, and in that case
    ''' the tool is not launched.
    ''' </summary>
    Private Sub HLPerifericos_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLPerifericos.OpenLink
        CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Diseño", "Perifericos", False).ToUpper, "Configuration access", "TPVNET", "Sesión")
        Try
            Dim Parametros As String = ""
            ' Arguments are comma-separated KEY=value pairs. BD and SQL are wrapped in double
            ' quotes, and the user and password are not. With tienda 1, caja 2 and cloud on, the
            ' string continues "TIENDA=1,CAJA=2,CLOUD=S,IDIOMA=..." and ends with ",SQLCOMPACT=N"
            ' when blnSQLCompac is False.
            Parametros = "BD=""" & ConnectionParams.Database & """,SQL=""" & ConnectionParams.Server & """,USUARIOSQL=" & ConnectionParams.User & ","
            Parametros += "PWSQL=" & ConnectionParams.Pwd & ",TIENDA=" & intNumeroDeTienda & ",CAJA=" & intNumeroDeCaja & ","
            ' Only one of CLOUD or SYDEREL is written, and CLOUD wins when both flags are set.
            If blnCloud Then
                Parametros += "CLOUD=S"
            ElseIf blnSydeRel Then
                Parametros += "SYDEREL=S"
            End If
            ' IDIOMA is added independently for each flag. When both blnSydeRel and blnCloud are
            ' True, two IDIOMA entries appear, the SydeRel language first and then the Cloud
            ' language.
            If blnSydeRel Then
                Parametros += ",IDIOMA=" & strSydeRelIdioma.ToUpper
            End If
            If blnCloud Then
                Parametros += ",IDIOMA=" & strCloudIdioma.ToUpper
            End If
            ' IIf returns an Object, and here it is the string "S" or "N" appended directly.
            Parametros += ",SQLCOMPACT=" & IIf(blnSQLCompac, "S", "N")
            ' The executable is taken from the application's startup folder, with the built
            ' arguments appended after a single space, and started with normal focus.
            TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\SolnoVik.exe " & Parametros, vbNormalFocus)
            ' After the tool is started, this runs the same action as the exit-design link. Any
            ' exception from building the arguments or launching skips this step, and the error is
            ' shown in a message box.
            ProcesaAccion("ArchivoModoDiseño", Me)
        Catch ex As Exception
            ' Errors are shown with the translated generic "msg_Aviso" caption and an error icon.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Does nothing when the application was entered from the command line (blnEntradaLineaComandos
    ''' True). Otherwise it starts the connection tool from the startup folder. A launch failure is
    ''' reported in a message box with the same caption used by the peripherals link.
    ''' </summary>
    Private Sub HLConexionBD_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLConexionBD.OpenLink
        If Not blnEntradaLineaComandos Then
            Try
                TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\SyvoTra.exe", vbNormalFocus)
                Exit Sub
            Catch ex As System.Exception
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the configurator manual that sits next to the executable. Only the language codes
    ''' "ESP" and "CAT" select the _ES file. Any other value, including an empty code, selects the
    ''' _EN file.
    ''' </summary>
    Private Sub HLManualDTI_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLManualDTI.OpenLink
        Dim Fichero As String

        Fichero = Application.StartupPath
        Try
            If strSiglasIdioma = "ESP" OrElse strSiglasIdioma = "CAT" Then
                Fichero = Fichero & "\ConfiguradorDTI_ES.pdf"
            Else
                Fichero = Fichero & "\ConfiguradorDTI_EN.pdf"
            End If
            ' Existence is checked first so a missing manual gives a plain message instead of an
            ' exception. Process.Start hands the path to the shell, which opens it with the
            ' program associated with PDF files.
            If File.Exists(Fichero) Then
                Process.Start(Fichero)
            Else
                MsgBox("This file does not exist.")
            End If

        Catch ex As Exception
            ' Any failure from opening the file, such as having no associated PDF viewer, is shown
            ' in a plain MsgBox without a translated caption.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies values for unbound grid columns. Only the "Editar" column is filled, and every row
    ''' receives the same image looked up by the resource name "General.Editar.png". Other unbound
    ''' columns keep whatever value the grid already gave them.
    ''' </summary>
    Private Sub GVDoc_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GVDoc.CustomUnboundColumnData
        If e.Column.FieldName = "Editar" Then
            e.Value = resImagenes.GetResource("General.Editar.png")
        End If
    End Sub
End Class
