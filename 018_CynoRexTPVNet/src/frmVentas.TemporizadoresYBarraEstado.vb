' Handles the sales form's timer ticks, a scale DirectIO event and status-bar clicks. Every timer
' except TiComprobarRobo switches itself off on entry, so each acts once until re-enabled. The
' inactivity ticks reset the scale and customer displays, pick a seller again or run a web-service
' sync. Clicking the connection item when it shows the error state rechecks the web service. On
' success it reloads zero record counts, registers the local IP, sets blnUtilizarWS and
' blnDesactivadosWS, and redraws the icon and tooltip.
Imports CynoRex.AccesoDatos
Imports CynoRex.Helpers
Imports TelviZa.Win.Controls
Imports CynoRex.Win.Helpers
Imports System.Data.SqlClient
Imports System.Threading

Imports CynoRex.TPV.Net.Parametros
Imports DevExpress
Imports DevExpress.XtraEditors


Partial Public Class frmVentas
	Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"


#End Region

#Region "Inicializacion"

#End Region

#Region "Eventos"


	Private Sub TiInactividad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiInactividad.Tick
		TiInactividad.Enabled = False
		' An empty sVisorInactivo means there is nothing to reset, so the displays are left alone.
		If sVisorInactivo.Length = 0 Then Exit Sub
		Dim n As Integer

		' n is an Integer later used as a Boolean, so 1 means True. It is 1 only when the first
		' scale row's NombreWin, uppercased, is "DALBEBEX SCALE".
		If Not Balanza.Configuracion.dttBalanza Is Nothing AndAlso Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper = "DALBEBEX SCALE" Then
			n = 1
		Else
			n = 0
		End If

		' AndAlso short-circuits, so Rows(0) is read only when n is 1 and the table has rows.
		If n AndAlso Balanza.Configuracion.dttBalanza.Rows(0)("Activo") Then
			LimpioVisorDalbebex()
		End If

		Dim intVisor As Integer
		If Not VisorCliente.Configuracion.dttVisor Is Nothing AndAlso VisorCliente.Configuracion.dttVisor.Rows.Count > 0 Then
			intVisor = 1
		Else
			intVisor = 0
		End If

		If intVisor AndAlso VisorCliente.Configuracion.dttVisor.Rows(0)("Activo") Then
			' A TipoPuerto of "O" drives the display through the OPOS object; errors from it are
			' swallowed. Any other port type goes through MensajeVisorCliente with "I".
			If VisorCliente.Configuracion.dttVisor.Rows(0)("TipoPuerto").ToUpper = "O" Then
				Try
					DispositivosOPOS.Visor.ClearText()
					DispositivosOPOS.Visor.DisplayText(CadenaTraducida("Visor", "msg_NuevaVenta", False))
				Catch
				End Try
			Else
				MensajeVisorCliente("I")
			End If
			' Cleared only when an active display was reset, so with no active display the flag
			' stays set for the next tick.
			sVisorInactivo = ""
		End If
	End Sub

	Private Sub TiInactividadVenta_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiInactividadVenta.Tick
		TiInactividadVenta.Enabled = False

		' Seller selection runs before the inactivity check is called with True.
		SeleccionarVendedor()
		ComprobarInactividadVentaActiva(True)

	End Sub

	Private Sub TiInactividadSincronizar_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiInactividadSincronizar.Tick
		TiInactividadSincronizar.Enabled = False

		' Syncs only when the web service is in use and emergency mode is off. The screen is
		' refreshed afterwards so it shows the synced data.
		If blnUtilizarWS AndAlso Not Aplicacion.bSistemaEmergenciaActivado Then
			EscribeLog(Now & "   " & "Sincronización por inactividad")

			'hacemos una sync
			Helpers.DAL.Rutinas.LanzarSincronizar(True, False, True, "")

			''Refrescar la pantalla
			RefrescarPantalla()

			ComprobarInactividadVentaActiva(True)
		End If
	End Sub

	''' <summary>
	''' Does not disable itself, so the check repeats on every interval.
	''' </summary>
	Private Sub TiComprobarRobo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiComprobarRobo.Tick
		ComprobarSiVentaRobada()
	End Sub

	Private Sub TiSuplementos_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiSuplementos.Tick
		TiSuplementos.Enabled = False
		' Hides the bar only when the parameters make it float over the usual articles.
		If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
			BarraSuplementos1.Visible = False
		End If
	End Sub

	Private Sub TiAlternativos_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TiAlternativos.Tick
		TiAlternativos.Enabled = False
		If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
			BarraAlternativos1.Visible = False
		End If
	End Sub

	Private Sub Balanza_OnDirecIOEvent(ByVal source As Object, ByVal d As Microsoft.PointOfService.DirectIOEventArgs)
		'Preguntar el mensaje de la Balanza.
		Try
			' Events 1 and 2 are ignored. Event 3 answers the scale with DirectIO command 235 and
			' value 1, and any exception from it is discarded.
			Select Case d.EventNumber
				Case 1
					Exit Sub
				Case 2
					Exit Sub
				Case 3
					DispositivosOPOS.Balanza.DirectIO(235, 1, DBNull.Value)
			End Select


		Catch ex As Exception
		End Try

	End Sub

	Private Sub StbInf_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles StbInf.ItemClick
		StbFecha_ItemClick(sender, e)
	End Sub

	Private Sub StbFecha_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles StbFecha.ItemClick
		If Aplicacion.bEstadoModoDiseño Then Exit Sub
		' Permissions are a semicolon-delimited string, so wrapping the token in semicolons
		' matches it whole. A match shows the warning instead of refreshing.
		If InStr(sPermisosVendedor, ";" & "ModificarInterface" & ";") > 0 Then
			XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
		Else
			RefrescarPantalla()
		End If
	End Sub

	Private Sub StbConexion_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles StbConexion.ItemClick
		Dim sError, sToolTip As String

		If Aplicacion.bEstadoModoDiseño Then Exit Sub

		sError = ""
		sToolTip = CadenaTraducida("Generico", "ConexionWS", False)
		sToolTip = String.Format(sToolTip, IIf(Aplicacion.dttTienda.Rows(0)("SistemaEmergencia"), CadenaTraducida("Generico", "Habilitado", False).ToUpper, CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, CadenaTraducida("Generico", "ErrorConexionWS", False).ToUpper))
		' The tooltip is rebuilt with the error wording and compared with the current text. The
		' check runs only while the item shows the failed state, so a click on a "Correcto"
		' tooltip does nothing.
		If titleItem1.Text = sToolTip Then
			'Comprobar conexión
			Try
				' A first failure calls MatarCola and retries VersionWS once; only a failed retry
				' records an error in sError.
				Try
					Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS(True)
					Aplicacion.WS.VersionWS()
					Me.Cursor = Cursors.Default
				Catch ex2 As Exception
					Try
						Aplicacion.WS.MatarCola()
					Catch ex3 As Exception
					End Try
					Try
						Aplicacion.WS.VersionWS()
						Me.Cursor = Cursors.Default
					Catch ex As Exception
						Me.Cursor = Cursors.Default
						sError &= "Error de Conexión " & ex.Message
					End Try
				End Try

				If sError <> "" Then
					XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " : " & sError, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Else
					'Actualizar información
					If Clientes.Formulario.intRegistrosConsultaClientes = 0 Then
						If Especiales.Clientes.blnObtenerCodigoAsociadoDireccionesVarias Then
							Clientes.Formulario.intRegistrosConsultaClientes = Aplicacion.NumeroFilasClientesDireccionesVarias("")
						Else
							Clientes.Formulario.intRegistrosConsultaClientes = Aplicacion.WS.NumeroFilasClientes(iOfficeClienteID, "")
						End If
					End If

					If Articulos.Formulario.intRegistrosConsultaArticulos = 0 Then
						Articulos.Formulario.intRegistrosConsultaArticulos = Aplicacion.WS.NumeroFilasArticulos(iOfficeClienteID, "", intNumeroDeTienda, Parametros.General.Configuracion.blnActivarTallasYColores, sError)
					End If

					Dim sIP, sIPFromWS As String

					' Registers this till's IP with the web service when it differs from the
					' stored one. Failures here do not block the reconnection.
					Try
						sIP = Helpers.DAL.Rutinas.ObtenerIP()
						sIPFromWS = Aplicacion.WS.ObtenerIP(iOfficeClienteID, intNumeroDeTienda, intNumeroDeCaja)
						If sIP <> sIPFromWS Then
							Aplicacion.WS.UpdateIP(iOfficeClienteID, intNumeroDeTienda, intNumeroDeCaja, sIP)
						End If
					Catch ex As Exception
					End Try

					' Only the success path turns the web service back on; the catch below only
					' sets blnDesactivadosWS.
					blnUtilizarWS = True
					blnDesactivadosWS = False
					If Aplicacion.dttTienda.Rows(0)("SistemaEmergencia") Then
						' The icon with the _E suffix marks a shop with the emergency system
						' enabled.
						StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSON_E.png")
					Else
						StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSON.png")
					End If
					sToolTip = CadenaTraducida("Generico", "ConexionWS", False)
					sToolTip = String.Format(sToolTip, IIf(Aplicacion.dttTienda.Rows(0)("SistemaEmergencia"), CadenaTraducida("Generico", "Habilitado", False).ToUpper, CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, CadenaTraducida("Generico", "Correcto", False).ToUpper))

					titleItem1.Text = sToolTip
					sTooltip1.Items.Add(titleItem1)
					StbConexion.SuperTip = sTooltip1
				End If
			Catch ex As Exception
				XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " : " & sError & "-> " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
				blnDesactivadosWS = True
			End Try
		End If
	End Sub



#End Region

#Region "Procedimientos"


#End Region

End Class
