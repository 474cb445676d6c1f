' Manages the product licence: it keeps the shared tRegistro record, stores it as encoded lines in
' Vge.lic beside the executable plus a dated tracking file in the system directory, and checks it
' against a registration number derived from the disk volume serial and the network MAC. Loading
' goes through InicializarRegistro (file only) or InicializarRegistroWS (licence web service,
' falling back to the file), and both split the twelfth line of Vge.lic on "@" into fields.
' LeerVersion then fills product, modules and counts, either from the service or from the digits
' of the serial number. ValidarRegistro and ValidarActualizacion turn the record into status
' values. Registrar and Activar run the writers ProductoRegistrar and ProductoActivar, then repeat
' LeerVersion and ValidarRegistro. The date separator fields C_DataRegistre, C_DataActualitzacio
' and C_UltimAvis are assigned only in InicializarRegistro, so the encode and decode steps
' elsewhere expect it to have run first.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Math
Imports System.Text
Imports System.IO
Imports System.Management
Imports System.IO.Ports
Imports System.Web.Services.Protocols
Imports System.Reflection
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography

''' <summary>
''' Every member is Shared, so the whole program sees a single licence state through tRegistro and
''' the shared fields below.
''' </summary>
Public Class Licencia

    ''' <summary>
    ''' Status of the serial and key check, produced by ValidarRegistro and by the loaders.
    ''' ReturnString turns each non-OK value into a user message, and the value itself is never
    ''' written to the licence files.
    ''' </summary>
    Public Enum EstatSerialitzacio
        RegistreOk = 0
        ErrorRegistre = 1
        ClauIncorrecte = 2
        FaltanDadesEnRegistre = 4
        Caducat = 5
        VersioDemo = 7
        SerialitzatNoActivat = 8
        FicheroLicNoExiste = 9
    End Enum

    ''' <summary>
    ''' Result of ValidarActualizacion, kept in tRegistro.EstatActualitzacio by InicializarRegistro.
    ''' </summary>
    Public Enum EstatActualitzacio As Integer
        ContracteOk = 0
        NoTeContracte = 1
        NoTeContractePresentarAvis = 2
        ContracteCaducatPresentarAvis = 3
        VersioIncorrecte = 4
    End Enum
    ''' <summary>
    ''' Flat record for one licence. The string members from NomEmpresa to Versio map to the
    ''' "@"-separated fields of the stored line. The Modul flags, Usuarios, Tiendas, Producto and
    ''' VersioDemo come from the web service or from the serial digits instead.
    ''' </summary>
    Public Structure Register
        Dim NomEmpresa As String
        Dim NomUsuari As String
        Dim NumSerie As String
        Dim NumRegistre As String
        Dim Clau As String
        Dim Actualitzacio As String
        ''' <summary>
        ''' Registration date, held with "/" in memory; ProductoActivar writes it with
        ''' C_DataRegistre in place of "/".
        ''' </summary>
        Dim DataRegistre As String
        Dim DataActualitzacio As String
        ''' <summary>
        ''' Date of the last update notice; ValidarActualizacion compares it with today to decide
        ''' when another notice is due.
        ''' </summary>
        Dim UltimAvis As String
        Dim VersioActualitzacio As String
        Dim Producto As String
        Dim Versio As String
        Dim VersioDemo As Boolean
        Dim ModulTallasColors As Boolean
        Dim ModulTesoreria As Boolean
        Dim ModulFranquicias As Boolean
        Dim ModulTerminalsPortatils As Boolean
        Dim ModulPromocions As Boolean
        Dim ModulQuotasContractes As Boolean
        Dim ModulPLS As Boolean
        Dim ModulFidelitzacioClients As Boolean
        Dim ModulGeneradorInformes As Boolean
        Dim Usuarios As Integer
        Dim Tiendas As Integer
        Dim Activado As Boolean
        ''' <summary>
        ''' Trial days left. ValidarRegistro computes it from the tracking file, and the
        ''' InicializarRegistroWS fallback reads it from the service line. ReturnString shows it.
        ''' </summary>
        Dim QuedanDias As Integer
        Dim Estat As Licencia.EstatSerialitzacio
        Dim EstatActualitzacio As Licencia.EstatActualitzacio
    End Structure


    ''' <summary>
    ''' The single licence record shared by every method here. Loaders, validators and writers all
    ''' read and overwrite it in place, so the order of calls decides what the file ends up holding.
    ''' </summary>
    Public Shared tRegistro As Licencia.Register

    ''' <summary>
    ''' These codes line up with the first serial digit that LeerVersion maps to product names: 1, 7
    ''' and 9 give the RS name, 2 GP, 4 RS Entry, 5 TPV NET, 6 RS One and 8 GP Entry.
    ''' </summary>
    Public Const P_RS As Integer = 1
    Public Const P_GP As Integer = 2
    Public Const P_RSE As Integer = 4
    Public Const P_VGTPVNET As Integer = 5
    Public Const P_RSONE As Integer = 6
    Public Const P_INTERN As Integer = 7
    Public Const P_GPE As Integer = 8
    Public Const P_DEMO As Integer = 9
    ''' <summary>
    ''' Maximum lengths kept, through Left, for the serial, the registration number and the key when
    ''' they are read from the licence line.
    ''' </summary>
    Private Const MAXSERIE As Integer = 15
    Private Const MAXREGISTRO As Integer = 15
    Private Const MAXCLAVE As Integer = 15
    Private Const MAXACTUALIZACION As Integer = 15
    ''' <summary>
    ''' Length of the unactivated trial in days; ValidarRegistro subtracts from it the days elapsed
    ''' since the tracking-file stamp.
    ''' </summary>
    Private Const MAXDIAS As Integer = 30
    ''' <summary>
    ''' Used in several roles at once. It is the minimum upper bound of the split field array
    ''' (twelve fields), the line of Vge.lic that holds the rights marker, the Left length matched
    ''' against C_DERECHOS, and an index in the web-service fallback. Changing it moves all of these
    ''' together.
    ''' </summary>
    Private Const VALORSLIC As Integer = 11

    ''' <summary>
    ''' Characters that stand in for "/" inside stored dates; they are swapped back to "/" on load,
    ''' so a stored date with "&amp;" between its parts becomes a normal dd/MM/yyyy string.
    ''' </summary>
    Private Shared C_DataRegistre As String
    Private Shared C_DataActualitzacio As String
    Private Shared C_UltimAvis As String

    '''' Identificadores modulos
    Private Const MTallasColores As Integer = 0
    ''' <summary>
    ''' Each value is an index into the dash-separated list from ObtenerModulosCadena. It is also
    ''' the bit position in digits two to four of the serial: MTallasColores 0 is the value-1 bit,
    ''' this one the value-2 bit, and so on up to MGeneradorInformes at the value-256 bit.
    ''' </summary>
    Private Const MTesoreria As Integer = 1
    Private Const MFranquicias As Integer = 2
    Private Const MTerminalesPortatiles As Integer = 3
    Private Const MPromociones As Integer = 4
    Private Const MCuotasContratos As Integer = 5
    Private Const MPls As Integer = 6
    Private Const MFidelizacionClientes As Integer = 7
    Private Const MGeneradorInformes As Integer = 8

    ''''Estructura linea
    Private Const CAD_01 As String = "C@NTRAT@ DE LICENCIA PARA EL USUARI@ FINAL DEL S@FTWARE TELVIZA de Empresa Ejempl@, S.L. en adelante "
    ''' <summary>
    ''' Fixed text lines written around the data lines of Vge.lic and of the tracking file. Their
    ''' number and order fix where the data lands, so the readers' positions depend on them: the
    ''' sixth, eleventh and twelfth lines of Vge.lic and the fourth line of the tracking file.
    ''' </summary>
    Private Const CAD_02 As String = "IMP@RTANTE: (LEA CUDAD@SAMENTE) Este C@ntrat@ de Licencia es un acuerd@ legal entre usted y TELVIZA."
    Private Const CAD_03 As String = "El S@ftware está pr@tegid@ p@r las leyes de derech@s de aut@r y p@r l@s tratad@s internaci@nales de derech@s de aut@r, así "
    Private Const CAD_04 As String = "c@m@ p@r @tras leyes y tratad@s s@bre la pr@piedad intelectual. El S@ftware se @t@rga c@m@ licencia, n@ se vende."
    Private Const CAD_05 As String = "* S@ftware.  Usted puede instalar y usar una c@pia del Pr@duct@ S@ftware en la C@mputad@ra/@rdenad@r."
    Private Const CAD_06 As String = "* Servici@s de red.  Si el Pr@duct@ S@ftware incluye funci@nalidad que permite a la C@mputad@ra/@rdenad@r actuar c@m@ un "
    Private Const CAD_07 As String = "servid@r de red, cualquier cantidad de c@mputad@ras @ estaci@nes de trabaj@ pueden tener acces@ @, de @tra f@rma, utilizar "
    Private Const CAD_08 As String = "* Almacenamient@/Us@ en la red. Usted puede almacenar @ instalar una c@pia de una p@rción del Pr@duct@ S@ftware en la "
    Private Const CAD_09 As String = "C@mputad@ra/@rdenad@r para permitir a sus @tras c@mputad@ras el us@ del Pr@duct@ S@ftware en una red interna, y "
    Private Const CAD_10 As String = "distribuir el Pr@duct@ S@ftware a sus @tras c@mputad@ras p@r medi@ de una red interna. Sin embarg@, usted deberá adquirir "
    ''' <summary>
    ''' CAD_11 begins with "y destinar ", which the writers replace with C_DERECHOS to mark update
    ''' rights. The decoded line then starts with the marker that the readers test with Left, so the
    ''' phrase must stay at the start.
    ''' </summary>
    Private Const CAD_11 As String = "y destinar una licencia para el Pr@duct@ S@ftware para cada c@mputad@ra en la cual se use @ se distribuya el Pr@duct@ "
    Private Const CAD_12 As String = "c@rresp@ndiente al vale de dev@lución que se generará y @tra al vale a desc@ntar. Las d@s f@rmas de pag@ en la primeras 4 p@sici@nes de la "
    Private Const CAD_13 As String = "pag@ Vale a desc@ntar deberá tener un 0 en el camp@ días al primer plaz@. El camp@ días a primer plaz@ se utiliza para definir si una f@rma de pag@ es "
    Private Const CAD_14 As String = "Emisión de vales: para generar un vale de dev@lución el imp@rte de la venta debe ser negativ@ y en el c@br@ se deberá selecci@nar la f@rma de "
    Private Const CAD_15 As String = "realizar una venta (en p@sitiv@) y selecci@nar en el m@ment@ del c@br@ la f@rma de pag@ Vale (Vale a desc@ntar). Ent@nces se n@s preguntará qué nº "
    Private Const CAD_16 As String = "de vale deseam@s cancelar, si selecci@nam@s un nº de vale cancelarem@s dich@ vale p@r el imp@rte intr@ducid@ en el c@br@. Si el imp@rte del c@br@ es "
    Private Const CAD_17 As String = "superi@r al imp@rte del vale el pr@grama n@s avisará que generará un recib@ p@r la diferencia de imp@rte (es un recib@ pendiente de c@br@). Si n@ selecci@nam@s un vale @ n@ l@ sabem@s selecci@nam@s el nº 0 y ent@nces el "
    Private Const CAD_18 As String = "vale/s selecci@nad@, si tenem@s imp@rte en vales n@s preguntará si "
    Private Const CAD_19 As String = "Se puede dev@lver el imp@rte de un vale mediante un pag@ a un cliente CRTL-F6 (generalmente se realiza en "

    ''' <summary>
    ''' Update-rights flag. InicializarRegistro sets it from the rights marker, and
    ''' InicializarRegistroWS and ProductoRegistrar set it from ContratoVigente. ProductoRegistrar
    ''' reads it to decide whether the eleventh line carries the marker.
    ''' </summary>
    Public Shared bDerechosActivos As Boolean

    ''' <summary>
    ''' Prefix that marks a TPV version string passed to ValidarActualizacion; it is removed before
    ''' the version is compared.
    ''' </summary>
    Private Const NOM_APLICACIO_TPV As String = "TelviZa Tpv NET"
    ''' <summary>
    ''' Rights marker of exactly eleven characters, which is why InicializarRegistro can compare
    ''' Left(…, VALORSLIC) with it directly.
    ''' </summary>
    Private Const C_DERECHOS As String = "@ ~~{}    +"

    '---------------------------------------
    Private Const PASSWORD_HD As Long = 9563287641
    ''' <summary>
    ''' Fixed values returned instead of hardware readings: PASSWORD_HD by ObtenerSerialHD and
    ''' PASSWORD_NET by ObtenerSerialMAC, when the Options.ini switches select them or a reading
    ''' cannot be used.
    ''' </summary>
    Private Const PASSWORD_NET As Integer = 1467827219
    ''' <summary>
    ''' Multiplier and divisor in the key formula of ObtenerClave, used for serials that are not ten
    ''' characters long.
    ''' </summary>
    Private Const OPCLAU1 As Integer = 65889654
    Private Const OPCLAU2 As Integer = 84157482
    ''' <summary>
    ''' Value that ObtenerSerialMAC stores under Modo/Red; once it is there, the MAC is no longer
    ''' read.
    ''' </summary>
    Private Const RED As String = "TCP/IP"
    ''' <summary>
    ''' When Options.ini holds this value under Modo/Seguridad, ObtenerSerialHD skips the volume
    ''' lookup.
    ''' </summary>
    Private Const SEGURIDAD As String = "HFFR"
    ''' <summary>
    ''' ObtenerClave computes a key only when handed this identifier; any other argument yields an
    ''' empty key.
    ''' </summary>
    Private Const IDAdm As String = "VGE2004"
    '---------------------------------------

    Public Shared Domicilio As String
    ''' <summary>
    ''' Contact details sent to the web service by ProductoRegistrar after the licence file is
    ''' written; neither file stores them.
    ''' </summary>
    Public Shared CodigoPostal As String
    Public Shared Poblacion As String
    Public Shared Telefono As String
    Public Shared Fax As String
    Public Shared Email As String
    Public Shared TipoNegocio As String
    Public Shared PersonaContacto As String
    Public Shared CIF As String
    Public Shared DistribuidorCliente As String
    Public Shared DistribuidorContrato As String

    ''' <summary>
    ''' ANSI Win32 call used by ObtenerSerialHD. Only the volume serial output is used; the name
    ''' buffers are 260-character space strings.
    ''' </summary>
    Public Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" _
        (ByVal lpRootPathName As String, _
        ByVal lpVolumeNameBuffer As String, _
        ByVal nVolumeNameSize As Integer, _
        ByRef lpVolumeSerialNumber As Integer, _
        ByRef lpMaximumComponentLength As Integer, _
        ByRef lpFileSystemFlags As Integer, _
        ByVal lpFileSystemNameBuffer As String, _
        ByVal nFileSystemNameSize As Integer) As Integer
    ''' <summary>
    ''' Highest TPV version on record. It is loaded from field index 12 of the licence line, or set
    ''' to "1.0" for lines without it, and the writers store it back as the last field.
    ''' </summary>
    Private Shared gVersionTPV As String = "" ' Indica la versión mas alta que se tiene de TPV
    ''' <summary>
    ''' Serialisation date and time in dd/MM/yyyy hh:mm:ss form. It is loaded from field index 11
    ''' and taken from a "#" suffix of the serial in ProductoRegistrar.
    ''' ObtenerVariableFechaNuevoRegistro fills it with the current time when it is empty.
    ''' </summary>
    Public Shared sDataSerialitzacio As String = "" ' Indica la fecha de la cual se serializa en el nuevo esquema


    ''' <summary>
    ''' Returns whether ProductoActivar accepted the key and wrote the file. LeerVersion and
    ''' ValidarRegistro run even when it did not, so tRegistro.Estat is refreshed either way.
    ''' </summary>
    Public Shared Function Activar(Optional ByVal bActualizacion As Boolean = False) As Boolean

        Activar = ProductoActivar()
        LeerVersion()
        tRegistro.Estat = ValidarRegistro()

    End Function

    ''' <summary>
    ''' True when the sixth line of Vge.lic, read back through Aplicacion.Encriptar with False,
    ''' begins with "LicenciaWeb". The writers put that prefix there when the service reports a web
    ''' licence. Without the file the answer is Aplicacion.blnLicenciaFree. A file shorter than six
    ''' lines leaves sRegistro empty and gives False, as does any error.
    ''' </summary>
    Public Shared Function LicenciaWeb()

        Dim i As Integer = 0
        Dim sRegistro As String
        Dim sR As String

        LicenciaWeb = False
        sRegistro = ""
        Dim sLic As String = ""

        Dim sValor As String
        Dim sValor2 As String
        Dim sFichero As String

        '  Leemos sobre el fichero los valores y los comprobamos
        Try

            sFichero = Application.StartupPath & "\Vge.lic"
            If File.Exists(sFichero) Then

                Dim r As StreamReader

                ' The licence files are read and written with System.Text.Encoding.Default on both
                ' sides.
                r = New StreamReader(sFichero, System.Text.Encoding.Default)
                Do While r.Peek() > -1

                    sValor = r.ReadLine
                    i = i + 1
                    If i = 6 Then
                        sRegistro = Aplicacion.Encriptar(sValor, False)
                        Exit Do
                    End If
                Loop
                r.Close()

                If Left(sRegistro, "LicenciaWeb".Length) <> "LicenciaWeb" Then Exit Try

                LicenciaWeb = True
            Else
                ' Para la version DEMO
                If Aplicacion.blnLicenciaFree Then
                    LicenciaWeb = True
                End If
            End If

        Catch ex As Exception
            LicenciaWeb = False
        End Try
    End Function

    ''' <summary>
    ''' Loads tRegistro, preferring the licence web service: the serial comes from the twelfth line
    ''' of Vge.lic and every other value is asked of the service. If any service call fails, the
    ''' Catch rebuilds the record from the file, taking names and key from the twelfth line and
    ''' flags and counts from the sixth. Returns False for an empty serial or an unexpected error,
    ''' and True otherwise, including when Estat was set to FaltanDadesEnRegistre or
    ''' FicheroLicNoExiste. ValidarRegistro is not called here.
    ''' </summary>
    Public Shared Function InicializarRegistroWS() As Boolean

        Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl
        ' Timeout in milliseconds for each service call. A service that does not answer costs this
        ' long before the first failing call drops into the file fallback.
        Aplicacion.WSLicencia.Timeout = 120000

        Dim i As Integer
        Dim valores() As String
        Dim bBloqueada As Boolean
        Dim sValor As String
        Dim sValor2 As String
        Dim sValor3 As String
        Dim sFichero As String
        Dim sValueReg As String
        Dim sValues2 As String

        sValor = ""
        sValor2 = ""
        sValor3 = ""
        i = 0


        Try

            '  Leemos sobre el regstro los valores y los comprobamos
            Dim sSerie As String


            If File.Exists(Application.StartupPath & "\Vge.lic") Then

                Dim r As StreamReader
                r = New StreamReader(Application.StartupPath & "\Vge.lic", System.Text.Encoding.Default)
                Try

                    Do While r.Peek() > -1

                        sValor = r.ReadLine
                        i = i + 1
                        ' The sixth line holds the service flags written by the writers and the
                        ' twelfth holds the "@" fields; reading stops after the twelfth.
                        If i = 6 Then
                            sValor3 = Aplicacion.Encriptar(sValor, False)
                        End If
                        If i = 12 Then
                            sValor = Aplicacion.Encriptar(sValor, False)
                            Exit Do
                        End If
                    Loop
                Finally
                End Try
                r.Close()
            End If

            ' An empty sValor, from a missing or empty Vge.lic, is reported as FicheroLicNoExiste.
            If sValor.Length > 0 Then

                valores = Split(sValor, "@")

                ' An upper bound below eleven means fewer than twelve pieces. The writers produce
                ' at least twelve, because every field, the last one included, is followed by "@".
                If UBound(valores) < VALORSLIC Then
                    tRegistro.Estat = EstatSerialitzacio.FaltanDadesEnRegistre

                Else     'end if numpos
                    sSerie = Left(valores(2), MAXSERIE)

                    ' An empty serial returns False without touching Estat, so the caller still
                    ' sees the previous status.
                    If sSerie = "" Then
                        InicializarRegistroWS = False
                        Exit Function
                    End If

                    ' Fields 9 and 10 hold two version strings, and both members get the higher of
                    ' them, as chosen by IgualarVersion.
                    tRegistro.VersioActualitzacio = IgualarVersion(valores(9), valores(10))
                    tRegistro.Versio = IgualarVersion(valores(9), valores(10))

                    '' Si se ha caido el WS, obtenemos los datos del fichero Licencia
                    Try
                        ' Any exception from these service calls, such as a timeout, jumps to the
                        ' Catch below, where every member set here is assigned again from the
                        ' file.
                        tRegistro.VersioDemo = Aplicacion.WSLicencia.VersionDemo(sSerie)
                        tRegistro.Producto = Aplicacion.WSLicencia.Producto(sSerie)

                        tRegistro.NomEmpresa = Aplicacion.WSLicencia.Empresa(sSerie)
                        tRegistro.NomUsuari = Aplicacion.WSLicencia.Usuario(sSerie)

                        tRegistro.NumSerie = sSerie

                        ' An empty answer keeps the registration number already in tRegistro
                        ' rather than clearing it.
                        Dim sTmp As String = Aplicacion.WSLicencia.NumeroRegistro(sSerie)
                        If sTmp <> "" Then tRegistro.NumRegistre = sTmp

                        tRegistro.Clau = Aplicacion.WSLicencia.Clave(sSerie)

                        ' No se utilizan
                        tRegistro.Actualitzacio = ""
                        tRegistro.DataRegistre = ""
                        tRegistro.DataActualitzacio = ""
                        tRegistro.UltimAvis = ""

                        bBloqueada = Aplicacion.WSLicencia.Bloqueada(sSerie)
                        bDerechosActivos = Aplicacion.WSLicencia.ContratoVigente(sSerie)

                        tRegistro.ModulTallasColors = Aplicacion.WSLicencia.ModuloTallasYColores(sSerie)
                        tRegistro.ModulTesoreria = Aplicacion.WSLicencia.ModuloTesoreria(sSerie)
                        tRegistro.ModulFranquicias = Aplicacion.WSLicencia.ModuloFranquicia(sSerie)
                        tRegistro.ModulTerminalsPortatils = Aplicacion.WSLicencia.ModuloTerminales(sSerie)
                        tRegistro.ModulPromocions = Aplicacion.WSLicencia.ModuloPromociones(sSerie)
                        tRegistro.ModulQuotasContractes = Aplicacion.WSLicencia.ModuloCRM(sSerie)
                        tRegistro.ModulPLS = Aplicacion.WSLicencia.ModuloPLS(sSerie)
                        tRegistro.ModulFidelitzacioClients = Aplicacion.WSLicencia.ModuloFidelizacion(sSerie)
                        tRegistro.ModulGeneradorInformes = Aplicacion.WSLicencia.ModuloGeneradorInformes(sSerie)
                        tRegistro.Usuarios = Aplicacion.WSLicencia.UsuariosRS(sSerie)
                        tRegistro.Tiendas = Aplicacion.WSLicencia.UsuariosTPV(sSerie)

                        ' Online, the status is only demo or OK; the key and the registration
                        ' number are not checked on this path.
                        If tRegistro.VersioDemo Then
                            tRegistro.Estat = EstatSerialitzacio.VersioDemo
                        Else
                            tRegistro.Estat = EstatSerialitzacio.RegistreOk
                        End If

                    Catch ex As Exception
                        tRegistro.NomEmpresa = valores(0)
                        tRegistro.NomUsuari = valores(1)
                        tRegistro.NumSerie = sSerie
                        tRegistro.NumRegistre = Left(valores(3), MAXREGISTRO)
                        tRegistro.Clau = Left(valores(4), MAXCLAVE)

                        ' No se utilizan
                        tRegistro.Actualitzacio = ""
                        tRegistro.DataRegistre = ""
                        tRegistro.DataActualitzacio = ""
                        tRegistro.UltimAvis = ""

                        ' The decoded sixth line is a prefix followed by values, each introduced
                        ' by "licweb", in the writers' order. Index 1 is blocked, 2 contract in
                        ' force, 3 to 11 the nine modules, 12 licence type, 13 days without
                        ' licence, 14 TPV users, 15 RS users, 16 users, 17 product and 18 demo.
                        ' The "1" and "0" pieces become Booleans through implicit conversion.
                        valores = Split(sValor3, "licweb")
                        bBloqueada = valores(1)
                        bDerechosActivos = valores(2)

                        tRegistro.ModulTallasColors = valores(3)
                        tRegistro.ModulTesoreria = valores(4)
                        tRegistro.ModulFranquicias = valores(5)
                        tRegistro.ModulTerminalsPortatils = valores(6)
                        tRegistro.ModulPromocions = valores(7)
                        tRegistro.ModulQuotasContractes = valores(8)
                        tRegistro.ModulPLS = valores(9)
                        tRegistro.ModulFidelitzacioClients = valores(10)
                        tRegistro.ModulGeneradorInformes = valores(VALORSLIC)
                        ' QuedanDias is set only on this offline path; the online path leaves its
                        ' previous value.
                        tRegistro.QuedanDias = valores(13)
                        tRegistro.Tiendas = valores(14)
                        tRegistro.Usuarios = valores(15)
                        tRegistro.Producto = valores(17)
                        tRegistro.VersioDemo = valores(18)

                        ' A twentieth piece, if present, is taken as a date. The writers here emit
                        ' nineteen pieces (indexes 0 to 18), so lFechaWS normally stays the
                        ' current time and the test below yields RegistreOk.
                        Dim lFechaWS As String = Now()
                        If valores.Length > 19 Then
                            lFechaWS = valores(19)
                        End If

                        If tRegistro.VersioDemo Then
                            tRegistro.Estat = EstatSerialitzacio.VersioDemo
                        Else
                            ' Both sides are cut to the day. Only a stored date before today gives
                            ' SerialitzatNoActivat; a date of today or later keeps RegistreOk.
                            If CDate(Format(CDate(lFechaWS), "dd/MM/yyyy")) < CDate(Format(Now, "dd/MM/yyyy")) Then
                                tRegistro.Estat = EstatSerialitzacio.SerialitzatNoActivat
                            Else
                                tRegistro.Estat = EstatSerialitzacio.RegistreOk
                            End If
                        End If

                    End Try
                End If

            Else
                tRegistro.Estat = EstatSerialitzacio.FicheroLicNoExiste
            End If

            InicializarRegistroWS = True
        Catch ex As Exception
            InicializarRegistroWS = False
        End Try

    End Function

    ''' <summary>
    ''' File-only loader. It assigns the date separators, reads the eleventh line (rights marker)
    ''' and the twelfth line (fields) of Vge.lic and fills tRegistro. It then runs LeerVersion,
    ''' ValidarRegistro and ValidarActualizacion in that order. Returns True unless an exception
    ''' escapes, including when the file is missing or short; the outcome of the checks is in
    ''' tRegistro.Estat and EstatActualitzacio.
    ''' </summary>
    Public Shared Function InicializarRegistro() As Boolean
        Dim x As Integer
        Dim valores() As String
        Dim sValor As String = ""
        Dim sValor3 As String = ""
        x = 0


        Try

            ' Constantes para tema seguridad a partir de 17-11-06
            C_DataRegistre = "&"
            ' These three must be set before any date field is encoded or decoded, and no other
            ' method assigns them.
            C_DataActualitzacio = "$"
            C_UltimAvis = "}"

            '  Leemos sobre el regstro los valores y los comprobamos
            Dim sSerie As String


            If File.Exists(Application.StartupPath & "\Vge.lic") Then

                Dim r As StreamReader
                r = New StreamReader(Application.StartupPath & "\Vge.lic", System.Text.Encoding.Default)
                Try

                    Do While r.Peek() > -1

                        sValor = r.ReadLine
                        x = x + 1
                        ' The eleventh line is kept for the rights check below; the twelfth holds
                        ' the fields.
                        If x = VALORSLIC Then
                            sValor3 = Aplicacion.Encriptar(sValor, False)
                        End If
                        If x = 12 Then
                            sValor = Aplicacion.Encriptar(sValor, False)
                            Exit Do
                        End If
                    Loop
                Finally
                End Try
                r.Close()
            End If

            If sValor.Length > 0 Then

                valores = Split(sValor, "@")

                If UBound(valores) < VALORSLIC Then
                    tRegistro.Estat = EstatSerialitzacio.FaltanDadesEnRegistre
                Else 'end if numpos
                    ' Field 5 is ignored and Actualitzacio is reset. Fields 6 to 8 are dates
                    ' stored with the separator characters, which are turned back into "/" here.
                    tRegistro.NomEmpresa = valores(0)
                    tRegistro.NomUsuari = valores(1)
                    tRegistro.NumSerie = Left(valores(2), MAXSERIE)
                    tRegistro.NumRegistre = Left(valores(3), MAXREGISTRO)
                    tRegistro.Clau = Left(valores(4), MAXCLAVE)
                    tRegistro.Actualitzacio = ""
                    tRegistro.DataRegistre = Replace(valores(6), C_DataRegistre, "/")
                    tRegistro.DataActualitzacio = Replace(valores(7), C_DataActualitzacio, "/")
                    tRegistro.UltimAvis = Replace(valores(8), C_UltimAvis, "/")

                    ' When the rights marker leads the eleventh line, both dates are pushed two
                    ' years past today in dd/MM/yyyy form. ValidarActualizacion's 395-day expiry
                    ' test then sees a future date and reports ContracteOk.
                    If Left(sValor3, VALORSLIC) = C_DERECHOS Then
                        tRegistro.DataActualitzacio = Format(DateAdd("yyyy", 2, Now), "dd/MM/yyyy")
                        tRegistro.UltimAvis = Format(DateAdd("yyyy", 2, Now), "dd/MM/yyyy")
                        bDerechosActivos = True
                    Else
                        bDerechosActivos = False
                    End If

                    ' Fields 9 and 10 are merged the same way as in InicializarRegistroWS.
                    tRegistro.VersioActualitzacio = IgualarVersion(valores(9), valores(10))
                    tRegistro.Versio = IgualarVersion(valores(9), valores(10))
                    ' A line written with thirteen fields and a trailing "@" splits into fourteen
                    ' pieces (UBound 13), so both checks pass and fields 11 and 12 are read. An
                    ' eleven-field line (UBound 11) falls back to an empty serialisation date and
                    ' TPV version "1.0".
                    If UBound(valores) >= 12 Then
                        sDataSerialitzacio = Replace(valores(VALORSLIC), C_UltimAvis, "/")
                    Else
                        sDataSerialitzacio = ""
                    End If


                    ' LeerVersion must run before ValidarRegistro, which returns VersioDemo from
                    ' the flag LeerVersion sets. gVersionTPV is assigned only after
                    ' ValidarActualizacion, which does not use it when called without a version.
                    LeerVersion()

                    tRegistro.Estat = ValidarRegistro()
                    tRegistro.EstatActualitzacio = ValidarActualizacion()

                    If UBound(valores) >= 13 Then
                        gVersionTPV = valores(12)
                    Else
                        gVersionTPV = "1.0" ' Se asigna la versión inicial
                    End If
                End If

            Else
                tRegistro.Estat = EstatSerialitzacio.FicheroLicNoExiste
            End If

            InicializarRegistro = True
        Catch ex As Exception
            InicializarRegistro = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the higher of two "major.minor" strings, in its original form. Each part is
    ''' zero-padded to three digits so the string comparison matches numeric order: "2.10" against
    ''' "2.9" compares "002.010" with "002.009" and returns "2.10". A string without "." counts as
    ''' 1.1 and only the first two parts are used. Equal values return the first argument, and a
    ''' non-numeric part makes CLng fail, giving "1.1".
    ''' </summary>
    Private Shared Function IgualarVersion(sVersionActualizacion As String, sVersion As String) As String

        IgualarVersion = "1.1"
        Try


            Dim sVersionWS() As String
            Dim sVersionV() As String

            If InStr(1, sVersionActualizacion, ".") > 0 Then
                sVersionV = Split(sVersionActualizacion, ".")
            Else
                ReDim sVersionV(1)
                sVersionV(0) = 1
                sVersionV(1) = 1
            End If

            If InStr(1, sVersion, ".") > 0 Then
                sVersionWS = Split(sVersion, ".")
            Else
                ReDim sVersionWS(1)
                sVersionWS(0) = 1
                sVersionWS(1) = 1
            End If

            Dim sActualizacion As String = CLng(sVersionWS(0)).ToString("000") & "." & CLng(sVersionWS(1)).ToString("000")
            Dim sActualizacionV As String = CLng(sVersionV(0)).ToString("000") & "." & CLng(sVersionV(1)).ToString("000")

            If sActualizacion > sActualizacionV Then
                IgualarVersion = sVersionWS(0) & "." & sVersionWS(1)
            Else
                IgualarVersion = sVersionV(0) & "." & sVersionV(1)
            End If

        Catch ex As Exception


            IgualarVersion = "1.1"

        End Try

    End Function


    ''' <summary>
    ''' Writes the current tRegistro to the files through ProductoRegistrar, then refreshes product
    ''' data and status. ProductoRegistrar shows its own errors, and they do not stop the two later
    ''' steps.
    ''' </summary>
    Public Shared Sub Registrar()
        ProductoRegistrar()
        LeerVersion()
        tRegistro.Estat = ValidarRegistro()

    End Sub

    ''' <summary>
    ''' Returns the message for a status. RegistreOk, any value without a case and bActivarMens
    ''' False all give an empty string. The SerialitzatNoActivat text reads tRegistro.QuedanDias, so
    ''' it is meaningful only after ValidarRegistro or the web-service fallback has set that value.
    ''' </summary>
    Public Shared Function ReturnString(ByVal Estado As EstatSerialitzacio, Optional ByVal bActivarMens As Boolean = True, Optional ByVal lFontColor As Long = &H0) As String
        Dim sMens As String


        sMens = ""
        lFontColor = ColorTranslator.ToWin32(Color.Black)
        Select Case Estado
            Case EstatSerialitzacio.Caducat
                sMens = "Ha caducado el uso de TelviZa." & vbCr & "Pongase en contacto con su distribuidor."

            Case EstatSerialitzacio.ClauIncorrecte
                sMens = "La clave de activación es incorrecta." & vbCr & "Debe volver a ejecutar el proceso de registro."

            Case EstatSerialitzacio.ErrorRegistre
                sMens = "Se han detectado errores en el registro del producto." & vbCr & "Debe volver a ejecutar el proceso de registro."

            Case EstatSerialitzacio.FaltanDadesEnRegistre
                sMens = "Se han detectado errores en el registro del producto." & vbCr & "Debe volver a ejecutar el proceso de registro."

            Case EstatSerialitzacio.SerialitzatNoActivat
                sMens = "TelviZa NO ACTIVADO." & vbCr & "Le quedan " & tRegistro.QuedanDias & " dias para su activación."

            Case EstatSerialitzacio.FicheroLicNoExiste
                sMens = "TelviZa NO REGISTRADO."

            Case EstatSerialitzacio.VersioDemo
                sMens = "VERSIÓN DEMOSTRACIÓN"
                lFontColor = ColorTranslator.ToWin32(Color.Red)

        End Select
        If bActivarMens = False Then sMens = ""

        ReturnString = sMens
    End Function

    ''' <summary>
    ''' Builds the demo serial from five fixed parts, "9", "511", "999", "005" and "999", thirteen
    ''' characters in all. Read by LeerVersion, the leading 9 marks a demo, 511 has all nine module
    ''' bits set, characters 5 to 7 give 999 users and characters 8 to 10 give 5 shops.
    ''' </summary>
    Public Shared Function SerialDemo() As String
        Dim x(4) As String
        Dim numused As String
        '1 dígit per a versió demo+aaabbb+ccddd+
        x(0) = CInt(9).ToString("0")
        x(1) = CInt(511).ToString("000")
        x(2) = CInt(999).ToString("000")
        x(3) = CInt(5).ToString("000")
        x(4) = CInt(999).ToString("999")
        SerialDemo = Join(x, "")
    End Function

    ''' <summary>
    ''' Right-pads each number's digits with zeros to nine characters (one more than the eight
    ''' digits of the base), adds the two results, divides by the base and keeps three decimals. For
    ''' 12 and 5: 120000000 + 500000000 = 620000000, divided by 77582924 gives about 7.9915,
    ''' returned as "7.991". Inputs with nine or more digits are used unpadded.
    ''' </summary>
    Private Shared Function Encriptar(ByVal lngParametro1 As Long, ByVal lngParametro2 As Long) As String
        Dim dblValorBase As Long
        Dim sCadena1 As String
        Dim dblEncriptado As Double
        Dim sCadena2 As String

        'Valor base hasta el que puede llegar el Número registro 99,9998.41/FFFF
        '(Máximo 7 dígitos!)
        dblValorBase = 77582924

        ' zeros davant fins que tinguin la mateixa llargada
        sCadena1 = lngParametro1
        sCadena2 = lngParametro2
        dblEncriptado = dblValorBase
        Do While Len(sCadena1) < Len(CStr(dblEncriptado)) + 1
            sCadena1 = sCadena1 & "0"
        Loop
        Do While Len(sCadena2) < Len(CStr(dblEncriptado)) + 1
            sCadena2 = sCadena2 & "0"
        Loop

        dblEncriptado = ((CDbl(sCadena1) + CDbl(sCadena2)) / dblValorBase).ToString("##.###")

        Encriptar = CStr(dblEncriptado)
    End Function

    ''' <summary>
    ''' Rewrites Vge.lic from tRegistro and fresh web-service answers, creates the tracking file in
    ''' the system directory if it is absent, then sends the contact details to the service. All
    ''' service queries finish before Vge.lic is opened, so an unreachable service ends in the error
    ''' message with the existing file unchanged. Dates are put into stored form first and turned
    ''' back afterwards, and an error between those points leaves them in stored form.
    ''' </summary>
    Private Shared Sub ProductoRegistrar()
        Dim sNumRegistre As String
        sNumRegistre = ""

        Dim sNumRegPZ As String = "licenciavg"
        Dim sNumRegWS As String
        Dim sNumRegPW As String = "licweb"
        sNumRegWS = ""
        Dim sValores, sValor, sPuntoControl, sValor2, sFichero As String

        Try


            ' UltimAvis must parse as a date here; if CDate fails, control goes to the error
            ' message before anything is written.
            If tRegistro.UltimAvis IsNot Nothing AndAlso tRegistro.UltimAvis.Length > 0 Then
                tRegistro.UltimAvis = Replace(Format(CDate(tRegistro.UltimAvis), "dd/MM/yyyy").ToString, "/", C_UltimAvis)
            Else
                tRegistro.UltimAvis = ""
            End If

            ' This writer always stores fields 5 and 7 empty.
            tRegistro.Actualitzacio = ""
            tRegistro.DataActualitzacio = ""

            ' A serial entered as "serial#date" is split. The part before "#" becomes the serial,
            ' and the date is kept as the serialisation date with C_UltimAvis in place of "/".
            If InStr(1, tRegistro.NumSerie, "#") <> 0 Then
                Dim sDatos() As String
                sDatos = Split(tRegistro.NumSerie, "#")

                tRegistro.NumSerie = sDatos(0)
                sDataSerialitzacio = Replace(sDatos(1), "/", C_UltimAvis)

            End If

            ' The first character is compared with the number 5, which converts it, so a non-digit
            ' there raises an error caught below. A TPV NET serial with no TPV version yet takes
            ' the current Versio.
            If Left(tRegistro.NumSerie, 1) = 5 Then
                If gVersionTPV.ToString = "" Then
                    gVersionTPV = tRegistro.Versio
                End If
            End If

            '''''''''''''''
            '  Version TPV al fichero de registro
            '''''''''''''''

            sValores = Aplicacion.Encriptar(tRegistro.NomEmpresa & "@" & _
                    tRegistro.NomUsuari & "@" & _
                    tRegistro.NumSerie & "@" & _
                    tRegistro.NumRegistre & "@" & _
                    tRegistro.Clau & "@" & _
                    tRegistro.Actualitzacio & "@" & _
                    tRegistro.DataRegistre & "@" & _
                    tRegistro.DataActualitzacio & "@" & _
                    tRegistro.UltimAvis & "@" & _
                    tRegistro.VersioActualitzacio & "@" & _
                    tRegistro.Versio & "@" & _
                    sDataSerialitzacio & "@" & _
                    gVersionTPV.ToString & "@", True)

            ' Generamos la cadena del punto de control
            sPuntoControl = Aplicacion.Encriptar("puntodecontrol", True)

            ' Ocultamos el patron del punto de control
            Dim sWS As String = "ypluno@l#op#lpo,#kvcrwvnp"
            ' The control line joins the encoded word "puntodecontrol", a fixed string and an
            ' encoded block holding serial, registration number, key and today's ddMMyy, separated
            ' by "licenciavg". The thirteen-field line built above keeps the loaders' order: 0
            ' company, 1 user, 2 serial, 3 registration, 4 key, 5 and 7 empty, 6 registration
            ' date, 8 last notice, 9 and 10 versions, 11 serialisation date and 12 TPV version.
            sNumRegistre = sPuntoControl & sWS & Aplicacion.Encriptar(sNumRegPZ & _
                    tRegistro.NumSerie & _
                    sNumRegPZ & _
                    tRegistro.NumRegistre & _
                    sNumRegPZ & _
                    tRegistro.Clau & _
                    sNumRegPZ & "@" & _
                    Format(Now, "ddMMyy") & "@" & _
                    sNumRegPZ, True)

            ' Set here as well, so the calls below do not depend on a loader having run first.
            Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl

            ' The prefix decides what LicenciaWeb later finds at the start of the sixth line:
            ' "LicenciaWeb" or "LicenciaTra".
            If Aplicacion.WSLicencia.LicenciaWeb(tRegistro.NumSerie) Then
                sNumRegWS = Aplicacion.Encriptar("LicenciaWeb", True)
            Else
                sNumRegWS = Aplicacion.Encriptar("LicenciaTra", True)
            End If

            ' Kept in the shared flag as well, because it decides below whether the eleventh line
            ' carries the rights marker.
            bDerechosActivos = Aplicacion.WSLicencia.ContratoVigente(tRegistro.NumSerie)

            ' The value order here must match the indexes used by the InicializarRegistroWS
            ' fallback. Booleans are written as 1 or 0, and each value is preceded by "licweb".
            ' Every term is a separate service request.
            sNumRegWS &= Aplicacion.Encriptar(sNumRegPW & IIf(Aplicacion.WSLicencia.Bloqueada(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                & IIf(bDerechosActivos, 1, 0) & sNumRegPW _
                & IIf(Aplicacion.WSLicencia.ModuloTallasYColores(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloTesoreria(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloFranquicia(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloTerminales(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloPromociones(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloCRM(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloPLS(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloFidelizacion(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.ModuloGeneradorInformes(tRegistro.NumSerie), 1, 0) & sNumRegPW _
     & Aplicacion.WSLicencia.TipoLicencia(tRegistro.NumSerie) & sNumRegPW _
     & Aplicacion.WSLicencia.DiasSinLicencia(tRegistro.NumSerie) & sNumRegPW _
     & Aplicacion.WSLicencia.UsuariosTPV(tRegistro.NumSerie) & sNumRegPW _
     & Aplicacion.WSLicencia.UsuariosRS(tRegistro.NumSerie) & sNumRegPW _
     & Aplicacion.WSLicencia.Usuarios(tRegistro.NumSerie) & sNumRegPW _
     & Aplicacion.WSLicencia.Producto(tRegistro.NumSerie) & sNumRegPW _
     & IIf(Aplicacion.WSLicencia.VersionDemo(tRegistro.NumSerie), 1, 0), True)

            ' The stored forms are turned back to "/" once the field line is built, so tRegistro
            ' and sDataSerialitzacio hold normal dates again after the call.
            If tRegistro.UltimAvis IsNot Nothing AndAlso tRegistro.UltimAvis.Length > 0 Then
                tRegistro.UltimAvis = Replace(tRegistro.UltimAvis, C_UltimAvis, "/")
            End If

            sDataSerialitzacio = Replace(sDataSerialitzacio, C_UltimAvis, "/")

            sFichero = Application.StartupPath & "\Vge.lic"

            Dim r As StreamWriter

            ' False overwrites the file. The layout is five text lines, the service line, the
            ' control line, three text lines, the rights line, the field line and eight text
            ' lines, twenty lines in all.
            r = New StreamWriter(sFichero, False, System.Text.Encoding.Default)

            r.Write(Aplicacion.Encriptar(CAD_01, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_02, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)

            r.Write(sNumRegWS & vbCrLf)

            r.Write(sNumRegistre & vbCrLf)

            r.Write(Aplicacion.Encriptar(CAD_08, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_09, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_10, True) & vbCrLf)

            ' With rights, CAD_11 is written with the marker at its start; without them it is
            ' written unchanged, and the readers then find no marker.
            If bDerechosActivos = True Then
                r.Write(Aplicacion.Encriptar(Replace(CAD_11, "y destinar ", C_DERECHOS), True) & vbCrLf)
            Else
                r.Write(Aplicacion.Encriptar(CAD_11, True) & vbCrLf)
            End If

            r.Write(sValores & vbCrLf)

            r.Write(Aplicacion.Encriptar(CAD_12, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_16, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_17, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_18, True) & vbCrLf)
            r.Write(Aplicacion.Encriptar(CAD_19, True) & vbCrLf)

            r.Close()

            Dim sSistema As String
            ' The tracking file is created only when absent, so its date is that of the first
            ' registration on the machine, and later registrations do not reset the trial count in
            ' ValidarRegistro.
            sSistema = System.Environment.SystemDirectory & "\"

            If Not File.Exists(sSistema & "eKernel32.dll") Then

                ' This becomes the fourth line of the file and is repeated further down. After
                ' decoding, its second "@" field is the ddMMyy date that ObtenerFechaRegistro and
                ' ValidarRegistro read.
                sValores = Aplicacion.Encriptar(New String("$"c, 25) & "@" & Format(Now, "ddMMyy") & "@" & New String("%"c, 22), True)

                Dim s As StreamWriter

                ' Writing into the system directory can fail for lack of rights. The error then
                ' reaches the message below after Vge.lic has already been rewritten.
                s = New StreamWriter(sSistema & "eKernel32.dll", False, System.Text.Encoding.Default)
                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(sValores & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(sNumRegWS & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(sValores & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_06, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)

                s.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                s.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                s.Close()

            End If

        Catch ex As Exception
            ' Errors from any step above end here, and the contact update below still runs.
            MsgBox("No se ha podido registrar de manera correcta: " & ex.Message, , Aplicacion.Traducir("Aviso"))
        End Try

        Try
            ' Failures here are ignored and do not affect the registration result.
            Aplicacion.WSLicencia.ActualizarDatosRegistro(tRegistro.NumSerie, tRegistro.NomEmpresa, tRegistro.NomUsuari, Domicilio, CodigoPostal, Poblacion, Telefono, Fax, Email, TipoNegocio, PersonaContacto, CIF, DistribuidorCliente, DistribuidorContrato)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Turns the module number into nine 0/1 digits separated by "-", least significant bit first,
    ''' so index i is bit i. For 5, the bits "101" are padded to "101000000" and formatted as
    ''' "1-0-1-0-0-0-0-0-0". For 2, the padded "010000000" loses its leading zero in CLng, and the
    ''' format's zero placeholders put it back. Values of 512 or more give over nine digits, a
    ''' negative padding count and an empty result.
    ''' </summary>
    Private Shared Function ObtenerModulosCadena(lValor As Long) As String
        Dim lResto As Long
        Dim sCadena As String
        Dim bCiclo As Boolean

        sCadena = ""
        bCiclo = True
        Try
            While bCiclo
                sCadena &= (lValor Mod 2)
                lValor = lValor \ 2
                If lValor = 0 Then bCiclo = False
            End While
            sCadena &= New String("0"c, 9 - sCadena.Length)
            ObtenerModulosCadena = CLng(sCadena).ToString("0-0-0-0-0-0-0-0-0")
        Catch ex As Exception
            ObtenerModulosCadena = ""
        End Try
    End Function

    ''' <summary>
    ''' Fills the product name, demo flag, module flags, users and shops. For a web licence they
    ''' come from the service. Otherwise, and also when any service call throws, they come from the
    ''' serial: the first digit gives product and demo, digits 2 to 4 the module bit number, 5 to 7
    ''' the users and 8 to 10 the shops. An error inside the Catch is not caught and reaches the
    ''' caller.
    ''' </summary>
    Private Shared Sub LeerVersion()
        Try
            Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl
            If Aplicacion.WSLicencia.LicenciaWeb(tRegistro.NumSerie) Then
                tRegistro.Producto = Aplicacion.WSLicencia.Producto(tRegistro.NumSerie)

                tRegistro.VersioDemo = Aplicacion.WSLicencia.VersionDemo(tRegistro.NumSerie)

                tRegistro.ModulTallasColors = Aplicacion.WSLicencia.ModuloTallasYColores(tRegistro.NumSerie)
                tRegistro.ModulTesoreria = Aplicacion.WSLicencia.ModuloTesoreria(tRegistro.NumSerie)
                tRegistro.ModulFranquicias = Aplicacion.WSLicencia.ModuloFranquicia(tRegistro.NumSerie)
                tRegistro.ModulTerminalsPortatils = Aplicacion.WSLicencia.ModuloTerminales(tRegistro.NumSerie)
                tRegistro.ModulPromocions = Aplicacion.WSLicencia.ModuloPromociones(tRegistro.NumSerie)
                tRegistro.ModulQuotasContractes = Aplicacion.WSLicencia.ModuloCRM(tRegistro.NumSerie)
                tRegistro.ModulPLS = Aplicacion.WSLicencia.ModuloPLS(tRegistro.NumSerie)
                tRegistro.ModulFidelitzacioClients = Aplicacion.WSLicencia.ModuloFidelizacion(tRegistro.NumSerie)
                tRegistro.ModulGeneradorInformes = Aplicacion.WSLicencia.ModuloGeneradorInformes(tRegistro.NumSerie)

                tRegistro.Usuarios = Aplicacion.WSLicencia.UsuariosRS(tRegistro.NumSerie)
                tRegistro.Tiendas = Aplicacion.WSLicencia.UsuariosTPV(tRegistro.NumSerie)
            Else

                ' A first digit without a case leaves Producto as it was.
                Select Case Left(tRegistro.NumSerie, 1)
                    Case 1, 7, 9
                        tRegistro.Producto = "TelviZa RS"
                    Case 2
                        tRegistro.Producto = "TelviZa GP"
                    Case 8
                        tRegistro.Producto = "TelviZa GP Entry"
                    Case 4
                        tRegistro.Producto = "TelviZa RS Entry"
                    Case 6
                        tRegistro.Producto = "TelviZa RS One"
                    Case 5
                        tRegistro.Producto = "TelviZa TPV NET"
                End Select

                ' The character is compared with the number 9, which converts it. A demo enables
                ' every module regardless of digits 2 to 4.
                tRegistro.VersioDemo = (Mid(tRegistro.NumSerie, 1, 1) = 9)
                If tRegistro.VersioDemo Then
                    tRegistro.ModulTallasColors = True
                    tRegistro.ModulTesoreria = True
                    tRegistro.ModulFranquicias = True
                    tRegistro.ModulTerminalsPortatils = True
                    tRegistro.ModulPromocions = True
                    tRegistro.ModulQuotasContractes = True
                    tRegistro.ModulPLS = True
                    tRegistro.ModulFidelitzacioClients = True
                    tRegistro.ModulGeneradorInformes = True

                Else
                    Dim sModulos As String
                    sModulos = ObtenerModulosCadena(CLng(Mid(tRegistro.NumSerie, 2, 3)))
                    ' An empty result (module number 512 or more) leaves the module flags as they
                    ' were.
                    If Len(sModulos) Then
                        Dim sModulo() As String
                        sModulo = Split(sModulos, "-")
                        tRegistro.ModulTallasColors = CBool(sModulo(MTallasColores))
                        tRegistro.ModulTesoreria = CBool(sModulo(MTesoreria))
                        tRegistro.ModulFranquicias = CBool(sModulo(MFranquicias))
                        tRegistro.ModulTerminalsPortatils = CBool(sModulo(MTerminalesPortatiles))
                        tRegistro.ModulPromocions = CBool(sModulo(MPromociones))
                        tRegistro.ModulQuotasContractes = CBool(sModulo(MCuotasContratos))
                        tRegistro.ModulPLS = CBool(sModulo(MPls))
                        tRegistro.ModulFidelitzacioClients = CBool(sModulo(MFidelizacionClientes))
                        tRegistro.ModulGeneradorInformes = CBool(sModulo(MGeneradorInformes))
                    End If
                End If
                ' CLng of a non-numeric slice throws. In this branch that lands in the Catch,
                ' which repeats the same parsing.
                tRegistro.Usuarios = CLng(Mid(tRegistro.NumSerie, 5, 3))
                tRegistro.Tiendas = CLng(Mid(tRegistro.NumSerie, 8, 3))
            End If
        Catch ex As Exception
            Select Case Left(tRegistro.NumSerie, 1)
                Case 1, 7, 9
                    tRegistro.Producto = "TelviZa RS"
                Case 2
                    tRegistro.Producto = "TelviZa GP"
                Case 8
                    tRegistro.Producto = "TelviZa GP Entry"
                Case 4
                    tRegistro.Producto = "TelviZa RS Entry"
                Case 6
                    tRegistro.Producto = "TelviZa RS One"
                Case 5
                    tRegistro.Producto = "TelviZa TPV NET"
            End Select

            tRegistro.VersioDemo = (Mid(tRegistro.NumSerie, 1, 1) = 9)
            If tRegistro.VersioDemo Then
                tRegistro.ModulTallasColors = True
                tRegistro.ModulTesoreria = True
                tRegistro.ModulFranquicias = True
                tRegistro.ModulTerminalsPortatils = True
                tRegistro.ModulPromocions = True
                tRegistro.ModulQuotasContractes = True
                tRegistro.ModulPLS = True
                tRegistro.ModulFidelitzacioClients = True
                tRegistro.ModulGeneradorInformes = True

            Else
                Dim sModulos As String
                sModulos = ObtenerModulosCadena(CLng(Mid(tRegistro.NumSerie, 2, 3)))
                If Len(sModulos) Then
                    Dim sModulo() As String
                    sModulo = Split(sModulos, "-")
                    tRegistro.ModulTallasColors = CBool(sModulo(MTallasColores))
                    tRegistro.ModulTesoreria = CBool(sModulo(MTesoreria))
                    tRegistro.ModulFranquicias = CBool(sModulo(MFranquicias))
                    tRegistro.ModulTerminalsPortatils = CBool(sModulo(MTerminalesPortatiles))
                    tRegistro.ModulPromocions = CBool(sModulo(MPromociones))
                    tRegistro.ModulQuotasContractes = CBool(sModulo(MCuotasContratos))
                    tRegistro.ModulPLS = CBool(sModulo(MPls))
                    tRegistro.ModulFidelitzacioClients = CBool(sModulo(MFidelizacionClientes))
                    tRegistro.ModulGeneradorInformes = CBool(sModulo(MGeneradorInformes))
                End If
            End If
            tRegistro.Usuarios = CLng(Mid(tRegistro.NumSerie, 5, 3))
            tRegistro.Tiendas = CLng(Mid(tRegistro.NumSerie, 8, 3))

            Dim sMens As String
            sMens = "Se han detectado errores en el registro de la aplicación." & vbCr & "Debe volver a realizar el proceso de registro."

        End Try

    End Sub

    ''' <summary>
    ''' Machine registration number, which ValidarRegistro compares with the stored one. It is the
    ''' absolute difference of the volume and MAC values. When the tracking file's year is 2006 or
    ''' later, or the file is absent and the current year is used, a date-time number from
    ''' ObtenerVariableFechaNuevoRegistro is added to it. Any error returns an empty string.
    ''' </summary>
    Public Shared Function NumeroRegistro() As String
        Dim ldHDSerie As Long
        Dim ldMACSerie As Long
        Dim bFechaOk As Boolean
        Dim sResultado As String
        Dim sFecha As String

        sResultado = ""
        Try


            ' Abs is applied because the volume serial can come back negative; see
            ' ObtenerSerialHD.
            ldHDSerie = Math.Abs(ObtenerSerialHD())
            ldMACSerie = Math.Abs(ObtenerSerialMAC()) ' Leer el mac real de ejecucución


            sFecha = ObtenerFechaRegistro()
            ' sFecha is a year string, so this tests for a year of 2006 or later.
            bFechaOk = CDbl(sFecha) >= 2006

            If bFechaOk Then
                ' Long + String here is numeric addition: with late-bound conversion the string is
                ' turned into a number, not appended. The suffix has one digit fewer than the
                ' difference, so a nine-digit difference gets the last eight digits of the
                ' date-time value added.
                sResultado = Math.Abs((ldHDSerie - ldMACSerie)) + ObtenerVariableFechaNuevoRegistro(Math.Abs(ldHDSerie - ldMACSerie).ToString.Length)
            Else
                sResultado = Math.Abs(ldHDSerie - ldMACSerie)
            End If
        Catch ex As Exception

        End Try
        NumeroRegistro = sResultado
    End Function

    ''' <summary>
    ''' Volume serial of the system drive as a number. It is PASSWORD_HD instead when Options.ini
    ''' selects it, when no root is found, when both the system root and C:\ report 0, or on any
    ''' error. Creating the INI reader replaces the shared Aplicacion.oIniIO.
    ''' </summary>
    Private Shared Function ObtenerSerialHD() As Long
        Dim lMaxLen As Integer
        Dim lSysFlags As Integer
        Dim lSysSerial As Long
        Dim sVolume As String
        Dim sDir As String
        Dim sSys As String
        Dim sSeguridad As String
        Dim sSystem As String

        ObtenerSerialHD = 0
        sVolume = Space(260)
        sDir = Space(260)

        Try
            Aplicacion.oIniIO = New IniFileIO(Application.StartupPath & "\Options.ini")
            sSeguridad = Aplicacion.oIniIO.GetString("Modo", "Seguridad", "")

            If sSeguridad = SEGURIDAD Then
                ObtenerSerialHD = PASSWORD_HD
                Return ObtenerSerialHD
            End If

            ObtenerSerialHD = 0
            sSystem = IO.Directory.GetDirectoryRoot(Environment.GetFolderPath(Environment.SpecialFolder.System))

            If sSystem = "" Then
                ObtenerSerialHD = PASSWORD_HD
                Return ObtenerSerialHD
            End If

            ' lSysSerial is passed to an Integer ByRef parameter, so the serial arrives as a
            ' signed 32-bit value and can be negative.
            GetVolumeInformation(sSystem, sVolume, 260, lSysSerial, lMaxLen, lSysFlags, sDir, 260)
            If lSysSerial = 0 Then
                sSystem = "C:\"
                GetVolumeInformation(sSystem, sVolume, 260, lSysSerial, lMaxLen, lSysFlags, sDir, 260)
            End If
            If lSysSerial = 0 Then lSysSerial = PASSWORD_HD

            ' Keeps the last ten characters. For -1234567890, eleven characters with the sign, Mid
            ' from position 2 gives 1234567890 and drops the minus.
            If lSysSerial.ToString.Length > 10 Then
                lSysSerial = Mid(lSysSerial.ToString, lSysSerial.ToString.Length - 9)
            End If

            ObtenerSerialHD = lSysSerial
        Catch ex As Exception
            ObtenerSerialHD = PASSWORD_HD
        End Try
    End Function

    ''' <summary>
    ''' MAC-derived number for NumeroRegistro, steered by two Options.ini keys under Modo. Red equal
    ''' to RED returns PASSWORD_NET at once. XIJK acts as a state: an empty or unknown value is set
    ''' to ZP before the MAC is read, and a successful read sets PLK. Finding ZP on entry writes Red
    ''' and returns PASSWORD_NET, which later calls then return too.
    ''' </summary>
    Private Shared Function ObtenerSerialMAC() As Long
        Dim sIDRed As String
        Dim sRed As String
        Dim sDefecto As String
        Dim strMac As String = String.Empty
        Dim lMac As Long

        Dim results As ManagementObjectCollection
        Dim mgmt As ManagementClass
        Dim adapter As ManagementObject
        Dim sMensaje As String

        sIDRed = ""
        sRed = ""
        strMac = ""

        Try

            Aplicacion.oIniIO = New IniFileIO(Application.StartupPath & "\Options.ini")
            sIDRed = Aplicacion.oIniIO.GetString("Modo", "XIJK", "")
            sRed = Aplicacion.oIniIO.GetString("Modo", "Red", "")

            ' Revisar ID
            If sRed = RED Then
                ObtenerSerialMAC = PASSWORD_NET
                Exit Try
            ElseIf sIDRed = "" Then
                Aplicacion.oIniIO.WriteString("Modo", "XIJK", "ZP")
            ElseIf sIDRed.ToUpper = "ZP" Then
                Aplicacion.oIniIO.WriteString("Modo", "Red", RED)
                ObtenerSerialMAC = PASSWORD_NET
                Exit Try
            ElseIf sIDRed.ToUpper <> "PLK" Then
                ' Any value other than PLK is reset to ZP, and the MAC read is attempted.
                Aplicacion.oIniIO.WriteString("Modo", "XIJK", "ZP")
            End If


            ' MAC
            mgmt = New ManagementClass("Win32_NetworkAdapterConfiguration")
            results = mgmt.GetInstances()
            strMac = String.Empty
            ' The first adapter with IPEnabled true supplies the address, and each adapter object
            ' is disposed as it is visited.
            For Each adapter In results
                If strMac = String.Empty AndAlso CBool(adapter("IPEnabled")) Then
                    strMac = adapter("MacAddress").ToString
                End If
                adapter.Dispose()
            Next

            ' Each hex pair becomes its decimal value and the pieces are joined. 00:1A:2B:3C:4D:5E
            ' gives 0, 26, 43, 60, 77 and 94, joined as "02643607794", and the last ten characters
            ' "2643607794" are kept. With no adapter found, the empty text fails to convert and
            ' the Catch decides the result.
            Dim sValores() As String = Split(strMac, ":")
            For i As Integer = 0 To UBound(sValores)
                sValores(i) = Convert.ToInt64(sValores(i).ToString, 16)
            Next
            sDefecto = Join(sValores, "")
            If sDefecto.Length > 10 Then
                sDefecto = Mid(sDefecto, sDefecto.Length - 9)
            End If

            ' PLK is written only after a MAC has been turned into a number.
            Aplicacion.oIniIO.WriteString("Modo", "XIJK", "PLK")
            ObtenerSerialMAC = CLng(sDefecto)
        Catch ex As Exception
            ' A MAC never read leaves XIJK=ZP, which gives PASSWORD_NET from the next call on: give it now too
            ObtenerSerialMAC = IIf(sIDRed.ToUpper = "PLK", 0, PASSWORD_NET)
        End Try
    End Function


    ''' <summary>
    ''' Year of the first registration, read from the tracking file's fourth line; it is the current
    ''' year when that file is missing or the line decodes empty. Only the last two characters of
    ''' the ddMMyy field are used: "01/01/" plus them is parsed by CDate, where day and month 01
    ''' read the same in either order, and the four-digit year is cut from the dd/MM/yyyy text. A
    ''' non-empty file with fewer than four lines raises an error to the caller.
    ''' </summary>
    Private Shared Function ObtenerFechaRegistro() As String
        Dim sValor, sFile, sSistema As String
        Dim sFecha As String
        Dim sV() As String
        Dim sAno As String

        sValor = ""
        sFile = ""
        sSistema = System.Environment.SystemDirectory
        sFile = sSistema & "\eKernel32.dll"


        If File.Exists(sSistema & "\eKernel32.dll") Then

            Dim lecto As ArrayList
            lecto = New ArrayList()
            Dim sLinea As String
            lecto = Aplicacion.LeeDeFichero(sSistema & "\eKernel32.dll")

            If lecto.Count > 0 Then
                sValor = Aplicacion.Encriptar(lecto(3), False)
            End If

            If sValor.Length Then
                sFecha = ""

                sV = Split(sValor, "@")
                sAno = "01/01/" & Mid(sV(1), sV(1).Length - 1, 2)

                sFecha = Format(CDate(sAno), "dd/MM/yyyy")

                sAno = Mid(CStr(sFecha), 7, 4)
                sFecha = sAno

            Else
                sFecha = Now.Year
            End If

        Else
            sFecha = Now.Year

        End If

        ObtenerFechaRegistro = sFecha
    End Function


    ''' <summary>
    ''' Builds a digit string from sDataSerialitzacio and returns its last lLen - 1 characters. The
    ''' date gives day, month and year without leading zeros, because CInt undoes the PadLeft. The
    ''' time gives seconds, minutes, then hours, so day 5, month 3 at 09:07:04 gives "53", the year,
    ''' then "479". An empty sDataSerialitzacio is first set to the current time, a shared side
    ''' effect that the writers later store.
    ''' </summary>
    Private Shared Function ObtenerVariableFechaNuevoRegistro(lLen As Integer)

        Dim sFecha, sHora As String
        Dim sValores() As String

        sFecha = ""
        sHora = ""
        If sDataSerialitzacio = "" Then
            sDataSerialitzacio = Format(Now, "dd/MM/yyyy hh:mm:ss")
        End If
        Dim sFechaHora() As String
        ' A value without a space and a time part makes the time split fail with an index error,
        ' which NumeroRegistro turns into an empty registration number.
        sFechaHora = Split(sDataSerialitzacio, " ")

        sValores = Split(sFechaHora(0), "/")

        sFecha = CInt(sValores(0).ToString.PadLeft(2, "0"c)) _
            & CInt(sValores(1).ToString.PadLeft(2, "0"c)) _
            & CInt(sValores(2).ToString.PadLeft(2, "0"c))

        sValores = Split(sFechaHora(1), ":")
        sHora = CInt(sValores(2).ToString.PadLeft(2, "0"c)) _
            & CInt(sValores(1).ToString.PadLeft(2, "0"c)) _
            & CInt(sValores(0).ToString.PadLeft(2, "0"c))

        Dim sResultado As String = sFecha & sHora
        ObtenerVariableFechaNuevoRegistro = Mid(sResultado, sResultado.Length - (lLen - 2))

    End Function


    ''' <summary>
    ''' Expected activation key for tRegistro, computed only when sID equals IDAdm, otherwise an
    ''' empty string. Non-empty optional arguments first overwrite the serial and registration
    ''' number in tRegistro. Ten-character serials use ObtenerClavePro. Otherwise the first two
    ''' serial digits, if 25 or less, give Chr(65 + n), or else the first digit does: "07" gives "H"
    ''' and "42" gives "E". The registration number's last digits give the closing letter the same
    ''' way.
    ''' </summary>
    Private Shared Function ObtenerClave(sID As String, _
    Optional ByVal sNumSerie As String = "", _
    Optional ByVal sNumRegistre As String = "") As String

        Dim sNumClaveNoTrim As String
        Dim sNumClave As String
        Dim sNumD As String
        Dim sNumK As String

        If sID = IDAdm Then

            If sNumSerie <> "" Then tRegistro.NumSerie = sNumSerie
            If sNumRegistre <> "" Then tRegistro.NumRegistre = sNumRegistre

            If tRegistro.NumSerie.Length = 10 Then
                sNumClave = ObtenerClavePro(tRegistro.NumSerie, tRegistro.NumRegistre)
            Else
                If CDbl(Left(tRegistro.NumSerie, 2)) <= 25 Then
                    sNumD = Chr(CInt(65 + CDbl(Left(tRegistro.NumSerie, 2))))
                Else
                    sNumD = Chr(CInt(65 + CDbl(Left(tRegistro.NumSerie, 1))))
                End If

                If CDbl(Right(tRegistro.NumRegistre, 2)) <= 25 Then
                    sNumK = Chr(CInt(65 + CDbl(Right(tRegistro.NumRegistre, 2))))
                Else
                    sNumK = Chr(CInt(65 + CDbl(Right(tRegistro.NumRegistre, 1))))
                End If

                ' By precedence the registration number is scaled by OPCLAU1 / OPCLAU2 before it
                ' is subtracted from the serial. Int rounds the result down and Abs drops the
                ' sign.
                sNumClaveNoTrim = CStr(Abs(Int(CDbl(tRegistro.NumSerie) - CDbl(tRegistro.NumRegistre) * OPCLAU1 / OPCLAU2)))
                sNumClave = Trim(sNumD & sNumClaveNoTrim & sNumK)
            End If

        Else
            sNumClave = ""
        End If

        ObtenerClave = sNumClave.ToUpper

    End Function

    ''' <summary>
    ''' Key for ten-character serials. The first six digits pick one of three multiplier and divisor
    ''' pairs; the value that sets "3" uses the default pair. The scaled registration number is
    ''' subtracted from the serial and the absolute integer is kept. Its first digit becomes a
    ''' letter (1 or 3 gives C; 5, 7 or 9 gives B; others A) and so does its last digit (2 or 4
    ''' gives Z; 0, 6 or 8 gives M; others P), so 123456 becomes C2345M.
    ''' </summary>
    Private Shared Function ObtenerClavePro(sNumSerie As String, sNumRegistre As String) As String

        Dim sNumClave As String
        Dim dblClave As Double
        Dim sTipo As String
        Dim lTipoLic As Long

        lTipoLic = CLng(Left(sNumSerie, 6))

        If lTipoLic = 310149 Then ' RSM
            sTipo = "2"
        ElseIf lTipoLic = 310154 Then
            sTipo = "3"
        ElseIf lTipoLic = 310145 OrElse lTipoLic = 310245 OrElse lTipoLic = 310345 _
            OrElse lTipoLic = 310144 OrElse lTipoLic = 310244 OrElse lTipoLic = 310344 Then
            sTipo = "1"
        Else
            sTipo = "0"
        End If

        Select Case sTipo
            Case "1"
                dblClave = Abs(Int(CDbl(sNumSerie) - CDbl(sNumRegistre) * 51310318 / 71543210))
            Case "2"
                dblClave = Abs(Int(CDbl(sNumSerie) - CDbl(sNumRegistre) * 55310318 / 73543210))
            Case Else
                dblClave = Abs(Int(CDbl(sNumSerie) - CDbl(sNumRegistre) * 59310318 / 76543210))
        End Select

        ' Str puts a leading space before a non-negative number; Trim removes it so the first
        ' character is a digit.
        sNumClave = Trim(Str(dblClave))

        Select Case Left(sNumClave, 1)
            Case "1", "3"
                sNumClave = "C" & Mid(sNumClave, 2)
            Case "5", "7", "9"
                sNumClave = "B" & Mid(sNumClave, 2)
            Case Else
                sNumClave = "A" & Mid(sNumClave, 2)
        End Select

        Select Case Right(sNumClave, 1)
            Case "2", "4"
                sNumClave = Mid(sNumClave, 1, Len(sNumClave) - 1) & "Z"
            Case "0", "6", "8"
                sNumClave = Mid(sNumClave, 1, Len(sNumClave) - 1) & "M"
            Case Else
                sNumClave = Mid(sNumClave, 1, Len(sNumClave) - 1) & "P"
        End Select

        ObtenerClavePro = sNumClave
    End Function

    ''' <summary>
    ''' Checks in order: the demo flag, then the registration number against NumeroRegistro, then
    ''' the key. An empty key means an unactivated trial, timed from the tracking file: QuedanDias
    ''' is MAXDIAS minus the days since its ddMMyy stamp. A stamp 12 days old leaves 18 and gives
    ''' SerialitzatNoActivat, while 30 or more days, a missing file or an empty line give Caducat. A
    ''' wrong key gives ClauIncorrecte and any error gives ErrorRegistre.
    ''' </summary>
    Private Shared Function ValidarRegistro() As EstatSerialitzacio
        Dim x As Integer
        Dim sValor, sFile, sSistema As String

        Dim valores() As String

        sValor = ""
        Try


            ValidarRegistro = EstatSerialitzacio.RegistreOk
            If tRegistro.VersioDemo Then
                ValidarRegistro = EstatSerialitzacio.VersioDemo
                Exit Try
            End If
            ' NumeroRegistro reads the hardware and may write Options.ini, so every validation
            ' carries those side effects.
            If tRegistro.NumRegistre <> NumeroRegistro() Then
                ValidarRegistro = EstatSerialitzacio.ErrorRegistre
                Exit Try
            End If
            If tRegistro.Clau = "" Then
                x = 0

                sSistema = System.Environment.SystemDirectory & "\"
                If File.Exists(sSistema & "eKernel32.dll") Then

                    Dim r As StreamReader
                    r = New StreamReader(sSistema & "eKernel32.dll", System.Text.Encoding.Default)
                    Try

                        Do While r.Peek() > -1
                            sValor = r.ReadLine
                            x = x + 1
                            If x = 4 Then
                                sValor = Aplicacion.Encriptar(sValor, False)
                                Exit Do
                            End If
                        Loop
                    Finally
                    End Try
                    r.Close()


                    If sValor.Length Then
                        valores = Split(sValor, "@")
                        ' The ddMMyy stamp is rebuilt as dd/MM/yy and compared with today in the
                        ' same form; DateDiff parses both strings with the current culture.
                        tRegistro.QuedanDias = MAXDIAS - DateDiff("d", (Left(valores(1), 2) & "/" & Mid(valores(1), 3, 2) & "/" & Right(valores(1), 2)), Format(Now, "dd/MM/yy"))

                        If tRegistro.QuedanDias <= 0 Then
                            ValidarRegistro = EstatSerialitzacio.Caducat
                            Exit Try
                        Else
                            ValidarRegistro = EstatSerialitzacio.SerialitzatNoActivat
                            Exit Try
                        End If
                    Else
                        ValidarRegistro = EstatSerialitzacio.Caducat
                        Exit Try
                    End If
                Else
                    ValidarRegistro = EstatSerialitzacio.Caducat
                    Exit Try
                End If
            Else
                ' A non-empty key must equal ObtenerClave(IDAdm) exactly. ProductoActivar stores
                ' the key upper-cased, and ObtenerClave returns upper case.
                If tRegistro.Clau <> ObtenerClave(IDAdm) Then
                    ValidarRegistro = EstatSerialitzacio.ClauIncorrecte
                    Exit Try
                End If
            End If
        Catch ex As Exception
            ValidarRegistro = EstatSerialitzacio.ErrorRegistre
        End Try
    End Function

    ''' <summary>
    ''' Decides the update-contract status for a requested version; an empty argument means the
    ''' stored one. A TPV version, marked by the NOM_APLICACIO_TPV prefix, is only compared with
    ''' gVersionTPV. Without the rights marker in Vge.lic, nothing changes for 90 days after
    ''' registration. After that a newer version is refused, and a notice is due once the last one
    ''' is more than nine days old. With rights, a contract date more than 395 days back refuses the
    ''' update; otherwise the stored version is raised.
    ''' </summary>
    Private Shared Function ValidarActualizacion(Optional ByVal sVersion As String = "") As EstatActualitzacio
        Dim bTPV As Boolean

        Dim sVersionWS As String

        Try

            If Left(sVersion, NOM_APLICACIO_TPV.Length) = NOM_APLICACIO_TPV Then
                sVersion = Right(sVersion, sVersion.Length - NOM_APLICACIO_TPV.Length)
                bTPV = True
            End If

            ' A plain major number becomes major.0, so "3" becomes "3.0"; TPV versions are kept as
            ' given.
            If Not bTPV AndAlso sVersion <> "" AndAlso InStr(1, sVersion, ".") = 0 Then
                sVersion &= ".0"
            End If
            ' Default result, returned by every path that does not set another one, including the
            ' TPV path that rewrites the file.
            ValidarActualizacion = EstatActualitzacio.NoTeContracte
            tRegistro.DataActualitzacio = Replace(tRegistro.DataActualitzacio, C_DataActualitzacio, "/")
            tRegistro.DataRegistre = Replace(tRegistro.DataRegistre, C_DataRegistre, "/")
            tRegistro.UltimAvis = Replace(tRegistro.UltimAvis, C_UltimAvis, "/")

            ' An empty value and the forms "0010" and "10" are all normalised to "1.0".
            If tRegistro.VersioActualitzacio = "" OrElse tRegistro.VersioActualitzacio = "0010" OrElse tRegistro.VersioActualitzacio = "10" Then tRegistro.VersioActualitzacio = "1.0"

            If tRegistro.UltimAvis = "" Then tRegistro.UltimAvis = tRegistro.DataRegistre

            If sVersion = "" Then
                If tRegistro.VersioActualitzacio <> "" Then
                    sVersionWS = tRegistro.VersioActualitzacio
                Else
                    sVersionWS = Diagnostics.FileVersionInfo.GetVersionInfo( _
    Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart.ToString & _
    "." & _
    Diagnostics.FileVersionInfo.GetVersionInfo( _
    Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart.ToString
                End If
            Else
                sVersionWS = sVersion
            End If

            ' An empty key is the trial state, which counts as ContracteOk here.
            If tRegistro.Clau = "" Then
                ValidarActualizacion = EstatActualitzacio.ContracteOk
                Exit Try
            End If

            If bTPV Then
                If gVersionTPV = "" Then gVersionTPV = "1.0" ' Versión inicial
                ' A plain string comparison, not the zero-padded comparison of IgualarVersion.
                If sVersionWS > gVersionTPV Then
                    ValidarActualizacion = EstatActualitzacio.VersioIncorrecte
                    Exit Try
                End If

                ' Saves the current record through ProductoRegistrar, which queries the service
                ' again and rewrites Vge.lic.
                ProductoRegistrar() ' Actualizamos version tpv
                Exit Try
            End If

            If sVersion = "1.0" Then
                ValidarActualizacion = EstatActualitzacio.ContracteOk
                Exit Try
            End If

            ' From here on a stored "1.0" is treated as "1.1".
            If tRegistro.VersioActualitzacio = "1.0" Then tRegistro.VersioActualitzacio = "1.1"

            ' TIENE derechos de actua lizacion?
            If Not DerechosActualizacionASP() Then
                '  NO TIENE derechos de actualizacion
                If DateDiff("d", Format(CDate(tRegistro.DataRegistre), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) > 90 Then
                    ' Reached only when the registration is more than 90 days old, and a requested
                    ' version above the stored one is refused. UltimAvis was set from DataRegistre
                    ' when empty, so the one-month assignment applies only if DataRegistre was
                    ' empty too.
                    If sVersionWS > tRegistro.VersioActualitzacio Then
                        If tRegistro.UltimAvis = "" AndAlso sVersion <> "" Then tRegistro.UltimAvis = Format(DateAdd("M", 1, Now), "dd/MM/yyyy")
                        ValidarActualizacion = EstatActualitzacio.VersioIncorrecte
                    Else
                        If tRegistro.UltimAvis = "" AndAlso sVersion <> "" Then tRegistro.UltimAvis = tRegistro.DataRegistre
                        ' A notice is due when the last one is more than nine days old; passing a
                        ' version records today as the new notice date.
                        If DateDiff("d", Format(CDate(tRegistro.UltimAvis), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) > 9 Then
                            If sVersion <> "" Then tRegistro.UltimAvis = Format(Now, "dd/MM/yyyy")
                            ValidarActualizacion = EstatActualitzacio.NoTeContractePresentarAvis
                        Else
                            ValidarActualizacion = EstatActualitzacio.NoTeContracte
                        End If
                    End If
                End If
            Else
                ' SI dispone de derechos de actualizacion
                ' Comprobamos las fechas del ultimo contrato de derechos de actualizacion
                If DateDiff("d", Format(CDate(tRegistro.DataActualitzacio), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) > 395 Then
                    ' 395 days is a year plus thirty. The next notice date is set thirteen months
                    ' after the contract date.
                    tRegistro.Actualitzacio = ""
                    If sVersion <> "" Then tRegistro.UltimAvis = Format(DateAdd("M", 13, tRegistro.DataActualitzacio), "dd/MM/yyyy")
                    ValidarActualizacion = EstatActualitzacio.VersioIncorrecte
                Else
                    ' Within the contract, the stored version is raised to the requested one when
                    ' it is higher in string order.
                    If sVersionWS > tRegistro.VersioActualitzacio Then
                        tRegistro.VersioActualitzacio = sVersionWS
                    End If
                    ValidarActualizacion = EstatActualitzacio.ContracteOk
                End If
            End If

            ' Stores VersioActualitzacio and UltimAvis when a version was passed;
            ' ProductoRegistrar re-encodes UltimAvis and needs the web service.
            If sVersion <> "" Then
                ProductoRegistrar() ' Actualizamos version tpv
            End If

        Catch ex As Exception
            ValidarActualizacion = EstatActualitzacio.NoTeContracte
        End Try
    End Function

    ''' <summary>
    ''' True when the eleventh line of Vge.lic, read back through Aplicacion.Encriptar with False,
    ''' starts with C_DERECHOS, compared without regard to case. It reads the file on each call
    ''' instead of using bDerechosActivos. A missing file, a shorter line or any error gives False.
    ''' </summary>
    Private Shared Function DerechosActualizacionASP() As Boolean
        Dim x As Integer
        Dim sValor, sFile, sSistema As String

        Dim valores() As String

        x = 0
        sValor = ""
        Try


            DerechosActualizacionASP = False
            If File.Exists(Application.StartupPath & "\Vge.lic") Then

                Dim r As StreamReader
                r = New StreamReader(Application.StartupPath & "\Vge.lic", System.Text.Encoding.Default)
                Try

                    Do While r.Peek() > -1

                        sValor = r.ReadLine
                        x = x + 1
                        If x = VALORSLIC Then
                            sValor = Aplicacion.Encriptar(sValor, False)
                            Exit Do
                        End If
                    Loop
                Finally
                End Try
                r.Close()
            End If

            If Len(sValor) >= C_DERECHOS.Length AndAlso Left(sValor, C_DERECHOS.Length).ToUpper = C_DERECHOS.ToUpper Then
                DerechosActualizacionASP = True
            Else
                DerechosActualizacionASP = False
            End If

        Catch ex As Exception
            DerechosActualizacionASP = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the key in tRegistro.Clau against ObtenerClave(IDAdm), ignoring case, and on a match
    ''' rewrites Vge.lic with the same twenty-line layout as ProductoRegistrar. Unlike that method,
    ''' it always writes the rights marker, does not create the tracking file and does not send the
    ''' contact data. It also leaves DataRegistre in stored form with C_DataRegistre. A mismatch or
    ''' any error shows a message and returns False.
    ''' </summary>
    Private Shared Function ProductoActivar() As Boolean
        Dim sNumRegistre As String
        sNumRegistre = ""

        Dim sValores, sValor, sPuntoControl, sValor2, sFichero As String
        Dim sNumRegPZ As String = "licenciavg"
        Dim sNumRegWS As String
        Dim sNumRegPW As String = "licweb"
        Dim sMens As String
        sNumRegWS = ""

        Try

            ProductoActivar = True

            If tRegistro.Clau.ToUpper = ObtenerClave(IDAdm).ToUpper Then

                tRegistro.Clau = tRegistro.Clau.ToUpper
                ' DataRegistre must parse as a date; an empty value fails in CDate and ends in the
                ' error message.
                tRegistro.DataRegistre = Replace(Format(CDate(tRegistro.DataRegistre), "dd/MM/yyyy").ToString, "/", C_DataRegistre)
                tRegistro.Actualitzacio = ""
                tRegistro.DataActualitzacio = ""

                ' The year comes from the tracking file, or is the current year when that file is
                ' missing, in which case the thirteen-field form is written. The eleven-field form
                ' leaves out the serialisation date and the TPV version.
                If CDbl(ObtenerFechaRegistro()) >= 2006 Then ' Añadimos campo versión TPV
                    sValor2 = tRegistro.NomEmpresa & "@" & _
                            tRegistro.NomUsuari & "@" & _
                            tRegistro.NumSerie & "@" & _
                            tRegistro.NumRegistre & "@" & _
                            tRegistro.Clau & "@" & _
                            tRegistro.Actualitzacio & "@" & _
                            tRegistro.DataRegistre & "@" & _
                            tRegistro.DataActualitzacio & "@" & _
                            tRegistro.UltimAvis & "@" & _
                            tRegistro.VersioActualitzacio & "@" & _
                            tRegistro.Versio & "@" & _
                            sDataSerialitzacio & "@" & _
                            gVersionTPV.ToString & "@"
                    sValores = Aplicacion.Encriptar(sValor2, True)
                Else

                    sValor2 = tRegistro.NomEmpresa & "@" & _
                            tRegistro.NomUsuari & "@" & _
                            tRegistro.NumSerie & "@" & _
                            tRegistro.NumRegistre & "@" & _
                            tRegistro.Clau & "@" & _
                            tRegistro.Actualitzacio & "@" & _
                            tRegistro.DataRegistre & "@" & _
                            tRegistro.DataActualitzacio & "@" & _
                            tRegistro.UltimAvis & "@" & _
                            tRegistro.VersioActualitzacio & "@" & _
                            tRegistro.Versio & "@"
                    sValores = Aplicacion.Encriptar(sValor2, True)
                End If

                ' Generamos la cadena del punto de control
                sPuntoControl = Aplicacion.Encriptar("puntodecontrol", True)

                ' Ocultamos el patron del punto de control
                sValor = sPuntoControl & "ypluno@l#op#lpo,#kvcrwvnp" & Aplicacion.Encriptar(sNumRegPZ & _
                        tRegistro.NumSerie & _
                        sNumRegPZ & _
                        tRegistro.NumRegistre & _
                        sNumRegPZ & _
                        tRegistro.Clau & _
                        sNumRegPZ & "@" & _
                        Format(Now, "ddMMyy") & "@" & _
                        sNumRegPZ, True)

                ' Service calls follow, and any failure jumps to the Catch before the file is
                ' opened.
                Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl
                If Aplicacion.WSLicencia.LicenciaWeb(tRegistro.NumSerie) Then
                    sNumRegWS = Aplicacion.Encriptar("LicenciaWeb", True)
                Else
                    sNumRegWS = Aplicacion.Encriptar("LicenciaTra", True)
                End If

                ' Same value order as in ProductoRegistrar, which the InicializarRegistroWS
                ' fallback relies on.
                sNumRegWS &= Aplicacion.Encriptar( _
                       sNumRegPW & IIf(Aplicacion.WSLicencia.Bloqueada(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ContratoVigente(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloTallasYColores(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloTesoreria(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloFranquicia(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloTerminales(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloPromociones(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloCRM(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloPLS(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloFidelizacion(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.ModuloGeneradorInformes(tRegistro.NumSerie), 1, 0) & sNumRegPW _
                       & Aplicacion.WSLicencia.TipoLicencia(tRegistro.NumSerie) & sNumRegPW _
                       & Aplicacion.WSLicencia.DiasSinLicencia(tRegistro.NumSerie) & sNumRegPW _
                       & Aplicacion.WSLicencia.UsuariosTPV(tRegistro.NumSerie) & sNumRegPW _
                       & Aplicacion.WSLicencia.UsuariosRS(tRegistro.NumSerie) & sNumRegPW _
                       & Aplicacion.WSLicencia.Usuarios(tRegistro.NumSerie) & sNumRegPW _
                       & Aplicacion.WSLicencia.Producto(tRegistro.NumSerie) & sNumRegPW _
                       & IIf(Aplicacion.WSLicencia.VersionDemo(tRegistro.NumSerie), 1, 0), _
                       True)

                sFichero = Application.StartupPath & "\Vge.lic"

                Dim r As StreamWriter

                r = New StreamWriter(sFichero, False, System.Text.Encoding.Default)

                r.Write(Aplicacion.Encriptar(CAD_01, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_02, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_03, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_04, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_05, True) & vbCrLf)

                r.Write(sNumRegWS & vbCrLf)

                r.Write(sValor & vbCrLf)

                r.Write(Aplicacion.Encriptar(CAD_08, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_09, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_10, True) & vbCrLf)

                ' The rights marker is written here without any condition.
                r.Write(Aplicacion.Encriptar(Replace(CAD_11, "y destinar ", C_DERECHOS), True) & vbCrLf)

                r.Write(sValores & vbCrLf)

                r.Write(Aplicacion.Encriptar(CAD_12, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_13, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_14, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_15, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_16, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_17, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_18, True) & vbCrLf)
                r.Write(Aplicacion.Encriptar(CAD_19, True) & vbCrLf)


                r.Close()

            Else
                ProductoActivar = False
                sMens = "Clave de activación incorrecta."
                MsgBox(sMens, , Aplicacion.Traducir("Aviso"))
            End If

        Catch ex As Exception
            ' The same message covers service failures and date errors, with the exception text
            ' appended.
            ProductoActivar = False
            sMens = "Clave de activación incorrecta."
            MsgBox(sMens & ": " & ex.Message, , Aplicacion.Traducir("Aviso"))
        End Try
    End Function

End Class
