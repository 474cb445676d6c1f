' Decides whether the program may start and which modules it enables, storing the results in the
' shared tRegistro and copying them into Aplicacion.Registro. When Vge.lic exists in the update
' folder and its seventh line decodes (Rutinas.Encriptar with False) to the "puntodecontrol"
' marker, InicializarRegistro reads numbered lines of that file and runs LeerVersion,
' ValidarRegistro and ValidarActualizacion in that order. Otherwise ControlVersion, ObtenerModulos
' and CargarDatosDeRegistro call a COM object created inside SQL Server with sp_OACreate.
' ControlLicenciaWS and InicializarRegistroWS take the same fields from Aplicacion.WSLicencia and
' fall back to the file. Access answers are "value#message#icon#title" strings whose first field
' must equal Encriptar of two time-derived numbers.
Imports DevExpress.XtraEditors
Imports System.IO
Imports CynoRex.TPV.Net.Helpers.DAL

Public Class Licencia
#Region " API "
    ''' <summary>
    ''' Only ObtenerSerialHD calls this. Both name buffers are strings pre-filled with 260 spaces
    ''' and passed with a size of 260, and only the serial-number output is read afterwards.
    ''' </summary>
    Public Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer
#End Region

#Region " Constantes "
    ''' <summary>
    ''' Codes kept in tRegistro.Estat. InicializarRegistro, ValidarRegistro and
    ''' InicializarRegistroWS assign them, and ControlVersionRecursoCompartido and ControlLicenciaWS
    ''' turn each one into a permission and a translated message. The numbers have gaps, and every
    ''' comparison in this class uses the member names, never a numeric range.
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
    ''' Kept in tRegistro.EstatActualitzacio. ValidarActualizacion computes it from the file data,
    ''' InicializarRegistroWS computes it from the web service or its file fallback, and the two
    ''' Control methods use it to decide whether to let the program start and which update notice to
    ''' show.
    ''' </summary>
    Public Enum EstatActualitzacio
        ContracteOk = 0
        NoTeContracte = 1
        NoTeContractePresentarAvis = 2
        ContracteCaducatPresentarAvis = 3
        VersioIncorrecte = 4
    End Enum

    Private Enum PermitirAcceso

        AccesPermes = (0)           'Acceso permitido
        AccesPermesDemo = (1)       'Acceso demo permitido
        FaltaActivacio = (10)       'Falta activar el producto
        ClauActivacioIncorrecte = (11) 'Clave de Activación errónea
        RegistreCaducat = (12)      'Registro caducado (contrato vencido)
        pContracteOk = (20)         'Contrato ok; permitir acceso
        pNoTeContracte = (21)       'Contrato con problemas o sin contrato
        pNoTeContractePresentarAvis = (22)   'sin contrato, permitir acceso y presentar aviso
        pContracteCaducatPresentarAvis = (23)   'contrato caducado, actualizacion no valida (un año de caducidad y presentar aviso)
        pVersioIncorrecte = (24)   'versión instalada más reciente que la permitida por el contrato
        Usuarios = (3)              'Control de Usuarios 
    End Enum
    ''' <summary>
    ''' Demo limits checked by ControlDemo. The two statistics tables are added together and
    ''' compared with MAXESTADISTICAS; clients plus articles are compared with MAXCLIENTESARTICULOS.
    ''' Both checks use strictly greater than, so exactly 5000 or 500 still passes.
    ''' </summary>
    Private Const MAXESTADISTICAS = 5000        'Movimientos estadisticos maximo
    Private Const MAXCLIENTESARTICULOS = 500    'Numero de clientes y articulos maximos
    Private Const MAXSERIE = 15
    Private Const MAXREGISTRO = 15
    Private Const MAXCLAVE = 15
    Private Const MAXACTUALIZACION = 15
    ''' <summary>
    ''' Trial length for a registration with no key. ValidarRegistro subtracts the days since
    ''' DataRegistre, so a registration made 12 days ago leaves QuedanDias = 18, and 30 or more days
    ''' gives Caducat.
    ''' </summary>
    Private Const MAXDIAS = 30
    ''' <summary>
    ''' Serves several roles at once. It is the line of Vge.lic read by DerechosActualizacionASP and
    ''' InicializarRegistro, and the minimum upper bound of the "@"-split registration line (12
    ''' fields). It is also the index of the report-generator flag in the "licweb"-split sixth line,
    ''' and the prefix length compared with C_DERECHOS, whose length is also 11.
    ''' </summary>
    Private Const VALORSLIC As Integer = 11

    Private Const P_RS As Integer = 1   'Se activa en modoRedServer
    Private Const P_GP As Integer = 2   'Se activa en modoTelviza 
    Private Const P_RSE As Integer = 4  'Se activa en ModoEntry_RSE
    Private Const P_VGTPVNET As Integer = 5  'Se activa en ModoTPVNet
    Private Const P_RSONE As Integer = 6   'Se activa en modoRedServer
    Private Const P_INTERN As Integer = 7   'Se activa en modoTelviza 
    Private Const P_GPE As Integer = 8   'Se activa en modoTelviza 
    Private Const P_DEMO As Integer = 9   'Se activa en modoTelviza 
    ''' <summary>
    ''' These positions match the literal indexes used on the "-"-split module string in
    ''' ObtenerModulos and ObtenerModulosRecursoCompartido: 0 sizes and colours, 3 portable
    ''' terminals, 5 read into ModuloCrm, and 7 customer loyalty.
    ''' </summary>
    Private Const MTallasColores As Integer = 0
    Private Const MTesoreria As Integer = 1
    Private Const MFranquicias As Integer = 2
    Private Const MTerminalesPortatiles As Integer = 3
    Private Const MPromociones As Integer = 4
    Private Const MCuotasContratos As Integer = 5
    Private Const MPls As Integer = 6
    Private Const MFidelizacionClientes As Integer = 7
    Private Const MGeneradorInformes As Integer = 8

    ' Fechas unicas para cada distribuidor 
    Private Shared C_DataRegistre As String 'Fecha de registro
    ''' <summary>
    ''' Together with C_DataRegistre and C_UltimAvis, these hold the characters that stand in for
    ''' "/" inside the stored dates. InicializarRegistro sets them to "&amp;", "$" and "}" before
    ''' reading the file, and ValidarActualizacion replaces them again; after the first replacement
    ''' that second pass leaves the dates unchanged.
    ''' </summary>
    Private Shared C_DataActualitzacio As String 'Fecha de actualización
    Private Shared C_UltimAvis As String 'Ultimo aviso


    'constantes para texto de contrato
    Const CAD_01 = "C@NTRAT@ DE LICENCIA PARA EL USUARI@ FINAL DEL S@FTWARE TELVIZA de Inf@rmática 2001, S.L. en adelante "
    Const CAD_02 = "IMP@RTANTE: (LEA CUDAD@SAMENTE) Este C@ntrat@ de Licencia es un acuerd@ legal entre usted y TELVIZA."
    Const CAD_03 = "El S@ftware está pr@tegid@ p@r las leyes de derech@s de aut@r y p@r l@s tratad@s internaci@nales de derech@s de aut@r, así "
    Const CAD_04 = "c@m@ p@r @tras leyes y tratad@s s@bre la pr@piedad intelectual. El S@ftware se @t@rga c@m@ licencia, n@ se vende."
    Const CAD_05 = "* S@ftware.  Usted puede instalar y usar una c@pia del Pr@duct@ S@ftware en la C@mputad@ra/@rdenad@r."
    Const CAD_06 = "* Servici@s de red.  Si el Pr@duct@ S@ftware incluye funci@nalidad que permite a la C@mputad@ra/@rdenad@r actuar c@m@ un "
    Const CAD_07 = "servid@r de red, cualquier cantidad de c@mputad@ras @ estaci@nes de trabaj@ pueden tener acces@ @, de @tra f@rma, utilizar "
    Const CAD_08 = "* Almacenamient@/Us@ en la red. Usted puede almacenar @ instalar una c@pia de una p@rción del Pr@duct@ S@ftware en la "
    Const CAD_09 = "C@mputad@ra/@rdenad@r para permitir a sus @tras c@mputad@ras el us@ del Pr@duct@ S@ftware en una red interna, y "
    Const CAD_10 = "distribuir el Pr@duct@ S@ftware a sus @tras c@mputad@ras p@r medi@ de una red interna. Sin embarg@, usted deberá adquirir "
    Const CAD_11 = "y destinar una licencia para el Pr@duct@ S@ftware para cada c@mputad@ra en la cual se use @ se distribuya el Pr@duct@ "
    Const CAD_12 = "c@rresp@ndiente al vale de dev@lución que se generará y @tra al vale a desc@ntar. Las d@s f@rmas de pag@ en la primeras 4 p@sici@nes de la "
    Const CAD_13 = "pag@ Vale a desc@ntar deberá tener un 0 en el camp@ días al primer plaz@. El camp@ días a primer plaz@ se utiliza para definir si una f@rma de pag@ es "
    Const CAD_14 = "Emisión de vales: para generar un vale de dev@lución el imp@rte de la venta debe ser negativ@ y en el c@br@ se deberá selecci@nar la f@rma de "
    Const CAD_15 = "realizar una venta (en p@sitiv@) y selecci@nar en el m@ment@ del c@br@ la f@rma de pag@ Vale (Vale a desc@ntar). Ent@nces se n@s preguntará qué nº "
    Const CAD_16 = "de vale deseam@s cancelar, si selecci@nam@s un nº de vale cancelarem@s dich@ vale p@r el imp@rte intr@ducid@ en el c@br@. Si el imp@rte del c@br@ es "
    Const CAD_17 = "superi@r al imp@rte del vale el pr@grama n@s avisará que generará un recib@ p@r la diferencia de imp@rte (es un recib@ pendiente de c@br@). Si n@ selecci@nam@s un vale @ n@ l@ sabem@s selecci@nam@s el nº 0 y ent@nces el "
    Const CAD_18 = "vale/s selecci@nad@, si tenem@s imp@rte en vales n@s preguntará si "
    Const CAD_19 = "Se puede dev@lver el imp@rte de un vale mediante un pag@ a un cliente CRTL-F6 (generalmente se realiza en "

    Private Const OPCLAU1 As Integer = 65889654
    Private Const OPCLAU2 As Integer = 84157482
    Private Const ACCES_OK As Integer = 77582924

    Public Const NOM_APLICACIO_VG As String = "ZALDANIX"
    Public Const NOM_APLICACIO_CLIENT As String = "TelviZa RS-GP"
    ''' <summary>
    ''' UsuariosConcurrentes counts only connections whose sysprocesses.program_name equals this
    ''' text, ignoring case and surrounding spaces. The constructor uses it as the start of
    ''' strNombreAplicacion, and ControlVersionRecursoCompartido checks that prefix to decide
    ''' between the store limit and the user limit.
    ''' </summary>
    Public Const NOM_APLICACIO_TPV As String = "TelviZa Tpv NET"
    ''' <summary>
    ''' The decoded eleventh line of Vge.lic must start with this prefix to grant update rights; its
    ''' length equals VALORSLIC. DerechosActualizacionASP compares it ignoring case, whereas
    ''' InicializarRegistro compares the first VALORSLIC characters exactly.
    ''' </summary>
    Private Const C_DERECHOS As String = "@ ~~{}    +"
#End Region


#Region " Declaraciones "
    ' Structure que contiene els registres del fitxer de control
    Structure Register
        ''' <summary>
        ''' Filled either from the "@"-separated twelfth line of Vge.lic (company, user, serial,
        ''' registration, key, dates, versions) plus the "licweb"-separated sixth line (blocked
        ''' flag, modules, counts, product, demo), or from Aplicacion.WSLicencia. Once the separator
        ''' characters are replaced, the date strings use "/".
        ''' </summary>
        Dim NomEmpresa As String 'nombre de la empresa
        Dim NomUsuari As String 'nombre del usuario
        Dim NumSerie As String 'Numero de serie
        Dim NumRegistre As String 'Numero de registro
        Dim Clau As String 'Clave
        Dim Actualitzacio As String
        Dim DataRegistre As String 'Fecha de registro
        Dim DataActualitzacio As String 'Fecha de actualización
        Dim UltimAvis As String 'Ultimo aviso
        ''' <summary>
        ''' Holds the larger of file fields 9 and 10 (see IgualarVersion). ValidarActualizacion
        ''' rewrites the forms "", "0010" and "10" to "1.0" and then to "1.1", and raises the value
        ''' to the running version when update rights are current.
        ''' </summary>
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
        Dim ModulFabricacion As Boolean
        Dim ModulPS As Boolean 'Prestashop
        Dim ModulTEF As Boolean
        ''' <summary>
        ''' Licensed connection limits. The concurrent count must be strictly below Tiendas for the
        ''' point-of-sale program and strictly below Usuarios otherwise; ControlLicenciaWS always
        ''' uses Tiendas.
        ''' </summary>
        Dim Usuarios As Integer
        Dim Tiendas As Integer
        Dim Activado As Boolean
        ''' <summary>
        ''' Days left in the trial, as computed by ValidarRegistro. The web-service fallback reads
        ''' it from field 13 of the sixth line, and ControlVersionRecursoCompartido inserts it into
        ''' the "not activated" message.
        ''' </summary>
        Dim QuedanDias As Integer
        Dim Estat As EstatSerialitzacio
        Dim EstatActualitzacio As EstatActualitzacio

        'TelviZa en cloud
        Dim LicenciaWsOk As Boolean
        ''' <summary>
        ''' Set only by InicializarRegistroWS, either from ContratoVigente or from field 2 of the
        ''' decoded sixth line. The same value goes into bDerechosActivos.
        ''' </summary>
        Dim DerechosActualizacion As Boolean
        ''' <summary>
        ''' A value of "C" makes InicializarRegistroWS switch the Cloud/Activo ini key to "S" when
        ''' the ini file exists.
        ''' </summary>
        Dim TipoLicencia As String
        Dim UsuariosWeb As Integer
    End Structure
#End Region 'Constantes

    ''' <summary>
    ''' Shared by all instances and never reset. Each initialisation overwrites only the fields it
    ''' reaches, so after FaltanDadesEnRegistre or an early return the other fields keep the values
    ''' of any earlier run.
    ''' </summary>
    Public Shared tRegistro As Register
    ''' <summary>
    ''' Cleared at the start of most public checks. On failure it holds the text after "#" in an
    ''' access answer, a fixed creation-error text, or an exception message; the MensajeError
    ''' property exposes it.
    ''' </summary>
    Private strMensajeError As String
    ''' <summary>
    ''' True when the update-rights prefix is present (InicializarRegistro) or when the contract is
    ''' current (InicializarRegistroWS). In the WS path, a false value combined with a newer
    ''' installed version gives VersioIncorrecte.
    ''' </summary>
    Private bDerechosActivos As Boolean
    ''' <summary>
    ''' Set by LeerVersion from field 1 of the decoded sixth line, or by the web service. When true
    ''' it denies access in ControlVersionRecursoCompartido even after an allowed state, and in
    ''' InicializarRegistroWS it means no contract.
    ''' </summary>
    Private bAplicacionBloqueada As Boolean
    Private strNombreAplicacion As String
    Private gVersionTPV As String
    Private sDataSerialitzacio As String

    Public ReadOnly Property MensajeError() As String
        Get
            Return strMensajeError
        End Get
    End Property

    ''' <summary>
    ''' Shared check value used on both sides of every access comparison. Each operand is padded
    ''' with trailing zeros to nine characters, the two are added and divided by 77582924, and the
    ''' result is formatted with at most three decimals. For example 2082 and 2100 become 208200000
    ''' + 210000000 = 418200000, and 418200000 / 77582924 ≈ 5.3904, which gives "5.39".
    ''' </summary>
    Public Shared Function Encriptar(ByVal lngParametro1 As Long, ByVal lngParametro2 As Long) As String

        Dim dbRetorno As Double
        Dim dbValorMascara As Long = 77582924 'MSO
        Dim strOp1 As String = lngParametro1
        Dim strOp2 As String = lngParametro2

        dbRetorno = dbValorMascara
        ' The width is one more than the mask's digit count (8 + 1 = 9). An operand that already
        ' has nine or more digits is left as it is.
        Do While Len(strOp1) < Len(CStr(dbRetorno)) + 1
            strOp1 = strOp1 & "0"
        Loop
        Do While Len(strOp2) < Len(CStr(dbRetorno)) + 1
            strOp2 = strOp2 & "0"
        Loop

        ' The formatted text is parsed back into a Double and then converted to String again on
        ' return, both times under the current culture. That is why every caller swaps
        ' Aplicacion.sSeparadorDecimales for "." before comparing.
        dbRetorno = ((CDbl(strOp1) + CDbl(strOp2)) / dbValorMascara).ToString("##.###")
        Encriptar = dbRetorno

    End Function

    ''' <summary>
    ''' Asks SQL Server to create the COM object and call its Acceso method with the program name
    ''' and two numbers taken from the clock. It succeeds only when the part of the answer before
    ''' "#" equals Encriptar of those same numbers; otherwise the part after "#" becomes
    ''' strMensajeError.
    ''' </summary>
    Public Function ControlVersion() As Boolean
        strMensajeError = ""
        Dim bRes As Boolean = False
        Dim lOP_1 As Long
        Dim lOP_2 As Long
        Dim dtDatos As DataTable
        Dim sSQL As String

        Dim dFechaHoraActual As DateTime = Now
        Dim dFechaAcceso As DateTime = dFechaHoraActual.AddDays(236)

        ' Each number is the sum of day, month, year, hour and minute, so it changes every minute.
        ' Both numbers are passed to Acceso as parameters, so the object works from the same pair
        ' rather than from its own clock.
        lOP_1 = dFechaHoraActual.Day + dFechaHoraActual.Month + dFechaHoraActual.Year + _
                dFechaHoraActual.Hour + dFechaHoraActual.Minute


        lOP_2 = dFechaAcceso.Day + dFechaAcceso.Month + dFechaAcceso.Year + _
                dFechaAcceso.Hour + dFechaAcceso.Minute


        ' One T-SQL batch creates the object, calls the method only if sp_OACreate returned 0,
        ' selects the result, and destroys the object. @ObjResult is preset to -1, so a failed
        ' creation still returns one row, but that row contains no "#".
        sSQL = "DECLARE @Object int "
        sSQL &= "DECLARE @ErrResult int "
        sSQL &= "DECLARE @ObjResult varchar(500) "
        sSQL &= "DECLARE @ObjectD int  "
        sSQL &= "SET @ObjResult = -1 "
        sSQL &= "EXEC @ErrResult=sp_OACreate 'ZaldaNix.Server', @Object OUT "
        sSQL &= "IF @ErrResult = 0 "
        sSQL &= "   BEGIN "
        sSQL &= "      EXEC @ErrResult=sp_OAMethod  @Object, 'Acceso', @ObjResult OUT, "
        sSQL &= "@sVersion='{0}'  "
        sSQL &= ", @lOP_1={1} "
        sSQL &= ", @lOP_2={2} "
        sSQL &= "   END "
        sSQL &= "SELECT @ObjResult "
        sSQL &= "EXEC @ObjectD = sp_OADestroy @object "

        ' Fills {0} to {2}. strNombreAplicacion has already been passed through SQL.Quote by the
        ' constructor before it is placed between the single quotes.
        sSQL = String.Format(sSQL, strNombreAplicacion, lOP_1, lOP_2)
        Try
            dtDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            If dtDatos.Rows.Count > 0 AndAlso dtDatos.Rows(0).Item(0) IsNot System.DBNull.Value Then
                ' Both sides have the local decimal separator replaced by ".", so "5,39" from a
                ' comma culture and "5.39" compare as equal.
                If Replace(Strings.Split(CStr(dtDatos.Rows(0).Item(0)), "#")(0), Aplicacion.sSeparadorDecimales, ".") = Replace(Licencia.Encriptar(lOP_1, lOP_2), Aplicacion.sSeparadorDecimales, ".") Then

                    bRes = True
                Else 'error de acceso
                    ' Reads the second "#" field. An answer without "#", such as the preset -1,
                    ' throws here, and the exception text is what ends up in strMensajeError.
                    strMensajeError = Strings.Split(CStr(dtDatos.Rows(0).Item(0)), "#")(1)
                End If
            Else
                strMensajeError = "Error al crear el objeto"
            End If


        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Calls the COM object's Modulos method and maps positions of its "-"-separated answer onto
    ''' Aplicacion.Registro. The answer needs at least eight parts because index 7 is read; a
    ''' shorter one throws and the exception message is stored.
    ''' </summary>
    Public Function ObtenerModulos() As Boolean
        strMensajeError = ""
        Dim aModulos() As String
        Dim dtDatos As DataTable
        Dim bRes As Boolean = False
        Dim sSQL As String

        sSQL = "DECLARE @Object int "
        sSQL &= "DECLARE @ErrResult int "
        sSQL &= "DECLARE @ObjResult varchar(500) "
        sSQL &= "DECLARE @ObjectD int "
        ' The preset 99 contains no "-", so if the object cannot be created the split gives a
        ' single part and reading aModulos(7) fails.
        sSQL &= "SET @ObjResult = 99 "
        sSQL &= "EXEC @ErrResult=sp_OACreate 'ZaldaNix.Server', @Object OUT "
        sSQL &= "IF @ErrResult = 0 "
        sSQL &= "   BEGIN "
        sSQL &= "      EXEC @ErrResult=sp_OAMethod  @Object, 'Modulos', @ObjResult OUT "
        sSQL &= "   END "
        sSQL &= "SELECT @ObjResult "
        sSQL &= "EXEC @ObjectD = sp_OADestroy @Object "

        dtDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        Try

            If dtDatos.Rows.Count > 0 AndAlso dtDatos.Rows(0).Item(0) IsNot System.DBNull.Value Then
                aModulos = Strings.Split(CStr(dtDatos.Rows(0).Item(0)), "-")
                Aplicacion.Registro.ModuloPLS = True
                If Aplicacion.Registro.ModuloPLS AndAlso Parametros.General.Configuracion.blnDeshabilitarModuloPLS = True Then
                    Aplicacion.Registro.ModuloPLS = False
                End If
                Aplicacion.Registro.ModuloFidelizacionClientes = IIf(aModulos(7) = "0", False, True)
                Aplicacion.Registro.ModuloTerminalesPortatiles = IIf(aModulos(3) = "0", False, True)
                Aplicacion.Registro.ModuloCrm = IIf(aModulos(5) = "0", False, True)
                Aplicacion.Registro.ModuloTEF = True
                bRes = True
            Else
                strMensajeError = "Error al crear el objeto"

            End If

        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Calls the COM object's ObtenerDatosRegistro method and maps the nine "#"-separated fields
    ''' onto Aplicacion.Registro, then loads the modules. The result of ObtenerModulos is not
    ''' checked, so this returns True even when module loading fails.
    ''' </summary>
    Public Function CargarDatosDeRegistro() As Boolean
        strMensajeError = ""
        Dim strAux() As String
        Dim bRes As Boolean = False
        Dim dtDatos As DataTable
        Dim sSQL As String

        sSQL = "DECLARE @Object int "
        sSQL &= "DECLARE @ErrResult int "
        sSQL &= "DECLARE @ObjResult varchar(500) "
        sSQL &= "DECLARE @ObjectD int  "
        sSQL &= "SET @ObjResult = -1 "
        sSQL &= "EXEC @ErrResult=sp_OACreate 'ZaldaNix.Server', @Object OUT "
        sSQL &= "IF @ErrResult = 0 "
        sSQL &= "   BEGIN "
        sSQL &= "      EXEC @ErrResult=sp_OAMethod  @Object, 'ObtenerDatosRegistro', @ObjResult OUT "
        sSQL &= "   END "
        sSQL &= "SELECT @ObjResult "
        sSQL &= "EXEC @ObjectD = sp_OADestroy @object "

        dtDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        Try

            If dtDatos.Rows.Count > 0 AndAlso dtDatos.Rows(0).Item(0) IsNot System.DBNull.Value Then
                ' Field order: 0 company, 1 user, 2 product, 3 serial, 4 demo flag, 5
                ' registration, 6 version, 7 update date, 8 update version.
                ' CargarDatosDeRegistroRecursoCompartido builds a string in the same order.
                strAux = Strings.Split(CStr(dtDatos.Rows(0).Item(0)), "#")
                Aplicacion.Registro.NombreEmpresa = "" & strAux(0)
                Aplicacion.Registro.NombreUsuario = "" & strAux(1)
                Aplicacion.Registro.Producto = "" & strAux(2)
                Aplicacion.Registro.NumeroSerie = "" & strAux(3)
                ' Only the Spanish or English text for false counts as not demo; any other value,
                ' including an empty one, marks the demo version.
                Aplicacion.Registro.VersionDemo = IIf(strAux(4) = "Falso" Or strAux(4) = "False", False, True)
                Aplicacion.Registro.NumeroRegistro = "" & strAux(5)
                Aplicacion.Registro.Version = "" & strAux(6)
                Aplicacion.Registro.FechaActualizacion = "" & strAux(7)
                Aplicacion.Registro.VersionActualizacion = "" & strAux(8)
                ObtenerModulos()
                bRes = True
            Else
                strMensajeError = "Error al crear el objeto"

            End If

        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' True when Vge.lic exists in the update folder. Callers test it before Registro64Activado,
    ''' which returns True when the file is missing.
    ''' </summary>
    Private Function RecursoEstaComptartido() As Boolean
        Dim sRutaGarsadexLic As String = ComprobarVersiones.RutaVgeUpdate() & "Vge.lic"

        If File.Exists(sRutaGarsadexLic) Then
            Return True

        End If

        Return False
    End Function


    Private Function Registro64Activado() As Boolean
        Dim iCont As Integer = 0
        Dim bRes As Boolean
        Dim sLinea As String = ""


        Try
            bRes = True
            Dim sGarsadexLicFileName As String = ComprobarVersiones.RutaVgeUpdate() & "Vge.lic"

            If File.Exists(sGarsadexLicFileName) Then

                Dim oSF As StreamReader = New StreamReader(sGarsadexLicFileName, System.Text.Encoding.Default)
                ' If the file has fewer than seven lines, the loop ends without decoding and
                ' sLinea holds the last raw line, which is then tested against the marker.
                Do While oSF.Peek > -1
                    sLinea = oSF.ReadLine
                    iCont = iCont + 1
                    'Operacion
                    If iCont = 7 Then
                        'Version

                        sLinea = Rutinas.Encriptar(sLinea, False)


                        Exit Do
                    End If
                Loop
                oSF.Close()

                If Not Left(sLinea, "puntodecontrol".Length) = "puntodecontrol" Then bRes = False

            End If

        Catch ex As Exception
            bRes = False

        End Try
        Return bRes

    End Function

    ''' <summary>
    ''' Returns True when decoded line VALORSLIC of Vge.lic starts with C_DERECHOS, ignoring case. A
    ''' missing file leaves sDatosLic empty and gives False; a file shorter than eleven lines tests
    ''' the last raw line.
    ''' </summary>
    Private Function DerechosActualizacionASP() As Boolean
        Dim bRes As Boolean
        Dim iCont As Integer = 0
        Dim sDatosLic As String = ""

        Try
            bRes = False

            If File.Exists(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic") Then
                Dim oSF As StreamReader = New StreamReader(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", System.Text.Encoding.Default)
                Do While oSF.Peek > -1
                    sDatosLic = oSF.ReadLine
                    iCont = iCont + 1
                    'Operacion
                    If iCont = VALORSLIC Then
                        'Version 
                        sDatosLic = Rutinas.Encriptar(sDatosLic, False)
                        Exit Do
                    End If
                Loop

                oSF.Close()
            End If

            ' The length guard keeps Left from comparing a shorter string that merely equals the
            ' start of the prefix.
            If Len(sDatosLic) >= C_DERECHOS.Length Then
                If Left(sDatosLic, C_DERECHOS.Length).ToUpper = C_DERECHOS.ToUpper Then
                    bRes = True
                End If
            End If


        Catch ex As Exception
            bRes = False
        End Try

        Return bRes 'devolver el valor


    End Function

    Private Function NombreServer() As String
        Return ConnectionParams.Server

    End Function


    ''' <summary>
    ''' Opens a separate connection to the named database with the shared server credentials and
    ''' reads two columns of its Empresa table. It returns True only when at least one row comes
    ''' back; UsuariosConcurrentes uses this to count only databases that contain this program's
    ''' company table.
    ''' </summary>
    Private Function ObtenerDatosEmpresa(ByVal sBaseDeDades As String) As Boolean

        Dim sConn As String
        Dim cCn As SqlClient.SqlConnection
        Dim cCm As SqlClient.SqlCommand
        Dim sSQL As String
        Dim oAdapter As SqlClient.SqlDataAdapter
        Dim oDataSet As DataSet
        Dim bRes As Boolean

        sConn = "Initial Catalog= " & sBaseDeDades & _
                ";Data Source=" & ConnectionParams.Server & _
                ";User Id=" & ConnectionParams.User & _
                ";Pwd=" & ConnectionParams.Pwd & " ;Connect Timeout=120"
        cCn = New SqlClient.SqlConnection(sConn)

        bRes = False
        Try

            ' Any "]" in the database name is doubled so that the name stays a single bracketed
            ' identifier.
            sSQL = "SELECT ActivarJerarquiaFamiliaSubfamilia, ActivarJerarquiaFabricanteMarca" & _
                   " FROM [" & Replace(sBaseDeDades, "]", "]]") & "].Empresa "
            cCn.Open()

            cCm = New SqlClient.SqlCommand(sSQL, cCn)
            cCm.CommandTimeout = 360
            oAdapter = New SqlClient.SqlDataAdapter(cCm)

            oDataSet = New DataSet
            oAdapter.Fill(oDataSet)

            ' Any exception, such as a database without Empresa or without these columns, is
            ' swallowed and leaves bRes False, so that database is not counted.
            If Not oDataSet.Tables(0) Is Nothing AndAlso oDataSet.Tables(0).Rows.Count > 0 Then
                bRes = True
            End If

            cCn.Close()


        Catch ex As Exception
        End Try

        Return bRes

    End Function

    ''' <summary>
    ''' Returns the higher of two "major.minor" versions, taking the text of the winning input. Both
    ''' are compared as zero-padded "000.000" strings, so "1.9" gives 001.009 and "1.10" gives
    ''' 001.010, and "1.10" wins. On a tie the update version is returned, and any part after the
    ''' second dot is ignored.
    ''' </summary>
    Private Function IgualarVersion(ByVal sVersionActualizacion As String, ByVal sVersion As String) As String
        'Comprobar que la versión tenga el formato correcto "1.0"; si no lo tiene query socorre
        Dim iVersMenor, iVersMayor, iVersActMenor, iVersActMayor As Long
        Dim strVersio, strVersio_Act As String
        Dim aVersio() As String
        Dim aVersio_Act() As String

        Try

            IgualarVersion = "1.1"

            ' A version with no dot is treated as 1.1, so IgualarVersion("", "") returns "1.1".
            If InStr(1, sVersionActualizacion, ".") > 0 Then
                aVersio_Act = Split(sVersionActualizacion, ".")
            Else
                ReDim aVersio_Act(1)
                aVersio_Act(0) = 1
                aVersio_Act(1) = 1
            End If

            If InStr(1, sVersion, ".") > 0 Then
                aVersio = Split(sVersion, ".")
            Else
                ReDim aVersio(1)
                aVersio(0) = 1
                aVersio(1) = 1
            End If


            iVersMayor = CLng(aVersio(0))
            iVersMenor = CLng(aVersio(1))
            ' Zero padding to three digits makes string order match numeric order for parts up to
            ' 999. CLng throws on a non-numeric part, and the Catch then returns "1.1".
            strVersio = iVersMayor.ToString("000") & "." & iVersMenor.ToString("000")

            iVersActMayor = CLng(aVersio_Act(0))
            iVersActMenor = CLng(aVersio_Act(1))
            strVersio_Act = iVersActMayor.ToString("000") & "." & iVersActMenor.ToString("000")

            If strVersio > strVersio_Act Then
                'La versión para la actualización gandará
                IgualarVersion = aVersio(0) & "." & aVersio(1)
            Else
                IgualarVersion = aVersio_Act(0) & "." & aVersio_Act(1)
            End If

        Catch
            IgualarVersion = "1.1"
        End Try

    End Function

    ''' <summary>
    ''' Works the same way as Encriptar, but returns 0 when bAcces is False. A denied result
    ''' therefore never matches Encriptar in ControlVersionRecursoCompartido, which sends it down
    ''' the error branch.
    ''' </summary>
    Private Function EncriptarAcces(ByVal lOp1 As Long, ByVal lOp2 As Long, ByVal bAcces As Boolean) As String
        Dim dbRetorno As Double
        Dim dbValorMascara As Double = 77582924
        Dim strOp1 As String = lOp1
        Dim strOp2 As String = lOp2


        dbRetorno = dbValorMascara
        Do While strOp1.Length < CStr(dbRetorno).Length + 1
            strOp1 = strOp1 & "0"
        Loop
        Do While strOp2.Length < CStr(dbRetorno).Length + 1
            strOp2 = strOp2 & "0"
        Loop

        dbRetorno = ((CDbl(strOp1) + CDbl(strOp2)) / dbValorMascara).ToString("##.###")

        If bAcces Then EncriptarAcces = dbRetorno Else EncriptarAcces = 0
    End Function

    ''' <summary>
    ''' Counts distinct client addresses running the point-of-sale program per database, excluding
    ''' master, and keeps only databases where ObtenerDatosEmpresa succeeds. One is then subtracted
    ''' from any positive total. An exception returns -2 and puts Err.Description into sError.
    ''' </summary>
    Private Function UsuariosConcurrentes(Optional ByVal bTpvNet As Boolean = False, Optional ByRef sError As String = "") As Long
        'Retorna el número de usuarios conectados
        'Si el valor de retorno es negativo, indica que se ha producido un error

        Dim cDt As DataTable
        Dim i As Integer
        Dim j As Long
        Dim bInsert As Boolean
        Dim ssql As String
        Dim lRes As Long

        Try

            ' Grouping by program, network address and database means one row per client machine
            ' per database, however many connections that machine has open.
            ssql = "SELECT master.dbo.sysprocesses.program_name AS Aplicacion, master.dbo.sysprocesses.net_address AS Usuario, master.dbo.sysdatabases.name AS BaseDeDatos "
            ssql &= " FROM master.dbo.sysprocesses INNER JOIN  master.dbo.sysdatabases ON master.dbo.sysprocesses.dbid = master.dbo.sysdatabases.dbid "
            ssql &= " WHERE (master.dbo.sysprocesses.program_name = 'TelviZa Tpv NET') "
            ssql &= " GROUP BY master.dbo.sysprocesses.program_name, master.dbo.sysprocesses.net_address, master.dbo.sysdatabases.name "

            'Caso especial usuarios conectados
            bInsert = False
            j = 0
            cDt = VGSQL.ExecuteSQL2DT(ssql, False, True)

            If Not cDt Is Nothing Then
                For i = 0 To cDt.Rows.Count - 1
                    bInsert = False
                    ' The WHERE clause already filters by program name; this check also trims and
                    ' uppercases both sides before comparing them with NOM_APLICACIO_TPV.
                    If Trim(cDt.Rows(i).Item("Aplicacion").ToString.ToUpper) = NOM_APLICACIO_TPV.ToUpper AndAlso _
                    Trim(cDt.Rows(i).Item("BaseDeDatos").ToString.ToUpper) <> "MASTER" Then
                        bInsert = ObtenerDatosEmpresa(Trim(cDt.Rows(i).Item("BaseDeDatos")))
                    End If

                    If bInsert Then
                        j = j + 1
                    End If

                Next i
            End If
            ' For example, three qualifying rows give 2, and zero rows stay 0, so the result is
            ' never negative on success.
            If j > 0 Then j = j - 1
            lRes = j
        Catch ex As Exception
            lRes = -2
            sError = Err.Description
        End Try

        Return lRes
    End Function

    ''' <summary>
    ''' Writes lValor in binary with the least significant bit first, pads it on the right with
    ''' zeros to nine digits, and formats it with dashes. For 5 this gives "101", then "101000000",
    ''' then "1-0-1-0-0-0-0-0-0", so position i holds bit i.
    ''' </summary>
    Private Function ObtenerModulosCadena(ByVal lValor As Long) As String
        Dim bRes As Boolean
        Dim strModulos As String

        strModulos = ""
        bRes = True
        Try
            While bRes = True ' Bucle Infinito
                strModulos = strModulos & (lValor Mod 2) ' Calcula el residuo
                lValor = lValor \ 2 ' Calcula el cociente
                If lValor = 0 Then
                    bRes = False
                End If
            End While
            ' Values from 512 upwards need more than nine digits, which makes the pad count
            ' negative; the exception then returns "". For 4, the text "001000000" becomes the
            ' number 1000000, and the nine-digit format restores "0-0-1-0-0-0-0-0-0".
            strModulos = strModulos & New String("0"c, 9 - strModulos.Length)
            ObtenerModulosCadena = CLng(strModulos).ToString("0-0-0-0-0-0-0-0-0") 'Obtener serie licencia
        Catch ex As Exception
            ObtenerModulosCadena = ""
        End Try

    End Function

    ''' <summary>
    ''' Works out the update-contract state from tRegistro's key, dates and versions. With no key,
    ''' or a requested version of "1.0", the contract counts as fine. Without update rights the
    ''' answer depends on a 90-day grace period, the version and a 9-day notice cycle; with rights
    ''' it depends on whether the update date is older than 395 days. A non-empty sVersion also lets
    ''' it move UltimAvis.
    ''' </summary>
    Private Function ValidarActualizacion(Optional ByVal sVersion As String = "") As EstatActualitzacio
        Dim sVersionNumeroActual As String


        Try
            ' A version without a dot, such as "3", becomes "3.0" so that it compares in the same
            ' form as the stored "major.minor".
            If sVersion <> "" AndAlso InStr(1, sVersion, ".") = 0 Then
                'Para versiones que no llevan .
                sVersion = sVersion + ".0"
            End If

            ValidarActualizacion = EstatActualitzacio.NoTeContracte

            ' Restores "/" in the three dates, using the separator characters set by
            ' InicializarRegistro.
            tRegistro.DataActualitzacio = Replace(tRegistro.DataActualitzacio, C_DataActualitzacio, "/")
            tRegistro.DataRegistre = Replace(tRegistro.DataRegistre, C_DataRegistre, "/")
            tRegistro.UltimAvis = Replace(tRegistro.UltimAvis, C_UltimAvis, "/")


            'Licencia antigua
            If tRegistro.VersioActualitzacio = "" OrElse tRegistro.VersioActualitzacio = "0010" OrElse tRegistro.VersioActualitzacio = "10" Then
                tRegistro.VersioActualitzacio = "1.0"
            End If
            If tRegistro.UltimAvis = "" Then tRegistro.UltimAvis = tRegistro.DataRegistre

            ' With no argument, the version checked is the stored update version, or the
            ' executable's file major.minor when that is empty. With an argument, the version
            ' checked is the one the caller passes.
            If sVersion = "" Then
                'La versión actual devuelta por el ensamblado
                If tRegistro.VersioActualitzacio <> "" Then
                    sVersionNumeroActual = tRegistro.VersioActualitzacio
                Else 'si está vacio poner versión del ensamblado
                    sVersionNumeroActual = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart.ToString & "." & _
                                        System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart.ToString
                End If
            Else 'Se ha pasado una versión distinta para comprobar el contrato. Relativa a la base de datos que se está arrancando
                sVersionNumeroActual = sVersion
            End If

            ' An empty key means the product was never activated, and ValidarRegistro deals with
            ' that case, so no contract check is made here.
            If tRegistro.Clau = "" Then 'si no hay clave no hay contrato
                Return EstatActualitzacio.ContracteOk 'continua sin contrato
            ElseIf sVersion = "1.0" Then 'Version distinta al Telviza
                Return EstatActualitzacio.ContracteOk 'para notas versión distinta del ensamblado del fichero de installació
            Else
                'nueva versión, comprobamos si el fichero de seguridad widows tiene derechos de actualizacion ASP

                'Caso especial para actualizaciones anteriores
                If tRegistro.VersioActualitzacio = "1.0" Then tRegistro.VersioActualitzacio = "1.1"

                ' Without the update-rights prefix, a registration that is 90 days old or less
                ' returns NoTeContracte with no notice.
                If Not DerechosActualizacionASP() Then

                    If DateDiff("d", Format(CDate(tRegistro.DataRegistre), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) <= 90 Then
                        Exit Function
                    End If

                    ' The versions are compared as strings. A newer running version gives
                    ' VersioIncorrecte and, when sVersion is given and UltimAvis is empty, sets
                    ' the notice date one month ahead.
                    If sVersionNumeroActual > tRegistro.VersioActualitzacio Then ' versión a arrancar superior a la versión a actualizar
                        If tRegistro.UltimAvis = "" AndAlso sVersion <> "" Then
                            tRegistro.UltimAvis = Format(DateAdd("M", 1, Now), "dd/MM/yyyy")
                        End If

                        Return EstatActualitzacio.VersioIncorrecte 'Version incorrecta
                    Else
                        'Avisar cada 9 días que no tiene actualizaciones
                        If tRegistro.UltimAvis = "" AndAlso sVersion <> "" Then
                            tRegistro.UltimAvis = tRegistro.DataRegistre
                        End If

                        ' More than 9 days since the last notice returns the variant that asks for
                        ' a notice and, when sVersion is given, moves UltimAvis to today, so the
                        ' notice appears roughly every ten days.
                        If DateDiff("d", Format(CDate(tRegistro.UltimAvis), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) > 9 Then
                            If sVersion <> "" Then
                                tRegistro.UltimAvis = Format(Now, "dd/MM/yyyy")
                            End If

                            Return EstatActualitzacio.NoTeContractePresentarAvis 'Sin derecho de actualizaciones
                        Else
                            Return EstatActualitzacio.NoTeContracte 'Sin derecho de actualizaiones
                        End If
                    End If

                Else 'Tiene actualización
                    ' With rights, an update date more than 395 days (365 + 30) in the past clears
                    ' Actualitzacio and returns VersioIncorrecte.
                    If DateDiff("d", Format(CDate(tRegistro.DataActualitzacio), "dd/MM/yyyy"), Format(Now, "dd/MM/yyyy")) > 365 + 30 Then
                        'Actualizacion con mas de 1 año
                        tRegistro.Actualitzacio = ""

                        If sVersion <> "" Then
                            ' Places the notice date 13 months after the update date.
                            ' ControlVersionRecursoCompartido later uses this date to decide how
                            ' long access is still allowed.
                            tRegistro.UltimAvis = Format(DateAdd("M", 13, tRegistro.DataActualitzacio), "dd/MM/yyyy")
                        End If

                        Return EstatActualitzacio.VersioIncorrecte
                    Else 'Tiene actualizacion y lleva menos de 365 +30 días como tal
                        ' A running version newer than the stored one is accepted and stored, so
                        ' later comparisons use it as the baseline.
                        If sVersionNumeroActual > tRegistro.VersioActualitzacio Then
                            tRegistro.VersioActualitzacio = sVersionNumeroActual 'versión sedamblado superior al que existia en el registro
                        End If

                        Return EstatActualitzacio.ContracteOk
                    End If
                End If
            End If
        Catch ex As Exception
            Return EstatActualitzacio.NoTeContracte
        End Try
    End Function

    Private Function ObtenerClaveYRegistro64(ByRef sRegistro As String, ByRef sClave As String, ByRef sFechaRegistro As String) As Boolean
        Dim iCont As Integer = 0
        Dim bRes As Boolean
        Dim sLinea As String = ""
        Dim sSeparador As String
        Dim aDatos() As String

        Try
            bRes = True
            sRegistro = ""
            sClave = ""
            sFechaRegistro = ""
            sSeparador = "licenciavg"

            Dim sGarsadexLicFileName As String = ComprobarVersiones.RutaVgeUpdate() & "Vge.lic"

            If File.Exists(sGarsadexLicFileName) Then

                Dim oSF As StreamReader = New StreamReader(sGarsadexLicFileName, System.Text.Encoding.Default)
                Do While oSF.Peek > -1
                    sLinea = oSF.ReadLine
                    iCont = iCont + 1
                    'Operacion
                    If iCont = 7 Then
                        'Version

                        sLinea = Rutinas.Encriptar(sLinea, False)


                        Exit Do
                    End If
                Loop
                oSF.Close()

                If Left(sLinea, "puntodecontrol".Length) = "puntodecontrol" Then
                    bRes = True
                    'Cortar cadena para obtener Registre Clau serialització
                    aDatos = Strings.Split(sLinea, sSeparador)
                    ' At least six parts (upper bound 5) are required. With fewer, the outputs
                    ' stay empty, yet the function still returns True.
                    If UBound(aDatos) >= 5 Then
                        sRegistro = CStr(aDatos(2))
                        sClave = CStr(aDatos(3))
                        sFechaRegistro = CStr(aDatos(4))
                    End If
                Else
                    bRes = False
                End If

            End If
        Catch ex As Exception
            sRegistro = "" 'corresponde al registro
            sClave = "" 'corresponde a la clave a validar
            sFechaRegistro = ""

            Return False
        End Try

        Return bRes
    End Function

    Private Function ValidarRegistro() As EstatSerialitzacio
        Dim iCont As Integer
        Dim strLinea As String = ""
        Dim sRegistreEncriptat As String = ""
        Dim sClauEncriptada As String = ""
        Dim sDataRegistre As String = ""
        Dim aDatosRegistre() As String

        Try
            ValidarRegistro = Licencia.EstatSerialitzacio.RegistreOk

            ' tRegistro.VersioDemo must already be set, which is why InicializarRegistro runs
            ' LeerVersion before this method.
            If tRegistro.VersioDemo Then
                Return EstatSerialitzacio.VersioDemo
            End If

            'Obtener Clave Y Registro
            ObtenerClaveYRegistro64(sRegistreEncriptat, sClauEncriptada, sDataRegistre)

            If Not tRegistro.NumRegistre = sRegistreEncriptat Then
                Return EstatSerialitzacio.ErrorRegistre
            End If

            'licencia de demo
            If tRegistro.Clau = "" Then
                iCont = 0
                If tRegistro.DataRegistre <> "" Then

                    ' For example, a DataRegistre 31 days old gives 30 − 31 = −1, which is
                    ' Caducat; 29 days gives 1, which is SerialitzatNoActivat.
                    tRegistro.QuedanDias = Licencia.MAXDIAS - DateDiff("d", tRegistro.DataRegistre, Format(Now, "dd/MM/yy"))

                    If tRegistro.QuedanDias <= 0 Then
                        Return EstatSerialitzacio.Caducat
                    Else
                        Return EstatSerialitzacio.SerialitzatNoActivat
                    End If
                Else
                    If File.Exists(Environment.SystemDirectory & "\eKernel32.dll") Then
                        Dim oSF As StreamReader = New StreamReader(Environment.SystemDirectory & "\eKernel32.dll", System.Text.Encoding.Default)
                        Do While oSF.Peek > -1
                            strLinea = oSF.ReadLine
                            iCont = iCont + 1
                            If iCont = 4 Then 'Fecha de registro
                                strLinea = Rutinas.Encriptar(strLinea, False)
                                Exit Do
                            End If
                        Loop
                        oSF.Close()
                    End If
                    If strLinea.Length <> 0 Then
                        aDatosRegistre = Split(strLinea, "@") 'Fecha de registro
                        tRegistro.QuedanDias = 30 - DateDiff("d", Left$(aDatosRegistre(1), 2) & "/" & Mid$(aDatosRegistre(1), 3, 2) & "/" & Right$(aDatosRegistre(1), 2), Format(Now, "dd/MM/yy"))
                        If tRegistro.QuedanDias <= 0 Then
                            Return Licencia.EstatSerialitzacio.Caducat
                        Else
                            Return Licencia.EstatSerialitzacio.SerialitzatNoActivat
                        End If
                    Else
                        ' Neither a registration date nor that file line is found, so the trial
                        ' counts as expired.
                        Return EstatSerialitzacio.Caducat
                    End If
                End If

            Else
                If Not tRegistro.Clau = sClauEncriptada Then
                    Return EstatSerialitzacio.ClauIncorrecte
                End If
            End If

        Catch ex As Exception
            Return EstatSerialitzacio.ErrorRegistre

        End Try

    End Function


    Private Sub LeerVersion()

        Try

            If File.Exists(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic") Then
                Dim iCont As Integer = 0
                Dim sVersioEncriptada As String = ""
                Dim sLinea As String = ""
                Dim aVersio As String()

                Dim sr As StreamReader
                sr = New StreamReader(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", System.Text.Encoding.Default)

                Do While sr.Peek > -1
                    sLinea = sr.ReadLine
                    iCont = iCont + 1
                    'Version numerica
                    If iCont = 6 Then
                        sVersioEncriptada = Rutinas.Encriptar(sLinea, False)
                        Exit Do
                    End If
                Loop
                sr.Close()

                aVersio = Split(sVersioEncriptada, "licweb")

                ' The String fields are converted implicitly to Boolean or Integer, so they must
                ' be text such as "0", "1", "True" or a number. Field 2 is not read here; the WS
                ' fallback reads it as the update-rights flag.
                bAplicacionBloqueada = aVersio(1)
                tRegistro.ModulTallasColors = aVersio(3)
                tRegistro.ModulTesoreria = aVersio(4)
                tRegistro.ModulFranquicias = aVersio(5)
                tRegistro.ModulTerminalsPortatils = aVersio(6)
                tRegistro.ModulPromocions = aVersio(7)
                tRegistro.ModulQuotasContractes = aVersio(8)
                tRegistro.ModulPLS = aVersio(9)
                tRegistro.ModulFidelitzacioClients = aVersio(10)
                tRegistro.ModulGeneradorInformes = aVersio(Licencia.VALORSLIC)
                ' PS is always off and TEF always on in this path, whatever the file says.
                tRegistro.ModulPS = False 'Pendiente de que Sunmi nos faciliten VersionPS
                tRegistro.ModulTEF = True
                tRegistro.Tiendas = aVersio(14)
                tRegistro.Usuarios = aVersio(15)
                tRegistro.Producto = aVersio(17)
                tRegistro.VersioDemo = aVersio(18)
            End If

        Catch ex As Exception
            Dim strError As String = Aplicacion.CadenaTraducida("Licencia", "msg_ErrorRegistro", False)
        End Try

    End Sub

    Public Function InicializarRegistro() As Boolean
        Dim strLinea As String = ""
        Dim strDesencriptado As String = ""
        Dim iCont As Integer = 0
        Dim aDatosRegis() As String

        Try


            ' These separator characters must be set before the dates are read and before
            ' ValidarActualizacion runs, because both replace them with "/".
            C_DataRegistre = "&"
            C_DataActualitzacio = "$"
            C_UltimAvis = "}"

            If File.Exists(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic") Then
                Dim oSF As StreamReader = New StreamReader(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", System.Text.Encoding.Default)
                Do While oSF.Peek > -1
                    strLinea = oSF.ReadLine
                    iCont = iCont + 1
                    'Obtenemos el Dato number serie (Contrato y validacion Serie Nº + 86543) 
                    If iCont = Licencia.VALORSLIC Then 'Nombre de empresa
                        strDesencriptado = Rutinas.Encriptar(strLinea, False)
                    End If

                    If iCont = 12 Then 'Fecha de registro
                        strLinea = Rutinas.Encriptar(strLinea, False)
                        Exit Do
                    End If
                Loop
                oSF.Close()
            End If
            If strLinea.Length > 0 Then
                aDatosRegis = Split(strLinea, "@")
                ' Fewer than 12 fields (upper bound below 11) marks the registration as
                ' incomplete, and none of the other fields are refreshed.
                If UBound(aDatosRegis) < Licencia.VALORSLIC Then
                    'Caso anterior al 18/05/2010; modificacion visualpos NET
                    tRegistro.Estat = Licencia.EstatSerialitzacio.FaltanDadesEnRegistre
                Else
                    ' Fields 0 to 4 are company, user, serial, registration and key; the last
                    ' three are cut to 15 characters. Field 5 is skipped, fields 6 to 8 are dates,
                    ' and fields 9 and 10 are versions.
                    tRegistro.NomEmpresa = aDatosRegis(0)
                    tRegistro.NomUsuari = aDatosRegis(1)
                    'validar nº serie
                    tRegistro.NumSerie = Left$(aDatosRegis(2), 15)
                    tRegistro.NumRegistre = Left$(aDatosRegis(3), 15)
                    tRegistro.Clau = Left$(aDatosRegis(4), 15)
                    tRegistro.Actualitzacio = ""

                    tRegistro.DataRegistre = Replace(aDatosRegis(6), C_DataRegistre, "/")
                    tRegistro.DataActualitzacio = Replace(aDatosRegis(7), C_DataActualitzacio, "/")
                    tRegistro.UltimAvis = Replace(aDatosRegis(8), C_UltimAvis, "/")

                    ' With the rights prefix present, the update and last-notice dates are both
                    ' moved two years ahead, which keeps ValidarActualizacion's date checks from
                    ' expiring.
                    If Left$(strDesencriptado, Licencia.VALORSLIC) = Licencia.C_DERECHOS Then
                        tRegistro.DataActualitzacio = Format(DateAdd("yyyy", 2, Now), "dd/MM/yyyy")
                        tRegistro.UltimAvis = Format(DateAdd("yyyy", 2, Now), "dd/MM/yyyy")
                        bDerechosActivos = True
                    Else
                        bDerechosActivos = False
                    End If


                    ' Both fields receive the same higher version of fields 9 and 10.
                    tRegistro.VersioActualitzacio = IgualarVersion(aDatosRegis(9), aDatosRegis(10))
                    tRegistro.Versio = IgualarVersion(aDatosRegis(9), aDatosRegis(10))

                    ' Field 11 is stored only when the line has at least 13 fields (upper bound
                    ' 12).
                    If UBound(aDatosRegis) >= 12 Then
                        sDataSerialitzacio = Replace(aDatosRegis(11), C_UltimAvis, "/")
                    Else
                        sDataSerialitzacio = ""
                    End If

                    ' The order matters. LeerVersion sets VersioDemo, which ValidarRegistro reads,
                    ' and the dates fixed above feed ValidarActualizacion.
                    LeerVersion()

                    tRegistro.Estat = ValidarRegistro()
                    tRegistro.EstatActualitzacio = ValidarActualizacion()
                End If
            Else
                tRegistro.Estat = Licencia.EstatSerialitzacio.FicheroLicNoExiste
            End If
            Return True

        Catch ex As Exception
            Return False

        End Try


    End Function


    ''' <summary>
    ''' Runs the same time-based handshake as ControlVersion, but answers it locally from Vge.lic.
    ''' It loads the registration, turns Estat, the blocked flag, EstatActualitzacio and the
    ''' concurrent-user count into one Permiso/Mens/Icono/Titulo row, encodes that row as the COM
    ''' answer would be, and checks it. When access is allowed it shows any pending message. It
    ''' falls back to ControlVersion when the file or its marker is missing.
    ''' </summary>
    Public Function ControlVersionRecursoCompartido() As Boolean
        Dim bRes As Boolean
        Dim bTpvNet As Boolean
        Dim drNew As DataRow
        Dim dFechaHoraActual As DateTime
        Dim dFechaAcceso As DateTime
        Dim dtPermisos As New DataTable
        Dim lOP_1 As Long
        Dim lOP_2 As Long
        Dim lValor As Long
        Dim sCadena As String = ""

        Try

            If Not RecursoEstaComptartido() OrElse Not Registro64Activado() Then
                Return ControlVersion()
            End If

            strMensajeError = ""
            bRes = False


            dFechaHoraActual = Now
            dFechaAcceso = dFechaHoraActual.AddDays(236)


            ' Computed from the clock in the same way as ControlVersion, so both paths produce and
            ' check the same kind of value.
            lOP_1 = dFechaHoraActual.Day + dFechaHoraActual.Month + dFechaHoraActual.Year + _
                    dFechaHoraActual.Hour + dFechaHoraActual.Minute


            lOP_2 = dFechaAcceso.Day + dFechaAcceso.Month + dFechaAcceso.Year + _
                    dFechaAcceso.Hour + dFechaAcceso.Minute

            'Preparar recordset
            dtPermisos.Columns.Add("Permiso", GetType(Boolean))
            ' A single-row table stands in for the COM answer: Permiso is the decision, Mens the
            ' text shown, Icono a MsgBoxStyle value, and Titulo the dialog title.
            dtPermisos.Columns.Add("Mens", GetType(String))
            dtPermisos.Columns.Add("Icono", GetType(Integer))
            dtPermisos.Columns.Add("Titulo", GetType(String))

            ' Selects the store limit (Tiendas) instead of the user limit (Usuarios) when the
            ' stored program name starts with the point-of-sale name.
            bTpvNet = (Left(strNombreAplicacion, NOM_APLICACIO_TPV.Length) = NOM_APLICACIO_TPV)
            drNew = dtPermisos.NewRow


            ' The registration must be reloaded before reading tRegistro. The Boolean result is
            ' ignored, so an exception inside leaves the previous values in place.
            InicializarRegistro()

            'Leer fichero de licencias

            drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False)
            drNew("Icono") = 0
            drNew("Mens") = ""

            'estado de la serialización
            Dim sMsg As String
            ' Key, registration and incomplete-data errors all show the same message. Only
            ' ErrorRegistre can still be allowed, through the grace-day check.
            If tRegistro.Estat = EstatSerialitzacio.ClauIncorrecte OrElse _
               tRegistro.Estat = EstatSerialitzacio.ErrorRegistre OrElse _
               tRegistro.Estat = EstatSerialitzacio.FaltanDadesEnRegistre Then
                If tRegistro.Estat = EstatSerialitzacio.ErrorRegistre Then
                    ' With False, the grace check starts or enforces a deadline stored in the
                    ' Empresa table, as described in ComprobarDiasCarenciaLicenciaTra.
                    drNew("Permiso") = ComprobarDiasCarenciaLicenciaTra(False)
                Else
                    drNew("Permiso") = False
                End If
                sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ClaveIncorrecta", False)

                drNew("Mens") = sMsg
                drNew("Icono") = MsgBoxStyle.Critical

            ElseIf tRegistro.Estat = EstatSerialitzacio.Caducat Then
                drNew("Permiso") = False
                drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_UsoCaducado", False)
                drNew("Icono") = MsgBoxStyle.Critical
                drNew("Titulo") = "Registro de producto"

            ElseIf tRegistro.Estat = EstatSerialitzacio.SerialitzatNoActivat Then
                ' A trial that has not been activated is allowed, and the days left are put into
                ' the message's {0} placeholder.
                drNew("Permiso") = True
                sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_NoActivado", False)
                sMsg = String.Format(sMsg, tRegistro.QuedanDias)

                drNew("Mens") = sMsg
                drNew("Icono") = MsgBoxStyle.Exclamation

            ElseIf tRegistro.Estat = EstatSerialitzacio.VersioDemo Then

                drNew("Permiso") = True
                drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_VersionDemo", False)
                drNew("Icono") = MsgBoxStyle.Information
            ElseIf tRegistro.Estat = EstatSerialitzacio.FicheroLicNoExiste Then
                drNew("Permiso") = False
                drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_NoLic", False)
                drNew("Icono") = MsgBoxStyle.Critical
                drNew("Titulo") = "Registro de producto"
            ElseIf tRegistro.Estat = EstatSerialitzacio.RegistreOk Then

                drNew("Permiso") = True
                ' A valid registration resets the grace markers, so a later registration error
                ' starts a new grace period.
                ComprobarDiasCarenciaLicenciaTra(True)

            Else
                drNew("Permiso") = False
                sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ClaveIncorrecta", False)
                drNew("Mens") = sMsg
                drNew("Icono") = MsgBoxStyle.Critical
            End If

            ' The blocked flag overrides every allowed state, including demo and trial.
            If CBool(drNew("Permiso")) AndAlso bAplicacionBloqueada = True Then
                drNew("Permiso") = False
                sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ContratoNoVigente", False)

                drNew("Mens") = sMsg
                drNew("Icono") = MsgBoxStyle.Critical
            End If


            If CBool(drNew("Permiso")) Then 'ver actualizaciones

                ' Serials starting with 7 skip the update-contract notices entirely and are marked
                ' ContracteOk. A non-numeric first character makes CDbl throw, and the outer Catch
                ' then returns False.
                If CDbl(Left(tRegistro.NumSerie, 1)) <> 7 Then
                    If tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.NoTeContractePresentarAvis Then
                        'Permitir acceso, aviso de regularización
                        drNew("Permiso") = True
                        drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_Actualizaciones", False)
                        drNew("Icono") = MsgBoxStyle.Information : drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "DerechosAct", False)

                    ElseIf tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.ContracteCaducatPresentarAvis Then
                        'Permitir acceso, aviso de caducidad del contrato.
                        'Pasado 1 año desde la renovacion por ley tiene una validez de 1 año 
                        sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ContratoCaducado", False)
                        sMsg = String.Format(sMsg, DateAdd("yyyy", 1, tRegistro.DataActualitzacio))
                        drNew("Permiso") = True
                        drNew("Mens") = sMsg
                        drNew("Icono") = MsgBoxStyle.Information : drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "DerechosAct", False)

                    ElseIf tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.VersioIncorrecte Then
                        'VERSION DEL FICHERO DE INSTALACION INCONSISTENTE.
                        'Si La fecha del ultimo aviso HA caducado entonces, mensaje controlado y llamar al servidor
                        'Si no es correcto llamar si kay una modificación no controlada
                        If Format(Now, "dd/MM/yyyy") < Format(tRegistro.UltimAvis, "dd/MM/yyyy") Then
                            drNew("Permiso") = True
                            drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_VersionIncorrecta", False)
                            drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "DerechosAct", False)

                        Else
                            'comprueba que no se haya excedido el tiempo de aviso, y presenta el aviso.
                            lValor = DateDiff("d", Format(Now, "dd/MM/yyyy"), Format(tRegistro.UltimAvis, "dd/MM/yyyy"))
                            If lValor > 0 Then
                                sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_VersionIncorrecta1", False)

                                sMsg = String.Format(sMsg, lValor)
                                drNew("Permiso") = True
                                drNew("Mens") = sMsg
                                drNew("Icono") = MsgBoxStyle.Information : drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "DerechosAct", False)
                            Else
                                drNew("Permiso") = False
                                drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_VersionIncorrecta", False)
                                drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = Aplicacion.CadenaTraducida("Licencia", "DerechosAct", False)
                            End If
                        End If
                    End If
                Else
                    tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.ContracteOk
                End If
            End If

            ' The concurrent-user limit is checked only if access is still allowed. A count of −2
            ' denies access and shows sError.
            If CBool(drNew("Permiso")) Then


                Dim sError As String = ""
                Dim lNumUsuarios As Long = UsuariosConcurrentes(bTpvNet, sError)

                If lNumUsuarios = -1 Then
                    'Error de conexion al server
                    sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ConexionServer", False)
                    sMsg = String.Format(sMsg, NombreServer(), ComprobarVersiones.RutaVgeUpdate)
                    drNew("Permiso") = False
                    drNew("Mens") = sMsg
                    drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = "Usuarios concurrentes"

                ElseIf lNumUsuarios = -2 Then
                    'Error al tratar servidor
                    sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ErrorUsuarios", False)
                    sMsg = String.Format(sMsg, sError, NombreServer())
                    drNew("Permiso") = False
                    drNew("Mens") = sMsg
                    drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = "Usuarios concurrentes"

                ElseIf bTpvNet Then

                    ' Strict less-than: with Tiendas = 3, a count of 2 is allowed and a count of 3
                    ' is denied.
                    If lNumUsuarios < tRegistro.Tiendas Then
                        drNew("Permiso") = True
                    Else

                        drNew("Permiso") = False
                        drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_UsuariosConcu", False)
                        drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = "Usuarios concurrentes"
                    End If
                Else
                    If lNumUsuarios < tRegistro.Usuarios Then
                        drNew("Permiso") = True
                    Else
                        'no dejamos pasar
                        drNew("Permiso") = False
                        drNew("Mens") = Aplicacion.CadenaTraducida("Licencia", "msg_UsuariosConcu", False)
                        drNew("Icono") = MsgBoxStyle.Critical : drNew("Titulo") = "Usuarios concurrentes"
                    End If
                End If
            End If
            dtPermisos.Rows.Add(drNew)

            ' Builds the same "value#message#icon#title" shape as the COM answer. When Permiso is
            ' False the first field is 0, which never matches Encriptar, so the check fails.
            sCadena = EncriptarAcces(lOP_1, lOP_2, CBool(drNew("Permiso"))) & "#" & drNew("Mens") & "#" & drNew("Icono") & "#" & drNew("Titulo")

            Try

                If sCadena.Length > 0 Then

                    ' Compared in the same way as ControlVersion, with the local decimal separator
                    ' normalised to ".".
                    If Replace(Strings.Split(CStr(sCadena), "#")(0), Aplicacion.sSeparadorDecimales, ".") = _
                        Replace(Licencia.Encriptar(lOP_1, lOP_2), Aplicacion.sSeparadorDecimales, ".") Then
                        bRes = True

                        If dtPermisos.Rows(0)("Mens").ToString <> "" Then
                            Dim sColumnaMens As String = dtPermisos.Rows(0)("Mens").ToString


                            ' When the stored message matches the missing-licence text in its
                            ' first 90 characters (ignoring case), the contact message is shown
                            ' instead.
                            If Left(sColumnaMens.ToUpper, 90) = Left(Aplicacion.CadenaTraducida("Licencia", "msg_NoLic", False).ToUpper, 90) Then
                                Dim sValor As String = Aplicacion.CadenaTraducida("Licencia", "msg_NoLic", False)
                                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_NoLicContact", False), "Administrador de TelviZa", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                ' MsgBoxStyle Critical, Exclamation and Information are 16, 48 and
                                ' 64, the same values as MessageBoxIcon Hand, Exclamation and
                                ' Asterisk, so the cast keeps the intended icon; 0 means no icon.
                                DevExpress.XtraEditors.XtraMessageBox.Show(sColumnaMens, CStr(dtPermisos.Rows(0)("Titulo")), MessageBoxButtons.OK, CType(dtPermisos.Rows(0)("Icono"), MessageBoxIcon))
                            End If
                        End If

                    Else 'error de acceso
                        ' A denied result is reported only through strMensajeError; no dialog is
                        ' shown on this branch.
                        strMensajeError = Strings.Split(CStr(sCadena), "#")(1)
                    End If
                Else
                    strMensajeError = "Error al obtener ControlVersionRecursoCompartido"
                End If
            Catch ex As Exception
                strMensajeError = ex.Message
            End Try


        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Works out the modules from digits 2 to 4 of the serial instead of asking the COM object. For
    ''' example, "005" gives 5, then "1-0-1-0-0-0-0-0-0", which turns sizes and colours on and
    ''' portable terminals, CRM and loyalty off. A value of 512 or more makes ObtenerModulosCadena
    ''' return "", which leads to the error text.
    ''' </summary>
    Public Function ObtenerModulosRecursoCompartido() As Boolean
        strMensajeError = ""
        Dim aModulos() As String
        Dim sCadena As String = ""
        Dim bRes As Boolean = False

        Try
            sCadena = ObtenerModulosCadena(CLng(Mid(tRegistro.NumSerie, 2, 3)))

            If sCadena.Length > 0 Then
                aModulos = Strings.Split(sCadena, "-")
                ' As in ObtenerModulos, PLS and TEF are turned on whatever the serial says, and
                ' only the configuration flag can disable PLS. Unlike ObtenerModulos, this method
                ' also sets ModuloTallasColores, from position 0.
                Aplicacion.Registro.ModuloPLS = True
                If Aplicacion.Registro.ModuloPLS AndAlso Parametros.General.Configuracion.blnDeshabilitarModuloPLS = True Then
                    Aplicacion.Registro.ModuloPLS = False
                End If
                Aplicacion.Registro.ModuloFidelizacionClientes = IIf(aModulos(7) = "0", False, True)
                Aplicacion.Registro.ModuloTerminalesPortatiles = IIf(aModulos(3) = "0", False, True)
                Aplicacion.Registro.ModuloCrm = IIf(aModulos(5) = "0", False, True)
                Aplicacion.Registro.ModuloTallasColores = IIf(aModulos(0) = "0", False, True)
                Aplicacion.Registro.ModuloTEF = True
                bRes = True

            Else
                strMensajeError = "Error al crear el objeto"

            End If

        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Fills Aplicacion.Registro from the local file when the file and its marker are present, and
    ''' otherwise falls back to CargarDatosDeRegistro. The nine fields are joined with "#" and split
    ''' again, so the mapping below follows the same order as the COM answer.
    ''' </summary>
    Public Function CargarDatosDeRegistroRecursoCompartido() As Boolean
        strMensajeError = ""
        Dim strAux() As String
        Dim bRes As Boolean = False
        Dim sCadena As String = ""

        Try


            If Not RecursoEstaComptartido() OrElse Not Registro64Activado() Then
                Return CargarDatosDeRegistro()
            End If

            ' The Boolean result is ignored; if loading fails, the fields keep whatever values
            ' they had before.
            InicializarRegistro()

            Dim saDades(8) As String

            saDades(0) = tRegistro.NomEmpresa
            saDades(1) = tRegistro.NomUsuari
            saDades(2) = tRegistro.Producto
            saDades(3) = tRegistro.NumSerie
            ' A Boolean converts to "True" or "False", so the demo check below works here; the
            ' Spanish form only comes from the COM path.
            saDades(4) = tRegistro.VersioDemo
            saDades(5) = tRegistro.NumRegistre
            saDades(6) = tRegistro.Versio
            ' For version "1.0" with no update date, today's date is used instead of an empty one.
            If tRegistro.Versio = "1.0" Then
                If tRegistro.DataActualitzacio Is Nothing OrElse tRegistro.DataActualitzacio = "" Then
                    saDades(7) = Format(Now, "dd/MM/yyyy")
                Else
                    saDades(7) = tRegistro.DataActualitzacio

                End If
            Else
                saDades(7) = tRegistro.DataActualitzacio
            End If

            saDades(8) = tRegistro.VersioActualitzacio

            sCadena = Join(saDades, "#")

            If sCadena.Length > 0 Then
                strAux = Strings.Split(CStr(sCadena), "#")
                Aplicacion.Registro.NombreEmpresa = "" & strAux(0)
                Aplicacion.Registro.NombreUsuario = "" & strAux(1)
                Aplicacion.Registro.Producto = "" & strAux(2)
                Aplicacion.Registro.NumeroSerie = "" & strAux(3)
                Aplicacion.Registro.VersionDemo = IIf(strAux(4) = "Falso" Or strAux(4) = "False", False, True)
                Aplicacion.Registro.NumeroRegistro = "" & strAux(5)
                Aplicacion.Registro.Version = "" & strAux(6)
                Aplicacion.Registro.FechaActualizacion = "" & strAux(7)
                Aplicacion.Registro.VersionActualizacion = "" & strAux(8)
                ObtenerModulosRecursoCompartido()
                bRes = True

            Else
                strMensajeError = "Error al crear el objeto"

            End If

        Catch ex As Exception
            strMensajeError = ex.Message
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Warns when the company database exceeds the store, sub-central or warehouse limits set for
    ''' three specific product names, and then runs the demo limits. bRes starts True, and only
    ''' ControlDemo or an exception sets it to False.
    ''' </summary>
    Public Shared Function ControlModulos() As Boolean
        Dim bRes As Boolean
        Dim sSQL As String
        Dim sMsg As String

        Try
            bRes = True
            ' Nuevo control de módulos

            If Aplicacion.Registro.Producto = "TelviZa RS Entry" Then

                ' A null or zero NumeroDeTiendaTPV in the first Empresa row marks the central
                ' database; any other value marks a branch. The count query differs between the
                ' two.
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") Is DBNull.Value OrElse _
                        Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") = 0 Then
                    'La base de datos no tiene asociado TPV (es la central)
                    sSQL = "SELECT COUNT(*) AS Tiendas From Tiendas Where (InstalacionCentral = 0)"
                Else
                    'La base de datos tiene asociado TPV (es la sucursal)
                    sSQL = "SELECT COUNT(*) AS Tiendas From Tiendas Where (InstalacionCentral = 0) AND (EsSubCentral = 0)"
                End If

                If VGSQL.ExecuteSQLScalar(sSQL, True) > 5 Then
                    sMsg = "Se ha superado el número máximo de tiendas permitido para esta versión del producto." & vbCr & _
                        "Para adquirir una licencia superior póngase en contacto con su distribuidor o llame al teléfono 900000000." & vbCr & vbCr & _
                        "También puede eliminar las tiendas sobrantes desde el mantenimiento de tiendas."
                    DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)


                Else


                    If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") IsNot DBNull.Value AndAlso _
                            Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") <> 0 Then
                        'La base de datos tiene asociado TPV (es la sucursal)
                        sSQL = "SELECT COUNT(*) AS Tiendas From Tiendas Where (InstalacionCentral = 0) AND (EsSubCentral = 1)"

                        If VGSQL.ExecuteSQLScalar(sSQL, True) > 1 Then
                            sMsg = "Se ha superado el número máximo de SubCentrales permitido para esta versión del producto." & vbCr & _
                                   "Puede eliminar las subcentrales sobrantes desde el mantenimiento de tiendas."
                            DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If

                End If

            ElseIf Aplicacion.Registro.Producto = "TelviZa RS One" Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") Is DBNull.Value OrElse _
                        Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") = 0 Then

                    'La base de datos no tiene asociado TPV (es la central)
                    sSQL = "SELECT COUNT(*) AS Tiendas From Tiendas Where (InstalacionCentral = 0)"

                    If VGSQL.ExecuteSQLScalar(sSQL, True) > 1 Then
                        sMsg = "Se ha superado el número máximo de tiendas permitido para esta versión del producto." & vbCr & _
                            "Para adquirir una licencia superior póngase en contacto con su distribuidor o llame al teléfono 900000000." & vbCr & vbCr & _
                            "También puede eliminar las tiendas sobrantes desde el mantenimiento de tiendas."
                        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") IsNot DBNull.Value AndAlso _
                            Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") <> 0 Then
                        'La base de datos tiene asociado TPV (es la sucursal)
                        sSQL = "SELECT COUNT(*) AS Tiendas From Tiendas Where (InstalacionCentral = 0) AND (EsSubCentral = 1)"

                        If VGSQL.ExecuteSQLScalar(sSQL, True) > 1 Then
                            sMsg = "Se ha superado el número máximo de SubCentrales permitido para esta versión del producto." & vbCr & _
                                   "Puede eliminar las subcentrales sobrantes desde el mantenimiento de tiendas."
                            DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            ElseIf Aplicacion.Registro.Producto = "TelviZa GP Entry" Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") Is DBNull.Value OrElse _
                        Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeTiendaTPV") = 0 Then

                    'La base de datos no tiene asociado TPV (es la central)
                    sSQL = "SELECT COUNT(*) AS Almacenes From Almacenes "

                    If VGSQL.ExecuteSQLScalar(sSQL, True) > 1 Then
                        sMsg = "Se ha superado el número máximo de almacenes permitido para esta versión del producto." & vbCr & _
                            "Para adquirir una licencia superior póngase en contacto con su distribuidor o llame al teléfono 900000000." & vbCr & vbCr & _
                            "También puede eliminar los almacenes sobrantes desde el mantenimiento de almacenes."
                        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If
            End If

            If Not bRes Then Exit Try


            ' Demo limits apply only when the registration says demo.
            If Aplicacion.Registro.VersionDemo Then bRes = ControlDemo() 'llegados a este punto, si no se ha realizado el registro no pasa por aquí (sale antes)


        Catch ex As Exception
            bRes = False
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "ControlModulos", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        Return bRes
    End Function


    ''' <summary>
    ''' Stops a demo once the data passes fixed sizes. Statistics rows are summed across two tables
    ''' and compared with 5000, and clients plus articles are compared with 500. For example, 300
    ''' clients and 250 articles give 550, which shows the message and returns False.
    ''' </summary>
    Private Shared Function ControlDemo() As Boolean
        Dim bRes As Boolean
        Dim lReg As Long
        Dim lClientesArticulos As Long
        Dim sMsg As String

        lReg = 0 'estadisticas
        lClientesArticulos = 0 'clientes y articulos limite en la demo  
        sMsg = "Se han sobrepasado el número de registros permitidos en estadísticas en una Versión demo." & vbCr & _
                       "Para adquirir una versión completa contacte con su distribuidor o llame al teléfono 900000000."

        Try

            bRes = True

            lReg += VGSQL.ExecuteSQLScalar("SELECT COUNT(*) AS Reg From Estadisticas", True)
            If lReg > MAXESTADISTICAS Then
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                bRes = False
                Exit Try
            End If

            lReg += VGSQL.ExecuteSQLScalar("SELECT COUNT(*) AS Reg From EstadisticasCompras", True)
            If lReg > MAXESTADISTICAS Then
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                bRes = False
                Exit Try
            End If

            lClientesArticulos = lClientesArticulos + VGSQL.ExecuteSQLScalar("SELECT COUNT(*) AS Reg From Clientes", True)
            If lClientesArticulos > MAXCLIENTESARTICULOS Then
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                bRes = False
                Exit Try
            End If

            ' With sizes and colours on, articles are counted from ArticulosModelo, otherwise from
            ' Articulos.
            If Parametros.General.Configuracion.blnActivarTallasYColores Then
                lClientesArticulos = lClientesArticulos + VGSQL.ExecuteSQLScalar("SELECT COUNT(*) AS Reg From ArticulosModelo", True)
            Else
                lClientesArticulos = lClientesArticulos + VGSQL.ExecuteSQLScalar("SELECT COUNT(*) AS Reg From Articulos", True)
            End If

            If lClientesArticulos > MAXCLIENTESARTICULOS Then
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                bRes = False
                Exit Try
            End If

        Catch ex As Exception
            bRes = False
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "ControlDemo", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

        Return bRes

    End Function

    ''' <summary>
    ''' Inicializar la class
    ''' </summary>
    Sub New()
        ' For example, file version 3.2 produces NOM_APLICACIO_TPV followed by "3.2". The result
        ' is then passed through SQL.Quote, and the constructor finishes by replacing
        ' Aplicacion.Registro, which clears any registration data loaded by an earlier instance.
        strNombreAplicacion = NOM_APLICACIO_TPV
        strNombreAplicacion &= CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)
        strNombreAplicacion &= "."
        strNombreAplicacion &= CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)
        strNombreAplicacion = TelviZa.Helpers.SQL.Quote(strNombreAplicacion)

        'Inicializamos estructura datos de registro usada por resto de aplicaciones
        Aplicacion.Registro = New Constantes.DatosRegistro()
    End Sub


    Public Function LicenciaWeb() As Object

        Dim strLinea As String = ""
        Dim iCont As Integer = 0
        Dim strOperacion As String = ""
        Dim strLinea2 As String = ""
        Dim aModulos() As String
        Dim StrModuls As String
        Dim strValores As String
        Dim strLicenciaWeb As String
        Dim StrTipusProducte As String
        Dim StrMitja As String
        Dim sw As StreamWriter
        Dim sCadenaLicencia() As String


        Try
            Dim sGarsadexLicFileName As String = ComprobarVersiones.RutaVgeUpdate() & "Vge.lic"
            ' Diagnostic message boxes are shown only when the error-message setting is on.
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("21 - ArchivoLicencia: " & sGarsadexLicFileName)
            End If

            If File.Exists(sGarsadexLicFileName) Then
                If Parametros.General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("21_1 - ArchivoLicencia encontrado")
                End If
                Dim sr As StreamReader
                sr = New StreamReader(sGarsadexLicFileName, System.Text.Encoding.Default)
                Do While sr.Peek > -1

                    strLinea = sr.ReadLine

                    iCont = iCont + 1

                    If iCont = 6 Then
                        strOperacion = Rutinas.Encriptar(strLinea, False)

                    End If

                    If iCont = 12 Then 'Fecha de registro
                        strLinea2 = Rutinas.Encriptar(strLinea, False)
                        Exit Do
                    End If

                Loop

                sr.Close()

                If Left(strOperacion, "LicenciaWeb".Length) = "LicenciaWeb" Then
                    Return True
                ElseIf Left(strOperacion, "LicenciaTra".Length) = "LicenciaTra" Then
                    Return False
                End If
                'inicio desencriptar

                sCadenaLicencia = Strings.Split(strLinea2, "@")

                '' Tots el moduls
                StrModuls = Left(sCadenaLicencia(2), 15) 'Recuperem el número de sèrie
                ' Serial digits 2 to 4 give the module bits (see ObtenerModulosCadena), digits 5
                ' to 7 the user count and digits 8 to 10 the store count. For "1005003002" that
                ' means modules 5, 3 users and 2 stores.
                strValores = ObtenerModulosCadena(CLng(Mid(StrModuls, 2, 3))) 'Obtenemos los modulos de TelviZa
                aModulos = Strings.Split(strValores, "-")

                strLicenciaWeb = "licweb"
                StrTipusProducte = ""

                ' The first serial digit chooses the product name; any digit not listed leaves it
                ' empty.
                Select Case Left(StrModuls, 1)
                    Case "1", "7", "9"
                        StrTipusProducte = "TelviZa RS"
                    Case "2"
                        StrTipusProducte = "TelviZa GP"
                    Case "8"
                        StrTipusProducte = "TelviZa GP Entry"
                    Case "4"
                        StrTipusProducte = "TelviZa RS Entry"
                    Case "6"
                        StrTipusProducte = "TelviZa RS One"
                    Case "5"
                        StrTipusProducte = "TelviZa TPV NET"
                End Select

                ' After splitting on "licweb", the new line holds: 1 blocked "0", 2 rights "1",
                ' 3–11 module bits, 12 "L", 13 "10", 14 stores, 15 users, 16 "0", 17 product and
                ' 18 demo (first digit 9). These are the same indexes that LeerVersion and the WS
                ' fallback read.
                StrMitja = (Rutinas.Encriptar("LicenciaTra", True) & _
                Rutinas.Encriptar(strLicenciaWeb & "0" & strLicenciaWeb & "1" & strLicenciaWeb & IIf(aModulos(0), 1, 0) & strLicenciaWeb & IIf(aModulos(1), 1, 0) & strLicenciaWeb & IIf(aModulos(2), 1, 0) & strLicenciaWeb & IIf(aModulos(3), 1, 0) & strLicenciaWeb & IIf(aModulos(4), 1, 0) & strLicenciaWeb & IIf(aModulos(5), 1, 0) & strLicenciaWeb & IIf(aModulos(6), 1, 0) & strLicenciaWeb & IIf(aModulos(7), 1, 0) & strLicenciaWeb & IIf(aModulos(8), 1, 0) & strLicenciaWeb & "L" & strLicenciaWeb & "10" & strLicenciaWeb & CLng(Mid(StrModuls, 8, 3)) & strLicenciaWeb & CLng(Mid(StrModuls, 5, 3)) & strLicenciaWeb & "0" & strLicenciaWeb & StrTipusProducte & strLicenciaWeb & IIf(Mid(StrModuls, 1, 1) = 9, 1, 0), True))

                Dim sr2 As StreamReader
                sr2 = New StreamReader(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", System.Text.Encoding.Default)
                strLinea = ""

                iCont = 1
                Do While sr2.Peek > -1
                    If iCont = 6 Then
                        strLinea = strLinea & StrMitja & vbCrLf
                        sr2.ReadLine()
                    Else
                        strLinea = strLinea & sr2.ReadLine() & vbCrLf
                    End If


                    iCont = iCont + 1
                Loop

                sr2.Close()

                sw = New StreamWriter(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", False, System.Text.Encoding.Default)
                sw.Write(strLinea)
                sw.Close()

                Return False
            End If

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("21_1 - ArchivoLicencia NO encontrado")
            End If

            ' On a server installation the missing-licence message is followed by launching the
            ' executable in the update folder; elsewhere the contact message is shown. Either way,
            ' End then stops the program.
            If ComprobarVersiones.EsInstalacionServidor() Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_NoLic", False), "Administrador de TelviZa", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                TelviZa.Win.Helpers.Shell.Shell(ComprobarVersiones.RutaVgeUpdate.ToUpper & "ZaldaNixNet.exe", AppWinStyle.NormalFocus)
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_NoLicContact", False), "Administrador de TelviZa", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            End

        Catch ex As Exception
            Return False
        End Try

        Return False

    End Function


    ''' <summary>
    ''' Loads the licence through the web service, then decides access from Estat, the update state
    ''' and either the web session or the local connection count. On success it stores the serial
    ''' and disk serial as the licence user. Any exception returns False and puts the message in
    ''' strMensajeError.
    ''' </summary>
    Public Function ControlLicenciaWS() As Boolean
        Dim bRes As Boolean
        Dim lUsuariosConcurrentes As Long
        Dim sMsg As String
        Dim sError As String
        Dim fr As frmSesionesWeb

        Try

            strMensajeError = ""
            bRes = False
            InicializarRegistroWS()

            ' Only demo and RegistreOk allow access. Missing file and not-activated deny it, and
            ' any other state leaves bRes False without a message.
            If tRegistro.Estat = EstatSerialitzacio.VersioDemo Then
                bRes = True
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_VersionDemo", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf tRegistro.Estat = EstatSerialitzacio.FicheroLicNoExiste Then
                bRes = False
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_NoLic", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ElseIf tRegistro.Estat = EstatSerialitzacio.SerialitzatNoActivat Then
                bRes = False

            ElseIf tRegistro.Estat = EstatSerialitzacio.RegistreOk Then

                bRes = True

            End If

            ' Unlike the file path, having no contract or a wrong version denies access outright.
            If bRes Then 'ver actualizaciones

                If tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.NoTeContractePresentarAvis OrElse _
                   tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.NoTeContracte Then
                    bRes = False
                    sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ContratoNoVigente", False)
                    DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ElseIf tRegistro.EstatActualitzacio = Licencia.EstatActualitzacio.VersioIncorrecte Then
                    'VERSION DEL FICHERO DE INSTALACION INCONSISTENTE.
                    'Si La fecha del ultimo aviso HA caducado entonces, mensaje controlado y llamar al servidor
                    'Si no es correcto llamar si kay una modificación no controlada

                    bRes = False
                    sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_VersionIncorrecta", False)
                    DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            End If

            If bRes Then

                If tRegistro.LicenciaWsOk Then

                    Dim lRes As Long = 0

                    ' An existing session in cloud mode is only verified, and a closed session
                    ' ends the process at once. Otherwise a new session is requested with the
                    ' serial, disk serial, machine name, "TPV" and the local IP.
                    If Not Aplicacion.strLicenciaSessionID = "" AndAlso Aplicacion.blnCloud Then
                        If Not Aplicacion.WSLicencia.SesionActiva(Aplicacion.strLicenciaNumeroDeSerie, Aplicacion.strLicenciaUsuario, Aplicacion.strLicenciaSessionID) Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_SesionWebCerrada", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End 'Salimos de la aplicacion
                        End If

                    Else
                        Aplicacion.strLicenciaSessionID = Aplicacion.WSLicencia.AutentificarUsuario(tRegistro.NumSerie, ObtenerSerialHD, System.Environment.MachineName, "TPV", Rutinas.ObtenerIP, "")

                    End If

                    ' A one-character session ID is a status code, not a session. 1 means the
                    ' account is not activated, 2 means a session is already open and the user may
                    ' close it, and 3 means too many users, which opens the session list. A longer
                    ' ID leaves lRes at 0 and keeps access.
                    If Aplicacion.strLicenciaSessionID.Length = 1 Then
                        lRes = Aplicacion.strLicenciaSessionID
                    End If

                    Select Case lRes
                        Case 1
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_CuentaNoActivada", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            bRes = False
                        Case 2
                            ' Declining the question, or failing to free the old session, denies
                            ' access.
                            If Rutinas.MensajePantalla(Aplicacion.CadenaTraducida("Licencia", "msg_CerrarSesion", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                If Aplicacion.WSLicencia.LiberarSesionAntiguaYCrearNueva(tRegistro.NumSerie, ObtenerSerialHD, "TPV", Aplicacion.strLicenciaSessionID) Then
                                    bRes = True
                                Else
                                    bRes = False
                                End If
                            Else
                                bRes = False
                            End If

                        Case 3
                            bRes = False
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_UsuariosConcu", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            fr = New frmSesionesWeb
                            fr.ShowDialog()
                        Case Else
                    End Select


                Else

                    sError = ""
                    ' Without the web service, the local count must be strictly below Tiendas,
                    ' because a count equal to or above it denies access.
                    lUsuariosConcurrentes = UsuariosConcurrentes(True, sError)

                    If lUsuariosConcurrentes = -1 Then
                        'Error de conexion al server
                        sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ConexionServer", False)
                        sMsg = String.Format(sMsg, NombreServer(), ComprobarVersiones.RutaVgeUpdate)
                        bRes = False
                        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ElseIf lUsuariosConcurrentes = -2 Then
                        'Error al tratar servidor
                        sMsg = Aplicacion.CadenaTraducida("Licencia", "msg_ErrorUsuarios", False)
                        sMsg = String.Format(sMsg, sError, NombreServer())
                        bRes = False
                        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ElseIf lUsuariosConcurrentes >= tRegistro.Tiendas Then
                        'no dejamos pasar
                        bRes = False
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_UsuariosConcu", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Error)

                    End If
                End If

                If bRes Then
                    ' The hard-disk serial is stored as the licence user, with an empty password.
                    Aplicacion.strLicenciaNumeroDeSerie = tRegistro.NumSerie
                    Aplicacion.strLicenciaUsuario = ObtenerSerialHD()
                    Aplicacion.strLicenciaPwd = ""

                End If

            End If

        Catch ex As Exception
            strMensajeError = ex.Message
            bRes = False

        End Try

        Return bRes
    End Function

    Public Function InicializarRegistroWS() As Boolean
        Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl
        Aplicacion.WSLicencia.Timeout = 120000
        Dim strLinea As String = ""
        Dim strDesencriptado As String = ""
        Dim iCont As Integer = 0
        Dim aDatosRegis() As String
        Dim sNumeroSerie As String

        Try

            If File.Exists(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic") Then
                Dim oSF As StreamReader = New StreamReader(ComprobarVersiones.RutaVgeUpdate.ToUpper & "Vge.lic", System.Text.Encoding.Default)
                Do While oSF.Peek > -1
                    strLinea = oSF.ReadLine
                    iCont = iCont + 1

                    'Obtenemos el Dato number serie (Contrato y validacion Serie Nº + 86543) 
                    If iCont = 6 Then 'Nombre de empresa
                        strDesencriptado = Rutinas.Encriptar(strLinea, False)
                    End If

                    If iCont = 12 Then 'Fecha de registro
                        strLinea = Rutinas.Encriptar(strLinea, False)
                        Exit Do
                    End If
                Loop
                oSF.Close()
            End If
            If strLinea.Length > 0 Then
                aDatosRegis = Split(strLinea, "@")
                ' Fewer than 12 fields marks the data as incomplete, yet the copy into
                ' Aplicacion.Registro at the end still runs with the current tRegistro values.
                If UBound(aDatosRegis) < Licencia.VALORSLIC Then
                    'Caso anterior al 18/05/2010; modificacion visualpos NET encriptacion de la licencia
                    tRegistro.Estat = Licencia.EstatSerialitzacio.FaltanDadesEnRegistre
                Else
                    sNumeroSerie = Left$(aDatosRegis(2), 15)

                    If sNumeroSerie = "" Then
                        Return False
                    Else
                        Aplicacion.strLicenciaNumeroDeSerie = sNumeroSerie
                    End If

                    Try


                        ' Each field is a separate web-service call keyed by serial, so a failure
                        ' part way through leaves earlier fields already overwritten before the
                        ' fallback runs.
                        tRegistro.VersioDemo = Aplicacion.WSLicencia.VersionDemo(sNumeroSerie)
                        tRegistro.Producto = Aplicacion.WSLicencia.Producto(sNumeroSerie)
                        tRegistro.NomEmpresa = Aplicacion.WSLicencia.Empresa(sNumeroSerie)
                        tRegistro.NomUsuari = Aplicacion.WSLicencia.Usuario(sNumeroSerie)
                        tRegistro.NumSerie = sNumeroSerie 'validar nº serie
                        tRegistro.NumRegistre = Aplicacion.WSLicencia.NumeroRegistro(sNumeroSerie)
                        tRegistro.Clau = Aplicacion.WSLicencia.Clave(sNumeroSerie)
                        tRegistro.Actualitzacio = ""

                        tRegistro.DataRegistre = ""
                        tRegistro.DataActualitzacio = ""
                        tRegistro.UltimAvis = ""

                        bAplicacionBloqueada = Aplicacion.WSLicencia.Bloqueada(sNumeroSerie)
                        bDerechosActivos = Aplicacion.WSLicencia.ContratoVigente(sNumeroSerie)
                        tRegistro.DerechosActualizacion = bDerechosActivos

                        tRegistro.ModulTallasColors = Aplicacion.WSLicencia.ModuloTallasYColores(sNumeroSerie)
                        tRegistro.ModulTesoreria = Aplicacion.WSLicencia.ModuloTesoreria(sNumeroSerie)
                        tRegistro.ModulFranquicias = Aplicacion.WSLicencia.ModuloFranquicia(sNumeroSerie)
                        tRegistro.ModulTerminalsPortatils = Aplicacion.WSLicencia.ModuloTerminales(sNumeroSerie)
                        tRegistro.ModulPromocions = Aplicacion.WSLicencia.ModuloPromociones(sNumeroSerie)
                        tRegistro.ModulQuotasContractes = Aplicacion.WSLicencia.ModuloCRM(sNumeroSerie)
                        tRegistro.ModulPLS = Aplicacion.WSLicencia.ModuloPLS(sNumeroSerie)
                        tRegistro.ModulFidelitzacioClients = Aplicacion.WSLicencia.ModuloFidelizacion(sNumeroSerie)
                        tRegistro.ModulGeneradorInformes = Aplicacion.WSLicencia.ModuloGeneradorInformes(sNumeroSerie)
                        tRegistro.ModulFabricacion = Aplicacion.WSLicencia.ModuloFabricacion(sNumeroSerie)
                        tRegistro.ModulPS = Aplicacion.WSLicencia.ModuloPrestaShop(sNumeroSerie)
                        tRegistro.ModulTEF = Aplicacion.WSLicencia.ModuloTEF(sNumeroSerie)
                        tRegistro.TipoLicencia = Aplicacion.WSLicencia.TipoLicencia(sNumeroSerie)

                        tRegistro.Usuarios = Aplicacion.WSLicencia.UsuariosRS(sNumeroSerie)
                        tRegistro.Tiendas = Aplicacion.WSLicencia.UsuariosTPV(sNumeroSerie)

                        If tRegistro.VersioDemo Then
                            tRegistro.Estat = EstatSerialitzacio.VersioDemo
                        Else
                            tRegistro.Estat = EstatSerialitzacio.RegistreOk
                        End If

                        If Not bAplicacionBloqueada Then
                            tRegistro.EstatActualitzacio = EstatActualitzacio.ContracteOk
                            tRegistro.Versio = IgualarVersion(aDatosRegis(9), aDatosRegis(10))

                            'Si el cliente no tiene facturas de actualización ha de tener precaución en actualizar sus programas en insta 15/3/2010 (modificacion controlada)
                            If Not bDerechosActivos Then
                                ' Compares the running file major.minor with the licensed version
                                ' as strings. A newer running version without current rights gives
                                ' VersioIncorrecte.
                                If (CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart) & "." & CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)) > tRegistro.Versio Then
                                    tRegistro.EstatActualitzacio = EstatActualitzacio.VersioIncorrecte
                                End If
                            End If

                        ElseIf Aplicacion.WSLicencia.MensajeUsuario(sNumeroSerie) = "" Then
                            tRegistro.EstatActualitzacio = EstatActualitzacio.NoTeContracte
                        Else
                            tRegistro.EstatActualitzacio = EstatActualitzacio.NoTeContractePresentarAvis
                        End If

                        If tRegistro.TipoLicencia = "C" AndAlso _
                            File.Exists(Aplicacion.strIniFile) AndAlso Aplicacion.oIniIO.GetString("Cloud", "Activo", "") <> "S" Then
                            Aplicacion.oIniIO.WriteString("Cloud", "Activo", "S")
                        End If

                        ' Set only after every web-service call succeeds, and ControlLicenciaWS
                        ' uses it to choose the session check over the local count.
                        tRegistro.LicenciaWsOk = True

                    Catch ex As Exception
                        'Se ha producido un error con el webservice de Telviza. Leeremos el fichero de licencia para mirar si se ha modificado manualmente

                        tRegistro.NomEmpresa = aDatosRegis(0)
                        ' The fallback takes company, user, registration and key from the "@"
                        ' fields, clears the dates, and then re-splits the sixth line on "licweb".
                        ' The indexes it reads are the layout written by LicenciaWeb.
                        tRegistro.NomUsuari = aDatosRegis(1)
                        'validar nº serie
                        tRegistro.NumSerie = sNumeroSerie
                        tRegistro.NumRegistre = Left$(aDatosRegis(3), 15)
                        tRegistro.Clau = Left$(aDatosRegis(4), 15)
                        tRegistro.Actualitzacio = ""

                        tRegistro.DataRegistre = ""
                        tRegistro.DataActualitzacio = ""
                        tRegistro.UltimAvis = ""
                        tRegistro.Versio = IgualarVersion(aDatosRegis(9), aDatosRegis(10))

                        aDatosRegis = Strings.Split(strDesencriptado, "licweb") 'Concatenar cadena

                        bAplicacionBloqueada = CBool(aDatosRegis(1))
                        bDerechosActivos = CBool(aDatosRegis(2))
                        tRegistro.DerechosActualizacion = bDerechosActivos

                        '3=tallos i colors, 4= tesoreria, 5= franquicia, 6= Moviles i tablets, 7=promociones, 8= quotasycontratos, 9=pls, 10= fidelizacio de clients
                        tRegistro.ModulTallasColors = CBool(aDatosRegis(3))
                        tRegistro.ModulTesoreria = CBool(aDatosRegis(4))
                        tRegistro.ModulFranquicias = CBool(aDatosRegis(5))
                        tRegistro.ModulTerminalsPortatils = CBool(aDatosRegis(6))
                        tRegistro.ModulPromocions = CBool(aDatosRegis(7))
                        tRegistro.ModulQuotasContractes = CBool(aDatosRegis(8))
                        tRegistro.ModulPLS = CBool(aDatosRegis(9))
                        tRegistro.ModulFidelitzacioClients = CBool(aDatosRegis(10))
                        tRegistro.ModulGeneradorInformes = CBool(aDatosRegis(Licencia.VALORSLIC))
                        tRegistro.ModulPS = False 'Pendiente de que Sunmi nos faciliten VersionPS
                        tRegistro.ModulTEF = CBool(True)
                        tRegistro.TipoLicencia = aDatosRegis(12)
                        tRegistro.QuedanDias = CInt(aDatosRegis(13))
                        tRegistro.Tiendas = CInt(aDatosRegis(14))
                        tRegistro.Usuarios = CInt(aDatosRegis(15))
                        tRegistro.Producto = aDatosRegis(17)
                        tRegistro.VersioDemo = CBool(aDatosRegis(18))
                        ' Field 19 is optional, so a shorter line leaves manufacturing off.
                        Try
                            tRegistro.ModulFabricacion = CBool(aDatosRegis(19))
                        Catch ex2 As Exception
                            tRegistro.ModulFabricacion = False
                            'ignorar. No existe el modulo de fabricación
                        End Try

                        tRegistro.LicenciaWsOk = False

                    End Try

                    ' If ActualizarDatosLic fails, the registration counts as not activated.
                    ' Otherwise both states are recomputed, and when the application is blocked
                    ' the update state becomes NoTeContracte, replacing the message-based value
                    ' set earlier.
                    If Not Aplicacion.ActualizarDatosLic() Then
                        tRegistro.Estat = EstatSerialitzacio.SerialitzatNoActivat
                    Else

                        If tRegistro.VersioDemo Then
                            tRegistro.Estat = EstatSerialitzacio.VersioDemo
                        Else
                            tRegistro.Estat = EstatSerialitzacio.RegistreOk
                        End If


                        If Not bAplicacionBloqueada Then
                            tRegistro.EstatActualitzacio = EstatActualitzacio.ContracteOk

                            'Si la versión que el cliente tiene instalado (sólo para modulo de instalaciones)
                            'no coincide con la versión que indica el fichero Vge.lic entonces se notificará la discrepancia
                            'para que llame al servicio técnico para regularizar su situación.
                            If Not bDerechosActivos Then
                                If (CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart) & "." & CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)) > tRegistro.Versio Then
                                    tRegistro.EstatActualitzacio = EstatActualitzacio.VersioIncorrecte
                                End If
                            End If

                        Else 'SIN DERECHO
                            tRegistro.EstatActualitzacio = EstatActualitzacio.NoTeContracte 'No hay contrato de mantenimiento.
                        End If
                    End If

                End If
            Else
                tRegistro.Estat = EstatSerialitzacio.FicheroLicNoExiste
            End If

            ' Copied on every path that gets this far, including a missing file, so
            ' Aplicacion.Registro always reflects the current tRegistro. ModuloCrm mirrors the
            ' quotas and contracts module.
            Aplicacion.Registro.NombreEmpresa = tRegistro.NomEmpresa
            Aplicacion.Registro.NombreUsuario = tRegistro.NomUsuari
            Aplicacion.Registro.NumeroSerie = tRegistro.NumSerie
            Aplicacion.Registro.NumeroRegistro = tRegistro.NumRegistre
            Aplicacion.Registro.Clave = tRegistro.Clau
            Aplicacion.Registro.Actualizacion = tRegistro.Actualitzacio
            Aplicacion.Registro.FechaRegistro = tRegistro.DataRegistre
            Aplicacion.Registro.FechaActualizacion = tRegistro.DataActualitzacio
            Aplicacion.Registro.UltimoAviso = tRegistro.UltimAvis
            Aplicacion.Registro.VersionActualizacion = tRegistro.VersioActualitzacio
            Aplicacion.Registro.Producto = tRegistro.Producto
            Aplicacion.Registro.Version = tRegistro.Versio
            Aplicacion.Registro.VersionDemo = tRegistro.VersioDemo
            Aplicacion.Registro.ModuloTallasColores = tRegistro.ModulTallasColors
            Aplicacion.Registro.ModuloTesoreria = tRegistro.ModulTesoreria
            Aplicacion.Registro.ModuloFranquicias = tRegistro.ModulFranquicias
            Aplicacion.Registro.ModuloTerminalesPortatiles = tRegistro.ModulTerminalsPortatils
            Aplicacion.Registro.ModuloPromociones = tRegistro.ModulPromocions
            Aplicacion.Registro.ModuloCuotasContratos = tRegistro.ModulQuotasContractes
            Aplicacion.Registro.ModuloPLS = tRegistro.ModulPLS
            Aplicacion.Registro.ModuloFidelizacionClientes = tRegistro.ModulFidelitzacioClients
            Aplicacion.Registro.ModuloGeneradorInformes = tRegistro.ModulGeneradorInformes
            Aplicacion.Registro.ModuloCrm = tRegistro.ModulQuotasContractes
            Aplicacion.Registro.ModuloPS = tRegistro.ModulPS
            Aplicacion.Registro.ModuloTEF = tRegistro.ModulTEF
            Aplicacion.Registro.Usuarios = tRegistro.Usuarios
            Aplicacion.Registro.Tiendas = tRegistro.Tiendas
            Aplicacion.Registro.Activado = tRegistro.Activado
            Aplicacion.Registro.QuedanDias = tRegistro.QuedanDias

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns the volume serial number of the drive holding the system folder, retrying on C:\
    ''' when that read gives 0. When there is still no value, on an empty root or on an exception,
    ''' it returns the fixed value in varRetVal. The result is kept to at most ten digits.
    ''' </summary>
    Private Shared Function ObtenerSerialHD() As Long
        Dim lngVolumeSerialNumber As Long
        Dim lngMaximumComponentLength As Integer
        Dim lngFileSystemFlags As Integer
        Dim strRootPathName As String = ""
        Dim strVolumeNameBuffer As String = Space(260)
        Dim strFileSystemNameBuffer As String = Space(260)
        Dim varRetVal As Object = 9563287641

        Try
            ObtenerSerialHD = 0

            strRootPathName = Directory.GetDirectoryRoot(Environment.GetFolderPath(Environment.SpecialFolder.System))

            If strRootPathName = "" Then
                ObtenerSerialHD = varRetVal
                Exit Function
            End If

            GetVolumeInformation(strRootPathName, strVolumeNameBuffer, 260, lngVolumeSerialNumber, lngMaximumComponentLength, lngFileSystemFlags, strFileSystemNameBuffer, 260)

            If lngVolumeSerialNumber = 0 Then
                'Si la consulta falla probamos con C:\
                strRootPathName = "C:\"

                GetVolumeInformation(strRootPathName, strVolumeNameBuffer, 260, lngVolumeSerialNumber, lngMaximumComponentLength, lngFileSystemFlags, strFileSystemNameBuffer, 260)

            End If

            If lngVolumeSerialNumber = 0 Then 'no se pudo obtener el lectura del disco c:
                lngVolumeSerialNumber = varRetVal
            End If

            ' Keeps the last ten digits; for example "123456789012" becomes "3456789012".
            If lngVolumeSerialNumber.ToString.Length > 10 Then
                lngVolumeSerialNumber = Mid(lngVolumeSerialNumber.ToString, lngVolumeSerialNumber.ToString.Length - 9)
            End If

            ObtenerSerialHD = lngVolumeSerialNumber

        Catch ex As Exception

            ObtenerSerialHD = varRetVal 'no se pudo obtener el lectura del disco c:

        End Try

    End Function


#Region " Comprobar dias validez Licencia TRA "


    ''' <summary>
    ''' Keeps a grace deadline in three Empresa columns, each a new GUID string with an encoded
    ''' piece spliced into fixed positions. With True, it stores a day count in DLic and puts the
    ''' fixed marker into FLic. With False, a marker in FLic is replaced by the date that many days
    ''' ahead; otherwise the stored date is enforced, with a warning in the last three days.
    ''' </summary>
    Private Function ComprobarDiasCarenciaLicenciaTra(ByVal bInicializar As Boolean) As Boolean

        Dim iCadena1, iCadena2 As Integer
        Dim sCadena, sCadena2 As String

        Try

            If bInicializar Then
                iCadena1 = 10   'Se va a ampliar al 25/03/2021
                iCadena2 = 2

                sCadena = System.Guid.NewGuid.ToString()
                sCadena = Mid(sCadena, 1, 9) & Rutinas.Encriptar(iCadena1.ToString.PadLeft(2, "0"c), True) & Mid(sCadena, 12)
                VGSQL.ExecuteSQL("UPDATE Empresa SET DLic='" & Replace(sCadena, "'", "''") & "'", False, True)

                sCadena = System.Guid.NewGuid.ToString()
                sCadena = Mid(sCadena, 1, 9) & Rutinas.Encriptar(iCadena2.ToString(), True) & Mid(sCadena, 11)
                VGSQL.ExecuteSQL("UPDATE Empresa SET TLic='" & Replace(sCadena, "'", "''") & "'", False, True)

                'Control de ataques de fechas manuales
                sCadena = VGSQL.ExecuteSQLScalar("SELECT FLic FROM Empresa", True).ToString
                If Not sCadena Is Nothing Then
                    If sCadena.Length = 36 AndAlso Rutinas.Encriptar(Mid(sCadena, 3, 6), False) <> "986543" Then
                        'Es un valor antiguo; engañan a Telviza
                    End If
                End If
                sCadena = System.Guid.NewGuid.ToString()
                sCadena = Mid(sCadena, 1, 2) & Rutinas.Encriptar("986543", True) & Mid(sCadena, 9)
                VGSQL.ExecuteSQL("UPDATE Empresa SET FLic='" & Replace(sCadena, "'", "''") & "'", False, True)

            Else


                sCadena = VGSQL.ExecuteSQLScalar("SELECT FLic FROM Empresa", True).ToString
                ' Still holding the marker means no deadline has started. The day count from DLic
                ' is then added to today, stored as ddMMyy in the same slot, and the result is
                ' True.
                If Not sCadena Is Nothing AndAlso sCadena.Length = 36 AndAlso Rutinas.Encriptar(Mid(sCadena, 3, 6), False) = "986543" Then
                    'Es un valor antiguo; aumentar días por si se ha producido un corte en el servicio electrico
                    sCadena2 = VGSQL.ExecuteSQLScalar("SELECT DLic FROM Empresa", True).ToString
                    iCadena1 = CInt(Rutinas.Encriptar(Mid(sCadena2, 10, 2), False))

                    ' For example, a stored count of 10 stores the date ten days from today, and
                    ' the next runs then compare against it.
                    sCadena = Format(DateAdd(DateInterval.Day, iCadena1, Now()), "ddMMyy").ToString
                    sCadena2 = System.Guid.NewGuid.ToString()
                    sCadena2 = Mid(sCadena2, 1, 2) & Rutinas.Encriptar(sCadena, True) & Mid(sCadena2, 9)
                    VGSQL.ExecuteSQL("UPDATE Empresa SET FLic='" & Replace(sCadena2, "'", "''") & "'", False, True)

                Else
                    ' The six decoded digits are read as ddMMyy and rebuilt as dd/MM/yy for the
                    ' date comparison.
                    sCadena = Rutinas.Encriptar(Mid(sCadena, 3, 6), False)
                    sCadena = Mid(sCadena, 1, 2) & "/" & Mid(sCadena, 3, 2) & "/" & Mid(sCadena, 5, 2)

                    ' A deadline already in the past shows the expiry message and denies access.
                    If CDate(Format(CDate(sCadena), "dd/MM/yy")) < CDate(Format(Now(), "dd/MM/yy")) Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_SuperadosDias", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                    'Cada dia se presentará un aviso
                    If CDate(Format(DateAdd(DateInterval.Day, 3, Now), "dd/MM/yy")) >= CDate(Format(CDate(sCadena), "dd/MM/yy")) Then
                        ' The warning appears on every start once today plus 3 days reaches the
                        ' deadline.
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_AvisoDias", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If
            ' Reached after starting or extending a deadline, or when the deadline has not passed.
            ' An exception returns False.
            Return True

        Catch ex As Exception
            ComprobarDiasCarenciaLicenciaTra = False
        End Try

    End Function


#End Region


End Class
