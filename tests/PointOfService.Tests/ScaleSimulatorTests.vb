Imports System.IO
Imports Microsoft.PointOfService
Imports Microsoft.PointOfService.DeviceSimulators
Imports Xunit

Public Class ScaleSimulatorTests

  <Fact>
  Public Sub ScaleSimulatorFoundByPosExplorerReturnsTheWeightSetInIt()
    ' The service object reads pathTestAjuste from its own .dll.config and needs ProtectedScale.xml there.
    Dim carpeta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(carpeta)
    File.WriteAllText(Path.Combine(carpeta, "ProtectedScale.xml"),
      "<ProtectedScale><Scale><add key=""weightmin"" value=""20"" /><add key=""weightunit"" value=""kg"" />" &
      "<add key=""decimalshow"" value=""3"" /></Scale></ProtectedScale>")
    File.WriteAllText(GetType(ScaleSimulator).Assembly.Location & ".config",
      "<configuration><appSettings><add key=""pathTestAjuste"" value=""" & carpeta & """ /></appSettings></configuration>")

    Dim explorer As New PosExplorer()
    Dim dispositivo As DeviceInfo = explorer.GetDevice(DeviceType.Scale, "DALBEBEX Scale")
    Dim balanza As Scale = CType(explorer.CreateInstance(dispositivo), Scale)

    ' The scale board's USB driver is a Windows DLL: without it Open stops at the driver.
    Assert.Throws(Of DllNotFoundException)(Sub() balanza.Open())
    balanza.Claim(1000)
    balanza.DeviceEnabled = True

    Dim simulador As ScaleSimulator = CType(balanza, ScaleSimulator)
    simulador.Peso = 1250
    simulador.FlagEstable = True
    Assert.Equal(1250D, balanza.ScaleLiveWeight)
  End Sub
End Class
