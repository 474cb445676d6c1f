Imports COMMETROLib
Imports Xunit

Public Class MetrologyTests

  <Fact>
  Public Sub NewMetrologyWeighsLessTheTare()
    Dim balanza As Metrology = New COMMETROLib.Metrology
    balanza.Show(5)
    balanza.SetWeight(1250)
    balanza.SetTare(enUnitWeight.iWeightTare, "0.250", 0)

    Dim strPeso As String = ""
    Dim lUnidad As Integer, lStatus As Integer, lError As Integer
    balanza.GetWeight(strPeso, lUnidad, lStatus)
    balanza.GetErrorCode(lError)

    Assert.Equal(0, lError)
    Assert.Equal(1.0, CDbl(strPeso))
  End Sub
End Class
