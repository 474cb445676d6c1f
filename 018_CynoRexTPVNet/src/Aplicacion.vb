Imports System.IO

''' <summary>
''' The running point of sale: settings from VGETpvNet.ini beside the program or from KEY=value
''' arguments, the connection, the shop, till and company rows, the parameters, the licence
''' record, the web service proxies and the helpers every screen calls. Everything is Shared;
''' Main keeps the one instance it creates.
''' </summary>
Public Class Aplicacion

#Region " Enumeraciones "

    Public Enum ModoConexion
        Offline
        Online
        WsOffline
        WsOnline
    End Enum

    Public Enum SeveridadError
        Informacion
        Aviso
        Critico
    End Enum

#End Region

#Region " Configuración "

    Public Shared strIniFile As String = ""
    Public Shared oIniIO As IniFileIO
    Public Shared strVersion As String = ""
    Public Shared strComputerName As String = Environment.MachineName
    Public Shared strIdPCUsuario As String = Environment.MachineName & "\" & Environment.UserName
    Public Shared strNombreBaseDatos As String = ""
    Public Shared BaseDeDatos As String = ""
    Public Shared strSERVERDirectorio As String = ""
    Public Shared strDirectorioAplicacion As String = ""
    Public Shared strDirectorioDatos As String = ""
    Public Shared strDirectorioInformes As String = ""
    Public Shared strDirectorioLog As String = ""
    Public Shared strDirectorioActividad As String = ""
    Public Shared strFicheroCintaDeControl As String = ""
    Public Shared strFicheroErrores As String = ""

    Public Shared blnSQLCompac As Boolean = False
    Public Shared TransactionCobrarSQL As System.Data.SqlClient.SqlTransaction = Nothing
    Public Shared TransactionCobrarCOMPACT As System.Data.SqlServerCe.SqlCeTransaction = Nothing
    Public Shared TipoConexion As ModoConexion = ModoConexion.Offline

    Public Shared intNumeroDeTienda As Integer
    Public Shared intNumeroDeCaja As Integer

    Public Shared sSeparadorDecimales As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public Shared sSeparadorMiles As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
    Public Shared sFormatoFecha As String = "dd/MM/yyyy"

    Public Shared strSiglasIdioma As String = "ESP"
    Public Shared resIdioma As System.Resources.ResourceManager
    Public Shared resIdiomaDefecto As System.Resources.ResourceManager
    Public Shared resImagenes As Helpers.ResourceManager

    Public Shared Aspecto As DevExpress.LookAndFeel.UserLookAndFeel = DevExpress.LookAndFeel.UserLookAndFeel.Default
    Public Shared SkinActual As DevExpress.Skins.Skin

#End Region

#Region " Cloud, SydeRel y licencia "

    Public Shared blnSydeRel As Boolean
    Public Shared blnCloud As Boolean
    Public Shared blnVgeonCloud As Boolean
    Public Shared blnGalrarelCloud As Boolean
    Public Shared blnLicenciaWeb As Boolean
    Public Shared iSydeRelTipo As Integer
    Public Shared strSydeRelUsuario As String = ""
    Public Shared strSydeRelPwd As String = ""
    Public Shared strSydeRelIdioma As String = ""
    Public Shared strCloudIdioma As String = ""
    Public Shared strCloudNombreUsuario As String = ""
    Public Shared strCloudUrlWS As String = ""
    Public Shared strOfficeSessionID As String = ""
    Public Shared strOfficeUsuarioNombre As String = ""
    Public Shared iOfficeClienteID As Integer
    Public Shared dttPermisosUsuarioSydeRel As DataTable

    Public Shared Registro As New Constantes.DatosRegistro
    Public Shared strLicenciaUrl As String = ""
    Public Shared strLicenciaCloudUrlWS As String = ""
    Public Shared strLicenciaNumeroDeSerie As String = ""
    Public Shared strLicenciaUsuario As String = ""
    Public Shared strLicenciaPwd As String = ""
    Public Shared strLicenciaSessionID As String = ""

    Public Shared WS As web.VgeServicios
    Public Shared WSSydeRel As web.VgeServicios
    Public Shared WSCloud As web.VgeServicios
    Public Shared WSLicencia As wsLicencia.VgeLicencia
    Public Shared WSCredenciales As New web.VgeCredencialesUsuario
    Public Shared blnUtilizarWS As Boolean
    Public Shared blnDesactivadosWS As Boolean

#End Region

#Region " Datos de la tienda y de la venta "

    Public Shared dttTienda As DataTable
    Public Shared dttCaja As DataTable
    Public Shared dttVendedores As DataTable
    Public Shared dttIVAEmpresa As DataTable
    Public Shared dttArticulos As DataTable
    Public Shared dttSerieTicket As DataTable
    Public Shared dtvClientes As DataView
    Public Shared dtvArticulos As DataView
    Public Shared dtvModelos As DataView

    Public Shared dsVisorCliente As New DataSet
    Public Shared dttVisorClienteDetalle As DataTable
    Public Shared dttVisorClienteTotales As DataTable
    Public Shared dttVisorInicio As DataTable
    Public Shared dttVisorFin As DataTable
    Public Shared oVisorClienteDocDetalle As DocumentoTicket
    Public Shared oVisorClienteDocTotales As DocumentoTicket
    Public Shared oVisorInicio As DocumentoTicket
    Public Shared oVisorFin As DocumentoTicket

    Public Shared Venta As Venta
    Public Shared PantallaPrincipal As frmVentas

    Public Shared strDivisa As String = ""
    Public Shared strDivisa1 As String = ""
    Public Shared dblFactorCambioDeDivisaADivisa1 As Double = 1
    Public Shared intDecimalesDivisa As Integer = 2

    Public Shared Seccion As String = ""
    Public Shared NumeroSecciones As Integer
    Public Shared CargandoBarra As String = ""
    Public Shared LiteralTienda As String = ""
    Public Shared LiteralModelo As String = ""
    Public Shared LiteralFamilia As String = ""
    Public Shared LiteralImpuestos As String = ""
    Public Shared WTratarSegundoImpuesto As Boolean
    Public Shared WIncluirVentaConImpuesto2 As Boolean
    Public Shared CodigosDeBalanzaLeidos() As String
    Public Shared arlMenusOcultos As New Hashtable

    Public Shared bEstadoModoDiseño As Boolean
    Public Shared blnCobradoConPasarelaPago As Boolean
    Public Shared blnMostrarEnMayusculasTecladoAlfa As Boolean
    Public Shared EnviarDatosDeTodasLasTiendas As Boolean
    Public Shared LogExtendido As Boolean
    Public Shared bSistemaEmergenciaActivado As Boolean
    Public Shared bSistemaEmergenciaRestaurado As Boolean
    Public Shared bServicioTerminalServer As Boolean
    Public Shared blnRefrescandoParametros As Boolean
    Public Shared blnRealizarBucleVentas As Boolean
    Public Shared sFechaBucle As String = ""
    Public Shared Instancia As Integer
    Public Shared blnEntradaLineaComandos As Boolean
    Public Shared strTarea As String = ""
    Public Shared bBaseNuevaSydeRel As Boolean

    Public Shared oBalanzaSerial As System.IO.Ports.SerialPort
    Public Shared oBalanzaSerialTPVPeriferico As DataTable
    Public Shared oVisorSerial As System.IO.Ports.SerialPort
    Public Shared oVisorSerialTPVPeriferico As DataTable
    Public Shared obalanza As Object

#End Region

#Region " Arranque "

    ''' <summary>
    ''' Reads the settings (arguments first, else the INI beside the program), connects, loads
    ''' the shop, till, company and parameters, runs the licence checks and creates the web
    ''' service proxies. When the settings or the licence are not good the program ends here.
    ''' </summary>
    Public Sub New(ByVal CmdArgs() As String)
        strDirectorioAplicacion = Application.StartupPath & "\"
        strIniFile = strDirectorioAplicacion & "VGETpvNet.ini"
        strSERVERDirectorio = strDirectorioAplicacion & "ZALDANIX.INI"
        strDirectorioDatos = strDirectorioAplicacion & "Datos\"
        strDirectorioInformes = strDirectorioAplicacion & "Informes\"
        Try
            strVersion = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Catch ex As Exception
            strVersion = ""
        End Try

        resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        CambioIdioma("ESP")

        oIniIO = New IniFileIO(strIniFile)
        If Not LeerConfiguracion(CmdArgs) Then
            Dim frm As New frmUsuarioIni
            If frm.ShowDialog() <> DialogResult.OK Then End
            blnSQLCompac = frm.EsSQLCompact
            oIniIO.WriteString("UltimaEmpresa", "SQLCOMPACT", IIf(blnSQLCompac, "S", "N"))
            oIniIO.WriteString("Tienda", "NumeroDeTienda", frm.TiendaPOS)
            oIniIO.WriteString("Caja", "NumeroDeCaja", frm.CajaPOS)
            LeerIni()
        End If

        strDirectorioLog = strDirectorioAplicacion & "Log\TPVNet_T" & intNumeroDeTienda & "C" & intNumeroDeCaja & ".log"
        strDirectorioActividad = strDirectorioAplicacion & "Log\Actividad_T" & intNumeroDeTienda & "C" & intNumeroDeCaja & ".log"
        strFicheroErrores = strDirectorioAplicacion & "Log\Errores.log"
        strFicheroCintaDeControl = strDirectorioDatos & "CintaDeControl_T" & intNumeroDeTienda & "C" & intNumeroDeCaja & ".txt"
        For Each strDir As String In New String() {strDirectorioDatos, strDirectorioInformes, strDirectorioAplicacion & "Log\"}
            Try
                If Not Directory.Exists(strDir) Then Directory.CreateDirectory(strDir)
            Catch ex As Exception
            End Try
        Next

        If Not ConectarBaseDeDatos() Then End

        CargarDatosTienda()
        If dttTienda Is Nothing OrElse dttTienda.Rows.Count = 0 OrElse dttCaja Is Nothing OrElse dttCaja.Rows.Count = 0 Then
            MsgBox(CadenaTraducida("Generico", "NoCaja", False), MsgBoxStyle.Exclamation)
            End
        End If

        ' The parameters (and with them General.Configuracion.strSector) before any translated
        ' text that depends on the sector.
        CargarParametros()
        CambioIdioma(IdiomaDeLaTienda())
        ' The skin whose colours the screens translate (design mode changes it later).
        SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aspecto.ActiveLookAndFeel)

        CrearServiciosWeb()

        If Not ControlLicencia() Then End

        CargarPerifericos()
        CargaVendedoresEnTablaAplicacion()
        ' The customers window filters the application's customer table (dtvClientes).
        CargaClientesEnTablaAplicacion()
        Venta = New Venta(0)
        InicializarMaquinaDeEfectivo()
    End Sub

    ''' <summary>
    ''' Settings from KEY=value arguments when there are any, else from the INI file
    ''' (strIniFile). False when there is neither.
    ''' </summary>
    Public Shared Function LeerConfiguracion(ByVal CmdArgs() As String) As Boolean
        If oIniIO Is Nothing Then oIniIO = New IniFileIO(strIniFile)
        If CmdArgs IsNot Nothing AndAlso CmdArgs.Length > 0 AndAlso CmdArgs(0).Contains("=") Then
            blnEntradaLineaComandos = True
            LeerArgumentos(CmdArgs)
            Return True
        End If
        If File.Exists(strIniFile) Then
            LeerIni()
            Return True
        End If
        Return False
    End Function

    Public Shared Sub LeerArgumentos(ByVal CmdArgs() As String)
        For Each strArg As String In CmdArgs
            For Each strParam As String In Split(strArg, ",")
                Dim sDatos() As String = Split(strParam, "=", 2)
                If UBound(sDatos) <> 1 Then Continue For
                Select Case sDatos(0).Trim.ToUpper
                    Case "BD"
                        ConnectionParams.Database = sDatos(1)
                    Case "SQL"
                        ConnectionParams.Server = sDatos(1)
                    Case "USUARIOSQL"
                        ConnectionParams.User = sDatos(1)
                    Case "PWSQL"
                        ConnectionParams.Pwd = sDatos(1)
                    Case "TIENDA"
                        intNumeroDeTienda = CInt(Val(0 & sDatos(1)))
                    Case "CAJA"
                        intNumeroDeCaja = CInt(Val(0 & sDatos(1)))
                    Case "SQLCOMPACT"
                        blnSQLCompac = sDatos(1).ToUpper = "S"
                    Case "IDIOMA"
                        strCloudIdioma = sDatos(1).ToUpper
                    Case "CLOUD"
                        blnCloud = sDatos(1).ToUpper = "S"
                    Case "SYDEREL"
                        blnSydeRel = sDatos(1).ToUpper = "S"
                    Case "TAREA"
                        strTarea = sDatos(1)
                    Case "BASENUEVA"
                        bBaseNuevaSydeRel = sDatos(1).ToUpper = "S"
                End Select
            Next
        Next
        strNombreBaseDatos = ConnectionParams.Database
        BaseDeDatos = ConnectionParams.Database
    End Sub

    Public Shared Sub LeerIni()
        ConnectionParams.Server = oIniIO.GetString("UltimaEmpresa", "Servidor", "")
        ConnectionParams.Database = oIniIO.GetString("UltimaEmpresa", "BaseDeDatos", "")
        ConnectionParams.User = oIniIO.GetString("UltimaEmpresa", "Usuario", "")
        ConnectionParams.Pwd = "" & Helpers.DAL.Rutinas.Encriptar(oIniIO.GetString("UltimaEmpresa", "Password", ""), False)
        blnSQLCompac = oIniIO.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper = "S"
        intNumeroDeTienda = CInt(Val(0 & oIniIO.GetString("Tienda", "NumeroDeTienda", "0")))
        intNumeroDeCaja = CInt(Val(0 & oIniIO.GetString("Caja", "NumeroDeCaja", "0")))
        blnSydeRel = oIniIO.GetString("SydeRel", "Activo", "N").ToUpper = "S"
        blnVgeonCloud = blnSydeRel AndAlso oIniIO.GetString("SydeRel", "onCloud", "N").ToUpper = "S"
        blnCloud = oIniIO.GetString("Cloud", "Activo", "N").ToUpper = "S"
        If blnSydeRel Then strSydeRelIdioma = oIniIO.GetString("SydeRel", "Idioma", "").ToUpper
        If blnCloud Then strCloudIdioma = oIniIO.GetString("Cloud", "Idioma", "").ToUpper
        strCloudUrlWS = oIniIO.GetString("Cloud", "UrlWS", "")
        strLicenciaUrl = oIniIO.GetString("Licencia", "Url", "")
        bSistemaEmergenciaActivado = oIniIO.GetString("Emergencia", "SistemaActivado", "N").ToUpper = "S"
        LogExtendido = oIniIO.GetString("Log", "Extendido", "N").ToUpper = "S"
        strNombreBaseDatos = ConnectionParams.Database
        BaseDeDatos = ConnectionParams.Database
    End Sub

    ''' <summary>
    ''' Opens and closes one connection with the settings read; shows why when it cannot.
    ''' </summary>
    Public Shared Function ComprobarConexion() As Boolean
        Try
            VGSQL.VGCnn()
            TipoConexion = ModoConexion.Online
            Return True
        Catch ex As Exception
            TipoConexion = ModoConexion.Offline
            GuardarError("ComprobarConexion: " & ex.Message, ex.StackTrace)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The start's connection. In server mode, when the main server does not answer, the till
    ''' offers the emergency database of the [Emergencia] server (Servidor, Usuario, Password) and
    ''' runs on it; after such a run ([Emergencia] SistemaActivado not N) the tickets made there go
    ''' back to the main server once it answers.
    ''' </summary>
    Public Shared Function ConectarBaseDeDatos() As Boolean
        SistemaEmergencia.Servidor = oIniIO.GetString("Emergencia", "Servidor", "")
        SistemaEmergencia.Usuario = oIniIO.GetString("Emergencia", "Usuario", "")
        SistemaEmergencia.Password = "" & Helpers.DAL.Rutinas.Encriptar(oIniIO.GetString("Emergencia", "Password", ""), False)
        If ComprobarConexion() Then
            If oIniIO.GetString("Emergencia", "SistemaActivado", "N") <> "N" Then
                Dim strError As String = SistemaEmergencia.SincronizarDatosConLaBaseDeEmergencia()
                bSistemaEmergenciaRestaurado = strError = ""
                If bSistemaEmergenciaRestaurado Then oIniIO.WriteString("Emergencia", "SistemaActivado", "N") Else MsgBox(strError, MsgBoxStyle.Exclamation)
            End If
            bSistemaEmergenciaActivado = False
            Return True
        End If
        If blnSQLCompac OrElse SistemaEmergencia.Servidor = "" Then Return False
        If MsgBox(CadenaTraducida("Emergencia", "Autorizacion", False), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return False
        bSistemaEmergenciaActivado = SistemaEmergencia.ActivandoSistemaEmergencia()
        If bSistemaEmergenciaActivado Then oIniIO.WriteString("Emergencia", "SistemaActivado", "S")
        Return bSistemaEmergenciaActivado
    End Function

    ''' <summary>
    ''' Company, shop, till, VAT and currency rows the screens read through Aplicacion and
    ''' Parametros.General.
    ''' </summary>
    Public Shared Sub CargarDatosTienda()
        Parametros.General.Empresa.dttEmpresa = VGSQL.ExecuteSQL2DT("SELECT * FROM Empresa", False, True)
        dttTienda = VGSQL.TablaConParametros("SELECT * FROM Tiendas WHERE NumeroDeTienda=@p0", intNumeroDeTienda)
        dttCaja = VGSQL.TablaConParametros("SELECT * FROM Cajas WHERE NumeroDeTienda=@p0 AND NumeroDeCaja=@p1", intNumeroDeTienda, intNumeroDeCaja)
        dttIVAEmpresa = VGSQL.ExecuteSQL2DT("SELECT * FROM IvaEmpresa", False, True)
        If dttTienda IsNot Nothing Then dttTienda.TableName = "Tienda"
        If dttCaja IsNot Nothing Then dttCaja.TableName = "Caja"
        If dttIVAEmpresa IsNot Nothing Then dttIVAEmpresa.TableName = "IvaEmpresa"
        Parametros.General.Configuracion.dttTienda = dttTienda
        Parametros.General.Configuracion.dttCaja = dttCaja

        ' The till's usual seller, customer and its tariff (or the shop's best one), as a
        ' section's own customer replaces them in BarraMesas.
        Try
            Parametros.General.Configuracion.dttVendedorHabitual = VGSQL.TablaConParametros("SELECT * FROM Vendedores WHERE Vendedor=@p0", dttCaja.Rows(0)("VendedorHabitual"))
            Parametros.General.Configuracion.dttClienteHabitual = VGSQL.TablaConParametros("SELECT * FROM Clientes WHERE CodigoDeCliente=@p0", dttCaja.Rows(0)("ClienteHabitual"))
            If Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("Tarifa") Is DBNull.Value Then
                Parametros.General.Configuracion.dttTipoDeTarifaHabitual = VGSQL.TablaConParametros("SELECT * FROM TiposDeTarifa WHERE Tarifa=@p0", Helpers.DAL.Rutinas.ObtenerMejorTarifaTienda())
                If Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows.Count = 0 Then Parametros.General.Configuracion.dttTipoDeTarifaHabitual = Helpers.DAL.Rutinas.CargaTipoDeTarifa(Nothing)
            Else
                Parametros.General.Configuracion.dttTipoDeTarifaHabitual = Helpers.DAL.Rutinas.CargaTipoDeTarifa(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("Tarifa"))
            End If
        Catch ex As Exception
            GuardarError("CargarDatosTienda ClienteHabitual: " & ex.Message, ex.StackTrace)
        End Try

        Try
            Dim drwEmpresa As DataRow = Parametros.General.Empresa.dttEmpresa.Rows(0)
            strDivisa = "" & drwEmpresa("Divisa")
            If drwEmpresa.Table.Columns.Contains("Divisa1") Then strDivisa1 = "" & drwEmpresa("Divisa1")
            If dttTienda.Columns.Contains("Divisa") AndAlso Not IsDBNull(dttTienda.Rows(0)("Divisa")) AndAlso dttTienda.Rows(0)("Divisa") <> "" Then strDivisa = dttTienda.Rows(0)("Divisa")
            If strDivisa1 = "" Then strDivisa1 = strDivisa
            dblFactorCambioDeDivisaADivisa1 = FactorCambioDeDivisa(strDivisa, strDivisa1)
            ' The company's decimals for prices, quantities and amounts, as Parametros.General.Empresa holds them.
            If Not IsDBNull(drwEmpresa("DecimalesPrecio")) Then Parametros.General.Empresa.intDecimalesPrecio = CInt(drwEmpresa("DecimalesPrecio"))
            If Not IsDBNull(drwEmpresa("DecimalesCantidad")) Then Parametros.General.Empresa.intDecimalesCantidad = CInt(drwEmpresa("DecimalesCantidad"))
            If Not IsDBNull(drwEmpresa("DecimalesImporte")) Then Parametros.General.Empresa.intDecimalesImporte = CInt(drwEmpresa("DecimalesImporte"))
            intDecimalesDivisa = Parametros.General.Empresa.intDecimalesImporte
            If drwEmpresa.Table.Columns.Contains("DecimalesImporte") AndAlso Not IsDBNull(drwEmpresa("DecimalesImporte")) Then intDecimalesDivisa = CInt(drwEmpresa("DecimalesImporte"))
            Dim oDecimales As Object = VGSQL.EscalarConParametros("SELECT RedondeoImporte FROM Divisas WHERE Divisa=@p0", strDivisa)
            If oDecimales IsNot Nothing AndAlso Not IsDBNull(oDecimales) Then intDecimalesDivisa = CInt(oDecimales)
        Catch ex As Exception
            GuardarError("CargarDatosTienda: " & ex.Message, ex.StackTrace)
        End Try

        ' A shop whose connection mode is not 1 (local) works against the central web service.
        blnUtilizarWS = dttTienda IsNot Nothing AndAlso dttTienda.Rows.Count > 0 AndAlso dttTienda.Columns.Contains("ModoConexion") AndAlso Not IsDBNull(dttTienda.Rows(0)("ModoConexion")) AndAlso CInt(dttTienda.Rows(0)("ModoConexion")) <> 1
        Try
            dttSerieTicket = VGSQL.TablaConParametros("SELECT * FROM SeriesDocumentos WHERE Serie=@p0", "" & dttTienda.Rows(0)("Serie"))
        Catch ex As Exception
            dttSerieTicket = New DataTable
        End Try
    End Sub

    ''' <summary>
    ''' The parameters, then the till's section from them (the sale's rows, kitchen printers and
    ''' bars are kept under it; the tables window changes it later).
    ''' </summary>
    Public Shared Sub CargarParametros()
        Dim oParametros As New Parametros.[Shared]()
        Seccion = Helpers.DAL.Rutinas.SeccionActual()
    End Sub

    Private Shared Function TieneValor(ByVal dtt As DataTable, ByVal strColumna As String) As Boolean
        Try
            Return dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 AndAlso dtt.Columns.Contains(strColumna) AndAlso Not IsDBNull(dtt.Rows(0)(strColumna)) AndAlso CBool(dtt.Rows(0)(strColumna))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Central web service (VgeServicios) for this company, the SydeRel and cloud copies, and the
    ''' licence service. Their addresses come from the settings; a company with UrlWS set uses it.
    ''' </summary>
    Public Shared Sub CrearServiciosWeb()
        WS = New web.VgeServicios
        Try
            If Parametros.General.Empresa.dttEmpresa.Columns.Contains("UrlWS") AndAlso Not IsDBNull(Parametros.General.Empresa.dttEmpresa.Rows(0)("UrlWS")) AndAlso CStr(Parametros.General.Empresa.dttEmpresa.Rows(0)("UrlWS")) <> "" Then
                WS.Url = CStr(Parametros.General.Empresa.dttEmpresa.Rows(0)("UrlWS"))
            End If
        Catch ex As Exception
        End Try
        WSCredenciales = New web.VgeCredencialesUsuario
        Try
            With Parametros.General.Empresa.dttEmpresa.Rows(0)
                If .Table.Columns.Contains("UsuarioWS") Then WSCredenciales.Usuario = "" & .Item("UsuarioWS")
                If .Table.Columns.Contains("PasswordWS") Then WSCredenciales.Password = "" & .Item("PasswordWS")
            End With
        Catch ex As Exception
        End Try
        WS.VgeCredencialesUsuarioValue = WSCredenciales
        WSSydeRel = New web.VgeServicios
        WSCloud = New web.VgeServicios
        If strCloudUrlWS <> "" Then WSCloud.Url = strCloudUrlWS
        WSLicencia = New wsLicencia.VgeLicencia
        If strLicenciaUrl = "" Then strLicenciaUrl = WSLicencia.Url
        WSLicencia.Url = strLicenciaUrl
        strLicenciaCloudUrlWS = WSCloud.Url
    End Sub

    ''' <summary>
    ''' Licence checks of Licencia: the web licence for cloud and web installs, the licence file
    ''' otherwise, then the modules against the shops in use. The program ends when they fail.
    ''' </summary>
    Private Shared Function ControlLicencia() As Boolean
        Dim oLicencia As New Licencia
        Dim blnOk As Boolean
        ' The cloud or office user logs in first (frmUsuario fills the session and the record the web
        ' licence check reads); leaving the login ends the program.
        If blnCloud OrElse blnSydeRel Then
            Dim frmLogin As New frmUsuario
            frmLogin.EsSydeRel = blnSydeRel
            frmLogin.Idioma = strSiglasIdioma
            If frmLogin.ShowDialog() <> DialogResult.OK Then Return False
        End If
        If blnCloud OrElse blnSydeRel OrElse blnLicenciaWeb Then
            blnOk = oLicencia.ControlLicenciaWS()
        Else
            blnOk = oLicencia.ControlVersionRecursoCompartido()
        End If
        If Not blnOk Then
            MsgBox(IIf(oLicencia.MensajeError <> "", oLicencia.MensajeError, CadenaTraducida("Licencia", "msg_NoLic", False)), MsgBoxStyle.Critical, CadenaTraducida("Licencia", "RegistroProducto", False))
            Return False
        End If
        If Not Licencia.ControlModulos() Then
            MsgBox(CadenaTraducida("Licencia", "msg_NoLic", False), MsgBoxStyle.Critical, CadenaTraducida("Licencia", "RegistroProducto", False))
            Return False
        End If
        Return True
    End Function

#End Region

#Region " Idioma "

    Private Shared Function IdiomaDeLaTienda() As String
        If strCloudIdioma <> "" Then Return strCloudIdioma
        If strSydeRelIdioma <> "" Then Return strSydeRelIdioma
        Dim sIdioma As String = ""
        Try
            sIdioma = "" & VGSQL.EscalarConParametros("SELECT Siglas FROM Idiomas WHERE Idioma=(SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=@p0)", intNumeroDeTienda)
        Catch ex As Exception
        End Try
        Select Case sIdioma.ToUpper
            Case "", "ES" : Return "ESP"
            Case "CA" : Return "CAT"
            Case "PT" : Return "PTG"
            Case "FR" : Return "FRA"
            Case "BG" : Return "BUL"
            Case "IT" : Return "ITA"
            Case "DE" : Return "DEU"
            Case "ZH" : Return "CHI"
            Case "NL" : Return "NLD"
            Case "RO" : Return "RUM"
            Case "EN" : Return "ING"
            Case Else : Return sIdioma.ToUpper
        End Select
    End Function

    ''' <summary>
    ''' Language resources CynoRex.TPV.Net.&lt;siglas&gt;; ESP stays as the fallback set.
    ''' </summary>
    Public Shared Sub CambioIdioma(ByVal strSiglas As String)
        resIdiomaDefecto = New System.Resources.ResourceManager("CynoRex.TPV.Net.ESP", System.Reflection.Assembly.GetExecutingAssembly)
        strSiglasIdioma = strSiglas
        resIdioma = New System.Resources.ResourceManager("CynoRex.TPV.Net." & strSiglas, System.Reflection.Assembly.GetExecutingAssembly)
        Try
            resIdioma.GetString("Generico_msg_Aviso")
        Catch ex As Exception
            strSiglasIdioma = "ESP"
            resIdioma = resIdiomaDefecto
        End Try
    End Sub

    Private Shared Function BuscarCadena(ByVal strClave As String) As String
        Dim strTexto As String = Nothing
        Try
            strTexto = resIdioma.GetString(strClave)
        Catch ex As Exception
        End Try
        If strTexto Is Nothing AndAlso resIdiomaDefecto IsNot Nothing AndAlso resIdioma IsNot resIdiomaDefecto Then
            Try
                strTexto = resIdiomaDefecto.GetString(strClave)
            Catch ex As Exception
            End Try
        End If
        Return strTexto
    End Function

    ''' <summary>
    ''' Text of Section_Key in the program's language. With blnDeSector the key of the shop's
    ''' sector (Section_Key_RES, _ALI, _CONF or _GEN) comes first. The key itself when none.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String, Optional ByVal blnDeSector As Boolean = False) As String
        Dim strTexto As String = Nothing
        If blnDeSector Then
            Dim strSector As String = Parametros.General.Configuracion.strSector
            If strSector = "" Then strSector = "GEN"
            strTexto = BuscarCadena(strSection & "_" & strKey & "_" & strSector)
        End If
        If strTexto Is Nothing Then strTexto = BuscarCadena(strSection & "_" & strKey)
        If strTexto Is Nothing Then strTexto = strKey
        Return strTexto
    End Function

    ''' <summary>
    ''' Button text: the translated text with its shortcut before or after it, on one line or two.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String, ByVal strShortCut As String, Optional ByVal blnNewLine As Boolean = False, Optional ByVal blnShortCutFirst As Boolean = True, Optional ByVal blnDeSector As Boolean = False) As String
        Return TextoBoton(CadenaTraducida(strSection, strKey, blnDeSector), strShortCut, blnNewLine, blnShortCutFirst)
    End Function

    ''' <summary>
    ''' A button text with its shortcut before or after it, on one line or two.
    ''' </summary>
    Public Shared Function TextoBoton(ByVal strTexto As String, ByVal strShortCut As String, Optional ByVal blnNewLine As Boolean = False, Optional ByVal blnShortCutFirst As Boolean = True) As String
        If strShortCut Is Nothing OrElse strShortCut = "" Then Return strTexto
        If blnShortCutFirst Then Return strShortCut & IIf(blnNewLine, Environment.NewLine, " - ") & strTexto
        Return strTexto & IIf(blnNewLine, Environment.NewLine, " - ") & strShortCut
    End Function

    ''' <summary>
    ''' Text for documents and audit records, from the same language resources.
    ''' </summary>
    Public Shared Function CadenaTraducidaT(ByVal strSection As String, ByVal strKey As String, Optional ByVal blnDeSector As Boolean = False) As String
        Return CadenaTraducida(strSection, strKey, blnDeSector)
    End Function

#End Region

#Region " Errores "

    ''' <summary>
    ''' Appends the error and its trace to the error log beside the program.
    ''' </summary>
    Public Shared Sub GuardarError(ByVal strError As String, Optional ByVal strTraza As String = "")
        Try
            If strFicheroErrores = "" Then strFicheroErrores = Application.StartupPath & "\Log\Errores.log"
            Dim strDir As String = Path.GetDirectoryName(strFicheroErrores)
            If Not Directory.Exists(strDir) Then Directory.CreateDirectory(strDir)
            File.AppendAllText(strFicheroErrores, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "   " & strError & Environment.NewLine & IIf(strTraza = "", "", strTraza & Environment.NewLine))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Logs the error; a critical one, or any when MostrarMensajesError is set, is also shown.
    ''' </summary>
    Public Shared Sub ErrorHandler(ByVal strError As String, ByVal enmSeveridad As SeveridadError)
        GuardarError(enmSeveridad.ToString & ": " & strError, "")
        If enmSeveridad = SeveridadError.Critico OrElse Parametros.General.Configuracion.blnMostrarMensajesError Then
            DevExpress.XtraEditors.XtraMessageBox.Show(strError, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, IIf(enmSeveridad = SeveridadError.Critico, MessageBoxIcon.Error, MessageBoxIcon.Information))
        End If
    End Sub

    Public Shared Sub ErrorHandler(ByVal ex As Exception, ByVal enmSeveridad As SeveridadError)
        GuardarError(ex.Message, ex.StackTrace)
        ErrorHandler(ex.Message, enmSeveridad)
    End Sub

    ''' <summary>
    ''' Sorts a grid view by one column, ascending.
    ''' </summary>
    Public Shared Sub ExecuteSort(ByVal oVista As Object, ByVal strColumna As String)
        Try
            oVista.ClearSorting()
            oVista.Columns(strColumna).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        Catch ex As Exception
            GuardarError("ExecuteSort " & strColumna & ": " & ex.Message, ex.StackTrace)
        End Try
    End Sub

    Public Shared Sub aBeep(ByVal intFrecuencia As Integer, ByVal intDuracion As Integer)
        Try
            Console.Beep(intFrecuencia, intDuracion)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Fechas, divisas y decimales "

    ''' <summary>
    ''' Now (with blnConHora) or today. A looped sale uses its own date.
    ''' </summary>
    Public Shared Function ObtenerFecha(ByVal blnConHora As Boolean) As Date
        Dim dFecha As Date = Now
        If blnRealizarBucleVentas AndAlso sFechaBucle <> "" AndAlso IsDate(sFechaBucle) Then dFecha = CDate(sFechaBucle).Date.Add(Now.TimeOfDay)
        If blnConHora Then Return dFecha
        Return dFecha.Date
    End Function

    ''' <summary>
    ''' Factor that turns an amount in strDivisaOrigen into strDivisaDestino, from the exchange
    ''' factor of each currency in Divisas (1 when equal or unknown).
    ''' </summary>
    Public Shared Function FactorCambioDeDivisa(ByVal strDivisaOrigen As String, ByVal strDivisaDestino As String) As Double
        If strDivisaOrigen Is Nothing OrElse strDivisaDestino Is Nothing OrElse strDivisaOrigen = strDivisaDestino Then Return 1
        Try
            Dim dblOrigen As Double = CambioDeDivisa(strDivisaOrigen)
            Dim dblDestino As Double = CambioDeDivisa(strDivisaDestino)
            If dblOrigen = 0 OrElse dblDestino = 0 Then Return 1
            Return dblOrigen / dblDestino
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Value of one unit of the currency (Divisas.Cambio for BaseCambio units); 0 when unknown.
    ''' </summary>
    Private Shared Function CambioDeDivisa(ByVal strDivisa As String) As Double
        Dim dtt As DataTable = VGSQL.TablaConParametros("SELECT Cambio, BaseCambio FROM Divisas WHERE Divisa=@p0", strDivisa)
        If dtt.Rows.Count = 0 OrElse IsDBNull(dtt.Rows(0)("Cambio")) Then Return 0
        Dim dblBase As Double = IIf(IsDBNull(dtt.Rows(0)("BaseCambio")) OrElse CDbl(dtt.Rows(0)("BaseCambio")) = 0, 1, dtt.Rows(0)("BaseCambio"))
        Return CDbl(dtt.Rows(0)("Cambio")) / dblBase
    End Function

    Public Shared Function DevolverNumeroDecimalesImportes() As Integer
        Return Parametros.General.Empresa.intDecimalesImporte
    End Function

#End Region

#Region " Parámetros, tareas y diseño "

    ''' <summary>
    ''' Where design mode keeps what it changes: "G" general parameters, "T" this shop, "C" this
    ''' till (INI [Diseño] Origen, default the till).
    ''' </summary>
    Public Shared Function OrigenParametros() As String
        Dim strOrigen As String = "C"
        If oIniIO IsNot Nothing Then strOrigen = oIniIO.GetString("Diseño", "Origen", "C").ToUpper
        If strOrigen <> "G" AndAlso strOrigen <> "T" Then strOrigen = "C"
        Return strOrigen
    End Function

    ''' <summary>
    ''' Where design mode keeps the actions it changes (TPVTareas for "G", the shop's or the
    ''' till's TPVTareasAlternativos otherwise): the same origin as the parameters.
    ''' </summary>
    Public Shared Function OrigenTareas() As String
        Return OrigenParametros()
    End Function

    ''' <summary>
    ''' Value of a parameter as loaded for this shop and till ("" when none).
    ''' </summary>
    Public Shared Function ObtenerParametro(ByVal strAmbito As String, ByVal strSeccion As String, ByVal strClave As String) As String
        Return Parametros.[Shared].CargaValor(strAmbito, strSeccion, strClave, "")
    End Function

    Private Shared Sub OrigenTiendaCaja(ByRef intTienda As Integer, ByRef intCaja As Integer)
        Select Case OrigenParametros()
            Case "G"
                intTienda = 0 : intCaja = 0
            Case "T"
                intTienda = intNumeroDeTienda : intCaja = 0
            Case Else
                intTienda = intNumeroDeTienda : intCaja = intNumeroDeCaja
        End Select
    End Sub

    Private Shared Function ComandoParametros(ByVal strSQL As String, ByVal ParamArray aValores() As Object) As Boolean
        Return VGSQL.EjecutarConParametros(strSQL, aValores) > 0
    End Function

    ''' <summary>
    ''' Writes a parameter value for the origin design mode edits (TpvParametros for "G",
    ''' TpvParametrosAlternativos for the shop or till), updating the row or adding it.
    ''' </summary>
    Public Shared Sub TPVParametrosAlternativosGuarda(ByVal strAmbito As String, ByVal strSeccion As String, ByVal strClave As String, ByVal oValor As Object)
        Try
            Dim intTienda, intCaja As Integer
            OrigenTiendaCaja(intTienda, intCaja)
            Dim oDato As Object = If(oValor Is Nothing OrElse IsDBNull(oValor), DBNull.Value, If(TypeOf oValor Is Boolean, If(CBool(oValor), "1", "0"), CStr(oValor)))
            If intTienda = 0 Then
                If Not ComandoParametros("UPDATE TpvParametros SET Valor=@p0 WHERE Ambito=@p1 AND Seccion=@p2 AND Clave=@p3", oDato, strAmbito, strSeccion, strClave) Then
                    ComandoParametros("INSERT INTO TpvParametros (Ambito,Seccion,Clave,Valor) VALUES (@p0,@p1,@p2,@p3)", strAmbito, strSeccion, strClave, oDato)
                End If
            Else
                Dim strActualiza As String = "UPDATE TpvParametrosAlternativos SET Valor=@p0 WHERE NumeroDeTienda=@p1 AND NumeroDeCaja=@p2 AND Ambito=@p3 AND Seccion=@p4 AND Clave=@p5"
                If Not ComandoParametros(strActualiza, oDato, intTienda, intCaja, strAmbito, strSeccion, strClave) Then
                    ' The shop's or till's first value: its readers (024, 012, the central) take its rows as
                    ' the whole set, so the general rows are copied first.
                    ComandoParametros("INSERT INTO TpvParametrosAlternativos (NumeroDeTienda,NumeroDeCaja,Ambito,Seccion,Clave,Valor,Notas,Tipo,Prioridad,Posicion,Sistema) " &
                                      "SELECT @p0,@p1,Ambito,Seccion,Clave,Valor,Notas,Tipo,Prioridad,Posicion,Sistema FROM TpvParametros WHERE NOT EXISTS (SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=@p0 AND NumeroDeCaja=@p1)", intTienda, intCaja)
                    If Not ComandoParametros(strActualiza, oDato, intTienda, intCaja, strAmbito, strSeccion, strClave) Then
                        ComandoParametros("INSERT INTO TpvParametrosAlternativos (NumeroDeTienda,NumeroDeCaja,Ambito,Seccion,Clave,Valor) VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", intTienda, intCaja, strAmbito, strSeccion, strClave, oDato)
                    End If
                End If
            End If
        Catch ex As Exception
            GuardarError("TPVParametrosAlternativosGuarda " & strAmbito & "/" & strSeccion & "/" & strClave & ": " & ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one field of an action (TPVTareas for "G", TPVTareasAlternativos for the shop or
    ''' till). With blnTodasLasTeclas the field is written for the action on every key page.
    ''' </summary>
    Public Shared Sub TPVTareasGuarda(ByVal strAccion As String, ByVal strCampo As String, ByVal oValor As Object, ByVal blnTodasLasTeclas As Boolean)
        Try
            If Not System.Text.RegularExpressions.Regex.IsMatch(strCampo, "^[A-Za-z]+$") Then Exit Sub
            Dim intTienda, intCaja As Integer
            OrigenTiendaCaja(intTienda, intCaja)
            Dim oDato As Object = IIf(oValor Is Nothing, DBNull.Value, oValor)
            If TypeOf oDato Is Boolean Then oDato = IIf(oDato, 1, 0)
            If intTienda = 0 Then
                ComandoParametros("UPDATE TPVTareas SET " & strCampo & "=@p0 WHERE Accion=@p1", oDato, strAccion)
            Else
                If Not ComandoParametros("UPDATE TPVTareasAlternativos SET " & strCampo & "=@p0 WHERE NumeroDeTienda=@p1 AND NumeroDeCaja=@p2 AND Accion=@p3", oDato, intTienda, intCaja, strAccion) Then
                    ' The action is not yet overridden here: copy its general row, then set the field.
                    ComandoParametros("INSERT INTO TPVTareasAlternativos (NumeroDeTienda,NumeroDeCaja,IdMenu,Accion,Tecla,Posicion,DeSector,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Literal,Fuente) " &
                                      "SELECT @p0,@p1,IdMenu,Accion,Tecla,Posicion,DeSector,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Literal,Fuente FROM TPVTareas WHERE Accion=@p2", intTienda, intCaja, strAccion)
                    ComandoParametros("UPDATE TPVTareasAlternativos SET " & strCampo & "=@p0 WHERE NumeroDeTienda=@p1 AND NumeroDeCaja=@p2 AND Accion=@p3", oDato, intTienda, intCaja, strAccion)
                End If
            End If
        Catch ex As Exception
            GuardarError("TPVTareasGuarda " & strAccion & "/" & strCampo & ": " & ex.Message, ex.StackTrace)
        End Try
    End Sub

    Private Shared Function FicheroLayout(ByVal strSeccion As String) As String
        Return strDirectorioDatos & "Layouts\T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "_" & strSeccion & ".xml"
    End Function

    ''' <summary>
    ''' Saves the columns and order of a grid view under its section name.
    ''' </summary>
    Public Shared Sub GuardaGridLayout(ByVal strSeccion As String, ByVal oVista As Object)
        Try
            Dim strFichero As String = FicheroLayout(strSeccion)
            Directory.CreateDirectory(Path.GetDirectoryName(strFichero))
            oVista.SaveLayoutToXml(strFichero)
        Catch ex As Exception
            GuardarError("GuardaGridLayout " & strSeccion & ": " & ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Restores a grid view saved by GuardaGridLayout, when there is one.
    ''' </summary>
    Public Shared Sub RecuperaGridLayout(ByVal strSeccion As String, ByVal oVista As Object)
        Try
            Dim strFichero As String = FicheroLayout(strSeccion)
            If File.Exists(strFichero) Then oVista.RestoreLayoutFromXml(strFichero)
        Catch ex As Exception
            GuardarError("RecuperaGridLayout " & strSeccion & ": " & ex.Message, ex.StackTrace)
        End Try
    End Sub

#End Region

#Region " Tablas de la aplicación "

    ''' <summary>
    ''' The key of a TPVTareas.Tecla text such as "F5" or "Control+F2" (Keys.None when empty or
    ''' not a key).
    ''' </summary>
    Public Shared Function KeyFromString(ByVal oTecla As Object) As Keys
        If oTecla Is Nothing OrElse IsDBNull(oTecla) OrElse CStr(oTecla).Trim = "" Then Return Keys.None
        Try
            Return CType(New KeysConverter().ConvertFromString(CStr(oTecla).Replace("Ctrl+", "Control+")), Keys)
        Catch ex As Exception
            Return Keys.None
        End Try
    End Function

    ''' <summary>
    ''' Condition on Vendedores for the sellers of this shop that are not obsolete.
    ''' </summary>
    Public Shared Function VendedoresWHERE() As String
        Return "(Obsoleto=0 OR Obsoleto IS NULL) AND (Tienda=" & intNumeroDeTienda & " OR Tienda=0 OR Tienda IS NULL)"
    End Function

    Public Shared Sub CargaVendedoresEnTablaAplicacion()
        dttVendedores = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE " & VendedoresWHERE() & " ORDER BY Vendedor", False, True)
        If dttVendedores IsNot Nothing Then dttVendedores.TableName = "Vendedores"
    End Sub

    ''' <summary>
    ''' Rows of a table for the search screens, from the central web service when this shop
    ''' consults it online (OnlineXxx of the shop, service not disabled), else from the local
    ''' database.
    ''' </summary>
    Private Shared Function CargaTabla(ByVal strTabla As String, ByVal strOrden As String, ByVal strColumnaOnline As String, ByVal strFiltro As String) As DataTable
        Dim strSQL As String = "SELECT * FROM " & strTabla
        If strFiltro IsNot Nothing AndAlso strFiltro <> "" Then strSQL &= " WHERE " & strFiltro
        strSQL &= " ORDER BY " & strOrden
        Dim dtt As DataTable = Nothing
        If blnUtilizarWS AndAlso Not blnDesactivadosWS AndAlso TieneValor(dttTienda, strColumnaOnline) Then
            Try
                dtt = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy
            Catch ex As Exception
                GuardarError("CargaTabla " & strTabla & " (WS): " & ex.Message, ex.StackTrace)
                blnDesactivadosWS = True
                dtt = Nothing
            End Try
        End If
        If dtt Is Nothing Then dtt = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        If dtt IsNot Nothing Then dtt.TableName = strTabla
        Return dtt
    End Function

    Public Shared Function CargaArticulosEnTablaAplicacion(Optional ByVal strFiltro As String = "", Optional ByVal intNumeroFilas As Long = 0, Optional ByVal blnRefrescar As Boolean = False) As Boolean
        If blnRefrescar AndAlso dtvArticulos IsNot Nothing Then strFiltro = dtvArticulos.RowFilter
        dttArticulos = CargaTabla("Articulos", "CodigoDeArticulo", "OnlineArticulos", strFiltro)
        If dttArticulos Is Nothing Then Return False
        dtvArticulos = New DataView(dttArticulos)
        Return True
    End Function

    Public Shared Function CargaClientesEnTablaAplicacion(Optional ByVal strFiltro As String = "", Optional ByVal blnRefrescar As Boolean = False) As Boolean
        Dim dttClientes As DataTable = CargaTabla("Clientes", "CodigoDeCliente", "OnlineConsultaCliente", strFiltro)
        If dttClientes Is Nothing Then Return False
        dtvClientes = New DataView(dttClientes)
        Return True
    End Function

    Public Shared Function CargaModelosEnTablaAplicacion(Optional ByVal strFiltro As String = "", Optional ByVal intNumeroFilas As Long = 0, Optional ByVal blnRefrescar As Boolean = False) As Boolean
        If blnRefrescar AndAlso dtvModelos IsNot Nothing Then strFiltro = dtvModelos.RowFilter
        Dim dttModelos As DataTable = CargaTabla("ArticulosModelo", "CodigoDeArticulo", "OnlineArticulos", strFiltro)
        If dttModelos Is Nothing Then Return False
        dtvModelos = New DataView(dttModelos)
        Return True
    End Function

    ''' <summary>
    ''' Number of customer address rows matching the filter (all when empty).
    ''' </summary>
    Public Shared Function NumeroFilasClientesDireccionesVarias(ByVal strFiltro As String) As Integer
        Dim strSQL As String = "SELECT COUNT(*) FROM DireccionesVarias"
        If strFiltro <> "" Then strSQL &= " WHERE " & strFiltro
        Try
            Return CInt(VGSQL.ExecuteSQLScalar(strSQL, False))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Kitchen printers of the order's lines: the families' printer and its second one.
    ''' </summary>
    Public Shared Sub ObtenerImpresorasCocinaPedido(ByVal oIdPedido As Object, ByRef lstrImpresora As List(Of String), ByRef lstrImpresoraRE As List(Of String))
        If lstrImpresora Is Nothing Then lstrImpresora = New List(Of String)
        If lstrImpresoraRE Is Nothing Then lstrImpresoraRE = New List(Of String)
        Try
            Dim dtt As DataTable = VGSQL.ExecuteSQL2DT("SELECT DISTINCT F.ImpresoraCocina, F.ImpresoraCocinaRE FROM TPVVentasEnReposoLin L INNER JOIN Articulos A ON A.CodigoDeArticulo=L.CodigoDeArticulo INNER JOIN FamiliasDeArticulos F ON F.Familia=A.Familia WHERE L.ID=" & Val(oIdPedido), False, True)
            For Each drw As DataRow In dtt.Rows
                If Not IsDBNull(drw(0)) AndAlso Not lstrImpresora.Contains(CStr(drw(0))) Then lstrImpresora.Add(CStr(drw(0)))
                If Not IsDBNull(drw(1)) AndAlso Not lstrImpresoraRE.Contains(CStr(drw(1))) Then lstrImpresoraRE.Add(CStr(drw(1)))
            Next
        Catch ex As Exception
            GuardarError("ObtenerImpresorasCocinaPedido: " & ex.Message, ex.StackTrace)
        End Try
    End Sub

#End Region

#Region " Periféricos, pasarela y tareas "

    ''' <summary>
    ''' Opens the cash drawer configured for this till (Cajon parameters), noting why.
    ''' </summary>
    Public Shared Function ProcesoAperturaDeCajon(ByVal strOrigen As String) As Boolean
        Try
            Dim blnMaquina As Boolean
            Dim blnCobradoMaquina As Boolean = CobroConMaquinaDeEfectivo(strOrigen, blnMaquina)
            If blnMaquina Then Return blnCobradoMaquina
            Dim dttCajon As DataTable = Parametros.Cajon.Configuracion.dttCajon
            If dttCajon Is Nothing OrElse dttCajon.Rows.Count = 0 Then Return True
            If dttCajon.Columns.Contains("Activo") AndAlso Not IsDBNull(dttCajon.Rows(0)("Activo")) AndAlso Not CBool(dttCajon.Rows(0)("Activo")) Then Return True
            Dim oCajon As New DirectPrintHelper(dttCajon)
            oCajon.SecuenciaAperturaCajon = Parametros.Cajon.Configuracion.strCadenaImpresionCajon
            oCajon.Imprimir()
            If CBool(dttCaja.Rows(0)("RegistrarActividad")) Then CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Apertura de cajón: " & strOrigen)
            Return True
        Catch ex As Exception
            ErrorHandler("Error abriendo cajón (" & strOrigen & "): " & ex.Message, SeveridadError.Informacion)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Card payment of a collection's card part (Venta.ImportesDePago) through the shop's gateway
    ''' (Tiendas.PasarelaPago), and of its FENVOBEX part through that service. blnAnulacion cancels
    ''' the charge made. True when the gateway accepted it or there was nothing to charge; sets
    ''' blnCobradoConPasarelaPago.
    ''' </summary>
    Public Shared Function PasarelaDePago(ByVal blnAnulacion As Boolean, ByVal enmTipo As Constantes.TipoMovimientoDeFondos) As Boolean
        Dim blnResultado As Boolean = False
        Dim strPasarela As String = ""
        Try
            If dttTienda.Columns.Contains("PasarelaPago") AndAlso Not IsDBNull(dttTienda.Rows(0)("PasarelaPago")) Then strPasarela = CStr(dttTienda.Rows(0)("PasarelaPago"))
            If blnAnulacion Then
                ' Only a charge that went through is cancelled.
                If Not blnCobradoConPasarelaPago OrElse strPasarela = "" Then Return True
            Else
                blnCobradoConPasarelaPago = False
                PasarelaPago.PayLINK.SEQRersReference = ""
                ' The mobile payment goes through its own service, whatever the shop's gateway.
                Dim dblFENVOBEX As Double = ImporteFENVOBEX()
                If dblFENVOBEX <> 0 AndAlso Not PasarelaPago.FENVOBEX.Enviar(dblFENVOBEX) Then Return False
                If strPasarela = "" Then Return True
            End If
            Dim dttFormaPago As DataTable = Nothing
            Dim dblImporte As Double = 0
            If Not blnAnulacion Then
                dblImporte = ImporteTarjeta(dttFormaPago)
                ' Nothing paid by card: nothing for the gateway (the kiosk also takes cash).
                If dblImporte = 0 AndAlso strPasarela <> "Kiosk GM Vending" Then Return True
            End If
            Select Case strPasarela
                Case "PayLINK"
                    blnResultado = If(blnAnulacion, PasarelaPago.PayLINK.EnviarAnulacion(), PasarelaPago.PayLINK.Enviar(dblImporte))
                Case "PayLINK EMV"
                    blnResultado = If(blnAnulacion, PasarelaPago.PayLINKEMV.EnviarAnulacion(), PasarelaPago.PayLINKEMV.Enviar(dblImporte))
                Case "ConexFlow"
                    blnResultado = If(blnAnulacion, PasarelaPago.ConexFlow.EnviarAnulacion(), PasarelaPago.ConexFlow.Enviar(dblImporte))
                Case "Kiosk GM Vending"
                    ' The kiosk has no cancellation: it takes the whole amount, cash or card.
                    If blnAnulacion Then Return True
                    If dttFormaPago Is Nothing Then
                        dttFormaPago = VGSQL.TablaConParametros("SELECT * FROM FormasDePago WHERE FormaDePago=@p0", Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual)
                        dblImporte = ImporteEfectivo()
                    End If
                    If dblImporte = 0 OrElse dttFormaPago.Rows.Count = 0 Then Return True
                    blnResultado = PasarelaPago.KSS.Enviar(dblImporte, dttFormaPago)
                Case "Sipec"
                    blnResultado = If(blnAnulacion, PasarelaPago.Sipec.EnviarAnulacion(), PasarelaPago.Sipec.Enviar(dblImporte))
                Case "Sipay Plus"
                    blnResultado = If(blnAnulacion, PasarelaPago.SipayPlus.EnviarAnulacion(), PasarelaPago.SipayPlus.Enviar(dblImporte))
                Case "Sermepa"
                    blnResultado = If(blnAnulacion, PasarelaPago.Sermepa.EnviarAnulacion(), PasarelaPago.Sermepa.Enviar(dblImporte))
                Case Else
                    blnResultado = False
            End Select
        Catch ex As Exception
            ErrorHandler("PasarelaDePago " & strPasarela & ": " & ex.Message, SeveridadError.Informacion)
            blnResultado = False
        End Try
        ' A cancellation the gateway did not accept leaves the charge standing.
        blnCobradoConPasarelaPago = If(blnAnulacion, Not blnResultado, blnResultado)
        Return blnResultado
    End Function

    ''' <summary>
    ''' Starts a task of the back office (the utilities program named in the parameters) with
    ''' its code and parameters.
    ''' </summary>
    Public Shared Sub LanzaTareaERP(ByVal strTarea As String, ByVal strParametros As String)
        Try
            Dim strPrograma As String = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
            If strPrograma = "" Then Exit Sub
            If Not Path.IsPathRooted(strPrograma) Then strPrograma = strDirectorioAplicacion & strPrograma
            Process.Start(strPrograma, "TAREA=" & strTarea & IIf(strParametros = "", "", "," & strParametros))
        Catch ex As Exception
            ErrorHandler("LanzaTareaERP " & strTarea & ": " & ex.Message, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Records in the activity file that the till is in use.
    ''' </summary>
    Public Shared Sub EnviarActividad()
        Try
            If TieneValor(dttCaja, "RegistrarActividad") Then CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Actividad " & strIdPCUsuario)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the licence record from the licence service (web installs) or the licence file.
    ''' </summary>
    Public Shared Function ActualizarDatosLic() As Boolean
        Dim oLicencia As New Licencia
        If blnCloud OrElse blnSydeRel OrElse blnLicenciaWeb Then Return oLicencia.InicializarRegistroWS()
        Return oLicencia.InicializarRegistro()
    End Function

    ''' <summary>
    ''' Closes the ports the till opened and writes what is pending before the program ends.
    ''' </summary>
    Public Shared Sub AccionesParaCerrarTpv()
        Try
            If oVisorSerial IsNot Nothing AndAlso oVisorSerial.IsOpen Then oVisorSerial.Close()
            If oBalanzaSerial IsNot Nothing AndAlso oBalanzaSerial.IsOpen Then oBalanzaSerial.Close()
        Catch ex As Exception
            GuardarError("AccionesParaCerrarTpv: " & ex.Message, ex.StackTrace)
        End Try
        Try
            If TieneValor(dttCaja, "RegistrarActividad") Then CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Cierre del TPV")
        Catch ex As Exception
        End Try
        ' Last: the CashGuard session's end also ends the program.
        CerrarMaquinaDeEfectivo()
    End Sub

#End Region

End Class
