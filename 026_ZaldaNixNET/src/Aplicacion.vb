Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess.ServiceController
Imports System.ServiceProcess

''' <summary>
''' Used as a holder of Shared members: every field here is process-wide, so a value written by one
''' form (for example Servidor or oIniIO) is what every later caller sees until something overwrites
''' it.
''' </summary>
Public Class Aplicacion

    Public Enum enumTipoEdicion
        E_ALTA
        E_EDICIO
        E_MODIFICAT
    End Enum

    ''' <summary>
    ''' Base name of the application INI: ObtenerZaldaNixIni builds '&lt;startup folder&gt;\' &amp;
    ''' this &amp; '.INI', so changing the value changes which file gsFicheroIni points to.
    ''' </summary>
    Public Shared NOM_APLICACIO_VG As String = "ZALDANIX"
    ''' <summary>
    ''' Declared without an As clause, so this field and the next are typed Object rather than
    ''' String; using them where a String is required relies on late conversion.
    ''' </summary>
    Public Shared NOM_APLICACIO_CLIENT = "TelviZa RS-GP"
    Public Shared NOM_APLICACIO_TPV = "TelviZa Tpv NET"
    ''' <summary>
    ''' Numeric task codes compared by value elsewhere; Intro also reuses
    ''' ELIMINAR_ELIMINACION_REGISTROS (13) as a character code, so renumbering that constant
    ''' changes keyboard handling too.
    ''' </summary>
    Public Const ACTUALIZAR_PROMOCIONES = 1
    Public Const CAMBIO_SITUACION_RECIBOS = 2
    Public Const CAMBIO_TARIFAS = 3
    Public Const QUITAR_NOVEDAD_ARTICULOS = 4
    Public Const ACTUALIZAR_PRECIOS_MEDIOS = 5
    Public Const RECALCULAR_DOCUMENTOS_TIENDA = 6
    Public Const ACTUALIZAR_PUNTOS = 7
    Public Const GENERAR_CHEQUE_REGALO = 8
    Public Const BORRAR_DATOS_TEMPORALES = 9
    Public Const ELIMINAR_PRESUPUESTOS_CADUCADOS = 10
    Public Const ELIMINAR_EVENTOS_AUDITORIA = 11
    Public Const ELIMINAR_MENSAJES = 12
    Public Const ELIMINAR_ELIMINACION_REGISTROS = 13
    Public Const ELIMINAR_EVENTOS_COM = 14
    Public Const ELIMINAR_CINTA_CONTROL = 15
    Public Const ELIMINAR_ERRORES_SINCRONIZACION = 16
    Public Const COPIA_SEGURIDAD = 17
    Public Const COPIA_SEGURIDAD_PERSONALIZADA = 18
    Public Const ELIMINAR_LOGS = 19
    Public Const ELIMINAR_FICHEROS_COMUNICACIONES = 20
    Public Const LANZAR_UPDATE = 20
    Public Const ACTUALIZAR_LICENCIA = 50
    Public Const TAREAS_PROGRAMADAS = 99

    Public Enum enumTipoSeguridad
        TipoUsuario
        TipoGrupo
        TipoTraspaso
    End Enum

    ''' <summary>
    ''' Fixed identifiers compared by value; they are not a contiguous range (85, 89, 160, 165, 185,
    ''' 200 to 208), so code must refer to each one by name rather than loop over numbers.
    ''' </summary>
    Public Const ID_CONFIGURAR_EMPRESA_GENERAL As Long = 85
    Public Const ID_CONFIGURAR_EMPRESA_ARCHIVO As Long = 201
    Public Const ID_CONFIGURAR_EMPRESA_ALMACEN As Long = 200
    Public Const ID_CONFIGURAR_EMPRESA_COMPRAS As Long = 202
    Public Const ID_CONFIGURAR_EMPRESA_VENTAS As Long = 203
    Public Const ID_CONFIGURAR_EMPRESA_FINANCIERO As Long = 204
    Public Const ID_CONFIGURAR_EMPRESA_UTILES As Long = 89
    Public Const ID_CONFIGURAR_EMPRESA_CRM As Long = 205
    Public Const ID_CONFIGURAR_EMPRESA_PARAMETROS As Long = 160
    Public Const ID_CONFIGURAR_EMPRESA_INFORMES As Long = 165
    Public Const ID_CONTROLPRESENCIA As Long = 185
    Public Const ID_CONFIGURAR_EMPRESA_FABRICACION As Long = 208

    Public Const ID_AUDITORIA As Long = 206
    Public Const ID_SESIONESABIERTAS As Long = 207

    Public Const ID_SEGURIDAD As Long = 300
    Public Const ID_SEGURIDAD_GRUPOS As Long = 390
    Public Const ID_SEGURIDAD_USUARIOS As Long = 391
    Public Const ID_SEGURIDAD_TRASPASO As Long = 392

    Private Declare Ansi Function GetPrivateProfileStringKey Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
    ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Shared transaction slot, Nothing until some caller assigns one; being process-wide, it can
    ''' hold only one transaction at a time.
    ''' </summary>
    Public Shared TransactionTraspaso As SqlTransaction = Nothing
    ''' <summary>
    ''' Win32 call that writes the Windows directory into lpBuffer; ObtenerVgeIni and
    ''' ObtenerZaldaNixIni treat that directory as the place to copy a missing INI from.
    ''' </summary>
    Private Declare Ansi Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Long) As Long

    Public Shared NumReg As Integer
    ''' <summary>
    ''' Full path of the application INI, set by ObtenerZaldaNixIni;
    ''' ObtenerPathAplicacionSERVER_INI, SalirForzadoConfiguracionEmpresa and DetenerServicio read
    ''' it.
    ''' </summary>
    Public Shared gsFicheroIni As String
    ''' <summary>
    ''' Full path of the second INI, set by ObtenerVgeIni; ObtenerDirectorioVge and
    ''' ObtenerConnectionStringConfiguracionEmpresa call ObtenerVgeIni themselves when it is still
    ''' Nothing.
    ''' </summary>
    Public Shared gsFicheroVGEIni As String
    Public Shared UltimaVersionBD As String = ""
    Public Shared strDirectorioWindows As String
    ''' <summary>
    ''' Shared INI accessor. SalirForzadoConfiguracionEmpresa and DetenerServicio replace it with
    ''' one on gsFicheroIni, and RestaurarCopia, RealizarCopiaSeguridad and AdjuntarBase use it
    ''' without a Nothing check, so it must be assigned before those run.
    ''' </summary>
    Public Shared oIniIO As IniFileIO
    Public Shared ModoTS As String = ""
    Public Shared Usuario_Aplicacion As String = ""
    Public Shared UsuariAplicacio As CUsuari
    Public Shared blnLicenciaFree As Boolean

    ''' <summary>
    ''' Chooses which typed default CheckDBNull returns for DBNull; it has no effect on non-null
    ''' values.
    ''' </summary>
    Public Enum enumObjectType
        StrType = 0
        IntType = 1
        DblType = 2
        BoolType = 3
    End Enum

    ''' <summary>
    ''' Esta funcion retorn ordenada la sentecia
    ''' y añade las comillas simples adecuadamente
    ''' </summary>
    Public Shared Function DataStr(ByVal obj As Object) As String
        Dim vResult As String
        Dim ValorAux As Object

        ' Nothing and DBNull both become the empty string, so the result is always a quoted
        ' literal ('') and never the SQL NULL keyword.
        ValorAux = obj
        If obj Is Nothing Then ValorAux = ""
        If IsDBNull(obj) Then ValorAux = ""

        ' Each single quote is doubled so the value cannot end the literal early: O'Neil becomes
        ' 'O''Neil'.
        vResult = "'" + Replace(ValorAux.ToString, "'", "''") + "'"
        DataStr = vResult
    End Function
    ''' <summary>
    ''' Recupera valores de tipo Boolean
    ''' </summary>
    Public Shared Function DataBool(ByVal obj As Object) As String
        Dim vResult As String
        Dim Valor_Aux As Object

        Valor_Aux = obj
        ' DBNull is read as false; Nothing is left as it is, and CBool turns it into False as
        ' well.
        If IsDBNull(obj) Then Valor_Aux = "0"
        ' CBool followed by CInt gives -1 for True and 0 for False; Str pads non-negative numbers
        ' with a leading space, which Trim removes, so False becomes "0" and True becomes "-1".
        Valor_Aux = Trim(Str(CInt(CBool(Valor_Aux))))
        ' The -1 from a True value is mapped to "1" so the text suits a SQL bit column; a value
        ' CBool cannot read, such as "abc", throws to the caller because nothing here catches it.
        vResult = IIf(Valor_Aux = "-1", "1", Valor_Aux)   'Aquesta prova es fa perque en algunes ocasions en passar-hi un boolean == 1 ho *converteix a -1.
        DataBool = vResult
    End Function


    ''' <summary>
    ''' Recupera valores de tipo Long
    ''' </summary>
    Public Shared Function DataLng(ByVal obj As Object) As String
        Dim vResult As String
        Dim Valor_Aux As Object

        Valor_Aux = obj
        ' DBNull becomes 0 here, so it yields a number rather than the Null keyword produced
        ' below.
        If IsDBNull(obj) Then Valor_Aux = 0

        ' Anything IsNumeric rejects, for example "12a", is emitted as the unquoted SQL keyword
        ' Null.
        If Not IsNumeric(Valor_Aux) Then
            vResult = "Null"

        Else
            ' CLng rounds halves to even (2.5 gives 2, 3.5 gives 4), and Str keeps a leading space
            ' for non-negative values, so 42 produces " 42"; the space is harmless inside a SQL
            ' statement.
            vResult = Str(CLng(Valor_Aux))
        End If

        DataLng = vResult
    End Function

    ''' <summary>
    ''' Recupera valores de tipo Date
    ''' </summary>
    Public Shared Function DataDate(ByVal obj As Object, Optional ByVal bDateTime As Boolean = False) As String
        Dim vResult As String
        Dim Valor_Aux As Object

        Valor_Aux = obj
        ' DBNull yields '' (empty quoted text), not the NULL keyword.
        If IsDBNull(obj) Then
            Valor_Aux = ""
        ElseIf Not bDateTime Then
            ' SQL Server reads the unseparated yyyyMMdd form the same way under any language or
            ' date-format setting; with bDateTime the time is appended as HH:mm:ss in 24-hour
            ' form. CDate throws on text it cannot parse, and nothing here catches it.
            Valor_Aux = Format(CDate(obj), "yyyyMMdd")
        Else
            Valor_Aux = Format(CDate(obj), "yyyyMMdd HH:mm:ss")
        End If

        vResult = "'" & Valor_Aux & "'"

        DataDate = vResult
    End Function

    Public Shared Function CheckDBNull(ByVal obj As Object, Optional ByVal ObjectType As enumObjectType = enumObjectType.StrType) As Object
        Dim Valor_Aux As Object
        ' Only DBNull gets a typed default ("", 0, 0.0 or False, chosen by ObjectType); any
        ' non-null value comes back as CStr text whatever ObjectType says, so CheckDBNull(5,
        ' IntType) returns "5" while CheckDBNull(DBNull.Value, IntType) returns 0.
        Valor_Aux = obj
        If ObjectType = enumObjectType.StrType And IsDBNull(obj) Then
            Valor_Aux = ""
        ElseIf ObjectType = enumObjectType.IntType And IsDBNull(obj) Then
            Valor_Aux = 0
        ElseIf ObjectType = enumObjectType.DblType And IsDBNull(obj) Then
            Valor_Aux = 0.0
        ElseIf ObjectType = enumObjectType.BoolType And IsDBNull(obj) Then
            Valor_Aux = False
        ElseIf IsDBNull(obj) Then
            Valor_Aux = ""
        Else
            Valor_Aux = CStr(obj)
        End If

        CheckDBNull = Valor_Aux

    End Function

    Public Shared Function IniciarServicio() As Boolean
        ' Returns True when the service was started here or was already in a state other than
        ' Stopped, and False when it is not found or Start throws; each outcome is also shown to
        ' the user in a message box.
        IniciarServicio = False
        ' The list is fetched afresh on every call and stored in the Shared servicios array; on a
        ' platform without service support it is empty.
        servicios = ObtenerServicios()
        For j As Integer = 0 To servicios.Length - 1
            ' The service is matched by its upper-cased name against a fixed name, and the first
            ' match wins.
            If servicios(j).ServiceName.ToUpper = "VGEAGENTNET" Then
                servicio = servicios(j)
                Exit For
            End If
        Next
        ' The chosen controller is kept in servicio for the next call; the others are released.
        For j As Integer = 0 To servicios.Length - 1
            If servicios(j) IsNot servicio Then servicios(j).Dispose()
        Next
        If Not servicio Is Nothing Then
            ' Refresh drops the status cached inside the controller, so the check below sees the
            ' current state rather than the one from a previous call.
            servicio.Refresh()
            ' Only Stopped leads to Start; any other status, including pending or paused states,
            ' is reported as already started and returns True.
            If servicio.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ' Start only issues the request and returns without waiting for the service to
                    ' reach Running.
                    servicio.Start()
                    MsgBox("Servicio iniciado con éxito", MsgBoxStyle.Information, Traducir("Aviso"))
                    Return True
                Catch ex As Exception
                    MsgBox("Error iniciando el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End Try
            Else
                MsgBox("El servicio ya está iniciado", MsgBoxStyle.Information, Traducir("Aviso"))
                Return True
            End If
        Else
            MsgBox("Servicio NO encontrado, no se ha podido iniciar", MsgBoxStyle.Information, Traducir("Aviso"))
        End If
    End Function

    ''' <summary>
    ''' Connection details shared by the whole process (all four are String); Argumentos or
    ''' ObtenerUltimaEmpresaAbierta fill them, and ObtenerConnectionStringConfiguracionEmpresa turns
    ''' them into a connection string.
    ''' </summary>
    Public Shared Servidor, BaseDatos, Usuario, Password As String
    Public Shared PathCliente As String
    ''' <summary>
    ''' Set from IDTAREA by Argumentos; a value above zero is what makes
    ''' SalirForzadoConfiguracionEmpresa act at all.
    ''' </summary>
    Public Shared IdTareaConfiguracionEmpresa As Long
    Public Shared IdSeccionConfiguracionEmpresa As String
    ''' <summary>
    ''' Set from IDPC; SalirForzadoConfiguracionEmpresa uses it as the key under the
    ''' ConfiguracionEmpresa section when it writes OK.
    ''' </summary>
    Public Shared IdPCConfiguracionEmpresa As String
    ''' <summary>
    ''' Controllers returned by the last ObtenerServicios call made from the service routines; those
    ''' routines dispose every element except the one kept in servicio.
    ''' </summary>
    Private Shared servicios As System.ServiceProcess.ServiceController()

    ' Los servicios de la máquina; donde el sistema no da la lista (Mono fuera de Windows), ninguno
    Public Shared Function ObtenerServicios() As System.ServiceProcess.ServiceController()
        Try
            Return System.ServiceProcess.ServiceController.GetServices()
        Catch ex As NotImplementedException
            ' An empty array makes the search loops in the service routines run zero times.
            Return New System.ServiceProcess.ServiceController() {}
        End Try
    End Function
    ''' <summary>
    ''' Controller chosen by the last search; it is kept undisposed so later calls can Refresh and
    ''' reuse it.
    ''' </summary>
    Private Shared servicio As System.ServiceProcess.ServiceController

    Public Shared Sub Argumentos(ByVal CmdArgs As String)
        ' The expected form is 'KEY=value,KEY=value'. An empty string changes nothing, and Nothing
        ' throws here because Length is read outside the Try.
        If CmdArgs.Length > 0 Then
            Dim sParametros() As String
            Dim iCont As Integer
            Dim sDatos() As String
            Try
                ' Values therefore cannot contain a comma, and an item with more than one '=' (for
                ' example 'PASSWORD=a=b') splits into three parts and is skipped by the check
                ' below.
                sParametros = Split(CmdArgs, ",")
                If (UBound(sParametros)) > -1 Then
                    For iCont = 0 To UBound(sParametros)
                        sDatos = Split(sParametros(iCont), "=")
                        If UBound(sDatos) = 1 Then
                            Dim Parametro As String
                            ' Keys are trimmed and upper-cased, so ' bd = Ventas ' sets BaseDatos
                            ' to 'Ventas'; unknown keys fall through the Select and are ignored.
                            Parametro = UCase(Trim(sDatos(0)))
                            Select Case Parametro
                                Case "SQL"
                                    Servidor = Trim(sDatos(1))
                                Case "BD"
                                    BaseDatos = Trim(sDatos(1))
                                Case "USUARIO"
                                    Usuario = Trim(sDatos(1))
                                Case "PASSWORD"
                                    Password = Trim(sDatos(1))
                                Case "PATHCLIENTE"
                                    PathCliente = Trim(sDatos(1))
                                Case "IDTAREA"
                                    ' This is an implicit String-to-Long conversion, so a
                                    ' non-numeric IDTAREA throws and lands in the Catch below.
                                    IdTareaConfiguracionEmpresa = Trim(sDatos(1))
                                Case "IDSECCION"
                                    IdSeccionConfiguracionEmpresa = Trim(sDatos(1))
                                Case "IDPC"
                                    IdPCConfiguracionEmpresa = Trim(sDatos(1))
                                Case "ULTIMAVERSIONBD"
                                    UltimaVersionBD = Trim(sDatos(1))
                                Case "MODOTS"
                                    ModoTS = Trim(sDatos(1))
                                Case "USUARIO_APLICACION"
                                    Usuario_Aplicacion = Trim(sDatos(1))
                            End Select
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any failure blanks only the server and the database; fields parsed before the
                ' failing item keep their new values.
                Servidor = ""
                BaseDatos = ""
            End Try

        End If
    End Sub


    Public Shared Function Traducir(ByVal sId As String) As String
        ' Every path returns sId unchanged: the result is set first, nothing between can fail, and
        ' the error handler also returns sId.
        Traducir = sId
        On Error GoTo L0

        Exit Function
L0:
        Return sId
    End Function

    Public Shared lTimeOutConfigurarEmpresa As Long = 60
    Public Shared Function SalirForzadoConfiguracionEmpresa(Optional ByVal bForzarSalir As Boolean = False) As Boolean
        ' Acts only when the program was started with IDTAREA above zero. The result is never
        ' assigned, so whenever the function returns, it returns False.
        If IdTareaConfiguracionEmpresa > 0 Then
            Dim bSalir As Boolean = True
            If Not bForzarSalir Then
                ' Without bForzarSalir, an open MDI child that is one of the configuration,
                ' alternative-accounts or audit forms keeps the process alive; the comparison uses
                ' upper-cased form names.
                For Each frm As Form In MDIServer.MdiChildren
                    ' Like with the trailing * matches every form whose name starts with
                    ' frmConfigurarEmpresa, such as frmConfigurarEmpresaVentas.
                    If UCase(frm.Name) Like UCase("frmConfigurarEmpresa*") Or _
                        UCase(frm.Name) = UCase("frmConceptosCuentasAlternativas") Or _
                        UCase(frm.Name) = UCase("frmAuditoria") Then
                        bSalir = False
                        Exit For
                    End If
                Next
            End If
            If bSalir Then
                ' The INI path is recomputed and oIniIO replaced before writing, so the signal
                ' goes to the application INI even if oIniIO pointed elsewhere.
                ObtenerZaldaNixIni()
                oIniIO = New IniFileIO(gsFicheroIni)
                ' Writing OK under IdPCConfiguracionEmpresa signals completion to whatever reads
                ' that section; the End that follows ends the process at once, without form
                ' closing events or the Finally blocks of callers.
                oIniIO.WriteString("ConfiguracionEmpresa", IdPCConfiguracionEmpresa, "OK")
                End
            End If

        End If

    End Function
    Public Shared Function DetenerServicio() As Boolean
        ' The result is inverted relative to the name: it starts True and becomes False after a
        ' successful stop or when the service was not running, and it stays True when the service
        ' is not found or Stop throws.
        DetenerServicio = True
        servicios = ObtenerServicios()
        For j As Integer = 0 To servicios.Length - 1
            If servicios(j).ServiceName.ToUpper = "VGEAGENTNET" Then
                servicio = servicios(j)
                Exit For
            End If
        Next
        For j As Integer = 0 To servicios.Length - 1
            If servicios(j) IsNot servicio Then servicios(j).Dispose()
        Next
        If Not servicio Is Nothing Then
            servicio.Refresh()
            ' Only a Running service is stopped, and Stop returns without waiting for the service
            ' to reach Stopped.
            If servicio.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Try
                    servicio.Stop()
                    ' After the stop request, the key VgeAgentEnEjecucion in the 'Tareas
                    ' programadas' section is set to N; this also replaces the Shared oIniIO with
                    ' one on the application INI.
                    ObtenerZaldaNixIni()
                    oIniIO = New IniFileIO(gsFicheroIni)
                    oIniIO.WriteString("Tareas programadas", "VgeAgentEnEjecucion", "N")
                    MsgBox("Servicio detenido correctamente", MsgBoxStyle.Information, Traducir("Aviso"))
                    DetenerServicio = False
                Catch ex As Exception
                    MsgBox("Error deteniendo el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End Try
            Else
                DetenerServicio = False
                MsgBox("El servicio ya está detenido", MsgBoxStyle.Information, Traducir("Aviso"))
            End If
        End If

    End Function
    Public Shared Function ReiniciarServicio() As Boolean
        ' Returns True only when Start succeeded; a missing service, a status other than Running
        ' or Stopped, or an exception returns False.
        ReiniciarServicio = False
        servicios = ObtenerServicios()
        For j As Integer = 0 To servicios.Length - 1
            If servicios(j).ServiceName.ToUpper = "VGEAGENTNET" Then
                servicio = servicios(j)
                Exit For
            End If
        Next
        For j As Integer = 0 To servicios.Length - 1
            If servicios(j) IsNot servicio Then servicios(j).Dispose()
        Next
        If Not servicio Is Nothing Then
            servicio.Refresh()
            If servicio.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Try
                    servicio.Stop()
                    ' The fixed two-second pause gives the service time to stop before Start; an
                    ' exception from Stop or Start is shown, and the function then returns False.
                    Threading.Thread.Sleep(2000)
                    servicio.Start()
                    MsgBox("Servicio reiniciado correctamente", MsgBoxStyle.Information, Traducir("Aviso"))
                    Return True
                Catch ex As Exception
                    MsgBox("Error reiniciado el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End Try
            ElseIf servicio.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    servicio.Start()
                    MsgBox("Servicio reiniciado correctamente", MsgBoxStyle.Information, Traducir("Aviso"))
                    Return True
                Catch ex As Exception
                    MsgBox("Error reiniciado el servicio: " & ex.Message, MsgBoxStyle.Exclamation, Traducir("Aviso"))
                End Try

            End If
        End If
    End Function

    Public Shared Function ServicioActivado() As Boolean
        ' True only when the service is found and its refreshed status is Running; any exception
        ' during the search is swallowed, gives False and shows no message.
        Dim Activado As Boolean = False
        Try
            servicios = ObtenerServicios()
            For j As Integer = 0 To servicios.Length - 1
                If servicios(j).ServiceName.ToUpper = "VGEAGENTNET" Then
                    servicio = servicios(j)
                    Exit For
                End If
            Next
            For j As Integer = 0 To servicios.Length - 1
                If servicios(j) IsNot servicio Then servicios(j).Dispose()
            Next
            If Not servicio Is Nothing Then
                servicio.Refresh()
                If servicio.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    Activado = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return Activado
    End Function

    ''' <summary>
    ''' Obtenir dades
    ''' </summary>
    ''' <param name="sCampos">Array que conté la llista de camps a retornar</param>
    ''' <param name="sValores">Array passat per referència, els valors de retorn</param>
    ''' <param name="bEncontrado">St's que s'ha trobat el registre a la base de dades</param>
    ''' <returns>boolean</returns>
    Public Shared Function ObtenerDatos(ByVal MiConexion As SqlConnection, ByVal sSql As String, ByVal sCampos() As String, ByRef sValores() As String, Optional ByRef bEncontrado As Boolean = False) As Boolean
        ' Reads the named columns of the query result into sValores, one element per entry of
        ' sCampos; the connection must already be open, and it stays open.
        Dim RsConsulta As SqlDataReader = Nothing
        Dim iCont As Integer
        ' ReDim without Preserve discards what the caller passed, so when no row comes back every
        ' element is Nothing rather than the caller's old value.
        ReDim sValores(UBound(sCampos))
        Dim oCommand As SqlCommand

        bEncontrado = False
        Try
            oCommand = New SqlCommand(sSql, MiConexion)
            With oCommand
                .CommandType = CommandType.Text
            End With

            RsConsulta = oCommand.ExecuteReader
            ' Every row is read and each one overwrites the array, so with several rows the values
            ' of the last row are returned.
            While RsConsulta.Read
                For iCont = 0 To UBound(sCampos)
                    ' DBNull becomes ""; an entry of sCampos that is not a column of the result
                    ' throws and ends in the Catch.
                    sValores(iCont) = CStr(IIf(RsConsulta(sCampos(iCont)) Is System.DBNull.Value, "", RsConsulta(sCampos(iCont))))
                Next
                bEncontrado = True
            End While
            RsConsulta.Close()
            ' True means the query ran, not that a row was found, which is reported through
            ' bEncontrado. On an exception the message is shown and the result stays False.
            ObtenerDatos = True

        Catch e As Exception
            MsgBox("Error al devolver los datos: " & e.Message)
        Finally
            ' Closes the reader when the Catch left it open, so the caller's connection can run
            ' its next command.
            If RsConsulta IsNot Nothing AndAlso Not RsConsulta.IsClosed Then RsConsulta.Close()
        End Try

    End Function
    Public Shared Function ObtenerBDSQLVisual(ByVal Servidor As String, ByVal Usuario As String, ByVal Password As String, _
            Optional ByVal bValidarBDVisual As Boolean = False, Optional ByVal bQuitarBasesContabilidad As Boolean = True) As Boolean
        ' Returns True when at least one user database survives the filtering below; the table
        ' itself is discarded, so the result only tells whether such a database exists.
        Dim dttBasesDeDatos As DataTable
        Dim iCont As Integer

        ' With no server the function returns False without connecting.
        If Servidor = "" Then
        Else
            Dim sQuery As String
            Dim MiConexion As SqlConnection = Nothing
            Dim sConnectionString As String

            Try
                sConnectionString = "Initial Catalog=Master;Data Source=" + Servidor + ";User Id=" + Usuario + ";Pwd=" + Password
                MiConexion = New SqlConnection
                MiConexion.ConnectionString = sConnectionString

                MiConexion.Open()
                ' The system databases master, model, msdb and tempdb are excluded, compared in
                ' upper case.
                sQuery = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
                sQuery = sQuery & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
                ' EjecutarDT returns Nothing on failure, in which case reading Rows throws, and
                ' the Catch reports it and returns False.
                dttBasesDeDatos = EjecutarDT(sQuery, MiConexion)

                If dttBasesDeDatos.Rows.Count > 0 Then
                    For iCont = 0 To dttBasesDeDatos.Rows.Count - 1
                        ' There are two modes. With bValidarBDVisual, only databases for which
                        ' BaseDeDatosTelviZa is True are kept; without it, and with
                        ' bQuitarBasesContabilidad, databases whose name contains TEN and for
                        ' which BaseDeDatosContabilidad is True are removed.
                        If Not bValidarBDVisual Then
                            If bQuitarBasesContabilidad Then
                                ' InStr on the upper-cased name matches TEN anywhere, such as
                                ' inside CONTENTS; only those names pay for the extra connection
                                ' that BaseDeDatosContabilidad opens.
                                If InStr(dttBasesDeDatos.Rows(iCont).Item("Name").ToUpper, "TEN") > 0 Then
                                    If Aplicacion.BaseDeDatosContabilidad(dttBasesDeDatos.Rows(iCont).Item("Name"), Servidor, Usuario, Password) Then
                                        ' Delete only marks the row, so Rows.Count and the indexes
                                        ' stay stable during the loop; the marked rows disappear
                                        ' at AcceptChanges.
                                        dttBasesDeDatos.Rows(iCont).Delete()
                                    End If
                                End If
                            End If
                        Else
                            If Not Aplicacion.BaseDeDatosTelviZa(dttBasesDeDatos.Rows(iCont).Item("Name"), Servidor, Usuario, Password) Then
                                dttBasesDeDatos.Rows(iCont).Delete()
                            End If
                        End If
                    Next
                End If
                ' After AcceptChanges the count reflects only the kept rows: with five databases
                ' and two deleted, Count goes from 5 to 3 and the result is True.
                dttBasesDeDatos.AcceptChanges()
                ObtenerBDSQLVisual = dttBasesDeDatos.Rows.Count > 0
            Catch ex As Exception
                MsgBox("Error abriendo empresa " + ex.Message, MsgBoxStyle.Critical)
            Finally
                If MiConexion IsNot Nothing Then MiConexion.Close()
            End Try
        End If

    End Function

    Public Shared Sub CargarBDSSQL(ByVal Servidor As String, ByVal Usuario As String, _
                                                   ByVal Password As String, ByRef cbBases As ComboBox, _
                                                   Optional ByVal bValidarBDVisual As Boolean = False, _
                                                   Optional ByVal bQuitarBasesContabilidad As Boolean = False)
        ' Appends database names to cbBases without clearing it first, so calling it twice lists
        ' each name twice; errors are shown in a message box.
        Dim dttBasesDeDatos As DataTable
        Dim iCont As Integer

        If Servidor = "" Then
            Exit Sub
        End If

        Dim MiConexion As SqlConnection = Nothing
        Try
            Dim sQuery As String
            Dim sConnectionString As String
            Dim sBaseNombre As String
            sBaseNombre = ""

            Dim NombreBase As String()
            Dim RutaAplicacio As String
            ' When the startup folder contains '#', the text after the last '#' limits the list to
            ' one database: a folder ending in 'Tienda#EMP01' filters on EMP01.
            RutaAplicacio = Application.StartupPath
            If InStr(RutaAplicacio, "#") > 0 Then
                NombreBase = Split(RutaAplicacio, "#")
                sBaseNombre = NombreBase(UBound(NombreBase))
            End If


            sConnectionString = "Initial Catalog=Master;Data Source=" + Servidor + ";User Id=" + Usuario + ";Pwd=" + Password
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = sConnectionString

            MiConexion.Open()
            sQuery = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') AND UPPER(Name) <> UPPER('Model') "
            sQuery = sQuery & "AND UPPER(Name) <> UPPER('msdb') AND UPPER(Name) <> UPPER('tempdb')"
            ' The extracted name is compared in upper case, and its quotes are doubled before it
            ' goes into the SQL text.
            If Len(sBaseNombre) > 0 Then
                sQuery = sQuery & " AND UPPER(Name) = UPPER('" + Replace(sBaseNombre, "'", "''") + "') "
            End If
            dttBasesDeDatos = EjecutarDT(sQuery, MiConexion)
            If dttBasesDeDatos.Rows.Count > 0 Then
                For iCont = 0 To dttBasesDeDatos.Rows.Count - 1
                    If Not bValidarBDVisual Then
                        'No Validar base visual
                        If bQuitarBasesContabilidad Then
                            ' Unlike ObtenerBDSQLVisual, excluded names are skipped with Continue
                            ' For rather than deleted, and exclusion is off by default here.
                            If InStr(dttBasesDeDatos.Rows(iCont).Item("Name").ToUpper, "TEN") > 0 Then
                                If Aplicacion.BaseDeDatosContabilidad(dttBasesDeDatos.Rows(iCont).Item("Name"), Servidor, Usuario, Password) Then
                                    Continue For
                                End If
                            End If
                            cbBases.Items.Add(dttBasesDeDatos.Rows(iCont).Item("Name"))
                        Else
                            cbBases.Items.Add(dttBasesDeDatos.Rows(iCont).Item("Name"))
                        End If
                    Else
                        If Aplicacion.BaseDeDatosTelviZa(dttBasesDeDatos.Rows(iCont).Item("Name"), Servidor, Usuario, Password) Then
                            cbBases.Items.Add(dttBasesDeDatos.Rows(iCont).Item("Name"))
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("Error abriendo empresa " + ex.Message, MsgBoxStyle.Critical)
        Finally
            If MiConexion IsNot Nothing Then MiConexion.Close()
        End Try

    End Sub

    Public Shared Function BaseDeDatosContabilidad(ByVal sBaseDeDatos As String, _
                                                ByVal Servidor As String, _
                                                ByVal Usuario As String, _
                                                ByVal Password As String) As Boolean
        ' True when the first IdEmpresa in tblEmpresas of the named database is above zero. An
        ' empty table gives 0, while a missing table or a NULL value throws; all of these, and a
        ' failed connection, end as False.
        Dim iIdEmpresa As Integer = 0
        Dim MiConexion As SqlConnection
        Dim cmd As SqlCommand
        cmd = New SqlCommand
        Dim sConnectionString As String
        Dim sSql As String

        ' Each call builds its own connection string from the arguments and opens a separate
        ' connection to that database.
        sConnectionString = "Initial Catalog=" + sBaseDeDatos + ";Data Source=" & Servidor & ";User Id=" + Usuario + ";Pwd=" + Password
        MiConexion = New SqlConnection(sConnectionString)

        BaseDeDatosContabilidad = False
        Try
            MiConexion.Open()
            cmd.Connection = MiConexion
            sSql = "SELECT IdEmpresa FROM tblEmpresas"
            cmd.CommandText = sSql
            Try
                iIdEmpresa = cmd.ExecuteScalar
                If iIdEmpresa > 0 Then
                    BaseDeDatosContabilidad = True
                End If
            Catch ex As Exception
            End Try

            ' The connection is closed only on the path that opened it; when Open throws, there is
            ' nothing to close.
            MiConexion.Close()

        Catch ex As Exception

        End Try
    End Function
    Public Shared Function BaseDeDatosTelviZa(ByVal sBaseDeDatos As String, _
                                                ByVal Servidor As String, _
                                                ByVal Usuario As String, _
                                                ByVal Password As String, Optional ByRef iVersion As Integer = 0) As Boolean
        ' Same check as BaseDeDatosContabilidad, but on Empresa.Version; the value read is also
        ' handed back through iVersion, which keeps the caller's value if the query fails before
        ' assigning it.
        Dim MiConexion As SqlConnection
        Dim cmd As SqlCommand
        cmd = New SqlCommand
        Dim sConnectionString As String
        Dim sSql As String

        sConnectionString = "Initial Catalog=" + sBaseDeDatos + ";Data Source=" & Servidor & ";User Id=" + Usuario + ";Pwd=" + Password
        MiConexion = New SqlConnection(sConnectionString)

        BaseDeDatosTelviZa = False
        Try
            MiConexion.Open()
            cmd.Connection = MiConexion
            sSql = "SELECT Version FROM Empresa"
            cmd.CommandText = sSql
            Try
                ' With no row, ExecuteScalar returns Nothing, which converts to 0 and so gives
                ' False.
                iVersion = cmd.ExecuteScalar
                If iVersion > 0 Then
                    BaseDeDatosTelviZa = True
                End If
            Catch ex As Exception
            End Try

            MiConexion.Close()

        Catch ex As Exception

        End Try
    End Function

    Public Shared Function CampoEmpresa(ByVal MiConexion As SqlConnection, ByVal Campo As String) As String
        ' Returns the named column of the first row of Empresa as text, or "" on any error; the
        ' connection must be open.
        CampoEmpresa = ""
        Try
            Dim sSql As String
            Dim cmd As SqlCommand
            ' The column name is bracket-quoted with ] doubled, so Campo 'a]b' becomes [a]]b] and
            ' cannot break out of the identifier.
            sSql = "SELECT [" & Replace(Campo, "]", "]]") & "] FROM Empresa"
            cmd = New SqlCommand
            cmd.Connection = MiConexion
            cmd.CommandText = sSql
            CampoEmpresa = CheckDBNull(cmd.ExecuteScalar)
        Catch ex As Exception

        End Try
    End Function
    Public Shared Function Parametro(ByVal MiConexion As SqlConnection, ByVal Seccion As String, ByVal Clave As String, Optional ByVal sUsuario As String = "", Optional ByVal sPC As String = "") As String
        ' Looks up a value in EmpresaParametros by Seccion and Clave. When that row is flagged
        ' Alternativo and a user or PC is given, a matching row of EmpresaParametrosAlternativos
        ' is preferred, and a missing base row gives "".
        Parametro = ""
        Dim dttResults As DataTable
        Dim sValor As String = ""
        Dim sSql As String
        sSql = "SELECT Valor, Alternativo FROM EmpresaParametros " & _
               " WHERE Seccion = '" + Replace(Seccion, "'", "''") + "' " & _
               " AND Clave = '" + Replace(Clave, "'", "''") + "' "

        ' EjecutarDT returns Nothing on a SQL error, and nothing here catches the exception that
        ' follows, so it reaches the caller.
        dttResults = EjecutarDT(sSql, MiConexion)
        If dttResults.Rows.Count > 0 Then
            sValor = CheckDBNull(dttResults.Rows(0).Item("Valor"))
            ' CheckDBNull gives False for a NULL flag and the text "True" or "False" otherwise,
            ' which And converts back to Boolean.
            If CheckDBNull(dttResults.Rows(0).Item("Alternativo"), enumObjectType.BoolType) And (sUsuario <> "" Or sPC <> "") Then
                sSql = "SELECT Valor FROM EmpresaParametrosAlternativos " & _
                        " WHERE Seccion = '" + Replace(Seccion, "'", "''") + "' " & _
                        " AND Clave = '" + Replace(Clave, "'", "''") + "' "
                ' A user-specific row is one with Usuario set to 1 and IdPCUsuario equal to the
                ' user name.
                If sUsuario <> "" Then
                    sSql = sSql & " AND ISNULL(Usuario,0) = 1 AND IdPCUsuario = '" & Replace(sUsuario, "'", "''") & "' "
                End If
                ' A PC-specific row has Usuario 0 or NULL and IdPCUsuario equal to the PC name.
                If sPC <> "" Then
                    sSql = sSql & " AND ISNULL(Usuario,0) = 0 AND IdPCUsuario = '" & Replace(sPC, "'", "''") & "' "

                End If
                ' EjecutarScalar returns Nothing when no alternative row matches or the query
                ' fails; Nothing compares equal to "" in VB, so the test below keeps the base
                ' value.
                Parametro = EjecutarScalar(MiConexion, sSql, "")
            End If
            ' For example, a base Valor of "10" with an alternative of "20" for the given PC
            ' returns "20"; without that alternative row it returns "10".
            If Parametro <> "" Then
                sValor = Parametro
            End If
        End If
        Return sValor
    End Function
    ''' <summary>
    ''' Similar a la funció Obtenir Dades però especialitzada en validacions.
    ''' Valida que tots els elements estiguin guardats a la base de dades
    ''' </summary>
    ''' <param name="sValores">Valors que s'han de comprovar</param>
    ''' <param name="bUnico">St's que només hi ha un element</param>
    ''' <returns>Retorna si el nombre d'elements trobats a la base de dades coincideix amb els valors.</returns>
    Public Shared Function ValidarTodosElementos(ByVal MiConexion As SqlConnection, ByVal sSql As String, ByVal sValores As String, ByRef bUnico As Boolean) As Boolean
        ' sSql is expected to return a single count; the result is True when that count equals the
        ' number of comma-separated entries in sValores.
        Dim sValoresSplit() As String
        Dim iNumElementos As Integer = 1
        Dim iResult As Integer
        bUnico = False
        Try
            ' Empty or blank input counts as valid without running the query, and bUnico stays
            ' False.
            If Len(Trim(sValores)) = 0 Then
                ValidarTodosElementos = True
                Exit Function
            End If
            ' Entries are counted without being trimmed or de-duplicated: 'A,B,C' expects 3, 'A,A'
            ' expects 2, and the trailing comma in 'A,B,' adds an empty third entry.
            If InStr(1, sValores, ",") > 0 Then
                sValoresSplit = Split(sValores, ",")
                iNumElementos = UBound(sValoresSplit) + 1
            End If
            bUnico = (iNumElementos = 1)

            ' A missing scalar becomes 0 in the comparison; any exception, including one from a
            ' non-numeric result, returns False.
            iResult = EjecutarScalar(MiConexion, sSql, "")
            Return iResult = iNumElementos
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Obtenir dades
    ''' </summary>
    ''' <param name="sCampo">Camp de retorn</param>
    ''' <param name="sValor">Valor</param>
    ''' <param name="bEncontrado">St's que s'ha trobat el registre a la base de dades</param>
    ''' <returns>boolean</returns>
    Public Shared Function ObtenerDatos(ByVal MiConexion As SqlConnection, ByVal sSql As String, ByVal sCampo As String, ByRef sValor As String, Optional ByRef bEncontrado As Boolean = False) As Boolean
        ' Single-column variant: sValor receives the column from the last row read, and it is left
        ' as the caller passed it when no row comes back. The function's own result is never
        ' assigned, so it comes back False; whether a row was found is reported only through
        ' bEncontrado.
        Dim RsConsulta As SqlDataReader

        bEncontrado = False
        Try
            Dim oCommand As SqlCommand
            oCommand = New SqlCommand(sSql, MiConexion)
            oCommand.CommandType = CommandType.Text
            RsConsulta = oCommand.ExecuteReader
            While RsConsulta.Read

                sValor = CStr(IIf(RsConsulta(sCampo) Is System.DBNull.Value, "", RsConsulta(sCampo)))
                bEncontrado = True
            End While
            RsConsulta.Close()
        Catch e As Exception
            MsgBox("Error al devolver los datos: " & e.Message)
        End Try

    End Function
    Public Shared Function RellenarCombo(ByVal MiConexion As SqlConnection, ByRef oCombo As ComboBox, ByVal sSql As String) As Boolean
        Dim RsConsulta As SqlDataReader
        ' Appends the first column of every row to oCombo without clearing it, and DBNull adds an
        ' empty item; the result is True even when the query fails, after the error has been
        ' shown.
        RellenarCombo = True
        Dim sCampo As String = ""
        Dim oCommand
        Try
            oCommand = New SqlCommand(sSql, MiConexion)
            oCommand.CommandType = CommandType.Text
            RsConsulta = oCommand.ExecuteReader
            While RsConsulta.Read
                sCampo = IIf(RsConsulta(0) Is System.DBNull.Value, "", RsConsulta(0))
                oCombo.Items.Add(sCampo)
            End While
            RsConsulta.Close()
        Catch e As Exception
            MsgBox("Error llenado combobox: " & oCombo.Name & Space(0) & e.Message)
        End Try
    End Function

    Public Shared Function ObtenerPathAplicacionSERVER_INI() As String
        ' Reads Path from the 'Path aplicación' section of gsFicheroIni; a missing file or any
        ' error gives "", so gsFicheroIni must be set first, which Leer_Path_Aplicacion does.
        ObtenerPathAplicacionSERVER_INI = ""
        Try
            If File.Exists(gsFicheroIni) Then
                Dim oIniIOServer As IniFileIO
                oIniIOServer = New IniFileIO(gsFicheroIni)
                ObtenerPathAplicacionSERVER_INI = oIniIOServer.GetString("Path aplicación", "Path", "")
            End If
        Catch
        End Try
    End Function

    Public Shared Sub ObtenerVgeIni()
        ' Chooses the folder for gsFicheroVGEIni and, if the file is missing there, copies it in
        ' from the Windows directory.
        Try
            Dim sPathExeActual As String
            ' One trailing backslash is stripped so the paths joined below do not get a doubled
            ' separator.
            If Right(Application.StartupPath, 1) = "\" Then
                sPathExeActual = Left(Application.StartupPath, Len(Application.StartupPath) - 1)
            Else
                sPathExeActual = Application.StartupPath
            End If
            ' Started from a network share: the Path value in the application INI beside the
            ' executable is read, the text up to and including its first ':' is kept, and '\vge'
            ' is appended, so a Path of 'D:\App\Bin' gives 'D:\vge'. If that INI is missing, the
            ' share folder itself is used.
            If Mid(sPathExeActual, 1, 2) = "\\" Then
                gsFicheroVGEIni = sPathExeActual + "\ZALDANIX.INI"
                If File.Exists(gsFicheroVGEIni) Then
                    Dim oIniIOVge As IniFileIO
                    oIniIOVge = New IniFileIO(gsFicheroVGEIni)
                    sPathExeActual = oIniIOVge.GetString("Path aplicación", "Path", "")
                    sPathExeActual = Mid(sPathExeActual, 1, InStr(sPathExeActual, ":")) + "\vge"
                End If
            Else
                ' Started from a local folder: the parent of the executable's folder is used, so
                ' 'C:\Prog\Bin' gives 'C:\Prog'.
                sPathExeActual = Path.GetDirectoryName(sPathExeActual)
            End If
            gsFicheroVGEIni = sPathExeActual + "\VGE.INI"
            If Not File.Exists(gsFicheroVGEIni) Then
                ' The copy happens only when the Windows directory has the file; otherwise
                ' gsFicheroVGEIni keeps naming a file that does not exist.
                GetWindowsDirectory(strDirectorioWindows, strDirectorioWindows.Length)
                If File.Exists(Replace(strDirectorioWindows.ToUpper & "\VGE.INI", "\\", "\")) Then
                    FileCopy(Replace(strDirectorioWindows.ToUpper + "\VGE.INI", "\\", "\"), gsFicheroVGEIni)
                End If
            End If
        Catch ex As Exception
            ' Any exception in the lookup falls back to a fixed path on drive C.
            gsFicheroVGEIni = Replace("C:\VGE\VGE.INI", "\\", "\")
        End Try
    End Sub

    Public Shared Function ObtenerDirectorioVge() As String
        ' Computes the INI path on first use, treating Nothing and "" alike.
        If gsFicheroVGEIni Is Nothing OrElse gsFicheroVGEIni = "" Then
            ObtenerVgeIni()
        End If
        ' Cuts the path just before the file name and keeps the trailing backslash:
        ' 'C:\Prog\VGE.INI' gives 'C:\Prog\'. InStr matches case-sensitively here.
        Return Mid(gsFicheroVGEIni, 1, InStr(gsFicheroVGEIni, "VGE.INI") - 1)
    End Function

    Public Shared Sub ObtenerZaldaNixIni()
        ' Sets gsFicheroIni to the application INI beside the executable and, when that file is
        ' missing, copies it in from the Windows directory if one exists there; on any exception,
        ' the path beside the executable is used anyway.
        Try
            Dim sPathExeActual As String
            If Right(Application.StartupPath, 1) = "\" Then
                sPathExeActual = Left(Application.StartupPath, Len(Application.StartupPath) - 1)
            Else
                sPathExeActual = Application.StartupPath
            End If
            gsFicheroIni = sPathExeActual + "\" & NOM_APLICACIO_VG & ".INI"
            If Not File.Exists(gsFicheroIni) Then
                GetWindowsDirectory(strDirectorioWindows, strDirectorioWindows.Length)
                If File.Exists(Replace(strDirectorioWindows.ToUpper & "\" & NOM_APLICACIO_VG & ".INI", "\\", "\")) Then
                    FileCopy(Replace(strDirectorioWindows.ToUpper + "\" & NOM_APLICACIO_VG & ".INI", "\\", "\"), gsFicheroIni)
                End If
            End If
        Catch ex As Exception
            gsFicheroIni = Replace(Application.StartupPath + "\" & NOM_APLICACIO_VG & ".INI", "\\", "\")
        End Try
    End Sub

    Public Shared gsFicheroGARSADEXIni As String

    ''' <summary>
    ''' Fichero de configuración con la lista de empresas ([EMPRESAS]): el ZALDANIX.INI de la aplicación
    ''' </summary>
    Public Shared Sub ObtenerGarsadexIni()
        ' gsFicheroGARSADEXIni therefore always equals gsFicheroIni right after this call.
        ObtenerZaldaNixIni()
        gsFicheroGARSADEXIni = gsFicheroIni
    End Sub

    Public Shared Function RutaRecursoCompartido() As String
        Dim RutaRecursoCompartidoDEL_Servidor As String
        ' Returns the executable's folder without a trailing backslash.
        If Right(Application.StartupPath, 1) = "\" Then
            RutaRecursoCompartidoDEL_Servidor = Left(Application.StartupPath, Len(Application.StartupPath) - 1)
        Else
            RutaRecursoCompartidoDEL_Servidor = Application.StartupPath
        End If
        RutaRecursoCompartido = RutaRecursoCompartidoDEL_Servidor
    End Function

    Public Shared Sub Intro(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Errors are ignored, so a sender without ActiveControl simply leaves control as Nothing,
        ' which takes the Else branch below and still sends TAB.
        On Error Resume Next

        ' Character 13 is the carriage return, that is the Enter key; the value comes from the
        ' constant ELIMINAR_ELIMINACION_REGISTROS.
        If e.KeyChar = Convert.ToChar(ELIMINAR_ELIMINACION_REGISTROS) Then
            Dim control As Control
            control = sender.activecontrol
            If TypeOf control Is TextBox Then
                Dim txtBox As TextBox = DirectCast(control, TextBox)
                ' A multiline TextBox keeps Enter for new lines, and everywhere else Enter moves
                ' focus the way Tab does. e.Handled is not set, so the key press still reaches the
                ' control.
                If txtBox.Multiline = False Then
                    SendKeys.Send("{TAB}")
                End If
            Else
                SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Retorna el nom del PC (o l'ID)
    ''' </summary>
    Public Shared Function NombrePC(Optional ByVal bSinCaracteres As Boolean = True) As String
        ' Returns the machine name, by default with non-alphanumeric characters removed, so
        ' 'CAJA-01' becomes 'CAJA01'; GuardaGridLayout, RecuperaGridLayout and the audit rows use
        ' this stripped form as the PC key.
        Dim IdUsuario As String = "Desconocido"
        IdUsuario = Environment.MachineName
        If bSinCaracteres Then
            NombrePC = EliminarCaracteresExtraños(IdUsuario)
        Else
            NombrePC = IdUsuario
        End If
    End Function

    ''' <summary>
    ''' Executar un query SQL 
    ''' </summary>
    ''' <param name="MiConexion">Conexió</param>
    ''' <param name="sQuery">Instrucció</param>
    ''' <param name="sMensaje">Missatge d'error al retornar</param>
    ''' <param name="lNumeroDeRegistros">Número de registres afectats per la instrucció</param>
    ''' <returns>St's s'ha pogut executar.</returns>
    Public Shared Function Ejecutar(ByVal MiConexion As SqlConnection, ByVal sQuery As String, ByRef sMensaje As String, Optional ByRef lNumeroDeRegistros As Long = 0) As Boolean
        ' Returns True unless ExecuteNonQuery throws, and sMensaje is written only on failure.
        ' lNumeroDeRegistros receives the affected-row count, which is -1 for statements that
        ' count no rows, such as KILL or DROP.
        Ejecutar = True

        Try
            Dim cmd As SqlCommand
            cmd = New SqlCommand(sQuery, MiConexion)
            lNumeroDeRegistros = cmd.ExecuteNonQuery
        Catch ex As Exception
            sMensaje = ex.Message
            Ejecutar = False
        End Try


    End Function
    ''' <summary>
    ''' Executar un query SQL 
    ''' </summary>
    ''' <param name="MiConexion">Conexió</param>
    ''' <param name="sQuery">Instrucció, SCALAR</param>
    ''' <param name="sMensaje">Missatge d'error al retornar</param>
    ''' <returns>Retorna un valor escalar.</returns>
    Public Shared Function EjecutarScalar(ByVal MiConexion As SqlConnection, ByVal sQuery As String, ByRef sMensaje As String) As Object
        ' Returns the first column of the first row, DBNull for a NULL cell, and Nothing when
        ' there is no row or the statement fails; in the failure case sMensaje holds the error
        ' text.
        EjecutarScalar = Nothing

        Try
            Dim cmd As SqlCommand
            cmd = New SqlCommand(sQuery, MiConexion)
            EjecutarScalar = cmd.ExecuteScalar
        Catch ex As Exception
            sMensaje = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Executar SQL retornant un datatable
    ''' </summary>
    ''' <param name="sQuery">Consulta</param>
    ''' <param name="ConexionDT">Conexió</param>
    ''' <returns>Retorna un objecte 'datatable'</returns>
    Public Shared Function EjecutarDT(ByVal sQuery As String, ByVal ConexionDT As SqlClient.SqlConnection) As DataTable
        ' Returns a copy of the first result table, or Nothing on any failure. A statement without
        ' a result set, such as DELETE, still runs during Fill; Tables(0) then throws and Nothing
        ' comes back, which is how the layout routines use it for deletes.
        Try
            Dim oCommand As SqlClient.SqlCommand
            Dim oDataAdapter As SqlClient.SqlDataAdapter
            Dim dataSet As New DataSet
            oCommand = New SqlCommand(sQuery, ConexionDT)
            oDataAdapter = New SqlClient.SqlDataAdapter(oCommand)
            oDataAdapter.Fill(dataSet)

            EjecutarDT = dataSet.Tables(0).Copy
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Elimina, si n'hi ha, caràcters extranys
    ''' Menys bytes
    ''' </summary>
    Public Shared Function EliminarCaracteresExtraños(ByVal sNombre As String) As String
        ' Keeps only the characters Char.IsLetterOrDigit accepts, which include accented and other
        ' non-ASCII letters, so 'PC_Ñ-1' becomes 'PCÑ1'; an empty string comes back empty.
        Dim i As Long
        Dim char_ As String
        Dim sSigla As String = ""

        For i = 1 To sNombre.Length
            char_ = Mid(sNombre, i, 1)
            If Not Char.IsLetterOrDigit(char_) Then
                char_ = ""
            End If
            sSigla = sSigla & char_
        Next
        sNombre = sSigla


        'Si necessito més caràcters: Copiar Aplicacio.vb del ZALDANIX
        EliminarCaracteresExtraños = sNombre
    End Function

    Public Shared Function Buscadora(ByVal sSQL As String, ByVal sCampoARetornar As String, ByVal sServer As String, ByVal sBase As String, ByVal sUsuario As String, ByVal sPwd As String, Optional ByVal bSeleccionMultiple As Boolean = False, Optional ByVal sMiConexionConta As String = "", Optional ByVal sNombreBuscadora As String = "") As String

        ' Opens the search form modally with the query, the field to return and the connection
        ' details; the result is the form's Resultado after OK, and "" after any other way of
        ' closing it.
        Dim sRetorno As String = ""
        Dim frmBuscadoraNET As New frmBuscadora()
        Dim oBuscadora = frmBuscadoraNET
        ' An empty sNombreBuscadora keeps the form's own title.
        If sNombreBuscadora <> "" Then
            frmBuscadoraNET.Text = sNombreBuscadora
        End If
        oBuscadora.SqlQuery = sSQL
        oBuscadora.Campo = sCampoARetornar
        oBuscadora.SeleccionMultiple = bSeleccionMultiple
        oBuscadora.MiConexionConta = sMiConexionConta
        oBuscadora.Servidor = sServer
        oBuscadora.Base = sBase
        oBuscadora.Usuario = sUsuario
        oBuscadora.Pwd = sPwd

        If oBuscadora.ShowDialog() = DialogResult.OK Then
            sRetorno = oBuscadora.Resultado
            oBuscadora.Dispose()
        End If
        oBuscadora = Nothing

        Return sRetorno
    End Function

    ''' <summary>
    ''' Position-for-position substitution between two character tables of equal length: a character
    ''' at position n of the source table is replaced by the character at position n of the other
    ''' table, and characters absent from the source pass through. True maps the first table to the
    ''' second and False the reverse, so one call undoes the other only while neither table repeats
    ''' a character.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim i As Integer
        Dim l As Integer

        If bModoEncriptacion = True Then
            ' Only the first 255 characters are processed, and the rest of a longer string is left
            ' as it is. Each position is looked up once, so a character already replaced is not
            ' substituted again.
            For i = 1 To 255
                If Len(Mid(Text, i, 1)) = 0 Then Exit For

                ' InStr is case-sensitive here, so upper-case and lower-case letters map through
                ' separate parts of the tables.
                l = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, i, 1))
                If l > 0 Then
                    Text = Mid(Text, 1, i - 1) & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", l, 1) & Mid(Text, i + 1)
                End If
            Next i
        Else
            For i = 1 To 255
                If Len(Mid(Text, i, 1)) = 0 Then Exit For

                l = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, i, 1))
                If l > 0 Then
                    Text = Mid(Text, 1, i - 1) & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", l, 1) & Mid(Text, i + 1)
                End If
            Next i
        End If

        Encriptar = Text

    End Function


    Public Shared Function LeeDeFichero(ByVal PathFicheroDeCintaDeControl As String) As ArrayList
        ' Returns every line of the file as an ArrayList of String; a missing file gives an empty
        ' list rather than an error.
        Dim astr As New ArrayList
        Dim str As String

        If File.Exists(PathFicheroDeCintaDeControl) Then
            Dim FS As StreamReader
            FS = New StreamReader(PathFicheroDeCintaDeControl)
            Try
                ' Peek returns -1 at the end of the file, so the loop stops after the last line,
                ' including a last line with no line break.
                While (FS.Peek > -1)
                    str = FS.ReadLine()
                    astr.Add(str)
                End While
            Finally

            End Try
            FS.Close()
        End If

        Return astr
    End Function

    Public Shared Function ObtenerDatosSeguridad(ByVal sServidorSQL As String, ByRef sUsuario As String, ByRef sPassword As String) As Boolean
        ' Reads IdUsuario and Password from the Seguridad section of a security INI beside the
        ' executable, and passes each non-empty value through Encriptar with True.
        Try

            Dim oIniIO As IniFileIO
            Dim sPath As String
            If Right(Application.StartupPath, 1) = "\" Then
                sPath = Left(Application.StartupPath, Len(Application.StartupPath) - 1)
            Else
                sPath = Application.StartupPath
            End If
            sPath = sPath & "\VgeSecur.ini"
            oIniIO = New IniFileIO(sPath)

            ' A missing file leaves sUsuario and sPassword as the caller passed them and still
            ' returns True; only an exception gives False.
            If File.Exists(sPath) Then

                sUsuario = oIniIO.GetString("Seguridad", "IdUsuario", "")
                sPassword = oIniIO.GetString("Seguridad", "Password", "")

                If sUsuario <> "" Then
                    sUsuario = Encriptar(sUsuario, True)
                End If
                If sPassword <> "" Then
                    sPassword = Encriptar(sPassword, True)
                End If
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Retorna si hi ha una ultima empresa abierta, retorna els valors
    ''' de la darrera base de dades i ServidorSQL
    ''' </summary>
    Public Shared Function ObtenerUltimaEmpresaAbierta() As Boolean
        Try

            ' Reads the server and company of the last opened company from gsFicheroVGEIni, gets
            ' the credentials through ObtenerDatosSeguridad, and copies them into the Shared
            ' connection fields. When the file is missing, or on any exception, the function
            ' returns False.
            ObtenerVgeIni()
            If File.Exists(gsFicheroVGEIni) Then
                Dim sServidorSQL As String = ""
                Dim sBaseDeDatos As String = ""
                Dim sUserId As String = ""
                Dim sPassword As String = ""

                Dim oIniIO As IniFileIO

                oIniIO = New IniFileIO(gsFicheroVGEIni)

                sServidorSQL = oIniIO.GetString("Ultima empresa abierta", "ServidorSQL", "")
                sBaseDeDatos = oIniIO.GetString("Ultima empresa abierta", "Empresa", "")

                If ObtenerDatosSeguridad(sServidorSQL, sUserId, sPassword) Then
                    ' Server, database and user must all be non-empty; otherwise the Shared fields
                    ' stay untouched and the result is False.
                    If sServidorSQL <> "" AndAlso sBaseDeDatos <> "" AndAlso sUserId <> "" Then
                        Servidor = sServidorSQL
                        BaseDatos = sBaseDeDatos
                        Usuario = sUserId
                        ' An empty stored password keeps whatever Password already held.
                        If sPassword <> "" Then
                            Password = sPassword
                        End If

                        ObtenerUltimaEmpresaAbierta = True
                    Else

                        ObtenerUltimaEmpresaAbierta = False
                    End If
                Else
                    ObtenerUltimaEmpresaAbierta = False
                End If

            End If
        Catch ex As Exception

        End Try

    End Function
    Public Shared Sub PersonalizarGrid(ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs)
        ' Replaces the captions of a DevExpress grid column menu by position 0 to 9, so it depends
        ' on the menu's item order. If the menu is not a DXSubMenuItem or has fewer items, the
        ' exception is swallowed and the captions set so far stay.
        Try
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(0).Caption = "Ordenación ascendente"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(1).Caption = "Ordenación descendente"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(2).Caption = "Eliminar ordenación"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(3).Caption = "Agrupar por este campo"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(4).Caption = "Mostrar panel Agrupación agrupar para"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(5).Caption = "Eliminar columna"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(6).Caption = "Personalización de Columnas"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(7).Caption = "Ajuste mejor"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(8).Caption = "Ajuste mejor (todas las columnas)"
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(9).Caption = "Editor de filtro..."
            ' The tenth item, the filter editor, is hidden.
            CType(e.Menu, DevExpress.Utils.Menu.DXSubMenuItem).Items(9).Visible = False
        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub GuardaGridLayout(ByVal MiConexion As SqlConnection, ByRef GridView As DevExpress.XtraGrid.Views.Grid.GridView, ByVal IdLayout As String, ByVal sSeccion As String)
        ' Saves a GridView's column widths, captions and visible positions as key/value rows of
        ' the Layouts table, one row per IdPc, IdLayout, Seccion and Clave; existing keys are
        ' updated in place and new keys are inserted.
        Dim bFuncionamiento As Boolean = True
        Dim dAdapt As SqlDataAdapter
        Dim dttDatos As DataTable
        Dim dcmCommand As SqlCommandBuilder
        Dim sSQL As String


        Try
            ' SELECT * is needed because SqlCommandBuilder derives the UPDATE, INSERT and DELETE
            ' commands from it. That requires the table to have a primary key or a unique column;
            ' otherwise GetUpdateCommand throws and the cleanup below runs.
            sSQL = "SELECT * FROM Layouts WHERE IdPc='{0}' AND IdLayout='{1}' AND Seccion='{2}' ORDER BY Clave"
            sSQL = String.Format(sSQL, NombrePC, Replace(IdLayout, "'", "''"), Replace(sSeccion, "'", "''"))

            dAdapt = New SqlDataAdapter(sSQL, MiConexion)
            dttDatos = New DataTable()
            dAdapt.Fill(dttDatos)

            dcmCommand = New SqlCommandBuilder(dAdapt)
            dAdapt.UpdateCommand = dcmCommand.GetUpdateCommand()
            dAdapt.InsertCommand = dcmCommand.GetInsertCommand()
            dAdapt.DeleteCommand = dcmCommand.GetDeleteCommand()


            Dim iIndice As Integer
            Dim sClave As String


            sClave = "COLUMNAS"
            iIndice = ObtenerIdClaveLayout(dttDatos, sClave)
            ' COLUMNAS stores the highest column index, not the count, so a grid with 5 columns
            ' stores 4.
            ActualizarClaveLayout(dttDatos, IdLayout, sSeccion, iIndice, sClave, GridView.Columns.Count - 1)

            For i = 0 To GridView.Columns.Count - 1

                ' Format(i, " 00") keeps the leading space and pads to two digits, so column 3
                ' gets the key 'ANCHO COLUMNA 03'; RecuperaGridLayout splits keys at that last
                ' space.
                sClave = "ANCHO COLUMNA" & Format(i, " 00")
                iIndice = ObtenerIdClaveLayout(dttDatos, sClave)
                ActualizarClaveLayout(dttDatos, IdLayout, sSeccion, iIndice, sClave, GridView.Columns(i).Width)

                sClave = "CAPTION COLUMNA" & Format(i, " 00")
                iIndice = ObtenerIdClaveLayout(dttDatos, sClave)
                ' Captions go through the String overload of ActualizarClaveLayout, while widths
                ' and positions use the Long overload.
                ActualizarClaveLayout(dttDatos, IdLayout, sSeccion, iIndice, sClave, GridView.Columns(i).ToString)

                sClave = "POSICION COLUMNA" & Format(i, " 00")
                iIndice = ObtenerIdClaveLayout(dttDatos, sClave)
                ActualizarClaveLayout(dttDatos, IdLayout, sSeccion, iIndice, sClave, GridView.Columns(i).VisibleIndex)
            Next
            ' A single Update writes every added and modified row of the table.
            dAdapt.Update(dttDatos)

        Catch ex As Exception
            bFuncionamiento = False
        End Try

        ' On any failure, the stored layout for this PC and IdLayout is deleted so that a later
        ' restore does not apply partial data.
        If Not bFuncionamiento Then
            ' Comprobacion de posibles incidencias con el layout, por ejemplo, cabeceras repetidas, datos obsoletos
            sSQL = "DELETE FROM Layouts WHERE IdPc='{0}' AND IdLayout='{1}' AND Seccion='{2}'"

            ' Like RecuperaGridLayout, the delete uses the fixed section 'CONFIGURACION COLUMNAS'
            ' rather than sSeccion, so a layout is only found again when it was saved with that
            ' section.
            sSQL = String.Format(sSQL, NombrePC, Replace(IdLayout, "'", "''"), "CONFIGURACION COLUMNAS")
            EjecutarDT(sSQL, MiConexion)

        End If


    End Sub

    Public Shared Sub RecuperaGridLayout(ByVal MiConexion As SqlConnection, ByRef GridView As DevExpress.XtraGrid.Views.Grid.GridView, ByVal IdLayout As String, ByVal sSeccion As String)
        ' Reads the rows saved by GuardaGridLayout under the fixed section 'CONFIGURACION
        ' COLUMNAS', and applies width, caption and visible position to each column by index.
        Dim bFuncionamiento As Boolean
        Dim iNumCols As Integer
        Dim dttDatos As DataTable
        Dim sSQL As String

        Try
            sSQL = "SELECT * FROM Layouts WHERE IdPc='{0}' AND IdLayout='{1}' AND Seccion='{2}' ORDER BY Clave"
            sSQL = String.Format(sSQL, NombrePC, Replace(IdLayout, "'", "''"), "CONFIGURACION COLUMNAS")
            ' When EjecutarDT returns Nothing, Rows throws and the Catch marks the restore as
            ' failed.
            dttDatos = EjecutarDT(sSQL, MiConexion)

            bFuncionamiento = True
            Dim i As Integer
            Dim iIdColumna As Integer
            Dim sClaveHead As String

            For i = 0 To dttDatos.Rows.Count - 1
                If UCase(dttDatos.Rows(i).Item("Clave").ToString) = "COLUMNAS" Then
                    iNumCols = dttDatos.Rows(i).Item("Valor")
                    Exit For
                End If
            Next

            ' A missing COLUMNAS row, or a stored value of 0, counts as a failure, and that
            ' deletes the stored layout.
            If iNumCols > 0 Then

                For i = 0 To dttDatos.Rows.Count - 1
                    sClaveHead = UCase(dttDatos.Rows(i).Item("Clave").ToString)
                    If sClaveHead <> "COLUMNAS" Then
                        ' The key is split at its last space: 'ANCHO COLUMNA 03' gives the head
                        ' 'ANCHO COLUMNA' and the column index 3.
                        sClaveHead = Trim(Left(sClaveHead, InStrRev(sClaveHead, " ")))
                        iIdColumna = Trim(Mid(UCase(dttDatos.Rows(i).Item("Clave").ToString), Len(sClaveHead) + 1))
                        Select Case sClaveHead
                            Case "ANCHO COLUMNA"
                                GridView.Columns(iIdColumna).Width = CLng(dttDatos.Rows(i).Item("Valor"))
                            ' Rows with this head are read but not applied.
                            Case "ANCHO COLUMNA REAL"
                            Case "CAPTION COLUMNA"
                                GridView.Columns(iIdColumna).Caption = dttDatos.Rows(i).Item("Valor")
                            Case "POSICION COLUMNA"
                                ' A saved index beyond the grid's current columns throws; the
                                ' Catch then treats the whole layout as stale, and it is deleted.
                                GridView.Columns(iIdColumna).VisibleIndex = dttDatos.Rows(i).Item("Valor")
                        End Select

                    End If
                Next
            Else
                bFuncionamiento = False
            End If

        Catch ex As Exception
            bFuncionamiento = False
        End Try

        If Not bFuncionamiento Then
            If iNumCols >= 0 Then
                ' Comprobacion de posibles incidencias con el layout, por ejemplo, cabeceras repetidas, datos obsoletos
                sSQL = "DELETE FROM Layouts WHERE IdPc='{0}' AND IdLayout='{1}' AND Seccion='{2}'"

                sSQL = String.Format(sSQL, NombrePC, Replace(IdLayout, "'", "''"), "CONFIGURACION COLUMNAS")
                EjecutarDT(sSQL, MiConexion)
            End If
        End If

    End Sub

    Public Shared Function ObtenerIdClaveLayout(ByVal dtt As System.Data.DataTable, ByVal sClave As String) As Integer
        Try
            ' Returns the index of the first row whose upper-cased Clave equals sClave, or -1.
            ' sClave itself is not upper-cased, so callers must pass it in capitals, as
            ' GuardaGridLayout does.
            ObtenerIdClaveLayout = -1 ' No existeix l'id a la taula
            Dim i As Integer

            For i = 0 To dtt.Rows.Count - 1
                If UCase(dtt.Rows(i).Item("Clave").ToString) = sClave Then
                    ObtenerIdClaveLayout = i
                    Exit Function
                End If
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Devuelve la versión mayor de un exe o dll
    ''' </summary>
    Public Shared Function FileMajorPart(ByVal mMyFile As String) As Integer

        ' Each of these version helpers reads the file's version resource afresh; a file that does
        ' not exist makes GetVersionInfo throw FileNotFoundException to the caller.
        Return Diagnostics.FileVersionInfo.GetVersionInfo(mMyFile).FileMajorPart

    End Function

    ''' <summary>
    ''' Devuelve la versión menor de un exe o dll
    ''' </summary>
    Public Shared Function FileMinorPart(ByVal mMyFile As String) As Integer

        Return Diagnostics.FileVersionInfo.GetVersionInfo(mMyFile).FileMinorPart

    End Function

    ''' <summary>
    ''' Devuelve la versión autogenerada de un exe o dll
    ''' </summary>
    Public Shared Function FileBuildPart(ByVal mMyFile As String) As Integer

        Return Diagnostics.FileVersionInfo.GetVersionInfo(mMyFile).FileBuildPart

    End Function

    ''' <summary>
    ''' Devuelve la revisión de un exe o dll
    ''' </summary>
    Public Shared Function FilePrivatePart(ByVal mMyFile As String) As Integer

        Return Diagnostics.FileVersionInfo.GetVersionInfo(mMyFile).FilePrivatePart

    End Function

    ''' <summary>
    ''' Devuelve la versión completa de un exe o dll
    ''' </summary>
    Public Shared Function FileVersion(ByVal mMyFile As String) As String

        Return Diagnostics.FileVersionInfo.GetVersionInfo(mMyFile).FileVersion

    End Function

    ''' <summary>
    ''' Devuelve el nombre de un exe o dll
    ''' </summary>
    Public Shared Function EXEName(ByVal mMyFile As String) As String

        ' Returns the file name, with its extension, of the executing assembly.
        Return IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly.Location)

    End Function

    Public Shared Function ActualizarAuditoriaEmpresa(ByRef dtt As DataTable, Optional ByVal sCampoClave As String = "", Optional ByVal sCodigo As String = "", Optional ByVal sAccion As String = "M", Optional ByVal sNombreTabla As String = "EMPRESA") As Boolean

        Try
            ' Both audit wrappers only supply a default table name (EMPRESA here, USUARIOS below)
            ' and turn an exception into False.
            Return ActualizarAuditoriaGenerica(dtt, sCampoClave, sCodigo, sAccion, sNombreTabla)
        Catch ex As Exception
            Return False
        End Try

    End Function


    Public Shared Function ActualizarAuditoriaSeguridad(ByRef dtt As DataTable, Optional ByVal sCampoClave As String = "", Optional ByVal sCodigo As String = "", Optional ByVal sAccion As String = "M", Optional ByVal sNombreTabla As String = "USUARIOS") As Boolean

        Try
            Return ActualizarAuditoriaGenerica(dtt, sCampoClave, sCodigo, sAccion, sNombreTabla)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Guarda un evento en la tabla de auditoria, tabla genérica por tipo de seguridad
    ''' </summary>
    ''' <param name="dtt">Datatable con la estructura definida para auditoria de seguridad</param>
    ''' <param name="sCampoClave">Campo Clave que se va a modificar</param>
    ''' <param name="sCodigo">Codigo del registro que se va a modificar</param>
    ''' <param name="sAccion">Accion que se va a realizar sobre el registro A/M/E (Alta/Modif/Elimi)</param>
    ''' <param name="sNombreTabla">Nombre de la tabla de auditoria en el SQL Server</param>
    Public Shared Function ActualizarAuditoriaGenerica(ByRef dtt As DataTable, Optional ByVal sCampoClave As String = "", Optional ByVal sCodigo As String = "", Optional ByVal sAccion As String = "", Optional ByVal sNombreTabla As String = "") As Boolean
        Try
            ' With an empty sCampoClave no row is added, yet the result is still True.
            If sCampoClave <> "" Then
                Dim iNewIndex As Integer
                Dim path As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                ' The row is only added to the caller's in-memory table; saving it to the database
                ' is up to the caller.
                dtt.Rows.Add()
                iNewIndex = dtt.Rows.Count - 1
                ' Each text value is cut to at most 50 characters before it is stored.
                dtt.Rows(iNewIndex).Item("Tabla") = Left(UCase(sNombreTabla), 50)
                dtt.Rows(iNewIndex).Item("CampoClave") = Left(UCase(sCampoClave), 50)
                dtt.Rows(iNewIndex).Item("Codigo") = Left(sCodigo, 50)
                dtt.Rows(iNewIndex).Item("Accion") = Left(UCase(sAccion), 50)
                ' Both user columns get the fixed name 'Administrador' whichever user is running
                ' the program.
                dtt.Rows(iNewIndex).Item("UsuarioTelviZa") = Left("Administrador", 50)
                dtt.Rows(iNewIndex).Item("UsuarioRed") = Left("Administrador", 50)
                dtt.Rows(iNewIndex).Item("PC") = Left(UCase(NombrePC), 50)
                ' Dates are stored as dd-MM-yyyy HH:mm:ss text taken from the local clock.
                dtt.Rows(iNewIndex).Item("Fecha") = Format(Now(), "dd-MM-yyyy HH:mm:ss")
                dtt.Rows(iNewIndex).Item("Version") = Left(UCase(Reflection.Assembly.GetExecutingAssembly.Location), 50)
                ' This second assignment replaces the assembly path written just above, so the
                ' column ends up as Major.Minor.Build, for example '3.2.15'.
                dtt.Rows(iNewIndex).Item("Version") = Left(UCase(Trim(Aplicacion.FileMajorPart(path) & "." & Aplicacion.FileMinorPart(path) & "." & Aplicacion.FileBuildPart(path))), 50)
                dtt.Rows(iNewIndex).Item("FechaUltimaModificacion") = Format(Now(), "dd-MM-yyyy HH:mm:ss")
                dtt.Rows(iNewIndex).EndEdit()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ensures that a row exists for sClave: when IdClave is -1, a new row with IdPC, IdLayout,
    ''' Seccion and Clave is added, and IdClave is set to its index through ByRef.
    ''' </summary>
    Public Shared Function ActualizarClaveLayout(ByRef dtt As DataTable, ByVal sIdLayout As String, ByVal sSeccion As String, ByRef IdClave As Integer, ByVal sClave As String) As Boolean
        Try
            If IdClave = -1 Then
                dtt.Rows.Add()
                IdClave = dtt.Rows.Count - 1
                dtt.Rows(IdClave).Item("IdPC") = NombrePC()
                dtt.Rows(IdClave).Item("IdLayout") = sIdLayout
                dtt.Rows(IdClave).Item("Seccion") = sSeccion
                dtt.Rows(IdClave).Item("Clave") = sClave
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function ActualizarClaveLayout(ByRef dtt As DataTable, ByVal sIdLayout As String, ByVal sSeccion As String, ByVal IdClave As Integer, ByVal sClave As String, ByVal lValor As Long) As Boolean
        Try
            ' IdClave is a ByVal copy here but is passed ByRef to the base overload, so after a
            ' new row is added it holds that row's index and Valor lands on that row.
            If ActualizarClaveLayout(dtt, sIdLayout, sSeccion, IdClave, sClave) Then
                dtt.Rows(IdClave).Item("Valor") = lValor
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the Long overload, but stores text; GuardaGridLayout uses it for captions.
    ''' </summary>
    Public Shared Function ActualizarClaveLayout(ByRef dtt As DataTable, ByVal sIdLayout As String, ByVal sSeccion As String, ByVal IdClave As Integer, ByVal sClave As String, ByVal sValor As String) As Boolean
        Try
            If ActualizarClaveLayout(dtt, sIdLayout, sSeccion, IdClave, sClave) Then
                dtt.Rows(IdClave).Item("Valor") = sValor
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function RestaurarCopia(ByVal sRutaBaseOrigen As String, ByVal sNombreBase As String, ByVal sServidor As String, ByVal sUsuario As String, Optional ByVal sPass As String = "", Optional ByVal sRutaBaseDestino As String = "") As Boolean

        ' Restores sNombreBase from the backup file sRutaBaseOrigen WITH REPLACE, over a
        ' connection to master. Building the connection, reading oIniIO and opening happen outside
        ' any Try, so those failures reach the caller.
        Dim cmd As SqlCommand
        Dim tmpConnection As SqlConnection
        Dim sqlStr As String
        Dim iContadorRestore As Integer
        Dim ret As Integer
        Dim lTimeOut As Long

        Dim sConnectionBuilder As New SqlConnectionStringBuilder
        tmpConnection = New SqlConnection
        cmd = New SqlCommand
        iContadorRestore = 0

        If sRutaBaseDestino = "" Then
            sqlStr = "RESTORE DATABASE [" & Replace(sNombreBase, "]", "]]") & "] FROM DISK = '" & Replace(sRutaBaseOrigen, "'", "''") & "' WITH REPLACE "
        Else
            ' With a destination folder, the logical files VG_DATOS and VG_REGISTRO are moved to
            ' '<folder>\<name>.mdf' and '<folder>\<name>_log.mdf'; the backup must contain logical
            ' files with exactly those names.
            sqlStr = "RESTORE DATABASE [" & Replace(sNombreBase, "]", "]]") & "] FROM DISK = '" & Replace(sRutaBaseOrigen, "'", "''") & "' WITH " & _
                        " MOVE 'VG_DATOS' TO '" & Replace(sRutaBaseDestino & "\" & sNombreBase, "'", "''") & ".mdf', " & _
                        " MOVE 'VG_REGISTRO' TO '" & Replace(sRutaBaseDestino & "\" & sNombreBase, "'", "''") & "_log.mdf', " & _
                        " REPLACE "
        End If

        'conectam
        sConnectionBuilder.DataSource = sServidor
        sConnectionBuilder.InitialCatalog = "master"
        sConnectionBuilder.IntegratedSecurity = False
        sConnectionBuilder.UserID = sUsuario
        sConnectionBuilder.Password = sPass
        tmpConnection = New SqlConnection(sConnectionBuilder.ConnectionString)
        lTimeOut = Aplicacion.oIniIO.GetInteger("Backup", "TimeOut", 60)
        tmpConnection.Open()
        ' Timeout rule: the INI value (default 60) is used when it exceeds the command's default
        ' of 30 seconds, and 300 seconds otherwise, so 60 gives 60 and 20 gives 300.
        cmd = New SqlCommand(sqlStr, tmpConnection)

        'Conrtola el timeout
        If lTimeOut > cmd.CommandTimeout Then
            cmd.CommandTimeout = lTimeOut
        Else
            cmd.CommandTimeout = 300
        End If

        'Ejecuta Restore
        ret = 0
        ' ExecuteNonQuery returns -1 for RESTORE, which is non-zero and ends the loop; ret stays 0
        ' only while the attempts keep failing.
        While ret = 0 AndAlso iContadorRestore < 10
            Try
                ret = cmd.ExecuteNonQuery

            Catch ex As Exception
                ' SqlException number -2 is the client-side timeout. Each timeout adds 30 seconds,
                ' so starting at 60 the ten attempts get 60, 90 … 330, and the tenth timeout gives
                ' up.
                If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = -2 Then
                    iContadorRestore += 1
                    If iContadorRestore >= 10 Then
                        MsgBox("Error restaurando copia: " & ex.Message)
                        tmpConnection.Close()
                        Return False
                    End If
                    lTimeOut += 30
                    cmd.CommandTimeout = lTimeOut
                ElseIf tmpConnection.State = ConnectionState.Closed Then ' la conexion estn cerrada
                    tmpConnection.Open()
                ElseIf ex.GetHashCode = 40644060 Then
                    ret = 1
                Else
                    MsgBox("Error restaurando copia: " & ex.Message)
                    tmpConnection.Close()
                    Return False
                End If
            End Try
        End While
        tmpConnection.Close()
        ' The timeout reached is written back, so a restore that needed longer starts with that
        ' value next time.
        oIniIO.WriteInteger("Backup", "TimeOut", lTimeOut)
        Return True

    End Function
    Public Shared Function RealizarCopiaSeguridad(ByVal sUbicacion As String, ByVal sNombreBase As String, ByVal sServidor As String, ByVal sUsuario As String, Optional ByVal sPass As String = "") As Boolean
        Dim cmd As SqlCommand
        Dim tmpConnection As SqlConnection
        Dim sqlStr As String
        Dim lTimeOut As Long
        Try
            ' The folder is checked with Directory.Exists on this machine, while BACKUP writes the
            ' file from the SQL Server side, so both must see the same path.
            If Directory.Exists(sUbicacion) Then
                Dim sConnectionBuilder As New SqlConnectionStringBuilder
                tmpConnection = New SqlConnection
                cmd = New SqlCommand
                ' The file is '<folder>\<name>.bak'. INIT overwrites earlier backup sets in it,
                ' SKIP skips the expiry check, and STATS = 10 reports progress every ten percent.
                sqlStr = "BACKUP DATABASE [" & Replace(sNombreBase, "]", "]]") & "] TO DISK ='" & Replace(sUbicacion & "\" & sNombreBase, "'", "''") & ".bak'"
                sqlStr = sqlStr & " WITH INIT, NAME = '" & Replace(sNombreBase, "'", "''") & " -Full Database Backup'," & _
                    "SKIP, STATS = 10 "

                sConnectionBuilder.DataSource = sServidor
                sConnectionBuilder.InitialCatalog = "master"
                sConnectionBuilder.IntegratedSecurity = False
                sConnectionBuilder.UserID = sUsuario
                sConnectionBuilder.Password = sPass
                tmpConnection = New SqlConnection(sConnectionBuilder.ConnectionString)
                tmpConnection.Open()

                cmd = New SqlCommand(sqlStr, tmpConnection)
                ' The timeout comes from the INI, default 30 seconds, and unlike RestaurarCopia
                ' there is no retry.
                lTimeOut = oIniIO.GetInteger("Backup", "TimeOut", 30)
                cmd.CommandTimeout = lTimeOut
                cmd.ExecuteNonQuery()
                tmpConnection.Close()
                ' Records the folder under the Backup section, keyed by the database name.
                oIniIO.WriteString("Backup", sNombreBase, sUbicacion)
                Return True
            Else
                MsgBox("Debe seleccionar una ubicación existente", MsgBoxStyle.Information, Traducir("Aviso"))
                Return False
            End If
        Catch ex As Exception
            MsgBox("Error realizando copia de seguridad: " & ex.Message & "Servidor: " & sServidor & " Usuario: " & sUsuario)
            Return False
        End Try
    End Function

    Public Shared Function EliminarBase(ByVal sNombreBase As String, ByVal sServidor As String, ByVal sUsuario As String, Optional ByVal sPass As String = "") As Boolean
        Dim MiConexion As SqlConnection = Nothing
        Dim sSQL As String
        Dim sMensaje As String = ""
        Dim ret As Integer

        Dim sConnectionString As String
        Dim dttProcesses As DataTable

        ' With no server, the function returns False without a message.
        If sServidor = "" Then
            Exit Function
        End If

        Try
            sConnectionString = "Initial Catalog=Master;Data Source=" + sServidor + ";User Id=" + sUsuario + ";Pwd=" + sPass
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = sConnectionString

            MiConexion.Open()

            'Cerramos procesos abiertos antes de borrar la base
            sSQL = "SELECT spid, dbs.name, hostname, program_name, loginame AS dbname FROM master.dbo.sysprocesses pro, master.dbo.sysdatabases dbs WHERE pro.dbid = dbs.dbid And dbs.name = '" & Replace(sNombreBase, "'", "''") & "' "
            ' Finds every session using the database by joining sysprocesses to sysdatabases on
            ' dbid; this connection is on master, so it is not among them.
            dttProcesses = EjecutarDT(sSQL, MiConexion)
            If dttProcesses.Rows.Count > 0 Then
                For ret = 0 To dttProcesses.Rows.Count - 1
                    'Kill process
                    sSQL = "KILL " & dttProcesses.Rows(ret).Item("spid")
                    ' A failure of any KILL is ignored; if sessions remain, DROP below fails and
                    ' that error is shown.
                    Ejecutar(MiConexion, sSQL, "")
                Next
            End If

            ' The name is bracket-quoted with ] doubled.
            sSQL = "DROP DATABASE [" & Replace(sNombreBase, "]", "]]") & "]"
            If Not Ejecutar(MiConexion, sSQL, sMensaje) Then
                MsgBox("Error borrando base :" & sNombreBase & " " & sMensaje)
                Return False
            End If
        Catch ex As Exception
            MsgBox("Error borrando base :" & sNombreBase & " " & ex.Message)
            Return False
        Finally
            If MiConexion IsNot Nothing Then MiConexion.Close()
        End Try
        Return True
    End Function
    Public Shared Function SepararBase(ByVal sNombreBase As String, ByVal sServidor As String, ByVal sUsuario As String, Optional ByVal sPass As String = "") As Boolean
        Dim MiConexion As SqlConnection = Nothing
        Dim sSQL As String
        Dim sMensaje As String = ""
        Dim ret As Integer

        Dim sConnectionString As String
        Dim dttProcesses As DataTable

        ' Same sequence as EliminarBase, but it ends with sp_detach_db, which removes the database
        ' from the server and leaves its files on disk.
        If sServidor = "" Then
            Exit Function
        End If

        Try
            sConnectionString = "Initial Catalog=Master;Data Source=" + sServidor + ";User Id=" + sUsuario + ";Pwd=" + sPass
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = sConnectionString

            MiConexion.Open()

            'Cerramos procesos abiertos antes de separar la base
            sSQL = "SELECT spid, dbs.name, hostname, program_name, loginame AS dbname FROM master.dbo.sysprocesses pro, master.dbo.sysdatabases dbs "
            sSQL = sSQL & "WHERE pro.dbid = dbs.dbid "
            sSQL = sSQL & "And dbs.name = '" & Replace(sNombreBase, "'", "''") & "' "
            dttProcesses = EjecutarDT(sSQL, MiConexion)
            If dttProcesses.Rows.Count > 0 Then
                For ret = 0 To dttProcesses.Rows.Count - 1
                    'Kill process
                    sSQL = "KILL " & dttProcesses.Rows(ret).Item("spid")
                    Ejecutar(MiConexion, sSQL, "")
                Next
            End If

            sSQL = "sp_detach_db '" + Replace(sNombreBase, "'", "''") + "' "
            If Not Ejecutar(MiConexion, sSQL, sMensaje) Then
                MsgBox("Error separando base :" & sNombreBase & " " & sMensaje)
                Return False
            End If
        Catch ex As Exception
            MsgBox("Error separando base :" & sNombreBase & " " & ex.Message)
            Return False
        Finally
            If MiConexion IsNot Nothing Then MiConexion.Close()
        End Try
        Return True

    End Function
    Public Shared Function AdjuntarBase(ByVal sRutaBaseOrigen As String, ByVal sServidor As String, ByVal sUsuario As String, Optional ByVal sPass As String = "", Optional ByVal sNombreBase As String = "") As Boolean

        Dim cmd As SqlCommand
        Dim tmpConnection As SqlConnection
        Dim sqlStr As String
        Dim iContadorRestore As Integer
        Dim ret As Integer
        Dim lTimeOut As Long

        Dim sConnectionBuilder As New SqlConnectionStringBuilder
        tmpConnection = New SqlConnection
        cmd = New SqlCommand
        ' The statement depends only on whether sPass is empty. Without a password, sp_attach_db
        ' attaches the single file named; with one, CREATE DATABASE … FOR ATTACH_REBUILD_LOG
        ' attaches the data file and builds a new log.
        If sPass = "" Then
            sqlStr = "EXEC sp_attach_db @dbname = '" & Replace(sNombreBase, "'", "''") & "', @filename1 = '" & Replace(sRutaBaseOrigen, "'", "''") & "'"
        Else
            sqlStr = "CREATE DATABASE [" & Replace(sNombreBase, "]", "]]") & "] ON (FILENAME = '" & Replace(sRutaBaseOrigen, "'", "''") & "') FOR ATTACH_REBUILD_LOG"
        End If

        'conectam
        sConnectionBuilder.DataSource = sServidor
        sConnectionBuilder.InitialCatalog = "master"
        sConnectionBuilder.IntegratedSecurity = False
        sConnectionBuilder.UserID = sUsuario
        sConnectionBuilder.Password = sPass
        tmpConnection = New SqlConnection(sConnectionBuilder.ConnectionString)
        lTimeOut = Aplicacion.oIniIO.GetInteger("Backup", "TimeOut", 60)
        tmpConnection.Open()
        ' The timeout rule is the one in RestaurarCopia, except that the fallback below the
        ' command default is 60 seconds.
        cmd = New SqlCommand(sqlStr, tmpConnection)
        'Conrtola el timeout
        If lTimeOut > cmd.CommandTimeout Then
            cmd.CommandTimeout = lTimeOut
        Else
            cmd.CommandTimeout = 60
        End If


        'Ejecuta RestoreDatabase
        ret = 0
        ' Retries on client timeout (-2) as RestaurarCopia does, adding 30 seconds each time, for
        ' up to ten attempts.
        While ret = 0 AndAlso iContadorRestore < 10
            Try
                ret = cmd.ExecuteNonQuery
            Catch ex As Exception
                If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = -2 Then
                    iContadorRestore += 1
                    If iContadorRestore >= 10 Then
                        MsgBox("Error adjuntando base: " & ex.Message)
                        tmpConnection.Close()
                        Return False
                    End If
                    lTimeOut += 30
                    cmd.CommandTimeout = lTimeOut
                ElseIf ex.GetHashCode = 40644060 OrElse tmpConnection.State = ConnectionState.Closed Then ' la conexion estn cerrada
                    ret = 1
                Else
                    MsgBox("Error adjuntando base: " & ex.Message)
                    tmpConnection.Close()
                    Return False
                End If
            End Try
        End While
        tmpConnection.Close()
        ' The timeout reached is stored for the next call.
        oIniIO.WriteInteger("Backup", "TimeOut", lTimeOut)
        Return True

    End Function

    Public Shared Function ReportEtiquetaArticuloCrystal(ByVal sClave As String, ByVal sInforme As String) As Boolean
        ' True when sClave begins, case-insensitively, with the label-printing heading, and
        ' sInforme is longer than three characters with its first three among E39, E13 and E25:
        ' 'e13Etiqueta' gives True, while 'E13' alone gives False.
        ReportEtiquetaArticuloCrystal = False
        Try

            If Left(UCase(sClave), Len("Impresión de etiquetas de artículos")) = UCase("Impresión de etiquetas de artículos") Then
                If Len(sInforme) > 3 Then
                    ' Wrapping both the list and the code in commas means only whole codes match,
                    ' so a fragment such as '39,' cannot match part of an entry.
                    ReportEtiquetaArticuloCrystal = InStr(1, ",E39,E13,E25,", "," & UCase(Mid(sInforme, 1, 3)) & ",") > 0
                End If
            End If
        Catch
        End Try

    End Function


    Public Shared Function ObtenerConnectionStringConfiguracionEmpresa()
        ' Builds a SQL Server connection string from the Shared connection fields, filling an
        ' empty user or password from the security INI in the folder of gsFicheroIni. Any
        ' exception leaves the result as "", and the return type is Object because none is
        ' declared.
        Dim sConnectionString As Object = ""
        If gsFicheroVGEIni Is Nothing Then
            ObtenerVgeIni()
        End If
        ' When the QuienSoyServer key of the Especial section holds a fixed marker, BaseDatos and
        ' Servidor are overwritten with fixed values; of the two pairs, the later assignments are
        ' the ones that stay.
        If Leer_Ini("Especial", "QuienSoyServer", gsFicheroVGEIni) = "SoyYo" Then
            BaseDatos = "EMPRESADEMO1"
            Servidor = "PCDESARROLLO1\SQLPRUEBAS"
            BaseDatos = "EMPRESADEMO2"
            Servidor = "PCDESARROLLO2\SQLPRUEBAS2"
        End If
        Try
            Dim oIniIO As New IniFileIO(Mid(gsFicheroIni, 1, InStrRev(gsFicheroIni, "\")) & "VgeSecur.ini")
            ' Only empty fields are filled, and each value read passes through Encriptar with
            ' True, as in ObtenerDatosSeguridad.
            If Usuario = "" Then Usuario = Aplicacion.Encriptar(oIniIO.GetString("Seguridad", "IdUsuario", ""), True)
            If Password = "" Then Password = Aplicacion.Encriptar(oIniIO.GetString("Seguridad", "Password", ""), True)
            sConnectionString = "Initial Catalog=" + BaseDatos + ";Data Source=" & Servidor & ";User Id=" + Usuario + ";Pwd=" + Password
            ' TimeOut=60 is the connection timeout in seconds, not a command timeout.
            sConnectionString = sConnectionString & ";TimeOut=60"

        Catch
        End Try
        ObtenerConnectionStringConfiguracionEmpresa = sConnectionString

    End Function


    Public Shared Function ContinuarTrasError(ByVal sMensaje As String, Optional ByVal iRespuesta As MsgBoxStyle = vbInformation, Optional ByVal bSoloOK As Boolean = False) As MsgBoxResult
        Dim answer As MsgBoxResult
        ' Shows Retry and Cancel buttons, or only OK with bSoloOK, plus the icon style in
        ' iRespuesta; the caller gets back the button that was pressed.
        answer = MsgBox(sMensaje, IIf(bSoloOK, vbOKOnly, vbRetryCancel) + iRespuesta, Traducir("Aviso"))
        ContinuarTrasError = answer
    End Function

    Public Shared Sub HabilitarControl(ByVal ctlControl As Control, Optional ByVal bVisible As Boolean = True)
        'def procediment per habilitar tots els controls
        On Error Resume Next
        Dim objControl2 As Object
        ' Late binding through Object, together with On Error Resume Next, lets the same code set
        ' properties on any control type; a property the control lacks is silently skipped.
        objControl2 = ctlControl

        ' TypeName gives the runtime class name, so a .NET Button matches 'Button' and a
        ' DataGridView matches 'DataGridView'.
        Select Case TypeName(ctlControl)
            ' tots els controles tipus validacio
            Case "TDBGrid", "DataGridView"
                objControl2.Enabled = True
                objControl2.TabStop = True
            Case "CommandButton", "Button"
                objControl2.Enabled = True
                objControl2.TabStop = True
            Case "Label", "SpinButton"
                objControl2.Enabled = True
                'camps que no tenen properitat locked
            Case "OptionButton", "CheckBox"
                objControl2.Enabled = True
                objControl2.TabStop = True
            Case "Image"
                objControl2.Enabled = True
                objControl2.Visible = True
                objControl2.TabStop = True
            Case Else
                objControl2.Enabled = True
                ' Controls not listed get a white background when enabled, and InhabilitarControl
                ' paints them gray.
                objControl2.BackColor = System.Drawing.Color.White
                objControl2.TabStop = True

        End Select
        ' This last assignment sets visibility for every type, so bVisible decides it even for
        ' Image.
        objControl2.Visible = bVisible
        objControl2 = Nothing

    End Sub

    Public Shared Sub InhabilitarControl(ByVal ctlControl As Control, Optional ByVal bVisible As Boolean = True)
        'def procediment per inhabilitar tots els controls
        On Error Resume Next
        Dim objControl2 As Object
        objControl2 = ctlControl

        Select Case TypeName(ctlControl)
            ' tots els controles tipus validacio
            Case "TDBGrid", "DataGridView"
                objControl2.Enabled = False
                objControl2.TabStop = False
            Case "CommandButton", "Button"
                objControl2.Enabled = False
                objControl2.TabStop = False
            Case "Label", "SpinButton"
                objControl2.Enabled = False
                'camps que no tenen properitat locked
            Case "OptionButton", "CheckBox"
                objControl2.Enabled = False
                objControl2.TabStop = False
            Case "Image"
                objControl2.Visible = False
                objControl2.Enabled = False
                objControl2.TabStop = False
            Case Else
                objControl2.Enabled = False
                objControl2.BackColor = System.Drawing.Color.Gray
                objControl2.TabStop = False

        End Select
        ' As in HabilitarControl, bVisible decides the final visibility, so an Image hidden above
        ' becomes visible again unless False is passed.
        objControl2.Visible = bVisible
        objControl2 = Nothing
    End Sub

    Public Shared HelpTopicId As String = ""

    Public Shared Sub Help(Optional ByVal HelpTopicId As String = "")
        Try
            ' The parameter shadows the Shared HelpTopicId field, so only the argument decides
            ' between opening a topic and opening the index of the help file in the folder from
            ' ObtenerDirectorioVge; failures are ignored.
            If HelpTopicId <> "" Then
                System.Windows.Forms.Help.ShowHelp(MDIServer, Aplicacion.ObtenerDirectorioVge() & "\vge.chm", HelpNavigator.TopicId, HelpTopicId)
            Else
                System.Windows.Forms.Help.ShowHelp(MDIServer, Aplicacion.ObtenerDirectorioVge() & "\vge.chm", HelpNavigator.Index)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Web-service proxy created when the class is first used; EnviarMail sends mail through it.
    ''' </summary>
    Public Shared WSLicencia As New ZaldaNix.NET.wsLicencia.VgeLicencia
    ' La dirección del servicio de licencias: el ajuste LicenciaUrl (ZaldaNixNET.exe.config)
    Public Shared ReadOnly Property strLicenciaUrl As String
        Get
            Return My.Settings.LicenciaUrl
        End Get
    End Property

    Public Shared Sub EnviarMail(Optional ByVal sMailDe As String = "", Optional ByVal sPara As String = "", Optional ByVal sSMTP As String = "", _
            Optional ByVal sSMPTUsuario As String = "", Optional ByVal sSMTPPwd As String = "", Optional ByVal iPuertoSMTP As Integer = 0)
        ' Shows the mail form modally. On OK, the subject, body, recipients, sender and title from
        ' the form are sent through WSLicencia with the SMTP settings given here. Any exception,
        ' including a send failure, is swallowed without a message.
        Dim frmMailNET As New frmMail
        Dim frm = frmMailNET
        Try

            frm.sMailDe = sMailDe
            frm.sPara = sPara
            frm.StartPosition = FormStartPosition.CenterScreen

            If frm.ShowDialog() = DialogResult.OK Then
                WSLicencia.EnviarMailCliente(frm.sAsunto, frm.sBody, frm.sPara, frm.sParaCC, frm.sParaCCO, frm.sMailDe,
                                             frm.sTituloMensaje, "", "", sSMTP, sSMPTUsuario, sSMTPPwd, iPuertoSMTP)
                frm.Dispose()
            End If
            frm = Nothing
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Bounds of the user and group level range, 1 to 10.
    ''' </summary>
    Public Shared MinimoNivelUsuarioOGrupo As Integer = 1
    Public Shared MaximoNivelUsuarioOGrupo As Integer = 10

    Public Shared Sub Leer_Path_Aplicacion()
        ' In VB an unset String compares equal to "", so this test also covers gsFicheroIni being
        ' Nothing.
        If gsFicheroIni = "" Then ObtenerZaldaNixIni()
        PathAplicacio = ObtenerPathAplicacionSERVER_INI()
    End Sub

    ''' <summary>
    ''' Folder that EscribeLog writes under; Leer_Path_Aplicacion sets it.
    ''' </summary>
    Public Shared PathAplicacio As String
    Private Shared Filename As String
    Private Shared olog As StreamWriter
    Public Shared Sub EscribeLog(ByVal sMsj As String)
        ' The writer is opened once per distinct path and reused while PathAplicacio stays the
        ' same, and each line is flushed at once.
        If Filename = PathAplicacio & "\Logs\Traspaso.log" Then
            olog.WriteLine(sMsj)
            olog.Flush()
        Else
            Filename = PathAplicacio & "\Logs\Traspaso.log"
            ' A new StreamWriter on a path overwrites the existing file, so the log starts empty
            ' each time it is opened here; the Logs folder must already exist.
            olog = New StreamWriter(Filename)
            olog.WriteLine(sMsj)
            olog.Flush()
        End If
    End Sub

    Public Shared Function Leer_Ini(ByVal Seccion As String, ByVal Llave As String, ByVal FicheroINI As String) As String
        ' A missing key gives "", and each call creates a new reader.
        Leer_Ini = New IniFileIO(FicheroINI).GetString(Seccion, Llave, "")
    End Function

    Public Shared Sub SeleccionarTablasMigrar()
        ' Rebuilds dttTablasMigrar from scratch with one row per table name, every row marked for
        ' export and with no dependencies.
        Dim sTablasPrimerNivel As String() = Split("ArticulosModelo,Articulos,ClientesPreciosEscalado,CodigosDeBarras,DescripcionArticulosIdioma,DetalleAlbaranCliente,DetalleAlbaranProveedor,DetalleAlbaranTraspaso,DetalleFacturaCliente,DetalleFacturaProveedor,DetallePedidosCliente,DetallePedidosProveedor,DetallePlantilla,DetallePresupuestos,DetalleProforma,DetallesFabricacion,Escandallos,Estadisticas,EstadisticasCompras,EtiquetasDeArticulos,InventarioFisico,MovimientosAlmacen,MovimientosAlmacen_SecurVg,OrdenReparto,PromocionesEscalado,PropuestasPedidoProveedor,ProveedoresAlternativos,ProveedoresAlternativos_SecurVG,Stocks,Tarifas", ",")
        Dim dr As DataRow
        Try

            dttTablasMigrar = New DataTable
            dttTablasMigrar.Columns.Add("Tabla", GetType(String))
            dttTablasMigrar.Columns.Add("Nivel", GetType(Integer))
            dttTablasMigrar.Columns.Add("Exportar", GetType(Boolean))
            dttTablasMigrar.Columns.Add("Dependencias", GetType(String))

            For i = 0 To UBound(sTablasPrimerNivel)
                dr = dttTablasMigrar.NewRow
                dr.Item("Tabla") = sTablasPrimerNivel(i)
                ' Nivel is the 0-based position in the list, so list order is level order:
                ' ArticulosModelo is 0 and Articulos is 1.
                dr.Item("Nivel") = i
                dr.Item("Exportar") = True
                dr.Item("Dependencias") = ""
                dttTablasMigrar.Rows.Add(dr)
            Next

        Catch ex As Exception
            MsgBox("Error SeleccionarTablasMigrar: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Filled by SeleccionarTablasMigrar, and Nothing until then.
    ''' </summary>
    Public Shared dttTablasMigrar As DataTable
    Public Function TascaPermesa(ByVal Tasca As String) As Boolean

    End Function

    Public Shared Function GetSelectedRowIndexes(ByVal Grid, ByVal View) As Object
        ' Grid and View are late-bound, and with no view the grid's MainView is used. The selected
        ' row handles are copied into a new array, so the caller can keep it after the selection
        ' changes; with no selection the array is empty.
        If View Is Nothing Then View = Grid.MainView

        Dim SelectedIndexes As Integer() = View.GetSelectedRows
        Dim tmp(SelectedIndexes.GetUpperBound(0)) As Integer
        Dim d As Integer = 0
        For d = 0 To SelectedIndexes.GetUpperBound(0)
            tmp(d) = SelectedIndexes(d)
        Next d
        Return tmp

    End Function
    Public Shared Function TablaEmpresa(ByVal MiConexion As SqlConnection) As DataTable
        ' Only the first company by NumeroDeEmpresa is returned. Naming the table 'Empresa' lets
        ' report datasets refer to it by that name; if the query fails, EjecutarDT returns Nothing
        ' and setting TableName throws.
        TablaEmpresa = EjecutarDT("SELECT TOP 1 * FROM Empresa ORDER BY NumeroDeEmpresa", MiConexion)
        TablaEmpresa.TableName = "Empresa"

    End Function

    Public Shared Function CrearDataSetInforme(ByVal sTitulo As String) As DataSet
        ' The dataset is named after the report title.
        CrearDataSetInforme = New DataSet(sTitulo)
    End Function

    Public Shared Sub AñadirDataTableEmpresa(ByRef ds As DataSet, ByVal MiConexion As SqlConnection)
        ' A DataSet rejects a second table with the same name, so calling this twice on one
        ' dataset throws DuplicateNameException.
        ds.Tables.Add(TablaEmpresa(MiConexion))
    End Sub

    Public Shared Sub AñadirDataTableGeneral(ByRef ds As DataSet, ByVal sTitulo As String, _
                                            ByVal sFechaDesde As String, ByVal sFechaHasta As String, ByVal sTurnos As String)
        Dim drGeneral As DataRow
        ' Adds a one-row 'General' table of strings holding the date range, the title and the
        ' shifts; a second call on the same dataset fails on the duplicate name, and the error is
        ' shown in a message box.
        Try
            Dim dtGeneral = New DataTable("General")
            With dtGeneral
                With .Columns
                    .Add("FechaDesde", GetType(String))
                    .Add("FechaHasta", GetType(String))
                    .Add("Titulo", GetType(String))
                    .Add("Turnos", GetType(String))

                End With

            End With

            drGeneral = dtGeneral.NewRow
            drGeneral("FechaDesde") = sFechaDesde
            drGeneral("FechaHasta") = sFechaHasta
            ' Only the title is upper-cased; the dates and the shifts are stored exactly as
            ' passed.
            drGeneral("Titulo") = sTitulo.ToUpper
            drGeneral("Turnos") = sTurnos


            dtGeneral.Rows.Add(drGeneral)
            ds.Tables.Add(dtGeneral)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


End Class
