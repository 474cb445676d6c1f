' Web service methods that copy a client's SQL Server data into a SQL Server Compact (.sdf) file
' or a native .bak backup in the application's backup folder, and then zip the result. The Compact
' routes open one SQL Server connection and one Compact connection. They build tables, indexes and
' foreign keys through MdfToSdf, then copy data table by table in the level order stored in
' Vge_Tablas, skipping a fixed list of transactional and log tables unless a complete copy is
' requested. The central route backs up on the server instead; for a partial copy it restores that
' backup under a temporary name, empties the same tables, shrinks it, backs it up again and drops
' it. Each public method reports failure by returning False with the reason in sMsg.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Configuration
Imports System.IO
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Xml.Serialization
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SqlServerCe
Imports CynoRex,CynoRex.Helpers
Imports System.Text.RegularExpressions
Imports System.Drawing.Printing
Imports System.Web.Script.Services

Partial Class VgeServicios
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Loads data into the client's Compact file for one band of Vge_Tablas levels, so a caller can
    ''' split the load across calls with iNivel 0, 1 and 2. It creates no file, tables, indexes or
    ''' keys itself, unlike RealizarCopiaSeguridadCompact.
    ''' </summary>
    <WebMethod()> _
    Public Function CumplimentarDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal iNivel As Integer, ByRef sMsg As String) As Boolean
        Dim afilename As String = "VGE_" & iCliente.ToString() & ".sdf"
        sMsg = ""
        Dim sCadenaDeConexion As String = ""
        Dim sqlConn As New SqlConnection()
        Dim sqlce As New SqlCeConnection()
        Try
            Dim sRes As String = ""
            sCadenaDeConexion = CadenaDeConexion(iCliente)
            sqlConn = AbrirConexion(sCadenaDeConexion)
            ' AbrirConexionCE reports problems through sRes rather than by throwing, so a
            ' non-empty sRes is checked before anything is run against either connection.
            sqlce = AbrirConexionCE(iCliente, sRes)
            If sRes <> "" Then
                sMsg = sRes
                Return False
            End If
            ' Set once on this connection before any table is read, so every later query on the
            ' same connection runs with it.
            ExecuteSQL(sqlConn, "SET ARITHABORT ON", Nothing)
            Dim ssQL As String
            Try
                ' Any failure to register the linked server, for example because it is already
                ' registered, is swallowed so the copy still goes on.
                ssQL = "EXEC sp_addlinkedserver '" & ConfigurationManager.AppSettings("Server") & "', 'SQL Server'"
                ExecuteSQL(sqlConn, ssQL, Nothing)
            Catch ex As Exception

            End Try

            ssQL = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias from Vge_Tablas"
            ' Example: iNivel 1 yields "... WHERE Nivel=3 ORDER BY Nivel asc,Tabla". Any value
            ' other than 0, 1 or 2 adds no WHERE, so every level is copied in one call.
            Select Case iNivel
                Case 0
                    ssQL = ssQL & " WHERE Nivel<3 "
                Case 1
                    ssQL = ssQL & " WHERE Nivel=3 "
                Case 2
                    ssQL = ssQL & " WHERE Nivel>3 "
            End Select
            ' Ordering by Nivel first makes lower-level tables load before higher-level ones
            ' within the chosen band.
            ssQL = ssQL & " ORDER BY Nivel asc,Tabla"
            Dim dtTablas As DataTable = ExecuteSQL2DT(sqlConn, ssQL, Nothing)
            Dim sTablasNoCompletas As String = ""
            If Not bCompleta Then
                ' Each name is wrapped in brackets so the lookup below matches whole names only.
                ' "[Estadisticas]" is not found inside "[EstadisticasCompras]", even though the
                ' bare word would be.
                sTablasNoCompletas = "[TablaTemporalParaInformes];[TablaTemporalEstadisticas];[Mensajes];[TPVCintaDeControlCajas];[Estadisticas];[DiarioCaja];"
                sTablasNoCompletas = sTablasNoCompletas & "[EstadisticasCompras];[DetalleAlbaranCliente];[AlbaranCliente];[DetalleFacturaCliente];[FacturasClientes];[DetalleAlbaranTraspaso];[AlbaranTraspaso];"
                sTablasNoCompletas = sTablasNoCompletas & "[DetallePedidosProveedor];[PedidosAProveedor];[DetalleAlbaranProveedor];[AlbaranProveedor];[DetalleFacturaProveedor];[FacturasProveedor];[Auditoria];"
                sTablasNoCompletas = sTablasNoCompletas & "[z_Eventos];[MovimientosAlmacen];[EliminacionRegistros];[ErroresSincronizacion];[EtiquetasDeArticulos];[TPVControlHorario]"
            End If
            For i As Integer = 0 To dtTablas.Rows.Count - 1
                ' With bCompleta True the list stays empty, so InStr returns 0 for every table and
                ' all of them are copied.
                If InStr(sTablasNoCompletas, "[" & dtTablas.Rows(i)("Tabla") & "]") = 0 Then
                    ' The first non-empty error ends the call at once. Tables copied before it
                    ' keep their data in the Compact file.
                    sRes = MdfToSdf.TraspasarTodosLosDatos(dtTablas.Rows(i)("Tabla"), sqlConn, sqlce)
                    If sRes <> "" Then
                        sMsg = "Tabla: " & dtTablas.Rows(i)("Tabla") & " Error: " & sRes
                        Return False
                    End If
                End If
            Next
            ' Both connections are closed here and again in Finally; closing an already closed
            ' connection has no effect.
            sqlConn.Close()
            sqlce.Close()
            Return True

        Catch ex As Exception
            sMsg = "CumplimentarDatosCompact: " & ex.Message
            Return False
        Finally
            ' Finally also runs on each early Return above, so the connections are released on
            ' every path.
            If sqlConn IsNot Nothing Then sqlConn.Close()
            If sqlce IsNot Nothing Then sqlce.Close()
        End Try
    End Function
    ''' <summary>
    ''' Compacts the client's existing Compact file and then zips it. The returned value is the zip
    ''' step's result, and any exception from compaction becomes False with a prefixed message.
    ''' </summary>
    <WebMethod()> _
    Public Function CompactarDatosCompact(ByVal iCliente As Integer, ByRef sMsg As String) As Boolean
        Dim afilename As String = "VGE_" & iCliente.ToString() & ".sdf"
        sMsg = ""
        Try
            MdfToSdf.Compactar(afilename, iCliente)

            Dim Result As Boolean = True

            ' Uses the Integer overload, which zips VGE_<client>.sdf if present, otherwise the
            ' .bak of the same name.
            Result = Me.ComprimirBaseDeDatos(iCliente, sMsg)

            Return Result
        Catch ex As Exception
            sMsg = "CompactarDatosCompact: " & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a fresh Compact copy of the client database from scratch: create the file, create
    ''' every base table with its indexes, add foreign keys, copy data, compact, then zip. bCompleta
    ''' decides whether the fixed list of transactional tables is also copied.
    ''' </summary>
    <WebMethod()> _
    Public Function RealizarCopiaSeguridadCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
        Dim s As String = ""
        Dim afilename As String = "VGE_" & iCliente.ToString() & ".sdf"
        Dim sFilename As String = "nombre base origen: " & afilename
        sMsg = ""
        Dim sCadenaDeConexion As String = ""
        Dim sqlConn As New SqlConnection()
        Dim sqlce As New SqlCeConnection()
        Try

            ' The backup folder is created on first use, because the file creation and zip steps
            ' below write into it.
            If Not Directory.Exists(PathAplicacion & "backup") Then
                Directory.CreateDirectory(PathAplicacion & "backup")
            End If
            Dim sRes As String = ""
            ' Creates the empty .sdf; an error text returned here stops the call before any
            ' connection is opened.
            sRes = MdfToSdf.CrearDatabaseSDF(afilename, iCliente)
            If sRes <> "" Then
                sMsg = sRes
                Return False
            End If
            sCadenaDeConexion = CadenaDeConexion(iCliente)
            sqlConn = AbrirConexion(sCadenaDeConexion)
            sqlce = AbrirConexionCE(iCliente, sRes)
            If sRes <> "" Then
                sMsg = sRes
                Return False
            End If
            ExecuteSQL(sqlConn, "SET ARITHABORT ON", Nothing)
            Dim ssQL As String = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME<>'dtproperties' ORDER BY TABLE_NAME"
            Dim dt As DataTable = ExecuteSQL2DT(sqlConn, ssQL, Nothing)
            Dim sTabla As String = ""
            Dim i As Integer
            ' First pass: for each base table, sorted by name, create the table and then its
            ' indexes in the Compact file.
            For i = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(i)("TABLE_NAME")
                sRes = MdfToSdf.CrearTablasSDF(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
                sRes = MdfToSdf.CrearIndices(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
            Next
            ' Foreign keys go in a separate second pass, after every table exists. A key can then
            ' reference a table that sorts later by name, which would not yet exist during the
            ' first pass.
            For i = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(i)("TABLE_NAME")
                sRes = MdfToSdf.CrearClavesExternas(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
            Next
            Try
                ssQL = "EXEC sp_addlinkedserver '" & ConfigurationManager.AppSettings("Server") & "', 'SQL Server'"
                ExecuteSQL(sqlConn, ssQL, Nothing)
            Catch ex As Exception

            End Try

            ' Unlike CumplimentarDatosCompact, no level filter is applied: every Vge_Tablas row is
            ' considered, lowest Nivel first.
            ssQL = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias from Vge_Tablas Order by nivel asc,Tabla"
            Dim dtTablas As DataTable = ExecuteSQL2DT(sqlConn, ssQL, Nothing)
            Dim sTablasNoCompletas As String = ""
            If Not bCompleta Then
                sTablasNoCompletas = "[TablaTemporalParaInformes];[TablaTemporalEstadisticas];[Mensajes];[TPVCintaDeControlCajas];[Estadisticas];[DiarioCaja];"
                sTablasNoCompletas = sTablasNoCompletas & "[EstadisticasCompras];[DetalleAlbaranCliente];[AlbaranCliente];[DetalleFacturaCliente];[FacturasClientes];[DetalleAlbaranTraspaso];[AlbaranTraspaso];"
                sTablasNoCompletas = sTablasNoCompletas & "[DetallePedidosProveedor];[PedidosAProveedor];[DetalleAlbaranProveedor];[AlbaranProveedor];[DetalleFacturaProveedor];[FacturasProveedor];[Auditoria];"
                sTablasNoCompletas = sTablasNoCompletas & "[z_Eventos];[MovimientosAlmacen];[EliminacionRegistros];[ErroresSincronizacion];[EtiquetasDeArticulos];[TPVControlHorario]"
            End If
            ' Same skip rule as CumplimentarDatosCompact. The first table that fails ends the call
            ' with its name in sMsg.
            For i = 0 To dtTablas.Rows.Count - 1
                If InStr(sTablasNoCompletas, "[" & dtTablas.Rows(i)("Tabla") & "]") = 0 Then
                    sRes = MdfToSdf.TraspasarTodosLosDatos(dtTablas.Rows(i)("Tabla"), sqlConn, sqlce)
                    If sRes <> "" Then
                        sMsg = "Tabla: " & dtTablas.Rows(i)("Tabla") & " Error: " & sRes
                        Return False
                    End If
                End If
            Next

            ' Both connections are closed before compaction so the .sdf file is no longer held
            ' open by this method.
            sqlConn.Close()
            sqlce.Close()
            MdfToSdf.Compactar(afilename, iCliente)
            Dim Result As Boolean = True

            ' The method's result is the zip result, so a zip failure turns an otherwise complete
            ' copy into False.
            Result = Me.ComprimirBaseDeDatos(iCliente, sMsg)

            Return Result

        Catch ex As Exception
            sMsg = "Error realizando copia de seguridad: " & ex.Message
            Return False
        Finally
            If sqlConn IsNot Nothing Then sqlConn.Close()
            If sqlce IsNot Nothing Then sqlce.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as RealizarCopiaSeguridadCompact, but the file is named from a serial number
    ''' as VGECloud_&lt;serie&gt;.sdf, and client 0 is passed wherever a client number is needed.
    ''' </summary>
    <WebMethod()> _
    Public Function RealizarCopiaSeguridadCompactStandard(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
        Dim s As String = ""
        Dim afilename As String = "VGECloud_" & sNumSerie & ".sdf"
        Dim sFilename As String = "nombre base origen: " & afilename
        sMsg = ""
        ' Only letters, digits, underscore, hyphen and dot are accepted, because the serial
        ' becomes part of a file name. Example: "AB-12.x" passes and "..\x" fails. Nothing skips
        ' the check, as does an empty string.
        If sNumSerie IsNot Nothing AndAlso Not Regex.IsMatch(sNumSerie, "^[\w\-\.]*$") Then
            sMsg = "Error realizando copia de seguridad: número de serie no válido"
            Return False
        End If
        Dim sCadenaDeConexion As String = ""
        Dim sqlConn As New SqlConnection()
        Dim sqlce As New SqlCeConnection()
        Try

            If Not Directory.Exists(PathAplicacion & "backup") Then
                Directory.CreateDirectory(PathAplicacion & "backup")
            End If
            Dim sRes As String = ""
            sRes = MdfToSdf.CrearDatabaseSDF(afilename, 0)
            If sRes <> "" Then
                sMsg = sRes
                Return False
            End If
            sCadenaDeConexion = CadenaDeConexion(0)
            sqlConn = AbrirConexion(sCadenaDeConexion)
            ' Opens the Compact connection by file name rather than by client number, matching the
            ' VGECloud_ name created above.
            sqlce = AbrirConexionCE(afilename, sRes)
            If sRes <> "" Then
                sMsg = sRes
                Return False
            End If
            ExecuteSQL(sqlConn, "SET ARITHABORT ON", Nothing)
            Dim ssQL As String = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME<>'dtproperties' ORDER BY TABLE_NAME"
            Dim dt As DataTable = ExecuteSQL2DT(sqlConn, ssQL, Nothing)
            Dim sTabla As String = ""
            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(i)("TABLE_NAME")
                sRes = MdfToSdf.CrearTablasSDF(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
                sRes = MdfToSdf.CrearIndices(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
            Next
            For i = 0 To dt.Rows.Count - 1
                sTabla = "dbo." & dt.Rows(i)("TABLE_NAME")
                sRes = MdfToSdf.CrearClavesExternas(sTabla, sqlConn, sqlce)
                If sRes <> "" Then
                    sMsg = sRes
                    Return False
                End If
            Next
            Try
                ssQL = "EXEC sp_addlinkedserver '" & ConfigurationManager.AppSettings("Server") & "', 'SQL Server'"
                ExecuteSQL(sqlConn, ssQL, Nothing)
            Catch ex As Exception

            End Try

            ssQL = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias from Vge_Tablas Order by nivel asc,Tabla"
            Dim dtTablas As DataTable = ExecuteSQL2DT(sqlConn, ssQL, Nothing)
            Dim sTablasNoCompletas As String = ""
            If Not bCompleta Then
                sTablasNoCompletas = "[TablaTemporalParaInformes];[TablaTemporalEstadisticas];[Mensajes];[TPVCintaDeControlCajas];[Estadisticas];[DiarioCaja];"
                sTablasNoCompletas = sTablasNoCompletas & "[EstadisticasCompras];[DetalleAlbaranCliente];[AlbaranCliente];[DetalleFacturaCliente];[FacturasClientes];[DetalleAlbaranTraspaso];[AlbaranTraspaso];"
                sTablasNoCompletas = sTablasNoCompletas & "[DetallePedidosProveedor];[PedidosAProveedor];[DetalleAlbaranProveedor];[AlbaranProveedor];[DetalleFacturaProveedor];[FacturasProveedor];[Auditoria];"
                sTablasNoCompletas = sTablasNoCompletas & "[z_Eventos];[MovimientosAlmacen];[EliminacionRegistros];[ErroresSincronizacion];[EtiquetasDeArticulos];[TPVControlHorario]"
            End If
            For i = 0 To dtTablas.Rows.Count - 1
                If InStr(sTablasNoCompletas, "[" & dtTablas.Rows(i)("Tabla") & "]") = 0 Then
                    sRes = MdfToSdf.TraspasarTodosLosDatos(dtTablas.Rows(i)("Tabla"), sqlConn, sqlce)
                    If sRes <> "" Then
                        sMsg = "Tabla: " & dtTablas.Rows(i)("Tabla") & " Error: " & sRes
                        Return False
                    End If
                End If
            Next

            sqlConn.Close()
            sqlce.Close()
            ' Compaction runs only after both connections were closed on the line above.
            MdfToSdf.Compactar(afilename, 0)
            ' The String overload is chosen here because afilename is a String. It zips
            ' VGECloud_<serie>.sdf to VGECloud_<serie>.zip.
            If Me.ComprimirBaseDeDatos(afilename, sMsg) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            sMsg = "Error realizando copia de seguridad: " & ex.Message
            Return False
        Finally
            If sqlConn IsNot Nothing Then sqlConn.Close()
            If sqlce IsNot Nothing Then sqlce.Close()
        End Try
    End Function
    ''' <summary>
    ''' Makes a native SQL Server backup of the configured database into
    ''' backup\VGECloud_&lt;serie&gt;.bak and zips it. For a partial copy it restores the backup as
    ''' VGE_PER_&lt;serie&gt;, empties the fixed table list, shrinks that database, overwrites the
    ''' .bak with a backup of it, and drops it. The order matters: the restored database must exist
    ''' before it is emptied, and it must be backed up before it is dropped.
    ''' </summary>
    <WebMethod()> _
    Public Function RealizarCopiaSeguridadCentral(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
        Dim imilisegondos As Long
        Dim s As String = ""
        Dim afilename As String = "VGECloud_" & sNumSerie
        ' The source database name comes from configuration, not from the serial; the serial only
        ' names the files and the temporary database.
        Dim sNombreBase As String = ConfigurationManager.AppSettings("Database")
        Dim sPath As String = PathAplicacion & "backup"
        sMsg = ""
        If sNumSerie IsNot Nothing AndAlso Not Regex.IsMatch(sNumSerie, "^[\w\-\.]*$") Then
            sMsg = "Error realizando copia de seguridad: número de serie no válido"
            Return False
        End If
        Dim cnEliminar As New SqlConnection()
        Try
            If Not Directory.Exists(sPath) Then
                Directory.CreateDirectory(PathAplicacion & "backup")
            End If

            Dim sql As SqlCommand

            ' WITH INIT overwrites any earlier backup in the same .bak file instead of appending
            ' to it.
            s = "BACKUP DATABASE [" & sNombreBase & "] TO DISK ='" & PathAplicacion & "backup\" & afilename & ".bak'"
            s = s & " WITH INIT, NAME = '" & sNombreBase & " -Full Database Backup',SKIP, STATS = 10 "
            ' The connection goes to master with SQL credentials from configuration. BACKUP,
            ' RESTORE and DROP of other databases are run from there rather than from inside the
            ' database they affect.
            Dim builderEliminar As New SqlClient.SqlConnectionStringBuilder
            builderEliminar.DataSource = ConfigurationManager.AppSettings("Server")
            builderEliminar.InitialCatalog = "master"
            builderEliminar.IntegratedSecurity = False
            builderEliminar.UserID = ConfigurationManager.AppSettings("User")
            builderEliminar.Password = ConfigurationManager.AppSettings("PWD")

            cnEliminar = New SqlConnection(builderEliminar.ConnectionString)
            cnEliminar.Open()
            sql = New SqlCommand(s, cnEliminar)
            ' CommandTimeout is in seconds, so the first backup may run up to 600 seconds.
            Dim iSegundosIniciales As Integer = 600
            imilisegondos = iSegundosIniciales
            sql.CommandTimeout = imilisegondos
            sql.ExecuteNonQuery()

            If Not bCompleta Then 'Si es la opcion de guardar la BBDD completa no hay que hacerle esta limpieza
                Dim iResul As Integer = 0
                Dim iIntentos As Integer = 0
                ' Restores under VGE_PER_<serie> and uses MOVE to place the data and log files in
                ' the backup folder, so the restored copy does not clash with the files of the
                ' source database. REPLACE overwrites a database of that name left by an earlier
                ' run.
                Dim SQLRestoreBase As String = "RESTORE DATABASE VGE_PER_" & sNumSerie & " FROM DISK = '" & PathAplicacion & "backup\" & afilename & ".bak' WITH  MOVE 'VG_DATOS' TO '" & PathAplicacion & "backup\VGE_PER_" & sNumSerie & ".mdf',  MOVE 'VG_REGISTRO' TO '" & PathAplicacion & "backup\VGE_PER_" & sNumSerie & "_log.ldf',  REPLACE "
                sql.CommandText = SQLRestoreBase

                ' A successful RESTORE returns a non-zero value from ExecuteNonQuery, which ends
                ' the loop after one attempt. The loop runs again only after a handled error.
                While iResul = 0 AndAlso iIntentos < 10
                    Try
                        iResul = sql.ExecuteNonQuery
                    Catch ex As Exception
                        ' Each such error adds 30 seconds to the timeout and retries. Example:
                        ' after three of them the timeout is 690. On the tenth, when iIntentos is
                        ' already 9, the method gives up with the error text.
                        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 3101 Then   'excepcion por bloqueada la base
                            If iIntentos >= 9 Then
                                sMsg = "Error restaurando copia: " & ex.Message
                                Return False
                            End If
                            iIntentos = iIntentos + 1
                            imilisegondos = imilisegondos + 30
                            sql.CommandTimeout = imilisegondos
                        ElseIf cnEliminar.State <> ConnectionState.Open AndAlso iIntentos < 9 Then   'El ExecuteQuery da error pero posteriormente se cierra 
                            iIntentos = iIntentos + 1
                            cnEliminar.Open()
                        ElseIf ex.GetHashCode = 40644060 Then   'no hay excepcion pero la funcion devuelve un retorno de cierre de conexion  
                            iResul = 1
                        Else
                            sMsg = "Error restaurando copia: " & ex.Message
                            Return False
                        End If
                    End Try
                End While
                ' Connects to the restored copy by reusing the same builder with a new catalog, so
                ' the deletions below never touch the source database.
                cnEliminar.Close()

                builderEliminar.InitialCatalog = "VGE_PER_" & sNumSerie
                cnEliminar = New SqlConnection(builderEliminar.ConnectionString)
                cnEliminar.Open()
                sql.Connection = cnEliminar
                ' Plain names separated by semicolons with no trailing one, so Split yields
                ' exactly the 26 table names.
                Dim sListadoTablasAEliminar As String = "TablaTemporalParaInformes;TablaTemporalEstadisticas;Mensajes;TPVCintaDeControlCajas;Estadisticas;DiarioCaja;"
                sListadoTablasAEliminar = sListadoTablasAEliminar & "EstadisticasCompras;DetalleAlbaranCliente;AlbaranCliente;DetalleFacturaCliente;FacturasClientes;DetalleAlbaranTraspaso;AlbaranTraspaso;"
                sListadoTablasAEliminar = sListadoTablasAEliminar & "DetallePedidosProveedor;PedidosAProveedor;DetalleAlbaranProveedor;AlbaranProveedor;DetalleFacturaProveedor;FacturasProveedor;Auditoria;"
                sListadoTablasAEliminar = sListadoTablasAEliminar & "z_Eventos;MovimientosAlmacen;EliminacionRegistros;ErroresSincronizacion;EtiquetasDeArticulos;TPVControlHorario"
                If sListadoTablasAEliminar <> "" Then
                    Dim vTablas As String() = Split(sListadoTablasAEliminar, ";")
                    Dim Count As Integer = 0
                    Dim iverificado As Boolean = False
                    Dim iVueltas As Integer = 0
                    ' Passes repeat until one completes with no unaccepted delete error, up to one
                    ' pass per listed table (26). A later pass can succeed where an earlier one
                    ' failed, for example once rows in another listed table that blocked the
                    ' delete have been removed.
                    While Not iverificado AndAlso iVueltas < vTablas.Length
                        iverificado = True
                        iVueltas = iVueltas + 1
                        For Count = 0 To vTablas.Length - 1
                            Try
                                ' TRUNCATE is tried first; any error falls back to batched deletes
                                ' for that table only.
                                s = "TRUNCATE TABLE " & vTablas(Count)
                                sql.CommandTimeout = 1800
                                sql.CommandText = s
                                sql.ExecuteNonQuery()
                            Catch ex As Exception
                                Dim iFilas As Integer = 1
                                ' Deletes 1000 rows per statement and repeats until a statement
                                ' affects no rows. Example: 2500 rows take statements removing
                                ' 1000, 1000, 500 and 0.
                                s = "DELETE TOP (1000) " & vTablas(Count)
                                sql.CommandText = s
                                While iFilas > 0
                                    Try
                                        iFilas = sql.ExecuteNonQuery
                                    Catch ex1 As Exception
                                        iFilas = 0
                                        ' An error with number 208 is accepted without marking the
                                        ' pass unverified; any other error stops the batches for
                                        ' this table and forces another pass.
                                        If Not (TypeOf ex1 Is SqlException AndAlso CType(ex1, SqlException).Number = 208) Then iverificado = False
                                    End Try
                                End While
                            End Try
                        Next
                    End While
                    ' Still unverified after the last allowed pass means some listed table could
                    ' not be emptied, so the copy is reported as failed.
                    If Not iverificado Then
                        sMsg = "Error vaciando tablas en la copia de seguridad"
                        Return False
                    End If
                End If
                '********************** Realizamos shrink a la base
                cnEliminar.Close()
                ' Run from master against the emptied copy, with a 3600-second timeout, so space
                ' freed by the deletions is reclaimed before the second backup.
                s = "DBCC SHRINKDATABASE (VGE_PER_" & sNumSerie & ")"
                builderEliminar.InitialCatalog = "master"
                cnEliminar = New SqlConnection(builderEliminar.ConnectionString)
                cnEliminar.Open()
                sql = New SqlCommand(s, cnEliminar)
                sql.CommandTimeout = 3600
                sql.ExecuteNonQuery()
                '******************* Generamos una Backup de la base
                s = "BACKUP DATABASE [VGE_PER_" & sNumSerie & "] TO DISK ='" & PathAplicacion & "backup\" & afilename & ".bak'"
                ' The second backup writes to the same .bak file with INIT, so the full backup
                ' taken first is overwritten by the emptied, shrunk copy.
                s = s & " WITH INIT, NAME = '" & sNombreBase & " -Full Database Backup',SKIP, STATS = 10 "
                sql.CommandText = s
                sql.ExecuteNonQuery()
                ' Clearing the pools releases idle pooled connections, including those left open
                ' to the temporary database, before it is dropped.
                SqlConnection.ClearAllPools()

                '********************** Eliminamos la Base de Datos 
                sql.CommandText = "DROP DATABASE VGE_PER_" & sNumSerie
                sql.ExecuteNonQuery()
                SqlConnection.ClearAllPools()
            End If

            ' On the complete path this closes the original master connection; on the partial path
            ' it closes the one opened for the shrink.
            cnEliminar.Close()
            Try
                ' Compresses the .bak into VGECloud_<serie>.zip at level 9 in the same folder. A
                ' zip failure returns False even though the backup itself succeeded.
                ZipFile(PathAplicacion & "backup\", afilename & ".bak", PathAplicacion & "backup\", afilename & ".zip", 9)
                sMsg = ""
            Catch ex As Exception
                sMsg = "Error comprimiendo base " & ex.Message
                Return False
            End Try
            Return True

        Catch ex As Exception
            sMsg = "Error realizando copia de seguridad: " & ex.Message
            Return False
        Finally
            cnEliminar.Close()
        End Try
    End Function
    ''' <summary>
    ''' Zips backup\VGE_&lt;client&gt; at level 9, taking the .sdf if it exists and otherwise the
    ''' .bak. If neither file exists, nothing is zipped and True is still returned with an empty
    ''' sMsg.
    ''' </summary>
    Private Function ComprimirBaseDeDatos(ByVal iCliente As Integer, ByRef sMsg As String) As Boolean
        Try
            Dim afilename As String = "VGE_" & iCliente.ToString()

            Dim sFilePath As String = PathAplicacion & "backup\" & afilename
            If File.Exists(sFilePath & ".sdf") Then
                ZipFile(PathAplicacion & "backup\", afilename & ".sdf", PathAplicacion & "backup\", afilename & ".zip", 9)
            ElseIf File.Exists(sFilePath & ".bak") Then
                ZipFile(PathAplicacion & "backup\", afilename & ".bak", PathAplicacion & "backup\", afilename & ".zip", 9)
            End If
            sMsg = ""
            Return True
        Catch ex As Exception
            sMsg = "Error comprimiendo base " & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Takes a full file name including extension and zips it beside itself, replacing ".sdf" with
    ''' ".zip" to name the archive. A missing file is skipped and still returns True.
    ''' </summary>
    Private Function ComprimirBaseDeDatos(ByVal sNombreBase As String, ByRef sMsg As String) As Boolean
        Try
            Dim sFilePath As String = PathAplicacion & "backup\" & sNombreBase
            If File.Exists(sFilePath) Then
                ZipFile(PathAplicacion & "backup\", sNombreBase, PathAplicacion & "backup\", Replace(sNombreBase, ".sdf", ".zip"), 9)
            End If
            sMsg = ""
            Return True
        Catch ex As Exception
            sMsg = "Error comprimiendo base " & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removes the client's VGE_&lt;client&gt;.zip and .sdf from the backup folder. Files that do
    ''' not exist are skipped, so calling it twice still returns True, and a .bak of the same name
    ''' is left in place.
    ''' </summary>
    <WebMethod()> _
    Public Function EliminarBackUpBaseDeDatos(ByVal iCliente As Integer, ByRef sMsg As String) As Boolean
        Try
            Dim afilename As String = "VGE_" & iCliente.ToString()

            Dim sFilePath As String = PathAplicacion & "backup\" & afilename
            If File.Exists(sFilePath & ".zip") Then
                File.Delete(sFilePath & ".zip")
            End If
            If File.Exists(sFilePath & ".sdf") Then
                File.Delete(sFilePath & ".sdf")
            End If
            sMsg = ""
            Return True
        Catch ex As Exception
            sMsg = "Error eliminando base " & ex.Message
            Return False
        End Try
    End Function
End Class
