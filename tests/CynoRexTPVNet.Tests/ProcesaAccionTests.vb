Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' frmVentas.ProcesaAccion: an action of each menu group opens the program's own window
''' that does the work, and an action the seller may not use opens nothing but the refusal.
''' </summary>
Public Class ProcesaAccionTests
    Implements IClassFixture(Of BaseDePrueba)

    Public Sub New(ByVal oBase As BaseDePrueba)
        ConnectionParams.Database = oBase.Fichero
        ConnectionParams.Pwd = ""
        Aplicacion.blnSQLCompac = True
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
    End Sub

    ''' <summary>
    ''' Runs the action and returns the windows it opened; each is closed as soon as it is up.
    ''' The sales screen itself is not built (its designer needs a whole till): the dispatcher runs
    ''' on a bare instance holding only the seller's permissions.
    ''' </summary>
    Private Function VentanasAbiertas(ByVal sAccion As String, ByVal sPermisos As String) As List(Of Type)
        Dim lstVentanas As New List(Of Type)
        Dim oVentas As frmVentas = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmVentas)), frmVentas)
        GC.SuppressFinalize(oVentas)
        GetType(frmVentas).GetField("sPermisosVendedor", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, sPermisos)
        ' A failure inside the opened window's own Load (data this test does not set up) goes to
        ' the thread's error handler, as in the program, so the window still comes up.
        Dim oError As Threading.ThreadExceptionEventHandler = Sub(o, e)
                                                                End Sub
        AddHandler Application.ThreadException, oError
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   lstVentanas.Add(f.GetType())
                                                   f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            GetType(frmVentas).GetMethod("ProcesaAccion", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {sAccion, Nothing})
            oTemporizador.Stop()
        End Using
        RemoveHandler Application.ThreadException, oError
        Return lstVentanas
    End Function

    <Theory>
    <InlineData("CajaInicioDiaTurno", GetType(frmInicioDiaTurno))>
    <InlineData("StocksExistencias", GetType(frmListadoExistencias))>
    <InlineData("ArchivoConfigurarTPV", GetType(frmConfTareas))>
    <InlineData("UtilidadesMensajeria", GetType(frmMensajes))>
    <InlineData("OtrosImpresionMasiva", GetType(frmReImpresionDoc))>
    <InlineData("AyudaAcercaDe", GetType(frmAbout))>
    Public Sub CadaGrupoAbreSuVentana(ByVal sAccion As String, ByVal tVentana As Type)
        Assert.Contains(tVentana, VentanasAbiertas(sAccion, ";"))
    End Sub

    <Fact>
    Public Sub UnaAccionSinPermisoSoloMuestraElAviso()
        Dim lstVentanas As List(Of Type) = VentanasAbiertas("AyudaAcercaDe", ";AyudaAcercaDe;")
        Assert.DoesNotContain(GetType(frmAbout), lstVentanas)
        Assert.Contains(lstVentanas, Function(t) t.Assembly IsNot GetType(frmVentas).Assembly)
    End Sub
End Class
