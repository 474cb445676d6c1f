' Web methods for point-of-sale clients. They log a user in against WUsuarios, record the login in
' WCacheSession under the ASP.NET session ID, and let callers test or close those sessions. They
' also back up a client's database, either in full or as a copy emptied of the tables listed in
' the method, and can build a SQL Server Compact file from that database. AutentificacionSydeRel
' writes the session row with FechaCierre unset. CerrarSesionesAbiertasSydeRel and the login
' itself stamp FechaCierre, and SesionActiva reports a session as expired only when that column is
' filled. The backup and Compact methods write their files to the backup folder under
' PathAplicacion and create that folder when it is missing.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports CynoRex.Helpers
Imports System.Web.HttpContext
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Web.HttpServerUtility
Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.SqlServerCe

Imports WebAdmin

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    'NUEVA AUTENTIFICACION SERVICIOS PARA TPV
    <WebMethod(EnableSession:=True)> _
    Public Function AutentificacionSydeRel(ByVal strUsuario As String, _
                                                ByVal strClave As String, ByVal IP As String, ByRef SessionID As String, ByRef iCliente As Integer, _
                                                ByRef sNombreUsuario As String, ByRef sConexionUrl As String, _
                                                ByRef sIdioma As String, _
                                                ByRef sSimboloMonetario As String, ByRef sFormatoMoneda As String, _
                                                ByRef sSeparadorMiles As String, ByRef sSeparadorDecimales As String, _
                                                ByRef sFormatoFecha As String, _
                                                ByRef iDecimalesImporte As Integer, ByRef iDecimalesCantidad As Integer, _
                                                ByRef sMsg As String) As Integer

        ' 0 OK
        ' 1 NUsuario o clave incorrecta
        ' 2 Usuario inactivo 
        ' -1 Error

        Dim strSQL As String
        ' On code 0 every ByRef output is filled. On 1 and 2 only SessionID (cleared), sMsg
        ' (empty) and, for 2, sNombreUsuario are set. On -1 sMsg carries the exception message,
        ' and outputs already filled before the failure keep their values.
        Dim myUser As DataTable = Nothing
        Dim DTSession As DataTable = Nothing
        Dim dtEmpresa As DataTable = Nothing

        Dim cnsWebDB As String
        ' AbrirConexion replaces this instance below. If AbrirConexion throws, the Catch hands
        ' CerrarConexion this unopened connection instead of Nothing.
        Dim cn As New SqlClient.SqlConnection
        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")

        Try
            sMsg = ""
            SessionID = ""

            cn = AbrirConexion(cnsWebDB)

            ' Quotes are doubled so a quote in the user or password stays part of the literal. The
            ' password is compared after Encriptar(strClave, False), so WUsuarios.Clave must hold
            ' that same transformed value; the update near the end repeats the expression.
            strSQL = "SELECT * FROM WUsuarios " + "WHERE Usuario=N'" + Replace(strUsuario, "'", "''") + "' AND Clave=N'" + _
                     Replace(Encriptar(strClave, False), "'", "''") + "'"

            myUser = ExecuteSQL2DT(cn, strSQL, Nothing)
            If Not myUser Is Nothing AndAlso myUser.Rows.Count > 0 Then
                ' Only Activo = 2 counts as active, and any other value returns 2. An active user
                ' whose client fails ContratoVigente also returns 2, so the caller cannot tell the
                ' two cases apart.
                If myUser.Rows(0).Item("Activo") = 2 Then

                    If Not ContratoVigente(myUser.Rows(0).Item("CodigoDeCliente")) Then
                        sNombreUsuario = ""
                        CerrarConexion(cn)
                        Return 2
                    End If

                    ' Maps the stored two-letter code to a three-letter code. Any unlisted code,
                    ' for example "DE", falls back to "ING".
                    Select Case myUser.Rows(0).Item("Idioma")
                        Case "ES"
                            sIdioma = "ESP"
                        Case "EN"
                            sIdioma = "ING"
                        Case "CA"
                            sIdioma = "CAT"
                        Case "FR"
                            sIdioma = "FRA"
                        Case "PT"
                            sIdioma = "PTG"
                        Case "ZH"
                            sIdioma = "CHI"
                        Case Else
                            sIdioma = "ING"
                    End Select

                    iCliente = CInt(myUser.Rows(0).Item("CodigoDeCliente"))
                    sNombreUsuario = CStr(myUser.Rows(0).Item("Nombre"))

                    ' ISNULL turns a missing value into an empty string, so the ToUpper comparison
                    ' below never runs on a DBNull.
                    sConexionUrl = CStr(ExecuteScalar(cn, "SELECT ISNULL(ClientesExtendidoObservaciones2,'') FROM Clientes WHERE " + _
                                                          "CodigoDeCliente=" + iCliente.ToString, Nothing))


                    ' Both sides are upper-cased, so the match ignores case. Any other stored
                    ' address, including an empty one, reads Empresa through the
                    ' WebAdmin.VgeServicios proxy pointed at that address. Only the fixed central
                    ' address reads it directly through CadenaDeConexion(iCliente).
                    If sConexionUrl.ToUpper <> "http://www.servidor-tpv.example/VgeTpvNetServices/VgeServicios.asmx".ToUpper Then
                        Dim ws As New WebAdmin.VgeServicios
                        ws.Url = sConexionUrl
                        ' Copy detaches the table from the returned DataSet before the proxy is
                        ' disposed.
                        dtEmpresa = ws.ObtenerDatosF(0, "SELECT * FROM Empresa").Tables(0).Copy
                        ws.Dispose()
                    Else


                        dtEmpresa = ExecuteSQL2DT(CadenaDeConexion(iCliente), "SELECT * FROM Empresa")
                    End If

                    ' Each setting falls back to a default when Empresa was not obtained or its
                    ' column is NULL; for example, NULL DecimalesImporte gives 2 and NULL
                    ' DecimalesCantidad gives 0. Only row 0 is read, so Empresa must have at least
                    ' one row.
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("WSimboloMonetario") Is DBNull.Value) Then sSimboloMonetario = "€" Else sSimboloMonetario = dtEmpresa.Rows(0)("WSimboloMonetario")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("WFormatoSimboloMonetario") Is DBNull.Value) Then sFormatoMoneda = "0.0#" Else sFormatoMoneda = dtEmpresa.Rows(0)("WFormatoSimboloMonetario")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("WSeparadorMiles") Is DBNull.Value) Then sSeparadorMiles = "." Else sSeparadorMiles = dtEmpresa.Rows(0)("WSeparadorMiles")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("WSeparadorDecimales") Is DBNull.Value) Then sSeparadorDecimales = "," Else sSeparadorDecimales = dtEmpresa.Rows(0)("WSeparadorDecimales")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("WFormatoFecha") Is DBNull.Value) Then sFormatoFecha = "dd/MM/yyyy" Else sFormatoFecha = dtEmpresa.Rows(0)("WFormatoFecha")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("DecimalesImporte") Is DBNull.Value) Then iDecimalesImporte = 2 Else iDecimalesImporte = dtEmpresa.Rows(0)("DecimalesImporte")
                    If dtEmpresa Is Nothing OrElse (dtEmpresa.Rows(0)("DecimalesCantidad") Is DBNull.Value) Then iDecimalesCantidad = 0 Else iDecimalesCantidad = dtEmpresa.Rows(0)("DecimalesCantidad")

                Else
                    sNombreUsuario = ""
                    CerrarConexion(cn)
                    Return 2
                End If

            Else
                CerrarConexion(cn)
                Return 1

            End If

            ' Any failure in this lookup is swallowed and leaves DTSession as Nothing, so the code
            ' takes the insert branch.
            Try
                strSQL = "Select * from WCacheSession where SessionID='" + HttpContext.Current.Session.SessionID + "'"
                DTSession = ExecuteSQL2DT(cn, strSQL, Nothing)
            Catch ex As Exception
            End Try

            ' A second login within the same ASP.NET session only refreshes Fecha on the existing
            ' row. A new session gets a new row, and before that a non-demo client's earlier open
            ' session is closed.
            If Not DTSession Is Nothing AndAlso DTSession.Rows.Count > 0 Then
                strSQL = "UPDATE WCacheSession SET " + _
                        "Fecha = '" & Now.ToString() & "' " + _
                        "WHERE SessionID ='" & HttpContext.Current.Session.SessionID & "'"
            Else
                Dim esdemotpv As Boolean
                strSQL = "SELECT ISNULL(Descripcion,'') FROM TiposDeCliente INNER JOIN Clientes ON TiposDeCliente.TipoDeCliente=Clientes.TipoDeCliente " + _
                    "INNER JOIN WUsuarios"
                strSQL = strSQL & " ON WUsuarios.CodigoDeCliente=Clientes.CodigoDeCliente AND WUsuarios.CodigoDeCliente=" + iCliente.ToString + _
                                " GROUP BY Descripcion"
                ' The client counts as demo when the description of its TiposDeCliente type,
                ' upper-cased, equals "DEMO". ExecuteScalar takes the first grouped description.
                ' For demo clients earlier open sessions are left untouched.
                esdemotpv = ExecuteScalar(cn, strSQL, Nothing).ToString.ToUpper = "DEMO"
                If Not esdemotpv Then
                    'Cerrar Session
                    strSQL = "Select * FROM WCacheSession where Usuario=N'" & Replace(strUsuario, "'", "''") & "' AND FechaCierre IS NULL"
                    DTSession = ExecuteSQL2DT(cn, strSQL, Nothing)
                    If Not DTSession Is Nothing AndAlso DTSession.Rows.Count > 0 Then
                        strSQL = "UPDATE WCacheSession " + _
                          "SET FechaCierre='" & Now.ToString() & "' " + _
                          "WHERE SessionID ='" & DTSession.Rows(0)("SessionID") & "'"
                        ExecuteSQL(cn, strSQL, Nothing)
                    End If
                End If

                ' The new row gets Tpv = 0 and the IP the caller passed. FechaCierre is not set
                ' here, and SesionActiva reads a NULL FechaCierre as active.
                strSQL = "INSERT into WCacheSession (SessionID, " + _
                                                         " CodigoCliente, " + _
                                                         "Usuario, " + _
                                                         "Fecha, " + _
                                                         "Tpv, " + _
                                                         "IP " + _
                                                         ") "
                strSQL = strSQL & "values (" + _
                                          " '" & HttpContext.Current.Session.SessionID & "', " + _
                                          " '" & iCliente & "', " + _
                                          " N'" & Replace(strUsuario, "'", "''") & "', " + _
                                          " '" & Now.ToString() & "', " + _
                                          " 0 ," + _
                                          " '" & Replace(IP, "'", "''") & "' )"
            End If

            ' Runs whichever statement the branch built: the Fecha UPDATE or the INSERT.
            ExecuteSQL(cn, strSQL, Nothing)

            ' Uses the same user and password match as the login query to flag the user with
            ' InstaladoTPV = 1.
            strSQL = "UPDATE WUsuarios SET InstaladoTPV=1 WHERE Usuario=N'" + Replace(strUsuario, "'", "''") + "' AND Clave=N'" + _
                     Replace(Encriptar(strClave, False), "'", "''") + "'"
            ExecuteSQL(cn, strSQL, Nothing)
            CerrarConexion(cn)

            ' This ID is what callers later pass to SesionActiva as strSessionID.
            SessionID = Web.HttpContext.Current.Session.SessionID

            Return 0

        Catch ex As Exception
            sMsg = ex.Message
            CerrarConexion(cn)
            Return -1
        End Try
    End Function

    <WebMethod()> _
    Public Function CerrarSesionesAbiertasSydeRel(ByVal strUsuario As String, _
                                               ByVal strClave As String, _
                                               ByRef sMsg As String) As Boolean

        ' Checks the credentials like the login, but without the Activo or contract checks. Wrong
        ' credentials still return True with an empty sMsg; only an exception returns False.
        Dim strSQL As String
        Dim myUser As DataTable
        Dim cnsWebDB As String
        Dim cn As New SqlClient.SqlConnection
        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")

        sMsg = ""

        ' AbrirConexion runs before the Try, so a failure here reaches the caller as an exception
        ' instead of False.
        cn = AbrirConexion(cnsWebDB)

        Try
            strSQL = "SELECT * FROM WUsuarios " + "WHERE Usuario=N'" + Replace(strUsuario, "'", "''") + "' AND Clave=N'" + _
                     Replace(Encriptar(strClave, False), "'", "''") + "'"
            myUser = ExecuteSQL2DT(cn, strSQL, Nothing)
            If Not myUser Is Nothing AndAlso myUser.Rows.Count > 0 Then
                ' Closes every open session of the user, not just the first as the login does.
                strSQL = "UPDATE WCacheSession " + _
                         "SET FechaCierre='" & Now.ToString() & "' " + _
                         "WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "' AND FechaCierre IS NULL"
                ExecuteSQL(cn, strSQL, Nothing)
            End If

        Catch ex As Exception
            sMsg = ex.Message
            CerrarConexion(cn)
            Return False

        End Try

        CerrarConexion(cn)

        Return True

    End Function

    <WebMethod()> _
    Public Function SesionActiva(ByVal strUsuario As String, ByVal strSessionID As String, _
                                 ByRef sMsg As String) As Boolean

        ' Starts as True, so an unknown session ID reports active, and the Catch resets it to True
        ' after any exception. Only a found row with a filled FechaCierre reports inactive.
        Dim Activa As Boolean = True
        Try


            Dim myDT As DataTable
            Dim strSQL As String
            Dim cnsWebDB As String
            cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
            sMsg = ""
            ' With no cnsWebDB configured, the check goes to the WebAdmin.VgeServicios proxy at
            ' the fixed central address, which also fills sMsg.
            If cnsWebDB = "" Then
                Dim ws As New WebAdmin.VgeServicios
                ws.Url = "http://www.servidor-tpv.example/VgeTpvNetServices/VgeServicios.asmx"
                Activa = ws.SesionActiva(strUsuario, strSessionID, sMsg)
                ws.Dispose()
            Else
                ' If several rows share the ID, only the first one's FechaCierre is read.
                strSQL = "Select FechaCierre from WCacheSession where SessionID='" & Replace(strSessionID, "'", "''") & "'"
                myDT = ExecuteSQL2DT(cnsWebDB, strSQL)
                If Not myDT Is Nothing AndAlso myDT.Rows.Count > 0 Then
                    Activa = (myDT.Rows(0)("FechaCierre") Is DBNull.Value)
                End If
            End If

            If Not Activa Then sMsg = "SESION CADUCADA"

        Catch ex As Exception
            sMsg = ex.Message
            Activa = True
        End Try

        Return Activa

    End Function

    <WebMethod()> _
    Public Function RealizarCopiaSeguridad(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
        Dim strSQL As String = ""
        ' The file is always named after the client code (client 15 gives VGE_15.bak). The
        ' database name may instead come from ClientesExtendidoNombreEx2, but only when cnsWebDB
        ' is configured and the value is not empty.
        Dim strNombreArchivoBackup = "VGE_" & iCliente.ToString
        Dim strbasedatos As String = "VGE_" & iCliente.ToString
        Dim cnsWebDB As String
        Dim strBaseCliente As String
        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
        If Not cnsWebDB Is Nothing AndAlso cnsWebDB.Length > 0 Then
            strBaseCliente = CStr(ExecuteScalar(cnsWebDB, "SELECT ISNULL(ClientesExtendidoNombreEx2,'') FROM Clientes WHERE CodigoDeCliente=" + iCliente.ToString))
            If Not strBaseCliente Is Nothing AndAlso strBaseCliente <> "" Then
                strbasedatos = strBaseCliente
            End If
        End If

        sMsg = ""
        ' Created up front so the Finally can call Close even when a failure comes before the real
        ' connection opens.
        Dim Sqlcn As New SqlConnection
        Try
            If Not System.IO.Directory.Exists(PathAplicacion & "backup") Then
                System.IO.Directory.CreateDirectory(PathAplicacion & "backup")
            End If


            Dim slqsbC As New SqlConnectionStringBuilder
            Dim SqlCmd As New SqlCommand
            Dim t As Integer
            Dim lTimeOut As Long

            ' WITH INIT overwrites earlier backup sets in the file, so the .bak holds only this
            ' run's backup. STATS = 10 reports progress every 10 percent.
            strSQL = "BACKUP DATABASE [" & strbasedatos & "] TO DISK ='" & _
                            PathAplicacion & "backup\" & _
                            strNombreArchivoBackup & ".bak'"

            strSQL = strSQL & " WITH INIT, NAME = '" & _
                        strNombreArchivoBackup & " -Full Database Backup',SKIP, STATS = 10 "

            ' Connects to master with the Server, User and PWD settings instead of the client
            ' database. The later RESTORE, SHRINK, BACKUP and DROP of VGE_PER_ run on a master
            ' connection.
            slqsbC.DataSource = ConfigurationManager.AppSettings("Server")
            slqsbC.InitialCatalog = "master"
            slqsbC.IntegratedSecurity = False
            slqsbC.UserID = ConfigurationManager.AppSettings("User")
            slqsbC.Password = ConfigurationManager.AppSettings("PWD")
            Sqlcn = New SqlConnection(slqsbC.ConnectionString)
            Sqlcn.Open()
            SqlCmd = New SqlCommand(strSQL, Sqlcn)
            ' The first backup gets 600 seconds. lTimeOut is also the base that grows during the
            ' restore retries.
            t = 600
            lTimeOut = t
            SqlCmd.CommandTimeout = CInt(lTimeOut)
            SqlCmd.ExecuteNonQuery()
            ' For a partial copy, the full backup is restored into a temporary VGE_PER_ database.
            ' The listed tables are emptied and the database is shrunk and backed up over the same
            ' .bak, then dropped. The file left behind is therefore the emptied copy.
            If Not bCompleta Then
                Dim iCt As Integer = 0
                Dim iCtEsp As Integer = 0
                Dim sSQL As String
                ' The MOVE clauses expect the source database's logical files to be named VG_DATOS
                ' and VG_REGISTRO. REPLACE lets the restore overwrite a VGE_PER_ database left by
                ' an earlier run.
                sSQL = "RESTORE DATABASE VGE_PER_" & iCliente.ToString & " FROM DISK = '" & _
                            PathAplicacion & "backup\" & _
                            strNombreArchivoBackup & ".bak' WITH " & _
                            " MOVE 'VG_DATOS' TO '" & PathAplicacion & "backup\VGE_PER_" & iCliente.ToString & ".mdf', " & _
                            " MOVE 'VG_REGISTRO' TO '" & PathAplicacion & "backup\VGE_PER_" & iCliente.ToString & "_log.mdf', " & _
                            " REPLACE "
                SqlCmd.CommandText = sSQL
                ' Any non-zero result from ExecuteNonQuery ends the loop. Every failure either
                ' retries, forces iCt to 1 or returns False, so iCtEsp never passes 9.
                While iCt = 0 AndAlso iCtEsp < 10
                    Try
                        iCt = SqlCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Select Case True
                            ' Error 3101 is retried immediately up to nine times, each time with
                            ' 30 more seconds: 630, 660 and so on up to 870. The tenth occurrence
                            ' returns False.
                            Case TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 3101
                                If iCtEsp >= 9 Then
                                    sMsg = "Error restaurando copia: " + ex.Message
                                    Return False
                                Else
                                    iCtEsp = iCtEsp + 1
                                    lTimeOut = lTimeOut + 30
                                    SqlCmd.CommandTimeout = CInt(lTimeOut)
                                End If
                            ' A closed connection is reopened and counted in iCtEsp. Once iCtEsp
                            ' reaches 9 this case no longer matches, and the error falls through
                            ' to Case Else.
                            Case Sqlcn.State <> ConnectionState.Open AndAlso iCtEsp < 9
                                iCtEsp = iCtEsp + 1
                                Sqlcn.Open()
                            ' An exception whose hash code equals this fixed value ends the loop
                            ' as though the restore had completed.
                            Case ex.GetHashCode = 40644060
                                iCt = 1
                            Case Else
                                sMsg = "Error restaurando copia: " + ex.Message
                                Return False
                        End Select
                    End Try
                End While
                Sqlcn.Close()
                ' Reopens the connection on the restored copy so the TRUNCATE and DELETE
                ' statements run inside it. SqlCmd is reused with the new connection.
                slqsbC.InitialCatalog = "VGE_PER_" & iCliente.ToString
                Sqlcn = New SqlConnection(slqsbC.ConnectionString)
                Sqlcn.Open()
                SqlCmd.Connection = Sqlcn
                Dim sTablas As String = "TablaTemporalParaInformes;TablaTemporalEstadisticas;Mensajes;TPVCintaDeControlCajas;Estadisticas;DiarioCaja;" & _
                "EstadisticasCompras;DetalleAlbaranCliente;AlbaranCliente;DetalleFacturaCliente;FacturasClientes;DetalleAlbaranTraspaso;AlbaranTraspaso;" & _
                "DetallePedidosProveedor;PedidosAProveedor;DetalleAlbaranProveedor;AlbaranProveedor;DetalleFacturaProveedor;FacturasProveedor;Auditoria;" & _
                "z_Eventos;MovimientosAlmacen;EliminacionRegistros;ErroresSincronizacion;EtiquetasDeArticulos;TPVControlHorario"

                If sTablas <> "" Then
                    Dim aTablas() As String
                    Dim iCtTabla As Integer
                    Dim i As Integer
                    Dim continuar As Boolean = False
                    Dim iPasada As Integer = 0
                    aTablas = Split(sTablas, ";")
                    ' A pass goes over every table again, including ones already emptied. Passes
                    ' repeat until one pass has no counted failure, or until passes outnumber the
                    ' list: with 26 names, at most 26 passes.
                    Do Until continuar OrElse iPasada > UBound(aTablas)
                        iPasada = iPasada + 1
                        continuar = True
                        For iCtTabla = 0 To UBound(aTablas)
                            Try
                                ' TRUNCATE is tried first. If it fails, rows are deleted in
                                ' batches of 1000 until a batch removes none or throws. A thrown
                                ' error 208 is ignored, but any other error marks the pass as
                                ' failed and forces another pass.
                                sSQL = "TRUNCATE TABLE " & aTablas(iCtTabla)
                                SqlCmd.CommandTimeout = 3600
                                SqlCmd.CommandText = sSQL
                                SqlCmd.ExecuteNonQuery()
                            Catch ex As Exception
                                i = 1
                                sSQL = "DELETE TOP (1000) " & aTablas(iCtTabla)
                                SqlCmd.CommandText = sSQL
                                Do While i > 0
                                    Try
                                        i = SqlCmd.ExecuteNonQuery()
                                    Catch ex2 As Exception
                                        i = 0
                                        If Not (TypeOf ex2 Is SqlException AndAlso CType(ex2, SqlException).Number = 208) Then continuar = False
                                    End Try
                                Loop
                            End Try
                        Next
                    Loop
                    ' Returning here skips the shrink, the second backup and the DROP, so the .bak
                    ' still holds the full backup.
                    If Not continuar Then
                        sMsg = "Error vaciando tablas en la copia de seguridad"
                        Return False
                    End If
                End If

                Sqlcn.Close()

                ' Runs from master against the emptied copy before it is backed up.
                strSQL = "DBCC SHRINKDATABASE (VGE_PER_" & iCliente.ToString & ")"
                slqsbC.InitialCatalog = "master"
                Sqlcn = New SqlConnection(slqsbC.ConnectionString)
                Sqlcn.Open()
                SqlCmd = New SqlCommand(strSQL, Sqlcn)
                SqlCmd.CommandTimeout = 3600
                SqlCmd.ExecuteNonQuery()


                strSQL = "BACKUP DATABASE [VGE_PER_" & iCliente.ToString & "] TO DISK ='" & _
                PathAplicacion & "backup\" & _
                strNombreArchivoBackup & ".bak'"

                ' INIT again, so this backup of the emptied copy replaces the full backup written
                ' earlier in the same file.
                strSQL = strSQL & " WITH INIT, NAME = '" & _
                            strNombreArchivoBackup & " -Full Database Backup',SKIP, STATS = 10 "

                SqlCmd.CommandText = strSQL
                SqlCmd.CommandTimeout = 3600
                SqlCmd.ExecuteNonQuery()

                ' Clears pooled connections, including the closed one that was opened on VGE_PER_,
                ' so the DROP does not find that database in use.
                SqlClient.SqlConnection.ClearAllPools()

                SqlCmd.CommandText = "DROP DATABASE VGE_PER_" + iCliente.ToString
                SqlCmd.CommandTimeout = 3600
                SqlCmd.ExecuteNonQuery()

            End If

            ' Both paths end in ComprimirBaseDeDatos, whose result and sMsg become the method's
            ' result.
            Sqlcn.Close()

            If ComprimirBaseDeDatos(iCliente, sMsg) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            sMsg = "Error realizando copia de seguridad: " & ex.Message
            Return False

        Finally
            ' Closes whichever connection Sqlcn refers to last, including after the early Returns.
            Sqlcn.Close()
        End Try

    End Function

    <WebMethod()>
    Public Function CrearBaseDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean

        ' Each MdfToSdf helper and AbrirConexionCE reports failure as a non-empty string. The
        ' method stops at the first one and passes it back in sMsg.
        Dim nombreBase2Compact = "VGE_" & iCliente.ToString & ".sdf"

        sMsg = ""
        Dim osql As String
        Dim SDestino As String = ""

        Dim CnOrigen As New SqlClient.SqlConnection
        Dim cnCompact As New SqlServerCe.SqlCeConnection
        Try
            If Not System.IO.Directory.Exists(PathAplicacion & "backup") Then
                System.IO.Directory.CreateDirectory(PathAplicacion & "backup")
            End If

            Dim serror As String = ""
            serror = MdfToSdf.CrearDatabaseSDF(nombreBase2Compact, iCliente)
            If serror <> "" Then
                sMsg = serror
                Return False
            End If

            ' The source is the client database from CadenaDeConexion(iCliente). The target is the
            ' .sdf that AbrirConexionCE opens for the same client.
            SDestino = CadenaDeConexion(iCliente)
            CnOrigen = AbrirConexion(SDestino)
            cnCompact = AbrirConexionCE(iCliente, serror)
            If serror <> "" Then
                sMsg = serror
                Return False
            End If

            ExecuteSQL(CnOrigen, "SET ARITHABORT ON", Nothing)

            Dim dt As DataTable
            Dim iCt As Integer
            ' Lists the user tables alphabetically without dtproperties. Each name gets a dbo.
            ' prefix before being passed to the helpers.
            osql = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME<>'dtproperties' ORDER BY TABLE_NAME"

            dt = ExecuteSQL2DT(CnOrigen, osql, Nothing)
            Dim sTabla As String = ""
            ' The first pass creates every table with its indexes. Foreign keys are added in a
            ' second pass, once all tables exist, because a key can reference a table that comes
            ' later alphabetically.
            For iCt = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(iCt)("TABLE_NAME")
                serror = MdfToSdf.CrearTablasSDF(sTabla, CnOrigen, cnCompact)
                If serror <> "" Then
                    sMsg = serror
                    Return False
                End If
                serror = MdfToSdf.CrearIndices(sTabla, CnOrigen, cnCompact)
                If serror <> "" Then
                    sMsg = serror
                    Return False
                End If

            Next

            For iCt = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(iCt)("TABLE_NAME")
                serror = MdfToSdf.CrearClavesExternas(sTabla, CnOrigen, cnCompact)
                If serror <> "" Then
                    sMsg = serror
                    Return False
                End If

            Next

            CnOrigen.Close()
            cnCompact.Close()

            Return True

        Catch ex As Exception
            sMsg = "CrearBaseDatosCompact: " & ex.Message
            Return False

        Finally
            ' Close runs again here, so the explicit closes above are repeated on every path,
            ' including the early Returns and the Catch.
            If Not CnOrigen Is Nothing Then CnOrigen.Close()
            If Not cnCompact Is Nothing Then cnCompact.Close()
        End Try

    End Function

End Class
