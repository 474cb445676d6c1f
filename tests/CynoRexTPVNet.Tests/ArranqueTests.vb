' These tests run the till in server mode against a real SQL endpoint. ServidorCentral launches
' SqlServer.exe under mono on a random loopback address, with a random password and a temp folder,
' and builds the database from the schema script. The test then closes any open connection and
' gives the address through LeerArguments. It inserts parameter rows and checks that the
' shop-and-till row is picked. Dispose clears the pools, stops the process and removes the folder.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The central database made from database/schema.sql by the SQL Server stand-in (stubs/SqlServer),
''' on a loopback address of its own and a temp data folder; the till reaches it in server mode.
''' </summary>
Public Class ServidorCentral
    Implements IDisposable

    Public Const Usuario As String = "sa"
    Public Const Base As String = "TPV"
    ''' <summary>
    ''' "Pw" and eight hex digits make a fresh password for each server run.
    ''' </summary>
    Public ReadOnly Clave As String = "Pw" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "tpvsrv" & Guid.NewGuid().ToString("N"))
    Public Direccion As String
    Private oProceso As Process

    Public Sub New()
        Me.New(BaseDePrueba.BuscarEsquema())
    End Sub

    ''' <summary>The central database made from the T-SQL script sScript.</summary>
    Protected Sub New(ByVal sScript As String)
        Dim sExe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(ServidorCentral).Assembly.CodeBase).LocalPath), "SqlServer.exe")
        Dim oAzar As New Random()
        ' Each of up to ten tries picks a random address 127.0.x.y, with x from 1 to 249 and y
        ' from 2 to 249, all on port 1433.
        For iIntento As Integer = 1 To 10
            Direccion = "127.0." & oAzar.Next(1, 250) & "." & oAzar.Next(2, 250)
            ' Arguments in order: address:port, data folder, user, password, database name, script
            ' path.
            Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & Direccion & ":1433 """ & Carpeta & """ " & Usuario & " " & Clave & " " & Base & " """ & sScript & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            oProceso = Process.Start(psi)
            Dim sLinea As String = oProceso.StandardOutput.ReadLine()
            ' Startup counts as done only when the first output line starts with "listening". A
            ' closed stream or any other line makes the loop wait for the process to exit and try
            ' a new address.
            If sLinea IsNot Nothing AndAlso sLinea.StartsWith("listening") Then Return
            oProceso.WaitForExit()
        Next
        Throw New InvalidOperationException("The SQL Server stand-in did not start")
    End Sub

    Public Sub Ejecutar(ByVal sSQL As String)
        ' No port is given, so the client uses its default 1433, the port the server was started
        ' on.
        Using oCn As New SqlConnection("Data Source=" & Direccion & ";Initial Catalog=" & Base & ";User Id=" & Usuario & ";Pwd=" & Clave)
            oCn.Open()
            Using oCmd As New SqlCommand(sSQL, oCn)
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections are released before the process is killed.
        SqlConnection.ClearAllPools()
        If Not oProceso.HasExited Then oProceso.Kill()
        oProceso.WaitForExit()
        Try
            Directory.Delete(Carpeta, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>
''' The till in server mode (SQLCOMPACT=N) on the central database.
''' </summary>
Public Class ArranqueTests
    Implements IClassFixture(Of ServidorCentral)

    Private ReadOnly oServidor As ServidorCentral

    Public Sub New(ByVal oServidor As ServidorCentral)
        Me.oServidor = oServidor
    End Sub

    <Fact>
    Public Sub ElParametroDeLaTiendaYCajaPrevaleceEnModoServidor()
        Aplicacion.blnSQLCompac = True
        ' The connection is closed once in each mode, so neither a Compact nor a server connection
        ' is reused.
        VGSQL.CerrarConexion()
        Aplicacion.blnSQLCompac = False
        VGSQL.CerrarConexion()
        Aplicacion.LeerArgumentos(New String() {"SQL=" & oServidor.Direccion & ",BD=" & ServidorCentral.Base & ",USUARIOSQL=" & ServidorCentral.Usuario & ",PWSQL=" & oServidor.Clave & ",SQLCOMPACT=N,TIENDA=5,CAJA=2"})
        oServidor.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'CantidadMaxima', '100')")
        ' Shop 5, till 2 matches this row, so "7" beats the general 100. The till-3 row below must
        ' not apply, and no general Establecimiento exists, so that key gives "".
        oServidor.Ejecutar("INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) VALUES (5, 2, 'General', 'Configuracion', 'CantidadMaxima', '7')")
        oServidor.Ejecutar("INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) VALUES (5, 3, 'General', 'Configuracion', 'Establecimiento', 'OtraCaja')")
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Assert.Equal("7", Parametros.[Shared].CargaValor("General", "Configuracion", "CantidadMaxima", ""))
        Assert.Equal("", Parametros.[Shared].CargaValor("General", "Configuracion", "Establecimiento", ""))
        ' Closed so that later tests do not reuse this server connection.
        VGSQL.CerrarConexion()
    End Sub

End Class
