' Keeps a server, back-office or TPV installation up to date from an FTP repository and keeps the
' local licence file current. The licence web page returns a rights list, and that list, stored in
' sDerechosActualizacion, decides which archives DescargarDelFtp downloads and unzips into a
' ClientUpdate staging tree. DescargarDelFtp also records the new versions in VGEUpdate.INI on the
' shared folder. ComprobarYActualizarCliente then compares those shared versions with per-machine
' entries in the same INI, backs up the installed files and copies the staged ones over them,
' stopping services, killing processes and re-registering libraries as needed. All state lives in
' shared fields, so the mode (sTipoAplicacion), the main INI path (gsFicheroini) and the rights
' list must be set before these steps run.
Imports System.ServiceProcess
Imports System.IO
Imports VgeUpdate.NET.Helpers
Imports VgeUpdate.NET.Helpers.Zip
Imports VgeUpdate.NET.Utilities.FTP

''' <summary>
''' Every member is Shared, so the class behaves as a module: the download, copy and licence steps
''' pass data through its shared fields, and two runs in one process read and overwrite the same
''' state.
''' </summary>
Public Class Aplicacion
    ''' <summary>
    ''' Filled from the SystemRoot environment variable only when ObtenerZaldaNixIni has to look for
    ''' the main INI in the Windows folder.
    ''' </summary>
    Public Shared strDirectorioWindows As String
    ''' <summary>
    ''' Image indexes passed to ActualizarIconoProceso: ICO_COPIA is shown while
    ''' RealizarCopiaSeguridad backs files up and ICO_CLIENTE while ActualizacionFicheros copies
    ''' them into the installation.
    ''' </summary>
    Public Const ICO_CONEXION As Integer = 0
    Public Const ICO_COPIA As Integer = 1
    Public Const ICO_CLIENTE As Integer = 2
    Public Const NOM_APLICACIO_VG As String = "ZALDANIX"

    ''' <summary>
    ''' Separator strings that ActualizarVersionLic turns back into "/" in the registration, update
    ''' and last-notice dates read from the licence; C_UltimoAviso is also applied to the contract
    ''' date.
    ''' </summary>
    Public Shared C_FechaRegistro As String
    Public Shared C_FechaActualitzacion As String
    Public Shared C_UltimoAviso As String

    ''' <summary>
    ''' TIPO_REPORTS and TIPO_COMPONENTES are appended to INI entry names in
    ''' ComprobarYActualizarCliente, e.g. "VersionVGE" &amp; TIPO_REPORTS gives "VersionVGEReports",
    ''' the key ObtenerVersionAplicacion reads for the reports component.
    ''' </summary>
    Public Const TIPO_EJECUTABLES As String = "Ejecutables"
    Public Const TIPO_REPORTS As String = "Reports"
    Public Const TIPO_COMPONENTES As String = "Componentes"
    Public Const TIPO_WEB_SERVICESCENTRAL As String = "WebServicesCentral"
    Public Const TIPO_WEB_SERVICESTIENDA As String = "WebServicesTienda"
    Public Const TIPO_TENDATAIO As String = "TenDataIO"
    ''' <summary>
    ''' TIPO_TEN (5) is the TenDataIO slot in the six-slot folder arrays and the value that makes
    ''' ObtenerArchivosACopiar add the DLL one level up.
    ''' </summary>
    Public Const TIPO_EXE As Integer = 0
    Public Const TIPO_RPT As Integer = 1
    Public Const TIPO_OBJ As Integer = 2
    Public Const TIPO_WEBCENTRAL As Integer = 3
    Public Const TIPO_WEBTIENDA As Integer = 4
    Public Const TIPO_TEN As Integer = 5
    ''' <summary>
    ''' Compared as text: "1" runs the server path, "2" the back-office client and "3" the TPV
    ''' client, and "0" makes ComprobarYActualizarCliente skip copying altogether.
    ''' </summary>
    Public Shared sTipoAplicacion As String 'Si es VgeUpdate a Server, VgeUpdateNet a cliente o VGetpvUpdateNet cliente tpv
    ''' <summary>
    ''' Cached with a trailing backslash by EstablecerRutaRecursoCompartido when it is called with
    ''' bObtener True.
    ''' </summary>
    Public Shared RutaRecursoCompartido As String 'Ruta del recurso compartido del cliente
    ''' <summary>
    ''' Debug switch: when True, many steps show a MsgBox with intermediate values and errors.
    ''' ComprobarYActualizarDelFTP can switch it on from the VisualizarProcesos key of the main INI.
    ''' </summary>
    Public Shared bVisualizarDatosParaINI As Boolean
    ''' <summary>
    ''' Folder holding Vge.ini in the back-office and TPV modes. In mode "2",
    ''' ComprobarYActualizarCliente fills it by scanning the drives when it is empty.
    ''' </summary>
    Public Shared sPathIni As String

    ''' <summary>
    ''' Rights list in the format written by ObtenerDerechosActualizaciones,
    ''' "name~version~revision;" repeated. ObtenerActualizacionesForzadas,
    ''' ObtenerVersionesActualizaciones and ActivarMarcaFaltaDerechos parse it; revision "2" always
    ''' counts as an update, while "1" counts only when the normal-update flag is passed.
    ''' </summary>
    Public Shared sDerechosActualizacion As String
    Public Shared bForzadoPorAgent As Boolean

    ''' <summary>
    ''' Component identifiers exchanged with the licence web page. ObtenerVersionAplicacion maps
    ''' each one to a VGEUpdate.INI section and key, and ObtenerActualizacionesForzadas maps each
    ''' one to a ZIP_ slot.
    ''' </summary>
    Public Const APLICACION_VGE As String = "TelviZa_Gestion_EXE"
    Public Const APLICACION_VGEReports As String = "TelviZa_Gestion_Reports"
    Public Const APLICACION_VGEComponentes As String = "TelviZa_Gestion_Componentes"
    Public Const APLICACION_VGETpvNet As String = "TelviZa_Tpv_EXE"
    Public Const APLICACION_VGETpvNetReports As String = "TelviZa_Tpv_Reports"
    Public Const APLICACION_ZaldaNix As String = "TelviZa_Server_EXE"
    Public Const APLICACION_ZaldaNixComponentes As String = "TelviZa_Server_Componentes"
    Public Const APLICACION_VGEWebServicesWEBCENTRAL As String = "TelviZa_Web_Services_WEBCENTRAL"
    Public Const APLICACION_VGEWebServicesWINTIENDA As String = "TelviZa_Web_Services_WINTIENDA"
    Public Const APLICACION_VGETenDataIO As String = "TelviZa_TenDataIO"
    'Ficheros zip que residan en el destino del ftp
    Public Const ZIP_VGE As Long = 0
    ''' <summary>
    ''' Indexes into m_FicherosZip and into the bForzar and sVersiones arrays, all sized 0 to 13, so
    ''' these three must grow together when an archive is added. Values 0-4 also index the six-slot
    ''' folder arrays, where in server mode slots 3 and 4 hold the two web-service folders.
    ''' </summary>
    Public Const ZIP_VGEReports As Long = 1
    Public Const ZIP_VGEComponentes As Long = 2
    Public Const ZIP_ZaldaNix As Long = 3
    Public Const ZIP_ZaldaNixComponentes As Long = 4
    Public Const ZIP_VGETpvNet As Long = 5
    Public Const ZIP_VGETpvNetReports As Long = 6
    Public Const ZIP_VGEWebServicesWebCentral As Long = 7
    Public Const ZIP_VGEWebServicesWebCentralBin As Long = 8
    Public Const ZIP_VGEWebServicesWinTienda As Long = 9
    Public Const ZIP_VGETenDataIO As Long = 10
    Public Const ZIP_VGETpvNetCLOUD As Long = 11
    Public Const ZIP_VGETpvNetSYDEREL As Long = 12
    Public Const ZIP_VGETpvNetONCLOUD As Long = 13

    'FTP
    Private Shared sUsuarioFTP As String
    ''' <summary>
    ''' FTP settings that InicializarFtp reads from VGEUpdate.INI. The user name is also read by
    ''' ObtenerDatosAplicacionesParaActualizaciones to set the trailing flag of the web query.
    ''' </summary>
    Private Shared sHostFtp As String
    Private Shared sPasswordFTP As String
    ''' <summary>
    ''' Local installation root. Depending on which method set it, it may or may not end in a
    ''' backslash, and code appends "\..." segments to it directly.
    ''' </summary>
    Public Shared sRutaAplicacion As String

    ''' <summary>
    ''' Only Host, Usuario, Contraseña and Pasivo are filled, all by InicializarFtp; ObtenerLista
    ''' and RecibirFichero read them.
    ''' </summary>
    Private Shared m_Ftp As FtpOtions
    ''' <summary>
    ''' Created in ObtenerLista and reused by RecibirFichero for every download, so ObtenerLista has
    ''' to run first in the same session.
    ''' </summary>
    Private Shared Ftp As FTPclient
    Private Shared FtpDirectorio As FTPdirectory
    Private Shared FtpInfo As FTPfileInfo
    ''' <summary>
    ''' Filtered listing of the FTP root, built by ObtenerLista and searched by BuscarFicheroEnFtp.
    ''' </summary>
    Private Shared m_FileHost() As FtpFicheroCaracteristicas
    ''' <summary>
    ''' Licence data parsed from Vge.lic. NumeroSerie feeds the web query, the web-service calls and
    ''' the version reports, so CargarDatosDeRegistro or ActualizarVersionLic must have filled it
    ''' first.
    ''' </summary>
    Public Shared Registro As DatosRegistro

    ''' <summary>
    ''' ObtenerLista fills Nombre and Fecha for each archive it keeps.
    ''' </summary>
    Private Structure FtpFicheroCaracteristicas
        Dim Nombre As String
        Dim Tamaño As Long
        Dim Fecha As Date
    End Structure

    ''' <summary>
    ''' The string members up to Version correspond to the "@"-separated fields of the licence
    ''' registration line. The module flags and counters are not filled anywhere in this class.
    ''' </summary>
    Public Structure DatosRegistro
        Dim NombreEmpresa As String
        Dim NombreUsuario As String
        Dim NumeroSerie As String
        Dim NumeroRegistro As String
        Dim Clave As String
        Dim Actualizacion As String
        Dim FechaRegistro As String
        Dim FechaActualizacion As String
        Dim UltimoAviso As String
        Dim VersionActualizacion As String
        Dim Producto As String
        Dim Version As String
        Dim VersionDemo As Boolean
        Dim ModuloTallasColores As Boolean
        Dim ModuloTesoreria As Boolean
        Dim ModuloFranquicias As Boolean
        Dim ModuloTerminalesPortatiles As Boolean
        Dim ModuloPromociones As Boolean
        Dim ModuloCuotasContratos As Boolean
        Dim ModuloPLS As Boolean
        Dim ModuloFidelizacionClientes As Boolean
        Dim ModuloGeneradorInformes As Boolean
        Dim ModuloCrm As Boolean
        Dim Usuarios As Integer
        Dim Tiendas As Integer
        Dim QuedanDias As Integer
        Dim DerechosActualizacion As Boolean
        Dim Bloqueada As Boolean
    End Structure

    Private Structure FtpOtions
        Dim Host As String
        Dim Usuario As String
        Dim Contraseña As String

        Dim Puerto As String

        Dim TimeOut As Long
        Dim TiempoMaximo As Long
        Dim Reintentos As Integer
        Dim TiempoReintentos As Long
        Dim TipoConexion As String
        Dim DirInicialRemoto As String


        Dim UltimoComando As Integer
        Dim Pasivo As Boolean
    End Structure

    Public Shared sTipoUpdate(5) As String 'Tipo de ficheros a actualizar si en el fichero de control se encuentra su versión 
    ''' <summary>
    ''' sVersionActual is set whenever ObtenerVersionAplicacion reads the main component in tagged
    ''' form. sVersionBBDD comes from the database-version entry of the rights response and is
    ''' written next to every version that ActualizarVersionUpdateFTP records.
    ''' </summary>
    Private Shared sVersionActual, sVersionBBDD As String 'Versión de TelviZa ya actualizada
    ''' <summary>
    ''' Set by ExisteActualizacionForzada when the main component is not forced: True when its
    ''' recorded version equals the server's. ActivarMarcaFaltaDerechos reads it to choose the
    ''' argument it passes to ActualizarVersionLic.
    ''' </summary>
    Private Shared bDerechos As Boolean 'Existen derechos de actualización generales
    ''' <summary>
    ''' Prefix written before the contract line (index 10 of the licence file) only while the web
    ''' service reports a current contract.
    ''' </summary>
    Private Const C_DERECHOS As String = "@ ~~{}    +" 'Licencia
    ''' <summary>
    ''' Download folder &lt;root&gt;\ClientUpdate\Temp\, set by InicializarFtp. Archives land here
    ''' before DescomprimirFicherosEnClientUpdate extracts them.
    ''' </summary>
    Private Shared sPathLocalTemporal As String
    ''' <summary>
    ''' Empty until ObtenerZaldaNixIni runs; InicializarFtp calls that method when the path is still
    ''' empty.
    ''' </summary>
    Public Shared gsFicheroini As String = ""
    Private Shared m_FicherosZip(13) As String 'Ficheros Zip de la actualización del cliente, en el directorio del ftp
    ''' <summary>
    ''' Six-slot relative folders filled by the Determinar* methods for the current mode. The origen
    ''' folders are relative to the shared folder (staging); the destino and copia folders are
    ''' relative to the installation root.
    ''' </summary>
    Private Shared sDirectorioUpdateOrigen(5) As String
    Public Shared sDirectorioCopia(5) As String
    Private Shared sDirectorioUpdateDestino(5) As String
    ''' <summary>
    ''' Scratch fields for the service helpers. Each helper disposes every controller returned by
    ''' GetServices before it returns.
    ''' </summary>
    Private Shared servicios() As System.ServiceProcess.ServiceController
    Private Shared servicio As System.ServiceProcess.ServiceController
    ''' <summary>
    ''' Server name whose host part locates the shared folder. NombreRecursoCompartido replaces an
    ''' empty value with this machine's name.
    ''' </summary>
    Public Shared sServidorSQL As String = ""
    Public Shared sNombreAplicacion As String

    ''' <summary>
    ''' Web-service proxy for licence flags. ActualizarVersionLic sets its Url and Timeout before
    ''' using it.
    ''' </summary>
    Public Shared WSLicencia As New WSLicencia.VgeLicencia

    ''' <summary>
    ''' Set when ActualizacionFicheros stops the agent service (bAgentDetenido) or the QUAVOLIN
    ''' service (bCCDetenido) to overwrite a file. After the copy loop the service is started again
    ''' and the flag cleared.
    ''' </summary>
    Public Shared bAgentDetenido As Boolean
    Public Shared bAgentDetenidoOLD As Boolean
    Public Shared bCCDetenido As Boolean

    ''' <summary>
    ''' Licence kind. A free licence sends "F" as its serial and has its FTP listing filtered by
    ''' TipoLicenciaFree ("O", "C" or "OC"). A cloud licence reads its serial from the INI instead
    ''' of the licence file. ActivarMarcaFaltaDerechos rewrites the licence file only when neither
    ''' flag is set.
    ''' </summary>
    Public Shared LicenciaFREE As Boolean
    Public Shared LicenciaCLOUD_SAS As Boolean
    Public Shared TipoLicenciaFree As String

    '-----------------------------------Funciones generales-------------------------------------
    Public Shared Sub ActualizarIconoProceso(Optional ByVal lIcono As Integer = ICO_CONEXION)
        ' Switches the status picture on the main form; lIcono should be one of the ICO_ indexes.
        frmInterficie.Pi.Image = frmInterficie.ImageList.Images(lIcono)
    End Sub

    ''' <summary>
    ''' Chooses the main INI path and stores it in gsFicheroini. A run started from one particular
    ''' network share uses a fixed local path; any other run uses the executable folder. If the INI
    ''' is missing there, a copy from the Windows folder is placed at that path. Any exception falls
    ''' back to the executable folder without copying.
    ''' </summary>
    Public Shared Sub ObtenerZaldaNixIni()
        Try
            Dim sDirectorio As String
            ' StartupPath has no trailing backslash except at a drive root such as C:\. Stripping
            ' it there stops the later "\ZALDANIX.INI" from doubling the separator.
            If Right(System.Windows.Forms.Application.StartupPath, 1) = "\" Then
                sDirectorio = Left(System.Windows.Forms.Application.StartupPath, Len(System.Windows.Forms.Application.StartupPath) - 1)
            Else
                sDirectorio = System.Windows.Forms.Application.StartupPath
            End If
            ' Case-insensitive prefix test against a hard-coded UNC share. Runs started from that
            ' share use a fixed local INI instead of the one beside the executable.
            If UCase(Left(System.Windows.Forms.Application.StartupPath, Len("\\updatesrv.example\Discnt2\Appwin\DADES\"))) = UCase("\\updatesrv.example\Discnt2\Appwin\DADES\") Then
                gsFicheroini = Replace("c:\vge\server\ZALDANIX.INI", "\\", "\")
            Else
                gsFicheroini = sDirectorio & "\ZALDANIX.INI"
            End If
            ' Copies only when the INI is absent, so an existing file is never overwritten here.
            If Not System.IO.File.Exists(gsFicheroini) Then
                ' ToString throws when SystemRoot is unset, and that exception lands in the
                ' handler below.
                strDirectorioWindows = System.Environment.GetEnvironmentVariable("SystemRoot").ToString
                If System.IO.File.Exists(Replace(strDirectorioWindows.ToUpper & "\ZALDANIX.INI", "\\", "\")) Then
                    System.IO.File.Copy(Replace(strDirectorioWindows.ToUpper & "\ZALDANIX.INI", "\\", "\"), gsFicheroini, True)
                End If
            End If
        Catch ex As Exception
            gsFicheroini = Replace(System.Windows.Forms.Application.StartupPath & "\ZALDANIX.INI", "\\", "\")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the machine name, by default with every non-letter, non-digit character removed
    ''' ("SHOP-01" becomes "SHOP01"). Passing False keeps the raw name, which the per-machine INI
    ''' sections use.
    ''' </summary>
    Public Shared Function NombrePC(Optional ByVal bSinCaracteres As Boolean = True) As String
        Dim sNombrePC As String = "Desconocido"
        sNombrePC = System.Environment.MachineName
        If bSinCaracteres Then
            sNombrePC = EliminarCaracteresExtraños(sNombrePC)
        End If
        Return sNombrePC
    End Function

    ''' <summary>
    ''' Rebuilds the string one character at a time, keeping only characters that
    ''' Char.IsLetterOrDigit accepts. Example: "PC_02.lan" gives "PC02lan"; an empty input gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function EliminarCaracteresExtraños(ByVal sNombre As String) As String
        Dim lIndex As Long
        Dim sCaracter As String
        Dim sNombreSinCaracteres As String = ""
        For lIndex = 1 To sNombre.Length
            sCaracter = Mid(sNombre, lIndex, 1)
            ' sCaracter is a one-character String; the implicit String-to-Char conversion passes
            ' its first character to IsLetterOrDigit.
            If Not Char.IsLetterOrDigit(sCaracter) Then
                sCaracter = ""
            End If
            sNombreSinCaracteres = sNombreSinCaracteres & sCaracter
        Next
        Return sNombreSinCaracteres
    End Function

    ''' <summary>
    ''' With bObtener True, locates the shared installation folder and caches it in
    ''' RutaRecursoCompartido. With bObtener False, returns the cached value, which is Nothing if it
    ''' was never set. Any path computed here ends with a backslash.
    ''' </summary>
    Public Shared Function EstablecerRutaRecursoCompartido(ByVal sServidor As String, Optional ByVal bObtener As Boolean = False) As String
        Dim bOk As Boolean
        Dim lPos As Long
        Dim sDir As String
        Dim sServer As String
        Dim sRuta As String
        Try
            If bObtener Then
                bOk = True
                ' "(LOCAL)" stands for this machine and is replaced by its cleaned name.
                If sServidor = "(LOCAL)" Then sServidor = Aplicacion.NombrePC
                sServer = sServidor
                ' Keeps only the host before an instance name, so "SRV01\SQLEXPRESS" becomes
                ' "SRV01".
                lPos = InStr(sServidor, "\")
                If lPos > 0 Then
                    sServer = Left(sServidor, lPos - 1)
                End If
                ' Dir returns the file name when \\host\VGE\ZALDANIX.INI exists and "" otherwise.
                ' The share is accepted only when that INI is found: host SRV01 with the INI
                ' present gives "\\SRV01\VGE\"; otherwise the executable folder is used.
                sDir = Dir("\\" & sServer & "\VGE\ZALDANIX.INI")
                If sDir <> "" Then
                    sRuta = "\\" & sServer & "\VGE"
                Else
                    sRuta = System.Windows.Forms.Application.StartupPath
                End If
                If Right(sRuta, 1) <> "\" Then sRuta = sRuta & "\"
                RutaRecursoCompartido = sRuta

            Else
                sRuta = RutaRecursoCompartido
            End If
        Catch ex As Exception
            ' An unreachable share can throw during the probe. The fallback is the executable
            ' folder, and RutaRecursoCompartido is left unchanged in that case.
            sRuta = System.Windows.Forms.Application.StartupPath
            If Right(sRuta, 1) <> "\" Then sRuta = sRuta & "\"
        End Try
        Return sRuta
    End Function

    ''' <summary>
    ''' Because the default argument is True, every call probes the share again through Dir. The
    ''' VGEUpdate.INI paths used throughout this class are this value followed by the file name, and
    ''' an error here returns "", which leaves those paths relative.
    ''' </summary>
    Public Shared Function NombreRecursoCompartido(Optional ByVal bRecursoCompartido As Boolean = True) As String
        Dim sMiRuta As String
        sMiRuta = ""
        Try
            ' Side effect: an empty sServidorSQL is replaced for the rest of the run by the
            ' cleaned machine name.
            If sServidorSQL = "" Then sServidorSQL = NombrePC()
            sMiRuta = EstablecerRutaRecursoCompartido(sServidorSQL, bRecursoCompartido)
        Catch ex As Exception
        End Try
        Return sMiRuta
    End Function

    Public Shared Function ObtenerControlRevisionesActualizaciones(ByRef sAplicaciones As String) As Boolean
        Dim sSentenciaWeb As String
        Dim sRespuestaASP As String = ""
        ObtenerControlRevisionesActualizaciones = False
        Try
            'Fichero vgeupdate.Ini
            If ObtenerDatosAplicacionesParaActualizaciones(sAplicaciones) Then
                ' The query string is appended unescaped, so its "~" and ";" separators go into
                ' the URL as they are.
                sSentenciaWeb = "http://lic.updates.example/DescargasDisponibles.aspx?" & sAplicaciones

                BarraProceso(0, "Connecting...")

                If LanzarConsultaASP(sSentenciaWeb, sRespuestaASP) Then
                    If sRespuestaASP = "" Then Exit Function
                    sAplicaciones = ObtenerDerechosActualizaciones(sRespuestaASP)

                    ' Binary, exact-substring tests, so they rely on each entry ending with ";" as
                    ' ObtenerDerechosActualizaciones writes it.
                    ObtenerControlRevisionesActualizaciones = InStr(1, sAplicaciones, "~2;", CompareMethod.Binary) > 0 Or InStr(1, sAplicaciones, "~1;", CompareMethod.Binary) > 0

                    If bVisualizarDatosParaINI Then MsgBox("Necesario actualizar =" & ObtenerControlRevisionesActualizaciones, MsgBoxStyle.Information, "Aviso")

                Else
                    If bVisualizarDatosParaINI Then MsgBox("No se ha podido establecer comunicacion con la web para obtener permisos de revisión", MsgBoxStyle.Critical, "Aviso")
                End If

            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds "IdSerie=&lt;serial&gt;&amp;Ficheros=&lt;name&gt;~&lt;version&gt;;..." for nine
    ''' components and appends a one-digit flag with ";". The serial is "F" for a free licence, the
    ''' Licencia/NSerie INI key for a cloud licence, and the licence file otherwise. When the
    ''' licence file cannot be loaded the function returns False before building anything.
    ''' </summary>
    Private Shared Function ObtenerDatosAplicacionesParaActualizaciones(ByRef sAplicaciones As String) As Boolean
        Dim bOk As Boolean = False
        Dim sIdSerie As String
        Dim sEntrada As String

        BarraProceso(0, "Connecting...")
        ' A cloud licence skips the licence file. Other paid licences must load it, because their
        ' serial comes from Registro.
        If Not LicenciaFREE Then
            If LicenciaCLOUD_SAS Then
                'No buscar datos en registro
            ElseIf Not CargarDatosDeRegistro() Then
                'No se ha cargado correctamente
                Exit Function
            End If
        End If
        If LicenciaFREE Then
            sIdSerie = "F"
        Else
            If LicenciaCLOUD_SAS Then
                sIdSerie = Leer_Ini("Licencia", "NSerie", gsFicheroini, True)
            Else
                sIdSerie = Registro.NumeroSerie
            End If
        End If

        ' Components not yet recorded are sent as "0.0.0". ObtenerVersionAplicacion may also
        ' rewrite four-part versions in VGEUpdate.INI while this string is built, and it sets
        ' sVersionActual for the main component.
        sAplicaciones = "IdSerie=" & sIdSerie & "&" & _
                        "Ficheros=" & _
                            ObtenerVersionAplicacion(APLICACION_VGE, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGEReports, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGEComponentes, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGETpvNet, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGETpvNetReports, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_ZaldaNix, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_ZaldaNixComponentes, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGEWebServicesWEBCENTRAL, True) & ";" & _
                            ObtenerVersionAplicacion(APLICACION_VGEWebServicesWINTIENDA, True) & ";"

        bOk = True

        'Obtención del usuario Ftp.
        sEntrada = "ConfiguracionFTP"

        ' Older INI files used the accented section name, so the new name is tried first and the
        ' old one second.
        sUsuarioFTP = Leer_Ini(sEntrada, "UsuarioFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
        If sUsuarioFTP = "" Then 'Antigua versión
            sEntrada = "ConfiguraciónFTP"
            sUsuarioFTP = Leer_Ini(sEntrada, "UsuarioFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
        End If
        ' The trailing flag tells the web page whether the configured FTP user matches the
        ' specific account name tested here (case-insensitive): "1;" if it does, "0;" otherwise.
        If sUsuarioFTP.ToUpper = "UPDATE1" Then
            sAplicaciones = sAplicaciones & "1" & ";"
        Else
            sAplicaciones = sAplicaciones & "0" & ";"
        End If
        Return bOk
    End Function

    ''' <summary>
    ''' Loads names, serial, registration number and both versions into Registro from line index 11
    ''' of Vge.lic. The file sits in the folder given by the Path key of the main INI. The line is
    ''' decoded with Encriptar(..., True) and split on "@". A missing file, fewer than 12 fields, or
    ''' any read error (such as a file shorter than 12 lines) leaves the result False.
    ''' </summary>
    Private Shared Function CargarDatosDeRegistro() As Boolean
        Dim sEmpresa As String = ""
        Dim lNumTelviZa As Integer
        Dim sPathRegistroWindows As String
        Dim datString() As String
        Dim sPath As String
        CargarDatosDeRegistro = False
        Try
            lNumTelviZa = 0
            sPath = Leer_Ini("Path aplicación", "Path", gsFicheroini, True)
            sPath = Replace(sPath, "\\", "\")
            sPathRegistroWindows = sPath.ToUpper & "\Vge.lic"
            If System.IO.File.Exists(sPathRegistroWindows) Then
                Dim sLicVg As New ArrayList
                sLicVg = LeeDeFichero(sPath.ToUpper & "\Vge.lic")
                If sLicVg.Count > 0 Then
                    sEmpresa = Encriptar(sLicVg.Item(11), True)
                End If
            End If

            If sEmpresa.Length > 0 Then
                datString = Split(sEmpresa, "@", , CompareMethod.Binary)
                ' UBound < 11 means fewer than 12 fields. Field 11 is not read here but must be
                ' present.
                If UBound(datString) < 11 Then Exit Function

                Registro.NombreEmpresa = datString(0)
                Registro.NombreUsuario = datString(1)
                Registro.NumeroSerie = datString(2)
                Registro.NumeroRegistro = datString(3)
                Registro.Version = datString(10)
                Registro.VersionActualizacion = datString(9)
                BarraProceso(0, "Data register ok.")
                CargarDatosDeRegistro = True
            End If
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error obteniendo datos del registro: " & ex.Message, MsgBoxStyle.Critical, "Aviso")
            BarraProceso(0, "Error getting data register.")
        End Try
    End Function

    ''' <summary>
    ''' Reads a component's recorded version from VGEUpdate.INI on the shared folder. Client
    ''' components use section UltimaActualizacionCliente and server components
    ''' UltimaActualizacionServidor, unless sSeccionActualizacionCliente overrides the section
    ''' (ComprobarYActualizarCliente passes a per-machine section). Names not listed return ""
    ''' without touching the INI.
    ''' </summary>
    Private Shared Function ObtenerVersionAplicacion(ByVal sAplicacion As String, Optional ByVal bConAplicacion As Boolean = True, Optional ByVal sSeccionActualizacionCliente As String = "") As String
        Dim sEntrada As String = ""
        Dim sFichero As String
        Dim sVersion As String = ""
        Dim sVersionVG() As String
        Dim sEntrada1 As String = ""
        Select Case sAplicacion
            Case APLICACION_VGE
                sEntrada1 = "UltimaActualizacionCliente"
                sEntrada = "VersionVGE"
            Case APLICACION_VGEReports
                sEntrada1 = "UltimaActualizacionCliente"
                sEntrada = "VersionVGEReports"
            Case APLICACION_VGEComponentes
                sEntrada1 = "UltimaActualizacionCliente"
                sEntrada = "VersionVGEComponentes"
            Case APLICACION_VGETpvNet
                sEntrada1 = "UltimaActualizacionCliente"
                sEntrada = "VersionTPVNet"
            Case APLICACION_VGETpvNetReports
                sEntrada1 = "UltimaActualizacionCliente"
                sEntrada = "VersionTPVReports"
            Case APLICACION_ZaldaNix
                sEntrada1 = "UltimaActualizacionServidor"
                sEntrada = "VersionSERVER"
            Case APLICACION_ZaldaNixComponentes
                sEntrada1 = "UltimaActualizacionServidor"
                sEntrada = "VersionSERVERComponentes"
            Case APLICACION_VGEWebServicesWEBCENTRAL
                sEntrada1 = "UltimaActualizacionServidor"
                sEntrada = "VersionWebServicesWebCentralBin"
            Case APLICACION_VGEWebServicesWINTIENDA
                sEntrada1 = "UltimaActualizacionServidor"
                sEntrada = "VersionWebServicesWinTienda"
        End Select
        If sEntrada1 <> "" Then
            sFichero = Aplicacion.NombreRecursoCompartido() & "VGEUpdate.INI"
            ' An override replaces only the section, so a machine's installed versions sit under
            ' the same keys as the shared ones.
            If sSeccionActualizacionCliente <> "" Then sEntrada1 = sSeccionActualizacionCliente
            sVersion = Leer_Ini(sEntrada1, sEntrada, sFichero, True)
            sVersionVG = Split(sVersion, ".")
            If UBound(sVersionVG) = 3 Then
                sVersion = sVersionVG(0) & "." & sVersionVG(1) & "." & sVersionVG(2)

                Grabar_Ini(sEntrada1, sEntrada, sVersion, sFichero)
                sVersion = Leer_Ini(sEntrada1, sEntrada, sFichero, True)
            End If
            ' A missing entry becomes "0.0.0", which any real server version beats in
            ' EsMayorVersion.
            If sVersion = "" Then sVersion = "0.0.0"
            If bConAplicacion Then
                ' Only the tagged form records the main component version in sVersionActual. The
                ' returned value then looks like "<name>~4.2.0".
                If sAplicacion = APLICACION_VGE Then sVersionActual = sVersion
                sVersion = sAplicacion & "~" & sVersion
            End If
        End If
        Return sVersion
    End Function

    ''' <summary>
    ''' Wrapper around IniFileIO.GetString. bExiste reports whether the value read is non-empty, so
    ''' an empty stored value and a missing key look the same. Callers in this class pass a literal,
    ''' so the flag is discarded.
    ''' </summary>
    Public Shared Function Leer_Ini(ByVal Seccion As String, ByVal Clave As String, ByVal FicheroINI As String, Optional ByRef bExiste As Boolean = True, Optional ByVal Defecto As String = "") As String
        Dim CargarDatos As String = ""
        Dim GetIni As IniFileIO
        GetIni = New IniFileIO(FicheroINI)
        CargarDatos = GetIni.GetString(Seccion, Clave, Defecto)
        bExiste = (CargarDatos.Length <> 0)
        Leer_Ini = CargarDatos
    End Function

    ''' <summary>
    ''' Counterpart of Leer_Ini. Each call builds its own IniFileIO for the given file, and this
    ''' class keeps nothing between writes.
    ''' </summary>
    Public Shared Sub Grabar_Ini(ByVal Seccion As String, ByVal Clave As String, ByVal Valor As String, ByVal FicheroINI As String)
        Dim GetIni As IniFileIO
        GetIni = New IniFileIO(FicheroINI)
        GetIni.WriteString(Seccion, Clave, Valor)
    End Sub

    ''' <summary>
    ''' Character substitution between two literal alphabets of equal role. With bEncriptar True,
    ''' each character found in the first literal is replaced by the character at the same position
    ''' in the second; with False the lookup runs the other way. The names of the flag and the
    ''' comments below are the reverse of what each branch is labelled, so go by the branch.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bEncriptar As Boolean) As String
        Dim Ix As Integer
        Dim Pos As Integer
        If bEncriptar Then
            'Desencriptar
            For Ix = 1 To 255
                ' Mid past the end returns "", which ends the loop at the text length. Only the
                ' first 255 characters are processed; any longer text keeps its tail unchanged.
                If Len(Mid(Text, Ix, 1)) = 0 Then Exit For
                ' InStr is 1-based and returns 0 when the character is not found, so characters
                ' outside the source alphabet pass through unchanged. "@" is in neither alphabet,
                ' which keeps the "@" field separators of the licence line intact.
                Pos = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, Ix, 1))
                If Pos > 0 Then
                    ' Position Ix is swapped in place and the loop moves on, so no character is
                    ' substituted twice.
                    Text = Left(Text, Ix - 1) & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Pos, 1) & Mid(Text, Ix + 1)
                End If
            Next
        Else
            'Encriptar
            For Ix = 1 To 255
                If Len(Mid(Text, Ix, 1)) = 0 Then Exit For
                Pos = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, Ix, 1))
                If Pos > 0 Then
                    Text = Left(Text, Ix - 1) & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Pos, 1) & Mid(Text, Ix + 1)
                End If
            Next
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Performs a GET on the full URL, reads the whole body and accepts it only if it starts with
    ''' "IdSerie=" or contains "finalizado correctamente" (VB Like patterns). On acceptance
    ''' sRespuestaASP receives the body. Otherwise sRespuestaASP keeps the value passed in and the
    ''' result is False. Bad URLs and network errors also end in the handler with False.
    ''' </summary>
    Private Shared Function LanzarConsultaASP(ByVal sComandoASP As String, ByRef sRespuestaASP As String) As Boolean
        Dim bOk As Boolean
        Try
            LanzarConsultaASP = False
            If bVisualizarDatosParaINI Then MsgBox("Consulta asp =" & sComandoASP, MsgBoxStyle.Information, "Aviso")
            bOk = False
            Dim sRespuesta As String
            ' System.Uri throws on a malformed address, which the handler turns into False.
            Dim oUri As New System.Uri(sComandoASP)
            Dim oPeticion As System.Net.WebRequest = System.Net.WebRequest.Create(oUri)
            Dim oRespuesta As System.Net.WebResponse = oPeticion.GetResponse()
            Dim oLector As New StreamReader(oRespuesta.GetResponseStream())
            sRespuesta = oLector.ReadToEnd()
            oLector.Close()
            bOk = sRespuesta Like "IdSerie=*" OrElse sRespuesta Like "*finalizado correctamente*"
            If bOk Then
                sRespuestaASP = sRespuesta
            Else
                If bVisualizarDatosParaINI Then MsgBox("Ha ocurrido un error durante la conexión con el server.")
            End If
            If bVisualizarDatosParaINI Then MsgBox("sRespuestaASP =" & sRespuestaASP, MsgBoxStyle.Information, "Aviso")
            LanzarConsultaASP = bOk
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error LanzarConsultaASP: " & sComandoASP & " : " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Public Shared Function ObtenerDerechosActualizaciones(ByVal sRespuestaASP As String) As String
        Dim sFicheroini As String
        Dim lIndex As Long
        Dim sAplicacion As String
        Dim datAplicacion() As String
        Dim sDerechos As String
        Dim sRevision As String
        Dim sFicheros As String
        Dim sDato As String
        Dim datRespuesta() As String = Split(sRespuestaASP, "&")
        sDato = datRespuesta(0)
        ' Only the second "&"-separated part is parsed; anything after a further "&" is ignored.
        sFicheros = datRespuesta(1)
        sDerechos = ""
        If InStr(1, sFicheros.ToUpper, "FICHEROS=") = 1 Then
            sFicheros = Replace(sFicheros, "Ficheros=", "")
            datRespuesta = Split(sFicheros, ";")
            For lIndex = 0 To UBound(datRespuesta)
                Dim sVersion As String
                sDato = datRespuesta(lIndex)
                datAplicacion = Split(sDato, "~")
                ' The trailing ";" yields an empty last element. Split turns it into a single ""
                ' field, which fails the prefix test and is skipped.
                If InStr(1, datAplicacion(0).ToUpper, "TELVIZA") = 1 Then
                    sAplicacion = datAplicacion(0)
                    If sAplicacion.ToUpper = "TELVIZA_VERSION_BBDD" Then
                        sVersionBBDD = datAplicacion(1)
                        sFicheroini = NombreRecursoCompartido() & "VGEUpdate.INI"
                        Grabar_Ini("UltimaActualizacionCliente", "VersionActualizacionBD", sVersionBBDD, sFicheroini)
                    Else
                        If UBound(datAplicacion) = 1 Then
                            sVersion = "2.0.0.0"
                            sRevision = datAplicacion(1)
                            If sRevision = "0.0.0.0" Then sRevision = "0"
                        Else
                            sVersion = datAplicacion(1)
                            sRevision = datAplicacion(2)
                        End If
                        sDerechos = sDerechos & sAplicacion & "~" & sVersion & "~" & sRevision & ";"
                    End If
                End If
            Next
        End If
        If bVisualizarDatosParaINI Then MsgBox("DerechosActualizaciones =" & sDerechos, MsgBoxStyle.Information, "Aviso")
        Return sDerechos
    End Function

    ''' <summary>
    ''' Scans a rights list for an entry that must be installed now: revision "2" (or "1" too when
    ''' bControlActualizacionNormal is set) whose server version is newer than the recorded one, or
    ''' any such entry when ForzarDescarga is "S". The first match ends the scan with True. As a
    ''' side effect, a main-component entry that is not forced sets bDerechos to whether its
    ''' recorded version equals the server's.
    ''' </summary>
    Public Shared Function ExisteActualizacionForzada(ByVal sAplicaciones As String, Optional ByVal bControlActualizacionNormal As Boolean = False) As Boolean
        Dim bForzar As Boolean
        Dim bExiste As Boolean = False
        Dim lIndex As Long
        Dim datDerecho() As String
        Dim sAplicacion, sTipo, sPasivo, sDato As String
        Dim datAplicaciones() As String
        Dim sVersionCliente, sFicheroini, sVersionServidor As String
        Try
            bExiste = False
            bDerechos = False
            ' Cheap pre-check on the whole string. IIf evaluates both of its branches, and the
            ' InStr position is converted to Boolean, where non-zero means found.
            If InStr(1, sAplicaciones, "~2;") OrElse IIf(bControlActualizacionNormal, InStr(1, sAplicaciones, "~1;"), False) Then
                datAplicaciones = Split(sAplicaciones, ";")
                ' Any exception, such as an entry with fewer than three fields, ends the scan
                ' through the empty handler and returns what was found so far.
                For lIndex = 0 To datAplicaciones.Length
                    sDato = datAplicaciones(lIndex)
                    datDerecho = Split(sDato, "~")
                    sAplicacion = datDerecho(0)
                    sVersionServidor = datDerecho(1)
                    sTipo = datDerecho(2)
                    bForzar = (sTipo = "2")
                    sFicheroini = NombreRecursoCompartido() & "VGEUpdate.INI"
                    ' Per-install override in VGEUpdate.INI: "S" makes every flagged entry count,
                    ' whatever its version.
                    sPasivo = Leer_Ini("ConfiguracionFTP", "ForzarDescarga", sFicheroini, True)
                    If bControlActualizacionNormal Then bForzar = bForzar OrElse sTipo = "1"
                    If bForzar Then
                        sVersionCliente = ObtenerVersionAplicacion(sAplicacion, False)
                        If EsMayorVersion(sVersionServidor, sVersionCliente) Or sPasivo.ToUpper = "S" Then
                            bExiste = True
                            Exit For
                        End If
                    ElseIf sAplicacion = APLICACION_VGE Then
                        If ObtenerVersionAplicacion(sAplicacion, False) = sVersionServidor Then
                            bDerechos = True
                        Else
                            bDerechos = False
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return bExiste
    End Function

    ''' <summary>
    ''' True when sVersion is strictly newer than sOldVersion, comparing dot-separated parts with
    ''' Val up to the shorter length. "4.10.0" against "4.9.5" is True (10 &gt; 9). "4.2" against
    ''' "4.2.7" is False, because only the shared parts are compared and they are equal. If either
    ''' string is empty the result is True, so a version never recorded counts as older. Non-numeric
    ''' parts count as 0.
    ''' </summary>
    Private Shared Function EsMayorVersion(ByVal sVersion As String, ByVal sOldVersion As String) As Boolean
        Dim lOld, lNew, lIndex, lMin As Long
        Dim datOld(), datNew() As String
        Try
            EsMayorVersion = False
            If sVersion <> "" AndAlso sOldVersion <> "" Then
                datNew = Split(sVersion, ".")
                datOld = Split(sOldVersion, ".")
                lNew = UBound(datNew)
                lOld = UBound(datOld)
                If lNew < lOld Then
                    lMin = lNew
                Else
                    lMin = lOld
                End If
                For lIndex = 0 To lMin
                    If Val(datNew(lIndex)) > Val(datOld(lIndex)) Then
                        EsMayorVersion = True
                        Exit Function
                    ElseIf Val(datNew(lIndex)) < Val(datOld(lIndex)) Then
                        Exit Function
                    End If
                Next
                Exit Function
            End If
            EsMayorVersion = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the licence should be marked as lacking update rights, then rewrites the
    ''' licence file. Only the main-component entry of sDerechosActualizacion is examined. If it has
    ''' a pending update (newer server version or ForzarDescarga=S), the mark is set only when that
    ''' entry's revision is "0"; otherwise the mark stays True. Paid non-cloud licences then call
    ''' ActualizarVersionLic with 1 when there is no mark or bDerechos is set, and with 2 otherwise.
    ''' </summary>
    Public Shared Function ActivarMarcaFaltaDerechos() As Boolean
        Dim iDerecho As Integer
        Dim sDerechoAplicacion(), sDerechos() As String
        Dim sPasivo, sVersionCliente, sFicheroini, sVersionFTP As String
        Dim bMarca As Boolean
        ActivarMarcaFaltaDerechos = False
        Try
            bMarca = True
            sDerechos = Split(sDerechosActualizacion, ";")
            For iDerecho = 0 To UBound(sDerechos)
                If sDerechos(iDerecho) <> "" Then
                    sDerechoAplicacion = Split(sDerechos(iDerecho), "~")
                    If sDerechoAplicacion(0) = APLICACION_VGE Then
                        sVersionFTP = sDerechoAplicacion(1)
                        sVersionCliente = ObtenerVersionAplicacion(sDerechoAplicacion(0), False)
                        sFicheroini = NombreRecursoCompartido() & "VGEUpdate.INI"
                        sPasivo = Leer_Ini("ConfiguracionFTP", "ForzarDescarga", sFicheroini, True)
                        If EsMayorVersion(sVersionFTP, sVersionCliente) OrElse sPasivo.ToUpper = "S" Then
                            bMarca = (sDerechoAplicacion(2) = "0")
                        End If
                        Exit For
                    End If
                End If
            Next
            If Not LicenciaFREE And Not LicenciaCLOUD_SAS Then
                If Not bMarca OrElse bDerechos Then
                    ActualizarVersionLic("", "", 1)
                Else
                    ActualizarVersionLic("", "", 2)
                End If
            End If
        Catch ex As Exception
        End Try
        ActivarMarcaFaltaDerechos = bMarca
    End Function

    ''' <summary>
    ''' Rebuilds Vge.lic in place. It backs the file up to Vge.bak, decodes the registration line
    ''' (index 11), replaces the version named by sTipo, asks the licence web service for the module
    ''' and status flags, and writes a fresh fixed layout of encoded lines. sVersion is cut to
    ''' major.minor, so "4.3.2" is stored as "4.3". If the rewritten file reads back empty or any
    ''' step throws, Vge.bak is copied back.
    ''' </summary>
    Public Shared Sub ActualizarVersionLic(ByVal sTipo As String, ByVal sVersion As String, Optional ByVal iDerechos As Integer = 2)
        Dim sVersionTpv As String
        Dim lNumTelviZa As Integer
        Dim sPath As String
        Dim sLicencia As String
        Dim sEmpresa As String = ""
        Dim datVersion() As String
        Dim sFechaContrato As String = ""
        sVersionTpv = ""
        Dim sLineaModulos As String
        Dim sLineaContrato As String = ""
        sLicencia = ""
        Dim sSeparador As String = "licenciavg"
        sLineaModulos = ""
        Dim sSeparadorWeb As String = "licweb"
        Dim datString() As String
        Dim sLicNueva As ArrayList
        Dim sPathLic As String
        Dim sLicVg, sContenido As ArrayList
        Try
            lNumTelviZa = 0
            sPath = Replace(Leer_Ini("Path aplicación", "Path", gsFicheroini, True), "\\", "\")
            datVersion = Split(sVersion, ".")
            If UBound(datVersion) >= 2 Then sVersion = datVersion(0) & "." & datVersion(1)
            sPathLic = sPath.ToUpper & "\Vge.lic"
            If bVisualizarDatosParaINI Then MsgBox("Buscan lic en: " & sPathLic, MsgBoxStyle.Information, "Aviso")
            ' The original is deleted after it is backed up and read. From here until
            ' EscribeAFichero no Vge.lic exists, which is why both failure paths restore Vge.bak.
            If System.IO.File.Exists(sPathLic) Then
                System.IO.File.Copy(sPathLic, sPath.ToUpper & "\Vge.bak", True)
                sLicVg = New ArrayList
                sLicVg = LeeDeFichero(sPath.ToUpper & "\Vge.lic")
                If sLicVg.Count > 0 Then
                    sLineaContrato = Encriptar(sLicVg.Item(10), True)
                    sEmpresa = Encriptar(sLicVg.Item(11), True)
                End If
                System.IO.File.Delete(sPath.ToUpper & "\Vge.lic")
            End If

            If sEmpresa.Length > 0 Then
                datString = Split(sEmpresa, "@")
                If UBound(datString) < 11 Then Exit Sub

                Registro.NombreEmpresa = datString(0)
                Registro.NombreUsuario = datString(1)
                ' Serial, registration number and key are truncated to 15 characters.
                Registro.NumeroSerie = Left(datString(2), 15)
                Registro.NumeroRegistro = Left(datString(3), 15)
                Registro.Clave = Left(datString(4), 15)
                Registro.Actualizacion = ""
                ' Date separators encoded with the C_ strings are turned back into "/". An
                ' unparsable registration date is replaced by today in dd/MM/yyyy.
                Registro.FechaRegistro = Replace(datString(6), C_FechaRegistro, "/")
                If Not IsDate(Registro.FechaRegistro) Then Registro.FechaRegistro = Format(Now, "dd/MM/yyyy")
                Registro.FechaActualizacion = Replace(datString(7), C_FechaActualitzacion, "/")
                Registro.UltimoAviso = Replace(datString(8), C_UltimoAviso, "/")
                ' A non-empty unparsable last-notice date falls back to the registration date; an
                ' empty one stays empty.
                If Not IsDate(Registro.UltimoAviso) And Len(Registro.UltimoAviso) > 0 Then Registro.UltimoAviso = Registro.FechaRegistro
                ' sTipo selects which version is replaced. "VersionVGE" puts the new major.minor
                ' into VersionActualizacion and "VersionTPVNet" into the TPV field (index 12); any
                ' other value keeps the stored versions.
                If sTipo.ToUpper = UCase("VersionVGE") Then
                    Registro.VersionActualizacion = sVersion
                Else
                    Registro.VersionActualizacion = datString(9)
                End If
                Registro.Version = datString(10)
                If Registro.VersionActualizacion Is DBNull.Value OrElse Registro.VersionActualizacion = "" Then
                    Registro.VersionActualizacion = Registro.Version
                End If
                ' Both version fields end up as the higher major.minor of the two, so update 4.3
                ' with version 4.1 gives 4.3 in both.
                Registro.Version = IgualarVersion(Registro.VersionActualizacion, Registro.Version)
                Registro.VersionActualizacion = IgualarVersion(Registro.VersionActualizacion, Registro.Version)

                ' The contract date (index 11) is read only when the split produced at least 13
                ' elements.
                If UBound(datString) >= 12 Then
                    sFechaContrato = Replace(datString(11), C_UltimoAviso, "/")
                Else
                    sFechaContrato = ""
                End If
                ' A contract date that contains "." or does not parse is replaced by the
                ' registration date. If the result is still not a date, today's date is used
                ' before CDate runs below.
                If Len(sFechaContrato) > 0 Then
                    If InStr(1, sFechaContrato, ".") > 0 Then
                        sFechaContrato = Registro.FechaRegistro
                    ElseIf Not IsDate(sFechaContrato) Then
                        sFechaContrato = Registro.FechaRegistro
                    End If
                End If
                If Not IsDate(sFechaContrato) Then sFechaContrato = Format(Now, "dd/MM/yyyy")

                If UBound(datString) >= 13 Then
                    If UCase(sTipo) = UCase("VersionTPVNet") Then
                        sVersionTpv = sVersion
                    Else
                        sVersionTpv = datString(12)
                    End If
                End If
            End If

            ' The thirteen values are re-joined in the order they were read, each followed by "@",
            ' and then encoded.
            sEmpresa = Encriptar(Registro.NombreEmpresa & "@" & Registro.NombreUsuario & "@" & Registro.NumeroSerie & "@" & _
                                 Registro.NumeroRegistro & "@" & Registro.Clave & "@" & Registro.Actualizacion & "@" & _
                                 Registro.FechaRegistro & "@" & Registro.FechaActualizacion & "@" & Registro.UltimoAviso & "@" & _
                                 Registro.VersionActualizacion & "@" & Registro.Version & "@" & sFechaContrato & "@" & sVersionTpv & "@", False)

            ' The licence line is an encoded marker, then a fixed literal, then the encoded
            ' serial, registration number, key and contract date (ddMMyy) between separator words.
            Dim sControl As String = Encriptar("puntodecontrol", False)
            Dim sMarca As String = "ypluno@l#op#lpo,#kvcrwvnp"
            sLicencia = sControl & sMarca & Encriptar(sSeparador & Registro.NumeroSerie & sSeparador & Registro.NumeroRegistro & sSeparador & Registro.Clave & sSeparador & "@" & Format(CDate(sFechaContrato), "ddMMyy") & "@" & sSeparador, False)

            ' Two-minute timeout. Each property below is a separate web-service call keyed by the
            ' serial, so this method makes more than twenty round trips.
            WSLicencia.Url = "http://lic.updates.example/Licencia.asmx"
            WSLicencia.Timeout = 120000
            If WSLicencia.LicenciaWeb(Registro.NumeroSerie) Then
                ' The first token depends on LicenciaWeb. The rest is a "licweb"-separated list of
                ' 1/0 flags plus licence type, days without licence, user counts and product.
                sLineaModulos = Encriptar("LicenciaWeb", False)
            Else
                sLineaModulos = Encriptar("LicenciaTra", False)
            End If
            sLineaModulos &= Encriptar(sSeparadorWeb & IIf(WSLicencia.Bloqueada(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ContratoVigente(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloTallasYColores(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloTesoreria(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloFranquicia(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloTerminales(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloPromociones(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloCRM(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloPLS(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloFidelizacion(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloGeneradorInformes(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & WSLicencia.TipoLicencia(Registro.NumeroSerie) & _
                                       sSeparadorWeb & WSLicencia.DiasSinLicencia(Registro.NumeroSerie) & _
                                       sSeparadorWeb & WSLicencia.UsuariosTPV(Registro.NumeroSerie) & _
                                       sSeparadorWeb & WSLicencia.UsuariosRS(Registro.NumeroSerie) & _
                                       sSeparadorWeb & WSLicencia.Usuarios(Registro.NumeroSerie) & _
                                       sSeparadorWeb & WSLicencia.Producto(Registro.NumeroSerie) & _
                                       sSeparadorWeb & IIf(WSLicencia.VersionDemo(Registro.NumeroSerie), 1, 0) & _
                                       sSeparadorWeb & IIf(WSLicencia.ModuloFabricacion(Registro.NumeroSerie), 1, 0), False)

            ' The line order is fixed. Readers take index 11 for the registration data and index
            ' 10 for the contract line, and this writer puts the modules at 5 and the licence at
            ' 6, so filler lines cannot be added or removed without moving those indexes.
            sContenido = New ArrayList
            sContenido.Add(Encriptar("C@NTRAT@ DE LICENCIA PARA EL USUARI@ FINAL DEL S@FTWARE TELVIZA de Ejempl@ S@ft, S.L. en adelante ", False))
            sContenido.Add(Encriptar("IMP@RTANTE: (LEA CUDAD@SAMENTE) Este C@ntrat@ de Licencia es un acuerd@ legal entre usted y TELVIZA.", False))
            sContenido.Add(Encriptar("El S@ftware está pr@tegid@ p@r las leyes de derech@s de aut@r y p@r l@s tratad@s internaci@nales de derech@s de aut@r, así ", False))
            sContenido.Add(Encriptar("c@m@ p@r @tras leyes y tratad@s s@bre la pr@piedad intelectual. El S@ftware se @t@rga c@m@ licencia, n@ se vende.", False))
            sContenido.Add(Encriptar("* S@ftware.  Usted puede instalar y usar una c@pia del Pr@duct@ S@ftware en la C@mputad@ra/@rdenad@r.", False))
            sContenido.Add(sLineaModulos)
            sContenido.Add(sLicencia)
            sContenido.Add(Encriptar("* Almacenamient@/Us@ en la red. Usted puede almacenar @ instalar una c@pia de una p@rción del Pr@duct@ S@ftware en la ", False))
            sContenido.Add(Encriptar("C@mputad@ra/@rdenad@r para permitir a sus @tras c@mputad@ras el us@ del Pr@duct@ S@ftware en una red interna, y ", False))
            sContenido.Add(Encriptar("distribuir el Pr@duct@ S@ftware a sus @tras c@mputad@ras p@r medi@ de una red interna. Sin embarg@, usted deberá adquirir ", False))
            If bVisualizarDatosParaINI Then MsgBox("iDerechos: " & iDerechos, MsgBoxStyle.Information, "Aviso")
            ' The contract line at index 10 carries the C_DERECHOS prefix only while the contract
            ' is current.
            If WSLicencia.ContratoVigente(Registro.NumeroSerie) Then
                sContenido.Add(Encriptar(C_DERECHOS & "una licencia para el Pr@duct@ S@ftware para cada c@mputad@ra en la cual se use @ se distribuya el Pr@duct@ ", False))
            Else
                sContenido.Add(Encriptar("y destinar una licencia para el Pr@duct@ S@ftware para cada c@mputad@ra en la cual se use @ se distribuya el Pr@duct@ ", False))
            End If
            sContenido.Add(sEmpresa)
            sContenido.Add(Encriptar("c@rresp@ndiente al vale de dev@lución que se generará y @tra al vale a desc@ntar. Las d@s f@rmas de pag@ en la primeras 4 p@sici@nes de la ", False))
            sContenido.Add(Encriptar("pag@ Vale a desc@ntar deberá tener un 0 en el camp@ días al primer plaz@. El camp@ días a primer plaz@ se utiliza para definir si una f@rma de pag@ es ", False))
            sContenido.Add(Encriptar("Emisión de vales: para generar un vale de dev@lución el imp@rte de la venta debe ser negativ@ y en el c@br@ se deberá selecci@nar la f@rma de ", False))
            sContenido.Add(Encriptar("realizar una venta (en p@sitiv@) y selecci@nar en el m@ment@ del c@br@ la f@rma de pag@ Vale (Vale a desc@ntar). Ent@nces se n@s preguntará qué nº ", False))
            sContenido.Add(Encriptar("de vale deseam@s cancelar, si selecci@nam@s un nº de vale cancelarem@s dich@ vale p@r el imp@rte intr@ducid@ en el c@br@. Si el imp@rte del c@br@ es ", False))
            sContenido.Add(Encriptar("superi@r al imp@rte del vale el pr@grama n@s avisará que generará un recib@ p@r la diferencia de imp@rte (es un recib@ pendiente de c@br@). Si n@ selecci@nam@s un vale @ n@ l@ sabem@s selecci@nam@s el nº 0 y ent@nces el ", False))
            sContenido.Add(Encriptar("vale/s selecci@nad@, si tenem@s imp@rte en vales n@s preguntará si ", False))
            sContenido.Add(Encriptar("Se puede dev@lver el imp@rte de un vale mediante un pag@ a un cliente CRTL-F6 (generalmente se realiza en ", False))
            ' Overwrites the file in the system default encoding, the same encoding LeeDeFichero
            ' reads with.
            EscribeAFichero(sPathLic, sContenido)

            sLicNueva = New ArrayList
            sLicNueva = LeeDeFichero(sPath.ToUpper & "\Vge.lic")
            ' A zero-line read-back means the write produced nothing usable, so the backup is
            ' restored and the event logged.
            If sLicNueva.Count = 0 Then
                RecuperarLic()
                EscribirEnLog("Lic creado vacío, recuperación del backup")
            End If
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error en ActualizarVersionLic: " & ex.Message, MsgBoxStyle.Critical, "Aviso")
            RecuperarLic()
        End Try
    End Sub

    ''' <summary>
    ''' Copies Vge.bak over Vge.lic in the folder named by the main INI. Does nothing when no backup
    ''' exists and ignores errors.
    ''' </summary>
    Private Shared Sub RecuperarLic()
        Dim sPath As String
        Try
            sPath = Replace(Leer_Ini("Path aplicación", "Path", gsFicheroini, True), "\\", "\")
            If System.IO.File.Exists(sPath.ToUpper & "\Vge.bak") Then
                System.IO.File.Copy(sPath.ToUpper & "\Vge.bak", sPath.ToUpper & "\Vge.Lic", True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the higher major.minor of two versions. A value without a dot counts as 1.1. The
    ''' first two parts of each are formatted with "000" and compared as text, so "4.10" beats "4.9"
    ''' (004.010 against 004.009). Any error returns "1.1".
    ''' </summary>
    Private Shared Function IgualarVersion(ByVal sVersionActualizacion As String, ByVal sVersion As String) As String
        Try
            IgualarVersion = "1.1"
            Dim datVersion(), datActualizacion() As String
            If InStr(1, sVersionActualizacion, ".") > 0 Then
                datActualizacion = Split(sVersionActualizacion, ".")
            Else
                ReDim datActualizacion(1)
                datActualizacion(0) = 1
                datActualizacion(1) = 1
            End If
            If InStr(1, sVersion, ".") > 0 Then
                datVersion = Split(sVersion, ".")
            Else
                ReDim datVersion(1)
                datVersion(0) = 1
                datVersion(1) = 1
            End If
            If Format(datVersion(0), "000") & "." & Format(datVersion(1), "000") > Format(datActualizacion(0), "000") & "." & Format(datActualizacion(1), "000") Then
                IgualarVersion = datVersion(0) & "." & datVersion(1)
                Exit Function
            End If
            IgualarVersion = datActualizacion(0) & "." & datActualizacion(1)
        Catch ex As Exception
            IgualarVersion = "1.1"
        End Try
    End Function

    ''' <summary>
    ''' Appends a timestamped line to a monthly file named VgeAgent plus the four-digit year and
    ''' two-digit month, with a .log extension. The file lives in the VGE\Logs folder of this
    ''' machine's own share, and the folder and file are created when missing. Any failure, such as
    ''' the share being absent, is ignored silently.
    ''' </summary>
    Public Shared Sub EscribirEnLog(ByVal Texto As String)
        Try
            Dim sw As StreamWriter
            Dim sFic As String
            Dim sDirectorio As String
            Dim Stream As Stream

            sFic = "\VgeAgent" & Format(Year(Now), "0000") & Format(Month(Now), "00") & ".log"

            sDirectorio = "\\" & Environment.MachineName & "\VGE\Logs"
            If Not Directory.Exists(sDirectorio) Then
                Directory.CreateDirectory(sDirectorio)
            End If

            If Not File.Exists(sDirectorio & sFic) Then
                Stream = File.Create(sDirectorio & sFic)
                Stream.Close()
            End If

            sw = New StreamWriter(sDirectorio & sFic, True, System.Text.Encoding.Default)
            sw.WriteLine(Now.ToString & "    " & Texto)
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    'Es para añadir clientes bloqueados
    Public Shared Sub EscribeAFichero(ByVal PathFicheroDeCintaDeControl As String, ByVal Texto As ArrayList)
        Dim TextoDePaso As String
        ' A Nothing list leaves any existing file untouched.
        If Texto Is Nothing Then Exit Sub

        If Not File.Exists(PathFicheroDeCintaDeControl) Then
            Dim Stream As Stream
            Stream = File.Create(PathFicheroDeCintaDeControl)
            Stream.Close()
        End If
        Dim sw As StreamWriter
        ' Append False truncates the file, and each item is written followed by CRLF, so n items
        ' give n lines.
        sw = New StreamWriter(PathFicheroDeCintaDeControl, False, System.Text.Encoding.Default)
        For Each TextoDePaso In Texto
            sw.Write(TextoDePaso + vbCrLf)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Returns the file's lines in order, read in the system default encoding. A missing file gives
    ''' an empty list rather than an error.
    ''' </summary>
    Public Shared Function LeeDeFichero(ByVal PathFicheroDeCintaDeControl As String) As ArrayList
        Dim Contenido As New ArrayList
        If File.Exists(PathFicheroDeCintaDeControl) Then
            Dim sr As StreamReader
            sr = New StreamReader(PathFicheroDeCintaDeControl, System.Text.Encoding.Default)
            Try
                ' Peek returns -1 only at end of stream, so a last line without a trailing newline
                ' is still read.
                Do While sr.Peek() > -1
                    Dim TextoDePaso As String = sr.ReadLine
                    Contenido.Add(TextoDePaso)
                Loop
            Finally
            End Try
            sr.Close()
        End If
        Return Contenido
    End Function

    '----------------------------------Funciones de Actualización del Cliente----------------------------------

    Public Shared Function ComprobarYActualizarDelFTP() As Boolean
        Dim sMensaje As String

        Try
            ' Only server mode ("1") downloads anything; other modes return True without
            ' contacting the FTP. In server mode the result is DescargarDelFtp's integer code
            ' converted to Boolean: 0 gives False, and 1 or 4 give True.
            ComprobarYActualizarDelFTP = True
            Select Case sTipoAplicacion

                Case "1"
                    If InicializarFtp() Then
                        If Not bVisualizarDatosParaINI Then
                            ' The VisualizarProcesos=S key can switch debug messages on for the
                            ' rest of the run, but never switches them off.
                            bVisualizarDatosParaINI = Leer_Ini("Control", "VisualizarProcesos", gsFicheroini).ToUpper = "S"
                        End If

                        sMensaje = "Downloading 1/2"
                        BarraProceso(0, sMensaje)

                        ComprobarYActualizarDelFTP = DescargarDelFtp()
                    End If
            End Select

            Exit Function
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ComprobarYActualizarDelFTP : " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function

    ''' <summary>
    ''' Resolves host, user and password from VGEUpdate.INI, trying the new section name, then the
    ''' older accented one, then built-in defaults. It also reads the installation root and
    ''' temporary folder from the main INI and fills the archive-name table. Returns False only when
    ''' something throws.
    ''' </summary>
    Private Shared Function InicializarFtp() As Boolean
        InicializarFtp = False
        Try
            'Obtención del Host Ftp.
            sHostFtp = Leer_Ini("ConfiguracionFTP", "HostFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
            If sHostFtp = "" Then 'Antigua versión
                sHostFtp = Leer_Ini("ConfiguraciónFTP", "HostFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
            End If
            ' Built-in host used when neither section provides one.
            If sHostFtp = "" Then sHostFtp = "ftp.updates.example"
            'Obtención del login i password del FTP.

            sUsuarioFTP = Leer_Ini("ConfiguracionFTP", "UsuarioFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
            sPasswordFTP = Leer_Ini("ConfiguracionFTP", "PasswordFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
            If sUsuarioFTP = "" Then 'Antigua versión
                sUsuarioFTP = Leer_Ini("ConfiguraciónFTP", "UsuarioFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
                sPasswordFTP = Leer_Ini("ConfiguraciónFTP", "PasswordFtp", NombreRecursoCompartido() & "VGEUpdate.INI", True)
            End If

            ' Credentials fall back to a built-in account only when the user is missing. A
            ' configured user with an empty password keeps the empty password.
            If sUsuarioFTP = "" Then
                sUsuarioFTP = "Update"
                sPasswordFTP = "<FTP_PASSWORD>"
            End If

            ' gsFicheroini has to be set before the installation root can be read from it.
            If gsFicheroini = "" Then ObtenerZaldaNixIni()
            sRutaAplicacion = Leer_Ini("Path aplicación", "Path", gsFicheroini, True)

            sPathLocalTemporal = sRutaAplicacion & "\ClientUpdate\Temp\"

            m_Ftp.Host = sHostFtp
            m_Ftp.Usuario = sUsuarioFTP
            m_Ftp.Contraseña = sPasswordFTP
            m_Ftp.Pasivo = ObtenerPasivo()

            'Lista de los ficheros zip que hay en el ftp  
            m_FicherosZip(ZIP_VGE) = "VGE.zip"
            ' Each entry is the archive name expected at the FTP root for its ZIP_ slot.
            ' BuscarFicheroEnFtp matches these names case-insensitively.
            m_FicherosZip(ZIP_VGEReports) = "VGEReports.zip"
            m_FicherosZip(ZIP_VGEComponentes) = "VGEComponentes.zip"
            m_FicherosZip(ZIP_ZaldaNix) = "ZaldaNix.zip"
            m_FicherosZip(ZIP_ZaldaNixComponentes) = "ZaldaNixComponentes.zip"
            m_FicherosZip(ZIP_VGETpvNet) = "VGETpvNet.zip"
            m_FicherosZip(ZIP_VGETpvNetReports) = "VGETpvNetReports.zip"
            m_FicherosZip(ZIP_VGEWebServicesWebCentral) = "webservicesWebCentral.zip"
            m_FicherosZip(ZIP_VGEWebServicesWebCentralBin) = "webservicesWebCentralBin.zip"
            m_FicherosZip(ZIP_VGEWebServicesWinTienda) = "webservicesWinTienda.zip"
            m_FicherosZip(ZIP_VGETenDataIO) = "TenDataIO.zip"
            m_FicherosZip(ZIP_VGETpvNetCLOUD) = "VGETpvNetcloud.zip"
            m_FicherosZip(ZIP_VGETpvNetSYDEREL) = "Syderel.zip"
            m_FicherosZip(ZIP_VGETpvNetONCLOUD) = "VGETpvNetoncloud.zip"

            InicializarFtp = True
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error InicializarFtp: " & ex.Message, MsgBoxStyle.Critical, "Aviso")
        End Try
    End Function

    ''' <summary>
    ''' Downloads, unzips and records each archive flagged in bForzar. The return code is 0 once any
    ''' download, unzip or listing fails, and it stays 0. A missing archive sets 4, but a later
    ''' successful archive turns 4 back into 1. With no problems the code stays 1.
    ''' </summary>
    Private Shared Function DescargarDelFtp() As Integer
        Dim iFile As Integer
        Dim sVersiones() As String
        Dim sAgentPath As String
        Dim sMensaje As String = ""
        Dim bForzar() As Boolean = Nothing
        Dim bOk As Integer = 1
        Dim lFile As Integer

        Try
            ReDim sVersiones(13)
            ' The call resizes bForzar to 14 slots. The True argument counts revision-1 entries as
            ' well as forced ones.
            ObtenerActualizacionesForzadas(bForzar, True)
            ' Versions come from the rights list. The TenDataIO slot and the TPV variant slots
            ' copy their parent component's version.
            ObtenerVersionesActualizaciones(sVersiones)
            If ObtenerLista() Then
                If bVisualizarDatosParaINI Then MsgBox("Obtenida lista de ficheros a descargar", MsgBoxStyle.Information, "Aviso")
                sAgentPath = NombreRecursoCompartido() & "VGEUpdate.INI"
                For lFile = 0 To UBound(m_FicherosZip)
                    ' Archives missing from the filtered listing take the Else branch even when
                    ' they are not flagged, so an unflagged missing archive can still set code 4.
                    If BuscarFicheroEnFtp(m_FicherosZip(lFile), iFile) Then
                        If bForzar(lFile) Then
                            If RecibirFichero(m_FicherosZip(lFile), sPathLocalTemporal & m_FicherosZip(lFile)) Then
                                If DescomprimirFicherosEnClientUpdate(lFile) Then
                                    ' TenDataIO's DLL is also copied one level up into
                                    ' ClientUpdate\Conta.
                                    If lFile = ZIP_VGETenDataIO Then
                                        CopiarFichero(sRutaAplicacion & "\ClientUpdate\Conta\Resources\TENDATAIO.DLL", sRutaAplicacion & "\ClientUpdate\Conta\TENDATAIO.DLL")
                                    End If
                                    If bOk <> 0 Then bOk = 1
                                    ' Changes nothing unless the rights list is empty, so normally
                                    ' the server-supplied version is the one recorded.
                                    ObtenerVersionesArchivosDescomprimidos(sVersiones, lFile)
                                    ' Records the version in VGEUpdate.INI and, for the main and
                                    ' TPV components, also reports it to the licence web page.
                                    ActualizarVersionUpdateFTP(lFile, sVersiones(lFile))
                                Else
                                    bOk = 0
                                    sMensaje = "Se han producido errores al descomprimir el fichero (" & m_FicherosZip(lFile) & ")."
                                    BarraProceso(0, sMensaje)
                                End If
                            Else
                                bOk = 0
                                sMensaje = "Se han producido errores al recibir el fichero (" & m_FicherosZip(lFile) & ")."
                                BarraProceso(0, sMensaje)
                            End If
                        End If
                    Else
                        If bOk <> 0 Then bOk = 4
                        sMensaje = "El fichero no se encuentra en el equipo host (" & m_FicherosZip(lFile) & ")."
                        ' These optional archives skip the status message, but code 4 has already
                        ' been set above. Free licences also pass over the archives their listing
                        ' hides.
                        If LicenciaFREE Then
                            If m_FicherosZip(lFile).ToUpper = "VGE.ZIP" Then Continue For
                            If m_FicherosZip(lFile).ToUpper = "VGEREPORTS.ZIP" Then Continue For
                            If m_FicherosZip(lFile).ToUpper = "WEBSERVICESWEBCENTRAL.ZIP" Then Continue For
                            If m_FicherosZip(lFile).ToUpper = "WEBSERVICESWEBCENTRALBIN.ZIP" Then Continue For
                            If m_FicherosZip(lFile).ToUpper = "VGETPVNET.ZIP" Then Continue For
                        End If
                        If m_FicherosZip(lFile).ToUpper = "TENDATAIO.ZIP" Then Continue For
                        If m_FicherosZip(lFile).ToUpper = "SYDEREL.ZIP" Then Continue For
                        If m_FicherosZip(lFile).ToUpper = "VGETPVNETCLOUD.ZIP" Then Continue For
                        If m_FicherosZip(lFile).ToUpper = "VGETPVNETONCLOUD.ZIP" Then Continue For
                        BarraProceso(0, sMensaje)
                    End If
                Next
            Else
                bOk = 0
                sMensaje = "Se han producido errores al obtener la lista de archivos (Nº de archivos: " & UBound(m_FicherosZip) & ")."
                BarraProceso(0, sMensaje)
            End If
        Catch ex As Exception
            bOk = 0
            If bVisualizarDatosParaINI Then MsgBox("Error al Recibir: " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
        Return bOk
    End Function

    ''' <summary>
    ''' Reads ModoPasivo from VGEUpdate.INI. A missing value is written back as "N", so later runs
    ''' find an explicit entry. Only "S", in any case, selects passive mode.
    ''' </summary>
    Private Shared Function ObtenerPasivo() As Boolean
        Dim sPasivo As String

        sPasivo = Leer_Ini("ConfiguracionFTP", "ModoPasivo", Aplicacion.NombreRecursoCompartido() & "VGEUpdate.INI", True)
        If sPasivo = "" Then
            Grabar_Ini("ConfiguracionFTP", "ModoPasivo", "N", Aplicacion.NombreRecursoCompartido() & "VGEUpdate.INI")
            sPasivo = "N"
        End If

        If UCase(sPasivo) = "S" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Shared Function ConectarServidor(Optional ByVal sStr As String = "") As Boolean
    End Function

    Public Shared Function BarraProceso(Optional ByVal iAccion As Integer = 0, Optional ByVal sMensaje As String = "", Optional ByVal lValue As Long = 0) As Boolean
        'iAccion {0:Max, 1:Inc, 2:Reset}
        BarraProceso = False
        ' The label is always updated. Action 0 sets the maximum and hides the bar, so callers
        ' pass a count minus one. A negative maximum (no files) or an out-of-range value makes the
        ' progress bar throw, and the empty handler swallows it.
        Try
            With frmInterficie
                .lbMensaje.Text = sMensaje
                Select Case iAccion
                    Case 0
                        .PB.Maximum = lValue
                        .PB.Visible = False

                    Case 1
                        .PB.Value = lValue
                        If Not .PB.Visible Then .PB.Visible = True
                    Case 2
                        .PB.Value = 0
                        .PB.Visible = False

                End Select
                ' Forces an immediate repaint while the calling loop keeps running.
                .Refresh()
            End With
        Catch ex As Exception
        End Try
    End Function

#Region "Actualizaciones FTP"

#Region "Comprobaciones para actualización del Cliente"
    ''' <summary>
    ''' Fills bForzar with the archives to download. An entry qualifies when its revision is "2" (or
    ''' "1" with the flag) and either its server version is newer than the one recorded in the
    ''' shared INI section or ForzarDescarga is "S". The main component also flags TenDataIO, the
    ''' web-central archive flags its Bin archive, and the standard TPV archive flags its three
    ''' variants.
    ''' </summary>
    Private Shared Function ObtenerActualizacionesForzadas(ByRef bForzar() As Boolean, Optional ByVal bControlActualizacionNormal As Boolean = False) As Boolean
        Dim sDerechosAplicacion() As String
        Dim sDerechos() As String
        Dim bExisteDerecho As Boolean
        Dim iDerecho As Integer
        Dim iZip As Integer
        ReDim bForzar(13)

        If sDerechosActualizacion <> "" Then
            sDerechos = Split(sDerechosActualizacion, ";")
            For iDerecho = 0 To UBound(sDerechos)
                If sDerechos(iDerecho) <> "" Then
                    sDerechosAplicacion = Split(sDerechos(iDerecho), "~")
                    bExisteDerecho = CBool(sDerechosAplicacion(2) = "2")
                    If bControlActualizacionNormal Then bExisteDerecho = CBool(bExisteDerecho OrElse sDerechosAplicacion(2) = "1")
                    If bExisteDerecho Then
                        ' Maps the component name to its ZIP_ slot. Slot 8 and slots 10-13 are
                        ' reached only through the linked flags set below.
                        Select Case sDerechosAplicacion(0)
                            Case APLICACION_VGE
                                iZip = 0
                            Case APLICACION_VGEReports
                                iZip = 1
                            Case APLICACION_VGEComponentes
                                iZip = 2
                            Case APLICACION_ZaldaNix
                                iZip = 3
                            Case APLICACION_ZaldaNixComponentes
                                iZip = 4
                            Case APLICACION_VGETpvNet
                                iZip = 5
                            Case APLICACION_VGETpvNetReports
                                iZip = 6
                            Case APLICACION_VGEWebServicesWEBCENTRAL
                                iZip = 7
                            Case APLICACION_VGEWebServicesWINTIENDA
                                iZip = 9
                        End Select
                        Dim sAgentPath As String
                        Dim sPasivo As String
                        sAgentPath = NombreRecursoCompartido() & "VGEUpdate.INI"
                        sPasivo = Leer_Ini("ConfiguracionFTP", "ForzarDescarga", sAgentPath, True)
                        Dim sVersionFTP As String
                        Dim sVersionCliente As String
                        sVersionFTP = sDerechosAplicacion(1)
                        sVersionCliente = ObtenerVersionAplicacion(sDerechosAplicacion(0), False)
                        If EsMayorVersion(sVersionFTP, sVersionCliente) OrElse sPasivo.ToUpper = "S" Then
                            bForzar(iZip) = True
                            If iZip = ZIP_VGE Then bForzar(ZIP_VGETenDataIO) = True 'TenDataIO no tiene derechos de actualizacion propios.
                            If iZip = ZIP_VGEWebServicesWebCentral Then bForzar(ZIP_VGEWebServicesWebCentralBin) = True
                            If iZip = ZIP_VGETpvNet Then
                                bForzar(ZIP_VGETpvNetCLOUD) = True
                                bForzar(ZIP_VGETpvNetSYDEREL) = True
                                bForzar(ZIP_VGETpvNetONCLOUD) = True
                            End If
                        End If
                    End If
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Copies the server version (field 1) of each rights entry into its ZIP_ slot, and derived
    ''' archives share their parent's version. Slots without an entry stay Nothing, and entries with
    ''' an empty version are skipped.
    ''' </summary>
    Private Shared Function ObtenerVersionesActualizaciones(ByRef sVersiones() As String) As Boolean
        Dim iDerecho As Integer
        Dim sDerechoAplicacion() As String
        Dim sDerechos() As String
        Dim sAplicacion As String

        If sDerechosActualizacion <> "" Then
            sDerechos = Split(sDerechosActualizacion, ";")
            For iDerecho = 0 To UBound(sDerechos)
                If sDerechos(iDerecho) <> "" Then
                    sDerechoAplicacion = Split(sDerechos(iDerecho), "~")
                    sAplicacion = sDerechoAplicacion(1)
                    If sAplicacion <> "" Then
                        Select Case sDerechoAplicacion(0)
                            Case APLICACION_VGE
                                sVersiones(ZIP_VGE) = sAplicacion
                                sVersiones(ZIP_VGETenDataIO) = sVersiones(ZIP_VGE)
                            Case APLICACION_VGEReports
                                sVersiones(ZIP_VGEReports) = sAplicacion
                            Case APLICACION_VGEComponentes
                                sVersiones(ZIP_VGEComponentes) = sAplicacion
                            Case APLICACION_ZaldaNix
                                sVersiones(ZIP_ZaldaNix) = sAplicacion
                            Case APLICACION_ZaldaNixComponentes
                                sVersiones(ZIP_ZaldaNixComponentes) = sAplicacion
                            Case APLICACION_VGETpvNet
                                sVersiones(ZIP_VGETpvNet) = sAplicacion
                                sVersiones(ZIP_VGETpvNetCLOUD) = sAplicacion
                                sVersiones(ZIP_VGETpvNetSYDEREL) = sAplicacion
                                sVersiones(ZIP_VGETpvNetONCLOUD) = sAplicacion
                            Case APLICACION_VGETpvNetReports
                                sVersiones(ZIP_VGETpvNetReports) = sAplicacion
                            Case APLICACION_VGEWebServicesWEBCENTRAL
                                sVersiones(ZIP_VGEWebServicesWebCentral) = sAplicacion
                                sVersiones(ZIP_VGEWebServicesWebCentralBin) = sAplicacion
                            Case APLICACION_VGEWebServicesWINTIENDA
                                sVersiones(ZIP_VGEWebServicesWinTienda) = sAplicacion
                        End Select
                    End If
                End If
            Next
        End If
    End Function
#End Region

    ''' <summary>
    ''' Connects with the stored credentials, lists the FTP root and keeps only the archives this
    ''' licence may install, recording each one's name and date in m_FileHost. Returns False when
    ''' the listing is empty or anything throws; in the failure case m_FileHost is reset to one
    ''' empty slot.
    ''' </summary>
    Private Shared Function ObtenerLista(Optional ByVal Path As String = "") As Boolean
        Dim i As Integer

        Try
            ObtenerLista = True
            ' iFtp starts at -1, so the first kept file fills the slot created here.
            ReDim m_FileHost(0)
            If Microsoft.VisualBasic.Right(Path, 2) <> "/*" Then Path += "/*"
            Dim datFicheros As New List(Of String)
            Ftp = New FTPclient(m_Ftp.Host, m_Ftp.Usuario, m_Ftp.Contraseña)
            datFicheros = Ftp.ListDirectory("")
            If datFicheros.Count < 1 Then
                ObtenerLista = False
                If bVisualizarDatosParaINI Then MsgBox("No se han encontrado ficheros en el ftp", MsgBoxStyle.Information, "AVISO")
                Exit Function
            End If
            Dim iFtp As Integer = -1
            Dim bMostrar As Boolean
            For i = 0 To datFicheros.Count - 1
                Dim FtpFichero As String
                FtpFichero = datFicheros(i)
                bMostrar = True
                ' The filters add up, and any rule that sets bMostrar False hides the file. Free
                ' licences never see the web-central archives or the standard TPV archive. Types O
                ' and OC also hide the cloud TPV, main and reports archives. Types C and OC hide
                ' the ZIP_VGETpvNetSYDEREL archive, and types O and C hide the on-cloud archive.
                ' Paid licences hide all three alternative TPV archives.
                If LicenciaFREE Then
                    If FtpFichero.ToUpper = "WEBSERVICESWEBCENTRAL.ZIP" Then
                        bMostrar = False
                    ElseIf FtpFichero.ToUpper = "WEBSERVICESWEBCENTRALBIN.ZIP" Then
                        bMostrar = False
                    ElseIf FtpFichero.ToUpper = "VGETPVNET.ZIP" Then
                        bMostrar = False
                    End If
                End If
                If LicenciaFREE Then
                    If TipoLicenciaFree = "O" OrElse TipoLicenciaFree = "OC" Then
                        If FtpFichero.ToUpper = "VGETPVNETCLOUD.ZIP" Then
                            bMostrar = False
                        ElseIf FtpFichero.ToUpper = "VGE.ZIP" Then
                            bMostrar = False
                        ElseIf FtpFichero.ToUpper = "VGEREPORTS.ZIP" Then
                            bMostrar = False
                        End If
                    End If
                End If
                If LicenciaFREE Then
                    If TipoLicenciaFree = "C" OrElse TipoLicenciaFree = "OC" Then
                        If FtpFichero.ToUpper = "SYDEREL.ZIP" Then
                            bMostrar = False
                        End If
                    End If
                End If

                If Not LicenciaFREE Then
                    If FtpFichero.ToUpper = "SYDEREL.ZIP" Then
                        bMostrar = False
                    ElseIf FtpFichero.ToUpper = "VGETPVNETCLOUD.ZIP" Then
                        bMostrar = False
                    ElseIf FtpFichero.ToUpper = "VGETPVNETONCLOUD.ZIP" Then
                        bMostrar = False
                    End If
                End If

                If LicenciaFREE Then
                    If TipoLicenciaFree = "O" OrElse TipoLicenciaFree = "C" Then
                        If FtpFichero.ToUpper = "VGETPVNETONCLOUD.ZIP" Then
                            bMostrar = False
                        End If
                    End If
                End If

                ' Free C licences get the main and reports archives only when the back-office
                ' executable exists locally. For a root containing SERVER, the check looks in the
                ' part before that segment, so "D:\VGE\SERVER\" checks "D:\VGE\VGE.EXE".
                If LicenciaFREE AndAlso TipoLicenciaFree = "C" Then
                    If FtpFichero.ToUpper = "VGE.ZIP" OrElse FtpFichero.ToUpper = "VGEREPORTS.ZIP" Then
                        ' Side effect: fills sRutaAplicacion from the executable folder or Vge.INI
                        ' when it is still empty, and makes sure it ends with a backslash.
                        If sRutaAplicacion = "" Then
                            If sPathIni = "" Then
                                sRutaAplicacion = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\") - 1)
                            Else
                                sRutaAplicacion = Leer_Ini("Path aplicación", "Path", sPathIni & "\Vge.INI", True)
                            End If
                        End If
                        If sRutaAplicacion <> "" Then
                            If Mid(sRutaAplicacion, sRutaAplicacion.Length, 1) <> "\" Then sRutaAplicacion = sRutaAplicacion & "\"
                        Else
                            sRutaAplicacion = sPathIni & "\"
                        End If
                        'Si no existe el ejecutable de gestión, no descargar.
                        If InStr(sRutaAplicacion.ToUpper, "SERVER") > 0 Then
                            If Not System.IO.File.Exists(Mid(sRutaAplicacion, 1, InStr(sRutaAplicacion.ToUpper, "SERVER") - 1) & "VGE.EXE") Then
                                bMostrar = False
                            End If
                        Else
                            If Not System.IO.File.Exists(sRutaAplicacion & "VGE.EXE") Then
                                bMostrar = False
                            End If
                        End If
                    End If
                End If
                ' These two names are never offered for download, whatever the licence.
                If FtpFichero.ToUpper = "UPDATE.INI" OrElse FtpFichero.ToUpper = "WEBSERVICESWIN.ZIP" Then
                    bMostrar = False
                End If
                If bMostrar Then
                    iFtp = iFtp + 1
                    ReDim Preserve m_FileHost(iFtp)
                    Dim sInfo As String
                    ' The text returned by GetFileData must parse as a date. A failure discards
                    ' the whole listing through the handler.
                    sInfo = Ftp.GetFileData(datFicheros(i))
                    m_FileHost(iFtp).Nombre = FtpFichero
                    m_FileHost(iFtp).Fecha = CDate(sInfo)
                End If
            Next
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error Obteniendo lista de ficheros a descargar : " & ex.Message, MsgBoxStyle.Critical, "Aviso")
            ReDim m_FileHost(0)
            ObtenerLista = False
        End Try
    End Function

    ''' <summary>
    ''' Case-insensitive linear search of m_FileHost. iFile is the loop variable itself, so on
    ''' success it holds the matching index; on failure it ends at the array length.
    ''' </summary>
    Private Shared Function BuscarFicheroEnFtp(ByVal Fichero As String, ByRef iFile As Integer) As Boolean
        BuscarFicheroEnFtp = False
        Try
            For iFile = 0 To m_FileHost.Length - 1
                If m_FileHost(iFile).Nombre.ToUpper = Fichero.ToUpper Then
                    BuscarFicheroEnFtp = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error en BuscarFicheroEnFtp:" & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Downloads one archive to fDestino, creating its folder first. The FTPclient download is
    ''' tried first; if it throws, a second attempt uses the framework's DownloadFile with a
    ''' 60-second timeout and overwrite. Returns True when either attempt succeeds. A first attempt
    ''' that returns False without throwing is not retried.
    ''' </summary>
    Private Shared Function RecibirFichero(ByVal fOrigen As String, ByVal fDestino As String) As Boolean
        RecibirFichero = False
        Try
            ' Mid up to the last backslash gives the folder with its trailing separator, e.g.
            ' "C:\App\ClientUpdate\Temp\".
            If Not Directory.Exists(Mid(fDestino, 1, InStrRev(fDestino, "\"))) Then
                EscribirEnLog("No existe directorio de descarga: " & Mid(fDestino, 1, InStrRev(fDestino, "\")))
                Directory.CreateDirectory(Mid(fDestino, 1, InStrRev(fDestino, "\")))
            End If

            If bVisualizarDatosParaINI Then MsgBox("Origen: " & fOrigen & " destino: " & fDestino)
            If Ftp.Download(fOrigen, fDestino, True) Then
                RecibirFichero = True
                If bVisualizarDatosParaINI Then MsgBox("RecibirFichero: " & fOrigen & " : OK")
            Else
                If bVisualizarDatosParaINI Then MsgBox("RecibirFichero: " & fOrigen & " : KO")
            End If
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al RecibirFichero: " & fOrigen & " : " & ex.Message, MsgBoxStyle.Critical, "ERROR")
            Dim sMensaje As String
            Select Case fOrigen.ToUpper
                Case "VGE.ZIP"
                    sMensaje = "Reintentando descargar Backoffice..."
                Case "VGEREPORTS.ZIP"
                    sMensaje = "Reintentando descargar Reports Backoffice..."
                Case "VGECOMPONENTES.ZIP"
                    sMensaje = "Reintentando descargar Librerías Backoffice..."
                Case "ZALDANIX.ZIP"
                    sMensaje = "Reintentando descargar Server..."
                Case "ZALDANIXCOMPONENTES.ZIP"
                    sMensaje = "Reintentando descargar Librerías Server..."
                Case "VGETPVNET.ZIP", "VGETPVNETCLOUD.ZIP", "SYDEREL.ZIP"
                    sMensaje = "Reintentando descargar FrontOffice..."
                Case "VGETPVNETREPORTS.ZIP"
                    sMensaje = "Reintentando descargar Reports FrontOffice..."
                Case "WEBSERVICESWEBCENTRAL.ZIP"
                    sMensaje = "Reintentando descargar Web Central..."
                Case "WEBSERVICESWEBCENTRALBIN.ZIP"
                    sMensaje = "Reintentando descargar Librerías Web Central..."
                Case "WEBSERVICESWINTIENDA.ZIP"
                    sMensaje = "Reintentando descargar Web Tienda..."
                Case Else
                    sMensaje = "Reintentando descargar Fichero " & fOrigen & "..."
            End Select
            sMensaje = "Retry downloading..."
            BarraProceso(0, sMensaje)

            If bVisualizarDatosParaINI Then MsgBox("Origen: " & IIf(m_Ftp.Host = "ftp.updates.example", "ftp://ftp.updates.example", m_Ftp.Host) & "/" & fOrigen & " destino: " & fDestino & " usuario: " & m_Ftp.Usuario & " contra: " & m_Ftp.Contraseña)
            Try
                My.Computer.Network.DownloadFile(IIf(m_Ftp.Host = "ftp.updates.example", "ftp://ftp.updates.example", m_Ftp.Host) & "/" & fOrigen, fDestino, m_Ftp.Usuario, m_Ftp.Contraseña, False, 60000, True)
                RecibirFichero = True
            Catch ex1 As Exception
                If bVisualizarDatosParaINI Then MsgBox("Error al RecibirFichero1: " & fOrigen & " : " & ex1.Message, MsgBoxStyle.Critical, "ERROR")
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Prepares one archive's staging folder and extracts into it: read-only flags are cleared, the
    ''' folder is created if missing, its top-level files are deleted, and Zip.UnzipFiles runs.
    ''' Subfolders are kept, so unzipping the main archive into ClientUpdate\ leaves the other
    ''' components' subfolders alone. Folders shared by several slots, such as ObjCom or Tpv, are
    ''' emptied by whichever archive is processed later in ZIP_ order.
    ''' </summary>
    Private Shared Function DescomprimirFicherosEnClientUpdate(ByVal lNumFicheroZip As Integer) As Boolean
        Dim sMensaje As String = ""
        Dim sCarpetaDestino As String = ""
        Dim sFichero As String = ""
        Dim lFile As Integer
        Dim vFiles() As String
        Dim sMensajeError As String
        Try
            'Carpeta destino, se debe borrar su contenido
            sCarpetaDestino = ObtenerDirectorioOrigen(lNumFicheroZip)
            sFichero = sPathLocalTemporal & m_FicherosZip(lNumFicheroZip) 'Fichero bajado del FTP en la carpeta Temp que hay que descomprimir

            VerificarCarpetaDestino(sCarpetaDestino) 'Cambiar los atributos de los archivos
            'Borrar Carpeta Destino
            If Not Directory.Exists(sCarpetaDestino) Then
                EscribirEnLog("No existe CarpetaDestino: " & sCarpetaDestino)
                Directory.CreateDirectory(sCarpetaDestino)
            End If
            ' GetFiles does not recurse here, so only files directly in the folder are deleted.
            vFiles = System.IO.Directory.GetFiles(sCarpetaDestino)
            For lFile = 0 To vFiles.Length - 1
                System.IO.File.Delete(vFiles(lFile))
            Next
            'Descomprimir fichero en Carpeta Destino
            sMensajeError = ""
            If Zip.UnzipFiles(sFichero, sCarpetaDestino, sMensajeError) Then 'Fichero descomprimido correctamente
                DescomprimirFicherosEnClientUpdate = True
            Else 'ha ocurrido un error al descomprimir el archivo
                If bVisualizarDatosParaINI Then MsgBox("Error Descomprimiendo: " & sFichero & ": " & sMensajeError, MsgBoxStyle.Critical, "ERROR")
                DescomprimirFicherosEnClientUpdate = False
            End If
        Catch ex As Exception
            DescomprimirFicherosEnClientUpdate = False
            sMensaje = sMensaje & " (Origen: " & sFichero & " - Destino: " & sCarpetaDestino & ") "
            If bVisualizarDatosParaINI Then MsgBox("Error" & sMensaje & " : " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function

    ''' <summary>
    ''' Maps a ZIP_ slot to its staging folder under &lt;root&gt;\ClientUpdate\. Every mapped slot
    ''' ends with a backslash; an unmapped slot gives "".
    ''' </summary>
    Private Shared Function ObtenerDirectorioOrigen(ByVal lNumFicheroZip) As String
        Dim sDirectorio As String = ""
        Select Case lNumFicheroZip
            Case ZIP_VGE
                sDirectorio = sRutaAplicacion & "\ClientUpdate\"
            Case ZIP_VGEReports
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Reports\"
            Case ZIP_VGEComponentes
                sDirectorio = sRutaAplicacion & "\ClientUpdate\ObjCom\"
            Case ZIP_ZaldaNix
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Server\"
            Case ZIP_ZaldaNixComponentes
                sDirectorio = sRutaAplicacion & "\ClientUpdate\ObjCom\"
            Case ZIP_VGETpvNet, ZIP_VGETpvNetCLOUD, ZIP_VGETpvNetSYDEREL, ZIP_VGETpvNetONCLOUD
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Tpv\"
            Case ZIP_VGETpvNetReports
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Tpv\Reports\"
            Case ZIP_VGEWebServicesWebCentral
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Server\Soa\ServicioWebCentral\"
            Case ZIP_VGEWebServicesWebCentralBin
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Server\Soa\ServicioWebCentral\Bin\"
            Case ZIP_VGEWebServicesWinTienda
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Server\Soa\ServicioWinTienda\"
            Case ZIP_VGETenDataIO
                sDirectorio = sRutaAplicacion & "\ClientUpdate\Conta\Resources\"
        End Select
        Return sDirectorio
    End Function

    ''' <summary>
    ''' Clears the read-only flag on files directly in the folder so the delete that follows can
    ''' remove them. The folder path must end with a backslash, because entry names are appended to
    ''' it directly.
    ''' </summary>
    Private Shared Sub VerificarCarpetaDestino(ByVal sCarpetaDestino As String)

        ' With FileAttribute.Directory, Dir returns folders as well as files. Each later Dir()
        ' continues this same enumeration, so no other Dir call may run inside the loop.
        Dim sNombreCarpeta As String = Dir(sCarpetaDestino, FileAttribute.Directory)

        Do Until sNombreCarpeta = ""
            If Not sNombreCarpeta = "." And Not sNombreCarpeta = ".." Then
                'Quitar el atributo de solo lectura a los ficheros.
                If ((GetAttr(sCarpetaDestino & sNombreCarpeta) And FileAttribute.Directory) <> FileAttribute.Directory) Then
                    If (File.GetAttributes(sCarpetaDestino & sNombreCarpeta) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        File.SetAttributes(sCarpetaDestino & sNombreCarpeta, File.GetAttributes(sCarpetaDestino & sNombreCarpeta) And Not FileAttributes.ReadOnly)
                    End If
                End If
            End If
            sNombreCarpeta = Dir()
        Loop
    End Sub

#Region "Servicios"
    ''' <summary>
    ''' Stops a service found by case-insensitive name and waits until it reports Stopped. Returns
    ''' True when it was stopped here or when no such service exists. Returns False when it was not
    ''' running or stopping threw.
    ''' </summary>
    Private Shared Function DetenerServicio(ByVal sServicio As String) As Boolean
        Dim i As Integer
        DetenerServicio = True
        servicios = System.ServiceProcess.ServiceController.GetServices()
        servicio = Nothing
        For i = 0 To servicios.Length - 1
            If servicios(i).ServiceName.ToUpper = sServicio.ToUpper Then
                servicio = servicios(i)
                Exit For
            End If
        Next
        If Not servicio Is Nothing Then
            servicio.Refresh()
            If servicio.Status = ServiceControllerStatus.Running Then
                Try
                    servicio.Stop()
                    ' Busy-polls until Stopped, so the WaitForStatus that follows returns at once.
                    Do While Not servicio.Status = ServiceControllerStatus.Stopped
                        servicio.Refresh()
                    Loop
                    servicio.WaitForStatus(ServiceControllerStatus.Stopped)
                    EscribirEnLog("Detenido servicio " & sServicio & " -> Desde VgeUpdateNet")
                Catch ex As Exception
                    If bVisualizarDatosParaINI Then MsgBox("Error deteniendo el servicio: " & ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                    DetenerServicio = False
                End Try
            Else
                DetenerServicio = False
                If bVisualizarDatosParaINI Then MsgBox("El servicio ya está detenido", MsgBoxStyle.Information, "Aviso")
            End If
        End If
        ' Disposes every controller returned by GetServices, including the one kept in the shared
        ' servicio field.
        For i = 0 To servicios.Length - 1
            servicios(i).Dispose()
        Next
    End Function

    ''' <summary>
    ''' Starts a service found by case-insensitive name, first waiting out a pending stop. Returns
    ''' True when it was already running or reaches Running after the start. Returns False when it
    ''' does not exist, settles in another state, or Start throws.
    ''' </summary>
    Private Shared Function IniciarServicio(ByVal sServicio As String) As Boolean
        Dim i As Integer
        IniciarServicio = False

        servicios = System.ServiceProcess.ServiceController.GetServices()
        servicio = Nothing
        For i = 0 To servicios.Length - 1
            If servicios(i).ServiceName.ToUpper = sServicio.ToUpper Then
                servicio = servicios(i)
                EscribirEnLog("Servicio encontrado en el sistema " & sServicio & " -> Desde VgeUpdateNet")
                Exit For
            End If
        Next
        If Not servicio Is Nothing Then
            servicio.Refresh()
            If servicio.Status = ServiceControllerStatus.StopPending Then servicio.WaitForStatus(ServiceControllerStatus.Stopped)
            If servicio.Status <> ServiceControllerStatus.Running Then
                Try
                    servicio.Start()
                    servicio.Refresh()
                    Do While servicio.Status = ServiceControllerStatus.StartPending
                        servicio.Refresh()
                    Loop
                    If bVisualizarDatosParaINI Then MsgBox("Servicio iniciado con éxito", MsgBoxStyle.Information, "Aviso")
                    EscribirEnLog("Iniciado servicio " & sServicio & " -> Desde VgeUpdateNet")
                    IniciarServicio = (servicio.Status = ServiceControllerStatus.Running)
                Catch ex As Exception
                    If bVisualizarDatosParaINI Then MsgBox("Error iniciando el servicio: " & ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                End Try
            Else
                If bVisualizarDatosParaINI Then MsgBox("El servicio ya está iniciado", MsgBoxStyle.Information, "Aviso")
                IniciarServicio = True
            End If
        End If
        For i = 0 To servicios.Length - 1
            servicios(i).Dispose()
        Next
    End Function
#End Region

    ''' <summary>
    ''' Copies with overwrite after clearing a read-only flag on the destination. If the copy
    ''' throws, two specific file names are reported as copied without a retry. The agent and
    ''' QUAVOLIN executables instead stop their service and try the copy once more. The original
    ''' exception is logged.
    ''' </summary>
    Private Shared Function CopiarFichero(ByVal sRutaOrigen As String, ByVal sRutaDestino As String) As Boolean
        CopiarFichero = False
        Try
            If System.IO.File.Exists(sRutaDestino) Then
                If (File.GetAttributes(sRutaDestino) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    File.SetAttributes(sRutaDestino, File.GetAttributes(sRutaDestino) And Not FileAttributes.ReadOnly)
                End If
            End If
            System.IO.File.Copy(sRutaOrigen, sRutaDestino, True)
            CopiarFichero = True
        Catch ex As Exception
            'Si se llega aquí, los procesos están en marcha.
            'Se han de detener los servicios.

            If InStr(sRutaOrigen.ToUpper, "VGEACTUALIZARTPVNETSERVER.EXE") > 0 OrElse InStr(sRutaOrigen.ToUpper, "ICSharpCode.SharpZipLib.dll".ToUpper) > 0 Then
                CopiarFichero = True
                Exit Function
            End If
            If InStr(sRutaOrigen.ToUpper, "VGEAGENTNET.EXE") > 0 OrElse InStr(sRutaOrigen.ToUpper, "QUAVOLIN.EXE") > 0 Then
                If InStr(sRutaOrigen.ToUpper, "VGEAGENTNET.EXE") > 0 Then
                    DetenerServicio("VGEAGENTNET")
                End If
                If InStr(sRutaOrigen.ToUpper, "QUAVOLIN.EXE") > 0 Then
                    DetenerServicio("QUAVOLIN")
                End If
                Try
                    System.IO.File.Copy(sRutaOrigen, sRutaDestino, True)
                    CopiarFichero = True
                Catch ex1 As Exception
                    EscribirEnLog("Error al CopiarFichero " & sRutaOrigen & " a " & sRutaDestino & ": " & ex.Message)
                    If bVisualizarDatosParaINI Then MsgBox("Error al CopiarFichero " & sRutaOrigen & " - " & sRutaDestino & ": " & ex.Message, MsgBoxStyle.Critical, "ERROR")
                End Try
            End If
            EscribirEnLog("Error al CopiarFichero " & sRutaOrigen & " a " & sRutaDestino & ": " & ex.Message)
            If bVisualizarDatosParaINI Then MsgBox("Error al CopiarFichero " & sRutaOrigen & " - " & sRutaDestino & ": " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function

    ''' <summary>
    ''' Fills sVersiones for a slot with the file version of its staged executable or library, but
    ''' only when the rights list is empty. Otherwise the versions already taken from the rights
    ''' list are kept and the function simply returns True.
    ''' </summary>
    Private Shared Function ObtenerVersionesArchivosDescomprimidos(ByRef sVersiones() As String, ByVal lNumFicheroZip As Long) As Boolean
        ObtenerVersionesArchivosDescomprimidos = False
        Try
            'Obtener las versiones de los ficheros descomprimidos.
            Dim sRutaAplicacion As String
            If sDerechosActualizacion = "" Then
                sRutaAplicacion = NombreRecursoCompartido(True) & "ClientUpdate"
                Select Case lNumFicheroZip
                    Case ZIP_VGE
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGE, sRutaAplicacion)
                    Case ZIP_VGEReports
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGEReports, sRutaAplicacion)
                    Case ZIP_VGEComponentes
                        'Mientras no se tenga claro el tema de la licencia no se toca.
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGEComponentes, sRutaAplicacion)
                    Case ZIP_ZaldaNix
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_ZaldaNix, sRutaAplicacion & "\Server")
                    Case ZIP_ZaldaNixComponentes
                        'Mientras no se tenga claro el tema de la licencia no se toca.
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_ZaldaNixComponentes, sRutaAplicacion & "\Server")
                    Case ZIP_VGETpvNetCLOUD, ZIP_VGETpvNetSYDEREL, ZIP_VGETpvNetONCLOUD, ZIP_VGETpvNet
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGETpvNet, sRutaAplicacion)
                    Case ZIP_VGETpvNetReports
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGETpvNetReports, sRutaAplicacion)
                    Case ZIP_VGEWebServicesWebCentral, ZIP_VGEWebServicesWebCentralBin
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGEWebServicesWEBCENTRAL, sRutaAplicacion & "\Server\Soa\ServicioWebCentral\bin")
                    Case ZIP_VGEWebServicesWinTienda
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGEWebServicesWINTIENDA, sRutaAplicacion & "\Server\Soa\ServicioWinTienda\")
                    Case ZIP_VGETenDataIO
                        sVersiones(lNumFicheroZip) = ObtenerVersion(APLICACION_VGE, sRutaAplicacion)
                End Select
            End If
            ObtenerVersionesArchivosDescomprimidos = True
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ObtenerVersionesArchivosDescomprimidos : " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function

    Private Shared Function ObtenerVersion(ByVal TipoEntrada As String, ByVal sPathAplicacion As String) As String
        Dim sVersion As String = """"
        Dim datVersion() As String

        ObtenerVersion = ""
        Try
            If bVisualizarDatosParaINI Then MsgBox("Obteniendo Versión " & TipoEntrada, MsgBoxStyle.Critical, "Aviso")
            Select Case TipoEntrada.ToUpper
                Case APLICACION_ZaldaNix.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\ZaldaNixNet.exe")
                Case APLICACION_ZaldaNixComponentes.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\objcom\zaldanix.dll")
                Case APLICACION_VGE.ToUpper, APLICACION_VGEReports.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\vge.exe")
                Case APLICACION_VGEComponentes.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\objcom\vginterfaces.dll")
                Case APLICACION_VGETpvNet.ToUpper, APLICACION_VGETpvNetReports.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\Tpv\VgeTpvNet.exe")
                Case APLICACION_VGEWebServicesWEBCENTRAL.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\App_Licenses.dll")
                Case APLICACION_VGEWebServicesWINTIENDA.ToUpper
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\QuavoLin.exe")
                Case UCase(APLICACION_VGETenDataIO)
                    sVersion = ObtenerVersionArchivo(sPathAplicacion & "\TenDataIO.dll")
            End Select

            datVersion = Split(sVersion, ".")
            If UBound(datVersion) = 3 Then sVersion = datVersion(0) & "." & datVersion(1) & "." & datVersion(2)

            ObtenerVersion = sVersion
            If bVisualizarDatosParaINI Then MsgBox(" Versión " & TipoEntrada & " = " & sVersion, MsgBoxStyle.Information, "Aviso")
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox(" Error al ObtenerVersion: " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function

    ''' <summary>
    ''' FileVersionInfo throws for a missing file, and that throw yields "0.0.0". A file without
    ''' version data returns its FileVersion value, which can be Nothing.
    ''' </summary>
    Private Shared Function ObtenerVersionArchivo(ByVal sArchivo As String) As String
        Dim sVersion As String = "0.0.0"
        Try
            sVersion = FileVersionInfo.GetVersionInfo(sArchivo).FileVersion
        Catch ex As Exception
        End Try
        ObtenerVersionArchivo = sVersion
    End Function

    'ZaldaNixUpdate.ini
    Private Shared Function ActualizarVersionUpdateFTP(ByVal lNumFicheroZip As Long, ByVal sNewVersion As String) As Boolean
        Dim sFicheroini As String
        Dim sSeccionIni As String = ""
        Dim sEntradaIni As String = ""
        Dim sSentenciaWeb As String = ""
        Dim sRespuestaASP As String
        ' Records a newly downloaded version in VGEUpdate.INI under the component's shared section
        ' and key, together with the database version from the last rights parse. For the main and
        ' TPV components it also reports the new version to the licence web page. TenDataIO has no
        ' mapping, so nothing is written for it.
        ActualizarVersionUpdateFTP = False
        Try
            Select Case lNumFicheroZip
                Case ZIP_VGE
                    sSeccionIni = "UltimaActualizacionCliente"
                    sEntradaIni = "VersionVGE"
                Case ZIP_VGEReports
                    sSeccionIni = "UltimaActualizacionCliente"
                    sEntradaIni = "VersionVGEReports"
                Case ZIP_VGEComponentes
                    sSeccionIni = "UltimaActualizacionCliente"
                    sEntradaIni = "VersionVGEComponentes"
                Case ZIP_VGETpvNet, ZIP_VGETpvNetCLOUD, ZIP_VGETpvNetSYDEREL, ZIP_VGETpvNetONCLOUD
                    sSeccionIni = "UltimaActualizacionCliente"
                    sEntradaIni = "VersionTPVNet"
                Case ZIP_VGETpvNetReports
                    sSeccionIni = "UltimaActualizacionCliente"
                    sEntradaIni = "VersionTPVReports"
                Case ZIP_ZaldaNix
                    sSeccionIni = "UltimaActualizacionServidor"
                    sEntradaIni = "VersionSERVER"
                Case ZIP_ZaldaNixComponentes
                    sSeccionIni = "UltimaActualizacionServidor"
                    sEntradaIni = "VersionSERVERComponentes"
                Case ZIP_VGEWebServicesWebCentral, ZIP_VGEWebServicesWebCentralBin
                    sSeccionIni = "UltimaActualizacionServidor"
                    sEntradaIni = "VersionWebServicesWebCentralBin"
                Case ZIP_VGEWebServicesWinTienda
                    sSeccionIni = "UltimaActualizacionServidor"
                    sEntradaIni = "VersionWebServicesWinTienda"
            End Select

            sFicheroini = NombreRecursoCompartido() & "VGEUpdate.INI"
            If sSeccionIni <> "" AndAlso sEntradaIni <> "" Then Grabar_Ini(sSeccionIni, sEntradaIni, sNewVersion, sFicheroini)
            ' VersionActualizacionBD is rewritten with sVersionBBDD every time an archive is
            ' recorded.
            If sSeccionIni <> "" Then Grabar_Ini(sSeccionIni, "VersionActualizacionBD", sVersionBBDD, sFicheroini)

            If sEntradaIni.ToUpper = "VERSIONVGE" Then
                ' Serial and version are both sent with an "s" prefix, and the web page's response
                ' is not examined.
                sSentenciaWeb = "http://lic.updates.example/DatosCliente.aspx" & _
                                          "?Tabla=" & "nserie" & _
                                          "&CampoClave=" & "IdSerie" & _
                                          "&ValorCampoClave=" & "s" & Registro.NumeroSerie & _
                                          "&CampoActualizar=" & "VersionVge" & _
                                          "&ValorCampoActualizar=" & "s" & sNewVersion

                sRespuestaASP = ""
                LanzarConsultaASP(sSentenciaWeb, sRespuestaASP)
            End If

            If sEntradaIni.ToUpper = "VERSIONTPVNET" Then
                sSentenciaWeb = "http://lic.updates.example/DatosCliente.aspx" & _
                                          "?Tabla=" & "nserie" & _
                                          "&CampoClave=" & "IdSerie" & _
                                          "&ValorCampoClave=" & "s" & Registro.NumeroSerie & _
                                          "&CampoActualizar=" & "VersionTpv" & _
                                          "&ValorCampoActualizar=" & "s" & sNewVersion

                Dim sRespuestaASP2 As String = ""
                LanzarConsultaASP(sSentenciaWeb, sRespuestaASP2)
            End If

            ActualizarVersionUpdateFTP = True
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ActualizarVersionUpdateFTP: " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Function
#End Region

#Region "Proceso de actualización automática"

    ''' <summary>
    ''' Copies staged components from the shared ClientUpdate tree into the local installation for
    ''' the current mode. For each slot that has a backup folder, the version in the shared section
    ''' is compared with the one in this machine's section. Newer or forced components are backed
    ''' up, copied and then recorded under the machine's section. Returns the result of the last
    ''' backup-and-copy attempted, True when none ran, and False on an exception.
    ''' </summary>
    Public Shared Function ComprobarYActualizarCliente() As Boolean
        Dim lK As Integer
        Dim bActualizado, bForzar As Boolean
        Dim sFicheroUpdate As String
        Dim sPasivo As String
        Dim sFicheroini As String
        Dim sRecursoCompartido As String
        Dim sSeccionInicio As String = ""
        Dim sRutaSeccion As String = ""
        Dim sAplicacionOrigen As String = ""
        Dim sAplicacion As String = ""
        Dim sVersionCliente As String = ""
        Dim sValorVersion As String = ""
        Dim sEntradaVersion As String = ""
        Dim sEntradaAplicacion As String = ""
        Dim loc_Particion() As String
        Dim i As Integer

        Try
            Select Case sTipoAplicacion
                Case "1"
                    sNombreAplicacion = "ZALDANIXNET"
                    sSeccionInicio = "UltimaActualizacionServidor"
                    ' Server installs record under "<machine>_Servidor" and clients under the raw
                    ' machine name, so each machine keeps its own section in the shared
                    ' VGEUpdate.INI.
                    sRutaSeccion = NombrePC(False) & "_Servidor"
                    sAplicacionOrigen = APLICACION_ZaldaNix
                    sEntradaVersion = "VersionSERVER"
                    sRutaAplicacion = Leer_Ini("Path aplicación", "Path", gsFicheroini, True)
                Case "2"
                    sNombreAplicacion = "VGE"
                    sSeccionInicio = "UltimaActualizacionCliente"
                    sRutaSeccion = NombrePC(False)
                    sAplicacionOrigen = APLICACION_VGE
                    sEntradaVersion = "VersionVGE"
                    If sPathIni = "" Then
                        ' Searches every logical drive for Vge\Vge.ini: a hit at "D:\Vge\Vge.ini"
                        ' sets sPathIni and the root to "D:\Vge". With no hit the executable
                        ' folder is used.
                        loc_Particion = System.Environment.GetLogicalDrives()
                        For i = 0 To loc_Particion.Length - 1
                            If File.Exists(loc_Particion(i) & "Vge\Vge.ini") Then
                                sPathIni = loc_Particion(i) & "Vge"
                                sRutaAplicacion = sPathIni
                                Exit For
                            End If
                        Next
                        If sRutaAplicacion = "" Then sRutaAplicacion = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\") - 1)
                    Else
                        sRutaAplicacion = Leer_Ini("Path aplicación", "Path", sPathIni.ToUpper & "\VGE.INI", True)
                    End If
                    If bVisualizarDatosParaINI Then MsgBox("sRutaAplicacion: " & sRutaAplicacion)
                Case "3"
                    sNombreAplicacion = "VGETPVNET"
                    sSeccionInicio = "UltimaActualizacionTpvNet"
                    sRutaSeccion = NombrePC(False)
                    sAplicacionOrigen = APLICACION_VGETpvNet
                    sEntradaVersion = "VersionTpvNet"

                    If sPathIni = "" Then
                        sRutaAplicacion = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\") - 1)
                    Else
                        sRutaAplicacion = sPathIni
                        If Mid(sPathIni, sPathIni.Length, 1) <> "\" Then sRutaAplicacion = sRutaAplicacion & "\"
                    End If
            End Select
            If bVisualizarDatosParaINI Then MsgBox("ComprobarYActualizarCliente: sRutaAplicacion=" & sRutaAplicacion, MsgBoxStyle.Information, "Aviso")
            ' Must run before the loop, because it fills the six-slot folder arrays that both the
            ' slot filter and the copy steps read.
            DeterminarCarpetasDeTrabajo()

            sRecursoCompartido = NombreRecursoCompartido()
            sFicheroUpdate = sRecursoCompartido & "VGEUpdate.INI"
            bActualizado = True
            ' Mode "0" skips copying entirely and returns True.
            If sTipoAplicacion <> "0" Then
                For lK = 0 To 5
                    bForzar = False
                    ' A slot with an empty backup folder is not handled in this mode; mode 3, for
                    ' example, sets backup folders only for slots 0 and 1.
                    If sDirectorioCopia(lK) <> "" Then
                        If sTipoAplicacion <> "1" Then
                            ' Progress counts two steps per slot out of twelve, backup as 2k+1 and
                            ' copy as 2k+2, so slot 2 shows 5/12 and then 6/12.
                            BarraProceso(0, "Updating " & CStr((lK * 2) + 1) & "/" & CStr(12) & "...")
                        End If

                        Select Case lK
                            Case 0
                                sAplicacion = sAplicacionOrigen
                                sValorVersion = ObtenerVersionAplicacion(sAplicacion, False)
                                sVersionCliente = ObtenerVersionAplicacion(sAplicacion, False, sRutaSeccion)
                                sEntradaAplicacion = sEntradaVersion
                            Case 1
                                ' Derives the reports component from the main one by name, e.g.
                                ' APLICACION_VGETpvNet becomes APLICACION_VGETpvNetReports, and
                                ' the INI entry becomes the main entry plus "Reports".
                                sAplicacion = Replace(sAplicacionOrigen, "_EXE", "_Reports")
                                sValorVersion = ObtenerVersionAplicacion(sAplicacion, False)
                                sVersionCliente = ObtenerVersionAplicacion(sAplicacion, False, sRutaSeccion)
                                sEntradaAplicacion = sEntradaVersion & TIPO_REPORTS
                            Case 2
                                sAplicacion = Replace(sAplicacionOrigen, "_EXE", "_Componentes")
                                sValorVersion = ObtenerVersionAplicacion(sAplicacion, False)
                                sVersionCliente = ObtenerVersionAplicacion(sAplicacion, False, sRutaSeccion)
                                sEntradaAplicacion = sEntradaVersion & TIPO_COMPONENTES
                            Case 3
                                ' Slots 3 and 4 are the two web-service components. sAplicacion is
                                ' not reassigned for them and keeps the previous slot's name,
                                ' which is used only in the debug message.
                                sValorVersion = ObtenerVersionAplicacion(APLICACION_VGEWebServicesWEBCENTRAL, False)
                                sVersionCliente = ObtenerVersionAplicacion(APLICACION_VGEWebServicesWEBCENTRAL, False, sRutaSeccion)
                                sEntradaAplicacion = "VersionWebServicesWebCentralBin"
                            Case 4
                                sValorVersion = ObtenerVersionAplicacion(APLICACION_VGEWebServicesWINTIENDA, False)
                                sVersionCliente = ObtenerVersionAplicacion(APLICACION_VGEWebServicesWINTIENDA, False, sRutaSeccion)
                                sEntradaAplicacion = "VersionWebServicesWinTienda"
                            Case 5
                                'Tiene caracter singular TenDataIO.
                                If sTipoAplicacion = "2" Then 'Backoffice
                                    sAplicacion = APLICACION_VGETenDataIO
                                    sValorVersion = ObtenerVersion(APLICACION_VGETenDataIO, NombreRecursoCompartido(True) & "ClientUpdate\Conta")
                                    If bVisualizarDatosParaINI Then MsgBox(" ComprobarYActualizarCliente: sAplicacion=" & sAplicacion & " - VersionServidor=[" & sValorVersion & "]")
                                    ' When the staged version reads blank, the shared DLL is
                                    ' copied next to the local root as TenDataIO.Tmp and its
                                    ' version is taken from that copy instead.
                                    If Trim(sValorVersion) = "" Then 'Si el fichero no existe, se ha de actualizar el TenDataIO.
                                        If bVisualizarDatosParaINI Then MsgBox(" Copiar:" & NombreRecursoCompartido(True) & "ClientUpdate\Conta\TenDataIO.dll en " & sRutaAplicacion & "TenDataIO.Tmp")
                                        CopiarFichero(NombreRecursoCompartido(True) & "ClientUpdate\Conta\TenDataIO.dll", sRutaAplicacion & "\TenDataIO.Tmp")
                                        If bVisualizarDatosParaINI Then MsgBox(" ComprobarYActualizarCliente: sAplicacion=" & sAplicacion & " - VersionServidor=[" & sValorVersion & "]")
                                        sValorVersion = ObtenerVersionArchivo(sRutaAplicacion & "\TenDataIO.Tmp")
                                    End If

                                    sVersionCliente = ObtenerVersion(APLICACION_VGETenDataIO, sRutaAplicacion & "\Conta")
                                    bForzar = True
                                End If
                        End Select
                        If bVisualizarDatosParaINI Then MsgBox(" Actualizar: " & sAplicacion & " - VersionServidor=" & sValorVersion & " - VersionCliente=" & sVersionCliente, MsgBoxStyle.Information, "Aviso")

                        'Si la versión del servidor no es mayor no se pide la actualización
                        sFicheroini = NombreRecursoCompartido() & "VGEUpdate.INI"
                        If bVisualizarDatosParaINI Then MsgBox(" Leer INI de : " & sFicheroini, MsgBoxStyle.Information, "Aviso")

                        sPasivo = Leer_Ini("ConfiguracionFTP", "ForzarDescarga", sFicheroini, True)
                        ' ForzarDescarga=S forces the copy even when the versions are equal, and
                        ' EsMayorVersion also returns True when either version is blank. Outside
                        ' mode 2, slot 5 reassigns nothing, so this test reuses the previous
                        ' slot's values.
                        If EsMayorVersion(sValorVersion, sVersionCliente) OrElse sPasivo.ToUpper = "S" Then
                            bActualizado = BackUpYCopiaFicheros(lK, sRecursoCompartido)
                            If bActualizado Then
                                ' The per-machine entry is updated only after a successful copy,
                                ' so a failed slot is tried again on the next run.
                                ActualizarVersionUpdateCliente(sFicheroUpdate, sRutaSeccion, sEntradaAplicacion, sValorVersion)
                            Else
                                ' A failure in slot 2 (components) does not stop the loop; any
                                ' other failed slot ends it and leaves the remaining slots for a
                                ' later run.
                                If lK <> 2 Then
                                    Exit For
                                End If
                            End If

                        End If
                    End If

                Next
            End If

            Return bActualizado
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error ComprobarYActualizarcliente: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Fills the three six-slot folder tables for the current mode. Each call writes its own array,
    ''' so their order does not matter.
    ''' </summary>
    Private Shared Function DeterminarCarpetasDeTrabajo() As Boolean
        Try
            DeterminarCarpetasDeTrabajo = False
            DeterminarDirectorioUpdateCopia()
            DeterminarDirectorioUpdateDestino()
            DeterminarDirectorioUpdateOrigen()
            DeterminarCarpetasDeTrabajo = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Backup folders relative to the local root. In mode 1, slots 3 and 4 (named after the server
    ''' archives) hold the two web-service folders, and slots 1 and 2 stay empty so they are
    ''' skipped. A mode with no case keeps whatever the arrays held before.
    ''' </summary>
    Private Shared Function DeterminarDirectorioUpdateCopia() As Boolean
        On Error Resume Next
        Select Case sTipoAplicacion
            Case "1" 'VgeUpdate a Server
                sDirectorioCopia(ZIP_VGE) = "BackUp\"
                sDirectorioCopia(ZIP_VGEReports) = ""
                sDirectorioCopia(ZIP_VGEComponentes) = ""
                sDirectorioCopia(ZIP_ZaldaNix) = "BackUp\Soa\ServicioWebCentral\"
                sDirectorioCopia(ZIP_ZaldaNixComponentes) = "BackUp\Soa\ServicioWinTienda\"
                sDirectorioCopia(TIPO_TEN) = "BackUp\Conta\Resources\"
            Case "2" 'VgeUpdateNet a Cliente
                sDirectorioCopia(ZIP_VGE) = "BackUp\"
                sDirectorioCopia(ZIP_VGEReports) = "BackUp\Reports\"
                sDirectorioCopia(ZIP_VGEComponentes) = "BackUp\ObjCom\"
                sDirectorioCopia(ZIP_ZaldaNix) = ""
                sDirectorioCopia(ZIP_ZaldaNixComponentes) = ""
                sDirectorioCopia(TIPO_TEN) = "BackUp\Conta\Resources\"
            Case "3" 'VgeUpdateNet TPVNET
                sDirectorioCopia(ZIP_VGE) = "BackUp\Tpv\"
                sDirectorioCopia(ZIP_VGEReports) = "BackUp\Tpv\Reports\"
                sDirectorioCopia(ZIP_VGEComponentes) = ""
                sDirectorioCopia(ZIP_ZaldaNix) = ""
                sDirectorioCopia(ZIP_ZaldaNixComponentes) = ""
        End Select
    End Function

    ''' <summary>
    ''' Install folders relative to the local root, lined up slot for slot with the backup table. An
    ''' empty string in slot 0 means the root itself.
    ''' </summary>
    Private Shared Function DeterminarDirectorioUpdateDestino() As Boolean
        On Error Resume Next
        Select Case sTipoAplicacion
            Case "1" 'VgeUpdate a Server
                sDirectorioUpdateDestino(ZIP_VGE) = ""
                sDirectorioUpdateDestino(ZIP_VGEReports) = ""
                sDirectorioUpdateDestino(ZIP_VGEComponentes) = ""
                sDirectorioUpdateDestino(ZIP_ZaldaNix) = "Soa\ServicioWebCentral\"
                sDirectorioUpdateDestino(ZIP_ZaldaNixComponentes) = "Soa\ServicioWinTienda\"
                sDirectorioUpdateDestino(TIPO_TEN) = "Conta\Resources\"
            Case "2" 'VgeUpdateNet a Cliente
                sDirectorioUpdateDestino(ZIP_VGE) = ""
                sDirectorioUpdateDestino(ZIP_VGEReports) = "Reports\"
                sDirectorioUpdateDestino(ZIP_VGEComponentes) = "ObjCom\"
                sDirectorioUpdateDestino(ZIP_ZaldaNix) = ""
                sDirectorioUpdateDestino(ZIP_ZaldaNixComponentes) = ""
                sDirectorioUpdateDestino(TIPO_TEN) = "Conta\Resources\"
            Case "3" 'VgeUpdateNet a Cliente_TPVNET
                sDirectorioUpdateDestino(ZIP_VGE) = "Tpv\"
                sDirectorioUpdateDestino(ZIP_VGEReports) = "Tpv\Reports\"
                sDirectorioUpdateDestino(ZIP_VGEComponentes) = ""
                sDirectorioUpdateDestino(ZIP_ZaldaNix) = ""
                sDirectorioUpdateDestino(ZIP_ZaldaNixComponentes) = ""
        End Select
    End Function

    ''' <summary>
    ''' Staging folders relative to the shared folder. Mode 1 takes its main files from
    ''' ClientUpdate\Server\ and does not set slot 5 here. ActualizacionFicheros appends
    ''' "Resources\" to the TenDataIO slot.
    ''' </summary>
    Private Shared Function DeterminarDirectorioUpdateOrigen() As Boolean
        Select Case sTipoAplicacion
            Case "1" 'VgeUpdate a Server
                sDirectorioUpdateOrigen(ZIP_VGE) = "ClientUpdate\Server\"
                sDirectorioUpdateOrigen(ZIP_VGEReports) = ""
                sDirectorioUpdateOrigen(ZIP_VGEComponentes) = ""
                sDirectorioUpdateOrigen(ZIP_ZaldaNix) = "ClientUpdate\Server\Soa\ServicioWebCentral\"
                sDirectorioUpdateOrigen(ZIP_ZaldaNixComponentes) = "ClientUpdate\Server\Soa\ServicioWinTienda\"
            Case "2" 'VgeUpdateNet a Cliente
                sDirectorioUpdateOrigen(ZIP_VGE) = "ClientUpdate\"
                sDirectorioUpdateOrigen(ZIP_VGEReports) = "ClientUpdate\Reports\"
                sDirectorioUpdateOrigen(ZIP_VGEComponentes) = "ClientUpdate\ObjCom\"
                sDirectorioUpdateOrigen(ZIP_ZaldaNix) = ""
                sDirectorioUpdateOrigen(ZIP_ZaldaNixComponentes) = ""
                sDirectorioUpdateOrigen(TIPO_TEN) = "ClientUpdate\Conta\"
            Case "3" 'VgeUpdateNet a Cliente_TPVNET
                sDirectorioUpdateOrigen(ZIP_VGE) = "ClientUpdate\Tpv\"
                sDirectorioUpdateOrigen(ZIP_VGEReports) = "ClientUpdate\Tpv\Reports\"
                sDirectorioUpdateOrigen(ZIP_VGEComponentes) = ""
                sDirectorioUpdateOrigen(ZIP_ZaldaNix) = ""
                sDirectorioUpdateOrigen(ZIP_ZaldaNixComponentes) = ""
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Backs up the installed files of one slot and copies the staged files over them only if the
    ''' backup succeeded. An empty local root skips both steps and returns False.
    ''' </summary>
    Private Shared Function BackUpYCopiaFicheros(ByVal lTipoUpdate As Long, ByVal sRutaServidor As String) As Boolean
        Dim bOk As Boolean
        Dim sMensaje As String = ""
        Try
            BackUpYCopiaFicheros = False
            If sRutaAplicacion <> "" Then
                bOk = RealizarCopiaSeguridad(lTipoUpdate)
                If Not bOk Then
                    sMensaje = "No se ha podido realizar la copia de seguridad de los archivos"
                End If
                If bOk Then 'Copia de seguridad realizada correctamente
                    bOk = ActualizacionFicheros(lTipoUpdate, sRutaAplicacion, sRutaServidor)
                    If Not bOk Then 'ha ocurrido un error al actualizar 
                        sMensaje = "No se ha podido realizar la actualización de los archivos"
                    End If
                End If
            End If
            If Not bOk Then
                If bVisualizarDatosParaINI Then MsgBox(sMensaje & " " & sTipoUpdate(lTipoUpdate), MsgBoxStyle.Exclamation, "Aviso")
            End If
            BackUpYCopiaFicheros = bOk
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al BackUpYCopiaFicheros : " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Copies the installed files of a slot (root plus its destino folder) into its backup folder
    ''' (root plus its copia folder), after deleting that folder's top-level files. In mode 2, slot
    ''' 1 copies &lt;root&gt;\Reports\ into &lt;root&gt;\BackUp\Reports\. A slot with both folders
    ''' empty succeeds without copying. Server slot 3 also backs up its bin subfolder. Returns True
    ''' only if every copy succeeded.
    ''' </summary>
    Private Shared Function RealizarCopiaSeguridad(ByVal lTipoUpdate As Long) As Boolean
        Dim lTamanyoCopia As Long
        Dim lCont As Long
        Dim datFicheros() As String
        Dim sMensaje As String = ""
        Dim sRutaOrigen As String = sRutaAplicacion
        Dim sRutaDestinoCopiaFicheros As String
        Dim sRutaOrigenCopiaFicheros As String
        Dim sProcessMessage As String
        Dim bCopiado As Boolean

        Try
            RealizarCopiaSeguridad = False
            bCopiado = False
            ActualizarIconoProceso(ICO_COPIA)

            If Right(sRutaOrigen, 1) <> "\" Then sRutaOrigen = sRutaOrigen & "\"
            sRutaOrigenCopiaFicheros = sRutaOrigen & sDirectorioUpdateDestino(lTipoUpdate)
            sRutaDestinoCopiaFicheros = sRutaOrigen & sDirectorioCopia(lTipoUpdate)
            If Trim(sDirectorioUpdateDestino(lTipoUpdate)) & Trim(sDirectorioCopia(lTipoUpdate)) = "" Then
                RealizarCopiaSeguridad = True
                Exit Function
            End If

            ' If the root does not exist, the backup folder is not created. The GetFiles call
            ' below then throws and the handler leaves the result False.
            If System.IO.Directory.Exists(sRutaOrigen) Then
                If Not System.IO.Directory.Exists(sRutaDestinoCopiaFicheros) Then
                    If bVisualizarDatosParaINI Then MsgBox("Crear ruta : " & sRutaDestinoCopiaFicheros, MsgBoxStyle.Information, "Aviso")
                    System.IO.Directory.CreateDirectory(sRutaDestinoCopiaFicheros)
                End If
                bCopiado = True
            End If

            datFicheros = System.IO.Directory.GetFiles(sRutaDestinoCopiaFicheros)
            For lCont = 0 To datFicheros.Length - 1
                System.IO.File.Delete(datFicheros(lCont))
            Next

            If sTipoAplicacion = "1" Then
                sProcessMessage = "Downloading 2/2..."
            Else
                sProcessMessage = "Updating " & CStr(lTipoUpdate * 2 + 1) & "/" & CStr(12) & "..."
            End If

            ' File types excluded by ObtenerArchivosACopiar (databases, logs, INI, batch files and
            ' the updater executables) are never backed up.
            If bCopiado AndAlso ObtenerArchivosACopiar(sRutaOrigenCopiaFicheros, sMensaje, lTamanyoCopia, lTipoUpdate) Then
                datFicheros = Split(sMensaje, ",")
                BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)
                For lCont = 0 To lTamanyoCopia - 1
                    If System.IO.File.Exists(sRutaOrigenCopiaFicheros & datFicheros(lCont)) Then
                        SetAttr(sRutaOrigenCopiaFicheros & datFicheros(lCont), FileAttribute.Normal)
                        ' And, not AndAlso, makes every file's copy run even after a failure,
                        ' while bCopiado keeps track of any failure.
                        bCopiado = CopiarFichero(sRutaOrigenCopiaFicheros & datFicheros(lCont), sRutaDestinoCopiaFicheros & datFicheros(lCont)) And bCopiado
                    End If
                Next
            End If

            If bCopiado AndAlso lTipoUpdate = ZIP_ZaldaNix Then
                If Not System.IO.Directory.Exists(sRutaDestinoCopiaFicheros & "bin") Then
                    If bVisualizarDatosParaINI Then MsgBox("Crear ruta : " & sRutaDestinoCopiaFicheros & "bin", MsgBoxStyle.Information, "Aviso")
                    System.IO.Directory.CreateDirectory(sRutaDestinoCopiaFicheros & "bin")
                End If
                datFicheros = System.IO.Directory.GetFiles(sRutaDestinoCopiaFicheros & "bin")
                'borrar
                For lCont = 0 To datFicheros.Length - 1
                    System.IO.File.Delete(datFicheros(lCont))
                Next

                sMensaje = ""
                If ObtenerArchivosACopiar(sRutaOrigenCopiaFicheros & "\bin", sMensaje, lTamanyoCopia, lTipoUpdate) Then
                    datFicheros = Split(sMensaje, ",")
                    BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)
                    For lCont = 0 To lTamanyoCopia - 1
                        BarraProceso(1, sProcessMessage, lCont)
                        If System.IO.File.Exists(sRutaOrigenCopiaFicheros & "bin\" & datFicheros(lCont)) Then
                            SetAttr(sRutaOrigenCopiaFicheros & "bin\" & datFicheros(lCont), FileAttribute.Normal)
                            bCopiado = CopiarFichero(sRutaOrigenCopiaFicheros & "bin\" & datFicheros(lCont), sRutaDestinoCopiaFicheros & "bin\" & datFicheros(lCont)) And bCopiado
                        End If
                    Next
                End If
            End If
            RealizarCopiaSeguridad = bCopiado
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ObtenerCopiaSeguridad : " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Lists the file names directly in sRuta as one comma-joined string plus a count. Files ending
    ''' in .MDF, .LDF, .LOG, .BAK, .INI or .BAT are skipped, as are the two updater executables. For
    ''' the TenDataIO slot, "..\TenDataIO.dll" (the DLL one level up) is appended. Example: a.exe,
    ''' b.ini and c.dll give "a.exe,c.dll" with count 2. Callers split on commas, so a name
    ''' containing a comma would break into pieces. A missing folder returns False.
    ''' </summary>
    Private Shared Function ObtenerArchivosACopiar(ByVal sRuta As String, ByRef sFicheros As String, ByRef lNumFicheros As Long, Optional ByVal lTipoUpdate As Long = -1) As Boolean
        Dim vFiles() As String
        Dim lFile As Integer
        Dim sFile As String
        ObtenerArchivosACopiar = False
        Try
            sFicheros = ""
            lNumFicheros = 0
            vFiles = System.IO.Directory.GetFiles(sRuta)
            For lFile = 0 To vFiles.Length - 1
                If System.IO.File.GetAttributes(vFiles(lFile)) <> FileAttributes.Directory Then
                    sFile = Mid(vFiles(lFile), InStrRev(vFiles(lFile), "\") + 1)

                    If Right(sFile.ToUpper, 4) <> ".MDF" AndAlso _
                           Right(sFile.ToUpper, 4) <> ".LDF" AndAlso _
                           Right(sFile.ToUpper, 4) <> ".LOG" AndAlso _
                           Right(sFile.ToUpper, 4) <> ".BAK" AndAlso _
                           Right(sFile.ToUpper, 4) <> ".INI" AndAlso _
                           Right(sFile.ToUpper, 4) <> ".BAT" AndAlso _
                           sFile.ToUpper <> "VGEUPDATE.EXE" AndAlso _
                           sFile.ToUpper <> "VGEUPDATENET.EXE" Then
                        lNumFicheros = lNumFicheros + 1
                        sFicheros = sFicheros & IIf(sFicheros = "", "", ",") & sFile
                    End If
                End If
            Next
            If lTipoUpdate = TIPO_TEN Then
                lNumFicheros = lNumFicheros + 1
                sFicheros = sFicheros & IIf(sFicheros <> "", ",", "") + "..\TenDataIO.dll"
            End If
            ObtenerArchivosACopiar = True
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ObtenerArchivosACopiar: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Kills every process with the given name (no extension) one at a time, waiting for each to
    ''' exit and re-querying until none remain. Errors end the loop silently. The parameter shadows
    ''' the shared mode field of the same name.
    ''' </summary>
    Private Shared Function MatarProceso(ByVal sTipoAplicacion As String) As Boolean
        Try
            Dim procesos() As Process = Process.GetProcessesByName(sTipoAplicacion)
            Do While procesos.Length > 0
                procesos(0).Kill()
                procesos(0).WaitForExit()
                procesos = Process.GetProcessesByName(sTipoAplicacion)
            Loop
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Copies one slot's staged files from the shared folder into the installation, dealing with
    ''' files that are in use. Services and processes holding a file are stopped first, COM
    ''' libraries are re-registered with regsvr32, selected .NET assemblies go through
    ''' RegistrarLibreriasNET, and TenDataIO is unregistered, copied again and registered. Returns
    ''' True when there is nothing to copy or every copy succeeded. In server mode, failures are
    ''' logged and do not fail the slot.
    ''' </summary>
    Private Shared Function ActualizacionFicheros(ByVal lTipoUpdate As Long, ByVal sRuta As String, ByVal sRutaServidor As String) As Boolean
        Dim bCopiado As Boolean
        Dim lTamanyoCopia As Long
        Dim lCont, lShell As Long
        Dim datFicheros() As String
        Dim sMensajeCopiadoRecursoCompartido As String = ""
        Dim sRutaOrigen As String
        Dim sRutaDestino As String
        Dim sProcessMessage As String
        Dim sRutaWebCentral As String
        Dim sRuta1 As String

        ActualizacionFicheros = False
        Try
            bCopiado = False
            ActualizarIconoProceso(ICO_CLIENTE)
            sRutaOrigen = sRutaServidor & sDirectorioUpdateOrigen(lTipoUpdate)
            sRutaDestino = IIf(Right(sRuta, 1) = "\", sRuta, sRuta & "\") & sDirectorioUpdateDestino(lTipoUpdate)
            ' TenDataIO staging sits in a Resources subfolder. In server mode the destination
            ' drops the \SERVER segment, so "D:\VGE\SERVER\Conta\Resources\" becomes
            ' "D:\VGE\CONTA\RESOURCES\"; the path is upper-cased, which Windows ignores.
            If lTipoUpdate = TIPO_TEN Then
                sRutaOrigen = sRutaOrigen & "Resources\"
                If sTipoAplicacion = "1" Then 'En el servidor el TenDataIO va en la raíz de la aplicación.
                    sRutaDestino = Replace(UCase(sRutaDestino), "\SERVER", "")
                End If
            End If
            If Trim(sDirectorioUpdateOrigen(lTipoUpdate)) & Trim(sDirectorioUpdateDestino(lTipoUpdate)) = "" Then
                ActualizacionFicheros = True
                Exit Function
            End If

            ' A missing staging folder means nothing was downloaded for this slot and counts as
            ' success. A missing destination folder leaves bCopiado False, so nothing is copied
            ' and the slot fails.
            If System.IO.Directory.Exists(sRutaOrigen) Then
                bCopiado = System.IO.Directory.Exists(sRutaDestino)
            Else
                ActualizacionFicheros = True
                Exit Function
            End If

            If sTipoAplicacion = "1" Then
                sProcessMessage = "Downloading 2/2..."
            Else
                sProcessMessage = "Updating " & CStr(lTipoUpdate * 2 + 2) & "/" & CStr(12) & "..."
            End If

            If bCopiado AndAlso ObtenerArchivosACopiar(sRutaOrigen, sMensajeCopiadoRecursoCompartido, lTamanyoCopia, lTipoUpdate) Then
                datFicheros = Split(sMensajeCopiadoRecursoCompartido, ",")
                BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)

                For lCont = 0 To lTamanyoCopia - 1
                    BarraProceso(1, sProcessMessage, lCont)
                    Try
                        'Si el fichero es un ejecutable en uso, se detiene el proceso antes de sobreescribirlo.
                        If datFicheros(lCont).ToUpper = "VGEAGENTNET.EXE" Then
                            bAgentDetenido = True
                            BarraProceso(0, sProcessMessage, lCont)
                            DetenerServicio("VGEAGENTNET")
                        End If
                        ' Slot 4 is the tienda web-service slot; its two named files require the
                        ' QUAVOLIN service to be stopped first.
                        If lTipoUpdate = 4 Then
                            If datFicheros(lCont).ToUpper = "CYNOREX.TPV.DAL.DLL" OrElse datFicheros(lCont).ToUpper = "QUAVOLIN.EXE" Then
                                bCCDetenido = True
                                BarraProceso(0, sProcessMessage, lCont)
                                DetenerServicio("QUAVOLIN")
                            End If
                        End If
                        ' Running executables are killed by name without extension, e.g.
                        ' "ZaldaNixNet.exe" kills the processes named "ZaldaNixNet".
                        If datFicheros(lCont).ToUpper = "VGEUPGRADE.EXE" OrElse datFicheros(lCont).ToUpper = "ZALDANIXNET.EXE" Then
                            MatarProceso(Mid(datFicheros(lCont), 1, InStr(datFicheros(lCont).ToUpper, ".EXE") - 1))
                        End If

                        If datFicheros(lCont).ToUpper = "ZALDANIX.DLL" OrElse datFicheros(lCont).ToUpper = "INTEROP.ZALDANIX.DLL" Then
                            DetenerServicio("TELVIZAAGENTSERVICE")
                            MatarProceso("ZALDANIXNET")
                        End If
                        If System.IO.File.GetAttributes(sRutaOrigen & datFicheros(lCont)) <> FileAttributes.Directory Then
                            If datFicheros(lCont).ToUpper = "VGEINTRANET.BAT" AndAlso System.IO.File.Exists(sRutaDestino & "\VGEINTRANETOLD.BAT") Then
                                bCopiado = True
                            Else
                                ' Outside server mode, once a copy fails bCopiado stays False and
                                ' later files in this loop are not copied.
                                If bCopiado Then bCopiado = CopiarFichero(sRutaOrigen & datFicheros(lCont), sRutaDestino & datFicheros(lCont))
                            End If
                        End If

                        ' These libraries may still be locked just after their service stops. They
                        ' get one retry after three seconds; if that fails too, the failure is
                        ' logged and the file is treated as copied.
                        If Not bCopiado AndAlso (datFicheros(lCont).ToUpper = "ZALDANIX.DLL" OrElse datFicheros(lCont).ToUpper = "INTEROP.ZALDANIX.DLL") Then
                            System.Threading.Thread.Sleep(3000)
                            bCopiado = CopiarFichero(sRutaOrigen & datFicheros(lCont), sRutaDestino & datFicheros(lCont))
                            If Not bCopiado Then
                                bCopiado = True
                                If bVisualizarDatosParaINI Then MsgBox("No se puede copiar el fichero: " & sRutaOrigen & datFicheros(lCont) & " a sRutaDestino: " & sRutaDestino & datFicheros(lCont))
                                EscribirEnLog("Fichero en uso, no se ha podido copiar: " & sRutaOrigen & datFicheros(lCont) & " a : " & sRutaDestino & datFicheros(lCont))
                            End If
                        End If
                        If Not bCopiado AndAlso bVisualizarDatosParaINI Then
                            If bVisualizarDatosParaINI Then MsgBox("Fichero en uso, no se ha podido copiar: " & sRutaOrigen & datFicheros(lCont) & " a sRutaDestino: " & sRutaDestino & datFicheros(lCont))
                            If sTipoAplicacion <> "1" Then
                                Exit For
                            End If
                        End If
                        'Cuando se copia se registra.
                        If bCopiado Then
                            ' Shell starts regsvr32 without waiting, and the id it returns is not
                            ' checked. /u removes the old registration and /i then registers the
                            ' copied file.
                            If datFicheros(lCont).ToUpper = "ZALDANIX.DLL" OrElse _
                                datFicheros(lCont).ToUpper = "VGINTERFACES.DLL" OrElse _
                                datFicheros(lCont).ToUpper = "VGLINK.DLL" OrElse _
                                datFicheros(lCont).ToUpper = "VGMODULES.DLL" Then
                                lShell = Shell("regsvr32 /u /s """ & sRutaDestino & datFicheros(lCont) & """", AppWinStyle.MinimizedNoFocus)
                            End If
                        End If
                        If bCopiado Then
                            If datFicheros(lCont).ToUpper = "ZALDANIX.DLL" OrElse _
                            datFicheros(lCont).ToUpper = "VGINTERFACES.DLL" OrElse _
                            datFicheros(lCont).ToUpper = "VGLINK.DLL" OrElse _
                            datFicheros(lCont).ToUpper = "VGMODULES.DLL" Then
                                lShell = Shell("regsvr32 /i /s """ & sRutaDestino & datFicheros(lCont) & """", AppWinStyle.MinimizedNoFocus)
                            End If
                        End If

                        If bCopiado Then
                            If datFicheros(lCont).ToUpper = "VGESQL2005.DLL" OrElse _
                                datFicheros(lCont).ToUpper = "VGELANGNET.DLL" Then
                                RegistrarLibreriasNET(sRutaDestino, datFicheros(lCont))
                            End If
                        End If
                        ' Mode 2 only. TenDataIO is unregistered, using the system-folder copy
                        ' first and the destination copy if that launch failed, then copied again
                        ' and registered. lShell > 0 only means regsvr32 was started, not that it
                        ' succeeded.
                        If bCopiado And sTipoAplicacion = "2" AndAlso UCase(datFicheros(lCont)) = UCase("..\TenDataIO.dll") Then
                            'Caso particular del TenDataIO, que se ha de desregistrar y volver a registrar con regsvr32.
                            lShell = Shell("regsvr32 /s """ & System.Environment.SystemDirectory & "\TenDataIO.dll"" -U", AppWinStyle.MinimizedNoFocus)
                            bCopiado = lShell > 0
                            If Not bCopiado Then
                                lShell = Shell("regsvr32 /s """ & sRutaDestino & datFicheros(lCont) & """ -U", AppWinStyle.MinimizedNoFocus)
                                bCopiado = lShell > 0
                            End If
                            If bCopiado Then
                                bCopiado = CopiarFichero(sRutaOrigen & datFicheros(lCont), sRutaDestino & datFicheros(lCont))
                                If bCopiado Then lShell = Shell("regsvr32 /s """ & sRutaDestino & datFicheros(lCont) & """", AppWinStyle.MinimizedNoFocus)
                            End If
                        End If
                        If Not bCopiado AndAlso sTipoAplicacion <> "1" Then
                            EscribirEnLog("No se ha podido copiar el fichero: " & sRutaOrigen & datFicheros(lCont) & " a : " & sRutaDestino & datFicheros(lCont))
                        End If
                        ' Server mode keeps going after failures so the remaining files are still
                        ' copied.
                        If Not bCopiado AndAlso sTipoAplicacion = "1" Then
                            bCopiado = True
                        End If
                    Catch ex As Exception
                        EscribirEnLog("Error en el proceso de copia: " & sRutaOrigen & datFicheros(lCont) & " a : " & sRutaDestino & datFicheros(lCont) & " Error: " & ex.Message)
                        If Not bCopiado AndAlso sTipoAplicacion = "1" Then
                            bCopiado = True
                        End If
                    End Try
                Next
            End If

            ' After the server's web-central slot, the bin subfolder is copied too. The whole set
            ' is then repeated for each extra site folder listed as Ruta1, Ruta2, ... under
            ' RutaWSCentral in the main INI, stopping at the first missing key.
            If bCopiado AndAlso lTipoUpdate = ZIP_ZaldaNix Then
                Dim sFicherosBin() As String
                sFicherosBin = System.IO.Directory.GetFiles(sRutaDestino & "bin\")
                If ObtenerArchivosACopiar(sRutaOrigen & "bin\", sMensajeCopiadoRecursoCompartido, lTamanyoCopia, lTipoUpdate) Then
                    datFicheros = Split(sMensajeCopiadoRecursoCompartido, ",")
                    BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)
                    For lCont = 0 To lTamanyoCopia - 1
                        BarraProceso(1, sProcessMessage, lCont)
                        If bCopiado Then bCopiado = CopiarFichero(sRutaOrigen & "bin\" & datFicheros(lCont), sRutaDestino & "bin\" & datFicheros(lCont))
                    Next
                End If

                Dim cont As Integer = 1
                sRutaWebCentral = Leer_Ini("RutaWSCentral", "Ruta" & cont, gsFicheroini, True)

                While sRutaWebCentral <> ""
                    If System.IO.Directory.Exists(sRutaWebCentral) Then
                        sRuta1 = sRutaWebCentral
                        If InStr(sRutaWebCentral, "\bin") > 0 Then
                            ' A path pointing inside bin is cut back to the site folder, keeping
                            ' the separator: "D:\Web\bin" becomes "D:\Web\".
                            sRuta1 = Mid(sRutaWebCentral, 1, InStr(sRutaWebCentral, "\bin"))
                        End If
                        If Mid(sRuta1, sRuta1.Length, 1) <> "\" Then sRuta1 = sRuta1 & "\"

                        If ObtenerArchivosACopiar(sRutaOrigen, sMensajeCopiadoRecursoCompartido, lTamanyoCopia, lTipoUpdate) Then
                            datFicheros = Split(sMensajeCopiadoRecursoCompartido, ",")
                            BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)
                            For lCont = 0 To lTamanyoCopia - 1
                                BarraProceso(1, sProcessMessage, lCont)
                                If bCopiado Then bCopiado = CopiarFichero(sRutaOrigen & datFicheros(lCont), sRuta1 & datFicheros(lCont))
                            Next
                        End If

                        If Not System.IO.Directory.Exists(sRuta1 & "bin\") Then
                            System.IO.Directory.CreateDirectory(sRuta1 & "bin\")
                        End If
                        sFicherosBin = System.IO.Directory.GetFiles(sRuta1 & "bin\")

                        'Borrar ficheros del directorio bin, excepto los que son de devexpress.
                        For lCont = 0 To sFicherosBin.Length - 1
                            Try
                                ' Before the new bin files are copied, the site's bin folder is
                                ' emptied except for files whose path contains the literal tested
                                ' here; a file that cannot be deleted is skipped.
                                If InStr(sFicherosBin(lCont).ToUpper, "DEVEXPRESS") = 0 Then
                                    System.IO.File.Delete(sFicherosBin(lCont))
                                End If
                            Catch ex As Exception
                            End Try
                        Next

                        If ObtenerArchivosACopiar(sRutaOrigen & "bin\", sMensajeCopiadoRecursoCompartido, lTamanyoCopia, lTipoUpdate) Then
                            datFicheros = Split(sMensajeCopiadoRecursoCompartido, ",")
                            BarraProceso(0, sProcessMessage, lTamanyoCopia - 1)
                            For lCont = 0 To lTamanyoCopia - 1
                                BarraProceso(1, sProcessMessage, lCont)
                                If bCopiado Then bCopiado = CopiarFichero(sRutaOrigen & "bin\" & datFicheros(lCont), sRuta1 & "bin\" & datFicheros(lCont))
                            Next
                        End If

                        cont = cont + 1
                        sRutaWebCentral = Leer_Ini("RutaWSCentral", "Ruta" & cont, gsFicheroini, True)
                    Else
                        cont = cont + 1
                        sRutaWebCentral = Leer_Ini("RutaWSCentral", "Ruta" & cont, gsFicheroini, True)
                    End If
                End While


            End If

            ' Services stopped during this slot are restarted whether or not the copies succeeded.
            If bCCDetenido Then
                BarraProceso(0, sProcessMessage, 0)
                IniciarServicio("QUAVOLIN")
                bCCDetenido = False
            End If
            If bAgentDetenido Then
                BarraProceso(0, sProcessMessage, 0)
                IniciarServicio("VGEAGENTNET")
                bAgentDetenido = False
            End If

        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ActualizacionFicheros: " & ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
        ActualizacionFicheros = bCopiado
    End Function

    ''' <summary>
    ''' Re-registers a .NET assembly for COM with regasm from the v2.0 framework folder when its
    ''' file version is newer than the one recorded for this machine. The record lives in
    ''' VGEUpdate.INI, with the raw machine name as section and the file name without extension as
    ''' key. A name with other than exactly one dot is ignored; "VgeLangNet.dll" uses key
    ''' "VgeLangNet". With nothing recorded, EsMayorVersion returns True, so the first readable
    ''' version triggers registration.
    ''' </summary>
    Private Shared Sub RegistrarLibreriasNET(ByVal sRutaDestino As String, ByVal sDLL As String)
        Dim sNewVersion As String = ""
        Dim sResultado As String
        Dim sIniFile As String
        Dim sVersionAnterior As String
        Dim datDLL() As String
        Dim lShell As Long

        sIniFile = NombreRecursoCompartido() & "VGEUpdate.INI"

        sNewVersion = ObtenerVersionArchivo(sRutaDestino & sDLL)
        datDLL = Split(sDLL, ".")

        If sNewVersion <> "" Then
            If UBound(datDLL) <> 1 Then Exit Sub
            sVersionAnterior = Leer_Ini(NombrePC(False), datDLL(0), sIniFile, True)
            If EsMayorVersion(sNewVersion, sVersionAnterior) Then
                sResultado = System.Environment.GetEnvironmentVariable("SystemRoot").ToString & "\microsoft.net\framework\v2.0.50727\regasm """ & IIf(Right(sRutaDestino, 1) = "\", Left(sRutaDestino, Len(sRutaDestino) - 1), sRutaDestino) & "\" & sDLL & """ /unregister"
                ' Shell does not wait, so the /unregister and /tlb runs start back to back, and
                ' the new version is recorded whatever their outcome.
                lShell = Shell(sResultado, AppWinStyle.MinimizedNoFocus)
                Grabar_Ini(NombrePC(False), datDLL(0), sNewVersion, sIniFile)
                sResultado = System.Environment.GetEnvironmentVariable("SystemRoot").ToString & "\microsoft.net\framework\v2.0.50727\regasm """ & IIf(Right(sRutaDestino, 1) = "\", Left(sRutaDestino, Len(sRutaDestino) - 1), sRutaDestino) & "\" & sDLL & """ /tlb"
                lShell = Shell(sResultado, AppWinStyle.MinimizedNoFocus)
                Grabar_Ini(NombrePC(False), datDLL(0), sNewVersion, sIniFile)
            End If
        End If
    End Sub

#Region "Ejecución de la Aplicación TelviZa"
    ''' <summary>
    ''' Starts the program minimised without focus and returns at once. A launch error is shown only
    ''' in debug mode.
    ''' </summary>
    Public Shared Function EjecutarAplicacion(ByVal sRutaCompletaAplicacion As String) As Boolean
        Try
            Shell(sRutaCompletaAplicacion, AppWinStyle.MinimizedNoFocus)
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al EjecutarAplicacion: " & sRutaCompletaAplicacion & ": " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function
#End Region

#End Region

#Region "Utilidades"

    ''' <summary>
    ''' Writes the version into the given section and key, returning False only when the INI write
    ''' throws.
    ''' </summary>
    Private Shared Function ActualizarVersionUpdateCliente(ByVal Ficheroini As String, ByVal Seccion As String, ByVal sEntrada As String, ByVal sNewVersion As String) As Boolean
        Try
            Grabar_Ini(Seccion, sEntrada, sNewVersion, Ficheroini)
            Return True
        Catch ex As Exception
            If bVisualizarDatosParaINI Then MsgBox("Error al ActualizarVersionUpdateCliente: " & ex.Message, MsgBoxStyle.Critical, "Error")
            Return False
        End Try
    End Function
#End Region
End Class
