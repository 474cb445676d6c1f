' Runs the unattended SQL Server to .sdf conversion end to end. A class fixture starts a SQL
' Server process once for the class on a random loopback address. CrearOrigen makes a uniquely
' named source database whose Vge_Tablas lists each table's level and dependencies, and Convertir
' runs Aplicacion with ORIGEN and DESTINO arguments under a chosen culture. The password-protected
' .sdf is then read back and compared with the source through Filas as culture-independent text
' rows. The error tests check the exit code, standard error output or VGSQL's message.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports SydeRelSQLCompact
Imports Xunit

' 019's classes keep their connections and settings in Shared fields, so its tests must not run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in (stubs/SqlServer), started for these tests on a temp data folder. 019's ORIGEN
''' argument names the server without a port, so it listens on port 1433 of a loopback address of its own
''' (127.0.0.x), which leaves 127.0.0.1:1433 to any other server.
''' </summary>
Public Class ServidorSqlPrueba
    Implements IDisposable

    Public Const Usuario As String = "sa"
    ''' <summary>
    ''' A new random password for each run.
    ''' </summary>
    Public ReadOnly Clave As String = "Pw" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "sqlsrv" & Guid.NewGuid().ToString("N"))
    Public Direccion As String
    Private oProceso As Process

    Public Sub New()
        Dim sExe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(ServidorSqlPrueba).Assembly.CodeBase).LocalPath), "SqlServer.exe")
        Dim oAzar As New Random()
        For iIntento As Integer = 1 To 10
            Direccion = "127.0.0." & oAzar.Next(2, 250)
            Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & Direccion & ":1433 """ & Path.Combine(Carpeta, "data") & """ " & Usuario & " " & Clave)
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            oProceso = Process.Start(psi)
            Dim sLinea As String = oProceso.StandardOutput.ReadLine()
            If sLinea IsNot Nothing AndAlso sLinea.StartsWith("listening") Then Return
            oProceso.WaitForExit()
        Next
        Throw New InvalidOperationException("The SQL Server stand-in did not start")
    End Sub

    Public Function Conexion(ByVal sBase As String) As String
        ' No port is given, so SqlClient uses the default port 1433, the port the server listens
        ' on.
        Return "Data Source=" & Direccion & ";Initial Catalog=" & sBase & ";User Id=" & Usuario & ";Pwd=" & Clave & ";"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears pooled connections before the server is killed and its data folder is deleted.
        SqlConnection.ClearAllPools()
        If Not oProceso.HasExited Then oProceso.Kill()
        oProceso.WaitForExit()
        Directory.Delete(Carpeta, True)
    End Sub
End Class

Public Class ConversionTests
    Implements IClassFixture(Of ServidorSqlPrueba)

    Private ReadOnly oServidor As ServidorSqlPrueba

    Public Sub New(ByVal servidor As ServidorSqlPrueba)
        oServidor = servidor
    End Sub

    Private Sub Ejecutar(ByVal oCn As SqlConnection, ByVal sSQL As String, ParamArray parametros() As SqlParameter)
        Using oCmd As New SqlCommand(sSQL, oCn)
            oCmd.Parameters.AddRange(parametros)
            oCmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Turns each row into one string, its values joined with '|' and formatted without culture, so
    ''' rows from the server and from the .sdf compare as text. Bytes become hyphenated hex ({1,
    ''' 255} gives "01-FF"), dates become yyyy-MM-dd HH:mm:ss, and a DBNull becomes an empty string.
    ''' </summary>
    Private Shared Function Filas(ByVal oCmd As IDbCommand) As List(Of String)
        Dim lista As New List(Of String)
        Using r As IDataReader = oCmd.ExecuteReader()
            While r.Read()
                Dim valores As New List(Of String)
                For i As Integer = 0 To r.FieldCount - 1
                    Dim v As Object = r.GetValue(i)
                    If TypeOf v Is Byte() Then
                        valores.Add(BitConverter.ToString(DirectCast(v, Byte())))
                    ElseIf TypeOf v Is Decimal OrElse TypeOf v Is Double Then
                        ' Scale is not kept as such (money 1.2500 may come back as 1.25).
                        valores.Add(CDec(v).ToString("0.####", CultureInfo.InvariantCulture))
                    ElseIf TypeOf v Is Date Then
                        valores.Add(DirectCast(v, Date).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture))
                    Else
                        valores.Add(Convert.ToString(v, CultureInfo.InvariantCulture))
                    End If
                Next
                lista.Add(String.Join("|", valores))
            End While
        End Using
        Return lista
    End Function

    <Fact>
    Public Sub UnattendedConversionCopiesTheServerRowsIntoTheSdf()
        ' Six hex digits from a Guid keep the database names apart between tests.
        Dim sBase As String = "Origen" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using oCn As New SqlConnection(oServidor.Conexion("master"))
            oCn.Open()
            Ejecutar(oCn, "CREATE DATABASE [" & sBase & "]")
        End Using
        Dim sSelect As String = "SELECT IdArticulo, IdFamilia, Descripcion, Precio, Alta, Activo, Foto FROM Articulos ORDER BY IdArticulo"
        Dim esperadas As List(Of String)
        Using oCn As New SqlConnection(oServidor.Conexion(sBase))
            oCn.Open()
            ' Vge_Tablas gives each table a level and its dependencies: Familias at level 1, and
            ' Articulos at level 2 depending on Familias.
            Ejecutar(oCn, "CREATE TABLE Vge_Tablas (Tabla NVARCHAR(100) NOT NULL PRIMARY KEY, nivel INT NOT NULL, Dependencias NVARCHAR(200) NULL)")
            Ejecutar(oCn, "CREATE TABLE Familias (IdFamilia INT IDENTITY(1,1) NOT NULL, Nombre NVARCHAR(50) NOT NULL, CONSTRAINT PK_Familias PRIMARY KEY (IdFamilia))")
            Ejecutar(oCn, "CREATE TABLE Articulos (IdArticulo INT IDENTITY(1,1) NOT NULL, IdFamilia INT NOT NULL, Descripcion NVARCHAR(100) NULL, " &
                          "Precio MONEY NULL, Alta DATETIME NULL, Activo BIT NOT NULL DEFAULT 1, Foto IMAGE NULL, CONSTRAINT PK_Articulos PRIMARY KEY (IdArticulo), " &
                          "CONSTRAINT FK_Articulos_Familias FOREIGN KEY (IdFamilia) REFERENCES Familias (IdFamilia))")
            Ejecutar(oCn, "INSERT INTO Vge_Tablas (Tabla, nivel) VALUES ('Familias', 1) INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Articulos', 2, 'Familias')")
            ' A deleted first row leaves the identities starting at 2, which the copy must keep.
            Ejecutar(oCn, "INSERT INTO Familias (Nombre) VALUES ('Borrada') INSERT INTO Familias (Nombre) VALUES ('Panadería') INSERT INTO Familias (Nombre) VALUES ('Bebidas') DELETE FROM Familias WHERE IdFamilia = 1")
            ' The parameter is typed as Image so the bytes are stored as binary.
            Dim oFoto As New SqlParameter("@Foto", SqlDbType.Image) With {.Value = New Byte() {137, 80, 78, 71, 0, 255}}
            ' The single quotes inside the description must survive the copy.
            Ejecutar(oCn, "INSERT INTO Articulos (IdFamilia, Descripcion, Precio, Alta, Foto) VALUES (2, @Descripcion, @Precio, @Alta, @Foto)",
                     New SqlParameter("@Descripcion", "Pan de 'pueblo'"), New SqlParameter("@Precio", 1.25D), New SqlParameter("@Alta", New Date(2026, 12, 14, 9, 30, 0)), oFoto)
            Ejecutar(oCn, "INSERT INTO Articulos (IdFamilia, Descripcion, Precio, Alta, Activo) VALUES (3, 'Agua', 0.5, '15/12/2026 18:00:00', 0)")
            ' The expected rows come from the same SELECT run on the source, so the assertion
            ' compares server rows with .sdf rows.
            esperadas = Filas(New SqlCommand(sSelect, oCn))
        End Using
        Assert.Equal(2, esperadas.Count)

        ' The copy writes dates as dd/MM/yyyy text whatever the culture and reads them back with
        ' style 103; es-ES is a day-first culture.
        Dim sSdf As String = Convertir(sBase, "es-ES")

        ' The password is the one given after the comma in the DESTINO argument.
        Using oCe As New SqlCeConnection("Data Source=" & sSdf & ";Password=clave")
            oCe.Open()
            Assert.Equal(esperadas, Filas(New SqlCeCommand(sSelect, oCe)))
            ' Family 1 was deleted, so the copy must keep identities 2 and 3 rather than renumber
            ' them from 1.
            Assert.Equal(New List(Of String) From {"2|Panadería", "3|Bebidas"}, Filas(New SqlCeCommand("SELECT IdFamilia, Nombre FROM Familias ORDER BY IdFamilia", oCe)))
        End Using
    End Sub

    ' A source database with Vge_Tablas listing the one table the statements create.
    Private Function CrearOrigen(ByVal sTabla As String, ParamArray sentencias() As String) As String
        Dim sBase As String = "Origen" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using oCn As New SqlConnection(oServidor.Conexion("master"))
            oCn.Open()
            Ejecutar(oCn, "CREATE DATABASE [" & sBase & "]")
        End Using
        Using oCn As New SqlConnection(oServidor.Conexion(sBase))
            oCn.Open()
            Ejecutar(oCn, "CREATE TABLE Vge_Tablas (Tabla NVARCHAR(100) NOT NULL PRIMARY KEY, nivel INT NOT NULL, Dependencias NVARCHAR(200) NULL)")
            ' Only this table is listed, at level 1 with no dependencies.
            Ejecutar(oCn, "INSERT INTO Vge_Tablas (Tabla, nivel) VALUES (@Tabla, 1)", New SqlParameter("@Tabla", sTabla))
            For Each sSentencia As String In sentencias
                Ejecutar(oCn, sSentencia)
            Next
        End Using
        Return sBase
    End Function

    ' Runs the unattended conversion of sBase into a new .sdf under the given culture and returns its path.
    Private Function Convertir(ByVal sBase As String, ByVal sCultura As String, Optional ByVal sClave As String = Nothing) As String
        ' The .sdf goes into the fixture's folder, which the fixture deletes when it is disposed.
        Dim sSdf As String = Path.Combine(oServidor.Carpeta, sBase & ".sdf")
        Dim oCultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' The culture applies to the current thread only; the Finally block restores it so that
        ' later tests run under the original culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo(sCultura)
        Try
            ' The conversion runs inside the constructor; the object is not used afterwards. Both
            ' arguments go in one string, split by ';', with the fields of each separated by
            ' commas.
            Dim oAplicacion As New Aplicacion(New String() {"ORIGEN=" & oServidor.Direccion & "," & sBase & "," & ServidorSqlPrueba.Usuario & "," & If(sClave, oServidor.Clave) & ";DESTINO=" & sSdf & ",clave"})
        Finally
            Thread.CurrentThread.CurrentCulture = oCultura
            ' Closes the connections held in shared fields so the next test starts without them.
            MdfToSdf.CerrarConexiones()
        End Try
        Return sSdf
    End Function

    <Fact>
    Public Sub ConversionUnderAMonthFirstCultureKeepsTheDates()
        Dim sBase As String = CrearOrigen("Tickets",
            "CREATE TABLE Tickets (IdTicket INT IDENTITY(1,1) NOT NULL, Fecha DATETIME NULL, CONSTRAINT PK_Tickets PRIMARY KEY (IdTicket))",
            "INSERT INTO Tickets (Fecha) VALUES ('2026-03-04T10:15:00')",
            "INSERT INTO Tickets (Fecha) VALUES ('2026-12-14T09:30:00')")

        ' Under en-US, month-first, the first row's day 4 and month 3 would swap if the date were
        ' read with this culture; the second row's day 14 cannot be taken as a month.
        Dim sSdf As String = Convertir(sBase, "en-US")

        Using oCe As New SqlCeConnection("Data Source=" & sSdf & ";Password=clave")
            oCe.Open()
            Assert.Equal(New List(Of String) From {"1|2026-03-04 10:15:00", "2|2026-12-14 09:30:00"}, Filas(New SqlCeCommand("SELECT IdTicket, Fecha FROM Tickets ORDER BY IdTicket", oCe)))
        End Using
    End Sub

    <Fact>
    Public Sub RowsWithAnIdentityOfZeroAreCopied()
        ' An identity seeded at zero gives its first row the value 0.
        Dim sBase As String = CrearOrigen("Zonas",
            "CREATE TABLE Zonas (IdZona INT IDENTITY(0,1) NOT NULL, Nombre NVARCHAR(50) NOT NULL, CONSTRAINT PK_Zonas PRIMARY KEY (IdZona))",
            "SET IDENTITY_INSERT Zonas ON",
            "INSERT INTO Zonas (IdZona, Nombre) VALUES (0, 'Barra')",
            "INSERT INTO Zonas (IdZona, Nombre) VALUES (1, 'Terraza')",
            "SET IDENTITY_INSERT Zonas OFF")

        Dim sSdf As String = Convertir(sBase, "es-ES")

        Using oCe As New SqlCeConnection("Data Source=" & sSdf & ";Password=clave")
            oCe.Open()
            ' The row with identity 0 must be copied like any other.
            Assert.Equal(New List(Of String) From {"0|Barra", "1|Terraza"}, Filas(New SqlCeCommand("SELECT IdZona, Nombre FROM Zonas ORDER BY IdZona", oCe)))
        End Using
    End Sub

    <Fact>
    Public Sub FailedUnattendedConversionEndsWithAnErrorExitCode()
        ' No statements are passed, so Zonas is listed in Vge_Tablas but never created; the wrong
        ' password fails the login before the tables matter.
        Dim sBase As String = CrearOrigen("Zonas")
        Dim oError As TextWriter = Console.Error
        Dim oSalida As New StringWriter()
        ' Standard error is captured so the login error the conversion writes can be checked.
        Console.SetError(oSalida)
        ' Reset before the run so the 1 checked below can only come from this conversion, and
        ' reset again in Finally for later tests.
        Environment.ExitCode = 0
        Try
            ' Appending "x" makes the password wrong.
            Convertir(sBase, "es-ES", oServidor.Clave & "x")
            Assert.Equal(1, Environment.ExitCode)
            Assert.Contains("Login failed for user 'sa'", oSalida.ToString())
        Finally
            Console.SetError(oError)
            Environment.ExitCode = 0
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordIsReportedAsTheLoginError()
        ' Closes any shared connection left open so the next query connects with the settings set
        ' below.
        VGSQL.CerrarConexion()
        BaseDeDatosSQL.Server = oServidor.Direccion
        BaseDeDatosSQL.Database = "master"
        BaseDeDatosSQL.User = ServidorSqlPrueba.Usuario
        BaseDeDatosSQL.Pwd = oServidor.Clave & "x"
        Dim sMensaje As String = ""
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT 1", sMensaje)
        ' On failure the call returns Nothing and puts the server's error text into sMensaje.
        Assert.Null(dt)
        Assert.Contains("Login failed for user 'sa'", sMensaje)
    End Sub
End Class
