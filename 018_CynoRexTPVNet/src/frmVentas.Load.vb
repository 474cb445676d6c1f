' Load handler of the sales screen: it prepares the panels and status items, logs a seller in,
' puts a sale on screen and then starts devices, timers and start-up prompts. The steps run in a
' fixed order. The grid is built before its columns are touched, and the seller is settled before
' a sale is loaded. The sale is in place before seller permissions and the saved grid layout are
' applied. Parametros.General.Configuracion.dttVendedorHabitual holds the current seller row, and
' several steps replace it while later steps read its row 0. blnCargando stays True from the start
' of the handler until the grid's last focus moves near its end.
Imports CynoRex.Helpers
Imports TelviZa.Win.Controls
Imports CynoRex.Vgc.Negocio

Imports System.Windows.Forms.Form

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraLayout.Utils
Imports System.Windows.Forms.SystemInformation
Imports DevExpress.XtraNavBar

Imports System.Security.Cryptography
Imports System.IO


Imports System.Timers
Imports DevExpress.XtraEditors.Repository

Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.Literales
Imports CynoRex.Vgc.Entidades


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Runs once when the form first loads. The two Exit paths through Application.Exit or End
    ''' leave blnCargando still True. The paths that end in Application.Exit without Exit Sub fall
    ''' through, so the rest of this handler still runs on them.
    ''' </summary>
    Private Sub frmVentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' oStream and oData are reused by both image decodings in this handler: the company logo
        ' and the image of the current table.
        Dim oStream As MemoryStream
        Dim oData As Byte()
        Dim sMsg As String

        Dim oIniFile As IniFileIO

        ' Each numbered MsgBox checkpoint appears only when blnMostrarMensajesError is set. The
        ' numbers mark how far start-up has progressed.
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("26A - inicio Aplicacion")

        ' Cleared only after the grid has been built, a sale loaded and focus placed, near the end
        ' of this handler.
        blnCargando = True

        'ME LO TRAIGO AQUI PARA QUE NO APAREZCA EN MODO DISEÑO
        If Aplicacion.bEstadoModoDiseño = True Then
            ' Only design mode keeps the navigation menu, collapsed, and loads its design data.
            ' Every other run hides the menu entirely.
            MenuNav.OptionsNavPane.NavPaneState = NavPaneState.Collapsed
            CargarDatosModoDiseño()

        Else
            MenuNav.Visible = False
        End If

        ' The seven popup editors stay hidden. Each is still linked to its container panel, so
        ' opening an editor from code shows the matching panel.
        PopupEditFamilia.Visible = False
        PopupEditHabSupAlt.Visible = False
        PopupEditTeclado.Visible = False
        PopupEditGrid.Visible = False
        PopupEditVisor.Visible = False
        PopupEditVendedores.Visible = False
        PopupEditAcciones.Visible = False

        PopupEditFamilia.Properties.PopupControl = PopupContainerFamilia
        PopupEditHabSupAlt.Properties.PopupControl = PopupContainerHabSupAlt
        PopupEditTeclado.Properties.PopupControl = PopupContainerTeclado
        PopupEditGrid.Properties.PopupControl = PopupContainerGrid
        PopupEditVisor.Properties.PopupControl = PopupContainerVisor
        PopupEditVendedores.Properties.PopupControl = PopupContainerVendedores
        PopupEditAcciones.Properties.PopupControl = PopupContainerAcciones

        ' PiLogo becomes a child of Fondo1, so it is laid out and drawn inside that background
        ' panel.
        Fondo1.Controls.Add(PiLogo)

        'ASIGNA EL LOGO AL MENU
        If Aplicacion.blnSydeRel Then
            If blnVgeonCloud Then
                StbLogoVG.Glyph = Aplicacion.resImagenes.GetResource("LogoVGEonCloudLargo")
                Me.Icon = Aplicacion.resImagenes.GetResource("IconoVgeonCloud")
            Else
                StbLogoVG.Glyph = Aplicacion.resImagenes.GetResource("LogoSydeRel.png")
                Me.Icon = Aplicacion.resImagenes.GetResource("IconoSydeRel")
            End If
            ' StbSydeRel changes only when MostrarInformacionCuentaSydeRel returns non-empty text;
            ' then the colour left in cf and a warning glyph are applied. An empty result leaves
            ' the item as designed, and iSydeRelTipo 1 skips the account query altogether.
            If iSydeRelTipo <> 1 Then 'ASIGNA EL ESTADO DE LA CUENTA DE SYDEREL
                Dim cf As Color
                StbSydeRel.Caption = Helpers.DAL.Rutinas.MostrarInformacionCuentaSydeRel(cf)
                If StbSydeRel.Caption <> "" Then
                    StbSydeRel.Appearance.ForeColor = cf
                    StbSydeRel.Glyph = Aplicacion.resImagenes.GetResource("warning.png")
                End If
            End If
        ElseIf Aplicacion.blnCloud Then
            StbLogoVG.Glyph = Aplicacion.resImagenes.GetResource("LogoCloud.png")
            Me.Icon = Aplicacion.resImagenes.GetResource("IconoCloud")
        Else
            StbLogoVG.Glyph = Aplicacion.resImagenes.GetResource("LogoVG.png")
            Me.Icon = Aplicacion.resImagenes.GetResource("IconoTPVNET")
        End If

        ' In emergency mode the emergency logo is used and "S" is written to key SistemaActivado
        ' of section Emergencia in strIniFile, recording the active state in the ini file.
        If Aplicacion.bSistemaEmergenciaActivado Then
            PiLogo.Image = Aplicacion.resImagenes.GetResource("LogoEmergencia.png")
            PiLogo.Visible = False
            PiLogo.SizeMode = PictureBoxSizeMode.StretchImage

            oIniFile = Nothing
            oIniFile = New IniFileIO(strIniFile)
            oIniFile.WriteString("Emergencia", "SistemaActivado", "S")

        Else
            ' Logo priority outside emergency mode: LOGOVGE.PNG in the start-up folder first, then
            ' the Logo column of the first company row. Every branch assigns the image but leaves
            ' PiLogo hidden; showing it is left to other code.
            If File.Exists(Application.StartupPath & "\LOGOVGE.PNG") Then
                PiLogo.Image = Image.FromFile(Application.StartupPath & "\LOGOVGE.PNG")
                PiLogo.Visible = False
                PiLogo.SizeMode = PictureBoxSizeMode.StretchImage
            Else
                ' A DBNull logo leaves PiLogo without an image, and no error is raised.
                If Parametros.General.Empresa.dttEmpresa.Rows(0)("Logo") Is System.DBNull.Value Then
                    'No Hace Nada
                Else
                    ' The bytes are decoded into a Bitmap. Any failure, such as a column value
                    ' that is not a byte array or bytes that are not an image, is swallowed and
                    ' PiLogo keeps no image.
                    Try
                        oData = DirectCast(Parametros.General.Empresa.dttEmpresa.Rows(0)("Logo"), Byte())

                        ' The stream is not closed here. A GDI+ Bitmap built from a stream needs
                        ' that stream to stay open for the bitmap's lifetime.
                        oStream = New MemoryStream(oData)

                        PiLogo.Visible = False
                        PiLogo.SizeMode = PictureBoxSizeMode.StretchImage
                        PiLogo.Image = New Bitmap(oStream)

                    Catch ex As Exception

                    End Try

                End If
            End If

        End If


        'Fecha y Hora
        StbFecha.Caption = Format(Now, Parametros.PantallaPrincipal.BarraEstado.strFormatoFecha)

        'Version
        StbVersion.Caption = "v." & strVersion

        ' Each connection mode picks its glyph, using the "_E" variant when the store's
        ' SistemaEmergencia column is true. It then fills a translated template with two values:
        ' {0} is HABILITADO or DESHABILITADO from that column, and {1} is MODOEMERGENCIA when
        ' emergency mode is active. Otherwise {1} is the Correcto text, or ErrorConexionWS for
        ' WsOffline. Any exception, such as a missing store row or a DBNull flag, is swallowed
        ' before the tooltip is attached, leaving StbConexion without its tooltip.
        Try
            Select Case TipoConexion
                Case Aplicacion.ModoConexion.Offline

                    ' Offline with SistemaEmergencia true and emergency mode inactive gives the
                    ' ConexionOFF_E glyph and the ConexionOFF template filled with HABILITADO and
                    ' the upper-cased Correcto text.
                    If CBool(dttTienda.Rows(0)("SistemaEmergencia")) Then
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionOFF_E.png")
                    Else
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionOFF.png")
                    End If

                    sMsg = Aplicacion.CadenaTraducida("Generico", "ConexionOFF", False)
                    sMsg = String.Format(sMsg, IIf(CBool(dttTienda.Rows(0)("SistemaEmergencia")), Aplicacion.CadenaTraducida("Generico", "Habilitado", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, Aplicacion.CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Correcto", False).ToUpper))

                    titleItem1.Text = sMsg
                Case Aplicacion.ModoConexion.Online

                    If CBool(dttTienda.Rows(0)("SistemaEmergencia")) Then
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionON_E.png")
                    Else
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionON.png")
                    End If


                    sMsg = Aplicacion.CadenaTraducida("Generico", "ConexionON", False)
                    sMsg = String.Format(sMsg, IIf(CBool(dttTienda.Rows(0)("SistemaEmergencia")), Aplicacion.CadenaTraducida("Generico", "Habilitado", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, Aplicacion.CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Correcto", False).ToUpper))

                    titleItem1.Text = sMsg

                ' WsOffline and WsOnline share the ConexionWS template. They differ only in the
                ' glyph and in {1}, which reads as a connection error here when emergency mode is
                ' inactive.
                Case Aplicacion.ModoConexion.WsOffline


                    If CBool(dttTienda.Rows(0)("SistemaEmergencia")) Then
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSOFF_E.png")
                    Else
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSOFF.png")
                    End If

                    sMsg = Aplicacion.CadenaTraducida("Generico", "ConexionWS", False)
                    sMsg = String.Format(sMsg, IIf(CBool(dttTienda.Rows(0)("SistemaEmergencia")), Aplicacion.CadenaTraducida("Generico", "Habilitado", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, Aplicacion.CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "ErrorConexionWS", False).ToUpper))

                    titleItem1.Text = sMsg

                Case Aplicacion.ModoConexion.WsOnline
                    If CBool(dttTienda.Rows(0)("SistemaEmergencia")) Then
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSON_E.png")
                    Else
                        StbConexion.Glyph = Aplicacion.resImagenes.GetResource("General.ConexionWSON.png")

                    End If

                    sMsg = Aplicacion.CadenaTraducida("Generico", "ConexionWS", False)
                    sMsg = String.Format(sMsg, IIf(CBool(dttTienda.Rows(0)("SistemaEmergencia")), Aplicacion.CadenaTraducida("Generico", "Habilitado", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(Aplicacion.bSistemaEmergenciaActivado, Aplicacion.CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper, Aplicacion.CadenaTraducida("Generico", "Correcto", False).ToUpper))

                    titleItem1.Text = sMsg
            End Select
            ' The tooltip gets its single title item only after a mode has written the text. A
            ' TipoConexion matching no case still attaches the tooltip with titleItem1's previous
            ' text.
            sTooltip1.Items.Add(titleItem1)
            StbConexion.SuperTip = sTooltip1
        Catch ex As Exception
        End Try

        'Crear el grid
        PreparaGrid()

        ' Columns are looked up by name, so PreparaGrid must have run first. On a Pda register
        ' only Descripcion and Importe are best-fitted.
        If CBool(dttCaja.Rows(0)("Pda")) Then '1 sola columna
            With GridView
                .Columns("Descripcion").BestFit()
                .Columns("Importe").BestFit()

            End With
        End If

        ' PreparaLayout runs before PosicionaControles, so the controls are positioned inside the
        ' layout just prepared.
        PreparaLayout()


        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("27 - Posicionando controles")

        PosicionaControles()

        ' The form drops TopMost before the splash closes, so dialogs opened later in this handler
        ' are not hidden behind it.
        TopMost = False

        Call Main.frmSplash.CloseSplash()

        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("28 - Boton ventas en reposo")

        ' The sale button text is set only when resting sales are enabled and the button exists.
        ' In sector RES with a current sale header, the text is the section, " / " and the
        ' header's Observaciones, or its Mesa when Observaciones is null or empty. For example,
        ' section "Terraza", Mesa 12 and empty Observaciones give "Terraza / 12". OrElse stops
        ' before comparing a DBNull value with "".
        If Parametros.General.Configuracion.blnVentasEnReposo Then
            If Not oBotonVenta Is Nothing Then
                If Parametros.General.Configuracion.strSector = "RES" Then
                    If Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows.Count > 0 Then
                        oBotonVenta.Textos(intLiteralAccionVenta) = BotonVenta(
                            Aplicacion.Seccion & " / " & IIf(
                                CBool(
                                    Venta.Cabecera.Rows(0)("Observaciones") Is System.DBNull.Value
                                ) OrElse CBool(
                                    Venta.Cabecera.Rows(0)("Observaciones") = ""
                                ), Venta.Cabecera.Rows(0)("Mesa"),
                                   Venta.Cabecera.Rows(0)("Observaciones")
                            ), 0
                        )

                        'Cambiado para poder mostrar las imagenes de la mesa actual 	-- begin
                        If Not VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " AND Salon='" & Replace(Aplicacion.Seccion, "'", "''") & "'", True) Is System.DBNull.Value Then
                            ' The same scalar query runs three times: to rule out DBNull, to rule
                            ' out Nothing when no row matches, and to fetch the bytes. When the
                            ' table has an image, the text shrinks to the section alone.
                            If Not VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " AND Salon='" & Replace(Aplicacion.Seccion, "'", "''") & "'", True) Is Nothing Then

                                oData = VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " AND Salon='" & Replace(Aplicacion.Seccion, "'", "''") & "'", True)

                                oStream = New MemoryStream(oData)

                                ' If the bytes are not a valid image, the table button falls back
                                ' to the built-in table-selection image and keeps the longer text
                                ' set above.
                                Try
                                    oBotonVenta.Imagenes(0) = New Bitmap(oStream)
                                    oBotonVenta.Textos(intLiteralAccionVenta) = BotonVenta(Aplicacion.Seccion, 0)
                                Catch ex As Exception
                                    oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoSeleccionarMesa.png")

                                End Try
                            End If
                        End If
                        'Cambiado para poder mostrar las imagenes de la mesa actual 	-- end

                    Else
                        ' With no current sale header, the text falls back to the section alone.
                        ' Outside sector RES it is built from BotonVenta(0, 0).
                        oBotonVenta.Textos(intLiteralAccionVenta) = BotonVenta(Aplicacion.Seccion, 0)
                    End If

                Else
                    oBotonVenta.Textos(intLiteralAccionVenta) = BotonVenta(0, 0)
                End If
                ' The button's state is copied from the action bar after the text and image
                ' changes.
                oBotonVenta.SetEstado(BarraAcciones1.Estado)
            End If
        End If

        ' The customer visor is hidden on a Pda register. The row indicator follows the grid
        ' setting there, while other registers always show it.
        Visor.Visible = Not dttCaja.Rows(0)("Pda")

        'Barra de exploracion
        If CBool(dttCaja.Rows(0)("Pda")) Then

            GridView.OptionsView.ShowIndicator = Parametros.PantallaPrincipal.Grid.blnMostrarIndicador

        Else
            GridView.OptionsView.ShowIndicator = True
        End If

        'Se libera la venta que pueda estar sin ocupar de mi caja 
        If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then
            ' With one linked sale per seller, unoccupied sales held by this register are released
            ' and the sale list is refreshed before a seller takes one.
            Mesa.LiberarVentasDeMiCaja()
            Mesa.RefrescarVentas(True)
        End If

        'Damos de alta al vendedor habitual
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("29 - Mostrar Vendedores")

        ' With the sellers bar visible, the habitual seller is logged in automatically and no
        ' dialog is shown.
        If Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then
            'Se muestra la venta del vendedor habitual

            If Parametros.Vendedores.Formulario.blnVincularVentaUnica OrElse
                                            Parametros.Vendedores.Formulario.blnObtenerVentaPorDefecto Then

                'Se selecciona la venta del vendedor
                Dim intSecuencial As Integer
                ' A result of 0 means no sale could be taken or created for the habitual seller.
                intSecuencial = Mesa.CogerPrimeraLibreOCrear(
                  Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), True)

                'Si no se puede seleccionar la mesa
                If intSecuencial = 0 Then
                    ' The habitual seller is replaced by the first seller in
                    ' Aplicacion.dttVendedores whose code differs, and the change is audited. For
                    ' example, habitual 3 with sellers 3, 5 and 7 switches to 5. If the list holds
                    ' only the current seller, nothing changes. The new seller gets no sale here;
                    ' the sale-loading step further down tries again.
                    Dim intIndexVendedorHabitual As Integer

                    'Se quita al vendedor ocupado
                    For intIndexVendedorHabitual = 0 To aplicacion.dttVendedores.Rows.Count - 1
                        If aplicacion.dttVendedores.Rows(intIndexVendedorHabitual)("Vendedor") <> Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") Then
                            Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & aplicacion.dttVendedores.Rows(intIndexVendedorHabitual)("Vendedor"), False, True)

                            'Por cambio de vendedor
                            GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & Aplicacion.CadenaTraducidaT("Generico", "Vendedor", True).ToUpper, "Login", Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), "M")

                            Exit For

                        End If
                    Next

                End If
            End If

            ' Applied after the seller may have changed above, so the colour belongs to the seller
            ' finally chosen.
            If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
                ActualizaColorVendedor()
            End If

            ' Application.Exit returns to the caller, so this Load handler is left right after it.
            If Not VendedorIdentificadoCorrectamente(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor")) Then
                Application.Exit()
                Exit Sub
            End If

        Else
            'Se Visualiza el formulario del vendedor
            Dim oForm As New frmSeleccionVendedor

            oForm.FormularioEnInicioSesion = True 'Se informa a oForm que es la primera vez que se logea. NO EN EL CAMBIO NORMAL DEL VENDEDOR
            ' The dialog opens 15 pixels below the customer visor, and the form's background image
            ' is cleared while it is shown.
            oForm.Top = Visor.Top + Visor.Height + 15
            oForm.RedimensionarControles()

            BackgroundImage = Nothing

            ' While the seller dialog is open, an active scale's own display is cleared or hidden.
            ' The upper-cased NombreWin chooses among the three recognised scale types; any other
            ' name leaves the scale untouched. The matching block after the dialog restores the
            ' display.
            If Not Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso
                                       Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso
                                       CBool(Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("Activo")) Then
                Dim strTipoConexion = Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper
                If strTipoConexion = "DALBEBEX SCALE" Then
                    ShowMessageBlueDisplay("", 1, 20, 11, 0)
                ElseIf strTipoConexion = "AVERY" Then
                    BalanzaDLL.OcultarVisorVendedor()
                ElseIf strTipoConexion = "METTLERTOLEDO" Then
                    BalanzaMettlerToledo.OcultarVisor(True)
                End If
            End If

            ' On OK the seller row is reloaded by the chosen code, the seller's colour is applied,
            ' and the dialog is disposed before the audit record is written.
            If oForm.ShowDialog(Me) = DialogResult.OK Then

                Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & oForm.Vendedor, False, True)

                If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
                    GridView.Appearance.Empty.BackColor = oForm.ColorVendedor
                End If

                oForm.Dispose()
                'Por cambio de vendedor
                GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & Aplicacion.CadenaTraducidaT("Generico", "Vendedor", True).ToUpper, "Login", Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), "M")

                'Se actualiza la sesión
                If Licencia.tRegistro.LicenciaWsOk AndAlso (blnCloud OrElse blnLicenciaWeb) Then
                    Try
                        ' The session label is the licence user in cloud mode, otherwise the
                        ' seller code and name. For example, seller 4 named ANA gives "4 - ANA".
                        ' Web service errors are swallowed, so a failed update does not stop the
                        ' login.
                        Aplicacion.WSLicencia.ActualizarSesion(strLicenciaNumeroDeSerie, strLicenciaUsuario, strLicenciaSessionID,
                                                IIf(blnCloud, strLicenciaUsuario, Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") & " - " &
                                                        Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre")))
                    Catch ex As Exception

                    End Try
                End If

            Else

                ' A cancelled login closes the open SydeRel sessions and the licence session
                ' before exiting.
                If Licencia.tRegistro.LicenciaWsOk AndAlso blnSydeRel Then WSSydeRel.CerrarSesionesAbiertasSydeRel(strSydeRelUsuario, strSydeRelPwd, "")
                If Licencia.tRegistro.LicenciaWsOk AndAlso (blnCloud OrElse blnLicenciaWeb) Then
                    Try
                        Aplicacion.WSLicencia.CerrarSesionAbierta(strLicenciaNumeroDeSerie, strLicenciaUsuario, strLicenciaSessionID,
                                                Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") & " - " &
                                                        Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre") & " (TPV)"
                                                       )
                    Catch ex As Exception

                    End Try
                End If

                ' A controlled close runs AccionesParaCerrarTpv and optionally shuts the machine
                ' down at once with forced closing of programs. End then stops the process
                ' immediately, without raising further form events.
                If Not Parametros.General.Configuracion.blnCierreNOControlado Then
                    AccionesParaCerrarTpv()

                    If Parametros.General.Configuracion.blnApagarEquipoAlSalir Then
                        Process.Start("shutdown.exe", " -s -t 0 -f")
                    End If
                    End

                Else
                    ' An uncontrolled close skips AccionesParaCerrarTpv. End is reached only if
                    ' Application.Exit throws, and since Application.Exit returns normally, the
                    ' rest of this handler still runs on that path.
                    If Parametros.General.Configuracion.blnApagarEquipoAlSalir Then
                        Process.Start("shutdown.exe", " -s -t 0 -f")
                    End If
                    Try
                        Application.Exit()

                    Catch ex As Exception
                        End
                    End Try
                End If
            End If
            ' Restores each recognised scale's display after the dialog, on both outcomes unless
            ' End has already stopped the process.
            If Not Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso
                        Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso
                        CBool(Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("Activo")) Then
                Dim strTipoConexion = Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper
                If strTipoConexion = "DALBEBEX SCALE" Then
                    ShowDisplayPC(False)
                ElseIf strTipoConexion = "AVERY" Then
                    BalanzaDLL.MostrarVisorVendedor()
                ElseIf strTipoConexion = "METTLERTOLEDO" Then
                    BalanzaMettlerToledo.OcultarVisor(False)

                End If
            End If
        End If

        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("31 - si táctil barra familias")

        If Parametros.PantallaPrincipal.Familias.blnBarraVisible Then

            ' The initial family is selected unless subfamily selection and subfamily
            ' initialisation are both on.
            If Not (Parametros.General.Configuracion.blnSeleccionSubfamilia AndAlso Parametros.General.Configuracion.blnInicializarSubFamilia) Then
                BarraFamilias1.SeleccionaFamiliaInicial()
            End If

        End If

        ' When families alternate with habitual articles, both bars start hidden.
        If Parametros.PantallaPrincipal.Familias.blnAlternarFamiliasConArticulosHabituales Then
            BarraFamilias1.Visible = False
            BarraArticulos1.Visible = False

        End If

        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("32 - Crear nueva venta")

        If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then

            'Se coge la primera libre o se crea
            Dim intSecuencial As Integer
            ' Takes the first free sale of the habitual seller or creates one; a positive sequence
            ' number is loaded directly.
            intSecuencial = Mesa.CogerPrimeraLibreOCrear(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), False)

            If intSecuencial > 0 Then
                CargaMesa(intSecuencial)
            Else

                Dim i As Integer
                Dim bEncontrado As Boolean = False


                ' With no sale available, resting sales of the current section in Situacion 0 or 1
                ' are looked up, for every register or only this one. The first row's last seller
                ' becomes the habitual seller and that row's table is loaded.
                Dim sSeccion As String = SeccionActual()
                Dim strSqlMesas As String
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    strSqlMesas = "SELECT Mesa,Situacion,NumeroDeCaja,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND (Situacion=0 or Situacion=1)"
                    strSqlMesas = String.Format(strSqlMesas, Aplicacion.intNumeroDeTienda, Replace(sSeccion, "'", "''"))
                Else
                    strSqlMesas = "SELECT Mesa,Situacion,NumeroDeCaja,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}' AND (Situacion=0 or Situacion=1)"
                    strSqlMesas = String.Format(strSqlMesas, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, Replace(sSeccion, "'", "''"))
                End If

                Dim dttMesas As DataTable
                dttMesas = VGSQL.ExecuteSQL2DT(strSqlMesas, False, True)

                If dttMesas.Rows.Count > 0 Then
                    Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & dttMesas.Rows(0)("CodigoDeVendedorUltimo"), False, True)

                    CargaMesa(dttMesas.Rows(0)("Mesa"))
                Else

                    ' With no resting sales in the section, every resting sale is scanned for the
                    ' first seller in Aplicacion.dttVendedores who is nobody's
                    ' CodigoDeVendedorUltimo. Exit For leaves i on that seller. For example,
                    ' sellers 1, 2 and 3 with last sellers 1 and 3 stop at i = 1, which is seller
                    ' 2. With no resting sales at all, seller 1 is picked at i = 0.
                    dttMesas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo", False, True)

                    'Tiene venta libre: la cargamos
                    For i = 0 To Aplicacion.dttVendedores.Rows.Count - 1


                        bEncontrado = False

                        For k As Integer = 0 To dttMesas.Rows.Count - 1
                            If Aplicacion.dttVendedores.Rows(i)("Vendedor") = dttMesas.Rows(k)("CodigoDeVendedorUltimo") Then
                                bEncontrado = True
                                Exit For
                            End If
                        Next

                        If Not bEncontrado Then
                            Exit For
                        End If

                    Next

                    ' If every seller already appears in a resting sale, or no sale can be taken
                    ' for the free seller, Application.Exit is requested instead of loading a
                    ' table.
                    If Not bEncontrado Then

                        'Se informa los datos basicos del control del vendedor Se elige el primer vendedor que no coincida con el seleccionado en el Modulo Dispositivo
                        Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Aplicacion.dttVendedores.Rows(i)("Vendedor"), False, True)

                        intSecuencial = Mesa.CogerPrimeraLibreOCrear(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), False)


                        If intSecuencial > 0 Then
                            CargaMesa(intSecuencial)
                        Else
                            Application.Exit()
                        End If
                    Else
                        Application.Exit()
                    End If
                End If

            End If

            ' The status bar shows the final seller's name upper-cased, whichever route chose it.
            StbVendedor.Caption = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre").ToUpper

            If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
                Dim oPermisos() As DataRow
                ' The habitual seller must be present in Aplicacion.dttVendedores, as the first
                ' match is read without checking the count. A DBNull Color keeps the grid's
                ' current background.
                oPermisos = Aplicacion.dttVendedores.Select("Vendedor=" & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"))

                If Not oPermisos(0)("Color") Is DBNull.Value Then
                    GridView.Appearance.Empty.BackColor = oPermisos(0)("Color")
                End If
            End If
        ElseIf Parametros.Vendedores.Formulario.blnObtenerVentaPorDefecto Then
            'Se coge la primera libre o se crea
            Dim intSecuencial As Integer
            ' Same route as the linked-sale case, but without the earlier release of this
            ' register's sales.
            intSecuencial = Mesa.CogerPrimeraLibreOCrear(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), False)

            If intSecuencial > 0 Then
                CargaMesa(intSecuencial)
            Else

                Dim i As Integer
                Dim bEncontrado As Boolean = False


                Dim sSeccion As String = SeccionActual()
                Dim strSqlMesas As String
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    ' ORDER BY Situacion DESC puts Situacion 1 rows before 0 rows, so the table
                    ' loaded from row 0 prefers Situacion 1. The linked-sale queries above have no
                    ' ordering.
                    strSqlMesas = "SELECT Mesa,Situacion,NumeroDeCaja,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND (Situacion=0 or Situacion=1) ORDER BY Situacion DESC"
                    strSqlMesas = String.Format(strSqlMesas, Aplicacion.intNumeroDeTienda, Replace(sSeccion, "'", "''"))
                Else
                    strSqlMesas = "SELECT Mesa,Situacion,NumeroDeCaja,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}' AND (Situacion=0 or Situacion=1)  ORDER BY Situacion DESC"
                    strSqlMesas = String.Format(strSqlMesas, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, Replace(sSeccion, "'", "''"))
                End If

                Dim dttMesas As DataTable
                dttMesas = VGSQL.ExecuteSQL2DT(strSqlMesas, False, True)

                If dttMesas.Rows.Count > 0 Then
                    Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & dttMesas.Rows(0)("CodigoDeVendedorUltimo"), False, True)

                    CargaMesa(dttMesas.Rows(0)("Mesa"))
                Else

                    dttMesas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo", False, True)

                    'Tiene venta libre: la cargamos
                    For i = 0 To Aplicacion.dttVendedores.Rows.Count - 1


                        bEncontrado = False

                        For k As Integer = 0 To dttMesas.Rows.Count - 1
                            If Aplicacion.dttVendedores.Rows(i)("Vendedor") = dttMesas.Rows(k)("CodigoDeVendedorUltimo") Then
                                bEncontrado = True
                                Exit For
                            End If
                        Next

                        If Not bEncontrado Then
                            Exit For
                        End If

                    Next

                    If Not bEncontrado Then

                        'Se informa los datos basicos del control del vendedor Se elige el primer vendedor que no coincida con el seleccionado en el Modulo Dispositivo
                        Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Aplicacion.dttVendedores.Rows(i)("Vendedor"), False, True)

                        intSecuencial = Mesa.CogerPrimeraLibreOCrear(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), False)

                        If intSecuencial > 0 Then
                            CargaMesa(intSecuencial)
                        Else
                            Application.Exit()
                        End If
                    Else
                        Application.Exit()
                    End If
                End If

            End If

            StbVendedor.Caption = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre").ToUpper

            If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
                Dim oPermisos() As DataRow
                oPermisos = Aplicacion.dttVendedores.Select("Vendedor=" & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"))

                If Not oPermisos(0)("Color") Is DBNull.Value Then
                    GridView.Appearance.Empty.BackColor = oPermisos(0)("Color")
                End If
            End If

        Else

            'Se simula que se pulsa la tarea OcultoNuevaVenta
            ProcesaAccion("OcultoNuevaVenta", Me)
        End If

        ' The form is made visible only after a sale is on screen, before permissions and the grid
        ' layout are applied.
        Me.Visible = True

        'Permisos
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("33 - Permisos vendedores")

        ' When a password is required and the loaded sale belongs to another seller, the sale is
        ' moved to the habitual seller before that seller's permissions are applied.
        If Parametros.General.Configuracion.blnPedirVendedorContraseña _
        AndAlso Venta.Vendedor.Rows(0)("Vendedor") <> Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") Then

            Aplicacion.Venta.CambioDeVendedor(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"))

        End If
        PermisosVendedor(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"))

        If Parametros.General.Configuracion.blnPedirClienteInicioVenta Then
            ' Asks for a customer at start-up only when the setting requires it; the customer and
            ' seller literals are refreshed in either case.
            SeleccionarCliente(False, "")
        End If
        ActualizaLiteralesCliente()

        ActualizaLiteralesVendedor()

        'Referenciar el objeto PantallaPrincipal de la clase Aplicacion con el formulario frerente
        Aplicacion.PantallaPrincipal = Me

        'Define las opciones activas de visualización
        Grid.ForceInitialize()
        'Carga el aspecto del Grid
        Aplicacion.RecuperaGridLayout(strSeccionLayout, GridView)

        ' These visibility settings run after RecuperaGridLayout, so they override whatever the
        ' saved layout stored for these four columns.
        GridView.Columns.Item("Observaciones").Visible = Parametros.General.Configuracion.blnObservacionesPorLinea
        GridView.Columns.Item("ColPromocion").Visible = False
        GridView.Columns.Item("ColPvp").Visible = False
        GridView.Columns.Item("CodigoDeVendedor").Visible = Parametros.General.Configuracion.blnVendedorPorLinea

        'Info total
        GridView.OptionsView.ShowFooter = CBool(Aplicacion.dttCaja.Rows(0)("Pda")) OrElse Parametros.PantallaPrincipal.Grid.blnVerTotalImporte

        'Activar timers
        TiFecha.Enabled = True
        ' Only TiFecha is enabled here. The other timers stay disabled, and three of their
        ' intervals are set further down once the rest of start-up has run.
        TiLiberarVentaActiva.Enabled = False
        ' The configured values are seconds, for example 30 becomes 30000 ms. The first is set
        ' only when positive; the other two are assigned unconditionally, and a timer rejects an
        ' interval of 0 or less, unlike the intervals further down that are set only when positive.
        If Parametros.VisorCliente.Configuracion.intTiempoInactividad > 0 Then
            TiInactividad.Interval = Parametros.VisorCliente.Configuracion.intTiempoInactividad * 1000
        End If
        TiAlternativos.Interval = Parametros.PantallaPrincipal.Alternativos.intTiempoInactividad * 1000
        TiSuplementos.Interval = Parametros.PantallaPrincipal.Suplementos.intTiempoInactividad * 1000
        TiInactividadVenta.Enabled = False
        TiInactividadSincronizar.Enabled = False
        TiComprobarRobo.Enabled = False
        ' TiComprobarRobo's interval is a fixed 3000 ms, or 3 seconds, not taken from a setting.
        TiComprobarRobo.Interval = 3000
        TiVentaBucle.Enabled = False

        'Establece el foco 
        GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")
        GridView.MoveFirst()

        ' With serial-number handling, each row shows its Observaciones as a preview line under
        ' it, with as many lines as the text needs.
        If Parametros.General.Empresa.blnTratamientoNumerosSerie Then 'Mejora con numeros de serie
            GridView.OptionsView.ShowPreview = True
            GridView.OptionsView.AutoCalcPreviewLineCount = True


            GridView.PreviewFieldName = "Observaciones"

        End If

        'Ahora los permisos de los vendedores
        'Layout
        GridView.OptionsCustomization.AllowColumnMoving = InStr(sPermisosVendedor, ";ModificarInterface;") = 0
        GridView.OptionsCustomization.AllowColumnResizing = InStr(sPermisosVendedor, ";ModificarInterface;") = 0

        ' Focus goes to the grid and the row moves end past the last row. blnCargando is cleared
        ' only after these moves.
        Grid.Focus()
        With GridView
            .MoveFirst()
            .MoveLast()
            .MoveNext()
        End With

        'MOVE LAST Y NEXT PARA QUE EL FOCO NO SE PIERDA
        blnCargando = False

        ' An active customer display with port type "O" is driven through OPOS: it is cleared and
        ' shows the translated new-sale message, and display errors are swallowed. Any other port
        ' type goes through MensajeVisorCliente("I").
        If Not Parametros.VisorCliente.Configuracion.dttVisor Is Nothing AndAlso
           Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count > 0 AndAlso
           CBool(Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo")) Then
            MsgT("Mensaje inicio del visor")

            If Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("TipoPuerto").ToUpper = "O" Then

                Try

                    DispositivosOPOS.Visor.ClearText()
                    DispositivosOPOS.Visor.DisplayText(CadenaTraducida("Visor", "msg_NuevaVenta", False))

                Catch

                End Try

            Else
                MensajeVisorCliente("I")
            End If
        End If

        'Comprobacion del scanner
        If Not Parametros.Scanner.Configuracion.dttScanner Is Nothing AndAlso
           Parametros.Scanner.Configuracion.dttScanner.Rows.Count > 0 AndAlso
           CBool(Parametros.Scanner.Configuracion.dttScanner.Rows(0)("Activo")) AndAlso
           CBool(Parametros.Scanner.Configuracion.dttScanner.Rows(0).Item("TipoPuerto").toupper = "S") Then
            ' The serial scanner starts only when it is active and its port type is "S".
            MsgT("Mensaje inicio del scanner")

            oScannerSerial = New DirectPrintHelperSerial(Parametros.Scanner.Configuracion.dttScanner)

            ' Assume SerialPort is in a valid state already
            oScannerSerial.Open()

            ' intTiempoComprobacionLectura is used as milliseconds as it stands, unlike the
            ' settings in seconds that are multiplied by 1000.
            TiScanner.Interval = Parametros.Scanner.Configuracion.intTiempoComprobacionLectura
            TiScanner.Enabled = True

        End If


        Try

            ' Offers pending transfer delivery notes for this store's warehouse: not received, not
            ' retained and with no state. They come from the web service when WS use and the
            ' store's OnlineTraspasos allow it, and from the local database otherwise.
            If Parametros.General.Configuracion.blnRecepcionarAlbaranesDesdeTPV Then


                Dim dttAlbaranRecepcionar As DataTable

                dttAlbaranRecepcionar = Nothing

                Dim strWhereAlbaran As String

                strWhereAlbaran = "CodigoDeAlmacenDestino=" & intNumeroDeTienda & " AND Recepcionado=0 AND Retenido=0 AND Estado is NULL"


                If blnUtilizarWS AndAlso aplicacion.dttTienda.Rows(0)("OnlineTraspasos") Then
                    Try
                        If Not blnDesactivadosWS Then
                            ' The web service result is copied and its times adjusted by
                            ' AdjustDSTimeZone. On the first failure blnDesactivadosWS is set, so
                            ' later calls skip the service and the table stays Nothing, which
                            ' skips the prompt.
                            dttAlbaranRecepcionar = WS.Obtener(aplicacion.iOfficeClienteID, "SELECT * FROM AlbaranTraspaso WHERE " & strWhereAlbaran & " ORDER BY Posicion").Tables(0).Copy
                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dttAlbaranRecepcionar)
                        End If
                    Catch ex As Exception
                        blnDesactivadosWS = True
                        ErrorHandler("Error de Credenciales en WS obteniendo albaranes de recepción: " & ex.Message, SeveridadError.Informacion)
                    End Try
                Else
                    dttAlbaranRecepcionar = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranTraspaso WHERE " & strWhereAlbaran & " ORDER BY Posicion", False, True)
                End If

                If Not dttAlbaranRecepcionar Is Nothing Then
                    With dttAlbaranRecepcionar

                        If .Rows.Count > 0 Then

                            Dim msg As String

                            ' One note is named as Serie-Numero/Año in the message; two or more
                            ' get the generic message.
                            If .Rows.Count = 1 Then
                                msg = String.Format(Aplicacion.CadenaTraducida(Name, "msg_RecepcionarAlbaranes", False),
                                                .Rows(0)("Serie") & "-" & .Rows(0)("Numero") & "/" & .Rows(0)("Año")
                                               )
                            Else
                                msg = Aplicacion.CadenaTraducida(Name, "msg_RecepcionarAlbaranesVarios", False)
                            End If

                            If XtraMessageBox.Show(
                                    Me,
                                    msg,
                                    Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False),
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Question
                                ) = DialogResult.Yes Then

                                ' A listed StocksRecepcionDeMercancias permission withholds the
                                ' receiving action and shows a no-permission warning; otherwise
                                ' CargaAlbaranTraspaso opens the note. Any exception in this block
                                ' is shown in a message box.
                                If InStr(sPermisosVendedor, ";StocksRecepcionDeMercancias;") > 0 Then
                                    XtraMessageBox.Show(
                                        Me,
                                        Aplicacion.CadenaTraducida(Name, "msg_NoPermiso", False),
                                        Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False),
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation
                                    )
                                Else
                                    CargaAlbaranTraspaso()

                                End If


                            End If

                        End If

                    End With
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'SE COMPRUEBA SI HAY MENSAJE PENDIENTE
        If Parametros.General.Configuracion.blnActivarMensajeria Then
            ' VerNuevoMail is set before asking, whatever the answer, and the check runs only
            ' while it is still false.
            If Not Visor.VerNuevoMail Then
                If Existe.CorreoPendiente() Then
                    Visor.VerNuevoMail = True
                    If XtraMessageBox.Show(
                    Me,
                    Aplicacion.CadenaTraducida(Name, "msg_VerMensajes", False),
                    Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False),
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question
                ) = DialogResult.Yes Then
                        Visor_ClickMensaje()
                    End If

                End If
            End If
        End If


        'Activar emergencia si es necesario
        StbEmergencia.Caption = ""
        ' Restored is checked after activated, so when both flags are set the green
        ' synchronisation status wins.
        If Aplicacion.bSistemaEmergenciaActivado Then
            StbEmergencia.Caption = Aplicacion.CadenaTraducida("Emergencia", "SistemaHabilitado", False).ToUpper
            StbEmergencia.Glyph = Aplicacion.resImagenes.GetResource("EmergenciaRojo.png")
        End If

        If Aplicacion.bSistemaEmergenciaRestaurado Then
            StbEmergencia.Caption = Aplicacion.CadenaTraducida("Emergencia", "SincronizacionOK", False).ToUpper
            StbEmergencia.Glyph = Aplicacion.resImagenes.GetResource("EmergenciaVerde.png")
        End If

        'Ejecutar la accion recibida por parametro y que provenga desde la misma base de datos
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("34 - Accion")

        ' A task passed in strTarea runs through ProcesaAccion only after the screen, seller and
        ' sale are in place.
        If strTarea <> "" Then
            ProcesaAccion(strTarea, Me)
        End If

        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("35 - Timers")

        ' Each interval is converted from seconds and set only when positive; otherwise the timer
        ' keeps its designer interval.
        If Parametros.Vendedores.Formulario.intTiempoParaLiberarVenta > 0 Then
            TiLiberarVentaActiva.Interval = Parametros.Vendedores.Formulario.intTiempoParaLiberarVenta * 1000
        End If
        If Parametros.Vendedores.Formulario.intTiempoInactividad > 0 Then
            TiInactividadVenta.Interval = Parametros.Vendedores.Formulario.intTiempoInactividad * 1000
        End If

        If Parametros.PantallaPrincipal.Sincronizar.iTiempoInactividad > 0 Then
            TiInactividadSincronizar.Interval = Parametros.PantallaPrincipal.Sincronizar.iTiempoInactividad * 1000
        End If

        ' The reservations menu item follows the reservations setting.
        StbMenu.Manager.Items("VentasReservas").Enabled = Parametros.General.Configuracion.blnActivarReservas

        'Menus para SydeRel y Cloud
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("36 - Menus")

        ' The path keeps the start-up folder up to and including its last backslash, which is its
        ' parent folder, and then appends "\VGE.exe". For example, "C:\App\Bin" gives
        ' "C:\App\\VGE.exe", and Windows file APIs accept the doubled separator. Cloud mode
        ' adjusts the menus only when that file is missing, while blnSydeRel mode always does.
        If blnSydeRel OrElse
           (blnCloud AndAlso Not File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe")) Then

            If blnCloud Then
                StbMenu.Manager.Items("ArchivoAccesoAOficina").Visibility = BarItemVisibility.Never
            End If

            If blnSydeRel Then
                If blnVgeonCloud Then
                    StbMenu.Manager.Items("ArchivoAccesoAOficina").Glyph = Aplicacion.resImagenes.GetResource("LogoVGEonCloud")
                Else
                    StbMenu.Manager.Items("ArchivoAccesoAOficina").Glyph = Aplicacion.resImagenes.GetResource("AcercaDeSydeRel")
                End If
            End If

            'Opciones Comunes a SydeRel y Cloud
            Try
                ' The advanced configuration item is hidden. The UtilidadesTareaVGE caption
                ' becomes the translated refresh text only when it is empty or equal to the
                ' configured default name, so a custom caption is kept. A missing menu item is
                ' swallowed.
                StbMenu.Manager.Items("ArchivoConfiguracionAvanzada").Visibility = BarItemVisibility.Never
                If StbMenu.Manager.Items("UtilidadesTareaVGE").Caption = "" OrElse
                   StbMenu.Manager.Items("UtilidadesTareaVGE").Caption = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE Then
                    StbMenu.Manager.Items("UtilidadesTareaVGE").Caption = Aplicacion.CadenaTraducida("Generico", "pnbRefrescar", False)
                End If
                StbMenu.Manager.Items("UtilidadesTareaVGE").Glyph = Aplicacion.resImagenes.GetResource("General.Refrescar.png")
            Catch ex As Exception

            End Try

        End If


        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("37 - Fin Load")

        ' A new SydeRel database runs the refresh task once at start-up.
        If blnSydeRel AndAlso bBaseNuevaSydeRel Then
            ProcesaAccion("UtilidadesTareaVGE", Me)
        End If

        ' The highlighted promotions pop up for the seller once the sales screen is ready.
        If Parametros.General.Configuracion.blnActivarPromocionesDestacadasEmergentes Then Helpers.DAL.Rutinas.ComprobarPromocionesDestacadas()

        ' Called last, after every timer interval above has been set.
        ComprobarInactividadVentaActiva(True)
    End Sub


End Class
