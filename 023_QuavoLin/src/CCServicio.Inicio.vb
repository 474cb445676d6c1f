Imports System.IO
Imports System.ServiceProcess
Imports System.Timers
Imports System.Xml.Serialization

''' <summary>
''' Start and stop of the service: settings from the .xml that the settings editor writes, the
''' connection, the web service and the timers that queue the jobs.
''' </summary>
Partial Public Class CCServicio

    Private Shared RelojDiario As System.Timers.Timer
    Private Shared RelojPuntos As System.Timers.Timer
    Private Shared RelojMensajes As System.Timers.Timer
    Private Shared RelojAuditoria As System.Timers.Timer
    Private Shared RelojEstVen As System.Timers.Timer
    Private Shared RelojMovAlm As System.Timers.Timer
    Private Shared RelojSincronizar As System.Timers.Timer
    Private Shared RelojGeneralCola As System.Timers.Timer

    Private Shared dttOperaciones As DataTable
    Private Shared bMasterFranquicia As Boolean
    Private Shared iContadorCambiosDePrecios As Integer
    Private Shared sFechaDesdeCambiosDePrecios As String = ""
    Private Shared sFechaHastaCambiosDePrecios As String = ""

    Public Sub New()
        Me.ServiceName = "QUAVOLIN"
    End Sub

    ''' <summary>
    ''' mono-service (or the Service Control Manager) runs it with no arguments. "/console" runs it
    ''' in the foreground until Enter is pressed.
    ''' </summary>
    Public Shared Sub Main(ByVal args() As String)
        Dim oServicio As New CCServicio
        If args.Length > 0 AndAlso args(0).ToLower = "/console" Then
            oServicio.OnStart(args)
            Console.WriteLine("QUAVOLIN en marcha. Pulse Intro para terminar.")
            Console.ReadLine()
            oServicio.OnStop()
        Else
            ServiceBase.Run(oServicio)
        End If
    End Sub

    ''' <summary>
    ''' Reads the service settings from the .xml beside the executable (QuavoLin.exe reads
    ''' QuavoLin.xml).
    ''' </summary>
    Public Shared Function LeerConfiguracion(ByVal sFichero As String) As Aplicacion
        Dim x As New XmlSerializer(GetType(Aplicacion))
        Using fs As New FileStream(sFichero, FileMode.Open, FileAccess.Read)
            Return x.Deserialize(fs)
        End Using
    End Function

    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim dttEmpresa As DataTable

        Aplicacion.Filename = Aplicacion.NombreFicheroLog()
        Aplicacion.olog = New StreamWriter(Aplicacion.Filename, True)

        oAplicacion = LeerConfiguracion(Path.ChangeExtension(System.Reflection.Assembly.GetExecutingAssembly.Location, ".xml"))
        If Aplicacion.blnSQLCompact Then
            Aplicacion.strConnectionString = "Data Source=" & oAplicacion.BaseDatos & ";Password=" & oAplicacion.Password
            Aplicacion.oConexion = New SqlServerCe.SqlCeConnection(Aplicacion.strConnectionString)
        Else
            Aplicacion.strConnectionString = "Initial Catalog=" & oAplicacion.BaseDatos & ";Data Source=" & oAplicacion.Server & _
                ";User Id=" & oAplicacion.Usuario & ";Pwd=" & oAplicacion.Password & ";"
            Aplicacion.oConexion = New SqlClient.SqlConnection(Aplicacion.strConnectionString)
        End If

        ' The store, the central client id, the web service address and its credentials are
        ' those of the till's company row.
        oweb = New web.VgeServicios
        dttEmpresa = Aplicacion.ExecuteSQL2DT("SELECT NumeroDeTiendaTPV, WCliente, UrlWS, UsuarioWS, PasswordWS FROM Empresa")
        If dttEmpresa IsNot Nothing AndAlso dttEmpresa.Rows.Count > 0 Then
            With dttEmpresa.Rows(0)
                If Not IsDBNull(.Item("NumeroDeTiendaTPV")) Then Tienda = .Item("NumeroDeTiendaTPV")
                If Not IsDBNull(.Item("WCliente")) Then Aplicacion.IdClienteSydeRel = .Item("WCliente")
                If Not IsDBNull(.Item("UrlWS")) AndAlso CStr(.Item("UrlWS")) <> "" Then oweb.Url = .Item("UrlWS")
                Dim oCredenciales As New web.VgeCredencialesUsuario
                oCredenciales.Usuario = IIf(IsDBNull(.Item("UsuarioWS")), "", .Item("UsuarioWS"))
                oCredenciales.Password = IIf(IsDBNull(.Item("PasswordWS")), "", .Item("PasswordWS"))
                oweb.VgeCredencialesUsuarioValue = oCredenciales
            End With
        End If
        Try
            bSincronizarConCentral = Aplicacion.ExecuteScalar("SELECT Sincronizar FROM Tiendas WHERE NumeroDeTienda=" & Tienda)
        Catch ex As Exception
            bSincronizarConCentral = False
        End Try

        ' The Grabar* and Sincronizar functions of the till's communications class work on the
        ' till's own settings.
        CynoRex.TPV.Net.ConnectionParams.Server = oAplicacion.Server
        CynoRex.TPV.Net.ConnectionParams.Database = oAplicacion.BaseDatos
        CynoRex.TPV.Net.ConnectionParams.User = oAplicacion.Usuario
        CynoRex.TPV.Net.ConnectionParams.Pwd = oAplicacion.Password
        CynoRex.TPV.Net.Aplicacion.blnSQLCompac = Aplicacion.blnSQLCompact
        CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda = Tienda
        CynoRex.TPV.Net.Aplicacion.iOfficeClienteID = Aplicacion.IdClienteSydeRel
        CynoRex.TPV.Net.Aplicacion.WS = oweb
        CynoRex.TPV.Net.Aplicacion.EnviarDatosDeTodasLasTiendas = oAplicacion.EnviarDatosDeTodasLasTiendas
        CynoRex.TPV.Net.Aplicacion.LogExtendido = oAplicacion.LogExtendido

        aCola = New Queue
        Aplicacion.EscribeLog(Now & "   Servicio iniciado. Tienda " & Tienda & ", " & oweb.Url)

        ' No setting holds the job intervals (Intervalos is the wait between reconnection tries):
        ' every job is queued once a minute and the queue is run every 15 seconds.
        Dim dIntervalo As Double = 60000
        RelojDiario = CrearReloj(dIntervalo, AddressOf RelojDiario_Elapsed)
        RelojPuntos = CrearReloj(dIntervalo, AddressOf RelojPuntos_Elapsed)
        RelojMensajes = CrearReloj(dIntervalo, AddressOf RelojMensajes_Elapsed)
        RelojAuditoria = CrearReloj(dIntervalo, AddressOf RelojAuditoria_Elapsed)
        RelojEstVen = CrearReloj(dIntervalo, AddressOf RelojEstVen_Elapsed)
        RelojMovAlm = CrearReloj(dIntervalo, AddressOf RelojMovAlm_Elapsed)
        RelojSincronizar = CrearReloj(dIntervalo, AddressOf RelojSincronizar_Elapsed)
        RelojGeneralCola = CrearReloj(15000, AddressOf RelojGeneralCola_Elapsed)
    End Sub

    Protected Overrides Sub OnStop()
        For Each oReloj As System.Timers.Timer In New System.Timers.Timer() {RelojDiario, RelojPuntos, RelojMensajes, RelojAuditoria, RelojEstVen, RelojMovAlm, RelojSincronizar, RelojGeneralCola, RelojIntentosConexion}
            If oReloj IsNot Nothing Then
                oReloj.Stop()
                oReloj.Dispose()
            End If
        Next
        Aplicacion.EscribeLog(Now & "   Servicio detenido.")
        Aplicacion.olog.Close()
    End Sub

    Private Shared Function CrearReloj(ByVal dIntervalo As Double, ByVal oManejador As ElapsedEventHandler) As System.Timers.Timer
        Dim oReloj As New System.Timers.Timer(dIntervalo)
        AddHandler oReloj.Elapsed, oManejador
        oReloj.Start()
        Return oReloj
    End Function

    ''' <summary>
    ''' The till's GrabarTarifas, counting the price changes in the service's own counters.
    ''' </summary>
    Private Shared Function GrabarTarifas(ByVal sTarifa As String, ByVal sArticulo As String, ByRef sMsg As String) As Boolean
        Return CynoRex.TPV.Net.ServicioComunicaciones.GrabarTarifas(sTarifa, sArticulo, sMsg, iContadorCambiosDePrecios, sFechaDesdeCambiosDePrecios, sFechaHastaCambiosDePrecios)
    End Function

    Private Shared Function ServidorSQLResponde() As Boolean
        Try
            Using oCn As New SqlClient.SqlConnection(Aplicacion.strConnectionString)
                oCn.Open()
            End Using
            Return True
        Catch ex As Exception
            Aplicacion.EscribeLog(Now & "   No se pudo conectar al servidor: " & oAplicacion.Server & " " & ex.Message)
            Return False
        End Try
    End Function

End Class
