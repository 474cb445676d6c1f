' Loads the program's settings into shared fields the first time an instance of the class is
' created, so other code can read them directly as Configuracion.xxx without holding an object.
' Every value is read by name through [Shared].CargaValor under section "General" and key
' "Configuracion". Flags become True only when the stored text is exactly "1", and numbers are
' converted straight from the returned text. Several settings are then checked against each other,
' such as the sector code, CRM, special barcodes and alternative VAT, and are reset when
' inconsistent. The constructor must run before any field is read, and the Instancia guard means
' later constructions reuse what the first one loaded.
Imports System.IO

Namespace Parametros.General
Public Class Configuracion
    ''' <summary>
    ''' Load guard shared by all instances: 0 means nothing has been loaded yet. The constructor
    ''' sets it to 1 before reading anything, so setting it back to 0 is the only way a later New
    ''' reloads the values.
    ''' </summary>
    Public Shared Instancia As Integer = 0
    Public Shared blnAccesoPorCodigoDeBarras As Boolean
    Public Shared strArticuloRedondeo As String
    Public Shared strDescripcionArticuloRedondeo As String
    Public Shared blnBloquearDescuento As Boolean
    Public Shared blnPermitirPrecio0 As Boolean
    Public Shared dblCantidadMaxima As Double
    Public Shared intCantidadPorDefecto As Integer
    Public Shared dblDescuentoMaximo As Double
    Public Shared blnDeshabilitarBotonImprimir As Boolean
    Public Shared strFamiliaPorDefecto As String
    Public Shared blnPantallaTactil As Boolean
    Public Shared blnPedirConformidadImprimirTicket As Boolean
    Public Shared dblPrecioMaximo As Double
    Public Shared blnRedondeoIVALineal As Boolean
    Public Shared blnSeleccionMesa As Boolean
    Public Shared blnSeleccionSubfamilia As Boolean
    Public Shared blnSumarArticulosIguales As Boolean
    Public Shared blnVendedorPorLinea As Boolean
    Public Shared blnPermitirRedondeo As Boolean
    Public Shared strSector As String
    Public Shared strEstablecimiento As String
    Public Shared blnSaltoLineaAutomatico As Boolean
    Public Shared intAltoFilaEnGrids As Integer
    Public Shared blnPedirVendedorInicioVenta As Boolean
    Public Shared blnPedirVendedorContraseña As Boolean
    Public Shared intRegistrosMaximosConsultaWS As Integer
    Public Shared intHorasExtensionHorarioNocturno As Integer
    Public Shared blnRecepcionarAlbaranesDesdeTPV As Boolean
    Public Shared blnAplicarTarifaDeTienda As Boolean
    Public Shared blnHeredarAvisosRupturaVGE As Boolean
    Public Shared blnPreguntarIntroducirPrecio0 As Boolean
    Public Shared blnMostrarMensajesError As Boolean
    Public Shared blnApagarEquipoAlSalir As Boolean
    Public Shared blnActivarAuditoria As Boolean
    Public Shared blnCodigoBarrasEspeciales As Boolean
    ''' <summary>
    ''' The formula, prefix, article-code and decimals fields for weight and price barcodes are
    ''' filled only when CodigoDeBarrasEspeciales is on and the matching format text is present;
    ''' otherwise they keep whatever they held before.
    ''' </summary>
    Public Shared strCBFormulaPeso As String
    Public Shared strCBFormulaPrecio As String
    Public Shared strCBPrefijoPeso As String
    Public Shared strCBPrefijoPrecio As String
    Public Shared intCBCodigoArticuloPeso As Integer
    Public Shared intCBCodigoArticuloPrecio As Integer
    Public Shared intCBDecimalesPeso As Integer
    Public Shared intCBDecimalesPrecio As Integer
    Public Shared blnCBIgnorar0 As Boolean
    Public Shared blnCBIgnorarDigitoControl As Boolean
    Public Shared blnCBIgnorarDigitoControlFormatoBalanza As Boolean
    ''' <summary>
    ''' Both fonts are built in the constructor with fixed families and sizes and are not read from
    ''' the stored settings.
    ''' </summary>
    Public Shared fntNormal As System.Drawing.Font
    Public Shared fntFuenteNavegacion As System.Drawing.Font
    Public Shared strAspectoPantalla As String
    Public Shared dttVendedorHabitual As DataTable
    Public Shared dttClienteHabitual As DataTable
    Public Shared dttTipoDeTarifaHabitual As DataTable
    Public Shared dttTienda As DataTable
    Public Shared dttCaja As DataTable
    Public Shared blnVentasEnReposo As Boolean
    Public Shared blnUtilizarLog As Boolean
    Public Shared blnActivarMensajeria As Boolean
    Public Shared strSoporteRemoto As String
    Public Shared iMesesCaducidadPuntos As Integer
    Public Shared sNombreUtilidadesTareaVGE As String
    Public Shared sNombreUtilidadesShell As String
    Public Shared sLanzarUtilidadesTareaVGE As String
    Public Shared sLanzarUtilidadesShell As String
    Public Shared blnActivarTallasYColores As Boolean
    Public Shared blnSaltarmeLicencia As Boolean
    Public Shared blnCopiaAdicionalACredito As Boolean
    Public Shared blnAlbaranSerieCliente As Boolean
    Public Shared blnPermitirModificarVentaFacturada As Boolean
    Public Shared strMensajesOcultar As String
    Public Shared blnActivarCrm As Boolean
    Public Shared intMostrarCrmEn As Integer
    Public Shared blnPermitirCancelarCobrosEnVenta As Boolean
    Public Shared blnRecuperarTicketDesdeVisor As Boolean
    Public Shared blnHabilitarRefrescoEnBarra As Boolean
    Public Shared blnDeshabilitarModuloPLS As Boolean
    Public Shared strSufijoDoc As String
    Public Shared blnInicializarSubFamilia As Boolean
    Public Shared blnObservacionesPorLinea As Boolean
    Public Shared strMensajeReserva As String
    Public Shared blnMantenerPreciosCambioCliente As Boolean
    Public Shared blnLeerCBEnDocumentos As Boolean
    Public Shared blnActivarSMS As Boolean
    Public Shared blnEmitirSonidoTecladoNumericoEmergente As Boolean
    Public Shared blnCierreNOControlado As Boolean
    Public Shared blnActivarIvaAlternativo As Boolean
    Public Shared strCampoClienteIvaAlternativo As String
    Public Shared strCampoArticuloIvaAlternativo As String
    Public Shared blnActualizarStockEnReserva As Boolean
    Public Shared blnCambioEjercicioAutomatico As Boolean
    Public Shared blnPreguntarActualizarBaseEmergenciaReciente As Boolean
    Public Shared blnHabilitarCantidadPorCaja As Boolean
    Public Shared blnActivarReservas As Boolean
    Public Shared blnBloquearAccionCantidadInsuficiente As Boolean
    Public Shared blnPedirClienteInicioVenta As Boolean
    Public Shared blnAlmacenPorLinea As Boolean
    Public Shared intAlmacenSalida As Integer
    Public Shared blnModificarSerieEnAlbaranes As Boolean
    Public Shared blnMailConfirmacion As Boolean
    Public Shared blnPermitirModificarVenta As Boolean
    Public Shared blnBloquearEnvioMensajes As Boolean
    Public Shared blnAutoservicio As Boolean
    Public Shared strCampoInformacionAdicionalArticulo As String
    Public Shared strAlmacenesEnvioMensajes As String
    Public Shared strResolucion As String
    Public Shared blnTicketMedioPorComensal As Boolean
    Public Shared strSeriesOcultar As String
    Public Shared sAbrirMensajesAutomaticamenteEnPantalla As String
    Public Shared blnEscritorioExtendido As Boolean
    Public Shared blnActivarPromocionesDestacadasHabituales As Boolean
    Public Shared blnActivarPromocionesDestacadasEmergentes As Boolean
    Public Shared blnCrmPantallaCompleta As Boolean
    Public Shared blnCopiaAdicionalPasarelaPago As Boolean
    Public Shared blnPermitirReconstruirImpresion As Boolean

    ''' <summary>
    ''' Runs the whole load inside the Instancia check, so constructing the class a second time in
    ''' the same process changes nothing while Instancia is still 1.
    ''' </summary>
    Sub New()
        Dim strSeccion As String = "General"
        Dim strClave As String = "Configuracion"

        If Instancia = 0 Then
            ' Instancia is set before any reading, so if a later conversion throws, the guard
            ' stays at 1 and a new construction will not retry the load.
            Instancia = 1
            ' Each flag compares the returned text with "1", so "0", an empty string, "true" or
            ' "yes" all give False.
            blnAccesoPorCodigoDeBarras = CBool([Shared].CargaValor(strSeccion, strClave, "AccesoPorCodigoDeBarras", "0") = "1")
            strArticuloRedondeo = [Shared].CargaValor(strSeccion, strClave, "ArticuloRedondeo", "0")
            blnBloquearDescuento = CBool([Shared].CargaValor(strSeccion, strClave, "BloquearDescuento", "0") = "1")
            blnPermitirPrecio0 = CBool([Shared].CargaValor(strSeccion, strClave, "PermitirPrecio0", "0") = "1")
            ' CDbl and CInt convert the returned text directly, so these settings must be stored
            ' as numeric text that the current culture can parse.
            dblCantidadMaxima = CDbl([Shared].CargaValor(strSeccion, strClave, "CantidadMaxima", "100"))
            intCantidadPorDefecto = CInt([Shared].CargaValor(strSeccion, strClave, "CantidadPorDefecto", "1"))
            dblDescuentoMaximo = CDbl([Shared].CargaValor(strSeccion, strClave, "DescuentoMaximo", 80))
            blnDeshabilitarBotonImprimir = CBool([Shared].CargaValor(strSeccion, strClave, "DeshabilitarBotonImprimir", "0") = "1")
            strFamiliaPorDefecto = [Shared].CargaValor(strSeccion, strClave, "FamiliaPorDefecto", "")
            blnPantallaTactil = CBool([Shared].CargaValor(strSeccion, strClave, "PantallaTactil", "0") = "1")
            blnPedirConformidadImprimirTicket = CBool([Shared].CargaValor(strSeccion, strClave, "PedirConformidadImprimirTicket", "0") = "1")
            dblPrecioMaximo = CDbl([Shared].CargaValor(strSeccion, strClave, "PrecioMaximo", "0"))
            blnRedondeoIVALineal = CBool([Shared].CargaValor(strSeccion, strClave, "RedondeoIVALineal", "0") = "1")
            blnSeleccionMesa = CBool([Shared].CargaValor(strSeccion, strClave, "SeleccionMesa", "0") = "1")
            blnVentasEnReposo = CBool([Shared].CargaValor(strSeccion, strClave, "VentaEnEspera", "0") = "1")
            blnSeleccionSubfamilia = CBool([Shared].CargaValor(strSeccion, strClave, "SeleccionSubfamilia", "0") = "1")
            blnSumarArticulosIguales = CBool([Shared].CargaValor(strSeccion, strClave, "SumarArticulosIguales", "0") = "1")
            blnVendedorPorLinea = CBool([Shared].CargaValor(strSeccion, strClave, "VendedorPorLinea", "0") = "1")
            ' Rounding is allowed whenever a rounding article code is present, that is, whenever
            ' the text read above is not empty.
            blnPermitirRedondeo = Not strArticuloRedondeo = ""
            strSector = [Shared].CargaValor(strSeccion, strClave, "Sector", "GEN")
            ' Upper-cases and trims before validating, so " res " becomes "RES" and passes, while
            ' any code outside GEN, CONF, ALI and RES, for example "XYZ", falls back to "GEN".
            strSector = Trim(strSector.ToUpper)
            If strSector <> "GEN" AndAlso strSector <> "CONF" AndAlso strSector <> "ALI" AndAlso strSector <> "RES" Then strSector = "GEN"
            strEstablecimiento = [Shared].CargaValor(strSeccion, strClave, "Establecimiento", "")
            ' Read as a number and compared with 1, so "1" gives True and "2" or "0" gives False.
            blnSaltoLineaAutomatico = CDbl([Shared].CargaValor(strSeccion, strClave, "SaltoLineaAutomatico", 0)) = 1
            ' Character set 2 is passed explicitly for the Wingdings 3 font, and the normal font
            ' uses character set 0.
            fntFuenteNavegacion = New Font("Wingdings 3", 24, FontStyle.Bold, GraphicsUnit.Point, CType(2, Byte))
            fntNormal = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            strAspectoPantalla = [Shared].CargaValor(strSeccion, strClave, "AspectoPantalla", "Skin")
            intAltoFilaEnGrids = CInt([Shared].CargaValor(strSeccion, strClave, "AltoFilaEnGrids", 0))
            blnPedirVendedorInicioVenta = CBool([Shared].CargaValor(strSeccion, strClave, "PedirVendedorInicioVenta", "0") = "1")
            blnPedirVendedorContraseña = CBool([Shared].CargaValor(strSeccion, strClave, "PedirVendedorContraseña", "0") = "1")
            intRegistrosMaximosConsultaWS = CInt([Shared].CargaValor(strSeccion, strClave, "RegistrosMaximosConsultaWS", 500))
            intHorasExtensionHorarioNocturno = CInt([Shared].CargaValor(strSeccion, strClave, "HorasExtensionHorarioNocturno", 0))
            blnRecepcionarAlbaranesDesdeTPV = CBool([Shared].CargaValor(strSeccion, strClave, "RecepcionarAlbaranesDesdeTPV", "0") = "1")
            blnAplicarTarifaDeTienda = CBool([Shared].CargaValor(strSeccion, strClave, "AplicarTarifaDeTienda", "0") = "1")
            blnHeredarAvisosRupturaVGE = CBool([Shared].CargaValor(strSeccion, strClave, "HeredarAvisosRupturaVGE", "0") = "1")
            blnPreguntarIntroducirPrecio0 = CBool([Shared].CargaValor(strSeccion, strClave, "PreguntarIntroducirPrecio0", "0") = "1")
            blnMostrarMensajesError = CBool([Shared].CargaValor(strSeccion, strClave, "MostrarMensajesError", "0") = "1")
            blnApagarEquipoAlSalir = CBool([Shared].CargaValor(strSeccion, strClave, "ApagarEquipoAlSalir", "0") = "1")
            blnUtilizarLog = CBool([Shared].CargaValor(strSeccion, strClave, "UtilizarLog", "0") = "1")
            blnActivarMensajeria = CBool([Shared].CargaValor(strSeccion, strClave, "ActivarMensajeria", "0") = "1")
            strSoporteRemoto = [Shared].CargaValor(strSeccion, strClave, "SoporteTecnicoRemoto", "")
            ' A path is built only when Aplicacion.blnSydeRel is False and no path was configured.
            ' With StartupPath "C:\App\Bin", InStrRev finds the last backslash at position 7, Mid
            ' keeps "C:\App\", and the result is "C:\App\VgSoporteRemoto.exe", the folder one
            ' level above the executable.
            If Aplicacion.blnSydeRel = False Then
                If strSoporteRemoto = "" Then
                    strSoporteRemoto = Mid(System.Windows.Forms.Application.StartupPath.ToString, 1, InStrRev(System.Windows.Forms.Application.StartupPath.ToString, "\")) & "VgSoporteRemoto.exe"
                End If
            End If
            ' From here on, flags are assigned straight from the string comparison without CBool.
            ' The result is the same Boolean.
            blnCodigoBarrasEspeciales = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasEspeciales", "0") = "1"
            blnCBIgnorar0 = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasIgnorar0", "0") = "1"
            blnCBIgnorarDigitoControl = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasIgnorarDigitoControl", "0") = "1"
            blnActivarAuditoria = [Shared].CargaValor(strSeccion, strClave, "ActivarAuditoria", "0") = "1"
            blnActivarTallasYColores = [Shared].CargaValor(strSeccion, strClave, "ActivarTallasYColores", "0") = "1"
            blnCopiaAdicionalACredito = [Shared].CargaValor(strSeccion, strClave, "CopiaAdicionalACredito", "0") = "1"
            blnAlbaranSerieCliente = [Shared].CargaValor(strSeccion, strClave, "AlbaranSeriePorCliente", "0") = "1"
            blnPermitirModificarVentaFacturada = [Shared].CargaValor(strSeccion, strClave, "PermitirModificarVentaFacturada", "0") = "1"
            strMensajesOcultar = [Shared].CargaValor(strSeccion, strClave, "OcultarMensajes", "")
            blnActivarCrm = [Shared].CargaValor(strSeccion, strClave, "ActivarCrm", "0") = "1"
            ' CRM is forced off only during a parameter refresh, and only when the registration
            ' reports no CRM module. On the first load the stored flag is kept as read.
            If Aplicacion.blnRefrescandoParametros = True Then
                If Aplicacion.Registro.ModuloCrm = False Then
                    blnActivarCrm = False
                End If
            End If
            Configuracion.intMostrarCrmEn = CInt([Shared].CargaValor(strSeccion, strClave, "MostrarCrmEn", 2))
            ' Limits the display mode to 0, 1 or 2, so a stored 5 or -1 becomes 2.
            If Not (intMostrarCrmEn = 0 OrElse Configuracion.intMostrarCrmEn = 1 OrElse Configuracion.intMostrarCrmEn = 2) Then Configuracion.intMostrarCrmEn = 2
            Configuracion.blnPermitirCancelarCobrosEnVenta = [Shared].CargaValor(strSeccion, strClave, "PermitirCancelarCobrosEnVenta", "0") = "1"
            ' Unlike the flags around it, this call passes "1" as the last argument, not "0".
            Configuracion.blnRecuperarTicketDesdeVisor = [Shared].CargaValor(strSeccion, strClave, "RecuperarTicketDesdeVisor", "1") = "1"

            ' Months of points expiry come from the separate server INI file at
            ' Aplicacion.strSERVERDirectorio, section "Tareas programadas". If that file does not
            ' exist the value is 0, and the string returned by GetString is converted implicitly
            ' to Integer.
            If File.Exists(Aplicacion.strSERVERDirectorio) = True Then
                Dim oIniFileServer As New IniFileIO(Aplicacion.strSERVERDirectorio)
                Configuracion.iMesesCaducidadPuntos = oIniFileServer.GetString("Tareas programadas", "CaducidadPuntos", "0")
            Else
                Configuracion.iMesesCaducidadPuntos = 0
            End If

            ' Nombre utilidad TareaVG
            Dim sLanzadorU As String = [Shared].CargaValor(strSeccion, strClave, "LanzarTareaVGE", "")
            ' Both launcher settings are expected as two bracketed parts, a name followed by a
            ' command, and each is split only when it is not empty.
            Dim sLanzadorSH As String = [Shared].CargaValor(strSeccion, strClave, "LanzarShell", "")
            Try
                If sLanzadorU.Length > 0 Then
                    ' Trace for "[Abc][run.exe]": "[" is at 1 and "]" at 5, so Mid(s, 2, 3) gives
                    ' "Abc". The text after the first "]" is "[run.exe]", where "]" is at 9, so
                    ' the second Mid gives "run.exe". The length is InStr("]") - 2, which matches
                    ' the bracket content only when "[" is the first character of the text being
                    ' cut.
                    Configuracion.sNombreUtilidadesTareaVGE = Mid(sLanzadorU, InStr(sLanzadorU, "[") + 1, InStr(sLanzadorU, "]") - 2)
                    sLanzadorU = Mid(sLanzadorU, InStr(sLanzadorU, "]") + 1)
                    Configuracion.sLanzarUtilidadesTareaVGE = Mid(sLanzadorU, InStr(sLanzadorU, "[") + 1, InStr(sLanzadorU, "]") - 2)
                End If
                If sLanzadorSH.Length > 0 Then
                    Configuracion.sNombreUtilidadesShell = Mid(sLanzadorSH, InStr(sLanzadorSH, "[") + 1, InStr(sLanzadorSH, "]") - 2)
                    sLanzadorSH = Mid(sLanzadorSH, InStr(sLanzadorSH, "]") + 1)
                    Configuracion.sLanzarUtilidadesShell = Mid(sLanzadorSH, InStr(sLanzadorSH, "[") + 1, InStr(sLanzadorSH, "]") - 2)
                End If
            Catch ex As Exception
                ' A parsing error is shown to the user, and loading continues. Any name or command
                ' already assigned before the error keeps its value.
                MsgBox("Error leyendo shells: " & ex.Message)
            End Try

            Configuracion.blnHabilitarRefrescoEnBarra = [Shared].CargaValor(strSeccion, strClave, "HabilitarRefrescoEnBarra", "0") = "1"

            Try
                If blnCodigoBarrasEspeciales = True Then
                    strCBFormulaPeso = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasFormatoPeso", "")
                    strCBFormulaPrecio = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasFormatoPrecio", "")
                    ' If the flag is on but neither format is configured, special barcodes are
                    ' turned off so later code does not rely on empty formulas.
                    If strCBFormulaPeso.Length = 0 And strCBFormulaPrecio.Length = 0 Then
                        blnCodigoBarrasEspeciales = False
                    Else
                        Dim strResto As String
                        If strCBFormulaPeso.Length > 0 Then
                            ' Each format is "prefix,articleCode,decimals". For "21,5,3" the
                            ' prefix is "21", the rest is "5,3", the article code becomes 5 and
                            ' the decimals become 3. The last two are converted implicitly from
                            ' text to Integer.
                            strCBPrefijoPeso = Mid(strCBFormulaPeso, 1, InStr(strCBFormulaPeso, ",") - 1)
                            strResto = Mid(strCBFormulaPeso, InStr(strCBFormulaPeso, ",") + 1)
                            intCBCodigoArticuloPeso = Mid(strResto, 1, InStr(strResto, ",") - 1)
                            intCBDecimalesPeso = Mid(strResto, InStr(strResto, ",") + 1)
                        End If
                        If strCBFormulaPrecio.Length > 0 Then
                            strCBPrefijoPrecio = Mid(strCBFormulaPrecio, 1, InStr(strCBFormulaPrecio, ",") - 1)
                            strResto = Mid(strCBFormulaPrecio, InStr(strCBFormulaPrecio, ",") + 1)
                            intCBCodigoArticuloPrecio = Mid(strResto, 1, InStr(strResto, ",") - 1)
                            intCBDecimalesPrecio = Mid(strResto, InStr(strResto, ",") + 1)
                        End If
                    End If
                End If
            Catch Ex As Exception
                ' Any failure while splitting or converting either format, such as a missing comma
                ' or non-numeric parts, disables special barcodes. Prefix and number fields
                ' assigned before the failure keep their values.
                blnCodigoBarrasEspeciales = False
            End Try

            blnDeshabilitarModuloPLS = [Shared].CargaValor(strSeccion, strClave, "DeshabilitarModuloPLS", "0") = "1"
            strSufijoDoc = [Shared].CargaValor(strSeccion, strClave, "SufijoDocumentos", "")
            blnInicializarSubFamilia = [Shared].CargaValor(strSeccion, strClave, "InicializarSubFamilia", "0") = "1"
            blnObservacionesPorLinea = [Shared].CargaValor(strSeccion, strClave, "ObservacionesPorLinea", "0") = "1"
            ' The stored message text carries a {0} placeholder.
            strMensajeReserva = [Shared].CargaValor(strSeccion, strClave, "MensajeReserva", "Reserva del artículo {0} por una cantidad total de 1 unidad/es")
            blnMantenerPreciosCambioCliente = [Shared].CargaValor(strSeccion, strClave, "MantenerPrecioConCambioCliente", "0") = "1"
            blnLeerCBEnDocumentos = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasDocumentos", "0") = "1"
            blnActivarSMS = [Shared].CargaValor(strSeccion, strClave, "ActivarSMS", "0") = "1"
            blnEmitirSonidoTecladoNumericoEmergente = [Shared].CargaValor(strSeccion, strClave, "EmitirSonidoTecladoNumericoEmergente", "0") = "1"
            blnCierreNOControlado = [Shared].CargaValor(strSeccion, strClave, "CierreTpvNOControlado", "0") = "1"
            blnActivarIvaAlternativo = [Shared].CargaValor(strSeccion, strClave, "ActivarIvaAlternativo", "0") = "1"
            strCampoClienteIvaAlternativo = [Shared].CargaValor(strSeccion, strClave, "CampoClienteIvaAlternativo", "")
            strCampoArticuloIvaAlternativo = [Shared].CargaValor(strSeccion, strClave, "CampoArticuloIvaAlternativo", "")
            ' Alternative VAT stays on only when both the customer field name and the article
            ' field name are configured; if either is empty the flag is cleared even if it was
            ' stored as "1".
            If strCampoClienteIvaAlternativo = "" OrElse strCampoArticuloIvaAlternativo = "" Then
                Configuracion.blnActivarIvaAlternativo = False
            End If
            blnActualizarStockEnReserva = [Shared].CargaValor(strSeccion, strClave, "ActualizarStockEnReserva", "0") = "1"
            blnCambioEjercicioAutomatico = [Shared].CargaValor(strSeccion, strClave, "CambioEjercicioAutomatico", "0") = "1"
            blnPreguntarActualizarBaseEmergenciaReciente = [Shared].CargaValor(strSeccion, strClave, "PreguntarActualizarBaseEmergenciaReciente", "0") = "1"
            blnHabilitarCantidadPorCaja = [Shared].CargaValor(strSeccion, strClave, "HabilitarCantidadPorCaja", "0") = "1"
            blnActivarReservas = [Shared].CargaValor(strSeccion, strClave, "ActivarReservas", "0") = "1"
            blnCBIgnorarDigitoControlFormatoBalanza = [Shared].CargaValor(strSeccion, strClave, "CodigoDeBarrasIgnorarDigitoControlFormatoBalanza", "0") = "1"
            blnBloquearAccionCantidadInsuficiente = [Shared].CargaValor(strSeccion, strClave, "BloquearAccionCantidadInsuficiente", "0") = "1"
            blnPedirClienteInicioVenta = [Shared].CargaValor(strSeccion, strClave, "PedirClienteInicioVenta", "0") = "1"
            blnAlmacenPorLinea = [Shared].CargaValor(strSeccion, strClave, "AlmacenPorLinea", "0") = "1"
            ' The output warehouse is a plain integer conversion of the stored text, so it must be
            ' numeric.
            intAlmacenSalida = CInt([Shared].CargaValor(strSeccion, strClave, "AlmacenSalida", "0"))
            blnModificarSerieEnAlbaranes = [Shared].CargaValor(strSeccion, strClave, "ModificarSerieEnAlbaranes", "0") = "1"
            blnMailConfirmacion = [Shared].CargaValor(strSeccion, strClave, "EMailConfirmacion", "0") = "1"
            blnPermitirModificarVenta = [Shared].CargaValor(strSeccion, strClave, "PermitirModificarVenta", "0") = "1"
            blnBloquearEnvioMensajes = [Shared].CargaValor(strSeccion, strClave, "BloquearEnvioMensajes", "0") = "1"
            blnAutoservicio = [Shared].CargaValor(strSeccion, strClave, "ActivarAutoservicio", "0") = "1"
            strCampoInformacionAdicionalArticulo = [Shared].CargaValor(strSeccion, strClave, "CampoInformacionAdicionalArticulo", "")
            ' Shutting down the computer on exit is cancelled when the upper-cased connection
            ' server name equals this fixed host name, whatever the stored setting says.
            If Configuracion.blnApagarEquipoAlSalir = True AndAlso ConnectionParams.Server.ToUpper = "SERVIDOR.EXAMPLE" Then
                Configuracion.blnApagarEquipoAlSalir = False
            End If
            strAlmacenesEnvioMensajes = [Shared].CargaValor(strSeccion, strClave, "AlmacenesEnvioMensajes", "")
            ' The resolution is kept as text in the form shown by the fallback argument and is not
            ' parsed here.
            strResolucion = [Shared].CargaValor(strSeccion, strClave, "Resolucion", "1024 x 768")
            blnTicketMedioPorComensal = [Shared].CargaValor(strSeccion, strClave, "TicketMedioPorComensal", "0") = "1"
            strSeriesOcultar = [Shared].CargaValor(strSeccion, strClave, "SeriesOcultar", "")
            ' Kept as the raw stored text, not converted to a flag.
            sAbrirMensajesAutomaticamenteEnPantalla = [Shared].CargaValor(strSeccion, strClave, "AbrirMensajesAutomaticamenteEnPantalla", "")
            blnEscritorioExtendido = [Shared].CargaValor(strSeccion, strClave, "EscritorioExtendido", "0") = "1"

            blnActivarPromocionesDestacadasHabituales = [Shared].CargaValor(strSeccion, strClave, "ActivarPromocionesDestacadasHabituales", "0") = "1"
            blnActivarPromocionesDestacadasEmergentes = [Shared].CargaValor(strSeccion, strClave, "ActivarPromocionesDestacadasEmergentes", "0") = "1"
            blnCrmPantallaCompleta = [Shared].CargaValor(strSeccion, strClave, "CrmPantallaCompleta", "0") = "1"

            blnCopiaAdicionalPasarelaPago = [Shared].CargaValor(strSeccion, strClave, "CopiaAdicionalPasarelaPago", "0") = "1"
            blnPermitirReconstruirImpresion = [Shared].CargaValor(strSeccion, strClave, "PermitirReconstruirImpresion", "0") = "1"

        End If
    End Sub

End Class
End Namespace
