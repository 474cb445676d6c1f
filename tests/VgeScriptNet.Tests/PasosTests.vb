Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class PasosTests

    ' The post-install run as its start gives it (a Compact install: no SQL instance named): the splash marks each
    ' line. Searching instances needs none here and is marked OK; registering VgeSql2005.DLL runs regsvr32, which
    ' this machine lacks, and is marked FAILED. The marks are read while the splash stands, before it closes.
    <Fact>
    Public Sub CadaPasoQuedaMarcadoComoTerminó()
        Dim sCarpeta As String = Path.Combine(Path.GetTempPath(), "vgescript-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sCarpeta)
        Dim oError As Exception = Nothing
        Dim oHilo As New Thread(Sub()
                                    Try
                                        GetType(VgeScriptNet.vgeSplash).Assembly.GetType("VgeScriptNet.ModIni").GetMethod("Main").Invoke(Nothing, New Object() {New String() {sCarpeta}})
                                    Catch ex As Exception
                                        oError = ex
                                    End Try
                                End Sub)
        oHilo.SetApartmentState(ApartmentState.STA)
        oHilo.Start()

        Dim Marca = Function(oSplash As Form, sNombre As String) oSplash.Controls.Find(sNombre, True).Any(Function(c) c.Visible)
        Dim oForm As Form = Nothing
        Dim dLimite As DateTime = DateTime.Now.AddSeconds(60)
        Do While DateTime.Now < dLimite AndAlso oHilo.IsAlive
            oForm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f Is VgeScriptNet.vgeSplash)
            If oForm IsNot Nothing AndAlso (Marca(oForm, "pbOK5") OrElse Marca(oForm, "pbFAILED5")) Then Exit Do
            Thread.Sleep(50)
        Loop
        Assert.NotNull(oForm)
        Dim bOK0 As Boolean = Marca(oForm, "pbOK0"), bFAILED0 As Boolean = Marca(oForm, "pbFAILED0")
        Dim bOK3 As Boolean = Marca(oForm, "pbOK3"), bFAILED3 As Boolean = Marca(oForm, "pbFAILED3")
        Dim sLinea3 As String = oForm.Controls.Find("lbinfo3", True).Select(Function(c) c.Text).FirstOrDefault()
        oHilo.Join(30000)

        Assert.Null(oError)
        Assert.True(bOK0 And Not bFAILED0)
        Assert.Equal("Registrando 'VgeSql2005.DLL' ...", sLinea3)
        Assert.True(bFAILED3 And Not bOK3)
        Directory.Delete(sCarpeta, True)
    End Sub

End Class
