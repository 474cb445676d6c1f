' These tests check how the till reads its start-up settings, both from an ini file and from the
' command line, and how shop-level parameters are resolved. They also check that loading
' parameters survives an empty setting, and that a seller number is checked against its table.
' BaseDePrueba builds one Compact database per test class from the CREATE TABLE batches of the
' schema script. Every test first calls Limpiar, which resets the shared connection and
' configuration state. It then sets only what it reads and fills the tables it queries through
' Ejecutar.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports CynoRex.TPV.Net
Imports Xunit

' Aplicacion, Parametros and VGSQL keep their state in Shared fields: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A till database (.sdf, through the SQL Server Compact stand-in) in a temp folder, with the
''' tables these tests read, and Aplicacion pointed at it in Compact mode.
''' </summary>
Public Class BaseDePrueba
    Implements IDisposable

    ''' <summary>
    ''' The 32 hex digits of a new GUID give each fixture instance a folder of its own, so
    ''' CreateDatabase never finds an existing TPV.sdf there.
    ''' </summary>
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "tpv" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Fichero As String
    ''' <summary>
    ''' Computed as the fixture is built, so a missing schema script fails the fixture before any
    ''' test runs.
    ''' </summary>
    Public ReadOnly Esquema As String = BuscarEsquema()

    Public Sub New()
        Directory.CreateDirectory(Carpeta)
        Fichero = Path.Combine(Carpeta, "TPV.sdf")
        Dim sCadena As String = "Data Source=" & Fichero
        Using oMotor As New SqlCeEngine(sCadena)
            oMotor.CreateDatabase()
        End Using
        ' The tables of database/schema.sql (its CREATE TABLE batches), as the till's .sdf has them.
        For Each strLote As String In System.Text.RegularExpressions.Regex.Split(File.ReadAllText(BuscarEsquema()), "^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline)
            ' Only CREATE TABLE batches are run, after their leading whitespace is trimmed; every
            ' other batch of the script is skipped, so each table starts empty.
            If strLote.Trim.StartsWith("CREATE TABLE") Then Ejecutar(strLote)
        Next
        ' From here on, the shared connection settings point at this fixture's file, with an empty
        ' password and Compact mode on.
        ConnectionParams.Database = Fichero
        ConnectionParams.Pwd = ""
        Aplicacion.blnSQLCompac = True
    End Sub

    Public Shared Function BuscarEsquema() As String
        ' The test assembly's CodeBase URI is turned into a local folder, and the search climbs
        ' parent by parent from there.
        Dim oCarpeta As DirectoryInfo = New DirectoryInfo(Path.GetDirectoryName(New Uri(GetType(BaseDePrueba).Assembly.CodeBase).LocalPath))
        While oCarpeta IsNot Nothing
            Dim strFichero As String = Path.Combine(oCarpeta.FullName, "database", "schema.sql")
            If File.Exists(strFichero) Then Return strFichero
            oCarpeta = oCarpeta.Parent
        End While
        ' Reached only when the walk passes the file-system root without finding
        ' database/schema.sql.
        Throw New FileNotFoundException("database/schema.sql")
    End Function

    ''' <summary>
    ''' Opens a connection of its own for each statement, apart from the connection the application
    ''' code uses.
    ''' </summary>
    Public Sub Ejecutar(ByVal strSQL As String)
        Using oCnn As New SqlCeConnection("Data Source=" & Fichero)
            oCnn.Open()
            Using oCmd As New SqlCeCommand(strSQL, oCnn)
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Only IOException is swallowed, so a file still held open leaves the folder behind;
            ' any other exception propagates.
            Directory.Delete(Carpeta, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

Public Class AplicacionTests
    Implements IClassFixture(Of BaseDePrueba)

    Private ReadOnly oBase As BaseDePrueba

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
    End Sub

    Private Sub Limpiar()
        ' VGSQL keeps one open connection for the process: drop it so the next query opens this
        ' fixture's database.
        Aplicacion.blnSQLCompac = True
        ' Compact mode is on only for this call; afterwards every connection field is empty, the
        ' mode is off, and shop and till are 0, so each test must set what it needs.
        VGSQL.CerrarConexion()
        ConnectionParams.Server = "" : ConnectionParams.Database = "" : ConnectionParams.User = "" : ConnectionParams.Pwd = ""
        Aplicacion.blnSQLCompac = False
        Aplicacion.intNumeroDeTienda = 0
        Aplicacion.intNumeroDeCaja = 0
        Aplicacion.oIniIO = Nothing
    End Sub

    <Fact>
    Public Sub LasMismasOpcionesSeLeenDelIniYDeLosArgumentos()
        Limpiar()
        Dim sIni As String = Path.Combine(oBase.Carpeta, "VGETpvNet.ini")
        File.WriteAllText(sIni, "[UltimaEmpresa]" & vbCrLf &
                                "Servidor=127.0.0.1" & vbCrLf &
                                "BaseDeDatos=TPVTIENDA" & vbCrLf &
                                "Usuario=tpv" & vbCrLf &
                                "Password=" & Helpers.DAL.Rutinas.Encriptar("clave", True) & vbCrLf &
                                "SQLCOMPACT=S" & vbCrLf &
                                "[Tienda]" & vbCrLf & "NumeroDeTienda=3" & vbCrLf &
                                "[Caja]" & vbCrLf & "NumeroDeCaja=2" & vbCrLf)
        Aplicacion.strIniFile = sIni
        Assert.True(Aplicacion.LeerConfiguracion(New String() {}))
        ' The same seven values, in this order, are compared again after the arguments run, so the
        ' two sources must fill exactly the same settings.
        Dim aIni() As Object = {ConnectionParams.Server, ConnectionParams.Database, ConnectionParams.User, ConnectionParams.Pwd, Aplicacion.blnSQLCompac, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja}
        Assert.Equal(New Object() {"127.0.0.1", "TPVTIENDA", "tpv", "clave", True, 3, 2}, aIni)

        Limpiar()
        ' The ini path points at a missing file, so only the single comma-separated argument can
        ' supply the values.
        Aplicacion.strIniFile = Path.Combine(oBase.Carpeta, "NoExiste.ini")
        Assert.True(Aplicacion.LeerConfiguracion(New String() {"SQL=127.0.0.1,BD=TPVTIENDA,USUARIOSQL=tpv,PWSQL=clave,SQLCOMPACT=S,TIENDA=3,CAJA=2"}))
        Dim aArgs() As Object = {ConnectionParams.Server, ConnectionParams.Database, ConnectionParams.User, ConnectionParams.Pwd, Aplicacion.blnSQLCompac, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja}
        Assert.Equal(aIni, aArgs)
    End Sub

    <Fact>
    Public Sub SinIniNiArgumentosNoHayConfiguracion()
        Limpiar()
        Aplicacion.strIniFile = Path.Combine(oBase.Carpeta, "NoExiste.ini")
        ' With neither an ini file nor arguments, LeerConfiguracion must report failure.
        Assert.False(Aplicacion.LeerConfiguracion(New String() {}))
    End Sub

    <Fact>
    Public Sub ElParametroDeLaTiendaPrevaleceSobreElGeneral()
        Limpiar()
        ConnectionParams.Database = oBase.Fichero
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 5
        Aplicacion.intNumeroDeCaja = 2
        oBase.Ejecutar("DELETE FROM TPVParametros")
        oBase.Ejecutar("DELETE FROM TPVParametrosAlternativos")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'CantidadMaxima', '100')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'Establecimiento', 'General')")
        ' Shop 5, till 2: this shop-level row (till 0) must override the general 100 and give "7".
        ' The row for shop 6 below must be ignored, so Establecimiento keeps its general value.
        oBase.Ejecutar("INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) VALUES (5, 0, 'General', 'Configuracion', 'CantidadMaxima', '7')")
        oBase.Ejecutar("INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) VALUES (6, 0, 'General', 'Configuracion', 'Establecimiento', 'OtraTienda')")
        ' Instancia is zeroed before the constructor, as every test here does before loading
        ' parameters.
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Assert.Equal("7", Parametros.[Shared].CargaValor("General", "Configuracion", "CantidadMaxima", ""))
        Assert.Equal("General", Parametros.[Shared].CargaValor("General", "Configuracion", "Establecimiento", ""))
    End Sub

    <Fact>
    Public Sub UnAlbaranSinDocumentoNoImpideCargarLosDemasParametros()
        Limpiar()
        ConnectionParams.Database = oBase.Fichero
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        oBase.Ejecutar("DELETE FROM TPVParametros")
        oBase.Ejecutar("DELETE FROM TPVParametrosAlternativos")
        ' The shop prints no unvalued delivery note: its document setting is left empty.
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'AlbaranCliente', 'FicheroDocumentoNoValorado', '')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Ticket', 'FicheroDocumento', 'TicketPropio.dti')")
        Parametros.Impresion.AlbaranCliente.Instancia = 0
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.[Shared].Instancia = 0
        ' Any error box the load opens is closed as it comes up.
        Using oTemporizador As New System.Windows.Forms.Timer With {.Interval = 200}
            ' A Windows Forms timer ticks through the message loop, which a modal box runs, so the
            ' handler can close a box the load opens.
            AddHandler oTemporizador.Tick, Sub()
                                               ' The open forms are copied into a list first,
                                               ' because closing a form while enumerating OpenForms
                                               ' would change the collection under the loop.
                                               For Each f As System.Windows.Forms.Form In New List(Of System.Windows.Forms.Form)(System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)())
                                                   f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            ' The load runs inside the Using, so the timer stops as soon as the constructor
            ' returns.
            Dim oParametros As New Parametros.[Shared]()
        End Using
        Try
            ' The empty setting must stay empty, and the ticket setting after it must still be
            ' loaded.
            Assert.Equal("", Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado)
            Assert.Equal("TicketPropio.dti", Parametros.Impresion.Ticket.strFicheroDocumento)
        Finally
            ' The next load reads these settings again.
            Parametros.Impresion.AlbaranCliente.Instancia = 0
            Parametros.Impresion.Ticket.Instancia = 0
        End Try
    End Sub

    <Fact>
    Public Sub ElVendedorDeLaTablaEntraYUnNumeroQueNoEstaNo()
        Limpiar()
        ConnectionParams.Database = oBase.Fichero
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 1
        Parametros.General.Configuracion.blnPedirVendedorContraseña = False
        oBase.Ejecutar("DELETE FROM Vendedores")
        ' Seller 12 belongs to shop 1, the shop set above.
        oBase.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto, Tienda) VALUES (12, 'Ana', 0, 1)")
        Dim oBarra As New BarraVendedores
        Dim iVendedor As Integer
        Assert.True(oBarra.Existe("12", iVendedor))
        Assert.Equal(12, iVendedor)
        ' iVendedor still holds 12 from the previous call, so the expected 0 shows that a failed
        ' lookup resets the ByRef result.
        Assert.False(oBarra.Existe("99", iVendedor))
        Assert.Equal(0, iVendedor)
    End Sub

End Class
