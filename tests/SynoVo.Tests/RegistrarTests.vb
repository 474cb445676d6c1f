' Runs frmRegistrar's register and remove steps end to end against a local web service. The
' constructor writes an .asmx site into a temp folder, starts AspNetHost.exe under mono on a fixed
' port, points the generated proxy's URL setting at it, and creates an .sdf with one Cajas row for
' shop 3, till 2. The test checks the ids the form stores in that row and later clears, reading
' them through its own connection. Dispose closes the shared connection, kills the host and
' removes the folder, and ignores failures in each step.
Imports System.Configuration
Imports System.Data.SqlServerCe
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports SynoVo

''' <summary>
''' The till of a .sdf (SQL Compact stand-in) registered with the FENVOBEX stand-in served by
''' stubs/AspNetHost, through frmRegistrar.
''' </summary>
Public Class RegistrarTests
    Implements IDisposable

    ''' <summary>
    ''' The same constant goes into the host's command line and into the proxy URL, so the two
    ''' agree.
    ''' </summary>
    Private Const Puerto As Integer = 18095
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "synovo_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oHost As Process

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim sSitio As String = Path.Combine(sCarpeta, "sitio")
        Directory.CreateDirectory(Path.Combine(sSitio, "bin"))
        ' The directive names the service class, which ASP.NET loads from the assembly copied into
        ' the site's bin folder.
        File.WriteAllText(Path.Combine(sSitio, "ERSWSExternalClientServiceImplService.asmx"), "<%@ WebService Language=""C#"" Class=""FENVOBEX.ERSWSExternalClientServiceImplService"" %>")
        ' customErrors Off makes the host return full error details instead of a generic page.
        File.WriteAllText(Path.Combine(sSitio, "Web.config"), "<?xml version=""1.0""?><configuration><system.web><customErrors mode=""Off"" /></system.web></configuration>")
        File.Copy(Path.Combine(bin, "FENVOBEX.dll"), Path.Combine(sSitio, "bin", "FENVOBEX.dll"))

        ' Arguments: the quoted host path, the port, and a switch carrying the site folder, whose
        ' name matches the path segment of the URL set below.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, "AspNetHost.exe") & """ " & Puerto & " /FENVOBEX=""" & sSitio & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        oHost = Process.Start(psi)
        ' Stderr is drained asynchronously so that a full pipe cannot stall the host. ReadLine on
        ' stdout then waits for the host's first line before the test goes on.
        oHost.BeginErrorReadLine()
        oHost.StandardOutput.ReadLine()

        ' The proxy takes its address from My.Settings; point it at this host.
        Dim tSettings As Type = GetType(Aplicacion).Assembly.GetType("SynoVo.My.MySettings")
        ' The generated settings class is reached by reflection from the SynoVo assembly, and its
        ' Default instance is taken.
        Dim oSettings As ApplicationSettingsBase = CType(tSettings.GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        ' The indexer changes the value in memory for this process, so the proxy calls the local
        ' host instead of the configured address.
        oSettings("SynoVo_com_fenvobex_extdev_ERSWSExternalClientServiceImplService") = "http://127.0.0.1:" & Puerto & "/FENVOBEX/ERSWSExternalClientServiceImplService.asmx"

        ' Shared state read by frmRegistrar: SQL Compact mode, the file, shop 3 and till 2,
        ' matching the row inserted below and the query in Caja.
        Aplicacion.blnSQLCompac = True
        Aplicacion.Database = Path.Combine(sCarpeta, "tpv.sdf")
        Aplicacion.Pwd = ""
        Aplicacion.intNumeroDeTienda = 3
        Aplicacion.intNumeroDeCaja = 2
        ' Closes whatever connection the shared helper still holds before the new file is created.
        VGSQL.CerrarConexion()
        Call New SqlCeEngine("Data Source=" & Aplicacion.Database).CreateDatabase()
        Using cn As New SqlCeConnection("Data Source=" & Aplicacion.Database)
            cn.Open()
            ' Both id columns start as NULL, the state the test expects again after removal.
            Call New SqlCeCommand("CREATE TABLE Cajas (NumeroDeTienda int NOT NULL, NumeroDeCaja int NOT NULL, FENVOBEXTerminalId nvarchar(255) NULL, FENVOBEXId nvarchar(255) NULL)", cn).ExecuteNonQuery()
            Call New SqlCeCommand("INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja) VALUES (3, 2)", cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Reads the till row through a connection of its own, apart from the helper's, so each call
    ''' sees what the form wrote.
    ''' </summary>
    Private Function Caja() As DataRow
        Dim dtt As New DataTable
        Using cn As New SqlCeConnection("Data Source=" & Aplicacion.Database)
            cn.Open()
            dtt.Load(New SqlCeCommand("SELECT FENVOBEXTerminalId, FENVOBEXId FROM Cajas WHERE NumeroDeTienda=3 AND NumeroDeCaja=2", cn).ExecuteReader())
        End Using
        Return dtt.Rows(0)
    End Function

    <Fact>
    Public Sub RegistrarYEliminar_GuardanYBorranLosIdsDeLaCaja()
        Using f As New frmRegistrar
            ' CargarCaja runs before the fields are filled, so the form has loaded the current
            ' till.
            f.CargarCaja()
            f.Controls("txUsuario").Text = "comercio1"
            f.Controls("txPassword").Text = "secreto"
            f.Controls("txFenvobexId").Text = "FX-77"

            ' Registrar returns True on success. The terminal id TRM000001 from the host is stored
            ' with the typed FX-77 and shown in lbEstado.
            Assert.True(f.Registrar())
            Assert.Equal("TRM000001", Caja()("FENVOBEXTerminalId"))
            Assert.Equal("FX-77", Caja()("FENVOBEXId"))
            Assert.Contains("TRM000001", f.Controls("lbEstado").Text)

            ' EliminarRegistro sets both columns back to NULL, which reads as DBNull.Value.
            Assert.True(f.EliminarRegistro())
            Assert.Equal(DBNull.Value, Caja()("FENVOBEXTerminalId"))
            Assert.Equal(DBNull.Value, Caja()("FENVOBEXId"))
        End Using
    End Sub

    ''' <summary>
    ''' Each step has its own Try, so a host that has already exited or a locked file does not stop
    ''' the remaining cleanup.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        VGSQL.CerrarConexion()
        Try
            oHost.Kill()
        Catch
        End Try
        Try
            Directory.Delete(sCarpeta, True)
        Catch
        End Try
    End Sub
End Class
