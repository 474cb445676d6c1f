' Handles login, licensing and till activation against two kinds of database. Per-client
' databases, reached through Aplicacion.CadenaDeConexion, hold the tills (Cajas) that are listed
' and marked active. A shared web database, named by the cnsWebDB app setting, holds users
' (WUsuarios), the session cache (WCacheSession) and client contracts (Clientes).
' AutentificacionUsuarioSydeRel checks the user and password, calls VigentePorFechas for the
' contract date, records the session in WCacheSession and returns a numeric status. The contract
' helpers read TipoDeCliente, where types 2 and 3 are the ones whose contract is checked, and
' ObtenerTipoClienteSydeRel uses ContratoVigente to report such a client as type 1. Every password
' query here matches Clave against Encriptar(strClave, False).
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports System.DateTime
Imports System.Configuration
Imports System.Web.HttpServerUtility
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Marks one till as active for SydeRel in the client database and returns True on success.
    ''' When it returns False, sMsg carries the reason. A zero row count from ExecuteSQLFiles gives
    ''' the "already active or missing" text, and an exception gives its own message.
    ''' </summary>
    <WebMethod()> _
    Public Function ActivarTiendaCaja(ByVal IdClienteSydeRel As Integer, ByVal idTienda As Integer, ByVal IdCaja As Integer, ByRef sMsg As String) As Boolean
        Dim OK As Boolean
        Dim sSQL As String
        Dim DBConnString As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sMsg = ""
        OK = True
        Try
            Try
                ' The date trigger is disabled so that the FechaUltimaModificacion taken from
                ' Ahora for this client is the value stored. A failure to disable it is ignored,
                ' and the update still runs.
                Aplicacion.ExecuteSQL(DBConnString, "ALTER TABLE [Cajas] DISABLE TRIGGER Cajas_DateTrig", Nothing)
            Catch ex As Exception
            End Try
            ' The SydeRelActiva=0 condition makes activation one-way. A till that is already
            ' active matches no row, so a second call reports failure and leaves it unchanged.
            sSQL = "UPDATE Cajas SET SydeRelActiva=1,FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "' WHERE NumeroDeTienda=" & idTienda & " AND NumeroDeCaja=" & IdCaja & "AND SydeRelActiva=0"
            Try
                If Aplicacion.ExecuteSQLFiles(DBConnString, sSQL) = 0 Then
                    sMsg = "La caja ya está activa o no existe"
                    OK = False
                End If
            Finally
                ' The Finally re-enables the trigger whether the update succeeded or threw, again
                ' ignoring any error from this step.
                Try
                    Aplicacion.ExecuteSQL(DBConnString, "ALTER TABLE [Cajas] ENABLE TRIGGER Cajas_DateTrig", Nothing)
                Catch ex As Exception
                End Try
            End Try
        Catch ex As Exception
            sMsg = ex.Message
            OK = False
        End Try
        Return OK
    End Function

    ''' <summary>
    ''' Lists stores that have at least one till not yet active. The join yields one row per such
    ''' till, and GROUP BY collapses them so each store appears once with its Nombre. On error the
    ''' result is Nothing and sMsg holds the message.
    ''' </summary>
    <WebMethod()> _
    Public Function ObtenerTiendasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByRef sMsg As String) As DataSet
        Dim sSQL As String
        Dim DBConnString As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim ds As DataSet = Nothing
        sMsg = ""
        sSQL = "SELECT Tiendas.NumeroDeTienda as NumeroDeTienda,Nombre FROM Tiendas INNER JOIN Cajas ON "
        sSQL = sSQL & " Tiendas.NumeroDeTienda=Cajas.NumeroDeTienda WHERE Cajas.SydeRelActiva=0 " & _
                       " GROUP BY Tiendas.NumeroDeTienda,Nombre"
        Try
            ds = Aplicacion.ExecuteSQL2DS(DBConnString, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists the inactive tills of one store, which are the rows ActivarTiendaCaja can switch on.
    ''' On error it returns Nothing with the message in sMsg.
    ''' </summary>
    <WebMethod()> _
    Public Function ObtenerCajasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByVal IdTienda As Integer, ByRef sMsg As String) As DataSet
        Dim ds As DataSet
        Dim sSQL As String
        Dim DBConnString As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ds = Nothing
        sMsg = ""
        sSQL = " SELECT NumeroDeCaja,NombreCaja FROM Cajas WHERE NumeroDeTienda=" & IdTienda & " AND SydeRelActiva=0"
        Try
            ds = Aplicacion.ExecuteSQL2DS(DBConnString, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Logs a till user into the web database and returns a status code. The codes are: 0 logged
    ''' in, 1 wrong password for an existing user, 2 Activo not equal to 2, 3 an open session
    ''' already held by a Tpv entry, 4 no PermisoPOS, 5 contract expired by date, 6 unknown user. On
    ''' success sMsg holds a three-letter language code, iCliente and sNombreUsuario are filled, and
    ''' SessionID returns the ASP.NET session id. Exceptions are not caught here; they reach the
    ''' caller after the Finally has closed the connection.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Function AutentificacionUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByRef SessionID As String, ByRef iCliente As Integer, ByRef sNombreUsuario As String, ByRef sMsg As String) As Integer
        Dim DBWebConnString As String = ConfigurationManager.AppSettings("cnsWebDB")
        Dim DBWeb_Conn As New SqlConnection()
        Dim dt, dtCahe As DataTable
        Dim sSQL As String

        'Inicializacion de parámetros
        dt = Nothing
        dtCahe = Nothing
        SessionID = ""
        'Abrimos la conexion con la base de datos web
        DBWeb_Conn = Aplicacion.AbrirConexion(DBWebConnString)
        ' The connection is opened before this Try, so a failure to open skips the Finally. From
        ' here on, every Return passes through the Finally.
        Try

            'Cerramos las sesiones abiertas hace más de 12 horas
            sSQL = "UPDATE WCacheSession SET FechaCierre='" & Now.ToString & "' WHERE FechaCierre IS NULL AND Fecha <= DATEADD(hh, -12, GETDATE())"
            ' FechaCierre is written as text from Now.ToString, so its format follows the server
            ' culture. The 12-hour age test, by contrast, uses the database clock through
            ' GETDATE().
            Aplicacion.ExecuteSQL(DBWeb_Conn, sSQL, Nothing)

            'Login a la web de OPOS
            sSQL = "SELECT * FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & _
                   "' AND Clave=N'" & Replace(Encriptar(strClave, False), "'", "''") & "'"
            ' A row here means both the user name and the encrypted password matched. With no row,
            ' the else branch queries by name alone to tell status 6 apart from status 1.
            dt = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSQL, Nothing)
            '-- Usuario OK --
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                'Comprobamos que el estado del usuario sea el correcto
                If dt.Rows(0).Item("Activo") = 2 Then
                    'Si es así comprobamos que tenga permiso de OPOS
                    If CBool(dt.Rows(0).Item("PermisoPOS")) Then

                        ' Returns 5 when the client's contract date has passed. If its lookup
                        ' throws, VigentePorFechas falls through to False, the Boolean default, so
                        ' a lookup failure also yields 5.
                        If Not VigentePorFechas(dt.Rows(0).Item("CodigoDeCliente")) Then
                            Aplicacion.CerrarConexion(DBWeb_Conn)
                            Return 5
                        End If

                        'Obtenemos el idioma del usuario
                        'CA->CAT,DE->DEU,EN->ING,ES->ESP,FR->FRA,IT->ITA,NL->NLD,PT->PTG,ZH->CHI
                        Select Case dt.Rows(0).Item("Idioma")
                            Case "ES"
                                sMsg = "ESP"
                            Case "EN"
                                sMsg = "ING"
                            Case "CA"
                                sMsg = "CAT"
                            Case "FR"
                                sMsg = "FRA"
                            Case "PT"
                                sMsg = "PTG"
                            Case "ZH"
                                sMsg = "CHI"
                            Case "IT"
                                sMsg = "ITA"
                            Case "DE"
                                sMsg = "DEU"
                            Case "NL"
                                sMsg = "NLD"
                            Case Else
                                sMsg = "ING" 'Por defecto el idioma de OPOS es Inglés
                        End Select
                        ' iCliente and sNombreUsuario are assigned only after the state,
                        ' permission and date checks have passed. Earlier returns leave them as
                        ' the caller passed them.
                        iCliente = dt.Rows(0).Item("CodigoDeCliente")

                        sNombreUsuario = dt.Rows(0).Item("Nombre")

                        '-- Usuario sin permiso OPOS --
                    Else
                        Aplicacion.CerrarConexion(DBWeb_Conn)
                        Return 4
                    End If
                    '-- Usuario bloqueado --
                Else
                    Aplicacion.CerrarConexion(DBWeb_Conn)
                    Return 2
                End If
                '-- Login incorrecto --
            Else
                sSQL = "SELECT * FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                dt = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSQL, Nothing)
                '-- Usuario inexistente --
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    Aplicacion.CerrarConexion(DBWeb_Conn)
                    Return 6
                    '-- Usuario existente. Clave incorrecta --
                Else
                    Aplicacion.CerrarConexion(DBWeb_Conn)
                    Return 1
                End If
            End If

            ''SI HA LLEGADO AQUÍ ES PORQ HA HECHO EL LOGIN CORRECTO
            'Comprobamos si la cache de sesiones tiene sessionid

            Try
                ' A failure of this lookup is swallowed and leaves dtCahe as Nothing, which sends
                ' the flow to the new-session branch.
                sSQL = "Select * from WCacheSession where SessionID='" & Session.SessionID & "'"
                dtCahe = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSQL, Nothing)
            Catch ex As Exception

            End Try
            If dtCahe IsNot Nothing AndAlso dtCahe.Rows.Count > 0 Then
                ' The current ASP.NET session already has a cache row, so only its Fecha is
                ' refreshed. The statement is executed by the shared ExecuteSQL after the If.
                sSQL = "UPDATE WCacheSession SET Fecha = '" & Now.ToString & "' WHERE SessionID ='" & Session.SessionID & "'"
            Else
                ' Otherwise this looks for another open session of the same user. Only the first
                ' row found is examined: a non-Tpv entry is closed, and a Tpv entry stops the
                ' login with status 3.
                sSQL = "Select * FROM WCacheSession where Usuario=N'" & Replace(strUsuario, "'", "''") & "' AND FechaCierre IS NULL"
                dtCahe = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSQL, Nothing)
                If dtCahe IsNot Nothing AndAlso dtCahe.Rows.Count > 0 Then
                    'Comprobamos que la entrada de la cache no es de un tpv.
                    If Not dtCahe.Rows(0).Item("Tpv") Then
                        'Cerramos la sesión anterior
                        sSQL = "UPDATE WCacheSession SET FechaCierre='" & Now.ToString & "' WHERE SessionID ='" & dtCahe.Rows(0).Item("SessionID") & "'"
                        Aplicacion.ExecuteSQL(DBWeb_Conn, sSQL, Nothing)
                        '-- Usuario Logeado --
                    Else
                        Aplicacion.CerrarConexion(DBWeb_Conn)
                        Return 3
                    End If
                End If

                ' The new cache row always records Tpv as 1, the client code read from the user
                ' row, and the IP supplied by the caller.
                sSQL = "INSERT into WCacheSession (SessionID,  CodigoCliente, Usuario, Fecha, Tpv, IP ) "
                sSQL = sSQL & "values ("
                sSQL = sSQL & " '" & Session.SessionID & "', "
                sSQL = sSQL & " '" & iCliente & "', "
                sSQL = sSQL & " '" & Replace(strUsuario, "'", "''") & "', "
                sSQL = sSQL & " '" & Now.ToString & "', "
                sSQL = sSQL & " 1 ,"
                sSQL = sSQL & " '" & Replace(IP, "'", "''") & "' )"
            End If

            ' Executes whichever statement sSQL holds at this point: either the Fecha refresh or
            ' the INSERT.
            Aplicacion.ExecuteSQL(DBWeb_Conn, sSQL, Nothing)

            'ACTUALIZAMOS EL USUARIO LOGGEADO (WUsuarios)
            'InstaladoTPV se almacenará si el usuario ha hecho login via TPV ó Web
            sSQL = "UPDATE WUsuarios SET InstaladoTPV=1 WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & _
                   "' AND Clave=N'" & Replace(Encriptar(strClave, False), "'", "''") & "'"
            ' The same name and encrypted-password match is reused, so only the row that
            ' authenticated gets flagged.
            Aplicacion.ExecuteSQL(DBWeb_Conn, sSQL, Nothing)

            'Cerramos la conexión con la BD web
            Aplicacion.CerrarConexion(DBWeb_Conn)

            'Devolvemos el SessionID, para quede guardado en los datos de usuario
            SessionID = Session.SessionID
            Return 0
        Finally
            Aplicacion.CerrarConexion(DBWeb_Conn)
        End Try
    End Function

    ''' <summary>
    ''' Returns every column of the WUsuarios rows that match the user name and encrypted password.
    ''' On error it returns Nothing with the message in sMsg; on success sMsg is left as passed.
    ''' </summary>
    <WebMethod()> _
    Public Function PermisosUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByRef sMsg As String) As DataSet
        Dim dsUsuarios As DataSet
        Dim sSQL As String
        Dim DBWebConnString As String
        Try
            DBWebConnString = ConfigurationManager.AppSettings("cnsWebDB")
            sSQL = "SELECT * FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & _
                   "' AND Clave=N'" & Replace(Encriptar(strClave, False), "'", "''") & "'"
            dsUsuarios = Aplicacion.ExecuteSQL2DS(DBWebConnString, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
            dsUsuarios = Nothing
        End Try
        Return dsUsuarios
    End Function

    ''' <summary>
    ''' Appends text to the user's Observaciones and returns an empty string, or the exception
    ''' message. For example, a stored "A" and sObs "B" give "A" &amp; vbCrLf &amp; "B". An empty
    ''' stored value takes sObs as it is, and an empty sObs replaces the stored text with an empty
    ''' string.
    ''' </summary>
    <WebMethod()> _
    Public Function ActualizarObservacionesUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal sObs As String) As String
        Dim strDatosDevueltos As String = ""
        Dim sObservaciones As String
        Dim sSQL As String
        Dim DBWebConnString As String
        Try
            DBWebConnString = ConfigurationManager.AppSettings("cnsWebDB")
            'Obtenemos las observaciones
            sSQL = "SELECT ISNULL(Observaciones,'') FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & _
                   "' AND Clave=N'" & Replace(Encriptar(strClave, False), "'", "''") & "'"
            ' ISNULL turns a NULL column into '', so the emptiness check below treats NULL and
            ' blank alike.
            sObservaciones = CStr(Aplicacion.ExecuteScalar(DBWebConnString, sSQL))

            If sObservaciones = "" OrElse sObs = "" Then
                sObservaciones = sObs
            Else
                sObservaciones = sObservaciones & vbCrLf & sObs
            End If

            'Actualizamos las observaciones
            sSQL = "UPDATE WUsuarios SET Observaciones=N'" & Replace(sObservaciones, "'", "''") & _
                   "' WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & _
                   "' AND Clave=N'" & Replace(Encriptar(strClave, False), "'", "''") & "'"
            ' The WHERE repeats the name and encrypted-password match, so a wrong password updates
            ' no row.
            Aplicacion.ExecuteSQL(DBWebConnString, sSQL, Nothing)

        Catch ex As Exception
            strDatosDevueltos = ex.Message
        End Try
        Return strDatosDevueltos
    End Function

    ''' <summary>
    ''' Returns ClientesExtendidoFecha2 for the client as text. The Catch is empty, so a NULL value
    ''' (on which CStr throws) or any other error leaves the result as an empty string.
    ''' </summary>
    <WebMethod()> _
    Public Function ObtenerFechaVencimientoContrato(ByVal iCliente As Integer) As String
        Dim sSql As String
        Dim DBWeb_Conn As SqlConnection
        Dim DBWebConnString As String = ConfigurationManager.AppSettings("cnsWebDB")
        sSql = "SELECT ClientesExtendidoFecha2 FROM Clientes WHERE CodigoDeCliente=" & iCliente
        Dim sFecha As String = ""
        Try
            DBWeb_Conn = New SqlConnection()
            DBWeb_Conn = Aplicacion.AbrirConexion(DBWebConnString)
            sFecha = CStr(Aplicacion.ExecuteScalar(DBWeb_Conn, sSql, Nothing))
            Aplicacion.CerrarConexion(DBWeb_Conn)
        Catch ex As Exception
        End Try
        Return sFecha
    End Function

    'Nos devuelve si el contrato está vigente para el cliente pasado por parámetro
    <WebMethod()> _
    Public Function ContratoVigente(ByVal iCliente As Integer) As Boolean
        ' Returns True unless the client is of type 2 or 3 and ClientesExtendidoBooleano3 is
        ' false. Any exception, including a missing Clientes row, leaves the Try without a Return,
        ' so the function yields False, the Boolean default.
        Dim dtCliente As DataTable
        Dim sSql As String
        Dim bVigente As Boolean
        Dim DBWeb_Conn As SqlConnection
        Dim DBWebConnString As String = ConfigurationManager.AppSettings("cnsWebDB")
        sSql = "SELECT TipoDeCliente,ClientesExtendidoBooleano3 FROM Clientes WHERE CodigoDeCliente=" & iCliente
        bVigente = True
        Try
            DBWeb_Conn = New SqlConnection()
            DBWeb_Conn = Aplicacion.AbrirConexion(DBWebConnString)
            dtCliente = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSql, Nothing)

            Dim iEsClienteDeAlquiler As Integer
            ' TipoDeCliente is compared with the strings "2" and "3". For example, type "2" with a
            ' False flag column gives bVigente False, while type "1" always stays True.
            If dtCliente.Rows(0).Item("TipoDeCliente") = "2" OrElse _
               dtCliente.Rows(0).Item("TipoDeCliente") = "3" Then
                iEsClienteDeAlquiler = 1
            Else
                iEsClienteDeAlquiler = 0
            End If

            If iEsClienteDeAlquiler AndAlso _
                     Not dtCliente.Rows(0).Item("ClientesExtendidoBooleano3") Then
                bVigente = False
            End If

            Aplicacion.CerrarConexion(DBWeb_Conn)
            Return bVigente
        Catch ex As Exception
        End Try
    End Function

    <WebMethod()> _
    Public Function VigentePorFechas(ByVal iCliente As Integer) As Boolean
        ' Returns True unless the client is of type 2 or 3 and its ClientesExtendidoFecha2 is NULL
        ' or earlier than Now. For example, a type 3 client whose date was yesterday gets False.
        ' An exception leaves the function without a Return, so it yields False.
        Dim dtCliente As DataTable
        Dim sSql As String
        Dim DBWeb_Conn As SqlConnection
        Dim DBWebConnString As String = ConfigurationManager.AppSettings("cnsWebDB")
        sSql = "SELECT TipoDeCliente,ClientesExtendidoFecha2 FROM Clientes WHERE CodigoDeCliente=" & iCliente
        Dim bVigente As Boolean = True
        Try
            DBWeb_Conn = New SqlConnection()
            DBWeb_Conn = Aplicacion.AbrirConexion(DBWebConnString)
            dtCliente = Aplicacion.ExecuteSQL2DT(DBWeb_Conn, sSql, Nothing)

            If dtCliente.Rows(0).Item("TipoDeCliente") = "2" OrElse _
               dtCliente.Rows(0).Item("TipoDeCliente") = "3" Then

                If dtCliente.Rows(0).Item("ClientesExtendidoFecha2") Is DBNull.Value OrElse _
                   CDate(dtCliente.Rows(0).Item("ClientesExtendidoFecha2")) < Now Then
                    bVigente = False
                End If

            End If

            Aplicacion.CerrarConexion(DBWeb_Conn)
            Return bVigente
        Catch ex As Exception
        End Try
    End Function

    'Nos devuelve el tipo de cliente de SydeRel pasado por parámetro. 
    'Si el contrato está cancelado nos devuelve 1, que siginifica que no es de alquiler.
    <WebMethod()> _
    Public Function ObtenerTipoClienteSydeRel(ByVal iCliente As Integer) As Integer
        ' Reads TipoDeCliente and, for types 2 and 3, returns 1 instead when ContratoVigente gives
        ' False; ContratoVigente gives False on its own errors too. This connection is closed
        ' before that call, since ContratoVigente opens its own. A failing lookup here leaves
        ' iTipoDeCliente at 0, which is then returned.
        Dim sSql As String
        Dim iTipoDeCliente As Integer
        Dim DBWeb_Conn As SqlConnection
        Dim DBWebConnString As String = ConfigurationManager.AppSettings("cnsWebDB")
        sSql = "SELECT TipoDeCliente FROM Clientes WHERE CodigoDeCliente=" & iCliente
        Try
            DBWeb_Conn = New SqlConnection()
            DBWeb_Conn = Aplicacion.AbrirConexion(DBWebConnString)
            iTipoDeCliente = Aplicacion.ExecuteScalar(DBWeb_Conn, sSql, Nothing)
            Aplicacion.CerrarConexion(DBWeb_Conn)

            If iTipoDeCliente = 2 OrElse _
               iTipoDeCliente = 3 Then
                If Not ContratoVigente(iCliente) Then
                    iTipoDeCliente = 1
                End If
            End If

        Catch ex As Exception
        End Try
        Return iTipoDeCliente
    End Function

End Class
