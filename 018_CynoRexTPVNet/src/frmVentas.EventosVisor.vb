' Handles clicks on the sales screen's viewer panel and the ticks of its scanner and clock timers.
' Viewer clicks open ticket recovery, messages, article or model stock, or customer selection, and
' in design mode the viewer's editor popup. The scanner tick reads the serial port, cleans the
' code and passes it to ComprobarDatosIntroducidos. The clock tick refreshes the date, the mail
' indicator and the web-service icon, checks the web sessions (which can end the program) and then
' calls ComprobarSiVentaRobada. blnDesactivadosWS is the state these paths share:
' ModeloConArticulos sets it on a web-service call, and the clock tick reads it to pick the
' connection icon.
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.Articulos

Partial Public Class frmVentas
    Inherits XtraForm

    ''' <summary>
    ''' Returns True without asking when seller passwords are not required or the seller's stored
    ''' Clave is DBNull. Otherwise it keeps asking for the key and returns False only on cancel or
    ''' on any exception.
    ''' </summary>
    Private Function VendedorIdentificadoCorrectamente(ByVal iVendedor As Integer) As Boolean
        Try
            ' The seller number is concatenated straight into the SQL, so it must be a valid
            ' integer.
            If General.Configuracion.blnPedirVendedorContraseña AndAlso VGSQL.ExecuteSQLScalar("SELECT Clave FROM Vendedores WHERE Vendedor=" & iVendedor) IsNot DBNull.Value Then
                ' iVendedorId keeps the seller as passed in, so the check below fails if iVendedor
                ' no longer matches it after Existe.
                Dim f As New frmIntroducirNumero, sClave As String = "", iVendedorId As Integer = iVendedor
                Dim blnCorrecto As Boolean = False
                With f
                    .TextoEtiqueta = Aplicacion.CadenaTraducida("frmINI", "Password") & " " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & iVendedor)
                    .EsTexto = True
                    .sValor = sClave
                    .Encriptado = True
                    .MostrarPosicion = False
                    ' blnCorrecto is never set inside the loop, so the loop ends only through the
                    ' Return statements on OK-with-valid-key or cancel.
                    Do Until blnCorrecto
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            sClave = .sValor
                            If Not BarraVendedores1.Existe(sClave, iVendedor) OrElse iVendedor <> iVendedorId Then
                                ' A wrong key shows an error and the loop shows the same dialog
                                ' again.
                                XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_Error") & " " & Aplicacion.CadenaTraducida("frmINI", "Password"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                ' The dialog is disposed on each exit path before returning.
                                .Dispose()
                                Return True
                            End If
                        Else
                            .Dispose()
                            Return False
                        End If
                    Loop
                End With
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' In design mode the click is ignored.
    ''' </summary>
    Private Sub Visor_ClickPanel() Handles Visor.ClickPanel
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        ' When blnRealizarBucleVentas is set, this click only clears the flag, so exactly one
        ' click is used up without recovering a ticket.
        If Aplicacion.blnRealizarBucleVentas Then
            Aplicacion.blnRealizarBucleVentas = False
            Exit Sub
        End If
        RecuperarTicket()
    End Sub

    Private Sub Visor_ClickMensaje() Handles Visor.ClickMensaje
        Dim oFicha As New frmMensajes
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        ' After OK the mail indicator is set again from whether mail is still pending, so it goes
        ' out once everything has been read.
        If oFicha.ShowDialog = DialogResult.OK Then
            Visor.VerNuevoMail = Helpers.DAL.Existe.CorreoPendiente
        End If
        oFicha.Dispose()
    End Sub

    Private Sub Visor_ClickDiseño() Handles Visor.ClickDiseño
        ' The viewer editor opens only in design mode and never while the form is loading or
        ' refreshing.
        If Not Aplicacion.bEstadoModoDiseño OrElse blnCargando OrElse blnRefrescando Then Exit Sub

        ' The popup is placed at the mouse, and the other editor popups are closed so only this
        ' one stays open.
        PopupEditVisor.Top = MousePosition.Y
        PopupEditVisor.Left = MousePosition.X
        CargarPopupVisor()

        PopupEditFamilia.ClosePopup()
        PopupEditHabSupAlt.ClosePopup()
        PopupEditTeclado.ClosePopup()
        PopupEditGrid.ClosePopup()
        PopupEditVendedores.ClosePopup()
        PopupEditAcciones.ClosePopup()

        PopupEditVisor.ShowPopup()
    End Sub

    ''' <summary>
    ''' Returns True when the article's model has stock rows other than a single row for this store,
    ''' which decides whether the model stock form is worth opening.
    ''' </summary>
    Private Function ModeloConArticulos(ByVal sArticulo As String) As Boolean
        Dim dttModelos As DataTable = Nothing, sModelo As String
        ' A NULL model becomes an empty string, and apostrophes in the code are doubled so the SQL
        ' literal stays valid.
        sModelo = CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'"))
        ' Stock is read through the web service only when it is in use and the store has
        ' OnlineStocks set. Otherwise the local Stocks table is used.
        If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") Then
            Try
                ' The flag is cleared before the call and set again on failure, and the clock tick
                ' turns it into the connection icon.
                blnDesactivadosWS = False
                dttModelos = WS.Obtener(iOfficeClienteID, "SELECT * FROM Stocks WHERE Modelo='" & Replace(sModelo, "'", "''") & "'").Tables(0).Copy
            Catch ex As Exception
                ' When no table was obtained, the user is warned and the local Stocks table is
                ' queried instead.
                If dttModelos IsNot Nothing Then
                    ErrorHandler("Error de Credenciales en WS " & ex.Message, SeveridadError.Informacion)
                Else
                    XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    dttModelos = VGSQL.ExecuteSQL2DT("SELECT * FROM Stocks WHERE Modelo='" & Replace(sModelo, "'", "''") & "' ORDER BY CodigoDeArticulo", False)
                End If
                blnDesactivadosWS = True
            End Try
        Else
            dttModelos = VGSQL.ExecuteSQL2DT("SELECT * FROM Stocks WHERE Modelo='" & Replace(sModelo, "'", "''") & "' ORDER BY CodigoDeArticulo", False)
        End If
        ' For example, 0 rows gives False, and 1 row whose Almacen equals intNumeroDeTienda gives
        ' False. 1 row in another store gives True, and 2 rows give True.
        If dttModelos.Rows.Count = 0 OrElse (dttModelos.Rows.Count = 1 AndAlso dttModelos.Rows(0).Item("Almacen") = intNumeroDeTienda) Then Return False
        Return True
    End Function

    Private Sub Visor_ClickImagen() Handles Visor.ClickImagen
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        If Visor.Articulo Is Nothing Then Exit Sub
        ' With sizes and colours enabled and other stock for the model, the model stock form
        ' opens. In every other case the article form opens.
        If General.Configuracion.blnActivarTallasYColores AndAlso ModeloConArticulos(Visor.Articulo.Rows(0).Item("CodigoDeArticulo")) Then
            With New frmModelosStock
                .Articulo = Visor.Articulo.Rows(0).Item("CodigoDeArticulo")
                .Modelo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace("" & Visor.Articulo.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'")
                .CargarDatos()
                .ShowDialog()
                .Dispose()
            End With
        Else
            With New frmArticulos
                .MostrarFicha = True
                .Buffer = "" & Visor.Articulo.Rows(0).Item("CodigoDeArticulo")
                .ArticuloFoco = ""
                .ShowDialog()
                .Dispose()
            End With
            ' After the article form closes, the model table is reloaded with an empty filter when
            ' sizes and colours are on.
            If General.Configuracion.blnActivarTallasYColores Then Aplicacion.CargaModelosEnTablaAplicacion("", 0, False)
        End If
        ' Focus goes back to the sales grid after either form.
        Me.GridView.GridControl.Focus()
    End Sub

    Private Sub Visor_ClickCliente() Handles Visor.ClickCliente
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        If Visor.Cliente Is Nothing Then Exit Sub
        ' Customer changes are blocked for sales that come from a customer order ("PC").
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
            AccionesNoPermitidasEnEncargos()
            Exit Sub
        End If
        Dim iCliente As Integer
        With New frmSeleccionClientes
            iCliente = Visor.Cliente.Rows(0).Item("CodigoDeCliente")
            .MostrarFicha = True
            .Buffer = "" & Visor.Cliente.Rows(0).Item("CodigoDeCliente")
            .ShowDialog()
            ' Buffer holds the customer chosen in the dialog. Only a different customer triggers
            ' the sale change and the refresh of the customer texts and line styles.
            If iCliente <> .Buffer Then
                Aplicacion.Venta.CambioDeCliente(.Buffer)
                ActualizaLiteralesCliente()
                RefrescarEstiloLineas()
            End If
            .Dispose()
        End With
        Me.GridView.GridControl.Focus()
    End Sub
End Class


'---------------------------------------INICIO BARRA DE MENU-----------------------------------
Partial Public Class frmVentas


End Class

#Region " SCANNER SERIE "
Partial Public Class frmVentas
    ''' <summary>
    ''' Polls the serial scanner on each tick, and each code read is handled once.
    ''' </summary>
    Private Sub TiScanner_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiScanner.Tick
        Try
            With Me.oScannerSerial
                Dim sCodigo As String
                .LeerPuerto()
                sCodigo = .BufferPuerto
                If Not sCodigo Is Nothing AndAlso sCodigo.Length > 0 Then
                    ' The raw code is kept in sMensajeScannerSerie before cleaning.
                    sMensajeScannerSerie = sCodigo
                    ' The port buffer is emptied so the next tick does not process the same code
                    ' again.
                    .BufferPuerto = ""
                    'aqui borraremos la parte del código que  pueda inducir a error
                    'cuando lo leemos por serie
                    Try
                        ' The listed sequences are removed, and then everything from the first
                        ' backslash on is cut. For example, "ABC\tail" becomes "ABC".
                        sCodigo = Replace(sCodigo, "\x%31", "")
                        sCodigo = Replace(sCodigo, "\x%32", "")
                        sCodigo = Replace(sCodigo, "\x%33", "")
                        sCodigo = Replace(sCodigo, "\x%34", "")
                        If InStr(sCodigo, "\") > 0 Then
                            sCodigo = Mid(sCodigo, 1, InStr(sCodigo, "\") - 1)
                        End If
                    Catch exBorraParte As Exception
                        ' If cleaning fails, the read is dropped silently.
                        Exit Sub
                    End Try

                    Try
                        ' Errors while the code is processed are shown to the user. Errors
                        ' anywhere else in the tick are swallowed.
                        ComprobarDatosIntroducidos(sCodigo)
                    Catch exCodigo As Exception
                        XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_Error") & " " & exCodigo.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TiVentaBucle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiVentaBucle.Tick
        ' The timer stops on its first tick, so each Start gives a single tick.
        Me.TiVentaBucle.Stop()
    End Sub
End Class
#End Region
'---------------------------------------FIN BARRA DE MENU--------------------------------------


'---------------------------------------INICIO BARRA DE ESTADO-----------------------------------
Partial Public Class frmVentas

    Private Sub TiFecha_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiFecha.Tick
        ' The date format comes from the status bar settings.
        Me.StbFecha.Caption = Format(Now, PantallaPrincipal.BarraEstado.strFormatoFecha)

        ' The pending-mail query runs only while messaging is on and the indicator is not yet lit.
        ' Once mail is found, later ticks skip it.
        If General.Configuracion.blnActivarMensajeria AndAlso Not Visor.VerNuevoMail Then
            If Helpers.DAL.Existe.CorreoPendiente Then
                Visor.VerNuevoMail = True
                If General.Configuracion.sAbrirMensajesAutomaticamenteEnPantalla <> "" Then
                    If Helpers.DAL.Rutinas.MostrarPantallaCorreoPendiente Then
                        Dim oFicha As New frmMensajes
                        ' In design mode this exits the whole tick, so the web-service, session
                        ' and sale checks below are skipped too.
                        If Aplicacion.bEstadoModoDiseño Then Exit Sub
                        If oFicha.ShowDialog = DialogResult.OK Then
                            Visor.VerNuevoMail = Helpers.DAL.Existe.CorreoPendiente
                        End If
                        oFicha.Dispose()
                    End If
                End If
            End If
        End If

        ' With single-sale linking and a visible seller bar, the bar is reinitialised on every
        ' tick.
        If Vendedores.Formulario.blnVincularVentaUnica AndAlso PantallaPrincipal.Vendedores.blnBarraVisible Then BarraVendedores1.Reinicializar()

        'Servicio Web de TpvNet
        If blnUtilizarWS Then
            Dim sToolTipWS As String
            ' The icon depends on two flags: a failed web-service call gives the OFF image, and a
            ' store with SistemaEmergencia set gives the _E variant.
            If blnDesactivadosWS Then

                If CBool(dttTienda.Rows(0).Item("SistemaEmergencia")) Then
                    StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSOFF_E.png")
                Else
                    StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSOFF.png")
                End If
                sToolTipWS = CadenaTraducida("Generico", "ConexionWS")
                ' The first format argument says whether the emergency system is enabled. The
                ' second gives emergency mode when it is active, and otherwise the connection
                ' error.
                sToolTipWS = String.Format(sToolTipWS, IIf(CBool(dttTienda.Rows(0).Item("SistemaEmergencia")), CadenaTraducida("Generico", "Habilitado").ToUpper, CadenaTraducida("Generico", "Deshabilitado").ToUpper), IIf(bSistemaEmergenciaActivado, CadenaTraducida("Generico", "ModoEmergencia").ToUpper, CadenaTraducida("Generico", "ErrorConexionWS").ToUpper))
            Else

                If CBool(dttTienda.Rows(0).Item("SistemaEmergencia")) Then
                    StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSON_E.png")
                Else
                    StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSON.png")
                End If
                sToolTipWS = CadenaTraducida("Generico", "ConexionWS")
                sToolTipWS = String.Format(sToolTipWS, IIf(CBool(dttTienda.Rows(0).Item("SistemaEmergencia")), CadenaTraducida("Generico", "Habilitado").ToUpper, CadenaTraducida("Generico", "Deshabilitado").ToUpper), IIf(bSistemaEmergenciaActivado, CadenaTraducida("Generico", "ModoEmergencia").ToUpper, CadenaTraducida("Generico", "Correcto").ToUpper))

            End If
            titleItem1.Text = sToolTipWS
            ' The items are cleared before adding, so repeated ticks do not pile up copies of the
            ' title.
            Me.sTooltip1.Items.Clear()
            Me.sTooltip1.Items.Add(Me.titleItem1)
            StbConexion.SuperTip = sTooltip1

        End If

        ' End stops the program at once, without closing forms, whenever the session is reported
        ' closed.
        If Licencia.tRegistro.LicenciaWsOk AndAlso blnSydeRel Then

            Dim strMensajeError As String = ""
            Try
                If Not WSSydeRel.SesionActiva(strSydeRelUsuario, strOfficeSessionID, strMensajeError) Then
                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(Me.Name, "msg_SesionCerrada"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                End If
                ' For iSydeRelTipo 1, a web-service connection marked as failed also ends the
                ' program.
                If blnDesactivadosWS AndAlso iSydeRelTipo = 1 Then
                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                End If
            Catch ex As Exception
                ' An exception ends the program only for iSydeRelTipo 1; other types carry on.
                If iSydeRelTipo = 1 Then
                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                End If
            End Try
        End If
        If Licencia.tRegistro.LicenciaWsOk Then
            If blnCloud OrElse blnLicenciaWeb Then
                Try
                    ' Exceptions here are ignored, so only an explicit inactive answer ends the
                    ' program.
                    If Not Aplicacion.WSLicencia.SesionActiva(strLicenciaNumeroDeSerie, strLicenciaUsuario, strLicenciaSessionID) Then
                        XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(Me.Name, "msg_SesionWebCerrada"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        ' The ownership check runs on every clock tick, and the action bar also calls it.
        ComprobarSiVentaRobada()

    End Sub

    ''' <summary>
    ''' Looks up the till that holds the current table in TpvVentasEnReposo. If another till holds
    ''' it, or no row exists while the seller bar is visible, the first free table is loaded
    ''' instead.
    ''' </summary>
    Private Sub ComprobarSiVentaRobada()
        'Comprobamos que la venta que se está haciendo no haya sido robada.
        Try
            If Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows.Count > 0 Then
                Dim iCaja As String
                ' Store, table and section together select the parked sale, and the section's
                ' apostrophes are doubled for the SQL literal.
                iCaja = VGSQL.ExecuteSQLScalar("SELECT NumeroDeCaja FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & Venta.Cabecera.Rows(0)("NumeroDeTienda") & " AND Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND SeccionId='" & Replace("" & Venta.Cabecera.Rows(0)("SeccionId"), "'", "''") & "'")
                If Not iCaja Is Nothing Then
                    If Venta.Cabecera.Rows(0)("NumeroDeCaja") <> iCaja Then
                        ' Ha sido robada. Cogemos otra.
                    Else
                        ' The same till still holds the sale, so nothing changes.
                        Exit Sub
                    End If
                ElseIf Not Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then
                    ' With no parked row and the seller bar hidden, the sale is kept.
                    Exit Sub
                End If
                Dim iMesa As Integer, iVendedor As Integer, iVendedorNew As Integer
                iVendedor = Venta.Vendedor.Rows(0).Item("Vendedor")
                iMesa = 0
                OcultarInput(False)
                ' A result of 0 or less means no free table, and then the current sale stays
                ' loaded.
                iMesa = Mesa.VentaRobadaCogerPrimeraLibre()
                If iMesa > 0 Then
                    CargaMesa(iMesa)
                    iVendedorNew = Venta.Vendedor.Rows(0).Item("Vendedor")
                    ' The audit entry records the old and the new seller as "old - new".
                    If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Cambio", False).ToUpper & " " & CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True).ToUpper & " AUT", CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower & "-" & CadenaTraducidaT("Generico", "pnbNuevo", False).ToLower, iVendedor & " - " & iVendedorNew, "M")
                    If Parametros.Vendedores.Formulario.blnVincularVentaUnica AndAlso PantallaPrincipal.Vendedores.blnBarraVisible Then BarraVendedores1.Reinicializar()
                End If


            End If

        Catch ex As Exception
            ' Errors are only logged, so a failed check never interrupts the sale.
            GuardarError("ComprobarSiVentaRobada: " & ex.Message, ex.StackTrace)
        End Try
    End Sub
End Class

'---------------------------------------FIN BARRA DE ESTADO------------------------------------


Partial Public Class frmVentas
End Class
